' Registers 138 AutoCAD commands, named 4991 through 5128 with no gaps. Each one only passes its
' own name, as a four-character string, to SolLayerChange, which is declared elsewhere in the
' partial SolCADNumCommand class. Control enters here only when one of these numbers is issued as
' a command, from the command line, a menu or a script, and it goes straight on into
' SolLayerChange, which does all of the work. Every command carries UsePickSet, so objects the
' user selected before typing the number are still available while the command runs. This file
' keeps no state of its own.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.LicenseManagement
Imports cytalia.Windows.FormWork.Control.FromWorkControlForm


Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' AutoCAD registers the string in CommandMethod as the command, not the method name, so
        ''' typing 4991 reaches this method. The method name only has to be unique within the
        ''' partial class, which is why each one ends in its number. UsePickSet keeps the pickfirst
        ''' set when the command starts; without it, AutoCAD would clear the preselection and
        ''' Editor.SelectImplied would find nothing.
        ''' </summary>
        <CommandMethod("4991", CommandFlags.UsePickSet)> Sub SolNumberCommand4991()
            ' The argument is the same literal as the command name, and within this file it is the
            ' only value that tells one command from another. When a command is added or
            ' renumbered, change both literals together, or the typed number and the value passed
            ' on will disagree.
            SolLayerChange("4991")
        End Sub
        ''' <summary>
        ''' These are instance methods, not Shared ones, so AutoCAD creates an instance of
        ''' SolCADNumCommand for each document the first time one of its instance commands runs
        ''' there. Any instance fields SolLayerChange uses are therefore kept per drawing rather
        ''' than shared across open drawings.
        ''' </summary>
        <CommandMethod("4992", CommandFlags.UsePickSet)> Sub SolNumberCommand4992()
            SolLayerChange("4992")
        End Sub
        ''' <summary>
        ''' No CommandFlags.Session is set, so each command runs in the context of the active
        ''' document. No Transparent flag is set either, so it is modal: it cannot start while
        ''' another command is in progress and has to wait until that command ends.
        ''' </summary>
        <CommandMethod("4993", CommandFlags.UsePickSet)> Sub SolNumberCommand4993()
            SolLayerChange("4993")
        End Sub
        <CommandMethod("4994", CommandFlags.UsePickSet)> Sub SolNumberCommand4994()
            SolLayerChange("4994")
        End Sub
        <CommandMethod("4995", CommandFlags.UsePickSet)> Sub SolNumberCommand4995()
            SolLayerChange("4995")
        End Sub
        <CommandMethod("4996", CommandFlags.UsePickSet)> Sub SolNumberCommand4996()
            SolLayerChange("4996")
        End Sub
        <CommandMethod("4997", CommandFlags.UsePickSet)> Sub SolNumberCommand4997()
            SolLayerChange("4997")
        End Sub
        <CommandMethod("4998", CommandFlags.UsePickSet)> Sub SolNumberCommand4998()
            SolLayerChange("4998")
        End Sub
        ''' <summary>
        ''' 4999 is the last command below 5000, and the next one is 5000, so the numbering carries
        ''' on across the blank lines. Those blank lines are layout only; AutoCAD registers each
        ''' attribute on its own and sees no grouping.
        ''' </summary>
        <CommandMethod("4999", CommandFlags.UsePickSet)> Sub SolNumberCommand4999()
            SolLayerChange("4999")
        End Sub


        ''' <summary>
        ''' For 5000 the value passed is the text "5000", not an integer. Leading zeros or spaces
        ''' added to the literal would give both a different command name and a different argument,
        ''' so keep the four-digit form that the rest of the file uses.
        ''' </summary>
        <CommandMethod("5000", CommandFlags.UsePickSet)> Sub SolNumberCommand5000()
            SolLayerChange("5000")
        End Sub
        <CommandMethod("5001", CommandFlags.UsePickSet)> Sub SolNumberCommand5001()
            SolLayerChange("5001")
        End Sub
        <CommandMethod("5002", CommandFlags.UsePickSet)> Sub SolNumberCommand5002()
            SolLayerChange("5002")
        End Sub
        <CommandMethod("5003", CommandFlags.UsePickSet)> Sub SolNumberCommand5003()
            SolLayerChange("5003")
        End Sub
        <CommandMethod("5004", CommandFlags.UsePickSet)> Sub SolNumberCommand5004()
            SolLayerChange("5004")
        End Sub
        <CommandMethod("5005", CommandFlags.UsePickSet)> Sub SolNumberCommand5005()
            SolLayerChange("5005")
        End Sub
        <CommandMethod("5006", CommandFlags.UsePickSet)> Sub SolNumberCommand5006()
            SolLayerChange("5006")
        End Sub
        <CommandMethod("5007", CommandFlags.UsePickSet)> Sub SolNumberCommand5007()
            SolLayerChange("5007")
        End Sub
        <CommandMethod("5008", CommandFlags.UsePickSet)> Sub SolNumberCommand5008()
            SolLayerChange("5008")
        End Sub
        <CommandMethod("5009", CommandFlags.UsePickSet)> Sub SolNumberCommand5009()
            SolLayerChange("5009")
        End Sub
        ''' <summary>
        ''' 5010 closes the first full group of ten. Every group follows the same pattern of
        ''' attribute, method and single call, so a new block can be copied from any group as long
        ''' as all three numbers in each entry are updated.
        ''' </summary>
        <CommandMethod("5010", CommandFlags.UsePickSet)> Sub SolNumberCommand5010()
            SolLayerChange("5010")
        End Sub


        ''' <summary>
        ''' Only UsePickSet is set, without Redraw. With that combination AutoCAD hands the
        ''' preselection to the command and clears it when the command finishes, so the user's
        ''' highlighted objects are not selected any more once 5011 or any other command here has
        ''' run.
        ''' </summary>
        <CommandMethod("5011", CommandFlags.UsePickSet)> Sub SolNumberCommand5011()
            SolLayerChange("5011")
        End Sub
        <CommandMethod("5012", CommandFlags.UsePickSet)> Sub SolNumberCommand5012()
            SolLayerChange("5012")
        End Sub
        <CommandMethod("5013", CommandFlags.UsePickSet)> Sub SolNumberCommand5013()
            SolLayerChange("5013")
        End Sub
        <CommandMethod("5014", CommandFlags.UsePickSet)> Sub SolNumberCommand5014()
            SolLayerChange("5014")
        End Sub
        <CommandMethod("5015", CommandFlags.UsePickSet)> Sub SolNumberCommand5015()
            SolLayerChange("5015")
        End Sub
        <CommandMethod("5016", CommandFlags.UsePickSet)> Sub SolNumberCommand5016()
            SolLayerChange("5016")
        End Sub
        <CommandMethod("5017", CommandFlags.UsePickSet)> Sub SolNumberCommand5017()
            SolLayerChange("5017")
        End Sub
        <CommandMethod("5018", CommandFlags.UsePickSet)> Sub SolNumberCommand5018()
            SolLayerChange("5018")
        End Sub
        <CommandMethod("5019", CommandFlags.UsePickSet)> Sub SolNumberCommand5019()
            SolLayerChange("5019")
        End Sub
        <CommandMethod("5020", CommandFlags.UsePickSet)> Sub SolNumberCommand5020()
            SolLayerChange("5020")
        End Sub

        ''' <summary>
        ''' The commands from 5021 to 5030 behave exactly like those above. There is no per-range
        ''' logic in this file, so any difference in behaviour between ranges has to come from how
        ''' SolLayerChange treats the string it receives.
        ''' </summary>
        <CommandMethod("5021", CommandFlags.UsePickSet)> Sub SolNumberCommand5021()
            SolLayerChange("5021")
        End Sub
        <CommandMethod("5022", CommandFlags.UsePickSet)> Sub SolNumberCommand5022()
            SolLayerChange("5022")
        End Sub
        <CommandMethod("5023", CommandFlags.UsePickSet)> Sub SolNumberCommand5023()
            SolLayerChange("5023")
        End Sub
        <CommandMethod("5024", CommandFlags.UsePickSet)> Sub SolNumberCommand5024()
            SolLayerChange("5024")
        End Sub
        <CommandMethod("5025", CommandFlags.UsePickSet)> Sub SolNumberCommand5025()
            SolLayerChange("5025")
        End Sub
        <CommandMethod("5026", CommandFlags.UsePickSet)> Sub SolNumberCommand5026()
            SolLayerChange("5026")
        End Sub
        <CommandMethod("5027", CommandFlags.UsePickSet)> Sub SolNumberCommand5027()
            SolLayerChange("5027")
        End Sub
        <CommandMethod("5028", CommandFlags.UsePickSet)> Sub SolNumberCommand5028()
            SolLayerChange("5028")
        End Sub
        <CommandMethod("5029", CommandFlags.UsePickSet)> Sub SolNumberCommand5029()
            SolLayerChange("5029")
        End Sub
        <CommandMethod("5030", CommandFlags.UsePickSet)> Sub SolNumberCommand5030()
            SolLayerChange("5030")
        End Sub

        ''' <summary>
        ''' Because the command name is a bare number, AutoCAD treats an input of 5031 as this
        ''' command only if nothing else loaded has registered the same global name. Keep the
        ''' numbers unique across every partial file of this class and any other loaded command
        ''' assembly.
        ''' </summary>
        <CommandMethod("5031", CommandFlags.UsePickSet)> Sub SolNumberCommand5031()
            SolLayerChange("5031")
        End Sub
        <CommandMethod("5032", CommandFlags.UsePickSet)> Sub SolNumberCommand5032()
            SolLayerChange("5032")
        End Sub
        <CommandMethod("5033", CommandFlags.UsePickSet)> Sub SolNumberCommand5033()
            SolLayerChange("5033")
        End Sub
        <CommandMethod("5034", CommandFlags.UsePickSet)> Sub SolNumberCommand5034()
            SolLayerChange("5034")
        End Sub
        <CommandMethod("5035", CommandFlags.UsePickSet)> Sub SolNumberCommand5035()
            SolLayerChange("5035")
        End Sub
        <CommandMethod("5036", CommandFlags.UsePickSet)> Sub SolNumberCommand5036()
            SolLayerChange("5036")
        End Sub
        <CommandMethod("5037", CommandFlags.UsePickSet)> Sub SolNumberCommand5037()
            SolLayerChange("5037")
        End Sub
        <CommandMethod("5038", CommandFlags.UsePickSet)> Sub SolNumberCommand5038()
            SolLayerChange("5038")
        End Sub
        <CommandMethod("5039", CommandFlags.UsePickSet)> Sub SolNumberCommand5039()
            SolLayerChange("5039")
        End Sub
        <CommandMethod("5040", CommandFlags.UsePickSet)> Sub SolNumberCommand5040()
            SolLayerChange("5040")
        End Sub

        ''' <summary>
        ''' Each method takes no parameters and returns nothing, which matches the signature
        ''' CommandMethod handlers need. Any extra input, such as prompts or selections beyond the
        ''' pickfirst set, has to be gathered inside SolLayerChange.
        ''' </summary>
        <CommandMethod("5041", CommandFlags.UsePickSet)> Sub SolNumberCommand5041()
            SolLayerChange("5041")
        End Sub
        <CommandMethod("5042", CommandFlags.UsePickSet)> Sub SolNumberCommand5042()
            SolLayerChange("5042")
        End Sub
        <CommandMethod("5043", CommandFlags.UsePickSet)> Sub SolNumberCommand5043()
            SolLayerChange("5043")
        End Sub
        <CommandMethod("5044", CommandFlags.UsePickSet)> Sub SolNumberCommand5044()
            SolLayerChange("5044")
        End Sub
        <CommandMethod("5045", CommandFlags.UsePickSet)> Sub SolNumberCommand5045()
            SolLayerChange("5045")
        End Sub
        <CommandMethod("5046", CommandFlags.UsePickSet)> Sub SolNumberCommand5046()
            SolLayerChange("5046")
        End Sub
        <CommandMethod("5047", CommandFlags.UsePickSet)> Sub SolNumberCommand5047()
            SolLayerChange("5047")
        End Sub
        <CommandMethod("5048", CommandFlags.UsePickSet)> Sub SolNumberCommand5048()
            SolLayerChange("5048")
        End Sub
        <CommandMethod("5049", CommandFlags.UsePickSet)> Sub SolNumberCommand5049()
            SolLayerChange("5049")
        End Sub
        <CommandMethod("5050", CommandFlags.UsePickSet)> Sub SolNumberCommand5050()
            SolLayerChange("5050")
        End Sub


        ''' <summary>
        ''' The sequence continues at 5051 with the same flags. Changing the flags on one method
        ''' affects only that command, so a flag change meant for the whole range has to be repeated
        ''' on all 138 attributes.
        ''' </summary>
        <CommandMethod("5051", CommandFlags.UsePickSet)> Sub SolNumberCommand5051()
            SolLayerChange("5051")
        End Sub
        <CommandMethod("5052", CommandFlags.UsePickSet)> Sub SolNumberCommand5052()
            SolLayerChange("5052")
        End Sub
        <CommandMethod("5053", CommandFlags.UsePickSet)> Sub SolNumberCommand5053()
            SolLayerChange("5053")
        End Sub
        <CommandMethod("5054", CommandFlags.UsePickSet)> Sub SolNumberCommand5054()
            SolLayerChange("5054")
        End Sub
        <CommandMethod("5055", CommandFlags.UsePickSet)> Sub SolNumberCommand5055()
            SolLayerChange("5055")
        End Sub
        <CommandMethod("5056", CommandFlags.UsePickSet)> Sub SolNumberCommand5056()
            SolLayerChange("5056")
        End Sub
        <CommandMethod("5057", CommandFlags.UsePickSet)> Sub SolNumberCommand5057()
            SolLayerChange("5057")
        End Sub
        <CommandMethod("5058", CommandFlags.UsePickSet)> Sub SolNumberCommand5058()
            SolLayerChange("5058")
        End Sub
        <CommandMethod("5059", CommandFlags.UsePickSet)> Sub SolNumberCommand5059()
            SolLayerChange("5059")
        End Sub
        <CommandMethod("5060", CommandFlags.UsePickSet)> Sub SolNumberCommand5060()
            SolLayerChange("5060")
        End Sub


        ''' <summary>
        ''' 5061 through 5070 pass their literals unchanged. Worked example: typing 5065 runs
        ''' SolNumberCommand5065, which calls SolLayerChange("5065") once and then returns as soon
        ''' as that call completes.
        ''' </summary>
        <CommandMethod("5061", CommandFlags.UsePickSet)> Sub SolNumberCommand5061()
            SolLayerChange("5061")
        End Sub
        <CommandMethod("5062", CommandFlags.UsePickSet)> Sub SolNumberCommand5062()
            SolLayerChange("5062")
        End Sub
        <CommandMethod("5063", CommandFlags.UsePickSet)> Sub SolNumberCommand5063()
            SolLayerChange("5063")
        End Sub
        <CommandMethod("5064", CommandFlags.UsePickSet)> Sub SolNumberCommand5064()
            SolLayerChange("5064")
        End Sub
        <CommandMethod("5065", CommandFlags.UsePickSet)> Sub SolNumberCommand5065()
            SolLayerChange("5065")
        End Sub
        <CommandMethod("5066", CommandFlags.UsePickSet)> Sub SolNumberCommand5066()
            SolLayerChange("5066")
        End Sub
        <CommandMethod("5067", CommandFlags.UsePickSet)> Sub SolNumberCommand5067()
            SolLayerChange("5067")
        End Sub
        <CommandMethod("5068", CommandFlags.UsePickSet)> Sub SolNumberCommand5068()
            SolLayerChange("5068")
        End Sub
        <CommandMethod("5069", CommandFlags.UsePickSet)> Sub SolNumberCommand5069()
            SolLayerChange("5069")
        End Sub
        <CommandMethod("5070", CommandFlags.UsePickSet)> Sub SolNumberCommand5070()
            SolLayerChange("5070")
        End Sub

        ''' <summary>
        ''' An exception thrown by SolLayerChange is not caught here. It passes straight through
        ''' this wrapper to AutoCAD's command dispatcher, so any error handling has to live in the
        ''' called method.
        ''' </summary>
        <CommandMethod("5071", CommandFlags.UsePickSet)> Sub SolNumberCommand5071()
            SolLayerChange("5071")
        End Sub
        <CommandMethod("5072", CommandFlags.UsePickSet)> Sub SolNumberCommand5072()
            SolLayerChange("5072")
        End Sub
        <CommandMethod("5073", CommandFlags.UsePickSet)> Sub SolNumberCommand5073()
            SolLayerChange("5073")
        End Sub
        <CommandMethod("5074", CommandFlags.UsePickSet)> Sub SolNumberCommand5074()
            SolLayerChange("5074")
        End Sub
        <CommandMethod("5075", CommandFlags.UsePickSet)> Sub SolNumberCommand5075()
            SolLayerChange("5075")
        End Sub
        <CommandMethod("5076", CommandFlags.UsePickSet)> Sub SolNumberCommand5076()
            SolLayerChange("5076")
        End Sub
        <CommandMethod("5077", CommandFlags.UsePickSet)> Sub SolNumberCommand5077()
            SolLayerChange("5077")
        End Sub
        <CommandMethod("5078", CommandFlags.UsePickSet)> Sub SolNumberCommand5078()
            SolLayerChange("5078")
        End Sub
        <CommandMethod("5079", CommandFlags.UsePickSet)> Sub SolNumberCommand5079()
            SolLayerChange("5079")
        End Sub
        <CommandMethod("5080", CommandFlags.UsePickSet)> Sub SolNumberCommand5080()
            SolLayerChange("5080")
        End Sub


        ''' <summary>
        ''' The commands from 5081 to 5090 add nothing beyond the shared call. The string is built
        ''' from a constant, not computed, so there is no arithmetic here that could drift from the
        ''' command name.
        ''' </summary>
        <CommandMethod("5081", CommandFlags.UsePickSet)> Sub SolNumberCommand5081()
            SolLayerChange("5081")
        End Sub
        <CommandMethod("5082", CommandFlags.UsePickSet)> Sub SolNumberCommand5082()
            SolLayerChange("5082")
        End Sub
        <CommandMethod("5083", CommandFlags.UsePickSet)> Sub SolNumberCommand5083()
            SolLayerChange("5083")
        End Sub
        <CommandMethod("5084", CommandFlags.UsePickSet)> Sub SolNumberCommand5084()
            SolLayerChange("5084")
        End Sub
        <CommandMethod("5085", CommandFlags.UsePickSet)> Sub SolNumberCommand5085()
            SolLayerChange("5085")
        End Sub
        <CommandMethod("5086", CommandFlags.UsePickSet)> Sub SolNumberCommand5086()
            SolLayerChange("5086")
        End Sub
        <CommandMethod("5087", CommandFlags.UsePickSet)> Sub SolNumberCommand5087()
            SolLayerChange("5087")
        End Sub
        <CommandMethod("5088", CommandFlags.UsePickSet)> Sub SolNumberCommand5088()
            SolLayerChange("5088")
        End Sub
        <CommandMethod("5089", CommandFlags.UsePickSet)> Sub SolNumberCommand5089()
            SolLayerChange("5089")
        End Sub
        <CommandMethod("5090", CommandFlags.UsePickSet)> Sub SolNumberCommand5090()
            SolLayerChange("5090")
        End Sub


        ''' <summary>
        ''' 5091 through 5099 lead up to 5100, where the leading digits change. Nothing here depends
        ''' on that, since each literal is written out in full rather than derived from a counter.
        ''' </summary>
        <CommandMethod("5091", CommandFlags.UsePickSet)> Sub SolNumberCommand5091()
            SolLayerChange("5091")
        End Sub
        <CommandMethod("5092", CommandFlags.UsePickSet)> Sub SolNumberCommand5092()
            SolLayerChange("5092")
        End Sub
        <CommandMethod("5093", CommandFlags.UsePickSet)> Sub SolNumberCommand5093()
            SolLayerChange("5093")
        End Sub
        <CommandMethod("5094", CommandFlags.UsePickSet)> Sub SolNumberCommand5094()
            SolLayerChange("5094")
        End Sub
        <CommandMethod("5095", CommandFlags.UsePickSet)> Sub SolNumberCommand5095()
            SolLayerChange("5095")
        End Sub
        <CommandMethod("5096", CommandFlags.UsePickSet)> Sub SolNumberCommand5096()
            SolLayerChange("5096")
        End Sub
        <CommandMethod("5097", CommandFlags.UsePickSet)> Sub SolNumberCommand5097()
            SolLayerChange("5097")
        End Sub
        <CommandMethod("5098", CommandFlags.UsePickSet)> Sub SolNumberCommand5098()
            SolLayerChange("5098")
        End Sub
        <CommandMethod("5099", CommandFlags.UsePickSet)> Sub SolNumberCommand5099()
            SolLayerChange("5099")
        End Sub
        ''' <summary>
        ''' For 5100 the argument is "5100", still four characters long. Every name in this file has
        ''' exactly four digits, from 4991 to 5128.
        ''' </summary>
        <CommandMethod("5100", CommandFlags.UsePickSet)> Sub SolNumberCommand5100()
            SolLayerChange("5100")
        End Sub


        ''' <summary>
        ''' 5101 starts another group of ten. As with every group, the command runs under UsePickSet
        ''' in the active document and forwards its own name.
        ''' </summary>
        <CommandMethod("5101", CommandFlags.UsePickSet)> Sub SolNumberCommand5101()
            SolLayerChange("5101")
        End Sub
        <CommandMethod("5102", CommandFlags.UsePickSet)> Sub SolNumberCommand5102()
            SolLayerChange("5102")
        End Sub
        <CommandMethod("5103", CommandFlags.UsePickSet)> Sub SolNumberCommand5103()
            SolLayerChange("5103")
        End Sub
        <CommandMethod("5104", CommandFlags.UsePickSet)> Sub SolNumberCommand5104()
            SolLayerChange("5104")
        End Sub
        <CommandMethod("5105", CommandFlags.UsePickSet)> Sub SolNumberCommand5105()
            SolLayerChange("5105")
        End Sub
        <CommandMethod("5106", CommandFlags.UsePickSet)> Sub SolNumberCommand5106()
            SolLayerChange("5106")
        End Sub
        <CommandMethod("5107", CommandFlags.UsePickSet)> Sub SolNumberCommand5107()
            SolLayerChange("5107")
        End Sub
        <CommandMethod("5108", CommandFlags.UsePickSet)> Sub SolNumberCommand5108()
            SolLayerChange("5108")
        End Sub
        <CommandMethod("5109", CommandFlags.UsePickSet)> Sub SolNumberCommand5109()
            SolLayerChange("5109")
        End Sub
        <CommandMethod("5110", CommandFlags.UsePickSet)> Sub SolNumberCommand5110()
            SolLayerChange("5110")
        End Sub

        ''' <summary>
        ''' 5111 through 5120 keep the same one-call body. Adding work to one of these methods would
        ''' make that command behave differently from its neighbours, while the shared behaviour
        ''' belongs in SolLayerChange.
        ''' </summary>
        <CommandMethod("5111", CommandFlags.UsePickSet)> Sub SolNumberCommand5111()
            SolLayerChange("5111")
        End Sub
        <CommandMethod("5112", CommandFlags.UsePickSet)> Sub SolNumberCommand5112()
            SolLayerChange("5112")
        End Sub
        <CommandMethod("5113", CommandFlags.UsePickSet)> Sub SolNumberCommand5113()
            SolLayerChange("5113")
        End Sub
        <CommandMethod("5114", CommandFlags.UsePickSet)> Sub SolNumberCommand5114()
            SolLayerChange("5114")
        End Sub
        <CommandMethod("5115", CommandFlags.UsePickSet)> Sub SolNumberCommand5115()
            SolLayerChange("5115")
        End Sub
        <CommandMethod("5116", CommandFlags.UsePickSet)> Sub SolNumberCommand5116()
            SolLayerChange("5116")
        End Sub
        <CommandMethod("5117", CommandFlags.UsePickSet)> Sub SolNumberCommand5117()
            SolLayerChange("5117")
        End Sub
        <CommandMethod("5118", CommandFlags.UsePickSet)> Sub SolNumberCommand5118()
            SolLayerChange("5118")
        End Sub
        <CommandMethod("5119", CommandFlags.UsePickSet)> Sub SolNumberCommand5119()
            SolLayerChange("5119")
        End Sub
        <CommandMethod("5120", CommandFlags.UsePickSet)> Sub SolNumberCommand5120()
            SolLayerChange("5120")
        End Sub

        ''' <summary>
        ''' The last group runs from 5121 to 5128 and has eight commands rather than ten, so the
        ''' file ends at 5128.
        ''' </summary>
        <CommandMethod("5121", CommandFlags.UsePickSet)> Sub SolNumberCommand5121()
            SolLayerChange("5121")
        End Sub
        <CommandMethod("5122", CommandFlags.UsePickSet)> Sub SolNumberCommand5122()
            SolLayerChange("5122")
        End Sub
        <CommandMethod("5123", CommandFlags.UsePickSet)> Sub SolNumberCommand5123()
            SolLayerChange("5123")
        End Sub
        <CommandMethod("5124", CommandFlags.UsePickSet)> Sub SolNumberCommand5124()
            SolLayerChange("5124")
        End Sub
        <CommandMethod("5125", CommandFlags.UsePickSet)> Sub SolNumberCommand5125()
            SolLayerChange("5125")
        End Sub
        <CommandMethod("5126", CommandFlags.UsePickSet)> Sub SolNumberCommand5126()
            SolLayerChange("5126")
        End Sub
        <CommandMethod("5127", CommandFlags.UsePickSet)> Sub SolNumberCommand5127()
            SolLayerChange("5127")
        End Sub
        ''' <summary>
        ''' 5128 is the highest command registered in this file. A command numbered 5129 or above
        ''' would need its own attribute, method and literal, added in this file or in another part
        ''' of the partial class.
        ''' </summary>
        <CommandMethod("5128", CommandFlags.UsePickSet)> Sub SolNumberCommand5128()
            SolLayerChange("5128")
        End Sub
    End Class
End Namespace
