' Hands the bulletin registration form's behaviour to a clrCadastraBoletim controller, which the
' form creates on first use and supplies with its input controls and button bar. Every event
' handler here contains no logic and only forwards to a controller method of the same name,
' passing key and cancel arguments along. Because all handlers go through the Controlador
' property, they share one controller instance and whatever state it keeps.
Partial Public Class frmCadastraBoletim
    Implements SULibrary.ISUFormControlado(Of clrCadastraBoletim)
    
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the controller that every handler
    ''' uses.
    ''' </summary>
    Private glfControlador As clrCadastraBoletim

    Public ReadOnly Property Controlador As clrCadastraBoletim Implements SULibrary.ISUFormControlado(Of clrCadastraBoletim).Controlador
        Get
            ' The first access builds the controller and later accesses reuse it, so the first
            ' event to fire is the one that creates it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller that is not cached, so anything other than Controlador
    ''' calling this gets an instance separate from the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCadastraBoletim Implements SULibrary.ISUFormControlado(Of clrCadastraBoletim).CriaAssociaControlador
        ' The object initializer assigns the controls after the constructor returns, so the
        ' clrCadastraBoletim constructor receives only the form and none of these controls yet.
        Return New clrCadastraBoletim(Me) With {
             .msknrCampoBoletim = msknrCampoBoletim, 
          .mskcdtipocadastro = mskcdtipocadastro, 
          .sbbButtonBar = sbbButtonBar, 
          .cbonmFicha = cbonmFicha, 
          .chkidObrigatorio = chkidObrigatorio, 
          .chkidLog = chkidLog, 
          .cbotpCampo = cbotpCampo, 
          .mskvlTamanhoCampo = mskvlTamanhoCampo, 
          .cbovlDecimaisCampo = cbovlDecimaisCampo, 
          .mskvlMinimo = mskvlMinimo, 
          .mskvlMaximo = mskvlMaximo, 
          .chkidConsistencia = chkidConsistencia, 
          .txtdsLabelTela = txtdsLabelTela, 
          .msknrSequenciaBoletim = msknrSequenciaBoletim, 
          .txtdsMsgRodape = txtdsMsgRodape}
    End Function
    
    ''' <summary>
    ''' Focus events (Enter/Leave) are forwarded to the controller so that per-field work on arrival
    ''' and exit stays in one place.
    ''' </summary>
    Private Sub cbonmFicha_Leave() Handles cbonmFicha.Leave
        Controlador.cbonmFicha_Leave
    End Sub
    
    Private Sub cbotpCampo_Enter() Handles cbotpCampo.Enter
        Controlador.cbotpCampo_Enter
    End Sub
    
    Private Sub cbotpCampo_Leave() Handles cbotpCampo.Leave
        Controlador.cbotpCampo_Leave
    End Sub
    
    Private Sub cbovlDecimaisCampo_Enter() Handles cbovlDecimaisCampo.Enter
        Controlador.cbovlDecimaisCampo_Enter
    End Sub
    
    Private Sub cbovlDecimaisCampo_Leave() Handles cbovlDecimaisCampo.Leave
        Controlador.cbovlDecimaisCampo_Leave
    End Sub
    
    ''' <summary>
    ''' KeyCode and Shift arrive ByRef and are passed straight on, so a controller method with ByRef
    ''' parameters can change the key seen by the checkbox.
    ''' </summary>
    Private Sub chkidConsistencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkidConsistencia.KeyDown
        Controlador.chkidConsistencia_KeyDown(KeyCode, Shift)
    End Sub
    
    Private Sub chkidLog_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkidLog.KeyDown
        Controlador.chkidLog_KeyDown(KeyCode, Shift)
    End Sub
    
    Private Sub chkidObrigatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkidObrigatorio.KeyDown
        Controlador.chkidObrigatorio_KeyDown(KeyCode, Shift)
    End Sub
    
    ''' <summary>
    ''' Button clicks on the masked fields are routed to the controller like the other events.
    ''' </summary>
    Private Sub msknrCampoBoletim_ButtonClick() Handles msknrCampoBoletim.ButtonClick
        Controlador.msknrCampoBoletim_ButtonClick
    End Sub
    
    Private Sub mskcdtipocadastro_ButtonClick() Handles mskcdtipocadastro.ButtonClick
        Controlador.mskcdtipocadastro_ButtonClick
    End Sub
    
    ''' <summary>
    ''' Exclui, Grava and Limpa are custom button bar events, each mapped to its own controller
    ''' method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui
    End Sub
    
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava
    End Sub
    
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa
    End Sub
    
    Private Sub Form_Load()
        Controlador.Form_Load
    End Sub
    
    Private Sub Form_Paint()
        Controlador.Form_Paint
    End Sub
    
    ''' <summary>
    ''' Cancel is passed on by reference, so the controller can set it to stop the form from
    ''' closing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    
    ''' <summary>
    ''' The handler name's casing differs from the control mskcdtipocadastro, and Handles still
    ''' binds because Visual Basic names are case-insensitive.
    ''' </summary>
    Private Sub mskcdTipoCadastro_Leave() Handles mskcdtipocadastro.Leave
        Controlador.mskcdTipoCadastro_Leave
    End Sub
    
    Private Sub msknrCampoBoletim_Leave() Handles msknrCampoBoletim.Leave
        Controlador.msknrCampoBoletim_Leave
    End Sub
    
    Private Sub msknrSequenciaBoletim_Leave() Handles msknrSequenciaBoletim.Leave
        Controlador.msknrSequenciaBoletim_Leave
    End Sub
    
    Private Sub mskvlMaximo_Enter() Handles mskvlMaximo.Enter
        Controlador.mskvlMaximo_Enter
    End Sub
    
    Private Sub mskvlMaximo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMaximo.KeyDown
        Controlador.mskvlMaximo_KeyDown(KeyCode, Shift)
    End Sub
    
    Private Sub mskvlMaximo_Leave() Handles mskvlMaximo.Leave
        Controlador.mskvlMaximo_Leave
    End Sub
    
    Private Sub mskvlMinimo_Enter() Handles mskvlMinimo.Enter
        Controlador.mskvlMinimo_Enter
    End Sub
    
    Private Sub mskvlMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMinimo.KeyDown
        Controlador.mskvlMinimo_KeyDown(KeyCode, Shift)
    End Sub
    
    Private Sub mskvlMinimo_Leave() Handles mskvlMinimo.Leave
        Controlador.mskvlMinimo_Leave
    End Sub
    
    Private Sub mskvlTamanhoCampo_Enter() Handles mskvlTamanhoCampo.Enter
        Controlador.mskvlTamanhoCampo_Enter
    End Sub
    
    Private Sub mskvlTamanhoCampo_Leave() Handles mskvlTamanhoCampo.Leave
        Controlador.mskvlTamanhoCampo_Leave
    End Sub
    
    Private Sub txtdsLabelTela_Leave() Handles txtdsLabelTela.Leave
        Controlador.txtdsLabelTela_Leave
    End Sub
    
    ''' <summary>
    ''' Like txtdsLabelTela, this text field forwards only its Leave event.
    ''' </summary>
    Private Sub txtdsMsgRodape_Leave() Handles txtdsMsgRodape.Leave
        Controlador.txtdsMsgRodape_Leave
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    
End Class
