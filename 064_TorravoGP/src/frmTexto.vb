' A form whose control and load events are each handed to a clrTexto controller that does the
' actual work. The controller is created on first access through Controlador, and it receives the
' form's code mask box, text boxes, button bar and four navigation buttons. Every handler reaches
' the controller through that property, so whichever event fires first creates it.
Partial Friend Class frmTexto
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTexto)

    ''' <summary>
    ''' Holds the one controller for this form. It stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTexto

    Public ReadOnly Property Controlador() As clrTexto Implements SULibrary.ISUFormControlado(Of clrTexto).Controlador
        Get
            ' Creating the controller only when the field is Nothing makes every handler share one
            ' instance, so its state persists between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTexto Implements SULibrary.ISUFormControlado(Of clrTexto).CriaAssociaControlador
        ' The object initializer assigns the control fields after the clrTexto constructor has
        ' run, so the constructor cannot use them yet.
        Return New clrTexto(Me) With {.mskcdTexto = mskcdTexto, .txtdsTexto = txtdsTexto, .sbbButtonBar = sbbButtonBar, .txtNmTexto = txtNmTexto, .cmdNacionalAnterior = cmdNacionalAnterior, .cmdPrimeiroNacional = cmdPrimeiroNacional, .cmdProximoNacional = cmdProximoNacional, .cmdUltimoNacional = cmdUltimoNacional}
    End Function


#Region " Eventos do MS Form "

#End Region

#Region " Eventos dos controles "

    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Controlador.mskcdTexto_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdNacionalAnterior_Click() Handles cmdNacionalAnterior.Click
        Controlador.cmdNacionalAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroNacional_Click() Handles cmdPrimeiroNacional.Click
        Controlador.cmdPrimeiroNacional_Click()
    End Sub

    Private Sub cmdProximoNacional_Click() Handles cmdProximoNacional.Click
        Controlador.cmdProximoNacional_Click()
    End Sub

    Private Sub cmdUltimoNacional_Click() Handles cmdUltimoNacional.Click
        Controlador.cmdUltimoNacional_Click()
    End Sub

    ''' <summary>
    ''' Load is only delegated, like the other events.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub txtdsTexto_Leave() Handles txtdsTexto.Leave
        Controlador.txtdsTexto_Leave()
    End Sub

    Private Sub txtNmTexto_Leave() Handles txtNmTexto.Leave
        Controlador.txtNmTexto_Leave()
    End Sub

#End Region

End Class
