' Collects a PPA key, a data position (initial, one legal version, or a reference date) and
' filters, then prints report 637 from the layout PPASPAnexoIII.mrt. Leaving ocxcdChavePrimaria
' loads the PPA years into the glf fields, and glfDtInicio then decides, at every later step,
' whether the 2010-and-later alteration handling applies. The optPosicaoDados handlers switch
' between the version and date inputs and prefill the version. Imprime creates temporary views
' with funCriaViewsPPA and passes them to clsPPASPAnexoIIISRV, reads four containers, drops the
' views, and fills the report variables. funRetornaSQLPPAVersao builds every query here from a
' numeric type code.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.PL.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.SRV
Imports GARMETIX.Financeira.Dominio

Public Class frmPPASPAnexoIII

    Private glfLinhaXLS As Integer
    ''' <summary>
    ''' The four year fields come from dtInicioPPA and dtFinalPPA: start 2022 and end 2025 give
    ''' 2022, 2023, 2024 and 2025. Only glfdtAno1 and glfdtAno4 are read again, to build the printed
    ''' title. All four are zeroed by sbbButtonBar_Limpa.
    ''' </summary>
    Private glfdtAno1 As Short
    Private glfdtAno2 As Short
    Private glfdtAno3 As Short
    Private glfdtAno4 As Short
    Private Const glfColunaXLS As Short = 4
    ''' <summary>
    ''' Start year of the loaded PPA. Every comparison with 2010 uses it to choose between the plain
    ''' version flow and the legal alteration flow. It is 0 after sbbButtonBar_Limpa, so the
    ''' pre-2010 branches apply until the key field is left again.
    ''' </summary>
    Private glfDtInicio As Short
    ''' <summary>
    ''' Passed to each funVerificaFrameConsiderarDados call. No other line in this class assigns it.
    ''' </summary>
    Private locVersao As Integer

    '************* FIM   - Controles criados para compatibizar as chamadas            *************

    Private locnmView As String 'Nome das Views com os Dados para o Relatorio
    ''' <summary>
    ''' Receives the parsed date from supValidaData and is compared in mskDtReferencia_Leave.
    ''' sbbButtonBar_Limpa resets it to Null.
    ''' </summary>
    Private locdtReferencia As Object 'Controle da Data de Referencia
    ''' <summary>
    ''' Same value as the literal 637 passed to funParametrosRelatorio, fugCreateDevReport and
    ''' FugPublicarAssinantesRelatorio.
    ''' </summary>
    Private Const loccdRelatorio As Short = 637 'Codigo do Relatorio

    Private Sub chkListarDadosAcumulados_Click() Handles chkListarDadosAcumulados.Click

        ' Val of a blank version gives 0, so the check runs only when a positive version is typed
        ' and the PPA starts in 2010 or later.
        If CDbl(Val(Me.mskNrVersao.Text)) > 0 AndAlso Me.glfDtInicio >= 2010 Then
            Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 1)
        End If

    End Sub

    Private Sub Form_Load()

        ' Registers two parameter entries for report 637, under the codes "I" and "A". The second
        ' entry has empty third and fourth titles.
        Call funParametrosRelatorio("ORcetil", 637, 126, "I", "Anexo II - Desc. Prog. Gov./Metas/Custos", VB6Methods.String6(38, " ") + "<@                                                       @>", VB6Methods.String6(39, " ") & "Relatório Resumido da Execução Orçamentária", VB6Methods.String6(39, " ") & "Demonstrativo dos Restos a Pagar por Poder e Órgão")
        Call funParametrosRelatorio("ORcetil", 637, 126, "A", "Anexo III - Un. Exec. Ações Des Prog Gov", VB6Methods.String6(38, " ") + "<@                                                       @>", "", "")

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' The tag defers clearing to the first Paint event, so supLimpaForm runs once the form is
        ' shown and not during load.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint()

        ' Clearing the tag first makes this a one-shot action on the first repaint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        ' The calendar opens at the field's position relative to the form. When the text is not a
        ' valid date, 1/1/1900 is passed as the starting value.
        Call sugMostraCalendario(CInt(Me.Top + Me.mskDtReferencia.Top), CInt(Me.Left + Me.mskDtReferencia.Left), (If(VB6Methods.IsDate6(Me.mskDtReferencia.Text), VB6Methods.CDate6(Me.mskDtReferencia.Text), #1/1/1900#)), Today)
    End Sub

    Private Sub mskDtReferencia_Enter() Handles mskDtReferencia.Enter

        ' A blank field is filled with today's date on entry and validated at once, so
        ' locdtReferencia holds a date even if the user leaves without typing.
        If Me.mskDtReferencia.Text = "" Then
            Me.mskDtReferencia.Text = Today
            Call supValidaData(Me.mskDtReferencia, Me.locdtReferencia)
        End If

    End Sub

    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave

        If supValidaCampo(Me.mskDtReferencia) Then
            If supCampoPreenchido(Me.mskDtReferencia) Then
                If Not supValidaData(Me.mskDtReferencia, Me.locdtReferencia) Then
                    Call supVoltaCampo(Me.mskDtReferencia)
                Else
                    Dim lodbRegistro As DAORecordset

                    ' Query type 2 returns the latest dtAlteracao among approved versions
                    ' (idStatusPPA = 1). An aggregate query returns one row even with no versions,
                    ' which is why the value is checked for Null.
                    If supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 2), 0, glbDataBasePAODBC, lodbRegistro) = True Then
                        If Not lodbRegistro.EOF Then
                            If Not IsNull(lodbRegistro("DataAlteracao").Value) Then
                                ' DateDiff in days from the reference date to the last approval
                                ' rejects earlier dates. Reference 10/03 with approval 15/03 gives
                                ' 5, so it is rejected. A reference on the same day gives 0 and is
                                ' accepted.
                                If VB6VariantMethods.DateDiff6("d", Me.locdtReferencia, lodbRegistro("DataAlteracao").Value) > 0 Then
                                    Call supSMsgBox("Data de Referência não poderá ser inferior a data da última alteração aprovada (" & lodbRegistro("DataAlteracao").Value & ")!", 48)
                                    ' The recordset is closed before the early exit, because the
                                    ' Close call below is skipped on this path.
                                    Call lodbRegistro.Close()
                                    Call supVoltaCampo(Me.mskDtReferencia)

                                    Exit Sub
                                End If
                            End If
                        End If
                        Call lodbRegistro.Close()
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        ' PPAs starting before 2010 use the generic version picker. Later ones open the legal
        ' alteration window, whose choice comes back through glbItemSelect.
        If Me.glfDtInicio < 2010 Then
            Call funTrataClickButtonNrVersao(Me.mskNrVersao, CInt(ocxcdChavePrimaria.Text))
        Else
            Call frmParametroConsultaAlteracaoLegal.MostraJanela(Me, CShort(ocxcdChavePrimaria.Text))

            If CBool(glbItemSelect <> "") Then
                mskNrVersao.Text = supRetiraRetorno()
                ' The selection is cleared so that the next window opening starts empty. The TAB
                ' moves focus out, which fires mskNrVersao_Leave and validates the chosen version.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        End If
    End Sub

    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        ' If the Considerar Dados check fails, the handler exits and leaves the field enabled for
        ' correction. Otherwise the field is locked so the validated version cannot change.
        If funConsisteVersao(CShort(Val(Me.ocxcdChavePrimaria.Text)), Me.mskNrVersao, Me.lblStatus) Then

            If CDbl(Val(Me.mskNrVersao.Text)) > 0 AndAlso Me.glfDtInicio >= 2010 Then
                If Not funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 1) Then
                    Exit Sub
                End If
            End If
            Me.mskNrVersao.Enabled = False
        End If
    End Sub

    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick

        Call funTrataClickButtonCdPPA(Me.ocxcdChavePrimaria)

    End Sub

    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave

        ' Runs only when funTrataPreLostFocusCdPPA accepts the key. If query type 4 finds no row,
        ' the description and years keep their previous values.
        If funTrataPreLostFocusCdPPA(Me.ocxcdChavePrimaria, Me.lblPPA) Then
            ' Faz a consulta do Exercício
            Dim lodbRegistro As DAORecordset

            If supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 4), 0, glbDataBasePAODBC, lodbRegistro) Then
                If Not lodbRegistro.EOF Then

                    Me.lblPPA.Caption = lodbRegistro("dsPPA").Value
                    Me.glfDtInicio = lodbRegistro("dtInicioPPA").Value

                    Me.glfdtAno1 = lodbRegistro("dtInicioPPA").Value
                    Me.glfdtAno2 = lodbRegistro("dtInicioPPA").Value + 1
                    Me.glfdtAno3 = lodbRegistro("dtFinalPPA").Value - 1
                    Me.glfdtAno4 = lodbRegistro("dtFinalPPA").Value

                    ' The key is locked once its years are loaded and stays fixed until
                    ' sbbButtonBar_Limpa enables it again.
                    Me.ocxcdChavePrimaria.Enabled = False

                    ' PPAs starting before 2010 have no accumulated listing and no Considerar
                    ' Dados choice, so both options are disabled and cleared.
                    If lodbRegistro("dtInicioPPA").Value < 2010 Then

                        Me.chkListarDadosAcumulados.Enabled = False

                        Me.fraConsiderarDados.Enabled = False
                        Me.optConsiderarDados(0).Value = False
                        Me.optConsiderarDados(1).Value = False

                        Me.fraDadosVersao.Caption = "Dados da Versão"

                    Else
                        ' The accumulated option is enabled only when the version position is
                        ' already selected. This matches the rule in optPosicaoDados_Click.
                        If Me.optPosicaoDados(1).Value = True Then
                            Me.chkListarDadosAcumulados.Enabled = True
                        End If

                        Me.fraDadosVersao.Caption = "Dados da Alteração Legal"

                        ' On failure the handler closes the recordset and exits, which skips
                        ' funTrataPosLostFocusCdPPA.
                        If funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 0) = False Then

                            Call lodbRegistro.Close()
                            Exit Sub
                        End If
                    End If
                End If
                Call lodbRegistro.Close()

                ' When funTrataPosLostFocusCdPPA returns True, the version text is cleared.
                If funTrataPosLostFocusCdPPA(Me.ocxcdChavePrimaria, Me.mskNrVersao) Then
                    ' Se deu erro verifica se sai da tela ou não
                    With Me.mskNrVersao
                        .Text = ""
                    End With
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Index is not used; the handler reads each option's Value instead. Option 0 (initial)
    ''' disables both inputs. Option 1 enables the version input. Any other option enables the
    ''' reference date. Each branch passes a mode to funVerificaFrameConsiderarDados that matches
    ''' the option: 0, 1 or 2.
    ''' </summary>
    Private Sub optPosicaoDados_Click(ByRef Index As Short)

        If Me.optPosicaoDados(0).Value = True Then
            Me.fraDadosReferencia.Enabled = False
            Me.mskDtReferencia.Enabled = False
            Me.mskDtReferencia.Text = ""

            Me.fraDadosVersao.Enabled = False
            Me.mskNrVersao.Enabled = False
            Me.mskNrVersao.Text = ""
            Me.lblStatus.Caption = ""
            Me.chkListarDadosAcumulados.Enabled = False
            If Me.glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 0)
            End If
        ElseIf Me.optPosicaoDados(1).Value = True Then
            Me.fraDadosReferencia.Enabled = False
            Me.mskDtReferencia.Enabled = False
            Me.mskDtReferencia.Text = ""

            Me.fraDadosVersao.Enabled = True
            Me.mskNrVersao.Enabled = True

            If Me.glfDtInicio >= 2010 Then
                Me.chkListarDadosAcumulados.Enabled = True
            End If

            Dim lodbRegistro As DAORecordset

            ' Query type 3 prefills the version with the highest nrVersao of any status, not only
            ' approved versions.
            If supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 3), 0, glbDataBasePAODBC, lodbRegistro) = True Then
                If Not lodbRegistro.EOF Then
                    Me.mskNrVersao.Text = lodbRegistro("nrVersaoAtualPPA").Value
                End If
                Call lodbRegistro.Close()

                ' The mode 1 check runs only when the prefill gave a positive version.
                If CDbl(Val(Me.mskNrVersao.Text)) > 0 AndAlso Me.glfDtInicio >= 2010 Then
                    Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 1)
                End If
            End If
        Else
            Me.fraDadosVersao.Enabled = False
            Me.mskNrVersao.Enabled = False
            Me.mskNrVersao.Text = ""
            Me.lblStatus.Caption = ""
            Me.chkListarDadosAcumulados.Enabled = False

            Me.fraDadosReferencia.Enabled = True
            Me.mskDtReferencia.Enabled = True

            If Me.glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the Click logic after supValidaCampo, so the inputs end up in the same state when
    ''' focus leaves by keyboard. Any change here must be made in both handlers.
    ''' </summary>
    Private Sub optPosicaoDados_Leave(ByRef Index As Short)

        If supValidaCampo(Me.optPosicaoDados(Index)) Then
            If Me.optPosicaoDados(0).Value = True Then
                Me.fraDadosReferencia.Enabled = False
                Me.mskDtReferencia.Enabled = False
                Me.mskDtReferencia.Text = ""

                Me.fraDadosVersao.Enabled = False
                Me.mskNrVersao.Enabled = False
                Me.mskNrVersao.Text = ""
                Me.lblStatus.Caption = ""
                Me.chkListarDadosAcumulados.Enabled = False
                If Me.glfDtInicio >= 2010 Then
                    Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 0)
                End If
            ElseIf Me.optPosicaoDados(1).Value = True Then
                Me.fraDadosReferencia.Enabled = False
                Me.mskDtReferencia.Enabled = False
                Me.mskDtReferencia.Text = ""

                Me.fraDadosVersao.Enabled = True
                Me.mskNrVersao.Enabled = True

                If Me.glfDtInicio >= 2010 Then
                    Me.chkListarDadosAcumulados.Enabled = True
                End If

                Dim lodbRegistro As DAORecordset

                If supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 3), 0, glbDataBasePAODBC, lodbRegistro) = True Then
                    If Not lodbRegistro.EOF Then
                        Me.mskNrVersao.Text = lodbRegistro("nrVersaoAtualPPA").Value
                    End If
                    Call lodbRegistro.Close()
                    If CDbl(Val(Me.mskNrVersao.Text)) > 0 AndAlso Me.glfDtInicio >= 2010 Then
                        Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 1)
                    End If

                End If
            Else
                Me.fraDadosVersao.Enabled = False
                Me.mskNrVersao.Enabled = False
                Me.mskNrVersao.Text = ""
                Me.lblStatus.Caption = ""
                Me.chkListarDadosAcumulados.Enabled = False

                Me.fraDadosReferencia.Enabled = True
                Me.mskDtReferencia.Enabled = True

                If Me.glfDtInicio >= 2010 Then
                    Call funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 2)
                End If

            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim lodbRegistro As DAORecordset, lodbDados As DAORecordset
        Dim loidsStatusLimiteLegal As Short, loiresultado As Short
        ' Declaração de variáveis diversas de string
        Dim losttrostipopesso As String, lostrstatusppa As String
        Dim lostrnrFundamentoLegal As String, lostrdtFundamentoLegal As String
        Dim lostrdstipo As String, lostrdstitulo As String

        Dim lodsRelatorio As New clsRelatorioDesenvolvimento

        Dim loProgresso As New SULibrary.clsProgresso
        Dim lopesquisa As enuPosicaoDados


        lostrdstipo = ""
        lostrnrFundamentoLegal = ""
        lostrdtFundamentoLegal = ""
        lostrdstitulo = ""

        lostrstatusppa = ""
        losttrostipopesso = ""


        Dim loPPA As clsPPASPAnexoIIISRV
        Dim lostropcaoclassificacao As String

        ' The version or date position needs its field filled before printing. The initial
        ' position needs no extra input.
        If Me.optPosicaoDados(1).Value = True Then
            If Not supCampoPreenchido(Me.mskNrVersao) Then
                Exit Sub
            End If
        ElseIf Me.optPosicaoDados(2).Value = True Then
            If Not supCampoPreenchido(Me.mskDtReferencia) Then
                Exit Sub
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Cria as views para montagem do relatório
        If optPosicaoDados(0).Value Then
            ' loidsStatusLimiteLegal is 1 for the initial position and the typed number for the
            ' version position. For the reference date position it is the first row of query type
            ' 1, which is the latest approved version. If that query returns no row, it stays 0.
            loidsStatusLimiteLegal = 1
            Me.locnmView = funCriaViewsPPA(CInt(Me.ocxcdChavePrimaria.Text), 1, enuPosicaoDados.Inicial)
        ElseIf optPosicaoDados(1).Value Then
            loidsStatusLimiteLegal = Val(Me.mskNrVersao.Text)

            ' An unchecked accumulated box creates views for that single alteration. A checked box
            ' creates views for the accumulated data.
            If chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                Me.locnmView = funCriaViewsPPA(CInt(Me.ocxcdChavePrimaria.Text), CInt(Me.mskNrVersao.Text), enuPosicaoDados.AlteracaoLegal)
            Else
                Me.locnmView = funCriaViewsPPA(CInt(Me.ocxcdChavePrimaria.Text), CInt(Me.mskNrVersao.Text), enuPosicaoDados.Acumulada)
            End If
        Else
            If Not supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 1), 0, glbDataBasePAODBC, lodbRegistro) Then
                Exit Sub
            End If
            If Not lodbRegistro.EOF Then
                loidsStatusLimiteLegal = lodbRegistro("nrVersao").Value
            End If
            Call lodbRegistro.Close()

            ' The reference date position passes version 0 and the typed date text to
            ' funCriaViewsPPA.
            Me.locnmView = funCriaViewsPPA(CInt(Me.ocxcdChavePrimaria.Text), 0, enuPosicaoDados.AtualizadoRef, Me.mskDtReferencia.Text)
        End If
        ' Atribui variaveis para impressao do relatório 
        If Me.glfDtInicio >= 2010 Then
            lostrstatusppa = funBuscaStatusPPA(CInt(Me.ocxcdChavePrimaria.Text), loidsStatusLimiteLegal)
            ' Faz a modificação para obter a data do fundamento legal
            If supConsultaSQL(funRetornaSQLPPAVersao(CShort(Me.ocxcdChavePrimaria.Text), 5, CShort(loidsStatusLimiteLegal)), 0, glbDataBasePAODBC, lodbDados) = False Then
                Exit Sub
            End If
            If Not lodbDados.EOF Then
                lostrdtFundamentoLegal = VB6Methods.Format6(lodbDados("dtAlteracao").Value, "dd/mm/yyyy", 0, 0)
                ' Status 1, 3 or 1300 reads the "Lei" columns, and any other status reads the
                ' plain columns. In both cases glbModuloPPA picks the PPA columns over the LDO
                ' ones.
                If lodbDados("idStatusPPA").Value = 1 OrElse lodbDados("idStatusPPA").Value = 3 OrElse lodbDados("idStatusPPA").Value = 1300 Then
                    If (glbModuloPPA) Then
                        lostrnrFundamentoLegal = lodbDados("nrFundamentoLegalLeiPPA").Value
                        lostrdstipo = funRetornaTipoFundamentoLegal(lodbDados("idFundamentoLegalLeiPPA").Value)
                    Else
                        lostrnrFundamentoLegal = lodbDados("nrFundamentoLegalLeiLDO").Value
                        lostrdstipo = funRetornaTipoFundamentoLegal(lodbDados("idFundamentoLegalLeiLDO").Value)
                    End If
                Else
                    If (glbModuloPPA) Then
                        lostrnrFundamentoLegal = lodbDados("nrFundamentoLegal").Value
                        lostrdstipo = funRetornaTipoFundamentoLegal(lodbDados("idFundamentoLegal").Value)
                    Else
                        lostrnrFundamentoLegal = lodbDados("nrFundamentoLegalLDO").Value
                        lostrdstipo = funRetornaTipoFundamentoLegal(lodbDados("idFundamentoLegalLDO").Value)
                    End If

                End If
            End If
            Call lodbDados.Close()
        End If

        ' With years 2022 and 2025 this gives "PPA 2022 à 2025".
        lostrdstitulo = "PPA " & Me.glfdtAno1 & " à " & Me.glfdtAno4

        ' Repeats the choice made for view creation, so the service gets the same position that
        ' built the views. A value of 0 is vbUnchecked.
        If Me.optPosicaoDados(0).Value Then
            lopesquisa = enuPosicaoDados.Inicial
        ElseIf Me.optPosicaoDados(1).Value Then
            If chkListarDadosAcumulados.Value = 0 Then
                lopesquisa = enuPosicaoDados.AlteracaoLegal
            Else
                lopesquisa = enuPosicaoDados.Acumulada
            End If
        Else
            lopesquisa = enuPosicaoDados.AtualizadoRef
        End If

        ' Sent to the legislature maps to 0 and approved maps to 5. With neither option selected
        ' the value is 0 and the label is empty, which is the case for pre-2010 PPAs.
        If Me.optConsiderarDados(0).Value = True Then
            loiresultado = 0
            losttrostipopesso = "Dados Enviados ao Legislativo"
        ElseIf Me.optConsiderarDados(1).Value = True Then
            loiresultado = 5
            losttrostipopesso = "Dados Aprovados pelo Legislativo"
        Else
            loiresultado = 0
            losttrostipopesso = ""
        End If

        ' Selecting inclusion, alteration or exclusion gives I, A or E. Anything else, including
        ' optInicial, gives "T".
        If Me.optInclusao.Value = True Then
            lostropcaoclassificacao = "I"
        ElseIf Me.optAlteracaoProg.Value = True Then
            lostropcaoclassificacao = "A"
        ElseIf Me.optExclusao.Value = True Then
            lostropcaoclassificacao = "E"
        Else
            lostropcaoclassificacao = "T"
        End If

        ' The last argument is "N" when the analytic box is checked and "S" otherwise. The
        ' ListaSintetico variable below follows the same rule.
        loPPA = New clsPPASPAnexoIIISRV(lopesquisa, _
                                                loidsStatusLimiteLegal, _
                                                CInt(ocxcdChavePrimaria.Text), _
                                                lostropcaoclassificacao, _
                                                loiresultado, _
                                                glbPortaria42, _
                                                locnmView, _
                                            If(chkListarAnalitico.Value = VBRUN.CheckBoxConstants.vbChecked, "N", "S"))

        ' Shows a progress window with no cancel button while the four containers are loaded.
        loProgresso.BotaoCancela = False
        loProgresso.TipoImagem = 2
        loProgresso.Titulo = "Aguarde"
        loProgresso.Mensagem(1) = "Carregando Dados..."

        loProgresso.MostraJanela()

        ' Each container's Name must match the name later passed to AdicionaContainer.
        Dim lodbContainerDetalhe As SULibrary.clsContainer = loPPA.obterContainer()
        lodbContainerDetalhe.Name = "Detalhe"

        Dim lodbContainerDetalheAno As SULibrary.clsContainer = loPPA.obterContainerAno()
        lodbContainerDetalheAno.Name = "DetalheAno"

        Dim lodbContainerDetalheAnoMetaFisica As SULibrary.clsContainer = loPPA.obterContainerAnoMetaFisica()
        lodbContainerDetalheAnoMetaFisica.Name = "DetalheAnoMetaFisica"

        Dim lodbContainerDetalheAnoMetaFisicaEstagios As SULibrary.clsContainer = loPPA.obterContainerAnoMetaFisicaEstagios()
        lodbContainerDetalheAnoMetaFisicaEstagios.Name = "DetalheAnoMetaFisicaEstagios"

        ' Exclui as views criadas para execucao do relatório
        Call subExcluiViewsPPA(Me.locnmView)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Se não existir dados no intervaldo solicitado 
        If lodbContainerDetalhe.Count <= 0 Then
            Call supSMsgBox("Não existem dados a serem impressos com os filtros solicitados.", 64)
            loProgresso.EscondeJanela()
            Exit Sub
        End If

        loProgresso.EscondeJanela()
        ' The report period covers 01/01 to 31/12 of glbExercicio.
        lodsRelatorio = fugCreateDevReport(637, "PPASPAnexoIII.mrt", 9999, "01/01/" + CStr(glbExercicio), "31/12/" + CStr(glbExercicio), "", enuOrientacao.landscape, False, 0, 0)

        ' Variables and containers are set only when FugPublicarAssinantesRelatorio returns True.
        ' After the report is shown, sbbButtonBar_Limpa prepares the form for the next run.
        If FugPublicarAssinantesRelatorio(lodsRelatorio, 637, 9999, "") Then
            Call lodsRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
            Call lodsRelatorio.ConfiguraVariavel("dsPPA", lostrdstitulo)
            Call lodsRelatorio.ConfiguraVariavel("dsMunicipio", Trim(glbGenericas.NomeCliente) + "-" + glbUFPrefeitura)
            Call lodsRelatorio.ConfiguraVariavel("dsSituacaoDados", losttrostipopesso)
            Call lodsRelatorio.ConfiguraVariavel("dsSituacaoPPA", lostrstatusppa)
            Call lodsRelatorio.ConfiguraVariavel("nrFundamentoLegal", lostrnrFundamentoLegal)
            Call lodsRelatorio.ConfiguraVariavel("dtFundamentoLegal", lostrdtFundamentoLegal)
            Call lodsRelatorio.ConfiguraVariavel("dsTipo", lostrdstipo)
            ' 1 is vbChecked, so this matches the "N"/"S" rule passed to the service.
            Call lodsRelatorio.ConfiguraVariavel("ListaSintetico", If(Me.chkListarAnalitico.Value = 1, "N", "S"))
            Call lodsRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
            Call lodsRelatorio.ConfiguraVariavel("dsAno1", loPPA.getAnoPPA(1))
            Call lodsRelatorio.ConfiguraVariavel("dsAno2", loPPA.getAnoPPA(2))
            Call lodsRelatorio.ConfiguraVariavel("dsAno3", loPPA.getAnoPPA(3))
            Call lodsRelatorio.ConfiguraVariavel("dsAno4", loPPA.getAnoPPA(4))

            Call lodsRelatorio.AdicionaContainer("Detalhe", lodbContainerDetalhe)
            Call lodsRelatorio.AdicionaContainer("DetalheAno", lodbContainerDetalheAno)
            Call lodsRelatorio.AdicionaContainer("DetalheAnoMetaFisica", lodbContainerDetalheAnoMetaFisica)
            Call lodsRelatorio.AdicionaContainer("DetalheAnoMetaFisicaEstagios", lodbContainerDetalheAnoMetaFisicaEstagios)

            ' Monta e exibe o relatório
            Call lodsRelatorio.MostraRelatorio()
            Call sbbButtonBar_Limpa()
        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Zeroing the years makes glfDtInicio fall below 2010 until the key is left again. Only
        ' that Leave handler reloads the years from the database.
        Me.glfdtAno1 = 0
        Me.glfdtAno2 = 0
        Me.glfdtAno3 = 0
        Me.glfdtAno4 = 0
        Me.glfDtInicio = 0

        Me.ocxcdChavePrimaria.Enabled = True

        Me.lblPPA.Caption = ""
        Me.lblStatus.Caption = ""

        Me.mskNrVersao.Text = ""
        Me.mskDtReferencia.Text = ""
        Me.locdtReferencia = VB6VariantMethods.Null6

        Me.optPosicaoDados(0).Value = True

        ' The default key is taken from glbDadosPPA, but the years are not reloaded here. The 2010
        ' test below therefore uses glbDadosPPA.DataInicial.
        Me.ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
        If glbDadosPPA.DataInicial < 2010 Then
            Me.fraConsiderarDados.Enabled = False
            Me.optConsiderarDados(0).Value = False
            Me.optConsiderarDados(1).Value = False

        Else

            Me.fraDadosVersao.Caption = "Dados da Alteração Legal"

            ' If the check fails, the handler exits before the classification options, the
            ' analytic box and the Imprime button are reset, and before focus returns to the key.
            If funVerificaFrameConsiderarDados(Me, CShort(Me.ocxcdChavePrimaria.Text), Me.locVersao, 0) = False Then
                Exit Sub
            End If
        End If

        Me.optInicial.Value = True
        Me.optAlteracaoProg.Value = False
        Me.optInclusao.Value = False
        Me.optExclusao.Value = False

        Me.chkListarAnalitico.Value = VBRUN.CheckBoxConstants.vbUnchecked

        Me.sbbButtonBar.ButtonEnabled("Imprime") = True

        Call supVoltaCampo(Me.ocxcdChavePrimaria)

    End Sub

    ''' <summary>
    ''' Builds query text from parTipo: 1 gives approved versions by latest date, 2 the last
    ''' approval date, 3 the highest version, 4 the PPA description and years, and 5 one version's
    ''' legal basis. parVersao is used only by type 5. The key is a Short, so it is concatenated as
    ''' plain digits.
    ''' </summary>
    Private Function funRetornaSQLPPAVersao(ByVal parcdChavePrimaria As Short, ByVal parTipo As Short, Optional ByVal parVersao As Short = 0) As String

        Dim lostSQL As AutoStringBuilder

        If parTipo = 1 Then
            lostSQL = " SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao"
            lostSQL &= "  FROM PPAVersao"
            lostSQL &= " WHERE idStatusPPA = 1"
            lostSQL &= "   AND cdChaveprimaria = " & parcdChavePrimaria
            ' Grouping by version and sorting by each version's latest date in descending order
            ' puts the most recently approved version in the first row, which is the only row
            ' Imprime reads.
            lostSQL &= " GROUP BY nrVersao"
            lostSQL &= " ORDER BY dtAlteracao DESC"
        ElseIf parTipo = 2 Then
            lostSQL = " SELECT MAX(dtAlteracao) as DataAlteracao"
            lostSQL &= "  FROM PPAVersao"
            lostSQL &= " WHERE idStatusPPA = 1"
            lostSQL &= "   AND cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 3 Then 'Verifica Versao Atual de PPA
            lostSQL = " SELECT MAX(nrVersao) AS nrVersaoAtualPPA"
            lostSQL &= "  FROM PPAVersao"
            lostSQL &= " WHERE cdChavePrimaria = " & parcdChavePrimaria
        ElseIf parTipo = 4 Then
            'Retorna as datas do PPA
            lostSQL = " SELECT dsPPA, dtInicioPPA, dtFinalPPA"
            lostSQL &= "  FROM PPA"
            lostSQL &= " WHERE cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 5 Then
            lostSQL = " SELECT dtAlteracao, nrFundamentoLegal, nrFundamentoLegalLDO, idFundamentoLegal, idFundamentoLegalLeiPPA"
            lostSQL &= "     , idFundamentoLegalLeiLDO, idFundamentoLegalLDO, idStatusPPA, nrFundamentoLegalLeiPPA, nrFundamentoLegalLeiLDO"
            lostSQL &= "  FROM PPAVERSAO"

            ' In LDO mode the key value is matched against dtAnoReferencia instead of
            ' cdChaveprimaria.
            If glbModuloLDO Then
                lostSQL &= " WHERE dtAnoReferencia = " & parcdChavePrimaria
            Else
                lostSQL &= " WHERE cdChaveprimaria = " & parcdChavePrimaria
            End If
            lostSQL &= "   AND NRVERSAO = " & parVersao
        End If

        funRetornaSQLPPAVersao = lostSQL

    End Function

End Class
