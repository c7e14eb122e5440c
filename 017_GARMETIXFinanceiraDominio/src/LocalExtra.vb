Imports System.Runtime.Serialization

''' <summary>
''' Representação da entidade LocalExtra
''' </summary>
''' <remarks></remarks>
Public Class LocalExtra
	''' <summary>
	''' Construtor padrão da entidade
	''' </summary>
	Public Sub New()
	End Sub
    ''' <summary>
    ''' Código da Unidade Gestora
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Short

    ''' <summary>
    ''' Código do Fornecedor
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdFornecedor")>
    Public Property CodigoFornecedor As Integer

    ''' <summary>
    ''' Logradouro
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="nmLogradouro")>
    Public Property Logradouro As String

    ''' <summary>
    ''' Bairro
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="nmBairro")>
    Public Property Bairro As String

    ''' <summary>
    ''' Cidade
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="nmCidade")>
    Public Property Cidade As String

    ''' <summary>
    ''' CEP
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="cdCEP")>
    Public Property CEP As Integer

	''' <summary>
	''' No validation runs on this class, so the length and case of the state code are not checked
	''' here. The wire name sgUF must stay unchanged for serialized data to bind.
	''' </summary>
	<DataMember(Name:="sgUF")>
	Public Property UF As String
End Class
