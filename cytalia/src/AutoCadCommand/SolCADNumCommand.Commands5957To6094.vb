Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each method here registers one numbered command, from 5957 through 6094 with no gaps, which
    ''' makes 6094 - 5957 + 1 = 138 commands. Every method forwards its own number and nothing else,
    ''' so the typed number is the only input the shared routine gets from this file. To add a
    ''' command, copy a block and change all three places the number appears: the attribute, the
    ''' method name and the argument. UsePickSet keeps the entities the user had selected before
    ''' typing the number, so the routine can act on them instead of prompting. Without the flag,
    ''' AutoCAD clears that selection before the method runs, and a command started with entities
    ''' selected would see none of them.
    ''' </summary>
    <CommandMethod("5957", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5957()

        ' The string passed here must equal the command name in the attribute above. They are
        ' separate literals, so a mismatch compiles and runs. Typing 5957 would then hand a
        ' different number to the routine, with no error shown.
        Call SolLayerChange("5957")

    End Sub

    ''' <summary>
    ''' Each number should appear in only one CommandMethod attribute, or the same command word is
    ''' registered twice. The method names must also stay unique, because two methods with the same
    ''' name and no parameters in this class do not compile.
    ''' </summary>
    <CommandMethod("5958", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5958()

        ' The argument is a string, not an integer, so any leading zero or space would reach the
        ' routine exactly as written. Keep it in the same four-digit form as the command name in
        ' the attribute.
        Call SolLayerChange("5958")

    End Sub

    ''' <summary>
    ''' 5959 is the third command of the run, since 5959 − 5957 + 1 = 3. The same subtraction gives
    ''' any block's place, and the last block coming out as 138 is a quick check that no number was
    ''' skipped or repeated after an edit.
    ''' </summary>
    <CommandMethod("5959", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5959()

        ' The digits reach the routine as text. This method neither parses nor checks them, so the
        ' four characters in the literal are all the information this command adds to the call.
        Call SolLayerChange("5959")

    End Sub

    ''' <summary>
    ''' UsePickSet is the only flag. Modal is the zero value of CommandFlags, so each of these
    ''' commands is modal: AutoCAD does not start it transparently while another command is waiting
    ''' for input.
    ''' </summary>
    <CommandMethod("5960", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5960()

        ' One number's path runs like this: the user types 5960, AutoCAD finds the command
        ' registered under that name and calls this method with no arguments, and the routine then
        ' receives the string "5960".
        Call SolLayerChange("5960")

    End Sub

    ''' <summary>
    ''' AutoCAD reads CommandMethod attributes when it loads the assembly. A loaded .NET assembly
    ''' cannot be unloaded from a running session, so a number added or changed here takes effect
    ''' only after the rebuilt assembly is loaded into a new session.
    ''' </summary>
    <CommandMethod("5961", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5961()

        ' This is a Sub, so nothing goes back to AutoCAD; whatever the command achieves happens
        ' inside the routine during this one call, and the command ends when the routine returns.
        Call SolLayerChange("5961")

    End Sub

    ''' <summary>
    ''' These are instance methods, not Shared ones. For such commands AutoCAD creates an instance
    ''' of the class per document the first time one of its commands runs in that document, and
    ''' later commands in the same document reuse it.
    ''' </summary>
    <CommandMethod("5962", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5962()

        ' Because of that shared instance, any instance field the routine keeps holds its value
        ' from one numbered command to the next in the same drawing, while another open drawing
        ' gets an instance of its own.
        Call SolLayerChange("5962")

    End Sub

    ''' <summary>
    ''' The one string in the attribute serves as the command's global name. No separate local name
    ''' and no command group name are given, so the bare digits are the only name registered for
    ''' this method.
    ''' </summary>
    <CommandMethod("5963", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5963()

        ' A block works the same wherever it sits in the file, because registration depends on the
        ' attribute text and not on position; the ascending order has no effect on which method
        ' runs.
        Call SolLayerChange("5963")

    End Sub

    ''' <summary>
    ''' AutoCAD calls command methods with no arguments, so the number cannot be turned into a
    ''' parameter of one shared method; each number needs a parameterless method of its own like
    ''' this one.
    ''' </summary>
    <CommandMethod("5964", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5964()

        ' The literal is a constant, and .NET strings cannot be changed in place, so nothing the
        ' routine does can alter what later runs of this command pass.
        Call SolLayerChange("5964")

    End Sub

    <CommandMethod("5965", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5965()

        Call SolLayerChange("5965")

    End Sub

    <CommandMethod("5966", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5966()

        Call SolLayerChange("5966")

    End Sub

    ''' <summary>
    ''' Renaming this method would leave command 5967 as it is, because AutoCAD finds the method
    ''' through the attribute; the method name matters only to the compiler and to code that calls
    ''' the method directly.
    ''' </summary>
    <CommandMethod("5967", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5967()

        Call SolLayerChange("5967")

    End Sub

    <CommandMethod("5968", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5968()

        Call SolLayerChange("5968")

    End Sub

    ''' <summary>
    ''' None of these methods calls another, so if an attribute were removed, the method would still
    ''' compile but could no longer be started by typing its number.
    ''' </summary>
    <CommandMethod("5969", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5969()

        Call SolLayerChange("5969")

    End Sub

    <CommandMethod("5970", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5970()

        Call SolLayerChange("5970")

    End Sub

    ''' <summary>
    ''' A modal command runs in the context of the document where it was typed, so the routine is
    ''' entered while that drawing is the active document.
    ''' </summary>
    <CommandMethod("5971", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5971()

        Call SolLayerChange("5971")

    End Sub

    <CommandMethod("5972", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5972()

        Call SolLayerChange("5972")

    End Sub

    <CommandMethod("5973", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5973()

        Call SolLayerChange("5973")

    End Sub

    <CommandMethod("5974", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5974()

        Call SolLayerChange("5974")

    End Sub

    ''' <summary>
    ''' At the command prompt the digits 5975 are read as this command's name. While another
    ''' command's prompt is waiting for a value, the same keystrokes answer that prompt and do not
    ''' start this command.
    ''' </summary>
    <CommandMethod("5975", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5975()

        Call SolLayerChange("5975")

    End Sub

    <CommandMethod("5976", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5976()

        Call SolLayerChange("5976")

    End Sub

    <CommandMethod("5977", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5977()

        Call SolLayerChange("5977")

    End Sub

    <CommandMethod("5978", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5978()

        Call SolLayerChange("5978")

    End Sub

    ''' <summary>
    ''' 5979 is command 23, since 5979 − 5957 + 1 = 23, and 6094 − 5979 = 115 commands follow it.
    ''' </summary>
    <CommandMethod("5979", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5979()

        Call SolLayerChange("5979")

    End Sub

    <CommandMethod("5980", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5980()

        Call SolLayerChange("5980")

    End Sub

    <CommandMethod("5981", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5981()

        Call SolLayerChange("5981")

    End Sub

    <CommandMethod("5982", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5982()

        Call SolLayerChange("5982")

    End Sub

    ''' <summary>
    ''' The call is unqualified, so it binds to a SolLayerChange visible from this class, which may
    ''' be declared in any part of the partial class SolCADNumCommand.
    ''' </summary>
    <CommandMethod("5983", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5983()

        Call SolLayerChange("5983")

    End Sub

    <CommandMethod("5984", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5984()

        Call SolLayerChange("5984")

    End Sub

    <CommandMethod("5985", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5985()

        Call SolLayerChange("5985")

    End Sub

    <CommandMethod("5986", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5986()

        Call SolLayerChange("5986")

    End Sub

    ''' <summary>
    ''' This method declares no locals and sets no field, so it leaves no state of its own behind
    ''' between runs; anything carried from one run to the next comes from outside this method.
    ''' </summary>
    <CommandMethod("5987", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5987()

        Call SolLayerChange("5987")

    End Sub

    <CommandMethod("5988", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5988()

        Call SolLayerChange("5988")

    End Sub

    <CommandMethod("5989", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5989()

        Call SolLayerChange("5989")

    End Sub

    <CommandMethod("5990", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5990()

        ' The Call keyword is optional here; with or without it the line runs the routine once and
        ' passes the literal the same way.
        Call SolLayerChange("5990")

    End Sub

    <CommandMethod("5991", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5991()

        Call SolLayerChange("5991")

    End Sub

    <CommandMethod("5992", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5992()

        Call SolLayerChange("5992")

    End Sub

    ''' <summary>
    ''' A command registered with UsePickSet can read the selection made before it started; if the
    ''' user selected nothing first, there is simply no preselection for the routine to find.
    ''' </summary>
    <CommandMethod("5993", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5993()

        Call SolLayerChange("5993")

    End Sub

    <CommandMethod("5994", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5994()

        Call SolLayerChange("5994")

    End Sub

    <CommandMethod("5995", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5995()

        Call SolLayerChange("5995")

    End Sub

    <CommandMethod("5996", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5996()

        Call SolLayerChange("5996")

    End Sub

    <CommandMethod("5997", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5997()

        Call SolLayerChange("5997")

    End Sub

    <CommandMethod("5998", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5998()

        Call SolLayerChange("5998")

    End Sub

    ''' <summary>
    ''' 5999 closes the first group: 5999 − 5957 + 1 = 43 commands have names starting with 59.
    ''' </summary>
    <CommandMethod("5999", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5999()

        Call SolLayerChange("5999")

    End Sub

    ''' <summary>
    ''' The numbering crosses from 5999 to 6000 here with no change in form. Every name in this file
    ''' has four digits, so sorting the commands as text gives the same order as sorting them by
    ''' number.
    ''' </summary>
    <CommandMethod("6000", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6000()

        ' 6000 is command 44, since 6000 − 5957 + 1 = 44. From here to 6094 there are 6094 − 6000
        ' + 1 = 95 commands, and 43 + 95 = 138, matching the count in the first summary.
        Call SolLayerChange("6000")

    End Sub

    <CommandMethod("6001", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6001()

        Call SolLayerChange("6001")

    End Sub

    <CommandMethod("6002", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6002()

        Call SolLayerChange("6002")

    End Sub

    <CommandMethod("6003", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6003()

        Call SolLayerChange("6003")

    End Sub

    <CommandMethod("6004", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6004()

        Call SolLayerChange("6004")

    End Sub

    <CommandMethod("6005", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6005()

        Call SolLayerChange("6005")

    End Sub

    <CommandMethod("6006", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6006()

        Call SolLayerChange("6006")

    End Sub

    <CommandMethod("6007", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6007()

        Call SolLayerChange("6007")

    End Sub

    <CommandMethod("6008", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6008()

        Call SolLayerChange("6008")

    End Sub

    <CommandMethod("6009", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6009()

        Call SolLayerChange("6009")

    End Sub

    <CommandMethod("6010", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6010()

        Call SolLayerChange("6010")

    End Sub

    <CommandMethod("6011", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6011()

        Call SolLayerChange("6011")

    End Sub

    <CommandMethod("6012", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6012()

        Call SolLayerChange("6012")

    End Sub

    <CommandMethod("6013", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6013()

        Call SolLayerChange("6013")

    End Sub

    <CommandMethod("6014", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6014()

        Call SolLayerChange("6014")

    End Sub

    <CommandMethod("6015", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6015()

        Call SolLayerChange("6015")

    End Sub

    <CommandMethod("6016", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6016()

        Call SolLayerChange("6016")

    End Sub

    <CommandMethod("6017", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6017()

        Call SolLayerChange("6017")

    End Sub

    <CommandMethod("6018", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6018()

        Call SolLayerChange("6018")

    End Sub

    <CommandMethod("6019", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6019()

        Call SolLayerChange("6019")

    End Sub

    <CommandMethod("6020", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6020()

        Call SolLayerChange("6020")

    End Sub

    <CommandMethod("6021", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6021()

        Call SolLayerChange("6021")

    End Sub

    <CommandMethod("6022", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6022()

        Call SolLayerChange("6022")

    End Sub

    <CommandMethod("6023", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6023()

        Call SolLayerChange("6023")

    End Sub

    <CommandMethod("6024", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6024()

        Call SolLayerChange("6024")

    End Sub

    <CommandMethod("6025", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6025()

        ' 6025 is command 69 (6025 − 5957 + 1), exactly half of 138, so 6025 ends the first half
        ' of the run and 6026 begins the second.
        Call SolLayerChange("6025")

    End Sub

    <CommandMethod("6026", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6026()

        Call SolLayerChange("6026")

    End Sub

    <CommandMethod("6027", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6027()

        Call SolLayerChange("6027")

    End Sub

    <CommandMethod("6028", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6028()

        Call SolLayerChange("6028")

    End Sub

    <CommandMethod("6029", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6029()

        Call SolLayerChange("6029")

    End Sub

    ''' <summary>
    ''' Each command here is registered on its own, so AutoCAD keeps a separate entry for 6030
    ''' alongside the other 137, and loading the assembly registers all of them together.
    ''' </summary>
    <CommandMethod("6030", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6030()

        Call SolLayerChange("6030")

    End Sub

    <CommandMethod("6031", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6031()

        Call SolLayerChange("6031")

    End Sub

    <CommandMethod("6032", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6032()

        Call SolLayerChange("6032")

    End Sub

    <CommandMethod("6033", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6033()

        Call SolLayerChange("6033")

    End Sub

    <CommandMethod("6034", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6034()

        Call SolLayerChange("6034")

    End Sub

    <CommandMethod("6035", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6035()

        Call SolLayerChange("6035")

    End Sub

    <CommandMethod("6036", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6036()

        Call SolLayerChange("6036")

    End Sub

    <CommandMethod("6037", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6037()

        Call SolLayerChange("6037")

    End Sub

    <CommandMethod("6038", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6038()

        Call SolLayerChange("6038")

    End Sub

    <CommandMethod("6039", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6039()

        Call SolLayerChange("6039")

    End Sub

    <CommandMethod("6040", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6040()

        Call SolLayerChange("6040")

    End Sub

    <CommandMethod("6041", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6041()

        Call SolLayerChange("6041")

    End Sub

    <CommandMethod("6042", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6042()

        Call SolLayerChange("6042")

    End Sub

    <CommandMethod("6043", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6043()

        Call SolLayerChange("6043")

    End Sub

    <CommandMethod("6044", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6044()

        Call SolLayerChange("6044")

    End Sub

    <CommandMethod("6045", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6045()

        Call SolLayerChange("6045")

    End Sub

    <CommandMethod("6046", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6046()

        Call SolLayerChange("6046")

    End Sub

    <CommandMethod("6047", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6047()

        Call SolLayerChange("6047")

    End Sub

    <CommandMethod("6048", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6048()

        Call SolLayerChange("6048")

    End Sub

    <CommandMethod("6049", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6049()

        Call SolLayerChange("6049")

    End Sub

    ''' <summary>
    ''' 6050 is command 94 (6050 − 5957 + 1 = 94), with 6094 − 6050 = 44 commands after it.
    ''' </summary>
    <CommandMethod("6050", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6050()

        Call SolLayerChange("6050")

    End Sub

    <CommandMethod("6051", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6051()

        Call SolLayerChange("6051")

    End Sub

    <CommandMethod("6052", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6052()

        Call SolLayerChange("6052")

    End Sub

    <CommandMethod("6053", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6053()

        Call SolLayerChange("6053")

    End Sub

    <CommandMethod("6054", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6054()

        Call SolLayerChange("6054")

    End Sub

    <CommandMethod("6055", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6055()

        Call SolLayerChange("6055")

    End Sub

    <CommandMethod("6056", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6056()

        Call SolLayerChange("6056")

    End Sub

    <CommandMethod("6057", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6057()

        Call SolLayerChange("6057")

    End Sub

    <CommandMethod("6058", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6058()

        Call SolLayerChange("6058")

    End Sub

    <CommandMethod("6059", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6059()

        Call SolLayerChange("6059")

    End Sub

    ''' <summary>
    ''' The flag set is written out in every block rather than shared, so changing how these
    ''' commands treat selection or modality means editing all 138 attributes, not one setting.
    ''' </summary>
    <CommandMethod("6060", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6060()

        Call SolLayerChange("6060")

    End Sub

    <CommandMethod("6061", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6061()

        Call SolLayerChange("6061")

    End Sub

    <CommandMethod("6062", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6062()

        Call SolLayerChange("6062")

    End Sub

    <CommandMethod("6063", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6063()

        Call SolLayerChange("6063")

    End Sub

    <CommandMethod("6064", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6064()

        Call SolLayerChange("6064")

    End Sub

    <CommandMethod("6065", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6065()

        Call SolLayerChange("6065")

    End Sub

    <CommandMethod("6066", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6066()

        Call SolLayerChange("6066")

    End Sub

    <CommandMethod("6067", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6067()

        Call SolLayerChange("6067")

    End Sub

    <CommandMethod("6068", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6068()

        Call SolLayerChange("6068")

    End Sub

    <CommandMethod("6069", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6069()

        Call SolLayerChange("6069")

    End Sub

    ''' <summary>
    ''' The routine is called synchronously: this method does not return to AutoCAD until
    ''' SolLayerChange has finished, so a long-running routine keeps the command active for its
    ''' whole duration.
    ''' </summary>
    <CommandMethod("6070", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6070()

        Call SolLayerChange("6070")

    End Sub

    <CommandMethod("6071", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6071()

        Call SolLayerChange("6071")

    End Sub

    <CommandMethod("6072", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6072()

        Call SolLayerChange("6072")

    End Sub

    <CommandMethod("6073", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6073()

        Call SolLayerChange("6073")

    End Sub

    <CommandMethod("6074", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6074()

        Call SolLayerChange("6074")

    End Sub

    ''' <summary>
    ''' 6075 is command 119 (6075 − 5957 + 1 = 119); 6094 − 6075 = 19 blocks remain after it.
    ''' </summary>
    <CommandMethod("6075", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6075()

        Call SolLayerChange("6075")

    End Sub

    <CommandMethod("6076", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6076()

        Call SolLayerChange("6076")

    End Sub

    <CommandMethod("6077", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6077()

        Call SolLayerChange("6077")

    End Sub

    <CommandMethod("6078", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6078()

        Call SolLayerChange("6078")

    End Sub

    <CommandMethod("6079", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6079()

        Call SolLayerChange("6079")

    End Sub

    ''' <summary>
    ''' Apart from the digits, every block has the same text, so any difference in behaviour between
    ''' two of these commands can only come from the string the routine receives or from state
    ''' outside these methods.
    ''' </summary>
    <CommandMethod("6080", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6080()

        Call SolLayerChange("6080")

    End Sub

    <CommandMethod("6081", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6081()

        Call SolLayerChange("6081")

    End Sub

    <CommandMethod("6082", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6082()

        Call SolLayerChange("6082")

    End Sub

    <CommandMethod("6083", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6083()

        Call SolLayerChange("6083")

    End Sub

    <CommandMethod("6084", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6084()

        Call SolLayerChange("6084")

    End Sub

    <CommandMethod("6085", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6085()

        Call SolLayerChange("6085")

    End Sub

    <CommandMethod("6086", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6086()

        Call SolLayerChange("6086")

    End Sub

    <CommandMethod("6087", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6087()

        Call SolLayerChange("6087")

    End Sub

    <CommandMethod("6088", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6088()

        Call SolLayerChange("6088")

    End Sub

    <CommandMethod("6089", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6089()

        Call SolLayerChange("6089")

    End Sub

    ''' <summary>
    ''' A new command placed after 6094 that keeps the run gap-free would be 6095, and the count in
    ''' the first summary would become 139; a number below 5957 would change the start of the range
    ''' instead.
    ''' </summary>
    <CommandMethod("6090", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6090()

        Call SolLayerChange("6090")

    End Sub

    <CommandMethod("6091", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6091()

        Call SolLayerChange("6091")

    End Sub

    <CommandMethod("6092", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6092()

        Call SolLayerChange("6092")

    End Sub

    <CommandMethod("6093", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6093()

        ' 6093 is command 137 (6093 − 5957 + 1 = 137), one before the final block.
        Call SolLayerChange("6093")

    End Sub

    ''' <summary>
    ''' This is the last command of the run. A higher number typed at the command line is not
    ''' registered by this file and reaches none of this code.
    ''' </summary>
    <CommandMethod("6094", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6094()

        ' As in every block above, the routine runs once each time the command is typed. Any
        ' return value is discarded, and the method adds no handling of its own, so an exception
        ' from the routine surfaces from the command itself.
        Call SolLayerChange("6094")

    End Sub

End Class
End Namespace
