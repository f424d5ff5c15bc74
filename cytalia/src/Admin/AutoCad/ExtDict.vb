Namespace Admin.AutoCad
    ''' <summary>
    ''' Reads and writes text values kept as Xrecords. File values live in the drawing's named
    ''' objects dictionary and entity values in each entity's extension dictionary. Methods taking a
    ''' Transaction work inside it and leave committing to the caller. The exceptions are
    ''' SetFileValue and UpgradeEntry(CadDB, Trans), which commit it themselves.
    ''' </summary>
    Public Class ExtDict
        Public Const ConstKind As String = "공종"

        Public Const Code As String = "CODE"
        Public Const Name As String = "NAME"
        Public Const Size As String = "SIZE"
        Public Const Unit As String = "UNIT"
        Public Const Value As String = "VALUE"

        ''' <summary>
        ''' Matched case-insensitively when reading. Its record stores the identifier as Value with
        ''' an empty Name.
        ''' </summary>
        Public Const Entry As String = "ENTRY" ' 종전엔 공통 쓰였지만, 이제 식별 키값


#Region "파일 확장딕셔너리 데이터 전용"

        ''' <summary>
        ''' ExtDict 에 Key-Value 쌍으로 Xrecord 에 값을 할당
        ''' </summary>
        ''' <param name="Key">키</param>
        ''' <param name="Value">값</param>
        ''' <returns>True, False</returns>
        Public Shared Function SetFileValue(ByVal Key As String, ByVal Value As String) As Boolean
            Dim CadDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = CadDoc.Database
            ' Locks the document, which is needed when the database is changed outside a command,
            ' for example from a modeless form.
            Using DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = CadDoc.LockDocument()
                Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = CadDB.TransactionManager.StartTransaction
                    ' If the inner overload fails, the transaction is disposed uncommitted and its
                    ' changes roll back.
                    Return SetFileValue(CadDB, Trans, Key, Value)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' ExtDict 에 Key-Value 쌍으로 Xrecord 에 값을 할당
        ''' </summary>
        ''' <param name="Key">키</param>
        ''' <param name="Value">값</param>
        ''' <returns>True, False</returns>
        Public Shared Function SetFileValue(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Key As String, ByVal Value As String) As Boolean


            Try
                ' Xrecord 객체 할당
                Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(CadDB.NamedObjectsDictionaryId, 1)
                ' A file value is a single text value (group code 1).
                Dim XRec As New Autodesk.AutoCAD.DatabaseServices.Xrecord With {.Data = New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(New Autodesk.AutoCAD.DatabaseServices.TypedValue() _
                         {New Autodesk.AutoCAD.DatabaseServices.TypedValue(1, Value)})}

                ' Xrecord 에 값 설정
                DBDict.SetAt(Key, XRec)

                ' 대략 등록? - 차이점 정확히 모름.
                Trans.AddNewlyCreatedDBObject(XRec, True)

                ' Commits the caller's transaction here. A caller passing its own transaction
                ' cannot roll this write back afterwards.
                Trans.Commit()

                Return True
            Catch ex As Exception
                ' On any failure nothing is committed, and the caller only gets False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' ExtDict 에 키로 값 읽기
        ''' </summary>
        ''' <param name="Key">반드시 입력.</param>
        ''' <returns></returns>
        Public Shared Function GetFileValue(ByVal Key As String) As String
            Dim CadDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = CadDoc.Database
            Using DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = CadDoc.LockDocument()
                Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = CadDB.TransactionManager.StartTransaction
                    ' Read-only, so the transaction is never committed and disposing it discards
                    ' nothing.
                    Return GetFileValue(CadDB, Trans, Key)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' ExtDict 에 키로 값 읽기
        ''' </summary>
        ''' <param name="Key">반드시 입력.</param>
        ''' <returns></returns>
        Public Shared Function GetFileValue(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Key As String) As String
            Try
                ' Xrecord 객체 찾기
                Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(CadDB.NamedObjectsDictionaryId, 0)

                ' A missing key and a stored empty string both return String.Empty.
                If Not DBDict.Contains(Key) Then Return String.Empty

                Dim ObjID As Autodesk.AutoCAD.DatabaseServices.ObjectId = DBDict.GetAt(Key)

                ' A key holding something other than an Xrecord, such as a nested dictionary,
                ' reads as empty.
                If ObjID.ObjectClass.DxfName <> "XRECORD" Then Return String.Empty

                Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(ObjID, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                ' Xrecord 의 값 읽기
                Try
                    ' Reading Data can throw; that also reads as empty.
                    If XRec.Data Is Nothing Then Return String.Empty
                Catch
                    Return String.Empty
                End Try

                For Each TypeVal As Autodesk.AutoCAD.DatabaseServices.TypedValue In XRec.Data

                    ' Only the first value is returned; any further values are ignored.
                    Return TypeVal.Value.ToString()
                Next

                ' For문 실패시. - 나올 수 없음.
                Return String.Empty
            Catch ex As Exception
                Return String.Empty
            End Try

        End Function

#End Region


#Region "객체에서 ExDict 를 '검색' 'Entry' 'Size' 'Name'..등을 읽을 때 사용. '쓰기 작업시 사용금지. SetEna'...등으로 대체 사용 없는 경우, '신규생성'"

        ''' <summary>
        ''' One entity record: Key is the dictionary key, and Value and Name are its first and
        ''' second text values.
        ''' </summary>
        Public Class KeyValue
            Public Sub New(Key As String, Value As String, Name As String)
                Me.Key = Key
                Me.Value = Value
                Me.Name = Name
            End Sub
            Public Key As String
            Public Value As String
            Public Name As String
        End Class


        ''' <summary>
        ''' 엔티티에 해당하는 엔트리 혹은 변수 업데이트
        ''' </summary>
        Public Shared Sub InheritSolProp(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Entry As String, ByVal ExtensionVars As Dictionary(Of String, KeyValue))
            ' Entry is written first, and that call also creates the extension dictionary when it
            ' is missing.
            SetEntityEntryValue(Trans, Entity, Entry)

            ' 아래 작업 진행 가능하면 진행.
            If Not ExtensionVars Is Nothing Then SetEntityValues(Trans, Entity, ExtensionVars.Values.ToList)
        End Sub

        ''' <summary>
        ''' 엔티티에 해당하는 엔트리 혹은 변수 업데이트
        ''' </summary>
        Public Shared Sub InheritSolProp(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Entry As String, ByVal ExtensionVars As List(Of KeyValue))
            SetEntityEntryValue(Trans, Entity, Entry)

            ' 아래 작업 진행 가능하면 진행.
            If Not ExtensionVars Is Nothing Then SetEntityValues(Trans, Entity, ExtensionVars)
        End Sub

        ''' <summary>
        ''' 엔티티를 원본 엔티티에서 상속
        ''' </summary>
        ''' <param name="Trans"></param>
        ''' <param name="Entity"></param>
        ''' <param name="SourceEntity"></param>
        Public Shared Sub InheritSolProp(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal SourceEntity As Autodesk.AutoCAD.DatabaseServices.Entity)
            ' 원본 엔티이 Entry 를 읽음
            Dim Entry As String = GetEntityValue_Entry(Trans, SourceEntity)

            ' 엔티티에 설정
            SetEntityEntryValue(Trans, Entity, Entry)

            ' 엔티티에 설정
            Dim KeyValues As List(Of KeyValue) = GetEntityDictWithoutEntry(Trans, SourceEntity).Values.ToList

            ' 아래 작업 진행 가능하면 진행.
            If Not KeyValues Is Nothing Then SetEntityValues(Trans, Entity, KeyValues)
        End Sub

        ''' <summary>
        ''' Entity 에 공통필드 업데이트 & Entity 에 대하여 Key 되는 값 업데이트
        ''' </summary>
        ''' <param name="Entity">하나의 객체</param>
        ''' <param name="KeyValues">키-밸류 형태의 리스트</param>
        Public Shared Sub SetEntityValues(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal KeyValues As List(Of KeyValue))
            ' Nothing is a no-op.
            If KeyValues Is Nothing Then Exit Sub

            For Each KeyValue As KeyValue In KeyValues
                ' Each item becomes its own Xrecord under its Key. A later item with the same Key
                ' overwrites an earlier one.
                SetEntityValue(Trans, Entity, KeyValue)
            Next
        End Sub

        ''' <summary>
        ''' Entity 에 설정
        ''' </summary>
        ''' <param name="Entity">하나의 객체</param>
        ''' <param name="KeyValue">Key, Value, Name 값</param>
        Public Shared Function SetEntityValue(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal KeyValue As KeyValue) As Boolean
            ' Read 만 가능한 경우. Write 로 전환
            If Not Entity.IsWriteEnabled Then Entity.UpgradeOpen()

            ' 엔티티에 해당하는 확장사전 변수
            Dim CurrKeyValue As KeyValue

            ' An erased dictionary is treated like a missing one and a new one is created. The
            ' entity must be open for write, which the line above ensures.
            If Entity.ExtensionDictionary.IsNull OrElse Entity.ExtensionDictionary.IsErased Then
                Entity.CreateExtensionDictionary()

                ' 기존에 생성된 확장사전 없음,
                CurrKeyValue = New KeyValue(KeyValue.Key, String.Empty, String.Empty)
            Else
                ' 기존에 생성된 확장사전 있음,
                ' 확장사전에서 변수 읽고,
                CurrKeyValue = GetEntityValue(Trans, Entity, KeyValue.Key)
            End If

            ' 확장사전 Read 기능 확보
            Dim EntExDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 1)

            ' 변수 등록
            Dim Value As String
            Dim Name As String


            ' A value equal to the literal "*다양함*" keeps what is stored now instead of being
            ' written, so the marker itself never lands in the drawing. If the record is missing
            ' or the dictionary was just created, the kept value is empty. For the ENTRY key the
            ' current value comes from GetEntityValue_Entry, so on an older object the marker
            ' resolves to the key of its first data-less Xrecord.
            If KeyValue.Value = "*다양함*" Then
                Value = CurrKeyValue.Value
            Else
                Value = KeyValue.Value
            End If

            If KeyValue.Name = "*다양함*" Then
                Name = CurrKeyValue.Name
            Else
                Name = KeyValue.Name
            End If

            ' Every entity record holds two text values (group code 1), Value then Name. The
            ' readers take the first as Value and the second as Name, and ignore any further
            ' values.
            Dim TypeValues As New Autodesk.AutoCAD.DatabaseServices.ResultBuffer(New Autodesk.AutoCAD.DatabaseServices.TypedValue() _
           {New Autodesk.AutoCAD.DatabaseServices.TypedValue(1, Value),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(1, Name)})
            Dim Xrec As New Autodesk.AutoCAD.DatabaseServices.Xrecord With {.Data = TypeValues}

            ' SetAt replaces an existing record under the same key. AddNewlyCreatedDBObject must
            ' follow so the transaction tracks the new Xrecord. Nothing is saved until the caller
            ' commits.
            EntExDict.SetAt(KeyValue.Key, Xrec)

            Trans.AddNewlyCreatedDBObject(Xrec, True)

            ' Always True; failures surface as exceptions, not as False.
            Return True
        End Function


        ''' <summary>
        ''' 엔트리(식별키) 설정,
        ''' 실패시. False 리턴,
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function SetEntityEntryValue(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Value As String) As Boolean
            Return SetEntityValue(Trans, Entity, New KeyValue(ExtDict.Entry, Value, String.Empty))
        End Function


        ''' <summary>
        ''' Entity 에 설정된 Key-Value 값 읽기,
        ''' Key 가 Entry 이면, Value 값만 읽음.
        ''' 실패시. Key 데이터는 공란 및 Value, Name. 이상태로 읽기 실패 리턴,
        ''' </summary>
        ''' <param name="Entity">객체 1개</param>
        ''' <param name="Key">키</param>
        ''' <returns></returns>
        Public Shared Function GetEntityValue(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Key As String) As KeyValue
            ' 공통필드. Entry 인 경우.
            If Key.ToUpper = Entry Then
                ' The key is upper-cased before comparing, so "entry" is also read through
                ' GetEntityValue_Entry, including its fallback.
                Return New KeyValue(Entry, GetEntityValue_Entry(Trans, Entity), String.Empty)
            Else
                ' 변수 값, 이 변수에 데이터 따라 추가 및 변경.
                Dim KeyValue As New KeyValue(Key, String.Empty, String.Empty)


                ' 확장사전 없는 경우.
                If Entity.ExtensionDictionary.IsNull Then
                    Return KeyValue
                End If

                ' 확장사전 Read 기능 확보
                Dim EntExDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)

                ' 확장사전에 해당 키 변수 없음,
                If Not EntExDict.Contains(Key) Then Return KeyValue

                ' 해당 변수가 Xrecord 인지 체크  
                Dim ObjID As Autodesk.AutoCAD.DatabaseServices.ObjectId = EntExDict.GetAt(Key)
                If ObjID.ObjectClass.DxfName <> "XRECORD" Then Return KeyValue

                ' XRecord 변환
                Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(ObjID, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                ' XRecord 의 값 읽기
                Dim Values As New List(Of String)

                Try
                    ' XRecord 오브젝트 있는데, 데이터 없음.
                    If XRec.Data Is Nothing Then Return KeyValue
                    ' XRecord 데이터 읽기
                    For Each TypeVal As Autodesk.AutoCAD.DatabaseServices.TypedValue In XRec.Data
                        ' CType to String throws for a non-text value. The Catch below then
                        ' returns the key with empty Value and Name.
                        Values.Add(CType(TypeVal.Value, String))
                    Next
                Catch ex As Exception
                    Return KeyValue
                End Try

                ' Zero values leave Value and Name empty. One value sets only Value. Two or more
                ' take the first two.
                Select Case Values.Count
                    Case 0
                        ' 값이 없음?? 발생 가능성 거의 없으나 예비로.

                    Case 1 ' 값이 1개만
                        KeyValue.Value = Values(0)

                    Case Else ' 값이 2개만
                        KeyValue.Value = Values(0)
                        KeyValue.Name = Values(1)
                End Select

                Return KeyValue
            End If
        End Function

        ''' <summary>
        ''' 값 읽기. 실패시. String.Empty
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function GetValue(ByVal KeyValueDict As Dictionary(Of String, KeyValue), ByVal Var As String) As String
            If KeyValueDict Is Nothing Then
                Return String.Empty

            ElseIf Not KeyValueDict.ContainsKey(Var) Then
                Return String.Empty

            Else
                ' Returns Value only; Name is not reachable through this helper.
                Return KeyValueDict(Var).Value
            End If

        End Function

        ''' <summary>
        ''' 객체에 설정된 Key-Value 값 읽기,
        ''' </summary>
        ''' <param name="Entity"></param>
        ''' <returns>value 가 key 값과 동일한 경우, value 데이터만 전달.</returns>
        Public Shared Function GetEntityDict(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Dictionary(Of String, KeyValue)
            Return GetEntityDict(Trans, Entity, False)
        End Function

        ''' <summary>
        ''' 객체에 설정된 Key-Value 값 읽기,
        ''' </summary>
        ''' <param name="Entity"></param>
        ''' <returns>value 가 key 값과 동일한 경우, value 데이터만 전달.</returns>
        Public Shared Function GetEntityDictWithoutEntry(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Dictionary(Of String, KeyValue)
            Return GetEntityDict(Trans, Entity, True)
        End Function

        ''' <summary>
        ''' 객체에 설정된 Key-Value 값 읽기,
        ''' </summary>
        ''' <param name="Entity"></param>
        ''' <returns>value 가 key 값과 동일한 경우, value 데이터만 전달.</returns>
        Private Shared Function GetEntityDict(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal ExcludeEntry As Boolean) As Dictionary(Of String, KeyValue)
            ' 속성 변수 향목과 값.
            Dim RetValues As New Dictionary(Of String, KeyValue)

            ' 확장사전 없는 경우.
            If Entity.ExtensionDictionary.IsNull Then
                Return RetValues
            End If

            ' 확장사전 Read 기능 확보
            Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)

            ' 변수 없음,
            If DBDict.Count = 0 Then Return RetValues

            ' 랜덤으로 리턴되니 담아 놓고, 정렬해야함.
            Dim Values As New List(Of KeyValue)

            ' With ExcludeEntry the ENTRY record is skipped by a case-insensitive match. Only
            ' Xrecord entries are returned.
            For Each Entry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry In DBDict

                '  Entry 제외 경우이면, 건너띄기,
                If ExcludeEntry AndAlso Entry.Key.Equals(ExtDict.Entry, StringComparison.CurrentCultureIgnoreCase) Then
                    Continue For
                End If

                ' XRecord 변환 오브젝트인지 체크
                If Entry.Value.ObjectClass.DxfName = "XRECORD" Then
                    Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(Entry.Value, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                    ' Records whose Data is Nothing or unreadable are left out of the result. A
                    ' non-null but empty Data gives the key with empty Value and Name.
                    Try
                        ' XRecord 오브젝트 있는데, 데이터 없음.
                        If XRec.Data Is Nothing Then Continue For
                    Catch
                        ' 에러시 패스
                        Continue For
                    End Try

                    ' XRecord 의 값 읽기
                    Dim InnerValues As New List(Of String)

                    ' XRecord 데이터 읽기
                    Try
                        For Each TypeVal As Autodesk.AutoCAD.DatabaseServices.TypedValue In XRec.Data
                            ' A record holding a non-text value is skipped.
                            InnerValues.Add(CType(TypeVal.Value, String))
                        Next
                    Catch
                        Continue For
                    End Try

                    Select Case InnerValues.Count
                        Case 0
                            ' 값이 없음?? 발생 가능성 거의 없으나 예비로.
                            Values.Add(New KeyValue(Entry.Key, String.Empty, String.Empty))
                        Case 1 ' 값이 1개만
                            Values.Add(New KeyValue(Entry.Key, InnerValues(0), String.Empty))
                        Case Else ' 값이 2개만
                            Values.Add(New KeyValue(Entry.Key, InnerValues(0), InnerValues(1)))
                    End Select

                End If

            Next

            ' 변수 없음, 혹시 담아 놓은 값 있으면,
            If Values.Count = 0 Then
                Return RetValues

            Else
                ' 변수 정렬
                If Values.Count > 1 Then
                    ' Dictionary enumeration order is not the wanted order, so records are sorted
                    ' by key before being added. String.CompareTo uses the current culture.
                    Values.Sort(Function(a As KeyValue, b As KeyValue) a.Key.CompareTo(b.Key))
                End If

                ' 변수 담고,
                For Each Value As KeyValue In Values

                    RetValues.Add(Value.Key, Value)

                Next

                ' 값 리턴,
                Return RetValues
            End If
        End Function

        ''' <summary>
        ''' 설정된 엔트리 읽기
        ''' </summary>
        ''' <param name="Entity"></param>
        ''' <returns>엔트리 있는 경우, 값, 이외에는 공란 리턴</returns>
        Public Shared Function GetEntityValue_Entry(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As String
            ' 확장사전 없는 경우.
            If Entity.ExtensionDictionary.IsNull Then
                Return String.Empty
            End If

            ' 확장사전 Read 기능 확보
            Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)


            ' 엔트리 있으면,
            If DBDict.Contains(Entry) Then
                ' 해당 Xrecord 변환
                Dim ObjID As Autodesk.AutoCAD.DatabaseServices.ObjectId = DBDict.GetAt(Entry)

                If ObjID.ObjectClass.DxfName <> "XRECORD" Then Return String.Empty

                Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(ObjID, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                ' Xrecord 의 값 읽기
                Try
                    If XRec.Data Is Nothing Then Return String.Empty
                Catch
                    Return String.Empty
                End Try

                For Each TypeVal As Autodesk.AutoCAD.DatabaseServices.TypedValue In XRec.Data

                    Return TypeVal.Value.ToString()
                Next

                ' For 문 실패시. - 나올 수 없음.
                Return String.Empty

            Else
                ' 엔트리 없으면,
                ' 엔트리 못 찾은 경우, 파악되는 것 중 가장 빠른거
                ' 모든 객체 읽기,
                For Each Entry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry In DBDict

                    ' XRecord 변환 오브젝트인지 체크
                    If Entry.Value.ObjectClass.DxfName = "XRECORD" Then
                        Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(Entry.Value, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                        ' XRecord 의 값 읽기
                        Try
                            ' Fallback for objects with no ENTRY record: the identifier is the key
                            ' of the first Xrecord whose Data is Nothing, in dictionary
                            ' enumeration order. Records that carry data are ordinary variables
                            ' and are passed over.
                            If XRec.Data Is Nothing Then Return Entry.Key '  XRecord 오브젝트 있는데, 데이터 없음.
                        Catch ex As Exception
                            ' A failure reading Data ends the search with an empty string, and
                            ' later records are not tried.
                            Return String.Empty
                        End Try

                    End If

                Next

                Return String.Empty
            End If

        End Function

        ''' <summary>
        ''' 엔티티에 설정된 엔트리를 double 로 변환해서 리턴
        ''' </summary>
        ''' <param name="Entity"></param>
        ''' <returns>실패시. 0 리턴,</returns>
        Public Shared Function GetEntityValue_EntryDouble(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Decimal
            ' Val reads the leading number and stops at the first character it cannot use, with
            ' "." as the only decimal separator. For example, "12.5m" gives 12.5, "1,5" gives 1,
            ' and "" or "abc" gives 0. The Double is then converted to Decimal.
            Return Val(GetEntityValue_Entry(Trans, Entity))
        End Function

        ''' <summary>
        ''' 객체에 설정된 엔트리 제거
        ''' </summary>
        Public Shared Function RemoveKeyAll(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Boolean
            ' 확장사전 없는 경우.
            If Not Entity.ExtensionDictionary.IsValid Then Return False

            ' 확장사전 Write 기능 확보
            Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)
            ' Keys are collected first and removed after the loop, because removing entries while
            ' enumerating the dictionary would break the enumeration. Only Xrecord entries are
            ' removed.
            Dim Keys As New List(Of String)
            For Each Entry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry In DBDict
                ' XRecord 변환 오브젝트인지 체크
                If Entry.Value.ObjectClass.DxfName = "XRECORD" Then
                    Keys.Add(Entry.Key)
                End If

            Next

            For Each Key As String In Keys
                DBDict.UpgradeOpen()
                DBDict.Remove(Key)
                DBDict.DowngradeOpen()
            Next
            Keys.Clear()

            ' True even when nothing was removed.
            Return True
        End Function

        ''' <summary>
        ''' 객체에 설정된 키 제거
        ''' </summary>
        Public Shared Function RemoveKey(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Key As String) As Boolean
            ' 확장사전 없는 경우.
            If Not Entity.ExtensionDictionary.IsValid Then Return False

            ' 확장사전 Write 기능 확보
            Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)

            ' 해당 키 찾기
            If Not DBDict.Contains(Key) Then Return False

            ' The dictionary is opened for read and upgraded only around Remove. It is then
            ' downgraded, so it stays read-open as before.
            DBDict.UpgradeOpen()
            DBDict.Remove(Key)
            DBDict.DowngradeOpen()

            Return True
        End Function

        ''' <summary>
        ''' 엔트리 업그레이드
        ''' </summary>
        ''' <param name="CadDB"></param>
        ''' <returns>-1 에러, 이외 업그레이드된 객체 수</returns>
        Public Shared Function UpgradeEntry(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction) As Integer
            Dim MsgTitle As String = "엔트리 업그레이드"
            Dim DocTitle As String = "selvavex " & MsgTitle

            Dim Cnt As Integer

            Try
                ' Only the current space is scanned (model space or the active layout). Other
                ' layouts and block definitions are not upgraded.
                Dim BlockTable As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, 0)

                For Each ObjId As Autodesk.AutoCAD.DatabaseServices.ObjectId In BlockTable
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(ObjId, 0)

                    ' Cnt counts only entities that received an ENTRY record.
                    If UpgradeEntry(Trans, Entity) Then Cnt += 1
                Next

                ' Commits the caller's transaction. On an error the Catch returns -1 without
                ' committing here.
                Trans.Commit()

                Return Cnt

            Catch ex As Exception
                MessageBox.Show(MsgTitle & " 오류 - " & ex.Message, DocTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End Try

        End Function

        ''' <summary>
        ''' 객체에 설정된 '엔트리' 가 없으면 제일 처음 로드되는 변수명으로 설정
        ''' </summary>
        Public Shared Function UpgradeEntry(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Boolean
            ' 확장사전 없는 경우.
            If Entity.ExtensionDictionary.IsNull Then Return False

            ' 확장사전 Read 기능 확보
            Dim DBDict As Autodesk.AutoCAD.DatabaseServices.DBDictionary = Trans.GetObject(Entity.ExtensionDictionary, 0)

            ' 엔트리 있으면 건너띄기
            If DBDict.Contains(Entry) Then Return False

            ' 엔트리 없으면 업그레이드
            Return UpgradeEntry(Trans, Entity, DBDict)
        End Function

        ''' <summary>
        ''' Turns the fallback form into an ENTRY record. For example, if the first data-less
        ''' Xrecord has key "K1", that record is removed and ENTRY is written with Value "K1" and an
        ''' empty Name.
        ''' </summary>
        Private Shared Function UpgradeEntry(ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity, ByVal Dict As Autodesk.AutoCAD.DatabaseServices.DBDictionary) As Boolean
            ' 모든 객체 읽기, 제일 처음 타 변수가 나오는 순간 해당 변수를 엔트리로 등록
            ' 그런데 제일 처음 로드되는 객체는 타 프로그램 b_it 일 가능성 높으므로,
            ' Xrecord 값이 있는지 없는 지 확인 후, Xrecord 값이 있는 객체를 찾는다.
            For Each Entry As Autodesk.AutoCAD.DatabaseServices.DBDictionaryEntry In Dict

                ' XRecord 변환 오브젝트인지 체크
                If Entry.Value.ObjectClass.DxfName = "XRECORD" Then
                    Dim XRec As Autodesk.AutoCAD.DatabaseServices.Xrecord = CType(Trans.GetObject(Entry.Value, 0), Autodesk.AutoCAD.DatabaseServices.Xrecord)

                    ' XRecord 의 값 읽기
                    Try
                        If XRec.Data Is Nothing Then
                            Dim NewEntry As String = Entry.Key

                            ' 엔트리 제거, 추가
                            ' 하는 이유는 몸체를 읽어보면 괜시리 (01xx000005) 이런 번호가 엔트리로 들어간 것이 있어서. 추가
                            RemoveKey(Trans, Entity, NewEntry)
                            SetEntityValue(Trans, Entity, New KeyValue(ExtDict.Entry, NewEntry, String.Empty))

                            ' Returns straight after the removal, so the loop never goes on over
                            ' the changed dictionary and only one record is converted.
                            Return True
                        End If
                    Catch ex As Exception
                        ' Any failure reading Data stops the search and leaves the entity without
                        ' an ENTRY record.
                        Return False
                    End Try

                End If

            Next

            Return False
        End Function

#End Region



    End Class
End Namespace
