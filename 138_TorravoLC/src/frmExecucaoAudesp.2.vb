' Loads, checks and validates the execution record shown on this form for one procurement process.
' sugInicializa opens the form in one of three ways: on a key it is given, on the execution
' already linked to a settlement sequence, or as a new record built from a process plus either a
' linked contract or a commitment. The SQL builders read the current process held in glfProcesso
' and the year and number typed into the adjustment masks, so those must be set before a query is
' built. The combo helpers convert between ItemData codes and the single-letter values stored for
' yes/no fields. funValidaCamposGravacao walks the tabs in a fixed order and stops at the first
' field that fails.
Imports [AS]
Imports [AS].Comum
Imports LC.Audesp
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports LCResources

Partial Public Class frmExecucaoAudesp
    Inherits SUForm

    ''' <summary>
    ''' Shows the form and pumps pending messages before any query runs, then decides how the record
    ''' is found. A positive key goes straight into mskPKID. Otherwise a nonzero settlement sequence
    ''' is checked for an existing execution, and a new record is started from the passed process
    ''' identifiers only when none is found. Any exception ends in a translated critical message
    ''' instead of propagating.
    ''' </summary>
    Public Sub sugInicializa(parPKID As Integer, Optional parSequenciaLiquidacao As Integer = 0, Optional pardtAnoProcesso As Short = 0, Optional parcdTipoProcesso As Short = 0, Optional parNrProcesso As Integer = 0, Optional pardtAnoPedidoEmpenho As Short = 0, Optional parNrPedidoEmpenho As Integer = 0, Optional parFK_Contrato As Integer = 0, Optional parDtAnoLiquidacaoPagamento As Short = 0, Optional ByVal parFormPai As Object = Nothing)
        Try

            Me.Show()
            VB6Methods.DoEvents6()

            ' The mode is Alteracao on every path, including the new-record path.
            ' glfInicializaProcesso starts True and is cleared only where a fresh process
            ' container is built below.
            glfTipoTela = frmExecucaoAudesp.enuTipoTelaExecucaoAudesp.Alteracao
            glfSequenciaLiquidacao = parSequenciaLiquidacao
            ' Contract and supplier keys are reset so values from an earlier use of the form do
            ' not carry over; only the contract branch fills them again.
            glfFK_CONTRATO = 0
            glfCD_FORNECEDOR = 0
            glfnrEmpenho = parNrPedidoEmpenho
            glfdtAnoEmpenho = pardtAnoPedidoEmpenho
            glfInicializaProcesso = True
            glfPermiteGravacao = True
            glfAnoLiquidacaoPagamento = parDtAnoLiquidacaoPagamento

            If parPKID > 0 Then

                ' Nothing else is loaded by this method on this path; all the process and
                ' adjustment setup below is skipped.
                mskPKID.Text = parPKID
            Else
                ' This is passed ByRef and receives the FK_EXECUCAOAUDESP of the first matching
                ' financial row. It stays 0 when the sequence is 0 or unused, which selects the
                ' new-record branch. Example: sequence 57 already tied to execution 12 puts 12
                ' into mskPKID.
                Dim parPKIDUtiilizado As Integer = 0
                If parSequenciaLiquidacao <> 0 Then
                    ' The warning is turned off here because a linked sequence means reopening
                    ' that execution, not an error. The commitment year and number narrow the
                    ' match.
                    If funLiquidacaoEstaSendoUtilizada(parSequenciaLiquidacao, 0, False, parPKIDUtiilizado, pardtAnoPedidoEmpenho, parNrPedidoEmpenho) Then
                        mskPKID.Text = parPKIDUtiilizado
                    End If

                End If

                If parPKIDUtiilizado = 0 Then
                    glfInicializaProcesso = False
                    ' If the container is at EOF after initialisation, field loading is skipped.
                    ' If loading fails, the form is unloaded and setup stops.
                    glfProcesso.InicializaContainer(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, True)
                    asPainelProcesso.Inicializa(glfProcesso)
                    If Not glfProcesso.EOF Then
                        If Not funCarregaCamposProcesso() Then
                            VB6Methods.Unload6(Me)
                            Exit Sub
                        End If
                    End If

                    'Não tem validação para apontar numero de processo apenas
                    'So permite a partir da funçao manutenção de ajuste
                    If glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 Then
                        ' For adjustment type 1, the contract must already exist with a positive
                        ' PKID. Its year and number fill the adjustment masks, which are then
                        ' locked. A missing contract closes the form with a warning.
                        glfFK_CONTRATO = parFK_Contrato
                        If glfContrato.InicializaPorPKID(parFK_Contrato) AndAlso glfContrato.PKID > 0 Then
                            glfCD_FORNECEDOR = glfContrato.cdFornecedor
                            mskDT_ANO_AJUSTE.Text = glfContrato.dtAnoInstrumentoContratual
                            mskNR_AJUSTE.Text = glfContrato.nrInstrumentoContratual

                            mskDT_ANO_AJUSTE.Enabled = False
                            mskNR_AJUSTE.Enabled = False
                        Else
                            supSMsgBox("O contrato não foi cadastrado ou o empenho não foi associado ao contrato através da função Manutenção do Ajuste.", vbExclamation)
                            VB6Methods.Unload6(Me)
                            Exit Sub
                        End If
                    Else

                        ' Otherwise the adjustment is the commitment itself. Its year and number
                        ' are written and locked before the query below, because
                        ' funRetornaSQLEmpenho reads them from these masks.
                        mskDT_ANO_AJUSTE.Text = pardtAnoPedidoEmpenho
                        mskNR_AJUSTE.Text = parNrPedidoEmpenho
                        mskDT_ANO_AJUSTE.Enabled = False
                        mskNR_AJUSTE.Enabled = False

                        'Verifica se o empenho esta cadastrado
                        Dim rdoEmpenho As DAORecordset
                        ' A failed query returns without unloading the form and without resetting
                        ' the button bar.
                        If Not supConsultaSQL(funRetornaSQLEmpenho(tpConsulta.Validacao), 0, glbDatabase, rdoEmpenho) Then Exit Sub
                        ' An unknown commitment only leaves the description unchanged; no message
                        ' is shown.
                        If Not rdoEmpenho.EOF Then
                            mskNR_AJUSTE.Description = rdoEmpenho("nrEmpenhoCP").Value
                        End If
                        rdoEmpenho.Close()

                    End If
                Else
                    ' When an existing execution was found, glfProcesso takes clsProcesso. It is
                    ' reinitialised from the parameters only when it is at EOF, so a process that
                    ' is already positioned keeps its own values.
                    glfProcesso = clsProcesso

                    If glfProcesso.EOF Then
                        glfProcesso.InicializaContainer(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, True)
                    End If

                    asPainelProcesso.Inicializa(glfProcesso)
                End If
            End If

            ' Called last on every path that gets through setup without exiting early.
            sbbButtonBar_Limpa()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a combo with codes that funRetonaValorComboSimNao and subAjustaValorBancoComboSimNao
    ''' translate. The inexecution combo, recognised by its Name, gets total 1, partial 2 and no 3.
    ''' Other combos get yes 1 and no 2, plus not-applicable 3 on request. The list ends with
    ''' nothing selected.
    ''' </summary>
    Private Sub subPopulaComboSimNao(parCombo As VB6ComboBox, Optional ByVal parNaoSeAplica As Boolean = False)
        Try
            parCombo.Clear()

            If parCombo.Name = cboFL_INEXECUCAO_EXISTE.Name Then
                parCombo.AddItem("Sim Total", -1) : parCombo.ItemData(parCombo.NewIndex) = 1
                parCombo.AddItem("Sim Parcial", -1) : parCombo.ItemData(parCombo.NewIndex) = 2
                parCombo.AddItem("Não", -1) : parCombo.ItemData(parCombo.NewIndex) = 3
            Else
                parCombo.AddItem("Sim", -1) : parCombo.ItemData(parCombo.NewIndex) = 1
                parCombo.AddItem("Não", -1) : parCombo.ItemData(parCombo.NewIndex) = 2

                If parNaoSeAplica Then
                    parCombo.AddItem("Não se Aplica", -1) : parCombo.ItemData(parCombo.NewIndex) = 3
                End If

            End If


            parCombo.ListIndex = -1
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored letter for the selected item, or Nothing when nothing is selected or
    ''' ItemData is outside 1–3. The same code means different letters by combo: ItemData 2 gives
    ''' "P" on the inexecution combo and "N" on any other.
    ''' </summary>
    Private Function funRetonaValorComboSimNao(parCombo As VB6ComboBox) As String
        funRetonaValorComboSimNao = Nothing

        If parCombo.ListIndex <> -1 Then
            If parCombo.Name = cboFL_INEXECUCAO_EXISTE.Name Then
                Select Case parCombo.ItemData(parCombo.ListIndex)
                    Case 1 : Return "S"
                    Case 2 : Return "P"
                    Case 3 : Return "N"
                End Select
            Else
                Select Case parCombo.ItemData(parCombo.ListIndex)
                    Case 1 : Return "S"
                    Case 2 : Return "N"
                    Case 3 : Return "A"
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Inverse of funRetonaValorComboSimNao: maps a stored letter back to ItemData and selects it.
    ''' An empty value leaves the combo as it is. A letter not listed for that combo leaves valor at
    ''' 0, and that 0 is what gets passed for selection; for example, "A" on the inexecution combo.
    ''' </summary>
    Private Sub subAjustaValorBancoComboSimNao(parCombo As VB6ComboBox, parValor As String)
        Dim valor As Short
        If parValor <> "" Then
            If parCombo.Name = cboFL_INEXECUCAO_EXISTE.Name Then
                Select Case parValor
                    Case "S" : valor = 1
                    Case "P" : valor = 2
                    Case "N" : valor = 3
                End Select
            Else
                Select Case parValor
                    Case "S" : valor = 1
                    Case "N" : valor = 2
                    Case "A" : valor = 3
                End Select
            End If

            fugSelecionaValorComboBox(parCombo, valor)
        End If
    End Sub

    ''' <summary>
    ''' Builds the contract query for the current process. It keeps instrument type 1 in the year
    ''' typed in mskDT_ANO_AJUSTE, limited to management units where the logged user has permission
    ''' -1. Validacao adds the contract number for an exact match; any other type appends ORDER BY
    ''' for a listing. After an exception the message is shown and the function returns Nothing.
    ''' </summary>
    Private Function funRetornaSQLContrato(parTipo As tpConsulta) As String
        Dim sql As String = ""

        Try

            sql = Nothing

            ' Pads the unit code to four digits; for example, 7 becomes '0007'.
            sql += vbCr & " SELECT RIGHT('0000' + CAST(I.CDUNIDADEGESTORA AS VARCHAR(4)), 4) AS CDUNIDADEGESTORA"
            sql += vbCr & "    ,I.DTANOINSTRUMENTOCONTRATUAL"
            sql += vbCr & "    ,C.NRINSTRUMENTOCONTRATUAL"
            sql += vbCr & "    ,I.NRPROCESSO"
            sql += vbCr & "    ,F.NMFANTASIA"
            sql += vbCr & "    ,F.CDFORNECEDOR"
            sql += vbCr & "    ,C.PKID"
            sql += vbCr & " FROM INSTRUMENTOCONTRATUAL I"
            sql += vbCr & " INNER JOIN CONTRATO C ON C.DTANOINSTRUMENTOCONTRATUAL = I.DTANOINSTRUMENTOCONTRATUAL"
            sql += vbCr & "    AND C.NRINSTRUMENTOCONTRATUAL = I.NRINSTRUMENTOCONTRATUAL"
            sql += vbCr & " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = I.CDFORNECEDOR"
            sql += vbCr & " INNER JOIN PERMISSAOUSUARIOXUG PU ON PU.CDUNIDADEGESTORA = I.CDUNIDADEGESTORA"
            sql += vbCr & " WHERE I.DTANOPROCESSO = " & glfProcesso.DtAnoProcesso
            sql += vbCr & "    AND I.CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso
            sql += vbCr & "    AND I.NRPROCESSO = " & glfProcesso.NrProcesso
            sql += vbCr & "    AND I.TPINSTRUMENTOCONTRATUAL = 1"
            ' Val turns an empty or non-numeric mask into 0, so the query then filters on year 0
            ' instead of failing.
            sql += vbCr & "    AND I.DTANOINSTRUMENTOCONTRATUAL = " & Val(mskDT_ANO_AJUSTE.Text)
            sql += vbCr & "    AND PU.INPOSSUIPERMISSAO = -1"
            sql += vbCr & "    AND PU.CDUSUARIO = " & glbCdUsuario

            ' ORDER BY must stay the last clause, so nothing may be appended after this branch.
            If parTipo = tpConsulta.Validacao Then
                sql += vbCr & "    AND I.NRINSTRUMENTOCONTRATUAL = " & Val(mskNR_AJUSTE.Text)
            Else
                sql += vbCr & "    ORDER BY I.DTANOINSTRUMENTOCONTRATUAL, I.NRPROCESSO DESC, I.NRINSTRUMENTOCONTRATUAL"
            End If

            funRetornaSQLContrato = sql

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for commitments read from DATAVIEW_PEDIDOEMPENHO. Permission is joined on the
    ''' expense management unit. Validacao adds an exact commitment number. A listing groups on all
    ''' five selected columns, so rows repeating the same values appear once, newest commitment
    ''' first.
    ''' </summary>
    Private Function funRetornaSQLEmpenho(parTipo As tpConsulta) As String
        Dim sql As String = ""

        Try

            sql = Nothing

            sql += vbCr & " SELECT PE.DTANOEMPENHO, PE.NREMPENHO, PE.NREMPENHOCP, PE.NRPROCESSO, F.NMFANTASIA"
            sql += vbCr & " FROM DATAVIEW_PEDIDOEMPENHO PE"
            sql += vbCr & " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = PE.CDFORNECEDOR"
            sql += vbCr & " INNER JOIN PERMISSAOUSUARIOXUG PU ON PU.CDUNIDADEGESTORA = PE.CDUNIDADEGESTORADESPESA"
            sql += vbCr & " WHERE PE.DTANOPROCESSO = " & glfProcesso.DtAnoProcesso
            sql += vbCr & "    AND PE.CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso
            sql += vbCr & "    AND PE.NRPROCESSO = " & glfProcesso.NrProcesso
            sql += vbCr & "    AND PE.DTANOEMPENHO = " & Val(mskDT_ANO_AJUSTE.Text)
            ' "- 1" is parsed by SQL as -1, the same permission value the contract query uses.
            sql += vbCr & "    AND PU.INPOSSUIPERMISSAO = - 1"
            sql += vbCr & "    AND PU.CDUSUARIO = " & glbCdUsuario

            If parTipo = tpConsulta.Validacao Then
                sql += vbCr & " AND PE.NREMPENHO = " & Val(mskNR_AJUSTE.Text)
            Else
                sql += vbCr & " GROUP BY PE.DTANOEMPENHO, PE.NREMPENHO, PE.NREMPENHOCP, PE.NRPROCESSO, F.NMFANTASIA"
                sql += vbCr & " ORDER BY PE.DTANOEMPENHO DESC, PE.NREMPENHO DESC, PE.NRPROCESSO"
            End If

            funRetornaSQLEmpenho = sql

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Lists executions of the current process, matched on type, year, number and unit. Commitment
    ''' year and number come from the execution row and fall back to the financial row when null.
    ''' Because of the left join, an execution yields one row per linked financial row, or one row
    ''' with nulls when it has none.
    ''' </summary>
    Private Function funRetornaSQLExecucao(parTipo As tpConsulta) As String
        Dim sql As String = ""

        Try
            sql = Nothing

            sql += vbCr & "  SELECT EA.PKID "
            sql += vbCr & "   ,P.DTANOPROCESSO "
            sql += vbCr & "   ,P.NRPROCESSO "
            sql += vbCr & "   ,RIGHT('0000' + CAST(EA.CD_UNIDADE_GESTORA AS VARCHAR(4)), 4) AS CD_UNIDADE_GESTORA "
            sql += vbCr & "   ,CASE  "
            sql += vbCr & " 		WHEN ea.DT_ANO_EMPENHO IS NULL "
            sql += vbCr & " 			THEN exf.DT_ANO_EMPENHO "
            sql += vbCr & " 		ELSE ea.DT_ANO_EMPENHO "
            sql += vbCr & " 		END AS DT_ANO_EMPENHO "
            sql += vbCr & " 	,CASE  "
            sql += vbCr & " 		WHEN ea.NR_EMPENHO IS NULL "
            sql += vbCr & " 			THEN exf.NR_EMPENHO "
            sql += vbCr & " 		ELSE ea.NR_EMPENHO "
            sql += vbCr & " 		END AS NR_EMPENHO "
            sql += vbCr & " 	,C.DTANOINSTRUMENTOCONTRATUAL "
            sql += vbCr & " 	,C.NRINSTRUMENTOCONTRATUAL "
            sql += vbCr & " 	,EXF.NR_EMPENHOCP  "
            sql += vbCr & " 	,EXF.NR_SEQ_LIQUIDACAO  "
            sql += vbCr & " 	,EA.NR_MEDICAO   "
            sql += vbCr & "  FROM EXECUCAOAUDESP EA "
            sql += vbCr & "  LEFT JOIN EXECUCAOAUDESP_FINANCEIRO EXF ON EXF.FK_EXECUCAOAUDESP = EA.PKID "
            sql += vbCr & " INNER JOIN PROCESSOLICITATORIO P ON P.PKID = EA.FK_PROCESSOLICITATORIO "
            sql += vbCr & " LEFT JOIN CONTRATO C ON C.PKID = EA.FK_CONTRATO "
            sql += vbCr & " WHERE P.cdTipoProcesso = " & glfProcesso.cdTipoProcesso
            sql += vbCr & "   AND P.dtAnoProcesso = " & glfProcesso.DtAnoProcesso
            sql += vbCr & "   AND P.nrProcesso = " & glfProcesso.NrProcesso
            sql += vbCr & "   AND P.cdUnidadeGestora = " & glfProcesso.cdUnidadeGestora

            ' The extra filters depend on the selected adjustment type. ItemData 1 filters by
            ' contract year and number through the CONTRATO join. Any other selected type filters
            ' the execution's own commitment columns. Each filter is added only when its mask is
            ' non-empty, and none are added when no type is selected.
            If cboTipoAjuste.ListIndex <> -1 Then
                If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
                    If mskDT_ANO_AJUSTE.Text <> String.Empty Then
                        sql += vbCr & "   AND C.DTANOINSTRUMENTOCONTRATUAL = " & Val(mskDT_ANO_AJUSTE.Text)
                    End If

                    If mskNR_AJUSTE.Text <> String.Empty Then
                        sql += vbCr & "   AND C.NRINSTRUMENTOCONTRATUAL = " & Val(mskNR_AJUSTE.Text)
                    End If
                Else
                    If mskDT_ANO_AJUSTE.Text <> String.Empty Then
                        sql += vbCr & "   AND EA.DT_ANO_EMPENHO = " & Val(mskDT_ANO_AJUSTE.Text)
                    End If

                    If mskNR_AJUSTE.Text <> String.Empty Then
                        sql += vbCr & "   AND EA.NR_EMPENHO = " & Val(mskNR_AJUSTE.Text)
                    End If
                End If

            End If

            ' Validacao pins the result to the key in mskPKID, so it returns at most the rows of
            ' that one execution.
            If parTipo = tpConsulta.Validacao Then
                sql += vbCr & " AND EA.PKID = " & Val(mskPKID.Text)
            Else
                sql += vbCr & " ORDER BY P.DTANOPROCESSO DESC, P.NRPROCESSO DESC"
            End If

            funRetornaSQLExecucao = sql

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Checks required fields tab by tab and returns at the first failure, after the helper has
    ''' switched to that tab and focused the field. It returns True only when every applicable check
    ''' passes, and False on any failure or exception.
    ''' </summary>
    Private Function funValidaCamposGravacao() As Boolean
        Try


            'Aba CONTRATO
            Dim pardDADOS_CONTRATO_OBRIGATORIO As Boolean = CBool(glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo"))

            ' The situation is always required. The delivery date is required only when the
            ' optional-files parameter is true, and the import flag is required on top of that
            ' only when the purchase is not an engineering work or service.
            If Not supCampoPreenchidoTab(cboCD_SITUACAO, ocxTab, frmExecucaoAudesp.enuIndex.DadosContratoSmart) Then
                Return False
            Else
                If pardDADOS_CONTRATO_OBRIGATORIO Then
                    If Not supCampoPreenchidoTab(mskDT_ENTREGA, ocxTab, frmExecucaoAudesp.enuIndex.DadosContratoSmart) Then
                        Return False
                    Else
                        If Not clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then
                            If Not supCampoPreenchidoTab(cboFL_DECORRENTE_IMPORTACAO, ocxTab, frmExecucaoAudesp.enuIndex.DadosContratoSmart) Then
                                Return False
                            End If
                        End If
                    End If
                End If

            End If


            'Aba financeiro
            If Not supCampoPreenchidoTab(cboFL_CRONOGRAMA_FISICOFINAN, ocxTab, frmExecucaoAudesp.enuIndex.DadosFinanceiro) Then
                Return False
            End If


            ' Purchase types 12 and 13 need an IT responsible among the reception representatives.
            ' The same rule is applied to the measurement representatives further down.
            If (glfProcesso.tpCompra = 13 Or glfProcesso.tpCompra = 12) Then
                If Not funExisteResponsavelTI(glfRepresentanteRecebimento) Then
                    supSMsgBox("Para prestação de contas do TCE/SP, é necessário que seja informado um Responsável da àrea de TI.", vbExclamation)
                    supVoltaCampoComSSTab(ocxTab, trgResponsavelRecebimento, enuIndex.DadosRecebimento)
                    Return False
                End If
            End If

            'Aba fornecimento
            If Not supCampoPreenchidoTab(cboFL_INEXECUCAO_EXISTE, ocxTab, frmExecucaoAudesp.enuIndex.DadosFornecimento) Then
                Return False

            Else
                ' ItemData 1 or 2 (total or partial inexecution) requires the opening date of the
                ' administrative procedure. Sanctions are demanded only for total inexecution (1).
                If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) < 3 Then
                    If Not supCampoPreenchidoTab(mskDATA_ABERTURA_PROCEDIMENTO_ADM, ocxTab, frmExecucaoAudesp.enuIndex.DadosFornecimento) Then
                        Return False
                    End If

                    If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) = 1 Then
                        If Not supCampoPreenchidoTab(cboFL_INEXECUCAO_SANSOES, ocxTab, frmExecucaoAudesp.enuIndex.DadosFornecimento) Then
                            Return False
                        End If
                    End If
                End If
            End If

            'Aba medição
            If Not supCampoPreenchidoTab(cboFL_MEDICAO_EXISTEMEDICAO, ocxTab, frmExecucaoAudesp.enuIndex.DadosMedicao) Then
                Return False
            Else
                ' This compares the displayed caption, not ItemData, so it relies on the exact
                ' "Não" text added by subPopulaComboSimNao. Any other selection runs the
                ' measurement checks.
                If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Não" Then
                    If Not funValidaNumeroMedicao() Then
                        Return False
                    End If
                    If pardDADOS_CONTRATO_OBRIGATORIO Then
                        If Not supCampoPreenchidoTab(mskDT_MEDICAO, ocxTab, frmExecucaoAudesp.enuIndex.DadosMedicao) Then
                            Return False
                        End If
                    End If

                    ' The percentage goes through the filled-field helper only when its mask is
                    ' empty, and that helper then reports it.
                    If mskVL_MEDICAO_PERCENTUAL.Text = Nothing Then
                        If Not supCampoPreenchidoTab(mskVL_MEDICAO_PERCENTUAL, ocxTab, frmExecucaoAudesp.enuIndex.DadosMedicao) Then
                            Return False
                        End If
                    End If
                    If (glfProcesso.tpCompra = 13 Or glfProcesso.tpCompra = 12) Then
                        If Not funExisteResponsavelTI(glfRepresentanteMedicao) Then
                            supSMsgBox("Para prestação de contas do TCE/SP, é necessário que seja informado um Responsável da àrea de TI.", vbExclamation)
                            supVoltaCampoComSSTab(ocxTab, trgResponsavelMedicao, enuIndex.DadosMedicao)
                            Return False
                        End If
                    End If

                End If
            End If



            ' Settlement is checked only while its combo is enabled. A "yes" answer (ItemData 1)
            ' requires at least one row of glfDadosFinanceiros whose inSelecao is "1".
            If cboCD_HOUVE_LIQUIDACAO.Enabled Then

                If Not supCampoPreenchidoTab(cboCD_HOUVE_LIQUIDACAO, ocxTab, frmExecucaoAudesp.enuIndex.Empenho) Then
                    Return False
                Else
                    If cboCD_HOUVE_LIQUIDACAO.ItemData(cboCD_HOUVE_LIQUIDACAO.ListIndex) = 1 Then
                        If Not glfDadosFinanceiros.Locate("inSelecao", "1") Then
                            supSMsgBox("Não foi selecionado liquidações para está execução.", vbExclamation)
                            supVoltaCampoComSSTab(ocxTab, trgEmpenhos, frmExecucaoAudesp.enuIndex.Empenho)
                            Return False
                        End If


                    End If
                End If
            End If


            Return True
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rejects text shorter than three characters. For example, "AB" has length 2, so the message
    ''' is shown, focus returns to the field on the given tab, and the result is False.
    ''' </summary>
    Private Function funValidaTamanhoMinimoCampo(parTab As SUTab, parCampo As SUMask, parAba As Short) As Boolean

        Dim minComprimento As Short = 3
        funValidaTamanhoMinimoCampo = False

        If VB6Methods.Len6(parCampo.Text) < minComprimento Then
            supSMsgBox("O comprimento do campo é menor que o mínimo exigido (" & minComprimento & " caracteres) para exportação do arquivo de prestação de contas do TCE-SP.", vbExclamation)
            supVoltaCampoComSSTab(parTab, parCampo, parAba)
        Else
            funValidaTamanhoMinimoCampo = True
        End If
    End Function

    ''' <summary>
    ''' Looks for financial rows that use a settlement sequence, excluding the row whose key is
    ''' parPKID so an edited row is not matched against itself. The commitment year and number are
    ''' added as filters only when positive. On a match it returns True, stores the execution key of
    ''' the first row in parPKIDUtilizado and, if asked, warns with that commitment and execution.
    ''' It queries through the ODBC connection.
    ''' </summary>
    Private Function funLiquidacaoEstaSendoUtilizada(parnrSequencia As Integer, parPKID As Integer, Optional ByVal parExibirMensagem As Boolean = True, Optional ByRef parPKIDUtilizado As Integer = Nothing, Optional ByVal parDtAnoEmpenho As Integer = 0, Optional ByVal parnrEmpenho As Integer = 0) As Boolean
        On Error GoTo trata
        funLiquidacaoEstaSendoUtilizada = False

        Dim sql As String = Nothing
        sql += vbCr & "SELECT FK_EXECUCAOAUDESP"
        sql += vbCr & "     , DT_ANO_EMPENHO"
        sql += vbCr & "     , NR_EMPENHO"
        sql += vbCr & "  FROM EXECUCAOAUDESP_FINANCEIRO"
        sql += vbCr & " WHERE NR_SEQ_LIQUIDACAO = " & parnrSequencia
        sql += vbCr & "   AND PKID <> " & parPKID

        If parDtAnoEmpenho > 0 Then
            sql += vbCr & "   AND DT_ANO_EMPENHO = " & parDtAnoEmpenho
        End If

        If parnrEmpenho > 0 Then
            sql += vbCr & "   AND NR_EMPENHO = " & parnrEmpenho
        End If

        Dim rdo As DAORecordset
        If supConsultaSQL(sql, 0, glbDataBaseODBC, rdo) Then
            If Not rdo.EOF Then
                funLiquidacaoEstaSendoUtilizada = True
                parPKIDUtilizado = rdo("FK_EXECUCAOAUDESP").Value

                If parExibirMensagem Then
                    supSMsgBox("A liquidação " & parnrSequencia & " do Pedido de Empenho: " & rdo("NR_EMPENHO").Value & "/" & rdo("DT_ANO_EMPENHO").Value & " já está relacionada a Execução " & rdo("FK_EXECUCAOAUDESP").Value & ".", vbExclamation)
                End If

            End If
            rdo.Close()
            ' Leaving here skips the trata label, so a successful query never shows the error
            ' message.
            Exit Function
        End If
trata:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' Treats the row glfDadosFinanceiros is currently positioned on as reversed when its reversal
    ''' reaches or exceeds the settled amount. For example, settled 500.00 with reversal 500.00
    ''' gives True, while reversal 499.99 gives False. Callers must position the recordset first.
    ''' After an exception the message is shown and the result is False.
    ''' </summary>
    Private Function funLiquidacaoEstaEstornada(Optional ByVal parExibirMensagem As Boolean = True) As Boolean
        Try


            funLiquidacaoEstaEstornada = glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency >= glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency

            If funLiquidacaoEstaEstornada = True And parExibirMensagem = True Then
                supSMsgBox("A liquidação " & glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger & ", de " & glfDadosFinanceiros.FieldByName("dtMovimento").AsDate & " foi estornada e não poderá ser relacionada a execução.", vbExclamation)
            End If


        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
End Class
