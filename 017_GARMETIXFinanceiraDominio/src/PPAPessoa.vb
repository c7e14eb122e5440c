' Carries the registration data of one person: numeric identifiers, identity document details,
' address, phone numbers, e-mail, registration number, job title and an integration flag. Every
' public property is a direct pass-through to its own private field, with no validation, trimming
' or derived values, so whatever a caller writes is read back as is. Only IntegradoGD carries a
' DataMember attribute, which gives it the serialized name INTEGRADO_GD; the other members have no
' name mapping of their own here.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core


''' <summary>
''' Classe que representa uma pessoa cadastrada no SOF 
''' </summary>
''' <remarks></remarks>
Public Class PPAPessoa
    Inherits EntidadeBase(Of PPAFornecedor)

#Region " Propriedades Privadas "
    Dim _cdPessoa As Integer
    Dim _cdUnidadeGestora As Short
    ''' <summary>
    ''' The CPF is kept as a Decimal, which stores the digits as a number, so leading zeros are not
    ''' kept in this field; a display form is held separately in _nrCPFFormatado.
    ''' </summary>
    Dim _nrCPF As Decimal
    Dim _nmPessoa As String
    Dim _nrIdentidade As String
    Dim _nmOrgaoEmissor As String
    ''' <summary>
    ''' Date is a value type, so a person with no known issue date reads as Date's default value
    ''' rather than Nothing.
    ''' </summary>
    Dim _dtEmissaoIdentidade As Date
    Dim _nrCRC As String
    Dim _dsEndereco As String
    Dim _dsBairro As String
    Dim _dsCidade As String
    ''' <summary>
    ''' The postal code is an Integer, so leading zeros are dropped, and a code written as text with
    ''' a hyphen must be turned into plain digits before it is assigned.
    ''' </summary>
    Dim _cdCEP As Integer
    Dim _sgUF As String
    Dim _nrTelefoneResidencial As String
    Dim _nrTelefoneComercial As String
    Dim _nrTelefoneCelular As String
    Dim _dsEnderecoEletronico As String
    ''' <summary>
    ''' Set independently of _nrCPF; neither setter updates the other, so a caller who changes one
    ''' must change both to keep them in step.
    ''' </summary>
    Dim _nrCPFFormatado As String
    Dim _nrMatricula As String
    ''' <summary>
    ''' A new instance holds this enum's zero value until a caller sets it.
    ''' </summary>
    Dim _tipoIdentificadorPessoa As TipoIdentificadorPessoaEnum
    Dim _dsCargo As String
    ''' <summary>
    ''' Held as text rather than a Boolean, so callers compare it against whatever string values
    ''' their data source uses.
    ''' </summary>
    Dim _IntegradoGD As String

#End Region

#Region " Propriedades Públicas "

    Public Property cdPessoa As Integer
        Get
            Return _cdPessoa
        End Get
        Set(ByVal value As Integer)
            _cdPessoa = value
        End Set
    End Property
    Public Property cdUnidadeGestora As Short
        Get
            Return _cdUnidadeGestora
        End Get
        Set(ByVal value As Short)
            _cdUnidadeGestora = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the raw numeric CPF; no check digit or length validation happens here.
    ''' </summary>
    Public Property nrCPF As Decimal
        Get
            Return _nrCPF
        End Get
        Set(ByVal value As Decimal)
            _nrCPF = value
        End Set
    End Property
    Public Property nmPessoa As String
        Get
            Return _nmPessoa
        End Get
        Set(ByVal value As String)
            _nmPessoa = value
        End Set
    End Property
    Public Property nrIdentidade As String
        Get
            Return _nrIdentidade
        End Get
        Set(ByVal value As String)
            _nrIdentidade = value
        End Set
    End Property
    Public Property nmOrgaoEmissor As String
        Get
            Return _nmOrgaoEmissor
        End Get
        Set(ByVal value As String)
            _nmOrgaoEmissor = value
        End Set
    End Property
    Public Property dtEmissaoIdentidade As Date
        Get
            Return _dtEmissaoIdentidade
        End Get
        Set(ByVal value As Date)
            _dtEmissaoIdentidade = value
        End Set
    End Property
    Public Property nrCRC As String
        Get
            Return _nrCRC
        End Get
        Set(ByVal value As String)
            _nrCRC = value
        End Set
    End Property
    Public Property dsEndereco As String
        Get
            Return _dsEndereco
        End Get
        Set(ByVal value As String)
            _dsEndereco = value
        End Set
    End Property
    Public Property dsBairro As String
        Get
            Return _dsBairro
        End Get
        Set(ByVal value As String)
            _dsBairro = value
        End Set
    End Property
    Public Property dsCidade As String
        Get
            Return _dsCidade
        End Get
        Set(ByVal value As String)
            _dsCidade = value
        End Set
    End Property
    Public Property cdCEP As Integer
        Get
            Return _cdCEP
        End Get
        Set(ByVal value As Integer)
            _cdCEP = value
        End Set
    End Property
    Public Property sgUF As String
        Get
            Return _sgUF
        End Get
        Set(ByVal value As String)
            _sgUF = value
        End Set
    End Property
    Public Property nrTelefoneResidencial As String
        Get
            Return _nrTelefoneResidencial
        End Get
        Set(ByVal value As String)
            _nrTelefoneResidencial = value
        End Set
    End Property
    Public Property nrTelefoneComercial As String
        Get
            Return _nrTelefoneComercial
        End Get
        Set(ByVal value As String)
            _nrTelefoneComercial = value
        End Set
    End Property
    Public Property nrTelefoneCelular As String
        Get
            Return _nrTelefoneCelular
        End Get
        Set(ByVal value As String)
            _nrTelefoneCelular = value
        End Set
    End Property
    Public Property dsEnderecoEletronico As String
        Get
            Return _dsEnderecoEletronico
        End Get
        Set(ByVal value As String)
            _dsEnderecoEletronico = value
        End Set
    End Property
    Public Property nrCPFFormatado As String
        Get
            Return _nrCPFFormatado
        End Get
        Set(ByVal value As String)
            _nrCPFFormatado = value
        End Set
    End Property
    Public Property nrMatricula As String
        Get
            Return _nrMatricula
        End Get
        Set(ByVal value As String)
            _nrMatricula = value
        End Set
    End Property
    Public Property tipoIdentificadorPessoa As TipoIdentificadorPessoaEnum
        Get
            Return _tipoIdentificadorPessoa
        End Get
        Set(ByVal value As TipoIdentificadorPessoaEnum)
            _tipoIdentificadorPessoa = value
        End Set
    End Property

    Public Property dsCargo As String
        Get
            Return _dsCargo
        End Get
        Set(ByVal value As String)
            _dsCargo = value
        End Set
    End Property

    ''' <summary>
    ''' Gives this member the key INTEGRADO_GD when a DataContract serializer writes it, so renaming
    ''' the property leaves the serialized key unchanged, while changing this Name changes it.
    ''' </summary>
    <System.Runtime.Serialization.DataMember(Name:="INTEGRADO_GD")>
    Public Property IntegradoGD() As String
        Get
            Return _IntegradoGD
        End Get
        Set(ByVal value As String)
            _IntegradoGD = value
        End Set
    End Property
#End Region

End Class
