''' <summary>
''' A form that owns no logic of its own: each event from its masked fields and button bar is
''' forwarded to a method of the same name on a clrTipoRestituicaoPgtoIndevido controller. The
''' controller is built on the first read of Controlador and is given the form and its live
''' controls. From then on, every handler reuses that one instance.
''' </summary>
Public Class frmTipoRestituicaoPgtoIndevido
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoRestituicaoPgtoIndevido)


    ''' <summary>
    ''' Stays Nothing until Controlador is first read; it is set only once after that.
    ''' </summary>
    Private glfControlador As clrTipoRestituicaoPgtoIndevido
    Public ReadOnly Property Controlador() As clrTipoRestituicaoPgtoIndevido Implements SULibrary.ISUFormControlado(Of clrTipoRestituicaoPgtoIndevido).Controlador
        Get
            ' The first event handler to run creates the controller, so the controls it captures
            ' must already exist by then.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoRestituicaoPgtoIndevido Implements SULibrary.ISUFormControlado(Of clrTipoRestituicaoPgtoIndevido).CriaAssociaControlador
        ' The controller gets the same control instances that raise these events, so its code
        ' reads and changes what the user sees.
        Return New clrTipoRestituicaoPgtoIndevido(Me) With {
            .mskcdTpRestituicao = Me.mskcdTpRestituicao,
            .mskdsTpRestituicao = Me.mskdsTpRestituicao,
            .mskVerba = Me.mskVerba,
            .mskGrupoFaltasAfas = Me.mskGrupoFaltasAfas,
            .sbbButtonBar = Me.sbbButtonBar
        }
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTpRestituicao_ButtonClick() Handles mskcdTpRestituicao.ButtonClick
        Controlador.mskcdTpRestituicao_ButtonClick()
    End Sub

    Private Sub mskcdTpRestituicao_Leave() Handles mskcdTpRestituicao.Leave
        Controlador.mskcdTpRestituicao_Leave()
    End Sub

    Private Sub mskdsTpRestituicao_KeyPress(ByRef KeyAscii As Short) Handles mskdsTpRestituicao.KeyPress
        ' KeyAscii is ByRef in this handler, so a change to it made on the way back reaches
        ' whatever raised the event.
        Controlador.mskdsTpRestituicao_KeyPress(KeyAscii)
    End Sub

    Private Sub mskdsTpRestituicao_Leave() Handles mskdsTpRestituicao.Leave
        Controlador.mskdsTpRestituicao_Leave()
    End Sub

    Private Sub mskGrupoFaltasAfas_ButtonClick() Handles mskGrupoFaltasAfas.ButtonClick
        Controlador.mskGrupoFaltasAfas_ButtonClick()
    End Sub

    Private Sub mskGrupoFaltasAfas_Leave() Handles mskGrupoFaltasAfas.Leave
        Controlador.mskGrupoFaltasAfas_Leave()
    End Sub

    Private Sub mskVerba_ButtonClick() Handles mskVerba.ButtonClick
        Controlador.mskVerba_ButtonClick()
    End Sub

    Private Sub mskVerba_Leave() Handles mskVerba.Leave
        Controlador.mskVerba_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' The button bar events reach the controller unchanged; what each one does is decided
        ' entirely by the controller.
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
