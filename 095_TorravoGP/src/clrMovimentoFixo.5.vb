' Event handlers for the fixed-movement screen. They switch field visibility from the checkboxes,
' check the verba and situation on leaving those fields, and show grid colours and tooltips from
' the LocMovimento array. The legal-act button and the calendar button pass data through globals:
' values are set before a modal form opens and read back after it closes. The legal-act flow
' writes to a temporary table named in glbItemSelect, reads it back after the modal, and may then
' copy the chosen act into locNomeTabela.
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary


Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    'DECLARACAO DE VARIAVEIS

    Public WithEvents cboSituacao As SUControls.ISUComboBox
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents chkSubstitui As SUControls.ISUCheckBox
    Public WithEvents chkGera As SUControls.ISUCheckBox
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents chkConsideraValor As SUControls.ISUCheckBox
    Public WithEvents txtIntervaloDe As SUControls.ISUMask
    Public WithEvents txtIntervaloAte As SUControls.ISUMask
    Public WithEvents chkDataInicio As SUControls.ISUCheckBox
    Public WithEvents mskDataDe As SUControls.ISUMask
    Public WithEvents mskDataAte As SUControls.ISUMask
    Public WithEvents txtValor As SUControls.ISUMask
    Public WithEvents mskDtInicioValidade As SUControls.ISUMask
    Public WithEvents msknrOcorrencia As SUControls.ISUMask
    Public WithEvents lbSituacao As SUControls.ISULabel
    Public WithEvents chkTodasVerbas As SUControls.ISUCheckBox
    Public WithEvents optValor As SUControls.ISUOptionButton
    Public WithEvents chkValor As SUControls.ISUCheckBox
    Public WithEvents chkOcorrencia As SUControls.ISUCheckBox
    Public WithEvents chkSituacao As SUControls.ISUCheckBox
    Public WithEvents optMatricula As SUControls.ISUOptionButton
    Public WithEvents lblNmFuncionario As SUControls.ISULabel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

    ''' <summary>
    ''' An empty verba sends the user back to the verba field before the situation is checked. An
    ''' empty situation defaults to list index 6. Consiste_Verba returns a message, and any
    ''' non-empty message counts as a rejection: the combo goes back to index 6 and keeps focus.
    ''' </summary>
    Sub cboSituacao_Leave()
        On Error GoTo TrataErro

        Dim variavel As String
        variavel = ""

        If mskcdVerba.Text = "" Then
            supVoltaCampo(mskcdVerba)
            Exit Sub
        End If

        If Not (supValidaCampo(cboSituacao) = True) Then Exit Sub

        If cboSituacao.Text = "" Then
            cboSituacao.ListIndex = 6
        End If

        variavel = Consiste_Verba(mskcdVerba.Text, funRetornaSituacao(cboSituacao.ListIndex))

        If variavel <> "" Then
            supSMsgBox(variavel, vbOKOnly + vbExclamation)
            cboSituacao.ListIndex = 6
            supVoltaCampo(cboSituacao)
            Exit Sub
        End If

        ' Only reached after the verba and situation pass. When Gera or Substitui is checked and
        ' locUtilizaAtoLegal is nonzero, the user is then sent to the legal-act button.
        Call ReabreArquivo()


        VB6Methods.Screen6.MousePointer = 0

        If (chkGera.Value = 1 Or chkSubstitui.Value = 1) And locUtilizaAtoLegal <> 0 Then
            supVoltaCampo(cmdAtoLegal)
        End If


        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The range fields take their visibility straight from the checkbox value, so they are shown
    ''' only while it is checked.
    ''' </summary>
    Sub chkConsideraValor_Click()
        On Error GoTo TrataErro

        txtIntervaloDe.Visible = chkConsideraValor.Value
        txtIntervaloAte.Visible = chkConsideraValor.Value
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Both dates are reset on every click, whether checking or unchecking. The end date is the
    ''' start plus one month minus one day, e.g. 01/03/2024 gives 01/03/2024 to 31/03/2024.
    ''' </summary>
    Sub chkDataInicio_Click()
        On Error GoTo TrataErro

        mskDataDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        mskDataAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
        mskDataDe.Visible = chkDataInicio.Value
        mskDataAte.Visible = chkDataInicio.Value
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The value, start date, occurrence, situation and legal-act controls are shown while either
    ''' Gera or Substitui is checked.
    ''' </summary>
    Sub chkGera_Click()
        On Error GoTo TrataErro

        txtValor.Visible = chkSubstitui.Value Or chkGera.Value
        mskDtInicioValidade.Visible = chkSubstitui.Value Or chkGera.Value
        msknrOcorrencia.Visible = chkSubstitui.Value Or chkGera.Value
        cboSituacao.Visible = chkSubstitui.Value Or chkGera.Value
        lbSituacao.Visible = cboSituacao.Visible

        cmdAtoLegal.Visible = chkSubstitui.Value Or chkGera.Value
        cmdAtoLegal.Enabled = chkSubstitui.Value Or chkGera.Value

        ' With Substitui checked, the all-verbas box is hidden. Otherwise, in value mode, each
        ' click flips its visibility from whatever it was, so the result depends on its prior
        ' state rather than on chkGera.
        If chkSubstitui.Value = 1 Then
            chkTodasVerbas.Visible = 0
        Else
            If optValor.Value = True Then
                If chkTodasVerbas.Visible Then
                    chkTodasVerbas.Visible = 0
                Else
                    chkTodasVerbas.Visible = 1
                End If
            End If
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors chkGera_Click for the shared fields. Here, though, the legal-act button and the
    ''' three replace-what checkboxes follow chkSubstitui alone.
    ''' </summary>
    Sub chkSubstitui_Click()
        On Error GoTo TrataErro
        txtValor.Visible = chkSubstitui.Value Or chkGera.Value
        mskDtInicioValidade.Visible = chkSubstitui.Value Or chkGera.Value
        msknrOcorrencia.Visible = chkSubstitui.Value Or chkGera.Value
        cboSituacao.Visible = chkSubstitui.Value Or chkGera.Value
        lbSituacao.Visible = cboSituacao.Visible

        chkValor.Enabled = chkSubstitui.Value
        chkOcorrencia.Enabled = chkSubstitui.Value
        chkSituacao.Enabled = chkSubstitui.Value

        cmdAtoLegal.Visible = chkSubstitui.Value
        cmdAtoLegal.Enabled = chkSubstitui.Value

        ' While Gera is checked, the all-verbas box and the three Checked states are left as they
        ' are.
        If chkGera.Value = 1 Then Exit Sub

        If chkSubstitui.Value = 1 Then
            chkTodasVerbas.Visible = 0
        Else
            chkTodasVerbas.Visible = 1
            ' Substitui is unchecked here, so this clears the three Checked states.
            chkSituacao.Checked = chkSubstitui.Value
            chkOcorrencia.Checked = chkSubstitui.Value
            chkValor.Checked = chkSubstitui.Value
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub chkSubstitui_Leave()
        On Error GoTo TrataErro

        ' On leaving an unchecked Substitui, the three sub-options are reset to 0, so no stale
        ' selection survives.
        If chkSubstitui.Value <> 1 Then
            chkValor.Value = 0
            chkOcorrencia.Value = 0
            chkSituacao.Value = 0
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub cmdAtoLegal_Click()
        On Error GoTo TrataErro

        Dim rsAtoPessoal As DAORecordset

        Dim rsAtoPessoal2 As DAORecordset

        ' Needs an occurrence count of at least 1 and a valid start date, because both are used
        ' below to build the period passed to the legal-act form.
        If Val(msknrOcorrencia.Text) <= 0 Or Not VB6Methods.IsDate6(mskDtInicioValidade.Text) Then
            supSMsgBox("Informe os dados da verba, data e ocorrência.", vbOKOnly + vbExclamation)
            supVoltaCampo(mskcdVerba)
            Exit Sub
        End If
        locClickAto = True

        'PARA NAO TER PROBLEMA COM A GRAVACAO DA LINNA 23 DO GRID
        VB6Methods.DoEvents6()

        ' In registration mode, a zero or empty glbCdMatricula leaves GlbCdMatriculaAtoL and
        ' GlbSqContratoAtoL at whatever they held before. In other modes both are forced to 0.
        If optMatricula.Value = True Then
            If Val(glbCdMatricula) > 0 Then
                GlbCdMatriculaAtoL = glbCdMatricula
                GlbSqContratoAtoL = glbSqContrato
            End If
        Else
            GlbCdMatriculaAtoL = 0
            GlbSqContratoAtoL = 0
        End If
        ' The temp table name comes from seconds since midnight padded to six digits, e.g. 3600
        ' gives TMP003600.
        LocNomeTabela2 = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        glbItemSelect = "MF@" & LocNomeTabela2 'nome tabela
        ' glbSQL briefly holds the period end date, the start plus the occurrence count in months.
        ' With start 01/01/2024, 3 occurrences and verba 12, glbItemSelect becomes
        ' MF@TMP003600@01/01/2024@01/04/2024@12.
        glbSQL = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
        glbItemSelect = glbItemSelect & ("@" & mskDtInicioValidade.FormattedText & "@" & glbSQL & "@" & Val(mskcdVerba.Text))
        GlbcdTipoMovimentoAto = 6
        GlbcdTipoEfetividade = 0
        glbDocumentoLegal.ChamaMovimento = 1
        glbDocumentoLegal.InModulo = "MF" 'MOVIMENTO FIXO
        ' This flag makes Form_Activate hand focus to the legal-act form while it is open.
        glbFrmMovimentoLegalIndividual = True
        glbNmModulo = "MOFI"
        Dim objFiltro = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
        supLePermissoesFuncao(Me.sbbButtonBar.Menu)

        Call supAbreFormModal(objFiltro, "", True)

        'CARREGA O ATO LEGAL PESSOAL
        glbSQL = "Select * from " & LocNomeTabela2
        ' After the modal closes, the temp table is read with the same registration, contract and
        ' type codes (6 and 0) set above, so only the act recorded for this context is found.
        glbSQL = glbSQL & " where cdMatricula =" & GlbCdMatriculaAtoL
        glbSQL = glbSQL & " and   sqContrato =" & GlbSqContratoAtoL
        glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & GlbcdTipoMovimentoAto
        glbSQL = glbSQL & " and   cdTipoEfetividade =" & GlbcdTipoEfetividade

        If Not (supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TpRSOpenStaticReadOnly, glbPlataforma, rsAtoPessoal)) Then
            Exit Sub
        End If

        With rsAtoPessoal
            If Not .EOF Then
                ' In value mode, the act found is applied to locNomeTabela. The UPDATE has no
                ' WHERE clause, so every row of that table gets the same document type,
                ' description, year, number and act code.
                If optValor.Value = True Then ' SE FOR DO TIPO VALOR, PEGA O ATO LEGAL PARA AS OUTRAS SEQUENCIAS
                    glbSQL = "Select * from " & locNomeTabela
                    glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato,sequencia"
                    If Not (supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TpRSOpenStaticReadOnly, glbPlataforma, rsAtoPessoal2)) Then
                        Exit Sub
                    End If

                    With rsAtoPessoal2
                        If Not .EOF Then
                            glbSQL = "UPDATE " & locNomeTabela & " SET "
                            glbSQL = glbSQL & "CdTipoDocumentoLegal = " & rsAtoPessoal("cdTipoDocumentoLegal").Value & ", "
                            ' Text values are wrapped in double quotes and their embedded quotes
                            ' doubled by supDuplicaAspas, so the built statement stays well
                            ' formed.
                            glbSQL = glbSQL & "DsTipoDocumentoLegal = """ & supDuplicaAspas(BuscaDescricao("TipoDocumentoLegal", rsAtoPessoal("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")) & """, "
                            glbSQL = glbSQL & "DtAnoDocumentoLegal = " & rsAtoPessoal("dtAnoDocumentoLegal").Value & ", "
                            glbSQL = glbSQL & "NrDocumentoLegal = """ & supDuplicaAspas(rsAtoPessoal("nrDocumentoLegal").Value) & ""","
                            glbSQL = glbSQL & "cdAtoPessoal = " & rsAtoPessoal("cdAtoPessoal").Value
                            If Not (supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TpRSCommand, glbPlataforma)) Then
                                Exit Sub
                            End If
                        End If
                    End With
                    rsAtoPessoal2.Close()
                End If
            End If
        End With
        rsAtoPessoal.Close()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failure to disable the form or focus the legal-act form pass
    ''' silently.
    ''' </summary>
    Sub Form_Activate()

        On Error Resume Next

        If glbFrmMovimentoLegalIndividual Then
            Me.Form.Enabled = False
            GPForms.frmCadastraAtoLegal.SetFocus()
        End If
    End Sub

    ''' <summary>
    ''' Clears the name label whenever the verba mask is emptied.
    ''' </summary>
    Sub mskcdVerba_Change()
        On Error GoTo TrataErro

        If mskcdVerba.Text = "" Then
            lblNmFuncionario.Caption = ""
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validation runs in order: the generic field check, then a filled check (an empty field is
    ''' accepted and skipped), then the date check on the same control.
    ''' </summary>
    Sub mskDataAte_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(mskDataAte) Then Exit Sub

        If Not supCampoPreenchido(mskDataAte) Then Exit Sub

        Call supValidaData(mskDataAte, mskDataAte)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub mskDataDe_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(mskDataDe) Then Exit Sub

        If Not supCampoPreenchido(mskDataDe) Then Exit Sub

        Call supValidaData(mskDataDe, mskDataDe)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is routed, to cmdSeleciona_Click; other events are ignored.
    ''' Errors go to a translated message box rather than supTrataErro.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(parEvento As String)
        On Error GoTo TrataErro

        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()
        End Select

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' In registration mode, a row whose LocMovimento index 4 is zero moves the cursor to grid
    ''' column 5. In the other mode, a zero index 1 moves it to column 1.
    ''' </summary>
    Private Sub TrgAto_Click()
        On Error GoTo TrataErro

        If optMatricula.Value = True Then
            If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                trgMovimento.ColumnIndex = 5
            End If
        Else
            If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                trgMovimento.ColumnIndex = 1
            End If
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Setting ReferenceRow first makes ColumnText read the row being painted. Column 15 "Sim" and
    ''' "Mov" get two yellow shades; any other value, or any error, keeps the default colours.
    ''' </summary>
    Sub trgMovimento_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        ' Se erro, apenas continua
        On Error GoTo FIM

        trgMovimento.ReferenceRow = Row

        If "Sim" = trgMovimento.ColumnText(15) Then
            FgColor = vbBlack
            BgColor = &H80FFFF 'Amarelo Claro
        End If

        If "Mov" = trgMovimento.ColumnText(15) Then
            FgColor = vbBlack
            BgColor = &HE0FFFF 'Amarelo Claro
        End If

FIM:
    End Sub

    Sub trgMovimento_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String)
        On Error GoTo TrataErro

        ' Tooltips are produced only for column 22.
        If Col = 22 Then

            'Caso a situcao nao esteja selecionada, posiciona a Coluna Situacao
            If optMatricula.Value = True Then
                If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 5
                End If
            Else
                If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1
                End If
            End If

            ' The registration and contract used for the lookup come from the current row, but
            ' only when its contract is above zero. A hyphenated registration loses the character
            ' before its last digit, e.g. "1234-5" becomes 12345.
            If Val(LocMovimento(2, trgMovimento.RowIndex)) > 0 Then
                If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                    LoccdMatricula = CInt(Mid(LocMovimento(1, trgMovimento.RowIndex), 1, VB6Methods.Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), VB6Methods.Len6(LocMovimento(1, trgMovimento.RowIndex)), 1))
                Else
                    LoccdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                End If
                GlbCdMatriculaAtoL = LoccdMatricula
                GlbSqContratoAtoL = LocMovimento(2, trgMovimento.RowIndex)
            End If
            ' An empty start-date cell is normalised to "" so the Format call below yields "". The
            ' date then falls back to midnight.
            If VB6VariantMethods.IsEmpty6(LocMovimento(7, Row)) Then LocMovimento(7, Row) = ""
            ' The observation text is used only when the current glfObservacoes record matches
            ' this verba, registration, contract, calculation type 9 and start month. Otherwise
            ' the row's LocMovimento index 29 text is shown.
            If glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, Row)) And glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And glfObservacoes.FieldByName("tpCalculo").AsInteger = 9 And glfObservacoes.FieldByName("dtInicioMovto").AsDate = CDate(If(VB6Methods.Format6(LocMovimento(7, Row), "mm/yyyy", 0, 0) = "", "00:00:00", VB6Methods.Format6(LocMovimento(7, Row), "mm/yyyy", 0, 0))) Then
                Value = glfObservacoes.FieldByName("dsObservacoes").AsString
            Else
                If glfObservacoes.FieldByName("cdVerba").AsInteger = 0 Then
                    Value = LocMovimento(29, Row)
                Else
                    Value = LocMovimento(29, Row)
                End If
            End If
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub cmdCancela_Click()
        On Error GoTo TrataErro

        Call Ativa_pnlImprime(False)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Only raises locCancelaProcesso; nothing in this handler stops any work itself.
    ''' </summary>
    Sub cmdCancelaProcesso_Click()
        On Error GoTo TrataErro


        locCancelaProcesso = True

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Any mouse movement over the cancel button resets the pointer to the default and calls
    ''' supVoltaCampo on that button.
    ''' </summary>
    Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = 0
        Call supVoltaCampo(cmdCancelaProcesso)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub mskDtInicioValidade_ButtonClick()
        On Error GoTo TrataErro

        ' The calendar opens on the reference date. On desktop, it is placed at the bottom-right
        ' corner of the date field.
        glbdtCalendario = VB6Methods.CDate6(glbDtRef)

        If supAmbienteDesktop() Then
            glbTopCalendario = Me.Form.Top + mskDtInicioValidade.Top + mskDtInicioValidade.Height
            glbLeftCalendario = Me.Form.Left + mskDtInicioValidade.Left + mskDtInicioValidade.Width
        End If

        ' Shown modally, so glbdtCalendario holds the picked date when the next line runs.
        GPForms.frmCalendario.Show(1, Nothing)

        mskDtInicioValidade.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

        Call supVoltaCampo(mskDtInicioValidade)

        ' The simulated TAB moves the user past the date field, as if it had been typed.
        Call SendKeys("{TAB}", False)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
End Class
