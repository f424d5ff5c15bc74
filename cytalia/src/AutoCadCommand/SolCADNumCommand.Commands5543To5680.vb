Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' AutoCAD registers each command by the string in its CommandMethod attribute, not by the
    ''' method name, so the drafter types exactly this number. Renaming the method leaves the
    ''' command unchanged, while editing the string changes what must be typed. The attribute takes
    ''' one constant name and cannot cover a range, so each code needs its own method. The block
    ''' runs from 5543 to 5680 with no gaps, 138 commands in all.
    ''' </summary>
    <CommandMethod("5543", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5543()
        ' The code passed here must match the command name in the attribute above. Nothing checks
        ' the pair. A block copied without updating both strings would run the routine with
        ' another number's code when this one is typed, and no error would be raised.
        Call SolLayerChange("5543")
    End Sub

    ''' <summary>
    ''' Every registration keeps CommandFlags.UsePickSet so that objects the drafter selected before
    ''' typing the number are handed to the command. Without the flag, a selection made first would
    ''' not be available to the command. Any new block should carry the same flag so all codes
    ''' behave alike.
    ''' </summary>
    <CommandMethod("5544", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5544()
        ' The code goes in as text, the same characters as the command name, so no numeric parsing
        ' or range check happens at this point. Whatever SolLayerChange accepts or rejects is
        ' decided there for every number alike.
        Call SolLayerChange("5544")
    End Sub

    ''' <summary>
    ''' These are instance methods, not Shared ones, so AutoCAD creates an instance of this class
    ''' for each document in which one of these commands runs. Any instance fields of the class are
    ''' therefore held per drawing and are not shared between open drawings.
    ''' </summary>
    <CommandMethod("5545", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5545()
        ' Every body is a single call with no work before or after it. Behaviour that should apply
        ' to all codes belongs in the shared routine, not in individual blocks, so the 138
        ' commands stay identical apart from their number.
        Call SolLayerChange("5545")
    End Sub

    ''' <summary>
    ''' The method name carries the code after a fixed prefix. It must be unique across every
    ''' Partial declaration of the class, because two parameterless Subs with one name fail to
    ''' compile. A repeated attribute string, by contrast, compiles without any warning.
    ''' </summary>
    <CommandMethod("5546", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5546()
        ' Call discards any value the routine returns, so this command never looks at whether the
        ' change succeeded. An exception raised inside SolLayerChange is not caught here and
        ' passes straight back to AutoCAD.
        Call SolLayerChange("5546")
    End Sub

    ''' <summary>
    ''' No Transparent flag is set and CommandFlags.Modal is the zero value, so the command is
    ''' modal. It starts only from an idle command prompt, never while another command is running.
    ''' </summary>
    <CommandMethod("5547", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5547()
        Call SolLayerChange("5547")
    End Sub

    ''' <summary>
    ''' AutoCAD calls command methods with no arguments and reads no return value, so the code
    ''' cannot be passed in from outside. The literal in each body is the only place the shared
    ''' routine learns which number was typed.
    ''' </summary>
    <CommandMethod("5548", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5548()
        Call SolLayerChange("5548")
    End Sub

    ''' <summary>
    ''' AutoCAD finds these commands by reflection over Public methods when the assembly loads. A
    ''' loaded .NET assembly cannot be unloaded, so an added or edited block takes effect only in a
    ''' session that loads the rebuilt assembly.
    ''' </summary>
    <CommandMethod("5549", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5549()
        Call SolLayerChange("5549")
    End Sub

    <CommandMethod("5550", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5550()
        ' A block's position is the code minus 5543. Here 5550 − 5543 = 7, so this is the eighth
        ' registration, and the same subtraction locates any number when checking for gaps.
        Call SolLayerChange("5550")
    End Sub

    <CommandMethod("5551", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5551()
        Call SolLayerChange("5551")
    End Sub

    ''' <summary>
    ''' If nothing was selected before the number was typed, the pick set is simply empty. This body
    ''' makes the same call either way, so any difference between the two cases is handled inside
    ''' SolLayerChange.
    ''' </summary>
    <CommandMethod("5552", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5552()
        Call SolLayerChange("5552")
    End Sub

    <CommandMethod("5553", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5553()
        ' Without CommandFlags.Session the command runs in document context, where AutoCAD locks
        ' the active drawing while it runs. The call therefore acts on whichever drawing was
        ' current when the number was typed.
        Call SolLayerChange("5553")
    End Sub

    <CommandMethod("5554", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5554()
        Call SolLayerChange("5554")
    End Sub

    <CommandMethod("5555", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5555()
        ' Pressing Enter at an empty prompt repeats the last command. After 5555, a second Enter
        ' runs this method again and passes "5555" once more, without the code being typed again.
        Call SolLayerChange("5555")
    End Sub

    <CommandMethod("5556", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5556()
        Call SolLayerChange("5556")
    End Sub

    ''' <summary>
    ''' The attribute holds the name the drafter types and the literal holds the value the routine
    ''' uses. Matching the method name's suffix against the literal, 5557 with "5557", is a quick
    ''' check that a copied block was fully edited.
    ''' </summary>
    <CommandMethod("5557", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5557()
        Call SolLayerChange("5557")
    End Sub

    ''' <summary>
    ''' Blocks are kept in ascending order. AutoCAD ignores the order, but it lets a skipped or
    ''' doubled number be spotted by reading down the attributes.
    ''' </summary>
    <CommandMethod("5558", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5558()
        Call SolLayerChange("5558")
    End Sub

    <CommandMethod("5559", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5559()
        Call SolLayerChange("5559")
    End Sub

    ''' <summary>
    ''' A script, menu macro or shortcut that types 5560 depends only on the attribute string. The
    ''' method name can change freely, but altering the string breaks every such caller without a
    ''' compile error.
    ''' </summary>
    <CommandMethod("5560", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5560()
        Call SolLayerChange("5560")
    End Sub

    <CommandMethod("5561", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5561()
        Call SolLayerChange("5561")
    End Sub

    <CommandMethod("5562", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5562()
        Call SolLayerChange("5562")
    End Sub

    ''' <summary>
    ''' Removing only the attribute and keeping the method leaves SolNumberCommand5563 compiled and
    ''' callable from code, but typing 5563 no longer reaches it.
    ''' </summary>
    <CommandMethod("5563", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5563()
        Call SolLayerChange("5563")
    End Sub

    <CommandMethod("5564", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5564()
        Call SolLayerChange("5564")
    End Sub

    <CommandMethod("5565", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5565()
        ' The Call keyword is optional in Visual Basic. Writing SolLayerChange("5565") on its own
        ' behaves identically.
        Call SolLayerChange("5565")
    End Sub

    <CommandMethod("5566", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5566()
        Call SolLayerChange("5566")
    End Sub

    <CommandMethod("5567", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5567()
        ' The command runs synchronously, so the prompt comes back only after SolLayerChange
        ' finishes. A long-running change holds the prompt for its whole duration.
        Call SolLayerChange("5567")
    End Sub

    <CommandMethod("5568", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5568()
        Call SolLayerChange("5568")
    End Sub

    <CommandMethod("5569", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5569()
        ' NoUndoMarker is not set, so AutoCAD places an undo mark around the command. A single U
        ' afterwards reverses everything SolLayerChange changed during that run as one step.
        Call SolLayerChange("5569")
    End Sub

    <CommandMethod("5570", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5570()
        Call SolLayerChange("5570")
    End Sub

    <CommandMethod("5571", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5571()
        Call SolLayerChange("5571")
    End Sub

    <CommandMethod("5572", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5572()
        Call SolLayerChange("5572")
    End Sub

    ''' <summary>
    ''' Codes just outside this block, such as 5542 or 5681, have no registration here. Typing them
    ''' reaches none of these methods.
    ''' </summary>
    <CommandMethod("5573", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5573()
        Call SolLayerChange("5573")
    End Sub

    <CommandMethod("5574", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5574()
        Call SolLayerChange("5574")
    End Sub

    <CommandMethod("5575", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5575()
        ' While another command is prompting for a point or a distance, typing 5575 is read as
        ' input to that prompt, not as this command's name.
        Call SolLayerChange("5575")
    End Sub

    <CommandMethod("5576", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5576()
        Call SolLayerChange("5576")
    End Sub

    <CommandMethod("5577", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5577()
        ' The per-document instance is created on the first run of any of these commands in a
        ' drawing, not when the assembly loads. Constructor work therefore happens at that first
        ' typed number.
        Call SolLayerChange("5577")
    End Sub

    <CommandMethod("5578", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5578()
        Call SolLayerChange("5578")
    End Sub

    <CommandMethod("5579", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5579()
        Call SolLayerChange("5579")
    End Sub

    <CommandMethod("5580", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5580()
        Call SolLayerChange("5580")
    End Sub

    <CommandMethod("5581", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5581()
        Call SolLayerChange("5581")
    End Sub

    <CommandMethod("5582", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5582()
        Call SolLayerChange("5582")
    End Sub

    <CommandMethod("5583", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5583()
        Call SolLayerChange("5583")
    End Sub

    <CommandMethod("5584", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5584()
        ' All 138 bodies share the one instance that belongs to a drawing. Running 5584 and then
        ' 5585 in the same drawing uses the same object, so instance fields set by the first call
        ' are still there for the second.
        Call SolLayerChange("5584")
    End Sub

    <CommandMethod("5585", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5585()
        Call SolLayerChange("5585")
    End Sub

    <CommandMethod("5586", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5586()
        Call SolLayerChange("5586")
    End Sub

    <CommandMethod("5587", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5587()
        Call SolLayerChange("5587")
    End Sub

    <CommandMethod("5588", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5588()
        Call SolLayerChange("5588")
    End Sub

    <CommandMethod("5589", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5589()
        Call SolLayerChange("5589")
    End Sub

    <CommandMethod("5590", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5590()
        Call SolLayerChange("5590")
    End Sub

    <CommandMethod("5591", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5591()
        Call SolLayerChange("5591")
    End Sub

    <CommandMethod("5592", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5592()
        Call SolLayerChange("5592")
    End Sub

    <CommandMethod("5593", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5593()
        ' Because the commands are modal, two of them never overlap in one drawing. 5593 cannot
        ' start while 5592 is still running, so these blocks never enter SolLayerChange twice at
        ' once.
        Call SolLayerChange("5593")
    End Sub

    <CommandMethod("5594", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5594()
        Call SolLayerChange("5594")
    End Sub

    <CommandMethod("5595", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5595()
        Call SolLayerChange("5595")
    End Sub

    <CommandMethod("5596", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5596()
        ' Each quoted number appears exactly twice per block, once in the attribute and once in
        ' the call. Searching for "5596" and finding any other count points to a mismatched block.
        Call SolLayerChange("5596")
    End Sub

    <CommandMethod("5597", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5597()
        Call SolLayerChange("5597")
    End Sub

    <CommandMethod("5598", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5598()
        Call SolLayerChange("5598")
    End Sub

    <CommandMethod("5599", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5599()
        ' The step from "5599" to "5600" needs no special handling. Both are four-character
        ' strings, and nothing in these bodies treats the hundreds digit differently.
        Call SolLayerChange("5599")
    End Sub

    ''' <summary>
    ''' The names are plain numbers with no prefix or group, so each must stay distinct from every
    ''' other command loaded in the same session. Two registrations with one name would leave it
    ''' unclear which one a typed number reaches.
    ''' </summary>
    <CommandMethod("5600", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5600()
        Call SolLayerChange("5600")
    End Sub

    <CommandMethod("5601", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5601()
        Call SolLayerChange("5601")
    End Sub

    <CommandMethod("5602", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5602()
        Call SolLayerChange("5602")
    End Sub

    <CommandMethod("5603", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5603()
        Call SolLayerChange("5603")
    End Sub

    <CommandMethod("5604", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5604()
        Call SolLayerChange("5604")
    End Sub

    <CommandMethod("5605", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5605()
        Call SolLayerChange("5605")
    End Sub

    <CommandMethod("5606", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5606()
        Call SolLayerChange("5606")
    End Sub

    <CommandMethod("5607", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5607()
        Call SolLayerChange("5607")
    End Sub

    <CommandMethod("5608", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5608()
        Call SolLayerChange("5608")
    End Sub

    <CommandMethod("5609", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5609()
        Call SolLayerChange("5609")
    End Sub

    <CommandMethod("5610", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5610()
        Call SolLayerChange("5610")
    End Sub

    <CommandMethod("5611", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5611()
        Call SolLayerChange("5611")
    End Sub

    <CommandMethod("5612", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5612()
        Call SolLayerChange("5612")
    End Sub

    <CommandMethod("5613", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5613()
        Call SolLayerChange("5613")
    End Sub

    <CommandMethod("5614", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5614()
        Call SolLayerChange("5614")
    End Sub

    <CommandMethod("5615", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5615()
        ' Every body names SolLayerChange with a single String argument. Renaming that routine or
        ' changing its parameter list means editing all 138 calls here.
        Call SolLayerChange("5615")
    End Sub

    <CommandMethod("5616", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5616()
        Call SolLayerChange("5616")
    End Sub

    <CommandMethod("5617", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5617()
        Call SolLayerChange("5617")
    End Sub

    <CommandMethod("5618", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5618()
        Call SolLayerChange("5618")
    End Sub

    <CommandMethod("5619", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5619()
        Call SolLayerChange("5619")
    End Sub

    ''' <summary>
    ''' At the command prompt a space acts like Enter, so the four digits must be typed without a
    ''' separator. Typing 56 and then a space submits 56, and a leading zero as in 05620 is a
    ''' different name.
    ''' </summary>
    <CommandMethod("5620", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5620()
        Call SolLayerChange("5620")
    End Sub

    <CommandMethod("5621", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5621()
        Call SolLayerChange("5621")
    End Sub

    <CommandMethod("5622", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5622()
        Call SolLayerChange("5622")
    End Sub

    <CommandMethod("5623", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5623()
        Call SolLayerChange("5623")
    End Sub

    <CommandMethod("5624", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5624()
        Call SolLayerChange("5624")
    End Sub

    <CommandMethod("5625", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5625()
        Call SolLayerChange("5625")
    End Sub

    <CommandMethod("5626", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5626()
        Call SolLayerChange("5626")
    End Sub

    <CommandMethod("5627", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5627()
        Call SolLayerChange("5627")
    End Sub

    ''' <summary>
    ''' The typed name comes only from the attribute. Moving the class to another namespace or
    ''' renaming the class or its methods leaves every command name unchanged.
    ''' </summary>
    <CommandMethod("5628", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5628()
        Call SolLayerChange("5628")
    End Sub

    <CommandMethod("5629", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5629()
        Call SolLayerChange("5629")
    End Sub

    <CommandMethod("5630", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5630()
        Call SolLayerChange("5630")
    End Sub

    <CommandMethod("5631", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5631()
        Call SolLayerChange("5631")
    End Sub

    <CommandMethod("5632", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5632()
        Call SolLayerChange("5632")
    End Sub

    <CommandMethod("5633", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5633()
        Call SolLayerChange("5633")
    End Sub

    <CommandMethod("5634", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5634()
        Call SolLayerChange("5634")
    End Sub

    <CommandMethod("5635", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5635()
        Call SolLayerChange("5635")
    End Sub

    <CommandMethod("5636", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5636()
        Call SolLayerChange("5636")
    End Sub

    <CommandMethod("5637", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5637()
        Call SolLayerChange("5637")
    End Sub

    <CommandMethod("5638", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5638()
        Call SolLayerChange("5638")
    End Sub

    <CommandMethod("5639", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5639()
        Call SolLayerChange("5639")
    End Sub

    <CommandMethod("5640", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5640()
        ' 5640 − 5543 + 1 = 98, so this is the 98th registration, with 40 more following up to
        ' 5680.
        Call SolLayerChange("5640")
    End Sub

    <CommandMethod("5641", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5641()
        Call SolLayerChange("5641")
    End Sub

    <CommandMethod("5642", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5642()
        Call SolLayerChange("5642")
    End Sub

    <CommandMethod("5643", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5643()
        Call SolLayerChange("5643")
    End Sub

    <CommandMethod("5644", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5644()
        Call SolLayerChange("5644")
    End Sub

    <CommandMethod("5645", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5645()
        Call SolLayerChange("5645")
    End Sub

    <CommandMethod("5646", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5646()
        Call SolLayerChange("5646")
    End Sub

    <CommandMethod("5647", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5647()
        Call SolLayerChange("5647")
    End Sub

    <CommandMethod("5648", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5648()
        Call SolLayerChange("5648")
    End Sub

    <CommandMethod("5649", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5649()
        Call SolLayerChange("5649")
    End Sub

    <CommandMethod("5650", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5650()
        Call SolLayerChange("5650")
    End Sub

    <CommandMethod("5651", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5651()
        Call SolLayerChange("5651")
    End Sub

    ''' <summary>
    ''' No NoHistory flag is set, so each number is recorded as the last command and is what Enter
    ''' repeats. Adding NoHistory to one block alone would stop only that code from being repeated.
    ''' </summary>
    <CommandMethod("5652", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5652()
        Call SolLayerChange("5652")
    End Sub

    <CommandMethod("5653", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5653()
        Call SolLayerChange("5653")
    End Sub

    <CommandMethod("5654", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5654()
        Call SolLayerChange("5654")
    End Sub

    <CommandMethod("5655", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5655()
        Call SolLayerChange("5655")
    End Sub

    <CommandMethod("5656", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5656()
        Call SolLayerChange("5656")
    End Sub

    <CommandMethod("5657", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5657()
        ' Calling SolNumberCommand5657 directly from code bypasses the attribute and the pick set.
        ' Only the path through SolLayerChange with "5657" is exercised that way.
        Call SolLayerChange("5657")
    End Sub

    <CommandMethod("5658", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5658()
        Call SolLayerChange("5658")
    End Sub

    <CommandMethod("5659", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5659()
        Call SolLayerChange("5659")
    End Sub

    <CommandMethod("5660", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5660()
        Call SolLayerChange("5660")
    End Sub

    <CommandMethod("5661", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5661()
        Call SolLayerChange("5661")
    End Sub

    <CommandMethod("5662", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5662()
        Call SolLayerChange("5662")
    End Sub

    <CommandMethod("5663", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5663()
        Call SolLayerChange("5663")
    End Sub

    <CommandMethod("5664", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5664()
        Call SolLayerChange("5664")
    End Sub

    ''' <summary>
    ''' Only one name string is given, so the same digits serve as both the global and the local
    ''' command name. Nothing needs adding for other language versions.
    ''' </summary>
    <CommandMethod("5665", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5665()
        Call SolLayerChange("5665")
    End Sub

    <CommandMethod("5666", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5666()
        Call SolLayerChange("5666")
    End Sub

    <CommandMethod("5667", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5667()
        Call SolLayerChange("5667")
    End Sub

    <CommandMethod("5668", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5668()
        Call SolLayerChange("5668")
    End Sub

    <CommandMethod("5669", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5669()
        Call SolLayerChange("5669")
    End Sub

    <CommandMethod("5670", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5670()
        Call SolLayerChange("5670")
    End Sub

    <CommandMethod("5671", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5671()
        Call SolLayerChange("5671")
    End Sub

    <CommandMethod("5672", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5672()
        Call SolLayerChange("5672")
    End Sub

    <CommandMethod("5673", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5673()
        ' Deleting a block from the middle, say 5673, leaves 5672 and 5674 untouched. Each
        ' registration stands alone, so neighbours need no renumbering.
        Call SolLayerChange("5673")
    End Sub

    <CommandMethod("5674", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5674()
        Call SolLayerChange("5674")
    End Sub

    <CommandMethod("5675", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5675()
        Call SolLayerChange("5675")
    End Sub

    <CommandMethod("5676", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5676()
        Call SolLayerChange("5676")
    End Sub

    <CommandMethod("5677", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5677()
        Call SolLayerChange("5677")
    End Sub

    <CommandMethod("5678", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5678()
        ' Commands registered this way can be typed in every drawing opened during the session,
        ' not only the one active at load. Each new drawing gets its own instance the first time
        ' one of them runs there.
        Call SolLayerChange("5678")
    End Sub

    <CommandMethod("5679", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5679()
        Call SolLayerChange("5679")
    End Sub

    ''' <summary>
    ''' 5680 is the top of the registered range. A higher code has no command until a block like
    ''' this is added with the new number in both the attribute and the call. Removing a block makes
    ''' that number unknown to AutoCAD rather than routing it elsewhere.
    ''' </summary>
    <CommandMethod("5680", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand5680()
        ' The class is declared Partial, so a number above 5680 can be added as a new block in any
        ' declaration of the class, without touching any of the 138 registrations here.
        Call SolLayerChange("5680")
    End Sub

End Class
End Namespace
