' Carries one bank reconciliation movement: the unit, the movement date and value, the revenue,
' expense and commitment references, the posting sequence numbers, the history codes, the account
' data and the user, each with a serialized key name set per property. Option Strict On means any
' narrowing assignment, such as an Integer into one of the Short fields, needs an explicit
' conversion.
Option Strict On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ConciliacaoBancariaDTO
    Inherits EntidadeBase(Of ConciliacaoBancariaDTO)

    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Short
    <DataMember(Name:="dtMovimento")>
    Public Property DataMovimento As Date
    ''' <summary>
    ''' The reconciliation day and month are separate Short numbers, so a day such as 15 and a month
    ''' such as 3 are set independently. The full DataConciliacao below has no serialized name.
    ''' </summary>
    <DataMember(Name:="dtDiaConciliacao")>
    Public Property DiaConciliacao As Short
    <DataMember(Name:="dtMesConciliacao")>
    Public Property MesConciliacao As Short
    <DataMember(Name:="vlMovimento")>
    Public Property Valor As Decimal
    <DataMember(Name:="cdReceita")>
    Public Property CodigoReceita As Integer
    <DataMember(Name:="cdDespesa")>
    Public Property CodigoDespesa As Integer
    <DataMember(Name:="idEmpenho")>
    Public Property TipoEmpenho As Short
    <DataMember(Name:="dtAnoEmissao")>
    Public Property AnoEmissaoEmpenho As Short
    <DataMember(Name:="nrEmpenho")>
    Public Property NumeroEmpenho As String
    <DataMember(Name:="nrSequencia")>
    Public Property NumeroLancamento As Integer
    <DataMember(Name:="nrSequenciaSistema")>
    Public Property NumeroLancamentoSistema As Integer
    Public Property idMovConciliado As String

    Public Property ComplementoHistorico As String
    Public Property HistoricoPadrao As String
    'Acrescentados para listagem tela conciliacao
    <DataMember(Name:="dtAtual")>
    Public Property DataOperacao As Date

    Public Property DataConciliacao As Date

    <DataMember(Name:="cdContaContabil")>
    Public Property CodigoContaContabil As Integer
    Public Property TipoMovimento As String
    Public Property Situacao As String
    Public Property NomeUsuario As String
    'Parametro para Consulta de Historico
    <DataMember(Name:="cdTipoMovimento")>
    Public Property CodigoTipoMovimento As enumHistoricoPadrao
    <DataMember(Name:="cdHistoricoPadrao")>
    Public Property CodigoHistoricoPadrao As enumHistoricoPadrao
    ' cdContraPartida
    <DataMember(Name:="cdContraPartida")>
    Public Property CodigoContraPartida As Integer

    <DataMember(Name:="nrDocumentoPagto")>
    Public Property NumeroDocumento As String
    <DataMember(Name:="idDocumentoPagto")>
    Public Property TipoDocumento As Integer
    Public Property NrSequenciaOrigem As Integer
    <DataMember(Name:="dtExercicioOrigem")>
    Public Property ExercicioOrigem As Integer
    ''' <summary>
    ''' This is serialized as cdEmenta despite the property name; the serialized form carries that
    ''' key, not the property name.
    ''' </summary>
    <DataMember(Name:="cdEmenta")>
    Public Property NumeroSequenciaTCE As Short
    <DataMember(Name:="cdHistoricoSistema")>
    Public Property CodigoHistoricoSistema As Integer
    <DataMember(Name:="nrComplHistorico")>
    Public Property NumeroComplementoHistorico As Integer
    <DataMember(Name:="cdUsuario")>
    Public Property CodigoUsuario As Integer
    <DataMember(Name:="cdAgencia")>
    Public Property Agencia As String
    <DataMember(Name:="cdContaCorrente")>
    Public Property ContaCorrente As String

    Public Property StatusBloqueio As String
    ''' <summary>
    ''' This Integer movement id is serialized as idMovimentacaoConciliado and is separate from the
    ''' String property idMovConciliado above, which has no serialized name.
    ''' </summary>
    <DataMember(Name:="idMovimentacaoConciliado")>
    Public Property IdMovimentacao As Integer
    <DataMember(Name:="cdTipoMovimentoPai")>
    Public Property CodigoTipoMovimentoPai As enumHistoricoPadrao

End Class
