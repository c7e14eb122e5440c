' Describes one table column; its keys match the SQL INFORMATION_SCHEMA.COLUMNS names, plus
' DETALHES_COLUNA.
Imports System.Runtime.Serialization

Public Class TabelaColunaDTO

    <DataMember(Name:="TABLE_NAME")>
    Public Property TableName As String

    <DataMember(Name:="COLUMN_NAME")>
    Public Property ColumnName As String

    ''' <summary>
    ''' The property is spelled ColimnDefault while its key is COLUMN_DEFAULT; code must use that
    ''' spelling.
    ''' </summary>
    <DataMember(Name:="COLUMN_DEFAULT")>
    Public Property ColimnDefault As String

    ''' <summary>
    ''' IsNullable is a String, not a Boolean, so it keeps whatever text it is given.
    ''' </summary>
    <DataMember(Name:="IS_NULLABLE")>
    Public Property IsNullable As String

    <DataMember(Name:="DATA_TYPE")>
    Public Property DataType As String

    <DataMember(Name:="DETALHES_COLUNA")>
    Public Property DetalhesColuna As String


End Class
