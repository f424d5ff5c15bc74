' Measures a polyline either as a horizontal and a vertical size or as a long and a short side.
' Shapes that gfIsRectangle accepts keep their horizontal and vertical extents. Other shapes are
' reduced to an equivalent rectangle: the long side is the larger extent, and the short side is
' the area divided by it. The ForUnit variants convert lengths and areas into units first. Every
' public entry point turns an exception into zero sizes.
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Common.AutoCad

Namespace Admin
Friend Class Rule
    ''' <summary>
    ''' For a non-rectangle with extents 10 and 4 and area 30, Hori is 10 and Vert is 3, the width
    ''' of a 10 by 3 rectangle of equal area.
    ''' </summary>
    Public Shared Function GetHoriVert(Polyline As Polyline) As [Structure].HoriVert
        Dim isRectangle As Boolean
        Try
            Dim Hori As Double
            Dim Vert As Double

            Dim TempHori As Double
            Dim TempVert As Double

            isRectangle = RalriLia.RalriLiaGeometry.gfIsRectangle(Polyline)

            If isRectangle Then
                Hori = Common.AutoCad.Util.GetHorizontal(Polyline)
                Vert = Common.AutoCad.Util.GetVertical(Polyline)
            Else
                GetLongShortSide(Common.AutoCad.Util.GetHorizontal(Polyline), Common.AutoCad.Util.GetVertical(Polyline), Polyline.Area, TempHori, TempVert)
                Hori = TempHori
                Vert = TempVert
            End If

            Return New [Structure].HoriVert With {.Hori = Hori, .Vert = Vert}
        Catch ex As Exception
            Return New [Structure].HoriVert With {.Hori = 0, .Vert = 0}
        End Try

    End Function

    Public Shared Function GetHoriVertForUnit(Polyline As Polyline) As [Structure].HoriVert
        Dim isRectangle As Boolean
        Try
            Dim Hori As Double
            Dim Vert As Double

            Dim TempHori As Double
            Dim TempVert As Double
            Dim len As Double

            isRectangle = RalriLia.RalriLiaGeometry.gfIsRectangle(Polyline)

            If isRectangle Then

                ' Only the rectangle path goes through Unit.GetLength. The string result is
                ' converted back to Double when it is assigned.
                len = Admin.AutoCad.Unit.GetLength(Common.AutoCad.Util.GetHorizontal(Polyline))
                Hori = len.ToString()

                len = Admin.AutoCad.Unit.GetLength(Common.AutoCad.Util.GetVertical(Polyline))
                Vert = len.ToString()

            Else
                ' Non-rectangles take the other conversion path, which scales by the
                ' Common.AutoCad.Unit factors instead of calling Unit.GetLength.
                GetLongShortSideForUnit(Common.AutoCad.Util.GetHorizontal(Polyline), Common.AutoCad.Util.GetVertical(Polyline), Polyline.Area, TempHori, TempVert)
                Hori = TempHori
                Vert = TempVert
            End If

            Return New [Structure].HoriVert With {.Hori = Hori, .Vert = Vert}
        Catch ex As Exception
            Return New [Structure].HoriVert With {.Hori = 0, .Vert = 0}
        End Try

    End Function

    Public Shared Sub GetLongShortSideForUnit(ByVal Side1 As Double, ByVal Side2 As Double, ByVal Area As Double, ByRef LongSide As Double, ByRef ShortSide As Double)
        Dim S1 As Double, S2 As Double
        Const Digit As Integer = 3
        Try
            ' A zero side skips the division. Otherwise each side is scaled into units and rounded
            ' to three places, with halves rounded away from zero.
            S1 = If(Side1 = 0, 0, Math.Round(Side1 / Common.AutoCad.Unit.Length, Digit, MidpointRounding.AwayFromZero))
            S2 = If(Side2 = 0, 0, Math.Round(Side2 / Common.AutoCad.Unit.Length, Digit, MidpointRounding.AwayFromZero))
            LongSide = Math.Max(S1, S2)
            ' Area is scaled by the area factor and then divided by the already scaled long side.
            ' With scaled sides 2.5 and 1.2 and a scaled area of 2.4, ShortSide is 2.4 / 2.5 =
            ' 0.96, not the measured 1.2.
            ShortSide = If(Area = 0, 0, Math.Round(Area / Common.AutoCad.Unit.Area / LongSide, Digit, MidpointRounding.AwayFromZero))
        Catch ex As Exception
            LongSide = 0 : ShortSide = 0
        End Try
    End Sub

    Public Shared Sub GetLongShortSide(ByVal Side1 As Double, ByVal Side2 As Double, ByVal Area As Double, ByRef LongSide As Double, ByRef ShortSide As Double)
        Try
            LongSide = Math.Max(Side1, Side2)
            ' The 0D literal keeps both branches Double, and a zero area gives a zero short side
            ' without dividing. With a nonzero area and both sides zero, the Double division
            ' yields infinity instead of throwing.
            ShortSide = If(Area = 0, 0D, Area / LongSide)
        Catch ex As Exception
            LongSide = 0 : ShortSide = 0
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetHoriVert, this always takes the area path, even for rectangles.
    ''' </summary>
    Public Shared Function GetLongShortSide(Polyline As Polyline) As [Structure].LongShort
        Try
            Dim LongSide As Double
            Dim ShortSide As Double

            GetLongShortSide(Common.AutoCad.Util.GetHorizontal(Polyline), Common.AutoCad.Util.GetVertical(Polyline), Polyline.Area, LongSide, ShortSide)
            Return New [Structure].LongShort With {.LongLength = LongSide, .ShortLength = ShortSide}
        Catch ex As Exception
            Return New [Structure].LongShort With {.LongLength = 0, .ShortLength = 0}
        End Try

    End Function

    Public Shared Function GetLongShortSideForUnit(Polyline As Polyline) As [Structure].LongShort
        Try
            Dim LongSide As Double
            Dim ShortSide As Double

            GetLongShortSideForUnit(Common.AutoCad.Util.GetHorizontal(Polyline), Common.AutoCad.Util.GetVertical(Polyline), Polyline.Area, LongSide, ShortSide)
            Return New [Structure].LongShort With {.LongLength = LongSide, .ShortLength = ShortSide}
        Catch ex As Exception
            Return New [Structure].LongShort With {.LongLength = 0, .ShortLength = 0}
        End Try

    End Function

End Class
End Namespace
