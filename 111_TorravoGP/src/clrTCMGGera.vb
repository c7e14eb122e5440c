' Produces three fixed-width text reports of 169 columns about public servants: Anexo I,
' admissions by public competition; Anexo II, temporary contracts; and Anexo III, admissions by
' derived provision. The form events fill a selection object through the shared selection screen.
' The Imprime button then dispatches on the report combo index to GeraAnexoI, GeraAnexoII or
' GeraAnexoIII. Each generator opens the employee query into snpProcesso and filters and
' deduplicates rows in a loop that polls the locCancela flag, with printing framed by
' supInicializaRelatorio and supFinalizaRelatorio. Anexo III first collects its rows in a
' temporary work table through the Verifica routines and incluiTabelaTemporaria, then prints that
' table and drops it. State passes through class fields and the globals glbSQL and glbSnapShot.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls

Public Class clrTCMGGera
        Inherits SUControlador

    ''' <summary>
    ''' Selection parameters shared by every generator: status flags, the date range dtDe/dtAte, the
    ''' organogram and the totalization levels. Form_Load fills them, the selection screen in
    ''' cmdSeleciona_Click edits them, and funSQLSelecao turns them into extra SQL conditions.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Main employee cursor of the running report. Whichever GeraAnexo runs opens it, and the
    ''' Verifica routines read its current row, so they must only be called while it is positioned
    ''' on a record.
    ''' </summary>
    Private snpProcesso As DAORecordset
    Private snpConcurso As DAORecordset
    Private snpMovimentoFuncao As DAORecordset
    ''' <summary>
    ''' Cursor over the Anexo III work table, read only after every employee has gone through the
    ''' checks.
    ''' </summary>
    Private snpTabelaTemp As DAORecordset
    Private snpAlteracaoSalarial As DAORecordset
    ''' <summary>
    ''' The larger of the totalization and page-break levels. When it is positive, LocTamanhoMascara
    ''' gets the length of the lotação code built up to that level; otherwise it stays 0.
    ''' </summary>
    Private locNivelCabecalho As Int16
    Private locTabelaWork As String = ""
    Private LocRegistro As String = ""
    Private locMascara As String = ""
    Private LocTamanhoMascara As Int16
    Private locContador As Int16
    ''' <summary>
    ''' Cancellation flag held as Int16: True is stored as -1 and False as 0. The bitwise Not used
    ''' in the tests therefore acts as a logical not (Not 0 = -1, Not -1 = 0).
    ''' cmdCancelaProcesso_Click sets it, and the generator loops poll it once per employee.
    ''' </summary>
    Private locCancela As Int16
    ''' <summary>
    ''' Name of the Anexo III work table: "TMP" plus a six-digit seconds-since-midnight stamp.
    ''' CriaTabelaTemp, incluiTabelaTemporaria, the printing query and ExcluiTabelaTemp all share
    ''' it.
    ''' </summary>
    Private LocNomeTabela As String = ""
    Private LocTotalReg As Double
    Private locSelecionou As Int16
    Private LocInTransfer As String = ""
    Private LocDtInicio As String = ""
    Private LocDtFim As String = ""
    ''' <summary>
    ''' Zero until the first Form_Paint, then -1, so the form is cleared only on its first paint.
    ''' </summary>
    Private locprivez As Short
    ''' <summary>
    ''' CPF joined with birth date of the last employee accepted by a generator loop. The query
    ''' orders by CPF, so repeated rows for one person arrive together and all but the first are
    ''' skipped.
    ''' </summary>
    Private LocChaveAnt As String = ""
    ''' <summary>
    ''' First-of-month strings "01/mm/yyyy" built from the competence masks. They are both bounds of
    ''' the date filters in the main queries and in VerificaAlteracaoFaixaSalarial, so each bound is
    ''' the first day of its month.
    ''' </summary>
    Private locDtCompetencia As Object
    Private locDtCompetenciaAte As Object
    Private locRegProcesso As Double
    Private LocSqMatricula As Short
    Private LocNrCPF As String = ""
    Private locTipoRelatorio As String = ""
    Private locTipoRegimeMovimentoFuncao As String = ""
    Private locDescCargoMovimentoFuncao As String = ""
    ''' <summary>
    ''' Current regime and cargo description of the Anexo III employee being processed. They are set
    ''' before the Verifica calls, which write them out either as the current situation or as the
    ''' previous one.
    ''' </summary>
    Private locTipoRegime As Object
    Private locDescCargo As String = ""

    ''' <summary>
    ''' Progress panel. While a report runs, its caption is rewritten for each record as "n de
    ''' total".
    ''' </summary>
    Public WithEvents pnlAviso As SUSSPanel
    Public WithEvents mskdtCompetenciaDe As ISUMask
    Public WithEvents mskdtCompetenciaAte As ISUMask
    Public WithEvents cboModeloRelatorio As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdCancelaProcesso As ISUCommandButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' KeyCode 113 is the F2 key. It is turned into F4, which makes a Windows combo box drop down
    ''' its list.
    ''' </summary>
    Public Sub cboModeloRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 113 Then
                modRotinas.SendKeys("{F4}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub cboModeloRelatorio_Leave()
        Try
            supValidaCampo(cboModeloRelatorio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the report chosen in cboModeloRelatorio: index 0 is Anexo I, 1 is Anexo II and 2 is
    ''' Anexo III. It shows the progress panel and cancel button, clears locCancela, and hides both
    ''' again whether the run ends normally or is cancelled. A generator that returns 0 without a
    ''' cancellation (no data or a failed query) falls through to the normal exit without any
    ''' message here.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        pnlAviso.Caption = "Aguarde... Gerando Anexos "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        supVoltaCampo(cmdCancelaProcesso)
        ' Must be cleared before each run. Otherwise a cancel confirmed in an earlier run would
        ' stop the new loop at its first record.
        locCancela = False

        Select Case cboModeloRelatorio.ListIndex
            Case 0
                pnlAviso.Caption = "Aguarde... Imprimindo Anexo I. "
                If Not GeraAnexoI() Then
                    If locCancela Then
                        supSMsgBox("Processo Cancelado!", vbExclamation)
                        GoTo saidaCancelar
                    End If
                End If
            Case 1
                pnlAviso.Caption = "Aguarde... Imprimindo Anexo II. "
                If Not GeraAnexoII() Then
                    If locCancela Then
                        supSMsgBox("Processo Cancelado!", vbExclamation)
                        GoTo saidaCancelar
                    End If
                End If
            Case 2
                pnlAviso.Caption = "Aguarde... Imprimindo Anexo III. "
                If Not GeraAnexoIII() Then
                    If locCancela Then
                        supSMsgBox("Processo Cancelado!", vbExclamation)
                        GoTo saidaCancelar
                    End If
                End If
        End Select

        ' Any cancellation still set here takes the cancel path, which is the only path that also
        ' rewrites the competence masks.
        If locCancela <> 0 Then
            GoTo saidaCancelar
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        If locSelecionou <> 0 Then
            snpProcesso.Close()
        End If
        DoEvents6()
        Exit Sub

' Besides hiding the progress controls, the cancel path rewrites both competence masks as mm/yyyy
' from the selection dates.
saidaCancelar:
        If locSelecionou <> 0 Then
            snpProcesso.Close()
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' From here errors are ignored. An invalid dtDe or dtAte leaves its mask unchanged instead
        ' of raising, and the next statement still runs.
        On Error Resume Next
        Me.mskdtCompetenciaDe.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        Me.mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)


    End Sub

    ''' <summary>
    ''' Routes the button bar's custom events by name. Only "Seleciona" is handled, opening the
    ''' selection screen; other names do nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets locCancela. The running loop sees it on its next record, because each iteration
    ''' calls DoEvents6, which lets this click be processed while the report is being built.
    ''' Answering No clears a pending cancel.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try

            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                locCancela = True
            Else
                locCancela = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the default pointer whenever the mouse moves over the cancel button, whatever pointer
    ''' the running code has set.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Try

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form: default pointer, both competence masks disabled (they are only filled from
    ''' the selection screen), the first report model chosen and focus returned to the combo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Screen6.MousePointer = MousePointerConstants.vbDefault

            'Inicializa os valores padrões
            mskdtCompetenciaDe.Enabled = False
            mskdtCompetenciaAte.Enabled = False
            cboModeloRelatorio.ListIndex = 0

            supVoltaCampo(cboModeloRelatorio)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selection screen with the same fixed options as Form_Load, applied again on every
    ''' call. Statuses 1 to 3 are included and status 4 is excluded; the generator loops check these
    ''' per record. Once the screen closes, the masks and both locDtCompetencia fields are rebuilt
    ''' from the chosen dates.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try


            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0 'False
            ' Missing or invalid dates fall back to the month of glbDtRef. dtDe becomes day 1 of
            ' that month. dtAte becomes glbDtRef plus one month minus one day, which is the
            ' month's last day when glbDtRef is the 1st: day 1 of month 3 goes to day 1 of month
            ' 4, then back to the last day of month 3.
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            ' Show receives dadosSelecaoFuncionario and the following lines read the dates back
            ' from it, so the screen edits that object in place.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskdtCompetenciaDe.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            Me.mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            ' FormattedText is month/year, so the "01/" prefix gives the first day of each
            ' competence month for the query filters.
            locDtCompetencia = "01/" & mskdtCompetenciaDe.FormattedText
            locDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form on load: default selection flags, a date range over the reference month,
    ''' both competence masks and the three report models, with the hourglass pointer shown
    ''' meanwhile.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(MyBase.Form)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1 'True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0 'False
            ' dtDe starts as glbDtRef itself while dtAte is formatted dd/mm/yyyy. The IsDate6
            ' checks below replace only values that are not dates.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            locDtCompetencia = glbDtRef
            Me.mskdtCompetenciaDe.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            Me.mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            locDtCompetencia = "01/" & mskdtCompetenciaDe.FormattedText
            locDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText

            ' Order matters: sbbButtonBar_Imprime dispatches by ListIndex, so items 0, 1 and 2
            ' must stay Anexo I, II and III.
            cboModeloRelatorio.AddItem("Anexo I - Quadro Inf. de Admissão", -1)
            cboModeloRelatorio.AddItem("Anexo II - Quadro Inf. de Contratação", -1)
            cboModeloRelatorio.AddItem("Anexo III - Quadro Inf. de Admissões por Provimento", -1)
            cboModeloRelatorio.ListIndex = 0
            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The flag limits supLimpaForm to the first paint. Later Paint events, such as those after
    ''' another form closes over this one, leave the fields untouched.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            ' Não executar o paint quando executou outro form
            If Not locprivez Then
                locprivez = True
                supLimpaForm(MyBase.Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the main cursor. Any error is swallowed, for example when no report was run and
    ''' snpProcesso was never opened.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            snpProcesso.Close()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Builds Anexo I: employees with a type 0 competition record whose inclusion falls in the
    ''' competence months. Returns -1 (CShort(True)) when it finishes, or when the report cannot be
    ''' started, unless cancelled. Returns 0 on a failed main or transfer query, on no data, or on
    ''' cancellation. The caller tests locCancela to tell cancellation apart from the other 0 cases.
    ''' </summary>
    Private Function GeraAnexoI() As Int16
        Dim locLinha As String = ""
        pnlAviso.Caption = "Aguarde... Gerando Anexo I. "
        GeraAnexoI = 0
        LocTotalReg = 0
        locRegProcesso = 0
        'Inicializa a chave para aquardar o CPF + data de Nascimento
        LocChaveAnt = ""
        ' Organogram 0 means none was chosen. The main one is then used, so the Lotacao condition
        ' below always has a value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        ' Table name passed to funSQLSelecao, so the user's extra conditions are built against
        ' Funcionario.
        locTabelaWork = "Funcionario"
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, CONC_ConcursoFuncionario.cdInscricao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo, CONC_ConcursoFuncionario "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
        glbSQL = glbSQL & " AND Funcionario.cdMatricula = CONC_ConcursoFuncionario.cdMatricula "
        ' Access-style #mm/dd/yyyy# literals. Both bounds are first-of-month dates, so with
        ' competence months 3 to 5 the range runs from day 1 of month 3 to day 1 of month 5.
        glbSQL = glbSQL & " AND (CONC_ConcursoFuncionario.dtInclusao between #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locDtCompetenciaAte, "mm/dd/yyyy", 0, 0) & "#)"
        ' Type 0 is what separates this selection from Anexo II, whose query is identical except
        ' for type 1.
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 0"
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Ordering by CPF keeps rows of the same person adjacent, which the LocChaveAnt duplicate
        ' check relies on.
        glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "


        ' If supCreateRecordset fails, the function ends with result 0 and no message.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpProcesso) Then Exit Function
        If snpProcesso.EOF Then
            supSMsgBox("Não existe dados para Impressão!", vbExclamation)
            Exit Function
        End If

        ' If the report cannot be started, printing is skipped. With no cancellation pending, the
        ' function still returns -1.
        If Not supInicializaRelatorio(242&, "<@" & glbNomeEmpresa & "@>" & "<@Relatório Anexo I@>" & "<@@>" & "<@" & "@>", Nothing) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            GoTo LFIM
        End If

        supImprimeLinha(locLinha, "")
        supTrataParametrosRelatorio("<SR>")

        locLinha = Space(142)
        subImprimeCabecalhoAnexoI()
        LocSqMatricula = 0
        ' One pass per employee row. A row is skipped for its status, an admission after the
        ' period end, any termination date, a repeated person or its transfer history. Otherwise
        ' one line is printed for each competition record of the contract. Every skip jumps to
        ' LPRO, which only advances the cursor.
        Do While Not snpProcesso.EOF
            ' Checked before DoEvents6, so a cancel confirmed during the previous iteration stops
            ' the loop here. Lines already printed remain, and the footer and finalization still
            ' run.
            If locCancela Then Exit Do
            '-- Faz com que a aplicação respire
            DoEvents6()
            LocTotalReg += 1
            '-- Exibe a situação de processamento
            pnlAviso.Caption = "Aguarde...Gerando Anexo I " & LocTotalReg & " de " & snpProcesso.RecordCount
            ' The flags are True (-1) for statuses to include. A row whose inSituacaoFuncional
            ' equals an excluded status from 1 to 4 is skipped, so with the default flags only
            ' status 4 is dropped.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo LPRO
            End If
            ' Both sides are formatted yyyy/mm/dd, so plain string comparison follows date order;
            ' admissions after dtAte are skipped.
            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then GoTo LPRO
            ' Any valid termination date removes the employee, whatever its position relative to
            ' the period.
            If IsDate6(snpProcesso("dtRescisao").Value) Then GoTo LPRO
            ' The key is updated before the transfer check. A person dropped below still counts as
            ' seen, and later rows with the same CPF and birth date are skipped as well.
            If LocChaveAnt = "" Then
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            ElseIf LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value) Then
                'não deixa imprimir o mesmo funcionário mais de uma vez
                GoTo LPRO
            Else
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            End If
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            LocInTransfer = ""


            ' External transfer history for this contract: transfers to another company
            ' (cdEmpresaTransf different from glbCdEmpresa), of type E with service L, dated in
            ' the year of dtDe. The loop below reads the rows from glbSnapShot.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value

            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma) Then Exit Function

            '               Se encontrar um registro no HistoricoLotacao
            '               verificar se existe outro registro no historicoLotacao em que o empregado foi devolvido.
            Do While Not glbSnapShot.EOF
                ' A return ("D") drops the employee unless it is dated after the end month. With a
                ' period of months 3 to 5, a return in month 2 or month 4 skips the employee,
                ' while one in month 7 moves on to the next history row.
                If glbSnapShot("inTransferencia").Value = "D" Then ' Devolução
                    If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) < Month(CDate6(LocDtInicio)))) OrElse Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                        GoTo LPRO
                    End If
                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtFim)) Then
                        GoTo lInc
                    Else
                        GoTo LPRO
                    End If
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then ' Ônus
                    ' A loan with burden ("O") drops the employee when its month is later than the
                    ' start month. The second half, later than the end month, implies the first
                    ' whenever the end is not before the start. With months 3 to 5, an entry in
                    ' month 3 is kept and one in month 4 or 8 is skipped. Rows with other codes
                    ' have no effect.
                    If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                        GoTo LPRO
                    End If
                End If
lInc:
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' Competition records for this contract, joined to classification, cargo and the
            ' competition itself, oldest inclusion first. One line is printed per record, so an
            ' employee with several entries gets several numbered lines.
            glbSQL = "Select CONC_ConcursoFuncionario.*, CONC_Concurso.*,  CONC_Classificacao.cdInscricao, CONC_Classificacao.nrClassificacao, Cargo.dsCargo"
            glbSQL = glbSQL & " From CONC_ConcursoFuncionario, CONC_Classificacao, Cargo, CONC_Concurso"
            glbSQL = glbSQL & " Where CONC_ConcursoFuncionario.cdTipoConcurso = CONC_Classificacao.cdTipoConcurso"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdInscricao = CONC_Classificacao.cdInscricao"
            glbSQL = glbSQL & " and (CONC_ConcursoFuncionario.cdMatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.sqContrato = " & snpProcesso("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = Cargo.cdCargo"
            glbSQL = glbSQL & " order by CONC_ConcursoFuncionario.dtInclusao"
            ' A failed competition query skips this employee instead of ending the report.
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpConcurso) = 0 Then GoTo LPRO
            Do While Not snpConcurso.EOF
                '
                'Nome do Funcionário
                LocSqMatricula += 1
                ' LocSqMatricula numbers printed lines, not employees, across the whole report as
                ' a four-digit field: 7 prints as "0007".
                locLinha = "|" & Format6(LocSqMatricula, "0000", 0, 0) & "|"
                ' Mid to n characters followed by Space(n minus that length) makes each cell
                ' exactly n wide: a 25-character name is cut to 20, a 12-character one gets 8
                ' spaces. Widths 4, 20, 14, 9, 7, 24, 14, 12, 10, 10, 6, 10, 10 and 4 plus 15 bars
                ' give the 169 columns of the header.
                locLinha = locLinha & Mid(snpProcesso("nmPessoa").Value, 1, 20) & Space(20 - (Len6(Mid(snpProcesso("nmPessoa").Value, 1, 20)))) & "|"

                'CPF
                LocNrCPF = Format6(snpProcesso("nrCPF").Value, "000\.000\.000\-00", 0, 0)
                ' The mask yields a 14-character CPF: 12345678901 becomes 123.456.789-01, so an
                ' 11-digit number gets no padding.
                locLinha = locLinha & LocNrCPF & Space(14 - (Len6(Mid(LocNrCPF, 1, 14)))) & "|"

                'Matricula
                locLinha = locLinha & Format6(snpProcesso("cdMatricula").Value, "000000000", 0, 0) & Space(9 - (Len6(Mid(Format6(snpProcesso("cdMatricula").Value, "000000000", 0, 0), 1, 9)))) & "|"

                'Forma de provimento
                locLinha = locLinha & String6(2, " ") & Format6(snpProcesso("cdVinculoEmpregaticio").Value, "00000", 0, 0) & "|"

                'Nome do Cargo
                locLinha = locLinha & Mid(snpProcesso("nmCargo").Value, 1, 24) & Space(24 - (Len6(Mid(snpProcesso("nmCargo").Value, 1, 24)))) & "|"

                'Nº da Lei
                locLinha = locLinha & Mid(snpProcesso("nrLeiCargo").Value, 1, 14) & Space(14 - (Len6(Mid(snpProcesso("nrLeiCargo").Value, 1, 14)))) & "|"

                'Nº do Edital
                locLinha = locLinha & Space(12 - (Len6(Mid(snpConcurso("cdNroAno").Value, 1, 12)))) & Mid(snpConcurso("cdNroAno").Value, 1, 12) & "|"

                ' Missing dates print as ten blanks so the columns stay aligned. Present values
                ' are cut or padded to ten characters.
                If IsNull(snpConcurso("dtPublicacao").Value) Then
                    locLinha = locLinha & String6(10, " ") & "|"
                Else
                    locLinha = locLinha & Mid(snpConcurso("dtPublicacao").Value, 1, 10) & Space(10 - (Len6(Mid(snpConcurso("dtPublicacao").Value, 1, 10)))) & "|"
                End If
                If IsNull(snpConcurso("dtValidade").Value) Then
                    locLinha = locLinha & String6(10, " ") & "|"
                Else
                    locLinha = locLinha & Mid(snpConcurso("dtValidade").Value, 1, 10) & Space(10 - (Len6(Mid(snpConcurso("dtValidade").Value, 1, 10)))) & "|"
                End If
                ' The classification is zero-padded to six digits, filling the CLASSI column.
                locLinha = locLinha & Format6(snpConcurso("nrClassificacao").Value, "000000", 0, 0) & "|"

                locLinha = locLinha & Mid(snpProcesso("dtAdmissao").Value, 1, 10) & Space(10 - (Len6(Mid(snpProcesso("dtAdmissao").Value, 1, 10)))) & "|"
                If IsNull(snpProcesso("dtPosseCargo").Value) Then
                    locLinha = locLinha & String6(10, " ") & "|"
                Else
                    locLinha = locLinha & Mid(snpProcesso("dtPosseCargo").Value, 1, 10) & Space(10 - (Len6(Mid(snpProcesso("dtPosseCargo").Value, 1, 10)))) & "|"
                End If
                ' The last four-character column holds the year of dtAdmissao.
                locLinha = locLinha & CStr(Year(CDate(snpProcesso("dtAdmissao").Value))) & Space(4 - (Len6(Mid(CStr(Year(CDate(snpProcesso("dtAdmissao").Value))), 1, 4)))) & "|"

                supImprimeLinha(locLinha, "")
                snpConcurso.MoveNext()
            Loop
            snpConcurso.Close()


LPRO:
            snpProcesso.MoveNext()
        Loop

        ' Footer and finalization also run after a cancel, so a cancelled report still gets its
        ' closing block after the lines printed so far.
        subImprimeRodapeAnexoI()

        supFinalizaRelatorio(Nothing)
        'FIM da seleção dos registros

LFIM:
        ' A non-cancelled run returns -1. A cancelled one keeps the initial 0, which makes
        ' sbbButtonBar_Imprime show the cancellation message.
        If Not locCancela Then
            GeraAnexoI = CShort(True)
            Exit Function
        End If

    End Function

    Private Sub subImprimeCabecalhoAnexoI()
        Dim locLinha As String

        ' A full rule of 169 dashes, matching the detail line width.
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| ANEXO I" & String6(159, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        ' The period shows the months of both masks and the year of the first mask: months 1 and 3
        ' print as "1 - 3/" followed by that year.
        locLinha = "| QUADRO INFORMATIVO DE ADMISSÃO EM VIRTUDE DE APROVAÇÃO EM CONCURSO PÚBLICO" & String6(37, " ") & " 1 - Período de Referência: " & CStr(Month(CDate(Me.mskdtCompetenciaDe.FormattedText))) & " - " & CStr(Month(CDate(Me.mskdtCompetenciaAte.FormattedText))) & "/" & CStr(Year(CDate(Me.mskdtCompetenciaDe.FormattedText))) & String6(17, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, String6(167, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 2  | 3 - Dados do Servidor" & String6(23, " ") & "|  4 " & String6(3, " ") & "| 5 - Dados do Cargo" & String6(20, " ") & "| 6 - Dados do Concurso" & String6(19, " ") & "| 7 - Dados Admissão/Datas |"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, String6(4, " ")) & "|" & String6(45, String6(45, "-")) & "|" & String6(7, String6(7, " ")) & "|" & String6(108, String6(108, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "| 3.1 " & String6(15, " ") & "| 3.2" & String6(10, " ") & "| 3.3" & String6(5, " ") & "|" & String6(7, " ") & "| 5.1" & String6(20, " ") & "| 5.2" & String6(10, " ") & "| 6.1" & String6(8, " ") & "| 6.2" & String6(6, " ") & "| 6.3" & String6(6, " ") & "|6.4 " & String6(2, " ") & "| 7.1" & String6(6, " ") & "| 7.2" & String6(6, " ") & "| 7.3|"
        supImprimeLinha(locLinha, "")
        locLinha = "| Nº" & String6(1, " ") & "| NOME " & String6(14, " ") & "| CPF" & String6(10, " ") & "| MATRÍC." & String6(1, " ") & "|REGIME | NOMENCLATURA" & String6(11, " ") & "| LEI/RESOLUÇÃO| Nº DATA" & String6(4, " ") & "| PUBLIC.  | VALIDADE |CLASSI| NOMEAÇÃO | POSSE    |EXER|"

        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(4, " ") & "|" & String6(20, " ") & "|" & String6(14, " ") & "|" & String6(9, " ") & "|JURÍD. |" & String6(24, " ") & "|" & String6(14, " ") & "| EDITAL " & String6(4, " ") & "| HOMOLOG. |" & String6(10, " ") & "|FIC.  |" & String6(10, " ") & "|" & String6(10, " ") & "|" & String6(4, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Inserts one Anexo III row into the work table LocNomeTabela. The caller supplies the current
    ''' and previous regime and cargo. cdFormaProvimento records which check produced the row: 1
    ''' salary change, 2 transfer, 3 function movement, 5 reintegration. Edital number,
    ''' classification and inclusion date come from the contract's earliest competition record, or
    ''' are empty, 0 and null when there is none.
    ''' </summary>
    Private Overloads Sub incluiTabelaTemporaria(ByVal dsNome As Object, _
                                                    ByVal tpRegime As Object, _
                                                    ByVal dsCargo As Object, _
                                                    ByVal tpRegimeAnterior As Object, _
                                                    ByVal dsCargoAnterior As Object, _
                                                    ByVal dtIngressoCargo As System.DateTime, _
                                                    ByVal nrCPF As Object, _
                                                    ByVal cdMatricula As Object, _
                                                    ByVal Sqcontrato As Object, _
                                                    ByVal cdFormaProvimento As Int16)
        Dim locNrEdital As String = ""
        Dim locCdFormaProvimento As Int16
        Dim locDtInclusao As String = ""

        On Error GoTo Trata_Erro

        Screen6.MousePointer = MousePointerConstants.vbArrow

        glbSQL = "Select CONC_ConcursoFuncionario.*, CONC_Concurso.*,  CONC_Classificacao.cdInscricao, CONC_Classificacao.nrClassificacao, Cargo.dsCargo"
        glbSQL = glbSQL & " From CONC_ConcursoFuncionario, CONC_Classificacao, Cargo, CONC_Concurso"
        glbSQL = glbSQL & " Where CONC_ConcursoFuncionario.cdTipoConcurso = CONC_Classificacao.cdTipoConcurso"
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo"
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdInscricao = CONC_Classificacao.cdInscricao"
        glbSQL = glbSQL & " and (CONC_ConcursoFuncionario.cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.sqContrato = " & Sqcontrato & ")"
        glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = Cargo.cdCargo"
        glbSQL = glbSQL & " order by CONC_ConcursoFuncionario.dtInclusao"
        ' If the competition query fails, the sub ends without inserting.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpConcurso) Then Exit Sub
        ' Only the first row, the oldest inclusion, is used. locCdFormaProvimento receives
        ' nrClassificacao and is written to nrClassificacaoConcurso, not to cdFormaProvimento.
        If Not snpConcurso.EOF Then
            locNrEdital = snpConcurso("cdNroAno").Value
            locCdFormaProvimento = snpConcurso("nrClassificacao").Value
            locDtInclusao = snpConcurso("dtInclusao").Value
        Else
            locNrEdital = ""
            locCdFormaProvimento = 0
            locDtInclusao = ""
        End If

        ' Text values are wrapped in double quotes after supDuplicaAspas, dates are #mm/dd/yyyy#
        ' literals and numbers are inserted as they are. The value order must match this column
        ' list.
        glbSQL = "INSERT INTO " & LocNomeTabela
        glbSQL = glbSQL & " (dsNome, nrCPF, cdMatricula, cdFormaProvimento, tpRegime, dsCargo, "
        glbSQL = glbSQL & " dtIngressoCargo, tpRegimeAnterior, "
        glbSQL = glbSQL & " dsCargoAnterior, nrEdital, nrClassificacaoConcurso, DtIngressoConcurso"
        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & " VALUES ("

        'Nome
        glbSQL = glbSQL & """" & supDuplicaAspas(dsNome) & """"
        'CPF
        glbSQL = glbSQL & " , " & nrCPF

        'Matrícula
        glbSQL = glbSQL & " , " & cdMatricula

        'Forma Provimento
        glbSQL = glbSQL & " , " & cdFormaProvimento

        'Regime
        glbSQL = glbSQL & " , " & """" & supDuplicaAspas(tpRegime) & """"

        'Cargo
        glbSQL = glbSQL & " , " & """" & supDuplicaAspas(dsCargo) & """"

        'Data Ingresso
        glbSQL = glbSQL & ", #" & Format6(dtIngressoCargo, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " , " & """" & supDuplicaAspas(tpRegimeAnterior) & """"
        glbSQL = glbSQL & " , " & """" & supDuplicaAspas(dsCargoAnterior) & """"
        glbSQL = glbSQL & " , " & """" & supDuplicaAspas(locNrEdital) & """"
        glbSQL = glbSQL & " , " & locCdFormaProvimento
        ' An empty or invalid inclusion date is stored as null.
        If IsDate6(locDtInclusao) Then
            glbSQL = glbSQL & ", #" & Format6(locDtInclusao, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " , null"
        End If
        glbSQL = glbSQL & ")"
        ' Runs against the work database. On failure supRollback is called and execution continues
        ' into the handler below; on success the sub returns here.
        If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snOpenManual, glbPlataforma) Then
            supRollback(glbPlataforma)
        Else
            Exit Sub
        End If

' supVerificaErro decides: 1 retries the failed statement with Resume, 2 clears the form, and any
' other result just ends the sub.
Trata_Erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
        End Select
    End Sub

    Private Function GeraAnexoII() As Int16
        Dim locLinha As String = ""
        Dim locNomeCargo As Object = Nothing
        Dim locLocalPublicacao As String = ""
        pnlAviso.Caption = "Aguarde... Gerando Anexo II. "
        GeraAnexoII = 0
        LocTotalReg = 0
        locRegProcesso = 0
        'Inicializa a chave para aquardar o CPF + data de Nascimento
        LocChaveAnt = ""
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, CONC_ConcursoFuncionario.cdInscricao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo, CONC_ConcursoFuncionario "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
        glbSQL = glbSQL & " AND Funcionario.cdMatricula = CONC_ConcursoFuncionario.cdMatricula "
        glbSQL = glbSQL & " AND (CONC_ConcursoFuncionario.dtInclusao between #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locDtCompetenciaAte, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND CONC_ConcursoFuncionario.cdTipoConcurso = 1"
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "


        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpProcesso) Then Exit Function
        If snpProcesso.EOF Then
            supSMsgBox("Não existe dados para Impressão!", vbExclamation)
            Exit Function
        End If

        If Not supInicializaRelatorio(242&, "<@" & glbNomeEmpresa & "@>" & "<@Relatório Anexo II@>" & "<@@>" & "<@" & "@>", Nothing) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            GoTo LFIM
        End If

        supImprimeLinha(locLinha, "")
        supTrataParametrosRelatorio("<SR>")

        locLinha = Space(142)
        subImprimeCabecalhoAnexoII()
        LocSqMatricula = 0
        ' Same per-row filtering as GeraAnexoI: status flags, admission after dtAte, termination
        ' date, repeated CPF plus birth date, then the start-year rules for returns and loans.
        Do While Not snpProcesso.EOF
            If locCancela Then Exit Do
            '-- Faz com que a aplicação respire
            DoEvents6()
            LocTotalReg += 1
            '-- Exibe a situação de processamento
            pnlAviso.Caption = "Aguarde...Gerando Anexo II " & LocTotalReg & " de " & snpProcesso.RecordCount
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo LPRO
            End If
            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then GoTo LPRO
            If IsDate6(snpProcesso("dtRescisao").Value) Then GoTo LPRO
            If LocChaveAnt = "" Then
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            ElseIf LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value) Then
                'não deixa imprimir o mesmo funcionário mais de uma vez
                GoTo LPRO
            Else
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            End If
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            LocInTransfer = ""


            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value

            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma) Then Exit Function

            '               Se encontrar um registro no HistoricoLotacao
            '               verificar se existe outro registro no historicoLotacao em que o empregado foi devolvido.
            Do While Not glbSnapShot.EOF
                If glbSnapShot("inTransferencia").Value = "D" Then ' Devolução
                    If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) < Month(CDate6(LocDtInicio)))) OrElse Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                        GoTo LPRO
                    End If
                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtFim)) Then
                        GoTo lInc
                    Else
                        GoTo LPRO
                    End If
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then ' Ônus
                    If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                        GoTo LPRO
                    End If
                End If
