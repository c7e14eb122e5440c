' Holds a supplier's bank account for a management unit: unit, supplier, bank, agency and its
' check digit, account number and its check digit, account type and identified-deposit data. Most
' properties wrap private fields and carry DataMember names for serialization. The digit and
' identified-deposit code properties are auto-properties that start as empty strings. EhValido is
' overridden to accept every instance without checking anything.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
''' <summary>
''' Modelo referente ao conceito ContaCorrenteFornecedor do domínio do negócio
''' </summary>
Public Class ContaCorrenteFornecedor
    Inherits EntidadeBase(Of ContaCorrenteFornecedor)

#Region "ATRIBUTOS"
    Private _CodigoUnidadeGestora As Integer
    Private _CodigoFornecedor As Integer
    Private _CodigoBanco As Integer
    Private _CodigoAgencia As Integer
    ''' <summary>
    ''' Decimal holds account numbers beyond the Integer range that the other codes use.
    ''' </summary>
    Private _NumeroContaCorrente As Decimal
    Private _TipoContaCorrente As Integer
    Private _idDepositoIdentificado As Integer
#End Region

#Region "PROPRIEDADES"

    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Integer
        Get
            Return _CodigoUnidadeGestora
        End Get
        Set(value As Integer)
            _CodigoUnidadeGestora = value
        End Set
    End Property

    <DataMember(Name:="cdFornecedor")>
    Public Property CodigoFornecedor As Integer
        Get
            Return _CodigoFornecedor
        End Get
        Set(value As Integer)
            _CodigoFornecedor = value
        End Set
    End Property

    <DataMember(Name:="cdBanco")>
    Public Property CodigoBanco As Integer
        Get
            Return _CodigoBanco
        End Get
        Set(value As Integer)
            _CodigoBanco = value
        End Set
    End Property

    <DataMember(Name:="cdAgencia")>
    Public Property CodigoAgencia As Integer
        Get
            Return _CodigoAgencia
        End Get
        Set(value As Integer)
            _CodigoAgencia = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as "" so a new instance has no Nothing here unless a caller assigns it.
    ''' </summary>
    <DataMember(Name:="dgAgencia")>
    Public Property DigitoAgencia As String = ""

    <DataMember(Name:="cdContaCorrente")>
    Public Property NumeroContaCorrente As Decimal
        Get
            Return _NumeroContaCorrente
        End Get
        Set(value As Decimal)
            _NumeroContaCorrente = value
        End Set
    End Property

    <DataMember(Name:="dgContaCorrente")>
    Public Property DigitoContaCorrente As String = ""

    <DataMember(Name:="cdtipoContaCorrente")>
    Public Property TipoContaCorrente As Integer
        Get
            Return _TipoContaCorrente
        End Get
        Set(value As Integer)
            _TipoContaCorrente = value
        End Set
    End Property

    <DataMember(Name:="idDepositoIdentificado")>
    Public Property idDepositoIdentificado As Integer
        Get
            Return _idDepositoIdentificado
        End Get
        Set(value As Integer)
            _idDepositoIdentificado = value
        End Set
    End Property

    ''' <summary>
    ''' Text value kept next to the integer idDepositoIdentificado, and each is serialized under its
    ''' own name.
    ''' </summary>
    <DataMember(Name:="cdDepositoIdentificado")>
    Public Property CodigoDepositoIdentificado As String = ""

    ''' <summary>
    ''' Has no DataMember attribute, unlike the other properties.
    ''' </summary>
    Public Property Padrao As String = ""
#End Region

#Region "FUNÇÕES"
    ''' <summary>
    ''' Always True because no rule is registered, so any combination of values passes, including
    ''' all zeros.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
#End Region

End Class
