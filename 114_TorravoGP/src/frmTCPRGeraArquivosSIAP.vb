' Gives the form's event handlers no logic of their own: each one passes the event, with its
' arguments, to a single controller object. The controller is created on first use of the
' Controlador property. At that point it receives references to the form's notice panel, file-name
' text box, check boxes, cancel button, drive selector and button bar, so it can read and change
' them directly. Whichever handler runs first creates the controller.
Partial Class frmTCPRGeraArquivosSIAP
    Implements SULibrary.ISUFormControlado(Of clrTCPRGeraArquivosSIAP)

    Private glfControlador As clrTCPRGeraArquivosSIAP

    Public ReadOnly Property Controlador() As clrTCPRGeraArquivosSIAP Implements SULibrary.ISUFormControlado(Of GP.clrTCPRGeraArquivosSIAP).Controlador
        Get
            ' The controller is built once and then reused, so every handler works on one instance
            ' and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCPRGeraArquivosSIAP Implements SULibrary.ISUFormControlado(Of GP.clrTCPRGeraArquivosSIAP).CriaAssociaControlador
        ' The object initializer assigns these control fields after the constructor has run. The
        ' constructor therefore cannot rely on them being set yet.
        Return New clrTCPRGeraArquivosSIAP(Me) With {.pnlAviso = Me.pnlAviso, .txtNMArquivo = Me.txtNMArquivo, .chkBaseCalculoVerba = Me.chkBaseCalculoVerba, .chkFolha = Me.chkFolha, .chkHistFuncional = Me.chkHistFuncional, .chkInscritos = Me.chkInscritos, .chkVerba = Me.chkVerba, .cmdCancelaProcesso = Me.cmdCancelaProcesso, .Drive1 = Me.Drive1, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub chkBaseCalculoVerba_Leave() Handles chkBaseCalculoVerba.Leave

        Controlador.chkBaseCalculoVerba_Leave()
    End Sub

    Private Sub chkFolha_Click() Handles chkFolha.Click

        Controlador.chkFolha_Click()
    End Sub

    Private Sub chkHistFuncional_Click() Handles chkHistFuncional.Click

        Controlador.chkHistFuncional_Click()
    End Sub

    Private Sub chkInscritos_Click() Handles chkInscritos.Click

        Controlador.chkInscritos_Click()
    End Sub

    Private Sub chkVerba_Leave() Handles chkVerba.Leave

        Controlador.chkVerba_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click

        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub Drive1_Change() Handles Drive1.Change

        Controlador.Drive1_Change()
    End Sub

    Private Sub Drive1_Leave() Handles Drive1.Leave

        Controlador.Drive1_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any value the controller writes into them is passed back to
    ''' this method's caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()

        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()

        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets is visible to the caller that raised the
    ''' unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub glfInterop_Notifica(ByVal parStatus As String)

        Controlador.glfInterop_Notifica(parStatus)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        Call InitializeComponent()

        ObjectIsInitializing = False
    End Sub
End Class
