Imports VBLibrary

Partial Module modDUPLI

    ''' <summary>The column types of a copied row's fields (DAOField.Type), by DAO's type codes, as
    ''' the copy writes each value into its INSERT.</summary>
    Private Enum ValueDataType
        dbBoolean = DAODataTypeEnum.dbBoolean
        dbByte = DAODataTypeEnum.dbByte
        dbInteger = DAODataTypeEnum.dbInteger
        dbLong = DAODataTypeEnum.dbLong
        dbCurrency = DAODataTypeEnum.dbCurrency
        dbSingle = DAODataTypeEnum.dbSingle
        dbDouble = DAODataTypeEnum.dbDouble
        dbDate = DAODataTypeEnum.dbDate
        dbText = DAODataTypeEnum.dbText
        dbMemo = DAODataTypeEnum.dbMemo
    End Enum

End Module
