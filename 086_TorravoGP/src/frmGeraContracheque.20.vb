' Loads and saves the bank credit settings for CEF and Santander Banespa, which are kept in
' InstalacaoCreditoBancario one row per bank keyed by NmBanco, into the form's input fields. It
' also looks up an agency check digit, turns Alt+letter shortcuts into jumps to a verb grid plus a
' choice of verb list, and decides whether a tab change is allowed. Every query builder overwrites
' the shared glbSQL before running it. The Le* readers and Grava* writers reuse the form-level
' recordset snpInstalacaoCredito, and each closes it before returning normally. Grava* always runs
' its own SELECT first to choose between UPDATE and INSERT, so it does not depend on a Le* call
' having been made.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class frmGeraContracheque
	Inherits frmBase

    ''' <summary>
    ''' Returns the DgAgencia column of the first row matching the bank and agency numbers. It
    ''' returns an empty string when the recordset cannot be opened or no row matches.
    ''' </summary>
    Private Function LeituraDgAgencia(ByVal PBanco, ByVal PAgencia) As String
        LeituraDgAgencia = ""
        ' Appending "" turns Nothing into an empty string before Val, so a missing bank or agency
        ' becomes 0 rather than an error. Example: PBanco = "237x" gives NrBanco = 237.
        glbSQL = "SELECT DgAgencia FROM Agencia where NrBanco = " & Val(PBanco & "") & " And NrAgencia = " & Val(PAgencia & "")
        Dim snpResult As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbPessimistic, glbPlataforma, snpResult) Then Exit Function
        If Not snpResult.EOF Then
            LeituraDgAgencia = snpResult.Fields("DgAgencia").Value
        End If
        snpResult.Close()
    End Function

    Private Sub LeInstalacaoCreditoCEF()
        ' Turns off any active error handler, so a failure while reading fields goes to the
        ' caller.
        On Error GoTo 0
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'" & "CEF" & "'"

        ' If the recordset cannot be opened, the sub exits with every field untouched, including
        ' the date field cleared below.
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbPessimistic, glbPlataforma, snpInstalacaoCredito) Then Exit Sub
        If Not snpInstalacaoCredito.EOF Then

            ' A Null column becomes an empty mask and anything else is converted with CStr. The
            ' same rule repeats for each of the four fields.
            If IsNull(snpInstalacaoCredito.Fields("NrConvenioEmpresa").Value) Then
                mskCdConvenio.Text = ""
            Else
                mskCdConvenio.Text = CStr(snpInstalacaoCredito.Fields("NrConvenioEmpresa").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("TpCompromisso").Value) Then
                mskTipoCompromisso.Text = ""
            Else
                mskTipoCompromisso.Text = CStr(snpInstalacaoCredito.Fields("TpCompromisso").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("cdTpCompromisso").Value) Then
                mskCdCompromisso.Text = ""
            Else
                mskCdCompromisso.Text = CStr(snpInstalacaoCredito.Fields("cdTpCompromisso").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("cdTpOperacaoConta").Value) Then
                mskOperacaoConta.Text = ""
            Else
                mskOperacaoConta.Text = CStr(snpInstalacaoCredito.Fields("cdTpOperacaoConta").Value)
            End If
        Else
            ' With no CEF row yet, the fields are blanked so a later GravaInstalacaoCreditoCEF
            ' inserts a fresh row.
            mskCdConvenio.Text = ""
            mskTipoCompromisso.Text = ""
            mskCdCompromisso.Text = ""
            mskOperacaoConta.Text = ""
        End If
        ' The date field is cleared on every successful open, whether or not a row exists, because
        ' it is not stored in this table.
        mskDataDisponibilizacao.Text = ""
        snpInstalacaoCredito.Close()
    End Sub

    Private Sub LeInstalacaoCreditoSB()
        ' Mirrors the CEF reader but fills the Santander Banespa fields: agreement, bank, debit
        ' agency and debit account.
        On Error GoTo 0
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'" & "Santander Banespa" & "'"

        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbPessimistic, glbPlataforma, snpInstalacaoCredito) Then Exit Sub
        If Not snpInstalacaoCredito.EOF Then

            If IsNull(snpInstalacaoCredito.Fields("NrConvenioEmpresa").Value) Then
                TxtCodConvenio.Text = ""
            Else
                TxtCodConvenio.Text = CStr(snpInstalacaoCredito.Fields("NrConvenioEmpresa").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("NrBanco").Value) Then
                txtCodBanco.Text = ""
            Else
                txtCodBanco.Text = CStr(snpInstalacaoCredito.Fields("NrBanco").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("NrAgenciaDebito").Value) Then
                TxtAgencia.Text = ""
            Else
                TxtAgencia.Text = CStr(snpInstalacaoCredito.Fields("NrAgenciaDebito").Value)
            End If

            If IsNull(snpInstalacaoCredito.Fields("NrContaDebito").Value) Then
                txtConta.Text = ""
            Else
                txtConta.Text = CStr(snpInstalacaoCredito.Fields("NrContaDebito").Value)
            End If

        Else
            TxtCodConvenio.Text = ""
            txtCodBanco.Text = ""
            TxtAgencia.Text = ""
            txtConta.Text = ""
        End If
        snpInstalacaoCredito.Close()
    End Sub

    Private Sub GravaInstalacaoCreditoCEF()
        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'" & "CEF" & "'"

        ' This SELECT only decides whether the CEF row already exists; its field values are not
        ' used.
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbPessimistic, glbPlataforma, snpInstalacaoCredito) Then Exit Sub
        If Not snpInstalacaoCredito.EOF Then
            glbSQL = "UPDATE InstalacaoCreditoBancario SET "
            ' Val reads the leading number of each field and gives 0 for empty or non-numeric
            ' text, so blank masks are saved as 0. Example: "0012-3" is saved as 12.
            glbSQL = glbSQL & "NrConvenioEmpresa = " & Val(mskCdConvenio.Text) & ", "
            glbSQL = glbSQL & "TpCompromisso = " & Val(mskTipoCompromisso.Text) & ", "
            glbSQL = glbSQL & "cdTpCompromisso = " & Val(mskCdCompromisso.Text) & ", "
            glbSQL = glbSQL & "cdTpOperacaoConta = " & Val(mskOperacaoConta.Text)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "NmBanco = "
            glbSQL = glbSQL & "'" & "CEF" & "'"
        Else
            glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
            glbSQL = glbSQL & "NmBanco, "
            glbSQL = glbSQL & "NrConvenioEmpresa, "
            glbSQL = glbSQL & "TpCompromisso, "
            glbSQL = glbSQL & "cdTpCompromisso, "
            glbSQL = glbSQL & "cdTpOperacaoConta )"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & "'" & "CEF" & "', "
            glbSQL = glbSQL & Val(mskCdConvenio.Text) & ", "
            glbSQL = glbSQL & Val(mskTipoCompromisso.Text) & ", "
            glbSQL = glbSQL & Val(mskCdCompromisso.Text) & ", "
            glbSQL = glbSQL & Val(mskOperacaoConta.Text) & ") "
        End If
        ' The lookup recordset is closed before the UPDATE or INSERT runs, so the pessimistic lock
        ' it may hold is not still open when the write happens.
        snpInstalacaoCredito.Close()
        ' Runs the built statement through the same helper without an output recordset. A failure
        ' simply exits, so the caller gets no signal that nothing was saved.
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbReadOnly, glbPlataforma) Then Exit Sub
    End Sub

    Private Sub GravaInstalacaoCreditoSB()

        glbSQL = "SELECT * FROM InstalacaoCreditoBancario where NmBanco = "
        glbSQL = glbSQL & "'" & "Santander Banespa" & "'"

        ' Same existence check as in the CEF save, this time against the Santander Banespa row.
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbPessimistic, glbPlataforma, snpInstalacaoCredito) Then Exit Sub
        If Not snpInstalacaoCredito.EOF Then
            glbSQL = "UPDATE InstalacaoCreditoBancario SET "
            ' Unlike the CEF row, this one also stores NrBanco and the debit agency and account
            ' taken from the text boxes.
            glbSQL = glbSQL & "NrConvenioEmpresa = " & Val(TxtCodConvenio.Text) & ", "
            glbSQL = glbSQL & "NrBanco = " & Val(txtCodBanco.Text) & ", "
            glbSQL = glbSQL & "NrAgenciaDebito = " & Val(TxtAgencia.Text) & ", "
            glbSQL = glbSQL & "NrContaDebito = " & Val(txtConta.Text)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "NmBanco = "
            glbSQL = glbSQL & "'" & "Santander Banespa" & "'"
        Else
            glbSQL = "INSERT INTO InstalacaoCreditoBancario ("
            glbSQL = glbSQL & "NmBanco, "
            glbSQL = glbSQL & "NrConvenioEmpresa, "
            glbSQL = glbSQL & "NrBanco, "
            glbSQL = glbSQL & "NrAgenciaDebito, "
            glbSQL = glbSQL & "NrContaDebito )"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & "'" & "Santander Banespa" & "', "
            glbSQL = glbSQL & Val(TxtCodConvenio.Text) & ", "
            glbSQL = glbSQL & Val(txtCodBanco.Text) & ", "
            glbSQL = glbSQL & Val(TxtAgencia.Text) & ", "
            glbSQL = glbSQL & Val(txtConta.Text) & ") "
        End If
        snpInstalacaoCredito.Close()
        ' Executes the UPDATE or INSERT; as in the CEF save, a failure just leaves the sub.
        If Not supCreateRecordset(glbSQL, RecordsetTypeConstants.dbOpenDynaset, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUConstantes.LockTypeConstants.dbReadOnly, glbPlataforma) Then Exit Sub
    End Sub

    Private Sub Form_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' Shift 4 is the Alt mask on its own, so only plain Alt+letter shortcuts are handled.
            ' Combinations such as Ctrl+Alt (Shift = 6) are ignored.
            If Shift <> 4 Then Exit Sub
            ' Asc of an uppercase letter equals the key code of that letter key, so, for example,
            ' Alt+F reaches PosicionaBaseFGTS.
            Select Case KeyCode
                Case Asc("A")
                    PosicionaSalarioBase()

                Case Asc("N")
                    PosicionaBaseINSS()

                Case Asc("F")
                    PosicionaBaseFGTS()

                Case Asc("I")
                    PosicionaBaseIRRF()

                Case Asc("R")
                    PosicionaFGTSRec()

                Case Asc("D")
                    PosicionaQuantDepSF()

                Case Asc("Q")
                    PosicionaQuantDepIR()

            End Select

        Catch excecao As Exception
            ' Any exception from the positioning routines is passed to supTrataErro through Err
            ' instead of escaping the key event.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passing -1 uses the main tab strip's current tab, while any other value picks the tab
    ''' explicitly. Only tabs 1 and 2 do anything; other tabs leave locVerbas unchanged.
    ''' </summary>
    Private Sub PosicionaSalarioBase(Optional ByVal parSelectedTabIndex As Short = -1)
        Dim iTab As Short

        If parSelectedTabIndex = -1 Then
            iTab = picTabs.Tab
        Else
            iTab = parSelectedTabIndex
        End If

        ' On tab 1 (Bradesco) the sub-tab k goes with trgVerbas.Item(k). On tab 2 (CEF) it goes
        ' with Item(13 - k). Item indexes are positions in the control array, not the name
        ' suffixes; for instance Item(1) is trgVerbas_006.
        If iTab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 0)
            supVoltaCampo(trgVerbas.Item(0))
        ElseIf iTab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 0)
            supVoltaCampo(trgVerbas.Item(13))
        Else
            Exit Sub
        End If
        ' locVerbas is set to the salary-base list only after a valid tab was handled, because the
        ' Exit Sub above skips this step.
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasSB, False)
    End Sub

    ''' <summary>
    ''' Same tab rule as PosicionaSalarioBase with sub-tab 1: Bradesco uses grid 1 and CEF uses grid
    ''' 12. It always reads picTabs.Tab directly.
    ''' </summary>
    Private Sub PosicionaBaseINSS()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 1)
            supVoltaCampo(trgVerbas.Item(1))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 1)
            supVoltaCampo(trgVerbas.Item(12))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasINSS, False)

    End Sub

    ''' <summary>
    ''' Sub-tab 2, grids 2 and 11, with locVerbas set to the FGTS list.
    ''' </summary>
    Private Sub PosicionaBaseFGTS()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 2)
            supVoltaCampo(trgVerbas.Item(2))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 2)
            supVoltaCampo(trgVerbas.Item(11))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasFGTS, False)

    End Sub

    ''' <summary>
    ''' Sub-tab 3, grids 3 and 10, with locVerbas set to the IRRF list.
    ''' </summary>
    Private Sub PosicionaBaseIRRF()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 3)
            supVoltaCampo(trgVerbas.Item(3))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 3)
            supVoltaCampo(trgVerbas.Item(10))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasIRRF, False)

    End Sub

    ''' <summary>
    ''' Sub-tab 4, grids 4 and 9, with locVerbas set to the locVerbasFgtsR list.
    ''' </summary>
    Private Sub PosicionaFGTSRec()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 4)
            supVoltaCampo(trgVerbas.Item(4))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 4)
            supVoltaCampo(trgVerbas.Item(9))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasFgtsR, False)

    End Sub

    ''' <summary>
    ''' Sub-tab 5, grids 5 and 8, with locVerbas set to the locVerbasDepSF list.
    ''' </summary>
    Private Sub PosicionaQuantDepSF()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 5)
            supVoltaCampo(trgVerbas.Item(5))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 5)
            supVoltaCampo(trgVerbas.Item(8))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasDepSF, False)

    End Sub

    ''' <summary>
    ''' Sub-tab 6, grids 6 and 7, with locVerbas set to the locVerbasDepIR list. This is the point
    ''' where the Bradesco and CEF indexes meet.
    ''' </summary>
    Private Sub PosicionaQuantDepIR()

        If picTabs.Tab = 1 Then
            Call TrocaTab(picTabsVerbasBradesco, 6)
            supVoltaCampo(trgVerbas.Item(6))
        ElseIf picTabs.Tab = 2 Then
            Call TrocaTab(picTabsVerbasCEF, 6)
            supVoltaCampo(trgVerbas.Item(7))
        Else
            Exit Sub
        End If
        locVerbas = VBLibrary.VB6Support.CloneArray6(locVerbasDepIR, False)

    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        'Tratamento de erro foi colocado devido a ocorrência de um erro 438 sem motivo aparente
        'Onde isso acontece: Online na parte de lotaçǎo
        'Motivo: Para reproduzir esse erro, por exemplo:
        'Em lotaçǎo, ao clicar em GPS trocando para a aba de GPS, colocar o foco em um campo e novamente
        'trocando desta vez para aba CEF em alguns casos erro 438 é disparado (ocorreu em qualquer aba não apenas nestas apresentadas)
        Try 'os erros do VS2008 na plataforma do VB6
            ' Setting Cancel makes the main tab strip stay on its current tab whenever
            ' zzzValidaTab refuses the change.
            If Not zzzValidaTab(Me, picTabs) Then Cancel = True
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'UPGRADE_WARNING: Sub e propriedades do novo controle SUTab podem exigir o redimensionamento do controle Torravo.SUControls.Label no Torravo.SUControls.SUTab. Click para obter mais informações.
    Private Sub zzzTrocaTab(ByVal parTab As SUControls.SUTab, ByVal parIndice As Short)
        ' The marker is set only when the index really changes. Otherwise it would stay on the tab
        ' and let a later unrelated change through.
        If parTab.Tab <> parIndice Then
            parTab.Tag = "#TROCA#"
            parTab.Tab = parIndice
        End If
    End Sub

    'UPGRADE_WARNING: Sub e propriedades do novo controle SUTab podem exigir o redimensionamento do controle Torravo.SUControls.Label no Torravo.SUControls.SUTab. Click para obter mais informações.
    Private Function zzzValidaTab(ByVal parForm As VBLibrary.VB6Form, ByVal parTab As SUControls.SUTab) As Boolean
        ' Pending messages are processed first, so ActiveControl6 reflects the latest focus change
        ' before it is checked.
        VBLibrary.VB6Methods.DoEvents6()
        ' A non-empty Tag, such as the "#TROCA#" mark set by zzzTrocaTab, allows exactly one
        ' change and is then cleared. With no mark, the change is allowed only if picTabs has
        ' focus. The check always compares with picTabs, whatever parTab is.
        If parTab.Tag <> "" Then
            parTab.Tag = ""
        Else
            If parForm.ActiveControl6 IsNot picTabs Then Return False
        End If
        Return True
    End Function

    Private Sub picTabsVerbasBradesco_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabsVerbasBradesco.Changing
        Try 'os erros do VS2008 na plataforma do VB6
            ' The Bradesco verb sub-tabs use ValidaTab rather than zzzValidaTab, and a refusal
            ' cancels the change.
            If Not ValidaTab(Me, picTabsVerbasBradesco) Then Cancel = True
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picTabsVerbasCEF_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabsVerbasCEF.Changing
        Try 'os erros do VS2008 na plataforma do VB6
            ' The CEF verb sub-tabs are guarded the same way as the Bradesco ones.
            If Not ValidaTab(Me, picTabsVerbasCEF) Then Cancel = True
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True

        InitializeComponent()

        cboSqCalculo = New VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)(New SUControls.SUComboBox() {cboSqCalculo_003, cboSqCalculo_001, cboSqCalculo_000, cboSqCalculo_002})
        cboTpCalculo = New VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)(New SUControls.SUComboBox() {cboTpCalculo_003, cboTpCalculo_001, cboTpCalculo_000, cboTpCalculo_002})
        mskDtCredito = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {mskDtCredito_003, mskDtCredito_001, mskDtCredito_000, mskDtCredito_002})
        mskDataCompetencia = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {mskDataCompetencia_003, mskDataCompetencia_001, mskDataCompetencia_000, mskDataCompetencia_002})
        Label6 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label6_003, Label6_002, Label6_000, Label6_001})
        lstMensagem = New VBLibrary.VB6ControlArray(Of SUControls.SUListBox)(New SUControls.SUListBox() {lstMensagem_001, lstMensagem_000})
        lstPrioridade = New VBLibrary.VB6ControlArray(Of SUControls.SUListBox)(New SUControls.SUListBox() {lstPrioridade_001, lstPrioridade_000})
        picVerbaSB = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaSB_000, picVerbaSB_001})
        trgVerbas = New VBLibrary.VB6ControlArray(Of SUControls.SUGrid)(New SUControls.SUGrid() {trgVerbas_000, trgVerbas_006, trgVerbas_005, trgVerbas_004, trgVerbas_003, trgVerbas_002, trgVerbas_001, trgVerbas_013, trgVerbas_007, trgVerbas_008, trgVerbas_009, trgVerbas_010, trgVerbas_011, trgVerbas_012})
        picVerbaDepIr = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaDepIr_000, picVerbaDepIr_001})
        picVerbaDepSF = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaDepSF_000, picVerbaDepSF_001})
        picVerbaFGTSR = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaFGTSR_000, picVerbaFGTSR_001})
        picVerbaIRRF = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaIRRF_000, picVerbaIRRF_001})
        picVerbaFGTS = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picVerbaFGTS_000, picVerbaFGTS_001})
        PicVerbaInss = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {PicVerbaInss_000, PicVerbaInss_001})
        label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {label1_000, label1_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Managed components are released only when disposing is true. The Finally block makes sure
    ''' the base class Dispose still runs if that release throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
