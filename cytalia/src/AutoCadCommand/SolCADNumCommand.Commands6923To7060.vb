Option Explicit On
Option Infer Off

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.AutoCadCommon.AutoCadDrawing
Imports cytalia.SystemsUtilities

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Each method registers one command whose name is the number itself, so typing 6923 at the
        ''' command line runs this method. The set runs unbroken from 6923 to 7060, which is 138
        ''' commands, and each has one method. To add a code, add a method whose attribute name and
        ''' argument are the same number. The compiler rejects a duplicate method name. It does not
        ''' check the number strings, so a repeated or mistyped number in an attribute still builds.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6923", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6923()
            ' The string passed must match the command name in the attribute above character for
            ' character. A mismatch still compiles and runs, but the command then works with a
            ' different code than the one the user typed. The value goes over as text, not as an
            ' Integer, so it arrives in the same form as the command name.
            SolLayerChange("6923")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6924", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6924()
            ' Same pattern as 6923: the command name and the argument are the same four digits,
            ' and nothing else differs between these methods.
            SolLayerChange("6924")
        End Sub
        ''' <summary>
        ''' AutoCAD takes the command name from the attribute string, not from the method name.
        ''' Renaming SolNumberCommand6925 leaves command 6925 registered. The numeric suffix only
        ''' keeps each method name unique and easy to pair with its code.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6925", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6925()
            ' Code 6925 is the third of the 138, since 6925 minus 6923 plus one is 3. The same sum
            ' gives the position of any code in the range.
            SolLayerChange("6925")
        End Sub
        ''' <summary>
        ''' The flags name neither Modal nor Transparent. Modal is the zero value of CommandFlags,
        ''' so this command is modal and cannot be entered with an apostrophe prefix while another
        ''' command is waiting for input.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6926", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6926()
            ' AutoCAD invokes command methods without arguments, so the code cannot arrive as a
            ' parameter, and this literal is the only value the method hands on.
            SolLayerChange("6926")
        End Sub
        ''' <summary>
        ''' These are instance methods, not Shared. AutoCAD creates an instance of SolNumberCommand
        ''' for each document in which one of its commands first runs, and reuses it for later
        ''' commands in that drawing, so any instance state the class holds is kept per drawing.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6927", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6927()
            ' The method has to stay Public, because AutoCAD registers only public command
            ' methods. Making it Private or Friend would still build, but typing 6927 would no
            ' longer find it.
            SolLayerChange("6927")
        End Sub
        ''' <summary>
        ''' The attribute gets only the command name and flags, with no group name, so the command
        ''' is known by the four digits alone.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6928", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6928()
            SolLayerChange("6928")
        End Sub
        ''' <summary>
        ''' Without the Session flag the command runs in the context of the active document, and
        ''' AutoCAD locks that document for the length of a modal command. The call below therefore
        ''' runs against the drawing in which 6929 was typed.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6929", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6929()
            SolLayerChange("6929")
        End Sub
        ''' <summary>
        ''' A number typed and followed by Enter or the space bar is submitted as a command name.
        ''' After 6930 has run once, pressing Enter at an empty command prompt repeats 6930, as
        ''' AutoCAD does for the last command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6930", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6930()
            SolLayerChange("6930")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6931", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6931()
            SolLayerChange("6931")
        End Sub
        ''' <summary>
        ''' CommandFlags values are bit flags. To give one code another behaviour, combine flags
        ''' with Or inside its own attribute, for example CommandFlags.UsePickSet Or
        ''' CommandFlags.Redraw. Neighbouring codes keep their flags unchanged.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6932", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6932()
            SolLayerChange("6932")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6933", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6933()
            SolLayerChange("6933")
        End Sub
        ''' <summary>
        ''' None of these methods has a Try block, so an exception from the call leaves the method
        ''' and reaches AutoCAD's command handling, which ends the command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6934", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6934()
            SolLayerChange("6934")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6935", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6935()
            SolLayerChange("6935")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6936", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6936()
            SolLayerChange("6936")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6937", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6937()
            SolLayerChange("6937")
        End Sub
        ''' <summary>
        ''' Every method name is SolNumberCommand followed by the same four digits as its code, so
        ''' sorting the members by name orders them by code. SolNumberCommand6938 sorts between 6937
        ''' and 6939, and SolNumberCommand7000 sorts after SolNumberCommand6999.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6938", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6938()
            SolLayerChange("6938")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6939", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6939()
            SolLayerChange("6939")
        End Sub
        ''' <summary>
        ''' Code 6940 is the 18th in the range: 6940 minus 6923 is 17, plus one for the first code.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6940", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6940()
            SolLayerChange("6940")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6941", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6941()
            SolLayerChange("6941")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6942", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6942()
            SolLayerChange("6942")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6943", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6943()
            SolLayerChange("6943")
        End Sub
        ''' <summary>
        ''' The code travels as text. If the receiving side turned it into a number with
        ''' Integer.Parse, "6944" would become 6944. Every code here has four digits and no leading
        ''' zero, so calling ToString on that number gives back exactly "6944".
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6944", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6944()
            SolLayerChange("6944")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6945", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6945()
            SolLayerChange("6945")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6946", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6946()
            SolLayerChange("6946")
        End Sub
        ''' <summary>
        ''' A menu macro or a script that sends 6947 followed by a space or Enter reaches the
        ''' command line like typed input, so it runs this same method with the same literal.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6947", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6947()
            SolLayerChange("6947")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6948", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6948()
            SolLayerChange("6948")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6949", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6949()
            SolLayerChange("6949")
        End Sub
        ''' <summary>
        ''' Code 6950 is the 28th of 138, because 6950 minus 6923 is 27 and counting starts at one
        ''' with 6923.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6950", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6950()
            ' 6950 is followed directly by 6951 below. The blank lines between them are only
            ' spacing, and no code is skipped.
            SolLayerChange("6950")
        End Sub


        ''' <summary>
        ''' The sequence resumes at 6951 with no gap. Registration uses only the attributes, so
        ''' source order and spacing do not affect which commands exist.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6951", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6951()
            ' Code 6951 is the 29th. From here to 6999 every method holds one attribute and one
            ' call, with no comment or extra statement between them.
            SolLayerChange("6951")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6952", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6952()
            SolLayerChange("6952")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6953", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6953()
            SolLayerChange("6953")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6954", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6954()
            SolLayerChange("6954")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6955", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6955()
            SolLayerChange("6955")
        End Sub
        ''' <summary>
        ''' Code 6956 is the 34th: 6956 minus 6923 is 33, plus one.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6956", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6956()
            SolLayerChange("6956")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6957", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6957()
            SolLayerChange("6957")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6958", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6958()
            SolLayerChange("6958")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6959", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6959()
            SolLayerChange("6959")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6960", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6960()
            SolLayerChange("6960")
        End Sub
        ''' <summary>
        ''' The attribute is written with its full path, Autodesk.AutoCAD.Runtime.CommandMethod,
        ''' even though that namespace is imported. Both spellings name CommandMethodAttribute,
        ''' because Visual Basic lets an attribute omit the Attribute suffix.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6961", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6961()
            SolLayerChange("6961")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6962", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6962()
            SolLayerChange("6962")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6963", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6963()
            SolLayerChange("6963")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6964", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6964()
            SolLayerChange("6964")
        End Sub
        ''' <summary>
        ''' Within one drawing, running 6965 and then 6966 uses the same class instance. In another
        ''' open drawing the same two commands run on that drawing's own instance.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6965", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6965()
            SolLayerChange("6965")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6966", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6966()
            SolLayerChange("6966")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6967", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6967()
            SolLayerChange("6967")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6968", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6968()
            SolLayerChange("6968")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6969", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6969()
            SolLayerChange("6969")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6970", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6970()
            SolLayerChange("6970")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6971", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6971()
            SolLayerChange("6971")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6972", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6972()
            SolLayerChange("6972")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6973", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6973()
            SolLayerChange("6973")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6974", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6974()
            SolLayerChange("6974")
        End Sub
        ''' <summary>
        ''' Code 6975 is the 53rd: 6975 minus 6923 is 52, plus one.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6975", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6975()
            SolLayerChange("6975")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6976", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6976()
            SolLayerChange("6976")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6977", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6977()
            SolLayerChange("6977")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6978", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6978()
            SolLayerChange("6978")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6979", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6979()
            SolLayerChange("6979")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6980", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6980()
            SolLayerChange("6980")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6981", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6981()
            SolLayerChange("6981")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6982", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6982()
            SolLayerChange("6982")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6983", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6983()
            SolLayerChange("6983")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6984", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6984()
            SolLayerChange("6984")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6985", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6985()
            SolLayerChange("6985")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6986", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6986()
            SolLayerChange("6986")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6987", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6987()
            SolLayerChange("6987")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6988", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6988()
            SolLayerChange("6988")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6989", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6989()
            SolLayerChange("6989")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6990", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6990()
            SolLayerChange("6990")
        End Sub
        ''' <summary>
        ''' Code 6991 is the 69th of 138, exactly half way, since 6923 plus 68 is 6991. The other 69
        ''' codes run from 6992 to 7060.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6991", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6991()
            SolLayerChange("6991")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6992", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6992()
            SolLayerChange("6992")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6993", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6993()
            SolLayerChange("6993")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6994", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6994()
            SolLayerChange("6994")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6995", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6995()
            SolLayerChange("6995")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6996", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6996()
            SolLayerChange("6996")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6997", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6997()
            SolLayerChange("6997")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("6998", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6998()
            SolLayerChange("6998")
        End Sub
        ''' <summary>
        ''' Code 6999 is the 77th and the last that starts with 6. That gives 77 codes from 6923 to
        ''' 6999 and 61 from 7000 to 7060, and 77 plus 61 is 138.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("6999", CommandFlags.UsePickSet)> Public Sub SolNumberCommand6999()
            SolLayerChange("6999")
        End Sub
        ''' <summary>
        ''' 7000 continues the same sequence past the thousand boundary. Every name in the range has
        ''' four digits, so the strings passed keep the same width from 6923 to 7060.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7000", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7000()
            ' The argument is the text "7000". Anything that compares these strings compares text,
            ' so "7000" and "07000" would count as different codes.
            SolLayerChange("7000")
        End Sub
        ''' <summary>
        ''' Code 7001 is the 79th. The methods from here to 7059 again hold one attribute and one
        ''' call each, with nothing between them.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7001", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7001()
            SolLayerChange("7001")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7002", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7002()
            SolLayerChange("7002")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7003", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7003()
            SolLayerChange("7003")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7004", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7004()
            SolLayerChange("7004")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7005", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7005()
            SolLayerChange("7005")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7006", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7006()
            SolLayerChange("7006")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7007", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7007()
            SolLayerChange("7007")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7008", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7008()
            SolLayerChange("7008")
        End Sub
        ''' <summary>
        ''' Code 7009 is the 87th: 7009 minus 6923 is 86, plus one.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7009", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7009()
            SolLayerChange("7009")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7010", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7010()
            SolLayerChange("7010")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7011", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7011()
            SolLayerChange("7011")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7012", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7012()
            SolLayerChange("7012")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7013", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7013()
            SolLayerChange("7013")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7014", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7014()
            SolLayerChange("7014")
        End Sub
        ''' <summary>
        ''' To find the method for a code, search this file for its digits in quotes. "7015" matches
        ''' exactly twice, in the attribute and in the call below, as the codes around it do.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7015", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7015()
            SolLayerChange("7015")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7016", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7016()
            SolLayerChange("7016")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7017", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7017()
            SolLayerChange("7017")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7018", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7018()
            SolLayerChange("7018")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7019", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7019()
            SolLayerChange("7019")
        End Sub
        ''' <summary>
        ''' AutoCAD reads the CommandMethod attributes when the assembly is loaded, and a loaded
        ''' assembly cannot be unloaded from a running session. A code added or renumbered here
        ''' becomes usable only after AutoCAD restarts and loads the rebuilt assembly.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7020", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7020()
            SolLayerChange("7020")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7021", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7021()
            SolLayerChange("7021")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7022", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7022()
            SolLayerChange("7022")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7023", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7023()
            SolLayerChange("7023")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7024", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7024()
            SolLayerChange("7024")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7025", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7025()
            SolLayerChange("7025")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7026", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7026()
            SolLayerChange("7026")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7027", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7027()
            SolLayerChange("7027")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7028", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7028()
            SolLayerChange("7028")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7029", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7029()
            SolLayerChange("7029")
        End Sub
        ''' <summary>
        ''' Code 7030 is the 108th: 7030 minus 6923 is 107, plus one. Thirty codes, 7031 to 7060,
        ''' remain after it.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7030", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7030()
            SolLayerChange("7030")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7031", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7031()
            SolLayerChange("7031")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7032", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7032()
            SolLayerChange("7032")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7033", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7033()
            SolLayerChange("7033")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7034", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7034()
            SolLayerChange("7034")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7035", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7035()
            SolLayerChange("7035")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7036", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7036()
            SolLayerChange("7036")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7037", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7037()
            SolLayerChange("7037")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7038", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7038()
            SolLayerChange("7038")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7039", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7039()
            SolLayerChange("7039")
        End Sub
        ''' <summary>
        ''' The name is digits only, so the typed text must be these four digits. Something like
        ''' 7040 with a trailing letter matches none of the names registered in this file.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7040", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7040()
            SolLayerChange("7040")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7041", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7041()
            SolLayerChange("7041")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7042", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7042()
            SolLayerChange("7042")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7043", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7043()
            SolLayerChange("7043")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7044", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7044()
            SolLayerChange("7044")
        End Sub
        ''' <summary>
        ''' Code 7045 is the 123rd: 7045 minus 6923 is 122, plus one. That leaves 15 codes after it,
        ''' up to 7060.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7045", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7045()
            SolLayerChange("7045")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7046", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7046()
            SolLayerChange("7046")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7047", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7047()
            SolLayerChange("7047")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7048", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7048()
            SolLayerChange("7048")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7049", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7049()
            SolLayerChange("7049")
        End Sub
        ''' <summary>
        ''' The method does nothing before or after the call. Any prompt, output or drawing change
        ''' that code 7050 produces comes from the routine it calls with this text.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7050", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7050()
            SolLayerChange("7050")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7051", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7051()
            SolLayerChange("7051")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7052", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7052()
            SolLayerChange("7052")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7053", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7053()
            SolLayerChange("7053")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7054", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7054()
            SolLayerChange("7054")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7055", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7055()
            SolLayerChange("7055")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7056", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7056()
            SolLayerChange("7056")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7057", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7057()
            SolLayerChange("7057")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethod("7058", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7058()
            SolLayerChange("7058")
        End Sub
        ''' <summary>
        ''' Code 7059 is the 137th, since 7059 minus 6923 plus one is 137. It comes one before 7060.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7059", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7059()
            ' Nothing follows the call, so the command ends when it returns. AutoCAD then releases
            ' the document lock it took for this modal command.
            SolLayerChange("7059")
        End Sub
        ''' <summary>
        ''' 7060 is the last registered code. A number above it, or below 6923, is not a command
        ''' here, and typing it gets AutoCAD's unknown command response. Extending the range means
        ''' adding methods after this one and keeping each attribute and argument pair identical.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethod("7060", CommandFlags.UsePickSet)> Public Sub SolNumberCommand7060()
            ' This call is the only statement in the method. Any handling of an empty pickfirst
            ' set, or of a cancelled selection, happens inside the shared routine, and every
            ' command behaves the same apart from the string it passes.
            SolLayerChange("7060")
        End Sub
    End Class
End Namespace
