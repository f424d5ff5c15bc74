Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.IO.MemoryMappedFiles
Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    '---------- Men No ---------------
    <CommandMethod("3197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3197()
        ' The string passed here must equal the number in the CommandMethod attribute above.
        ' SolLayerChange receives only this text, never the command name the user typed. If a
        ' block is copied and only the attribute is edited, the new command silently runs another
        ' number's change. Every pair in this file keeps that rule, from 3197 through 3334.
        SolLayerChange("3197")
    End Sub
    ''' <summary>
    ''' UsePickSet keeps AutoCAD from clearing the pickfirst selection when the command starts, so
    ''' objects the user selected beforehand can be read through Editor.SelectImplied inside
    ''' SolLayerChange. Without the flag that selection is gone before the call is reached. If
    ''' nothing was preselected, the implied selection is empty and SolLayerChange has to cope with
    ''' that itself.
    ''' </summary>
    <CommandMethod("3198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3198()
        ' AutoCAD registers the command under the first attribute argument, not under the method
        ' name. Renaming SolNumberCommand3199 changes nothing for the user, but editing "3199" in
        ' the attribute changes what must be typed or bound to a menu or toolbar. This holds for
        ' every command in the file.
        SolLayerChange("3198")
    End Sub
    ''' <summary>
    ''' None of these commands carries CommandFlags.Session, so each runs in the document context
    ''' and AutoCAD locks the active document for the length of the call. SolLayerChange can
    ''' therefore write to the drawing database without its own LockDocument. Adding Session to any
    ''' of them would remove that lock.
    ''' </summary>
    <CommandMethod("3199", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3199()
        ' No Transparent flag is set, so these commands cannot be started from inside another
        ' running command with a leading apostrophe. They only run at a plain Command prompt.
        SolLayerChange("3199")
    End Sub
    ''' <summary>
    ''' The range 3197 to 3334 is contiguous and gives 138 commands (3334 minus 3197 plus 1). Each
    ''' number appears exactly once as a command name and once as the matching argument. A repeated
    ''' number would be a second registration of the same command name.
    ''' </summary>
    <CommandMethod("3200", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3200()
        ' These are instance methods of a non-shared class. For such commands AutoCAD creates one
        ' instance of the class per document on first use, so any instance state SolLayerChange
        ' keeps is separate for each open drawing, not shared between them.
        SolLayerChange("3200")
    End Sub
    ''' <summary>
    ''' AutoCAD finds each command by scanning the loaded assembly for CommandMethod attributes and
    ''' then calls the method through reflection. The method therefore has to stay a Public Sub with
    ''' no parameters. The compiler does not check these rules, so breaking one only shows up when
    ''' AutoCAD loads or runs the command. The order of methods in the file has no effect on
    ''' registration.
    ''' </summary>
    <CommandMethod("3201", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3201()
        ' The call is a plain statement on the same instance, with no Try block around it. Any
        ' exception SolLayerChange throws passes straight out of this method and back into
        ' AutoCAD's command dispatch, so catching and reporting errors is left to SolLayerChange.
        ' The same holds for every wrapper in the file, because each body is just this one call.
        SolLayerChange("3201")
    End Sub
    <CommandMethod("3202", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3202()
        SolLayerChange("3202")
    End Sub
    ''' <summary>
    ''' The attribute gives only a global name: no group name and no separate localized name. The
    ''' same four digits therefore serve as both names. Typing the command with a leading
    ''' underscore, as _3203, reaches the global name. Scripts and menu macros commonly use that
    ''' form so that a localized name can never redirect them.
    ''' </summary>
    <CommandMethod("3203", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3203()
        SolLayerChange("3203")
    End Sub
    <CommandMethod("3204", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3204()
        ' The method takes no input of its own and shows no prompts. Any selection or prompting
        ' beyond the implied selection happens inside SolLayerChange. The literal "3204" is the
        ' only thing that sets this command apart from its neighbours, since every other part of
        ' each wrapper is the same.
        SolLayerChange("3204")
    End Sub
    <CommandMethod("3205", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3205()
        SolLayerChange("3205")
    End Sub
    <CommandMethod("3206", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3206()
        SolLayerChange("3206")
    End Sub
    <CommandMethod("3207", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3207()
        SolLayerChange("3207")
    End Sub
    <CommandMethod("3208", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3208()
        SolLayerChange("3208")
    End Sub
    <CommandMethod("3209", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3209()
        SolLayerChange("3209")
    End Sub
    ''' <summary>
    ''' CommandFlags.NoUndoMarker is not set, so AutoCAD brackets each run of the command with undo
    ''' markers. One U at the Command prompt then reverts, as a single step, all the database
    ''' changes SolLayerChange made during that run, however many objects it touched.
    ''' </summary>
    <CommandMethod("3210", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3210()
        SolLayerChange("3210")
    End Sub
    <CommandMethod("3211", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3211()
        SolLayerChange("3211")
    End Sub
    <CommandMethod("3212", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3212()
        SolLayerChange("3212")
    End Sub
    <CommandMethod("3213", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3213()
        SolLayerChange("3213")
    End Sub
    <CommandMethod("3214", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3214()
        SolLayerChange("3214")
    End Sub
    <CommandMethod("3215", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3215()
        ' NoHistory is absent, so each of these commands is remembered as the last command.
        ' Pressing Enter or Space at an empty Command prompt runs it again and calls
        ' SolLayerChange with the same text. After 3215, the repeat passes "3215" again, not the
        ' next number in the range.
        SolLayerChange("3215")
    End Sub
    <CommandMethod("3216", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3216()
        SolLayerChange("3216")
    End Sub
    <CommandMethod("3217", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3217()
        SolLayerChange("3217")
    End Sub
    <CommandMethod("3218", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3218()
        SolLayerChange("3218")
    End Sub
    <CommandMethod("3219", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3219()
        SolLayerChange("3219")
    End Sub
    <CommandMethod("3220", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3220()
        SolLayerChange("3220")
    End Sub
    <CommandMethod("3221", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3221()
        SolLayerChange("3221")
    End Sub
    <CommandMethod("3222", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3222()
        SolLayerChange("3222")
    End Sub
    <CommandMethod("3223", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3223()
        SolLayerChange("3223")
    End Sub
    <CommandMethod("3224", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3224()
        SolLayerChange("3224")
    End Sub
    <CommandMethod("3225", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3225()
        ' Neither NoBlockEditor nor NoPaperSpace appears among the flags. AutoCAD therefore
        ' accepts these commands in the Block Editor and with a paper space layout active, as well
        ' as in model space, and SolLayerChange is reached in each of those states.
        SolLayerChange("3225")
    End Sub
    <CommandMethod("3226", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3226()
        SolLayerChange("3226")
    End Sub
    <CommandMethod("3227", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3227()
        SolLayerChange("3227")
    End Sub
    <CommandMethod("3228", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3228()
        SolLayerChange("3228")
    End Sub
    <CommandMethod("3229", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3229()
        SolLayerChange("3229")
    End Sub
    <CommandMethod("3230", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3230()
        SolLayerChange("3230")
    End Sub
    <CommandMethod("3231", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3231()
        SolLayerChange("3231")
    End Sub
    <CommandMethod("3232", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3232()
        SolLayerChange("3232")
    End Sub
    <CommandMethod("3233", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3233()
        SolLayerChange("3233")
    End Sub
    <CommandMethod("3234", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3234()
        SolLayerChange("3234")
    End Sub
    <CommandMethod("3235", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3235()
        ' In a menu or toolbar macro the command is called by its digits, for example ^C^C_3235.
        ' The ^C^C prefix cancels whatever is running, and in AutoCAD a cancel also clears grips
        ' and the pickfirst selection. A macro written that way reaches this command with nothing
        ' preselected, which defeats the purpose of UsePickSet.
        SolLayerChange("3235")
    End Sub
    <CommandMethod("3236", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3236()
        SolLayerChange("3236")
    End Sub
    <CommandMethod("3237", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3237()
        SolLayerChange("3237")
    End Sub
    <CommandMethod("3238", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3238()
        SolLayerChange("3238")
    End Sub
    <CommandMethod("3239", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3239()
        SolLayerChange("3239")
    End Sub
    <CommandMethod("3240", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3240()
        SolLayerChange("3240")
    End Sub
    <CommandMethod("3241", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3241()
        SolLayerChange("3241")
    End Sub
    <CommandMethod("3242", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3242()
        SolLayerChange("3242")
    End Sub
    <CommandMethod("3243", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3243()
        SolLayerChange("3243")
    End Sub
    <CommandMethod("3244", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3244()
        SolLayerChange("3244")
    End Sub
    <CommandMethod("3245", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3245()
        SolLayerChange("3245")
    End Sub
    <CommandMethod("3246", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3246()
        SolLayerChange("3246")
    End Sub
    <CommandMethod("3247", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3247()
        SolLayerChange("3247")
    End Sub
    ''' <summary>
    ''' A command's position in the range follows from its number. For example, 3250 minus 3197 plus
    ''' 1 gives 54, so this is the 54th of the 138 commands. By the same sum, 3265 is the 69th and
    ''' the last of the first half.
    ''' </summary>
    <CommandMethod("3248", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3248()
        SolLayerChange("3248")
    End Sub
    <CommandMethod("3249", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3249()
        SolLayerChange("3249")
    End Sub
    <CommandMethod("3250", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3250()
        SolLayerChange("3250")
    End Sub
    <CommandMethod("3251", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3251()
        SolLayerChange("3251")
    End Sub
    <CommandMethod("3252", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3252()
        SolLayerChange("3252")
    End Sub
    <CommandMethod("3253", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3253()
        SolLayerChange("3253")
    End Sub
    <CommandMethod("3254", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3254()
        SolLayerChange("3254")
    End Sub
    <CommandMethod("3255", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3255()
        SolLayerChange("3255")
    End Sub
    <CommandMethod("3256", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3256()
        SolLayerChange("3256")
    End Sub
    <CommandMethod("3257", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3257()
        SolLayerChange("3257")
    End Sub
    <CommandMethod("3258", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3258()
        SolLayerChange("3258")
    End Sub
    <CommandMethod("3259", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3259()
        SolLayerChange("3259")
    End Sub
    <CommandMethod("3260", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3260()
        ' Every number from 3197 to 3334 has four digits, so sorting these strings as text gives
        ' the same order as sorting them as numbers: "3299" comes before "3300" either way. A
        ' five-digit name such as "10000" would sort before "3197" as text, even though it is the
        ' larger number.
        SolLayerChange("3260")
    End Sub
    <CommandMethod("3261", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3261()
        SolLayerChange("3261")
    End Sub
    <CommandMethod("3262", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3262()
        SolLayerChange("3262")
    End Sub
    <CommandMethod("3263", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3263()
        SolLayerChange("3263")
    End Sub
    <CommandMethod("3264", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3264()
        SolLayerChange("3264")
    End Sub
    <CommandMethod("3265", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3265()
        SolLayerChange("3265")
    End Sub
    <CommandMethod("3266", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3266()
        SolLayerChange("3266")
    End Sub
    <CommandMethod("3267", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3267()
        SolLayerChange("3267")
    End Sub
    <CommandMethod("3268", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3268()
        SolLayerChange("3268")
    End Sub
    <CommandMethod("3269", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3269()
        SolLayerChange("3269")
    End Sub
    <CommandMethod("3270", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3270()
        ' The compiler checks only the method names. A second SolNumberCommand3270 anywhere in the
        ' class fails to build. A second attribute with "3270" on a differently named method
        ' builds without complaint, and the clash appears only when AutoCAD registers the
        ' commands.
        SolLayerChange("3270")
    End Sub
    <CommandMethod("3271", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3271()
        SolLayerChange("3271")
    End Sub
    <CommandMethod("3272", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3272()
        SolLayerChange("3272")
    End Sub
    <CommandMethod("3273", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3273()
        SolLayerChange("3273")
    End Sub
    <CommandMethod("3274", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3274()
        SolLayerChange("3274")
    End Sub
    <CommandMethod("3275", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3275()
        SolLayerChange("3275")
    End Sub
    <CommandMethod("3276", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3276()
        SolLayerChange("3276")
    End Sub
    <CommandMethod("3277", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3277()
        SolLayerChange("3277")
    End Sub
    <CommandMethod("3278", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3278()
        SolLayerChange("3278")
    End Sub
    <CommandMethod("3279", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3279()
        SolLayerChange("3279")
    End Sub
    <CommandMethod("3280", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3280()
        SolLayerChange("3280")
    End Sub
    <CommandMethod("3281", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3281()
        SolLayerChange("3281")
    End Sub
    <CommandMethod("3282", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3282()
        SolLayerChange("3282")
    End Sub
    <CommandMethod("3283", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3283()
        SolLayerChange("3283")
    End Sub
    <CommandMethod("3284", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3284()
        SolLayerChange("3284")
    End Sub
    <CommandMethod("3285", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3285()
        ' The number reaches SolLayerChange as a String literal, not an Integer, so its exact
        ' characters matter. "3285", "03285" and "3285 " are three different arguments, although
        ' they read as the same number. Keeping the literal to the same four digits as the
        ' attribute keeps the two in step.
        SolLayerChange("3285")
    End Sub
    <CommandMethod("3286", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3286()
        SolLayerChange("3286")
    End Sub
    <CommandMethod("3287", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3287()
        SolLayerChange("3287")
    End Sub
    <CommandMethod("3288", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3288()
        SolLayerChange("3288")
    End Sub
    <CommandMethod("3289", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3289()
        SolLayerChange("3289")
    End Sub
    <CommandMethod("3290", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3290()
        SolLayerChange("3290")
    End Sub
    <CommandMethod("3291", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3291()
        SolLayerChange("3291")
    End Sub
    <CommandMethod("3292", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3292()
        SolLayerChange("3292")
    End Sub
    <CommandMethod("3293", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3293()
        SolLayerChange("3293")
    End Sub
    <CommandMethod("3294", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3294()
        SolLayerChange("3294")
    End Sub
    <CommandMethod("3295", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3295()
        ' The commands are instance methods on one object per drawing. Two of them run one after
        ' another in the same drawing therefore call SolLayerChange on the same object. Running
        ' them in two different drawings uses two different objects.
        SolLayerChange("3295")
    End Sub
    <CommandMethod("3296", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3296()
        SolLayerChange("3296")
    End Sub
    <CommandMethod("3297", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3297()
        SolLayerChange("3297")
    End Sub
    <CommandMethod("3298", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3298()
        SolLayerChange("3298")
    End Sub
    <CommandMethod("3299", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3299()
        SolLayerChange("3299")
    End Sub
    <CommandMethod("3300", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3300()
        SolLayerChange("3300")
    End Sub
    <CommandMethod("3301", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3301()
        SolLayerChange("3301")
    End Sub
    <CommandMethod("3302", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3302()
        SolLayerChange("3302")
    End Sub
    <CommandMethod("3303", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3303()
        SolLayerChange("3303")
    End Sub
    <CommandMethod("3304", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3304()
        SolLayerChange("3304")
    End Sub
    <CommandMethod("3305", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3305()
        SolLayerChange("3305")
    End Sub
    <CommandMethod("3306", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3306()
        SolLayerChange("3306")
    End Sub
    <CommandMethod("3307", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3307()
        SolLayerChange("3307")
    End Sub
    <CommandMethod("3308", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3308()
        SolLayerChange("3308")
    End Sub
    <CommandMethod("3309", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3309()
        SolLayerChange("3309")
    End Sub
    <CommandMethod("3310", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3310()
        ' Nothing in these wrappers checks the drawing or the selection before the call. Each one
        ' hands control to SolLayerChange unconditionally, so an empty drawing, an empty selection
        ' or a locked layer reaches it unchanged. How such cases end is decided there.
        SolLayerChange("3310")
    End Sub
    <CommandMethod("3311", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3311()
        SolLayerChange("3311")
    End Sub
    <CommandMethod("3312", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3312()
        SolLayerChange("3312")
    End Sub
    <CommandMethod("3313", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3313()
        SolLayerChange("3313")
    End Sub
    <CommandMethod("3314", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3314()
        SolLayerChange("3314")
    End Sub
    <CommandMethod("3315", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3315()
        SolLayerChange("3315")
    End Sub
    <CommandMethod("3316", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3316()
        SolLayerChange("3316")
    End Sub
    <CommandMethod("3317", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3317()
        SolLayerChange("3317")
    End Sub
    <CommandMethod("3318", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3318()
        SolLayerChange("3318")
    End Sub
    <CommandMethod("3319", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3319()
        SolLayerChange("3319")
    End Sub
    <CommandMethod("3320", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3320()
        SolLayerChange("3320")
    End Sub
    <CommandMethod("3321", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3321()
        SolLayerChange("3321")
    End Sub
    <CommandMethod("3322", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3322()
        SolLayerChange("3322")
    End Sub
    <CommandMethod("3323", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3323()
        SolLayerChange("3323")
    End Sub
    <CommandMethod("3324", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3324()
        SolLayerChange("3324")
    End Sub
    <CommandMethod("3325", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3325()
        ' When a number in the middle of the range is retired, both the attribute and the method
        ' have to go. Deleting only the method also deletes its attribute, and the name stops
        ' being a command. Leaving the method but editing the attribute to another number runs the
        ' old argument under a new name.
        SolLayerChange("3325")
    End Sub
    <CommandMethod("3326", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3326()
        SolLayerChange("3326")
    End Sub
    <CommandMethod("3327", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3327()
        SolLayerChange("3327")
    End Sub
    <CommandMethod("3328", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3328()
        SolLayerChange("3328")
    End Sub
    <CommandMethod("3329", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3329()
        SolLayerChange("3329")
    End Sub
    <CommandMethod("3330", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3330()
        SolLayerChange("3330")
    End Sub
    <CommandMethod("3331", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3331()
        SolLayerChange("3331")
    End Sub
    <CommandMethod("3332", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3332()
        SolLayerChange("3332")
    End Sub
    ''' <summary>
    ''' 3333 is the 137th command, since 3333 minus 3197 plus 1 gives 137. Only 3334 follows it,
    ''' which completes the count of 138.
    ''' </summary>
    <CommandMethod("3333", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3333()
        SolLayerChange("3333")
    End Sub
    ''' <summary>
    ''' This is the upper end of the range. A further number needs its own attribute and method pair
    ''' with the same string in both places, and a name not already registered by this or any other
    ''' loaded assembly.
    ''' </summary>
    <CommandMethod("3334", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand3334()
        ' As the last call in the file, this one passes the highest value, "3334". A new pair for
        ' 3335 goes after the End Sub below with its own literal, and this line keeps passing
        ' "3334" unchanged.
        SolLayerChange("3334")
    End Sub

End Class
End Namespace
