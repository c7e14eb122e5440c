' Represents a row of PEDIDO_EMPENHO_MANUTEN_VL_REF that pairs an ID_PEDIDO_EMPENHO_ITEM with an
' ID_MANUTENCAO_VALOR_REFERENCIA. Table access comes from clsBaseDAO, which gets the table name
' from NomeTabela.
Option Strict Off
Option Explicit On

Imports [AS].Comum

Public Class clsDAO_PEDIDO_EMPENHO_MANUTEN_VL_REF
    Inherits clsBaseDAO

    Private _ID_PEDIDO_EMPENHO_ITEM As Integer
    Private _ID_MANUTENCAO_VALOR_REFERENCIA As Integer

    <AttributeCampoGravaExclui> <AttributeHash()> Public Property ID_PEDIDO_EMPENHO_ITEM() As Integer
        Get
            Return _ID_PEDIDO_EMPENHO_ITEM
        End Get
        Set(ByVal Value As Integer)
            _ID_PEDIDO_EMPENHO_ITEM = Value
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
    ''' Only assigns the two ids to the properties; no query is built or run.
    ''' </summary>
    Sub New(ByVal iD_PEDIDO_EMPENHO_ITEM As Integer, ByVal iD_MANUTENCAO_VALOR_REFERENCIA As Integer)
        Me.ID_PEDIDO_EMPENHO_ITEM = iD_PEDIDO_EMPENHO_ITEM
        Me.ID_MANUTENCAO_VALOR_REFERENCIA = iD_MANUTENCAO_VALOR_REFERENCIA
    End Sub

    ''' <summary>
    ''' Filters on ID_PEDIDO_EMPENHO_ITEM only; the Integer is appended as digits, so 7 gives "WHERE
    ''' ID_PEDIDO_EMPENHO_ITEM = 7" for the base's InicializaObjetoFromSql.
    ''' </summary>
    Sub New(ByVal ID_PEDIDO_EMPENHO_ITEM As Integer)
        MyBase.InicializaObjetoFromSql("WHERE ID_PEDIDO_EMPENHO_ITEM = " & ID_PEDIDO_EMPENHO_ITEM)
    End Sub

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "PEDIDO_EMPENHO_MANUTEN_VL_REF"
        End Get
    End Property


End Class
