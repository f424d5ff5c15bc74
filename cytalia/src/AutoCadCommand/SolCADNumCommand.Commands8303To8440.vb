Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.LayerManager
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Security
Imports System.Net.Sockets
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Windows.Forms.ListView
Imports System.Text.Encoding
Imports System.Security.Cryptography
Imports System.Net.WebRequestMethods


Namespace AutoCadCommand
Partial Public Class SolCADNumCommand


    ''' <summary>
    ''' Each method registers one typed command and forwards its own number. The range 8303 to 8440
    ''' therefore gives 138 commands that differ only in that number.
    ''' </summary>
    <CommandMethod("8303", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8303()
        ' The argument is text because it serves as the layer name. It must equal the command name
        ' in the attribute character for character, otherwise typing one number would act on
        ' another layer.
        SolLayerChange("8303")
    End Sub
    ''' <summary>
    ''' The pattern repeats unchanged for every number. When copying a block, update the attribute,
    ''' the method name and the argument together. An attribute left at the old number makes two
    ''' commands with one name, and an argument left at the old number sends the new command to the
    ''' old layer.
    ''' </summary>
    <CommandMethod("8304", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8304()
        ' Each body is a single call, so any change in behaviour belongs in SolLayerChange rather
        ' than here. Keeping the bodies identical makes every number in the range behave alike.
        SolLayerChange("8304")
    End Sub
    ''' <summary>
    ''' UsePickSet lets this command see objects the user selected before typing 8305. Without the
    ''' flag, AutoCAD clears that pickfirst selection when the command starts, so the routine would
    ''' find nothing preselected.
    ''' </summary>
    <CommandMethod("8305", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8305()
        ' No Try block surrounds the call. Any exception raised while handling "8305" therefore
        ' leaves this method unhandled and reaches AutoCAD itself. The same holds for every block
        ' in the run.
        SolLayerChange("8305")
    End Sub
    <CommandMethod("8306", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8306()
        SolLayerChange("8306")
    End Sub
    <CommandMethod("8307", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8307()
        SolLayerChange("8307")
    End Sub
    ''' <summary>
    ''' The attribute's first argument is the global command name. No separate local name is given,
    ''' so "8308" is the single name registered for this method.
    ''' </summary>
    <CommandMethod("8308", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8308()
        SolLayerChange("8308")
    End Sub
    <CommandMethod("8309", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8309()
        ' CommandMethod requires a method with no parameters, so nothing can be passed in when the
        ' user types 8309. The value the routine receives must be fixed here as the literal
        ' "8309".
        SolLayerChange("8309")
    End Sub
    <CommandMethod("8310", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8310()
        SolLayerChange("8310")
    End Sub
    <CommandMethod("8311", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8311()
        SolLayerChange("8311")
    End Sub
    ''' <summary>
    ''' These are instance methods, not Shared ones. AutoCAD therefore creates one SolCADNumCommand
    ''' object per document the first time any of its commands runs there, and later commands in
    ''' that document, whatever their number, run on that same object.
    ''' </summary>
    <CommandMethod("8312", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8312()
        SolLayerChange("8312")
    End Sub
    <CommandMethod("8313", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8313()
        SolLayerChange("8313")
    End Sub
    <CommandMethod("8314", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8314()
        ' The flags carry no Transparent bit, so 8314 is a modal command. It cannot be entered
        ' with an apostrophe while another command is waiting for input.
        SolLayerChange("8314")
    End Sub
    <CommandMethod("8315", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8315()
        SolLayerChange("8315")
    End Sub
    <CommandMethod("8316", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8316()
        SolLayerChange("8316")
    End Sub
    ''' <summary>
    ''' Without the Session flag, the command runs in the document context. AutoCAD locks the active
    ''' document for the length of the call, so "8317" can be handled without an explicit document
    ''' lock.
    ''' </summary>
    <CommandMethod("8317", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8317()
        SolLayerChange("8317")
    End Sub
    <CommandMethod("8318", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8318()
        SolLayerChange("8318")
    End Sub
    <CommandMethod("8319", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8319()
        SolLayerChange("8319")
    End Sub
    ''' <summary>
    ''' AutoCAD finds a command through its attribute, not through the method name. The name
    ''' SolNumberCommand8320 matches its number only so that a text search for "8320" finds the
    ''' attribute, the method and the argument together.
    ''' </summary>
    <CommandMethod("8320", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8320()
        SolLayerChange("8320")
    End Sub
    <CommandMethod("8321", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8321()
        SolLayerChange("8321")
    End Sub
    <CommandMethod("8322", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8322()
        SolLayerChange("8322")
    End Sub
    ''' <summary>
    ''' Position check: 8323 is the 21st command of the run, since 8323 - 8303 + 1 = 21. The same
    ''' sum gives any block's place when confirming that no number was skipped.
    ''' </summary>
    <CommandMethod("8323", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8323()
        SolLayerChange("8323")
    End Sub
    <CommandMethod("8324", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8324()
        SolLayerChange("8324")
    End Sub
    <CommandMethod("8325", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8325()
        SolLayerChange("8325")
    End Sub
    ''' <summary>
    ''' Typing 8326 ends in this call with "8326", while typing 8327 lands one block further down
    ''' with "8327". Up to the routine, the two commands take the same path.
    ''' </summary>
    <CommandMethod("8326", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8326()
        SolLayerChange("8326")
    End Sub
    <CommandMethod("8327", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8327()
        SolLayerChange("8327")
    End Sub
    <CommandMethod("8328", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8328()
        SolLayerChange("8328")
    End Sub
    ''' <summary>
    ''' The method must stay Public. AutoCAD registers only public methods marked with
    ''' CommandMethod, so narrowing the access of this block would silently drop command 8329.
    ''' </summary>
    <CommandMethod("8329", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8329()
        SolLayerChange("8329")
    End Sub
    <CommandMethod("8330", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8330()
        SolLayerChange("8330")
    End Sub
    ''' <summary>
    ''' The class is Partial, so every declaration of SolCADNumCommand is compiled into one type. A
    ''' command number must therefore be unique across all those declarations, not only within this
    ''' run.
    ''' </summary>
    <CommandMethod("8331", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8331()
        SolLayerChange("8331")
    End Sub
    <CommandMethod("8332", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8332()
        SolLayerChange("8332")
    End Sub
    <CommandMethod("8333", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8333()
        SolLayerChange("8333")
    End Sub
    <CommandMethod("8334", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8334()
        SolLayerChange("8334")
    End Sub
    ''' <summary>
    ''' Nothing checks at compile time that the attribute text and the argument agree. A block
    ''' reading "8335" above and another number below would compile and load without any warning.
    ''' </summary>
    <CommandMethod("8335", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8335()
        SolLayerChange("8335")
    End Sub
    <CommandMethod("8336", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8336()
        SolLayerChange("8336")
    End Sub
    <CommandMethod("8337", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8337()
        SolLayerChange("8337")
    End Sub
    ''' <summary>
    ''' The flags are a bit set. To give one number another flag, combine it with Or, as in
    ''' UsePickSet Or Transparent. Changing a single block this way would make that number behave
    ''' unlike its neighbours.
    ''' </summary>
    <CommandMethod("8338", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8338()
        SolLayerChange("8338")
    End Sub
    <CommandMethod("8339", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8339()
        SolLayerChange("8339")
    End Sub
    <CommandMethod("8340", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8340()
        SolLayerChange("8340")
    End Sub
    ''' <summary>
    ''' If the user selects objects and then types 8341, those objects are the implied selection.
    ''' Because of UsePickSet, the routine can still retrieve them through the editor's
    ''' SelectImplied.
    ''' </summary>
    <CommandMethod("8341", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8341()
        SolLayerChange("8341")
    End Sub
    <CommandMethod("8342", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8342()
        SolLayerChange("8342")
    End Sub
    <CommandMethod("8343", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8343()
        SolLayerChange("8343")
    End Sub
    ''' <summary>
    ''' Because this is a Sub with no return value, the command reports nothing back to AutoCAD. Any
    ''' visible result of 8344 comes only from what the called routine does to the drawing or the
    ''' editor.
    ''' </summary>
    <CommandMethod("8344", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8344()
        SolLayerChange("8344")
    End Sub
    <CommandMethod("8345", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8345()
        SolLayerChange("8345")
    End Sub
    <CommandMethod("8346", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8346()
        SolLayerChange("8346")
    End Sub
    ''' <summary>
    ''' Each block is independent. Deleting the block for 8347 unregisters only that command, and
    ''' the numbers on either side keep working.
    ''' </summary>
    <CommandMethod("8347", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8347()
        SolLayerChange("8347")
    End Sub
    <CommandMethod("8348", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8348()
        SolLayerChange("8348")
    End Sub
    <CommandMethod("8349", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8349()
        SolLayerChange("8349")
    End Sub
    ''' <summary>
    ''' The command name is digits only. Typing 8350 at the command line therefore runs this method
    ''' as long as no other loaded command has the same name.
    ''' </summary>
    <CommandMethod("8350", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8350()
        SolLayerChange("8350")
    End Sub
    <CommandMethod("8351", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8351()
        SolLayerChange("8351")
    End Sub
    <CommandMethod("8352", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8352()
        SolLayerChange("8352")
    End Sub
    ''' <summary>
    ''' Counting again: 8353 - 8303 + 1 = 51, so this is the 51st command. Half the run, 69 of 138,
    ''' is reached at 8371.
    ''' </summary>
    <CommandMethod("8353", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8353()
        SolLayerChange("8353")
    End Sub
    <CommandMethod("8354", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8354()
        SolLayerChange("8354")
    End Sub
    <CommandMethod("8355", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8355()
        SolLayerChange("8355")
    End Sub
    ''' <summary>
    ''' The argument is passed as text, so "8356" reaches the routine exactly as written. Any
    ''' conversion to a number would have to happen there, not here.
    ''' </summary>
    <CommandMethod("8356", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8356()
        SolLayerChange("8356")
    End Sub
    <CommandMethod("8357", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8357()
        SolLayerChange("8357")
    End Sub
    <CommandMethod("8358", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8358()
        SolLayerChange("8358")
    End Sub
    ''' <summary>
    ''' The pickfirst set is read at the moment 8359 starts. Objects selected afterwards, during the
    ''' command's own prompts, are not part of it.
    ''' </summary>
    <CommandMethod("8359", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8359()
        SolLayerChange("8359")
    End Sub
    <CommandMethod("8360", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8360()
        SolLayerChange("8360")
    End Sub
    <CommandMethod("8361", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8361()
        SolLayerChange("8361")
    End Sub
    ''' <summary>
    ''' Since one object serves every command in a document, switching to another open drawing and
    ''' typing 8362 runs on that drawing's own object, not the first one.
    ''' </summary>
    <CommandMethod("8362", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8362()
        SolLayerChange("8362")
    End Sub
    <CommandMethod("8363", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8363()
        SolLayerChange("8363")
    End Sub
    <CommandMethod("8364", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8364()
        SolLayerChange("8364")
    End Sub
    ''' <summary>
    ''' The document lock from running in document context ends when this method returns. Work that
    ''' must run after 8365 returns cannot rely on it.
    ''' </summary>
    <CommandMethod("8365", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8365()
        SolLayerChange("8365")
    End Sub
    <CommandMethod("8366", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8366()
        SolLayerChange("8366")
    End Sub
    <CommandMethod("8367", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8367()
        SolLayerChange("8367")
    End Sub
    ''' <summary>
    ''' Keeping every block in the order of its number lets a reader check the run by eye. 8368 must
    ''' sit between 8367 and 8369, with no number repeated or missing.
    ''' </summary>
    <CommandMethod("8368", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8368()
        SolLayerChange("8368")
    End Sub
    <CommandMethod("8369", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8369()
        SolLayerChange("8369")
    End Sub
    <CommandMethod("8370", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8370()
        SolLayerChange("8370")
    End Sub
    ''' <summary>
    ''' Like every block, 8371 uses the same single flag. A difference in behaviour between two
    ''' numbers therefore cannot come from the attribute.
    ''' </summary>
    <CommandMethod("8371", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8371()
        SolLayerChange("8371")
    End Sub
    <CommandMethod("8372", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8372()
        SolLayerChange("8372")
    End Sub
    <CommandMethod("8373", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8373()
        SolLayerChange("8373")
    End Sub
    ''' <summary>
    ''' The attribute is read by reflection when the assembly is loaded. Changing "8374" in the
    ''' attribute takes effect only after the assembly is loaded again.
    ''' </summary>
    <CommandMethod("8374", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8374()
        SolLayerChange("8374")
    End Sub
    <CommandMethod("8375", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8375()
        SolLayerChange("8375")
    End Sub
    <CommandMethod("8376", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8376()
        SolLayerChange("8376")
    End Sub
    ''' <summary>
    ''' The method name plays no part in dispatch, but it must be unique within the class. Copying
    ''' this block without renaming SolNumberCommand8377 would not compile.
    ''' </summary>
    <CommandMethod("8377", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8377()
        SolLayerChange("8377")
    End Sub
    <CommandMethod("8378", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8378()
        SolLayerChange("8378")
    End Sub
    <CommandMethod("8379", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8379()
        SolLayerChange("8379")
    End Sub
    ''' <summary>
    ''' If the routine throws while handling "8380", the pickfirst selection taken at the start is
    ''' not restored by anything in this method.
    ''' </summary>
    <CommandMethod("8380", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8380()
        SolLayerChange("8380")
    End Sub
    <CommandMethod("8381", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8381()
        SolLayerChange("8381")
    End Sub
    <CommandMethod("8382", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8382()
        SolLayerChange("8382")
    End Sub
    ''' <summary>
    ''' 8383 - 8303 + 1 = 81. With 138 commands in all, 57 follow this one, ending at 8440.
    ''' </summary>
    <CommandMethod("8383", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8383()
        SolLayerChange("8383")
    End Sub
    <CommandMethod("8384", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8384()
        SolLayerChange("8384")
    End Sub
    <CommandMethod("8385", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8385()
        SolLayerChange("8385")
    End Sub
    ''' <summary>
    ''' Only this one statement runs for command 8386. Adding work before or after it would apply to
    ''' this number alone, unlike its neighbours.
    ''' </summary>
    <CommandMethod("8386", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8386()
        SolLayerChange("8386")
    End Sub
    <CommandMethod("8387", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8387()
        SolLayerChange("8387")
    End Sub
    <CommandMethod("8388", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8388()
        SolLayerChange("8388")
    End Sub
    ''' <summary>
    ''' A modal command such as 8389 cannot start while another command is still active. AutoCAD
    ''' will not begin it in the middle of another command's prompts.
    ''' </summary>
    <CommandMethod("8389", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8389()
        SolLayerChange("8389")
    End Sub
    <CommandMethod("8390", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8390()
        SolLayerChange("8390")
    End Sub
    <CommandMethod("8391", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8391()
        SolLayerChange("8391")
    End Sub
    ''' <summary>
    ''' The string "8392" is a compile-time constant, so every run of this command passes an
    ''' identical argument, whatever the drawing or the selection.
    ''' </summary>
    <CommandMethod("8392", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8392()
        SolLayerChange("8392")
    End Sub
    <CommandMethod("8393", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8393()
        SolLayerChange("8393")
    End Sub
    <CommandMethod("8394", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8394()
        SolLayerChange("8394")
    End Sub
    <CommandMethod("8395", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8395()
        SolLayerChange("8395")
    End Sub
    ''' <summary>
    ''' When copying the last block to add new numbers, all three places must change, including the
    ''' digits inside the method name. Otherwise the copy fails to compile, as explained for 8377.
    ''' </summary>
    <CommandMethod("8396", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8396()
        SolLayerChange("8396")
    End Sub
    <CommandMethod("8397", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8397()
        SolLayerChange("8397")
    End Sub
    <CommandMethod("8398", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8398()
        SolLayerChange("8398")
    End Sub
    ''' <summary>
    ''' 8399 is the 97th command, since 8399 - 8303 + 1 = 97. The next block begins the 8400s.
    ''' </summary>
    <CommandMethod("8399", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8399()
        SolLayerChange("8399")
    End Sub
    ''' <summary>
    ''' Numbering runs on past 8399 without a gap, so each command name keeps four digits across the
    ''' whole range.
    ''' </summary>
    <CommandMethod("8400", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8400()
        ' 8400 - 8303 + 1 = 98, so this is the 98th command. It follows the same shape as the
        ' first, 8303.
        SolLayerChange("8400")
    End Sub
    <CommandMethod("8401", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8401()
        SolLayerChange("8401")
    End Sub
    <CommandMethod("8402", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8402()
        SolLayerChange("8402")
    End Sub
    <CommandMethod("8403", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8403()
        SolLayerChange("8403")
    End Sub
    ''' <summary>
    ''' Because of UsePickSet, typing 8404 with nothing preselected simply gives an empty implied
    ''' selection. How that case is handled is left to the routine.
    ''' </summary>
    <CommandMethod("8404", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8404()
        SolLayerChange("8404")
    End Sub
    <CommandMethod("8405", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8405()
        SolLayerChange("8405")
    End Sub
    <CommandMethod("8406", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8406()
        SolLayerChange("8406")
    End Sub
    <CommandMethod("8407", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8407()
        SolLayerChange("8407")
    End Sub
    <CommandMethod("8408", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8408()
        SolLayerChange("8408")
    End Sub
    <CommandMethod("8409", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8409()
        SolLayerChange("8409")
    End Sub
    ''' <summary>
    ''' Numbers 8400 to 8440 add 41 commands to the 97 before them, giving the 138 of the run.
    ''' </summary>
    <CommandMethod("8410", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8410()
        SolLayerChange("8410")
    End Sub
    <CommandMethod("8411", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8411()
        SolLayerChange("8411")
    End Sub
    <CommandMethod("8412", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8412()
        SolLayerChange("8412")
    End Sub
    <CommandMethod("8413", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8413()
        SolLayerChange("8413")
    End Sub
    <CommandMethod("8414", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8414()
        SolLayerChange("8414")
    End Sub
    <CommandMethod("8415", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8415()
        SolLayerChange("8415")
    End Sub
    ''' <summary>
    ''' As with 8314, 8416 has no Transparent flag and so cannot be typed with an apostrophe inside
    ''' another command.
    ''' </summary>
    <CommandMethod("8416", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8416()
        SolLayerChange("8416")
    End Sub
    <CommandMethod("8417", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8417()
        SolLayerChange("8417")
    End Sub
    <CommandMethod("8418", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8418()
        SolLayerChange("8418")
    End Sub
    <CommandMethod("8419", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8419()
        SolLayerChange("8419")
    End Sub
    <CommandMethod("8420", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8420()
        SolLayerChange("8420")
    End Sub
    <CommandMethod("8421", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8421()
        SolLayerChange("8421")
    End Sub
    ''' <summary>
    ''' The attribute and the argument both read "8422". Keeping them as identical literals lets a
    ''' single search for the number find the whole block.
    ''' </summary>
    <CommandMethod("8422", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8422()
        SolLayerChange("8422")
    End Sub
    <CommandMethod("8423", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8423()
        SolLayerChange("8423")
    End Sub
    <CommandMethod("8424", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8424()
        SolLayerChange("8424")
    End Sub
    <CommandMethod("8425", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8425()
        SolLayerChange("8425")
    End Sub
    <CommandMethod("8426", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8426()
        SolLayerChange("8426")
    End Sub
    <CommandMethod("8427", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8427()
        SolLayerChange("8427")
    End Sub
    ''' <summary>
    ''' Every command here runs in the document that is active when it is typed, so 8428 affects
    ''' that drawing, not others that are open.
    ''' </summary>
    <CommandMethod("8428", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8428()
        SolLayerChange("8428")
    End Sub
    <CommandMethod("8429", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8429()
        SolLayerChange("8429")
    End Sub
    <CommandMethod("8430", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8430()
        SolLayerChange("8430")
    End Sub
    <CommandMethod("8431", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8431()
        SolLayerChange("8431")
    End Sub
    <CommandMethod("8432", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8432()
        SolLayerChange("8432")
    End Sub
    <CommandMethod("8433", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8433()
        SolLayerChange("8433")
    End Sub
    ''' <summary>
    ''' 8434 - 8303 + 1 = 132. After this block, six commands remain before the run ends at 8440.
    ''' </summary>
    <CommandMethod("8434", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8434()
        SolLayerChange("8434")
    End Sub
    <CommandMethod("8435", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8435()
        SolLayerChange("8435")
    End Sub
    <CommandMethod("8436", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8436()
        SolLayerChange("8436")
    End Sub
    ''' <summary>
    ''' Deleting or renaming the attribute on 8437 would leave the method as ordinary code that no
    ''' user command can reach.
    ''' </summary>
    <CommandMethod("8437", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8437()
        SolLayerChange("8437")
    End Sub
    <CommandMethod("8438", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8438()
        SolLayerChange("8438")
    End Sub
    <CommandMethod("8439", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8439()
        ' 8439 is the 137th command. Only 8440 follows it in this run.
        SolLayerChange("8439")
    End Sub
    ''' <summary>
    ''' 8440 closes the run of commands here. Extending the range means appending further blocks of
    ''' the same shape after this one, each with a number not yet registered.
    ''' </summary>
    <CommandMethod("8440", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand8440()
        ' As with every other block, this string is the only thing that tells the routine which
        ' layer the user asked for.
        SolLayerChange("8440")
    End Sub


End Class
End Namespace
