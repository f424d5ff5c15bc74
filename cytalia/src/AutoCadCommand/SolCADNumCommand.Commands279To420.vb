Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each number is one command. The global name in the attribute, the method name's suffix and
    ''' the string passed to SolLayerChange must all carry the same number, so typing 279 reaches
    ''' SolLayerChange("279") and nothing else. A copy slip in any one of the three sends that
    ''' number to the wrong layer without any error at load or run time.
    ''' </summary>
    <CommandMethod("279", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand279()
        ' The number goes over as text, the same text as the command name. SolLayerChange gets the
        ' layer number exactly as the user typed it, with no conversion in between.
        SolLayerChange("279")
    End Sub
    ''' <summary>
    ''' Adding or removing a number means adding or removing the whole block for that number here:
    ''' the attribute, the method and the call. The commands share no table or loop, so no other
    ''' line in this part needs to change.
    ''' </summary>
    <CommandMethod("280", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand280()
        SolLayerChange("280")
    End Sub
    ''' <summary>
    ''' The attribute string is what AutoCAD registers and matches at the command line, so typing
    ''' 281 finds this block by that string alone. The method name SolNumberCommand281 never appears
    ''' to the user, and renaming it would change nothing the user sees.
    ''' </summary>
    <CommandMethod("281", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand281()
        ' CommandFlags.UsePickSet keeps the objects the user selected before typing the number
        ' available to the running command as its pickfirst set. Without the flag, AutoCAD clears
        ' that selection before the body runs, so SolLayerChange would start with nothing
        ' preselected.
        SolLayerChange("281")
    End Sub
    <CommandMethod("282", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand282()
        ' Trace: the user picks some objects, then types 282, and this Sub runs with those objects
        ' still selected. It hands the three-character text "282" on unchanged, with nothing
        ' parsed, trimmed or range-checked in between.
        SolLayerChange("282")
    End Sub
    <CommandMethod("283", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand283()
        ' The method takes no parameters and returns nothing, which is the shape AutoCAD expects
        ' of a command method. The layer number therefore cannot come from the caller and lives
        ' only in this literal.
        SolLayerChange("283")
    End Sub
    <CommandMethod("284", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand284()
        ' SolLayerChange is called without a qualifier, so it is a member of this same class,
        ' found through the Partial declaration. Each command has to stay inside SolCADNumCommand
        ' for that call to resolve.
        SolLayerChange("284")
    End Sub
    <CommandMethod("285", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand285()
        ' These Subs are instance methods, not Shared. For a non-shared command method AutoCAD
        ' creates the class instance itself, so no code here constructs SolCADNumCommand or keeps
        ' a reference to one.
        SolLayerChange("285")
    End Sub
    <CommandMethod("286", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand286()
        ' The body is the single call, so the command ends as soon as SolLayerChange returns. No
        ' state is read or written here before or after it.
        SolLayerChange("286")
    End Sub
    <CommandMethod("287", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand287()
        ' No Try/Catch surrounds the call, so an exception thrown inside SolLayerChange leaves
        ' this Sub at once and reaches AutoCAD's command dispatcher unhandled at this level.
        SolLayerChange("287")
    End Sub
    <CommandMethod("288", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand288()
        ' This Sub opens no transaction and locks no document itself. Any database work the layer
        ' change needs has to happen inside SolLayerChange.
        SolLayerChange("288")
    End Sub
    <CommandMethod("289", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand289()
        ' Method names must be unique across every Partial part of the class. A second
        ' SolNumberCommand289 in another part fails to compile, but two blocks carrying the same
        ' attribute string compile without complaint.
        SolLayerChange("289")
    End Sub
    <CommandMethod("290", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand290()
        ' From here the tens digit climbs toward the hundreds rollover. A block copied from 290
        ' keeps "290" in all three places, and each one must be edited, here and in every block
        ' after it.
        SolLayerChange("290")
    End Sub
    <CommandMethod("291", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand291()
        ' Worked case: typing 291 runs SolNumberCommand291, which calls SolLayerChange("291"). If
        ' only the attribute were changed while copying, typing 291 would still send "290", with
        ' no error at load or run time.
        SolLayerChange("291")
    End Sub
    <CommandMethod("292", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand292()
        SolLayerChange("292")
    End Sub
    <CommandMethod("293", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand293()
        ' Each literal is three plain digits with no leading zero or padding. The text received by
        ' SolLayerChange matches, character for character, what was typed at the command line.
        SolLayerChange("293")
    End Sub
    <CommandMethod("294", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand294()
        SolLayerChange("294")
    End Sub
    <CommandMethod("295", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand295()
        SolLayerChange("295")
    End Sub
    <CommandMethod("296", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand296()
        ' Each block is independent, so the order of the blocks in the file has no effect on which
        ' command runs. The ascending order only makes a skipped or repeated number easy to spot
        ' by eye.
        SolLayerChange("296")
    End Sub
    <CommandMethod("297", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand297()
        SolLayerChange("297")
    End Sub
    <CommandMethod("298", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand298()
        ' Worked case near the rollover: typing 298 runs SolNumberCommand298, which hands "298" to
        ' SolLayerChange. The next two blocks cross from 299 to 300, where the hundreds digit
        ' changes.
        SolLayerChange("298")
    End Sub
    <CommandMethod("299", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand299()
        ' Last number with hundreds digit 2. A copy made from this block for 300 needs all three
        ' of its digits changed, not just the final one as in the blocks before.
        SolLayerChange("299")
    End Sub
    <CommandMethod("300", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand300()
        ' First number with hundreds digit 3. Typing 300 reaches SolLayerChange("300") through
        ' this block, so "300" must appear in both the attribute and the call.
        SolLayerChange("300")
    End Sub
    <CommandMethod("301", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand301()
        SolLayerChange("301")
    End Sub
    <CommandMethod("302", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand302()
        SolLayerChange("302")
    End Sub
    <CommandMethod("303", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand303()
        SolLayerChange("303")
    End Sub
    <CommandMethod("304", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand304()
        ' The attribute sets only a global command name and one flag. No group name or local name
        ' is given, so the digits are the whole name by which AutoCAD finds this command.
        SolLayerChange("304")
    End Sub
    <CommandMethod("305", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand305()
        SolLayerChange("305")
    End Sub
    <CommandMethod("306", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand306()
        SolLayerChange("306")
    End Sub
    <CommandMethod("307", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand307()
        SolLayerChange("307")
    End Sub
    <CommandMethod("308", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand308()
        SolLayerChange("308")
    End Sub
    <CommandMethod("309", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand309()
        ' Worked case: 309 and 390 use the same digits in a different order. The attribute and the
        ' call here must both read 309, or typing 309 would send "390" instead.
        SolLayerChange("309")
    End Sub
    <CommandMethod("310", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand310()
        ' Each block takes the same four lines: the attribute, the Sub header, the call and End
        ' Sub. Counting the blocks shows how many numbers this part registers.
        SolLayerChange("310")
    End Sub
    <CommandMethod("311", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand311()
        SolLayerChange("311")
    End Sub
    <CommandMethod("312", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand312()
        SolLayerChange("312")
    End Sub
    <CommandMethod("313", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand313()
        SolLayerChange("313")
    End Sub
    <CommandMethod("314", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand314()
        SolLayerChange("314")
    End Sub
    <CommandMethod("315", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand315()
        SolLayerChange("315")
    End Sub
    <CommandMethod("316", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand316()
        SolLayerChange("316")
    End Sub
    <CommandMethod("317", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand317()
        SolLayerChange("317")
    End Sub
    <CommandMethod("318", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand318()
        SolLayerChange("318")
    End Sub
    <CommandMethod("319", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand319()
        SolLayerChange("319")
    End Sub
    <CommandMethod("320", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand320()
        ' The literal is text rather than an Integer, so no conversion can fail or change the
        ' value. Whatever meaning "320" has is worked out inside SolLayerChange.
        SolLayerChange("320")
    End Sub
    <CommandMethod("321", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand321()
        SolLayerChange("321")
    End Sub
    <CommandMethod("322", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand322()
        SolLayerChange("322")
    End Sub
    <CommandMethod("323", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand323()
        SolLayerChange("323")
    End Sub
    <CommandMethod("324", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand324()
        SolLayerChange("324")
    End Sub
    <CommandMethod("325", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand325()
        SolLayerChange("325")
    End Sub
    <CommandMethod("326", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand326()
        SolLayerChange("326")
    End Sub
    <CommandMethod("327", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand327()
        SolLayerChange("327")
    End Sub
    <CommandMethod("328", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand328()
        SolLayerChange("328")
    End Sub
    <CommandMethod("329", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand329()
        SolLayerChange("329")
    End Sub
    <CommandMethod("330", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand330()
        ' Every command in this part carries the same single flag. A block given different
        ' CommandFlags would behave differently toward the user's preselection than its
        ' neighbours.
        SolLayerChange("330")
    End Sub
    <CommandMethod("331", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand331()
        SolLayerChange("331")
    End Sub
    <CommandMethod("332", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand332()
        SolLayerChange("332")
    End Sub
    <CommandMethod("333", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand333()
        SolLayerChange("333")
    End Sub
    <CommandMethod("334", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand334()
        SolLayerChange("334")
    End Sub
    <CommandMethod("335", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand335()
        SolLayerChange("335")
    End Sub
    <CommandMethod("336", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand336()
        SolLayerChange("336")
    End Sub
    <CommandMethod("337", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand337()
        SolLayerChange("337")
    End Sub
    <CommandMethod("338", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand338()
        SolLayerChange("338")
    End Sub
    <CommandMethod("339", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand339()
        SolLayerChange("339")
    End Sub
    <CommandMethod("340", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand340()
        ' Trace: with nothing preselected, typing 340 still runs this Sub and still calls
        ' SolLayerChange("340"). How an empty pickfirst set is handled is up to SolLayerChange,
        ' since nothing here checks the selection.
        SolLayerChange("340")
    End Sub
    <CommandMethod("341", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand341()
        SolLayerChange("341")
    End Sub
    <CommandMethod("342", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand342()
        SolLayerChange("342")
    End Sub
    <CommandMethod("343", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand343()
        SolLayerChange("343")
    End Sub
    <CommandMethod("344", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand344()
        SolLayerChange("344")
    End Sub
    <CommandMethod("345", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand345()
        SolLayerChange("345")
    End Sub
    <CommandMethod("346", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand346()
        SolLayerChange("346")
    End Sub
    <CommandMethod("347", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand347()
        SolLayerChange("347")
    End Sub
    <CommandMethod("348", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand348()
        SolLayerChange("348")
    End Sub
    <CommandMethod("349", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand349()
        SolLayerChange("349")
    End Sub
    <CommandMethod("350", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand350()
        ' Halfway point of the span: 350. Typing it reaches only this block, and SolLayerChange
        ' receives "350".
        SolLayerChange("350")
    End Sub
    <CommandMethod("351", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand351()
        SolLayerChange("351")
    End Sub
    <CommandMethod("352", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand352()
        SolLayerChange("352")
    End Sub
    <CommandMethod("353", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand353()
        SolLayerChange("353")
    End Sub
    <CommandMethod("354", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand354()
        SolLayerChange("354")
    End Sub
    <CommandMethod("355", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand355()
        SolLayerChange("355")
    End Sub
    <CommandMethod("356", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand356()
        SolLayerChange("356")
    End Sub
    <CommandMethod("357", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand357()
        SolLayerChange("357")
    End Sub
    <CommandMethod("358", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand358()
        SolLayerChange("358")
    End Sub
    <CommandMethod("359", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand359()
        SolLayerChange("359")
    End Sub
    <CommandMethod("360", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand360()
        ' Worked case: typing 360 calls SolLayerChange("360"). The pair of lines naming 360 must
        ' agree exactly, because nothing checks the attribute against the call.
        SolLayerChange("360")
    End Sub
    <CommandMethod("361", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand361()
        SolLayerChange("361")
    End Sub
    <CommandMethod("362", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand362()
        SolLayerChange("362")
    End Sub
    <CommandMethod("363", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand363()
        SolLayerChange("363")
    End Sub
    <CommandMethod("364", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand364()
        SolLayerChange("364")
    End Sub
    <CommandMethod("365", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand365()
        SolLayerChange("365")
    End Sub
    <CommandMethod("366", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand366()
        SolLayerChange("366")
    End Sub
    <CommandMethod("367", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand367()
        SolLayerChange("367")
    End Sub
    <CommandMethod("368", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand368()
        SolLayerChange("368")
    End Sub
    <CommandMethod("369", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand369()
        SolLayerChange("369")
    End Sub
    <CommandMethod("370", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand370()
        ' A blank line or extra whitespace between blocks has no effect. Only the attribute placed
        ' directly above a Sub attaches that command name to that method.
        SolLayerChange("370")
    End Sub
    <CommandMethod("371", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand371()
        SolLayerChange("371")
    End Sub
    <CommandMethod("372", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand372()
        SolLayerChange("372")
    End Sub
    <CommandMethod("373", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand373()
        SolLayerChange("373")
    End Sub
    <CommandMethod("374", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand374()
        SolLayerChange("374")
    End Sub
    <CommandMethod("375", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand375()
        SolLayerChange("375")
    End Sub
    <CommandMethod("376", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand376()
        SolLayerChange("376")
    End Sub
    <CommandMethod("377", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand377()
        SolLayerChange("377")
    End Sub
    <CommandMethod("378", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand378()
        SolLayerChange("378")
    End Sub
    <CommandMethod("379", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand379()
        SolLayerChange("379")
    End Sub
    <CommandMethod("380", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand380()
        ' Trace: typing 380 runs SolNumberCommand380, which passes "380". The method's suffix here
        ' also reads 380, which keeps the name unique within the class.
        SolLayerChange("380")
    End Sub
    <CommandMethod("381", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand381()
        SolLayerChange("381")
    End Sub
    <CommandMethod("382", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand382()
        SolLayerChange("382")
    End Sub
    <CommandMethod("383", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand383()
        SolLayerChange("383")
    End Sub
    <CommandMethod("384", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand384()
        SolLayerChange("384")
    End Sub
    <CommandMethod("385", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand385()
        SolLayerChange("385")
    End Sub
    <CommandMethod("386", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand386()
        SolLayerChange("386")
    End Sub
    <CommandMethod("387", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand387()
        SolLayerChange("387")
    End Sub
    <CommandMethod("388", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand388()
        SolLayerChange("388")
    End Sub
    <CommandMethod("389", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand389()
        SolLayerChange("389")
    End Sub
    <CommandMethod("390", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand390()
        ' Worked case: typing 390 sends "390" to SolLayerChange. This literal is the reverse-digit
        ' twin of 309 further up the file, and copy slips between such numbers compile and load
        ' without warning.
        SolLayerChange("390")
    End Sub
    <CommandMethod("391", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand391()
        SolLayerChange("391")
    End Sub
    <CommandMethod("392", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand392()
        SolLayerChange("392")
    End Sub
    <CommandMethod("393", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand393()
        SolLayerChange("393")
    End Sub
    <CommandMethod("394", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand394()
        SolLayerChange("394")
    End Sub
    <CommandMethod("395", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand395()
        SolLayerChange("395")
    End Sub
    <CommandMethod("396", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand396()
        SolLayerChange("396")
    End Sub
    <CommandMethod("397", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand397()
        SolLayerChange("397")
    End Sub
    <CommandMethod("398", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand398()
        SolLayerChange("398")
    End Sub
    <CommandMethod("399", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand399()
        ' Last number with hundreds digit 3. The block after it is the second place in this part
        ' where all three digits change together.
        SolLayerChange("399")
    End Sub
    <CommandMethod("400", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand400()
        ' First number with hundreds digit 4. Typing 400 reaches SolLayerChange("400") through
        ' this block only.
        SolLayerChange("400")
    End Sub
    <CommandMethod("401", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand401()
        SolLayerChange("401")
    End Sub
    <CommandMethod("402", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand402()
        SolLayerChange("402")
    End Sub
    <CommandMethod("403", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand403()
        SolLayerChange("403")
    End Sub
    <CommandMethod("404", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand404()
        SolLayerChange("404")
    End Sub
    <CommandMethod("405", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand405()
        SolLayerChange("405")
    End Sub
    <CommandMethod("406", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand406()
        SolLayerChange("406")
    End Sub
    <CommandMethod("407", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand407()
        SolLayerChange("407")
    End Sub
    <CommandMethod("408", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand408()
        SolLayerChange("408")
    End Sub
    <CommandMethod("409", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand409()
        SolLayerChange("409")
    End Sub
    <CommandMethod("410", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand410()
        ' Worked case: typing 410 calls SolLayerChange("410"). As with every block here, no other
        ' method in this part hands that text on.
        SolLayerChange("410")
    End Sub
    <CommandMethod("411", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand411()
        SolLayerChange("411")
    End Sub
    <CommandMethod("412", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand412()
        SolLayerChange("412")
    End Sub
    <CommandMethod("413", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand413()
        SolLayerChange("413")
    End Sub
    <CommandMethod("414", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand414()
        SolLayerChange("414")
    End Sub
    <CommandMethod("415", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand415()
        SolLayerChange("415")
    End Sub
    <CommandMethod("416", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand416()
        SolLayerChange("416")
    End Sub
    <CommandMethod("417", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand417()
        ' Trace: typing 417 runs SolNumberCommand417, which calls SolLayerChange("417"). The
        ' preselected objects, if any, are still in place when the call starts, because of
        ' UsePickSet.
        SolLayerChange("417")
    End Sub
    <CommandMethod("418", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand418()
        SolLayerChange("418")
    End Sub
    <CommandMethod("419", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand419()
        ' The second-to-last block. Typing 419 sends "419", and the closing summary below states
        ' the full span that this part registers.
        SolLayerChange("419")
    End Sub
    ''' <summary>
    ''' This part covers 279 through 420 with no gaps, one command per number, 142 in all. A number
    ''' outside that span, typed at the command line, is not registered here and so never reaches
    ''' SolLayerChange through this part.
    ''' </summary>
    <CommandMethod("420", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand420()
        ' Final call of the part. Typing 420 sends "420" to SolLayerChange, and the class and
        ' namespace close after this block with no shared members or setup code in between.
        SolLayerChange("420")
    End Sub

End Class
End Namespace
