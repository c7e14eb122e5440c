' Builds a form whose event handlers do no work of their own: each one passes its event, with any
' arguments, on to a controller object. The controller is created the first time the Controlador
' property is used. It receives references to the form's combo boxes, label, check box, masked
' date field, button bar and option control, so it can read and change them directly. Any handler
' may be the first to trigger its creation.
Imports SULibrary

Public Class frmDemonstrativoFGTS
    Inherits frmBase
    Implements ISUFormControlado(Of clrDemonstrativoFGTS)

    Private glfControlador As clrDemonstrativoFGTS

    Public ReadOnly Property Controlador As clrDemonstrativoFGTS Implements ISUFormControlado(Of clrDemonstrativoFGTS).Controlador
        Get
            ' Lazy creation keeps one controller per form, and later accesses reuse the stored
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDemonstrativoFGTS Implements ISUFormControlado(Of clrDemonstrativoFGTS).CriaAssociaControlador
        ' The controller receives the form itself through its constructor, and its control fields
        ' are set afterwards.
        CriaAssociaControlador = New clrDemonstrativoFGTS(Me)
        With CriaAssociaControlador
            .cboSequenciaCalculo = cboSequenciaCalculo
            .lblSequenciaCalculo = lblSequenciaCalculo
            .cboTipoCalculo = cboTipoCalculo
            .chkCompetencia13 = chkCompetencia13
            .mskdtCompetencia = mskdtCompetencia
            .sbbButtonBar = sbbButtonBar
            .OptInGeraTrabalhador = OptInGeraTrabalhador
        End With
    End Function

    Private Sub cboTipoCalculo_Enter() Handles cboTipoCalculo.Enter
        Controlador.cboTipoCalculo_Enter()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any change the controller makes to them flows back to
    ''' whatever raised this handler.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
        Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub
    Private Sub chkCompetencia13_Click() Handles chkCompetencia13.Click
        Controlador.chkCompetencia13_Click()
    End Sub
    Private Sub chkCompetencia13_Leave() Handles chkCompetencia13.Leave
        Controlador.chkCompetencia13_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
