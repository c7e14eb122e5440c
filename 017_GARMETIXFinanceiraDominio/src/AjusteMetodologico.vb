' Carries one bimester's methodological adjustments (precatory payments, RPPS adjustments and
' other adjustments) as Double amounts keyed by an Int32 bimester number. EhValido drives
' validation by calling Validar. Validar first registers the FluentValidation rules through
' RuleFor, then runs the inherited Validate on this same instance. The outcome is stored in
' ValidationResult, and its IsValid is what EhValido returns.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio.Core

Public Class AjusteMetodologico
    Inherits EntidadeBase(Of AjusteMetodologico)

    Private _Bimestre As Int32
    Private _PagamentoPrecatorios As Double
    Private _AjustesRPPS As Double
    Private _OutrosAjustes As Double

    ''' <summary>
    ''' DataMember names give the serialized keys in upper snake case, for example BIMESTRE for this
    ''' property.
    ''' </summary>
    <DataMember(Name:="BIMESTRE")>
    Public Property Bimestre() As Int32
        Get
            Return _Bimestre
        End Get
        Set(ByVal value As Int32)
            _Bimestre = value
        End Set
    End Property


    <DataMember(Name:="PAGAMENTO_PRECATORIOS")>
    Public Property PagamentoPrecatorios() As Double
        Get
            Return _PagamentoPrecatorios
        End Get
        Set(ByVal value As Double)
            _PagamentoPrecatorios = value
        End Set
    End Property

    <DataMember(Name:="AJUSTES_RPPS")>
    Public Property AjustesRPPS() As Double
        Get
            Return _AjustesRPPS
        End Get
        Set(ByVal value As Double)
            _AjustesRPPS = value
        End Set
    End Property

    <DataMember(Name:="OUTROS_AJUSTES")>
    Public Property OutrosAjustes() As Double
        Get
            Return _OutrosAjustes
        End Get
        Set(ByVal value As Double)
            _OutrosAjustes = value
        End Set
    End Property

    ''' <summary>
    ''' The rules must be registered before MyBase.Validate runs, because otherwise Validate has
    ''' nothing to check.
    ''' </summary>
    Private Sub Validar()
        ValidacaoBimestre()
        ValidationResult = MyBase.Validate(Me)
    End Sub

    Private Sub ValidacaoBimestre()
        ' Each rule gets its own message through WithMessage, which replaces FluentValidation's
        ' default text for that property.
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.Bimestre).NotNull(), "A opção 'Bimestre' é obrigatória")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.PagamentoPrecatorios).NotNull(), "O campo PAGAMENTO_PRECATORIOS é obrigatório")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.AjustesRPPS).NotNull(), "O campo AJUSTES_RPPS é obrigatório")
        DefaultValidatorOptions.WithMessage(RuleFor(Function(x) x.OutrosAjustes).NotNull(), "O campo OUTROS_AJUSTES é obrigatório")
    End Sub

    Public Overloads Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