lInc:
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            glbSQL = "Select CONC_ConcursoFuncionario.*, CONC_Concurso.*,  CONC_Classificacao.cdInscricao, CONC_Classificacao.nrClassificacao, Cargo.dsCargo"
            glbSQL = glbSQL & " From CONC_ConcursoFuncionario, CONC_Classificacao, Cargo, CONC_Concurso"
            glbSQL = glbSQL & " Where CONC_ConcursoFuncionario.cdTipoConcurso = CONC_Classificacao.cdTipoConcurso"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Classificacao.cdNroAno"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdNroAno = CONC_Concurso.cdNroAno"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = CONC_Classificacao.cdCargo"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdInscricao = CONC_Classificacao.cdInscricao"
            glbSQL = glbSQL & " and (CONC_ConcursoFuncionario.cdMatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.sqContrato = " & snpProcesso("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and CONC_ConcursoFuncionario.cdCargo = Cargo.cdCargo"
            glbSQL = glbSQL & " order by CONC_ConcursoFuncionario.dtInclusao"
            ' A failed competition query skips this employee and moves to the next row.
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpConcurso) = 0 Then GoTo LPRO
            Do While Not snpConcurso.EOF
                'Nome do Funcionário
                LocSqMatricula += 1
                locLinha = "|" & Format6(LocSqMatricula, "0000", 0, 0) & "|"
                ' The name is 37 wide here. The other widths, 4, 14, 15, 15, 18, 19, 18 and 19,
                ' plus 10 bars also sum to 169.
                locLinha = locLinha & Mid(snpProcesso("nmPessoa").Value, 1, 37) & Space(37 - (Len6(Mid(snpProcesso("nmPessoa").Value, 1, 37)))) & "|"

                'CPF
                LocNrCPF = Format6(snpProcesso("nrCPF").Value, "000\.000\.000\-00", 0, 0)
                locLinha = locLinha & LocNrCPF & Space(14 - (Len6(Mid(LocNrCPF, 1, 14)))) & "|"

                'Função
                locNomeCargo = BuscaDescricao("cargo", snpProcesso("cdCargo").Value, "cdCargo", "dsCargo", "")
                ' The function column shows the employee's cargo description looked up through
                ' BuscaDescricao, cut or padded to 15.
                locLinha = locLinha & Mid(locNomeCargo, 1, 15) & Space(15 - (Len6(Mid(locNomeCargo, 1, 15)))) & "|"

                'Lei/Resolução
                locLinha = locLinha & Space(15 - (Len6(Mid(snpConcurso("cdLeiDecreto").Value, 1, 15)))) & Mid(snpConcurso("cdLeiDecreto").Value, 1, 15) & "|"

                'Data de assinatura
                If IsNull(snpConcurso("dtHomologacao").Value) Then
                    ' The signature-date column uses dtHomologacao: five blanks, the value, then
                    ' padding to 13, so a ten-character date fills 18; a null prints 18 blanks.
                    locLinha = locLinha & String6(18, " ") & "|"
                Else
                    locLinha = locLinha & String6(5, " ") & snpConcurso("dtHomologacao").Value & Space(13 - (Len6(Mid(snpConcurso("dtHomologacao").Value, 1, 13)))) & "|"
                End If

                'Vigência
                locLinha = locLinha & Space(19 - Len6(Format6(snpConcurso("qtDiasVigencia").Value, "0000", 0, 0))) & Format6(snpConcurso("qtDiasVigencia").Value, "0000", 0, 0) & "|"

                'Local de publicação
                locLocalPublicacao = BuscaDescricao("CONC_LocalPublicacao", snpConcurso("cdLocalPublicacao").Value, "cdLocalPublicacao", "dsLocalPublicacao", "")
                ' Publication place is the description stored in CONC_LocalPublicacao for the
                ' record's code, cut or padded to 18.
                locLinha = locLinha & Mid(locLocalPublicacao, 1, 18) & Space(18 - (Len6(Mid(locLocalPublicacao, 1, 18)))) & "|"

                'Data de publicação
                If IsNull(snpConcurso("dtPublicacao").Value) Then
                    locLinha = locLinha & String6(18, " ") & "|"
                Else
                    ' Five leading blanks plus the date padded to 14 make 19 columns for a
                    ' ten-character date.
                    locLinha = locLinha & String6(5, " ") & snpConcurso("dtPublicacao").Value & Space(14 - (Len6(Mid(snpConcurso("dtPublicacao").Value, 1, 14)))) & "|"
                End If

                supImprimeLinha(locLinha, "")
                snpConcurso.MoveNext()
            Loop
            snpConcurso.Close()


