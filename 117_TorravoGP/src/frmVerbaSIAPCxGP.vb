' Connects the form to a controller of type clrVerbaSIAPCxGP, which handles each UI event. The
' controller is built on first use of Controlador and receives the form and its trgVerbas,
' trgBases, mskDtCompetencia, cboTpCalculo, sbbButtonBar and lbltpCalculo controls. It is then
' reused for the life of the form. Each handler forwards to the controller method of the same name
' and passes its arguments through unchanged.
Partial Class frmVerbaSIAPCxGP
    Implements SULibrary.ISUFormControlado(Of clrVerbaSIAPCxGP)

    'Deixe o exemplo abaixo para como ficou o controlador.

    Private glfControlador As clrVerbaSIAPCxGP

    Public ReadOnly Property Controlador() As clrVerbaSIAPCxGP Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrVerbaSIAPCxGP).Controlador
        Get
            ' Because the controller is created on demand, whichever event fires first builds it,
            ' and later events share that instance and any state it holds.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrVerbaSIAPCxGP Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrVerbaSIAPCxGP).CriaAssociaControlador
        ' Each call builds a new controller, so calling this directly instead of through
        ' Controlador gives a separate instance. The control fields are read at that moment, so
        ' the controls must already exist.
        Return New clrVerbaSIAPCxGP(Me) With {.trgVerbas = trgVerbas, .mskDtCompetencia = mskDtCompetencia, _
                        .cboTpCalculo = cboTpCalculo, .sbbButtonBar = sbbButtonBar, .trgBases = trgBases, _
                       .lbltpCalculo = lbltpCalculo}
    End Function

    'Arvore de eventos: Vão chamar funções de clrVerbaSIAPCxGP
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Me.Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
        Me.Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub mskDtCompetencia_Enter() Handles mskDtCompetencia.Enter
        Me.Controlador.mskDtCompetencia_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift arrive ByRef and are passed on ByRef, so any value the controller writes
    ''' back reaches the code that raised the event. KeyAscii in Form_KeyPress works the same way.
    ''' </summary>
    Private Sub mskDtCompetencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtCompetencia.KeyDown
        Me.Controlador.mskDtCompetencia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
        Me.Controlador.mskDtCompetencia_Leave()

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress
        Me.Controlador.Form_KeyPress(KeyAscii)

    End Sub

    Private Sub Form_Load() Handles Me.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Me.Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Me.Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Me.Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Me.Controlador.trgVerbas_Enter()
    End Sub

    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Me.Controlador.trgVerbas_RowInsert(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' If InitializeComponent throws an exception, ObjectIsInitializing stays True, since
        ' nothing resets it on that path.
        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
