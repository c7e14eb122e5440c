' Windows form whose event handlers all forward to a controller that is created on first use and
' given the form's grids, combo box, masked field, label and button bar. On load, after the
' controller's own load step, the form is maximized and the grids are stretched so the original
' margins around trgFuncionario are kept.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Public Class frmConcursoFuncionario
    Implements ISUFormControlado(Of clrConcursoFuncionario)
    Dim glfControlador As clrConcursoFuncionario
    Public ReadOnly Property Controlador As clrConcursoFuncionario Implements ISUFormControlado(Of clrConcursoFuncionario).Controlador
        Get
            ' Every handler goes through this property, so the first event creates and binds the
            ' controller, and later calls reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrConcursoFuncionario Implements ISUFormControlado(Of clrConcursoFuncionario).CriaAssociaControlador
        Return New clrConcursoFuncionario(Me) With {.trgFuncionario = trgFuncionario, .trgCargo = trgCargo, _
                                                    .cboTipo = Me.cboTipo, .mskConcurso = mskConcurso, _
                                                    .lblTipo = lblTipo, .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub cboTipo_Leave() Handles cboTipo.Leave
        Controlador.cboTipo_Leave()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()

        Dim W As Single
        Dim H As Single

        ' W is the left margin plus the right margin, for example Left 10, Width 500 and form
        ' width 540 give 10 + 30 = 40.
        W = trgFuncionario.Left + (Me.Width - (trgFuncionario.Left + trgFuncionario.Width))
        H = trgFuncionario.Top + (Me.Height - (trgFuncionario.Top + trgFuncionario.Height))

        Call MaximizaForm(Me)

        ' Both grids take the margins measured on trgFuncionario before maximizing.
        trgCargo.Width = Me.Width - W
        trgFuncionario.Width = Me.Width - W
        trgFuncionario.Height = Me.Height - H
    End Sub
    Private Sub mskConcurso_ButtonClick() Handles mskConcurso.ButtonClick
        Controlador.mskConcurso_ButtonClick()
    End Sub
    Private Sub mskConcurso_Leave() Handles mskConcurso.Leave
        Controlador.mskConcurso_Leave()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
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
