' Handles part of the employee termination screen: clearing the form, recomputing vacation,
' 13th-salary and notice data when the termination code is left, validating excused days and
' fractions typed by the user, and deciding whether the double-vacation-pay checkbox is shown,
' ticked and enabled. The methods share state through the form controls, the per-period arrays
' indexed 0 and 1, and the glb/glf/loc module variables. glbSQL holds both the text of each query
' and the literal "erro", which steps set to stop later steps. Limpa_form returns every control
' and variable to its empty state before another employee is loaded.
Imports VBLibrary.VBRUN
Imports System.Windows.Forms
Imports SULibrary.modSUSQL
Imports SULibrary.modSULog
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Runs only for an employee not currently on vacation. It flags double vacation pay from up to
    ''' three sources: the first acquisition period up to the termination date, any unprescribed
    ''' period that still has a balance, and the stored 'R' concession records. The checkbox ends up
    ''' visible whenever the concession query opens, and it stays enabled only if some source found
    ''' double pay.
    ''' </summary>
    Sub subIdentificaPeriodosPagtoemDobro()

        'INCLUIR O PERIODO CONCESSIVO QUANDO NAO LIBERADO EM FERIAS
        Dim snpPeriodoConcessao As DAORecordset
        ' Holds True (-1) when any 'R' concession qualifies for double pay when checked against
        ' its own end-of-concession date.
        Dim Linp_PagtoEmDobro As Short
        ' Holds True when any 'R' concession record already has inPagtoFeriasDobro saved, so a
        ' choice saved earlier is restored on the checkbox.
        Dim LinfPagtoFeriasDobro As Short

        ' Stays empty when the employee is on vacation, so the later IsDate6 test on it fails in
        ' that case.
        Dim vDtDesligamento As String

        vDtDesligamento = ""

        If sncFuncionario("inFerias").Value = "N" Then
            ' With the second notice type (ListIndex 1), the effective date is the last 10
            ' characters of the notice label, which are taken to be a dd/mm/yyyy date. Any other
            ' type uses the typed termination date.
            If cmbTipoAvisoPrevio.ListIndex = 1 Then
                vDtDesligamento = Right(lblDtAvisoPrevio.Caption, 10)
            Else
                vDtDesligamento = mskDtDesligamento.FormattedText
            End If
            ' Reset before the checks below, so a flag left over from an earlier employee cannot
            ' carry into this one.
            GlfinPagtoFeriasDobro = 0
            glbSQL = "Select * from PeriodoAquisicao "
            glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
            ' Access-style #mm/dd/yyyy# literal. The month-first format is needed so that a date
            ' like 05/03 is read as 5 March and not 3 May.
            glbSQL = glbSQL & " and DtFimPeriodo <= #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
            'descartar os periodos aquisitivos totalmente perdidos
            glbSQL = glbSQL & " and not(NrDiasPerdeAfastamento > 0 and NrDiasPerdeAfastamento >= NrDiasFeriasDireito)"
            ' Ordering by period number makes the record examined below the earliest acquisition
            ' period that was not fully lost.
            glbSQL = glbSQL & " order by PeriodoAquisicao.NrPeriodo"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, snpPeriodoAquisicao) Then
                ' Only the current record, the first period, is tested. The notice-label date must
                ' be valid even though the date passed on is vDtDesligamento.
                If GlfinPagtoFeriasDobroInst = True And IsDate6(Right(lblDtAvisoPrevio.Caption, 10)) And snpPeriodoAquisicao.RecordCount > 0 Then
                    If Not snpPeriodoAquisicao.EOF Then
                        If FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), CShort(Val(mskSqContrato.Text)), CShort(snpPeriodoAquisicao("NrPeriodo").Value), CStr(snpPeriodoAquisicao("dtInicioPeriodo").Value), vDtDesligamento, False) Then
                            GlfinPagtoFeriasDobro = True
                        End If
                    End If
                End If
                ' Hidden and cleared first, so the checkbox appears only if a balance period below
                ' or the concession query turns it back on.
                chkInPagtoFeriasDobro.Visible = False
                chkInPagtoFeriasDobro.Value = 0
                If GlfinPagtoFeriasDobroInst = True And IsDate6(vDtDesligamento) Then
                    glbSQL = "Select * From PeriodoAquisicao"
                    glbSQL = glbSQL & " Where (cdMatricula = " & Val(LoccdMatricula)
                    glbSQL = glbSQL & " And sqContrato = " & Val(mskSqContrato.Text) & ")"
                    glbSQL = glbSQL & " and dtFimPeriodo <= #" & Format6(vDtDesligamento, "mm/dd/yyyy") & "#"
                    ' A null prescription date is replaced by a far-future date, so a period that
                    ' was never prescribed counts as still payable.
                    glbSQL = glbSQL & " and COALESCE(dtPrescricao,'12/31/2999') > #" & Format6(vDtDesligamento, "mm/dd/yyyy") & "#"
                    ' Only periods with vacation days still owed can lead to double pay.
                    glbSQL = glbSQL & " and NrDiasSaldoFeriasPeriodo > 0 "

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, snpPeriodoConcessao) Then
                        Do While Not snpPeriodoConcessao.EOF
                            If FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), CShort(Val(mskSqContrato.Text)), CShort(snpPeriodoConcessao("NrPeriodo").Value), CStr(snpPeriodoConcessao("dtInicioPeriodo").Value), vDtDesligamento, False) Then
                                chkInPagtoFeriasDobro.Visible = True
                                chkInPagtoFeriasDobro.Value = 1
                                GlfinPagtoFeriasDobro = True
                            End If
                            snpPeriodoConcessao.MoveNext()
                        Loop
                        snpPeriodoConcessao.Close()
                    End If
                End If

                glbSQL = "Select * From PeriodoConcessao"
                glbSQL = glbSQL & " Where (cdMatricula = " & Val(LoccdMatricula)
                glbSQL = glbSQL & " And sqContrato = " & Val(mskSqContrato.Text) & ")"
                ' Only concessions of type 'R' are read. For these, the check uses the concession
                ' end date and passes True as the last argument, unlike the two earlier checks.
                glbSQL = glbSQL & "   and inTipoConcessao = 'R'"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, snpPeriodoConcessao) Then
                    Linp_PagtoEmDobro = False
                    LinfPagtoFeriasDobro = False
                    Do While Not snpPeriodoConcessao.EOF
                        If FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), CShort(Val(mskSqContrato.Text)), CShort(snpPeriodoConcessao("NrPeriodo").Value), CStr(snpPeriodoConcessao("dtInicioPeriodo").Value), CStr(snpPeriodoConcessao("dtFimConcessao").Value), True) Then
                            Linp_PagtoEmDobro = True
                        End If
                        If snpPeriodoConcessao("inPagtoFeriasDobro").Value = True Then
                            LinfPagtoFeriasDobro = True
                        End If
                        snpPeriodoConcessao.MoveNext()
                    Loop
                    snpPeriodoConcessao.Close()
                    ' Shown whenever this query opens, even with no rows. In that case both local
                    ' flags stay False, and only GlfinPagtoFeriasDobro decides whether the
                    ' checkbox stays enabled.
                    chkInPagtoFeriasDobro.Visible = True
                    If LinfPagtoFeriasDobro Then
                        chkInPagtoFeriasDobro.Value = 1
                    End If
                    chkInPagtoFeriasDobro.Enabled = True
                    ' When no source found double pay, the box is locked and unticked. A tick
                    ' restored from a stored flag is dropped in this case.
                    If Not GlfinPagtoFeriasDobro And Not Linp_PagtoEmDobro Then
                        chkInPagtoFeriasDobro.Enabled = False
                        chkInPagtoFeriasDobro.Value = 0
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the excused 13th-salary fractions and recomputes the 13th balance label.
    ''' </summary>
    Sub mskAvosAbonados_Leave()
        Try
            'verifica se Avos Abonados e' valido

            If Not supValidaCampo(mskAvosAbonados) Then Exit Sub
            ' Zero or blank skips the upper-bound check. Val("") is 0.
            If Val(mskAvosAbonados.Text) > 0 Then
                If Val(mskAvosAbonados.Text) > locAvosPerdidos Then
                    supSMsgBox("Avos abonados não deve ser superior aos avos perdidos.", vbExclamation)
                    supVoltaCampo(mskAvosAbonados)
                    Exit Sub
                End If
            End If
            ' Balance is worked + excused + complement + projected - lost. For example, 5 + 1 + 0
            ' + 1 - 2 = 5. With 0 worked and 2 lost the result is -2, which the next line raises
            ' to 0.
            locSaldo13S = Val(lblAvosTrabalhados.Caption) + Val(mskAvosAbonados.Text) + locAvosComplemento + locnrAvosProjetados - locAvosPerdidos
            If locSaldo13S < 0 Then locSaldo13S = 0
            lblSaldo13s.Caption = locSaldo13S
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to the state for choosing a new employee: identification, dates, vacation
    ''' and 13th panels, flags and module variables. It also creates a new one-third vacation
    ''' payment list and its DAO.
    ''' </summary>
    Private Sub Limpa_form()
        cmdBotaoConsultaEspecifica.Enabled = True
        mskSqContrato.Clear()
        txtCdMatricula.Clear()
        lblDtAdmissao.Caption = ""

        lblDsFilial.Caption = ""
        lblDsCargo.Caption = ""

        mskCdDesligamento.Description = ""
        mskCdDesligamento.Clear()
        mskDtDesligamento.Clear()
        glfcdDesligamentoAtual = 0
        LocDtAvisoPrevio = ""
        lblDtAvisoPrevio.Caption = ""
        mskDtDesligamento.Clear()
        mskDtPagto.Clear()
        mskdtEmissaoTermo.Clear()
        mskdtSaldoSalario.Clear()
        locnrDiasAvisoPrevio = 0
        mskNrDiasAvisoPrevio.Clear()
        OcxNrDiasAdicTrabalhados.Clear()
        cmbTipoAvisoPrevio.ListIndex = -1
        mskDtDesligamento.Clear()
        mskDtRescComplementar.Clear()
        chkInPagaDiaDesligamento.Value = 1
        chkInPagtoJuntoFolha.Value = 0
        ' The GRFP checkboxes are re-enabled only for a normal termination. Other termination
        ' types leave their enabled state as it was.
        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
            chkInRecolheGRFP.Enabled = True
        End If
        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
            chkinFGTSAntGRFP.Enabled = True
        End If

        lblPeriodoServico.Caption = ""
        lblMeses.Caption = ""
        LblAnosTrabalhados.Caption = ""
        lblTipoFerias_000.Caption = ""
        lblTipoFerias_001.Caption = ""
        lblPeriodo_000.Caption = ""
        lblPeriodo_001.Caption = ""
        lblMesesTrabalhados_000.Caption = ""
        lblMesesTrabalhados_001.Caption = ""
        lblMesesIndenizado.Caption = ""
        lblDiasFerias_000.Caption = ""
        lblDiasFerias_001.Caption = ""
        lblDiasAusencia_000.Caption = ""
        lblDiasAusencia_001.Caption = ""
        lblDiasPerdidosAus_000.Caption = ""
        lblDiasPerdidosAus_001.Caption = ""
        mskDiasAbonadosAus_000.Clear()
        mskDiasAbonadosAus_001.Clear()
        lblDiasAfastamento_000.Caption = ""
        lblDiasAfastamento_001.Caption = ""
        lblDiasPerdidosAfa_000.Caption = ""
        lblDiasPerdidosAfa_001.Caption = ""
        mskDiasAbonadosAfa_000.Text = "0"
        mskDiasAbonadosAfa_001.Text = "0"
        lblDiasConcedidos_000.Caption = ""
        lblDiasConcedidos_001.Caption = ""
        lblSaldoFerias_000.Caption = ""
        lblSaldoFerias_001.Caption = ""
        lblPeriodo13s.Caption = ""
        lblMeses13s.Caption = ""
        lblAvosComplemento.Caption = ""
        lblAvosPerdidos.Caption = ""
        lblnrAvosProjetados.Caption = ""
        lblSaldo13s.Caption = ""
        LocdtInicioCipa = ""
        LocdtFimCipa = ""
        mskAvosAbonados.Clear()
        mskDiasAbonadosAus_000.Enabled = False
        mskDiasAbonadosAus_001.Enabled = False
        mskDiasAbonadosAfa_000.Enabled = False
        mskDiasAbonadosAfa_001.Enabled = False
        mskAvosAbonados.Enabled = False
        'desabilitar o botao Excluir
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        'acerto em 06/02/2015
        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
            mskDtDesligamento.Enabled = True
            cmbTipoAvisoPrevio.Enabled = True
            chkInPagaDiaDesligamento.Enabled = True
            mskNrDiasAvisoPrevio.Enabled = True
            OcxNrDiasAdicTrabalhados.Enabled = True
            chkinSaldoSalario.Enabled = True
            chkinSaldoSalarioAnalitico.Enabled = True
        End If

        tabRescisao.Visible = True

        ' Both vacation panels start hidden and are shown again by later loading steps.
        fraFerias_000.Visible = False
        'acerto em 13/11/2008 funcionario tem ferias programadas antes dos calculos....pode solicitar
        fraFerias_001.Visible = False

        LocInFerias(1) = 0
        LocInFerias(1) = 0

        ' The pay-with-payroll default comes from the installation settings and overrides the 0
        ' set earlier in this method.
        If SnpInstalacaoRescisao("inPagtoJuntoFolha").Value = "S" Then
            chkInPagtoJuntoFolha.Value = 1
        Else
            chkInPagtoJuntoFolha.Value = 0
        End If

        chkInRecolheGRFP.Value = 0
        chkinFGTSAntGRFP.Value = 0
        chkinSaldoSalario.Value = 0
        chkinSaldoSalarioAnalitico.Value = 0
        chkinSemPagtoFer13s.Value = 0
        txtNrIdeRecPgto.Clear()
        CboTipoCOntrato.ListIndex = -1
        mskPerPensaoTRCT.Clear()
        mskPerPensaoFGTS.Clear()
        glbCdAtivo = 0
        mskSqContrato.Clear()
        ' Errors are ignored from here to the end of the method, so closing a recordset that is
        ' not open does not stop the rest of the reset.
        On Error Resume Next
        sncFuncionario.Close()
        snpInstalacaoGeral.Close()
        ' The termination date is prefilled with the reference date instead of being left blank.
        mskDtDesligamento.Text = glbDtRef
        tabRescisao.Enabled = False
        glbSqContrato = "0"
        glbCdMatricula = ""

        locnrDiasFeriasSemRemunVenc = 0
        locnrDiasFeriasSemRemunProp = 0

        mskdtCompetenciaRescComp.Enabled = True
        mskdtPagamentoRescComp.Enabled = True
        chkIdPagamentoMovimentacaoV3.Enabled = True
        glfIdTemRescisaoComplementar = False
        ' The next complementary termination is treated as a new insert, with no existing one.
        glfIdInclusaoNovaComplementar = True
        mskdtCompetenciaRescComp.Clear()
        mskdtPagamentoRescComp.Clear()
        chkIdPagamentoMovimentacaoV3.Value = 0
        txtNrProcTrab.Clear()
        txtNrProcTrab.Enabled = False

        locCdMotivoDesligamentoeSocial = 0
        txtDsObservacao.Clear()
        chkInPagtoFeriasDobro.Visible = False
        chkInPagtoFeriasDobro.Value = 0

        'INICIANDO VARIAVEL QUANDO NOVO FUNCIONARIO E LIMPO O FORMULARIO
        locdtFinalServico = ""
        GlfinRecolheuINSSEmpresa13 = 0

        ' New list and DAO for the one-third vacation payment schedule, so entries from the
        ' previous employee are not kept.
        programacaoLista = New List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)
        programacaoDAO = New ProgamacaoPagamentoUmTercoFeriasDAO(glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' When the termination code is left, this recomputes everything that depends on it: service
    ''' months, the termination interval, notice, 13th/14th periods, vacation periods, retirement
    ''' fields, and the eSocial checks for death and process number. Each stage can stop the chain
    ''' by setting glbSQL to "erro" or by finding invalid data.
    ''' </summary>
    Sub mskcddesligamento_Leave()

        'verifica se codigo de desligamento e valido 
        If Not supValidaCampo(mskCdDesligamento) Then
            Exit Sub
        End If
        'Não executar caso o funcionário acesse clicado no botão limpar;
        If Val(txtCdMatricula.Text) = 0 Then
            Exit Sub
        End If

        'verifica se foi preenchido
        If Not supCampoPreenchido(mskCdDesligamento) Then
            Exit Sub
        End If
        ' From here on, errors go to Trata_Erro and are shown as a translated message.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        On Error GoTo Trata_Erro

        ConsisteCodigo()
        'varias telas entrando neste codigo !!!!!!!
        If mskCdDesligamento.Text = "" Then
            ' An empty code is stored as "0" so the steps below still run. Code 0 later skips the
            ' eSocial checks, which need a value above 0.
            mskCdDesligamento.Text = "0" 'para entrar ao procurar o código 39, alteracao recisão funcionários ativos
        End If

        ' Index 0 is the vencidas (due) period and index 1 the proportional period. Both are
        ' cleared before the period reads fill them again.
        LocNrPeriodo(0) = 0
        LocSaldoFerias(0) = 0
        locDiasFerias(0) = 0
        locMesesAquisicao(0) = 0
        locMesesTrabalhados(0) = 0
        locDiasAusencia(0) = 0
        locDiasPerdidosAus(0) = 0
        locDiasAfastamento(0) = 0
        locDiasPerdidosAfa(0) = 0
        locDiasConcedidos(0) = 0
        LocNrPeriodo(1) = 0
        LocSaldoFerias(1) = 0
        locDiasFerias(1) = 0
        locMesesAquisicao(1) = 0
        locMesesTrabalhados(1) = 0
        locDiasAusencia(1) = 0
        locDiasPerdidosAus(1) = 0
        locDiasAfastamento(1) = 0
        locDiasPerdidosAfa(1) = 0
        locDiasConcedidos(1) = 0

        'checa se houve erro de calculo de meses de servico (admissao e desligamento)
        If glbSQL = "erro" Then Exit Sub

        'checa se houve erro na aviso previo (dta admissao e dta desligamento anteriores a msk desligamento)
        If Not IsDate6(mskDtDesligamento.FormattedText) Then Exit Sub

        'leio periodos de aquisicao
        calculaMesesServico()

        'leio periodo de intervalo de desligamento
        subLeIntervaloDesligamento()

        ' With no interval matching the months worked, the current code is reset, "erro" is set so
        ' later steps stop, and focus returns to the termination date.
        If snpIntervaloDesligamento.RecordCount = 0 Then
            glfcdDesligamentoAtual = 0 'trocou o cod desligamento e deu erro.

            ' chamado 1657
            supSMsgBox("Não existe nenhum intervalo de desligamento cadastrado nesta faixa de meses trabalhados.", vbExclamation)
            glbSQL = "erro"
            supVoltaCampo(mskDtDesligamento)

            Exit Sub
        End If

        'verifica se possui aviso previo indenizado
        AvisoPrevio()

        'se houver erro no aviso prev.(200 avos), sai da funcao
        If glbSQL = "erro" Then Exit Sub

        'procura 13s's
        LePeriodo13s()

        'procura 14s's
        LePeriodo14s()

        'testa se decidiu pagar ferias vencidas mas so proporcionais
        chkinFerias_000.Value = If(locinFeriasVencidas.Value = "S", 1, 0)

        mskDiasSemRemun_000.Text = locnrDiasFeriasSemRemunVenc
        'testa se decidiu pagar ferias proporcionais mas so vencidas
        chkinFerias_001.Value = If(locInFeriasProporcionais.Value = "S", 1, 0)

        mskDiasSemRemun_001.Text = locnrDiasFeriasSemRemunProp

        ' Reads acquisition data for selectors 2 and 3, after notice and 13th/14th so those
        ' results are available.
        LePeriodoAquisicao(2)
        LePeriodoAquisicao(3)

        ' Stores the accepted code. It is reset to 0 above when no interval matches.
        glfcdDesligamentoAtual = mskCdDesligamento.Text
        Dim linAposentadoria As Boolean
        linAposentadoria = ehTipoAposentadoriaCAGED(mskCdDesligamento.Text)

        ' For a retirement-type code with no valid retirement date, the retirement fields are
        ' opened and focused for input.
        If linAposentadoria And Not IsDate6(mskDtAposentadoria.Text) Then
            HabilitaCamposAposentadoria(linAposentadoria)
            supVoltaCampo(mskDtAposentadoria)
        End If

        'não alterar/excluir codigo de desligamento caso tenha aviso previo
        If locTemAvisoPrevio = 1 Then
            mskCdDesligamento.Enabled = False
        End If

        txtNrProcTrab.Enabled = False

        If Val(mskCdDesligamento.Text) > 0 Then
            'acerto em 28/06/2019
            locCdMotivoDesligamentoeSocial = funRetornaCodigoMotivoDesligamentoeSocial(mskCdDesligamento.Text)
            ' Motives 9 and 10 require both a death date and a death record number on the person.
            ' Missing or blank values send the user back to the code. When both are present, the
            ' method ends here.
            If locCdMotivoDesligamentoeSocial > 0 And (locCdMotivoDesligamentoeSocial = 9 Or locCdMotivoDesligamentoeSocial = 10) Then 'Obito
                glbSQL = "SELECT DtObito, NrRegistroObito FROM PESSOA WHERE CdPessoa = " & glbCdPessoa
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, snpWork) Then
                    If snpWork.RecordCount > 0 Then
                        If IsNull(snpWork("DtObito").Value) Or IsNull(snpWork("NrRegistroObito").Value) Then
                            supSMsgBox("Para este Tipo de Desligamento é necessário ter informado a Data de Óbito e o Número do Registro de Óbito, no Registro de Pessoa, Módulo Pessoa.", vbExclamation)
                            supVoltaCampo(mskCdDesligamento)
                            snpWork.Close()
                        Else
                            If Not IsDate6(snpWork("DtObito").Value) Or Trim(snpWork("NrRegistroObito").Value) = "" Then
                                supSMsgBox("Para este Tipo de Desligamento é necessário ter informado a Data de Óbito e o Número do Registro de Óbito, no Registro de Pessoa, Módulo Pessoa.", vbExclamation)
                                supVoltaCampo(mskCdDesligamento)
                                snpWork.Close()
                            Else
                                Exit Sub
                            End If
                        End If
                    Else
                        snpWork.Close()
                    End If
                End If
            ElseIf locCdMotivoDesligamentoeSocial > 0 And locCdMotivoDesligamentoeSocial = 17 Then
                txtNrProcTrab.Enabled = True
                supVoltaCampo(txtNrProcTrab)
            End If
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Shared handler for the two vacation panels. Index 0 is due and index 1 proportional, and
    ''' each caller passes that panel's controls. It validates the excused days for leave absence
    ''' and recomputes that period's balance.
    ''' </summary>
    Private Sub mskDiasAbonadosAfaLeave(ByVal index As Integer, ByVal mskDiasAbonadosAfa As SUControls.SUMask, ByVal lblDiasPerdidosAfa As SUControls.SULabel, ByVal mskDiasAbonadosAus As SUControls.SUMask, ByVal lblDiasPerdidosAus As SUControls.SULabel, ByVal lblDiasAdquiridos As SUControls.SULabel, ByVal lblDiasConcedidos As SUControls.SULabel, ByVal lblSaldoFerias As SUControls.SULabel)

        'verifica se dias abonados ausencia e' valido
        Try

            If Not supValidaCampo(mskDiasAbonadosAfa) Then Exit Sub

            ' A zero or blank entry is written back as "0" and stored as 0.
            If Val(mskDiasAbonadosAfa.Text) = 0 Then
                locDiasAbonadosAfa(index) = Val(mskDiasAbonadosAfa.Text)
                mskDiasAbonadosAfa.Text = Val(mskDiasAbonadosAfa.Text)
            End If


            If Val(mskDiasAbonadosAfa.Text) > 0 Then
                ' The limit is the stored lost-days value for the period, not the label caption.
                If Val(mskDiasAbonadosAfa.Text) > Val(locDiasPerdidosAfa(index)) Then
                    supSMsgBox("Dias abonados não deve ser maior que os dias perdidos.", vbExclamation)
                    supVoltaCampo(mskDiasAbonadosAfa)
                    Exit Sub
                End If
            End If

            'calcula novo saldo de ferias proporcionais antes do desligamento

            LocSaldoFerias(index) = CDbl(lblDiasAdquiridos.Caption) + Val(mskDiasAbonadosAfa.Text) + Val(mskDiasAbonadosAus.Text) - _
                    (CDbl(lblDiasPerdidosAus.Caption) + CDbl(lblDiasPerdidosAfa.Caption)) - CDbl(lblDiasConcedidos.Caption)

            'verificar se foi digitado daiasAbonadosAfa para campo LoCInPagaFerias(Index) = 0
            locDiasAbonadosAfa(index) = Val(mskDiasAbonadosAfa.Text)

            ' A negative result, for example when more days were granted than acquired, is shown
            ' as 0.
            If LocSaldoFerias(index) < 0 Then LocSaldoFerias(index) = 0
            lblSaldoFerias.Caption = LocSaldoFerias(index)

            locDiasAbonadosAfa(index) = Val(mskDiasAbonadosAfa.Text)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
