Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Runs the plug-in the way its users do: the stand-in host loads cytalia.dll (the Debug build, behind the licence
''' check), opens a drawing written for the test and reads typed commands and answers.
''' </summary>
Public Class HostRun
    Public ReadOnly Host As New AcadHost.Host With {.Output = New StringWriter(), .Echo = True, .CloseFormsAtEnd = True}
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "cytalia-tests", Guid.NewGuid().ToString("N"))

    Public Sub New(ParamArray drawingLines As String())
        Directory.CreateDirectory(Folder)
        Dim drawing = Path.Combine(Folder, "drawing.txt")
        File.WriteAllLines(drawing, drawingLines)
        Host.Open(drawing)
        Host.Load(GetType(cytalia.InitCad.AppInitialize).Assembly.Location)
    End Sub

    ''' <summary>Runs the input lines and returns everything the editor printed.</summary>
    Public Function Run(ParamArray lines As String()) As String
        Host.Run(New StringReader(String.Join(vbLf, lines) & vbLf))
        Return Host.Output.ToString()
    End Function

    Public ReadOnly Property Db As Database
        Get
            Return Host.Document.Database
        End Get
    End Property

    ''' <summary>The entities of model space, read in a transaction.</summary>
    Public Function Entities() As List(Of Entity)
        Dim list As New List(Of Entity)
        Using tr = Db.TransactionManager.StartTransaction()
            Dim bt = CType(tr.GetObject(Db.BlockTableId, OpenMode.ForRead), BlockTable)
            Dim ms = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)
            For Each id As ObjectId In ms
                list.Add(CType(tr.GetObject(id, OpenMode.ForRead), Entity))
            Next
        End Using
        Return list
    End Function

    Public Function HasLayer(name As String) As Boolean
        Using tr = Db.TransactionManager.StartTransaction()
            Return CType(tr.GetObject(Db.LayerTableId, OpenMode.ForRead), LayerTable).Has(name)
        End Using
    End Function
End Class
