Imports Microsoft.Win32

Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.PlottingServices
Imports Autodesk.AutoCAD.GraphicsInterface

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Commands 4853 through 4990 form one contiguous block of 138 commands, one method per code.
    ''' Each is registered under its bare number, so the user types the code itself at the command
    ''' line. UsePickSet keeps the objects the user selected before starting the command available
    ''' to it. Without that flag AutoCAD clears the prior selection when the command starts, and
    ''' only objects picked afterwards would reach the layer change.
    ''' </summary>
    <CommandMethod("4853", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4853()
        ' The code goes over as a String, not a number, so it must match the attribute's command
        ' name character for character. The attribute name, the digits in the method name and this
        ' argument carry the same code in every block. If a copied block changes only one of them,
        ' the command applies a different layer than its name says, or a second method claims a
        ' command name that is already registered.
        Call SolLayerChange("4853")
    End Sub

    ''' <summary>
    ''' Every block below follows the same three-part pattern as the first. When adding or removing
    ''' a code, keep attribute, method name and argument in step, and keep each command name unique
    ''' within the assembly.
    ''' </summary>
    <CommandMethod("4854", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4854()
        ' The call is the method's only statement, so nothing runs before or after the shared
        ' routine. Any prompting, selection handling, drawing change or error message the user
        ' sees for code 4854 comes from SolLayerChange. An exception raised there is not caught at
        ' this level.
        Call SolLayerChange("4854")
    End Sub

    ''' <summary>
    ''' Worked trace: typing 4855 and pressing Enter makes AutoCAD look up the registered name
    ''' "4855". It then runs SolNumberCommand4855, which hands the text "4855" to SolLayerChange.
    ''' The method name itself plays no part in that lookup; only the attribute's string does.
    ''' </summary>
    <CommandMethod("4855", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4855()
        Call SolLayerChange("4855")
    End Sub

    <CommandMethod("4856", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4856()
        Call SolLayerChange("4856")
    End Sub

    <CommandMethod("4857", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4857()
        Call SolLayerChange("4857")
    End Sub

    <CommandMethod("4858", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4858()
        Call SolLayerChange("4858")
    End Sub

    <CommandMethod("4859", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4859()
        Call SolLayerChange("4859")
    End Sub

    <CommandMethod("4860", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4860()
        ' Without CommandFlags.Transparent a command is modal. So 4860 cannot be started in the
        ' middle of another command, for example by typing it with an apostrophe prefix; it only
        ' runs from an idle command prompt.
        Call SolLayerChange("4860")
    End Sub

    <CommandMethod("4861", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4861()
        Call SolLayerChange("4861")
    End Sub

    <CommandMethod("4862", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4862()
        Call SolLayerChange("4862")
    End Sub

    <CommandMethod("4863", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4863()
        Call SolLayerChange("4863")
    End Sub

    <CommandMethod("4864", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4864()
        Call SolLayerChange("4864")
    End Sub

    ''' <summary>
    ''' AutoCAD finds command methods by reflecting over the loaded assembly for this attribute. A
    ''' method must be Public and carry the attribute to become a command. Removing the attribute
    ''' leaves an ordinary method that nothing reaches from the command line.
    ''' </summary>
    <CommandMethod("4865", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4865()
        Call SolLayerChange("4865")
    End Sub

    <CommandMethod("4866", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4866()
        Call SolLayerChange("4866")
    End Sub

    <CommandMethod("4867", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4867()
        Call SolLayerChange("4867")
    End Sub

    <CommandMethod("4868", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4868()
        Call SolLayerChange("4868")
    End Sub

    <CommandMethod("4869", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4869()
        Call SolLayerChange("4869")
    End Sub

    <CommandMethod("4870", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4870()
        Call SolLayerChange("4870")
    End Sub

    <CommandMethod("4871", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4871()
        Call SolLayerChange("4871")
    End Sub

    <CommandMethod("4872", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4872()
        Call SolLayerChange("4872")
    End Sub

    <CommandMethod("4873", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4873()
        Call SolLayerChange("4873")
    End Sub

    <CommandMethod("4874", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4874()
        Call SolLayerChange("4874")
    End Sub

    ''' <summary>
    ''' The Sub returns nothing. Its only effect is whatever SolLayerChange does with "4875", so a
    ''' test of this command has to inspect the drawing or the editor output rather than a return
    ''' value.
    ''' </summary>
    <CommandMethod("4875", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4875()
        Call SolLayerChange("4875")
    End Sub

    <CommandMethod("4876", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4876()
        Call SolLayerChange("4876")
    End Sub

    <CommandMethod("4877", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4877()
        Call SolLayerChange("4877")
    End Sub

    <CommandMethod("4878", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4878()
        Call SolLayerChange("4878")
    End Sub

    <CommandMethod("4879", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4879()
        Call SolLayerChange("4879")
    End Sub

    <CommandMethod("4880", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4880()
        Call SolLayerChange("4880")
    End Sub

    <CommandMethod("4881", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4881()
        Call SolLayerChange("4881")
    End Sub

    <CommandMethod("4882", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4882()
        Call SolLayerChange("4882")
    End Sub

    <CommandMethod("4883", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4883()
        Call SolLayerChange("4883")
    End Sub

    <CommandMethod("4884", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4884()
        Call SolLayerChange("4884")
    End Sub

    <CommandMethod("4885", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4885()
        ' These are instance methods, not Shared ones. For an instance command method, AutoCAD
        ' creates an object of the class for each document in which such a command first runs. Any
        ' instance state SolLayerChange keeps is therefore separate per open drawing.
        Call SolLayerChange("4885")
    End Sub

    <CommandMethod("4886", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4886()
        Call SolLayerChange("4886")
    End Sub

    <CommandMethod("4887", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4887()
        Call SolLayerChange("4887")
    End Sub

    <CommandMethod("4888", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4888()
        Call SolLayerChange("4888")
    End Sub

    <CommandMethod("4889", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4889()
        Call SolLayerChange("4889")
    End Sub

    <CommandMethod("4890", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4890()
        Call SolLayerChange("4890")
    End Sub

    <CommandMethod("4891", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4891()
        Call SolLayerChange("4891")
    End Sub

    <CommandMethod("4892", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4892()
        Call SolLayerChange("4892")
    End Sub

    <CommandMethod("4893", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4893()
        Call SolLayerChange("4893")
    End Sub

    <CommandMethod("4894", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4894()
        Call SolLayerChange("4894")
    End Sub

    <CommandMethod("4895", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4895()
        Call SolLayerChange("4895")
    End Sub

    <CommandMethod("4896", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4896()
        Call SolLayerChange("4896")
    End Sub

    <CommandMethod("4897", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4897()
        Call SolLayerChange("4897")
    End Sub

    <CommandMethod("4898", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4898()
        Call SolLayerChange("4898")
    End Sub

    <CommandMethod("4899", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4899()
        Call SolLayerChange("4899")
    End Sub

    ''' <summary>
    ''' The string in the attribute is the command's global name. Typing it with an underscore
    ''' prefix, as _4900, reaches the same command, because that prefix selects the global name.
    ''' </summary>
    <CommandMethod("4900", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4900()
        Call SolLayerChange("4900")
    End Sub

    <CommandMethod("4901", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4901()
        Call SolLayerChange("4901")
    End Sub

    <CommandMethod("4902", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4902()
        Call SolLayerChange("4902")
    End Sub

    <CommandMethod("4903", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4903()
        Call SolLayerChange("4903")
    End Sub

    <CommandMethod("4904", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4904()
        Call SolLayerChange("4904")
    End Sub

    <CommandMethod("4905", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4905()
        Call SolLayerChange("4905")
    End Sub

    <CommandMethod("4906", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4906()
        Call SolLayerChange("4906")
    End Sub

    <CommandMethod("4907", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4907()
        Call SolLayerChange("4907")
    End Sub

    <CommandMethod("4908", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4908()
        Call SolLayerChange("4908")
    End Sub

    <CommandMethod("4909", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4909()
        Call SolLayerChange("4909")
    End Sub

    <CommandMethod("4910", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4910()
        Call SolLayerChange("4910")
    End Sub

    <CommandMethod("4911", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4911()
        Call SolLayerChange("4911")
    End Sub

    <CommandMethod("4912", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4912()
        Call SolLayerChange("4912")
    End Sub

    <CommandMethod("4913", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4913()
        Call SolLayerChange("4913")
    End Sub

    <CommandMethod("4914", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4914()
        Call SolLayerChange("4914")
    End Sub

    ''' <summary>
    ''' The class is Partial, so every method name here shares one namespace with the other parts of
    ''' SolCADNumCommand. A repeated method name fails at compile time. A repeated command name
    ''' compiles cleanly and only shows up when AutoCAD registers the commands.
    ''' </summary>
    <CommandMethod("4915", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4915()
        Call SolLayerChange("4915")
    End Sub

    <CommandMethod("4916", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4916()
        Call SolLayerChange("4916")
    End Sub

    <CommandMethod("4917", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4917()
        Call SolLayerChange("4917")
    End Sub

    <CommandMethod("4918", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4918()
        Call SolLayerChange("4918")
    End Sub

    <CommandMethod("4919", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4919()
        Call SolLayerChange("4919")
    End Sub

    <CommandMethod("4920", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4920()
        Call SolLayerChange("4920")
    End Sub

    <CommandMethod("4921", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4921()
        Call SolLayerChange("4921")
    End Sub

    <CommandMethod("4922", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4922()
        Call SolLayerChange("4922")
    End Sub

    <CommandMethod("4923", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4923()
        Call SolLayerChange("4923")
    End Sub

    <CommandMethod("4924", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4924()
        Call SolLayerChange("4924")
    End Sub

    <CommandMethod("4925", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4925()
        Call SolLayerChange("4925")
    End Sub

    <CommandMethod("4926", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4926()
        Call SolLayerChange("4926")
    End Sub

    <CommandMethod("4927", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4927()
        Call SolLayerChange("4927")
    End Sub

    <CommandMethod("4928", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4928()
        Call SolLayerChange("4928")
    End Sub

    <CommandMethod("4929", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4929()
        Call SolLayerChange("4929")
    End Sub

    ''' <summary>
    ''' If the user has selected nothing before typing 4930, UsePickSet has no selection to carry
    ''' over. Any objects SolLayerChange works on must then come from a selection it makes after the
    ''' command starts.
    ''' </summary>
    <CommandMethod("4930", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4930()
        Call SolLayerChange("4930")
    End Sub

    <CommandMethod("4931", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4931()
        Call SolLayerChange("4931")
    End Sub

    <CommandMethod("4932", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4932()
        Call SolLayerChange("4932")
    End Sub

    <CommandMethod("4933", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4933()
        Call SolLayerChange("4933")
    End Sub

    <CommandMethod("4934", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4934()
        Call SolLayerChange("4934")
    End Sub

    <CommandMethod("4935", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4935()
        Call SolLayerChange("4935")
    End Sub

    <CommandMethod("4936", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4936()
        Call SolLayerChange("4936")
    End Sub

    <CommandMethod("4937", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4937()
        Call SolLayerChange("4937")
    End Sub

    <CommandMethod("4938", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4938()
        Call SolLayerChange("4938")
    End Sub

    <CommandMethod("4939", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4939()
        Call SolLayerChange("4939")
    End Sub

    <CommandMethod("4940", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4940()
        Call SolLayerChange("4940")
    End Sub

    <CommandMethod("4941", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4941()
        Call SolLayerChange("4941")
    End Sub

    <CommandMethod("4942", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4942()
        Call SolLayerChange("4942")
    End Sub

    <CommandMethod("4943", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4943()
        Call SolLayerChange("4943")
    End Sub

    <CommandMethod("4944", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4944()
        Call SolLayerChange("4944")
    End Sub

    ''' <summary>
    ''' The argument is a literal, not derived from the method name at run time. Renaming
    ''' SolNumberCommand4945 alone changes nothing the user sees, while editing "4945" here alone
    ''' changes which code the routine receives.
    ''' </summary>
    <CommandMethod("4945", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4945()
        Call SolLayerChange("4945")
    End Sub

    <CommandMethod("4946", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4946()
        Call SolLayerChange("4946")
    End Sub

    <CommandMethod("4947", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4947()
        Call SolLayerChange("4947")
    End Sub

    <CommandMethod("4948", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4948()
        Call SolLayerChange("4948")
    End Sub

    <CommandMethod("4949", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4949()
        Call SolLayerChange("4949")
    End Sub

    <CommandMethod("4950", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4950()
        Call SolLayerChange("4950")
    End Sub

    <CommandMethod("4951", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4951()
        Call SolLayerChange("4951")
    End Sub

    <CommandMethod("4952", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4952()
        Call SolLayerChange("4952")
    End Sub

    <CommandMethod("4953", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4953()
        Call SolLayerChange("4953")
    End Sub

    <CommandMethod("4954", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4954()
        Call SolLayerChange("4954")
    End Sub

    <CommandMethod("4955", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4955()
        Call SolLayerChange("4955")
    End Sub

    <CommandMethod("4956", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4956()
        Call SolLayerChange("4956")
    End Sub

    <CommandMethod("4957", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4957()
        Call SolLayerChange("4957")
    End Sub

    <CommandMethod("4958", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4958()
        Call SolLayerChange("4958")
    End Sub

    <CommandMethod("4959", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4959()
        Call SolLayerChange("4959")
    End Sub

    ''' <summary>
    ''' Each method is self-contained and none calls another. Their order in the class does not
    ''' affect registration, so a block can be moved without changing behaviour as long as its three
    ''' parts stay together.
    ''' </summary>
    <CommandMethod("4960", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4960()
        Call SolLayerChange("4960")
    End Sub

    <CommandMethod("4961", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4961()
        Call SolLayerChange("4961")
    End Sub

    <CommandMethod("4962", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4962()
        Call SolLayerChange("4962")
    End Sub

    <CommandMethod("4963", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4963()
        Call SolLayerChange("4963")
    End Sub

    <CommandMethod("4964", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4964()
        Call SolLayerChange("4964")
    End Sub

    <CommandMethod("4965", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4965()
        Call SolLayerChange("4965")
    End Sub

    <CommandMethod("4966", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4966()
        Call SolLayerChange("4966")
    End Sub

    <CommandMethod("4967", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4967()
        Call SolLayerChange("4967")
    End Sub

    <CommandMethod("4968", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4968()
        Call SolLayerChange("4968")
    End Sub

    <CommandMethod("4969", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4969()
        Call SolLayerChange("4969")
    End Sub

    <CommandMethod("4970", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4970()
        Call SolLayerChange("4970")
    End Sub

    <CommandMethod("4971", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4971()
        Call SolLayerChange("4971")
    End Sub

    <CommandMethod("4972", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4972()
        Call SolLayerChange("4972")
    End Sub

    <CommandMethod("4973", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4973()
        Call SolLayerChange("4973")
    End Sub

    <CommandMethod("4974", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4974()
        Call SolLayerChange("4974")
    End Sub

    ''' <summary>
    ''' Every code in the block is four digits. The string "4975" reaches the routine exactly as
    ''' written, with no padding, trimming or numeric conversion happening at this level.
    ''' </summary>
    <CommandMethod("4975", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4975()
        Call SolLayerChange("4975")
    End Sub

    <CommandMethod("4976", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4976()
        Call SolLayerChange("4976")
    End Sub

    <CommandMethod("4977", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4977()
        Call SolLayerChange("4977")
    End Sub

    <CommandMethod("4978", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4978()
        Call SolLayerChange("4978")
    End Sub

    <CommandMethod("4979", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4979()
        Call SolLayerChange("4979")
    End Sub

    <CommandMethod("4980", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4980()
        Call SolLayerChange("4980")
    End Sub

    <CommandMethod("4981", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4981()
        Call SolLayerChange("4981")
    End Sub

    <CommandMethod("4982", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4982()
        Call SolLayerChange("4982")
    End Sub

    <CommandMethod("4983", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4983()
        Call SolLayerChange("4983")
    End Sub

    <CommandMethod("4984", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4984()
        Call SolLayerChange("4984")
    End Sub

    <CommandMethod("4985", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4985()
        Call SolLayerChange("4985")
    End Sub

    <CommandMethod("4986", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4986()
        Call SolLayerChange("4986")
    End Sub

    <CommandMethod("4987", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4987()
        Call SolLayerChange("4987")
    End Sub

    <CommandMethod("4988", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4988()
        Call SolLayerChange("4988")
    End Sub

    ''' <summary>
    ''' Only one document's command runs at a time through this entry point. The active document
    ''' when 4989 is typed is the one whose pickfirst selection UsePickSet preserves.
    ''' </summary>
    <CommandMethod("4989", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4989()
        Call SolLayerChange("4989")
    End Sub

    ''' <summary>
    ''' Last code in the block. A code past 4990 needs its own method with its own attribute and
    ''' argument. The shared routine only receives the codes that have a registered command here.
    ''' </summary>
    <CommandMethod("4990", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand4990()
        ' Adding 4991 means a new method after this one, with attribute, name digits and argument
        ' all set to 4991. Otherwise typing 4991 at the prompt reports an unknown command rather
        ' than reaching SolLayerChange.
        Call SolLayerChange("4990")
    End Sub

End Class
End Namespace
