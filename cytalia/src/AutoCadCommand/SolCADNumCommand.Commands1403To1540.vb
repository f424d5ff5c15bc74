Imports Autodesk.AutoCAD.Runtime
Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand
        ''' <summary>
        ''' Each Sub below registers one command whose global name is its number. The numbers run
        ''' from 1403 through 1540 with no gaps, 138 commands in all (1540 - 1403 + 1). Every entry
        ''' keeps three things equal: the name in the attribute, the suffix of the method name, and
        ''' the string handed to SolLayerChange. The attribute name is what the user types. The
        ''' string is the only value SolLayerChange receives, so a copy-paste slip that leaves
        ''' "1403" in the body of command 1404 would compile and run without error while acting as
        ''' 1403. When copying an entry, change all three together.
        ''' </summary>
        <CommandMethod("1403", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1403()
            ' The number is passed as text, not as an integer, so it can be compared character for
            ' character with the command name and other text that uses it.
            SolLayerChange("1403")
        End Sub
        ''' <summary>
        ''' CommandMethod is given only a global name here, so AutoCAD uses the same text as the
        ''' local name. Typing 1404 or _1404 at the command line reaches this Sub. The underscore
        ''' form always asks for the global name.
        ''' </summary>
        <CommandMethod("1404", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1404()
            ' The argument is a literal, so it is never Nothing and always has exactly four digit
            ' characters. Command 1404 passes "1404", one above the "1403" of the entry before it,
            ' and each later entry steps up by one in the same way.
            SolLayerChange("1404")
        End Sub
        ''' <summary>
        ''' CommandFlags.UsePickSet lets the command see objects the user selected before typing its
        ''' name, which is the pickfirst set. Running 1405 with nothing selected still runs the Sub,
        ''' because the flag only makes an earlier selection available and does not require one.
        ''' </summary>
        <CommandMethod("1405", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1405()
            SolLayerChange("1405")
        End Sub
        ''' <summary>
        ''' These are instance Subs, not Shared. AutoCAD therefore creates a separate
        ''' SolNumberCommand object for each document in which one of these commands is first run,
        ''' and any instance state that SolLayerChange touches is kept apart for each open drawing.
        ''' </summary>
        <CommandMethod("1406", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1406()
            SolLayerChange("1406")
        End Sub
        ''' <summary>
        ''' A command method takes no parameters and returns nothing, so the string literal in the
        ''' body is the only thing that differs from one command to the next. Any difference in
        ''' behavior between numbers has to come from how SolLayerChange handles that text.
        ''' </summary>
        <CommandMethod("1407", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1407()
            SolLayerChange("1407")
        End Sub
        ''' <summary>
        ''' Every entry here carries the same flag set. If one entry differed, for example if 1408
        ''' alone dropped UsePickSet, that command would treat an earlier selection differently from
        ''' its neighbours, so keeping the flags identical keeps behavior uniform across the range.
        ''' </summary>
        <CommandMethod("1408", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1408()
            SolLayerChange("1408")
        End Sub
        ''' <summary>
        ''' The flags do not include Transparent, so these commands cannot be started from inside
        ''' another running command with an apostrophe prefix. They do not include Session either,
        ''' so each command runs in the context of the current document, which AutoCAD locks while
        ''' the command runs.
        ''' </summary>
        <CommandMethod("1409", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1409()
            SolLayerChange("1409")
        End Sub
        <CommandMethod("1410", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1410()
            SolLayerChange("1410")
        End Sub
        ''' <summary>
        ''' NoUndoMarker is not among the flags, so AutoCAD places undo markers around each run of
        ''' command 1411. One U afterwards reverses what that run changed in the drawing as a unit.
        ''' </summary>
        <CommandMethod("1411", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1411()
            SolLayerChange("1411")
        End Sub
        <CommandMethod("1412", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1412()
            SolLayerChange("1412")
        End Sub
        <CommandMethod("1413", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1413()
            SolLayerChange("1413")
        End Sub
        <CommandMethod("1414", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1414()
            ' Pressing Enter at an empty command prompt repeats the last command in AutoCAD. After
            ' running 1414 the user can run it again without retyping, and SolLayerChange receives
            ' "1414" again on each repeat.
            SolLayerChange("1414")
        End Sub
        <CommandMethod("1415", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1415()
            SolLayerChange("1415")
        End Sub
        <CommandMethod("1416", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1416()
            SolLayerChange("1416")
        End Sub
        <CommandMethod("1417", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1417()
            SolLayerChange("1417")
        End Sub
        <CommandMethod("1418", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1418()
            SolLayerChange("1418")
        End Sub
        ''' <summary>
        ''' To check an entry, search the file for its number. For 1419 there should be exactly
        ''' three hits: in the attribute, in the Sub name SolNumberCommand1419 and in the argument.
        ''' An entry that shows fewer than three hits breaks the rule stated in the summary above.
        ''' </summary>
        <CommandMethod("1419", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1419()
            SolLayerChange("1419")
        End Sub
        <CommandMethod("1420", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1420()
            SolLayerChange("1420")
        End Sub
        <CommandMethod("1421", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1421()
            SolLayerChange("1421")
        End Sub
        <CommandMethod("1422", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1422()
            SolLayerChange("1422")
        End Sub
        <CommandMethod("1423", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1423()
            SolLayerChange("1423")
        End Sub
        ''' <summary>
        ''' The entries are in ascending order only for the reader. AutoCAD finds command methods
        ''' through their attributes, not by their position in the file, so moving an entry changes
        ''' neither what is registered nor what the user types.
        ''' </summary>
        <CommandMethod("1424", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1424()
            SolLayerChange("1424")
        End Sub
        <CommandMethod("1425", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1425()
            SolLayerChange("1425")
        End Sub
        <CommandMethod("1426", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1426()
            SolLayerChange("1426")
        End Sub
        <CommandMethod("1427", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1427()
            SolLayerChange("1427")
        End Sub
        <CommandMethod("1428", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1428()
            SolLayerChange("1428")
        End Sub
        <CommandMethod("1429", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1429()
            SolLayerChange("1429")
        End Sub
        ''' <summary>
        ''' Editing only the attribute changes the name the user types but not the string that is
        ''' sent. An attribute changed to "1530" over a body still passing "1430" would be typed as
        ''' 1530 and would act as 1430, in the same way as the body slip described at the top.
        ''' </summary>
        <CommandMethod("1430", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1430()
            SolLayerChange("1430")
        End Sub
        <CommandMethod("1431", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1431()
            SolLayerChange("1431")
        End Sub
        <CommandMethod("1432", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1432()
            SolLayerChange("1432")
        End Sub
        <CommandMethod("1433", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1433()
            SolLayerChange("1433")
        End Sub
        <CommandMethod("1434", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1434()
            SolLayerChange("1434")
        End Sub
        <CommandMethod("1435", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1435()
            SolLayerChange("1435")
        End Sub
        <CommandMethod("1436", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1436()
            SolLayerChange("1436")
        End Sub
        <CommandMethod("1437", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1437()
            SolLayerChange("1437")
        End Sub
        <CommandMethod("1438", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1438()
            SolLayerChange("1438")
        End Sub
        <CommandMethod("1439", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1439()
            SolLayerChange("1439")
        End Sub
        ''' <summary>
        ''' Renaming only the Sub changes nothing for the user, because AutoCAD matches typed input
        ''' against the attribute name and never against the method name. The method name matters
        ''' only for uniqueness within the class and for callers in code.
        ''' </summary>
        <CommandMethod("1440", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1440()
            SolLayerChange("1440")
        End Sub
        <CommandMethod("1441", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1441()
            SolLayerChange("1441")
        End Sub
        <CommandMethod("1442", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1442()
            SolLayerChange("1442")
        End Sub
        <CommandMethod("1443", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1443()
            SolLayerChange("1443")
        End Sub
        <CommandMethod("1444", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1444()
            SolLayerChange("1444")
        End Sub
        <CommandMethod("1445", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1445()
            SolLayerChange("1445")
        End Sub
        <CommandMethod("1446", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1446()
            SolLayerChange("1446")
        End Sub
        <CommandMethod("1447", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1447()
            SolLayerChange("1447")
        End Sub
        <CommandMethod("1448", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1448()
            SolLayerChange("1448")
        End Sub
        <CommandMethod("1449", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1449()
            SolLayerChange("1449")
        End Sub
        ''' <summary>
        ''' An entry's position in the range is its number minus 1403, plus one. So 1450 is the 48th
        ''' command here, 1403 is the 1st, 1499 is the 97th and 1540 is the 138th.
        ''' </summary>
        <CommandMethod("1450", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1450()
            SolLayerChange("1450")
        End Sub
        <CommandMethod("1451", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1451()
            SolLayerChange("1451")
        End Sub
        <CommandMethod("1452", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1452()
            SolLayerChange("1452")
        End Sub
        <CommandMethod("1453", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1453()
            SolLayerChange("1453")
        End Sub
        <CommandMethod("1454", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1454()
            SolLayerChange("1454")
        End Sub
        <CommandMethod("1455", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1455()
            SolLayerChange("1455")
        End Sub
        <CommandMethod("1456", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1456()
            SolLayerChange("1456")
        End Sub
        <CommandMethod("1457", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1457()
            SolLayerChange("1457")
        End Sub
        <CommandMethod("1458", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1458()
            SolLayerChange("1458")
        End Sub
        <CommandMethod("1459", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1459()
            SolLayerChange("1459")
        End Sub
        ''' <summary>
        ''' All of these command names are registered when the assembly is loaded, whether or not
        ''' any of them is ever run. The SolNumberCommand instance, by contrast, is only created
        ''' when one of these commands first runs in a document.
        ''' </summary>
        <CommandMethod("1460", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1460()
            SolLayerChange("1460")
        End Sub
        <CommandMethod("1461", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1461()
            SolLayerChange("1461")
        End Sub
        <CommandMethod("1462", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1462()
            SolLayerChange("1462")
        End Sub
        <CommandMethod("1463", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1463()
            SolLayerChange("1463")
        End Sub
        <CommandMethod("1464", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1464()
            SolLayerChange("1464")
        End Sub
        <CommandMethod("1465", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1465()
            SolLayerChange("1465")
        End Sub
        <CommandMethod("1466", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1466()
            SolLayerChange("1466")
        End Sub
        <CommandMethod("1467", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1467()
            SolLayerChange("1467")
        End Sub
        <CommandMethod("1468", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1468()
            SolLayerChange("1468")
        End Sub
        <CommandMethod("1469", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1469()
            SolLayerChange("1469")
        End Sub
        <CommandMethod("1470", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1470()
            SolLayerChange("1470")
        End Sub
        <CommandMethod("1471", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1471()
            ' 1471 is the middle of the range. It is the 69th entry, so 69 commands lie from 1403
            ' through 1471 and another 69 from 1472 through 1540, since (1540 - 1472) + 1 = 69.
            SolLayerChange("1471")
        End Sub
        <CommandMethod("1472", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1472()
            SolLayerChange("1472")
        End Sub
        <CommandMethod("1473", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1473()
            SolLayerChange("1473")
        End Sub
        <CommandMethod("1474", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1474()
            SolLayerChange("1474")
        End Sub
        <CommandMethod("1475", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1475()
            SolLayerChange("1475")
        End Sub
        <CommandMethod("1476", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1476()
            SolLayerChange("1476")
        End Sub
        <CommandMethod("1477", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1477()
            SolLayerChange("1477")
        End Sub
        <CommandMethod("1478", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1478()
            SolLayerChange("1478")
        End Sub
        <CommandMethod("1479", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1479()
            SolLayerChange("1479")
        End Sub
        <CommandMethod("1480", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1480()
            SolLayerChange("1480")
        End Sub
        <CommandMethod("1481", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1481()
            SolLayerChange("1481")
        End Sub
        <CommandMethod("1482", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1482()
            SolLayerChange("1482")
        End Sub
        <CommandMethod("1483", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1483()
            SolLayerChange("1483")
        End Sub
        ''' <summary>
        ''' The selection that UsePickSet makes available is whatever was highlighted when the user
        ''' typed the number. Selecting objects first and then typing 1484 offers those objects to
        ''' this run, while typing 1484 with nothing highlighted offers an empty pickfirst set.
        ''' </summary>
        <CommandMethod("1484", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1484()
            SolLayerChange("1484")
        End Sub
        <CommandMethod("1485", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1485()
            SolLayerChange("1485")
        End Sub
        <CommandMethod("1486", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1486()
            SolLayerChange("1486")
        End Sub
        <CommandMethod("1487", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1487()
            SolLayerChange("1487")
        End Sub
        <CommandMethod("1488", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1488()
            SolLayerChange("1488")
        End Sub
        <CommandMethod("1489", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1489()
            SolLayerChange("1489")
        End Sub
        <CommandMethod("1490", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1490()
            SolLayerChange("1490")
        End Sub
        <CommandMethod("1491", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1491()
            SolLayerChange("1491")
        End Sub
        <CommandMethod("1492", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1492()
            SolLayerChange("1492")
        End Sub
        <CommandMethod("1493", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1493()
            SolLayerChange("1493")
        End Sub
        <CommandMethod("1494", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1494()
            SolLayerChange("1494")
        End Sub
        <CommandMethod("1495", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1495()
            SolLayerChange("1495")
        End Sub
        <CommandMethod("1496", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1496()
            SolLayerChange("1496")
        End Sub
        <CommandMethod("1497", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1497()
            SolLayerChange("1497")
        End Sub
        <CommandMethod("1498", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1498()
            SolLayerChange("1498")
        End Sub
        <CommandMethod("1499", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1499()
            ' The strings all have the same length, so an ordinal string comparison orders them
            ' like the numbers they spell. "1499" sorts before "1500" because the first differing
            ' character, at the second position, is 4 against 5, which matches 1499 < 1500.
            SolLayerChange("1499")
        End Sub
        ''' <summary>
        ''' Here the range crosses from the 1400s into the 1500s. The names stay four digits long,
        ''' so commands typed before and after this point need the same number of keystrokes.
        ''' </summary>
        <CommandMethod("1500", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1500()
            ' 1500 is the 98th entry and the first of 41 in the 1500s, 1500 through 1540. It
            ' follows 97 entries in the 1400s, 1403 through 1499, and 97 + 41 gives the 138 stated
            ' at the top.
            SolLayerChange("1500")
        End Sub
        <CommandMethod("1501", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1501()
            SolLayerChange("1501")
        End Sub
        <CommandMethod("1502", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1502()
            SolLayerChange("1502")
        End Sub
        <CommandMethod("1503", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1503()
            SolLayerChange("1503")
        End Sub
        <CommandMethod("1504", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1504()
            SolLayerChange("1504")
        End Sub
        <CommandMethod("1505", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1505()
            SolLayerChange("1505")
        End Sub
        <CommandMethod("1506", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1506()
            SolLayerChange("1506")
        End Sub
        <CommandMethod("1507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1507()
            SolLayerChange("1507")
        End Sub
        <CommandMethod("1508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1508()
            SolLayerChange("1508")
        End Sub
        <CommandMethod("1509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1509()
            SolLayerChange("1509")
        End Sub
        ''' <summary>
        ''' Numbers that end in zero are written in full, "1510" and not "151", so every argument
        ''' keeps its four characters. A literal with a dropped digit would still compile and would
        ''' reach SolLayerChange as a shorter string.
        ''' </summary>
        <CommandMethod("1510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1510()
            SolLayerChange("1510")
        End Sub
        <CommandMethod("1511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1511()
            SolLayerChange("1511")
        End Sub
        <CommandMethod("1512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1512()
            SolLayerChange("1512")
        End Sub
        <CommandMethod("1513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1513()
            SolLayerChange("1513")
        End Sub
        <CommandMethod("1514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1514()
            SolLayerChange("1514")
        End Sub
        <CommandMethod("1515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1515()
            SolLayerChange("1515")
        End Sub
        <CommandMethod("1516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1516()
            SolLayerChange("1516")
        End Sub
        <CommandMethod("1517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1517()
            SolLayerChange("1517")
        End Sub
        <CommandMethod("1518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1518()
            SolLayerChange("1518")
        End Sub
        <CommandMethod("1519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1519()
            SolLayerChange("1519")
        End Sub
        ''' <summary>
        ''' The Subs are Public, so other code in the program can call them directly. Calling
        ''' SolNumberCommand1520 runs the same SolLayerChange("1520") call, but outside AutoCAD's
        ''' command handling, so the flags on the attribute have no effect on that call.
        ''' </summary>
        <CommandMethod("1520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1520()
            SolLayerChange("1520")
        End Sub
        <CommandMethod("1521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1521()
            SolLayerChange("1521")
        End Sub
        <CommandMethod("1522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1522()
            SolLayerChange("1522")
        End Sub
        <CommandMethod("1523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1523()
            SolLayerChange("1523")
        End Sub
        <CommandMethod("1524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1524()
            SolLayerChange("1524")
        End Sub
        <CommandMethod("1525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1525()
            SolLayerChange("1525")
        End Sub
        <CommandMethod("1526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1526()
            SolLayerChange("1526")
        End Sub
        <CommandMethod("1527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1527()
            SolLayerChange("1527")
        End Sub
        <CommandMethod("1528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1528()
            SolLayerChange("1528")
        End Sub
        <CommandMethod("1529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1529()
            SolLayerChange("1529")
        End Sub
        ''' <summary>
        ''' No entry wraps its call in Try, so any exception that SolLayerChange throws leaves the
        ''' Sub unhandled. When the Sub is run as command 1530, that exception goes back to
        ''' AutoCAD's command dispatch instead of being dealt with here.
        ''' </summary>
        <CommandMethod("1530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1530()
            SolLayerChange("1530")
        End Sub
        <CommandMethod("1531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1531()
            SolLayerChange("1531")
        End Sub
        <CommandMethod("1532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1532()
            SolLayerChange("1532")
        End Sub
        <CommandMethod("1533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1533()
            SolLayerChange("1533")
        End Sub
        <CommandMethod("1534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1534()
            SolLayerChange("1534")
        End Sub
        <CommandMethod("1535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1535()
            SolLayerChange("1535")
        End Sub
        <CommandMethod("1536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1536()
            SolLayerChange("1536")
        End Sub
        <CommandMethod("1537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1537()
            SolLayerChange("1537")
        End Sub
        <CommandMethod("1538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1538()
            SolLayerChange("1538")
        End Sub
        ''' <summary>
        ''' 1539 is the 137th entry, one before the end. Adding an entry for 1541 would make 139
        ''' commands, and the count given in the summary at the top would then need to change along
        ''' with it.
        ''' </summary>
        <CommandMethod("1539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1539()
            SolLayerChange("1539")
        End Sub
        ''' <summary>
        ''' This is the end of the range. Extending it means adding another attribute and Sub pair
        ''' numbered 1541 and up. Each Sub name must stay unique within the class because Visual
        ''' Basic rejects two members with the same name and signature, even when they sit in
        ''' different Partial declarations of the class.
        ''' </summary>
        <CommandMethod("1540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1540()
            ' Being last gives this call no special role, since it passes "1540" just as the other
            ' entries pass their own numbers. Nothing in the file reads the bounds of the range,
            ' so extending past 1540 needs only the new entries themselves.
            SolLayerChange("1540")
        End Sub
    End Class
End Namespace
