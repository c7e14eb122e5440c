' A form that hands every control event to a controller object, which does the actual work.
' Controlador builds that controller on first access through CriaAssociaControlador, passing the
' form and its code mask, description box, button bar and record-navigation buttons, then reuses
' it for every later event. Form_Load and Form_Paint forward in the same way but have no Handles
' clause.
Imports SULibrary

Public Class frmTipoAdmissaoTCE
    Implements ISUFormControlado(Of clrTipoAdmissaoTCE)

    ''' <summary>
    ''' Cached controller, filled lazily by the Controlador property.
    ''' </summary>
    Private glfControlador As clrTipoAdmissaoTCE

    Public ReadOnly Property Controlador() As clrTipoAdmissaoTCE Implements ISUFormControlado(Of clrTipoAdmissaoTCE).Controlador
        Get
            ' Built only once, so every event reaches the same controller instance and any state
            ' it keeps carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoAdmissaoTCE Implements ISUFormControlado(Of clrTipoAdmissaoTCE).CriaAssociaControlador
        ' The controller is given references to this form's own controls, so it acts directly on
        ' them.
        Return New clrTipoAdmissaoTCE(Me) With {.cmdAnterior = Me.cmdAnterior, .mskCodigo = Me.mskCodigo, .txtDs = Me.txtDs,
            .sbbButtonBar = Me.sbbButtonBar, .cmdPrimeiro = Me.cmdPrimeiro, .cmdProximo = Me.cmdProximo, .cmdUltimo = Me.cmdUltimo}
    End Function


    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub

    Private Sub mskCodigo_ButtonClick() Handles mskCodigo.ButtonClick
        Controlador.mskCodigo_ButtonClick()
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

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Controlador.cmdPrimeiro_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Controlador.cmdUltimo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskCodigo_Leave() Handles mskCodigo.Leave
        Controlador.mskCodigo_Leave()
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Controlador.txtDs_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
