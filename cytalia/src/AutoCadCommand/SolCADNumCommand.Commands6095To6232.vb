Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' CommandMethod registers this Sub under the global command name 6095, so typing 6095 at the
    ''' AutoCAD command line runs it, and the Sub's own name is never typed. UsePickSet keeps the
    ''' objects selected before the command starts available as the pickfirst set instead of
    ''' clearing them, so the call below runs with that selection still in place.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6095", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6095()
        ' The argument is a literal string equal to the command name, for example "6095" for
        ' command 6095. Nothing here converts it to a number, so the called routine receives the
        ' same four characters the user typed. If the argument differs from the attribute name,
        ' typing one number passes another.
        SolLayerChange("6095")
    End Sub
    ''' <summary>
    ''' The number goes up by exactly one per block. A missing or repeated number breaks the
    ''' one-to-one match between typed command and value passed.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6096", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6096()
        ' Like every block in this run, the body is this one call with no Try block. An exception
        ' thrown inside SolLayerChange is not caught here and ends the command in AutoCAD, and
        ' nothing follows the call.
        SolLayerChange("6096")
    End Sub
    ''' <summary>
    ''' The Sub is an instance member, not Shared, so AutoCAD creates one SolCADNumCommand object
    ''' per open document the first time one of these commands runs in it. Any instance state
    ''' SolLayerChange reads therefore belongs to the drawing the command was typed in.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6097", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6097()
        ' Only a global name is given, so AutoCAD also uses 6097 as the local name; typed as 6097
        ' or as _6097, the same Sub runs.
        SolLayerChange("6097")
    End Sub
    ''' <summary>
    ''' The attribute writes CommandFlags without a namespace through the file's Imports of
    ''' Autodesk.AutoCAD.Runtime, while CommandMethod is written with the full namespace. Both
    ''' resolve to the same namespace, so either spelling works in a new block.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6098", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6098()
        ' The command is registered without the Transparent flag, so it cannot be started with an
        ' apostrophe while another command is waiting for input. It runs only from a free command
        ' prompt.
        SolLayerChange("6098")
    End Sub
    ''' <summary>
    ''' AutoCAD wraps each command in its own undo group, so whatever is changed in the drawing
    ''' during one run of 6099 is undone together by a single U.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6099", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6099()
        ' Pressing Enter at an empty prompt repeats the last command, so Enter after 6099 runs
        ' this same Sub again with "6099". The pickfirst selection it sees is whatever is selected
        ' at that moment.
        SolLayerChange("6099")
    End Sub
    ''' <summary>
    ''' At 6100 the numbers keep four digits, so every command name and argument in the run has the
    ''' same length.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6100", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6100()
        ' Counting from 6095, a command's position is its number minus 6094. For this block 6100 −
        ' 6094 = 6, and for the last block 6232 − 6094 = 138, which is also the total number of
        ' commands.
        SolLayerChange("6100")
    End Sub
    ''' <summary>
    ''' No Session flag is set, so the command runs in document context, and AutoCAD locks the
    ''' active document for the length of the call. Code reached from here can therefore change that
    ''' drawing's database without taking a lock of its own.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6101", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6101()
        SolLayerChange("6101")
    End Sub
    ''' <summary>
    ''' UsePickSet only preserves the pickfirst selection. If the user selected nothing before
    ''' typing 6102, the set is simply empty when the call below runs, and this block adds no check
    ''' for that case.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6102", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6102()
        SolLayerChange("6102")
    End Sub
    ''' <summary>
    ''' VB requires each Sub with the same parameter list to have a unique name within the class.
    ''' Copying a block without changing the suffix therefore fails to compile, while a forgotten
    ''' attribute or argument still compiles.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6103", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6103()
        SolLayerChange("6103")
    End Sub
    ''' <summary>
    ''' AutoCAD finds command methods by reading CommandMethod attributes in the loaded assembly.
    ''' Without this attribute the Sub would stay in the class but could not be typed as a command.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6104", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6104()
        SolLayerChange("6104")
    End Sub
    ''' <summary>
    ''' Without the Redraw flag, AutoCAD clears the pickfirst set once the command retrieves it, so
    ''' a selection used by one run of 6105 is not handed again to the next command typed.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6105", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6105()
        SolLayerChange("6105")
    End Sub
    ''' <summary>
    ''' The name is only digits, so a script, a menu macro or a string sent with
    ''' Document.SendStringToExecute starts this command with 6106 followed by a space or newline,
    ''' the same as typing it.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6106", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6106()
        SolLayerChange("6106")
    End Sub
    ''' <summary>
    ''' 6107 is the thirteenth command, since 6107 − 6094 = 13. AutoCAD registers the commands by
    ''' their attributes, not by their order in the class, so the ascending order of the blocks
    ''' matters only to readers.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6107", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6107()
        SolLayerChange("6107")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6108", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6108()
        SolLayerChange("6108")
    End Sub
    ''' <summary>
    ''' The method suffix matches the number but means nothing to AutoCAD. Renaming
    ''' SolNumberCommand6109 leaves command 6109 working, while changing the attribute text changes
    ''' what the user must type.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6109", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6109()
        SolLayerChange("6109")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6110", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6110()
        SolLayerChange("6110")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6111", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6111()
        SolLayerChange("6111")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6112", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6112()
        SolLayerChange("6112")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6113", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6113()
        SolLayerChange("6113")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6114", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6114()
        SolLayerChange("6114")
    End Sub
    ''' <summary>
    ''' From 6095 to 6115 is 21 commands, and each one is a separate entry in AutoCAD's command
    ''' table. All 138 names in this run are registered individually rather than as one command that
    ''' takes a number.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6115", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6115()
        ' A command method is a Sub with no parameters, so this string literal is the only value
        ' passed as an argument from here to SolLayerChange.
        SolLayerChange("6115")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6116", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6116()
        SolLayerChange("6116")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6117", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6117()
        SolLayerChange("6117")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6118", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6118()
        SolLayerChange("6118")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6119", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6119()
        SolLayerChange("6119")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6120", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6120()
        SolLayerChange("6120")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6121", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6121()
        SolLayerChange("6121")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6122", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6122()
        SolLayerChange("6122")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6123", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6123()
        SolLayerChange("6123")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6124", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6124()
        SolLayerChange("6124")
    End Sub
    ''' <summary>
    ''' Within this run the command name, the Sub suffix and the argument are the same four digits.
    ''' A search for 6125 therefore finds all three places that must change together.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6125", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6125()
        SolLayerChange("6125")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6126", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6126()
        SolLayerChange("6126")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6127", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6127()
        SolLayerChange("6127")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6128", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6128()
        SolLayerChange("6128")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6129()
        SolLayerChange("6129")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6130()
        SolLayerChange("6130")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6131()
        SolLayerChange("6131")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6132()
        SolLayerChange("6132")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6133()
        SolLayerChange("6133")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6134()
        SolLayerChange("6134")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6135()
        SolLayerChange("6135")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6136()
        SolLayerChange("6136")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6137()
        SolLayerChange("6137")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6138()
        SolLayerChange("6138")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6139()
        SolLayerChange("6139")
    End Sub
    ''' <summary>
    ''' With UsePickSet set, selecting objects first and then typing 6140 hands that selection to
    ''' the command. Selecting nothing first does not make AutoCAD prompt for objects on its own.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6140()
        SolLayerChange("6140")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6141()
        SolLayerChange("6141")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6142()
        SolLayerChange("6142")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6143()
        SolLayerChange("6143")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6144()
        SolLayerChange("6144")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6145()
        SolLayerChange("6145")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6146()
        SolLayerChange("6146")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6147()
        SolLayerChange("6147")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6148()
        SolLayerChange("6148")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6149()
        SolLayerChange("6149")
    End Sub
    ''' <summary>
    ''' 6150 is the 56th command, since 6150 − 6094 = 56.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6150()
        SolLayerChange("6150")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6151()
        SolLayerChange("6151")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6152()
        SolLayerChange("6152")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6153()
        SolLayerChange("6153")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6154()
        SolLayerChange("6154")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6155()
        SolLayerChange("6155")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6156()
        SolLayerChange("6156")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6157()
        SolLayerChange("6157")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6158()
        SolLayerChange("6158")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6159()
        SolLayerChange("6159")
    End Sub
    ''' <summary>
    ''' The flags value is a single CommandFlags member. Combining more would use Or, for example
    ''' CommandFlags.UsePickSet Or CommandFlags.Redraw, and would apply only to the command whose
    ''' attribute is edited.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6160()
        SolLayerChange("6160")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6161()
        SolLayerChange("6161")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6162()
        SolLayerChange("6162")
    End Sub
    ''' <summary>
    ''' 6163 is command 69 of 138, the middle of the run. The blocks on either side follow the same
    ''' pattern with only the digits changed.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6163()
        SolLayerChange("6163")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6164()
        SolLayerChange("6164")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6165()
        SolLayerChange("6165")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6166()
        SolLayerChange("6166")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6167()
        SolLayerChange("6167")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6168()
        SolLayerChange("6168")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6169()
        SolLayerChange("6169")
    End Sub
    ''' <summary>
    ''' Commands are looked up by the exact text typed, so 6170 and _6170 reach this Sub, but 06170
    ''' or 6170.0 do not. The digits must match the attribute exactly.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6170()
        SolLayerChange("6170")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6171()
        SolLayerChange("6171")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6172()
        SolLayerChange("6172")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6173()
        SolLayerChange("6173")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6174()
        SolLayerChange("6174")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6175()
        SolLayerChange("6175")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6176()
        SolLayerChange("6176")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6177()
        SolLayerChange("6177")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6178()
        SolLayerChange("6178")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6179()
        SolLayerChange("6179")
    End Sub
    ''' <summary>
    ''' An attribute argument must be a constant, so the command name cannot be computed in a loop
    ''' or taken from a variable. Each of the 138 numbers needs its own attribute written out like
    ''' this one.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6180()
        SolLayerChange("6180")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6181()
        SolLayerChange("6181")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6182()
        SolLayerChange("6182")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6183()
        SolLayerChange("6183")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6184()
        SolLayerChange("6184")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6185()
        SolLayerChange("6185")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6186()
        SolLayerChange("6186")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6187()
        SolLayerChange("6187")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6188()
        SolLayerChange("6188")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6189()
        SolLayerChange("6189")
    End Sub
    ''' <summary>
    ''' Loading the assembly registers all of these commands at once. A block added later takes
    ''' effect only after the rebuilt assembly is loaded in a new AutoCAD session, because a loaded
    ''' .NET assembly cannot be unloaded.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6190()
        SolLayerChange("6190")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6191()
        SolLayerChange("6191")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6192()
        SolLayerChange("6192")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6193()
        SolLayerChange("6193")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6194()
        SolLayerChange("6194")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6195()
        SolLayerChange("6195")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6196()
        SolLayerChange("6196")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6197()
        SolLayerChange("6197")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6198()
        SolLayerChange("6198")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6199", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6199()
        SolLayerChange("6199")
    End Sub
    ''' <summary>
    ''' 6200 − 6094 = 106, so 6200 is the 106th command, leaving 32 more up to 6232.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6200", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6200()
        SolLayerChange("6200")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6201", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6201()
        SolLayerChange("6201")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6202", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6202()
        SolLayerChange("6202")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6203", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6203()
        SolLayerChange("6203")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6204", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6204()
        SolLayerChange("6204")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6205", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6205()
        SolLayerChange("6205")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6206", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6206()
        SolLayerChange("6206")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6207", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6207()
        SolLayerChange("6207")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6208", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6208()
        SolLayerChange("6208")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6209", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6209()
        SolLayerChange("6209")
    End Sub
    ''' <summary>
    ''' The document this command works on is the one active when 6210 is typed. AutoCAD runs
    ''' document-context commands against that document, not against another open drawing.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6210", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6210()
        SolLayerChange("6210")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6211", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6211()
        SolLayerChange("6211")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6212", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6212()
        SolLayerChange("6212")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6213", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6213()
        SolLayerChange("6213")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6214", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6214()
        SolLayerChange("6214")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6215", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6215()
        SolLayerChange("6215")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6216", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6216()
        SolLayerChange("6216")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6217", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6217()
        SolLayerChange("6217")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6218", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6218()
        SolLayerChange("6218")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6219", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6219()
        SolLayerChange("6219")
    End Sub
    ''' <summary>
    ''' From 6220 the run has 13 commands left, 6220 through 6232, and each still passes its own
    ''' number.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6220", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6220()
        SolLayerChange("6220")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6221", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6221()
        SolLayerChange("6221")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6222", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6222()
        SolLayerChange("6222")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6223", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6223()
        SolLayerChange("6223")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6224", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6224()
        SolLayerChange("6224")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6225", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6225()
        SolLayerChange("6225")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6226", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6226()
        SolLayerChange("6226")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6227", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6227()
        SolLayerChange("6227")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6228", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6228()
        SolLayerChange("6228")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6229", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6229()
        SolLayerChange("6229")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("6230", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6230()
        SolLayerChange("6230")
    End Sub
    ''' <summary>
    ''' 6231 is the second-to-last command. Its argument, like the others, is exactly the attribute
    ''' text, "6231".
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6231", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6231()
        ' The final block, 6232, has the same single-call body as this one, so a command appended
        ' after it can be copied from either.
        SolLayerChange("6231")
    End Sub
    ''' <summary>
    ''' This is the last command of the run. A new number is added as a new block after this one,
    ''' with 6233 in the attribute, the method suffix and the argument.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("6232", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6232()
        ' This string must stay equal to the command name 6232 on the attribute above.
        SolLayerChange("6232")
    End Sub
End Class
End Namespace
