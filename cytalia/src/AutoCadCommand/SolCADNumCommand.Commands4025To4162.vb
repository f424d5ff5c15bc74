Imports BreakLine2024x64.Command4DraftCommand
Imports BreakLine2024x64.Command4SectionCommand
Imports BreakLine2025x64.SubZero
Imports JWLWT64
Imports MSHTML
Imports SolnetAPI2025x64
Imports System.Drawing.Drawing2D
Imports System.Reflection.Emit
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports VRdc

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows


Imports Microsoft.VisualBasic.ApplicationServices

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

#Region "四百番台のコマンド"


    ''' <summary>
    ''' Every command in this region follows one pattern. The CommandMethod name is what the user
    ''' types, and that same code is passed as text to SolLayerChange. AutoCAD finds a command by
    ''' the attribute name alone, so renaming the method changes nothing for the user. A slip in
    ''' either literal still gives a working command that sends the wrong code.
    ''' </summary>
    <CommandMethod("4025", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4025()
        ' This literal must stay equal to the attribute name above. That match is the only link
        ' between the code the user typed and the code SolLayerChange receives.
        SolLayerChange("4025")
    End Sub

    ''' <summary>
    ''' Like 4025, this command carries CommandFlags.UsePickSet. Objects the user selected before
    ''' typing 4026 are therefore kept as the implied (pickfirst) selection rather than cleared when
    ''' the command starts. Code running inside the command can read them through
    ''' Editor.SelectImplied.
    ''' </summary>
    <CommandMethod("4026", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4026()
        ' The method holds no state and does nothing else. The whole behaviour of command 4026 is
        ' whatever SolLayerChange does when it is handed this text, so a change in behaviour for
        ' one code belongs in SolLayerChange, not here.
        SolLayerChange("4026")
    End Sub

    ''' <summary>
    ''' UsePickSet is the only flag. CommandFlags.Modal has the value zero, so the command is modal:
    ''' it cannot start while another command is active, and it cannot be run transparently with an
    ''' apostrophe prefix from inside another command.
    ''' </summary>
    <CommandMethod("4027", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4027()
        ' The code is passed as a String exactly as written. Nothing in this method parses it,
        ' trims it or checks that it is numeric or inside the 4025 to 4162 range. A typo here
        ' reaches SolLayerChange unchanged.
        SolLayerChange("4027")
    End Sub


    ''' <summary>
    ''' These are instance methods, not Shared ones. AutoCAD therefore creates one SolCADNumCommand
    ''' object per document the first time one of its instance commands runs there, and reuses that
    ''' object for later commands in the same document. Any instance field SolLayerChange uses is
    ''' per document, not global.
    ''' </summary>
    <CommandMethod("4028", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4028()
        ' No Try block surrounds the call. An exception thrown inside SolLayerChange passes
        ' straight out of this method to AutoCAD's command dispatch, and nothing here reports it
        ' or restores the selection.
        SolLayerChange("4028")
    End Sub


    ''' <summary>
    ''' Worked trace: three circles are selected and the user types 4029 and presses Enter. AutoCAD
    ''' looks up the name "4029" and finds this method by its attribute. UsePickSet keeps the three
    ''' circles as the implied selection, and then SolLayerChange("4029") runs.
    ''' </summary>
    <CommandMethod("4029", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4029()
        SolLayerChange("4029")
    End Sub


    <CommandMethod("4030", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4030()
        ' UsePickSet never prompts for objects. If nothing was preselected, the implied selection
        ' is simply empty when SolLayerChange("4030") starts. What happens in that case is decided
        ' entirely inside SolLayerChange.
        SolLayerChange("4030")
    End Sub


    <CommandMethod("4031", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4031()
        SolLayerChange("4031")
    End Sub


    <CommandMethod("4032", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4032()
        SolLayerChange("4032")
    End Sub


    <CommandMethod("4033", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4033()
        SolLayerChange("4033")
    End Sub


    <CommandMethod("4034", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4034()
        SolLayerChange("4034")
    End Sub


    <CommandMethod("4035", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4035()
        SolLayerChange("4035")
    End Sub


    ''' <summary>
    ''' SolNumberCommand4036 is Public, so other .NET code can call it directly. Such a call
    ''' bypasses AutoCAD's command dispatch. The attribute and its flags then have no effect, and
    ''' SolLayerChange runs in whatever context the caller is in.
    ''' </summary>
    <CommandMethod("4036", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4036()
        SolLayerChange("4036")
    End Sub


    <CommandMethod("4037", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4037()
        SolLayerChange("4037")
    End Sub


    <CommandMethod("4038", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4038()
        SolLayerChange("4038")
    End Sub


    <CommandMethod("4039", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4039()
        SolLayerChange("4039")
    End Sub


    ''' <summary>
    ''' No CommandFlags.Session is given, so the command runs in the active document's context.
    ''' AutoCAD locks that document for the length of the command, so SolLayerChange starts with the
    ''' active document already locked.
    ''' </summary>
    <CommandMethod("4040", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4040()
        SolLayerChange("4040")
    End Sub


    <CommandMethod("4041", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4041()
        SolLayerChange("4041")
    End Sub


    <CommandMethod("4042", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4042()
        SolLayerChange("4042")
    End Sub


    <CommandMethod("4043", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4043()
        SolLayerChange("4043")
    End Sub


    <CommandMethod("4044", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4044()
        SolLayerChange("4044")
    End Sub


    <CommandMethod("4045", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4045()
        SolLayerChange("4045")
    End Sub


    <CommandMethod("4046", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4046()
        SolLayerChange("4046")
    End Sub


    <CommandMethod("4047", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4047()
        SolLayerChange("4047")
    End Sub


    <CommandMethod("4048", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4048()
        SolLayerChange("4048")
    End Sub


    <CommandMethod("4049", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4049()
        SolLayerChange("4049")
    End Sub


    ''' <summary>
    ''' 4050 is the 26th code of the range: 4050 − 4025 + 1 = 26. Checking a few methods against
    ''' this formula quickly shows whether a code was skipped or entered twice while editing.
    ''' </summary>
    <CommandMethod("4050", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4050()
        SolLayerChange("4050")
    End Sub


    <CommandMethod("4051", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4051()
        SolLayerChange("4051")
    End Sub


    <CommandMethod("4052", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4052()
        SolLayerChange("4052")
    End Sub


    ''' <summary>
    ''' The single name given serves as the global command name. A menu macro or script can
    ''' therefore call this command as 4053 or, with the underscore prefix, as _4053, and the result
    ''' is the same call below.
    ''' </summary>
    <CommandMethod("4053", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4053()
        SolLayerChange("4053")
    End Sub


    <CommandMethod("4054", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4054()
        SolLayerChange("4054")
    End Sub

    <CommandMethod("4055", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4055()
        SolLayerChange("4055")
    End Sub


    <CommandMethod("4056", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4056()
        SolLayerChange("4056")
    End Sub


    <CommandMethod("4057", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4057()
        SolLayerChange("4057")
    End Sub


    <CommandMethod("4058", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4058()
        SolLayerChange("4058")
    End Sub


    <CommandMethod("4059", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4059()
        SolLayerChange("4059")
    End Sub


    <CommandMethod("4060", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4060()
        SolLayerChange("4060")
    End Sub


    <CommandMethod("4061", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4061()
        SolLayerChange("4061")
    End Sub


    ''' <summary>
    ''' A command registered this way can be started from a script, a menu or toolbar macro, or
    ''' Document.SendStringToExecute, just as if it were typed. Each of these paths ends in the same
    ''' SolLayerChange("4062") call.
    ''' </summary>
    <CommandMethod("4062", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4062()
        SolLayerChange("4062")
    End Sub


    <CommandMethod("4063", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4063()
        SolLayerChange("4063")
    End Sub


    <CommandMethod("4064", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4064()
        SolLayerChange("4064")
    End Sub


    <CommandMethod("4065", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4065()
        SolLayerChange("4065")
    End Sub


    <CommandMethod("4066", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4066()
        SolLayerChange("4066")
    End Sub


    <CommandMethod("4067", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4067()
        SolLayerChange("4067")
    End Sub


    <CommandMethod("4068", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4068()
        SolLayerChange("4068")
    End Sub


    <CommandMethod("4069", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4069()
        SolLayerChange("4069")
    End Sub


    ''' <summary>
    ''' Pressing Enter at an empty command prompt repeats the last command. After 4070 the user can
    ''' run it again without retyping, and SolLayerChange receives the identical literal each time.
    ''' </summary>
    <CommandMethod("4070", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4070()
        SolLayerChange("4070")
    End Sub


    <CommandMethod("4071", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4071()
        SolLayerChange("4071")
    End Sub


    <CommandMethod("4072", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4072()
        SolLayerChange("4072")
    End Sub


    <CommandMethod("4073", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4073()
        SolLayerChange("4073")
    End Sub


    <CommandMethod("4074", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4074()
        SolLayerChange("4074")
    End Sub


    ''' <summary>
    ''' 4075 is the 51st code: 4075 − 4025 + 1 = 51. That leaves 87 codes from 4076 through 4162.
    ''' </summary>
    <CommandMethod("4075", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4075()
        SolLayerChange("4075")
    End Sub


    <CommandMethod("4076", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4076()
        SolLayerChange("4076")
    End Sub


    <CommandMethod("4077", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4077()
        SolLayerChange("4077")
    End Sub


    <CommandMethod("4078", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4078()
        SolLayerChange("4078")
    End Sub


    <CommandMethod("4079", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4079()
        SolLayerChange("4079")
    End Sub


    <CommandMethod("4080", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4080()
        SolLayerChange("4080")
    End Sub


    <CommandMethod("4081", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4081()
        SolLayerChange("4081")
    End Sub


    <CommandMethod("4082", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4082()
        SolLayerChange("4082")
    End Sub


    ''' <summary>
    ''' Every code in this range has exactly four digits. Sorting the names as text therefore gives
    ''' the same order as sorting them as numbers, so "4083" falls between "4082" and "4084" in any
    ''' alphabetical command listing.
    ''' </summary>
    <CommandMethod("4083", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4083()
        SolLayerChange("4083")
    End Sub


    <CommandMethod("4084", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4084()
        SolLayerChange("4084")
    End Sub


    <CommandMethod("4085", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4085()
        SolLayerChange("4085")
    End Sub


    <CommandMethod("4086", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4086()
        SolLayerChange("4086")
    End Sub


    <CommandMethod("4087", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4087()
        SolLayerChange("4087")
    End Sub


    <CommandMethod("4088", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4088()
        SolLayerChange("4088")
    End Sub


    <CommandMethod("4089", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4089()
        SolLayerChange("4089")
    End Sub


    ''' <summary>
    ''' Attribute arguments must be compile-time constants. The name in CommandMethod("4090") cannot
    ''' be built in a loop or read from a table, which is why every code needs its own
    ''' near-identical method written out.
    ''' </summary>
    <CommandMethod("4090", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4090()
        SolLayerChange("4090")
    End Sub


    <CommandMethod("4091", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4091()
        SolLayerChange("4091")
    End Sub


    <CommandMethod("4092", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4092()
        SolLayerChange("4092")
    End Sub


    <CommandMethod("4093", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4093()
        SolLayerChange("4093")
    End Sub


    <CommandMethod("4094", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4094()
        SolLayerChange("4094")
    End Sub


    <CommandMethod("4095", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4095()
        SolLayerChange("4095")
    End Sub


    <CommandMethod("4096", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4096()
        SolLayerChange("4096")
    End Sub


    <CommandMethod("4097", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4097()
        SolLayerChange("4097")
    End Sub


    <CommandMethod("4098", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4098()
        SolLayerChange("4098")
    End Sub


    <CommandMethod("4099", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4099()
        SolLayerChange("4099")
    End Sub


    ''' <summary>
    ''' 4100 is the 76th code: 4100 − 4025 + 1 = 76. That leaves 62 more, 4101 through 4162.
    ''' </summary>
    <CommandMethod("4100", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4100()
        SolLayerChange("4100")
    End Sub


    <CommandMethod("4101", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4101()
        SolLayerChange("4101")
    End Sub


    <CommandMethod("4102", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4102()
        SolLayerChange("4102")
    End Sub


    <CommandMethod("4103", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4103()
        SolLayerChange("4103")
    End Sub


    <CommandMethod("4104", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4104()
        SolLayerChange("4104")
    End Sub


    <CommandMethod("4105", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4105()
        SolLayerChange("4105")
    End Sub


    <CommandMethod("4106", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4106()
        SolLayerChange("4106")
    End Sub


    <CommandMethod("4107", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4107()
        SolLayerChange("4107")
    End Sub


    <CommandMethod("4108", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4108()
        SolLayerChange("4108")
    End Sub


    <CommandMethod("4109", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4109()
        SolLayerChange("4109")
    End Sub


    <CommandMethod("4110", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4110()
        SolLayerChange("4110")
    End Sub


    ''' <summary>
    ''' Each code appears as the same literal in both the attribute and the call. Searching for the
    ''' text "4111" therefore finds both places, which is the simplest way to check that they still
    ''' agree after an edit.
    ''' </summary>
    <CommandMethod("4111", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4111()
        SolLayerChange("4111")
    End Sub


    <CommandMethod("4112", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4112()
        SolLayerChange("4112")
    End Sub


    <CommandMethod("4113", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4113()
        SolLayerChange("4113")
    End Sub


    <CommandMethod("4114", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4114()
        SolLayerChange("4114")
    End Sub


    <CommandMethod("4115", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4115()
        SolLayerChange("4115")
    End Sub


    <CommandMethod("4116", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4116()
        SolLayerChange("4116")
    End Sub


    <CommandMethod("4117", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4117()
        SolLayerChange("4117")
    End Sub


    <CommandMethod("4118", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4118()
        SolLayerChange("4118")
    End Sub


    <CommandMethod("4119", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4119()
        SolLayerChange("4119")
    End Sub


    <CommandMethod("4120", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4120()
        SolLayerChange("4120")
    End Sub


    <CommandMethod("4121", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4121()
        SolLayerChange("4121")
    End Sub


    <CommandMethod("4122", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4122()
        SolLayerChange("4122")
    End Sub


    <CommandMethod("4123", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4123()
        SolLayerChange("4123")
    End Sub


    <CommandMethod("4124", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4124()
        SolLayerChange("4124")
    End Sub


    ''' <summary>
    ''' 4125 is the 101st code: 4125 − 4025 + 1 = 101. The remaining 37 run from 4126 to 4162.
    ''' </summary>
    <CommandMethod("4125", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4125()
        SolLayerChange("4125")
    End Sub


    <CommandMethod("4126", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4126()
        SolLayerChange("4126")
    End Sub


    <CommandMethod("4127", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4127()
        SolLayerChange("4127")
    End Sub


    <CommandMethod("4128", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4128()
        SolLayerChange("4128")
    End Sub


    <CommandMethod("4129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4129()
        SolLayerChange("4129")
    End Sub


    <CommandMethod("4130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4130()
        SolLayerChange("4130")
    End Sub


    <CommandMethod("4131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4131()
        SolLayerChange("4131")
    End Sub


    <CommandMethod("4132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4132()
        SolLayerChange("4132")
    End Sub


    <CommandMethod("4133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4133()
        SolLayerChange("4133")
    End Sub


    <CommandMethod("4134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4134()
        SolLayerChange("4134")
    End Sub


    <CommandMethod("4135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4135()
        SolLayerChange("4135")
    End Sub


    <CommandMethod("4136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4136()
        ' SolLayerChange returns nothing that this method uses. Once it returns, the command ends
        ' and AutoCAD goes back to the command prompt, with no cleanup of its own done here.
        SolLayerChange("4136")
    End Sub


    <CommandMethod("4137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4137()
        SolLayerChange("4137")
    End Sub


    <CommandMethod("4138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4138()
        SolLayerChange("4138")
    End Sub


    <CommandMethod("4139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4139()
        SolLayerChange("4139")
    End Sub


    <CommandMethod("4140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4140()
        SolLayerChange("4140")
    End Sub


    <CommandMethod("4141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4141()
        SolLayerChange("4141")
    End Sub


    <CommandMethod("4142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4142()
        SolLayerChange("4142")
    End Sub


    <CommandMethod("4143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4143()
        SolLayerChange("4143")
    End Sub


    <CommandMethod("4144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4144()
        SolLayerChange("4144")
    End Sub

    <CommandMethod("4145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4145()
        SolLayerChange("4145")
    End Sub


    <CommandMethod("4146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4146()
        SolLayerChange("4146")
    End Sub


    <CommandMethod("4147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4147()
        SolLayerChange("4147")
    End Sub


    <CommandMethod("4148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4148()
        SolLayerChange("4148")
    End Sub


    <CommandMethod("4149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4149()
        SolLayerChange("4149")
    End Sub


    ''' <summary>
    ''' 4150 is the 126th code: 4150 − 4025 + 1 = 126. Twelve more follow, 4151 through 4162.
    ''' </summary>
    <CommandMethod("4150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4150()
        SolLayerChange("4150")
    End Sub


    <CommandMethod("4151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4151()
        SolLayerChange("4151")
    End Sub


    <CommandMethod("4152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4152()
        SolLayerChange("4152")
    End Sub


    <CommandMethod("4153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4153()
        SolLayerChange("4153")
    End Sub


    <CommandMethod("4154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4154()
        SolLayerChange("4154")
    End Sub


    <CommandMethod("4155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4155()
        SolLayerChange("4155")
    End Sub


    <CommandMethod("4156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4156()
        SolLayerChange("4156")
    End Sub


    <CommandMethod("4157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4157()
        SolLayerChange("4157")
    End Sub


    <CommandMethod("4158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4158()
        SolLayerChange("4158")
    End Sub


    <CommandMethod("4159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4159()
        SolLayerChange("4159")
    End Sub

    <CommandMethod("4160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4160()
        SolLayerChange("4160")
    End Sub

    ''' <summary>
    ''' 4161 is the 137th code: 4161 − 4025 + 1 = 137. Only 4162 follows in this region.
    ''' </summary>
    <CommandMethod("4161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4161()
        SolLayerChange("4161")
    End Sub

    ''' <summary>
    ''' 4162 closes the range that starts at 4025: 138 commands, one method for each code, with no
    ''' gaps. A new code needs its own method with a name not used by any other command, since the
    ''' name alone selects which method runs.
    ''' </summary>
    <CommandMethod("4162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4162()
        ' This is the 138th and last call of the range: 4162 − 4025 + 1 = 138. A code above 4162
        ' has no command here, so typing it leaves AutoCAD to report an unknown command unless
        ' another method registers that name.
        SolLayerChange("4162")
    End Sub

#End Region

End Class
End Namespace
