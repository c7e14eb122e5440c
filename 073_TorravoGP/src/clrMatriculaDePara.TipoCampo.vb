Imports VBLibrary

Partial Public Class clrMatriculaDePara

    ''' <summary>
    ''' The column types of the source table's fields (DAOField.Type), by DAO's type codes, as the
    ''' copy writes each value into its INSERT.
    ''' </summary>
    Private Enum TipoCampo
        dbBoolean = DAODataTypeEnum.dbBoolean
        dbByte = DAODataTypeEnum.dbByte
        dbInteger = DAODataTypeEnum.dbInteger
        dbLong = DAODataTypeEnum.dbLong
        dbCurrency = DAODataTypeEnum.dbCurrency
        dbSingle = DAODataTypeEnum.dbSingle
        dbDouble = DAODataTypeEnum.dbDouble
        dbDate = DAODataTypeEnum.dbDate
        dbText = DAODataTypeEnum.dbText
        dbLongBinary = DAODataTypeEnum.dbLongBinary
        dbMemo = DAODataTypeEnum.dbMemo
        dbGUID = DAODataTypeEnum.dbGUID
        dbChar = 18
        dbDecimal = DAODataTypeEnum.dbDecimal
        dbFloat = DAODataTypeEnum.dbFloat
        dbTimeStamp = DAODataTypeEnum.dbTimeStamp
    End Enum

End Class
