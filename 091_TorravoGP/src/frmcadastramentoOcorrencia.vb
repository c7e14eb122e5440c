' Forwards every UI event of an occurrence-registration form to one lazily created controller,
' which receives this form and its code fields, description box and button bar on creation. The
' form itself keeps no logic besides this wiring.
Imports SULibrary

Public Partial Class frmcadastramentoOcorrencia
    Inherits frmBase
    Implements ISUFormControlado(Of clrcadastramentoOcorrencia)

    'controla "Controlador" como singleton
    Private glfControlador As clrcadastramentoOcorrencia

    ''' <summary>
    ''' The controller is built on first access and reused afterwards, so all handlers share one
    ''' controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrcadastramentoOcorrencia Implements ISUFormControlado(Of clrcadastramentoOcorrencia).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrcadastramentoOcorrencia Implements ISUFormControlado(Of clrcadastramentoOcorrencia).CriaAssociaControlador
        ' Control references are copied when the controller is created, so this must run after the
        ' controls exist or the controller keeps Nothing for them.
        Return New clrcadastramentoOcorrencia(Me) With {.mskOcorrencia = mskOcorrencia, .mskCodigo = mskCodigo, .sbbButtonBar = sbbButtonBar, .txtDs = txtDs}
    End Function
    Private Sub mskOcorrencia_ButtonClick() Handles mskOcorrencia.ButtonClick
        Me.Controlador.mskOcorrencia_ButtonClick()
    End Sub
    Private Sub mskOcorrencia_Leave() Handles mskOcorrencia.Leave
        Me.Controlador.mskOcorrencia_Leave()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is ByRef, so a value set by the controller reaches the caller.
        Me.Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskCodigo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCodigo.KeyDown
        ' KeyCode and Shift are ByRef, so the controller can change the key the caller sees.
        Me.Controlador.mskCodigo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskCodigo_Leave() Handles mskCodigo.Leave
        Me.Controlador.mskCodigo_Leave()
    End Sub
    Private Sub txtDs_Leave() Handles txtDs.Leave
        Me.Controlador.txtDs_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
