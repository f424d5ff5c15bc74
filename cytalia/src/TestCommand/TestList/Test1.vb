' Declares a test class whose constructor and Run method have empty bodies.
Namespace TestCommand.TestList
Class Test1

    Public Sub New()

    End Sub

    Public Sub Run()

     
    End Sub



End Class
End Namespace
