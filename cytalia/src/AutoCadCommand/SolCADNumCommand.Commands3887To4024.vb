Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each command here registers a number, 3887 through 4024 in steps of one (138 commands), as
    ''' its AutoCAD command name, so the user runs it by typing that number at the command line.
    ''' CommandFlags.UsePickSet lets the command see objects the user selected before typing the
    ''' number, instead of AutoCAD clearing that selection when the command starts. Every command
    ''' sends its work through SolLayerChange, so behaviour belongs there and these wrappers should
    ''' stay one line each. Because the methods are not Shared, AutoCAD creates an instance of this
    ''' class for each document that runs one of them.
    ''' </summary>
    <CommandMethod("3887", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3887()
        ' The string passed here, not the method name, decides which number SolLayerChange
        ' receives. It must match the CommandMethod name two lines above. For example, if "3887"
        ' at the prompt passed "3888", the user would get the result meant for 3888 with no sign
        ' of the mismatch. The number travels as text, exactly as written in the literal.
        SolLayerChange("3887")
    End Sub

    ''' <summary>
    ''' This is the second command: subtracting 3886 from any number gives its position in the
    ''' range, so 3888 is second and 4024 is the 138th.
    ''' </summary>
    <CommandMethod("3888", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3888()
        ' Only the number text reaches SolLayerChange; the pick set is not passed as an argument,
        ' so SolLayerChange has to read the current selection itself if it needs it.
        SolLayerChange("3888")
    End Sub

    ''' <summary>
    ''' No CommandFlags.Session is given, so this command runs in the context of the active drawing
    ''' rather than the application context.
    ''' </summary>
    <CommandMethod("3889", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3889()
        ' No wrapper has a Try block, so an exception thrown inside SolLayerChange passes straight
        ' through this Sub to AutoCAD's command dispatcher.
        SolLayerChange("3889")
    End Sub

    ''' <summary>
    ''' Only UsePickSet is set, and CommandFlags.Modal has the value zero, so the command is modal
    ''' by default and cannot start while another command is active.
    ''' </summary>
    <CommandMethod("3890", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3890()
        ' Because the command is modal, typing 3890 while another command is waiting for input
        ' sends those digits to that prompt instead of calling this method.
        SolLayerChange("3890")
    End Sub

    ''' <summary>
    ''' There is no Transparent flag, so the number cannot be run from inside another command with
    ''' the apostrophe prefix; only a fresh command prompt reaches it.
    ''' </summary>
    <CommandMethod("3891", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3891()
        ' A Sub declared without an access modifier is Public in a Visual Basic class, so every
        ' wrapper in this file is public even though none says so.
        SolLayerChange("3891")
    End Sub

    ''' <summary>
    ''' All files of the partial class SolCADNumCommand compile into one class, so a second
    ''' SolNumberCommand3892 in any of them would be a duplicate-member compile error.
    ''' </summary>
    <CommandMethod("3892", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3892()
        ' Command methods take no parameters, so the hard-coded literal is the only way this
        ' command tells SolLayerChange which number started it.
        SolLayerChange("3892")
    End Sub

    ''' <summary>
    ''' When the user types 3893, AutoCAD finds the command registered under that name, calls
    ''' SolNumberCommand3893 on this drawing's instance, and that passes "3893" on to
    ''' SolLayerChange.
    ''' </summary>
    <CommandMethod("3893", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3893()
        SolLayerChange("3893")
    End Sub

    ''' <summary>
    ''' Each drawing has its own instance, so any instance field of this class set while 3894 runs
    ''' in one drawing is not seen when 3894 runs in another open drawing.
    ''' </summary>
    <CommandMethod("3894", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3894()
        SolLayerChange("3894")
    End Sub

    <CommandMethod("3895", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3895()
        ' The Sub returns nothing, so the command has no result beyond whatever SolLayerChange
        ' does, and the wrapper has no value to check.
        SolLayerChange("3895")
    End Sub

    <CommandMethod("3896", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3896()
        SolLayerChange("3896")
    End Sub

    <CommandMethod("3897", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3897()
        ' Running 3897 and then 3898 calls SolLayerChange twice with separate arguments, and
        ' nothing in these wrappers carries over from one call to the next.
        SolLayerChange("3897")
    End Sub

    <CommandMethod("3898", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3898()
        SolLayerChange("3898")
    End Sub

    <CommandMethod("3899", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3899()
        SolLayerChange("3899")
    End Sub

    <CommandMethod("3900", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3900()
        ' 3900 is the 14th command (3900 minus 3886); the change in the hundreds digit needs no
        ' special handling because the literal is simply four characters.
        SolLayerChange("3900")
    End Sub

    <CommandMethod("3901", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3901()
        SolLayerChange("3901")
    End Sub

    <CommandMethod("3902", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3902()
        SolLayerChange("3902")
    End Sub

    <CommandMethod("3903", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3903()
        SolLayerChange("3903")
    End Sub

    <CommandMethod("3904", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3904()
        SolLayerChange("3904")
    End Sub

    ''' <summary>
    ''' If this block is deleted, typing 3905 no longer reaches SolLayerChange at all and AutoCAD
    ''' reports an unknown command; it does not fall back to a neighbouring number.
    ''' </summary>
    <CommandMethod("3905", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3905()
        SolLayerChange("3905")
    End Sub

    <CommandMethod("3906", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3906()
        SolLayerChange("3906")
    End Sub

    <CommandMethod("3907", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3907()
        ' The argument is the String literal "3907", not the Integer 3907; any arithmetic on it
        ' depends on how SolLayerChange converts the text.
        SolLayerChange("3907")
    End Sub

    <CommandMethod("3908", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3908()
        SolLayerChange("3908")
    End Sub

    <CommandMethod("3909", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3909()
        SolLayerChange("3909")
    End Sub

    <CommandMethod("3910", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3910()
        ' 3910 is the 24th command (3910 minus 3886), a handy checkpoint when counting blocks from
        ' the top.
        SolLayerChange("3910")
    End Sub

    <CommandMethod("3911", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3911()
        SolLayerChange("3911")
    End Sub

    <CommandMethod("3912", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3912()
        SolLayerChange("3912")
    End Sub

    <CommandMethod("3913", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3913()
        SolLayerChange("3913")
    End Sub

    <CommandMethod("3914", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3914()
        SolLayerChange("3914")
    End Sub

    <CommandMethod("3915", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3915()
        SolLayerChange("3915")
    End Sub

    <CommandMethod("3916", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3916()
        SolLayerChange("3916")
    End Sub

    <CommandMethod("3917", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3917()
        SolLayerChange("3917")
    End Sub

    ''' <summary>
    ''' Registration is found from the attribute on each method, not from the method's place in the
    ''' file, so reordering these blocks changes nothing at runtime.
    ''' </summary>
    <CommandMethod("3918", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3918()
        SolLayerChange("3918")
    End Sub

    <CommandMethod("3919", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3919()
        SolLayerChange("3919")
    End Sub

    <CommandMethod("3920", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3920()
        SolLayerChange("3920")
    End Sub

    <CommandMethod("3921", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3921()
        SolLayerChange("3921")
    End Sub

    <CommandMethod("3922", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3922()
        SolLayerChange("3922")
    End Sub

    <CommandMethod("3923", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3923()
        SolLayerChange("3923")
    End Sub

    <CommandMethod("3924", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3924()
        SolLayerChange("3924")
    End Sub

    <CommandMethod("3925", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3925()
        ' The attribute name and the literal are separate strings that the compiler never
        ' compares, so a typo in only one of them still builds without warning.
        SolLayerChange("3925")
    End Sub

    <CommandMethod("3926", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3926()
        SolLayerChange("3926")
    End Sub

    <CommandMethod("3927", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3927()
        SolLayerChange("3927")
    End Sub

    <CommandMethod("3928", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3928()
        SolLayerChange("3928")
    End Sub

    <CommandMethod("3929", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3929()
        SolLayerChange("3929")
    End Sub

    <CommandMethod("3930", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3930()
        ' 3930 is the 44th command (3930 minus 3886); the blocks above it, from 3887, number 43.
        SolLayerChange("3930")
    End Sub

    <CommandMethod("3931", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3931()
        SolLayerChange("3931")
    End Sub

    <CommandMethod("3932", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3932()
        SolLayerChange("3932")
    End Sub

    <CommandMethod("3933", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3933()
        SolLayerChange("3933")
    End Sub

    <CommandMethod("3934", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3934()
        SolLayerChange("3934")
    End Sub

    <CommandMethod("3935", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3935()
        SolLayerChange("3935")
    End Sub

    <CommandMethod("3936", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3936()
        SolLayerChange("3936")
    End Sub

    <CommandMethod("3937", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3937()
        SolLayerChange("3937")
    End Sub

    <CommandMethod("3938", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3938()
        SolLayerChange("3938")
    End Sub

    <CommandMethod("3939", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3939()
        ' To change the behaviour of a single number, add the extra flag with Or in that attribute
        ' only, so the other commands in the range keep UsePickSet alone.
        SolLayerChange("3939")
    End Sub

    <CommandMethod("3940", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3940()
        SolLayerChange("3940")
    End Sub

    <CommandMethod("3941", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3941()
        SolLayerChange("3941")
    End Sub

    <CommandMethod("3942", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3942()
        SolLayerChange("3942")
    End Sub

    <CommandMethod("3943", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3943()
        SolLayerChange("3943")
    End Sub

    <CommandMethod("3944", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3944()
        SolLayerChange("3944")
    End Sub

    <CommandMethod("3945", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3945()
        SolLayerChange("3945")
    End Sub

    <CommandMethod("3946", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3946()
        SolLayerChange("3946")
    End Sub

    <CommandMethod("3947", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3947()
        SolLayerChange("3947")
    End Sub

    <CommandMethod("3948", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3948()
        SolLayerChange("3948")
    End Sub

    <CommandMethod("3949", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3949()
        SolLayerChange("3949")
    End Sub

    <CommandMethod("3950", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3950()
        SolLayerChange("3950")
    End Sub

    <CommandMethod("3951", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3951()
        SolLayerChange("3951")
    End Sub

    <CommandMethod("3952", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3952()
        SolLayerChange("3952")
    End Sub

    <CommandMethod("3953", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3953()
        SolLayerChange("3953")
    End Sub

    <CommandMethod("3954", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3954()
        SolLayerChange("3954")
    End Sub

    <CommandMethod("3955", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3955()
        ' 3955 is the 69th of 138 commands, so it ends the first half of the range, 3887 to 3955;
        ' the second half runs from 3956 to 4024.
        SolLayerChange("3955")
    End Sub

    <CommandMethod("3956", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3956()
        ' 3956 opens the second half and is the 70th command (3956 minus 3886), which leaves 68
        ' more blocks from 3957 to 4024.
        SolLayerChange("3956")
    End Sub

    <CommandMethod("3957", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3957()
        SolLayerChange("3957")
    End Sub

    <CommandMethod("3958", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3958()
        SolLayerChange("3958")
    End Sub

    <CommandMethod("3959", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3959()
        SolLayerChange("3959")
    End Sub

    <CommandMethod("3960", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3960()
        SolLayerChange("3960")
    End Sub

    <CommandMethod("3961", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3961()
        SolLayerChange("3961")
    End Sub

    <CommandMethod("3962", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3962()
        SolLayerChange("3962")
    End Sub

    <CommandMethod("3963", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3963()
        SolLayerChange("3963")
    End Sub

    <CommandMethod("3964", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3964()
        SolLayerChange("3964")
    End Sub

    <CommandMethod("3965", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3965()
        ' 3965 is the 79th command; counting by position works only while the range stays
        ' unbroken, so removing one block shifts every later position by one.
        SolLayerChange("3965")
    End Sub

    <CommandMethod("3966", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3966()
        SolLayerChange("3966")
    End Sub

    <CommandMethod("3967", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3967()
        SolLayerChange("3967")
    End Sub

    <CommandMethod("3968", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3968()
        SolLayerChange("3968")
    End Sub

    <CommandMethod("3969", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3969()
        SolLayerChange("3969")
    End Sub

    <CommandMethod("3970", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3970()
        SolLayerChange("3970")
    End Sub

    <CommandMethod("3971", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3971()
        SolLayerChange("3971")
    End Sub

    <CommandMethod("3972", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3972()
        SolLayerChange("3972")
    End Sub

    <CommandMethod("3973", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3973()
        SolLayerChange("3973")
    End Sub

    <CommandMethod("3974", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3974()
        SolLayerChange("3974")
    End Sub

    <CommandMethod("3975", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3975()
        ' The pick set is read at the moment the number is typed, so objects the user selects
        ' after typing 3975 are not part of that pick set.
        SolLayerChange("3975")
    End Sub

    <CommandMethod("3976", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3976()
        SolLayerChange("3976")
    End Sub

    <CommandMethod("3977", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3977()
        SolLayerChange("3977")
    End Sub

    <CommandMethod("3978", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3978()
        SolLayerChange("3978")
    End Sub

    <CommandMethod("3979", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3979()
        SolLayerChange("3979")
    End Sub

    <CommandMethod("3980", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3980()
        SolLayerChange("3980")
    End Sub

    <CommandMethod("3981", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3981()
        SolLayerChange("3981")
    End Sub

    <CommandMethod("3982", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3982()
        SolLayerChange("3982")
    End Sub

    <CommandMethod("3983", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3983()
        ' 3983 is the 97th command (3983 minus 3886), which leaves 41 commands still to come,
        ' ending at 4024.
        SolLayerChange("3983")
    End Sub

    <CommandMethod("3984", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3984()
        SolLayerChange("3984")
    End Sub

    <CommandMethod("3985", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3985()
        SolLayerChange("3985")
    End Sub

    <CommandMethod("3986", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3986()
        SolLayerChange("3986")
    End Sub

    <CommandMethod("3987", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3987()
        SolLayerChange("3987")
    End Sub

    <CommandMethod("3988", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3988()
        SolLayerChange("3988")
    End Sub

    <CommandMethod("3989", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3989()
        SolLayerChange("3989")
    End Sub

    <CommandMethod("3990", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3990()
        SolLayerChange("3990")
    End Sub

    <CommandMethod("3991", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3991()
        SolLayerChange("3991")
    End Sub

    <CommandMethod("3992", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3992()
        ' Like every other literal here, "3992" has no leading zeros, spaces or sign, so it is
        ' exactly the four digits the user types at the prompt.
        SolLayerChange("3992")
    End Sub

    <CommandMethod("3993", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3993()
        SolLayerChange("3993")
    End Sub

    <CommandMethod("3994", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3994()
        SolLayerChange("3994")
    End Sub

    <CommandMethod("3995", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3995()
        SolLayerChange("3995")
    End Sub

    <CommandMethod("3996", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3996()
        SolLayerChange("3996")
    End Sub

    <CommandMethod("3997", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3997()
        SolLayerChange("3997")
    End Sub

    <CommandMethod("3998", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3998()
        SolLayerChange("3998")
    End Sub

    <CommandMethod("3999", CommandFlags.UsePickSet)>
    Sub SolNumberCommand3999()
        ' 3999 is the 113th command and the last one below 4000; those 113 plus the 25 commands
        ' from 4000 to 4024 give the 138 stated at the top.
        SolLayerChange("3999")
    End Sub

    ''' <summary>
    ''' Nothing changes where the numbers reach four thousand. The name and argument are still the
    ''' same four-digit text, and the range stays unbroken, with no gaps or repeats.
    ''' </summary>
    <CommandMethod("4000", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4000()
        ' As text, "4000" sorts after "3999" because '4' follows '3' in the first character, so
        ' text order and number order agree across this step.
        SolLayerChange("4000")
    End Sub

    <CommandMethod("4001", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4001()
        SolLayerChange("4001")
    End Sub

    <CommandMethod("4002", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4002()
        SolLayerChange("4002")
    End Sub

    <CommandMethod("4003", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4003()
        SolLayerChange("4003")
    End Sub

    <CommandMethod("4004", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4004()
        ' 4004 is the 118th command (4004 minus 3886); past 4000 the position formula is
        ' unchanged.
        SolLayerChange("4004")
    End Sub

    <CommandMethod("4005", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4005()
        SolLayerChange("4005")
    End Sub

    <CommandMethod("4006", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4006()
        SolLayerChange("4006")
    End Sub

    <CommandMethod("4007", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4007()
        SolLayerChange("4007")
    End Sub

    <CommandMethod("4008", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4008()
        SolLayerChange("4008")
    End Sub

    <CommandMethod("4009", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4009()
        SolLayerChange("4009")
    End Sub

    <CommandMethod("4010", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4010()
        ' 4010 is the 124th command, which leaves 14 blocks from 4011 to 4024.
        SolLayerChange("4010")
    End Sub

    <CommandMethod("4011", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4011()
        SolLayerChange("4011")
    End Sub

    <CommandMethod("4012", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4012()
        SolLayerChange("4012")
    End Sub

    <CommandMethod("4013", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4013()
        SolLayerChange("4013")
    End Sub

    <CommandMethod("4014", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4014()
        SolLayerChange("4014")
    End Sub

    <CommandMethod("4015", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4015()
        ' Each wrapper holds no state of its own, so running 4015 twice in a row makes two
        ' independent calls with the same argument "4015".
        SolLayerChange("4015")
    End Sub

    <CommandMethod("4016", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4016()
        SolLayerChange("4016")
    End Sub

    <CommandMethod("4017", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4017()
        SolLayerChange("4017")
    End Sub

    <CommandMethod("4018", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4018()
        SolLayerChange("4018")
    End Sub

    <CommandMethod("4019", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4019()
        SolLayerChange("4019")
    End Sub

    <CommandMethod("4020", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4020()
        SolLayerChange("4020")
    End Sub

    <CommandMethod("4021", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4021()
        ' 4021 is the 135th command; only 4022, 4023 and 4024 follow it.
        SolLayerChange("4021")
    End Sub

    <CommandMethod("4022", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4022()
        SolLayerChange("4022")
    End Sub

    <CommandMethod("4023", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4023()
        ' 4023 is the 137th command, the second-to-last; the block after it closes the range.
        SolLayerChange("4023")
    End Sub

    ''' <summary>
    ''' This is the last number in the range. To add 4025, copy this block and change all three
    ''' places together: the CommandMethod name, the method name and the string argument. The method
    ''' name only has to be unique within the class. The command name is what the user types, and
    ''' the argument is what SolLayerChange acts on.
    ''' </summary>
    <CommandMethod("4024", CommandFlags.UsePickSet)>
    Sub SolNumberCommand4024()
        ' 4024 minus 3886 gives 138, which matches the count stated at the top of the file and
        ' confirms there are no gaps or repeats in the range.
        SolLayerChange("4024")
    End Sub

End Class
End Namespace
