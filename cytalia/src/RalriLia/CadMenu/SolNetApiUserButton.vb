' Builds AutoCAD palette sets that offer user-configurable commands, either as a tabbed list menu
' or as grids of buttons, from text files in the application folder. The menu file is generated
' from the qamenuset.mdb database the first time it is read. The text format is: "|" starts a tab,
' the tab's first line is its title, and each later line is a row of comma-separated buttons
' written as "command:label:description". Buttons parses this text into Tab objects whose buttons
' are keyed "row|col". MakeQAMenuForPalette turns those tabs into ListView pages, and
' MakeUserControlForPalette turns them into button grids. Clicks, double-clicks and Enter all end
' in psRunCommand, which sends the command to the active drawing.
Imports cytalia.Common.Windows
Imports cytalia.Sol
Imports cytalia.RalriLia.CadMenu
Imports System.IO.File
Imports System.Text
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace RalriLia.CadMenu
    Friend Class SolNetApiUserButton
        ''' <summary>
        ''' The database writer and the Buttons parser both use these separators. Because the parser
        ''' splits on them, ReadConfigDatabase replaces each of them with a space inside names and
        ''' labels, so a label cannot create extra tabs, buttons or fields.
        ''' </summary>
        Public Const _ToolTipSplitChar As Char = ":"c
        Public Const _DivisionChar As Char = "|"c
        Public Const _ButtonSplitChar As Char = ","c
        Public Const _LineSplitChar As Char = ControlChars.Lf

        ''' <summary>
        ''' The single menu control shared by every event handler. The handlers read its tc.Tag and
        ''' rtBox, so psShowQAMenu must assign it before any handler runs.
        ''' </summary>
        Private Shared _QaUserControl As uQa
        ''' <summary>
        ''' If this file is missing, ReadConfigDataQAMenu creates it from the database on first
        ''' read.
        ''' </summary>
        Private Shared _ConfigFileQAMenu As String = gAppPath & "\SolNetApiUserMenu.txt"
        Private Shared _ConfigFileQAMenuDefault As String = gAppPath & "\SolNetApiUserMenuDefault.txt"
        ''' <summary>
        ''' There is one file per button palette. Index selects both the file and the matching
        ''' palette set, and an index outside 0 to 10 throws IndexOutOfRangeException here.
        ''' </summary>
        Private Shared _ConfigFileQAButtons() As String = _
            New String() {gAppPath & "\SolNetApiUserButton.txt",
                         gAppPath & "\SolNetApiUserButton1.txt",
                         gAppPath & "\SolNetApiUserButton2.txt",
                         gAppPath & "\SolNetApiUserButton3.txt",
                         gAppPath & "\SolNetApiUserButton4.txt",
                         gAppPath & "\SolNetApiUserButton5.txt",
                         gAppPath & "\SolNetApiUserButton6.txt",
                         gAppPath & "\SolNetApiUserButton7.txt",
                         gAppPath & "\SolNetApiUserButton8.txt",
                         gAppPath & "\SolNetApiUserButton9.txt",
                         gAppPath & "\SolNetApiUserButton10.txt"}

        Private Shared _ConfigFileQAButtonDefault As String = gAppPath & "\SolNetApiUserButtonDefault.txt"


#Region " Read "
        ''' <summary>
        ''' If the file is missing, it is written from the database first. When the database is
        ''' absent or fails, an empty text is written, so the file then exists and later calls never
        ''' retry the database.
        ''' </summary>
        Public Shared Function ReadConfigDataQAMenu() As String
            If Not Exists(_ConfigFileQAMenu) Then WriteConfigDataQAMenu(ReadConfigDatabase())
            Return ReadConfigData(_ConfigFileQAMenu)
        End Function

        Public Shared Function ReadConfigDataQAMenuDefault() As String
            Return ReadConfigData(_ConfigFileQAMenuDefault)
        End Function

        ''' <summary>
        ''' Index is not range-checked. It indexes _ConfigFileQAButtons directly.
        ''' </summary>
        Public Shared Function ReadConfigDataQAButtons(ByVal Index As Integer) As String
            Return ReadConfigData(_ConfigFileQAButtons(Index))
        End Function

        Public Shared Function ReadConfigDataQAButtonDefault() As String
            Return ReadConfigData(_ConfigFileQAButtonDefault)
        End Function

        ''' <summary>
        ''' Returns the whole file decoded with the Korean encoding. A missing file or any read
        ''' error gives String.Empty, so callers cannot tell an empty file from an unreadable one.
        ''' </summary>
        Private Shared Function ReadConfigData(ByVal ConfigFile As String) As String
            Try
                If Exists(ConfigFile) Then
                    Using sr As New IO.StreamReader(ConfigFile, Common.Windows.Text.EncodingKorean())
                        Return sr.ReadToEnd()
                    End Using
                End If
            Catch
            End Try

            Return String.Empty
        End Function

        ''' <summary>
        ''' Writes the tab and menu tables in the format Buttons parses. Each tab, in display order,
        ''' becomes "|" plus its name. Each menu row becomes LF plus "command:label", with
        ''' ":description" added when one exists. A tab with one row, command CMD1 labelled L, gives
        ''' "|T1\nCMD1:L\n\n", which parses as a row holding one button.
        ''' </summary>
        Private Shared Function ReadConfigDatabase() As String
            Dim DBName As String = gAppPath & "\qamenuset.mdb"
            Dim RS As DAO.Recordset = Nothing
            Dim SQL As String
            Dim myDB As DAO.Database = Nothing
            Dim TabRows As Object(,) = Nothing

            ' Without the database the result is "", which ReadConfigDataQAMenu still writes to
            ' the menu file.
            If Not Exists(DBName) Then Return ""

            Try
                Dim Line As New StringBuilder

                'DB 열기
                myDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(DBName)

                '▶Tab 정보 가지고 오기
                SQL = "Select 키,명칭 From 탭 Order By 화면순서"
                RS = myDB.OpenRecordset(SQL)

                ' With no tabs there is nothing to write, so both objects are closed and the
                ' result is empty.
                If Common.Database.MDB.NoRecord(RS) Then
                    RS.Close()  'recordset 닫기
                    myDB.Close()    '디비 닫기
                    Return ""
                End If

                ' DAO's RecordCount only counts records already visited, so moving to the last
                ' record gives the full count. MoveFirst then resets the position so GetRows
                ' starts at the first row.
                RS.MoveLast(0)  '마지막 레코드로 포인트 이동
                RS.MoveFirst()  '첫번째 레코드로 포인트 이동

                Dim TabCount As Integer = RS.RecordCount    '레코드 수 구하기
                ' GetRows returns a field-by-row array: the first index is the column (0 = 키, 1 =
                ' 명칭) and the second index is the record.
                TabRows = RS.GetRows(TabCount)              '여러건의 레코드를 한꺼번에 배열로 구하기
                RS.Close()  'recordset 닫기
                RS = Nothing    '사용한 레코드셋 변수 초기화

                Dim Line4 As String = _LineSplitChar

                ' The registry value SOLNETAPI/QAMenu/QaMenu_UseUserName chooses the label column.
                ' "1", the default, reads 사용자명칭, and any other value reads 명칭.
                Dim useUserName As Boolean = (GetSetting("SOLNETAPI", "QAMenu", "QaMenu_UseUserName", "1") = "1")

                For i As Integer = 0 To TabCount - 1
                    '탭 키
                    Dim TabKey As Integer = CInt(TabRows(0, i))
                    '탭 명칭
                    Dim Tabname As String = TabRows(1, i).ToString.Replace("|", " ").Replace(",", " ").Replace(":", " ")

                    Line.Append(_DivisionChar)
                    Line.Append(Tabname)

                    '▶Tab + Menu 정보 가지고 오기
                    SQL = "Select 명령," & If(useUserName, "사용자명칭", "명칭") & " From 메뉴 Where 탭키=" & TabKey & " Order By 화면순서"
                    RS = myDB.OpenRecordset(SQL)

                    ' A tab without menu rows still keeps its "|name". The parser turns it into a
                    ' tab that has only a title.
                    If Common.Database.MDB.NoRecord(RS) Then
                        RS.Close()  'recordset 닫기
                        RS = Nothing
                        Continue For
                    End If

                    RS.MoveLast(0)  '마지막 레코드로 포인트 이동
                    RS.MoveFirst()  '첫번째 레코드로 포인트 이동

                    Dim MenuCount As Integer = RS.RecordCount   '레코드 수 구하기
                    Dim MenuRows As Object(,) = RS.GetRows(MenuCount)   '여러건의 레코드를 한꺼번에 배열로 구하기
                    RS.Close()  'recordset 닫기
                    RS = Nothing    '사용한 레코드셋 변수 초기화

                    For j As Integer = 0 To MenuCount - 1
                        Dim CommandName As String = CStr(MenuRows(0, j))
                        Dim CommandNameText As String = CStr(MenuRows(1, j).Replace("|"c, " ").Replace(","c, " ").Replace(":"c, " "))
                        ' The description from gQACommands is stripped of separators the same way,
                        ' so the only colons left in it come from the CRLF replacement below.
                        Dim CommandNameDescription As String = gQACommands.GetCommandDescription(CommandName).Replace("|", " ").Replace(",", " ").Replace(":", " ")

                        Line.Append(Line4)
                        Line.Append(CommandName)
                        Line.Append(_ToolTipSplitChar)
                        Line.Append(CommandNameText)

                        'QA 명령어에 대한 설명
                        If CommandNameDescription.Trim.Length > 0 Then
                            Line.Append(_ToolTipSplitChar)
                            ' Joining lines with ":" keeps a multi-line description on one config
                            ' line. The parser splits each button into at most three parts, so
                            ' these colons stay in the description and are turned back into line
                            ' breaks there.
                            Line.Append(CommandNameDescription.Replace(vbCrLf, ":"))
                        End If
                    Next

                    ' The blank lines only separate tabs visually. The parser drops empty lines.
                    If MenuCount > 0 Then
                        Line.Append(Line4)
                        Line.Append(Line4)
                    End If
                Next

                myDB.Close()
                myDB = Nothing

                Return Line.ToString
            Catch
                ' Each close has its own Try, so a failure closing the recordset does not stop the
                ' database from closing. The function then returns "".
                Try
                    If RS IsNot Nothing Then RS.Close()
                Catch
                End Try
                Try
                    If myDB IsNot Nothing Then myDB.Close()
                Catch
                End Try
                Return ""
            End Try
        End Function
#End Region

#Region " Write "
        ''' <summary>
        ''' Files are stored with CRLF, but the parser splits on LF only. It trims each line, which
        ''' removes the leftover CR.
        ''' </summary>
        Public Shared Sub WriteConfigDataQAButtonExt(Text As String, ByVal Index As Integer)
            WriteText(_ConfigFileQAButtons(Index), Text.Replace(vbLf, vbCrLf))
        End Sub

        ''' <summary>
        ''' The result is read back by ReadConfigDataQAMenu on its next call.
        ''' </summary>
        Public Shared Sub WriteConfigDataQAMenu(Text As String)
            WriteText(_ConfigFileQAMenu, Text.Replace(vbLf, vbCrLf))
        End Sub

        ''' <summary>
        ''' Overwrites the whole file with the Korean encoding. Any error is swallowed, so the
        ''' caller gets no sign that the write failed.
        ''' </summary>
        Private Shared Sub WriteText(ByVal FileName As String, ByVal Text As String)
            Try
                Using sw As New IO.StreamWriter(FileName, False, Common.Windows.Text.EncodingKorean())
                    Try
                        sw.Write(Text)
                    Catch
                    End Try
                End Using
            Catch
            End Try
        End Sub

