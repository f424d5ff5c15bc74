Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand


        ''' <summary>
        ''' Each number from 8165 through 8302 has its own command, 8302 - 8165 + 1 = 138 in all. A
        ''' command name is a fixed attribute string and cannot take a parameter, so typing a number
        ''' at the command line only reaches the method registered under exactly that name.
        ''' </summary>
        <CommandMethod("8165", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8165()
            ' The string passed here must match the command name in the attribute above it. The
            ' method is reached only through that name, so a copy-paste slip would make typing one
            ' number pass another number's value, even though the attribute still looks right.
            SolLayerChange("8165")
        End Sub
        ''' <summary>
        ''' Like every registration here, 8166 carries CommandFlags.UsePickSet. This lets the
        ''' command read, through the editor's implied selection, any objects the user selected
        ''' before typing the number. Whether those objects are used at all is up to SolLayerChange.
        ''' </summary>
        <CommandMethod("8166", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8166()
            ' The argument is a string literal, not an integer, so SolLayerChange receives the
            ' text "8166". Any conversion to a number happens inside SolLayerChange, not in this
            ' method.
            SolLayerChange("8166")
        End Sub

        ''' <summary>
        ''' 8167 is the third command in the range, since 8167 - 8165 + 1 = 3. The same subtraction
        ''' gives any number's place; for example, 8200 - 8165 + 1 = 36.
        ''' </summary>
        <CommandMethod("8167", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8167()
            ' Nothing runs before or after this call, so the whole effect of command 8167 is
            ' whatever SolLayerChange does with "8167". This method adds no checks of its own.
            SolLayerChange("8167")
        End Sub
        ''' <summary>
        ''' The user types the attribute string at the command line, never the method name. Renaming
        ''' SolNumberCommand8168 leaves the command unchanged, while editing the string moves the
        ''' command to another name.
        ''' </summary>
        <CommandMethod("8168", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8168()
            ' There is no Try block, so an exception raised by SolLayerChange for 8168 is not
            ' caught here and passes out of the command method to AutoCAD.
            SolLayerChange("8168")
        End Sub
        <CommandMethod("8169", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8169()
            SolLayerChange("8169")
        End Sub
        <CommandMethod("8170", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8170()
            SolLayerChange("8170")
        End Sub
        <CommandMethod("8171", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8171()
            SolLayerChange("8171")
        End Sub
        ''' <summary>
        ''' These are instance Subs, not Shared ones. AutoCAD creates an object of this class to
        ''' call them on, one per document, so any instance fields SolLayerChange reads belong to
        ''' that document's object.
        ''' </summary>
        <CommandMethod("8172", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8172()
            ' Every number from 8165 through 8302 has four digits, so each literal passed to
            ' SolLayerChange is exactly four characters long, with no padding or sign.
            SolLayerChange("8172")
        End Sub
        <CommandMethod("8173", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8173()
            SolLayerChange("8173")
        End Sub
        <CommandMethod("8174", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8174()
            SolLayerChange("8174")
        End Sub
        <CommandMethod("8175", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8175()
            SolLayerChange("8175")
        End Sub
        ''' <summary>
        ''' No Transparent flag is set, so 8176 runs as an ordinary modal command. It cannot be
        ''' started with an apostrophe while another command is waiting for input.
        ''' </summary>
        <CommandMethod("8176", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8176()
            ' The Sub returns nothing, so the only outcome of typing 8176 is the side effect of
            ' this single call.
            SolLayerChange("8176")
        End Sub
        <CommandMethod("8177", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8177()
            SolLayerChange("8177")
        End Sub
        <CommandMethod("8178", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8178()
            SolLayerChange("8178")
        End Sub
        <CommandMethod("8179", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8179()
            SolLayerChange("8179")
        End Sub
        ''' <summary>
        ''' Without CommandFlags.Session the command runs in the active document's context, and
        ''' AutoCAD locks that document while the command runs. SolLayerChange therefore works with
        ''' the drawing in which 8180 was typed.
        ''' </summary>
        <CommandMethod("8180", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8180()
            ' The argument is fixed at compile time, so SolLayerChange cannot tell from its
            ' parameter how the command was started. A script line, a menu macro and the keyboard
            ' all pass the same "8180".
            SolLayerChange("8180")
        End Sub
        <CommandMethod("8181", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8181()
            SolLayerChange("8181")
        End Sub
        <CommandMethod("8182", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8182()
            SolLayerChange("8182")
        End Sub
        <CommandMethod("8183", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8183()
            SolLayerChange("8183")
        End Sub
        ''' <summary>
        ''' To add a number outside this range, both a new attribute with that name and a matching
        ''' literal are needed. With only one of them, either nothing is registered or the wrong
        ''' text is passed.
        ''' </summary>
        <CommandMethod("8184", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8184()
            ' 8184 is the twentieth command of the range, since 8184 - 8165 + 1 = 20.
            SolLayerChange("8184")
        End Sub
        <CommandMethod("8185", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8185()
            SolLayerChange("8185")
        End Sub
        <CommandMethod("8186", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8186()
            SolLayerChange("8186")
        End Sub
        <CommandMethod("8187", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8187()
            SolLayerChange("8187")
        End Sub
        ''' <summary>
        ''' UsePickSet makes objects selected before typing 8188 readable, but the command still
        ''' starts when nothing was selected. Handling an empty implied selection belongs to
        ''' SolLayerChange.
        ''' </summary>
        <CommandMethod("8188", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8188()
            ' Each method hands over only the number. No selection, document or editor object is
            ' passed, so SolLayerChange must obtain any of those itself.
            SolLayerChange("8188")
        End Sub
        <CommandMethod("8189", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8189()
            SolLayerChange("8189")
        End Sub
        <CommandMethod("8190", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8190()
            SolLayerChange("8190")
        End Sub
        <CommandMethod("8191", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8191()
            SolLayerChange("8191")
        End Sub
        ''' <summary>
        ''' 8192 closes the first visual group. The next registration, 8193, is the 29th in the
        ''' range, as 8193 - 8165 + 1 = 29.
        ''' </summary>
        <CommandMethod("8192", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8192()
            ' The call is the method's only statement, so a change to SolLayerChange affects 8192
            ' and every other number in the range at once.
            SolLayerChange("8192")
        End Sub

        ''' <summary>
        ''' Blank lines between registrations only group the source visually. Command names, not
        ''' their order or spacing, decide which method a typed number runs.
        ''' </summary>
        <CommandMethod("8193", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8193()
            SolLayerChange("8193")
        End Sub
        <CommandMethod("8194", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8194()
            SolLayerChange("8194")
        End Sub
        <CommandMethod("8195", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8195()
            SolLayerChange("8195")
        End Sub
        <CommandMethod("8196", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8196()
            SolLayerChange("8196")
        End Sub
        <CommandMethod("8197", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8197()
            SolLayerChange("8197")
        End Sub
        <CommandMethod("8198", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8198()
            SolLayerChange("8198")
        End Sub
        <CommandMethod("8199", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8199()
            SolLayerChange("8199")
        End Sub
        ''' <summary>
        ''' 8200 is the 36th command. Its name is matched as typed, so another spelling of the
        ''' number such as "08200" is a different command name and does not reach this method.
        ''' </summary>
        <CommandMethod("8200", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8200()
            ' SolLayerChange is called without qualification, so it resolves to a member of
            ' SolCADNumCommand or to one the class inherits.
            SolLayerChange("8200")
        End Sub
        <CommandMethod("8201", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8201()
            SolLayerChange("8201")
        End Sub
        <CommandMethod("8202", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8202()
            SolLayerChange("8202")
        End Sub
        <CommandMethod("8203", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8203()
            SolLayerChange("8203")
        End Sub
        <CommandMethod("8204", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8204()
            SolLayerChange("8204")
        End Sub
        <CommandMethod("8205", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8205()
            SolLayerChange("8205")
        End Sub
        <CommandMethod("8206", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8206()
            SolLayerChange("8206")
        End Sub
        <CommandMethod("8207", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8207()
            SolLayerChange("8207")
        End Sub
        <CommandMethod("8208", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8208()
            SolLayerChange("8208")
        End Sub
        <CommandMethod("8209", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8209()
            SolLayerChange("8209")
        End Sub
        ''' <summary>
        ''' 8210 is the 46th command of the range, as 8210 - 8165 + 1 = 46.
        ''' </summary>
        <CommandMethod("8210", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8210()
            ' The call is synchronous: command 8210 stays active until SolLayerChange returns or
            ' throws, so any prompt it issues appears inside this command.
            SolLayerChange("8210")
        End Sub
        <CommandMethod("8211", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8211()
            SolLayerChange("8211")
        End Sub
        <CommandMethod("8212", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8212()
            SolLayerChange("8212")
        End Sub
        <CommandMethod("8213", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8213()
            SolLayerChange("8213")
        End Sub

        ''' <summary>
        ''' 8214 is the 50th command, as 8214 - 8165 + 1 = 50.
        ''' </summary>
        <CommandMethod("8214", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8214()
            ' The literal is a constant String, so nothing SolLayerChange does with its parameter
            ' can change the value that later runs of 8214 pass.
            SolLayerChange("8214")
        End Sub
        <CommandMethod("8215", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8215()
            SolLayerChange("8215")
        End Sub
        <CommandMethod("8216", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8216()
            SolLayerChange("8216")
        End Sub
        <CommandMethod("8217", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8217()
            SolLayerChange("8217")
        End Sub
        <CommandMethod("8218", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8218()
            SolLayerChange("8218")
        End Sub
        <CommandMethod("8219", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8219()
            SolLayerChange("8219")
        End Sub
        ''' <summary>
        ''' No NoBlockEditor or NoPaperSpace flag is given, so AutoCAD does not refuse 8220 in the
        ''' block editor or in paper space. Any such limit is up to SolLayerChange.
        ''' </summary>
        <CommandMethod("8220", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8220()
            ' Command 8220 ends only when this call ends, so a long-running SolLayerChange holds
            ' the command line for its whole duration.
            SolLayerChange("8220")
        End Sub
        <CommandMethod("8221", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8221()
            SolLayerChange("8221")
        End Sub
        <CommandMethod("8222", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8222()
            SolLayerChange("8222")
        End Sub
        <CommandMethod("8223", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8223()
            SolLayerChange("8223")
        End Sub
        <CommandMethod("8224", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8224()
            SolLayerChange("8224")
        End Sub
        <CommandMethod("8225", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8225()
            SolLayerChange("8225")
        End Sub
        <CommandMethod("8226", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8226()
            SolLayerChange("8226")
        End Sub
        <CommandMethod("8227", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8227()
            SolLayerChange("8227")
        End Sub
        <CommandMethod("8228", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8228()
            SolLayerChange("8228")
        End Sub
        <CommandMethod("8229", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8229()
            SolLayerChange("8229")
        End Sub

        ''' <summary>
        ''' Without CommandFlags.Redraw, the pick-first selection is cleared once the command
        ''' retrieves it, so preselected objects do not stay selected after 8230 reads them.
        ''' </summary>
        <CommandMethod("8230", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8230()
            ' 8230 is the 66th command, as 8230 - 8165 + 1 = 66.
            SolLayerChange("8230")
        End Sub

        <CommandMethod("8231", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8231()
            SolLayerChange("8231")
        End Sub

        <CommandMethod("8232", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8232()
            SolLayerChange("8232")
        End Sub

        <CommandMethod("8233", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8233()
            SolLayerChange("8233")
        End Sub

        <CommandMethod("8234", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8234()
            SolLayerChange("8234")
        End Sub

        <CommandMethod("8235", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8235()
            SolLayerChange("8235")
        End Sub

        <CommandMethod("8236", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8236()
            SolLayerChange("8236")
        End Sub

        ''' <summary>
        ''' The name is purely numeric. If another command is waiting for a number when 8237 is
        ''' typed, the text answers that prompt instead of starting this command.
        ''' </summary>
        <CommandMethod("8237", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8237()
            ' 8237 is the 73rd command, as 8237 - 8165 + 1 = 73.
            SolLayerChange("8237")
        End Sub
        <CommandMethod("8238", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8238()
            SolLayerChange("8238")
        End Sub
        <CommandMethod("8239", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8239()
            SolLayerChange("8239")
        End Sub

        <CommandMethod("8240", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8240()
            SolLayerChange("8240")
        End Sub

        <CommandMethod("8241", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8241()
            SolLayerChange("8241")
        End Sub
        <CommandMethod("8242", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8242()
            SolLayerChange("8242")
        End Sub

        ''' <summary>
        ''' 8243 is the 79th command, as 8243 - 8165 + 1 = 79.
        ''' </summary>
        <CommandMethod("8243", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8243()
            ' Pressing Enter at an empty command prompt after 8243 repeats the command, which
            ' calls SolLayerChange with "8243" again.
            SolLayerChange("8243")
        End Sub

        <CommandMethod("8244", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8244()
            SolLayerChange("8244")
        End Sub

        <CommandMethod("8245", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8245()
            SolLayerChange("8245")
        End Sub
        <CommandMethod("8246", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8246()
            SolLayerChange("8246")
        End Sub
        <CommandMethod("8247", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8247()
            SolLayerChange("8247")
        End Sub

        <CommandMethod("8248", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8248()
            SolLayerChange("8248")
        End Sub

        <CommandMethod("8249", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8249()
            SolLayerChange("8249")
        End Sub

        ''' <summary>
        ''' Commands registered through CommandMethod in a loaded assembly can be typed in any open
        ''' drawing, so 8250 is not tied to the document that was active at load time.
        ''' </summary>
        <CommandMethod("8250", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8250()
            ' 8250 is the 86th command, as 8250 - 8165 + 1 = 86.
            SolLayerChange("8250")
        End Sub

        <CommandMethod("8251", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8251()
            SolLayerChange("8251")
        End Sub

        <CommandMethod("8252", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8252()
            SolLayerChange("8252")
        End Sub

        <CommandMethod("8253", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8253()
            SolLayerChange("8253")
        End Sub

        <CommandMethod("8254", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8254()
            SolLayerChange("8254")
        End Sub
        <CommandMethod("8255", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8255()
            SolLayerChange("8255")
        End Sub
        <CommandMethod("8256", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8256()
            SolLayerChange("8256")
        End Sub
        <CommandMethod("8257", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8257()
            SolLayerChange("8257")
        End Sub
        <CommandMethod("8258", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8258()
            SolLayerChange("8258")
        End Sub
        <CommandMethod("8259", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8259()
            SolLayerChange("8259")
        End Sub
        <CommandMethod("8260", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8260()
            SolLayerChange("8260")
        End Sub

        <CommandMethod("8261", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8261()
            SolLayerChange("8261")
        End Sub

        ''' <summary>
        ''' 8262 is the 98th command, as 8262 - 8165 + 1 = 98.
        ''' </summary>
        <CommandMethod("8262", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8262()
            ' "8262" is a compile-time constant, so every run of this command passes an equal
            ' value, whatever the drawing or the selection holds.
            SolLayerChange("8262")
        End Sub
        <CommandMethod("8263", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8263()
            SolLayerChange("8263")
        End Sub
        <CommandMethod("8264", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8264()
            SolLayerChange("8264")
        End Sub
        <CommandMethod("8265", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8265()
            SolLayerChange("8265")
        End Sub
        <CommandMethod("8266", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8266()
            SolLayerChange("8266")
        End Sub
        <CommandMethod("8267", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8267()
            SolLayerChange("8267")
        End Sub
        <CommandMethod("8268", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8268()
            SolLayerChange("8268")
        End Sub
        <CommandMethod("8269", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8269()
            SolLayerChange("8269")
        End Sub
        <CommandMethod("8270", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8270()
            SolLayerChange("8270")
        End Sub

        ''' <summary>
        ''' 8271 is the 107th command, as 8271 - 8165 + 1 = 107.
        ''' </summary>
        <CommandMethod("8271", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8271()
            SolLayerChange("8271")
        End Sub

        <CommandMethod("8272", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8272()
            SolLayerChange("8272")
        End Sub

        <CommandMethod("8273", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8273()
            SolLayerChange("8273")
        End Sub

        <CommandMethod("8274", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8274()
            SolLayerChange("8274")
        End Sub

        <CommandMethod("8275", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8275()
            SolLayerChange("8275")
        End Sub

        <CommandMethod("8276", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8276()
            SolLayerChange("8276")
        End Sub

        <CommandMethod("8277", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8277()
            SolLayerChange("8277")
        End Sub

        ''' <summary>
        ''' To drop a number from the range, remove both the attribute and its method. Removing only
        ''' the call would leave a registered command that does nothing.
        ''' </summary>
        <CommandMethod("8278", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8278()
            ' 8278 is the 114th command, as 8278 - 8165 + 1 = 114.
            SolLayerChange("8278")
        End Sub

        <CommandMethod("8279", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8279()
            SolLayerChange("8279")
        End Sub

        <CommandMethod("8280", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8280()
            SolLayerChange("8280")
        End Sub

        <CommandMethod("8281", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8281()
            SolLayerChange("8281")
        End Sub

        <CommandMethod("8282", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8282()
            SolLayerChange("8282")
        End Sub
        <CommandMethod("8283", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8283()
            SolLayerChange("8283")
        End Sub
        <CommandMethod("8284", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8284()
            SolLayerChange("8284")
        End Sub
        <CommandMethod("8285", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8285()
            SolLayerChange("8285")
        End Sub
        <CommandMethod("8286", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8286()
            SolLayerChange("8286")
        End Sub
        ''' <summary>
        ''' 8287 is the 123rd command, as 8287 - 8165 + 1 = 123.
        ''' </summary>
        <CommandMethod("8287", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8287()
            ' SolLayerChange is not told whether objects were preselected; it can learn that only
            ' by querying the implied selection itself.
            SolLayerChange("8287")
        End Sub
        <CommandMethod("8288", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8288()
            SolLayerChange("8288")
        End Sub
        <CommandMethod("8289", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8289()
            SolLayerChange("8289")
        End Sub
        <CommandMethod("8290", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8290()
            SolLayerChange("8290")
        End Sub
        <CommandMethod("8291", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8291()
            SolLayerChange("8291")
        End Sub
        <CommandMethod("8292", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8292()
            SolLayerChange("8292")
        End Sub
        <CommandMethod("8293", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8293()
            SolLayerChange("8293")
        End Sub
        <CommandMethod("8294", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8294()
            SolLayerChange("8294")
        End Sub
        <CommandMethod("8295", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8295()
            SolLayerChange("8295")
        End Sub
        <CommandMethod("8296", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8296()
            SolLayerChange("8296")
        End Sub

        ''' <summary>
        ''' 8297 is the 133rd command, as 8297 - 8165 + 1 = 133.
        ''' </summary>
        <CommandMethod("8297", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8297()
            SolLayerChange("8297")
        End Sub

        <CommandMethod("8298", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8298()
            SolLayerChange("8298")
        End Sub

        <CommandMethod("8299", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8299()
            SolLayerChange("8299")
        End Sub

        ''' <summary>
        ''' 8300 is the 136th command, two below the top of the range.
        ''' </summary>
        <CommandMethod("8300", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8300()
            SolLayerChange("8300")
        End Sub

        <CommandMethod("8301", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8301()
            SolLayerChange("8301")
        End Sub

        ''' <summary>
        ''' 8302 is the top of the range registered here. A number below 8165 or above 8302 has no
        ''' registration in this class, so typing it does not run any of these methods.
        ''' </summary>
        <CommandMethod("8302", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8302()
            ' As the last registration, 8302 behaves exactly like the others. Nothing in this
            ' method marks it as the end of the range or checks any bound on the value.
            SolLayerChange("8302")
        End Sub

    End Class
End Namespace
