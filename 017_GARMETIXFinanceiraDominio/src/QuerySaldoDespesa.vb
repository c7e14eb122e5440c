' Carries the figures of one expense balance query as a plain value holder with no calculation of
' its own. Seven amounts are fixed when the object is built and can then only be read. Six further
' amounts start at zero and are filled in afterwards through their setters. Validation is
' bypassed, so any combination of values is accepted.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

''' <summary>
''' Classe de Dominio para retornar o resultado da query de Saldo de Despesa utilizado para apresentar o Modal de Saldo de Despesa
''' </summary>
Public Class QuerySaldoDespesa
    Inherits EntidadeBase(Of QuerySaldoDespesa)

    ''' <summary>
    ''' These seven fields, together with _Saldo, are written only by the parameterized constructor
    ''' and exposed through read-only properties, so after construction they cannot change.
    ''' </summary>
    Private _SomaSaldoDotacao As Decimal
    Private _Orcado As Decimal
    Private _Suplementado As Decimal
    Private _CreditoExtraOrd As Decimal
    Private _CreditoEspecial As Decimal
    Private _SaldoOrcado As Decimal

    Private _Saldo As Decimal
    ''' <summary>
    ''' These six fields are not touched by either constructor, so they stay at zero until the
    ''' caller assigns them through the matching writable properties.
    ''' </summary>
    Private _SaldoBloqueado As Decimal
    Private _SaldoEmLiquidacaoDisponivel As Decimal
    Private _SaldoLiquidadoDisponivel As Decimal
    Private _SaldoPagoMenosEstorno As Decimal
    Private _SaldoReservaDeDotacaoMenosEstorno As Decimal
    Private _SaldoEmpenhadoLiquido As Decimal

    ''' <summary>
    ''' Construtor de uma instância da classe. 
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument into its field without checking sign or range. All seven parameters are
    ''' Decimal, so passing them by position in the wrong order still compiles and silently swaps
    ''' values. Use named arguments when calling it. The parameterless constructor leaves all
    ''' thirteen amounts at zero.
    ''' </summary>
    Public Sub New(SomaSaldoDotacao As Decimal, Orcado As Decimal,
                   Suplementado As Decimal, CreditoExtraOrd As Decimal,
                   CreditoEspecial As Decimal,
                   SaldoOrcado As Decimal,
                   Saldo As Decimal)
        Me._SomaSaldoDotacao = SomaSaldoDotacao
        Me._Orcado = Orcado
        Me._Suplementado = Suplementado
        Me._CreditoExtraOrd = CreditoExtraOrd
        Me._CreditoEspecial = CreditoEspecial
        Me._SaldoOrcado = SaldoOrcado
        Me._Saldo = Saldo
    End Sub

    Public ReadOnly Property SomaSaldoDotacao As Decimal
        Get
            Return _SomaSaldoDotacao
        End Get
    End Property

    Public ReadOnly Property Orcado As Decimal
        Get
            Return _Orcado
        End Get
    End Property

    Public ReadOnly Property Suplementado As Decimal
        Get
            Return _Suplementado
        End Get
    End Property

    Public ReadOnly Property CreditoExtraOrd As Decimal
        Get
            Return _CreditoExtraOrd
        End Get
    End Property

    Public ReadOnly Property CreditoEspecial As Decimal
        Get
            Return _CreditoEspecial
        End Get
    End Property

    Public ReadOnly Property SaldoOrcado As Decimal
        Get
            Return _SaldoOrcado
        End Get
    End Property

    Public ReadOnly Property Saldo As Decimal
        Get
            Return _Saldo
        End Get
    End Property

    ''' <summary>
    ''' Unlike the constructor-fed amounts, this and the following balances are open for writing, so
    ''' a caller can fill them after the object exists.
    ''' </summary>
    Public Property SaldoBloqueado As Decimal
        Get
            Return _SaldoBloqueado
        End Get
        Set(value As Decimal)
            _SaldoBloqueado = value
        End Set
    End Property

    Public Property SaldoEmLiquidacaoDisponivel As Decimal
        Get
            Return _SaldoEmLiquidacaoDisponivel
        End Get
        Set(value As Decimal)
            _SaldoEmLiquidacaoDisponivel = value
        End Set
    End Property


    Public Property SaldoLiquidadoDisponivel As Decimal
        Get
            Return _SaldoLiquidadoDisponivel
        End Get
        Set(value As Decimal)
            _SaldoLiquidadoDisponivel = value
        End Set
    End Property


    Public Property SaldoPagoMenosEstorno As Decimal
        Get
            Return _SaldoPagoMenosEstorno
        End Get
        Set(value As Decimal)
            _SaldoPagoMenosEstorno = value
        End Set
    End Property


    Public Property SaldoReservaDeDotacaoMenosEstorno As Decimal
        Get
            Return _SaldoReservaDeDotacaoMenosEstorno
        End Get
        Set(value As Decimal)
            _SaldoReservaDeDotacaoMenosEstorno = value
        End Set
    End Property


    Public Property SaldoEmpenhadoLiquido As Decimal
        Get
            Return _SaldoEmpenhadoLiquido
        End Get
        Set(value As Decimal)
            _SaldoEmpenhadoLiquido = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True without registering any rules or calling Validate, so ValidationResult is never
    ''' updated by this method.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
