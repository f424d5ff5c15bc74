Option Explicit On
Option Strict On

Imports JWW2DXF.jww2dxf
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Windows.Data
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.AutoCadUtil
Imports cytalia.solnetutil.textutil
Imports sol2cls
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports yaong.common
Imports yaong.common.sqlite
Imports yaong.common.db
Imports yaong.common.picCheck
Imports yaong.common.solnetdb
Imports yaong.common.db.sqlrdr

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each command below is only an entry point. The name in CommandMethod is what the user types,
    ''' and the same text is passed on as the key that selects the stored layer settings. The number
    ''' appears in three places: the attribute, the method name and the argument. The attribute and
    ''' the argument must agree, or typing one number will silently apply the settings of another
    ''' code. The codes run without gaps from 3611 to 3748, which is 138 commands, one per code.
    ''' </summary>
    <CommandMethod("3611", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3611()
        ' The code is passed as a string with the same text as the command name, not as an
        ' integer. The settings lookup therefore receives the key in the form it was registered
        ' under.
        SolLayerChange("3611")
    End Sub

    ''' <summary>
    ''' AutoCAD dispatches on the name in the attribute, not on the method name. A typo in a method
    ''' name only needs to stay unique within the class and does not change which code runs. A typo
    ''' in the attribute or the argument does change it.
    ''' </summary>
    <CommandMethod("3612", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3612()
        SolLayerChange("3612")
    End Sub

    ''' <summary>
    ''' CommandFlags.UsePickSet lets the command see the pickfirst set, meaning the objects the user
    ''' selected before typing the number. Without the flag, AutoCAD clears that selection when the
    ''' command starts.
    ''' </summary>
    <CommandMethod("3613", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3613()
        ' 3613 is the third code in the range: 3613 minus 3611 plus 1 gives 3.
        SolLayerChange("3613")
    End Sub

    ''' <summary>
    ''' UsePickSet on its own still leaves the command modal, because Modal is the zero value of
    ''' CommandFlags. Any further flag would be combined with Or inside the same attribute argument.
    ''' </summary>
    <CommandMethod("3614", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3614()
        ' The body is the call alone, with no Try block. Any exception thrown inside
        ' SolLayerChange therefore goes straight back to AutoCAD's command dispatch and is not
        ' handled here.
        SolLayerChange("3614")
    End Sub

    ''' <summary>
    ''' The attribute gives only a global command name and flags, with no group or localized name.
    ''' The command the user types is exactly these four digits.
    ''' </summary>
    <CommandMethod("3615", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3615()
        ' These are instance methods. For a non-shared command method AutoCAD creates one instance
        ' of the declaring class per document, so any instance fields that SolLayerChange reads
        ' belong to the drawing where the number was typed.
        SolLayerChange("3615")
    End Sub

    <CommandMethod("3616", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3616()
        ' The Sub takes no parameters and returns nothing. The string is the only thing that
        ' differs between commands, so everything else SolLayerChange needs must come from the
        ' class or the running AutoCAD session.
        SolLayerChange("3616")
    End Sub

    <CommandMethod("3617", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3617()
        SolLayerChange("3617")
    End Sub

    <CommandMethod("3618", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3618()
        SolLayerChange("3618")
    End Sub

    ''' <summary>
    ''' When a block is copied to add or renumber a code, three numbers change together: the
    ''' attribute text, the method name and the literal passed to SolLayerChange.
    ''' </summary>
    <CommandMethod("3619", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3619()
        SolLayerChange("3619")
    End Sub

    <CommandMethod("3620", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3620()
        ' 3620 is the tenth code: 3620 minus 3611 plus 1 equals 10.
        SolLayerChange("3620")
    End Sub

    <CommandMethod("3621", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3621()
        SolLayerChange("3621")
    End Sub

    <CommandMethod("3622", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3622()
        SolLayerChange("3622")
    End Sub

    ''' <summary>
    ''' With the flag set, objects selected before the user types 3623 are still selected when the
    ''' command begins.
    ''' </summary>
    <CommandMethod("3623", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3623()
        SolLayerChange("3623")
    End Sub

    <CommandMethod("3624", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3624()
        SolLayerChange("3624")
    End Sub

    <CommandMethod("3625", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3625()
        SolLayerChange("3625")
    End Sub

    <CommandMethod("3626", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3626()
        ' Each key is a four-digit literal. Every string passed in this file therefore has length
        ' 4, and the keys sort as text in the same order as their numeric values.
        SolLayerChange("3626")
    End Sub

    <CommandMethod("3627", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3627()
        SolLayerChange("3627")
    End Sub

    <CommandMethod("3628", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3628()
        SolLayerChange("3628")
    End Sub

    <CommandMethod("3629", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3629()
        SolLayerChange("3629")
    End Sub

    <CommandMethod("3630", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3630()
        ' 3630 is the twentieth code, since 3630 minus 3611 plus 1 equals 20.
        SolLayerChange("3630")
    End Sub

    <CommandMethod("3631", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3631()
        SolLayerChange("3631")
    End Sub

    <CommandMethod("3632", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3632()
        SolLayerChange("3632")
    End Sub

    <CommandMethod("3633", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3633()
        ' This method does not check that the key exists. Whatever SolLayerChange does with a code
        ' it has no settings for is what the user gets.
        SolLayerChange("3633")
    End Sub

    <CommandMethod("3634", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3634()
        SolLayerChange("3634")
    End Sub

    <CommandMethod("3635", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3635()
        SolLayerChange("3635")
    End Sub

    <CommandMethod("3636", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3636()
        SolLayerChange("3636")
    End Sub

    ''' <summary>
    ''' Command names are matched as typed text. 3637 is therefore a separate command from 3636 or
    ''' 3638, even though the three handlers differ only in their literal.
    ''' </summary>
    <CommandMethod("3637", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3637()
        SolLayerChange("3637")
    End Sub

    <CommandMethod("3638", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3638()
        SolLayerChange("3638")
    End Sub

    <CommandMethod("3639", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3639()
        SolLayerChange("3639")
    End Sub

    <CommandMethod("3640", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3640()
        ' 3640 is the thirtieth code: 3640 minus 3611 plus 1 equals 30.
        SolLayerChange("3640")
    End Sub

    <CommandMethod("3641", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3641()
        SolLayerChange("3641")
    End Sub

    <CommandMethod("3642", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3642()
        SolLayerChange("3642")
    End Sub

    <CommandMethod("3643", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3643()
        ' SolLayerChange is called without qualification, so VB finds it by name lookup from this
        ' class outward. Adding a code needs a new method but no change to this call form.
        SolLayerChange("3643")
    End Sub

    <CommandMethod("3644", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3644()
        SolLayerChange("3644")
    End Sub

    <CommandMethod("3645", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3645()
        SolLayerChange("3645")
    End Sub

    <CommandMethod("3646", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3646()
        SolLayerChange("3646")
    End Sub

    <CommandMethod("3647", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3647()
        SolLayerChange("3647")
    End Sub

    <CommandMethod("3648", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3648()
        SolLayerChange("3648")
    End Sub

    <CommandMethod("3649", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3649()
        SolLayerChange("3649")
    End Sub

    <CommandMethod("3650", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3650()
        ' 3650 minus 3611 plus 1 equals 40, so this is the fortieth of the 138 commands.
        SolLayerChange("3650")
    End Sub

    <CommandMethod("3651", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3651()
        SolLayerChange("3651")
    End Sub

    <CommandMethod("3652", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3652()
        SolLayerChange("3652")
    End Sub

    <CommandMethod("3653", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3653()
        SolLayerChange("3653")
    End Sub

    <CommandMethod("3654", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3654()
        SolLayerChange("3654")
    End Sub

    <CommandMethod("3655", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3655()
        SolLayerChange("3655")
    End Sub

    <CommandMethod("3656", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3656()
        SolLayerChange("3656")
    End Sub

    <CommandMethod("3657", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3657()
        SolLayerChange("3657")
    End Sub

    <CommandMethod("3658", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3658()
        SolLayerChange("3658")
    End Sub

    <CommandMethod("3659", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3659()
        SolLayerChange("3659")
    End Sub

    ''' <summary>
    ''' The flag is repeated in every attribute rather than kept in one shared setting. Changing how
    ''' the whole range treats a prior selection means editing all 138 attributes.
    ''' </summary>
    <CommandMethod("3660", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3660()
        ' 3660 is the fiftieth code (3660 minus 3611 plus 1 equals 50).
        SolLayerChange("3660")
    End Sub

    <CommandMethod("3661", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3661()
        SolLayerChange("3661")
    End Sub

    <CommandMethod("3662", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3662()
        SolLayerChange("3662")
    End Sub

    <CommandMethod("3663", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3663()
        SolLayerChange("3663")
    End Sub

    <CommandMethod("3664", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3664()
        SolLayerChange("3664")
    End Sub

    <CommandMethod("3665", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3665()
        SolLayerChange("3665")
    End Sub

    <CommandMethod("3666", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3666()
        SolLayerChange("3666")
    End Sub

    <CommandMethod("3667", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3667()
        SolLayerChange("3667")
    End Sub

    <CommandMethod("3668", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3668()
        SolLayerChange("3668")
    End Sub

    <CommandMethod("3669", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3669()
        SolLayerChange("3669")
    End Sub

    <CommandMethod("3670", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3670()
        ' 3670 is the sixtieth code: 3670 minus 3611 plus 1 equals 60.
        SolLayerChange("3670")
    End Sub

    <CommandMethod("3671", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3671()
        SolLayerChange("3671")
    End Sub

    <CommandMethod("3672", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3672()
        SolLayerChange("3672")
    End Sub

    <CommandMethod("3673", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3673()
        SolLayerChange("3673")
    End Sub

    <CommandMethod("3674", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3674()
        SolLayerChange("3674")
    End Sub

    ''' <summary>
    ''' As with every attribute here, the method under this attribute has no parameters. AutoCAD can
    ''' only call a command method that takes none.
    ''' </summary>
    <CommandMethod("3675", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3675()
        SolLayerChange("3675")
    End Sub

    <CommandMethod("3676", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3676()
        SolLayerChange("3676")
    End Sub

    <CommandMethod("3677", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3677()
        SolLayerChange("3677")
    End Sub

    <CommandMethod("3678", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3678()
        SolLayerChange("3678")
    End Sub

    <CommandMethod("3679", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3679()
        SolLayerChange("3679")
    End Sub

    <CommandMethod("3680", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3680()
        ' 3680 minus 3611 plus 1 equals 70, which makes this the seventieth command.
        SolLayerChange("3680")
    End Sub

    <CommandMethod("3681", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3681()
        SolLayerChange("3681")
    End Sub

    <CommandMethod("3682", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3682()
        SolLayerChange("3682")
    End Sub

    <CommandMethod("3683", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3683()
        SolLayerChange("3683")
    End Sub

    <CommandMethod("3684", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3684()
        SolLayerChange("3684")
    End Sub

    <CommandMethod("3685", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3685()
        SolLayerChange("3685")
    End Sub

    <CommandMethod("3686", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3686()
        SolLayerChange("3686")
    End Sub

    <CommandMethod("3687", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3687()
        SolLayerChange("3687")
    End Sub

    <CommandMethod("3688", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3688()
        SolLayerChange("3688")
    End Sub

    <CommandMethod("3689", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3689()
        SolLayerChange("3689")
    End Sub

    <CommandMethod("3690", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3690()
        ' 3690 is the eightieth code: 3690 minus 3611 plus 1 equals 80.
        SolLayerChange("3690")
    End Sub

    <CommandMethod("3691", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3691()
        SolLayerChange("3691")
    End Sub

    <CommandMethod("3692", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3692()
        SolLayerChange("3692")
    End Sub

    <CommandMethod("3693", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3693()
        SolLayerChange("3693")
    End Sub

    <CommandMethod("3694", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3694()
        SolLayerChange("3694")
    End Sub

    <CommandMethod("3695", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3695()
        SolLayerChange("3695")
    End Sub

    <CommandMethod("3696", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3696()
        SolLayerChange("3696")
    End Sub

    <CommandMethod("3697", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3697()
        SolLayerChange("3697")
    End Sub

    <CommandMethod("3698", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3698()
        SolLayerChange("3698")
    End Sub

    <CommandMethod("3699", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3699()
        ' 3699 is the last code before the hundreds digit changes. The keys stay four characters
        ' wide across that step, so no code in this file needs padding.
        SolLayerChange("3699")
    End Sub

    <CommandMethod("3700", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3700()
        ' 3700 minus 3611 plus 1 equals 90. The change in the hundreds digit has no effect here,
        ' because the key is written out as text and never computed from a number.
        SolLayerChange("3700")
    End Sub

    <CommandMethod("3701", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3701()
        SolLayerChange("3701")
    End Sub

    <CommandMethod("3702", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3702()
        SolLayerChange("3702")
    End Sub

    <CommandMethod("3703", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3703()
        SolLayerChange("3703")
    End Sub

    <CommandMethod("3704", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3704()
        SolLayerChange("3704")
    End Sub

    <CommandMethod("3705", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3705()
        SolLayerChange("3705")
    End Sub

    <CommandMethod("3706", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3706()
        SolLayerChange("3706")
    End Sub

    <CommandMethod("3707", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3707()
        SolLayerChange("3707")
    End Sub

    <CommandMethod("3708", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3708()
        SolLayerChange("3708")
    End Sub

    <CommandMethod("3709", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3709()
        SolLayerChange("3709")
    End Sub

    <CommandMethod("3710", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3710()
        ' 3710 is the hundredth code: 3710 minus 3611 plus 1 equals 100.
        SolLayerChange("3710")
    End Sub

    <CommandMethod("3711", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3711()
        SolLayerChange("3711")
    End Sub

    <CommandMethod("3712", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3712()
        SolLayerChange("3712")
    End Sub

    <CommandMethod("3713", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3713()
        SolLayerChange("3713")
    End Sub

    <CommandMethod("3714", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3714()
        SolLayerChange("3714")
    End Sub

    <CommandMethod("3715", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3715()
        SolLayerChange("3715")
    End Sub

    <CommandMethod("3716", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3716()
        SolLayerChange("3716")
    End Sub

    <CommandMethod("3717", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3717()
        SolLayerChange("3717")
    End Sub

    <CommandMethod("3718", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3718()
        SolLayerChange("3718")
    End Sub

    <CommandMethod("3719", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3719()
        SolLayerChange("3719")
    End Sub

    <CommandMethod("3720", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3720()
        ' 3720 minus 3611 plus 1 equals 110, so this is the hundred-and-tenth command.
        SolLayerChange("3720")
    End Sub

    <CommandMethod("3721", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3721()
        SolLayerChange("3721")
    End Sub

    <CommandMethod("3722", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3722()
        SolLayerChange("3722")
    End Sub

    <CommandMethod("3723", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3723()
        SolLayerChange("3723")
    End Sub

    <CommandMethod("3724", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3724()
        SolLayerChange("3724")
    End Sub

    <CommandMethod("3725", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3725()
        SolLayerChange("3725")
    End Sub

    <CommandMethod("3726", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3726()
        SolLayerChange("3726")
    End Sub

    <CommandMethod("3727", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3727()
        SolLayerChange("3727")
    End Sub

    <CommandMethod("3728", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3728()
        SolLayerChange("3728")
    End Sub

    <CommandMethod("3729", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3729()
        SolLayerChange("3729")
    End Sub

    <CommandMethod("3730", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3730()
        ' 3730 is the hundred-and-twentieth code, since 3730 minus 3611 plus 1 equals 120.
        SolLayerChange("3730")
    End Sub

    <CommandMethod("3731", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3731()
        SolLayerChange("3731")
    End Sub

    <CommandMethod("3732", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3732()
        SolLayerChange("3732")
    End Sub

    <CommandMethod("3733", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3733()
        SolLayerChange("3733")
    End Sub

    <CommandMethod("3734", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3734()
        SolLayerChange("3734")
    End Sub

    <CommandMethod("3735", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3735()
        SolLayerChange("3735")
    End Sub

    <CommandMethod("3736", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3736()
        SolLayerChange("3736")
    End Sub

    <CommandMethod("3737", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3737()
        SolLayerChange("3737")
    End Sub

    <CommandMethod("3738", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3738()
        SolLayerChange("3738")
    End Sub

    <CommandMethod("3739", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3739()
        SolLayerChange("3739")
    End Sub

    <CommandMethod("3740", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3740()
        ' 3740 minus 3611 plus 1 equals 130. Eight codes remain after it, 3741 through 3748.
        SolLayerChange("3740")
    End Sub

    <CommandMethod("3741", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3741()
        SolLayerChange("3741")
    End Sub

    <CommandMethod("3742", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3742()
        SolLayerChange("3742")
    End Sub

    <CommandMethod("3743", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3743()
        SolLayerChange("3743")
    End Sub

    <CommandMethod("3744", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3744()
        SolLayerChange("3744")
    End Sub

    <CommandMethod("3745", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3745()
        SolLayerChange("3745")
    End Sub

    <CommandMethod("3746", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3746()
        SolLayerChange("3746")
    End Sub

    <CommandMethod("3747", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3747()
        ' 3747 is the 137th code, which leaves 3748 as the 138th and last: 3748 minus 3611 plus 1
        ' equals 138.
        SolLayerChange("3747")
    End Sub

    ''' <summary>
    ''' 3748 closes the range. A new code needs its own method with the number in the attribute and
    ''' the argument, because nothing in this file maps a typed number to SolLayerChange any other
    ''' way.
    ''' </summary>
    <CommandMethod("3748", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3748()
        ' The range ends at this key. The next number, 3749, has no CommandMethod in this file, so
        ' typing it reaches none of these handlers.
        SolLayerChange("3748")
    End Sub

End Class
End Namespace
