' Builds the SQL for the SICOM edital module and turns the results into objects. RetornaLista is
' the main path. It loads the holidays and runs the query from _retornaSqlListaRemessa, which adds
' the three WHERE fragments. For each process row it reads the history, picks a reference date and
' a registration type, and computes a deadline of five working days with _retornaDataLimite and
' EhFeriadoSabadoDomingo. _retornaSqlPadrao is a base SELECT over remittance headers;
' RetornaSqlConsultaF2 and _retornaSqlRemessa add filters to it, and RetornaDadosRemessa runs the
' second. Saturday handling depends on glbTrabalhaSabado, a shared value defined outside this
' class.
Imports System.Data.Common
Imports [AS].Comum
Imports SULibrary
Imports Torravo.LC.clsTceMg
Imports SUControls
Imports Newtonsoft.Json
Imports VBLibrary

''' <summary>
''' Holds only Shared functions and keeps no state between calls; each query is a string with the
''' filter values written straight into the SQL text.
''' </summary>
Public Class clsRep_Sicom_Modulo_Edital

#Region "Functions Privadas"

    ''' <summary>
    ''' Builds the listing query: one row per licitation process of the unit, with its latest
    ''' history entry, earliest publication date, annulment or revocation, modality and purpose.
    ''' With SequenciaRemessa &gt; 0 it lists only the processes of that remittance; otherwise it
    ''' lists processes by reference month and applies the type, transmission and purpose filters.
    ''' Flag columns come back as -1/0, the VB True/False values, which RetornaLista reads with
    ''' CBool.
    ''' </summary>
    Private Shared Function _retornaSqlListaRemessa(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine(" SELECT COALESCE(SHME.ID, 0) AS IdRemessa,")
        ' TransmitidoTce is -1 only when the action of the selected history entry has the
        ' TRANSMITIDO_TCE code; rows with no history get 0 because Acao is LEFT joined.
        sb.AppendLine($" case Acao.Codigo when {CShort(clsTceMg.enuAcao.TRANSMITIDO_TCE)} then -1 else 0 end as TransmitidoTce,")
        sb.AppendLine(" PL.cdUnidadeGestora AS CodigoUnidadeGestora, PL.PKID AS  ")
        sb.AppendLine("        IdProcessoLicitatorio, PL.dtAnoProcesso AS AnoProcesso, PL.cdTipoProcesso AS CodigoTipoProcesso, PL.cdTipoModalidade AS CodigoTipoModalidade, PL.nrProcesso ")
        sb.AppendLine("        AS NumeroProcesso, PL.nrModalidade AS NumeroModalidade, PL.inRegistroPreco AS EhRegistroPreco, MT.DS_MODALIDADE_TCE AS DescricaoModalidadeTce, ")
        sb.AppendLine("        FP.DS_FINALIDADE_PROCESSO AS DescricaoFinalidade, FPT.CD_FINALIDADE_PROCESSO_TCE AS CodigoFinalidadeTce, FPT.DS_FINALIDADE_PROCESSO_TCE AS ")
        sb.AppendLine("        DescricaoFinalidadeTce, COALESCE(SHME.ID_TIPO_CADASTRO_LICITACAO_TCE, 0) AS IdTipoCadastroLicitacao, PU.DATA_PUBLICACAO AS DataPublicacao, ")
        sb.AppendLine("        PL.dtExpedicao AS DataExpedicao, CASE COALESCE(A.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaAnulado, A.dtAtoAnulacao ")
        sb.AppendLine("        AS DataAnulacaoProcesso, CASE COALESCE(R.ID_PROCESSO_LICITATORIO, 0) WHEN 0 THEN 0 ELSE -1 END AS ProcessoEstaRevogado, R.dtAtoRevogacao ")
        ' The TCL_CI, TCL_RT and TCL_AR ids come from fixed joins further down, so every row
        ' carries the inclusion, rectification and annulment/revocation ids, and RetornaLista
        ' chooses among them.
        sb.AppendLine("        AS DataRevogacaoProcesso, TCL_CI.ID AS IdTipoCadastroInicial, TCL_RT.ID AS IdTipoRetificacao, TCL_AR.ID AS IdTipoAnuladoRevogado, SHME.DATA AS DataTransmissaoTce, ")
        sb.AppendLine("        CASE COALESCE(PL.idConcessao, 0) WHEN 0 THEN 0 ELSE -1 END AS EhConcessao, CASE COALESCE(PL.inMaiorDescontoTabela, 0) WHEN 0 THEN 0 ELSE -1 END AS EhDescontoSobreTabelaPreco ")

        sb.AppendLine(" FROM PROCESSOLICITATORIO PL ")
        sb.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        sb.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_TCE_MG PC_TCE ON(PC_TCE.ID_PROCESSOLICITATORIO = PL.PKID) ")
        sb.AppendLine(" LEFT JOIN ANULACAO A ON(A.ID_PROCESSO_LICITATORIO = PL.PKID) ")
        sb.AppendLine(" LEFT JOIN REVOGACAO R ON(R.ID_PROCESSO_LICITATORIO = PL.PKID) ")
        ' PU keeps, for each publication, its earliest dated PUBLICACAO_ORGAO entry, with ties
        ' broken by lowest ID. P1 is filtered to the Processo publication type inside the ON, so
        ' entries of other types get a null process id and never match PL.
        sb.AppendLine(" LEFT JOIN (SELECT PO1.DATA_PUBLICACAO, ")
        sb.AppendLine("  				  PRO.PKID AS ID_PROCESSOLICITATORIO ")
        sb.AppendLine("  		   FROM PUBLICACAO_ORGAO PO1 ")
        sb.AppendLine($"  		   LEFT JOIN PUBLICACAO P1 ON(P1.ID = PO1.ID_PUBLICACAO AND P1.ID_TIPO_PUBLICACAO = {CShort(enuTipoPublicacao.Processo)}) ")
        sb.AppendLine("  		   LEFT JOIN PROCESSOLICITATORIO PRO ON(PRO.PKID = P1.ID_PROCESSO_LICITATORIO) ")
        sb.AppendLine("  		   WHERE PO1.ID = (SELECT TOP 1 PO2.ID ")
        sb.AppendLine("  			  			   FROM PUBLICACAO_ORGAO PO2 ")
        sb.AppendLine("  						   WHERE PO2.ID_PUBLICACAO = PO1.ID_PUBLICACAO and PO2.DATA_PUBLICACAO is not null ")
        sb.AppendLine("  						   ORDER BY PO2.DATA_PUBLICACAO, PO2.ID)) AS PU ON(PU.ID_PROCESSOLICITATORIO = PL.PKID) ")
        ' Remittance mode: the INNER joins keep only processes recorded in the given
        ' unit/year/month/sequence remittance, and SHME is that remittance's newest history entry
        ' for the process.
        If pOpcoesFiltro.SequenciaRemessa > 0 Then
            sb.AppendLine($" INNER JOIN SICOM_MODULO_EDITAL SME ON(SME.CODIGO_UNIDADE_GESTORA = {pOpcoesFiltro.CodigoUnidadeGestora} ")
            sb.AppendLine($"                                   AND SME.EXERCICIO_REFERENCIA = {pOpcoesFiltro.AnoRemessa} ")
            sb.AppendLine($"                                   AND SME.MES_REFERENCIA = {pOpcoesFiltro.MesRemessa} ")
            sb.AppendLine($"                                   AND SME.SEQUENCIA_REMESSA = {pOpcoesFiltro.SequenciaRemessa} )")
            sb.AppendLine(" INNER JOIN SICOM_HISTORICO_MODULO_EDITAL SHME ON(SHME.ID_SICOM_MODULO_EDITAL = SME.ID ")
            sb.AppendLine("                                              AND SHME.ID_PROCESSOLICITATORIO = PL.PKID ")
            sb.AppendLine("                                              AND SHME.ID = (SELECT MAX(SHME2.ID) ")
            sb.AppendLine("                                                             FROM SICOM_HISTORICO_MODULO_EDITAL SHME2 ")
            sb.AppendLine("                                                             WHERE SHME2.ID_SICOM_MODULO_EDITAL = SHME.ID_SICOM_MODULO_EDITAL ")
            sb.AppendLine("                                                               AND SHME2.ID_PROCESSOLICITATORIO = SHME.ID_PROCESSOLICITATORIO)) ")
        Else
            ' Listing mode: SHME is the process's newest history entry across all remittances. It
            ' is LEFT joined, so never-sent processes still appear with IdRemessa 0 and
            ' IdTipoCadastroLicitacao 0.
            sb.AppendLine(" LEFT JOIN SICOM_HISTORICO_MODULO_EDITAL SHME ON(SHME.ID_PROCESSOLICITATORIO = PL.PKID ")
            sb.AppendLine("                                             AND SHME.ID = (SELECT MAX(SHME2.ID) ")
            sb.AppendLine("                                                            FROM SICOM_HISTORICO_MODULO_EDITAL SHME2 ")
            sb.AppendLine("                                                            WHERE SHME2.ID_PROCESSOLICITATORIO = SHME.ID_PROCESSOLICITATORIO)) ")
            sb.AppendLine(" LEFT JOIN SICOM_MODULO_EDITAL SME ON(SME.ID = SHME.ID_SICOM_MODULO_EDITAL) ")
            If pOpcoesFiltro.TipoCadastroLicitacao = enuTipoCadastroLicitacao.Retificacao Or pOpcoesFiltro.TipoCadastroLicitacao = enuTipoCadastroLicitacao.Todos Then
                ' For each process, picks the newest rectification history entry whose DATA falls
                ' in the reference year and month.
                sb.AppendLine(" LEFT JOIN (SELECT SHME.ID, ")
                sb.AppendLine("                   SHME.ID_PROCESSOLICITATORIO ")
                sb.AppendLine("            FROM SICOM_HISTORICO_MODULO_EDITAL SHME ")
                sb.AppendLine("            INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = SHME.ID_PROCESSOLICITATORIO) ")
                sb.AppendLine("            INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE ON(TCL_TCE.ID = SHME.ID_TIPO_CADASTRO_LICITACAO_TCE) ")
                sb.AppendLine($"           WHERE YEAR(SHME.DATA) = {pOpcoesFiltro.AnoReferencia} ")
                sb.AppendLine($"             AND MONTH(SHME.DATA) = {pOpcoesFiltro.MesReferencia} ")
                sb.AppendLine($"             AND TCL_TCE.CODIGO = {CShort(enuTipoCadastroLicitacao.Retificacao)} ")
                sb.AppendLine("              AND SHME.ID = (SELECT TOP 1 SHME2.ID ")
                sb.AppendLine("                             FROM SICOM_HISTORICO_MODULO_EDITAL SHME2 ")
                sb.AppendLine("                             WHERE SHME2.ID_PROCESSOLICITATORIO = SHME.ID_PROCESSOLICITATORIO ")
                sb.AppendLine("                               AND YEAR(SHME2.DATA) = YEAR(SHME.DATA) ")
                sb.AppendLine("                               AND MONTH(SHME2.DATA) = MONTH(SHME.DATA) ")
                sb.AppendLine("                               AND SHME2.ID_TIPO_CADASTRO_LICITACAO_TCE = SHME.ID_TIPO_CADASTRO_LICITACAO_TCE ")
                sb.AppendLine("                             ORDER BY SHME2.ID DESC)) AS RETIFICACAO ON(RETIFICACAO.ID_PROCESSOLICITATORIO = PL.PKID) ")
            End If
        End If

        ' TCL is the registration type of the selected history entry, null when there is none; the
        ' Inclusao filter and the annulled/revoked fragment read it.
        sb.AppendLine(" LEFT JOIN TIPO_CADASTRO_LICITACAO_TCE TCL ON(TCL.ID = SHME.ID_TIPO_CADASTRO_LICITACAO_TCE) ")
        ' These three joins match only on the federation unit and a code, not on the process, so
        ' if any of the codes has no row for that unit the whole query returns no rows.
        sb.AppendLine($" INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_CI ON(TCL_CI.ID_UNIDADEFEDERACAO = {pOpcoesFiltro.IdUnidadeFederacao} ")
        sb.AppendLine($"                                              AND TCL_CI.CODIGO = {CShort(enuTipoCadastroLicitacao.Inclusao)} )")
        sb.AppendLine($" INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_RT ON(TCL_RT.ID_UNIDADEFEDERACAO = {pOpcoesFiltro.IdUnidadeFederacao} ")
        sb.AppendLine($"                                              AND TCL_RT.CODIGO = {CShort(enuTipoCadastroLicitacao.Retificacao)} )")
        sb.AppendLine($" INNER JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_AR ON(TCL_AR.ID_UNIDADEFEDERACAO = {pOpcoesFiltro.IdUnidadeFederacao} ")
        sb.AppendLine($"                                              AND TCL_AR.CODIGO = {CShort(enuTipoCadastroLicitacao.AnulacaoRevogacao)} )")
        ' A process appears only if one MODALIDADE row matches all of its flags; a missing
        ' complement counts as not electronic through COALESCE(PC.IN_ELETRONICA, 0).
        sb.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        sb.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        sb.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        sb.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        sb.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        sb.AppendLine("                         AND MO.FL_CONCESSAO = PL.idConcessao ")
        sb.AppendLine("                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        sb.AppendLine("                         AND MO.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
        sb.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")
        ' The purpose is looked up by country, state and the process's tpCompra; a process with no
        ' matching FINALIDADE_PROCESSO row is dropped.
        sb.AppendLine($" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {pOpcoesFiltro.CodigoPais} ")
        sb.AppendLine($"                                  AND FP.CD_UF = {pOpcoesFiltro.CodigoUf} ")
        sb.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")
        sb.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")
        sb.AppendLine("left join Sicom_Acao_Modulo_Edital Acao on Acao.ID = SHME.ID_Sicom_Acao_Modulo_Edital")
        ' Only three process types are listed, and credenciamento processes also need
        ' inCredenciamento other than NAO_CREDENCIAMENTO.
        sb.AppendLine($" WHERE PL.cdUnidadeGestora = {pOpcoesFiltro.CodigoUnidadeGestora} ")
        sb.AppendLine($"   AND ((PL.cdTipoProcesso = {CShort(enuTipoProcesso.ConcorrenciaPublica_ConvitePregaoRDC)}) ")
        sb.AppendLine($"     OR (PL.cdTipoProcesso = {CShort(enuTipoProcesso.Credenciamento)} AND PL.inCredenciamento <> {CShort(enuTipoCredenciamento.NAO_CREDENCIAMENTO)}) ")
        sb.AppendLine($"     OR (PL.cdTipoProcesso = {CShort(enuTipoProcesso.Inexigibilidade)})) ")
        ' A zero in the modality, year or number filter means no filter on that column.
        If pOpcoesFiltro.IdModalidadeTce > 0 Then
            sb.AppendLine($"   AND MT.PKID = {pOpcoesFiltro.IdModalidadeTce} ")
        End If
        If pOpcoesFiltro.AnoProcesso > 0 Then
            sb.AppendLine($"   AND PL.dtAnoProcesso = {pOpcoesFiltro.AnoProcesso} ")
        End If
        If pOpcoesFiltro.NumeroProcesso > 0 Then
            sb.AppendLine($"   AND PL.nrProcesso = {pOpcoesFiltro.NumeroProcesso} ")
        End If
        ' The period, type, transmission and purpose filters apply only in listing mode; a
        ' remittance query returns every process it contains.
        If pOpcoesFiltro.SequenciaRemessa = 0 Then
            ' When TipoCadastroLicitacao equals the enum's default value, a process qualifies if
            ' it matches any of the three fragments. Each fragment is wrapped in parentheses so
            ' its internal ORs stay grouped.
            If pOpcoesFiltro.TipoCadastroLicitacao = Nothing Then
                sb.AppendLine($" AND ({_retornaSqlPadraoCondicaoWhere(pOpcoesFiltro)} ")
                sb.AppendLine($" OR {_retornaSqlPadraoCondicaoWhereProcessoAnuladoRevogado(pOpcoesFiltro)} ")
                sb.AppendLine($" OR {_retornaSqlPadraoCondicaoWhereProcessoRetificado(pOpcoesFiltro)}) ")
            Else
                If pOpcoesFiltro.TipoCadastroLicitacao = enuTipoCadastroLicitacao.AnulacaoRevogacao Then
                    sb.AppendLine($" AND ({_retornaSqlPadraoCondicaoWhereProcessoAnuladoRevogado(pOpcoesFiltro)}) ")
                ElseIf pOpcoesFiltro.TipoCadastroLicitacao = enuTipoCadastroLicitacao.Retificacao Then
                    sb.AppendLine($" AND ({_retornaSqlPadraoCondicaoWhereProcessoRetificado(pOpcoesFiltro)}) ")
                Else
                    sb.AppendLine($" AND ({_retornaSqlPadraoCondicaoWhere(pOpcoesFiltro)}) ")
                    ' For inclusions, processes whose latest history already has another type are
                    ' excluded; never-sent processes have no TCL row and count as Inclusao through
                    ' COALESCE.
                    sb.AppendLine($" AND COALESCE(TCL.CODIGO, {CShort(clsTceMg.enuTipoCadastroLicitacao.Inclusao)}) = {CShort(clsTceMg.enuTipoCadastroLicitacao.Inclusao)} ")
                End If
            End If
            ' Pendente and Transmitido test the action of the selected history entry, with no
            ' history counting as code 0; any other SituacaoTransmissao adds no condition.
            If pOpcoesFiltro.SituacaoTransmissao = clsTceMg.enuSituacaoTransmissao.Pendente Then
                sb.AppendLine($"   AND COALESCE(Acao.Codigo, 0)<>{CShort(clsTceMg.enuAcao.TRANSMITIDO_TCE)}")
            ElseIf pOpcoesFiltro.SituacaoTransmissao = clsTceMg.enuSituacaoTransmissao.Transmitido Then
                sb.AppendLine($"   AND COALESCE(Acao.Codigo, 0)={CShort(clsTceMg.enuAcao.TRANSMITIDO_TCE)}")
            End If
            ' The purpose ids are joined with commas into an IN list, and an empty collection
            ' skips the condition.
            If pOpcoesFiltro.FinalidadeTce.Count > 0 Then
                sb.AppendLine($" AND FP.FK_FINALIDADE_PROCESSO_TCE IN ({String.Join(",", pOpcoesFiltro.FinalidadeTce)}) ")
            End If
        End If

        sb.AppendLine(" ORDER BY PL.dtAnoProcesso, PL.nrProcesso ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the condition for new processes as ORed groups with no outer parentheses, so callers
    ''' wrap it. Non-Concurso inexigibility is dated by its first publication and passes in any
    ''' month when expedited from 2020 on with no publication yet. Concurso inexigibility and the
    ''' other two types are dated by expedition. Example: with reference month 5, a Credenciamento
    ''' expedited in month 5 of the reference year passes through the fourth group. Processes dated
    ''' before 2020 pass only when PC_TCE.GERAR_MODULO_EDITAL is -1.
    ''' </summary>
    Private Shared Function _retornaSqlPadraoCondicaoWhere(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine($" (PL.cdTipoProcesso = {CShort(enuTipoProcesso.Inexigibilidade)} " &
                      $"AND PL.cdTipoModalidade <> {CShort(enuTipoModalidade.Concurso)} " &
                      $"AND YEAR(PU.DATA_PUBLICACAO) = {pOpcoesFiltro.AnoReferencia} " &
                      $"AND MONTH(PU.DATA_PUBLICACAO) = {pOpcoesFiltro.MesReferencia}) ")
        sb.AppendLine($" OR (PL.cdTipoProcesso = {CShort(enuTipoProcesso.Inexigibilidade)} AND PL.cdTipoModalidade <> {CShort(enuTipoModalidade.Concurso)} AND YEAR(PL.dtExpedicao) >= 2020 AND PU.DATA_PUBLICACAO IS NULL) ")
        sb.AppendLine($" OR (PL.cdTipoProcesso = {CShort(enuTipoProcesso.Inexigibilidade)} " &
                      $"AND PL.cdTipoModalidade = {CShort(enuTipoModalidade.Concurso)} " &
                      $"AND YEAR(PL.dtExpedicao) = {pOpcoesFiltro.AnoReferencia} " &
                      $"AND MONTH(PL.dtExpedicao) = {pOpcoesFiltro.MesReferencia}) ")
        sb.AppendLine($" OR (PL.cdTipoProcesso IN({CShort(enuTipoProcesso.ConcorrenciaPublica_ConvitePregaoRDC)}, {CShort(enuTipoProcesso.Credenciamento)}) AND YEAR(PL.dtExpedicao) = {pOpcoesFiltro.AnoReferencia} AND MONTH(PL.dtExpedicao) = {pOpcoesFiltro.MesReferencia}) ")
        sb.AppendLine(" OR ((YEAR(PL.dtExpedicao) < 2020 OR YEAR(PU.DATA_PUBLICACAO) < 2020) AND PC_TCE.GERAR_MODULO_EDITAL = -1) ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' A process qualifies when its annulment or revocation act falls in the reference month, or
    ''' when its latest history entry already has the AnulacaoRevogacao type, in any month.
    ''' </summary>
    Private Shared Function _retornaSqlPadraoCondicaoWhereProcessoAnuladoRevogado(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine($" (YEAR(A.dtAtoAnulacao) = {pOpcoesFiltro.AnoReferencia} AND MONTH(A.dtAtoAnulacao) = {pOpcoesFiltro.MesReferencia}) ")
        sb.AppendLine($" OR (YEAR(R.dtAtoRevogacao) = {pOpcoesFiltro.AnoReferencia} AND MONTH(R.dtAtoRevogacao) = {pOpcoesFiltro.MesReferencia}) ")
        sb.AppendLine($" OR (TCL.CODIGO = {CShort(clsTceMg.enuTipoCadastroLicitacao.AnulacaoRevogacao)}) ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' True only when the RETIFICACAO derived table found a rectification in the reference month;
    ''' it depends on the join built in _retornaSqlListaRemessa.
    ''' </summary>
    Private Shared Function _retornaSqlPadraoCondicaoWhereProcessoRetificado(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine($" (COALESCE(RETIFICACAO.ID, 0) > 0 ) ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Base SELECT of remittance headers for one unit. The unit code is zero-padded to four
    ''' characters, e.g. 12 becomes "0012". The unit is joined on its highest dtAno so the current
    ''' description is shown. The inner join on USUARIO drops headers whose user is missing. The
    ''' text ends in a WHERE clause, so callers append AND conditions.
    ''' </summary>
    Private Shared Function _retornaSqlPadrao(pCodigoUnidadeGestora As Short) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine(" SELECT RIGHT('0000' + CAST(SME.CODIGO_UNIDADE_GESTORA AS VARCHAR(4)), 4) AS CODIGO_UNIDADE_GESTORA, UG.dsUnidadeGestora, SME.EXERCICIO_REFERENCIA, SME.MES_REFERENCIA, ")
        sb.AppendLine("        SME.SEQUENCIA_REMESSA, SME.SEQUENCIA_REMESSA_EXTERNA, SME.DATA, SME.HORA, SME.CODIGO_USUARIO, U.nmCompletoUsuario ")
        sb.AppendLine(" FROM SICOM_MODULO_EDITAL SME ")
        sb.AppendLine(" INNER JOIN UNIDADEGESTORA UG ON (UG.cdUnidadeGestora = SME.CODIGO_UNIDADE_GESTORA ")
        sb.AppendLine("                              AND UG.dtAno = (SELECT MAX(UG2.dtAno) ")
        sb.AppendLine("                                              FROM UNIDADEGESTORA UG2 ")
        sb.AppendLine("                                              WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora)) ")
        sb.AppendLine(" INNER JOIN USUARIO U ON(U.cdUsuario = SME.CODIGO_USUARIO) ")
        sb.AppendLine($" WHERE SME.CODIGO_UNIDADE_GESTORA = {pCodigoUnidadeGestora} ")

        Return sb.ToString
    End Function


#End Region

    ''' <summary>
    ''' With both year and month above zero, keeps remittances up to and including that month: for
    ''' year Y and month 5 it keeps all earlier years and months 1 to 5 of Y. A year alone keeps
    ''' that year only, and a year of 0 keeps every remittance of the unit, even if a month is
    ''' given. The newest remittances come first.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaF2(pCodigoUnidadeGestora As Short,
                                                pExercicioReferencia As Short,
                                                pMesReferencia As Short) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine(_retornaSqlPadrao(pCodigoUnidadeGestora))

        If pExercicioReferencia > 0 And pMesReferencia > 0 Then
            sb.AppendLine($"   AND ((SME.EXERCICIO_REFERENCIA < {pExercicioReferencia} ) OR (SME.EXERCICIO_REFERENCIA = {pExercicioReferencia} AND SME.MES_REFERENCIA <= {pMesReferencia} ))")
        ElseIf pExercicioReferencia > 0 Then
            sb.AppendLine($"   AND SME.EXERCICIO_REFERENCIA = {pExercicioReferencia} ")
        End If

        sb.AppendLine(" ORDER BY SME.EXERCICIO_REFERENCIA DESC, SME.MES_REFERENCIA DESC, SME.SEQUENCIA_REMESSA DESC ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Selects a single remittance by its four-part key of unit, year, month and sequence.
    ''' </summary>
    Private Shared Function _retornaSqlRemessa(pCodigoUnidadeGestora As Short,
                                               pExercicioReferencia As Short,
                                               pMesReferencia As Short,
                                               pSequenciaRemessa As Integer) As String
        Dim sb As New Text.StringBuilder(String.Empty)

        sb.AppendLine(_retornaSqlPadrao(pCodigoUnidadeGestora))
        sb.AppendLine($"   AND SME.EXERCICIO_REFERENCIA = {pExercicioReferencia} ")
        sb.AppendLine($"   AND SME.MES_REFERENCIA = {pMesReferencia} ")
        sb.AppendLine($"   AND SME.SEQUENCIA_REMESSA = {pSequenciaRemessa} ")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the stored key of one remittance, with the padded unit code read back as Short. When
    ''' no row matches, the result is a new object with default field values rather than Nothing.
    ''' </summary>
    Public Shared Function RetornaDadosRemessa(pCodigoUnidadeGestora As Short,
                                               pExercicioReferencia As Short,
                                               pMesReferencia As Short,
                                               pSequenciaRemessa As Integer) As clsObj_Sicom_Numeracao_Remessa_Edital
        Using rst As New clsQuery("", Nothing)
            rst.Open(_retornaSqlRemessa(pCodigoUnidadeGestora, pExercicioReferencia, pMesReferencia, pSequenciaRemessa), -1)

            If Not rst.EOF Then
                Return New clsObj_Sicom_Numeracao_Remessa_Edital With {
                    .glfCodigoUnidadeGestora = rst.Field("CODIGO_UNIDADE_GESTORA").AsShort,
                    .glfExercicioReferencia = rst.Field("EXERCICIO_REFERENCIA").AsShort,
                    .glfMesReferencia = rst.Field("MES_REFERENCIA").AsShort,
                    .glfSequenciaRemessa = rst.Field("SEQUENCIA_REMESSA").AsInteger
                }
            Else
                Return New clsObj_Sicom_Numeracao_Remessa_Edital
            End If
        End Using
    End Function

    ''' <summary>
    ''' Loads the holidays once before the loop and reuses them for every row's deadline.
    ''' RetornaHistorico is then called once per process row, so each row costs one more query.
    ''' </summary>
    Public Shared Function RetornaLista(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As List(Of clsObj_Sicom_Modulo_Edital)
        Dim rst As DAORecordset
        Dim lsta As New SULibrary.clsContainer

        ' Replaces the empty container created in the declaration above.
        lsta = _retornaListaFeriados()

        Dim listaSicomEdital As New List(Of clsObj_Sicom_Modulo_Edital)

        ' When ConsultaSqlPadrao reports failure, an empty list is returned before the recordset
        ' is read.
        If Not clsSQL.ConsultaSqlPadrao(_retornaSqlListaRemessa(pOpcoesFiltro), rst, 0) Then Return listaSicomEdital

        While Not rst.EOF
            Dim listaHistorico As New List(Of clsObj_Sicom_Historico_Modulo_Edital)
            listaHistorico = clsRep_Sicom_Historico_Modulo_Edital.RetornaHistorico(rst("IdProcessoLicitatorio").Value, False)

            Dim dataReferencia As Date = Nothing
            Dim dataLimite As Date = Nothing
            Dim dataAtoRetificacao As Date = Nothing
            Dim diasParaEnviarTce As Long = 0

            ' dataAtoRetificacao stays Nothing when the publication date is empty.
            If CStr(rst("DataPublicacao").Value) <> String.Empty Then
                dataAtoRetificacao = rst("DataPublicacao").Value
            End If

            Dim incluirRemessaPendente As Boolean
            Dim tipoCadastroLicitacao As Integer

            ' Annulment or revocation takes precedence over everything else, and when both flags
            ' are set the annulment date is used.
            If CBool(rst("ProcessoEstaAnulado").Value) Or CBool(rst("ProcessoEstaRevogado").Value) Then
                tipoCadastroLicitacao = rst("IdTipoAnuladoRevogado").Value
                If rst("ProcessoEstaAnulado").Value Then
                    dataReferencia = rst("DataAnulacaoProcesso").Value
                Else
                    dataReferencia = rst("DataRevogacaoProcesso").Value
                End If
            Else
                'Retorna Data de Expedição
                If CShort(rst("CodigoTipoProcesso").Value) = enuTipoProcesso.Inexigibilidade And Not CShort(rst("CodigoTipoModalidade").Value) = enuTipoModalidade.Concurso Then
                    ' Non-Concurso inexigibility counts from its first publication and everything
                    ' else from its expedition; an empty date leaves dataReferencia unset, so no
                    ' deadline is computed below.
                    If CStr(rst("DataPublicacao").Value) <> String.Empty Then
                        dataReferencia = rst("DataPublicacao").Value
                    End If
                Else
                    If CStr(rst("DataExpedicao").Value) <> String.Empty Then
                        dataReferencia = rst("DataExpedicao").Value
                    End If
                End If

                'Retorna tipo Cadastro de licitação
                If CInt(rst("IdRemessa").Value) > 0 Then
                    ' A process that has a history row takes the type of its latest entry; one
                    ' with none defaults to the inclusion id.
                    tipoCadastroLicitacao = rst("IdTipoCadastroLicitacao").Value
                Else
                    tipoCadastroLicitacao = rst("IdTipoCadastroInicial").Value
                End If

                ' When the first entry returned by RetornaHistorico is flagged as a process
                ' change, the type becomes rectification, overriding the value chosen above.
                If listaHistorico.Any AndAlso listaHistorico.First.IsAlteracaoProcesso Then
                    tipoCadastroLicitacao = rst("IdTipoRetificacao").Value
                End If

            End If

            ' An unset Date equals Nothing, so this skips deadline and days for rows that have no
            ' reference date.
            If dataReferencia <> Nothing Then
                dataLimite = _retornaDataLimite(dataReferencia, lsta)

                ' DateDiff("d", a, b) counts the days from a to b. For a transmitted process it is
                ' the margin between transmission and deadline, so one day late gives -1;
                ' otherwise it is the days left from today, so a deadline two days ahead gives 2.
                If rst("TransmitidoTce").Value Then
                    diasParaEnviarTce = DateDiff("d", CDate(rst("DataTransmissaoTce").Value), dataLimite)
                Else
                    diasParaEnviarTce = DateDiff("d", Today, dataLimite)
                End If
            End If

            ' Non-Concurso inexigibility with no publication is never pending; any other process
            ' is pending exactly when it has not been transmitted.
            If CShort(rst("CodigoTipoProcesso").Value) = enuTipoProcesso.Inexigibilidade And Not CShort(rst("CodigoTipoModalidade").Value) = enuTipoModalidade.Concurso And CStr(rst("DataPublicacao").Value) = String.Empty Then
                incluirRemessaPendente = False
            Else
                incluirRemessaPendente = Not CBool(rst("TransmitidoTce").Value)
            End If

            ' CShort of a Boolean gives -1 for True and 0 for False, matching the -1/0 flags the
            ' query returns.
            listaSicomEdital.Add(New clsObj_Sicom_Modulo_Edital(rst("TransmitidoTce").Value,
                                                          rst("CodigoUnidadeGestora").Value,
                                                          rst("idProcessoLicitatorio").Value,
                                                          rst("AnoProcesso").Value,
                                                          rst("CodigoTipoProcesso").Value,
                                                          rst("CodigoTipoModalidade").Value,
                                                          rst("NumeroProcesso").Value,
                                                          rst("NumeroModalidade").Value,
                                                          rst("EhRegistroPreco").Value,
                                                          rst("EhConcessao").Value,
                                                          rst("EhDescontoSobreTabelaPreco").Value,
                                                          rst("DescricaoModalidadeTce").Value,
                                                          rst("DescricaoFinalidade").Value,
                                                          rst("CodigoFinalidadeTce").Value,
                                                          rst("DescricaoFinalidadeTce").Value,
                                                          tipoCadastroLicitacao,
                                                          dataReferencia,
                                                          dataLimite,
                                                          diasParaEnviarTce,
                                                          dataAtoRetificacao,
                                                          CShort(incluirRemessaPendente),
                                                          listaHistorico))

            rst.MoveNext()
        End While

        ' Closes the recordset only after every row has been read.
        rst.Close()

        Return listaSicomEdital
    End Function

#Region "Monta Data Limite Retificação"

    ''' <summary>
    ''' Steps forward one day at a time from pData and counts only working days until five are
    ''' counted; decrementing Counter on a skipped day makes the loop repeat that count. Example:
    ''' from a Friday with Saturday off and no holidays, Saturday and Sunday are skipped and the
    ''' following Friday is returned.
    ''' </summary>
    Private Shared Function _retornaDataLimite(pData As Date,
                                               pListaFeriados As clsContainer) As Date
        Dim Counter As Short

        Dim dtConsulta As Date = pData

        'Começar a contar apartir do dia de expedição
        For Counter = 0 To 4
            ' The day is advanced before the check, so pData itself is never counted.
            dtConsulta = VB6VariantMethods.DateAdd6("d", 1, dtConsulta)

            If EhFeriadoSabadoDomingo(dtConsulta, pListaFeriados) Then
                Counter -= 1
            End If
        Next Counter

        Return dtConsulta
    End Function

    ''' <summary>
    ''' Sunday is always a day off, and Saturday only when glbTrabalhaSabado is "N". Any other day
    ''' is checked against the holiday container by a linear scan.
    ''' </summary>
    Private Shared Function EhFeriadoSabadoDomingo(pData As Date, pListaFeriados As clsContainer) As Boolean
        If Weekday(pData) = vbSunday Then
            EhFeriadoSabadoDomingo = True
        ElseIf glbTrabalhaSabado = "N" And Weekday(pData) = vbSaturday Then
            EhFeriadoSabadoDomingo = True
        Else
            ' The container is shared across calls, so it is rewound before each scan.
            pListaFeriados.MoveFirst()
            Do While Not pListaFeriados.EOF
                ' Formatting pData as dd/mm/yyyy and converting it back drops its time part, so it
                ' compares by day with the dd/mm/yyyy text the holiday query returns.
                If pListaFeriados.Fields("dtFeriado").AsDate = CDate(VB6Methods.Format6(pData, "dd/mm/yyyy", 0, 0)) Then
                    EhFeriadoSabadoDomingo = True
                    Exit Function
                End If
                pListaFeriados.MoveNext()
            Loop

            EhFeriadoSabadoDomingo = False
        End If
    End Function

#End Region

#Region "Feriados"

    ''' <summary>
    ''' Loads every row of Feriado, with no year filter, as dd/mm/yyyy text (CONVERT style 103),
    ''' once per RetornaLista call.
    ''' </summary>
    Private Shared Function _retornaListaFeriados() As clsContainer
        Dim pContainer As New clsContainer
        Dim strSQL As String

        strSQL = "SELECT CONVERT(VARCHAR, dtFeriado,103) AS dtFeriado FROM Feriado"

        pContainer.LoadFromSQL(strSQL, modSUSQL.glbDataBaseODBC, 0, False)

        Return pContainer
    End Function
#End Region

End Class
