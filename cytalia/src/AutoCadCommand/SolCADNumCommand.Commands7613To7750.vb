Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Imports ACSMCMJ = Autodesk.AutoCAD.Interop
Imports cytalia.SolSSMAutoCAD
Imports cytalia.autocadcsx

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each number is registered as its own command in this class, and the range runs from 7613
    ''' through 7750 inclusive, which is 138 commands (7750 - 7613 + 1). CommandFlags.UsePickSet
    ''' lets the command use the objects the user selected before typing the number. Without the
    ''' flag, AutoCAD clears that selection when the command starts, so the shared routine would not
    ''' see the objects that were already picked. Keep this flag on every method in the set, or some
    ''' codes will treat an existing selection differently from their neighbours. These methods are
    ''' instance methods rather than Shared ones, so AutoCAD creates an instance of this class for
    ''' each document that runs one of them.
    ''' </summary>
    <CommandMethod("7613", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7613()

        ' The string passed here is the only thing that tells the shared routine which code was
        ' typed. It must stay identical to the name in the CommandMethod attribute above. If one
        ' is edited and the other is not, typing 7613 would quietly apply a different code's
        ' layer. The code is passed as a string, not a number, so that it is exactly the same text
        ' as the command name.
        SolLayerChange("7613")

    End Sub

    ''' <summary>
    ''' The command name is the text the user types at the command line, so every name in this set
    ''' must be different. If two methods register the same name, they clash when the assembly's
    ''' commands are registered. It also becomes unclear which handler runs for that number.
    ''' </summary>
    <CommandMethod("7614", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7614()

        ' Each wrapper adds nothing except its own code. Any change to how objects are moved
        ' between layers belongs in SolLayerChange, so that all 138 commands keep behaving the
        ' same way.
        SolLayerChange("7614")

    End Sub

    ''' <summary>
    ''' Code 7615 is the third in the set (7615 - 7613 + 1 = 3). The method name repeats the digits
    ''' only to keep each Sub name distinct inside the class. AutoCAD registers the command from the
    ''' attribute text, so renaming the method alone leaves the typed command unchanged.
    ''' </summary>
    <CommandMethod("7615", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7615()

        ' The call is the whole body. Anything SolLayerChange throws leaves this command uncaught,
        ' and whatever that routine returns, if anything, is not used here.
        SolLayerChange("7615")

    End Sub

    <CommandMethod("7616", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7616()

        SolLayerChange("7616")

    End Sub

    ''' <summary>
    ''' The attribute gives only a global name and a flag, with no group name, so the user reaches
    ''' the command by typing the four digits and nothing else.
    ''' </summary>
    <CommandMethod("7617", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7617()

        SolLayerChange("7617")

    End Sub

    <CommandMethod("7618", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7618()

        SolLayerChange("7618")

    End Sub

    <CommandMethod("7619", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7619()

        ' The argument is the literal text "7619", four digits with no padding. A value such as
        ' "07619" would be different text and would no longer match the command name, even though
        ' it reads as the same number.
        SolLayerChange("7619")

    End Sub

    <CommandMethod("7620", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7620()

        SolLayerChange("7620")

    End Sub

    <CommandMethod("7621", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7621()

        SolLayerChange("7621")

    End Sub

    ''' <summary>
    ''' An attribute argument in .NET must be a compile-time constant, so the command name cannot be
    ''' built from a variable or a loop. That is why every number in the set needs its own
    ''' written-out attribute and method.
    ''' </summary>
    <CommandMethod("7622", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7622()

        SolLayerChange("7622")

    End Sub

    <CommandMethod("7623", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7623()

        SolLayerChange("7623")

    End Sub

    <CommandMethod("7624", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7624()

        SolLayerChange("7624")

    End Sub

    <CommandMethod("7625", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7625()

        SolLayerChange("7625")

    End Sub

    <CommandMethod("7626", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7626()

        ' Nothing in this wrapper inspects the selection itself. The UsePickSet flag only keeps
        ' the objects picked beforehand available, and reading them is left to the routine being
        ' called.
        SolLayerChange("7626")

    End Sub

    <CommandMethod("7627", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7627()

        SolLayerChange("7627")

    End Sub

    <CommandMethod("7628", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7628()

        SolLayerChange("7628")

    End Sub

    <CommandMethod("7629", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7629()

        SolLayerChange("7629")

    End Sub

    <CommandMethod("7630", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7630()

        SolLayerChange("7630")

    End Sub

    ''' <summary>
    ''' 7631 is the 19th code (7631 - 7613 + 1 = 19). Counting this way is a quick check that no
    ''' number was skipped: the Nth method should carry 7612 + N in both its attribute and its
    ''' literal.
    ''' </summary>
    <CommandMethod("7631", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7631()

        SolLayerChange("7631")

    End Sub

    <CommandMethod("7632", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7632()

        SolLayerChange("7632")

    End Sub

    <CommandMethod("7633", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7633()

        SolLayerChange("7633")

    End Sub

    <CommandMethod("7634", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7634()

        SolLayerChange("7634")

    End Sub

    <CommandMethod("7635", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7635()

        SolLayerChange("7635")

    End Sub

    <CommandMethod("7636", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7636()

        ' This wrapper neither converts nor validates the text. It hands "7636" on exactly as
        ' written, so any parsing or range check can only happen inside the called routine.
        SolLayerChange("7636")

    End Sub

    <CommandMethod("7637", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7637()

        SolLayerChange("7637")

    End Sub

    <CommandMethod("7638", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7638()

        SolLayerChange("7638")

    End Sub

    <CommandMethod("7639", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7639()

        SolLayerChange("7639")

    End Sub

    ''' <summary>
    ''' 7640 is the 28th code (7640 - 7613 + 1). With 138 in all, 110 codes follow it, up to and
    ''' including 7750.
    ''' </summary>
    <CommandMethod("7640", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7640()

        SolLayerChange("7640")

    End Sub

    <CommandMethod("7641", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7641()

        SolLayerChange("7641")

    End Sub

    <CommandMethod("7642", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7642()

        SolLayerChange("7642")

    End Sub

    <CommandMethod("7643", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7643()

        SolLayerChange("7643")

    End Sub

    <CommandMethod("7644", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7644()

        SolLayerChange("7644")

    End Sub

    <CommandMethod("7645", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7645()

        ' The method is Public and takes no arguments, so other code could call
        ' SolNumberCommand7645 directly. That path skips AutoCAD's command dispatch, so the
        ' pick-set handling the flag sets up for a typed command would not apply.
        SolLayerChange("7645")

    End Sub

    <CommandMethod("7646", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7646()

        SolLayerChange("7646")

    End Sub

    <CommandMethod("7647", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7647()

        SolLayerChange("7647")

    End Sub

    <CommandMethod("7648", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7648()

        SolLayerChange("7648")

    End Sub

    <CommandMethod("7649", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7649()

        SolLayerChange("7649")

    End Sub

    ''' <summary>
    ''' 7650 is the 38th code (7650 - 7613 + 1). The Session flag is absent, so the command runs in
    ''' the document context, and AutoCAD locks the active document for it before the body runs.
    ''' </summary>
    <CommandMethod("7650", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7650()

        SolLayerChange("7650")

    End Sub

    <CommandMethod("7651", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7651()

        SolLayerChange("7651")

    End Sub

    <CommandMethod("7652", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7652()

        SolLayerChange("7652")

    End Sub

    <CommandMethod("7653", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7653()

        SolLayerChange("7653")

    End Sub

    <CommandMethod("7654", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7654()

        SolLayerChange("7654")

    End Sub

    <CommandMethod("7655", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7655()

        SolLayerChange("7655")

    End Sub

    <CommandMethod("7656", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7656()

        ' Codes are handled independently. Running 7656 does not run its neighbours, and each call
        ' receives only its own text, so the behaviour for one number can differ from the next
        ' only through what the called routine does with that text.
        SolLayerChange("7656")

    End Sub

    <CommandMethod("7657", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7657()

        SolLayerChange("7657")

    End Sub

    <CommandMethod("7658", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7658()

        SolLayerChange("7658")

    End Sub

    <CommandMethod("7659", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7659()

        SolLayerChange("7659")

    End Sub

    <CommandMethod("7660", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7660()

        SolLayerChange("7660")

    End Sub

    <CommandMethod("7661", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7661()

        SolLayerChange("7661")

    End Sub

    <CommandMethod("7662", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7662()

        SolLayerChange("7662")

    End Sub

    ''' <summary>
    ''' 7663 is the 51st code (7663 - 7613 + 1). No Transparent flag is set, so the command is
    ''' modal. It cannot be started with an apostrophe while another command is in progress.
    ''' </summary>
    <CommandMethod("7663", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7663()

        SolLayerChange("7663")

    End Sub

    <CommandMethod("7664", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7664()

        SolLayerChange("7664")

    End Sub

    <CommandMethod("7665", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7665()

        SolLayerChange("7665")

    End Sub

    <CommandMethod("7666", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7666()

        ' The same single statement appears in every method. A search for the literal text, for
        ' example "7666", finds both the attribute and this call, which makes it easy to check
        ' that a pair is consistent.
        SolLayerChange("7666")

    End Sub

    <CommandMethod("7667", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7667()

        SolLayerChange("7667")

    End Sub

    <CommandMethod("7668", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7668()

        SolLayerChange("7668")

    End Sub

    <CommandMethod("7669", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7669()

        SolLayerChange("7669")

    End Sub

    ''' <summary>
    ''' 7670 is the 58th code (7670 - 7613 + 1). The attribute and the Sub below it form one unit.
    ''' Deleting the Sub also removes the attribute, and the number is then no longer registered as
    ''' a command.
    ''' </summary>
    <CommandMethod("7670", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7670()

        SolLayerChange("7670")

    End Sub

    <CommandMethod("7671", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7671()

        SolLayerChange("7671")

    End Sub

    <CommandMethod("7672", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7672()

        SolLayerChange("7672")

    End Sub

    <CommandMethod("7673", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7673()

        SolLayerChange("7673")

    End Sub

    <CommandMethod("7674", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7674()

        SolLayerChange("7674")

    End Sub

    <CommandMethod("7675", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7675()

        SolLayerChange("7675")

    End Sub

    <CommandMethod("7676", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7676()

        ' The string travels by value as an immutable .NET String. The called routine cannot alter
        ' the text seen by any other command in the set.
        SolLayerChange("7676")

    End Sub

    <CommandMethod("7677", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7677()

        SolLayerChange("7677")

    End Sub

    <CommandMethod("7678", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7678()

        SolLayerChange("7678")

    End Sub

    <CommandMethod("7679", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7679()

        SolLayerChange("7679")

    End Sub

    <CommandMethod("7680", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7680()

        SolLayerChange("7680")

    End Sub

    ''' <summary>
    ''' 7681 is the 69th of 138 codes, so it closes the first half of the set. The second half has
    ''' 69 codes, from 7682 to 7750 (7750 - 7682 + 1 = 69).
    ''' </summary>
    <CommandMethod("7681", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7681()

        SolLayerChange("7681")

    End Sub

    <CommandMethod("7682", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7682()

        SolLayerChange("7682")

    End Sub

    <CommandMethod("7683", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7683()

        SolLayerChange("7683")

    End Sub

    <CommandMethod("7684", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7684()

        SolLayerChange("7684")

    End Sub

    <CommandMethod("7685", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7685()

        SolLayerChange("7685")

    End Sub

    <CommandMethod("7686", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7686()

        ' The call has no other argument, so everything besides the code, such as the document or
        ' the objects to act on, has to be found by the called routine itself.
        SolLayerChange("7686")

    End Sub

    <CommandMethod("7687", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7687()

        SolLayerChange("7687")

    End Sub

    <CommandMethod("7688", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7688()

        SolLayerChange("7688")

    End Sub

    <CommandMethod("7689", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7689()

        SolLayerChange("7689")

    End Sub

    <CommandMethod("7690", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7690()

        SolLayerChange("7690")

    End Sub

    <CommandMethod("7691", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7691()

        SolLayerChange("7691")

    End Sub

    <CommandMethod("7692", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7692()

        SolLayerChange("7692")

    End Sub

    <CommandMethod("7693", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7693()

        SolLayerChange("7693")

    End Sub

    <CommandMethod("7694", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7694()

        SolLayerChange("7694")

    End Sub

    <CommandMethod("7695", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7695()

        SolLayerChange("7695")

    End Sub

    <CommandMethod("7696", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7696()

        SolLayerChange("7696")

    End Sub

    <CommandMethod("7697", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7697()

        SolLayerChange("7697")

    End Sub

    <CommandMethod("7698", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7698()

        SolLayerChange("7698")

    End Sub

    <CommandMethod("7699", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7699()

        SolLayerChange("7699")

    End Sub

    ''' <summary>
    ''' 7700 is the 88th code (7700 - 7613 + 1). Exactly 50 codes come after it (7750 - 7700 = 50).
    ''' </summary>
    <CommandMethod("7700", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7700()

        SolLayerChange("7700")

    End Sub

    <CommandMethod("7701", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7701()

        SolLayerChange("7701")

    End Sub

    <CommandMethod("7702", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7702()

        SolLayerChange("7702")

    End Sub

    <CommandMethod("7703", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7703()

        SolLayerChange("7703")

    End Sub

    <CommandMethod("7704", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7704()

        SolLayerChange("7704")

    End Sub

    <CommandMethod("7705", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7705()

        ' Because the body is one call with no local state, running 7705 twice in a row does
        ' exactly the same thing from this method's side each time. Any difference between runs
        ' comes from the drawing or the selection.
        SolLayerChange("7705")

    End Sub

    <CommandMethod("7706", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7706()

        SolLayerChange("7706")

    End Sub

    <CommandMethod("7707", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7707()

        SolLayerChange("7707")

    End Sub

    <CommandMethod("7708", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7708()

        SolLayerChange("7708")

    End Sub

    <CommandMethod("7709", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7709()

        SolLayerChange("7709")

    End Sub

    <CommandMethod("7710", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7710()

        SolLayerChange("7710")

    End Sub

    <CommandMethod("7711", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7711()

        SolLayerChange("7711")

    End Sub

    <CommandMethod("7712", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7712()

        SolLayerChange("7712")

    End Sub

    ''' <summary>
    ''' 7713 is the 101st code (7713 - 7613 + 1). The digits are the only text the user types. They
    ''' carry no case, so the name has no second spelling at the command line.
    ''' </summary>
    <CommandMethod("7713", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7713()

        SolLayerChange("7713")

    End Sub

    <CommandMethod("7714", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7714()

        SolLayerChange("7714")

    End Sub

    <CommandMethod("7715", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7715()

        SolLayerChange("7715")

    End Sub

    <CommandMethod("7716", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7716()

        SolLayerChange("7716")

    End Sub

    <CommandMethod("7717", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7717()

        SolLayerChange("7717")

    End Sub

    <CommandMethod("7718", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7718()

        SolLayerChange("7718")

    End Sub

    <CommandMethod("7719", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7719()

        SolLayerChange("7719")

    End Sub

    <CommandMethod("7720", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7720()

        SolLayerChange("7720")

    End Sub

    <CommandMethod("7721", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7721()

        ' If the called routine fails partway, nothing here retries or rolls anything back.
        ' Whatever cleanup a failed run needs must happen inside that routine.
        SolLayerChange("7721")

    End Sub

    <CommandMethod("7722", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7722()

        SolLayerChange("7722")

    End Sub

    <CommandMethod("7723", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7723()

        SolLayerChange("7723")

    End Sub

    <CommandMethod("7724", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7724()

        SolLayerChange("7724")

    End Sub

    <CommandMethod("7725", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7725()

        SolLayerChange("7725")

    End Sub

    <CommandMethod("7726", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7726()

        SolLayerChange("7726")

    End Sub

    <CommandMethod("7727", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7727()

        SolLayerChange("7727")

    End Sub

    <CommandMethod("7728", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7728()

        SolLayerChange("7728")

    End Sub

    <CommandMethod("7729", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7729()

        SolLayerChange("7729")

    End Sub

    ''' <summary>
    ''' 7730 is the 118th code (7730 - 7613 + 1). Twenty codes follow it (7750 - 7730 = 20).
    ''' </summary>
    <CommandMethod("7730", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7730()

        SolLayerChange("7730")

    End Sub

    <CommandMethod("7731", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7731()

        SolLayerChange("7731")

    End Sub

    <CommandMethod("7732", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7732()

        SolLayerChange("7732")

    End Sub

    <CommandMethod("7733", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7733()

        SolLayerChange("7733")

    End Sub

    <CommandMethod("7734", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7734()

        SolLayerChange("7734")

    End Sub

    <CommandMethod("7735", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7735()

        SolLayerChange("7735")

    End Sub

    <CommandMethod("7736", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7736()

        SolLayerChange("7736")

    End Sub

    <CommandMethod("7737", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7737()

        ' Keeping the call free of extra arguments lets every wrapper stay line-for-line identical
        ' apart from the four digits. A difference anywhere else would show up immediately when
        ' two neighbouring methods are compared.
        SolLayerChange("7737")

    End Sub

    <CommandMethod("7738", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7738()

        SolLayerChange("7738")

    End Sub

    <CommandMethod("7739", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7739()

        SolLayerChange("7739")

    End Sub

    <CommandMethod("7740", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7740()

        SolLayerChange("7740")

    End Sub

    <CommandMethod("7741", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7741()

        SolLayerChange("7741")

    End Sub

    <CommandMethod("7742", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7742()

        SolLayerChange("7742")

    End Sub

    <CommandMethod("7743", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7743()

        SolLayerChange("7743")

    End Sub

    <CommandMethod("7744", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7744()

        SolLayerChange("7744")

    End Sub

    ''' <summary>
    ''' 7745 is the 133rd code (7745 - 7613 + 1). It sits five places from the end, with 7746
    ''' through 7750 still to come.
    ''' </summary>
    <CommandMethod("7745", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7745()

        SolLayerChange("7745")

    End Sub

    <CommandMethod("7746", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7746()

        SolLayerChange("7746")

    End Sub

    <CommandMethod("7747", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7747()

        SolLayerChange("7747")

    End Sub

    <CommandMethod("7748", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7748()

        SolLayerChange("7748")

    End Sub

    ''' <summary>
    ''' 7749 is the 137th code, one before the last. Its attribute, method name and literal all use
    ''' the same four digits, as every earlier method in the set does.
    ''' </summary>
    <CommandMethod("7749", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7749()

        ' The text "7749" is passed exactly as written in the attribute above, which keeps this
        ' second-to-last pair matched like all the others.
        SolLayerChange("7749")

    End Sub

    ''' <summary>
    ''' This is the last code in the set. Each method is a fixed pair of an attribute and a literal,
    ''' and nothing generates them, so covering more codes means adding another pair. Use the same
    ''' UsePickSet flag and make sure the literal matches the attribute name. A code above 7750
    ''' works only once that pair exists.
    ''' </summary>
    <CommandMethod("7750", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7750()

        ' The literal here must remain "7750" to match the attribute. It is the upper end of the
        ' range, so an off-by-one edit here would leave 7750 pointing at another code's layer with
        ' no error.
        SolLayerChange("7750")

    End Sub

End Class
End Namespace
