' Handles the events of a fixed-entry screen: a grid of pay items (verbas), masked value and range
' text boxes, a print-filter panel and employee selection. The grid reads its cells from the
' two-dimensional array locVerbas in the Fetch handler, and CellValidate writes edits back to it
' after a duplicate check and a lookup. Most handlers pass grid and field behaviour to shared sup*
' helpers and send any runtime error to supTrataErro through On Error GoTo. Leaving the upper
' value bound and completing an employee selection both reload the list with ReabreArquivo. Before
' that reload, selection warns when the employee has a termination date or an absence on glbDtRef.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' These frames are hidden while the print panel is shown and made visible again when it
    ''' closes, as set in Ativa_pnlImprime.
    ''' </summary>
    Public WithEvents fraInformar As SUControls.ISUFrame
    Public WithEvents fraDados As SUControls.ISUFrame

    Public Sub trgVerbas_CellChange()

        On Error GoTo TratarErro

        supTGCellChange(Me.trgVerbas)

        Exit Sub
TratarErro:

        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_Click()

        On Error GoTo TratarErro

        ' Column 2 holds the description, which comes from the lookup, so a click there moves the
        ' cursor back to the code column.
        If Me.trgVerbas.ColumnIndex = 2 Then
            Me.trgVerbas.ColumnIndex = 1
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_ButtonClick()

        On Error GoTo TratarErro

        ' The lookup dialog reads its table, columns, headings, return field and query from these
        ' shared globals, so they must be set just before supConsultaTabela runs.
        glbNomeDatabase = glbDataBaseEmpresa.Name
        glbNomeTabela = "Verba"
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"
        glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
        glbSQL = glbSQL & " ORDER BY dsVerba"

        ' The database name is blanked and the ODBC connect string is passed in glbConnect, so the
        ' lookup runs through the company's ODBC connection.
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        ' glbItemSelect is filled only when the user picks a row; it is copied into the grid,
        ' focus is tabbed out of the cell, and the global is reset to Null so a later lookup does
        ' not reuse the pick.
        If glbItemSelect <> "" Then
            supTGItemSelect(Me.trgVerbas)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_ColumnChange()

        On Error GoTo TratarErro

        ' An upper bound of 0 on the row dimension means no verba rows are loaded yet, so there is
        ' no column to adjust.
        If VB6ArrayMethods.UBound6(Me.locVerbas, 2) = 0 Then
            Exit Sub
        End If
        ' Column 3 cannot be edited here; the cursor is sent back to the description column.
        If Me.trgVerbas.ColumnIndex = 3 Then
            Me.trgVerbas.ColumnIndex = 2
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        On Error GoTo TratarErro

        ' Row indexes the second dimension of locVerbas; column 1 gives the trimmed code and
        ' column 2 the description. Any other column leaves Value as the grid passed it.
        Select Case Col

            Case 1
                Value = Trim(Me.locVerbas(1, Row))

            Case 2
                Value = Me.locVerbas(2, Row)

        End Select

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_Enter()

        On Error GoTo TratarErro

        supTGGotFocus(Me.trgVerbas)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        On Error GoTo TratarErro

        ' Adding a row or deleting one in the grid also adds or removes the matching entry,
        ' through these routines.
        IncluiNovaLinhaVerba()

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)

        On Error GoTo TratarErro

        ExcluiLinhaVerba()

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo TratarErro

        supTGKeyPress(Me.trgVerbas, KeyAscii)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_Leave()

        On Error GoTo TratarErro

        ' A result of 1 from supTGLostFocus means the grid did not pass validation, so focus is
        ' put back on it.
        If supTGLostFocus(Me.trgVerbas) = 1 Then
            supVoltaCampo(Me.trgVerbas)
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_RowChange() Handles trgVerbas.RowChange

        On Error GoTo TratarErro

        supTGRowChange(trgVerbas)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        On Error GoTo TratarErro

        Dim Ind As Short

        ' Nothing is checked or stored when supValidaCampo reports that validation should be
        ' skipped.
        If supValidaCampo(Me.trgVerbas) = False Then Exit Sub

        Select Case Col

            Case 1
                If Trim(Value) <> "" Then
                    ' CShort is used as a truth test: any non-zero code enters the check, while 0
                    ' only clears the description. Text that is not a number raises an error,
                    ' which goes to TratarErro.
                    If CShort(Value) Then
                        ' Each row except the one being edited is compared after formatting with
                        ' "0", so an entry of "0105" matches a row that holds "105" and is refused
                        ' as a duplicate.
                        For Ind = 1 To VB6ArrayMethods.UBound6(Me.locVerbas, 2)
                            If Me.locVerbas(1, Ind) = VB6Methods.Format6(Value, "0", 0, 0) And Ind <> Row Then
                                supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next Ind
                        ' Procuraverba returns the description; an empty result means the code is
                        ' not registered, and the edit is cancelled.
                        Me.locVerbas(2, Row) = Procuraverba(CShort(Value), "")
                        If Me.locVerbas(2, Row) & "" = "" Then
                            supSMsgBox("Verba não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        Me.locVerbas(2, Row) = ""
                    End If
                End If
                ' The typed value is stored even when blank, which leaves the row's code empty.
                Me.locVerbas(1, Row) = Value

        End Select

        Me.trgVerbas.Refresh(0)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloAte_Enter()

        On Error GoTo TratarErro

        ' The mask is removed on entry so the user edits the bare number; the same pattern is used
        ' by the other value boxes below.
        Me.txtIntervaloAte.Text = supTiraMascara(Me.txtIntervaloAte.Text, locRetorno)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TratarErro

        supVerificaTeclasEspeciais(txtIntervaloAte, KeyCode)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloAte_Leave()

        On Error GoTo TratarErro

        If supValidaCampo(Me.txtIntervaloAte) = False Then Exit Sub

        ' An empty upper bound becomes the largest value the field shows, and an empty lower bound
        ' becomes 0,00, so a blank range covers every amount.
        If Me.txtIntervaloAte.Text = "" Then
            Me.txtIntervaloAte.Text = "999999999,99"
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloDe_Enter()

        On Error GoTo TratarErro

        Me.txtIntervaloDe.Text = supTiraMascara(Me.txtIntervaloDe.Text, locRetorno)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TratarErro

        supVerificaTeclasEspeciais(txtIntervaloDe, KeyCode)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtIntervaloDe_Leave()

        On Error GoTo TratarErro

        If supValidaCampo(Me.txtIntervaloDe) = False Then Exit Sub

        If Me.txtIntervaloDe.Text = "" Then
            Me.txtIntervaloDe.Text = "0,00"
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValor_Enter()

        On Error GoTo TratarErro

        Me.txtValor.Text = supTiraMascara(Me.txtValor.Text, locRetorno)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TratarErro

        supVerificaTeclasEspeciais(txtValor, KeyCode)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValor_Leave()

        On Error GoTo TratarErro

        ' Moving to one of the option buttons skips validation, so the user can change the
        ' selection mode without being held in this field.
        If Me.Form.ActiveControl6 Is Me.optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.optValor Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.optVerba Then
            Exit Sub
        End If

        If supValidaCampo(Me.txtValor) = False Then
            Exit Sub
        Else
            ' Verba 2100 must carry a non-zero value; on a zero value focus goes back to the field
            ' before the 0,00 default is applied.
            If Me.mskcdVerba.Text = "2100" And Val(Me.txtValor.Text) = 0 Then
                supSMsgBox("Verba não permite valor zerado!", 48)
                supVoltaCampo(Me.txtValor)
                Exit Sub
            End If
            If Me.txtValor.Text = "" Then
                Me.txtValor.Text = "0,00"
            End If
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorAte_Enter()

        On Error GoTo TratarErro

        Me.txtValorAte.Text = supTiraMascara(Me.txtValorAte.Text, locRetorno)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TratarErro

        supVerificaTeclasEspeciais(txtValorAte, KeyCode)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorAte_Leave()

        On Error GoTo TratarErro

        ' Moving to the verba code, the lower bound or an option button skips validation and the
        ' reload.
        If Me.Form.ActiveControl6 Is Me.mskcdVerba Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.txtValorDe Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.optValor Then
            Exit Sub
        End If

        If supValidaCampo(Me.txtValorAte) = False Then Exit Sub

        ' The list is reloaded only when neither the generate box nor the replace box is checked.
        If Me.chkGera.Value <> 1 And Me.chkSubstitui.Value <> 1 Then
            ReabreArquivo()
        End If

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorDe_Enter()

        On Error GoTo TratarErro

        Me.txtValorDe.Text = supTiraMascara(Me.txtValorDe.Text, locRetorno)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        On Error GoTo TratarErro

        supVerificaTeclasEspeciais(txtValorDe, KeyCode)

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub txtValorDe_Leave()

        On Error GoTo TratarErro

        If Me.Form.ActiveControl6 Is Me.optMatricula Then
            Exit Sub
        End If
        If Me.Form.ActiveControl6 Is Me.optValor Then
            Exit Sub
        End If

        If supValidaCampo(Me.txtValorDe) = False Then Exit Sub

        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Returns 0 when the employee has at least one absence that touches the PDtDe to PDtAte
    ''' period, and -1 when none is found or the query fails. Dates are written as #mm/dd/yyyy#
    ''' literals, and the values are joined straight into the SQL text.
    ''' </summary>
    Private Function VerificaFuncAfastamento(ByVal PMatricula, ByVal PContrato, ByVal PDtDe, ByVal PDtAte) As Short

        Dim SNPHistAfastamento As DAORecordset

        glbSQL = "SELECT * FROM HistoricoAfastamento, MotivoAfastamento"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PMatricula & " And sqContrato = " & Val(PContrato) & ")"
        glbSQL = glbSQL & " and ((dtinicioafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & _
                VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        ' An absence with no end date matches whatever its start date. With PDtDe = PDtAte = a
        ' single day, an absence that starts the day before and ends the day after matches through
        ' the last clause, which covers periods that span the whole range.
        glbSQL = glbSQL & " or (dtfimafastamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#  and #" & _
                VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtfimafastamento is null) "
        glbSQL = glbSQL & " or (dtInicioAfastamento < #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and dtFimAfastamento > #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#))"
        ' The join to MotivoAfastamento keeps only absences whose code matches a registered
        ' reason.
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        glbSQL = glbSQL & " order by dtInicioAfastamento DESC"

        If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, SNPHistAfastamento) = False Then

            VerificaFuncAfastamento = -1
            Exit Function
        Else
            If Not SNPHistAfastamento.EOF Then
                VerificaFuncAfastamento = 0
                Exit Function
            Else
                VerificaFuncAfastamento = -1
                Exit Function
            End If
        End If

    End Function
    ''' <summary>
    ''' True clears the print filters and shows the print panel while hiding the editing frames and
    ''' disabling the toolbar buttons; False reverses visibility and buttons but leaves the filters
    ''' as they are.
    ''' </summary>
    Private Sub Ativa_pnlImprime(ByVal parAtivar As Boolean)

        On Error GoTo TratarErro

        If parAtivar Then
            Me.chkDataInicio.Value = 0
            Me.chkConsideraValor.Value = 0
            Me.chkSuspenso.Value = 0
            Me.mskDataDe.Clear()
            Me.mskDataAte.Clear()
            Me.txtIntervaloDe.Clear()
            Me.txtIntervaloAte.Clear()
            ' The checkbox was just set to 0, so both date fields start hidden until date
            ' filtering is turned on.
            Me.mskDataDe.Visible = Me.chkDataInicio.Value
            Me.mskDataAte.Visible = Me.chkDataInicio.Value
        End If

        If supAmbienteDesktop() Then
            ' On the desktop, integer division centres the panel on the form.
            CObj(Me.pnlImprime).Left = ((CObj(Me.Form).Width - CObj(Me.pnlImprime).Width) \ 2)
            CObj(Me.pnlImprime).Top = ((CObj(Me.Form).Height - CObj(Me.pnlImprime).Height) \ 2)
        End If

        Me.mskDtMov.Visible = (Not parAtivar)
        Me.fraInformar.Visible = (Not parAtivar)
        Me.fraGera.Visible = (Not parAtivar)
        Me.fraDados.Visible = (Not parAtivar)
        Me.trgMovimento.Visible = (Not parAtivar)
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = (Not parAtivar)
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = (Not parAtivar)
        Me.sbbButtonBar.Buttons.Item("Imprime").Enabled = (Not parAtivar)
        Me.sbbButtonBar.Buttons.Item("Seleciona").Enabled = (Not parAtivar)
        Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = (Not parAtivar)
        Me.pnlImprime.Visible = parAtivar
        Exit Sub
TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Maps each status to a one-letter code; a value not listed gives an empty string.
    ''' </summary>
    Private Function funRetornaSituacao(ByVal parEnumSituacao As enumSituacao) As String

        Select Case parEnumSituacao

            Case enumSituacao.enumSAniversario
                funRetornaSituacao = "A"

            Case enumSituacao.enumSAniversarioProp1Ano
                funRetornaSituacao = "B"

            Case enumSituacao.enumSEmprestimo
                funRetornaSituacao = "E"

            Case enumSituacao.enumSFaixaSalarial
                funRetornaSituacao = "F"

            Case enumSituacao.enumSInformado
                funRetornaSituacao = "I"

            Case enumSituacao.enumSNormal
                funRetornaSituacao = "N"

            Case enumSituacao.enumSSuspenso
                funRetornaSituacao = "S"

            Case enumSituacao.enumSAniversarioAdm
                funRetornaSituacao = "V"

            Case Else
                funRetornaSituacao = ""

        End Select

    End Function
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        AposSelecaoCompleta()
    End Sub
    ''' <summary>
    ''' The termination and absence checks only warn and do not block, so both messages can appear
    ''' before the status display and the reload.
    ''' </summary>
    Private Sub AposSelecaoCompleta()
        On Error GoTo TratarErro

        LoccdMatricula = Val(SelecaoFuncionario.Matricula)
        If BuscaInformacaoFuncionario(LoccdMatricula, SelecaoFuncionario.Contrato, "dtRescisao") <> "" Then
            supSMsgBox("Funcionário demitido!", 48)
        End If

        ' glbDtRef is passed as both start and end, so the check covers that one day.
        If VerificaFuncAfastamento(LoccdMatricula, SelecaoFuncionario.Contrato, glbDtRef, glbDtRef) = 0 Then
            supSMsgBox("Funcionário afastado!", 48)
            Me.trgMovimento.Refresh(0)
        End If

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
        ReabreArquivo()

        Exit Sub

TratarErro:
        supTrataErro(Err, Nothing)

    End Sub
    Public Sub chkTodasVerbas_Click()
        ' Without a selected employee there is nothing to reload, so toggling the box does nothing
        ' until a selection exists.
        If SelecaoFuncionario.Matricula <> "" Then
            AposSelecaoCompleta()
        End If
    End Sub

    ''' <summary>
    ''' Sets both flags to 1 when the field differs between the two recordsets, and never sets them
    ''' back to 0, so a caller can carry them across several fields. Example: current Null and
    ''' original 5 sets them, while both Null or both 5 leaves them as they were.
    ''' </summary>
    Private Sub CompararValoresGeracaoLogs(ByVal snpComparaHistoricos As DAORecordset, ByVal campoHistorico As String, ByVal snpHistoricoOriginal As DAORecordset, ByVal campoHistoricoOriginal As String,
                                           ByRef locHistoricoalterado As Short, ByRef locCampoHistoricoAlterado As Short)
        Dim locValorAnterior As Boolean
        Dim locValorAtual As Boolean

        If Not VB6VariantMethods.IsNull6(snpComparaHistoricos(campoHistorico).Value) Then
            locValorAtual = True
        End If

        If Not VB6VariantMethods.IsNull6(snpHistoricoOriginal(campoHistoricoOriginal).Value) Then
            locValorAnterior = True
        End If

        If locValorAtual = True And locValorAnterior = True Then
            If snpComparaHistoricos(campoHistorico).Value <> snpHistoricoOriginal(campoHistoricoOriginal).Value Then
                locHistoricoalterado = 1
                locCampoHistoricoAlterado = 1
            End If

        ElseIf locValorAtual <> locValorAnterior Then
            locHistoricoalterado = 1
            locCampoHistoricoAlterado = 1
        End If

    End Sub
End Class
