Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Each command below follows one pattern: a CommandMethod attribute whose global name is a
        ''' number from 8441 to 8578, and a method that passes that same number to SolLayerChange.
        ''' The user types the number at the AutoCAD command line to run it. CommandFlags.UsePickSet
        ''' keeps the pickfirst selection (objects selected before the command was typed) available
        ''' to the command. Without this flag, AutoCAD clears that selection before the method runs,
        ''' so SolLayerChange would no longer see the objects the user already picked.
        ''' </summary>
        <CommandMethod("8441", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8441()
            ' The string passed here must match the name in the attribute above character for
            ' character. SolLayerChange gets no other clue about which command ran, so a mismatch
            ' would silently apply the preset for a different number. For example, typing 8441
            ' would still run, but it would act as if 8442 had been typed.
            SolLayerChange("8441")
        End Sub

        ''' <summary>
        ''' To add a number, copy one whole block and change three things together: the attribute
        ''' name, the method name and the string argument. The method name must stay unique within
        ''' the class, or the project will not compile. The attribute name must stay unique among
        ''' all commands the add-in registers, or AutoCAD will not register it cleanly.
        ''' </summary>
        <CommandMethod("8442", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8442()
            ' The literal here is the only input this method gives SolLayerChange: no document,
            ' editor or selection is passed. Anything else SolLayerChange needs about the drawing
            ' it has to obtain for itself, for example from the active document.
            SolLayerChange("8442")
        End Sub

        ''' <summary>
        ''' UsePickSet only keeps an existing pickfirst selection; it does not require one. With
        ''' nothing preselected, AutoCAD still runs this method, and SolLayerChange still receives
        ''' "8443" unchanged.
        ''' </summary>
        <CommandMethod("8443", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8443()
            ' This method checks neither the selection nor any result of the call. So the command
            ' behaves the same here whether or not objects were picked, and any difference in
            ' outcome comes from inside SolLayerChange.
            SolLayerChange("8443")
        End Sub

        ''' <summary>
        ''' Modal is the zero value of CommandFlags, so a flag set of only UsePickSet makes this a
        ''' modal command. It cannot be started while another command is waiting for input; that
        ''' would need CommandFlags.Transparent as well.
        ''' </summary>
        <CommandMethod("8444", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8444()
            ' An exception thrown by SolLayerChange is not caught here. It leaves this command
            ' method, and AutoCAD reports it rather than this code.
            SolLayerChange("8444")
        End Sub

        ''' <summary>
        ''' Without CommandFlags.Session the command runs in the document context. There, AutoCAD
        ''' locks the active document for a modal command, so SolLayerChange can write to that
        ''' drawing during the call without taking its own document lock.
        ''' </summary>
        <CommandMethod("8445", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8445()
            ' The attribute gives only a global name, so AutoCAD uses the same number as the local
            ' name. As a result, "8445" is typed the same way in every language version of
            ' AutoCAD.
            SolLayerChange("8445")
        End Sub

        <CommandMethod("8446", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8446()
            ' Typing _8446 with a leading underscore also runs this command. The underscore asks
            ' AutoCAD for the global name, which here is the same number, so menu macros and
            ' scripts written that way work too.
            SolLayerChange("8446")
        End Sub

        <CommandMethod("8447", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8447()
            ' AutoCAD finds the command by the attribute string, not by the method name. Renaming
            ' SolNumberCommand8447 alone changes nothing for the user, while changing only the
            ' attribute changes what must be typed.
            SolLayerChange("8447")
        End Sub

        <CommandMethod("8448", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8448()
            ' A command method must be Public, take no parameters and return nothing. So the
            ' number cannot be passed in at run time, and each number needs its own Sub with its
            ' own literal.
            SolLayerChange("8448")
        End Sub

        <CommandMethod("8449", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8449()
            ' A command's position in the range is its number minus 8440. For example, 8449 − 8440
            ' = 9, so this is the 9th command, and the next block, 8450, is the 10th.
            SolLayerChange("8449")
        End Sub

        ''' <summary>
        ''' These are instance methods, not Shared ones. For non-Shared command methods, AutoCAD
        ''' creates a separate instance of the class for each open document. Any instance fields
        ''' used while these commands run are therefore kept per drawing, not shared across
        ''' drawings.
        ''' </summary>
        <CommandMethod("8450", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8450()
            ' A script line or menu macro that sends 8450 to the command line starts this method
            ' exactly as typing it does, with the same pickfirst handling.
            SolLayerChange("8450")
        End Sub

        <CommandMethod("8451", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8451()
            ' The flags are written separately on every attribute. To give one number different
            ' behaviour, such as transparency, edit only that attribute; the other 137 commands
            ' keep their own flags.
            SolLayerChange("8451")
        End Sub

        <CommandMethod("8452", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8452()
            SolLayerChange("8452")
        End Sub

        <CommandMethod("8453", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8453()
            ' If this number ever changes, the attribute string and this argument must change
            ' together. Searching for "8453" finds both here.
            SolLayerChange("8453")
        End Sub

        <CommandMethod("8454", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8454()
            SolLayerChange("8454")
        End Sub

        <CommandMethod("8455", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8455()
            ' The command ends when this Sub returns. Anything SolLayerChange does, including
            ' prompting the user, therefore happens inside this one command run.
            SolLayerChange("8455")
        End Sub

        <CommandMethod("8456", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8456()
            SolLayerChange("8456")
        End Sub

        <CommandMethod("8457", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8457()
            ' The command is not flagged NoUndoMarker, so AutoCAD records undo markers around it.
            ' A single U after 8457 can then step back over the changes made while it ran.
            SolLayerChange("8457")
        End Sub

        <CommandMethod("8458", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8458()
            SolLayerChange("8458")
        End Sub

        <CommandMethod("8459", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8459()
            SolLayerChange("8459")
        End Sub

        <CommandMethod("8460", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8460()
            ' Commands are registered when the assembly is loaded into AutoCAD, for example with
            ' NETLOAD. A .NET assembly cannot be unloaded from a running session, so a number
            ' added or renamed here becomes available only after AutoCAD is restarted and the
            ' assembly loaded again.
            SolLayerChange("8460")
        End Sub

        <CommandMethod("8461", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8461()
            SolLayerChange("8461")
        End Sub

        <CommandMethod("8462", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8462()
            SolLayerChange("8462")
        End Sub

        <CommandMethod("8463", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8463()
            SolLayerChange("8463")
        End Sub

        <CommandMethod("8464", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8464()
            ' CommandFlags is a bit field. To add a flag, combine it with Or, for example
            ' CommandFlags.UsePickSet Or CommandFlags.Transparent. Replacing UsePickSet instead
            ' would lose the preselected objects.
            SolLayerChange("8464")
        End Sub

        <CommandMethod("8465", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8465()
            SolLayerChange("8465")
        End Sub

        <CommandMethod("8466", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8466()
            SolLayerChange("8466")
        End Sub

        <CommandMethod("8467", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8467()
            SolLayerChange("8467")
        End Sub

        <CommandMethod("8468", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8468()
            ' Example: select three objects and then type 8468, and those three are still in the
            ' pickfirst set when SolLayerChange runs. Type 8468 with nothing selected, and that
            ' set is empty.
            SolLayerChange("8468")
        End Sub

        <CommandMethod("8469", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8469()
            SolLayerChange("8469")
        End Sub

        <CommandMethod("8470", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8470()
            ' These names contain only digits, so the case-insensitive matching AutoCAD applies to
            ' command names makes no difference. "8470" is matched only by exactly those four
            ' digits.
            SolLayerChange("8470")
        End Sub

        <CommandMethod("8471", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8471()
            SolLayerChange("8471")
        End Sub

        <CommandMethod("8472", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8472()
            ' Pressing Enter or Space at an empty command prompt repeats the last command. So
            ' after 8472, the same call with "8472" runs again without the number being typed.
            SolLayerChange("8472")
        End Sub

        <CommandMethod("8473", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8473()
            SolLayerChange("8473")
        End Sub

        <CommandMethod("8474", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8474()
            SolLayerChange("8474")
        End Sub

        <CommandMethod("8475", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8475()
            SolLayerChange("8475")
        End Sub

        <CommandMethod("8476", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8476()
            ' Counting with the same rule, 8476 − 8440 = 36: this is the 36th command, and 8578 −
            ' 8476 = 102 more follow it.
            SolLayerChange("8476")
        End Sub

        <CommandMethod("8477", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8477()
            SolLayerChange("8477")
        End Sub

        <CommandMethod("8478", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8478()
            SolLayerChange("8478")
        End Sub

        <CommandMethod("8479", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8479()
            SolLayerChange("8479")
        End Sub

        <CommandMethod("8480", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8480()
            SolLayerChange("8480")
        End Sub

        <CommandMethod("8481", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8481()
            SolLayerChange("8481")
        End Sub

        <CommandMethod("8482", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8482()
            SolLayerChange("8482")
        End Sub

        <CommandMethod("8483", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8483()
            SolLayerChange("8483")
        End Sub

        <CommandMethod("8484", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8484()
            SolLayerChange("8484")
        End Sub

        <CommandMethod("8485", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8485()
            SolLayerChange("8485")
        End Sub

        <CommandMethod("8486", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8486()
            ' Adding CommandFlags.Redraw, combined with UsePickSet, keeps the pickfirst set and
            ' grips after they are retrieved instead of clearing them. Without it, the selection
            ' does not survive the retrieval.
            SolLayerChange("8486")
        End Sub

        <CommandMethod("8487", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8487()
            SolLayerChange("8487")
        End Sub

        <CommandMethod("8488", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8488()
            SolLayerChange("8488")
        End Sub

        <CommandMethod("8489", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8489()
            SolLayerChange("8489")
        End Sub

        <CommandMethod("8490", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8490()
            SolLayerChange("8490")
        End Sub

        <CommandMethod("8491", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8491()
            SolLayerChange("8491")
        End Sub

        <CommandMethod("8492", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8492()
            SolLayerChange("8492")
        End Sub

        <CommandMethod("8493", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8493()
            SolLayerChange("8493")
        End Sub

        <CommandMethod("8494", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8494()
            SolLayerChange("8494")
        End Sub

        <CommandMethod("8495", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8495()
            SolLayerChange("8495")
        End Sub

        <CommandMethod("8496", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8496()
            SolLayerChange("8496")
        End Sub

        <CommandMethod("8497", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8497()
            SolLayerChange("8497")
        End Sub

        <CommandMethod("8498", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8498()
            SolLayerChange("8498")
        End Sub

        <CommandMethod("8499", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8499()
            SolLayerChange("8499")
        End Sub

        ''' <summary>
        ''' The numbers are plain strings, not integers, so leading characters and length matter.
        ''' For example, "08500" or "8500 " would be a different command name from "8500" and would
        ''' call SolLayerChange with a different argument.
        ''' </summary>
        <CommandMethod("8500", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8500()
            ' Nothing in the code treats the step from 84xx to 85xx specially. Every number is an
            ' independent string literal, so this block is written exactly like the ones before
            ' it.
            SolLayerChange("8500")
        End Sub

        <CommandMethod("8501", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8501()
            SolLayerChange("8501")
        End Sub

        <CommandMethod("8502", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8502()
            SolLayerChange("8502")
        End Sub

        <CommandMethod("8503", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8503()
            SolLayerChange("8503")
        End Sub

        <CommandMethod("8504", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8504()
            SolLayerChange("8504")
        End Sub

        <CommandMethod("8505", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8505()
            SolLayerChange("8505")
        End Sub

        <CommandMethod("8506", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8506()
            SolLayerChange("8506")
        End Sub

        <CommandMethod("8507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8507()
            SolLayerChange("8507")
        End Sub

        <CommandMethod("8508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8508()
            SolLayerChange("8508")
        End Sub

        <CommandMethod("8509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8509()
            SolLayerChange("8509")
        End Sub

        <CommandMethod("8510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8510()
            ' These are instance methods, so AutoCAD has to construct the class before the first
            ' of these commands runs in a drawing. The class therefore needs a public constructor
            ' without parameters.
            SolLayerChange("8510")
        End Sub

        <CommandMethod("8511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8511()
            SolLayerChange("8511")
        End Sub

        <CommandMethod("8512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8512()
            SolLayerChange("8512")
        End Sub

        <CommandMethod("8513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8513()
            SolLayerChange("8513")
        End Sub

        <CommandMethod("8514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8514()
            SolLayerChange("8514")
        End Sub

        <CommandMethod("8515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8515()
            SolLayerChange("8515")
        End Sub

        <CommandMethod("8516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8516()
            SolLayerChange("8516")
        End Sub

        <CommandMethod("8517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8517()
            SolLayerChange("8517")
        End Sub

        <CommandMethod("8518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8518()
            SolLayerChange("8518")
        End Sub

        <CommandMethod("8519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8519()
            SolLayerChange("8519")
        End Sub

        <CommandMethod("8520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8520()
            SolLayerChange("8520")
        End Sub

        <CommandMethod("8521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8521()
            SolLayerChange("8521")
        End Sub

        <CommandMethod("8522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8522()
            ' Example: 8522 − 8440 = 82, so this is the 82nd command, and 8578 − 8522 = 56 more
            ' follow it.
            SolLayerChange("8522")
        End Sub

        <CommandMethod("8523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8523()
            SolLayerChange("8523")
        End Sub

        <CommandMethod("8524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8524()
            SolLayerChange("8524")
        End Sub

        <CommandMethod("8525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8525()
            SolLayerChange("8525")
        End Sub

        <CommandMethod("8526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8526()
            SolLayerChange("8526")
        End Sub

        <CommandMethod("8527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8527()
            SolLayerChange("8527")
        End Sub

        <CommandMethod("8528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8528()
            SolLayerChange("8528")
        End Sub

        <CommandMethod("8529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8529()
            SolLayerChange("8529")
        End Sub

        <CommandMethod("8530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8530()
            SolLayerChange("8530")
        End Sub

        <CommandMethod("8531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8531()
            SolLayerChange("8531")
        End Sub

        <CommandMethod("8532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8532()
            SolLayerChange("8532")
        End Sub

        <CommandMethod("8533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8533()
            SolLayerChange("8533")
        End Sub

        <CommandMethod("8534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8534()
            ' The command runs in the drawing where the number was typed, which is the active
            ' document for the whole call. With several drawings open, only that one is current
            ' while SolLayerChange runs.
            SolLayerChange("8534")
        End Sub

        <CommandMethod("8535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8535()
            SolLayerChange("8535")
        End Sub

        <CommandMethod("8536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8536()
            SolLayerChange("8536")
        End Sub

        <CommandMethod("8537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8537()
            SolLayerChange("8537")
        End Sub

        <CommandMethod("8538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8538()
            SolLayerChange("8538")
        End Sub

        <CommandMethod("8539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8539()
            SolLayerChange("8539")
        End Sub

        <CommandMethod("8540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8540()
            SolLayerChange("8540")
        End Sub

        <CommandMethod("8541", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8541()
            SolLayerChange("8541")
        End Sub

        <CommandMethod("8542", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8542()
            SolLayerChange("8542")
        End Sub

        <CommandMethod("8543", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8543()
            SolLayerChange("8543")
        End Sub

        <CommandMethod("8544", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8544()
            SolLayerChange("8544")
        End Sub

        <CommandMethod("8545", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8545()
            SolLayerChange("8545")
        End Sub

        <CommandMethod("8546", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8546()
            ' Example: 8546 − 8440 = 106, so this is the 106th command, with 32 more after it up
            ' to 8578.
            SolLayerChange("8546")
        End Sub

        <CommandMethod("8547", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8547()
            SolLayerChange("8547")
        End Sub

        <CommandMethod("8548", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8548()
            SolLayerChange("8548")
        End Sub

        <CommandMethod("8549", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8549()
            SolLayerChange("8549")
        End Sub

        <CommandMethod("8550", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8550()
            SolLayerChange("8550")
        End Sub

        <CommandMethod("8551", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8551()
            SolLayerChange("8551")
        End Sub

        <CommandMethod("8552", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8552()
            SolLayerChange("8552")
        End Sub

        <CommandMethod("8553", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8553()
            SolLayerChange("8553")
        End Sub

        <CommandMethod("8554", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8554()
            SolLayerChange("8554")
        End Sub

        <CommandMethod("8555", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8555()
            SolLayerChange("8555")
        End Sub

        <CommandMethod("8556", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8556()
            SolLayerChange("8556")
        End Sub

        <CommandMethod("8557", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8557()
            SolLayerChange("8557")
        End Sub

        <CommandMethod("8558", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8558()
            ' Because the argument is a literal, the compiler cannot catch a mismatch with the
            ' attribute. After copying a block, check that the attribute, the method suffix and
            ' this string all show the same number.
            SolLayerChange("8558")
        End Sub

        <CommandMethod("8559", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8559()
            SolLayerChange("8559")
        End Sub

        <CommandMethod("8560", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8560()
            SolLayerChange("8560")
        End Sub

        <CommandMethod("8561", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8561()
            SolLayerChange("8561")
        End Sub

        <CommandMethod("8562", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8562()
            SolLayerChange("8562")
        End Sub

        <CommandMethod("8563", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8563()
            SolLayerChange("8563")
        End Sub

        <CommandMethod("8564", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8564()
            SolLayerChange("8564")
        End Sub

        <CommandMethod("8565", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8565()
            SolLayerChange("8565")
        End Sub

        <CommandMethod("8566", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8566()
            SolLayerChange("8566")
        End Sub

        <CommandMethod("8567", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8567()
            SolLayerChange("8567")
        End Sub

        <CommandMethod("8568", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8568()
            SolLayerChange("8568")
        End Sub

        <CommandMethod("8569", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8569()
            SolLayerChange("8569")
        End Sub

        <CommandMethod("8570", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8570()
            ' To remove a number, delete the attribute and the Sub together. A Sub left without
            ' its attribute is an ordinary method no command reaches, while an attribute moved
            ' onto another method would keep that number typeable.
            SolLayerChange("8570")
        End Sub

        <CommandMethod("8571", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8571()
            SolLayerChange("8571")
        End Sub

        <CommandMethod("8572", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8572()
            SolLayerChange("8572")
        End Sub

        <CommandMethod("8573", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8573()
            SolLayerChange("8573")
        End Sub

        <CommandMethod("8574", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8574()
            SolLayerChange("8574")
        End Sub

        <CommandMethod("8575", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8575()
            SolLayerChange("8575")
        End Sub

        <CommandMethod("8576", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8576()
            SolLayerChange("8576")
        End Sub

        <CommandMethod("8577", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8577()
            ' Example: 8577 − 8440 = 137, so this is the 137th command, one before the last.
            SolLayerChange("8577")
        End Sub

        ''' <summary>
        ''' 8578 is the last number in the range. From 8441 to 8578 inclusive there are 138
        ''' commands, each a separate registration with its own method. No command here accepts a
        ''' number as input, so values outside this range have no command to run.
        ''' </summary>
        <CommandMethod("8578", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8578()
            ' A number added after 8578 needs a new block here, with all three places changed. The
            ' order of blocks in the file does not affect registration, but keeping them ascending
            ' makes gaps and duplicates easy to spot.
            SolLayerChange("8578")
        End Sub

    End Class

End Namespace
