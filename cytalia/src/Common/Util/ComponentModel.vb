' Reads the DescriptionAttribute text of an enum member by reflection and falls back to the member
' name when the member has none.
Namespace Common.Util
Public Class ComponentModel

    ''' <summary>
    ''' 列挙値のDescription属性を返す 属性がなければ列挙値の名前を返す
    ''' </summary>
    ''' <param name="EnumConstant">列挙値</param>
    Public Shared Function GetEnumDescription(EnumConstant As [Enum]) As String
        ' The member is found as a field by its ToString name, so EnumConstant must be a single
        ' defined member.
        Dim Attributes() As System.ComponentModel.DescriptionAttribute =
            DirectCast(EnumConstant.GetType().GetField(EnumConstant.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), System.ComponentModel.DescriptionAttribute())
        If Attributes.Length <= 0 Then
            Return EnumConstant.ToString()
        End If
        ' Only the first attribute is used.
        Return Attributes(0).Description
    End Function

End Class
End Namespace
