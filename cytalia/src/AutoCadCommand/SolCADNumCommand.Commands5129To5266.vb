Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each command needs its own method because a CommandMethod name is fixed when the code is
    ''' compiled, so a loop cannot register the range. The typed name, the method suffix and the
    ''' argument passed below must all carry the same number. If one is changed alone, typing that
    ''' number reaches a different layer code than its method name suggests.
    ''' </summary>
    <CommandMethod("5129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5129()
        ' The code is passed as text, not as an integer, so the shared routine receives exactly
        ' the characters the user typed as the command name.
        SolLayerChange("5129")
    End Sub
    ''' <summary>
    ''' The commands run without a gap, one per code, so every number in the range is a valid
    ''' command. A number left out here would give the user an unknown command rather than a layer
    ''' change.
    ''' </summary>
    <CommandMethod("5130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5130()
        SolLayerChange("5130")
    End Sub
    ''' <summary>
    ''' Every attribute in this file uses CommandFlags.UsePickSet. That lets the command use objects
    ''' the user selected before typing the number, so a user can pick entities first and then type
    ''' a code. Those selected objects remain available to the routine the command calls.
    ''' </summary>
    <CommandMethod("5131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5131()
        ' The body is one call with no guard and no Try block. Whatever SolLayerChange does with
        ' an empty selection, or any exception it raises, is the whole behaviour of this command
        ' and passes straight back to AutoCAD. Changing that routine changes every code in the
        ' file at once.
        SolLayerChange("5131")
    End Sub
    <CommandMethod("5132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5132()
        SolLayerChange("5132")
    End Sub
    <CommandMethod("5133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5133()
        SolLayerChange("5133")
    End Sub
    ''' <summary>
    ''' These are instance Subs, not Shared ones. For such command methods AutoCAD creates an
    ''' instance of the class per document, so any fields on this class that SolLayerChange relies
    ''' on are kept separately for each open drawing.
    ''' </summary>
    <CommandMethod("5134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5134()
        SolLayerChange("5134")
    End Sub
    <CommandMethod("5135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5135()
        SolLayerChange("5135")
    End Sub
    ''' <summary>
    ''' The class is partial, so other files can add more numbered commands to the same class.
    ''' Reusing a method name such as SolNumberCommand5136 in another part would stop the project
    ''' compiling. A reused command name would compile and only clash when AutoCAD registers the
    ''' commands.
    ''' </summary>
    <CommandMethod("5136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5136()
        SolLayerChange("5136")
    End Sub
    <CommandMethod("5137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5137()
        SolLayerChange("5137")
    End Sub
    <CommandMethod("5138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5138()
        SolLayerChange("5138")
    End Sub
    <CommandMethod("5139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5139()
        SolLayerChange("5139")
    End Sub
    <CommandMethod("5140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5140()
        SolLayerChange("5140")
    End Sub
    <CommandMethod("5141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5141()
        SolLayerChange("5141")
    End Sub
    <CommandMethod("5142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5142()
        SolLayerChange("5142")
    End Sub
    <CommandMethod("5143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5143()
        SolLayerChange("5143")
    End Sub
    <CommandMethod("5144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5144()
        SolLayerChange("5144")
    End Sub
    <CommandMethod("5145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5145()
        SolLayerChange("5145")
    End Sub
    <CommandMethod("5146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5146()
        SolLayerChange("5146")
    End Sub
    <CommandMethod("5147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5147()
        SolLayerChange("5147")
    End Sub
    <CommandMethod("5148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5148()
        SolLayerChange("5148")
    End Sub
    <CommandMethod("5149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5149()
        SolLayerChange("5149")
    End Sub
    <CommandMethod("5150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5150()
        ' Typing 5150 at the command prompt runs SolNumberCommand5150, which hands the four
        ' characters "5150" to SolLayerChange. Apart from those characters, nothing distinguishes
        ' this command from its neighbours.
        SolLayerChange("5150")
    End Sub
    <CommandMethod("5151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5151()
        SolLayerChange("5151")
    End Sub
    <CommandMethod("5152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5152()
        SolLayerChange("5152")
    End Sub
    <CommandMethod("5153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5153()
        SolLayerChange("5153")
    End Sub
    <CommandMethod("5154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5154()
        SolLayerChange("5154")
    End Sub
    <CommandMethod("5155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5155()
        SolLayerChange("5155")
    End Sub
    <CommandMethod("5156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5156()
        SolLayerChange("5156")
    End Sub
    <CommandMethod("5157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5157()
        SolLayerChange("5157")
    End Sub
    <CommandMethod("5158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5158()
        SolLayerChange("5158")
    End Sub
    <CommandMethod("5159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5159()
        SolLayerChange("5159")
    End Sub
    <CommandMethod("5160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5160()
        SolLayerChange("5160")
    End Sub
    <CommandMethod("5161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5161()
        SolLayerChange("5161")
    End Sub
    <CommandMethod("5162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5162()
        SolLayerChange("5162")
    End Sub
    <CommandMethod("5163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5163()
        SolLayerChange("5163")
    End Sub
    ''' <summary>
    ''' The order of the methods has no effect on which command runs, because AutoCAD finds each one
    ''' by its attribute. Keeping them ascending by one makes a gap or a repeat easy to spot by eye.
    ''' </summary>
    <CommandMethod("5164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5164()
        SolLayerChange("5164")
    End Sub
    <CommandMethod("5165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5165()
        SolLayerChange("5165")
    End Sub
    <CommandMethod("5166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5166()
        SolLayerChange("5166")
    End Sub
    <CommandMethod("5167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5167()
        SolLayerChange("5167")
    End Sub
    <CommandMethod("5168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5168()
        SolLayerChange("5168")
    End Sub
    <CommandMethod("5169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5169()
        SolLayerChange("5169")
    End Sub
    <CommandMethod("5170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5170()
        SolLayerChange("5170")
    End Sub
    <CommandMethod("5171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5171()
        SolLayerChange("5171")
    End Sub
    <CommandMethod("5172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5172()
        SolLayerChange("5172")
    End Sub
    <CommandMethod("5173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5173()
        SolLayerChange("5173")
    End Sub
    <CommandMethod("5174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5174()
        SolLayerChange("5174")
    End Sub
    <CommandMethod("5175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5175()
        SolLayerChange("5175")
    End Sub
    <CommandMethod("5176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5176()
        SolLayerChange("5176")
    End Sub
    <CommandMethod("5177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5177()
        SolLayerChange("5177")
    End Sub
    <CommandMethod("5178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5178()
        SolLayerChange("5178")
    End Sub
    <CommandMethod("5179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5179()
        SolLayerChange("5179")
    End Sub
    ''' <summary>
    ''' The user types only the quoted name in the attribute, here 5180. The method name
    ''' SolNumberCommand5180 is never typed, so renaming a method alone changes nothing the user
    ''' sees.
    ''' </summary>
    <CommandMethod("5180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5180()
        SolLayerChange("5180")
    End Sub
    <CommandMethod("5181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5181()
        SolLayerChange("5181")
    End Sub
    <CommandMethod("5182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5182()
        SolLayerChange("5182")
    End Sub
    <CommandMethod("5183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5183()
        SolLayerChange("5183")
    End Sub
    <CommandMethod("5184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5184()
        SolLayerChange("5184")
    End Sub
    <CommandMethod("5185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5185()
        SolLayerChange("5185")
    End Sub
    <CommandMethod("5186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5186()
        SolLayerChange("5186")
    End Sub
    <CommandMethod("5187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5187()
        SolLayerChange("5187")
    End Sub
    <CommandMethod("5188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5188()
        SolLayerChange("5188")
    End Sub
    <CommandMethod("5189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5189()
        SolLayerChange("5189")
    End Sub
    <CommandMethod("5190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5190()
        SolLayerChange("5190")
    End Sub
    <CommandMethod("5191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5191()
        SolLayerChange("5191")
    End Sub
    <CommandMethod("5192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5192()
        SolLayerChange("5192")
    End Sub
    <CommandMethod("5193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5193()
        SolLayerChange("5193")
    End Sub
    <CommandMethod("5194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5194()
        SolLayerChange("5194")
    End Sub
    <CommandMethod("5195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5195()
        SolLayerChange("5195")
    End Sub
    <CommandMethod("5196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5196()
        SolLayerChange("5196")
    End Sub
    <CommandMethod("5197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5197()
        SolLayerChange("5197")
    End Sub
    <CommandMethod("5198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5198()
        SolLayerChange("5198")
    End Sub
    <CommandMethod("5199", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5199()
        SolLayerChange("5199")
    End Sub
    ''' <summary>
    ''' The range runs from 5129 to 5266, which is 5266 − 5129 + 1 = 138 commands, each with its own
    ''' attribute and method. The file name carries the same two bounds.
    ''' </summary>
    <CommandMethod("5200", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5200()
        SolLayerChange("5200")
    End Sub
    <CommandMethod("5201", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5201()
        SolLayerChange("5201")
    End Sub
    <CommandMethod("5202", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5202()
        SolLayerChange("5202")
    End Sub
    <CommandMethod("5203", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5203()
        SolLayerChange("5203")
    End Sub
    <CommandMethod("5204", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5204()
        SolLayerChange("5204")
    End Sub
    <CommandMethod("5205", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5205()
        SolLayerChange("5205")
    End Sub
    <CommandMethod("5206", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5206()
        SolLayerChange("5206")
    End Sub
    <CommandMethod("5207", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5207()
        SolLayerChange("5207")
    End Sub
    <CommandMethod("5208", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5208()
        SolLayerChange("5208")
    End Sub
    <CommandMethod("5209", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5209()
        SolLayerChange("5209")
    End Sub
    <CommandMethod("5210", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5210()
        SolLayerChange("5210")
    End Sub
    <CommandMethod("5211", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5211()
        SolLayerChange("5211")
    End Sub
    <CommandMethod("5212", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5212()
        SolLayerChange("5212")
    End Sub
    <CommandMethod("5213", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5213()
        SolLayerChange("5213")
    End Sub
    <CommandMethod("5214", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5214()
        SolLayerChange("5214")
    End Sub
    <CommandMethod("5215", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5215()
        SolLayerChange("5215")
    End Sub
    <CommandMethod("5216", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5216()
        SolLayerChange("5216")
    End Sub
    <CommandMethod("5217", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5217()
        SolLayerChange("5217")
    End Sub
    <CommandMethod("5218", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5218()
        SolLayerChange("5218")
    End Sub
    <CommandMethod("5219", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5219()
        SolLayerChange("5219")
    End Sub
    <CommandMethod("5220", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5220()
        SolLayerChange("5220")
    End Sub
    <CommandMethod("5221", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5221()
        SolLayerChange("5221")
    End Sub
    <CommandMethod("5222", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5222()
        SolLayerChange("5222")
    End Sub
    <CommandMethod("5223", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5223()
        SolLayerChange("5223")
    End Sub
    <CommandMethod("5224", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5224()
        SolLayerChange("5224")
    End Sub
    <CommandMethod("5225", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5225()
        SolLayerChange("5225")
    End Sub
    <CommandMethod("5226", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5226()
        SolLayerChange("5226")
    End Sub
    <CommandMethod("5227", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5227()
        SolLayerChange("5227")
    End Sub
    <CommandMethod("5228", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5228()
        SolLayerChange("5228")
    End Sub
    <CommandMethod("5229", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5229()
        SolLayerChange("5229")
    End Sub
    <CommandMethod("5230", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5230()
        SolLayerChange("5230")
    End Sub
    <CommandMethod("5231", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5231()
        SolLayerChange("5231")
    End Sub
    <CommandMethod("5232", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5232()
        SolLayerChange("5232")
    End Sub
    <CommandMethod("5233", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5233()
        SolLayerChange("5233")
    End Sub
    <CommandMethod("5234", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5234()
        SolLayerChange("5234")
    End Sub
    <CommandMethod("5235", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5235()
        SolLayerChange("5235")
    End Sub
    <CommandMethod("5236", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5236()
        SolLayerChange("5236")
    End Sub
    <CommandMethod("5237", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5237()
        SolLayerChange("5237")
    End Sub
    <CommandMethod("5238", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5238()
        SolLayerChange("5238")
    End Sub
    <CommandMethod("5239", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5239()
        ' The argument repeats the digits of the method suffix exactly: SolNumberCommand5239
        ' passes "5239". A text search for 5239 therefore finds the attribute, the method and the
        ' argument together, which is the quickest way to check that one code.
        SolLayerChange("5239")
    End Sub
    <CommandMethod("5240", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5240()
        SolLayerChange("5240")
    End Sub
    <CommandMethod("5241", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5241()
        SolLayerChange("5241")
    End Sub
    <CommandMethod("5242", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5242()
        SolLayerChange("5242")
    End Sub
    <CommandMethod("5243", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5243()
        SolLayerChange("5243")
    End Sub
    <CommandMethod("5244", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5244()
        SolLayerChange("5244")
    End Sub
    <CommandMethod("5245", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5245()
        SolLayerChange("5245")
    End Sub
    <CommandMethod("5246", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5246()
        SolLayerChange("5246")
    End Sub
    <CommandMethod("5247", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5247()
        SolLayerChange("5247")
    End Sub
    <CommandMethod("5248", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5248()
        SolLayerChange("5248")
    End Sub
    ''' <summary>
    ''' Every attribute here has the same flag value. If one code were given different flags, it
    ''' alone would treat a pre-selection differently, and nothing in its one-line body would show
    ''' that.
    ''' </summary>
    <CommandMethod("5249", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5249()
        SolLayerChange("5249")
    End Sub
    <CommandMethod("5250", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5250()
        SolLayerChange("5250")
    End Sub
    <CommandMethod("5251", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5251()
        SolLayerChange("5251")
    End Sub
    <CommandMethod("5252", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5252()
        SolLayerChange("5252")
    End Sub
    <CommandMethod("5253", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5253()
        SolLayerChange("5253")
    End Sub
    <CommandMethod("5254", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5254()
        SolLayerChange("5254")
    End Sub
    <CommandMethod("5255", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5255()
        SolLayerChange("5255")
    End Sub
    <CommandMethod("5256", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5256()
        SolLayerChange("5256")
    End Sub
    <CommandMethod("5257", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5257()
        SolLayerChange("5257")
    End Sub
    <CommandMethod("5258", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5258()
        SolLayerChange("5258")
    End Sub
    <CommandMethod("5259", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5259()
        ' The method is a Sub and returns nothing. The command's only effect is what
        ' SolLayerChange does when it receives "5259".
        SolLayerChange("5259")
    End Sub
    <CommandMethod("5260", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5260()
        SolLayerChange("5260")
    End Sub
    <CommandMethod("5261", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5261()
        SolLayerChange("5261")
    End Sub
    <CommandMethod("5262", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5262()
        SolLayerChange("5262")
    End Sub
    <CommandMethod("5263", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5263()
        SolLayerChange("5263")
    End Sub
    <CommandMethod("5264", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5264()
        SolLayerChange("5264")
    End Sub
    <CommandMethod("5265", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5265()
        ' 5265 is the second-to-last code. The code above and below it differ only in their
        ' digits, so copying this block to add a code means changing all three places where the
        ' number appears.
        SolLayerChange("5265")
    End Sub
    ''' <summary>
    ''' This is the last code in the range. To add a code, add a method of the same pattern with a
    ''' new number. That number must not already be a command name in this class, or it will clash
    ''' with the existing registration.
    ''' </summary>
    <CommandMethod("5266", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5266()
        ' This call passes the top code, "5266". Typing 5267 matches no command in this file.
        SolLayerChange("5266")
    End Sub

End Class
End Namespace
