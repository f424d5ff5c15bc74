' Custom format strings for DateTime.ToString and ParseExact, where HH is the 24-hour clock and ff
' gives hundredths of a second.
Namespace Common.Util
Class DateTimeFormat
    ''' <summary>2025年7月14日12時21分05秒90 > 2025071412210590</summary>
    Public Const yyyyMMddHHmmssff As String = "yyyyMMddHHmmssff"
    ''' <summary>2025年7月14日12時21分05秒90 > 20250714122105</summary>
    Public Const yyyyMMddHHmmss As String = "yyyyMMddHHmmss"
    ''' <summary>2025年7月14日 > 20250714</summary>
    Public Const yyyyMMdd As String = "yyyyMMdd"
    ''' <summary>2025年7月14日12時21分05秒 > 122105</summary>
    Public Const HHmmss As String = "HHmmss"
End Class
End Namespace