#End Region

        Public Shared Sub ShowQAMenu()
            psShowQAMenu(False)
        End Sub

        ''' <summary>
        ''' With ReLoad True, new content is built into the existing palette set (after ResetQAMenu
        ''' has emptied it) and visibility is left unchanged. With ReLoad False, content is built
        ''' only if no palette set exists yet, and the set is then shown. Init runs in both cases.
        ''' </summary>
        Private Shared Sub psShowQAMenu(ReLoad As Boolean)
            If ReLoad OrElse mRalriLiaAutoCAD.gPaletteSetSolMenu Is Nothing Then
                ' Reading the menu may first generate the menu file from the database.
                Dim QAs = New Buttons(ReadConfigDataQAMenu())

                Dim Guid As String = Admin.AutoCad.[Global].GetGuidQaMenu()
                Dim Name As String = "QA"
                Dim Title As String = "MelteLor Menu"

                ' The palette set itself is reused across reloads. Only its page is replaced.
                If mRalriLiaAutoCAD.gPaletteSetSolMenu Is Nothing Then _
                    mRalriLiaAutoCAD.gPaletteSetSolMenu = Common.AutoCad.Version.CreatePaletteSet(Name, Title, Guid)

                ' Replacing the shared field makes every handler from now on use the new control.
                _QaUserControl = New uQa()
                MakeQAMenuForPalette(_QaUserControl, QAs)

                mRalriLiaAutoCAD.gPaletteSetSolMenu.Add("QA", _QaUserControl)
            End If

            _QaUserControl.Init()
            If Not ReLoad Then mRalriLiaAutoCAD.gPaletteSetSolMenu.Visible = True
        End Sub

        ''' <summary>
        ''' Builds the numbered button palettes the same way as the menu. Index 0 gives the name
        ''' "QAV" and the title "Sol UserButton". Index 3 gives "QAV3" and "Sol UserButton3". Each
        ''' parsed tab becomes one page titled with the tab's text.
        ''' </summary>
        Private Shared Sub psShowQAButtons(ReLoad As Boolean, ByVal Index As Integer)
            Dim Guid As String
            Dim Name As String
            Dim No As String
            Dim Title As String

            If ReLoad OrElse mRalriLiaAutoCAD.gPaletteSetSolButtons(Index) Is Nothing Then
                If mRalriLiaAutoCAD.gPaletteSetSolButtons(Index) Is Nothing Then
                    Guid = Admin.AutoCad.[Global].GetGuidQaButtonExt(Index)
                    No = If(Index = 0, String.Empty, Index.ToString())
                    Name = "QAV" & No
                    Title = "Sol UserButton" & No
                    mRalriLiaAutoCAD.gPaletteSetSolButtons(Index) = Common.AutoCad.Version.CreatePaletteSet(Name, Title, Guid)
                End If

                ' A reload reads the file again, so edits written by WriteConfigDataQAButtonExt
                ' appear after ResetQAButtons.
                Dim Buttons = New Buttons(ReadConfigDataQAButtons(Index))
                For Each Tab As Tab In Buttons.TabList
                    mRalriLiaAutoCAD.gPaletteSetSolButtons(Index).Add(Tab.Text,
                                                                    MakeUserControlForPalette(Tab))
                Next
            End If

            If Not ReLoad Then mRalriLiaAutoCAD.gPaletteSetSolButtons(Index).Visible = True
        End Sub

        ''' <summary>
        ''' Creates a fixed set of six pages built from existing icon controls. They are created
        ''' once and shown on every call.
        ''' </summary>
        Public Shared Sub ShowQAOldButton()
            If mRalriLiaAutoCAD.gPaletteSetSolOldButton Is Nothing Then
                Dim Guid As String = Admin.AutoCad.[Global].GetGuidQaButtonOld()
                Dim Name As String = "QA221"
                Dim Title As String = "Sol Button"
                mRalriLiaAutoCAD.gPaletteSetSolOldButton = Common.AutoCad.Version.CreatePaletteSet(Name, Title, Guid)

                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("설정", New uIconSet())
                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("전기/통신/소방", New uIconElectric())
                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("건축", New uIconArch())
                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("설비", New uIconEquip())
                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("스프링클러", New uIconSprinkler())
                mRalriLiaAutoCAD.gPaletteSetSolOldButton.Add("집계", New uIconSum())
            End If

            mRalriLiaAutoCAD.gPaletteSetSolOldButton.Visible = True
        End Sub

        ''' <summary>
        ''' Pages are removed from last to first so the remaining indexes stay valid during removal.
        ''' The menu is then rebuilt without being shown. Nothing happens if the menu has never been
        ''' created.
        ''' </summary>
        Public Shared Sub ResetQAMenu()
            If mRalriLiaAutoCAD.gPaletteSetSolMenu IsNot Nothing Then
                For i As Integer = mRalriLiaAutoCAD.gPaletteSetSolMenu.Count - 1 To 0 Step -1
                    mRalriLiaAutoCAD.gPaletteSetSolMenu.Remove(i)
                Next

                psShowQAMenu(True)
            End If
        End Sub

        ''' <summary>
        ''' Same rule as ResetQAMenu, applied to one numbered button palette.
        ''' </summary>
        Public Shared Sub ResetQAButtons(ByVal Index As Integer)
            If mRalriLiaAutoCAD.gPaletteSetSolButtons(Index) IsNot Nothing Then
                For i As Integer = mRalriLiaAutoCAD.gPaletteSetSolButtons(Index).Count - 1 To 0 Step -1
                    mRalriLiaAutoCAD.gPaletteSetSolButtons(Index).Remove(i)
                Next

                psShowQAButtons(True, Index)
            End If
        End Sub

        Public Shared Sub ShowQAButtons(ByVal Index As Integer)
            psShowQAButtons(False, Index)
        End Sub

        ''' <summary>
        ''' Name is "tb" plus a running number, and Text is the tab's title line. Rows counts every
        ''' line after the title, and Cols is the largest number of buttons in any row. ButtonDict
        ''' keys are "row|col", and both numbers start at 1.
        ''' </summary>
        Private Class Tab
            Public Name As String
            Public Text As String

            Public Rows As Integer
            Public Cols As Integer
            Public ButtonDict As New Dictionary(Of String, Button)

            Public Sub New(Name As String, Text As String)
                Me.Name = Name
                Me.Text = Text
            End Sub
        End Class

        ''' <summary>
        ''' Text is the command that gets executed, and ToolTipText is the label. For commands
        ''' gQACommands knows, an empty label or description is filled in from it and SolText is its
        ''' converted display name. For other commands, SolText is the command text as given.
        ''' </summary>
        Private Class Button
            Public Name As String
            Public Text As String
            Public SolText As String
            Public ToolTipText As String
            Public Description As String
            Public IsSolCommand As Boolean

            Public Sub New(Name As String, Text As String, ToolTipText As String, Description As String)
                Me.Name = Name
                Me.Text = Text
                Me.ToolTipText = ToolTipText
                Me.Description = Description

                IsSolCommand = gQACommands.Contains(Me.Text)

                If IsSolCommand Then
                    SolText = gQACommands.ConvertCommandNameStartWithQA(Me.Text)
                    If Me.ToolTipText.Length = 0 Then Me.ToolTipText = gQACommands.GetCommandText(Me.Text)
                    ' Colons in the stored description become line breaks.
                    If Me.Description.Length = 0 Then Me.Description = gQACommands.GetCommandDescription(Me.Text).Replace(":"c, ControlChars.Lf)
                Else
                    SolText = Me.Text
                End If
            End Sub
        End Class

        ''' <summary>
        ''' Parses the config text into tabs. TabNo and ButtonNo are never reset, so generated names
        ''' are unique across all tabs, for example the second tab is "tb2".
        ''' </summary>
        Private Class Buttons
            Public TabList As New List(Of Tab)

            Public Sub New(ButtonString As String)
                Dim TabBaseName As String = "tb"
                Dim TabNo As Integer
                Dim ButtonBaseName As String = "btn"
                Dim ButtonNo As Integer

                ' Empty pieces are dropped. Text before the first "|" also becomes a tab.
                For Each StrTab As String In ButtonString.Split(New Char() {_DivisionChar}, StringSplitOptions.RemoveEmptyEntries)
                    TabNo += 1

                    Dim StrButtons As String = StrTab

                    Dim Lines As String() = StrButtons.Split(New Char() {_LineSplitChar}, StringSplitOptions.RemoveEmptyEntries)
                    Dim R As Integer = 0
                    Dim C As Integer = 0
                    Dim MaxC As Integer = 0

                    Dim IsTabText As Boolean = True

                    Dim TabNow As Tab = Nothing
                    For Each Line As String In Lines
                        Dim Row As String = Line.Trim

                        ' The first non-empty line becomes the title, and every later line is a
                        ' row.
                        If IsTabText Then
                            IsTabText = False
                            TabNow = New Tab(TabBaseName & TabNo.ToString, Row)
                        Else
                            ' Whitespace-only lines still count as rows, such as the lone CR left
                            ' between CRLF blank lines. They hold no buttons, and the renderers
                            ' skip them because key "r|1" is missing.
                            R += 1

                            ' Empty entries are dropped, and C counts only buttons actually added.
                            ' Column keys in a row therefore run from 1 without gaps, and the
                            ' renderers rely on this when they stop at the first missing key.
                            Dim B As String() = Row.Split(New Char() {_ButtonSplitChar}, StringSplitOptions.RemoveEmptyEntries)
                            C = 0
                            For Each Col As String In B
                                If Col.Trim.Length = 0 Then Continue For

                                ' The limit of 3 keeps everything after the second colon in the
                                ' description. "CMD:Label:a:b" gives the parts CMD, Label and
                                ' "a:b", and the description becomes "a" CRLF "b".
                                Dim S As String() = Col.Trim.Split(New Char() {_ToolTipSplitChar}, 3)

                                Dim CommandName As String = S(0).Trim
                                ' An entry that starts with ":" has no command. It is skipped and
                                ' takes no column.
                                If CommandName.Length = 0 Then Continue For

                                Dim CommandNameText As String
                                Dim CommandNameDescription As String

                                Select Case S.Length - 1
                                    Case 0
                                        CommandNameText = ""
                                        CommandNameDescription = ""

                                    Case 1
                                        CommandNameText = If(S(1).Trim, "")
                                        CommandNameDescription = ""

                                    Case Else
                                        CommandNameText = If(S(1).Trim, "")
                                        CommandNameDescription = S(2).Replace(":", vbCrLf)
                                End Select

                                ButtonNo += 1
                                C += 1

                                Dim BtnNow As New Button(ButtonBaseName & ButtonNo.ToString, CommandName, CommandNameText, CommandNameDescription)
                                Dim Key As String = R & "|" & C
                                ' For example, the third button on the second row gets the key
                                ' "2|3". Keys cannot repeat because C grows with every button.
                                TabNow.ButtonDict.Add(Key, BtnNow)
                            Next

                            If MaxC < C Then MaxC = C
                        End If
                    Next

                    TabNow.Rows = R
                    TabNow.Cols = MaxC

                    TabList.Add(TabNow)
                Next
            End Sub
        End Class

#Region " QA 메뉴 "

#Region " QA 메뉴 생성 "

        ''' <summary>
        ''' Each tab becomes a TabPage with a ListView of command and label. Each item's Tag holds
        ''' the description shown on selection. The previously selected tab is restored from the
        ''' registry.
        ''' </summary>
        Private Shared Sub MakeQAMenuForPalette(ByVal QaUC As uQa, ByVal Buttons As Buttons)
            _QaUserControl = QaUC

            _QaUserControl.Dock = DockStyle.Fill

            ' An empty config leaves the control without pages and without the run-button and
            ' tab-change handlers.
            If Buttons.TabList.Count = 0 Then Exit Sub

            AddHandler _QaUserControl.btnRun.Click, AddressOf QAMenuCommand_Click

            AddHandler _QaUserControl.tc.Selected, AddressOf TabControl_Selected

            With QaUC
                Dim tabIndex As Integer

                For i As Integer = 0 To Buttons.TabList.Count - 1
                    Dim Tab As Tab = Buttons.TabList(i)

                    Dim page As New TabPage

                    ' Page names use the 0-based list position, unlike Tab.Name, which starts at
                    ' 1.
                    page.Name = "tb" & i.ToString
                    page.Text = Tab.Text
                    '
                    Dim lv As New ListView

                    lv.LabelEdit = False
                    lv.View = View.Details
                    lv.FullRowSelect = True
                    lv.HideSelection = False
                    lv.Columns.Add("명령")
                    lv.Columns.Add("명칭")

                    lv.Dock = DockStyle.Fill

                    AddHandler lv.ItemSelectionChanged, AddressOf ListView_ItemSelectionChanged
                    AddHandler lv.DoubleClick, AddressOf ListView_DoubleClick
                    AddHandler lv.KeyDown, AddressOf ListView_KeyDown

                    Dim R As Integer = Tab.Rows
                    Dim C As Integer = Tab.Cols

                    ' The grid is flattened into list rows in reading order. Each row stops at its
                    ' first missing key, which with gap-free keys marks the end of that row.
                    For r_c As Integer = 1 To R
                        For c_c As Integer = 1 To C
                            Dim Key As String = r_c & "|" & c_c

                            If Not Tab.ButtonDict.ContainsKey(Key) Then Exit For

                            Dim Button As SolNetApiUserButton.Button = Tab.ButtonDict(Key)

                            Dim ltm As ListViewItem = lv.Items.Add(Button.Text)
                            ltm.SubItems.Add(Button.ToolTipText)
                            ltm.Tag = Button.Description
                        Next
                    Next

                    ' Each column is sized to its content and then widened by 20%, so a 100-pixel
                    ' column becomes 120.
                    lv.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    lv.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                    '
                    '최대 길이 제한
                    '
                    lv.Columns(0).Width *= 1.2
                    lv.Columns(1).Width *= 1.2

                    page.Controls.Add(lv)
                    page.Padding = New Padding(0)
                    page.UseVisualStyleBackColor = True

                    .tc.TabPages.Add(page)
                Next

                ' The saved index is applied only if that page exists. psTabControlSelected is
                ' then called directly to clear the selection state and store the index again.
                tabIndex = CInt(GetSetting("SOLNETAPI", "QAMenu", "QaMenu_SelectedTabIndex", "0"))

                If tabIndex < .tc.TabPages.Count Then
                    .tc.SelectedIndex = tabIndex
                    psTabControlSelected(.tc)
                End If
            End With
        End Sub

        ''' <summary>
        ''' Lays out buttons row by row, left to right, starting 5 DPI-scaled pixels from the left
        ''' edge. Each next row starts 5 pixels below the bottom of the previous row's last button.
        ''' A hidden Button supplies the Graphics object used to measure text, and both are disposed
        ''' at the end.
        ''' </summary>
        Private Shared Function MakeUserControlForPalette(ByVal Tab As Tab) As UserControl
            Dim TabUC As New UserControl
            Dim Button As New System.Windows.Forms.Button
            Dim G As Graphics = Button.CreateGraphics
            Dim SizeDefault As SizeF = G.MeasureString("ABC", Button.Font)

            '
            'TabUC
            '
            TabUC.Name = Tab.Name
            TabUC.Dock = DockStyle.Fill
            '
            'ToolTip
            '
            Dim components As System.ComponentModel.IContainer = New System.ComponentModel.Container()
            Dim toolTip As New ToolTip(components)
            '
            Dim Pad As Integer = Dpi.ConvertDpi(5)
            Dim ButtonCount As Integer
            Dim Y0 As Integer = Dpi.ConvertDpi(5)
            Dim X0 As Integer = Dpi.ConvertDpi(5)
            '
            Dim G_Y As Integer = Y0
            Dim G_X As Integer
            Dim MaxBottom As Integer
            '
            For RowNo As Integer = 1 To Tab.Rows
                G_X = 0
                For ColNo As Integer = 1 To Tab.Cols
                    Dim Key As String = RowNo & "|" & ColNo

                    If Not Tab.ButtonDict.ContainsKey(Key) Then Exit For

                    Dim UB As SolNetApiUserButton.Button = Tab.ButtonDict(Key)

                    ButtonCount = ButtonCount + 1
                    '
                    'UB
                    '
                    Dim X As Integer = G_X + X0
                    Dim Y As Integer = G_Y

                    Dim pbtn As New System.Windows.Forms.Button

                    With pbtn
                        .Location = New System.Drawing.Point(X, Y)
                        .Name = UB.Name

                        If UB.IsSolCommand Then
                            .BackColor = Color.Gold
                        Else
                            .UseVisualStyleBackColor = True
                        End If

                        .Tag = UB.Text

                        Dim SC As System.Drawing.SizeF
                        ' When gfLenH returns less than 4 for the label, the size of "ABC" is used
                        ' instead, so short labels share a minimum button size.
                        If gfLenH(UB.SolText) < 4 Then
                            SC = SizeDefault
                        Else
                            SC = G.MeasureString(UB.SolText, .Font)
                        End If

                        ' The size is the measured text plus Pad on each side. Text measuring 30
                        ' by 15 with a Pad of 5 gives a 40 by 25 button.
                        .Size = New System.Drawing.Size(SC.Width + (Pad * 2), SC.Height + (Pad * 2))
                        .Text = UB.SolText
                    End With

                    TabUC.Controls.Add(pbtn)
                    '
                    '툴팁문자열
                    '
                    If UB.ToolTipText.Length > 0 Then
                        If UB.Description.Length > 0 Then
                            toolTip.SetToolTip(pbtn, UB.ToolTipText & vbCrLf & UB.Description)
                        Else
                            toolTip.SetToolTip(pbtn, UB.ToolTipText)
                        End If
                    End If
                    '
                    'Go Next
                    '
                    AddHandler pbtn.Click, AddressOf QAButtonCommand_Click
                    '
                    MaxBottom = pbtn.Top + pbtn.Height
                    G_X = pbtn.Left + pbtn.Width
                Next
                '
                G_Y = MaxBottom + Y0
            Next

            G.Dispose()
            Button.Dispose()

            Return TabUC
        End Function


#End Region

        ''' <summary>
        ''' The first column holds the command name, so the selected item's Text is what gets run.
        ''' </summary>
        Private Shared Sub ListView_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso DirectCast(sender, ListView).SelectedItems.Count <> 0 Then
                psRunCommand(DirectCast(sender, ListView).SelectedItems(0).Text)
            End If
        End Sub

        Private Shared Sub ListView_DoubleClick(sender As Object, e As EventArgs)
            If DirectCast(sender, ListView).SelectedItems.Count <> 0 Then
                psRunCommand(DirectCast(sender, ListView).SelectedItems(0).Text)
            End If
        End Sub

        ''' <summary>
        ''' tc.Tag holds the selected command for the run button and is cleared on deselection. The
        ''' description panel is refreshed in both cases.
        ''' </summary>
        Private Shared Sub ListView_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)
            _QaUserControl.tc.Tag = If(e.IsSelected, e.Item.Text, "")
            DisplayDescription(e.Item.Text, e.Item.SubItems(1).Text, CStr(e.Item.Tag))
        End Sub

        Private Shared Sub TabControl_Selected(sender As Object, e As TabControlEventArgs)
            psTabControlSelected(DirectCast(sender, TabControl))
        End Sub

        ''' <summary>
        ''' Clearing Tag and the text box on a tab change stops the run button from executing a
        ''' command selected on another tab. The index is saved so the next build reopens this tab.
        ''' </summary>
        Private Shared Sub psTabControlSelected(ByVal Tab As TabControl)
            Tab.Tag = ""
            _QaUserControl.rtBox.Text = ""

            SaveSetting("SOLNETAPI", "QAMenu", "QaMenu_SelectedTabIndex", CStr(Tab.SelectedIndex))
        End Sub

