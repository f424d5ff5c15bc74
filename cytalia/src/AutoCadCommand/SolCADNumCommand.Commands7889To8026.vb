Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' AutoCAD registers each command under the string in this attribute, not under the method
    ''' name, so typing 7889 at the command line runs this method. The method name only has to be
    ''' unique within the class, and renaming it changes nothing the user types. UsePickSet lets the
    ''' command see objects the user selected before typing the number; without it, AutoCAD clears
    ''' that selection when the command starts. No Transparent flag is set, so these commands are
    ''' modal and cannot be entered in the middle of another command. These are instance methods, so
    ''' AutoCAD creates an object of this class for each document the first time one of them runs
    ''' there. Any instance state behind SolLayerChange is therefore kept per drawing, not shared
    ''' across open drawings.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7889", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7889()
        ' The text passed here must match the command name in the attribute above. If they differ,
        ' the number the user typed and the number SolLayerChange receives no longer agree, and
        ' nothing reports an error. Every method in this class follows the same pattern: the
        ' attribute name, the method suffix and this argument are all the same number.
        SolLayerChange("7889")
    End Sub
    ''' <summary>
    ''' Command names in this file climb by one from 7889 to 8026, and 7890 is the second. AutoCAD
    ''' calls a command method with no arguments, so it must be a parameterless Sub, and the number
    ''' can reach SolLayerChange only through the literal written in the body.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7890", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7890()
        ' The number travels as the four characters "7890", the same text the user typed. No code
        ' in this file turns it into a numeric value, so the attribute text and this literal are
        ' the only two places where the number is stated.
        SolLayerChange("7890")
    End Sub

    ''' <summary>
    ''' CommandFlags.Session is not set, so this command runs in the context of the active drawing,
    ''' and AutoCAD locks that document for the whole run. The work inside SolLayerChange can
    ''' therefore write to the drawing without taking a document lock of its own.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7891", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7891()
        ' CommandFlags.NoUndoMarker is absent, so AutoCAD wraps each run in an undo group. After
        ' typing 7891, one UNDO step reverses every change the SolLayerChange call made in the
        ' drawing, however many objects it touched.
        SolLayerChange("7891")
    End Sub

    ''' <summary>
    ''' No Redraw flag is given, so if the command reads the pick-first set, AutoCAD clears it. The
    ''' objects selected before typing 7892 then lose their highlight and must be picked again for
    ''' the next command.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7892", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7892()
        ' Pressing Enter or the space bar at an empty command prompt repeats the previous command.
        ' After 7892 the user can run it again without retyping the number, and SolLayerChange
        ' receives "7892" once more.
        SolLayerChange("7892")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7893", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7893()
        ' No Try block surrounds this call, so an exception thrown from SolLayerChange leaves this
        ' method and reaches AutoCAD's own command handling. Nothing in this file catches or
        ' reports it.
        SolLayerChange("7893")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7894", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7894()
        SolLayerChange("7894")
    End Sub


    ''' <summary>
    ''' Double blank lines split the list into blocks. The first block, 7889 to 7894, holds six
    ''' commands. Up to 7999 each later block holds five and ends on a number ending in 4 or 9. 8000
    ''' stands alone, and from 8001 the blocks end on numbers ending in 5 or 0.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7895", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7895()
        SolLayerChange("7895")
    End Sub

    ''' <summary>
    ''' The attribute is written with its full namespace even though Autodesk.AutoCAD.Runtime is
    ''' imported. Both forms name the same CommandMethod attribute, so a new method may use either
    ''' without changing how its command is registered.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7896", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7896()
        SolLayerChange("7896")
    End Sub

    ''' <summary>
    ''' CommandMethod gets only one name, so that name serves as both the global and the local
    ''' command name. The user can type 7897, or _7897 with the underscore that forces the global
    ''' name, and both reach this method.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7897", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7897()
        ' A script file, or text sent to the command line, that holds 7897 runs this command
        ' exactly as typing it would. AutoCAD looks the command up by its registered name and not
        ' by how the text arrived.
        SolLayerChange("7897")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7898", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7898()
        SolLayerChange("7898")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7899", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7899()
        SolLayerChange("7899")
    End Sub


    ''' <summary>
    ''' AutoCAD matches the whole command name, so only the exact text 7900 runs this method. Typing
    ''' 790 or 79000 does not reach it, and 07900 with a leading zero is a different name.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7900", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7900()
        ' The method is Public, so other .NET code could call SolNumberCommand7900() directly.
        ' Such a call skips what AutoCAD adds around a command, such as the document lock and the
        ' undo group, while SolLayerChange still receives "7900".
        SolLayerChange("7900")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7901", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7901()
        SolLayerChange("7901")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7902", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7902()
        SolLayerChange("7902")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7903", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7903()
        SolLayerChange("7903")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7904", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7904()
        SolLayerChange("7904")
    End Sub


    ''' <summary>
    ''' Number n sits at position n - 7889 + 1 in this list. For 7905 that gives 7905 - 7889 + 1 =
    ''' 17, so this is the 17th command, and the same count finds any other method without
    ''' searching.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7905", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7905()
        ' A text search for 7905 finds the attribute, the method name and this argument together.
        ' That is the quickest way to see that all three still agree after an edit to this method.
        SolLayerChange("7905")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7906", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7906()
        SolLayerChange("7906")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7907", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7907()
        SolLayerChange("7907")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7908", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7908()
        SolLayerChange("7908")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7909", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7909()
        SolLayerChange("7909")
    End Sub


    ''' <summary>
    ''' Worked position: 7910 - 7889 + 1 = 22, so this is the 22nd command and the first of the
    ''' block 7910 to 7914.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7910", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7910()
        SolLayerChange("7910")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7911", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7911()
        SolLayerChange("7911")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7912", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7912()
        SolLayerChange("7912")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7913", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7913()
        SolLayerChange("7913")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7914", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7914()
        SolLayerChange("7914")
    End Sub


    ''' <summary>
    ''' AutoCAD reads the CommandMethod attributes when the assembly is loaded, and it cannot unload
    ''' a loaded .NET assembly. A new or renamed command such as 7915 takes effect only after
    ''' AutoCAD restarts and loads the assembly again.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7915", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7915()
        SolLayerChange("7915")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7916", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7916()
        SolLayerChange("7916")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7917", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7917()
        SolLayerChange("7917")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7918", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7918()
        SolLayerChange("7918")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7919", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7919()
        SolLayerChange("7919")
    End Sub


    ''' <summary>
    ''' CommandFlags values are bit flags joined with Or, as in CommandFlags.UsePickSet Or
    ''' CommandFlags.Redraw. Each method carries its own attribute, so a flag added here changes the
    ''' behaviour of 7920 only.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7920", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7920()
        SolLayerChange("7920")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7921", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7921()
        SolLayerChange("7921")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7922", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7922()
        SolLayerChange("7922")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7923", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7923()
        SolLayerChange("7923")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7924", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7924()
        SolLayerChange("7924")
    End Sub


    ''' <summary>
    ''' These commands are modal, so text typed while another command waits for input goes to that
    ''' command. If that command is asking for a distance, typing 7925 enters 7925 as the distance
    ''' and never reaches this method.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7925", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7925()
        SolLayerChange("7925")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7926", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7926()
        SolLayerChange("7926")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7927", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7927()
        SolLayerChange("7927")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7928", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7928()
        SolLayerChange("7928")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7929", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7929()
        SolLayerChange("7929")
    End Sub


    ''' <summary>
    ''' A pick-first set exists only when the PICKFIRST system variable is 1. At 0, objects cannot
    ''' be selected before a command starts, so 7930 begins with nothing pre-selected even though
    ''' UsePickSet is given.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7930", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7930()
        ' UsePickSet does not prompt for anything. When nothing was selected beforehand, the
        ' command starts with an empty pick-first set, and this line still runs and passes "7930"
        ' in the same way.
        SolLayerChange("7930")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7931", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7931()
        SolLayerChange("7931")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7932", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7932()
        SolLayerChange("7932")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7933", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7933()
        SolLayerChange("7933")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7934", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7934()
        SolLayerChange("7934")
    End Sub


    ''' <summary>
    ''' No method in this list calls another. Removing one method unregisters only its own number,
    ''' and its neighbours keep working; the range then has a gap.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7935", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7935()
        SolLayerChange("7935")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7936", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7936()
        SolLayerChange("7936")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7937", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7937()
        SolLayerChange("7937")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7938", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7938()
        SolLayerChange("7938")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7939", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7939()
        SolLayerChange("7939")
    End Sub


    ''' <summary>
    ''' Worked position: 7940 - 7889 + 1 = 52, so 7940 is the 52nd command and opens the block 7940
    ''' to 7944.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7940", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7940()
        SolLayerChange("7940")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7941", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7941()
        SolLayerChange("7941")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7942", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7942()
        SolLayerChange("7942")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7943", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7943()
        SolLayerChange("7943")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7944", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7944()
        SolLayerChange("7944")
    End Sub


    ''' <summary>
    ''' Registration depends on the attribute alone and not on the order of methods in the class.
    ''' Moving 7945 elsewhere in the class changes nothing the user sees, although keeping numeric
    ''' order makes the position count above work.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7945", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7945()
        SolLayerChange("7945")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7946", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7946()
        SolLayerChange("7946")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7947", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7947()
        SolLayerChange("7947")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7948", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7948()
        SolLayerChange("7948")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7949", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7949()
        SolLayerChange("7949")
    End Sub


    ''' <summary>
    ''' Worked position: 7950 - 7889 + 1 = 62. This is the 62nd command of 138, a little under
    ''' halfway through the list.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7950", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7950()
        SolLayerChange("7950")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7951", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7951()
        SolLayerChange("7951")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7952", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7952()
        SolLayerChange("7952")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7953", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7953()
        SolLayerChange("7953")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7954", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7954()
        SolLayerChange("7954")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("7955", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7955()
        SolLayerChange("7955")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7956", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7956()
        SolLayerChange("7956")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7957", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7957()
        SolLayerChange("7957")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7958", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7958()
        SolLayerChange("7958")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7959", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7959()
        SolLayerChange("7959")
    End Sub


    ''' <summary>
    ''' Command names are looked up without regard to case, but these names hold only digits. The
    ''' user can therefore type 7960 in only one form, apart from the underscore prefix.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7960", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7960()
        SolLayerChange("7960")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7961", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7961()
        SolLayerChange("7961")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7962", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7962()
        SolLayerChange("7962")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7963", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7963()
        SolLayerChange("7963")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7964", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7964()
        SolLayerChange("7964")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("7965", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7965()
        SolLayerChange("7965")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7966", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7966()
        SolLayerChange("7966")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7967", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7967()
        SolLayerChange("7967")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7968", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7968()
        SolLayerChange("7968")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7969", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7969()
        SolLayerChange("7969")
    End Sub


    ''' <summary>
    ''' Worked position: 7970 - 7889 + 1 = 82, so this method is the 82nd command and the first of
    ''' the block 7970 to 7974.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7970", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7970()
        SolLayerChange("7970")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7971", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7971()
        SolLayerChange("7971")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7972", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7972()
        SolLayerChange("7972")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7973", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7973()
        SolLayerChange("7973")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7974", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7974()
        SolLayerChange("7974")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("7975", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7975()
        SolLayerChange("7975")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7976", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7976()
        SolLayerChange("7976")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7977", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7977()
        SolLayerChange("7977")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7978", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7978()
        SolLayerChange("7978")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7979", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7979()
        SolLayerChange("7979")
    End Sub


    ''' <summary>
    ''' Worked position: 7980 - 7889 + 1 = 92. Ten commands later, 7990 sits at 102, so each hundred
    ''' of positions covers exactly a hundred numbers.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7980", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7980()
        SolLayerChange("7980")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7981", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7981()
        SolLayerChange("7981")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7982", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7982()
        SolLayerChange("7982")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7983", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7983()
        SolLayerChange("7983")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7984", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7984()
        SolLayerChange("7984")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("7985", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7985()
        SolLayerChange("7985")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7986", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7986()
        SolLayerChange("7986")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7987", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7987()
        SolLayerChange("7987")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7988", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7988()
        SolLayerChange("7988")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7989", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7989()
        SolLayerChange("7989")
    End Sub


    ''' <summary>
    ''' 7990 - 7889 + 1 = 102, which confirms that the list has no gap between 7980 and 7990.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("7990", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7990()
        SolLayerChange("7990")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7991", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7991()
        SolLayerChange("7991")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7992", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7992()
        SolLayerChange("7992")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7993", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7993()
        SolLayerChange("7993")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7994", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7994()
        SolLayerChange("7994")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("7995", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7995()
        SolLayerChange("7995")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7996", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7996()
        SolLayerChange("7996")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7997", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7997()
        SolLayerChange("7997")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7998", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7998()
        SolLayerChange("7998")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("7999", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7999()
        SolLayerChange("7999")
    End Sub


    ''' <summary>
    ''' 8000 - 7889 + 1 = 112, so 8000 is the 112th command. It stands alone between two blocks, but
    ''' its attribute and call have the same form as every other method.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("8000", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8000()
        SolLayerChange("8000")
    End Sub


    ''' <summary>
    ''' From 8001 the names pass into the next thousand and are still four digits long. All names in
    ''' the range have the same length, so none of them is the start of another.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("8001", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8001()
        SolLayerChange("8001")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8002", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8002()
        SolLayerChange("8002")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8003", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8003()
        SolLayerChange("8003")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8004", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8004()
        SolLayerChange("8004")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8005", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8005()
        SolLayerChange("8005")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("8006", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8006()
        SolLayerChange("8006")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8007", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8007()
        SolLayerChange("8007")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8008", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8008()
        SolLayerChange("8008")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8009", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8009()
        SolLayerChange("8009")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8010", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8010()
        SolLayerChange("8010")
    End Sub


    ''' <summary>
    ''' Worked position: 8011 - 7889 + 1 = 123, so this is the 123rd command and the first of the
    ''' block 8011 to 8015.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("8011", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8011()
        SolLayerChange("8011")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8012", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8012()
        SolLayerChange("8012")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8013", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8013()
        SolLayerChange("8013")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8014", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8014()
        SolLayerChange("8014")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8015", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8015()
        SolLayerChange("8015")
    End Sub


    <Autodesk.AutoCAD.Runtime.CommandMethod("8016", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8016()
        SolLayerChange("8016")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8017", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8017()
        SolLayerChange("8017")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8018", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8018()
        SolLayerChange("8018")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8019", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8019()
        SolLayerChange("8019")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8020", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8020()
        SolLayerChange("8020")
    End Sub


    ''' <summary>
    ''' 8021 to 8025 is the last block of five. 8025 - 7889 + 1 = 137, one short of the 138th and
    ''' final command below.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("8021", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8021()
        SolLayerChange("8021")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8022", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8022()
        SolLayerChange("8022")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8023", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8023()
        SolLayerChange("8023")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8024", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8024()
        SolLayerChange("8024")
    End Sub

    <Autodesk.AutoCAD.Runtime.CommandMethod("8025", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8025()
        SolLayerChange("8025")
    End Sub


    ''' <summary>
    ''' This is the last command in the range 7889 to 8026, which gives 8026 - 7889 + 1 = 138
    ''' commands with no gaps. Nothing builds these commands from the range. To extend it, add one
    ''' more method and repeat the new number in both the attribute and the SolLayerChange call.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("8026", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8026()
        ' Once inside SolLayerChange, this argument is all that tells 8026 apart from 7889. Every
        ' method passes the same kind of value and carries the same flags.
        SolLayerChange("8026")
    End Sub


End Class
End Namespace
