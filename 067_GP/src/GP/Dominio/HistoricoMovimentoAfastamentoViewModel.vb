' Extends the absence history record with fields marked NotPersist that carry display and
' vacation-interruption state, plus two helpers that read the inherited start and end dates. An
' unset end date is the DateTime default (Nothing), and both helpers treat it as an absence still
' open. ContemData then counts every later date as inside, and Periodo prints only the start.
Namespace GP.Dominio
    Public Class HistoricoMovimentoAfastamentoViewModel
        Inherits HistoricoAfastamentoModel

        <NotPersist>
        Public Property DescricaoMotivoAfastamento As String
        <NotPersist>
        Public Property TotalDiasAfastamento As Integer
        <NotPersist>
        Public Property Cedido As Boolean
        <NotPersist>
        Public Property Bloqueado As Boolean
        <NotPersist>
        Public Property InAfastamentoMaternidade As Boolean
        <NotPersist>
        Public Property DsEspecieBeneficioINSS As String
        <NotPersist>
        Public Property InOrigemBancoDados As Boolean
        <NotPersist>
        Public Property PossuiRetornoAutomaticoDeInterrupcaoDeFerias As Boolean
        <NotPersist>
        Public Property DtInicioAfastamentoOriginal As DateTime
        <NotPersist>
        Public Property CdMotivoAfastamentoInterrupcaoFerias As Integer
        <NotPersist>
        Public Property DtInicioAfastamentoInterrupcaoFerias As DateTime
        <NotPersist>
        Public Property ExcluirInterrupcaoFerias As Boolean
        <NotPersist>
        Public Property InterrupcaoDeFerias As Boolean
        <NotPersist>
        Public Property InterrupcaoDeFeriasAplicada As Boolean
        <NotPersist>
        Public Property DataInterrupcaoFerias As DateTime
        <NotPersist>
        Public Property DtInicioConcessaoFerias As DateTime
        <NotPersist>
        Public Property DtFimConcessaoFerias As DateTime
        <NotPersist>
        Public Property DtInicioConcessaoFeriasExcluir As DateTime
        <NotPersist>
        Public Property DtFimConcessaoFeriasExcluir As DateTime
        <NotPersist>
        Public Property DataPrevisaoRetorno As DateTime
        <NotPersist>
        Public Property NrProcessoJudBeneficio As String
        <NotPersist>
        Public Property IdMotivoAfastamentoeSocial As Integer
        <NotPersist>
        Public Property CodMotivoAfastamentoeSocial As Integer
        <NotPersist>
        Public Property IdMotAfasteSocialAnt As Integer
        <NotPersist>
        Public Property ESocialCampoItemCdItem As String
        <NotPersist>
        Public Property MarcarComoInGerouBeneficio As Boolean

        ''' <summary>
        '''  Utilizado para gerar afastamentos manualmente para o eSocial, eles não serão sincronizados.
        ''' </summary>
        ''' <remarks>Vide SATINT-182</remarks>
        <NotPersist>
        Public Property InAfastPreliminar As Short

        <NotPersist>
        Public Property DtAfastPreliminar As DateTime


        Public Function ContemData(ByVal data As DateTime) As Boolean
            ' A DateTime compared to Nothing equals its default value, so an absence with no end
            ' becomes unbounded through DateTime.MaxValue.
            Dim dataFim = If(Me.DtFimAfastamento = Nothing, DateTime.MaxValue, Me.DtFimAfastamento)

            ' Both bounds are inclusive and compared with their time part. If the end holds
            ' midnight, a moment later that same day counts as outside.
            Return data >= Me.DtInicioAfastamento AndAlso data <= dataFim
        End Function

        Public Function Periodo() As String
            ' The format string goes through the current culture, so "/" becomes that culture's
            ' date separator. A closed absence gives "start até end", and an open one gives just
            ' the start.
            Return String.Format("{0:dd/MM/yyyy}", Me.DtInicioAfastamento) & If(Me.DtFimAfastamento <> Nothing, String.Format(" até {0:dd/MM/yyyy}", Me.DtFimAfastamento), "")
        End Function

    End Class

End Namespace
