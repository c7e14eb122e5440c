Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' A published queue item: a liquidation of a commitment with its due date. This class declares
''' no validation rules of its own.
''' </summary>
Public Class OrdemCronologicaPublicacao
    Inherits EntidadeBase(Of OrdemCronologicaPublicacao)

    ''' <summary>
    ''' Utilizado na chave do DatagridView para alterar o item na tela.
    ''' </summary>
    Public Property CodigoUnidadeGestoraOrdemCronologica As Int16

#Disable Warning
    ''' <summary>
    ''' Obtém ou define o códico
    ''' </summary>
    ''' <returns>Código</returns>
    <Runtime.Serialization.DataMember(Name:="CodigoOrdemCronologica")>
    Public Property Codigo As Integer
#Enable Warning

    ''' <summary>
    ''' Obtém ou define a descrição
    ''' </summary>
    ''' <returns>Descrição</returns>
    <Runtime.Serialization.DataMember(Name:="DescricaoOrdemCronologica")>
    Public Property Descricao As String

    ''' <summary>
    ''' Obtém ou define a ordem
    ''' </summary>
    ''' <returns>Ordem</returns>
    <Runtime.Serialization.DataMember(Name:="OrdenacaoOrdemCronologica")>
    Public Property Ordem As Int16

    ''' <summary>
    ''' Serialized as cdUnidadeGestora. CodigoUnidadeGestoraOrdemCronologica above carries no
    ''' DataMember name.
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Int16

    ''' <summary>
    ''' Holds a year as a Short, even though its serialized name starts with "dt".
    ''' </summary>
    <Runtime.Serialization.DataMember(name:="dtAnoEmissao")>
    Public Property AnoEmissao As Short


    <Runtime.Serialization.DataMember(name:="nrEmpenho")>
    Public Property NumeroEmpenho As String

    <Runtime.Serialization.DataMember(name:="nrSequenciaLiquidacao")>
    Public Property NumeroSequenciaLiquidacao As Integer

    <Runtime.Serialization.DataMember(name:="dtLiquidacao")>
    Public Property DataLiquidacao As Date

    ''' <summary>
    ''' Not nullable, so an unset value stays at Date.MinValue.
    ''' </summary>
    <Runtime.Serialization.DataMember(name:="dtVencimento")>
    Public Property DataVencimento As Date

    ''' <summary>
    ''' Already formatted text, not a Date; nothing here parses or checks it.
    ''' </summary>
    <Runtime.Serialization.DataMember(name:="dtEmissaoDoctoFormatado")>
    Public Property DataEmisaoDocumentoLiquidacao As String

    <Runtime.Serialization.DataMember(name:="idTipoDocumento")>
    Public Property TipoDocumento As Integer

End Class
