' Represents one row of PEDIDO_EMPENHO_TABELA as a clsBaseDAO entity: the despesa it belongs to,
' the price-table item and process it refers to, its lot, item number, quantity and unit value.
' Each column is a property over a private field and carries attributes read by the base class.
' AttributeCampoGravaExclui is on every column. AttributeHash is on all but ID_TIPO_EXECUCAO.
' AttributeCampoLog is only on the value, quantity and ID_ columns. clsPedidoEmpenhoDAOTabelaLista
' builds these objects either through the full constructor or through the base query.
Imports [AS].Comum

Public Class clsPedidoEmpenhoDAOTabela
    Inherits clsBaseDAO

    Private _VALOR_UNITARIO As Double
    Private _QUANTIDADE As Double
    Private _NUMERO_ITEM As Integer
    Private _LOTE As Integer
    Private _ID_TABELA_PRECO_ITEM As Integer
    Private _ID_PEDIDO_EMPENHO_DESPESA As Integer
    Private _ID_TABELA_PRECO_PROCESSO As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets every column but leaves the inherited glfID untouched, unlike the overload below.
    ''' </summary>
    Public Sub New(ByVal pID_PEDIDO_EMPENHO_DESPESA As Integer, ByVal pID_TABELA_PRECO_ITEM As Integer, ByVal pID_TABELA_PRECO_PROCESSO As Integer, ByVal pLOTE As Integer, ByVal pNUMERO_ITEM As Integer, ByVal pQUANTIDADE As Double, ByVal pVALOR_UNITARIO As Double)
        _ID_PEDIDO_EMPENHO_DESPESA = pID_PEDIDO_EMPENHO_DESPESA
        _ID_TABELA_PRECO_ITEM = pID_TABELA_PRECO_ITEM
        _ID_TABELA_PRECO_PROCESSO = pID_TABELA_PRECO_PROCESSO
        _LOTE = pLOTE
        _NUMERO_ITEM = pNUMERO_ITEM
        _QUANTIDADE = pQUANTIDADE
        _VALOR_UNITARIO = pVALOR_UNITARIO
    End Sub


    ''' <summary>
    ''' Same as the overload above but also assigns glfID. clsPedidoEmpenhoDAOTabelaLista.Lista
    ''' calls it with the ID column of each fetched row.
    ''' </summary>
    Public Sub New(ByVal pID As Integer, ByVal pID_PEDIDO_EMPENHO_DESPESA As Integer, ByVal pID_TABELA_PRECO_ITEM As Integer, ByVal pID_TABELA_PRECO_PROCESSO As Integer, ByVal pLOTE As Integer, ByVal pNUMERO_ITEM As Integer, ByVal pQUANTIDADE As Double, ByVal pVALOR_UNITARIO As Double)
        Me.glfID = pID
        _ID_PEDIDO_EMPENHO_DESPESA = pID_PEDIDO_EMPENHO_DESPESA
        _ID_TABELA_PRECO_ITEM = pID_TABELA_PRECO_ITEM
        _ID_TABELA_PRECO_PROCESSO = pID_TABELA_PRECO_PROCESSO
        _LOTE = pLOTE
        _NUMERO_ITEM = pNUMERO_ITEM
        _QUANTIDADE = pQUANTIDADE
        _VALOR_UNITARIO = pVALOR_UNITARIO
    End Sub

    <AttributeCampoLog(True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property VALOR_UNITARIO As Double
        Get
            Return _VALOR_UNITARIO
        End Get
        Set(ByVal value As Double)
            _VALOR_UNITARIO = value
        End Set
    End Property

    <AttributeCampoLog(True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property QUANTIDADE As Double
        Get
            Return _QUANTIDADE
        End Get
        Set(ByVal value As Double)
            _QUANTIDADE = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property NUMERO_ITEM As Integer
        Get
            Return _NUMERO_ITEM
        End Get
        Set(ByVal value As Integer)
            _NUMERO_ITEM = value
        End Set
    End Property

    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property LOTE As Integer
        Get
            Return _LOTE
        End Get
        Set(ByVal value As Integer)
            _LOTE = value
        End Set
    End Property

    ''' <summary>
    ''' The three ID_ columns pass a second True to AttributeCampoLog, whereas VALOR_UNITARIO and
    ''' QUANTIDADE pass one and NUMERO_ITEM and LOTE carry none.
    ''' </summary>
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_TABELA_PRECO_ITEM As Integer
        Get
            Return _ID_TABELA_PRECO_ITEM
        End Get
        Set(ByVal value As Integer)
            _ID_TABELA_PRECO_ITEM = value
        End Set
    End Property

    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_PEDIDO_EMPENHO_DESPESA As Integer
        Get
            Return _ID_PEDIDO_EMPENHO_DESPESA
        End Get
        Set(ByVal value As Integer)
            _ID_PEDIDO_EMPENHO_DESPESA = value
        End Set
    End Property

    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_TABELA_PRECO_PROCESSO As Integer
        Get
            Return _ID_TABELA_PRECO_PROCESSO
        End Get
        Set(ByVal value As Integer)
            _ID_TABELA_PRECO_PROCESSO = value
        End Set
    End Property

    ''' <summary>
    ''' Has no backing field. Every read builds a new clsTipoExecucaoItemDespesa for
    ''' enuTipoExecucaoItem.Quantidade and returns its ID, and the empty setter discards any
    ''' assigned value. Because of this, the property reports that same type regardless of what was
    ''' stored in the table.
    ''' </summary>
    <AttributeCampoGravaExclui()>
    Public Property ID_TIPO_EXECUCAO As Integer
        Get
            Return New clsTipoExecucaoItemDespesa(enuTipoExecucaoItem.Quantidade).ID
        End Get
        Set(value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Names the same table that clsPedidoEmpenhoDAOTabelaLista.Lista queries with its own SQL.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PEDIDO_EMPENHO_TABELA"
        End Get
    End Property

End Class
