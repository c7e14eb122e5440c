' Imports the domain namespace that supplies the enum types used for the history code, the event
' and the source system. The class below carries one set of values to be posted: debit and credit
' account codes, an amount, a date, a reduction flag, a history complement and an error text. Each
' property reads and writes its private field directly, so any checking of these values happens in
' the code that fills or consumes the object.
Imports GARMETIX.Financeira.Dominio

Public Class ContratoContabilizacaoViewModel

#Region "Membros privados"

    Private _DescricaoComplementoHistorico As String
    Private _CodigoContaDebito As Integer
    Private _CodigoContaCredito As Integer
    ''' <summary>
    ''' Enum-typed fields hold the enum's zero value until set, and that value may not be a named
    ''' member.
    ''' </summary>
    Private _CodigoHistoricoPadrao As enumHistoricoPadrao
    Private _EventoEngrenagem As enumEngrenagem
    ''' <summary>
    ''' vlContabilizar is Decimal, so amounts keep exact decimal digits. Nothing here checks the
    ''' amount's sign or ties it to ReduzValor.
    ''' </summary>
    Private _vlContabilizar As Decimal
    ''' <summary>
    ''' DataMovimento is Date.MinValue until it is assigned.
    ''' </summary>
    Private _DataMovimento As Date
    Private _ReduzValor As Boolean
    Private _SistemaOrigem As enumSistemaOrigem
    ''' <summary>
    ''' Erros is a plain string with no accumulation logic, so setting it replaces any earlier text.
    ''' </summary>
    Private _Erros As String

#End Region

#Region "Propriedades"

    Public Property DescricaoComplementoHistorico As String
        Get
            Return _DescricaoComplementoHistorico
        End Get
        Set(value As String)
            _DescricaoComplementoHistorico = value
        End Set
    End Property

    Public Property CodigoContaDebito As Integer
        Get
            Return _CodigoContaDebito
        End Get
        Set(value As Integer)
            _CodigoContaDebito = value
        End Set
    End Property

    Public Property CodigoContaCredito As Integer
        Get
            Return _CodigoContaCredito
        End Get
        Set(value As Integer)
            _CodigoContaCredito = value
        End Set
    End Property

    Public Property CodigoHistoricoPadrao As enumHistoricoPadrao
        Get
            Return _CodigoHistoricoPadrao
        End Get
        Set(value As enumHistoricoPadrao)
            _CodigoHistoricoPadrao = value
        End Set
    End Property

    Public Property EventoEngrenagem As enumEngrenagem
        Get
            Return _EventoEngrenagem
        End Get
        Set(value As enumEngrenagem)
            _EventoEngrenagem = value
        End Set
    End Property

    Public Property vlContabilizar As Decimal
        Get
            Return _vlContabilizar
        End Get
        Set(value As Decimal)
            _vlContabilizar = value
        End Set
    End Property

    Public Property DataMovimento As Date
        Get
            Return _DataMovimento
        End Get
        Set(value As Date)
            _DataMovimento = value
        End Set
    End Property

    Public Property ReduzValor As Boolean
        Get
            Return _ReduzValor
        End Get
        Set(value As Boolean)
            _ReduzValor = value
        End Set
    End Property

    Public Property SistemaOrigem As enumSistemaOrigem
        Get
            Return _SistemaOrigem
        End Get
        Set(value As enumSistemaOrigem)
            _SistemaOrigem = value
        End Set
    End Property

    Public Property Erros As String
        Get
            Return _Erros
        End Get
        Set(value As String)
            _Erros = value
        End Set
    End Property

#End Region

End Class
