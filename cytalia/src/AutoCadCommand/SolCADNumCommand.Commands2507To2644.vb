Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Interop
Imports AcSln.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop
Imports System.Numerics
Imports System.Security.Cryptography
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports acColor = Autodesk.AutoCAD.Colors
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acGem = Autodesk.AutoCAD.Geometry
Imports acGi = Autodesk.AutoCAD.GraphicsInterface
Imports acGs = Autodesk.AutoCAD.GraphicsSystem
Imports acRx = Autodesk.AutoCAD.Runtime
Imports sdim = SolDESIMFunctions.SOL_DESIGN_DIMFunctions
Imports vb = Microsoft.VisualBasic


Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

#Region "重複による下線レイヤ・下線種変更コマンド"

        ''' <summary>
        ''' Each command below only forwards its own number to SolLayerChange, so what a number
        ''' actually does is decided there and not here. There are 138 commands in all, 2507 through
        ''' 2644 (2644 - 2507 + 1 = 138).
        ''' </summary>
        <CommandMethod("2507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2507()
            ' The number goes on as a String, and that string is the only thing that differs
            ' between wrappers. It must match the name in the attribute above. If the two drift
            ' apart, typing one number silently runs the behaviour of another, and nothing fails
            ' at load or at run time.
            SolLayerChange("2507")
        End Sub

        ''' <summary>
        ''' Each number appears on exactly one method in this range. A new wrapper needs a new
        ''' attribute name, a matching string argument and a unique method name; the method name is
        ''' only there to keep the class compiling.
        ''' </summary>
        <CommandMethod("2508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2508()
            ' SolLayerChange receives only this string from the wrapper. No document, editor,
            ' selection or transaction is passed on, so anything else the call needs it must look
            ' up by itself once it starts.
            SolLayerChange("2508")
        End Sub

        ''' <summary>
        ''' CommandFlags.UsePickSet keeps the objects the user selected before typing 2509 available
        ''' to the command as the pickfirst set, instead of clearing them when it starts. Whether
        ''' that selection is read is decided inside SolLayerChange, since the wrapper never touches
        ''' it.
        ''' </summary>
        <CommandMethod("2509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2509()
            ' The wrapper returns nothing and catches nothing. Any exception raised inside
            ' SolLayerChange therefore leaves this command unchanged, and the wrapper takes no
            ' step of its own before or after the call.
            SolLayerChange("2509")
        End Sub

        ''' <summary>
        ''' These are instance methods. For an instance command method, AutoCAD creates an object of
        ''' the declaring class for each document the first time such a command runs there. Any
        ''' instance fields of SolCADNumCommand that the call uses are therefore held per drawing,
        ''' not shared across open drawings.
        ''' </summary>
        <CommandMethod("2510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2510()
            ' The position of a number within the range is the number minus 2507 plus 1. Here 2510
            ' - 2507 + 1 = 4, so this is the fourth of the 138 wrappers. A result below 1 or above
            ' 138 means the number belongs outside this region.
            SolLayerChange("2510")
        End Sub

        <CommandMethod("2511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2511()
            SolLayerChange("2511")
        End Sub

        ''' <summary>
        ''' The command names are plain digits, so the user starts one by typing the number at the
        ''' command line. Typing 2512 and pressing Enter lands on the call below with the argument
        ''' "2512".
        ''' </summary>
        <CommandMethod("2512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2512()
            SolLayerChange("2512")
        End Sub

        <CommandMethod("2513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2513()
            SolLayerChange("2513")
        End Sub

        <CommandMethod("2514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2514()
            SolLayerChange("2514")
        End Sub

        ''' <summary>
        ''' Modal has the value 0 in CommandFlags. With UsePickSet as the only flag, this command is
        ''' therefore modal and cannot start while another command is active. Every wrapper in the
        ''' range uses the same flag set, so all 138 commands behave alike in this respect.
        ''' </summary>
        <CommandMethod("2515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2515()
            SolLayerChange("2515")
        End Sub

        <CommandMethod("2516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2516()
            SolLayerChange("2516")
        End Sub

        <CommandMethod("2517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2517()
            SolLayerChange("2517")
        End Sub

        <CommandMethod("2518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2518()
            SolLayerChange("2518")
        End Sub

        <CommandMethod("2519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2519()
            SolLayerChange("2519")
        End Sub

        <CommandMethod("2520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2520()
            ' 2520 - 2507 + 1 = 14, so this is the fourteenth command of the range.
            SolLayerChange("2520")
        End Sub

        <CommandMethod("2521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2521()
            SolLayerChange("2521")
        End Sub

        <CommandMethod("2522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2522()
            SolLayerChange("2522")
        End Sub

        <CommandMethod("2523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2523()
            SolLayerChange("2523")
        End Sub

        <CommandMethod("2524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2524()
            SolLayerChange("2524")
        End Sub

        ''' <summary>
        ''' When nothing was selected before the command, the pickfirst set is simply empty. The
        ''' flag does not prompt for a selection, so the wrapper calls SolLayerChange in the same
        ''' way whether or not objects were picked beforehand.
        ''' </summary>
        <CommandMethod("2525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2525()
            SolLayerChange("2525")
        End Sub

        <CommandMethod("2526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2526()
            SolLayerChange("2526")
        End Sub

        <CommandMethod("2527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2527()
            SolLayerChange("2527")
        End Sub

        <CommandMethod("2528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2528()
            SolLayerChange("2528")
        End Sub

        <CommandMethod("2529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2529()
            SolLayerChange("2529")
        End Sub

        <CommandMethod("2530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2530()
            ' 2530 - 2507 + 1 = 24, the twenty-fourth wrapper. The argument is always a literal,
            ' so the text passed here cannot differ from one run to the next.
            SolLayerChange("2530")
        End Sub

        <CommandMethod("2531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2531()
            SolLayerChange("2531")
        End Sub

        <CommandMethod("2532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2532()
            SolLayerChange("2532")
        End Sub

        <CommandMethod("2533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2533()
            SolLayerChange("2533")
        End Sub

        <CommandMethod("2534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2534()
            SolLayerChange("2534")
        End Sub

        <CommandMethod("2535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2535()
            SolLayerChange("2535")
        End Sub

        <CommandMethod("2536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2536()
            SolLayerChange("2536")
        End Sub

        <CommandMethod("2537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2537()
            SolLayerChange("2537")
        End Sub

        <CommandMethod("2538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2538()
            SolLayerChange("2538")
        End Sub

        <CommandMethod("2539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2539()
            SolLayerChange("2539")
        End Sub

        ''' <summary>
        ''' The method name also carries the number, but AutoCAD finds the command through the
        ''' attribute text. Renaming SolNumberCommand2540 would leave typing 2540 working, while
        ''' changing the attribute text would change what the user has to type.
        ''' </summary>
        <CommandMethod("2540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2540()
            SolLayerChange("2540")
        End Sub

        <CommandMethod("2541", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2541()
            SolLayerChange("2541")
        End Sub

        <CommandMethod("2542", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2542()
            SolLayerChange("2542")
        End Sub

        <CommandMethod("2543", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2543()
            SolLayerChange("2543")
        End Sub

        <CommandMethod("2544", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2544()
            SolLayerChange("2544")
        End Sub

        <CommandMethod("2545", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2545()
            SolLayerChange("2545")
        End Sub

        <CommandMethod("2546", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2546()
            SolLayerChange("2546")
        End Sub

        <CommandMethod("2547", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2547()
            SolLayerChange("2547")
        End Sub

        <CommandMethod("2548", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2548()
            SolLayerChange("2548")
        End Sub

        <CommandMethod("2549", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2549()
            SolLayerChange("2549")
        End Sub

        ''' <summary>
        ''' The string is fixed when the code compiles; nothing here builds, pads or trims it. A
        ''' comparison against "2550" therefore sees exactly those four characters, with no prefix,
        ''' leading zero or trailing space.
        ''' </summary>
        <CommandMethod("2550", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2550()
            SolLayerChange("2550")
        End Sub

        <CommandMethod("2551", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2551()
            SolLayerChange("2551")
        End Sub

        <CommandMethod("2552", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2552()
            SolLayerChange("2552")
        End Sub

        <CommandMethod("2553", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2553()
            SolLayerChange("2553")
        End Sub

        <CommandMethod("2554", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2554()
            SolLayerChange("2554")
        End Sub

        <CommandMethod("2555", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2555()
            SolLayerChange("2555")
        End Sub

        <CommandMethod("2556", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2556()
            SolLayerChange("2556")
        End Sub

        <CommandMethod("2557", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2557()
            SolLayerChange("2557")
        End Sub

        <CommandMethod("2558", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2558()
            SolLayerChange("2558")
        End Sub

        <CommandMethod("2559", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2559()
            SolLayerChange("2559")
        End Sub

        <CommandMethod("2560", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2560()
            ' Every number from 2507 through 2644 has four digits. The string handed over has
            ' length 4 for each of the 138 wrappers, including this one for 2560.
            SolLayerChange("2560")
        End Sub

        <CommandMethod("2561", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2561()
            SolLayerChange("2561")
        End Sub

        <CommandMethod("2562", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2562()
            SolLayerChange("2562")
        End Sub

        <CommandMethod("2563", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2563()
            SolLayerChange("2563")
        End Sub

        <CommandMethod("2564", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2564()
            SolLayerChange("2564")
        End Sub

        <CommandMethod("2565", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2565()
            SolLayerChange("2565")
        End Sub

        <CommandMethod("2566", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2566()
            SolLayerChange("2566")
        End Sub

        <CommandMethod("2567", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2567()
            SolLayerChange("2567")
        End Sub

        <CommandMethod("2568", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2568()
            SolLayerChange("2568")
        End Sub

        <CommandMethod("2569", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2569()
            SolLayerChange("2569")
        End Sub

        ''' <summary>
        ''' Each run passes only its own number. Nothing from an earlier command, such as the number
        ''' typed before, is handed to SolLayerChange by this code, even when commands in the range
        ''' run one after another in the same drawing.
        ''' </summary>
        <CommandMethod("2570", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2570()
            SolLayerChange("2570")
        End Sub

        <CommandMethod("2571", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2571()
            SolLayerChange("2571")
        End Sub

        <CommandMethod("2572", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2572()
            SolLayerChange("2572")
        End Sub

        <CommandMethod("2573", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2573()
            SolLayerChange("2573")
        End Sub

        <CommandMethod("2574", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2574()
            SolLayerChange("2574")
        End Sub

        <CommandMethod("2575", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2575()
            ' 2575 - 2507 + 1 = 69, exactly half of 138. This call is the last of the first half
            ' of the range, and 2576 begins the second half.
            SolLayerChange("2575")
        End Sub

        <CommandMethod("2576", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2576()
            SolLayerChange("2576")
        End Sub

        <CommandMethod("2577", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2577()
            SolLayerChange("2577")
        End Sub

        <CommandMethod("2578", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2578()
            SolLayerChange("2578")
        End Sub

        <CommandMethod("2579", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2579()
            SolLayerChange("2579")
        End Sub

        <CommandMethod("2580", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2580()
            ' 2580 - 2507 + 1 = 74, the seventy-fourth wrapper. The remaining 64 commands, from
            ' 2581 up to 2644, repeat this pattern unchanged (138 - 74 = 64).
            SolLayerChange("2580")
        End Sub

        <CommandMethod("2581", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2581()
            SolLayerChange("2581")
        End Sub

        <CommandMethod("2582", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2582()
            SolLayerChange("2582")
        End Sub

        <CommandMethod("2583", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2583()
            SolLayerChange("2583")
        End Sub

        <CommandMethod("2584", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2584()
            SolLayerChange("2584")
        End Sub

        <CommandMethod("2585", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2585()
            SolLayerChange("2585")
        End Sub

        <CommandMethod("2586", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2586()
            SolLayerChange("2586")
        End Sub

        <CommandMethod("2587", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2587()
            SolLayerChange("2587")
        End Sub

        <CommandMethod("2588", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2588()
            SolLayerChange("2588")
        End Sub

        <CommandMethod("2589", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2589()
            SolLayerChange("2589")
        End Sub

        <CommandMethod("2590", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2590()
            SolLayerChange("2590")
        End Sub

        <CommandMethod("2591", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2591()
            SolLayerChange("2591")
        End Sub

        <CommandMethod("2592", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2592()
            SolLayerChange("2592")
        End Sub

        <CommandMethod("2593", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2593()
            SolLayerChange("2593")
        End Sub

        <CommandMethod("2594", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2594()
            SolLayerChange("2594")
        End Sub

        <CommandMethod("2595", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2595()
            SolLayerChange("2595")
        End Sub

        <CommandMethod("2596", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2596()
            SolLayerChange("2596")
        End Sub

        <CommandMethod("2597", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2597()
            SolLayerChange("2597")
        End Sub

        <CommandMethod("2598", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2598()
            SolLayerChange("2598")
        End Sub

        <CommandMethod("2599", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2599()
            SolLayerChange("2599")
        End Sub

        ''' <summary>
        ''' 2600 opens the block of numbers beginning with "26". Of the 138 commands, 93 (2507
        ''' through 2599) begin with "25" and 45 (2600 through 2644) begin with "26", because 2599 -
        ''' 2507 + 1 = 93 and 2644 - 2600 + 1 = 45.
        ''' </summary>
        <CommandMethod("2600", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2600()
            ' 2600 - 2507 + 1 = 94, the ninety-fourth position. The digits cross from 25xx to 26xx
            ' here, but the argument keeps the same four-character form as every other wrapper.
            SolLayerChange("2600")
        End Sub

        <CommandMethod("2601", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2601()
            SolLayerChange("2601")
        End Sub

        <CommandMethod("2602", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2602()
            SolLayerChange("2602")
        End Sub

        <CommandMethod("2603", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2603()
            SolLayerChange("2603")
        End Sub

        <CommandMethod("2604", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2604()
            SolLayerChange("2604")
        End Sub

        <CommandMethod("2605", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2605()
            SolLayerChange("2605")
        End Sub

        <CommandMethod("2606", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2606()
            SolLayerChange("2606")
        End Sub

        <CommandMethod("2607", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2607()
            SolLayerChange("2607")
        End Sub

        <CommandMethod("2608", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2608()
            SolLayerChange("2608")
        End Sub

        <CommandMethod("2609", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2609()
            SolLayerChange("2609")
        End Sub

        <CommandMethod("2610", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2610()
            ' 2610 - 2507 + 1 = 104. After this call, 34 wrappers remain in the range (2644 - 2610
            ' = 34).
            SolLayerChange("2610")
        End Sub

        <CommandMethod("2611", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2611()
            SolLayerChange("2611")
        End Sub

        <CommandMethod("2612", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2612()
            SolLayerChange("2612")
        End Sub

        <CommandMethod("2613", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2613()
            SolLayerChange("2613")
        End Sub

        <CommandMethod("2614", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2614()
            SolLayerChange("2614")
        End Sub

        <CommandMethod("2615", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2615()
            SolLayerChange("2615")
        End Sub

        <CommandMethod("2616", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2616()
            SolLayerChange("2616")
        End Sub

        <CommandMethod("2617", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2617()
            SolLayerChange("2617")
        End Sub

        <CommandMethod("2618", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2618()
            SolLayerChange("2618")
        End Sub

        <CommandMethod("2619", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2619()
            SolLayerChange("2619")
        End Sub

        <CommandMethod("2620", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2620()
            ' 2620 - 2507 + 1 = 114. The 24 commands after it, 2621 through 2644, complete the
            ' count of 138.
            SolLayerChange("2620")
        End Sub

        <CommandMethod("2621", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2621()
            SolLayerChange("2621")
        End Sub

        <CommandMethod("2622", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2622()
            SolLayerChange("2622")
        End Sub

        <CommandMethod("2623", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2623()
            SolLayerChange("2623")
        End Sub

        <CommandMethod("2624", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2624()
            SolLayerChange("2624")
        End Sub

        <CommandMethod("2625", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2625()
            SolLayerChange("2625")
        End Sub

        <CommandMethod("2626", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2626()
            SolLayerChange("2626")
        End Sub

        <CommandMethod("2627", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2627()
            SolLayerChange("2627")
        End Sub

        <CommandMethod("2628", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2628()
            SolLayerChange("2628")
        End Sub

        <CommandMethod("2629", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2629()
            SolLayerChange("2629")
        End Sub

        <CommandMethod("2630", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2630()
            ' 2630 - 2507 + 1 = 124, leaving 14 commands after this one (2644 - 2630 = 14).
            SolLayerChange("2630")
        End Sub

        <CommandMethod("2631", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2631()
            SolLayerChange("2631")
        End Sub

        <CommandMethod("2632", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2632()
            SolLayerChange("2632")
        End Sub

        <CommandMethod("2633", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2633()
            SolLayerChange("2633")
        End Sub

        <CommandMethod("2634", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2634()
            SolLayerChange("2634")
        End Sub

        <CommandMethod("2635", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2635()
            SolLayerChange("2635")
        End Sub

        <CommandMethod("2636", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2636()
            SolLayerChange("2636")
        End Sub

        <CommandMethod("2637", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2637()
            SolLayerChange("2637")
        End Sub

        <CommandMethod("2638", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2638()
            SolLayerChange("2638")
        End Sub

        <CommandMethod("2639", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2639()
            SolLayerChange("2639")
        End Sub

        <CommandMethod("2640", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2640()
            ' 2640 - 2507 + 1 = 134, the fifth from last. The same string-for-number pattern holds
            ' down to 2644.
            SolLayerChange("2640")
        End Sub

        <CommandMethod("2641", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2641()
            SolLayerChange("2641")
        End Sub

        <CommandMethod("2642", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2642()
            SolLayerChange("2642")
        End Sub

        <CommandMethod("2643", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2643()
            ' 2643 - 2507 + 1 = 137, the second to last position in the range.
            SolLayerChange("2643")
        End Sub

        ''' <summary>
        ''' Last command of the range. A further wrapper would be 2645, written the same way in both
        ''' the attribute and the string passed to SolLayerChange.
        ''' </summary>
        <CommandMethod("2644", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2644()
            ' 2644 - 2507 + 1 = 138, the final position. From this region SolLayerChange can
            ' receive only these 138 distinct four-digit strings, one for each command, and no two
            ' wrappers pass the same one.
            SolLayerChange("2644")
        End Sub

#End Region

    End Class

End Namespace
