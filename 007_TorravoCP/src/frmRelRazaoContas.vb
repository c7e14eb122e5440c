' Collects a management unit code, a date range inside the movement year and four balance-group
' checkboxes, then prints the ledger report built from those balances. Load marks the form with
' "#LIMPAR#" so that the first Paint clears it once. The Leave handlers validate each field as the
' user moves on. The print handler checks both dates again, requires at least one group, checks
' the monthly closing, logs the query and then calls subImprimeRelatorio, which fetches one
' container per group and feeds them to the report template. The locdtInicial and locdtFinal
' fields are passed to supValidaData and then read for the year, order and month checks.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.CP

Partial Public Class frmRelRazaoContas

    ''' <summary>
    ''' Group/unit helper used for lookup, validation and reading the defaulted record; it is
    ''' released on unload.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Passed to supValidaData whenever the initial date is checked; the final-date order test
    ''' compares against it.
    ''' </summary>
    Private locdtInicial As Date
    ''' <summary>
    ''' Passed to supValidaData for the final date; its month drives the monthly closing check
    ''' before printing.
    ''' </summary>
    Private locdtFinal As Date

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clearing is deferred to Paint through the Tag marker instead of being done here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supTornaLabelTransparente(Me)

        Me.Tag = "#LIMPAR#"

        Call supCentralizaForm(Me)

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Paint fires repeatedly, so the marker is reset before clearing, which limits
        ' supLimpaForm to one run per marker.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""

            Call supLimpaForm(Me)

            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' The form is hidden before the helper reference is dropped.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    ''' <summary>
    ''' Runs the permission test only when the helper accepts the code; glbPermissaoUG 9999 allows
    ''' any unit, otherwise only that unit, e.g. permission 12 with "0015" gives Val 15, which is
    ''' not 12, so a message is shown and focus returns.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If (glbPermissaoUG <> 9999) Then
                If (Val(mskcdUG.Text) <> glbPermissaoUG) Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Positions the modal calendar next to the field; when the computed left exceeds
    ''' Screen6.Height it is moved back by 2655. The text is replaced only if glbDtCalendario holds
    ''' a date after the dialog returns.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        glbDtCalendario = glbDtMovimento
        glbTopCalendario = CInt((mskdtFinal.Top + Me.Top) + 1260)
        glbLeftCalendario = CInt((mskdtFinal.Left + mskdtFinal.Width + Me.Left) + 270)
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = CStr(glbDtCalendario)
        End If

    End Sub

    Private Sub mskdtFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtFinal.KeyDown

        Select Case KeyCode
            Case 120
        End Select

    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        mskdtFinal.Text = mskdtFinal.Text

        ' Checks run only on a filled, valid date; the year must match the movement year, and the
        ' final date may not precede the initial one, e.g. initial day 10 and final day 5 of the
        ' same month give DateDiff -5, so the text is cleared and focus returns.
        If supValidaCampo(mskdtFinal) Then
            If supCampoPreenchido(mskdtFinal) Then
                If supValidaData(mskdtFinal, locdtFinal) = False Then
                    Call supVoltaCampo(mskdtFinal)
                Else
                    If Year(locdtFinal) <> Year(glbDtMovimento) Then
                        Call supSMsgBox("Ano Inválido.", vbExclamation)
                        Call supVoltaCampo(mskdtFinal)
                    Else
                        If (VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < 0 Then
                            Call supSMsgBox("Data Final Inválida.", vbExclamation)
                            mskdtFinal.Text = ""
                            Call supVoltaCampo(mskdtFinal)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same calendar positioning and read-back as the final-date button, applied to the initial
    ''' date.
    ''' </summary>
    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        glbDtCalendario = glbDtMovimento
        glbTopCalendario = CInt((mskdtInicial.Top + Me.Top) + 1260)
        glbLeftCalendario = CInt((mskdtInicial.Left + mskdtInicial.Width + Me.Left) + 270)
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = CStr(glbDtCalendario)
        End If

    End Sub

    Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown

        Select Case KeyCode
            Case 120
        End Select

    End Sub

    ''' <summary>
    ''' Same validation as the final date minus the order check; the initial date is not compared
    ''' against the final one here.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        mskdtInicial.Text = mskdtInicial.Text

        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then
                If supValidaData(mskdtInicial, locdtInicial) = False Then
                    Call supVoltaCampo(mskdtInicial)
                Else
                    If Year(locdtInicial) <> Year(glbDtMovimento) Then
                        Call supSMsgBox("Ano Inválido.", vbExclamation)
                        Call supVoltaCampo(mskdtInicial)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The dates are checked again because Leave may never have run; if either date is empty the
    ''' handler ends without a message.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If supCampoPreenchido(mskdtInicial) Then
            If supValidaData(mskdtInicial, locdtInicial) = False Then
                Call supVoltaCampo(mskdtInicial)
            Else
                If supCampoPreenchido(mskdtFinal) Then
                    If supValidaData(mskdtFinal, locdtFinal) = False Then
                        Call supVoltaCampo(mskdtFinal)
                    Else

                        ' Requires at least one of the four balance groups to be checked.
                        If chkAtivoFinanceiro.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkAtivoPermanente.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkPassivoFinanceiro.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkPassivoPermanente.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                            Call supSMsgBox("Deve ser selecionado pelo menos um filtro para impressão.", vbExclamation)
                            Call supVoltaCampo(chkAtivoFinanceiro)
                            Exit Sub
                        End If

                        Dim intNrUG As Short
                        Dim intNrMes As Short
                        Dim stdNrDataMaximaBloqueio As Boolean
                        Dim strMsgEstatistica As String

                        ' The unit code comes from Val of the text and the month from the final
                        ' date, so the closing check looks at the month that ends the range.
                        intNrUG = Val(mskcdUG.Text)
                        intNrMes = Month(locdtFinal)
                        stdNrDataMaximaBloqueio = False
                        strMsgEstatistica = ""

                        ' Printing continues only when the monthly closing check returns True; the
                        ' flag and message start as False and empty.
                        If fugEncerramentoMensalPodeEmitirRelatorio(intNrUG, intNrMes, stdNrDataMaximaBloqueio, strMsgEstatistica, False, False) = True Then

                            ' The button stays disabled after this point; Limpa enables it again.
                            ' If funIncluiLogConsulta returns False, no report runs and the button
                            ' remains disabled.
                            sbbButtonBar.ButtonEnabled("Imprime") = False

                            glbFuncao = Me.Caption
                            glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)
                            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                                ' subImprimeRelatorio sets the pointer back to default before
                                ' showing the report, and this line repeats that afterwards.
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                                subImprimeRelatorio()

                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                Call supLimpaForm(Me)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each container starts empty and is replaced only when its box is checked, so unchecked
    ''' groups reach the report as empty named containers. The queries receive the raw mask texts
    ''' rather than locdtInicial/locdtFinal, plus the intra-OFSS and level checkboxes as Booleans.
    ''' </summary>
    Private Sub subImprimeRelatorio()

        Dim clsFR As clsRelatorioDesenvolvimento

        Dim clsContainerAtivoFinanceiro As New clsContainer
        Dim clsContainerAtivoPermanente As clsContainer
        Dim clsContainerPassivoFinanceiro As clsContainer
        Dim clsContainerPassivoFinanceiroTotal As clsContainer
        Dim clsContainerPassivoPermanente As clsContainer
        Dim objSaldoContaContabil As New objSaldoContaContabil

        If chkAtivoFinanceiro.Value Then
            clsContainerAtivoFinanceiro = objSaldoContaContabil.ObterSaldoAtivoFinanceiro(mskcdUG.Text, mskdtInicial.Text, mskdtFinal.Text, chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked, chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked, glbMsg)
        End If

        ' The name is set after the possible replacement, so a returned container also carries it.
        clsContainerAtivoFinanceiro.Name = "AtivoFinanceiro"

        clsContainerAtivoPermanente = New clsContainer
        If chkAtivoPermanente.Value Then
            clsContainerAtivoPermanente = objSaldoContaContabil.ObterSaldoAtivoPermanente(mskcdUG.Text, mskdtInicial.Text, mskdtFinal.Text, chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked, chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked, glbMsg)
        End If
        clsContainerAtivoPermanente.Name = "AtivoPermanente"

        clsContainerPassivoFinanceiro = New clsContainer
        ' The total is fetched only together with the financial liabilities and is left unnamed.
        clsContainerPassivoFinanceiroTotal = New clsContainer
        If chkPassivoFinanceiro.Value Then
            clsContainerPassivoFinanceiro = objSaldoContaContabil.ObterSaldoPassivoFinanceiro(mskcdUG.Text, mskdtInicial.Text, mskdtFinal.Text, chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked, chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked, glbMsg)
            clsContainerPassivoFinanceiroTotal = objSaldoContaContabil.ObterTotalSaldoPassivoFinanceiro(mskcdUG.Text, mskdtInicial.Text, mskdtFinal.Text, chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked, chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked, glbMsg)
        End If
        clsContainerPassivoFinanceiro.Name = "PassivoFinanceiro"

        clsContainerPassivoPermanente = New clsContainer
        If chkPassivoPermanente.Value Then
            clsContainerPassivoPermanente = objSaldoContaContabil.ObterSaldoPassivoPermanente(mskcdUG.Text, mskdtInicial.Text, mskdtFinal.Text, chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked, chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked, glbMsg)
        End If
        clsContainerPassivoPermanente.Name = "PassivoPermanente"

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The empty test ignores the liabilities total container; any group with rows is enough to
        ' print.
        If clsContainerAtivoFinanceiro.Count = 0 And clsContainerAtivoPermanente.Count = 0 And clsContainerPassivoFinanceiro.Count = 0 And clsContainerPassivoPermanente.Count = 0 Then
            Call supSMsgBox("Não possui registros a serem impressos.", vbInformation)
        Else

            ' Creates report 950 from the RelRazaoContas.mrt template in portrait orientation.
            clsFR = fugCreateDevReport(950, "RelRazaoContas.mrt", -1, #12/30/1899#, #12/30/1899#, "", enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)

            ' Containers and variables are attached only when publishing the signers succeeds;
            ' otherwise nothing is shown and no message appears.
            If FugPublicarAssinantesRelatorio(clsFR, 950, -1, "") Then

                ' The XML_ names are the keys the template reads its five data sources from.
                clsFR.AdicionaContainer("XML_AtivoFinanceiro", clsContainerAtivoFinanceiro)
                clsFR.AdicionaContainer("XML_AtivoPermanente", clsContainerAtivoPermanente)
                clsFR.AdicionaContainer("XML_PassivoFinanceiro", clsContainerPassivoFinanceiro)
                clsFR.AdicionaContainer("XML_PassivoFinanceiroTotal", clsContainerPassivoFinanceiroTotal)
                clsFR.AdicionaContainer("XML_PassivoPermanente", clsContainerPassivoPermanente)

                clsFR.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
                ' Pads the unit code to four digits, e.g. "15" becomes "0015".
                clsFR.ConfiguraVariavel("cdUG", VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0))
                clsFR.ConfiguraVariavel("dsUG", mskcdUG.Description)
                clsFR.ConfiguraVariavel("dtInicial", mskdtInicial.Text)
                clsFR.ConfiguraVariavel("dtFinal", mskdtFinal.Text)
                clsFR.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                clsFR.MostraRelatorio()

                objSaldoContaContabil = Nothing

            End If

        End If

    End Sub

    ''' <summary>
    ''' Restores the defaults: the initial date is the first day of the movement month, and the
    ''' final date is one month later minus one day, e.g. movement month 04 gives 01/05 minus one
    ''' day, which is 30/04.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskdtInicial.Text = "01/" & VB6Methods.Format6(Month(glbDtMovimento), "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))
        mskdtFinal.Text = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(1, "00", 0, 0) & "/" & VB6Methods.Format6(Month(glbDtMovimento), "00", 0, 0) & "/" & CStr(Year(glbDtMovimento)))))

        ' Only the final date is validated into its field here; locdtInicial keeps its previous
        ' value until the initial date is checked again.
        Call supValidaData(mskdtFinal, locdtFinal)

        sbbButtonBar.ButtonEnabled("Imprime") = True

        chkConsideraMovIntraOFSS.Value = VBRUN.CheckBoxConstants.vbChecked
        chkAtivoFinanceiro.Value = VBRUN.CheckBoxConstants.vbChecked
        chkAtivoPermanente.Value = VBRUN.CheckBoxConstants.vbChecked
        chkPassivoFinanceiro.Value = VBRUN.CheckBoxConstants.vbChecked
        chkPassivoPermanente.Value = VBRUN.CheckBoxConstants.vbChecked

        ' Unrestricted users (9999) default to the creation unit; other users default to their
        ' permitted unit.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the helper's record for the defaulted code so it matches the field before the user
        ' edits it.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        chkListaNivel.Value = VBRUN.CheckBoxConstants.vbChecked

        Call supVoltaCampo(mskcdUG)

    End Sub

End Class
