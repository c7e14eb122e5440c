' A PASEP registration form that hands its behaviour to a clrCadastramentoPasep controller. The
' controller is built lazily the first time Controlador is read, and it receives references to the
' form's input fields, button bar and panel. Each event handler and form event then forwards to
' the matching controller method. The only logic kept here is the file-picker button, which fills
' the integration file name through Seleciona_Arquivo before calling the controller.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Partial Public Class frmCadastramentoPasep
    Implements ISUFormControlado(Of clrCadastramentoPasep)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, so no controller exists before the first
    ''' event arrives.
    ''' </summary>
    Private glfControlador As clrCadastramentoPasep

    Public ReadOnly Property Controlador As clrCadastramentoPasep Implements SULibrary.ISUFormControlado(Of clrCadastramentoPasep).Controlador
        Get
            ' Every handler goes through this property, so all of them share the single controller
            ' created on first access.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCadastramentoPasep Implements SULibrary.ISUFormControlado(Of clrCadastramentoPasep).CriaAssociaControlador
        ' The object initializer assigns the controls after the constructor has run, so the
        ' constructor itself sees only the form, not these fields.
        Return New clrCadastramentoPasep(Me) With {
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao,
            .mskNrConvenio = mskNrConvenio,
            .msknrAgencia = msknrAgencia,
            .MskSqRemessa = MskSqRemessa,
            .mskcdAdmissao = mskcdAdmissao,
            .sbbButtonBar = sbbButtonBar,
            .mskDtDe = mskDtDe,
            .Panel3D1 = Panel3D1
        }
    End Function

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Try
            Dim pFlags As Integer
            Dim pDefaultExt, pFilename, pDialogTitle, pFilter As String
            Dim pFilterIndex, pAction As Short

            DoEvents6()

            pFlags = &H800      ' Arquivo deve existir no momento da abertura
            pDefaultExt = ""
            ' Preselects the expected file name in the dialog.
            pFilename = "FPSFP056"
            pDialogTitle = "Nome do Arquivo para Cadastramento PASEP"
            pFilterIndex = 1
            pFilter = "Arq. p/Cadastramento PASEP (FPSFP056)"
            ' With action 1, Seleciona_Arquivo skips its Dir6 existence check, because that check
            ' runs only when the action is greater than 1.
            pAction = 1
            If Seleciona_Arquivo(pFlags, pDefaultExt, pFilename, pDialogTitle, pFilterIndex, pFilter, pAction) Then
                ' Reads the name back from cmd, so the user's choice replaces the preset FPSFP056.
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If

        Catch excecao As Exception
            ' The error is reported and execution carries on, so the controller call below still
            ' runs.
            Call supTrataErro(Err, Nothing)
        End Try

        ' Runs whether the dialog succeeded, was skipped or failed.
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAdmissao_ButtonClick() Handles mskcdAdmissao.ButtonClick
        Controlador.mskcdAdmissao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAdmissao_Leave() Handles mskcdAdmissao.Leave
        Controlador.mskcdAdmissao_Leave()
    End Sub

    Private Sub msknrAgencia_Leave() Handles msknrAgencia.Leave
        Controlador.msknrAgencia_Leave()
    End Sub

    Private Sub mskNrConvenio_Leave() Handles mskNrConvenio.Leave
        Controlador.mskNrConvenio_Leave()
    End Sub

    Private Sub MskSqRemessa_Leave() Handles MskSqRemessa.Leave
        Controlador.MskSqRemessa_Leave()
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Function Seleciona_Arquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Integer) As Boolean
        Dim pCancel As Boolean = False
        ' Any exception is swallowed, and the function returns whatever pCancel held at that
        ' point, which is False unless a check had already set it.
        Try
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction

            ' A nonzero Err.Number after the dialog sets the result to True and jumps straight to
            ' the return, skipping the remaining checks.
            If Err.Number <> 0 Then pCancel = True : GoTo TrataErros

            ' An empty file name also makes the function return True.
            If cmd.FileName = "" Then
                pCancel = True
                GoTo TrataErros
            End If

            ' For example, an action of 2 with a name that Dir6 cannot find returns True, while an
            ' action of 1 never runs this check.
            If pAction > 1 Then
                If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then pCancel = True
            End If
        Catch excecao As Exception
        End Try
TrataErros:
        Return pCancel
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
