Imports System.Xml.Serialization
Imports JWW_File_Library
Imports Microsoft.VisualBasic.FileIO
Imports solcad_fw_com
Imports cytalia.My.Resources
Imports SolNumLine.SolCommonClass
Imports SolNumLine.SolIniFileClass
Imports SolNumLine.SolLayerClass
Imports yaong_reg_com

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices

Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand            'SolCADクラスの宣言

    '-180407
    '-----------------------------------------------Sol_幹線・電灯組コマンド----------------------------------------------
    '--------------------------------------------------------
    <CommandMethod("2921", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2921()                          '「幹線・電灯組」コマンドより
        ' The text passed here must match the name in the CommandMethod attribute above. The
        ' handler takes no parameters, so this literal is the only way the number reaches the
        ' shared routine. If the attribute is changed and this string is not, typing 2921 switches
        ' to another number's preset with no error at this level.
        SolLayerChange("2921")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2922", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2922()                          '「幹線・電灯組」コマンドより
        ' CommandFlags.UsePickSet tells AutoCAD to keep any objects the user selected before
        ' typing the command, rather than clearing them when it starts. SolLayerChange is
        ' therefore entered with that selection still available.
        SolLayerChange("2922")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2923", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2923()                          '「幹線・電灯組」コマンドより
        ' Each handler must carry the same four digits in three places: the attribute name, the
        ' method suffix and this argument. The compiler rejects two methods with the same name,
        ' but it checks neither the attribute string nor this literal, so compare both by eye when
        ' a block is copied.
        SolLayerChange("2923")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2924", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2924()                          '「幹線・電灯組」コマンドより
        ' The flags do not include Session, so AutoCAD runs this in the active document's context
        ' and locks that document for the call. SolLayerChange is reached while the drawing the
        ' user typed into is current.
        SolLayerChange("2924")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2925", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2925()                          '「幹線・電灯組」コマンドより
        ' No Try block wraps the call. Any exception SolLayerChange throws for this code leaves
        ' the handler unhandled here and goes straight to AutoCAD's own command handling.
        SolLayerChange("2925")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2926", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2926()                          '「幹線・電灯組」コマンドより
        ' Code 2926 is the sixth command in the range, since 2926 − 2921 + 1 = 6.
        SolLayerChange("2926")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2927", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2927()                          '「幹線・電灯組」コマンドより
        ' Nothing runs after this call, so whatever state SolLayerChange leaves behind is where
        ' the command ends.
        SolLayerChange("2927")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2928", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2928()                          '「幹線・電灯組」コマンドより
        ' SolLayerChange is named without a qualifier. Visual Basic looks for it first among the
        ' members of this partial class, then in the imported namespaces and modules.
        SolLayerChange("2928")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2929", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2929()                          '「幹線・電灯組」コマンドより
        ' The handler is an instance method, not Shared. AutoCAD therefore calls it on an instance
        ' of SolCADNumCommand that it creates for each open document, so instance fields are kept
        ' per drawing.
        SolLayerChange("2929")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2930", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2930()                          '「幹線・電灯組」コマンドより
        ' Code 2930 is the tenth of 138 (2930 − 2921 + 1 = 10), and 3058 − 2930 = 128 codes follow
        ' it.
        SolLayerChange("2930")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2931", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2931()                          '「幹線・電灯組」コマンドより
        ' The attribute gives no group name and only one name string. The local command name
        ' therefore defaults to the same "2931" as the global one.
        SolLayerChange("2931")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2932", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2932()                          '「幹線・電灯組」コマンドより
        ' The pick-first selection kept by UsePickSet is not passed in the call. If it is used,
        ' the called code has to read it from the editor itself.
        SolLayerChange("2932")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2933", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2933()                          '「幹線・電灯組」コマンドより
        ' No transaction is started here. Any read or write of drawing objects for code 2933 has
        ' to open its own transaction inside SolLayerChange.
        SolLayerChange("2933")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2934", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2934()                          '「幹線・電灯組」コマンドより
        ' AutoCAD calls command handlers on its main thread, so this call runs on that thread as
        ' well.
        SolLayerChange("2934")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2935", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2935()                          '「幹線・電灯組」コマンドより
        ' Every code in this file has four digits. Comparing two of them as strings therefore
        ' gives the same order as comparing them as numbers: "2935" sorts before "3001".
        SolLayerChange("2935")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2936", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2936()                          '「幹線・電灯組」コマンドより
        ' The method must stay Public, because AutoCAD only registers public methods that carry
        ' CommandMethod.
        SolLayerChange("2936")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2937", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2937()                          '「幹線・電灯組」コマンドより
        ' Renaming this method does not change the typed command. Only the attribute string
        ' decides what the user types, so 2937 would still run if only the suffix changed.
        SolLayerChange("2937")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2938", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2938()                          '「幹線・電灯組」コマンドより
        ' The class is Partial, so its other files share one member namespace with this one. A
        ' second SolNumberCommand2938 in any of them would be rejected at compile time.
        SolLayerChange("2938")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2939", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2939()                          '「幹線・電灯組」コマンドより
        ' The argument is a constant. The same "2939" is passed on every run, whatever drawing is
        ' open or whatever is selected.
        SolLayerChange("2939")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2940", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2940()                          '「幹線・電灯組」コマンドより
        ' Transparent is not among the flags, so this command cannot be started while another
        ' command is in progress.
        SolLayerChange("2940")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2941", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2941()                          '「幹線・電灯組」コマンドより
        ' NoUndoMarker is not among the flags, so AutoCAD places its usual undo marks around this
        ' command, as it does for any ordinary command.
        SolLayerChange("2941")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2942", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2942()                          '「幹線・電灯組」コマンドより
        ' Neither NoPaperSpace nor NoTileMode is set, so AutoCAD refuses this command in neither
        ' model space nor paper space.
        SolLayerChange("2942")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2943", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2943()                          '「幹線・電灯組」コマンドより
        ' Code 2943 is the 23rd in the range: 2943 − 2921 + 1 = 23.
        SolLayerChange("2943")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2944", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2944()                          '「幹線・電灯組」コマンドより
        ' Code 2944 is the 24th in the range, with 3058 − 2944 = 114 codes still after it.
        SolLayerChange("2944")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2945", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2945()                          '「幹線・電灯組」コマンドより
        ' Code 2945 marks the 25th handler. The whole block of 138 is reached from 2921 by adding
        ' 0 through 137.
        SolLayerChange("2945")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2946", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2946()                          '「幹線・電灯組」コマンドより
        ' The digits "2946" here, the digits in the attribute and the method suffix all have to
        ' agree.
        SolLayerChange("2946")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2947", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2947()                          '「幹線・電灯組」コマンドより
        ' Code 2947 is the 27th of 138. Counting from the end, it is 3058 − 2947 + 1 = 112th.
        SolLayerChange("2947")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2948", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2948()                          '「幹線・電灯組」コマンドより
        ' Code 2948 is the 28th: 2948 − 2921 + 1 = 28.
        SolLayerChange("2948")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2949", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2949()                          '「幹線・電灯組」コマンドより
        ' "2949" is passed as text. A caller that needs the number must convert it; the conversion
        ' yields 2949 only because the literal has no spaces or signs.
        SolLayerChange("2949")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2950", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2950()                          '「幹線・電灯組」コマンドより
        ' Code 2950 is the 30th of 138, and 3058 − 2950 = 108 codes follow it.
        SolLayerChange("2950")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2951", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2951()                          '「幹線・電灯組」コマンドより
        ' Code 2951 sits at position 31, since 2951 − 2921 = 30 codes come before it.
        SolLayerChange("2951")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2952", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2952()                          '「幹線・電灯組」コマンドより
        ' Code 2952 is the 32nd of the range, so 106 codes remain after it (3058 − 2952).
        SolLayerChange("2952")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2953", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2953()                          '「幹線・電灯組」コマンドより
        ' Code 2953 is the 33rd: 2953 − 2921 + 1 = 33.
        SolLayerChange("2953")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2954", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2954()                          '「幹線・電灯組」コマンドより
        ' Code 2954 is the 34th of 138. The handler body is identical to its neighbours except for
        ' this literal.
        SolLayerChange("2954")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2955", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2955()                          '「幹線・電灯組」コマンドより
        ' Code 2955 is the 35th, with 3058 − 2955 = 103 codes after it.
        SolLayerChange("2955")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2956", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2956()                          '「幹線・電灯組」コマンドより
        ' Code 2956 is the 36th of the range: 2956 − 2921 + 1 = 36.
        SolLayerChange("2956")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2957", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2957()                          '「幹線・電灯組」コマンドより
        ' Code 2957 is the 37th. The call passes only this string, so nothing else distinguishes
        ' it from 2956.
        SolLayerChange("2957")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2958", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2958()                          '「幹線・電灯組」コマンドより
        ' Code 2958 is the 38th, and 3058 − 2958 = 100 codes come after it.
        SolLayerChange("2958")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2959", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2959()                          '「幹線・電灯組」コマンドより
        ' Code 2959 is the 39th of 138, with 2959 − 2921 = 38 codes before it.
        SolLayerChange("2959")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2960", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2960()                          '「幹線・電灯組」コマンドより
        ' Code 2960 is the 40th: 2960 − 2921 + 1 = 40.
        SolLayerChange("2960")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2961", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2961()                          '「幹線・電灯組」コマンドより
        ' Code 2961 is the 41st of the range, and 97 codes follow it.
        SolLayerChange("2961")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2962", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2962()                          '「幹線・電灯組」コマンドより
        ' Code 2962 is the 42nd. Counting from the top end, it is 3058 − 2962 + 1 = 97th.
        SolLayerChange("2962")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2963", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2963()                          '「幹線・電灯組」コマンドより
        ' Code 2963 is the 43rd: 2963 − 2921 + 1 = 43.
        SolLayerChange("2963")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2964", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2964()                          '「幹線・電灯組」コマンドより
        ' Code 2964 is the 44th of 138, so 94 codes remain after it.
        SolLayerChange("2964")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2965", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2965()                          '「幹線・電灯組」コマンドより
        ' Code 2965 is the 45th, with 2965 − 2921 = 44 codes before it.
        SolLayerChange("2965")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2966", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2966()                          '「幹線・電灯組」コマンドより
        ' Code 2966 is the 46th in the range: 2966 − 2921 + 1 = 46.
        SolLayerChange("2966")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2967", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2967()                          '「幹線・電灯組」コマンドより
        ' Code 2967 is the 47th, and 3058 − 2967 = 91 codes follow it.
        SolLayerChange("2967")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2968", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2968()                          '「幹線・電灯組」コマンドより
        ' Code 2968 is the 48th of the 138 handlers.
        SolLayerChange("2968")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2969", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2969()                          '「幹線・電灯組」コマンドより
        ' Code 2969 is the 49th: 2969 − 2921 + 1 = 49, leaving 89 after it.
        SolLayerChange("2969")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2970", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2970()                          '「幹線・電灯組」コマンドより
        ' Code 2970 is the 50th handler. 88 more follow it up to 3058.
        SolLayerChange("2970")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2971", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2971()                          '「幹線・電灯組」コマンドより
        ' Code 2971 is the 51st: 2971 − 2921 + 1 = 51.
        SolLayerChange("2971")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2972", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2972()                          '「幹線・電灯組」コマンドより
        ' Code 2972 is the 52nd of the range, with 86 codes after it.
        SolLayerChange("2972")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2973", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2973()                          '「幹線・電灯組」コマンドより
        ' Code 2973 is the 53rd, with 2973 − 2921 = 52 codes before it.
        SolLayerChange("2973")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2974", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2974()                          '「幹線・電灯組」コマンドより
        ' Code 2974 is the 54th: 2974 − 2921 + 1 = 54.
        SolLayerChange("2974")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2975", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2975()                          '「幹線・電灯組」コマンドより
        ' Code 2975 is the 55th of 138, and 3058 − 2975 = 83 codes follow it.
        SolLayerChange("2975")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2976", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2976()                          '「幹線・電灯組」コマンドより
        ' Code 2976 is the 56th in the range.
        SolLayerChange("2976")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2977", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2977()                          '「幹線・電灯組」コマンドより
        ' Code 2977 is the 57th: 2977 − 2921 + 1 = 57, leaving 81 after it.
        SolLayerChange("2977")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2978", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2978()                          '「幹線・電灯組」コマンドより
        ' Code 2978 is the 58th of 138, with 80 codes after it.
        SolLayerChange("2978")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2979", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2979()                          '「幹線・電灯組」コマンドより
        ' Code 2979 is the 59th: 2979 − 2921 + 1 = 59.
        SolLayerChange("2979")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2980", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2980()                          '「幹線・電灯組」コマンドより
        ' Code 2980 is the 60th, with 2980 − 2921 = 59 codes before it.
        SolLayerChange("2980")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2981", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2981()                          '「幹線・電灯組」コマンドより
        ' Code 2981 is the 61st, and 3058 − 2981 = 77 codes follow it.
        SolLayerChange("2981")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2982", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2982()                          '「幹線・電灯組」コマンドより
        ' Code 2982 is the 62nd of the range: 2982 − 2921 + 1 = 62.
        SolLayerChange("2982")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2983", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2983()                          '「幹線・電灯組」コマンドより
        ' Code 2983 is the 63rd, with 75 codes still after it.
        SolLayerChange("2983")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2984", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2984()                          '「幹線・電灯組」コマンドより
        ' Code 2984 is the 64th of 138.
        SolLayerChange("2984")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2985", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2985()                          '「幹線・電灯組」コマンドより
        ' Code 2985 is the 65th: 2985 − 2921 + 1 = 65, leaving 73 after it.
        SolLayerChange("2985")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2986", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2986()                          '「幹線・電灯組」コマンドより
        ' Code 2986 is the 66th, with 2986 − 2921 = 65 codes before it.
        SolLayerChange("2986")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2987", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2987()                          '「幹線・電灯組」コマンドより
        ' Code 2987 is the 67th of the range, and 71 codes follow it.
        SolLayerChange("2987")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2988", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2988()                          '「幹線・電灯組」コマンドより
        ' Code 2988 is the 68th: 2988 − 2921 + 1 = 68.
        SolLayerChange("2988")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2989", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2989()                          '「幹線・電灯組」コマンドより
        ' Code 2989 is the 69th, one before the midpoint of 138 codes. The midpoint falls after 69
        ' codes, between 2989 and 2990.
        SolLayerChange("2989")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2990", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2990()                          '「幹線・電灯組」コマンドより
        ' Code 2990 is the 70th, the first in the upper half. 3058 − 2990 + 1 = 69 codes, this one
        ' included, make up that half.
        SolLayerChange("2990")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2991", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2991()                          '「幹線・電灯組」コマンドより
        ' Code 2991 is the 71st: 2991 − 2921 + 1 = 71.
        SolLayerChange("2991")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2992", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2992()                          '「幹線・電灯組」コマンドより
        ' Code 2992 is the 72nd of 138, with 66 codes after it.
        SolLayerChange("2992")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2993", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2993()                          '「幹線・電灯組」コマンドより
        ' Code 2993 is the 73rd, with 2993 − 2921 = 72 codes before it.
        SolLayerChange("2993")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2994", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2994()                          '「幹線・電灯組」コマンドより
        ' Code 2994 is the 74th: 2994 − 2921 + 1 = 74.
        SolLayerChange("2994")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2995", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2995()                          '「幹線・電灯組」コマンドより
        ' Code 2995 is the 75th, and 3058 − 2995 = 63 codes follow it.
        SolLayerChange("2995")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2996", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2996()                          '「幹線・電灯組」コマンドより
        ' Code 2996 is the 76th of the range.
        SolLayerChange("2996")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2997", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2997()                          '「幹線・電灯組」コマンドより
        ' Code 2997 is the 77th: 2997 − 2921 + 1 = 77, leaving 61 after it.
        SolLayerChange("2997")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2998", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2998()                          '「幹線・電灯組」コマンドより
        ' Code 2998 is the 78th of 138, with 60 codes after it.
        SolLayerChange("2998")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("2999", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand2999()                          '「幹線・電灯組」コマンドより
        ' Code 2999 is the 79th and the last below 3000. The next handler keeps the same
        ' four-digit width.
        SolLayerChange("2999")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3000", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3000()                          '「幹線・電灯組」コマンドより
        ' The sequence runs from 2999 to 3000 without a gap. Every integer from 2921 to 3058 has a
        ' command, 3058 − 2921 + 1 = 138 in all. A code outside that range, or one deleted from
        ' it, is not a command AutoCAD knows, and typing it does nothing from this class.
        SolLayerChange("3000")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3001", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3001()                          '「幹線・電灯組」コマンドより
        ' The code is passed as text, not as an Integer, so its exact characters are what
        ' SolLayerChange receives. "3001" with a leading zero or a trailing space would be a
        ' different string from the one the attribute registers.
        SolLayerChange("3001")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3002", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3002()                          '「幹線・電灯組」コマンドより
        ' Code 3002 is the 82nd: 3002 − 2921 + 1 = 82.
        SolLayerChange("3002")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3003", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3003()                          '「幹線・電灯組」コマンドより
        ' Code 3003 is the 83rd, and 3058 − 3003 = 55 codes follow it.
        SolLayerChange("3003")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3004", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3004()                          '「幹線・電灯組」コマンドより
        ' Code 3004 is the 84th of 138, with 83 codes before it.
        SolLayerChange("3004")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3005", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3005()                          '「幹線・電灯組」コマンドより
        ' Code 3005 is the 85th: 3005 − 2921 + 1 = 85.
        SolLayerChange("3005")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3006", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3006()                          '「幹線・電灯組」コマンドより
        ' Code 3006 is the 86th, with 52 codes still after it.
        SolLayerChange("3006")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3007", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3007()                          '「幹線・電灯組」コマンドより
        ' Code 3007 is the 87th of the range.
        SolLayerChange("3007")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3008", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3008()                          '「幹線・電灯組」コマンドより
        ' Code 3008 is the 88th: 3008 − 2921 + 1 = 88, leaving 50 after it.
        SolLayerChange("3008")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3009", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3009()                          '「幹線・電灯組」コマンドより
        ' Code 3009 is the 89th, with 3009 − 2921 = 88 codes before it.
        SolLayerChange("3009")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3010", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3010()                          '「幹線・電灯組」コマンドより
        ' Code 3010 is the 90th of 138, and 48 codes follow it.
        SolLayerChange("3010")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3011", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3011()                          '「幹線・電灯組」コマンドより
        ' Code 3011 is the 91st: 3011 − 2921 + 1 = 91.
        SolLayerChange("3011")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3012", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3012()                          '「幹線・電灯組」コマンドより
        ' Code 3012 is the 92nd, with 3058 − 3012 = 46 codes after it.
        SolLayerChange("3012")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3013", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3013()                          '「幹線・電灯組」コマンドより
        ' Code 3013 is the 93rd of the range.
        SolLayerChange("3013")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3014", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3014()                          '「幹線・電灯組」コマンドより
        ' Code 3014 is the 94th: 3014 − 2921 + 1 = 94, leaving 44 after it.
        SolLayerChange("3014")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3015", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3015()                          '「幹線・電灯組」コマンドより
        ' Code 3015 is the 95th, with 94 codes before it.
        SolLayerChange("3015")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3016", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3016()                          '「幹線・電灯組」コマンドより
        ' Code 3016 is the 96th of 138, and 42 codes follow it.
        SolLayerChange("3016")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3017", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3017()                          '「幹線・電灯組」コマンドより
        ' Code 3017 is the 97th: 3017 − 2921 + 1 = 97.
        SolLayerChange("3017")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3018", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3018()                          '「幹線・電灯組」コマンドより
        ' Code 3018 is the 98th, with 3058 − 3018 = 40 codes after it.
        SolLayerChange("3018")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3019", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3019()                          '「幹線・電灯組」コマンドより
        ' Code 3019 is the 99th of the range.
        SolLayerChange("3019")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3020", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3020()                          '「幹線・電灯組」コマンドより
        ' Code 3020 is the 100th: 3020 − 2921 + 1 = 100, leaving 38 after it.
        SolLayerChange("3020")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3021", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3021()                          '「幹線・電灯組」コマンドより
        ' Code 3021 is the 101st, with 100 codes before it.
        SolLayerChange("3021")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3022", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3022()                          '「幹線・電灯組」コマンドより
        ' Code 3022 is the 102nd of 138, and 36 codes follow it.
        SolLayerChange("3022")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3023", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3023()                          '「幹線・電灯組」コマンドより
        ' Code 3023 is the 103rd: 3023 − 2921 + 1 = 103.
        SolLayerChange("3023")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3024", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3024()                          '「幹線・電灯組」コマンドより
        ' Code 3024 is the 104th, with 3058 − 3024 = 34 codes after it.
        SolLayerChange("3024")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3025", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3025()                          '「幹線・電灯組」コマンドより
        ' Code 3025 is the 105th of the range.
        SolLayerChange("3025")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3026", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3026()                          '「幹線・電灯組」コマンドより
        ' Code 3026 is the 106th: 3026 − 2921 + 1 = 106, leaving 32 after it.
        SolLayerChange("3026")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3027", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3027()                          '「幹線・電灯組」コマンドより
        ' Code 3027 is the 107th, with 106 codes before it.
        SolLayerChange("3027")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3028", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3028()                          '「幹線・電灯組」コマンドより
        ' Code 3028 is the 108th of 138, and 30 codes follow it.
        SolLayerChange("3028")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3029", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3029()                          '「幹線・電灯組」コマンドより
        ' Code 3029 is the 109th: 3029 − 2921 + 1 = 109.
        SolLayerChange("3029")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3030", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3030()                          '「幹線・電灯組」コマンドより
        ' Code 3030 is the 110th, with 3058 − 3030 = 28 codes after it.
        SolLayerChange("3030")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3031", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3031()                          '「幹線・電灯組」コマンドより
        ' Code 3031 is the 111th of the range.
        SolLayerChange("3031")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3032", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3032()                          '「幹線・電灯組」コマンドより
        ' Code 3032 is the 112th: 3032 − 2921 + 1 = 112, leaving 26 after it.
        SolLayerChange("3032")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3033", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3033()                          '「幹線・電灯組」コマンドより
        ' Code 3033 is the 113th, with 112 codes before it.
        SolLayerChange("3033")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3034", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3034()                          '「幹線・電灯組」コマンドより
        ' Code 3034 is the 114th of 138, and 24 codes follow it.
        SolLayerChange("3034")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3035", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3035()                          '「幹線・電灯組」コマンドより
        ' Code 3035 is the 115th: 3035 − 2921 + 1 = 115.
        SolLayerChange("3035")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3036", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3036()                          '「幹線・電灯組」コマンドより
        ' Code 3036 is the 116th, with 3058 − 3036 = 22 codes after it.
        SolLayerChange("3036")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3037", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3037()                          '「幹線・電灯組」コマンドより
        ' Code 3037 is the 117th of the range.
        SolLayerChange("3037")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3038", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3038()                          '「幹線・電灯組」コマンドより
        ' Code 3038 is the 118th: 3038 − 2921 + 1 = 118, leaving 20 after it.
        SolLayerChange("3038")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3039", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3039()                          '「幹線・電灯組」コマンドより
        ' Code 3039 is the 119th, with 118 codes before it.
        SolLayerChange("3039")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3040", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3040()                          '「幹線・電灯組」コマンドより
        ' Code 3040 is the 120th of 138, and 18 codes follow it.
        SolLayerChange("3040")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3041", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3041()                          '「幹線・電灯組」コマンドより
        ' Code 3041 is the 121st: 3041 − 2921 + 1 = 121.
        SolLayerChange("3041")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3042", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3042()                          '「幹線・電灯組」コマンドより
        ' Code 3042 is the 122nd, with 3058 − 3042 = 16 codes after it.
        SolLayerChange("3042")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3043", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3043()                          '「幹線・電灯組」コマンドより
        ' Code 3043 is the 123rd of the range.
        SolLayerChange("3043")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3044", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3044()                          '「幹線・電灯組」コマンドより
        ' Code 3044 is the 124th: 3044 − 2921 + 1 = 124, leaving 14 after it.
        SolLayerChange("3044")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3045", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3045()                          '「幹線・電灯組」コマンドより
        ' Code 3045 is the 125th, with 124 codes before it.
        SolLayerChange("3045")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3046", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3046()                          '「幹線・電灯組」コマンドより
        ' Code 3046 is the 126th of 138, and 12 codes follow it.
        SolLayerChange("3046")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3047", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3047()                          '「幹線・電灯組」コマンドより
        ' Code 3047 is the 127th: 3047 − 2921 + 1 = 127.
        SolLayerChange("3047")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3048", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3048()                          '「幹線・電灯組」コマンドより
        ' Code 3048 is the 128th, with 3058 − 3048 = 10 codes after it.
        SolLayerChange("3048")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3049", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3049()                          '「幹線・電灯組」コマンドより
        ' Code 3049 is the 129th of the range.
        SolLayerChange("3049")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3050", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3050()                          '「幹線・電灯組」コマンドより
        ' Code 3050 is the 130th: 3050 − 2921 + 1 = 130, leaving 8 after it.
        SolLayerChange("3050")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3051", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3051()                          '「幹線・電灯組」コマンドより
        ' Code 3051 is the 131st, with 130 codes before it.
        SolLayerChange("3051")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3052", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3052()                          '「幹線・電灯組」コマンドより
        ' Code 3052 is the 132nd of 138, and 6 codes follow it.
        SolLayerChange("3052")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3053", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3053()                          '「幹線・電灯組」コマンドより
        ' Code 3053 is the 133rd: 3053 − 2921 + 1 = 133.
        SolLayerChange("3053")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3054", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3054()                          '「幹線・電灯組」コマンドより
        ' Code 3054 is the 134th, with 3058 − 3054 = 4 codes after it.
        SolLayerChange("3054")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3055", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3055()                          '「幹線・電灯組」コマンドより
        ' Code 3055 is the 135th of the range, three from the end.
        SolLayerChange("3055")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3056", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3056()                          '「幹線・電灯組」コマンドより
        ' Code 3056 is the 136th: 3056 − 2921 + 1 = 136, leaving 2 after it.
        SolLayerChange("3056")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3057", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3057()                          '「幹線・電灯組」コマンドより
        ' Code 3057 is the 137th, the second-to-last. Only 3058 follows it.
        SolLayerChange("3057")
    End Sub
    '--------------------------------------------------------
    <CommandMethod("3058", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3058()                          '「幹線・電灯組」コマンドより
        ' This is the last registered code. To extend the range, add a block with a new
        ' CommandMethod name, a matching SolNumberCommand suffix and the same digits in this
        ' argument. Reusing an existing attribute name would register the same typed code twice,
        ' which nothing at compile time catches.
        SolLayerChange("3058")
    End Sub


End Class
End Namespace
