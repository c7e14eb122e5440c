' Builds the homologation record of one licitation process from a single query on
' PROCESSOLICITATORIO and its optional complement row, keyed by InfoArquivo.IdProcesso.
' MontaArquivo runs the SQL from MontaSql and fills the edital number, dates and validation data.
' For processes that are not concessions, it then passes a participant info object built from the
' same InfoArquivo to the participant quotation repository and stores that result.
Imports System.Text
Imports [AS].Comum
Imports Torravo.LC.clsFENRETEC_ArquivoService

Public Class clsFENRETEC_ArquivoHomologacaoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoHomologacao, clsFENRETEC_InfoArquivoHomologacao, clsFENRETEC_ArquivoHomologacaoRepository)

    Public Overloads Overrides Function MontaArquivo() As clsFENRETEC_ArquivoHomologacao
        Dim objResult As clsFENRETEC_ArquivoHomologacao

        Using qryBusca As New clsQuery(MontaSql())
            qryBusca.Open()

            ' With no process row objResult has never been assigned, so the caller receives
            ' Nothing.
            If qryBusca.Empty Then Return objResult

            ' The judgment date may be null and is read as nullable, while the homologation date
            ' is read as a plain date.
            objResult = New clsFENRETEC_ArquivoHomologacao With {
            .numeroEdital = FormataNumeroEditalGeracao(qryBusca.Field("nrProcesso").AsInteger,
                                                            qryBusca.Field("dtAnoProcesso").AsShort,
                                                            qryBusca.Field("NUMERO_EDITAL_ESFINGE").AsString),
            .dataAberturaPropostasJulgamento = qryBusca.Field("dtJulgamentoProposta").AsDateNullable,
            .dataHomologacaoOuDataRatificacaoAutoridadeSuperior = qryBusca.Field("dtHomologacao").AsDate}

            With objResult.DadosValidacao
                .idProcesso = InfoArquivo.IdProcesso
                .TipoProcesso = qryBusca.Field("cdTipoProcesso").AsEnum(Of modEnuProcessoLC.enuTipoProcesso)
                .ValorCotacao = qryBusca.Field("vlCotacao").AsDecimal
            End With

            ' Shares InfoArquivo with the participant repository and adds the three process flags
            ' it needs; an idConcessao above zero, for example 1, counts as a concession.
            Dim infoArquivoParticipante As New clsFENRETEC_InfoArquivoParticipante(InfoArquivo) With {
                .ProcessoIsConcessao = qryBusca.Field("idConcessao").AsShort > 0,
                .ProcessoInLancePorLote = qryBusca.Field("inLancePorLote").AsBoolean,
                .ProcessoIsDescontoTabela = qryBusca.Field("inMaiorDescontoTabela").AsBoolean
            }

            ' Concession processes get no participant quotation list, so that property is left
            ' unset.
            If Not infoArquivoParticipante.ProcessoIsConcessao Then
                objResult.participanteCotacaoLicitacao = New clsFENRETEC_ArquivoParticipanteCotacaoLicitacaoRepository().Inicializa(infoArquivoParticipante).MontaArquivo()
            End If

        End Using

        Return objResult
    End Function

    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT PL.dtAnoProcesso")
        sql.AppendLine("       ,PL.cdTipoProcesso ")
        sql.AppendLine("       ,PL.nrProcesso ")
        sql.AppendLine("       ,PL.dtJulgamentoProposta ")
        sql.AppendLine("       ,PL.dtHomologacao ")
        sql.AppendLine("       ,PL.inMaiorDescontoTabela ")
        sql.AppendLine("       ,PL.idConcessao ")
        sql.AppendLine("       ,PL.inLancePorLote ")
        sql.AppendLine("       ,PL.vlCotacao ")
        sql.AppendLine("       ,PC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("  FROM PROCESSOLICITATORIO PL")
        ' The LEFT JOIN keeps the process when it has no complement row; NUMERO_EDITAL_ESFINGE is
        ' then null.
        sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine($"WHERE PL.PKID = {InfoArquivo.IdProcesso}")

        Return sql.ToString
    End Function

End Class
