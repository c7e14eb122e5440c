' Represents a row of ITEM_ACOS_MANUTEN_VL_REF that links an ID_ITEMINSTRUMENTOCONTRATUAL to an
' ID_MANUTENCAO_VALOR_REFERENCIA. Table access comes from clsBaseDAO, which gets the table name
' through the NomeTabela override.
Option Strict Off
Option Explicit On

Imports [AS].Comum

Public Class clsDAO_ITEM_ACOS_MANUTEN_VL_REF
    Inherits clsBaseDAO

    Private _ID_ITEMINSTRUMENTOCONTRATUAL As Integer
    Private _ID_MANUTENCAO_VALOR_REFERENCIA As Integer

    <AttributeCampoGravaExclui> <AttributeHash()> Public Property ID_ITEMINSTRUMENTOCONTRATUAL() As Integer
        Get
            Return _ID_ITEMINSTRUMENTOCONTRATUAL
        End Get
        Set(ByVal Value As Integer)
            _ID_ITEMINSTRUMENTOCONTRATUAL = Value
        End Set
    End Property
    <AttributeCampoGravaExclui> <AttributeHash()> Public Property ID_MANUTENCAO_VALOR_REFERENCIA() As Integer
        Get
            Return _ID_MANUTENCAO_VALOR_REFERENCIA
        End Get
        Set(ByVal Value As Integer)
            _ID_MANUTENCAO_VALOR_REFERENCIA = Value
        End Set
    End Property


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets both ids in memory only; nothing is read from the database here, unlike the
    ''' one-argument overload.
    ''' </summary>
    Sub New(ByVal ID_ITEMINSTRUMENTOCONTRATUAL As Integer, ByVal iD_MANUTENCAO_VALOR_REFERENCIA As Integer)
        Me.ID_ITEMINSTRUMENTOCONTRATUAL = ID_ITEMINSTRUMENTOCONTRATUAL
        Me.ID_MANUTENCAO_VALOR_REFERENCIA = iD_MANUTENCAO_VALOR_REFERENCIA
    End Sub

    ''' <summary>
    ''' Hands the base class a WHERE clause on the item id alone; for example, 15 gives "WHERE
    ''' ID_ITEMINSTRUMENTOCONTRATUAL = 15". ID_MANUTENCAO_VALOR_REFERENCIA plays no part in this
    ''' filter.
    ''' </summary>
    Sub New(ByVal ID_ITEMINSTRUMENTOCONTRATUAL As Integer)
        MyBase.InicializaObjetoFromSql("WHERE ID_ITEMINSTRUMENTOCONTRATUAL = " & ID_ITEMINSTRUMENTOCONTRATUAL)
    End Sub

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "ITEM_ACOS_MANUTEN_VL_REF"
        End Get
    End Property


End Class
