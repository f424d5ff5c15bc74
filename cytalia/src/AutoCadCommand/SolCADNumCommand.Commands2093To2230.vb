Imports yaong.cad
Imports yaong.cad.dwg
Imports yaong.db
Imports yaong.common

Imports Autodesk.AutoCAD
Imports CTX = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each block below registers one command whose typed name is the string in the attribute, so
    ''' the user enters "2093" at the command line exactly as written. The method name only has to
    ''' satisfy the compiler and is never what the user types.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2093", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2093()
        ' The code passed here must match the name in the attribute above. If a copied block is
        ' edited in only one of the two places, typing one number silently applies a different
        ' code.
        SolLayerChange("2093")
    End Sub
    ''' <summary>
    ''' Every following block repeats the same pattern: an attribute, a method named
    ''' SolNumberCommand followed by the code, and one call that passes that code. Adding or
    ''' changing a code means changing all three together.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2094", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2094()
        SolLayerChange("2094")
    End Sub
    ''' <summary>
    ''' The UsePickSet flag keeps any objects the user selected before typing the number and lets
    ''' the command read them as the implied selection. Without it, AutoCAD clears that pickfirst
    ''' selection when the command starts. Every block carries the same flag, so each code treats
    ''' preselected objects the same way. If nothing was preselected, the implied selection is
    ''' simply empty, and handling that case is left to SolLayerChange.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2095", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2095()
        ' The code is passed as a string literal, not a number, so SolLayerChange receives exactly
        ' these four characters. "2095" arrives as "2095" and is never formatted, padded or parsed
        ' along the way. This only works because each block hard-codes its own copy of the text.
        SolLayerChange("2095")
    End Sub
    ''' <summary>
    ''' The attribute gives only a global command name, with no group or localized name. The local
    ''' name therefore equals the global one, so "2096" and "_2096" both reach this method. Typing
    ''' "2096" while another loaded command already uses that name in the same group would not
    ''' reliably reach this method.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2096", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2096()
        ' The call is the whole body: nothing runs before it and nothing after it. Whatever
        ' SolLayerChange does, and any exception it lets escape, is the entire outcome of typing
        ' "2096".
        SolLayerChange("2096")
    End Sub
    ''' <summary>
    ''' CommandFlags.Transparent is not set, so this command cannot be started with an apostrophe
    ''' prefix ('2097) while another command is waiting for input. It runs only from an idle command
    ''' prompt, a script or a macro.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2097", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2097()
        ' CommandFlags.Session is not set, so the command runs in the context of the active
        ' document. AutoCAD locks that document for the length of the call. SolLayerChange can
        ' therefore change that drawing's database without taking its own document lock.
        SolLayerChange("2097")
    End Sub
    ''' <summary>
    ''' AutoCAD requires each CommandMethod target to be a public Sub that takes no parameters.
    ''' Adding a parameter or making the method Private would stop "2098" from being registered when
    ''' the assembly loads. Typing it would then only report an unknown command.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2098", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2098()
        ' Pressing Enter at an empty prompt repeats the last command. After the user types "2098",
        ' each further Enter calls this method again and passes the same "2098", with whatever is
        ' selected at that moment as the implied selection.
        SolLayerChange("2098")
    End Sub
    ''' <summary>
    ''' Attribute arguments must be compile-time constants. That is why every code is written out by
    ''' hand in its own block rather than produced by a loop. One method can register only one typed
    ''' name this way.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2099", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2099()
        ' Counting blocks: the codes run from 2093 to 2230 inclusive, which makes 2230 - 2093 + 1
        ' = 138 registered commands. Removing this block would leave 137, and typing "2099" would
        ' then give AutoCAD's unknown-command message instead of reaching SolLayerChange.
        SolLayerChange("2099")
    End Sub
    ''' <summary>
    ''' Because every code here has four digits, text order matches numeric order. "2099" sorts
    ''' before "2100" because at the second character '0' comes before '1'. Anything that sorts or
    ''' compares these strings as text therefore lists them in numeric order.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2100", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2100()
        ' The method name repeats the same four digits as the attribute and the argument. A search
        ' for "2100" finds all three places a change must touch, including the quoted string here.
        SolLayerChange("2100")
    End Sub
    ''' <summary>
    ''' Because the class is Partial, every part shares one namespace for member names. A second
    ''' method named SolNumberCommand2101 in any other part would fail to compile, so the code
    ''' suffix also keeps method names apart.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2101", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2101()
        ' Where a block sits in the file has no effect on which name reaches which method. Lookup
        ' uses the attribute string, so moving this block elsewhere in the class leaves "2101"
        ' working as before.
        SolLayerChange("2101")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2102", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2102()
        ' A script, a menu macro or Document.SendStringToExecute that sends "2102" followed by a
        ' space or Enter runs this method just as typing does. Such callers depend on the string
        ' in the attribute, not on the method name.
        SolLayerChange("2102")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2103", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2103()
        ' Each command invocation becomes one undo step. After "2103", a single U command reverses
        ' whatever SolLayerChange changed during that call, however many objects were involved.
        SolLayerChange("2103")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2104", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2104()
        ' These are instance methods, not Shared. For instance command methods, AutoCAD creates
        ' one object of the defining class per document on first use. Any instance fields that the
        ' called code touches therefore belong to that document's object, not to the whole
        ' session.
        SolLayerChange("2104")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2105", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2105()
        ' The argument repeats the attribute's four digits, so "2105" is typed and "2105" is
        ' passed. Changing only this literal to "2106" would make two different typed codes
        ' produce the same effect while "2106" still had its own block.
        SolLayerChange("2105")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2106", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2106()
        SolLayerChange("2106")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2107", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2107()
        SolLayerChange("2107")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2108", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2108()
        SolLayerChange("2108")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2109", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2109()
        SolLayerChange("2109")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2110", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2110()
        ' Worked check: the attribute says "2110", the method is SolNumberCommand2110, and the
        ' call passes "2110". All three copies agree, which is the condition every block in the
        ' file must meet.
        SolLayerChange("2110")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2111", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2111()
        SolLayerChange("2111")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2112", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2112()
        SolLayerChange("2112")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2113", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2113()
        SolLayerChange("2113")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2114", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2114()
        SolLayerChange("2114")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2115", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2115()
        SolLayerChange("2115")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2116", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2116()
        SolLayerChange("2116")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2117", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2117()
        SolLayerChange("2117")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2118", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2118()
        SolLayerChange("2118")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2119", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2119()
        SolLayerChange("2119")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2120", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2120()
        ' Preselection and the typed code are independent inputs. The same code can be applied to
        ' different selections, and one selection can receive several codes in turn by typing one
        ' number after another, since UsePickSet keeps the selection alive into each command.
        SolLayerChange("2120")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2121", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2121()
        SolLayerChange("2121")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2122", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2122()
        SolLayerChange("2122")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2123", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2123()
        SolLayerChange("2123")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2124", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2124()
        SolLayerChange("2124")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2125", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2125()
        SolLayerChange("2125")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2126", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2126()
        SolLayerChange("2126")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2127", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2127()
        SolLayerChange("2127")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2128", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2128()
        SolLayerChange("2128")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2129", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2129()
        SolLayerChange("2129")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2130", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2130()
        ' Because each block calls SolLayerChange directly, every code shares the same handling.
        ' Any change made there changes the behaviour of all 138 typed commands at once.
        SolLayerChange("2130")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2131", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2131()
        SolLayerChange("2131")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2132", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2132()
        SolLayerChange("2132")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2133", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2133()
        SolLayerChange("2133")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2134", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2134()
        SolLayerChange("2134")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2135", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2135()
        SolLayerChange("2135")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2136", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2136()
        SolLayerChange("2136")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2137", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2137()
        SolLayerChange("2137")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2138", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2138()
        SolLayerChange("2138")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2139", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2139()
        SolLayerChange("2139")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2140", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2140()
        ' The code "2140" ends in zero, but it is still a string, so no leading or trailing digit
        ' can be dropped on the way. Even a code such as "2100" reaches SolLayerChange with all
        ' four characters intact.
        SolLayerChange("2140")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2141", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2141()
        SolLayerChange("2141")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2142", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2142()
        SolLayerChange("2142")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2143", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2143()
        SolLayerChange("2143")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2144", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2144()
        SolLayerChange("2144")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2145", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2145()
        SolLayerChange("2145")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2146", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2146()
        SolLayerChange("2146")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2147", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2147()
        SolLayerChange("2147")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2148", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2148()
        SolLayerChange("2148")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2149", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2149()
        SolLayerChange("2149")
    End Sub
    ''' <summary>
    ''' 2100 to 2199 follow the same pattern. Four-digit codes mean every command name in this range
    ''' has the same length.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2150", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2150()
        ' Worked example: typing "2150" at the prompt makes AutoCAD find the CommandMethod name
        ' "2150", call SolNumberCommand2150 on the document's instance of this class, and pass
        ' "2150" to SolLayerChange. That is the whole path from the keyboard to the shared
        ' handler.
        SolLayerChange("2150")
    End Sub
    ''' <summary>
    ''' The same UsePickSet flag appears here as in every other block. If one block lost it, only
    ''' that code would start with the preselection cleared, and it would behave differently from
    ''' its neighbours on the same selection.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2151", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2151()
        SolLayerChange("2151")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2152", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2152()
        SolLayerChange("2152")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2153", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2153()
        SolLayerChange("2153")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2154", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2154()
        SolLayerChange("2154")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2155", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2155()
        SolLayerChange("2155")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2156", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2156()
        SolLayerChange("2156")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2157", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2157()
        SolLayerChange("2157")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2158", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2158()
        SolLayerChange("2158")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2159", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2159()
        ' 2159 sits between 2158 and 2160 with no special handling. Nothing in the code treats any
        ' code differently from another, so behaviour per code can differ only inside
        ' SolLayerChange.
        SolLayerChange("2159")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2160", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2160()
        SolLayerChange("2160")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2161", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2161()
        SolLayerChange("2161")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2162", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2162()
        SolLayerChange("2162")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2163", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2163()
        SolLayerChange("2163")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2164", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2164()
        SolLayerChange("2164")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2165", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2165()
        SolLayerChange("2165")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2166", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2166()
        SolLayerChange("2166")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2167", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2167()
        SolLayerChange("2167")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2168", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2168()
        SolLayerChange("2168")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2169", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2169()
        SolLayerChange("2169")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2170", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2170()
        ' Because the call takes no other arguments, the typed digits are the only information
        ' this block contributes. The selection and the document come to SolLayerChange through
        ' AutoCAD's own state, not through this method.
        SolLayerChange("2170")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2171", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2171()
        SolLayerChange("2171")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2172", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2172()
        SolLayerChange("2172")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2173", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2173()
        SolLayerChange("2173")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2174", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2174()
        SolLayerChange("2174")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2175", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2175()
        SolLayerChange("2175")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2176", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2176()
        SolLayerChange("2176")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2177", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2177()
        SolLayerChange("2177")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2178", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2178()
        SolLayerChange("2178")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2179", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2179()
        SolLayerChange("2179")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2180", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2180()
        SolLayerChange("2180")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2181", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2181()
        SolLayerChange("2181")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2182", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2182()
        SolLayerChange("2182")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2183", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2183()
        SolLayerChange("2183")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2184", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2184()
        SolLayerChange("2184")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2185", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2185()
        SolLayerChange("2185")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2186", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2186()
        SolLayerChange("2186")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2187", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2187()
        SolLayerChange("2187")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2188", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2188()
        ' Removing one block, such as this one for "2188", leaves the other codes working. Only
        ' typing the removed number fails, because each name is registered on its own.
        SolLayerChange("2188")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2189", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2189()
        SolLayerChange("2189")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2190", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2190()
        SolLayerChange("2190")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2191", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2191()
        SolLayerChange("2191")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2192", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2192()
        SolLayerChange("2192")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2193", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2193()
        SolLayerChange("2193")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2194", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2194()
        SolLayerChange("2194")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2195", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2195()
        SolLayerChange("2195")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2196", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2196()
        SolLayerChange("2196")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2197", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2197()
        SolLayerChange("2197")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2198", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2198()
        SolLayerChange("2198")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2199", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2199()
        ' "2199" is the last code with "21" as its first two digits. The next block moves to "22"
        ' with no change in pattern or flags, and the text order still follows the numbers: "2199"
        ' sorts before "2200".
        SolLayerChange("2199")
    End Sub
    ''' <summary>
    ''' From 2200 the codes continue unchanged. The range still has no gaps, so no number between
    ''' the first and last code is left unregistered.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2200", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2200()
        ' The same four-character string travels from the attribute to this call. Typing "2200"
        ' therefore sends "2200" to SolLayerChange, with the same flags and no change in the call.
        SolLayerChange("2200")
    End Sub
    ''' <summary>
    ''' Command names are matched without regard to case, but digits have no case. The user must
    ''' type exactly "2201", and no shorter or longer form matches this block.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2201", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2201()
        SolLayerChange("2201")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2202", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2202()
        SolLayerChange("2202")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2203", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2203()
        SolLayerChange("2203")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2204", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2204()
        SolLayerChange("2204")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2205", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2205()
        SolLayerChange("2205")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2206", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2206()
        SolLayerChange("2206")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2207", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2207()
        SolLayerChange("2207")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2208", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2208()
        SolLayerChange("2208")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2209", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2209()
        SolLayerChange("2209")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2210", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2210()
        SolLayerChange("2210")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2211", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2211()
        ' A pasted block that keeps "2211" in the attribute but was meant for another code would
        ' collide with this block's name. The two methods would then compete for one typed
        ' command.
        SolLayerChange("2211")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2212", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2212()
        SolLayerChange("2212")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2213", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2213()
        SolLayerChange("2213")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2214", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2214()
        SolLayerChange("2214")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2215", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2215()
        SolLayerChange("2215")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2216", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2216()
        SolLayerChange("2216")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2217", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2217()
        SolLayerChange("2217")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2218", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2218()
        SolLayerChange("2218")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2219", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2219()
        SolLayerChange("2219")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2220", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2220()
        SolLayerChange("2220")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2221", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2221()
        SolLayerChange("2221")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2222", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2222()
        ' In "2222" all four digits are the same, so a slip in any one position (for example
        ' "2212") lands on a neighbouring, fully registered code rather than on an unknown
        ' command. Checking each block digit by digit matters here.
        SolLayerChange("2222")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2223", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2223()
        SolLayerChange("2223")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2224", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2224()
        SolLayerChange("2224")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2225", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2225()
        SolLayerChange("2225")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2226", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2226()
        SolLayerChange("2226")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2227", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2227()
        SolLayerChange("2227")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2228", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2228()
        SolLayerChange("2228")
    End Sub
    <Autodesk.AutoCAD.Runtime.CommandMethod("2229", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2229()
        ' When a command is repeated with Enter, the code comes from the last name AutoCAD ran,
        ' not from anything stored in this class. Running "2229" and then pressing Enter calls
        ' this method again.
        SolLayerChange("2229")
    End Sub
    ''' <summary>
    ''' 2230 is the last registered code. To extend the range, add blocks after this one, each with
    ''' a command name that is not used anywhere else in the loaded assemblies.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.CommandMethod("2230", Autodesk.AutoCAD.Runtime.CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2230()
        ' The final block follows exactly the same three-part pattern. A new block placed after it
        ' must keep the attribute name, the method suffix and this argument identical, so that
        ' "2231" would pass "2231".
        SolLayerChange("2230")
    End Sub

End Class
End Namespace
