Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>Text tools of issue 19 (J116–J129).</summary>
Public Class Jobs_TextToolsTests

    Private Shared Function TextOf(r As HostRun, handle As String) As DBText
        Return r.Entities().OfType(Of DBText)().Single(Function(t) t.Handle.ToString() = handle)
    End Function

    <Fact>
    Public Sub J121_Bracket_numbers_count_up_down_a_column_and_a_cancel_changes_nothing()
        Dim lines = {"TEXT handle=C1 pos=0,100 height=10 text=""벽[1]""",
                     "TEXT handle=C2 pos=0,80 height=10 text=""벽[1]""",
                     "TEXT handle=C3 pos=0,60 height=10 text=""벽[1]"""}
        Dim r As New HostRun(lines)
        Dim output = r.Run("qa449", "all")
        Assert.Equal({"벽[1]", "벽[2]", "벽[3]"}, {"C1", "C2", "C3"}.Select(Function(h) TextOf(r, h).TextString).ToArray())
        Assert.Contains("(2 개)", output)

        Dim cancelled As New HostRun(lines)
        cancelled.Run("qa449", "*cancel*")
        Assert.All({"C1", "C2", "C3"}, Sub(h) Assert.Equal("벽[1]", TextOf(cancelled, h).TextString))
    End Sub

    <Fact>
    Public Sub J125_Every_text_gets_the_Sol_Gulim_style()
        Dim r As New HostRun("TEXT handle=C1 layer=-0007 pos=0,100 height=10 text=A",
                             "TEXT handle=C2 pos=0,80 height=10 text=B")
        r.Run("qa226")
        Using tr = r.Db.TransactionManager.StartTransaction()
            For Each t In r.Entities().OfType(Of DBText)()
                Dim style = CType(tr.GetObject(t.TextStyleId, OpenMode.ForRead), TextStyleTableRecord)
                Assert.Equal("솔굴림체", style.Name)
            Next
        End Using
    End Sub
End Class
