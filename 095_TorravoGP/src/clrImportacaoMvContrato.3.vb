' Controller for a form that imports contract data from a text file. The combo box and checkbox
' handlers keep the format, separator and header-line controls consistent with each other. The
' file picker fills in the integration file name. Toolbar events are passed on to GradeCampos or
' Executa. CarregaLocArrayVerba fills a lookup array of existing verba codes from the shared
' glbSnapShot recordset.
Imports VB = Microsoft.VisualBasic
Imports GP
Imports DAO
Imports Dominio
Imports VBLibrary.VB6
Imports GarmeTix.Senior.SAL.Dominio
Imports SULibrary

Partial Public Class clrImportacaoMvContrato
    Inherits SUControlador

    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask
    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    Public WithEvents cmd As SUControls.SUCommonDialog

    ''' <summary>
    ''' Makes glfArrayVerbas hold each cdVerba at the index equal to its own value. Rows come in
    ''' descending order, so the first row has the highest code and one ReDim sizes the array. For
    ''' example, codes 7 and 3 give an array of 8 slots where only positions 3 and 7 are filled.
    ''' </summary>
    Private Sub CarregaLocArrayVerba()
        'Carrega Array Verbas
        ReDim glfArrayVerbas(0)
        ' The block runs only when the call reports True (-1), because Not of that is 0. Any other
        ' result leaves the array with a single slot.
        If (Not supCreateRecordset("Select * " & _
                              "from Verba " & _
                              "order by cdVerba Desc", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_ABRIR_SOMENTE_LEITURA, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ReDim glfArrayVerbas(glbSnapShot("cdVerba").Value)
                Do While Not glbSnapShot.EOF
                    glfArrayVerbas(glbSnapShot("cdVerba").Value) = glbSnapShot("cdVerba").Value
                    glbSnapShot.MoveNext()
                Loop
            End If
            ' The shared snapshot is closed whenever it was opened, even when it held no rows.
            glbSnapShot.Close()

        End If
    End Sub

    Public Sub cboTabela_Leave()
        Try
            'Valida Campos
            If Not supValidaCampo(cboTabela) Then Exit Sub

            'Campos Obrigatórios
            If Not supCampoPreenchido(cboTabela) Then Exit Sub

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Change()
        Try

            ' Change and Click run the same logic. Clearing the separator first stops a value
            ' typed for one format from carrying over to another.
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False
            If cboTipoFormatacao.ListIndex = 0 Then
                ' Only the first format (ListIndex 0) accepts a field separator.
                txtSeparadorCampo.Enabled = True
            End If


        Catch objException As Exception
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


        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipoFormatacao_Leave()
        Try
            'Valida Campos
            If Not supValidaCampo(cboTipoFormatacao) Then Exit Sub

            'Campos Obrigatórios
            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub

            chkNmCamposPrimeiraLinha.Enabled = True
            ' Format ListIndex 1 does not allow field names on the first line. The flag is also
            ' unchecked so an earlier choice cannot stay set while the control is disabled.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Checked = False
            End If


        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' KeyCode 13 is Enter, so pressing Enter toggles the checkbox the same way a click
            ' does.
            If KeyCode = 13 Then
                chkAno4Digitos.Checked = Not chkAno4Digitos.Checked
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 13 Then
                chkNmCamposPrimeiraLinha.Checked = Not chkNmCamposPrimeiraLinha.Checked
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Activate()
        Try
            ' glfPrimeiraVez limits the jump to the first tab to the first activation, so later
            ' activations keep the current tab.
            If glfPrimeiraVez Then
                TrocaTab(picPrincipal, 0)
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNMArquivoIntegracao_ButtonClick()
        Try

            ' This uses the same Not-equals-0 test, so the chosen name is copied only when the
            ' dialog call reports True. Otherwise the field is cleared. Either way, focus returns
            ' to the field afterwards.
            If (Not Seleciona_Arquivo(2048, CStr("TXT"), CStr("*.TXT"), CStr("Nome do Arquivo de Integração"), CShort(1), CStr("Arquivo de Integração (*.TXT)"), CShort(1))) = 0 Then
                txtNMArquivoIntegracao.Text = cmd.FileName
            Else
                txtNMArquivoIntegracao.Clear()
            End If

            'Volta Campo
            supVoltaCampo(txtNMArquivoIntegracao)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Campos"
                    GradeCampos()
                Case "Importa"
                    Executa()
            End Select

        Catch ex As Exception
            ' Unlike the other handlers, errors from toolbar actions are shown as a translated
            ' critical message box instead of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Class
