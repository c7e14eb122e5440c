' Runs the screen that calculates terminations ("Rescisão") and complementary terminations
' ("Rescisão Complementar"). Button-bar events are routed to employee selection, the calculation,
' or the financial-record lookup. Before a new run, CalculoInterrompido asks
' Verifica_Seguranca_Calculo whether an earlier run was interrupted, and either resumes it with
' InicioCalculo mode "I" or discards it. A fresh run checks its dates against glbDtRef and fills
' the shared glc* globals. It then calls CalculoMultiusuarioFecha, runs InicioCalculo mode "N"
' with Critica.txt open as file 1, builds the critique report and calls CalculoMultiusuarioAbre.
' The dadosSelecaoFuncionario object is shared by the selection dialog, the SQL filter and every
' calculation call.
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Public Class clrCalculoRescisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria shared by frmSeleciona, funSQLSelecao and InicioCalculo; Form_Load seeds
    ''' its dtDe/dtAte with the reference month.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Nonzero while a fresh calculation is running; it blocks cmdSeleciona_Click and a second
    ''' entry into cmdCalcula_Click.
    ''' </summary>
    Dim locProcessando As Short
    ''' <summary>
    ''' Holds 1 for a termination or 2 for a complementary termination; it picks the ficha type and
    ''' is compared with the type of an interrupted run.
    ''' </summary>
    Dim locTipoCalculo As Short
    ''' <summary>
    ''' Form_Load adds the items in order, so index 0 is "Rescisão" and index 1 is "Rescisão
    ''' Complementar".
    ''' </summary>
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Public WithEvents optSalarioIndicador As SUControls.ISUOptionButton
    Public WithEvents optSalarioRetroativo As SUControls.ISUOptionButton
    Public WithEvents optMovtoVariavel As SUControls.ISUOptionButton
    Public WithEvents OptMovtoInformado As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDataDe As SUControls.ISUMask
    Public WithEvents mskDataAte As SUControls.ISUMask
    Public WithEvents pnlFuncionario As SUControls.ISULabel
    Public WithEvents cmdCancela As SUControls.ISUCommandButton

    Public Sub cboTipoCalculo_Click()
        Try

            ' The four calculation options only matter for the complementary type (index 1), so
            ' they are hidden for index 0.
            If cboTipoCalculo.ListIndex = 1 Then
                optSalarioIndicador.Visible = True
                optSalarioRetroativo.Visible = True
                optMovtoVariavel.Visible = True
                OptMovtoInformado.Visible = True
            Else
                optSalarioIndicador.Visible = False
                optSalarioRetroativo.Visible = False
                optMovtoVariavel.Visible = False
                OptMovtoInformado.Visible = False

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoCalculo_Leave()
        Try

            ' Once the combo passes validation, the option is reset to 4; the checked button is
            ' only read back at Calcula time.
            If supValidaCampo(cboTipoCalculo) = False Then Exit Sub

            OptMovtoInformado_Click()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The four option handlers write GlcOpcaoCalculo, the shared value that InicioCalculo
    ''' receives: 1 indicator salary, 2 retroactive salary, 3 variable movement, 4 informed
    ''' movement.
    ''' </summary>
    Public Sub OptMovtoInformado_Click()
        Try

            GlcOpcaoCalculo = 4
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optMovtoVariavel_Click()
        Try

            GlcOpcaoCalculo = 3
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSalarioIndicador_Click()
        Try

            GlcOpcaoCalculo = 1
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optSalarioRetroativo_Click()
        Try

            GlcOpcaoCalculo = 2
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            ' parEvento is the caption of the clicked button, so these literals must match the
            ' button-bar captions exactly.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Calcula"
                    ' The option is refreshed from the checked button before the security check,
                    ' so a fresh run uses what the user sees.
                    AtualizaOpcaoCalculo_RescisaoComplementar()
                    ' Any nonzero result stops here, before any control has been disabled.
                    If VerificaSegurancaExecucaoCalculo() <> 0 Then
                        Exit Sub
                    End If
                    ' The controls are locked while the interruption check and the calculation
                    ' run, so the type and run cannot be changed midway; they are unlocked
                    ' afterwards whichever path was taken.
                    sbbButtonBar.Buttons("Calcula").Enabled = False
                    sbbButtonBar.Buttons("Seleciona").Enabled = False

                    cboTipoCalculo.Enabled = False

                    ' A True result means an interrupted run was resumed, discarded or is
                    ' blocking, so a new calculation starts only when none was found.
                    If Not CalculoInterrompido() Then
                        cmdCalcula_Click()
                    End If

                    cboTipoCalculo.Enabled = True
                    sbbButtonBar.Buttons("Calcula").Enabled = True
                    sbbButtonBar.Buttons("Seleciona").Enabled = True
                Case "Consulta a Ficha Financeira"
                    ' Closes this form first, then opens the financial record for the employees in
                    ' the current selection.
                    supFechaForm()
                    Dim tipoFicha As Enums.TipoCalculo = Nothing
                    ' locTipoCalculo comes from the last cmdCalcula_Click or CalculoInterrompido;
                    ' 1 opens the termination ficha, anything else the complementary one.
                    If locTipoCalculo = 1 Then
                        tipoFicha = Enums.TipoCalculo.TipoRescisao
                    Else
                        tipoFicha = Enums.TipoCalculo.TipoRescisaoComplementar
                    End If
                    GPForms.frmFichaFinanceira.Show(False, True, tipoFicha, dadosSelecaoFuncionario)
            End Select

        Catch e As Exception
            ' Unlike the other handlers, errors here are shown as a translated message box instead
            ' of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for the plain termination type; if no button reports Value, GlcOpcaoCalculo
    ''' keeps its previous value (1 from Form_Load or 4 from the combo's Leave).
    ''' </summary>
    Private Sub AtualizaOpcaoCalculo_RescisaoComplementar()

        If cboTipoCalculo.ListIndex = 0 Then
            Exit Sub
        End If

        ' The checks run in order 4, 3, 1, 2, so if more than one button reported Value the last
        ' match would win.
        If OptMovtoInformado.Value Then
            GlcOpcaoCalculo = 4
        End If
        If optMovtoVariavel.Value Then
            GlcOpcaoCalculo = 3
        End If
        If optSalarioIndicador.Value Then
            GlcOpcaoCalculo = 1
        End If
        If optSalarioRetroativo.Value Then
            GlcOpcaoCalculo = 2
        End If

    End Sub

    Private Sub cmdCalcula_Click()
        Try

            ' The "yyyy/mm" strings are zero-padded with the year first, so comparing them as text
            ' is chronological; with glbDtRef in March 2024, a De of "2024/02" is rejected.
            If VB6Methods.Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                supSMsgBox("Mês/Ano (De-Até) é menor que o mês de referência da folha.", 48)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If
            ' Only the reference month and the month after it are accepted: with March 2024,
            ' "2024/04" passes and "2024/05" is rejected.
            If VB6Methods.Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "yyyy/mm", 0, 0) Then
                supSMsgBox("Mês/Ano (De-Até) é maior que o mês de referência da folha (+1).", 48)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If
            ' This is an equality test, so the "mm/yyyy" order is enough; De and Até must fall in
            ' the same month.
            If VB6Methods.Format6(mskDataAte.FormattedText, "mm/yyyy", 0, 0) <> VB6Methods.Format6(mskDataDe.FormattedText, "mm/yyyy", 0, 0) Then
                supSMsgBox("Mês/Ano (De) e (Até) devem ser iguais.", 48)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            ' Day-level order check; since both dates are in one month, this only catches Até
            ' earlier than De inside that month.
            If VB6Methods.Format6(mskDataAte.FormattedText, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mskDataDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data (Até) menor do que a Data (De).", 48)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            glcDtInicioCalculo = mskDataDe.FormattedText
            glcDtFimCalculo = mskDataAte.FormattedText

            ' Maps the combo to GlcTipoCalculo and to the module name that the financial-record
            ' lookup uses.
            If cboTipoCalculo.ListIndex = 0 Then
                GlcTipoCalculo = 1
                glbFichaFinanceirainModulo = "Rescisao"
            Else
                GlcTipoCalculo = 2
                glbFichaFinanceirainModulo = "RescisaoComplementar"
            End If
            locTipoCalculo = GlcTipoCalculo

            ' The lookup stays disabled until the run ends and VerificaConsultaFichaFinanceira
            ' confirms there is data.
            sbbButtonBar.Buttons("Consulta a Ficha Financeira").Enabled = False

            DeletaTabelaConsultaFichaFinanceira()

            ' Skipped when the form caption contains "(Consulta)"; a filtering option of "M"
            ' passes -1, any other passes 0. A failure aborts before locProcessando is set.
            If InStr(Form.Text, "(Consulta)") = 0 Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                    If Not CalculoMultiusuarioFecha(-1) Then
                        supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção de Tabelas de Cálculo.", 48)
                        Exit Sub
                    End If
                Else
                    If Not CalculoMultiusuarioFecha(0) Then
                        supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção de Tabelas de Cálculo.", 48)
                        Exit Sub
                    End If
                End If
            End If

            ' Re-entry guard; it returns without touching the buttons or the open file.
            If locProcessando Then
                Exit Sub
            End If

            ' A fresh run starts the sequence at 1; the resume path reads it from the interrupted
            ' run's saved record instead.
            glcSqHabilitacao = 1

            ' First day of the De month, e.g. De "15/04/2024" gives "01/04/2024"; the
            ' complementary filter takes its month and year from it.
            glcDataCalculo = "01/" + VB6Methods.Format6(mskDataDe.FormattedText, "mm/yyyy", 0, 0)
            ' Cleared so that no leftover resume data from an earlier check reaches the fresh run.
            glcSQLCalculo = ""

            locCancelaCalculo = False

            locProcessando = True

            pnlFuncionario.Caption = "Inicializando"

            supLogAtualizacao(sbbButtonBar.Menu, "ALT Cálculo-Tipo:" + Trim(cboTipoCalculo.Text) + " ;Datade:" + mskDataDe.FormattedText + " ;DataAté:" + mskDataAte.FormattedText)

            ' Opens file number 1 for output in the company directory; it stays open during
            ' InicioCalculo and is closed before the critique report is built.
            VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() + "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            Dim locDtRefHold As String

            locDtRefHold = glbDtRef

            ' Builds the employee filter from the selection; the text from the fifth character on
            ' is kept, and the clauses below are appended to it.
            glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            glcSQL = Mid(glcSQL, 5)

            ' The EXISTS subquery keeps only employees with a termination-history row for the same
            ' matrícula and contract; the left join adds the complementary rows.
            glcSQL = glcSQL + " and exists (Select cdMatricula, sqContrato From HistoricoRescisao left join HISTORICO_RESCISAO_COMP "
            glcSQL = glcSQL + " ON HISTORICO_RESCISAO_COMP.CD_MATRICULA = HISTORICORESCISAO.cdMatricula "
            glcSQL = glcSQL + " and HISTORICO_RESCISAO_COMP.SQ_CONTRATO = HISTORICORESCISAO.sqContrato"
            glcSQL = glcSQL + " Where (HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
            glcSQL = glcSQL + " and HistoricoRescisao.sqContrato = Funcionario.sqContrato)"

            ' Type 1 requires the history's termination date to equal the employee's, with the
            ' term date in the same month and year. Type 2 instead matches the complementary
            ' competence, e.g. "01/04/2024" gives month 4 and year 2024.
            If GlcTipoCalculo = 1 Then
                glcSQL = glcSQL + " and HistoricoRescisao.dtRescisao = Funcionario.dtRescisao"
                glcSQL = glcSQL + " and (month(HistoricoRescisao.dtTermoRescisao) = month(HistoricoRescisao.dtRescisao)"
                glcSQL = glcSQL + " and year(HistoricoRescisao.dtTermoRescisao) = year(HistoricoRescisao.dtRescisao))"
            Else
                glcSQL = glcSQL & " and (HISTORICO_RESCISAO_COMP.NR_MES_COMPETENCIA =" & Month(CDate(glcDataCalculo))
                glcSQL = glcSQL & " and HISTORICO_RESCISAO_COMP.NR_ANO_COMPETENCIA =" & Year(CDate(glcDataCalculo)) & ")"
            End If

            ' Closes the EXISTS parenthesis opened by the first appended clause.
            glcSQL = glcSQL + ")"

            ' Restores glbDtRef to the value it had before funSQLSelecao ran.
            glbDtRef = locDtRefHold

            locTabelaWorkCalculo = "Funcionario"

            ' Mode "N" starts a new run with the current option, selection and the glcSQL built
            ' above.
            InicioCalculo("N", Form, GlcOpcaoCalculo, 0, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)


            ' Cleared only after InicioCalculo returns normally; on an exception the Catch runs
            ' instead.
            locProcessando = False

            VB6FileMethods.FileClose6(1)

            'Geração do Relatório de Critica
            If GlcTipoCalculo = 1 Then
                VerificaCriticas("Rescisão", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
            Else
                VerificaCriticas("Rescisão Complementar", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
            End If
            ' Mirrors the earlier CalculoMultiusuarioFecha call, but only for the non-"M" case and
            ' outside "(Consulta)" mode.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                If InStr(Form.Text, "(Consulta)") = 0 Then
                    CalculoMultiusuarioAbre()
                End If
            End If

            If VerificaConsultaFichaFinanceira() Then
                sbbButtonBar.Buttons("Consulta a Ficha Financeira").Enabled = True
            End If

            supVoltaCampo(sbbButtonBar)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Interruption check with the same saved-record parsing as CalculoInterrompido; it also
    ''' enables Cancela and always closes the form when the types differ.
    ''' </summary>
    Private Sub cmdCalcula_Enter()
        Try

            If cboTipoCalculo.ListIndex = 0 Then
                GlcTipoCalculo = 1
            Else
                GlcTipoCalculo = 2
            End If
            locTipoCalculo = GlcTipoCalculo

            ' Returns "" when nothing is pending. Otherwise its fields are split on "@" in this
            ' order: type, sequence, calculation date, SQL, start date, end date.
            glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)

            If glcSQLCalculo = "" Then
                Exit Sub
            End If

            ' Each Mid/InStr pair takes the text before the next "@" and then drops it together
            ' with the separator. The end date is also read up to an "@", so the record must end
            ' with a separator after it.
            GlcTipoCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSqHabilitacao = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDataCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSQL = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtInicioCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtFimCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)


            mskDataDe.Text = glcDtInicioCalculo
            mskDataAte.Text = glcDtFimCalculo
            sbbButtonBar.Buttons("Calcula").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            sbbButtonBar.Buttons("Cancela").Enabled = True

            ' Resuming is offered only when the pending run is the same type the user chose;
            ' otherwise the form is closed until that run is finished.
            If locTipoCalculo = GlcTipoCalculo Then
                If supFMsgBox("O último processo de cálculo foi interrompido. Deseja continuá-lo?", 36, 0) = vbYes Then
                    VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() + "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    locTabelaWorkCalculo = "Funcionario"
                    ' Mode "I" resumes the saved run from the restored globals; this path always
                    ' labels the report "Rescisão".
                    InicioCalculo("I", Form, GlcOpcaoCalculo, 0, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)
                    glcSQLCalculo = ""
                    locProcessando = False
                    VB6FileMethods.FileClose6(1)

                    'Geração do Relatório de Critica
                    VerificaCriticas("Rescisão", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)

                Else

                    ' Declining calls Atualiza_Seguranca_Calculo with "S" and
                    ' AtualizaHabilitacaoCalculo with "C" for the current filtering option, then
                    ' unlocks the buttons.
                    Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
                    AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    sbbButtonBar.Buttons("Calcula").Enabled = True
                    sbbButtonBar.Buttons("Seleciona").Enabled = True
                    sbbButtonBar.Buttons("Cancela").Enabled = True
                End If
            Else
                supSMsgBox("O último processo (" + BuscaDescricao("TipoCalculo", CStr(GlcTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "") + ") foi interrompido. Para liberar, você deve concluí-lo.", 16)
                supFechaForm()
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only sets locCancelaCalculo after the user confirms; it does not stop anything directly.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try

            If supFMsgBox("Confirma o cancelamento?", 36, 0) = vbYes Then
                locCancelaCalculo = True
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try

            ' Selection is blocked while a fresh calculation is running.
            If locProcessando Then
                Exit Sub
            End If

            ' Sets up the selection dialog before showing it: no dismissed employees, and the
            ' De/Até dates shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" 'Somente as Marcadas
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S" 'Data de Até
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N" 'Não mostra seleção por funcao

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Once the dialog returns, the function filter and inDemitidosMes are reset, and the
            ' chosen dates are copied into the masks.
            dadosSelecaoFuncionario.inFuncao = Nothing
            dadosSelecaoFuncionario.inDemitidosMes = -1
            mskDataDe.Text = dadosSelecaoFuncionario.dtDe
            mskDataAte.Text = dadosSelecaoFuncionario.dtAte

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Refuses to load while frmRescisao or frmRescisaoColetiva is open; on desktop, BeginInvoke
    ''' delays Close until the load handler has finished.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim frmAberto As System.Windows.Forms.Form = FormularioAberto(Of frmRescisao)()
            If frmAberto IsNot Nothing Then
                supSMsgBox("Para calcular a rescisão, é necessário fechar a funcionalidade " & frmAberto.Text & ".", 48)
                If supAmbienteDesktop Then
                    CObj(Form).BeginInvoke(Sub() CObj(Form).Close())
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Dim frmColetivaAberto As System.Windows.Forms.Form = FormularioAberto(Of frmRescisaoColetiva)()
            If frmColetivaAberto IsNot Nothing Then
                supSMsgBox("Para calcular a rescisão, é necessário fechar a funcionalidade Rescisão Coletiva.", 48)
                If supAmbienteDesktop Then
                    CObj(Form).BeginInvoke(Sub() CObj(Form).Close())
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The default range is the whole reference month: glbDtRef 01/03/2024 gives 01/03/2024
            ' to 31/03/2024 (plus one month, then minus one day).
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            mskDataDe.Text = glbDtRef
            mskDataAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

            cboTipoCalculo.AddItem("Rescisão", -1)
            cboTipoCalculo.AddItem("Rescisão Complementar", -1)
            ' Starts on the plain termination type with option 1.
            cboTipoCalculo.ListIndex = 0
            GlcOpcaoCalculo = 1


            SegurancaVerbaCalculoVerifica(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when an interrupted run was found and handled, whether resumed, discarded or
    ''' blocking; returns 0 when none exists, and the caller then starts a new run.
    ''' </summary>
    Function CalculoInterrompido() As Short

        CalculoInterrompido = Nothing

        ' Verificando se há um processo interrompido
        locTipoCalculo = GlcTipoCalculo


        ' locTipoCalculo keeps the requested type, because GlcTipoCalculo is overwritten by the
        ' parsed saved record; the record is split on "@" as in cmdCalcula_Enter.
        glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)

        If glcSQLCalculo <> "" Then

            CalculoInterrompido = True

            GlcTipoCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSqHabilitacao = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDataCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSQL = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtInicioCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtFimCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)


            mskDataDe.Text = glcDtInicioCalculo
            mskDataAte.Text = glcDtFimCalculo
            sbbButtonBar.Buttons("Calcula").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            cmdCancela.Enabled = True
            ' Temporary value; every branch below sets the result to True.
            CalculoInterrompido = False


            ' The same type allows resume or discard; a different pending type blocks and closes
            ' the form.
            If locTipoCalculo = GlcTipoCalculo Then
                If supFMsgBox("O último processo de Cálculo foi interrompido. Deseja continuá-lo?", 36, 0) = vbYes Then
                    VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() + "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    locTabelaWorkCalculo = "Funcionario"
                    InicioCalculo("I", Form, GlcOpcaoCalculo, 0, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)
                    glcSQLCalculo = ""
                    locProcessando = False
                    VB6FileMethods.FileClose6(1)
                    'Geração do Relatório de Critica
                    VerificaCriticas("Rescisão", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)

                    CalculoInterrompido = True
                Else
                    Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
                    AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    sbbButtonBar.Buttons("Calcula").Enabled = True
                    sbbButtonBar.Buttons("Seleciona").Enabled = True
                    cmdCancela.Enabled = True

                    ' Discarding here also calls CalculoMultiusuarioAbre for non-"M" filtering
                    ' outside "(Consulta)" mode.
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                        If InStr(Form.Text, "(Consulta)") = 0 Then
                            CalculoMultiusuarioAbre()
                        End If
                    End If

                    CalculoInterrompido = True
                End If
            Else
                ' Returns True so that the caller does not start a new run, then closes the form.
                supSMsgBox("O cálculo (" + BuscaDescricao("TipoCalculo", CStr(GlcTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "") + ") está em andamento. Para liberar, você deve concluí-lo.", 48)
                CalculoInterrompido = True
                supFechaForm()
            End If
        End If


    End Function

    ''' <summary>
    ''' Hands the form to the SUControlador base, which the inherited sup* helpers use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
