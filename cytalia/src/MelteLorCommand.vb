' Abstract base for commands; each concrete subclass must implement Run with its own behavior.
Imports System.Runtime.CompilerServices

Public MustInherit Class MelteLorCommand
    Public MustOverride Sub Run()
End Class
