Imports System.Windows.Forms

Imports Autodesk.AutoCAD.Runtime

Imports cytalia.FormCom00Command
Imports yaong.common._64

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' Each number needs its own method because a CommandMethod attribute binds one fixed command
    ''' name to one method, and AutoCAD reads these attributes when the assembly loads. Numbers
    ''' can't be added to this list at run time. The list covers 705 through 846 with no gaps, one
    ''' method per number.
    ''' </summary>
    <CommandMethod("705", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand705()
        ' The string passed here must match the command name in the attribute above. If the two
        ' differ, typing one number silently acts on another number and raises no error. Because
        ' the value is passed as text, any leading zeros or formatting in the name are carried
        ' through unchanged.
        SolLayerChange("705")
    End Sub
    ''' <summary>
    ''' Method names must stay unique within this class, including every other part of the partial
    ''' class, or it will not compile. Adding a number means copying one attribute-and-method pair
    ''' and changing all three places the number appears.
    ''' </summary>
    <CommandMethod("706", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand706()
        ' The call is the whole body. There is no argument check and no Try block, so an exception
        ' thrown inside SolLayerChange passes out of this method and reaches AutoCAD's command
        ' handling instead of being caught here. Every method below has the same shape, so this
        ' holds for each number.
        SolLayerChange("706")
    End Sub
    ''' <summary>
    ''' UsePickSet keeps the objects the user selected before typing the number in the pickfirst
    ''' selection set when the command starts, instead of clearing them. For example, with three
    ''' entities highlighted, typing 707 starts this command with those three entities still
    ''' selected, so they stay available to the shared routine.
    ''' </summary>
    <CommandMethod("707", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand707()
        SolLayerChange("707")
    End Sub
    <CommandMethod("708", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand708()
        SolLayerChange("708")
    End Sub
    <CommandMethod("709", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand709()
        SolLayerChange("709")
    End Sub
    ''' <summary>
    ''' Only one flag is set. Transparent is absent, so these commands run only from an empty
    ''' command prompt and cannot start in the middle of another command. Session is absent, so each
    ''' runs in the active document's context, where AutoCAD locks that document while the command
    ''' runs. Adding a flag to one number alone would make it behave differently from its
    ''' neighbours.
    ''' </summary>
    <CommandMethod("710", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand710()
        SolLayerChange("710")
    End Sub
    <CommandMethod("711", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand711()
        SolLayerChange("711")
    End Sub
    <CommandMethod("712", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand712()
        SolLayerChange("712")
    End Sub
    <CommandMethod("713", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand713()
        SolLayerChange("713")
    End Sub
    ''' <summary>
    ''' The attribute's single string is the global command name, with no group name in front of it.
    ''' AutoCAD finds the method to run through this attribute, not through the method name.
    ''' Renaming the Sub changes nothing the user types, but changing this string changes which
    ''' number the user must enter.
    ''' </summary>
    <CommandMethod("714", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand714()
        SolLayerChange("714")
    End Sub
    <CommandMethod("715", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand715()
        SolLayerChange("715")
    End Sub
    <CommandMethod("716", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand716()
        SolLayerChange("716")
    End Sub
    <CommandMethod("717", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand717()
        SolLayerChange("717")
    End Sub
    <CommandMethod("718", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand718()
        SolLayerChange("718")
    End Sub
    <CommandMethod("719", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand719()
        SolLayerChange("719")
    End Sub
    <CommandMethod("720", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand720()
        SolLayerChange("720")
    End Sub
    ''' <summary>
    ''' These are instance methods, not Shared. For instance command methods, AutoCAD creates one
    ''' object of this class per open document the first time such a command runs there, and reuses
    ''' it afterwards. Instance fields of the class therefore hold separate values per drawing,
    ''' while Shared fields are common to all drawings.
    ''' </summary>
    <CommandMethod("721", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand721()
        SolLayerChange("721")
    End Sub
    <CommandMethod("722", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand722()
        SolLayerChange("722")
    End Sub
    <CommandMethod("723", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand723()
        SolLayerChange("723")
    End Sub
    <CommandMethod("724", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand724()
        SolLayerChange("724")
    End Sub
    <CommandMethod("725", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand725()
        SolLayerChange("725")
    End Sub
    <CommandMethod("726", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand726()
        SolLayerChange("726")
    End Sub
    <CommandMethod("727", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand727()
        SolLayerChange("727")
    End Sub
    ''' <summary>
    ''' AutoCAD calls a command method with no arguments, so the method cannot learn which name was
    ''' typed. The number reaches SolLayerChange only through the literal in the body, which is why
    ''' each body repeats its own number instead of reading it from anywhere.
    ''' </summary>
    <CommandMethod("728", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand728()
        SolLayerChange("728")
    End Sub
    <CommandMethod("729", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand729()
        SolLayerChange("729")
    End Sub
    <CommandMethod("730", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand730()
        SolLayerChange("730")
    End Sub
    <CommandMethod("731", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand731()
        SolLayerChange("731")
    End Sub
    <CommandMethod("732", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand732()
        SolLayerChange("732")
    End Sub
    <CommandMethod("733", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand733()
        SolLayerChange("733")
    End Sub
    <CommandMethod("734", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand734()
        SolLayerChange("734")
    End Sub
    <CommandMethod("735", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand735()
        SolLayerChange("735")
    End Sub
    ''' <summary>
    ''' The order of the methods in the file has no effect on registration, because AutoCAD collects
    ''' CommandMethod attributes by reflection wherever they appear. The ascending order only helps
    ''' a reader find a number or notice a gap.
    ''' </summary>
    <CommandMethod("736", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand736()
        SolLayerChange("736")
    End Sub
    <CommandMethod("737", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand737()
        SolLayerChange("737")
    End Sub
    <CommandMethod("738", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand738()
        SolLayerChange("738")
    End Sub
    <CommandMethod("739", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand739()
        SolLayerChange("739")
    End Sub
    <CommandMethod("740", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand740()
        SolLayerChange("740")
    End Sub
    <CommandMethod("741", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand741()
        SolLayerChange("741")
    End Sub
    <CommandMethod("742", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand742()
        SolLayerChange("742")
    End Sub
    <CommandMethod("743", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand743()
        SolLayerChange("743")
    End Sub
    <CommandMethod("744", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand744()
        SolLayerChange("744")
    End Sub
    ''' <summary>
    ''' If nothing was selected before the command started, the pickfirst set is simply empty. This
    ''' method does not check for that case, so what an empty selection leads to is decided entirely
    ''' inside SolLayerChange.
    ''' </summary>
    <CommandMethod("745", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand745()
        SolLayerChange("745")
    End Sub
    <CommandMethod("746", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand746()
        SolLayerChange("746")
    End Sub
    <CommandMethod("747", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand747()
        SolLayerChange("747")
    End Sub
    <CommandMethod("748", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand748()
        SolLayerChange("748")
    End Sub
    <CommandMethod("749", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand749()
        SolLayerChange("749")
    End Sub
    ''' <summary>
    ''' Worked trace: the user types 750 and presses Enter. AutoCAD matches the text against the
    ''' name on this attribute and obtains or creates the per-document instance of the class.
    ''' Because of UsePickSet it keeps any preselected objects. It then runs SolNumberCommand750,
    ''' whose only step passes the string "750" onward.
    ''' </summary>
    <CommandMethod("750", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand750()
        SolLayerChange("750")
    End Sub
    <CommandMethod("751", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand751()
        SolLayerChange("751")
    End Sub
    <CommandMethod("752", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand752()
        SolLayerChange("752")
    End Sub
    <CommandMethod("753", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand753()
        SolLayerChange("753")
    End Sub
    <CommandMethod("754", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand754()
        SolLayerChange("754")
    End Sub
    <CommandMethod("755", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand755()
        SolLayerChange("755")
    End Sub
    <CommandMethod("756", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand756()
        SolLayerChange("756")
    End Sub
    <CommandMethod("757", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand757()
        SolLayerChange("757")
    End Sub
    <CommandMethod("758", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand758()
        SolLayerChange("758")
    End Sub
    <CommandMethod("759", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand759()
        SolLayerChange("759")
    End Sub
    ''' <summary>
    ''' Digits have no letter case, so AutoCAD's case-insensitive matching of command names cannot
    ''' make two of these numbers collide; each number maps to exactly one attribute in this file.
    ''' </summary>
    <CommandMethod("760", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand760()
        SolLayerChange("760")
    End Sub
    <CommandMethod("761", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand761()
        SolLayerChange("761")
    End Sub
    <CommandMethod("762", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand762()
        SolLayerChange("762")
    End Sub
    <CommandMethod("763", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand763()
        SolLayerChange("763")
    End Sub
    <CommandMethod("764", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand764()
        SolLayerChange("764")
    End Sub
    <CommandMethod("765", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand765()
        SolLayerChange("765")
    End Sub
    <CommandMethod("766", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand766()
        SolLayerChange("766")
    End Sub
    <CommandMethod("767", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand767()
        SolLayerChange("767")
    End Sub
    <CommandMethod("768", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand768()
        SolLayerChange("768")
    End Sub
    <CommandMethod("769", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand769()
        SolLayerChange("769")
    End Sub
    ''' <summary>
    ''' The argument is a string literal, and .NET interns literals, so every run of this command
    ''' passes the same string instance. No number formatting or conversion happens at call time.
    ''' </summary>
    <CommandMethod("770", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand770()
        SolLayerChange("770")
    End Sub
    <CommandMethod("771", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand771()
        SolLayerChange("771")
    End Sub
    <CommandMethod("772", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand772()
        SolLayerChange("772")
    End Sub
    <CommandMethod("773", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand773()
        SolLayerChange("773")
    End Sub
    <CommandMethod("774", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand774()
        SolLayerChange("774")
    End Sub
    <CommandMethod("775", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand775()
        SolLayerChange("775")
    End Sub
    <CommandMethod("776", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand776()
        SolLayerChange("776")
    End Sub
    <CommandMethod("777", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand777()
        SolLayerChange("777")
    End Sub
    <CommandMethod("778", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand778()
        SolLayerChange("778")
    End Sub
    <CommandMethod("779", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand779()
        SolLayerChange("779")
    End Sub
    ''' <summary>
    ''' The Sub returns nothing and writes nothing to the command line itself. Any feedback the user
    ''' sees after typing a number comes from the shared routine or from AutoCAD.
    ''' </summary>
    <CommandMethod("780", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand780()
        SolLayerChange("780")
    End Sub
    <CommandMethod("781", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand781()
        SolLayerChange("781")
    End Sub
    <CommandMethod("782", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand782()
        SolLayerChange("782")
    End Sub
    <CommandMethod("783", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand783()
        SolLayerChange("783")
    End Sub
    <CommandMethod("784", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand784()
        SolLayerChange("784")
    End Sub
    <CommandMethod("785", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand785()
        SolLayerChange("785")
    End Sub
    <CommandMethod("786", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand786()
        SolLayerChange("786")
    End Sub
    <CommandMethod("787", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand787()
        SolLayerChange("787")
    End Sub
    <CommandMethod("788", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand788()
        SolLayerChange("788")
    End Sub
    <CommandMethod("789", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand789()
        SolLayerChange("789")
    End Sub
    ''' <summary>
    ''' The pickfirst set that UsePickSet preserves belongs to the document where the number was
    ''' typed. With several drawings open, each command sees only the selection of the active one.
    ''' </summary>
    <CommandMethod("790", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand790()
        SolLayerChange("790")
    End Sub
    <CommandMethod("791", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand791()
        SolLayerChange("791")
    End Sub
    <CommandMethod("792", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand792()
        SolLayerChange("792")
    End Sub
    <CommandMethod("793", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand793()
        SolLayerChange("793")
    End Sub
    <CommandMethod("794", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand794()
        SolLayerChange("794")
    End Sub
    <CommandMethod("795", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand795()
        SolLayerChange("795")
    End Sub
    <CommandMethod("796", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand796()
        SolLayerChange("796")
    End Sub
    <CommandMethod("797", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand797()
        SolLayerChange("797")
    End Sub
    <CommandMethod("798", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand798()
        SolLayerChange("798")
    End Sub
    <CommandMethod("799", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand799()
        ' Running this command twice in a row simply calls SolLayerChange twice with the same
        ' text. The method keeps no state between runs, so any effect of repetition depends on the
        ' shared routine.
        SolLayerChange("799")
    End Sub
    ''' <summary>
    ''' Command names are compared as text, so 800 follows 799 only by convention. Nothing here
    ''' parses the number or checks that it falls in range; each method simply forwards its own
    ''' fixed string.
    ''' </summary>
    <CommandMethod("800", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand800()
        ' This method opens no transaction, locks nothing itself and reads no document. All access
        ' to the drawing, if any, happens inside SolLayerChange, under the document lock AutoCAD
        ' holds for a document-context command.
        SolLayerChange("800")
    End Sub
    <CommandMethod("801", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand801()
        SolLayerChange("801")
    End Sub
    <CommandMethod("802", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand802()
        SolLayerChange("802")
    End Sub
    <CommandMethod("803", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand803()
        SolLayerChange("803")
    End Sub
    <CommandMethod("804", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand804()
        SolLayerChange("804")
    End Sub
    <CommandMethod("805", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand805()
        SolLayerChange("805")
    End Sub
    <CommandMethod("806", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand806()
        SolLayerChange("806")
    End Sub
    <CommandMethod("807", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand807()
        SolLayerChange("807")
    End Sub
    <CommandMethod("808", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand808()
        SolLayerChange("808")
    End Sub
    <CommandMethod("809", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand809()
        SolLayerChange("809")
    End Sub
    ''' <summary>
    ''' Removing a number means deleting its attribute and Sub together. A Sub left without its
    ''' attribute still compiles, but its number would no longer be recognised at the command line.
    ''' An attribute cannot exist without a method to sit on.
    ''' </summary>
    <CommandMethod("810", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand810()
        SolLayerChange("810")
    End Sub
    <CommandMethod("811", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand811()
        SolLayerChange("811")
    End Sub
    <CommandMethod("812", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand812()
        SolLayerChange("812")
    End Sub
    <CommandMethod("813", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand813()
        SolLayerChange("813")
    End Sub
    <CommandMethod("814", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand814()
        SolLayerChange("814")
    End Sub
    <CommandMethod("815", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand815()
        SolLayerChange("815")
    End Sub
    <CommandMethod("816", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand816()
        SolLayerChange("816")
    End Sub
    <CommandMethod("817", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand817()
        SolLayerChange("817")
    End Sub
    <CommandMethod("818", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand818()
        SolLayerChange("818")
    End Sub
    <CommandMethod("819", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand819()
        SolLayerChange("819")
    End Sub
    ''' <summary>
    ''' The compiler never compares attribute strings, so it cannot catch a number repeated here or
    ''' in another part of the partial class. Only the uniqueness of the method names is checked at
    ''' build time.
    ''' </summary>
    <CommandMethod("820", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand820()
        SolLayerChange("820")
    End Sub
    <CommandMethod("821", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand821()
        SolLayerChange("821")
    End Sub
    <CommandMethod("822", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand822()
        SolLayerChange("822")
    End Sub
    <CommandMethod("823", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand823()
        SolLayerChange("823")
    End Sub
    <CommandMethod("824", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand824()
        SolLayerChange("824")
    End Sub
    <CommandMethod("825", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand825()
        SolLayerChange("825")
    End Sub
    <CommandMethod("826", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand826()
        SolLayerChange("826")
    End Sub
    <CommandMethod("827", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand827()
        SolLayerChange("827")
    End Sub
    <CommandMethod("828", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand828()
        SolLayerChange("828")
    End Sub
    <CommandMethod("829", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand829()
        SolLayerChange("829")
    End Sub
    ''' <summary>
    ''' UsePickSet only keeps the pickfirst set available; it does not filter or limit it. Objects
    ''' of any type on any layer that the user preselected remain in the set for the shared routine
    ''' to read.
    ''' </summary>
    <CommandMethod("830", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand830()
        SolLayerChange("830")
    End Sub
    <CommandMethod("831", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand831()
        SolLayerChange("831")
    End Sub
    <CommandMethod("832", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand832()
        SolLayerChange("832")
    End Sub
    <CommandMethod("833", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand833()
        SolLayerChange("833")
    End Sub
    <CommandMethod("834", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand834()
        SolLayerChange("834")
    End Sub
    <CommandMethod("835", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand835()
        SolLayerChange("835")
    End Sub
    <CommandMethod("836", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand836()
        SolLayerChange("836")
    End Sub
    <CommandMethod("837", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand837()
        SolLayerChange("837")
    End Sub
    <CommandMethod("838", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand838()
        SolLayerChange("838")
    End Sub
    <CommandMethod("839", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand839()
        SolLayerChange("839")
    End Sub
    ''' <summary>
    ''' Each attribute-and-method pair is independent of its neighbours, so changing or removing one
    ''' number never affects another. The only shared dependency is SolLayerChange, and any change
    ''' to its parameter list would have to be applied to every call in this file.
    ''' </summary>
    <CommandMethod("840", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand840()
        SolLayerChange("840")
    End Sub
    <CommandMethod("841", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand841()
        SolLayerChange("841")
    End Sub
    <CommandMethod("842", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand842()
        SolLayerChange("842")
    End Sub
    <CommandMethod("843", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand843()
        SolLayerChange("843")
    End Sub
    <CommandMethod("844", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand844()
        SolLayerChange("844")
    End Sub
    <CommandMethod("845", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand845()
        ' Counting both ends, the file registers 846 − 705 + 1 = 142 commands, one per method.
        ' After editing, the number of CommandMethod attributes here should still equal the last
        ' number minus the first plus one.
        SolLayerChange("845")
    End Sub
    ''' <summary>
    ''' 846 is the last registered number. A higher number typed at the command line is not handled
    ''' by this class, and AutoCAD reports it as an unknown command.
    ''' </summary>
    <CommandMethod("846", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand846()
        ' As the last entry, this is where the next number would be appended. After appending, the
        ' summary above and the range stated at the top of the file must be updated so the
        ' comments still match the registered range.
        SolLayerChange("846")
    End Sub

End Class
End Namespace
