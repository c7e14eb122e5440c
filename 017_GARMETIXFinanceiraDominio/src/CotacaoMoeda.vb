' Records a currency quote: the currency code, the rate as a Decimal, the quote date and the
' update date. EhValido calls Validar, which registers the rule on CodigoMoeda and then runs the
' inherited Validate on this instance. The result is stored in ValidationResult before IsValid is
' read.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio.Core

Public Class CotacaoMoeda
    Inherits EntidadeBase(Of CotacaoMoeda)

    Private _CodigoMoeda As Int32
    ''' <summary>
    ''' Decimal keeps the rate exact in base ten, avoiding the rounding that Double would introduce.
    ''' </summary>
    Private _Cotacao As Decimal
    Private _DataCotacao As System.DateTime
    Private _DataAtualizacao As System.DateTime

    <DataMember(Name:="ID_MOEDA")>
    Public Property CodigoMoeda() As Int32
        Get
            Return _CodigoMoeda
        End Get
        Set(ByVal value As Int32)
            _CodigoMoeda = value
        End Set
    End Property

    <DataMember(Name:="COTACAO")>
    Public Property Cotacao() As Decimal
        Get
            Return _Cotacao
        End Get
        Set(ByVal value As Decimal)
            _Cotacao = value
        End Set
    End Property

    <DataMember(Name:="DATA_COTACAO")>
    Public Property DataCotacao() As System.DateTime
        Get
            Return _DataCotacao
        End Get
        Set(ByVal value As System.DateTime)
            _DataCotacao = value
        End Set
    End Property

    <DataMember(Name:="DATA_ATUALIZACAO")>
    Public Property DataAtualizacao() As System.DateTime
        Get
            Return _DataAtualizacao
        End Get
        Set(ByVal value As System.DateTime)
            _DataAtualizacao = value
        End Set
    End Property

    Private Sub Validar()

        ValidarCodigoMoeda()

        ValidationResult = MyBase.Validate(Me)

    End Sub

    Public Overloads Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

    Private Sub ValidarCodigoMoeda()
        ' GreaterThan(0) rejects both zero and negative values. A CodigoMoeda of 0, which is also
        ' the value of an unset field, makes EhValido return False with this message, while 1
        ' passes.
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.CodigoMoeda).GreaterThan(0), "A 'Moeda' deve ser informada.")
    End Sub

End Class
