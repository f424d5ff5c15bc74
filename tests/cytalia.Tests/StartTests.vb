Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J0 (load the plug-in) and J1 (numbered layer commands).</summary>
Public Class StartTests

    <Fact>
    Public Sub J0_Load_initializes_and_registers_the_commands()
        ' With no entity lines, the host starts from an empty drawing, so this test checks only
        ' what loading prints and registers.
        Dim r As New HostRun()
        Dim output = r.Run()
        Assert.Contains("SolNetApi Loaded!", output)
        ' Both a named command and a numbered one are checked, so the numbered commands must be
        ' registered at load time.
        Assert.True(r.Host.Commands.ContainsKey("qa12"))
        Assert.True(r.Host.Commands.ContainsKey("137"))
    End Sub

    <Fact>
    Public Sub J1_Numbered_command_moves_the_preselected_objects_to_its_layer()
        ' All three entities start on layer "0", and A3 stays unselected as the control.
        Dim r As New HostRun("LINE handle=A1 layer=0 start=0,0 end=100,0",
                             "CIRCLE handle=A2 layer=0 center=50,50 radius=10",
                             "LINE handle=A3 layer=0 start=0,10 end=100,10")
        r.Run(":select h A1 A2", "137")
        ' Keying by handle string lets each assertion find an entity without relying on its order.
        Dim byHandle = r.Entities().ToDictionary(Function(e) e.Handle.ToString())
        ' 137 is padded to four digits, giving layer "-0137".
        Assert.Equal("-0137", byHandle("A1").Layer)
        Assert.Equal("-0137", byHandle("A2").Layer)
        Assert.Equal("0", byHandle("A3").Layer)
        Assert.True(r.HasLayer("-0137"))
        ' numbers above 8608 are commands too
        r.Run(":select h A3", "8609")
        ' 8609 already has four digits, so it gets no padding: "-8609".
        Assert.Equal("-8609", r.Entities().Single(Function(e) e.Handle.ToString() = "A3").Layer)
    End Sub

    <Fact>
    Public Sub J1_Without_a_preselection_nothing_changes()
        Dim r As New HostRun("LINE handle=A1 layer=0 start=0,0 end=100,0")
        ' Without ":select", the command runs with an empty preselection.
        r.Run("137")
        Assert.Equal("0", r.Entities().Single().Layer)
    End Sub

    <Fact>
    Public Sub J1_0000_explodes_MText_onto_the_WD_layer()
        Dim r As New HostRun("MTEXT handle=B1 layer=0 pos=0,0 height=2.5 text=""first\\Psecond""")
        r.Run(":select h B1", "0000")
        Dim ents = r.Entities()
        Assert.DoesNotContain(ents, Function(e) TypeOf e Is MText)
        Dim texts = ents.OfType(Of DBText)().ToList()
        Assert.Equal(2, texts.Count)
        Assert.All(texts, Sub(t) Assert.Equal("-Sol-WD", t.Layer))
    End Sub
End Class
