Imports System.Data.OleDb
Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.Office.Core
Imports C1.Win.C1FlexGrid
Imports yCad.Modules
Imports yCad.Modules.dbSql
Imports Autodesk.AutoCAD.DatabaseServices
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Windows.Forms
Imports yNet.utility

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand


#Region "도면일람표 부속일람표 레이아웃변경"

        ''' <summary>
        ''' Each command in this region is registered under a bare number, and users type that
        ''' number to run it. Only the attribute's name string matters to AutoCAD; the method name
        ''' is not used to find the command. The names here run without gaps from 2783 to 2920,
        ''' which makes 138 commands. Each name must stay unique among the commands this add-in
        ''' loads.
        ''' </summary>
        <CommandMethod("2783", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2783()

            ' The argument must be the same text as the command name in the attribute above.
            ' SolLayerChange is given nothing else to tell which command ran. If the two drift
            ' apart, for example after copying a block and editing only one number, typing one
            ' number switches a different sheet with no error.
            SolLayerChange("2783")

        End Sub

        ''' <summary>
        ''' This command and the ones after it repeat the same three-part pattern: the attribute
        ''' name, the method suffix and the string argument all carry the same number. To check a
        ''' block, confirm that those three numbers match.
        ''' </summary>
        <CommandMethod("2784", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2784()

            ' The method's whole effect comes from this one call, and it returns nothing to
            ' AutoCAD. Nothing here catches errors, so any exception thrown inside SolLayerChange
            ' propagates straight out of the command method to AutoCAD.
            SolLayerChange("2784")

        End Sub


        ''' <summary>
        ''' UsePickSet leaves the pickfirst set in place. The objects a user selected before typing
        ''' the number can still be read once the command runs; without this flag AutoCAD clears
        ''' that selection as the command starts.
        ''' </summary>
        <CommandMethod("2785", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2785()

            ' A block's place in the run is its number minus 2782. For example "2785" gives 2785 −
            ' 2782 = 3, the third command after 2783 and 2784.
            SolLayerChange("2785")

        End Sub

        ''' <summary>
        ''' The attribute carries no Session flag, so the command runs in document context against
        ''' the active drawing. AutoCAD locks that document for the length of the command, so code
        ''' called from here does not need its own document lock to edit it.
        ''' </summary>
        <CommandMethod("2786", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2786()

            ' The literal is text, not a number. A stray space or digit inside the quotes, as in
            ' "2786 ", makes a string that no longer equals the command name, even though typing
            ' 2786 still starts this method.
            SolLayerChange("2786")

        End Sub

        ''' <summary>
        ''' No Transparent flag is set, so this command cannot be started with an apostrophe in the
        ''' middle of another command. AutoCAD runs it only from an idle command prompt, which holds
        ''' for every block in the region.
        ''' </summary>
        <CommandMethod("2787", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2787()

            ' These methods are not Shared. For instance commands AutoCAD creates one object of
            ' this class per document the first time one runs there, then reuses it. If
            ' SolLayerChange keeps state in instance fields, each open drawing therefore has its
            ' own copy.
            SolLayerChange("2787")

        End Sub

        <CommandMethod("2788", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2788()

            ' Command methods take no parameters, so nothing typed after the number reaches this
            ' method. Apart from the active drawing and any pick set, the literal "2788" is the
            ' only input that tells SolLayerChange which command ran.
            SolLayerChange("2788")

        End Sub

        <CommandMethod("2789", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2789()

            ' Pressing Enter at an empty prompt repeats the last command in AutoCAD. After 2789
            ' has run, a bare Enter calls this same method again with the same literal.
            SolLayerChange("2789")

        End Sub

        <CommandMethod("2790", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2790()

            ' AutoCAD looks for public methods that carry CommandMethod. The method must stay
            ' Public for 2790 to be registered.
            SolLayerChange("2790")

        End Sub

        <CommandMethod("2791", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2791()

            SolLayerChange("2791")

        End Sub

        <CommandMethod("2792", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2792()

            ' 2792 is the tenth command, since 2792 − 2782 = 10. Counting this way checks that no
            ' number was skipped: the n-th block should carry 2782 + n in all three places.
            SolLayerChange("2792")

        End Sub

        <CommandMethod("2793", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2793()

            SolLayerChange("2793")

        End Sub

        <CommandMethod("2794", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2794()

            ' Because the pick set is kept, a user can select objects first and then type 2794. If
            ' nothing was selected beforehand, there is simply no preselection for the called code
            ' to read.
            SolLayerChange("2794")

        End Sub

        <CommandMethod("2795", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2795()

            SolLayerChange("2795")

        End Sub

        <CommandMethod("2796", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2796()

            SolLayerChange("2796")

        End Sub

        <CommandMethod("2797", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2797()

            SolLayerChange("2797")

        End Sub

        <CommandMethod("2798", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2798()

            ' A leading underscore, as in _2798, asks AutoCAD for the global command name. Only a
            ' global name is given here, so _2798 and 2798 reach the same method.
            SolLayerChange("2798")

        End Sub

        <CommandMethod("2799", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2799()

            ' 2799 − 2782 = 17, so seventeen commands in this region come before the 2800s.
            SolLayerChange("2799")

        End Sub

        ''' <summary>
        ''' Crossing from 2799 to 2800 changes nothing in the pattern. The numbers are plain labels
        ''' here, with no grouping by hundreds in this region.
        ''' </summary>
        <CommandMethod("2800", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2800()

            ' The string passed is exactly "2800", with no leading zeros or separators, so it
            ' matches the digits a user types. It is the eighteenth block, since 2800 − 2782 = 18.
            SolLayerChange("2800")

        End Sub

        <CommandMethod("2801", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2801()

            SolLayerChange("2801")

        End Sub

        <CommandMethod("2802", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2802()

            ' Every command here calls the same method with a different literal, so a change to
            ' SolLayerChange affects all 138 commands at once. Behaviour meant for one number
            ' alone belongs where SolLayerChange handles that string, not in these blocks.
            SolLayerChange("2802")

        End Sub

        <CommandMethod("2803", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2803()

            SolLayerChange("2803")

        End Sub
        ''' <summary>
        ''' This block has no blank line before it, unlike most of the earlier ones. Spacing between
        ''' blocks has no effect on registration, so blocks can be reordered or regrouped freely as
        ''' long as each name stays unique.
        ''' </summary>
        <CommandMethod("2804", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2804()

            SolLayerChange("2804")

        End Sub

        <CommandMethod("2805", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2805()

            SolLayerChange("2805")

        End Sub

        <CommandMethod("2806", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2806()

            ' The Korean region heading groups these blocks for layout changes of the drawing list
            ' and its attached list. A #Region has no effect on the compiled code or on command
            ' registration.
            SolLayerChange("2806")

        End Sub

        <CommandMethod("2807", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2807()

            SolLayerChange("2807")

        End Sub

        <CommandMethod("2808", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2808()

            SolLayerChange("2808")

        End Sub

        <CommandMethod("2809", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2809()

            SolLayerChange("2809")

        End Sub

        <CommandMethod("2810", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2810()

            ' 2810 is the 28th block, since 2810 − 2782 = 28. Renumbering any block changes what
            ' users must type, so any script or menu macro that sends the old number has to change
            ' along with it.
            SolLayerChange("2810")

        End Sub

        <CommandMethod("2811", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2811()

            SolLayerChange("2811")

        End Sub

        <CommandMethod("2812", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2812()

            SolLayerChange("2812")

        End Sub

        <CommandMethod("2813", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2813()

            SolLayerChange("2813")

        End Sub

        <CommandMethod("2814", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2814()

            SolLayerChange("2814")

        End Sub

        <CommandMethod("2815", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2815()

            SolLayerChange("2815")

        End Sub

        <CommandMethod("2816", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2816()

            ' The selection kept by UsePickSet belongs to the active document. A pick set made in
            ' one open drawing is not seen when 2816 runs in another.
            SolLayerChange("2816")

        End Sub

        <CommandMethod("2817", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2817()

            SolLayerChange("2817")

        End Sub

        <CommandMethod("2818", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2818()

            SolLayerChange("2818")

        End Sub

        <CommandMethod("2819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2819()

            SolLayerChange("2819")

        End Sub

        <CommandMethod("2820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2820()

            SolLayerChange("2820")

        End Sub

        <CommandMethod("2821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2821()

            SolLayerChange("2821")

        End Sub

        <CommandMethod("2822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2822()

            SolLayerChange("2822")

        End Sub

        <CommandMethod("2823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2823()

            SolLayerChange("2823")

        End Sub

        <CommandMethod("2824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2824()

            ' 2824 sits at position 42, since 2824 − 2782 = 42. The blocks are independent:
            ' removing one drops only that number from the command set and leaves the others
            ' working, with a gap in the 2783 to 2920 run.
            SolLayerChange("2824")

        End Sub

        <CommandMethod("2825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2825()

            SolLayerChange("2825")

        End Sub

        <CommandMethod("2826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2826()

            SolLayerChange("2826")

        End Sub

        <CommandMethod("2827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2827()

            SolLayerChange("2827")

        End Sub

        <CommandMethod("2828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2828()

            SolLayerChange("2828")

        End Sub

        <CommandMethod("2829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2829()

            SolLayerChange("2829")

        End Sub

        <CommandMethod("2830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2830()

            SolLayerChange("2830")

        End Sub

        <CommandMethod("2831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2831()

            SolLayerChange("2831")

        End Sub

        <CommandMethod("2832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2832()

            ' Like every block, this one passes a constant, so SolLayerChange always receives the
            ' same input for 2832. Any difference between two runs comes from the drawing, the
            ' pick set or state kept by the called code.
            SolLayerChange("2832")

        End Sub

        <CommandMethod("2833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2833()

            SolLayerChange("2833")

        End Sub

        <CommandMethod("2834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2834()

            SolLayerChange("2834")

        End Sub

        <CommandMethod("2835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2835()

            SolLayerChange("2835")

        End Sub

        <CommandMethod("2836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2836()

            SolLayerChange("2836")

        End Sub

        <CommandMethod("2837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2837()

            SolLayerChange("2837")

        End Sub

        <CommandMethod("2838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2838()

            SolLayerChange("2838")

        End Sub

        <CommandMethod("2839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2839()

            SolLayerChange("2839")

        End Sub

        <CommandMethod("2840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2840()

            ' AutoCAD finds these methods by reflection when the assembly is loaded, not when a
            ' number is first typed. All 138 commands, including 2840, are registered together.
            SolLayerChange("2840")

        End Sub

        <CommandMethod("2841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2841()

            SolLayerChange("2841")

        End Sub

        <CommandMethod("2842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2842()

            SolLayerChange("2842")

        End Sub

        <CommandMethod("2843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2843()

            SolLayerChange("2843")

        End Sub

        <CommandMethod("2844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2844()

            SolLayerChange("2844")

        End Sub

        <CommandMethod("2845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2845()

            SolLayerChange("2845")

        End Sub

        <CommandMethod("2846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2846()

            SolLayerChange("2846")

        End Sub

        <CommandMethod("2847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2847()

            SolLayerChange("2847")

        End Sub

        <CommandMethod("2848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2848()

            SolLayerChange("2848")

        End Sub

        <CommandMethod("2849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2849()

            SolLayerChange("2849")

        End Sub

        <CommandMethod("2850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2850()

            ' 2850 is position 68, since 2850 − 2782 = 68. That leaves 138 − 68 = 70 more commands
            ' up to 2920.
            SolLayerChange("2850")

        End Sub

        <CommandMethod("2851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2851()

            SolLayerChange("2851")

        End Sub

        <CommandMethod("2852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2852()

            SolLayerChange("2852")

        End Sub

        <CommandMethod("2853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2853()

            SolLayerChange("2853")

        End Sub

        <CommandMethod("2854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2854()

            SolLayerChange("2854")

        End Sub

        <CommandMethod("2855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2855()

            SolLayerChange("2855")

        End Sub

        <CommandMethod("2856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2856()

            SolLayerChange("2856")

        End Sub

        <CommandMethod("2857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2857()

            SolLayerChange("2857")

        End Sub

        <CommandMethod("2858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2858()

            SolLayerChange("2858")

        End Sub

        <CommandMethod("2859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2859()

            SolLayerChange("2859")

        End Sub

        <CommandMethod("2860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2860()

            ' The attribute and the argument are both constants, so a text search for "2860" finds
            ' the two strings in this block that must agree. The method suffix in
            ' SolNumberCommand2860 is the third place to check.
            SolLayerChange("2860")

        End Sub

        <CommandMethod("2861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2861()

            SolLayerChange("2861")

        End Sub

        <CommandMethod("2862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2862()

            SolLayerChange("2862")

        End Sub

        <CommandMethod("2863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2863()

            SolLayerChange("2863")

        End Sub

        <CommandMethod("2864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2864()

            SolLayerChange("2864")

        End Sub

        <CommandMethod("2865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2865()

            SolLayerChange("2865")

        End Sub

        <CommandMethod("2866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2866()

            SolLayerChange("2866")

        End Sub

        <CommandMethod("2867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2867()

            SolLayerChange("2867")

        End Sub

        <CommandMethod("2868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2868()

            SolLayerChange("2868")

        End Sub

        <CommandMethod("2869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2869()

            SolLayerChange("2869")

        End Sub

        <CommandMethod("2870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2870()

            ' 2870 − 2782 = 88, so this is the 88th command, and 138 − 88 = 50 remain after it.
            SolLayerChange("2870")

        End Sub

        <CommandMethod("2871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2871()

            SolLayerChange("2871")

        End Sub

        <CommandMethod("2872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2872()

            SolLayerChange("2872")

        End Sub

        <CommandMethod("2873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2873()

            SolLayerChange("2873")

        End Sub

        <CommandMethod("2874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2874()

            SolLayerChange("2874")

        End Sub

        <CommandMethod("2875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2875()

            SolLayerChange("2875")

        End Sub

        <CommandMethod("2876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2876()

            SolLayerChange("2876")

        End Sub

        <CommandMethod("2877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2877()

            SolLayerChange("2877")

        End Sub

        <CommandMethod("2878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2878()

            SolLayerChange("2878")

        End Sub

        <CommandMethod("2879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2879()

            SolLayerChange("2879")

        End Sub

        <CommandMethod("2880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2880()

            ' Moving from 2879 to 2880 changes only the digits in the three places. The flag and
            ' the single call stay the same.
            SolLayerChange("2880")

        End Sub

        <CommandMethod("2881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2881()

            SolLayerChange("2881")

        End Sub

        <CommandMethod("2882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2882()

            SolLayerChange("2882")

        End Sub

        <CommandMethod("2883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2883()

            SolLayerChange("2883")

        End Sub

        <CommandMethod("2884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2884()

            SolLayerChange("2884")

        End Sub

        <CommandMethod("2885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2885()

            SolLayerChange("2885")

        End Sub

        <CommandMethod("2886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2886()

            SolLayerChange("2886")

        End Sub

        <CommandMethod("2887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2887()

            SolLayerChange("2887")

        End Sub

        <CommandMethod("2888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2888()

            SolLayerChange("2888")

        End Sub

        <CommandMethod("2889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2889()

            SolLayerChange("2889")

        End Sub

        <CommandMethod("2890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2890()

            ' 2890 is the 108th command, since 2890 − 2782 = 108, and thirty follow it.
            SolLayerChange("2890")

        End Sub

        <CommandMethod("2891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2891()

            SolLayerChange("2891")

        End Sub

        <CommandMethod("2892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2892()

            SolLayerChange("2892")

        End Sub

        <CommandMethod("2893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2893()

            SolLayerChange("2893")

        End Sub

        <CommandMethod("2894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2894()

            SolLayerChange("2894")

        End Sub

        <CommandMethod("2895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2895()

            SolLayerChange("2895")

        End Sub

        <CommandMethod("2896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2896()

            SolLayerChange("2896")

        End Sub

        <CommandMethod("2897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2897()

            SolLayerChange("2897")

        End Sub

        <CommandMethod("2898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2898()

            SolLayerChange("2898")

        End Sub

        <CommandMethod("2899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2899()

            ' 2899 is the 117th command and the last one with a blank line before it: 2899 − 2783
            ' + 1 = 117.
            SolLayerChange("2899")

        End Sub

        ''' <summary>
        ''' From 2900 onward the blocks also sit without blank lines between them. They still follow
        ''' the same name, method and argument rule as the earlier ones.
        ''' </summary>
        <CommandMethod("2900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2900()

            ' 2900 starts the final 21 commands, since 2920 − 2900 + 1 = 21. Added to the 117
            ' before it, that gives the region's 138.
            SolLayerChange("2900")

        End Sub
        <CommandMethod("2901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2901()

            ' A flag added to a single block, such as Transparent, would change only that number's
            ' behaviour. The others would still carry UsePickSet alone.
            SolLayerChange("2901")

        End Sub
        <CommandMethod("2902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2902()

            SolLayerChange("2902")

        End Sub
        <CommandMethod("2903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2903()

            SolLayerChange("2903")

        End Sub
        <CommandMethod("2904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2904()

            SolLayerChange("2904")

        End Sub
        <CommandMethod("2905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2905()

            SolLayerChange("2905")

        End Sub
        <CommandMethod("2906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2906()

            SolLayerChange("2906")

        End Sub
        <CommandMethod("2907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2907()

            SolLayerChange("2907")

        End Sub
        <CommandMethod("2908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2908()

            SolLayerChange("2908")

        End Sub
        <CommandMethod("2909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2909()

            ' 2909 is at position 127, since 2909 − 2782 = 127, so eleven commands remain after
            ' it.
            SolLayerChange("2909")

        End Sub
        <CommandMethod("2910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2910()

            SolLayerChange("2910")

        End Sub
        <CommandMethod("2911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2911()

            SolLayerChange("2911")

        End Sub
        <CommandMethod("2912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2912()

            SolLayerChange("2912")

        End Sub
        <CommandMethod("2913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2913()

            SolLayerChange("2913")

        End Sub
        <CommandMethod("2914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2914()

            SolLayerChange("2914")

        End Sub
        <CommandMethod("2915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2915()

            ' 2915 is the 133rd command, since 2915 − 2782 = 133. The rule that the literal equals
            ' the attribute name applies here just as in the first block.
            SolLayerChange("2915")

        End Sub
        <CommandMethod("2916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2916()

            SolLayerChange("2916")

        End Sub
        <CommandMethod("2917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2917()

            SolLayerChange("2917")

        End Sub
        <CommandMethod("2918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2918()

            SolLayerChange("2918")

        End Sub
        <CommandMethod("2919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2919()

            ' 2919 is the 137th command, the second to last, and the block after it closes the
            ' run.
            SolLayerChange("2919")

        End Sub
        ''' <summary>
        ''' This is the last number in the range. To add another sheet, copy a whole block and
        ''' change all three places to a number that is not yet used, such as 2921. The new method
        ''' name must also differ from every other member of this partial class, or the class will
        ''' not compile.
        ''' </summary>
        <CommandMethod("2920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2920()

            ' This is the highest number the region registers. Nothing in these blocks checks that
            ' a number lies between 2783 and 2920; the range exists only because these are the
            ' names declared.
            SolLayerChange("2920")

        End Sub

#End Region

    End Class
End Namespace
