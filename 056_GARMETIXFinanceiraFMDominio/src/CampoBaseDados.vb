' Describes one database column used for formatting: its code, its location (bank, table and
' column), its type, size and decimals, its record-section flags and its effective date. It is an
' entity whose validation accepts every instance.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Public Class CampoBaseDados
    Inherits EntidadeBase(Of CampoBaseDados)

    <DataMember(Name:="cdCampo")>
    Public Property Codigo As CamposFormatacaoOB
    <DataMember(Name:="dsCampo")>
    Public Property Descricao As String
    <DataMember(Name:="nmBanco")>
    Public Property Banco As String
    <DataMember(Name:="nmTabela")>
    Public Property Tabela As String
    <DataMember(Name:="nmCampo")>
    Public Property Campo As String
    <DataMember(Name:="tpCampo")>
    Public Property Tipo As String
    <DataMember(Name:="nrTamanhoCampo")>
    Public Property Tamanho As Short
    <DataMember(Name:="nrDecimaisCampo")>
    Public Property NumeroDecimais As Short
    ''' <summary>
    ''' These in-prefixed string properties have no DataMember name, unlike the column metadata
    ''' above.
    ''' </summary>
    Public Property inEnvio As String
    Public Property inRetorno As String
    Public Property inHeaderArquivo As String
    Public Property inHeaderLote As String
    Public Property inDetalhe As String
    Public Property inSegmento As String
    Public Property inTrailerLote As String
    Public Property inTrailerArquivo As String
    <DataMember(Name:="dtVigencia")>
    Public Property Vigencia As Date
    Public Property idSituacao As Short



    ''' <summary>
    ''' Always returns True, so no property is checked before the entity counts as valid.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True

    End Function
End Class
