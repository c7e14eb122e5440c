' Loads the liquidations of the current process into the shared glfDadosFinanceiros container,
' enables or clears dependent fields as combo boxes lose focus, and sets up the form on load.
' Form_Load creates the shared objects that the other routines read (glfProcesso,
' glfDadosFinanceiros, glfExecucao_Audesp) and fills cboTipoAjuste with "Contrato" (data 1) and
' "Nota de Empenho" (data 3). That data value chooses both the SQL filter and the in-memory filter
' in subCarregaLiquidacoes. Most Leave handlers first call supValidaCampo and change dependent
' controls only when it passes and an item is selected. Caught errors are shown through supSMsgBox
' with the translated error text.
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports SUControls.Funcoes
Imports SUControls.Funcoes.SUFormatacoes
Imports VBLibrary
Imports System.Data.Odbc

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region "FUNCOES E ROTINAS"


#Region "Eventos Rotinas Principais"


    ''' <summary>
    ''' Builds one query that returns the distinct process/commitment keys, taken from the order
    ''' view and from the adjustment's linked commitments. For each key it fetches the liquidations
    ''' through fugConsultaLiquidacoesEmpenhosCP into a local container and filters them by
    ''' adjustment type. It then appends each liquidation that is not yet listed and not in use to
    ''' glfDadosFinanceiros. It reads cboTipoAjuste at its ListIndex, so a type is expected to be
    ''' selected.
    ''' </summary>
    Private Sub subCarregaLiquidacoes()

        ' Any runtime error jumps to Trata_erro; the normal path leaves through the Exit Sub
        ' inside the query block.
        On Error GoTo Trata_erro

        ' strSQL starts as Nothing, and VB string concatenation treats Nothing as an empty string,
        ' so the first += yields just the appended text.
        Dim strSQL As String = Nothing
        Dim objRs As VBLibrary.DAORecordset
        Dim itens As New clsContainer

        'ALTERADO EM 08/02/2018
        strSQL += " SELECT DISTINCT * FROM ( "

        ' First union branch: key columns from DATAVIEW_PEDIDOEMPENHO for the current process,
        ' with a null NREMPENHOCP turned into 0 to match the Coalesce in the second branch.
        strSQL += vbCr & " SELECT DTANOPROCESSO,CDTIPOPROCESSO,NRPROCESSO,CDUNIDADEGESTORADESPESA,CDFORNECEDOR,DTANOEMPENHO,NREMPENHO"
        strSQL += vbCr & ",Coalesce(NREMPENHOCP,0) as NREMPENHOCP,DTANOEMPENHOCP"
        strSQL += vbCr & " FROM DATAVIEW_PEDIDOEMPENHO"
        strSQL += vbCr & " WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso
        strSQL += vbCr & "      AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso
        strSQL += vbCr & "      AND NRPROCESSO = " & glfProcesso.NrProcesso
        ' Contrato (data 1) narrows to the supplier and contract in
        ' glfCD_FORNECEDOR/glfFK_CONTRATO, and to one commitment only when glfnrEmpenho is
        ' nonzero. Nota de Empenho uses the typed year and number instead; Val turns blank text
        ' into 0.
        If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
            strSQL += vbCr & "   AND CDFORNECEDOR = " & glfCD_FORNECEDOR
            strSQL += vbCr & "   AND PK_CONTRATO = " & glfFK_CONTRATO
            If glfnrEmpenho <> 0 Then
                strSQL += vbCr & "   AND DTANOEMPENHO = " & glfdtAnoEmpenho
                strSQL += vbCr & "   AND NREMPENHO = " & glfnrEmpenho
            End If
        Else
            strSQL += vbCr & "   AND DTANOEMPENHO = " & Val(mskDT_ANO_AJUSTE.Text)
            strSQL += vbCr & "   AND NREMPENHO = " & Val(Me.mskNR_AJUSTE.Text)
        End If
        ' Grouping on every selected column collapses repeated view rows for the same commitment.
        strSQL += vbCr & " GROUP BY DTANOPROCESSO,CDTIPOPROCESSO,NRPROCESSO,CDUNIDADEGESTORADESPESA,CDFORNECEDOR,DTANOEMPENHO,NREMPENHO"

        strSQL += vbCr & ",NREMPENHOCP,DTANOEMPENHOCP "

        ' UNION ALL keeps rows found by both branches; the outer SELECT DISTINCT * removes those
        ' duplicates.
        strSQL += vbCr & " UNION ALL "

        'Acrescentado para pegar os empenhos da CP
        strSQL += vbCr & " SELECT A.DT_ANO_PROCESSO as DTANOPROCESSO,"
        ' Second branch: commitments linked to the process's adjustments. The supplier comes from
        ' the instrument with tpInstrumentoContratual = 1, and the unit and CP data come from the
        ' view through a LEFT JOIN, so a link with no view row still appears with a null unit and
        ' CP year.
        strSQL += vbCr & " A.CD_TIPO_PROCESSO as CDTIPOPROCESSO,"
        strSQL += vbCr & " A.NR_PROCESSO as NRPROCESSO, "
        strSQL += vbCr & " D.CDUNIDADEGESTORADESPESA as CDUNIDADEGESTORADESPESA,"
        strSQL += vbCr & " I.cdFornecedor,"
        strSQL += vbCr & " E.DT_ANO_EMPENHO as DTANOEMPENHO,"
        strSQL += vbCr & " E.NR_EMPENHO as NREMPENHO,"
        strSQL += vbCr & " Coalesce(D.NREMPENHOCP,0) as NREMPENHOCP, "
        strSQL += vbCr & " D.dtAnoEmpenhoCP"
        strSQL += vbCr & " FROM AJUSTEAUDESP A "
        strSQL += vbCr & " INNER JOIN AJUSTEAUDESP_EMPENHOS E "
        strSQL += vbCr & vbTab & "ON E.FK_AJUSTEAUDESP = A.PKID"
        strSQL += vbCr & " LEFT JOIN INSTRUMENTOCONTRATUAL I"
        strSQL += vbCr & vbTab & "ON I.dtAnoInstrumentoContratual = A.DT_ANO_INSTRUMENTO_CONTRATUAL "
        strSQL += vbCr & vbTab & "AND I.nrInstrumentoContratual = A.NR_INSTRUMENTO_CONTRATUAL "
        strSQL += vbCr & vbTab & "AND I.tpInstrumentoContratual = 1"
        strSQL += vbCr & " LEFT JOIN CONTRATO C "
        strSQL += vbCr & vbTab & "ON C.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual "
        strSQL += vbCr & vbTab & "AND C.nrInstrumentoContratual = I.nrInstrumentoContratual"
        strSQL += vbCr & " LEFT JOIN DATAVIEW_PEDIDOEMPENHO D "
        strSQL += vbCr & vbTab & "ON D.dtAnoProcesso = A.DT_ANO_PROCESSO "
        strSQL += vbCr & vbTab & "AND D.cdTipoProcesso = A.CD_TIPO_PROCESSO "
        strSQL += vbCr & vbTab & "AND D.nrProcesso = A.NR_PROCESSO"
        strSQL += vbCr & vbTab & "AND D.cdFornecedor = I.cdFornecedor "
        strSQL += vbCr & vbTab & "AND D.dtAnoEmpenho = E.DT_ANO_EMPENHO"
        strSQL += vbCr & vbTab & "AND D.nrEmpenho = E.NR_EMPENHO"
        strSQL += vbCr & " WHERE A.DT_ANO_PROCESSO = " & glfProcesso.DtAnoProcesso
        strSQL += vbCr & vbTab & "AND A.CD_TIPO_PROCESSO = " & glfProcesso.cdTipoProcesso
        strSQL += vbCr & vbTab & "AND A.NR_PROCESSO = " & glfProcesso.NrProcesso

        ' This branch is narrowed to one commitment only when both year and number are positive,
        ' independent of the adjustment type; the type filter is applied later in memory.
        If glfdtAnoEmpenho > 0 AndAlso glfnrEmpenho > 0 Then
            strSQL += vbCr & vbTab & "AND E.DT_ANO_EMPENHO = " & glfdtAnoEmpenho
            strSQL += vbCr & vbTab & "AND E.NR_EMPENHO = " & glfnrEmpenho
        End If

        ' Only commitment links flagged 'S' are related to the adjustment.
        strSQL += vbCr & vbTab & "    AND E.FL_RELACIONA_AJUSTE = 'S' "

        'ALTERADO EM 11/09/2018
        strSQL += vbCr & " GROUP BY A.DT_ANO_PROCESSO,  A.CD_TIPO_PROCESSO, A.NR_PROCESSO , D.CDUNIDADEGESTORADESPESA, I.cdFornecedor, E.DT_ANO_EMPENHO, E.NR_EMPENHO, D.nrEmpenhoCP, D.dtAnoEmpenhoCP"

        ' The union is wrapped as derived table X so that the outer DISTINCT spans both branches.
        strSQL += vbCr & " ) X "
        'FIM DA ALTERAÇÃO

        If supConsultaSQL(strSQL, 0, glbDataBaseODBC, objRs) Then

            ' MoveFirst is only attempted when the recordset has rows.
            If objRs.RecordCount > 0 Then objRs.MoveFirst()

            While Not objRs.EOF

                ' The liquidation year is glfAnoLiquidacaoPagamento when nonzero, otherwise the
                ' row's commitment year. The unit goes in twice: as text in parentheses (unit 5
                ' becomes "(5)") and as a number defaulting to -1 when null. A null CP year
                ' becomes 0, and the final flag is True only on the Cadastro screen. Each result
                ' is appended into itens.
                itens.LoadFromContainer(fugConsultaLiquidacoesEmpenhosCP(If(Not IsZero(glfAnoLiquidacaoPagamento), glfAnoLiquidacaoPagamento, objRs!dtAnoEmpenho.Value), "(" & objRs!cdUnidadeGestoraDespesa.Value & ")", objRs!DtAnoProcesso.Value, objRs!NrProcesso.Value, objRs!cdTipoProcesso.Value, #12/30/1899#, #12/30/1899#, , objRs!nrEmpenhoCP.Value, If(IsNull(objRs!dtAnoEmpenhoCP.Value) = True, 0, objRs!dtAnoEmpenhoCP.Value), clsSQL.ValueOrDef(objRs!cdUnidadeGestoraDespesa, -1), glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro), "", True)

                objRs.MoveNext()

            End While

            objRs.Close()

            ' The same type choice is re-applied to the collected liquidations. Rows from the
            ' second union branch were not filtered by supplier, contract or typed number in SQL,
            ' so they are narrowed here.
            If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1 Then
                itens.FilterApplyWhere("cdFornecedor = " & glfCD_FORNECEDOR & " AND PK_CONTRATO = " & glfFK_CONTRATO)
            Else
                itens.FilterApplyWhere("dtAnoEmpenho = " & Val(mskDT_ANO_AJUSTE.Text) & " AND nrEmpenho = " & Val(Me.mskNR_AJUSTE.Text))
            End If

            itens.MoveFirst()

            While Not itens.EOF

                ' A liquidation is added only if three things hold: its nrSequencia is not already
                ' in glfDadosFinanceiros, so repeated loads don't duplicate it;
                ' funLiquidacaoEstaSendoUtilizada reports it unused; and the screen is Cadastro,
                ' mskPKID has text, or it is glfSequenciaLiquidacao. And/Or do not short-circuit,
                ' so every call here runs each time.
                If glfDadosFinanceiros.Locate("nrSequencia", itens.FieldByName("nrSequencia").AsInteger) = False And funLiquidacaoEstaSendoUtilizada(itens.FieldByName("nrSequencia").AsInteger, 0, False, 0, itens.FieldByName("dtAnoEmpenho").AsInteger, itens.FieldByName("nrEmpenho").AsInteger) = False And
                    (glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Or Me.mskPKID.Text <> String.Empty Or itens.FieldByName("nrSequencia").AsInteger = glfSequenciaLiquidacao) Then

                    ' The new row starts unselected (inSelecao 0) with PKID 0, and the remaining
                    ' fields are copied from the liquidation row.
                    glfDadosFinanceiros.Insert()

                    glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 0
                    glfDadosFinanceiros.FieldByName("PKID").AsInteger = 0
                    glfDadosFinanceiros.FieldByName("CDUG").AsInteger = itens.FieldByName("cdUnidadeGestoraMovto").AsInteger
                    glfDadosFinanceiros.FieldByName("CDUGContrato").AsInteger = itens.FieldByName("cdUGContrato").AsInteger
                    glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger = itens.FieldByName("dtAnoEmpenho").AsInteger
                    glfDadosFinanceiros.FieldByName("dtMovimento").AsDate = itens.FieldByName("dtMovimento").AsDate
                    glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger = itens.FieldByName("nrEmpenho").AsInteger
                    glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger = itens.FieldByName("nrSequencia").AsInteger

                    'Atribuir Valor de Liquidação

                    glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency = itens.FieldByName("vlLiquidado").AsCurrency

                    glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger = itens.FieldByName("dtAnoEmpenhoCP").AsInteger
                    ' The CP commitment number is carried as a string, unlike the other numeric
                    ' keys.
                    glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString = itens.FieldByName("nrEmpenhoCP").AsString

                    glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency = itens.FieldByName("vlEstorno").AsCurrency
                    glfDadosFinanceiros.FieldByName("VL_EMPENHADO").AsCurrency = itens.FieldByName("vlEmpenhado").AsCurrency

                    ' The original commitment value is looked up from the year, UG and CP fields
                    ' just written to this row, so it must stay after those assignments.
                    glfDadosFinanceiros.FieldByName("VALOR_EMPENHO_ORIGINAL").AsCurrency = fugRetornaValorEmpenhadoCP(glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger, glfDadosFinanceiros.FieldByName("CDUG").AsInteger, glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger, glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString)

                End If

                itens.MoveNext()

            End While

            itens = Nothing

            ' Count covers every row in glfDadosFinanceiros, not just the ones added by this call.
            ' With exactly one row, it is selected automatically unless
            ' funLiquidacaoEstaEstornada(False) returns True.
            If glfDadosFinanceiros.Count = 1 Then

                glfDadosFinanceiros.MoveFirst()

                If funLiquidacaoEstaEstornada(False) Then Exit Sub

                subSelecionaLiquidacao()

            End If

            ' Leaves before the Trata_erro label so that a successful load shows no message.
            Exit Sub

        End If

' Error path: shows the translated error through supSMsgBox.
Trata_erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

#End Region


#Region "Frames"


#End Region


#Region "Combos"

#End Region


#Region "Masks"

#End Region


#Region "TelasInternas"

#End Region


#Region "CheckBoxes"


#End Region


#Region "ListBoxes"

#End Region


#Region "Rotina de INIT Forms"


#End Region

#End Region

#Region "Events Leave"

    ''' <summary>
    ''' Validates the field on exit; the result is not used.
    ''' </summary>
    Private Sub cboFL_CORPOTEC_CESSAOMO_Leave() Handles cboFL_CORPOTEC_CESSAOMO.Leave

        Call supValidaCampo(cboFL_CORPOTEC_CESSAOMO)

    End Sub

    Private Sub cboFL_CORPOTEC_CONTRATADA_Leave() Handles cboFL_CORPOTEC_CONTRATADA.Leave

        Call supValidaCampo(cboFL_CORPOTEC_CONTRATADA)

    End Sub

    ''' <summary>
    ''' Item data 1 enables the three dependent combos. Any other value clears their selections and
    ''' then disables them, so disabled combos keep no value.
    ''' </summary>
    Private Sub cboFL_CORPOTEC_OBJETOSERV_Leave() Handles cboFL_CORPOTEC_OBJETOSERV.Leave

        If supValidaCampo(cboFL_CORPOTEC_OBJETOSERV) = True AndAlso cboFL_CORPOTEC_OBJETOSERV.ListIndex <> -1 Then

            If cboFL_CORPOTEC_OBJETOSERV.ItemData(cboFL_CORPOTEC_OBJETOSERV.ListIndex) = 1 Then

                cboFL_CORPOTEC_CONTRATADA.Enabled = True
                cboFL_CORPOTEC_CESSAOMO.Enabled = True
                cboFL_CORPOTEC_CONTROLESERV.Enabled = True

            Else

                cboFL_CORPOTEC_CONTRATADA.ListIndex = -1
                cboFL_CORPOTEC_CESSAOMO.ListIndex = -1
                cboFL_CORPOTEC_CONTROLESERV.ListIndex = -1

                cboFL_CORPOTEC_CONTRATADA.Enabled = False
                cboFL_CORPOTEC_CESSAOMO.Enabled = False
                cboFL_CORPOTEC_CONTROLESERV.Enabled = False

            End If

        End If

    End Sub

    Private Sub cboFL_CORPOTEC_OBRAPREPOSTO_Leave() Handles cboFL_CORPOTEC_OBRAPREPOSTO.Leave

        Call supValidaCampo(cboFL_CORPOTEC_OBRAPREPOSTO)

    End Sub

    Private Sub cboFL_CORPOTEC_OBRARESPONSAVEIS_Leave() Handles cboFL_CORPOTEC_OBRARESPONSAVEIS.Leave

        Call supValidaCampo(cboFL_CORPOTEC_OBRARESPONSAVEIS)

    End Sub

    ''' <summary>
    ''' Item data 2 enables the motive text and the acceptance combo and puts focus on the motive.
    ''' Any other value clears the motive, disables both and resets the acceptance combo.
    ''' </summary>
    Private Sub cboFL_CRONOGRAMA_FISICOFINAN_Leave() Handles cboFL_CRONOGRAMA_FISICOFINAN.Leave

        Try

            If supValidaCampo(cboFL_CRONOGRAMA_FISICOFINAN) = False Then Exit Sub

            If cboFL_CRONOGRAMA_FISICOFINAN.ListIndex = -1 Then Exit Sub

            If cboFL_CRONOGRAMA_FISICOFINAN.ItemData(cboFL_CRONOGRAMA_FISICOFINAN.ListIndex) = 2 Then

                mskDS_CRONOGRAMA_MOTIVO.Enabled = True
                lblFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = True
                cboFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = True

                Call supVoltaCampo(mskDS_CRONOGRAMA_MOTIVO)

            Else

                mskDS_CRONOGRAMA_MOTIVO.Clear()

                mskDS_CRONOGRAMA_MOTIVO.Enabled = False
                lblFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False
                cboFL_CRONOGRAMA_MOTIVO_ACEITO.Enabled = False

                cboFL_CRONOGRAMA_MOTIVO_ACEITO.ListIndex = -1

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub cboFL_CRONOGRAMA_MOTIVO_ACEITO_Leave() Handles cboFL_CRONOGRAMA_MOTIVO_ACEITO.Leave

        Call supValidaCampo(cboFL_CRONOGRAMA_MOTIVO_ACEITO)

    End Sub

    ''' <summary>
    ''' Item data 1 enables the paralysis motive; otherwise it is cleared and disabled. This handler
    ''' has no Try, so an exception here is not caught locally.
    ''' </summary>
    Private Sub cboFL_CRONOGRAMA_OBRA_PARALISADA_Leave() Handles cboFL_CRONOGRAMA_OBRA_PARALISADA.Leave


        If supValidaCampo(cboFL_CRONOGRAMA_OBRA_PARALISADA) = False Then Exit Sub

        If cboFL_CRONOGRAMA_OBRA_PARALISADA.ListIndex = -1 Then Exit Sub

        If cboFL_CRONOGRAMA_OBRA_PARALISADA.ItemData(cboFL_CRONOGRAMA_OBRA_PARALISADA.ListIndex) = 1 Then

            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Enabled = True

        Else

            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Clear()
            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Data below 3 enables the procedure date and motive, enables sanctions only for data 1, and
    ''' moves focus to the date on tab 4. For example, data 2 leaves sanctions disabled with no
    ''' selection. Data 3 or more clears and disables everything; for exactly 3, sanctions is then
    ''' set to index 1 while it stays disabled.
    ''' </summary>
    Private Sub cboFL_INEXECUCAO_EXISTE_Leave() Handles cboFL_INEXECUCAO_EXISTE.Leave

        Try

            If supValidaCampo(cboFL_INEXECUCAO_EXISTE) = False Then Exit Sub

            If cboFL_INEXECUCAO_EXISTE.ListIndex = -1 Then Exit Sub

            If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) < 3 Then

                mskDATA_ABERTURA_PROCEDIMENTO_ADM.Enabled = True
                mskDS_INEXECUCAO_MOTIVO.Enabled = True
                If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) = 1 Then
                    cboFL_INEXECUCAO_SANSOES.Enabled = True
                Else
                    cboFL_INEXECUCAO_SANSOES.Enabled = False
                    cboFL_INEXECUCAO_SANSOES.ListIndex = -1
                End If


                supVoltaCampoComSSTab(ocxTab, mskDATA_ABERTURA_PROCEDIMENTO_ADM, 4)

            Else

                mskDATA_ABERTURA_PROCEDIMENTO_ADM.Clear()
                mskDATA_ABERTURA_PROCEDIMENTO_ADM.Enabled = False
                mskDS_INEXECUCAO_MOTIVO.Clear()
                mskDS_INEXECUCAO_MOTIVO.Enabled = False

                cboFL_INEXECUCAO_SANSOES.Enabled = False
                cboFL_INEXECUCAO_SANSOES.ListIndex = -1

                If cboFL_INEXECUCAO_EXISTE.ItemData(cboFL_INEXECUCAO_EXISTE.ListIndex) = 3 Then

                    cboFL_INEXECUCAO_SANSOES.ListIndex = 1

                End If

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

#End Region

#Region "Medição - Scs 27525"


    ''' <summary>
    ''' Habilita ou desabilita os campos da área "Conferência / Medição" conforme FL_MEDICAO_EXISTEMEDICAO.
    ''' Quando "Não", limpa os campos e remove os responsáveis pela medição.
    ''' </summary>
    ''' <remarks>SCS 27525</remarks>
    Private Sub subVerificaHabilitacaoCamposMedicao()

        ' The test is on the displayed text "Não", not on ItemData. The "No" path also removes the
        ' execution's responsáveis of group 2 and every medição representative. The other path
        ' reloads representatives for glfExecucao_Audesp.PKID only when the execution has any
        ' responsáveis. Either way the grid row count follows glfRepresentanteMedicao.Count.
        Try

            If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) = "Não" Then

                mskNR_MEDICAO.Text = ""
                mskDT_MEDICAO.Text = ""
                mskVL_MEDICAO_PERCENTUAL.Text = ""
                cboFL_MEDICAO_SUPRESSAOOBRA.ListIndex = -1
                trgResponsavelMedicao.Clear()

                mskNR_MEDICAO.Enabled = False
                mskDT_MEDICAO.Enabled = False
                mskVL_MEDICAO_PERCENTUAL.Enabled = False
                lblFL_MEDICAO_SUPRESSAOOBRA.Enabled = False
                cboFL_MEDICAO_SUPRESSAOOBRA.Enabled = False
                trgResponsavelMedicao.Enabled = False

                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.DeleteResponsaveis(2)
                glfRepresentanteMedicao.DeleteAll()

            Else

                mskDT_MEDICAO.Enabled = True
                mskVL_MEDICAO_PERCENTUAL.Enabled = True
                lblFL_MEDICAO_SUPRESSAOOBRA.Enabled = True
                cboFL_MEDICAO_SUPRESSAOOBRA.Enabled = True
                trgResponsavelMedicao.Enabled = True

                If glfExecucao_Audesp.ExecucaoAudesp_Responsavel.count > 0 Then
                    glfExecucao_Audesp.ExecucaoAudesp_Responsavel.RetornaResponsaveisMedicao(glfExecucao_Audesp.PKID, glfRepresentanteMedicao)
                End If

                trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

#End Region

#Region "Events Medição"


    ''' <summary>
    ''' When "N" is chosen while cboCD_HOUVE_LIQUIDACAO is "S", the combo is forced back to "S"
    ''' before subVerificaHabilitacaoCamposMedicao runs. That order keeps the "No" branch from
    ''' clearing fields and deleting the medição responsáveis.
    ''' </summary>
    Private Sub cboFL_MEDICAO_EXISTEMEDICAO_Leave() Handles cboFL_MEDICAO_EXISTEMEDICAO.Leave

        If supValidaCampo(cboFL_MEDICAO_EXISTEMEDICAO) = False Then Exit Sub

        If funRetonaValorComboSimNao(Me.cboFL_MEDICAO_EXISTEMEDICAO) = "N" And funRetonaValorComboSimNao(Me.cboCD_HOUVE_LIQUIDACAO) = "S" Then

            supSMsgBox("Não é possível remover a Conferência/Medição pois foram informados Dados Financeiros.", 64)

            subAjustaValorBancoComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO, "S")

            supVoltaCampoComSSTab(ocxTab, cboFL_MEDICAO_EXISTEMEDICAO, 6)

        End If

        Call subVerificaHabilitacaoCamposMedicao()

        ' Focus moves to the medição date only when medição is not "Não", since that field is
        ' disabled otherwise.
        If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Não" Then
            supVoltaCampo(mskDT_MEDICAO)
        End If

    End Sub

#End Region


#Region "Events Recebimento"

    Private Sub cboFL_RECEBIMENTO_EXISTE_VISTORIA_Leave() Handles cboFL_RECEBIMENTO_EXISTE_VISTORIA.Leave

        Call supValidaCampo(cboFL_RECEBIMENTO_EXISTE_VISTORIA)

    End Sub

    Private Sub cboFL_RECEBIMENTO_TERMO_Leave() Handles cboFL_RECEBIMENTO_TERMO.Leave

        Call supValidaCampo(cboFL_RECEBIMENTO_TERMO)

    End Sub

#End Region

    ''' <summary>
    ''' Item data 3 (Nota de Empenho) relabels the number field as "Pedido de Empenho"; any other
    ''' item uses "Número", and no selection leaves the caption unchanged.
    ''' </summary>
    Private Sub cboTipoAjuste_Click() Handles cboTipoAjuste.Click

        Try

            If cboTipoAjuste.ListIndex <> -1 Then
                If cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 3 Then
                    mskNR_AJUSTE.Caption = "Pedido de Empenho"
                Else
                    mskNR_AJUSTE.Caption = "Número"
                End If
            End If


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub


    ''' <summary>
    ''' Creates the shared objects before the subCarga* routines and subCamposDefault run. It fills
    ''' cboTipoAjuste with the data values 1 and 3 that subCarregaLiquidacoes and
    ''' cboTipoAjuste_Click test. It starts in Cadastro mode with glfSequenciaLiquidacao 0, so the
    ''' screen condition in subCarregaLiquidacoes passes on Cadastro alone.
    ''' </summary>
    Private Sub Form_Load()


        Try

            Call supCentralizaForm(Me)

            Call supAtribuiPermissaoBotoes(Me)

            ' Save and delete start disabled and clear starts enabled; these states are set after
            ' the permission call.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Limpa") = True

            ' Each load replaces these objects with new instances, so anything held in the
            ' previous ones is dropped.
            glfExecucao_Audesp = New clsExecucao_Audesp

            glfProcesso = New clsProcessoLicitatorio
            glfContrato = New clsContrato
            glfProcessoAudesp = New clsProcessoAudesp
            glfDadosFinanceiros = New clsContainer

            glbConsultasCP = enuConsultasCP.enuConsultaExecucao

            Call subCargaDadosExecucao()
            Call subCargaCronograma()
            Call subCargaRecebimento()
            Call subCargaInexecucao()
            Call subCargaCorpoTecnico()
            Call subCargaConferenciaMedicao()
            Call subCargaDadosFinanceiros()

            Call subCamposDefault()

            cboTipoAjuste.AddItem("Contrato", -1)
            cboTipoAjuste.ItemData(cboTipoAjuste.NewIndex) = 1

            cboTipoAjuste.AddItem("Nota de Empenho", -1)
            cboTipoAjuste.ItemData(cboTipoAjuste.NewIndex) = 3

            Call fugValorLicitacaoAudesp(0, 0, 0, 0)

            Me.glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro
            Me.glfSequenciaLiquidacao = 0

            ' Marks the form with the "#LIMPA_FORM#" tag string.
            Me.Tag = "#LIMPA_FORM#"

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

End Class
