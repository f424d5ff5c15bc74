Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        ''' <summary>
        ''' AutoCAD finds CommandMethod attributes by reflection when the assembly loads. For that
        ''' reason these methods must stay Public, and each global name such as "8579" must appear
        ''' only once among the registered commands.
        ''' </summary>
        <CommandMethod("8579", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8579()
            ' The string literal is the only input the command passes on. Its value equals the
            ' global command name, so typing 8579 passes "8579".
            SolLayerChange("8579")
        End Sub
        ''' <summary>
        ''' The numbers run without gaps, one method per value. Method names only differ by that
        ''' suffix, so a skipped or repeated number shows up as a missing or duplicate member name
        ''' in this class.
        ''' </summary>
        <CommandMethod("8580", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8580()
            ' Only this string reaches SolLayerChange. The selection, the document and the editor
            ' are not passed, so anything else it needs it must look up itself when it runs.
            SolLayerChange("8580")
        End Sub
        ''' <summary>
        ''' CommandFlags.UsePickSet lets the command see objects the user selected before typing its
        ''' name. Without this flag, AutoCAD clears that pre-selection when the command starts, and
        ''' SolLayerChange would find nothing preselected.
        ''' </summary>
        <CommandMethod("8581", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8581()
            ' The position of any number n in this range is n − 8578. So 8581 is the third
            ' command: 8581 − 8579 + 1 = 3.
            SolLayerChange("8581")
        End Sub
        <CommandMethod("8582", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8582()
            ' AutoCAD calls command methods with no arguments. The number therefore cannot arrive
            ' as a parameter, so each body has to carry it as its own literal, here "8582".
            SolLayerChange("8582")
        End Sub
        <CommandMethod("8583", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8583()
            SolLayerChange("8583")
        End Sub
        ''' <summary>
        ''' The attribute gives only a global name and flags, with no group name. The text typed at
        ''' the command line is exactly the four digits, 8584.
        ''' </summary>
        <CommandMethod("8584", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8584()
            SolLayerChange("8584")
        End Sub
        <CommandMethod("8585", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8585()
            ' These are instance Subs, not Shared ones. AutoCAD creates an object of this class
            ' for each document in which one of these commands first runs, so any instance state
            ' that SolLayerChange uses is kept per document.
            SolLayerChange("8585")
        End Sub
        <CommandMethod("8586", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8586()
            SolLayerChange("8586")
        End Sub
        ''' <summary>
        ''' Only one flag is given, so the flag set here is exactly UsePickSet. CommandFlags.Modal
        ''' has the value 0, so the command is still modal: it cannot start while another command is
        ''' in progress.
        ''' </summary>
        <CommandMethod("8587", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8587()
            SolLayerChange("8587")
        End Sub
        <CommandMethod("8588", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8588()
            SolLayerChange("8588")
        End Sub
        <CommandMethod("8589", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8589()
            ' 8589 is the eleventh command in the range (8589 − 8578 = 11). The literal passed is
            ' that same number as text.
            SolLayerChange("8589")
        End Sub
        <CommandMethod("8590", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8590()
            SolLayerChange("8590")
        End Sub
        ''' <summary>
        ''' The name contains only digits, so the case-insensitive matching of command names changes
        ''' nothing here. The command can be typed only one way, as 8591.
        ''' </summary>
        <CommandMethod("8591", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8591()
            SolLayerChange("8591")
        End Sub
        <CommandMethod("8592", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8592()
            SolLayerChange("8592")
        End Sub
        <CommandMethod("8593", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8593()
            SolLayerChange("8593")
        End Sub
        ''' <summary>
        ''' A repeated method suffix is a compile error, because two parameterless Subs cannot share
        ''' a name in one class. A repeated attribute name on methods with different suffixes still
        ''' compiles, and the clash only appears when AutoCAD registers the commands.
        ''' </summary>
        <CommandMethod("8594", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8594()
            SolLayerChange("8594")
        End Sub
        <CommandMethod("8595", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8595()
            SolLayerChange("8595")
        End Sub
        <CommandMethod("8596", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8596()
            SolLayerChange("8596")
        End Sub
        <CommandMethod("8597", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8597()
            ' No Try block wraps the call. An exception thrown by SolLayerChange is not caught at
            ' this level and leaves the command method.
            SolLayerChange("8597")
        End Sub
        <CommandMethod("8598", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8598()
            SolLayerChange("8598")
        End Sub
        <CommandMethod("8599", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8599()
            ' 8599 closes the 85xx block, which runs from 8579 to 8599 and holds 8599 − 8579 + 1 =
            ' 21 commands.
            SolLayerChange("8599")
        End Sub
        ''' <summary>
        ''' Crossing from 8599 to 8600 changes nothing in the pattern. The value is passed as the
        ''' exact four characters typed, not as a number, so no padding or conversion happens here.
        ''' </summary>
        <CommandMethod("8600", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8600()
            SolLayerChange("8600")
        End Sub
        <CommandMethod("8601", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8601()
            SolLayerChange("8601")
        End Sub
        <CommandMethod("8602", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8602()
            SolLayerChange("8602")
        End Sub
        ''' <summary>
        ''' 8603 is at position 8603 − 8578 = 25. Every wrapper has the same shape, so only the
        ''' number tells one from another.
        ''' </summary>
        <CommandMethod("8603", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8603()
            SolLayerChange("8603")
        End Sub
        <CommandMethod("8604", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8604()
            SolLayerChange("8604")
        End Sub
        <CommandMethod("8605", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8605()
            ' The wrapper keeps no state and returns nothing. Running 8605 twice calls
            ' SolLayerChange twice with the same text, so any difference between the runs comes
            ' from the drawing or the selection, not from here.
            SolLayerChange("8605")
        End Sub
        <CommandMethod("8606", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8606()
            SolLayerChange("8606")
        End Sub
        <CommandMethod("8607", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8607()
            SolLayerChange("8607")
        End Sub
        ''' <summary>
        ''' The registered range of this file runs from 8579 to 8932 inclusive, which is
        ''' 8932 − 8579 + 1 = 354 commands, matching the count of attributed methods.
        ''' </summary>
        <CommandMethod("8608", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8608()
            ' SolLayerChange receives the same literal "8608" that the command name uses. Keep
            ' them equal if the command name is ever changed.
            SolLayerChange("8608")
        End Sub
        <CommandMethod("8609", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8609()
            ' Like the methods above, this passes its own number as text. The method suffix, the
            ' command name and the literal must stay equal, so typing 8609 passes "8609".
            SolLayerChange("8609")
        End Sub
        ''' <summary>
        ''' From 8579 up to this one, 8610 − 8579 + 1 = 32 commands are registered.
        ''' </summary>
        <CommandMethod("8610", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8610()
            SolLayerChange("8610")
        End Sub
        <CommandMethod("8611", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8611()
            SolLayerChange("8611")
        End Sub
        <CommandMethod("8612", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8612()
            SolLayerChange("8612")
        End Sub
        <CommandMethod("8613", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8613()
            ' Each command registers on its own. Deleting one method, such as this one for 8613,
            ' stops only that number from being a command and leaves all the others working.
            SolLayerChange("8613")
        End Sub
        <CommandMethod("8614", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8614()
            SolLayerChange("8614")
        End Sub
        <CommandMethod("8615", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8615()
            SolLayerChange("8615")
        End Sub
        <CommandMethod("8616", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8616()
            SolLayerChange("8616")
        End Sub
        <CommandMethod("8617", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8617()
            SolLayerChange("8617")
        End Sub
        <CommandMethod("8618", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8618()
            SolLayerChange("8618")
        End Sub
        ''' <summary>
        ''' Attribute arguments must be compile-time constants, so command names cannot be built in
        ''' a loop at run time. Each number therefore needs its own declared method and its own
        ''' literal, as 8619 has here.
        ''' </summary>
        <CommandMethod("8619", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8619()
            SolLayerChange("8619")
        End Sub
        <CommandMethod("8620", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8620()
            SolLayerChange("8620")
        End Sub
        <CommandMethod("8621", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8621()
            SolLayerChange("8621")
        End Sub
        <CommandMethod("8622", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8622()
            SolLayerChange("8622")
        End Sub
        <CommandMethod("8623", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8623()
            SolLayerChange("8623")
        End Sub
        <CommandMethod("8624", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8624()
            SolLayerChange("8624")
        End Sub
        <CommandMethod("8625", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8625()
            ' A String is immutable, so SolLayerChange cannot change the text "8625" that later
            ' runs of this command will pass.
            SolLayerChange("8625")
        End Sub
        <CommandMethod("8626", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8626()
            SolLayerChange("8626")
        End Sub
        <CommandMethod("8627", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8627()
            SolLayerChange("8627")
        End Sub
        <CommandMethod("8628", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8628()
            SolLayerChange("8628")
        End Sub
        <CommandMethod("8629", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8629()
            SolLayerChange("8629")
        End Sub
        ''' <summary>
        ''' The range splits into 21 commands in 85xx, 100 each in 86xx, 87xx and 88xx, and 33 in
        ''' 89xx. That gives 21 + 300 + 33 = 354.
        ''' </summary>
        <CommandMethod("8630", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8630()
            SolLayerChange("8630")
        End Sub
        <CommandMethod("8631", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8631()
            SolLayerChange("8631")
        End Sub
        <CommandMethod("8632", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8632()
            SolLayerChange("8632")
        End Sub
        <CommandMethod("8633", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8633()
            SolLayerChange("8633")
        End Sub
        <CommandMethod("8634", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8634()
            SolLayerChange("8634")
        End Sub
        <CommandMethod("8635", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8635()
            SolLayerChange("8635")
        End Sub
        <CommandMethod("8636", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8636()
            SolLayerChange("8636")
        End Sub
        <CommandMethod("8637", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8637()
            SolLayerChange("8637")
        End Sub
        <CommandMethod("8638", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8638()
            SolLayerChange("8638")
        End Sub
        <CommandMethod("8639", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8639()
            SolLayerChange("8639")
        End Sub
        <CommandMethod("8640", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8640()
            ' 8640 is at position 8640 − 8578 = 62, with 8932 − 8640 = 292 commands after it.
            SolLayerChange("8640")
        End Sub
        <CommandMethod("8641", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8641()
            SolLayerChange("8641")
        End Sub
        <CommandMethod("8642", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8642()
            SolLayerChange("8642")
        End Sub
        <CommandMethod("8643", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8643()
            SolLayerChange("8643")
        End Sub
        <CommandMethod("8644", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8644()
            SolLayerChange("8644")
        End Sub
        <CommandMethod("8645", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8645()
            SolLayerChange("8645")
        End Sub
        <CommandMethod("8646", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8646()
            SolLayerChange("8646")
        End Sub
        <CommandMethod("8647", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8647()
            SolLayerChange("8647")
        End Sub
        <CommandMethod("8648", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8648()
            SolLayerChange("8648")
        End Sub
        <CommandMethod("8649", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8649()
            SolLayerChange("8649")
        End Sub
        ''' <summary>
        ''' 8650 is the 72nd command. It sits halfway through the 86xx block, which holds 8600 to
        ''' 8699.
        ''' </summary>
        <CommandMethod("8650", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8650()
            SolLayerChange("8650")
        End Sub
        <CommandMethod("8651", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8651()
            SolLayerChange("8651")
        End Sub
        <CommandMethod("8652", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8652()
            SolLayerChange("8652")
        End Sub
        <CommandMethod("8653", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8653()
            SolLayerChange("8653")
        End Sub
        <CommandMethod("8654", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8654()
            SolLayerChange("8654")
        End Sub
        <CommandMethod("8655", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8655()
            SolLayerChange("8655")
        End Sub
        <CommandMethod("8656", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8656()
            SolLayerChange("8656")
        End Sub
        <CommandMethod("8657", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8657()
            SolLayerChange("8657")
        End Sub
        <CommandMethod("8658", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8658()
            SolLayerChange("8658")
        End Sub
        <CommandMethod("8659", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8659()
            SolLayerChange("8659")
        End Sub
        <CommandMethod("8660", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8660()
            ' A command started from a menu, a toolbar or a script uses the same registered name,
            ' so it reaches this method and passes "8660" just as typing the number does.
            SolLayerChange("8660")
        End Sub
        <CommandMethod("8661", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8661()
            SolLayerChange("8661")
        End Sub
        <CommandMethod("8662", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8662()
            SolLayerChange("8662")
        End Sub
        <CommandMethod("8663", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8663()
            SolLayerChange("8663")
        End Sub
        <CommandMethod("8664", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8664()
            SolLayerChange("8664")
        End Sub
        <CommandMethod("8665", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8665()
            SolLayerChange("8665")
        End Sub
        <CommandMethod("8666", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8666()
            SolLayerChange("8666")
        End Sub
        <CommandMethod("8667", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8667()
            SolLayerChange("8667")
        End Sub
        <CommandMethod("8668", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8668()
            SolLayerChange("8668")
        End Sub
        <CommandMethod("8669", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8669()
            SolLayerChange("8669")
        End Sub
        ''' <summary>
        ''' CommandMethod attributes are read when the assembly loads, and AutoCAD does not unload a
        ''' loaded .NET assembly. A new or renamed command here takes effect only in a session that
        ''' loads the rebuilt assembly.
        ''' </summary>
        <CommandMethod("8670", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8670()
            SolLayerChange("8670")
        End Sub
        <CommandMethod("8671", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8671()
            SolLayerChange("8671")
        End Sub
        <CommandMethod("8672", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8672()
            SolLayerChange("8672")
        End Sub
        <CommandMethod("8673", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8673()
            SolLayerChange("8673")
        End Sub
        <CommandMethod("8674", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8674()
            SolLayerChange("8674")
        End Sub
        <CommandMethod("8675", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8675()
            SolLayerChange("8675")
        End Sub
        <CommandMethod("8676", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8676()
            SolLayerChange("8676")
        End Sub
        <CommandMethod("8677", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8677()
            SolLayerChange("8677")
        End Sub
        <CommandMethod("8678", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8678()
            SolLayerChange("8678")
        End Sub
        <CommandMethod("8679", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8679()
            SolLayerChange("8679")
        End Sub
        <CommandMethod("8680", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8680()
            ' SolLayerChange is called synchronously, so the command ends when that call returns.
            ' Prompts or edits it makes all happen inside the command 8680.
            SolLayerChange("8680")
        End Sub
        <CommandMethod("8681", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8681()
            SolLayerChange("8681")
        End Sub
        <CommandMethod("8682", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8682()
            SolLayerChange("8682")
        End Sub
        <CommandMethod("8683", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8683()
            SolLayerChange("8683")
        End Sub
        <CommandMethod("8684", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8684()
            SolLayerChange("8684")
        End Sub
        <CommandMethod("8685", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8685()
            SolLayerChange("8685")
        End Sub
        <CommandMethod("8686", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8686()
            SolLayerChange("8686")
        End Sub
        <CommandMethod("8687", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8687()
            SolLayerChange("8687")
        End Sub
        <CommandMethod("8688", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8688()
            SolLayerChange("8688")
        End Sub
        <CommandMethod("8689", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8689()
            SolLayerChange("8689")
        End Sub
        ''' <summary>
        ''' Every name in the range has four digits, so text order and numeric order agree. Sorting
        ''' the strings "8690" and "8700" gives the same order as sorting the numbers 8690 and 8700.
        ''' </summary>
        <CommandMethod("8690", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8690()
            SolLayerChange("8690")
        End Sub
        <CommandMethod("8691", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8691()
            SolLayerChange("8691")
        End Sub
        <CommandMethod("8692", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8692()
            SolLayerChange("8692")
        End Sub
        <CommandMethod("8693", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8693()
            SolLayerChange("8693")
        End Sub
        <CommandMethod("8694", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8694()
            SolLayerChange("8694")
        End Sub
        <CommandMethod("8695", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8695()
            SolLayerChange("8695")
        End Sub
        <CommandMethod("8696", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8696()
            SolLayerChange("8696")
        End Sub
        <CommandMethod("8697", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8697()
            SolLayerChange("8697")
        End Sub
        <CommandMethod("8698", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8698()
            SolLayerChange("8698")
        End Sub
        <CommandMethod("8699", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8699()
            ' 8699 closes the 86xx block, which holds 8699 − 8600 + 1 = 100 commands. Counting
            ' from the start of the range, 121 commands end here.
            SolLayerChange("8699")
        End Sub
        ''' <summary>
        ''' 8700 opens the 87xx block at position 8700 − 8578 = 122.
        ''' </summary>
        <CommandMethod("8700", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8700()
            SolLayerChange("8700")
        End Sub
        <CommandMethod("8701", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8701()
            SolLayerChange("8701")
        End Sub
        <CommandMethod("8702", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8702()
            SolLayerChange("8702")
        End Sub
        <CommandMethod("8703", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8703()
            SolLayerChange("8703")
        End Sub
        <CommandMethod("8704", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8704()
            SolLayerChange("8704")
        End Sub
        <CommandMethod("8705", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8705()
            SolLayerChange("8705")
        End Sub
        <CommandMethod("8706", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8706()
            SolLayerChange("8706")
        End Sub
        <CommandMethod("8707", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8707()
            SolLayerChange("8707")
        End Sub
        <CommandMethod("8708", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8708()
            SolLayerChange("8708")
        End Sub
        <CommandMethod("8709", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8709()
            SolLayerChange("8709")
        End Sub
        <CommandMethod("8710", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8710()
            ' UsePickSet is set on each command separately. If it were dropped from one attribute,
            ' that single number would lose access to the pre-selection while all the others kept
            ' it.
            SolLayerChange("8710")
        End Sub
        <CommandMethod("8711", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8711()
            SolLayerChange("8711")
        End Sub
        <CommandMethod("8712", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8712()
            SolLayerChange("8712")
        End Sub
        <CommandMethod("8713", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8713()
            SolLayerChange("8713")
        End Sub
        <CommandMethod("8714", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8714()
            SolLayerChange("8714")
        End Sub
        <CommandMethod("8715", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8715()
            SolLayerChange("8715")
        End Sub
        <CommandMethod("8716", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8716()
            SolLayerChange("8716")
        End Sub
        <CommandMethod("8717", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8717()
            SolLayerChange("8717")
        End Sub
        <CommandMethod("8718", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8718()
            SolLayerChange("8718")
        End Sub
        <CommandMethod("8719", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8719()
            SolLayerChange("8719")
        End Sub
        ''' <summary>
        ''' Reflection reads the attribute's GlobalName, which here is "8720", to register the
        ''' command. The literal passed below is a separate constant that the compiler does not
        ''' relate to that name.
        ''' </summary>
        <CommandMethod("8720", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8720()
            SolLayerChange("8720")
        End Sub
        <CommandMethod("8721", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8721()
            SolLayerChange("8721")
        End Sub
        <CommandMethod("8722", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8722()
            SolLayerChange("8722")
        End Sub
        <CommandMethod("8723", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8723()
            SolLayerChange("8723")
        End Sub
        <CommandMethod("8724", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8724()
            SolLayerChange("8724")
        End Sub
        <CommandMethod("8725", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8725()
            SolLayerChange("8725")
        End Sub
        <CommandMethod("8726", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8726()
            SolLayerChange("8726")
        End Sub
        <CommandMethod("8727", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8727()
            SolLayerChange("8727")
        End Sub
        <CommandMethod("8728", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8728()
            SolLayerChange("8728")
        End Sub
        <CommandMethod("8729", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8729()
            SolLayerChange("8729")
        End Sub
        <CommandMethod("8730", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8730()
            ' 8730 is at position 152, with 8932 − 8730 = 202 commands still to follow.
            SolLayerChange("8730")
        End Sub
        <CommandMethod("8731", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8731()
            SolLayerChange("8731")
        End Sub
        <CommandMethod("8732", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8732()
            SolLayerChange("8732")
        End Sub
        <CommandMethod("8733", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8733()
            SolLayerChange("8733")
        End Sub
        <CommandMethod("8734", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8734()
            SolLayerChange("8734")
        End Sub
        <CommandMethod("8735", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8735()
            SolLayerChange("8735")
        End Sub
        <CommandMethod("8736", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8736()
            SolLayerChange("8736")
        End Sub
        <CommandMethod("8737", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8737()
            SolLayerChange("8737")
        End Sub
        <CommandMethod("8738", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8738()
            SolLayerChange("8738")
        End Sub
        <CommandMethod("8739", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8739()
            SolLayerChange("8739")
        End Sub
        ''' <summary>
        ''' CommandFlags values are bit flags that can be combined with Or. Every command in this
        ''' range passes the single value UsePickSet.
        ''' </summary>
        <CommandMethod("8740", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8740()
            SolLayerChange("8740")
        End Sub
        <CommandMethod("8741", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8741()
            SolLayerChange("8741")
        End Sub
        <CommandMethod("8742", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8742()
            SolLayerChange("8742")
        End Sub
        <CommandMethod("8743", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8743()
            SolLayerChange("8743")
        End Sub
        <CommandMethod("8744", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8744()
            SolLayerChange("8744")
        End Sub
        <CommandMethod("8745", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8745()
            SolLayerChange("8745")
        End Sub
        <CommandMethod("8746", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8746()
            SolLayerChange("8746")
        End Sub
        <CommandMethod("8747", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8747()
            SolLayerChange("8747")
        End Sub
        <CommandMethod("8748", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8748()
            SolLayerChange("8748")
        End Sub
        <CommandMethod("8749", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8749()
            SolLayerChange("8749")
        End Sub
        ''' <summary>
        ''' 8750 is the 172nd command, and 8932 − 8750 = 182 come after it.
        ''' </summary>
        <CommandMethod("8750", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8750()
            SolLayerChange("8750")
        End Sub
        <CommandMethod("8751", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8751()
            SolLayerChange("8751")
        End Sub
        <CommandMethod("8752", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8752()
            SolLayerChange("8752")
        End Sub
        <CommandMethod("8753", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8753()
            SolLayerChange("8753")
        End Sub
        <CommandMethod("8754", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8754()
            SolLayerChange("8754")
        End Sub
        <CommandMethod("8755", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8755()
            ' 8755 is the last command of the lower half: 8579 to 8755 covers 8755 − 8579 + 1 =
            ' 177 commands, half of 354.
            SolLayerChange("8755")
        End Sub
        ''' <summary>
        ''' 8756 starts the upper half, and 8756 to 8932 is again 177 commands.
        ''' </summary>
        <CommandMethod("8756", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8756()
            SolLayerChange("8756")
        End Sub
        <CommandMethod("8757", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8757()
            SolLayerChange("8757")
        End Sub
        <CommandMethod("8758", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8758()
            SolLayerChange("8758")
        End Sub
        <CommandMethod("8759", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8759()
            SolLayerChange("8759")
        End Sub
        <CommandMethod("8760", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8760()
            SolLayerChange("8760")
        End Sub
        <CommandMethod("8761", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8761()
            SolLayerChange("8761")
        End Sub
        <CommandMethod("8762", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8762()
            SolLayerChange("8762")
        End Sub
        <CommandMethod("8763", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8763()
            SolLayerChange("8763")
        End Sub
        <CommandMethod("8764", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8764()
            SolLayerChange("8764")
        End Sub
        <CommandMethod("8765", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8765()
            SolLayerChange("8765")
        End Sub
        <CommandMethod("8766", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8766()
            SolLayerChange("8766")
        End Sub
        <CommandMethod("8767", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8767()
            SolLayerChange("8767")
        End Sub
        <CommandMethod("8768", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8768()
            SolLayerChange("8768")
        End Sub
        <CommandMethod("8769", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8769()
            SolLayerChange("8769")
        End Sub
        <CommandMethod("8770", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8770()
            ' 8770 is at position 192. Counting is the only thing that tells these wrappers apart,
            ' since the bodies are otherwise identical.
            SolLayerChange("8770")
        End Sub
        <CommandMethod("8771", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8771()
            SolLayerChange("8771")
        End Sub
        <CommandMethod("8772", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8772()
            SolLayerChange("8772")
        End Sub
        <CommandMethod("8773", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8773()
            SolLayerChange("8773")
        End Sub
        <CommandMethod("8774", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8774()
            SolLayerChange("8774")
        End Sub
        <CommandMethod("8775", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8775()
            SolLayerChange("8775")
        End Sub
        <CommandMethod("8776", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8776()
            SolLayerChange("8776")
        End Sub
        <CommandMethod("8777", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8777()
            SolLayerChange("8777")
        End Sub
        <CommandMethod("8778", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8778()
            SolLayerChange("8778")
        End Sub
        <CommandMethod("8779", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8779()
            SolLayerChange("8779")
        End Sub
        ''' <summary>
        ''' With only a global name given, the local name is the same text. Typing 8780 or _8780
        ''' reaches this method either way.
        ''' </summary>
        <CommandMethod("8780", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8780()
            SolLayerChange("8780")
        End Sub
        <CommandMethod("8781", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8781()
            SolLayerChange("8781")
        End Sub
        <CommandMethod("8782", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8782()
            SolLayerChange("8782")
        End Sub
        <CommandMethod("8783", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8783()
            SolLayerChange("8783")
        End Sub
        <CommandMethod("8784", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8784()
            SolLayerChange("8784")
        End Sub
        <CommandMethod("8785", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8785()
            SolLayerChange("8785")
        End Sub
        <CommandMethod("8786", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8786()
            SolLayerChange("8786")
        End Sub
        <CommandMethod("8787", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8787()
            SolLayerChange("8787")
        End Sub
        <CommandMethod("8788", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8788()
            SolLayerChange("8788")
        End Sub
        <CommandMethod("8789", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8789()
            SolLayerChange("8789")
        End Sub
        <CommandMethod("8790", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8790()
            ' 8790 is at position 8790 − 8578 = 212.
            SolLayerChange("8790")
        End Sub
        <CommandMethod("8791", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8791()
            SolLayerChange("8791")
        End Sub
        <CommandMethod("8792", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8792()
            SolLayerChange("8792")
        End Sub
        <CommandMethod("8793", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8793()
            SolLayerChange("8793")
        End Sub
        <CommandMethod("8794", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8794()
            SolLayerChange("8794")
        End Sub
        <CommandMethod("8795", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8795()
            SolLayerChange("8795")
        End Sub
        <CommandMethod("8796", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8796()
            SolLayerChange("8796")
        End Sub
        <CommandMethod("8797", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8797()
            SolLayerChange("8797")
        End Sub
        <CommandMethod("8798", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8798()
            SolLayerChange("8798")
        End Sub
        <CommandMethod("8799", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8799()
            ' Pressing Enter at an empty prompt repeats the last command. After 8799 it runs this
            ' method again and passes "8799" again. The 87xx block ends here, at a running total
            ' of 21 + 100 + 100 = 221 commands.
            SolLayerChange("8799")
        End Sub
        ''' <summary>
        ''' 8800 opens the 88xx block at position 222.
        ''' </summary>
        <CommandMethod("8800", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8800()
            SolLayerChange("8800")
        End Sub
        <CommandMethod("8801", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8801()
            SolLayerChange("8801")
        End Sub
        <CommandMethod("8802", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8802()
            SolLayerChange("8802")
        End Sub
        <CommandMethod("8803", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8803()
            SolLayerChange("8803")
        End Sub
        <CommandMethod("8804", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8804()
            SolLayerChange("8804")
        End Sub
        <CommandMethod("8805", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8805()
            SolLayerChange("8805")
        End Sub
        <CommandMethod("8806", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8806()
            SolLayerChange("8806")
        End Sub
        <CommandMethod("8807", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8807()
            SolLayerChange("8807")
        End Sub
        <CommandMethod("8808", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8808()
            SolLayerChange("8808")
        End Sub
        <CommandMethod("8809", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8809()
            SolLayerChange("8809")
        End Sub
        <CommandMethod("8810", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8810()
            ' The call passes one positional argument. If SolLayerChange were given an optional
            ' second parameter, all of these calls would still compile and would take its default.
            SolLayerChange("8810")
        End Sub
        <CommandMethod("8811", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8811()
            SolLayerChange("8811")
        End Sub
        <CommandMethod("8812", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8812()
            SolLayerChange("8812")
        End Sub
        <CommandMethod("8813", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8813()
            SolLayerChange("8813")
        End Sub
        <CommandMethod("8814", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8814()
            SolLayerChange("8814")
        End Sub
        <CommandMethod("8815", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8815()
            SolLayerChange("8815")
        End Sub
        <CommandMethod("8816", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8816()
            SolLayerChange("8816")
        End Sub
        <CommandMethod("8817", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8817()
            SolLayerChange("8817")
        End Sub
        <CommandMethod("8818", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8818()
            SolLayerChange("8818")
        End Sub
        <CommandMethod("8819", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8819()
            SolLayerChange("8819")
        End Sub
        ''' <summary>
        ''' 8820 is the 242nd command, with 112 after it.
        ''' </summary>
        <CommandMethod("8820", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8820()
            SolLayerChange("8820")
        End Sub
        <CommandMethod("8821", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8821()
            SolLayerChange("8821")
        End Sub
        <CommandMethod("8822", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8822()
            SolLayerChange("8822")
        End Sub
        <CommandMethod("8823", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8823()
            SolLayerChange("8823")
        End Sub
        <CommandMethod("8824", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8824()
            SolLayerChange("8824")
        End Sub
        <CommandMethod("8825", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8825()
            SolLayerChange("8825")
        End Sub
        <CommandMethod("8826", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8826()
            SolLayerChange("8826")
        End Sub
        <CommandMethod("8827", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8827()
            SolLayerChange("8827")
        End Sub
        <CommandMethod("8828", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8828()
            SolLayerChange("8828")
        End Sub
        <CommandMethod("8829", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8829()
            SolLayerChange("8829")
        End Sub
        <CommandMethod("8830", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8830()
            ' 8830 is at position 252, leaving 8932 − 8830 = 102 commands to the end of the range.
            SolLayerChange("8830")
        End Sub
        <CommandMethod("8831", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8831()
            SolLayerChange("8831")
        End Sub
        <CommandMethod("8832", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8832()
            SolLayerChange("8832")
        End Sub
        <CommandMethod("8833", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8833()
            SolLayerChange("8833")
        End Sub
        <CommandMethod("8834", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8834()
            SolLayerChange("8834")
        End Sub
        <CommandMethod("8835", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8835()
            SolLayerChange("8835")
        End Sub
        <CommandMethod("8836", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8836()
            SolLayerChange("8836")
        End Sub
        <CommandMethod("8837", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8837()
            SolLayerChange("8837")
        End Sub
        <CommandMethod("8838", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8838()
            SolLayerChange("8838")
        End Sub
        <CommandMethod("8839", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8839()
            SolLayerChange("8839")
        End Sub
        ''' <summary>
        ''' The attribute, not the method name, decides which command runs this code. Moving this
        ''' attribute onto another Sub would make typing 8840 run that Sub instead.
        ''' </summary>
        <CommandMethod("8840", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8840()
            SolLayerChange("8840")
        End Sub
        <CommandMethod("8841", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8841()
            SolLayerChange("8841")
        End Sub
        <CommandMethod("8842", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8842()
            SolLayerChange("8842")
        End Sub
        <CommandMethod("8843", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8843()
            SolLayerChange("8843")
        End Sub
        <CommandMethod("8844", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8844()
            SolLayerChange("8844")
        End Sub
        <CommandMethod("8845", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8845()
            SolLayerChange("8845")
        End Sub
        <CommandMethod("8846", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8846()
            SolLayerChange("8846")
        End Sub
        <CommandMethod("8847", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8847()
            SolLayerChange("8847")
        End Sub
        <CommandMethod("8848", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8848()
            SolLayerChange("8848")
        End Sub
        <CommandMethod("8849", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8849()
            SolLayerChange("8849")
        End Sub
        ''' <summary>
        ''' 8850 is the 272nd command, halfway through the 88xx block.
        ''' </summary>
        <CommandMethod("8850", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8850()
            SolLayerChange("8850")
        End Sub
        <CommandMethod("8851", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8851()
            SolLayerChange("8851")
        End Sub
        <CommandMethod("8852", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8852()
            SolLayerChange("8852")
        End Sub
        <CommandMethod("8853", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8853()
            SolLayerChange("8853")
        End Sub
        <CommandMethod("8854", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8854()
            SolLayerChange("8854")
        End Sub
        <CommandMethod("8855", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8855()
            SolLayerChange("8855")
        End Sub
        <CommandMethod("8856", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8856()
            SolLayerChange("8856")
        End Sub
        <CommandMethod("8857", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8857()
            SolLayerChange("8857")
        End Sub
        <CommandMethod("8858", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8858()
            SolLayerChange("8858")
        End Sub
        <CommandMethod("8859", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8859()
            SolLayerChange("8859")
        End Sub
        <CommandMethod("8860", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8860()
            ' 8860 is at position 8860 − 8578 = 282.
            SolLayerChange("8860")
        End Sub
        <CommandMethod("8861", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8861()
            SolLayerChange("8861")
        End Sub
        <CommandMethod("8862", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8862()
            SolLayerChange("8862")
        End Sub
        <CommandMethod("8863", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8863()
            SolLayerChange("8863")
        End Sub
        <CommandMethod("8864", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8864()
            SolLayerChange("8864")
        End Sub
        <CommandMethod("8865", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8865()
            SolLayerChange("8865")
        End Sub
        <CommandMethod("8866", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8866()
            SolLayerChange("8866")
        End Sub
        <CommandMethod("8867", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8867()
            SolLayerChange("8867")
        End Sub
        <CommandMethod("8868", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8868()
            SolLayerChange("8868")
        End Sub
        <CommandMethod("8869", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8869()
            SolLayerChange("8869")
        End Sub
        ''' <summary>
        ''' 8870 is the 292nd command, with 62 left after it.
        ''' </summary>
        <CommandMethod("8870", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8870()
            SolLayerChange("8870")
        End Sub
        <CommandMethod("8871", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8871()
            SolLayerChange("8871")
        End Sub
        <CommandMethod("8872", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8872()
            SolLayerChange("8872")
        End Sub
        <CommandMethod("8873", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8873()
            SolLayerChange("8873")
        End Sub
        <CommandMethod("8874", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8874()
            SolLayerChange("8874")
        End Sub
        <CommandMethod("8875", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8875()
            SolLayerChange("8875")
        End Sub
        <CommandMethod("8876", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8876()
            SolLayerChange("8876")
        End Sub
        <CommandMethod("8877", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8877()
            SolLayerChange("8877")
        End Sub
        <CommandMethod("8878", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8878()
            SolLayerChange("8878")
        End Sub
        <CommandMethod("8879", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8879()
            SolLayerChange("8879")
        End Sub
        <CommandMethod("8880", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8880()
            ' 8880 is at position 302. Only its literal and attribute name differ from its
            ' neighbours.
            SolLayerChange("8880")
        End Sub
        <CommandMethod("8881", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8881()
            SolLayerChange("8881")
        End Sub
        <CommandMethod("8882", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8882()
            SolLayerChange("8882")
        End Sub
        <CommandMethod("8883", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8883()
            SolLayerChange("8883")
        End Sub
        <CommandMethod("8884", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8884()
            SolLayerChange("8884")
        End Sub
        <CommandMethod("8885", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8885()
            SolLayerChange("8885")
        End Sub
        <CommandMethod("8886", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8886()
            SolLayerChange("8886")
        End Sub
        <CommandMethod("8887", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8887()
            SolLayerChange("8887")
        End Sub
        ''' <summary>
        ''' Command names are matched as whole strings. Only 8888 reaches this method, and 888 or
        ''' 88888 would be different names.
        ''' </summary>
        <CommandMethod("8888", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8888()
            SolLayerChange("8888")
        End Sub
        <CommandMethod("8889", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8889()
            SolLayerChange("8889")
        End Sub
        <CommandMethod("8890", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8890()
            ' 8890 is at position 312, with 8932 − 8890 = 42 commands after it.
            SolLayerChange("8890")
        End Sub
        <CommandMethod("8891", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8891()
            SolLayerChange("8891")
        End Sub
        <CommandMethod("8892", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8892()
            SolLayerChange("8892")
        End Sub
        <CommandMethod("8893", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8893()
            SolLayerChange("8893")
        End Sub
        <CommandMethod("8894", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8894()
            SolLayerChange("8894")
        End Sub
        <CommandMethod("8895", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8895()
            SolLayerChange("8895")
        End Sub
        <CommandMethod("8896", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8896()
            SolLayerChange("8896")
        End Sub
        <CommandMethod("8897", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8897()
            SolLayerChange("8897")
        End Sub
        <CommandMethod("8898", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8898()
            SolLayerChange("8898")
        End Sub
        <CommandMethod("8899", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8899()
            ' 8899 closes the 88xx block. The running total is 21 + 300 = 321 commands.
            SolLayerChange("8899")
        End Sub
        ''' <summary>
        ''' 8900 opens the last, partial block. It runs from 8900 to 8932, which is 33 commands, the
        ''' last of the 354.
        ''' </summary>
        <CommandMethod("8900", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8900()
            SolLayerChange("8900")
        End Sub
        <CommandMethod("8901", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8901()
            SolLayerChange("8901")
        End Sub
        <CommandMethod("8902", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8902()
            SolLayerChange("8902")
        End Sub
        <CommandMethod("8903", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8903()
            SolLayerChange("8903")
        End Sub
        <CommandMethod("8904", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8904()
            SolLayerChange("8904")
        End Sub
        <CommandMethod("8905", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8905()
            SolLayerChange("8905")
        End Sub
        <CommandMethod("8906", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8906()
            SolLayerChange("8906")
        End Sub
        <CommandMethod("8907", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8907()
            SolLayerChange("8907")
        End Sub
        <CommandMethod("8908", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8908()
            SolLayerChange("8908")
        End Sub
        <CommandMethod("8909", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8909()
            SolLayerChange("8909")
        End Sub
        <CommandMethod("8910", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8910()
            ' 8910 is at position 332, and 22 commands follow it up to 8932.
            SolLayerChange("8910")
        End Sub
        <CommandMethod("8911", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8911()
            SolLayerChange("8911")
        End Sub
        <CommandMethod("8912", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8912()
            SolLayerChange("8912")
        End Sub
        <CommandMethod("8913", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8913()
            SolLayerChange("8913")
        End Sub
        <CommandMethod("8914", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8914()
            SolLayerChange("8914")
        End Sub
        <CommandMethod("8915", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8915()
            SolLayerChange("8915")
        End Sub
        <CommandMethod("8916", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8916()
            SolLayerChange("8916")
        End Sub
        <CommandMethod("8917", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8917()
            SolLayerChange("8917")
        End Sub
        <CommandMethod("8918", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8918()
            SolLayerChange("8918")
        End Sub
        <CommandMethod("8919", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8919()
            SolLayerChange("8919")
        End Sub
        ''' <summary>
        ''' 8920 is the 342nd command, so 8932 − 8920 = 12 remain after it.
        ''' </summary>
        <CommandMethod("8920", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8920()
            SolLayerChange("8920")
        End Sub
        <CommandMethod("8921", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8921()
            SolLayerChange("8921")
        End Sub
        <CommandMethod("8922", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8922()
            SolLayerChange("8922")
        End Sub
        <CommandMethod("8923", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8923()
            SolLayerChange("8923")
        End Sub
        <CommandMethod("8924", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8924()
            SolLayerChange("8924")
        End Sub
        <CommandMethod("8925", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8925()
            SolLayerChange("8925")
        End Sub
        <CommandMethod("8926", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8926()
            ' 8926 is at position 348. Like the others, it forwards its own number and nothing
            ' more.
            SolLayerChange("8926")
        End Sub
        <CommandMethod("8927", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8927()
            SolLayerChange("8927")
        End Sub
        <CommandMethod("8928", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8928()
            SolLayerChange("8928")
        End Sub
        <CommandMethod("8929", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8929()
            SolLayerChange("8929")
        End Sub
        <CommandMethod("8930", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8930()
            SolLayerChange("8930")
        End Sub
        ''' <summary>
        ''' 8931 is the 353rd command, one before the end of the range.
        ''' </summary>
        <CommandMethod("8931", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8931()
            ' The text "8931" is fixed when the assembly is compiled, so every run of this command
            ' passes exactly these four characters.
            SolLayerChange("8931")
        End Sub
        ''' <summary>
        ''' This is the highest number in the series. A new number after it is registered only if
        ''' it carries a CommandMethod attribute, as every method here does.
        ''' </summary>
        <CommandMethod("8932", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand8932()
            ' Like every method here, this only forwards its number as text. Any check on whether
            ' that name is usable happens inside SolLayerChange, not in these wrappers.
            SolLayerChange("8932")
        End Sub

    End Class

End Namespace
