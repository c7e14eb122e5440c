' Maps one row of PEDIDO_EMPENHO_ANULACAO_TABELA onto clsBaseDAO. It has four pass-through
' properties, a NomeTabela override and two constructors. It mirrors the _ITEM class except that
' its second key is ID_PEDIDO_EMPENHO_TABELA. Values are stored exactly as given, with no defaults
' beyond the language's (0 for the integers and decimals).
Option Strict On

'-----------------------------------------------------------------------------------
'Esta Classe trata o Objeto PEDIDO_EMPENHO_ANULACAO_TABELA para o banco de dados
'-----------------------------------------------------------------------------------
Public Class clsDAO_PEDIDO_EMPENHO_ANULACAO_TABELA
    Inherits Global.[AS].Comum.clsBaseDAO

    Private _ID_PEDIDO_EMPENHO_ANULACAO As Integer
    Private _ID_PEDIDO_EMPENHO_TABELA As Integer
    ''' <summary>
    ''' Decimal keeps quantities and amounts exact. Negative values or zero are not rejected here.
    ''' </summary>
    Private _QUANTIDADE As Decimal
    Private _VALOR As Decimal

    ''' <summary>
    ''' Same pattern as every property in these DAO classes: the field is read and written
    ''' unchecked, under the two shared attributes.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ID_PEDIDO_EMPENHO_ANULACAO() As Integer
        Get
            Return Me._ID_PEDIDO_EMPENHO_ANULACAO
        End Get
        Set(ByVal value As Integer)
            Me._ID_PEDIDO_EMPENHO_ANULACAO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ID_PEDIDO_EMPENHO_TABELA() As Integer
        Get
            Return Me._ID_PEDIDO_EMPENHO_TABELA
        End Get
        Set(ByVal value As Integer)
            Me._ID_PEDIDO_EMPENHO_TABELA = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property QUANTIDADE() As Decimal
        Get
            Return Me._QUANTIDADE
        End Get
        Set(ByVal value As Decimal)
            Me._QUANTIDADE = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property VALOR() As Decimal
        Get
            Return Me._VALOR
        End Get
        Set(ByVal value As Decimal)
            Me._VALOR = value
        End Set
    End Property

    ''' <summary>
    ''' Table name handed to the base class; it must stay in step with the database table this class
    ''' maps.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "PEDIDO_EMPENHO_ANULACAO_TABELA"
        End Get
    End Property

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' One-step construction writing all four fields directly. This is equivalent to setting each
    ''' property in turn.
    ''' </summary>
    Sub New(ByVal iD_PEDIDO_EMPENHO_ANULACAO As Integer, ByVal iD_PEDIDO_EMPENHO_TABELA As Integer,
            ByVal qUANTIDADE As Decimal, ByVal vALOR As Decimal)
        MyBase.New()

        Me._ID_PEDIDO_EMPENHO_ANULACAO = iD_PEDIDO_EMPENHO_ANULACAO
        Me._ID_PEDIDO_EMPENHO_TABELA = iD_PEDIDO_EMPENHO_TABELA
        Me._QUANTIDADE = qUANTIDADE
        Me._VALOR = vALOR

    End Sub
End Class
