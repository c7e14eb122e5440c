' Forwards every wired event of this form's controls to a controller object, which receives the
' form and references to five of its controls. Each handler goes through the Controlador property,
' so the first event or call creates and wires the controller, and later calls reuse it. The
' handlers themselves hold no logic.
Partial Class frmAcerto13slr
    Implements SULibrary.ISUFormControlado(Of clrAcerto13slr)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller for this form
    ''' instance.
    ''' </summary>
    Private glfControlador As clrAcerto13slr
    Public ReadOnly Property Controlador() As clrAcerto13slr Implements SULibrary.ISUFormControlado(Of clrAcerto13slr).Controlador
        Get
            ' Lazy creation: the first read builds and wires the controller, and later reads
            ' return the stored instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAcerto13slr Implements SULibrary.ISUFormControlado(Of clrAcerto13slr).CriaAssociaControlador
        ' The form passes itself to the controller, and the control references are assigned only
        ' after the constructor returns, so they are not yet set while it runs.
        CriaAssociaControlador = New clrAcerto13slr(Me)
        With CriaAssociaControlador
            .chkAtualiza = chkAtualiza
            .sbbButtonBar = sbbButtonBar
            .mskCdVerba = mskCdVerba
            .trgVinculo = trgVinculo
            .lblPeriodo = lblPeriodo
        End With
    End Function

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Me.Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Me.Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Me.Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub trgVinculo_CellChange() Handles trgVinculo.CellChange
        Me.Controlador.trgVinculo_CellChange()
    End Sub

    Private Sub trgVinculo_ButtonClick() Handles trgVinculo.ButtonClick
        Me.Controlador.trgVinculo_ButtonClick()
    End Sub

    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Me.Controlador.trgVinculo_ColumnChange()
    End Sub

    Private Sub trgVinculo_Enter() Handles trgVinculo.Enter
        Me.Controlador.trgVinculo_Enter()
    End Sub

    Private Sub trgVinculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVinculo.KeyDown
        ' KeyCode and Shift are ByRef, so any value the controller writes to them is carried back
        ' into this handler's parameters.
        Me.Controlador.trgVinculo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgVinculo_KeyPress(ByRef KeyAscii As Short) Handles trgVinculo.KeyPress
        ' KeyAscii is passed ByRef for the same reason, so a change the controller makes is
        ' visible here after the call.
        Me.Controlador.trgVinculo_KeyPress(KeyAscii)
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Me.Controlador.trgVinculo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
