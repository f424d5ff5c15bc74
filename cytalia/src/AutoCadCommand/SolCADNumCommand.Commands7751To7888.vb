Imports cytalia.AutoCAD_PIA.DB
Imports cytalia.AutoCAD_PIA.Tools
Imports Autodesk.AutoCAD.Runtime
Imports System.Drawing
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

#Region "7751-7888"

        ''' <summary>
        ''' Every command in this region follows one pattern. The first CommandMethod argument is
        ''' the global command name the drafter types, and the method name plays no part in it.
        ''' Renaming SolNumberCommand7751 leaves the command unchanged, while editing the string
        ''' changes what must be typed.
        ''' </summary>
        <CommandMethod("7751", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7751()

            ' This string must be the same text as the command name in the attribute above. It is
            ' the only value this method passes on. If a copy updates one but not the other,
            ' typing 7751 would hand SolLayerChange a different number.
            SolLayerChange("7751")

        End Sub

        ''' <summary>
        ''' Each following method repeats the pattern of 7751 with the number raised by one, and no
        ''' number between 7751 and 7888 is skipped. Every command carries the same two flags, so
        ''' they all get the same selection and nesting behaviour.
        ''' </summary>
        <CommandMethod("7752", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7752()

            ' Typing 7752 at the command line reaches this call and nothing else. The method adds
            ' no prompt, check or selection step of its own, so any input handling for 7752
            ' happens inside SolLayerChange.
            SolLayerChange("7752")

        End Sub

        ''' <summary>
        ''' With UsePickSet, objects the drafter highlighted before typing 7753 are not cleared when
        ''' the command starts. They stay available as the implied selection for the code that runs
        ''' next.
        ''' </summary>
        <CommandMethod("7753", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7753()

            ' The literal reaches SolLayerChange as a String, not an Integer, so "7753" arrives
            ' exactly as written. A slip such as "7735" here would compile and run without any
            ' warning.
            SolLayerChange("7753")

        End Sub

        ''' <summary>
        ''' Modal means 7754 cannot be started transparently with an apostrophe prefix while another
        ''' command is active. It runs only when no other command is in progress.
        ''' </summary>
        <CommandMethod("7754", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7754()

            ' Worked trace: the drafter types 7754, AutoCAD finds the registered name and calls
            ' SolNumberCommand7754, and the single string "7754" is handed on. The command ends as
            ' soon as that call returns.
            SolLayerChange("7754")

        End Sub

        ''' <summary>
        ''' Only a global name is given, so AutoCAD uses the same text as the local name. Typing
        ''' 7755 or _7755 both reach this method.
        ''' </summary>
        <CommandMethod("7755", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7755()

            ' No method in the range wraps its call in Try, so an exception raised inside
            ' SolLayerChange for "7755" leaves this handler unchanged and goes straight back to
            ' AutoCAD.
            SolLayerChange("7755")

        End Sub

        ''' <summary>
        ''' These are instance methods, not Shared. AutoCAD creates one SolCADNumCommand object per
        ''' document the first time one of its commands runs there, then reuses it, so any instance
        ''' state the class holds is kept separately for each drawing.
        ''' </summary>
        <CommandMethod("7756", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7756()

            ' The range has no gaps, so a new command cannot sit between 7755 and 7757 without
            ' reusing a name that is already registered.
            SolLayerChange("7756")

        End Sub

        ''' <summary>
        ''' Command names are read from the CommandMethod attributes by reflection when the assembly
        ''' is loaded. A loaded assembly stays loaded, so a changed or added number such as 7757
        ''' takes effect only after AutoCAD is restarted and the assembly is loaded again.
        ''' </summary>
        <CommandMethod("7757", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7757()

            ' Worked trace: typing 7757 calls this method, which passes "7757". Pasting this block
            ' under 7758 without editing this literal would make 7758 pass "7757" while the
            ' command line still shows 7758.
            SolLayerChange("7757")

        End Sub

        <CommandMethod("7758", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7758()

            SolLayerChange("7758")

        End Sub

        ''' <summary>
        ''' The method must stay Public, parameterless and a Sub, because AutoCAD registers only
        ''' command methods of that shape and passes them no arguments.
        ''' </summary>
        <CommandMethod("7759", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7759()

            SolLayerChange("7759")

        End Sub

        <CommandMethod("7760", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7760()

            ' The two flags are combined with Or into one CommandFlags value, so 7760 gets both
            ' the pick-set behaviour and the modal behaviour, not a choice between them.
            SolLayerChange("7760")

        End Sub

        <CommandMethod("7761", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7761()

            SolLayerChange("7761")

        End Sub

        ''' <summary>
        ''' Worked number: 7762 − 7751 = 11, so this is the twelfth command of the range, and its
        ''' string argument is the same twelfth value.
        ''' </summary>
        <CommandMethod("7762", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7762()

            SolLayerChange("7762")

        End Sub

        <CommandMethod("7763", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7763()

            ' Whether "7763" names a layer, a code or anything else is decided only by
            ' SolLayerChange. This method treats it as opaque text.
            SolLayerChange("7763")

        End Sub

        <CommandMethod("7764", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7764()

            SolLayerChange("7764")

        End Sub

        <CommandMethod("7765", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7765()

            SolLayerChange("7765")

        End Sub

        ''' <summary>
        ''' Because the argument is a literal, the same command always passes the same value. Typing
        ''' 7766 twice in a row hands "7766" on twice.
        ''' </summary>
        <CommandMethod("7766", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7766()

            SolLayerChange("7766")

        End Sub

        <CommandMethod("7767", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7767()

            SolLayerChange("7767")

        End Sub

        ''' <summary>
        ''' Worked trace: with three lines preselected, typing 7768 keeps them highlighted as the
        ''' implied selection because of UsePickSet. SolLayerChange("7768") then runs with that
        ''' selection still in place.
        ''' </summary>
        <CommandMethod("7768", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7768()

            SolLayerChange("7768")

        End Sub

        <CommandMethod("7769", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7769()

            SolLayerChange("7769")

        End Sub

        <CommandMethod("7770", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7770()

            ' With nothing preselected, the pick set is simply empty when "7770" is passed on. How
            ' an empty selection is handled is left entirely to SolLayerChange.
            SolLayerChange("7770")

        End Sub

        <CommandMethod("7771", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7771()

            SolLayerChange("7771")

        End Sub

        ''' <summary>
        ''' The command name is case-insensitive text made only of digits, so there is no upper or
        ''' lower case form of 7772 to keep in step. Only the digits themselves must match the
        ''' literal here.
        ''' </summary>
        <CommandMethod("7772", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7772()

            SolLayerChange("7772")

        End Sub

        <CommandMethod("7773", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7773()

            SolLayerChange("7773")

        End Sub

        <CommandMethod("7774", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7774()

            SolLayerChange("7774")

        End Sub

        <CommandMethod("7775", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7775()

            SolLayerChange("7775")

        End Sub

        <CommandMethod("7776", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7776()

            SolLayerChange("7776")

        End Sub

        ''' <summary>
        ''' The attribute text "7777" is the only thing that ties the typed command to this method.
        ''' Repeated digits make a transposition easy to miss, so compare the attribute with the
        ''' literal below when editing.
        ''' </summary>
        <CommandMethod("7777", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7777()

            ' Worked trace: typing 7777 passes "7777", the same four characters as the command
            ' name, with no padding or prefix added.
            SolLayerChange("7777")

        End Sub

        <CommandMethod("7778", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7778()

            SolLayerChange("7778")

        End Sub

        <CommandMethod("7779", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7779()

            SolLayerChange("7779")

        End Sub

        ''' <summary>
        ''' Worked number: 7780 − 7751 + 1 = 30, so this is the thirtieth command. The count of
        ''' methods equals the count of numbers only while each number appears exactly once.
        ''' </summary>
        <CommandMethod("7780", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7780()

            SolLayerChange("7780")

        End Sub

        <CommandMethod("7781", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7781()

            SolLayerChange("7781")

        End Sub

        <CommandMethod("7782", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7782()

            SolLayerChange("7782")

        End Sub

        ''' <summary>
        ''' Since each method holds only this one call, behaviour common to every number belongs in
        ''' SolLayerChange. Copying extra logic into one wrapper such as 7783 would make it differ
        ''' from the other numbers.
        ''' </summary>
        <CommandMethod("7783", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7783()

            SolLayerChange("7783")

        End Sub

        <CommandMethod("7784", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7784()

            SolLayerChange("7784")

        End Sub

        <CommandMethod("7785", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7785()

            SolLayerChange("7785")

        End Sub

        <CommandMethod("7786", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7786()

            SolLayerChange("7786")

        End Sub

        <CommandMethod("7787", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7787()

            SolLayerChange("7787")

        End Sub

        <CommandMethod("7788", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7788()

            SolLayerChange("7788")

        End Sub

        ''' <summary>
        ''' Because of the Modal flag, typing 7789 while another command is still prompting does not
        ''' interrupt that command. The new command is not started transparently.
        ''' </summary>
        <CommandMethod("7789", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7789()

            SolLayerChange("7789")

        End Sub

        <CommandMethod("7790", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7790()

            ' Worked trace: typing 7790 passes "7790". A reversed edit to "7709" would send a
            ' number below 7751, outside the range this region registers.
            SolLayerChange("7790")

        End Sub

        <CommandMethod("7791", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7791()

            SolLayerChange("7791")

        End Sub

        <CommandMethod("7792", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7792()

            SolLayerChange("7792")

        End Sub

        <CommandMethod("7793", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7793()

            SolLayerChange("7793")

        End Sub

        <CommandMethod("7794", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7794()

            SolLayerChange("7794")

        End Sub

        <CommandMethod("7795", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7795()

            SolLayerChange("7795")

        End Sub

        <CommandMethod("7796", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7796()

            SolLayerChange("7796")

        End Sub

        <CommandMethod("7797", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7797()

            SolLayerChange("7797")

        End Sub

        <CommandMethod("7798", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7798()

            SolLayerChange("7798")

        End Sub

        <CommandMethod("7799", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7799()

            ' Worked number: 7799 is the forty-ninth command (7799 − 7751 + 1 = 49). The next
            ' method starts the second hundred at 7800.
            SolLayerChange("7799")

        End Sub

        ''' <summary>
        ''' The attribute name, the method name suffix and the string argument all carry the same
        ''' number here, as in every other method of the range. Keeping all three equal makes a
        ''' mismatch easy to spot when searching for a number.
        ''' </summary>
        <CommandMethod("7800", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7800()

            ' Worked trace: typing 7800 passes "7800". All four characters are significant, so the
            ' trailing zeros must stay.
            SolLayerChange("7800")

        End Sub

        ''' <summary>
        ''' From here on the pattern is unchanged. Only the digits differ, and each attribute name
        ''' must again equal the literal passed below it.
        ''' </summary>
        <CommandMethod("7801", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7801()

            SolLayerChange("7801")

        End Sub

        <CommandMethod("7802", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7802()

            SolLayerChange("7802")

        End Sub

        <CommandMethod("7803", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7803()

            SolLayerChange("7803")

        End Sub

        <CommandMethod("7804", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7804()

            SolLayerChange("7804")

        End Sub

        <CommandMethod("7805", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7805()

            SolLayerChange("7805")

        End Sub

        <CommandMethod("7806", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7806()

            ' The pick set that UsePickSet keeps is the one held by the active document. Switching
            ' drawings before typing 7806 means a different set, or none, is available.
            SolLayerChange("7806")

        End Sub

        <CommandMethod("7807", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7807()

            SolLayerChange("7807")

        End Sub

        <CommandMethod("7808", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7808()

            SolLayerChange("7808")

        End Sub

        <CommandMethod("7809", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7809()

            SolLayerChange("7809")

        End Sub

        <CommandMethod("7810", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7810()

            ' Worked trace: typing 7810 passes "7810". Nothing here parses or validates the text,
            ' so a malformed literal would only show up in SolLayerChange.
            SolLayerChange("7810")

        End Sub

        <CommandMethod("7811", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7811()

            SolLayerChange("7811")

        End Sub

        <CommandMethod("7812", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7812()

            SolLayerChange("7812")

        End Sub

        <CommandMethod("7813", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7813()

            SolLayerChange("7813")

        End Sub

        <CommandMethod("7814", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7814()

            SolLayerChange("7814")

        End Sub

        <CommandMethod("7815", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7815()

            SolLayerChange("7815")

        End Sub

        <CommandMethod("7816", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7816()

            ' Worked number: 7816 − 7751 + 1 = 66, the sixty-sixth of the 138 commands in the
            ' range.
            SolLayerChange("7816")

        End Sub

        <CommandMethod("7817", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7817()

            SolLayerChange("7817")

        End Sub

        <CommandMethod("7818", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7818()

            SolLayerChange("7818")

        End Sub

        <CommandMethod("7819", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7819()

            SolLayerChange("7819")

        End Sub

        <CommandMethod("7820", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7820()

            SolLayerChange("7820")

        End Sub

        <CommandMethod("7821", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7821()

            ' As with every command here, no return value exists. Anything the drafter sees after
            ' typing 7821 comes from SolLayerChange("7821").
            SolLayerChange("7821")

        End Sub

        <CommandMethod("7822", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7822()

            SolLayerChange("7822")

        End Sub

        <CommandMethod("7823", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7823()

            SolLayerChange("7823")

        End Sub

        <CommandMethod("7824", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7824()

            SolLayerChange("7824")

        End Sub

        <CommandMethod("7825", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7825()

            SolLayerChange("7825")

        End Sub

        <CommandMethod("7826", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7826()

            SolLayerChange("7826")

        End Sub

        <CommandMethod("7827", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7827()

            SolLayerChange("7827")

        End Sub

        <CommandMethod("7828", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7828()

            SolLayerChange("7828")

        End Sub

        <CommandMethod("7829", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7829()

            SolLayerChange("7829")

        End Sub

        <CommandMethod("7830", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7830()

            ' The instance created for the current document runs this call. A second drawing that
            ' types 7830 uses its own SolCADNumCommand object.
            SolLayerChange("7830")

        End Sub

        <CommandMethod("7831", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7831()

            SolLayerChange("7831")

        End Sub

        <CommandMethod("7832", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7832()

            SolLayerChange("7832")

        End Sub

        <CommandMethod("7833", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7833()

            SolLayerChange("7833")

        End Sub

        <CommandMethod("7834", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7834()

            ' Worked trace: typing 7834 passes "7834". A duplicated attribute name elsewhere would
            ' have to be renamed before this method could be the one that answers 7834.
            SolLayerChange("7834")

        End Sub

        <CommandMethod("7835", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7835()

            SolLayerChange("7835")

        End Sub

        <CommandMethod("7836", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7836()

            SolLayerChange("7836")

        End Sub

        <CommandMethod("7837", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7837()

            SolLayerChange("7837")

        End Sub

        <CommandMethod("7838", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7838()

            SolLayerChange("7838")

        End Sub

        <CommandMethod("7839", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7839()

            SolLayerChange("7839")

        End Sub

        <CommandMethod("7840", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7840()

            ' Worked number: 7840 − 7751 + 1 = 90, so this is the ninetieth command, and 48 more
            ' follow up to 7888.
            SolLayerChange("7840")

        End Sub

        <CommandMethod("7841", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7841()

            SolLayerChange("7841")

        End Sub

        <CommandMethod("7842", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7842()

            SolLayerChange("7842")

        End Sub

        <CommandMethod("7843", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7843()

            SolLayerChange("7843")

        End Sub

        <CommandMethod("7844", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7844()

            SolLayerChange("7844")

        End Sub

        <CommandMethod("7845", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7845()

            ' With UsePickSet, typing 7845 right after selecting objects keeps that selection in
            ' place. Without the flag, AutoCAD would clear it before this method runs.
            SolLayerChange("7845")

        End Sub

        <CommandMethod("7846", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7846()

            SolLayerChange("7846")

        End Sub

        <CommandMethod("7847", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7847()

            SolLayerChange("7847")

        End Sub

        <CommandMethod("7848", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7848()

            SolLayerChange("7848")

        End Sub

        <CommandMethod("7849", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7849()

            SolLayerChange("7849")

        End Sub

        <CommandMethod("7850", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7850()

            ' Worked trace: typing 7850 passes "7850". The literal must not be built from the
            ' method name, because the method name plays no part in which command runs.
            SolLayerChange("7850")

        End Sub

        <CommandMethod("7851", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7851()

            SolLayerChange("7851")

        End Sub

        <CommandMethod("7852", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7852()

            SolLayerChange("7852")

        End Sub

        <CommandMethod("7853", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7853()

            SolLayerChange("7853")

        End Sub

        <CommandMethod("7854", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7854()

            SolLayerChange("7854")

        End Sub

        <CommandMethod("7855", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7855()

            SolLayerChange("7855")

        End Sub

        <CommandMethod("7856", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7856()

            ' Any change made to this line for one number, such as 7856, affects only that
            ' command. The other 137 methods each hold their own literal and stay as they were.
            SolLayerChange("7856")

        End Sub

        <CommandMethod("7857", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7857()

            SolLayerChange("7857")

        End Sub

        <CommandMethod("7858", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7858()

            SolLayerChange("7858")

        End Sub

        <CommandMethod("7859", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7859()

            SolLayerChange("7859")

        End Sub

        <CommandMethod("7860", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7860()

            SolLayerChange("7860")

        End Sub

        <CommandMethod("7861", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7861()

            SolLayerChange("7861")

        End Sub

        <CommandMethod("7862", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7862()

            SolLayerChange("7862")

        End Sub

        <CommandMethod("7863", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7863()

            ' Worked number: 7863 − 7751 + 1 = 113, leaving 25 commands to the end of the range at
            ' 7888.
            SolLayerChange("7863")

        End Sub

        <CommandMethod("7864", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7864()

            SolLayerChange("7864")

        End Sub

        <CommandMethod("7865", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7865()

            SolLayerChange("7865")

        End Sub

        <CommandMethod("7866", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7866()

            SolLayerChange("7866")

        End Sub

        <CommandMethod("7867", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7867()

            SolLayerChange("7867")

        End Sub

        <CommandMethod("7868", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7868()

            ' Because of the Modal flag, typing 7868 during an active prompt does not start it
            ' transparently. It starts only from an idle command line.
            SolLayerChange("7868")

        End Sub

        <CommandMethod("7869", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7869()

            SolLayerChange("7869")

        End Sub

        <CommandMethod("7870", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7870()

            SolLayerChange("7870")

        End Sub

        <CommandMethod("7871", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7871()

            SolLayerChange("7871")

        End Sub

        <CommandMethod("7872", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7872()

            SolLayerChange("7872")

        End Sub

        <CommandMethod("7873", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7873()

            ' Worked trace: typing 7873 passes "7873". The literal is the same width as every
            ' other number here, four digits with no separator.
            SolLayerChange("7873")

        End Sub

        <CommandMethod("7874", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7874()

            SolLayerChange("7874")

        End Sub

        <CommandMethod("7875", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7875()

            SolLayerChange("7875")

        End Sub

        <CommandMethod("7876", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7876()

            SolLayerChange("7876")

        End Sub

        <CommandMethod("7877", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7877()

            SolLayerChange("7877")

        End Sub

        <CommandMethod("7878", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7878()

            ' Worked number: 7878 − 7751 + 1 = 128, so ten commands follow this one.
            SolLayerChange("7878")

        End Sub

        <CommandMethod("7879", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7879()

            SolLayerChange("7879")

        End Sub

        <CommandMethod("7880", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7880()

            SolLayerChange("7880")

        End Sub

        <CommandMethod("7881", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7881()

            SolLayerChange("7881")

        End Sub

        <CommandMethod("7882", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7882()

            SolLayerChange("7882")

        End Sub

        <CommandMethod("7883", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7883()

            ' Worked trace: typing 7883 passes "7883". The preselected objects kept by UsePickSet
            ' are the same ones any earlier command in the range would have seen.
            SolLayerChange("7883")

        End Sub

        <CommandMethod("7884", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7884()

            SolLayerChange("7884")

        End Sub

        <CommandMethod("7885", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7885()

            SolLayerChange("7885")

        End Sub

        <CommandMethod("7886", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7886()

            ' Worked number: 7886 − 7751 + 1 = 136, the third-to-last command of the range.
            SolLayerChange("7886")

        End Sub

        ''' <summary>
        ''' The next-to-last command keeps the same two flags. Giving one number different flags
        ''' would make it alone behave differently with preselected objects or during another
        ''' command.
        ''' </summary>
        <CommandMethod("7887", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7887()

            ' Worked trace: typing 7887 passes "7887". One more method, 7888, closes the range,
            ' for 138 commands in all (7888 − 7751 + 1).
            SolLayerChange("7887")

        End Sub

        ''' <summary>
        ''' This is the last command of the range. A number added after 7888 needs its own attribute
        ''' and method with a command name not already registered. Only one method can answer when
        ''' that name is typed, so a reused name cannot give two separate commands.
        ''' </summary>
        <CommandMethod("7888", CommandFlags.UsePickSet Or CommandFlags.Modal)>
        Public Sub SolNumberCommand7888()

            ' As above, the argument must match the command name 7888 exactly, since
            ' SolLayerChange receives only this string from the command.
            SolLayerChange("7888")

        End Sub

#End Region

    End Class
End Namespace
