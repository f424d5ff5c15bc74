Imports cytalia.SolStatic
Imports yaong.SolAccess
Imports yaong.SolGuid
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Every method in this class hands one fixed layer code to SolLayerChange and does nothing
    ''' else, so all the real work of a layer switch sits in that one routine. The series runs
    ''' without gaps from 8933 to 9346, which is 9346 - 8933 + 1 = 414 methods. Declaration order
    ''' has no effect at run time in Visual Basic. The list is kept ascending and contiguous so that
    ''' a skipped or doubled number stands out when reading down it.
    ''' </summary>
    Public Sub SolNumberCommand8933()
        ' The literal must be the same four digits as the number at the end of the method name.
        ' Nothing checks this. If the two drift apart, for example SolNumberCommand8933 passing
        ' "8934", the code still builds and runs. That command then switches to the neighbouring
        ' layer, two commands share one layer, and one layer is left with no command at all.
        SolLayerChange("8933")
    End Sub
    ''' <summary>
    ''' Each method takes no arguments and its layer code is fixed in the body, so each new number
    ''' needs a method of its own. No method here takes the number as a parameter.
    ''' </summary>
    Public Sub SolNumberCommand8934()
        ' The code is written as a quoted String literal, the same as in every other call in this
        ' list. Keep new entries in that same form so the argument reaching SolLayerChange is
        ' always these exact four characters.
        SolLayerChange("8934")
    End Sub
    ''' <summary>
    ''' SolNumberCommand8935 onward keep the same two-line shape as 8933. When copying an entry to
    ''' make a new one, change the name and the literal together.
    ''' </summary>
    Public Sub SolNumberCommand8935()
        ' 8935 is the third entry: 8935 - 8933 + 1 = 3, with 9346 - 8935 = 411 entries after it.
        ' The same subtraction works for any entry, so it gives a quick way to check that a
        ' stretch of the list is complete. The number of Subs between two entries, counting both,
        ' must equal the difference of their codes plus one.
        SolLayerChange("8935")
    End Sub
    ''' <summary>
    ''' The call has no qualifier, so SolLayerChange is bound by name when the project is compiled.
    ''' Renaming it, or changing its parameter list, breaks all 414 entries at build time together,
    ''' rather than leaving some of them to fail only when run.
    ''' </summary>
    Public Sub SolNumberCommand8936()
        ' No Try block surrounds the call. Any exception thrown inside SolLayerChange therefore
        ' passes straight up to whatever invoked SolNumberCommand8936, and the same holds for
        ' every entry in the list.
        SolLayerChange("8936")
    End Sub
    ''' <summary>
    ''' Each Sub is Public and takes no arguments. Any caller that can reach a SolCADNumCommand
    ''' object may run it directly. Nothing in these bodies checks who calls them or in what order,
    ''' and calling the same entry twice passes the same code twice.
    ''' </summary>
    Public Sub SolNumberCommand8937()
        ' The call is made as a statement. If SolLayerChange returns a value, it is dropped here,
        ' and each Sub in the list gives nothing back to its own caller.
        SolLayerChange("8937")
    End Sub
    Public Sub SolNumberCommand8938()
        ' The argument is a literal, so it is fixed when the project builds. To change which code
        ' this command sends, edit this line and rebuild. Nothing here reads the code from
        ' settings or from user input.
        SolLayerChange("8938")
    End Sub
    Public Sub SolNumberCommand8939()
        SolLayerChange("8939")
    End Sub
    ''' <summary>
    ''' At each tens boundary, such as 8939 to 8940 here, two characters of the literal change
    ''' together compared with the entry above. A copied entry most easily keeps a stale digit at
    ''' these points, so compare the last two characters of the literal with the name.
    ''' </summary>
    Public Sub SolNumberCommand8940()
        SolLayerChange("8940")
    End Sub
    Public Sub SolNumberCommand8941()
        SolLayerChange("8941")
    End Sub
    Public Sub SolNumberCommand8942()
        SolLayerChange("8942")
    End Sub
    Public Sub SolNumberCommand8943()
        SolLayerChange("8943")
    End Sub
    Public Sub SolNumberCommand8944()
        SolLayerChange("8944")
    End Sub
    Public Sub SolNumberCommand8945()
        SolLayerChange("8945")
    End Sub
    Public Sub SolNumberCommand8946()
        SolLayerChange("8946")
    End Sub
    Public Sub SolNumberCommand8947()
        SolLayerChange("8947")
    End Sub
    Public Sub SolNumberCommand8948()
        SolLayerChange("8948")
    End Sub
    Public Sub SolNumberCommand8949()
        SolLayerChange("8949")
    End Sub
    ''' <summary>
    ''' SolNumberCommand8950 is entry 8950 - 8933 + 1 = 18, with 9346 - 8950 = 396 after it.
    ''' Counting Subs from 8933 down to here should give 18. Any other count means a number was
    ''' skipped or entered twice somewhere above.
    ''' </summary>
    Public Sub SolNumberCommand8950()
        SolLayerChange("8950")
    End Sub
    Public Sub SolNumberCommand8951()
        SolLayerChange("8951")
    End Sub
    Public Sub SolNumberCommand8952()
        SolLayerChange("8952")
    End Sub
    Public Sub SolNumberCommand8953()
        SolLayerChange("8953")
    End Sub
    Public Sub SolNumberCommand8954()
        SolLayerChange("8954")
    End Sub
    Public Sub SolNumberCommand8955()
        SolLayerChange("8955")
    End Sub
    Public Sub SolNumberCommand8956()
        SolLayerChange("8956")
    End Sub
    Public Sub SolNumberCommand8957()
        SolLayerChange("8957")
    End Sub
    Public Sub SolNumberCommand8958()
        SolLayerChange("8958")
    End Sub
    Public Sub SolNumberCommand8959()
        SolLayerChange("8959")
    End Sub
    ''' <summary>
    ''' From 8933 through 8960 inclusive there should be 8960 - 8933 + 1 = 28 Subs. A tally at a
    ''' round number like this one narrows down where a gap or repeat sits without checking the
    ''' whole list.
    ''' </summary>
    Public Sub SolNumberCommand8960()
        SolLayerChange("8960")
    End Sub
    Public Sub SolNumberCommand8961()
        SolLayerChange("8961")
    End Sub
    Public Sub SolNumberCommand8962()
        SolLayerChange("8962")
    End Sub
    Public Sub SolNumberCommand8963()
        SolLayerChange("8963")
    End Sub
    Public Sub SolNumberCommand8964()
        SolLayerChange("8964")
    End Sub
    Public Sub SolNumberCommand8965()
        SolLayerChange("8965")
    End Sub
    Public Sub SolNumberCommand8966()
        SolLayerChange("8966")
    End Sub
    Public Sub SolNumberCommand8967()
        SolLayerChange("8967")
    End Sub
    Public Sub SolNumberCommand8968()
        SolLayerChange("8968")
    End Sub
    Public Sub SolNumberCommand8969()
        SolLayerChange("8969")
    End Sub
    ''' <summary>
    ''' Each quoted code appears once in this file. Searching for a quoted four-digit code therefore
    ''' finds the single Sub that passes it, which is the quickest way to go from a code back to its
    ''' command name.
    ''' </summary>
    Public Sub SolNumberCommand8970()
        SolLayerChange("8970")
    End Sub
    Public Sub SolNumberCommand8971()
        SolLayerChange("8971")
    End Sub
    Public Sub SolNumberCommand8972()
        SolLayerChange("8972")
    End Sub
    Public Sub SolNumberCommand8973()
        SolLayerChange("8973")
    End Sub
    Public Sub SolNumberCommand8974()
        SolLayerChange("8974")
    End Sub
    Public Sub SolNumberCommand8975()
        SolLayerChange("8975")
    End Sub
    Public Sub SolNumberCommand8976()
        SolLayerChange("8976")
    End Sub
    Public Sub SolNumberCommand8977()
        SolLayerChange("8977")
    End Sub
    Public Sub SolNumberCommand8978()
        SolLayerChange("8978")
    End Sub
    Public Sub SolNumberCommand8979()
        SolLayerChange("8979")
    End Sub
    ''' <summary>
    ''' This is entry 48 of 414: 8980 - 8933 + 1 = 48. Because the series starts at 8933 and rises
    ''' by one per Sub, the digits of a name minus 8932 give that entry's position, here 8980 - 8932
    ''' = 48.
    ''' </summary>
    Public Sub SolNumberCommand8980()
        SolLayerChange("8980")
    End Sub
    Public Sub SolNumberCommand8981()
        SolLayerChange("8981")
    End Sub
    Public Sub SolNumberCommand8982()
        SolLayerChange("8982")
    End Sub
    Public Sub SolNumberCommand8983()
        SolLayerChange("8983")
    End Sub
    Public Sub SolNumberCommand8984()
        SolLayerChange("8984")
    End Sub
    Public Sub SolNumberCommand8985()
        SolLayerChange("8985")
    End Sub
    Public Sub SolNumberCommand8986()
        SolLayerChange("8986")
    End Sub
    Public Sub SolNumberCommand8987()
        SolLayerChange("8987")
    End Sub
    Public Sub SolNumberCommand8988()
        SolLayerChange("8988")
    End Sub
    Public Sub SolNumberCommand8989()
        SolLayerChange("8989")
    End Sub
    ''' <summary>
    ''' 8990 opens the last tens group before the hundreds digit changes. The entries 8990 through
    ''' 8998 make nine Subs, and with 8999 they make ten. A tens group holding more or fewer than
    ''' ten Subs shows a gap or a repeat at a glance.
    ''' </summary>
    Public Sub SolNumberCommand8990()
        SolLayerChange("8990")
    End Sub
    Public Sub SolNumberCommand8991()
        SolLayerChange("8991")
    End Sub
    Public Sub SolNumberCommand8992()
        SolLayerChange("8992")
    End Sub
    Public Sub SolNumberCommand8993()
        SolLayerChange("8993")
    End Sub
    Public Sub SolNumberCommand8994()
        SolLayerChange("8994")
    End Sub
    Public Sub SolNumberCommand8995()
        SolLayerChange("8995")
    End Sub
    Public Sub SolNumberCommand8996()
        SolLayerChange("8996")
    End Sub
    Public Sub SolNumberCommand8997()
        SolLayerChange("8997")
    End Sub
    ''' <summary>
    ''' 8998 is entry 66 counting from 8933. That makes 8999 entry 67 and 9000 entry 68.
    ''' </summary>
    Public Sub SolNumberCommand8998()
        SolLayerChange("8998")
    End Sub
    ''' <summary>
    ''' Every name in the series is SolNumberCommand followed by its four-digit code. This class is
    ''' Partial, so a method name must also be unique across every other part of SolCADNumCommand.
    ''' Declaring the same number twice gives two Subs with the same name and no parameters, and the
    ''' compiler rejects that. That is the only kind of duplicate it catches. The same literal under
    ''' two different names compiles without complaint.
    ''' </summary>
    Public Sub SolNumberCommand8999()
        ' All four characters change between this literal and the next one, 8999 to 9000, and this
        ' is the only step in the list where that happens. A copy of this line edited only at its
        ' last digit would read 8990, a code an earlier entry already uses, so recheck the whole
        ' literal at this step.
        SolLayerChange("8999")
    End Sub
    ''' <summary>
    ''' Going from 8999 to 9000 does not change the width of the code. Every value from 8933 to 9346
    ''' has four digits, so no padding or trimming is needed anywhere in the list.
    ''' </summary>
    Public Sub SolNumberCommand9000()
        ' SolNumberCommand9000 is entry 68. The 9346 - 9000 + 1 = 347 entries from here to the end
        ' all begin with 9, while the 67 before it begin with 8. Together, 67 + 347 = 414 matches
        ' the total for the series.
        SolLayerChange("9000")
    End Sub
    Public Sub SolNumberCommand9001()
        SolLayerChange("9001")
    End Sub
    Public Sub SolNumberCommand9002()
        SolLayerChange("9002")
    End Sub
    Public Sub SolNumberCommand9003()
        SolLayerChange("9003")
    End Sub
    Public Sub SolNumberCommand9004()
        SolLayerChange("9004")
    End Sub
    Public Sub SolNumberCommand9005()
        SolLayerChange("9005")
    End Sub
    Public Sub SolNumberCommand9006()
        SolLayerChange("9006")
    End Sub
    Public Sub SolNumberCommand9007()
        SolLayerChange("9007")
    End Sub
    Public Sub SolNumberCommand9008()
        SolLayerChange("9008")
    End Sub
    Public Sub SolNumberCommand9009()
        SolLayerChange("9009")
    End Sub
    ''' <summary>
    ''' 9010 is entry 78. From here through 9099 the hundreds digit stays 0, so across these 9099 -
    ''' 9010 + 1 = 90 entries only the last two characters of each literal vary.
    ''' </summary>
    Public Sub SolNumberCommand9010()
        SolLayerChange("9010")
    End Sub
    Public Sub SolNumberCommand9011()
        SolLayerChange("9011")
    End Sub
    Public Sub SolNumberCommand9012()
        SolLayerChange("9012")
    End Sub
    Public Sub SolNumberCommand9013()
        SolLayerChange("9013")
    End Sub
    Public Sub SolNumberCommand9014()
        SolLayerChange("9014")
    End Sub
    Public Sub SolNumberCommand9015()
        SolLayerChange("9015")
    End Sub
    Public Sub SolNumberCommand9016()
        SolLayerChange("9016")
    End Sub
    Public Sub SolNumberCommand9017()
        SolLayerChange("9017")
    End Sub
    Public Sub SolNumberCommand9018()
        SolLayerChange("9018")
    End Sub
    Public Sub SolNumberCommand9019()
        SolLayerChange("9019")
    End Sub
    Public Sub SolNumberCommand9020()
        SolLayerChange("9020")
    End Sub
    Public Sub SolNumberCommand9021()
        SolLayerChange("9021")
    End Sub
    Public Sub SolNumberCommand9022()
        SolLayerChange("9022")
    End Sub
    Public Sub SolNumberCommand9023()
        SolLayerChange("9023")
    End Sub
    ''' <summary>
    ''' 9024 is entry 92. Every name is the prefix SolNumberCommand followed directly by the digits,
    ''' with no separator. The code can therefore be read off as the last four characters of the
    ''' method name and compared with the literal.
    ''' </summary>
    Public Sub SolNumberCommand9024()
        SolLayerChange("9024")
    End Sub
    Public Sub SolNumberCommand9025()
        SolLayerChange("9025")
    End Sub
    Public Sub SolNumberCommand9026()
        SolLayerChange("9026")
    End Sub
    Public Sub SolNumberCommand9027()
        SolLayerChange("9027")
    End Sub
    Public Sub SolNumberCommand9028()
        SolLayerChange("9028")
    End Sub
    Public Sub SolNumberCommand9029()
        SolLayerChange("9029")
    End Sub
    Public Sub SolNumberCommand9030()
        SolLayerChange("9030")
    End Sub
    Public Sub SolNumberCommand9031()
        SolLayerChange("9031")
    End Sub
    Public Sub SolNumberCommand9032()
        SolLayerChange("9032")
    End Sub
    Public Sub SolNumberCommand9033()
        SolLayerChange("9033")
    End Sub
    Public Sub SolNumberCommand9034()
        SolLayerChange("9034")
    End Sub
    Public Sub SolNumberCommand9035()
        SolLayerChange("9035")
    End Sub
    Public Sub SolNumberCommand9036()
        SolLayerChange("9036")
    End Sub
    Public Sub SolNumberCommand9037()
        SolLayerChange("9037")
    End Sub
    Public Sub SolNumberCommand9038()
        SolLayerChange("9038")
    End Sub
    Public Sub SolNumberCommand9039()
        SolLayerChange("9039")
    End Sub
    Public Sub SolNumberCommand9040()
        SolLayerChange("9040")
    End Sub
    Public Sub SolNumberCommand9041()
        SolLayerChange("9041")
    End Sub
    Public Sub SolNumberCommand9042()
        SolLayerChange("9042")
    End Sub
    Public Sub SolNumberCommand9043()
        SolLayerChange("9043")
    End Sub
    Public Sub SolNumberCommand9044()
        SolLayerChange("9044")
    End Sub
    Public Sub SolNumberCommand9045()
        SolLayerChange("9045")
    End Sub
    Public Sub SolNumberCommand9046()
        SolLayerChange("9046")
    End Sub
    Public Sub SolNumberCommand9047()
        SolLayerChange("9047")
    End Sub
    Public Sub SolNumberCommand9048()
        SolLayerChange("9048")
    End Sub
    Public Sub SolNumberCommand9049()
        SolLayerChange("9049")
    End Sub
    ''' <summary>
    ''' This is entry 118 of 414 (9050 - 8932). Each Sub keeps no state of its own and reads no
    ''' fields, so nothing in this list ties one entry to another. Calling 9050 before or after 9049
    ''' makes no difference to the Subs themselves.
    ''' </summary>
    Public Sub SolNumberCommand9050()
        SolLayerChange("9050")
    End Sub
    Public Sub SolNumberCommand9051()
        SolLayerChange("9051")
    End Sub
    Public Sub SolNumberCommand9052()
        SolLayerChange("9052")
    End Sub
    Public Sub SolNumberCommand9053()
        SolLayerChange("9053")
    End Sub
    Public Sub SolNumberCommand9054()
        SolLayerChange("9054")
    End Sub
    Public Sub SolNumberCommand9055()
        SolLayerChange("9055")
    End Sub
    Public Sub SolNumberCommand9056()
        SolLayerChange("9056")
    End Sub
    Public Sub SolNumberCommand9057()
        SolLayerChange("9057")
    End Sub
    Public Sub SolNumberCommand9058()
        SolLayerChange("9058")
    End Sub
    Public Sub SolNumberCommand9059()
        SolLayerChange("9059")
    End Sub
    Public Sub SolNumberCommand9060()
        SolLayerChange("9060")
    End Sub
    Public Sub SolNumberCommand9061()
        SolLayerChange("9061")
    End Sub
    Public Sub SolNumberCommand9062()
        SolLayerChange("9062")
    End Sub
    Public Sub SolNumberCommand9063()
        SolLayerChange("9063")
    End Sub
    Public Sub SolNumberCommand9064()
        SolLayerChange("9064")
    End Sub
    Public Sub SolNumberCommand9065()
        SolLayerChange("9065")
    End Sub
    Public Sub SolNumberCommand9066()
        SolLayerChange("9066")
    End Sub
    Public Sub SolNumberCommand9067()
        SolLayerChange("9067")
    End Sub
    Public Sub SolNumberCommand9068()
        SolLayerChange("9068")
    End Sub
    ''' <summary>
    ''' This is entry 137 of 414, with 9346 - 9069 = 277 after it. Checking any single entry this
    ''' way, name minus 8932 against its position in the list, catches a missing or doubled Sub
    ''' anywhere above it.
    ''' </summary>
    Public Sub SolNumberCommand9069()
        SolLayerChange("9069")
    End Sub
    Public Sub SolNumberCommand9070()
        SolLayerChange("9070")
    End Sub
    Public Sub SolNumberCommand9071()
        SolLayerChange("9071")
    End Sub
    Public Sub SolNumberCommand9072()
        SolLayerChange("9072")
    End Sub
    Public Sub SolNumberCommand9073()
        SolLayerChange("9073")
    End Sub
    Public Sub SolNumberCommand9074()
        SolLayerChange("9074")
    End Sub
    Public Sub SolNumberCommand9075()
        SolLayerChange("9075")
    End Sub
    Public Sub SolNumberCommand9076()
        SolLayerChange("9076")
    End Sub
    Public Sub SolNumberCommand9077()
        SolLayerChange("9077")
    End Sub
    Public Sub SolNumberCommand9078()
        SolLayerChange("9078")
    End Sub
    Public Sub SolNumberCommand9079()
        SolLayerChange("9079")
    End Sub
    Public Sub SolNumberCommand9080()
        SolLayerChange("9080")
    End Sub
    Public Sub SolNumberCommand9081()
        SolLayerChange("9081")
    End Sub
    Public Sub SolNumberCommand9082()
        SolLayerChange("9082")
    End Sub
    Public Sub SolNumberCommand9083()
        SolLayerChange("9083")
    End Sub
    Public Sub SolNumberCommand9084()
        SolLayerChange("9084")
    End Sub
    Public Sub SolNumberCommand9085()
        SolLayerChange("9085")
    End Sub
    Public Sub SolNumberCommand9086()
        SolLayerChange("9086")
    End Sub
    Public Sub SolNumberCommand9087()
        SolLayerChange("9087")
    End Sub
    Public Sub SolNumberCommand9088()
        SolLayerChange("9088")
    End Sub
    Public Sub SolNumberCommand9089()
        SolLayerChange("9089")
    End Sub
    Public Sub SolNumberCommand9090()
        SolLayerChange("9090")
    End Sub
    Public Sub SolNumberCommand9091()
        SolLayerChange("9091")
    End Sub
    Public Sub SolNumberCommand9092()
        SolLayerChange("9092")
    End Sub
    Public Sub SolNumberCommand9093()
        SolLayerChange("9093")
    End Sub
    Public Sub SolNumberCommand9094()
        SolLayerChange("9094")
    End Sub
    Public Sub SolNumberCommand9095()
        SolLayerChange("9095")
    End Sub
    Public Sub SolNumberCommand9096()
        SolLayerChange("9096")
    End Sub
    Public Sub SolNumberCommand9097()
        SolLayerChange("9097")
    End Sub
    Public Sub SolNumberCommand9098()
        SolLayerChange("9098")
    End Sub
    ''' <summary>
    ''' 9099 is entry 167. The next literal changes three characters, 9099 to 9100. A copy of this
    ''' Sub edited only in its last two digits would read 9000, which repeats entry 68 and still
    ''' builds without error.
    ''' </summary>
    Public Sub SolNumberCommand9099()
        SolLayerChange("9099")
    End Sub
    ''' <summary>
    ''' 9100 is entry 168, leaving 9346 - 9100 = 246 after it. Each hundreds block from 9000 to 9299
    ''' holds exactly 100 entries, and 9100 through 9199 is the second of them.
    ''' </summary>
    Public Sub SolNumberCommand9100()
        SolLayerChange("9100")
    End Sub
    Public Sub SolNumberCommand9101()
        SolLayerChange("9101")
    End Sub
    Public Sub SolNumberCommand9102()
        SolLayerChange("9102")
    End Sub
    Public Sub SolNumberCommand9103()
        SolLayerChange("9103")
    End Sub
    Public Sub SolNumberCommand9104()
        SolLayerChange("9104")
    End Sub
    Public Sub SolNumberCommand9105()
        SolLayerChange("9105")
    End Sub
    Public Sub SolNumberCommand9106()
        SolLayerChange("9106")
    End Sub
    Public Sub SolNumberCommand9107()
        SolLayerChange("9107")
    End Sub
    Public Sub SolNumberCommand9108()
        SolLayerChange("9108")
    End Sub
    Public Sub SolNumberCommand9109()
        SolLayerChange("9109")
    End Sub
    Public Sub SolNumberCommand9110()
        SolLayerChange("9110")
    End Sub
    Public Sub SolNumberCommand9111()
        SolLayerChange("9111")
    End Sub
    Public Sub SolNumberCommand9112()
        SolLayerChange("9112")
    End Sub
    Public Sub SolNumberCommand9113()
        SolLayerChange("9113")
    End Sub
    Public Sub SolNumberCommand9114()
        SolLayerChange("9114")
    End Sub
    Public Sub SolNumberCommand9115()
        SolLayerChange("9115")
    End Sub
    Public Sub SolNumberCommand9116()
        SolLayerChange("9116")
    End Sub
    Public Sub SolNumberCommand9117()
        SolLayerChange("9117")
    End Sub
    Public Sub SolNumberCommand9118()
        SolLayerChange("9118")
    End Sub
    Public Sub SolNumberCommand9119()
        SolLayerChange("9119")
    End Sub
    Public Sub SolNumberCommand9120()
        SolLayerChange("9120")
    End Sub
    Public Sub SolNumberCommand9121()
        SolLayerChange("9121")
    End Sub
    Public Sub SolNumberCommand9122()
        SolLayerChange("9122")
    End Sub
    Public Sub SolNumberCommand9123()
        SolLayerChange("9123")
    End Sub
    Public Sub SolNumberCommand9124()
        SolLayerChange("9124")
    End Sub
    Public Sub SolNumberCommand9125()
        SolLayerChange("9125")
    End Sub
    Public Sub SolNumberCommand9126()
        SolLayerChange("9126")
    End Sub
    Public Sub SolNumberCommand9127()
        SolLayerChange("9127")
    End Sub
    Public Sub SolNumberCommand9128()
        SolLayerChange("9128")
    End Sub
    Public Sub SolNumberCommand9129()
        SolLayerChange("9129")
    End Sub
    Public Sub SolNumberCommand9130()
        SolLayerChange("9130")
    End Sub
    Public Sub SolNumberCommand9131()
        SolLayerChange("9131")
    End Sub
    Public Sub SolNumberCommand9132()
        SolLayerChange("9132")
    End Sub
    Public Sub SolNumberCommand9133()
        SolLayerChange("9133")
    End Sub
    Public Sub SolNumberCommand9134()
        SolLayerChange("9134")
    End Sub
    Public Sub SolNumberCommand9135()
        SolLayerChange("9135")
    End Sub
    Public Sub SolNumberCommand9136()
        SolLayerChange("9136")
    End Sub
    Public Sub SolNumberCommand9137()
        SolLayerChange("9137")
    End Sub
    Public Sub SolNumberCommand9138()
        SolLayerChange("9138")
    End Sub
    ''' <summary>
    ''' 9139 is entry 207 and 9140 is entry 208, the middle of the 414-entry series. Exactly 207
    ''' Subs lie on each side of the boundary between these two.
    ''' </summary>
    Public Sub SolNumberCommand9139()
        SolLayerChange("9139")
    End Sub
    Public Sub SolNumberCommand9140()
        SolLayerChange("9140")
    End Sub
    Public Sub SolNumberCommand9141()
        SolLayerChange("9141")
    End Sub
    Public Sub SolNumberCommand9142()
        SolLayerChange("9142")
    End Sub
    Public Sub SolNumberCommand9143()
        SolLayerChange("9143")
    End Sub
    Public Sub SolNumberCommand9144()
        SolLayerChange("9144")
    End Sub
    Public Sub SolNumberCommand9145()
        SolLayerChange("9145")
    End Sub
    Public Sub SolNumberCommand9146()
        SolLayerChange("9146")
    End Sub
    Public Sub SolNumberCommand9147()
        SolLayerChange("9147")
    End Sub
    Public Sub SolNumberCommand9148()
        SolLayerChange("9148")
    End Sub
    Public Sub SolNumberCommand9149()
        SolLayerChange("9149")
    End Sub
    ''' <summary>
    ''' This is entry 218. The argument is a constant, so nothing typed or picked by a user reaches
    ''' SolLayerChange through this Sub. The code it receives is fixed when the project builds.
    ''' </summary>
    Public Sub SolNumberCommand9150()
        SolLayerChange("9150")
    End Sub
    Public Sub SolNumberCommand9151()
        SolLayerChange("9151")
    End Sub
    Public Sub SolNumberCommand9152()
        SolLayerChange("9152")
    End Sub
    Public Sub SolNumberCommand9153()
        SolLayerChange("9153")
    End Sub
    Public Sub SolNumberCommand9154()
        SolLayerChange("9154")
    End Sub
    Public Sub SolNumberCommand9155()
        SolLayerChange("9155")
    End Sub
    Public Sub SolNumberCommand9156()
        SolLayerChange("9156")
    End Sub
    Public Sub SolNumberCommand9157()
        SolLayerChange("9157")
    End Sub
    Public Sub SolNumberCommand9158()
        SolLayerChange("9158")
    End Sub
    Public Sub SolNumberCommand9159()
        SolLayerChange("9159")
    End Sub
    Public Sub SolNumberCommand9160()
        SolLayerChange("9160")
    End Sub
    Public Sub SolNumberCommand9161()
        SolLayerChange("9161")
    End Sub
    Public Sub SolNumberCommand9162()
        SolLayerChange("9162")
    End Sub
    Public Sub SolNumberCommand9163()
        SolLayerChange("9163")
    End Sub
    Public Sub SolNumberCommand9164()
        SolLayerChange("9164")
    End Sub
    Public Sub SolNumberCommand9165()
        SolLayerChange("9165")
    End Sub
    Public Sub SolNumberCommand9166()
        SolLayerChange("9166")
    End Sub
    Public Sub SolNumberCommand9167()
        SolLayerChange("9167")
    End Sub
    Public Sub SolNumberCommand9168()
        SolLayerChange("9168")
    End Sub
    ''' <summary>
    ''' This is entry 237. These Subs are instance members, not Shared, so calling one needs a
    ''' SolCADNumCommand object. The body itself uses nothing from that instance except the call to
    ''' SolLayerChange.
    ''' </summary>
    Public Sub SolNumberCommand9169()
        SolLayerChange("9169")
    End Sub
    Public Sub SolNumberCommand9170()
        SolLayerChange("9170")
    End Sub
    Public Sub SolNumberCommand9171()
        SolLayerChange("9171")
    End Sub
    Public Sub SolNumberCommand9172()
        SolLayerChange("9172")
    End Sub
    Public Sub SolNumberCommand9173()
        SolLayerChange("9173")
    End Sub
    Public Sub SolNumberCommand9174()
        SolLayerChange("9174")
    End Sub
    Public Sub SolNumberCommand9175()
        SolLayerChange("9175")
    End Sub
    Public Sub SolNumberCommand9176()
        SolLayerChange("9176")
    End Sub
    Public Sub SolNumberCommand9177()
        SolLayerChange("9177")
    End Sub
    Public Sub SolNumberCommand9178()
        SolLayerChange("9178")
    End Sub
    Public Sub SolNumberCommand9179()
        SolLayerChange("9179")
    End Sub
    Public Sub SolNumberCommand9180()
        SolLayerChange("9180")
    End Sub
    Public Sub SolNumberCommand9181()
        SolLayerChange("9181")
    End Sub
    Public Sub SolNumberCommand9182()
        SolLayerChange("9182")
    End Sub
    Public Sub SolNumberCommand9183()
        SolLayerChange("9183")
    End Sub
    Public Sub SolNumberCommand9184()
        SolLayerChange("9184")
    End Sub
    Public Sub SolNumberCommand9185()
        SolLayerChange("9185")
    End Sub
    Public Sub SolNumberCommand9186()
        SolLayerChange("9186")
    End Sub
    Public Sub SolNumberCommand9187()
        SolLayerChange("9187")
    End Sub
    Public Sub SolNumberCommand9188()
        SolLayerChange("9188")
    End Sub
    Public Sub SolNumberCommand9189()
        SolLayerChange("9189")
    End Sub
    Public Sub SolNumberCommand9190()
        SolLayerChange("9190")
    End Sub
    Public Sub SolNumberCommand9191()
        SolLayerChange("9191")
    End Sub
    Public Sub SolNumberCommand9192()
        SolLayerChange("9192")
    End Sub
    Public Sub SolNumberCommand9193()
        SolLayerChange("9193")
    End Sub
    Public Sub SolNumberCommand9194()
        SolLayerChange("9194")
    End Sub
    Public Sub SolNumberCommand9195()
        SolLayerChange("9195")
    End Sub
    Public Sub SolNumberCommand9196()
        SolLayerChange("9196")
    End Sub
    Public Sub SolNumberCommand9197()
        SolLayerChange("9197")
    End Sub
    Public Sub SolNumberCommand9198()
        SolLayerChange("9198")
    End Sub
    ''' <summary>
    ''' 9199 is entry 267, and the following literal, 9200, again changes three characters at once.
    ''' The 9100 block has exactly 100 Subs only if it runs from 9100 to 9199 with nothing skipped.
    ''' </summary>
    Public Sub SolNumberCommand9199()
        SolLayerChange("9199")
    End Sub
    ''' <summary>
    ''' 9200 is entry 268, with 9346 - 9200 = 146 after it. The 9200 block is the last complete
    ''' hundred. After it the series ends partway through the 9300 block.
    ''' </summary>
    Public Sub SolNumberCommand9200()
        SolLayerChange("9200")
    End Sub
    Public Sub SolNumberCommand9201()
        SolLayerChange("9201")
    End Sub
    Public Sub SolNumberCommand9202()
        SolLayerChange("9202")
    End Sub
    Public Sub SolNumberCommand9203()
        SolLayerChange("9203")
    End Sub
    Public Sub SolNumberCommand9204()
        SolLayerChange("9204")
    End Sub
    Public Sub SolNumberCommand9205()
        SolLayerChange("9205")
    End Sub
    Public Sub SolNumberCommand9206()
        SolLayerChange("9206")
    End Sub
    Public Sub SolNumberCommand9207()
        SolLayerChange("9207")
    End Sub
    Public Sub SolNumberCommand9208()
        SolLayerChange("9208")
    End Sub
    Public Sub SolNumberCommand9209()
        SolLayerChange("9209")
    End Sub
    Public Sub SolNumberCommand9210()
        SolLayerChange("9210")
    End Sub
    Public Sub SolNumberCommand9211()
        SolLayerChange("9211")
    End Sub
    Public Sub SolNumberCommand9212()
        SolLayerChange("9212")
    End Sub
    Public Sub SolNumberCommand9213()
        SolLayerChange("9213")
    End Sub
    Public Sub SolNumberCommand9214()
        SolLayerChange("9214")
    End Sub
    Public Sub SolNumberCommand9215()
        SolLayerChange("9215")
    End Sub
    Public Sub SolNumberCommand9216()
        SolLayerChange("9216")
    End Sub
    Public Sub SolNumberCommand9217()
        SolLayerChange("9217")
    End Sub
    Public Sub SolNumberCommand9218()
        SolLayerChange("9218")
    End Sub
    ''' <summary>
    ''' 9219 is entry 287, with 9346 - 9219 = 127 entries still to come. At the next entry the tens
    ''' digit moves from 1 to 2, so the last two characters of the literal should go from 19 to 20,
    ''' not to 10 or 29.
    ''' </summary>
    Public Sub SolNumberCommand9219()
        SolLayerChange("9219")
    End Sub
    Public Sub SolNumberCommand9220()
        SolLayerChange("9220")
    End Sub
    Public Sub SolNumberCommand9221()
        SolLayerChange("9221")
    End Sub
    Public Sub SolNumberCommand9222()
        SolLayerChange("9222")
    End Sub
    Public Sub SolNumberCommand9223()
        SolLayerChange("9223")
    End Sub
    Public Sub SolNumberCommand9224()
        SolLayerChange("9224")
    End Sub
    Public Sub SolNumberCommand9225()
        SolLayerChange("9225")
    End Sub
    Public Sub SolNumberCommand9226()
        SolLayerChange("9226")
    End Sub
    Public Sub SolNumberCommand9227()
        SolLayerChange("9227")
    End Sub
    Public Sub SolNumberCommand9228()
        SolLayerChange("9228")
    End Sub
    Public Sub SolNumberCommand9229()
        SolLayerChange("9229")
    End Sub
    Public Sub SolNumberCommand9230()
        SolLayerChange("9230")
    End Sub
    Public Sub SolNumberCommand9231()
        SolLayerChange("9231")
    End Sub
    Public Sub SolNumberCommand9232()
        SolLayerChange("9232")
    End Sub
    Public Sub SolNumberCommand9233()
        SolLayerChange("9233")
    End Sub
    Public Sub SolNumberCommand9234()
        SolLayerChange("9234")
    End Sub
    Public Sub SolNumberCommand9235()
        SolLayerChange("9235")
    End Sub
    Public Sub SolNumberCommand9236()
        SolLayerChange("9236")
    End Sub
    Public Sub SolNumberCommand9237()
        SolLayerChange("9237")
    End Sub
    Public Sub SolNumberCommand9238()
        SolLayerChange("9238")
    End Sub
    Public Sub SolNumberCommand9239()
        SolLayerChange("9239")
    End Sub
    Public Sub SolNumberCommand9240()
        SolLayerChange("9240")
    End Sub
    Public Sub SolNumberCommand9241()
        SolLayerChange("9241")
    End Sub
    Public Sub SolNumberCommand9242()
        SolLayerChange("9242")
    End Sub
    Public Sub SolNumberCommand9243()
        SolLayerChange("9243")
    End Sub
    Public Sub SolNumberCommand9244()
        SolLayerChange("9244")
    End Sub
    Public Sub SolNumberCommand9245()
        SolLayerChange("9245")
    End Sub
    Public Sub SolNumberCommand9246()
        SolLayerChange("9246")
    End Sub
    Public Sub SolNumberCommand9247()
        SolLayerChange("9247")
    End Sub
    Public Sub SolNumberCommand9248()
        SolLayerChange("9248")
    End Sub
    Public Sub SolNumberCommand9249()
        SolLayerChange("9249")
    End Sub
    ''' <summary>
    ''' This is entry 318 of 414. Every integer code from 8933 to 9346 already has a Sub here, so no
    ''' new code fits inside this range. A code that falls inside it is already served by its
    ''' existing entry.
    ''' </summary>
    Public Sub SolNumberCommand9250()
        SolLayerChange("9250")
    End Sub
    Public Sub SolNumberCommand9251()
        SolLayerChange("9251")
    End Sub
    Public Sub SolNumberCommand9252()
        SolLayerChange("9252")
    End Sub
    Public Sub SolNumberCommand9253()
        SolLayerChange("9253")
    End Sub
    Public Sub SolNumberCommand9254()
        SolLayerChange("9254")
    End Sub
    Public Sub SolNumberCommand9255()
        SolLayerChange("9255")
    End Sub
    Public Sub SolNumberCommand9256()
        SolLayerChange("9256")
    End Sub
    Public Sub SolNumberCommand9257()
        SolLayerChange("9257")
    End Sub
    Public Sub SolNumberCommand9258()
        SolLayerChange("9258")
    End Sub
    Public Sub SolNumberCommand9259()
        SolLayerChange("9259")
    End Sub
    Public Sub SolNumberCommand9260()
        SolLayerChange("9260")
    End Sub
    Public Sub SolNumberCommand9261()
        SolLayerChange("9261")
    End Sub
    Public Sub SolNumberCommand9262()
        SolLayerChange("9262")
    End Sub
    Public Sub SolNumberCommand9263()
        SolLayerChange("9263")
    End Sub
    Public Sub SolNumberCommand9264()
        SolLayerChange("9264")
    End Sub
    Public Sub SolNumberCommand9265()
        SolLayerChange("9265")
    End Sub
    Public Sub SolNumberCommand9266()
        SolLayerChange("9266")
    End Sub
    Public Sub SolNumberCommand9267()
        SolLayerChange("9267")
    End Sub
    Public Sub SolNumberCommand9268()
        SolLayerChange("9268")
    End Sub
    Public Sub SolNumberCommand9269()
        SolLayerChange("9269")
    End Sub
    Public Sub SolNumberCommand9270()
        SolLayerChange("9270")
    End Sub
    Public Sub SolNumberCommand9271()
        SolLayerChange("9271")
    End Sub
    Public Sub SolNumberCommand9272()
        SolLayerChange("9272")
    End Sub
    Public Sub SolNumberCommand9273()
        SolLayerChange("9273")
    End Sub
    Public Sub SolNumberCommand9274()
        SolLayerChange("9274")
    End Sub
    Public Sub SolNumberCommand9275()
        SolLayerChange("9275")
    End Sub
    Public Sub SolNumberCommand9276()
        SolLayerChange("9276")
    End Sub
    Public Sub SolNumberCommand9277()
        SolLayerChange("9277")
    End Sub
    Public Sub SolNumberCommand9278()
        SolLayerChange("9278")
    End Sub
    Public Sub SolNumberCommand9279()
        SolLayerChange("9279")
    End Sub
    Public Sub SolNumberCommand9280()
        SolLayerChange("9280")
    End Sub
    Public Sub SolNumberCommand9281()
        SolLayerChange("9281")
    End Sub
    Public Sub SolNumberCommand9282()
        SolLayerChange("9282")
    End Sub
    Public Sub SolNumberCommand9283()
        SolLayerChange("9283")
    End Sub
    Public Sub SolNumberCommand9284()
        SolLayerChange("9284")
    End Sub
    Public Sub SolNumberCommand9285()
        SolLayerChange("9285")
    End Sub
    ''' <summary>
    ''' This is entry 354. The literal has no trailing space or suffix. A stray character inside the
    ''' quotes would send a five-character code while the method name still looked correct.
    ''' </summary>
    Public Sub SolNumberCommand9286()
        SolLayerChange("9286")
    End Sub
    Public Sub SolNumberCommand9287()
        SolLayerChange("9287")
    End Sub
    Public Sub SolNumberCommand9288()
        SolLayerChange("9288")
    End Sub
    Public Sub SolNumberCommand9289()
        SolLayerChange("9289")
    End Sub
    Public Sub SolNumberCommand9290()
        SolLayerChange("9290")
    End Sub
    Public Sub SolNumberCommand9291()
        SolLayerChange("9291")
    End Sub
    Public Sub SolNumberCommand9292()
        SolLayerChange("9292")
    End Sub
    Public Sub SolNumberCommand9293()
        SolLayerChange("9293")
    End Sub
    Public Sub SolNumberCommand9294()
        SolLayerChange("9294")
    End Sub
    Public Sub SolNumberCommand9295()
        SolLayerChange("9295")
    End Sub
    Public Sub SolNumberCommand9296()
        SolLayerChange("9296")
    End Sub
    Public Sub SolNumberCommand9297()
        SolLayerChange("9297")
    End Sub
    Public Sub SolNumberCommand9298()
        SolLayerChange("9298")
    End Sub
    ''' <summary>
    ''' 9299 is entry 367. After it the hundreds digit becomes 3, and because the series stops at
    ''' 9346, the 9300 block is partial: 9346 - 9300 + 1 = 47 entries.
    ''' </summary>
    Public Sub SolNumberCommand9299()
        SolLayerChange("9299")
    End Sub
    ''' <summary>
    ''' This is entry 368 of 414. Calling this Sub has the same effect as calling
    ''' SolLayerChange("9300") directly. The wrapper adds only a public, parameterless name that
    ''' carries the code.
    ''' </summary>
    Public Sub SolNumberCommand9300()
        SolLayerChange("9300")
    End Sub
    Public Sub SolNumberCommand9301()
        SolLayerChange("9301")
    End Sub
    Public Sub SolNumberCommand9302()
        SolLayerChange("9302")
    End Sub
    Public Sub SolNumberCommand9303()
        SolLayerChange("9303")
    End Sub
    Public Sub SolNumberCommand9304()
        SolLayerChange("9304")
    End Sub
    Public Sub SolNumberCommand9305()
        SolLayerChange("9305")
    End Sub
    Public Sub SolNumberCommand9306()
        SolLayerChange("9306")
    End Sub
    Public Sub SolNumberCommand9307()
        SolLayerChange("9307")
    End Sub
    Public Sub SolNumberCommand9308()
        SolLayerChange("9308")
    End Sub
    Public Sub SolNumberCommand9309()
        SolLayerChange("9309")
    End Sub
    Public Sub SolNumberCommand9310()
        SolLayerChange("9310")
    End Sub
    Public Sub SolNumberCommand9311()
        SolLayerChange("9311")
    End Sub
    Public Sub SolNumberCommand9312()
        SolLayerChange("9312")
    End Sub
    Public Sub SolNumberCommand9313()
        SolLayerChange("9313")
    End Sub
    Public Sub SolNumberCommand9314()
        SolLayerChange("9314")
    End Sub
    Public Sub SolNumberCommand9315()
        SolLayerChange("9315")
    End Sub
    Public Sub SolNumberCommand9316()
        SolLayerChange("9316")
    End Sub
    Public Sub SolNumberCommand9317()
        SolLayerChange("9317")
    End Sub
    Public Sub SolNumberCommand9318()
        SolLayerChange("9318")
    End Sub
    ''' <summary>
    ''' 9319 is entry 387, with 27 entries left. The partial block from 9300 to 9346 should hold 47
    ''' Subs, which is short enough to count by eye.
    ''' </summary>
    Public Sub SolNumberCommand9319()
        SolLayerChange("9319")
    End Sub
    Public Sub SolNumberCommand9320()
        SolLayerChange("9320")
    End Sub
    Public Sub SolNumberCommand9321()
        SolLayerChange("9321")
    End Sub
    Public Sub SolNumberCommand9322()
        SolLayerChange("9322")
    End Sub
    Public Sub SolNumberCommand9323()
        SolLayerChange("9323")
    End Sub
    Public Sub SolNumberCommand9324()
        SolLayerChange("9324")
    End Sub
    Public Sub SolNumberCommand9325()
        SolLayerChange("9325")
    End Sub
    Public Sub SolNumberCommand9326()
        SolLayerChange("9326")
    End Sub
    Public Sub SolNumberCommand9327()
        SolLayerChange("9327")
    End Sub
    Public Sub SolNumberCommand9328()
        SolLayerChange("9328")
    End Sub
    Public Sub SolNumberCommand9329()
        SolLayerChange("9329")
    End Sub
    Public Sub SolNumberCommand9330()
        SolLayerChange("9330")
    End Sub
    Public Sub SolNumberCommand9331()
        SolLayerChange("9331")
    End Sub
    Public Sub SolNumberCommand9332()
        SolLayerChange("9332")
    End Sub
    Public Sub SolNumberCommand9333()
        SolLayerChange("9333")
    End Sub
    Public Sub SolNumberCommand9334()
        SolLayerChange("9334")
    End Sub
    Public Sub SolNumberCommand9335()
        SolLayerChange("9335")
    End Sub
    Public Sub SolNumberCommand9336()
        SolLayerChange("9336")
    End Sub
    Public Sub SolNumberCommand9337()
        SolLayerChange("9337")
    End Sub
    Public Sub SolNumberCommand9338()
        SolLayerChange("9338")
    End Sub
    Public Sub SolNumberCommand9339()
        SolLayerChange("9339")
    End Sub
    ''' <summary>
    ''' 9340 is entry 408, and six entries, 9341 to 9346, follow it. Near the end the remaining
    ''' count is simply 9346 minus the code.
    ''' </summary>
    Public Sub SolNumberCommand9340()
        SolLayerChange("9340")
    End Sub
    Public Sub SolNumberCommand9341()
        SolLayerChange("9341")
    End Sub
    Public Sub SolNumberCommand9342()
        SolLayerChange("9342")
    End Sub
    Public Sub SolNumberCommand9343()
        SolLayerChange("9343")
    End Sub
    Public Sub SolNumberCommand9344()
        SolLayerChange("9344")
    End Sub
    ''' <summary>
    ''' This is entry 413, one before the end. Since 9345 - 8932 = 413 and 9346 - 8932 = 414, these
    ''' last two entries close the count that started at 8933.
    ''' </summary>
    Public Sub SolNumberCommand9345()
        SolLayerChange("9345")
    End Sub
    ''' <summary>
    ''' 9346 is the top of the series. A command added after it follows the same pattern:
    ''' SolNumberCommand9347 calling SolLayerChange("9347"). Put it here at the end so the list
    ''' stays in ascending order.
    ''' </summary>
    Public Sub SolNumberCommand9346()
        ' This literal and 8933 at the head of the list bound every code passed from this file.
        ' Any value SolLayerChange receives through these Subs lies between 8933 and 9346
        ' inclusive when read as a number.
        SolLayerChange("9346")
    End Sub

End Class
End Namespace
