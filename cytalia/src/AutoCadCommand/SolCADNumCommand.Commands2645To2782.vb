Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' The string in CommandMethod is the command name the user types, so typing 2645 at the
    ''' command line runs this method. The method name plays no part in that lookup and only has to
    ''' be unique inside the class.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2645", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2645()
        ' The argument must be the same text as the command name in the attribute above. If a
        ' copied block changes one but not the other, typing one number quietly acts as another.
        SolLayerChange("2645")
    End Sub

    ''' <summary>
    ''' Every block from here on repeats the same three parts: the name in the attribute, the suffix
    ''' of the method name, and the argument. All three carry the same number.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2646", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2646()
        SolLayerChange("2646")
    End Sub
    ''' <summary>
    ''' UsePickSet means that objects the user selected before typing 2647 stay selected when the
    ''' command starts instead of being cleared. Code reached through SolLayerChange can then pick
    ''' them up as the editor's implied selection. Without this flag, AutoCAD would drop that
    ''' pre-selection at command start.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2647", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2647()
        SolLayerChange("2647")
    End Sub
    ''' <summary>
    ''' No Session flag is set, so AutoCAD runs 2648 in the context of the active document, and the
    ''' call below acts on that document. No Transparent flag is set either, so the number cannot be
    ''' entered with a leading apostrophe while another command is still in progress.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2648", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2648()
        SolLayerChange("2648")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2649", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2649()
        SolLayerChange("2649")
    End Sub
    ''' <summary>
    ''' 2650 begins a new run of ten that ends at 2659. A block copied across a tens boundary must
    ''' change two digits, not one, in each of its three places. From 2649 to 2650 both the tens and
    ''' the units digit move.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2650", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2650()
        SolLayerChange("2650")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2651", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2651()
        SolLayerChange("2651")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2652", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2652()
        SolLayerChange("2652")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2653", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2653()
        ' To find the block for a given number N, count N minus 2645 plus one blocks from the
        ' start of the range. For 2653 that gives 2653 − 2645 + 1 = 9, so this is the ninth
        ' command registered in this file.
        SolLayerChange("2653")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2654", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2654()
        SolLayerChange("2654")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2655", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2655()
        SolLayerChange("2655")
    End Sub
    ''' <summary>
    ''' These are instance methods rather than Shared ones. For an instance command method, AutoCAD
    ''' creates one object of the class per document and reuses it for later commands from the class
    ''' in that document. Any state such an object holds is therefore per drawing, not global.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2656", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2656()
        SolLayerChange("2656")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2657", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2657()
        SolLayerChange("2657")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2658", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2658()
        SolLayerChange("2658")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2659", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2659()
        SolLayerChange("2659")
    End Sub
    ''' <summary>
    ''' Nothing runs after the call, so the command finishes as soon as SolLayerChange returns.
    ''' There is no Try block here, so any exception thrown inside SolLayerChange passes straight
    ''' out of this Sub to AutoCAD's command handling. This block adds no recovery of its own.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2660", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2660()
        SolLayerChange("2660")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2661", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2661()
        SolLayerChange("2661")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2662", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2662()
        SolLayerChange("2662")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2663", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2663()
        SolLayerChange("2663")
    End Sub
    ''' <summary>
    ''' Partial lets this run of numbers live apart from the rest of SolCADNumCommand, but every
    ''' part compiles into one type. Two Subs named SolNumberCommand2664 with no parameters in
    ''' different parts would therefore be a compile error, even if their attributes carried
    ''' different numbers.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2664", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2664()
        SolLayerChange("2664")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2665", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2665()
        SolLayerChange("2665")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2666", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2666()
        SolLayerChange("2666")
    End Sub
    ''' <summary>
    ''' The argument is the only thing that tells one block in this file from another at run time.
    ''' Each block passes its own number and nothing else, so two commands here behave differently
    ''' only as far as SolLayerChange treats their strings differently.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2667", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2667()
        SolLayerChange("2667")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2668", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2668()
        SolLayerChange("2668")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2669", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2669()
        SolLayerChange("2669")
    End Sub
    ''' <summary>
    ''' Command names here are all digits. This file registers only the full four-digit name for
    ''' each command, with no shorter alias such as 267 or 27. A user has to reach the whole name
    ''' 2670 for this block to run.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2670", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2670()
        SolLayerChange("2670")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2671", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2671()
        SolLayerChange("2671")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2672", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2672()
        SolLayerChange("2672")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2673", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2673()
        SolLayerChange("2673")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2674", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2674()
        SolLayerChange("2674")
    End Sub
    ''' <summary>
    ''' The middle of the 138 commands is 2713, the 69th, since 2645 + 68 = 2713. This block lies
    ''' before that point, at position 2675 − 2645 + 1 = 31.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2675", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2675()
        SolLayerChange("2675")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2676", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2676()
        SolLayerChange("2676")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2677", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2677()
        SolLayerChange("2677")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2678", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2678()
        SolLayerChange("2678")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2679", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2679()
        SolLayerChange("2679")
    End Sub
    ''' <summary>
    ''' Each block stands alone, with no shared table, loop or lookup tying the numbers together.
    ''' Removing the 2680 block takes out exactly one command and leaves its neighbours 2679 and
    ''' 2681 registered and unchanged.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2680", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2680()
        SolLayerChange("2680")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2681", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2681()
        SolLayerChange("2681")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2682", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2682()
        SolLayerChange("2682")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2683", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2683()
        SolLayerChange("2683")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2684", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2684()
        SolLayerChange("2684")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2685", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2685()
        SolLayerChange("2685")
    End Sub
    ''' <summary>
    ''' The Sub takes no parameters, because AutoCAD calls command methods without arguments. Any
    ''' further input the command needs, such as picks or typed values, has to be gathered inside
    ''' SolLayerChange from the editor rather than passed in here.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2686", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2686()
        SolLayerChange("2686")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2687", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2687()
        SolLayerChange("2687")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2688", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2688()
        SolLayerChange("2688")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2689", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2689()
        SolLayerChange("2689")
    End Sub
    ''' <summary>
    ''' Every block in this file uses this one flag and no other. All 138 commands therefore share
    ''' the same selection and document-context behaviour, and none differs from the rest in how or
    ''' when it may run.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2690", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2690()
        SolLayerChange("2690")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2691", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2691()
        SolLayerChange("2691")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2692", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2692()
        SolLayerChange("2692")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2693", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2693()
        SolLayerChange("2693")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2694", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2694()
        SolLayerChange("2694")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2695", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2695()
        SolLayerChange("2695")
    End Sub
    ''' <summary>
    ''' This Sub is only a thin call, so a breakpoint placed here stops for command 2696 alone. A
    ''' breakpoint inside SolLayerChange stops for every number in the range. That difference helps
    ''' when tracing which number a user actually ran.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2696", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2696()
        SolLayerChange("2696")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2697", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2697()
        SolLayerChange("2697")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2698", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2698()
        SolLayerChange("2698")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2699", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2699()
        ' 2699 closes the run that began at 2690. The block after it changes three digit positions
        ' at once, the hundreds, tens and units, so its argument differs from this one in three
        ' characters rather than one.
        SolLayerChange("2699")
    End Sub
    ''' <summary>
    ''' This is the point where the range rolls over from 2699 to 2700. The names stay four digits
    ''' on both sides, so nothing about padding or length changes.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2700", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2700()
        ' Counting from the start, 2700 − 2645 + 1 = 56, so this is the 56th command in the range.
        ' There are 82 more after it up to 2782, since 2782 − 2700 = 82, and 56 + 82 gives the
        ' full 138.
        SolLayerChange("2700")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2701", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2701()
        SolLayerChange("2701")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2702", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2702()
        SolLayerChange("2702")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2703", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2703()
        SolLayerChange("2703")
    End Sub
    ''' <summary>
    ''' AutoCAD looks for command methods among public members, which is why each Sub in this file
    ''' is declared Public. A Sub with narrower access carrying the same attribute would not be
    ''' offered as a command.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2704", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2704()
        SolLayerChange("2704")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2705", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2705()
        SolLayerChange("2705")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2706", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2706()
        SolLayerChange("2706")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2707", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2707()
        SolLayerChange("2707")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2708", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2708()
        SolLayerChange("2708")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2709", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2709()
        SolLayerChange("2709")
    End Sub
    ''' <summary>
    ''' Blocks run in ascending order with a step of one and no number repeats. Checking a number
    ''' against the file is therefore a matter of finding its one block, the (N − 2645 + 1)th, which
    ''' for 2710 is the 66th.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2710", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2710()
        SolLayerChange("2710")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2711", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2711()
        SolLayerChange("2711")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2712", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2712()
        SolLayerChange("2712")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2713", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2713()
        SolLayerChange("2713")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2714", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2714()
        SolLayerChange("2714")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2715", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2715()
        SolLayerChange("2715")
    End Sub
    ''' <summary>
    ''' AutoCAD registers the commands from the attributes when the assembly is loaded, not from any
    ''' code run here. A block added to this file becomes a command only after the rebuilt assembly
    ''' is loaded again.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2716", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2716()
        SolLayerChange("2716")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2717", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2717()
        SolLayerChange("2717")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2718", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2718()
        SolLayerChange("2718")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2719", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2719()
        SolLayerChange("2719")
    End Sub
    ''' <summary>
    ''' The block neither reads nor sets anything before the call. Its whole effect comes from the
    ''' text "2720" and from the state of the document at the moment the user runs it.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2720", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2720()
        SolLayerChange("2720")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2721", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2721()
        SolLayerChange("2721")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2722", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2722()
        SolLayerChange("2722")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2723", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2723()
        SolLayerChange("2723")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2724", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2724()
        SolLayerChange("2724")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2725", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2725()
        SolLayerChange("2725")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2726", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2726()
        SolLayerChange("2726")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2727", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2727()
        SolLayerChange("2727")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2728", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2728()
        SolLayerChange("2728")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2729", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2729()
        SolLayerChange("2729")
    End Sub
    ''' <summary>
    ''' Like other AutoCAD commands, 2730 can be repeated by pressing Enter at an empty prompt after
    ''' it finishes. With UsePickSet, a fresh pre-selection made in between is available to that
    ''' repeat as well.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2730", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2730()
        SolLayerChange("2730")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2731", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2731()
        SolLayerChange("2731")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2732", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2732()
        SolLayerChange("2732")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2733", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2733()
        SolLayerChange("2733")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2734", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2734()
        SolLayerChange("2734")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2735", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2735()
        SolLayerChange("2735")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2736", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2736()
        SolLayerChange("2736")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2737", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2737()
        SolLayerChange("2737")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2738", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2738()
        SolLayerChange("2738")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2739", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2739()
        SolLayerChange("2739")
    End Sub
    ''' <summary>
    ''' The step size is one, so the run from 2740 to 2749 holds exactly ten commands. The
    ''' difference between two numbers counts the blocks that follow: 2782 − 2740 = 42 more commands
    ''' come after this one.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2740", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2740()
        SolLayerChange("2740")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2741", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2741()
        SolLayerChange("2741")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2742", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2742()
        SolLayerChange("2742")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2743", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2743()
        SolLayerChange("2743")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2744", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2744()
        SolLayerChange("2744")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2745", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2745()
        SolLayerChange("2745")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2746", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2746()
        SolLayerChange("2746")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2747", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2747()
        SolLayerChange("2747")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2748", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2748()
        SolLayerChange("2748")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2749", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2749()
        SolLayerChange("2749")
    End Sub
    ''' <summary>
    ''' From 2750 the file enters its last 33 commands, since 2782 − 2750 + 1 = 33. That count is
    ''' worth checking after editing this end of the file.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2750", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2750()
        SolLayerChange("2750")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2751", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2751()
        SolLayerChange("2751")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2752", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2752()
        SolLayerChange("2752")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2753", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2753()
        SolLayerChange("2753")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2754", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2754()
        SolLayerChange("2754")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2755", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2755()
        SolLayerChange("2755")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2756", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2756()
        SolLayerChange("2756")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2757", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2757()
        SolLayerChange("2757")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2758", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2758()
        SolLayerChange("2758")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2759", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2759()
        SolLayerChange("2759")
    End Sub
    ''' <summary>
    ''' The block keeps no count or state between runs. Running 2760 twice calls SolLayerChange
    ''' twice with the identical literal, and any difference between the two runs comes from the
    ''' drawing or the selection, not from this code.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2760", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2760()
        SolLayerChange("2760")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2761", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2761()
        SolLayerChange("2761")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2762", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2762()
        SolLayerChange("2762")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2763", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2763()
        SolLayerChange("2763")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2764", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2764()
        SolLayerChange("2764")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2765", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2765()
        SolLayerChange("2765")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2766", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2766()
        SolLayerChange("2766")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2767", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2767()
        SolLayerChange("2767")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2768", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2768()
        SolLayerChange("2768")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2769", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2769()
        SolLayerChange("2769")
    End Sub
    ''' <summary>
    ''' 2770 starts the last full run of ten in the file, ending at 2779. The run after it starts at
    ''' 2780 and stops at 2782, so it holds only three commands.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2770", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2770()
        SolLayerChange("2770")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2771", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2771()
        SolLayerChange("2771")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2772", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2772()
        SolLayerChange("2772")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2773", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2773()
        SolLayerChange("2773")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2774", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2774()
        SolLayerChange("2774")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2775", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2775()
        SolLayerChange("2775")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2776", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2776()
        SolLayerChange("2776")
    End Sub
    ''' <summary>
    ''' Nothing in a block depends on its neighbours, so the order of blocks has no effect on
    ''' registration or behaviour. Ascending order serves a reader searching for a number, not
    ''' AutoCAD, and a block moved elsewhere in the class would still register the same command.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2777", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2777()
        SolLayerChange("2777")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2778", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2778()
        SolLayerChange("2778")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2779", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2779()
        SolLayerChange("2779")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2780", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2780()
        SolLayerChange("2780")
    End Sub
    ''' <summary>
    ''' 2780 − 2645 + 1 = 136, so this is the 136th command. 2781 and 2782 follow it to reach the
    ''' total of 138.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2781", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
    Public Sub SolNumberCommand2781()
        SolLayerChange("2781")
    End Sub
    ''' <summary>
    ''' 2782 is the last number registered here, which closes the range that began at 2645 with 138
    ''' commands and no gaps. Numbers outside this range are not commands from this class.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2782", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)> _
   Public Sub SolNumberCommand2782()
        ' This last call works like every other in the file: it hands "2782" to SolLayerChange,
        ' and the command ends when that returns. Extending the range past 2782 means adding a new
        ' block below this one, with all three parts set to the new number.
        SolLayerChange("2782")
    End Sub

End Class
End Namespace
