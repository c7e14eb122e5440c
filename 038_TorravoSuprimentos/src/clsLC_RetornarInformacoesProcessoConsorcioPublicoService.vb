' Returns the origin-processo and consórcio data for the processo linked to an empenho, found
' through its MovimentoIntegracaoPedidoLCCP row. It also checks that the processo is of type
' Licitacao and modality Licitacao with inCredenciamento 0. One retorno row is always filled, with
' zeros and empty values when nothing matches, and problems are reported in the Retorno field
' while the function returns True.
Imports [AS].Comum
Imports Torravo.LC
Imports PP.Comum

Public Class clsLC_RetornarInformacoesProcessoConsorcioPublicoService

    Private Const cdUnidadeGestora As String = "cdUnidadeGestora"
    Private Const dtAnoEmissao As String = "dtAnoEmissao"
    Private Const nrEmpenho As String = "nrEmpenho"

    Public Shared Function Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer) As Boolean

        ValidaCampos(dados, retorno)

        Using query As New clsQuery("", Nothing)

            With query
                ' FORNECEDOR is LEFT-joined on CD_CONSORCIO_PUBLICO, so a processo whose consórcio
                ' code has no supplier row still comes back, just without nrCGCCPF and
                ' nmFornecedor.
                .Append(String.Format(" SELECT DISTINCT PLC.NR_PROCESSO_ORIGEM_CONSORCIO, PLC.DT_ANO_PROCESSO_ORIGEM_CONSORCIO, PLC.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO,
                                      PLC.CD_CONSORCIO_PUBLICO, PL.IN_LICITACAO_CONSORCIO_PUBLICO, F.nrCGCCPF, F.nmFornecedor, PL.cdTipoProcesso,
                                      PL.cdTipoModalidade, PL.inCredenciamento
                               FROM MovimentoIntegracaoPedidoLCCP M 
                               INNER JOIN ProcessoLicitatorio PL ON PL.dtAnoProcesso = M.dtAnoProcesso
                                                                AND PL.nrProcesso = M.nrProcesso
                               INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC ON PLC.FK_PROCESSOLICITATORIO = PL.PKID
                               LEFT JOIN FORNECEDOR F ON F.cdFornecedor = PLC.CD_CONSORCIO_PUBLICO
                               WHERE M.cdUnidadeGestora = {0}
                                 AND M.dtAnoEmpenho = {1}
                                 AND M.nrEmpenho = {2}", dados.FieldByName(cdUnidadeGestora).AsShort, dados.FieldByName(dtAnoEmissao).AsShort, clsSQL.StringToSQL(dados.FieldByName(nrEmpenho).AsString, False)))

                .Open("", -1)

                ' Each field below falls back to False, 0, an empty string or Decimal.Zero when
                ' the query found nothing.
                retorno.Insert()

                ' Licitação de Realização do Consórcio Público
                retorno.Fields("LICITACAO_REALIZACAO_CONSORCIO_PUBLICO").AsBoolean = If(.HasRecords, .Field("IN_LICITACAO_CONSORCIO_PUBLICO").AsBoolean, False)

                ' Número Processo Origem
                retorno.Fields("NUMERO_PROCESSO_ORIGEM_CONSORCIO").AsInteger = If(.HasRecords, .Field("NR_PROCESSO_ORIGEM_CONSORCIO").AsInteger, 0)

                ' Ano Processo
                retorno.Fields("ANO_PROCESSO_ORIGEM_CONSORCIO").AsShort = If(Not .HasRecords, 0, .Field("DT_ANO_PROCESSO_ORIGEM_CONSORCIO").AsShort)

                ' Modalidade Processo Origem
                retorno.Fields("MODALIDADE_PROCESSO_ORIGEM_CONSORCIO").AsString = If(.HasRecords, .Field("CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO").AsString, "")

                ' CNPJ do Consórcio
                retorno.Fields("CNPJ_CONSORCIO").AsCurrency = If(.HasRecords, .Field("nrCGCCPF").AsDecimal, Decimal.Zero)

                ' Nome do Consórcio
                retorno.Fields("NOME_CONSORCIO").AsString = If(.HasRecords, .Field("nmFornecedor").AsString, "")

                ' "S" whenever a processo was found, even when the type check below then fails.
                retorno.Fields("LICITACAO_COMPARTILHADA").AsString = If(.HasRecords, "S", "")

                If (.HasRecords) Then
                    ' A found processo that is not type Licitacao, modality Licitacao with
                    ' inCredenciamento 0 gets this message; one that passes leaves Retorno unset.
                    If Not (.Field("cdTipoProcesso").AsShort = TipoProcesso.Licitacao And .Field("cdTipoModalidade").AsShort = TipoModalidade.Licitacao And .Field("inCredenciamento").AsShort = 0) Then
                        retorno.Fields("Retorno").AsString = "O empenho vinculado ao processo não é do tipo Inexigibilidade."
                    End If
                Else
                    ' No movement row linked to a processo exists for this empenho.
                    retorno.Fields("Retorno").AsString = String.Format("Não foi possível localizar o empenho vinculado ao processo no {0}.", "GARMETIX LC")
                End If

            End With
        End Using

        ' True regardless of outcome; the result is read from Retorno and the fields above.
        Return True

    End Function

    Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
        ' Same three inputs and labels as the other empenho-based services in this group.
        clsASComponenteService.ValidaCampo(dados, retorno, cdUnidadeGestora, "Unidade Gestora")
        clsASComponenteService.ValidaCampo(dados, retorno, dtAnoEmissao, "Ano da Emissão do Empenho")
        clsASComponenteService.ValidaCampo(dados, retorno, nrEmpenho, "Número do Empenho")
    End Sub

End Class
