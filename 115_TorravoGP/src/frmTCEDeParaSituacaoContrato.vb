''' <summary>
''' Routes every sbbButtonBar, Load and trgVinculo event of this form to a
''' clrTCEDeParaSituacaoContrato controller. The controller is built the first time it is needed,
''' and the form and those two controls are handed to it, so the form itself only delegates.
''' </summary>
Public Class frmTCEDeParaSituacaoContrato
    Implements SULibrary.ISUFormControlado(Of clrTCEDeParaSituacaoContrato)

    ''' <summary>
    ''' Holds the controller. It stays Nothing until Controlador is first read and is never reset
    ''' afterwards.
    ''' </summary>
    Private glfControlador As clrTCEDeParaSituacaoContrato
    Public ReadOnly Property Controlador As clrTCEDeParaSituacaoContrato Implements SULibrary.ISUFormControlado(Of clrTCEDeParaSituacaoContrato).Controlador
        Get
            ' Whichever handler runs first creates the controller, so no handler has to create it
            ' itself.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each direct call builds a new controller. Only the Controlador property caches one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCEDeParaSituacaoContrato Implements SULibrary.ISUFormControlado(Of clrTCEDeParaSituacaoContrato).CriaAssociaControlador

        ' The controller gets the same control instances whose events are handled below, so it
        ' acts on the controls this form shows.
        Return New clrTCEDeParaSituacaoContrato(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .trgVinculo = trgVinculo
        }

    End Function

    ''' <summary>
    ''' Each handler passes control to the controller method with the same name and adds nothing.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
