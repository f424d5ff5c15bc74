Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace AutoCadCommand
Partial Public Class SolCADNumCommand

    ''' <summary>
    ''' Each attribute registers a command whose name is the digit string itself. That string, not
    ''' the method name, is what gets typed at the command line, so the method name only has to be
    ''' unique inside the class.
    ''' </summary>
    <CommandMethod("137", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand137()
        ' The literal must equal the command name in the attribute above. The two are paired by
        ' hand, so a mismatch would pass a different number than the one the user typed, with no
        ' error.
        SolLayerChange("137")
    End Sub

    ''' <summary>
    ''' Every command from here through 278 follows the same two-line pattern. Adding or changing a
    ''' number means editing both the attribute and the call, with the same string.
    ''' </summary>
    <CommandMethod("138", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand138()
        ' The wrapper passes nothing but this literal and returns nothing, so the only difference
        ' between any two of these commands is the digit string handed to SolLayerChange. Anything
        ' that varies per number has to be worked out inside that shared method from the text it
        ' receives.
        SolLayerChange("138")
    End Sub

    ''' <summary>
    ''' CommandFlags.UsePickSet keeps a pickfirst selection, made before the number is typed,
    ''' available to the running command instead of AutoCAD clearing it on entry. The flag only
    ''' preserves that set; whether any of it is read depends on the callee, so dropping the flag
    ''' could change what a select-then-type workflow sees.
    ''' </summary>
    <CommandMethod("139", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand139()
        ' Typing 139 and pressing Enter makes AutoCAD look up the global name "139", match it to
        ' the attribute just above and run SolNumberCommand139, which hands the three-character
        ' string "139" onward and nothing else.
        SolLayerChange("139")
    End Sub

    ''' <summary>
    ''' Only UsePickSet is given, so the command keeps the default modal behaviour. With no
    ''' CommandFlags.Transparent it cannot be started with an apostrophe while another command is
    ''' active, and with no CommandFlags.Session it runs in the context of the document where the
    ''' number was typed.
    ''' </summary>
    <CommandMethod("140", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand140()
        SolLayerChange("140")
    End Sub

    <CommandMethod("141", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand141()
        SolLayerChange("141")
    End Sub

    <CommandMethod("142", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand142()
        SolLayerChange("142")
    End Sub

    <CommandMethod("143", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand143()
        SolLayerChange("143")
    End Sub

    <CommandMethod("144", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand144()
        SolLayerChange("144")
    End Sub

    <CommandMethod("145", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand145()
        SolLayerChange("145")
    End Sub

    <CommandMethod("146", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand146()
        SolLayerChange("146")
    End Sub

    <CommandMethod("147", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand147()
        SolLayerChange("147")
    End Sub

    ''' <summary>
    ''' These are instance methods, so AutoCAD creates a SolCADNumCommand object for each document
    ''' the first time one of its commands runs there, and reuses it afterwards. Instance fields the
    ''' callee touches are therefore kept per drawing, while Shared fields would be common to every
    ''' open drawing.
    ''' </summary>
    <CommandMethod("148", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand148()
        SolLayerChange("148")
    End Sub

    <CommandMethod("149", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand149()
        SolLayerChange("149")
    End Sub

    <CommandMethod("150", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand150()
        SolLayerChange("150")
    End Sub

    <CommandMethod("151", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand151()
        SolLayerChange("151")
    End Sub

    <CommandMethod("152", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand152()
        SolLayerChange("152")
    End Sub

    <CommandMethod("153", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand153()
        SolLayerChange("153")
    End Sub

    <CommandMethod("154", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand154()
        SolLayerChange("154")
    End Sub

    <CommandMethod("155", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand155()
        SolLayerChange("155")
    End Sub

    <CommandMethod("156", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand156()
        ' The class is Partial, so every SolNumberCommandN here shares one member list with the
        ' class's other files. A parameterless method of the same name in another part is a
        ' compile error. Keeping each suffix equal to its number keeps the names distinct as long
        ' as no other part covers the same numbers.
        SolLayerChange("156")
    End Sub

    <CommandMethod("157", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand157()
        SolLayerChange("157")
    End Sub

    <CommandMethod("158", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand158()
        SolLayerChange("158")
    End Sub

    <CommandMethod("159", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand159()
        SolLayerChange("159")
    End Sub

    <CommandMethod("160", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand160()
        SolLayerChange("160")
    End Sub

    <CommandMethod("161", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand161()
        SolLayerChange("161")
    End Sub

    <CommandMethod("162", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand162()
        SolLayerChange("162")
    End Sub

    <CommandMethod("163", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand163()
        SolLayerChange("163")
    End Sub

    ''' <summary>
    ''' The argument is a String literal, not an Integer, so "160" reaches SolLayerChange as three
    ''' characters. Any range check or arithmetic on the number has to parse it there. A literal
    ''' written with a stray space or a leading zero would be passed on as that text, unchanged.
    ''' </summary>
    <CommandMethod("164", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand164()
        SolLayerChange("164")
    End Sub

    <CommandMethod("165", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand165()
        SolLayerChange("165")
    End Sub

    <CommandMethod("166", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand166()
        SolLayerChange("166")
    End Sub

    <CommandMethod("167", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand167()
        SolLayerChange("167")
    End Sub

    <CommandMethod("168", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand168()
        SolLayerChange("168")
    End Sub

    <CommandMethod("169", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand169()
        SolLayerChange("169")
    End Sub

    <CommandMethod("170", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand170()
        SolLayerChange("170")
    End Sub

    <CommandMethod("171", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand171()
        SolLayerChange("171")
    End Sub

    ''' <summary>
    ''' From 137 to 278 inclusive there are 278 − 137 + 1 = 142 numbers, and each has exactly one
    ''' method here, with no gap; 200 is the 64th of them (200 − 137 + 1). A skipped number would
    ''' simply be an unknown command at the prompt rather than an error at load.
    ''' </summary>
    <CommandMethod("172", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand172()
        SolLayerChange("172")
    End Sub

    <CommandMethod("173", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand173()
        SolLayerChange("173")
    End Sub

    <CommandMethod("174", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand174()
        SolLayerChange("174")
    End Sub

    <CommandMethod("175", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand175()
        SolLayerChange("175")
    End Sub

    <CommandMethod("176", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand176()
        SolLayerChange("176")
    End Sub

    <CommandMethod("177", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand177()
        SolLayerChange("177")
    End Sub

    <CommandMethod("178", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand178()
        SolLayerChange("178")
    End Sub

    <CommandMethod("179", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand179()
        SolLayerChange("179")
    End Sub

    <CommandMethod("180", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand180()
        SolLayerChange("180")
    End Sub

    <CommandMethod("181", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand181()
        SolLayerChange("181")
    End Sub

    ''' <summary>
    ''' No Try block surrounds the call, so an exception thrown from SolLayerChange leaves this
    ''' method unhandled and reaches AutoCAD's command dispatch. Any message to the user about a
    ''' failure has to come from the callee or the host, not from this wrapper.
    ''' </summary>
    <CommandMethod("182", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand182()
        SolLayerChange("182")
    End Sub

    <CommandMethod("183", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand183()
        SolLayerChange("183")
    End Sub

    <CommandMethod("184", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand184()
        SolLayerChange("184")
    End Sub

    <CommandMethod("185", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand185()
        SolLayerChange("185")
    End Sub

    <CommandMethod("186", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand186()
        SolLayerChange("186")
    End Sub

    <CommandMethod("187", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand187()
        SolLayerChange("187")
    End Sub

    <CommandMethod("188", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand188()
        SolLayerChange("188")
    End Sub

    <CommandMethod("189", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand189()
        SolLayerChange("189")
    End Sub

    <CommandMethod("190", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand190()
        SolLayerChange("190")
    End Sub

    <CommandMethod("191", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand191()
        SolLayerChange("191")
    End Sub

    ''' <summary>
    ''' Nothing in the file lists the commands. AutoCAD discovers them by reflecting over
    ''' CommandMethod attributes when the assembly is loaded. Taking the attribute off a method
    ''' leaves a public Sub that nothing at the command line can reach.
    ''' </summary>
    <CommandMethod("192", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand192()
        SolLayerChange("192")
    End Sub

    <CommandMethod("193", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand193()
        SolLayerChange("193")
    End Sub

    <CommandMethod("194", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand194()
        SolLayerChange("194")
    End Sub

    <CommandMethod("195", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand195()
        SolLayerChange("195")
    End Sub

    <CommandMethod("196", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand196()
        SolLayerChange("196")
    End Sub

    <CommandMethod("197", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand197()
        SolLayerChange("197")
    End Sub

    <CommandMethod("198", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand198()
        SolLayerChange("198")
    End Sub

    <CommandMethod("199", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand199()
        SolLayerChange("199")
    End Sub

    ''' <summary>
    ''' The attribute uses the overload that takes only a global name and flags, so no command group
    ''' or separate localized name is given. The digit string is both what the user types and the
    ''' name under which the command is registered.
    ''' </summary>
    <CommandMethod("200", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand200()
        SolLayerChange("200")
    End Sub

    <CommandMethod("201", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand201()
        SolLayerChange("201")
    End Sub

    <CommandMethod("202", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand202()
        SolLayerChange("202")
    End Sub

    <CommandMethod("203", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand203()
        SolLayerChange("203")
    End Sub

    <CommandMethod("204", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand204()
        SolLayerChange("204")
    End Sub

    <CommandMethod("205", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand205()
        SolLayerChange("205")
    End Sub

    <CommandMethod("206", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand206()
        SolLayerChange("206")
    End Sub

    <CommandMethod("207", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand207()
        SolLayerChange("207")
    End Sub

    <CommandMethod("208", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand208()
        SolLayerChange("208")
    End Sub

    <CommandMethod("209", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand209()
        SolLayerChange("209")
    End Sub

    <CommandMethod("210", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand210()
        SolLayerChange("210")
    End Sub

    <CommandMethod("211", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand211()
        SolLayerChange("211")
    End Sub

    ''' <summary>
    ''' Each digit string appears once in this file. Before a new number is added, it should be
    ''' checked across all parts of the class and any other loaded command classes, so that one
    ''' typed number maps to exactly one method.
    ''' </summary>
    <CommandMethod("212", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand212()
        SolLayerChange("212")
    End Sub

    <CommandMethod("213", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand213()
        SolLayerChange("213")
    End Sub

    <CommandMethod("214", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand214()
        SolLayerChange("214")
    End Sub

    <CommandMethod("215", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand215()
        SolLayerChange("215")
    End Sub

    <CommandMethod("216", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand216()
        SolLayerChange("216")
    End Sub

    <CommandMethod("217", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand217()
        SolLayerChange("217")
    End Sub

    <CommandMethod("218", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand218()
        SolLayerChange("218")
    End Sub

    <CommandMethod("219", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand219()
        SolLayerChange("219")
    End Sub

    <CommandMethod("220", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand220()
        SolLayerChange("220")
    End Sub

    <CommandMethod("221", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand221()
        SolLayerChange("221")
    End Sub

    ''' <summary>
    ''' A user who selects objects first and then types 222 runs SolNumberCommand222 with that
    ''' selection still current because of UsePickSet, and SolLayerChange receives "222". Typing 222
    ''' with nothing selected makes the same call, with no pickfirst objects held.
    ''' </summary>
    <CommandMethod("222", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand222()
        SolLayerChange("222")
    End Sub

    <CommandMethod("223", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand223()
        SolLayerChange("223")
    End Sub

    <CommandMethod("224", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand224()
        SolLayerChange("224")
    End Sub

    <CommandMethod("225", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand225()
        SolLayerChange("225")
    End Sub

    <CommandMethod("226", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand226()
        SolLayerChange("226")
    End Sub

    <CommandMethod("227", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand227()
        SolLayerChange("227")
    End Sub

    <CommandMethod("228", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand228()
        SolLayerChange("228")
    End Sub

    <CommandMethod("229", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand229()
        SolLayerChange("229")
    End Sub

    <CommandMethod("230", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand230()
        SolLayerChange("230")
    End Sub

    <CommandMethod("231", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand231()
        SolLayerChange("231")
    End Sub

    ''' <summary>
    ''' The ascending order of these methods only helps reading. Registration comes from each
    ''' attribute, so a number inserted out of sequence still works. Keeping the order makes gaps
    ''' and duplicates easy to spot.
    ''' </summary>
    <CommandMethod("232", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand232()
        SolLayerChange("232")
    End Sub

    <CommandMethod("233", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand233()
        SolLayerChange("233")
    End Sub

    <CommandMethod("234", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand234()
        SolLayerChange("234")
    End Sub

    <CommandMethod("235", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand235()
        SolLayerChange("235")
    End Sub

    <CommandMethod("236", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand236()
        SolLayerChange("236")
    End Sub

    <CommandMethod("237", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand237()
        SolLayerChange("237")
    End Sub

    <CommandMethod("238", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand238()
        SolLayerChange("238")
    End Sub

    <CommandMethod("239", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand239()
        SolLayerChange("239")
    End Sub

    <CommandMethod("240", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand240()
        SolLayerChange("240")
    End Sub

    <CommandMethod("241", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand241()
        SolLayerChange("241")
    End Sub

    ''' <summary>
    ''' The callee is invoked on Me with the number as its only argument. Anything else it needs,
    ''' such as the active document or the current selection, has to come from state reachable
    ''' inside it, not from this wrapper.
    ''' </summary>
    <CommandMethod("242", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand242()
        SolLayerChange("242")
    End Sub

    <CommandMethod("243", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand243()
        SolLayerChange("243")
    End Sub

    <CommandMethod("244", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand244()
        SolLayerChange("244")
    End Sub

    <CommandMethod("245", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand245()
        SolLayerChange("245")
    End Sub

    <CommandMethod("246", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand246()
        SolLayerChange("246")
    End Sub

    <CommandMethod("247", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand247()
        SolLayerChange("247")
    End Sub

    <CommandMethod("248", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand248()
        SolLayerChange("248")
    End Sub

    <CommandMethod("249", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand249()
        SolLayerChange("249")
    End Sub

    <CommandMethod("250", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand250()
        SolLayerChange("250")
    End Sub

    <CommandMethod("251", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand251()
        SolLayerChange("251")
    End Sub

    ''' <summary>
    ''' Each command is a Public Sub with no parameters, the shape AutoCAD needs for a CommandMethod
    ''' target. Adding a parameter would stop the method from being usable as a command, even though
    ''' the attribute would still be present.
    ''' </summary>
    <CommandMethod("252", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand252()
        SolLayerChange("252")
    End Sub

    <CommandMethod("253", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand253()
        SolLayerChange("253")
    End Sub

    <CommandMethod("254", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand254()
        SolLayerChange("254")
    End Sub

    <CommandMethod("255", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand255()
        SolLayerChange("255")
    End Sub

    <CommandMethod("256", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand256()
        SolLayerChange("256")
    End Sub

    <CommandMethod("257", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand257()
        SolLayerChange("257")
    End Sub

    <CommandMethod("258", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand258()
        SolLayerChange("258")
    End Sub

    <CommandMethod("259", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand259()
        SolLayerChange("259")
    End Sub

    <CommandMethod("260", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand260()
        SolLayerChange("260")
    End Sub

    <CommandMethod("261", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand261()
        SolLayerChange("261")
    End Sub

    ''' <summary>
    ''' While another command is prompting for input, typed digits are taken as the answer to that
    ''' prompt. These number commands therefore start only from an idle command line, not in the
    ''' middle of another command's numeric entry.
    ''' </summary>
    <CommandMethod("262", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand262()
        SolLayerChange("262")
    End Sub

    <CommandMethod("263", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand263()
        SolLayerChange("263")
    End Sub

    <CommandMethod("264", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand264()
        SolLayerChange("264")
    End Sub

    <CommandMethod("265", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand265()
        SolLayerChange("265")
    End Sub

    <CommandMethod("266", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand266()
        SolLayerChange("266")
    End Sub

    <CommandMethod("267", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand267()
        SolLayerChange("267")
    End Sub

    <CommandMethod("268", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand268()
        SolLayerChange("268")
    End Sub

    <CommandMethod("269", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand269()
        SolLayerChange("269")
    End Sub

    <CommandMethod("270", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand270()
        SolLayerChange("270")
    End Sub

    <CommandMethod("271", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand271()
        SolLayerChange("271")
    End Sub

    ''' <summary>
    ''' Adding a number past 278 follows the same shape: a new attribute string, a method name not
    ''' used in any part of the class, and a matching literal. The range stated in the comment on
    ''' the last command must also be updated.
    ''' </summary>
    <CommandMethod("272", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand272()
        SolLayerChange("272")
    End Sub

    <CommandMethod("273", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand273()
        SolLayerChange("273")
    End Sub

    <CommandMethod("274", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand274()
        SolLayerChange("274")
    End Sub

    <CommandMethod("275", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand275()
        SolLayerChange("275")
    End Sub

    <CommandMethod("276", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand276()
        SolLayerChange("276")
    End Sub

    <CommandMethod("277", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand277()
        SolLayerChange("277")
    End Sub

    ''' <summary>
    ''' 278 is the last number registered in this class. Typing 279 or any number below 137 finds no
    ''' command here.
    ''' </summary>
    <CommandMethod("278", CommandFlags.UsePickSet)>
    Public Sub SolNumberCommand278()
        ' As with every other wrapper, the command finishes as soon as SolLayerChange returns. The
        ' wrapper does no clean-up and prints no message of its own.
        SolLayerChange("278")
    End Sub

End Class
End Namespace
