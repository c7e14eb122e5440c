' Drives a payroll screen for splitting net pay into instalments. It lets the user pick a
' calculation type, reference month, payment dates, beneficiary and instalment criterion, and
' checks each choice as focus leaves its control. Lookups are done by filling shared glb* query
' settings, calling supConsultaTabela or ConsultaTabela, and then reading the selection back from
' glbItemSelect. locTipoCalculo is set when the calculation type combo loses focus. The criterion
' and payment-date lookups then use it, together with the reference month and cboSqHabilitacao, to
' filter their queries. So the type must be chosen before those lookups give useful results.
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary


Partial Public Class clrLiquidoParcelamento
    Inherits SUControlador

#Region " Especificações do Controlador"
    ''' <summary>
    ''' Screen controls declared WithEvents. Most handlers below follow the Control_Event naming and
    ''' carry no Handles clause, so they are hooked up by name rather than by this declaration.
    ''' </summary>
    Public WithEvents trgMovimento As ISUGrid
    Public WithEvents cmdDataLiquido As ISUCommandButton
    Public WithEvents optMatricula As ISUOptionButton
    Public WithEvents optValor As ISUOptionButton
    Public WithEvents chkGera As ISUCheckBox
    Public WithEvents chkSubstitui As ISUCheckBox
    Public WithEvents mskDataPagamento As ISUMask
    Public WithEvents mskDataPagtoParcelado As ISUMask
    Public WithEvents txtcdParcela As ISUMask
    Public WithEvents txtValor As ISUMask
    Public WithEvents cboTipoCalculo As ISUComboBox
    Public WithEvents pnlImprime As ISUPictureBox
    Public WithEvents fraInformar As ISUFrame
    Public WithEvents fraGera As ISUFrame
    Public WithEvents fraDados As ISUFrame
    Public WithEvents mskCdBeneficiario As ISUMask
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents mskDataFim As ISUMask
    Public WithEvents mskDataInicio As ISUMask
    Public WithEvents mskDataPagamentoAte As ISUMask
