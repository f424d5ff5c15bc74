' Stand-in for the DAO interop library (Microsoft.Office.Interop.Access.Dao), not DAO: the enums the plug-in names.
Namespace Microsoft.Office.Interop.Access.Dao

    ''' <summary>
    ''' Only part of DAO's DataTypeEnum; DAO also defines dbGUID, dbBigInt and dbDecimal.
    ''' </summary>
    Public Enum DataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbBinary = 9
        dbText = 10
        dbLongBinary = 11
        dbMemo = 12
    End Enum

    Public Enum DatabaseTypeEnum
        dbVersion40 = 64
    End Enum

    Public Enum FieldAttributeEnum
        dbFixedField = 1
        dbVariableField = 2
        dbAutoIncrField = 16
        dbUpdatableField = 32
    End Enum

    Public Enum UpdateTypeEnum
        dbUpdateRegular = 1
    End Enum

    Public Enum UpdateCriteriaEnum
        dbUpdateRegular = 1
    End Enum

    Public Enum EditModeEnum
        dbEditNone = 0
        dbEditInProgress = 1
        dbEditAdd = 2
    End Enum

    Public Enum RecordsetTypeEnum
        dbOpenTable = 1
        dbOpenDynaset = 2
        dbOpenSnapshot = 4
    End Enum

End Namespace
