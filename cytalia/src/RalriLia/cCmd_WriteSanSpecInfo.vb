' Reads material rows for the last-level path of a project file from its Access database and
' writes them into the current drawing as a boxed six-column text table at a point the user picks.
' Run checks the file, gets the path and the point, then loads the rows with GetItemList. It feeds
' a header row and each data row through _ItemWidth.CompareSet so every column is as wide as its
' widest entry. WriteTexts then draws the border and the text. Run must set _TextLayerName,
' _TextHeight, _TextUnitWidth and _TextMaxWidth before calling WriteTexts, which reads all four,
' and everything is drawn inside one transaction that is committed only after writing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports System.Runtime.CompilerServices
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace RalriLia
Friend Class cCmd_WriteSanSpecInfo
    Private _TextLayerName As String
    Private _TextHeight As Double
    Private _TextUnitWidth As Double
    ''' <summary>
    ''' Per-column running maxima, built in Run once _TextUnitWidth is known, and read by WriteTexts
    ''' for the border width and column positions.
    ''' </summary>
    Private _TextMaxWidth As _ItemWidth

    ''' <summary>
    ''' Width accumulator for the six columns; each width starts at 0 and only grows.
    ''' </summary>
    Private Class _ItemWidth
        Public Remark As Double
        Public Code As Double
        Public Name As Double
        Public Size As Double
        Public Unit As Double
        Public Qty As Double
        Public UnitWidth As Double

        Public Sub New(UnitWidth As Double)
            Me.UnitWidth = UnitWidth
        End Sub
        ''' <summary>
        ''' Each string's gfLenH length is multiplied by UnitWidth, and a column's stored width is
        ''' raised only when the new value is larger. For example, with UnitWidth 150 and a Code
        ''' length of 4, the candidate is 600, and it replaces the stored Code width only if that is
        ''' below 600.
        ''' </summary>
        Public Sub CompareSet(ItemWidth As _Item)
            Dim lnRemark As Double
            Dim lnCode As Double
            Dim lnName As Double
            Dim lnSize As Double
            Dim lnUnit As Double
            Dim lnQty As Double

            lnRemark = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Remark) * Me.UnitWidth
            lnCode = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Code) * Me.UnitWidth
            lnName = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Name) * Me.UnitWidth
            lnSize = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Size) * Me.UnitWidth
            lnUnit = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Unit) * Me.UnitWidth
            lnQty = Prinevik.PrinevikGeneral.gfLenH(ItemWidth.Qty) * Me.UnitWidth

            If Me.Remark < lnRemark Then
                Me.Remark = lnRemark
            End If
            If Me.Code < lnCode Then
                Me.Code = lnCode
            End If
            If Me.Name < lnName Then
                Me.Name = lnName
            End If
            If Me.Size < lnSize Then
                Me.Size = lnSize
            End If
            If Me.Unit < lnUnit Then
                Me.Unit = lnUnit
            End If
            If Me.Qty < lnQty Then
                Me.Qty = lnQty
            End If
        End Sub

        ''' <summary>
        ''' Sum of the six column widths plus one UnitWidth gap per column; widths of 100 each with
        ''' UnitWidth 10 give 600 + 60 = 660. WriteTexts adds two more units to this.
        ''' </summary>
        Public Function GetMaxLength() As Double
            Return Me.Remark + Me.Code + Me.Name + Me.Size + Me.Unit + Me.Qty + (Me.UnitWidth * 6)
        End Function
    End Class

    Public Sub New()

    End Sub
    ''' <summary>
    ''' One table row as six strings; the parameterless constructor sets them to empty so that
    ''' IsNull and CompareSet can read every field.
    ''' </summary>
    Private Class _Item
        Public Remark As String
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
        Public Qty As String

        Public Sub New()
            Me.Remark = ""
            Me.Code = ""
            Me.Name = ""
            Me.Size = ""
            Me.Unit = ""
            Me.Qty = ""
        End Sub
        Public Sub New(RS As DAO.Recordset)
            ' When the third character of 속성 is '6', only name, size and unit are kept, and
            ' remark, code and quantity stay empty. A 속성 value shorter than three characters
            ' throws here.
            If CStr(RS.Fields("속성").Value).Chars(2) = "6"c Then
                Me.Remark = ""
                Me.Code = ""
                Me.Name = "" & RS.Fields("명칭").Value
                Me.Size = "" & RS.Fields("규격").Value
                Me.Unit = "" & RS.Fields("단위").Value
                Me.Qty = ""
            Else
                Me.Remark = "" & RS.Fields("비고").Value
                Me.Code = "" & RS.Fields("자재코드").Value
                Me.Name = "" & RS.Fields("명칭").Value
                Me.Size = "" & RS.Fields("규격").Value
                Me.Unit = "" & RS.Fields("단위").Value
                Me.Qty = "" & RS.Fields("수량").Value
            End If
        End Sub

        ''' <summary>
        ''' True only when all six fields are empty; GetItemList drops such rows.
        ''' </summary>
        Public Function IsNull() As Boolean
            Return Me.Remark.Length = 0 AndAlso Me.Code.Length = 0 AndAlso Me.Name.Length = 0 AndAlso Me.Size.Length = 0 AndAlso Me.Unit.Length = 0 AndAlso Me.Qty.Length = 0
        End Function
    End Class

    ''' <summary>
    ''' Returns False when there is no main file, the file fails CheckSolDB, no path is found, the
    ''' point prompt is cancelled or an exception is caught. It returns True otherwise, even when no
    ''' rows were found and nothing was drawn.
    ''' </summary>
    Public Function Run(CommandClassName As String) As Boolean
        Dim lo_Ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim lo_Db As Database = lo_Ed.Document.Database
        Dim lsCommand As String = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)

        Admin.AutoCad.Editor.WriteMessage(lo_Ed, lsCommand)

        Dim lsMainFile As String = gfGetMainFile(True)
        If lsMainFile.Length = 0 Then
            Return False
        End If
        ' An empty result from CheckSolDB marks the file as not being a project file, so the user
        ' is told and the command stops.
        If Sol.SolDatabase.CheckSolDB(lsMainFile) = String.Empty Then
            MessageBox.Show("솔문 공사 파일이 아닙니다." & vbCrLf & vbCrLf & lsMainFile, lsCommand, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Dim lsSanKind As String = Admin.MainSan.GetSanKindAtLastLevel(Nothing, lsMainFile)
        If lsSanKind.Length = 0 Then
            Return False
        End If
        Using lo_Trans As Transaction = lo_Db.TransactionManager.StartTransaction
            Try
                Dim lo_PromptOption As PromptPointOptions = New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
                Dim lo_PromptResult As PromptPointResult = lo_Ed.GetPoint(lo_PromptOption)
                ' Leaving here inside the Using disposes the transaction without a commit, so
                ' nothing is written.
                If lo_PromptResult.Status <> PromptStatus.OK Then Return False
                Dim loItemList As List(Of _Item) = Me.GetItemList(lsMainFile, lsSanKind)
                ' With no rows, the layer, the style and the text are all skipped, but the empty
                ' transaction is still committed.
                If loItemList.Count > 0 Then
                    Me._TextLayerName = "!임시텍스트"
                    ' The height must be known before GetWidth at the next step, which derives the
                    ' unit width from it.
                    Me._TextHeight = Me.GetWriteTextHeight
                    Dim loLayerTable As LayerTable = CType(lo_Trans.GetObject(lo_Db.LayerTableId, OpenMode.ForWrite), LayerTable)
                    Admin.AutoCad.Layer.CreateLayer(lo_Trans, lo_Db, loLayerTable, Me._TextLayerName, 255)
                    Dim liTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(lo_Trans, lo_Db.TextStyleTableId)

                    Me._TextUnitWidth = Admin.AutoCad.SolTextStyle.GetWidth(Me._TextHeight, liTextStyleId)
                    ' Created only after _TextUnitWidth is set, because CompareSet scales every
                    ' length by it.
                    Me._TextMaxWidth = New _ItemWidth(Me._TextUnitWidth)

                    Dim loTexts As List(Of _Item) = New List(Of _Item)()
                    ' The header row goes in first so that it is both measured and drawn as the
                    ' first row, which WriteTexts colours differently.
                    Dim loItem As _Item = New _Item()
                    loItem.Remark = "비고"
                    loItem.Code = "코드"
                    loItem.Name = "명칭"
                    loItem.Size = "규격"
                    loItem.Unit = "단위"
                    loItem.Qty = "수량"

                    loTexts.Add(loItem)
                    Me._TextMaxWidth.CompareSet(loItem)

                    For Each loItem In loItemList
                        loTexts.Add(loItem)
                        Me._TextMaxWidth.CompareSet(loItem)
                    Next

                    Dim loBlockRecord As BlockTableRecord = CType(lo_Trans.GetObject(lo_Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    Me.WriteTexts(Trans:=lo_Trans, BlockRecord:=loBlockRecord, InsertPoint:=lo_PromptResult.Value, TextList:=loTexts, TextStyleId:=liTextStyleId, ColorIndex:=gCAD_COLOR_BYLAYER)
                End If
                lo_Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(lo_Ed, lsCommand)
                Return True
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(lo_Ed, lsCommand, ex)
                Return False
            End Try
        End Using
    End Function
    ''' <summary>
    ''' The Path argument receives the path kind, and single quotes in it are doubled for the SQL
    ''' literal. Rows come back in 화면순서 order, and the database is opened read-only, not
    ''' exclusively.
    ''' </summary>
    Private Function GetItemList(FileName As String, Path As String) As List(Of _Item)
        Dim lsSQL As String
        Dim loDB As DAO.Database
        Dim loRS As DAO.Recordset
        Dim loList As List(Of _Item)
        Dim loItem As _Item

        lsSQL = "Select * From " &
                    "산출 " &
                    "Where " &
                    "경로명='" & Replace(Path, "'", "''") & "' " &
                    "Order By 화면순서"

        loDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(FileName, False, True)
        loRS = loDB.OpenRecordset(lsSQL)
        ' A zero RecordCount returns an empty list, which Run treats as nothing to draw.
        If loRS.RecordCount = 0 Then
            Return New List(Of _Item)
        Else
            loList = New List(Of _Item)

            Do While loRS.EOF = False
                ' The empty branch skips rows whose quantity is 0, unless their 속성 has '6' as its
                ' third character; those rows are kept without a quantity.
                If loRS.Fields("수량").Value = 0 AndAlso CStr(loRS.Fields("속성").Value).Chars(2) <> "6"c Then
                Else
                    loItem = New _Item(loRS)
                    ' Rows whose six fields all came back empty are not added.
                    If loItem.IsNull = False Then
                        loList.Add(loItem)
                    End If
                End If
                loRS.MoveNext()
            Loop
            Common.Database.MDB.CloseRS(loRS)
            Common.Database.MDB.CloseDB(loDB)
            Return loList
        End If
    End Function

    ''' <summary>
    ''' Draws a closed rectangle sized from the measured columns, then one line of six texts per
    ''' item, moving down by two text heights per row.
    ''' </summary>
    Private Sub WriteTexts(Trans As Transaction, BlockRecord As BlockTableRecord, InsertPoint As Point3d, ByRef TextList As List(Of _Item), TextStyleId As ObjectId, ColorIndex As Integer, Optional ColorText As String = "")
        ' Adds two units to the column total for the margins at the left and right ends.
        Dim lnWidth As Double = Me._TextMaxWidth.GetMaxLength + (Me._TextUnitWidth * 2)
        ' Each row takes two text heights, plus one more below the last row. For example, a header
        ' plus 3 rows with height 200 gives (4*2+1)*200 = 1800.
        Dim lnHeight As Double = ((TextList.Count * 2) + 1) * Me._TextHeight
        Dim loPL As New Polyline()
        Dim loText As DBText

        With loPL
            .SetDatabaseDefaults()
            .AddVertexAt(0, New Point2d(InsertPoint.X, InsertPoint.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(InsertPoint.X + lnWidth, InsertPoint.Y), 0, 0, 0)
            .AddVertexAt(2, New Point2d(InsertPoint.X + lnWidth, InsertPoint.Y - lnHeight), 0, 0, 0)
            .AddVertexAt(3, New Point2d(InsertPoint.X, InsertPoint.Y - lnHeight), 0, 0, 0)
            .Closed = True
            .Layer = Me._TextLayerName
            ' The ColorIndex argument colours only the border; the text colours are chosen per row
            ' below.
            .ColorIndex = ColorIndex
        End With
        BlockRecord.AppendEntity(loPL)
        Trans.AddNewlyCreatedDBObject(loPL, True)

        Dim lbFirst As Boolean = True
        ' The first baseline sits two text heights below the top edge, and the last lands at 2n
        ' heights, which leaves one height of margin above the bottom edge.
        Dim lnY As Double = InsertPoint.Y - (Me._TextHeight * 2)
        Dim lnX As Double
        Dim lnZ As Double = InsertPoint.Z
        Dim liColorIndex As Integer
        For Each loItem As _Item In TextList
            ' Each row restarts one unit in from the left border.
            lnX = InsertPoint.X + Me._TextUnitWidth
            ' The first row in TextList, the header, gets colour index 2, and all other rows are
            ' ByLayer.
            If lbFirst Then
                lbFirst = False
                liColorIndex = 2
            Else
                liColorIndex = gCAD_COLOR_BYLAYER
            End If

            '비고
            loText = New DBText
            loText.TextString = loItem.Remark
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            ' Each column starts after the widest entry of the previous column plus a one-unit
            ' gap, so all rows line up.
            lnX += Me._TextMaxWidth.Remark + Me._TextUnitWidth

            '코드
            loText = New DBText
            loText.TextString = loItem.Code
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            lnX += Me._TextMaxWidth.Code + Me._TextUnitWidth

            '명칭
            loText = New DBText
            loText.TextString = loItem.Name
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            lnX += Me._TextMaxWidth.Name + Me._TextUnitWidth

            '규격
            loText = New DBText
            loText.TextString = loItem.Size
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            lnX += Me._TextMaxWidth.Size + Me._TextUnitWidth

            '단위
            loText = New DBText
            loText.TextString = loItem.Unit
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            lnX += Me._TextMaxWidth.Unit + Me._TextUnitWidth

            '수량
            loText = New DBText
            loText.TextString = loItem.Qty
            loText.Height = Me._TextHeight
            loText.Layer = Me._TextLayerName
            Common.AutoCad.Version.SetTextStyleId(loText, TextStyleId)
            loText.ColorIndex = liColorIndex
            loText.Position = New Point3d(lnX, lnY, lnZ)
            BlockRecord.AppendEntity(loText)
            Trans.AddNewlyCreatedDBObject(loText, True)

            lnX += Me._TextMaxWidth.Qty + Me._TextUnitWidth

            ' Moves down two text heights to the next row.
            lnY -= Me._TextHeight * 2
        Next
    End Sub
    ''' <summary>
    ''' Uses the stored WRITECOPY_TEXTHEIGHT value, or 200 when it is empty. Val reads only the
    ''' leading number, so text that does not start with a number gives 0.
    ''' </summary>
    Private Function GetWriteTextHeight() As Double
        Dim lsValue As String

        lsValue = Admin.AutoCad.ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
        If lsValue.Length = 0 Then lsValue = CStr(200)
        Return Val(lsValue)
    End Function
End Class
End Namespace
