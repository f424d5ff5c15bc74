' Builds an Excel material quantity sheet from inside AutoCAD. A user-chosen list of code/formula
' pairs is evaluated, and each code is looked up in an Access database through DAO to fill one
' worksheet row per pair. Run gets the list, checks and opens the database file, and opens the
' "사전" and "산목" recordsets on index sIndex3. It then calls MakeExcel and closes everything
' afterwards. MakeExcel has ExcelDesign write the header row, and asks GetDicCodeSet for each
' code's record, which is cached so repeated codes are read only once. All rows are then written
' to the sheet in one range assignment.
Imports Microsoft.Office.Interop.Access.Dao

Imports cytalia.Common.AutoCad
Imports cytalia.Common.Database
Imports cytalia.Common.Excel
Imports cytalia.Common.MathF
Imports cytalia.Sol
Imports cytalia.RalriLia.cNordatoText

Namespace RalriLia
	Public Class cQa80
		Inherits MelteLorCommand
		Private _CommandDescription As String
		Private _ED As Autodesk.AutoCAD.EditorInput.Editor
		Private _CodeFormulaList As List(Of CodeFormula)
		Private _MainDB As Database
		''' <summary>
		''' Both recordsets are opened and indexed in Run and must stay open while MakeExcel runs,
		''' because GetDicCodeSet seeks on _MainDicRS.
		''' </summary>
		Private _MainDicRS As Recordset, _MainSanRS As Recordset
		''' <summary>
		''' Holds one looked-up entry per distinct code, and is rebuilt empty at the start of each
		''' MakeExcel.
		''' </summary>
		Private _CodeSetHash As Dictionary(Of String, _Item)

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub Run()
			_CommandDescription = "엑셀 수량 집계표(자재)"
			_ED = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

			Dim sNordaToText As New cNordatoText()
			_CodeFormulaList = sNordaToText.GetNordaToTextList_ByUser()

			' Nothing means the user picked no list, so the command ends before any file is
			' touched.
			If _CodeFormulaList Is Nothing Then
				Exit Sub
			End If

			Dim sDicDBName As String = gfGetWorkFile()
			If sDicDBName.Length = 0 Then
				Exit Sub
			End If

			If SolDatabase.gfIsOldSolDB(sDicDBName) = False Then
				MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & sDicDBName, MsgBoxStyle.Information, "RalviVan")
				Exit Sub
			End If

			Try
				_MainDB = MDB.DaoDBEngine.OpenDatabase(sDicDBName)
				_MainDicRS = _MainDB.OpenRecordset("사전")
				_MainSanRS = _MainDB.OpenRecordset("산목")
				' Seek in GetDicCodeSet matches on this index, so it must be set before MakeExcel
				' is called.
				_MainDicRS.Index = "sIndex3"
				_MainSanRS.Index = "sIndex3"

				MakeExcel()

				_ED.WriteMessage(vbLf & _CommandDescription & " 완료!")
			Catch ex As Exception
				_ED.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
			Finally
				' Recordsets are closed before the database that owns them. Each is checked for
				' Nothing, because opening may have failed partway.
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
			Dim oExcelA, oBOOK, oWS As Object
			Dim sPB As ProgressMeter
			Try
				oExcelA = CreateObject("Excel.Application")
			Catch ex As Exception
				MsgBox("엑셀을 열 수 없습니다.")
				Return False
			End Try

			sPB = New ProgressMeter()
			sPB.SetLimit(1)
			sPB.Start("엑셀쓰기...")

			' Screen updating, events and alerts are turned off during the bulk write and turned
			' back on in the Finally block, whatever the outcome.
			With oExcelA
				.ScreenUpdating = False
				.EnableEvents = False
				.DisplayAlerts = False
			End With

			oExcelA.SheetsInNewWorkbook = 1
			Dim Succeeded As Boolean = False
			Try
			oBOOK = oExcelA.Workbooks.Add
			oWS = oBOOK.Worksheets.Add
			oWS.Name = "수량집계표"
			oWS.Activate()

			sPB.MeterProgress()
			Call ExcelDesign(oWS)

			_CodeSetHash = New Dictionary(Of String, _Item)

			' i1 ends at the last sheet row, j1 is the zero-based array row, and k1 is the sheet
			' row used in formulas. For three items, j1 runs 0..2, k1 runs 2..4, and i1 ends at 4.
			Dim i1 As Integer = 1
			Dim j1 As Integer = -1
			Dim k1 As Integer = 1
			Dim Rows As Integer = _CodeFormulaList.Count - 1
			Dim cols As Integer = 16
			' The array is sized (Count-1, 16), giving 17 columns that map to sheet columns A to
			' Q, in the same order as the headers in ExcelDesign.
			Dim sVariant2(Rows, cols) As Object

			For Each sItem As CodeFormula In _CodeFormulaList
				Dim sDicCode As _Item = GetDicCodeSet(sItem.Code)
				' The formula text is evaluated as a number. The result is then rounded to 4
				' decimals with RoundMode.RoundDown.
				Dim dQty As Decimal = gCalc.Evaluate(sItem.Formula)
				dQty = Round(dQty, 4, RoundMode.RoundDown)

				i1 = i1 + 1
				j1 = j1 + 1

				k1 = k1 + 1
				Dim sLine As String = CStr(k1)

				sVariant2(j1, 0) = sDicCode.Code
				sVariant2(j1, 1) = sDicCode.Name
				sVariant2(j1, 2) = sDicCode.Size
				sVariant2(j1, 3) = sDicCode.Unit
				sVariant2(j1, 4) = dQty
				sVariant2(j1, 5) = sDicCode.ItemPremium
				' Column G is the quantity including the material premium, dQty*(1+premium),
				' rounded to 3 decimals with RoundMode.RoundDown.
				sVariant2(j1, 6) = Round(dQty * (1 + sDicCode.ItemPremium), 3, RoundMode.RoundDown)
				sVariant2(j1, 7) = sDicCode.Price1
				sVariant2(j1, 8) = sDicCode.Price2
				sVariant2(j1, 9) = sDicCode.Price3
				' Column K is a live formula, so it recalculates if the user edits G to J. For the
				' first item, sLine is "2", giving =TRUNC(G2*(H2+I2+J2)).
				sVariant2(j1, 10) = "=TRUNC(G" & sLine & "*(H" & sLine & "+I" & sLine & "+J" & sLine & "))"

				sVariant2(j1, 11) = sDicCode.PriceInfo(0)
				sVariant2(j1, 12) = sDicCode.PriceInfo(1)
				sVariant2(j1, 13) = sDicCode.PriceInfo(2)
				sVariant2(j1, 14) = sDicCode.PriceInfo(3)
				sVariant2(j1, 15) = sDicCode.PriceInfo(4)

				sVariant2(j1, 16) = sDicCode.PumQtySum
			Next

			' Writing the whole array to A2:Q{i1} in one assignment avoids a separate Excel call
			' for every cell.
			Dim sAddress2 As String = "A2:Q" & i1
			oWS.Range(sAddress2).Value = sVariant2

			oWS.Cells.Select()
			oWS.Cells.EntireColumn.AutoFit()
			oWS.Range("A2").Select()
			Succeeded = True

			Finally
			sPB.Stop()
			sPB.Dispose()

			' Only a finished workbook brings Excel to the front. It stays open for the user.
			If Succeeded Then ActivateApplication(oExcelA)

			With oExcelA
				.ScreenUpdating = True
				.EnableEvents = True
				.DisplayAlerts = True
			End With

			' An unfinished workbook is closed unsaved and the hidden Excel is shut down.
			If Not Succeeded Then
				If oBOOK IsNot Nothing Then oBOOK.Close(False)
				oExcelA.Quit()
			End If

			ReleaseObject(oWS, False)
			ReleaseObject(oBOOK, False)
			ReleaseObject(oExcelA, True)
			End Try

			Return True
		End Function

		''' <summary>
		''' Returns the cached entry for a code, or seeks it in "사전" and caches the result. A code
		''' with no match still gets a cached entry with blank text and zero amounts, so its row is
		''' written rather than failing.
		''' </summary>
		Private Function GetDicCodeSet(Code As String) As _Item
			If _CodeSetHash.ContainsKey(Code) = False Then
				With _MainDicRS
					Dim dicCode As New _Item()
					.Seek("=", Code)
					If .NoMatch Then
						dicCode.Code = Code
						dicCode.Name = ""
						dicCode.Size = ""
						dicCode.Unit = ""
						dicCode.ItemPremium = 0
						dicCode.Price1 = 0
						dicCode.Price2 = 0
						dicCode.Price3 = 0
						For ix As Integer = 0 To 5
							dicCode.PriceInfo(ix) = 0
						Next

						dicCode.PumQtySum = 0

					Else

						dicCode.Code = Code
						dicCode.Name = .Fields("명칭").Value
						' Concatenating with "" turns a DBNull field into an empty string.
						dicCode.Size = "" & .Fields("규격").Value
						dicCode.Unit = "" & .Fields("단위").Value
						dicCode.ItemPremium = .Fields("재료할증").Value
						dicCode.Price1 = .Fields("재료비").Value
						dicCode.Price2 = .Fields("노무비").Value
						dicCode.Price3 = .Fields("경비").Value

						For ix As Integer = 0 To SolNameConst.gPriceKindBound
							dicCode.PriceInfo(ix) = .Fields(SolNameConst.gNAME_PRICEKIND(ix)).Value
						Next

						' The quantity fields named in gNAME_PUMKINDQTY are summed into one total.
						' DBNull values count as 0.
						For ix As Integer = 0 To SolNameConst.gPumKindBound
							Dim QtyValue As Object = .Fields(SolNameConst.gNAME_PUMKINDQTY(ix)).Value
							dicCode.PumQtySum += If(IsDBNull(QtyValue), 0, CDbl(QtyValue))
						Next
					End If

					_CodeSetHash.Add(Code, dicCode)

					Return dicCode
				End With
			Else
				Return _CodeSetHash.Item(Code)
			End If
		End Function

		Private Class _Item
			Public Code As String
			Public Name As String
			Public Size As String
			Public Unit As String
			Public ItemPremium As Decimal
			Public Price1 As Decimal
			Public Price2 As Decimal
			Public Price3 As Decimal
			''' <summary>
			''' Six slots, 0 to 5. MakeExcel writes only slots 0 to 4, to columns L to P.
			''' </summary>
			Public PriceInfo(5) As Decimal
			Public PumQtySum As Decimal
		End Class

		''' <summary>
		''' Sets the sheet-wide font and row height, writes the 17 header labels in row 1, and draws
		''' thin borders around and between the header cells.
		''' </summary>
		Private Sub ExcelDesign(ByRef sWS As Object)
			With sWS
				.Cells.Font.Name = "굴림체"
				.Cells.Font.Size = 9
				.Cells.RowHeight = 15
				.Cells.VerticalAlignment = xlCenter

				.Range("A1").Value = "자재코드"
				.Range("B1").Value = "명칭"
				.Range("C1").Value = "규격"
				.Range("D1").Value = "단위"
				.Range("E1").Value = "산출수량"
				.Range("F1").Value = "재료할증"
				.Range("G1").Value = "수량"
				.Range("H1").Value = "재료비"
				.Range("I1").Value = "노무비"
				.Range("J1").Value = "경비"
				.Range("K1").Value = "계"
				.Range("L1").Value = "물가자료"
				.Range("M1").Value = "물가정보"
				.Range("N1").Value = "가격정보"
				.Range("O1").Value = "유통물가"
				.Range("P1").Value = "조사가격"
				.Range("Q1").Value = "품셈계"

				.Activate()
				' Zero display is a window setting, so it is reached through the sheet's workbook
				' and then its application.
				.Parent.Parent.ActiveWindow.DisplayZeros = False

				.Range("A1:Q1").VerticalAlignment = xlCenter
				.Range("A1:Q1").HorizontalAlignment = xlCenter

				' Columns A to D are formatted as text, so codes and sizes are stored exactly as
				' written, without Excel converting them to numbers.
				.Range("A:D").NumberFormatLocal = "@"

				With .Range("A1:Q1")
					' top edge
					With .Borders(xlEdgeTop)
						.LineStyle = xlContinuous
						.Weight = xlThin
						.ColorIndex = xlColorIndexAutomatic
					End With
					' left edge
					With .Borders(xlEdgeLeft)
						.LineStyle = xlContinuous
						.Weight = xlThin
						.ColorIndex = xlColorIndexAutomatic
					End With
					' right edge
					With .Borders(xlEdgeRight)
						.LineStyle = xlContinuous
						.Weight = xlThin
						.ColorIndex = xlColorIndexAutomatic
					End With
					' bottom edge
					With .Borders(xlEdgeBottom)
						.LineStyle = xlContinuous
						.Weight = xlThin
						.ColorIndex = xlColorIndexAutomatic
					End With
					' inside vertical
					With .Borders(xlInsideVertical)
						.LineStyle = xlContinuous
						.Weight = xlThin
						.ColorIndex = xlColorIndexAutomatic
					End With
				End With
			End With
		End Sub
	End Class
End Namespace
