' Builds an Excel quantity summary workbook from per-color lists of code formulas, with one
' worksheet per color. Run gets the list from cNordatoText, checks and opens the work database and
' two of its recordsets, calls MakeExcel, and then closes the recordsets and the database whatever
' the outcome. MakeExcel evaluates each formula, looks up the code's name, size, unit and premium
' through GetCodeSet, and writes one row per formula. GetCodeSet reads the recordsets that Run
' opened, so it works only while MakeExcel runs inside Run's Try block. It also caches each code
' for the whole workbook.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports System.Windows.Forms
Imports cytalia.Common.MathF
Imports Microsoft.Office.Interop
Imports AcAp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace RalriLia
Public Class cQa81
    Inherits cytalia.MelteLorCommand

    Private _CommandDescription As String
    Private _ED As Autodesk.AutoCAD.EditorInput.Editor
    ''' <summary>
    ''' One entry per worksheet; each entry holds the color and the code and formula pairs listed on
    ''' that sheet.
    ''' </summary>
    Private _ColorPerCodeFormulaList As List(Of cNordatoText.ColorPerCodeFormula)
    Private _MainDB As Access.Dao.Database
    Private _MainDicRS As Access.Dao.Recordset
    Private _MainSanRS As Access.Dao.Recordset
    ''' <summary>
    ''' Lookup cache keyed by code and rebuilt at the start of each MakeExcel, so a code repeated on
    ''' several sheets is read from the database once and the same _Item object is shared.
    ''' </summary>
    Private _CodeSetHash As Dictionary(Of String, _Item)


    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        _CommandDescription = "엑셀 수량 집계표(부호색상별)(자재)"
        _ED = AcAp.DocumentManager.MdiActiveDocument.Editor

        Dim cNordatoText As New cNordatoText
        _ColorPerCodeFormulaList = cNordatoText.GetNordaToTextList_PerSymbolColor_ByUser

        ' A Nothing list leaves nothing to write, so the command stops before touching the
        ' database.
        If _ColorPerCodeFormulaList Is Nothing Then Return

        Dim sMainDB As String = RalriLia.mRalriLiaAutoCAD.gfGetWorkFile()
        If sMainDB.Length = 0 Then Return

        If Sol.SolDatabase.gfIsOldSolDB(sMainDB) = False Then
            MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & sMainDB, MsgBoxStyle.Information, "SolNetApi")
            Return
        End If

        Try
            _MainDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sMainDB)
            _MainDicRS = _MainDB.OpenRecordset("사전")
            _MainSanRS = _MainDB.OpenRecordset("산목")
            ' GetCodeSet calls Seek on both recordsets, and DAO Seek needs an active index, so
            ' these must be set before MakeExcel runs.
            _MainDicRS.Index = "sIndex3"
            _MainSanRS.Index = "sIndex3"

            MakeExcel()

            _ED.WriteMessage(vbLf & _CommandDescription & " 완료!")

        Catch ex As System.Exception
            _ED.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
        Finally
            ' Recordsets are closed before the database they came from, and each is checked for
            ' Nothing because an exception in OpenDatabase or OpenRecordset leaves the later ones
            ' unset.
            If _MainSanRS IsNot Nothing Then
                _MainSanRS.Close()
                _MainSanRS = Nothing
            End If

            If _MainDicRS IsNot Nothing Then
                _MainDicRS.Close()
                _MainDicRS = Nothing
            End If

            If _MainDB IsNot Nothing Then
                _MainDB.Close()
                _MainDB = Nothing
            End If
        End Try
    End Sub

    Private Function MakeExcel() As Boolean
        Dim Meter As New Common.AutoCad.ProgressMeter
        ' The meter advances once per color, which is once per worksheet.
        Meter.SetLimit(_ColorPerCodeFormulaList.Count)
        Meter.Start("엑셀쓰기...")

        Dim App As Object
        Dim Books As Object
        Dim WS As Object = Nothing

        Try
            App = CreateObject("Excel.Application")
        Catch Ex As System.Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try

        ' Screen updates, events and alert dialogs are turned off while writing and are restored
        ' in the Finally block whatever happens.
        With App
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With
        ' With one sheet per new workbook, the first color fills the sheet that Add creates, and
        ' each later color appends a sheet after the last one, keeping the list order.
        App.SheetsInNewWorkbook = 1

        Dim Succeeded As Boolean = False
        Try
        Books = App.Workbooks.Add()

        _CodeSetHash = New Dictionary(Of String, _Item)
        Dim IsFirst As Boolean = True
        For Each ColorFormula As cNordatoText.ColorPerCodeFormula In _ColorPerCodeFormulaList
            Meter.MeterProgress()
            If IsFirst Then
                IsFirst = False
                WS = Books.Worksheets(1)
            Else
                WS = Books.Worksheets.Add(After:=Books.Worksheets(Books.Worksheets.Count))
            End If

            ' Excel rejects sheet names longer than 31 characters or already used in the workbook;
            ' such a name throws, and the exception reaches Run's handler after the Finally below
            ' closes the workbook.
            WS.Name = "수량집계표(" & ColorFormula.ColorText & ")"
            WS.Activate()

            ExcelDesign(WS)

            ' iCnt starts at 1 for the header row and ends at the last data row; with three
            ' formulas it reaches 4, giving the range A2:G4 to match the three rows of vData.
            Dim iCnt As Integer = 1
            Dim iRowCnt As Integer = -1
            ' Rows are collected in a two-dimensional array so the whole block goes to Excel in
            ' one Range.Value assignment instead of one COM call per cell.
            Dim vData(ColorFormula.CodeFormulaList.Count - 1, 6)
            For Each CodeFormula As cNordatoText.CodeFormula In ColorFormula.CodeFormulaList
                Dim R As _Item = GetCodeSet(CodeFormula.Code)
                ' The shared calculator evaluates the formula text, and the result is cut to four
                ' decimals with RoundMode.RoundDown.
                Dim d As Decimal = Round(CDec(Sol.SolGlobal.gCalc.Evaluate(CodeFormula.Formula)), 4, RoundMode.RoundDown)

                iCnt += 1

                iRowCnt += 1
                vData(iRowCnt, 0) = R.Code
                vData(iRowCnt, 1) = R.Name
                vData(iRowCnt, 2) = R.Size
                vData(iRowCnt, 3) = R.Unit
                vData(iRowCnt, 4) = d
                vData(iRowCnt, 5) = R.ItemPremium
                ' Column G is the quantity with the premium applied as a fraction: a quantity of
                ' 10 with a premium of 0.05 gives 10 * 1.05 = 10.5, which is then cut to three
                ' decimals.
                vData(iRowCnt, 6) = Round(d * (1 + R.ItemPremium), 3, RoundMode.RoundDown)
            Next

            Dim vRange As String = "A2:G" & iCnt
            WS.Range(vRange).Value = vData

            WS.Cells.Select()
            WS.Cells.EntireColumn.AutoFit()

            WS.Range("A2").Select()
            ' ColorIndex is an AutoCAD color index and LookUpRgb gives its RGB value; CByte throws
            ' for values outside 0 to 255.
            Dim sysColor As System.Drawing.Color = System.Drawing.Color.FromArgb(Autodesk.AutoCAD.Colors.EntityColor.LookUpRgb(CByte(ColorFormula.ColorIndex)))

            ' RGB packs the channels as red + green*256 + blue*65536, which is the order Excel's
            ' Tab.Color expects.
            Dim RGBColor As Int32 = RGB(sysColor.R, sysColor.G, sysColor.B)
            With WS.Tab
                .Color = RGBColor
                .TintAndShade = 0
            End With
        Next
        Succeeded = True

        Finally
        Meter.Stop()
        Meter.Dispose()

        ' Only a finished workbook brings Excel to the front for the user.
        If Succeeded Then Common.Excel.ActivateApplication(App)

        With App
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With

        ' An unfinished workbook is closed unsaved and the hidden Excel is shut down.
        If Not Succeeded Then
            If Books IsNot Nothing Then Books.Close(False)
            App.Quit()
        End If

        Common.Excel.ReleaseObject(WS, False)
        Common.Excel.ReleaseObject(Books, False)
        Common.Excel.ReleaseObject(App, True)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Row data for one code; ItemPremium is a fraction, and 0 means no premium.
    ''' </summary>
    Private Class _Item
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
        Public ItemPremium As Decimal
        Public Function Clone() As _Item
            Return New _Item With {
                .Code = Me.Code,
                .Name = Me.Name,
                .Size = Me.Size,
                .Unit = Me.Unit,
                .ItemPremium = Me.ItemPremium
            }
        End Function
    End Class

    ''' <summary>
    ''' Returns the cached row data for Code; otherwise it looks the code up first in the 사전
    ''' recordset and then in 산목, using the index set in Run.
    ''' </summary>
    Private Function GetCodeSet(Code As String) As _Item
        If _CodeSetHash.ContainsKey(Code) Then
            Return _CodeSetHash(Code)
        Else
            Dim Result As New _Item
            ' A hit in 사전 supplies the premium from 재료할증. A hit in 산목, or no hit at all, gets
            ' premium 0. No hit also gets an empty name, size and unit, so the row still shows the
            ' code.
            _MainDicRS.Seek("=", Code)
            If _MainDicRS.NoMatch Then
                _MainSanRS.Seek("=", Code)
                If _MainSanRS.NoMatch Then
                    With Result
                        .Code = Code
                        .Name = ""
                        .Size = ""
                        .Unit = ""
                        .ItemPremium = 0
                    End With
                Else
                    With _MainSanRS
                        Result.Code = Code
                        Result.Name = .Fields("명칭").Value
                        Result.Size = "" & .Fields("규격").Value
                        Result.Unit = "" & .Fields("단위").Value
                        Result.ItemPremium = 0
                    End With
                End If
            Else
                With _MainDicRS
                    Result.Code = Code
                    Result.Name = .Fields("명칭").Value
                    Result.Size = "" & .Fields("규격").Value
                    Result.Unit = "" & .Fields("단위").Value
                    Result.ItemPremium = .Fields("재료할증").Value
                End With
            End If

            ' Misses are cached too, so an unknown code is sought only once.
            _CodeSetHash.Add(Code, Result)
            Return Result
        End If
    End Function

    ''' <summary>
    ''' Sets the font, row height and alignment for the sheet, writes the seven header cells for
    ''' columns A to G, and draws thin borders around and between the header cells.
    ''' </summary>
    Private Sub ExcelDesign(ByRef sWS As Object)
        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = Common.Excel.xlCenter

            .Range("A1").Value = "코드"
            .Range("B1").Value = "명칭"
            .Range("C1").Value = "규격"
            .Range("D1").Value = "단위"
            .Range("E1").Value = "산출수량"
            .Range("F1").Value = "할증"
            .Range("G1").Value = "수량"

            .Activate()

            ' Parent.Parent climbs from sheet to workbook to application; hiding zeros leaves
            ' blank cells wherever a quantity or premium is 0, including the premiums of codes
            ' that were not found.
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            .Range("A1:G1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:G1").HorizontalAlignment = Common.Excel.xlCenter
            ' Columns A to D hold code, name, size and unit as text, so Excel keeps codes as
            ' written instead of converting number-like ones.
            .Range("A:D").NumberFormatLocal = "@"

            With .Range("A1:G1")
                With .Borders(Common.Excel.xlEdgeTop)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeLeft)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeRight)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeBottom)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlInsideVertical)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

            End With
        End With
    End Sub
End Class
End Namespace
