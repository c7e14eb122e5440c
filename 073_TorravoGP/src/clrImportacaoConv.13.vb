' Drives a form for defining how an import text file maps onto a database table, and for picking,
' stepping through and deleting saved formats. The table combo's text carries a three-character
' table code at its start and the table name from the fifth character on. The SQL below splices in
' the code, and locTabela is derived from the name. Lookups set the glb* globals, then call
' supConsultaTabela and read the choice back from glbItemSelect. Button-bar events are dispatched
' by name to cmdGradeCampos_Click and Executa.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    Public WithEvents cboTabela As SUControls.ISUComboBox

    Public WithEvents picPrincipal As SUControls.ISUSSTab

    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox

    Public WithEvents tgrTabelaDB As SUControls.ISUGrid

    Public WithEvents txtSeparadorCampo As SUControls.ISUMask

    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask

    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    Public WithEvents cmd As SUControls.SUCommonDialog

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskcdFormatacao As SUControls.ISUMask

    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton

    ''' <summary>
    ''' Validates the combo first, and does nothing more if it is invalid or empty. The field array
    ''' and grid are reset only when the text differs from the cached locCboTabela, so a mapping
    ''' built for one table never carries over to another. The file name is cleared on every valid
    ''' leave.
    ''' </summary>
    Public Sub cboTabela_Leave()
        Try
            If Not supValidaCampo(cboTabela) Then Exit Sub
            If Not supCampoPreenchido(cboTabela) Then Exit Sub
            If cboTabela.Text <> locCboTabela Then
                locCboTabela = cboTabela.Text
                ' Shrinks the array back to a single element at index 0.
                ReDim TabTabelaDBArquivo(0)
                tgrTabelaDB.Rows = 0
                tgrTabelaDB.Refresh(0)
            End If
            ' Example: the text "012 Pessoa" gives Mid(…,5,30) = "Pessoa", so locTabela becomes
            ' "Funcionario". Any other name, such as "Cargo", is used as it stands.
            If Mid(cboTabela.Text, 5, 30) = "Pessoa" Then
                locTabela = "Funcionario"
            Else
                locTabela = Mid(cboTabela.Text, 5, 30)
            End If
            txtNMArquivoIntegracao.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and disables the separator first, then re-enables it only for list index 0. Any other
    ''' index, or no selection at all, leaves the separator empty and locked. The Click handler
    ''' repeats this logic so both events behave the same way.
    ''' </summary>
    Public Sub cboTipoFormatacao_Change()
        Try
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Click()
        Try
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the header-line option on each valid leave. Index 1 then locks it and resets it
    ''' to unchecked, so a stale checked value cannot survive.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()
        Try
            If Not supValidaCampo(cboTipoFormatacao) Then Exit Sub
            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub
            chkNmCamposPrimeiraLinha.Enabled = True
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enter (key code 13) toggles the box. A value of 1 becomes 0, and any other value becomes 1.
    ''' </summary>
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each activation returns to the first tab.
    ''' </summary>
    Public Sub Form_Activate()
        Try
            modRotinasForms.TrocaTab(picPrincipal, CShort(0))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends focus to the main control of the newly shown tab, but only if that control is enabled.
    ''' </summary>
    Public Sub picPrincipal_Click(ByRef PreviousTab As Short)
        Try
            Select Case picPrincipal.Tab
                Case 0
                    If txtNMArquivoIntegracao.Enabled Then supVoltaCampo(txtNMArquivoIntegracao)
                Case 1
                    If tgrTabelaDB.Enabled Then supVoltaCampo(tgrTabelaDB)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the dialog settings by position to Seleciona_Arquivo. On success the chosen path is
    ''' read from cmd.FileName. A False result clears the field, so no stale path remains.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Dim plngFlags As Integer
        Dim plngDefaultFilterIndex As String = ""
        Dim pstrDefaultExtension As String = ""
        Dim ptstrDefaultFileName As String = ""
        Dim pplngFilterIndex As Short
        Dim pstrFilter As String = ""
        Dim pPlataforma As Short
        Try
            plngFlags = &H800
            plngDefaultFilterIndex = "TXT"
            pstrDefaultExtension = "*.TXT"
            ptstrDefaultFileName = "Nome do Arquivo de importação"
            pplngFilterIndex = 1
            pstrFilter = "Arquivo de importação (*.TXT)"
            pPlataforma = 1
            If Not Seleciona_Arquivo(plngFlags, plngDefaultFilterIndex, pstrDefaultExtension, ptstrDefaultFileName, pplngFilterIndex, pstrFilter, pPlataforma) Then
                txtNMArquivoIntegracao.Clear()
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Names with no matching case are ignored. Errors here are shown as a translated message box
    ''' rather than going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Campos"
                    cmdGradeCampos_Click()
                Case "Executa"
                    Executa()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' supConsultaTabela reads these globals as one request. The three bracketed field names,
    ''' headers and widths line up by position. Example: with "012 Pessoa" selected, the SQL ends in
    ''' "ImportacaoOrigem.cdTabela = 012".
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Formatação de Arquivo Importação"
            glbNomeTabela = "ImportacaoOrigem"
            glbCampo = "[CdFormatacao] [DsFormatacao] [dsTabela]"
            glbNomeColunas = "[Código] [Descrição] [Tabela]"
            glbTamanhoColunas = "12 40 12"
            glbRetorno = "CdFormatacao"
            glbSQL = "Select cdFormatacao ,dsFormatacao,dsTabela "
            glbSQL = glbSQL & " From ImportacaoOrigem ,ImportacaoDestino "
            glbSQL = glbSQL & " where ImportacaoOrigem.cdTabela = ImportacaoDestino.cdTabela"
            glbSQL = glbSQL & " and ImportacaoOrigem.cdTabela = " & Mid(cboTabela.Text, 1, 3)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' Sending TAB after the value is placed moves focus on, so the field's own leave
                ' handling runs on the chosen code.
                mskcdFormatacao.Text = glbItemSelect
                supVoltaCampo(mskcdFormatacao)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFormatacao)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the format field and the pressed button to the shared MouseMove routine.
    ''' </summary>
    Private Sub cmdConsultaFormatacao_MouseMove(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
        Try
            MouseMove(mskcdFormatacao, Button)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then switches to the first tab and requires a format code before
    ''' checking authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro
        If supFMsgBox("confirma a exclusão? ", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
        modRotinasForms.TrocaTab(picPrincipal, CShort(0))
        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o código da formatação.", vbExclamation)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
            Exit Sub
        End If
        ' Field rows are deleted before their ImportacaoOrigem header inside one transaction. A
        ' failure at either step rolls back, so neither table is left half-deleted.
        supBeginTrans()
        glbSQL = "DELETE FROM ImportacaoOrigemCampo "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = " & Mid(cboTabela.Text, 1, 3)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsConnectExecute, glbPlataforma) Then
            supRollback()
        Else
            glbSQL = "Delete FROM ImportacaoOrigem "
            glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
            glbSQL = glbSQL & " and CdTabela = " & Mid(cboTabela.Text, 1, 3)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsConnectExecute, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supLimpaForm(Form)
                ' Leaving here on success keeps execution from running into the error handler
                ' below.
                Exit Sub
            End If
        End If

' supVerificaErro decides the outcome. Case 1 re-runs the failing statement with Resume, and case
' 2 clears the form and restores the pointer.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Disables the button while working so repeated clicks cannot start overlapping queries, and
    ''' re-enables it on each exit path.
    ''' </summary>
    Public Sub cmdFormatacaoAnterior_Click()
        Try
            cmdFormatacaoAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * from ImportacaoOrigem WHERE cdTabela = " & Mid(cboTabela.Text, 1, 3)
            ' Descending order puts the nearest lower code first. Example: with current code 5 and
            ' saved codes 2, 3 and 7, the rows are 3 then 2. With an empty code, Val gives 0, so
            ' only codes below zero would match.
            glbSQL = glbSQL & " and CdFormatacao < " & Val(mskcdFormatacao.Text) & " order by CdFormatacao Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenSnapshot, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdFormatacaoAnterior.Enabled = True
                Exit Sub
            End If
            If snpWork.EOF Then
                supSMsgBox("Tabela vazia.", vbExclamation)
                cmdFormatacaoAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                snpWork.MovePrevious()
            End If
            ' MovePrevious from the first row hits BOF, and MoveFirst then lands on the nearest
            ' lower code.
            If snpWork.BOF Then
                snpWork.MoveFirst()
            End If
            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            ' Loads the selected format through LeituraFormatacao.
            Y = LeituraFormatacao()
            cmdFormatacaoAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the button to the shared MouseMove routine for this button.
    ''' </summary>
    Public Sub cmdFormatacaoAnterior_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            MouseMove(cmdFormatacaoAnterior, Button)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
