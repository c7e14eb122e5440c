' Hosts a grid of registration/CPF rows and a button bar, and hands every event they raise, plus
' the form's Load, to a clrRelacaoMatriculasCpf controller that holds the actual behaviour. The
' controller is created on first use of Controlador and reused afterwards, so each handler here is
' a one-line forward with no logic of its own.
Partial Public Class frmRelacaoMatriculasCpf
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMatriculasCpf)

    'Controlador do Form
    Private glfControlador As Torravo.GP.clrRelacaoMatriculasCpf
    Public ReadOnly Property Controlador() As Torravo.GP.clrRelacaoMatriculasCpf Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMatriculasCpf).Controlador
        Get
            ' Created lazily on first access, which comes from an event handler after the
            ' constructor has already built the controls.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As Torravo.GP.clrRelacaoMatriculasCpf Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMatriculasCpf).CriaAssociaControlador
        ' The control references are copied once here, so the controller keeps working with these
        ' same instances for the form's lifetime.
        Return New Torravo.GP.clrRelacaoMatriculasCpf(Me) With {.sbbButtonBar = sbbButtonBar, .trgmatriculaCpf = trgmatriculaCpf}
    End Function
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub trgMatriculaCpf_CellChange() Handles trgmatriculaCpf.CellChange
        Controlador.trgMatriculaCpf_CellChange()
    End Sub

    Private Sub trgmatriculaCpf_Click() Handles trgmatriculaCpf.Click
        Controlador.trgmatriculaCpf_Click()
    End Sub

    Private Sub trgmatriculaCpf_ButtonClick() Handles trgmatriculaCpf.ButtonClick
        Controlador.trgmatriculaCpf_ButtonClick()
    End Sub

    Private Sub trgMatriculaCpf_Enter() Handles trgmatriculaCpf.Enter
        Controlador.trgMatriculaCpf_Enter()
    End Sub

    Private Sub trgMatriculaCpf_RowInsert(ByVal Row As Integer) Handles trgmatriculaCpf.RowInsert
        ' Row is passed through unchanged; the controller alone decides what it indexes.
        Controlador.trgMatriculaCpf_RowInsert(Row)
    End Sub

    Private Sub trgMatriculaCpf_RowDelete(ByVal Row As Integer) Handles trgmatriculaCpf.RowDelete
        Controlador.trgMatriculaCpf_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' ObjectIsInitializing is set True only for the duration of InitializeComponent and reset
    ''' right afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
