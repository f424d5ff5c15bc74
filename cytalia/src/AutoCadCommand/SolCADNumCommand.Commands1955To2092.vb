Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' Every command here follows the same pattern. The name in the attribute, the number at
        ''' the end of the method name and the string passed to SolLayerChange must all be the same
        ''' number. These are plain strings, so the compiler cannot check them against each other. A
        ''' command registered as "1960" that passed "1961" would build and load without error, but
        ''' it would act on a different number than the one the user typed. When you add or edit a
        ''' command, change all three places together.
        ''' </summary>
        <CommandMethod("1955", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1955()
            ' The number is passed as text, exactly as written, with no parsing or formatting in
            ' between. Typing 1955 at the command line leads to SolLayerChange("1955"). Any change
            ' to how the number is written, such as leading zeros or a prefix, has to be made in
            ' the call as well as in the command name.
            Call SolLayerChange("1955")
        End Sub

        ''' <summary>
        ''' The method bodies differ only in the string, but each method still needs its own name.
        ''' VB does not allow two Subs with the same signature in one class. The number in the
        ''' method name provides that uniqueness, and it also makes each command easy to find by its
        ''' number.
        ''' </summary>
        <CommandMethod("1956", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1956()
            ' The call runs whether or not anything was selected beforehand. Nothing here checks
            ' the selection first, so handling an empty selection is left to SolLayerChange.
            Call SolLayerChange("1956")
        End Sub

        ''' <summary>
        ''' The commands take no arguments and return nothing. All the work is in SolLayerChange, so
        ''' a change in behaviour there applies to all 138 commands at once.
        ''' </summary>
        <CommandMethod("1957", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1957()
            Call SolLayerChange("1957")
        End Sub

        ''' <summary>
        ''' CommandFlags.UsePickSet is the only flag given, so the command keeps the default modal
        ''' behaviour, because Modal is the zero value of CommandFlags. The flag lets the command
        ''' see objects the user selected before typing 1958, so that pre-selection is still
        ''' available when SolLayerChange runs.
        ''' </summary>
        <CommandMethod("1958", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1958()
            Call SolLayerChange("1958")
        End Sub

        <CommandMethod("1959", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1959()
            Call SolLayerChange("1959")
        End Sub

        <CommandMethod("1960", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1960()
            ' Every block has the same shape: the attribute, the Sub header, one call, End Sub and
            ' a blank line. Keeping that shape lets the numbers be read down a column, so a
            ' mismatch is easy to spot. Here the attribute reads "1960", the Sub name ends in 1960
            ' and this argument is "1960".
            Call SolLayerChange("1960")
        End Sub

        <CommandMethod("1961", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1961()
            Call SolLayerChange("1961")
        End Sub

        <CommandMethod("1962", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1962()
            Call SolLayerChange("1962")
        End Sub

        <CommandMethod("1963", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1963()
            Call SolLayerChange("1963")
        End Sub

        <CommandMethod("1964", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1964()
            Call SolLayerChange("1964")
        End Sub

        <CommandMethod("1965", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1965()
            Call SolLayerChange("1965")
        End Sub

        <CommandMethod("1966", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1966()
            Call SolLayerChange("1966")
        End Sub

        <CommandMethod("1967", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1967()
            Call SolLayerChange("1967")
        End Sub

        <CommandMethod("1968", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1968()
            ' These are Public instance Subs with no parameters, which is the form AutoCAD's
            ' command loader takes for a CommandMethod. For an instance command method, AutoCAD
            ' creates an object of this class for each document the command is run in. This call
            ' therefore runs on the object that belongs to the current document.
            Call SolLayerChange("1968")
        End Sub

        <CommandMethod("1969", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1969()
            Call SolLayerChange("1969")
        End Sub

        <CommandMethod("1970", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1970()
            Call SolLayerChange("1970")
        End Sub

        <CommandMethod("1971", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1971()
            Call SolLayerChange("1971")
        End Sub

        <CommandMethod("1972", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1972()
            Call SolLayerChange("1972")
        End Sub

        <CommandMethod("1973", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1973()
            Call SolLayerChange("1973")
        End Sub

        <CommandMethod("1974", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1974()
            Call SolLayerChange("1974")
        End Sub

        <CommandMethod("1975", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1975()
            Call SolLayerChange("1975")
        End Sub

        <CommandMethod("1976", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1976()
            Call SolLayerChange("1976")
        End Sub

        <CommandMethod("1977", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1977()
            Call SolLayerChange("1977")
        End Sub

        <CommandMethod("1978", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1978()
            Call SolLayerChange("1978")
        End Sub

        ''' <summary>
        ''' A text search for 1979 finds exactly three hits in this block: the attribute, the end of
        ''' the Sub name and this argument. Any other count in a block means one of the three has
        ''' drifted away from the others.
        ''' </summary>
        <CommandMethod("1979", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1979()
            Call SolLayerChange("1979")
        End Sub

        <CommandMethod("1980", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1980()
            Call SolLayerChange("1980")
        End Sub

        <CommandMethod("1981", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1981()
            Call SolLayerChange("1981")
        End Sub

        <CommandMethod("1982", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1982()
            Call SolLayerChange("1982")
        End Sub

        <CommandMethod("1983", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1983()
            Call SolLayerChange("1983")
        End Sub

        <CommandMethod("1984", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1984()
            Call SolLayerChange("1984")
        End Sub

        <CommandMethod("1985", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1985()
            Call SolLayerChange("1985")
        End Sub

        <CommandMethod("1986", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1986()
            Call SolLayerChange("1986")
        End Sub

        <CommandMethod("1987", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1987()
            Call SolLayerChange("1987")
        End Sub

        <CommandMethod("1988", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1988()
            Call SolLayerChange("1988")
        End Sub

        <CommandMethod("1989", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1989()
            ' This line neither reads a return value nor catches an exception. Whatever
            ' SolLayerChange("1989") throws goes straight back to AutoCAD's command processor, and
            ' Call discards any value it returns.
            Call SolLayerChange("1989")
        End Sub

        <CommandMethod("1990", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1990()
            Call SolLayerChange("1990")
        End Sub

        <CommandMethod("1991", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1991()
            Call SolLayerChange("1991")
        End Sub

        <CommandMethod("1992", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1992()
            Call SolLayerChange("1992")
        End Sub

        <CommandMethod("1993", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1993()
            Call SolLayerChange("1993")
        End Sub

        <CommandMethod("1994", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1994()
            Call SolLayerChange("1994")
        End Sub

        <CommandMethod("1995", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1995()
            Call SolLayerChange("1995")
        End Sub

        <CommandMethod("1996", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1996()
            Call SolLayerChange("1996")
        End Sub

        <CommandMethod("1997", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1997()
            Call SolLayerChange("1997")
        End Sub

        <CommandMethod("1998", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1998()
            Call SolLayerChange("1998")
        End Sub

        <CommandMethod("1999", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1999()
            ' The argument is checked against nothing. A slip such as "1900" here, while the
            ' attribute still said "1999", would build without complaint, and typing 1999 would
            ' hand 1900 to SolLayerChange.
            Call SolLayerChange("1999")
        End Sub

        ''' <summary>
        ''' From here the numbers go from 19xx to 20xx. All names stay four digits long, so there is
        ''' no padding to maintain and no break in the sequence.
        ''' </summary>
        <CommandMethod("2000", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2000()
            ' The move to a new leading digit does not change how the string is written. "2000" is
            ' passed just as "1999" was, as four digits with no separator or prefix.
            Call SolLayerChange("2000")
        End Sub

        <CommandMethod("2001", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2001()
            Call SolLayerChange("2001")
        End Sub

        <CommandMethod("2002", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2002()
            Call SolLayerChange("2002")
        End Sub

        <CommandMethod("2003", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2003()
            Call SolLayerChange("2003")
        End Sub

        <CommandMethod("2004", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2004()
            Call SolLayerChange("2004")
        End Sub

        <CommandMethod("2005", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2005()
            Call SolLayerChange("2005")
        End Sub

        <CommandMethod("2006", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2006()
            Call SolLayerChange("2006")
        End Sub

        <CommandMethod("2007", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2007()
            Call SolLayerChange("2007")
        End Sub

        <CommandMethod("2008", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2008()
            Call SolLayerChange("2008")
        End Sub

        <CommandMethod("2009", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2009()
            Call SolLayerChange("2009")
        End Sub

        ''' <summary>
        ''' When the user types 2010, AutoCAD matches that text against the attribute, calls
        ''' SolNumberCommand2010, and this line passes "2010" on. The user never sees or types the
        ''' method name; only the attribute text counts at the command line.
        ''' </summary>
        <CommandMethod("2010", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2010()
            Call SolLayerChange("2010")
        End Sub

        <CommandMethod("2011", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2011()
            Call SolLayerChange("2011")
        End Sub

        <CommandMethod("2012", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2012()
            Call SolLayerChange("2012")
        End Sub

        <CommandMethod("2013", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2013()
            Call SolLayerChange("2013")
        End Sub

        <CommandMethod("2014", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2014()
            Call SolLayerChange("2014")
        End Sub

        <CommandMethod("2015", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2015()
            Call SolLayerChange("2015")
        End Sub

        <CommandMethod("2016", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2016()
            Call SolLayerChange("2016")
        End Sub

        <CommandMethod("2017", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2017()
            Call SolLayerChange("2017")
        End Sub

        <CommandMethod("2018", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2018()
            Call SolLayerChange("2018")
        End Sub

        <CommandMethod("2019", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2019()
            Call SolLayerChange("2019")
        End Sub

        ''' <summary>
        ''' Renaming this Sub would not change the command the user types, because AutoCAD takes the
        ''' command name from the attribute. Changing the attribute text, on the other hand, changes
        ''' what the user must type and leaves this argument behind.
        ''' </summary>
        <CommandMethod("2020", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2020()
            Call SolLayerChange("2020")
        End Sub

        <CommandMethod("2021", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2021()
            Call SolLayerChange("2021")
        End Sub

        <CommandMethod("2022", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2022()
            Call SolLayerChange("2022")
        End Sub

        <CommandMethod("2023", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2023()
            Call SolLayerChange("2023")
        End Sub

        <CommandMethod("2024", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2024()
            Call SolLayerChange("2024")
        End Sub

        <CommandMethod("2025", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2025()
            Call SolLayerChange("2025")
        End Sub

        <CommandMethod("2026", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2026()
            Call SolLayerChange("2026")
        End Sub

        <CommandMethod("2027", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2027()
            Call SolLayerChange("2027")
        End Sub

        <CommandMethod("2028", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2028()
            Call SolLayerChange("2028")
        End Sub

        <CommandMethod("2029", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2029()
            Call SolLayerChange("2029")
        End Sub

        ''' <summary>
        ''' The argument is a literal, so this command passes the same number on every run. No
        ''' setting or variable could make SolNumberCommand2030 act on any other value.
        ''' </summary>
        <CommandMethod("2030", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2030()
            Call SolLayerChange("2030")
        End Sub

        <CommandMethod("2031", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2031()
            Call SolLayerChange("2031")
        End Sub

        <CommandMethod("2032", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2032()
            Call SolLayerChange("2032")
        End Sub

        <CommandMethod("2033", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2033()
            Call SolLayerChange("2033")
        End Sub

        <CommandMethod("2034", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2034()
            Call SolLayerChange("2034")
        End Sub

        <CommandMethod("2035", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2035()
            Call SolLayerChange("2035")
        End Sub

        <CommandMethod("2036", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2036()
            Call SolLayerChange("2036")
        End Sub

        <CommandMethod("2037", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2037()
            Call SolLayerChange("2037")
        End Sub

        <CommandMethod("2038", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2038()
            Call SolLayerChange("2038")
        End Sub

        <CommandMethod("2039", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2039()
            Call SolLayerChange("2039")
        End Sub

        ''' <summary>
        ''' Flags are set on each block, not once for the class. A new block only behaves like this
        ''' one if it repeats CommandFlags.UsePickSet in its own attribute.
        ''' </summary>
        <CommandMethod("2040", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2040()
            Call SolLayerChange("2040")
        End Sub

        <CommandMethod("2041", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2041()
            Call SolLayerChange("2041")
        End Sub

        <CommandMethod("2042", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2042()
            Call SolLayerChange("2042")
        End Sub

        <CommandMethod("2043", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2043()
            Call SolLayerChange("2043")
        End Sub

        <CommandMethod("2044", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2044()
            Call SolLayerChange("2044")
        End Sub

        <CommandMethod("2045", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2045()
            Call SolLayerChange("2045")
        End Sub

        <CommandMethod("2046", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2046()
            Call SolLayerChange("2046")
        End Sub

        <CommandMethod("2047", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2047()
            Call SolLayerChange("2047")
        End Sub

        <CommandMethod("2048", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2048()
            Call SolLayerChange("2048")
        End Sub

        <CommandMethod("2049", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2049()
            Call SolLayerChange("2049")
        End Sub

        ''' <summary>
        ''' Objects selected before 2050 is typed stay available through UsePickSet. This method
        ''' prompts for nothing itself, so anything picked after the command starts can only be
        ''' gathered inside SolLayerChange.
        ''' </summary>
        <CommandMethod("2050", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2050()
            Call SolLayerChange("2050")
        End Sub

        <CommandMethod("2051", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2051()
            Call SolLayerChange("2051")
        End Sub

        <CommandMethod("2052", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2052()
            Call SolLayerChange("2052")
        End Sub

        <CommandMethod("2053", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2053()
            Call SolLayerChange("2053")
        End Sub

        <CommandMethod("2054", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2054()
            Call SolLayerChange("2054")
        End Sub

        <CommandMethod("2055", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2055()
            Call SolLayerChange("2055")
        End Sub

        <CommandMethod("2056", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2056()
            Call SolLayerChange("2056")
        End Sub

        <CommandMethod("2057", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2057()
            Call SolLayerChange("2057")
        End Sub

        <CommandMethod("2058", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2058()
            Call SolLayerChange("2058")
        End Sub

        <CommandMethod("2059", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2059()
            Call SolLayerChange("2059")
        End Sub

        ''' <summary>
        ''' Because each command is its own method, a stack trace or a debugger break inside
        ''' SolLayerChange shows SolNumberCommand2060 as the caller. That tells you which number was
        ''' typed even before you inspect the argument.
        ''' </summary>
        <CommandMethod("2060", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2060()
            Call SolLayerChange("2060")
        End Sub

        <CommandMethod("2061", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2061()
            Call SolLayerChange("2061")
        End Sub

        <CommandMethod("2062", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2062()
            Call SolLayerChange("2062")
        End Sub

        <CommandMethod("2063", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2063()
            Call SolLayerChange("2063")
        End Sub

        <CommandMethod("2064", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2064()
            Call SolLayerChange("2064")
        End Sub

        <CommandMethod("2065", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2065()
            Call SolLayerChange("2065")
        End Sub

        <CommandMethod("2066", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2066()
            Call SolLayerChange("2066")
        End Sub

        <CommandMethod("2067", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2067()
            Call SolLayerChange("2067")
        End Sub

        <CommandMethod("2068", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2068()
            Call SolLayerChange("2068")
        End Sub

        <CommandMethod("2069", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2069()
            Call SolLayerChange("2069")
        End Sub

        ''' <summary>
        ''' In VB the Call keyword is optional, and SolLayerChange("2070") on its own would do the
        ''' same. Every block in this class writes it with Call, so a block without it would only
        ''' differ in style.
        ''' </summary>
        <CommandMethod("2070", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2070()
            Call SolLayerChange("2070")
        End Sub

        <CommandMethod("2071", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2071()
            Call SolLayerChange("2071")
        End Sub

        <CommandMethod("2072", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2072()
            Call SolLayerChange("2072")
        End Sub

        <CommandMethod("2073", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2073()
            Call SolLayerChange("2073")
        End Sub

        <CommandMethod("2074", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2074()
            Call SolLayerChange("2074")
        End Sub

        <CommandMethod("2075", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2075()
            Call SolLayerChange("2075")
        End Sub

        <CommandMethod("2076", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2076()
            Call SolLayerChange("2076")
        End Sub

        <CommandMethod("2077", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2077()
            Call SolLayerChange("2077")
        End Sub

        <CommandMethod("2078", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2078()
            Call SolLayerChange("2078")
        End Sub

        <CommandMethod("2079", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2079()
            Call SolLayerChange("2079")
        End Sub

        ''' <summary>
        ''' No block refers to another. Removing this one would drop only command 2080 the next time
        ''' the assembly is loaded, and 2079 and 2081 would be unaffected.
        ''' </summary>
        <CommandMethod("2080", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2080()
            Call SolLayerChange("2080")
        End Sub

        <CommandMethod("2081", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2081()
            Call SolLayerChange("2081")
        End Sub

        <CommandMethod("2082", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2082()
            Call SolLayerChange("2082")
        End Sub

        <CommandMethod("2083", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2083()
            Call SolLayerChange("2083")
        End Sub

        <CommandMethod("2084", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2084()
            Call SolLayerChange("2084")
        End Sub

        <CommandMethod("2085", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2085()
            Call SolLayerChange("2085")
        End Sub

        <CommandMethod("2086", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2086()
            Call SolLayerChange("2086")
        End Sub

        <CommandMethod("2087", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2087()
            Call SolLayerChange("2087")
        End Sub

        <CommandMethod("2088", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2088()
            ' The command name can start with a digit, but a VB identifier cannot. That is why the
            ' method name needs the SolNumberCommand prefix in front of 2088, while the attribute
            ' and the argument carry the bare number.
            Call SolLayerChange("2088")
        End Sub

        <CommandMethod("2089", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2089()
            Call SolLayerChange("2089")
        End Sub

        <CommandMethod("2090", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2090()
            Call SolLayerChange("2090")
        End Sub

        <CommandMethod("2091", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2091()
            ' The run counts up by one from 1955, so any block's position can be worked out from
            ' its number. Here 2091 − 1955 = 136, which makes this the 137th command in the class.
            Call SolLayerChange("2091")
        End Sub

        ''' <summary>
        ''' This is the top of the range. A new number above 2092 needs a new block below this one,
        ''' with the attribute name, method name and argument all updated. A number that is already
        ''' in the list must not be added again, because that would register one command name twice.
        ''' </summary>
        <CommandMethod("2092", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2092()
            ' Like every block above it, this one passes only its number. Nothing here tells
            ' SolLayerChange that 2092 is the highest, so adding a higher number needs no change
            ' to this block.
            Call SolLayerChange("2092")
        End Sub

    End Class

End Namespace
