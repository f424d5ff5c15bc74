' Registers 138 AutoCAD commands, named "7475" through "7612", one per method, and each one hands
' its own name as a string to SolLayerChange. AutoCAD finds these commands through their
' CommandMethod attributes when the assembly is loaded, so typing one of the numbers at the
' command prompt runs the matching method. None of the methods keeps state or does any work of its
' own. Everything a given number does is decided inside SolLayerChange, which gets the number as
' text. Across all methods, the one rule is that each attribute's name and the literal passed in
' its body are the same string.
Imports Autodesk.AutoCAD.Runtime

Namespace AutoCadCommand

    Partial Public Class SolCADNumCommand

        '實際定義命令內容
        <CommandMethod("7475", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7475()
            ' The literal is the same string as this method's command name. SolLayerChange
            ' therefore always gets the number the user actually typed. If you edit the attribute
            ' or this argument without editing the other, the command will run under one number
            ' while passing another.
            SolLayerChange("7475")
        End Sub

        ''' <summary>
        ''' The name in the attribute is what the user types, not the method name. The attribute
        ''' gives no group name, so each command is registered only under this global name.
        ''' CommandFlags.UsePickSet keeps objects the user selected before starting the command, so
        ''' the code that runs can read that implied selection instead of asking for a new one.
        ''' </summary>
        <CommandMethod("7476", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7476()
            ' Example: entering 7476 at the AutoCAD prompt invokes SolNumberCommand7476, which
            ' makes exactly one call, SolLayerChange("7476"), and then returns. There is no Try
            ' block here, so any exception from SolLayerChange passes straight back to AutoCAD's
            ' command dispatcher.
            SolLayerChange("7476")
        End Sub

        ''' <summary>
        ''' These are instance methods rather than Shared ones, so AutoCAD creates an instance of
        ''' SolCADNumCommand for each document in which one of the commands runs. Any instance
        ''' fields that SolLayerChange uses are therefore kept separately for each document.
        ''' </summary>
        <CommandMethod("7477", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7477()
            ' The argument is passed as text, not as an integer. Any lookup keyed on it in
            ' SolLayerChange has to match the exact characters "7477", with no leading zeros or
            ' spaces.
            SolLayerChange("7477")
        End Sub

        <CommandMethod("7478", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7478()
            SolLayerChange("7478")
        End Sub

        <CommandMethod("7479", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7479()
            SolLayerChange("7479")
        End Sub

        <CommandMethod("7480", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7480()
            SolLayerChange("7480")
        End Sub

        <CommandMethod("7481", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7481()
            SolLayerChange("7481")
        End Sub

        <CommandMethod("7482", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7482()
            SolLayerChange("7482")
        End Sub

        <CommandMethod("7483", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7483()
            SolLayerChange("7483")
        End Sub

        <CommandMethod("7484", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7484()
            SolLayerChange("7484")
        End Sub

        <CommandMethod("7485", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7485()
            SolLayerChange("7485")
        End Sub

        <CommandMethod("7486", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7486()
            SolLayerChange("7486")
        End Sub

        <CommandMethod("7487", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7487()
            SolLayerChange("7487")
        End Sub

        <CommandMethod("7488", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7488()
            SolLayerChange("7488")
        End Sub

        <CommandMethod("7489", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7489()
            SolLayerChange("7489")
        End Sub

        <CommandMethod("7490", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7490()
            SolLayerChange("7490")
        End Sub

        <CommandMethod("7491", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7491()
            SolLayerChange("7491")
        End Sub

        <CommandMethod("7492", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7492()
            SolLayerChange("7492")
        End Sub

        <CommandMethod("7493", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7493()
            SolLayerChange("7493")
        End Sub

        <CommandMethod("7494", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7494()
            SolLayerChange("7494")
        End Sub

        <CommandMethod("7495", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7495()
            SolLayerChange("7495")
        End Sub

        <CommandMethod("7496", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7496()
            SolLayerChange("7496")
        End Sub

        <CommandMethod("7497", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7497()
            SolLayerChange("7497")
        End Sub

        <CommandMethod("7498", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7498()
            SolLayerChange("7498")
        End Sub

        <CommandMethod("7499", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7499()
            SolLayerChange("7499")
        End Sub

        ''' <summary>
        ''' The range rolls over from 7499 to 7500 here without a gap. Each number from 7475 to 7612
        ''' has exactly one method and one attribute.
        ''' </summary>
        <CommandMethod("7500", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7500()
            ' "7500" goes through unchanged as a four-character string. Nothing in this method
            ' parses it or does arithmetic on it, so the rollover changes nothing in how it is
            ' forwarded.
            SolLayerChange("7500")
        End Sub

        <CommandMethod("7501", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7501()
            SolLayerChange("7501")
        End Sub

        <CommandMethod("7502", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7502()
            SolLayerChange("7502")
        End Sub

        <CommandMethod("7503", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7503()
            SolLayerChange("7503")
        End Sub

        <CommandMethod("7504", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7504()
            SolLayerChange("7504")
        End Sub

        <CommandMethod("7505", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7505()
            SolLayerChange("7505")
        End Sub

        <CommandMethod("7506", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7506()
            SolLayerChange("7506")
        End Sub

        <CommandMethod("7507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7507()
            SolLayerChange("7507")
        End Sub

        <CommandMethod("7508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7508()
            SolLayerChange("7508")
        End Sub

        <CommandMethod("7509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7509()
            SolLayerChange("7509")
        End Sub

        <CommandMethod("7510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7510()
            SolLayerChange("7510")
        End Sub

        <CommandMethod("7511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7511()
            SolLayerChange("7511")
        End Sub

        <CommandMethod("7512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7512()
            SolLayerChange("7512")
        End Sub

        <CommandMethod("7513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7513()
            SolLayerChange("7513")
        End Sub

        <CommandMethod("7514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7514()
            SolLayerChange("7514")
        End Sub

        <CommandMethod("7515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7515()
            SolLayerChange("7515")
        End Sub

        <CommandMethod("7516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7516()
            SolLayerChange("7516")
        End Sub

        <CommandMethod("7517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7517()
            SolLayerChange("7517")
        End Sub

        <CommandMethod("7518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7518()
            SolLayerChange("7518")
        End Sub

        <CommandMethod("7519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7519()
            SolLayerChange("7519")
        End Sub

        <CommandMethod("7520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7520()
            SolLayerChange("7520")
        End Sub

        <CommandMethod("7521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7521()
            SolLayerChange("7521")
        End Sub

        <CommandMethod("7522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7522()
            SolLayerChange("7522")
        End Sub

        <CommandMethod("7523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7523()
            SolLayerChange("7523")
        End Sub

        <CommandMethod("7524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7524()
            SolLayerChange("7524")
        End Sub

        <CommandMethod("7525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7525()
            SolLayerChange("7525")
        End Sub

        <CommandMethod("7526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7526()
            SolLayerChange("7526")
        End Sub

        <CommandMethod("7527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7527()
            SolLayerChange("7527")
        End Sub

        <CommandMethod("7528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7528()
            SolLayerChange("7528")
        End Sub

        <CommandMethod("7529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7529()
            SolLayerChange("7529")
        End Sub

        <CommandMethod("7530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7530()
            SolLayerChange("7530")
        End Sub

        <CommandMethod("7531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7531()
            SolLayerChange("7531")
        End Sub

        <CommandMethod("7532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7532()
            SolLayerChange("7532")
        End Sub

        <CommandMethod("7533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7533()
            SolLayerChange("7533")
        End Sub

        <CommandMethod("7534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7534()
            SolLayerChange("7534")
        End Sub

        <CommandMethod("7535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7535()
            SolLayerChange("7535")
        End Sub

        <CommandMethod("7536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7536()
            SolLayerChange("7536")
        End Sub

        <CommandMethod("7537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7537()
            SolLayerChange("7537")
        End Sub

        <CommandMethod("7538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7538()
            SolLayerChange("7538")
        End Sub

        <CommandMethod("7539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7539()
            SolLayerChange("7539")
        End Sub

        <CommandMethod("7540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7540()
            SolLayerChange("7540")
        End Sub

        <CommandMethod("7541", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7541()
            SolLayerChange("7541")
        End Sub

        <CommandMethod("7542", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7542()
            SolLayerChange("7542")
        End Sub

        ''' <summary>
        ''' Every method in this sequence has the same shape: an attribute with the number and
        ''' UsePickSet, and a body that forwards that same number. To add or remove a command, add
        ''' or delete the whole method, attribute included.
        ''' </summary>
        <CommandMethod("7543", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7543()
            SolLayerChange("7543")
        End Sub

        <CommandMethod("7544", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7544()
            SolLayerChange("7544")
        End Sub

        <CommandMethod("7545", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7545()
            SolLayerChange("7545")
        End Sub

        <CommandMethod("7546", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7546()
            SolLayerChange("7546")
        End Sub

        <CommandMethod("7547", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7547()
            SolLayerChange("7547")
        End Sub

        <CommandMethod("7548", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7548()
            SolLayerChange("7548")
        End Sub

        <CommandMethod("7549", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7549()
            SolLayerChange("7549")
        End Sub

        <CommandMethod("7550", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7550()
            SolLayerChange("7550")
        End Sub

        <CommandMethod("7551", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7551()
            SolLayerChange("7551")
        End Sub

        <CommandMethod("7552", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7552()
            SolLayerChange("7552")
        End Sub

        <CommandMethod("7553", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7553()
            SolLayerChange("7553")
        End Sub

        <CommandMethod("7554", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7554()
            SolLayerChange("7554")
        End Sub

        <CommandMethod("7555", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7555()
            SolLayerChange("7555")
        End Sub

        <CommandMethod("7556", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7556()
            SolLayerChange("7556")
        End Sub

        <CommandMethod("7557", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7557()
            SolLayerChange("7557")
        End Sub

        <CommandMethod("7558", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7558()
            SolLayerChange("7558")
        End Sub

        <CommandMethod("7559", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7559()
            SolLayerChange("7559")
        End Sub

        <CommandMethod("7560", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7560()
            SolLayerChange("7560")
        End Sub

        <CommandMethod("7561", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7561()
            SolLayerChange("7561")
        End Sub

        <CommandMethod("7562", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7562()
            SolLayerChange("7562")
        End Sub

        <CommandMethod("7563", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7563()
            SolLayerChange("7563")
        End Sub

        <CommandMethod("7564", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7564()
            SolLayerChange("7564")
        End Sub

        <CommandMethod("7565", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7565()
            SolLayerChange("7565")
        End Sub

        <CommandMethod("7566", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7566()
            SolLayerChange("7566")
        End Sub

        <CommandMethod("7567", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7567()
            SolLayerChange("7567")
        End Sub

        <CommandMethod("7568", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7568()
            SolLayerChange("7568")
        End Sub

        <CommandMethod("7569", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7569()
            SolLayerChange("7569")
        End Sub

        <CommandMethod("7570", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7570()
            SolLayerChange("7570")
        End Sub

        <CommandMethod("7571", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7571()
            SolLayerChange("7571")
        End Sub

        <CommandMethod("7572", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7572()
            SolLayerChange("7572")
        End Sub

        ''' <summary>
        ''' Command names must be unique among everything AutoCAD has registered. Any other command
        ''' class loaded alongside this one must not reuse a number from 7475 to 7612.
        ''' </summary>
        <CommandMethod("7573", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7573()
            SolLayerChange("7573")
        End Sub

        <CommandMethod("7574", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7574()
            SolLayerChange("7574")
        End Sub

        <CommandMethod("7575", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7575()
            SolLayerChange("7575")
        End Sub

        <CommandMethod("7576", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7576()
            SolLayerChange("7576")
        End Sub

        <CommandMethod("7577", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7577()
            SolLayerChange("7577")
        End Sub

        <CommandMethod("7578", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7578()
            SolLayerChange("7578")
        End Sub

        <CommandMethod("7579", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7579()
            SolLayerChange("7579")
        End Sub

        <CommandMethod("7580", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7580()
            SolLayerChange("7580")
        End Sub

        <CommandMethod("7581", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7581()
            SolLayerChange("7581")
        End Sub

        <CommandMethod("7582", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7582()
            SolLayerChange("7582")
        End Sub

        <CommandMethod("7583", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7583()
            SolLayerChange("7583")
        End Sub

        <CommandMethod("7584", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7584()
            SolLayerChange("7584")
        End Sub

        <CommandMethod("7585", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7585()
            SolLayerChange("7585")
        End Sub

        <CommandMethod("7586", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7586()
            SolLayerChange("7586")
        End Sub

        <CommandMethod("7587", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7587()
            SolLayerChange("7587")
        End Sub

        <CommandMethod("7588", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7588()
            SolLayerChange("7588")
        End Sub

        <CommandMethod("7589", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7589()
            SolLayerChange("7589")
        End Sub

        <CommandMethod("7590", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7590()
            SolLayerChange("7590")
        End Sub

        <CommandMethod("7591", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7591()
            SolLayerChange("7591")
        End Sub

        <CommandMethod("7592", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7592()
            SolLayerChange("7592")
        End Sub

        <CommandMethod("7593", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7593()
            SolLayerChange("7593")
        End Sub

        <CommandMethod("7594", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7594()
            SolLayerChange("7594")
        End Sub

        <CommandMethod("7595", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7595()
            SolLayerChange("7595")
        End Sub

        <CommandMethod("7596", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7596()
            SolLayerChange("7596")
        End Sub

        <CommandMethod("7597", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7597()
            SolLayerChange("7597")
        End Sub

        <CommandMethod("7598", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7598()
            SolLayerChange("7598")
        End Sub

        <CommandMethod("7599", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7599()
            SolLayerChange("7599")
        End Sub

        <CommandMethod("7600", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7600()
            SolLayerChange("7600")
        End Sub

        <CommandMethod("7601", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7601()
            SolLayerChange("7601")
        End Sub

        <CommandMethod("7602", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7602()
            SolLayerChange("7602")
        End Sub

        <CommandMethod("7603", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7603()
            SolLayerChange("7603")
        End Sub

        <CommandMethod("7604", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7604()
            SolLayerChange("7604")
        End Sub

        <CommandMethod("7605", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7605()
            SolLayerChange("7605")
        End Sub

        <CommandMethod("7606", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7606()
            SolLayerChange("7606")
        End Sub

        <CommandMethod("7607", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7607()
            SolLayerChange("7607")
        End Sub

        <CommandMethod("7608", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7608()
            SolLayerChange("7608")
        End Sub

        <CommandMethod("7609", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7609()
            SolLayerChange("7609")
        End Sub

        <CommandMethod("7610", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7610()
            SolLayerChange("7610")
        End Sub

        <CommandMethod("7611", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7611()
            SolLayerChange("7611")
        End Sub

        ''' <summary>
        ''' Last command in the contiguous range. A new number such as 7613 needs its own method
        ''' with a matching CommandMethod attribute, because AutoCAD creates no commands from the
        ''' range itself.
        ''' </summary>
        <CommandMethod("7612", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand7612()
            ' Like every earlier command, this one takes no arguments from the user before the
            ' call and ignores any result. The pick-first selection is the only input that reaches
            ' SolLayerChange besides the number string.
            SolLayerChange("7612")
        End Sub
    End Class
End Namespace
