' Forwards every control and form event to a clrCadastroPessoa controller, which holds the form's
' input controls and button bar and carries all the behaviour. The controller is created lazily
' the first time Controlador is read, so whichever event fires first (normally Load) builds it.
' Every later event reuses that same instance, so state the controller keeps survives between
' events. The handlers add no logic of their own; the KeyPress handler passes its key code ByRef
' so the controller's changes reach the control.
Partial Public Class frmCadastroPessoa
    Implements SULibrary.ISUFormControlado(Of clrCadastroPessoa)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; only the Controlador getter assigns it.
    ''' </summary>
    Private glfControlador As clrCadastroPessoa

    Public ReadOnly Property Controlador As clrCadastroPessoa Implements SULibrary.ISUFormControlado(Of clrCadastroPessoa).Controlador
        Get
            ' Building the controller on demand means no handler depends on Load having run first.
            ' Once set, the field is never replaced, so all handlers share one controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a fresh controller. Calling it directly instead of through Controlador
    ''' would give a second instance that is not stored in glfControlador. The With initializer runs
    ''' after the constructor, so the constructor sees only the form and none of the control fields
    ''' yet.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCadastroPessoa Implements SULibrary.ISUFormControlado(Of clrCadastroPessoa).CriaAssociaControlador
        Return New clrCadastroPessoa(Me) With {
            .txtdsEnderecoEletronico = txtdsEnderecoEletronico,
            .msknrCPF = msknrCPF,
            .mskCdPessoa = mskCdPessoa,
            .cboSetor1Doc = cboSetor1Doc,
            .fraIntegracao1Doc = fraIntegracao1Doc,
            .txtnmPessoa = txtnmPessoa,
            .txtnrIdentidade = txtnrIdentidade,
            .txtnrCRC = txtnrCRC,
            .txtnrMatricula = txtnrMatricula,
            .txtnmOrgaoEmissor = txtnmOrgaoEmissor,
            .mskdtEmissaoIdentidade = mskdtEmissaoIdentidade,
            .txtdsEndereco = txtdsEndereco,
            .txtdsBairro = txtdsBairro,
            .txtdsCidade = txtdsCidade,
            .mskCdCEP = mskCdCEP,
            .txtsgUF = txtsgUF,
            .txtnrTelefoneResidencial = txtnrTelefoneResidencial,
            .txtnrTelefoneComercial = txtnrTelefoneComercial,
            .txtnrTelefoneCelular = txtnrTelefoneCelular,
            .sbbButtonBar = sbbButtonBar,
            .mskFuncao1Doc = mskFuncao1Doc
        }
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Paint is raised on every repaint, so the controller's Form_Paint runs many times, not just
    ''' once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Me.Controlador.Form_Paint()
    End Sub
    Private Sub mskCdPessoa_ButtonClick() Handles mskCdPessoa.ButtonClick
        Me.Controlador.mskCdPessoa_ButtonClick()
    End Sub
    Private Sub mskCdPessoa_Leave() Handles mskCdPessoa.Leave
        Me.Controlador.mskCdPessoa_Leave()
    End Sub

    Private Sub mskdtEmissaoIdentidade_ButtonClick() Handles mskdtEmissaoIdentidade.ButtonClick
        Me.Controlador.mskdtEmissaoIdentidade_ButtonClick()
    End Sub
    Private Sub mskdtEmissaoIdentidade_Leave() Handles mskdtEmissaoIdentidade.Leave
        Me.Controlador.mskdtEmissaoIdentidade_Leave()
    End Sub
    Private Sub msknrCPF_ButtonClick() Handles msknrCPF.ButtonClick
        Me.Controlador.msknrCPF_ButtonClick()
    End Sub
    Private Sub msknrCPF_Leave() Handles msknrCPF.Leave
        Me.Controlador.msknrCPF_Leave()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub txtdsEnderecoEletronico_Leave() Handles txtdsEnderecoEletronico.Leave
        Me.Controlador.txtdsEnderecoEletronico_Leave()
    End Sub
    Private Sub txtNmPessoa_Leave() Handles txtnmPessoa.Leave
        Me.Controlador.txtNmPessoa_Leave()
    End Sub
    Private Sub txtsgUF_ButtonClick() Handles txtsgUF.ButtonClick
        Me.Controlador.txtsgUF_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a value the controller assigns to it is what the control receives
    ''' afterwards.
    ''' </summary>
    Private Sub txtsgUF_KeyPress(ByRef KeyAscii As Short) Handles txtsgUF.KeyPress
        Me.Controlador.txtsgUF_KeyPress(KeyAscii)
    End Sub

    Private Sub txtsgUF_Leave() Handles txtsgUF.Leave
        Me.Controlador.txtsgUF_Leave()
    End Sub

    ''' <summary>
    ''' These handlers keep the standard sender/e signature, unlike the parameterless ones above.
    ''' Both forms bind to the same events, and here the arguments are not passed on.
    ''' </summary>
    Private Sub mskFuncao1Doc_Leave(sender As Object, e As EventArgs) Handles mskFuncao1Doc.Leave
        Controlador.mskFuncao1Doc_Leave()
    End Sub

    Private Sub cboSetor1Doc_Leave(sender As Object, e As EventArgs) Handles cboSetor1Doc.Leave
        Controlador.cboSetor1Doc_Leave()
    End Sub

    Private Sub txtnrTelefoneComercial_Leave(sender As Object, e As EventArgs) Handles txtnrTelefoneComercial.Leave
        Controlador.txtnrTelefoneComercial_Leave()
    End Sub
    Private Sub txtnrTelefoneCelular_Leave(sender As Object, e As EventArgs) Handles txtnrTelefoneCelular.Leave
        Controlador.txtnrTelefoneCelular_Leave()
    End Sub

    Private Sub txtnrTelefoneResidencial_Leave(sender As Object, e As EventArgs) Handles txtnrTelefoneResidencial.Leave
        Controlador.txtnrTelefoneResidencial_Leave()
    End Sub

End Class
