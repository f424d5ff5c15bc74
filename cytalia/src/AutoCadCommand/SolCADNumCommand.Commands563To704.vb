Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' UsePickSet keeps the objects the user selected before typing the number and hands them to
    ''' this command. Without the flag, AutoCAD clears that selection as the command starts, and
    ''' SolLayerChange would never see objects picked beforehand. No Transparent flag is given, so
    ''' the command is modal and cannot be started from inside another command's prompt.
    ''' </summary>
    <CommandMethod("563", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand563()
        ' The argument must be exactly the same text as the command name in the attribute above.
        ' If a copied block changes only one of them, typing 564 would act on 563, and nothing
        ' would report the mismatch. The value is passed as a string, not an integer, so it
        ' reaches SolLayerChange in the same form the user typed it.
        SolLayerChange("563")
    End Sub

    ''' <summary>
    ''' Every block below follows the same pattern as the first one. The attribute string is the
    ''' global command name AutoCAD registers when the assembly loads, and that string is what the
    ''' user types. The method name is never typed; it only has to be unique within the class.
    ''' </summary>
    <CommandMethod("564", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand564()
        ' As in every block, the only thing that differs from the previous command is the number.
        ' That number appears twice, once in the attribute and once in the call, and the two must
        ' stay identical.
        SolLayerChange("564")
    End Sub

    ''' <summary>
    ''' Like every command in the range, 565 sets UsePickSet but neither Session nor NoInternalLock.
    ''' It therefore runs in the active document's context, and AutoCAD locks that document for the
    ''' whole call to SolLayerChange.
    ''' </summary>
    <CommandMethod("565", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand565()
        ' 565 is the third command of the range, since its position is 565 - 562 = 3. The same
        ' subtraction gives any command's position: for example, 600 - 562 = 38.
        SolLayerChange("565")
    End Sub

    ''' <summary>
    ''' Each method here is an instance Sub, not Shared. AutoCAD creates one SolCADNumCommand object
    ''' per document the first time one of its instance commands runs there, and later commands in
    ''' that drawing reuse that object.
    ''' </summary>
    <CommandMethod("566", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand566()
        ' No Try block surrounds the call, so an exception thrown by SolLayerChange leaves the
        ' command at once and is reported by AutoCAD rather than by this method.
        SolLayerChange("566")
    End Sub

    ''' <summary>
    ''' The attribute is given a single string, so that text serves as both the global and the local
    ''' command name, and no command group name is set for 567.
    ''' </summary>
    <CommandMethod("567", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand567()
        ' Command names are matched as typed text, so entering 0567 or 567.0 does not run this
        ' method; only the exact three characters 5, 6 and 7 do.
        SolLayerChange("567")
    End Sub

    ''' <summary>
    ''' The position of a block in the file does not affect registration. AutoCAD finds every public
    ''' method carrying CommandMethod by reflection when the assembly loads, so the blocks can be
    ''' reordered freely.
    ''' </summary>
    <CommandMethod("568", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand568()
        ' Since 568 - 562 = 6, five commands of this range come before 568.
        SolLayerChange("568")
    End Sub

    ''' <summary>
    ''' NoUndoMarker is not among the flags, so AutoCAD places an undo marker for the command, and a
    ''' single U after 569 reverses the drawing changes made during it as one step.
    ''' </summary>
    <CommandMethod("569", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand569()
        ' The literal is passed unchanged: nothing here trims, pads or converts it to a number, so
        ' SolLayerChange receives the three-character string "569".
        SolLayerChange("569")
    End Sub

    ''' <summary>
    ''' NoPaperSpace and NoTileMode are both absent, so 570 may be run from a layout in paper space
    ''' as well as from the model tab.
    ''' </summary>
    <CommandMethod("570", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand570()
        ' 570 is the eighth command, as 570 - 562 = 8.
        SolLayerChange("570")
    End Sub

    ''' <summary>
    ''' NoHistory is not set, so after 571 finishes, pressing Enter at an empty command prompt runs
    ''' 571 again.
    ''' </summary>
    <CommandMethod("571", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand571()
        ' The call is the method's only statement, so the command ends as soon as SolLayerChange
        ' returns. Any prompts or output during 571 come from that call, not from here.
        SolLayerChange("571")
    End Sub

    ''' <summary>
    ''' CommandMethod and CommandFlags resolve through the Autodesk.AutoCAD.Runtime import at the
    ''' top; without it, every attribute here would need that namespace written out in full.
    ''' </summary>
    <CommandMethod("572", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand572()
        SolLayerChange("572")
    End Sub

    <CommandMethod("573", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand573()
        SolLayerChange("573")
    End Sub

    ''' <summary>
    ''' This method never reads the pickfirst set itself. When nothing was selected beforehand the
    ''' call still happens, so dealing with an empty selection is left to SolLayerChange.
    ''' </summary>
    <CommandMethod("574", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand574()
        SolLayerChange("574")
    End Sub

    <CommandMethod("575", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand575()
        SolLayerChange("575")
    End Sub

    <CommandMethod("576", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand576()
        SolLayerChange("576")
    End Sub

    <CommandMethod("577", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand577()
        SolLayerChange("577")
    End Sub

    <CommandMethod("578", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand578()
        SolLayerChange("578")
    End Sub

    <CommandMethod("579", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand579()
        SolLayerChange("579")
    End Sub

    ''' <summary>
    ''' 580 is the 18th command, since 580 - 562 = 18.
    ''' </summary>
    <CommandMethod("580", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand580()
        SolLayerChange("580")
    End Sub

    <CommandMethod("581", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand581()
        SolLayerChange("581")
    End Sub

    <CommandMethod("582", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand582()
        SolLayerChange("582")
    End Sub

    <CommandMethod("583", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand583()
        SolLayerChange("583")
    End Sub

    <CommandMethod("584", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand584()
        SolLayerChange("584")
    End Sub

    ''' <summary>
    ''' These commands are modal, so within one drawing only one of them can be running at a time,
    ''' and two numbers never call SolLayerChange at once there through these methods.
    ''' </summary>
    <CommandMethod("585", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand585()
        SolLayerChange("585")
    End Sub

    <CommandMethod("586", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand586()
        SolLayerChange("586")
    End Sub

    <CommandMethod("587", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand587()
        SolLayerChange("587")
    End Sub

    ''' <summary>
    ''' Once the assembly is loaded, 588 stays defined for the rest of the AutoCAD session, because
    ''' a loaded .NET assembly cannot be unloaded from the AutoCAD process.
    ''' </summary>
    <CommandMethod("588", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand588()
        SolLayerChange("588")
    End Sub

    <CommandMethod("589", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand589()
        SolLayerChange("589")
    End Sub

    <CommandMethod("590", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand590()
        ' 590 is the 28th command: 590 - 562 = 28.
        SolLayerChange("590")
    End Sub

    <CommandMethod("591", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand591()
        SolLayerChange("591")
    End Sub

    <CommandMethod("592", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand592()
        SolLayerChange("592")
    End Sub

    <CommandMethod("593", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand593()
        SolLayerChange("593")
    End Sub

    ''' <summary>
    ''' Command methods take no parameters, which is why the number reaches SolLayerChange as a
    ''' literal in the body instead of being passed in by AutoCAD.
    ''' </summary>
    <CommandMethod("594", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand594()
        SolLayerChange("594")
    End Sub

    <CommandMethod("595", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand595()
        SolLayerChange("595")
    End Sub

    ''' <summary>
    ''' Every block keeps the same flags. If one block alone lost UsePickSet, that number would
    ''' start with an emptied selection while its neighbours kept theirs, and no error would show
    ''' the difference.
    ''' </summary>
    <CommandMethod("596", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand596()
        SolLayerChange("596")
    End Sub

    <CommandMethod("597", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand597()
        SolLayerChange("597")
    End Sub

    <CommandMethod("598", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand598()
        SolLayerChange("598")
    End Sub

    <CommandMethod("599", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand599()
        ' 599 is the 37th command and the last one below 600.
        SolLayerChange("599")
    End Sub

    ''' <summary>
    ''' At 600 the commands cross into a new hundred, but nothing changes in the pattern. The names
    ''' are plain strings, so "600" is looked up as typed text, just like "599".
    ''' </summary>
    <CommandMethod("600", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand600()
        ' The position here is 600 - 562 = 38, so the new hundred begins with the 38th command of
        ' the range.
        SolLayerChange("600")
    End Sub

    <CommandMethod("601", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand601()
        SolLayerChange("601")
    End Sub

    <CommandMethod("602", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand602()
        SolLayerChange("602")
    End Sub

    <CommandMethod("603", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand603()
        SolLayerChange("603")
    End Sub

    <CommandMethod("604", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand604()
        ' The argument is a String, so a callee that needs the value as a number must convert it;
        ' Integer.Parse("604") would give 604, while this method itself performs no conversion.
        SolLayerChange("604")
    End Sub

    <CommandMethod("605", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand605()
        SolLayerChange("605")
    End Sub

    <CommandMethod("606", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand606()
        SolLayerChange("606")
    End Sub

    <CommandMethod("607", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand607()
        SolLayerChange("607")
    End Sub

    <CommandMethod("608", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand608()
        SolLayerChange("608")
    End Sub

    <CommandMethod("609", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand609()
        SolLayerChange("609")
    End Sub

    <CommandMethod("610", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand610()
        ' 610 - 562 = 48, so 610 is the 48th command.
        SolLayerChange("610")
    End Sub

    <CommandMethod("611", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand611()
        SolLayerChange("611")
    End Sub

    <CommandMethod("612", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand612()
        SolLayerChange("612")
    End Sub

    <CommandMethod("613", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand613()
        SolLayerChange("613")
    End Sub

    <CommandMethod("614", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand614()
        SolLayerChange("614")
    End Sub

    ''' <summary>
    ''' UsePickSet is the only CommandFlags member used. Another flag would be combined with Or, as
    ''' in CommandFlags.UsePickSet Or CommandFlags.Redraw, and would affect only the block where it
    ''' is added.
    ''' </summary>
    <CommandMethod("615", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand615()
        SolLayerChange("615")
    End Sub

    <CommandMethod("616", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand616()
        SolLayerChange("616")
    End Sub

    <CommandMethod("617", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand617()
        SolLayerChange("617")
    End Sub

    <CommandMethod("618", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand618()
        SolLayerChange("618")
    End Sub

    <CommandMethod("619", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand619()
        SolLayerChange("619")
    End Sub

    <CommandMethod("620", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand620()
        ' 620 - 562 = 58, so 620 is the 58th command.
        SolLayerChange("620")
    End Sub

    <CommandMethod("621", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand621()
        SolLayerChange("621")
    End Sub

    <CommandMethod("622", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand622()
        SolLayerChange("622")
    End Sub

    <CommandMethod("623", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand623()
        SolLayerChange("623")
    End Sub

    <CommandMethod("624", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand624()
        SolLayerChange("624")
    End Sub

    ''' <summary>
    ''' Public matters here: AutoCAD registers only public methods that carry CommandMethod, so
    ''' making this method Private or Friend would remove 625 from the commands that can be typed.
    ''' </summary>
    <CommandMethod("625", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand625()
        SolLayerChange("625")
    End Sub

    <CommandMethod("626", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand626()
        SolLayerChange("626")
    End Sub

    <CommandMethod("627", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand627()
        SolLayerChange("627")
    End Sub

    <CommandMethod("628", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand628()
        SolLayerChange("628")
    End Sub

    <CommandMethod("629", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand629()
        SolLayerChange("629")
    End Sub

    <CommandMethod("630", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand630()
        ' 630 is the 68th command, since 630 - 562 = 68.
        SolLayerChange("630")
    End Sub

    <CommandMethod("631", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand631()
        SolLayerChange("631")
    End Sub

    <CommandMethod("632", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand632()
        SolLayerChange("632")
    End Sub

    <CommandMethod("633", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand633()
        SolLayerChange("633")
    End Sub

    <CommandMethod("634", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand634()
        SolLayerChange("634")
    End Sub

    ''' <summary>
    ''' Nothing in this file passes state from one number to the next; running 635 and then 636
    ''' makes two separate calls, each with its own literal.
    ''' </summary>
    <CommandMethod("635", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand635()
        SolLayerChange("635")
    End Sub

    <CommandMethod("636", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand636()
        SolLayerChange("636")
    End Sub

    <CommandMethod("637", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand637()
        SolLayerChange("637")
    End Sub

    <CommandMethod("638", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand638()
        SolLayerChange("638")
    End Sub

    <CommandMethod("639", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand639()
        SolLayerChange("639")
    End Sub

    <CommandMethod("640", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand640()
        ' 640 is the 78th command: 640 - 562 = 78.
        SolLayerChange("640")
    End Sub

    <CommandMethod("641", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand641()
        SolLayerChange("641")
    End Sub

    <CommandMethod("642", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand642()
        SolLayerChange("642")
    End Sub

    <CommandMethod("643", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand643()
        SolLayerChange("643")
    End Sub

    <CommandMethod("644", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand644()
        SolLayerChange("644")
    End Sub

    ''' <summary>
    ''' A script or another add-in can start this command the way a user does, for example with
    ''' Document.SendStringToExecute and the text "645 ", where the trailing space submits it.
    ''' </summary>
    <CommandMethod("645", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand645()
        SolLayerChange("645")
    End Sub

    <CommandMethod("646", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand646()
        SolLayerChange("646")
    End Sub

    <CommandMethod("647", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand647()
        SolLayerChange("647")
    End Sub

    <CommandMethod("648", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand648()
        SolLayerChange("648")
    End Sub

    <CommandMethod("649", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand649()
        SolLayerChange("649")
    End Sub

    <CommandMethod("650", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand650()
        ' 650 - 562 = 88, so 650 is the 88th command of the range.
        SolLayerChange("650")
    End Sub

    <CommandMethod("651", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand651()
        SolLayerChange("651")
    End Sub

    <CommandMethod("652", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand652()
        SolLayerChange("652")
    End Sub

    <CommandMethod("653", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand653()
        SolLayerChange("653")
    End Sub

    <CommandMethod("654", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand654()
        SolLayerChange("654")
    End Sub

    <CommandMethod("655", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand655()
        SolLayerChange("655")
    End Sub

    <CommandMethod("656", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand656()
        SolLayerChange("656")
    End Sub

    <CommandMethod("657", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand657()
        SolLayerChange("657")
    End Sub

    <CommandMethod("658", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand658()
        SolLayerChange("658")
    End Sub

    <CommandMethod("659", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand659()
        SolLayerChange("659")
    End Sub

    <CommandMethod("660", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand660()
        ' 660 is the 98th command, as 660 - 562 = 98.
        SolLayerChange("660")
    End Sub

    <CommandMethod("661", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand661()
        SolLayerChange("661")
    End Sub

    <CommandMethod("662", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand662()
        ' 662 is the 100th command of the range: 662 - 562 = 100.
        SolLayerChange("662")
    End Sub

    <CommandMethod("663", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand663()
        SolLayerChange("663")
    End Sub

    <CommandMethod("664", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand664()
        SolLayerChange("664")
    End Sub

    <CommandMethod("665", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand665()
        SolLayerChange("665")
    End Sub

    <CommandMethod("666", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand666()
        SolLayerChange("666")
    End Sub

    <CommandMethod("667", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand667()
        ' 667 - 562 = 105, so 667 is the 105th command.
        SolLayerChange("667")
    End Sub

    <CommandMethod("668", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand668()
        SolLayerChange("668")
    End Sub

    <CommandMethod("669", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand669()
        SolLayerChange("669")
    End Sub

    <CommandMethod("670", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand670()
        ' 670 - 562 = 108, making 670 the 108th command.
        SolLayerChange("670")
    End Sub

    <CommandMethod("671", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand671()
        SolLayerChange("671")
    End Sub

    <CommandMethod("672", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand672()
        SolLayerChange("672")
    End Sub

    <CommandMethod("673", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand673()
        SolLayerChange("673")
    End Sub

    <CommandMethod("674", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand674()
        SolLayerChange("674")
    End Sub

    <CommandMethod("675", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand675()
        SolLayerChange("675")
    End Sub

    <CommandMethod("676", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand676()
        SolLayerChange("676")
    End Sub

    <CommandMethod("677", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand677()
        ' 677 - 562 = 115, so 677 is the 115th command.
        SolLayerChange("677")
    End Sub

    <CommandMethod("678", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand678()
        SolLayerChange("678")
    End Sub

    <CommandMethod("679", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand679()
        SolLayerChange("679")
    End Sub

    <CommandMethod("680", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand680()
        ' 680 is the 118th command, since 680 - 562 = 118.
        SolLayerChange("680")
    End Sub

    <CommandMethod("681", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand681()
        SolLayerChange("681")
    End Sub

    <CommandMethod("682", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand682()
        ' 682 - 562 = 120, so 682 is the 120th command.
        SolLayerChange("682")
    End Sub

    <CommandMethod("683", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand683()
        SolLayerChange("683")
    End Sub

    <CommandMethod("684", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand684()
        SolLayerChange("684")
    End Sub

    <CommandMethod("685", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand685()
        SolLayerChange("685")
    End Sub

    <CommandMethod("686", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand686()
        SolLayerChange("686")
    End Sub

    <CommandMethod("687", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand687()
        SolLayerChange("687")
    End Sub

    <CommandMethod("688", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand688()
        SolLayerChange("688")
    End Sub

    <CommandMethod("689", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand689()
        SolLayerChange("689")
    End Sub

    <CommandMethod("690", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand690()
        ' 690 - 562 = 128, so 690 is the 128th command.
        SolLayerChange("690")
    End Sub

    <CommandMethod("691", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand691()
        SolLayerChange("691")
    End Sub

    <CommandMethod("692", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand692()
        SolLayerChange("692")
    End Sub

    <CommandMethod("693", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand693()
        SolLayerChange("693")
    End Sub

    <CommandMethod("694", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand694()
        SolLayerChange("694")
    End Sub

    <CommandMethod("695", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand695()
        ' 695 - 562 = 133, so nine commands follow it, 696 through 704.
        SolLayerChange("695")
    End Sub

    <CommandMethod("696", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand696()
        SolLayerChange("696")
    End Sub

    <CommandMethod("697", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand697()
        SolLayerChange("697")
    End Sub

    <CommandMethod("698", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand698()
        SolLayerChange("698")
    End Sub

    <CommandMethod("699", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand699()
        ' 699 is the 137th command and the last of the 600s: 699 - 562 = 137.
        SolLayerChange("699")
    End Sub

    ''' <summary>
    ''' 700 - 562 = 138, so 700 is the 138th command; its block differs from its neighbours only by
    ''' the comment inside it.
    ''' </summary>
    <CommandMethod("700", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand700()
        ' 700 is handled the same way as every other number. Nothing in this class treats round
        ' numbers specially.
        SolLayerChange("700")
    End Sub

    <CommandMethod("701", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand701()
        ' 701 is the 139th command: 701 - 562 = 139.
        SolLayerChange("701")
    End Sub

    <CommandMethod("702", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand702()
        SolLayerChange("702")
    End Sub

    <CommandMethod("703", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand703()
        ' 703 is the 141st command, since 703 - 562 = 141, which leaves 704 as the 142nd and last.
        SolLayerChange("703")
    End Sub

    ''' <summary>
    ''' 704 is the last number in the range. The blocks run from 563 through 704 with no gaps, one
    ''' per number, which makes 704 - 563 + 1 = 142 commands. Extending the range means adding
    ''' another block of the same shape with a new name in both the attribute and the call. A name
    ''' already used here must not be registered a second time.
    ''' </summary>
    <CommandMethod("704", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand704()
        ' The range ends at 704. A number outside 563 to 704 has no command here, so typing it
        ' does not reach SolLayerChange from this class.
        SolLayerChange("704")
    End Sub

End Class
End Namespace
