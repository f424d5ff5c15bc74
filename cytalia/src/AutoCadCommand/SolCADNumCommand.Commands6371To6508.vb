Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each method in this class registers one number from 6371 through 6508 (6508 − 6371 + 1 = 138
    ''' commands) as an AutoCAD command name. The command name in the attribute must match the
    ''' string passed to SolLayerChange. The routine learns which number was typed only from that
    ''' argument, so a slip such as attribute "6380" with argument "6379" would switch to the wrong
    ''' layer without any error.
    ''' </summary>
    <CommandMethod("6371", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6371()
        ' The number is passed as text, in the same form as the command name, so the routine sees
        ' "6371" rather than an integer.
        SolLayerChange("6371")
    End Sub

    ''' <summary>
    ''' Every later method repeats this same three-part pattern: attribute name, method name suffix
    ''' and argument, all holding the same number. Keep all three in step when adding or renumbering
    ''' a command. Method names must also stay unique, because Visual Basic rejects two
    ''' parameterless Subs with the same name in one class.
    ''' </summary>
    <CommandMethod("6372", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6372()
        SolLayerChange("6372")
    End Sub

    ''' <summary>
    ''' The CommandMethod attribute and the CommandFlags enumeration come from the
    ''' Autodesk.AutoCAD.Runtime namespace imported at the top. UsePickSet is the only flag given,
    ''' and CommandFlags.Modal has the value zero, so every command in this block is modal. It
    ''' cannot start transparently while another command is still waiting for input.
    ''' </summary>
    <CommandMethod("6373", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6373()
        ' With UsePickSet, objects the user selected before typing the number stay selected and
        ' are available to the command instead of being cleared. If nothing is preselected, the
        ' command still runs and SolLayerChange is called all the same.
        SolLayerChange("6373")
    End Sub

    <CommandMethod("6374", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6374()
        ' AutoCAD finds these commands by scanning the loaded assembly for CommandMethod
        ' attributes on public, parameterless methods. A method that loses its attribute, or is
        ' made Private, can no longer be reached from the command line, whatever its name.
        SolLayerChange("6374")
    End Sub

    <CommandMethod("6375", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6375()
        ' AutoCAD takes the command name only from the attribute string. Renaming
        ' SolNumberCommand6375 alone leaves command 6375 unchanged, while editing only the
        ' attribute gives the command a new name and keeps the old argument.
        SolLayerChange("6375")
    End Sub

    <CommandMethod("6376", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6376()
        ' These are instance Subs rather than Shared ones. For instance command methods, AutoCAD
        ' creates a separate object of this class for each document in which a command is run, so
        ' instance state of SolNumberCommand is kept per open drawing.
        SolLayerChange("6376")
    End Sub

    <CommandMethod("6377", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6377()
        ' SolLayerChange is called without qualification, so it must resolve to a member visible
        ' from this class, for example one declared in another part of this Partial class.
        ' Renaming or changing its signature there breaks every call in this file at compile time.
        SolLayerChange("6377")
    End Sub

    <CommandMethod("6378", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6378()
        ' There is no Try block around the call. Any exception thrown inside SolLayerChange leaves
        ' this Sub unhandled and goes back to AutoCAD's command dispatcher, and this code does
        ' nothing to recover from it.
        SolLayerChange("6378")
    End Sub

    <CommandMethod("6379", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6379()
        ' Worked offset: 6379 − 6371 = 8, so this is the ninth command in the block. The offset of
        ' any entry is its number minus 6371, running from 0 for 6371 up to 137 for 6508.
        SolLayerChange("6379")
    End Sub

    <CommandMethod("6380", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6380()
        SolLayerChange("6380")
    End Sub

    <CommandMethod("6381", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6381()
        ' The argument is compared as text, not as a number. "6381", "06381" and "6381 " are three
        ' different strings even though they read as the same value, so the literal should hold
        ' exactly the digits of the command name, with no padding.
        SolLayerChange("6381")
    End Sub

    <CommandMethod("6382", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6382()
        SolLayerChange("6382")
    End Sub

    <CommandMethod("6383", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6383()
        ' To check one command, search for its digits: "6383" should appear once in the attribute
        ' and once in the call, and 6383 once more, without quotes, as the method name suffix. Any
        ' other count shows a copy error.
        SolLayerChange("6383")
    End Sub

    <CommandMethod("6384", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6384()
        SolLayerChange("6384")
    End Sub

    <CommandMethod("6385", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6385()
        SolLayerChange("6385")
    End Sub

    <CommandMethod("6386", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6386()
        ' Worked example: command 6386 is at offset 6386 − 6371 = 15, so it is the sixteenth
        ' entry. Typing 6386 runs SolNumberCommand6386, which hands the text "6386" to
        ' SolLayerChange.
        SolLayerChange("6386")
    End Sub

    <CommandMethod("6387", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6387()
        SolLayerChange("6387")
    End Sub

    <CommandMethod("6388", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6388()
        SolLayerChange("6388")
    End Sub

    <CommandMethod("6389", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6389()
        SolLayerChange("6389")
    End Sub

    <CommandMethod("6390", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6390()
        ' The methods do not call one another and share no fields in this file. Deleting one
        ' entry, such as 6390, unregisters only that number and leaves the commands on either side
        ' working.
        SolLayerChange("6390")
    End Sub

    <CommandMethod("6391", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6391()
        SolLayerChange("6391")
    End Sub

    <CommandMethod("6392", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6392()
        SolLayerChange("6392")
    End Sub

    <CommandMethod("6393", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6393()
        SolLayerChange("6393")
    End Sub

    <CommandMethod("6394", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6394()
        ' The ascending order is for the reader only. Registration works through reflection on the
        ' attributes, so the position of a method in the file does not change which method a typed
        ' number runs.
        SolLayerChange("6394")
    End Sub

    <CommandMethod("6395", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6395()
        SolLayerChange("6395")
    End Sub

    <CommandMethod("6396", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6396()
        SolLayerChange("6396")
    End Sub

    <CommandMethod("6397", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6397()
        SolLayerChange("6397")
    End Sub

    <CommandMethod("6398", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6398()
        SolLayerChange("6398")
    End Sub

    <CommandMethod("6399", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6399()
        SolLayerChange("6399")
    End Sub

    ''' <summary>
    ''' The numbers run on across the 6399/6400 boundary without a gap. Each value from 6371 through
    ''' 6508 appears exactly once.
    ''' </summary>
    <CommandMethod("6400", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6400()
        SolLayerChange("6400")
    End Sub

    <CommandMethod("6401", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6401()
        ' 6401 is at offset 30. Thirty entries, 6371 through 6400, come before it, which is the
        ' count across the 6399/6400 boundary noted above.
        SolLayerChange("6401")
    End Sub

    <CommandMethod("6402", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6402()
        SolLayerChange("6402")
    End Sub

    <CommandMethod("6403", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6403()
        SolLayerChange("6403")
    End Sub

    <CommandMethod("6404", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6404()
        SolLayerChange("6404")
    End Sub

    <CommandMethod("6405", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6405()
        SolLayerChange("6405")
    End Sub

    <CommandMethod("6406", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6406()
        SolLayerChange("6406")
    End Sub

    <CommandMethod("6407", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6407()
        SolLayerChange("6407")
    End Sub

    <CommandMethod("6408", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6408()
        ' Each Sub has no parameters, so the only input reaching SolLayerChange from here is the
        ' fixed literal. Anything else the routine uses, such as the preselected objects kept by
        ' UsePickSet, must be fetched by the routine itself.
        SolLayerChange("6408")
    End Sub

    <CommandMethod("6409", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6409()
        SolLayerChange("6409")
    End Sub

    <CommandMethod("6410", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6410()
        SolLayerChange("6410")
    End Sub

    <CommandMethod("6411", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6411()
        SolLayerChange("6411")
    End Sub

    <CommandMethod("6412", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6412()
        SolLayerChange("6412")
    End Sub

    <CommandMethod("6413", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6413()
        SolLayerChange("6413")
    End Sub

    <CommandMethod("6414", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6414()
        SolLayerChange("6414")
    End Sub

    <CommandMethod("6415", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6415()
        SolLayerChange("6415")
    End Sub

    <CommandMethod("6416", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6416()
        ' Worked offset: 6416 − 6371 = 45, so this is the forty-sixth command, and 138 − 46 = 92
        ' entries follow it down to 6508.
        SolLayerChange("6416")
    End Sub

    <CommandMethod("6417", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6417()
        SolLayerChange("6417")
    End Sub

    <CommandMethod("6418", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6418()
        SolLayerChange("6418")
    End Sub

    <CommandMethod("6419", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6419()
        SolLayerChange("6419")
    End Sub

    <CommandMethod("6420", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6420()
        SolLayerChange("6420")
    End Sub

    <CommandMethod("6421", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6421()
        SolLayerChange("6421")
    End Sub

    <CommandMethod("6422", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6422()
        SolLayerChange("6422")
    End Sub

    <CommandMethod("6423", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6423()
        SolLayerChange("6423")
    End Sub

    <CommandMethod("6424", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6424()
        SolLayerChange("6424")
    End Sub

    <CommandMethod("6425", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6425()
        ' The command name has only digits, so it has no upper or lower case. The literal passed
        ' on is the same four characters the attribute registers.
        SolLayerChange("6425")
    End Sub

    <CommandMethod("6426", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6426()
        SolLayerChange("6426")
    End Sub

    <CommandMethod("6427", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6427()
        SolLayerChange("6427")
    End Sub

    <CommandMethod("6428", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6428()
        SolLayerChange("6428")
    End Sub

    <CommandMethod("6429", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6429()
        SolLayerChange("6429")
    End Sub

    <CommandMethod("6430", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6430()
        SolLayerChange("6430")
    End Sub

    <CommandMethod("6431", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6431()
        SolLayerChange("6431")
    End Sub

    <CommandMethod("6432", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6432()
        SolLayerChange("6432")
    End Sub

    <CommandMethod("6433", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6433()
        SolLayerChange("6433")
    End Sub

    <CommandMethod("6434", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6434()
        ' Insertion point check: a new number between existing ones is not possible here, because
        ' every integer from 6371 to 6508 is already taken. New commands can only extend the block
        ' below 6371 or above 6508.
        SolLayerChange("6434")
    End Sub

    <CommandMethod("6435", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6435()
        SolLayerChange("6435")
    End Sub

    <CommandMethod("6436", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6436()
        SolLayerChange("6436")
    End Sub

    <CommandMethod("6437", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6437()
        SolLayerChange("6437")
    End Sub

    <CommandMethod("6438", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6438()
        SolLayerChange("6438")
    End Sub

    <CommandMethod("6439", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6439()
        ' Midpoint of the block: with 138 entries, 6439 (offset 68) is the sixty-ninth and 6440
        ' (offset 69) the seventieth, so each half holds 69 commands.
        SolLayerChange("6439")
    End Sub

    <CommandMethod("6440", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6440()
        SolLayerChange("6440")
    End Sub

    <CommandMethod("6441", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6441()
        SolLayerChange("6441")
    End Sub

    <CommandMethod("6442", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6442()
        SolLayerChange("6442")
    End Sub

    <CommandMethod("6443", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6443()
        SolLayerChange("6443")
    End Sub

    <CommandMethod("6444", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6444()
        SolLayerChange("6444")
    End Sub

    <CommandMethod("6445", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6445()
        SolLayerChange("6445")
    End Sub

    <CommandMethod("6446", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6446()
        SolLayerChange("6446")
    End Sub

    <CommandMethod("6447", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6447()
        SolLayerChange("6447")
    End Sub

    <CommandMethod("6448", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6448()
        SolLayerChange("6448")
    End Sub

    <CommandMethod("6449", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6449()
        SolLayerChange("6449")
    End Sub

    <CommandMethod("6450", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6450()
        ' Worked example: 6450 − 6371 = 79, so command 6450 is the eightieth entry. Its attribute,
        ' method suffix and argument all read 6450.
        SolLayerChange("6450")
    End Sub

    <CommandMethod("6451", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6451()
        SolLayerChange("6451")
    End Sub

    <CommandMethod("6452", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6452()
        SolLayerChange("6452")
    End Sub

    <CommandMethod("6453", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6453()
        SolLayerChange("6453")
    End Sub

    <CommandMethod("6454", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6454()
        SolLayerChange("6454")
    End Sub

    <CommandMethod("6455", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6455()
        SolLayerChange("6455")
    End Sub

    <CommandMethod("6456", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6456()
        SolLayerChange("6456")
    End Sub

    <CommandMethod("6457", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6457()
        SolLayerChange("6457")
    End Sub

    <CommandMethod("6458", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6458()
        SolLayerChange("6458")
    End Sub

    <CommandMethod("6459", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6459()
        SolLayerChange("6459")
    End Sub

    <CommandMethod("6460", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6460()
        ' Copying an entry to make a new one means changing the number in three places. Changing
        ' only the attribute and the method name compiles and registers cleanly, but it still
        ' passes the old string, the silent case described at the top of the block.
        SolLayerChange("6460")
    End Sub

    <CommandMethod("6461", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6461()
        SolLayerChange("6461")
    End Sub

    <CommandMethod("6462", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6462()
        SolLayerChange("6462")
    End Sub

    <CommandMethod("6463", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6463()
        SolLayerChange("6463")
    End Sub

    <CommandMethod("6464", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6464()
        SolLayerChange("6464")
    End Sub

    <CommandMethod("6465", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6465()
        SolLayerChange("6465")
    End Sub

    <CommandMethod("6466", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6466()
        SolLayerChange("6466")
    End Sub

    <CommandMethod("6467", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6467()
        SolLayerChange("6467")
    End Sub

    <CommandMethod("6468", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6468()
        SolLayerChange("6468")
    End Sub

    <CommandMethod("6469", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6469()
        SolLayerChange("6469")
    End Sub

    <CommandMethod("6470", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6470()
        ' 6470 is at offset 99, the hundredth command. From here 38 more entries, 6471 through
        ' 6508, complete the 138.
        SolLayerChange("6470")
    End Sub

    <CommandMethod("6471", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6471()
        SolLayerChange("6471")
    End Sub

    <CommandMethod("6472", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6472()
        SolLayerChange("6472")
    End Sub

    <CommandMethod("6473", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6473()
        SolLayerChange("6473")
    End Sub

    <CommandMethod("6474", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6474()
        SolLayerChange("6474")
    End Sub

    <CommandMethod("6475", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6475()
        SolLayerChange("6475")
    End Sub

    <CommandMethod("6476", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6476()
        SolLayerChange("6476")
    End Sub

    <CommandMethod("6477", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6477()
        SolLayerChange("6477")
    End Sub

    <CommandMethod("6478", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6478()
        SolLayerChange("6478")
    End Sub

    <CommandMethod("6479", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6479()
        SolLayerChange("6479")
    End Sub

    <CommandMethod("6480", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6480()
        ' Every entry uses the same flags. A command added later with different CommandFlags, such
        ' as Transparent, would behave differently from its neighbours while still calling the
        ' same routine.
        SolLayerChange("6480")
    End Sub

    <CommandMethod("6481", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6481()
        SolLayerChange("6481")
    End Sub

    <CommandMethod("6482", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6482()
        SolLayerChange("6482")
    End Sub

    <CommandMethod("6483", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6483()
        SolLayerChange("6483")
    End Sub

    <CommandMethod("6484", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6484()
        SolLayerChange("6484")
    End Sub

    <CommandMethod("6485", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6485()
        SolLayerChange("6485")
    End Sub

    <CommandMethod("6486", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6486()
        SolLayerChange("6486")
    End Sub

    <CommandMethod("6487", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6487()
        SolLayerChange("6487")
    End Sub

    <CommandMethod("6488", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6488()
        SolLayerChange("6488")
    End Sub

    <CommandMethod("6489", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6489()
        SolLayerChange("6489")
    End Sub

    <CommandMethod("6490", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6490()
        ' Worked offset: 6490 − 6371 = 119, so this is the hundred-and-twentieth command, and
        ' eighteen entries remain after it.
        SolLayerChange("6490")
    End Sub

    <CommandMethod("6491", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6491()
        SolLayerChange("6491")
    End Sub

    <CommandMethod("6492", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6492()
        SolLayerChange("6492")
    End Sub

    <CommandMethod("6493", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6493()
        SolLayerChange("6493")
    End Sub

    <CommandMethod("6494", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6494()
        SolLayerChange("6494")
    End Sub

    <CommandMethod("6495", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6495()
        SolLayerChange("6495")
    End Sub

    <CommandMethod("6496", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6496()
        SolLayerChange("6496")
    End Sub

    <CommandMethod("6497", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6497()
        SolLayerChange("6497")
    End Sub

    <CommandMethod("6498", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6498()
        SolLayerChange("6498")
    End Sub

    <CommandMethod("6499", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6499()
        SolLayerChange("6499")
    End Sub

    <CommandMethod("6500", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6500()
        ' 6500 is at offset 129, the hundred-and-thirtieth entry. The eight commands 6501 through
        ' 6508 follow it to close the block.
        SolLayerChange("6500")
    End Sub

    <CommandMethod("6501", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6501()
        SolLayerChange("6501")
    End Sub

    <CommandMethod("6502", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6502()
        SolLayerChange("6502")
    End Sub

    <CommandMethod("6503", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6503()
        SolLayerChange("6503")
    End Sub

    <CommandMethod("6504", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6504()
        SolLayerChange("6504")
    End Sub

    <CommandMethod("6505", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6505()
        ' Worked example: typing 6505 runs SolNumberCommand6505, the hundred-and-thirty-fifth
        ' entry (offset 134), which passes "6505" to SolLayerChange.
        SolLayerChange("6505")
    End Sub

    <CommandMethod("6506", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6506()
        SolLayerChange("6506")
    End Sub

    <CommandMethod("6507", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6507()
        ' 6507 is at offset 136, the next-to-last entry. Only 6508 follows it before the class
        ' ends.
        SolLayerChange("6507")
    End Sub

    ''' <summary>
    ''' This is the last attribute in the block, at offset 137. After it, the counts stated above
    ''' hold only if no entry between 6371 and 6508 has been removed or duplicated.
    ''' </summary>
    <CommandMethod("6508", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand6508()
        ' 6508 is the top of the registered block. A number just outside the range, such as 6370
        ' or 6509, is not registered here, so AutoCAD treats it as an unknown command and
        ' SolLayerChange is never called. Extending the range means adding a method with a new
        ' attribute, method name and argument, following the same pattern.
        SolLayerChange("6508")
    End Sub

End Class
End Namespace
