Imports Autodesk.AutoCAD.Runtime
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

#Region "コマンド数値"
#Region "3059-3076"

    ''' <summary>
    ''' The name in CommandMethod is exactly what the designer types, so it must stay digits only
    ''' and match the number in the method name and in the SolLayerChange argument. UsePickSet lets
    ''' the command use objects the designer selected before typing the number. Without the flag,
    ''' that preselection would not be available to the command.
    ''' </summary>
    <CommandMethod("3059", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3059()
        ' The string argument is the layer code, not the command name, so the two can drift apart
        ' when a block is copied. For example, if this line passed "3060", typing 3059 would
        ' switch to the layer for 3060. The compiler does not check that the names agree.
        SolLayerChange("3059")
    End Sub
    ''' <summary>
    ''' Command names must stay unique among the commands AutoCAD loads. Repeating an existing
    ''' number in a new attribute makes the two registrations clash instead of adding a second
    ''' command.
    ''' </summary>
    <CommandMethod("3060", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3060()
        ' Each body in this class is this one call with a literal string. Nothing here reads the
        ' preselection, prompts the user or checks a result, so whatever the command does with the
        ' selected objects is done inside SolLayerChange.
        SolLayerChange("3060")
    End Sub
    ''' <summary>
    ''' An attribute binds to the declaration right after it, so each CommandMethod line must stay
    ''' directly above its own Sub. A comment may sit between them, but inserting another member
    ''' there would attach this command name to that member instead.
    ''' </summary>
    <CommandMethod("3061", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3061()
        ' The literal is passed as a String, not an Integer, so it reaches SolLayerChange exactly
        ' as written. No conversion or arithmetic happens on the way, and "3061" here is the same
        ' text the designer typed to start the command.
        SolLayerChange("3061")
    End Sub
    ''' <summary>
    ''' The Sub is Public and takes no parameters, which is the shape AutoCAD expects of a command
    ''' method. Apart from the pick set, the command's only input is the hard-coded string in the
    ''' body.
    ''' </summary>
    <CommandMethod("3062", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3062()
        ' The Sub is an instance method rather than Shared, so AutoCAD creates an instance of
        ' SolNumberCommand for each document on first use. Any instance state the class keeps is
        ' therefore separate for each open drawing.
        SolLayerChange("3062")
    End Sub
    ''' <summary>
    ''' CommandFlags.Modal has the value 0, so a flag set of UsePickSet alone still gives a modal
    ''' command. It cannot be started while another command is active, for example as a transparent
    ''' call such as '3063.
    ''' </summary>
    <CommandMethod("3063", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3063()
        ' No Try block surrounds the call, so an exception thrown from SolLayerChange propagates
        ' out of this method to whatever dispatched the command. Nothing here reports or recovers
        ' from it.
        SolLayerChange("3063")
    End Sub
    ''' <summary>
    ''' The compiler rejects two methods with the same name in one class, but it does not compare
    ''' the strings inside CommandMethod attributes. A duplicated method name fails at build time,
    ''' while a duplicated command number only shows up when AutoCAD loads the assembly.
    ''' </summary>
    <CommandMethod("3064", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3064()
        ' For command 3064 the number appears three times: in the attribute, in the method name
        ' SolNumberCommand3064 and in the argument. Only the attribute decides what the designer
        ' types, and only the argument decides what SolLayerChange receives.
        SolLayerChange("3064")
    End Sub
    <CommandMethod("3065", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3065()
        SolLayerChange("3065")
    End Sub
    <CommandMethod("3066", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3066()
        SolLayerChange("3066")
    End Sub
    <CommandMethod("3067", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3067()
        SolLayerChange("3067")
    End Sub
    <CommandMethod("3068", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3068()
        SolLayerChange("3068")
    End Sub
    <CommandMethod("3069", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3069()
        SolLayerChange("3069")
    End Sub
    <CommandMethod("3070", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3070()
        SolLayerChange("3070")
    End Sub
    <CommandMethod("3071", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3071()
        SolLayerChange("3071")
    End Sub
    <CommandMethod("3072", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3072()
        SolLayerChange("3072")
    End Sub
    <CommandMethod("3073", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3073()
        SolLayerChange("3073")
    End Sub
    <CommandMethod("3074", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3074()
        SolLayerChange("3074")
    End Sub
    <CommandMethod("3075", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3075()
        SolLayerChange("3075")
    End Sub
    <CommandMethod("3076", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3076()
        SolLayerChange("3076")
    End Sub
#End Region
#Region "3077-3094"
    ''' <summary>
    ''' Regions only group the source for folding in the editor. They have no effect on which
    ''' commands are registered or in what order, so their labels must be kept right by hand.
    ''' </summary>
    <CommandMethod("3077", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3077()
        ' This block runs from 3077 to 3094, which is 3094 - 3077 + 1 = 18 commands. It starts one
        ' past 3076, where the first block ended.
        SolLayerChange("3077")
    End Sub
    <CommandMethod("3078", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3078()
        SolLayerChange("3078")
    End Sub
    <CommandMethod("3079", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3079()
        SolLayerChange("3079")
    End Sub
    <CommandMethod("3080", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3080()
        ' Every command in this file passes a four-digit string, so the argument is always four
        ' characters long. Because the widths are equal, text order and numeric order agree:
        ' "3080" sorts before "3100" either way.
        SolLayerChange("3080")
    End Sub
    <CommandMethod("3081", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3081()
        SolLayerChange("3081")
    End Sub
    <CommandMethod("3082", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3082()
        SolLayerChange("3082")
    End Sub
    <CommandMethod("3083", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3083()
        SolLayerChange("3083")
    End Sub
    ''' <summary>
    ''' The pick set flag only keeps the preselection alive into the command. Reading it is up to
    ''' the called method, for example through Editor.SelectImplied, because this body passes no
    ''' selection along.
    ''' </summary>
    <CommandMethod("3084", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3084()
        SolLayerChange("3084")
    End Sub
    <CommandMethod("3085", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3085()
        SolLayerChange("3085")
    End Sub
    <CommandMethod("3086", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3086()
        SolLayerChange("3086")
    End Sub
    <CommandMethod("3087", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3087()
        SolLayerChange("3087")
    End Sub
    <CommandMethod("3088", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3088()
        SolLayerChange("3088")
    End Sub
    <CommandMethod("3089", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3089()
        ' The body receives no argument saying which name was typed. That is why each number needs
        ' its own method with its own literal, rather than one shared method serving several
        ' numbers.
        SolLayerChange("3089")
    End Sub
    <CommandMethod("3090", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3090()
        SolLayerChange("3090")
    End Sub
    <CommandMethod("3091", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3091()
        SolLayerChange("3091")
    End Sub
    <CommandMethod("3092", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3092()
        SolLayerChange("3092")
    End Sub
    <CommandMethod("3093", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3093()
        SolLayerChange("3093")
    End Sub
    <CommandMethod("3094", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3094()
        SolLayerChange("3094")
    End Sub
#End Region
#Region "3095-3113"
    ''' <summary>
    ''' This block holds 19 commands, 3095 to 3113. The first two blocks hold 18 each. Block sizes
    ''' differ throughout, so a label cannot be worked out from the size of the block before it.
    ''' </summary>
    <CommandMethod("3095", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3095()
        SolLayerChange("3095")
    End Sub
    <CommandMethod("3096", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3096()
        SolLayerChange("3096")
    End Sub
    <CommandMethod("3097", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3097()
        SolLayerChange("3097")
    End Sub
    <CommandMethod("3098", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3098()
        SolLayerChange("3098")
    End Sub
    <CommandMethod("3099", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3099()
        SolLayerChange("3099")
    End Sub
    ''' <summary>
    ''' 3100 is the first code past the 3099 boundary. The width stays at four digits, so the
    ''' command name, the method name and the argument keep the same pattern as the codes before it.
    ''' </summary>
    <CommandMethod("3100", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3100()
        SolLayerChange("3100")
    End Sub
    <CommandMethod("3101", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3101()
        SolLayerChange("3101")
    End Sub
    <CommandMethod("3102", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3102()
        SolLayerChange("3102")
    End Sub
    <CommandMethod("3103", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3103()
        SolLayerChange("3103")
    End Sub
    <CommandMethod("3104", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3104()
        SolLayerChange("3104")
    End Sub
    <CommandMethod("3105", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3105()
        SolLayerChange("3105")
    End Sub
    <CommandMethod("3106", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3106()
        SolLayerChange("3106")
    End Sub
    <CommandMethod("3107", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3107()
        ' Changing the flags for one command affects only that command. Each attribute carries its
        ' own CommandFlags value, so the commands here agree only because every attribute repeats
        ' UsePickSet.
        SolLayerChange("3107")
    End Sub
    <CommandMethod("3108", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3108()
        SolLayerChange("3108")
    End Sub
    <CommandMethod("3109", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3109()
        SolLayerChange("3109")
    End Sub
    <CommandMethod("3110", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3110()
        SolLayerChange("3110")
    End Sub
    <CommandMethod("3111", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3111()
        SolLayerChange("3111")
    End Sub
    <CommandMethod("3112", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3112()
        SolLayerChange("3112")
    End Sub
    <CommandMethod("3113", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3113()
        SolLayerChange("3113")
    End Sub
#End Region
#Region "3114-3131"
    ''' <summary>
    ''' This block runs from 3114 to 3131, which is 3131 - 3114 + 1 = 18 commands. It picks up
    ''' directly after 3113, the last code of the previous block.
    ''' </summary>
    <CommandMethod("3114", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3114()
        SolLayerChange("3114")
    End Sub
    <CommandMethod("3115", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3115()
        SolLayerChange("3115")
    End Sub
    <CommandMethod("3116", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3116()
        SolLayerChange("3116")
    End Sub
    <CommandMethod("3117", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3117()
        SolLayerChange("3117")
    End Sub
    <CommandMethod("3118", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3118()
        SolLayerChange("3118")
    End Sub
    <CommandMethod("3119", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3119()
        SolLayerChange("3119")
    End Sub
    <CommandMethod("3120", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3120()
        SolLayerChange("3120")
    End Sub
    <CommandMethod("3121", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3121()
        SolLayerChange("3121")
    End Sub
    <CommandMethod("3122", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3122()
        SolLayerChange("3122")
    End Sub
    ''' <summary>
    ''' Typing 3123 matches this global name exactly. Because the name is digits only, no case or
    ''' spelling variant can reach this command; a different number reaches a different command or
    ''' none.
    ''' </summary>
    <CommandMethod("3123", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3123()
        SolLayerChange("3123")
    End Sub
    <CommandMethod("3124", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3124()
        SolLayerChange("3124")
    End Sub
    <CommandMethod("3125", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3125()
        SolLayerChange("3125")
    End Sub
    <CommandMethod("3126", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3126()
        SolLayerChange("3126")
    End Sub
    <CommandMethod("3127", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3127()
        SolLayerChange("3127")
    End Sub
    <CommandMethod("3128", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3128()
        SolLayerChange("3128")
    End Sub
    <CommandMethod("3129", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3129()
        SolLayerChange("3129")
    End Sub
    <CommandMethod("3130", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3130()
        SolLayerChange("3130")
    End Sub
    <CommandMethod("3131", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3131()
        SolLayerChange("3131")
    End Sub
#End Region
#Region "3132-3150"
    ''' <summary>
    ''' This block runs from 3132 to 3150, which is 3150 - 3132 + 1 = 19 commands, one more than the
    ''' block before it.
    ''' </summary>
    <CommandMethod("3132", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3132()
        SolLayerChange("3132")
    End Sub
    <CommandMethod("3133", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3133()
        SolLayerChange("3133")
    End Sub
    <CommandMethod("3134", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3134()
        SolLayerChange("3134")
    End Sub
    <CommandMethod("3135", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3135()
        SolLayerChange("3135")
    End Sub
    <CommandMethod("3136", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3136()
        SolLayerChange("3136")
    End Sub
    <CommandMethod("3137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3137()
        SolLayerChange("3137")
    End Sub
    <CommandMethod("3138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3138()
        SolLayerChange("3138")
    End Sub
    <CommandMethod("3139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3139()
        SolLayerChange("3139")
    End Sub
    <CommandMethod("3140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3140()
        ' The Sub ends right after the call, and any return value is not kept. The command
        ' therefore finishes as soon as SolLayerChange returns, and no cleanup or follow-up step
        ' runs here.
        SolLayerChange("3140")
    End Sub
    <CommandMethod("3141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3141()
        SolLayerChange("3141")
    End Sub
    <CommandMethod("3142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3142()
        SolLayerChange("3142")
    End Sub
    <CommandMethod("3143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3143()
        SolLayerChange("3143")
    End Sub
    <CommandMethod("3144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3144()
        SolLayerChange("3144")
    End Sub
    <CommandMethod("3145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3145()
        SolLayerChange("3145")
    End Sub
    <CommandMethod("3146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3146()
        SolLayerChange("3146")
    End Sub
    <CommandMethod("3147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3147()
        SolLayerChange("3147")
    End Sub
    <CommandMethod("3148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3148()
        SolLayerChange("3148")
    End Sub
    <CommandMethod("3149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3149()
        SolLayerChange("3149")
    End Sub
    <CommandMethod("3150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3150()
        SolLayerChange("3150")
    End Sub
#End Region
#Region "3151-3166"
    ''' <summary>
    ''' This block holds only 16 commands, 3151 to 3166. The next code, 3167, opens the following
    ''' block, so the sequence has no gap here.
    ''' </summary>
    <CommandMethod("3151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3151()
        ' The numbers are registered one by one. A code left out of the sequence would be an
        ' unknown command at the AutoCAD prompt rather than falling back to a neighbouring code.
        SolLayerChange("3151")
    End Sub
    <CommandMethod("3152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3152()
        SolLayerChange("3152")
    End Sub
    <CommandMethod("3153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3153()
        SolLayerChange("3153")
    End Sub
    <CommandMethod("3154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3154()
        SolLayerChange("3154")
    End Sub
    <CommandMethod("3155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3155()
        SolLayerChange("3155")
    End Sub
    <CommandMethod("3156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3156()
        SolLayerChange("3156")
    End Sub
    <CommandMethod("3157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3157()
        SolLayerChange("3157")
    End Sub
    <CommandMethod("3158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3158()
        SolLayerChange("3158")
    End Sub
    <CommandMethod("3159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3159()
        SolLayerChange("3159")
    End Sub
    ''' <summary>
    ''' The attribute names only the global command name and the flags. No group name or help topic
    ''' is given, so each command here is registered with those defaults.
    ''' </summary>
    <CommandMethod("3160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3160()
        SolLayerChange("3160")
    End Sub
    <CommandMethod("3161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3161()
        SolLayerChange("3161")
    End Sub
    <CommandMethod("3162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3162()
        SolLayerChange("3162")
    End Sub
    <CommandMethod("3163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3163()
        SolLayerChange("3163")
    End Sub
    <CommandMethod("3164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3164()
        SolLayerChange("3164")
    End Sub
    <CommandMethod("3165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3165()
        SolLayerChange("3165")
    End Sub
    <CommandMethod("3166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3166()
        SolLayerChange("3166")
    End Sub
#End Region
#Region "3167-3185"
    ''' <summary>
    ''' This block runs from 3167 to 3185, which is 3185 - 3167 + 1 = 19 commands, following
    ''' directly after 3166.
    ''' </summary>
    <CommandMethod("3167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3167()
        SolLayerChange("3167")
    End Sub
    <CommandMethod("3168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3168()
        SolLayerChange("3168")
    End Sub
    <CommandMethod("3169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3169()
        SolLayerChange("3169")
    End Sub
    <CommandMethod("3170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3170()
        SolLayerChange("3170")
    End Sub
    <CommandMethod("3171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3171()
        SolLayerChange("3171")
    End Sub
    <CommandMethod("3172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3172()
        SolLayerChange("3172")
    End Sub
    <CommandMethod("3173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3173()
        SolLayerChange("3173")
    End Sub
    <CommandMethod("3174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3174()
        SolLayerChange("3174")
    End Sub
    <CommandMethod("3175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3175()
        ' As with every command here, the argument is the same four digits as the registered name:
        ' typing 3175 passes "3175". That identity is the only mapping from typed number to
        ' argument in this file.
        SolLayerChange("3175")
    End Sub
    <CommandMethod("3176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3176()
        SolLayerChange("3176")
    End Sub
    <CommandMethod("3177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3177()
        SolLayerChange("3177")
    End Sub
    <CommandMethod("3178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3178()
        SolLayerChange("3178")
    End Sub
    <CommandMethod("3179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3179()
        SolLayerChange("3179")
    End Sub
    <CommandMethod("3180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3180()
        SolLayerChange("3180")
    End Sub
    ''' <summary>
    ''' Editing a single number means changing both the attribute string and the literal in the body
    ''' together. Changing only one makes the typed command and the value passed to SolLayerChange
    ''' disagree.
    ''' </summary>
    <CommandMethod("3181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3181()
        SolLayerChange("3181")
    End Sub
    <CommandMethod("3182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3182()
        SolLayerChange("3182")
    End Sub
    <CommandMethod("3183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3183()
        SolLayerChange("3183")
    End Sub
    <CommandMethod("3184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3184()
        SolLayerChange("3184")
    End Sub
    <CommandMethod("3185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3185()
        SolLayerChange("3185")
    End Sub
#End Region
#Region "3186-3196"
    ''' <summary>
    ''' The last block holds 11 commands, 3186 to 3196. Across all blocks the numbers run without
    ''' gaps from 3059 to 3196, which is 3196 - 3059 + 1 = 138 commands.
    ''' </summary>
    <CommandMethod("3186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3186()
        ' Each block's size can be checked the same way as the total: 3196 - 3186 + 1 = 11 here.
        ' Taken block by block, the eight counts are 18 + 18 + 19 + 18 + 19 + 16 + 19 + 11.
        SolLayerChange("3186")
    End Sub
    <CommandMethod("3187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3187()
        SolLayerChange("3187")
    End Sub
    <CommandMethod("3188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3188()
        SolLayerChange("3188")
    End Sub
    <CommandMethod("3189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3189()
        SolLayerChange("3189")
    End Sub
    <CommandMethod("3190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3190()
        SolLayerChange("3190")
    End Sub
    <CommandMethod("3191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3191()
        SolLayerChange("3191")
    End Sub
    <CommandMethod("3192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3192()
        SolLayerChange("3192")
    End Sub
    <CommandMethod("3193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3193()
        SolLayerChange("3193")
    End Sub
    <CommandMethod("3194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3194()
        SolLayerChange("3194")
    End Sub
    <CommandMethod("3195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3195()
        ' Removing a command means deleting both the attribute and its Sub. Deleting only the
        ' attribute leaves an ordinary public method that AutoCAD no longer registers as a
        ' command, although it still compiles.
        SolLayerChange("3195")
    End Sub
    ''' <summary>
    ''' 3196 is the highest number registered in this class. Typing a higher number does not reach
    ''' SolLayerChange through any command here.
    ''' </summary>
    <CommandMethod("3196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3196()
        ' A new code such as 3197 would need its own attribute, method and literal. It would also
        ' fall outside the 3186 to 3196 span in this block's label, so that label would need
        ' updating as well.
        SolLayerChange("3196")
    End Sub
#End Region
#End Region
End Class
End Namespace
