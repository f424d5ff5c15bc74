Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Imports Autodesk.AutoCAD.Windows
Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Each command here is a thin entry point. The attribute sets the name the user types at
        ''' the command line, and the body passes that same number, as text, to SolLayerChange. No
        ''' method in this block reads or checks anything itself.
        ''' </summary>
        <CommandMethod("3473", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3473()
            ' This string must equal the command name in the attribute above. SolLayerChange gets
            ' only this text, so a mismatch left after copying a block would make typing 3473
            ' apply some other number's preset.
            SolLayerChange("3473")
        End Sub
        ''' <summary>
        ''' UsePickSet lets the command reach the objects the user selected before typing 3474.
        ''' Without the flag, AutoCAD would not hand that earlier selection to the command, so code
        ''' reading the implied selection would find nothing.
        ''' </summary>
        <CommandMethod("3474", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3474()
            ' The argument is a String literal, not an Integer, so SolLayerChange receives the
            ' four characters "3474" exactly as they appear in the attribute name two lines above.
            SolLayerChange("3474")
        End Sub
        ''' <summary>
        ''' AutoCAD finds this method by reflection over its CommandMethod attribute when the
        ''' assembly loads. Its place in the file therefore has no effect on which command runs or
        ''' on the order in which commands are registered.
        ''' </summary>
        <CommandMethod("3475", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3475()
            ' No Try block surrounds the call, so any exception thrown inside SolLayerChange
            ' leaves through this method unchanged and reaches AutoCAD's own command handling.
            SolLayerChange("3475")
        End Sub
        ''' <summary>
        ''' The method is not Shared, so AutoCAD runs it on an instance of SolCADNumCommand that it
        ''' creates for the active document. Any instance fields that SolLayerChange touches then
        ''' belong to that document's instance.
        ''' </summary>
        <CommandMethod("3476", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3476()
            SolLayerChange("3476")
        End Sub
        ''' <summary>
        ''' Only the text in this attribute is what the user types. Renaming the Sub below would
        ''' leave typing 3477 working, while editing this string alone would change the keystrokes
        ''' needed and leave the argument untouched.
        ''' </summary>
        <CommandMethod("3477", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3477()
            SolLayerChange("3477")
        End Sub
        ''' <summary>
        ''' No flag besides UsePickSet is given, so the command is neither Transparent nor Session.
        ''' It runs as an ordinary modal command in the active document and cannot be started in the
        ''' middle of another command.
        ''' </summary>
        <CommandMethod("3478", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3478()
            SolLayerChange("3478")
        End Sub
        ''' <summary>
        ''' A command method takes no parameters and returns nothing, and AutoCAD passes it no data.
        ''' That is why the number 3479 has to be written into the body as a literal rather than
        ''' read from the call.
        ''' </summary>
        <CommandMethod("3479", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3479()
            SolLayerChange("3479")
        End Sub
        ''' <summary>
        ''' The name 3480 has to be unique among the commands the assembly registers, including
        ''' those in every other part of this partial class. A second attribute carrying the same
        ''' name would clash with this one when AutoCAD loads the commands.
        ''' </summary>
        <CommandMethod("3480", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3480()
            SolLayerChange("3480")
        End Sub
        ''' <summary>
        ''' The Sub name has to be unique across all parts of SolCADNumCommand. Two parameterless
        ''' Subs called SolNumberCommand3481 in different partial files are the same member to the
        ''' compiler, and the build fails.
        ''' </summary>
        <CommandMethod("3481", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3481()
            SolLayerChange("3481")
        End Sub
        ''' <summary>
        ''' Worked example: the user selects two objects, types 3482 and presses Enter. Because of
        ''' UsePickSet, both objects are still selected when SolLayerChange("3482") is called from
        ''' the line below.
        ''' </summary>
        <CommandMethod("3482", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3482()
            ' Nothing here checks whether anything was preselected. The call is made the same way
            ' whether the pickfirst set holds many objects, one object or none.
            SolLayerChange("3482")
        End Sub

        ''' <summary>
        ''' The blank lines between blocks have no meaning. Each command consists only of its
        ''' attribute, its Sub and the single call inside it.
        ''' </summary>
        <CommandMethod("3483", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3483()
            SolLayerChange("3483")
        End Sub
        ''' <summary>
        ''' The attribute uses the overload that takes a global name and flags, and gives no group
        ''' name or localized name. The digits therefore form the whole command identity.
        ''' </summary>
        <CommandMethod("3484", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3484()
            SolLayerChange("3484")
        End Sub
        ''' <summary>
        ''' Adding a flag here, such as Modal or Transparent, changes only this one command. The
        ''' other numbers keep UsePickSet alone unless each attribute is edited.
        ''' </summary>
        <CommandMethod("3485", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3485()
            SolLayerChange("3485")
        End Sub

        ''' <summary>
        ''' Deleting this block removes the command 3486 entirely, because each number has its own
        ''' attribute and no shared table maps numbers to methods.
        ''' </summary>
        <CommandMethod("3486", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3486()
            ' Because the value passes as text and is never parsed here, "3486" and a mistyped
            ' "03486" would reach SolLayerChange as two different strings, even though they share
            ' a numeric value.
            SolLayerChange("3486")
        End Sub


        ''' <summary>
        ''' Command names are matched without regard to case, which has no effect here since every
        ''' name in this block is made only of digits.
        ''' </summary>
        <CommandMethod("3487", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3487()
            SolLayerChange("3487")
        End Sub
        ''' <summary>
        ''' The prefix SolNumberCommand only makes the Sub name a legal identifier, since a Visual
        ''' Basic member name cannot begin with a digit. The prefix never reaches the user or
        ''' SolLayerChange.
        ''' </summary>
        <CommandMethod("3488", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3488()
            SolLayerChange("3488")
        End Sub

        ''' <summary>
        ''' Changing this attribute to another existing number would register two commands under one
        ''' name. Changing the Sub name to match it would also break compilation.
        ''' </summary>
        <CommandMethod("3489", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3489()
            SolLayerChange("3489")
        End Sub



        ''' <summary>
        ''' When a selection is waiting, the UsePickSet flag matters only if the code reached
        ''' through SolLayerChange asks for the implied selection. This method itself reads no
        ''' selection.
        ''' </summary>
        <CommandMethod("3490", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3490()
            SolLayerChange("3490")
        End Sub
        ''' <summary>
        ''' With an empty preselection, typing 3491 still runs the Sub below unchanged, because the
        ''' flag permits the pickfirst set to be used but does not require one.
        ''' </summary>
        <CommandMethod("3491", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3491()
            SolLayerChange("3491")
        End Sub
        ''' <summary>
        ''' Worked example: typing 3492 calls SolNumberCommand3492 on the current document's
        ''' instance, which passes "3492". The neighbouring methods play no part in that run.
        ''' </summary>
        <CommandMethod("3492", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3492()
            SolLayerChange("3492")
        End Sub
        ''' <summary>
        ''' Each attribute line is independent. Copying a block and changing only the attribute
        ''' produces a command whose argument still holds the copied number.
        ''' </summary>
        <CommandMethod("3493", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3493()
            SolLayerChange("3493")
        End Sub
        <CommandMethod("3494", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3494()
            SolLayerChange("3494")
        End Sub
        ''' <summary>
        ''' The flags value is a single enum member rather than a combination. Adding another flag
        ''' means joining it with Or, for example CommandFlags.UsePickSet Or CommandFlags.Redraw.
        ''' </summary>
        <CommandMethod("3495", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3495()
            SolLayerChange("3495")
        End Sub

        ''' <summary>
        ''' Because the Sub is Public, other code in the program can call SolNumberCommand3496
        ''' directly. In that case no command starts, and UsePickSet has no effect on the call.
        ''' </summary>
        <CommandMethod("3496", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3496()
            SolLayerChange("3496")
        End Sub
        <CommandMethod("3497", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3497()
            SolLayerChange("3497")
        End Sub
        ''' <summary>
        ''' Loading the assembly registers every attribute in this class at once. A fault in one
        ''' name shows up at load time rather than when that number is typed.
        ''' </summary>
        <CommandMethod("3498", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3498()
            SolLayerChange("3498")
        End Sub
        <CommandMethod("3499", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3499()
            SolLayerChange("3499")
        End Sub
        ''' <summary>
        ''' The name 3500 is an ordinary string, so nothing sorts or ranges these commands. The
        ''' nearby numbers are separate commands that happen to be consecutive.
        ''' </summary>
        <CommandMethod("3500", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3500()
            SolLayerChange("3500")
        End Sub
        <CommandMethod("3501", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3501()
            SolLayerChange("3501")
        End Sub
        <CommandMethod("3502", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3502()
            SolLayerChange("3502")
        End Sub

        ''' <summary>
        ''' As with every command here, the Sub body is a single call and holds no local state.
        ''' Calling it repeatedly behaves the same each time as far as this method is concerned.
        ''' </summary>
        <CommandMethod("3503", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3503()
            SolLayerChange("3503")
        End Sub

        <CommandMethod("3504", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3504()
            SolLayerChange("3504")
        End Sub

        <CommandMethod("3505", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3505()
            SolLayerChange("3505")
        End Sub

        <CommandMethod("3506", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3506()
            SolLayerChange("3506")
        End Sub

        <CommandMethod("3507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3507()
            SolLayerChange("3507")
        End Sub

        <CommandMethod("3508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3508()
            SolLayerChange("3508")
        End Sub

        <CommandMethod("3509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3509()
            SolLayerChange("3509")
        End Sub

        ''' <summary>
        ''' Worked example: typing 3510 passes "3510", not 3510 as a number, so a comparison inside
        ''' SolLayerChange against the Integer 3510 would depend on Visual Basic's string-to-number
        ''' conversion rules.
        ''' </summary>
        <CommandMethod("3510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3510()
            SolLayerChange("3510")
        End Sub

        <CommandMethod("3511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3511()
            SolLayerChange("3511")
        End Sub

        <CommandMethod("3512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3512()
            SolLayerChange("3512")
        End Sub

        <CommandMethod("3513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3513()
            SolLayerChange("3513")
        End Sub

        <CommandMethod("3514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3514()
            SolLayerChange("3514")
        End Sub

        <CommandMethod("3515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3515()
            SolLayerChange("3515")
        End Sub
        <CommandMethod("3516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3516()
            SolLayerChange("3516")
        End Sub


        ''' <summary>
        ''' A command left running in another document does not block this one from being
        ''' registered. Execution, however, happens only in the document where 3517 was typed.
        ''' </summary>
        <CommandMethod("3517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3517()
            SolLayerChange("3517")
        End Sub

        <CommandMethod("3518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3518()
            SolLayerChange("3518")
        End Sub

        <CommandMethod("3519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3519()
            SolLayerChange("3519")
        End Sub

        <CommandMethod("3520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3520()
            SolLayerChange("3520")
        End Sub

        <CommandMethod("3521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3521()
            SolLayerChange("3521")
        End Sub

        <CommandMethod("3522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3522()
            SolLayerChange("3522")
        End Sub

        <CommandMethod("3523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3523()
            SolLayerChange("3523")
        End Sub
        ''' <summary>
        ''' The attribute has to sit directly on the Sub it names. Moving a blank line between them
        ''' is harmless, but placing another member in between would attach the attribute to that
        ''' member.
        ''' </summary>
        <CommandMethod("3524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3524()
            SolLayerChange("3524")
        End Sub

        <CommandMethod("3525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3525()
            SolLayerChange("3525")
        End Sub

        <CommandMethod("3526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3526()
            SolLayerChange("3526")
        End Sub

        <CommandMethod("3527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3527()
            SolLayerChange("3527")
        End Sub
        <CommandMethod("3528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3528()
            SolLayerChange("3528")
        End Sub

        <CommandMethod("3529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3529()
            SolLayerChange("3529")
        End Sub


        ''' <summary>
        ''' Under UsePickSet, objects selected before the command remain available to it. The
        ''' command cannot see what was selected in a different open drawing.
        ''' </summary>
        <CommandMethod("3530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3530()
            SolLayerChange("3530")
        End Sub
        <CommandMethod("3531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3531()
            SolLayerChange("3531")
        End Sub
        <CommandMethod("3532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3532()
            SolLayerChange("3532")
        End Sub
        <CommandMethod("3533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3533()
            SolLayerChange("3533")
        End Sub

        <CommandMethod("3534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3534()
            SolLayerChange("3534")
        End Sub

        <CommandMethod("3535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3535()
            SolLayerChange("3535")
        End Sub

        <CommandMethod("3536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3536()
            SolLayerChange("3536")
        End Sub
        <CommandMethod("3537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3537()
            SolLayerChange("3537")
        End Sub

        <CommandMethod("3538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3538()
            SolLayerChange("3538")
        End Sub

        <CommandMethod("3539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3539()
            SolLayerChange("3539")
        End Sub

        ''' <summary>
        ''' Worked example: typing 3540 with three objects preselected in drawing A runs this Sub on
        ''' drawing A's instance, and "3540" is the only data passed on.
        ''' </summary>
        <CommandMethod("3540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3540()
            SolLayerChange("3540")
        End Sub

        <CommandMethod("3541", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3541()
            SolLayerChange("3541")
        End Sub

        <CommandMethod("3542", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3542()
            SolLayerChange("3542")
        End Sub

        <CommandMethod("3543", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3543()
            SolLayerChange("3543")
        End Sub

        <CommandMethod("3544", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3544()
            SolLayerChange("3544")
        End Sub

        <CommandMethod("3545", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3545()
            SolLayerChange("3545")
        End Sub

        <CommandMethod("3546", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3546()
            SolLayerChange("3546")
        End Sub

        <CommandMethod("3547", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3547()
            SolLayerChange("3547")
        End Sub

        <CommandMethod("3548", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3548()
            SolLayerChange("3548")
        End Sub

        <CommandMethod("3549", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3549()
            SolLayerChange("3549")
        End Sub

        ''' <summary>
        ''' This Sub is the only method reached from the name 3550. Editing any of its three
        ''' matching numbers without the others breaks the link between what is typed, what is
        ''' compiled and what is passed.
        ''' </summary>
        <CommandMethod("3550", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3550()
            SolLayerChange("3550")
        End Sub

        <CommandMethod("3551", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3551()
            SolLayerChange("3551")
        End Sub



        <CommandMethod("3552", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3552()
            SolLayerChange("3552")
        End Sub

        <CommandMethod("3553", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3553()
            SolLayerChange("3553")
        End Sub
        <CommandMethod("3554", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3554()
            SolLayerChange("3554")
        End Sub
        <CommandMethod("3555", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3555()
            SolLayerChange("3555")
        End Sub
        <CommandMethod("3556", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3556()
            SolLayerChange("3556")
        End Sub

        <CommandMethod("3557", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3557()
            SolLayerChange("3557")
        End Sub
        <CommandMethod("3558", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3558()
            SolLayerChange("3558")
        End Sub
        <CommandMethod("3559", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3559()
            SolLayerChange("3559")
        End Sub
        <CommandMethod("3560", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3560()
            SolLayerChange("3560")
        End Sub

        ''' <summary>
        ''' Any change to how numbered commands behave belongs in SolLayerChange. Editing this one
        ''' body would make 3561 differ from every other number in the block.
        ''' </summary>
        <CommandMethod("3561", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3561()
            SolLayerChange("3561")
        End Sub

        <CommandMethod("3562", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3562()
            SolLayerChange("3562")
        End Sub

        <CommandMethod("3563", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3563()
            SolLayerChange("3563")
        End Sub

        <CommandMethod("3564", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3564()
            SolLayerChange("3564")
        End Sub

        <CommandMethod("3565", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3565()
            SolLayerChange("3565")
        End Sub

        <CommandMethod("3566", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3566()
            SolLayerChange("3566")
        End Sub

        <CommandMethod("3567", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3567()
            SolLayerChange("3567")
        End Sub

        <CommandMethod("3568", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3568()
            SolLayerChange("3568")
        End Sub

        <CommandMethod("3569", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3569()
            SolLayerChange("3569")
        End Sub

        ''' <summary>
        ''' Exceptions do not stop registration of other commands here, because each number is
        ''' reached through its own Sub and shares no code path before SolLayerChange.
        ''' </summary>
        <CommandMethod("3570", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3570()
            SolLayerChange("3570")
        End Sub
        <CommandMethod("3571", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3571()
            SolLayerChange("3571")
        End Sub

        <CommandMethod("3572", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3572()
            SolLayerChange("3572")
        End Sub
        <CommandMethod("3573", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3573()
            SolLayerChange("3573")
        End Sub
        <CommandMethod("3574", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3574()
            SolLayerChange("3574")
        End Sub

        <CommandMethod("3575", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3575()
            SolLayerChange("3575")
        End Sub

        <CommandMethod("3576", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3576()
            SolLayerChange("3576")
        End Sub


        <CommandMethod("3577", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3577()
            SolLayerChange("3577")
        End Sub

        <CommandMethod("3578", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3578()
            SolLayerChange("3578")
        End Sub

        <CommandMethod("3579", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3579()
            SolLayerChange("3579")
        End Sub

        <CommandMethod("3580", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3580()
            SolLayerChange("3580")
        End Sub

        <CommandMethod("3581", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3581()
            SolLayerChange("3581")
        End Sub

        <CommandMethod("3582", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3582()
            SolLayerChange("3582")
        End Sub

        ''' <summary>
        ''' Worked example: typing 3583 and then 3584 in a row creates no link between the two runs
        ''' in this file. Each call passes only its own text.
        ''' </summary>
        <CommandMethod("3583", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3583()
            SolLayerChange("3583")
        End Sub

        <CommandMethod("3584", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3584()
            SolLayerChange("3584")
        End Sub

        <CommandMethod("3585", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3585()
            SolLayerChange("3585")
        End Sub

        <CommandMethod("3586", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3586()
            SolLayerChange("3586")
        End Sub

        <CommandMethod("3587", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3587()
            SolLayerChange("3587")
        End Sub

        <CommandMethod("3588", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3588()
            SolLayerChange("3588")
        End Sub

        <CommandMethod("3589", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3589()
            SolLayerChange("3589")
        End Sub

        <CommandMethod("3590", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3590()
            SolLayerChange("3590")
        End Sub

        <CommandMethod("3591", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3591()
            SolLayerChange("3591")
        End Sub

        <CommandMethod("3592", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3592()
            SolLayerChange("3592")
        End Sub

        <CommandMethod("3593", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3593()
            SolLayerChange("3593")
        End Sub

        <CommandMethod("3594", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3594()
            SolLayerChange("3594")
        End Sub

        ''' <summary>
        ''' The argument string stays the same from one run to the next, because it is a
        ''' compile-time literal. Nothing typed after the command name can change the text that
        ''' reaches SolLayerChange.
        ''' </summary>
        <CommandMethod("3595", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3595()
            SolLayerChange("3595")
        End Sub

        <CommandMethod("3596", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3596()
            SolLayerChange("3596")
        End Sub

        <CommandMethod("3597", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3597()
            SolLayerChange("3597")
        End Sub

        <CommandMethod("3598", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3598()
            SolLayerChange("3598")
        End Sub
        <CommandMethod("3599", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3599()
            SolLayerChange("3599")
        End Sub

        <CommandMethod("3600", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3600()
            SolLayerChange("3600")
        End Sub

        <CommandMethod("3601", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3601()
            SolLayerChange("3601")
        End Sub
        <CommandMethod("3602", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3602()
            SolLayerChange("3602")
        End Sub

        <CommandMethod("3603", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3603()
            SolLayerChange("3603")
        End Sub

        <CommandMethod("3604", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3604()
            SolLayerChange("3604")
        End Sub

        ''' <summary>
        ''' Keeping the attribute name and the literal identical is the only rule this block
        ''' enforces by convention. Nothing checks it at compile time or at load time.
        ''' </summary>
        <CommandMethod("3605", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3605()
            SolLayerChange("3605")
        End Sub


        <CommandMethod("3606", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3606()
            SolLayerChange("3606")
        End Sub


        <CommandMethod("3607", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3607()
            SolLayerChange("3607")
        End Sub

        <CommandMethod("3608", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3608()
            SolLayerChange("3608")
        End Sub


        ''' <summary>
        ''' Worked example: typing 3609 calls SolLayerChange with "3609". Typing 3611 finds no
        ''' command in this file, because the numbers here end at 3610.
        ''' </summary>
        <CommandMethod("3609", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3609()
            SolLayerChange("3609")
        End Sub

        ''' <summary>
        ''' This is the last and highest number in the block. A new command added after it needs its
        ''' own attribute name, method name and argument, and all three must carry the same new
        ''' number.
        ''' </summary>
        <CommandMethod("3610", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3610()
            ' As the highest number, this call is where the 3473 to 3610 run of literals ends. The
            ' text "3610" reaches SolLayerChange the same way as every earlier number.
            SolLayerChange("3610")
        End Sub

    End Class
End Namespace
