Imports System.Runtime.CompilerServices
Imports System.Reflection.Assembly
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.MyClassLibrary
Imports cytalia.RalriLia.SolCADClass.SolUtil

Namespace AutoCadCommand

Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' UsePickSet keeps the objects the user selected before typing the number as the pickfirst set
    ''' when the command starts. Without the flag, AutoCAD clears that set and the shared routine
    ''' starts with no preselected objects. Every command here needs the flag for the same reason.
    ''' </summary>
    <CommandMethod("7061", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7061()
        ' The string passed must be the same text as the command name in the attribute above. The
        ' routine receives only this string, so a mismatch such as "7062" under command 7061 would
        ' quietly act on another number's layer while the prompt shows 7061.
        SolLayerChange("7061")
    End Sub

    ''' <summary>
    ''' The single string in the attribute is the command's global name, and because no separate
    ''' local name is given it is also the local name. The user starts this routine by typing 7062
    ''' at the command line. The method name SolNumberCommand7062 is never typed and only has to be
    ''' unique within the class.
    ''' </summary>
    <CommandMethod("7062", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7062()
        ' The code is passed as a string literal, not a number, so it reaches SolLayerChange
        ' exactly as written. This method does no parsing, padding or range check, and what
        ' happens with an unexpected code is decided inside SolLayerChange.
        SolLayerChange("7062")
    End Sub

    ''' <summary>
    ''' UsePickSet is the only flag, so the command is modal. CommandFlags.Modal is the zero value
    ''' of the enumeration, so OR-ing in nothing else leaves it in force. As a result the command
    ''' cannot be started transparently while another command is running.
    ''' </summary>
    <CommandMethod("7063", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7063()
        ' Nothing here catches exceptions, so any failure inside SolLayerChange propagates out of
        ' this Sub to AutoCAD's command dispatcher. Error handling for every code in this file
        ' therefore lives only in that shared routine.
        SolLayerChange("7063")
    End Sub

    ''' <summary>
    ''' AutoCAD requires a command method to be a public Sub with no parameters. The code therefore
    ''' cannot be handed in as an argument, and each number gets its own wrapper method instead.
    ''' </summary>
    <CommandMethod("7064", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7064()
        SolLayerChange("7064")
    End Sub

    ''' <summary>
    ''' These are instance methods. AutoCAD creates one instance of SolCADNumCommand per document
    ''' the first time one of its instance commands runs there, and reuses that instance for later
    ''' commands in the same document. Instance fields of the class are therefore kept per drawing
    ''' rather than shared across drawings.
    ''' </summary>
    <CommandMethod("7065", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7065()
        SolLayerChange("7065")
    End Sub

    <CommandMethod("7066", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7066()
        SolLayerChange("7066")
    End Sub

    <CommandMethod("7067", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7067()
        SolLayerChange("7067")
    End Sub

    <CommandMethod("7068", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7068()
        SolLayerChange("7068")
    End Sub

    <CommandMethod("7069", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7069()
        SolLayerChange("7069")
    End Sub

    <CommandMethod("7070", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7070()
        SolLayerChange("7070")
    End Sub

    <CommandMethod("7071", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7071()
        SolLayerChange("7071")
    End Sub

    <CommandMethod("7072", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7072()
        SolLayerChange("7072")
    End Sub

    <CommandMethod("7073", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7073()
        SolLayerChange("7073")
    End Sub

    <CommandMethod("7074", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7074()
        SolLayerChange("7074")
    End Sub

    <CommandMethod("7075", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7075()
        SolLayerChange("7075")
    End Sub

    <CommandMethod("7076", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7076()
        SolLayerChange("7076")
    End Sub

    <CommandMethod("7077", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7077()
        SolLayerChange("7077")
    End Sub

    <CommandMethod("7078", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7078()
        SolLayerChange("7078")
    End Sub

    <CommandMethod("7079", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7079()
        SolLayerChange("7079")
    End Sub

    ''' <summary>
    ''' The blocks run without a gap from 7061 to 7198, 138 commands in all. Each block differs from
    ''' its neighbours only in the four digits, which appear three times: in the attribute, in the
    ''' method name and in the call.
    ''' </summary>
    <CommandMethod("7080", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7080()
        SolLayerChange("7080")
    End Sub

    <CommandMethod("7081", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7081()
        SolLayerChange("7081")
    End Sub

    <CommandMethod("7082", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7082()
        SolLayerChange("7082")
    End Sub

    <CommandMethod("7083", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7083()
        SolLayerChange("7083")
    End Sub

    <CommandMethod("7084", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7084()
        SolLayerChange("7084")
    End Sub

    <CommandMethod("7085", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7085()
        SolLayerChange("7085")
    End Sub

    <CommandMethod("7086", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7086()
        SolLayerChange("7086")
    End Sub

    <CommandMethod("7087", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7087()
        SolLayerChange("7087")
    End Sub

    <CommandMethod("7088", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7088()
        SolLayerChange("7088")
    End Sub

    <CommandMethod("7089", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7089()
        SolLayerChange("7089")
    End Sub

    <CommandMethod("7090", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7090()
        SolLayerChange("7090")
    End Sub

    <CommandMethod("7091", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7091()
        SolLayerChange("7091")
    End Sub

    <CommandMethod("7092", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7092()
        SolLayerChange("7092")
    End Sub

    <CommandMethod("7093", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7093()
        SolLayerChange("7093")
    End Sub

    <CommandMethod("7094", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7094()
        SolLayerChange("7094")
    End Sub

    <CommandMethod("7095", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7095()
        SolLayerChange("7095")
    End Sub

    <CommandMethod("7096", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7096()
        SolLayerChange("7096")
    End Sub

    <CommandMethod("7097", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7097()
        SolLayerChange("7097")
    End Sub

    <CommandMethod("7098", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7098()
        SolLayerChange("7098")
    End Sub

    <CommandMethod("7099", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7099()
        SolLayerChange("7099")
    End Sub

    <CommandMethod("7100", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7100()
        ' Going from 7099 to 7100 changes nothing in the pattern. Each code is written out as text
        ' rather than computed, so the rollover of the hundreds digit needs no special handling.
        SolLayerChange("7100")
    End Sub

    <CommandMethod("7101", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7101()
        SolLayerChange("7101")
    End Sub

    <CommandMethod("7102", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7102()
        SolLayerChange("7102")
    End Sub

    <CommandMethod("7103", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7103()
        SolLayerChange("7103")
    End Sub

    <CommandMethod("7104", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7104()
        SolLayerChange("7104")
    End Sub

    <CommandMethod("7105", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7105()
        SolLayerChange("7105")
    End Sub

    <CommandMethod("7106", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7106()
        SolLayerChange("7106")
    End Sub

    <CommandMethod("7107", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7107()
        SolLayerChange("7107")
    End Sub

    <CommandMethod("7108", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7108()
        SolLayerChange("7108")
    End Sub

    <CommandMethod("7109", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7109()
        SolLayerChange("7109")
    End Sub

    <CommandMethod("7110", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7110()
        SolLayerChange("7110")
    End Sub

    <CommandMethod("7111", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7111()
        SolLayerChange("7111")
    End Sub

    <CommandMethod("7112", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7112()
        SolLayerChange("7112")
    End Sub

    <CommandMethod("7113", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7113()
        SolLayerChange("7113")
    End Sub

    <CommandMethod("7114", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7114()
        SolLayerChange("7114")
    End Sub

    <CommandMethod("7115", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7115()
        SolLayerChange("7115")
    End Sub

    <CommandMethod("7116", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7116()
        SolLayerChange("7116")
    End Sub

    <CommandMethod("7117", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7117()
        SolLayerChange("7117")
    End Sub

    <CommandMethod("7118", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7118()
        SolLayerChange("7118")
    End Sub

    <CommandMethod("7119", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7119()
        SolLayerChange("7119")
    End Sub

    <CommandMethod("7120", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7120()
        SolLayerChange("7120")
    End Sub

    <CommandMethod("7121", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7121()
        SolLayerChange("7121")
    End Sub

    <CommandMethod("7122", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7122()
        SolLayerChange("7122")
    End Sub

    <CommandMethod("7123", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7123()
        SolLayerChange("7123")
    End Sub

    <CommandMethod("7124", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7124()
        SolLayerChange("7124")
    End Sub

    <CommandMethod("7125", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7125()
        SolLayerChange("7125")
    End Sub

    <CommandMethod("7126", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7126()
        SolLayerChange("7126")
    End Sub

    <CommandMethod("7127", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7127()
        SolLayerChange("7127")
    End Sub

    <CommandMethod("7128", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7128()
        SolLayerChange("7128")
    End Sub

    <CommandMethod("7129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7129()
        SolLayerChange("7129")
    End Sub

    <CommandMethod("7130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7130()
        SolLayerChange("7130")
    End Sub

    <CommandMethod("7131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7131()
        SolLayerChange("7131")
    End Sub

    <CommandMethod("7132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7132()
        SolLayerChange("7132")
    End Sub

    <CommandMethod("7133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7133()
        SolLayerChange("7133")
    End Sub

    <CommandMethod("7134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7134()
        SolLayerChange("7134")
    End Sub

    <CommandMethod("7135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7135()
        SolLayerChange("7135")
    End Sub

    ''' <summary>
    ''' When a block is edited, compare the three copies of its digits. Here the attribute, the
    ''' method name suffix and the call argument all read 7136, and a mismatch in any one of them
    ''' breaks the pairing between the typed command and the code the routine receives.
    ''' </summary>
    <CommandMethod("7136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7136()
        SolLayerChange("7136")
    End Sub

    <CommandMethod("7137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7137()
        SolLayerChange("7137")
    End Sub

    <CommandMethod("7138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7138()
        SolLayerChange("7138")
    End Sub

    <CommandMethod("7139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7139()
        SolLayerChange("7139")
    End Sub

    <CommandMethod("7140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7140()
        SolLayerChange("7140")
    End Sub

    <CommandMethod("7141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7141()
        SolLayerChange("7141")
    End Sub

    <CommandMethod("7142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7142()
        SolLayerChange("7142")
    End Sub

    <CommandMethod("7143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7143()
        SolLayerChange("7143")
    End Sub

    <CommandMethod("7144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7144()
        SolLayerChange("7144")
    End Sub

    <CommandMethod("7145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7145()
        SolLayerChange("7145")
    End Sub

    <CommandMethod("7146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7146()
        SolLayerChange("7146")
    End Sub

    <CommandMethod("7147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7147()
        SolLayerChange("7147")
    End Sub

    <CommandMethod("7148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7148()
        SolLayerChange("7148")
    End Sub

    <CommandMethod("7149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7149()
        SolLayerChange("7149")
    End Sub

    <CommandMethod("7150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7150()
        SolLayerChange("7150")
    End Sub

    <CommandMethod("7151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7151()
        SolLayerChange("7151")
    End Sub

    <CommandMethod("7152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7152()
        SolLayerChange("7152")
    End Sub

    <CommandMethod("7153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7153()
        SolLayerChange("7153")
    End Sub

    <CommandMethod("7154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7154()
        SolLayerChange("7154")
    End Sub

    <CommandMethod("7155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7155()
        SolLayerChange("7155")
    End Sub

    <CommandMethod("7156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7156()
        SolLayerChange("7156")
    End Sub

    <CommandMethod("7157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7157()
        SolLayerChange("7157")
    End Sub

    <CommandMethod("7158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7158()
        SolLayerChange("7158")
    End Sub

    <CommandMethod("7159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7159()
        SolLayerChange("7159")
    End Sub

    <CommandMethod("7160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7160()
        SolLayerChange("7160")
    End Sub

    <CommandMethod("7161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7161()
        SolLayerChange("7161")
    End Sub

    <CommandMethod("7162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7162()
        SolLayerChange("7162")
    End Sub

    <CommandMethod("7163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7163()
        SolLayerChange("7163")
    End Sub

    <CommandMethod("7164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7164()
        SolLayerChange("7164")
    End Sub

    <CommandMethod("7165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7165()
        SolLayerChange("7165")
    End Sub

    <CommandMethod("7166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7166()
        SolLayerChange("7166")
    End Sub

    <CommandMethod("7167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7167()
        SolLayerChange("7167")
    End Sub

    <CommandMethod("7168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7168()
        SolLayerChange("7168")
    End Sub

    <CommandMethod("7169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7169()
        SolLayerChange("7169")
    End Sub

    <CommandMethod("7170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7170()
        SolLayerChange("7170")
    End Sub

    <CommandMethod("7171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7171()
        SolLayerChange("7171")
    End Sub

    <CommandMethod("7172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7172()
        SolLayerChange("7172")
    End Sub

    <CommandMethod("7173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7173()
        SolLayerChange("7173")
    End Sub

    <CommandMethod("7174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7174()
        SolLayerChange("7174")
    End Sub

    <CommandMethod("7175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7175()
        SolLayerChange("7175")
    End Sub

    <CommandMethod("7176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7176()
        SolLayerChange("7176")
    End Sub

    <CommandMethod("7177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7177()
        SolLayerChange("7177")
    End Sub

    <CommandMethod("7178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7178()
        SolLayerChange("7178")
    End Sub

    <CommandMethod("7179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7179()
        SolLayerChange("7179")
    End Sub

    <CommandMethod("7180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7180()
        SolLayerChange("7180")
    End Sub

    <CommandMethod("7181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7181()
        SolLayerChange("7181")
    End Sub

    <CommandMethod("7182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7182()
        SolLayerChange("7182")
    End Sub

    <CommandMethod("7183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7183()
        SolLayerChange("7183")
    End Sub

    <CommandMethod("7184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7184()
        SolLayerChange("7184")
    End Sub

    <CommandMethod("7185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7185()
        SolLayerChange("7185")
    End Sub

    <CommandMethod("7186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7186()
        SolLayerChange("7186")
    End Sub

    <CommandMethod("7187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7187()
        SolLayerChange("7187")
    End Sub

    <CommandMethod("7188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7188()
        SolLayerChange("7188")
    End Sub

    <CommandMethod("7189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7189()
        SolLayerChange("7189")
    End Sub

    <CommandMethod("7190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7190()
        SolLayerChange("7190")
    End Sub

    <CommandMethod("7191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7191()
        SolLayerChange("7191")
    End Sub

    <CommandMethod("7192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7192()
        SolLayerChange("7192")
    End Sub

    <CommandMethod("7193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7193()
        SolLayerChange("7193")
    End Sub

    <CommandMethod("7194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7194()
        SolLayerChange("7194")
    End Sub

    <CommandMethod("7195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7195()
        SolLayerChange("7195")
    End Sub

    <CommandMethod("7196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7196()
        SolLayerChange("7196")
    End Sub

    <CommandMethod("7197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7197()
        ' The registered names stop at 7198. A number outside 7061 to 7198 typed at the command
        ' line reaches none of these methods, because AutoCAD dispatches only on registered
        ' command names.
        SolLayerChange("7197")
    End Sub

    ''' <summary>
    ''' A code past 7198 needs its own method with a new method name, its own attribute carrying
    ''' UsePickSet, and the same number in the call. Copying a block without changing both numbers
    ''' leaves either a duplicate command name or a command that passes the wrong code.
    ''' </summary>
    <CommandMethod("7198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand7198()
        ' As in every block above, the command ends when SolLayerChange returns. No value is
        ' returned and nothing follows the call, so any prompting or selection handling for 7198
        ' happens inside that routine.
        SolLayerChange("7198")
    End Sub


End Class
End Namespace
