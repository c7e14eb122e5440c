' Helpers for contractual instruments and procurement processes. Each builds SQL text by
' concatenation and runs it through shared container, recordset and execute helpers. One function
' loads an instrument's items with their budget codes taken from the linked commitment requests,
' and another gives two print containers their field layout. A maintenance routine inserts default
' complement rows for older contract processes that lack one. A validation gathers the management
' units (UGs) tied to the process held in clsProcesso and refuses saving when any has the month
' closed, and a private routine rebuilds a view over contract items. Errors are reported through
' supSMsgBox instead of being raised to the caller.
Imports Torravo.LC.modLCLIB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VBLibrary.VB6VariantMethods
Imports System.Math
Imports Torravo.LC.frmWizardInicioProcesso
Imports [AS].PainelProcesso
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports [AS].Comum.modXLIB
Imports [AS].Comum
Imports CP.BaseExecute
Imports SUControls.modSUCTRLIB
Imports VBLibrary
Imports SULibrary
Imports LC.Resources
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters

Partial Public Module modLCLIB

    '************* INÍCIO DAS VARIÁVEIS PÚBLICAS (GLOBAIS) **************
    '/////////////////////////////////////////////////////////////////////////////////////////
    '|  **NOMECLATURAS:                                                                      \\     
    '|  int = inteiro               |  bol = booleano        |  dtm = data            |  cur = moeda  \\
    '|  sng =  single               |  lng = long            |  dbl = double          |  dec = decimal\\
    '|  str = string                |  vnt = variant         |  obj = objeto          |  cbo = combo  \\
    '|  lst = listbox               |  txt = textbox         |  chk = checkbox        |  btn = botão  \\
    '|  opt = optionbox             |  frm = form            |  doc = arquivos        |  drv = driver \\
    '|  imp = impressora            |  abe = arquivos abrir  |  sal = arquivos salvar |  pic = imagem \\
    '|  col = coleção de objetos    |  mut = vetor           |  ctr = controle        |  tmr = timer  \\
    '|  pnb = picturebox            |  mnu = menu            |  gri = grade (TrueDBgrid)               \\
    '/////////////////////////////////////////////////////////////////////////////////////////

    '|  GLOBAIS PRA ACESSO AO BANCO DE DADOS                  |"\\"
    '///////////////////////////////////////////////////////////
#Region "Globais de acesso ao banco de dados"

