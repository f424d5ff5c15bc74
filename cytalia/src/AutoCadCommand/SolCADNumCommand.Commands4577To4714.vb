Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports CmnAutoLisp
Imports CmnAutoLib
Imports CmnCliLib
Imports CmnCadLib

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each Sub here is only an entry point. The name in CommandMethod is what the user types at
    ''' the command line, and the same digits are passed to SolLayerChange as the preset code. The
    ''' attribute name, the Sub name suffix and the string argument must stay equal. If the argument
    ''' drifts from the attribute, typing one number silently applies another number's preset and
    ''' raises no error, because nothing checks that they agree. UsePickSet keeps the objects the
    ''' user selected before typing the number available to the command as the implied selection.
    ''' Without the flag, AutoCAD clears that selection before the command starts, so a preset that
    ''' acts on preselected objects would find nothing to work on. These are instance methods, so
    ''' AutoCAD creates an instance of this class per open document; any instance fields the class
    ''' holds are therefore per drawing, not shared between drawings.
    ''' </summary>
    <CommandMethod("4577", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4577()
        ' The argument is a string literal fixed at compile time, so the code handed on never
        ' depends on user input or runtime state. The only link between the typed command and the
        ' code passed is this literal, written beside the attribute.
        Call SolLayerChange("4577")
    End Sub
    ''' <summary>
    ''' The Sub name carries the same digits as the command. A code repeated anywhere in this
    ''' partial class then fails to compile as a duplicate member instead of being registered twice
    ''' under one name. Keep that naming so the compiler still catches repeats across files.
    ''' </summary>
    <CommandMethod("4578", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4578()
        ' The call passes nothing but the code. Anything else the preset needs, such as the active
        ' document or the current selection, has to be obtained by the callee, because this
        ' handler gathers none of it.
        Call SolLayerChange("4578")
    End Sub
    <CommandMethod("4579", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4579()
        ' There is no Try block here, so an exception raised inside the callee passes straight out
        ' of this Sub to AutoCAD's command dispatcher. Local recovery for one code would have to
        ' be added around this call.
        Call SolLayerChange("4579")
    End Sub
    <CommandMethod("4580", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4580()
        Call SolLayerChange("4580")
    End Sub
    <CommandMethod("4581", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4581()
        Call SolLayerChange("4581")
    End Sub
    <CommandMethod("4582", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4582()
        ' CommandFlags.Session is not set, so the command runs in the context of the document
        ' where it was typed. AutoCAD locks that document for the run, so the callee can modify
        ' the drawing without taking a lock itself.
        Call SolLayerChange("4582")
    End Sub
    <CommandMethod("4583", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4583()
        Call SolLayerChange("4583")
    End Sub
    <CommandMethod("4584", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4584()
        ' NoUndoMarker is not set, so AutoCAD wraps each run in its own undo group. A single U at
        ' the prompt then reverses whatever the callee changed during that command.
        Call SolLayerChange("4584")
    End Sub
    <CommandMethod("4585", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4585()
        Call SolLayerChange("4585")
    End Sub
    <CommandMethod("4586", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4586()
        ' NoHistory is not set, so pressing Enter at an empty Command prompt after running this
        ' command runs it again. It passes the same literal, 4584 in this case, a second time.
        Call SolLayerChange("4586")
    End Sub
    <CommandMethod("4587", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4587()
        Call SolLayerChange("4587")
    End Sub
    <CommandMethod("4588", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4588()
        ' Modal is the default when no Transparent flag is given. These commands start only at an
        ' idle Command prompt. Typing 4587 while another command is prompting is read as input to
        ' that command, not as this preset.
        Call SolLayerChange("4588")
    End Sub
    <CommandMethod("4589", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4589()
        Call SolLayerChange("4589")
    End Sub
    <CommandMethod("4590", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4590()
        ' A command method takes no parameters, so the code cannot arrive as an argument from
        ' AutoCAD. That is why every code needs its own Sub with the literal written in its body.
        Call SolLayerChange("4590")
    End Sub
    <CommandMethod("4591", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4591()
        Call SolLayerChange("4591")
    End Sub
    <CommandMethod("4592", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4592()
        ' This overload's first argument is the global command name, and the local name defaults
        ' to it. Typing _4592 with a leading underscore reaches the same handler.
        Call SolLayerChange("4592")
    End Sub
    <CommandMethod("4593", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4593()
        Call SolLayerChange("4593")
    End Sub
    <CommandMethod("4594", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4594()
        ' UsePickSet only makes an existing preselection readable; the flag selects nothing by
        ' itself. When nothing was preselected before typing 4595, the callee finds no implied
        ' selection to read.
        Call SolLayerChange("4594")
    End Sub
    <CommandMethod("4595", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4595()
        Call SolLayerChange("4595")
    End Sub
    <CommandMethod("4596", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4596()
        ' None of NoPaperSpace, NoTileMode or NoBlockEditor is set. AutoCAD therefore starts this
        ' command in model space, in a paper-space layout or inside the Block Editor alike.
        Call SolLayerChange("4596")
    End Sub
    <CommandMethod("4597", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4597()
        Call SolLayerChange("4597")
    End Sub
    <CommandMethod("4598", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4598()
        ' Worked check for the first block: 4598 − 4577 + 1 = 22, so this is the 22nd code. One
        ' handler, 4599, remains before the block ends.
        Call SolLayerChange("4598")
    End Sub
    ''' <summary>
    ''' The first block runs from 4577 to 4599, 23 commands with no gaps. Blank lines between blocks
    ''' only group ranges and have no effect on registration; the numbering continues straight
    ''' across each break.
    ''' </summary>
    <CommandMethod("4599", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4599()
        ' Going from 4599 to 4600 changes three digits at once. When a handler is copied across
        ' this boundary, compare the attribute, the Sub name and the literal of both neighbours
        ' digit by digit.
        Call SolLayerChange("4599")
    End Sub

    ''' <summary>
    ''' The second block covers 4600 to 4629, 30 commands. Codes pass as strings, so the argument
    ''' must be the literal digits exactly as they appear in the attribute, with no padding or extra
    ''' characters.
    ''' </summary>
    <CommandMethod("4600", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4600()
        ' AutoCAD matches the whole typed name, so entering 4600 reaches this Sub. Entering 460 or
        ' 46000 matches no handler in this file.
        Call SolLayerChange("4600")
    End Sub
    <CommandMethod("4601", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4601()
        Call SolLayerChange("4601")
    End Sub
    <CommandMethod("4602", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4602()
        Call SolLayerChange("4602")
    End Sub
    <CommandMethod("4603", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4603()
        Call SolLayerChange("4603")
    End Sub
    <CommandMethod("4604", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4604()
        Call SolLayerChange("4604")
    End Sub
    <CommandMethod("4605", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4605()
        ' Worked check: 4605 − 4600 + 1 = 6, so this is the sixth entry of the second block, with
        ' 24 more through 4629.
        Call SolLayerChange("4605")
    End Sub
    <CommandMethod("4606", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4606()
        Call SolLayerChange("4606")
    End Sub
    <CommandMethod("4607", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4607()
        Call SolLayerChange("4607")
    End Sub
    <CommandMethod("4608", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4608()
        Call SolLayerChange("4608")
    End Sub
    <CommandMethod("4609", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4609()
        Call SolLayerChange("4609")
    End Sub
    <CommandMethod("4610", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4610()
        ' Deleting a handler removes its command. Typing that number afterwards gets AutoCAD's
        ' unknown-command response, and no neighbouring code is run in its place.
        Call SolLayerChange("4610")
    End Sub
    <CommandMethod("4611", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4611()
        Call SolLayerChange("4611")
    End Sub
    <CommandMethod("4612", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4612()
        Call SolLayerChange("4612")
    End Sub
    <CommandMethod("4613", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4613()
        Call SolLayerChange("4613")
    End Sub
    <CommandMethod("4614", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4614()
        Call SolLayerChange("4614")
    End Sub
    <CommandMethod("4615", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4615()
        ' Changing the attribute string changes what users must type, and anything that issues the
        ' old number no longer reaches this handler. Renaming only the Sub leaves the command
        ' itself unchanged.
        Call SolLayerChange("4615")
    End Sub
    <CommandMethod("4616", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4616()
        Call SolLayerChange("4616")
    End Sub
    <CommandMethod("4617", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4617()
        Call SolLayerChange("4617")
    End Sub
    <CommandMethod("4618", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4618()
        Call SolLayerChange("4618")
    End Sub
    <CommandMethod("4619", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4619()
        Call SolLayerChange("4619")
    End Sub
    <CommandMethod("4620", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4620()
        ' Order within the file has no effect on registration or dispatch. Moving handlers around
        ' is harmless as long as each keeps its own three matching copies of the number.
        Call SolLayerChange("4620")
    End Sub
    <CommandMethod("4621", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4621()
        Call SolLayerChange("4621")
    End Sub
    <CommandMethod("4622", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4622()
        Call SolLayerChange("4622")
    End Sub
    <CommandMethod("4623", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4623()
        Call SolLayerChange("4623")
    End Sub
    <CommandMethod("4624", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4624()
        Call SolLayerChange("4624")
    End Sub
    <CommandMethod("4625", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4625()
        ' Worked check: 4625 − 4600 + 1 = 26, leaving four handlers, 4626 to 4629, before the
        ' second block closes.
        Call SolLayerChange("4625")
    End Sub
    <CommandMethod("4626", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4626()
        Call SolLayerChange("4626")
    End Sub
    <CommandMethod("4627", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4627()
        Call SolLayerChange("4627")
    End Sub
    <CommandMethod("4628", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4628()
        Call SolLayerChange("4628")
    End Sub
    <CommandMethod("4629", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4629()
        ' Closing check: 4629 − 4600 + 1 = 30, which matches the count given for this block.
        Call SolLayerChange("4629")
    End Sub


    ''' <summary>
    ''' The third block covers 4630 to 4648, 19 commands, starting right after 4629.
    ''' </summary>
    <CommandMethod("4630", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4630()
        ' This block's first code equals the previous block's last code plus one, 4629 + 1 = 4630.
        ' That is how to confirm no number was skipped between blocks.
        Call SolLayerChange("4630")
    End Sub
    <CommandMethod("4631", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4631()
        Call SolLayerChange("4631")
    End Sub
    <CommandMethod("4632", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4632()
        Call SolLayerChange("4632")
    End Sub
    <CommandMethod("4633", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4633()
        Call SolLayerChange("4633")
    End Sub
    <CommandMethod("4634", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4634()
        Call SolLayerChange("4634")
    End Sub
    <CommandMethod("4635", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4635()
        ' All files of this partial class compile into one class. Which file holds a handler has
        ' no effect at run time, and AutoCAD sees every handler together.
        Call SolLayerChange("4635")
    End Sub
    <CommandMethod("4636", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4636()
        Call SolLayerChange("4636")
    End Sub
    <CommandMethod("4637", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4637()
        Call SolLayerChange("4637")
    End Sub
    <CommandMethod("4638", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4638()
        Call SolLayerChange("4638")
    End Sub
    <CommandMethod("4639", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4639()
        Call SolLayerChange("4639")
    End Sub
    <CommandMethod("4640", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4640()
        ' Worked check: 4640 − 4630 + 1 = 11, so eight handlers follow in this block, 4641 to
        ' 4648.
        Call SolLayerChange("4640")
    End Sub
    <CommandMethod("4641", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4641()
        Call SolLayerChange("4641")
    End Sub
    <CommandMethod("4642", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4642()
        Call SolLayerChange("4642")
    End Sub
    <CommandMethod("4643", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4643()
        Call SolLayerChange("4643")
    End Sub
    <CommandMethod("4644", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4644()
        Call SolLayerChange("4644")
    End Sub
    <CommandMethod("4645", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4645()
        Call SolLayerChange("4645")
    End Sub
    <CommandMethod("4646", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4646()
        Call SolLayerChange("4646")
    End Sub
    <CommandMethod("4647", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4647()
        Call SolLayerChange("4647")
    End Sub
    <CommandMethod("4648", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4648()
        ' Closing check: 4648 − 4630 + 1 = 19, matching the count stated at the start of this
        ' block.
        Call SolLayerChange("4648")
    End Sub

    ''' <summary>
    ''' The fourth block covers 4649 to 4660, 12 commands, starting right after 4648.
    ''' </summary>
    <CommandMethod("4649", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4649()
        ' Boundary check: 4648 + 1 = 4649, so this block starts with no gap after the previous
        ' one.
        Call SolLayerChange("4649")
    End Sub
    <CommandMethod("4650", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4650()
        Call SolLayerChange("4650")
    End Sub
    <CommandMethod("4651", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4651()
        Call SolLayerChange("4651")
    End Sub
    <CommandMethod("4652", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4652()
        Call SolLayerChange("4652")
    End Sub
    <CommandMethod("4653", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4653()
        Call SolLayerChange("4653")
    End Sub
    <CommandMethod("4654", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4654()
        ' Worked check: 4654 − 4649 + 1 = 6, the middle of this twelve-code block, with six more
        ' through 4660.
        Call SolLayerChange("4654")
    End Sub
    <CommandMethod("4655", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4655()
        Call SolLayerChange("4655")
    End Sub
    <CommandMethod("4656", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4656()
        Call SolLayerChange("4656")
    End Sub
    <CommandMethod("4657", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4657()
        Call SolLayerChange("4657")
    End Sub
    <CommandMethod("4658", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4658()
        Call SolLayerChange("4658")
    End Sub
    <CommandMethod("4659", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4659()
        Call SolLayerChange("4659")
    End Sub
    <CommandMethod("4660", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4660()
        ' Closing check: 4660 − 4649 + 1 = 12, matching the stated count for the fourth block.
        Call SolLayerChange("4660")
    End Sub

    ''' <summary>
    ''' From here on the blocks hold ten codes each. This block covers 4661 to 4670.
    ''' </summary>
    <CommandMethod("4661", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4661()
        ' For each ten-code block, first = previous last + 1 and last = first + 9. Here 4660 + 1 =
        ' 4661 and 4661 + 9 = 4670.
        Call SolLayerChange("4661")
    End Sub
    <CommandMethod("4662", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4662()
        Call SolLayerChange("4662")
    End Sub
    <CommandMethod("4663", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4663()
        Call SolLayerChange("4663")
    End Sub
    <CommandMethod("4664", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4664()
        Call SolLayerChange("4664")
    End Sub
    <CommandMethod("4665", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4665()
        Call SolLayerChange("4665")
    End Sub
    <CommandMethod("4666", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4666()
        Call SolLayerChange("4666")
    End Sub
    <CommandMethod("4667", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4667()
        Call SolLayerChange("4667")
    End Sub
    <CommandMethod("4668", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4668()
        Call SolLayerChange("4668")
    End Sub
    <CommandMethod("4669", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4669()
        Call SolLayerChange("4669")
    End Sub
    <CommandMethod("4670", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4670()
        ' Closing check: 4670 − 4661 + 1 = 10, so the block is complete and the next one starts at
        ' 4671.
        Call SolLayerChange("4670")
    End Sub

    ''' <summary>
    ''' This block covers 4671 to 4680, ten commands, continuing from 4670.
    ''' </summary>
    <CommandMethod("4671", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4671()
        ' Same rule: 4671 + 9 = 4680 is the last code this block must reach.
        Call SolLayerChange("4671")
    End Sub
    <CommandMethod("4672", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4672()
        Call SolLayerChange("4672")
    End Sub
    <CommandMethod("4673", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4673()
        Call SolLayerChange("4673")
    End Sub
    <CommandMethod("4674", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4674()
        Call SolLayerChange("4674")
    End Sub
    <CommandMethod("4675", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4675()
        Call SolLayerChange("4675")
    End Sub
    <CommandMethod("4676", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4676()
        Call SolLayerChange("4676")
    End Sub
    <CommandMethod("4677", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4677()
        Call SolLayerChange("4677")
    End Sub
    <CommandMethod("4678", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4678()
        Call SolLayerChange("4678")
    End Sub
    <CommandMethod("4679", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4679()
        Call SolLayerChange("4679")
    End Sub
    <CommandMethod("4680", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4680()
        ' Closing check: 4680 − 4671 + 1 = 10.
        Call SolLayerChange("4680")
    End Sub

    ''' <summary>
    ''' This block covers 4681 to 4690, ten commands, continuing from 4680.
    ''' </summary>
    <CommandMethod("4681", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4681()
        ' Same rule: 4681 + 9 = 4690 closes this block.
        Call SolLayerChange("4681")
    End Sub
    <CommandMethod("4682", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4682()
        Call SolLayerChange("4682")
    End Sub
    <CommandMethod("4683", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4683()
        Call SolLayerChange("4683")
    End Sub
    <CommandMethod("4684", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4684()
        Call SolLayerChange("4684")
    End Sub
    <CommandMethod("4685", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4685()
        Call SolLayerChange("4685")
    End Sub
    <CommandMethod("4686", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4686()
        Call SolLayerChange("4686")
    End Sub
    <CommandMethod("4687", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4687()
        Call SolLayerChange("4687")
    End Sub
    <CommandMethod("4688", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4688()
        Call SolLayerChange("4688")
    End Sub
    <CommandMethod("4689", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4689()
        Call SolLayerChange("4689")
    End Sub
    <CommandMethod("4690", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4690()
        ' Closing check: 4690 − 4681 + 1 = 10, and the next block begins at 4691.
        Call SolLayerChange("4690")
    End Sub

    ''' <summary>
    ''' This block covers 4691 to 4700, ten commands, continuing from 4690.
    ''' </summary>
    <CommandMethod("4691", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4691()
        ' This block crosses the next hundred, from 4699 to 4700. As at 4600, three digits change
        ' at once inside the block, so check its literals closely.
        Call SolLayerChange("4691")
    End Sub
    <CommandMethod("4692", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4692()
        Call SolLayerChange("4692")
    End Sub
    <CommandMethod("4693", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4693()
        Call SolLayerChange("4693")
    End Sub
    <CommandMethod("4694", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4694()
        Call SolLayerChange("4694")
    End Sub
    <CommandMethod("4695", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4695()
        Call SolLayerChange("4695")
    End Sub
    <CommandMethod("4696", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4696()
        Call SolLayerChange("4696")
    End Sub
    <CommandMethod("4697", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4697()
        Call SolLayerChange("4697")
    End Sub
    <CommandMethod("4698", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4698()
        Call SolLayerChange("4698")
    End Sub
    <CommandMethod("4699", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4699()
        Call SolLayerChange("4699")
    End Sub
    <CommandMethod("4700", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4700()
        ' Closing check: 4700 − 4691 + 1 = 10. The literal keeps its trailing zeros as written in
        ' the attribute.
        Call SolLayerChange("4700")
    End Sub

    ''' <summary>
    ''' This block covers 4701 to 4710, ten commands, continuing from 4700.
    ''' </summary>
    <CommandMethod("4701", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4701()
        ' Same rule: 4701 + 9 = 4710 closes this block.
        Call SolLayerChange("4701")
    End Sub
    <CommandMethod("4702", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4702()
        Call SolLayerChange("4702")
    End Sub
    <CommandMethod("4703", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4703()
        Call SolLayerChange("4703")
    End Sub
    <CommandMethod("4704", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4704()
        Call SolLayerChange("4704")
    End Sub
    <CommandMethod("4705", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4705()
        Call SolLayerChange("4705")
    End Sub
    <CommandMethod("4706", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4706()
        Call SolLayerChange("4706")
    End Sub
    <CommandMethod("4707", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4707()
        Call SolLayerChange("4707")
    End Sub
    <CommandMethod("4708", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4708()
        Call SolLayerChange("4708")
    End Sub
    <CommandMethod("4709", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4709()
        Call SolLayerChange("4709")
    End Sub
    <CommandMethod("4710", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4710()
        ' Closing check: 4710 − 4701 + 1 = 10. The short final block follows at 4711.
        Call SolLayerChange("4710")
    End Sub


    ''' <summary>
    ''' The last block holds 4711 to 4714, four commands. This file covers 138 consecutive codes,
    ''' 4577 through 4714. A new code added after 4714 belongs here, with all three copies of the
    ''' number written together. It must not reuse a code already declared in another file of this
    ''' partial class.
    ''' </summary>
    <CommandMethod("4711", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4711()
        ' Worked count for the last block: 4714 − 4711 + 1 = 4.
        Call SolLayerChange("4711")
    End Sub
    <CommandMethod("4712", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4712()
        Call SolLayerChange("4712")
    End Sub
    <CommandMethod("4713", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4713()
        Call SolLayerChange("4713")
    End Sub
    <CommandMethod("4714", CommandFlags.UsePickSet)> Public Sub SolNumberCommand4714()
        ' Being the highest code here, this handler is where the next one would follow. For 4715
        ' that means an attribute of "4715", a Sub named SolNumberCommand4715 and the literal
        ' "4715".
        Call SolLayerChange("4714")
    End Sub


End Class
End Namespace