#Region " QA Meun/Button 명령어 수행 "
        ''' <summary>
        ''' Shows "command: label" followed by the description on a new line. An empty label or
        ''' description is filled from gQACommands when the command is known. An unknown command X
        ''' with neither shows just "X: ".
        ''' </summary>
        Private Shared Sub DisplayDescription(ByVal CommandName As String, ByVal CommandText As String, ByVal Description As String)
            Dim IsSolCommand As Boolean = gQACommands.Contains(CommandName)

            Dim Line As String = CommandName

            If CommandText.Trim.Length = 0 Then
                If IsSolCommand Then
                    Line &= ": " & gQACommands.GetCommandText(CommandName)
                Else
                    Line &= ": "
                End If

            Else
                Line &= ": " & CommandText
            End If

            If Description.Trim.Length = 0 Then
                If IsSolCommand Then Line &= vbCrLf & gQACommands.GetCommandDescription(CommandName)

            Else
                Line &= vbCrLf & Description
            End If

            _QaUserControl.rtBox.Text = Line
        End Sub


        ''' <summary>
        ''' Runs only when a list item is currently selected, as recorded in tc.Tag.
        ''' </summary>
        Private Shared Sub QAMenuCommand_Click(sender As Object, e As EventArgs)
            If _QaUserControl.tc.Tag IsNot Nothing AndAlso _QaUserControl.tc.Tag.ToString.Length <> 0 Then
                psRunCommand(CStr(_QaUserControl.tc.Tag))
            End If
        End Sub

        Private Shared Sub QAButtonCommand_Click(sender As Object, e As EventArgs)
            '명령어 수행
            psRunCommand(CStr(DirectCast(sender, System.Windows.Forms.Button).Tag))
        End Sub

        '
        Private Shared Sub psRunCommand(ByVal Command As String)
            ' Getting the Editor of MdiActiveDocument throws when no drawing is open. The catch
            ' shows a message and stops instead.
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor

            Try
                ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Catch
                MessageBox.Show("도면을 먼저 여세요", "SolNetApi")
                Exit Sub
            End Try

            ' The trailing space acts as Enter on the AutoCAD command line. The command is sent
            ' only when CommandActive returns 0 or less, and otherwise the request is silently
            ' ignored.
            If Common.AutoCad.Util.CommandActive() <= 0 Then
                ed.Document.SendStringToExecute(Command & " ", True, False, True)
            End If
        End Sub


#End Region

#End Region
    End Class


End Namespace
