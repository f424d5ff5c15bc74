' Registers 138 AutoCAD commands, named by the consecutive numbers 6233 through 6370, on the
' SolCADNumCommand class. Each command method has one statement: it calls SolLayerChange with its
' own command number as a string. The number the user types is therefore the only thing that tells
' one command's work apart from another's. Every registration carries CommandFlags.UsePickSet, so
' objects selected before the command is entered are still available while it runs. The methods
' share no state and need no call order; each is a separate entry point that AutoCAD calls by
' name.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.BasicLib
Imports cytalia.AutoCadLib
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' レイヤー分け6233
    ''' </summary>
    <CommandMethod("6233", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6233()
        ' The literal passed here must be the same text as the name in the CommandMethod attribute
        ' above. Typing 6233 at the AutoCAD prompt runs this line and forwards "6233" unchanged,
        ' and that string is all SolLayerChange gets to choose its behaviour.
        SolLayerChange("6233")
    End Sub
    ''' <summary>
    ''' レイヤー分け6234
    ''' </summary>
    <CommandMethod("6234", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6234()
        ' AutoCAD finds the command by the attribute's global name, not by the method name.
        ' SolNumberCommand6234 could be renamed without changing what the user types; only the
        ' attribute text and this argument matter at run time.
        SolLayerChange("6234")
    End Sub
    ''' <summary>
    ''' レイヤー分け6235
    ''' </summary>
    <CommandMethod("6235", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6235()
        ' The number is passed as a String, not an Integer. Any lookup or comparison
        ' SolLayerChange makes is against the exact text "6235", four digits with no padding or
        ' sign.
        SolLayerChange("6235")
    End Sub
    ''' <summary>
    ''' レイヤー分け6236
    ''' </summary>
    <CommandMethod("6236", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6236()
        ' These commands are instance methods, not Shared. AutoCAD therefore creates a
        ' SolCADNumCommand object for the active document the first time one of its instance
        ' commands runs there, and members on that object are kept separately for each open
        ' drawing.
        SolLayerChange("6236")
    End Sub
    ''' <summary>
    ''' レイヤー分け6237
    ''' </summary>
    <CommandMethod("6237", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6237()
        ' With UsePickSet, objects the user highlighted before typing 6237 are not cleared when
        ' the command starts. That earlier selection is still there when this call runs.
        SolLayerChange("6237")
    End Sub
    ''' <summary>
    ''' レイヤー分け6238
    ''' </summary>
    <CommandMethod("6238", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6238()
        ' A command's position in the range is its number minus 6233, plus one. For example, 6238
        ' − 6233 + 1 = 6, so "6238" is the 6th of the 138 commands.
        SolLayerChange("6238")
    End Sub
    ''' <summary>
    ''' レイヤー分け6239
    ''' </summary>
    <CommandMethod("6239", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6239()
        ' Nothing follows the call and no value is returned, so the command ends when
        ' SolLayerChange returns. An exception it does not handle leaves this method and goes back
        ' to AutoCAD's command handling.
        SolLayerChange("6239")
    End Sub
    ''' <summary>
    ''' レイヤー分け6240
    ''' </summary>
    <CommandMethod("6240", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6240()
        ' To add a command in this pattern, copy the summary, attribute and one-line Sub, then
        ' change the number in all four places: summary, attribute name, method name and this
        ' argument.
        SolLayerChange("6240")
    End Sub
    ''' <summary>
    ''' レイヤー分け6241
    ''' </summary>
    <CommandMethod("6241", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6241()
        SolLayerChange("6241")
    End Sub
    ''' <summary>
    ''' レイヤー分け6242
    ''' </summary>
    <CommandMethod("6242", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6242()
        ' The flag set is UsePickSet alone. Because CommandFlags.Modal has the value zero, the
        ' command is modal and cannot be started inside another command that is already running.
        SolLayerChange("6242")
    End Sub
    ''' <summary>
    ''' レイヤー分け6243
    ''' </summary>
    <CommandMethod("6243", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6243()
        SolLayerChange("6243")
    End Sub
    ''' <summary>
    ''' レイヤー分け6244
    ''' </summary>
    <CommandMethod("6244", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6244()
        ' A command name must be unique among loaded commands. So a number added here must not
        ' reuse one already registered in this range, such as "6244".
        SolLayerChange("6244")
    End Sub
    ''' <summary>
    ''' レイヤー分け6245
    ''' </summary>
    <CommandMethod("6245", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6245()
        SolLayerChange("6245")
    End Sub
    ''' <summary>
    ''' レイヤー分け6246
    ''' </summary>
    <CommandMethod("6246", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6246()
        ' Each Sub takes no parameters, because AutoCAD calls command methods with none. Any
        ' further input, such as a selection or a prompt answer, has to be gathered inside
        ' SolLayerChange.
        SolLayerChange("6246")
    End Sub
    ''' <summary>
    ''' レイヤー分け6247
    ''' </summary>
    <CommandMethod("6247", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6247()
        SolLayerChange("6247")
    End Sub
    ''' <summary>
    ''' レイヤー分け6248
    ''' </summary>
    <CommandMethod("6248", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6248()
        ' "6248" is the 16th command (6248 − 6233 + 1). The step between neighbouring commands is
        ' always one, so no number between 6233 and 6370 is skipped.
        SolLayerChange("6248")
    End Sub
    ''' <summary>
    ''' レイヤー分け6249
    ''' </summary>
    <CommandMethod("6249", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6249()
        SolLayerChange("6249")
    End Sub
    ''' <summary>
    ''' レイヤー分け6250
    ''' </summary>
    <CommandMethod("6250", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6250()
        ' The attribute name "6250" and the argument "6250" are typed separately. If they ever
        ' differ, the user would type one number while SolLayerChange receives another.
        SolLayerChange("6250")
    End Sub
    ''' <summary>
    ''' レイヤー分け6251
    ''' </summary>
    <CommandMethod("6251", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6251()
        SolLayerChange("6251")
    End Sub
    ''' <summary>
    ''' レイヤー分け6252
    ''' </summary>
    <CommandMethod("6252", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6252()
        ' Because the name is all digits, the user types 6252 and presses Enter. AutoCAD treats
        ' command names as strings, so a purely numeric name registers like any other.
        SolLayerChange("6252")
    End Sub
    ''' <summary>
    ''' レイヤー分け6253
    ''' </summary>
    <CommandMethod("6253", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6253()
        SolLayerChange("6253")
    End Sub
    ''' <summary>
    ''' レイヤー分け6254
    ''' </summary>
    <CommandMethod("6254", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6254()
        ' Each command ends in one call to the shared routine, so SolLayerChange alone decides
        ' what happens to the drawing. A change to behaviour for one number belongs there, not in
        ' this method.
        SolLayerChange("6254")
    End Sub
    ''' <summary>
    ''' レイヤー分け6255
    ''' </summary>
    <CommandMethod("6255", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6255()
        SolLayerChange("6255")
    End Sub
    ''' <summary>
    ''' レイヤー分け6256
    ''' </summary>
    <CommandMethod("6256", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6256()
        ' Like every method in this range, this one keeps no local state. Running 6256 twice in a
        ' row makes two independent calls with the same argument.
        SolLayerChange("6256")
    End Sub
    ''' <summary>
    ''' レイヤー分け6257
    ''' </summary>
    <CommandMethod("6257", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6257()
        SolLayerChange("6257")
    End Sub
    ''' <summary>
    ''' レイヤー分け6258
    ''' </summary>
    <CommandMethod("6258", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6258()
        ' The summary above only restates the number. What the command does is set by how
        ' SolLayerChange handles "6258".
        SolLayerChange("6258")
    End Sub
    ''' <summary>
    ''' レイヤー分け6259
    ''' </summary>
    <CommandMethod("6259", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6259()
        SolLayerChange("6259")
    End Sub
    ''' <summary>
    ''' レイヤー分け6260
    ''' </summary>
    <CommandMethod("6260", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6260()
        ' "6260" is the 28th of the 138 commands (6260 − 6233 + 1). The file path reflects the
        ' full inclusive range 6233 to 6370.
        SolLayerChange("6260")
    End Sub
    ''' <summary>
    ''' レイヤー分け6261
    ''' </summary>
    <CommandMethod("6261", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6261()
        SolLayerChange("6261")
    End Sub
    ''' <summary>
    ''' レイヤー分け6262
    ''' </summary>
    <CommandMethod("6262", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6262()
        ' The pick-first selection stays in place only because of UsePickSet on this attribute.
        ' Leaving the flag off a new command would make it behave differently from its neighbours.
        SolLayerChange("6262")
    End Sub
    ''' <summary>
    ''' レイヤー分け6263
    ''' </summary>
    <CommandMethod("6263", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6263()
        SolLayerChange("6263")
    End Sub
    ''' <summary>
    ''' レイヤー分け6264
    ''' </summary>
    <CommandMethod("6264", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6264()
        ' The argument is a compile-time constant, so no parsing or conversion happens here. The
        ' four characters go straight through.
        SolLayerChange("6264")
    End Sub
    ''' <summary>
    ''' レイヤー分け6265
    ''' </summary>
    <CommandMethod("6265", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6265()
        SolLayerChange("6265")
    End Sub
    ''' <summary>
    ''' レイヤー分け6266
    ''' </summary>
    <CommandMethod("6266", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6266()
        ' The method name is only used to tell this Sub apart in the class. AutoCAD never shows it
        ' to the user.
        SolLayerChange("6266")
    End Sub
    ''' <summary>
    ''' レイヤー分け6267
    ''' </summary>
    <CommandMethod("6267", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6267()
        SolLayerChange("6267")
    End Sub
    ''' <summary>
    ''' レイヤー分け6268
    ''' </summary>
    <CommandMethod("6268", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6268()
        ' The methods are Public so the CommandMethod attribute can be bound when the assembly is
        ' loaded. The call itself is an ordinary in-class invocation.
        SolLayerChange("6268")
    End Sub
    ''' <summary>
    ''' レイヤー分け6269
    ''' </summary>
    <CommandMethod("6269", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6269()
        SolLayerChange("6269")
    End Sub
    ''' <summary>
    ''' レイヤー分け6270
    ''' </summary>
    <CommandMethod("6270", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6270()
        ' "6270" is the 38th command (6270 − 6233 + 1). Its only difference from 6269 and 6271 is
        ' the last digit of the string passed here.
        SolLayerChange("6270")
    End Sub
    ''' <summary>
    ''' レイヤー分け6271
    ''' </summary>
    <CommandMethod("6271", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6271()
        SolLayerChange("6271")
    End Sub
    ''' <summary>
    ''' レイヤー分け6272
    ''' </summary>
    <CommandMethod("6272", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6272()
        ' Started from the prompt, the command is one AutoCAD command run. Without NoUndoMarker in
        ' the flags, its drawing changes are grouped for undo as one step.
        SolLayerChange("6272")
    End Sub
    ''' <summary>
    ''' レイヤー分け6273
    ''' </summary>
    <CommandMethod("6273", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6273()
        SolLayerChange("6273")
    End Sub
    ''' <summary>
    ''' レイヤー分け6274
    ''' </summary>
    <CommandMethod("6274", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6274()
        ' Keep the four-digit form when editing. A leading zero or extra space would register a
        ' different name and pass a different string.
        SolLayerChange("6274")
    End Sub
    ''' <summary>
    ''' レイヤー分け6275
    ''' </summary>
    <CommandMethod("6275", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6275()
        SolLayerChange("6275")
    End Sub
    ''' <summary>
    ''' レイヤー分け6276
    ''' </summary>
    <CommandMethod("6276", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6276()
        ' SolLayerChange receives no document or editor object here. Whatever it works on, it must
        ' find through the AutoCAD application state at the time of the call.
        SolLayerChange("6276")
    End Sub
    ''' <summary>
    ''' レイヤー分け6277
    ''' </summary>
    <CommandMethod("6277", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6277()
        SolLayerChange("6277")
    End Sub
    ''' <summary>
    ''' レイヤー分け6278
    ''' </summary>
    <CommandMethod("6278", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6278()
        ' The methods are identical except for the number, so a search for "6278" finds both
        ' places it is used: the attribute and this argument.
        SolLayerChange("6278")
    End Sub
    ''' <summary>
    ''' レイヤー分け6279
    ''' </summary>
    <CommandMethod("6279", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6279()
        SolLayerChange("6279")
    End Sub
    ''' <summary>
    ''' レイヤー分け6280
    ''' </summary>
    <CommandMethod("6280", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6280()
        ' "6280" is the 48th command (6280 − 6233 + 1). It sits between the neighbours 6279 and
        ' 6281 with the same flags.
        SolLayerChange("6280")
    End Sub
    ''' <summary>
    ''' レイヤー分け6281
    ''' </summary>
    <CommandMethod("6281", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6281()
        SolLayerChange("6281")
    End Sub
    ''' <summary>
    ''' レイヤー分け6282
    ''' </summary>
    <CommandMethod("6282", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6282()
        ' The attribute names no group, so the command belongs to AutoCAD's default command group.
        ' Only the bare number identifies it.
        SolLayerChange("6282")
    End Sub
    ''' <summary>
    ''' レイヤー分け6283
    ''' </summary>
    <CommandMethod("6283", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6283()
        SolLayerChange("6283")
    End Sub
    ''' <summary>
    ''' レイヤー分け6284
    ''' </summary>
    <CommandMethod("6284", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6284()
        ' Because the methods are in a partial class, commands from other files of
        ' SolCADNumCommand load together with these. Their numbers share one namespace of command
        ' names.
        SolLayerChange("6284")
    End Sub
    ''' <summary>
    ''' レイヤー分け6285
    ''' </summary>
    <CommandMethod("6285", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6285()
        SolLayerChange("6285")
    End Sub
    ''' <summary>
    ''' レイヤー分け6286
    ''' </summary>
    <CommandMethod("6286", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6286()
        ' Calling this method directly from code, rather than through the prompt, would still pass
        ' "6286". Only the pick-first behaviour depends on AutoCAD starting the command.
        SolLayerChange("6286")
    End Sub
    ''' <summary>
    ''' レイヤー分け6287
    ''' </summary>
    <CommandMethod("6287", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6287()
        SolLayerChange("6287")
    End Sub
    ''' <summary>
    ''' レイヤー分け6288
    ''' </summary>
    <CommandMethod("6288", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6288()
        ' No check is made before the call, such as whether a drawing is open. Any such guard has
        ' to be inside SolLayerChange.
        SolLayerChange("6288")
    End Sub
    ''' <summary>
    ''' レイヤー分け6289
    ''' </summary>
    <CommandMethod("6289", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6289()
        SolLayerChange("6289")
    End Sub
    ''' <summary>
    ''' レイヤー分け6290
    ''' </summary>
    <CommandMethod("6290", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6290()
        ' "6290" is the 58th command (6290 − 6233 + 1). It follows the same one-call body as every
        ' other method here.
        SolLayerChange("6290")
    End Sub
    ''' <summary>
    ''' レイヤー分け6291
    ''' </summary>
    <CommandMethod("6291", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6291()
        SolLayerChange("6291")
    End Sub
    ''' <summary>
    ''' レイヤー分け6292
    ''' </summary>
    <CommandMethod("6292", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6292()
        ' Removing a command means deleting its summary, attribute and Sub together. An attribute
        ' left without its method will not compile, because the attribute has nothing to attach
        ' to.
        SolLayerChange("6292")
    End Sub
    ''' <summary>
    ''' レイヤー分け6293
    ''' </summary>
    <CommandMethod("6293", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6293()
        SolLayerChange("6293")
    End Sub
    ''' <summary>
    ''' レイヤー分け6294
    ''' </summary>
    <CommandMethod("6294", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6294()
        ' The text passed matches the method's name suffix, 6294, the same as the attribute name.
        ' All three are kept in step by hand.
        SolLayerChange("6294")
    End Sub
    ''' <summary>
    ''' レイヤー分け6295
    ''' </summary>
    <CommandMethod("6295", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6295()
        SolLayerChange("6295")
    End Sub
    ''' <summary>
    ''' レイヤー分け6296
    ''' </summary>
    <CommandMethod("6296", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6296()
        ' The command has no Transparent flag, so typing 6296 while another command is waiting for
        ' input does not run it inside that command.
        SolLayerChange("6296")
    End Sub
    ''' <summary>
    ''' レイヤー分け6297
    ''' </summary>
    <CommandMethod("6297", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6297()
        SolLayerChange("6297")
    End Sub
    ''' <summary>
    ''' レイヤー分け6298
    ''' </summary>
    <CommandMethod("6298", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6298()
        ' UsePickSet affects only how AutoCAD treats the existing selection when the command
        ' starts. It does not change the argument, which stays "6298".
        SolLayerChange("6298")
    End Sub
    ''' <summary>
    ''' レイヤー分け6299
    ''' </summary>
    <CommandMethod("6299", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6299()
        SolLayerChange("6299")
    End Sub
    ''' <summary>
    ''' レイヤー分け6300
    ''' </summary>
    <CommandMethod("6300", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6300()
        ' "6300" is the 68th command (6300 − 6233 + 1). The next command, 6301, is the 69th, and
        ' together they are the two middle entries of the 138.
        SolLayerChange("6300")
    End Sub
    ''' <summary>
    ''' レイヤー分け6301
    ''' </summary>
    <CommandMethod("6301", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6301()
        SolLayerChange("6301")
    End Sub
    ''' <summary>
    ''' レイヤー分け6302
    ''' </summary>
    <CommandMethod("6302", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6302()
        ' Each command passes exactly one argument. The number is the only thing that varies
        ' across the whole range.
        SolLayerChange("6302")
    End Sub
    ''' <summary>
    ''' レイヤー分け6303
    ''' </summary>
    <CommandMethod("6303", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6303()
        SolLayerChange("6303")
    End Sub
    ''' <summary>
    ''' レイヤー分け6304
    ''' </summary>
    <CommandMethod("6304", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6304()
        ' SolLayerChange is called without qualification. The name is resolved through the class
        ' or the imported cytalia namespaces, and each method uses the same resolution.
        SolLayerChange("6304")
    End Sub
    ''' <summary>
    ''' レイヤー分け6305
    ''' </summary>
    <CommandMethod("6305", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6305()
        SolLayerChange("6305")
    End Sub
    ''' <summary>
    ''' レイヤー分け6306
    ''' </summary>
    <CommandMethod("6306", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6306()
        ' The summary text is not read at run time. Changing it does not affect which command name
        ' is registered or which string is passed.
        SolLayerChange("6306")
    End Sub
    ''' <summary>
    ''' レイヤー分け6307
    ''' </summary>
    <CommandMethod("6307", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6307()
        SolLayerChange("6307")
    End Sub
    ''' <summary>
    ''' レイヤー分け6308
    ''' </summary>
    <CommandMethod("6308", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6308()
        ' A new number added past 6370 would follow the same three-part block, with its position
        ' worked out the same way (number − 6233 + 1).
        SolLayerChange("6308")
    End Sub
    ''' <summary>
    ''' レイヤー分け6309
    ''' </summary>
    <CommandMethod("6309", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6309()
        SolLayerChange("6309")
    End Sub
    ''' <summary>
    ''' レイヤー分け6310
    ''' </summary>
    <CommandMethod("6310", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6310()
        ' "6310" is the 78th command (6310 − 6233 + 1). It passes its four digits exactly as the
        ' attribute declares them.
        SolLayerChange("6310")
    End Sub
    ''' <summary>
    ''' レイヤー分け6311
    ''' </summary>
    <CommandMethod("6311", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6311()
        SolLayerChange("6311")
    End Sub
    ''' <summary>
    ''' レイヤー分け6312
    ''' </summary>
    <CommandMethod("6312", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6312()
        ' The Sub ends as soon as the call returns. No cleanup is needed, because nothing was
        ' opened or started here.
        SolLayerChange("6312")
    End Sub
    ''' <summary>
    ''' レイヤー分け6313
    ''' </summary>
    <CommandMethod("6313", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6313()
        SolLayerChange("6313")
    End Sub
    ''' <summary>
    ''' レイヤー分け6314
    ''' </summary>
    <CommandMethod("6314", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6314()
        ' Two commands never share a string. Every argument in the range from "6233" to "6370"
        ' appears exactly once.
        SolLayerChange("6314")
    End Sub
    ''' <summary>
    ''' レイヤー分け6315
    ''' </summary>
    <CommandMethod("6315", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6315()
        SolLayerChange("6315")
    End Sub
    ''' <summary>
    ''' レイヤー分け6316
    ''' </summary>
    <CommandMethod("6316", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6316()
        ' Pick-first objects are offered to this command in the same way as to every other command
        ' in the range, because all of them carry the identical flag.
        SolLayerChange("6316")
    End Sub
    ''' <summary>
    ''' レイヤー分け6317
    ''' </summary>
    <CommandMethod("6317", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6317()
        SolLayerChange("6317")
    End Sub
    ''' <summary>
    ''' レイヤー分け6318
    ''' </summary>
    <CommandMethod("6318", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6318()
        ' The argument literal, not the attribute, is what reaches SolLayerChange. The attribute
        ' only decides which typed name leads to this line.
        SolLayerChange("6318")
    End Sub
    ''' <summary>
    ''' レイヤー分け6319
    ''' </summary>
    <CommandMethod("6319", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6319()
        SolLayerChange("6319")
    End Sub
    ''' <summary>
    ''' レイヤー分け6320
    ''' </summary>
    <CommandMethod("6320", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6320()
        ' "6320" is the 88th command (6320 − 6233 + 1).
        SolLayerChange("6320")
    End Sub
    ''' <summary>
    ''' レイヤー分け6321
    ''' </summary>
    <CommandMethod("6321", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6321()
        SolLayerChange("6321")
    End Sub
    ''' <summary>
    ''' レイヤー分け6322
    ''' </summary>
    <CommandMethod("6322", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6322()
        ' The call is synchronous. AutoCAD is back at the command prompt only after SolLayerChange
        ' returns.
        SolLayerChange("6322")
    End Sub
    ''' <summary>
    ''' レイヤー分け6323
    ''' </summary>
    <CommandMethod("6323", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6323()
        SolLayerChange("6323")
    End Sub
    ''' <summary>
    ''' レイヤー分け6324
    ''' </summary>
    <CommandMethod("6324", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6324()
        ' Adding a parameter to this Sub would break registration, because AutoCAD expects command
        ' methods without arguments.
        SolLayerChange("6324")
    End Sub
    ''' <summary>
    ''' レイヤー分け6325
    ''' </summary>
    <CommandMethod("6325", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6325()
        SolLayerChange("6325")
    End Sub
    ''' <summary>
    ''' レイヤー分け6326
    ''' </summary>
    <CommandMethod("6326", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6326()
        ' The same body repeats for 6326. Behaviour can differ between numbers only inside the
        ' shared routine that receives this string.
        SolLayerChange("6326")
    End Sub
    ''' <summary>
    ''' レイヤー分け6327
    ''' </summary>
    <CommandMethod("6327", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6327()
        SolLayerChange("6327")
    End Sub
    ''' <summary>
    ''' レイヤー分け6328
    ''' </summary>
    <CommandMethod("6328", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6328()
        ' Renaming the attribute to another number while leaving "6328" here would register a new
        ' name that still does the work of 6328.
        SolLayerChange("6328")
    End Sub
    ''' <summary>
    ''' レイヤー分け6329
    ''' </summary>
    <CommandMethod("6329", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6329()
        SolLayerChange("6329")
    End Sub
    ''' <summary>
    ''' レイヤー分け6330
    ''' </summary>
    <CommandMethod("6330", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6330()
        ' "6330" is the 98th command (6330 − 6233 + 1).
        SolLayerChange("6330")
    End Sub
    ''' <summary>
    ''' レイヤー分け6331
    ''' </summary>
    <CommandMethod("6331", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6331()
        SolLayerChange("6331")
    End Sub
    ''' <summary>
    ''' レイヤー分け6332
    ''' </summary>
    <CommandMethod("6332", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6332()
        SolLayerChange("6332")
    End Sub
    ''' <summary>
    ''' レイヤー分け6333
    ''' </summary>
    <CommandMethod("6333", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6333()
        ' "6333" is the 101st command (6333 − 6233 + 1), so 100 commands of the range come before
        ' it.
        SolLayerChange("6333")
    End Sub
    ''' <summary>
    ''' レイヤー分け6334
    ''' </summary>
    <CommandMethod("6334", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6334()
        SolLayerChange("6334")
    End Sub
    ''' <summary>
    ''' レイヤー分け6335
    ''' </summary>
    <CommandMethod("6335", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6335()
        SolLayerChange("6335")
    End Sub
    ''' <summary>
    ''' レイヤー分け6336
    ''' </summary>
    <CommandMethod("6336", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6336()
        ' The string literal is not shared through a constant, so each command's value lives only
        ' in its own method.
        SolLayerChange("6336")
    End Sub
    ''' <summary>
    ''' レイヤー分け6337
    ''' </summary>
    <CommandMethod("6337", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6337()
        SolLayerChange("6337")
    End Sub
    ''' <summary>
    ''' レイヤー分け6338
    ''' </summary>
    <CommandMethod("6338", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6338()
        SolLayerChange("6338")
    End Sub
    ''' <summary>
    ''' レイヤー分け6339
    ''' </summary>
    <CommandMethod("6339", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6339()
        SolLayerChange("6339")
    End Sub
    ''' <summary>
    ''' レイヤー分け6340
    ''' </summary>
    <CommandMethod("6340", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6340()
        ' "6340" is the 108th command (6340 − 6233 + 1).
        SolLayerChange("6340")
    End Sub
    ''' <summary>
    ''' レイヤー分け6341
    ''' </summary>
    <CommandMethod("6341", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6341()
        SolLayerChange("6341")
    End Sub
    ''' <summary>
    ''' レイヤー分け6342
    ''' </summary>
    <CommandMethod("6342", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6342()
        SolLayerChange("6342")
    End Sub
    ''' <summary>
    ''' レイヤー分け6343
    ''' </summary>
    <CommandMethod("6343", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6343()
        SolLayerChange("6343")
    End Sub
    ''' <summary>
    ''' レイヤー分け6344
    ''' </summary>
    <CommandMethod("6344", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6344()
        ' With no Session flag, the command runs in the context of the active document, not the
        ' application session.
        SolLayerChange("6344")
    End Sub
    ''' <summary>
    ''' レイヤー分け6345
    ''' </summary>
    <CommandMethod("6345", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6345()
        SolLayerChange("6345")
    End Sub
    ''' <summary>
    ''' レイヤー分け6346
    ''' </summary>
    <CommandMethod("6346", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6346()
        SolLayerChange("6346")
    End Sub
    ''' <summary>
    ''' レイヤー分け6347
    ''' </summary>
    <CommandMethod("6347", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6347()
        SolLayerChange("6347")
    End Sub
    ''' <summary>
    ''' レイヤー分け6348
    ''' </summary>
    <CommandMethod("6348", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6348()
        ' The pick-first flag and the string argument are independent. Changing one does not alter
        ' the other.
        SolLayerChange("6348")
    End Sub
    ''' <summary>
    ''' レイヤー分け6349
    ''' </summary>
    <CommandMethod("6349", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6349()
        SolLayerChange("6349")
    End Sub
    ''' <summary>
    ''' レイヤー分け6350
    ''' </summary>
    <CommandMethod("6350", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6350()
        ' "6350" is the 118th command (6350 − 6233 + 1).
        SolLayerChange("6350")
    End Sub
    ''' <summary>
    ''' レイヤー分け6351
    ''' </summary>
    <CommandMethod("6351", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6351()
        SolLayerChange("6351")
    End Sub
    ''' <summary>
    ''' レイヤー分け6352
    ''' </summary>
    <CommandMethod("6352", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6352()
        SolLayerChange("6352")
    End Sub
    ''' <summary>
    ''' レイヤー分け6353
    ''' </summary>
    <CommandMethod("6353", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6353()
        SolLayerChange("6353")
    End Sub
    ''' <summary>
    ''' レイヤー分け6354
    ''' </summary>
    <CommandMethod("6354", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6354()
        ' Any error handling is left to SolLayerChange. This method adds no Try block of its own.
        SolLayerChange("6354")
    End Sub
    ''' <summary>
    ''' レイヤー分け6355
    ''' </summary>
    <CommandMethod("6355", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6355()
        SolLayerChange("6355")
    End Sub
    ''' <summary>
    ''' レイヤー分け6356
    ''' </summary>
    <CommandMethod("6356", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6356()
        SolLayerChange("6356")
    End Sub
    ''' <summary>
    ''' レイヤー分け6357
    ''' </summary>
    <CommandMethod("6357", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6357()
        SolLayerChange("6357")
    End Sub
    ''' <summary>
    ''' レイヤー分け6358
    ''' </summary>
    <CommandMethod("6358", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6358()
        ' The number here and in the attribute must be edited together when the range is
        ' renumbered.
        SolLayerChange("6358")
    End Sub
    ''' <summary>
    ''' レイヤー分け6359
    ''' </summary>
    <CommandMethod("6359", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6359()
        SolLayerChange("6359")
    End Sub
    ''' <summary>
    ''' レイヤー分け6360
    ''' </summary>
    <CommandMethod("6360", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6360()
        ' "6360" is the 128th command (6360 − 6233 + 1). Ten more follow it, up to 6370.
        SolLayerChange("6360")
    End Sub
    ''' <summary>
    ''' レイヤー分け6361
    ''' </summary>
    <CommandMethod("6361", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6361()
        SolLayerChange("6361")
    End Sub
    ''' <summary>
    ''' レイヤー分け6362
    ''' </summary>
    <CommandMethod("6362", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6362()
        SolLayerChange("6362")
    End Sub
    ''' <summary>
    ''' レイヤー分け6363
    ''' </summary>
    <CommandMethod("6363", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6363()
        SolLayerChange("6363")
    End Sub
    ''' <summary>
    ''' レイヤー分け6364
    ''' </summary>
    <CommandMethod("6364", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6364()
        ' Like every method here, it passes a four-character string made only of digits.
        SolLayerChange("6364")
    End Sub
    ''' <summary>
    ''' レイヤー分け6365
    ''' </summary>
    <CommandMethod("6365", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6365()
        SolLayerChange("6365")
    End Sub
    ''' <summary>
    ''' レイヤー分け6366
    ''' </summary>
    <CommandMethod("6366", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6366()
        SolLayerChange("6366")
    End Sub
    ''' <summary>
    ''' レイヤー分け6367
    ''' </summary>
    <CommandMethod("6367", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6367()
        SolLayerChange("6367")
    End Sub
    ''' <summary>
    ''' レイヤー分け6368
    ''' </summary>
    <CommandMethod("6368", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6368()
        ' The command runs when 6368 is typed and passes that same text. It has no other entry
        ' point in the class.
        SolLayerChange("6368")
    End Sub
    ''' <summary>
    ''' レイヤー分け6369
    ''' </summary>
    <CommandMethod("6369", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6369()
        ' "6369" is the 137th command, the second to last in the range.
        SolLayerChange("6369")
    End Sub
    ''' <summary>
    ''' レイヤー分け6370
    ''' </summary>
    <CommandMethod("6370", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6370()
        ' "6370" is the 138th and last command (6370 − 6233 + 1). It closes the inclusive range
        ' 6233 to 6370 with the same one-call body and pick-first flag as the rest.
        SolLayerChange("6370")
    End Sub
End Class
End Namespace
