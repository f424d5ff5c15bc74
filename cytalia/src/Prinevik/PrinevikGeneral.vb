' Shared helpers for the program's forms and formula text: status-bar and progress updates on
' forms reached through late binding, one-time loading of the shared image lists and per-form icon
' assignment, byte-based substring and length functions over EncodingKorean, and formula shaping
' that wraps long lines, groups repeated terms and strips bracketed notes before gCalc evaluates
' the result. gsResourceLoad must run before gsImageListSet, because the latter looks images up by
' key in gImageList. The wrapping code relies on gfLastPlusInsert and gfLastPlusClear so that
' every line but the last ends in an operator. gfGetOpenFile keeps the last-used folders in the
' registry, and gsViewLostList writes to the path that gfStandByReport prepares.
Imports cytalia.Common.File
Imports cytalia.Common.Windows
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Windows.Forms

Namespace Prinevik
Friend Module PrinevikGeneral
#Region "-----------------  함 수  ----------------------------"

    ''' <summary>
    ''' Returns True when indexing Collections by PropName and reading .Name succeed through late
    ''' binding. Any exception gives False, whether the key is missing or the item has no Name.
    ''' </summary>
    Public Function gfIsThere(ByVal Collections As Object, ByVal PropName As String) As Boolean
        Try
            Dim obj = Collections(PropName).Name
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Sub gsProjectKindText()
        ' Leaves gProjectKindText unchanged when gProjectKind is empty.
        If gProjectKind Is Nothing OrElse gProjectKind.Length = 0 Then Exit Sub

        Dim ProjectKind As String = ""

        ' For example, gWorkKind "솔실행" with gProjectKind "A" gives "실행 A". "솔내역" or any unlisted
        ' kind gives a leading space, as in " A".
        Select Case gWorkKind
            Case "솔내역" : ProjectKind = ""
            Case "솔실행" : ProjectKind = "실행"
            Case "솔기성" : ProjectKind = "기성"
            Case "솔변경" : ProjectKind = "변경"
        End Select

        ProjectKind &= " " & gProjectKind

        gProjectKindText = ProjectKind

    End Sub

    ''' <summary>
    ''' <para>상태바에 메세지 표시</para>
    ''' </summary>
    ''' <param name="StatusSTR"></param>
    Public Sub gsStatus(ByRef FM As Object, ByVal StatusSTR As String)

        ' FM is late-bound, so a form without tsStatus or ss raises an error, which the empty
        ' Catch ignores.
        Try
            FM.tsStatus.Text = StatusSTR
            ' Refresh repaints the strip at once, so the text appears even while the caller keeps
            ' the UI thread busy.
            FM.ss.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' sender is written through late binding, so any object with a settable Text works.
    ''' </summary>
    Public Sub gsStatusCell(ByVal sender As Object, ByVal SG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Try
            ' When the cursor is above the first data row, for example on a fixed header row, the
            ' position shows as 0, 0 instead of the fixed-row index.
            If SG.Row < SG.FixedRows Then
                sender.Text = " 행: 0, 열: 0, "
            Else
                sender.Text = " 행: " & SG.Row & ", 열: " & SG.Col & ", "
            End If
        Catch
        End Try

    End Sub

    Public Sub gsStatusCellBlock(ByVal sender As Object, ByVal SG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        Try
            Select Case SG.SelectionMode
                Case C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
                    ' In list-box selection mode the count comes from SelectedRows. The total
                    ' subtracts one row for row 0.
                    sender.Text = "전체: " & SG.Rows - 1 & ", 선택: " & SG.SelectedRows
                Case Else
                    ' Otherwise the selection is the contiguous span between Row and RowSel in
                    ' either direction: Row 5 and RowSel 2 give 4.
                    sender.Text = "전체: " & SG.Rows - 1 & ", 선택: " & Math.Abs(SG.RowSel - SG.Row) + 1
            End Select

        Catch
        End Try

    End Sub

    Public Sub gsProgress(ByVal FM As Object, ByVal Percent As Integer)

        ' The bar is shown on the first call and hidden and reset to 0 once 100 arrives, so
        ' callers should finish with 100. If Percent is outside the bar's range, the assignment
        ' throws, the empty Catch swallows it, and the bar stays as it was.
        Try
            If FM.tsProgress.Visible = False Then
                FM.tsProgress.Visible = True
            End If
            If FM.tsProgress.Value <> Percent Then
                FM.tsProgress.Value = Percent
            End If
            If Percent = 100 Then
                FM.tsProgress.Visible = False
                FM.tsProgress.Value = 0
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Icons are chosen by the form's Name, and a form not listed here is left untouched. Images
    ''' are looked up by key in gImageList, so gsResourceLoad must have filled it first; a key that
    ''' is not present returns Nothing.
    ''' </summary>
    Public Sub gsImageListSet(ByVal FM As Object)
        ' This uses the same converted 16 as the image list size, so menu items show the images at
        ' the list's own size.
        Dim SizeW As Integer = Dpi.ConvertDpi(16)
        Dim size As New System.Drawing.Size(SizeW, SizeW)

        Select Case FM.Name
            Case "frmVarDicShared"
                FM.ms.ImageScalingSize = size
                FM.cmsClass.ImageScalingSize = size
                FM.cmsList.ImageScalingSize = size
                FM.cmsVar.ImageScalingSize = size

                FM.mnuEdit_NewList.image = gImageList.Images("dic")
                FM.cmsList_NewList.image = gImageList.Images("dic")
                FM.mnuEdit_Del.Image = gImageList.Images("delete")
                FM.cmsClass_Del.Image = gImageList.Images("delete")
                FM.cmsList_Del.Image = gImageList.Images("delete")
                FM.cmsVar_Del.Image = gImageList.Images("delete")
            Case "frmVarDic"
                FM.ms.ImageScalingSize = size
                FM.cmsClass.ImageScalingSize = size
                FM.cmsList.ImageScalingSize = size
                FM.cmsVar.ImageScalingSize = size
                FM.cmsFormula.ImageScalingSize = size

                FM.mnuFile_OpenDic.Image = gImageList.Images("fileopen")
                FM.mnuFile_NewDic.Image = gImageList.Images("newfile")
                FM.mnuEdit_Del.Image = gImageList.Images("delete")
                FM.cmsClass_Del.Image = gImageList.Images("delete")
                FM.cmsList_Del.Image = gImageList.Images("delete")
                FM.cmsVar_Del.Image = gImageList.Images("delete")
                FM.cmsFormula_Del.Image = gImageList.Images("delete")
            Case "frmSanEntryDic"
                FM.ms.ImageScalingSize = size
                FM.cmsList.ImageScalingSize = size
                FM.cmsDic.ImageScalingSize = size
                FM.cmsClass.ImageScalingSize = size
                FM.mnuFile_OpenDic.Image = gImageList.Images("fileopen")
                FM.mnuFile_NewDic.Image = gImageList.Images("newfile")

                FM.mnuEdit_NewList.image = gImageList.Images("dic")
                FM.cmsList_NewList.image = gImageList.Images("dic")

                FM.mnuEdit_NewItem_Item.Image = gImageList.Images("item")
                FM.cmsDic_NewItem_Item.Image = gImageList.Images("item")
                FM.mnuEdit_NewItem_San.Image = gImageList.Images("san")
                FM.mnuEdit_NewItem_San_Creator.Image = gImageList.Images("san")
                FM.cmsDic_NewItem_San.Image = gImageList.Images("san")
                FM.mnuEdit_NewItem_List.Image = gImageList.Images("list")
                FM.cmsDic_NewItem_List.Image = gImageList.Images("list")

                FM.mnuEdit_Del.Image = gImageList.Images("delete")
                FM.cmsClass_Del.Image = gImageList.Images("delete")
                FM.cmsList_Del.Image = gImageList.Images("delete")
                FM.cmsDic_Del.Image = gImageList.Images("delete")
            ' Both forms use the same menu and toolbar item names, so they share one branch.
            Case "frmFormulaEntryQuickEditor", "frmFind"
                FM.ms.ImageScalingSize = size
                FM.tsListMove.ImageScalingSize = size

                FM.tsbList_MoveFirst.Image = gImageList.Images("movefirst")
                FM.mnuMove_List_First.Image = gImageList.Images("movefirst")
                FM.tsbFormula_MoveFirst.Image = gImageList.Images("movefirst")
                FM.mnuMove_Formula_First.Image = gImageList.Images("movefirst")

                FM.tsbList_MovePrevious.Image = gImageList.Images("moveprevious")
                FM.mnuMove_List_Previous.Image = gImageList.Images("moveprevious")
                FM.tsbFormula_MovePrevious.Image = gImageList.Images("moveprevious")
                FM.mnuMove_Formula_Previous.Image = gImageList.Images("moveprevious")

                FM.tsbList_MoveNext.Image = gImageList.Images("movenext")
                FM.mnuMove_List_Next.Image = gImageList.Images("movenext")
                FM.tsbFormula_MoveNext.Image = gImageList.Images("movenext")
                FM.mnuMove_Formula_Next.Image = gImageList.Images("movenext")

                FM.tsbList_MoveLast.Image = gImageList.Images("movelast")
                FM.mnuMove_List_Last.Image = gImageList.Images("movelast")
                FM.tsbFormula_MoveLast.Image = gImageList.Images("movelast")
                FM.mnuMove_Formula_Last.Image = gImageList.Images("movelast")
            Case "frmQAToolTraceMap"
                FM.ts.ImageScalingSize = size

                FM.tsbList_MoveFirst.Image = gImageList.Images("movefirst")
                FM.tsbList_MovePrevious.Image = gImageList.Images("moveprevious")
                FM.tsbList_MoveNext.Image = gImageList.Images("movenext")
                FM.tsbList_MoveLast.Image = gImageList.Images("movelast")
        End Select

    End Sub

    ''' <summary>
    ''' Fills the two shared image lists once. A non-empty gImageList means the method already ran,
    ''' so later calls return at once. gTreeviewImageList is not checked separately and is filled
    ''' only on that first run.
    ''' </summary>
    Public Sub gsResourceLoad()

        If gImageList.Images.Count > 0 Then Exit Sub

        Dim ImageColorDepth As ColorDepth = ColorDepth.Depth16Bit
        Dim SizeW As Integer = Dpi.ConvertDpi(16)
        Dim size As New System.Drawing.Size(SizeW, SizeW)

        ' ImageSize and ColorDepth are set before any Add, so every image is stored at this size
        ' and depth.
        gImageList.ImageSize = size
        gImageList.ColorDepth = ImageColorDepth

        gImageList.Images.Add("file", My.Resources.file)
        gImageList.Images.Add("fold", My.Resources.fold)
        gImageList.Images.Add("foldsan", My.Resources.foldsan)
        gImageList.Images.Add("item", My.Resources.item)
        gImageList.Images.Add("itempum", My.Resources.itempum)
        gImageList.Images.Add("itemloss", My.Resources.itemloss)
        gImageList.Images.Add("san", My.Resources.san)
        gImageList.Images.Add("sannew", My.Resources.sannew)
        gImageList.Images.Add("list", My.Resources.list)
        gImageList.Images.Add("listnew", My.Resources.listnew)
        gImageList.Images.Add("dic", My.Resources.dic)
        gImageList.Images.Add("tag", My.Resources.tag)
        gImageList.Images.Add("lock", My.Resources.lock)
        gImageList.Images.Add("mdb", My.Resources.mdb)
        gImageList.Images.Add("mdbbig", My.Resources.mdbbig)
        gImageList.Images.Add("foldbig", My.Resources.foldbig)
        gImageList.Images.Add("upfold", My.Resources.upfold)
        gImageList.Images.Add("viewmode", My.Resources.viewmode)
        gImageList.Images.Add("newfile", My.Resources.newfile)
        gImageList.Images.Add("newfilebig", My.Resources.newfilebig)
        gImageList.Images.Add("filecopy", My.Resources.filecopy)
        gImageList.Images.Add("fileopen", My.Resources.fileopen)
        gImageList.Images.Add("filesave", My.Resources.filesave)
        gImageList.Images.Add("filesaveas", My.Resources.filesaveas)
        gImageList.Images.Add("filesaveall", My.Resources.filesaveall)
        gImageList.Images.Add("filepaste", My.Resources.filepaste)
        gImageList.Images.Add("edit", My.Resources.edit)
        gImageList.Images.Add("range", My.Resources.range)
        gImageList.Images.Add("add", My.Resources.Add)
        gImageList.Images.Add("find", My.Resources.find)
        gImageList.Images.Add("delete", My.Resources.delete)
        gImageList.Images.Add("tree", My.Resources.tree)
        gImageList.Images.Add("treeup", My.Resources.treeup)
        gImageList.Images.Add("treedown", My.Resources.treedown)
        gImageList.Images.Add("refresh", My.Resources.refresh)
        gImageList.Images.Add("movefirst", My.Resources.movefirst)
        gImageList.Images.Add("moveprevious", My.Resources.moveprevious)
        gImageList.Images.Add("movenext", My.Resources.movenext)
        gImageList.Images.Add("movelast", My.Resources.movelast)
        gImageList.Images.Add("autocad", My.Resources.autocad)
        gImageList.Images.Add("excel", My.Resources.excel)
        gImageList.Images.Add("solne16", My.Resources.solne16)
        gImageList.Images.Add("solsan16", My.Resources.solsan16)
        gImageList.Images.Add("shortname", My.Resources.shortname)
        gImageList.Images.Add("shortsanname", My.Resources.shortsanname)
        '트리뷰 이미지 리스트
        gTreeviewImageList.ImageSize = size
        gTreeviewImageList.ColorDepth = ImageColorDepth

        gTreeviewImageList.Images.Add("file", My.Resources.file)
        gTreeviewImageList.Images.Add("fold", My.Resources.fold)
        gTreeviewImageList.Images.Add("foldsan", My.Resources.foldsan)
        gTreeviewImageList.Images.Add("item", My.Resources.item)
        gTreeviewImageList.Images.Add("itempum", My.Resources.itempum)
        gTreeviewImageList.Images.Add("itemloss", My.Resources.itemloss)
        gTreeviewImageList.Images.Add("list", My.Resources.list)
        gTreeviewImageList.Images.Add("listnew", My.Resources.listnew)
        gTreeviewImageList.Images.Add("san", My.Resources.san)
        gTreeviewImageList.Images.Add("sannew", My.Resources.sannew)

    End Sub

    ''' <summary>
    ''' Works like Mid, but positions are in bytes. Start is 1-based, Length counts EncodingKorean
    ''' bytes, and Length 0 means to the end. For a 10-byte string with Start 4 and Length 0, Length
    ''' becomes 7 and bytes at 0-based indices 3 to 9 are decoded.
    ''' </summary>
    Public Function gfMidH(ByVal Target As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String

        If Target Is Nothing OrElse Target.Length = 0 Then Return ""

        Dim IntMaxLength As Integer = EncodingKorean.GetByteCount(Target)

        Length = IIf(Length = 0, IntMaxLength - Start + 1, Length)

        ' Clamps a Length that runs past the end. With 10 bytes, Start 8 and Length 5, the check
        ' is 10 - 8 = 2 < 5, so Length becomes 3.
        If IntMaxLength - Start < Length Then Length = IntMaxLength - Start + 1

        Dim LocalPath As Byte() = EncodingKorean.GetBytes(Target)


        ' If Start falls outside the byte array, GetString throws and the method returns an empty
        ' string.
        Try
            Return EncodingKorean.GetString(LocalPath, Start - 1, Length)
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Takes the first Length bytes. A Length equal to or above the byte count returns the whole
    ''' string.
    ''' </summary>
    Public Function gfLeftH(ByVal Target As String, ByVal Length As Integer) As String
        If Target Is Nothing OrElse Target.Length = 0 Then Return ""

        Dim LocalPath As Byte() = EncodingKorean.GetBytes(Target)

        If Length < LocalPath.Length Then
            Return EncodingKorean.GetString(LocalPath, 0, Length)
        Else
            Return EncodingKorean.GetString(LocalPath)
        End If

    End Function

    ''' <summary>
    ''' Takes the last Length bytes. If Length exceeds the byte count, the offset goes negative,
    ''' GetString throws, and the Catch returns the whole string.
    ''' </summary>
    Public Function gfRightH(ByVal Target As String, ByVal Length As Integer) As String
        If Target Is Nothing OrElse Target.Length = 0 Then Return ""
        Dim LocalPath As Byte() = EncodingKorean.GetBytes(Target)

        Try
            Return EncodingKorean.GetString(LocalPath, LocalPath.Length - Length, Length)
        Catch
            Return EncodingKorean.GetString(LocalPath)
        End Try
    End Function

    ''' <summary>
    ''' Returns the length in EncodingKorean bytes, or 0 for Nothing or empty. The wrapping helpers
    ''' below measure widths with this function.
    ''' </summary>
    Public Function gfLenH(ByVal Target As String) As Integer
        If Target Is Nothing OrElse Target.Length = 0 Then Return 0

        Return EncodingKorean.GetByteCount(Target)

    End Function

    ''' <summary>
    ''' EUC-KR 인코딩 바이트 계산
    ''' </summary>
    ''' <param name="Target"></param>
    ''' <returns></returns>
    Public Function gfLenB(ByVal Target As String) As Integer
        ' Same as gfLenH, but measured with EncodingKoreanEUC.
        If Target Is Nothing OrElse Target.Length = 0 Then Return 0

        Return EncodingKoreanEUC.GetByteCount(Target)

    End Function

    ''' <summary>
    ''' Rewraps formula text so lines stay under a byte width, then normalises line ends so each
    ''' line but the last ends in an operator and the last has none. SourceString must not be
    ''' Nothing, because Trim is called on it first.
    ''' </summary>
    Public Function gfSanMaxCon(ByVal SourceString As String, ByVal CutLength As Integer, Optional ByVal IsCRLFClear As Boolean = False) As String

        If SourceString.Trim.Length = 0 Then Return ""

        Dim Source As String = SourceString


        ' CutLength 0 skips wrapping and only normalises the operators at line ends. For example,
        ' "a" CRLF "b+" becomes "a+" CRLF "b".
        If CutLength = 0 Then
            Dim TmpArr1() As String
            Dim TmpSb1 As New System.Text.StringBuilder
            '줄바꿈 삽입
            TmpArr1 = Source.Split(New String() {vbCrLf}, StringSplitOptions.None)
            For i = 0 To TmpArr1.Length - 1
                If i = TmpArr1.Length - 1 Then
                    TmpSb1.Append(gfLastPlusClear(TmpArr1(i)))
                Else
                    TmpSb1.Append(gfLastPlusInsert(TmpArr1(i)) & vbCrLf)
                End If
            Next
            Source = TmpSb1.ToString
            TmpSb1 = Nothing

            Return Source
        End If

        ' CutLength is in hundredths, so 6000 gives a 60-byte limit. Assigning the Double quotient
        ' to an Integer rounds to even, so 6050 gives 60 and 6150 gives 62.
        Dim CutC As Integer = CutLength / 100

        ' With IsCRLFClear the text is joined into one line before wrapping, so the existing
        ' breaks are dropped.
        If IsCRLFClear Then
            Source = Source.Replace(vbCrLf, "")
        End If

        '줄바꿈 삽입
        Dim Buff() As String = Source.Split(New String() {vbCrLf}, StringSplitOptions.None)

        Dim Sb As New System.Text.StringBuilder

        For i = 0 To Buff.Length - 1
            ' Only lines wider than CutC bytes go through gfSanMaxConSub. Shorter lines only lose
            ' stray LF characters.
            If gfLenH(Buff(i)) > CutC Then
                If Sb.Length = 0 Then
                    Sb.Append(gfSanMaxConSub(Buff(i), CutC))
                Else
                    Sb.Append(vbCrLf & gfSanMaxConSub(Buff(i), CutC))
                End If
            Else
                If Sb.Length = 0 Then
                    Sb.Append(Buff(i).Replace(vbLf, ""))
                Else
                    Sb.Append(vbCrLf & Buff(i).Replace(vbLf, ""))
                End If
            End If
        Next

        ' The wrapped text is split again so that the operator normalising below also sees the
        ' breaks added by wrapping.
        Buff = Sb.ToString.Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim u As Integer = Buff.Length - 1

        Sb = New System.Text.StringBuilder
        For i = 0 To u
            If i = u Then
                Sb.Append(gfLastPlusClear(Buff(i)))
            Else
                Sb.Append(gfLastPlusInsert(Buff(i)) & vbCrLf)
            End If
        Next
        Source = Sb.ToString
        Sb = Nothing

        Return Source

    End Function

    ''' <summary>
    ''' Breaks one line into pieces narrower than CutC bytes, preferring to cut just after an
    ''' operator so the operator ends the piece. With CutC 10, "12345+7890123" is scanned back from
    ''' byte 9 and finds '+' at byte 6, which gives "12345+" and then "7890123".
    ''' </summary>
    Public Function gfSanMaxConSub(ByVal SourceString As String, ByVal CutC As Integer) As String
        Dim tmpSTR As String = SourceString.Replace(vbLf, "")
        If tmpSTR.Trim.Length = 0 Then Return ""

        ' A line already narrower than CutC comes back unchanged except for the removed LF
        ' characters.
        If gfLenH(tmpSTR) < CutC Then Return tmpSTR

        Dim Sb As New System.Text.StringBuilder


        ' Each pass emits one piece and shortens tmpSTR. The loop ends when the remainder is
        ' narrower than CutC.
        Do While 1 = 1
            If gfLenH(tmpSTR) < CutC Then
                If Sb.Length = 0 Then
                    Sb.Append(tmpSTR)
                Else
                    Sb.Append(vbCrLf & tmpSTR)
                End If
                Exit Do
            Else
                Dim i As Integer = 0
                ' Looks backward from byte CutC-1 for '-', '/', '*' or '+', checking up to 59
                ' positions. If none is found, i resets to 1 and the cut falls at CutC-1 bytes.
                Do While 1 = 1
                    i += 1
                    If i = 60 Then
                        i = 1
                        Exit Do
                    End If
                    Select Case CChar(gfMidH(tmpSTR, (CutC - i), 1))
                        Case "-"c, "/"c, "*"c, "+"c
                            Exit Do
                    End Select
                Loop
                ' Turns the byte cut into a count of whole characters, so Substring never splits a
                ' multi-byte character.
                Dim CutN As Integer = pfCharCountInBytes(tmpSTR, CutC - i)
                If Sb.Length = 0 Then
                    Sb.Append(tmpSTR.Substring(0, CutN))
                Else
                    Sb.Append(vbCrLf & tmpSTR.Substring(0, CutN))
                End If
                tmpSTR = tmpSTR.Substring(CutN)
            End If
        Loop

        Return Sb.ToString
    End Function

    Private Function pfCharCountInBytes(ByVal Target As String, ByVal ByteLen As Integer) As Integer
        ' Number of whole characters whose EncodingKorean bytes fit in ByteLen, at least one.
        Dim Count As Integer = 0
        Dim Bytes As Integer = 0
        ' Stops at the first character that would push the total past ByteLen. With ByteLen 3, two
        ' single-byte characters followed by a two-byte one give 2 + 2 = 4 > 3, so Count is 2.
        Do While Count < Target.Length
            Bytes += EncodingKorean.GetByteCount(Target.Substring(Count, 1))
            If Bytes > ByteLen Then Exit Do
            Count += 1
        Loop
        ' Returning at least one character keeps the caller's loop moving even when the first
        ' character alone is wider than ByteLen.
        If Count = 0 AndAlso Target.Length > 0 Then Count = 1
        Return Count
    End Function

    ''' <summary>
    ''' Collapses repeated terms of a plain sum into products. For example, "a+b+a" splits into a,
    ''' b, a, sorts to a, a, b, and gives "(a*2)+b". Text is returned unchanged if it contains any
    ''' listed operator or bracket, if its character count differs from its gfLenH byte count, or if
    ''' it has no '+'.
    ''' </summary>
    Public Function gfSanReSet(ByVal sSik As String) As String
        Dim FaultStrArr() As String = New String() {""}
        Dim FaultChArr() As Char = {"^"c, "/"c, "*"c, "-"c, "["c, "]"c, "("c, ")"c, "!"c}

        If sSik.IndexOfAny(FaultChArr) > -1 Then Return sSik
        If Len(sSik) <> gfLenH(sSik) Then Return sSik
        If InStr(sSik, "+") < 1 Then Return sSik

        ' Line breaks are removed before splitting, so a term broken across lines compares equal
        ' to the same term written on one line.
        sSik = Replace(sSik, vbCrLf, "")

        Dim Buff() As String = sSik.Split("+")
        ' Sorting puts equal terms next to each other, so the output follows sorted order rather
        ' than input order.
        Array.Sort(Of String)(Buff)

        Dim Sb As New System.Text.StringBuilder

        Dim BuffBefore As String = Buff(0)
        Dim BuffSameCount As Integer = 1

        Dim Max As Integer = Buff.Length - 1
        For i = 1 To Max
            ' Counts a run of equal terms. Each change of term writes out the previous run, either
            ' as is or as (term*count).
            If BuffBefore = Buff(i) Then
                BuffSameCount += 1
            Else
                If BuffSameCount = 1 Then
                    Sb.Append(BuffBefore)
                    Sb.Append("+")
                Else
                    Sb.Append("(")
                    Sb.Append(BuffBefore)
                    Sb.Append("*")
                    Sb.Append(BuffSameCount)
                    Sb.Append(")")
                    Sb.Append("+")
                End If
                BuffSameCount = 1
            End If
            BuffBefore = Buff(i)
        Next
        ' Writes out the final run, which the loop itself never closes.
        If BuffSameCount = 1 Then
            Sb.Append(BuffBefore)
        Else
            Sb.Append("(")
            Sb.Append(BuffBefore)
            Sb.Append("*")
            Sb.Append(BuffSameCount)
            Sb.Append(")")
        End If
        If Sb.Length > 0 AndAlso Sb.Chars(Sb.Length - 1) = "+"c Then Sb.Remove(Sb.Length - 1, 1)
        Return Sb.ToString
    End Function

    ''' <summary>
    ''' Evaluates formula text after gfRemoveForCalc has cleaned it. Any message in gCalc.ErrorMsg
    ''' makes the result 0, and with isMsg the message is shown first.
    ''' </summary>
    Public Function gfTextCalc(ByVal s As String, Optional ByVal isMsg As Boolean = False) As Double
        Dim n As Double = gCalc.Evaluate(gfRemoveForCalc(s))
        If gCalc.ErrorMsg.Length = 0 Then
            Return n
        Else
            If isMsg Then MsgBox(gCalc.ErrorMsg, MsgBoxStyle.Critical)
            Return 0#
        End If
    End Function

    ''' <summary>Grid 및 Font 에 맞게 Height 조절한다</summary>
    Public Sub gsAutoWordWrap(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        ' Word wrap is turned off. Because AutoSizeMode is set to row height, AutoSize over
        ' columns 0 to Cols-1 adjusts row heights rather than column widths.
        With Grid
            .WordWrap = False
            Dim intFixedRows As Integer = .FixedRows
            Dim Rowsidx As Integer = .Rows
            .AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight

            .AutoSize(0, (.Cols - 1), False, 2)
        End With

    End Sub

    ''' <summary>
    ''' Prepares formula text for gCalc. Blank input becomes "0"; otherwise line breaks and every
    ''' [..] note are removed, characters whose Asc is negative are dropped, and trailing operators
    ''' are trimmed. For example, "3+[note]2*" gives "3+2".
    ''' </summary>
    Public Function gfRemoveForCalc(ByVal SourceString As String) As String
        Dim ReturnStr As String
        If Trim(SourceString) = "" Then Return "0"

        Dim Buff As System.Text.StringBuilder = New System.Text.StringBuilder


        Buff.Append(SourceString)

        Buff.Replace(vbCrLf, "").Replace(vbLf, "")
        Do While 1 = 1
            Dim OpenPos As Integer = InStr(Buff.ToString, "[")
            Dim ClosePos As Integer = InStr(Buff.ToString, "]")

            ' Stops when no bracket pair is left, or when a ']' comes before the first '['. In
            ' "a]b[c]" nothing is removed.
            If OpenPos > ClosePos OrElse OpenPos = 0 OrElse ClosePos = 0 Then
                Exit Do
            Else
                ' InStr is 1-based and Remove is 0-based, hence OpenPos - 1. The span includes
                ' both brackets: in "2[x]3", OpenPos 2 and ClosePos 4 remove 3 characters starting
                ' at index 1.
                Buff.Remove(OpenPos - 1, (ClosePos - OpenPos) + 1)
            End If
        Loop
        ' Text made only of notes returns "" rather than "0".
        If Buff.ToString.Trim.Length = 0 Then Return ""

        ' Walking backwards keeps the indices still to be visited valid while characters are
        ' removed.
        For i = Buff.Length - 1 To 0 Step -1
            If Asc(Buff(i)) < 0 Then
                Buff.Remove(i, 1)
            End If
        Next

        ReturnStr = gfLastPlusClear(Buff.ToString)
        Buff = Nothing

        Return ReturnStr

    End Function

    ''' <summary>
    ''' Trims whitespace, then removes every trailing operator, so "a+b*-" becomes "a+b".
    ''' </summary>
    Public Function gfLastPlusClear(ByVal SourceString As String) As String
        Dim Source As String = SourceString.Trim
        If Source.Length = 0 Then Return ""


        Dim cArr As Char() = "+-*/"

        Return Source.TrimEnd(cArr)
    End Function


    ''' <summary>
    ''' Makes the trimmed line end in an operator by appending '+' only when none of * + - / is
    ''' already last. "a" gives "a+", while "a-" stays as it is. Empty input stays empty.
    ''' </summary>
    Public Function gfLastPlusInsert(ByVal SourceString As String) As String
        Dim Source As String = SourceString.Trim

        If Source.Length = 0 Then Return ""

        If InStr("*+-/", Source(Source.Length - 1)) <> 0 Then Return Source

        Return Source & "+"
    End Function

    ''' <summary>
    ''' Chooses the registry value and the default folder that gfGetOpenFile uses.
    ''' </summary>
    Public Enum gOpenFileKind
        Work
        Main
        MainSub
        SanDic
        VarDic
        Etc
    End Enum

    ''' <summary>
    ''' 저장폴더명을 받아서 마지막사용한 폴더 레지스트리에 저장 및 파일명을 리턴한다
    ''' </summary>
    ''' <param name="OpenFileKind"></param>
    ''' <returns></returns>
    Public Function gfGetOpenFile(ByVal OpenFileKind As gOpenFileKind) As String
        Dim FoldPath As String
        Dim Title As String

        ' Each kind pairs a value in the Config section with a default folder under gAppPath. Once
        ' a folder has been saved for a kind, the dialog opens there.
        Select Case OpenFileKind
            Case gOpenFileKind.Work
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_WorkFile", gAppPath & "\사전")
                Title = "작업파일"
            Case gOpenFileKind.Main
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_MainFile", gAppPath & "\공사")
                Title = "공사파일"
            Case gOpenFileKind.MainSub
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_MainSubFile", gAppPath & "\사전")
                Title = "메인사전파일"
            Case gOpenFileKind.SanDic
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_SanDic", gAppPath & "\산출사전")
                Title = "산출사전"
            Case gOpenFileKind.VarDic
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_VarDic", gAppPath & "\변수사전")
                Title = "변수사전"
            Case gOpenFileKind.Etc
                FoldPath = GetSetting("SOLNETAPI", "Config", "Fold_EtcFile", gAppPath & "\공사")
                Title = "공사/메인사전 파일"
            Case Else
                Return ""
        End Select

        Dim [of] As New System.Windows.Forms.OpenFileDialog
        With [of]
            .Title = Title & " 데이타베이스 파일 열기"
            .InitialDirectory = FoldPath
            .Filter = Title & "(*.mdb)|*.mdb"
        End With

        ' Cancel returns "" and leaves the stored folder unchanged. Any other result is taken as a
        ' chosen file.
        If [of].ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return ""

        Dim FileFoldName As String = IO.Path.GetDirectoryName([of].FileName)

        ' Saves the chosen file's folder under the same value name that was read above, so the
        ' next dialog of that kind starts there.
        Select Case OpenFileKind
            Case gOpenFileKind.Work
                SaveSetting("SOLNETAPI", "Config", "Fold_WorkFile", FileFoldName)
            Case gOpenFileKind.Main
                SaveSetting("SOLNETAPI", "Config", "Fold_MainFile", FileFoldName)
            Case gOpenFileKind.MainSub
                SaveSetting("SOLNETAPI", "Config", "Fold_MainSubFile", FileFoldName)
            Case gOpenFileKind.SanDic
                SaveSetting("SOLNETAPI", "Config", "Fold_SanDic", FileFoldName)
            Case gOpenFileKind.VarDic
                SaveSetting("SOLNETAPI", "Config", "Fold_VarDic", FileFoldName)
            Case gOpenFileKind.Etc
                SaveSetting("SOLNETAPI", "Config", "Fold_EtcFile", FileFoldName)
        End Select


        Return [of].FileName

    End Function

    ''' <summary>
    ''' 입력 글자가 숫자일 경우 처음 나오는 문자 이후 문자로 구분하여 String 배열 리턴
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <returns></returns>
    Public Function gfSplitDigit(ByVal Text As String) As String()

        ' Splits text that starts with digits at its first non-digit: "12ab" gives {"12", "ab"}.
        ' The result is Nothing when the first character is not a digit, when every character is a
        ' digit, or when the text is empty.
        Dim Buff(1) As String

        For i = 0 To Text.Length - 1
            If Not IsNumeric(CStr(Text(i))) Then
                If i = 0 Then
                    Return Nothing
                Else
                    Buff(0) = Text.Substring(0, i)
                    Buff(1) = Text.Substring(i)

                    Return Buff
                End If
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns True when ListName contains any entry of gFAULT_VARDIC_LISTNAME as a substring.
    ''' </summary>
    Public Function gfIsFault_VarDic_ListName(ByVal ListName As String) As Boolean
        For Each Item In gFAULT_VARDIC_LISTNAME
            If ListName.IndexOf(Item) > -1 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same substring test against gFAULT_VARDIC_VARNAME.
    ''' </summary>
    Public Function gfIsFault_VarDic_VarName(ByVal ListName As String) As Boolean
        For Each Item In gFAULT_VARDIC_VARNAME
            If ListName.IndexOf(Item) > -1 Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' 글까지와 숫자로직을 분리한다
    ''' </summary>
    ''' <param name="Text">A12</param>
    ''' <returns>{"A", "12"}</returns>
    ''' <remarks>빈 문자열일 경우 ""과 "1"을 리턴한다</remarks>
    Public Function gfGetHeadAndNumber(ByVal Text As String) As String()

        ' Reads digits backward from the end until the first non-digit. "AB" gives {"AB", ""}, and
        ' "12" gives {"", "12"} because the head is never set.
        Dim ReturnArray() As String = New String() {"", "1"}

        If Text.Length = 0 Then
            Return ReturnArray
        Else
            ' Only empty text keeps the default "1". Any other text starts with an empty number
            ' part.
            ReturnArray(1) = String.Empty
        End If

        For i = Text.Length - 1 To 0 Step -1
            Dim ch As Char = Text.Chars(i)
            If IsNumeric(ch) Then
                ReturnArray(1) = ch & ReturnArray(1)
            Else
                ReturnArray(0) = Text.Substring(0, i + 1)
                Exit For
            End If
        Next

        Return ReturnArray

    End Function

    Public Sub gsUnloadFormAll(Optional ByVal FMName As String = "")

        ' An empty FMName means every open form is closed.
        Dim AllChk As Boolean = (FMName = "")

        Try
            ' Closing a form removes it from OpenForms, so the first pass walks a copy. The
            ' second pass closes the forms the first one missed. When FMName is given, the form
            ' with that name stays open.
            For Each Frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToArray()
                If AllChk Then
                    Frm.Close()
                Else
                    If Not Frm.Name = FMName Then Frm.Close()
                End If
            Next

        Catch
            Try
                For Each Frm As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                    If AllChk Then
                        Frm.Close()
                    Else
                        If Not Frm.Name = FMName Then Frm.Close()
                    End If
                Next

            Catch

            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Returns the path of a report text file under gAppPath. It creates the folder if needed and
    ''' deletes any earlier file so the caller writes a fresh one. On failure it shows the error and
    ''' returns "", and gsViewLostList stops when it gets that value.
    ''' </summary>
    Public Function gfStandByReport() As String

        Try
            Dim BasePath As String = gAppPath & "\보고서"
            ' Dir with vbDirectory returns an empty string when the folder is missing.
            If Dir(BasePath, vbDirectory).Length = 0 Then MkDir(BasePath)

            Dim FilePath As String = BasePath & "\보고서.txt"

            If Dir(FilePath) <> "" Then Kill(FilePath)

            Return FilePath

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "보고서 작성")
            Return ""

        End Try

    End Function

    ''' <summary>
    '''  로그를 txt파일로 만든다음 노트패드로 보여준다
    ''' </summary>
    ''' <param name="Log">만들파일</param>
    ''' <remarks></remarks>
    Public Sub gsViewLostList(ByVal Log As String)

        ' An empty path means gfStandByReport has already shown the error.
        Dim FileName As String = gfStandByReport()
        If FileName.Length = 0 Then Exit Sub

        If IO.File.Exists(FileName) Then Kill(FileName)

        ' Passing False for append means the file is overwritten, and the text is written with
        ' EncodingKorean.
        Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FileName, False, EncodingKorean())
        sw.Write(Log.ToString)
        sw.Close()

        ' Shell returns at once, so Notepad stays open independently of this code.
        Shell("NotePad " & FileName, vbNormalFocus)

    End Sub

    ''' <summary>
    ''' Only when Dpi.Scale is not 1, walks the control tree recursively. It sets each ToolStrip's
    ''' image size to the converted 16 and passes each StatusStrip's items to psSetSizeScale.
    ''' </summary>
    Public Sub SetImageSizeScale(Controls As Control.ControlCollection)

        If Dpi.Scale <> 1 Then
            Dim IconSize As Integer = Dpi.ConvertDpi(16)
            Dim size As New System.Drawing.Size(IconSize, IconSize)

            For Each itm As Control In Controls
                ' StatusStrip derives from ToolStrip, so a status strip gets both the image size
                ' here and the width scaling on the next line.
                If TypeOf (itm) Is ToolStrip Then DirectCast(itm, ToolStrip).ImageScalingSize = size
                If TypeOf (itm) Is StatusStrip Then psSetSizeScale(DirectCast(itm, StatusStrip).Items)
                ' Recursion reaches strips nested inside panels and other containers.
                If itm.HasChildren Then SetImageSizeScale(itm.Controls)
            Next
        End If


    End Sub

    ''' <summary>
    ''' Replaces each item's current Width with Dpi.ConvertDpi of that width, so the change
    ''' compounds if this runs again on the same items.
    ''' </summary>
    Private Sub psSetSizeScale(ToolStripItems As ToolStripItemCollection)
        For Each itm As ToolStripItem In ToolStripItems
            itm.Width = Dpi.ConvertDpi(itm.Width)
        Next
    End Sub


    ' 숫자 포맷
    Public Function gfNumberView(ByVal Number As String) As String

        ' Non-numeric input returns an empty string.
        If Not IsNumeric(Number) Then
            gfNumberView = String.Empty
            Exit Function
        End If

        Dim intPoint As Integer = Number.IndexOf(".")

        If intPoint > -1 Then
            ' Keeps as many decimals as the input shows. "1234.50" has two digits after the point,
            ' so the format is #,0.00 and the result is "1,234.50". Commas are removed before Val,
            ' so input that already has separators still parses.
            gfNumberView = String.Format("{0:#,0." & New String("0"c, Number.Length - intPoint - 1) & "}", Val(Number.Replace(",", "")))
        Else
            ' Whole numbers get thousands separators only, so "1234567" gives "1,234,567".
            gfNumberView = String.Format("{0:#,0}", Val(Number.Replace(",", "")))
        End If

    End Function


#End Region

End Module
End Namespace
