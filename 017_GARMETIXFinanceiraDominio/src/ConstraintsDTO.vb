' Describes one database constraint as five strings: the table, the constraint's name, its
' columns, its type and its foreign-key references. Unlike the entities beside it, it does not
' inherit EntidadeBase and has no validation, so its properties only store and return values.
Imports System.Runtime.Serialization

Public Class ConstraintsDTO
    Private _TableName As String
    Private _ConstraintName As String
    Private _Colunas As String
    Private _ConstraintType As String
    Private _FkReferences As String

    <DataMember(Name:="TABLE_NAME")>
    Public Property TableName() As String
        Get
            Return _TableName
        End Get
        Set(value As String)
            _TableName = value
        End Set
    End Property

    <DataMember(Name:="CONSTRAINT_NAME")>
    Public Property ConstraintName() As String
        Get
            Return _ConstraintName
        End Get
        Set(value As String)
            _ConstraintName = value
        End Set
    End Property

    ''' <summary>
    ''' The serialized key is the lowercase col, unlike the upper-case keys of the other members.
    ''' </summary>
    <DataMember(Name:="col")>
    Public Property Colunas() As String
        Get
            Return _Colunas
        End Get
        Set(value As String)
            _Colunas = value
        End Set
    End Property

    <DataMember(Name:="CONSTRAINT_TYPE")>
    Public Property ConstraintType() As String
        Get
            Return _ConstraintType
        End Get
        Set(value As String)
            _ConstraintType = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as one string, with no parsing of the referenced table or columns.
    ''' </summary>
    <DataMember(Name:="FK_REFERENCES")>
    Public Property FkReferences() As String
        Get
            Return _FkReferences
        End Get
        Set(value As String)
            _FkReferences = value
        End Set
    End Property


End Class
