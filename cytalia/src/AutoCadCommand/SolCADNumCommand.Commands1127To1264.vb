Imports Autodesk.AutoCAD.Runtime
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand
    ''' <summary>
    ''' Each method here registers one command whose global name is a layer number. The block runs
    ''' from 1127 through 1264 with no gaps, which is 1264 - 1127 + 1 = 138 commands. In every
    ''' method, the number in the attribute, the number in the method name and the text passed to
    ''' SolLayerChange must be the same. If they drift apart, typing one number acts on a different
    ''' number. Command names must be unique among the commands loaded in the session. So each
    ''' number may appear only once here and must not clash with a command registered elsewhere.
    ''' </summary>
    <CommandMethod("1127", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1127()
        ' The number is passed as text rather than as an integer, so it reaches SolLayerChange
        ' exactly as written in the attribute. A value written as "0127" would keep its leading
        ' zero.
        Call SolLayerChange("1127")
    End Sub

    ''' <summary>
    ''' UsePickSet lets the command see objects the drafter selected before typing the number.
    ''' Without this flag, AutoCAD clears that pickfirst selection when the command starts, so a
    ''' preselection would not survive into SolLayerChange.
    ''' </summary>
    <CommandMethod("1128", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1128()
        ' No command here checks anything before this call, so what a given number does is decided
        ' entirely by SolLayerChange.
        Call SolLayerChange("1128")
    End Sub

    ''' <summary>
    ''' These are instance methods, not Shared ones. For such methods AutoCAD creates an instance of
    ''' the class for each document, the first time one of its commands runs there. Any instance
    ''' state would therefore be kept per document, not shared across open drawings.
    ''' </summary>
    <CommandMethod("1129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1129()
        ' Typing 1129 at the command line lands here, and the string passed on is the same four
        ' characters, "1129", that the attribute above registers.
        Call SolLayerChange("1129")
    End Sub

    ''' <summary>
    ''' AutoCAD finds these methods through the attribute, and no code in this file calls them by
    ''' name. Renaming a method changes nothing the drafter types, while changing the attribute text
    ''' changes the command itself.
    ''' </summary>
    <CommandMethod("1130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1130()
        ' Call with parentheses is only VB syntax; SolLayerChange("1130") written without Call
        ' compiles to the same invocation.
        Call SolLayerChange("1130")
    End Sub

    ''' <summary>
    ''' No Transparent flag is given, so these are modal commands. They cannot be started while
    ''' another command is waiting for input, only from an idle command line.
    ''' </summary>
    <CommandMethod("1131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1131()
        ' There is no Try block here, so an exception thrown inside SolLayerChange for "1131" is
        ' not caught in this method. It goes up to AutoCAD's command dispatch and ends the
        ' command.
        Call SolLayerChange("1131")
    End Sub

    ''' <summary>
    ''' The first attribute argument is the global command name. "1131" and "1132" differ only in
    ''' the last digit, so one mistyped key runs the neighbouring command, and nothing in this
    ''' method asks for confirmation.
    ''' </summary>
    <CommandMethod("1132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1132()
        ' AutoCAD repeats the last command when Enter is pressed at an empty prompt, so Enter
        ' right after 1132 runs this method again and passes "1132" again.
        Call SolLayerChange("1132")
    End Sub

    ''' <summary>
    ''' VB requires attribute arguments to be constant expressions, so a command name cannot be
    ''' computed at run time. That is why each number needs its own attribute instead of one method
    ''' serving the whole range.
    ''' </summary>
    <CommandMethod("1133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1133()
        ' AutoCAD command methods take no parameters, so the number cannot arrive as an argument;
        ' it exists only as this literal.
        Call SolLayerChange("1133")
    End Sub

    ''' <summary>
    ''' No Session flag is set, so the command runs in the document context of the active drawing.
    ''' There AutoCAD locks that document for the length of a modal command.
    ''' </summary>
    <CommandMethod("1134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1134()
        ' Each body is one call with a literal, so behaviour shared by all numbers lives in
        ' SolLayerChange. Editing one body here would make that number alone behave differently
        ' from its neighbours.
        Call SolLayerChange("1134")
    End Sub

    <CommandMethod("1135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1135()
        ' Every name in this block has four digits, so comparing them as text gives numeric order.
        ' "1135" sorts before "1136" because the strings first differ at the last character, where
        ' 5 precedes 6.
        Call SolLayerChange("1135")
    End Sub

    <CommandMethod("1136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1136()
        ' UsePickSet does not demand a selection. With nothing preselected, 1136 still runs and
        ' calls SolLayerChange, and the pickfirst set it can read is then empty.
        Call SolLayerChange("1136")
    End Sub

    <CommandMethod("1137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1137()
        Call SolLayerChange("1137")
    End Sub

    <CommandMethod("1138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1138()
        ' The Redraw flag is not set, so a pickfirst set retrieved during 1138 is cleared, and the
        ' selection does not stay highlighted after the command.
        Call SolLayerChange("1138")
    End Sub

    <CommandMethod("1139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1139()
        Call SolLayerChange("1139")
    End Sub

    ''' <summary>
    ''' From 1139 to 1140 both the tens and the units digit change, so all three places in this
    ''' method must read 1140. Copying the previous method and editing only the last digit would
    ''' give 1130, which is already taken.
    ''' </summary>
    <CommandMethod("1140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1140()
        Call SolLayerChange("1140")
    End Sub

    <CommandMethod("1141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1141()
        Call SolLayerChange("1141")
    End Sub

    <CommandMethod("1142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1142()
        ' The method name SolNumberCommand1142 is what a stack trace shows. If it and the
        ' attribute text disagreed, a trace taken while one command runs would name another
        ' number.
        Call SolLayerChange("1142")
    End Sub

    <CommandMethod("1143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1143()
        Call SolLayerChange("1143")
    End Sub

    <CommandMethod("1144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1144()
        ' The number appears three times in this method, in the attribute, the method name and the
        ' call, so a text search for 1144 lands on all of them together.
        Call SolLayerChange("1144")
    End Sub

    <CommandMethod("1145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1145()
        Call SolLayerChange("1145")
    End Sub

    <CommandMethod("1146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1146()
        ' A second method named SolNumberCommand1146 in any part of this partial class would fail
        ' to compile. A second attribute reading "1146" above a differently named method would
        ' compile, and the clash would surface only when AutoCAD registers the commands.
        Call SolLayerChange("1146")
    End Sub

    <CommandMethod("1147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1147()
        Call SolLayerChange("1147")
    End Sub

    <CommandMethod("1148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1148()
        Call SolLayerChange("1148")
    End Sub

    <CommandMethod("1149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1149()
        Call SolLayerChange("1149")
    End Sub

    ''' <summary>
    ''' A number n sits at position n - 1126 in the block; 1150 - 1126 = 24, so this is the 24th of
    ''' the 138 commands.
    ''' </summary>
    <CommandMethod("1150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1150()
        Call SolLayerChange("1150")
    End Sub

    <CommandMethod("1151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1151()
        Call SolLayerChange("1151")
    End Sub

    <CommandMethod("1152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1152()
        ' No fields are declared in this file, so one number's command hands nothing to the next
        ' except through SolLayerChange and the drawing itself.
        Call SolLayerChange("1152")
    End Sub

    <CommandMethod("1153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1153()
        Call SolLayerChange("1153")
    End Sub

    <CommandMethod("1154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1154()
        ' This is a Sub with no return value. Whatever 1154 achieves shows only as effects of
        ' SolLayerChange, and nothing is returned to the command line.
        Call SolLayerChange("1154")
    End Sub

    <CommandMethod("1155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1155()
        Call SolLayerChange("1155")
    End Sub

    <CommandMethod("1156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1156()
        Call SolLayerChange("1156")
    End Sub

    <CommandMethod("1157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1157()
        ' Typing _1157 also reaches this method, because the underscore prefix asks AutoCAD for a
        ' command by its global name, which is the attribute text.
        Call SolLayerChange("1157")
    End Sub

    <CommandMethod("1158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1158()
        Call SolLayerChange("1158")
    End Sub

    <CommandMethod("1159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1159()
        Call SolLayerChange("1159")
    End Sub

    <CommandMethod("1160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1160()
        ' Command names are matched without regard to case. That has no effect here, as every name
        ' is made only of digits.
        Call SolLayerChange("1160")
    End Sub

    <CommandMethod("1161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1161()
        Call SolLayerChange("1161")
    End Sub

    <CommandMethod("1162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1162()
        ' Code can start the command as well, for example by sending "1162 " to the active
        ' document through SendStringToExecute; the trailing space ends the name as Enter would.
        Call SolLayerChange("1162")
    End Sub

    <CommandMethod("1163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1163()
        Call SolLayerChange("1163")
    End Sub

    <CommandMethod("1164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1164()
        Call SolLayerChange("1164")
    End Sub

    <CommandMethod("1165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1165()
        Call SolLayerChange("1165")
    End Sub

    <CommandMethod("1166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1166()
        Call SolLayerChange("1166")
    End Sub

    <CommandMethod("1167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1167()
        Call SolLayerChange("1167")
    End Sub

    <CommandMethod("1168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1168()
        ' A menu macro or script that issues 1168 reaches the same method by name. None of them
        ' bypasses the attribute registration, so the UsePickSet flag applies on those routes too.
        Call SolLayerChange("1168")
    End Sub

    <CommandMethod("1169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1169()
        Call SolLayerChange("1169")
    End Sub

    <CommandMethod("1170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1170()
        Call SolLayerChange("1170")
    End Sub

    <CommandMethod("1171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1171()
        Call SolLayerChange("1171")
    End Sub

    <CommandMethod("1172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1172()
        Call SolLayerChange("1172")
    End Sub

    <CommandMethod("1173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1173()
        Call SolLayerChange("1173")
    End Sub

    <CommandMethod("1174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1174()
        Call SolLayerChange("1174")
    End Sub

    <CommandMethod("1175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1175()
        ' All 138 method names share the prefix SolNumberCommand, so only their last four
        ' characters tell them apart, and those four must equal the attribute text.
        Call SolLayerChange("1175")
    End Sub

    <CommandMethod("1176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1176()
        Call SolLayerChange("1176")
    End Sub

    <CommandMethod("1177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1177()
        Call SolLayerChange("1177")
    End Sub

    <CommandMethod("1178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1178()
        Call SolLayerChange("1178")
    End Sub

    <CommandMethod("1179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1179()
        ' Each open drawing has its own pickfirst set, so objects preselected in one drawing are
        ' not seen by 1179 typed in another.
        Call SolLayerChange("1179")
    End Sub

    <CommandMethod("1180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1180()
        Call SolLayerChange("1180")
    End Sub

    <CommandMethod("1181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1181()
        Call SolLayerChange("1181")
    End Sub

    <CommandMethod("1182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1182()
        Call SolLayerChange("1182")
    End Sub

    <CommandMethod("1183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1183()
        Call SolLayerChange("1183")
    End Sub

    <CommandMethod("1184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1184()
        Call SolLayerChange("1184")
    End Sub

    <CommandMethod("1185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1185()
        Call SolLayerChange("1185")
    End Sub

    <CommandMethod("1186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1186()
        ' No command in this block touches the drawing directly. The literal is the only thing
        ' that differs between 1185, 1186 and 1187.
        Call SolLayerChange("1186")
    End Sub

    <CommandMethod("1187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1187()
        Call SolLayerChange("1187")
    End Sub

    <CommandMethod("1188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1188()
        Call SolLayerChange("1188")
    End Sub

    <CommandMethod("1189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1189()
        Call SolLayerChange("1189")
    End Sub

    <CommandMethod("1190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1190()
        Call SolLayerChange("1190")
    End Sub

    <CommandMethod("1191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1191()
        Call SolLayerChange("1191")
    End Sub

    <CommandMethod("1192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1192()
        Call SolLayerChange("1192")
    End Sub

    <CommandMethod("1193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1193()
        Call SolLayerChange("1193")
    End Sub

    <CommandMethod("1194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1194()
        Call SolLayerChange("1194")
    End Sub

    ''' <summary>
    ''' 1195 - 1127 + 1 = 69, exactly half of 138, so this method closes the first half of the block
    ''' and 1196 opens the second.
    ''' </summary>
    <CommandMethod("1195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1195()
        Call SolLayerChange("1195")
    End Sub

    <CommandMethod("1196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1196()
        Call SolLayerChange("1196")
    End Sub

    <CommandMethod("1197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1197()
        Call SolLayerChange("1197")
    End Sub

    <CommandMethod("1198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1198()
        Call SolLayerChange("1198")
    End Sub

    <CommandMethod("1199", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1199()
        Call SolLayerChange("1199")
    End Sub

    ''' <summary>
    ''' From 1199 to 1200 three digits change. As text, "1199" still sorts before "1200" because the
    ''' strings first differ at the second character, where 1 precedes 2.
    ''' </summary>
    <CommandMethod("1200", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1200()
        Call SolLayerChange("1200")
    End Sub

    <CommandMethod("1201", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1201()
        Call SolLayerChange("1201")
    End Sub

    <CommandMethod("1202", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1202()
        Call SolLayerChange("1202")
    End Sub

    <CommandMethod("1203", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1203()
        Call SolLayerChange("1203")
    End Sub

    <CommandMethod("1204", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1204()
        Call SolLayerChange("1204")
    End Sub

    <CommandMethod("1205", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1205()
        Call SolLayerChange("1205")
    End Sub

    <CommandMethod("1206", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1206()
        Call SolLayerChange("1206")
    End Sub

    <CommandMethod("1207", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1207()
        Call SolLayerChange("1207")
    End Sub

    <CommandMethod("1208", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1208()
        Call SolLayerChange("1208")
    End Sub

    <CommandMethod("1209", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1209()
        Call SolLayerChange("1209")
    End Sub

    <CommandMethod("1210", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1210()
        ' 1210 - 1126 = 84, so this is the 84th command, leaving 138 - 84 = 54 more from 1211 to
        ' 1264.
        Call SolLayerChange("1210")
    End Sub

    <CommandMethod("1211", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1211()
        Call SolLayerChange("1211")
    End Sub

    <CommandMethod("1212", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1212()
        Call SolLayerChange("1212")
    End Sub

    <CommandMethod("1213", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1213()
        Call SolLayerChange("1213")
    End Sub

    <CommandMethod("1214", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1214()
        Call SolLayerChange("1214")
    End Sub

    <CommandMethod("1215", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1215()
        Call SolLayerChange("1215")
    End Sub

    <CommandMethod("1216", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1216()
        Call SolLayerChange("1216")
    End Sub

    <CommandMethod("1217", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1217()
        Call SolLayerChange("1217")
    End Sub

    <CommandMethod("1218", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1218()
        Call SolLayerChange("1218")
    End Sub

    <CommandMethod("1219", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1219()
        Call SolLayerChange("1219")
    End Sub

    <CommandMethod("1220", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1220()
        Call SolLayerChange("1220")
    End Sub

    <CommandMethod("1221", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1221()
        ' If SolLayerChange throws for 1221, the failure belongs to this one command, and the next
        ' number typed starts a new, separate call.
        Call SolLayerChange("1221")
    End Sub

    <CommandMethod("1222", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1222()
        Call SolLayerChange("1222")
    End Sub

    <CommandMethod("1223", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1223()
        Call SolLayerChange("1223")
    End Sub

    <CommandMethod("1224", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1224()
        Call SolLayerChange("1224")
    End Sub

    <CommandMethod("1225", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1225()
        Call SolLayerChange("1225")
    End Sub

    <CommandMethod("1226", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1226()
        Call SolLayerChange("1226")
    End Sub

    <CommandMethod("1227", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1227()
        Call SolLayerChange("1227")
    End Sub

    <CommandMethod("1228", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1228()
        Call SolLayerChange("1228")
    End Sub

    <CommandMethod("1229", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1229()
        Call SolLayerChange("1229")
    End Sub

    <CommandMethod("1230", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1230()
        ' Nothing in this file orders the commands. AutoCAD can run 1230 before or after 1229, and
        ' the order of the methods in the source has no effect on registration.
        Call SolLayerChange("1230")
    End Sub

    <CommandMethod("1231", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1231()
        Call SolLayerChange("1231")
    End Sub

    <CommandMethod("1232", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1232()
        Call SolLayerChange("1232")
    End Sub

    <CommandMethod("1233", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1233()
        Call SolLayerChange("1233")
    End Sub

    <CommandMethod("1234", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1234()
        Call SolLayerChange("1234")
    End Sub

    <CommandMethod("1235", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1235()
        Call SolLayerChange("1235")
    End Sub

    <CommandMethod("1236", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1236()
        Call SolLayerChange("1236")
    End Sub

    <CommandMethod("1237", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1237()
        Call SolLayerChange("1237")
    End Sub

    <CommandMethod("1238", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1238()
        Call SolLayerChange("1238")
    End Sub

    <CommandMethod("1239", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1239()
        Call SolLayerChange("1239")
    End Sub

    <CommandMethod("1240", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1240()
        Call SolLayerChange("1240")
    End Sub

    <CommandMethod("1241", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1241()
        Call SolLayerChange("1241")
    End Sub

    <CommandMethod("1242", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1242()
        ' No check limits how often 1242 may run; each invocation makes a fresh call with the same
        ' literal.
        Call SolLayerChange("1242")
    End Sub

    <CommandMethod("1243", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1243()
        Call SolLayerChange("1243")
    End Sub

    <CommandMethod("1244", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1244()
        Call SolLayerChange("1244")
    End Sub

    <CommandMethod("1245", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1245()
        Call SolLayerChange("1245")
    End Sub

    <CommandMethod("1246", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1246()
        Call SolLayerChange("1246")
    End Sub

    <CommandMethod("1247", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1247()
        Call SolLayerChange("1247")
    End Sub

    <CommandMethod("1248", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1248()
        Call SolLayerChange("1248")
    End Sub

    <CommandMethod("1249", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1249()
        Call SolLayerChange("1249")
    End Sub

    <CommandMethod("1250", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1250()
        Call SolLayerChange("1250")
    End Sub

    <CommandMethod("1251", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1251()
        Call SolLayerChange("1251")
    End Sub

    <CommandMethod("1252", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1252()
        ' Each attribute in this block carries UsePickSet and nothing else, so the flags are
        ' identical across all 138 commands. 1252 differs from its neighbours only in the literal.
        Call SolLayerChange("1252")
    End Sub

    <CommandMethod("1253", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1253()
        Call SolLayerChange("1253")
    End Sub

    <CommandMethod("1254", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1254()
        Call SolLayerChange("1254")
    End Sub

    <CommandMethod("1255", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1255()
        Call SolLayerChange("1255")
    End Sub

    <CommandMethod("1256", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1256()
        Call SolLayerChange("1256")
    End Sub

    <CommandMethod("1257", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1257()
        ' The literal passed for 1257 is a compile-time constant string, so the same text reaches
        ' SolLayerChange on every run and in every drawing.
        Call SolLayerChange("1257")
    End Sub

    <CommandMethod("1258", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1258()
        Call SolLayerChange("1258")
    End Sub

    <CommandMethod("1259", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1259()
        Call SolLayerChange("1259")
    End Sub

    <CommandMethod("1260", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1260()
        Call SolLayerChange("1260")
    End Sub

    <CommandMethod("1261", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1261()
        Call SolLayerChange("1261")
    End Sub

    <CommandMethod("1262", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1262()
        Call SolLayerChange("1262")
    End Sub

    <CommandMethod("1263", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1263()
        ' 1263 - 1126 = 137, so this is the second-to-last command, and only 1264 follows it in
        ' this block.
        Call SolLayerChange("1263")
    End Sub

    ''' <summary>
    ''' The block ends at 1264. Nothing builds these commands from a range, so extending it means
    ''' adding a new attribute-and-method pair and writing the next number in all three places.
    ''' </summary>
    <CommandMethod("1264", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand1264()
        ' 1264 - 1126 = 138, which matches the count stated for the block, so this call is the
        ' 138th and last.
        Call SolLayerChange("1264")
    End Sub

End Class
End Namespace
