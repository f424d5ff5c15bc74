Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
	Partial Public Class SolCADNumCommand
		''' <summary>
		''' Every command here follows one pattern. The number appears in the CommandMethod name, in
		''' the method name suffix and in the string passed to SolLayerChange. Keep all three in
		''' step when copying a block to add a command. If the attribute says one number and the
		''' argument another, typing that command hands the selection to SolLayerChange under a
		''' different number than the user typed, and the compiler will not catch the mismatch.
		''' </summary>
		<CommandMethod("4439", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4439()
			' The number is passed as text matching the command name character for character.
			' SolLayerChange receives exactly what the user typed for this command.
			SolLayerChange("4439")
		End Sub

		<CommandMethod("4440", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4440()
			SolLayerChange("4440")
		End Sub

		''' <summary>
		''' CommandFlags.UsePickSet makes any objects the user selected before typing 4441 available
		''' to the command as the pickfirst selection set. Nothing here checks that a selection
		''' exists, so running the command with nothing preselected still calls SolLayerChange.
		''' </summary>
		<CommandMethod("4441", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4441()
			SolLayerChange("4441")
		End Sub

		''' <summary>
		''' Only UsePickSet is set, and CommandFlags.Modal is the zero value, so the command is
		''' modal. It cannot be started transparently while another command is in progress.
		''' </summary>
		<CommandMethod("4442", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4442()
			SolLayerChange("4442")
		End Sub

		''' <summary>
		''' The attribute gives only the global command name and flags, with no group or localized
		''' name. The number typed at the command line is therefore the only way to run this block.
		''' </summary>
		<CommandMethod("4443", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4443()
			SolLayerChange("4443")
		End Sub

		''' <summary>
		''' These are instance methods, not Shared ones. AutoCAD creates a SolNumberCommand instance
		''' for a document the first time one of its commands runs there, and later commands in that
		''' document use the same instance.
		''' </summary>
		<CommandMethod("4444", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4444()
			SolLayerChange("4444")
		End Sub

		''' <summary>
		''' AutoCAD finds the command by the attribute string, not by the method name. The
		''' SolNumberCommand4445 suffix has no effect on dispatch, but it must be unique across
		''' every partial file of SolNumberCommand or the class will not compile.
		''' </summary>
		<CommandMethod("4445", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4445()
			' The argument is a String literal, not an Integer, so its exact characters matter.
			' "4445", "04445" and "4445 " are three different values to SolLayerChange even though
			' they read as the same number.
			SolLayerChange("4445")
		End Sub

		''' <summary>
		''' Worked position: 4446 - 4439 + 1 = 8, so this is the eighth command in the file.
		''' </summary>
		<CommandMethod("4446", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4446()
			SolLayerChange("4446")
		End Sub

		''' <summary>
		''' The Sub takes no parameters and returns nothing, which is the form AutoCAD expects of a
		''' command method. Any input beyond the pickfirst set must be gathered inside
		''' SolLayerChange.
		''' </summary>
		<CommandMethod("4447", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4447()
			' There is no Try block around the call. Any exception thrown by SolLayerChange leaves
			' this method and reaches AutoCAD's command dispatch unhandled.
			SolLayerChange("4447")
		End Sub

		<CommandMethod("4448", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4448()
			SolLayerChange("4448")
		End Sub

		''' <summary>
		''' Searching the file for 4449 finds exactly three matches: the attribute, the method name
		''' and the argument. A search that finds only two marks a block where one of the three was
		''' not updated.
		''' </summary>
		<CommandMethod("4449", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4449()
			SolLayerChange("4449")
		End Sub

		<CommandMethod("4450", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4450()
			SolLayerChange("4450")
		End Sub

		''' <summary>
		''' Blocks run in ascending order. The order does not affect registration, but it makes a
		''' skipped or repeated number easy to spot when reading down the file.
		''' </summary>
		<CommandMethod("4451", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4451()
			SolLayerChange("4451")
		End Sub

		<CommandMethod("4452", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4452()
			SolLayerChange("4452")
		End Sub

		<CommandMethod("4453", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4453()
			SolLayerChange("4453")
		End Sub

		''' <summary>
		''' Deleting a block like this one removes the 4454 command entirely. AutoCAD then no longer
		''' recognizes 4454 as a command, and the neighbouring numbers keep working.
		''' </summary>
		<CommandMethod("4454", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4454()
			SolLayerChange("4454")
		End Sub

		<CommandMethod("4455", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4455()
			SolLayerChange("4455")
		End Sub

		<CommandMethod("4456", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4456()
			SolLayerChange("4456")
		End Sub

		<CommandMethod("4457", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4457()
			SolLayerChange("4457")
		End Sub

		<CommandMethod("4458", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4458()
			SolLayerChange("4458")
		End Sub

		<CommandMethod("4459", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4459()
			SolLayerChange("4459")
		End Sub

		''' <summary>
		''' Worked position: 4460 - 4439 + 1 = 22, so this is the 22nd command.
		''' </summary>
		<CommandMethod("4460", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4460()
			SolLayerChange("4460")
		End Sub

		<CommandMethod("4461", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4461()
			SolLayerChange("4461")
		End Sub

		<CommandMethod("4462", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4462()
			SolLayerChange("4462")
		End Sub

		<CommandMethod("4463", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4463()
			SolLayerChange("4463")
		End Sub

		<CommandMethod("4464", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4464()
			SolLayerChange("4464")
		End Sub

		<CommandMethod("4465", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4465()
			SolLayerChange("4465")
		End Sub

		''' <summary>
		''' Because the command name is digits only, upper and lower case cannot make 4466 match any
		''' other command name. Each block's name is fully distinguished by its digits.
		''' </summary>
		<CommandMethod("4466", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4466()
			SolLayerChange("4466")
		End Sub

		<CommandMethod("4467", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4467()
			SolLayerChange("4467")
		End Sub

		<CommandMethod("4468", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4468()
			SolLayerChange("4468")
		End Sub

		<CommandMethod("4469", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4469()
			SolLayerChange("4469")
		End Sub

		''' <summary>
		''' Worked position: 4470 - 4439 + 1 = 32, so this is the 32nd command of the range.
		''' </summary>
		<CommandMethod("4470", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4470()
			SolLayerChange("4470")
		End Sub

		<CommandMethod("4471", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4471()
			SolLayerChange("4471")
		End Sub

		<CommandMethod("4472", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4472()
			SolLayerChange("4472")
		End Sub

		<CommandMethod("4473", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4473()
			SolLayerChange("4473")
		End Sub

		<CommandMethod("4474", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4474()
			SolLayerChange("4474")
		End Sub

		<CommandMethod("4475", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4475()
			SolLayerChange("4475")
		End Sub

		''' <summary>
		''' Every block has the same flags. If this one command should ignore a preselection,
		''' dropping UsePickSet here changes only 4476 and leaves the other commands unchanged.
		''' </summary>
		<CommandMethod("4476", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4476()
			SolLayerChange("4476")
		End Sub

		<CommandMethod("4477", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4477()
			SolLayerChange("4477")
		End Sub

		<CommandMethod("4478", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4478()
			SolLayerChange("4478")
		End Sub

		<CommandMethod("4479", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4479()
			SolLayerChange("4479")
		End Sub

		<CommandMethod("4480", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4480()
			SolLayerChange("4480")
		End Sub

		<CommandMethod("4481", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4481()
			SolLayerChange("4481")
		End Sub

		<CommandMethod("4482", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4482()
			SolLayerChange("4482")
		End Sub

		<CommandMethod("4483", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4483()
			SolLayerChange("4483")
		End Sub

		''' <summary>
		''' Worked position: 4484 - 4439 + 1 = 46, so a third of the 138 commands end here.
		''' </summary>
		<CommandMethod("4484", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4484()
			SolLayerChange("4484")
		End Sub

		<CommandMethod("4485", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4485()
			SolLayerChange("4485")
		End Sub

		<CommandMethod("4486", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4486()
			SolLayerChange("4486")
		End Sub

		<CommandMethod("4487", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4487()
			SolLayerChange("4487")
		End Sub

		<CommandMethod("4488", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4488()
			SolLayerChange("4488")
		End Sub

		<CommandMethod("4489", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4489()
			SolLayerChange("4489")
		End Sub

		<CommandMethod("4490", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4490()
			SolLayerChange("4490")
		End Sub

		<CommandMethod("4491", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4491()
			SolLayerChange("4491")
		End Sub

		<CommandMethod("4492", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4492()
			SolLayerChange("4492")
		End Sub

		<CommandMethod("4493", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4493()
			SolLayerChange("4493")
		End Sub

		<CommandMethod("4494", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4494()
			SolLayerChange("4494")
		End Sub

		<CommandMethod("4495", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4495()
			SolLayerChange("4495")
		End Sub

		''' <summary>
		''' Copying this block as a template means changing 4496 in three places. Changing only the
		''' attribute would register the new number, but the method name would then clash with this
		''' one and the class would not compile.
		''' </summary>
		<CommandMethod("4496", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4496()
			SolLayerChange("4496")
		End Sub

		<CommandMethod("4497", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4497()
			SolLayerChange("4497")
		End Sub

		<CommandMethod("4498", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4498()
			SolLayerChange("4498")
		End Sub

		<CommandMethod("4499", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4499()
			SolLayerChange("4499")
		End Sub

		''' <summary>
		''' Worked position: 4500 - 4439 + 1 = 62, so this is the 62nd command and the first with a
		''' hundreds digit of 5.
		''' </summary>
		<CommandMethod("4500", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4500()
			SolLayerChange("4500")
		End Sub

		<CommandMethod("4501", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4501()
			SolLayerChange("4501")
		End Sub

		<CommandMethod("4502", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4502()
			SolLayerChange("4502")
		End Sub

		<CommandMethod("4503", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4503()
			SolLayerChange("4503")
		End Sub

		<CommandMethod("4504", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4504()
			SolLayerChange("4504")
		End Sub

		<CommandMethod("4505", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4505()
			SolLayerChange("4505")
		End Sub

		<CommandMethod("4506", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4506()
			SolLayerChange("4506")
		End Sub

		<CommandMethod("4507", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4507()
			SolLayerChange("4507")
		End Sub

		''' <summary>
		''' The middle of the range falls between the 69th and 70th commands, 4439 + 68 = 4507 and
		''' 4439 + 69 = 4508. 4508 is the first block of the upper half.
		''' </summary>
		<CommandMethod("4508", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4508()
			SolLayerChange("4508")
		End Sub

		<CommandMethod("4509", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4509()
			SolLayerChange("4509")
		End Sub

		<CommandMethod("4510", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4510()
			SolLayerChange("4510")
		End Sub

		<CommandMethod("4511", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4511()
			SolLayerChange("4511")
		End Sub

		<CommandMethod("4512", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4512()
			SolLayerChange("4512")
		End Sub

		<CommandMethod("4513", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4513()
			SolLayerChange("4513")
		End Sub

		<CommandMethod("4514", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4514()
			SolLayerChange("4514")
		End Sub

		<CommandMethod("4515", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4515()
			SolLayerChange("4515")
		End Sub

		''' <summary>
		''' Each block is independent. No field or shared state is touched here, so the blocks can
		''' be reordered or removed without affecting one another.
		''' </summary>
		<CommandMethod("4516", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4516()
			SolLayerChange("4516")
		End Sub

		<CommandMethod("4517", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4517()
			SolLayerChange("4517")
		End Sub

		<CommandMethod("4518", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4518()
			SolLayerChange("4518")
		End Sub

		<CommandMethod("4519", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4519()
			SolLayerChange("4519")
		End Sub

		<CommandMethod("4520", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4520()
			SolLayerChange("4520")
		End Sub

		<CommandMethod("4521", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4521()
			SolLayerChange("4521")
		End Sub

		<CommandMethod("4522", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4522()
			SolLayerChange("4522")
		End Sub

		<CommandMethod("4523", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4523()
			SolLayerChange("4523")
		End Sub

		''' <summary>
		''' Worked position: 4524 - 4439 + 1 = 86, so 138 - 86 = 52 commands follow this one.
		''' </summary>
		<CommandMethod("4524", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4524()
			SolLayerChange("4524")
		End Sub

		<CommandMethod("4525", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4525()
			SolLayerChange("4525")
		End Sub

		<CommandMethod("4526", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4526()
			SolLayerChange("4526")
		End Sub

		<CommandMethod("4527", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4527()
			SolLayerChange("4527")
		End Sub

		<CommandMethod("4528", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4528()
			SolLayerChange("4528")
		End Sub

		<CommandMethod("4529", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4529()
			SolLayerChange("4529")
		End Sub

		<CommandMethod("4530", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4530()
			SolLayerChange("4530")
		End Sub

		<CommandMethod("4531", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4531()
			SolLayerChange("4531")
		End Sub

		<CommandMethod("4532", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4532()
			SolLayerChange("4532")
		End Sub

		<CommandMethod("4533", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4533()
			SolLayerChange("4533")
		End Sub

		<CommandMethod("4534", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4534()
			SolLayerChange("4534")
		End Sub

		<CommandMethod("4535", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4535()
			SolLayerChange("4535")
		End Sub

		''' <summary>
		''' A command typed while objects are selected runs on that preselection, so 4536 is the
		''' same as the others: what happens to the selection depends only on SolLayerChange and the
		''' string "4536".
		''' </summary>
		<CommandMethod("4536", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4536()
			SolLayerChange("4536")
		End Sub

		<CommandMethod("4537", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4537()
			SolLayerChange("4537")
		End Sub

		<CommandMethod("4538", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4538()
			SolLayerChange("4538")
		End Sub

		<CommandMethod("4539", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4539()
			SolLayerChange("4539")
		End Sub

		<CommandMethod("4540", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4540()
			SolLayerChange("4540")
		End Sub

		<CommandMethod("4541", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4541()
			SolLayerChange("4541")
		End Sub

		<CommandMethod("4542", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4542()
			SolLayerChange("4542")
		End Sub

		<CommandMethod("4543", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4543()
			SolLayerChange("4543")
		End Sub

		<CommandMethod("4544", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4544()
			SolLayerChange("4544")
		End Sub

		<CommandMethod("4545", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4545()
			SolLayerChange("4545")
		End Sub

		<CommandMethod("4546", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4546()
			SolLayerChange("4546")
		End Sub

		<CommandMethod("4547", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4547()
			SolLayerChange("4547")
		End Sub

		<CommandMethod("4548", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4548()
			SolLayerChange("4548")
		End Sub

		<CommandMethod("4549", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4549()
			SolLayerChange("4549")
		End Sub

		''' <summary>
		''' Worked position: 4550 - 4439 + 1 = 112, leaving 4576 - 4550 = 26 commands after this
		''' one.
		''' </summary>
		<CommandMethod("4550", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4550()
			SolLayerChange("4550")
		End Sub

		<CommandMethod("4551", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4551()
			SolLayerChange("4551")
		End Sub

		<CommandMethod("4552", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4552()
			SolLayerChange("4552")
		End Sub

		<CommandMethod("4553", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4553()
			SolLayerChange("4553")
		End Sub

		<CommandMethod("4554", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4554()
			SolLayerChange("4554")
		End Sub

		<CommandMethod("4555", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4555()
			SolLayerChange("4555")
		End Sub

		<CommandMethod("4556", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4556()
			SolLayerChange("4556")
		End Sub

		<CommandMethod("4557", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4557()
			SolLayerChange("4557")
		End Sub

		<CommandMethod("4558", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4558()
			SolLayerChange("4558")
		End Sub

		<CommandMethod("4559", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4559()
			SolLayerChange("4559")
		End Sub

		''' <summary>
		''' The attribute's string sets the name the user types; the method name suffix does not.
		''' Renaming SolNumberCommand4560 alone would leave the 4560 command working exactly as
		''' before.
		''' </summary>
		<CommandMethod("4560", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4560()
			SolLayerChange("4560")
		End Sub

		<CommandMethod("4561", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4561()
			SolLayerChange("4561")
		End Sub

		<CommandMethod("4562", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4562()
			SolLayerChange("4562")
		End Sub

		<CommandMethod("4563", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4563()
			SolLayerChange("4563")
		End Sub

		<CommandMethod("4564", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4564()
			SolLayerChange("4564")
		End Sub

		<CommandMethod("4565", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4565()
			SolLayerChange("4565")
		End Sub

		<CommandMethod("4566", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4566()
			SolLayerChange("4566")
		End Sub

		<CommandMethod("4567", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4567()
			SolLayerChange("4567")
		End Sub

		''' <summary>
		''' Worked position: 4568 - 4439 + 1 = 130, so this is eight commands from the end of the
		''' range.
		''' </summary>
		<CommandMethod("4568", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4568()
			SolLayerChange("4568")
		End Sub

		<CommandMethod("4569", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4569()
			SolLayerChange("4569")
		End Sub

		<CommandMethod("4570", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4570()
			SolLayerChange("4570")
		End Sub

		<CommandMethod("4571", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4571()
			SolLayerChange("4571")
		End Sub

		<CommandMethod("4572", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4572()
			SolLayerChange("4572")
		End Sub

		<CommandMethod("4573", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4573()
			SolLayerChange("4573")
		End Sub

		<CommandMethod("4574", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4574()
			SolLayerChange("4574")
		End Sub

		<CommandMethod("4575", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4575()
			' 4575 - 4439 + 1 = 137, so this is the second to last command, directly before the
			' top of the range.
			SolLayerChange("4575")
		End Sub

		''' <summary>
		''' This is the top of the range. The commands run contiguously from 4439 through 4576
		''' inclusive: 4576 - 4439 + 1 = 138 commands, one per number, with no gaps. To extend the
		''' range, add a 4577 block after this one with the attribute, method suffix and argument
		''' all changed together.
		''' </summary>
		<CommandMethod("4576", CommandFlags.UsePickSet)>
		Public Sub SolNumberCommand4576()
			' The argument here must stay "4576" to match the attribute above. A new 4577 block
			' passes "4577" in its own call rather than changing this one.
			SolLayerChange("4576")
		End Sub
	End Class
End Namespace
