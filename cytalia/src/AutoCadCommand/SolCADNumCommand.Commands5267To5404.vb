Imports System.Runtime.InteropServices.ComTypes
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

#Region "SolNumberCommand"
#Region "SolNumberCommand5267～"
    ''' <summary>
    ''' Each command in this region is registered under its bare number, so typing 5267 at the
    ''' command line runs this method. CommandFlags.UsePickSet lets the command use objects the user
    ''' selected before typing the number. Without the flag, that pickfirst selection would not
    ''' reach SolLayerChange, and the user would have to select the objects again.
    ''' </summary>
    <CommandMethod("5267", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5267()
        ' The string passed here must match the command name in the attribute above, digit for
        ' digit, with no padding or spaces. SolLayerChange receives the number as text, not as an
        ' Integer. If the two strings differ, typing 5267 would apply the layer change that
        ' belongs to another number.
        SolLayerChange("5267")
    End Sub

    ''' <summary>
    ''' The numbers run consecutively with no gaps. Each block differs only in the number, which
    ''' appears three times: in the attribute, in the method name and in the argument. A block
    ''' copied from a neighbour must have all three occurrences edited.
    ''' </summary>
    <CommandMethod("5268", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5268()
        ' Same rule as the first command: this argument must equal the command name 5268,
        ' including its exact digits.
        SolLayerChange("5268")
    End Sub

    ''' <summary>
    ''' Only the attribute string becomes the command name, and AutoCAD does not read the method
    ''' name. Renaming SolNumberCommand5269 alone leaves the command 5269 unchanged. Editing only
    ''' the attribute changes what the user must type, while the argument below stays 5269.
    ''' </summary>
    <CommandMethod("5269", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5269()
        ' As Strings, "5269", " 5269" and "05269" are three different values, even though all
        ' three parse to the same Integer. Only these exact four characters keep the argument
        ' equal to the command name.
        SolLayerChange("5269")
    End Sub

    ''' <summary>
    ''' This CommandMethod overload supplies only a global name and flags, with no group name and no
    ''' localized name. The digits in quotes are therefore the whole name the command is registered
    ''' under.
    ''' </summary>
    <CommandMethod("5270", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5270()
        ' 5270 is the fourth command of the run, since 5270 - 5267 + 1 = 4. The same subtraction
        ' gives any method's position when checking the sequence for a gap or a repeated number.
        SolLayerChange("5270")
    End Sub

    ''' <summary>
    ''' CommandFlags.Modal has the value zero, so naming only UsePickSet still makes the command
    ''' modal. It starts only when no other command is active and cannot be entered transparently
    ''' while another command is running.
    ''' </summary>
    <CommandMethod("5271", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5271()
        ' A String literal is passed straight through, so nothing converts the command name
        ' between the attribute and SolLayerChange. Nothing here turns the text into an Integer or
        ' checks that it lies between 5267 and 5404.
        SolLayerChange("5271")
    End Sub

    ''' <summary>
    ''' Redraw is not among the flags. Once the called code retrieves the pickfirst set, AutoCAD
    ''' clears it instead of leaving it and its grips in place.
    ''' </summary>
    <CommandMethod("5272", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5272()
        ' Every method makes exactly one call and does no other work. Any difference in what 5267
        ' and 5404 do is therefore decided by SolLayerChange from the text it receives.
        SolLayerChange("5272")
    End Sub

    ''' <summary>
    ''' These are instance Subs rather than Shared. AutoCAD creates a SolCADNumCommand instance for
    ''' each document the first time one of its commands runs there, so instance fields touched
    ''' during the call are separate for each open drawing.
    ''' </summary>
    <CommandMethod("5273", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5273()
        ' No Try block surrounds the call. How errors are handled rests entirely inside
        ' SolLayerChange, and this wrapper neither catches nor reports anything.
        SolLayerChange("5273")
    End Sub

    ''' <summary>
    ''' The run crosses a tens boundary between 5269 and 5270 with no change in form. Every name
    ''' from 5267 to 5404 has four digits, so no number needs padding or a fifth character.
    ''' </summary>
    <CommandMethod("5274", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5274()
        SolLayerChange("5274")
    End Sub

    ''' <summary>
    ''' Methods registered with CommandMethod must be Public and take no parameters, which is why
    ''' the number is written into the call as a fixed literal instead of arriving as an argument.
    ''' 5275 is the ninth entry, since 5275 - 5267 + 1 = 9.
    ''' </summary>
    <CommandMethod("5275", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5275()
        SolLayerChange("5275")
    End Sub

    ''' <summary>
    ''' At the command prompt the user runs this by typing 5276 and pressing Enter or Space. The
    ''' name is all digits, so letter case can never make two of these names match.
    ''' </summary>
    <CommandMethod("5276", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5276()
        SolLayerChange("5276")
    End Sub

    <CommandMethod("5277", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5277()
        SolLayerChange("5277")
    End Sub

    <CommandMethod("5278", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5278()
        SolLayerChange("5278")
    End Sub

    <CommandMethod("5279", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5279()
        SolLayerChange("5279")
    End Sub

    ''' <summary>
    ''' 5280 is the fourteenth command, since 5280 - 5267 + 1 = 14. From 5270 on, each tens block
    ''' holds exactly ten consecutive commands, ending at 5279, 5289 and so on.
    ''' </summary>
    <CommandMethod("5280", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5280()
        SolLayerChange("5280")
    End Sub

    <CommandMethod("5281", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5281()
        SolLayerChange("5281")
    End Sub

    <CommandMethod("5282", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5282()
        SolLayerChange("5282")
    End Sub

    <CommandMethod("5283", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5283()
        ' The argument is a compile-time constant, so the link from command to text is fixed when
        ' the assembly is built. Changing it means rebuilding, and because a loaded .NET assembly
        ' stays in the AutoCAD process, the new build takes effect only in a fresh session.
        SolLayerChange("5283")
    End Sub

    <CommandMethod("5284", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5284()
        SolLayerChange("5284")
    End Sub

    <CommandMethod("5285", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5285()
        SolLayerChange("5285")
    End Sub

    <CommandMethod("5286", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5286()
        SolLayerChange("5286")
    End Sub

    <CommandMethod("5287", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5287()
        SolLayerChange("5287")
    End Sub

    <CommandMethod("5288", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5288()
        SolLayerChange("5288")
    End Sub

    <CommandMethod("5289", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5289()
        ' 5289 is the twenty-third command, since 5289 - 5267 + 1 = 23. It closes the 5280 block
        ' of ten.
        SolLayerChange("5289")
    End Sub

    ''' <summary>
    ''' Any other method in the same assembly that carries CommandMethod("5290") would claim the
    ''' same command name. Before adding or renumbering a command, search the whole assembly for the
    ''' quoted digits.
    ''' </summary>
    <CommandMethod("5290", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5290()
        SolLayerChange("5290")
    End Sub

    <CommandMethod("5291", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5291()
        SolLayerChange("5291")
    End Sub

    <CommandMethod("5292", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5292()
        SolLayerChange("5292")
    End Sub

    <CommandMethod("5293", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5293()
        SolLayerChange("5293")
    End Sub

    <CommandMethod("5294", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5294()
        SolLayerChange("5294")
    End Sub

    ''' <summary>
    ''' Because the command is modal and runs in document context, AutoCAD locks the active document
    ''' for it. The called code can change the drawing without taking a document lock of its own.
    ''' </summary>
    <CommandMethod("5295", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5295()
        SolLayerChange("5295")
    End Sub

    <CommandMethod("5296", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5296()
        SolLayerChange("5296")
    End Sub

    <CommandMethod("5297", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5297()
        SolLayerChange("5297")
    End Sub

    <CommandMethod("5298", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5298()
        SolLayerChange("5298")
    End Sub

    <CommandMethod("5299", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5299()
        ' 5299 is the thirty-third command, since 5299 - 5267 + 1 = 33, and it ends the first
        ' partial hundred of the run.
        SolLayerChange("5299")
    End Sub

    ''' <summary>
    ''' Crossing from 5299 to 5300 changes nothing in the pattern. The command name stays a
    ''' four-digit string registered with the same pickfirst flag as the others.
    ''' </summary>
    <CommandMethod("5300", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5300()
        ' The text "5300" keeps its trailing zeros as written. It must match the attribute
        ' exactly, since it is passed as a string rather than parsed from the method name.
        SolLayerChange("5300")
    End Sub

    ''' <summary>
    ''' 5301 is the thirty-fifth command, since 5301 - 5267 + 1 = 35. It is the first command past
    ''' the hundred boundary that has a non-zero final digit.
    ''' </summary>
    <CommandMethod("5301", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5301()
        ' Nothing is prompted for here. Any further input the user must give, beyond the objects
        ' already selected, is requested from inside SolLayerChange.
        SolLayerChange("5301")
    End Sub

    <CommandMethod("5302", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5302()
        SolLayerChange("5302")
    End Sub

    <CommandMethod("5303", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5303()
        SolLayerChange("5303")
    End Sub

    <CommandMethod("5304", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5304()
        SolLayerChange("5304")
    End Sub

    <CommandMethod("5305", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5305()
        SolLayerChange("5305")
    End Sub

    <CommandMethod("5306", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5306()
        SolLayerChange("5306")
    End Sub

    <CommandMethod("5307", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5307()
        SolLayerChange("5307")
    End Sub

    <CommandMethod("5308", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5308()
        SolLayerChange("5308")
    End Sub

    <CommandMethod("5309", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5309()
        SolLayerChange("5309")
    End Sub

    ''' <summary>
    ''' CommandFlags.Session is absent, so the command runs in the context of the active document
    ''' rather than the application. It acts on the drawing in which the number was typed.
    ''' </summary>
    <CommandMethod("5310", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5310()
        SolLayerChange("5310")
    End Sub

    <CommandMethod("5311", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5311()
        SolLayerChange("5311")
    End Sub

    <CommandMethod("5312", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5312()
        SolLayerChange("5312")
    End Sub

    <CommandMethod("5313", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5313()
        SolLayerChange("5313")
    End Sub

    <CommandMethod("5314", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5314()
        SolLayerChange("5314")
    End Sub

    <CommandMethod("5315", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5315()
        SolLayerChange("5315")
    End Sub

    <CommandMethod("5316", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5316()
        SolLayerChange("5316")
    End Sub

    <CommandMethod("5317", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5317()
        SolLayerChange("5317")
    End Sub

    <CommandMethod("5318", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5318()
        SolLayerChange("5318")
    End Sub

    <CommandMethod("5319", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5319()
        SolLayerChange("5319")
    End Sub

    ''' <summary>
    ''' The attribute argument must be a constant, so a command name cannot be computed from the
    ''' method name or generated in a loop. Each number needs its own attribute written out, and
    ''' that is why every method is spelled out separately.
    ''' </summary>
    <CommandMethod("5320", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5320()
        SolLayerChange("5320")
    End Sub

    <CommandMethod("5321", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5321()
        SolLayerChange("5321")
    End Sub

    <CommandMethod("5322", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5322()
        SolLayerChange("5322")
    End Sub

    <CommandMethod("5323", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5323()
        SolLayerChange("5323")
    End Sub

    <CommandMethod("5324", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5324()
        SolLayerChange("5324")
    End Sub

    <CommandMethod("5325", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5325()
        SolLayerChange("5325")
    End Sub

    <CommandMethod("5326", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5326()
        SolLayerChange("5326")
    End Sub

    <CommandMethod("5327", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5327()
        SolLayerChange("5327")
    End Sub

    <CommandMethod("5328", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5328()
        SolLayerChange("5328")
    End Sub

    <CommandMethod("5329", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5329()
        SolLayerChange("5329")
    End Sub

    ''' <summary>
    ''' 5330 is the sixty-fourth command, since 5330 - 5267 + 1 = 64. Counting blocks gives a quick
    ''' check: 3 commands from 5267 to 5269, 130 from 5270 to 5399 and 5 from 5400 to 5404 make 138.
    ''' </summary>
    <CommandMethod("5330", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5330()
        SolLayerChange("5330")
    End Sub

    <CommandMethod("5331", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5331()
        SolLayerChange("5331")
    End Sub

    <CommandMethod("5332", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5332()
        SolLayerChange("5332")
    End Sub

    <CommandMethod("5333", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5333()
        SolLayerChange("5333")
    End Sub

    <CommandMethod("5334", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5334()
        SolLayerChange("5334")
    End Sub

    ''' <summary>
    ''' The run splits evenly in two. 5335 - 5267 + 1 = 69 ends the first half of 138, and 5336
    ''' begins the second.
    ''' </summary>
    <CommandMethod("5335", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5335()
        SolLayerChange("5335")
    End Sub

    <CommandMethod("5336", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5336()
        SolLayerChange("5336")
    End Sub

    <CommandMethod("5337", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5337()
        SolLayerChange("5337")
    End Sub

    <CommandMethod("5338", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5338()
        SolLayerChange("5338")
    End Sub

    <CommandMethod("5339", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5339()
        SolLayerChange("5339")
    End Sub

    ''' <summary>
    ''' 5340 is the seventy-fourth command, since 5340 - 5267 + 1 = 74. A gap anywhere before it
    ''' would make this subtraction disagree with the count of methods above.
    ''' </summary>
    <CommandMethod("5340", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5340()
        SolLayerChange("5340")
    End Sub

    <CommandMethod("5341", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5341()
        SolLayerChange("5341")
    End Sub

    <CommandMethod("5342", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5342()
        SolLayerChange("5342")
    End Sub

    <CommandMethod("5343", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5343()
        SolLayerChange("5343")
    End Sub

    <CommandMethod("5344", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5344()
        SolLayerChange("5344")
    End Sub

    <CommandMethod("5345", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5345()
        SolLayerChange("5345")
    End Sub

    <CommandMethod("5346", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5346()
        SolLayerChange("5346")
    End Sub

    <CommandMethod("5347", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5347()
        SolLayerChange("5347")
    End Sub

    <CommandMethod("5348", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5348()
        SolLayerChange("5348")
    End Sub

    <CommandMethod("5349", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5349()
        SolLayerChange("5349")
    End Sub

    ''' <summary>
    ''' 5350 is the eighty-fourth command, since 5350 - 5267 + 1 = 84. From here the positions rise
    ''' by exactly ten for each following tens block.
    ''' </summary>
    <CommandMethod("5350", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5350()
        SolLayerChange("5350")
    End Sub

    <CommandMethod("5351", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5351()
        SolLayerChange("5351")
    End Sub

    <CommandMethod("5352", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5352()
        SolLayerChange("5352")
    End Sub

    <CommandMethod("5353", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5353()
        SolLayerChange("5353")
    End Sub

    <CommandMethod("5354", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5354()
        SolLayerChange("5354")
    End Sub

    <CommandMethod("5355", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5355()
        SolLayerChange("5355")
    End Sub

    <CommandMethod("5356", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5356()
        SolLayerChange("5356")
    End Sub

    <CommandMethod("5357", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5357()
        SolLayerChange("5357")
    End Sub

    <CommandMethod("5358", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5358()
        SolLayerChange("5358")
    End Sub

    <CommandMethod("5359", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5359()
        SolLayerChange("5359")
    End Sub

    ''' <summary>
    ''' 5360 is the ninety-fourth command, since 5360 - 5267 + 1 = 94, ten after 5350.
    ''' </summary>
    <CommandMethod("5360", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5360()
        SolLayerChange("5360")
    End Sub

    <CommandMethod("5361", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5361()
        SolLayerChange("5361")
    End Sub

    <CommandMethod("5362", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5362()
        SolLayerChange("5362")
    End Sub

    <CommandMethod("5363", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5363()
        SolLayerChange("5363")
    End Sub

    <CommandMethod("5364", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5364()
        SolLayerChange("5364")
    End Sub

    <CommandMethod("5365", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5365()
        SolLayerChange("5365")
    End Sub

    <CommandMethod("5366", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5366()
        SolLayerChange("5366")
    End Sub

    <CommandMethod("5367", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5367()
        SolLayerChange("5367")
    End Sub

    <CommandMethod("5368", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5368()
        SolLayerChange("5368")
    End Sub

    <CommandMethod("5369", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5369()
        SolLayerChange("5369")
    End Sub

    ''' <summary>
    ''' 5370 is the hundred-and-fourth command, since 5370 - 5267 + 1 = 104. The count passes one
    ''' hundred here, although the numbers themselves crossed a hundred at 5300.
    ''' </summary>
    <CommandMethod("5370", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5370()
        SolLayerChange("5370")
    End Sub

    <CommandMethod("5371", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5371()
        SolLayerChange("5371")
    End Sub

    <CommandMethod("5372", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5372()
        SolLayerChange("5372")
    End Sub

    <CommandMethod("5373", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5373()
        SolLayerChange("5373")
    End Sub

    <CommandMethod("5374", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5374()
        SolLayerChange("5374")
    End Sub

    <CommandMethod("5375", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5375()
        SolLayerChange("5375")
    End Sub

    <CommandMethod("5376", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5376()
        SolLayerChange("5376")
    End Sub

    <CommandMethod("5377", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5377()
        SolLayerChange("5377")
    End Sub

    <CommandMethod("5378", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5378()
        SolLayerChange("5378")
    End Sub

    <CommandMethod("5379", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5379()
        SolLayerChange("5379")
    End Sub

    ''' <summary>
    ''' 5380 is the hundred-and-fourteenth command, since 5380 - 5267 + 1 = 114.
    ''' </summary>
    <CommandMethod("5380", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5380()
        SolLayerChange("5380")
    End Sub

    <CommandMethod("5381", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5381()
        SolLayerChange("5381")
    End Sub

    <CommandMethod("5382", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5382()
        SolLayerChange("5382")
    End Sub

    <CommandMethod("5383", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5383()
        SolLayerChange("5383")
    End Sub

    <CommandMethod("5384", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5384()
        SolLayerChange("5384")
    End Sub

    <CommandMethod("5385", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5385()
        SolLayerChange("5385")
    End Sub

    <CommandMethod("5386", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5386()
        SolLayerChange("5386")
    End Sub

    <CommandMethod("5387", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5387()
        SolLayerChange("5387")
    End Sub

    <CommandMethod("5388", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5388()
        SolLayerChange("5388")
    End Sub

    <CommandMethod("5389", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5389()
        SolLayerChange("5389")
    End Sub

    ''' <summary>
    ''' 5390 is the hundred-and-twenty-fourth command, since 5390 - 5267 + 1 = 124. It opens the
    ''' last full tens block of the run.
    ''' </summary>
    <CommandMethod("5390", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5390()
        SolLayerChange("5390")
    End Sub

    <CommandMethod("5391", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5391()
        SolLayerChange("5391")
    End Sub

    <CommandMethod("5392", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5392()
        SolLayerChange("5392")
    End Sub

    <CommandMethod("5393", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5393()
        SolLayerChange("5393")
    End Sub

    <CommandMethod("5394", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5394()
        SolLayerChange("5394")
    End Sub

    <CommandMethod("5395", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5395()
        SolLayerChange("5395")
    End Sub

    <CommandMethod("5396", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5396()
        SolLayerChange("5396")
    End Sub

    <CommandMethod("5397", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5397()
        SolLayerChange("5397")
    End Sub

    <CommandMethod("5398", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5398()
        SolLayerChange("5398")
    End Sub

    <CommandMethod("5399", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5399()
        SolLayerChange("5399")
    End Sub

    ''' <summary>
    ''' 5400 crosses the next hundred boundary as command 134, since 5400 - 5267 + 1 = 134. That
    ''' leaves four more commands, 5401 to 5404, before the run ends.
    ''' </summary>
    <CommandMethod("5400", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5400()
        ' The trailing zeros are part of the literal. "54" or "540" would be different strings,
        ' and would no longer match the command name 5400.
        SolLayerChange("5400")
    End Sub

    <CommandMethod("5401", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5401()
        SolLayerChange("5401")
    End Sub

    <CommandMethod("5402", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5402()
        SolLayerChange("5402")
    End Sub

    ''' <summary>
    ''' 5403 is the hundred-and-thirty-seventh command, since 5403 - 5267 + 1 = 137. It is the
    ''' second-to-last before 5404.
    ''' </summary>
    <CommandMethod("5403", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5403()
        ' As in every block here, the call uses the command's own digits and no shared constant.
        ' Checking this line against the attribute two lines above is the whole of the consistency
        ' check for 5403.
        SolLayerChange("5403")
    End Sub

    ''' <summary>
    ''' This is the last command in the run. 5404 - 5267 + 1 gives 138 commands, each with its own
    ''' attribute, method name and argument. A new number needs all three changed together. The
    ''' method name must also stay unique across every part of this partial class, or the class will
    ''' not compile.
    ''' </summary>
    <CommandMethod("5404", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5404()
        ' As with every command above, this argument must be the same text as the command name
        ' 5404. Otherwise the command would act as a different number.
        SolLayerChange("5404")
    End Sub

#End Region
#End Region
End Class
End Namespace
