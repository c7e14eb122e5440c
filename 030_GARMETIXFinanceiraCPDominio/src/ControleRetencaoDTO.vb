' Describes one retention-control entry that links an originating commitment (unit, number, year)
' to an extra-budgetary document. It also carries that entry's resource source, application,
' retention code, account, original value and balance. Each property has a DataMember name
' matching a short column-style key, so data-contract serialization uses those keys instead of the
' property names.
Imports System.Runtime.Serialization

Public Class ControleRetencaoDTO

    <DataMember(name:="cdUnidadeGestoraOrigem")>
    Public Property UnidadeGestoraOrigem As Int32

    <DataMember(name:="nrEmpenhoOrigem")>
    Public Property NumeroEmpenhoOrigem As String

    <DataMember(name:="dtAnoEmissaoOrigem")>
    Public Property AnoEmissaoEmpenhoOrigem As Int32

    <DataMember(name:="nrSequenciaControleRetencao")>
    Public Property NumeroSequenciaControleRetencao As Int64

    <DataMember(name:="cdFonteRecurso")>
    Public Property CodigoFonteRecurso As Int32

    <DataMember(name:="dsFonte")>
    Public Property DescricaoFonteRecurso As String

    ''' <summary>
    ''' The serialized name is cdAplicacao, even though the property name repeats the word Codigo.
    ''' </summary>
    <DataMember(name:="cdAplicacao")>
    Public Property CodigoCodigoAplicacao As Int32

    <DataMember(name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestoraDocumentoExtra As Int32

    <DataMember(name:="dtAnoEmissaoDoctoExtra")>
    Public Property AnoEmissaoDocumentoExtra As Int32

    <DataMember(name:="nrDocumentoExtra")>
    Public Property NumeroDocumentoExtra As Int32

    <DataMember(name:="cdRetencao")>
    Public Property CodigoRetencao As Int32

    <DataMember(name:="cdContaContabil")>
    Public Property CodigoContaContabil As Int32

    <DataMember(name:="dsRetencao")>
    Public Property DescricaoRetencao As String

    <DataMember(name:="TipoRetencao")>
    Public Property TipoRetencao As String

    ''' <summary>
    ''' This is serialized simply as Tipo and is separate from TipoRetencao above, so the two must
    ''' not be swapped when mapping by name.
    ''' </summary>
    <DataMember(name:="Tipo")>
    Public Property TipoDocumento As String

    ''' <summary>
    ''' The balance and original value are Decimal, unlike the Double amounts used in the annex row
    ''' classes.
    ''' </summary>
    <DataMember(name:="vlSaldo")>
    Public Property vlSaldo As Decimal

    <DataMember(name:="vlOriginal")>
    Public Property vlOriginal As Decimal

End Class