#End Region
    ' Objeto de comunicação com a janela de consulta ao banco de dados - Seleção de Funcionários.

    Public Sub cboLetra_Leave()
        Try

            ' Leaving towards any of these controls skips validation, so the user can click them
            ' without being stopped by an unfinished field.
            If Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Form.ActiveControl6 Is optVerba Then Exit Sub
            If Form.ActiveControl6 Is optValor Then Exit Sub
            If Form.ActiveControl6 Is chkGera Then Exit Sub
            If Form.ActiveControl6 Is chkSubstitui Then Exit Sub
            If Not supValidaCampo(mskDataPagamento) Then Exit Sub
            If Not supValidaCampo(mskDataPagtoParcelado) Then Exit Sub

            ' An empty criterion is stored as "0", so the Val test below treats a blank field the
            ' same as zero.
            If txtcdParcela.Text = "" Then
                txtcdParcela.Text = "0"
            End If

            ' When generating or substituting, at least one of criterion or value must be
            ' non-zero. Otherwise focus goes back to the criterion field and the file is not
            ' reopened.
            If (chkGera.Value Or chkSubstitui.Value) And Val(txtcdParcela.Text) = 0 And Val(txtValor.Text) = 0 Then
                supSMsgBox("Informe Valor ou Critério.", 48 + 0)
                supVoltaCampo(txtcdParcela)
                Exit Sub
            Else

                ReabreArquivo()

            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub cboSqHabilitacao_Leave()
        Try

            ' Leaving the sequence combo only triggers DataLiquidoFolha; nothing is validated
            ' here.
            DataLiquidoFolha()


        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub cboTipoCalculo_Leave()
        Try

            If Not supValidaCampo(cboTipoCalculo) Then Exit Sub

            ' Maps the combo position to the tpCalculo code used in the queries, for example
            ' ListIndex 2 gives 8 and ListIndex 7 gives 2. Any other index, such as -1, leaves
            ' locTipoCalculo as it was.
            Select Case cboTipoCalculo.ListIndex
                Case 0 : locTipoCalculo = 9
                Case 1 : locTipoCalculo = 10
                Case 2 : locTipoCalculo = 8
                Case 3 : locTipoCalculo = 3
                Case 4 : locTipoCalculo = 5
                Case 5 : locTipoCalculo = 6
                Case 6 : locTipoCalculo = 7
                Case 7 : locTipoCalculo = 2
            End Select

            ' The sequence combo is always reset to the single entry "1" and selected, so the
            ' later Val(cboSqHabilitacao.Text) lookups default to sequence 1.
            cboSqHabilitacao.Clear()
            cboSqHabilitacao.AddItem("1")
            cboSqHabilitacao.ListIndex = 0

            If mskDtRef.Text <> "" Then

                ' The reference field holds only month and year. Prefixing "01/" makes it the
                ' first day of that month, so it can be checked as a date.
                If Not IsDate6("01/" & mskDtRef.FormattedText) Then
                    supSMsgBox("Data inválida " & (mskDtRef.Text), 48 + 0)
                    Exit Sub
                End If

                ' Only codes 9, 10 and 8 (combo positions 0, 1 and 2) reach the checks below. Code
                ' 9 passes both inner tests without any further check.
                If Not (locTipoCalculo = 5 Or locTipoCalculo = 6 Or locTipoCalculo = 7 Or locTipoCalculo = 2 Or locTipoCalculo = 3) Then
                    If cboTipoCalculo.ListIndex = 1 Then
                        'Pagamento Parcial - 'Cálculo Complementar - 
                        'Data Referencia menor que a Data da Folha
                        If Format6("01/" & mskDtRef.FormattedText, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                            ' When VerificaHabilitacao returns True, the message shown is whatever
                            ' it left in glbSQL.
                            If VerificaHabilitacao(10, mskDtRef.Text, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, 48 + 0)
                            End If
                        Else
                            supSMsgBox("Mês/Ano de Referência informado deve ser menor do que o Mês/Ano " & "de Referência da Folha para Cálculo Complementar!", 48 + 0)
                        End If

                    ElseIf cboTipoCalculo.ListIndex <> 0 Then
                        'Pagamento Parcial,Cálculo Complementar,Cálculo Complementar de Proventos,Pagamento Parcial Complementar
                        If VerificaHabilitacao(8, mskDtRef.Text, cboSqHabilitacao) Then
                            ' Only combo position 2 (code 8) can reach this branch. On a positive
                            ' check, focus is also sent back to the type combo.
                            supSMsgBox(glbSQL, 48 + 0)
                            supVoltaCampo(cboTipoCalculo)
                        End If
                    End If

                End If
            Else
                supSMsgBox("Informe a Data de Referência do Movimento.", 48 + 0)
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkGera_Click()
        Try
            ' Both checkbox handlers use the same expression, so value and criterion stay visible
            ' while either box is checked, whichever box was clicked last.
            txtValor.Visible = chkSubstitui.Value Or chkGera.Value
            txtcdParcela.Visible = chkSubstitui.Value Or chkGera.Value
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub chkSubstitui_Click()
        Try
            txtValor.Visible = chkSubstitui.Value Or chkGera.Value
            txtcdParcela.Visible = chkSubstitui.Value Or chkGera.Value
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub trgDataControl_Click()


    End Sub

    ''' <summary>
    ''' Runs the shared field validation on the grid. Cancel is left unchanged, so the edit is never
    ''' rejected from here.
    ''' </summary>
    Public Sub trgDataControl_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDataControl.CellValidate
        Try

            supValidaCampo(trgDataControl)

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try

            ' Pointing ReferenceRow at the row being drawn makes ColumnText read that row's cells
            ' rather than the current row.
            trgMovimento.ReferenceRow = Row

            ' Column 12 holds a status that picks the row colours. "S" and "Mov" each get their
            ' own background, while "Dup" only sets the foreground colour and keeps the default
            ' background.
            If trgMovimento.ColumnText(12) = "S" Then
                FgColor = 0
                BgColor = 8454143
            ElseIf trgMovimento.ColumnText(12) = "Mov" Then
                FgColor = 0
                BgColor = 14745599
            ElseIf trgMovimento.ColumnText(12) = "Dup" Then
                FgColor = 0
            End If

        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Leaves the print panel and brings back the entry frames and the movement grid.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try
            pnlImprime.Visible = False
            fraInformar.Visible = True
            fraGera.Visible = True
            fraDados.Visible = True
            trgMovimento.Visible = True

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub cmdCancelaProcesso_Click()
        Try
            ' Only raises the flag; the cancel takes effect wherever locCancelaProcesso is read.
            locCancelaProcesso = True
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Restores the normal pointer and focuses the button while the mouse is over it, so it
            ' can be clicked during a busy process.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub mskCdBeneficiario_ButtonClick()
        Try
            ' DoEvents6 lets pending screen work run before the hourglass appears.
            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Strips a check-digit hyphen by joining everything before the last two characters
            ' with the final character. For example, "12345-6" becomes "12345" & "6" = "123456".
            ' This assumes the hyphen is the second-to-last character.
            If InStr(txtCdMatricula.Text, "-") Then
                LoccdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
            Else
                LoccdMatricula = txtCdMatricula.Text
            End If

            ' The filter passed to ConsultaTabela through glbParametro restricts the list to the
            ' employee's registration and contract, and excludes records whose tpPensao is 0.
            glbParametro = " cdMatricula = " & LoccdMatricula & " AND  SqContrato = " & Val(mskSqContrato.Text) & " and tpPensao <> 0"
            ConsultaTabela("Beneficiario", "")
            mskCdBeneficiario.Description = ""

            If glbItemSelect <> "" Then
                mskCdBeneficiario.Text = glbItemSelect
                ' Once a code is picked, its name is looked up for the description; an empty
                ' result is replaced by a "not registered" note.
                mskCdBeneficiario.Description = BuscaInformacaoBeneficiario(LoccdMatricula, mskSqContrato.Text, 1, mskCdBeneficiario.Text, "nmBeneficiario", "", dadosSelecaoFuncionario)

                If mskCdBeneficiario.Description = "" Then
                    mskCdBeneficiario.Description = "Beneficiário não cadastrado"

                End If

                supVoltaCampo(mskCdBeneficiario)
            Else
                supVoltaCampo(mskCdBeneficiario)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub txtcdParcela_ButtonClick()
        Try
            ' Each glb* setting configures the shared lookup dialog: its title, table, displayed
            ' fields, column headers, returned column and column widths. supConsultaTabela then
            ' runs glbSQL and puts the chosen cdCriterio in glbItemSelect.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Critério de Parcelamento do Líquido"
            glbNomeTabela = "LiquidoCriterio"
            glbCampo = "[cdCriterio] [tpCriterio]"
            glbNomeColunas = "[Critério] [Tipo]"
            glbRetorno = "cdCriterio"

            glbSQL = "Select * from LiquidoCriterio "

            ' The reference month is turned into its first day and written as a #mm/dd/yyyy# date
            ' literal, the month-first form the query text expects.
            glbSQL &= " where LiquidoCriterio.dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy") & "#"
            ' The criteria are filtered by the current locTipoCalculo and sequence, so the type
            ' combo must already have been left for this list to match.
            glbSQL &= " and LiquidoCriterio.tpCalculo = " & locTipoCalculo
            glbSQL &= " and LiquidoCriterio.sqHabilitacao = " & Val(cboSqHabilitacao.Text)

            glbSQL &= " order by LiquidoCriterio.DtCompetencia, LiquidoCriterio.tpCalculo, LiquidoCriterio.sqHabilitacao, LiquidoCriterio.cdCriterio"

            glbTamanhoColunas = "7 4"
            supConsultaTabela("", Nothing)

            ' If nothing is selected, the field keeps its previous text and only gets focus back.
            If glbItemSelect <> "" Then
                txtcdParcela.Text = glbItemSelect
            Else
                supVoltaCampo(txtcdParcela)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            supVoltaCampo(txtcdParcela)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub mskDataFim_ButtonClick()
        Try
            ' The calendar opens on the payroll reference date. On desktop it is placed just below
            ' and right of the field by adding the form and control offsets.
            glbdtCalendario = CDate6(glbDtRef)
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDataFim).Top + CObj(mskDataFim).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataFim).Left + CObj(mskDataFim).Width
            End If
            ' Show(1) opens the calendar modally, so glbdtCalendario holds the picked date once
            ' this call returns. The field is then overwritten in dd/mm/yyyy form.
            GPForms.frmCalendario.Show(1)
            mskDataFim.Text = Format6((glbdtCalendario), "dd/mm/yyyy")
            supVoltaCampo(mskDataFim)
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub mskDataInicio_ButtonClick()
        Try
            glbdtCalendario = CDate6(glbDtRef)
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDataInicio).Top + CObj(mskDataInicio).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataInicio).Left + CObj(mskDataInicio).Width
            End If
            GPForms.frmCalendario.Show(1)
            ' Same modal calendar flow as the end date, writing the result into the start date
            ' field.
            mskDataInicio.Text = Format6((glbdtCalendario), "dd/mm/yyyy")
            supVoltaCampo(mskDataInicio)
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub cmdDataLiquido_Click()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbTamanhoColunas = "10"

            ' DISTINCT returns each payment date once, even though many Liquido rows share it.
            glbSQL = "Select DISTINCT dtPagamento from Liquido "

            glbSQL &= " where dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL &= " and tpCalculo = " & locTipoCalculo

            ' For tpCalculo 3 the sequence filter is left out, so dates from every sequence of
            ' that type and month are listed.
            If locTipoCalculo <> 3 Then
                glbSQL &= " and sqHabilitacao = " & Val(cboSqHabilitacao.Text)
            End If

            glbSQL &= " order by dtPagamento"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDataPagamento.Text = glbItemSelect
                supVoltaCampo(mskDataPagamento)
            Else
                supVoltaCampo(mskDataPagamento)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the same date query as cmdDataLiquido_Click but fills the upper-bound payment date
    ''' field instead.
    ''' </summary>
    Public Sub cmdDataLiquidoAte_Click()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbTamanhoColunas = "10"

            glbSQL = "Select DISTINCT dtPagamento from Liquido "

            glbSQL &= " where dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL &= " and tpCalculo = " & locTipoCalculo

            ' As in the first date lookup, type 3 skips the sequence filter.
            If locTipoCalculo <> 3 Then
                glbSQL &= " and sqHabilitacao = " & Val(cboSqHabilitacao.Text)
            End If

            glbSQL &= " order by dtPagamento"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskDataPagamentoAte.Text = glbItemSelect
                supVoltaCampo(mskDataPagamentoAte)
            Else
                supVoltaCampo(mskDataPagamentoAte)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Public Sub mskDataPagamento_ButtonClick()
        Try

            ' Uses the same modal calendar as the other date fields, seeded with the payroll
            ' reference date.
            glbdtCalendario = CDate6(glbDtRef)
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDataPagamento).Top + CObj(mskDataPagamento).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDataPagamento).Left + CObj(mskDataPagamento).Width
            End If
            GPForms.frmCalendario.Show(1)
            mskDataPagamento.Text = Format6((glbdtCalendario), "dd/mm/yyyy")
            supVoltaCampo(mskDataPagamento)
            ' Sends a Tab keystroke after filling the field, so focus moves on past the payment
            ' date.
            modRotinas.SendKeys("{TAB}", False)

        Catch e As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub

End Class
