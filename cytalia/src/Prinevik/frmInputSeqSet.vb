Namespace Prinevik
Public Class frmInputSeqSet

#Region "argument"
    ''' <summary>
    ''' 확인 버튼 클릭
    ''' </summary>
    Public ReturnOk As Boolean

    ''' <summary>
    ''' Both stay zero unless OK is pressed. A start of 0 means the number is taken from the first
    ''' name.
    ''' </summary>
    Public ReturnStartNumber As Long
    Public ReturnAddNumber As Long

    Private Const START_NUMBER As String = "START_NUMBER"
    Private Const ADD_NUMBER As String = "ADD_NUMBER"
#End Region

#Region "Form Area 초기화"
    ''' <summary>
    ''' 생성자
    ''' </summary>
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' 폼에 있는 모든 이미지, 텍스처 등의 크기를 화면 배율에 따라 조절
        PrinevikGeneral.SetImageSizeScale(Me.Controls)

        LoadOption()

        ' InitializeComponent() 호출뒤에 초기화 코드를 추가하세요.
        Common.Windows.Form.EnsureVisible(Me)
    End Sub
#End Region

#Region "금형관련 컨트롤 클릭"
    ''' <summary>
    ''' 확인 버튼
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Val reads only leading digits and gives 0 for empty text, so a cleared box means 0.
        ReturnStartNumber = Val(txtStartNumber.Text)
        ReturnAddNumber = Val(txtAddNumber.Text)
        ' Closing any other way leaves ReturnOk False.
        ReturnOk = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' 취소 버튼
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

#Region "Form Event"

    ''' <summary>
    ''' FormClosing 이벤트
    ''' </summary>
    Private Sub frmInputBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' This runs on every close, so values typed before Cancel are remembered too.
        SaveOption()

    End Sub

    ''' <summary>
    ''' Shown 이벤트
    ''' </summary>
    Private Sub frmInputBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

#End Region

#Region "ini 관련 - LoadOption, SaveOption"
    ''' <summary>
    ''' InI정보를 불러온다.
    ''' </summary>
    Private Sub LoadOption()

        ' The default is 1. A stored value that CLng cannot convert throws inside the constructor.
        txtStartNumber.Text = CLng(GetSetting("SOLNETAPI", Me.Name, START_NUMBER, "1"))
        txtAddNumber.Text = CLng(GetSetting("SOLNETAPI", Me.Name, ADD_NUMBER, "1"))

    End Sub
    ''' <summary>
    ''' Ini정보를 저장한다.
    ''' </summary>
    Private Sub SaveOption()

        Dim startNumber As Long = Val(txtStartNumber.Text)
        Dim AddNumber As Long = Val(txtAddNumber.Text)

        SaveSetting("SOLNETAPI", Me.Name, START_NUMBER, startNumber)
        SaveSetting("SOLNETAPI", Me.Name, ADD_NUMBER, AddNumber)

    End Sub
#End Region


    Private Sub txtStartNumber_KeyPress(sender As Object, e As KeyPressEventArgs) _
    Handles txtStartNumber.KeyPress, txtAddNumber.KeyPress
        e.Handled = Not Common.Windows.Form.IsNumericKeyChar(e.KeyChar)
    End Sub
End Class
End Namespace
