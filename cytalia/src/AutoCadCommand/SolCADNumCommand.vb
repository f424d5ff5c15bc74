Option Explicit On

Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Shared helper behind every numbered command. The layer name stays a string all the way
    ''' through, so "0000", "000", "00" and "0" remain four different layer names. Parsed as
    ''' integers, all four would become 0 and land on one layer.
    ''' </summary>
    Public Shared Sub SolLayerChange(ByVal LayerNumberString As String)
        ' Nothing else in the session runs unless CommandMethodInitialize returns True. On False,
        ' the selection is left untouched and CommandMethodTerminated is not called. Any new step
        ' belongs inside this If, between the two calls.
        If (Admin.AutoCad.[Global].CommandMethodInitialize()) Then
            ' The string goes on exactly as the command passed it, with no trimming or padding.
            ' "7" and "07" would name different layers.
            Admin.AutoCad.Layer.ChangeLayerAtSelection(LayerNumberString)
            ' Reached only after Initialize returned True, so every Terminated pairs with one
            ' successful Initialize. Keep it after ChangeLayerAtSelection so the layer change runs
            ' inside the open session.
            Admin.AutoCad.[Global].CommandMethodTerminated()
        End If
    End Sub

    ''' <summary>
    ''' UsePickSet keeps the objects the user picked before typing the command. Without this flag,
    ''' that pickfirst selection would not be there when the command starts, and the move would have
    ''' nothing to work on. Every numbered command needs it.
    ''' </summary>
    <CommandMethod("0000", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand0000()
            ' The argument must match the attribute's command name character for character. For
            ' example, typing 0000 must pass "0000", not "0". A mismatch would silently move the
            ' selection to a different layer than the one typed.
            SolLayerChange("0000")
        End Sub


        ''' <summary>
        ''' "000" is a separate command and a separate layer from "0000" and "0". The zero forms
        ''' differ only by length.
        ''' </summary>
        <CommandMethod("000", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand000()
            ' Like every wrapper in this class, the body is a single call with a string literal
            ' and no prompt. The target layer is fixed when the code is compiled, and the user
            ' never supplies or confirms it.
            SolLayerChange("000")
        End Sub

        ''' <summary>
        ''' Visual Basic identifiers cannot begin with a digit, so the typed name exists only in
        ''' this attribute string. SolNumberCommand00 is the name the compiler uses, and AutoCAD
        ''' matches what the user types against "00", never against the method name.
        ''' </summary>
        <CommandMethod("00", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand00()
            ' Trace for 00: this call hands SolLayerChange the two-character string "00".
            ' CommandMethodInitialize runs first, and only if it returns True does
            ' ChangeLayerAtSelection receive "00", after which CommandMethodTerminated runs.
            SolLayerChange("00")
        End Sub

        ''' <summary>
        ''' Layer "0" is the AutoCAD default layer and always exists in a drawing. The other
        ''' numbered layers carry no such guarantee here.
        ''' </summary>
        <CommandMethod("0", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand0()
            ' SolLayerChange receives "0" by the same path as every other number. Nothing in
            ' SolLayerChange branches on the value, so "0" is not handled differently at this
            ' level.
            SolLayerChange("0")
        End Sub

        ''' <summary>
        ''' From 1 upward, names carry no leading zeros. Typing 01 does not reach this command,
        ''' because only the exact names registered here exist.
        ''' </summary>
        <CommandMethod("1", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand1()
            ' The command Sub is an instance method while SolLayerChange is Shared. The
            ' unqualified call resolves to the Shared helper, so the wrapper uses no instance
            ' state, and the helper can be called from elsewhere without a command object.
            SolLayerChange("1")
        End Sub

        ''' <summary>
        ''' Because this Sub is not Shared, AutoCAD creates an instance of the class for the active
        ''' document before invoking it. None of these wrappers reads an instance member, so the
        ''' outcome is the same whichever document's instance runs the command.
        ''' </summary>
        <CommandMethod("2", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand2()
            ' When CommandMethodInitialize returns False, this command simply returns.
            ' SolLayerChange writes no message and raises no error, so nothing from this class
            ' tells the user that the selection stayed on its old layer.
            SolLayerChange("2")
        End Sub

        ''' <summary>
        ''' UsePickSet is the only flag passed. No Modal, Transparent or other CommandFlags value
        ''' appears on any numbered command, so each one behaves as AutoCAD treats a command without
        ''' those flags.
        ''' </summary>
        <CommandMethod("3", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand3()
            ' An exception thrown by ChangeLayerAtSelection leaves SolLayerChange at once. No Try
            ' or Finally surrounds the pair, so in that case CommandMethodTerminated is not
            ' reached for this call.
            SolLayerChange("3")
        End Sub

        ''' <summary>
        ''' The order of these Subs in the file has no bearing on dispatch. AutoCAD finds each
        ''' command by reading its CommandMethod attribute, so moving this block elsewhere in the
        ''' class changes nothing for the user.
        ''' </summary>
        <CommandMethod("4", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand4()
            ' AutoCAD ends a command name at Space or Enter. Typing 4 and then Enter runs this
            ' command. Typing 4, then 0, then Enter runs command 40 instead, because the whole
            ' string "40" is what gets matched.
            SolLayerChange("4")
        End Sub


        ''' <summary>
        ''' Two parameterless Subs with the same name in one class do not compile, so a pasted block
        ''' that keeps the name SolNumberCommand5 fails at build time. The attribute string and the
        ''' literal get no such check and must be changed by hand.
        ''' </summary>
        <CommandMethod("5", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand5()
            SolLayerChange("5")
        End Sub

        <CommandMethod("6", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand6()
            ' Neither this Sub nor SolLayerChange checks whether layer "6" exists in the drawing
            ' before the call. That case is left entirely to ChangeLayerAtSelection.
            SolLayerChange("6")
        End Sub

        <CommandMethod("7", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7()
            SolLayerChange("7")
        End Sub

        <CommandMethod("8", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8()
            SolLayerChange("8")
        End Sub

        <CommandMethod("9", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand9()
            ' The Sub returns as soon as SolLayerChange returns. No value or status flows back to
            ' AutoCAD from any numbered command, so the command ends normally unless an exception
            ' escapes.
            SolLayerChange("9")
        End Sub

        ''' <summary>
        ''' Command names are matched as whole strings, so 10 and 1 are distinct commands even
        ''' though one is a prefix of the other.
        ''' </summary>
        <CommandMethod("10", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand10()
            SolLayerChange("10")
        End Sub

        <CommandMethod("11", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand11()
            SolLayerChange("11")
        End Sub

        <CommandMethod("12", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand12()
            SolLayerChange("12")
        End Sub

        <CommandMethod("13", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand13()
            SolLayerChange("13")
        End Sub


        <CommandMethod("14", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand14()
            ' Every wrapper goes through SolLayerChange, and only the literal differs from Sub to
            ' Sub. A change to how the move is carried out therefore belongs in SolLayerChange,
            ' where it applies to all numbered commands at once.
            SolLayerChange("14")
        End Sub

        <CommandMethod("15", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand15()
            SolLayerChange("15")
        End Sub

        <CommandMethod("16", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand16()
            SolLayerChange("16")
        End Sub

        <CommandMethod("17", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand17()
            SolLayerChange("17")
        End Sub

        <CommandMethod("18", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand18()
            SolLayerChange("18")
        End Sub

        <CommandMethod("19", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand19()
            SolLayerChange("19")
        End Sub


        <CommandMethod("20", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand20()
            ' Worked case: with objects already picked, typing 20 runs this Sub. UsePickSet keeps
            ' that earlier selection, Initialize is asked first, and on True the string "20"
            ' reaches ChangeLayerAtSelection.
            SolLayerChange("20")
        End Sub

        <CommandMethod("21", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand21()
            SolLayerChange("21")
        End Sub

        <CommandMethod("22", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand22()
            SolLayerChange("22")
        End Sub


        <CommandMethod("23", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand23()
            SolLayerChange("23")
        End Sub

        <CommandMethod("24", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand24()
            SolLayerChange("24")
        End Sub


        <CommandMethod("25", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand25()
            SolLayerChange("25")
        End Sub

        <CommandMethod("26", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand26()
            SolLayerChange("26")
        End Sub

        <CommandMethod("27", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand27()
            SolLayerChange("27")
        End Sub

        <CommandMethod("28", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand28()
            SolLayerChange("28")
        End Sub


        <CommandMethod("29", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand29()
            SolLayerChange("29")
        End Sub

        <CommandMethod("30", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand30()
            SolLayerChange("30")
        End Sub

        ''' <summary>
        ''' These names become commands only once the assembly is loaded into AutoCAD, which is when
        ''' the CommandMethod attributes are read. Editing a string here has no effect on a running
        ''' session until AutoCAD loads the rebuilt assembly.
        ''' </summary>
        <CommandMethod("31", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand31()
            SolLayerChange("31")
        End Sub

        <CommandMethod("32", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand32()
            SolLayerChange("32")
        End Sub

        <CommandMethod("33", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand33()
            SolLayerChange("33")
        End Sub

        <CommandMethod("34", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand34()
            SolLayerChange("34")
        End Sub


        <CommandMethod("35", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand35()
            SolLayerChange("35")
        End Sub

        <CommandMethod("36", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand36()
            SolLayerChange("36")
        End Sub

        <CommandMethod("37", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand37()
            ' While another command is prompting, typing 37 answers that prompt instead of running
            ' this Sub. No Transparent flag is set, so the numbered commands start only from the
            ' command prompt.
            SolLayerChange("37")
        End Sub

        <CommandMethod("38", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand38()
            SolLayerChange("38")
        End Sub

        <CommandMethod("39", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand39()
            SolLayerChange("39")
        End Sub

        <CommandMethod("40", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand40()
            SolLayerChange("40")
        End Sub


        <CommandMethod("41", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand41()
            SolLayerChange("41")
        End Sub

        <CommandMethod("42", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand42()
            SolLayerChange("42")
        End Sub

        <CommandMethod("43", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand43()
            SolLayerChange("43")
        End Sub

        <CommandMethod("44", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand44()
            SolLayerChange("44")
        End Sub


        <CommandMethod("45", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand45()
            SolLayerChange("45")
        End Sub

        <CommandMethod("46", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand46()
            SolLayerChange("46")
        End Sub

        <CommandMethod("47", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand47()
            ' There is no table or range that maps numbers to layers. The mapping is exactly the
            ' set of attribute and literal pairs written out one by one in this class, so a number
            ' with no Sub has no command.
            SolLayerChange("47")
        End Sub

        <CommandMethod("48", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand48()
            SolLayerChange("48")
        End Sub

        <CommandMethod("49", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand49()
            SolLayerChange("49")
        End Sub

        <CommandMethod("50", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand50()
            SolLayerChange("50")
        End Sub


        <CommandMethod("51", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand51()
            SolLayerChange("51")
        End Sub

        <CommandMethod("52", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand52()
            ' The string is passed ByVal, and Visual Basic strings are immutable. Nothing
            ' SolLayerChange or ChangeLayerAtSelection does can alter the literal "52" that later
            ' runs of this command pass.
            SolLayerChange("52")
        End Sub

        <CommandMethod("53", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand53()
            SolLayerChange("53")
        End Sub


        <CommandMethod("54", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand54()
            SolLayerChange("54")
        End Sub

        <CommandMethod("55", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand55()
            SolLayerChange("55")
        End Sub

        <CommandMethod("56", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand56()
            SolLayerChange("56")
        End Sub

        <CommandMethod("57", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand57()
            SolLayerChange("57")
        End Sub

        <CommandMethod("58", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand58()
            SolLayerChange("58")
        End Sub

        <CommandMethod("59", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand59()
            SolLayerChange("59")
        End Sub


        <CommandMethod("60", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand60()
            SolLayerChange("60")
        End Sub

        <CommandMethod("61", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand61()
            SolLayerChange("61")
        End Sub

        <CommandMethod("62", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand62()
            SolLayerChange("62")
        End Sub


        <CommandMethod("63", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand63()
            SolLayerChange("63")
        End Sub

        <CommandMethod("64", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand64()
            SolLayerChange("64")
        End Sub


        <CommandMethod("65", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand65()
            SolLayerChange("65")
        End Sub

        <CommandMethod("66", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand66()
            SolLayerChange("66")
        End Sub

        <CommandMethod("67", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand67()
            SolLayerChange("67")
        End Sub

        <CommandMethod("68", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand68()
            SolLayerChange("68")
        End Sub


        <CommandMethod("69", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand69()
            SolLayerChange("69")
        End Sub

        <CommandMethod("70", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand70()
            SolLayerChange("70")
        End Sub


        <CommandMethod("71", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand71()
            SolLayerChange("71")
        End Sub

        <CommandMethod("72", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand72()
            SolLayerChange("72")
        End Sub

        <CommandMethod("73", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand73()
            SolLayerChange("73")
        End Sub

        <CommandMethod("74", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand74()
            SolLayerChange("74")
        End Sub

        <CommandMethod("75", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand75()
            SolLayerChange("75")
        End Sub

        <CommandMethod("76", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand76()
            SolLayerChange("76")
        End Sub


        <CommandMethod("77", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand77()
            SolLayerChange("77")
        End Sub

        <CommandMethod("78", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand78()
            SolLayerChange("78")
        End Sub

        <CommandMethod("79", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand79()
            SolLayerChange("79")
        End Sub


        <CommandMethod("80", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand80()
            SolLayerChange("80")
        End Sub


        <CommandMethod("81", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand81()
            SolLayerChange("81")
        End Sub

        <CommandMethod("82", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand82()
            SolLayerChange("82")
        End Sub

        <CommandMethod("83", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand83()
            SolLayerChange("83")
        End Sub


        <CommandMethod("84", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand84()
            SolLayerChange("84")
        End Sub

        <CommandMethod("85", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand85()
            SolLayerChange("85")
        End Sub

        <CommandMethod("86", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand86()
            SolLayerChange("86")
        End Sub

        <CommandMethod("87", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand87()
            SolLayerChange("87")
        End Sub

        <CommandMethod("88", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand88()
            SolLayerChange("88")
        End Sub

        <CommandMethod("89", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand89()
            SolLayerChange("89")
        End Sub


        <CommandMethod("90", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand90()
            SolLayerChange("90")
        End Sub

        <CommandMethod("91", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand91()
            SolLayerChange("91")
        End Sub

        <CommandMethod("92", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand92()
            SolLayerChange("92")
        End Sub

        <CommandMethod("93", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand93()
            SolLayerChange("93")
        End Sub

        <CommandMethod("94", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand94()
            SolLayerChange("94")
        End Sub

        <CommandMethod("95", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand95()
            SolLayerChange("95")
        End Sub


        <CommandMethod("96", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand96()
            SolLayerChange("96")
        End Sub

        <CommandMethod("97", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand97()
            SolLayerChange("97")
        End Sub


        <CommandMethod("98", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand98()
            SolLayerChange("98")
        End Sub

        <CommandMethod("99", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand99()
            SolLayerChange("99")
        End Sub


        ''' <summary>
        ''' Two-character names stop at 99, and three-character names start here. The pattern stays
        ''' the same: the Sub name suffix, the attribute string and the literal all read 100.
        ''' </summary>
        <CommandMethod("100", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand100()
            ' Keeping the Sub suffix equal to the command name means that a text search for one
            ' number finds its attribute, its method and its layer literal together. This is the
            ' quickest way to check that the three still agree after an edit.
            SolLayerChange("100")
        End Sub

        <CommandMethod("101", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand101()
            SolLayerChange("101")
        End Sub

        <CommandMethod("102", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand102()
            SolLayerChange("102")
        End Sub


        <CommandMethod("103", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand103()
            SolLayerChange("103")
        End Sub


        <CommandMethod("104", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand104()
            SolLayerChange("104")
        End Sub


        <CommandMethod("105", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand105()
            SolLayerChange("105")
        End Sub

        <CommandMethod("106", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand106()
            SolLayerChange("106")
        End Sub

        <CommandMethod("107", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand107()
            SolLayerChange("107")
        End Sub


        <CommandMethod("108", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand108()
            SolLayerChange("108")
        End Sub

        <CommandMethod("109", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand109()
            SolLayerChange("109")
        End Sub


        <CommandMethod("110", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand110()
            ' The literal "110" reaches SolLayerChange unchanged, so this command and commands 11
            ' and 1 all lead to separate layers. Each one passes its own text, and no step in
            ' SolLayerChange converts the text to a number.
            SolLayerChange("110")
        End Sub


        <CommandMethod("111", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand111()
            SolLayerChange("111")
        End Sub


        <CommandMethod("112", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand112()
            SolLayerChange("112")
        End Sub

        <CommandMethod("113", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand113()
            SolLayerChange("113")
        End Sub

        <CommandMethod("114", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand114()
            SolLayerChange("114")
        End Sub

        <CommandMethod("115", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand115()
            SolLayerChange("115")
        End Sub

        <CommandMethod("116", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand116()
            SolLayerChange("116")
        End Sub

        <CommandMethod("117", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand117()
            SolLayerChange("117")
        End Sub

        <CommandMethod("118", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand118()
            SolLayerChange("118")
        End Sub

        <CommandMethod("119", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand119()
            SolLayerChange("119")
        End Sub


        <CommandMethod("120", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand120()
            SolLayerChange("120")
        End Sub


        <CommandMethod("121", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand121()
            SolLayerChange("121")
        End Sub


        <CommandMethod("122", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand122()
            SolLayerChange("122")
        End Sub

        <CommandMethod("123", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand123()
            SolLayerChange("123")
        End Sub

        <CommandMethod("124", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand124()
            SolLayerChange("124")
        End Sub

        <CommandMethod("125", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand125()
            SolLayerChange("125")
        End Sub

        <CommandMethod("126", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand126()
            SolLayerChange("126")
        End Sub

        <CommandMethod("127", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand127()
            ' As with every wrapper here, a failed CommandMethodInitialize leaves the selection
            ' alone, and an exception in ChangeLayerAtSelection skips CommandMethodTerminated.
            ' Neither path is special to "127".
            SolLayerChange("127")
        End Sub

        <CommandMethod("128", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand128()
            SolLayerChange("128")
        End Sub


        <CommandMethod("129", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand129()
            SolLayerChange("129")
        End Sub

        <CommandMethod("130", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand130()
            SolLayerChange("130")
        End Sub

        <CommandMethod("131", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand131()
            SolLayerChange("131")
        End Sub

        <CommandMethod("132", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand132()
            SolLayerChange("132")
        End Sub

        <CommandMethod("133", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand133()
            SolLayerChange("133")
        End Sub

        <CommandMethod("134", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand134()
            SolLayerChange("134")
        End Sub


        <CommandMethod("135", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand135()
            SolLayerChange("135")
        End Sub

        ''' <summary>
        ''' 136 is the highest number registered. A new number needs its own attribute, its own
        ''' method name, and the same string passed to SolLayerChange.
        ''' </summary>
        <CommandMethod("136", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand136()
            ' Adding numbers above 136 does not touch this method. Each new command is a separate
            ' Sub, and SolLayerChange needs no change because it accepts any layer name string and
            ' passes it on as given.
            SolLayerChange("136")
        End Sub


    End Class
End Namespace
