' Handles a maintenance screen whose logic all lives in a clrSituacaoContratoTCE controller, which
' the form builds and hands its own controls. Each event handler passes straight through to the
' Controlador property. That property creates the controller on first use and caches it, so every
' event after the first reaches the same controller instance and shares its state.
Imports SULibrary.Utils
Partial Public Class frmSituacaoContratoTCE

    Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoTCE)

    Private glfControlador As clrSituacaoContratoTCE
    Public ReadOnly Property Controlador() As clrSituacaoContratoTCE Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoTCE).Controlador
        Get
            ' The controller is built lazily on the first event, so it is never created before the
            ' form's controls exist.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSituacaoContratoTCE Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoTCE).CriaAssociaControlador
        ' This local hides the field of the same name, so each call returns a new controller
        ' without replacing the cached one.
        Dim glfControlador As New clrSituacaoContratoTCE(Me)
        ' A control the controller needs must be assigned here, or the controller will not be able
        ' to reach it.
        With glfControlador
            .cmdAnterior = cmdAnterior
            .mskCodigo = mskCodigo
            .txtDs = txtDs
            .sbbButtonBar = sbbButtonBar
            .cmdPrimeiro = cmdPrimeiro
            .cmdProximo = cmdProximo
            .cmdUltimo = cmdUltimo
        End With
        CriaAssociaControlador = glfControlador
    End Function

    ''' <summary>
    ''' Handlers hold no logic of their own and only forward the event to the controller.
    ''' </summary>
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
