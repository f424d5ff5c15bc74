Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.AutoCadUtil


Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Each wrapper below registers one command whose name is a bare number, so typing that
        ''' number at the command line runs it. The range is 3749 through 3886, 138 commands with no
        ''' gaps or repeats. In every wrapper the attribute name, the method suffix and the string
        ''' passed to SolLayerChange are the same number. The handler only sees the string, so if
        ''' they drift apart, typing one number would act on another number's layer. Command names
        ''' have to stay unique within the plug-in, so a copied block must get a new number
        ''' everywhere in it. UsePickSet keeps the objects the user selected before typing the
        ''' number available to the command instead of clearing them. That is what lets a
        ''' select-then-type workflow act on the current selection. Dropping the flag from one
        ''' wrapper would make that number behave differently from the rest.
        ''' </summary>
        <CommandMethod("3749", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3749()
            ' The number goes over as a string literal, not an Integer, so SolLayerChange receives
            ' it exactly as written here. For example, "3749" and "03749" would be different
            ' arguments even though they parse to the same value. This method catches nothing, so
            ' an exception from SolLayerChange passes straight up to AutoCAD as the command's
            ' failure.
            Call SolLayerChange("3749")
        End Sub

        ''' <summary>
        ''' Because this Sub is not Shared, AutoCAD creates an instance of SolCADNumCommand for a
        ''' document the first time one of its instance commands runs there. Any instance fields
        ''' that SolLayerChange uses are therefore kept per drawing rather than shared across open
        ''' drawings.
        ''' </summary>
        <CommandMethod("3750", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3750()
            ' 3750 is the second number in the range, since 3750 - 3749 + 1 = 2. The same
            ' subtraction gives any block's position, which helps when checking for gaps after an
            ' edit.
            Call SolLayerChange("3750")
        End Sub

        ''' <summary>
        ''' The flags name neither Modal nor Transparent. CommandFlags.Modal is the zero value of
        ''' the enum, so leaving both out makes this a modal command: it starts only at an idle
        ''' command prompt, not in the middle of another command's prompts.
        ''' </summary>
        <CommandMethod("3751", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3751()
            ' Call is optional in Visual Basic and adds nothing at run time. If SolLayerChange is
            ' a Function, this form discards whatever it returns, so the command reports back to
            ' AutoCAD only through the handler's own side effects or exceptions.
            Call SolLayerChange("3751")
        End Sub

        ''' <summary>
        ''' AutoCAD finds these commands through their attributes when the assembly loads, not by
        ''' their place in the file. The blocks could be reordered without changing which number
        ''' reaches which call; keeping numeric order only makes gaps and repeats easy to see.
        ''' </summary>
        <CommandMethod("3752", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3752()
            ' AutoCAD matches what the user types against the attribute string only, and the
            ' method name is never typed. A suffix that disagrees with the attribute changes no
            ' behavior by itself, while a disagreeing argument string does.
            Call SolLayerChange("3752")
        End Sub

        ''' <summary>
        ''' The compiler rejects two Subs with the same name anywhere in SolCADNumCommand, but it
        ''' never compares the strings inside CommandMethod. A copied block with a new method name
        ''' and an old attribute string still builds.
        ''' </summary>
        <CommandMethod("3753", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3753()
            ' All 138 wrappers end in this same handler, so changing SolLayerChange changes every
            ' number at once, while editing this line changes only what 3753 does.
            Call SolLayerChange("3753")
        End Sub

        ''' <summary>
        ''' Without CommandFlags.Session the command runs in the active document's context, and
        ''' AutoCAD locks that document for the command's duration. SolLayerChange can therefore
        ''' edit the drawing's database without taking a document lock of its own.
        ''' </summary>
        <CommandMethod("3754", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3754()
            ' Command methods take no parameters, so this literal is the only way the number
            ' reaches the handler; nothing here reads what the user actually typed.
            Call SolLayerChange("3754")
        End Sub

        <CommandMethod("3755", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3755()
            Call SolLayerChange("3755")
        End Sub

        ''' <summary>
        ''' Without CommandFlags.NoUndoMarker, AutoCAD brackets each run with undo markers, so a
        ''' single U after typing 3756 reverses everything that one run of SolLayerChange changed in
        ''' the drawing.
        ''' </summary>
        <CommandMethod("3756", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3756()
            Call SolLayerChange("3756")
        End Sub

        <CommandMethod("3757", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3757()
            Call SolLayerChange("3757")
        End Sub

        <CommandMethod("3758", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3758()
            Call SolLayerChange("3758")
        End Sub

        <CommandMethod("3759", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3759()
            ' 3759 is the last number before a two-digit rollover: adding one gives "3760". A copy
            ' that bumps only the final digit of "3759" produces "3750", which is already the
            ' second command.
            Call SolLayerChange("3759")
        End Sub

        ''' <summary>
        ''' Further flags would be combined with Or, for example CommandFlags.UsePickSet Or
        ''' CommandFlags.Redraw. To keep every number acting alike, a flag added here has to be
        ''' added to all 138 attributes.
        ''' </summary>
        <CommandMethod("3760", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3760()
            Call SolLayerChange("3760")
        End Sub

        <CommandMethod("3761", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3761()
            Call SolLayerChange("3761")
        End Sub

        <CommandMethod("3762", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3762()
            Call SolLayerChange("3762")
        End Sub

        <CommandMethod("3763", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3763()
            Call SolLayerChange("3763")
        End Sub

        <CommandMethod("3764", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3764()
            Call SolLayerChange("3764")
        End Sub

        ''' <summary>
        ''' The command runs on AutoCAD's main thread, and the wrapper returns only after
        ''' SolLayerChange does. The command is not finished, and the prompt does not come back,
        ''' until the handler's work is complete.
        ''' </summary>
        <CommandMethod("3765", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3765()
            Call SolLayerChange("3765")
        End Sub

        <CommandMethod("3766", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3766()
            Call SolLayerChange("3766")
        End Sub

        <CommandMethod("3767", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3767()
            ' Every argument in this range has exactly four digits and no leading zero, so
            ' ordering the strings as text and as numbers agrees: "3767" falls between "3766" and
            ' "3768" either way.
            Call SolLayerChange("3767")
        End Sub

        <CommandMethod("3768", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3768()
            Call SolLayerChange("3768")
        End Sub

        <CommandMethod("3769", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3769()
            Call SolLayerChange("3769")
        End Sub

        <CommandMethod("3770", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3770()
            Call SolLayerChange("3770")
        End Sub

        <CommandMethod("3771", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3771()
            Call SolLayerChange("3771")
        End Sub

        <CommandMethod("3772", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3772()
            Call SolLayerChange("3772")
        End Sub

        ''' <summary>
        ''' UsePickSet does not itself prompt for anything. If nothing is selected when 3773 is
        ''' typed, there is simply no pickfirst selection to pass on, and what happens then is
        ''' decided inside SolLayerChange.
        ''' </summary>
        <CommandMethod("3773", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3773()
            Call SolLayerChange("3773")
        End Sub

        <CommandMethod("3774", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3774()
            Call SolLayerChange("3774")
        End Sub

        <CommandMethod("3775", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3775()
            Call SolLayerChange("3775")
        End Sub

        <CommandMethod("3776", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3776()
            Call SolLayerChange("3776")
        End Sub

        <CommandMethod("3777", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3777()
            Call SolLayerChange("3777")
        End Sub

        <CommandMethod("3778", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3778()
            Call SolLayerChange("3778")
        End Sub

        <CommandMethod("3779", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3779()
            Call SolLayerChange("3779")
        End Sub

        <CommandMethod("3780", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3780()
            Call SolLayerChange("3780")
        End Sub

        <CommandMethod("3781", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3781()
            Call SolLayerChange("3781")
        End Sub

        <CommandMethod("3782", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3782()
            Call SolLayerChange("3782")
        End Sub

        ''' <summary>
        ''' Because 3783 is an ordinary registered command name, a script or menu macro that sends
        ''' 3783 followed by Enter reaches this same wrapper as a user typing it.
        ''' </summary>
        <CommandMethod("3783", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3783()
            Call SolLayerChange("3783")
        End Sub

        <CommandMethod("3784", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3784()
            Call SolLayerChange("3784")
        End Sub

        <CommandMethod("3785", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3785()
            Call SolLayerChange("3785")
        End Sub

        <CommandMethod("3786", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3786()
            Call SolLayerChange("3786")
        End Sub

        <CommandMethod("3787", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3787()
            Call SolLayerChange("3787")
        End Sub

        <CommandMethod("3788", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3788()
            Call SolLayerChange("3788")
        End Sub

        <CommandMethod("3789", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3789()
            Call SolLayerChange("3789")
        End Sub

        <CommandMethod("3790", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3790()
            Call SolLayerChange("3790")
        End Sub

        <CommandMethod("3791", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3791()
            Call SolLayerChange("3791")
        End Sub

        <CommandMethod("3792", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3792()
            Call SolLayerChange("3792")
        End Sub

        <CommandMethod("3793", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3793()
            Call SolLayerChange("3793")
        End Sub

        <CommandMethod("3794", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3794()
            Call SolLayerChange("3794")
        End Sub

        <CommandMethod("3795", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3795()
            Call SolLayerChange("3795")
        End Sub

        <CommandMethod("3796", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3796()
            Call SolLayerChange("3796")
        End Sub

        <CommandMethod("3797", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3797()
            Call SolLayerChange("3797")
        End Sub

        <CommandMethod("3798", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3798()
            Call SolLayerChange("3798")
        End Sub

        <CommandMethod("3799", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3799()
            Call SolLayerChange("3799")
        End Sub

        ''' <summary>
        ''' Going from 3799 to 3800 changes three digits. Editing only the last digit of a copied
        ''' "3799" block gives "3790", which is already registered above, so every digit of each
        ''' copy needs checking.
        ''' </summary>
        <CommandMethod("3800", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3800()
            ' 3800 - 3749 + 1 = 52, so this is the 52nd command, and 86 follow it up to 3886.
            Call SolLayerChange("3800")
        End Sub

        <CommandMethod("3801", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3801()
            Call SolLayerChange("3801")
        End Sub

        <CommandMethod("3802", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3802()
            Call SolLayerChange("3802")
        End Sub

        <CommandMethod("3803", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3803()
            Call SolLayerChange("3803")
        End Sub

        <CommandMethod("3804", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3804()
            ' "3804" and "3840" hold the same four digits in a different order. A transposed
            ' argument here would quietly send one number's layer change to the other, since the
            ' handler sees only the text.
            Call SolLayerChange("3804")
        End Sub

        <CommandMethod("3805", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3805()
            Call SolLayerChange("3805")
        End Sub

        <CommandMethod("3806", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3806()
            Call SolLayerChange("3806")
        End Sub

        <CommandMethod("3807", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3807()
            Call SolLayerChange("3807")
        End Sub

        <CommandMethod("3808", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3808()
            Call SolLayerChange("3808")
        End Sub

        <CommandMethod("3809", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3809()
            Call SolLayerChange("3809")
        End Sub

        ''' <summary>
        ''' From 3809 to 3810, two digits change. Bumping only the last digit of "3809" gives
        ''' "3800", a number already in use, and the compiler would not flag it if the method name
        ''' were changed.
        ''' </summary>
        <CommandMethod("3810", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3810()
            Call SolLayerChange("3810")
        End Sub

        <CommandMethod("3811", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3811()
            Call SolLayerChange("3811")
        End Sub

        <CommandMethod("3812", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3812()
            Call SolLayerChange("3812")
        End Sub

        <CommandMethod("3813", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3813()
            Call SolLayerChange("3813")
        End Sub

        <CommandMethod("3814", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3814()
            Call SolLayerChange("3814")
        End Sub

        <CommandMethod("3815", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3815()
            Call SolLayerChange("3815")
        End Sub

        <CommandMethod("3816", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3816()
            Call SolLayerChange("3816")
        End Sub

        ''' <summary>
        ''' 3817 - 3749 + 1 = 69, exactly half of 138, so this block closes the first half of the
        ''' range and 3818 opens the second.
        ''' </summary>
        <CommandMethod("3817", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3817()
            Call SolLayerChange("3817")
        End Sub

        <CommandMethod("3818", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3818()
            Call SolLayerChange("3818")
        End Sub

        <CommandMethod("3819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3819()
            Call SolLayerChange("3819")
        End Sub

        <CommandMethod("3820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3820()
            Call SolLayerChange("3820")
        End Sub

        <CommandMethod("3821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3821()
            Call SolLayerChange("3821")
        End Sub

        <CommandMethod("3822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3822()
            Call SolLayerChange("3822")
        End Sub

        ''' <summary>
        ''' Two different numbers typed in the same drawing share one SolCADNumCommand instance.
        ''' Anything SolLayerChange stores in instance fields while handling 3823 is still there
        ''' when a later number runs in that drawing.
        ''' </summary>
        <CommandMethod("3823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3823()
            Call SolLayerChange("3823")
        End Sub

        <CommandMethod("3824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3824()
            Call SolLayerChange("3824")
        End Sub

        <CommandMethod("3825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3825()
            Call SolLayerChange("3825")
        End Sub

        <CommandMethod("3826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3826()
            ' If the user switches to another open drawing and types 3826 there, a separate
            ' instance handles it, so state left by earlier numbers in the first drawing is not
            ' visible.
            Call SolLayerChange("3826")
        End Sub

        <CommandMethod("3827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3827()
            Call SolLayerChange("3827")
        End Sub

        <CommandMethod("3828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3828()
            Call SolLayerChange("3828")
        End Sub

        <CommandMethod("3829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3829()
            Call SolLayerChange("3829")
        End Sub

        <CommandMethod("3830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3830()
            Call SolLayerChange("3830")
        End Sub

        <CommandMethod("3831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3831()
            Call SolLayerChange("3831")
        End Sub

        <CommandMethod("3832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3832()
            Call SolLayerChange("3832")
        End Sub

        ''' <summary>
        ''' Because the command is modal, typing '3833 with an apostrophe during another command is
        ''' refused as a transparent call. The number has to be entered at a free prompt.
        ''' </summary>
        <CommandMethod("3833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3833()
            Call SolLayerChange("3833")
        End Sub

        <CommandMethod("3834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3834()
            Call SolLayerChange("3834")
        End Sub

        <CommandMethod("3835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3835()
            Call SolLayerChange("3835")
        End Sub

        <CommandMethod("3836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3836()
            Call SolLayerChange("3836")
        End Sub

        <CommandMethod("3837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3837()
            Call SolLayerChange("3837")
        End Sub

        <CommandMethod("3838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3838()
            Call SolLayerChange("3838")
        End Sub

        <CommandMethod("3839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3839()
            Call SolLayerChange("3839")
        End Sub

        <CommandMethod("3840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3840()
            Call SolLayerChange("3840")
        End Sub

        <CommandMethod("3841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3841()
            Call SolLayerChange("3841")
        End Sub

        <CommandMethod("3842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3842()
            Call SolLayerChange("3842")
        End Sub

        <CommandMethod("3843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3843()
            Call SolLayerChange("3843")
        End Sub

        <CommandMethod("3844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3844()
            Call SolLayerChange("3844")
        End Sub

        <CommandMethod("3845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3845()
            Call SolLayerChange("3845")
        End Sub

        <CommandMethod("3846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3846()
            Call SolLayerChange("3846")
        End Sub

        <CommandMethod("3847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3847()
            Call SolLayerChange("3847")
        End Sub

        <CommandMethod("3848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3848()
            Call SolLayerChange("3848")
        End Sub

        <CommandMethod("3849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3849()
            ' 3849 - 3749 + 1 = 101, so exactly 100 commands precede this one in the range and 37
            ' follow it.
            Call SolLayerChange("3849")
        End Sub

        ''' <summary>
        ''' Like the other rollovers in the range, "3849" to "3850" changes two digits. A copy
        ''' edited in the last digit alone becomes "3840", which is taken.
        ''' </summary>
        <CommandMethod("3850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3850()
            Call SolLayerChange("3850")
        End Sub

        <CommandMethod("3851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3851()
            Call SolLayerChange("3851")
        End Sub

        <CommandMethod("3852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3852()
            Call SolLayerChange("3852")
        End Sub

        <CommandMethod("3853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3853()
            Call SolLayerChange("3853")
        End Sub

        <CommandMethod("3854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3854()
            Call SolLayerChange("3854")
        End Sub

        <CommandMethod("3855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3855()
            Call SolLayerChange("3855")
        End Sub

        <CommandMethod("3856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3856()
            Call SolLayerChange("3856")
        End Sub

        <CommandMethod("3857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3857()
            Call SolLayerChange("3857")
        End Sub

        <CommandMethod("3858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3858()
            Call SolLayerChange("3858")
        End Sub

        ''' <summary>
        ''' Nothing in this wrapper touches the drawing, the selection or the layer table itself.
        ''' All of that happens inside SolLayerChange, so a change in how a number is applied
        ''' belongs there rather than in any one block.
        ''' </summary>
        <CommandMethod("3859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3859()
            Call SolLayerChange("3859")
        End Sub

        <CommandMethod("3860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3860()
            Call SolLayerChange("3860")
        End Sub

        <CommandMethod("3861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3861()
            Call SolLayerChange("3861")
        End Sub

        <CommandMethod("3862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3862()
            Call SolLayerChange("3862")
        End Sub

        <CommandMethod("3863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3863()
            Call SolLayerChange("3863")
        End Sub

        <CommandMethod("3864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3864()
            Call SolLayerChange("3864")
        End Sub

        <CommandMethod("3865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3865()
            Call SolLayerChange("3865")
        End Sub

        <CommandMethod("3866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3866()
            Call SolLayerChange("3866")
        End Sub

        ''' <summary>
        ''' 3867 - 3749 + 1 = 119, leaving 19 commands after it through 3886.
        ''' </summary>
        <CommandMethod("3867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3867()
            Call SolLayerChange("3867")
        End Sub

        <CommandMethod("3868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3868()
            Call SolLayerChange("3868")
        End Sub

        <CommandMethod("3869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3869()
            Call SolLayerChange("3869")
        End Sub

        <CommandMethod("3870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3870()
            Call SolLayerChange("3870")
        End Sub

        <CommandMethod("3871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3871()
            Call SolLayerChange("3871")
        End Sub

        <CommandMethod("3872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3872()
            Call SolLayerChange("3872")
        End Sub

        <CommandMethod("3873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3873()
            Call SolLayerChange("3873")
        End Sub

        <CommandMethod("3874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3874()
            Call SolLayerChange("3874")
        End Sub

        ''' <summary>
        ''' A number that should stop working is removed by deleting its whole block. Removing only
        ''' the attribute leaves an ordinary public Sub that AutoCAD no longer registers, and
        ''' AutoCAD then no longer knows 3875 as a command.
        ''' </summary>
        <CommandMethod("3875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3875()
            Call SolLayerChange("3875")
        End Sub

        <CommandMethod("3876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3876()
            Call SolLayerChange("3876")
        End Sub

        <CommandMethod("3877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3877()
            ' The string "3877" must match the attribute above it character for character. No
            ' trimming or parsing happens in this wrapper, so even a trailing space would change
            ' what SolLayerChange receives.
            Call SolLayerChange("3877")
        End Sub

        <CommandMethod("3878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3878()
            Call SolLayerChange("3878")
        End Sub

        <CommandMethod("3879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3879()
            Call SolLayerChange("3879")
        End Sub

        <CommandMethod("3880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3880()
            Call SolLayerChange("3880")
        End Sub

        <CommandMethod("3881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3881()
            Call SolLayerChange("3881")
        End Sub

        <CommandMethod("3882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3882()
            Call SolLayerChange("3882")
        End Sub

        <CommandMethod("3883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3883()
            Call SolLayerChange("3883")
        End Sub

        <CommandMethod("3884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3884()
            Call SolLayerChange("3884")
        End Sub

        <CommandMethod("3885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3885()
            ' 3885 - 3749 + 1 = 137, making this the second-to-last command; only 3886 follows.
            Call SolLayerChange("3885")
        End Sub

        ''' <summary>
        ''' 3886 is the top of the registered range. Extending it means adding a new attribute,
        ''' method and matching string for each further number, because nothing generates them from
        ''' the range.
        ''' </summary>
        <CommandMethod("3886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3886()
            ' 3886 - 3749 + 1 = 138, which confirms the count stated at the start of the range. A
            ' new block for 3887 would make it 139.
            Call SolLayerChange("3886")
        End Sub


    End Class

End Namespace
