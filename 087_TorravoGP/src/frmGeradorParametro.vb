' Edits a report layout made of header, detail and trailer sections, each sized by a shared record
' length and its own record count. Form_Load sets the shared globals, fills blank size fields with
' defaults and resizes the three print areas from them. Alt shortcuts switch between the section
' tabs. Copy checks that a new code is free and then triggers the Grava button under that code.
' Delete removes the layout's rows from several tables inside one transaction, and closing asks
' for confirmation while Grava is still enabled.
Imports SULibrary
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGeradorParametro
    Inherits frmBase
    ''' <summary>
    ''' Form-level recordsets; in the code shown, only snpGerador is opened, by cmdCopia_Click,
    ''' which closes it on both the found and the not-found branch.
    ''' </summary>
    Private snpGeradorCampo As DAORecordset
    Private snpCampoBaseDadosGerador As DAORecordset
    Private snpGerador As DAORecordset
    Private locContaCampoFormula As Integer
    Private locContaCampoAcumulador As Double
    Private locXAnterior As Integer
    Private locIndexAnterior As Integer
    Private locnrMaxColVisivel As Integer
    Private locnrMaxLinVisivel As Integer
    Private LocnrTamanhoRegistro As Integer
    Private locLinha As String
    Private locPrimeiraVez As Boolean
    Private locParametrosBorderoInvalidos As Boolean
    Private locMostraLabel As Boolean
    Private locTipoRegistro As Integer
    Private locSequenciaTipoRegistro As Short
    Private locSequencia As Integer
    Private locnmCampo As String
    Private locIndexOBJ As Integer
    Private locDsCampo As String
    Private Const CN_EXCLUI As String = "EXCLUI"
    Private locRegistroExiste As Boolean
    Private locCopia As Boolean
    ''' <summary>
    ''' Control arrays of panels, one repetition array and one description array for each of the
    ''' three sections.
    ''' </summary>
    Public lblRepeticoesHeader As VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoHeader As VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesDetalhe As VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoDetalhe As VB6ControlArray(Of SUControls.SUSSPanel)
    Public lblRepeticoesTrailer As VB6ControlArray(Of SUControls.SUSSPanel)
    Public lbldsCampoTrailer As VB6ControlArray(Of SUControls.SUSSPanel)
    Private NrPadraoDeColunas As Integer
    Private NrPadraoDeLinhas As Integer
    Private NrMaxColunas As Integer
    Private NrMaxLinhasHeader As Integer
    Private NrMaxLinhasDetalhe As Integer
    Private NrMaxLinhasTrailer As Integer
    Private DistanciaDoPapelParaABordaDireita As Integer
    Private DistanciaDoPapelParaABordaInferior As Integer
    Private EspacoAdicionalImpressaoDireita As Integer
    Private EspacoAdicionalImpressaoInferior As Integer
    Private UltimoMouseDown As PointF
    Private ListaCamposRepeticao As clsContainer
    Private geradorBarraCampos As PainelFormGeradorBarraCampos
    Private locFatorLarguraResolucao As Int16

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Win32 call that returns the system metric selected by nIndex.
    ''' </summary>
    Private Declare Ansi Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Fixed row height; it returns 225 whatever the form's state.
    ''' </summary>
    Public ReadOnly Property AlturaDaLinha() As Integer
        Get
            Return 225
        End Get
    End Property

    ''' <summary>
    ''' Fixed column width; it returns 120 whatever the form's state.
    ''' </summary>
    Public ReadOnly Property LarguraDaColuna() As Integer
        Get
            Return 120
        End Get
    End Property

    Private Sub Form_Load()
        Dim TabRadioButton() As Object
        Try
            ' The "#PRIMEIRAVEZ#" tag is set together with locPrimeiraVez = True, so the first
            ' load is marked in two places.
            Tag = "#PRIMEIRAVEZ#"
            glbhWnd = Me.hWnd
            MaximizaForm(Me)
            supLimpaForm(Me)
            supAtribuiPermissaoBotoes(Me)
            glbTipoRelatorio = 8
            glbTipoFormatacao = 1
            locCopia = False
            locPrimeiraVez = True
            locMostraLabel = False
            glbContextIDFuncao = 122000
            ' These ReDim calls reset the arrays to a single empty element and drop anything left
            ' from an earlier load.
            ReDim TabBoletim(0 To 0)
            ReDim TabPosicaoCampo(0 To 0)
            ReDim TabRadioButton(0 To 0)
            'Tabula botões
            glbControl = sbbButtonBar.Buttons("Grava")
            ' A record length that is blank or only whitespace falls back to NrPadraoDeColunas,
            ' and this must happen before the three section resizes below, which read it.
            txtNrTamanhoRegistro.Text = If(String.IsNullOrWhiteSpace(txtNrTamanhoRegistro.Text), CStr(NrPadraoDeColunas), txtNrTamanhoRegistro.Text)
            panPagina1.BackColor = SystemColors.Control
            panPagina2.BackColor = SystemColors.Control
            panPagina3.BackColor = SystemColors.Control
            ' The row counts are only checked against "", so a whitespace-only count is passed on
            ' unchanged, unlike the record length above.
            txtNrRegistrosHeader.Text = If(txtNrRegistrosHeader.Text = "", CStr(NrPadraoDeLinhas), txtNrRegistrosHeader.Text)
            ' Each print area is resized from its own row count and the shared record length, as
            ' strings.
            AjustaPicImpressaoHeader(txtNrRegistrosHeader.Text, txtNrTamanhoRegistro.Text)
            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", CStr(NrPadraoDeLinhas), txtNrRegistrosDetalhe.Text)
            AjustaPicImpressaoDetalhe(txtNrRegistrosDetalhe.Text, txtNrTamanhoRegistro.Text)
            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", CStr(NrPadraoDeLinhas), txtNrRegistrosTrailer.Text)
            AjustaPicImpressaoTrailer(txtNrRegistrosTrailer.Text, txtNrTamanhoRegistro.Text)
            ' Focus ends on the formatting code field.
            supVoltaCampo(mskCdFormatacao)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Any mouse movement over the form itself hides the three field-name labels.
            lblnmCampoDetalhe.Visible = False
            lblnmCampoHeader.Visible = False
            lblnmCampoTrailer.Visible = False
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            SetFocus()
            ' An enabled Grava button counts as unsaved changes; answering No sets Cancel to -1
            ' (True), which keeps the form open and returns focus to the code field when it is
            ' enabled.
            If sbbButtonBar.ButtonEnabled("Grava") Then
                If supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", vbQuestion + vbYesNo, 0) = vbNo Then
                    Cancel = -1
                    If mskCdFormatacao.Enabled Then supVoltaCampo(mskCdFormatacao)
                    Exit Sub
                End If
            End If
            Me.Close()
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub Form_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Shift = 4 is the Alt mask, so Alt+H, Alt+D and Alt+T select tabs 0, 1 and 2, and
            ' other keys are ignored.
            If Shift = 4 Then
                Select Case KeyCode
                    Case Keys.H
                        TrocaTab(picTabs, 0)
                    Case Keys.D
                        TrocaTab(picTabs, 1)
                    Case Keys.T
                        TrocaTab(picTabs, 2)
                End Select
            End If
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub cmdCopia_Click()
        Dim locCodigo As String
        locCodigo = ""
        Try
            ' A code of "0" skips the filled-field check, so copying from layout 0 is allowed; any
            ' other code must be filled.
            If mskCdFormatacao.Text = "0" Then
            ElseIf Not supCampoPreenchido(mskCdFormatacao) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtdsFormatacao) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNrTamanhoRegistro) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then
                Exit Sub
            End If
            ' The new code comes from an input box; everything after this depends on that string
            ' alone, not on the current code field.
            locCodigo = InputBox6("Informe o novo código .", "Cópia de Formatação", "", -1, -1)
            If Not IsNumeric6(locCodigo) Then
                supSMsgBox("Código inválido.", vbExclamation)
                Exit Sub
            ElseIf locCodigo = "" Then
            ElseIf IsNumeric6(locCodigo) Then
                ' More than four characters is rejected, so "12345" fails while "9999" passes,
                ' which keeps the CShort conversion below within range.
                If Len6(locCodigo) > 4 Then
                    supSMsgBox("Código inválido.", vbExclamation)
                    Exit Sub
                End If
                If supFMsgBox("Confirma a cópia da Formatação?", vbQuestion + vbYesNo, 0) = vbYes Then
                    glbSQL = "SELECT * FROM Gerador "
                    glbSQL = glbSQL & " WHERE cdFormatacao = " & CShort(locCodigo)
                    glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
                    ' The existence check is limited to the current formatting type, which
                    ' Form_Load sets to 1, so the same code under another type is not seen as
                    ' taken.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsOpenStatic, glbPlataforma, snpGerador) = False Then Exit Sub
                    If snpGerador.RecordCount > 0 Then
                        Call snpGerador.Close()
                        supSMsgBox("Código já cadastrado.", vbExclamation)
                    Else
                        Call snpGerador.Close()
                        ' The copy flag is raised and the code field is switched to the new code
                        ' before Grava is executed, so the save runs under the new code with
                        ' locCopia = True; the loaded description and sizes stay on the form.
                        locCopia = True
                        mskCdFormatacao.Text = locCodigo
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        supVoltaCampo(sbbButtonBar)
                        sbbButtonBar.Buttons("Grava").Execute()
                    End If
                End If
            End If
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            ' Nothing is deleted unless the user confirms and the active button passes the
            ' authorization check.
            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If
                Dim locPlataforma As Byte
                locPlataforma = glbPlataforma
                ' All five deletes run inside one transaction and are keyed on CInt of the code
                ' field.
                supBeginTrans()
                glbSQL = "DELETE FROM Gerador"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CInt(mskCdFormatacao.Text)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsExecuteDirect, glbPlataforma) = False Then
                    supRollback()
                End If
                glbSQL = "DELETE FROM GeradorCampo"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CInt(mskCdFormatacao.Text)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsExecuteDirect, glbPlataforma) = False Then
                    supRollback()
                End If
                glbSQL = "DELETE FROM GeradorPermissaoUsuario"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CInt(mskCdFormatacao.Text)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsExecuteDirect, glbPlataforma) = False Then
                    supRollback()
                End If
                glbSQL = "DELETE FROM GeradorUsuario"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CInt(mskCdFormatacao.Text)
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsExecuteDirect, glbPlataforma) = False Then
                    supRollback()
                End If
                'ADICIONADO PARA EXCLUIR OS PARAMETROS CADASTRADOS
                'COMO O CODIGO DO RELATORIO NO ParaemtrosRelatorio é formado 10000 + cdFormtacao
                glbSQL = "DELETE FROM ParametrosRelatorio"
                ' Report parameters are keyed on 10000 plus the formatting code, so code 25
                ' deletes cdRelatorio 10025; this table is read through glbDatabase rather than
                ' the company database.
                glbSQL = glbSQL & " WHERE cdRelatorio = " & CInt(mskCdFormatacao.Text) + 10000
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsExecuteDirect, glbPlataforma) = False Then
                    supRollback()
                End If
                ' The log entry records the deleted code before the transaction is committed.
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Gerador-cdFormatacao:" & mskCdFormatacao.Text)
                Call supCommitTrans()
            End If
            ' The form is cleared whether or not the deletion was confirmed.
            supLimpaForm(Me)
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub
End Class
