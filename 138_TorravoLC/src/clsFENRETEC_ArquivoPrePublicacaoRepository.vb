' Assembles the pre-publication record of one licitation process, along with shared lookups of TCE
' codes. MontaArquivo reads one joined row built by MontaSql and fills the record and its
' validation data. It then writes the concession and table-discount flags into InfoArquivo and
' passes that same object to the invited-party, item and document repositories. The item
' repository chooses its query from those flags, so they must be set first. The shared functions
' answer single lookups of quotation type, purpose, modality and licitation type codes with their
' own queries.
Imports System.Text
Imports [AS].Comum
Imports Torravo.LC.clsFENRETEC_ArquivoService


Public Class clsFENRETEC_ArquivoPrePublicacaoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoPrePublicacao, clsFENRETEC_InfoArquivoEdital, clsFENRETEC_ArquivoPrePublicacaoRepository)

    Public Overloads Overrides Function MontaArquivo() As clsFENRETEC_ArquivoPrePublicacao
        Dim objResult As clsFENRETEC_ArquivoPrePublicacao

        Using qryBusca As New clsQuery(MontaSql())
            qryBusca.Open()

            objResult = New clsFENRETEC_ArquivoPrePublicacao With {
            .codigoModalidade = qryBusca.Field("CD_MODALIDADE_TCE").AsByte,
            .cpfTitularUnidade = FormataDocumento(1, qryBusca.Field("CPF_TITULAR_UG").AsLong, String.Empty),
            .nomeTitularUnidade = qryBusca.Field("NOME_TITULAR_UG").AsString,
            .emailTitularUnidade = qryBusca.Field("EMAIL_TITULAR_UG").AsString,
            .dataAberturaCertame = qryBusca.Field("DATA_ABERTURA_CERTAME").AsDateNullable,
            .descricaoObjetoLicitacao = qryBusca.Field("DESCRICAO_OBJETO").AsString,
            .especificacaoRamoObraServicoEngenharia = qryBusca.Field("CODIGO_RAMO_OBRA").AsIntegerNullable,
            .numeroEdital = FormataNumeroEditalGeracao(qryBusca.Field("NUMERO_PROCESSO").AsInteger,
                                                  qryBusca.Field("ANO_PROCESSO").AsShort,
                                                  qryBusca.Field("NUMERO_EDITAL_ESFINGE").AsString),
            .previsaoPublicacao = qryBusca.Field("DATA_PREV_PUBLICACAO").AsDateNullable(Now.Date),
            .tipoLicitacao = qryBusca.Field("CODIGO_TIPO_LICITACAO").AsByte,
            .tipoCotacao = qryBusca.Field("CODIGO_TIPO_COTACAO").AsIntegerNullable,
            .valorTotalPrevisto = qryBusca.Field("VALOR_PREVISTO").AsDecimalNullable,
            .tipoObjeto = qryBusca.Field("CODIGO_FINALIDADE_TCE").AsByte,
            .indicativoOrcamentoSigiloso = qryBusca.Field("FL_ORCAMENTO_SIGILOSO").AsString}

            With objResult.DadosValidacao
                ' True only when the process is marked exclusive ('S') and at least one proponent
                ' has cdPorteEmpresa 1. For example, 'S' with a count of 2 gives True, while 'N'
                ' or a count of 0 gives False; a null exclusivity flag arrives as 'N'.
                .ProcessoExclusivoComFornecedoresNaoMEEPP = qryBusca.Field("LICITACAO_EXCLUSIVA").AsString = "S" And
                                                            qryBusca.Field("QT_FORNECEDOR_NORMAL").AsInteger > 0
                ' Joins the regime code and description with ' - ', so code 3 with description 'X'
                ' gives '3 - X'.
                .RegimeContratacao = String.Format("{0} - {1}", qryBusca.Field("cdRegime").AsString, qryBusca.Field("dsRegime").AsString)
                .CodigoFinalidadeLC = qryBusca.Field("tpCompra").AsShort
                .DescricaoFinalidadeLC = qryBusca.Field("DESCRICAO_FINALIDADE").AsString
                ' Reads the same column as tipoObjeto above, kept here as text.
                .CodigoFinalidadeTce = qryBusca.Field("CODIGO_FINALIDADE_TCE").AsString
                ' Taken from InfoArquivo rather than from the query.
                .DescricaoProcesso = InfoArquivo.AnoNumeroProcesso
                .TipoModalidade = qryBusca.Field("cdTipoModalidade").AsEnum(Of modEnuProcessoLC.enuTipoModalidade)
                .TipoProcesso = qryBusca.Field("cdTipoProcesso").AsEnum(Of modEnuProcessoLC.enuTipoProcesso)
                .LeiLicitacao = qryBusca.Field("CODIGO_LEI_LICITACAO").AsEnum(Of enuLeiLicitacao)()
                .UtilizaRitoProcessualLei14133 = qryBusca.Field("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsBoolean
            End With

            ' These flags must be on InfoArquivo before the item repository below builds its SQL,
            ' which branches on them.
            InfoArquivo.IsConcessao = qryBusca.Field("idConcessao").AsShort > 0
            InfoArquivo.IsMaiorDescontoTabela = qryBusca.Field("inMaiorDescontoTabela").AsBoolean
        End Using

        ' The three child repositories run after the query is disposed and share this InfoArquivo,
        ' including the flags just set.
        objResult.convidadosLicitacao = New clsFENRETEC_ArquivoConvidadoRepository().Inicializa(InfoArquivo).MontaArquivo()
        objResult.itensLicitacao = New clsFENRETEC_ArquivoItemEditalRepository().Inicializa(InfoArquivo).MontaArquivo()
        objResult.arquivosFisicoTexto = New clsFENRETEC_ArquivoDocumentoEditalRepository().Inicializa(InfoArquivo).MontaArquivo()

        Return objResult
    End Function

    ''' <summary>
    ''' Builds one row per process; the process key and the user code come from InfoArquivo and are
    ''' written into the SQL text.
    ''' </summary>
    Protected Overrides Function MontaSql() As String
        Dim sql As New StringBuilder

        sql.AppendLine(" SELECT PL.dtAnoProcesso AS ANO_PROCESSO")
        sql.AppendLine("       ,PL.nrProcesso AS NUMERO_PROCESSO")
        sql.AppendLine("       ,PL.cdTipoModalidade")
        sql.AppendLine("       ,PL.cdTipoProcesso")
        sql.AppendLine("       ,PL.tpCompra")
        sql.AppendLine("       ,FP.DS_FINALIDADE_PROCESSO AS DESCRICAO_FINALIDADE")
        sql.AppendLine("       , MT.CD_MODALIDADE_TCE")
        ' The reception start date serves as the expected publication date.
        sql.AppendLine("       , dtInicioRecebimento AS DATA_PREV_PUBLICACAO")
        sql.AppendLine("       , ROE_TCE.CD_RAMO_TCE AS CD_RAMO_TCE")
        sql.AppendLine("       , TL_TCE.cdTipoLicitacaoTCE AS CODIGO_TIPO_LICITACAO")
        sql.AppendLine("       , RC.cdTipoCotacao AS CODIGO_TIPO_COTACAO")
        ' The object description is cut to its first 4000 characters.
        sql.AppendLine("       , LEFT(PL.dsObjeto, 4000) As DESCRICAO_OBJETO")
        sql.AppendLine("       , PL.vlCotacao AS VALOR_PREVISTO")
        sql.AppendLine("       , PL.dtJulgamentoProposta AS DATA_ABERTURA_CERTAME")
        ' For modality DispensaII18666 the column holds the TipoDispensa value. Every other
        ' modality uses the TCE purpose code of its purchase type, which is null when no purpose
        ' row matches.
        sql.AppendLine($"      , CASE PL.cdTipoModalidade WHEN {CShort(modEnuProcessoLC.enuTipoModalidade.DispensaII18666)} THEN {CShort(clsESfingeEnumerator.enuTab33TipoObjetoLicitacao.TipoDispensa)} ELSE FP_TCE.CD_FINALIDADE_PROCESSO_TCE END AS CODIGO_FINALIDADE_TCE")
        sql.AppendLine("       , PC.ID_RAMO_OBRA_ENGENHARIA_TCE as CODIGO_RAMO_OBRA")
        sql.AppendLine("       , TUG.NOME AS NOME_TITULAR_UG ")
        sql.AppendLine("       , TUG.EMAIL AS EMAIL_TITULAR_UG ")
        sql.AppendLine("       , TUG.CPF AS CPF_TITULAR_UG ")
        sql.AppendLine("       ,COALESCE(PL.inLC123_06,'N') AS LICITACAO_EXCLUSIVA")
        sql.AppendLine("       ,P.QT_FORNECEDOR_NORMAL")
        sql.AppendLine("       ,RC.cdRegime")
        sql.AppendLine("       ,RC.dsRegime")
        sql.AppendLine("       ,PL.idConcessao")
        sql.AppendLine("       ,PL.inMaiorDescontoTabela")
        sql.AppendLine("       ,PC.NUMERO_EDITAL_ESFINGE")
        ' A missing complement row, or any flag value other than 1, yields 'N'.
        sql.AppendLine("       ,CASE WHEN PC.FL_ORCAMENTO_SIGILOSO = 1 THEN 'S' ELSE 'N' END AS FL_ORCAMENTO_SIGILOSO")
        sql.AppendLine("      , LL.CODIGO AS CODIGO_LEI_LICITACAO ")
        ' A null rite flag, including one from a missing complement row, counts as 0.
        sql.AppendLine("      , COALESCE(PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133,0) AS FL_UTILIZA_RITO_PROCESSUAL_LEI_14133")
        sql.AppendLine(" FROM ProcessoLicitatorio PL")
        sql.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO")
        sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        ' Inner join on the current user's permission for the process's management unit with flag
        ' -1; without that permission the query returns no row.
        sql.AppendLine(" INNER JOIN PERMISSAOUSUARIOxUG PU On PU.cdUnidadeGestora = PL.cdUnidadeGestora")
        sql.AppendLine("                                  And PU.cdUsuario = " & InfoArquivo.CodigoUsuario)
        sql.AppendLine("                                  And PU.InPossuiPermissao = -1")
        ' The modality row must match every flag of the process, with a null electronic flag
        ' treated as 0; a process whose combination has no MODALIDADE row yields no result.
        sql.AppendLine(" INNER JOIN MODALIDADE M On M.CD_TIPO_PROCESSO = PL.cdTipoProcesso")
        sql.AppendLine("                        And M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade")
        sql.AppendLine("                        And M.FL_REGISTRO_PRECO = PL.inRegistroPreco")
        sql.AppendLine("                        And M.FL_CREDENCIAMENTO = PL.inCredenciamento")
        sql.AppendLine("                        And M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico")
        sql.AppendLine("                        And M.FL_CONCESSAO = PL.idConcessao")
        sql.AppendLine("                        And M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        sql.AppendLine("                        And M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
        sql.AppendLine(" INNER JOIN MODALIDADE_TCE MT On MT.PKID = M.FK_MODALIDADE_TCE")
        ' Purpose, engineering branch and TCE licitation type lookups are restricted to the
        ' federation unit whose acronym is 'SC'.
        sql.AppendLine(" LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PL.tpCompra")
        sql.AppendLine("                                  And FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        sql.AppendLine(" LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
        sql.AppendLine(" LEFT JOIN RAMO_OBRA_ENGENHARIA_TCE ROE_TCE ON ROE_TCE.ID = PC.ID_RAMO_OBRA_ENGENHARIA_TCE")
        sql.AppendLine("                                           AND ROE_TCE.CD_UF = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        ' These inner joins also drop the process when its licitation type has no TCE type for
        ' that unit.
        sql.AppendLine(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacao = PL.cdTipoLicitacao")
        sql.AppendLine(" INNER JOIN TIPOLICITACAOTCE TL_TCE ON TL_TCE.cdTipoLicitacaoTCE = TL.CdTipoLicitacaoTCE")
        sql.AppendLine("                                   AND TL_TCE.cdUf = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        sql.AppendLine(" LEFT JOIN REGIMECONTRATACAO RC ON RC.cdRegime = PL.cdRegimeContratacao")
        ' Picks the unit holder whose start date is the latest one not after the process's
        ' dtExpedicao. For example, holders starting on two dates before it and one after yield
        ' the later of the first two; with no such holder the columns are null but the row stays.
        sql.AppendLine("OUTER APPLY (SELECT T.NOME, T.CPF, T.EMAIL")
        sql.AppendLine("				FROM TITULAR_UNIDADE_GESTORA T  ")
        sql.AppendLine("				WHERE T.CODIGO_UNIDADE_GESTORA = PL.cdUnidadeGestora")
        sql.AppendLine("				  AND DATA_INICIO = (SELECT TOP 1 DATA_INICIO ")
        sql.AppendLine("									   FROM TITULAR_UNIDADE_GESTORA")
        sql.AppendLine("									   WHERE CODIGO_UNIDADE_GESTORA = T.CODIGO_UNIDADE_GESTORA")
        sql.AppendLine("									     AND DATA_INICIO <= PL.dtExpedicao")
        sql.AppendLine("									     ORDER BY DATA_INICIO DESC)) AS TUG")
        ' Counts the process's proponents with cdPorteEmpresa 1; COUNT gives 0 when there are
        ' none, which the validation test above relies on.
        sql.AppendLine(" OUTER APPLY (SELECT COUNT(FK_PROCESSO_LICITATORIO) AS QT_FORNECEDOR_NORMAL")
        sql.AppendLine(" 			 FROM PROPONENTE")
        sql.AppendLine(" 			 WHERE FK_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine(" 			 AND cdPorteEmpresa = 1) AS P")
        sql.AppendLine($" WHERE PL.PKID = {InfoArquivo.IdProcesso}")

        Return sql.ToString
    End Function

    Public Shared Function RetornaTipoCotacao(cdRegimeContratacao As Short) As Integer?
        Dim cdTipoCotacao As Integer

        ' A result of 0 is turned into Nothing, so callers see no quotation type.
        cdTipoCotacao = clsSQL.LerValorAsInteger($"SELECT cdTipoCotacao FROM REGIMECONTRATACAO WHERE cdRegime = {cdRegimeContratacao}")

        If cdTipoCotacao = 0 Then
            RetornaTipoCotacao = Nothing
            Exit Function
        End If

        Return cdTipoCotacao
    End Function

    Public Shared Function RetornaDescricaoTipoCotacao(cdRegimeContratacao As Short) As String
        Return clsSQL.LerValorAsString($"SELECT dsRegime FROM REGIMECONTRATACAO WHERE cdRegime = {cdRegimeContratacao}")
    End Function

    Public Shared Function RetornaFinalidadeProcesso(tipoModalidade As modEnuProcessoLC.enuTipoModalidade,
                                                     tpCompra As Short) As Byte
        Dim cdFinalidadeProcesso As Short
        Dim sql As New StringBuilder
        ' Modality DispensaII18666 returns 4 at once without a query; MontaSql also handles this
        ' modality in its own CASE.
        If tipoModalidade = modEnuProcessoLC.enuTipoModalidade.DispensaII18666 Then
            RetornaFinalidadeProcesso = 4
            Exit Function
        End If
        ' COALESCE turns a purpose without a TCE code into 0, and the lookup is limited to the
        ' 'SC' unit.
        sql.AppendLine(" SELECT COALESCE(FP_TCE.CD_FINALIDADE_PROCESSO_TCE,0) AS CODIGO_FINALIDADE_TCE")
        sql.AppendLine("   FROM FINALIDADE_PROCESSO FP")
        sql.AppendLine("   LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")
        sql.AppendLine($" WHERE FP.CD_FINALIDADE_PROCESSO = {tpCompra}")
        sql.AppendLine("    And FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")

        cdFinalidadeProcesso = clsSQL.LerValorAsShort(sql.ToString)

        ' CByte accepts only 0 to 255 and throws OverflowException for any other code.
        Return CByte(cdFinalidadeProcesso)
    End Function

    Public Shared Function RetornaDescricaoFinalidadeProcesso(tipoObjeto As Byte) As String
        ' Converts the byte to its enuTab33TipoObjetoLicitacao value and returns that value's
        ' detailed description.
        Return clsEnumValueUtils.BuscaDescricaoDetalhada(CType(tipoObjeto, clsESfingeEnumerator.enuTab33TipoObjetoLicitacao))
    End Function

    ''' <summary>
    ''' The court's modality code (MODALIDADE_TCE) of the process, through the MODALIDADE row that
    ''' matches all its modality flags, as MontaSql joins them; 0 when no row matches.
    ''' </summary>
    Public Shared Function RetornaModalidadeFENRETEC(processo As clsProcessoLicitatorio) As Byte
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT MT.CD_MODALIDADE_TCE")
        sql.AppendLine("  FROM ProcessoLicitatorio PL")
        sql.AppendLine("  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(" INNER JOIN MODALIDADE M On M.CD_TIPO_PROCESSO = PL.cdTipoProcesso")
        sql.AppendLine("                        And M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade")
        sql.AppendLine("                        And M.FL_REGISTRO_PRECO = PL.inRegistroPreco")
        sql.AppendLine("                        And M.FL_CREDENCIAMENTO = PL.inCredenciamento")
        sql.AppendLine("                        And M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico")
        sql.AppendLine("                        And M.FL_CONCESSAO = PL.idConcessao")
        sql.AppendLine("                        And M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        sql.AppendLine("                        And M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
        sql.AppendLine(" INNER JOIN MODALIDADE_TCE MT On MT.PKID = M.FK_MODALIDADE_TCE")
        sql.AppendLine(" WHERE PL.PKID = ?")

        ' The '?' placeholder is bound to processo.PKID as a parameter.
        Dim codigo As Object = SULibrary.modSUSQL.supValorSQLParametros(sql.ToString, Nothing, processo.PKID)
        Return If(codigo Is Nothing, CByte(0), CByte(codigo))
    End Function

    Public Shared Function RetornaTipoLicitacaoTCE(codigoTipoLicitacao As Integer) As Byte
        Dim cdTipoLicitacaoTCE As Short
        Dim sql As New StringBuilder

        ' Maps an internal licitation type code to its TCE code through TIPOLICITACAO, limited to
        ' the 'SC' unit.
        sql.AppendLine("SELECT TL_TCE.cdTipoLicitacaoTCE ")
        sql.AppendLine("  FROM TIPOLICITACAOTCE TL_TCE")
        sql.AppendLine(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacaoTCE = TL_TCE.cdTipoLicitacaoTCE")
        sql.AppendLine(" WHERE TL_TCE.cdUf = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        sql.AppendLine($"   AND TL.cdTipoLicitacao = {codigoTipoLicitacao}")

        cdTipoLicitacaoTCE = clsSQL.LerValorAsShort(sql.ToString)

        Return CByte(cdTipoLicitacaoTCE)
    End Function

    Public Shared Function RetornaDescricaoTipoLicitacaoTCE(codigoTipoLicitacao As Integer) As String
        Dim dsTipoLicitacao As String
        Dim sql As New StringBuilder

        ' Unlike RetornaTipoLicitacaoTCE, this compares the argument with cdTipoLicitacaoTCE, so
        ' callers must pass the TCE code and not the internal one.
        sql.AppendLine("SELECT dsTipoLicitacao")
        sql.AppendLine("  FROM TIPOLICITACAOTCE ")
        sql.AppendLine(" WHERE cdUf = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        sql.AppendLine($"   AND cdTipoLicitacaoTCE = {codigoTipoLicitacao}")

        dsTipoLicitacao = clsSQL.LerValorAsString(sql.ToString)

        Return dsTipoLicitacao
    End Function


End Class
