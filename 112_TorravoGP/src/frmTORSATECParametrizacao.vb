' Windows form that forwards its load, paint, button-bar, lookup-button and focus-exit events to a
' controller object, created on first use and given references to the form and its input controls.
' The handlers shown keep no state of their own and call the controller method of the same name.
Partial Public Class frmTORSATECParametrizacao

    Implements SULibrary.ISUFormControlado(Of clrTORSATECParametrizacao)

    ' '' Variável local do tipo do controlador
    Dim glfControlador As clrTORSATECParametrizacao

    ' '' Propriedade Controlador
    Public ReadOnly Property Controlador() As clrTORSATECParametrizacao Implements SULibrary.ISUFormControlado(Of clrTORSATECParametrizacao).Controlador
        Get
            ' The first access from any handler builds the controller, whichever event fires
            ' first. Later accesses reuse the same instance, so the controller's state carries
            ' across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ' '' Criação e Associação da classe controladora
    Public Function CriaAssociaControlador() As clrTORSATECParametrizacao Implements SULibrary.ISUFormControlado(Of clrTORSATECParametrizacao).CriaAssociaControlador
        ' The controls are read when the controller is first built. A control still Nothing at
        ' that moment stays Nothing inside the controller.
        Return New clrTORSATECParametrizacao(Me) With {.mskcdTCM = mskcdTCM, .lblcdTCMOrgao = lblcdTCMOrgao, .sbbButtonBar = sbbButtonBar, .mskcdMunicipio = mskcdMunicipio, .txtVersaoLayout = txtVersaoLayout}
    End Function

    Private Sub mskcdTCM_ButtonClick() Handles mskcdTCM.ButtonClick
        Controlador.mskcdTCM_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' The three Leave handlers report focus leaving each input field to the controller.
    ''' </summary>
    Private Sub mskcdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.mskcdMunicipio_Leave()
    End Sub

    Private Sub mskcdTCM_Leave() Handles mskcdTCM.Leave
        Controlador.mskcdTCM_Leave()
    End Sub

    Private Sub txtVersaoLayout_Leave() Handles txtVersaoLayout.Leave
        Controlador.txtVersaoLayout_Leave()
    End Sub

End Class
