' Four command classes each override Run to hand off to a test: Test, Test1 and Test3 create the
' matching TestList object and call its Run, while Test2 calls WriteAtLineEndPoint(False) on a new
' pipe-attach command object.
Namespace TestCommand
    Class Test
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim ss = New TestCommand.TestList.Test
            ss.Run()
        End Sub
    End Class
    Class Test1
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim ss = New TestCommand.TestList.Test1
            ss.Run()
        End Sub
    End Class
    Class Test2
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim ss = New RalriLia.cCmd_PipeAttachWriteBlock()
            ss.WriteAtLineEndPoint(False)
        End Sub
    End Class
    Class Test3
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim vv = New TestCommand.TestList.Test3
            vv.Run()
        End Sub
    End Class
End Namespace
