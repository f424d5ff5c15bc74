Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Imports System.Math
Imports Microsoft.VisualBasic.Strings

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

#Region "プラント線種選択"
    ''' <summary>
    ''' Every entry in this region follows one pattern: the command name, the number in the method
    ''' name and the string passed to SolLayerChange are the same number. The block runs without
    ''' gaps from 3335 to 3472, which is 3472 - 3335 + 1 = 138 commands.
    ''' </summary>
    <CommandMethod("3335", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3335()
        ' The literal must match the number in the attribute above. If the two drift apart, typing
        ' 3335 would run the entry for another number without any error.
        Call SolLayerChange("3335")
    End Sub
    ''' <summary>
    ''' To add or retire a number, change the attribute, the method name and the string together.
    ''' Editing only the attribute renames the command but keeps the old key.
    ''' </summary>
    <CommandMethod("3336", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3336()
        ' SolLayerChange is reached through a Call statement, so if it is a Function, its return
        ' value is discarded and nothing reaches AutoCAD. Each entry is a parameterless Sub, which
        ' is the form a CommandMethod target takes.
        Call SolLayerChange("3336")
    End Sub
    ''' <summary>
    ''' The UsePickSet flag lets code run from this command read objects the user selected before
    ''' typing the number. AutoCAD clears that pickfirst set once it has been retrieved.
    ''' </summary>
    <CommandMethod("3337", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3337()
        Call SolLayerChange("3337")
    End Sub
    <CommandMethod("3338", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3338()
        ' CommandFlags.Session is not among the flags, so the command runs in the context of the
        ' active document. AutoCAD locks that document while the body runs.
        Call SolLayerChange("3338")
    End Sub
    <CommandMethod("3339", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3339()
        Call SolLayerChange("3339")
    End Sub
    ''' <summary>
    ''' Transparent is not among the flags either. Typing 3340 while another command waits for input
    ''' therefore does not run this entry, and the user must be at the plain command prompt.
    ''' </summary>
    <CommandMethod("3340", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3340()
        Call SolLayerChange("3340")
    End Sub
    <CommandMethod("3341", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3341()
        Call SolLayerChange("3341")
    End Sub
    ''' <summary>
    ''' These are instance methods rather than Shared ones. AutoCAD creates one SolCADNumCommand
    ''' object per document on the first such command there, so any field the class holds is kept
    ''' per drawing.
    ''' </summary>
    <CommandMethod("3342", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3342()
        Call SolLayerChange("3342")
    End Sub
    <CommandMethod("3343", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3343()
        Call SolLayerChange("3343")
    End Sub
    <CommandMethod("3344", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3344()
        Call SolLayerChange("3344")
    End Sub
    ''' <summary>
    ''' This attribute form gives only a name and flags, with no group name, so the local command
    ''' name is the same number as the global one.
    ''' </summary>
    <CommandMethod("3345", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3345()
        Call SolLayerChange("3345")
    End Sub
    <CommandMethod("3346", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3346()
        Call SolLayerChange("3346")
    End Sub
    <CommandMethod("3347", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3347()
        Call SolLayerChange("3347")
    End Sub
    <CommandMethod("3348", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3348()
        Call SolLayerChange("3348")
    End Sub
    ''' <summary>
    ''' The order of entries in the file has no effect on registration, because AutoCAD finds
    ''' commands by their attributes when the assembly loads. The ascending order only makes a gap
    ''' or a repeat easy to see.
    ''' </summary>
    <CommandMethod("3349", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3349()
        Call SolLayerChange("3349")
    End Sub
    <CommandMethod("3350", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3350()
        Call SolLayerChange("3350")
    End Sub
    <CommandMethod("3351", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3351()
        Call SolLayerChange("3351")
    End Sub
    ''' <summary>
    ''' The compiler rejects two methods with the same name and signature, so a pasted entry with an
    ''' unchanged method name fails to build. A pasted entry with an unchanged attribute or string
    ''' still builds, so those two must be checked by eye.
    ''' </summary>
    <CommandMethod("3352", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3352()
        Call SolLayerChange("3352")
    End Sub
    <CommandMethod("3353", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3353()
        Call SolLayerChange("3353")
    End Sub
    <CommandMethod("3354", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3354()
        Call SolLayerChange("3354")
    End Sub
    ''' <summary>
    ''' Worked count for the block: 3335 to 3339 gives 5 entries, 3340 to 3469 gives 13 full tens
    ''' (130 entries) and 3470 to 3472 gives 3 entries, so 5 + 130 + 3 = 138.
    ''' </summary>
    <CommandMethod("3355", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3355()
        Call SolLayerChange("3355")
    End Sub
    <CommandMethod("3356", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3356()
        Call SolLayerChange("3356")
    End Sub
    <CommandMethod("3357", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3357()
        Call SolLayerChange("3357")
    End Sub
    ''' <summary>
    ''' A user never types the method name; only the compiler and AutoCAD's attribute lookup use it.
    ''' Renaming the method alone leaves the command and its key as they were.
    ''' </summary>
    <CommandMethod("3358", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3358()
        Call SolLayerChange("3358")
    End Sub
    <CommandMethod("3359", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3359()
        Call SolLayerChange("3359")
    End Sub
    ''' <summary>
    ''' Within the code lines, each number appears exactly three times, all in its own entry: in the
    ''' attribute, the method name and the string. A search for 3360 that finds any other count
    ''' points to a drifted entry.
    ''' </summary>
    <CommandMethod("3360", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3360()
        Call SolLayerChange("3360")
    End Sub
    <CommandMethod("3361", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3361()
        Call SolLayerChange("3361")
    End Sub
    ''' <summary>
    ''' No entry has a Try block, so an exception thrown inside SolLayerChange is not handled here
    ''' and passes straight out of the command method to AutoCAD.
    ''' </summary>
    <CommandMethod("3362", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3362()
        Call SolLayerChange("3362")
    End Sub
    <CommandMethod("3363", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3363()
        Call SolLayerChange("3363")
    End Sub
    <CommandMethod("3364", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3364()
        Call SolLayerChange("3364")
    End Sub
    ''' <summary>
    ''' An entry's position in the block is its number minus 3334. For example, 3365 - 3334 = 31, so
    ''' this is command 31 of 138.
    ''' </summary>
    <CommandMethod("3365", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3365()
        Call SolLayerChange("3365")
    End Sub
    <CommandMethod("3366", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3366()
        Call SolLayerChange("3366")
    End Sub
    <CommandMethod("3367", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3367()
        Call SolLayerChange("3367")
    End Sub
    <CommandMethod("3368", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3368()
        Call SolLayerChange("3368")
    End Sub
    <CommandMethod("3369", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3369()
        Call SolLayerChange("3369")
    End Sub
    ''' <summary>
    ''' The argument is a String literal, not an Integer, so even with Option Strict Off no numeric
    ''' conversion happens on the way in. The key arrives exactly as it is written.
    ''' </summary>
    <CommandMethod("3370", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3370()
        Call SolLayerChange("3370")
    End Sub
    <CommandMethod("3371", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3371()
        Call SolLayerChange("3371")
    End Sub
    ''' <summary>
    ''' The body is a single statement and does nothing before or after the call. Every prompt and
    ''' every change the user sees comes from SolLayerChange or the code it calls.
    ''' </summary>
    <CommandMethod("3372", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3372()
        Call SolLayerChange("3372")
    End Sub
    <CommandMethod("3373", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3373()
        Call SolLayerChange("3373")
    End Sub
    <CommandMethod("3374", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3374()
        Call SolLayerChange("3374")
    End Sub
    ''' <summary>
    ''' Each ten such as 3370 to 3379 holds ten consecutive entries. Counting ten attributes between
    ''' two round numbers confirms that no number in that ten was skipped.
    ''' </summary>
    <CommandMethod("3375", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3375()
        Call SolLayerChange("3375")
    End Sub
    <CommandMethod("3376", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3376()
        Call SolLayerChange("3376")
    End Sub
    <CommandMethod("3377", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3377()
        Call SolLayerChange("3377")
    End Sub
    <CommandMethod("3378", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3378()
        Call SolLayerChange("3378")
    End Sub
    <CommandMethod("3379", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3379()
        Call SolLayerChange("3379")
    End Sub
    ''' <summary>
    ''' A skipped number is reported nowhere. Typing it gives AutoCAD's usual unknown-command
    ''' response, because no method was registered under that name.
    ''' </summary>
    <CommandMethod("3380", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3380()
        Call SolLayerChange("3380")
    End Sub
    <CommandMethod("3381", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3381()
        Call SolLayerChange("3381")
    End Sub
    <CommandMethod("3382", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3382()
        Call SolLayerChange("3382")
    End Sub
    <CommandMethod("3383", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3383()
        Call SolLayerChange("3383")
    End Sub
    ''' <summary>
    ''' Removing an entry takes effect only after a rebuild and a load into a new AutoCAD session,
    ''' because a .NET assembly that is already loaded cannot be unloaded from the running process.
    ''' </summary>
    <CommandMethod("3384", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3384()
        Call SolLayerChange("3384")
    End Sub
    <CommandMethod("3385", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3385()
        Call SolLayerChange("3385")
    End Sub
    <CommandMethod("3386", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3386()
        Call SolLayerChange("3386")
    End Sub
    ''' <summary>
    ''' The entries are independent: none calls another and none touches a field here. Running them
    ''' in any order, or one of them repeatedly, always gives the same single call with that entry's
    ''' own key.
    ''' </summary>
    <CommandMethod("3387", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3387()
        Call SolLayerChange("3387")
    End Sub
    <CommandMethod("3388", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3388()
        Call SolLayerChange("3388")
    End Sub
    <CommandMethod("3389", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3389()
        Call SolLayerChange("3389")
    End Sub
    ''' <summary>
    ''' No flag such as NoPaperSpace is set, so the command can be run both in model space and in a
    ''' paper space layout.
    ''' </summary>
    <CommandMethod("3390", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3390()
        Call SolLayerChange("3390")
    End Sub
    <CommandMethod("3391", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3391()
        Call SolLayerChange("3391")
    End Sub
    <CommandMethod("3392", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3392()
        Call SolLayerChange("3392")
    End Sub
    ''' <summary>
    ''' Likewise, NoBlockEditor is not set, so the command remains available while the block editor
    ''' is open.
    ''' </summary>
    <CommandMethod("3393", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3393()
        Call SolLayerChange("3393")
    End Sub
    <CommandMethod("3394", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3394()
        Call SolLayerChange("3394")
    End Sub
    <CommandMethod("3395", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3395()
        Call SolLayerChange("3395")
    End Sub
    <CommandMethod("3396", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3396()
        Call SolLayerChange("3396")
    End Sub
    <CommandMethod("3397", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3397()
        Call SolLayerChange("3397")
    End Sub
    <CommandMethod("3398", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3398()
        Call SolLayerChange("3398")
    End Sub
    ''' <summary>
    ''' This key closes the 33xx run, which covers 3335 to 3399, or 3399 - 3335 + 1 = 65 commands.
    ''' </summary>
    <CommandMethod("3399", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3399()
        Call SolLayerChange("3399")
    End Sub
    ''' <summary>
    ''' The range crosses from 3399 to 3400 here. The keys are strings and no arithmetic is done on
    ''' them, so the four-digit form holds across the boundary.
    ''' </summary>
    <CommandMethod("3400", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3400()
        ' The 34xx run covers 3400 to 3472, or 3472 - 3400 + 1 = 73 commands, and 65 + 73 = 138
        ' agrees with the block total.
        Call SolLayerChange("3400")
    End Sub
    <CommandMethod("3401", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3401()
        Call SolLayerChange("3401")
    End Sub
    <CommandMethod("3402", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3402()
        Call SolLayerChange("3402")
    End Sub
    ''' <summary>
    ''' 3403 - 3334 = 69, so this entry and the next one, 3404, are commands 69 and 70. Together
    ''' they split the block into two halves of 69.
    ''' </summary>
    <CommandMethod("3403", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3403()
        Call SolLayerChange("3403")
    End Sub
    <CommandMethod("3404", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3404()
        Call SolLayerChange("3404")
    End Sub
    <CommandMethod("3405", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3405()
        Call SolLayerChange("3405")
    End Sub
    <CommandMethod("3406", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3406()
        Call SolLayerChange("3406")
    End Sub
    <CommandMethod("3407", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3407()
        Call SolLayerChange("3407")
    End Sub
    <CommandMethod("3408", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3408()
        Call SolLayerChange("3408")
    End Sub
    ''' <summary>
    ''' If the user selected nothing before typing the number, the implied selection is empty. The
    ''' command still runs and makes the same call.
    ''' </summary>
    <CommandMethod("3409", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3409()
        Call SolLayerChange("3409")
    End Sub
    <CommandMethod("3410", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3410()
        Call SolLayerChange("3410")
    End Sub
    <CommandMethod("3411", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3411()
        Call SolLayerChange("3411")
    End Sub
    <CommandMethod("3412", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3412()
        Call SolLayerChange("3412")
    End Sub
    ''' <summary>
    ''' 3413 - 3334 = 79, so this is command 79, with 138 - 79 = 59 entries after it.
    ''' </summary>
    <CommandMethod("3413", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3413()
        Call SolLayerChange("3413")
    End Sub
    <CommandMethod("3414", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3414()
        Call SolLayerChange("3414")
    End Sub
    <CommandMethod("3415", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3415()
        Call SolLayerChange("3415")
    End Sub
    <CommandMethod("3416", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3416()
        Call SolLayerChange("3416")
    End Sub
    <CommandMethod("3417", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3417()
        Call SolLayerChange("3417")
    End Sub
    <CommandMethod("3418", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3418()
        Call SolLayerChange("3418")
    End Sub
    <CommandMethod("3419", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3419()
        Call SolLayerChange("3419")
    End Sub
    ''' <summary>
    ''' Any stretch of the block can be counted by subtracting its ends and adding one. For example,
    ''' 3400 to 3420 holds 3420 - 3400 + 1 = 21 entries.
    ''' </summary>
    <CommandMethod("3420", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3420()
        Call SolLayerChange("3420")
    End Sub
    <CommandMethod("3421", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3421()
        Call SolLayerChange("3421")
    End Sub
    <CommandMethod("3422", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3422()
        Call SolLayerChange("3422")
    End Sub
    <CommandMethod("3423", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3423()
        Call SolLayerChange("3423")
    End Sub
    <CommandMethod("3424", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3424()
        Call SolLayerChange("3424")
    End Sub
    <CommandMethod("3425", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3425()
        Call SolLayerChange("3425")
    End Sub
    <CommandMethod("3426", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3426()
        Call SolLayerChange("3426")
    End Sub
    <CommandMethod("3427", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3427()
        Call SolLayerChange("3427")
    End Sub
    <CommandMethod("3428", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3428()
        Call SolLayerChange("3428")
    End Sub
    <CommandMethod("3429", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3429()
        Call SolLayerChange("3429")
    End Sub
    ''' <summary>
    ''' 3430 - 3334 = 96, so this is command 96, and 138 - 96 = 42 entries follow it up to 3472,
    ''' since 3430 + 42 = 3472.
    ''' </summary>
    <CommandMethod("3430", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3430()
        Call SolLayerChange("3430")
    End Sub
    <CommandMethod("3431", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3431()
        Call SolLayerChange("3431")
    End Sub
    <CommandMethod("3432", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3432()
        Call SolLayerChange("3432")
    End Sub
    <CommandMethod("3433", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3433()
        Call SolLayerChange("3433")
    End Sub
    ''' <summary>
    ''' Since each body only passes a literal key, any change in how a number is handled belongs in
    ''' SolLayerChange. Editing one entry's body would make that number behave unlike all the others
    ''' in the block.
    ''' </summary>
    <CommandMethod("3434", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3434()
        Call SolLayerChange("3434")
    End Sub
    <CommandMethod("3435", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3435()
        Call SolLayerChange("3435")
    End Sub
    <CommandMethod("3436", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3436()
        Call SolLayerChange("3436")
    End Sub
    <CommandMethod("3437", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3437()
        Call SolLayerChange("3437")
    End Sub
    <CommandMethod("3438", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3438()
        Call SolLayerChange("3438")
    End Sub
    <CommandMethod("3439", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3439()
        Call SolLayerChange("3439")
    End Sub
    ''' <summary>
    ''' 3440 to 3449 is another full ten. The thirteen full tens run from 3340 to 3469, so this is
    ''' the tenth of them.
    ''' </summary>
    <CommandMethod("3440", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3440()
        Call SolLayerChange("3440")
    End Sub
    <CommandMethod("3441", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3441()
        Call SolLayerChange("3441")
    End Sub
    <CommandMethod("3442", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3442()
        Call SolLayerChange("3442")
    End Sub
    <CommandMethod("3443", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3443()
        Call SolLayerChange("3443")
    End Sub
    <CommandMethod("3444", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3444()
        Call SolLayerChange("3444")
    End Sub
    <CommandMethod("3445", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3445()
        Call SolLayerChange("3445")
    End Sub
    <CommandMethod("3446", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3446()
        Call SolLayerChange("3446")
    End Sub
    <CommandMethod("3447", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3447()
        Call SolLayerChange("3447")
    End Sub
    <CommandMethod("3448", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3448()
        Call SolLayerChange("3448")
    End Sub
    <CommandMethod("3449", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3449()
        Call SolLayerChange("3449")
    End Sub
    ''' <summary>
    ''' 3450 - 3334 = 116, so this is command 116, and 22 entries remain after it: 3451 through
    ''' 3472.
    ''' </summary>
    <CommandMethod("3450", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3450()
        Call SolLayerChange("3450")
    End Sub
    <CommandMethod("3451", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3451()
        Call SolLayerChange("3451")
    End Sub
    <CommandMethod("3452", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3452()
        Call SolLayerChange("3452")
    End Sub
    <CommandMethod("3453", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3453()
        Call SolLayerChange("3453")
    End Sub
    <CommandMethod("3454", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3454()
        Call SolLayerChange("3454")
    End Sub
    <CommandMethod("3455", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3455()
        Call SolLayerChange("3455")
    End Sub
    <CommandMethod("3456", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3456()
        Call SolLayerChange("3456")
    End Sub
    <CommandMethod("3457", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3457()
        Call SolLayerChange("3457")
    End Sub
    <CommandMethod("3458", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3458()
        Call SolLayerChange("3458")
    End Sub
    <CommandMethod("3459", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3459()
        Call SolLayerChange("3459")
    End Sub
    ''' <summary>
    ''' The last full ten, 3460 to 3469, begins here. After it only the three-entry tail counted in
    ''' the block total remains.
    ''' </summary>
    <CommandMethod("3460", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3460()
        Call SolLayerChange("3460")
    End Sub
    <CommandMethod("3461", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3461()
        Call SolLayerChange("3461")
    End Sub
    <CommandMethod("3462", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3462()
        Call SolLayerChange("3462")
    End Sub
    <CommandMethod("3463", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3463()
        Call SolLayerChange("3463")
    End Sub
    <CommandMethod("3464", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3464()
        Call SolLayerChange("3464")
    End Sub
    <CommandMethod("3465", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3465()
        Call SolLayerChange("3465")
    End Sub
    <CommandMethod("3466", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3466()
        Call SolLayerChange("3466")
    End Sub
    <CommandMethod("3467", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3467()
        Call SolLayerChange("3467")
    End Sub
    <CommandMethod("3468", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3468()
        Call SolLayerChange("3468")
    End Sub
    <CommandMethod("3469", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3469()
        Call SolLayerChange("3469")
    End Sub
    ''' <summary>
    ''' The tail starts at 3470. Its three entries plus the five-entry head at 3335 to 3339 are the
    ''' 138 - 130 = 8 entries that fall outside full tens.
    ''' </summary>
    <CommandMethod("3470", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3470()
        Call SolLayerChange("3470")
    End Sub
    <CommandMethod("3471", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3471()
        ' The keys rise by exactly one from each entry to the next, so the two ends of the block
        ' are 3472 - 3335 = 137 steps apart.
        Call SolLayerChange("3471")
    End Sub
    ''' <summary>
    ''' This is the highest number in the range. A new entry after it needs its own attribute,
    ''' method and matching string, since nothing here generates commands from a loop or a table.
    ''' </summary>
    <CommandMethod("3472", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3472()
        ' The last key is passed like every other, and nothing here marks it as the end of the
        ' range. SolLayerChange receives 3472 in the same way as 3335.
        Call SolLayerChange("3472")
    End Sub

#End Region

End Class
End Namespace
