' Maps fixed command numbers 9347 through 9760 to single calls of SolLayerChange, each passing one
' string literal; no sub takes a parameter, reads a field, returns a value or does any work before
' or after that call, so the literal is the only thing that tells one command from another. The
' literals fall into four kinds: the sub's own number as text (9347–9408 and 9422–9452), "0"
' (9409–9421 and 9681–9760), "1" (9569 and 9609), and a text name for every other sub. Any state
' or required order of calls lives inside SolLayerChange, not here. Option Strict Off allows
' implicit narrowing and late binding across the file, though every call here passes a plain
' string literal.
Option Strict Off
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

#Region "数字命令：9347~"

        ''' <summary>
        ''' The argument is this sub's own number written as text, and the same holds for every sub
        ''' down to 9408, so the command number and the key handed on stay equal; a sub added to
        ''' this run should keep that pairing. Nothing here catches exceptions, so anything
        ''' SolLayerChange throws goes straight to whoever invoked the command. The Call keyword is
        ''' optional in Visual Basic and changes nothing about the call.
        ''' </summary>
        Public Sub SolNumberCommand9347() '描影 
            Call SolLayerChange("9347")
        End Sub

        ''' <summary>
        ''' The trailing note on this and the next nine subs has no effect at run time; only the
        ''' quoted number reaches SolLayerChange, so editing the note cannot change behaviour, while
        ''' editing the literal does.
        ''' </summary>
        Public Sub SolNumberCommand9348() '删红
            Call SolLayerChange("9348")
        End Sub

        Public Sub SolNumberCommand9349() '删阳
            Call SolLayerChange("9349")
        End Sub

        Public Sub SolNumberCommand9350() '删绿
            Call SolLayerChange("9350")
        End Sub

        Public Sub SolNumberCommand9351() '删紫
            Call SolLayerChange("9351")
        End Sub

        Public Sub SolNumberCommand9352() '删天
            Call SolLayerChange("9352")
        End Sub

        Public Sub SolNumberCommand9353() '删蓝
            Call SolLayerChange("9353")
        End Sub

        Public Sub SolNumberCommand9354() '删黑
            Call SolLayerChange("9354")
        End Sub

        Public Sub SolNumberCommand9355() '删黄
            Call SolLayerChange("9355")
        End Sub

        Public Sub SolNumberCommand9356() '删篮
            Call SolLayerChange("9356")
        End Sub

        Public Sub SolNumberCommand9357() '删品
            Call SolLayerChange("9357")
        End Sub

        ''' <summary>
        ''' The note on this sub reads the same as the one on 9484, yet this call passes "9358" and
        ''' 9484 passes the note text itself, so the two commands hand on different keys and are not
        ''' interchangeable.
        ''' </summary>
        Public Sub SolNumberCommand9358() '立柜
            Call SolLayerChange("9358")
        End Sub

        Public Sub SolNumberCommand9359() '书柜
            Call SolLayerChange("9359")
        End Sub

        Public Sub SolNumberCommand9360() '电话
            Call SolLayerChange("9360")
        End Sub

        Public Sub SolNumberCommand9361() '马桶
            Call SolLayerChange("9361")
        End Sub

        Public Sub SolNumberCommand9362() '台盆
            Call SolLayerChange("9362")
        End Sub

        Public Sub SolNumberCommand9363() '洗手盆
            Call SolLayerChange("9363")
        End Sub

        Public Sub SolNumberCommand9364() '水池
            Call SolLayerChange("9364")
        End Sub

        Public Sub SolNumberCommand9365() '洗衣机
            Call SolLayerChange("9365")
        End Sub

        Public Sub SolNumberCommand9366() '冰箱
            Call SolLayerChange("9366")
        End Sub

        Public Sub SolNumberCommand9367() '按摩盆 
            Call SolLayerChange("9367")
        End Sub

        Public Sub SolNumberCommand9368() '浴缸
            Call SolLayerChange("9368")
        End Sub

        ''' <summary>
        ''' From here to 9384 the note is a number other than the sub's own, but the argument still
        ''' follows the sub number. The gap is constant: 9369 minus 4108 is 5261, and 9384 minus
        ''' 4123 is also 5261. The code never uses the note value.
        ''' </summary>
        Public Sub SolNumberCommand9369() '4108
            Call SolLayerChange("9369")
        End Sub

        Public Sub SolNumberCommand9370() '4109
            Call SolLayerChange("9370")
        End Sub

        Public Sub SolNumberCommand9371() '4110
            Call SolLayerChange("9371")
        End Sub

        Public Sub SolNumberCommand9372() '4111
            Call SolLayerChange("9372")
        End Sub

        Public Sub SolNumberCommand9373() '4112
            Call SolLayerChange("9373")
        End Sub

        Public Sub SolNumberCommand9374() '4113
            Call SolLayerChange("9374")
        End Sub

        Public Sub SolNumberCommand9375() '4114
            Call SolLayerChange("9375")
        End Sub

        Public Sub SolNumberCommand9376() '4115
            Call SolLayerChange("9376")
        End Sub

        Public Sub SolNumberCommand9377() '4116
            Call SolLayerChange("9377")
        End Sub

        Public Sub SolNumberCommand9378() '4117
            Call SolLayerChange("9378")
        End Sub

        Public Sub SolNumberCommand9379() '4118
            Call SolLayerChange("9379")
        End Sub

        Public Sub SolNumberCommand9380() '4119
            Call SolLayerChange("9380")
        End Sub

        Public Sub SolNumberCommand9381() '4120
            Call SolLayerChange("9381")
        End Sub

        Public Sub SolNumberCommand9382() '4121
            Call SolLayerChange("9382")
        End Sub

        Public Sub SolNumberCommand9383() '4122
            Call SolLayerChange("9383")
        End Sub

        Public Sub SolNumberCommand9384() '4123
            Call SolLayerChange("9384")
        End Sub

        ''' <summary>
        ''' Across 9385–9396 the notes rise by three each time (9135, 9138, and so on up to 9168)
        ''' while the arguments rise by one, from "9385" to "9396". Only the arguments matter, so a
        ''' reader who goes by the notes will expect the wrong key.
        ''' </summary>
        Public Sub SolNumberCommand9385() '9135
            Call SolLayerChange("9385")
        End Sub

        Public Sub SolNumberCommand9386() '9138
            Call SolLayerChange("9386")
        End Sub

        Public Sub SolNumberCommand9387() '9141
            Call SolLayerChange("9387")
        End Sub

        Public Sub SolNumberCommand9388() '9144
            Call SolLayerChange("9388")
        End Sub

        Public Sub SolNumberCommand9389() '9147
            Call SolLayerChange("9389")
        End Sub

        Public Sub SolNumberCommand9390() '9150
            Call SolLayerChange("9390")
        End Sub

        Public Sub SolNumberCommand9391() '9153
            Call SolLayerChange("9391")
        End Sub

        Public Sub SolNumberCommand9392() '9156
            Call SolLayerChange("9392")
        End Sub

        Public Sub SolNumberCommand9393() '9159
            Call SolLayerChange("9393")
        End Sub

        Public Sub SolNumberCommand9394() '9162
            Call SolLayerChange("9394")
        End Sub

        Public Sub SolNumberCommand9395() '9165
            Call SolLayerChange("9395")
        End Sub

        Public Sub SolNumberCommand9396() '9168
            Call SolLayerChange("9396")
        End Sub

        ''' <summary>
        ''' A second interleaved run: notes start at 9136 and again rise by three up to 9169 over
        ''' 9397–9408, while each argument remains the sub's own number, ending the first own-number
        ''' run at "9408".
        ''' </summary>
        Public Sub SolNumberCommand9397() '9136
            Call SolLayerChange("9397")
        End Sub

        Public Sub SolNumberCommand9398() '9139
            Call SolLayerChange("9398")
        End Sub

        Public Sub SolNumberCommand9399() '9142
            Call SolLayerChange("9399")
        End Sub

        Public Sub SolNumberCommand9400() '9145
            Call SolLayerChange("9400")
        End Sub

        Public Sub SolNumberCommand9401() '9148
            Call SolLayerChange("9401")
        End Sub

        Public Sub SolNumberCommand9402() '9151
            Call SolLayerChange("9402")
        End Sub

        Public Sub SolNumberCommand9403() '9154
            Call SolLayerChange("9403")
        End Sub

        Public Sub SolNumberCommand9404() '9157
            Call SolLayerChange("9404")
        End Sub

        Public Sub SolNumberCommand9405() '9160
            Call SolLayerChange("9405")
        End Sub

        Public Sub SolNumberCommand9406() '9163
            Call SolLayerChange("9406")
        End Sub

        Public Sub SolNumberCommand9407() '9166
            Call SolLayerChange("9407")
        End Sub

        Public Sub SolNumberCommand9408() '9169
            Call SolLayerChange("9408")
        End Sub

        ''' <summary>
        ''' This sub and the twelve after it, 9409 through 9421, all pass "0", so thirteen command
        ''' numbers make one identical call and nothing inside SolLayerChange can tell which of them
        ''' ran. To give one of them its own behaviour, its literal has to change to a value no
        ''' other sub passes.
        ''' </summary>
        Public Sub SolNumberCommand9409() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9410() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9411() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9412() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9413() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9414() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9415() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9416() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9417() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9418() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9419() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9420() '未使用
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9421() '未使用
            Call SolLayerChange("0")
        End Sub

        ''' <summary>
        ''' The own-number pattern resumes here and runs unbroken to 9452: each sub passes its
        ''' number as text, and the notes, unlike those in 9369–9408, are names rather than numbers.
        ''' </summary>
        Public Sub SolNumberCommand9422() '电梯
            Call SolLayerChange("9422")
        End Sub

        Public Sub SolNumberCommand9423() '消防梯
            Call SolLayerChange("9423")
        End Sub

        Public Sub SolNumberCommand9424() '管道
            Call SolLayerChange("9424")
        End Sub

        Public Sub SolNumberCommand9425() '管道井
            Call SolLayerChange("9425")
        End Sub

        Public Sub SolNumberCommand9426() '排气道
            Call SolLayerChange("9426")
        End Sub

        Public Sub SolNumberCommand9427() '楼梯口
            Call SolLayerChange("9427")
        End Sub

        Public Sub SolNumberCommand9428() '入口
            Call SolLayerChange("9428")
        End Sub

        Public Sub SolNumberCommand9429() '平台
            Call SolLayerChange("9429")
        End Sub

        Public Sub SolNumberCommand9430() '梯梁
            Call SolLayerChange("9430")
        End Sub

        Public Sub SolNumberCommand9431() '地台
            Call SolLayerChange("9431")
        End Sub

        Public Sub SolNumberCommand9432() '电度表
            Call SolLayerChange("9432")
        End Sub

        Public Sub SolNumberCommand9433() '铺地砖
            Call SolLayerChange("9433")
        End Sub

        Public Sub SolNumberCommand9434() '铺地板
            Call SolLayerChange("9434")
        End Sub

        Public Sub SolNumberCommand9435() '坡道
            Call SolLayerChange("9435")
        End Sub

        Public Sub SolNumberCommand9436() '飘窗
            Call SolLayerChange("9436")
        End Sub

        Public Sub SolNumberCommand9437() '入户门
            Call SolLayerChange("9437")
        End Sub

        Public Sub SolNumberCommand9438() '栋号
            Call SolLayerChange("9438")
        End Sub

        Public Sub SolNumberCommand9439() '单元
            Call SolLayerChange("9439")
        End Sub

        Public Sub SolNumberCommand9440() '空调
            Call SolLayerChange("9440")
        End Sub

        Public Sub SolNumberCommand9441() '格栅
            Call SolLayerChange("9441")
        End Sub

        Public Sub SolNumberCommand9442() '台上盆
            Call SolLayerChange("9442")
        End Sub

        Public Sub SolNumberCommand9443() '淋浴
            Call SolLayerChange("9443")
        End Sub

        Public Sub SolNumberCommand9444() '床
            Call SolLayerChange("9444")
        End Sub

        Public Sub SolNumberCommand9445() '单人床
            Call SolLayerChange("9445")
        End Sub

        Public Sub SolNumberCommand9446() '沙发
            Call SolLayerChange("9446")
        End Sub

        Public Sub SolNumberCommand9447() '桌子
            Call SolLayerChange("9447")
        End Sub

        Public Sub SolNumberCommand9448() '椅子
            Call SolLayerChange("9448")
        End Sub

        Public Sub SolNumberCommand9449() '洗碗池 
            Call SolLayerChange("9449")
        End Sub

        Public Sub SolNumberCommand9450() '煤气灶
            Call SolLayerChange("9450")
        End Sub

        ''' <summary>
        ''' "9451" and "9452" are the last numeric arguments in the file; from 9453 on, every
        ''' argument is text or one of the literals "0" or "1".
        ''' </summary>
        Public Sub SolNumberCommand9451() '窗框线
            Call SolLayerChange("9451")
        End Sub

        Public Sub SolNumberCommand9452() '窗靠背线
            Call SolLayerChange("9452")
        End Sub

        ''' <summary>
        ''' Subs without a trailing note, here and further down, pass a name as the key. The literal
        ''' is handed on exactly as written, so any change to its characters, including width or
        ''' spacing, produces a different string for SolLayerChange to receive.
        ''' </summary>
        Public Sub SolNumberCommand9453()
            Call SolLayerChange("岩盛照明")
        End Sub

        Public Sub SolNumberCommand9454()
            Call SolLayerChange("豪记办公家具")
        End Sub

        Public Sub SolNumberCommand9455()
            Call SolLayerChange("国林动力")
        End Sub

        Public Sub SolNumberCommand9456()
            Call SolLayerChange("华逸科技")
        End Sub

        Public Sub SolNumberCommand9457()
            Call SolLayerChange("尚时")
        End Sub

        ''' <summary>
        ''' 9458, 9459, 9460 and 9461 pass the same string, so these four commands make one
        ''' identical call; changing one literal splits it from the other three.
        ''' </summary>
        Public Sub SolNumberCommand9458()
            Call SolLayerChange("依米家")
        End Sub

        Public Sub SolNumberCommand9459()
            Call SolLayerChange("依米家")
        End Sub

        Public Sub SolNumberCommand9460()
            Call SolLayerChange("依米家")
        End Sub

        Public Sub SolNumberCommand9461()
            Call SolLayerChange("依米家")
        End Sub

        Public Sub SolNumberCommand9462()
            Call SolLayerChange("思明队")
        End Sub

        Public Sub SolNumberCommand9463()
            Call SolLayerChange("御香苑")
        End Sub

        Public Sub SolNumberCommand9464()
            Call SolLayerChange("示例人员一")
        End Sub

        Public Sub SolNumberCommand9465()
            Call SolLayerChange("永亨家伟")
        End Sub

        ''' <summary>
        ''' From here on, where a sub has a note it mostly repeats its argument, so the note can be
        ''' read as the key; the exceptions are noted where they occur.
        ''' </summary>
        Public Sub SolNumberCommand9466() '园林市政
            Call SolLayerChange("园林市政")
        End Sub

        Public Sub SolNumberCommand9467() '给排水
            Call SolLayerChange("给排水")
        End Sub

        Public Sub SolNumberCommand9468() '暖通
            Call SolLayerChange("暖通")
        End Sub

        Public Sub SolNumberCommand9469() '电气
            Call SolLayerChange("电气")
        End Sub

        Public Sub SolNumberCommand9470() '智控
            Call SolLayerChange("智控")
        End Sub

        Public Sub SolNumberCommand9471() '绿化
            Call SolLayerChange("绿化")
        End Sub

        Public Sub SolNumberCommand9472() '市政道路
            Call SolLayerChange("市政道路")
        End Sub

        Public Sub SolNumberCommand9473() '市政管线
            Call SolLayerChange("市政管线")
        End Sub

        Public Sub SolNumberCommand9474() '市政其他
            Call SolLayerChange("市政其他")
        End Sub

        ''' <summary>
        ''' The note is longer than the argument: only "坐标" is passed, so a search for the note text
        ''' in the argument list will not find this command.
        ''' </summary>
        Public Sub SolNumberCommand9475() '测绘坐标
            Call SolLayerChange("坐标")
        End Sub

        ''' <summary>
        ''' As with 9475, the argument "地物" is only the tail of the note; the code passes the
        ''' shorter string.
        ''' </summary>
        Public Sub SolNumberCommand9476() '测绘地物
            Call SolLayerChange("地物")
        End Sub

        Public Sub SolNumberCommand9477() '水利路面
            Call SolLayerChange("水利路面")
        End Sub

        Public Sub SolNumberCommand9478() '水利其他
            Call SolLayerChange("水利其他")
        End Sub

        ''' <summary>
        ''' The notes in this run end with a space after the text, but the quoted arguments do not;
        ''' only the argument reaches SolLayerChange, so a key with a trailing space would be a
        ''' different string.
        ''' </summary>
        Public Sub SolNumberCommand9479() '呼吸阀 
            Call SolLayerChange("呼吸阀")
        End Sub

        Public Sub SolNumberCommand9480() '排气管 
            Call SolLayerChange("排气管")
        End Sub

        Public Sub SolNumberCommand9481() '空调管道 
            Call SolLayerChange("空调管道")
        End Sub

        Public Sub SolNumberCommand9482() '铜排 
            Call SolLayerChange("铜排")
        End Sub

        Public Sub SolNumberCommand9483() '铜芯电缆 
            Call SolLayerChange("铜芯电缆")
        End Sub

        ''' <summary>
        ''' This is the text counterpart of 9358: both carry the same note, but this sub passes the
        ''' name and 9358 passes "9358", so the two calls differ.
        ''' </summary>
        Public Sub SolNumberCommand9484() '立柜 
            Call SolLayerChange("立柜")
        End Sub

        Public Sub SolNumberCommand9485() '桥架 
            Call SolLayerChange("桥架")
        End Sub

        Public Sub SolNumberCommand9486() '进线柜 
            Call SolLayerChange("进线柜")
        End Sub

        Public Sub SolNumberCommand9487() '防火阀 
            Call SolLayerChange("防火阀")
        End Sub

        Public Sub SolNumberCommand9488() '排烟阀 
            Call SolLayerChange("排烟阀")
        End Sub

        Public Sub SolNumberCommand9489() '灭火器 
            Call SolLayerChange("灭火器")
        End Sub

        Public Sub SolNumberCommand9490() '温感 
            Call SolLayerChange("温感")
        End Sub

        Public Sub SolNumberCommand9491() '雨淋阀 
            Call SolLayerChange("雨淋阀")
        End Sub

        ''' <summary>
        ''' "消防弯头" and "消防三通" share their first two characters but are distinct strings, so exact
        ''' comparison keeps these two commands apart.
        ''' </summary>
        Public Sub SolNumberCommand9492() '消防弯头 
            Call SolLayerChange("消防弯头")
        End Sub

        Public Sub SolNumberCommand9493() '消防三通 
            Call SolLayerChange("消防三通")
        End Sub

        Public Sub SolNumberCommand9494() '自动报警阀 
            Call SolLayerChange("自动报警阀")
        End Sub

        Public Sub SolNumberCommand9495() '消防支管 
            Call SolLayerChange("消防支管")
        End Sub

        Public Sub SolNumberCommand9496() '消防主管 
            Call SolLayerChange("消防主管")
        End Sub

        ''' <summary>
        ''' "喷头" here is also the start of 9529's argument "喷头放大"; whether a longer key overlaps a
        ''' shorter one depends only on how SolLayerChange compares strings, as no comparison is
        ''' made here.
        ''' </summary>
        Public Sub SolNumberCommand9497() '喷头 
            Call SolLayerChange("喷头")
        End Sub

        Public Sub SolNumberCommand9498() '插座 
            Call SolLayerChange("插座")
        End Sub

        Public Sub SolNumberCommand9499() '应急灯 
            Call SolLayerChange("应急灯")
        End Sub

        Public Sub SolNumberCommand9500() '地漏 
            Call SolLayerChange("地漏")
        End Sub

        ''' <summary>
        ''' "烟感" is likewise the start of 9530's argument "烟感放大"; each sub passes its own full
        ''' string.
        ''' </summary>
        Public Sub SolNumberCommand9501() '烟感 
            Call SolLayerChange("烟感")
        End Sub

        Public Sub SolNumberCommand9502() '电视插座
            Call SolLayerChange("电视插座")
        End Sub

        Public Sub SolNumberCommand9503() '电线
            Call SolLayerChange("电线")
        End Sub

        Public Sub SolNumberCommand9504() '线管
            Call SolLayerChange("线管")
        End Sub

        Public Sub SolNumberCommand9505() '开关
            Call SolLayerChange("开关")
        End Sub

        Public Sub SolNumberCommand9506() '灯管
            Call SolLayerChange("灯管")
        End Sub

        Public Sub SolNumberCommand9507() '电门
            Call SolLayerChange("电门")
        End Sub

        Public Sub SolNumberCommand9508() '灯带
            Call SolLayerChange("灯带")
        End Sub

        Public Sub SolNumberCommand9509() '射灯
            Call SolLayerChange("射灯")
        End Sub

        Public Sub SolNumberCommand9510() '灯线
            Call SolLayerChange("灯线")
        End Sub

        Public Sub SolNumberCommand9511() '材料表
            Call SolLayerChange("材料表")
        End Sub

        Public Sub SolNumberCommand9512() '配电箱
            Call SolLayerChange("配电箱")
        End Sub

        Public Sub SolNumberCommand9513() '弱电箱
            Call SolLayerChange("弱电箱")
        End Sub

        Public Sub SolNumberCommand9514() '嵌入灯
            Call SolLayerChange("嵌入灯")
        End Sub

        Public Sub SolNumberCommand9515() '防雷头
            Call SolLayerChange("防雷头")
        End Sub

        Public Sub SolNumberCommand9516() '防雷带
            Call SolLayerChange("防雷带")
        End Sub

        Public Sub SolNumberCommand9517() '电话机
            Call SolLayerChange("电话机")
        End Sub

        Public Sub SolNumberCommand9518() '电话线
            Call SolLayerChange("电话线")
        End Sub

        Public Sub SolNumberCommand9519() '管理中心
            Call SolLayerChange("管理中心")
        End Sub

        Public Sub SolNumberCommand9520() '卡片中心
            Call SolLayerChange("卡片中心")
        End Sub

        ''' <summary>
        ''' Another run of unlabelled subs passing text names begins here; as elsewhere the literal
        ''' is the only thing that varies, so these subs can be reordered without changing what any
        ''' command does.
        ''' </summary>
        Public Sub SolNumberCommand9521()
            Call SolLayerChange("桥炜建材")
        End Sub

        Public Sub SolNumberCommand9522()
            Call SolLayerChange("家伟橱柜")
        End Sub

        Public Sub SolNumberCommand9523()
            Call SolLayerChange("申真")
        End Sub

        Public Sub SolNumberCommand9524()
            Call SolLayerChange("御香苑家电")
        End Sub

        Public Sub SolNumberCommand9525()
            Call SolLayerChange("示例人员二")
        End Sub

        Public Sub SolNumberCommand9526() '木门
            Call SolLayerChange("木门")
        End Sub

        Public Sub SolNumberCommand9527() '隐形门
            Call SolLayerChange("隐形门")
        End Sub

        Public Sub SolNumberCommand9528() '隐形门扇
            Call SolLayerChange("隐形门扇")
        End Sub

        ''' <summary>
        ''' The argument is "喷头" from 9497 extended by two characters, which makes it a separate key
        ''' and a separate call from 9497.
        ''' </summary>
        Public Sub SolNumberCommand9529() '喷头放大
            Call SolLayerChange("喷头放大")
        End Sub

        ''' <summary>
        ''' As with 9529, this argument extends 9501's "烟感", so the two commands stay distinct.
        ''' </summary>
        Public Sub SolNumberCommand9530() '烟感放大
            Call SolLayerChange("烟感放大")
        End Sub

        Public Sub SolNumberCommand9531() '街景
            Call SolLayerChange("街景")
        End Sub

        Public Sub SolNumberCommand9532() '窗帘
            Call SolLayerChange("窗帘")
        End Sub

        Public Sub SolNumberCommand9533() '天花吊顶
            Call SolLayerChange("天花吊顶")
        End Sub

        Public Sub SolNumberCommand9534()
            Call SolLayerChange("沁恩")
        End Sub

        Public Sub SolNumberCommand9535() '功能
            Call SolLayerChange("功能")
        End Sub

        Public Sub SolNumberCommand9536()
            Call SolLayerChange("顺联")
        End Sub

        Public Sub SolNumberCommand9537()
            Call SolLayerChange("sampleuser")
        End Sub

        Public Sub SolNumberCommand9538()
            Call SolLayerChange("示例人员三")
        End Sub

        Public Sub SolNumberCommand9539()
            Call SolLayerChange("捷成")
        End Sub

        Public Sub SolNumberCommand9540() '卫浴
            Call SolLayerChange("卫浴")
        End Sub

        Public Sub SolNumberCommand9541()
            Call SolLayerChange("潍科")
        End Sub

        Public Sub SolNumberCommand9542()
            Call SolLayerChange("上鸿")
        End Sub

        Public Sub SolNumberCommand9543() '门头
            Call SolLayerChange("门头")
        End Sub

        Public Sub SolNumberCommand9544()
            Call SolLayerChange("泰坦晟辉")
        End Sub

        ''' <summary>
        ''' Arguments from here to about 9568 begin with "儿." and the dot is part of each string;
        ''' dropping or changing the prefix gives a different key.
        ''' </summary>
        Public Sub SolNumberCommand9545()
            Call SolLayerChange("儿.贝亲")
        End Sub

        Public Sub SolNumberCommand9546() '儿.安抚玩具 
            Call SolLayerChange("儿.安抚玩具")
        End Sub

        Public Sub SolNumberCommand9547() '儿.婴童睡袋 
            Call SolLayerChange("儿.婴童睡袋")
        End Sub

        Public Sub SolNumberCommand9548() '儿.成长亲子 
            Call SolLayerChange("儿.成长亲子")
        End Sub

        Public Sub SolNumberCommand9549()
            Call SolLayerChange("儿.大王惠威")
        End Sub

        Public Sub SolNumberCommand9550()
            Call SolLayerChange("儿.远卓吾同")
        End Sub

        Public Sub SolNumberCommand9551()
            Call SolLayerChange("儿.创享时光")
        End Sub

        Public Sub SolNumberCommand9552()
            Call SolLayerChange("儿.dodie")
        End Sub

        Public Sub SolNumberCommand9553()
            Call SolLayerChange("儿.mjking")
        End Sub

        Public Sub SolNumberCommand9554()
            Call SolLayerChange("儿.纳本")
        End Sub

        Public Sub SolNumberCommand9555() '儿.椅型便座 
            Call SolLayerChange("儿.椅型便座")
        End Sub

        Public Sub SolNumberCommand9556()
            Call SolLayerChange("儿.贝特喜")
        End Sub

        Public Sub SolNumberCommand9557()
            Call SolLayerChange("儿.喜洋洋")
        End Sub

        Public Sub SolNumberCommand9558() '儿.儿童 
            Call SolLayerChange("儿.儿童")
        End Sub

        ''' <summary>
        ''' Unlike the subs on either side, this argument has no "儿." prefix; the note matches the
        ''' argument, so the difference is in the code, not just the note.
        ''' </summary>
        Public Sub SolNumberCommand9559() '运动器材 
            Call SolLayerChange("运动器材")
        End Sub

        Public Sub SolNumberCommand9560() '儿.家具 
            Call SolLayerChange("儿.家具")
        End Sub

        Public Sub SolNumberCommand9561() '儿.锁钉 
            Call SolLayerChange("儿.锁钉")
        End Sub

        Public Sub SolNumberCommand9562() '儿.增高 
            Call SolLayerChange("儿.增高")
        End Sub

        Public Sub SolNumberCommand9563()
            Call SolLayerChange("儿.小鴨子")
        End Sub

        Public Sub SolNumberCommand9564()
            Call SolLayerChange("儿.贝亲冰箱")
        End Sub

        ''' <summary>
        ''' This argument also lacks the "儿." prefix used by its neighbours, and has no note to
        ''' compare against.
        ''' </summary>
        Public Sub SolNumberCommand9565()
            Call SolLayerChange("生活精灵")
        End Sub

        Public Sub SolNumberCommand9566() '儿.床上硬板 
            Call SolLayerChange("儿.床上硬板")
        End Sub

        Public Sub SolNumberCommand9567() '儿.凳 
            Call SolLayerChange("儿.凳")
        End Sub

        Public Sub SolNumberCommand9568() '儿.灯具 
            Call SolLayerChange("儿.灯具")
        End Sub

        ''' <summary>
        ''' The note follows the prefixed pattern of its neighbours, but the argument is "1", the
        ''' same literal 9609 passes, so these two commands make one identical call.
        ''' </summary>
        Public Sub SolNumberCommand9569() '儿.窐 
            Call SolLayerChange("1")
        End Sub

        ''' <summary>
        ''' "角标" is the start of the arguments of 9572, 9573, 9574 and 9608; each of those subs
        ''' passes its full string, so they are distinct keys from this one.
        ''' </summary>
        Public Sub SolNumberCommand9570() '角标 
            Call SolLayerChange("角标")
        End Sub

        Public Sub SolNumberCommand9571() '商娱 
            Call SolLayerChange("商娱")
        End Sub

        Public Sub SolNumberCommand9572() '角标玻璃灯罩 
            Call SolLayerChange("角标玻璃灯罩")
        End Sub

        Public Sub SolNumberCommand9573() '角标儿童 
            Call SolLayerChange("角标儿童")
        End Sub

        Public Sub SolNumberCommand9574() '角标电器 
            Call SolLayerChange("角标电器")
        End Sub

        Public Sub SolNumberCommand9575() '配电 
            Call SolLayerChange("配电")
        End Sub

        Public Sub SolNumberCommand9576() '电器 
            Call SolLayerChange("电器")
        End Sub

        Public Sub SolNumberCommand9577() '衣柜 
            Call SolLayerChange("衣柜")
        End Sub

        Public Sub SolNumberCommand9578() '主图 
            Call SolLayerChange("主图")
        End Sub

        Public Sub SolNumberCommand9579() '桌面 
            Call SolLayerChange("桌面")
        End Sub

        ''' <summary>
        ''' The argument is the ASCII text "3D"; 9583 and 9584 pass longer strings ending in "-3D"
        ''' with an ASCII hyphen, which are separate keys.
        ''' </summary>
        Public Sub SolNumberCommand9580() '3D 
            Call SolLayerChange("3D")
        End Sub

        Public Sub SolNumberCommand9581() '正文 
            Call SolLayerChange("正文")
        End Sub

        Public Sub SolNumberCommand9582()
            Call SolLayerChange("三石多")
        End Sub

        Public Sub SolNumberCommand9583() '角-3D 
            Call SolLayerChange("角-3D")
        End Sub

        Public Sub SolNumberCommand9584() '正-3D 
            Call SolLayerChange("正-3D")
        End Sub

        Public Sub SolNumberCommand9585()
            Call SolLayerChange("大王")
        End Sub

        Public Sub SolNumberCommand9586() '鞋柜 
            Call SolLayerChange("鞋柜")
        End Sub

        ''' <summary>
        ''' 9587 through 9598 each pass a different string, one per sub, and 9599 passes a
        ''' thirteenth string of its own; no two of these repeat.
        ''' </summary>
        Public Sub SolNumberCommand9587() '一月 
            Call SolLayerChange("一月")
        End Sub

        Public Sub SolNumberCommand9588() '二月 
            Call SolLayerChange("二月")
        End Sub

        Public Sub SolNumberCommand9589() '三月 
            Call SolLayerChange("三月")
        End Sub

        Public Sub SolNumberCommand9590() '四月 
            Call SolLayerChange("四月")
        End Sub

        Public Sub SolNumberCommand9591() '五月 
            Call SolLayerChange("五月")
        End Sub

        Public Sub SolNumberCommand9592() '六月 
            Call SolLayerChange("六月")
        End Sub

        Public Sub SolNumberCommand9593() '七月 
            Call SolLayerChange("七月")
        End Sub

        Public Sub SolNumberCommand9594() '八月 
            Call SolLayerChange("八月")
        End Sub

        Public Sub SolNumberCommand9595() '九月 
            Call SolLayerChange("九月")
        End Sub

        Public Sub SolNumberCommand9596() '十月 
            Call SolLayerChange("十月")
        End Sub

        Public Sub SolNumberCommand9597() '十一月 
            Call SolLayerChange("十一月")
        End Sub

        Public Sub SolNumberCommand9598() '十二月 
            Call SolLayerChange("十二月")
        End Sub

        Public Sub SolNumberCommand9599() '年月 
            Call SolLayerChange("年月")
        End Sub

        Public Sub SolNumberCommand9600() '钢结构 
            Call SolLayerChange("钢结构")
        End Sub

        ''' <summary>
        ''' "结构" is the end of 9600's argument "钢结构"; the two literals differ, so the calls differ.
        ''' </summary>
        Public Sub SolNumberCommand9601() '结构 
            Call SolLayerChange("结构")
        End Sub

        Public Sub SolNumberCommand9602() '模型 
            Call SolLayerChange("模型")
        End Sub

        ''' <summary>
        ''' 9604's argument "线图" is the start of this one, "线图遮挡"; the code treats them as unrelated
        ''' strings.
        ''' </summary>
        Public Sub SolNumberCommand9603() '线图遮挡 
            Call SolLayerChange("线图遮挡")
        End Sub

        Public Sub SolNumberCommand9604() '线图 
            Call SolLayerChange("线图")
        End Sub

        ''' <summary>
        ''' The "儿." prefix returns here after a gap, and the argument includes the dot as in
        ''' 9545–9568.
        ''' </summary>
        Public Sub SolNumberCommand9605() '儿.升降台 
            Call SolLayerChange("儿.升降台")
        End Sub

        Public Sub SolNumberCommand9606() '园林 
            Call SolLayerChange("园林")
        End Sub

        ''' <summary>
        ''' This argument starts with ASCII digits but also contains a further character, so it is
        ''' text rather than a pure number like "9347"–"9452".
        ''' </summary>
        Public Sub SolNumberCommand9607() '19图 
            Call SolLayerChange("19图")
        End Sub

        Public Sub SolNumberCommand9608() '角标运动 
            Call SolLayerChange("角标运动")
        End Sub

        ''' <summary>
        ''' Passes "1", the same as 9569 despite a different note, so running either command hands
        ''' SolLayerChange the same value.
        ''' </summary>
        Public Sub SolNumberCommand9609() '自己图层 
            Call SolLayerChange("1")
        End Sub

        Public Sub SolNumberCommand9610() '按摩 
            Call SolLayerChange("按摩")
        End Sub

        Public Sub SolNumberCommand9611()
            Call SolLayerChange("黑根")
        End Sub

        Public Sub SolNumberCommand9612()
            Call SolLayerChange("雲谷尚品")
        End Sub

        Public Sub SolNumberCommand9613()
            Call SolLayerChange("捷隆")
        End Sub

        Public Sub SolNumberCommand9614()
            Call SolLayerChange("新韵")
        End Sub

        Public Sub SolNumberCommand9615()
            Call SolLayerChange("凌戈")
        End Sub

        Public Sub SolNumberCommand9616()
            Call SolLayerChange("湾格")
        End Sub

        Public Sub SolNumberCommand9617()
            Call SolLayerChange("乐怡")
        End Sub

        Public Sub SolNumberCommand9618()
            Call SolLayerChange("世阳")
        End Sub

        Public Sub SolNumberCommand9619()
            Call SolLayerChange("盛欧")
        End Sub

        Public Sub SolNumberCommand9620()
            Call SolLayerChange("孚润")
        End Sub

        Public Sub SolNumberCommand9621()
            Call SolLayerChange("舜翔")
        End Sub

        Public Sub SolNumberCommand9622()
            Call SolLayerChange("先惠")
        End Sub

        Public Sub SolNumberCommand9623()
            Call SolLayerChange("丽女")
        End Sub

        Public Sub SolNumberCommand9624()
            Call SolLayerChange("愚绿")
        End Sub

        Public Sub SolNumberCommand9625()
            Call SolLayerChange("闻正")
        End Sub

        Public Sub SolNumberCommand9626()
            Call SolLayerChange("屹际")
        End Sub

        Public Sub SolNumberCommand9627()
            Call SolLayerChange("立新")
        End Sub

        Public Sub SolNumberCommand9628()
            Call SolLayerChange("蒂炫")
        End Sub

        Public Sub SolNumberCommand9629()
            Call SolLayerChange("贝思")
        End Sub

        Public Sub SolNumberCommand9630()
            Call SolLayerChange("维泰")
        End Sub

        Public Sub SolNumberCommand9631()
            Call SolLayerChange("端林")
        End Sub

        Public Sub SolNumberCommand9632()
            Call SolLayerChange("楠瑞墨尔")
        End Sub

        ''' <summary>
        ''' This is the only sub with a note in the unlabelled run 9611–9663, and its note matches
        ''' the argument.
        ''' </summary>
        Public Sub SolNumberCommand9633() '灰度 
            Call SolLayerChange("灰度")
        End Sub

        Public Sub SolNumberCommand9634()
            Call SolLayerChange("天兰恺悦")
        End Sub

        Public Sub SolNumberCommand9635()
            Call SolLayerChange("蓝创")
        End Sub

        Public Sub SolNumberCommand9636()
            Call SolLayerChange("安之")
        End Sub

        Public Sub SolNumberCommand9637()
            Call SolLayerChange("得力")
        End Sub

        Public Sub SolNumberCommand9638()
            Call SolLayerChange("嘉专")
        End Sub

        Public Sub SolNumberCommand9639()
            Call SolLayerChange("卡度美洛")
        End Sub

        Public Sub SolNumberCommand9640()
            Call SolLayerChange("亿城翰林")
        End Sub

        Public Sub SolNumberCommand9641()
            Call SolLayerChange("真迹")
        End Sub

        Public Sub SolNumberCommand9642()
            Call SolLayerChange("荣茜")
        End Sub

        Public Sub SolNumberCommand9643()
            Call SolLayerChange("万科城市")
        End Sub

        Public Sub SolNumberCommand9644()
            Call SolLayerChange("高迁")
        End Sub

        Public Sub SolNumberCommand9645()
            Call SolLayerChange("沁园")
        End Sub

        Public Sub SolNumberCommand9646()
            Call SolLayerChange("零二壹品")
        End Sub

        Public Sub SolNumberCommand9647()
            Call SolLayerChange("衡冠")
        End Sub

        Public Sub SolNumberCommand9648()
            Call SolLayerChange("犀优")
        End Sub

        Public Sub SolNumberCommand9649()
            Call SolLayerChange("近森")
        End Sub

        Public Sub SolNumberCommand9650()
            Call SolLayerChange("联瑾")
        End Sub

        Public Sub SolNumberCommand9651()
            Call SolLayerChange("臻启")
        End Sub

        Public Sub SolNumberCommand9652()
            Call SolLayerChange("商居典藏")
        End Sub

        Public Sub SolNumberCommand9653()
            Call SolLayerChange("甄建")
        End Sub

        Public Sub SolNumberCommand9654()
            Call SolLayerChange("橙之业")
        End Sub

        Public Sub SolNumberCommand9655()
            Call SolLayerChange("好艾思")
        End Sub

        Public Sub SolNumberCommand9656()
            Call SolLayerChange("非常微风")
        End Sub

        Public Sub SolNumberCommand9657()
            Call SolLayerChange("山川智采")
        End Sub

        Public Sub SolNumberCommand9658()
            Call SolLayerChange("上禾泉")
        End Sub

        Public Sub SolNumberCommand9659()
            Call SolLayerChange("佳图")
        End Sub

        Public Sub SolNumberCommand9660()
            Call SolLayerChange("灏合")
        End Sub

        Public Sub SolNumberCommand9661()
            Call SolLayerChange("米轩")
        End Sub

        Public Sub SolNumberCommand9662()
            Call SolLayerChange("葳锦")
        End Sub

        Public Sub SolNumberCommand9663()
            Call SolLayerChange("观盛园")
        End Sub

        ''' <summary>
        ''' Subs 9664 through 9674 each pass their own note text; no two of them share a literal.
        ''' </summary>
        Public Sub SolNumberCommand9664() '床上缝 
            Call SolLayerChange("床上缝")
        End Sub

        Public Sub SolNumberCommand9665() '沙发右缝线 
            Call SolLayerChange("沙发右缝线")
        End Sub

        ''' <summary>
        ''' Differs from 9665's argument by a single character, enough to make it a different key.
        ''' </summary>
        Public Sub SolNumberCommand9666() '沙发左缝线 
            Call SolLayerChange("沙发左缝线")
        End Sub

        Public Sub SolNumberCommand9667() '沙发靠缝线 
            Call SolLayerChange("沙发靠缝线")
        End Sub

        Public Sub SolNumberCommand9668() '布产品定位 
            Call SolLayerChange("布产品定位")
        End Sub

        Public Sub SolNumberCommand9669() '客厅沙发水平缝线 
            Call SolLayerChange("客厅沙发水平缝线")
        End Sub

        ''' <summary>
        ''' Paired with 9669: the two arguments share all but one character, so a typing slip in
        ''' either literal would silently send the other's key or a new one.
        ''' </summary>
        Public Sub SolNumberCommand9670() '客厅沙发垂直缝线 
            Call SolLayerChange("客厅沙发垂直缝线")
        End Sub

        Public Sub SolNumberCommand9671() '布产品缝线 
            Call SolLayerChange("布产品缝线")
        End Sub

        Public Sub SolNumberCommand9672() '布产品角标 
            Call SolLayerChange("布产品角标")
        End Sub

        Public Sub SolNumberCommand9673() '选装 
            Call SolLayerChange("选装")
        End Sub

        Public Sub SolNumberCommand9674() '斜视图 
            Call SolLayerChange("斜视图")
        End Sub

        ''' <summary>
        ''' Last run of text names before the block of "0" arguments; 9680 is the highest sub in the
        ''' file that passes a name.
        ''' </summary>
        Public Sub SolNumberCommand9675()
            Call SolLayerChange("大漠")
        End Sub

        Public Sub SolNumberCommand9676()
            Call SolLayerChange("鱼溪")
        End Sub

        Public Sub SolNumberCommand9677()
            Call SolLayerChange("朗犇")
        End Sub

        Public Sub SolNumberCommand9678()
            Call SolLayerChange("千映")
        End Sub

        Public Sub SolNumberCommand9679()
            Call SolLayerChange("彩本")
        End Sub

        Public Sub SolNumberCommand9680()
            Call SolLayerChange("意德实木")
        End Sub

        ''' <summary>
        ''' This sub and every one after it up to 9760, eighty in all, pass "0", as 9409–9421 do, so
        ''' ninety-three command numbers in this file share one identical call. Any change meant for
        ''' one of them must give that sub a literal no other sub passes.
        ''' </summary>
        Public Sub SolNumberCommand9681() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9682() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9683() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9684() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9685() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9686() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9687() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9688() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9689() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9690() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9691() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9692() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9693() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9694() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9695() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9696() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9697() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9698() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9699() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9700() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9701() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9702() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9703() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9704() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9705() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9706() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9707() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9708() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9709() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9710() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9711() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9712() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9713() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9714() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9715() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9716() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9717() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9718() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9719() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9720() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9721() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9722() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9723() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9724() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9725() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9726() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9727() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9728() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9729() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9730() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9731() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9732() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9733() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9734() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9735() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9736() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9737() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9738() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9739() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9740() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9741() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9742() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9743() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9744() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9745() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9746() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9747() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9748() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9749() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9750() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9751() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9752() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9753() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9754() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9755() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9756() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9757() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9758() '未使用 
            Call SolLayerChange("0")
        End Sub

        Public Sub SolNumberCommand9759() '未使用 
            Call SolLayerChange("0")
        End Sub

        ''' <summary>
        ''' 9760 is the highest number in the region and, like the seventy-nine subs before it back
        ''' to 9681, passes "0"; a command added past it would continue the numbering at 9761.
        ''' </summary>
        Public Sub SolNumberCommand9760() '未使用 
            Call SolLayerChange("0")
        End Sub
#End Region

    End Class

End Namespace
