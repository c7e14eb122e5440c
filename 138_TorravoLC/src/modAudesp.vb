' Calculates, records and formats the codes and values a public audit export needs. It installs
' and calls a SQL Server scalar function that picks a process value against dated limits. It
' allocates and reuses sequence codes in AUDESP_SEQUENCIA, and it records sent remittances in
' AUDESP_ENVIADAS and AUDESP_ENVIADAS_DOCTOS. It also builds SQL text, XML namespace header text
' and descriptions for validation messages, checks an unlock password, and snapshots the
' requisition view into a table. Several procedures read the exercise and layout parameters
' through funLeParametro; the snapshot procedures share the NomeView suffix, and each Busca*
' lookup falls back to its Gera* allocator when no row exists.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Public Module modAudesp
    ' The empty start of the statements built here.
    Private Const nulo As String = vbNullString

#Region "Layout Audesp"
    ''' <summary>
    ''' Three spaces placed after each line break in fugRetornaNamespaceArquivos, so every attribute
    ''' after the first starts on its own indented line.
    ''' </summary>
    Public Const CNT_ESPACAMENTO_PADRAOXML As String = "   "
#End Region

#Region "XLIB"
    ''' <summary>
    ''' Set to 30 by Inicializa_ParametrosAudesp; nothing else in this module assigns it.
    ''' </summary>
    Public glbAudesp_IntervaloMax As Short
#End Region

    Public glbAUDESP_IncDataHora As Boolean
    Public glbAUDESP_DataHoraGeracao As Date

    ''' <summary>
    ''' Embedded in the created SQL function as its answer to '#VERSAO'. fugValorLicitacaoAudesp
    ''' compares that answer with the literal 8, so both must change together; if only this constant
    ''' changes, every call finds a mismatch and drops and recreates the function.
    ''' </summary>
    Public Const CNT_FUNCTION_VALOR_ESTIMADO_ADJUDICADO As Short = 8

    Public glbCountCriticas As Integer

    ''' <summary>
    ''' Backing field for NomeView, starting empty so the snapshot table name is just
    ''' PEDIDO_EMPENHO_VIEW until a suffix is set.
    ''' </summary>
    Private glNmView As String = ""
    ''' <summary>
    ''' Suffix appended to the snapshot table name by fugCriaTabelaPedidoEmpenhoView and
    ''' fugDestroiTabelaPedidoEmpenhoView; set it before either call so both act on the same table.
    ''' </summary>
    Public Property NomeView() As String
        Get
            Return glNmView
        End Get
        Set(ByVal value As String)
            glNmView = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the general parameter inEnviaArquivoFacultativo by Inicializa_ParametrosAudesp;
    ''' it stays False until that runs.
    ''' </summary>
    Public EnviaArquivosFacultativos As Boolean = False

#Region "Parâmetro Sistema"
    ''' <summary>
    ''' Parameter key for the exercise read when building sequence prefixes, process keys and the
    ''' layout name, and written by AtualizaLeiauteAudesp.
    ''' </summary>
    Public Const CNT_PARAM_EXERCICIO_AUDESP As String = "ExercicioAudesp"
    ''' <summary>
    ''' Parameter key for the layout text joined to the exercise by fugRetornaLayoutAudesp and
    ''' written by AtualizaLeiauteAudesp.
    ''' </summary>
    Public Const CNT_PARAM_LAYOUT_AUDESP As String = "LeiauteAudesp"
#End Region

    Public Const locCONST_Ocorrencias As Short = 50

#Region "Parâmetros Audesp"

    Public Const CNT_VAL_LIMITE_COMPRAS As Integer = 80000
    Public Const CNT_VAL_LIMITE_OBRAS As Integer = 150000

    ''' <summary>
    ''' The first EnumValue argument is a three-letter code; the code CSE is the same literal the
    ''' created SQL function tests on FINALIDADE_PROCESSO_TCE to choose its reference value.
    ''' </summary>
    Public Enum enuFinalidadeProcessoTCESP
        <EnumValue("COM", "Compras e Serviço")> ComprasServicos = 0
        <EnumValue("CSE", "Obras e Serviços de Engenharia")> ObraServicoEngenharia = 1
        <EnumValue("CST", "Compras e Serviço TI")> ComprasServicosTI = 2
    End Enum

    ''' <summary>
    ''' Delegates to clsEnumValueUtils.BuscaDescricao, which reads the EnumValue attribute of the
    ''' given member.
    ''' </summary>
    Function CodigoFinalidadeTCESP(finalidadeTCE As enuFinalidadeProcessoTCESP) As String
        Return clsEnumValueUtils.BuscaDescricao(finalidadeTCE)
    End Function

