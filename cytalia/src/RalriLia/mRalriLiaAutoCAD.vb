' Keeps shared PaletteSet references and parses NORDATO annotation text into an element, a layer
' entry and a formula. It also stores and resolves database file paths, which ExtDict keeps under
' fixed SOLCAD_ keys; the setter and getter for one file must use the same key string. The
' gfGet...File resolvers read the stored path. When that path is empty or no longer on disk, they
' fall back to gfGetOpenFile with a matching gOpenFileKind and return an empty string if nothing
' is chosen. The remaining structures carry layer text, layer records, parts and NORDATO records.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.Collections.Generic
imports cytalia.Sol.SolGlobal
imports cytalia.Prinevik.PrinevikGeneral
imports cytalia.Admin.SanDictionary
imports cytalia.Admin.VarDictionary
imports cytalia.Admin.LayerDictionary
imports cytalia.Admin.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity


Namespace RalriLia
Module mRalriLiaAutoCAD
    'Extension Dictionary Entry 名稱===============================================================
    Public gPaletteSetSolMenu As PaletteSet
    Public gPaletteSetSolOldButton As PaletteSet
    ''' <summary>
    ''' Declared with upper bound 10, so it holds eleven palette sets, at indexes 0 through 10.
    ''' </summary>
    Public gPaletteSetSolButtons(10) As PaletteSet

    ''' <summary>
    ''' Element comes from the first &lt;...&gt; and the formula from the first [...] after it; both
    ''' are trimmed and uppercased. The layer entry comes from the entity through ExtDict, inside
    ''' the caller's open transaction. On any failure it returns False, but fields already filled
    ''' stay in sNordaToItem. Example: "X&lt;pipe&gt;[a+b]" gives Element "PIPE" and Formula "A+B".
    ''' </summary>
    Public Function gfElementEntryFormulaAtDictionary(ByRef sTrans As Autodesk.AutoCAD.DatabaseServices.Transaction, sText As String, ByVal Entity As Entity, ByRef sNordaToItem As gElementEntryFormulaStru) As Boolean
        '用法
        '【NORDATO:管線<C-01-01-01>[C^A={人工切地(平均深3M)},...]】
        '【NORDATO:測試<D-01-01-01>[F:\RALRILIA\SYS\DRAWING\DRAWING.DWG^B:\SYS\DRAWING\DRAWING.DWG]】
        '上式中，元件名稱為 <管線>，圖層代碼為 <C-01-01-01>，
        '公式為 [C^A={人工切地(平均深3M)},...] 之間字串

        Dim nPos1 As Integer
        Dim nPos2 As Integer
        Dim nPos3 As Integer
        Dim nPos4 As Integer

        nPos1 = sText.IndexOf("<")
        If nPos1 = -1 Then
            Return False
        End If
        nPos2 = sText.IndexOf(">", nPos1)
        If nPos2 = -1 Then
            Return False
        End If
        sNordaToItem.Element = sText.Substring(nPos1 + 1, nPos2 - nPos1 - 1).Trim.ToUpper
        If sNordaToItem.Element.Length = 0 Then Return False

        ' The layer entry is read before the brackets are checked, so a text without [...] still
        ' reads the entity's extension dictionary.
        sNordaToItem.LayerEntry = ExtDict.GetEntityValue_Entry(sTrans, Entity)

        If sNordaToItem.LayerEntry.Length = 0 Then Return False

        nPos3 = sText.IndexOf("[", nPos2)
        If nPos3 = -1 Then
            Return False
        End If
        nPos4 = sText.IndexOf("]", nPos3)
        If nPos4 = -1 Then
            Return False
        End If
        ' The formula ends at the first ']' after '[', so a ']' inside the formula cuts it short.
        sNordaToItem.Formula = sText.Substring(nPos3 + 1, nPos4 - nPos3 - 1).Trim.ToUpper
        If sNordaToItem.Formula.Length = 0 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Text-only variant: the layer entry is whatever sits between '&gt;' and '['. Example:
    ''' "&lt;PIPE&gt; C-01 [A*2]" gives Element "PIPE", LayerEntry "C-01" and Formula "A*2" after
    ''' trimming and uppercasing.
    ''' </summary>
    Public Function gfElementEntryFormula(sText As String, ByRef sNordaToItem As gElementEntryFormulaStru) As Boolean
        '用法
        '【NORDATO:管線<C-01-01-01>[C^A={人工切地(平均深3M)},...]】
        '【NORDATO:測試<D-01-01-01>[F:\RALRILIA\SYS\DRAWING\DRAWING.DWG^B:\SYS\DRAWING\DRAWING.DWG]】
        '上式中，元件名稱為 <管線>，圖層代碼為 <C-01-01-01>，
        '公式為 [C^A={人工切地(平均深3M)},...] 之間字串

        Dim nPos1 As Integer
        Dim nPos2 As Integer
        Dim nPos3 As Integer
        Dim nPos4 As Integer

        nPos1 = sText.IndexOf("<")
        If nPos1 = -1 Then
            Return False
        End If
        nPos2 = sText.IndexOf(">", nPos1)
        If nPos2 = -1 Then
            Return False
        End If
        sNordaToItem.Element = sText.Substring(nPos1 + 1, nPos2 - nPos1 - 1).Trim.ToUpper
        If sNordaToItem.Element.Length = 0 Then Return False

        nPos3 = sText.IndexOf("[", nPos2)
        If nPos3 = -1 Then
            Return False
        End If
        nPos4 = sText.IndexOf("]", nPos3)
        If nPos4 = -1 Then
            Return False
        End If
        ' Computed only after ']' is found, so LayerEntry is left unchanged when the brackets are
        ' incomplete.
        sNordaToItem.LayerEntry = sText.Substring(nPos2 + 1, nPos3 - nPos2 - 1).Trim.ToUpper
        If sNordaToItem.LayerEntry.Length = 0 Then Return False

        sNordaToItem.Formula = sText.Substring(nPos3 + 1, nPos4 - nPos3 - 1).Trim.ToUpper
        If sNordaToItem.Formula.Length = 0 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Filled by both NORDATO parsers; after a True result, all three fields are uppercased and
    ''' non-empty.
    ''' </summary>
    Public Structure gElementEntryFormulaStru
        Dim Element As String
        Dim LayerEntry As String
        Dim Formula As String
    End Structure

    ''' <summary>
    ''' Each setter returns ExtDict.SetFileValue's result; the key must match its getter's, e.g.
    ''' SOLCAD_MDBFILE_ENTRYDIC for the San dictionary file.
    ''' </summary>
    Public Function gfSetSanDicMDBFile(sMdbFile As String) As Boolean
        Return ExtDict.SetFileValue("SOLCAD_MDBFILE_ENTRYDIC", sMdbFile)
    End Function
    Public Function gfGetSanDicMDBFile() As String
        Return ExtDict.GetFileValue("SOLCAD_MDBFILE_ENTRYDIC")
    End Function
    Public Function gfSetVarDicMDBFile(sMdbFile As String) As Boolean
        Return ExtDict.SetFileValue("SOLCAD_MDBFILE_VARDIC", sMdbFile)
    End Function
    Public Function gfSetMainMDBFile(sMdbFile As String) As Boolean
        Return ExtDict.SetFileValue("SOLCAD_FILE_MAIN", sMdbFile)
    End Function
    Public Function gfGetMainMDBFile() As String
        Return ExtDict.GetFileValue("SOLCAD_FILE_MAIN")
    End Function
    ''' <summary>
    ''' With IsNewSetFile False, it returns only a stored path that exists and otherwise returns
    ''' empty. With True, it opens the Main file picker when the path is unset or missing. A picked
    ''' path is returned but not written back with gfSetMainMDBFile.
    ''' </summary>
    Public Function gfGetMainFile(ByVal IsNewSetFile As Boolean) As String
        Dim VarDicMDBFile As String = gfGetMainMDBFile()
        If VarDicMDBFile.Length = 0 Then
            If IsNewSetFile = False Then
                Return String.Empty
            End If
            VarDicMDBFile = gfGetOpenFile(gOpenFileKind.Main)
            If VarDicMDBFile.Length = 0 Then
                Return String.Empty
            End If
        Else
            If IO.File.Exists(VarDicMDBFile) = False Then
                If IsNewSetFile = False Then
                    Return String.Empty
                End If
                VarDicMDBFile = gfGetOpenFile(gOpenFileKind.Main)
                If VarDicMDBFile.Length = 0 Then
                    Return String.Empty
                End If
            End If
        End If
        Return VarDicMDBFile
    End Function
    Public Function gfSetMainSubMDBFile(sMdbFile As String) As Boolean
        Return ExtDict.SetFileValue("SOLCAD_FILE_MAINSUB", sMdbFile)
    End Function
    Public Function gfGetMainSubMDBFile() As String
        Return ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")
    End Function
    ''' <summary>
    ''' Same rules as gfGetMainFile, for the RALRILIA_FILE_MAINSUB entry.
    ''' </summary>
    Public Function gfGetMainSubFile(ByVal IsNewSetFile As Boolean) As String
        ' Reads SOLCAD_FILE_MAINSUB through gfGetMainSubMDBFile and prompts with
        ' gOpenFileKind.MainSub.
        Dim VarDicMDBFile As String = gfGetMainSubMDBFile()
        If VarDicMDBFile.Length = 0 Then
            If IsNewSetFile = False Then
                Return String.Empty
            End If
            VarDicMDBFile = gfGetOpenFile(gOpenFileKind.MainSub)
            If VarDicMDBFile.Length = 0 Then
                Return String.Empty
            End If
        Else
            If IO.File.Exists(VarDicMDBFile) = False Then
                If IsNewSetFile = False Then
                    Return String.Empty
                End If
                VarDicMDBFile = gfGetOpenFile(gOpenFileKind.MainSub)
                If VarDicMDBFile.Length = 0 Then
                    Return String.Empty
                End If
            End If
        End If
        Return VarDicMDBFile
    End Function
    Public Function gfGetVarDicMDBFile() As String
        '讀取 AutoCAD Extension Dictionary Entry 先前設定的檔案名稱
        Return ExtDict.GetFileValue("SOLCAD_MDBFILE_VARDIC")
    End Function

    Public Function gfGetVarDicFile() As String
        '讀取 AutoCAD Extension Dictionary Entry 先前設定的檔案名稱
        '未設定或檔案不存在時, 產生一個對話盒, 要求選擇檔案名稱
        Dim VarDicMDBFile As String = gfGetVarDicMDBFile()
        ' Unlike gfGetMainFile there is no flag: an unset or vanished path always opens the VarDic
        ' picker, and cancelling returns an empty string.
        If VarDicMDBFile.Length = 0 Then
            VarDicMDBFile = gfGetOpenFile(gOpenFileKind.VarDic)
            If VarDicMDBFile.Length = 0 Then
                Return ""
            End If
        Else
            If IO.File.Exists(VarDicMDBFile) = False Then
                VarDicMDBFile = gfGetOpenFile(gOpenFileKind.VarDic)
                If VarDicMDBFile.Length = 0 Then
                    Return ""
                End If
            End If
        End If
        Return VarDicMDBFile
    End Function
    Public Function gfGetSanDicFile() As String
        '讀取 AutoCAD Extension Dictionary Entry 先前設定的檔案名稱
        '未設定或檔案不存在時, 產生一個對話盒, 要求選擇檔案名稱
        Dim nDicMDBFile As String = gfGetSanDicMDBFile()
        ' Same flow with gOpenFileKind.SanDic; the resolved path is not stored back.
        If nDicMDBFile.Length = 0 Then
            nDicMDBFile = gfGetOpenFile(gOpenFileKind.SanDic)
            If nDicMDBFile.Length = 0 Then
                Return ""
            End If
        Else
            If IO.File.Exists(nDicMDBFile) = False Then
                nDicMDBFile = gfGetOpenFile(gOpenFileKind.SanDic)
                If nDicMDBFile.Length = 0 Then
                    Return ""
                End If
            End If
        End If
        Return nDicMDBFile
    End Function
    ''' <summary>
    ''' Reads RALRILIA_FILE_WORK directly. This module has no setter for that entry.
    ''' </summary>
    Public Function gfGetWorkFile() As String '取得目前作業中檔案名稱
        '讀取 AutoCAD Extension Dictionary Entry 先前設定的檔案名稱
        '未設定或檔案不存在時, 產生一個對話盒, 要求選擇檔案名稱
        Dim nWorkFile As String = ExtDict.GetFileValue("SOLCAD_FILE_WORK")
        ' Same prompt flow as gfGetVarDicFile, keyed on SOLCAD_FILE_WORK with gOpenFileKind.Work.
        If nWorkFile.Length = 0 Then
            nWorkFile = gfGetOpenFile(gOpenFileKind.Work)
            If nWorkFile.Length = 0 Then
                Return ""
            End If
        Else
            If IO.File.Exists(nWorkFile) = False Then
                nWorkFile = gfGetOpenFile(gOpenFileKind.Work)
                If nWorkFile.Length = 0 Then
                    Return ""
                End If
            End If
        End If
        Return nWorkFile
    End Function

    Public Structure gLayerAndTextStru
        Dim LayerName As String
            Dim Text As String
            Dim Code As String
            Dim Prop As Char
            Dim Y As Double
        End Structure

    Public Structure gLayerAndVarTextStru
        Dim LayerName As String
        Dim Variable As String
        Dim Value As String
        Dim Y As Double
    End Structure

    Public Structure gLayerRecordStru
        Dim Code As String
        Dim Name As String
        Dim Size As String
        Dim Unit As String
        Dim SanQty As Double '外生數量
        Dim ItemPremium As Double '費率
        Dim Qty As Double
        Dim Price1 As Double
        Dim Price2 As Double
        Dim Price3 As Double
        Dim Prop As Char
        ''' <summary>
        ''' A List is a reference type, so copying a gLayerRecordStru shares the same SumRecord
        ''' list; the list is Nothing until it is assigned.
        ''' </summary>
        Dim SumRecord As List(Of gLayerRecordStru)
    End Structure
    Public Structure gPartStru
        Dim Part As String
            ''' <summary>
            ''' Both lists are Nothing in a new gPartStru and must be created before items are
            ''' added.
            ''' </summary>
            Dim RecordCode As List(Of String)
            Dim Record As List(Of gLayerRecordStru)
        End Structure

    Public Structure gNordaToDataStru

        Dim ElementName As String
        Dim Record As List(Of gNordaToRecordStru)
        ''' <summary>
        ''' RecordHash maps a string key to an Integer; both collections start as Nothing in a new
        ''' value.
        ''' </summary>
        Dim RecordHash As Dictionary(Of String, Integer)
    End Structure

    ''' <summary>
    ''' Carries the same LayerEntry and Formula pair as gElementEntryFormulaStru, plus a code, a
    ''' quantity, a property character, a formula count and a color index.
    ''' </summary>
    Public Structure gNordaToRecordStru
        Dim Part As String
        Dim LayerEntry As String
        Dim Formula As String
        Dim ListKey As String
        Dim Code As String
        Dim Qty As Double
        Dim Prop As Char
        Dim FormulaCount As Integer
        Dim ColorIndex As Integer
    End Structure

    Public Structure gNordaToTextStru
        Dim Key As String
        Dim Value As Integer
    End Structure

End Module
End Namespace
