Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        ' ==========================================
        <CommandMethod("1679", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1679()
            ' The number appears three times for each command: in the CommandMethod name the user
            ' types, in the method name, and in the text passed here. The typed name and this
            ' argument must stay identical, because nothing else ties a command to the layer
            ' setting it selects. A copy-and-paste slip, such as registering "1680" but passing
            ' "1679", would still compile and run, and would quietly switch to the wrong setting.
            Call SolLayerChange("1679")
        End Sub

        ' ==========================================
        <CommandMethod("1680", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1680()
            ' Every later command repeats the same single call and differs only in its number. To
            ' add a code, add one more block with a command name no other command uses, and pass
            ' the same number as its argument.
            Call SolLayerChange("1680")
        End Sub

        ' ==========================================
        <CommandMethod("1681", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1681()
            ' UsePickSet makes AutoCAD keep the objects the user selected before typing the
            ' command, so the called routine can read that pre-selection rather than having it
            ' cleared at command start. Every command in this file carries the same flag, so each
            ' one treats an existing selection alike. Position 3 of the run: 1681 - 1679 + 1 = 3.
            Call SolLayerChange("1681")
        End Sub

        ' ==========================================
        <CommandMethod("1682", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1682()
            ' These are instance methods, not Shared. AutoCAD therefore creates an instance of
            ' this class for each open document the first time one of its commands runs there, and
            ' any instance state touched by the call belongs to that document. Position 4 of the
            ' run: 1682 - 1679 + 1 = 4.
            Call SolLayerChange("1682")
        End Sub

        ' ==========================================
        <CommandMethod("1683", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1683()
            ' The argument is a String, not a number, so it must be spelled with exactly the same
            ' four digits as the command name above. Position 5 of the run: 1683 - 1679 + 1 = 5.
            Call SolLayerChange("1683")
        End Sub

        ' ==========================================
        <CommandMethod("1684", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1684()
            ' The Call keyword is optional in Visual Basic and changes nothing here, so dropping
            ' it would not alter behaviour. Position 6 of the run: 1684 - 1679 + 1 = 6.
            Call SolLayerChange("1684")
        End Sub

        ' ==========================================
        <CommandMethod("1685", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1685()
            ' Position 7 of the run: 1685 - 1679 + 1 = 7.
            Call SolLayerChange("1685")
        End Sub

        ' ==========================================
        <CommandMethod("1686", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1686()
            ' Position 8 of the run: 1686 - 1679 + 1 = 8.
            Call SolLayerChange("1686")
        End Sub

        ' ==========================================
        <CommandMethod("1687", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1687()
            ' Position 9 of the run: 1687 - 1679 + 1 = 9.
            Call SolLayerChange("1687")
        End Sub

        ' ==========================================
        <CommandMethod("1688", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1688()
            ' Position 10 of the run: 1688 - 1679 + 1 = 10.
            Call SolLayerChange("1688")
        End Sub

        ' ==========================================
        <CommandMethod("1689", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1689()
            ' Position 11 of the run: 1689 - 1679 + 1 = 11.
            Call SolLayerChange("1689")
        End Sub

        ' ==========================================
        <CommandMethod("1690", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1690()
            ' Position 12 of the run: 1690 - 1679 + 1 = 12.
            Call SolLayerChange("1690")
        End Sub

        ' ==========================================
        <CommandMethod("1691", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1691()
            ' Position 13 of the run: 1691 - 1679 + 1 = 13.
            Call SolLayerChange("1691")
        End Sub

        ' ==========================================
        <CommandMethod("1692", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1692()
            ' Position 14 of the run: 1692 - 1679 + 1 = 14.
            Call SolLayerChange("1692")
        End Sub

        ' ==========================================
        <CommandMethod("1693", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1693()
            ' Position 15 of the run: 1693 - 1679 + 1 = 15.
            Call SolLayerChange("1693")
        End Sub

        ' ==========================================
        <CommandMethod("1694", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1694()
            ' Position 16 of the run: 1694 - 1679 + 1 = 16.
            Call SolLayerChange("1694")
        End Sub

        ' ==========================================
        <CommandMethod("1695", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1695()
            ' Position 17 of the run: 1695 - 1679 + 1 = 17.
            Call SolLayerChange("1695")
        End Sub

        ' ==========================================
        <CommandMethod("1696", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1696()
            ' Position 18 of the run: 1696 - 1679 + 1 = 18.
            Call SolLayerChange("1696")
        End Sub

        ' ==========================================
        <CommandMethod("1697", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1697()
            ' Position 19 of the run: 1697 - 1679 + 1 = 19.
            Call SolLayerChange("1697")
        End Sub

        ' ==========================================
        <CommandMethod("1698", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1698()
            ' Position 20 of the run: 1698 - 1679 + 1 = 20.
            Call SolLayerChange("1698")
        End Sub

        ' ==========================================
        <CommandMethod("1699", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1699()
            ' Position 21 of the run: 1699 - 1679 + 1 = 21.
            Call SolLayerChange("1699")
        End Sub

        ' ==========================================
        <CommandMethod("1700", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1700()
            ' The numbers cross from 1699 to 1700 here, but only the text changes and the call
            ' stays the same. Position 22 of the run: 1700 - 1679 + 1 = 22.
            Call SolLayerChange("1700")
        End Sub

        ' ==========================================
        <CommandMethod("1701", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1701()
            ' Position 23 of the run: 1701 - 1679 + 1 = 23.
            Call SolLayerChange("1701")
        End Sub

        ' ==========================================
        <CommandMethod("1702", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1702()
            ' Position 24 of the run: 1702 - 1679 + 1 = 24.
            Call SolLayerChange("1702")
        End Sub

        ' ==========================================
        <CommandMethod("1703", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1703()
            ' Position 25 of the run: 1703 - 1679 + 1 = 25.
            Call SolLayerChange("1703")
        End Sub

        ' ==========================================
        <CommandMethod("1704", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1704()
            ' Position 26 of the run: 1704 - 1679 + 1 = 26.
            Call SolLayerChange("1704")
        End Sub

        ' ==========================================
        <CommandMethod("1705", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1705()
            ' Position 27 of the run: 1705 - 1679 + 1 = 27.
            Call SolLayerChange("1705")
        End Sub

        ' ==========================================
        <CommandMethod("1706", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1706()
            ' Position 28 of the run: 1706 - 1679 + 1 = 28.
            Call SolLayerChange("1706")
        End Sub

        ' ==========================================
        <CommandMethod("1707", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1707()
            ' Position 29 of the run: 1707 - 1679 + 1 = 29.
            Call SolLayerChange("1707")
        End Sub

        ' ==========================================
        <CommandMethod("1708", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1708()
            ' Position 30 of the run: 1708 - 1679 + 1 = 30.
            Call SolLayerChange("1708")
        End Sub

        ' ==========================================
        <CommandMethod("1709", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1709()
            ' Position 31 of the run: 1709 - 1679 + 1 = 31.
            Call SolLayerChange("1709")
        End Sub

        ' ==========================================
        <CommandMethod("1710", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1710()
            ' Position 32 of the run: 1710 - 1679 + 1 = 32.
            Call SolLayerChange("1710")
        End Sub

        ' ==========================================
        <CommandMethod("1711", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1711()
            ' Position 33 of the run: 1711 - 1679 + 1 = 33.
            Call SolLayerChange("1711")
        End Sub

        ' ==========================================
        <CommandMethod("1712", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1712()
            ' Position 34 of the run: 1712 - 1679 + 1 = 34.
            Call SolLayerChange("1712")
        End Sub

        ' ==========================================
        <CommandMethod("1713", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1713()
            ' Position 35 of the run: 1713 - 1679 + 1 = 35.
            Call SolLayerChange("1713")
        End Sub

        ' ==========================================
        <CommandMethod("1714", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1714()
            ' Position 36 of the run: 1714 - 1679 + 1 = 36.
            Call SolLayerChange("1714")
        End Sub

        ' ==========================================
        <CommandMethod("1715", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1715()
            ' Position 37 of the run: 1715 - 1679 + 1 = 37.
            Call SolLayerChange("1715")
        End Sub

        ' ==========================================
        <CommandMethod("1716", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1716()
            ' Position 38 of the run: 1716 - 1679 + 1 = 38.
            Call SolLayerChange("1716")
        End Sub

        ' ==========================================
        <CommandMethod("1717", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1717()
            ' Position 39 of the run: 1717 - 1679 + 1 = 39.
            Call SolLayerChange("1717")
        End Sub

        ' ==========================================
        <CommandMethod("1718", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1718()
            ' Position 40 of the run: 1718 - 1679 + 1 = 40.
            Call SolLayerChange("1718")
        End Sub

        ' ==========================================
        <CommandMethod("1719", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1719()
            ' Position 41 of the run: 1719 - 1679 + 1 = 41.
            Call SolLayerChange("1719")
        End Sub

        ' ==========================================
        <CommandMethod("1720", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1720()
            ' Position 42 of the run: 1720 - 1679 + 1 = 42.
            Call SolLayerChange("1720")
        End Sub

        ' ==========================================
        <CommandMethod("1721", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1721()
            ' Position 43 of the run: 1721 - 1679 + 1 = 43.
            Call SolLayerChange("1721")
        End Sub

        ' ==========================================
        <CommandMethod("1722", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1722()
            ' Position 44 of the run: 1722 - 1679 + 1 = 44.
            Call SolLayerChange("1722")
        End Sub

        ' ==========================================
        <CommandMethod("1723", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1723()
            ' Position 45 of the run: 1723 - 1679 + 1 = 45.
            Call SolLayerChange("1723")
        End Sub

        ' ==========================================
        <CommandMethod("1724", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1724()
            ' Position 46 of the run: 1724 - 1679 + 1 = 46.
            Call SolLayerChange("1724")
        End Sub

        ' ==========================================
        <CommandMethod("1725", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1725()
            ' Position 47 of the run: 1725 - 1679 + 1 = 47.
            Call SolLayerChange("1725")
        End Sub

        ' ==========================================
        <CommandMethod("1726", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1726()
            ' Position 48 of the run: 1726 - 1679 + 1 = 48.
            Call SolLayerChange("1726")
        End Sub

        ' ==========================================
        <CommandMethod("1727", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1727()
            ' Position 49 of the run: 1727 - 1679 + 1 = 49.
            Call SolLayerChange("1727")
        End Sub

        ' ==========================================
        <CommandMethod("1728", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1728()
            ' Position 50 of the run: 1728 - 1679 + 1 = 50.
            Call SolLayerChange("1728")
        End Sub

        ' ==========================================
        <CommandMethod("1729", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1729()
            ' Position 51 of the run: 1729 - 1679 + 1 = 51.
            Call SolLayerChange("1729")
        End Sub

        ' ==========================================
        <CommandMethod("1730", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1730()
            ' Position 52 of the run: 1730 - 1679 + 1 = 52.
            Call SolLayerChange("1730")
        End Sub

        ' ==========================================
        <CommandMethod("1731", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1731()
            ' Position 53 of the run: 1731 - 1679 + 1 = 53.
            Call SolLayerChange("1731")
        End Sub

        ' ==========================================
        <CommandMethod("1732", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1732()
            ' Position 54 of the run: 1732 - 1679 + 1 = 54.
            Call SolLayerChange("1732")
        End Sub

        ' ==========================================
        <CommandMethod("1733", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1733()
            ' Position 55 of the run: 1733 - 1679 + 1 = 55.
            Call SolLayerChange("1733")
        End Sub

        ' ==========================================
        <CommandMethod("1734", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1734()
            ' Position 56 of the run: 1734 - 1679 + 1 = 56.
            Call SolLayerChange("1734")
        End Sub

        ' ==========================================
        <CommandMethod("1735", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1735()
            ' Position 57 of the run: 1735 - 1679 + 1 = 57.
            Call SolLayerChange("1735")
        End Sub

        ' ==========================================
        <CommandMethod("1736", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1736()
            ' Position 58 of the run: 1736 - 1679 + 1 = 58.
            Call SolLayerChange("1736")
        End Sub

        ' ==========================================
        <CommandMethod("1737", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1737()
            ' Position 59 of the run: 1737 - 1679 + 1 = 59.
            Call SolLayerChange("1737")
        End Sub

        ' ==========================================
        <CommandMethod("1738", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1738()
            ' Position 60 of the run: 1738 - 1679 + 1 = 60.
            Call SolLayerChange("1738")
        End Sub

        ' ==========================================
        <CommandMethod("1739", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1739()
            ' Position 61 of the run: 1739 - 1679 + 1 = 61.
            Call SolLayerChange("1739")
        End Sub

        ' ==========================================
        <CommandMethod("1740", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1740()
            ' Position 62 of the run: 1740 - 1679 + 1 = 62.
            Call SolLayerChange("1740")
        End Sub

        ' ==========================================
        <CommandMethod("1741", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1741()
            ' Position 63 of the run: 1741 - 1679 + 1 = 63.
            Call SolLayerChange("1741")
        End Sub

        ' ==========================================
        <CommandMethod("1742", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1742()
            ' Position 64 of the run: 1742 - 1679 + 1 = 64.
            Call SolLayerChange("1742")
        End Sub

        ' ==========================================
        <CommandMethod("1743", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1743()
            ' Position 65 of the run: 1743 - 1679 + 1 = 65.
            Call SolLayerChange("1743")
        End Sub

        ' ==========================================
        <CommandMethod("1744", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1744()
            ' Position 66 of the run: 1744 - 1679 + 1 = 66.
            Call SolLayerChange("1744")
        End Sub

        ' ==========================================
        <CommandMethod("1745", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1745()
            ' Position 67 of the run: 1745 - 1679 + 1 = 67.
            Call SolLayerChange("1745")
        End Sub

        ' ==========================================
        <CommandMethod("1746", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1746()
            ' Position 68 of the run: 1746 - 1679 + 1 = 68.
            Call SolLayerChange("1746")
        End Sub

        ' ==========================================
        <CommandMethod("1747", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1747()
            ' Positions 69 and 70, held by 1747 and 1748, are the middle of the run of 138
            ' commands. Position 69: 1747 - 1679 + 1 = 69.
            Call SolLayerChange("1747")
        End Sub

        ' ==========================================
        <CommandMethod("1748", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1748()
            ' Position 70 of the run: 1748 - 1679 + 1 = 70.
            Call SolLayerChange("1748")
        End Sub

        ' ==========================================
        <CommandMethod("1749", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1749()
            ' Position 71 of the run: 1749 - 1679 + 1 = 71.
            Call SolLayerChange("1749")
        End Sub

        ' ==========================================
        <CommandMethod("1750", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1750()
            ' Position 72 of the run: 1750 - 1679 + 1 = 72.
            Call SolLayerChange("1750")
        End Sub

        ' ==========================================
        <CommandMethod("1751", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1751()
            ' Position 73 of the run: 1751 - 1679 + 1 = 73.
            Call SolLayerChange("1751")
        End Sub

        ' ==========================================
        <CommandMethod("1752", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1752()
            ' Position 74 of the run: 1752 - 1679 + 1 = 74.
            Call SolLayerChange("1752")
        End Sub

        ' ==========================================
        <CommandMethod("1753", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1753()
            ' Position 75 of the run: 1753 - 1679 + 1 = 75.
            Call SolLayerChange("1753")
        End Sub

        ' ==========================================
        <CommandMethod("1754", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1754()
            ' Position 76 of the run: 1754 - 1679 + 1 = 76.
            Call SolLayerChange("1754")
        End Sub

        ' ==========================================
        <CommandMethod("1755", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1755()
            ' Position 77 of the run: 1755 - 1679 + 1 = 77.
            Call SolLayerChange("1755")
        End Sub

        ' ==========================================
        <CommandMethod("1756", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1756()
            ' Position 78 of the run: 1756 - 1679 + 1 = 78.
            Call SolLayerChange("1756")
        End Sub

        ' ==========================================
        <CommandMethod("1757", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1757()
            ' Position 79 of the run: 1757 - 1679 + 1 = 79.
            Call SolLayerChange("1757")
        End Sub

        ' ==========================================
        <CommandMethod("1758", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1758()
            ' Position 80 of the run: 1758 - 1679 + 1 = 80.
            Call SolLayerChange("1758")
        End Sub

        ' ==========================================
        <CommandMethod("1759", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1759()
            ' Position 81 of the run: 1759 - 1679 + 1 = 81.
            Call SolLayerChange("1759")
        End Sub

        ' ==========================================
        <CommandMethod("1760", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1760()
            ' Position 82 of the run: 1760 - 1679 + 1 = 82.
            Call SolLayerChange("1760")
        End Sub

        ' ==========================================
        <CommandMethod("1761", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1761()
            ' Position 83 of the run: 1761 - 1679 + 1 = 83.
            Call SolLayerChange("1761")
        End Sub

        ' ==========================================
        <CommandMethod("1762", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1762()
            ' Position 84 of the run: 1762 - 1679 + 1 = 84.
            Call SolLayerChange("1762")
        End Sub

        ' ==========================================
        <CommandMethod("1763", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1763()
            ' Position 85 of the run: 1763 - 1679 + 1 = 85.
            Call SolLayerChange("1763")
        End Sub

        ' ==========================================
        <CommandMethod("1764", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1764()
            ' Position 86 of the run: 1764 - 1679 + 1 = 86.
            Call SolLayerChange("1764")
        End Sub

        ' ==========================================
        <CommandMethod("1765", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1765()
            ' Position 87 of the run: 1765 - 1679 + 1 = 87.
            Call SolLayerChange("1765")
        End Sub

        ' ==========================================
        <CommandMethod("1766", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1766()
            ' Position 88 of the run: 1766 - 1679 + 1 = 88.
            Call SolLayerChange("1766")
        End Sub

        ' ==========================================
        <CommandMethod("1767", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1767()
            ' Position 89 of the run: 1767 - 1679 + 1 = 89.
            Call SolLayerChange("1767")
        End Sub

        ' ==========================================
        <CommandMethod("1768", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1768()
            ' Position 90 of the run: 1768 - 1679 + 1 = 90.
            Call SolLayerChange("1768")
        End Sub

        ' ==========================================
        <CommandMethod("1769", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1769()
            ' Position 91 of the run: 1769 - 1679 + 1 = 91.
            Call SolLayerChange("1769")
        End Sub

        ' ==========================================
        <CommandMethod("1770", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1770()
            ' Position 92 of the run: 1770 - 1679 + 1 = 92.
            Call SolLayerChange("1770")
        End Sub

        ' ==========================================
        <CommandMethod("1771", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1771()
            ' Position 93 of the run: 1771 - 1679 + 1 = 93.
            Call SolLayerChange("1771")
        End Sub

        ' ==========================================
        <CommandMethod("1772", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1772()
            ' Position 94 of the run: 1772 - 1679 + 1 = 94.
            Call SolLayerChange("1772")
        End Sub

        ' ==========================================
        <CommandMethod("1773", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1773()
            ' Position 95 of the run: 1773 - 1679 + 1 = 95.
            Call SolLayerChange("1773")
        End Sub

        ' ==========================================
        <CommandMethod("1774", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1774()
            ' Position 96 of the run: 1774 - 1679 + 1 = 96.
            Call SolLayerChange("1774")
        End Sub

        ' ==========================================
        <CommandMethod("1775", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1775()
            ' Position 97 of the run: 1775 - 1679 + 1 = 97.
            Call SolLayerChange("1775")
        End Sub

        ' ==========================================
        <CommandMethod("1776", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1776()
            ' Position 98 of the run: 1776 - 1679 + 1 = 98.
            Call SolLayerChange("1776")
        End Sub

        ' ==========================================
        <CommandMethod("1777", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1777()
            ' Position 99 of the run: 1777 - 1679 + 1 = 99.
            Call SolLayerChange("1777")
        End Sub

        ' ==========================================
        <CommandMethod("1778", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1778()
            ' Position 100 of the run: 1778 - 1679 + 1 = 100.
            Call SolLayerChange("1778")
        End Sub

        ' ==========================================
        <CommandMethod("1779", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1779()
            ' Position 101 of the run: 1779 - 1679 + 1 = 101.
            Call SolLayerChange("1779")
        End Sub

        ' ==========================================
        <CommandMethod("1780", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1780()
            ' Position 102 of the run: 1780 - 1679 + 1 = 102.
            Call SolLayerChange("1780")
        End Sub

        ' ==========================================
        <CommandMethod("1781", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1781()
            ' Position 103 of the run: 1781 - 1679 + 1 = 103.
            Call SolLayerChange("1781")
        End Sub

        ' ==========================================
        <CommandMethod("1782", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1782()
            ' Position 104 of the run: 1782 - 1679 + 1 = 104.
            Call SolLayerChange("1782")
        End Sub

        ' ==========================================
        <CommandMethod("1783", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1783()
            ' Position 105 of the run: 1783 - 1679 + 1 = 105.
            Call SolLayerChange("1783")
        End Sub

        ' ==========================================
        <CommandMethod("1784", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1784()
            ' Position 106 of the run: 1784 - 1679 + 1 = 106.
            Call SolLayerChange("1784")
        End Sub

        ' ==========================================
        <CommandMethod("1785", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1785()
            ' Position 107 of the run: 1785 - 1679 + 1 = 107.
            Call SolLayerChange("1785")
        End Sub

        ' ==========================================
        <CommandMethod("1786", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1786()
            ' Position 108 of the run: 1786 - 1679 + 1 = 108.
            Call SolLayerChange("1786")
        End Sub

        ' ==========================================
        <CommandMethod("1787", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1787()
            ' Position 109 of the run: 1787 - 1679 + 1 = 109.
            Call SolLayerChange("1787")
        End Sub

        ' ==========================================
        <CommandMethod("1788", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1788()
            ' Position 110 of the run: 1788 - 1679 + 1 = 110.
            Call SolLayerChange("1788")
        End Sub

        ' ==========================================
        <CommandMethod("1789", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1789()
            ' Position 111 of the run: 1789 - 1679 + 1 = 111.
            Call SolLayerChange("1789")
        End Sub

        ' ==========================================
        <CommandMethod("1790", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1790()
            ' Position 112 of the run: 1790 - 1679 + 1 = 112.
            Call SolLayerChange("1790")
        End Sub

        ' ==========================================
        <CommandMethod("1791", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1791()
            ' Position 113 of the run: 1791 - 1679 + 1 = 113.
            Call SolLayerChange("1791")
        End Sub

        ' ==========================================
        <CommandMethod("1792", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1792()
            ' Position 114 of the run: 1792 - 1679 + 1 = 114.
            Call SolLayerChange("1792")
        End Sub

        ' ==========================================
        <CommandMethod("1793", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1793()
            ' Position 115 of the run: 1793 - 1679 + 1 = 115.
            Call SolLayerChange("1793")
        End Sub

        ' ==========================================
        <CommandMethod("1794", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1794()
            ' Position 116 of the run: 1794 - 1679 + 1 = 116.
            Call SolLayerChange("1794")
        End Sub

        ' ==========================================
        <CommandMethod("1795", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1795()
            ' Position 117 of the run: 1795 - 1679 + 1 = 117.
            Call SolLayerChange("1795")
        End Sub

        ' ==========================================
        <CommandMethod("1796", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1796()
            ' Position 118 of the run: 1796 - 1679 + 1 = 118.
            Call SolLayerChange("1796")
        End Sub

        ' ==========================================
        <CommandMethod("1797", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1797()
            ' Position 119 of the run: 1797 - 1679 + 1 = 119.
            Call SolLayerChange("1797")
        End Sub

        ' ==========================================
        <CommandMethod("1798", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1798()
            ' Position 120 of the run: 1798 - 1679 + 1 = 120.
            Call SolLayerChange("1798")
        End Sub

        ' ==========================================
        <CommandMethod("1799", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1799()
            ' Position 121 of the run: 1799 - 1679 + 1 = 121.
            Call SolLayerChange("1799")
        End Sub

        ' ==========================================
        <CommandMethod("1800", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1800()
            ' The numbers cross from 1799 to 1800 here, and again only the text changes. Position
            ' 122 of the run: 1800 - 1679 + 1 = 122.
            Call SolLayerChange("1800")
        End Sub

        ' ==========================================
        <CommandMethod("1801", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1801()
            ' Position 123 of the run: 1801 - 1679 + 1 = 123.
            Call SolLayerChange("1801")
        End Sub

        ' ==========================================
        <CommandMethod("1802", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1802()
            ' Position 124 of the run: 1802 - 1679 + 1 = 124.
            Call SolLayerChange("1802")
        End Sub

        ' ==========================================
        <CommandMethod("1803", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1803()
            ' Position 125 of the run: 1803 - 1679 + 1 = 125.
            Call SolLayerChange("1803")
        End Sub

        ' ==========================================
        <CommandMethod("1804", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1804()
            ' Position 126 of the run: 1804 - 1679 + 1 = 126.
            Call SolLayerChange("1804")
        End Sub

        ' ==========================================
        <CommandMethod("1805", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1805()
            ' Position 127 of the run: 1805 - 1679 + 1 = 127.
            Call SolLayerChange("1805")
        End Sub

        ' ==========================================
        <CommandMethod("1806", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1806()
            ' Position 128 of the run: 1806 - 1679 + 1 = 128.
            Call SolLayerChange("1806")
        End Sub

        ' ==========================================
        <CommandMethod("1807", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1807()
            ' Position 129 of the run: 1807 - 1679 + 1 = 129.
            Call SolLayerChange("1807")
        End Sub

        ' ==========================================
        <CommandMethod("1808", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1808()
            ' Position 130 of the run: 1808 - 1679 + 1 = 130.
            Call SolLayerChange("1808")
        End Sub

        ' ==========================================
        <CommandMethod("1809", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1809()
            ' Position 131 of the run: 1809 - 1679 + 1 = 131.
            Call SolLayerChange("1809")
        End Sub

        ' ==========================================
        <CommandMethod("1810", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1810()
            ' Position 132 of the run: 1810 - 1679 + 1 = 132.
            Call SolLayerChange("1810")
        End Sub

        ' ==========================================
        <CommandMethod("1811", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1811()
            ' Position 133 of the run: 1811 - 1679 + 1 = 133.
            Call SolLayerChange("1811")
        End Sub

        ' ==========================================
        <CommandMethod("1812", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1812()
            ' Position 134 of the run: 1812 - 1679 + 1 = 134.
            Call SolLayerChange("1812")
        End Sub

        ' ==========================================
        <CommandMethod("1813", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1813()
            ' Position 135 of the run: 1813 - 1679 + 1 = 135.
            Call SolLayerChange("1813")
        End Sub

        ' ==========================================
        <CommandMethod("1814", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1814()
            ' Position 136 of the run: 1814 - 1679 + 1 = 136.
            Call SolLayerChange("1814")
        End Sub

        ' ==========================================
        <CommandMethod("1815", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1815()
            ' Position 137 of the run, one before the last: 1815 - 1679 + 1 = 137. If every
            ' position from 1 to 138 appears once, no code in the range has been skipped or
            ' duplicated.
            Call SolLayerChange("1815")
        End Sub

        ' ==========================================
        <CommandMethod("1816", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1816()
            ' This is the last command in the run, which covers 1679 to 1816 inclusive: 1816 -
            ' 1679 + 1 = 138 commands. If a number is skipped, that code has no command, and
            ' typing it gets AutoCAD's unknown-command response instead of a layer change.
            Call SolLayerChange("1816")
        End Sub

    End Class

End Namespace
