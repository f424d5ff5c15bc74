Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>J24–J44: take-off symbols and take-off texts, run through the host.</summary>
Public Class Jobs_SymbolsTakeoffTests

    Private Shared Function Texts(r As HostRun) As Dictionary(Of String, String)
        Return r.Entities().OfType(Of DBText)().ToDictionary(Function(t) t.Handle.ToString(), Function(t) t.TextString)
    End Function

    <Fact>
    Public Sub J39_Delete_symbols_and_boxes_in_a_work_area()
        Dim r As New HostRun("TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=20,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=30,10 height=2.5 text=Q1",
                             "TEXT handle=A4 layer=!솔박스 pos=40,10 height=2.5 text=box",
                             "LWPOLYLINE handle=A5 layer=!솔박스 closed=1 pts=38,8;60,8;60,14;38,14",
                             "TEXT handle=A6 layer=!솔부호 pos=500,10 height=2.5 text=P3",
                             "TEXT handle=A7 layer=!솔규격 pos=600,10 height=200 text=P7",
                             "TEXT handle=A8 layer=!솔규격 pos=900,10 height=200 text=L8")
        Dim out = r.Run("qa127", "0,0", "100,100", "qa128", "0,0", "100,100", "qa132", "*cancel*")
        Assert.Contains("폴리라인 부호 삭제 완료! (부호 1 개)", out)
        Assert.Equal({"A3", "A4", "A5", "A6", "A7", "A8"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
        r.Run("qa132", "0,0", "100,100", "qa127r", "all", "qa128r", "h A8")
        Assert.Equal({"A6"}, r.Entities().Select(Function(e) e.Handle.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub J42_Append_a_suffix_to_symbol_texts()
        Dim r As New HostRun("BLOCK_RECORD handle=C0 name=-Sol-E1", "CIRCLE owner=C0 center=0,0 radius=1",
                             "TEXT handle=A1 layer=!솔부호 pos=10,10 height=2.5 text=P1",
                             "TEXT handle=A2 layer=!솔부호 pos=50,10 height=2.5 text=L1",
                             "TEXT handle=A3 layer=!솔부호 pos=80,10 height=2.5 text=P2",
                             "LINE layer=-0101 start=50,0 end=50,40",
                             "LWPOLYLINE layer=-0101 pts=0,10;30,10",
                             "INSERT layer=-Sol-E1 block=-Sol-E1 pos=80,10")
        r.Run("qa135", "h A1 A2", ":set cboInput -X", ":click btnOk",
              "qa138", "all", ":set cboInput -L", ":click btnOk",
              "qa139", "all", ":set cboInput -Q", ":click btnOk",
              "qa137", "all", ":set cboInput /E", ":click btnOk",
              "qa142", ":set cboInput p2", ":click btnOk", "all", ":set cboInput /7", ":click btnOk")
        Dim out = r.Run("qa135", "all", ":click btnCancel")
        Assert.Contains("부호문자 뒤에 붙이기(전체) - 취소", out)
        Dim t = Texts(r)
        Assert.Equal("P1-X-Q", t("A1"))
        Assert.Equal("L1-X-L", t("A2"))
        Assert.Equal("P2/E/7", t("A3"))
    End Sub
End Class
