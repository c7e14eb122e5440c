' Flattens a supplier record into one serializable object: its coded fields, resolved address
' text, and FluentValidation result and cascade-mode slots. Every member is a settable
' auto-property with no logic, so callers fill and read it field by field.
Imports SULib.Extensao
Imports System.ComponentModel.DataAnnotations
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Base

''' <summary>
''' Serializable lets the runtime serializer copy the backing fields of the auto-properties.
''' </summary>
<Serializable()>
Public Class PPAFornecedorViewModel

    Public Property cdUnidadeGestora As Int16
    Public Property cdFornecedor As Int32
    Public Property nmFornecedor As String
    Public Property nmFantasia As String
    Public Property idTipoFornecedor As Int16
    ''' <summary>
    ''' The document number is stored as Decimal, so leading zeros are dropped and must be padded
    ''' back when it is formatted.
    ''' </summary>
    Public Property nrCgcCpf As Decimal
    Public Property nrInscricaoEstadual As String
    Public Property nrInscricaoMunicipal As String
    Public Property cdAtividade As Int16
    Public Property nrTelefone As String
    Public Property nrFaxTelex As String
    Public Property edInternet As String
    Public Property nmContato As String
    Public Property cdLogradouro As Int32
    Public Property nrSegmento As Int16
    Public Property nrLogradouro As String
    Public Property dtAnoCriacao As Int16
    Public Property nrPIS As Decimal
    Public Property cdCI As Decimal
    Public Property cdGrupoCboCargo As Int32
    Public Property cdCboCargo As Int16
    Public Property cdContaContabilCompensado As Int32
    Public Property cdNaturezaCredito As Int16
    Public Property idTipoFornecimento As String
    Public Property idOperacao As String
    Public Property idAptoReceberRecursosAntecipados As Int16
    Public Property dsHASH As String
    Public Property idTipoInstituicaoCredora As Int16
    ''' <summary>
    ''' These non-nullable DateTime fields hold DateTime.MinValue until set.
    ''' </summary>
    Public Property dtInclusao As DateTime
    Public Property dtAlteracao As DateTime


    ''' <summary>
    ''' Address text is kept beside cdLogradouro; CEP is Int32, so its leading zeros are lost too.
    ''' </summary>
    Public Property Logradouro As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property CEP As Int32
    Public Property UF As String


    Public Property ValidationResult As FluentValidation.Results.ValidationResult

    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
