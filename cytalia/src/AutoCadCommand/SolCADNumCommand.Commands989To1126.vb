Imports Autodesk.AutoCAD.Runtime
Imports cytalia.BaseObjs
Imports cytalia.CommonCommand
Imports SolCADUtils
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' Each CommandMethod attribute registers its string as a command name that the user types at
    ''' the command line. The name is text, so it can be all digits even though a Visual Basic
    ''' method name cannot start with one. That is why each handler is named SolNumberCommand
    ''' followed by the same number. Every entry keeps one rule: the attribute text, the digits in
    ''' the method name and the string passed to SolLayerChange are the same number. For example:
    ''' "989", SolNumberCommand989 and "989".
    ''' </summary>
    <CommandMethod("989", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand989()
        ' The argument is a string, not an integer, and must match the attribute above character
        ' for character. It is the only thing that differs between the handlers, so a typo here
        ' silently makes one typed number pass another number's text.
        SolLayerChange("989")
    End Sub
    ''' <summary>
    ''' Only UsePickSet is given, so these commands are modal. They cannot be started transparently
    ''' while another command is still prompting the user.
    ''' </summary>
    <CommandMethod("990", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand990()
        ' The handlers are instance methods, not Shared. AutoCAD therefore creates one instance of
        ' SolCADNumCommand for each document in which any of these commands runs, not one for the
        ' whole session.
        SolLayerChange("990")
    End Sub
    ''' <summary>
    ''' Counting from 989, this is the third handler: 991 - 989 + 1 = 3. Each entry's place in the
    ''' file equals its number minus 988, so a skipped or repeated entry shows up as a mismatch in
    ''' that difference.
    ''' </summary>
    <CommandMethod("991", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand991()
        ' UsePickSet on the attribute keeps any objects the user selected before typing 991
        ' available as the editor's implied (pickfirst) selection for code this call runs. The
        ' handler itself reads no selection and passes only the number.
        SolLayerChange("991")
    End Sub
    <CommandMethod("992", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand992()
        ' Nothing here catches an exception from SolLayerChange. Any failure it raises leaves this
        ' handler unhandled and ends command 992 with that exception.
        SolLayerChange("992")
    End Sub
    <CommandMethod("993", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand993()
        SolLayerChange("993")
    End Sub
    <CommandMethod("994", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand994()
        ' AutoCAD finds these handlers by reflection and calls them with no arguments. Each one
        ' must therefore stay a Public Sub without parameters, which is why the number is written
        ' into the body as a literal instead of being passed in.
        SolLayerChange("994")
    End Sub
    <CommandMethod("995", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand995()
        SolLayerChange("995")
    End Sub
    <CommandMethod("996", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand996()
        ' The handler keeps no state and reads nothing else. Two runs of command 996 can differ
        ' only through SolLayerChange, since the text passed is always "996".
        SolLayerChange("996")
    End Sub
    <CommandMethod("997", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand997()
        SolLayerChange("997")
    End Sub
    <CommandMethod("998", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand998()
        ' As text, these numbers do not sort numerically. Ordinal comparison puts "1000" before
        ' "998" because '1' precedes '9', so any code that orders or compares the arguments as
        ' strings sees that order, not the numeric one.
        SolLayerChange("998")
    End Sub
    <CommandMethod("999", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand999()
        ' The three-digit entries run from 989 to 999, giving 999 - 989 + 1 = 11 handlers. The
        ' four-digit entries from 1000 to 1126 add 127 more, which makes the 138 in all.
        SolLayerChange("999")
    End Sub
    ''' <summary>
    ''' The names grow from three digits to four here. Nothing pads them to a common width, so the
    ''' three-digit commands pass strings like "999" and the four-digit ones pass strings like
    ''' "1000".
    ''' </summary>
    <CommandMethod("1000", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1000()
        ' This is the twelfth handler, since 1000 - 989 + 1 = 12, and the first whose argument is
        ' four characters long.
        SolLayerChange("1000")
    End Sub
    <CommandMethod("1001", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1001()
        ' Users never type the method name, because AutoCAD takes the command name only from the
        ' attribute text. Renaming SolNumberCommand1001 alone changes nothing the user sees, while
        ' changing "1001" in the attribute changes what must be typed.
        SolLayerChange("1001")
    End Sub
    <CommandMethod("1002", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1002()
        SolLayerChange("1002")
    End Sub
    <CommandMethod("1003", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1003()
        ' The class is Partial, so all its files share one set of member names. A second
        ' SolNumberCommand1003 anywhere in the class fails to compile, but the compiler does not
        ' catch a second attribute reading "1003" on a method with a different name.
        SolLayerChange("1003")
    End Sub
    <CommandMethod("1004", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1004()
        SolLayerChange("1004")
    End Sub
    <CommandMethod("1005", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1005()
        SolLayerChange("1005")
    End Sub
    <CommandMethod("1006", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1006()
        ' Leading zeros matter because the name and the argument are plain text. "01006" would
        ' register a separate command from "1006" and pass a different string.
        SolLayerChange("1006")
    End Sub
    <CommandMethod("1007", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1007()
        SolLayerChange("1007")
    End Sub
    <CommandMethod("1008", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1008()
        SolLayerChange("1008")
    End Sub
    <CommandMethod("1009", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1009()
        SolLayerChange("1009")
    End Sub
    <CommandMethod("1010", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1010()
        ' No conversion happens before the call. The literal reaches SolLayerChange exactly as
        ' written, so any parsing of the number, and what happens if that parsing fails, is
        ' decided there and not here.
        SolLayerChange("1010")
    End Sub
    <CommandMethod("1011", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1011()
        SolLayerChange("1011")
    End Sub
    <CommandMethod("1012", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1012()
        SolLayerChange("1012")
    End Sub
    <CommandMethod("1013", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1013()
        SolLayerChange("1013")
    End Sub
    <CommandMethod("1014", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1014()
        ' The flag is written out in every attribute rather than shared. Adding or removing a flag
        ' on one entry therefore changes only that number's command, and the others keep their old
        ' behaviour.
        SolLayerChange("1014")
    End Sub
    <CommandMethod("1015", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1015()
        SolLayerChange("1015")
    End Sub
    <CommandMethod("1016", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1016()
        SolLayerChange("1016")
    End Sub
    <CommandMethod("1017", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1017()
        SolLayerChange("1017")
    End Sub
    <CommandMethod("1018", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1018()
        ' Since 1018 - 989 + 1 = 30, this is the thirtieth handler, and 138 - 30 = 108 entries
        ' follow it.
        SolLayerChange("1018")
    End Sub
    <CommandMethod("1019", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1019()
        SolLayerChange("1019")
    End Sub
    <CommandMethod("1020", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1020()
        SolLayerChange("1020")
    End Sub
    <CommandMethod("1021", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1021()
        SolLayerChange("1021")
    End Sub
    <CommandMethod("1022", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1022()
        SolLayerChange("1022")
    End Sub
    <CommandMethod("1023", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1023()
        SolLayerChange("1023")
    End Sub
    ''' <summary>
    ''' An attribute applies only to the member declared directly after it. Moving this line would
    ''' attach command 1024 to whichever handler ends up below it.
    ''' </summary>
    <CommandMethod("1024", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1024()
        SolLayerChange("1024")
    End Sub
    <CommandMethod("1025", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1025()
        SolLayerChange("1025")
    End Sub
    <CommandMethod("1026", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1026()
        SolLayerChange("1026")
    End Sub
    <CommandMethod("1027", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1027()
        SolLayerChange("1027")
    End Sub
    <CommandMethod("1028", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1028()
        SolLayerChange("1028")
    End Sub
    <CommandMethod("1029", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1029()
        ' The string is a compile-time constant. Every run of command 1029 passes the identical
        ' value, and no user input reaches SolLayerChange through this parameter.
        SolLayerChange("1029")
    End Sub
    <CommandMethod("1030", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1030()
        SolLayerChange("1030")
    End Sub
    <CommandMethod("1031", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1031()
        SolLayerChange("1031")
    End Sub
    <CommandMethod("1032", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1032()
        SolLayerChange("1032")
    End Sub
    <CommandMethod("1033", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1033()
        SolLayerChange("1033")
    End Sub
    <CommandMethod("1034", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1034()
        SolLayerChange("1034")
    End Sub
    ''' <summary>
    ''' To withdraw a number, delete the whole entry. Deleting only the attribute leaves a Public
    ''' method that no command reaches.
    ''' </summary>
    <CommandMethod("1035", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1035()
        SolLayerChange("1035")
    End Sub
    <CommandMethod("1036", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1036()
        SolLayerChange("1036")
    End Sub
    <CommandMethod("1037", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1037()
        SolLayerChange("1037")
    End Sub
    <CommandMethod("1038", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1038()
        SolLayerChange("1038")
    End Sub
    <CommandMethod("1039", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1039()
        SolLayerChange("1039")
    End Sub
    <CommandMethod("1040", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1040()
        SolLayerChange("1040")
    End Sub
    <CommandMethod("1041", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1041()
        ' As a position check, 1041 - 989 + 1 = 53. Counting entries down to this line should give
        ' the same figure, and a different count means an entry above was skipped or duplicated.
        SolLayerChange("1041")
    End Sub
    <CommandMethod("1042", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1042()
        SolLayerChange("1042")
    End Sub
    <CommandMethod("1043", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1043()
        SolLayerChange("1043")
    End Sub
    <CommandMethod("1044", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1044()
        SolLayerChange("1044")
    End Sub
    <CommandMethod("1045", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1045()
        SolLayerChange("1045")
    End Sub
    <CommandMethod("1046", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1046()
        SolLayerChange("1046")
    End Sub
    <CommandMethod("1047", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1047()
        SolLayerChange("1047")
    End Sub
    <CommandMethod("1048", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1048()
        ' Every handler makes this one call and nothing else. Anything added to a single handler
        ' would make that number behave differently from all the others.
        SolLayerChange("1048")
    End Sub
    <CommandMethod("1049", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1049()
        SolLayerChange("1049")
    End Sub
    <CommandMethod("1050", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1050()
        SolLayerChange("1050")
    End Sub
    <CommandMethod("1051", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1051()
        SolLayerChange("1051")
    End Sub
    <CommandMethod("1052", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1052()
        SolLayerChange("1052")
    End Sub
    <CommandMethod("1053", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1053()
        SolLayerChange("1053")
    End Sub
    <CommandMethod("1054", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1054()
        SolLayerChange("1054")
    End Sub
    <CommandMethod("1055", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1055()
        ' The Sub returns nothing. The only effect of command 1055 is whatever SolLayerChange
        ' does, and AutoCAD receives no status value from this handler.
        SolLayerChange("1055")
    End Sub
    <CommandMethod("1056", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1056()
        SolLayerChange("1056")
    End Sub
    <CommandMethod("1057", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1057()
        SolLayerChange("1057")
    End Sub
    <CommandMethod("1058", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1058()
        SolLayerChange("1058")
    End Sub
    <CommandMethod("1059", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1059()
        SolLayerChange("1059")
    End Sub
    <CommandMethod("1060", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1060()
        SolLayerChange("1060")
    End Sub
    <CommandMethod("1061", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1061()
        SolLayerChange("1061")
    End Sub
    <CommandMethod("1062", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1062()
        SolLayerChange("1062")
    End Sub
    <CommandMethod("1063", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1063()
        SolLayerChange("1063")
    End Sub
    ''' <summary>
    ''' The attribute gives only one name, which serves as the global command name. No separate
    ''' localized name is supplied, so the same digits are typed whatever the language settings are.
    ''' </summary>
    <CommandMethod("1064", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1064()
        SolLayerChange("1064")
    End Sub
    <CommandMethod("1065", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1065()
        SolLayerChange("1065")
    End Sub
    <CommandMethod("1066", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1066()
        SolLayerChange("1066")
    End Sub
    <CommandMethod("1067", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1067()
        SolLayerChange("1067")
    End Sub
    <CommandMethod("1068", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1068()
        SolLayerChange("1068")
    End Sub
    <CommandMethod("1069", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1069()
        SolLayerChange("1069")
    End Sub
    <CommandMethod("1070", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1070()
        SolLayerChange("1070")
    End Sub
    <CommandMethod("1071", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1071()
        SolLayerChange("1071")
    End Sub
    <CommandMethod("1072", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1072()
        ' Within this file, the quoted text "1072" appears exactly twice: once in the attribute
        ' and once in this call. A search for any quoted number that finds more or fewer hits
        ' points to a faulty entry.
        SolLayerChange("1072")
    End Sub
    <CommandMethod("1073", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1073()
        SolLayerChange("1073")
    End Sub
    <CommandMethod("1074", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1074()
        SolLayerChange("1074")
    End Sub
    <CommandMethod("1075", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1075()
        SolLayerChange("1075")
    End Sub
    <CommandMethod("1076", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1076()
        SolLayerChange("1076")
    End Sub
    <CommandMethod("1077", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1077()
        SolLayerChange("1077")
    End Sub
    <CommandMethod("1078", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1078()
        SolLayerChange("1078")
    End Sub
    <CommandMethod("1079", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1079()
        SolLayerChange("1079")
    End Sub
    <CommandMethod("1080", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1080()
        SolLayerChange("1080")
    End Sub
    <CommandMethod("1081", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1081()
        ' The numbers rise in steps of one and none repeats. Each number typed within the range
        ' reaches exactly one handler in this file.
        SolLayerChange("1081")
    End Sub
    <CommandMethod("1082", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1082()
        SolLayerChange("1082")
    End Sub
    <CommandMethod("1083", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1083()
        SolLayerChange("1083")
    End Sub
    <CommandMethod("1084", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1084()
        SolLayerChange("1084")
    End Sub
    <CommandMethod("1085", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1085()
        SolLayerChange("1085")
    End Sub
    <CommandMethod("1086", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1086()
        SolLayerChange("1086")
    End Sub
    <CommandMethod("1087", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1087()
        SolLayerChange("1087")
    End Sub
    <CommandMethod("1088", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1088()
        SolLayerChange("1088")
    End Sub
    <CommandMethod("1089", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1089()
        SolLayerChange("1089")
    End Sub
    <CommandMethod("1090", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1090()
        ' Since 1090 - 989 + 1 = 102, this is handler 102 of 138.
        SolLayerChange("1090")
    End Sub
    <CommandMethod("1091", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1091()
        SolLayerChange("1091")
    End Sub
    <CommandMethod("1092", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1092()
        SolLayerChange("1092")
    End Sub
    <CommandMethod("1093", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1093()
        SolLayerChange("1093")
    End Sub
    <CommandMethod("1094", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1094()
        SolLayerChange("1094")
    End Sub
    <CommandMethod("1095", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1095()
        SolLayerChange("1095")
    End Sub
    <CommandMethod("1096", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1096()
        SolLayerChange("1096")
    End Sub
    <CommandMethod("1097", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1097()
        SolLayerChange("1097")
    End Sub
    <CommandMethod("1098", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1098()
        SolLayerChange("1098")
    End Sub
    <CommandMethod("1099", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1099()
        SolLayerChange("1099")
    End Sub
    ''' <summary>
    ''' The command name must be digits with no spaces, because a space at the AutoCAD command line
    ''' ends the typed name, just as Enter does. New entries should keep to plain digits.
    ''' </summary>
    <CommandMethod("1100", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1100()
        SolLayerChange("1100")
    End Sub
    <CommandMethod("1101", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1101()
        SolLayerChange("1101")
    End Sub
    <CommandMethod("1102", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1102()
        SolLayerChange("1102")
    End Sub
    <CommandMethod("1103", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1103()
        SolLayerChange("1103")
    End Sub
    <CommandMethod("1104", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1104()
        SolLayerChange("1104")
    End Sub
    <CommandMethod("1105", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1105()
        SolLayerChange("1105")
    End Sub
    <CommandMethod("1106", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1106()
        SolLayerChange("1106")
    End Sub
    <CommandMethod("1107", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1107()
        SolLayerChange("1107")
    End Sub
    <CommandMethod("1108", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1108()
        ' Since 1108 - 989 + 1 = 120, this is the 120th handler.
        SolLayerChange("1108")
    End Sub
    <CommandMethod("1109", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1109()
        SolLayerChange("1109")
    End Sub
    <CommandMethod("1110", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1110()
        SolLayerChange("1110")
    End Sub
    <CommandMethod("1111", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1111()
        SolLayerChange("1111")
    End Sub
    <CommandMethod("1112", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1112()
        SolLayerChange("1112")
    End Sub
    <CommandMethod("1113", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1113()
        SolLayerChange("1113")
    End Sub
    <CommandMethod("1114", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1114()
        SolLayerChange("1114")
    End Sub
    <CommandMethod("1115", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1115()
        SolLayerChange("1115")
    End Sub
    <CommandMethod("1116", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1116()
        SolLayerChange("1116")
    End Sub
    <CommandMethod("1117", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1117()
        ' After this one, 1126 - 1117 = 9 handlers remain before the range registered here ends.
        SolLayerChange("1117")
    End Sub
    <CommandMethod("1118", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1118()
        SolLayerChange("1118")
    End Sub
    <CommandMethod("1119", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1119()
        SolLayerChange("1119")
    End Sub
    <CommandMethod("1120", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1120()
        SolLayerChange("1120")
    End Sub
    <CommandMethod("1121", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1121()
        SolLayerChange("1121")
    End Sub
    <CommandMethod("1122", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1122()
        SolLayerChange("1122")
    End Sub
    <CommandMethod("1123", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1123()
        SolLayerChange("1123")
    End Sub
    <CommandMethod("1124", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1124()
        SolLayerChange("1124")
    End Sub
    <CommandMethod("1125", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1125()
        ' The last entries follow the same pattern as the first, and nothing at the end of the
        ' range closes, resets or summarises anything. The range can therefore be extended at
        ' either end simply by adding entries.
        SolLayerChange("1125")
    End Sub
    ''' <summary>
    ''' This is the last number registered in this class. The range 989 to 1126 gives 1126 - 989 + 1
    ''' = 138 handlers, one per number, with no gaps. To add a number, copy a whole entry and change
    ''' all three places together: the attribute text, the method name suffix and the argument.
    ''' </summary>
    <CommandMethod("1126", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1126()
        ' This is handler 138. A number such as 1127 would need an entry of its own, and a number
        ' outside 989 to 1126 reaches none of the handlers in this file.
        SolLayerChange("1126")
    End Sub
End Class
End Namespace
