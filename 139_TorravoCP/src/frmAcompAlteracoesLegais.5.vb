' Fills the legal-change tracking form from the current row of snpDadosAlteracoes and sets which
' toolbar actions apply to that row. subCarregaDadosAlteracao is the entry point: it shows the
' row's PPA and LDO legal basis, and in the PPA module it calls subCarregaDadosLDO2 to query
' PPAVERSAO for the following year. It then refreshes the history, the buttons and, on the totals
' tab, the totals. Each legal-basis block uses the "Lei" fields when their number is non-blank and
' the base fields otherwise, and it stores the chosen ids and keys in the form-level glf* fields.
' funLDOUtilizaMesmoFundamento is a separate check run against PPAVersao.
Imports Torravo.IS.LB
Imports VBLibrary
Imports SULibrary
Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm


#Region "Subs e Funcoes Únicas"

    ''' <summary>
    ''' Loads the second LDO block for one version and year of the current PPA. If the query does
    ''' not return SUCESSO, the labels and glf*LDO2 fields are left unchanged, and the frame keeps
    ''' the year caption set before the query.
    ''' </summary>
    Private Sub subCarregaDadosLDO2(ByVal parNroAlteracao As Integer, ByVal parDtAnoReferencia As Short)
        Dim strsql As String
        Dim snpDados As DAORecordset

        strsql = "SELECT DtAnoReferencia,nrFundamentoLegalLDO,idFundamentoLegalLDO,nrFundamentoLegalLeiLDO,idFundamentoLegalLeiLDO,ID_FUNDAMENTO_LDO "
        ' The frame caption is set before the query so the year shows even when the query fails.
        fraLDO2.Caption = "Exercício: " & parDtAnoReferencia

        ' The LEFT JOINs keep the version row even when no TIPO_FUNDAMENTO_LEGAL row matches, and
        ' COALESCE then supplies 'Não Definido' as the type description.
        If SULibrary.modSUSQL.supCreateRecordset(strsql & _
                                    " , COALESCE(TFLDO.DESCRICAO, 'Não Definido') As dsidFundamentoLegalLDO" & _
                                    " , COALESCE(TFLeiLDO.DESCRICAO, 'Não Definido') As dsidFundamentoLegalLeiLDO" & _
                                    " FROM PPAVERSAO " & _
                                    " LEFT JOIN TIPO_FUNDAMENTO_LEGAL TFLDO    ON (TFLDO.ID    = PPAVersao.idFundamentoLegalLDO)" & _
                                    " LEFT JOIN TIPO_FUNDAMENTO_LEGAL TFLeiLDO ON (TFLeiLDO.ID = PPAVersao.idFundamentoLegalLeiLDO)" & _
                                    " WHERE nrVersao = " & parNroAlteracao & _
                                    "   and cdchaveprimaria = " & glbDadosPPA.cdPPA & _
                                    "   and dtAnoReferencia = " & parDtAnoReferencia, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpDados) = SUCESSO Then

            If Not snpDados.EOF Then
                ' A non-blank Lei LDO number takes precedence, and the id and description are
                ' taken from the same pair so the displayed values stay consistent.
                If Trim(snpDados("nrFundamentoLegalLeiLDO").Value) <> "" Then
                    Me.lblFLLDO2.Caption = snpDados("nrFundamentoLegalLeiLDO").Value
                    Me.lblTipoFLLDO2.Caption = snpDados("dsidFundamentoLegalLeiLDO").Value
                    glfNrFundamentoLDO2 = snpDados("nrFundamentoLegalLeiLDO").Value
                    glfIdTipoFundamentoLDO2 = snpDados("idFundamentoLegalLeiLDO").Value
                Else
                    Me.lblFLLDO2.Caption = snpDados("nrFundamentoLegalLDO").Value
                    Me.lblTipoFLLDO2.Caption = snpDados("dsidFundamentoLegalLDO").Value
                    glfNrFundamentoLDO2 = snpDados("nrFundamentoLegalLDO").Value
                    glfIdTipoFundamentoLDO2 = snpDados("idFundamentoLegalLDO").Value
                End If
                glfChaveFundamentoLDO2 = snpDados("ID_FUNDAMENTO_LDO").Value
            Else
                ' When no version row exists for that version and year, the block shows "not
                ' defined" and the LDO2 number, type and key are reset to empty or zero.
                fraLDO2.Caption = "Exercício: Não definido "
                Me.lblFLLDO2.Caption = ""
                Me.lblTipoFLLDO2.Caption = "Não definido"
                glfNrFundamentoLDO2 = ""
                glfIdTipoFundamentoLDO2 = 0
                glfChaveFundamentoLDO2 = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the current alteration and stores its version number and legal-basis ids and keys for
    ''' later use. At EOF it clears every label and sets glfNrAlteracao to 0.
    ''' </summary>
    Private Sub subCarregaDadosAlteracao()

        If Not snpDadosAlteracoes.EOF Then
            glfNrAlteracao = snpDadosAlteracoes("nrVersao").Value
            lblDescricao.Caption = snpDadosAlteracoes("dsAlteracao").Value

            ' The PPA key comes from ID_FUNDAMENTO_LEI_PPA in the Lei branch and from
            ' ID_FUNDAMENTO_LEGAL otherwise.
            If Trim(snpDadosAlteracoes("nrFundamentoLegalLeiPPA").Value) <> "" Then
                lblFLPPA.Caption = snpDadosAlteracoes("nrFundamentoLegalLeiPPA").Value
                lblTipoFLPPA.Caption = snpDadosAlteracoes("dsidFundamentoLegalLeiPPA").Value
                glfIdFundamentoPPA = snpDadosAlteracoes("idFundamentoLegalLeiPPA").Value
                glfChaveFundamentoPPA = snpDadosAlteracoes("ID_FUNDAMENTO_LEI_PPA").Value
            Else
                lblFLPPA.Caption = snpDadosAlteracoes("nrFundamentoLegalPPA").Value
                lblTipoFLPPA.Caption = snpDadosAlteracoes("dsidFundamentoLegalPPA").Value
                glfIdFundamentoPPA = snpDadosAlteracoes("idFundamentoLegalPPA").Value
                glfChaveFundamentoPPA = snpDadosAlteracoes("ID_FUNDAMENTO_LEGAL").Value
            End If

            ' The LDO2 fields are cleared before the lookup, so a failed query in
            ' subCarregaDadosLDO2 leaves them at zero or empty rather than holding the previous
            ' row's values.
            glfNrFundamentoLDO2 = ""
            glfIdTipoFundamentoLDO2 = 0
            glfChaveFundamentoLDO2 = 0

            If glbModuloPPA = True Then
                ' The second block is for the year after the reference year. For example,
                ' DtAnoReferencia 2023 queries PPAVERSAO for 2024 with this row's version number.
                subCarregaDadosLDO2(glfNrAlteracao, CType(snpDadosAlteracoes("DtAnoReferencia").Value + 1, Short))
            End If

            ' A reference year of 0 is shown as "not defined" in the frame caption.
            If snpDadosAlteracoes("DtAnoReferencia").Value = 0 Then
                fraLDO1.Caption = "Exercício: Não definido "
            Else
                fraLDO1.Caption = "Exercício: " & snpDadosAlteracoes("DtAnoReferencia").Value
            End If

            If Trim(snpDadosAlteracoes("nrFundamentoLegalLeiLDO").Value) <> "" Then
                lblFLLDO.Caption = snpDadosAlteracoes("nrFundamentoLegalLeiLDO").Value
                lblTipoFLLDO.Caption = snpDadosAlteracoes("dsidFundamentoLegalLeiLDO").Value
                glfIdFundamentoLDO = snpDadosAlteracoes("idFundamentoLegalLeiLDO").Value
                glfChaveFundamentoLDO = snpDadosAlteracoes("ID_FUNDAMENTO_LEI_LDO").Value
            Else
                lblFLLDO.Caption = snpDadosAlteracoes("nrFundamentoLegalLDO").Value
                lblTipoFLLDO.Caption = snpDadosAlteracoes("dsidFundamentoLegalLDO").Value
                glfIdFundamentoLDO = snpDadosAlteracoes("idFundamentoLegalLDO").Value
                glfChaveFundamentoLDO = snpDadosAlteracoes("ID_FUNDAMENTO_LDO").Value
            End If

            lblAnoLDO.Caption = snpDadosAlteracoes("DtAnoReferencia").Value
            lblDataAlteracao.Caption = VB6Methods.Format6(snpDadosAlteracoes("dtAlteracao").Value, "dd/mm/yyyy", 0, 0)

            ' idComEmendas is converted to a Boolean and shown as "Sim" or "Não".
            If CBool(snpDadosAlteracoes("idComEmendas").Value) = True Then
                lblPossuiEmendas.Caption = "Sim"
            Else
                lblPossuiEmendas.Caption = "Não"
            End If

            lblDataUltimoProcesso.Caption = VB6Methods.Format6(snpDadosAlteracoes("dtUltimoProcesso").Value, "dd/mm/yyyy", 0, 0)
            lblAnoVigencia.Caption = snpDadosAlteracoes("dtAnoVigencia").Value

        Else
            glfNrAlteracao = 0
            lblDescricao.Caption = ""
            lblFLPPA.Caption = ""
            lblTipoFLPPA.Caption = ""
            lblFLLDO.Caption = ""
            lblTipoFLLDO.Caption = ""
            lblAnoLDO.Caption = ""
            lblDataAlteracao.Caption = ""
            lblPossuiEmendas.Caption = ""
            lblDataUltimoProcesso.Caption = ""
            lblAnoVigencia.Caption = ""
            fraLDO1.Caption = "Exercício: Não definido "

            If glbModuloPPA = True Then
                ' With no current row, the LDO2 block is queried with version 0 and year -1. If
                ' that query returns no row, the block shows "not defined".
                subCarregaDadosLDO2(0, -1)
            End If
        End If

        ' History and buttons are refreshed on both branches, so the form stays in step with the
        ' row, or with EOF.
        Call subBuscaDadosHistorico()

        Call subControlaBotoes()

        ' Totals are recalculated only while the tab at index 2 is showing: once with the four
        ' stored years and True, then once with False and zero years.
        If SSTabAlteracaoLegal.Tab = 2 Then
            Call subCarregaTotais(True, glfdtAno1, glfdtAno2, glfdtAno3, glfdtAno4)
            Call subCarregaTotais(False, 0, 0, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Resets every action and then enables each one from the current row's idStatus,
    ''' idStatusUltimoProcesso, idDecreto and nrVersao. Consulta is always enabled.
    ''' </summary>
    Private Sub subControlaBotoes()
        ' The initial True is only used when no row exists, and in that case no button that reads
        ' it is evaluated.
        Dim blnPodeAlterarAlteracaoLegal As Boolean = True

        sbbButtonBar.ButtonEnabled(ACAO_AL_EXCLUI) = False

        If Not snpDadosAlteracoes.EOF Then
            ' controle de permissão de exclusao da alteração selecionada
            ' LDO 1 
            blnPodeAlterarAlteracaoLegal = (glbModuloLDO = True And snpDadosAlteracoes("cdChavePrimaria").Value = 0) Or (glbModuloPPA = True)
            ' The PPA module may always change the row, while the LDO module may change it only
            ' when cdChavePrimaria is 0. Deletion also requires supPermiteExclusao and a version
            ' other than 1.
            sbbButtonBar.ButtonEnabled(ACAO_AL_EXCLUI) = supPermiteExclusao(Me, True, False) And snpDadosAlteracoes("nrVersao").Value <> 1 And blnPodeAlterarAlteracaoLegal
        End If

        sbbButtonBar.ButtonEnabled(ACAO_AL_CONSULTA) = True
        sbbButtonBar.ButtonEnabled(ACAO_AL_PROPRIEDADES) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_ENVIA_LEGISLATIVO) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_APROVA) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_ARQUIVA) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_CONCLUI) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_REABRE) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_REVISA) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_VERIFICA_INCONSISTENCIAS) = False
        sbbButtonBar.ButtonEnabled(ACAO_AL_ALTERAFUNDAMENTOLEGAL) = False

        If Not snpDadosAlteracoes.EOF Then

            ' Properties depends on idStatusUltimoProcesso, the last process status, rather than
            ' on idStatus.
            sbbButtonBar.ButtonEnabled(ACAO_AL_PROPRIEDADES) = _
                (snpDadosAlteracoes("idStatusUltimoProcesso").Value = 1200 Or _
                snpDadosAlteracoes("idStatusUltimoProcesso").Value = 3 Or _
                snpDadosAlteracoes("idStatusUltimoProcesso").Value = 3200 Or _
                snpDadosAlteracoes("idStatusUltimoProcesso").Value = 3100 Or _
                snpDadosAlteracoes("idStatusUltimoProcesso").Value = enuidProcessos.VERSAO_APROVADA_LDO_ENCAMINHADA) And _
                blnPodeAlterarAlteracaoLegal

            ' This value is replaced below by a second assignment with the same status test that
            ' also requires blnPodeAlterarAlteracaoLegal.
            sbbButtonBar.ButtonEnabled(ACAO_AL_ARQUIVA) = (snpDadosAlteracoes("idStatus").Value = 0 Or snpDadosAlteracoes("idStatus").Value = 1200) And _
                                                            snpDadosAlteracoes("nrVersao").Value <> 1


            ' idDecreto is used as a Boolean, so with idStatus 0 exactly one of Envia Legislativo
            ' and Aprova is enabled. For example, idDecreto False enables sending and idDecreto
            ' True enables approval, provided the row may be changed.
            sbbButtonBar.ButtonEnabled(ACAO_AL_ENVIA_LEGISLATIVO) = (snpDadosAlteracoes("idStatus").Value = 0 And _
                                                                     Not snpDadosAlteracoes("idDecreto").Value) And _
                                                                     blnPodeAlterarAlteracaoLegal
            sbbButtonBar.ButtonEnabled(ACAO_AL_APROVA) = ((snpDadosAlteracoes("idStatus").Value = 0 And _
                                                          snpDadosAlteracoes("idDecreto").Value) Or _
                                                          snpDadosAlteracoes("idStatus").Value = 1200) And _
                                                          blnPodeAlterarAlteracaoLegal
            sbbButtonBar.ButtonEnabled(ACAO_AL_ARQUIVA) = ((snpDadosAlteracoes("idStatus").Value = 0 Or _
                                                          snpDadosAlteracoes("idStatus").Value = 1200) And snpDadosAlteracoes("nrVersao").Value <> 1) And _
                                                          blnPodeAlterarAlteracaoLegal
            sbbButtonBar.ButtonEnabled(ACAO_AL_REABRE) = (snpDadosAlteracoes("idStatus").Value = 1200 Or _
                                                           snpDadosAlteracoes("idStatus").Value = 1 Or _
                                                           snpDadosAlteracoes("idStatus").Value = 3200 Or _
                                                           snpDadosAlteracoes("idStatus").Value = 3100) And _
                                                           blnPodeAlterarAlteracaoLegal
            sbbButtonBar.ButtonEnabled(ACAO_AL_REVISA) = (snpDadosAlteracoes("idStatus").Value = 1) And _
                                                         blnPodeAlterarAlteracaoLegal

            sbbButtonBar.ButtonEnabled(ACAO_AL_CONCLUI) = (snpDadosAlteracoes("idStatus").Value = 3 Or _
                                                           snpDadosAlteracoes("idStatus").Value = 1300) And _
                                                          blnPodeAlterarAlteracaoLegal

            sbbButtonBar.ButtonEnabled(ACAO_AL_VERIFICA_INCONSISTENCIAS) = (snpDadosAlteracoes("idStatus").Value <> 3 And _
                                                                           snpDadosAlteracoes("idStatus").Value <> 1300 And _
                                                                           snpDadosAlteracoes("idStatus").Value <> 1) And _
                                                                           blnPodeAlterarAlteracaoLegal


            ' Changing the legal basis ignores blnPodeAlterarAlteracaoLegal and is blocked only
            ' for statuses 3200 and 3100.
            sbbButtonBar.ButtonEnabled(ACAO_AL_ALTERAFUNDAMENTOLEGAL) = (snpDadosAlteracoes("idStatus").Value <> 3200 And _
                                                                           snpDadosAlteracoes("idStatus").Value <> 3100)
        End If

        ' The inconsistency check is evaluated above but the button is then hidden in every case.
        sbbButtonBar.ButtonVisible(ACAO_AL_VERIFICA_INCONSISTENCIAS) = False
    End Sub

    ''' <summary>
    ''' Returns True only when the version is not 1, the query succeeds, a row exists, and
    ''' nrFundamentoLegal equals nrFundamentoLegalLDO for that PPA key, version and year. In every
    ''' other case it returns False.
    ''' </summary>
    Private Function funLDOUtilizaMesmoFundamento(ByVal parcdChavePrimaria As Short, _
                                          ByVal parNrAlteracao As Short, _
                                          ByVal parAnoReferencia As Short) As Boolean
        Dim strsql As String
        Dim snpDados As DAORecordset
        Dim flgMesmoFundamento As Boolean = False

        strsql = ""

        ' Version 1 skips the query entirely, so the result stays False.
        If parNrAlteracao <> 1 Then
            strsql = "SELECT nrFundamentoLegal,idFundamentoLegal,nrFundamentoLegalLDO,idFundamentoLegalLDO "
            strsql = strsql & " FROM PPAVersao "
            strsql = strsql & "  WHERE cdChavePrimaria = " & parcdChavePrimaria & _
                                " and nrVersao = " & parNrAlteracao & _
                                " and dtAnoReferencia = " & parAnoReferencia


            If SULibrary.modSUSQL.supCreateRecordset(strsql, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpDados) = SUCESSO Then

                If Not snpDados.EOF Then
                    If snpDados("nrFundamentoLegal").Value = snpDados("nrFundamentoLegalLDO").Value Then
                        flgMesmoFundamento = True
                    End If
                End If
            End If
        End If

        funLDOUtilizaMesmoFundamento = flgMesmoFundamento

    End Function


#End Region
End Class