#End Region


    ''' <summary>
    ''' Creates the scalar function fugVALOR_ESTIMADO_ADJUDICADO and returns True only when the
    ''' CREATE succeeds; an exception shows a message and leaves False. The function returns the
    ''' first value that reaches the applicable limit: the estimated value, then the adjudicated
    ''' value, then, for accounting adjustment type 1, each main contract alone and then plus its
    ''' amendment sums. When none reaches it, the result is 0.
    ''' </summary>
    Function fugCria_fugVALOR_ESTIMADO_ADJUDICADO() As Boolean
        Try

            ' Inside the SQL, TIPORETORNO '#VERSAO' returns the version constant before any table
            ' is read, and '#OUTRO' returns the estimated value (VLCOTACAO, 0 if null) before any
            ' limit test. Any other text, such as the empty string used by
            ' fugValorLicitacaoAudesp, runs the full comparison.
            fugCria_fugVALOR_ESTIMADO_ADJUDICADO = False
            ' The reference date is the process date of phase 14, or of phase 45 when no phase 14
            ' row exists. The limit tests run only when that date is on or after the earliest
            ' limit start date; a NULL date skips them. The limit is VALOR_LIMITE of the newest
            ' row starting on or before the reference date. Example: with a limit of 80000, an
            ' estimate of 90000 returns 90000; an estimate of 50000 with an adjudicated 85000
            ' returns 85000. The adjudicated value comes from the price table, concession items or
            ' first-classified proposals depending on type and modality, each line rounded to 2
            ' places before summing.
            If Not supExecutaSQL( _
                "CREATE FUNCTION fugVALOR_ESTIMADO_ADJUDICADO (" & _
                "       @DTANOPROCESSO SMALLINT" & _
                "       ,@CDTIPOPROCESSO SMALLINT" & _
                "       ,@NRPROCESSO INT" & _
                "       ,@UG INT" & _
                "       ,@TIPORETORNO VARCHAR(8)" & _
                " ) RETURNS MONEY" & vbCrLf & _
                " AS" & vbCrLf & _
                " BEGIN " & vbCrLf & _
                " DECLARE @CD_TP_AJUSTE_PRESTACAOCONTAS AS SMALLINT " & vbCrLf & _
                "    DECLARE @VL_EXECUTADO MONEY" & vbCrLf & _
                "    DECLARE @VL_ADJUDICADO MONEY" & vbCrLf & _
                "    DECLARE @VL_ESTIMADO MONEY" & vbCrLf & _
                "    DECLARE @VL_ADITIVO MONEY" & vbCrLf & _
                "    DECLARE @VL_CONTRATO MONEY" & vbCrLf & _
                "     DECLARE @DT_REFERENCIA DATETIME" & vbCrLf & _
                "     DECLARE @DATA_AUDESP DATETIME" & vbCrLf & _
                "     DECLARE @VL_REFERENCIA_IN022008 AS MONEY" & vbCrLf & _
                "    SET @VL_ESTIMADO = 0" & vbCrLf & _
                "    SET @VL_EXECUTADO = 0" & vbCrLf & _
                "    SET @VL_ADJUDICADO = 0" & vbCrLf & _
                "    SET @VL_ADITIVO = 0" & vbCrLf & _
                "    SET @VL_CONTRATO = 0" & vbCrLf & _
                "     SET @VL_REFERENCIA_IN022008 = 0" & vbCrLf & _
                "    SET @DATA_AUDESP = COALESCE((SELECT TOP 1 DATA_INICIO_VIGENCIA" & vbCrLf & _
                "                                   FROM LIMITE_VALOR_TCE" & vbCrLf & _
                "                                  ORDER BY DATA_INICIO_VIGENCIA ASC), '1900-01-01')" & vbCrLf & _
                "    IF @TIPORETORNO = '#VERSAO'" & vbCrLf & _
                "    BEGIN" & vbCrLf & _
                "     RETURN " & CNT_FUNCTION_VALOR_ESTIMADO_ADJUDICADO & vbCrLf & _
                "    END" & vbCrLf & _
                "     " & vbCrLf & _
                "       SET @VL_ESTIMADO = (SELECT COALESCE(PL.VLCOTACAO, 0) AS ValorEstimado" & vbCrLf & _
                "                             FROM ProcessoLicitatorio PL" & vbCrLf & _
                "                            WHERE PL.CDUNIDADEGESTORA = @UG" & vbCrLf & _
                "                              AND PL.NRPROCESSO = @NRPROCESSO" & vbCrLf & _
                "                              AND PL.DTANOPROCESSO = @DTANOPROCESSO" & vbCrLf & _
                "                              AND PL.cdTipoProcesso = @CDTIPOPROCESSO)" & vbCrLf & _
                "  IF @TIPORETORNO = '#OUTRO'" & vbCrLf & _
                "     RETURN @VL_ESTIMADO" & vbCrLf & _
                " " & vbCrLf & _
                "  SET @DT_REFERENCIA = (SELECT FP.dtFaseProcesso" & vbCrLf & _
                "                    FROM FASEPROCESSO FP" & vbCrLf & _
                "                    WHERE FP.NRPROCESSO = @NRPROCESSO" & vbCrLf & _
                "                    AND FP.DTANOPROCESSO = @DTANOPROCESSO" & vbCrLf & _
                "                    AND FP.CDTIPOPROCESSO = @CDTIPOPROCESSO " & vbCrLf & _
                "                    AND FP.CDFASEPROCESSO = CASE" & vbCrLf & _
                "                                         WHEN EXISTS (SELECT TOP 1 FP2.DTANOPROCESSO" & vbCrLf & _
                "                                                    FROM FASEPROCESSO FP2" & vbCrLf & _
                "                                               WHERE FP2.dtAnoProcesso = FP.dtAnoProcesso" & vbCrLf & _
                "                                                 AND FP2.CDTIPOPROCESSO = FP.CDTIPOPROCESSO" & vbCrLf & _
                "                                                 AND FP2.NRPROCESSO = FP.NRPROCESSO" & vbCrLf & _
                "                                                 AND FP2.CDFASEPROCESSO = 14)" & vbCrLf & _
                "                                          THEN 14" & vbCrLf & _
                "                                        ELSE 45 END)" & vbCrLf & _
                "  " & vbCrLf & _
                " IF @DT_REFERENCIA >= @DATA_AUDESP" & _
                " BEGIN" & _
                "  IF @VL_ESTIMADO >= (SELECT VALOR_LIMITE " & vbCrLf & _
                "                        FROM LIMITE_VALOR_TCE " & vbCrLf & _
                "                        WHERE DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA) " & vbCrLf & _
                "                                                FROM LIMITE_VALOR_TCE" & vbCrLf & _
                "                                             WHERE DATA_INICIO_VIGENCIA <= @DT_REFERENCIA)) " & vbCrLf & _
                "  BEGIN" & vbCrLf & _
                "     RETURN @VL_ESTIMADO " & vbCrLf & _
                "    END" & vbCrLf & _
                " " & vbCrLf & _
                "       SET @VL_ADJUDICADO = (SELECT CASE" & vbCrLf & _
                "                               WHEN (PL.CDTIPOPROCESSO = 4 AND PL.CDTIPOMODALIDADE IN (10,8) AND PL.INMAIORDESCONTOTABELA = - 1)" & vbCrLf & _
                "                                  THEN (SELECT COALESCE(SUM(XTPP.VL_ESTIMADO), 0) VL_ESTIMADO" & vbCrLf & _
                "                                          FROM TABELA_PRECO_PROCESSO XTPP" & vbCrLf & _
                "                                         WHERE XTPP.DT_ANO_PROCESSO = PL.dtAnoProcesso" & vbCrLf & _
                "                                           AND XTPP.CD_TIPO_PROCESSO = PL.CDTIPOPROCESSO" & vbCrLf & _
                "                                           AND XTPP.NR_PROCESSO = PL.NRPROCESSO)" & vbCrLf & _
                "                               WHEN (PL.cdTipoProcesso = 4 And PL.cdTipoModalidade = 1 And COALESCE(PL.idConcessao, 0) > 0)" & vbCrLf & _
                "                                  THEN (SELECT COALESCE(SUM(ROUND(XIC.QTDEITEM * XIC.VLCOTACAOITEM, 2)), 0) AS VL_ESTIMADO" & vbCrLf & _
                "                                          FROM ITEMCONCESSAO XIC" & vbCrLf & _
                "                                         WHERE XIC.dtAnoProcesso = PL.dtAnoProcesso" & vbCrLf & _
                "                                           AND XIC.CDTIPOPROCESSO = PL.CDTIPOPROCESSO" & vbCrLf & _
                "                                           AND XIC.NRPROCESSO = PL.NRPROCESSO)" & vbCrLf & _
                "                               ELSE (CASE" & vbCrLf & _
                "                                      WHEN FP.CDFASEPROCESSO NOT IN (14,45)" & vbCrLf & _
                "                                         THEN COALESCE((SELECT SUM(ROUND(I.QTITEMOBJETO * I.VLCOTACAOITEM,2))" & vbCrLf & _
                "                                                          FROM ITEMOBJETO I" & vbCrLf & _
                "                                                         WHERE I.dtAnoProcesso = PL.dtAnoProcesso" & vbCrLf & _
                "                                                           AND I.CDTIPOPROCESSO = PL.CDTIPOPROCESSO" & vbCrLf & _
                "                                                           AND I.NRPROCESSO = PL.NRPROCESSO), 0)" & vbCrLf & _
                "                                      ELSE (SELECT COALESCE(SUM(round(P2.QTITEMADJUDICADO * CP2.VLCOTACAOPROPOSTA,2)), 0)" & vbCrLf & _
                "                                              FROM PROPOSTA P2" & vbCrLf & _
                "                                             INNER JOIN CLASSIFICACAOPROPOSTA CP2" & vbCrLf & _
                "                                                ON (CP2.DTANOPROCESSO = P2.DTANOPROCESSO" & vbCrLf & _
                "                                               AND CP2.CDTIPOPROCESSO = P2.CDTIPOPROCESSO" & vbCrLf & _
                "                                               AND CP2.NRPROCESSO = P2.NRPROCESSO" & vbCrLf & _
                "                                               AND CP2.CDFORNECEDOR = P2.CDFORNECEDOR" & vbCrLf & _
                "                                               AND CP2.LOTE = P2.LOTE" & vbCrLf & _
                "                                               AND CP2.NRITEM = P2.NRITEMPROPOSTA" & vbCrLf & _
                "                                               AND CP2.ORDEM = 1" & vbCrLf & _
                "                                               AND CP2.NRCLASSIFICACAO = 1)" & vbCrLf & _
                "                                             WHERE P2.dtAnoProcesso = PL.dtAnoProcesso" & vbCrLf & _
                "                                               AND P2.CDTIPOPROCESSO = PL.CDTIPOPROCESSO" & vbCrLf & _
                "                                               AND P2.NRPROCESSO = PL.NRPROCESSO" & vbCrLf & _
                "                                               AND CP2.NRCLASSIFICACAO = 1)" & vbCrLf & _
                "                                      END)" & vbCrLf & _
                "                               END As VALORADJUDICADO" & vbCrLf & _
                "                          FROM PROCESSOLICITATORIO PL" & vbCrLf & _
                "                         INNER JOIN FASEPROCESSO FP" & vbCrLf & _
                "                            ON FP.NRPROCESSO = PL.NRPROCESSO" & vbCrLf & _
                "                           AND FP.DTANOPROCESSO = PL.DTANOPROCESSO" & vbCrLf & _
                "                           AND FP.CDTIPOPROCESSO = PL.CDTIPOPROCESSO" & vbCrLf & _
                "                         WHERE FP.CDFASEPROCESSO = CASE" & vbCrLf & _
                "                                              WHEN EXISTS (SELECT TOP 1 FP2.DTANOPROCESSO" & vbCrLf & _
                "                                                             FROM FASEPROCESSO FP2" & vbCrLf & _
                "                                                            WHERE FP2.dtAnoProcesso = FP.dtAnoProcesso" & vbCrLf & _
                "                                                              AND FP2.CDTIPOPROCESSO = FP.CDTIPOPROCESSO" & vbCrLf & _
                "                                                              AND FP2.NRPROCESSO = FP.NRPROCESSO" & vbCrLf & _
                "                                                              AND FP2.CDFASEPROCESSO = 14)" & vbCrLf & _
                "                                                 THEN 14" & vbCrLf & _
                "                                              ELSE 45" & vbCrLf & _
                "                                            END" & vbCrLf & _
                "                           AND PL.CDUNIDADEGESTORA = @UG" & vbCrLf & _
                "                           AND PL.NRPROCESSO = @NRPROCESSO" & vbCrLf & _
                "                           AND PL.DTANOPROCESSO = @DTANOPROCESSO" & vbCrLf & _
                "                           AND PL.CDTIPOPROCESSO = @CDTIPOPROCESSO)" & vbCrLf & _
                " " & vbCrLf & _
                "   " & vbCrLf & _
                "   IF @VL_ADJUDICADO >= (SELECT VALOR_LIMITE " & vbCrLf & _
                "                        FROM LIMITE_VALOR_TCE " & vbCrLf & _
                "                        WHERE DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA) " & vbCrLf & _
                "                                                FROM LIMITE_VALOR_TCE" & vbCrLf & _
                "                                             WHERE DATA_INICIO_VIGENCIA <= @DT_REFERENCIA)) " & vbCrLf & _
                "  BEGIN" & vbCrLf & _
                "     RETURN @VL_ADJUDICADO" & vbCrLf & _
                "    END" & vbCrLf & _
                " END " & vbCrLf & _
                " " & vbCrLf & _
                "  SET @CD_TP_AJUSTE_PRESTACAOCONTAS = (SELECT COALESCE(CD_TP_AJUSTE_PRESTACAOCONTAS, 2)" & vbCrLf & _
                "                                            FROM PROCESSOAUDESP" & vbCrLf & _
                "                                           WHERE DT_ANO_PROCESSO = @DTANOPROCESSO" & vbCrLf & _
                "                                             AND NR_PROCESSO = @NRPROCESSO" & vbCrLf & _
                "                                             AND CD_TIPO_PROCESSO = @CDTIPOPROCESSO" & vbCrLf & _
                "                                             AND CD_UG = @UG)" & vbCrLf & _
                "   " & vbCrLf & _
                "   " & vbCrLf & _
                "     IF (@CD_TP_AJUSTE_PRESTACAOCONTAS = 1)" & vbCrLf & _
                "     BEGIN" & vbCrLf & _
                "        SET @VL_REFERENCIA_IN022008 = (SELECT CASE WHEN FPT.CD_FINALIDADE_PROCESSO_TCE = 'CSE' THEN " & 3000000D & vbCrLf & _
                "                                                   ELSE " & 1500000D & " END AS VL_REFERENCIA" & vbCrLf & _
                "                                       FROM PROCESSOLICITATORIO PL" & vbCrLf & _
                "                                       INNER JOIN FINALIDADE_PROCESSO FP" & vbCrLf & _
                "                                          ON FP.CD_FINALIDADE_PROCESSO = PL.tpCompra" & vbCrLf & _
                "                                       INNER JOIN FINALIDADE_PROCESSO_TCE FPT" & vbCrLf & _
                "                                          ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE" & vbCrLf & _
                "                                       INNER JOIN UnidadeFederacao UF" & vbCrLf & _
                "                                          ON UF.CDUF = FP.CD_UF" & vbCrLf & _
                "                                          AND UF.cdPais = FP.CD_PAIS" & vbCrLf & _
                "                                       WHERE PL.dtAnoProcesso = @DTANOPROCESSO" & vbCrLf & _
                "                                       AND PL.nrProcesso = @NRPROCESSO" & vbCrLf & _
                "                                       AND PL.CDTIPOPROCESSO = @CDTIPOPROCESSO" & vbCrLf & _
                "                                       AND UF.cdPais = 1" & vbCrLf & _
                "                                       AND UF.SGUF = 'SP')" & vbCrLf & _
                "          DECLARE Cur CURSOR FOR" & vbCrLf & _
                "             SELECT IC.dtAnoInstrumentoContratual,IC.nrInstrumentoContratual,IC.cdUnidadeGestora, C.dtAssinaturaContratada" & vbCrLf & _
                "             FROM INSTRUMENTOCONTRATUAL IC " & vbCrLf & _
                "             INNER JOIN CONTRATO C" & vbCrLf & _
                "                 ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual" & vbCrLf & _
                "                 AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual" & vbCrLf & _
                "                 AND C.cdUnidadeGestora = IC.cdUnidadeGestora" & vbCrLf & _
                "             WHERE IC.dtAnoProcesso = @DTANOPROCESSO" & vbCrLf & _
                "                 AND IC.cdTipoProcesso = @CDTIPOPROCESSO" & vbCrLf & _
                "                 AND IC.nrProcesso = @NRPROCESSO" & vbCrLf & _
                "                 AND IC.cdUnidadeGestora = @UG" & vbCrLf & _
                "                 AND IC.tpInstrumentoContratual = 1" & vbCrLf & _
                "             ORDER BY C.dtAssinaturaContratada" & vbCrLf & _
                "         DECLARE @dtAnoInst SMALLINT," & vbCrLf & _
                "           @nrInst INT," & vbCrLf & _
                "           @ugInst SMALLINT" & vbCrLf & _
                " " & vbCrLf & _
                "         OPEN Cur " & vbCrLf & _
                "          FETCH NEXT" & vbCrLf & _
                "          FROM Cur" & vbCrLf & _
                "         INTO @dtAnoInst,@nrInst, @ugInst,@DT_REFERENCIA" & vbCrLf & _
                "          WHILE (@@FETCH_STATUS = 0)" & vbCrLf & _
                "          BEGIN" & vbCrLf & _
                "             IF (@dtAnoInst > 0 AND @nrInst > 0)" & vbCrLf & _
                "             BEGIN" & vbCrLf & _
                "                  SET @VL_CONTRATO = (SELECT SUM(round(QT_ITEM * VL_UNITARIO,2))" & vbCrLf & _
                "                                                     FROM CONTRATO_ITEM" & vbCrLf & _
                "                                                    WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = @dtAnoInst" & vbCrLf & _
                "                                      AND NR_INSTRUMENTO_CONTRATUAL = @nrInst" & vbCrLf & _
                "                                      AND CD_UG = @ugInst)" & vbCrLf & _
                "                  IF @DT_REFERENCIA >= @DATA_AUDESP" & vbCrLf & _
                "                  BEGIN" & _
                "                     IF @VL_CONTRATO >= (SELECT VALOR_LIMITE" & vbCrLf & _
                "                                         From LIMITE_VALOR_TCE" & vbCrLf & _
                "                                         WHERE DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)" & vbCrLf & _
                "                                                                       From LIMITE_VALOR_TCE" & vbCrLf & _
                "                                                                       WHERE DATA_INICIO_VIGENCIA <= @DT_REFERENCIA))" & vbCrLf & _
                "                     BEGIN" & vbCrLf & _
                "                        RETURN @VL_CONTRATO" & vbCrLf & _
                "                     End" & vbCrLf & _
                "                  End" & vbCrLf & _
                "                  Else" & vbCrLf & _
                "                  BEGIN" & vbCrLf & _
                "                     IF @VL_CONTRATO >= @VL_REFERENCIA_IN022008" & vbCrLf & _
                "                        RETURN @VL_CONTRATO" & vbCrLf & _
                "                  End" & vbCrLf & _
                "                  SET @VL_ADITIVO = (SELECT COALESCE(SUM(VLTERMO), 0)" & vbCrLf & _
                "                                                   FROM TERMOADITIVO" & vbCrLf & _
                "                                                  WHERE DTANOINSTRUMENTOCONTRATUAL = @dtAnoInst" & vbCrLf & _
                "                                     AND NRINSTRUMENTOCONTRATUAL = @nrInst" & vbCrLf & _
                "                                     AND cdUnidadeGestora = @ugInst)" & vbCrLf & _
                "                  IF @DT_REFERENCIA >= @DATA_AUDESP" & vbCrLf & _
                "                  BEGIN" & vbCrLf & _
                "                     IF @VL_CONTRATO + @VL_ADITIVO >= (SELECT VALOR_LIMITE" & vbCrLf & _
                "                                                       From LIMITE_VALOR_TCE" & vbCrLf & _
                "                                                       WHERE DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)" & vbCrLf & _
                "                                                                                     From LIMITE_VALOR_TCE" & vbCrLf & _
                "                                                                                     WHERE DATA_INICIO_VIGENCIA <= @DT_REFERENCIA))" & vbCrLf & _
                "                        RETURN   @VL_CONTRATO + @VL_ADITIVO" & vbCrLf & _
                "                  End" & vbCrLf & _
                "                  Else" & vbCrLf & _
                "                  BEGIN" & vbCrLf & _
                "                     IF @VL_CONTRATO + @VL_ADITIVO >= @VL_REFERENCIA_IN022008" & vbCrLf & _
                "                        RETURN @VL_CONTRATO + @VL_ADITIVO" & vbCrLf & _
                "                  End" & vbCrLf & _
                "             END" & vbCrLf & _
                "             FETCH NEXT From Cur INTO @dtAnoInst,@nrInst,@ugInst,@DT_REFERENCIA" & vbCrLf & _
                "          END" & vbCrLf & _
                "          CLOSE Cur" & vbCrLf & _
                "          DEALLOCATE Cur" & vbCrLf & _
                "       END" & vbCrLf & _
                "      RETURN  0" & vbCrLf & _
                "       END" & vbCrLf _
            , dbDISPLAY53, Nothing) Then
                ' A failed CREATE leaves the result False, so callers stop before querying the
                ' function.
                Exit Function
            End If
            fugCria_fugVALOR_ESTIMADO_ADJUDICADO = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Maps an exercise year to the layout folder name used when no valid layout parameter exists:
    ''' two years have fixed suffixes and any other year N yields N followed by "_A".
    ''' </summary>
    Private Function fugRetornaAnoNamespaceArquivos(parAno As Short) As String
        Try

            fugRetornaAnoNamespaceArquivos = Nothing

            Select Case parAno
                Case 2016
                    fugRetornaAnoNamespaceArquivos = "2016_B"
                Case 2017
                    fugRetornaAnoNamespaceArquivos = "2017_A"
                Case Else
                    fugRetornaAnoNamespaceArquivos = parAno & "_A"
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns the value computed by fugVALOR_ESTIMADO_ADJUDICADO for one process, first making
    ''' sure the database holds the current version of that function. Every failure path, including
    ''' a failed version query or recreate, leaves the result at 0.
    ''' </summary>
    Function fugValorLicitacaoAudesp(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTipoProcesso As Short, pUG As Short) As Decimal
        Try

            fugValorLicitacaoAudesp = 0.0
            Dim rs As DAORecordset
            ' When the function exists it is asked for its version with zero keys and '#VERSAO',
            ' which returns before any table lookup, so the dummy arguments are harmless.
            If fugExisteViewTabela("fugVALOR_ESTIMADO_ADJUDICADO", enuTipoObjetoBanco.btSqlFunction) Then
                If supConsultaSQL("SELECT dbo.fugVALOR_ESTIMADO_ADJUDICADO (0,0,0,0, '#VERSAO') as Versao_Function", 0, glbDataBaseODBC, rs) Then
                    ' A version other than 8 means an older body is installed; it is dropped and
                    ' recreated from fugCria_fugVALOR_ESTIMADO_ADJUDICADO before the real query.
                    If rs("Versao_Function").Value <> 8 Then
                        If Not supExecutaSQL("DROP FUNCTION fugVALOR_ESTIMADO_ADJUDICADO ", 0) Then Exit Function
                        If fugCria_fugVALOR_ESTIMADO_ADJUDICADO() = False Then Exit Function
                    End If
                    rs.Close()
                Else
                    Exit Function
                End If
            Else
                If fugCria_fugVALOR_ESTIMADO_ADJUDICADO() = False Then Exit Function
            End If

            ' Arguments follow the SQL signature order: year, process type, process number, UG,
            ' then an empty TIPORETORNO that runs every limit test.
            If Not supConsultaSQL("SELECT dbo.fugVALOR_ESTIMADO_ADJUDICADO " & _
                        "(" & CShort(pdtAnoProcesso) & ", " & CShort(pcdTipoProcesso) & ", " & pNrProcesso & "," & CShort(pUG) & ", '') as ValorLicitacao", _
                                  dbDISPLAY53, glbDataBaseODBC, rs) _
            Then Exit Function
            fugValorLicitacaoAudesp = rs("ValorLicitacao").Value
            rs.Close()
            Exit Function

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Types 1 to 3 name the process by type alone and ignore the modality; only type 4 looks at
    ''' pcdTipoModalidade. Any code not listed returns the empty string.
    ''' </summary>
    Function funNomeModalidade(pcdTipoProcesso As Short, pcdTipoModalidade As Short) As String
        Try

            funNomeModalidade = ""
            Select Case pcdTipoProcesso
                Case 1: funNomeModalidade = "Dispensa por Limite"
                Case 2: funNomeModalidade = "Dispensa por Justificativa"
                Case 3: funNomeModalidade = "Inexigibilidade"
                Case 4:
                    Select Case pcdTipoModalidade
                        Case 1: funNomeModalidade = "Concorrência"
                        Case 2: funNomeModalidade = "Tomada de Preço"
                        Case 3: funNomeModalidade = "Convite"
                        Case 4: funNomeModalidade = "Concurso"
                        Case 5: funNomeModalidade = "Leilão"
                        Case 6: funNomeModalidade = "Alienação de Bens (Concorrência)"
                        Case 7: funNomeModalidade = "Alienação de Bens (Tomada de Preço)"
                        Case 8: funNomeModalidade = "Pregão"
                    End Select
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Function

    ''' <summary>
    ''' Must run before anything reads EnviaArquivosFacultativos or glbAudesp_IntervaloMax, since
    ''' both are only set here.
    ''' </summary>
    Sub Inicializa_ParametrosAudesp()
        glbAudesp_IntervaloMax = 30

        ' The parameter value is converted implicitly to Boolean on assignment.
        EnviaArquivosFacultativos = glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo")
    End Sub

    ''' <summary>
    ''' Scans parclsRemessas from the first row and returns True at the first row whose parCampo
    ''' equals parSelecionado; an empty container returns False. The cursor is left on the match, or
    ''' at EOF when none matches.
    ''' </summary>
    Public Function funValidaSelecaoProcesso(parclsRemessas As clsContainer, _
                          parCampo As String, parSelecionado As Short) As Boolean
        funValidaSelecaoProcesso = False

        parclsRemessas.MoveFirst()
        While Not parclsRemessas.EOF
            If parclsRemessas.FieldByName(parCampo).AsInteger = parSelecionado Then
                funValidaSelecaoProcesso = True
                Exit While
            End If
            parclsRemessas.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Builds the namespace and schema attribute text for the root element of a generated XML file:
    ''' fixed ns1, ns2 and xsi declarations, an ns3 URI that ends in parNameSpace, and a
    ''' schemaLocation pointing at a relative file path.
    ''' </summary>
    Function fugRetornaNamespaceArquivos(parNameSpace As String, parnmArquivoLayout As String) As String
        Dim lclStrAux As String
        lclStrAux = "xmlns:ns1=" & Chr(34) & "http://www.tce.sp.gov.br/audesp/xml/tagcomum" & Chr(34) & vbCrLf & CNT_ESPACAMENTO_PADRAOXML
        lclStrAux = lclStrAux & "xmlns:ns2=" & Chr(34) & "http://www.tce.sp.gov.br/audesp/xml/generico" & Chr(34) & vbCrLf & CNT_ESPACAMENTO_PADRAOXML
        ' Only ns3 varies with the caller; its URI is the common base followed by parNameSpace.
        lclStrAux = lclStrAux & "xmlns:ns3=" & Chr(34) & "http://www.tce.sp.gov.br/audesp/xml/" & parNameSpace & Chr(34) & vbCrLf & CNT_ESPACAMENTO_PADRAOXML
        lclStrAux = lclStrAux & "xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & vbCrLf & CNT_ESPACAMENTO_PADRAOXML
        ' schemaLocation pairs the ns3 URI with "file:../" & namespace & "/" & layout file.
        ' Example: namespace "X" and layout "Y.xsd" give the path file:../X/Y.xsd. No line break
        ' follows this last attribute.
        lclStrAux = lclStrAux & "xsi:schemaLocation=" & Chr(34) & "http://www.tce.sp.gov.br/audesp/xml/" & _
                                                                    parNameSpace & " file:../" & _
                                                                    parNameSpace & "/" & _
                                                                    parnmArquivoLayout & Chr(34)
        fugRetornaNamespaceArquivos = lclStrAux
    End Function

    ''' <summary>
    ''' Allocates a new AUDESP_SEQUENCIA row of adjustment type 3 for a requisition and returns its
    ''' prefix; returns Nothing if any step fails. Called by fugBuscaSequenciaEmpenho only when no
    ''' row exists yet.
    ''' </summary>
    Private Function fugGeraSequenciaPedidoEmpenho(parcdUnidadeGestora As Short, parDtAnoEmpenho As Short, parnrEmpenho As Integer, parinRegistroPreco As Short) As String

        Dim lclStrSQL As String = ""
        Dim lclSREmpenho As DAORecordset
        Dim lclszExercecioAudesp As String = ""
        Dim lclnuExercecioAudesp As Short

        Try

            fugGeraSequenciaPedidoEmpenho = Nothing

            ' The prefix base is the exercise parameter with the digit 9 appended as text, or
            ' glbExercicio with 9 when the parameter is blank. Example: parameter "1234" gives
            ' "12349", then stored as the Short 12349.
            lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
            If lclszExercecioAudesp <> String.Empty Then
                lclnuExercecioAudesp = lclszExercecioAudesp & 9
            Else
                lclnuExercecioAudesp = glbExercicio & 9
            End If

            ' PREFIXO is left empty on insert because it depends on the identity value the insert
            ' generates.
            lclStrSQL = "INSERT INTO AUDESP_SEQUENCIA (CD_TP_AJUSTE,CD_UNIDADE_GESTORA,FK_CONTRATO,DT_ANO_EMPENHO,NR_EMPENHO,IN_REGISTROPRECO) "
            lclStrSQL = lclStrSQL & " VALUES (3," & parcdUnidadeGestora & ",NULL," & parDtAnoEmpenho & "," & parnrEmpenho & "," & parinRegistroPreco & " )"
            If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDataBase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                Exit Function
            End If

            ' IDENT_CURRENT returns the last identity generated for the table, read back here to
            ' find the new row's NR_SEQUENCIA.
            lclStrSQL = "SELECT IDENT_CURRENT('AUDESP_SEQUENCIA') ULTIMA_ID "
            If Not supConsultaSQL(lclStrSQL, dbDISPLAY53, glbDataBaseODBC, lclSREmpenho) Then Exit Function

            If Not lclSREmpenho.EOF Then

                ' The prefix is the base followed by the identity padded to 8 digits. Example:
                ' base 12349 and identity 57 give "1234900000057", stored on the row whose
                ' NR_SEQUENCIA is 57.
                lclStrSQL = "UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(lclnuExercecioAudesp & Format6(lclSREmpenho("ULTIMA_ID").Value, "00000000"), dbText, True)
                lclStrSQL = lclStrSQL & vbCrLf & "WHERE NR_SEQUENCIA = " & fugAjustaCampoSQL(ByVal6(lclSREmpenho("ULTIMA_ID").Value), dbLong)
                If Not supExecutaSQL(lclStrSQL, dbDISPLAY53, glbDataBaseODBC) Then Exit Function

                ' Returns the same string just written, so the caller does not need to re-read the
                ' row.
                fugGeraSequenciaPedidoEmpenho = lclnuExercecioAudesp & Format6(lclSREmpenho("ULTIMA_ID").Value, "00000000")
            End If
            lclSREmpenho.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Same allocation as fugGeraSequenciaPedidoEmpenho, for a contract: inserts a row of
    ''' adjustment type 1 linked by FK_CONTRATO, reads the identity, writes PREFIXO and returns it,
    ''' or Nothing on failure.
    ''' </summary>
    Private Function fugGeraSequenciaContrato(parFK_Contrato As Integer) As String

        Dim lclStrSQL As String = ""
        Dim lclSRAjusteContrato As DAORecordset
        Dim lclszExercecioAudesp As String = ""
        Dim lclnuExercecioAudesp As Short

        Try

            fugGeraSequenciaContrato = Nothing

            lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
            If lclszExercecioAudesp <> String.Empty Then
                lclnuExercecioAudesp = lclszExercecioAudesp & 9
            Else
                lclnuExercecioAudesp = glbExercicio & 9
            End If

            ' The requisition columns are written as NULL so that a contract row never matches the
            ' type 3 lookups.
            If Not supCreateRecordset("INSERT INTO AUDESP_SEQUENCIA (CD_TP_AJUSTE, FK_CONTRATO, DT_ANO_EMPENHO, NR_EMPENHO, IN_REGISTROPRECO) " & _
                        " VALUES (1," & parFK_Contrato & ", NULL, NULL, NULL )", dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                Exit Function
            End If

            If Not supConsultaSQL("SELECT IDENT_CURRENT('AUDESP_SEQUENCIA') ULTIMA_ID ", dbDISPLAY53, glbDataBaseODBC, lclSRAjusteContrato) Then Exit Function

            If Not lclSRAjusteContrato.EOF Then
                ' Prefix rule as for requisitions: base with 9 appended, followed by the identity
                ' padded to 8 digits.
                If Not supExecutaSQL("UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(lclnuExercecioAudesp & Format6(lclSRAjusteContrato("ULTIMA_ID").Value, "00000000"), dbText, True) & vbCrLf &
                                     "WHERE NR_SEQUENCIA = " & fugAjustaCampoSQL(ByVal6(lclSRAjusteContrato("ULTIMA_ID").Value), dbLong), dbDISPLAY53, glbDataBaseODBC) Then Exit Function
                fugGeraSequenciaContrato = lclnuExercecioAudesp & Format6(lclSRAjusteContrato("ULTIMA_ID").Value, "00000000")
            End If
            lclSRAjusteContrato.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Allocation for a contract amendment: a row of adjustment type 2 linked by FK_TERMOADITIVO,
    ''' followed by the same identity read and PREFIXO update; returns Nothing on failure.
    ''' </summary>
    Private Function fugGeraSequenciaTermoAditivo(parFK_TermoAditivo As Integer) As String

        Dim lclStrSQL As String = ""
        Dim lclSRAjusteTermoAditivo As DAORecordset
        Dim lclszExercecioAudesp As String = ""
        Dim lclnuExercecioAudesp As Short

        Try

            fugGeraSequenciaTermoAditivo = Nothing

            lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
            If lclszExercecioAudesp <> String.Empty Then
                lclnuExercecioAudesp = lclszExercecioAudesp & 9
            Else
                lclnuExercecioAudesp = glbExercicio & 9
            End If

            ' Only the type and amendment key are inserted, so every other column takes its
            ' default.
            If Not supCreateRecordset("INSERT INTO AUDESP_SEQUENCIA (CD_TP_AJUSTE, FK_TERMOADITIVO) " & _
                        " VALUES (2, " & parFK_TermoAditivo & " )", dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                Exit Function
            End If

            If Not supConsultaSQL("SELECT IDENT_CURRENT('AUDESP_SEQUENCIA') ULTIMA_ID ", dbDISPLAY53, glbDataBaseODBC, lclSRAjusteTermoAditivo) Then Exit Function

            If Not lclSRAjusteTermoAditivo.EOF Then
                If Not supExecutaSQL("UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(lclnuExercecioAudesp & Format6(lclSRAjusteTermoAditivo("ULTIMA_ID").Value, "00000000"), dbText, True) & vbCrLf &
                                     "WHERE NR_SEQUENCIA = " & fugAjustaCampoSQL(ByVal6(lclSRAjusteTermoAditivo("ULTIMA_ID").Value), dbLong), dbDISPLAY53, glbDataBaseODBC) Then Exit Function
                fugGeraSequenciaTermoAditivo = lclnuExercecioAudesp & Format6(lclSRAjusteTermoAditivo("ULTIMA_ID").Value, "00000000")
            End If
            lclSRAjusteTermoAditivo.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function


    ''' <summary>
    ''' 'CÓDIGO DO PROCESSO NO TCE
    ''' </summary>
    ''' <param name="pdtAnoProcesso">Ano do processo</param>
    ''' <param name="pNrProcesso">Número do Processo</param>
    ''' <returns></returns>
    Function fugMontaChaveProcesso(pdtAnoProcesso As Short, pNrProcesso As Integer) As String
        ' Returns the stored process code for a process year and number, creating and saving one
        ' (adjustment type 7) when the process has no prefix yet. It returns Nothing when the
        ' query fails or no process matches; errors show a message.
        On Error GoTo RotinaErro
        'CÓDIGO DO PROCESSO NO TCE

        Dim lclSRProcesso As DAORecordset
        Dim lclStrSQL As String = ""
        Dim lclszExercecioAudesp As String = ""

        fugMontaChaveProcesso = Nothing

        ' The LEFT JOIN keeps the process row even when no sequence row exists, so PREFIXO comes
        ' back NULL and the key is then created. The filter uses only year and number, and only
        ' the first row returned is read.
        If supConsultaSQL(lclStrSQL _
            & vbCrLf & "SELECT AUDESP_SEQUENCIA.PREFIXO, PROCESSOLICITATORIO.PKID" _
            & vbCrLf & "FROM PROCESSOLICITATORIO" _
            & vbCrLf & "LEFT JOIN AUDESP_SEQUENCIA ON AUDESP_SEQUENCIA.FK_PROCESSO_LICITATORIO = PROCESSOLICITATORIO.PKID" _
            & vbCrLf & "WHERE PROCESSOLICITATORIO.DTANOPROCESSO = " & CShort(pdtAnoProcesso) _
            & vbCrLf & "   AND PROCESSOLICITATORIO.NRPROCESSO = " & CLng(pNrProcesso) _
                        , dbDISPLAY53, glbDatabase, lclSRProcesso) Then
            If Not lclSRProcesso.EOF Then
                ' A NULL or empty PREFIXO both lead to building a new key.
                If IsNull(lclSRProcesso("PREFIXO").Value) Or IsEmpty6(lclSRProcesso("PREFIXO").Value) Then
                    lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
                    If lclszExercecioAudesp <> String.Empty Then
                        ' The key is the exercise text, the last two digits of the process year,
                        ' and the number padded to 7 digits. Example: exercise "1234", year 123,
                        ' number 45 give "1234" & "23" & "0000045" = "1234230000045".
                        fugMontaChaveProcesso = lclszExercecioAudesp & _
                                                    Right(CShort(pdtAnoProcesso), 2) & _
                                                    Format6(pNrProcesso, "0000000")
                    Else
                        fugMontaChaveProcesso = glbExercicio & _
                                                    Right(CShort(pdtAnoProcesso), 2) & _
                                                    Format6(pNrProcesso, "0000000")
                    End If

                    ' The new row stores the key just built as PREFIXO, linked by the process PKID
                    ' from the same recordset.
                    lclStrSQL = nulo & _
                                vbCrLf & "INSERT INTO AUDESP_SEQUENCIA (CD_TP_AJUSTE, FK_PROCESSO_LICITATORIO, PREFIXO)" & _
                                vbCrLf & "VALUES (7," & lclSRProcesso("PKID").Value & ", " & fugAjustaCampoSQL(fugMontaChaveProcesso, dbText) & " )"
                    ' The insert runs in its own transaction; on failure it is rolled back and the
                    ' recordset closed before leaving.
                    supBeginTrans()
                    If Not supExecutaSQL(lclStrSQL, dbDISPLAY53, glbDatabase) Then
                        lclSRProcesso.Close()
                        supRollback()
                        GoTo RotinaSaida
                    End If
                    supCommitTrans()
                Else
                    ' An existing prefix is returned unchanged, so repeated calls give the same
                    ' code.
                    fugMontaChaveProcesso = lclSRProcesso("PREFIXO").Value
                End If
            End If
            lclSRProcesso.Close()
        Else
            GoTo RotinaSaida
        End If
        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

RotinaSaida:

    End Function


    ''' <summary>
    ''' Returns the prefix for a requisition's sequence row, looked up by year, number and
    ''' price-registration flag. An existing row without a prefix is given one from its
    ''' NR_SEQUENCIA; a missing row is allocated through fugGeraSequenciaPedidoEmpenho. The UG only
    ''' matters when a new row is allocated. Returns "0" when the first query fails.
    ''' </summary>
    Function fugBuscaSequenciaEmpenho(parcdUnidadeGestora As Integer, parAnoEmpenho As Short, parnrEmpenho As Integer, parinRegistroPreco As Short) As String
        On Error GoTo RotinaErro

        Dim lclSRAjusteEmpenho As DAORecordset
        Dim lclStrSQL As String = ""
        Dim lclnuExercecioAudesp As Short
        Dim lclszExercecioAudesp As String = ""

        fugBuscaSequenciaEmpenho = "0"
        lclszExercecioAudesp = Nothing

        lclStrSQL = nulo & _
                    vbCrLf & " SELECT NR_SEQUENCIA, PREFIXO FROM AUDESP_SEQUENCIA" & _
                    vbCrLf & " WHERE CD_TP_AJUSTE = 3 " & _
                    vbCrLf & " AND DT_ANO_EMPENHO = " & parAnoEmpenho & _
                    vbCrLf & " AND NR_EMPENHO = " & parnrEmpenho & _
                    vbCrLf & " AND IN_REGISTROPRECO = " & parinRegistroPreco

        ' Opened as a dynaset, which this code reads by field name after the move checks below.
        If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenDynaset, glbPlataforma, lclSRAjusteEmpenho) Then Exit Function

        If Not lclSRAjusteEmpenho.EOF Then
            ' Rows created without a prefix are completed here instead of allocating a new row, so
            ' NR_SEQUENCIA is reused.
            If IsEmpty6(lclSRAjusteEmpenho("PREFIXO").Value) Or IsNull(lclSRAjusteEmpenho("PREFIXO").Value) Then
                lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
                If lclszExercecioAudesp <> String.Empty Then
                    lclnuExercecioAudesp = lclszExercecioAudesp & 9
                Else
                    lclnuExercecioAudesp = glbExercicio & 9
                End If

                ' The base is padded to 5 digits and NR_SEQUENCIA to 8. Example: base 12349 and
                ' sequence 57 give "1234900000057", the same shape fugGeraSequenciaPedidoEmpenho
                ' writes.
                If Not supExecutaSQL(nulo & _
                                    vbCrLf & " UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteEmpenho("NR_SEQUENCIA").Value, "00000000"), dbText, True) & _
                                    vbCrLf & " WHERE CD_TP_AJUSTE = 3 " & _
                                    vbCrLf & " AND DT_ANO_EMPENHO = " & parAnoEmpenho & _
                                    vbCrLf & " AND NR_EMPENHO = " & parnrEmpenho & _
                                    vbCrLf & " AND IN_REGISTROPRECO = " & parinRegistroPreco) Then
                    GoTo RotinaSaida
                End If

                fugBuscaSequenciaEmpenho = Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteEmpenho("NR_SEQUENCIA").Value, "00000000")
            Else
                fugBuscaSequenciaEmpenho = lclSRAjusteEmpenho("PREFIXO").Value
            End If
        Else
            ' No row yet, so one is inserted and its new prefix returned.
            fugBuscaSequenciaEmpenho = fugGeraSequenciaPedidoEmpenho(parcdUnidadeGestora, parAnoEmpenho, parnrEmpenho, parinRegistroPreco)
        End If
        lclSRAjusteEmpenho.Close()
        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

