Imports cytalia.Cls
Imports yaong.Extensions
Imports yaong.Extension
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.NThread
Imports isChangeLayer = System.Boolean

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand


#Region "Layer Name Change Command"


        ''' <summary>
        ''' AutoCAD takes the command name from the attribute string, not from the method name.
        ''' Typing 1265 at the command line runs this method, and renaming the method leaves the
        ''' typed command unchanged.
        ''' </summary>
        <CommandMethod("1265", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1265()
            ' The argument must be the same text as the command name in the attribute above. Each
            ' stub forwards only this string, and nothing here parses or checks it. If a copied
            ' stub keeps an old number, the command runs under its new name but passes the other
            ' number's value.
            SolLayerChange("1265")
        End Sub

        ''' <summary>
        ''' Because the only flag given is UsePickSet, the command runs as a modal command in the
        ''' active document. It cannot be started from inside another command that is already
        ''' running.
        ''' </summary>
        <CommandMethod("1266", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1266()
            ' The literal is the only thing that distinguishes this call from its neighbours. For
            ' example, typing 1266 hands the shared routine exactly the text "1266", with no
            ' trimming or conversion on the way.
            SolLayerChange("1266")
        End Sub

        ''' <summary>
        ''' UsePickSet keeps the objects the user selected before typing the number, so the shared
        ''' routine can read them as the implied selection instead of prompting. This only helps
        ''' when noun-verb selection (the PICKFIRST system variable) is switched on.
        ''' </summary>
        <CommandMethod("1267", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1267()
            ' Nothing here catches exceptions, so any failure inside the shared routine goes
            ' straight back to AutoCAD's command dispatcher while this command is running.
            SolLayerChange("1267")
        End Sub

        ''' <summary>
        ''' The attribute sets only a global name, so the local name is the same text. Typing _1268
        ''' with the underscore prefix reaches the same method.
        ''' </summary>
        <CommandMethod("1268", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1268()
            ' The stub takes no parameters and returns nothing. A command method has to have this
            ' shape, so any extra input must come from the selection or from prompts in the shared
            ' routine.
            SolLayerChange("1268")
        End Sub

        ''' <summary>
        ''' These are instance methods, not Shared. AutoCAD creates one instance of the class per
        ''' document the first time a command runs there, so any state the class keeps is separate
        ''' for each open drawing.
        ''' </summary>
        <CommandMethod("1269", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1269()
            ' Worked case: a user picks three entities and types 1269. The pick set survives
            ' because of the flag, control enters this stub, and the shared routine receives
            ' "1269" with those three entities still selected.
            SolLayerChange("1269")
        End Sub

        ''' <summary>
        ''' A digit-only name can be typed at the prompt or written into a script or menu macro.
        ''' Changing the attribute text breaks any macro that still uses the old number.
        ''' </summary>
        <CommandMethod("1270", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1270()
            ' The string is fixed when the code is compiled, so nothing a user types at run time
            ' can change which number this stub passes on.
            SolLayerChange("1270")
        End Sub

        ''' <summary>
        ''' If the user has nothing selected when typing 1271, the implied selection is simply
        ''' empty. How that case is handled depends on the shared routine, not on this stub.
        ''' </summary>
        <CommandMethod("1271", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1271()
            SolLayerChange("1271")
        End Sub

        ''' <summary>
        ''' Where a stub sits in the file does not affect registration. AutoCAD finds the commands
        ''' by their attributes when the assembly loads, so the ascending order only makes the
        ''' numbers easier to find.
        ''' </summary>
        <CommandMethod("1272", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1272()
            SolLayerChange("1272")
        End Sub

        ''' <summary>
        ''' Deleting a stub removes its command. Typing that number afterwards gives AutoCAD's
        ''' unknown-command response instead of reaching the shared routine.
        ''' </summary>
        <CommandMethod("1273", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1273()
            SolLayerChange("1273")
        End Sub

        ''' <summary>
        ''' The method name and the command name happen to match here. Only the string in the
        ''' attribute and the string passed on decide behaviour, so a mismatched method name does no
        ''' harm at run time.
        ''' </summary>
        <CommandMethod("1274", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1274()
            SolLayerChange("1274")
        End Sub

        ''' <summary>
        ''' If a different flag were added, such as Transparent or Session, it would change how this
        ''' command can be started. All of its neighbours would then behave differently from it.
        ''' </summary>
        <CommandMethod("1275", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1275()
            SolLayerChange("1275")
        End Sub

        ''' <summary>
        ''' Stub for 1276: same pattern as its neighbours. Check that the attribute text and the
        ''' passed text match whenever this stub is edited.
        ''' </summary>
        <CommandMethod("1276", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1276()
            SolLayerChange("1276")
        End Sub

        ''' <summary>
        ''' Because the call passes a string, a change in how the shared routine reads the number
        ''' affects all stubs at once. None of them need editing for that.
        ''' </summary>
        <CommandMethod("1277", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1277()
            SolLayerChange("1277")
        End Sub

        ''' <summary>
        ''' Each stub makes one call and does no other work, so the time and side effects of command
        ''' 1278 are entirely those of the shared routine.
        ''' </summary>
        <CommandMethod("1278", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1278()
            SolLayerChange("1278")
        End Sub

        ''' <summary>
        ''' The pick set is handed over by AutoCAD before the method body runs. Adding a prompt
        ''' here, before the call, would happen while that selection is still waiting to be used.
        ''' </summary>
        <CommandMethod("1279", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1279()
            SolLayerChange("1279")
        End Sub

        ''' <summary>
        ''' 1280 starts a new tens block. Blocks of ten are a reading aid only and do not group
        ''' anything in code.
        ''' </summary>
        <CommandMethod("1280", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1280()
            SolLayerChange("1280")
        End Sub

        ''' <summary>
        ''' If 1281 were mistyped as a second 1280 in the attribute, two methods would claim one
        ''' command name. Keep each attribute unique when copying.
        ''' </summary>
        <CommandMethod("1281", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1281()
            SolLayerChange("1281")
        End Sub

        ''' <summary>
        ''' The document this command works on is whichever drawing is active when the number is
        ''' typed, because the command runs in document context.
        ''' </summary>
        <CommandMethod("1282", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1282()
            SolLayerChange("1282")
        End Sub

        ''' <summary>
        ''' Stub for 1283: nothing is cached between runs here. Each time the number is typed, the
        ''' call is made afresh.
        ''' </summary>
        <CommandMethod("1283", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1283()
            SolLayerChange("1283")
        End Sub

        ''' <summary>
        ''' Stub for 1284: the selection behaviour is the one described for the flag at 1265 and its
        ''' neighbours.
        ''' </summary>
        <CommandMethod("1284", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1284()
            SolLayerChange("1284")
        End Sub

        ''' <summary>
        ''' 1285 is the last stub before the next documented group. The layout break that follows
        ''' has no effect on behaviour.
        ''' </summary>
        <CommandMethod("1285", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1285()
            SolLayerChange("1285")
        End Sub


        ''' <summary>
        ''' Each number from 1265 to 1402 is registered exactly once. To add a command, copy one
        ''' stub and change three things together: the attribute name, the method name, and the
        ''' string passed on.
        ''' </summary>
        <CommandMethod("1286", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1286()
            ' Example of a consistent copy: attribute "1286", method SolNumberCommand1286 and
            ' argument "1286" all carry the same digits.
            SolLayerChange("1286")
        End Sub

        <CommandMethod("1287", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1287()
            ' Stub for 1287: passes its digits only. Any meaning of the number is decided in the
            ' routine that receives it.
            SolLayerChange("1287")
        End Sub

        <CommandMethod("1288", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1288()
            ' Stub for 1288: the digits match those in its attribute, so typing 1288 sends "1288".
            SolLayerChange("1288")
        End Sub

        <CommandMethod("1289", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1289()
            SolLayerChange("1289")
        End Sub

        <CommandMethod("1290", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1290()
            ' Stub for 1290: it ends the group that opens at 1286, and the blank lines after it
            ' are layout only.
            SolLayerChange("1290")
        End Sub


        ''' <summary>
        ''' The blank lines between groups of stubs are layout only. Every stub in this region has
        ''' the same flag and the same single call.
        ''' </summary>
        <CommandMethod("1291", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1291()
            ' Stub for 1291: the call happens inside AutoCAD's command, so undo grouping for any
            ' changes is handled by the command as a whole.
            SolLayerChange("1291")
        End Sub

        <CommandMethod("1292", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1292()
            SolLayerChange("1292")
        End Sub

        <CommandMethod("1293", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1293()
            ' Stub for 1293: the literal must stay four digits with no spaces. A space inside the
            ' attribute text would not match what users type.
            SolLayerChange("1293")
        End Sub

        <CommandMethod("1294", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1294()
            SolLayerChange("1294")
        End Sub

        <CommandMethod("1295", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1295()
            SolLayerChange("1295")
        End Sub


        ''' <summary>
        ''' 1296 opens a group of ten that ends at 1305. The grouping is visual only.
        ''' </summary>
        <CommandMethod("1296", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1296()
            SolLayerChange("1296")
        End Sub

        <CommandMethod("1297", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1297()
            SolLayerChange("1297")
        End Sub

        <CommandMethod("1298", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1298()
            SolLayerChange("1298")
        End Sub

        <CommandMethod("1299", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1299()
            SolLayerChange("1299")
        End Sub

        ''' <summary>
        ''' 1300 is the first four-digit number ending in two zeros here. It is still passed as
        ''' plain text "1300", with no numeric formatting involved.
        ''' </summary>
        <CommandMethod("1300", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1300()
            SolLayerChange("1300")
        End Sub

        <CommandMethod("1301", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1301()
            SolLayerChange("1301")
        End Sub

        <CommandMethod("1302", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1302()
            SolLayerChange("1302")
        End Sub

        <CommandMethod("1303", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1303()
            SolLayerChange("1303")
        End Sub

        <CommandMethod("1304", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1304()
            ' Stub for 1304: identical pattern, so a bulk search for SolLayerChange("1304") finds
            ' exactly this command.
            SolLayerChange("1304")
        End Sub

        <CommandMethod("1305", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1305()
            SolLayerChange("1305")
        End Sub


        ''' <summary>
        ''' 1306 through 1310 form a five-stub group. Nothing links these stubs beyond their shared
        ''' call.
        ''' </summary>
        <CommandMethod("1306", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1306()
            SolLayerChange("1306")
        End Sub

        <CommandMethod("1307", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1307()
            SolLayerChange("1307")
        End Sub

        <CommandMethod("1308", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1308()
            SolLayerChange("1308")
        End Sub

        <CommandMethod("1309", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1309()
            SolLayerChange("1309")
        End Sub

        <CommandMethod("1310", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1310()
            ' Stub for 1310: passes its own number only, and changes nothing shared between
            ' commands here.
            SolLayerChange("1310")
        End Sub


        ''' <summary>
        ''' 1311 opens a run that continues up to 1324. Long runs make copy errors easy to miss, so
        ''' check each attribute against its argument.
        ''' </summary>
        <CommandMethod("1311", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1311()
            SolLayerChange("1311")
        End Sub

        <CommandMethod("1312", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1312()
            SolLayerChange("1312")
        End Sub

        <CommandMethod("1313", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1313()
            SolLayerChange("1313")
        End Sub

        <CommandMethod("1314", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1314()
            SolLayerChange("1314")
        End Sub

        <CommandMethod("1315", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1315()
            SolLayerChange("1315")
        End Sub

        <CommandMethod("1316", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1316()
            ' Stub for 1316: the pick set rule applies the same way, so a selection made before
            ' typing 1316 is still available to the routine.
            SolLayerChange("1316")
        End Sub

        <CommandMethod("1317", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1317()
            SolLayerChange("1317")
        End Sub

        <CommandMethod("1318", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1318()
            SolLayerChange("1318")
        End Sub

        <CommandMethod("1319", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1319()
            SolLayerChange("1319")
        End Sub

        <CommandMethod("1320", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1320()
            ' Stub for 1320: worked case is the same as at 1269, with "1320" reaching the shared
            ' routine instead.
            SolLayerChange("1320")
        End Sub

        <CommandMethod("1321", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1321()
            SolLayerChange("1321")
        End Sub

        <CommandMethod("1322", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1322()
            SolLayerChange("1322")
        End Sub

        <CommandMethod("1323", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1323()
            SolLayerChange("1323")
        End Sub

        <CommandMethod("1324", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1324()
            SolLayerChange("1324")
        End Sub


        ''' <summary>
        ''' 1325 opens a group of six ending at 1330. As before, the grouping carries no meaning in
        ''' code.
        ''' </summary>
        <CommandMethod("1325", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1325()
            SolLayerChange("1325")
        End Sub

        <CommandMethod("1326", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1326()
            SolLayerChange("1326")
        End Sub

        <CommandMethod("1327", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1327()
            SolLayerChange("1327")
        End Sub

        <CommandMethod("1328", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1328()
            SolLayerChange("1328")
        End Sub

        <CommandMethod("1329", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1329()
            SolLayerChange("1329")
        End Sub

        <CommandMethod("1330", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1330()
            SolLayerChange("1330")
        End Sub


        ''' <summary>
        ''' 1331 to 1340 form one block of ten. Adding a number inside this range needs only one new
        ''' stub, placed anywhere in the class.
        ''' </summary>
        <CommandMethod("1331", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1331()
            SolLayerChange("1331")
        End Sub

        <CommandMethod("1332", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1332()
            SolLayerChange("1332")
        End Sub

        <CommandMethod("1333", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1333()
            SolLayerChange("1333")
        End Sub

        <CommandMethod("1334", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1334()
            SolLayerChange("1334")
        End Sub

        <CommandMethod("1335", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1335()
            SolLayerChange("1335")
        End Sub

        <CommandMethod("1336", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1336()
            SolLayerChange("1336")
        End Sub

        <CommandMethod("1337", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1337()
            ' Stub for 1337: forwarded like its neighbours. The digits carry no special handling
            ' in this stub.
            SolLayerChange("1337")
        End Sub

        <CommandMethod("1338", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1338()
            SolLayerChange("1338")
        End Sub

        <CommandMethod("1339", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1339()
            SolLayerChange("1339")
        End Sub

        <CommandMethod("1340", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1340()
            SolLayerChange("1340")
        End Sub


        ''' <summary>
        ''' 1341 begins the last block of the first region, which closes at 1350 before the region
        ''' directive.
        ''' </summary>
        <CommandMethod("1341", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1341()
            SolLayerChange("1341")
        End Sub

        <CommandMethod("1342", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1342()
            SolLayerChange("1342")
        End Sub

        <CommandMethod("1343", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1343()
            SolLayerChange("1343")
        End Sub

        <CommandMethod("1344", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1344()
            SolLayerChange("1344")
        End Sub

        <CommandMethod("1345", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1345()
            SolLayerChange("1345")
        End Sub

        <CommandMethod("1346", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1346()
            SolLayerChange("1346")
        End Sub

        <CommandMethod("1347", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1347()
            SolLayerChange("1347")
        End Sub

        <CommandMethod("1348", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1348()
            SolLayerChange("1348")
        End Sub

        <CommandMethod("1349", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1349()
            SolLayerChange("1349")
        End Sub

        <CommandMethod("1350", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1350()
            ' 1350 is the highest number in the first region. The region directive after it only
            ' affects folding in the editor, not the compiled class.
            SolLayerChange("1350")
        End Sub


#End Region


#Region "Layer Name Change Command2026"


        ''' <summary>
        ''' Commands from 1351 on belong to a separate region but are built the same way. They use
        ''' the same flag and the same shared routine, and only the number passed on changes. Any
        ''' difference between the two ranges is decided in the routine that receives the number,
        ''' not here.
        ''' </summary>
        <CommandMethod("1351", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1351()
            ' 1351 is the first stub of the second region. Moving it into the first region would
            ' change nothing at run time.
            SolLayerChange("1351")
        End Sub

        <CommandMethod("1352", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1352()
            SolLayerChange("1352")
        End Sub

        <CommandMethod("1353", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1353()
            SolLayerChange("1353")
        End Sub

        <CommandMethod("1354", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1354()
            SolLayerChange("1354")
        End Sub

        <CommandMethod("1355", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1355()
            SolLayerChange("1355")
        End Sub

        <CommandMethod("1356", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1356()
            ' Stub for 1356: the same flag, so noun-verb selection works the same way in both
            ' regions.
            SolLayerChange("1356")
        End Sub

        <CommandMethod("1357", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1357()
            SolLayerChange("1357")
        End Sub

        <CommandMethod("1358", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1358()
            SolLayerChange("1358")
        End Sub

        <CommandMethod("1359", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1359()
            SolLayerChange("1359")
        End Sub

        <CommandMethod("1360", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1360()
            SolLayerChange("1360")
        End Sub


        ''' <summary>
        ''' 1361 opens a group of five. The blank line before it is layout only.
        ''' </summary>
        <CommandMethod("1361", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1361()
            SolLayerChange("1361")
        End Sub

        <CommandMethod("1362", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1362()
            SolLayerChange("1362")
        End Sub

        <CommandMethod("1363", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1363()
            SolLayerChange("1363")
        End Sub

        <CommandMethod("1364", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1364()
            SolLayerChange("1364")
        End Sub

        <CommandMethod("1365", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1365()
            SolLayerChange("1365")
        End Sub


        ''' <summary>
        ''' 1366 through 1370 form a group of five with the same single call.
        ''' </summary>
        <CommandMethod("1366", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1366()
            SolLayerChange("1366")
        End Sub

        <CommandMethod("1367", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1367()
            SolLayerChange("1367")
        End Sub

        <CommandMethod("1368", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1368()
            SolLayerChange("1368")
        End Sub

        <CommandMethod("1369", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1369()
            SolLayerChange("1369")
        End Sub

        <CommandMethod("1370", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1370()
            SolLayerChange("1370")
        End Sub


        ''' <summary>
        ''' 1371 to 1377 run on until the isolated 1378. The gap after 1377 does not mean a number
        ''' is missing.
        ''' </summary>
        <CommandMethod("1371", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1371()
            SolLayerChange("1371")
        End Sub

        <CommandMethod("1372", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1372()
            SolLayerChange("1372")
        End Sub

        <CommandMethod("1373", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1373()
            SolLayerChange("1373")
        End Sub

        <CommandMethod("1374", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1374()
            SolLayerChange("1374")
        End Sub

        <CommandMethod("1375", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1375()
            SolLayerChange("1375")
        End Sub

        <CommandMethod("1376", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1376()
            SolLayerChange("1376")
        End Sub

        <CommandMethod("1377", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1377()
            SolLayerChange("1377")
        End Sub


        ''' <summary>
        ''' 1378 sits apart from its neighbours only by blank lines. It is registered and forwarded
        ''' like every other stub.
        ''' </summary>
        <CommandMethod("1378", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1378()
            SolLayerChange("1378")
        End Sub


        ''' <summary>
        ''' 1379 resumes the sequence straight after 1378, so no number between 1377 and 1380 is
        ''' skipped.
        ''' </summary>
        <CommandMethod("1379", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1379()
            SolLayerChange("1379")
        End Sub

        <CommandMethod("1380", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1380()
            SolLayerChange("1380")
        End Sub

        <CommandMethod("1381", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1381()
            SolLayerChange("1381")
        End Sub

        <CommandMethod("1382", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1382()
            SolLayerChange("1382")
        End Sub

        <CommandMethod("1383", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1383()
            SolLayerChange("1383")
        End Sub

        <CommandMethod("1384", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1384()
            SolLayerChange("1384")
        End Sub

        <CommandMethod("1385", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1385()
            SolLayerChange("1385")
        End Sub

        ''' <summary>
        ''' Stub for 1386: passes "1386" exactly, matching the attribute above.
        ''' </summary>
        <CommandMethod("1386", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1386()
            SolLayerChange("1386")
        End Sub

        <CommandMethod("1387", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1387()
            SolLayerChange("1387")
        End Sub

        <CommandMethod("1388", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1388()
            SolLayerChange("1388")
        End Sub

        <CommandMethod("1389", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1389()
            SolLayerChange("1389")
        End Sub

        <CommandMethod("1390", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1390()
            SolLayerChange("1390")
        End Sub

        <CommandMethod("1391", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1391()
            SolLayerChange("1391")
        End Sub

        <CommandMethod("1392", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1392()
            SolLayerChange("1392")
        End Sub


        ''' <summary>
        ''' 1393 begins the final run, which ends at 1402 and closes the second region.
        ''' </summary>
        <CommandMethod("1393", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1393()
            SolLayerChange("1393")
        End Sub

        <CommandMethod("1394", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1394()
            SolLayerChange("1394")
        End Sub

        <CommandMethod("1395", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1395()
            SolLayerChange("1395")
        End Sub

        <CommandMethod("1396", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1396()
            SolLayerChange("1396")
        End Sub

        <CommandMethod("1397", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1397()
            SolLayerChange("1397")
        End Sub

        <CommandMethod("1398", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1398()
            SolLayerChange("1398")
        End Sub

        <CommandMethod("1399", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1399()
            SolLayerChange("1399")
        End Sub

        <CommandMethod("1400", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1400()
            ' Stub for 1400: like 1300, a round number here gets no special treatment.
            SolLayerChange("1400")
        End Sub

        <CommandMethod("1401", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1401()
            ' Stub for 1401: the last stub before the upper bound described at 1402.
            SolLayerChange("1401")
        End Sub

        ''' <summary>
        ''' 1402 is the last registered number. A number outside 1265 to 1402 has no command in this
        ''' file, so typing it does not reach the shared routine through here.
        ''' </summary>
        <CommandMethod("1402", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1402()
            ' To extend the range past 1402, add a stub after this one with a new unique number in
            ' both the attribute and the argument.
            SolLayerChange("1402")
        End Sub


#End Region


    End Class

End Namespace
