' A report-configuration form that holds no logic of its own: each handled control and form event
' is passed straight to a clrConfiguracaoRelatorio controller. That controller is built on first
' use, given the form itself and references to its controls, and then cached for the form's
' lifetime. This way the controller works directly on the live controls, while the form only wires
' events to the matching controller method. Option Strict Off allows late binding and implicit
' narrowing conversions anywhere in this class.
Option Strict Off
Imports SUControls
Imports SULibrary
Public Class frmConfiguracaoRelatorio
    Inherits SUForm
    Implements ISUFormControlado(Of clrConfiguracaoRelatorio)

    ''' <summary>
    ''' Cached controller, empty until Controlador is first read; every handler goes through the
    ''' property, never this field directly.
    ''' </summary>
    Private glfControlador As clrConfiguracaoRelatorio
  
    Public ReadOnly Property Controlador() As clrConfiguracaoRelatorio Implements ISUFormControlado(Of clrConfiguracaoRelatorio).Controlador
        Get
            ' Whichever event arrives first creates the controller, so later events all share the
            ' same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As CP.clrConfiguracaoRelatorio Implements ISUFormControlado(Of clrConfiguracaoRelatorio).CriaAssociaControlador
        ' The controller reaches the form's controls only through these assignments, so a control
        ' missing from this list is invisible to it. A direct call to this function returns a new
        ' controller without replacing the cached one.
        Return New clrConfiguracaoRelatorio(Me) With {.cboImprimeRodape = cboImprimeRodape, .ConfPrn = ConfPrn, _
        .txtcdParametro1 = txtcdParametro1, .mskcdParametro6 = mskcdParametro6, _
        .txtcdParametro4 = txtcdParametro4, .sbbButtonBar = sbbButtonBar, _
        .fraComentario = fraComentario, .msknrSaltoLinhas = msknrSaltoLinhas, _
        .MskTamFonDados = MskTamFonDados, .txtdsFonte = txtdsFonte, _
        .txtdsTitulo1 = txtdsTitulo1, .txtdsTitulo2 = txtdsTitulo2, _
        .txtdsTitulo3 = txtdsTitulo3, .txtdsComentario1 = txtdsComentario1, _
        .txtdsComentario2 = txtdsComentario2, .txtdsComentario3 = txtdsComentario3, _
        .txtcdParametro2 = txtcdParametro2, .txtcdParametro3 = txtcdParametro3, _
        .txtcdParametro5 = txtcdParametro5, .msknrMargemSuperior = msknrMargemSuperior, _
        .msknrMargemEsquerda = msknrMargemEsquerda, .lblImprimeRodape = lblImprimeRodape, _
        .frmTitulos = frmTitulos}
    End Function


    Private Sub cboImprimeRodape_DropDown() Handles cboImprimeRodape.DropDown
        Controlador.cboImprimeRodape_DropDown()
    End Sub

    Private Sub cboImprimeRodape_Leave() Handles cboImprimeRodape.Leave
        Controlador.cboImprimeRodape_Leave()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so whatever value the controller leaves in it is the value
    ''' the unload event's raiser sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef here and in the other KeyPress handlers, so any change the controller
    ''' makes to the key reaches the control.
    ''' </summary>
    Private Sub mskcdParametro6_KeyPress(ByRef KeyAscii As Short) Handles mskcdParametro6.KeyPress
        Controlador.mskcdParametro6_KeyPress(KeyAscii)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' The event name string is forwarded unchanged; choosing what to do for each name is left to
    ''' the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtcdParametro1_KeyPress(ByRef KeyAscii As Short) Handles txtcdParametro1.KeyPress
        Controlador.txtcdParametro1_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdParametro1_Leave() Handles txtcdParametro1.Leave
        Controlador.txtcdParametro1_Leave()
    End Sub

    Private Sub txtcdParametro2_KeyPress(ByRef KeyAscii As Short) Handles txtcdParametro2.KeyPress
        Controlador.txtcdParametro2_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdParametro2_Leave() Handles txtcdParametro2.Leave
        Controlador.txtcdParametro2_Leave()
    End Sub

    Private Sub txtcdParametro3_KeyPress(ByRef KeyAscii As Short) Handles txtcdParametro3.KeyPress
        Controlador.txtcdParametro3_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdParametro3_Leave() Handles txtcdParametro3.Leave
        Controlador.txtcdParametro3_Leave()
    End Sub

    Private Sub txtcdParametro4_KeyPress(ByRef KeyAscii As Short) Handles txtcdParametro4.KeyPress
        Controlador.txtcdParametro4_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdParametro4_Leave() Handles txtcdParametro4.Leave
        Controlador.txtcdParametro4_Leave()
    End Sub

    Private Sub txtcdParametro5_KeyPress(ByRef KeyAscii As Short) Handles txtcdParametro5.KeyPress
        Controlador.txtcdParametro5_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdParametro5_Leave() Handles txtcdParametro5.Leave
        Controlador.txtcdParametro5_Leave()
    End Sub

    Private Sub txtdsFonte_ButtonClick() Handles txtdsFonte.ButtonClick
        Controlador.txtdsFonte_ButtonClick()
    End Sub

    Private Sub txtdsTitulo1_Leave() Handles txtdsTitulo1.Leave
        Controlador.txtdsTitulo1_Leave()
    End Sub

End Class
