Imports System.Net.Sockets
Imports System.Security.AccessControl
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports SolDataManageNameSpace.SolDatamanageCommand
Imports Autodesk.AutoCAD.Windows
Imports solnetlib10x64
Imports cytalia.SolDatamanageCommand
Imports cytalia.Support.Win32

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Each command name is what a user types at the AutoCAD command line, and it must match
        ''' the string passed to SolLayerChange in the same method. If a copied block is edited in
        ''' only one of the two places, typing that number would switch to a different layer.
        ''' </summary>
        <CommandMethod("5819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5819()
            ' The key is passed as a string literal rather than an integer, so it stays identical
            ' to the command name character for character.
            SolLayerChange("5819")
        End Sub
        ''' <summary>
        ''' Typing 5820 at the command prompt and ending it with Enter or the spacebar makes AutoCAD
        ''' look up the name registered by this attribute and invoke the method below. The method
        ''' name itself is never typed, so only the attribute string decides which number starts
        ''' which method.
        ''' </summary>
        <CommandMethod("5820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5820()
            ' Nothing runs before or after this call, so whatever the command does to the drawing,
            ' including any use of the current selection, comes entirely from SolLayerChange
            ' receiving "5820".
            SolLayerChange("5820")
        End Sub
        ''' <summary>
        ''' UsePickSet is the only flag given, and Modal has the value zero in CommandFlags, so each
        ''' command here is modal. It starts only when no other command is active and cannot be
        ''' entered transparently while another command is running.
        ''' </summary>
        <CommandMethod("5821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5821()
            ' AutoCAD calls command methods with no arguments and ignores anything they would
            ' return, so the key can reach SolLayerChange only through this literal. A user cannot
            ' send a different number through the same method.
            SolLayerChange("5821")
        End Sub
        ''' <summary>
        ''' With UsePickSet, objects a user selects before typing 5822 remain in the pickfirst
        ''' selection when the command starts. Without the flag AutoCAD clears that selection on
        ''' entry, so anything picked first would no longer be there for the command.
        ''' </summary>
        <CommandMethod("5822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5822()
            ' These are instance methods, not Shared ones, so AutoCAD creates an instance of
            ' SolCADNumCommand for each document in which one of them first runs, and any instance
            ' state the class holds is kept per drawing.
            SolLayerChange("5822")
        End Sub
        ''' <summary>
        ''' "5823" appears once in this range, and each attribute is exactly one above the one
        ''' before it. A skipped or repeated number therefore shows up by comparing an attribute
        ''' with its neighbours.
        ''' </summary>
        <CommandMethod("5823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5823()
            ' Worked example: 5823 minus the first number 5819 is 4, so this is the fifth command
            ' of the range, and its attribute, method name and literal all carry the same four
            ' digits.
            SolLayerChange("5823")
        End Sub
        ''' <summary>
        ''' Only one name string is given, so the same text serves as both the global and the local
        ''' command name, and typing _5824 with a leading underscore reaches the same method.
        ''' </summary>
        <CommandMethod("5824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5824()
            ' Pressing Enter at an empty command prompt after this command finishes repeats it,
            ' which calls SolLayerChange("5824") again without retyping the number.
            SolLayerChange("5824")
        End Sub
        <CommandMethod("5825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5825()
            ' For 5825 the call path is one step deep: AutoCAD invokes SolNumberCommand5825, which
            ' passes "5825" and returns as soon as SolLayerChange returns. Any exception thrown
            ' there is not caught in this method.
            SolLayerChange("5825")
        End Sub
        <CommandMethod("5826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5826()
            SolLayerChange("5826")
        End Sub
        ''' <summary>
        ''' Because the digits are the whole command name, a number typed while another command is
        ''' prompting for input goes to that prompt. It does not start 5827, as these modal commands
        ''' cannot interrupt a running one.
        ''' </summary>
        <CommandMethod("5827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5827()
            SolLayerChange("5827")
        End Sub
        <CommandMethod("5828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5828()
            ' A string such as " 5828" or "05828" differs from "5828" even though it names the
            ' same number, so the literal must keep exactly the command's digits and nothing else.
            SolLayerChange("5828")
        End Sub
        <CommandMethod("5829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5829()
            SolLayerChange("5829")
        End Sub
        ''' <summary>
        ''' Worked example: 5830 minus 5819 is 11, making this the twelfth command. The same
        ''' subtraction plus one gives the position of any number in the range.
        ''' </summary>
        <CommandMethod("5830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5830()
            SolLayerChange("5830")
        End Sub
        <CommandMethod("5831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5831()
            ' Selection is the one extra input the flag adds. If nothing is selected before typing
            ' 5831, the pickfirst set is simply empty when the command starts, and the method
            ' still makes the same call.
            SolLayerChange("5831")
        End Sub
        <CommandMethod("5832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5832()
            SolLayerChange("5832")
        End Sub
        <CommandMethod("5833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5833()
            ' Renaming this method leaves the typed command unchanged, while editing the attribute
            ' string changes it, so the attribute is the part users depend on.
            SolLayerChange("5833")
        End Sub
        <CommandMethod("5834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5834()
            SolLayerChange("5834")
        End Sub
        <CommandMethod("5835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5835()
            SolLayerChange("5835")
        End Sub
        ''' <summary>
        ''' Removing this attribute while keeping the method would leave the method in the class but
        ''' make 5836 an unknown command at the prompt.
        ''' </summary>
        <CommandMethod("5836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5836()
            SolLayerChange("5836")
        End Sub
        <CommandMethod("5837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5837()
            ' Worked example: 5837 is 18 above 5819, so this is the nineteenth command. Every
            ' method in this range has the same single-statement body and differs only in its four
            ' digits.
            SolLayerChange("5837")
        End Sub
        <CommandMethod("5838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5838()
            SolLayerChange("5838")
        End Sub
        <CommandMethod("5839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5839()
            SolLayerChange("5839")
        End Sub
        <CommandMethod("5840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5840()
            SolLayerChange("5840")
        End Sub
        <CommandMethod("5841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5841()
            ' AutoCAD finds these commands by reading the attributes through reflection when the
            ' assembly is loaded, so their order in the class has no effect on which name runs
            ' which method.
            SolLayerChange("5841")
        End Sub
        <CommandMethod("5842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5842()
            SolLayerChange("5842")
        End Sub
        <CommandMethod("5843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5843()
            SolLayerChange("5843")
        End Sub
        <CommandMethod("5844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5844()
            SolLayerChange("5844")
        End Sub
        ''' <summary>
        ''' 5845 is the twenty-seventh command. The blank lines that follow separate groups in the
        ''' source only and play no part in registration or lookup.
        ''' </summary>
        <CommandMethod("5845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5845()
            SolLayerChange("5845")
        End Sub


        ''' <summary>
        ''' Worked example: 5846 minus 5819 is 27, so this first method after the break is the
        ''' twenty-eighth command and continues the sequence without a gap.
        ''' </summary>
        <CommandMethod("5846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5846()
            SolLayerChange("5846")
        End Sub
        <CommandMethod("5847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5847()
            ' The literal for 5847 is an ordinary String argument, so SolLayerChange receives the
            ' text as written, with no conversion to or from a number on the way.
            SolLayerChange("5847")
        End Sub
        <CommandMethod("5848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5848()
            SolLayerChange("5848")
        End Sub
        <CommandMethod("5849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5849()
            SolLayerChange("5849")
        End Sub
        <CommandMethod("5850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5850()
            SolLayerChange("5850")
        End Sub
        ''' <summary>
        ''' Digits typed at the command line are matched against command names as text, so 5851
        ''' matches only the exact string registered on this attribute.
        ''' </summary>
        <CommandMethod("5851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5851()
            SolLayerChange("5851")
        End Sub
        <CommandMethod("5852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5852()
            SolLayerChange("5852")
        End Sub
        <CommandMethod("5853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5853()
            SolLayerChange("5853")
        End Sub
        <CommandMethod("5854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5854()
            SolLayerChange("5854")
        End Sub
        <CommandMethod("5855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5855()
            SolLayerChange("5855")
        End Sub
        <CommandMethod("5856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5856()
            SolLayerChange("5856")
        End Sub
        <CommandMethod("5857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5857()
            SolLayerChange("5857")
        End Sub
        ''' <summary>
        ''' 5858 ends the second group and is the fortieth command, since 5858 minus 5819 is 39.
        ''' </summary>
        <CommandMethod("5858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5858()
            SolLayerChange("5858")
        End Sub


        ''' <summary>
        ''' 5859 starts the third group. The first two groups together hold 40 commands, and 5859
        ''' minus 5819 is also 40, so the count is unbroken across the break.
        ''' </summary>
        <CommandMethod("5859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5859()
            SolLayerChange("5859")
        End Sub
        <CommandMethod("5860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5860()
            SolLayerChange("5860")
        End Sub
        <CommandMethod("5861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5861()
            SolLayerChange("5861")
        End Sub
        <CommandMethod("5862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5862()
            SolLayerChange("5862")
        End Sub
        <CommandMethod("5863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5863()
            SolLayerChange("5863")
        End Sub
        <CommandMethod("5864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5864()
            SolLayerChange("5864")
        End Sub
        <CommandMethod("5865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5865()
            SolLayerChange("5865")
        End Sub
        <CommandMethod("5866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5866()
            SolLayerChange("5866")
        End Sub
        <CommandMethod("5867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5867()
            SolLayerChange("5867")
        End Sub
        <CommandMethod("5868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5868()
            SolLayerChange("5868")
        End Sub
        <CommandMethod("5869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5869()
            SolLayerChange("5869")
        End Sub
        ''' <summary>
        ''' These methods keep no local state, so running 5870 twice in a row makes two identical
        ''' calls. Any difference between the runs can come only from the drawing or from what
        ''' SolLayerChange reads.
        ''' </summary>
        <CommandMethod("5870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5870()
            SolLayerChange("5870")
        End Sub
        <CommandMethod("5871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5871()
            SolLayerChange("5871")
        End Sub
        <CommandMethod("5872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5872()
            SolLayerChange("5872")
        End Sub
        <CommandMethod("5873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5873()
            SolLayerChange("5873")
        End Sub
        <CommandMethod("5874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5874()
            SolLayerChange("5874")
        End Sub
        <CommandMethod("5875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5875()
            SolLayerChange("5875")
        End Sub
        <CommandMethod("5876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5876()
            SolLayerChange("5876")
        End Sub
        <CommandMethod("5877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5877()
            SolLayerChange("5877")
        End Sub
        <CommandMethod("5878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5878()
            SolLayerChange("5878")
        End Sub
        <CommandMethod("5879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5879()
            SolLayerChange("5879")
        End Sub
        <CommandMethod("5880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5880()
            ' Worked example: 5880 minus 5819 is 61, so this call is made by the sixty-second
            ' command of the range.
            SolLayerChange("5880")
        End Sub
        <CommandMethod("5881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5881()
            SolLayerChange("5881")
        End Sub
        <CommandMethod("5882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5882()
            SolLayerChange("5882")
        End Sub
        <CommandMethod("5883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5883()
            SolLayerChange("5883")
        End Sub
        <CommandMethod("5884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5884()
            SolLayerChange("5884")
        End Sub
        <CommandMethod("5885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5885()
            SolLayerChange("5885")
        End Sub
        <CommandMethod("5886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5886()
            SolLayerChange("5886")
        End Sub
        <CommandMethod("5887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5887()
            SolLayerChange("5887")
        End Sub
        <CommandMethod("5888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5888()
            SolLayerChange("5888")
        End Sub
        <CommandMethod("5889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5889()
            SolLayerChange("5889")
        End Sub
        <CommandMethod("5890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5890()
            SolLayerChange("5890")
        End Sub
        <CommandMethod("5891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5891()
            SolLayerChange("5891")
        End Sub
        <CommandMethod("5892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5892()
            SolLayerChange("5892")
        End Sub
        <CommandMethod("5893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5893()
            SolLayerChange("5893")
        End Sub
        <CommandMethod("5894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5894()
            SolLayerChange("5894")
        End Sub
        <CommandMethod("5895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5895()
            SolLayerChange("5895")
        End Sub
        <CommandMethod("5896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5896()
            SolLayerChange("5896")
        End Sub
        <CommandMethod("5897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5897()
            SolLayerChange("5897")
        End Sub
        <CommandMethod("5898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5898()
            SolLayerChange("5898")
        End Sub
        <CommandMethod("5899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5899()
            SolLayerChange("5899")
        End Sub
        ''' <summary>
        ''' Typing 5900 runs this attribute's method, which passes the literal "5900" on. It is the
        ''' eighty-second command, since 5900 minus 5819 is 81.
        ''' </summary>
        <CommandMethod("5900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5900()
            SolLayerChange("5900")
        End Sub
        <CommandMethod("5901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5901()
            SolLayerChange("5901")
        End Sub
        <CommandMethod("5902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5902()
            SolLayerChange("5902")
        End Sub
        <CommandMethod("5903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5903()
            SolLayerChange("5903")
        End Sub
        <CommandMethod("5904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5904()
            SolLayerChange("5904")
        End Sub
        <CommandMethod("5905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5905()
            SolLayerChange("5905")
        End Sub
        <CommandMethod("5906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5906()
            SolLayerChange("5906")
        End Sub
        <CommandMethod("5907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5907()
            SolLayerChange("5907")
        End Sub
        <CommandMethod("5908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5908()
            SolLayerChange("5908")
        End Sub
        <CommandMethod("5909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5909()
            SolLayerChange("5909")
        End Sub
        <CommandMethod("5910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5910()
            SolLayerChange("5910")
        End Sub
        <CommandMethod("5911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5911()
            SolLayerChange("5911")
        End Sub
        <CommandMethod("5912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5912()
            SolLayerChange("5912")
        End Sub
        <CommandMethod("5913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5913()
            SolLayerChange("5913")
        End Sub
        <CommandMethod("5914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5914()
            SolLayerChange("5914")
        End Sub
        <CommandMethod("5915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5915()
            SolLayerChange("5915")
        End Sub
        <CommandMethod("5916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5916()
            SolLayerChange("5916")
        End Sub
        <CommandMethod("5917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5917()
            SolLayerChange("5917")
        End Sub
        <CommandMethod("5918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5918()
            SolLayerChange("5918")
        End Sub
        <CommandMethod("5919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5919()
            SolLayerChange("5919")
        End Sub
        <CommandMethod("5920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5920()
            ' The call is the whole command, and because the method is a Sub with no return value,
            ' the command is finished as soon as SolLayerChange returns.
            SolLayerChange("5920")
        End Sub
        <CommandMethod("5921", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5921()
            SolLayerChange("5921")
        End Sub
        <CommandMethod("5922", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5922()
            SolLayerChange("5922")
        End Sub
        <CommandMethod("5923", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5923()
            SolLayerChange("5923")
        End Sub
        <CommandMethod("5924", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5924()
            SolLayerChange("5924")
        End Sub
        <CommandMethod("5925", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5925()
            SolLayerChange("5925")
        End Sub
        <CommandMethod("5926", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5926()
            SolLayerChange("5926")
        End Sub
        <CommandMethod("5927", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5927()
            SolLayerChange("5927")
        End Sub
        <CommandMethod("5928", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5928()
            SolLayerChange("5928")
        End Sub
        <CommandMethod("5929", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5929()
            SolLayerChange("5929")
        End Sub
        <CommandMethod("5930", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5930()
            SolLayerChange("5930")
        End Sub
        <CommandMethod("5931", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5931()
            SolLayerChange("5931")
        End Sub
        <CommandMethod("5932", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5932()
            SolLayerChange("5932")
        End Sub
        <CommandMethod("5933", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5933()
            SolLayerChange("5933")
        End Sub
        <CommandMethod("5934", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5934()
            SolLayerChange("5934")
        End Sub
        <CommandMethod("5935", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5935()
            SolLayerChange("5935")
        End Sub
        <CommandMethod("5936", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5936()
            SolLayerChange("5936")
        End Sub
        <CommandMethod("5937", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5937()
            SolLayerChange("5937")
        End Sub
        <CommandMethod("5938", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5938()
            SolLayerChange("5938")
        End Sub
        <CommandMethod("5939", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5939()
            SolLayerChange("5939")
        End Sub
        ''' <summary>
        ''' Every integer from 5819 to 5956 already has its own attribute and method here, so no new
        ''' number can be inserted between existing ones within this range.
        ''' </summary>
        <CommandMethod("5940", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5940()
            SolLayerChange("5940")
        End Sub
        <CommandMethod("5941", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5941()
            SolLayerChange("5941")
        End Sub
        <CommandMethod("5942", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5942()
            SolLayerChange("5942")
        End Sub
        <CommandMethod("5943", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5943()
            SolLayerChange("5943")
        End Sub
        <CommandMethod("5944", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5944()
            SolLayerChange("5944")
        End Sub
        <CommandMethod("5945", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5945()
            SolLayerChange("5945")
        End Sub
        <CommandMethod("5946", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5946()
            SolLayerChange("5946")
        End Sub
        <CommandMethod("5947", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5947()
            SolLayerChange("5947")
        End Sub
        <CommandMethod("5948", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5948()
            SolLayerChange("5948")
        End Sub
        <CommandMethod("5949", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5949()
            SolLayerChange("5949")
        End Sub
        <CommandMethod("5950", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5950()
            ' 5950 minus 5819 is 131, so this is the hundred-and-thirty-second command, and six
            ' more follow, ending at 5956.
            SolLayerChange("5950")
        End Sub
        <CommandMethod("5951", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5951()
            SolLayerChange("5951")
        End Sub
        <CommandMethod("5952", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5952()
            SolLayerChange("5952")
        End Sub
        <CommandMethod("5953", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5953()
            SolLayerChange("5953")
        End Sub
        <CommandMethod("5954", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5954()
            SolLayerChange("5954")
        End Sub
        ''' <summary>
        ''' Worked example: 5955 is the 137th command, one before the last, and it follows the same
        ''' attribute, method and literal pattern as its neighbours on both sides.
        ''' </summary>
        <CommandMethod("5955", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5955()
            SolLayerChange("5955")
        End Sub
        ''' <summary>
        ''' The range runs from 5819 through 5956, which is 138 commands in all. Each CommandMethod
        ''' attribute registers exactly one name, so adding a number needs a new attribute and a new
        ''' method. The method name must also stay unique in the class, which is why the number is
        ''' part of SolNumberCommand.
        ''' </summary>
        <CommandMethod("5956", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5956()
            ' After this call returns, the command ends. With the pickfirst set available on
            ' entry, all that 5956 does is what SolLayerChange does with the key "5956".
            SolLayerChange("5956")
        End Sub

    End Class
End Namespace
