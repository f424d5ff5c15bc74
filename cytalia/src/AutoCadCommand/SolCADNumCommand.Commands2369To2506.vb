Imports System.Runtime

Imports Autodesk.AutoCAD
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand


    ''' <summary>
    ''' Each method registers one command whose name is the number in its attribute, and a drafter
    ''' runs it by typing that number. The numbers run without gaps from 2369 to 2506, one command
    ''' per number, which makes 138 commands (2506 - 2369 + 1). AutoCAD matches only the attribute
    ''' string, so a method name can change freely, but it must stay unique within the class. Modal
    ''' means the command cannot start while another command is active. UsePickSet keeps the objects
    ''' a drafter selected before typing the number. Without it, AutoCAD clears that selection when
    ''' the command starts, and anything reading the implied selection would get nothing. These are
    ''' instance methods, so AutoCAD creates one instance of this class per document the first time
    ''' one of them runs.
    ''' </summary>
    <CommandMethod("2369", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2369()
        ' This argument must match the command name in the attribute above, character for
        ' character. If they differ, typing one number runs the shared routine for another. The
        ' number goes in as the same string the drafter types, not as an integer.
        SolLayerChange("2369")
    End Sub

    ''' <summary>
    ''' This method and every one after it repeat the first pattern. Only the attribute name, the
    ''' method name and the string argument change, each going up by one.
    ''' </summary>
    <CommandMethod("2370", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2370()
        ' When copying a block to add a number, change the attribute string, the method name and
        ' this argument together. The compiler checks only that method names are unique, so a
        ' stale attribute string or a stale argument compiles without any warning.
        SolLayerChange("2370")
    End Sub

    ''' <summary>
    ''' AutoCAD treats "2371" as a word to match, not as a value, so typing 02371 or 2371.0 does not
    ''' reach this method. At the command prompt, Space ends the word just as Enter does, so the
    ''' drafter types the four digits and presses either key.
    ''' </summary>
    <CommandMethod("2371", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2371()
        SolLayerChange("2371")
    End Sub

    <CommandMethod("2372", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2372()
        SolLayerChange("2372")
    End Sub

    <CommandMethod("2373", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2373()
        SolLayerChange("2373")
    End Sub

    <CommandMethod("2374", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2374()
        SolLayerChange("2374")
    End Sub

    <CommandMethod("2375", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2375()
        ' The attribute gives no group name, so every command here falls into the assembly's
        ' default group. No separate local name is given either, so typing the underscore form
        ' _2375, which asks for the global name, reaches this same method.
        SolLayerChange("2375")
    End Sub

    <CommandMethod("2376", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2376()
        SolLayerChange("2376")
    End Sub

    <CommandMethod("2377", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2377()
        SolLayerChange("2377")
    End Sub

    <CommandMethod("2378", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2378()
        SolLayerChange("2378")
    End Sub

    <CommandMethod("2379", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2379()
        SolLayerChange("2379")
    End Sub

    <CommandMethod("2380", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2380()
        ' 2380 is the twelfth command of the range: 2380 - 2369 + 1 = 12. Working out the place
        ' from the attribute string this way lets a maintainer check that no number was skipped or
        ' doubled without counting blocks.
        SolLayerChange("2380")
    End Sub

    <CommandMethod("2381", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2381()
        SolLayerChange("2381")
    End Sub

    <CommandMethod("2382", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2382()
        SolLayerChange("2382")
    End Sub

    <CommandMethod("2383", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2383()
        SolLayerChange("2383")
    End Sub

    <CommandMethod("2384", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2384()
        SolLayerChange("2384")
    End Sub

    ''' <summary>
    ''' The handler takes no parameters and returns nothing, which is the shape AutoCAD requires for
    ''' a command method. It reads no input itself, so if the command asks the drafter anything,
    ''' that prompt comes from the shared routine.
    ''' </summary>
    <CommandMethod("2385", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2385()
        SolLayerChange("2385")
    End Sub

    <CommandMethod("2386", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2386()
        SolLayerChange("2386")
    End Sub

    <CommandMethod("2387", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2387()
        SolLayerChange("2387")
    End Sub

    <CommandMethod("2388", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2388()
        SolLayerChange("2388")
    End Sub

    <CommandMethod("2389", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2389()
        SolLayerChange("2389")
    End Sub

    <CommandMethod("2390", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2390()
        ' With UsePickSet, objects highlighted before typing 2390 can still be read as the implied
        ' selection, usually through the Editor's SelectImplied call. When nothing was
        ' preselected, that call reports an error status rather than an empty set, so a reader of
        ' it has to check the status.
        SolLayerChange("2390")
    End Sub

    <CommandMethod("2391", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2391()
        SolLayerChange("2391")
    End Sub

    <CommandMethod("2392", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2392()
        SolLayerChange("2392")
    End Sub

    <CommandMethod("2393", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2393()
        SolLayerChange("2393")
    End Sub

    <CommandMethod("2394", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2394()
        SolLayerChange("2394")
    End Sub

    ''' <summary>
    ''' 2395 - 2369 + 1 = 27, so this is the 27th registration here, and 2506 - 2395 = 111 more
    ''' follow it. Since 27 + 111 = 138, the count in the first summary holds.
    ''' </summary>
    <CommandMethod("2395", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2395()
        SolLayerChange("2395")
    End Sub

    <CommandMethod("2396", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2396()
        SolLayerChange("2396")
    End Sub

    <CommandMethod("2397", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2397()
        SolLayerChange("2397")
    End Sub

    <CommandMethod("2398", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2398()
        SolLayerChange("2398")
    End Sub

    <CommandMethod("2399", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2399()
        SolLayerChange("2399")
    End Sub

    ''' <summary>
    ''' Every name in this range has four digits and no leading zero, from 2369 up to 2506. For each
    ''' of the 138 numbers, the string and its integer value therefore carry the same digits.
    ''' </summary>
    <CommandMethod("2400", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2400()
        SolLayerChange("2400")
    End Sub

    <CommandMethod("2401", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2401()
        SolLayerChange("2401")
    End Sub

    <CommandMethod("2402", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2402()
        SolLayerChange("2402")
    End Sub

    <CommandMethod("2403", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2403()
        SolLayerChange("2403")
    End Sub

    <CommandMethod("2404", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2404()
        SolLayerChange("2404")
    End Sub

    ''' <summary>
    ''' Because of the Modal flag, typing 2405 at a prompt of another running command such as LINE
    ''' does not start this one transparently. The shared routine therefore never runs while another
    ''' command's input is still pending underneath it.
    ''' </summary>
    <CommandMethod("2405", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2405()
        SolLayerChange("2405")
    End Sub

    <CommandMethod("2406", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2406()
        SolLayerChange("2406")
    End Sub

    <CommandMethod("2407", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2407()
        SolLayerChange("2407")
    End Sub

    <CommandMethod("2408", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2408()
        SolLayerChange("2408")
    End Sub

    <CommandMethod("2409", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2409()
        SolLayerChange("2409")
    End Sub

    <CommandMethod("2410", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2410()
        ' 2410 is place 42 in the range (2410 - 2369 + 1). This method has no Try block, so any
        ' exception thrown inside the shared routine passes straight up to AutoCAD's command
        ' dispatcher, not to anything in this file.
        SolLayerChange("2410")
    End Sub

    <CommandMethod("2411", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2411()
        SolLayerChange("2411")
    End Sub

    <CommandMethod("2412", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2412()
        SolLayerChange("2412")
    End Sub

    <CommandMethod("2413", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2413()
        SolLayerChange("2413")
    End Sub

    <CommandMethod("2414", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2414()
        SolLayerChange("2414")
    End Sub

    ''' <summary>
    ''' Searching for the quoted text "2415" should find exactly two hits, the attribute and the
    ''' argument. One hit or three means a pair is broken or duplicated somewhere.
    ''' </summary>
    <CommandMethod("2415", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2415()
        SolLayerChange("2415")
    End Sub

    <CommandMethod("2416", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2416()
        SolLayerChange("2416")
    End Sub

    <CommandMethod("2417", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2417()
        SolLayerChange("2417")
    End Sub

    <CommandMethod("2418", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2418()
        SolLayerChange("2418")
    End Sub

    <CommandMethod("2419", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2419()
        SolLayerChange("2419")
    End Sub

    ''' <summary>
    ''' 2420 is place 52 (2420 - 2369 + 1), and 86 commands follow it (2506 - 2420). Drafters, and
    ''' any scripts or menus that type these numbers, depend on the exact strings, so moving a
    ''' number changes what those inputs run.
    ''' </summary>
    <CommandMethod("2420", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2420()
        SolLayerChange("2420")
    End Sub

    <CommandMethod("2421", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2421()
        SolLayerChange("2421")
    End Sub

    <CommandMethod("2422", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2422()
        SolLayerChange("2422")
    End Sub

    <CommandMethod("2423", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2423()
        SolLayerChange("2423")
    End Sub

    <CommandMethod("2424", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2424()
        SolLayerChange("2424")
    End Sub

    <CommandMethod("2425", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2425()
        ' The instance that runs this command is the one AutoCAD created for the document where it
        ' was typed. Two open drawings each get their own instance, so running 2425 in one drawing
        ' does not touch instance state left by running it in the other.
        SolLayerChange("2425")
    End Sub

    <CommandMethod("2426", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2426()
        SolLayerChange("2426")
    End Sub

    <CommandMethod("2427", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2427()
        SolLayerChange("2427")
    End Sub

    <CommandMethod("2428", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2428()
        SolLayerChange("2428")
    End Sub

    <CommandMethod("2429", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2429()
        SolLayerChange("2429")
    End Sub

    ''' <summary>
    ''' 2430 - 2369 + 1 = 62, so this is the 62nd of 138. The flags value is a bitwise Or of two
    ''' enum members. Dropping UsePickSet from one method alone would make just that number lose the
    ''' drafter's preselection while its neighbours keep it.
    ''' </summary>
    <CommandMethod("2430", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2430()
        SolLayerChange("2430")
    End Sub

    <CommandMethod("2431", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2431()
        SolLayerChange("2431")
    End Sub

    <CommandMethod("2432", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2432()
        SolLayerChange("2432")
    End Sub

    <CommandMethod("2433", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2433()
        SolLayerChange("2433")
    End Sub

    <CommandMethod("2434", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2434()
        SolLayerChange("2434")
    End Sub

    ''' <summary>
    ''' These commands exist only once the assembly is loaded, for example with NETLOAD. Until then,
    ''' typing 2435 gives AutoCAD's unknown command message.
    ''' </summary>
    <CommandMethod("2435", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2435()
        SolLayerChange("2435")
    End Sub

    <CommandMethod("2436", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2436()
        SolLayerChange("2436")
    End Sub

    <CommandMethod("2437", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2437()
        SolLayerChange("2437")
    End Sub

    <CommandMethod("2438", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2438()
        SolLayerChange("2438")
    End Sub

    <CommandMethod("2439", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2439()
        SolLayerChange("2439")
    End Sub

    <CommandMethod("2440", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2440()
        ' 2440 sits at place 72 (2440 - 2369 + 1), with 66 commands after it (2506 - 2440). The
        ' check 72 + 66 = 138 works for any number in the file.
        SolLayerChange("2440")
    End Sub

    <CommandMethod("2441", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2441()
        SolLayerChange("2441")
    End Sub

    <CommandMethod("2442", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2442()
        SolLayerChange("2442")
    End Sub

    <CommandMethod("2443", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2443()
        SolLayerChange("2443")
    End Sub

    <CommandMethod("2444", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2444()
        SolLayerChange("2444")
    End Sub

    ''' <summary>
    ''' AutoCAD finds this handler by reflecting on the attribute. Deleting the attribute therefore
    ''' removes the command 2445 entirely, while the method still compiles and can still be called
    ''' from code.
    ''' </summary>
    <CommandMethod("2445", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2445()
        SolLayerChange("2445")
    End Sub

    <CommandMethod("2446", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2446()
        SolLayerChange("2446")
    End Sub

    <CommandMethod("2447", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2447()
        SolLayerChange("2447")
    End Sub

    <CommandMethod("2448", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2448()
        SolLayerChange("2448")
    End Sub

    <CommandMethod("2449", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2449()
        SolLayerChange("2449")
    End Sub

    ''' <summary>
    ''' The literal "2450" is all the shared routine learns about which number ran. Whatever the
    ''' routine does with it follows from this literal, not from the text the drafter typed.
    ''' </summary>
    <CommandMethod("2450", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2450()
        SolLayerChange("2450")
    End Sub

    <CommandMethod("2451", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2451()
        SolLayerChange("2451")
    End Sub

    <CommandMethod("2452", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2452()
        SolLayerChange("2452")
    End Sub

    <CommandMethod("2453", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2453()
        SolLayerChange("2453")
    End Sub

    <CommandMethod("2454", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2454()
        SolLayerChange("2454")
    End Sub

    <CommandMethod("2455", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2455()
        ' 2455 is place 87 (2455 - 2369 + 1). Commands near the end of the range are no different
        ' from those at the start: none gets extra flags, a different argument type or any code
        ' besides the single call.
        SolLayerChange("2455")
    End Sub

    <CommandMethod("2456", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2456()
        SolLayerChange("2456")
    End Sub

    <CommandMethod("2457", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2457()
        SolLayerChange("2457")
    End Sub

    <CommandMethod("2458", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2458()
        SolLayerChange("2458")
    End Sub

    <CommandMethod("2459", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2459()
        SolLayerChange("2459")
    End Sub

    ''' <summary>
    ''' 2460 is place 92, with 46 after it (2506 - 2460). Pressing Enter or Space at an empty prompt
    ''' repeats the last command in AutoCAD, so a drafter can run 2460 again without retyping it.
    ''' </summary>
    <CommandMethod("2460", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2460()
        SolLayerChange("2460")
    End Sub

    <CommandMethod("2461", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2461()
        SolLayerChange("2461")
    End Sub

    <CommandMethod("2462", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2462()
        SolLayerChange("2462")
    End Sub

    <CommandMethod("2463", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2463()
        SolLayerChange("2463")
    End Sub

    <CommandMethod("2464", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2464()
        SolLayerChange("2464")
    End Sub

    ''' <summary>
    ''' 2465 - 2369 = 96, so this is the 97th command. No Session flag is set, so AutoCAD runs it in
    ''' the document's command context and locks the document for it. Edits made by the shared
    ''' routine therefore need no explicit lock here.
    ''' </summary>
    <CommandMethod("2465", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2465()
        SolLayerChange("2465")
    End Sub

    <CommandMethod("2466", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2466()
        SolLayerChange("2466")
    End Sub

    <CommandMethod("2467", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2467()
        SolLayerChange("2467")
    End Sub

    <CommandMethod("2468", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2468()
        SolLayerChange("2468")
    End Sub

    <CommandMethod("2469", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2469()
        SolLayerChange("2469")
    End Sub

    <CommandMethod("2470", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2470()
        ' 2470 is place 102 (2470 - 2369 + 1), 36 commands from the end (2506 - 2470), and 102 +
        ' 36 = 138. Keeping every block the same three-line shape lets this arithmetic be checked
        ' by eye.
        SolLayerChange("2470")
    End Sub

    <CommandMethod("2471", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2471()
        SolLayerChange("2471")
    End Sub

    <CommandMethod("2472", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2472()
        SolLayerChange("2472")
    End Sub

    <CommandMethod("2473", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2473()
        SolLayerChange("2473")
    End Sub

    <CommandMethod("2474", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2474()
        SolLayerChange("2474")
    End Sub

    ''' <summary>
    ''' Because the command is document-scoped rather than session-scoped,
    ''' Application.DocumentManager.MdiActiveDocument during the call is the drawing in which 2475
    ''' was typed.
    ''' </summary>
    <CommandMethod("2475", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2475()
        SolLayerChange("2475")
    End Sub

    <CommandMethod("2476", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2476()
        SolLayerChange("2476")
    End Sub

    <CommandMethod("2477", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2477()
        SolLayerChange("2477")
    End Sub

    <CommandMethod("2478", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2478()
        SolLayerChange("2478")
    End Sub

    <CommandMethod("2479", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2479()
        SolLayerChange("2479")
    End Sub

    ''' <summary>
    ''' 2480 - 2369 + 1 = 112 gives this command's place. 26 remain after it (2506 - 2480), for 138
    ''' in all.
    ''' </summary>
    <CommandMethod("2480", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2480()
        SolLayerChange("2480")
    End Sub

    <CommandMethod("2481", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2481()
        SolLayerChange("2481")
    End Sub

    <CommandMethod("2482", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2482()
        SolLayerChange("2482")
    End Sub

    <CommandMethod("2483", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2483()
        SolLayerChange("2483")
    End Sub

    <CommandMethod("2484", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2484()
        SolLayerChange("2484")
    End Sub

    <CommandMethod("2485", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2485()
        ' The flags are written out on every method instead of shared through a constant. Changing
        ' the behaviour of all 138 commands means editing 138 attributes, and missing one leaves
        ' that single number behaving differently.
        SolLayerChange("2485")
    End Sub

    <CommandMethod("2486", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2486()
        SolLayerChange("2486")
    End Sub

    <CommandMethod("2487", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2487()
        SolLayerChange("2487")
    End Sub

    <CommandMethod("2488", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2488()
        SolLayerChange("2488")
    End Sub

    <CommandMethod("2489", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2489()
        SolLayerChange("2489")
    End Sub

    ''' <summary>
    ''' 2490 is place 122 (2490 - 2369 + 1), with 16 after it (2506 - 2490), and 122 + 16 = 138.
    ''' </summary>
    <CommandMethod("2490", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2490()
        SolLayerChange("2490")
    End Sub

    <CommandMethod("2491", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2491()
        SolLayerChange("2491")
    End Sub

    <CommandMethod("2492", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2492()
        SolLayerChange("2492")
    End Sub

    <CommandMethod("2493", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2493()
        SolLayerChange("2493")
    End Sub

    <CommandMethod("2494", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2494()
        SolLayerChange("2494")
    End Sub

    ''' <summary>
    ''' AutoCAD groups everything changed during one command into that command's undo mark. A single
    ''' U after 2495 therefore reverses whatever the shared routine changed, rather than one step of
    ''' it.
    ''' </summary>
    <CommandMethod("2495", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2495()
        SolLayerChange("2495")
    End Sub

    <CommandMethod("2496", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2496()
        SolLayerChange("2496")
    End Sub

    <CommandMethod("2497", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2497()
        SolLayerChange("2497")
    End Sub

    <CommandMethod("2498", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2498()
        SolLayerChange("2498")
    End Sub

    <CommandMethod("2499", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2499()
        SolLayerChange("2499")
    End Sub

    ''' <summary>
    ''' 2500 is place 132 (2500 - 2369 + 1). Only six commands follow, 2501 through 2506.
    ''' </summary>
    <CommandMethod("2500", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2500()
        SolLayerChange("2500")
    End Sub

    <CommandMethod("2501", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2501()
        SolLayerChange("2501")
    End Sub

    <CommandMethod("2502", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2502()
        SolLayerChange("2502")
    End Sub

    <CommandMethod("2503", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2503()
        SolLayerChange("2503")
    End Sub

    <CommandMethod("2504", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2504()
        ' 2504 is place 136 (2504 - 2369 + 1). Two names, 2505 and 2506, follow before the range
        ' ends.
        SolLayerChange("2504")
    End Sub

    <CommandMethod("2505", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2505()
        SolLayerChange("2505")
    End Sub

    ''' <summary>
    ''' This is the last command in the range. Adding a number takes a new method with its own
    ''' attribute and a matching string argument. It also needs the same two flags, so that a
    ''' preselection before the command works the same for every number.
    ''' </summary>
    <CommandMethod("2506", CommandFlags.Modal Or CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2506()
        ' This call fills place 138 (2506 - 2369 + 1), which matches the count in the first
        ' summary. Any number added after it would also need that summary's range and count
        ' updated.
        SolLayerChange("2506")
    End Sub

End Class
End Namespace