RotinaSaida:

    End Function

    ''' <summary>
    ''' Contract version of fugBuscaSequenciaEmpenho: finds the type 1 row for FK_CONTRATO,
    ''' completes an empty prefix from NR_SEQUENCIA, or allocates through fugGeraSequenciaContrato
    ''' when none exists. Returns "0" when the first query fails.
    ''' </summary>
    Function fugBuscaSequenciaContrato(parFK_Contrato As Integer) As String
        On Error GoTo RotinaErro
        Dim lclSRAjusteContrato As DAORecordset
        Dim lclnuExercecioAudesp As Short
        Dim lclszExercecioAudesp As String = ""

        fugBuscaSequenciaContrato = "0"

        If Not supCreateRecordset(nulo & _
                              vbCrLf & " SELECT NR_SEQUENCIA, PREFIXO FROM AUDESP_SEQUENCIA " & _
                              vbCrLf & " WHERE CD_TP_AJUSTE = 1 " & _
                              vbCrLf & " AND FK_CONTRATO = " & parFK_Contrato, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenDynaset, glbPlataforma, lclSRAjusteContrato) Then Exit Function

        If Not lclSRAjusteContrato.EOF Then
            If IsEmpty6(lclSRAjusteContrato("PREFIXO").Value) Or IsNull(lclSRAjusteContrato("PREFIXO").Value) Then
                lclszExercecioAudesp = vbNullString
                lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))
                If lclszExercecioAudesp <> String.Empty Then
                    lclnuExercecioAudesp = lclszExercecioAudesp & 9
                Else
                    lclnuExercecioAudesp = glbExercicio & 9
                End If

                ' The prefix is the 5-digit base followed by NR_SEQUENCIA padded to 8 digits; the
                ' update matches on type and contract key.
                If Not supExecutaSQL(nulo & _
                                    vbCrLf & " UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteContrato("NR_SEQUENCIA").Value, "00000000"), dbText, True) & _
                                    vbCrLf & " WHERE CD_TP_AJUSTE = 1 " & _
                                    vbCrLf & " AND FK_CONTRATO = " & parFK_Contrato) Then
                    GoTo RotinaSaida
                End If
                fugBuscaSequenciaContrato = Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteContrato("NR_SEQUENCIA").Value, "00000000")
            Else
                fugBuscaSequenciaContrato = lclSRAjusteContrato("PREFIXO").Value
            End If
        Else
            fugBuscaSequenciaContrato = fugGeraSequenciaContrato(parFK_Contrato)
        End If
        lclSRAjusteContrato.Close()

        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

RotinaSaida:

    End Function

    ''' <summary>
    ''' Amendment version of the same lookup: finds the type 2 row for FK_TERMOADITIVO, completes an
    ''' empty prefix from NR_SEQUENCIA, or allocates through fugGeraSequenciaTermoAditivo. Returns
    ''' "0" when the first query fails.
    ''' </summary>
    Function fugBuscaSequenciaTermoAditivo(parFK_TermoAditivo As Integer) As String
        On Error GoTo RotinaErro
        Dim lclSRAjusteTermoAditivo As DAORecordset
        Dim lclnuExercecioAudesp As Short
        Dim lclszExercecioAudesp As String = ""

        fugBuscaSequenciaTermoAditivo = "0"
        lclszExercecioAudesp = vbNullString

        If Not supCreateRecordset(nulo & _
                             vbCrLf & " SELECT NR_SEQUENCIA, PREFIXO FROM AUDESP_SEQUENCIA " & _
                             vbCrLf & " WHERE CD_TP_AJUSTE = 2 " & _
                             vbCrLf & " AND FK_TERMOADITIVO = " & parFK_TermoAditivo, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenDynaset, glbPlataforma, lclSRAjusteTermoAditivo) Then Exit Function

        If Not lclSRAjusteTermoAditivo.EOF Then
            If IsEmpty6(lclSRAjusteTermoAditivo("PREFIXO").Value) Or IsNull(lclSRAjusteTermoAditivo("PREFIXO").Value) Then

                lclszExercecioAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP))

                If lclszExercecioAudesp <> String.Empty Then
                    lclnuExercecioAudesp = lclszExercecioAudesp & 9
                Else
                    lclnuExercecioAudesp = glbExercicio & 9
                End If

                If Not supExecutaSQL(nulo & _
                                    vbCrLf & " UPDATE AUDESP_SEQUENCIA SET PREFIXO = " & fugAjustaCampoSQL(Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteTermoAditivo("NR_SEQUENCIA").Value, "00000000"), dbText, True) & _
                                    vbCrLf & " WHERE CD_TP_AJUSTE = 2 " & _
                                    vbCrLf & " AND FK_TERMOADITIVO = " & parFK_TermoAditivo) Then
                    GoTo RotinaSaida
                End If
                fugBuscaSequenciaTermoAditivo = Format6(lclnuExercecioAudesp, "00000") & Format6(lclSRAjusteTermoAditivo("NR_SEQUENCIA").Value, "00000000")
            Else
                fugBuscaSequenciaTermoAditivo = lclSRAjusteTermoAditivo("PREFIXO").Value
            End If
        Else
            ' Reached only when no type 2 row exists for this amendment.
            fugBuscaSequenciaTermoAditivo = fugGeraSequenciaTermoAditivo(parFK_TermoAditivo)
        End If
        lclSRAjusteTermoAditivo.Close()
        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

