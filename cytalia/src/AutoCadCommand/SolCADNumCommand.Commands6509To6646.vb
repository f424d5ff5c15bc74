Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Imports cytalia.AutoCadCommand
Imports cytalia.SolEnum
Imports cytalia.SolFunction
Imports cytalia.SolVariables

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' All three places in each block must carry the same number: the CommandMethod name, the
    ''' number at the end of the method name, and the text passed to SolLayerChange. SolLayerChange
    ''' receives only that text. If the attribute says one number and the argument another, typing
    ''' the first number acts on the layer linked to the second, and nothing reports the mismatch.
    ''' When adding or editing a block, change all three together.
    ''' </summary>
    <CommandMethod("6509", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6509()
        ' UsePickSet is the flag that makes the objects selected before the number was typed
        ' available to the command, so SolLayerChange can act on them. Dropping it leaves the
        ' pickfirst selection out of reach of this command. Modal is the default command behaviour
        ' and only documents intent. Keep both flags identical on every block so all numbers
        ' behave the same way on a preselection.
        SolLayerChange("6509")
    End Sub
    ''' <summary>
    ''' These handlers are instance methods, not Shared. AutoCAD creates one instance of
    ''' SolCADNumCommand per open document, the first time one of its instance commands runs in that
    ''' document. Any instance field this class holds is therefore kept per drawing, not shared
    ''' between drawings.
    ''' </summary>
    <CommandMethod("6510", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6510()
        ' The number is passed as a String, not as an Integer, so it matches the command name
        ' character for character. Any lookup keyed on it compares text, not numeric value.
        SolLayerChange("6510")
    End Sub
    ''' <summary>
    ''' Every command number must be registered only once across the whole plugin. The method name
    ''' must also be unique across every part of this Partial class, otherwise the project does not
    ''' compile. Copying a block without renaming both is the usual way to break either rule.
    ''' </summary>
    <CommandMethod("6511", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6511()
        ' The literal must read exactly "6511", the same characters as the attribute name above,
        ' with no spaces or padding. This text is the only thing the handler hands on, and nothing
        ' here checks it against the attribute.
        SolLayerChange("6511")
    End Sub
    ''' <summary>
    ''' The attribute takes two arguments: the global command name the user types, and one
    ''' CommandFlags value built with Or. Or unions the bits so both flags are set, while joining
    ''' them with And instead would drop UsePickSet from the value.
    ''' </summary>
    <CommandMethod("6512", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6512()
        ' The handler has no parameters and reads no input, so which number was typed reaches
        ' SolLayerChange only through this fixed literal.
        SolLayerChange("6512")
    End Sub
    ''' <summary>
    ''' No Transparent flag is given, so none of these numbers can be started while another command
    ''' is active and waiting for input. Each one runs only when no other command is in progress.
    ''' </summary>
    <CommandMethod("6513", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6513()
        ' Worked position: 6513 - 6509 + 1 = 5, so this is the fifth block, and the same
        ' subtraction gives the place of any number in the run.
        SolLayerChange("6513")
    End Sub
    ''' <summary>
    ''' Nothing in these handlers catches exceptions, so an error thrown inside SolLayerChange
    ''' leaves this method unchanged and is left to AutoCAD's own handling of a failing command.
    ''' </summary>
    <CommandMethod("6514", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6514()
        ' The body is one call with no branch, so the blocks differ only in the text they carry.
        ' Behaviour for one number can only differ from another's inside SolLayerChange.
        SolLayerChange("6514")
    End Sub
    <CommandMethod("6515", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6515()
        ' The method name is never typed by the user; only the attribute's string is. Renaming
        ' this Sub changes nothing at the command line, as long as the new name stays unique in
        ' the class.
        SolLayerChange("6515")
    End Sub
    <CommandMethod("6516", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6516()
        ' Because the name is text, "06516" would register as a separate command from "6516". The
        ' literal and the attribute must both stay free of leading zeros to remain the same
        ' command.
        SolLayerChange("6516")
    End Sub
    <CommandMethod("6517", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6517()
        ' Removing a block unregisters its number: typing it then reaches no handler here, and
        ' SolLayerChange is never called with that text.
        SolLayerChange("6517")
    End Sub
    <CommandMethod("6518", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6518()
        ' Worked position: 6518 - 6509 + 1 = 10, so this is the tenth block of the run.
        SolLayerChange("6518")
    End Sub
    <CommandMethod("6519", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6519()
        ' The first stretch, before the note on 6530, holds 6509 to 6529, which is 6529 - 6509 + 1
        ' = 21 blocks.
        SolLayerChange("6519")
    End Sub
    <CommandMethod("6520", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6520()
        ' Each handler passes a string literal, so the argument is fixed at compile time. No
        ' field, setting or selection state of this class decides which number is sent.
        SolLayerChange("6520")
    End Sub
    <CommandMethod("6521", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6521()
        SolLayerChange("6521")
    End Sub
    <CommandMethod("6522", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6522()
        ' A shorter text such as "652" is a different command name from "6522" and is not
        ' registered anywhere in this file, so a partial number never reaches these handlers.
        SolLayerChange("6522")
    End Sub
    <CommandMethod("6523", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6523()
        ' Worked position: 6523 - 6509 + 1 = 15, the fifteenth block.
        SolLayerChange("6523")
    End Sub
    <CommandMethod("6524", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6524()
        ' Any value SolLayerChange might return is discarded by this call statement, here and in
        ' every other block, so the command itself reports no result of its own.
        SolLayerChange("6524")
    End Sub
    <CommandMethod("6525", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6525()
        ' The call is unconditional, so SolLayerChange runs the same way whether or not anything
        ' was selected beforehand. An empty preselection is left for it to deal with.
        SolLayerChange("6525")
    End Sub
    <CommandMethod("6526", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6526()
        SolLayerChange("6526")
    End Sub
    <CommandMethod("6527", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6527()
        SolLayerChange("6527")
    End Sub
    <CommandMethod("6528", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6528()
        SolLayerChange("6528")
    End Sub
    <CommandMethod("6529", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6529()
        ' This closes the first stretch: 6529 is the 21st block, and the next one, 6530, starts a
        ' stretch of 70.
        SolLayerChange("6529")
    End Sub
    ''' <summary>
    ''' Each block is only a thin entry point. Whatever happens with the selection, the target layer
    ''' or an unknown number is decided inside SolLayerChange, so a change of behaviour for all
    ''' numbers belongs there, not in these 138 wrappers.
    ''' </summary>
    <CommandMethod("6530", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6530()
        ' The stretch opened here runs from 6530 to 6599, which is 6599 - 6530 + 1 = 70 blocks,
        ' ending just before the note on 6600.
        SolLayerChange("6530")
    End Sub
    <CommandMethod("6531", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6531()
        ' Worked position: 6532 - 6509 + 1 = 24, so 23 blocks come before this one.
        SolLayerChange("6531")
    End Sub
    <CommandMethod("6532", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6532()
        SolLayerChange("6532")
    End Sub
    <CommandMethod("6533", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6533()
        SolLayerChange("6533")
    End Sub
    <CommandMethod("6534", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6534()
        SolLayerChange("6534")
    End Sub
    <CommandMethod("6535", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6535()
        ' 6535 is the 27th block, from 6535 - 6509 + 1 = 27, and the sixth of the middle stretch,
        ' from 6535 - 6530 + 1 = 6.
        SolLayerChange("6535")
    End Sub
    <CommandMethod("6536", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6536()
        SolLayerChange("6536")
    End Sub
    <CommandMethod("6537", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6537()
        ' The call is unqualified, so it binds to whichever SolLayerChange is in scope for this
        ' class, through its own members or the Imports at the head of the file. Here it is always
        ' given one String argument.
        SolLayerChange("6537")
    End Sub
    <CommandMethod("6538", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6538()
        SolLayerChange("6538")
    End Sub
    <CommandMethod("6539", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6539()
        SolLayerChange("6539")
    End Sub
    <CommandMethod("6540", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6540()
        ' Worked position: 6540 - 6509 + 1 = 32, so 32 of the 138 blocks lie at or above this
        ' point.
        SolLayerChange("6540")
    End Sub
    <CommandMethod("6541", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6541()
        SolLayerChange("6541")
    End Sub
    <CommandMethod("6542", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6542()
        ' AutoCAD calls a command handler with no arguments, which is why each Sub here has an
        ' empty parameter list. A handler that needed parameters would have no way to receive them
        ' from the command line.
        SolLayerChange("6542")
    End Sub
    <CommandMethod("6543", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6543()
        SolLayerChange("6543")
    End Sub
    <CommandMethod("6544", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6544()
        SolLayerChange("6544")
    End Sub
    <CommandMethod("6545", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6545()
        ' 6545 - 6509 + 1 = 37, making this the 37th block.
        SolLayerChange("6545")
    End Sub
    <CommandMethod("6546", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6546()
        SolLayerChange("6546")
    End Sub
    <CommandMethod("6547", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6547()
        SolLayerChange("6547")
    End Sub
    <CommandMethod("6548", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6548()
        ' A script or menu macro that runs "6548" goes through this same registered name as typing
        ' it does, so such callers also depend on this attribute string staying unchanged.
        SolLayerChange("6548")
    End Sub
    <CommandMethod("6549", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6549()
        SolLayerChange("6549")
    End Sub
    <CommandMethod("6550", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6550()
        ' Worked position: 6550 - 6509 + 1 = 42, the 21st of the middle stretch, from 6550 - 6530
        ' + 1 = 21.
        SolLayerChange("6550")
    End Sub
    <CommandMethod("6551", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6551()
        SolLayerChange("6551")
    End Sub
    <CommandMethod("6552", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6552()
        SolLayerChange("6552")
    End Sub
    <CommandMethod("6553", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6553()
        ' The compiler rejects two Subs with the same name but does not compare attribute strings.
        ' Two blocks both carrying "6553" under different method names would therefore build
        ' without complaint.
        SolLayerChange("6553")
    End Sub
    <CommandMethod("6554", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6554()
        SolLayerChange("6554")
    End Sub
    <CommandMethod("6555", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6555()
        SolLayerChange("6555")
    End Sub
    <CommandMethod("6556", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6556()
        ' 6556 is the 48th block, from 6556 - 6509 + 1 = 48.
        SolLayerChange("6556")
    End Sub
    <CommandMethod("6557", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6557()
        SolLayerChange("6557")
    End Sub
    <CommandMethod("6558", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6558()
        SolLayerChange("6558")
    End Sub
    <CommandMethod("6559", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6559()
        SolLayerChange("6559")
    End Sub
    <CommandMethod("6560", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6560()
        ' Worked position: 6560 - 6509 + 1 = 52, leaving 138 - 52 = 86 blocks after it.
        SolLayerChange("6560")
    End Sub
    <CommandMethod("6561", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6561()
        SolLayerChange("6561")
    End Sub
    <CommandMethod("6562", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6562()
        SolLayerChange("6562")
    End Sub
    <CommandMethod("6563", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6563()
        SolLayerChange("6563")
    End Sub
    <CommandMethod("6564", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6564()
        SolLayerChange("6564")
    End Sub
    <CommandMethod("6565", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6565()
        ' 6565 - 6509 + 1 = 57, so this is the 57th block of the run.
        SolLayerChange("6565")
    End Sub
    <CommandMethod("6566", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6566()
        SolLayerChange("6566")
    End Sub
    <CommandMethod("6567", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6567()
        SolLayerChange("6567")
    End Sub
    <CommandMethod("6568", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6568()
        SolLayerChange("6568")
    End Sub
    <CommandMethod("6569", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6569()
        SolLayerChange("6569")
    End Sub
    <CommandMethod("6570", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6570()
        ' Worked position: 6570 - 6509 + 1 = 62, so this is the 62nd block overall and the 41st of
        ' the middle stretch, from 6570 - 6530 + 1 = 41.
        SolLayerChange("6570")
    End Sub
    <CommandMethod("6571", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6571()
        SolLayerChange("6571")
    End Sub
    <CommandMethod("6572", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6572()
        SolLayerChange("6572")
    End Sub
    <CommandMethod("6573", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6573()
        SolLayerChange("6573")
    End Sub
    <CommandMethod("6574", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6574()
        SolLayerChange("6574")
    End Sub
    <CommandMethod("6575", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6575()
        ' 6575 is the 67th block, from 6575 - 6509 + 1 = 67.
        SolLayerChange("6575")
    End Sub
    <CommandMethod("6576", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6576()
        SolLayerChange("6576")
    End Sub
    <CommandMethod("6577", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6577()
        SolLayerChange("6577")
    End Sub
    <CommandMethod("6578", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6578()
        SolLayerChange("6578")
    End Sub
    <CommandMethod("6579", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6579()
        SolLayerChange("6579")
    End Sub
    <CommandMethod("6580", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6580()
        ' Worked position: 6580 - 6509 + 1 = 72, and the 138 - 72 = 66 blocks after it run up to
        ' 6646.
        SolLayerChange("6580")
    End Sub
    <CommandMethod("6581", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6581()
        SolLayerChange("6581")
    End Sub
    <CommandMethod("6582", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6582()
        SolLayerChange("6582")
    End Sub
    <CommandMethod("6583", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6583()
        SolLayerChange("6583")
    End Sub
    <CommandMethod("6584", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6584()
        SolLayerChange("6584")
    End Sub
    <CommandMethod("6585", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6585()
        ' 6585 - 6509 + 1 = 77, the 77th block.
        SolLayerChange("6585")
    End Sub
    <CommandMethod("6586", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6586()
        SolLayerChange("6586")
    End Sub
    <CommandMethod("6587", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6587()
        SolLayerChange("6587")
    End Sub
    <CommandMethod("6588", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6588()
        SolLayerChange("6588")
    End Sub
    <CommandMethod("6589", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6589()
        SolLayerChange("6589")
    End Sub
    <CommandMethod("6590", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6590()
        ' Worked position: 6590 - 6509 + 1 = 82, and 6599 - 6590 = 9 blocks remain in the middle
        ' stretch after this one.
        SolLayerChange("6590")
    End Sub
    <CommandMethod("6591", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6591()
        SolLayerChange("6591")
    End Sub
    <CommandMethod("6592", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6592()
        SolLayerChange("6592")
    End Sub
    <CommandMethod("6593", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6593()
        SolLayerChange("6593")
    End Sub
    <CommandMethod("6594", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6594()
        SolLayerChange("6594")
    End Sub
    <CommandMethod("6595", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6595()
        ' 6595 - 6509 + 1 = 87, the 87th block.
        SolLayerChange("6595")
    End Sub
    <CommandMethod("6596", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6596()
        SolLayerChange("6596")
    End Sub
    <CommandMethod("6597", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6597()
        SolLayerChange("6597")
    End Sub
    <CommandMethod("6598", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6598()
        SolLayerChange("6598")
    End Sub
    <CommandMethod("6599", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6599()
        ' This ends the middle stretch: 6599 is the 91st block, and 21 + 70 = 91 blocks lie in the
        ' first two stretches together.
        SolLayerChange("6599")
    End Sub
    ''' <summary>
    ''' The blocks are ordered by number only for lookup. Registration does not depend on their
    ''' order, so a block can sit anywhere in the class as long as its three numbers agree.
    ''' </summary>
    <CommandMethod("6600", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6600()
        ' The last stretch runs from 6600 to 6646, which is 6646 - 6600 + 1 = 47 blocks. Adding 91
        ' + 47 = 138 matches the total for the whole run.
        SolLayerChange("6600")
    End Sub
    <CommandMethod("6601", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6601()
        SolLayerChange("6601")
    End Sub
    <CommandMethod("6602", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6602()
        SolLayerChange("6602")
    End Sub
    <CommandMethod("6603", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6603()
        SolLayerChange("6603")
    End Sub
    <CommandMethod("6604", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6604()
        SolLayerChange("6604")
    End Sub
    <CommandMethod("6605", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6605()
        ' 6605 - 6509 + 1 = 97, the 97th block.
        SolLayerChange("6605")
    End Sub
    <CommandMethod("6606", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6606()
        SolLayerChange("6606")
    End Sub
    <CommandMethod("6607", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6607()
        SolLayerChange("6607")
    End Sub
    <CommandMethod("6608", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6608()
        SolLayerChange("6608")
    End Sub
    <CommandMethod("6609", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6609()
        SolLayerChange("6609")
    End Sub
    <CommandMethod("6610", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6610()
        ' Worked position: 6610 - 6509 + 1 = 102, the eleventh of the last stretch, from 6610 -
        ' 6600 + 1 = 11.
        SolLayerChange("6610")
    End Sub
    <CommandMethod("6611", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6611()
        SolLayerChange("6611")
    End Sub
    <CommandMethod("6612", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6612()
        SolLayerChange("6612")
    End Sub
    <CommandMethod("6613", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6613()
        SolLayerChange("6613")
    End Sub
    <CommandMethod("6614", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6614()
        SolLayerChange("6614")
    End Sub
    <CommandMethod("6615", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6615()
        ' 6615 - 6509 + 1 = 107, the 107th block.
        SolLayerChange("6615")
    End Sub
    <CommandMethod("6616", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6616()
        SolLayerChange("6616")
    End Sub
    <CommandMethod("6617", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6617()
        SolLayerChange("6617")
    End Sub
    <CommandMethod("6618", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6618()
        SolLayerChange("6618")
    End Sub
    <CommandMethod("6619", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6619()
        SolLayerChange("6619")
    End Sub
    <CommandMethod("6620", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6620()
        ' Worked position: 6620 - 6509 + 1 = 112, the 21st of the last stretch, from 6620 - 6600 +
        ' 1 = 21.
        SolLayerChange("6620")
    End Sub
    <CommandMethod("6621", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6621()
        SolLayerChange("6621")
    End Sub
    <CommandMethod("6622", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6622()
        SolLayerChange("6622")
    End Sub
    <CommandMethod("6623", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6623()
        SolLayerChange("6623")
    End Sub
    <CommandMethod("6624", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6624()
        SolLayerChange("6624")
    End Sub
    <CommandMethod("6625", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6625()
        ' 6625 - 6509 + 1 = 117, the 117th block.
        SolLayerChange("6625")
    End Sub
    <CommandMethod("6626", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6626()
        SolLayerChange("6626")
    End Sub
    <CommandMethod("6627", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6627()
        SolLayerChange("6627")
    End Sub
    <CommandMethod("6628", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6628()
        SolLayerChange("6628")
    End Sub
    <CommandMethod("6629", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6629()
        SolLayerChange("6629")
    End Sub
    <CommandMethod("6630", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6630()
        ' Worked position: 6630 - 6509 + 1 = 122, leaving 138 - 122 = 16 blocks to the end.
        SolLayerChange("6630")
    End Sub
    <CommandMethod("6631", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6631()
        SolLayerChange("6631")
    End Sub
    <CommandMethod("6632", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6632()
        SolLayerChange("6632")
    End Sub
    <CommandMethod("6633", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6633()
        SolLayerChange("6633")
    End Sub
    <CommandMethod("6634", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6634()
        SolLayerChange("6634")
    End Sub
    <CommandMethod("6635", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6635()
        ' 6635 - 6509 + 1 = 127, the 127th block.
        SolLayerChange("6635")
    End Sub
    <CommandMethod("6636", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6636()
        SolLayerChange("6636")
    End Sub
    <CommandMethod("6637", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6637()
        SolLayerChange("6637")
    End Sub
    <CommandMethod("6638", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6638()
        SolLayerChange("6638")
    End Sub
    <CommandMethod("6639", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6639()
        SolLayerChange("6639")
    End Sub
    <CommandMethod("6640", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6640()
        ' Worked position: 6640 - 6509 + 1 = 132, with six blocks, 6641 to 6646, still to come.
        SolLayerChange("6640")
    End Sub
    <CommandMethod("6641", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6641()
        SolLayerChange("6641")
    End Sub
    <CommandMethod("6642", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6642()
        SolLayerChange("6642")
    End Sub
    <CommandMethod("6643", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6643()
        SolLayerChange("6643")
    End Sub
    <CommandMethod("6644", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6644()
        SolLayerChange("6644")
    End Sub
    <CommandMethod("6645", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6645()
        ' 6645 is the 137th block, from 6645 - 6509 + 1 = 137, and the last one before the closing
        ' note.
        SolLayerChange("6645")
    End Sub
    ''' <summary>
    ''' This is the end of the run. The numbers 6509 to 6646 are contiguous, giving 6646 - 6509 + 1
    ''' = 138 commands with one block per number and no gaps. To extend the run, add blocks after
    ''' this one using the next number, 6647, in all three places.
    ''' </summary>
    <CommandMethod("6646", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6646()
        ' As in every block, this text is the only input the handler supplies. The number 6646
        ' therefore reaches SolLayerChange exactly as written here, not as read back from the
        ' command line.
        SolLayerChange("6646")
    End Sub


End Class
End Namespace
