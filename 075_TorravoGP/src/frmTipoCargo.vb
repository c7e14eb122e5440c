' A form for editing a position-type record that holds no logic of its own: each event handler it
' declares forwards to the matching method of a clrTipoCargo controller. The controller is built
' on first use through the Controlador property and then cached, so every handler works on the
' same instance and whatever state it keeps. When it is built, it receives the form itself and
' references to the code field, description field, commissioned check box, button bar and the four
' navigation buttons.
Imports SUControls
Imports SULibrary

Public Class frmTipoCargo
    Implements ISUFormControlado(Of clrTipoCargo)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTipoCargo

    Public ReadOnly Property Controlador As clrTipoCargo Implements ISUFormControlado(Of clrTipoCargo).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller, and later
            ' reads return that same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' The object initializer assigns the control references after the clrTipoCargo constructor has
    ''' run, so the constructor itself only has the form reference and cannot yet reach these
    ''' controls.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoCargo Implements ISUFormControlado(Of clrTipoCargo).CriaAssociaControlador
        Return New clrTipoCargo(Me) With {.chkInComissionado = Me.chkInComissionado, _
                                          .mskcdTipoCargo = Me.mskcdTipoCargo, _
                                          .sbbButtonBar = Me.sbbButtonBar, _
                                          .txtdsTipoCargo = Me.txtdsTipoCargo, _
                                          .cmdPrimeiroTipoCargo = Me.cmdPrimeiroTipoCargo, _
                                          .cmdProximoTipoCargo = Me.cmdProximoTipoCargo, _
                                          .cmdTipoCargoAnterior = Me.cmdTipoCargoAnterior, _
                                          .cmdUltimoTipoCargo = Me.cmdUltimoTipoCargo}
    End Function

#Region "Form Tipo de Emprego"

#Region "mskcdTipoCargo"
    ''' <summary>
    ''' Like the handlers below, this only forwards the event to the method of the same name on the
    ''' controller.
    ''' </summary>
    Private Sub mskcdTipoCargo_ButtonClick() Handles mskcdTipoCargo.ButtonClick
        Controlador.mskcdTipoCargo_ButtonClick()
    End Sub
#End Region

#Region "Sub sbbButtonBar_Exclui"
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
#End Region

#Region "Sub sbbButtonBar_Grava"
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
#End Region

#Region "Sub sbbButtonBar_Imprime"
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
#End Region

#Region "Sub sbbButtonBar_Limpa"
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
#End Region

#Region "Sub cmdPrimeiroTipoCargo_Click"
    Private Sub cmdPrimeiroTipoCargo_Click() Handles cmdPrimeiroTipoCargo.Click
        Controlador.cmdPrimeiroTipoCargo_Click()
    End Sub
#End Region

#Region "Sub cmdProximoTipoCargo_Click"
    Private Sub cmdProximoTipoCargo_Click() Handles cmdProximoTipoCargo.Click
        Controlador.cmdProximoTipoCargo_Click()
    End Sub
#End Region

#Region "Sub cmdTipoCargoAnterior_Click"
    Private Sub cmdTipoCargoAnterior_Click() Handles cmdTipoCargoAnterior.Click
        Controlador.cmdTipoCargoAnterior_Click()
    End Sub
#End Region

#Region "Sub cmdUltimoTipoCargo_Click"
    Private Sub cmdUltimoTipoCargo_Click() Handles cmdUltimoTipoCargo.Click
        Controlador.cmdUltimoTipoCargo_Click()
    End Sub
#End Region

#Region "Sub Form_Load"
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
#End Region

#Region "Sub Form_Unload"
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed ByRef, so a value the controller sets is seen by this method's caller.
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

#Region "Sub mskcdTipoCargo_Leave"
    Private Sub mskcdTipoCargo_Leave() Handles mskcdTipoCargo.Leave
        Controlador.mskcdTipoCargo_Leave()
    End Sub
#End Region

#Region "Sub txtDsTipoCargo_Leave"
    Private Sub txtDsTipoCargo_Leave() Handles txtdsTipoCargo.Leave
        Controlador.txtDsTipoCargo_Leave()
    End Sub
#End Region

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
