' Holds the add-in's shared settings and the gate that commands pass through. DllInit runs once at
' load. It sets SolLockOk from the registration check, or forces it on in a DEBUG build, and runs
' the DPI, QA-command and path setup only when that flag is on. Commands call
' CommandMethodInitialize first, which goes through SolLock and checks that a drawing is open, and
' call CommandMethodTerminated when they finish. The GUID getters return fixed identifier strings
' for the QA menu and buttons.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.EditorInput
Imports C1.Win.C1FlexGrid
Imports cytalia.Admin.Security.Lander
Imports cytalia.Admin
Imports cytalia.Admin.Security
Imports cytalia.Common
Imports cytalia.Common.CFlexGrid
Imports cytalia.Common.Excel
Imports cytalia.Common.Windows
Imports cytalia.Common.Windows.Dpi
Imports cytalia.Sol
Imports cytalia.Sol.SolGlobal
Imports cytalia.AutoCadCommand
Imports cytalia.Common.Windows.Text
Imports cytalia.SolDirectX.SolDirectXGlobal
Imports cytalia.RalriLia
Imports cytalia.RalriLia.RalriLiaGlobal

Namespace Admin.AutoCad
  Friend Class [Global]

    Public Const DaoProcDLL As String = "SolDaoProc64.dll"
    Public Const ProgramBit As Int32 = 64

    Public Shared UserCount As Integer
    Public Shared UserCounted As Integer

    Public Shared UserStartdate As String = ""
    Public Shared UserEnddate As String = ""
    Public Shared UserSerial As String = ""
    Public Shared UserSecondSerial As String = ""

    Public Shared DecLimit As Integer = 8

    ''' <summary>
    ''' Set by DllInit and read by SolLock, so it stays False until DllInit has run.
    ''' </summary>
    Public Shared SolLockOk As Boolean
    ''' <summary>
    ''' When True, SolLock writes a warning that the QA command is locked and returns True at once,
    ''' before SolLockOk is checked.
    ''' </summary>
    Public Shared QAFormWorkLock As Boolean

    Public Shared Sub DllInit()

      SetCodePagesEncodingProvider()

#If DEBUG Then
      ' Debug builds start unlocked, so the registry lookup below is skipped entirely.
      Dim bUnlocked As Boolean = True
#Else
      Dim bUnlocked As Boolean = False
#End If

      If bUnlocked Then
        SolLockOk = True
        LockGoodMsgWrite()
      Else
        ' Release builds unlock only when the ProgramKind.SolSan registration entry reports
        ' RegStatus.On; any other status locks the add-in.
        SolLockOk = GetRegInfo(ProgramKind.SolSan).RegInfo.RegOn = RegStatus.On
        If SolLockOk Then LockGoodMsgWrite() Else LockDownMsgWrite()
      End If

      ' A locked add-in never creates gQACommands and never runs the path, kind-list or rule
      ' setup.
      If SolLockOk Then
        AccessVBOM_Write()
        SetDpi()
        gQACommands = New QACommands
        gsSolPathStandBy()
        gsKindCountListInit()
        gfItemAddRuleRead()
      End If

    End Sub

    Private Shared Sub SetDpi()
      ' SetDpiAware runs before the ConvertDpi calls, which scale base sizes of 20, 22 and 20 for
      ' minimum row height, header row height and column width.
      SetDpiAware()
      gROWHEIGHTMIN = ConvertDpi(20)
      gROWHEIGHTHEAD = ConvertDpi(22)
      gCOLWIDTH = ConvertDpi(20)
    End Sub

    Public Shared Function SolLock() As Boolean
      If QAFormWorkLock Then
        DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "QA 명령이 잠겼습니다(현재 사용중인 명령이 단독으로 실행되어야만 할때 발생)" & vbLf)
        Return True
      End If
      ' A locked add-in writes the expiry message and falls through to Return Nothing, which a
      ' Boolean function returns as False.
      If SolLockOk Then Return True Else LockDownMsgWrite()

      Return Nothing

    End Function

    Public Shared Sub LockDownMsgWrite()
      DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "*** 솔산출2012의 사용이 만료되었습니다 ***" & vbLf &
                  "*** (주)예시상사에 문의하여 인증 받으세요(Tel:000-000-0000, http://vendor.example)" & vbLf)
    End Sub
    Public Shared Sub LockGoodMsgWrite()
      DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "SolNetApi Loaded!" & vbCrLf)

    End Sub

    Public Shared Function CommandMethodInitialize() As Boolean

      If SolLock() = False Then Return False
      Try
        ' Reading the editor only probes for an open document: with none active the access throws,
        ' and the catch asks the user to open a drawing.
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = DocumentManager.MdiActiveDocument.Editor
      Catch
        MessageBox.Show("도면을 먼저 여세요", "SolNetApi")
        Return False
      End Try
      Return True
    End Function
    Public Shared Sub CommandMethodTerminated()
      ' Collection and pending finalizers finish before gsSetProcessWorkingSetSize is called.
      GC.Collect()
      GC.WaitForPendingFinalizers()
      gsSetProcessWorkingSetSize()

    End Sub
    Public Shared Function GetGuidQaMenu() As String

      Return "0D82C61F-A864-4F3B-ACD2-EB7C41820FD0"

    End Function
    Public Shared Function GetGuidQaButtonExt(Index As Integer) As String
      Dim retstring As String = String.Empty
      ' Indexes 0 to 10 each map to one fixed identifier; any other index matches no case and
      ' returns String.Empty.
      Select Case Index
        Case 0
          retstring = "B7F46992-3767-4315-9F4C-6D33F022DDA0"
        Case 1
          retstring = "C6B3EC44-5DBB-4BB7-92A6-C64DD6EBBD31"
        Case 2
          retstring = "66181C33-57C1-4972-A0CB-6951C25AE259"
        Case 3
          retstring = "6A2D9A43-5BF2-4DCC-910F-F7CB7F1410E4"
        Case 4
          retstring = "247F40B2-B62B-49AB-AD85-26700D76D687"
        Case 5
          retstring = "535DC0BB-12A7-4D6D-A997-A1F0A1E83F94"
        Case 6
          retstring = "689F231B-C126-453D-992A-58795DA0373B"
        Case 7
          retstring = "04AF371C-A3CD-422B-B938-B50A8187152D"
        Case 8
          retstring = "85857FC5-C6B4-4AB8-85AD-B1F370AA2784"
        Case 9
          retstring = "816E1E0D-6338-4843-8C6F-64EA9107A515"
        Case 10
          retstring = "284C7BEF-BA2A-4D8E-82E1-1EC4584AC1DD"
      End Select
      Return retstring

    End Function
    Public Shared Function GetGuidQaButtonOld() As String

      Return "34C89718-10F7-43A1-86F8-6135C5FFFDC2"

    End Function

  End Class

End Namespace
