' Loads two settings before Run starts at the root path "\". One is the decimal format kept on the
' main database, and the other is the line limits kept on the given database; each is created with
' its default when absent.
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.Util

Namespace Sol.Database

    ''' <remarks>
    ''' 산출식열, 산출식행 길이를 다시 정의 
    ''' MainSanDB 의 "MSanLineMax" Property에 저장된 값 "계산서열|산출서열" 형식
    ''' </remarks>
    Partial Friend Class ResetFormulaLineAndLength

        Private Const PropName_SanDecFormat As String = "MSanDec"
        Private Const PropName_SanDecFormatDefault As String = "0.000"
        Private Const PropName_SanLineMax As String = "MSanLineMax"
        Private Const PropName_SanLineMaxDefault As String = "10000|10000"

        Private _DB As DAO.Database
        Private _MainSanRS As DAO.Recordset
        Private _SanDecFormat As String
        Private _MainSanLineMax(1) As String
        
        Public Sub New(DB As DAO.Database, MainSanRS As DAO.Recordset)
            _DB = DB
            _MainSanRS = MainSanRS

            If Not Prinevik.PrinevikGeneral.gfIsThere(SolGlobal.gMainDB.Properties, PropName_SanDecFormat) Then
                SolGlobal.gMainDB.Properties.Append(
                SolGlobal.gMainDB.CreateProperty(PropName_SanDecFormat, DAO.DataTypeEnum.dbText,
                                                    PropName_SanDecFormatDefault))
            End If
            ' The format comes from SolGlobal.gMainDB, not from the DB argument, and passes
            ' through MathUtil.RoundPoint before being stored.
            _SanDecFormat = MathUtil.RoundPoint(CStr(SolGlobal.gMainDB.Properties(PropName_SanDecFormat).Value))
            
            If Not Prinevik.PrinevikGeneral.gfIsThere(DB.Properties, PropName_SanLineMax) Then
                DB.Properties.Append(
                DB.CreateProperty(PropName_SanLineMax, DAO.DataTypeEnum.dbText, PropName_SanLineMaxDefault))
            End If
            ' The stored value must contain "|"; the default "10000|10000" splits into two parts,
            ' each run through Val and stored back as the string "10000".
            Dim temp() As String = CStr(DB.Properties(PropName_SanLineMax).Value).Split("|")
            _MainSanLineMax(0) = Val(temp(0))
            _MainSanLineMax(1) = Val(temp(1))
            
        End Sub

        Public Sub Run()
            psSanReSetLoop("\")
        End Sub
    End Class
End Namespace
