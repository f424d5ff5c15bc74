' Converts raw drawing lengths and areas into display units. Each value is divided by the shared
' Length or Area factor on Global.cytalia.Common.AutoCad.Unit and rounded away from zero, to three
' decimals unless a digit count is given. Any exception returns 0 instead.
Namespace Admin.AutoCad
    Friend Class Unit
        Public Shared Function GetLength(ByVal Value As Double) As Double
            Try
                Return Math.Round(Value / Global.cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            Catch
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' DecimalPoint goes straight to Math.Round, which throws outside 0 to 15, so such counts
        ''' return 0. For example, Value 1234.5678 with a factor of 1000 and DecimalPoint 2 gives
        ''' 1.23.
        ''' </summary>
        Public Shared Function GetLength(ByVal Value As Double, ByVal DecimalPoint As Integer) As Double
            Try
                Return Math.Round(Value / Global.cytalia.Common.AutoCad.Unit.Length, DecimalPoint, MidpointRounding.AwayFromZero)
            Catch
                Return 0
            End Try
        End Function

        Public Shared Function GetArea(ByVal Value As Double) As Double
            Try
                Return Math.Round(Value / Global.cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
            Catch
                Return 0
            End Try
        End Function
        Public Shared Function GetArea(ByVal Value As Double, ByVal DecimalPoint As Integer) As Double
            Try
                Return Math.Round(Value / Global.cytalia.Common.AutoCad.Unit.Area, DecimalPoint, MidpointRounding.AwayFromZero)
            Catch
                Return 0
            End Try
        End Function
    End Class
End Namespace