RotinaSaida:

    End Function


    ''' <summary>
    ''' Maps the flags S and N to themselves and A to "NA"; any other input, including an empty
    ''' string, returns Nothing.
    ''' </summary>
    Function funConverteValorSimNaoAplica_t(parVlCampoLC As String) As String
        funConverteValorSimNaoAplica_t = Nothing
        Select Case parVlCampoLC
            Case "S"
                funConverteValorSimNaoAplica_t = "S"
            Case "N"
                funConverteValorSimNaoAplica_t = "N"
            Case "A"
                funConverteValorSimNaoAplica_t = "NA"
        End Select
    End Function

    ''' <summary>
    ''' Builds the message label for a requisition from the container's current row. Example: UG 7,
    ''' requisition 12/34, process 5/6 give "UG:0007 Pedido Empenho:12/34 Processo:5/6".
    ''' </summary>
    Public Function fugRetornaDescricaoEmpenho(parDados As clsContainer) As String

        Try

            fugRetornaDescricaoEmpenho = "UG:" & Format6(parDados.FieldByName("cdUnidadeGestora").Value, "0000") & _
                " Pedido Empenho:" & parDados.FieldByName("nrEmpenho").Value & "/" & parDados.FieldByName("dtAnoEmpenho").Value & _
                " Processo:" & parDados.FieldByName("nrProcesso").Value & "/" & parDados.FieldByName("dtAnoProcesso").Value


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Builds a process label, taking the UG from UG_PROCESSO first, then from cdUnidadeGestora,
    ''' and omitting the UG part when neither field exists. The UG is padded to 4 digits.
    ''' </summary>
    Public Function fugRetornaDescricaoUGProcessoAno(parDados As clsContainer) As String

        Try

            If parDados.FieldExists("UG_PROCESSO") Then
                fugRetornaDescricaoUGProcessoAno = "UG:" & Format6(parDados.FieldByName("UG_PROCESSO").Value, "0000") & _
                    " Processo:" & parDados.FieldByName("nrProcesso").Value & "/" & parDados.FieldByName("dtAnoProcesso").Value
            ElseIf parDados.FieldExists("cdUnidadeGestora") Then
                fugRetornaDescricaoUGProcessoAno = "UG:" & Format6(parDados.FieldByName("cdUnidadeGestora").Value, "0000") & _
                    " Processo:" & parDados.FieldByName("nrProcesso").Value & "/" & parDados.FieldByName("dtAnoProcesso").Value
            Else
                fugRetornaDescricaoUGProcessoAno = "Processo:" & parDados.FieldByName("nrProcesso").Value & "/" & parDados.FieldByName("dtAnoProcesso").Value
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Labels the current signatory row: tipo 1 reads as "Ordenador" and any other value as
    ''' "Representante", followed by the code and the NMORDENADOR name.
    ''' </summary>
    Public Function fugRetornaDescricaoTermoCiencia(parDados As clsContainer) As String

        Dim lcStrTipo As String = ""

        Try

            If parDados.FieldByName("tipo").AsInteger = 1 Then
                lcStrTipo = "Ordenador"
            Else
                lcStrTipo = "Representante"
            End If

            fugRetornaDescricaoTermoCiencia = "Código do " & lcStrTipo & ": " & parDados.FieldByName("codigo").Value & _
                " Nome: " & parDados.FieldByName("NMORDENADOR").Value

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function


    ''' <summary>
    ''' Builds an amendment label with the contract UG padded to 4 digits, the contract number/year,
    ''' the amendment number and the process number/year, all from the current row.
    ''' </summary>
    Public Function fugRetornaDescricaoTermoAditivo(parDados As clsContainer) As String

        Try

            fugRetornaDescricaoTermoAditivo = "UG: " & Format6(parDados.FieldByName("UG_CONTRATO").Value, "0000") & _
                " Contrato: " & parDados.FieldByName("nrInstrumentoContratual").Value & "/" & parDados.FieldByName("dtAnoInstrumentoContratual").Value & _
                " Termo Aditivo: " & parDados.FieldByName("nrTermoAditivo").Value & _
                " Processo: " & parDados.FieldByName("nrProcesso").Value & "/" & parDados.FieldByName("dtAnoProcesso").Value

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Describes a supplier as "- Fornecedor: code-name". The current row of parDados is used when
    ''' it is not at EOF; otherwise a positive parcdFornecedor is looked up by name. With neither,
    ''' the text is "- Fornecedor: 0-".
    ''' </summary>
    Public Function fugRetornaDescricaoFornecedor(parDados As clsContainer, Optional parcdFornecedor As Integer = Nothing) As String
        Try

            Dim lclNmFornecedor As String = ""
            Dim lclcdFornecedor As Integer

            If Not parDados.EOF Then
                lclNmFornecedor = parDados.FieldByName("nmFornecedor").AsString
                lclcdFornecedor = parDados.FieldByName("cdFornecedor").AsInteger
            ElseIf parcdFornecedor > 0 Then
                lclcdFornecedor = parcdFornecedor
                lclNmFornecedor = funRetornaNomeFornecedor(parcdFornecedor)
            End If
            fugRetornaDescricaoFornecedor = "- Fornecedor: " & lclcdFornecedor & "-" & lclNmFornecedor
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Reads NMFORNECEDOR for one supplier code and returns the empty string when no row matches.
    ''' </summary>
    Private Function funRetornaNomeFornecedor(parcdFornecedor As Integer) As String

        Dim lclStrSQL As String = ""
        Dim lclclsOutro As New clsContainer
        Try
            funRetornaNomeFornecedor = ""
            lclStrSQL = "SELECT NMFORNECEDOR FROM FORNECEDOR WHERE CDFORNECEDOR = " & parcdFornecedor
            lclclsOutro.LoadFromSQL(lclStrSQL)
            If Not lclclsOutro.EOF Then
                funRetornaNomeFornecedor = lclclsOutro.FieldByName("nmFornecedor").AsString
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the process UG and the adjustment UG are different and also map to
    ''' different TCE UG codes. parClsUGS_OrgaoTCE is a cache owned by the caller: it is filled on
    ''' the first call while empty and reused afterwards.
    ''' </summary>
    Public Function fugAUDESP_UGOutroOrgao(parClsUGS_OrgaoTCE As clsContainer, parAnoExercicio As Short, _
                                           parcdUG_Processo As Short, parcdUG_Ajuste As Short) As Boolean
        On Error GoTo RotinaErro

        Dim lclStrSQL As String = ""
        Dim lclcdUGTCE_Processo As Short
        Dim lclcdUGTCE_Ajuste As Short

        fugAUDESP_UGOutroOrgao = False

        ' The map keeps, for each UG below 9990, the row of the latest year not after
        ' parAnoExercicio, so each UG appears with the TCE code valid for that exercise.
        If parClsUGS_OrgaoTCE.Count = 0 Then
            lclStrSQL = "SELECT DISTINCT cdUnidadeGestora, cdUGTCE "
            lclStrSQL = lclStrSQL & "FROM UnidadeGestora UG "
            lclStrSQL = lclStrSQL & "WHERE UG.dtano = (SELECT Max(UG2.dtano)"
            lclStrSQL = lclStrSQL & "                  FROM   UNIDADEGESTORA UG2"
            lclStrSQL = lclStrSQL & "                  WHERE  UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            lclStrSQL = lclStrSQL & "                     AND UG2.dtAno <= " & parAnoExercicio
            lclStrSQL = lclStrSQL & "                 )"
            lclStrSQL = lclStrSQL & " AND cdUnidadeGestora < 9990 "
            parClsUGS_OrgaoTCE.LoadFromSQL(lclStrSQL)
        End If

        ' Equal internal UGs return False without looking anything up.
        If parcdUG_Processo <> parcdUG_Ajuste Then
            If parClsUGS_OrgaoTCE.Locate("cdUnidadeGestora", parcdUG_Processo) Then
                lclcdUGTCE_Processo = parClsUGS_OrgaoTCE.FieldByName("cdUGTCE").AsInteger
            End If
            If parClsUGS_OrgaoTCE.Locate("cdUnidadeGestora", parcdUG_Ajuste) Then
                lclcdUGTCE_Ajuste = parClsUGS_OrgaoTCE.FieldByName("cdUGTCE").AsInteger
            End If
            ' A UG missing from the map leaves its TCE code at 0. Example: process UG found with
            ' code 5 and adjustment UG missing give 5 <> 0, so True.
            If lclcdUGTCE_Processo <> lclcdUGTCE_Ajuste Then
                fugAUDESP_UGOutroOrgao = True
            End If
        End If
        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function


    ''' <summary>
    ''' Reads the stored prefix for a process PKID without creating one, unlike
    ''' fugMontaChaveProcesso; returns Nothing when no sequence row exists or the query fails.
    ''' </summary>
    Function fugRetornaCodigoLicitacaoAudesp(parID_ProcessoLicitatorio As Integer) As String
        On Error GoTo RotinaErro
        'RECUPERA O CÓDIGO DO PROCESSO
        Dim lclStrSQL As String = ""
        Dim lclSRAjusteProcesso As DAORecordset
        fugRetornaCodigoLicitacaoAudesp = Nothing

        If supConsultaSQL(lclStrSQL & _
                        vbCrLf & "SELECT PREFIXO FROM AUDESP_SEQUENCIA" & _
                        vbCrLf & "WHERE FK_PROCESSO_LICITATORIO = " & fugAjustaCampoSQL(parID_ProcessoLicitatorio, dbLong), dbDISPLAY53, glbDatabase, lclSRAjusteProcesso) Then
            If Not lclSRAjusteProcesso.EOF Then
                fugRetornaCodigoLicitacaoAudesp = lclSRAjusteProcesso("PREFIXO").Value
            End If
            lclSRAjusteProcesso.Close()
        Else
            GoTo RotinaSaida
        End If
        Exit Function

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

RotinaSaida:

    End Function

    ''' <summary>
    ''' Returns "exercise_layout" from the two parameters when the joined text is longer than 5
    ''' characters, otherwise the namespace folder for glbExercicio. Example: "1234" and "A" give
    ''' "1234_A" (6 characters) and are used; "1234" with an empty layout gives "1234_" (5) and
    ''' falls back.
    ''' </summary>
    Function fugRetornaLayoutAudesp() As String
        Dim lclszLayoutAudesp As String = ""

        Try

            lclszLayoutAudesp = Nothing

            lclszLayoutAudesp = Trim(funLeParametro(CNT_PARAM_EXERCICIO_AUDESP)) & "_" & Trim(funLeParametro(CNT_PARAM_LAYOUT_AUDESP))

            If Len6(lclszLayoutAudesp) > 5 Then
                fugRetornaLayoutAudesp = lclszLayoutAudesp
            Else
                fugRetornaLayoutAudesp = fugRetornaAnoNamespaceArquivos(glbExercicio)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns the SQL that lists the process's TCE lot numbers (NUMEROLOTE) with LOTE, plus NRITEM
    ''' when grouping per item. Processes using a discount over a price table read
    ''' TABELA_PRECO_PROCESSO; the others read ITEMOBJETO. The column names match what
    ''' fugRetornaLotesAjuste searches for.
    ''' </summary>
    Function fugRetornaSQLLotesDoProcesso(parTipoProcessoLote As enuTipoProcessoLote,
                                          parAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer) As String

        Dim lclStrSQL As String = ""

        Try

            ' The discount check decides which table holds the lot numbers; both branches return
            ' the same column names.
            If funVerificaProcessoUtilizaDescontoSobreTabela(parAnoProcesso, parNrProcesso, parcdTipoProcesso) Then

                lclStrSQL = nulo

                Select Case parTipoProcessoLote
                    Case enuTipoProcessoLote.enuPorLote
                        lclStrSQL = lclStrSQL & vbCr & " SELECT I.NR_SEQUENCIA_TCE AS NUMEROLOTE, "
                        lclStrSQL = lclStrSQL & vbCr & "        I.NR_LOTE AS LOTE "
                        lclStrSQL = lclStrSQL & vbCr & " FROM TABELA_PRECO_PROCESSO I"
                        lclStrSQL = lclStrSQL & vbCr & " WHERE I.DT_ANO_PROCESSO = " & parAnoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND I.CD_TIPO_PROCESSO = " & parcdTipoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND I.NR_PROCESSO = " & parNrProcesso
                        lclStrSQL = lclStrSQL & vbCr & " GROUP BY I.NR_SEQUENCIA_TCE, I.NR_LOTE"
                    Case enuTipoProcessoLote.enuPorItem
                        lclStrSQL = lclStrSQL & vbCr & " SELECT I.NR_SEQUENCIA_TCE AS NUMEROLOTE, "
                        lclStrSQL = lclStrSQL & vbCr & "        I.NR_LOTE AS LOTE, "
                        lclStrSQL = lclStrSQL & vbCr & "        I.NR_SEQUENCIA AS NRITEM "
                        lclStrSQL = lclStrSQL & vbCr & " FROM TABELA_PRECO_PROCESSO I"
                        lclStrSQL = lclStrSQL & vbCr & " WHERE I.DT_ANO_PROCESSO = " & parAnoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND I.CD_TIPO_PROCESSO = " & parcdTipoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND I.NR_PROCESSO = " & parNrProcesso
                        lclStrSQL = lclStrSQL & vbCr & " GROUP BY I.NR_SEQUENCIA_TCE, I.NR_LOTE, I.NR_SEQUENCIA"
                End Select

            Else

                lclStrSQL = nulo

                Select Case parTipoProcessoLote
                    Case enuTipoProcessoLote.enuPorLote
                        lclStrSQL = lclStrSQL & vbCr & "SELECT IO.NR_SEQUENCIA_TCE AS NUMEROLOTE, "
                        lclStrSQL = lclStrSQL & vbCr & "   IO.LOTE"
                        lclStrSQL = lclStrSQL & vbCr & "FROM ITEMOBJETO IO"
                        lclStrSQL = lclStrSQL & vbCr & "INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = IO.DTANOPROCESSO"
                        lclStrSQL = lclStrSQL & vbCr & "   AND P.CDTIPOPROCESSO = IO.CDTIPOPROCESSO"
                        lclStrSQL = lclStrSQL & vbCr & "   AND P.NRPROCESSO = IO.NRPROCESSO"
                        lclStrSQL = lclStrSQL & vbCr & "WHERE IO.DTANOPROCESSO = " & parAnoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND IO.CDTIPOPROCESSO = " & parcdTipoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND IO.NRPROCESSO = " & parNrProcesso
                        lclStrSQL = lclStrSQL & vbCr & "GROUP BY IO.NR_SEQUENCIA_TCE, IO.LOTE"
                    ' Per item on ITEMOBJETO the rows are ordered by lot and item rather than
                    ' grouped, so each item row appears once as stored.
                    Case enuTipoProcessoLote.enuPorItem
                        lclStrSQL = lclStrSQL & vbCr & "SELECT IO.NR_SEQUENCIA_TCE AS NUMEROLOTE, "
                        lclStrSQL = lclStrSQL & vbCr & "   IO.LOTE,"
                        lclStrSQL = lclStrSQL & vbCr & "   IO.NRITEM"
                        lclStrSQL = lclStrSQL & vbCr & "FROM ITEMOBJETO IO"
                        lclStrSQL = lclStrSQL & vbCr & "WHERE IO.DTANOPROCESSO = " & parAnoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND IO.CDTIPOPROCESSO = " & parcdTipoProcesso
                        lclStrSQL = lclStrSQL & vbCr & "   AND IO.NRPROCESSO = " & parNrProcesso
                        lclStrSQL = lclStrSQL & vbCr & "ORDER BY IO.LOTE, IO.NRITEM"
                End Select

            End If

            fugRetornaSQLLotesDoProcesso = lclStrSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Translates an adjustment's lots or items into the process's TCE lot numbers. For each row of
    ''' parLoteAjuste, the matching row of parLoteProcesso is located and its NUMEROLOTE appended to
    ''' a new one-column container. Rows without a match are skipped, and a repeated match is
    ''' appended again.
    ''' </summary>
    Function fugRetornaLotesAjuste(parTipoLote As enuTipoProcessoLote, parLoteProcesso As clsContainer, parLoteAjuste As clsContainer) As clsContainer
        Try
            Dim lclContainerLoteAjuste As New clsContainer
            lclContainerLoteAjuste.AddField("NUMEROLOTE", dbLong)

            ' When either container is Nothing the result is an empty container that still has the
            ' NUMEROLOTE field.
            If Not parLoteProcesso Is Nothing AndAlso Not parLoteAjuste Is Nothing Then

                parLoteAjuste.MoveFirst()

                While Not parLoteAjuste.EOF

                    Select Case parTipoLote
                        Case enuTipoProcessoLote.enuPorLote
                            ' Per lot the match is on LOTE alone. Example: adjustment lot 3 finds
                            ' the process row with LOTE 3 and copies its NUMEROLOTE.
                            If parLoteProcesso.LocateWhere("LOTE = " & parLoteAjuste.FieldByName("LOTE").AsInteger) Then
                                lclContainerLoteAjuste.Insert()
                                lclContainerLoteAjuste.FieldByName("NUMEROLOTE").AsInteger = parLoteProcesso.FieldByName("NUMEROLOTE").AsInteger
                            End If
                        Case enuTipoProcessoLote.enuPorItem
                            ' Per item both LOTE and NRITEM must match, so parLoteProcesso must
                            ' come from the per-item query that includes NRITEM.
                            If parLoteProcesso.LocateWhere("LOTE = " & parLoteAjuste.FieldByName("LOTE").AsInteger & " AND NRITEM = " & parLoteAjuste.FieldByName("NRITEM").AsInteger) Then
                                lclContainerLoteAjuste.Insert()
                                lclContainerLoteAjuste.FieldByName("NUMEROLOTE").AsInteger = parLoteProcesso.FieldByName("NUMEROLOTE").AsInteger
                            End If
                    End Select

                    parLoteAjuste.MoveNext()
                End While

            End If

            ' The function result keeps the container after the local variable is set to Nothing.
            fugRetornaLotesAjuste = lclContainerLoteAjuste

            lclContainerLoteAjuste = Nothing
            Exit Function

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' CRIADO PARA SOLICITAR UMA SENHA E LIBERAR A ALTERAÇÃO DO VALOR ESTIMADO
    ''' </summary>
    ''' <param name="parTipoSenha">TIPO SENHA (PRESTAÇÃO DE CONTAS, PROCESSO LICITATÓRIO, ETC)</param>
    ''' <param name="parAno">ANO DO PROCESSO OU EMPENHO, ETC</param>
    ''' <param name="parNumero">NÚMERO DO PROCESSO OU EMPENHO, ETC</param>
    ''' <returns>RETORNA TRUE OU FALSE</returns>
    Public Function fugSolicitaSenhaLiberacao(parTipoSenha As enuTipoSenhaAudesp,
                                              parAno As Short,
                                              parNumero As Integer,
                                              Optional parNumeroTA As Integer = 0) As Boolean

        ' Asks for an unlock password and returns True only when it matches a value derived from
        ' the record keys and today's date. Cancelling or an empty entry returns False without a
        ' message, and a mismatch shows "Senha inválida." and returns False.
        Dim lclszStrSenha As String = ""

        Try
            fugSolicitaSenhaLiberacao = False
            Dim lclszMsgTipoCodigoLC As String = "Informe a Senha para desbloqueio do campo "
            Dim lclszMsgTipoCodigo As String

            Select Case parTipoSenha
                Case enuTipoSenhaAudesp.tpAjuste
                    lclszMsgTipoCodigo = "Código do Ajuste."
                Case enuTipoSenhaAudesp.tpProcesso
                    lclszMsgTipoCodigo = "Código da Licitação."
                Case Else
                    lclszMsgTipoCodigo = "Código do Termo Aditivo"
            End Select

            ' The prompt ends with the field being unlocked, chosen from the password type; any
            ' type other than adjustment or process is named as the amendment code.
            lclszStrSenha = Trim(InputBox6(lclszMsgTipoCodigoLC & lclszMsgTipoCodigo, "Senha de desbloqueio requerida.", Nothing, -1, -1))

            ' Comparing a String with Nothing treats Nothing as the empty string, so a blank or
            ' cancelled entry also exits here.
            If lclszStrSenha = Nothing Then
                Exit Function
            Else

                Select Case parTipoSenha
                    Case enuTipoSenhaAudesp.tpProcesso
                        ' StrComp returns 0 when the texts are equal, so any nonzero value rejects
                        ' the entry. Expected value: Int((ano + numero + day + year) × month / 2).
                        ' Example: 10 + 5 + 3 + 100 = 118, × 4 = 472, / 2 = 236.
                        If StrComp(Int(((parAno + parNumero + DateAndTime.Day(Now) + Year(Now)) * Month(Now) / 2)), lclszStrSenha) Then
                            supSMsgBox("Senha inválida.", 48)
                            Exit Function
                        End If
                    Case enuTipoSenhaAudesp.tpAjuste
                        ' Same formula plus 10; with the previous example the expected text is
                        ' "246". An odd product drops its half: 117 × 3 / 2 = 175.5 becomes 175
                        ' before adding 10, giving 185.
                        If StrComp(Int(((parAno + parNumero + DateAndTime.Day(Now) + Year(Now)) * Month(Now) / 2) + 10), lclszStrSenha) Then
                            supSMsgBox("Senha inválida.", 48)
                            Exit Function
                        End If
                    Case enuTipoSenhaAudesp.tpTermoAditivo
                        ' Adds the amendment number to the sum and 20 to the result. Example: 10 +
                        ' 5 + 2 + 3 + 100 = 120, × 4 / 2 = 240, + 20 = "260".
                        If StrComp(Int(((parAno + parNumero + parNumeroTA + DateAndTime.Day(Now) + Year(Now)) * Month(Now) / 2) + 20), lclszStrSenha) Then
                            supSMsgBox("Senha inválida.", 48)
                            Exit Function
                        End If
                End Select

                fugSolicitaSenhaLiberacao = True

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Marks one remittance row as sent or not sent. When sending, it inserts a header in
    ''' AUDESP_ENVIADAS and one detail row in AUDESP_ENVIADAS_DOCTOS within a transaction, then
    ''' stamps DT_REMESSA on the row. When excluding, it finds the matching detail rows, deletes
    ''' them and their headers, and clears DT_REMESSA.
    ''' </summary>
    Sub subAtualizaRemessaEnviada(parRemessas As clsContainer,
                                  pIndexRemessa As Short,
                                  parExcluir As Boolean,
                                  parmskdtInicial As String,
                                  parmskdtFinal As String,
                                  parmskCdUG As String,
                                  parmskDiretorioGeracao As String,
                                  parPK_PROCESSOLICITATORIO As Integer,
                                  parinUG As String,
                                  parcboTipoGeracao As Short,
                                  parColunaDetalhamento As String)

        On Error GoTo RotinaErro

        Dim lclStrSQL As String = ""
        Dim lclSRAudesp As DAORecordset
        Dim lclcsTableAudespDoctos As New clsContainer
        Dim lclPK_AUDESP_ENVIADA As Integer
        Dim lclszArquivo As String = ""
        Dim lclstrDataHoraGeracao As String = ""

        ' The container is moved to pIndexRemessa, so every FieldByName below reads that
        ' remittance row.
        parRemessas.SaveIndex()
        parRemessas.Index = pIndexRemessa

        ' The header description records the current date and time as text, e.g. "Data:<today>
        ' Hora:<time>".
        lclstrDataHoraGeracao = "Data:" & Today & " Hora:" & TimeOfDay

        lclszArquivo = nulo

        ' TipoAcao selects the file name stored in NM_ARQUIVO and used again to match rows on
        ' exclusion. A value with no Case, such as 8, leaves the name empty and is written and
        ' matched as ''.
        Select Case parRemessas.FieldByName("TipoAcao").AsInteger

            Case 1
                'LICITAAÇÕES E REGISTRO DE PREÇOS
                If parRemessas.FieldByName("cdTipoProcesso").AsInteger <> 4 Then
                    ' For types other than 4, INCREDENCIAMENTO 4 selects the all-modalities name
                    ' and any other value the direct-contracting name; type 4 has its own fixed
                    ' name.
                    If parRemessas.FieldByName("INCREDENCIAMENTO").AsInteger = 4 Then
                        lclszArquivo = "LICITACAO-REGISTRO-PRECOS-SIM-TODAS-MODALIDADES"
                    Else
                        lclszArquivo = "LICITACAO-REGISTRO-PRECOS-NAO-CONTRATACAO-DIRETA"
                    End If
                Else
                    lclszArquivo = "LICITACAO-REGISTRO-PRECOS-NAO-TODAS-MODALIDADES-MENOS-INTERNACIONAL"
                End If

            Case 2
                'CONTRATOS
                lclszArquivo = "AJUSTE"


            Case 3
                'TERMO ADITIVO
                lclszArquivo = "TERMOADITIVO"


            Case 4
                'REGISTRO RETARDATARIO CONTRATO
                lclszArquivo = "AJUSTE"


            Case 5
                'EMPENHOS
                lclszArquivo = "EMPENHO"


            Case 6
                'EXECUÇÃO ORÇAMENTÁRIA
                lclszArquivo = "EXECUCAO"


            Case 7
                'PAGAMENTO
                lclszArquivo = "PAGAMENTO"


            Case 9
                'AJUSTE EXECUCOES ORCAMENTARIAS
                lclszArquivo = "EXECUCAO"


            Case 10
                'EXIGENCIAS PERTINENTES A OBRAS
                lclszArquivo = "EXIGENCIAS-OBRAS"

        End Select

        ' Sending path: header insert, identity read and detail insert run in one transaction.
        If Not parExcluir Then
            'INSERE OS DOCUMENTOS
            supBeginTrans()

            ' Formatted as day/month/year text and converted back to Date, so the time of day is
            ' dropped before it goes to DT_REMESSA and to the container.
            Dim datremessa As Date = Format6(Now(), "dd/mm/yyyy")

            lclStrSQL = nulo
            lclStrSQL = lclStrSQL & " INSERT INTO AUDESP_ENVIADAS ("
            lclStrSQL = lclStrSQL & " DS_REMESSA"
            lclStrSQL = lclStrSQL & ", DT_REMESSA"
            lclStrSQL = lclStrSQL & ", CD_USUARIO"
            lclStrSQL = lclStrSQL & ", DS_CAMINHO"
            lclStrSQL = lclStrSQL & ", DT_INICIO"
            lclStrSQL = lclStrSQL & ", DT_FINAL"
            lclStrSQL = lclStrSQL & ", CD_UG"
            lclStrSQL = lclStrSQL & ", FK_PROCESSOLICITATORIO"
            lclStrSQL = lclStrSQL & ", TIPO_GERACAO"
            lclStrSQL = lclStrSQL & ", CD_UGTCE"
            lclStrSQL = lclStrSQL & ", DS_UGS_ORGAOTCE"
            lclStrSQL = lclStrSQL & ", ID_TEVE_CRITICA"
            lclStrSQL = lclStrSQL & " ) VALUES ( "
            lclStrSQL = lclStrSQL & Chr(34) & supDuplicaAspas(Trim(lclstrDataHoraGeracao)) & Chr(34)
            lclStrSQL = lclStrSQL & ", " & supRetornaDataSQL(datremessa)
            lclStrSQL = lclStrSQL & ", " & glbCdUsuario
            lclStrSQL = lclStrSQL & ", " & Chr(34) & supDuplicaAspas(Trim(parmskDiretorioGeracao)) & Chr(34)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parmskdtInicial), enuContainerDataType.dbDate)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parmskdtFinal), enuContainerDataType.dbDate)
            ' CD_UG gets the code funRetornaCdUnidadeGestora returns for the typed UG code and the
            ' year of the start date, while CD_UGTCE keeps the typed code itself.
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(CStr(funRetornaCdUnidadeGestora(Val(parmskCdUG), CShort(Year(CDate(parmskdtInicial))))), dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(parPK_PROCESSOLICITATORIO, dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(parcboTipoGeracao, dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(Val(parmskCdUG), dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(parinUG, enuContainerDataType.dbInteger)
            ' ID_TEVE_CRITICA is always written as 0 here.
            lclStrSQL = lclStrSQL & ", 0"
            lclStrSQL = lclStrSQL & ")"
            If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If


            lclStrSQL = nulo
            lclStrSQL = lclStrSQL & vbCrLf & " SELECT IDENT_CURRENT('AUDESP_ENVIADAS') ID"
            ' IDENT_CURRENT reads back the identity of the header just inserted, which the detail
            ' row stores in FK_AUDESP_ENVIADAS.
            If Not supConsultaSQL(lclStrSQL, dbDISPLAY53, glbDataBaseODBC, lclSRAudesp) Then Exit Sub

            If lclSRAudesp.EOF Then
                supSMsgBox("OCorreu um erro ao gravar o tipo de ação", 10)
                Exit Sub
            Else
                lclPK_AUDESP_ENVIADA = lclSRAudesp("ID").Value
            End If
            lclSRAudesp.Close()

            ' The detail columns depend on TipoAcao; columns that do not apply get 0 or Null, and
            ' the exclusion path repeats the same conditions to find the row again.
            lclStrSQL = nulo
            lclStrSQL = lclStrSQL & " INSERT INTO AUDESP_ENVIADAS_DOCTOS ("
            lclStrSQL = lclStrSQL & " FK_AUDESP_ENVIADAS"
            lclStrSQL = lclStrSQL & " ,FK_PROCESSO_LICITATORIO"
            lclStrSQL = lclStrSQL & " ,CD_UNIDADE_GESTORA"
            lclStrSQL = lclStrSQL & " ,FK_CONTRATO"
            lclStrSQL = lclStrSQL & " ,NR_TERMO_ADITIVO"
            lclStrSQL = lclStrSQL & " ,NR_EMPENHO"
            lclStrSQL = lclStrSQL & " ,DT_ANO_EMPENHO"
            lclStrSQL = lclStrSQL & " ,NR_EMPENHOCP"
            lclStrSQL = lclStrSQL & " ,DT_ANO_EMPENHOCP"
            lclStrSQL = lclStrSQL & " ,NR_SEQUENCIA"
            lclStrSQL = lclStrSQL & " ,FK_EXECUCAO"
            lclStrSQL = lclStrSQL & " ,CD_TIPO_REMESSA"
            lclStrSQL = lclStrSQL & " ,DS_DETALHAMENTO"
            lclStrSQL = lclStrSQL & " ,NM_ARQUIVO"
            lclStrSQL = lclStrSQL & " ) VALUES ( "
            lclStrSQL = lclStrSQL & lclPK_AUDESP_ENVIADA
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("PK_PROCESSO_LICITATORIO").AsInteger), dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("cdUnidadeGestora").AsInteger), dbLong)
            ' For contracts, amendments and type 10 the contract key is FK_CONTRATO, or
            ' PK_CONTRATO when FK_CONTRATO is 0. Other types store Null.
            If parRemessas.FieldByName("TipoAcao").AsInteger = 2 Or parRemessas.FieldByName("TipoAcao").AsInteger = 3 Or parRemessas.FieldByName("TipoAcao").AsInteger = 10 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(If(parRemessas.FieldByName("FK_CONTRATO").AsInteger = 0, parRemessas.FieldByName("PK_CONTRATO").AsInteger, parRemessas.FieldByName("FK_CONTRATO").AsInteger), dbLong)
            Else
                lclStrSQL = lclStrSQL & ", Null"
            End If
            If parRemessas.FieldByName("TipoAcao").AsInteger = 3 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrTermoAditivo").AsInteger), dbLong)
            Else
                lclStrSQL = lclStrSQL & ", " & 0
            End If

            ' Types 4 to 7 store the requisition and its CP pair. Type 10 stores only the
            ' requisition number and year with zeros for the CP pair, and all other types store
            ' four zeros.
            If parRemessas.FieldByName("TipoAcao").AsInteger >= 4 And parRemessas.FieldByName("TipoAcao").AsInteger <= 7 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenhoCP").AsString), dbLong)
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenhoCP").AsInteger), dbLong)
            ElseIf parRemessas.FieldByName("TipoAcao").AsInteger = 10 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & ", " & 0
                lclStrSQL = lclStrSQL & ", " & 0
            Else
                lclStrSQL = lclStrSQL & ", " & 0
                lclStrSQL = lclStrSQL & ", " & 0
                lclStrSQL = lclStrSQL & ", " & 0
                lclStrSQL = lclStrSQL & ", " & 0
            End If

            ' Only types 6 and 7 carry a movement sequence; type 9 alone stores the execution key,
            ' and every other type stores Null there.
            If parRemessas.FieldByName("TipoAcao").AsInteger = 6 Or parRemessas.FieldByName("TipoAcao").AsInteger = 7 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrSequenciaMovto").AsInteger), dbLong)
            Else
                lclStrSQL = lclStrSQL & ", " & 0
            End If

            If parRemessas.FieldByName("TipoAcao").AsInteger = 9 Then
                lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("NrExecucao").AsInteger), dbLong)
            Else
                lclStrSQL = lclStrSQL & ", Null"
            End If

            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("TipoAcao").AsInteger), dbLong)
            lclStrSQL = lclStrSQL & ", " & fugAjustaCampoSQL(parColunaDetalhamento, dbText)
            ' The file name chosen from TipoAcao is quoted directly into the statement.
            lclStrSQL = lclStrSQL & ", '" & lclszArquivo & "'"
            lclStrSQL = lclStrSQL & ")"
            If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

            ' Updates the screen row only after the commit, so a failed insert leaves the date
            ' unchanged.
            parRemessas.FieldByName("DT_REMESSA").AsDate = datremessa

        Else

            'REMOVE OS DOCUMENTOS
            lclStrSQL = nulo
            ' Exclusion path: the filters repeat the insert's choices, so only detail rows written
            ' for this same remittance, detail text and file name are found.
            lclStrSQL = lclStrSQL & " SELECT PKID, FK_AUDESP_ENVIADAS "
            lclStrSQL = lclStrSQL & " FROM AUDESP_ENVIADAS_DOCTOS "
            lclStrSQL = lclStrSQL & " WHERE FK_PROCESSO_LICITATORIO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("PK_PROCESSO_LICITATORIO").AsInteger), dbLong)
            lclStrSQL = lclStrSQL & "   AND CD_UNIDADE_GESTORA = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("cdUnidadeGestora").AsInteger), dbLong)
            ' The contract filter mirrors the insert: FK_CONTRATO when positive, then PK_CONTRATO,
            ' and IS NULL when both are 0, matching the Null the insert writes.
            If parRemessas.FieldByName("TipoAcao").AsInteger = 2 Or parRemessas.FieldByName("TipoAcao").AsInteger = 3 Or parRemessas.FieldByName("TipoAcao").AsInteger = 10 Then
                If parRemessas.FieldByName("FK_CONTRATO").AsInteger > 0 Then
                    lclStrSQL = lclStrSQL & " AND FK_CONTRATO = " & parRemessas.FieldByName("FK_CONTRATO").AsString
                ElseIf parRemessas.FieldByName("PK_CONTRATO").AsInteger > 0 Then
                    lclStrSQL = lclStrSQL & " AND FK_CONTRATO = " & parRemessas.FieldByName("PK_CONTRATO").AsString
                Else
                    lclStrSQL = lclStrSQL & " AND FK_CONTRATO IS NULL "
                End If
            End If
            If parRemessas.FieldByName("TipoAcao").AsInteger = 3 Then
                lclStrSQL = lclStrSQL & " AND NR_TERMO_ADITIVO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrTermoAditivo").AsInteger), dbLong)
            End If

            If parRemessas.FieldByName("TipoAcao").AsInteger >= 4 And parRemessas.FieldByName("TipoAcao").AsInteger <= 7 Then
                lclStrSQL = lclStrSQL & " AND NR_EMPENHO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & " AND DT_ANO_EMPENHO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & " AND NR_EMPENHOCP = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenhoCP").AsString), dbLong)
                lclStrSQL = lclStrSQL & " AND DT_ANO_EMPENHOCP = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenhoCP").AsInteger), dbLong)
            ElseIf parRemessas.FieldByName("TipoAcao").AsInteger = 10 Then
                lclStrSQL = lclStrSQL & " AND NR_EMPENHO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrEmpenho").AsInteger), dbLong)
                lclStrSQL = lclStrSQL & " AND DT_ANO_EMPENHO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("dtAnoEmpenho").AsInteger), dbLong)
            End If

            If parRemessas.FieldByName("TipoAcao").AsInteger = 6 Or parRemessas.FieldByName("TipoAcao").AsInteger = 7 Then
                lclStrSQL = lclStrSQL & " AND NR_SEQUENCIA = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("nrSequenciaMovto").AsInteger), dbLong)
            End If

            If parRemessas.FieldByName("TipoAcao").AsInteger = 9 Then
                lclStrSQL = lclStrSQL & " AND FK_EXECUCAO = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("NrExecucao").AsInteger), dbLong)
            End If

            lclStrSQL = lclStrSQL & " AND CD_TIPO_REMESSA = " & fugAjustaCampoSQL(ByVal6(parRemessas.FieldByName("TipoAcao").AsInteger), dbLong)
            lclStrSQL = lclStrSQL & " AND DS_DETALHAMENTO = " & fugAjustaCampoSQL(parColunaDetalhamento, dbText, True)
            lclStrSQL = lclStrSQL & " AND NM_ARQUIVO = '" & lclszArquivo & "'"

            ' Loaded into a container so the key columns can be joined into IN lists below.
            If Not lclcsTableAudespDoctos.LoadFromSQL(lclStrSQL, glbDataBaseODBC, dbDISPLAY53, False) Then
                supRollback()
                Exit Sub
            End If

            If Not lclcsTableAudespDoctos.EOF Then

                supBeginTrans()

                ' Detail rows go first, before the header rows they point to through
                ' FK_AUDESP_ENVIADAS. Join(",") turns the column into a comma list, e.g. keys 4
                ' and 9 give "IN (4,9)".
                lclStrSQL = "DELETE FROM AUDESP_ENVIADAS_DOCTOS WHERE PKID IN (" + lclcsTableAudespDoctos.FieldByName("PKID").Join(",") + ")"
                If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Headers are removed using the FK values collected from the deleted details, in
                ' the same transaction.
                lclStrSQL = "DELETE FROM AUDESP_ENVIADAS WHERE PKID IN (" + lclcsTableAudespDoctos.FieldByName("FK_AUDESP_ENVIADAS").Join(",") + ")"
                If Not supCreateRecordset(lclStrSQL, dbDISPLAY53, glbDatabase, glbDataBaseODBC, dbRsOpenForwardOnly, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

                lclcsTableAudespDoctos = Nothing
            End If

            ' The date is cleared even when no stored row matched, so the screen shows the
            ' remittance as not sent.
            parRemessas.FieldByName("DT_REMESSA").AsDate = CDate(Empty6) 'Limpa para a tela

        End If

        Exit Sub

RotinaErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 48)

    End Sub

    ''' <summary>
    ''' Returns SQL listing every stored TCE code for processes of one year, with the padded UG,
    ''' year, number, modality description, the prefix and its origin (requisition, contract,
    ''' amendment or process). The four sources are combined with UNION ALL, so a process can appear
    ''' once per origin row.
    ''' </summary>
    Function funMontaSQLProcessoCodigoTCE(parAnoProcesso As Short,
                                          Optional parTipoModalidade As Short = -1,
                                          Optional parTipoProcesso As Short = -1) As String
        Try

            'Pode existir Empenho, Ajuste (Contrato, Termo Aditivo
            'Traz os processos que possuem apenas empenhos, ajustes(contratos/termos aditivos)
            Dim strSQL As String = ""

            funMontaSQLProcessoCodigoTCE = Nothing

            strSQL = nulo
            ' The UG is padded to 4 digits by prefixing zeros and keeping the last four, e.g. 7
            ' becomes "0007".
            strSQL = strSQL & vbCr & "SELECT Right('0000' + CAST(P.CDUNIDADEGESTORA AS VARCHAR(4)), 4) CDUNIDADEGESTORA"
            strSQL = strSQL & vbCr & " ,X.DTANOPROCESSO "
            strSQL = strSQL & vbCr & " ,X.NRPROCESSO"
            strSQL = strSQL & vbCr & " ,T.DSTPPROCESSO AS MODALIDADE"
            strSQL = strSQL & vbCr & " ,X.PREFIXO AS CODIGO_TCE"
            strSQL = strSQL & vbCr & " ,X.TIPO AS ORIGEM"
            ' Contracts and amendments reach their process through INSTRUMENTOCONTRATUAL with
            ' instrument type 1; requisitions use their CP year and number to find their sequence
            ' row.
            strSQL = strSQL & vbCr & "FROM ("
            strSQL = strSQL & vbCr & " SELECT DISTINCT E.DTANOPROCESSO"
            strSQL = strSQL & vbCr & "    ,E.CDTIPOPROCESSO"
            strSQL = strSQL & vbCr & "    ,E.NRPROCESSO"
            strSQL = strSQL & vbCr & "    ,A.PREFIXO"
            strSQL = strSQL & vbCr & "    ,'EMPENHO' AS TIPO"
            strSQL = strSQL & vbCr & " FROM DATAVIEW_PEDIDOEMPENHO E"
            strSQL = strSQL & vbCr & " INNER JOIN AUDESP_SEQUENCIA A ON A.DT_ANO_EMPENHO = E.DTANOEMPENHOCP"
            strSQL = strSQL & vbCr & "    AND A.NR_EMPENHO = E.NREMPENHOCP"
            strSQL = strSQL & vbCr & "    AND A.IN_REGISTROPRECO = E.EHREGISTROPRECO"
            strSQL = strSQL & vbCr & " UNION ALL"
            strSQL = strSQL & vbCr & " SELECT I.DTANOPROCESSO"
            strSQL = strSQL & vbCr & "    ,I.CDTIPOPROCESSO"
            strSQL = strSQL & vbCr & "    ,I.NRPROCESSO"
            strSQL = strSQL & vbCr & "    ,A.PREFIXO"
            strSQL = strSQL & vbCr & "    ,'CONTRATO' AS TIPO"
            strSQL = strSQL & vbCr & " FROM CONTRATO C"
            strSQL = strSQL & vbCr & " INNER JOIN AUDESP_SEQUENCIA A ON A.FK_CONTRATO = C.PKID"
            strSQL = strSQL & vbCr & " INNER JOIN INSTRUMENTOCONTRATUAL I ON I.DTANOINSTRUMENTOCONTRATUAL = C.DTANOINSTRUMENTOCONTRATUAL"
            strSQL = strSQL & vbCr & "    AND I.NRINSTRUMENTOCONTRATUAL = C.NRINSTRUMENTOCONTRATUAL"
            strSQL = strSQL & vbCr & "    AND I.TPINSTRUMENTOCONTRATUAL = " & 1
            strSQL = strSQL & vbCr & " UNION ALL"
            strSQL = strSQL & vbCr & " SELECT I.DTANOPROCESSO"
            strSQL = strSQL & vbCr & "    ,I.CDTIPOPROCESSO"
            strSQL = strSQL & vbCr & "    ,I.NRPROCESSO"
            strSQL = strSQL & vbCr & "    ,A.PREFIXO"
            strSQL = strSQL & vbCr & "    ,'TERMO ADITIVO' AS TIPO"
            strSQL = strSQL & vbCr & " FROM TERMOADITIVO T"
            strSQL = strSQL & vbCr & " INNER JOIN AUDESP_SEQUENCIA A ON A.FK_TERMOADITIVO = T.PKID"
            strSQL = strSQL & vbCr & " INNER JOIN INSTRUMENTOCONTRATUAL I ON I.DTANOINSTRUMENTOCONTRATUAL = T.DTANOINSTRUMENTOCONTRATUAL"
            strSQL = strSQL & vbCr & "    AND I.NRINSTRUMENTOCONTRATUAL = T.NRINSTRUMENTOCONTRATUAL"
            strSQL = strSQL & vbCr & "    AND I.TPINSTRUMENTOCONTRATUAL = " & 1
            strSQL = strSQL & vbCr & " UNION ALL"
            strSQL = strSQL & vbCr & " SELECT P.DTANOPROCESSO"
            strSQL = strSQL & vbCr & "    ,P.CDTIPOPROCESSO"
            strSQL = strSQL & vbCr & "    ,P.NRPROCESSO"
            strSQL = strSQL & vbCr & "    ,A.PREFIXO"
            strSQL = strSQL & vbCr & "    ,'PROCESSO' AS TIPO"
            strSQL = strSQL & vbCr & " FROM PROCESSOLICITATORIO P"
            strSQL = strSQL & vbCr & " INNER JOIN AUDESP_SEQUENCIA A ON A.FK_PROCESSO_LICITATORIO = P.PKID"
            strSQL = strSQL & vbCr & " ) X"
            ' Joining back to PROCESSOLICITATORIO and TIPOPROCESSO supplies the UG and modality
            ' name and limits rows to processes that exist.
            strSQL = strSQL & vbCr & "INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = X.DTANOPROCESSO"
            strSQL = strSQL & vbCr & "   AND X.CDTIPOPROCESSO = P.CDTIPOPROCESSO"
            strSQL = strSQL & vbCr & "   AND P.NRPROCESSO = X.NRPROCESSO"
            strSQL = strSQL & vbCr & "INNER JOIN TIPOPROCESSO T ON P.CDTIPOPROCESSO = T.CDTPPROCESSO AND P.CDTIPOMODALIDADE = T.CDTPMODALIDADE"
            strSQL = strSQL & vbCr & "WHERE P.DTANOPROCESSO = " & fugAjustaCampoSQL(parAnoProcesso, dbLong, False)

            ' The modality and type filters are added only when both are given; passing just one
            ' leaves both filters off.
            If parTipoModalidade > -1 And parTipoProcesso > -1 Then
                strSQL = strSQL & vbCr & "   AND P.CDTIPOMODALIDADE = " & fugAjustaCampoSQL(parTipoModalidade, dbLong, False)
                strSQL = strSQL & vbCr & "   AND P.CDTIPOPROCESSO = " & fugAjustaCampoSQL(parTipoProcesso, dbLong, False)
            End If

            funMontaSQLProcessoCodigoTCE = strSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Creates a table copy of DATAVIEW_PEDIDOEMPENHO named PEDIDO_EMPENHO_VIEW plus NomeView, with
    ''' two indexes. An existing table is reused and True returned, unless parForcaCriacao is set,
    ''' in which case it is dropped and rebuilt. Returns False when any statement fails.
    ''' </summary>
    Public Function fugCriaTabelaPedidoEmpenhoView(Optional parForcaCriacao As Boolean = False) As Boolean

        Dim lclszSQL As String

        Try

            fugCriaTabelaPedidoEmpenhoView = False

            ' SELECT INTO fails when the target table exists, so the existing copy is either kept
            ' or dropped first.
            If fugExisteTabela("PEDIDO_EMPENHO_VIEW" & NomeView, Nothing) Then
                If parForcaCriacao Then
                    If Not fugDestroiTabelaPedidoEmpenhoView() Then Exit Function
                Else
                    fugCriaTabelaPedidoEmpenhoView = True
                    Exit Function
                End If
            End If

            lclszSQL = nulo
            ' SELECT INTO creates the table with the view's columns and copies its rows at this
            ' moment; later changes to the view's data are not seen until the table is rebuilt.
            lclszSQL = lclszSQL & vbCr & "SELECT * INTO [PEDIDO_EMPENHO_VIEW" & NomeView & "] FROM DATAVIEW_PEDIDOEMPENHO"
            If Not supExecutaSQL(lclszSQL, dbDISPLAY53, Nothing) Then Exit Function

            lclszSQL = nulo
            ' The first index keys on process year and expense UG and covers the listed columns;
            ' the second keys on UG with the requisition columns.
            lclszSQL = lclszSQL & vbCr & "CREATE NONCLUSTERED INDEX [IDX_ANOPROCESSO-UG]"
            lclszSQL = lclszSQL & vbCr & " ON [dbo].[PEDIDO_EMPENHO_VIEW" & NomeView & "] ([dtAnoProcesso],[cdUnidadeGestoraDespesa])"
            lclszSQL = lclszSQL & vbCr & "    INCLUDE ([EhRegistroPreco],[cdTipoProcesso],[nrProcesso],[cdFornecedor],[dtAnoEmpenho],[nrEmpenho],[dtEmpenho],[idTipoEmpenho],[dtAnoEmpenhoCP],[nrEmpenhoCP],[DATA_EMISSAO_EMPENHO],[cdUnidadeGestora],[EhConcessao],[DTANOINSTRUMENTOCONTRATUAL],[NRINSTRUMENTOCONTRATUAL],[dtAssinaturaContratada],[PK_CONTRATO])"
            If Not supExecutaSQL(lclszSQL, dbDISPLAY53, Nothing) Then Exit Function

            lclszSQL = nulo
            lclszSQL = lclszSQL & vbCr & "CREATE NONCLUSTERED INDEX [IDX_PEDIDO_EMPENHO-UG]"
            lclszSQL = lclszSQL & vbCr & "ON [dbo].[PEDIDO_EMPENHO_VIEW" & NomeView & "] ([cdUnidadeGestora])"
            lclszSQL = lclszSQL & vbCr & "INCLUDE ([dtAnoEmpenho],[nrEmpenho],[dtEmpenho],[cdUnidadeGestoraDespesa],[dtAnoEmpenhoCP],[nrEmpenhoCP])"
            If Not supExecutaSQL(lclszSQL, dbDISPLAY53, Nothing) Then Exit Function

            fugCriaTabelaPedidoEmpenhoView = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Drops the snapshot table for the current NomeView when it exists and returns True; a missing
    ''' table also returns True.
    ''' </summary>
    Public Function fugDestroiTabelaPedidoEmpenhoView() As Boolean

        Dim lclszSQL As String

        Try

            fugDestroiTabelaPedidoEmpenhoView = False

            If fugExisteTabela("PEDIDO_EMPENHO_VIEW" & NomeView, Nothing) Then
                lclszSQL = nulo
                lclszSQL = lclszSQL & vbCr & "DROP TABLE [PEDIDO_EMPENHO_VIEW" & NomeView & "]"
                If Not supExecutaSQL(lclszSQL, dbDISPLAY53, Nothing) Then Exit Function
            End If

            fugDestroiTabelaPedidoEmpenhoView = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns whether LIMITE_VALOR_TCE has any row. The result starts as True, so a failed query
    ''' also reports True.
    ''' </summary>
    Function funExisteValorLititeTCE() As Boolean

        Dim strSQL As String = ""
        Dim lclrsValorLimite As DAORecordset

        Try

            funExisteValorLititeTCE = True

            strSQL = nulo
            strSQL = strSQL & vbCrLf & " SELECT  count(DATA_INICIO_VIGENCIA) valor "
            strSQL = strSQL & vbCrLf & "  FROM LIMITE_VALOR_TCE "
            If Not supConsultaSQL(strSQL, dbDISPLAY53, glbDataBaseODBC, lclrsValorLimite) Then Exit Function
            ' Only a count of 0 falls through to False.
            If lclrsValorLimite("VALOR").Value > 0 Then
                lclrsValorLimite.Close()
                Exit Function
            End If
            funExisteValorLititeTCE = False
            lclrsValorLimite.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try


    End Function

    ''' <summary>
    ''' Replaces the whole contents of LIMITE_VALOR_TCE with a fixed list of start dates and limits,
    ''' each tagged with the current user. These rows feed the limit lookups of the created SQL
    ''' function.
    ''' </summary>
    Function funInsereValorLimitePadrao() As Boolean

        Dim strSQL As String = ""

        Try

            funInsereValorLimitePadrao = False

            strSQL = nulo
            strSQL = strSQL & " DELETE from LIMITE_VALOR_TCE "
            ' The delete and the insert are separate statements; if the insert fails the table is
            ' left empty and the function returns False.
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function

            strSQL = nulo
            ' A single multi-row INSERT, so the rows are added together.
            strSQL = strSQL & "INSERT INTO LIMITE_VALOR_TCE("
            strSQL = strSQL & "     DATA_INICIO_VIGENCIA"
            strSQL = strSQL & "     , VALOR_LIMITE"
            strSQL = strSQL & "     , ID_USUARIO"
            strSQL = strSQL & "       ) VALUES "
            strSQL = strSQL & "  ('2016-08-08', 80000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2017-01-02', 80000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2017-04-03', 40000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2017-07-03', 30000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2018-01-02', 20000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2018-07-02', 10000.00, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2019-04-08',  6632.50, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2020-01-10',  6902.50, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            strSQL = strSQL & " ,('2021-01-01',  7272.50, " & fugAjustaCampoSQL(CInt(glbCdUsuario), dbLong, False) & ") "
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function

            funInsereValorLimitePadrao = True


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when a process that may carry expense data has none, which marks it for a
    ''' validation message. Note the argument order of funProcessoPermiteInformarDespesa: process,
    ''' year, type.
    ''' </summary>
    Function funGeraCriticaDespesaProcesso(parAno As Short, parTipo As Short, parProcesso As Integer) As Boolean
        Dim objclsAS_ArquivoTCE As New clsAS_ArquivoTCE

        Try

            funGeraCriticaDespesaProcesso = False

            'Incluido na condição : Implementação do Tópico 21 da DT 0000019649 - 2017-06-13
            If objclsAS_ArquivoTCE.funProcessoPermiteInformarDespesa(parProcesso, parAno, parTipo) Then
                'Verifica se existem documentos e despesas cadastradas
                If Not funProcessoPossuiDespesa(parAno, parTipo, parProcesso) Then
                    funGeraCriticaDespesaProcesso = True
                End If
            End If

            objclsAS_ArquivoTCE = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns whether the process has at least one ITEMDESPESA row; TOP 1 stops after the first
    ''' match.
    ''' </summary>
    Function funProcessoPossuiDespesa(parAno As Short, parTipo As Short, parProcesso As Integer) As Boolean

        Dim lclstrSQL As String = ""
        Dim lcsProcessoDespesa As New clsContainer

        Try

            lclstrSQL = ""
            lclstrSQL = lclstrSQL & " SELECT TOP 1 CDDESPESA  FROM ITEMDESPESA ID "
            lclstrSQL = lclstrSQL & " INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = ID.DTANOPROCESSO  "
            lclstrSQL = lclstrSQL & "                       AND P.CDTIPOPROCESSO = ID.CDTIPOPROCESSO  "
            lclstrSQL = lclstrSQL & "                       AND P.NRPROCESSO = ID.NRPROCESSO  "
            lclstrSQL = lclstrSQL & " WHERE P.DTANOPROCESSO = " & parAno
            lclstrSQL = lclstrSQL & "  AND P.CDTIPOPROCESSO = " & parTipo
            lclstrSQL = lclstrSQL & "  AND P.NRPROCESSO = " & parProcesso
            'Implementação para definição de perda de literais - alteração no SUSQL
            lcsProcessoDespesa.LoadFromSQL(lclstrSQL, Nothing, 0, False)
            funProcessoPossuiDespesa = Not lcsProcessoDespesa.EOF

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' 'VERIFICA SE O USUÁRIO JÁ TEM ALTERADO A DATA BASE E, SE TEM, ATUALIZA O ANO E LAYOUT NOS PARÂMETROS DO SISTEMA
    ''' </summary>
    ''' <param name="Exercicio">ANO DO EXERCÍCIO AUDESP</param>
    ''' <param name="Leiaute">STRING DO LAYOUT</param>
    Public Sub AtualizaLeiauteAudesp(Exercicio As String, Leiaute As String)

        Dim lclblnOK As Boolean

        ' The layout is written only after the exercise was saved, so a failed first write leaves
        ' both parameters unchanged.
        lclblnOK = funGravaParametro(CNT_PARAM_EXERCICIO_AUDESP, Exercicio)
        If lclblnOK Then funGravaParametro(CNT_PARAM_LAYOUT_AUDESP, Leiaute)

    End Sub

End Module
