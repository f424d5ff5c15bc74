Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.VisualBasic.FileIO

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand


        ''' <summary>
        ''' Each method in this class registers one command, and its global name is the literal text
        ''' inside CommandMethod, here "4301". The drafter reaches a command only by typing that
        ''' text, so the method name has no effect on what is typed, and renaming a method leaves
        ''' the command unchanged. The set runs without gaps from 4301 to 4438, which is 4438 - 4301
        ''' + 1 = 138 commands with one method each. Each number should appear in exactly one
        ''' attribute.
        ''' </summary>
        <CommandMethod("4301", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4301()
            ' The argument is its own string literal and is not read back from the attribute
            ' above, so the compiler cannot tell when the two drift apart. Keep this text
            ' identical to the command name. If a "4301" argument sat under a "4302" attribute,
            ' typing 4302 would act like 4301, and nothing would fail at load time or at run time.
            SolLayerChange("4301")
        End Sub
        ''' <summary>
        ''' From here on every block repeats the same three lines, and only the number changes,
        ''' rising by one each time. The number appears three times in each block: in the attribute,
        ''' in the method name and in the argument. When copying a block to add a command, change
        ''' all three together. A duplicate method name stops the build. A duplicate argument or a
        ''' duplicate attribute text compiles without complaint.
        ''' </summary>
        <CommandMethod("4302", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4302()
            ' Typing 4302 enters this method. The only value it hands to the routine is the text
            ' "4302". All 138 methods call the same routine and differ only in that text, so
            ' anything that sets one command's effect apart from another's has to come from the
            ' string or from state the routine reads itself.
            SolLayerChange("4302")
        End Sub
        ''' <summary>
        ''' The number at position k of the range is 4300 + k, so this attribute, 4303, registers
        ''' the third command. With that rule a maintainer can check a block's place without
        ''' counting: 4350 must be the fiftieth block and 4438 the hundred and thirty-eighth.
        ''' </summary>
        <CommandMethod("4303", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4303()
            SolLayerChange("4303")
        End Sub
        ''' <summary>
        ''' CommandFlags.UsePickSet keeps the objects the drafter selected before typing the number
        ''' available when the command starts, instead of clearing that selection on entry. Every
        ''' block in this range carries the flag. Removing it from one attribute would change only
        ''' how that one command treats a selection made beforehand.
        ''' </summary>
        <CommandMethod("4304", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4304()
            SolLayerChange("4304")
        End Sub
        ''' <summary>
        ''' These are instance methods, not Shared ones. For instance command methods AutoCAD
        ''' creates an object of the declaring class for each document in which one of the commands
        ''' runs. Values held in instance fields of this class therefore belong to one drawing and
        ''' are not shared across all open drawings.
        ''' </summary>
        <CommandMethod("4305", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4305()
            SolLayerChange("4305")
        End Sub
        ''' <summary>
        ''' Each command method is Public, takes no parameters and returns nothing, which is the
        ''' form the CommandMethod attribute works with. Input cannot arrive through parameters, so
        ''' the command's identity travels as the argument of the call.
        ''' </summary>
        <CommandMethod("4306", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4306()
            SolLayerChange("4306")
        End Sub
        <CommandMethod("4307", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4307()
            SolLayerChange("4307")
        End Sub
        ''' <summary>
        ''' The argument is a String, not an Integer, so the routine receives the same characters
        ''' that make up the command name, and no conversion happens here. Any comparison or lookup
        ''' the routine makes with it is against text such as "4308", not against the number 4308.
        ''' </summary>
        <CommandMethod("4308", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4308()
            SolLayerChange("4308")
        End Sub
        <CommandMethod("4309", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4309()
            SolLayerChange("4309")
        End Sub
        ''' <summary>
        ''' Outside comments, a text search for 4310 in this file should find exactly three hits:
        ''' the attribute, the method name and the argument. Fewer or more hits show that some block
        ''' has drifted from the pattern, which makes this a quick check after editing anywhere in
        ''' the range.
        ''' </summary>
        <CommandMethod("4310", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4310()
            SolLayerChange("4310")
        End Sub
        <CommandMethod("4311", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4311()
            SolLayerChange("4311")
        End Sub
        <CommandMethod("4312", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4312()
            SolLayerChange("4312")
        End Sub
        <CommandMethod("4313", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4313()
            SolLayerChange("4313")
        End Sub
        <CommandMethod("4314", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4314()
            SolLayerChange("4314")
        End Sub
        <CommandMethod("4315", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4315()
            SolLayerChange("4315")
        End Sub
        <CommandMethod("4316", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4316()
            SolLayerChange("4316")
        End Sub
        <CommandMethod("4317", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4317()
            SolLayerChange("4317")
        End Sub
        ''' <summary>
        ''' AutoCAD finds these commands by reading the attributes when the assembly loads, not by
        ''' the order of the methods. The ascending order makes a missing or doubled number easy to
        ''' spot by eye, but moving this block elsewhere in the class would not change what typing
        ''' 4318 does.
        ''' </summary>
        <CommandMethod("4318", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4318()
            SolLayerChange("4318")
        End Sub
        <CommandMethod("4319", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4319()
            SolLayerChange("4319")
        End Sub
        <CommandMethod("4320", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4320()
            SolLayerChange("4320")
        End Sub
        <CommandMethod("4321", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4321()
            SolLayerChange("4321")
        End Sub
        <CommandMethod("4322", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4322()
            SolLayerChange("4322")
        End Sub
        <CommandMethod("4323", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4323()
            SolLayerChange("4323")
        End Sub
        <CommandMethod("4324", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4324()
            SolLayerChange("4324")
        End Sub
        <CommandMethod("4325", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4325()
            SolLayerChange("4325")
        End Sub
        <CommandMethod("4326", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4326()
            SolLayerChange("4326")
        End Sub
        <CommandMethod("4327", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4327()
            SolLayerChange("4327")
        End Sub
        <CommandMethod("4328", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4328()
            SolLayerChange("4328")
        End Sub
        <CommandMethod("4329", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4329()
            SolLayerChange("4329")
        End Sub
        ''' <summary>
        ''' The attribute gives only a global name and flags, with no group name and no separate
        ''' local name. The bare number is therefore both the name the drafter types and the name
        ''' AutoCAD shows for the command.
        ''' </summary>
        <CommandMethod("4330", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4330()
            SolLayerChange("4330")
        End Sub
        <CommandMethod("4331", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4331()
            SolLayerChange("4331")
        End Sub
        <CommandMethod("4332", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4332()
            SolLayerChange("4332")
        End Sub
        <CommandMethod("4333", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4333()
            SolLayerChange("4333")
        End Sub
        <CommandMethod("4334", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4334()
            SolLayerChange("4334")
        End Sub
        <CommandMethod("4335", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4335()
            SolLayerChange("4335")
        End Sub
        <CommandMethod("4336", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4336()
            SolLayerChange("4336")
        End Sub
        <CommandMethod("4337", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4337()
            SolLayerChange("4337")
        End Sub
        <CommandMethod("4338", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4338()
            SolLayerChange("4338")
        End Sub
        <CommandMethod("4339", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4339()
            SolLayerChange("4339")
        End Sub
        ''' <summary>
        ''' Forty blocks, 4301 through 4340, end here: 4340 - 4301 + 1 = 40. Ninety-eight blocks
        ''' remain below. Adding the two counts at any point gives the stated total of 138.
        ''' </summary>
        <CommandMethod("4340", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4340()
            SolLayerChange("4340")
        End Sub
        <CommandMethod("4341", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4341()
            SolLayerChange("4341")
        End Sub
        <CommandMethod("4342", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4342()
            SolLayerChange("4342")
        End Sub
        <CommandMethod("4343", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4343()
            SolLayerChange("4343")
        End Sub
        <CommandMethod("4344", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4344()
            SolLayerChange("4344")
        End Sub
        <CommandMethod("4345", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4345()
            SolLayerChange("4345")
        End Sub
        <CommandMethod("4346", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4346()
            SolLayerChange("4346")
        End Sub
        <CommandMethod("4347", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4347()
            SolLayerChange("4347")
        End Sub
        <CommandMethod("4348", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4348()
            SolLayerChange("4348")
        End Sub
        <CommandMethod("4349", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4349()
            SolLayerChange("4349")
        End Sub
        ''' <summary>
        ''' Worked trace: typing 4350 and pressing Enter runs SolNumberCommand4350, which calls the
        ''' routine with "4350". If objects were picked first, UsePickSet leaves them selected as
        ''' the routine starts. With nothing picked, this method still runs and passes the same
        ''' text, so any handling of an empty selection happens in the routine, not here.
        ''' </summary>
        <CommandMethod("4350", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4350()
            SolLayerChange("4350")
        End Sub
        <CommandMethod("4351", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4351()
            SolLayerChange("4351")
        End Sub
        <CommandMethod("4352", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4352()
            SolLayerChange("4352")
        End Sub
        <CommandMethod("4353", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4353()
            SolLayerChange("4353")
        End Sub
        <CommandMethod("4354", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4354()
            SolLayerChange("4354")
        End Sub
        <CommandMethod("4355", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4355()
            SolLayerChange("4355")
        End Sub
        <CommandMethod("4356", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4356()
            SolLayerChange("4356")
        End Sub
        <CommandMethod("4357", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4357()
            SolLayerChange("4357")
        End Sub
        <CommandMethod("4358", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4358()
            SolLayerChange("4358")
        End Sub
        <CommandMethod("4359", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4359()
            SolLayerChange("4359")
        End Sub
        ''' <summary>
        ''' The drafter never sees the method name, and AutoCAD does not need it to match the
        ''' command name. The matching number does make stack traces readable: an error raised
        ''' inside the routine while 4360 runs shows SolNumberCommand4360 as the caller.
        ''' </summary>
        <CommandMethod("4360", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4360()
            SolLayerChange("4360")
        End Sub
        <CommandMethod("4361", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4361()
            SolLayerChange("4361")
        End Sub
        <CommandMethod("4362", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4362()
            SolLayerChange("4362")
        End Sub
        <CommandMethod("4363", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4363()
            SolLayerChange("4363")
        End Sub
        <CommandMethod("4364", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4364()
            SolLayerChange("4364")
        End Sub
        <CommandMethod("4365", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4365()
            SolLayerChange("4365")
        End Sub
        <CommandMethod("4366", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4366()
            SolLayerChange("4366")
        End Sub
        <CommandMethod("4367", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4367()
            SolLayerChange("4367")
        End Sub
        <CommandMethod("4368", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4368()
            SolLayerChange("4368")
        End Sub
        <CommandMethod("4369", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4369()
            SolLayerChange("4369")
        End Sub
        ''' <summary>
        ''' 4370 opens the second half of the range. Since 138 / 2 = 69, blocks 4301 to 4369 are the
        ''' first 69, and this block begins the remaining 69, which end at 4438.
        ''' </summary>
        <CommandMethod("4370", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4370()
            SolLayerChange("4370")
        End Sub
        <CommandMethod("4371", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4371()
            SolLayerChange("4371")
        End Sub
        <CommandMethod("4372", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4372()
            SolLayerChange("4372")
        End Sub
        <CommandMethod("4373", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4373()
            SolLayerChange("4373")
        End Sub
        <CommandMethod("4374", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4374()
            SolLayerChange("4374")
        End Sub
        <CommandMethod("4375", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4375()
            SolLayerChange("4375")
        End Sub
        <CommandMethod("4376", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4376()
            SolLayerChange("4376")
        End Sub
        <CommandMethod("4377", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4377()
            SolLayerChange("4377")
        End Sub
        <CommandMethod("4378", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4378()
            SolLayerChange("4378")
        End Sub
        <CommandMethod("4379", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4379()
            SolLayerChange("4379")
        End Sub
        ''' <summary>
        ''' No method here catches exceptions. Anything the routine throws passes straight out of
        ''' the command method to AutoCAD. A Try block added around a single call would change error
        ''' handling for that one number only.
        ''' </summary>
        <CommandMethod("4380", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4380()
            SolLayerChange("4380")
        End Sub
        <CommandMethod("4381", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4381()
            SolLayerChange("4381")
        End Sub
        <CommandMethod("4382", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4382()
            SolLayerChange("4382")
        End Sub
        <CommandMethod("4383", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4383()
            SolLayerChange("4383")
        End Sub
        <CommandMethod("4384", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4384()
            SolLayerChange("4384")
        End Sub
        <CommandMethod("4385", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4385()
            SolLayerChange("4385")
        End Sub
        <CommandMethod("4386", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4386()
            SolLayerChange("4386")
        End Sub
        <CommandMethod("4387", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4387()
            SolLayerChange("4387")
        End Sub
        <CommandMethod("4388", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4388()
            SolLayerChange("4388")
        End Sub
        <CommandMethod("4389", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4389()
            SolLayerChange("4389")
        End Sub
        <CommandMethod("4390", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4390()
            ' The call is the whole body, so the method adds no transaction, document lock or undo
            ' grouping of its own. Any drawing change made when 4390 is typed is made inside the
            ' routine.
            SolLayerChange("4390")
        End Sub
        <CommandMethod("4391", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4391()
            SolLayerChange("4391")
        End Sub
        <CommandMethod("4392", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4392()
            SolLayerChange("4392")
        End Sub
        <CommandMethod("4393", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4393()
            SolLayerChange("4393")
        End Sub
        <CommandMethod("4394", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4394()
            SolLayerChange("4394")
        End Sub
        <CommandMethod("4395", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4395()
            SolLayerChange("4395")
        End Sub
        <CommandMethod("4396", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4396()
            SolLayerChange("4396")
        End Sub
        <CommandMethod("4397", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4397()
            SolLayerChange("4397")
        End Sub
        <CommandMethod("4398", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4398()
            SolLayerChange("4398")
        End Sub
        <CommandMethod("4399", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4399()
            ' 4399 is the ninety-ninth command: 4399 - 4300 = 99. The next block brings the count
            ' to 100.
            SolLayerChange("4399")
        End Sub
        ''' <summary>
        ''' The names are plain text, so moving from 4399 to 4400 needs no padding, arithmetic or
        ''' change of pattern, and "4400" is simply the next entry. No command is built by adding to
        ''' a base number. Every name in the range is written out by hand.
        ''' </summary>
        <CommandMethod("4400", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4400()
            ' The text passed here is exactly "4400", with no padding or spaces. It matches the
            ' attribute character for character, as in every other block.
            SolLayerChange("4400")
        End Sub
        ''' <summary>
        ''' From here the pattern continues unchanged through 4438, thirty-eight blocks after 4400.
        ''' A command added past the end needs a new block with 4439 in all three places. Starting
        ''' at any other number would leave a gap in a range that is otherwise continuous.
        ''' </summary>
        <CommandMethod("4401", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4401()
            SolLayerChange("4401")
        End Sub
        <CommandMethod("4402", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4402()
            SolLayerChange("4402")
        End Sub
        <CommandMethod("4403", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4403()
            SolLayerChange("4403")
        End Sub
        <CommandMethod("4404", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4404()
            SolLayerChange("4404")
        End Sub
        <CommandMethod("4405", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4405()
            SolLayerChange("4405")
        End Sub
        <CommandMethod("4406", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4406()
            SolLayerChange("4406")
        End Sub
        <CommandMethod("4407", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4407()
            SolLayerChange("4407")
        End Sub
        <CommandMethod("4408", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4408()
            SolLayerChange("4408")
        End Sub
        <CommandMethod("4409", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4409()
            SolLayerChange("4409")
        End Sub
        <CommandMethod("4410", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4410()
            ' The only flag given is UsePickSet. Without CommandFlags.Transparent, 4410 cannot be
            ' started in the middle of another command. Without CommandFlags.Session, it runs in
            ' the context of the active document rather than the application.
            SolLayerChange("4410")
        End Sub
        <CommandMethod("4411", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4411()
            SolLayerChange("4411")
        End Sub
        <CommandMethod("4412", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4412()
            SolLayerChange("4412")
        End Sub
        <CommandMethod("4413", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4413()
            SolLayerChange("4413")
        End Sub
        <CommandMethod("4414", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4414()
            SolLayerChange("4414")
        End Sub
        <CommandMethod("4415", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4415()
            SolLayerChange("4415")
        End Sub
        <CommandMethod("4416", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4416()
            SolLayerChange("4416")
        End Sub
        <CommandMethod("4417", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4417()
            SolLayerChange("4417")
        End Sub
        <CommandMethod("4418", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4418()
            SolLayerChange("4418")
        End Sub
        <CommandMethod("4419", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4419()
            SolLayerChange("4419")
        End Sub
        <CommandMethod("4420", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4420()
            ' Registration is by name, so reaching 4420 from a script or a menu macro works the
            ' same as typing it. Each of those routes ends in this same single call.
            SolLayerChange("4420")
        End Sub
        <CommandMethod("4421", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4421()
            SolLayerChange("4421")
        End Sub
        <CommandMethod("4422", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4422()
            SolLayerChange("4422")
        End Sub
        <CommandMethod("4423", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4423()
            SolLayerChange("4423")
        End Sub
        <CommandMethod("4424", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4424()
            SolLayerChange("4424")
        End Sub
        <CommandMethod("4425", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4425()
            SolLayerChange("4425")
        End Sub
        <CommandMethod("4426", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4426()
            SolLayerChange("4426")
        End Sub
        <CommandMethod("4427", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4427()
            SolLayerChange("4427")
        End Sub
        <CommandMethod("4428", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4428()
            SolLayerChange("4428")
        End Sub
        <CommandMethod("4429", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4429()
            SolLayerChange("4429")
        End Sub
        <CommandMethod("4430", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4430()
            ' 4430 is the hundred and thirtieth command (4430 - 4300 = 130). Eight blocks follow
            ' it, ending at 4438.
            SolLayerChange("4430")
        End Sub
        <CommandMethod("4431", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4431()
            SolLayerChange("4431")
        End Sub
        <CommandMethod("4432", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4432()
            SolLayerChange("4432")
        End Sub
        <CommandMethod("4433", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4433()
            SolLayerChange("4433")
        End Sub
        <CommandMethod("4434", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4434()
            SolLayerChange("4434")
        End Sub
        <CommandMethod("4435", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4435()
            SolLayerChange("4435")
        End Sub
        <CommandMethod("4436", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4436()
            SolLayerChange("4436")
        End Sub
        <CommandMethod("4437", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4437()
            ' 4437 is the second-to-last command. A block appended after 4438 would be the hundred
            ' and thirty-ninth, and the total of 138 stated at the top would then have to change
            ' with it.
            SolLayerChange("4437")
        End Sub
        ''' <summary>
        ''' This is the highest number registered here. Typing 4439 or any other number outside 4301
        ''' to 4438 reaches none of these methods.
        ''' </summary>
        <CommandMethod("4438", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4438()
            ' The last call passes "4438", and the class closes right after it. The class body
            ' here declares no fields or other members besides its 138 command methods, so it
            ' holds no state that must be set before any of these commands run.
            SolLayerChange("4438")
        End Sub
    End Class
End Namespace