LPRO:
            snpProcesso.MoveNext()
        Loop

        subImprimeRodapeAnexoII()

        supFinalizaRelatorio(Nothing)
        'FIM da seleção dos registros

LFIM:
        ' Same return rule as GeraAnexoI: -1 unless cancelled.
        If Not locCancela Then
            GeraAnexoII = CShort(True)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Anexo II header. Its bars must line up with the detail widths used in GeraAnexoII.
    ''' </summary>
    Private Sub subImprimeCabecalhoAnexoII()
        Dim locLinha As String

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| ANEXO II" & String6(158, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        ' Period line with the months of both masks and the year of the start mask, as in the
        ' other headers.
        locLinha = "| QUADRO INFORMATIVO DE CONTRATAÇÃO PARA ATENDER AO EXCEPCIONAL INTERESSE PÚBLICO (INCISO IX, ART. 37, CR/88) " & String6(3, " ") & " 1 - Período de Referência: " & CStr(Month(CDate(Me.mskdtCompetenciaDe.FormattedText))) & " - " & CStr(Month(CDate(Me.mskdtCompetenciaAte.FormattedText))) & "/" & CStr(Year(CDate(Me.mskdtCompetenciaDe.FormattedText))) & String6(17, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, String6(167, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 2  | 3 - Dados do Servidor" & String6(30, " ") & "|" & String6(15, " ") & "|" & String6(15, " ") & "| 6 - DADOS DA ADMISSÃO/DATAS" & String6(49, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, String6(4, " ")) & "|" & String6(52, String6(52, "-")) & "|" & String6(15, String6(15, " ")) & "|" & String6(15, String6(15, " ")) & "|" & String6(77, String6(77, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "| 3.1 " & String6(32, " ") & "| 3.2" & String6(10, " ") & "| 4" & String6(13, " ") & "| 5" & String6(13, " ") & "| 6.1" & String6(14, " ") & "| 6.2" & String6(15, " ") & "| 6.3" & String6(14, " ") & "| 6.4" & String6(15, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| Nº" & String6(1, " ") & "| NOME " & String6(31, " ") & "| CPF" & String6(10, " ") & "| FUNÇÃO" & String6(8, " ") & "| LEI/RESOLUÇÃO" & String6(1, " ") & "| DATA ASSINATURA" & String6(2, " ") & "| VIGÊNCIA" & String6(10, " ") & "| LOCAL PUBLICAÇÃO" & String6(1, " ") & "| DATA PUBLICAÇÃO" & String6(3, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "|" & String6(37, " ") & "|" & String6(14, " ") & "|" & String6(15, " ") & "|" & String6(15, " ") & "|" & String6(18, " ") & "|" & String6(19, " ") & "|" & String6(18, " ") & "|" & String6(19, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
    End Sub
    ''' <summary>
    ''' Anexo III header with current and previous situation groups. Its bar positions follow the
    ''' widths printed from the work table in GeraAnexoIII: 4, 27, 14, 9, 12, 5, 13, 11, 11, 11, 16,
    ''' 10 and 12.
    ''' </summary>
    Private Sub subImprimeCabecalhoAnexoIII()
        Dim locLinha As String
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| ANEXO III" & String6(157, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| QUADRO INFORMATIVO DE ADMISSÃO POR PROVIMENTO DERIVADO " & String6(38, " ") & " 1 - Período de Referência: " & CStr(Month(CDate(Me.mskdtCompetenciaDe.FormattedText))) & " - " & CStr(Month(CDate(Me.mskdtCompetenciaAte.FormattedText))) & "/" & CStr(Year(CDate(Me.mskdtCompetenciaDe.FormattedText))) & String6(35, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, String6(167, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "| 3 - Dados do Servidor" & String6(30, " ") & "| 4 - Situação Atual" & String6(25, " ") & "| 5 - Situação Anterior" & String6(42, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "|" & String6(27, " ") & "|" & String6(14, " ") & "|" & String6(9, " ") & "|" & String6(12, " ") & "|" & String6(5, " ") & "|" & String6(13, " ") & "|" & String6(11, " ") & "|" & String6(11, " ") & "|" & String6(11, " ") & "| 5.3 - Concurso Público" & String6(17, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "|" & String6(27, " ") & "|" & String6(14, " ") & "|" & String6(9, " ") & "|" & String6(12, " ") & "|" & String6(5, " ") & "|" & String6(13, " ") & "|" & String6(11, " ") & "|" & String6(11, " ") & "|" & String6(11, " ") & "|" & String6(40, String6(40, "-")) & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 2  | 3.1 " & String6(22, " ") & "| 3.2" & String6(10, " ") & "| 3.3" & String6(5, " ") & "| 4.1" & String6(8, " ") & "| 4.2" & String6(1, " ") & "| 4.3" & String6(9, " ") & "| 4.4" & String6(7, " ") & "| 5.1" & String6(7, " ") & "| 5.2" & String6(7, " ") & "| 5.3.1" & String6(10, " ") & "| 5.3.2" & String6(4, " ") & "| 5.3.3" & String6(6, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| Nº | NOME" & String6(22, " ") & "| CPF" & String6(10, " ") & "|MATRÍCULA| FORMA " & String6(5, " ") & "| C/E | NOMENCLATURA| INGRESSO  | C/E" & String6(7, " ") & "| NOMENCLA. | EDITAL/DATA" & String6(4, " ") & "| CLASSIF. | EXERCÍCIO  |"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(4, " ") & "|" & String6(27, " ") & "|" & String6(14, " ") & "|" & String6(9, " ") & "| PROVIMENTO |" & String6(5, " ") & "| DO CARGO" & String6(4, " ") & "|" & String6(11, " ") & "|" & String6(11, " ") & "| DO CARGO  |" & String6(16, " ") & "|" & String6(10, " ") & "|" & String6(12, " ") & "|"

        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

    End Sub

    Private Sub subImprimeRodapeAnexoI()
        Dim locLinha As String

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| CERTIFICO QUE, CONFORME OS DOCUMENTO ARQUIVADOS NESTE ORGÃO OU ENTIDADE FOI(RAM) ADMITIDO(S), EM VIRTUDE DE APROVAÇÃO EM CONCURSO PÚBLICO NO TRIMESTRE EM REFERÊNCIA, " & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| O(S) SERVIDORE(S) RELACIONADO(S) NO PRESENTE ANEXO.  " & String6(113, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| ____________________ __, __ DE ______________ DE _______ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 8 - ASSINATURA(S) : ____________________________________ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Anexo II footer, same layout as Anexo I's but with contract wording and signature field 7.
    ''' </summary>
    Private Sub subImprimeRodapeAnexoII()
        Dim locLinha As String

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| CERTIFICO QUE, CONFORME OS DOCUMENTO ARQUIVADOS NESTE ORGÃO OU ENTIDADE FOI(RAM) CONTRATADO(S), PARA ATENDER NECESSIDADE TEMPORÁRIA DE EXCEPCIONAL INTERESSE PÚBLICO, " & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| NO TRIMESTRE EM REFERÊNCIA, O(S)SERVIDORES RELACIONADOS NO PRESENTE ANEXO." & String6(92, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| ____________________ __, __ DE ______________ DE _______ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 7 - ASSINATURA(S) : ____________________________________ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
    End Sub
    ''' <summary>
    ''' Anexo III footer, same layout with signature field 6.
    ''' </summary>
    Private Sub subImprimeRodapeAnexoIII()
        Dim locLinha As String

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
        locLinha = "| CERTIFICO QUE, CONFORME OS DOCUMENTO ARQUIVADOS NESTE ORGÃO OU ENTIDADE,FOI(RAM) ADMITIDOS(S), POR PROVIMENTO DERIVADO, NO TRIMESTRE EM REFERÊNCIA, O(S) SERVIDORES(S)" & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| RELACIONADO(S) NO PRESENTE ANEXO." & String6(133, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| ____________________ __, __ DE ______________ DE _______ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")

        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "| 6 - ASSINATURA(S) : ____________________________________ " & String6(109, " ") & "|"
        supImprimeLinha(locLinha, "")
        locLinha = "|" & String6(167, " ") & "|"
        supImprimeLinha(locLinha, "")

        locLinha = String6(169, String6(169, "-"))
        supImprimeLinha(locLinha, "")
    End Sub
    ''' <summary>
    ''' For the current snpProcesso row, adds one code 1 work-table row when the contract has at
    ''' least one HistoricoSalarial entry between the first days of the start and end competence
    ''' months. Several entries still give a single row, and previous regime and cargo are left
    ''' empty.
    ''' </summary>
    Private Sub VerificaAlteracaoFaixaSalarial()

        glbSQL = "SELECT * "
        glbSQL = glbSQL & " FROM HistoricoSalarial"
        glbSQL = glbSQL & " WHERE CdMatricula = " & snpProcesso("cdMatricula").Value & " and SqContrato = " & snpProcesso("Sqcontrato").Value
        glbSQL = glbSQL & " AND (dtHistorico between #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(locDtCompetenciaAte, "mm/dd/yyyy", 0, 0) & "#)"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpAlteracaoSalarial) Then Exit Sub
        ' With no entries, only the cursor is closed.
        If snpAlteracaoSalarial.EOF Then GoTo lPro

        incluiTabelaTemporaria(snpProcesso("nmPessoa").Value, locTipoRegime, locDescCargo, "", "", CDate(snpProcesso("dtAdmissao").Value), snpProcesso("nrCPF").Value, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, 1)

lPro:
        snpAlteracaoSalarial.Close()
    End Sub

    ''' <summary>
    ''' Looks for a MovimentoFuncao of the current contract whose DtInicio to DtFim span contains
    ''' dtDe or dtAte, using glbDtRef for either when it is not a date. When found, adds a code 3
    ''' row: the movement's regime and function as the current situation and the employee's own
    ''' regime and cargo as the previous one. Only the first matching movement is used.
    ''' </summary>
    Private Sub VerificaMovimentoFuncao()

        glbSQL = "SELECT  * "
        glbSQL = glbSQL & " FROM MovimentoFuncao "
        glbSQL = glbSQL & " WHERE cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpProcesso("Sqcontrato").Value
        ' Only the two bounds are tested, so a movement that starts and ends strictly inside the
        ' period contains neither bound and is not found.
        glbSQL = glbSQL & " AND ((#" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN DtInicio AND DtFim)"
        glbSQL = glbSQL & " OR    (#" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN DtInicio AND DtFim))"

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpMovimentoFuncao) Then Exit Sub
        If snpMovimentoFuncao.EOF Then GoTo lPro
        ' Regime is tpRegimeContrato of the movement's employment link. The function description
        ' comes from the cargo table, looking up cdFuncao as cdCargo.
        locTipoRegimeMovimentoFuncao = BuscaDescricao("VinculoEmpregaticio", snpMovimentoFuncao("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "tpRegimeContrato", "")
        locDescCargoMovimentoFuncao = BuscaDescricao("cargo", snpMovimentoFuncao("cdFuncao").Value, "cdCargo", "dsCargo", "")
        incluiTabelaTemporaria(snpProcesso("nmPessoa").Value, locTipoRegimeMovimentoFuncao, locDescCargoMovimentoFuncao, locTipoRegime, locDescCargo, CDate(snpProcesso("dtAdmissao").Value), snpProcesso("nrCPF").Value, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, 3)
lPro:
        snpMovimentoFuncao.Close()
    End Sub

    ''' <summary>
    ''' Adds a code 5 row when the caller passes True, that is, a reintegration date on or after
    ''' dtDe. False adds nothing.
    ''' </summary>
    Private Sub VerificaReintegracao(ByVal parDtReintegracao As Boolean)

        If parDtReintegracao Then
            incluiTabelaTemporaria(snpProcesso("nmPessoa").Value, locTipoRegime, locDescCargo, "", "", CDate(snpProcesso("dtAdmissao").Value), snpProcesso("nrCPF").Value, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, 5)
        End If
    End Sub

    ''' <summary>
    ''' Builds Anexo III in two phases. First, each employee of the organogram who passes the common
    ''' filters goes through the salary, transfer, function and reintegration checks, and each check
    ''' may add a row to a temporary work table. Then that table is read and printed, and finally
    ''' dropped. Return values follow GeraAnexoI; a failed table creation or work-table query also
    ''' returns 0.
    ''' </summary>
    Private Function GeraAnexoIII() As Int16
        Dim locLinha As String = ""
        pnlAviso.Caption = "Aguarde... Gerando Anexo III. "
        GeraAnexoIII = 0
        LocTotalReg = 0
        locRegProcesso = 0
        'Inicializa a chave para aquardar o CPF + data de Nascimento
        LocChaveAnt = ""
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, CONC_ConcursoFuncionario.cdInscricao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo, CONC_ConcursoFuncionario "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
        ' No competition or date condition in this query; period filtering happens inside the
        ' individual checks.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "


        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpProcesso) Then Exit Function
        If snpProcesso.EOF Then
            supSMsgBox("Não existe dados para Impressão!", vbExclamation)
            Exit Function
        End If
        ' Timer6 gives seconds since midnight, formatted to six digits: a run at 45296.4 seconds
        ' uses TMP045296.
        LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
        ' The table must exist before any check inserts into it. If creation fails, the function
        ' returns 0 before the report starts.
        If Not CriaTabelaTemp() Then Exit Function

        If Not supInicializaRelatorio(242&, "<@" & glbNomeEmpresa & "@>" & "<@Relatório Anexo III@>" & "<@@>" & "<@" & "@>", Nothing) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            GoTo LFIM
        End If

        supImprimeLinha(locLinha, "")
        supTrataParametrosRelatorio("<SR>")

        locLinha = Space(142)
        subImprimeCabecalhoAnexoIII()
        LocSqMatricula = 0
        ' Filtering matches the first two reports (status, admission after dtAte, termination,
        ' repeated person) but has no transfer skip. Transfers are recorded as rows by
        ' VerificaTransferencia instead.
        Do While Not snpProcesso.EOF
            If locCancela Then Exit Do
            '-- Faz com que a aplicação respire
            DoEvents6()
            LocTotalReg += 1
            '-- Exibe a situação de processamento
            pnlAviso.Caption = "Aguarde...Gerando Anexo III " & LocTotalReg & " de " & snpProcesso.RecordCount
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo LPRO
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo LPRO
            End If
            If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then GoTo LPRO
            If IsDate6(snpProcesso("dtRescisao").Value) Then GoTo LPRO
            If LocChaveAnt = "" Then
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            ElseIf LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value) Then
                'não deixa imprimir o mesmo funcionário mais de uma vez
                GoTo LPRO
            Else
                LocChaveAnt = CStr(snpProcesso("nrCPF").Value) & CStr(snpProcesso("DtNascimento").Value)
            End If
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            LocInTransfer = ""
            ' The employee's current regime and cargo are looked up once here and used by all four
            ' checks below. They appear as the current situation, or as the previous one for
            ' function movements.
            locTipoRegime = BuscaDescricao("VinculoEmpregaticio", snpProcesso("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "tpRegimeContrato", "")
            locDescCargo = BuscaDescricao("cargo", snpProcesso("cdCargo").Value, "cdCargo", "dsCargo", "")
            '                       altera faixa salarial do empregado
            VerificaAlteracaoFaixaSalarial()
            '                       cedido para outra empresa do grupo
            VerificaTransferencia()
            '                       verificar se o servidor trabalhou no ultimo mes fora do orgao como do movimento função
            VerificaMovimentoFuncao()
            '                       verificar se o servidor foi anteriormente demitido mas com data de aviso menor
            '                       que data inicial desta seleção

            Dim locDtReintegracao As Boolean
            ' A null reintegration date, or one before dtDe, gives False; any other date adds a
            ' reintegration row.
            If Not IsNull(snpProcesso("dtReintegracao").Value) Then
                locDtReintegracao = True
                If CDate6(snpProcesso("dtReintegracao").Value) < CDate6(LocDtInicio) Then
                    locDtReintegracao = False
                End If
            Else
                locDtReintegracao = False
            End If

            VerificaReintegracao(locDtReintegracao)


LPRO:
            snpProcesso.MoveNext()
        Loop

        ' The second phase reads the work table with no ORDER BY. Numbering restarts from
        ' LocSqMatricula, which is still 0 because the first phase prints nothing.
        glbSQL = "Select * FROM " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snOpenDynamic, glbPlataforma, snpTabelaTemp) Then Exit Function

        Do While Not snpTabelaTemp.EOF
            'Nome
            LocSqMatricula += 1
            locLinha = ""
            locLinha = "|" & Format6(LocSqMatricula, "0000", 0, 0) & "|"
            ' Same fixed-width pattern as the other reports, with widths 4, 27, 14, 9, 12, 5, 13,
            ' 11, 11, 11, 16, 10 and 12 plus 14 bars, giving 169 columns.
            locLinha = locLinha & Mid(snpTabelaTemp("dsNome").Value, 1, 27) & Space(27 - Len6(Mid(snpTabelaTemp("dsNome").Value, 1, 27))) & "|"

            'CPF
            LocNrCPF = Format6(snpTabelaTemp("nrCPF").Value, "000\.000\.000\-00", 0, 0)
            locLinha = locLinha & LocNrCPF & Space(14 - (Len6(Mid(LocNrCPF, 1, 14)))) & "|"

            ' The joined mask is nine zeros, the same as "000000000" used for the padding, so a
            ' number of up to nine digits gets no padding.
            locLinha = locLinha & Format6(snpTabelaTemp("cdMatricula").Value, "0000" & "0" & "0" & "0" & "0", 0, 0) & Space(9 - (Len6(Mid(Format6(snpTabelaTemp("cdMatricula").Value, "000000000", 0, 0), 1, 9)))) & "|"

            'Forma Provimento
            locLinha = locLinha & String6(6, " ") & Format6(snpTabelaTemp("cdFormaProvimento").Value, "0" & "0" & "0" & "0" & "0" & "0", 0, 0) & "|"

            'Situação Atual - Tipo de Regime
            locLinha = locLinha & String6(2, " ") & snpTabelaTemp("tpRegime").Value & Space(3 - (Len6(Mid(snpTabelaTemp("tpRegime").Value, 1, 3)))) & "|"

            'Nome do cargo
            locLinha = locLinha & Mid(snpTabelaTemp("dsCargo").Value, 1, 13) & Space(13 - (Len6(Mid(snpTabelaTemp("dsCargo").Value, 1, 13)))) & "|"

            'Data Ingresso
            If IsNull(snpTabelaTemp("dtIngressoCargo").Value) Then
                locLinha = locLinha & String6(18, " ") & "|"
            Else
                ' A ten-character date plus one blank fills the 11-wide ingress column.
                locLinha = locLinha & snpTabelaTemp("dtIngressoCargo").Value & Space(11 - (Len6(Mid(snpTabelaTemp("dtIngressoCargo").Value, 1, 11)))) & "|"
            End If

            ' The previous regime goes after four blanks, cut or padded to 7. It is empty for rows
            ' with codes 1, 2 and 5.
            locLinha = locLinha & String6(4, " ") & Mid(snpTabelaTemp("tpRegimeAnterior").Value, 1, 7) & Space(7 - (Len6(Mid(snpTabelaTemp("tpRegimeAnterior").Value, 1, 7)))) & "|"

            locLinha = locLinha & Mid(snpTabelaTemp("dsCargoAnterior").Value, 1, 11) & Space(11 - (Len6(Mid(snpTabelaTemp("dsCargoAnterior").Value, 1, 11)))) & "|"

            'Nº Edital
            locLinha = locLinha & Space(16 - Len6(Mid(snpTabelaTemp("nrEdital").Value, 1, 16))) & Mid(snpTabelaTemp("nrEdital").Value, 1, 16) & "|"
            'Classificação
            locLinha = locLinha & Space(10 - Len6(Mid(Format6(snpTabelaTemp("nrClassificacaoConcurso").Value, "0000", 0, 0), 1, 10))) & Mid(Format6(snpTabelaTemp("nrClassificacaoConcurso").Value, "0000", 0, 0), 1, 10) & "|"

            ' A null inclusion date, meaning no competition record, prints as 12 blanks.
            If IsNull(snpTabelaTemp("dtIngressoConcurso").Value) Then
                locLinha = locLinha & String6(12, " ") & "|"
            Else
                locLinha = locLinha & Mid(snpTabelaTemp("dtIngressoConcurso").Value, 1, 12) & Space(12 - (Len6(Mid(snpTabelaTemp("dtIngressoConcurso").Value, 1, 12)))) & "|"
            End If
            supImprimeLinha(locLinha, "")
            snpTabelaTemp.MoveNext()
        Loop
        snpTabelaTemp.Close()
        subImprimeRodapeAnexoIII()
        supFinalizaRelatorio(Nothing)
        ExcluiTabelaTemp()


        'FIM da seleção dos registros

LFIM:
        If Not locCancela Then
            GeraAnexoIII = CShort(True)
            Exit Function
        End If

    End Function


#Region " Funções e Procedures Internas "

    ''' <summary>
    ''' Creates the Anexo III work table named by LocNomeTabela in the work database. Returns True
    ''' (-1) on success and False (0) when the statement fails or raises, since both paths land on
    ''' Trata_Erro.
    ''' </summary>
    Private Function CriaTabelaTemp() As Int16
        CriaTabelaTemp = True
        On Error GoTo Trata_Erro

        ' Column sizes bound what incluiTabelaTemporaria may insert: names up to 50 characters,
        ' regimes 1, cargo descriptions 30. CPF and matrícula are stored as DOUBLE numbers.
        glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
        glbSQL = glbSQL & "dsNome VARCHAR(50),"
        glbSQL = glbSQL & "nrCPF DOUBLE,"
        glbSQL = glbSQL & "cdMatricula DOUBLE,"
        glbSQL = glbSQL & "cdFormaProvimento SMALLINT,"
        glbSQL = glbSQL & "tpRegime VARCHAR(1),"
        glbSQL = glbSQL & "dsCargo VARCHAR(30),"
        glbSQL = glbSQL & "dtIngressoCargo DATETIME,"
        glbSQL = glbSQL & "tpRegimeAnterior VARCHAR(1),"
        glbSQL = glbSQL & "dsCargoAnterior VARCHAR(30),"
        glbSQL = glbSQL & "nrEdital VARCHAR(30),"
        glbSQL = glbSQL & "nrClassificacaoConcurso SMALLINT,"
        glbSQL = glbSQL & "DtIngressoConcurso DATETIME"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, snSole, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snOpenManual, glbPlataforma) Then GoTo Trata_Erro
        Exit Function

Trata_Erro:
        CriaTabelaTemp = False
    End Function

    ''' <summary>
    ''' Drops the work table. A failure is ignored.
    ''' </summary>
    Private Sub ExcluiTabelaTemp()
        glbSQL = "Drop Table " & LocNomeTabela
        If Not supCreateRecordset(glbSQL, snSole, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snOpenManual, glbPlataforma) Then Exit Sub
        Exit Sub
    End Sub

    ''' <summary>
    ''' Transfer check for Anexo III on the current snpProcesso row. It reads external transfers of
    ''' type E, F or L to another company dated in the year of dtDe, and adds a code 2 row unless
    ''' the return or loan rules below exclude it.
    ''' </summary>
    Private Sub VerificaTransferencia()

        glbSQL = "SELECT  DtTransferencia, inTransferencia "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value

        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSQL = glbSQL & " AND (HistoricoLotacao.TpTransferencia = ""E"""
        glbSQL = glbSQL & " OR HistoricoLotacao.TpTransferencia = ""F"""
        glbSQL = glbSQL & " OR HistoricoLotacao.TpTransferencia = ""L"")"
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snOpenDynamic, glbPlataforma) Then GoTo LPRO

        '               Se encontrar um registro no HistoricoLotacao
        '               verificar se existe outro registro no historicoLotacao em que o empregado foi devolvido.
        If Not glbSnapShot.EOF Then
            ' Only the first history row is examined. A return ("D") adds nothing when dated
            ' before the start month or after the end year, or when it falls in the end year at or
            ' before the end month. With months 3 to 5, a return in month 4 adds nothing and one
            ' in month 7 adds a row.
            If glbSnapShot("inTransferencia").Value = "D" Then ' Devolução
                If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) < Month(CDate6(LocDtInicio)))) OrElse Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                    GoTo LPRO
                End If
                If Year(CDate6(glbSnapShot("DtTransferencia").Value)) >= Year(CDate6(LocDtFim)) AndAlso Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then
                    GoTo LPRO
                End If
            ElseIf glbSnapShot("inTransferencia").Value = "O" Then ' Ônus
                ' A loan ("O") adds nothing when its month is after the start month, so with
                ' months 3 to 5 only a month-3 loan is recorded. A row with any other code is
                ' recorded.
                If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                    GoTo LPRO
                End If
            End If
            incluiTabelaTemporaria(snpProcesso("nmPessoa").Value, locTipoRegime, locDescCargo, "", "", CDate(snpProcesso("dtAdmissao").Value), snpProcesso("nrCPF").Value, snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, 2)
        End If
        glbSnapShot.Close()
LPRO:
        Exit Sub
    End Sub

#End Region

End Class
