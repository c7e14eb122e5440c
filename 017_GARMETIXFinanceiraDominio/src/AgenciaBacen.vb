' Holds one bank-branch record as a plain entity built on EntidadeBase. It stores the bank's
' identifiers, the branch's own CNPJ and code, an active flag, a street address split into parts,
' a municipality code and three dates. Every property simply stores and returns its backing field
' with no checks. The inherited validity check is overridden to accept any instance, so this class
' itself requires no field.
Imports GARMETIX.Financeira.Dominio.Core

Public Class AgenciaBacen
    Inherits EntidadeBase(Of AgenciaBacen)

    Private _CnpjBanco As String
    ''' <summary>
    ''' Stored as Int16, so the bank code can only range from -32768 to 32767.
    ''' </summary>
    Private _CodigoBanco As Int16
    Private _CnpjAgencia As String
    ''' <summary>
    ''' Only Nome starts as an empty string. The other String fields stay Nothing until they are
    ''' set, so callers reading Endereco, CEP and the rest must allow for Nothing.
    ''' </summary>
    Private _Nome As String = ""
    Private _Codigo As Int32
    Private _Ativo As Boolean
    Private _Endereco As String
    Private _Numero As String
    Private _Complemento As String
    Private _Bairro As String
    Private _CEP As String
    ''' <summary>
    ''' The municipality is kept as a numeric code, not as a name.
    ''' </summary>
    Private _Municipio As Int32
    ''' <summary>
    ''' Date fields that are never assigned keep the Date default, so an unset date reads as
    ''' Date.MinValue (1 Jan 0001).
    ''' </summary>
    Private _DataInicio As Date
    Private _DataUltimaImportacao As Date
    Private _DataInclusao As Date
    Property CnpjBanco() As String
        Get
            Return _CnpjBanco
        End Get
        Set(ByVal value As String)
            _CnpjBanco = value
        End Set
    End Property
    Property CodigoBanco() As Int16
        Get
            Return _CodigoBanco
        End Get
        Set(ByVal value As Int16)
            _CodigoBanco = value
        End Set
    End Property
    Property CnpjAgencia() As String
        Get
            Return _CnpjAgencia
        End Get
        Set(ByVal value As String)
            _CnpjAgencia = value
        End Set
    End Property
    Property Nome() As String
        Get
            Return _Nome
        End Get
        Set(ByVal value As String)
            _Nome = value
        End Set
    End Property
    Property Codigo() As Int32
        Get
            Return _Codigo
        End Get
        Set(ByVal value As Int32)
            _Codigo = value
        End Set
    End Property
    Property Ativo() As Boolean
        Get
            Return _Ativo
        End Get
        Set(ByVal value As Boolean)
            _Ativo = value
        End Set
    End Property
    Property Endereco() As String
        Get
            Return _Endereco
        End Get
        Set(ByVal value As String)
            _Endereco = value
        End Set
    End Property
    Property Numero() As String
        Get
            Return _Numero
        End Get
        Set(ByVal value As String)
            _Numero = value
        End Set
    End Property
    Property Complemento() As String
        Get
            Return _Complemento
        End Get
        Set(ByVal value As String)
            _Complemento = value
        End Set
    End Property
    Property Bairro() As String
        Get
            Return _Bairro
        End Get
        Set(ByVal value As String)
            _Bairro = value
        End Set
    End Property
    Property CEP() As String
        Get
            Return _CEP
        End Get
        Set(ByVal value As String)
            _CEP = value
        End Set
    End Property
    Property Municipio() As Int32
        Get
            Return _Municipio
        End Get
        Set(ByVal value As Int32)
            _Municipio = value
        End Set
    End Property
    Property DataInicio() As Date
        Get
            Return _DataInicio
        End Get
        Set(ByVal value As Date)
            _DataInicio = value
        End Set
    End Property

    Property DataUltimaImportacao() As Date
        Get
            Return _DataUltimaImportacao
        End Get
        Set(ByVal value As Date)
            _DataUltimaImportacao = value
        End Set
    End Property
    Property DataInclusao() As Date
        Get
            Return _DataInclusao
        End Get
        Set(ByVal value As Date)
            _DataInclusao = value
        End Set
    End Property


    ''' <summary>
    ''' Accepts every instance without checking any property, so an empty or partly filled branch
    ''' still reports as valid.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
