Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Customization

Namespace AutoCadCommand
    ''' <summary>
    ''' Registers the drawing commands and forwards each one to its own command class. Command
    ''' methods here are instance methods, so AutoCAD creates one instance of this class per
    ''' document for them. The class holds no fields, so nothing is shared between documents or
    ''' between runs through it. Each command builds a fresh object on every invocation. No command
    ''' here sets CommandFlags.Session, so each runs in the active document's context with that
    ''' document locked for it. None sets Transparent, so none can be started from inside another
    ''' running command.
    ''' </summary>
    Public Class SolCADCommand

        ''' <summary>
        ''' Gate for every command passed through here. The command object's Run executes only when
        ''' CommandMethodInitialize returns True, and CommandMethodTerminated is called only on that
        ''' same path. When Initialize returns False, neither Run nor the terminate call happens.
        ''' Each Terminated call therefore follows one successful Initialize within the same
        ''' command.
        ''' </summary>
        Public Sub RunQA(ByVal QAComm As MelteLorCommand)
            ' The result is evaluated once and kept in s. Whatever preparation
            ' CommandMethodInitialize performs therefore happens a single time per command, before
            ' Run.
            Dim s As Boolean = CytaLia.Admin.AutoCad.Global.CommandMethodInitialize
            ' When s is False the If block is skipped and RunQA returns at once. In that case the
            ' command's only effects are the wrapper's constructor and the Initialize call. If
            ' Initialize itself throws, s is never assigned and the exception leaves RunQA before
            ' Run is reached. If Run throws, the exception leaves before CommandMethodTerminated,
            ' so that call is skipped for the failing command. The test is made once, so a change
            ' during Run in whatever Initialize consulted does not stop Terminated from being
            ' called afterwards.
            If s Then
                ' Run sits between the two global calls. Moving it before the Initialize check
                ' would let a command run without the setup every other QA command gets.
                QAComm.Run()
                ' This is reached only after Run returns and only when Initialize returned True.
                ' Calling it for a command whose Initialize returned False would break the
                ' one-to-one pairing.
                CytaLia.Admin.AutoCad.Global.CommandMethodTerminated()
            End If
        End Sub

        ''' <summary>
        ''' The string in the attribute is the command name the user types. The method name plays no
        ''' part in lookup. Command names are matched without regard to letter case, so a new
        ''' command needs a name that differs from every name here in more than case. Every qa
        ''' wrapper follows this two-line shape: build the class, then hand it to RunQA so the gate
        ''' applies.
        ''' </summary>
        <CommandMethod("qa0")>
        Public Sub qa0()
            ' The command object is constructed before RunQA checks CommandMethodInitialize. Its
            ' constructor therefore runs even when Initialize returns False and Run is skipped.
            ' Anything a cQa class does in its constructor happens outside the gate. Every wrapper
            ' below has this same order.
            Dim Comm As New RalriLia.cQa0
            ' Passing Comm widens it from cQa0 to MelteLorCommand, and RunQA calls Run through
            ' that type. Traced for qa0 with Initialize returning True, the order is: cQa0
            ' constructed, Initialize read, cQa0's Run, Terminated, and then the wrapper returns.
            ' With False the trace stops after the second step. The new object is then dropped
            ' when this Sub ends, since this class keeps no reference to it.
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' AutoCAD finds each command through its attribute when the assembly is loaded, not
        ''' through the wrapper's place in the file. The wrappers can therefore be reordered, or a
        ''' new one inserted anywhere, without changing any existing command. The numeric order kept
        ''' here helps a reader find a command and has no effect on registration.
        ''' </summary>
        <CommandMethod("qa1")>
        Public Sub qa1()
            ' cQa1 is written with its RalriLia qualifier, and no Imports line names that
            ' namespace, so each New states exactly which class it builds. A class of the same
            ' name in PrinevikCAD, the other namespace used below, would be a different type and
            ' would not be picked up here.
            Dim Comm As New RalriLia.cQa1
            ' Comm was just created with New, so it is never Nothing when RunQA reaches
            ' QAComm.Run. A failure during qa1 can come from the constructor, Initialize, Run or
            ' Terminated, but not from a missing object.
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' No CommandFlags argument appears, so qa2 is registered with the attribute's default
        ''' flags. Only the wrappers that pass a second argument, such as UsePickSet, behave
        ''' differently at start. A new wrapper copied from this one takes the default unless a flag
        ''' is added to its attribute.
        ''' </summary>
        <CommandMethod("qa2")>
        Public Sub qa2()
            ' New is called with no arguments, so cQa2 needs a constructor without parameters. A
            ' command method itself takes no parameters and has nothing from AutoCAD to forward.
            ' Any input the class needs therefore has to be gathered inside its own Run.
            Dim Comm As New RalriLia.cQa2
            RunQA(Comm)
        End Sub
        <CommandMethod("qa3")>
        Public Sub qa3()
            Dim Comm As New RalriLia.cQa3
            ' Running qa3 twice builds two separate cQa3 objects. Anything the first run stored on
            ' its own instance is gone by the second run, which starts again from the constructor.
            ' Only state kept outside the object can pass from one run to the next.
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' Pressing Enter at an empty command prompt repeats the last command, which calls this Sub
        ''' again from the start. A repeated qa4 therefore also builds a fresh cQa4 and goes through
        ''' the Initialize check once more.
        ''' </summary>
        <CommandMethod("qa4")>
        Public Sub qa4()
            Dim Comm As New RalriLia.cQa4
            ' An exception thrown anywhere under RunQA is not caught in this wrapper. It leaves
            ' qa4 and reaches the AutoCAD command host that invoked the method.
            RunQA(Comm)
        End Sub
        <CommandMethod("qa5")>
        Public Sub qa5()
            Dim Comm As New RalriLia.cQa5
            RunQA(Comm)
        End Sub
        <CommandMethod("qa6")>
        Public Sub qa6()
            Dim Comm As New RalriLia.cQa6
            RunQA(Comm)
        End Sub
        <CommandMethod("qa7")>
        Public Sub qa7()
            Dim Comm As New RalriLia.cQa7
            RunQA(Comm)
        End Sub
        <CommandMethod("qa8")>
        Public Sub qa8()
            Dim Comm As New RalriLia.cQa8
            RunQA(Comm)
        End Sub
        <CommandMethod("qa9")>
        Public Sub qa9()
            Dim Comm As New RalriLia.cQa9
            RunQA(Comm)
        End Sub
        <CommandMethod("qa10")>
        Public Sub qa10()
            Dim Comm As New RalriLia.cQa10
            RunQA(Comm)
        End Sub
        <CommandMethod("qa11")>
        Public Sub qa11()
            Dim Comm As New RalriLia.cQa11
            RunQA(Comm)
        End Sub
        <CommandMethod("qa12")>
        Public Sub qa12()
            Dim Comm As New RalriLia.cQa12
            RunQA(Comm)
        End Sub
        <CommandMethod("qa13")>
        Public Sub qa13()
            Dim Comm As New RalriLia.cQa13
            RunQA(Comm)
        End Sub
        <CommandMethod("qa14")>
        Public Sub qa14()
            Dim Comm As New RalriLia.cQa14
            RunQA(Comm)
        End Sub
        <CommandMethod("qa15")>
        Public Sub qa15()
            Dim Comm As New RalriLia.cQa15
            RunQA(Comm)
        End Sub
        <CommandMethod("qa16")>
        Public Sub qa16()
            Dim Comm As New RalriLia.cQa16
            RunQA(Comm)
        End Sub
        <CommandMethod("qa17")>
        Public Sub qa17()
            Dim Comm As New RalriLia.cQa17
            RunQA(Comm)
        End Sub
        <CommandMethod("qa18")>
        Public Sub qa18()
            Dim Comm As New RalriLia.cQa18
            RunQA(Comm)
        End Sub
        <CommandMethod("qa19")>
        Public Sub qa19()
            Dim Comm As New RalriLia.cQa19
            RunQA(Comm)
        End Sub
        <CommandMethod("qa20")>
        Public Sub qa20()
            Dim Comm As New RalriLia.cQa20
            RunQA(Comm)
        End Sub
        <CommandMethod("qa21")>
        Public Sub qa21()
            Dim Comm As New RalriLia.cQa21
            RunQA(Comm)
        End Sub
        <CommandMethod("qa22")>
        Public Sub qa22()
            Dim Comm As New RalriLia.cQa22
            RunQA(Comm)
        End Sub
        <CommandMethod("qa23")>
        Public Sub qa23()
            Dim Comm As New RalriLia.cQa23
            RunQA(Comm)
        End Sub
        <CommandMethod("qa24")>
        Public Sub qa24()
            Dim Comm As New RalriLia.cQa24
            RunQA(Comm)
        End Sub
        <CommandMethod("qa25")>
        Public Sub qa25()
            Dim Comm As New RalriLia.cQa25
            ' A new gated command follows the shape of this one. It needs a fresh attribute
            ' string, a Sub name not yet used in the class (VB rejects two members with the same
            ' signature), and a class convertible to MelteLorCommand passed to RunQA. Calling the
            ' class's Run directly instead would skip both global calls, as happens for the
            ' commands at the end of the class with their own entry points.
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' UsePickSet lets entities selected before the command starts stay available when it
        ''' begins. Without the flag, AutoCAD clears that pre-selection as the command starts.
        ''' Removing the flag changes what the command class can read at the start of Run.
        ''' </summary>
        <CommandMethod("qa26", CommandFlags.UsePickSet)>
        Public Sub qa26()
            ' Traced with two lines selected before the command: typing qa26 starts cQa26's Run
            ' with those two entities still available as the pre-selection. Typing qa27 with the
            ' same two lines selected starts cQa27 with none. In this stretch only qa26 and qa28
            ' carry the flag. Whether the two entities are actually used is decided inside cQa26.
            Dim Comm As New RalriLia.cQa26
            RunQA(Comm)
        End Sub
        <CommandMethod("qa27")>
        Public Sub qa27()
            Dim Comm As New RalriLia.cQa27
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' Each wrapper carries its own flags, so adding or removing UsePickSet here changes only
        ''' qa28. RunQA and the class are unaffected, and the gate treats flagged and unflagged
        ''' commands alike.
        ''' </summary>
        <CommandMethod("qa28", CommandFlags.UsePickSet)>
        Public Sub qa28()
            Dim Comm As New RalriLia.cQa28
            RunQA(Comm)
        End Sub
        <CommandMethod("qa29")>
        Public Sub qa29()
            Dim Comm As New RalriLia.cQa29
            RunQA(Comm)
        End Sub
        <CommandMethod("qa30")>
        Public Sub qa30()
            Dim Comm As New RalriLia.cQa30
            RunQA(Comm)
        End Sub
        <CommandMethod("qa31")>
        Public Sub qa31()
            Dim Comm As New RalriLia.cQa31
            RunQA(Comm)
        End Sub
        <CommandMethod("qa32")>
        Public Sub qa32()
            Dim Comm As New RalriLia.cQa32
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' The r-suffixed commands map to classes ending in a capital R. VB names and command names
        ''' both ignore case, so the spelling difference has no effect. This wrapper is the only
        ''' link between the command name and the class.
        ''' </summary>
        <CommandMethod("qa32r")>
        Public Sub qa32r()
            Dim Comm As New RalriLia.cQa32R
            ' qa32r is gated on its own, so Initialize is read again for it. Running qa32 and then
            ' qa32r gives two Initialize calls and, when both return True, two Terminated calls:
            ' one pair per command.
            RunQA(Comm)
        End Sub
        <CommandMethod("qa33")>
        Public Sub qa33()
            Dim Comm As New RalriLia.cQa33
            RunQA(Comm)
        End Sub
        <CommandMethod("qa34")>
        Public Sub qa34()
            Dim Comm As New RalriLia.cQa34
            RunQA(Comm)
        End Sub
        <CommandMethod("qa35")>
        Public Sub qa35()
            ' From qa35 to qa40 the classes come from PrinevikCAD instead of RalriLia. Both
            ' namespaces feed the same RunQA, so a class from either one must be convertible to
            ' MelteLorCommand, and Run is reached through that type in the same way.
            Dim Comm As New PrinevikCAD.cQa35
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' Among qa35 to qa40, only qa36 and qa37 are registered with UsePickSet. qa35 and qa38 to
        ''' qa40 start with the default flags, so a selection made before typing them is not kept
        ''' for their classes.
        ''' </summary>
        <CommandMethod("qa36", CommandFlags.UsePickSet)>
        Public Sub qa36()
            Dim Comm As New PrinevikCAD.cQa36
            RunQA(Comm)
        End Sub
        <CommandMethod("qa37", CommandFlags.UsePickSet)>
        Public Sub qa37()
            Dim Comm As New PrinevikCAD.cQa37
            RunQA(Comm)
        End Sub
        <CommandMethod("qa38")>
        Public Sub qa38()
            Dim Comm As New PrinevikCAD.cQa38
            RunQA(Comm)
        End Sub
        <CommandMethod("qa39")>
        Public Sub qa39()
            Dim Comm As New PrinevikCAD.cQa39
            RunQA(Comm)
        End Sub
        <CommandMethod("qa40")>
        Public Sub qa40()
            Dim Comm As New PrinevikCAD.cQa40
            RunQA(Comm)
        End Sub
        <CommandMethod("qa41")>
        Public Sub qa41()
            ' qa41 goes back to a RalriLia class. A class moved from one namespace to the other
            ' has to be renamed in its wrapper as well, because the qualifier written here is the
            ' only place the namespace is chosen.
            Dim Comm As New RalriLia.cQa41
            RunQA(Comm)
        End Sub
        <CommandMethod("qa42")>
        Public Sub qa42()
            Dim Comm As New RalriLia.cQa42
            RunQA(Comm)
        End Sub
        <CommandMethod("qa43")>
        Public Sub qa43()
            Dim Comm As New RalriLia.cQa43
            RunQA(Comm)
        End Sub
        <CommandMethod("qa44")>
        Public Sub qa44()
            Dim Comm As New RalriLia.cQa44
            RunQA(Comm)
        End Sub
        <CommandMethod("qa45")>
        Public Sub qa45()
            Dim Comm As New RalriLia.cQa45
            RunQA(Comm)
        End Sub
        <CommandMethod("qa46")>
        Public Sub qa46()
            Dim Comm As New RalriLia.cQa46
            RunQA(Comm)
        End Sub
        <CommandMethod("qa47")>
        Public Sub qa47()
            Dim Comm As New RalriLia.cQa47
            RunQA(Comm)
        End Sub
        <CommandMethod("qa48")>
        Public Sub qa48()
            Dim Comm As New RalriLia.cQa48
            RunQA(Comm)
        End Sub
        <CommandMethod("qa48r")>
        Public Sub qa48r()
            ' cQa48R is a separate type from cQa48, so changes to the R class leave qa48 as it
            ' was. The two commands share only the gate in RunQA.
            Dim Comm As New RalriLia.cQa48R
            RunQA(Comm)
        End Sub
        <CommandMethod("qa49")>
        Public Sub qa49()
            Dim Comm As New RalriLia.cQa49
            RunQA(Comm)
        End Sub
        <CommandMethod("qa50")>
        Public Sub qa50()
            Dim Comm As New RalriLia.cQa50
            RunQA(Comm)
        End Sub
        <CommandMethod("qa51")>
        Public Sub qa51()
            Dim Comm As New RalriLia.cQa51
            RunQA(Comm)
        End Sub
        <CommandMethod("qa52")>
        Public Sub qa52()
            Dim Comm As New RalriLia.cQa52
            RunQA(Comm)
        End Sub
        <CommandMethod("qa53")>
        Public Sub qa53()
            Dim Comm As New RalriLia.cQa53
            RunQA(Comm)
        End Sub
        <CommandMethod("qa54")>
        Public Sub qa54()
            Dim Comm As New RalriLia.cQa54
            RunQA(Comm)
        End Sub
        <CommandMethod("qa55")>
        Public Sub qa55()
            Dim Comm As New RalriLia.cQa55
            RunQA(Comm)
        End Sub
        <CommandMethod("qa56")>
        Public Sub qa56()
            Dim Comm As New RalriLia.cQa56
            RunQA(Comm)
        End Sub
        <CommandMethod("qa57")>
        Public Sub qa57()
            Dim Comm As New RalriLia.cQa57
            RunQA(Comm)
        End Sub
        <CommandMethod("qa58")>
        Public Sub qa58()
            Dim Comm As New RalriLia.cQa58
            RunQA(Comm)
        End Sub
        <CommandMethod("qa59")>
        Public Sub qa59()
            Dim Comm As New RalriLia.cQa59
            RunQA(Comm)
        End Sub
        <CommandMethod("qa60")>
        Public Sub qa60()
            Dim Comm As New RalriLia.cQa60
            RunQA(Comm)
        End Sub
        <CommandMethod("qa61")>
        Public Sub qa61()
            Dim Comm As New RalriLia.cQa61
            RunQA(Comm)
        End Sub
        <CommandMethod("qa62")>
        Public Sub qa62()
            Dim Comm As New RalriLia.cQa62
            RunQA(Comm)
        End Sub
        <CommandMethod("qa63")>
        Public Sub qa63()
            Dim Comm As New RalriLia.cQa63
            RunQA(Comm)
        End Sub
        <CommandMethod("qa64")>
        Public Sub qa64()
            Dim Comm As New RalriLia.cQa64
            RunQA(Comm)
        End Sub
        <CommandMethod("qa65")>
        Public Sub qa65()
            Dim Comm As New RalriLia.cQa65
            RunQA(Comm)
        End Sub
        <CommandMethod("qa66")>
        Public Sub qa66()
            Dim Comm As New RalriLia.cQa66
            RunQA(Comm)
        End Sub
        <CommandMethod("qa67")>
        Public Sub qa67()
            Dim Comm As New RalriLia.cQa67
            ' Every wrapper calls its local Comm. Each is local to its own Sub, so the repeated
            ' name never clashes. Comm here is typed as cQa67, so its own members are reachable
            ' before this call, which is where it is widened to MelteLorCommand.
            RunQA(Comm)
        End Sub
        <CommandMethod("qa68")>
        Public Sub qa68()
            Dim Comm As New RalriLia.cQa68
            RunQA(Comm)
        End Sub
        <CommandMethod("qa69")>
        Public Sub qa69()
            Dim Comm As New RalriLia.cQa69
            RunQA(Comm)
        End Sub
        <CommandMethod("qa70")>
        Public Sub qa70()
            Dim Comm As New RalriLia.cQa70
            RunQA(Comm)
        End Sub
        <CommandMethod("qa71")>
        Public Sub qa71()
            Dim Comm As New RalriLia.cQa71
            RunQA(Comm)
        End Sub
        <CommandMethod("qa72")>
        Public Sub qa72()
            Dim Comm As New RalriLia.cQa72
            RunQA(Comm)
        End Sub
        <CommandMethod("qa73")>
        Public Sub qa73()
            Dim Comm As New RalriLia.cQa73
            RunQA(Comm)
        End Sub
        <CommandMethod("qa74")>
        Public Sub qa74()
            Dim Comm As New RalriLia.cQa74
            RunQA(Comm)
        End Sub
        <CommandMethod("qa75")>
        Public Sub qa75()
            Dim Comm As New RalriLia.cQa75
            RunQA(Comm)
        End Sub
        <CommandMethod("qa76")>
        Public Sub qa76()
            Dim Comm As New RalriLia.cQa76
            RunQA(Comm)
        End Sub
        <CommandMethod("qa77")>
        Public Sub qa77()
            Dim Comm As New RalriLia.cQa77
            RunQA(Comm)
        End Sub
        <CommandMethod("qa78")>
        Public Sub qa78()
            Dim Comm As New RalriLia.cQa78
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' QA79 through QA92 are registered in upper case. Because command names ignore case,
        ''' typing qa79 starts the same command. Adding a lower-case qa79 alongside it would clash
        ''' with this name.
        ''' </summary>
        <CommandMethod("QA79")>
        Public Sub qa79()
            ' Only the attribute strings are upper case for QA79 to QA92, and the Sub names stay
            ' lower case. A case-sensitive search of the file for qa79 finds this Sub but not its
            ' attribute, while a search that ignores case finds both.
            Dim Comm As New RalriLia.cQa79
            RunQA(Comm)
        End Sub
        <CommandMethod("QA80")>
        Public Sub qa80()
            Dim Comm As New RalriLia.cQa80
            RunQA(Comm)
        End Sub
        <CommandMethod("QA81")>
        Public Sub qa81()
            Dim Comm As New RalriLia.cQa81
            RunQA(Comm)
        End Sub

        <CommandMethod("QA82")>
        Public Sub qa82()
            Dim Comm As New RalriLia.cQa82
            RunQA(Comm)
        End Sub

        <CommandMethod("QA83")>
        Public Sub qa83()
            Dim Comm As New RalriLia.cQa83
            RunQA(Comm)
        End Sub

        <CommandMethod("QA84")>
        Public Sub qa84()
            Dim Comm As New RalriLia.cQa84
            RunQA(Comm)
        End Sub

        <CommandMethod("QA85")>
        Public Sub qa85()
            Dim Comm As New RalriLia.cQa85
            RunQA(Comm)
        End Sub

        <CommandMethod("QA86")>
        Public Sub qa86()
            Dim Comm As New RalriLia.cQa86
            RunQA(Comm)
        End Sub

        <CommandMethod("QA87")>
        Public Sub qa87()
            Dim Comm As New RalriLia.cQa87
            RunQA(Comm)
        End Sub

        <CommandMethod("QA88")>
        Public Sub qa88()
            Dim Comm As New RalriLia.cQa88
            RunQA(Comm)
        End Sub

        <CommandMethod("QA89")>
        Public Sub qa89()
            Dim Comm As New RalriLia.cQa89
            RunQA(Comm)
        End Sub

        <CommandMethod("QA90")>
        Public Sub qa90()
            Dim Comm As New RalriLia.cQa90
            RunQA(Comm)
        End Sub

        <CommandMethod("QA91")>
        Public Sub qa91()
            Dim Comm As New RalriLia.cQa91
            RunQA(Comm)
        End Sub

        <CommandMethod("QA92")>
        Public Sub qa92()
            Dim Comm As New RalriLia.cQa92
            RunQA(Comm)
        End Sub

        <CommandMethod("qa93")>
        Public Sub qa93()
            Dim Comm As New RalriLia.cQa93
            RunQA(Comm)
        End Sub

        <CommandMethod("qa94")>
        Public Sub qa94()
            Dim Comm As New RalriLia.cQa94
            RunQA(Comm)
        End Sub

        <CommandMethod("qa95")>
        Public Sub qa95()
            Dim Comm As New RalriLia.cQa95
            RunQA(Comm)
        End Sub

        <CommandMethod("qa96")>
        Public Sub qa96()
            Dim Comm As New RalriLia.cQa96
            RunQA(Comm)
        End Sub

        <CommandMethod("qa97")>
        Public Sub qa97()
            Dim Comm As New RalriLia.cQa97
            RunQA(Comm)
        End Sub

        <CommandMethod("qa98")>
        Public Sub qa98()
            Dim Comm As New RalriLia.cQa98
            RunQA(Comm)
        End Sub

        <CommandMethod("qa99")>
        Public Sub qa99()
            Dim Comm As New RalriLia.cQa99
            RunQA(Comm)
        End Sub

        <CommandMethod("qa100")>
        Public Sub qa100()
            Dim Comm As New RalriLia.cQa100
            RunQA(Comm)
        End Sub

        ''' <summary>
        ''' The number in qa101 is part of a name only, and no code here parses or counts it. The
        ''' command qa101 is tied to cQa101 solely by this wrapper, so renumbering needs both the
        ''' string and the class reference changed here.
        ''' </summary>
        <CommandMethod("qa101")>
        Public Sub qa101()
            Dim Comm As New RalriLia.cQa101
            RunQA(Comm)
        End Sub
        <CommandMethod("qa102")>
        Public Sub qa102()
            Dim Comm As New RalriLia.cQa102
            RunQA(Comm)
        End Sub
        <CommandMethod("qa103")>
        Public Sub qa103()
            Dim Comm As New RalriLia.cQa103
            RunQA(Comm)
        End Sub
        <CommandMethod("qa104")>
        Public Sub qa104()
            Dim Comm As New RalriLia.cQa104
            RunQA(Comm)
        End Sub
        <CommandMethod("qa105")>
        Public Sub qa105()
            Dim Comm As New RalriLia.cQa105
            RunQA(Comm)
        End Sub
        <CommandMethod("qa106")>
        Public Sub qa106()
            Dim Comm As New RalriLia.cQa106
            RunQA(Comm)
        End Sub
        <CommandMethod("qa107")>
        Public Sub qa107()
            Dim Comm As New RalriLia.cQa107
            RunQA(Comm)
        End Sub
        <CommandMethod("qa108")>
        Public Sub qa108()
            Dim Comm As New RalriLia.cQa108
            RunQA(Comm)
        End Sub
        <CommandMethod("qa109")>
        Public Sub qa109()
            Dim Comm As New RalriLia.cQa109
            RunQA(Comm)
        End Sub
        <CommandMethod("qa110")>
        Public Sub qa110()
            Dim Comm As New RalriLia.cQa110
            RunQA(Comm)
        End Sub
        <CommandMethod("qa111")>
        Public Sub qa111()
            Dim Comm As New RalriLia.cQa111
            RunQA(Comm)
        End Sub
        <CommandMethod("qa112")>
        Public Sub qa112()
            Dim Comm As New RalriLia.cQa112
            RunQA(Comm)
        End Sub
        <CommandMethod("qa113")>
        Public Sub qa113()
            Dim Comm As New RalriLia.cQa113
            RunQA(Comm)
        End Sub
        <CommandMethod("qa114")>
        Public Sub qa114()
            Dim Comm As New RalriLia.cQa114
            RunQA(Comm)
        End Sub
        <CommandMethod("qa115")>
        Public Sub qa115()
            Dim Comm As New RalriLia.cQa115
            RunQA(Comm)
        End Sub
        <CommandMethod("qa116")>
        Public Sub qa116()
            Dim Comm As New RalriLia.cQa116
            RunQA(Comm)
        End Sub
        <CommandMethod("qa117")>
        Public Sub qa117()
            Dim Comm As New RalriLia.cQa117
            RunQA(Comm)
        End Sub
        <CommandMethod("qa118")>
        Public Sub qa118()
            Dim Comm As New RalriLia.cQa118
            RunQA(Comm)
        End Sub
        <CommandMethod("qa119")>
        Public Sub qa119()
            Dim Comm As New RalriLia.cQa119
            RunQA(Comm)
        End Sub
        <CommandMethod("qa120")>
        Public Sub qa120()
            Dim Comm As New RalriLia.cQa120
            RunQA(Comm)
        End Sub
        <CommandMethod("qa121")>
        Public Sub qa121()
            Dim Comm As New RalriLia.cQa121
            RunQA(Comm)
        End Sub
        <CommandMethod("qa122")>
        Public Sub qa122()
            Dim Comm As New RalriLia.cQa122
            RunQA(Comm)
        End Sub
        <CommandMethod("qa123")>
        Public Sub qa123()
            Dim Comm As New RalriLia.cQa123
            RunQA(Comm)
        End Sub
        <CommandMethod("qa124")>
        Public Sub qa124()
            Dim Comm As New RalriLia.cQa124
            RunQA(Comm)
        End Sub
        <CommandMethod("qa125")>
        Public Sub qa125()
            Dim Comm As New RalriLia.cQa125
            RunQA(Comm)
        End Sub
        <CommandMethod("qa126")>
        Public Sub qa126()
            Dim Comm As New RalriLia.cQa126
            RunQA(Comm)
        End Sub
        <CommandMethod("qa127")>
        Public Sub qa127()
            Dim Comm As New RalriLia.cQa127
            RunQA(Comm)
        End Sub
        <CommandMethod("qa127r")>
        Public Sub qa127r()
            Dim Comm As New RalriLia.cQa127R
            RunQA(Comm)
        End Sub
        <CommandMethod("qa128")>
        Public Sub qa128()
            Dim Comm As New RalriLia.cQa128
            RunQA(Comm)
        End Sub
        <CommandMethod("qa128r")>
        Public Sub qa128r()
            Dim Comm As New RalriLia.cQa128R
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa129 and qa130 are registered with UsePickSet, so their command classes can see
        ''' entities chosen before the command.
        ''' </summary>
        <CommandMethod("qa129", CommandFlags.UsePickSet)>
        Public Sub qa129()
            Dim Comm As New RalriLia.cQa129
            RunQA(Comm)
        End Sub
        <CommandMethod("qa130", CommandFlags.UsePickSet)>
        Public Sub qa130()
            Dim Comm As New RalriLia.cQa130
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa131 is back on the default flags. Selecting three entities and then typing qa131
        ''' starts cQa131 with an empty pre-selection, while the same selection before qa129 or
        ''' qa130 would still be in place when their Run began.
        ''' </summary>
        <CommandMethod("qa131")>
        Public Sub qa131()
            Dim Comm As New RalriLia.cQa131
            RunQA(Comm)
        End Sub
        <CommandMethod("qa132")>
        Public Sub qa132()
            Dim Comm As New RalriLia.cQa132
            RunQA(Comm)
        End Sub
        <CommandMethod("qa132r")>
        Public Sub qa132r()
            Dim Comm As New RalriLia.cQa132R
            RunQA(Comm)
        End Sub
        <CommandMethod("qa133")>
        Public Sub qa133()
            Dim Comm As New RalriLia.cQa133
            RunQA(Comm)
        End Sub
        <CommandMethod("qa134")>
        Public Sub qa134()
            Dim Comm As New RalriLia.cQa134
            RunQA(Comm)
        End Sub
        <CommandMethod("qa135")>
        Public Sub qa135()
            Dim Comm As New RalriLia.cQa135
            RunQA(Comm)
        End Sub
        <CommandMethod("qa136")>
        Public Sub qa136()
            Dim Comm As New RalriLia.cQa136
            RunQA(Comm)
        End Sub
        <CommandMethod("qa137")>
        Public Sub qa137()
            Dim Comm As New RalriLia.cQa137
            RunQA(Comm)
        End Sub
        <CommandMethod("qa138")>
        Public Sub qa138()
            Dim Comm As New RalriLia.cQa138
            RunQA(Comm)
        End Sub
        <CommandMethod("qa139")>
        Public Sub qa139()
            Dim Comm As New RalriLia.cQa139
            RunQA(Comm)
        End Sub
        <CommandMethod("qa140")>
        Public Sub qa140()
            Dim Comm As New RalriLia.cQa140
            RunQA(Comm)
        End Sub
        <CommandMethod("qa141")>
        Public Sub qa141()
            Dim Comm As New RalriLia.cQa141
            RunQA(Comm)
        End Sub
        <CommandMethod("qa142")>
        Public Sub qa142()
            Dim Comm As New RalriLia.cQa142
            RunQA(Comm)
        End Sub
        <CommandMethod("qa143")>
        Public Sub qa143()
            Dim Comm As New RalriLia.cQa143
            RunQA(Comm)
        End Sub
        <CommandMethod("qa144")>
        Public Sub qa144()
            Dim Comm As New RalriLia.cQa144
            RunQA(Comm)
        End Sub
        <CommandMethod("qa145")>
        Public Sub qa145()
            Dim Comm As New RalriLia.cQa145
            RunQA(Comm)
        End Sub
        <CommandMethod("qa146")>
        Public Sub qa146()
            Dim Comm As New RalriLia.cQa146
            RunQA(Comm)
        End Sub
        <CommandMethod("qa147")>
        Public Sub qa147()
            Dim Comm As New RalriLia.cQa147
            RunQA(Comm)
        End Sub
        <CommandMethod("qa148")>
        Public Sub qa148()
            Dim Comm As New RalriLia.cQa148
            RunQA(Comm)
        End Sub
        <CommandMethod("qa149")>
        Public Sub qa149()
            Dim Comm As New RalriLia.cQa149
            RunQA(Comm)
        End Sub
        <CommandMethod("qa150")>
        Public Sub qa150()
            Dim Comm As New RalriLia.cQa150
            RunQA(Comm)
        End Sub
        <CommandMethod("qa151")>
        Public Sub qa151()
            Dim Comm As New RalriLia.cQa151
            RunQA(Comm)
        End Sub
        <CommandMethod("qa152")>
        Public Sub qa152()
            Dim Comm As New RalriLia.cQa152
            RunQA(Comm)
        End Sub
        <CommandMethod("qa153")>
        Public Sub qa153()
            Dim Comm As New RalriLia.cQa153
            RunQA(Comm)
        End Sub
        <CommandMethod("qa154")>
        Public Sub qa154()
            Dim Comm As New RalriLia.cQa154
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa155, qa156 and qa158 carry UsePickSet. qa157 between them does not, so it starts with
        ''' the pre-selection cleared.
        ''' </summary>
        <CommandMethod("qa155", CommandFlags.UsePickSet)>
        Public Sub qa155()
            Dim Comm As New RalriLia.cQa155
            RunQA(Comm)
        End Sub
        <CommandMethod("qa156", CommandFlags.UsePickSet)>
        Public Sub qa156()
            Dim Comm As New RalriLia.cQa156
            RunQA(Comm)
        End Sub
        <CommandMethod("qa157")>
        Public Sub qa157()
            Dim Comm As New RalriLia.cQa157
            RunQA(Comm)
        End Sub
        <CommandMethod("qa158", CommandFlags.UsePickSet)>
        Public Sub qa158()
            Dim Comm As New RalriLia.cQa158
            RunQA(Comm)
        End Sub

        <CommandMethod("qa159")>
        Public Sub qa159()
            Dim Comm As New RalriLia.cQa159
            RunQA(Comm)
        End Sub

        <CommandMethod("qa160")>
        Public Sub qa160()
            Dim Comm As New RalriLia.cQa160
            RunQA(Comm)
        End Sub

        <CommandMethod("qa161")>
        Public Sub qa161()
            Dim Comm As New RalriLia.cQa161
            RunQA(Comm)
        End Sub

        <CommandMethod("qa162")>
        Public Sub qa162()
            Dim Comm As New RalriLia.cQa162
            RunQA(Comm)
        End Sub

        <CommandMethod("qa163")>
        Public Sub qa163()
            Dim Comm As New RalriLia.cQa163
            RunQA(Comm)
        End Sub

        <CommandMethod("qa164")>
        Public Sub qa164()
            Dim Comm As New RalriLia.cQa164
            RunQA(Comm)
        End Sub

        <CommandMethod("qa165")>
        Public Sub qa165()
            Dim Comm As New RalriLia.cQa165
            RunQA(Comm)
        End Sub

        <CommandMethod("qa166")>
        Public Sub qa166()
            Dim Comm As New RalriLia.cQa166
            RunQA(Comm)
        End Sub

        <CommandMethod("qa167")>
        Public Sub qa167()
            Dim Comm As New RalriLia.cQa167
            RunQA(Comm)
        End Sub

        <CommandMethod("qa168")>
        Public Sub qa168()
            Dim Comm As New RalriLia.cQa168
            RunQA(Comm)
        End Sub

        <CommandMethod("qa169")>
        Public Sub qa169()
            Dim Comm As New RalriLia.cQa169
            RunQA(Comm)
        End Sub

        <CommandMethod("qa170")>
        Public Sub qa170()
            Dim Comm As New RalriLia.cQa170
            RunQA(Comm)
        End Sub

        <CommandMethod("qa171")>
        Public Sub qa171()
            Dim Comm As New RalriLia.cQa171
            RunQA(Comm)
        End Sub

        <CommandMethod("qa172")>
        Public Sub qa172()
            Dim Comm As New RalriLia.cQa172
            RunQA(Comm)
        End Sub

        <CommandMethod("qa173")>
        Public Sub qa173()
            Dim Comm As New RalriLia.cQa173
            ' RunQA returns no value, so this wrapper cannot tell whether cQa173's Run ran or was
            ' skipped by the gate. Nothing after the call depends on that outcome, in this wrapper
            ' or any other.
            RunQA(Comm)
        End Sub

        ''' <summary>
        ''' qa174 and qa175 are registered with UsePickSet. Taking the flag off one of them changes
        ''' what it receives at start.
        ''' </summary>
        <CommandMethod("qa174", CommandFlags.UsePickSet)>
        Public Sub qa174()
            Dim Comm As New RalriLia.cQa174
            RunQA(Comm)
        End Sub

        <CommandMethod("qa175", CommandFlags.UsePickSet)>
        Public Sub qa175()
            Dim Comm As New RalriLia.cQa175
            RunQA(Comm)
        End Sub

        <CommandMethod("qa176")>
        Public Sub qa176()
            Dim Comm As New RalriLia.cQa176
            RunQA(Comm)
        End Sub

        <CommandMethod("qa177")>
        Public Sub qa177()
            Dim Comm As New RalriLia.cQa177
            RunQA(Comm)
        End Sub

        <CommandMethod("qa178")>
        Public Sub qa178()
            Dim Comm As New RalriLia.cQa178
            RunQA(Comm)
        End Sub

        <CommandMethod("qa179")>
        Public Sub qa179()
            Dim Comm As New RalriLia.cQa179
            RunQA(Comm)
        End Sub

        <CommandMethod("qa180")>
        Public Sub qa180()
            Dim Comm As New RalriLia.cQa180
            RunQA(Comm)
        End Sub

        <CommandMethod("qa181")>
        Public Sub qa181()
            Dim Comm As New RalriLia.cQa181
            RunQA(Comm)
        End Sub

        <CommandMethod("qa182")>
        Public Sub qa182()
            Dim Comm As New RalriLia.cQa182
            RunQA(Comm)
        End Sub

        <CommandMethod("qa183")>
        Public Sub qa183()
            Dim Comm As New RalriLia.cQa183
            RunQA(Comm)
        End Sub

        <CommandMethod("qa184")>
        Public Sub qa184()
            Dim Comm As New RalriLia.cQa184
            RunQA(Comm)
        End Sub

        <CommandMethod("qa185")>
        Public Sub qa185()
            Dim Comm As New RalriLia.cQa185
            RunQA(Comm)
        End Sub

        <CommandMethod("qa186")>
        Public Sub qa186()
            Dim Comm As New RalriLia.cQa186
            RunQA(Comm)
        End Sub

        <CommandMethod("qa187")>
        Public Sub qa187()
            Dim Comm As New RalriLia.cQa187
            RunQA(Comm)
        End Sub

        <CommandMethod("qa188")>
        Public Sub qa188()
            Dim Comm As New RalriLia.cQa188
            RunQA(Comm)
        End Sub

        <CommandMethod("qa189")>
        Public Sub qa189()
            Dim Comm As New RalriLia.cQa189
            RunQA(Comm)
        End Sub

        <CommandMethod("qa190")>
        Public Sub qa190()
            Dim Comm As New RalriLia.cQa190
            RunQA(Comm)
        End Sub

        <CommandMethod("qa191")>
        Public Sub qa191()
            Dim Comm As New RalriLia.cQa191
            RunQA(Comm)
        End Sub

        <CommandMethod("qa192")>
        Public Sub qa192()
            Dim Comm As New RalriLia.cQa192
            RunQA(Comm)
        End Sub

        <CommandMethod("qa193")>
        Public Sub qa193()
            Dim Comm As New RalriLia.cQa193
            RunQA(Comm)
        End Sub

        <CommandMethod("qa194")>
        Public Sub qa194()
            Dim Comm As New RalriLia.cQa194
            RunQA(Comm)
        End Sub

        <CommandMethod("qa195")>
        Public Sub qa195()
            Dim Comm As New RalriLia.cQa195
            RunQA(Comm)
        End Sub

        <CommandMethod("qa196")>
        Public Sub qa196()
            Dim Comm As New RalriLia.cQa196
            RunQA(Comm)
        End Sub

        <CommandMethod("qa197")>
        Public Sub qa197()
            Dim Comm As New RalriLia.cQa197
            RunQA(Comm)
        End Sub

        <CommandMethod("qa198")>
        Public Sub qa198()
            Dim Comm As New RalriLia.cQa198
            RunQA(Comm)
        End Sub

        <CommandMethod("qa199")>
        Public Sub qa199()
            Dim Comm As New RalriLia.cQa199
            RunQA(Comm)
        End Sub

        <CommandMethod("qa200")>
        Public Sub qa200()
            Dim Comm As New RalriLia.cQa200
            ' Deleting a wrapper such as this one removes the command the next time the assembly
            ' is loaded. Typing qa200 would then get AutoCAD's unknown-command response, and
            ' cQa200 would no longer be reached from this class.
            RunQA(Comm)
        End Sub

        <CommandMethod("qa201")>
        Public Sub qa201()
            Dim Comm As New RalriLia.cQa201
            RunQA(Comm)
        End Sub

        <CommandMethod("qa202")>
        Public Sub qa202()
            Dim Comm As New RalriLia.cQa202
            RunQA(Comm)
        End Sub

        <CommandMethod("qa203")>
        Public Sub qa203()
            Dim Comm As New RalriLia.cQa203
            RunQA(Comm)
        End Sub

        <CommandMethod("qa204")>
        Public Sub qa204()
            Dim Comm As New RalriLia.cQa204
            RunQA(Comm)
        End Sub

        <CommandMethod("qa205")>
        Public Sub qa205()
            Dim Comm As New RalriLia.cQa205
            RunQA(Comm)
        End Sub

        <CommandMethod("qa206")>
        Public Sub qa206()
            Dim Comm As New RalriLia.cQa206
            RunQA(Comm)
        End Sub

        <CommandMethod("qa207")>
        Public Sub qa207()
            Dim Comm As New RalriLia.cQa207
            RunQA(Comm)
        End Sub

        <CommandMethod("qa208")>
        Public Sub qa208()
            Dim Comm As New RalriLia.cQa208
            RunQA(Comm)
        End Sub

        <CommandMethod("qa209")>
        Public Sub qa209()
            Dim Comm As New RalriLia.cQa209
            RunQA(Comm)
        End Sub

        <CommandMethod("qa210")>
        Public Sub qa210()
            Dim Comm As New RalriLia.cQa210
            RunQA(Comm)
        End Sub

        <CommandMethod("qa211")>
        Public Sub qa211()
            Dim Comm As New RalriLia.cQa211
            RunQA(Comm)
        End Sub

        <CommandMethod("qa212")>
        Public Sub qa212()
            Dim Comm As New RalriLia.cQa212
            RunQA(Comm)
        End Sub

        <CommandMethod("qa213")>
        Public Sub qa213()
            Dim Comm As New RalriLia.cQa213
            RunQA(Comm)
        End Sub

        <CommandMethod("qa214")>
        Public Sub qa214()
            Dim Comm As New RalriLia.cQa214
            RunQA(Comm)
        End Sub

        <CommandMethod("qa215")>
        Public Sub qa215()
            Dim Comm As New RalriLia.cQa215
            RunQA(Comm)
        End Sub

        <CommandMethod("qa216")>
        Public Sub qa216()
            Dim Comm As New RalriLia.cQa216
            RunQA(Comm)
        End Sub
        <CommandMethod("qa217")>
        Public Sub qa217()
            Dim Comm As New RalriLia.cQa217
            RunQA(Comm)
        End Sub
        <CommandMethod("qa218")>
        Public Sub qa218()
            Dim Comm As New RalriLia.cQa218
            RunQA(Comm)
        End Sub

        ''' <summary>
        ''' qa219 and qa220 keep the pre-selection through UsePickSet. The neighbouring commands
        ''' without the flag start with it cleared.
        ''' </summary>
        <CommandMethod("qa219", CommandFlags.UsePickSet)>
        Public Sub qa219()
            Dim Comm As New RalriLia.cQa219
            RunQA(Comm)
        End Sub

        <CommandMethod("qa220", CommandFlags.UsePickSet)>
        Public Sub qa220()
            Dim Comm As New RalriLia.cQa220
            RunQA(Comm)
        End Sub
        <CommandMethod("qa221")>
        Public Sub qa221()
            Dim Comm As New RalriLia.cQa221
            RunQA(Comm)
        End Sub
        <CommandMethod("qa222")>
        Public Sub qa222()
            Dim Comm As New RalriLia.cQa222
            RunQA(Comm)
        End Sub
        <CommandMethod("qa223")>
        Public Sub qa223()
            Dim Comm As New RalriLia.cQa223
            RunQA(Comm)
        End Sub
        <CommandMethod("qa224")>
        Public Sub qa224()
            Dim Comm As New RalriLia.cQa224
            RunQA(Comm)
        End Sub
        <CommandMethod("qa225")>
        Public Sub qa225()
            Dim Comm As New RalriLia.cQa225
            RunQA(Comm)
        End Sub
        <CommandMethod("qa226")>
        Public Sub qa226()
            Dim Comm As New RalriLia.cQa226
            RunQA(Comm)
        End Sub
        <CommandMethod("qa227")>
        Public Sub qa227()
            Dim Comm As New RalriLia.cQa227
            RunQA(Comm)
        End Sub
        <CommandMethod("qa228")>
        Public Sub qa228()
            Dim Comm As New RalriLia.cQa228
            RunQA(Comm)
        End Sub
        <CommandMethod("qa229")>
        Public Sub qa229()
            Dim Comm As New RalriLia.cQa229
            RunQA(Comm)
        End Sub
        <CommandMethod("qa230")>
        Public Sub qa230()
            Dim Comm As New RalriLia.cQa230
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa231 and qa232 carry UsePickSet, while qa221 to qa230 before them do not. qa233, right
        ''' after, is back on the default flags.
        ''' </summary>
        <CommandMethod("qa231", CommandFlags.UsePickSet)>
        Public Sub qa231()
            Dim Comm As New RalriLia.cQa231
            RunQA(Comm)
        End Sub

        <CommandMethod("qa232", CommandFlags.UsePickSet)>
        Public Sub qa232()
            Dim Comm As New RalriLia.cQa232
            RunQA(Comm)
        End Sub
        <CommandMethod("qa233")>
        Public Sub qa233()
            Dim Comm As New RalriLia.cQa233
            RunQA(Comm)
        End Sub
        <CommandMethod("qa234")>
        Public Sub qa234()
            Dim Comm As New RalriLia.cQa234
            RunQA(Comm)
        End Sub
        <CommandMethod("qa235")>
        Public Sub qa235()
            Dim Comm As New RalriLia.cQa235
            RunQA(Comm)
        End Sub
        <CommandMethod("qa236")>
        Public Sub qa236()
            Dim Comm As New RalriLia.cQa236
            RunQA(Comm)
        End Sub
        <CommandMethod("qa237")>
        Public Sub qa237()
            Dim Comm As New RalriLia.cQa237
            RunQA(Comm)
        End Sub
        <CommandMethod("qa238")>
        Public Sub qa238()
            Dim Comm As New RalriLia.cQa238
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa239 is a single UsePickSet command, with qa233 to qa238 before it and qa240 after it
        ''' all on the default flags. A pre-selection reaches cQa239 but not its neighbours.
        ''' </summary>
        <CommandMethod("qa239", CommandFlags.UsePickSet)>
        Public Sub qa239()
            Dim Comm As New RalriLia.cQa239
            RunQA(Comm)
        End Sub
        <CommandMethod("qa240")>
        Public Sub qa240()
            Dim Comm As New RalriLia.cQa240
            RunQA(Comm)
        End Sub
        <CommandMethod("qa241")>
        Public Sub qa241()
            Dim Comm As New RalriLia.cQa241
            RunQA(Comm)
        End Sub
        <CommandMethod("qa242")>
        Public Sub qa242()
            Dim Comm As New RalriLia.cQa242
            RunQA(Comm)
        End Sub
        <CommandMethod("qa243")>
        Public Sub qa243()
            Dim Comm As New RalriLia.cQa243
            RunQA(Comm)
        End Sub
        <CommandMethod("qa244")>
        Public Sub qa244()
            Dim Comm As New RalriLia.cQa244
            RunQA(Comm)
        End Sub
        <CommandMethod("qa245")>
        Public Sub qa245()
            Dim Comm As New RalriLia.cQa245
            RunQA(Comm)
        End Sub
        <CommandMethod("qa246")>
        Public Sub qa246()
            Dim Comm As New RalriLia.cQa246
            RunQA(Comm)
        End Sub
        <CommandMethod("qa247")>
        Public Sub qa247()
            Dim Comm As New RalriLia.cQa247
            RunQA(Comm)
        End Sub
        <CommandMethod("qa248")>
        Public Sub qa248()
            Dim Comm As New RalriLia.cQa248
            RunQA(Comm)
        End Sub
        <CommandMethod("qa249")>
        Public Sub qa249()
            Dim Comm As New RalriLia.cQa249
            RunQA(Comm)
        End Sub
        <CommandMethod("qa250")>
        Public Sub qa250()
            Dim Comm As New RalriLia.cQa250
            RunQA(Comm)
        End Sub
        <CommandMethod("qa251")>
        Public Sub qa251()
            Dim Comm As New RalriLia.cQa251
            RunQA(Comm)
        End Sub
        <CommandMethod("qa252")>
        Public Sub qa252()
            Dim Comm As New RalriLia.cQa252
            RunQA(Comm)
        End Sub
        <CommandMethod("qa253")>
        Public Sub qa253()
            Dim Comm As New RalriLia.cQa253
            RunQA(Comm)
        End Sub
        <CommandMethod("qa254")>
        Public Sub qa254()
            Dim Comm As New RalriLia.cQa254
            RunQA(Comm)
        End Sub
        <CommandMethod("qa255")>
        Public Sub qa255()
            Dim Comm As New RalriLia.cQa255
            RunQA(Comm)
        End Sub
        <CommandMethod("qa256")>
        Public Sub qa256()
            Dim Comm As New RalriLia.cQa256
            RunQA(Comm)
        End Sub
        <CommandMethod("qa257")>
        Public Sub qa257()
            Dim Comm As New RalriLia.cQa257
            RunQA(Comm)
        End Sub
        <CommandMethod("qa258")>
        Public Sub qa258()
            Dim Comm As New RalriLia.cQa258
            RunQA(Comm)
        End Sub
        <CommandMethod("qa259")>
        Public Sub qa259()
            Dim Comm As New RalriLia.cQa259
            RunQA(Comm)
        End Sub
        <CommandMethod("qa260")>
        Public Sub qa260()
            Dim Comm As New RalriLia.cQa260
            RunQA(Comm)
        End Sub
        <CommandMethod("qa261")>
        Public Sub qa261()
            Dim Comm As New RalriLia.cQa261
            RunQA(Comm)
        End Sub
        <CommandMethod("qa262")>
        Public Sub qa262()
            Dim Comm As New RalriLia.cQa262
            RunQA(Comm)
        End Sub
        <CommandMethod("qa263")>
        Public Sub qa263()
            Dim Comm As New RalriLia.cQa263
            RunQA(Comm)
        End Sub
        <CommandMethod("qa264")>
        Public Sub qa264()
            Dim Comm As New RalriLia.cQa264
            RunQA(Comm)
        End Sub
        <CommandMethod("qa265")>
        Public Sub qa265()
            Dim Comm As New RalriLia.cQa265
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' Among qa240 to qa281, only qa266 is registered with UsePickSet. Removing the flag would
        ''' make it start with a cleared pre-selection like the commands around it.
        ''' </summary>
        <CommandMethod("qa266", CommandFlags.UsePickSet)>
        Public Sub qa266()
            Dim Comm As New RalriLia.cQa266
            RunQA(Comm)
        End Sub
        <CommandMethod("qa267")>
        Public Sub qa267()
            Dim Comm As New RalriLia.cQa267
            RunQA(Comm)
        End Sub
        <CommandMethod("qa268")>
        Public Sub qa268()
            Dim Comm As New RalriLia.cQa268
            RunQA(Comm)
        End Sub
        <CommandMethod("qa269")>
        Public Sub qa269()
            Dim Comm As New RalriLia.cQa269
            RunQA(Comm)
        End Sub
        <CommandMethod("qa270")>
        Public Sub qa270()
            Dim Comm As New RalriLia.cQa270
            RunQA(Comm)
        End Sub
        <CommandMethod("qa271")>
        Public Sub qa271()
            Dim Comm As New RalriLia.cQa271
            RunQA(Comm)
        End Sub
        <CommandMethod("qa272")>
        Public Sub qa272()
            Dim Comm As New RalriLia.cQa272
            RunQA(Comm)
        End Sub
        <CommandMethod("qa273")>
        Public Sub qa273()
            Dim Comm As New RalriLia.cQa273
            RunQA(Comm)
        End Sub
        <CommandMethod("qa274")>
        Public Sub qa274()
            Dim Comm As New RalriLia.cQa274
            RunQA(Comm)
        End Sub
        <CommandMethod("qa275")>
        Public Sub qa275()
            Dim Comm As New RalriLia.cQa275
            RunQA(Comm)
        End Sub
        <CommandMethod("qa276")>
        Public Sub qa276()
            Dim Comm As New RalriLia.cQa276
            RunQA(Comm)
        End Sub
        <CommandMethod("qa277")>
        Public Sub qa277()
            Dim Comm As New RalriLia.cQa277
            RunQA(Comm)
        End Sub
        <CommandMethod("qa278")>
        Public Sub qa278()
            Dim Comm As New RalriLia.cQa278
            RunQA(Comm)
        End Sub
        <CommandMethod("qa279")>
        Public Sub qa279()
            Dim Comm As New RalriLia.cQa279
            RunQA(Comm)
        End Sub
        <CommandMethod("qa280")>
        Public Sub qa280()
            Dim Comm As New RalriLia.cQa280
            RunQA(Comm)
        End Sub
        <CommandMethod("qa281")>
        Public Sub qa281()
            Dim Comm As New RalriLia.cQa281
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa282 carries UsePickSet. The next ten commands, qa283 to qa292, do not, and the flag
        ''' appears again on qa293 and qa294.
        ''' </summary>
        <CommandMethod("qa282", CommandFlags.UsePickSet)>
        Public Sub qa282()
            Dim Comm As New RalriLia.cQa282
            RunQA(Comm)
        End Sub
        <CommandMethod("qa283")>
        Public Sub qa283()
            Dim Comm As New RalriLia.cQa283
            RunQA(Comm)
        End Sub
        <CommandMethod("qa284")>
        Public Sub qa284()
            Dim Comm As New RalriLia.cQa284
            RunQA(Comm)
        End Sub
        <CommandMethod("qa285")>
        Public Sub qa285()
            Dim Comm As New RalriLia.cQa285
            RunQA(Comm)
        End Sub
        <CommandMethod("qa286")>
        Public Sub qa286()
            Dim Comm As New RalriLia.cQa286
            RunQA(Comm)
        End Sub
        <CommandMethod("qa287")>
        Public Sub qa287()
            Dim Comm As New RalriLia.cQa287
            RunQA(Comm)
        End Sub
        <CommandMethod("qa288")>
        Public Sub qa288()
            Dim Comm As New RalriLia.cQa288
            RunQA(Comm)
        End Sub
        <CommandMethod("qa289")>
        Public Sub qa289()
            Dim Comm As New RalriLia.cQa289
            RunQA(Comm)
        End Sub
        <CommandMethod("qa290")>
        Public Sub qa290()
            Dim Comm As New RalriLia.cQa290
            RunQA(Comm)
        End Sub
        <CommandMethod("qa291")>
        Public Sub qa291()
            Dim Comm As New RalriLia.cQa291
            RunQA(Comm)
        End Sub
        <CommandMethod("qa292")>
        Public Sub qa292()
            Dim Comm As New RalriLia.cQa292
            RunQA(Comm)
        End Sub
        <CommandMethod("qa293", CommandFlags.UsePickSet)>
        Public Sub qa293()
            Dim Comm As New RalriLia.cQa293
            RunQA(Comm)
        End Sub


        ''' <summary>
        ''' With the flag on both qa293 and qa294, selecting entities and typing either one starts
        ''' its class with them in place. qa295, next, has no flag, so the same selection is cleared
        ''' when it starts.
        ''' </summary>
        <CommandMethod("qa294", CommandFlags.UsePickSet)>
        Public Sub qa294()
            Dim Comm As New RalriLia.cQa294
            RunQA(Comm)
        End Sub
        <CommandMethod("qa295")>
        Public Sub qa295()
            Dim Comm As New RalriLia.cQa295
            RunQA(Comm)
        End Sub
        <CommandMethod("qa296")>
        Public Sub qa296()
            Dim Comm As New RalriLia.cQa296
            RunQA(Comm)
        End Sub
        <CommandMethod("qa297")>
        Public Sub qa297()
            Dim Comm As New RalriLia.cQa297
            RunQA(Comm)
        End Sub
        <CommandMethod("qa298")>
        Public Sub qa298()
            Dim Comm As New RalriLia.cQa298
            RunQA(Comm)
        End Sub
        <CommandMethod("qa299")>
        Public Sub qa299()
            Dim Comm As New RalriLia.cQa299
            RunQA(Comm)
        End Sub
        <CommandMethod("qa300")>
        Public Sub qa300()
            Dim Comm As New RalriLia.cQa300
            RunQA(Comm)
        End Sub
        <CommandMethod("qa301")>
        Public Sub qa301()
            Dim Comm As New RalriLia.cQa301
            RunQA(Comm)
        End Sub
        <CommandMethod("qa302")>
        Public Sub qa302()
            Dim Comm As New RalriLia.cQa302
            RunQA(Comm)
        End Sub
        <CommandMethod("qa303")>
        Public Sub qa303()
            Dim Comm As New RalriLia.cQa303
            RunQA(Comm)
        End Sub
        <CommandMethod("qa304")>
        Public Sub qa304()
            Dim Comm As New RalriLia.cQa304
            RunQA(Comm)
        End Sub
        <CommandMethod("qa305")>
        Public Sub qa305()
            Dim Comm As New RalriLia.cQa305
            RunQA(Comm)
        End Sub
        <CommandMethod("qa306")>
        Public Sub qa306()
            Dim Comm As New RalriLia.cQa306
            RunQA(Comm)
        End Sub
        <CommandMethod("qa307")>
        Public Sub qa307()
            Dim Comm As New RalriLia.cQa307
            RunQA(Comm)
        End Sub
        <CommandMethod("qa308")>
        Public Sub qa308()
            Dim Comm As New RalriLia.cQa308
            RunQA(Comm)
        End Sub
        <CommandMethod("qa309")>
        Public Sub qa309()
            Dim Comm As New RalriLia.cQa309
            RunQA(Comm)
        End Sub
        <CommandMethod("qa310")>
        Public Sub qa310()
            Dim Comm As New RalriLia.cQa310
            RunQA(Comm)
        End Sub
        <CommandMethod("qa311")>
        Public Sub qa311()
            Dim Comm As New RalriLia.cQa311
            RunQA(Comm)
        End Sub
        <CommandMethod("qa312")>
        Public Sub qa312()
            Dim Comm As New RalriLia.cQa312
            RunQA(Comm)
        End Sub
        <CommandMethod("qa313")>
        Public Sub qa313()
            Dim Comm As New RalriLia.cQa313
            RunQA(Comm)
        End Sub
        <CommandMethod("qa314")>
        Public Sub qa314()
            Dim Comm As New RalriLia.cQa314
            RunQA(Comm)
        End Sub
        <CommandMethod("qa315")>
        Public Sub qa315()
            Dim Comm As New RalriLia.cQa315
            RunQA(Comm)
        End Sub
        <CommandMethod("qa316")>
        Public Sub qa316()
            Dim Comm As New RalriLia.cQa316
            RunQA(Comm)
        End Sub
        <CommandMethod("qa317")>
        Public Sub qa317()
            Dim Comm As New RalriLia.cQa317
            RunQA(Comm)
        End Sub
        <CommandMethod("qa318")>
        Public Sub qa318()
            Dim Comm As New RalriLia.cQa318
            RunQA(Comm)
        End Sub
        <CommandMethod("qa319")>
        Public Sub qa319()
            Dim Comm As New RalriLia.cQa319
            RunQA(Comm)
        End Sub
        <CommandMethod("qa320")>
        Public Sub qa320()
            ' qa320 to qa328 come from PrinevikCAD again, the second such run after qa35 to qa40.
            ' qa329 goes back to RalriLia, so the namespace has to be checked wrapper by wrapper
            ' rather than assumed from the number.
            Dim Comm As New PrinevikCAD.cQa320
            RunQA(Comm)
        End Sub
        <CommandMethod("qa321")>
        Public Sub qa321()
            Dim Comm As New PrinevikCAD.cQa321
            RunQA(Comm)
        End Sub
        <CommandMethod("qa322")>
        Public Sub qa322()
            Dim Comm As New PrinevikCAD.cQa322
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa323 is the only command in the qa320 to qa328 PrinevikCAD run registered with
        ''' UsePickSet. Its neighbours in that run start without the pre-selection.
        ''' </summary>
        <CommandMethod("qa323", CommandFlags.UsePickSet)>
        Public Sub qa323()
            Dim Comm As New PrinevikCAD.cQa323
            RunQA(Comm)
        End Sub

        <CommandMethod("qa324")>
        Public Sub qa324()
            Dim Comm As New PrinevikCAD.cQa324
            RunQA(Comm)
        End Sub
        <CommandMethod("qa325")>
        Public Sub qa325()
            Dim Comm As New PrinevikCAD.cQa325
            RunQA(Comm)
        End Sub
        <CommandMethod("qa326")>
        Public Sub qa326()
            Dim Comm As New PrinevikCAD.cQa326
            RunQA(Comm)
        End Sub
        <CommandMethod("qa327")>
        Public Sub qa327()
            Dim Comm As New PrinevikCAD.cQa327
            RunQA(Comm)
        End Sub
        <CommandMethod("qa328")>
        Public Sub qa328()
            Dim Comm As New PrinevikCAD.cQa328
            RunQA(Comm)
        End Sub
        <CommandMethod("qa329")>
        Public Sub qa329()
            ' From qa329 onward the classes come from RalriLia, and they stay in that namespace
            ' through qa469 and the letter commands below.
            Dim Comm As New RalriLia.cQa329
            RunQA(Comm)
        End Sub
        <CommandMethod("qa330")>
        Public Sub qa330()
            Dim Comm As New RalriLia.cQa330
            RunQA(Comm)
        End Sub
        <CommandMethod("qa331")>
        Public Sub qa331()
            Dim Comm As New RalriLia.cQa331
            RunQA(Comm)
        End Sub
        <CommandMethod("qa332")>
        Public Sub qa332()
            Dim Comm As New RalriLia.cQa332
            RunQA(Comm)
        End Sub
        <CommandMethod("qa333")>
        Public Sub qa333()
            Dim Comm As New RalriLia.cQa333
            RunQA(Comm)
        End Sub
        <CommandMethod("qa334")>
        Public Sub qa334()
            Dim Comm As New RalriLia.cQa334
            RunQA(Comm)
        End Sub
        <CommandMethod("qa335")>
        Public Sub qa335()
            Dim Comm As New RalriLia.cQa335
            RunQA(Comm)
        End Sub
        <CommandMethod("qa336")>
        Public Sub qa336()
            Dim Comm As New RalriLia.cQa336
            RunQA(Comm)
        End Sub
        <CommandMethod("qa337")>
        Public Sub qa337()
            Dim Comm As New RalriLia.cQa337
            RunQA(Comm)
        End Sub
        <CommandMethod("qa338")>
        Public Sub qa338()
            Dim Comm As New RalriLia.cQa338
            RunQA(Comm)
        End Sub
        <CommandMethod("qa339")>
        Public Sub qa339()
            Dim Comm As New RalriLia.cQa339
            RunQA(Comm)
        End Sub
        <CommandMethod("qa340")>
        Public Sub qa340()
            Dim Comm As New RalriLia.cQa340
            RunQA(Comm)
        End Sub
        <CommandMethod("qa341")>
        Public Sub qa341()
            Dim Comm As New RalriLia.cQa341
            RunQA(Comm)
        End Sub
        <CommandMethod("qa342")>
        Public Sub qa342()
            Dim Comm As New RalriLia.cQa342
            RunQA(Comm)
        End Sub
        <CommandMethod("qa343")>
        Public Sub qa343()
            Dim Comm As New RalriLia.cQa343
            RunQA(Comm)
        End Sub
        <CommandMethod("qa344")>
        Public Sub qa344()
            Dim Comm As New RalriLia.cQa344
            RunQA(Comm)
        End Sub
        <CommandMethod("qa345")>
        Public Sub qa345()
            Dim Comm As New RalriLia.cQa345
            RunQA(Comm)
        End Sub
        <CommandMethod("qa346")>
        Public Sub qa346()
            Dim Comm As New RalriLia.cQa346
            RunQA(Comm)
        End Sub
        <CommandMethod("qa347")>
        Public Sub qa347()
            Dim Comm As New RalriLia.cQa347
            RunQA(Comm)
        End Sub
        <CommandMethod("qa348")>
        Public Sub qa348()
            Dim Comm As New RalriLia.cQa348
            RunQA(Comm)
        End Sub
        <CommandMethod("qa349")>
        Public Sub qa349()
            Dim Comm As New RalriLia.cQa349
            RunQA(Comm)
        End Sub
        <CommandMethod("qa350")>
        Public Sub qa350()
            Dim Comm As New RalriLia.cQa350
            RunQA(Comm)
        End Sub
        <CommandMethod("qa351")>
        Public Sub qa351()
            Dim Comm As New RalriLia.cQa351
            RunQA(Comm)
        End Sub
        <CommandMethod("qa352")>
        Public Sub qa352()
            Dim Comm As New RalriLia.cQa352
            RunQA(Comm)
        End Sub
        <CommandMethod("qa353")>
        Public Sub qa353()
            Dim Comm As New RalriLia.cQa353
            RunQA(Comm)
        End Sub
        <CommandMethod("qa354")>
        Public Sub qa354()
            Dim Comm As New RalriLia.cQa354
            RunQA(Comm)
        End Sub
        <CommandMethod("qa355")>
        Public Sub qa355()
            Dim Comm As New RalriLia.cQa355
            RunQA(Comm)
        End Sub
        <CommandMethod("qa356")>
        Public Sub qa356()
            Dim Comm As New RalriLia.cQa356
            RunQA(Comm)
        End Sub
        <CommandMethod("qa357")>
        Public Sub qa357()
            Dim Comm As New RalriLia.cQa357
            RunQA(Comm)
        End Sub
        <CommandMethod("qa358")>
        Public Sub qa358()
            Dim Comm As New RalriLia.cQa358
            RunQA(Comm)
        End Sub
        <CommandMethod("qa359")>
        Public Sub qa359()
            Dim Comm As New RalriLia.cQa359
            RunQA(Comm)
        End Sub


        <CommandMethod("qa360")>
        Public Sub qa360()
            Dim Comm As New RalriLia.cQa360
            ' Both global calls in RunQA happen inside the command method. CommandMethodTerminated
            ' therefore runs while the command is still in progress, before AutoCAD regards it as
            ' ended, not afterwards.
            RunQA(Comm)
        End Sub
        <CommandMethod("qa361")>
        Public Sub qa361()
            Dim Comm As New RalriLia.cQa361
            RunQA(Comm)
        End Sub
        <CommandMethod("qa362")>
        Public Sub qa362()
            Dim Comm As New RalriLia.cQa362
            RunQA(Comm)
        End Sub
        <CommandMethod("qa363")>
        Public Sub qa363()
            Dim Comm As New RalriLia.cQa363
            RunQA(Comm)
        End Sub
        <CommandMethod("qa364")>
        Public Sub qa364()
            Dim Comm As New RalriLia.cQa364
            RunQA(Comm)
        End Sub
        <CommandMethod("qa365")>
        Public Sub qa365()
            Dim Comm As New RalriLia.cQa365
            RunQA(Comm)
        End Sub
        <CommandMethod("qa366")>
        Public Sub qa366()
            Dim Comm As New RalriLia.cQa366
            RunQA(Comm)
        End Sub
        <CommandMethod("qa367")>
        Public Sub qa367()
            Dim Comm As New RalriLia.cQa367
            RunQA(Comm)
        End Sub
        <CommandMethod("qa368")>
        Public Sub qa368()
            Dim Comm As New RalriLia.cQa368
            RunQA(Comm)
        End Sub
        <CommandMethod("qa369")>
        Public Sub qa369()
            Dim Comm As New RalriLia.cQa369
            RunQA(Comm)
        End Sub
        <CommandMethod("qa370")>
        Public Sub qa370()
            Dim Comm As New RalriLia.cQa370
            RunQA(Comm)
        End Sub
        <CommandMethod("qa371")>
        Public Sub qa371()
            Dim Comm As New RalriLia.cQa371
            RunQA(Comm)
        End Sub
        <CommandMethod("qa372")>
        Public Sub qa372()
            Dim Comm As New RalriLia.cQa372
            RunQA(Comm)
        End Sub
        <CommandMethod("qa373")>
        Public Sub qa373()
            Dim Comm As New RalriLia.cQa373
            RunQA(Comm)
        End Sub
        <CommandMethod("qa374")>
        Public Sub qa374()
            Dim Comm As New RalriLia.cQa374
            RunQA(Comm)
        End Sub
        <CommandMethod("qa375")>
        Public Sub qa375()
            Dim Comm As New RalriLia.cQa375
            RunQA(Comm)
        End Sub
        <CommandMethod("qa376")>
        Public Sub qa376()
            Dim Comm As New RalriLia.cQa376
            RunQA(Comm)
        End Sub
        <CommandMethod("qa377")>
        Public Sub qa377()
            Dim Comm As New RalriLia.cQa377
            RunQA(Comm)
        End Sub
        <CommandMethod("qa378")>
        Public Sub qa378()
            Dim Comm As New RalriLia.cQa378
            RunQA(Comm)
        End Sub
        <CommandMethod("qa379")>
        Public Sub qa379()
            Dim Comm As New RalriLia.cQa379
            RunQA(Comm)
        End Sub
        <CommandMethod("qa380")>
        Public Sub qa380()
            Dim Comm As New RalriLia.cQa380
            RunQA(Comm)
        End Sub
        <CommandMethod("qa381")>
        Public Sub qa381()
            Dim Comm As New RalriLia.cQa381
            RunQA(Comm)
        End Sub

        <CommandMethod("qa382")>
        Public Sub qa382()
            Dim Comm As New RalriLia.cQa382
            RunQA(Comm)
        End Sub

        <CommandMethod("qa383")>
        Public Sub qa383()
            Dim Comm As New RalriLia.cQa383
            RunQA(Comm)
        End Sub
        <CommandMethod("qa384")>
        Public Sub qa384()
            Dim Comm As New RalriLia.cQa384
            RunQA(Comm)
        End Sub

        <CommandMethod("qa385")>
        Public Sub qa385()
            Dim Comm As New RalriLia.cQa385
            RunQA(Comm)
        End Sub
        <CommandMethod("qa386")>
        Public Sub qa386()
            Dim Comm As New RalriLia.cQa386
            RunQA(Comm)
        End Sub
        <CommandMethod("qa387")>
        Public Sub qa387()
            Dim Comm As New RalriLia.cQa387
            RunQA(Comm)
        End Sub
        <CommandMethod("qa388")>
        Public Sub qa388()
            Dim Comm As New RalriLia.cQa388
            RunQA(Comm)
        End Sub
        <CommandMethod("qa389")>
        Public Sub qa389()
            Dim Comm As New RalriLia.cQa389
            RunQA(Comm)
        End Sub

        <CommandMethod("qa390")>
        Public Sub qa390()
            Dim Comm As New RalriLia.cQa390
            RunQA(Comm)
        End Sub

        <CommandMethod("qa391")>
        Public Sub qa391()
            Dim Comm As New RalriLia.cQa391
            RunQA(Comm)
        End Sub

        <CommandMethod("qa392")>
        Public Sub qa392()
            Dim Comm As New RalriLia.cQa392
            RunQA(Comm)
        End Sub

        <CommandMethod("qa393")>
        Public Sub qa393()
            Dim Comm As New RalriLia.cQa393
            RunQA(Comm)
        End Sub

        <CommandMethod("qa394")>
        Public Sub qa394()
            Dim Comm As New RalriLia.cQa394
            RunQA(Comm)
        End Sub

        <CommandMethod("qa395")>
        Public Sub qa395()
            Dim Comm As New RalriLia.cQa395
            RunQA(Comm)
        End Sub
        <CommandMethod("qa396")>
        Public Sub qa396()
            Dim Comm As New RalriLia.cQa396
            RunQA(Comm)
        End Sub
        <CommandMethod("qa397")>
        Public Sub qa397()
            Dim Comm As New RalriLia.cQa397
            RunQA(Comm)
        End Sub
        <CommandMethod("qa398")>
        Public Sub qa398()
            Dim Comm As New RalriLia.cQa398
            RunQA(Comm)
        End Sub
        <CommandMethod("qa399")>
        Public Sub qa399()
            Dim Comm As New RalriLia.cQa399
            RunQA(Comm)
        End Sub
        <CommandMethod("qa400")>
        Public Sub qa400()
            Dim Comm As New RalriLia.cQa400
            ' Traced with Initialize returning False for qa400: cQa400 is constructed, RunQA reads
            ' False, and the wrapper returns, which is two calls in all. With True there are four
            ' calls: constructor, Initialize, Run and Terminated.
            RunQA(Comm)
        End Sub
        <CommandMethod("qa401")>
        Public Sub qa401()
            Dim Comm As New RalriLia.cQa401
            RunQA(Comm)
        End Sub
        <CommandMethod("qa402")>
        Public Sub qa402()
            Dim Comm As New RalriLia.cQa402
            RunQA(Comm)
        End Sub
        <CommandMethod("qa403")>
        Public Sub qa403()
            Dim Comm As New RalriLia.cQa403
            RunQA(Comm)
        End Sub
        <CommandMethod("qa404")>
        Public Sub qa404()
            Dim Comm As New RalriLia.cQa404
            RunQA(Comm)
        End Sub
        <CommandMethod("qa405")>
        Public Sub qa405()
            Dim Comm As New RalriLia.cQa405
            RunQA(Comm)
        End Sub
        <CommandMethod("qa406")>
        Public Sub qa406()
            Dim Comm As New RalriLia.cQa406
            RunQA(Comm)
        End Sub
        <CommandMethod("qa407")>
        Public Sub qa407()
            Dim Comm As New RalriLia.cQa407
            RunQA(Comm)
        End Sub
        <CommandMethod("qa408")>
        Public Sub qa408()
            Dim Comm As New RalriLia.cQa408
            RunQA(Comm)
        End Sub
        <CommandMethod("qa409")>
        Public Sub qa409()
            Dim Comm As New RalriLia.cQa409
            RunQA(Comm)
        End Sub
        <CommandMethod("qa410")>
        Public Sub qa410()
            Dim Comm As New RalriLia.cQa410
            RunQA(Comm)
        End Sub
        <CommandMethod("qa411")>
        Public Sub qa411()
            Dim Comm As New RalriLia.cQa411
            RunQA(Comm)
        End Sub
        <CommandMethod("qa412")>
        Public Sub qa412()
            Dim Comm As New RalriLia.cQa412
            RunQA(Comm)
        End Sub
        <CommandMethod("qa413")>
        Public Sub qa413()
            Dim Comm As New RalriLia.cQa413
            RunQA(Comm)
        End Sub
        <CommandMethod("qa414")>
        Public Sub qa414()
            Dim Comm As New RalriLia.cQa414
            RunQA(Comm)
        End Sub
        <CommandMethod("qa415")>
        Public Sub qa415()
            Dim Comm As New RalriLia.cQa415
            RunQA(Comm)
        End Sub
        <CommandMethod("qa416")>
        Public Sub qa416()
            Dim Comm As New RalriLia.cQa416
            RunQA(Comm)
        End Sub
        <CommandMethod("qa417")>
        Public Sub qa417()
            Dim Comm As New RalriLia.cQa417
            RunQA(Comm)
        End Sub
        <CommandMethod("qa418")>
        Public Sub qa418()
            Dim Comm As New RalriLia.cQa418
            RunQA(Comm)
        End Sub
        <CommandMethod("qa419")>
        Public Sub qa419()
            Dim Comm As New RalriLia.cQa419
            RunQA(Comm)
        End Sub
        <CommandMethod("qa421")>
        Public Sub qa421()
            Dim Comm As New RalriLia.cQa421
            RunQA(Comm)
        End Sub
        <CommandMethod("qa422")>
        Public Sub qa422()
            Dim Comm As New RalriLia.cQa422
            RunQA(Comm)
        End Sub
        <CommandMethod("qa423")>
        Public Sub qa423()
            Dim Comm As New RalriLia.cQa423
            RunQA(Comm)
        End Sub
        <CommandMethod("qa424")>
        Public Sub qa424()
            Dim Comm As New RalriLia.cQa424
            RunQA(Comm)
        End Sub
        <CommandMethod("qa425")>
        Public Sub qa425()
            Dim Comm As New RalriLia.cQa425
            RunQA(Comm)
        End Sub
        <CommandMethod("qa426")>
        Public Sub qa426()
            Dim Comm As New RalriLia.cQa426
            RunQA(Comm)
        End Sub
        <CommandMethod("qa427")>
        Public Sub qa427()
            Dim Comm As New RalriLia.cQa427
            RunQA(Comm)
        End Sub
        <CommandMethod("qa428")>
        Public Sub qa428()
            Dim Comm As New RalriLia.cQa428
            RunQA(Comm)
        End Sub
        <CommandMethod("qa429")>
        Public Sub qa429()
            Dim Comm As New RalriLia.cQa429
            RunQA(Comm)
        End Sub
        <CommandMethod("qa430")>
        Public Sub qa430()
            Dim Comm As New RalriLia.cQa430
            RunQA(Comm)
        End Sub
        <CommandMethod("qa431")>
        Public Sub qa431()
            Dim Comm As New RalriLia.cQa431
            RunQA(Comm)
        End Sub
        <CommandMethod("qa432")>
        Public Sub qa432()
            Dim Comm As New RalriLia.cQa432
            RunQA(Comm)
        End Sub
        <CommandMethod("qa433")>
        Public Sub qa433()
            Dim Comm As New RalriLia.cQa433
            RunQA(Comm)
        End Sub
        <CommandMethod("qa434")>
        Public Sub qa434()
            Dim Comm As New RalriLia.cQa434
            RunQA(Comm)
        End Sub
        <CommandMethod("qa435")>
        Public Sub qa435()
            Dim Comm As New RalriLia.cQa435
            RunQA(Comm)
        End Sub
        <CommandMethod("qa436")>
        Public Sub qa436()
            Dim Comm As New RalriLia.cQa436
            RunQA(Comm)
        End Sub
        <CommandMethod("qa437")>
        Public Sub qa437()
            Dim Comm As New RalriLia.cQa437
            RunQA(Comm)
        End Sub

        <CommandMethod("qa438")>
        Public Sub qa438()
            Dim Comm As New RalriLia.cQa438
            RunQA(Comm)
        End Sub


        <CommandMethod("qa439")>
        Public Sub qa439()
            Dim Comm As New RalriLia.cQa439
            RunQA(Comm)
        End Sub
        <CommandMethod("qa440")>
        Public Sub qa440()
            Dim Comm As New RalriLia.cQa440
            RunQA(Comm)
        End Sub
        <CommandMethod("qa441")>
        Public Sub qa441()
            Dim Comm As New RalriLia.cQa441
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa442 and qa443 both carry UsePickSet. Entities selected before either command starts
        ''' are still present when Run begins.
        ''' </summary>
        <CommandMethod("qa442", CommandFlags.UsePickSet)>
        Public Sub qa442()
            Dim Comm As New RalriLia.cQa442
            RunQA(Comm)
        End Sub
        <CommandMethod("qa443", CommandFlags.UsePickSet)>
        Public Sub qa443()
            Dim Comm As New RalriLia.cQa443
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qa444 through qa469 all use the default flags. Entities selected before any of them are
        ''' not kept for their classes, unlike qa442 and qa443 just above.
        ''' </summary>
        <CommandMethod("qa444")>
        Public Sub qa444()
            Dim Comm As New RalriLia.cQa444
            RunQA(Comm)
        End Sub
        <CommandMethod("qa445")>
        Public Sub qa445()
            Dim Comm As New RalriLia.cQa445
            RunQA(Comm)
        End Sub
        <CommandMethod("qa446")>
        Public Sub qa446()
            Dim Comm As New RalriLia.cQa446
            RunQA(Comm)
        End Sub
        <CommandMethod("qa447")>
        Public Sub qa447()
            Dim Comm As New RalriLia.cQa447
            RunQA(Comm)
        End Sub
        <CommandMethod("qa448")>
        Public Sub qa448()
            Dim Comm As New RalriLia.cQa448
            RunQA(Comm)
        End Sub
        <CommandMethod("qa449")>
        Public Sub qa449()
            Dim Comm As New RalriLia.cQa449
            RunQA(Comm)
        End Sub
        <CommandMethod("qa450")>
        Public Sub qa450()
            Dim Comm As New RalriLia.cQa450
            RunQA(Comm)
        End Sub
        <CommandMethod("qa451")>
        Public Sub qa451()
            Dim Comm As New RalriLia.cQa451
            RunQA(Comm)
        End Sub
        <CommandMethod("qa452")>
        Public Sub qa452()
            Dim Comm As New RalriLia.cQa452
            RunQA(Comm)
        End Sub
        <CommandMethod("qa453")>
        Public Sub qa453()
            Dim Comm As New RalriLia.cQa453
            RunQA(Comm)
        End Sub
        <CommandMethod("qa454")>
        Public Sub qa454()
            Dim Comm As New RalriLia.cQa454
            RunQA(Comm)
        End Sub
        <CommandMethod("qa455")>
        Public Sub qa455()
            Dim Comm As New RalriLia.cQa455
            RunQA(Comm)
        End Sub
        <CommandMethod("qa456")>
        Public Sub qa456()
            Dim Comm As New RalriLia.cQa456
            RunQA(Comm)
        End Sub
        <CommandMethod("qa457")>
        Public Sub qa457()
            Dim Comm As New RalriLia.cQa457
            RunQA(Comm)
        End Sub
        <CommandMethod("qa458")>
        Public Sub qa458()
            Dim Comm As New RalriLia.cQa458
            RunQA(Comm)
        End Sub
        <CommandMethod("qa459")>
        Public Sub qa459()
            Dim Comm As New RalriLia.cQa459
            RunQA(Comm)
        End Sub
        <CommandMethod("qa460")>
        Public Sub qa460()
            Dim Comm As New RalriLia.cQa460
            RunQA(Comm)
        End Sub
        <CommandMethod("qa461")>
        Public Sub qa461()
            Dim Comm As New RalriLia.cQa461
            RunQA(Comm)
        End Sub
        <CommandMethod("qa462")>
        Public Sub qa462()
            Dim Comm As New RalriLia.cQa462
            RunQA(Comm)
        End Sub
        <CommandMethod("qa463")>
        Public Sub qa463()
            Dim Comm As New RalriLia.cQa463
            RunQA(Comm)
        End Sub
        <CommandMethod("qa464")>
        Public Sub qa464()
            Dim Comm As New RalriLia.cQa464
            RunQA(Comm)
        End Sub
        <CommandMethod("qa465")>
        Public Sub qa465()
            Dim Comm As New RalriLia.cQa465
            RunQA(Comm)
        End Sub
        <CommandMethod("qa466")>
        Public Sub qa466()
            Dim Comm As New RalriLia.cQa466
            RunQA(Comm)
        End Sub
        <CommandMethod("qa467")>
        Public Sub qa467()
            Dim Comm As New RalriLia.cQa467
            RunQA(Comm)
        End Sub
        <CommandMethod("qa468")>
        Public Sub qa468()
            Dim Comm As New RalriLia.cQa468
            RunQA(Comm)
        End Sub
        <CommandMethod("qa469")>
        Public Sub qa469()
            Dim Comm As New RalriLia.cQa469
            ' qa469 is the last numbered command in this class. The letter commands that follow
            ' use the same RunQA gate, so numbered and lettered commands differ only in their
            ' names, classes and flags, not in how they are run.
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' The bare qa name is its own command, separate from qaa, qab and the numbered commands.
        ''' AutoCAD runs the command whose full name matches what was entered.
        ''' </summary>
        <CommandMethod("qa")>
        Public Sub qa()
            ' The class for the bare qa command is cQa, which is also the stem of every numbered
            ' and lettered class name. A search for cQa alone therefore matches all of them, while
            ' the exact command string qa selects only this wrapper.
            Dim Comm As New RalriLia.cQa
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qaa, qac, qad and later letter commands carrying UsePickSet receive the pre-selection.
        ''' The letter commands without the flag start with it cleared.
        ''' </summary>
        <CommandMethod("qaa", CommandFlags.UsePickSet)>
        Public Sub qaa()
            Dim Comm As New RalriLia.cQaa
            RunQA(Comm)
        End Sub
        <CommandMethod("qab")>
        Public Sub qab()
            Dim Comm As New RalriLia.cQab
            RunQA(Comm)
        End Sub
        <CommandMethod("qac", CommandFlags.UsePickSet)>
        Public Sub qac()
            Dim Comm As New RalriLia.cQac
            RunQA(Comm)
        End Sub
        <CommandMethod("qad", CommandFlags.UsePickSet)>
        Public Sub qad()
            Dim Comm As New RalriLia.cQad
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qadd is a separate command from qad and has no UsePickSet, although qad has it. With a
        ''' selection made beforehand, typing qad starts cQad with the pre-selection, and typing
        ''' qadd starts cQadd without it.
        ''' </summary>
        <CommandMethod("qadd")>
        Public Sub qadd()
            Dim Comm As New RalriLia.cQadd
            RunQA(Comm)
        End Sub
        <CommandMethod("qae")>
        Public Sub qae()
            Dim Comm As New RalriLia.cQae
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' The command name is lower case while the class is cQaERRIP. Only this wrapper ties them
        ''' together, so renaming either side must be done here.
        ''' </summary>
        <CommandMethod("qaerrip", CommandFlags.UsePickSet)>
        Public Sub qaerrip()
            Dim Comm As New RalriLia.cQaERRIP
            RunQA(Comm)
        End Sub
        <CommandMethod("qaf")>
        Public Sub qaf()
            Dim Comm As New RalriLia.cQaf
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' Redraw, combined with UsePickSet, keeps the pickfirst and grip sets from being cleared
        ''' when they are read. The pre-selection is still in place after this command. Dropping
        ''' Redraw alone keeps pre-selection input but clears it on retrieval.
        ''' </summary>
        <CommandMethod("qag", CommandFlags.UsePickSet Or CommandFlags.Redraw)>
        Public Sub qag()
            ' Traced with three entities selected: after qag's class reads them, all three are
            ' still selected. A following qaa, which has UsePickSet, can then start with the same
            ' three. Run in the other order, qaa's retrieval clears them, so a qag that follows
            ' starts with none.
            Dim Comm As New RalriLia.cQag
            RunQA(Comm)
        End Sub
        <CommandMethod("qah")>
        Public Sub qah()
            Dim Comm As New RalriLia.cQah
            RunQA(Comm)
        End Sub
        <CommandMethod("qal")>
        Public Sub qal()
            Dim Comm As New RalriLia.cQal
            RunQA(Comm)
        End Sub
        <CommandMethod("qam")>
        Public Sub qam()
            Dim Comm As New RalriLia.cQam
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qamenu and qam are distinct names, each building its own class, and neither has
        ''' UsePickSet. Typing qam reaches only cQam, and typing qamenu reaches only cQamenu.
        ''' </summary>
        <CommandMethod("qamenu")>
        Public Sub qamenu()
            Dim Comm As New RalriLia.cQamenu
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qap, qaq and qar form a run of three letter commands with UsePickSet, between qamenu and
        ''' qas, which have none. A pre-selection therefore reaches cQap, cQaq and cQar but not the
        ''' commands around them.
        ''' </summary>
        <CommandMethod("qap", CommandFlags.UsePickSet)>
        Public Sub qap()
            Dim Comm As New RalriLia.cQap
            RunQA(Comm)
        End Sub
        <CommandMethod("qaq", CommandFlags.UsePickSet)>
        Public Sub qaq()
            Dim Comm As New RalriLia.cQaq
            RunQA(Comm)
        End Sub
        <CommandMethod("qar", CommandFlags.UsePickSet)>
        Public Sub qar()
            Dim Comm As New RalriLia.cQar
            RunQA(Comm)
        End Sub
        <CommandMethod("qas")>
        Public Sub qas()
            Dim Comm As New RalriLia.cQas
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qass and qas are separate commands building cQass and cQas, and neither carries a flag.
        ''' Changing one of the classes has no effect on the other command.
        ''' </summary>
        <CommandMethod("qass")>
        Public Sub qass()
            Dim Comm As New RalriLia.cQass
            RunQA(Comm)
        End Sub
        <CommandMethod("qat")>
        Public Sub qat()
            Dim Comm As New RalriLia.cQat
            RunQA(Comm)
        End Sub
        <CommandMethod("qau")>
        Public Sub qau()
            Dim Comm As New RalriLia.cQau
            RunQA(Comm)
        End Sub
        <CommandMethod("qav")>
        Public Sub qav()
            Dim Comm As New RalriLia.cQav
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qav and qav1 to qav10 are eleven separate commands. Typing qav1 runs only cQav1, and
        ''' qav10 is reached only by typing qav10 in full. None of the eleven carries UsePickSet.
        ''' </summary>
        <CommandMethod("qav1")>
        Public Sub qav1()
            Dim Comm As New RalriLia.cQav1
            RunQA(Comm)
        End Sub
        <CommandMethod("qav2")>
        Public Sub qav2()
            Dim Comm As New RalriLia.cQav2
            RunQA(Comm)
        End Sub
        <CommandMethod("qav3")>
        Public Sub qav3()
            Dim Comm As New RalriLia.cQav3
            RunQA(Comm)
        End Sub
        <CommandMethod("qav4")>
        Public Sub qav4()
            Dim Comm As New RalriLia.cQav4
            RunQA(Comm)
        End Sub
        <CommandMethod("qav5")>
        Public Sub qav5()
            Dim Comm As New RalriLia.cQav5
            RunQA(Comm)
        End Sub
        <CommandMethod("qav6")>
        Public Sub qav6()
            Dim Comm As New RalriLia.cQav6
            RunQA(Comm)
        End Sub
        <CommandMethod("qav7")>
        Public Sub qav7()
            Dim Comm As New RalriLia.cQav7
            RunQA(Comm)
        End Sub
        <CommandMethod("qav8")>
        Public Sub qav8()
            Dim Comm As New RalriLia.cQav8
            RunQA(Comm)
        End Sub
        <CommandMethod("qav9")>
        Public Sub qav9()
            Dim Comm As New RalriLia.cQav9
            RunQA(Comm)
        End Sub
        <CommandMethod("qav10")>
        Public Sub qav10()
            Dim Comm As New RalriLia.cQav10
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' qaw, qax and qaz carry UsePickSet, while qay between them does not. Of these four, only
        ''' qay's class starts with the pre-selection cleared.
        ''' </summary>
        <CommandMethod("qaw", CommandFlags.UsePickSet)>
        Public Sub qaw()
            Dim Comm As New RalriLia.cQaw
            RunQA(Comm)
        End Sub
        <CommandMethod("qax", CommandFlags.UsePickSet)>
        Public Sub qax()
            Dim Comm As New RalriLia.cQax
            RunQA(Comm)
        End Sub
        <CommandMethod("qay")>
        Public Sub qay()
            Dim Comm As New RalriLia.cQay
            RunQA(Comm)
        End Sub
        <CommandMethod("qaz", CommandFlags.UsePickSet)>
        Public Sub qaz()
            Dim Comm As New RalriLia.cQaz
            RunQA(Comm)
        End Sub

        ''' <summary>
        ''' sfh does not follow the qa naming, yet it still goes through RunQA. It gets the same
        ''' Initialize and Terminated gate as the qa commands, and cSFH must be accepted where a
        ''' MelteLorCommand is expected.
        ''' </summary>
        <CommandMethod("sfh", CommandFlags.UsePickSet)>
        Public Sub sfh()
            ' Because sfh passes through RunQA, an Initialize result of False also skips cSFH's
            ' Run. Changing this wrapper to call Run directly, like the commands below, would drop
            ' both the check and the Terminated call for sfh.
            Dim Comm As New RalriLia.cSFH
            RunQA(Comm)
        End Sub
        ''' <summary>
        ''' This command calls OutRun directly instead of going through RunQA.
        ''' CommandMethodInitialize and CommandMethodTerminated are therefore never called for it.
        ''' Any preparation it needs has to come from OutRun itself. Routing it through RunQA would
        ''' also require cNordatoTmpSan to be accepted as a MelteLorCommand.
        ''' </summary>
        <CommandMethod("solbimtmpsan")>
        Public Sub solbimtmpsan()
            ' The command string solbimtmpsan does not contain the class name, so a search for
            ' either one finds only one side, and this wrapper is where they meet. Comm is typed
            ' as cNordatoTmpSan and is not passed on, so no conversion to MelteLorCommand takes
            ' place here.
            Dim Comm As New RalriLia.cNordatoTmpSan
            ' OutRun, not Run, is the entry point for this class. The two must not be swapped when
            ' moving this command into the RunQA pattern.
            Comm.OutRun()
        End Sub

        ''' <summary>
        ''' From here to the end of the class, no command passes through RunQA. None of them is
        ''' gated by CommandMethodInitialize or followed by CommandMethodTerminated.
        ''' </summary>
        <CommandMethod("ExtPropCopy")>
        Public Sub ExtPropCopy()
            ' ExtPropCopy uses the WriteGrid class with its own entry point, RunExtPropCopy. A new
            ' WriteGrid is built for this command, so nothing set by an earlier WriteGrid command
            ' carries over through this object.
            Dim Proc As New RalriLia.WriteGrid
            ' RunExtPropCopy is the only work this command does. An exception from it leaves
            ' ExtPropCopy uncaught and goes to the AutoCAD command host. CommandMethodInitialize
            ' is not called before it, so no preparation from that call is made by this command.
            Proc.RunExtPropCopy()
        End Sub

        ''' <summary>
        ''' The command string is the class name and the method name run together, and that string
        ''' is how a user starts it. Renaming the WriteConfig class or its method does not change
        ''' the typed name, but editing the string does.
        ''' </summary>
        <CommandMethod("WriteConfigSetProjectAndDicFile")>
        Public Sub WriteConfigSetProjectAndDicFile()
            ' SetProjectAndDicFile is the only WriteConfig entry point registered here. It runs
            ' without the RunQA gate.
            Dim Proc As New RalriLia.WriteConfig
            ' SetProjectAndDicFile runs on a new WriteConfig, and that instance is dropped when
            ' the Sub ends. Anything it sets must be stored outside this object for other commands
            ' to see it.
            Proc.SetProjectAndDicFile()
        End Sub
        ''' <summary>
        ''' Each WriteGrid command below constructs its own WriteGrid and calls a different Run
        ''' method on it. No instance is reused between these commands. Anything one of them needs
        ''' from another has to be kept outside this object.
        ''' </summary>
        <CommandMethod("WriteGrid")>
        Public Sub WriteGrid()
            ' Inside this class the bare name WriteGrid refers to this Sub. The RalriLia qualifier
            ' is what makes the New here refer to the class of the same name.
            Dim Proc As New RalriLia.WriteGrid
            ' Of the commands in this class, only this one calls WriteGrid.Run. Changing what Run
            ' does affects the WriteGrid command, and the WriteGridOf commands below each reach a
            ' differently named method.
            Proc.Run()
        End Sub
        <CommandMethod("WriteGridOfRemarkFormula")>
        Public Sub WriteGridOfRemarkFormula()
            ' This is the same WriteGrid class as the WriteGrid command, reached through
            ' RunOfRemarkFormula. The command name, not the method name, is what the user types.
            Dim Proc As New RalriLia.WriteGrid
            ' RunOfRemarkFormula takes no argument. Whatever it works on has to be obtained inside
            ' the call, because this wrapper hands it nothing beyond a fresh WriteGrid.
            Proc.RunOfRemarkFormula()
        End Sub
        ''' <summary>
        ''' SanList and SanListEx are a pair of WriteGrid commands separated only by a trailing Ex.
        ''' Each wrapper names one method, so either command can be changed without touching the
        ''' other.
        ''' </summary>
        <CommandMethod("WriteGridOfRemarkFormulaSanList")>
        Public Sub WriteGridOfRemarkFormulaSanList()
            Dim Proc As New RalriLia.WriteGrid
            ' Here the entry point is RunOfRemarkFormulaSanList. The Ex variant that follows is a
            ' separate command with its own instance.
            Proc.RunOfRemarkFormulaSanList()
        End Sub

        <CommandMethod("WriteGridOfRemarkFormulaSanListEx")>
        Public Sub WriteGridOfRemarkFormulaSanListEx()
            Dim Proc As New RalriLia.WriteGrid
            ' RunOfRemarkFormulaSanListEx is registered under its own name. Running it does not
            ' run the non-Ex command first.
            Proc.RunOfRemarkFormulaSanListEx()
        End Sub

        ''' <summary>
        ''' WriteGridOfConstKindRemarkFormula and its SumLoop variant share the ConstKind part of
        ''' the name but reach two distinct methods. A change to RunOfConstKindRemarkFormula does
        ''' not reach the SumLoop command through this file.
        ''' </summary>
        <CommandMethod("WriteGridOfConstKindRemarkFormula")>
        Public Sub WriteGridOfConstKindRemarkFormula()
            Dim Proc As New RalriLia.WriteGrid
            ' RunOfConstKindRemarkFormula, on a fresh WriteGrid.
            Proc.RunOfConstKindRemarkFormula()
        End Sub
        <CommandMethod("WriteGridOfConstKindRemarkFormulaSumLoop")>
        Public Sub WriteGridOfConstKindRemarkFormulaSumLoop()
            Dim Proc As New RalriLia.WriteGrid
            ' The SumLoop command is a separate entry point on its own WriteGrid instance. It does
            ' not call the non-SumLoop command first.
            Proc.RunOfConstKindRemarkFormulaSumLoop()
        End Sub
        ''' <summary>
        ''' WriteGridOfDic is the last of the WriteGrid commands. In all, the WriteGrid class is
        ''' reached here through ExtPropCopy and seven WriteGrid-named commands, each on its own
        ''' instance.
        ''' </summary>
        <CommandMethod("WriteGridOfDic")>
        Public Sub WriteGridOfDic()
            Dim Proc As New RalriLia.WriteGrid
            ' RunOfDic, also on a fresh instance. No grid state from the other WriteGrid commands
            ' is available here through this object.
            Proc.RunOfDic()
        End Sub
        ''' <summary>
        ''' The wrapper passes nothing to the Writer, and the attribute has no UsePickSet. Any
        ''' pre-selection is therefore cleared before SaveAsSolCadAtOutRun runs, and what it saves
        ''' is decided inside that method.
        ''' </summary>
        <CommandMethod("SaveAsSolCadByScreen")>
        Public Sub SaveAsSolCadByScreen()
            ' Writer comes from the CytaLia.PelroVan namespace, which is separate from
            ' CytaLia.SolCAD, the source of the other commands. Imports or renames must keep the
            ' two apart.
            Dim Proc As New CytaLia.PelroVan.Writer
            ' SaveAsSolCadAtOutRun is called directly, outside the RunQA gate.
            Proc.SaveAsSolCadAtOutRun()
        End Sub

        ''' <summary>
        ''' Neither SolLocate command sets any flag, so both start with the default behaviour,
        ''' including a cleared pre-selection. A locate command meant to act on already selected
        ''' entities would need UsePickSet in its attribute.
        ''' </summary>
        <CommandMethod("SolLocateCoord")>
        Public Sub SolLocateCoord()
            ' SolLocate has two entry points, one per command. Each command builds its own
            ' SolLocate, so the coordinate command and the handle command share no state through
            ' this object.
            Dim Proc As New RalriLia.SolLocate
            ' RunCoord takes no arguments. The coordinates it works with come from inside the
            ' call, not from this wrapper.
            Proc.RunCoord()
        End Sub

        ''' <summary>
        ''' SolLocateHandle and SolLocateCoord differ only in the method they call. Because each
        ''' builds its own SolLocate, an error left on one instance during one command is not seen
        ''' by the other.
        ''' </summary>
        <CommandMethod("SolLocateHandle")>
        Public Sub SolLocateHandle()
            Dim Proc As New RalriLia.SolLocate
            ' RunHandle is the handle-based entry point, on an instance separate from
            ' SolLocateCoord's.
            Proc.RunHandle()
        End Sub

        <CommandMethod("MMFGetVarDict")>
        Public Sub MMFGetVarDict()
            ' The command name MMFGetVarDict shares nothing with the class ReplaceTextVar or the
            ' method RunSolSan. Search by the attribute string to find this command.
            Dim Proc As New RalriLia.ReplaceTextVar
            ' RunSolSan runs on a fresh ReplaceTextVar that is dropped when MMFGetVarDict ends.
            ' Whatever it collects lasts beyond the command only if RunSolSan stores it somewhere
            ' else.
            Proc.RunSolSan()
        End Sub

        ''' <summary>
        ''' This command and MMFGetVarDict both end in GetVarDict but call different classes,
        ''' KindSanFormula and ReplaceTextVar. The shared suffix links them by name only, and each
        ''' has its own instance.
        ''' </summary>
        <CommandMethod("KindSanFormulaGetVarDict")>
        Public Sub KindSanFormulaGetVarDict()
            ' KindSanFormula.Run is called directly. This Run belongs to KindSanFormula and does
            ' not go through the RunQA gate used by the qa commands.
            Dim Proc As New RalriLia.KindSanFormula
            ' Like the other entry points in this group, Run takes no arguments here. A failure
            ' inside it propagates out of the command, because this wrapper has no handler around
            ' it.
            Proc.Run()
        End Sub

        ''' <summary>
        ''' Each SolSave command builds its own ClipboardFormula. Nothing set by SolSaveLayerList on
        ''' its object is seen by SolSaveCodeList.
        ''' </summary>
        <CommandMethod("SolSaveLayerList")>
        Public Sub SolSaveLayerList()
            ' ClipboardFormula comes from CytaLia.Admin, not CytaLia.SolCAD. The WriteLocate
            ' argument selects the target; this command passes the File member.
            Dim Proc As New CytaLia.Admin.ClipboardFormula
            ' WriteLocate.File is the only target passed for the layer list. Choosing another
            ' member of the enum here would change where SaveLayerList writes.
            Proc.SaveLayerList(CytaLia.Admin.ClipboardFormula.WriteLocate.File)
        End Sub
        ''' <summary>
        ''' SolSaveCodeList differs from SolSaveLayerList only in the method it calls. A further
        ''' list command would follow the same shape, with its WriteLocate target passed explicitly
        ''' as in these two.
        ''' </summary>
        <CommandMethod("SolSaveCodeList")>
        Public Sub SolSaveCodeList()
            ' ClipboardFormula is written with its full CytaLia.Admin path, the same root used for
            ' the gate calls in RunQA. No Imports line covers it, so the path must stay qualified
            ' here.
            Dim Proc As New CytaLia.Admin.ClipboardFormula
            ' This mirrors SolSaveLayerList with SaveCodeList. It also passes WriteLocate.File, so
            ' both list commands write to the same kind of target.
            Proc.SaveCodeList(CytaLia.Admin.ClipboardFormula.WriteLocate.File)
        End Sub

    End Class
End Namespace
