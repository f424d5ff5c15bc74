' Registers AutoCAD commands named 6647 through 6784, one Sub for each number, and each Sub only
' passes its own command name as a string to SolLayerChange. Control runs from the AutoCAD command
' line into the matching Sub and then straight into that shared routine. All behavior beyond
' choosing the number therefore comes from SolLayerChange and whatever class state it uses. Every
' attribute carries CommandFlags.UsePickSet, so objects the user selected before typing a command
' are still available while it runs. The remark inside each Sub is the only thing that tells the
' commands apart for a reader; the code never reads it.
Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Typing 6647 at the AutoCAD prompt reaches this method through the CommandMethod
        ''' attribute, and SolLayerChange then receives "6647". Here and in every Sub below, the
        ''' string in the attribute and the string in the call are identical. If they drifted apart,
        ''' a command would run under a different number than the one the user typed.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6647", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6647()
            '作図面形状①短形
            SolLayerChange("6647")
        End Sub

        ''' <summary>
        ''' UsePickSet is the only flag given, so the command runs modally and keeps any selection
        ''' made beforehand. For example, if the user picks some lines and then types 6648, that
        ''' selection is still present when SolLayerChange("6648") runs.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6648", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6648()
            '作図面形状②限定的な般（極細実線）
            SolLayerChange("6648")
        End Sub

        ''' <summary>
        ''' The method name repeats the number only so that each Sub is unique in the class. Visual
        ''' Basic rejects two parameterless Subs with the same name across the parts of a partial
        ''' class. AutoCAD matches the attribute's global name, not the method name.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6649", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6649()
            '作図面形状③一方の板面に合わさる線
            SolLayerChange("6649")
        End Sub


        ''' <summary>
        ''' The extra blank line above has no effect. The order of commands in the file does not
        ''' change how they are registered or dispatched, so a new number can go anywhere as long as
        ''' no other attribute already uses its name.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6650", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6650()
            '作図面形状④交線
            SolLayerChange("6650")
        End Sub

        ''' <summary>
        ''' No Try block wraps the call in this Sub or any other here. An exception raised inside
        ''' SolLayerChange for "6651" is not caught in this method and passes straight out of it.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6651", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6651()
            '作図面形状⑤単斜線
            SolLayerChange("6651")
        End Sub

        ''' <summary>
        ''' The number is passed as a String, not an Integer, so "6652" reaches SolLayerChange
        ''' spelled exactly like the command name, with no conversion or formatting in between.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6652", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6652()
            '作図面形状⑥リベット止め部の板
            SolLayerChange("6652")
        End Sub

        ''' <summary>
        ''' Nothing is returned, and no input is read from the user here. Any prompting or selection
        ''' work for 6653 happens inside SolLayerChange, which receives only the text "6653".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6653", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6653()
            '作図面形状⑦要求任意の通り心連結線
            SolLayerChange("6653")
        End Sub

        ''' <summary>
        ''' The Sub takes no parameters, which is the form a command method needs. All the input it
        ''' supplies is fixed at compile time in the literal "6654".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6654", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6654()
            '作図面形状⑧構造物の要素を利用して作図する線
            SolLayerChange("6654")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6655", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6655()
            '作図面形状⑨理論的な弧の表示
            SolLayerChange("6655")
        End Sub

        ''' <summary>
        ''' From 6656 the remarks carry a new group label, but the calling pattern does not change.
        ''' Grouping exists only in the remarks, so SolLayerChange can tell the groups apart only
        ''' from the number string.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6656", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6656()
            '番号関連①QRコード
            SolLayerChange("6656")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6657", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6657()
            '番号関連②先付芋づる番号
            SolLayerChange("6657")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6658", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6658()
            '番号関連③中立軸幅
            SolLayerChange("6658")
        End Sub

        ''' <summary>
        ''' At 6659 the remark count starts at ④ rather than ①, while the passed string simply
        ''' continues the sequence. The circled numbers in remarks are not used in the code and need
        ''' not match the command number.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6659", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6659()
            '作図面形状（小口側）方向記号④小口側錨鎖下降
            SolLayerChange("6659")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6660", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6660()
            '作図面形状（小口側）方向記号⑤取付け禁止
            SolLayerChange("6660")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6661", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6661()
            '作図面形状（小口側）方向記号⑥キングポスト
            SolLayerChange("6661")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6662", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6662()
            '作図面形状（小口側）方向記号⑦船外
            SolLayerChange("6662")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6663", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6663()
            '作図面形状（小口側）方向記号⑧横倒しT型
            SolLayerChange("6663")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6664", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6664()
            '作図面形状（小口側）方向記号⑨段違い
            SolLayerChange("6664")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6665", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6665()
            '作図面形状（小口側）方向記号⑩ウェブめくれ
            SolLayerChange("6665")
        End Sub

        ''' <summary>
        ''' Each argument is a literal and is not built from the method name. Copying this Sub to
        ''' make a new command therefore means changing the number in three places: the attribute,
        ''' the method name and the call.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6666", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6666()
            '作図面形状（小口側）方向記号⑪ひんまげ
            SolLayerChange("6666")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6667", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6667()
            '作図面形状（小口側）方向記号⑫ハン出し
            SolLayerChange("6667")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6668", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6668()
            '作図面形状（小口側）方向記号⑬片落し
            SolLayerChange("6668")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6669", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6669()
            '作図面形状（小口側）方向記号⑭下げタブ
            SolLayerChange("6669")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6670", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6670()
            '作図面形状（小口側）方向記号⑮ハの字型
            SolLayerChange("6670")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6671", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6671()
            '作図面形状（小口側）方向記号⑯反曲
            SolLayerChange("6671")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6672", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6672()
            '作図面形状（小口側）方向記号⑰上げP
            SolLayerChange("6672")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6673", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6673()
            '作図面形状（小口側）方向記号⑱上げ溝型
            SolLayerChange("6673")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6674", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6674()
            '作図面形状（小口側）方向記号⑲下げP
            SolLayerChange("6674")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6675", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6675()
            '作図面形状（小口側）方向記号⑳下げ溝型
            SolLayerChange("6675")
        End Sub

        ''' <summary>
        ''' From 6676 the remarks write numbers above twenty as ○ followed by digits. This affects
        ''' only the remark text; the argument stays a plain four-digit string, here "6676".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6676", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6676()
            '作図面形状（小口側）方向記号○21千鳥
            SolLayerChange("6676")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6677", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6677()
            '作図面形状（小口側）方向記号○22ハット
            SolLayerChange("6677")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6678", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6678()
            '作図面形状（小口側）方向記号○23かぎタイ
            SolLayerChange("6678")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6679", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6679()
            '作図面形状（小口側）方向記号○24台座
            SolLayerChange("6679")
        End Sub

        ''' <summary>
        ''' As with its neighbors, 6680 has no geometry or drawing code of its own. The number
        ''' string is the only input that selects its behavior.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6680", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6680()
            '作図面形状（小口側）方向記号○25亀手
            SolLayerChange("6680")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6681", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6681()
            '作図面形状（小口側）方向記号○26下げウェブ
            SolLayerChange("6681")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6682", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6682()
            '作図面形状（小口側）方向記号○27下げスラット
            SolLayerChange("6682")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6683", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6683()
            '作図面形状（小口側）方向記号○28おり曲げスカート
            SolLayerChange("6683")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6684", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6684()
            '作図面形状（小口側）方向記号○29船外フレーム
            SolLayerChange("6684")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6685", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6685()
            '作図面形状（小口側）方向記号○30ベッドプレート
            SolLayerChange("6685")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6686", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6686()
            '作図面形状（小口側）方向記号○31山形スクイート取り付け
            SolLayerChange("6686")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6687", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6687()
            '作図面形状（小口側）方向記号○32上げスカート
            SolLayerChange("6687")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6688", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6688()
            '作図面形状（小口側）方向記号○33ボックス
            SolLayerChange("6688")
        End Sub

        ''' <summary>
        ''' At 6689 the remark count restarts at ①, but the command number does not. Both "6689" and
        ''' "6647" carry ① in their remarks, yet they reach SolLayerChange as distinct values.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6689", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6689()
            '作図面形状方向記号①下端
            SolLayerChange("6689")
        End Sub

        ''' <summary>
        ''' The code draws no link between 6689 and 6690 even though their remarks sit side by side.
        ''' Each call is independent of any earlier one unless SolLayerChange keeps state between
        ''' calls.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6690", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6690()
            '作図面形状方向記号②上端
            SolLayerChange("6690")
        End Sub


        ''' <summary>
        ''' Running 6691 twice in a row simply calls SolLayerChange("6691") twice. Nothing in this
        ''' Sub guards against repeats or remembers the previous command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6691", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6691()
            '作図面形状方向記号③下げ板
            SolLayerChange("6691")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6692", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6692()
            '作図面形状方向記号④上げ板
            SolLayerChange("6692")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6693", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6693()
            '作図面形状方向記号⑤下げスリット
            SolLayerChange("6693")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6694", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6694()
            '作図面形状方向記号⑥上げスリット
            SolLayerChange("6694")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6695", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6695()
            '作図面形状方向記号⑦下げアール
            SolLayerChange("6695")
        End Sub

        ''' <summary>
        ''' If the literal in this call were changed without changing the attribute, the command the
        ''' user types as 6695 would act as whatever number the literal then held.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6696", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6696()
            '作図面形状方向記号⑧上げアール
            SolLayerChange("6696")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6697", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6697()
            '作図面形状方向記号⑨下げχ
            SolLayerChange("6697")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6698", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6698()
            '作図面形状方向記号⑩上げχ
            SolLayerChange("6698")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6699", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6699()
            '作図面形状方向記号⑪時計回り
            SolLayerChange("6699")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6700", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6700()
            '作図面形状方向記号⑫反時計回り
            SolLayerChange("6700")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6701", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6701()
            '作図面形状方向記号⑬下げ爪
            SolLayerChange("6701")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6702", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6702()
            '作図面形状方向記号⑭上げ爪
            SolLayerChange("6702")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6703", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6703()
            '作図面形状方向記号⑮船首方向◐
            SolLayerChange("6703")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6704", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6704()
            '作図面形状方向記号⑯船尾方向◑
            SolLayerChange("6704")
        End Sub

        ''' <summary>
        ''' At 6705 the remark count moves to ○17 notation, continuing from ⑯ at 6704. Only the
        ''' command string matters to the code, here "6705".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6705", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6705()
            '作図面形状方向記号○17手摺付
            SolLayerChange("6705")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6706", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6706()
            '作図面形状方向記号○18ボルト取付
            SolLayerChange("6706")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6707", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6707()
            '作図面形状方向記号○19溶接取付
            SolLayerChange("6707")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6708", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6708()
            '作図面形状方向記号○20まわり縁
            SolLayerChange("6708")
        End Sub

        ''' <summary>
        ''' The remark for 6709 repeats the label used for 6664. The two commands still pass
        ''' different strings, "6709" and "6664", so any difference in what they do comes from how
        ''' SolLayerChange treats each number.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6709", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6709()
            '作図面形状方向記号○21段違い
            SolLayerChange("6709")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6710", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6710()
            '作図面形状方向記号○22リベットフラッシュ
            SolLayerChange("6710")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6711", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6711()
            '作図面形状方向記号○23片面接合板
            SolLayerChange("6711")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6712", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6712()
            '作図面形状方向記号○24ステージ
            SolLayerChange("6712")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6713", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6713()
            '作図面形状方向記号○25一方向記号
            SolLayerChange("6713")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6714", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6714()
            '作図面形状方向記号○26複数記号
            SolLayerChange("6714")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6715", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6715()
            '作図面形状方向記号○27日付欄
            SolLayerChange("6715")
        End Sub

        ''' <summary>
        ''' The label on 6716 also matches the one on 6686. The pass-through is unchanged, and the
        ''' number in the attribute, not the remark, identifies the command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6716", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6716()
            '作図面形状方向記号○28山形スクイート
            SolLayerChange("6716")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6717", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6717()
            '作図面形状方向記号○29部分記号
            SolLayerChange("6717")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6718", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6718()
            '作図面形状方向記号○30拡大記号
            SolLayerChange("6718")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6719", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6719()
            '作図面形状方向記号○31桁削除
            SolLayerChange("6719")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6720", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6720()
            '作図面形状方向記号○32凹部記号
            SolLayerChange("6720")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6721", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6721()
            '作図面形状方向記号○33凸部記号
            SolLayerChange("6721")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6722", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6722()
            '作図面形状方向記号○34裏面記号
            SolLayerChange("6722")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6723", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6723()
            '作図面形状方向記号○35枠記号
            SolLayerChange("6723")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6724", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6724()
            '作図面形状方向記号○36段付面あり
            SolLayerChange("6724")
        End Sub

        ''' <summary>
        ''' The remark for 6725 repeats the label used for 6710, and the ○ counter restarts at 11
        ''' after ○36 at 6724. When matching commands to labels, go by the number in the attribute,
        ''' not by the remark.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6725", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6725()
            '作図面形状方向記号○11リベットフラッシュ
            SolLayerChange("6725")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6726", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6726()
            '作図面形状方向記号○12高さ方向
            SolLayerChange("6726")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6727", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6727()
            '作図面形状方向記号○13立板記号
            SolLayerChange("6727")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6728", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6728()
            '作図面形状方向記号○14伏せ面記号
            SolLayerChange("6728")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6729", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6729()
            '作図面形状方向記号○15構造物中立面記号
            SolLayerChange("6729")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6730", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6730()
            '作図面形状方向記号○16取付板中立面記号
            SolLayerChange("6730")
        End Sub

        ''' <summary>
        ''' 6731 to 6733 use a different group word in their remarks but are wired the same way,
        ''' each passing its own number.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6731", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6731()
            '作図面形状視点記号○11二点記号
            SolLayerChange("6731")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6732", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6732()
            '作図面形状視点記号○12餃子記号
            SolLayerChange("6732")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6733", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6733()
            '作図面形状視点記号○13俯瞰記号
            SolLayerChange("6733")
        End Sub

        ''' <summary>
        ''' The remark for 6734 mentions D/2, but no value is computed here. The Sub only forwards
        ''' "6734".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6734", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6734()
            '補助線①小口補助線（短尺D/2）
            SolLayerChange("6734")
        End Sub

        ''' <summary>
        ''' Likewise, the L/2 in the remark for 6735 is not calculated anywhere in this Sub. The
        ''' only data reaching SolLayerChange is "6735".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6735", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6735()
            '補助線②小口補助線（延長L/2）
            SolLayerChange("6735")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6736", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6736()
            '補助線③一点鎖線
            SolLayerChange("6736")
        End Sub

        ''' <summary>
        ''' Another remark group begins at 6737. Because UsePickSet is set, running this command
        ''' after selecting entities keeps that selection available to SolLayerChange("6737").
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6737", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6737()
            '図面枠①輪郭枠
            SolLayerChange("6737")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6738", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6738()
            '図面枠②矩形欄及び文字類
            SolLayerChange("6738")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6739", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6739()
            '図面枠③自由曲線表記
            SolLayerChange("6739")
        End Sub

        ''' <summary>
        ''' Parenthesized text in remarks, such as the one for 6740, is description only. The
        ''' argument holds nothing but the four digits.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6740", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6740()
            '見え表現①逆側機材見え隠れ（波線）
            SolLayerChange("6740")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6741", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6741()
            '見え表現②付属物見え隠れ（波線）
            SolLayerChange("6741")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6742", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6742()
            '見え表現③生成面見え隠れ
            SolLayerChange("6742")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6743", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6743()
            '見え表現④接続線
            SolLayerChange("6743")
        End Sub

        ''' <summary>
        ''' As with the other commands, removing this Sub would unregister only the 6744 command and
        ''' would leave every other number working as before.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6744", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6744()
            '見え表現⑤中間決裁パーツ
            SolLayerChange("6744")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6745", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6745()
            '見え表現⑥設置位置部位区分線
            SolLayerChange("6745")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6746", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6746()
            '見え表現⑦部分図
            SolLayerChange("6746")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6747", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6747()
            '見え表現⑧板伸ばし表現
            SolLayerChange("6747")
        End Sub

        ''' <summary>
        ''' There is no blank line between this Sub and the one for 6749. Spacing has no effect on
        ''' compilation or command registration.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6748", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6748()
            '寸法違い・無指定表記①補助線（V型）
            SolLayerChange("6748")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6749", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6749()
            '寸法違い・無指定表記②寸法線
            SolLayerChange("6749")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6750", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6750()
            '寸法違い・無指定表記③寸法線数字
            SolLayerChange("6750")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6751", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6751()
            '寸法違い・無指定表記④矢印線
            SolLayerChange("6751")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6752", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6752()
            '寸法違い・無指定表記⑤円の寸法線
            SolLayerChange("6752")
        End Sub

        ''' <summary>
        ''' The Subs for 6748 to 6754 differ only in their literals. Each string rises by one in
        ''' step with its attribute name, here "6753".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6753", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6753()
            '寸法違い・無指定表記⑥簡略型寸法線
            SolLayerChange("6753")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6754", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6754()
            '寸法違い・無指定表記⑦基点小口幅数字
            SolLayerChange("6754")
        End Sub

        ''' <summary>
        ''' From 6755 the remarks include a full-width space and longer group titles. Remarks never
        ''' reach the code, so this Sub sends "6755" just like the others.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6755", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6755()
            '寸法線　オートCAD測定寸法線①該当（茶）
            SolLayerChange("6755")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6756", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6756()
            '寸法線　オートCAD測定寸法線②補助（茶）
            SolLayerChange("6756")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6757", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6757()
            '寸法線　オートCAD測定寸法線③見え隠れ補助（灰一点鎖線）
            SolLayerChange("6757")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6758", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6758()
            '寸法線　オートCAD測定寸法線④全幅縮尺
            SolLayerChange("6758")
        End Sub

        ''' <summary>
        ''' The user invokes this command by entering the name given in the attribute, 6759. Without
        ''' that attribute the Sub would still compile but would not be available as a command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6759", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6759()
            '修正表記以外　オートCAD数字①測定寸法数字
            SolLayerChange("6759")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6760", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6760()
            '修正表記以外　オートCAD数字②地名前番号
            SolLayerChange("6760")
        End Sub

        ''' <summary>
        ''' Worked example: with two dimension objects selected, typing 6761 keeps them as the
        ''' pick-first set and calls SolLayerChange("6761"). Whatever happens to those objects is
        ''' decided there.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6761", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6761()
            '寸法の修正表記　オートCAD修正関連1・修正寸法線②修正寸法線
            SolLayerChange("6761")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6762", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6762()
            '寸法の修正表記　オートCAD修正関連2・修正寸法数字①修正桁寸法数
            SolLayerChange("6762")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6763", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6763()
            '寸法の修正表記　オートCAD修正関連2・修正寸法数字②修正定規寸法数
            SolLayerChange("6763")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6764", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6764()
            '寸法の修正表記　オートCAD修正関連3・寸法消去①消去線
            SolLayerChange("6764")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6765", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6765()
            '寸法の修正表記　オートCAD修正関連3・寸法消去②寸法消去数字
            SolLayerChange("6765")
        End Sub

        ''' <summary>
        ''' The remarks for 6766 and 6767 share one group title, but the code does not group them.
        ''' Removing one of these Subs would unregister only that command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6766", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6766()
            '修正寸法表践内容　オートCAD地名前文字①修正文字
            SolLayerChange("6766")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6767", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6767()
            '修正寸法表践内容　オートCAD地名前文字②寸法値があると誤解を招く文字
            SolLayerChange("6767")
        End Sub

        ''' <summary>
        ''' 6768 to 6772 form another remark group. Each depends only on its literal argument, so
        ''' reordering these Subs changes nothing at run time.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6768", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6768()
            '要素間の見え表現　オートCAD要素間関連2・要素隠れ①重複ミスチェック
            SolLayerChange("6768")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6769", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6769()
            '要素間の見え表現　オートCAD要素間関連2・要素隠れ②重ね寸法文字
            SolLayerChange("6769")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6770", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6770()
            '要素間の見え表現　オートCAD要素間関連3・要素隠れ位置①一段隠し位置前面（後面）
            SolLayerChange("6770")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6771", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6771()
            '要素間の見え表現　オートCAD要素間関連3・要素隠れ位置②二段隠し位置前面
            SolLayerChange("6771")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6772", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6772()
            '要素間の見え表現　オートCAD要素間関連3・要素隠れ位置③二段隠し位置後面
            SolLayerChange("6772")
        End Sub

        ''' <summary>
        ''' The ④ in the remark for 6773 is only label text. The number that matters is the one
        ''' shared by the attribute and the call.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6773", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6773()
            '修正表記記号以外の寸法関連（文字・数字）④無指定寸法文字
            SolLayerChange("6773")
        End Sub

        ''' <summary>
        ''' The remark count for 6774 to 6779 continues from ⑧. The strings passed rise by one per
        ''' command, in step with the attribute names.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6774", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6774()
            '修正表記関連（記号）⑧差替え記号
            SolLayerChange("6774")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6775", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6775()
            '修正表記関連（記号）⑨要素移設記号
            SolLayerChange("6775")
        End Sub

        ''' <summary>
        ''' This Sub does not check for an empty pick-first set. Whether the user must select
        ''' something before or during the command is left to SolLayerChange("6776").
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6776", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6776()
            '修正表記関連（記号）⑩位置移動記号
            SolLayerChange("6776")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6777", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6777()
            '修正表記関連（記号）⑪要素配置の矢印線
            SolLayerChange("6777")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6778", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6778()
            '修正表記関連（記号）⑫要素配置記号IC、IL、IW
            SolLayerChange("6778")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6779", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6779()
            '修正表記関連（記号）⑬要素削除記号
            SolLayerChange("6779")
        End Sub

        ''' <summary>
        ''' The remarks pair 6780 with 6781, but the two commands share no code beyond the common
        ''' call.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6780", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6780()
            '修正寸法先表記関連　オートCAD四角表記①四角表記枠
            SolLayerChange("6780")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6781", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6781()
            '修正寸法先表記関連　オートCAD四角表記②四角表記文字
            SolLayerChange("6781")
        End Sub

        ''' <summary>
        ''' 6782 and 6783 pass "6782" and "6783". Adding a number near them means adding a new Sub
        ''' whose attribute name no other command uses.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6782", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6782()
            '立板関連　オートCAD③範囲幅表記関連②立板
            SolLayerChange("6782")
        End Sub

        <Autodesk.AutoCAD.Runtime.CommandMethod("6783", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6783()
            '立板関連　オートCAD③範囲幅表記関連③上がり下がり表記
            SolLayerChange("6783")
        End Sub

        ''' <summary>
        ''' 6784 is the highest number registered here. Each value from 6647 up to it appears in
        ''' exactly one attribute and one matching call, so every name in that range is already
        ''' taken.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6784", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6784()
            '無指定表記　オートCAD④無指定表記（水平、垂直、平行、直角他）
            SolLayerChange("6784")
        End Sub

    End Class
End Namespace
