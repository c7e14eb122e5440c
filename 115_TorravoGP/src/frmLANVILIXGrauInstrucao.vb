' Forwards the Load, button-bar, mskcdEvento and trgVinculo events of this form to a
' clrLANVILIXGrauInstrucao controller that holds the behaviour. The controller is created on first
' access to Controlador, given the form and its four controls, and reused for every later event.
Partial Public Class frmLANVILIXGrauInstrucao
    Implements SULibrary.ISUFormControlado(Of clrLANVILIXGrauInstrucao)

    Private glfControlador As clrLANVILIXGrauInstrucao

    Public ReadOnly Property Controlador() As clrLANVILIXGrauInstrucao Implements SULibrary.ISUFormControlado(Of clrLANVILIXGrauInstrucao).Controlador
        Get
            ' Cached after first creation, so every handler works on the same controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIXGrauInstrucao Implements SULibrary.ISUFormControlado(Of clrLANVILIXGrauInstrucao).CriaAssociaControlador

        ' Properties are assigned after the constructor, from the fields as they stand, so this
        ' must run after InitializeComponent or the controls arrive as Nothing.
        Return New clrLANVILIXGrauInstrucao(Me) With _
                           {.mskcdEvento = mskcdEvento, .lbldsEvento = lbldsEvento, .sbbButtonBar = sbbButtonBar, .trgVinculo = trgVinculo}

    End Function

    Private Sub mskcdEvento_Leave() Handles mskcdEvento.Leave
        Controlador.mskcdEvento_Leave()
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
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub
    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub
    Private Sub mskcdEvento_ButtonClick() Handles mskcdEvento.ButtonClick
        Controlador.mskcdEvento_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
