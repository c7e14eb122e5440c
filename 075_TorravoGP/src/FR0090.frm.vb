' Passes this form's control events to a controller of type clrCustomCargo, which is created
' lazily on first use. Every handler goes through the Controlador property, so the controller
' exists from the first event on and is shared by all later events.
Partial Public Class frmCustomCargo
    Implements SULibrary.ISUFormControlado(Of clrCustomCargo)

    ''' <summary>
    ''' Holds the single controller for this form; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrCustomCargo

    Public ReadOnly Property Controlador() As clrCustomCargo Implements SULibrary.ISUFormControlado(Of clrCustomCargo).Controlador
        Get
            ' Creates the controller on first access, so all later calls share the same instance
            ' and the state it holds.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCustomCargo Implements SULibrary.ISUFormControlado(Of clrCustomCargo).CriaAssociaControlador
        ' Hands the controller this form and the five controls it works on. If this runs before
        ' the designer has created the controls, the controller receives Nothing references.
        Return New clrCustomCargo(Me) With {.chkInUsoCargosSalarios = Me.chkInUsoCargosSalarios,
                                           .mskcdMotivoFaixa = Me.mskcdMotivoFaixa,
                                           .mskCdMotivoCargo = Me.mskCdMotivoCargo,
                                           .msknrNivel = Me.msknrNivel,
                                           .sbbButtonBar = Me.sbbButtonBar}
    End Function

    ''' <summary>
    ''' Each handler drops the sender and event arguments, so the controller's methods take no
    ''' parameters.
    ''' </summary>
    Private Sub chkInUsoCargosSalarios_Leave() Handles chkInUsoCargosSalarios.Leave
        Controlador.chkInUsoCargosSalarios_Leave()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskCdMotivoCargo_ButtonClick() Handles mskCdMotivoCargo.ButtonClick
        Controlador.mskCdMotivoCargo_ButtonClick()
    End Sub

    Private Sub mskcdMotivoFaixa_ButtonClick() Handles mskcdMotivoFaixa.ButtonClick
        Controlador.mskcdMotivoFaixa_ButtonClick()
    End Sub

    Private Sub msknrNivel_ButtonClick() Handles msknrNivel.ButtonClick
        Controlador.msknrNivel_ButtonClick()
    End Sub

    ''' <summary>
    ''' Grava and Limpa are events raised by sbbButtonBar itself, not standard control events.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdMotivoCargo_Leave() Handles mskCdMotivoCargo.Leave
        Controlador.mskCdMotivoCargo_Leave()
    End Sub

    Private Sub mskcdMotivoFaixa_Leave() Handles mskcdMotivoFaixa.Leave
        Controlador.mskcdMotivoFaixa_Leave()
    End Sub

    Private Sub msknrNivel_Leave() Handles msknrNivel.Leave
        Controlador.msknrNivel_Leave()
    End Sub
End Class
