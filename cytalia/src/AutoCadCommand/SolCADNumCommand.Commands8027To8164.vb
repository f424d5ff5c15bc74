Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Reflection.Emit
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Internal.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.DesignEnviroment
Imports cytalia.SharedSolution
Imports cytalia.SolDatabase
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Security.Cryptography
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' Each method here registers one command named by its four-digit code, from 8027 through 8164.
    ''' That makes 138 commands in an unbroken run. Every method repeats its code in three places:
    ''' the attribute name, the method name suffix and the string it passes on. Only the attribute
    ''' name decides what the user types, and only the string argument decides what the shared
    ''' routine is told.
    ''' </summary>
    <CommandMethod("8027", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8027()
        ' The code is passed as a string and must match the command name in the attribute above it
        ' character for character. If a copied method keeps an old argument, it still answers to
        ' its new name but hands over another code.
        SolLayerChange("8027")
    End Sub
    ''' <summary>
    ''' Every method follows the same two-line pattern, so a new code is added by copying one method
    ''' and changing all three occurrences of the number together.
    ''' </summary>
    <CommandMethod("8028", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8028()
        ' The literal "8028" reaches the shared routine unchanged, as text. Nothing here parses
        ' it, checks its range or reads it back from the attribute by reflection. So if the
        ' argument and the command name disagree, the code compiles and runs without any warning,
        ' and the routine simply receives the other four characters.
        SolLayerChange("8028")
    End Sub
    ''' <summary>
    ''' CommandFlags.UsePickSet lets this command work with objects the user selected before typing
    ''' 8029. Code that runs during the command can read that preselection, for example through
    ''' Editor.SelectImplied, and need not prompt for a fresh selection first.
    ''' </summary>
    <CommandMethod("8029", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8029()
        ' Trace for this command: the user types 8029, AutoCAD matches that text against the name
        ' in the attribute and calls SolNumberCommand8029. This call then hands over "8029", and
        ' that string is the only thing that differs from the neighbouring methods.
        SolLayerChange("8029")
    End Sub
    ''' <summary>
    ''' These are instance Subs, not Shared ones. AutoCAD therefore creates an instance of
    ''' SolCADNumCommand for each document in which a command from this class is first run. Any
    ''' instance fields the class keeps belong to that one drawing and are not shared with other
    ''' open drawings.
    ''' </summary>
    <CommandMethod("8030", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8030()
        SolLayerChange("8030")
    End Sub
    ''' <summary>
    ''' Method names must be unique across every part of the partial class SolCADNumCommand, not
    ''' only this part, so a second SolNumberCommand8031 anywhere in the class stops compilation. A
    ''' second attribute name "8031" on a method with another name is not caught by the compiler and
    ''' can only surface when AutoCAD loads the assembly and registers its commands.
    ''' </summary>
    <CommandMethod("8031", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8031()
        SolLayerChange("8031")
    End Sub
    ''' <summary>
    ''' The Sub returns nothing and has no Try block. If the shared routine throws, the exception
    ''' passes straight out of this method to AutoCAD's command handling, and nothing here reports
    ''' it or recovers from it.
    ''' </summary>
    <CommandMethod("8032", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8032()
        SolLayerChange("8032")
    End Sub
    <CommandMethod("8033", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8033()
        SolLayerChange("8033")
    End Sub
    ''' <summary>
    ''' Modal is the zero value of CommandFlags, so a flag set containing only UsePickSet leaves the
    ''' command modal. It cannot be started transparently while another command is still active.
    ''' </summary>
    <CommandMethod("8034", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8034()
        SolLayerChange("8034")
    End Sub
    ''' <summary>
    ''' Without the Session flag, the command runs in the document context. AutoCAD locks the active
    ''' document for the duration of such a command, so the shared routine is entered with that lock
    ''' already held.
    ''' </summary>
    <CommandMethod("8035", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8035()
        SolLayerChange("8035")
    End Sub
    <CommandMethod("8036", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8036()
        SolLayerChange("8036")
    End Sub
    ''' <summary>
    ''' Nothing besides the code string is passed. This method hands the routine no document,
    ''' database, editor or selection; whatever else the routine works with, it does not get from
    ''' here.
    ''' </summary>
    <CommandMethod("8037", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8037()
        SolLayerChange("8037")
    End Sub
    <CommandMethod("8038", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8038()
        SolLayerChange("8038")
    End Sub
    <CommandMethod("8039", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8039()
        SolLayerChange("8039")
    End Sub
    ''' <summary>
    ''' 8040 is the fourteenth code of the run: counting 8027 as the first, 8040 − 8027 + 1 gives
    ''' 14. The same subtraction gives a code's position anywhere in the run.
    ''' </summary>
    <CommandMethod("8040", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8040()
        SolLayerChange("8040")
    End Sub
    <CommandMethod("8041", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8041()
        SolLayerChange("8041")
    End Sub
    <CommandMethod("8042", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8042()
        SolLayerChange("8042")
    End Sub
    <CommandMethod("8043", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8043()
        SolLayerChange("8043")
    End Sub
    <CommandMethod("8044", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8044()
        SolLayerChange("8044")
    End Sub
    <CommandMethod("8045", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8045()
        SolLayerChange("8045")
    End Sub
    <CommandMethod("8046", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8046()
        SolLayerChange("8046")
    End Sub
    ''' <summary>
    ''' Worked case for the flag: a user picks two lines and then types 8047. Those two objects are
    ''' still available as the implied selection when the shared routine is entered. If nothing was
    ''' picked beforehand, an implied-selection query made during the command finds nothing.
    ''' </summary>
    <CommandMethod("8047", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8047()
        SolLayerChange("8047")
    End Sub
    <CommandMethod("8048", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8048()
        SolLayerChange("8048")
    End Sub
    <CommandMethod("8049", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8049()
        SolLayerChange("8049")
    End Sub
    <CommandMethod("8050", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8050()
        SolLayerChange("8050")
    End Sub
    <CommandMethod("8051", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8051()
        SolLayerChange("8051")
    End Sub
    <CommandMethod("8052", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8052()
        SolLayerChange("8052")
    End Sub
    <CommandMethod("8053", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8053()
        SolLayerChange("8053")
    End Sub
    <CommandMethod("8054", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8054()
        SolLayerChange("8054")
    End Sub
    ''' <summary>
    ''' The order of methods in this file decides nothing. AutoCAD finds commands by looking for the
    ''' CommandMethod attribute, so this method could move anywhere in the class and command 8055
    ''' would still be reached, as long as the attribute stays attached to it.
    ''' </summary>
    <CommandMethod("8055", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8055()
        SolLayerChange("8055")
    End Sub
    <CommandMethod("8056", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8056()
        SolLayerChange("8056")
    End Sub
    <CommandMethod("8057", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8057()
        SolLayerChange("8057")
    End Sub
    <CommandMethod("8058", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8058()
        SolLayerChange("8058")
    End Sub
    <CommandMethod("8059", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8059()
        SolLayerChange("8059")
    End Sub
    ''' <summary>
    ''' This method opens no transaction, starts no undo group and shows no prompt. Anything of that
    ''' kind that happens while 8060 runs comes from the shared routine it calls.
    ''' </summary>
    <CommandMethod("8060", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8060()
        SolLayerChange("8060")
    End Sub
    <CommandMethod("8061", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8061()
        SolLayerChange("8061")
    End Sub
    <CommandMethod("8062", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8062()
        SolLayerChange("8062")
    End Sub
    <CommandMethod("8063", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8063()
        SolLayerChange("8063")
    End Sub
    <CommandMethod("8064", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8064()
        SolLayerChange("8064")
    End Sub
    ''' <summary>
    ''' To check one code, search this file for "8065" as text. It should be found exactly three
    ''' times, and every other code in the run should give the same count. Any other count shows
    ''' that a copied method was only partly edited.
    ''' </summary>
    <CommandMethod("8065", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8065()
        SolLayerChange("8065")
    End Sub
    <CommandMethod("8066", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8066()
        SolLayerChange("8066")
    End Sub
    <CommandMethod("8067", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8067()
        SolLayerChange("8067")
    End Sub
    <CommandMethod("8068", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8068()
        SolLayerChange("8068")
    End Sub
    <CommandMethod("8069", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8069()
        SolLayerChange("8069")
    End Sub
    <CommandMethod("8070", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8070()
        SolLayerChange("8070")
    End Sub
    <CommandMethod("8071", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8071()
        SolLayerChange("8071")
    End Sub
    <CommandMethod("8072", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8072()
        SolLayerChange("8072")
    End Sub
    <CommandMethod("8073", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8073()
        SolLayerChange("8073")
    End Sub
    <CommandMethod("8074", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8074()
        SolLayerChange("8074")
    End Sub
    ''' <summary>
    ''' Nothing separates a command in the middle of the run from its neighbours except its string.
    ''' Any behaviour that differs between codes therefore comes from how the shared routine treats
    ''' the text it is given, not from anything in this file.
    ''' </summary>
    <CommandMethod("8075", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8075()
        SolLayerChange("8075")
    End Sub
    <CommandMethod("8076", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8076()
        SolLayerChange("8076")
    End Sub
    <CommandMethod("8077", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8077()
        SolLayerChange("8077")
    End Sub
    <CommandMethod("8078", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8078()
        SolLayerChange("8078")
    End Sub
    <CommandMethod("8079", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8079()
        SolLayerChange("8079")
    End Sub
    <CommandMethod("8080", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8080()
        SolLayerChange("8080")
    End Sub
    <CommandMethod("8081", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8081()
        SolLayerChange("8081")
    End Sub
    <CommandMethod("8082", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8082()
        SolLayerChange("8082")
    End Sub
    <CommandMethod("8083", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8083()
        SolLayerChange("8083")
    End Sub
    <CommandMethod("8084", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8084()
        SolLayerChange("8084")
    End Sub
    ''' <summary>
    ''' Renaming the method, for example dropping the 8085 suffix, leaves the typed command
    ''' unchanged, because only the attribute name is registered. Changing the attribute string
    ''' changes what users and scripts must type, and anything still typing 8085 would then no
    ''' longer reach this method.
    ''' </summary>
    <CommandMethod("8085", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8085()
        SolLayerChange("8085")
    End Sub
    <CommandMethod("8086", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8086()
        SolLayerChange("8086")
    End Sub
    <CommandMethod("8087", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8087()
        SolLayerChange("8087")
    End Sub
    <CommandMethod("8088", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8088()
        SolLayerChange("8088")
    End Sub
    <CommandMethod("8089", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8089()
        SolLayerChange("8089")
    End Sub
    <CommandMethod("8090", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8090()
        SolLayerChange("8090")
    End Sub
    ''' <summary>
    ''' Running 8091 twice in a row calls the routine twice with the same string. This method keeps
    ''' no count or flag of its own, so it does not remember an earlier run.
    ''' </summary>
    <CommandMethod("8091", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8091()
        SolLayerChange("8091")
    End Sub
    <CommandMethod("8092", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8092()
        SolLayerChange("8092")
    End Sub
    <CommandMethod("8093", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8093()
        SolLayerChange("8093")
    End Sub
    <CommandMethod("8094", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8094()
        SolLayerChange("8094")
    End Sub
    <CommandMethod("8095", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8095()
        SolLayerChange("8095")
    End Sub
    <CommandMethod("8096", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8096()
        SolLayerChange("8096")
    End Sub
    <CommandMethod("8097", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8097()
        SolLayerChange("8097")
    End Sub
    <CommandMethod("8098", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8098()
        SolLayerChange("8098")
    End Sub
    <CommandMethod("8099", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8099()
        SolLayerChange("8099")
    End Sub
    ''' <summary>
    ''' The step from 8099 to 8100 does not change the width of the code. Every code from 8027
    ''' through 8164 has four digits, so the routine always receives a four-character string from
    ''' this file.
    ''' </summary>
    <CommandMethod("8100", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8100()
        SolLayerChange("8100")
    End Sub
    <CommandMethod("8101", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8101()
        SolLayerChange("8101")
    End Sub
    <CommandMethod("8102", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8102()
        SolLayerChange("8102")
    End Sub
    <CommandMethod("8103", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8103()
        SolLayerChange("8103")
    End Sub
    <CommandMethod("8104", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8104()
        SolLayerChange("8104")
    End Sub
    <CommandMethod("8105", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8105()
        SolLayerChange("8105")
    End Sub
    <CommandMethod("8106", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8106()
        SolLayerChange("8106")
    End Sub
    <CommandMethod("8107", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8107()
        SolLayerChange("8107")
    End Sub
    <CommandMethod("8108", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8108()
        SolLayerChange("8108")
    End Sub
    <CommandMethod("8109", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8109()
        SolLayerChange("8109")
    End Sub
    <CommandMethod("8110", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8110()
        SolLayerChange("8110")
    End Sub
    <CommandMethod("8111", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8111()
        SolLayerChange("8111")
    End Sub
    <CommandMethod("8112", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8112()
        SolLayerChange("8112")
    End Sub
    <CommandMethod("8113", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8113()
        SolLayerChange("8113")
    End Sub
    <CommandMethod("8114", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8114()
        SolLayerChange("8114")
    End Sub
    ''' <summary>
    ''' The command name is matched as text, not evaluated as a number. Typing 8115 reaches this
    ''' method, but a form such as 08115 names a different command that this file does not register.
    ''' </summary>
    <CommandMethod("8115", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8115()
        SolLayerChange("8115")
    End Sub
    <CommandMethod("8116", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8116()
        SolLayerChange("8116")
    End Sub
    <CommandMethod("8117", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8117()
        SolLayerChange("8117")
    End Sub
    <CommandMethod("8118", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8118()
        SolLayerChange("8118")
    End Sub
    <CommandMethod("8119", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8119()
        SolLayerChange("8119")
    End Sub
    <CommandMethod("8120", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8120()
        SolLayerChange("8120")
    End Sub
    <CommandMethod("8121", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8121()
        SolLayerChange("8121")
    End Sub
    <CommandMethod("8122", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8122()
        SolLayerChange("8122")
    End Sub
    <CommandMethod("8123", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8123()
        SolLayerChange("8123")
    End Sub
    <CommandMethod("8124", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8124()
        SolLayerChange("8124")
    End Sub
    <CommandMethod("8125", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8125()
        SolLayerChange("8125")
    End Sub
    <CommandMethod("8126", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8126()
        SolLayerChange("8126")
    End Sub
    <CommandMethod("8127", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8127()
        SolLayerChange("8127")
    End Sub
    <CommandMethod("8128", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8128()
        SolLayerChange("8128")
    End Sub
    <CommandMethod("8129", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8129()
        SolLayerChange("8129")
    End Sub
    ''' <summary>
    ''' Removing a code means deleting the whole method, attribute included. An emptied Sub that
    ''' keeps its attribute still registers the command name, so typing the code would still run it,
    ''' only with nothing forwarded.
    ''' </summary>
    <CommandMethod("8130", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8130()
        SolLayerChange("8130")
    End Sub
    <CommandMethod("8131", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8131()
        SolLayerChange("8131")
    End Sub
    <CommandMethod("8132", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8132()
        SolLayerChange("8132")
    End Sub
    <CommandMethod("8133", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8133()
        SolLayerChange("8133")
    End Sub
    <CommandMethod("8134", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8134()
        SolLayerChange("8134")
    End Sub
    <CommandMethod("8135", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8135()
        SolLayerChange("8135")
    End Sub
    <CommandMethod("8136", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8136()
        SolLayerChange("8136")
    End Sub
    <CommandMethod("8137", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8137()
        SolLayerChange("8137")
    End Sub
    <CommandMethod("8138", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8138()
        SolLayerChange("8138")
    End Sub
    <CommandMethod("8139", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8139()
        SolLayerChange("8139")
    End Sub
    <CommandMethod("8140", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8140()
        SolLayerChange("8140")
    End Sub
    <CommandMethod("8141", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8141()
        SolLayerChange("8141")
    End Sub
    <CommandMethod("8142", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8142()
        SolLayerChange("8142")
    End Sub
    <CommandMethod("8143", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8143()
        SolLayerChange("8143")
    End Sub
    <CommandMethod("8144", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8144()
        SolLayerChange("8144")
    End Sub
    ''' <summary>
    ''' Trace near the end of the run: typing 8145 calls SolNumberCommand8145, which passes "8145".
    ''' That is the 119th code, since 8145 − 8027 + 1 gives 119.
    ''' </summary>
    <CommandMethod("8145", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8145()
        SolLayerChange("8145")
    End Sub
    <CommandMethod("8146", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8146()
        SolLayerChange("8146")
    End Sub
    <CommandMethod("8147", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8147()
        SolLayerChange("8147")
    End Sub
    <CommandMethod("8148", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8148()
        SolLayerChange("8148")
    End Sub
    <CommandMethod("8149", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8149()
        SolLayerChange("8149")
    End Sub
    <CommandMethod("8150", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8150()
        SolLayerChange("8150")
    End Sub
    <CommandMethod("8151", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8151()
        SolLayerChange("8151")
    End Sub
    <CommandMethod("8152", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8152()
        SolLayerChange("8152")
    End Sub
    <CommandMethod("8153", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8153()
        SolLayerChange("8153")
    End Sub
    <CommandMethod("8154", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8154()
        SolLayerChange("8154")
    End Sub
    ''' <summary>
    ''' All methods carry the same flag value. Changing the flags on this one method alters
    ''' preselection and modal handling for command 8155 alone and leaves the other 137 commands as
    ''' they are.
    ''' </summary>
    <CommandMethod("8155", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8155()
        SolLayerChange("8155")
    End Sub
    <CommandMethod("8156", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8156()
        SolLayerChange("8156")
    End Sub
    <CommandMethod("8157", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8157()
        SolLayerChange("8157")
    End Sub
    <CommandMethod("8158", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8158()
        SolLayerChange("8158")
    End Sub
    <CommandMethod("8159", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8159()
        SolLayerChange("8159")
    End Sub
    <CommandMethod("8160", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8160()
        SolLayerChange("8160")
    End Sub
    <CommandMethod("8161", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8161()
        SolLayerChange("8161")
    End Sub
    ''' <summary>
    ''' This method follows the same pattern with no special case, so the shared routine cannot tell
    ''' from the calling method which command it came from. It sees only the string "8162".
    ''' </summary>
    <CommandMethod("8162", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8162()
        SolLayerChange("8162")
    End Sub
    <CommandMethod("8163", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8163()
        SolLayerChange("8163")
    End Sub
    ''' <summary>
    ''' 8164 is the top of the run. A code added after it follows the same rule: the attribute name,
    ''' the method name and the argument must all carry the same new number.
    ''' </summary>
    <CommandMethod("8164", CommandFlags.UsePickSet)> Public Sub SolNumberCommand8164()
        ' With this call, the routine receives the highest code the file passes. Like every other
        ' call in the run, the string is the routine's only input from this method.
        SolLayerChange("8164")
    End Sub
End Class
End Namespace
