Imports cytalia.Functions
Imports System.Numerics
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows


Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Registers 5681 as a command name that the user types at the prompt. UsePickSet lets the
    ''' command read the objects the user selected before starting it. Without the flag, AutoCAD
    ''' clears that preselection when the command begins, and the routine would find no preselected
    ''' objects. Because the method is an instance member, AutoCAD creates one instance of this
    ''' class per document on first use, so any instance state of the class belongs to a single
    ''' drawing.
    ''' </summary>
    <CommandMethod("5681", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5681()
        ' The argument is this command's own name as text, so the shared routine can tell which
        ' numbered command started it. It must stay identical to the name in the attribute above.
        ' Nothing checks the two against each other, so a mismatch would make typing one number
        ' run the behaviour of another.
        SolLayerChange("5681")
    End Sub

    ''' <summary>
    ''' Every following method repeats this shape with the next number. The method name only has to
    ''' be unique within the class, but the attribute name is what users type. When a command is
    ''' added or renumbered, the attribute and the argument must change together.
    ''' </summary>
    <CommandMethod("5682", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5682()
        ' The whole body is one call, so what the command does with the preselected objects
        ' depends entirely on SolLayerChange. This method adds no checks, prompts or error
        ' handling of its own, and an exception thrown there passes out of the command method
        ' unhandled.
        SolLayerChange("5682")
    End Sub


    ''' <summary>
    ''' No flag besides UsePickSet is set, so the command keeps AutoCAD's defaults. It runs modally
    ''' in the context of the active document, which AutoCAD locks while the command runs, and it
    ''' cannot be started transparently from inside another command's prompt.
    ''' </summary>
    <CommandMethod("5683", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5683()
        ' The number is passed as a String, not an Integer, so the shared routine receives exactly
        ' the characters of the command name. A leading zero or a stray space in this literal
        ' would reach it unchanged.
        SolLayerChange("5683")
    End Sub


    ''' <summary>
    ''' AutoCAD finds these handlers by reflecting over the loaded assembly's CommandMethod
    ''' attributes, so each one must stay Public and take no parameters. The command line cannot
    ''' pass arguments to a handler, which is why the number is written directly into the call.
    ''' </summary>
    <CommandMethod("5684", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5684()
        SolLayerChange("5684")
    End Sub


    <CommandMethod("5685", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5685()
        SolLayerChange("5685")
    End Sub


    <CommandMethod("5686", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5686()
        SolLayerChange("5686")
    End Sub


    <CommandMethod("5687", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5687()
        SolLayerChange("5687")
    End Sub


    <CommandMethod("5688", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5688()
        SolLayerChange("5688")
    End Sub


    <CommandMethod("5689", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5689()
        SolLayerChange("5689")
    End Sub


    <CommandMethod("5690", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5690()
        SolLayerChange("5690")
    End Sub


    <CommandMethod("5691", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5691()
        SolLayerChange("5691")
    End Sub


    <CommandMethod("5692", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5692()
        SolLayerChange("5692")
    End Sub


    <CommandMethod("5693", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5693()
        SolLayerChange("5693")
    End Sub


    <CommandMethod("5694", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5694()
        SolLayerChange("5694")
    End Sub


    <CommandMethod("5695", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5695()
        SolLayerChange("5695")
    End Sub


    <CommandMethod("5696", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5696()
        SolLayerChange("5696")
    End Sub


    <CommandMethod("5697", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5697()
        SolLayerChange("5697")
    End Sub


    <CommandMethod("5698", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5698()
        SolLayerChange("5698")
    End Sub


    <CommandMethod("5699", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5699()
        SolLayerChange("5699")
    End Sub


    ''' <summary>
    ''' As a position check, 5700 - 5681 + 1 = 20, so this is the twentieth command of the run.
    ''' Comparing a method's number with its position in this way shows whether a number has been
    ''' skipped or repeated above it.
    ''' </summary>
    <CommandMethod("5700", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5700()
        SolLayerChange("5700")
    End Sub


    <CommandMethod("5701", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5701()
        SolLayerChange("5701")
    End Sub


    <CommandMethod("5702", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5702()
        SolLayerChange("5702")
    End Sub


    <CommandMethod("5703", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5703()
        SolLayerChange("5703")
    End Sub


    <CommandMethod("5704", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5704()
        SolLayerChange("5704")
    End Sub


    <CommandMethod("5705", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5705()
        SolLayerChange("5705")
    End Sub


    <CommandMethod("5706", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5706()
        SolLayerChange("5706")
    End Sub


    <CommandMethod("5707", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5707()
        SolLayerChange("5707")
    End Sub


    <CommandMethod("5708", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5708()
        SolLayerChange("5708")
    End Sub


    <CommandMethod("5709", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5709()
        SolLayerChange("5709")
    End Sub


    <CommandMethod("5710", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5710()
        SolLayerChange("5710")
    End Sub


    <CommandMethod("5711", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5711()
        SolLayerChange("5711")
    End Sub


    <CommandMethod("5712", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5712()
        SolLayerChange("5712")
    End Sub


    <CommandMethod("5713", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5713()
        SolLayerChange("5713")
    End Sub


    <CommandMethod("5714", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5714()
        SolLayerChange("5714")
    End Sub


    <CommandMethod("5715", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5715()
        SolLayerChange("5715")
    End Sub


    <CommandMethod("5716", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5716()
        SolLayerChange("5716")
    End Sub


    <CommandMethod("5717", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5717()
        SolLayerChange("5717")
    End Sub


    <CommandMethod("5718", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5718()
        SolLayerChange("5718")
    End Sub


    <CommandMethod("5719", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5719()
        SolLayerChange("5719")
    End Sub


    <CommandMethod("5720", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5720()
        SolLayerChange("5720")
    End Sub


    <CommandMethod("5721", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5721()
        SolLayerChange("5721")
    End Sub


    <CommandMethod("5722", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5722()
        SolLayerChange("5722")
    End Sub


    <CommandMethod("5723", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5723()
        SolLayerChange("5723")
    End Sub


    <CommandMethod("5724", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5724()
        SolLayerChange("5724")
    End Sub


    ''' <summary>
    ''' Each handler is a separate entry point, and AutoCAD calls only the one whose name was typed.
    ''' Nothing here runs in sequence with its neighbours, so the order of the methods in the class
    ''' does not affect how any command behaves.
    ''' </summary>
    <CommandMethod("5725", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5725()
        SolLayerChange("5725")
    End Sub


    <CommandMethod("5726", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5726()
        SolLayerChange("5726")
    End Sub


    <CommandMethod("5727", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5727()
        SolLayerChange("5727")
    End Sub


    <CommandMethod("5728", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5728()
        SolLayerChange("5728")
    End Sub


    <CommandMethod("5729", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5729()
        SolLayerChange("5729")
    End Sub


    <CommandMethod("5730", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5730()
        SolLayerChange("5730")
    End Sub


    <CommandMethod("5731", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5731()
        SolLayerChange("5731")
    End Sub


    <CommandMethod("5732", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5732()
        SolLayerChange("5732")
    End Sub


    <CommandMethod("5733", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5733()
        SolLayerChange("5733")
    End Sub


    <CommandMethod("5734", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5734()
        SolLayerChange("5734")
    End Sub


    <CommandMethod("5735", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5735()
        SolLayerChange("5735")
    End Sub


    <CommandMethod("5736", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5736()
        SolLayerChange("5736")
    End Sub


    <CommandMethod("5737", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5737()
        SolLayerChange("5737")
    End Sub


    <CommandMethod("5738", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5738()
        SolLayerChange("5738")
    End Sub


    <CommandMethod("5739", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5739()
        SolLayerChange("5739")
    End Sub


    <CommandMethod("5740", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5740()
        SolLayerChange("5740")
    End Sub


    <CommandMethod("5741", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5741()
        SolLayerChange("5741")
    End Sub


    <CommandMethod("5742", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5742()
        SolLayerChange("5742")
    End Sub


    <CommandMethod("5743", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5743()
        SolLayerChange("5743")
    End Sub


    <CommandMethod("5744", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5744()
        SolLayerChange("5744")
    End Sub


    <CommandMethod("5745", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5745()
        SolLayerChange("5745")
    End Sub


    <CommandMethod("5746", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5746()
        SolLayerChange("5746")
    End Sub


    <CommandMethod("5747", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5747()
        SolLayerChange("5747")
    End Sub


    <CommandMethod("5748", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5748()
        SolLayerChange("5748")
    End Sub


    <CommandMethod("5749", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5749()
        SolLayerChange("5749")
    End Sub


    ''' <summary>
    ''' 5750 - 5681 + 1 = 70, so this is the seventieth command, just past the middle of the 138.
    ''' </summary>
    <CommandMethod("5750", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5750()
        SolLayerChange("5750")
    End Sub


    <CommandMethod("5751", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5751()
        SolLayerChange("5751")
    End Sub


    <CommandMethod("5752", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5752()
        SolLayerChange("5752")
    End Sub


    <CommandMethod("5753", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5753()
        SolLayerChange("5753")
    End Sub


    <CommandMethod("5754", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5754()
        SolLayerChange("5754")
    End Sub


    <CommandMethod("5755", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5755()
        SolLayerChange("5755")
    End Sub


    <CommandMethod("5756", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5756()
        SolLayerChange("5756")
    End Sub


    <CommandMethod("5757", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5757()
        SolLayerChange("5757")
    End Sub


    <CommandMethod("5758", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5758()
        SolLayerChange("5758")
    End Sub


    <CommandMethod("5759", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5759()
        SolLayerChange("5759")
    End Sub


    <CommandMethod("5760", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5760()
        SolLayerChange("5760")
    End Sub


    <CommandMethod("5761", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5761()
        SolLayerChange("5761")
    End Sub


    <CommandMethod("5762", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5762()
        SolLayerChange("5762")
    End Sub


    <CommandMethod("5763", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5763()
        SolLayerChange("5763")
    End Sub


    <CommandMethod("5764", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5764()
        SolLayerChange("5764")
    End Sub


    <CommandMethod("5765", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5765()
        SolLayerChange("5765")
    End Sub


    <CommandMethod("5766", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5766()
        SolLayerChange("5766")
    End Sub


    <CommandMethod("5767", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5767()
        SolLayerChange("5767")
    End Sub


    <CommandMethod("5768", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5768()
        SolLayerChange("5768")
    End Sub


    <CommandMethod("5769", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5769()
        SolLayerChange("5769")
    End Sub


    <CommandMethod("5770", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5770()
        SolLayerChange("5770")
    End Sub


    <CommandMethod("5771", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5771()
        SolLayerChange("5771")
    End Sub


    <CommandMethod("5772", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5772()
        SolLayerChange("5772")
    End Sub


    <CommandMethod("5773", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5773()
        SolLayerChange("5773")
    End Sub


    <CommandMethod("5774", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5774()
        SolLayerChange("5774")
    End Sub


    ''' <summary>
    ''' To renumber a command in the middle, such as this one, both this attribute and the argument
    ''' on the next line must change. Before choosing the new value, check that no other method in
    ''' the class already registers that name.
    ''' </summary>
    <CommandMethod("5775", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5775()
        SolLayerChange("5775")
    End Sub


    <CommandMethod("5776", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5776()
        SolLayerChange("5776")
    End Sub


    <CommandMethod("5777", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5777()
        SolLayerChange("5777")
    End Sub


    <CommandMethod("5778", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5778()
        SolLayerChange("5778")
    End Sub


    <CommandMethod("5779", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5779()
        SolLayerChange("5779")
    End Sub


    <CommandMethod("5780", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5780()
        SolLayerChange("5780")
    End Sub


    <CommandMethod("5781", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5781()
        SolLayerChange("5781")
    End Sub


    <CommandMethod("5782", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5782()
        SolLayerChange("5782")
    End Sub


    <CommandMethod("5783", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5783()
        SolLayerChange("5783")
    End Sub


    <CommandMethod("5784", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5784()
        SolLayerChange("5784")
    End Sub


    <CommandMethod("5785", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5785()
        SolLayerChange("5785")
    End Sub


    <CommandMethod("5786", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5786()
        SolLayerChange("5786")
    End Sub


    <CommandMethod("5787", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5787()
        SolLayerChange("5787")
    End Sub


    <CommandMethod("5788", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5788()
        SolLayerChange("5788")
    End Sub


    <CommandMethod("5789", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5789()
        SolLayerChange("5789")
    End Sub


    <CommandMethod("5790", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5790()
        SolLayerChange("5790")
    End Sub


    <CommandMethod("5791", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5791()
        SolLayerChange("5791")
    End Sub


    <CommandMethod("5792", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5792()
        SolLayerChange("5792")
    End Sub


    <CommandMethod("5793", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5793()
        SolLayerChange("5793")
    End Sub


    <CommandMethod("5794", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5794()
        SolLayerChange("5794")
    End Sub


    <CommandMethod("5795", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5795()
        SolLayerChange("5795")
    End Sub


    <CommandMethod("5796", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5796()
        SolLayerChange("5796")
    End Sub


    <CommandMethod("5797", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5797()
        SolLayerChange("5797")
    End Sub


    <CommandMethod("5798", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5798()
        SolLayerChange("5798")
    End Sub


    <CommandMethod("5799", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5799()
        SolLayerChange("5799")
    End Sub


    ''' <summary>
    ''' 5800 - 5681 + 1 = 120, so this is the hundred-and-twentieth command. The eighteen commands
    ''' from 5801 to 5818 complete the run.
    ''' </summary>
    <CommandMethod("5800", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5800()
        SolLayerChange("5800")
    End Sub


    <CommandMethod("5801", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5801()
        SolLayerChange("5801")
    End Sub


    <CommandMethod("5802", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5802()
        SolLayerChange("5802")
    End Sub


    <CommandMethod("5803", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5803()
        SolLayerChange("5803")
    End Sub


    <CommandMethod("5804", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5804()
        SolLayerChange("5804")
    End Sub


    <CommandMethod("5805", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5805()
        SolLayerChange("5805")
    End Sub


    <CommandMethod("5806", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5806()
        SolLayerChange("5806")
    End Sub


    <CommandMethod("5807", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5807()
        SolLayerChange("5807")
    End Sub


    <CommandMethod("5808", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5808()
        SolLayerChange("5808")
    End Sub


    <CommandMethod("5809", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5809()
        SolLayerChange("5809")
    End Sub


    <CommandMethod("5810", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5810()
        SolLayerChange("5810")
    End Sub


    <CommandMethod("5811", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5811()
        SolLayerChange("5811")
    End Sub


    <CommandMethod("5812", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5812()
        SolLayerChange("5812")
    End Sub


    <CommandMethod("5813", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5813()
        SolLayerChange("5813")
    End Sub


    <CommandMethod("5814", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5814()
        SolLayerChange("5814")
    End Sub


    <CommandMethod("5815", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5815()
        SolLayerChange("5815")
    End Sub


    <CommandMethod("5816", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5816()
        SolLayerChange("5816")
    End Sub


    ''' <summary>
    ''' 5817 - 5681 + 1 = 137, one short of the total, so only 5818 follows.
    ''' </summary>
    <CommandMethod("5817", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5817()
        SolLayerChange("5817")
    End Sub


    ''' <summary>
    ''' This is the last command of the run. The numbers run from 5681 to 5818 without gaps, 138
    ''' commands in all (5818 - 5681 + 1). Extending the range means adding another method after
    ''' this one with the same UsePickSet flag and its own number as the argument.
    ''' </summary>
    <CommandMethod("5818", CommandFlags.UsePickSet)> Public Sub SolNumberCommand5818()
        SolLayerChange("5818")
    End Sub


End Class
End Namespace
