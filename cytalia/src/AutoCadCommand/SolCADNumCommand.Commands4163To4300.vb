Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' CommandFlags.UsePickSet lets this command read the objects the user selected before
        ''' typing the code. Without the flag, AutoCAD clears that pickfirst selection when the
        ''' command starts, so the layer change would have nothing to work on. Every command in this
        ''' class carries the flag, and a new one needs it too.
        ''' </summary>
        <CommandMethod("4163", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4163()
            ' The argument is this command's own name as a string, so one number both registers
            ' the command and picks the preset. For example, typing 4163 calls
            ' SolLayerChange("4163"). If the attribute and the string ever differ, the typed code
            ' will apply another number's preset.
            SolLayerChange("4163")
        End Sub
        ''' <summary>
        ''' The codes run from 4163 to 4300 with no gaps, one command per number: 4300 - 4163 + 1 =
        ''' 138 commands. Each number appears exactly once as a command name here.
        ''' </summary>
        <CommandMethod("4164", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4164()
            ' The code reaches the helper as text, not as a number: typing 4164 passes the
            ' four-character string "4164". The method does nothing before or after the call, so
            ' the whole effect of the command is whatever SolLayerChange does with that string.
            SolLayerChange("4164")
        End Sub
        ''' <summary>
        ''' CommandFlags.Modal has the value zero, so a command whose only flag is UsePickSet is
        ''' still modal. Without the Transparent flag it cannot be started while another command is
        ''' waiting for input; the user has to finish or cancel that command first.
        ''' </summary>
        <CommandMethod("4165", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4165()
            SolLayerChange("4165")
        End Sub
        <CommandMethod("4166", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4166()
            ' These handlers are instance methods, not Shared. For such methods AutoCAD creates
            ' one instance of SolCADNumCommand per document and calls the handler on it. Any
            ' instance fields the class holds are therefore kept separately for each open drawing.
            SolLayerChange("4166")
        End Sub
        <CommandMethod("4167", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4167()
            SolLayerChange("4167")
        End Sub
        ''' <summary>
        ''' AutoCAD finds the command by the string in the attribute, not by the method name.
        ''' Renaming SolNumberCommand4168 would not change what the user types. The name only has to
        ''' be unique inside the class, and the shared prefix keeps it so.
        ''' </summary>
        <CommandMethod("4168", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4168()
            SolLayerChange("4168")
        End Sub
        <CommandMethod("4169", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4169()
            ' A code's position in the block is the code minus 4163. For example, 4169 - 4163 = 6,
            ' so this is the seventh command. The same sum gives 137 for 4300, the last of the
            ' 138.
            SolLayerChange("4169")
        End Sub
        <CommandMethod("4170", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4170()
            SolLayerChange("4170")
        End Sub
        ''' <summary>
        ''' The command name is all digits, so the user types it at the command prompt like any
        ''' other name. Pressing Enter at an empty prompt repeats the last command, which reapplies
        ''' the same code to whatever is selected next.
        ''' </summary>
        <CommandMethod("4171", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4171()
            SolLayerChange("4171")
        End Sub
        <CommandMethod("4172", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4172()
            ' The call is unqualified, so SolLayerChange is resolved by name from the members this
            ' class can reach. Because the class is Partial, that member may be declared in any
            ' other part of SolCADNumCommand, and every part compiles into one class.
            SolLayerChange("4172")
        End Sub
        <CommandMethod("4173", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4173()
            SolLayerChange("4173")
        End Sub
        <CommandMethod("4174", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4174()
            SolLayerChange("4174")
        End Sub
        ''' <summary>
        ''' No Session flag is set, so the command runs in the context of the active document.
        ''' Whatever the helper reads or changes belongs to the drawing in which the code was typed.
        ''' </summary>
        <CommandMethod("4175", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4175()
            SolLayerChange("4175")
        End Sub
        <CommandMethod("4176", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4176()
            SolLayerChange("4176")
        End Sub
        <CommandMethod("4177", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4177()
            SolLayerChange("4177")
        End Sub
        <CommandMethod("4178", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4178()
            ' None of these handlers has a Try/Catch. An exception raised inside SolLayerChange
            ' passes straight out of the command method to AutoCAD, and nothing here catches or
            ' reports it.
            SolLayerChange("4178")
        End Sub
        <CommandMethod("4179", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4179()
            SolLayerChange("4179")
        End Sub
        <CommandMethod("4180", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4180()
            SolLayerChange("4180")
        End Sub
        ''' <summary>
        ''' AutoCAD reads CommandMethod attributes by reflection when the assembly is loaded. A new
        ''' or renamed code becomes typeable only after the assembly is loaded again, not while an
        ''' earlier build stays loaded in the session.
        ''' </summary>
        <CommandMethod("4181", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4181()
            SolLayerChange("4181")
        End Sub
        <CommandMethod("4182", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4182()
            SolLayerChange("4182")
        End Sub
        <CommandMethod("4183", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4183()
            SolLayerChange("4183")
        End Sub
        <CommandMethod("4184", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4184()
            ' If nothing was preselected, UsePickSet simply supplies an empty pickfirst set rather
            ' than an error. This method passes the code on unchanged in either case, so the empty
            ' case is handled, or not, inside the helper.
            SolLayerChange("4184")
        End Sub
        <CommandMethod("4185", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4185()
            SolLayerChange("4185")
        End Sub
        <CommandMethod("4186", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4186()
            SolLayerChange("4186")
        End Sub
        ''' <summary>
        ''' AutoCAD wraps each command run in an undo group. A single U after this code undoes
        ''' everything the command changed in the drawing, however many objects the helper touched.
        ''' </summary>
        <CommandMethod("4187", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4187()
            SolLayerChange("4187")
        End Sub
        <CommandMethod("4188", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4188()
            SolLayerChange("4188")
        End Sub
        <CommandMethod("4189", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4189()
            SolLayerChange("4189")
        End Sub
        <CommandMethod("4190", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4190()
            SolLayerChange("4190")
        End Sub
        ''' <summary>
        ''' A command handler must be a Sub with no parameters. The only data that flows from the
        ''' typed code into the helper is the literal string, and the selection arrives through the
        ''' pickfirst set, not through an argument.
        ''' </summary>
        <CommandMethod("4191", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4191()
            SolLayerChange("4191")
        End Sub
        <CommandMethod("4192", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4192()
            SolLayerChange("4192")
        End Sub
        <CommandMethod("4193", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4193()
            SolLayerChange("4193")
        End Sub
        <CommandMethod("4194", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4194()
            SolLayerChange("4194")
        End Sub
        ''' <summary>
        ''' The attribute string is what users learn and type, while the literal in the body decides
        ''' which preset applies. Changing only the attribute moves the same effect to a new code,
        ''' and changing only the literal gives an existing code a different effect.
        ''' </summary>
        <CommandMethod("4195", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4195()
            SolLayerChange("4195")
        End Sub
        <CommandMethod("4196", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4196()
            SolLayerChange("4196")
        End Sub
        <CommandMethod("4197", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4197()
            SolLayerChange("4197")
        End Sub
        <CommandMethod("4198", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4198()
            SolLayerChange("4198")
        End Sub
        ''' <summary>
        ''' Counting from the start, 4199 - 4163 + 1 = 37 commands come up to and including this
        ''' one. The next one, 4200, is registered in exactly the same way, because the names are
        ''' plain text with no numeric meaning to AutoCAD.
        ''' </summary>
        <CommandMethod("4199", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4199()
            SolLayerChange("4199")
        End Sub
        <CommandMethod("4200", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4200()
            SolLayerChange("4200")
        End Sub
        <CommandMethod("4201", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4201()
            SolLayerChange("4201")
        End Sub
        <CommandMethod("4202", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4202()
            SolLayerChange("4202")
        End Sub
        ''' <summary>
        ''' Nothing in these handlers keeps state between runs. Typing 4203 right after 4202 carries
        ''' nothing over from the first command except what the helper or the drawing itself keeps.
        ''' </summary>
        <CommandMethod("4203", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4203()
            SolLayerChange("4203")
        End Sub
        <CommandMethod("4204", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4204()
            SolLayerChange("4204")
        End Sub
        <CommandMethod("4205", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4205()
            SolLayerChange("4205")
        End Sub
        <CommandMethod("4206", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4206()
            SolLayerChange("4206")
        End Sub
        ''' <summary>
        ''' The attribute alone is what turns this Public Sub into a command. Without it the method
        ''' stays an ordinary member that nothing in AutoCAD can invoke by name.
        ''' </summary>
        <CommandMethod("4207", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4207()
            SolLayerChange("4207")
        End Sub
        <CommandMethod("4208", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4208()
            SolLayerChange("4208")
        End Sub
        <CommandMethod("4209", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4209()
            SolLayerChange("4209")
        End Sub
        <CommandMethod("4210", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4210()
            ' The bodies differ only in the string they pass, so two codes can behave differently
            ' only through that string. Copying a handler and changing its three numbers in step
            ' is all it takes to make another one.
            SolLayerChange("4210")
        End Sub
        <CommandMethod("4211", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4211()
            SolLayerChange("4211")
        End Sub
        <CommandMethod("4212", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4212()
            SolLayerChange("4212")
        End Sub
        <CommandMethod("4213", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4213()
            SolLayerChange("4213")
        End Sub
        <CommandMethod("4214", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4214()
            SolLayerChange("4214")
        End Sub
        ''' <summary>
        ''' AutoCAD invokes command handlers through reflection and expects them to be Public.
        ''' Narrowing the access of any of these methods would stop it from being offered as a
        ''' command.
        ''' </summary>
        <CommandMethod("4215", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4215()
            SolLayerChange("4215")
        End Sub
        <CommandMethod("4216", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4216()
            SolLayerChange("4216")
        End Sub
        <CommandMethod("4217", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4217()
            SolLayerChange("4217")
        End Sub
        <CommandMethod("4218", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4218()
            SolLayerChange("4218")
        End Sub
        ''' <summary>
        ''' Each handler stands alone and calls no other handler. Removing one code removes just
        ''' that command and leaves the neighbouring numbers working.
        ''' </summary>
        <CommandMethod("4219", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4219()
            SolLayerChange("4219")
        End Sub
        <CommandMethod("4220", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4220()
            SolLayerChange("4220")
        End Sub
        <CommandMethod("4221", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4221()
            SolLayerChange("4221")
        End Sub
        <CommandMethod("4222", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4222()
            SolLayerChange("4222")
        End Sub
        <CommandMethod("4223", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4223()
            SolLayerChange("4223")
        End Sub
        <CommandMethod("4224", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4224()
            SolLayerChange("4224")
        End Sub
        <CommandMethod("4225", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4225()
            SolLayerChange("4225")
        End Sub
        <CommandMethod("4226", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4226()
            SolLayerChange("4226")
        End Sub
        <CommandMethod("4227", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4227()
            SolLayerChange("4227")
        End Sub
        <CommandMethod("4228", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4228()
            SolLayerChange("4228")
        End Sub
        <CommandMethod("4229", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4229()
            SolLayerChange("4229")
        End Sub
        <CommandMethod("4230", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4230()
            SolLayerChange("4230")
        End Sub
        <CommandMethod("4231", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4231()
            SolLayerChange("4231")
        End Sub
        ''' <summary>
        ''' 4232 is the first code above the middle of the range: (4163 + 4300) / 2 = 4231.5. That
        ''' puts 69 codes from 4163 to 4231 below the midpoint and 69 from this one to 4300 above
        ''' it.
        ''' </summary>
        <CommandMethod("4232", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4232()
            SolLayerChange("4232")
        End Sub
        <CommandMethod("4233", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4233()
            SolLayerChange("4233")
        End Sub
        <CommandMethod("4234", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4234()
            SolLayerChange("4234")
        End Sub
        <CommandMethod("4235", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4235()
            SolLayerChange("4235")
        End Sub
        <CommandMethod("4236", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4236()
            SolLayerChange("4236")
        End Sub
        <CommandMethod("4237", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4237()
            ' The literal is passed by value as an immutable String. Nothing the helper does with
            ' its parameter can alter the "4237" written here for the next run.
            SolLayerChange("4237")
        End Sub
        <CommandMethod("4238", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4238()
            SolLayerChange("4238")
        End Sub
        <CommandMethod("4239", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4239()
            SolLayerChange("4239")
        End Sub
        <CommandMethod("4240", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4240()
            SolLayerChange("4240")
        End Sub
        <CommandMethod("4241", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4241()
            SolLayerChange("4241")
        End Sub
        <CommandMethod("4242", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4242()
            SolLayerChange("4242")
        End Sub
        <CommandMethod("4243", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4243()
            SolLayerChange("4243")
        End Sub
        ''' <summary>
        ''' The attribute is given only a global name and flags, with no group name or localized
        ''' name. The command is therefore known to the user by these four digits alone.
        ''' </summary>
        <CommandMethod("4244", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4244()
            SolLayerChange("4244")
        End Sub
        <CommandMethod("4245", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4245()
            SolLayerChange("4245")
        End Sub
        <CommandMethod("4246", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4246()
            SolLayerChange("4246")
        End Sub
        <CommandMethod("4247", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4247()
            SolLayerChange("4247")
        End Sub
        <CommandMethod("4248", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4248()
            SolLayerChange("4248")
        End Sub
        <CommandMethod("4249", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4249()
            SolLayerChange("4249")
        End Sub
        <CommandMethod("4250", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4250()
            SolLayerChange("4250")
        End Sub
        <CommandMethod("4251", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4251()
            SolLayerChange("4251")
        End Sub
        <CommandMethod("4252", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4252()
            ' Since each handler hands its code straight through, a breakpoint in SolLayerChange
            ' shows the typed code in its parameter. One breakpoint there covers all 138 commands.
            SolLayerChange("4252")
        End Sub
        <CommandMethod("4253", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4253()
            SolLayerChange("4253")
        End Sub
        <CommandMethod("4254", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4254()
            SolLayerChange("4254")
        End Sub
        <CommandMethod("4255", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4255()
            SolLayerChange("4255")
        End Sub
        <CommandMethod("4256", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4256()
            SolLayerChange("4256")
        End Sub
        <CommandMethod("4257", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4257()
            SolLayerChange("4257")
        End Sub
        <CommandMethod("4258", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4258()
            SolLayerChange("4258")
        End Sub
        <CommandMethod("4259", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4259()
            SolLayerChange("4259")
        End Sub
        ''' <summary>
        ''' The flag set is identical for every handler. A command that needs different behaviour,
        ''' such as transparency, would need its own flags written here and would then no longer
        ''' match its neighbours.
        ''' </summary>
        <CommandMethod("4260", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4260()
            SolLayerChange("4260")
        End Sub
        <CommandMethod("4261", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4261()
            SolLayerChange("4261")
        End Sub
        <CommandMethod("4262", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4262()
            SolLayerChange("4262")
        End Sub
        <CommandMethod("4263", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4263()
            SolLayerChange("4263")
        End Sub
        <CommandMethod("4264", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4264()
            SolLayerChange("4264")
        End Sub
        <CommandMethod("4265", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4265()
            SolLayerChange("4265")
        End Sub
        <CommandMethod("4266", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4266()
            SolLayerChange("4266")
        End Sub
        <CommandMethod("4267", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4267()
            ' The string passed here, "4267", is the same as the attribute name two lines above.
            ' Keeping them equal is what makes the typed code and the applied preset agree.
            SolLayerChange("4267")
        End Sub
        <CommandMethod("4268", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4268()
            SolLayerChange("4268")
        End Sub
        <CommandMethod("4269", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4269()
            SolLayerChange("4269")
        End Sub
        <CommandMethod("4270", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4270()
            SolLayerChange("4270")
        End Sub
        <CommandMethod("4271", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4271()
            SolLayerChange("4271")
        End Sub
        <CommandMethod("4272", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4272()
            SolLayerChange("4272")
        End Sub
        <CommandMethod("4273", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4273()
            SolLayerChange("4273")
        End Sub
        <CommandMethod("4274", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4274()
            SolLayerChange("4274")
        End Sub
        ''' <summary>
        ''' Worked count from the end: 4300 - 4275 = 25 codes follow this one. Together with the 112
        ''' that precede it (4275 - 4163), that accounts for all 138.
        ''' </summary>
        <CommandMethod("4275", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4275()
            SolLayerChange("4275")
        End Sub
        <CommandMethod("4276", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4276()
            SolLayerChange("4276")
        End Sub
        <CommandMethod("4277", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4277()
            SolLayerChange("4277")
        End Sub
        <CommandMethod("4278", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4278()
            SolLayerChange("4278")
        End Sub
        <CommandMethod("4279", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4279()
            SolLayerChange("4279")
        End Sub
        <CommandMethod("4280", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4280()
            SolLayerChange("4280")
        End Sub
        <CommandMethod("4281", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4281()
            SolLayerChange("4281")
        End Sub
        <CommandMethod("4282", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4282()
            ' The handler returns as soon as the helper returns. AutoCAD treats the command as
            ' finished at that point and closes its undo group.
            SolLayerChange("4282")
        End Sub
        <CommandMethod("4283", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4283()
            SolLayerChange("4283")
        End Sub
        <CommandMethod("4284", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4284()
            SolLayerChange("4284")
        End Sub
        <CommandMethod("4285", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4285()
            SolLayerChange("4285")
        End Sub
        <CommandMethod("4286", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4286()
            SolLayerChange("4286")
        End Sub
        <CommandMethod("4287", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4287()
            SolLayerChange("4287")
        End Sub
        <CommandMethod("4288", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4288()
            SolLayerChange("4288")
        End Sub
        <CommandMethod("4289", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4289()
            SolLayerChange("4289")
        End Sub
        ''' <summary>
        ''' Only ten codes remain after this one: 4291 up to 4300. The pattern of attribute, name
        ''' and literal holds unchanged to the end of the block.
        ''' </summary>
        <CommandMethod("4290", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4290()
            SolLayerChange("4290")
        End Sub
        <CommandMethod("4291", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4291()
            SolLayerChange("4291")
        End Sub
        <CommandMethod("4292", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4292()
            SolLayerChange("4292")
        End Sub
        <CommandMethod("4293", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4293()
            SolLayerChange("4293")
        End Sub
        <CommandMethod("4294", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4294()
            SolLayerChange("4294")
        End Sub
        <CommandMethod("4295", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4295()
            SolLayerChange("4295")
        End Sub
        <CommandMethod("4296", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4296()
            ' Like every other body, this one is a single call with a literal. There is no branch,
            ' so the same code always produces the same call.
            SolLayerChange("4296")
        End Sub
        <CommandMethod("4297", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4297()
            SolLayerChange("4297")
        End Sub
        <CommandMethod("4298", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4298()
            SolLayerChange("4298")
        End Sub
        <CommandMethod("4299", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4299()
            SolLayerChange("4299")
        End Sub
        ''' <summary>
        ''' This is the last code in the range. Adding 4301 means adding a new attribute, a new
        ''' method name and a matching string, all with the same number.
        ''' </summary>
        <CommandMethod("4300", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4300()
            ' This is the final call in the class. Once it returns, control goes back to AutoCAD
            ' with nothing else run by this handler.
            SolLayerChange("4300")
        End Sub

    End Class
End Namespace
