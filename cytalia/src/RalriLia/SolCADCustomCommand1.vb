' Defines AutoCAD commands, each a MelteLorCommand subclass whose Run override does one editing
' job on the active document's database. Most of them open a transaction and collect entities from
' a pick, the implied selection or a filtered selection. They then change those entities opened
' for write, commit, and report a count or a completion line. The transaction is disposed in
' Finally, so an early Exit Sub drops any uncommitted change, and exceptions are written as
' messages rather than rethrown. The cQav classes only forward a fixed index (0 to 10) to
' ShowQAButtons.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia

  ''' <summary>
  ''' Commands
  ''' </summary>
  Public Class cQat
    Inherits MelteLorCommand

    ''' <summary>
    ''' Places one text object reading "0" at a picked point, on a fixed layer, with a height taken
    ''' from a stored setting.
    ''' </summary>
    Public Overrides Sub Run()

      Dim sJobTitle As String = "문자 쓰기"

      Dim cV As String
      Dim ED As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim oDB As Database = ED.Document.Database

      Dim myTrans As Transaction = oDB.TransactionManager.StartTransaction
      Try

        ' The height comes from a stored file-level value, and an empty result falls back to "50".
        cV = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")

        If cV.Length = 0 Then cV = CStr(50.0R)
        ' Val reads only the leading number, so "12.5mm" gives 12.5 and a non-numeric value gives
        ' 0.
        Dim dHeight As Double = Val(cV)
        ' The current space is whichever of model or paper space is active; it is opened for write
        ' because the text is appended to it.
        Dim BTR As BlockTableRecord = myTrans.GetObject(oDB.CurrentSpaceId, OpenMode.ForWrite)
        ' The layer table is opened for write so the fixed layer can be created before the text is
        ' assigned to it below.
        Dim oLayerTable As LayerTable = myTrans.GetObject(oDB.LayerTableId, OpenMode.ForWrite)

        'Layer Setting
        Admin.AutoCad.Layer.CreateLayer(myTrans, oDB, oLayerTable, "!솔규격")

        Dim pPtOptions As New PromptPointOptions(vbLf & " 텍스트의 삽입점을 선택하세요!")
        Dim pPtRes As PromptPointResult = ED.GetPoint(pPtOptions)
        ' Cancelling the pick leaves through Finally, which disposes the transaction without a
        ' commit, so nothing is added.
        If pPtRes.Status <> PromptStatus.OK Then Exit Sub

        Dim startPt As Point3d = pPtRes.Value
        Dim txt As New DBText
        txt.TextString = "0"
        txt.Layer = "!솔규격"
        txt.Height = dHeight
        ' The ByLayer colour makes the text show the colour of its layer.
        txt.ColorIndex = gCAD_COLOR_BYLAYER
        txt.Position = startPt

        'Add the newly created text to the block table record and the transaction
        BTR.AppendEntity(txt)
        ' Registering the new object with the transaction lets Commit keep it along with the
        ' append above.
        myTrans.AddNewlyCreatedDBObject(txt, True)

        myTrans.Commit()

        Admin.AutoCad.Editor.WriteMessageComplete(ED, sJobTitle)
      Catch ex As System.Exception
        ED.WriteMessage(vbLf & "Error! " & ex.Message)
      Finally
        myTrans.Dispose()
      End Try
    End Sub

  End Class

  Public Class cQau
    Inherits MelteLorCommand

    ''' <summary>
    ''' Prompts for a selection limited to lightweight polylines on matching layers. It returns
    ''' Nothing when the prompt is cancelled or the set is empty, so callers test only for Nothing.
    ''' </summary>
    Private Function GetLineUserSelection(ByRef Editor As Editor) As SelectionSet

      ' In AutoCAD wildcards "#" matches one digit, so layer "-0150" passes while "-15" or
      ' "A-0150" do not.
      Dim values() As TypedValue = {New TypedValue(DxfCode.Operator, "<and"),
                                    New TypedValue(DxfCode.LayerName, "-####"),
                                    New TypedValue(DxfCode.Start, "LWPolyline"),
                                    New TypedValue(DxfCode.Operator, "and>")}

      Dim PSO As PromptSelectionOptions = New PromptSelectionOptions
      PSO.MessageForAdding = vbLf & "솔타입 폴리선 선택: "

      Dim PSF As SelectionFilter = New SelectionFilter(values)
      Dim PSR As PromptSelectionResult = Editor.GetSelection(PSO, PSF)


      If PSR.Status <> PromptStatus.OK Then
        GetLineUserSelection = Nothing
      ElseIf PSR.Value.Count = 0 Then
        GetLineUserSelection = Nothing
      Else
        GetLineUserSelection = PSR.Value
      End If

    End Function

    ''' <summary>
    ''' Sets the constant width of each selected polyline to 0 and reports how many were changed.
    ''' </summary>
    Public Overrides Sub Run()


      Dim ED As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim oDB As Database = ED.Document.Database
      Dim myTrans As Transaction = oDB.TransactionManager.StartTransaction

      Try
        Dim sJobTitle As String = vbLf & "전역폭 0 값으로 수정"

        ' Get Line Selection Set 
        Dim PSS As SelectionSet = Me.GetLineUserSelection(ED)
        If PSS Is Nothing Then Exit Sub
        Dim index As Integer
        For Each SOBJ As SelectedObject In PSS
          ' The filter admits only LWPolyline entities, which the Polyline class represents, so
          ' this conversion holds for every selected object.
          Dim aPln As Polyline = myTrans.GetObject(SOBJ.ObjectId, OpenMode.ForWrite)
          aPln.ConstantWidth = 0
          index += 1
        Next
        myTrans.Commit()
        ED.WriteMessage(vbLf & sJobTitle & " 완료! (" & index.ToString & " 개)")
      Catch ex As System.Exception
        ED.WriteMessage(vbLf & "Error! " & ex.Message)
      Finally
        myTrans.Dispose()
      End Try

    End Sub

  End Class

  ''' <summary>
  ''' Like the numbered cQav classes below, only passes a fixed index to ShowQAButtons.
  ''' </summary>
  Public Class cQav
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(0)
    End Sub

  End Class


  Public Class cQav1
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(1)
    End Sub

  End Class

  Public Class cQav10
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(10)
    End Sub

  End Class

  Public Class cQav2
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(2)
    End Sub

  End Class
  Public Class cQav3
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(3)
    End Sub

  End Class
  Public Class cQav4
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(4)
    End Sub

  End Class
  Public Class cQav5
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(5)
    End Sub

  End Class
  Public Class cQav6
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(6)
    End Sub

  End Class
  Public Class cQav7
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(7)
    End Sub

  End Class
  Public Class cQav8
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(8)
    End Sub

  End Class
  Public Class cQav9
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      CadMenu.SolNetApiUserButton.ShowQAButtons(9)
    End Sub

  End Class
  Public Class cQaw
    Inherits MelteLorCommand

    ''' <summary>
    ''' Moves the pre-selected or prompted entities onto a layer name typed by the user, after
    ''' passing that name to CreateLayer.
    ''' </summary>
    Public Overrides Sub Run()

      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim oDB As Database = Editor.Document.Database
      Dim myTrans As Transaction = oDB.TransactionManager.StartTransaction

      Dim sJobTitle As String = "레이어 이름 변경"

      Try

        Dim PSS As SelectionSet

        ' A selection made before the command started is used directly; otherwise the user is
        ' prompted.
        Dim qPSS As PromptSelectionResult = Editor.SelectImplied
        If qPSS.Status = PromptStatus.OK Then
          PSS = qPSS.Value
        Else
          PSS = mAutoCADSelection.gfGetUserSelection(Editor)
        End If

        'Set Selection Set
        If PSS Is Nothing Then Exit Sub

        ' Every space is stripped, so "A B" becomes "AB". A cancelled InputBox returns an empty
        ' string, which exits below.
        Dim targetLayer As String = InputBox("레이어 이름을 입력하세요!", sJobTitle).Replace(" ", "")
        If targetLayer.Length = 0 Then Exit Sub ' CANCEL

        'Get the LayerTable object
        Dim holdLayers As LayerTable = myTrans.GetObject(oDB.LayerTableId, OpenMode.ForWrite)

        Try
          ' If creation fails, the error goes to the command line and a dialog, and the command
          ' exits with no entity reassigned because nothing has been committed.
          Admin.AutoCad.Layer.CreateLayer(myTrans, oDB, holdLayers, targetLayer)
        Catch ex As Exception
          Editor.WriteMessage(vbLf & ex.Message & vbLf & vbLf & targetLayer & " - 유효하지 않는 문자(<>/\"":;?*|,=`)가 있습니다.")
          MessageBox.Show(ex.Message & vbCrLf & vbCrLf & targetLayer & " - 유효하지 않는 문자(<>/\"":;?*|,=`)가 있습니다.", "레이어 이름 오류!")
          Exit Sub
        End Try

        Dim index As Integer
        For Each SOBJ As SelectedObject In PSS
          Dim currEntity As Entity = myTrans.GetObject(SOBJ.ObjectId, OpenMode.ForWrite)
          ' Setting a layer name that is not in the layer table throws, which is why the layer
          ' step comes first.
          currEntity.Layer = targetLayer
          index += 1
        Next

        ' Commit the changes and dispose of the transaction
        myTrans.Commit()

        Editor.WriteMessage(vbLf & sJobTitle & "('" & targetLayer & "' " & index.ToString & " 개)")

      Catch ex As System.Exception

        Editor.WriteMessage(vbLf & "Error! " & ex.Message)

      Finally

        myTrans.Dispose()

      End Try

    End Sub

  End Class

  ''' <summary>
  ''' ExtendEntry 확장요소 삭제
  ''' </summary>

  Public Class cQax
    Inherits MelteLorCommand

    ''' <summary>
    ''' Clears the stored entry value on each selected entity that has an extension dictionary and
    ''' counts those entities.
    ''' </summary>
    Public Overrides Sub Run()

      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim myTrans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction

      Dim sJobTitle As String

      Try

        sJobTitle = vbLf & "ExtendEntry(확장요소) 삭제"

        Dim PSS As SelectionSet
        Dim qPSS As PromptSelectionResult = Editor.SelectImplied
        If qPSS.Status = PromptStatus.OK Then
          PSS = qPSS.Value
        Else
          PSS = mAutoCADSelection.gfGetUserSelection(Editor)
        End If

        If PSS Is Nothing Then Exit Sub

        'DELETE EXTENSIONENTRY   
        Dim dTargetEntityCount As Integer = 0

        For Each SOBJ As SelectedObject In PSS

          Dim aLine As Entity = myTrans.GetObject(SOBJ.ObjectId, OpenMode.ForWrite)
          ' IsValid is false for a null id, so entities without an extension dictionary are
          ' neither changed nor counted.
          If aLine.ExtensionDictionary.IsValid = True Then
            ' Writing an empty string is how the entry value is cleared here.
            Admin.AutoCad.ExtDict.SetEntityEntryValue(myTrans, aLine, String.Empty)
            dTargetEntityCount += 1
          End If

        Next

        myTrans.Commit()

        Editor.WriteMessage(vbLf & sJobTitle & " 완료! (" & dTargetEntityCount.ToString & " 개)")

      Catch ex As System.Exception

        Editor.WriteMessage(vbLf & "Error! " & ex.Message)

      Finally

        myTrans.Dispose()

      End Try
    End Sub

  End Class

End Namespace
