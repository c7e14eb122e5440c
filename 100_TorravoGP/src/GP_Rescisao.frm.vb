' Event handlers and helpers for an employment-termination screen controller. Enter handlers
' switch the visible tab through subPosicionaGuia, and leave handlers validate input and send
' focus back with supVoltaCampo when it is rejected. Button handlers pass their parameters through
' shared globals such as glbItemSelect, GlbCdMatriculaAtoL and glbDocumentoLegal before opening a
' lookup or the modal legal-act form, and the lookup returns its choice in glbItemSelect. A
' complementary termination is saved in three steps: funValidaGravacaoRescCompl, then
' subAlimentaValoresRescCompl, then Grava inside a transaction that is rolled back when Grava
' reports an inconsistency.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    Public Sub cmbTipoAvisoPrevio_Enter()
        Try
            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs supValidaCampo first, so none of the checks below happen when the field fails basic
    ''' validation.
    ''' </summary>
    Public Sub cmbTipoAvisoPrevio_Leave()
        Try
            If Not supValidaCampo(cmbTipoAvisoPrevio) Then
                Exit Sub
            End If

            ' ListIndex -1 means no item was picked, so the user is warned and focus stays on the
            ' combo.
            If cmbTipoAvisoPrevio.ListIndex = -1 Then
                Call supSMsgBox("Informe a situação do aviso prévio.", vbExclamation)
                Call supVoltaCampo(cmbTipoAvisoPrevio)
                Exit Sub
            End If

            Call AvisoPrevio()

            '*** CRF-00698 - Incluído condição abaixo
            If cmbTipoAvisoPrevio.ListIndex = 1 Then
                '*** CRF-00712 - Incluído condição abaixo
                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    ' The checkbox is enabled only for the item at index 1 when the termination
                    ' type is normal. With index 1 and any other type, the checkbox keeps its
                    ' current state.
                    chkinSemPagtoFer13s.Enabled = True
                End If
            Else
                ' Any other choice unticks and disables the checkbox, so an earlier tick cannot
                ' remain after the notice type changes.
                chkinSemPagtoFer13s.Value = 0
                chkinSemPagtoFer13s.Enabled = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 serves the admission date and index 1 the retirement date. Both fill globals that
    ''' the legal-act form reads, so every assignment must happen before supAbreFormModal.
    ''' </summary>
    Private Sub cmdAtoLegal_Click(ByRef Index As Short)
        Try
            If Index = 0 Then
                'Dt Admissão
                GlbcdTipoMovimentoAto = 2
                GlbcdTipoEfetividade = 0
                ' Here the registration comes from LoccdMatricula, while the retirement branch
                ' reads the text box with hyphens stripped.
                GlbCdMatriculaAtoL = Val(LoccdMatricula)
                GlbSqContratoAtoL = Val(mskSqContrato.Text)

                ' glbItemSelect is built as an "@"-separated list. For admission 05/03/2010 and a
                ' blank dismissal date it becomes "RR@ " & "@05/03/2010" & "@" = "RR@
                ' @05/03/2010@".
                glbItemSelect = "RR@ "
                glbItemSelect = glbItemSelect & ("@" & Format6(LocDtAdmissao, "dd/mm/yyyy", 0, 0))

                '*** CRF-00350 - Início - Coloca data do desligamento para carregar no ato legal
                If IsDate6(mskDtDesligamento.FormattedText) Then
                    glbItemSelect = glbItemSelect & ("@" & Format6(mskDtDesligamento.FormattedText, "dd/mm/yyyy", 0, 0))
                Else
                    ' A bare "@" keeps the same number of separators when no valid dismissal date
                    ' exists.
                    glbItemSelect = glbItemSelect & "@"
                End If
                '*** CRF-00350 - Fim

                glbDocumentoLegal.ChamaMovimento = 1
                glbDocumentoLegal.InModulo = "RR"
                glbFrmMovimentoLegalIndividual = True

                glbNmModulo = "RES"

                ' The container is created first, and permissions are read from the button bar
                ' menu before the form opens modally.
                Dim objContainer As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()

                Call supLePermissoesFuncao(sbbButtonBar.Menu)

                supAbreFormModal(objContainer, "", True)

                ' After the modal form closes, a TAB keystroke is queued to move focus on from the
                ' button.
                SendKeys("{TAB}", False)
            ElseIf Index = 1 Then
                'Dt Aposentadoria
                If Not IsDate6(mskDtAposentadoria.Text) Then
                    ' A legal act for retirement cannot be opened without a valid retirement date.
                    Call supSMsgBox("Data de Aposentadoria deve ser informada.", vbExclamation)
                    Exit Sub
                End If

                glbItemSelect = "RE@ "
                glbNmModulo = "RES"
                GlbcdTipoEfetividade = 0

                GlbcdMotivoAtoLegal = 0

                GlbcdTipoMovimentoAto = 4

                ' Hyphens are removed from the displayed registration before it is passed on.
                GlbCdMatriculaAtoL = Replace(txtCdMatricula.Text, "-", "")
                GlbSqContratoAtoL = Val(mskSqContrato.Text)

                glbItemSelect = glbItemSelect & ("@" & Format6(mskDtAposentadoria.Text, "dd/mm/yyyy", 0, 0))
                ' For retirement date 10/01/2015 the string becomes "RE@ " & "@10/01/2015" & "@" =
                ' "RE@ @10/01/2015@".
                glbItemSelect = glbItemSelect & "@"
                glbDocumentoLegal.ChamaMovimento = 1
                glbDocumentoLegal.InModulo = "RR"
                glbFrmMovimentoLegalIndividual = True

                Dim objContainer As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()

                Call supLePermissoesFuncao(sbbButtonBar.Menu)

                supAbreFormModal(objContainer, "", True)

                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdExameTox_Click()
        Try
            ' Val returns 0 for a blank or non-numeric registration, so both cases produce the
            ' warning.
            If Val(LoccdMatricula) = 0 Then
                Call supSMsgBox("Informe a Matrícula.", vbExclamation)
                Exit Sub

            End If

            ' Passes the registration, contract sequence and employee name to the toxicology exam
            ' form.
            GPForms.frmExameToxicologico.CadastraExames(Val(LoccdMatricula), Val(mskSqContrato.Text), txtNmFuncionario.Text)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdFoco_Leave()
        Try
            locValidaVoltaTab = 3

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the retirement date, retirement type and retirement legal-act button
    ''' together.
    ''' </summary>
    Private Sub HabilitaCamposAposentadoria(ByVal parHabilitaCampo As Boolean)

        mskDtAposentadoria.Enabled = parHabilitaCampo
        mskcdTipoAposentadoria.Enabled = parHabilitaCampo
        cmdAtoLegal_001.Enabled = parHabilitaCampo

    End Sub

    Public Sub Form_Activate()
        ' With On Error Resume Next, any failure below is skipped and the rest of the routine
        ' continues.
        On Error Resume Next
        Dim lngCont As Short

        ' Shows the hourglass pointer (11) during activation and restores the default (0) at the
        ' end.
        Screen6.MousePointer = 11

        ' While an individual legal-movement form is flagged as open, every open form named
        ' frmRescisao is disabled.
        If glbFrmMovimentoLegalIndividual Then
            For lngCont = 0 To Forms6.Count - 1
                If Forms6(lngCont).Name <> "mdiPrincipal" Then
                    If Forms6(lngCont).Name = "frmRescisao" Then
                        Forms6(lngCont).Enabled = False

                    End If
                End If
            Next

        End If

        '*** CRF-00429 - Inclusão de condição abaixo
        If Me.txtNmFuncionario.Enabled Then
            Call supVoltaCampo(txtNmFuncionario)
        End If

        Screen6.MousePointer = 0

        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses a two-step lookup. It reads the CdRais code of the given dismissal type, then checks
    ''' whether that code appears as CD_CAGED in locContainerCAGEDAposentadoria. For example, if
    ''' type 5 has CdRais 70, the result is LocateWhere("CD_CAGED = 70").
    ''' </summary>
    Public Function ehTipoAposentadoriaCAGED(ByVal parTipoDesligamento As Short) As Boolean
        Dim lsql As String = "SELECT CdRais FROM TipoDesligamento "
        Dim litemCAGED As Short
        Dim lobjcontainer As New SULibrary.clsContainer
        Dim lwhere As String = ""

        lsql += " WHERE cdDesligamento = " & parTipoDesligamento

        lobjcontainer.LoadFromSQL(lsql, glbDatabaseEmpresaODBC, 0, False)

        ' An unknown dismissal type returns False without searching the container.
        If lobjcontainer.EOF Then
            ehTipoAposentadoriaCAGED = False 'não encontrou...
            Exit Function
        End If

        litemCAGED = lobjcontainer.Fields("CDRAIS").AsInteger
        lwhere = "CD_CAGED = " & litemCAGED
        ehTipoAposentadoriaCAGED = Me.locContainerCAGEDAposentadoria.LocateWhere(lwhere, True)

    End Function


    ''' <summary>
    ''' Returns True only when validation passes, Grava succeeds and the transaction is committed.
    ''' In every other path it stays False.
    ''' </summary>
    Private Function funGravaRescisaoComplementar() As Boolean
        Dim sdsMsgInconsist As String = ""

        Try
            funGravaRescisaoComplementar = False

            If funValidaGravacaoRescCompl() Then

                sdsMsgInconsist = ""

                ' The record is filled before the transaction opens, so only Grava runs inside it.
                subAlimentaValoresRescCompl()
                supBeginTrans()

                ' Grava puts its inconsistency text into sdsMsgInconsist, and that text is shown
                ' after the rollback.
                If Not glfRescisaoComplementar.Grava(sdsMsgInconsist) Then
                    supRollback()
                    Call supSMsgBox(sdsMsgInconsist, vbExclamation)
                Else
                    supCommitTrans()

                    funGravaRescisaoComplementar = True
                End If
            End If

        Catch ex As Exception
            ' An exception shows the translated error and leaves the result False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            Exit Function
        End Try
    End Function

    Private Function funValidaGravacaoRescCompl() As Boolean
        Dim sdsMsgInconsistencia As String = ""

        funValidaGravacaoRescCompl = False

        Try
            ' The competency checks run only when a competency is filled in and a new
            ' complementary termination is being included. The payment-date check below runs in
            ' every case.
            If supCampoPreenchido(mskdtCompetenciaRescComp) Then

                'Verifica se competencia informada é alguma rescisão (Normal ou Automatica)
                If glfIdInclusaoNovaComplementar Then
                    If Not glfRescisaoComplementar.funValidaRescisaoNormal(LoccdMatricula, locSqcontrato, sdsMsgInconsistencia) Then

                        ' When funValidaRescisaoNormal fails without a message, validation fails
                        ' silently.
                        If sdsMsgInconsistencia = "" Then Exit Function

                        Call supSMsgBox(sdsMsgInconsistencia, vbExclamation)

                        Exit Function
                    End If

                    'Carrega objeto para validações restantes
                    Call glfRescisaoComplementar.Carrega(LoccdMatricula, locSqcontrato, Left(mskdtCompetenciaRescComp.FormattedText, 2), Right(mskdtCompetenciaRescComp.FormattedText, 4))

                    ' Carrega loads any record already stored for the month and year taken from
                    ' "MM/YYYY". For "03/2011", Left gives "03" and Right gives "2011". Any loaded
                    ' row counts as a duplicate.
                    If glfRescisaoComplementar.Data.Count Then
                        Call supSMsgBox("Competência já incluída por outra estação.", vbExclamation)

                        Exit Function
                    End If

                    'Validações:
                    ' 1. Praticamente 12 meses da última Rescisão (INformada)
                    sdsMsgInconsistencia = ""

                    ' The competency becomes the first day of its month. For example, "03/2011"
                    ' gives the date "01/03/2011" for the interval check.
                    If Not glfRescisaoComplementar.funInPermiteNovaRescisao(LoccdMatricula, locSqcontrato, CDate6("01/" & mskdtCompetenciaRescComp.FormattedText), sdsMsgInconsistencia) Then
                        If sdsMsgInconsistencia <> "" Then
                            Call supSMsgBox(sdsMsgInconsistencia, vbExclamation)
                        End If

                        ' Focus returns to the competency field even when no message was shown.
                        Call supVoltaCampo(mskdtCompetenciaRescComp)

                        Exit Function
                    End If
                End If
            End If

            '*** CRF-00712 22-02-2010 - Início
            If supCampoPreenchido(mskdtPagamentoRescComp) Then
                ' The payment date must fall in the payroll reference month. For payment
                ' 15/04/2011 against glbDtRef 31/03/2011, "04/2011" differs from "03/2011" and the
                ' date is rejected.
                If Format6(CDate6(mskdtPagamentoRescComp.FormattedText), "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                    Call supSMsgBox("O Mês e Ano da Data de Pagamento deve ser igual a Competência da Folha.", vbExclamation)
                    Call supVoltaCampo(mskdtPagamentoRescComp)

                    Exit Function
                End If
            End If

            funValidaGravacaoRescCompl = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Exposes glfIdTipoRescisao, the value cmbTipoAvisoPrevio_Leave compares with the normal
    ''' termination type.
    ''' </summary>
    Public Property idTipoRescisao() As Byte
        Get
            idTipoRescisao = glfIdTipoRescisao

        End Get
        Set(ByVal Value As Byte)
            glfIdTipoRescisao = Value

        End Set
    End Property

    Private Sub subAlimentaValoresRescCompl()
        Try
            ' Clearing the data and inserting a single row leaves exactly one record for Grava to
            ' save.
            glfRescisaoComplementar.Data.DeleteAll()

            glfRescisaoComplementar.Data.Insert()

            '** CRF-00688 - 14-01-2010 - Início
            With glfRescisaoComplementar.Data
                .FieldByName("CD_MATRICULA").AsInteger = LoccdMatricula
                .FieldByName("SQ_CONTRATO").AsInteger = locSqcontrato

                ' The year is taken from the last four characters of the formatted competency and
                ' the month from the first two.
                .FieldByName("NR_ANO_COMPETENCIA").AsInteger = Right(mskdtCompetenciaRescComp.FormattedText, 4)
                .FieldByName("NR_MES_COMPETENCIA").AsInteger = Left(mskdtCompetenciaRescComp.FormattedText, 2)
                ' CDate fails on an empty payment date, and the Catch then shows the translated
                ' error.
                .FieldByName("DT_PAGAMENTO").AsDate = CDate(mskdtPagamentoRescComp.FormattedText)

                ' Stores the result of the comparison "checkbox ticked" (Value = 1), not the raw
                ' checkbox value.
                .FieldByName("FL_PAGTO_MOVIMENTACAO_V3").AsInteger = (chkIdPagamentoMovimentacaoV3.Value = 1)

            End With

            '** CRF-00688 - 14-01-2010 - Fim

            Exit Sub

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            Exit Sub
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' The flag is cleared before supLimpaForm, so later repaints do not wipe data the user
            ' has entered.
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False

                Call supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the abated-twelfths field switches to the 13th-salary tab.
    ''' </summary>
    Public Sub mskAvosAbonados_Enter()
        Try
            Call subPosicionaGuia(enuGuiaRescisao.enuGuia13Salario)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdDesligamento_Enter()
        Try
            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters (connection, table, columns, SQL, return field) and then
    ''' calls supConsultaTabela, which leaves the chosen code in glbItemSelect.
    ''' </summary>
    Public Sub mskcdTipoAposentadoria_ButtonClick()
        Try
            Screen6.MousePointer = 11

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Aposentadoria"

            glbNomeTabela = "TipoAposentadoria"
            glbCampo = "[CdTipoAposentadoria][DsTipoAposentadoria]"
            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "CdTipoAposentadoria"

            glbSQL = "Select * from TipoAposentadoria order by dsTipoAposentadoria"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, so focus returns to the field and
            ' the pointer is reset before exiting.
            If glbItemSelect <> "" Then
                mskcdTipoAposentadoria.Text = glbItemSelect

            Else
                supVoltaCampo(mskcdTipoAposentadoria)
                Screen6.MousePointer = 0

                Exit Sub
            End If

            If mskcdTipoAposentadoria.Text = "" Then
                supVoltaCampo(mskcdTipoAposentadoria)
            Else
                ' The description shows the abbreviated name (dsAbreviada) of the chosen
                ' retirement type.
                mskcdTipoAposentadoria.Description = BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada", "")
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTipoAposentadoria_Leave()
        Try
            If Not supValidaCampo(mskcdTipoAposentadoria) Then
                Exit Sub
            End If
            ' An empty field is accepted without any lookup.
            If Not supCampoPreenchido(mskcdTipoAposentadoria) Then
                Exit Sub
            End If
            mskcdTipoAposentadoria.Description = ""
            ' A code of zero leaves the description empty and is accepted without a lookup.
            If Val(mskcdTipoAposentadoria.Text) = 0 Then Exit Sub
            mskcdTipoAposentadoria.Description = BuscaDescricao("TipoAposentadoria", mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada", "")

            ' An empty description after the lookup means the code has no row in
            ' TipoAposentadoria.
            If mskcdTipoAposentadoria.Description = "" Then
                Call supSMsgBox("Tipo de Aposentadoria não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdTipoAposentadoria)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdVinculoEmpregaticio_Enter()
        Try
            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDiasAbonadosAfaEnter(ByRef Index As Short)
        'Métodos da rotina mskNumDiasAbonadosLicAF:
        '1 - Inicializa variáveis             (subInicializaMatrizNumDiasAbonadosLicAF)
        '2 - Carrega valores do form para a matriz (subCarregaMskNumDiasAbonadosLicAF)

        Try
            ' Index 0 opens the vested-vacation tab, and any other index opens the
            ' proportional-vacation tab.
            If Index = 0 Then
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasVencidas)

            Else
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasProporcionais)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDiasAbonadosAusEnter(ByRef Index As Short)
        'Métodos da rotina mskNumDiasAbonadosLicAU:
        '1 - Inicializa variáveis             (subInicializaMatrizNumDiasAbonadosLicAU)
        '2 - Carrega valores do form para a matriz (subCarregaMskNumDiasAbonadosLicAU)

        Try
            ' Same tab choice as the other day fields: index 0 for vested vacation, otherwise
            ' proportional vacation.
            If Index = 0 Then
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasVencidas)
            Else
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasProporcionais)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDiasSemRemun_Enter(ByRef Index As Short)
        Try
            ' Index 0 goes to the vested-vacation tab and any other index to the
            ' proportional-vacation tab.
            If Index = 0 Then
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasVencidas)
            Else
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasProporcionais)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared leave logic for both unpaid-vacation-days fields. The index chooses which local total
    ''' is updated.
    ''' </summary>
    Private Sub mskDiasSemRemunLeave(ByVal index As Integer, ByVal mskDiasSemRemun As SUControls.SUMask, ByVal lblDiasAdquiridos As SUControls.SULabel)
        Try
            If Not supValidaCampo(mskDiasSemRemun) Then Exit Sub

            ' Blanks become "0" in both the field and the caption, so the CDec comparison below
            ' always gets a number.
            If mskDiasSemRemun.Text = "" Then
                mskDiasSemRemun.Text = "0"
            End If

            If String.IsNullOrWhiteSpace(lblDiasAdquiridos.Caption) Then
                lblDiasAdquiridos.Caption = "0"
            End If

            ' The unpaid days cannot exceed the acquired days. For example, 12 against 10 acquired
            ' is rejected.
            If CDec(mskDiasSemRemun.Text) > CDec(lblDiasAdquiridos.Caption) Then
                Call supSMsgBox("O número de Dias de Férias sem Remuneração não pode ser maior que a quantidade de Dias Adquiridos.", vbExclamation)

                supVoltaCampo(mskDiasSemRemun)

                Exit Sub
            End If

            ' A fractional value must end in 0 or 5. "7,3" is rejected, and since Val stops at the
            ' comma the message suggests "7,0 ou 7,5".
            If InStr(mskDiasSemRemun.Text, ",") > 0 Then
                If Not ((Right(mskDiasSemRemun.Text, 1) = "0") Or (Right(mskDiasSemRemun.Text, 1) = "5")) Then

                    Call supSMsgBox("O valor informado para o Número de Dias de Férias sem Remuneração difere do valor permitido. " &
                                                "(Valor permitido " & Val(mskDiasSemRemun.Text) & ",0 ou " & Val(mskDiasSemRemun.Text) & ",5)", vbExclamation)

                    Call supVoltaCampo(mskDiasSemRemun)

                    Exit Sub
                End If
            End If

            ' The stored value is read from the fixed control mskDiasSemRemun_000 or
            ' mskDiasSemRemun_001, not from the parameter.
            If index = 0 Then
                locnrDiasFeriasSemRemunVenc = mskDiasSemRemun_000.Text
            Else
                locnrDiasFeriasSemRemunProp = mskDiasSemRemun_001.Text
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtAposentadoria_Leave()
        Try
            If Not supValidaCampo(mskDtAposentadoria) Then Exit Sub
            If Not supCampoPreenchido(mskDtAposentadoria) Then Exit Sub

            ' Once a valid retirement date is entered, focus moves straight to the retirement type
            ' field.
            Call supVoltaCampo(mskcdTipoAposentadoria)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
