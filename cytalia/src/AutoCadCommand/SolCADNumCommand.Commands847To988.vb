Imports System.Drawing
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.TextFormatting

Imports cadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Exception = System.Exception
Imports System.Windows.Forms
Imports AcadDB = Autodesk.AutoCAD.DatabaseServices
Imports AcadRT = Autodesk.AutoCAD.Runtime
Imports AcadAP = Autodesk.AutoCAD.ApplicationServices.Application
Imports AcadED = Autodesk.AutoCAD.EditorInput
Imports AcadGE = Autodesk.AutoCAD.Geometry


Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

#Region "Custom ACAD Commands: Layering"
        ''' <summary>
        ''' AutoCAD finds this command by the name in the attribute, not by the method name, so the
        ''' drafter types 847 at the prompt. The method name only has to be unique within this
        ''' class. UsePickSet keeps objects the user selected before typing the number available
        ''' through Editor.SelectImplied. Without this flag AutoCAD clears that selection when the
        ''' command starts, so a selection made first would be lost. These are instance methods, so
        ''' AutoCAD creates a SolCADNumCommand instance for each document to run them, and any
        ''' instance field of this class is kept per drawing.
        ''' </summary>
        <CommandMethod("847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand847()
            ' The argument is the layer number as text and must equal the name in the attribute
            ' above. The two are typed separately, so a copied block that updates only one of them
            ' runs the wrong layer under the right command name. For example, a block registered
            ' as "848" that still passes "847" switches to layer 847 when 848 is typed.
            Call SolLayerChange("847")
        End Sub

        ''' <summary>
        ''' Every block from here on follows the same pattern, one per number from 847 through 988
        ''' with no gaps, which makes 142 commands (988 - 847 + 1). Adding a number means adding a
        ''' block with its own attribute name, a new method name and the same number as the
        ''' argument.
        ''' </summary>
        <CommandMethod("848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand848()
            ' The Call keyword is optional in Visual Basic and does not change what runs. If
            ' SolLayerChange is a Function, its return value is simply discarded here.
            Call SolLayerChange("848")
        End Sub

        ''' <summary>
        ''' This overload takes only a name and flags, so no command group is given. The same text
        ''' "849" serves as both the global and the local command name.
        ''' </summary>
        <CommandMethod("849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand849()
            ' No handler in this region has a Try block. An exception raised inside SolLayerChange
            ' passes straight out of this method to AutoCAD, which reports it as a failure of the
            ' command.
            Call SolLayerChange("849")
        End Sub

        ''' <summary>
        ''' CommandFlags.Session is not set, so the command runs in the document context. AutoCAD
        ''' locks the active document for the length of the command, so code called from here can
        ''' change that drawing's database without taking a lock of its own.
        ''' </summary>
        <CommandMethod("850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand850()
            ' 850 - 847 + 1 = 4, so this is the fourth command of the range. Like every argument
            ' here it is a fixed three-digit literal, so this region never passes padded, signed
            ' or empty text to SolLayerChange.
            Call SolLayerChange("850")
        End Sub

        ''' <summary>
        ''' CommandFlags.Transparent is not set, so this command cannot be started with an
        ''' apostrophe while another command is waiting for input. The drafter must finish or cancel
        ''' that command before typing 851.
        ''' </summary>
        <CommandMethod("851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand851()
            Call SolLayerChange("851")
        End Sub

        ''' <summary>
        ''' CommandFlags.Modal has the value zero, so passing UsePickSet alone means the same as
        ''' Modal Or UsePickSet. The command is modal and also receives the pickfirst set.
        ''' </summary>
        <CommandMethod("852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand852()
            Call SolLayerChange("852")
        End Sub

        ''' <summary>
        ''' AutoCAD calls these methods with no arguments, so each must stay a parameterless Public
        ''' Sub to be usable as a command. Adding a parameter or lowering the access level breaks
        ''' the link between the typed number and the method.
        ''' </summary>
        <CommandMethod("853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand853()
            Call SolLayerChange("853")
        End Sub

        ''' <summary>
        ''' All parts of the partial class compile into one SolCADNumCommand class. A method name
        ''' reused in another part with the same empty parameter list fails to compile, but a
        ''' repeated attribute name or argument string compiles without any warning.
        ''' </summary>
        <CommandMethod("854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand854()
            Call SolLayerChange("854")
        End Sub

        ''' <summary>
        ''' AutoCAD finds the commands by reading these attributes from the loaded assembly, so the
        ''' order of the blocks in the file has no effect on behaviour. Keeping them in ascending
        ''' order only makes a gap or a doubled number easy to see.
        ''' </summary>
        <CommandMethod("855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand855()
            ' 855 - 847 + 1 = 9, so this is the ninth command. Between any two neighbouring blocks
            ' the number rises by exactly one, and a step of any other size marks a gap or a
            ' duplicate.
            Call SolLayerChange("855")
        End Sub

        <CommandMethod("856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand856()
            Call SolLayerChange("856")
        End Sub

        ''' <summary>
        ''' Every number from 847 to 988 has three digits. As a result, every command name and every
        ''' argument string in this region is exactly three characters long.
        ''' </summary>
        <CommandMethod("857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand857()
            Call SolLayerChange("857")
        End Sub

        <CommandMethod("858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand858()
            ' UsePickSet only makes an earlier selection available; it selects nothing by itself.
            ' If the drafter types 858 with nothing selected, the command starts with an empty
            ' pickfirst set.
            Call SolLayerChange("858")
        End Sub

        <CommandMethod("859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand859()
            Call SolLayerChange("859")
        End Sub

        ''' <summary>
        ''' Commands are registered when the assembly is loaded into AutoCAD. A change to this
        ''' attribute's name has no effect in a session that loaded the assembly before the edit.
        ''' </summary>
        <CommandMethod("860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand860()
            Call SolLayerChange("860")
        End Sub

        <CommandMethod("861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand861()
            Call SolLayerChange("861")
        End Sub

        <CommandMethod("862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand862()
            ' Pressing Enter at an empty command prompt repeats the last command. After 862, that
            ' runs SolLayerChange("862") again without retyping the number.
            Call SolLayerChange("862")
        End Sub

        <CommandMethod("863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand863()
            Call SolLayerChange("863")
        End Sub

        <CommandMethod("864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand864()
            Call SolLayerChange("864")
        End Sub

        <CommandMethod("865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand865()
            ' 865 - 847 + 1 = 19, so this is the nineteenth command. Its method name, attribute
            ' and argument all carry 865, and only the attribute and the argument matter when it
            ' runs.
            Call SolLayerChange("865")
        End Sub

        <CommandMethod("866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand866()
            Call SolLayerChange("866")
        End Sub

        <CommandMethod("867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand867()
            Call SolLayerChange("867")
        End Sub

        <CommandMethod("868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand868()
            ' 868 - 847 + 1 = 22, so this is the twenty-second command. Only the attribute text
            ' "868" is registered, so typing 0868 or 86 does not reach this method.
            Call SolLayerChange("868")
        End Sub

        <CommandMethod("869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand869()
            Call SolLayerChange("869")
        End Sub

        <CommandMethod("870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand870()
            ' 870 - 847 + 1 = 24, so this is the twenty-fourth command. Each call passes a new
            ' literal string and no field of the class is touched, so one run leaves nothing here
            ' for the next run to read.
            Call SolLayerChange("870")
        End Sub

        <CommandMethod("871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand871()
            Call SolLayerChange("871")
        End Sub

        <CommandMethod("872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand872()
            Call SolLayerChange("872")
        End Sub

        <CommandMethod("873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand873()
            Call SolLayerChange("873")
        End Sub

        <CommandMethod("874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand874()
            ' 874 - 847 + 1 = 28, so this is the twenty-eighth command. The drafter sees only
            ' "874" at the prompt; the SolNumberCommand874 method name never appears to the user.
            Call SolLayerChange("874")
        End Sub

        <CommandMethod("875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand875()
            Call SolLayerChange("875")
        End Sub

        <CommandMethod("876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand876()
            Call SolLayerChange("876")
        End Sub

        <CommandMethod("877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand877()
            Call SolLayerChange("877")
        End Sub

        <CommandMethod("878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand878()
            ' 878 - 847 + 1 = 32, so this is the thirty-second command. Its argument and attribute
            ' must stay equal, and a search for "878" in this file should find exactly two string
            ' matches.
            Call SolLayerChange("878")
        End Sub

        <CommandMethod("879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand879()
            Call SolLayerChange("879")
        End Sub

        <CommandMethod("880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand880()
            Call SolLayerChange("880")
        End Sub

        <CommandMethod("881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand881()
            Call SolLayerChange("881")
        End Sub

        <CommandMethod("882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand882()
            Call SolLayerChange("882")
        End Sub

        <CommandMethod("883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand883()
            Call SolLayerChange("883")
        End Sub

        <CommandMethod("884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand884()
            Call SolLayerChange("884")
        End Sub

        <CommandMethod("885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand885()
            Call SolLayerChange("885")
        End Sub

        <CommandMethod("886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand886()
            Call SolLayerChange("886")
        End Sub

        <CommandMethod("887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand887()
            Call SolLayerChange("887")
        End Sub

        <CommandMethod("888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand888()
            ' 888 - 847 + 1 = 42, so this is the forty-second command. Like the others it relies
            ' on the single flag value, so changing the flags here alone would make 888 behave
            ' differently from its neighbours.
            Call SolLayerChange("888")
        End Sub

        <CommandMethod("889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand889()
            Call SolLayerChange("889")
        End Sub

        <CommandMethod("890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand890()
            Call SolLayerChange("890")
        End Sub

        <CommandMethod("891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand891()
            Call SolLayerChange("891")
        End Sub

        <CommandMethod("892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand892()
            Call SolLayerChange("892")
        End Sub

        <CommandMethod("893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand893()
            Call SolLayerChange("893")
        End Sub

        <CommandMethod("894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand894()
            Call SolLayerChange("894")
        End Sub

        <CommandMethod("895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand895()
            Call SolLayerChange("895")
        End Sub

        <CommandMethod("896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand896()
            Call SolLayerChange("896")
        End Sub

        <CommandMethod("897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand897()
            Call SolLayerChange("897")
        End Sub

        <CommandMethod("898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand898()
            Call SolLayerChange("898")
        End Sub

        <CommandMethod("899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand899()
            Call SolLayerChange("899")
        End Sub

        ''' <summary>
        ''' 900 - 847 + 1 = 54, so this is the fifty-fourth command. Nothing changes at this round
        ''' number: the name stays three digits, and the same call pattern continues.
        ''' </summary>
        <CommandMethod("900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand900()
            Call SolLayerChange("900")
        End Sub

        <CommandMethod("901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand901()
            Call SolLayerChange("901")
        End Sub

        <CommandMethod("902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand902()
            Call SolLayerChange("902")
        End Sub

        <CommandMethod("903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand903()
            ' 903 - 847 + 1 = 57, so this is the fifty-seventh command. The string is passed
            ' exactly as written, and no conversion to or from a number happens in this method.
            Call SolLayerChange("903")
        End Sub

        <CommandMethod("904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand904()
            Call SolLayerChange("904")
        End Sub

        <CommandMethod("905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand905()
            Call SolLayerChange("905")
        End Sub

        <CommandMethod("906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand906()
            Call SolLayerChange("906")
        End Sub

        <CommandMethod("907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand907()
            Call SolLayerChange("907")
        End Sub

        <CommandMethod("908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand908()
            Call SolLayerChange("908")
        End Sub

        <CommandMethod("909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand909()
            Call SolLayerChange("909")
        End Sub

        <CommandMethod("910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand910()
            Call SolLayerChange("910")
        End Sub

        <CommandMethod("911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand911()
            ' 911 - 847 + 1 = 65, so this is the sixty-fifth command. With the document locked for
            ' the command, SolLayerChange runs to completion before the drafter can start the next
            ' numbered command.
            Call SolLayerChange("911")
        End Sub

        <CommandMethod("912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand912()
            Call SolLayerChange("912")
        End Sub

        <CommandMethod("913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand913()
            Call SolLayerChange("913")
        End Sub

        <CommandMethod("914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand914()
            Call SolLayerChange("914")
        End Sub

        <CommandMethod("915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand915()
            Call SolLayerChange("915")
        End Sub

        <CommandMethod("916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand916()
            Call SolLayerChange("916")
        End Sub

        ''' <summary>
        ''' 917 - 847 + 1 = 71, so 917 and 918 are the seventy-first and seventy-second of the 142
        ''' commands. These two sit at the middle of the range.
        ''' </summary>
        <CommandMethod("917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand917()
            Call SolLayerChange("917")
        End Sub

        <CommandMethod("918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand918()
            Call SolLayerChange("918")
        End Sub

        <CommandMethod("919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand919()
            Call SolLayerChange("919")
        End Sub

        <CommandMethod("920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand920()
            ' 920 - 847 + 1 = 74, so this is the seventy-fourth command. Typing 920 and then 921
            ' runs two separate commands, each with its own call and its own document lock.
            Call SolLayerChange("920")
        End Sub

        <CommandMethod("921", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand921()
            Call SolLayerChange("921")
        End Sub

        <CommandMethod("922", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand922()
            Call SolLayerChange("922")
        End Sub

        <CommandMethod("923", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand923()
            Call SolLayerChange("923")
        End Sub

        <CommandMethod("924", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand924()
            Call SolLayerChange("924")
        End Sub

        <CommandMethod("925", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand925()
            Call SolLayerChange("925")
        End Sub

        <CommandMethod("926", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand926()
            Call SolLayerChange("926")
        End Sub

        ''' <summary>
        ''' CommandFlags.Session is again absent, so this command only works against the drawing
        ''' that is active when 927 is typed. It does not act on any other open document.
        ''' </summary>
        <CommandMethod("927", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand927()
            Call SolLayerChange("927")
        End Sub

        <CommandMethod("928", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand928()
            Call SolLayerChange("928")
        End Sub

        <CommandMethod("929", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand929()
            Call SolLayerChange("929")
        End Sub

        <CommandMethod("930", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand930()
            ' 930 - 847 + 1 = 84, so this is the eighty-fourth command, leaving 988 - 930 = 58
            ' commands after it in the range.
            Call SolLayerChange("930")
        End Sub

        <CommandMethod("931", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand931()
            Call SolLayerChange("931")
        End Sub

        <CommandMethod("932", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand932()
            Call SolLayerChange("932")
        End Sub

        <CommandMethod("933", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand933()
            Call SolLayerChange("933")
        End Sub

        <CommandMethod("934", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand934()
            Call SolLayerChange("934")
        End Sub

        <CommandMethod("935", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand935()
            Call SolLayerChange("935")
        End Sub

        <CommandMethod("936", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand936()
            Call SolLayerChange("936")
        End Sub

        ''' <summary>
        ''' The attribute must be placed directly on the Sub it registers. If this block is moved or
        ''' split, the "937" attribute has to stay attached to SolNumberCommand937 or the command
        ''' will call a different method.
        ''' </summary>
        <CommandMethod("937", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand937()
            Call SolLayerChange("937")
        End Sub

        <CommandMethod("938", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand938()
            Call SolLayerChange("938")
        End Sub

        <CommandMethod("939", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand939()
            Call SolLayerChange("939")
        End Sub

        <CommandMethod("940", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand940()
            Call SolLayerChange("940")
        End Sub

        <CommandMethod("941", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand941()
            Call SolLayerChange("941")
        End Sub

        <CommandMethod("942", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand942()
            Call SolLayerChange("942")
        End Sub

        <CommandMethod("943", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand943()
            Call SolLayerChange("943")
        End Sub

        <CommandMethod("944", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand944()
            Call SolLayerChange("944")
        End Sub

        <CommandMethod("945", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand945()
            Call SolLayerChange("945")
        End Sub

        <CommandMethod("946", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand946()
            Call SolLayerChange("946")
        End Sub

        <CommandMethod("947", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand947()
            Call SolLayerChange("947")
        End Sub

        <CommandMethod("948", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand948()
            Call SolLayerChange("948")
        End Sub

        <CommandMethod("949", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand949()
            Call SolLayerChange("949")
        End Sub

        <CommandMethod("950", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand950()
            ' 950 - 847 + 1 = 104, so this is the one hundred and fourth command. As with every
            ' block, this method only forwards its number, and all per-number behaviour lives in
            ' SolLayerChange.
            Call SolLayerChange("950")
        End Sub

        <CommandMethod("951", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand951()
            Call SolLayerChange("951")
        End Sub

        <CommandMethod("952", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand952()
            Call SolLayerChange("952")
        End Sub

        <CommandMethod("953", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand953()
            Call SolLayerChange("953")
        End Sub

        <CommandMethod("954", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand954()
            Call SolLayerChange("954")
        End Sub

        ''' <summary>
        ''' The flags are identical on all 142 blocks. A global change such as adding
        ''' CommandFlags.Redraw has to be made on every attribute, or only some numbers will behave
        ''' the new way.
        ''' </summary>
        <CommandMethod("955", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand955()
            Call SolLayerChange("955")
        End Sub

        <CommandMethod("956", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand956()
            Call SolLayerChange("956")
        End Sub

        <CommandMethod("957", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand957()
            Call SolLayerChange("957")
        End Sub

        <CommandMethod("958", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand958()
            Call SolLayerChange("958")
        End Sub

        <CommandMethod("959", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand959()
            Call SolLayerChange("959")
        End Sub

        <CommandMethod("960", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand960()
            ' 960 - 847 + 1 = 114, so this is the one hundred and fourteenth command.
            Call SolLayerChange("960")
        End Sub

        <CommandMethod("961", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand961()
            Call SolLayerChange("961")
        End Sub

        <CommandMethod("962", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand962()
            Call SolLayerChange("962")
        End Sub

        <CommandMethod("963", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand963()
            Call SolLayerChange("963")
        End Sub

        <CommandMethod("964", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand964()
            Call SolLayerChange("964")
        End Sub

        <CommandMethod("965", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand965()
            Call SolLayerChange("965")
        End Sub

        <CommandMethod("966", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand966()
            Call SolLayerChange("966")
        End Sub

        <CommandMethod("967", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand967()
            Call SolLayerChange("967")
        End Sub

        <CommandMethod("968", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand968()
            ' 968 - 847 + 1 = 122, so this is the one hundred and twenty-second command. The
            ' argument has no leading or trailing spaces, and a space added by mistake would pass
            ' a different string than the command name.
            Call SolLayerChange("968")
        End Sub

        <CommandMethod("969", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand969()
            Call SolLayerChange("969")
        End Sub

        <CommandMethod("970", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand970()
            Call SolLayerChange("970")
        End Sub

        <CommandMethod("971", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand971()
            Call SolLayerChange("971")
        End Sub

        <CommandMethod("972", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand972()
            Call SolLayerChange("972")
        End Sub

        <CommandMethod("973", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand973()
            Call SolLayerChange("973")
        End Sub

        <CommandMethod("974", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand974()
            Call SolLayerChange("974")
        End Sub

        <CommandMethod("975", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand975()
            ' 975 - 847 + 1 = 129, so this is the one hundred and twenty-ninth command, leaving
            ' 988 - 975 = 13 after it.
            Call SolLayerChange("975")
        End Sub

        <CommandMethod("976", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand976()
            Call SolLayerChange("976")
        End Sub

        <CommandMethod("977", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand977()
            Call SolLayerChange("977")
        End Sub

        <CommandMethod("978", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand978()
            Call SolLayerChange("978")
        End Sub

        <CommandMethod("979", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand979()
            Call SolLayerChange("979")
        End Sub

        <CommandMethod("980", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand980()
            ' 980 - 847 + 1 = 134, so this is the one hundred and thirty-fourth command.
            Call SolLayerChange("980")
        End Sub

        <CommandMethod("981", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand981()
            Call SolLayerChange("981")
        End Sub

        <CommandMethod("982", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand982()
            Call SolLayerChange("982")
        End Sub

        <CommandMethod("983", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand983()
            Call SolLayerChange("983")
        End Sub

        <CommandMethod("984", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand984()
            Call SolLayerChange("984")
        End Sub

        ''' <summary>
        ''' Each name is a plain number with no prefix. A command elsewhere in AutoCAD or another
        ''' loaded assembly registered as "985" would compete with this one for the same typed text.
        ''' </summary>
        <CommandMethod("985", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand985()
            Call SolLayerChange("985")
        End Sub

        <CommandMethod("986", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand986()
            Call SolLayerChange("986")
        End Sub

        <CommandMethod("987", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand987()
            ' 987 - 847 + 1 = 141, so this is the one hundred and forty-first command. Only 988
            ' follows it.
            Call SolLayerChange("987")
        End Sub

        ''' <summary>
        ''' This is the last command in the range. No command in this region is registered for 989
        ''' and up, or for numbers below 847.
        ''' </summary>
        <CommandMethod("988", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand988()
            ' 988 - 847 + 1 = 142, which matches the count given at the top of the range. That
            ' confirms no number between 847 and 988 was skipped or listed twice.
            Call SolLayerChange("988")
        End Sub

#End Region

    End Class
End Namespace
