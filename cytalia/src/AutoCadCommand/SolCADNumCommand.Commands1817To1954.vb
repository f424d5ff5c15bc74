Imports Autodesk.AutoCAD.Runtime

Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Devices

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand
#Region "1817〜1954の命令をまとめめた部分"


        ''' <summary>
        ''' Each command in this region follows one pattern. The name in CommandMethod is the text
        ''' typed at the AutoCAD command line, and the same digits are passed as a string to
        ''' SolLayerChange. For example, typing 1850 runs SolNumberCommand1850, which calls
        ''' SolLayerChange("1850"). When copying a block to add a number, change the attribute name,
        ''' the method name and the argument together. If the attribute is edited but the argument
        ''' is not, the command runs under one number and passes another.
        ''' </summary>
        <CommandMethod("1817", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1817()
            ' The number is passed as a String, not an Integer, so the text must match exactly
            ' what SolLayerChange expects. If a new block passes " 1817" or "01817", the text no
            ' longer equals the command name.
            SolLayerChange("1817")
        End Sub

        ''' <summary>
        ''' Command names must be unique across everything loaded into AutoCAD, so each number from
        ''' 1817 to 1954 appears only once. A second CommandMethod with the same name, here or in
        ''' another class, would clash when the commands are registered. Method names must also stay
        ''' unique within this partial class.
        ''' </summary>
        <CommandMethod("1818", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1818()
            ' The call is the whole body, so everything 1818 does happens inside SolLayerChange.
            ' There is no Try block here, so an exception raised there leaves this method
            ' unhandled, reaches AutoCAD's command processor and ends the command.
            SolLayerChange("1818")
        End Sub

        ''' <summary>
        ''' UsePickSet stops AutoCAD from clearing objects the user selected before typing 1819 when
        ''' the command starts, so that preselection is still there during the call. Every block in
        ''' this region carries the same flag. Dropping it from one number would make that command
        ''' handle a preselection differently from its neighbours.
        ''' </summary>
        <CommandMethod("1819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1819()
            ' A number's position in the range follows from its value: 1819 is the third command
            ' (1819 − 1817 + 1 = 3). Comparing positions against the expected count is a quick way
            ' to spot a skipped or doubled block.
            SolLayerChange("1819")
        End Sub

        ''' <summary>
        ''' The Transparent flag is absent, so 1820 cannot start while another command is active. At
        ''' such a moment the same digits are taken as input to that command's prompt. This command
        ''' runs only when typed at an idle Command prompt.
        ''' </summary>
        <CommandMethod("1820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1820()
            ' The Session flag is absent, so the command runs in the active document's context.
            ' AutoCAD locks that document for the duration of the command, so code reached from
            ' this call runs with the drawing already locked.
            SolLayerChange("1820")
        End Sub

        ''' <summary>
        ''' AutoCAD calls command methods with no arguments. That is why each number is written as a
        ''' literal inside the body rather than received as a parameter. Nothing reads the attribute
        ''' at run time to work out which string to pass.
        ''' </summary>
        <CommandMethod("1821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1821()
            ' The method is not Shared, so AutoCAD creates one SolNumberCommand instance per
            ' document the first time one of its instance commands runs there. As a result,
            ' instance fields of this class hold separate values for each open drawing rather than
            ' one value shared across them.
            SolLayerChange("1821")
        End Sub

        <CommandMethod("1822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1822()
            ' SolLayerChange is called as a statement, so any value it might return is discarded.
            ' The command gives AutoCAD nothing back beyond finishing normally or throwing.
            SolLayerChange("1822")
        End Sub

        ''' <summary>
        ''' Pressing Enter at an empty Command prompt repeats the last command. After 1823, an Enter
        ''' runs SolNumberCommand1823 again with the same literal, and UsePickSet applies again on
        ''' each repeat.
        ''' </summary>
        <CommandMethod("1823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1823()
            SolLayerChange("1823")
        End Sub

        <CommandMethod("1824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1824()
            SolLayerChange("1824")
        End Sub

        <CommandMethod("1825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1825()
            ' AutoCAD groups each command into one undo step. A single U after 1825 therefore
            ' reverses, as one unit, whatever database changes were made during the SolLayerChange
            ' call.
            SolLayerChange("1825")
        End Sub

        <CommandMethod("1826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1826()
            SolLayerChange("1826")
        End Sub

        <CommandMethod("1827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1827()
            SolLayerChange("1827")
        End Sub

        <CommandMethod("1828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1828()
            SolLayerChange("1828")
        End Sub

        <CommandMethod("1829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1829()
            SolLayerChange("1829")
        End Sub
        ''' <summary>
        ''' Registration does not depend on where a block sits in the file, because AutoCAD finds
        ''' each command through its CommandMethod attribute. Keeping the blocks in numeric order is
        ''' only what makes a gap easy to see. 1830 is the 14th command (1830 − 1817 + 1 = 14).
        ''' </summary>
        <CommandMethod("1830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1830()
            SolLayerChange("1830")
        End Sub

        <CommandMethod("1831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1831()
            SolLayerChange("1831")
        End Sub

        <CommandMethod("1832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1832()
            SolLayerChange("1832")
        End Sub

        <CommandMethod("1833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1833()
            SolLayerChange("1833")
        End Sub

        <CommandMethod("1834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1834()
            SolLayerChange("1834")
        End Sub

        <CommandMethod("1835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1835()
            SolLayerChange("1835")
        End Sub

        <CommandMethod("1836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1836()
            SolLayerChange("1836")
        End Sub

        <CommandMethod("1837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1837()
            SolLayerChange("1837")
        End Sub

        <CommandMethod("1838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1838()
            SolLayerChange("1838")
        End Sub

        <CommandMethod("1839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1839()
            SolLayerChange("1839")
        End Sub

        ''' <summary>
        ''' All 138 bodies name SolLayerChange directly with one String argument. A change to that
        ''' member's name or parameters has to be carried to every call site in this region; it
        ''' cannot be made in one place.
        ''' </summary>
        <CommandMethod("1840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1840()
            SolLayerChange("1840")
        End Sub
        ''' <summary>
        ''' 1841 is 24 places above the start (1841 − 1817 = 24), which makes it the 25th
        ''' registration. The total of 138 holds only if three pieces stay complete. The three
        ''' blocks 1817 to 1819 come first. Each of the thirteen decades from 1820 to 1949 needs all
        ''' ten of its blocks, which is 130. The five blocks 1950 to 1954 finish the range (3 + 130
        ''' + 5 = 138).
        ''' </summary>
        <CommandMethod("1841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1841()
            SolLayerChange("1841")
        End Sub

        <CommandMethod("1842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1842()
            SolLayerChange("1842")
        End Sub

        <CommandMethod("1843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1843()
            SolLayerChange("1843")
        End Sub

        <CommandMethod("1844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1844()
            SolLayerChange("1844")
        End Sub

        <CommandMethod("1845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1845()
            SolLayerChange("1845")
        End Sub

        <CommandMethod("1846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1846()
            SolLayerChange("1846")
        End Sub

        <CommandMethod("1847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1847()
            SolLayerChange("1847")
        End Sub

        <CommandMethod("1848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1848()
            SolLayerChange("1848")
        End Sub

        <CommandMethod("1849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1849()
            SolLayerChange("1849")
        End Sub

        ''' <summary>
        ''' 1850 is the 34th command (1850 − 1817 + 1 = 34). Its body differs from every other block
        ''' only in the literal. Any behaviour that changes from one number to the next is therefore
        ''' decided from that string inside SolLayerChange, not in this method.
        ''' </summary>
        <CommandMethod("1850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1850()
            SolLayerChange("1850")
        End Sub
        <CommandMethod("1851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1851()
            SolLayerChange("1851")
        End Sub

        <CommandMethod("1852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1852()
            SolLayerChange("1852")
        End Sub

        <CommandMethod("1853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1853()
            SolLayerChange("1853")
        End Sub

        <CommandMethod("1854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1854()
            SolLayerChange("1854")
        End Sub

        <CommandMethod("1855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1855()
            SolLayerChange("1855")
        End Sub

        <CommandMethod("1856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1856()
            SolLayerChange("1856")
        End Sub

        <CommandMethod("1857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1857()
            SolLayerChange("1857")
        End Sub

        <CommandMethod("1858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1858()
            SolLayerChange("1858")
        End Sub

        <CommandMethod("1859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1859()
            SolLayerChange("1859")
        End Sub

        ''' <summary>
        ''' When the assembly is loaded, AutoCAD registers the CommandMethod attributes it contains
        ''' together. All 138 numbers therefore become available at once, and nothing in this region
        ''' turns some numbers on while leaving others off.
        ''' </summary>
        <CommandMethod("1860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1860()
            SolLayerChange("1860")
        End Sub
        <CommandMethod("1861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1861()
            SolLayerChange("1861")
        End Sub

        <CommandMethod("1862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1862()
            SolLayerChange("1862")
        End Sub

        <CommandMethod("1863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1863()
            SolLayerChange("1863")
        End Sub

        <CommandMethod("1864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1864()
            SolLayerChange("1864")
        End Sub

        <CommandMethod("1865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1865()
            SolLayerChange("1865")
        End Sub

        <CommandMethod("1866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1866()
            SolLayerChange("1866")
        End Sub

        <CommandMethod("1867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1867()
            SolLayerChange("1867")
        End Sub

        <CommandMethod("1868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1868()
            SolLayerChange("1868")
        End Sub

        <CommandMethod("1869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1869()
            SolLayerChange("1869")
        End Sub

        ''' <summary>
        ''' 1870 is the 54th command (1870 − 1817 + 1 = 54). UsePickSet is the only flag given, so
        ''' this command carries no NoPaperSpace, NoTileMode or similar restriction. It can run in
        ''' model space or paper space alike, as can every other number here.
        ''' </summary>
        <CommandMethod("1870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1870()
            SolLayerChange("1870")
        End Sub
        <CommandMethod("1871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1871()
            SolLayerChange("1871")
        End Sub

        <CommandMethod("1872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1872()
            SolLayerChange("1872")
        End Sub

        <CommandMethod("1873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1873()
            SolLayerChange("1873")
        End Sub

        <CommandMethod("1874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1874()
            SolLayerChange("1874")
        End Sub

        <CommandMethod("1875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1875()
            SolLayerChange("1875")
        End Sub

        <CommandMethod("1876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1876()
            SolLayerChange("1876")
        End Sub

        <CommandMethod("1877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1877()
            SolLayerChange("1877")
        End Sub

        <CommandMethod("1878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1878()
            SolLayerChange("1878")
        End Sub

        <CommandMethod("1879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1879()
            SolLayerChange("1879")
        End Sub

        ''' <summary>
        ''' 1880 is the 64th command (1880 − 1817 + 1 = 64). Below 1900, a number's position is
        ''' always its last two digits minus 16; here 80 − 16 = 64. From 1900 upward, the position
        ''' is the last two digits plus 84.
        ''' </summary>
        <CommandMethod("1880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1880()
            SolLayerChange("1880")
        End Sub
        <CommandMethod("1881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1881()
            SolLayerChange("1881")
        End Sub

        <CommandMethod("1882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1882()
            SolLayerChange("1882")
        End Sub

        <CommandMethod("1883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1883()
            SolLayerChange("1883")
        End Sub

        <CommandMethod("1884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1884()
            SolLayerChange("1884")
        End Sub

        <CommandMethod("1885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1885()
            SolLayerChange("1885")
        End Sub

        <CommandMethod("1886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1886()
            SolLayerChange("1886")
        End Sub

        <CommandMethod("1887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1887()
            SolLayerChange("1887")
        End Sub

        <CommandMethod("1888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1888()
            SolLayerChange("1888")
        End Sub

        <CommandMethod("1889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1889()
            SolLayerChange("1889")
        End Sub

        ''' <summary>
        ''' Only a global name is given, with no localized name. The command therefore answers both
        ''' to 1890 and to _1890, the underscore form that scripts use to ask for a command by its
        ''' global name.
        ''' </summary>
        <CommandMethod("1890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1890()
            SolLayerChange("1890")
        End Sub
        <CommandMethod("1891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1891()
            SolLayerChange("1891")
        End Sub

        <CommandMethod("1892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1892()
            SolLayerChange("1892")
        End Sub

        <CommandMethod("1893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1893()
            SolLayerChange("1893")
        End Sub

        <CommandMethod("1894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1894()
            SolLayerChange("1894")
        End Sub

        <CommandMethod("1895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1895()
            SolLayerChange("1895")
        End Sub

        <CommandMethod("1896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1896()
            SolLayerChange("1896")
        End Sub

        <CommandMethod("1897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1897()
            SolLayerChange("1897")
        End Sub

        <CommandMethod("1898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1898()
            SolLayerChange("1898")
        End Sub

        <CommandMethod("1899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1899()
            SolLayerChange("1899")
        End Sub

        ''' <summary>
        ''' 1900 is the 84th command (1900 − 1817 + 1 = 84). From here up, the hundreds digit
        ''' changes from 8 to 9 in both the attribute and the literal. A pasted block is easy to
        ''' leave half edited at this point.
        ''' </summary>
        <CommandMethod("1900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1900()
            SolLayerChange("1900")
        End Sub

        <CommandMethod("1901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1901()
            SolLayerChange("1901")
        End Sub

        <CommandMethod("1902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1902()
            SolLayerChange("1902")
        End Sub

        <CommandMethod("1903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1903()
            SolLayerChange("1903")
        End Sub

        <CommandMethod("1904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1904()
            SolLayerChange("1904")
        End Sub

        <CommandMethod("1905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1905()
            SolLayerChange("1905")
        End Sub

        <CommandMethod("1906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1906()
            SolLayerChange("1906")
        End Sub

        <CommandMethod("1907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1907()
            SolLayerChange("1907")
        End Sub

        <CommandMethod("1908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1908()
            SolLayerChange("1908")
        End Sub

        <CommandMethod("1909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1909()
            SolLayerChange("1909")
        End Sub

        ''' <summary>
        ''' The command is dispatched from the command line and runs on AutoCAD's main thread. The
        ''' SolLayerChange call completes before the Command prompt returns, and nothing in this
        ''' body starts work that outlives the call.
        ''' </summary>
        <CommandMethod("1910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1910()
            SolLayerChange("1910")
        End Sub

        <CommandMethod("1911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1911()
            SolLayerChange("1911")
        End Sub

        <CommandMethod("1912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1912()
            SolLayerChange("1912")
        End Sub

        <CommandMethod("1913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1913()
            SolLayerChange("1913")
        End Sub

        <CommandMethod("1914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1914()
            SolLayerChange("1914")
        End Sub


        ''' <summary>
        ''' From 1915 onward, blocks are separated by two blank lines instead of one. The compiler
        ''' ignores spacing, so the change in layout has no effect on which commands exist or how
        ''' they behave.
        ''' </summary>
        <CommandMethod("1915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1915()
            SolLayerChange("1915")
        End Sub


        <CommandMethod("1916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1916()
            SolLayerChange("1916")
        End Sub


        <CommandMethod("1917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1917()
            SolLayerChange("1917")
        End Sub


        <CommandMethod("1918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1918()
            SolLayerChange("1918")
        End Sub


        <CommandMethod("1919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1919()
            SolLayerChange("1919")
        End Sub


        ''' <summary>
        ''' 1920 is the 104th command (1920 − 1817 + 1 = 104). That leaves 34 more after it, up to
        ''' 1954 (1954 − 1920 = 34).
        ''' </summary>
        <CommandMethod("1920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1920()
            SolLayerChange("1920")
        End Sub


        <CommandMethod("1921", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1921()
            SolLayerChange("1921")
        End Sub


        <CommandMethod("1922", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1922()
            SolLayerChange("1922")
        End Sub


        <CommandMethod("1923", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1923()
            SolLayerChange("1923")
        End Sub


        <CommandMethod("1924", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1924()
            SolLayerChange("1924")
        End Sub


        <CommandMethod("1925", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1925()
            SolLayerChange("1925")
        End Sub


        <CommandMethod("1926", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1926()
            SolLayerChange("1926")
        End Sub


        <CommandMethod("1927", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1927()
            SolLayerChange("1927")
        End Sub


        <CommandMethod("1928", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1928()
            SolLayerChange("1928")
        End Sub


        <CommandMethod("1929", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1929()
            SolLayerChange("1929")
        End Sub


        ''' <summary>
        ''' A script that sends 1930 on its own line runs this method exactly as a user typing it
        ''' would. The method takes no arguments and reads nothing before the call, so it cannot
        ''' tell the two cases apart.
        ''' </summary>
        <CommandMethod("1930", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1930()
            SolLayerChange("1930")
        End Sub


        <CommandMethod("1931", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1931()
            SolLayerChange("1931")
        End Sub


        <CommandMethod("1932", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1932()
            SolLayerChange("1932")
        End Sub


        <CommandMethod("1933", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1933()
            SolLayerChange("1933")
        End Sub


        <CommandMethod("1934", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1934()
            SolLayerChange("1934")
        End Sub


        <CommandMethod("1935", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1935()
            SolLayerChange("1935")
        End Sub


        <CommandMethod("1936", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1936()
            SolLayerChange("1936")
        End Sub


        <CommandMethod("1937", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1937()
            SolLayerChange("1937")
        End Sub


        <CommandMethod("1938", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1938()
            SolLayerChange("1938")
        End Sub


        <CommandMethod("1939", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1939()
            SolLayerChange("1939")
        End Sub


        ''' <summary>
        ''' 1940 is the 124th command (1940 − 1817 + 1 = 124). Like every block here it has no
        ''' Shared modifier. It therefore uses the same per-document SolNumberCommand instance as
        ''' any other number run in that drawing.
        ''' </summary>
        <CommandMethod("1940", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1940()
            SolLayerChange("1940")
        End Sub


        <CommandMethod("1941", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1941()
            SolLayerChange("1941")
        End Sub


        <CommandMethod("1942", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1942()
            SolLayerChange("1942")
        End Sub


        <CommandMethod("1943", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1943()
            SolLayerChange("1943")
        End Sub


        <CommandMethod("1944", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1944()
            SolLayerChange("1944")
        End Sub


        <CommandMethod("1945", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1945()
            SolLayerChange("1945")
        End Sub


        ''' <summary>
        ''' 1946 is the 130th command (1946 − 1817 + 1 = 130). The remaining eight, 1947 to 1954,
        ''' bring the total to 138.
        ''' </summary>
        <CommandMethod("1946", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1946()
            SolLayerChange("1946")
        End Sub


        <CommandMethod("1947", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1947()
            SolLayerChange("1947")
        End Sub


        <CommandMethod("1948", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1948()
            SolLayerChange("1948")
        End Sub


        <CommandMethod("1949", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1949()
            SolLayerChange("1949")
        End Sub


        ''' <summary>
        ''' 1950 opens the last, partial decade, 1950 to 1954, which holds five blocks rather than
        ''' ten. This run and the three blocks 1817 to 1819 are the ones to check first when the
        ''' total does not come to 138.
        ''' </summary>
        <CommandMethod("1950", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1950()
            SolLayerChange("1950")
        End Sub


        <CommandMethod("1951", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1951()
            SolLayerChange("1951")
        End Sub


        <CommandMethod("1952", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1952()
            SolLayerChange("1952")
        End Sub


        ''' <summary>
        ''' 1953 is the 137th command (1953 − 1817 + 1 = 137), second to last in the range. Its body
        ''' is the same single call as every other block, with nothing that marks it as near the
        ''' end.
        ''' </summary>
        <CommandMethod("1953", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1953()
            ' The last two entries are 1953 and 1954. Adding a number above 1954 means adding a
            ' new block in the same form. The region title also states the range, so it should be
            ' updated to match.
            SolLayerChange("1953")
        End Sub


        ''' <summary>
        ''' 1954 is the top of the range, giving 138 commands in total (1954 − 1817 + 1). Removing a
        ''' block here only unregisters that one command. Other commands and the shared
        ''' SolLayerChange call are unaffected.
        ''' </summary>
        <CommandMethod("1954", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1954()
            ' This call passes the highest literal in the region. Like the others, it hands the
            ' digits over unchanged, and no check on the number's range happens in this method.
            SolLayerChange("1954")
        End Sub

#End Region


    End Class
End Namespace
