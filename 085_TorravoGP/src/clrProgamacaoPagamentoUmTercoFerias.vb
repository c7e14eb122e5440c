' Drives a form for scheduling payment dates on periods returned by a query: the user sets a date
' range and, optionally, an employee, then loads matching rows, edits each row's payment date in
' the grid, and saves or prints. The grid holds no data of its own; Fetch reads every cell from
' programacaoLista, and CellValidate and RowDelete write edits back into that list as change or
' deletion flags. Saving collects the flagged rows, asks for confirmation and passes them to
' ModProgramacaoPagamentoUmTerco inside a transaction. Form_Load must run first, because it
' creates the employee selector and the DAO and records whether the calculation is closed, which
' later keeps Save and Print disabled.
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrProgamacaoPagamentoUmTercoFerias
    Inherits SUControlador

    Private Const MENSAGEM_SEM_REGISTRO = "Não foram encontradas informações para as combinações de filtros utilizadas para consulta."
    Private Const MENSAGEM_ERRO_DATA_PAGAMENTO = "A data deve ser igual ou maior que a data da folha."
    ''' <summary>
    ''' Shown before any save; only a Yes answer lets the flagged rows be written.
    ''' </summary>
    Private Const MENSAGEM_AVISO_FICHAFINANCEIRA As String = "As matrículas que tiveram programação realizada, terão a Ficha Financeira excluída para competência atual. Deseja prosseguir com a operação?"
    Private Const MENSAGEM_AVISO_SUCESSO As String = "Operação realizada com sucesso!"
    Private programacaoDAO As ProgamacaoPagamentoUmTercoFeriasDAO
    ''' <summary>
    ''' Backing store for the grid: grid row N is element N-1. It is replaced by each query and
    ''' emptied by Limpa_form, so edits that have not been saved are lost on either.
    ''' </summary>
    Private programacaoLista As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)

    ''' <summary>
    ''' Fills the name, registration and contract fields; selection is optional, so an empty
    ''' registration is passed through to the query and the report.
    ''' </summary>
    Private WithEvents selecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Set once in Form_Load and read after every non-empty query to decide whether Print and Save
    ''' may be enabled.
    ''' </summary>
    Dim ehCalculoFechado As Boolean

    Public WithEvents mskDtDe As ISUMask
    Public WithEvents mskDtAte As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents gridPeriodos As ISUGrid

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub PreencerDatasForm()

        mskDtDe.Text = "01/03/2020"
        ' The end field defaults to the day before one month after glbDtRef; for glbDtRef
        ' 01/05/2021 that is 01/06/2021 minus one day, giving 31/05/2021.
        mskDtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

    End Sub

    Private Sub ConfigurarFormCasoCalculoFechado()
        Dim msgCalculoFechado As String

        ' Starts as closed and is cleared only when the check reports an open calculation, so the
        ' flag is True whenever that check passes.
        ehCalculoFechado = True
        If Not ModProgramacaoPagamentoUmTerco.VerificarCalculoCompetenciaEstarFechado(msgCalculoFechado) Then
            ehCalculoFechado = False
            Exit Sub
        End If

        supSMsgBox(msgCalculoFechado, vbExclamation)

    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try
            GerarRelatorio()
        Catch ex As Exception

            supTrataErro(Err)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
        Catch ex As Exception

            supTrataErro(Err)
        End Try
    End Sub
    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Created before Limpa_form, which clears the fields this selector is bound to.
            selecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            selecaoFuncionario.ObrigarSelecaoFuncionario = False

            ajustaPropriedadesPadrao(Form)
            Limpa_form()
            ' Runs before any query, so ehCalculoFechado is already set when
            ' bntConsultarConcessao_Click reads it.
            ConfigurarFormCasoCalculoFechado()
            ' bntConsultarConcessao_Click and sbbButtonBar_Grava both use this DAO, so they depend
            ' on Form_Load having reached this line.
            programacaoDAO = New Global.GP.DAO.ProgamacaoPagamentoUmTercoFeriasDAO(glbDatabaseEmpresaODBC)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub Limpa_form()
        Try

            PreencerDatasForm()

            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True

            ' Print and Save stay disabled until a query returns rows.
            sbbButtonBar.Buttons("Imprime").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False

            gridPeriodos.Enabled = False

            ' A fresh empty list lets Fetch exit early and leaves nothing for Grava to save.
            programacaoLista = New List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)

            gridPeriodos.Rows = 0
            gridPeriodos.Refresh(0)


        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub mskDtDe_ButtonClick()
        Try
            ' Seeds the calendar with the current start date, or with the fixed default when the
            ' field is blank.
            glbdtCalendario = If(String.IsNullOrWhiteSpace(mskDtDe.Text), VB6Methods.CDate6("01/03/2020"), VB6Methods.Format6(mskDtDe.Text, "dd/mm/yyyy"))
            If supAmbienteDesktop() Then
                ' Places the calendar just below the field (form top plus field top plus height)
                ' and at its right edge.
                glbTopCalendario = CObj(Form).Top + CObj(mskDtDe).Top + CObj(mskDtDe).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtDe).Left + CObj(mskDtDe).Width
            End If
            ' Modal call: execution resumes only after the calendar closes, with the picked date
            ' left in glbdtCalendario.
            GPForms.frmCalendario.Show(1)

            mskDtDe.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy")
            ' Clearing the end date forces it to be picked or typed again against the new start
            ' date.
            mskDtAte.Text = String.Empty
            supVoltaCampo(mskDtDe)
            ' Moves focus on to the next control, as if the user had pressed Tab.
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtAte_ButtonClick()
        Try
            Dim msgErro As String

            glbdtCalendario = If(String.IsNullOrWhiteSpace(mskDtAte.Text), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), VB6Methods.Format6(mskDtAte.Text, "dd/mm/yyyy"))
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDtAte).Top + CObj(mskDtAte).Height
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtAte).Left + CObj(mskDtAte).Width
            End If
            GPForms.frmCalendario.Show(1)

            ' The picked date is checked against the start date before being written, so an
            ' invalid range never shows up in the end field.
            If Not ModProgramacaoPagamentoUmTerco.ValidarDatasInicioFim(mskDtDe.Text, VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy"), msgErro) Then
                mskDtAte.Text = String.Empty
                supSMsgBox(msgErro, vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            Else

                mskDtAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy")
            End If

            supVoltaCampo(mskDtAte)
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtAte_Leave(sender As Object, e As System.EventArgs)
        Dim msgErro As String
        If Not ModProgramacaoPagamentoUmTerco.validarCampoData(mskDtAte.Text, msgErro) Then
            supSMsgBox(msgErro, vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If Not ModProgramacaoPagamentoUmTerco.ValidarDatasInicioFim(mskDtDe.Text, mskDtAte.Text, msgErro) Then
            supSMsgBox(msgErro, vbExclamation)
            supVoltaCampo(mskDtAte)
            Exit Sub
        End If

    End Sub

    Public Sub mskDtDe_Change()
        ' Any edit to the start date invalidates the end date, which must then be entered again.
        mskDtAte.Text = String.Empty
    End Sub

    Public Sub mskDtDe_Leave(sender As Object, e As System.EventArgs)
        Dim msgErro As String

        If Not ModProgramacaoPagamentoUmTerco.validarCampoData(mskDtDe.Text, msgErro) Then
            supSMsgBox(msgErro, vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

    End Sub

    Public Sub bntConsultarConcessao_Click()
        Dim msgErro As String

        If Not ModProgramacaoPagamentoUmTerco.validarCampoData(mskDtDe.Text, msgErro) Then
            supSMsgBox(msgErro, vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        If Not ModProgramacaoPagamentoUmTerco.validarCampoData(mskDtAte.Text, msgErro) Then
            supSMsgBox(msgErro, vbExclamation)
            supVoltaCampo(mskDtDe)
            Exit Sub
        End If

        ' Both date fields are checked for format here, but not against each other; the query also
        ' receives the registration and contract text as typed, possibly empty.
        programacaoLista = ModProgramacaoPagamentoUmTerco.ConsultarParametrizacao(programacaoDAO, mskDtDe.Text, mskDtAte.Text, glbDtRef, txtCdMatricula.Text, mskSqContrato.Text)
        If programacaoLista.Count = 0 Then
            sbbButtonBar.Buttons("Imprime").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False

            gridPeriodos.Enabled = False
            gridPeriodos.Rows = 0
            gridPeriodos.Refresh(0)

            supSMsgBox(MENSAGEM_SEM_REGISTRO, vbExclamation)
            Exit Sub
        End If

        ' Rows were found, but Print and Save open only when the calculation is not closed.
        sbbButtonBar.Buttons("Imprime").Enabled = Not ehCalculoFechado
        sbbButtonBar.Buttons("Grava").Enabled = Not ehCalculoFechado
        gridPeriodos.Enabled = True
        ' Sizing the grid to the list is what makes Fetch be called for rows 1 through Count.
        gridPeriodos.Rows = programacaoLista.Count
        gridPeriodos.Refresh(0)
        ' Selects the first row before focus moves to the grid.
        gridPeriodos.RowIndex = 1
        supVoltaCampo(gridPeriodos)

    End Sub

    Public Sub gridPeriodos_CellChange()
        Try
            supTGCellChange(gridPeriodos)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub gridPeriodos_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            supTGGotFocus(gridPeriodos)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub gridPeriodos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridPeriodos.Fetch
        Try
            ' The grid may ask for cells before any query has filled the list.
            If programacaoLista Is Nothing Then Exit Sub
            If Not IsNothing(programacaoLista) AndAlso programacaoLista.Count = 0 Then Exit Sub

            Select Case Col
                Case 1
                    ' Grid rows are 1-based and the list is 0-based, hence Row - 1.
                    Value = programacaoLista(Row - 1).CdMatricula
                Case 2
                    Value = programacaoLista(Row - 1).SqContrato
                Case 3
                    Value = programacaoLista(Row - 1).NmPessoa
                Case 4
                    Value = programacaoLista(Row - 1).NrPeriodo
                Case 5
                    ' Columns 5 and 6 show start and end joined as "start - end".
                    Value = programacaoLista(Row - 1).DtInicioPeriodo & " - " & programacaoLista(Row - 1).DtFimPeriodo

                Case 6
                    Value = programacaoLista(Row - 1).DtInicioConcessao & " - " & programacaoLista(Row - 1).DtFimConcessao
                Case 7
                    ' CDate(Nothing) is the default Date value (01/01/0001), used here as "no
                    ' payment date", so such rows show an empty cell.
                    Value = If(programacaoLista(Row - 1).DtPagamento = CDate(Nothing), String.Empty, CStr(programacaoLista(Row - 1).DtPagamento))
            End Select

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub gridPeriodos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles gridPeriodos.CellValidate
        Try
            ' Only rows whose payment date is enabled are written back; for other rows the list is
            ' left untouched.
            If programacaoLista(Row - 1).DesabilitarDataPagamento = False And Not String.IsNullOrWhiteSpace(Value) Then
                If Not ModProgramacaoPagamentoUmTerco.ValidarDatapagamento(Value, glbDtRef) Then
                    supSMsgBox(MENSAGEM_ERRO_DATA_PAGAMENTO, vbExclamation)
                    ' Redraws the row from the list, dropping the rejected text, while Cancel
                    ' keeps the cell in edit.
                    gridPeriodos.Refresh(gridPeriodos.RowIndex)
                    Cancel = True
                    Exit Sub
                End If
                programacaoLista(Row - 1).DtPagamento = CDate(Value)
                ' Marking the row changed and not deleted lets a date re-entered after a clear be
                ' saved as a change.
                programacaoLista(Row - 1).RegistroAlterado = True
                programacaoLista(Row - 1).RegistroExcluidado = False

            ElseIf programacaoLista(Row - 1).DesabilitarDataPagamento = False Then
                ' An emptied cell turns the row into a deletion: the date goes back to the default
                ' and Grava picks the row up when its Id is non-zero.
                programacaoLista(Row - 1).RegistroAlterado = False
                programacaoLista(Row - 1).RegistroExcluidado = True
                programacaoLista(Row - 1).DtPagamento = CDate(Nothing)
                gridPeriodos.Refresh(0)
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Try
            Dim registrosAlterados As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)

            ' Nothing to save just resets the form, with no prompt or message.
            If programacaoLista Is Nothing OrElse programacaoLista.Count = 0 Then
                Limpa_form()
                Exit Sub
            End If

            ' Picks changed rows plus cleared rows that have a non-zero Id; cleared rows with Id 0
            ' are skipped.
            registrosAlterados = programacaoLista.Where(Function(x) x.RegistroAlterado OrElse (x.RegistroExcluidado AndAlso x.Id <> 0)).ToList
            If registrosAlterados.Count = 0 Then
                Limpa_form()
                Exit Sub
            End If

            If supFMsgBox(MENSAGEM_AVISO_FICHAFINANCEIRA, vbQuestion + vbYesNo, 0) <> vbYes Then
                Exit Sub
            End If

            ' The write and the commit share one transaction; any exception in the Try sends
            ' control to the Catch, which rolls back.
            supBeginTrans()

            ModProgramacaoPagamentoUmTerco.GravarParametrizacao(programacaoDAO, registrosAlterados, glbDtRef)
            supCommitTrans()
            supSMsgBox(MENSAGEM_AVISO_SUCESSO, vbExclamation)
            ' Clearing after a successful save empties the list, so the same flags cannot be saved
            ' twice.
            Limpa_form()

        Catch ex As Exception
            supRollback()
            supTrataErro(Err)

        End Try

    End Sub

    Private Sub GerarRelatorio()
        ' The registration is read as a number with hyphens removed, e.g. "1234-5" becomes 12345;
        ' an empty field is sent as 0, and the contract is handled the same way.
        Dim matricula As Integer = If(String.IsNullOrEmpty(txtCdMatricula.Text), 0, CInt(txtCdMatricula.Text.Replace("-", "")))
        Dim contrato As Integer = If(String.IsNullOrEmpty(mskSqContrato.Text), 0, CInt(mskSqContrato.Text))

        ' The date texts are converted implicitly to Date, so they must hold valid dates by the
        ' time Print is pressed.
        Dim dtIni As Date = mskDtDe.Text
        Dim dtFim As Date = mskDtAte.Text
        Dim objRelatorio1TercoConvid As New Relatorio1TercoConvid
        objRelatorio1TercoConvid.GerarRelatorio(dtIni, dtFim, matricula, contrato)
    End Sub

    Public Sub gridPeriodos_RowDelete(Row As Integer)

        gridPeriodos.Refresh(0)
        ' Applies to the list the same change-to-deletion flags as clearing the payment cell in
        ' CellValidate.
        programacaoLista(Row - 1).DtPagamento = CDate(Nothing)
        programacaoLista(Row - 1).RegistroAlterado = False
        programacaoLista(Row - 1).RegistroExcluidado = True
        gridPeriodos.Refresh(0)

    End Sub

End Class
