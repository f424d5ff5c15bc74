Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each method below registers one command whose name is a bare number, so drafters type the
    ''' digits at the command line and press Enter to run it. The numbers run without gaps from 4715
    ''' to 4852, which gives 4852 - 4715 + 1 = 138 commands here. Every entry keeps the same shape:
    ''' attribute, then a single call to SolLayerChange with the same number.
    ''' </summary>
    <CommandMethod("4715", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4715()
        ' The number is a string literal, not read from the command name at run time. When an
        ' entry is copied to add a new number, this argument has to be edited by hand along with
        ' the attribute and the method name.
        SolLayerChange("4715")
    End Sub
    ''' <summary>
    ''' The attribute string is what AutoCAD registers and matches against what the drafter types,
    ''' not the method name. The method name only has to be unique within the class. Because the
    ''' class is Partial, a second SolNumberCommand4716 in any other part of it would stop the
    ''' project from compiling.
    ''' </summary>
    <CommandMethod("4716", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4716()
        ' Every body has the same form, so this literal is the only thing that sets the command
        ' apart from its neighbours at run time. If an entry copied from 4715 kept "4715" here,
        ' typing 4716 would run exactly what 4715 runs.
        SolLayerChange("4716")
    End Sub
    ''' <summary>
    ''' The Public, parameterless instance Sub is the shape CommandMethod binds to. For instance
    ''' command methods, AutoCAD creates an object of the declaring class per document on first use.
    ''' Instance fields this call relies on are therefore kept per drawing, while Shared ones are
    ''' common to all drawings.
    ''' </summary>
    <CommandMethod("4717", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4717()
        SolLayerChange("4717")
    End Sub
    ''' <summary>
    ''' With CommandFlags.UsePickSet, objects the drafter selected before typing the number are kept
    ''' as the pickfirst set when the command starts, instead of being cleared. The called code can
    ''' then act on that preselection. Every entry in this run carries the flag, so an entry without
    ''' it would behave differently from its neighbours whenever something is already selected.
    ''' </summary>
    <CommandMethod("4718", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4718()
        ' No Try block surrounds the call. Any exception that SolLayerChange lets escape therefore
        ' passes straight through this wrapper to AutoCAD as a failure of command 4718. The
        ' wrapper itself adds no handling, logging or cleanup.
        SolLayerChange("4718")
    End Sub
    <CommandMethod("4719", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4719()
        ' The method takes no input of its own and returns nothing. Anything the command needs
        ' beyond the number, such as a selection or further prompts, has to be obtained inside
        ' SolLayerChange, which receives only this four-character string.
        SolLayerChange("4719")
    End Sub
    ''' <summary>
    ''' Position in the run is the number minus 4715 plus one. For example, 4720 - 4715 + 1 = 6, so
    ''' this is the sixth of the entries in this part of the class.
    ''' </summary>
    <CommandMethod("4720", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4720()
        SolLayerChange("4720")
    End Sub
    <CommandMethod("4721", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4721()
        SolLayerChange("4721")
    End Sub
    <CommandMethod("4722", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4722()
        SolLayerChange("4722")
    End Sub
    <CommandMethod("4723", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4723()
        SolLayerChange("4723")
    End Sub
    <CommandMethod("4724", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4724()
        SolLayerChange("4724")
    End Sub
    ''' <summary>
    ''' Only UsePickSet is set, without CommandFlags.Transparent, so the command is modal. It cannot
    ''' be started with an apostrophe while another command is still waiting for input.
    ''' </summary>
    <CommandMethod("4725", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4725()
        SolLayerChange("4725")
    End Sub
    <CommandMethod("4726", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4726()
        SolLayerChange("4726")
    End Sub
    <CommandMethod("4727", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4727()
        SolLayerChange("4727")
    End Sub
    <CommandMethod("4728", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4728()
        SolLayerChange("4728")
    End Sub
    <CommandMethod("4729", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4729()
        SolLayerChange("4729")
    End Sub
    <CommandMethod("4730", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4730()
        SolLayerChange("4730")
    End Sub
    <CommandMethod("4731", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4731()
        SolLayerChange("4731")
    End Sub
    <CommandMethod("4732", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4732()
        SolLayerChange("4732")
    End Sub
    <CommandMethod("4733", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4733()
        SolLayerChange("4733")
    End Sub
    <CommandMethod("4734", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4734()
        SolLayerChange("4734")
    End Sub
    <CommandMethod("4735", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4735()
        SolLayerChange("4735")
    End Sub
    ''' <summary>
    ''' A search of the whole class for a number such as 4736 should find exactly three hits in one
    ''' entry: the attribute, the method name and the argument. More hits means the number is
    ''' duplicated somewhere. Fewer means one of the three places was not updated when the entry was
    ''' copied.
    ''' </summary>
    <CommandMethod("4736", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4736()
        SolLayerChange("4736")
    End Sub
    <CommandMethod("4737", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4737()
        SolLayerChange("4737")
    End Sub
    <CommandMethod("4738", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4738()
        SolLayerChange("4738")
    End Sub
    <CommandMethod("4739", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4739()
        SolLayerChange("4739")
    End Sub
    <CommandMethod("4740", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4740()
        SolLayerChange("4740")
    End Sub
    <CommandMethod("4741", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4741()
        SolLayerChange("4741")
    End Sub
    <CommandMethod("4742", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4742()
        SolLayerChange("4742")
    End Sub
    ''' <summary>
    ''' Without CommandFlags.Session, the command runs in the active document's context, and AutoCAD
    ''' locks that document for the length of the command. Code reached from here can modify the
    ''' drawing without taking a document lock of its own.
    ''' </summary>
    <CommandMethod("4743", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4743()
        SolLayerChange("4743")
    End Sub
    <CommandMethod("4744", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4744()
        SolLayerChange("4744")
    End Sub
    <CommandMethod("4745", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4745()
        SolLayerChange("4745")
    End Sub
    <CommandMethod("4746", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4746()
        SolLayerChange("4746")
    End Sub
    <CommandMethod("4747", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4747()
        SolLayerChange("4747")
    End Sub
    <CommandMethod("4748", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4748()
        SolLayerChange("4748")
    End Sub
    <CommandMethod("4749", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4749()
        SolLayerChange("4749")
    End Sub
    <CommandMethod("4750", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4750()
        SolLayerChange("4750")
    End Sub
    <CommandMethod("4751", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4751()
        SolLayerChange("4751")
    End Sub
    ''' <summary>
    ''' 4752 - 4715 + 1 = 38, so this is the 38th entry. Since the run has no gaps, any entry's
    ''' position can be checked this way against its place in the file.
    ''' </summary>
    <CommandMethod("4752", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4752()
        SolLayerChange("4752")
    End Sub
    <CommandMethod("4753", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4753()
        SolLayerChange("4753")
    End Sub
    <CommandMethod("4754", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4754()
        SolLayerChange("4754")
    End Sub
    <CommandMethod("4755", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4755()
        SolLayerChange("4755")
    End Sub
    <CommandMethod("4756", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4756()
        SolLayerChange("4756")
    End Sub
    <CommandMethod("4757", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4757()
        SolLayerChange("4757")
    End Sub
    <CommandMethod("4758", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4758()
        SolLayerChange("4758")
    End Sub
    <CommandMethod("4759", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4759()
        SolLayerChange("4759")
    End Sub
    <CommandMethod("4760", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4760()
        SolLayerChange("4760")
    End Sub
    ''' <summary>
    ''' The argument is a String, so "4761" reaches SolLayerChange as text exactly as written. A
    ''' leading zero or surrounding spaces in the literal would pass a different value even though
    ''' the command name in the attribute stayed the same.
    ''' </summary>
    <CommandMethod("4761", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4761()
        SolLayerChange("4761")
    End Sub
    <CommandMethod("4762", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4762()
        SolLayerChange("4762")
    End Sub
    <CommandMethod("4763", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4763()
        SolLayerChange("4763")
    End Sub
    <CommandMethod("4764", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4764()
        SolLayerChange("4764")
    End Sub
    <CommandMethod("4765", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4765()
        SolLayerChange("4765")
    End Sub
    <CommandMethod("4766", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4766()
        SolLayerChange("4766")
    End Sub
    <CommandMethod("4767", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4767()
        SolLayerChange("4767")
    End Sub
    <CommandMethod("4768", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4768()
        SolLayerChange("4768")
    End Sub
    <CommandMethod("4769", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4769()
        SolLayerChange("4769")
    End Sub
    <CommandMethod("4770", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4770()
        SolLayerChange("4770")
    End Sub
    <CommandMethod("4771", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4771()
        SolLayerChange("4771")
    End Sub
    <CommandMethod("4772", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4772()
        SolLayerChange("4772")
    End Sub
    <CommandMethod("4773", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4773()
        SolLayerChange("4773")
    End Sub
    <CommandMethod("4774", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4774()
        SolLayerChange("4774")
    End Sub
    <CommandMethod("4775", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4775()
        SolLayerChange("4775")
    End Sub
    <CommandMethod("4776", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4776()
        ' AutoCAD finds these methods by reading their attributes when the assembly loads. The
        ' ascending order in the file matters only to readers, but keeping it is what lets a
        ' skipped or repeated number be spotted by eye.
        SolLayerChange("4776")
    End Sub
    <CommandMethod("4777", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4777()
        SolLayerChange("4777")
    End Sub
    <CommandMethod("4778", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4778()
        SolLayerChange("4778")
    End Sub
    <CommandMethod("4779", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4779()
        SolLayerChange("4779")
    End Sub
    <CommandMethod("4780", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4780()
        SolLayerChange("4780")
    End Sub
    <CommandMethod("4781", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4781()
        SolLayerChange("4781")
    End Sub
    <CommandMethod("4782", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4782()
        SolLayerChange("4782")
    End Sub
    <CommandMethod("4783", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4783()
        SolLayerChange("4783")
    End Sub
    <CommandMethod("4784", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4784()
        SolLayerChange("4784")
    End Sub
    <CommandMethod("4785", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4785()
        SolLayerChange("4785")
    End Sub
    <CommandMethod("4786", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4786()
        SolLayerChange("4786")
    End Sub
    <CommandMethod("4787", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4787()
        SolLayerChange("4787")
    End Sub
    <CommandMethod("4788", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4788()
        SolLayerChange("4788")
    End Sub
    <CommandMethod("4789", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4789()
        SolLayerChange("4789")
    End Sub
    <CommandMethod("4790", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4790()
        SolLayerChange("4790")
    End Sub
    <CommandMethod("4791", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4791()
        SolLayerChange("4791")
    End Sub
    <CommandMethod("4792", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4792()
        SolLayerChange("4792")
    End Sub
    <CommandMethod("4793", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4793()
        SolLayerChange("4793")
    End Sub
    <CommandMethod("4794", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4794()
        SolLayerChange("4794")
    End Sub
    <CommandMethod("4795", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4795()
        SolLayerChange("4795")
    End Sub
    <CommandMethod("4796", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4796()
        SolLayerChange("4796")
    End Sub
    <CommandMethod("4797", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4797()
        SolLayerChange("4797")
    End Sub
    <CommandMethod("4798", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4798()
        SolLayerChange("4798")
    End Sub
    ''' <summary>
    ''' 4799 - 4715 + 1 = 85, so this is the 85th entry, and 4852 - 4799 = 53 entries follow it.
    ''' </summary>
    <CommandMethod("4799", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4799()
        SolLayerChange("4799")
    End Sub
    ''' <summary>
    ''' Nothing changes at 4800; the run is one unbroken sequence across the thousand boundary. A
    ''' gap or a repeated value would only show up as a number that does nothing or as the wrong
    ''' setup being applied.
    ''' </summary>
    <CommandMethod("4800", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4800()
        ' 4800 - 4715 + 1 = 86, so this is the 86th command, and 138 - 86 = 52 follow it, from
        ' 4801 through 4852.
        SolLayerChange("4800")
    End Sub
    ''' <summary>
    ''' Nothing in the shown code calls SolNumberCommand4801 directly; it is reached only through
    ''' the command registration. Renaming the method changes nothing for the drafter, while
    ''' changing the attribute string changes what must be typed.
    ''' </summary>
    <CommandMethod("4801", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4801()
        SolLayerChange("4801")
    End Sub
    <CommandMethod("4802", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4802()
        SolLayerChange("4802")
    End Sub
    <CommandMethod("4803", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4803()
        SolLayerChange("4803")
    End Sub
    <CommandMethod("4804", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4804()
        SolLayerChange("4804")
    End Sub
    <CommandMethod("4805", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4805()
        SolLayerChange("4805")
    End Sub
    <CommandMethod("4806", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4806()
        SolLayerChange("4806")
    End Sub
    <CommandMethod("4807", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4807()
        SolLayerChange("4807")
    End Sub
    <CommandMethod("4808", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4808()
        SolLayerChange("4808")
    End Sub
    <CommandMethod("4809", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4809()
        SolLayerChange("4809")
    End Sub
    <CommandMethod("4810", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4810()
        SolLayerChange("4810")
    End Sub
    <CommandMethod("4811", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4811()
        SolLayerChange("4811")
    End Sub
    <CommandMethod("4812", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4812()
        SolLayerChange("4812")
    End Sub
    <CommandMethod("4813", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4813()
        SolLayerChange("4813")
    End Sub
    <CommandMethod("4814", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4814()
        SolLayerChange("4814")
    End Sub
    <CommandMethod("4815", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4815()
        SolLayerChange("4815")
    End Sub
    <CommandMethod("4816", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4816()
        SolLayerChange("4816")
    End Sub
    <CommandMethod("4817", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4817()
        SolLayerChange("4817")
    End Sub
    ''' <summary>
    ''' The flags are a combinable enumeration, so further flags would be joined to UsePickSet with
    ''' Or. Adding one here without adding it to the other entries would make 4818 the only number
    ''' in the run with that behaviour.
    ''' </summary>
    <CommandMethod("4818", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4818()
        SolLayerChange("4818")
    End Sub
    <CommandMethod("4819", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4819()
        SolLayerChange("4819")
    End Sub
    <CommandMethod("4820", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4820()
        SolLayerChange("4820")
    End Sub
    <CommandMethod("4821", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4821()
        SolLayerChange("4821")
    End Sub
    <CommandMethod("4822", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4822()
        SolLayerChange("4822")
    End Sub
    <CommandMethod("4823", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4823()
        SolLayerChange("4823")
    End Sub
    <CommandMethod("4824", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4824()
        SolLayerChange("4824")
    End Sub
    <CommandMethod("4825", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4825()
        SolLayerChange("4825")
    End Sub
    ''' <summary>
    ''' 4826 - 4715 + 1 = 112, which leaves 4852 - 4826 = 26 entries after this one in the run.
    ''' </summary>
    <CommandMethod("4826", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4826()
        SolLayerChange("4826")
    End Sub
    <CommandMethod("4827", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4827()
        SolLayerChange("4827")
    End Sub
    <CommandMethod("4828", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4828()
        SolLayerChange("4828")
    End Sub
    <CommandMethod("4829", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4829()
        SolLayerChange("4829")
    End Sub
    <CommandMethod("4830", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4830()
        SolLayerChange("4830")
    End Sub
    <CommandMethod("4831", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4831()
        SolLayerChange("4831")
    End Sub
    <CommandMethod("4832", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4832()
        SolLayerChange("4832")
    End Sub
    <CommandMethod("4833", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4833()
        SolLayerChange("4833")
    End Sub
    <CommandMethod("4834", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4834()
        SolLayerChange("4834")
    End Sub
    <CommandMethod("4835", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4835()
        SolLayerChange("4835")
    End Sub
    <CommandMethod("4836", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4836()
        SolLayerChange("4836")
    End Sub
    <CommandMethod("4837", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4837()
        SolLayerChange("4837")
    End Sub
    <CommandMethod("4838", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4838()
        SolLayerChange("4838")
    End Sub
    <CommandMethod("4839", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4839()
        SolLayerChange("4839")
    End Sub
    <CommandMethod("4840", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4840()
        SolLayerChange("4840")
    End Sub
    <CommandMethod("4841", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4841()
        SolLayerChange("4841")
    End Sub
    <CommandMethod("4842", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4842()
        SolLayerChange("4842")
    End Sub
    <CommandMethod("4843", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4843()
        SolLayerChange("4843")
    End Sub
    <CommandMethod("4844", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4844()
        SolLayerChange("4844")
    End Sub
    <CommandMethod("4845", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4845()
        SolLayerChange("4845")
    End Sub
    <CommandMethod("4846", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4846()
        SolLayerChange("4846")
    End Sub
    <CommandMethod("4847", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4847()
        SolLayerChange("4847")
    End Sub
    <CommandMethod("4848", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4848()
        SolLayerChange("4848")
    End Sub
    <CommandMethod("4849", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4849()
        SolLayerChange("4849")
    End Sub
    ''' <summary>
    ''' 4850 - 4715 + 1 = 136, so only 4851 and 4852 remain after this entry.
    ''' </summary>
    <CommandMethod("4850", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4850()
        SolLayerChange("4850")
    End Sub
    <CommandMethod("4851", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4851()
        SolLayerChange("4851")
    End Sub
    ''' <summary>
    ''' This is the last number in the run. Adding 4853 means writing a new method with "4853" in
    ''' the attribute, in the argument and in the method name, in the same form as the entries
    ''' above. Keep each number unique across the whole class, because every one of them is
    ''' registered as a separate command name.
    ''' </summary>
    <CommandMethod("4852", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4852()
        ' Comparing this literal and the first one, "4715", with their attributes is a quick check
        ' of the range this part of the class registers. Both match exactly, giving 4715 through
        ' 4852.
        SolLayerChange("4852")
    End Sub

End Class
End Namespace
