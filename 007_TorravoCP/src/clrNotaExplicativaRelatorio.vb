' Maintains an explanatory note record for a group of management units, a report code, the fiscal
' year and a date range. The caller sets Relatorio and PeriodoSelecao before the form is
' activated. Form_Load binds glfDB to the NotaExplicativa table. The group code and the two dates
' are checked when each field is left. Leaving a valid final date runs a key lookup that either
' loads the existing row or prepares an insert. That lookup then locks the dates and enables
' Grava. Grava saves the row in glfDB and Exclui deletes it, each inside a transaction, and both
' need the lookup to have run first.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clrNotaExplicativaRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Used both for the group code search and for validating the typed group code.
    ''' </summary>
    Private glfGrupoUg As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Report code set through Relatorio. It is part of the record key and also picks the
    ''' attachment name in funRetornaNomeAnexo. A value of 0 counts as not informed in
    ''' Form_Activate.
    ''' </summary>
    Private glfCdRelatorio As Integer
    ''' <summary>
    ''' Created in Form_Load. It holds the current row from the lookup in mskdtFinal_Leave until
    ''' Grava or Exclui runs.
    ''' </summary>
    Private glfDB As clsContainerDB
    ''' <summary>
    ''' Chooses which date rules mskdtInicial_Leave and mskdtFinal_Leave apply.
    ''' </summary>
    Private glfPeriodoSelecao As enuPeriodoSelecaoNE

    Public WithEvents fraXML As SUControls.ISUFrame
    Public WithEvents fraNotaExplicativa As SUControls.ISUFrame
    Public WithEvents mskCdGrupoUG As SUControls.ISUMask
    Public WithEvents mskDtInicial As SUControls.ISUMask
    Public WithEvents mskDtFinal As SUControls.ISUMask
    Public WithEvents mskNomeArquivo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDsNotaExplicativa As SUControls.ISUMask

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_Load()

        ' The global help context is switched to 5010 only while help IDs are set on the controls,
        ' then restored so other forms keep their own context.
        Dim ContextIDAntigo As Integer
        ContextIDAntigo = glbContextIDFuncao
        glbContextIDFuncao = 5010
        Call subPoeHelpContexIdObjetos(Me.Form)
        glbContextIDFuncao = ContextIDAntigo

        Call supAtribuiPermissaoBotoes(Me.Form)
        Call supCentralizaForm(Me.Form)
        Call supTornaLabelTransparente(Me.Form)

        ' Outside ES the XML frame is hidden. On desktop the note frame moves up 855 units and the
        ' form shrinks by the same amount to close the gap.
        If glbUFPrefeitura <> "ES" Then
            fraXML.Visible = False

            If supAmbienteDesktop() Then
                With fraNotaExplicativa
                    .Top = .Top - 855
                End With
                With Me.Form
                    .Height = .Height - 855
                End With
            End If
        End If

        glfDB = New clsContainerDB
        glfDB.Inicializar("NotaExplicativa", enuBancoFinanceira.CP, TipoParametro.enuPrm0)
        ' These five key fields match the lookup filter in mskdtFinal_Leave and the fields written
        ' in sbbButtonBar_Grava.
        glfDB.CamposChave = "cdGrupoUnidadeGestora,cdRelatorio,dtAnoExercicio,dtInicial,dtFinal"

    End Sub

    Public Sub Form_Activate()

        ' For an Integer, comparing with Nothing means comparing with 0. So a Relatorio left
        ' unset, or set to 0, shows the message and closes the form on desktop.
        If glfCdRelatorio = Nothing Then
            Call supSMsgBox("Parâmetro 'Relatorio' não informado.", vbExclamation)
            If supAmbienteDesktop() Then sugFechaForm(Me.Form)
            Exit Sub
        End If

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        supFechaForm()

        glfGrupoUg = Nothing
        glfDB = Nothing

        glfCdRelatorio = Nothing
        glfPeriodoSelecao = Nothing

    End Sub

    ''' <summary>
    ''' The Short value is widened into the Integer field.
    ''' </summary>
    Public WriteOnly Property Relatorio As Short
        Set(value As Short)
            glfCdRelatorio = value
        End Set
    End Property

    Public WriteOnly Property PeriodoSelecao As enuPeriodoSelecaoNE
        Set(value As enuPeriodoSelecaoNE)
            glfPeriodoSelecao = value
        End Set
    End Property

    Public Sub mskCdGrupoUG_ButtonClick()
        glfGrupoUg.subConsulta_GrupoUnidadeGestora(mskCdGrupoUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Public Sub mskCdGrupoUG_Leave()

        ' Once the group code passes validation the field is locked, so the key cannot change.
        ' Only sbbButtonBar_Limpa unlocks it.
        If glfGrupoUg.funCritica_GrupoUnidadeGestora(mskCdGrupoUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            mskCdGrupoUG.Enabled = False
        End If

    End Sub

    Public Sub mskdtInicial_ButtonClick()

        Dim datCalendario As Date

        If VB6Methods.IsDate6(mskDtInicial.Text) Then
            datCalendario = VB6Methods.CDate6(mskDtInicial.Text)
        Else
            ' When the field holds no valid date, the calendar is opened with the zero date
            ' instead.
            datCalendario = #12/30/1899#
        End If

        If supAmbienteDesktop() Then
            ' The calendar is placed at the field's screen position, with the first day of the
            ' fiscal year passed in as well. The chosen date comes back through the global
            ' glbDtCalendario.
            Call sugMostraCalendario(Me.Form.Top + mskDtInicial.Top, Me.Form.Left + mskDtInicial.Left, datCalendario, VB6Methods.CDate6("01/01/" & glbExercicio))
        End If

        ' Whatever valid date glbDtCalendario holds is copied in. Outside desktop no calendar is
        ' shown, so this is the value the global already had.
        If VB6Methods.IsDate6(glbDtCalendario) Then mskDtInicial.Text = CStr(glbDtCalendario)

    End Sub

    Public Sub mskdtInicial_Leave()

        If supValidaCampo(mskDtInicial) Then
            If supCampoPreenchido(mskDtInicial) Then
                If supValidaData(mskDtInicial, mskDtInicial) Then
                    ' The initial date must fall in the fiscal year of the database. The same
                    ' check is repeated for the final date.
                    If Year(CDate(mskDtInicial.Text)) <> glbExercicio Then
                        Call supSMsgBox("Ano diferente do exerício da base.", vbExclamation)
                        Call supVoltaCampo(mskDtInicial)
                        Exit Sub
                    End If

                    ' Monthly modes need the first day of a month. The fixed-January and annual
                    ' modes need the literal text "01/01/" plus the year, so the comparison
                    ' depends on the exact mask format.
                    Select Case glfPeriodoSelecao
                        Case enuPeriodoSelecaoNE.enuSelMensal, enuPeriodoSelecaoNE.enuSelMensalUnico
                            If CDate(mskDtInicial.Text) <> fugRetornaPrimeiroDiaMes(CDate(mskDtInicial.Text)) Then
                                Call supSMsgBox("Informe o primeiro dia do mês.", vbExclamation)
                                Call supVoltaCampo(mskDtInicial)
                                Exit Sub
                            End If

                        Case enuPeriodoSelecaoNE.enuSelMensalInicioFixoJaneiro, enuPeriodoSelecaoNE.enuSelAnual
                            If mskDtInicial.Text <> "01/01/" & glbExercicio Then
                                Call supSMsgBox("Informe o primeiro dia do ano.", vbExclamation)
                                Call supVoltaCampo(mskDtInicial)
                            End If

                    End Select

                End If
            End If
        End If

    End Sub

    Public Sub mskdtFinal_ButtonClick()

        Dim datCalendario As Date

        If VB6Methods.IsDate6(mskDtFinal.Text) Then
            datCalendario = VB6Methods.CDate6(mskDtFinal.Text)
        Else
            datCalendario = #12/30/1899#
        End If

        If supAmbienteDesktop() Then
            Call sugMostraCalendario(Me.Form.Top + mskDtFinal.Top, Me.Form.Left + mskDtFinal.Left, datCalendario, VB6Methods.CDate6("01/01/" & glbExercicio))
        End If

        If VB6Methods.IsDate6(glbDtCalendario) Then mskDtFinal.Text = CStr(glbDtCalendario)

    End Sub

    Public Sub mskdtFinal_Leave()

        If supValidaCampo(mskDtFinal) Then
            ' Nothing continues unless the initial date is also filled, because the order check,
            ' the mode rules and the lookup all use both dates.
            If supCampoPreenchido(mskDtInicial) Then
                If supCampoPreenchido(mskDtFinal) Then
                    If supValidaData(mskDtFinal, mskDtFinal) Then
                        If Year(CDate(mskDtFinal.Text)) <> glbExercicio Then
                            Call supSMsgBox("Ano diferente do exerício da base.", vbExclamation)
                            Call supVoltaCampo(mskDtFinal)
                            Exit Sub
                        End If

                        ' IsDate guards the conversion of the initial text. A final date before
                        ' the initial date sends focus back to the final date.
                        If IsDate(mskDtInicial.Text) AndAlso CDate(mskDtInicial.Text) > CDate(mskDtFinal.Text) Then
                            Call supSMsgBox("Data inicial maior que a data final.", vbExclamation)
                            Call supVoltaCampo(mskDtFinal)
                            Exit Sub
                        End If

                        ' Rules by mode. Daily-single-month needs both dates in the same month
                        ' number; since both dates are in the same year, that means the same
                        ' calendar month. Daily-single needs identical text. Monthly modes need
                        ' the final date to be the last day of its month, and the single-month
                        ' variant also needs the same month. Annual needs the literal "31/12/"
                        ' plus the year.
                        Select Case glfPeriodoSelecao
                            Case enuPeriodoSelecaoNE.enuSelDiarioUnicoMes
                                If Month(CDate(mskDtInicial.Text)) <> Month(CDate(mskDtFinal.Text)) Then
                                    Call supSMsgBox("As datas inicial e final devem ser do mesmo mês.", vbExclamation)
                                    Call supVoltaCampo(mskDtFinal)
                                    Exit Sub
                                End If

                            Case enuPeriodoSelecaoNE.enuSelDiarioUnico
                                If mskDtInicial.Text <> mskDtFinal.Text Then
                                    Call supSMsgBox("As datas inicial e final devem ser iguais.", vbExclamation)
                                    Call supVoltaCampo(mskDtFinal)
                                    Exit Sub
                                End If

                            Case enuPeriodoSelecaoNE.enuSelMensal, enuPeriodoSelecaoNE.enuSelMensalUnico,
                                 enuPeriodoSelecaoNE.enuSelMensalInicioFixoJaneiro

                                If glfPeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico And
                                    Month(CDate(mskDtInicial.Text)) <> Month(CDate(mskDtFinal.Text)) Then
                                    Call supSMsgBox("As datas inicial e final devem ser do mesmo mês.", vbExclamation)
                                    Call supVoltaCampo(mskDtFinal)
                                    Exit Sub
                                End If

                                ' For example, a final date on day 30 of a 31-day month differs
                                ' from fugRetornaUltimoDiaMes and is rejected.
                                If CDate(mskDtFinal.Text) <> fugRetornaUltimoDiaMes(CDate(mskDtFinal.Text)) Then
                                    Call supSMsgBox("Informe o último dia do mês.", vbExclamation)
                                    Call supVoltaCampo(mskDtFinal)
                                    Exit Sub
                                End If

                            Case enuPeriodoSelecaoNE.enuSelAnual
                                If mskDtFinal.Text <> "31/12/" & glbExercicio Then
                                    Call supSMsgBox("Informe o último dia do ano.", vbExclamation)
                                    Call supVoltaCampo(mskDtFinal)
                                    Exit Sub
                                End If

                        End Select
                        ' The lookup filter covers all five key fields. Val turns the group code
                        ' text into a number, and funSQLAjustaData formats both dates for SQL.
                        glfDB.Servico = enumContainerDBServico.enuSelect
                        glfDB.Selecionar("cdGrupoUnidadeGestora = " & CStr(Val(mskCdGrupoUG.Text)) & " AND " &
                             "cdRelatorio = " & glfCdRelatorio & " AND " &
                             "dtAnoExercicio = " & glbExercicio & " AND " &
                             "dtInicial = " & funSQLAjustaData(mskDtInicial.Text) & " AND " &
                             "dtFinal = " & funSQLAjustaData(mskDtFinal.Text), "")

                        ' If the row exists, its values fill the form and Exclui is enabled. If
                        ' not, Insert puts the container into new-row mode so Grava adds a record.
                        If Not glfDB.Data.EOF Then
                            sbbButtonBar.Buttons("Exclui").Enabled = True
                            mskDtInicial.Text = glfDB("dtInicial").AsDate
                            mskDtFinal.Text = glfDB("dtFinal").AsDate
                            mskDsNotaExplicativa.Text = glfDB("dsNotaExplicativa").AsString
                            mskNomeArquivo.Text = glfDB("dsNomeArquivo").AsString
                        Else
                            glfDB.Data.Insert()
                        End If

                        ' After the lookup, Grava is enabled and both dates are locked, so the key
                        ' cannot drift away from the row held in glfDB.
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        mskDtInicial.Enabled = False
                        mskDtFinal.Enabled = False

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the row prepared by the lookup in mskdtFinal_Leave. Any runtime error, including the
    ''' one raised when Executar fails, jumps to TrataIncluir.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim datDtInicial As Object = Nothing
        Dim datDtFinal As Object = Nothing

        On Error GoTo TrataIncluir

        ' The dates are unlocked for validation, which also disables Grava. DoEvents lets the form
        ' repaint before the checks run.
        Call ControlaEnabled(True)
        VB6Methods.DoEvents6()

        If Not supValidaData(mskDtInicial, datDtInicial) Then
            Call supVoltaCampo(mskDtInicial)
            Exit Sub
        End If

        If Not supValidaData(mskDtFinal, datDtFinal) Then
            Call supVoltaCampo(mskDtFinal)
            Exit Sub
        End If

        If Trim(mskDtInicial.Text) <> "" And
           Trim(mskDtFinal.Text) <> "" Then
            ' A negative day difference means the final date is before the initial date.
            If VB6VariantMethods.DateDiff6("d", mskDtInicial.Text, mskDtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                Call supSMsgBox("Data final inválida!", vbExclamation)
                Call supVoltaCampo(mskDtFinal)
                Exit Sub
            End If
        End If

        ' Fields and buttons are locked while the save runs. A later lookup or Limpa re-enables
        ' them.
        Call ControlaEnabled(False)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        ' Update-or-insert mode writes the five key fields together with the note text and the
        ' file name.
        glfDB.Servico = enumContainerDBServico.enuUpdateInsert

        glfDB("cdGrupoUnidadeGestora").AsInteger = CInt(mskCdGrupoUG.Text)
        glfDB("cdRelatorio").AsInteger = glfCdRelatorio
        glfDB("dtAnoExercicio").AsInteger = glbExercicio
        glfDB("dtInicial").AsDate = CDate(mskDtInicial.Text)
        glfDB("dtFinal").AsDate = CDate(mskDtFinal.Text)
        ' Line breaks are removed from the note only when the state is RO.
        glfDB("dsNotaExplicativa").AsString = funRemoveQuebraLinha(mskDsNotaExplicativa.Text, glbUFPrefeitura)
        glfDB("dsNomeArquivo").AsString = funRetornaNomeAnexo(glfCdRelatorio, glbUFPrefeitura)

        ' If Executar fails, error 9999 is raised inside the transaction. The handler rolls back
        ' only when glbInTransacao shows a transaction is still open.
        Call sugBeginTrans()
        If Not glfDB.Executar() Then
            Err.Raise(9999, vbEmpty, "Não foi possível gravar.")
        End If
        Call sugCommitTrans()

        ' After the commit the form is cleared for the next entry.
        Call supLimpaForm(Me.Form)

        ' Jumping to Sair skips the error handler. Both paths restore the mouse pointer.
        GoTo Sair

TrataIncluir:

        If glbInTransacao Then
            Call sugRollback()
        End If

        Call supSMsgBox("Erro ao gravar:" & vbNewLine & Err.Description, vbCritical)

Sair:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Enables or disables the date and file name fields. Grava is forced off only when enabling;
    ''' when disabling, Grava is left unchanged.
    ''' </summary>
    Private Sub ControlaEnabled(ByVal parEstado As Boolean)

        mskDtInicial.Enabled = parEstado
        mskDtFinal.Enabled = parEstado
        mskNomeArquivo.Enabled = parEstado

        If parEstado = True Then
            sbbButtonBar.Buttons("Grava").Enabled = Not parEstado
        End If

    End Sub

    ''' <summary>
    ''' Deletes the row loaded by the last lookup, using the same transaction and rollback pattern
    ''' as sbbButtonBar_Grava.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataExcluir

        ' Nothing happens unless the user confirms the deletion.
        If Not supConfirmaExclusao() Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False

        glfDB.Servico = enumContainerDBServico.enuDelete

        Call sugBeginTrans()
        If Not glfDB.Executar() Then
            Err.Raise(9999, vbEmpty, "Não foi possível excluir.")
        End If
        Call sugCommitTrans()

        ' After the commit the form is cleared.
        Call supLimpaForm(Me.Form)

        GoTo Sair

TrataExcluir:
        If glbInTransacao Then
            Call sugRollback()
        End If
        Call supSMsgBox("Erro ao excluir:" & vbNewLine & Err.Description, vbCritical)
Sair:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Unlocks every key field, clears the form and returns focus to the group code. Grava stays
    ''' off until the next lookup.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        sbbButtonBar.Buttons("Grava").Enabled = False
        mskNomeArquivo.Enabled = True
        mskCdGrupoUG.Enabled = True
        mskDtInicial.Enabled = True
        mskDtFinal.Enabled = True
        Call supLimpaObjetosForm(Me.Form)
        Call supVoltaCampo(mskCdGrupoUG)

    End Sub

    ''' <summary>
    ''' For RO, every vbNewLine pair is removed from the note text. For any other state the text is
    ''' returned unchanged.
    ''' </summary>
    Private Function funRemoveQuebraLinha(ByVal parNotaExplicativa As String, ByVal parSGLEstado As String) As String
        If parSGLEstado = "RO" Then
            Return Replace(parNotaExplicativa, vbNewLine, "")
        Else
            Return parNotaExplicativa
        End If
    End Function

    ''' <summary>
    ''' Maps a report code to a fixed attachment file name, only for RO. Unlisted codes and every
    ''' other state return a single space, not an empty string.
    ''' </summary>
    Private Function funRetornaNomeAnexo(ByVal parCodArquivo As Short, ByVal parSGLEstado As String) As String

        Dim strNomeAnexo As String

        If parSGLEstado = "RO" Then
            Select Case parCodArquivo
                Case 520
                    strNomeAnexo = "01 – RREOBalancoOrcamentario.xml"
                Case 521
                    strNomeAnexo = "02 – RREOBalancoFuncao.xml"
                Case 524
                    strNomeAnexo = "03 – RREORecCorrenteLiquida.xml"
                Case 537
                    strNomeAnexo = "04 – RREODespesaReceitaRPPS.xml"
                Case 522
                    strNomeAnexo = "05 – RREOResultadoNominal.xml"
                Case 538
                    strNomeAnexo = "06 – RREOResultadoPrimario.xml"
                Case 523
                    strNomeAnexo = "07 – RREORestosAPagar.xml"
                Case 532
                    strNomeAnexo = "08 - RREOReceitasEDespesasMDE.xml"
                Case 526
                    strNomeAnexo = "09 – RREOOperacDeCreditoDespCapital.xml"
                Case 525
                    strNomeAnexo = "10 – RREOProjecaoAtuarial.xml"
                Case 533
                    strNomeAnexo = "11 – RREOAlienacaoAtivoAplicRecursos.xml"
                Case 531
                    strNomeAnexo = "12 – RREOReceitasEDespesasSaude.xml"
                Case 672
                    strNomeAnexo = "13 – RREOParcPublicPrivada.xml"
                Case 587
                    strNomeAnexo = "14 - RREODemonstrativoSimplificado.xml"
                Case 536
                    strNomeAnexo = "15 - RGFDespesaComPessoal.xml"
                Case 998
                    strNomeAnexo = "16 - RGFDespesaComPessoalDetalhada.xml"
                Case 527
                    strNomeAnexo = "17 - RGFDividaConsolidada.xml"
                Case 540
                    strNomeAnexo = "18 - RGFGarantiasEContragarantias.xml"
                Case 528
                    strNomeAnexo = "19 - RGFOperacoesDeCredito.xml"
                Case 564
                    strNomeAnexo = "20 - RGFDisponibilidadeDeCaixaERAP.xml"
                Case 539
                    strNomeAnexo = "21 - RGFDemonstrativoSimplificado.xml"
                Case 999
                    strNomeAnexo = "22 - ArqContCM.xml"
                Case Else
                    strNomeAnexo = " "
            End Select
        Else
            strNomeAnexo = " "
        End If

        Return strNomeAnexo

    End Function
End Class
