''' <summary>
''' Marks the class as serializable so .NET serializers that require the attribute, such as binary
''' serialization, can write its instances. All twelve fields are value types or strings, so they
''' serialize without further attributes. The class holds one movement row: a date, six integer
''' codes and sequence numbers, a TipoValor string, and four Decimal amounts. Each property only
''' stores and returns its field, so no relation between the movement, credit, debit and balance
''' amounts is enforced here.
''' </summary>
<Serializable()>
Public Class ContratoMovimentoViewModel

#Region "Membros privados"

    Private _DataMovimento As Date
    ''' <summary>
    ''' The three sequence numbers NumeroSequenciaContabilizacao, NumeroSequencia and
    ''' NumeroSequenciaSistema are independent fields. Nothing here keeps them in step or unique.
    ''' </summary>
    Private _NumeroSequenciaContabilizacao As Integer
    Private _CodigoTipoMovimento As Integer
    Private _CodigoHistoricoSistema As Integer
    Private _NumeroSequencia As Integer
    Private _NumeroSequenciaSistema As Integer
    Private _NumeroComplementoHistorico As Integer
    ''' <summary>
    ''' TipoValor is free text, and no set of allowed values is checked.
    ''' </summary>
    Private _TipoValor As String
    Private _vlMovimento As Decimal
    Private _vlCredito As Decimal
    Private _vlDebito As Decimal
    ''' <summary>
    ''' vlSaldo is stored, not derived. Setting vlCredito or vlDebito does not update it, so the
    ''' code that fills the row must set it consistently.
    ''' </summary>
    Private _vlSaldo As Decimal

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' If never assigned, DataMovimento stays Date.MinValue and is serialized as that value rather
    ''' than as an absent date.
    ''' </summary>
    Public Property DataMovimento() As Date
        Get
            Return _DataMovimento
        End Get
        Set(ByVal value As Date)
            _DataMovimento = value
        End Set
    End Property

    Public Property NumeroSequenciaContabilizacao() As Integer
        Get
            Return _NumeroSequenciaContabilizacao
        End Get
        Set(ByVal value As Integer)
            _NumeroSequenciaContabilizacao = value
        End Set
    End Property

    Public Property CodigoTipoMovimento() As Integer
        Get
            Return _CodigoTipoMovimento
        End Get
        Set(ByVal value As Integer)
            _CodigoTipoMovimento = value
        End Set
    End Property

    Public Property CodigoHistoricoSistema() As Integer
        Get
            Return _CodigoHistoricoSistema
        End Get
        Set(ByVal value As Integer)
            _CodigoHistoricoSistema = value
        End Set
    End Property

    Public Property NumeroSequencia() As Integer
        Get
            Return _NumeroSequencia
        End Get
        Set(ByVal value As Integer)
            _NumeroSequencia = Value
        End Set
    End Property

    Public Property NumeroSequenciaSistema() As Integer
        Get
            Return _NumeroSequenciaSistema
        End Get
        Set(ByVal value As Integer)
            _NumeroSequenciaSistema = value
        End Set
    End Property

    Public Property NumeroComplementoHistorico() As Integer
        Get
            Return _NumeroComplementoHistorico
        End Get
        Set(ByVal value As Integer)
            _NumeroComplementoHistorico = value
        End Set
    End Property

    Public Property TipoValor() As String
        Get
            Return _TipoValor
        End Get
        Set(ByVal value As String)
            _TipoValor = value
        End Set
    End Property

    Public Property vlMovimento() As Decimal
        Get
            Return _vlMovimento
        End Get
        Set(ByVal value As Decimal)
            _vlMovimento = value
        End Set
    End Property

    Public Property vlCredito() As Decimal
        Get
            Return _vlCredito
        End Get
        Set(ByVal value As Decimal)
            _vlCredito = value
        End Set
    End Property

    Public Property vlDebito() As Decimal
        Get
            Return _vlDebito
        End Get
        Set(ByVal value As Decimal)
            _vlDebito = value
        End Set
    End Property

    Public Property vlSaldo() As Decimal
        Get
            Return _vlSaldo
        End Get
        Set(ByVal value As Decimal)
            _vlSaldo = value
        End Set
    End Property

#End Region

End Class
