' Shows a message box whose caption comes from StackTraceUtil.GetClassDotMethodNameBefore, and
' builds a Korean warning sentence that follows a given method name.
Namespace Common.Util
Public Class Message

    Public Shared Sub MessageBox(Msg As String)
        System.Windows.Forms.MessageBox.Show(Msg, StackTraceUtil.GetClassDotMethodNameBefore)
    End Sub

    ''' <summary>
    ''' 추상함수 overrides 경고문
    ''' </summary>
    Public Shared Function GetOverridesErrorStatement(MethodName As String) As String

        Return MethodName & "는 상속받은 클래스에서 Overrides로 재정의하여 사용하여야 합니다"
    End Function
End Class
End Namespace
