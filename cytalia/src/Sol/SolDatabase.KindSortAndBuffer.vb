Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
	Partial Module SolDatabase

		''' <summary>
		''' 산출 트리를 돌며 품목/산출/목록 행의 공종코드를 정한다. 공종(속성 1)은 sKey(0) 단계까지, 산출공종(속성 2)은 sKey(1) 단계까지
		''' 자기 자재코드가 하위 행의 공종코드가 되고, 그보다 깊은 공종은 위의 공종코드를 그대로 물려준다.
		''' </summary>
		Private Sub psKindSortForLoop(ByVal MainSanRS As DAO.Recordset, ByVal sPath As String, ByVal sKey() As Integer, ByVal sLevel As Integer, ByVal sKind As String)
			Dim Rows As New List(Of KeyValuePair(Of String, Char))
			MainSanRS.Index = "sIndex1"
			MainSanRS.Seek(">=", sPath, "")
			If MainSanRS.NoMatch = False Then
				Do Until MainSanRS.EOF
					If CStr(MainSanRS.Fields("경로명").Value) <> sPath Then Exit Do
					Dim Prop As String = String.Empty & MainSanRS.Fields("속성").Value
					Rows.Add(New KeyValuePair(Of String, Char)(CStr(MainSanRS.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c)))
					MainSanRS.MoveNext()
				Loop
			End If

			For Each Row As KeyValuePair(Of String, Char) In Rows
				Select Case Row.Value
					Case gKINDCHAR, gKINDSANCHAR
						Dim KeyLevel As Integer = If(Row.Value = gKINDCHAR, sKey(0), sKey(1))
						psKindSortForLoop(MainSanRS, sPath & Row.Key & "\", sKey, sLevel + 1, If(sLevel <= KeyLevel OrElse sKind.Length = 0, Row.Key, sKind))
					Case Else
						MainSanRS.Index = "sIndex1"
						MainSanRS.Seek("=", sPath, Row.Key)
						If (String.Empty & MainSanRS.Fields("공종코드").Value) <> sKind Then
							MainSanRS.Edit()
							MainSanRS.Fields("공종코드").Value = sKind
							MainSanRS.Update()
						End If
				End Select
			Next
		End Sub

		''' <summary>
		''' 공사에 이미 있는 코드(사전, 산목, 일목, 산출 순)의 명칭/규격/단위. 없으면 길이 1 인 배열(gsSetNames 가 무시함)
		''' </summary>
		Public Function gfCheckNameSet(ByVal ItemCode As String) As String()
			For Each RS As DAO.Recordset In {gDicRS, gSanRS, gListRS, gMainSanRS}
				If RS Is Nothing Then Continue For
				RS.Index = "sIndex3"
				RS.Seek("=", ItemCode)
				If RS.NoMatch = False Then
					Return New String() {String.Empty & RS.Fields("명칭").Value, String.Empty & RS.Fields("규격").Value, String.Empty & RS.Fields("단위").Value}
				End If
			Next
			Return New String(0) {}
		End Function

		''' <summary>
		''' 사전 DB 의 sSourceRS(산목/일목)에서 sPath("\코드\") 아래 행들을 공사 sTargetRS 의 sTargetPath 아래로 복사한다(이미 있는 행은 건너뜀).
		''' 복사한 행의 품목은 공사 사전(gDicRS)에, 하위 산출(4)/목록(5)은 그 머리행("\")과 아래 행까지 함께 가져온다.
		''' 명칭/규격/단위는 공사에 같은 코드가 있으면 그것에 맞춘다(gfCheckNameSet).
		''' </summary>
		Public Sub gsPutBufferLoop(ByVal sSourceRS As DAO.Recordset, ByVal sTargetRS As DAO.Recordset, ByVal sPath As String, ByVal sTargetPath As String)
			Dim Codes As New List(Of KeyValuePair(Of String, Char))
			sSourceRS.Index = "sIndex1"
			sSourceRS.Seek(">=", sPath, "")
			If sSourceRS.NoMatch = False Then
				Do Until sSourceRS.EOF
					If CStr(sSourceRS.Fields("경로명").Value) <> sPath Then Exit Do
					Dim Prop As String = String.Empty & sSourceRS.Fields("속성").Value
					Codes.Add(New KeyValuePair(Of String, Char)(CStr(sSourceRS.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c)))
					sSourceRS.MoveNext()
				Loop
			End If

			For Each Row As KeyValuePair(Of String, Char) In Codes
				sTargetRS.Index = "sIndex1"
				sTargetRS.Seek("=", sTargetPath, Row.Key)
				If sTargetRS.NoMatch = False Then Continue For
				Dim Names() As String = gfCheckNameSet(Row.Key)
				sSourceRS.Index = "sIndex1"
				sSourceRS.Seek("=", sPath, Row.Key)
				sTargetRS.AddNew()
				Common.Database.DaoProcClr.CopyRecordDefault(sSourceRS, sTargetRS)
				sTargetRS.Fields("경로명").Value = sTargetPath
				gsSetNames(sTargetRS, Names)
				sTargetRS.Update()

				Select Case Row.Value
					Case gITEMCHAR, gLISTCHAR
						gDicRS.Index = "sIndex3"
						gDicRS.Seek("=", Row.Key)
						If gDicRS.NoMatch Then
							gSubRS.Index = "sIndex3"
							gSubRS.Seek("=", Row.Key)
							If gSubRS.NoMatch = False Then
								gDicRS.AddNew()
								Common.Database.DaoProcClr.CopyRecordDefault(gSubRS, gDicRS)
								gDicRS.Fields("경로명").Value = "\"
								gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
								gsSetNames(gDicRS, Names)
								gDicRS.Update()
							End If
						End If
						If Row.Value = gLISTCHAR Then psPutBufferHead(gSubListRS, gListRS, Row.Key, Names)
					Case gSANCHAR
						psPutBufferHead(gSubSanRS, gSanRS, Row.Key, Names)
				End Select
			Next
		End Sub

		' 산목/일목 머리행("\", 코드)이 공사에 없으면 사전에서 복사하고 그 아래 행들도 가져온다
		Private Sub psPutBufferHead(ByVal sSourceRS As DAO.Recordset, ByVal sTargetRS As DAO.Recordset, ByVal sCode As String, ByVal sNames() As String)
			sTargetRS.Index = "sIndex1"
			sTargetRS.Seek("=", "\", sCode)
			If sTargetRS.NoMatch = False Then Exit Sub
			sSourceRS.Index = "sIndex1"
			sSourceRS.Seek("=", "\", sCode)
			If sSourceRS.NoMatch Then Exit Sub
			sTargetRS.AddNew()
			Common.Database.DaoProcClr.CopyRecordDefault(sSourceRS, sTargetRS)
			sTargetRS.Fields("화면순서").Value = sTargetRS.RecordCount + 1
			sTargetRS.Fields("경로명").Value = "\"
			gsSetNames(sTargetRS, sNames)
			sTargetRS.Update()
			gsPutBufferLoop(sSourceRS, sTargetRS, "\" & sCode & "\", "\" & sCode & "\")
		End Sub

	End Module
End Namespace
