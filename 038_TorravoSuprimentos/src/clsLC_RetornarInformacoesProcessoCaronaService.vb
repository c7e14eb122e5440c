' Reports whether the processo behind an empenho is classified as registro de preço de outro
' órgão, and returns its adhesion and original-licitação data. The processo is found through the
' empenho's MovimentoIntegracaoPedidoLCCP row, and one retorno row is filled, with defaults when
' nothing matches. The outcome is in REGISTRO_PRECO_OUTRO_ORGAO plus a Retorno message on failure,
' while the function itself always returns True.
Imports [AS].Comum
Imports Torravo.LC
Imports PP.Comum

Public Class clsLC_RetornarInformacoesProcessoCaronaService

    ''' <summary>
    ''' These constants hold the dados field names that Executa and ValidaCampos read, not values.
    ''' </summary>
    Private Const cdUnidadeGestora As String = "cdUnidadeGestora"
    Private Const dtAnoEmissao As String = "dtAnoEmissao"
    Private Const nrEmpenho As String = "nrEmpenho"

    Public Shared Function Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer) As Boolean

        ValidaCampos(dados, retorno)

        Using query As New clsQuery("", Nothing)

            With query
                ' DISTINCT collapses repeated movement rows for the same empenho; if rows still
                ' differ, only the first one returned is read below.
                .Append(String.Format(" SELECT DISTINCT PLC.NR_ADESAO AS NUMERO_ADESAO, PL.dtAnoProcesso AS ANO_ADESAO, PLC.CNPJ_ORGAO_GERENCIADOR,
                                      PLC.NR_LICITACAO_ORIGINAL AS NUMERO_LICITACAO_ORIGINAL, PLC.DT_ANO_LICITACAO_ORIGINAL ANO_LICITACAO_ORIGINAL,
                                      PLC.NR_ATA_RP_ORIGINAL AS NUMERO_ATA_RP_ORIGINAL, PLC.DT_ATA_RP_ORIGINAL AS DATA_ATA_RP_ORIGINAL,
                                      PL.cdTipoProcesso, PL.cdTipoModalidade, PL.inCredenciamento
                               FROM MovimentoIntegracaoPedidoLCCP M 
                               INNER JOIN ProcessoLicitatorio PL ON PL.dtAnoProcesso = M.dtAnoProcesso
                                                                AND PL.nrProcesso = M.nrProcesso
                               INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC ON PLC.FK_PROCESSOLICITATORIO = PL.PKID
                               WHERE M.cdUnidadeGestora = {0}
                                 AND M.dtAnoEmpenho = {1}
                                 AND M.nrEmpenho = {2}", dados.FieldByName(cdUnidadeGestora).AsShort, dados.FieldByName(dtAnoEmissao).AsShort, clsSQL.StringToSQL(dados.FieldByName(nrEmpenho).AsString, False)))

                .Open("", -1)

                ' Every field below is set on this row, falling back to 0, an empty string or
                ' Nothing when the query found nothing.
                retorno.Insert()

                ' Orgão Gerenciador
                retorno.Fields("REGISTRO_PRECO_OUTRO_ORGAO").AsBoolean = False

                ' Número da Adesão
                retorno.Fields("NUMERO_ADESAO").AsInteger = If(.HasRecords, .Field("NUMERO_ADESAO").AsInteger, 0)

                ' Ano da Adesão - Número da Adesão
                retorno.Fields("ANO_ADESAO").AsShort = If(Not .HasRecords, 0, .Field("ANO_ADESAO").AsShort)

                ' CNPJ do Orgão Gerenciador
                retorno.Fields("CNPJ_ORGAO_GERENCIADOR").AsString = If(.HasRecords, .Field("CNPJ_ORGAO_GERENCIADOR").AsString, "")

                ' Número da Licitação Original
                retorno.Fields("NUMERO_LICITACAO_ORIGINAL").AsString = If(.HasRecords, .Field("NUMERO_LICITACAO_ORIGINAL").AsString, "")

                ' Ano da Licitação Original
                retorno.Fields("ANO_LICITACAO_ORIGINAL").AsShort = If(Not .HasRecords, 0, .Field("ANO_LICITACAO_ORIGINAL").AsShort)

                ' Número da Ata
                retorno.Fields("NUMERO_ATA_RP_ORIGINAL").AsString = If(.HasRecords, .Field("NUMERO_ATA_RP_ORIGINAL").AsString, "")

                ' Data da Ata
                retorno.Fields("DATA_ATA_RP_ORIGINAL").AsDate = If(.HasRecords, .Field("DATA_ATA_RP_ORIGINAL").AsDate, Nothing)

                ' Modalidade 
                retorno.Fields("MODALIDADE_TCE").AsString = "RPO"

                ' The flag set False above turns True only for type Licitacao, modality Licitacao
                ' and inCredenciamento 4. Any other found processo gets the second message, no row
                ' gets the first, and on success Retorno is left unset.
                If (Not .HasRecords) Then
                    retorno.Fields("Retorno").AsString = String.Format("Não foi possível localizar o empenho vinculado ao processo no {0}.", "GARMETIX LC")
                ElseIf .Field("cdTipoProcesso").AsShort = TipoProcesso.Licitacao And .Field("cdTipoModalidade").AsShort = TipoModalidade.Licitacao And .Field("inCredenciamento").AsShort = 4 Then
                    retorno.Fields("REGISTRO_PRECO_OUTRO_ORGAO").AsBoolean = True
                Else
                    retorno.Fields("Retorno").AsString = "O empenho vinculado ao processo não é do tipo Registro de Preço de Outro Orgão."
                End If

            End With
        End Using

        ' True even on the message paths, so callers must inspect Retorno and
        ' REGISTRO_PRECO_OUTRO_ORGAO.
        Return True

    End Function

    Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
        ' Same three inputs and labels as the empenho exclusion service uses.
        clsASComponenteService.ValidaCampo(dados, retorno, cdUnidadeGestora, "Unidade Gestora")
        clsASComponenteService.ValidaCampo(dados, retorno, dtAnoEmissao, "Ano da Emissão do Empenho")
        clsASComponenteService.ValidaCampo(dados, retorno, nrEmpenho, "Número do Empenho")
    End Sub

End Class
