Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

#Region "Number Command"
        ''' <summary>
        ''' Each method in this region registers one command, and the number in the attribute is the
        ''' name users type. The method then passes that same number as text to SolLayerChange. The
        ''' block runs from 7199 to 7336 without gaps, which is 138 commands. To add or remove one,
        ''' change the attribute, the method name and the string together. The compiler does not
        ''' check that the three agree.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7199",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7199()
            ' This string must match the command name in the attribute above. It picks the stored
            ' layer setting, so a mismatch would apply a different number's setting from the one
            ' the user typed, and nothing would report an error.
            SolLayerChange("7199")
        End Sub
        ''' <summary>
        ''' AutoCAD finds a command by its attribute name, not by the method name. The method names
        ''' only have to be unique within the class. Keeping them in step with the number makes a
        ''' mismatch easy to spot when reading down the list.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7200",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7200()
            ' The argument is text, not an integer. This keeps it in the same form the user typed,
            ' so it can be compared to the command name character for character.
            SolLayerChange("7200")
        End Sub
        ''' <summary>
        ''' The UsePickSet flag lets this command receive objects the user selected before typing
        ''' 7201, and SolLayerChange decides whether to use them. No Transparent flag is given, so
        ''' the default modal behaviour applies and the command cannot be started from inside
        ''' another running command.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7201",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7201()
            ' 7201 is the third command of the block: 7201 − 7199 + 1 = 3, and the same offset
            ' rule places every later number.
            SolLayerChange("7201")
        End Sub
        ''' <summary>
        ''' The attribute's two arguments are split over two lines, which Visual Basic allows after
        ''' a comma without a line-continuation character.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7202",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7202()
            ' No Try block surrounds the call, so any exception raised inside SolLayerChange for
            ' 7202 passes straight back to AutoCAD's command handling.
            SolLayerChange("7202")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7203",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7203()
            ' The text is a literal rather than an integer turned into text with ToString, so no
            ' culture or number-format setting can change the four characters passed.
            SolLayerChange("7203")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7204",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7204()
            ' This is position six in the block (7204 − 7198 = 6), and each step up in number adds
            ' one command and five source lines.
            SolLayerChange("7204")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7205",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7205()
            ' AutoCAD registers only parameterless Subs as commands, so the number cannot arrive
            ' as an argument and has to be written into each body instead.
            SolLayerChange("7205")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7206",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7206()
            ' The method is not Shared, so AutoCAD runs it on an instance of this class kept for
            ' the active document, and SolLayerChange is called on that instance.
            SolLayerChange("7206")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7207",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7207()
            ' This is the ninth command: 7207 − 7198 = 9, the same rule that gives 138 for 7336.
            SolLayerChange("7207")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7208",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7208()
            ' Without UsePickSet, a selection made before typing 7208 would not reach the command.
            ' The flag is set per method, so removing it here changes this one command only.
            SolLayerChange("7208")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7209",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7209()
            ' The command runs in document context rather than with the Session flag, so AutoCAD
            ' locks the active document for the duration of this call.
            SolLayerChange("7209")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7210",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7210()
            ' This is the twelfth command (7210 − 7198 = 12) and the first of the ten numbers 7210
            ' to 7219.
            SolLayerChange("7210")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7211",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7211()
            ' The Sub name holds the number unquoted, so a search for "7211" with its quotes finds
            ' exactly two places in this file, the attribute and this call.
            SolLayerChange("7211")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7212",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7212()
            ' Nothing is returned or read back, so the command's whole effect is whatever
            ' SolLayerChange does with "7212".
            SolLayerChange("7212")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7213",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7213()
            ' A transposed literal such as "7231" here would still compile and would name another
            ' command in this same block, so compare the last two digits with the attribute.
            SolLayerChange("7213")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7214",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7214()
            ' This is the sixteenth command (7214 − 7198 = 16), and 122 more follow it, since 7336
            ' − 7214 = 122.
            SolLayerChange("7214")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7215",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7215()
            ' As text, "7215" is not equal to "07215" or " 7215", even though all three convert to
            ' the same integer, so no padding or spaces may creep in.
            SolLayerChange("7215")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7216",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7216()
            ' 7216 is the eighteenth command, and its five-line unit sits directly after 7215's,
            ' which keeps the listing ascending with no gaps.
            SolLayerChange("7216")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7217",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7217()
            ' The call is the last statement, so once SolLayerChange returns normally, control
            ' goes straight back to AutoCAD and the 7217 command ends.
            SolLayerChange("7217")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7218",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7218()
            ' This is the twentieth command: 7218 − 7198 = 20.
            SolLayerChange("7218")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7219",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7219()
            ' 7219 closes the 721x group, and the ten numbers 7210 to 7219 take up fifty source
            ' lines at five lines each.
            SolLayerChange("7219")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7220",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7220()
            ' This is the twenty-second command, and 7220 is also the first of the 722x group, ten
            ' commands that end with 7229.
            SolLayerChange("7220")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7221",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7221()
            ' An exception from SolLayerChange ends the 7221 command at this line, because there
            ' is no handler here and no later statement to reach.
            SolLayerChange("7221")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7222",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7222()
            ' 7222 sits 114 commands before the end of the block (7336 − 7222 = 114).
            SolLayerChange("7222")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7223",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7223()
            ' The selection that is active when the user types 7223 is available to SolLayerChange
            ' only because of the UsePickSet flag on this method's attribute.
            SolLayerChange("7223")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7224",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7224()
            ' This is the twenty-sixth command: 7224 − 7198 = 26.
            SolLayerChange("7224")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7225",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7225()
            ' Because the literal is identical to the attribute, a text search for "7225" finds
            ' both the command name and the value it sends.
            SolLayerChange("7225")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7226",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7226()
            ' Registration comes from the attribute alone, so deleting this unit removes the 7226
            ' command without editing any list elsewhere in this file.
            SolLayerChange("7226")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7227",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7227()
            ' 7227 is the twenty-ninth command, and 109 commands remain after it (7336 − 7227 =
            ' 109).
            SolLayerChange("7227")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7228",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7228()
            ' A per-document instance runs this method, so any state SolLayerChange keeps in
            ' instance fields for 7228 is separate for each open drawing.
            SolLayerChange("7228")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7229",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7229()
            ' This is the last of the 722x group, and it is thirty-first overall, since 7229 −
            ' 7198 = 31.
            SolLayerChange("7229")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7230",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7230()
            ' No argument check is needed here because the value is fixed at compile time, and
            ' "7230" is never empty or null.
            SolLayerChange("7230")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7231",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7231()
            ' This is the thirty-third command (7231 − 7198 = 33), and 105 follow it (7336 − 7231
            ' = 105).
            SolLayerChange("7231")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7232",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7232()
            ' The flag argument is the single value UsePickSet. Another flag would be joined with
            ' Or, for example UsePickSet Or Redraw, and would then apply to 7232 alone.
            SolLayerChange("7232")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7233",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7233()
            ' This is the thirty-fifth command: 7233 − 7198 = 35.
            SolLayerChange("7233")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7234",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7234()
            ' The method reads nothing from the command line, so any prompt the user sees after
            ' typing 7234 has to come from SolLayerChange.
            SolLayerChange("7234")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7235",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7235()
            ' 7235 is 101 commands from the last one (7336 − 7235 = 101).
            SolLayerChange("7235")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7236",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7236()
            ' The Sub is Public and has no parameters, so other code can call it directly. That
            ' route skips AutoCAD's command handling, so the pick-set flag plays no part.
            SolLayerChange("7236")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7237",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7237()
            ' This is the thirty-ninth command: 7237 − 7198 = 39.
            SolLayerChange("7237")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7238",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7238()
            ' 7238 is the fortieth command (7238 − 7198 = 40), one before the 723x group ends at
            ' 7239.
            SolLayerChange("7238")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7239",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7239()
            ' 7239 ends the 723x group, whose ten units, 7230 to 7239, take up fifty lines.
            SolLayerChange("7239")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7240",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7240()
            ' The attribute and this call both hold the quoted text "7240", and they are the only
            ' two places in the file where it appears.
            SolLayerChange("7240")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7241",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7241()
            ' This is the forty-third command: 7241 − 7198 = 43, and 95 commands remain after it.
            SolLayerChange("7241")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7242",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7242()
            ' The call runs synchronously, so the 7242 command finishes only after SolLayerChange
            ' returns.
            SolLayerChange("7242")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7243",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7243()
            ' This is the forty-fifth command: 7243 − 7198 = 45.
            SolLayerChange("7243")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7244",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7244()
            ' Objects selected before 7244 is typed reach the command through UsePickSet. Objects
            ' picked afterwards would need a prompt inside SolLayerChange, since nothing here asks
            ' for one.
            SolLayerChange("7244")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7245",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7245()
            ' 7245 is ninety-one places from the end: 7336 − 7245 = 91.
            SolLayerChange("7245")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7246",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7246()
            ' This is the forty-eighth command (7246 − 7198 = 48).
            SolLayerChange("7246")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7247",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7247()
            ' This is the forty-ninth command. 7247 and 7274 share the same digits, so check both
            ' units when editing either.
            SolLayerChange("7247")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7248",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7248()
            ' This is the fiftieth command: 7248 − 7198 = 50, so the first fifty numbers run from
            ' 7199 to 7248.
            SolLayerChange("7248")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7249",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7249()
            ' The literal is a compile-time constant, so it needs no conversion at run time and
            ' cannot fail to parse here.
            SolLayerChange("7249")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7250",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7250()
            ' 7250 is the fifty-second command, and 86 follow it (7336 − 7250 = 86).
            SolLayerChange("7250")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7251",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7251()
            ' This attribute sits on an instance method, so the first numbered command typed in a
            ' drawing makes AutoCAD create that drawing's instance of this class before
            ' SolLayerChange runs.
            SolLayerChange("7251")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7252",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7252()
            ' This is the fifty-fourth command: 7252 − 7198 = 54.
            SolLayerChange("7252")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7253",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7253()
            ' Removing UsePickSet here would change 7253 alone and leave every neighbouring
            ' command with the flag, because flags are set per method, not per class.
            SolLayerChange("7253")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7254",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7254()
            ' This is the fifty-sixth command, and 82 commands remain after 7254.
            SolLayerChange("7254")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7255",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7255()
            ' 7255 is the fifty-seventh command (7255 − 7198 = 57).
            SolLayerChange("7255")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7256",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7256()
            ' This is the fifty-eighth command: 7256 − 7198 = 58.
            SolLayerChange("7256")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7257",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7257()
            ' The method has no local variables, so nothing about a run of 7257 is kept in this
            ' method for the next run.
            SolLayerChange("7257")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7258",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7258()
            ' This is the sixtieth command (7258 − 7198 = 60), and the sixty-first is 7259.
            SolLayerChange("7258")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7259",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7259()
            ' 7259 ends the 725x group, and 77 commands remain after it.
            SolLayerChange("7259")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7260",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7260()
            ' This is the sixty-second command: 7260 − 7198 = 62.
            SolLayerChange("7260")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7261",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7261()
            ' Because it is written as a literal, "7261" always has exactly four characters, and
            ' nothing here trims, pads or reformats it before the call.
            SolLayerChange("7261")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7262",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7262()
            ' This is the sixty-fourth command, and 74 follow it (7336 − 7262 = 74).
            SolLayerChange("7262")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7263",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7263()
            ' This is the sixty-fifth command: 7263 − 7198 = 65.
            SolLayerChange("7263")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7264",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7264()
            ' This is the sixty-sixth command. 7264 and 7246 share digits, so compare them digit
            ' by digit after copying a unit.
            SolLayerChange("7264")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7265",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7265()
            ' This is the sixty-seventh command: 7265 − 7198 = 67.
            SolLayerChange("7265")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7266",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7266()
            ' This is the sixty-eighth command, one short of the block's halfway count of 69.
            SolLayerChange("7266")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7267",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7267()
            ' 7267 is the sixty-ninth command and the last of the first half: 138 ÷ 2 = 69, and
            ' 7199 + 68 = 7267.
            SolLayerChange("7267")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7268",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7268()
            ' 7268 opens the second half of the block. It is the seventieth command, and 69
            ' commands run from here to 7336.
            SolLayerChange("7268")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7269",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7269()
            ' This is the seventy-first command: 7269 − 7198 = 71.
            SolLayerChange("7269")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7270",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7270()
            ' The UsePickSet flag takes effect when 7270 is typed as a command, not when the Sub
            ' is called directly from code.
            SolLayerChange("7270")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7271",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7271()
            ' This is the seventy-third command, and 65 remain after 7271.
            SolLayerChange("7271")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7272",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7272()
            ' This is the seventy-fourth command: 7272 − 7198 = 74.
            SolLayerChange("7272")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7273",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7273()
            ' Document context means the active drawing is already locked during this call, so
            ' SolLayerChange can change it without taking its own lock.
            SolLayerChange("7273")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7274",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7274()
            ' This is the seventy-sixth command, and it pairs with 7247 as a digit swap to watch
            ' for when copying.
            SolLayerChange("7274")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7275",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7275()
            ' This is the seventy-seventh command: 7275 − 7198 = 77.
            SolLayerChange("7275")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7276",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7276()
            ' 7276 is sixty commands from the end: 7336 − 7276 = 60.
            SolLayerChange("7276")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7277",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7277()
            ' This is the seventy-ninth command: 7277 − 7198 = 79.
            SolLayerChange("7277")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7278",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7278()
            ' This is the eightieth command, so 7199 to 7278 make eighty numbers together.
            SolLayerChange("7278")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7279",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7279()
            ' 7279 ends the 727x group, and fifty-seven commands remain after it.
            SolLayerChange("7279")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7280",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7280()
            ' This is the eighty-second command: 7280 − 7198 = 82.
            SolLayerChange("7280")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7281",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7281()
            ' The method body has no branch, so "7281" is passed on every run, whether or not
            ' there is a pick set.
            SolLayerChange("7281")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7282",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7282()
            ' This is the eighty-fourth command, and 54 follow it.
            SolLayerChange("7282")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7283",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7283()
            ' This is the eighty-fifth command: 7283 − 7198 = 85.
            SolLayerChange("7283")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7284",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7284()
            ' A search for the quoted "7284" finds the attribute and this line, while the Sub name
            ' holds the number unquoted.
            SolLayerChange("7284")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7285",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7285()
            ' This is the eighty-seventh command: 7285 − 7198 = 87, and 51 remain after it.
            SolLayerChange("7285")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7286",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7286()
            ' This is the eighty-eighth command: 7286 − 7198 = 88.
            SolLayerChange("7286")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7287",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7287()
            ' This is the eighty-ninth command, and 49 follow it (7336 − 7287 = 49).
            SolLayerChange("7287")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7288",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7288()
            ' This is the ninetieth command: 7288 − 7198 = 90.
            SolLayerChange("7288")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7289",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7289()
            ' 7289 ends the 728x group, which brings the count to ninety-one commands up to here.
            SolLayerChange("7289")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7290",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7290()
            ' This is the ninety-second command: 7290 − 7198 = 92.
            SolLayerChange("7290")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7291",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7291()
            ' This is the ninety-third command, and 45 remain after 7291.
            SolLayerChange("7291")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7292",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7292()
            ' This is the ninety-fourth command: 7292 − 7198 = 94.
            SolLayerChange("7292")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7293",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7293()
            ' This is the ninety-fifth command. It passes "7293" and never a computed value, so
            ' each unit works without reference to its neighbours.
            SolLayerChange("7293")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7294",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7294()
            ' This is the ninety-sixth command: 7294 − 7198 = 96.
            SolLayerChange("7294")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7295",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7295()
            ' This is the ninety-seventh command, and 41 follow it.
            SolLayerChange("7295")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7296",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7296()
            ' This is the ninety-eighth command: 7296 − 7198 = 98.
            SolLayerChange("7296")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7297",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7297()
            ' This is the ninety-ninth command. 7297 and 7279 share digits, so check the last two
            ' after copying a unit.
            SolLayerChange("7297")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7298",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7298()
            ' This is the hundredth command: 7298 − 7198 = 100.
            SolLayerChange("7298")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7299",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7299()
            ' 7299 is the 101st command and the last one below 7300, so the numbers from 7199 up
            ' to here cover 101 commands.
            SolLayerChange("7299")
        End Sub
        ''' <summary>
        ''' The four-digit form continues past 7300 unchanged. Every command in the block has
        ''' exactly four digits, and the numbers pass through as strings with no arithmetic on them.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7300",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7300()
            ' 7300 is the 102nd command (7300 − 7198 = 102). The 73xx numbers from here to 7336
            ' add 37 units, and 101 + 37 = 138.
            SolLayerChange("7300")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7301",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7301()
            ' This is the 103rd command: 7301 − 7198 = 103.
            SolLayerChange("7301")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7302",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7302()
            ' Like every unit, it relies on UsePickSet for any objects selected before 7302 was
            ' typed.
            SolLayerChange("7302")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7303",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7303()
            ' This is the 105th command, and 33 remain after 7303.
            SolLayerChange("7303")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7304",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7304()
            ' This is the 106th command: 7304 − 7198 = 106.
            SolLayerChange("7304")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7305",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7305()
            ' The call sits in a parameterless Sub, which lets AutoCAD register 7305. Adding a
            ' parameter would stop the method from being a command.
            SolLayerChange("7305")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7306",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7306()
            ' This is the 108th command, and 30 follow it (7336 − 7306 = 30).
            SolLayerChange("7306")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7307",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7307()
            ' This is the 109th command: 7307 − 7198 = 109.
            SolLayerChange("7307")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7308",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7308()
            ' This is the 110th command. The number is fixed text and is never read from a setting
            ' in this method.
            SolLayerChange("7308")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7309",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7309()
            ' 7309 ends the 730x group, and 27 commands remain after it.
            SolLayerChange("7309")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7310",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7310()
            ' This is the 112th command: 7310 − 7198 = 112.
            SolLayerChange("7310")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7311",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7311()
            ' An exception from SolLayerChange is not caught here, so AutoCAD receives it as a
            ' failure of the 7311 command.
            SolLayerChange("7311")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7312",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7312()
            ' This is the 114th command, and 24 follow it.
            SolLayerChange("7312")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7313",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7313()
            ' This is the 115th command: 7313 − 7198 = 115. 7313 and 7331 share digits, so check
            ' both after copying.
            SolLayerChange("7313")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7314",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7314()
            ' This is the 116th command, and 22 remain after 7314.
            SolLayerChange("7314")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7315",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7315()
            ' This is the 117th command: 7315 − 7198 = 117.
            SolLayerChange("7315")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7316",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7316()
            ' The instance that runs 7316 belongs to the active drawing, which is the same drawing
            ' the document lock covers during the call.
            SolLayerChange("7316")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7317",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7317()
            ' This is the 119th command, and 17 follow it.
            SolLayerChange("7317")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7318",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7318()
            ' This is the 120th command: 7318 − 7198 = 120.
            SolLayerChange("7318")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7319",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7319()
            ' 7319 ends the 731x group, which brings the count to 121 commands up to here.
            SolLayerChange("7319")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7320",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7320()
            ' This is the 122nd command, and 14 remain after 7320.
            SolLayerChange("7320")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7321",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7321()
            ' This is the 123rd command: 7321 − 7198 = 123.
            SolLayerChange("7321")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7322",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7322()
            ' This method shows no prompt, so any input the 7322 command needs must be requested
            ' inside SolLayerChange.
            SolLayerChange("7322")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7323",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7323()
            ' This is the 125th command, and 11 follow it.
            SolLayerChange("7323")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7324",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7324()
            ' This is the 126th command: 7324 − 7198 = 126.
            SolLayerChange("7324")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7325",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7325()
            ' This is the 127th command. 7325 and 7352 share digits, but 7352 lies outside this
            ' block's range of 7199 to 7336.
            SolLayerChange("7325")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7326",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7326()
            ' This is the 128th command: 7326 − 7198 = 128, and eight commands remain after it.
            SolLayerChange("7326")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7327",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7327()
            ' This is the 129th command, and seven follow it, 7328 to 7334 plus 7335 and 7336
            ' minus the two already counted.
            SolLayerChange("7327")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7328",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7328()
            ' This is the 130th command: 7328 − 7198 = 130.
            SolLayerChange("7328")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7329",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7329()
            ' 7329 ends the 732x group, and the seven commands 7330 to 7336 remain.
            SolLayerChange("7329")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7330",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7330()
            ' This is the 132nd command. The 733x group here has only seven members and stops at
            ' 7336.
            SolLayerChange("7330")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7331",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7331()
            ' This is the 133rd command. Watch for a swap with 7313 when copying this unit.
            SolLayerChange("7331")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7332",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7332()
            ' This is the 134th command: 7332 − 7198 = 134.
            SolLayerChange("7332")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7333",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7333()
            ' This is the 135th command. With three repeated digits, a dropped or extra 3 is easy
            ' to miss, so count four characters in both strings.
            SolLayerChange("7333")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7334",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7334()
            ' This is the 136th command, and two remain after it, 7335 and 7336.
            SolLayerChange("7334")
        End Sub
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7335",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7335()
            ' This is the 137th command, one before the last. Its literal must read 7335, not the
            ' 7336 used by the unit that follows.
            SolLayerChange("7335")
        End Sub

        ''' <summary>
        ''' This is the last number in the block. Each number should be registered in only one
        ''' block, so that typing it always means one stored setting. Check the neighbouring blocks
        ''' before extending this range past 7336 or below 7199.
        ''' </summary>
        <Autodesk.AutoCAD.Runtime.CommandMethodAttribute("7336",
                Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7336()
            ' As with every other command here, the only work is the single call with the
            ' command's own number. Any per-command difference has to come from the setting stored
            ' under that number, not from code in this method.
            SolLayerChange("7336")
        End Sub
#End Region


    End Class
End Namespace
