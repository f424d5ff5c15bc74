' Groups thin pass-throughs to the AutoCAD API, so that callers such as Util reach text styles,
' block scaling, DWG reading, palettes, pick-box size and undo marks through one class. Most
' members forward a single property or call unchanged. UnitFactor and GetFontWidth add small
' fallbacks.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Windows

Namespace Common.AutoCad
    Friend Class Version
        Public Const CadBrandName As String = "AutoCAD"

        Public Shared Function GetTextStyleId(ByVal DBText As DBText) As ObjectId
            Return DBText.TextStyleId
        End Function

        Public Shared Function GetTextStyleId(ByVal MText As MText) As ObjectId
            Return MText.TextStyleId
        End Function

        Public Shared Sub SetTextStyleId(ByVal DBText As DBText, ByVal TextStyleId As ObjectId)
            DBText.TextStyleId = TextStyleId
        End Sub

        Public Shared Sub SetTextStyleId(ByVal MText As MText, ByVal TextStyleId As ObjectId)
            MText.TextStyleId = TextStyleId
        End Sub

        ''' <summary>
        ''' If reading UnitFactor throws, the scale falls back to 1, so callers can still multiply
        ''' by the result.
        ''' </summary>
        Public Shared Function UnitFactor(ByVal Block As BlockReference) As Double
            Try
                Return Block.UnitFactor
            Catch ex As System.Exception
                Return 1R
            End Try
        End Function

        Public Shared Sub ReadDwgFile(ByVal DB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal File As String)
            ' Opens the file for reading while it stays shared, allows code-page conversion and
            ' passes an empty password.
            DB.ReadDwgFile(File, FileOpenMode.OpenForReadAndAllShare, True, String.Empty)
        End Sub

        Public Shared Sub SetLayerDescription(ByVal sLayer As LayerTableRecord, ByVal sDescription As String)
            sLayer.Description = sDescription
        End Sub

        Public Shared Function CircularArc_StartPoint(ByVal CircularArc As CircularArc3d) As Point3d
            Return CircularArc.StartPoint
        End Function

        Public Shared Function CircularArc_EndPoint(ByVal CircularArc As CircularArc3d) As Point3d
            Return CircularArc.EndPoint
        End Function

        ''' <summary>
        ''' Blank or whitespace-only text has width 0, and GeometricExtents is not read for it.
        ''' Otherwise the width is the world X span of the extents.
        ''' </summary>
        Public Shared Function GetFontWidth(ByVal Text As DBText) As Double
            Dim FWidth As Double
            If String.IsNullOrWhiteSpace(Text.TextString) Then
                FWidth = 0
            Else
                FWidth = Text.GeometricExtents.MaxPoint.X - Text.GeometricExtents.MinPoint.X
            End If
            Return FWidth
        End Function

        ''' <summary>
        ''' Returns the late-bound COM document. Util.SaveWmfFile assigns it to an AcadDocument.
        ''' </summary>
        Public Shared Function AcadDocumentObject(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Object
            Return Editor.Document.GetAcadDocument
        End Function

        Public Shared Sub TurnForcedPickOn(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor)
            Editor.TurnForcedPickOn()
        End Sub

        Public Shared Sub SetFocusToDwgView()
            Autodesk.AutoCAD.Internal.Utils.SetFocusToDwgView()
        End Sub

        Public Shared Function CreatePaletteSet(ByVal Name As String, ByVal Text As String, ByVal Guid As String) As PaletteSet
            ' The Guid string is parsed here, so a malformed value throws at creation.
            Dim Palette As PaletteSet = New PaletteSet(Name, New System.Guid(Guid))
            Palette.Text = Text
            Return Palette
        End Function

        ''' <summary>
        ''' Converts the PICKBOX pixel size into drawing units. It maps screen pixels (0,0) and
        ''' (PICKBOX,PICKBOX) of viewport 1 to world points and takes their X distance.
        ''' </summary>
        Public Shared Function GetPicBoxSize(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Double
            Dim PickBoxHalfSizeInPixel As Integer = Convert.ToInt32(Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("PICKBOX"))
            Dim WLHT As Point3d = Editor.PointToWorld(New System.Drawing.Point(0, 0), 1)
            Dim WRHT As Point3d = Editor.PointToWorld(New System.Drawing.Point(PickBoxHalfSizeInPixel, PickBoxHalfSizeInPixel), 1)
            Return Math.Abs(WRHT.X - WLHT.X)
        End Function

        Public Shared Sub SetUndoMark(ByVal Begin As Boolean)
            Autodesk.AutoCAD.Internal.Utils.SetUndoMark(Begin)
        End Sub

    End Class
End Namespace
