Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand
        ''' <summary>
        ''' Registers the first of 138 commands, 2231 through 2368 inclusive (2368 - 2231 + 1 =
        ''' 138). The user runs each one by typing its number alone at the command line. UsePickSet
        ''' keeps the objects the user selected before typing the command. Without this flag,
        ''' AutoCAD clears that selection as the command starts, and the layer change could only
        ''' reach objects picked afterwards. No other flag is set, so the command is modal and
        ''' cannot start while another command is still running.
        ''' </summary>
        <CommandMethod("2231", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2231()
            ' The argument is the command's own name as text, so typing 2231 passes "2231". The
            ' attribute name and this string must be changed together. If they drift apart, the
            ' command the user types switches layers for a different number with no visible sign
            ' of the mismatch.
            SolLayerChange("2231")
        End Sub

        ''' <summary>
        ''' Same pattern as 2231: one method per number, because each CommandMethod attribute
        ''' registers exactly one command name. The numeric suffix on the method name keeps every
        ''' method name unique within the class, which the language requires for methods with the
        ''' same empty signature.
        ''' </summary>
        <CommandMethod("2232", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2232()
            ' Passes "2232". Neighbouring commands differ only in this string and in the attribute
            ' name above. A repeated number here would give two commands identical layer behaviour
            ' and leave one number with no command of its own.
            SolLayerChange("2232")
        End Sub

        ''' <summary>
        ''' Every command in this block carries the same single flag. Pre-selected objects therefore
        ''' reach the shared routine the same way whichever number is typed, and a command added
        ''' without the flag would behave differently from its neighbours when objects are already
        ''' selected.
        ''' </summary>
        <CommandMethod("2233", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2233()
            ' Hands over "2233", the third number in the block. Its position is 2233 - 2231 + 1 =
            ' 3, and the same subtraction gives the position of any command here, so the last one,
            ' 2368, comes out at 138.
            SolLayerChange("2233")
        End Sub

        ''' <summary>
        ''' The first argument of CommandMethod is the global command name. No separate local name
        ''' is given, so the same digits work whether typed plainly or with the underscore prefix,
        ''' as in _2234, that AutoCAD uses to force the global name.
        ''' </summary>
        <CommandMethod("2234", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2234()
            ' Passes "2234", position 4 of 138, leaving 2368 - 2234 = 134 commands after it in the
            ' block.
            SolLayerChange("2234")
        End Sub

        ''' <summary>
        ''' CommandFlags is a bit-flag enumeration, so a second flag would be joined to UsePickSet
        ''' with Or, as in CommandFlags.UsePickSet Or CommandFlags.Redraw. Replacing UsePickSet
        ''' instead of adding to it would drop the kept pre-selection for this one number.
        ''' </summary>
        <CommandMethod("2235", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2235()
            ' The call is the method's only statement, so the command's whole effect, including
            ' any prompt or error the user sees, comes from the shared routine. Nothing here runs
            ' before or after it.
            SolLayerChange("2235")
        End Sub

        ''' <summary>
        ''' AutoCAD requires a command method to be public and to take no parameters, which is why
        ''' each method here is a parameterless Public Sub. The number therefore cannot arrive as an
        ''' argument and is written into each body instead.
        ''' </summary>
        <CommandMethod("2236", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2236()
            ' Passes "2236". All arguments have four digits, so ordinal comparison of these
            ' strings agrees with numeric order: "2236" sorts before "2237" just as 2236 comes
            ' before 2237.
            SolLayerChange("2236")
        End Sub

        ''' <summary>
        ''' The method is not Shared. For an instance command method, AutoCAD creates an object of
        ''' the defining class for each document the first time one of its commands runs there. Any
        ''' instance state of this class is therefore kept per drawing rather than shared across all
        ''' open drawings.
        ''' </summary>
        <CommandMethod("2237", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2237()
            SolLayerChange("2237")
        End Sub

        <CommandMethod("2238", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2238()
            SolLayerChange("2238")
        End Sub

        <CommandMethod("2239", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2239()
            ' Passes "2239", the ninth command. The next one, "2240", is where the tens digit
            ' rolls over, and the attribute name, method suffix and argument must all change
            ' together across that boundary as well.
            SolLayerChange("2239")
        End Sub

        ''' <summary>
        ''' Position p in this block is always the number 2230 + p. So 2240 is position 10, 2250 is
        ''' position 20, and a number ending in 0 always sits at a position that is a multiple of
        ''' ten.
        ''' </summary>
        <CommandMethod("2240", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2240()
            ' Typing 2240 and pressing Enter or Space runs this command. At the command prompt
            ' Space ends the input just as Enter does, so the digits need no trailing character of
            ' their own.
            SolLayerChange("2240")
        End Sub

        <CommandMethod("2241", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2241()
            SolLayerChange("2241")
        End Sub

        <CommandMethod("2242", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2242()
            SolLayerChange("2242")
        End Sub

        <CommandMethod("2243", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2243()
            SolLayerChange("2243")
        End Sub

        ''' <summary>
        ''' Pressing Enter at an empty command prompt repeats the last command in AutoCAD. After
        ''' typing 2244 once, the user can rerun it without retyping the digits, and any objects
        ''' already selected are again kept by the UsePickSet flag.
        ''' </summary>
        <CommandMethod("2244", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2244()
            SolLayerChange("2244")
        End Sub

        ''' <summary>
        ''' 2245 is position 15. Apart from its digits, each command in the run is identical, so a
        ''' search for "2245" finds exactly three places in this method: the attribute, the method
        ''' name and the argument.
        ''' </summary>
        <CommandMethod("2245", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2245()
            SolLayerChange("2245")
        End Sub

        <CommandMethod("2246", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2246()
            SolLayerChange("2246")
        End Sub

        <CommandMethod("2247", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2247()
            SolLayerChange("2247")
        End Sub

        <CommandMethod("2248", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2248()
            SolLayerChange("2248")
        End Sub

        <CommandMethod("2249", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2249()
            SolLayerChange("2249")
        End Sub

        ''' <summary>
        ''' 2250 sits at position 2250 - 2230 = 20, leaving 118 commands after it.
        ''' </summary>
        <CommandMethod("2250", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2250()
            SolLayerChange("2250")
        End Sub

        <CommandMethod("2251", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2251()
            SolLayerChange("2251")
        End Sub

        <CommandMethod("2252", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2252()
            SolLayerChange("2252")
        End Sub

        ''' <summary>
        ''' 2253 is position 23. The command name is a string, so leading zeros or spaces would form
        ''' a different name; "2253" with no padding is what the user types.
        ''' </summary>
        <CommandMethod("2253", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2253()
            SolLayerChange("2253")
        End Sub

        <CommandMethod("2254", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2254()
            SolLayerChange("2254")
        End Sub

        <CommandMethod("2255", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2255()
            SolLayerChange("2255")
        End Sub

        <CommandMethod("2256", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2256()
            SolLayerChange("2256")
        End Sub

        <CommandMethod("2257", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2257()
            SolLayerChange("2257")
        End Sub

        <CommandMethod("2258", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2258()
            SolLayerChange("2258")
        End Sub

        <CommandMethod("2259", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2259()
            SolLayerChange("2259")
        End Sub

        ''' <summary>
        ''' Passes "2260", position 30. The argument is a string literal, so no number-to-text
        ''' conversion happens at run time, and no culture setting can change the digits the routine
        ''' receives.
        ''' </summary>
        <CommandMethod("2260", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2260()
            SolLayerChange("2260")
        End Sub

        <CommandMethod("2261", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2261()
            SolLayerChange("2261")
        End Sub

        <CommandMethod("2262", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2262()
            SolLayerChange("2262")
        End Sub

        <CommandMethod("2263", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2263()
            SolLayerChange("2263")
        End Sub

        <CommandMethod("2264", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2264()
            SolLayerChange("2264")
        End Sub

        ''' <summary>
        ''' Position 35 at 2265. No Session flag is set, so this command runs in the context of the
        ''' active document, the same drawing whose pick-first selection UsePickSet keeps.
        ''' </summary>
        <CommandMethod("2265", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2265()
            SolLayerChange("2265")
        End Sub

        <CommandMethod("2266", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2266()
            SolLayerChange("2266")
        End Sub

        <CommandMethod("2267", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2267()
            SolLayerChange("2267")
        End Sub

        <CommandMethod("2268", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2268()
            SolLayerChange("2268")
        End Sub

        <CommandMethod("2269", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2269()
            SolLayerChange("2269")
        End Sub

        ''' <summary>
        ''' Position 2270 - 2230 = 40. With 138 commands in all, 98 more follow, from 2271 to 2368.
        ''' </summary>
        <CommandMethod("2270", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2270()
            SolLayerChange("2270")
        End Sub

        <CommandMethod("2271", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2271()
            SolLayerChange("2271")
        End Sub

        <CommandMethod("2272", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2272()
            SolLayerChange("2272")
        End Sub

        <CommandMethod("2273", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2273()
            SolLayerChange("2273")
        End Sub

        <CommandMethod("2274", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2274()
            SolLayerChange("2274")
        End Sub

        ''' <summary>
        ''' Position 45 at 2275, with 2368 - 2275 = 93 commands after it.
        ''' </summary>
        <CommandMethod("2275", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2275()
            SolLayerChange("2275")
        End Sub

        <CommandMethod("2276", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2276()
            SolLayerChange("2276")
        End Sub

        <CommandMethod("2277", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2277()
            SolLayerChange("2277")
        End Sub

        <CommandMethod("2278", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2278()
            SolLayerChange("2278")
        End Sub

        <CommandMethod("2279", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2279()
            SolLayerChange("2279")
        End Sub

        ''' <summary>
        ''' UsePickSet only keeps a selection made before the command starts. Objects chosen after
        ''' typing 2280 reach the command only if the shared routine asks for them.
        ''' </summary>
        <CommandMethod("2280", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2280()
            SolLayerChange("2280")
        End Sub

        <CommandMethod("2281", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2281()
            SolLayerChange("2281")
        End Sub

        <CommandMethod("2282", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2282()
            SolLayerChange("2282")
        End Sub

        <CommandMethod("2283", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2283()
            SolLayerChange("2283")
        End Sub

        <CommandMethod("2284", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2284()
            SolLayerChange("2284")
        End Sub

        ''' <summary>
        ''' 2285 is position 55, and 83 commands remain after it.
        ''' </summary>
        <CommandMethod("2285", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2285()
            SolLayerChange("2285")
        End Sub

        <CommandMethod("2286", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2286()
            SolLayerChange("2286")
        End Sub

        <CommandMethod("2287", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2287()
            SolLayerChange("2287")
        End Sub

        <CommandMethod("2288", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2288()
            SolLayerChange("2288")
        End Sub

        <CommandMethod("2289", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2289()
            SolLayerChange("2289")
        End Sub

        ''' <summary>
        ''' 2290 is position 60, and 78 commands follow it. From here to 2299, the method suffix and
        ''' the argument still carry the same four digits as the attribute name.
        ''' </summary>
        <CommandMethod("2290", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2290()
            SolLayerChange("2290")
        End Sub

        <CommandMethod("2291", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2291()
            SolLayerChange("2291")
        End Sub

        <CommandMethod("2292", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2292()
            SolLayerChange("2292")
        End Sub

        <CommandMethod("2293", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2293()
            SolLayerChange("2293")
        End Sub

        <CommandMethod("2294", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2294()
            SolLayerChange("2294")
        End Sub

        <CommandMethod("2295", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2295()
            SolLayerChange("2295")
        End Sub

        <CommandMethod("2296", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2296()
            SolLayerChange("2296")
        End Sub

        <CommandMethod("2297", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2297()
            SolLayerChange("2297")
        End Sub

        <CommandMethod("2298", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2298()
            SolLayerChange("2298")
        End Sub

        ''' <summary>
        ''' 2299 is position 69, exactly half of 138. This command closes the first half of the
        ''' block, and 2300 opens the second.
        ''' </summary>
        <CommandMethod("2299", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2299()
            ' Passes "2299". Its successor's string, "2300", changes three digits at once, the
            ' only place in the block where the hundreds digit changes. Copying this method to
            ' make the next one therefore means editing three digits in each of the three places,
            ' not one.
            SolLayerChange("2299")
        End Sub

        ''' <summary>
        ''' The run continues without gaps. Every number from 2231 to 2368 has exactly one command,
        ''' and each number appears only once as a command name in this block. Keep it that way when
        ''' inserting or removing a command, so the stated range stays accurate.
        ''' </summary>
        <CommandMethod("2300", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2300()
            ' Passes "2300" as text, not as a number. Every call in this class hands the shared
            ' routine a four-character string of digits, and changing one call to a different form
            ' would break that uniformity for the routine.
            SolLayerChange("2300")
        End Sub

        ''' <summary>
        ''' 2301 is position 71, the first command past the half-way point. Positions from here on
        ''' follow the same rule: the number minus 2230.
        ''' </summary>
        <CommandMethod("2301", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2301()
            SolLayerChange("2301")
        End Sub

        <CommandMethod("2302", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2302()
            SolLayerChange("2302")
        End Sub

        <CommandMethod("2303", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2303()
            SolLayerChange("2303")
        End Sub

        <CommandMethod("2304", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2304()
            SolLayerChange("2304")
        End Sub

        <CommandMethod("2305", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2305()
            SolLayerChange("2305")
        End Sub

        <CommandMethod("2306", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2306()
            SolLayerChange("2306")
        End Sub

        <CommandMethod("2307", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2307()
            SolLayerChange("2307")
        End Sub

        <CommandMethod("2308", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2308()
            SolLayerChange("2308")
        End Sub

        <CommandMethod("2309", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2309()
            SolLayerChange("2309")
        End Sub

        ''' <summary>
        ''' Position 80 at 2310. The language would reject a second SolNumberCommand2310 in the
        ''' class, but it would not notice an attribute name and method suffix that disagree.
        ''' </summary>
        <CommandMethod("2310", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2310()
            SolLayerChange("2310")
        End Sub

        <CommandMethod("2311", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2311()
            SolLayerChange("2311")
        End Sub

        <CommandMethod("2312", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2312()
            SolLayerChange("2312")
        End Sub

        <CommandMethod("2313", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2313()
            SolLayerChange("2313")
        End Sub

        <CommandMethod("2314", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2314()
            SolLayerChange("2314")
        End Sub

        ''' <summary>
        ''' 2315 is position 85, and 53 more commands follow it.
        ''' </summary>
        <CommandMethod("2315", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2315()
            SolLayerChange("2315")
        End Sub

        <CommandMethod("2316", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2316()
            SolLayerChange("2316")
        End Sub

        <CommandMethod("2317", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2317()
            SolLayerChange("2317")
        End Sub

        <CommandMethod("2318", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2318()
            SolLayerChange("2318")
        End Sub

        <CommandMethod("2319", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2319()
            SolLayerChange("2319")
        End Sub

        ''' <summary>
        ''' Position 90 at 2320. The remaining 48 commands run from 2321 to 2368.
        ''' </summary>
        <CommandMethod("2320", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2320()
            SolLayerChange("2320")
        End Sub

        <CommandMethod("2321", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2321()
            SolLayerChange("2321")
        End Sub

        <CommandMethod("2322", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2322()
            SolLayerChange("2322")
        End Sub

        <CommandMethod("2323", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2323()
            SolLayerChange("2323")
        End Sub

        <CommandMethod("2324", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2324()
            SolLayerChange("2324")
        End Sub

        <CommandMethod("2325", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2325()
            SolLayerChange("2325")
        End Sub

        <CommandMethod("2326", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2326()
            SolLayerChange("2326")
        End Sub

        <CommandMethod("2327", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2327()
            SolLayerChange("2327")
        End Sub

        <CommandMethod("2328", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2328()
            SolLayerChange("2328")
        End Sub

        <CommandMethod("2329", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2329()
            SolLayerChange("2329")
        End Sub

        ''' <summary>
        ''' 2330 is position 100, the first command with a three-digit position. 38 commands remain
        ''' after it.
        ''' </summary>
        <CommandMethod("2330", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2330()
            SolLayerChange("2330")
        End Sub

        <CommandMethod("2331", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2331()
            SolLayerChange("2331")
        End Sub

        <CommandMethod("2332", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2332()
            SolLayerChange("2332")
        End Sub

        <CommandMethod("2333", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2333()
            SolLayerChange("2333")
        End Sub

        <CommandMethod("2334", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2334()
            SolLayerChange("2334")
        End Sub

        ''' <summary>
        ''' Position 105 at 2335, with 33 commands after it.
        ''' </summary>
        <CommandMethod("2335", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2335()
            SolLayerChange("2335")
        End Sub

        <CommandMethod("2336", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2336()
            SolLayerChange("2336")
        End Sub

        <CommandMethod("2337", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2337()
            SolLayerChange("2337")
        End Sub

        <CommandMethod("2338", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2338()
            SolLayerChange("2338")
        End Sub

        <CommandMethod("2339", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2339()
            SolLayerChange("2339")
        End Sub

        ''' <summary>
        ''' Position 110 at 2340. Each command registers separately, so removing this one would
        ''' leave typing 2340 without this handler while all its neighbours keep working.
        ''' </summary>
        <CommandMethod("2340", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2340()
            SolLayerChange("2340")
        End Sub

        <CommandMethod("2341", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2341()
            SolLayerChange("2341")
        End Sub

        <CommandMethod("2342", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2342()
            SolLayerChange("2342")
        End Sub

        <CommandMethod("2343", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2343()
            SolLayerChange("2343")
        End Sub

        <CommandMethod("2344", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2344()
            SolLayerChange("2344")
        End Sub

        ''' <summary>
        ''' 2345 is position 115, and 23 commands follow it.
        ''' </summary>
        <CommandMethod("2345", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2345()
            SolLayerChange("2345")
        End Sub

        <CommandMethod("2346", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2346()
            SolLayerChange("2346")
        End Sub

        <CommandMethod("2347", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2347()
            SolLayerChange("2347")
        End Sub

        <CommandMethod("2348", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2348()
            SolLayerChange("2348")
        End Sub

        <CommandMethod("2349", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2349()
            SolLayerChange("2349")
        End Sub

        ''' <summary>
        ''' 2350 is position 120, and 18 commands follow it up to 2368.
        ''' </summary>
        <CommandMethod("2350", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2350()
            SolLayerChange("2350")
        End Sub

        <CommandMethod("2351", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2351()
            SolLayerChange("2351")
        End Sub

        <CommandMethod("2352", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2352()
            SolLayerChange("2352")
        End Sub

        <CommandMethod("2353", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2353()
            SolLayerChange("2353")
        End Sub

        <CommandMethod("2354", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2354()
            SolLayerChange("2354")
        End Sub

        ''' <summary>
        ''' Position 125 at 2355, leaving 13 commands, 2356 through 2368.
        ''' </summary>
        <CommandMethod("2355", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2355()
            SolLayerChange("2355")
        End Sub

        <CommandMethod("2356", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2356()
            SolLayerChange("2356")
        End Sub

        <CommandMethod("2357", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2357()
            SolLayerChange("2357")
        End Sub

        <CommandMethod("2358", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2358()
            SolLayerChange("2358")
        End Sub

        <CommandMethod("2359", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2359()
            SolLayerChange("2359")
        End Sub

        ''' <summary>
        ''' Position 130 at 2360, with eight commands left: 2361 through 2368.
        ''' </summary>
        <CommandMethod("2360", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2360()
            SolLayerChange("2360")
        End Sub

        <CommandMethod("2361", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2361()
            SolLayerChange("2361")
        End Sub

        <CommandMethod("2362", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2362()
            SolLayerChange("2362")
        End Sub

        ''' <summary>
        ''' 2363 is position 133. Only five numbers remain, 2364 to 2368, so a command added right
        ''' after the block would take 2369.
        ''' </summary>
        <CommandMethod("2363", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2363()
            SolLayerChange("2363")
        End Sub

        <CommandMethod("2364", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2364()
            SolLayerChange("2364")
        End Sub

        <CommandMethod("2365", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2365()
            SolLayerChange("2365")
        End Sub

        <CommandMethod("2366", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2366()
            SolLayerChange("2366")
        End Sub

        ''' <summary>
        ''' 2367 is the next-to-last command, at position 137. 2368 completes the count at 138.
        ''' </summary>
        <CommandMethod("2367", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2367()
            ' Passes "2367". A command method is a Sub, so AutoCAD receives no result from it.
            ' Whatever the shared routine reports to the user must come through its own output.
            SolLayerChange("2367")
        End Sub

        ''' <summary>
        ''' Last command of the block. Extending the block needs a new method whose attribute name
        ''' and string argument are both set to the new number, with the UsePickSet flag kept.
        ''' Extending past 2368 also changes the count of 138 given on the first command.
        ''' </summary>
        <CommandMethod("2368", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2368()
            ' Passes "2368", the highest number this class ever hands to the shared routine. The
            ' lowest is "2231", on the first command.
            SolLayerChange("2368")
        End Sub

    End Class
End Namespace
