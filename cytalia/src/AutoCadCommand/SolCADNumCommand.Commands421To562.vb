Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.AutoCadApi
Imports cytalia.SolEditApi
Imports cytalia.SolNumberApi
Imports cytalia.SolRegistryApi
Imports cytalia.WindowsApi

Namespace AutoCadCommand
    Partial Public Class SolCADNumCommand

#Region "コマンド呼び出し"


#Region "421～462:レイヤー"
        ''' <summary>
        ''' AutoCAD registers this as a command by the attribute string, so typing 421 at the
        ''' command line runs this method. The method name plays no part in that. Since no
        ''' Transparent flag is given, the command is modal and cannot be started from inside
        ''' another active command.
        ''' </summary>
        <CommandMethod("421", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand421()

            ' The text passed here must be the same digits as the command name above, as a string
            ' literal. A copied block that updates only one of the two would make one command act
            ' on another number's layer. "421" and "0421" are different strings.
            Call SolLayerChange("421")

        End Sub
        ''' <summary>
        ''' Every block in this file follows one pattern: the attribute name, the method suffix and
        ''' the argument all carry the same number. For example, 422 appears in all three places
        ''' here.
        ''' </summary>
        <CommandMethod("422", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand422()

            ' Only the number is handed over. No selection, document or prompt result is passed,
            ' so anything else the layer change works with comes from the called routine and not
            ' from this method.
            Call SolLayerChange("422")

        End Sub
        ''' <summary>
        ''' CommandFlags.UsePickSet tells AutoCAD not to clear the objects the user had already
        ''' selected when 423 is typed. Code reached from this call can then still read them as the
        ''' implied selection, whereas without the flag that pre-selection would be gone before
        ''' SolLayerChange runs.
        ''' </summary>
        <CommandMethod("423", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand423()

            Call SolLayerChange("423")

        End Sub
        ''' <summary>
        ''' AutoCAD calls command methods with no arguments. The literal in each body is therefore
        ''' the only way a shared routine learns which number was typed, which is why every code
        ''' needs its own small method.
        ''' </summary>
        <CommandMethod("424", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand424()

            ' As a worked check, 424 − 421 + 1 = 4, so this is the fourth command of the file. The
            ' same formula gives any method's place and shows at once whether a number was skipped
            ' or doubled.
            Call SolLayerChange("424")

        End Sub
        ''' <summary>
        ''' The methods are instance Subs, not Shared. For an instance command method, AutoCAD
        ''' creates one object of the class per document when one of its commands first runs there,
        ''' so any instance state the class keeps is separate for each open drawing.
        ''' </summary>
        <CommandMethod("425", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand425()

            Call SolLayerChange("425")

        End Sub
        <CommandMethod("426", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand426()

            ' No Try block surrounds the call. An exception thrown during the layer change for 426
            ' therefore passes out of this command to AutoCAD, and this method adds no handling of
            ' its own.
            Call SolLayerChange("426")

        End Sub
        ''' <summary>
        ''' After 427 completes, pressing Enter at an empty command prompt repeats the last command
        ''' in AutoCAD, so the same number can be applied again without retyping it.
        ''' </summary>
        <CommandMethod("427", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand427()

            Call SolLayerChange("427")

        End Sub
        <CommandMethod("428", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand428()

            ' Changing "428" in the attribute renames the command but not this call. AutoCAD would
            ' then stop recognising 428 at the prompt while this body still passes "428",
            ' splitting the pair that must match.
            Call SolLayerChange("428")

        End Sub
        <CommandMethod("429", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand429()

            Call SolLayerChange("429")

        End Sub
        ''' <summary>
        ''' 430 is the tenth command of the file (430 − 421 + 1 = 10). The decade marks 430, 440,
        ''' 450 and 460 are convenient points to verify the sequence when editing this block.
        ''' </summary>
        <CommandMethod("430", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand430()

            Call SolLayerChange("430")

        End Sub
        <CommandMethod("431", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand431()

            Call SolLayerChange("431")

        End Sub
        ''' <summary>
        ''' The method stays Public because AutoCAD requires command methods to be public in order
        ''' to register them. Narrowing it to Private or Friend would take 431 off the command line.
        ''' </summary>
        <CommandMethod("432", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand432()

            Call SolLayerChange("432")

        End Sub
        <CommandMethod("433", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand433()

            Call SolLayerChange("433")

        End Sub
        ''' <summary>
        ''' These are Subs with no return value, so nothing about success or failure comes back
        ''' here. The only effect of running 434 is whatever SolLayerChange does.
        ''' </summary>
        <CommandMethod("434", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand434()

            Call SolLayerChange("434")

        End Sub
        <CommandMethod("435", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand435()

            Call SolLayerChange("435")

        End Sub
        <CommandMethod("436", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand436()

            Call SolLayerChange("436")

        End Sub
        ''' <summary>
        ''' The Call keyword is optional in Visual Basic. Writing SolLayerChange("437") on its own
        ''' would behave identically, so its presence or absence means nothing when editing these
        ''' blocks.
        ''' </summary>
        <CommandMethod("437", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand437()

            Call SolLayerChange("437")

        End Sub
        <CommandMethod("438", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand438()

            Call SolLayerChange("438")

        End Sub
        <CommandMethod("439", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand439()

            Call SolLayerChange("439")

        End Sub
        ''' <summary>
        ''' 440 is the twentieth command (440 − 421 + 1 = 20), and 462 − 440 = 22 more follow in
        ''' this region.
        ''' </summary>
        <CommandMethod("440", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand440()

            Call SolLayerChange("440")

        End Sub
        <CommandMethod("441", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand441()

            Call SolLayerChange("441")

        End Sub
        <CommandMethod("442", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand442()

            Call SolLayerChange("442")

        End Sub
        <CommandMethod("443", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand443()

            Call SolLayerChange("443")

        End Sub
        ''' <summary>
        ''' An attribute binds to the declaration directly after it. Moving a CommandMethod line
        ''' away from its Sub, or swapping two Sub headers, attaches the number to a different body,
        ''' so check the attribute, the Sub name and the literal together after any reorder.
        ''' </summary>
        <CommandMethod("444", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand444()

            Call SolLayerChange("444")

        End Sub
        <CommandMethod("445", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand445()

            Call SolLayerChange("445")

        End Sub
        <CommandMethod("446", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand446()

            Call SolLayerChange("446")

        End Sub
        <CommandMethod("447", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand447()

            Call SolLayerChange("447")

        End Sub
        <CommandMethod("448", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand448()

            Call SolLayerChange("448")

        End Sub
        ''' <summary>
        ''' The order of the methods in the file has no effect on behaviour. AutoCAD registers each
        ''' one by its attribute, so the blocks could be arranged differently without changing which
        ''' call a typed number reaches.
        ''' </summary>
        <CommandMethod("449", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand449()

            Call SolLayerChange("449")

        End Sub
        <CommandMethod("450", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand450()

            Call SolLayerChange("450")

        End Sub
        <CommandMethod("451", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand451()

            Call SolLayerChange("451")

        End Sub
        <CommandMethod("452", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand452()

            Call SolLayerChange("452")

        End Sub
        <CommandMethod("453", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand453()

            Call SolLayerChange("453")

        End Sub
        ''' <summary>
        ''' 454 is the 34th command (454 − 421 + 1 = 34) and sits eight commands before the end of
        ''' the first region (462 − 454 = 8).
        ''' </summary>
        <CommandMethod("454", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand454()

            Call SolLayerChange("454")

        End Sub
        <CommandMethod("455", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand455()

            Call SolLayerChange("455")

        End Sub
        <CommandMethod("456", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand456()

            Call SolLayerChange("456")

        End Sub
        <CommandMethod("457", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand457()

            Call SolLayerChange("457")

        End Sub
        <CommandMethod("458", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand458()

            Call SolLayerChange("458")

        End Sub
        <CommandMethod("459", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand459()

            ' Whether or not objects are selected when 459 starts, this method passes the same
            ' literal and does nothing different. With no prior selection, the implied selection
            ' kept by UsePickSet is simply empty.
            Call SolLayerChange("459")

        End Sub
        <CommandMethod("460", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand460()

            ' #Region lines are ignored by the compiler. The split into 421–462 and 463–562
            ' therefore affects only editor folding, not anything at run time.
            Call SolLayerChange("460")

        End Sub
        <CommandMethod("461", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand461()

            Call SolLayerChange("461")

        End Sub
        ''' <summary>
        ''' This is the last command of the first range. 421 through 462 inclusive is 42 commands
        ''' (462 − 421 + 1).
        ''' </summary>
        <CommandMethod("462", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand462()

            Call SolLayerChange("462")

        End Sub
#End Region

#Region "463~562:レイヤー"
        ''' <summary>
        ''' The second range continues directly from the first with no gap. 463 through 562
        ''' inclusive is 100 commands, so the file covers 421 through 562, which is 142 commands in
        ''' all.
        ''' </summary>
        <CommandMethod("463", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand463()

            ' This uses the same call as the first range. The region split does not change how a
            ' number is handled.
            Call SolLayerChange("463")

        End Sub
        ''' <summary>
        ''' 464 is the second command of the second range (464 − 463 + 1 = 2) and the 44th of the
        ''' file (464 − 421 + 1 = 44). Both counts rise by one per block with no gaps.
        ''' </summary>
        <CommandMethod("464", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand464()

            Call SolLayerChange("464")

        End Sub
        <CommandMethod("465", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand465()

            ' Every command here declares the same single flag. Adding another, such as
            ' Transparent or Session, would change how AutoCAD runs that one number only, so it
            ' would behave unlike its neighbours.
            Call SolLayerChange("465")

        End Sub
        <CommandMethod("466", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand466()

            Call SolLayerChange("466")

        End Sub
        <CommandMethod("467", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand467()

            Call SolLayerChange("467")

        End Sub
        <CommandMethod("468", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand468()

            Call SolLayerChange("468")

        End Sub
        <CommandMethod("469", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand469()

            Call SolLayerChange("469")

        End Sub
        ''' <summary>
        ''' 470 is the 50th command of the file (470 − 421 + 1 = 50), halfway through the first
        ''' hundred codes from 421 to 520.
        ''' </summary>
        <CommandMethod("470", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand470()

            Call SolLayerChange("470")

        End Sub
        <CommandMethod("471", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand471()

            Call SolLayerChange("471")

        End Sub
        <CommandMethod("472", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand472()

            Call SolLayerChange("472")

        End Sub
        <CommandMethod("473", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand473()

            Call SolLayerChange("473")

        End Sub
        <CommandMethod("474", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand474()

            Call SolLayerChange("474")

        End Sub
        ''' <summary>
        ''' Each method is a one-statement forwarder with no locals and no checks, so no decision
        ''' for 475 is made here. Changing how every number is handled means editing SolLayerChange,
        ''' not these blocks.
        ''' </summary>
        <CommandMethod("475", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand475()

            Call SolLayerChange("475")

        End Sub
        <CommandMethod("476", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand476()

            Call SolLayerChange("476")

        End Sub
        <CommandMethod("477", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand477()

            Call SolLayerChange("477")

        End Sub
        <CommandMethod("478", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand478()

            Call SolLayerChange("478")

        End Sub
        <CommandMethod("479", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand479()

            Call SolLayerChange("479")

        End Sub
        ''' <summary>
        ''' 480 is the 18th command of the second range (480 − 463 + 1 = 18). Each number in 463–562
        ''' sits at position (number − 462) within that range.
        ''' </summary>
        <CommandMethod("480", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand480()

            Call SolLayerChange("480")

        End Sub
        <CommandMethod("481", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand481()

            Call SolLayerChange("481")

        End Sub
        <CommandMethod("482", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand482()

            Call SolLayerChange("482")

        End Sub
        <CommandMethod("483", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand483()

            Call SolLayerChange("483")

        End Sub
        <CommandMethod("484", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand484()

            ' A second method anywhere in the project carrying the attribute "484" would register
            ' one command name twice. Keep each number unique across every file of this partial
            ' class, not only within this one.
            Call SolLayerChange("484")

        End Sub
        <CommandMethod("485", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand485()

            Call SolLayerChange("485")

        End Sub
        <CommandMethod("486", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand486()

            Call SolLayerChange("486")

        End Sub
        <CommandMethod("487", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand487()

            Call SolLayerChange("487")

        End Sub
        <CommandMethod("488", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand488()

            Call SolLayerChange("488")

        End Sub
        <CommandMethod("489", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand489()

            Call SolLayerChange("489")

        End Sub
        ''' <summary>
        ''' 562 − 490 = 72 commands follow 490 in the file, which gives a quick check that the tail
        ''' of the second region is complete.
        ''' </summary>
        <CommandMethod("490", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand490()

            Call SolLayerChange("490")

        End Sub
        <CommandMethod("491", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand491()

            Call SolLayerChange("491")

        End Sub
        <CommandMethod("492", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand492()

            Call SolLayerChange("492")

        End Sub
        <CommandMethod("493", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand493()

            Call SolLayerChange("493")

        End Sub
        <CommandMethod("494", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand494()

            Call SolLayerChange("494")

        End Sub
        <CommandMethod("495", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand495()

            Call SolLayerChange("495")

        End Sub
        <CommandMethod("496", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand496()

            Call SolLayerChange("496")

        End Sub
        <CommandMethod("497", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand497()

            Call SolLayerChange("497")

        End Sub
        <CommandMethod("498", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand498()

            Call SolLayerChange("498")

        End Sub
        <CommandMethod("499", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand499()

            Call SolLayerChange("499")

        End Sub
        ''' <summary>
        ''' 500 is the 80th command of the file (500 − 421 + 1 = 80) and the 38th of the second
        ''' range (500 − 463 + 1 = 38).
        ''' </summary>
        <CommandMethod("500", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand500()

            ' Nothing in this method converts the argument to a number, so "500" reaches
            ' SolLayerChange as a String exactly as written.
            Call SolLayerChange("500")

        End Sub
        <CommandMethod("501", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand501()

            Call SolLayerChange("501")

        End Sub
        <CommandMethod("502", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand502()

            Call SolLayerChange("502")

        End Sub
        <CommandMethod("503", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand503()

            Call SolLayerChange("503")

        End Sub
        <CommandMethod("504", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand504()

            Call SolLayerChange("504")

        End Sub
        <CommandMethod("505", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand505()

            Call SolLayerChange("505")

        End Sub
        <CommandMethod("506", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand506()

            Call SolLayerChange("506")

        End Sub
        <CommandMethod("507", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand507()

            Call SolLayerChange("507")

        End Sub
        <CommandMethod("508", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand508()

            Call SolLayerChange("508")

        End Sub
        <CommandMethod("509", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand509()

            Call SolLayerChange("509")

        End Sub
        ''' <summary>
        ''' 510 is the 48th of the second range (510 − 463 + 1 = 48) and the 90th overall (510 − 421
        ''' + 1 = 90).
        ''' </summary>
        <CommandMethod("510", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand510()

            Call SolLayerChange("510")

        End Sub
        <CommandMethod("511", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand511()

            Call SolLayerChange("511")

        End Sub
        <CommandMethod("512", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand512()

            Call SolLayerChange("512")

        End Sub
        <CommandMethod("513", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand513()

            Call SolLayerChange("513")

        End Sub
        <CommandMethod("514", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand514()

            Call SolLayerChange("514")

        End Sub
        <CommandMethod("515", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand515()

            Call SolLayerChange("515")

        End Sub
        <CommandMethod("516", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand516()

            Call SolLayerChange("516")

        End Sub
        <CommandMethod("517", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand517()

            Call SolLayerChange("517")

        End Sub
        <CommandMethod("518", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand518()

            Call SolLayerChange("518")

        End Sub
        <CommandMethod("519", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand519()

            Call SolLayerChange("519")

        End Sub
        ''' <summary>
        ''' 520 closes the first hundred commands counted from 421 (520 − 421 + 1 = 100). The
        ''' remaining 42 run from 521 to 562.
        ''' </summary>
        <CommandMethod("520", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand520()

            Call SolLayerChange("520")

        End Sub
        <CommandMethod("521", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand521()

            Call SolLayerChange("521")

        End Sub
        <CommandMethod("522", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand522()

            Call SolLayerChange("522")

        End Sub
        <CommandMethod("523", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand523()

            Call SolLayerChange("523")

        End Sub
        <CommandMethod("524", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand524()

            Call SolLayerChange("524")

        End Sub
        <CommandMethod("525", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand525()

            Call SolLayerChange("525")

        End Sub
        <CommandMethod("526", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand526()

            Call SolLayerChange("526")

        End Sub
        <CommandMethod("527", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand527()

            Call SolLayerChange("527")

        End Sub
        <CommandMethod("528", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand528()

            Call SolLayerChange("528")

        End Sub
        <CommandMethod("529", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand529()

            Call SolLayerChange("529")

        End Sub
        ''' <summary>
        ''' Apart from the method name, the quoted text "530" should appear exactly twice in this
        ''' block, once in the attribute and once in the call. Any other count signals a mismatched
        ''' copy.
        ''' </summary>
        <CommandMethod("530", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand530()

            Call SolLayerChange("530")

        End Sub
        <CommandMethod("531", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand531()

            Call SolLayerChange("531")

        End Sub
        <CommandMethod("532", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand532()

            Call SolLayerChange("532")

        End Sub
        <CommandMethod("533", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand533()

            Call SolLayerChange("533")

        End Sub
        <CommandMethod("534", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand534()

            Call SolLayerChange("534")

        End Sub
        <CommandMethod("535", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand535()

            Call SolLayerChange("535")

        End Sub
        <CommandMethod("536", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand536()

            Call SolLayerChange("536")

        End Sub
        <CommandMethod("537", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand537()

            Call SolLayerChange("537")

        End Sub
        <CommandMethod("538", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand538()

            Call SolLayerChange("538")

        End Sub
        <CommandMethod("539", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand539()

            Call SolLayerChange("539")

        End Sub
        ''' <summary>
        ''' 540 is the 78th command of the second range (540 − 463 + 1 = 78), and 562 − 540 = 22
        ''' follow it.
        ''' </summary>
        <CommandMethod("540", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand540()

            Call SolLayerChange("540")

        End Sub
        <CommandMethod("541", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand541()

            Call SolLayerChange("541")

        End Sub
        <CommandMethod("542", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand542()

            Call SolLayerChange("542")

        End Sub
        <CommandMethod("543", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand543()

            Call SolLayerChange("543")

        End Sub
        <CommandMethod("544", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand544()

            Call SolLayerChange("544")

        End Sub
        <CommandMethod("545", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand545()

            Call SolLayerChange("545")

        End Sub
        <CommandMethod("546", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand546()

            Call SolLayerChange("546")

        End Sub
        <CommandMethod("547", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand547()

            Call SolLayerChange("547")

        End Sub
        <CommandMethod("548", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand548()

            Call SolLayerChange("548")

        End Sub
        <CommandMethod("549", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand549()

            Call SolLayerChange("549")

        End Sub
        ''' <summary>
        ''' 550 is the 130th command of the file (550 − 421 + 1 = 130), leaving twelve more up to
        ''' 562.
        ''' </summary>
        <CommandMethod("550", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand550()

            Call SolLayerChange("550")

        End Sub
        <CommandMethod("551", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand551()

            Call SolLayerChange("551")

        End Sub
        <CommandMethod("552", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand552()

            Call SolLayerChange("552")

        End Sub
        <CommandMethod("553", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand553()

            Call SolLayerChange("553")

        End Sub
        <CommandMethod("554", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand554()

            Call SolLayerChange("554")

        End Sub
        <CommandMethod("555", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand555()

            ' Without CommandFlags.Session, 555 runs in the context of the document where it was
            ' typed rather than in the application context. Code reached from here therefore works
            ' against that drawing's command state.
            Call SolLayerChange("555")

        End Sub

        ''' <summary>
        ''' The blank line before this block has no effect. Commands 555 and 556 are registered the
        ''' same way as their neighbours.
        ''' </summary>
        <CommandMethod("556", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand556()

            Call SolLayerChange("556")

        End Sub
        ''' <summary>
        ''' 557 is the 137th command (557 − 421 + 1 = 137). Five more, 558 to 562, complete the
        ''' file.
        ''' </summary>
        <CommandMethod("557", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand557()

            Call SolLayerChange("557")

        End Sub
        <CommandMethod("558", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand558()

            Call SolLayerChange("558")

        End Sub
        <CommandMethod("559", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand559()

            ' These commands become available only after the assembly is loaded into AutoCAD, for
            ' example with NETLOAD. Until then, typing 559 gives AutoCAD's unknown-command
            ' message.
            Call SolLayerChange("559")

        End Sub
        <CommandMethod("560", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand560()

            Call SolLayerChange("560")

        End Sub
        ''' <summary>
        ''' 561 is the 99th of the second range (561 − 463 + 1 = 99), so only 562 remains to
        ''' complete the range's 100.
        ''' </summary>
        <CommandMethod("561", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand561()

            Call SolLayerChange("561")

        End Sub
        ''' <summary>
        ''' To add a code, add another method with a new unique name. The class is partial, so no
        ''' other file of the same class may already declare that method name, or the project will
        ''' not compile. Give it a matching attribute string and argument.
        ''' </summary>
        <CommandMethod("562", CommandFlags.UsePickSet)>
        Public Sub SolNumberCommand562()

            ' This call passes "562", the highest code in the file. A larger number typed at the
            ' prompt reaches no method here.
            Call SolLayerChange("562")

        End Sub

#End Region


#End Region



    End Class
End Namespace
