' Holds one row of the PEDIDO_EMPENHO_ANULACAO table as a plain data object on top of clsBaseDAO.
' It has nine backing fields, each exposed through a pass-through property, and a NomeTabela
' override that returns the table name. No property validates or converts its input. An instance
' is either built empty and filled through the properties, or filled in one step by the
' nine-argument constructor.
Option Strict On

'-----------------------------------------------------------------------------------
'Esta Classe trata o Objeto PEDIDO_EMPENHO_ANULACAO para o banco de dados
'-----------------------------------------------------------------------------------
Public Class clsDAO_PEDIDO_EMPENHO_ANULACAO
    Inherits Global.[AS].Comum.clsBaseDAO

    Private _ID_PEDIDO_EMPENHO As Integer
    Private _ID_PEDIDO_EMPENHO_ANULACAO_TIPO As Integer
    ''' <summary>
    ''' This is the only nullable field, so this link can be left without a value; every other
    ''' numeric field reads 0 until set.
    ''' </summary>
    Private _ID_MOVIMENTOINTEGRACAOPEDIDOLCCP As Nullable(Of Integer)
    ''' <summary>
    ''' ANO is a Short, so a year must fit in -32768 to 32767, and Option Strict On forces callers
    ''' to convert wider values explicitly.
    ''' </summary>
    Private _ANO As Short
    Private _NUMERO As Integer
    Private _DATA As Date
    Private _VALOR As Decimal
    ''' <summary>
    ''' MOTIVO is the only reference-type field and stays Nothing unless a caller sets it; neither
    ''' constructor gives it a default.
    ''' </summary>
    Private _MOTIVO As String
    Private _FL_RETORNA_VALOR_PEDIDO_EMP As Boolean

    ''' <summary>
    ''' All nine properties follow this pattern: a getter and a setter over the matching private
    ''' field, with the same two attributes. Adding a column therefore means adding a field and a
    ''' property decorated the same way.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ID_PEDIDO_EMPENHO() As Integer
        Get
            Return Me._ID_PEDIDO_EMPENHO
        End Get
        Set(ByVal value As Integer)
            Me._ID_PEDIDO_EMPENHO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ID_PEDIDO_EMPENHO_ANULACAO_TIPO() As Integer
        Get
            Return Me._ID_PEDIDO_EMPENHO_ANULACAO_TIPO
        End Get
        Set(ByVal value As Integer)
            Me._ID_PEDIDO_EMPENHO_ANULACAO_TIPO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ID_MOVIMENTOINTEGRACAOPEDIDOLCCP() As Nullable(Of Integer)
        Get
            Return Me._ID_MOVIMENTOINTEGRACAOPEDIDOLCCP
        End Get
        Set(ByVal value As Nullable(Of Integer))
            Me._ID_MOVIMENTOINTEGRACAOPEDIDOLCCP = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property ANO() As Short
        Get
            Return Me._ANO
        End Get
        Set(ByVal value As Short)
            Me._ANO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property NUMERO() As Integer
        Get
            Return Me._NUMERO
        End Get
        Set(ByVal value As Integer)
            Me._NUMERO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property DATA() As Date
        Get
            Return Me._DATA
        End Get
        Set(ByVal value As Date)
            Me._DATA = value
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
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property MOTIVO() As String
        Get
            Return Me._MOTIVO
        End Get
        Set(ByVal value As String)
            Me._MOTIVO = value
        End Set
    End Property
    <Global.[AS].Comum.AttributeCampoGravaExclui(), Global.[AS].Comum.AttributeHash()> Public Property FL_RETORNA_VALOR_PEDIDO_EMP() As Boolean
        Get
            Return Me._FL_RETORNA_VALOR_PEDIDO_EMP
        End Get
        Set(ByVal value As Boolean)
            Me._FL_RETORNA_VALOR_PEDIDO_EMP = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the base class's NomeTabela the literal table name. This string is the only place the
    ''' class names its table, so a rename of the table must be made here.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "PEDIDO_EMPENHO_ANULACAO"
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default: 0, False, Nothing, or Date.MinValue for DATA. Callers
    ''' then fill the properties one by one.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Writes the arguments straight into the backing fields. The setters do nothing extra, so the
    ''' result equals setting each property in turn.
    ''' </summary>
    Sub New(ByVal iD_PEDIDO_EMPENHO As Integer, ByVal iD_PEDIDO_EMPENHO_ANULACAO_TIPO As Integer,
            ByVal iD_MOVIMENTOINTEGRACAOPEDIDOLCCP As Nullable(Of Integer), ByVal aNO As Short, ByVal nUMERO As Integer,
            ByVal dATA As Date, ByVal vALOR As Decimal, ByVal mOTIVO As String, ByVal fL_RETORNA_VALOR_PEDIDO_EMP As Boolean)
        MyBase.New()

        Me._ID_PEDIDO_EMPENHO = iD_PEDIDO_EMPENHO
        Me._ID_PEDIDO_EMPENHO_ANULACAO_TIPO = iD_PEDIDO_EMPENHO_ANULACAO_TIPO
        Me._ID_MOVIMENTOINTEGRACAOPEDIDOLCCP = iD_MOVIMENTOINTEGRACAOPEDIDOLCCP
        Me._ANO = aNO
        Me._NUMERO = nUMERO
        Me._DATA = dATA
        Me._VALOR = vALOR
        Me._MOTIVO = mOTIVO
        Me._FL_RETORNA_VALOR_PEDIDO_EMP = fL_RETORNA_VALOR_PEDIDO_EMP

    End Sub
End Class
