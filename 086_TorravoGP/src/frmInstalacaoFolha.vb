' Edits the payroll installation settings: union contribution months, salary-advance days,
' vacation options and a schedule flag. sugReabreArquivo reads the InstalacaoFolha table into the
' controls. Leave handlers validate and normalize the typed values, and the months-after-admission
' handler also decides whether Grava may be enabled. The Grava handler writes every control back
' inside a transaction and logs the change. Whether the advance combo is enabled follows the
' vacation checkbox, so that rule is reapplied after each load and each check change.
Imports System.Windows.Forms.CheckBox
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Public Class frmInstalacaoFolha

    ''' <summary>
    ''' Filled by sugReabreArquivo from InstalacaoFolha and closed in Form_Unload.
    ''' </summary>
    Private snpInstalacaoFolha As DAORecordset
    Private locRetorno As Short

    ''' <summary>
    ''' Set to True at the end of Form_Load. Form_Paint clears it and clears the form only on that
    ''' first pass.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean

    Private Sub chkinImprimeCChDemitidos_Leave() Handles chkinImprimeCChDemitidos.Leave
        Try

            ' The result of supValidaCampo is ignored here, unlike in the numeric fields' Leave
            ' handlers.
            Call supValidaCampo(chkinImprimeCChDemitidos)

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub Form_Paint()
        Try

            If glfInPrimeiraVez Then

                glfInPrimeiraVez = False

                Call supLimpaForm(Me)

            End If

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo ChamaTratadorErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The permission check comes before supBeginTrans, so a denied user exits before any
        ' transaction is opened.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If


        supBeginTrans()

        Dim cDB As New clsContainerDB

        Call cDB.InicializarDB("InstalacaoFolha", glbDatabaseEmpresaODBC, glbPlataforma)

        ' CamposChave is empty, so no key columns are set before Selecionar is called with an
        ' empty argument under service 2. The container is then switched to service 5 before its
        ' fields are assigned.
        cDB.CamposChave = ""

        cDB.Servico = 2
        cDB.Selecionar("")

        cDB.Servico = 5

        ' Val turns blank or unfilled masked text into 0, so "__" is stored as 0.
        cDB.Data.FieldByName("nrMesesContSindAdmissao").AsInteger = Val(msknrMesesContSindAdmis.Text)
        cDB.Data.FieldByName("nrMesInicioContSind").AsInteger = Val(msknrMesInicioContSind.Text)
        cDB.Data.FieldByName("nrMesFimContSind").AsInteger = Val(msknrMesFimContSind.Text)
        ' A checked box is stored as -1 and an unchecked one as 0, which is the same convention
        ' sugReabreArquivo tests with "= -1" when loading.
        cDB.Data.FieldByName("inImprimeCChDemitidos").AsInteger = If(chkinImprimeCChDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
        cDB.Data.FieldByName("inConsideraFeriasAdtoSal").AsInteger = If(chkConsideraFeriasAdtoSal.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
        ' The combo index is stored directly: 0 is "Final das férias" and 1 is "Início das
        ' férias", matching the insertion order in Form_Load.
        cDB.Data.FieldByName("inReceberInicioFerias").AsInteger = CmbAdiantamento.SelectedIndex
        cDB.Data.FieldByName("nrDiasAdtoSal").AsInteger = Val(mskNrDiasAdtoSal.Text)
        cDB.Data.FieldByName("inEscalaHorario").AsInteger = If(chkEscalaHorario.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)

        ' When execution fails, the transaction is rolled back and the handler leaves without
        ' logging, and Grava stays enabled.
        If Not cDB.Executar Then

            supRollback()

            cDB = Nothing

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        ' A failed log write jumps to the error handler after the data change but before
        ' supCommitTrans.
        If Not supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoFolha-Dados:" & msknrMesesContSindAdmis.Text & "  " & msknrMesInicioContSind.Text & " " & msknrMesFimContSind.Text & " " & mskNrDiasAdtoSal.Text) Then
            GoTo ChamaTratadorErro
        End If

        supCommitTrans()

        cDB = Nothing

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' After a successful save, Grava stays disabled until the months-after-admission Leave
        ' handler enables it again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Call supVoltaCampo(msknrMesesContSindAdmis)

        Exit Sub

ChamaTratadorErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The value from supVerificaErro selects the recovery: 1 retries the failing statement
        ' through Resume, 2 clears the form, and any other value simply returns.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            ' Reloads the stored values over any unsaved edits. The combo rule is then reapplied
            ' because the loaded checkbox state may differ from the previous one.
            Call sugReabreArquivo()

            sbbButtonBar.ButtonEnabled("Grava") = False

            'Clique no Checkbox Considera Férias para o Adiantamento...
            VerificaChkConsideraFeriasAdtoSal()

            Call supVoltaCampo(msknrMesesContSindAdmis)

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Items are inserted at fixed indices so that SelectedIndex lines up with the stored
            ' inReceberInicioFerias value. Index 1 is the default when nothing is loaded.
            Me.CmbAdiantamento.AddItem("Final das férias", 0)
            Me.CmbAdiantamento.AddItem("Início das férias", 1)
            Me.CmbAdiantamento.SelectedIndex = 1

            Call sugReabreArquivo()

            ' This query is opened without a target recordset, and glbSnapShot is closed right
            ' after it succeeds. Nothing from it is read in this form.
            glbSQL = "Select * from ParametrosIntegracaoGPCP"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DAORecordset, glbPlataforma) Then
                snpInstalacaoFolha.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            VerificaChkConsideraFeriasAdtoSal()

            glfInPrimeiraVez = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        snpInstalacaoFolha.Close()
    End Sub

    Private Sub mskNrDiasAdtoSal_Leave() Handles mskNrDiasAdtoSal.Leave
        Try

            ' An empty or unfilled two-position mask falls back to 15 advance days.
            If mskNrDiasAdtoSal.Text = "" Or mskNrDiasAdtoSal.Text = "__" Then
                mskNrDiasAdtoSal.Text = "15"
            End If

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub msknrMesesContSindAdmis_Leave() Handles msknrMesesContSindAdmis.Leave
        Try

            If Not supValidaCampo(msknrMesesContSindAdmis) Then
                Exit Sub
            End If

            ' Since Val of blank text is 0, an empty field is written back as "0".
            If Val(msknrMesesContSindAdmis.Text) = 0 Then
                msknrMesesContSindAdmis.Text = "0"
            End If

            ' The accepted range is 0 to 11. For example, 12 shows the warning and returns focus
            ' to the field.
            If Val(msknrMesesContSindAdmis.Text) > 11 Then

                supSMsgBox("Número de meses após admissão não pode ser maior que 11 (" & msknrMesesContSindAdmis.Text & ").", vbExclamation)

                supVoltaCampo(msknrMesesContSindAdmis)
            End If

            '-- Botão de gravação.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub msknrMesFimContSind_Leave() Handles msknrMesFimContSind.Leave
        Try

            If Not supValidaCampo(msknrMesFimContSind) Then
                Exit Sub
            End If

            If Val(msknrMesFimContSind.Text) = 0 Then
                msknrMesFimContSind.Text = "0"
            End If

            ' Months 0 to 12 are accepted here. For example, 13 is rejected before the comparison
            ' with the start month.
            If Val(msknrMesFimContSind.Text) > 12 Then

                supSMsgBox("Mês de fim para contribuição não pode ser maior que 12 (" & msknrMesFimContSind.Text & ").", vbExclamation)

                supVoltaCampo(msknrMesFimContSind)
            End If

            ' The end month is compared with the start month as currently typed, so a start of 6
            ' and an end of 3 is rejected. Both this check and the range check can fire in one
            ' pass, and each returns focus.
            If Val(msknrMesFimContSind.Text) < Val(msknrMesInicioContSind.Text) Then

                supSMsgBox("Valor final (" & msknrMesFimContSind.Text & ") não pode ser menor que valor inicial (" & msknrMesInicioContSind.Text & ") para o campo Mês de fim para contribuição.", vbExclamation)

                supVoltaCampo(msknrMesFimContSind)
            End If

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    Private Sub msknrMesInicioContSind_Leave() Handles msknrMesInicioContSind.Leave
        Try

            If Not supValidaCampo(msknrMesInicioContSind) Then
                Exit Sub
            End If

            If Val(msknrMesInicioContSind.Text) = 0 Then
                msknrMesInicioContSind.Text = "0"
            End If

            ' Only the upper bound is checked here. The start/end ordering is checked when leaving
            ' the end-month field.
            If Val(msknrMesInicioContSind.Text) > 12 Then

                supSMsgBox("Mês de início para contribuição não pode ser maior que 12 (" & msknrMesInicioContSind.Text & ").", vbExclamation)

                supVoltaCampo(msknrMesInicioContSind)
            End If

        Catch Exc As Exception

            Call supTrataErro(Err, vbNullString)

        End Try
    End Sub

    ''' <summary>
    ''' Fills the controls from the first InstalacaoFolha record, but only when supCreateRecordset
    ''' returns False and the recordset is not at EOF. Otherwise the controls keep their current
    ''' values.
    ''' </summary>
    Private Sub sugReabreArquivo()
        glbSQL = "SELECT * FROM InstalacaoFolha"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.DAORecordset, glbPlataforma, snpInstalacaoFolha) Then
            If Not snpInstalacaoFolha.EOF Then
                msknrMesesContSindAdmis.Text = CStr(snpInstalacaoFolha("nrMesesContSindAdmissao").Value)
                msknrMesInicioContSind.Text = CStr(snpInstalacaoFolha("nrMesInicioContSind").Value)
                msknrMesFimContSind.Text = CStr(snpInstalacaoFolha("nrMesFimContSind").Value)
                chkinImprimeCChDemitidos.Value = If(snpInstalacaoFolha("inImprimeCChDemitidos").Value = -1, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                mskNrDiasAdtoSal.Text = CStr(snpInstalacaoFolha("nrDiasAdtoSal").Value)
                chkConsideraFeriasAdtoSal.Value = If(snpInstalacaoFolha("inConsideraFeriasAdtoSal").Value = -1, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
                ' The stored number is used as a combo index, so it follows the item order fixed
                ' in Form_Load.
                Me.CmbAdiantamento.SelectedIndex = CInt(snpInstalacaoFolha("inReceberInicioFerias").Value)
                chkEscalaHorario.Value = If(snpInstalacaoFolha("inEscalaHorario").Value = -1, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
            End If
        End If
    End Sub

    Private Sub chkConsideraFeriasAdtoSal_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConsideraFeriasAdtoSal.CheckStateChanged
        VerificaChkConsideraFeriasAdtoSal()
    End Sub


    'Rotina de controle da combo (Receber Adiantamento) quando a Data 
    'Início das Férias ou o Total de Férias Afastados se altera...
    Private Sub VerificaChkConsideraFeriasAdtoSal()
        ' Only the enabled state changes. The combo keeps its selection, and Grava still saves
        ' that selection while the combo is disabled.
        If chkConsideraFeriasAdtoSal.Checked = True Then
            CmbAdiantamento.Enabled = True
        Else
            CmbAdiantamento.Enabled = False
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