#End Region
    ''' <summary>
    ''' Returns a container with one row per combination of item and expense row from the commitment
    ''' requests linked to the instrument. For example, an item whose instrument links to one
    ''' commitment request with two expense rows comes back twice, once per expense, fund source and
    ''' application code. On an exception the message is shown and the container is returned as it
    ''' stood.
    ''' </summary>
    Public Function funRetornaItensIC(ByVal parDtAnoIC As Short, _
                                      ByVal parNrIC As Integer, _
                                      ByVal parEhRP As Boolean, _
                                      ByVal parTipoIC As enuTipoInstrumentoContratual, _
                                      ByVal parCodigoUnidadeGestora As Short) As clsContainer
        Dim clsRetorno As clsContainer
        Dim sqlSQL As String = ""

        Try
            clsRetorno = New clsContainer

            ' Setting the text to Nothing is harmless, since VB treats Nothing as an empty string
            ' when it is concatenated with &=.
            sqlSQL = Nothing
            sqlSQL &= " SELECT II.Lote AS NR_LOTE,"
            sqlSQL &= "       II.nrItem AS NR_ITEM,"
            sqlSQL &= "       II.cdUnidadeGestora AS CD_UG,"
            sqlSQL &= "	   D.CDDESPESA AS CD_DESPESA,"
            sqlSQL &= "	   CA.cdAplicacao AS CD_APLICACAO,"
            sqlSQL &= "	   FR.cdFonteRecurso AS CD_FONTE_RECURSO "
            sqlSQL &= "   FROM ITEMINSTRUMENTOCONTRATUAL II"
            ' All joins are INNER, so an instrument with no linked commitment, or a commitment
            ' with no expense row, yields no rows at all rather than items with empty codes.
            sqlSQL &= "  INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO IE"
            sqlSQL &= "    On IE.DT_ANO_INSTRUMENTO_CONTRATUAL = II.dtAnoInstrumentoContratual"
            sqlSQL &= "    And IE.NR_INSTRUMENTO_CONTRATUAL = II.nrInstrumentoContratual"
            sqlSQL &= "    And IE.CD_UG = II.cdUnidadeGestora"
            sqlSQL &= "    And IE.TP_INSTRUMENTO_CONTRATUAL = II.tpInstrumentoContratual"

            sqlSQL &= " INNER JOIN PEDIDO_EMPENHO E "
            sqlSQL &= "    ON E.ANO = IE.DT_ANO_EMPENHO"
            sqlSQL &= "   AND E.NUMERO = IE.NR_EMPENHO"

            sqlSQL &= " INNER JOIN PEDIDO_EMPENHO_DESPESA ED "
            sqlSQL &= "    ON ED.ID_PEDIDO_EMPENHO = E.ID"

            sqlSQL &= " INNER JOIN DESPESA D"
            sqlSQL &= "    ON D.ID = ED.ID_DESPESA"

            sqlSQL &= " INNER JOIN FONTERECURSO FR"
            sqlSQL &= "    ON FR.ID = ED.ID_FONTERECURSO"

            sqlSQL &= " INNER JOIN CODIGOAPLICACAO CA"
            sqlSQL &= "    ON CA.ID = ED.ID_CODIGOAPLICACAO"

            ' The values are written into the text as numbers; parTipoIC becomes its underlying
            ' numeric value, which is compared with the stored type code.
            sqlSQL &= " Where II.dtAnoInstrumentoContratual = " & parDtAnoIC
            sqlSQL &= "   And II.nrInstrumentoContratual = " & parNrIC
            sqlSQL &= "   And II.TPINSTRUMENTOCONTRATUAL = " & parTipoIC
            sqlSQL &= "   And II.cdUnidadeGestora = " & parCodigoUnidadeGestora

            clsRetorno.LoadFromSQL(sqlSQL, Nothing, 0, False)

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        Return clsRetorno

    End Function

    ''' <summary>
    ''' Gives the two print containers their field layouts, but only when a container has no fields
    ''' yet. A second call with the same containers therefore adds no duplicate fields. A container
    ''' that already has fields is left as is, even if its layout differs.
    ''' </summary>
    Public Sub sugAdicionaCamposContainersImpressaoAutorizacaoCompras(ByVal parDadosImpressao As clsContainer,
                                                                      ByVal parEmpenhosImpressao As clsContainer)
        Try
            'Inicializando os containers: dados da impressão das autorizações de compras
            If parDadosImpressao.FieldCount = 0 Then
                ' All key and flag fields are typed Long; only the authorization date is a Date.
                ' Later code reads these fields by these exact names.
                parDadosImpressao.AddField("dtAnoProcesso", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("nrProcesso", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("cdCondicaoPagamento", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("cdTipoProcesso", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("cdTipoModalidade", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("RegistroPreco", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("UtilizaTabelaPreco", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("dtAnoContrato", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("nrContrato", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("tpInstrumentoContratual", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("cdFornecedor", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("cdUnidadeGestora", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("Ordem", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("anoExercicio", enuContainerDataType.typeLong)
                parDadosImpressao.AddField("dtAutorizacao", enuContainerDataType.typeDate)
            End If

            ' The second container holds one commitment per row, with its organ, expense, fund
            ' source and application codes.
            If parEmpenhosImpressao.FieldCount = 0 Then
                parEmpenhosImpressao.AddField("dtAnoEmpenho", enuContainerDataType.typeLong)
                parEmpenhosImpressao.AddField("nrEmpenho", enuContainerDataType.typeLong)
                parEmpenhosImpressao.AddField("cdOrgaoReduzido", enuContainerDataType.typeLong)
                parEmpenhosImpressao.AddField("cdDespesa", enuContainerDataType.typeLong)
                parEmpenhosImpressao.AddField("cdFonteRecurso", enuContainerDataType.typeLong)
                parEmpenhosImpressao.AddField("cdAplicacao", enuContainerDataType.typeLong)
            End If
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub subAjustaCronogramasEmpenho()


    End Sub

    ''' <summary>
    ''' For every procurement process reached through a contract-type instrument whose contract
    ''' began up to a fixed year and which has no complement row yet, inserts one complement row
    ''' with default values. The stricter validity and publication filters are added only when
    ''' parSomenteVigentes is False.
    ''' </summary>
    Public Sub sugInsereProcessoComplRS(ByVal parSomenteVigentes As Boolean)

        Dim vrsSQL As DAORecordset
        Dim sqlSQL As String = Nothing

        ' DISTINCT collapses a process linked to several contracts into one row, so each process
        ' gets one insert. BL_GERA_DESPESA is 'S' when any ProcessoDespesa row exists for the
        ' process and 'N' otherwise.
        sqlSQL &= vbCr & " Select DISTINCT PRS.dtAnoProcesso, PRS.cdTipoProcesso, PRS.nrProcesso, PRS.cdTipoModalidade, PRS.PKID, "
        sqlSQL &= vbCr & "        Case When EXISTS(Select D.nrProcesso"
        sqlSQL &= vbCr & "                         FROM ProcessoDespesa D"
        sqlSQL &= vbCr & "                         WHERE D.dtAnoProcesso = PRS.dtAnoProcesso"
        sqlSQL &= vbCr & "                           And D.cdTipoProcesso = PRS.cdTipoProcesso"
        sqlSQL &= vbCr & "                           And D.nrProcesso = PRS.nrProcesso) Then 'S'"
        sqlSQL &= vbCr & "        ELSE 'N' END AS BL_GERA_DESPESA"
        sqlSQL &= vbCr & " FROM Contrato C"
        sqlSQL &= vbCr & " INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
        sqlSQL &= vbCr & "                                    AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual"
        sqlSQL &= vbCr & "                                    AND IC.cdUnidadeGestora = C.cdUnidadeGestora"
        sqlSQL &= vbCr & "                                    AND IC.tpInstrumentoContratual = 1"	'--Contrato
        sqlSQL &= vbCr & " INNER JOIN ProcessoLicitatorio PRS ON PRS.dtAnoProcesso = IC.dtAnoProcesso"
        sqlSQL &= vbCr & "                                   AND PRS.cdTipoProcesso = IC.cdTipoProcesso"
        sqlSQL &= vbCr & "                                   AND PRS.nrProcesso = IC.nrProcesso"
        sqlSQL &= vbCr & " WHERE YEAR(C.dtInicioContrato) <= 2016"

        If Not parSomenteVigentes Then
            ' Effective expiry is the dtExpiracao of the additive term with the highest
            ' nrTermoAditivo, falling back to the contract's own dtExpiracao when there is no
            ' term. For example, a contract with terms 1 and 2 is judged by term 2's date,
            ' whatever term 1 says.
            sqlSQL &= vbCr & "   AND COALESCE((SELECT TOP 1 T.dtExpiracao "
            sqlSQL &= vbCr & "                 FROM TERMOADITIVO AS T "
            sqlSQL &= vbCr & "                 WHERE T.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
            sqlSQL &= vbCr & "                   AND T.nrInstrumentoContratual = C.nrInstrumentoContratual"
            sqlSQL &= vbCr & "                   AND T.cdUnidadeGestora = C.cdUnidadeGestora "
            sqlSQL &= vbCr & "                 ORDER BY T.nrTermoAditivo DESC), C.dtExpiracao) >= " & fugAjustaCampoSQL("02/05/2016", enuContainerDataType.typeDate, False)
            ' The seven publication columns are stacked by UNION ALL, and MIN takes the earliest
            ' non-null one. If the contract has no publication date at all, COALESCE substitutes
            ' tomorrow. Tomorrow fails the "<= now" test, so unpublished contracts are excluded.
            sqlSQL &= vbCr & "   AND (SELECT COALESCE(MIN(D.dtDivulgacao), " & fugAjustaCampoSQL(DateAdd6("d", 1, Now), enuContainerDataType.typeDate, False) & ") AS dtDivulgacao"
            sqlSQL &= vbCr & "          FROM (SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtAvisoDiarioOficialP AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtOrgaoOficialEstadoP AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtDivulgacao AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtOrgaoOficialEletronicoP AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtJornalGrandeCirculacaoP AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtJornalLocalP AS dtDivulgacao FROM DIVULGACAOCONTRATO"
            sqlSQL &= vbCr & "                 UNION ALL"
            sqlSQL &= vbCr & "                SELECT dtAnoInstrumentoContratual, nrInstrumentoContratual, tpInstrumentoContratual, cdUnidadeGestora, dtQuadroAvisoP AS dtDivulgacao FROM DIVULGACAOCONTRATO) AS D"
            sqlSQL &= vbCr & "         WHERE D.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
            sqlSQL &= vbCr & "           AND D.nrInstrumentoContratual = C.nrInstrumentoContratual"
            sqlSQL &= vbCr & "           AND D.cdUnidadeGestora = C.cdUnidadeGestora"
            ' Type 1 here matches the contract type used in the instrument join, so only contract
            ' publications count.
            sqlSQL &= vbCr & "           AND D.tpInstrumentoContratual = " & 1 & ") <= " & fugAjustaCampoSQL(Now, enuContainerDataType.typeDate, False)
            ' Excludes a process only when it has both the Chamamento process type and the
            ' public-call modality; a process with just one of the two still passes.
            sqlSQL &= vbCr & "   AND (PRS.cdTipoProcesso <> " & fugAjustaCampoSQL(enuTipoProcesso.Chamamento, enuContainerDataType.typeLong, False) & " OR PRS.cdTipoModalidade <> " & fugAjustaCampoSQL(enuTipoModalidade.CH_ChamamentoPublico, enuContainerDataType.typeLong, False) & ")"
        End If
        ' This NOT EXISTS keeps the routine repeatable, because processes that already have a
        ' complement row are never selected again.
        sqlSQL &= vbCr & "   AND NOT EXISTS(SELECT PLC.NR_PROCESSO"
        sqlSQL &= vbCr & "                  FROM PROCESSOLICITATORIO_COMPLEMENTO PLC"
        sqlSQL &= vbCr & "                  WHERE PLC.DT_ANO_PROCESSO = PRS.dtAnoProcesso"
        sqlSQL &= vbCr & "                    AND PLC.CD_TIPO_PROCESSO = PRS.cdTipoProcesso"
        sqlSQL &= vbCr & "                    AND PLC.NR_PROCESSO = PRS.nrProcesso)"
        sqlSQL &= vbCr & " ORDER BY PRS.dtAnoProcesso, PRS.nrProcesso"

        ' Rows are processed only when this check on the supCreateRecordset result holds;
        ' otherwise the routine ends without inserting anything or showing a message.
        If (Not supCreateRecordset(sqlSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.csUpdatable, glbPlataforma,
                                   vrsSQL)) = 0 Then

            ' The EOF test avoids calling MoveFirst on an empty recordset.
            If Not vrsSQL.EOF Then
                vrsSQL.MoveFirst()
                Do While Not vrsSQL.EOF

                    ' Each row builds and runs its own INSERT straight away, so rows already
                    ' inserted stay even if a later statement fails.
                    sqlSQL = Nothing
                    sqlSQL &= " INSERT INTO PROCESSOLICITATORIO_COMPLEMENTO"
                    sqlSQL &= " (DT_ANO_PROCESSO, "
                    sqlSQL &= "  CD_TIPO_PROCESSO, "
                    sqlSQL &= "  NR_PROCESSO, "
                    sqlSQL &= "  CD_TIPO_MODALIDADE, "
                    sqlSQL &= "  FL_PERMITE_SUBCONTRATACAO, "
                    sqlSQL &= "  FL_PERMITE_CONSORCIO, "
                    sqlSQL &= "  CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO, "
                    sqlSQL &= "  FK_PROCESSOLICITATORIO, "
                    sqlSQL &= "  BL_GERA_DESPESA, "
                    sqlSQL &= "  DS_OBSERVACAO)"
                    sqlSQL &= " VALUES"
                    sqlSQL &= " ("
                    ' The key and modality values go in unquoted as numbers. The subcontracting
                    ' and consortium flags are 0, origin modality and observation are empty
                    ' strings, and FK_PROCESSOLICITATORIO receives the process PKID.
                    sqlSQL &= vrsSQL("DtAnoProcesso").Value & ", "
                    sqlSQL &= vrsSQL("cdTipoProcesso").Value & ", "
                    sqlSQL &= vrsSQL("NrProcesso").Value & ", "
                    sqlSQL &= vrsSQL("cdTipoModalidade").Value & ", "
                    sqlSQL &= " 0, "
                    sqlSQL &= " 0, "
                    sqlSQL &= " '', "
                    sqlSQL &= vrsSQL("PKID").Value & ", "
                    ' Only BL_GERA_DESPESA is quoted, because it carries the 'S'/'N' text from the
                    ' query.
                    sqlSQL &= "'" & vrsSQL("BL_GERA_DESPESA").Value & "'" & ", "
                    sqlSQL &= " '')"

                    supExecutaSQL(sqlSQL, 0, glbDataBaseODBC)

                    vrsSQL.MoveNext()
                Loop
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True when no UG tied to the current process has the month of parData closed in the
    ''' database opened by funAbreBancoDadosCP. It returns False when a UG is blocked, when that
    ''' database cannot be opened, or on an exception. UGs come from a fallback chain: extra-budget
    ''' process rows, then expense rows, then organ rows, then the process's own UG.
    ''' </summary>
    Public Function fugValidaMesFechadoCPporUGProcesso(ByVal parData As Date, ByVal parRotina As String) As Boolean
        Dim strSQL As String = ""
        Dim cnsRetornoEmpenho As New clsContainer
        Dim conBloqueados As New clsContainer

        Dim strSQLJoinUG As String = ""
        Dim strTituloMensagem As String = ""
        Dim strMensagem As String = ""

        Try
            ' Starting at False makes every early Exit Function and the Catch path report failure.
            fugValidaMesFechadoCPporUGProcesso = False
            conBloqueados.AddField("Código", enuContainerDataType.typeString)
            conBloqueados.AddField("Descrição", enuContainerDataType.typeString)
            conBloqueados.DeleteAll()

            strSQLJoinUG = Nothing
            ' Lists each UG code once, with the description from its latest year row (TOP 1
            ' ordered by DTANO DESC). A UG with rows for two years therefore shows the later
            ' year's text. Each query appends its own ON clause right after this text.
            strSQLJoinUG &= " INNER JOIN (SELECT DISTINCT cdUnidadeGestora AS CD_UG, "
            strSQLJoinUG &= "                             (SELECT TOP 1 DSUNIDADEGESTORA"
            strSQLJoinUG &= "                                FROM UnidadeGestora"
            strSQLJoinUG &= "                               WHERE cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQLJoinUG &= "                               ORDER BY DTANO DESC) AS DS_UG"
            strSQLJoinUG &= "               FROM UNIDADEGESTORA AS UG) AS UG"

            'Verificando Processo Extra 
            strSQL = Nothing
            strSQL &= "SELECT DISTINCT PE.CDUG AS CD_UG,  "
            strSQL &= "                UG.DS_UG  "
            strSQL &= "  FROM ProcessoExtraOrcamentario PE"
            strSQL &= strSQLJoinUG 'Agregar bloqueio por UG no CP para flPermiteMovimentacaoCP
            strSQL &= "     ON UG.CD_UG = PE.CDUG"
            strSQL &= "  WHERE PE.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
            strSQL &= "    AND PE.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
            strSQL &= "    AND PE.nrProcesso = " & clsProcesso.NrProcesso
            cnsRetornoEmpenho.LoadFromSQL(strSQL, Nothing, 0, False)

            ' The other sources are tried only when the process has no extra-budget rows.
            If cnsRetornoEmpenho.Count = 0 Then
                'Verificando se já foi inserido processo despesa
                If Not clsProcesso.EhRegistroPreco Then
                    strSQL = Nothing
                    strSQL &= " SELECT DISTINCT D.cdUnidadeGestora as CD_UG, "
                    strSQL &= "                 UG.DS_UG  "
                    strSQL &= "   FROM PROCESSODESPESA PD "
                    strSQL &= "  INNER JOIN DESPESA D"
                    strSQL &= "     ON D.cdDespesa = PD.cdDespesa"
                    strSQL &= "    AND D.cdAplicacao = PD.cdAplicacao"
                    strSQL &= "    AND D.cdFonteRecurso = PD.cdFonteRecurso"
                    strSQL &= "    AND D.dtAno = PD.dtAnoExercicio"
                    strSQL &= strSQLJoinUG 'Agregar bloqueio por UG no CP para flPermiteMovimentacaoCP
                    strSQL &= "     ON UG.CD_UG = D.cdUnidadeGestora"
                    strSQL &= "  WHERE PD.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
                    strSQL &= "    AND PD.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
                    strSQL &= "    AND PD.nrProcesso = " & clsProcesso.NrProcesso
                    cnsRetornoEmpenho.LoadFromSQL(strSQL, Nothing, 0, False)
                End If

                ' Reached by a price-registration process or by a non-registration process whose
                ' expense lookup found nothing; the UGs then come through the organs linked to the
                ' process.
                If clsProcesso.EhRegistroPreco Or cnsRetornoEmpenho.Count = 0 Then
                    strSQL = Nothing
                    strSQL &= " SELECT DISTINCT D.cdUnidadeGestora as CD_UG, "
                    strSQL &= "                 UG.DS_UG "
                    strSQL &= "   FROM ORGAOPROCESSO OP"
                    strSQL &= "  INNER JOIN DESPESA D"
                    strSQL &= "     ON D.cdOrgaoReduzido = OP.cdOrgaoReduzido "
                    strSQL &= "    AND D.dtAno = OP.dtAnoExercicio "
                    strSQL &= strSQLJoinUG 'Agregar bloqueio por UG no CP para flPermiteMovimentacaoCP
                    strSQL &= "     ON UG.CD_UG = D.cdUnidadeGestora"
                    strSQL &= "  WHERE OP.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
                    strSQL &= "    AND OP.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
                    strSQL &= "    AND OP.nrProcesso = " & clsProcesso.NrProcesso
                    cnsRetornoEmpenho.LoadFromSQL(strSQL, Nothing, 0, False)
                End If

                ' As a last resort the process's own UG is used. If even this finds nothing, no
                ' month check runs and the function returns True.
                If cnsRetornoEmpenho.Count = 0 Then
                    strSQL = Nothing
                    strSQL &= " SELECT DISTINCT PL.cdUnidadeGestora as CD_UG, UG.DS_UG "
                    strSQL &= "   FROM PROCESSOLICITATORIO PL"
                    strSQL &= strSQLJoinUG 'Agregar bloqueio por UG no CP para flPermiteMovimentacaoCP
                    strSQL &= "     ON UG.CD_UG = PL.cdUnidadeGestora"
                    strSQL &= "  WHERE PL.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
                    strSQL &= "    AND PL.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
                    strSQL &= "    AND PL.nrProcesso = " & clsProcesso.NrProcesso
                    cnsRetornoEmpenho.LoadFromSQL(strSQL, Nothing, 0, False)
                End If
            End If

            'Se a UG estiver fechada em CP, não pode salvar no processo
            If cnsRetornoEmpenho.Count > 0 Then
                ' The database is opened for the year of parData before any month is tested; if
                ' that fails, the function returns False without a message of its own.
                If Not funAbreBancoDadosCP(modRotinas.glbGenericas.SiglaSistemaAntiga, parData.Year) Then
                    Exit Function
                End If

                cnsRetornoEmpenho.MoveFirst()
                While Not cnsRetornoEmpenho.EOF
                    ' Each UG is checked for the month and year of parData. A closed one is added
                    ' to the grid with its code padded to four digits by the "0000" format, so UG
                    ' 7 shows as "0007".
                    If funIntVerMesFechado(glbGenericas.SiglaSistemaAntiga, parData.Month, parData.Year, cnsRetornoEmpenho.get_FieldByName("CD_UG").AsInteger) Then
                        'Criação automática de bloqueio por UG no CP para flPermiteMovimentacaoCP
                        conBloqueados.Insert()
                        conBloqueados.get_FieldByName("Código").AsString = Format6(cnsRetornoEmpenho.get_FieldByName("CD_UG").AsInteger, "0000", 0, 0)
                        conBloqueados.get_FieldByName("Descrição").AsString = cnsRetornoEmpenho.get_FieldByName("DS_UG").AsString
                    End If
                    cnsRetornoEmpenho.MoveNext()
                End While

                If conBloqueados.Count > 0 Then
                    'Criação automática de bloqueio por UG no CP para flPermiteMovimentacaoCP
                    strMensagem = "Gravação não permitida." & vbNewLine

                    ' The title and the first sentence switch between singular and plural wording
                    ' depending on whether one UG or several are blocked.
                    If conBloqueados.Count = 1 Then
                        strTituloMensagem = "Unidade Gestora bloqueada"
                        strMensagem &= String.Format("A Unidade Gestora relacionada ao processo possui bloqueio de movimentação no {0} no mês ",
                                                     "GARMETIX CP") & Month(parData) & "/" & Year(parData) & " de " & parRotina & "." & vbNewLine

                    Else
                        strTituloMensagem = "Unidades Gestoras bloqueadas"
                        strMensagem &= String.Format("As Unidades Gestoras relacionadas ao processo possuem bloqueio de movimentação " & _
                                                     "no {0} no mês ", "GARMETIX CP") & _
                                                     Month(parData) & "/" & Year(parData) & " de " & parRotina & "." & vbNewLine

                    End If

                    strMensagem &= String.Format("Realize o desbloqueio de movimentação no {0} para que seja " & _
                                                 "possível a gravação.",
                                                 "GARMETIX CP")

                    ' The grid dialog lists every blocked UG with its description; the function
                    ' then returns False so the caller does not save.
                    frmMsgBoxGrid.ShowForm(strMensagem, strTituloMensagem, conBloqueados, False, False, False, False, False, Nothing, False)
                    Exit Function
                End If
            End If

            ' Reached only when no UG is blocked, including when no UG could be found for the
            ' process.
            fugValidaMesFechadoCPporUGProcesso = True
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Creates the DATAVIEW_CONTRATO_ITEM view over CONTRATO_ITEM. Without parForcarCriacao it does
    ''' so only when funPrecisaCriarView reports the view is needed. With it, any existing view is
    ''' dropped first. For UF "PR" a second source table is appended.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_CONTRATO_ITEM(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)

        Dim strSQL As String = ""

        Try

            If Not parForcarCriacao Then
                If Not funPrecisaCriarView("DATAVIEW_CONTRATO_ITEM", 1) Then
                    Exit Sub
                End If
            Else
                ' The drop is needed because CREATE VIEW fails when a view with that name already
                ' exists.
                If fugExisteView("DATAVIEW_CONTRATO_ITEM", Nothing) Then
                    strSQL = "DROP VIEW DATAVIEW_CONTRATO_ITEM"

                    ' If the drop fails, the routine stops so that no CREATE is attempted against
                    ' the existing view.
                    If Not supExecutaSQL(strSQL, 0, glbDataBaseODBC) Then
                        Exit Sub
                    End If
                End If
            End If

            strSQL = ""
            strSQL &= " CREATE VIEW DATAVIEW_CONTRATO_ITEM "
            strSQL &= " AS "
            ' The ORIGEM literal tags each row with its source table, so consumers can tell the
            ' two branches of the union apart.
            strSQL &= " SELECT 'LC' AS ORIGEM "
            strSQL &= "  ,PKID "
            strSQL &= "  ,CD_UG "
            strSQL &= "  ,DT_ANO_INSTRUMENTO_CONTRATUAL "
            strSQL &= "  ,NR_INSTRUMENTO_CONTRATUAL "
            strSQL &= "  ,TP_INSTRUMENTO_CONTRATUAL "
            strSQL &= "  ,CD_FORNECEDOR "
            strSQL &= "  ,DT_ANO_PROCESSO "
            strSQL &= "  ,NR_PROCESSO "
            strSQL &= "  ,CD_TIPO_PROCESSO "
            strSQL &= "  ,CD_TIPO_MODALIDADE "
            strSQL &= "  ,CD_DESPESA "
            strSQL &= "  ,CD_FONTE_RECURSO "
            strSQL &= "  ,CD_APLICACAO "
            strSQL &= "  ,NR_LOTE "
            strSQL &= "  ,NR_ITEM "
            strSQL &= "  ,CD_MATERIAL "
            strSQL &= "  ,QT_ITEM "
            strSQL &= "  ,VL_UNITARIO "
            strSQL &= "  ,DT_ANO_EXERCICIO "
            strSQL &= "  ,DT_ANO_EMPENHO_RP "
            strSQL &= "  ,NR_EMPENHO_RP "
            strSQL &= "  ,FK_MANUTENCAO_VALOR_REFERENCIA "
            strSQL &= "  ,FK_TABELA_PRECO "
            strSQL &= "  ,FK_TABELA_PRECO_ITEM "
            strSQL &= "  ,1 AS nrVersao "
            strSQL &= " FROM CONTRATO_ITEM "

            ' Only for UF "PR" are items from the MELVIREN database added. glbDatabaseODBCIAPR must be
            ' open then, or reading its Connect property fails into the Catch.
            If parUF = "PR" Then
                ' UNION ALL keeps every row from both tables without removing duplicates, so an
                ' item present in both appears twice with different ORIGEM values.
                strSQL &= " UNION ALL "
                strSQL &= " SELECT 'MELVIREN' AS ORIGEM "
                strSQL &= "  ,PKID "
                strSQL &= "  ,CD_UG "
                strSQL &= "  ,DT_ANO_INSTRUMENTO_CONTRATUAL "
                strSQL &= "  ,NR_INSTRUMENTO_CONTRATUAL "
                strSQL &= "  ,TP_INSTRUMENTO_CONTRATUAL "
                strSQL &= "  ,CD_FORNECEDOR "
                strSQL &= "  ,DT_ANO_PROCESSO "
                strSQL &= "  ,NR_PROCESSO "
                strSQL &= "  ,CD_TIPO_PROCESSO "
                strSQL &= "  ,CD_TIPO_MODALIDADE "
                strSQL &= "  ,CD_DESPESA "
                strSQL &= "  ,CD_FONTE_RECURSO "
                strSQL &= "  ,CD_APLICACAO "
                strSQL &= "  ,NR_LOTE "
                strSQL &= "  ,NR_ITEM "
                strSQL &= "  ,CD_MATERIAL "
                strSQL &= "  ,QT_ITEM "
                strSQL &= "  ,VL_UNITARIO "
                strSQL &= "  ,DT_ANO_EXERCICIO "
                ' Columns missing from the MELVIREN table are filled with NULL. This keeps the column
                ' count and order of both SELECTs identical, as UNION ALL requires.
                strSQL &= "  ,NULL AS DT_ANO_EMPENHO_RP "
                strSQL &= "  ,NULL AS NR_EMPENHO_RP "
                strSQL &= "  ,NULL AS FK_MANUTENCAO_VALOR_REFERENCIA "
                strSQL &= "  ,NULL AS FK_TABELA_PRECO "
                strSQL &= "  ,NULL AS FK_TABELA_PRECO_ITEM "
                strSQL &= "  ,1 AS nrVersao "
                ' The database name comes from the MELVIREN connection string, giving a three-part
                ' name in the dbo schema.
                strSQL &= " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_CONTRATOCREDENCIAMENTO_ITEM "
            End If

            ' The statement is executed without checking its result, so a failed creation surfaces
            ' only through whatever supExecutaSQL itself reports.
            supExecutaSQL(strSQL, 512, glbDataBaseODBC)

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
