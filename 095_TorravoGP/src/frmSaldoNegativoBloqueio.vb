' Screen whose behaviour lives in a clrSaldoNegativoBloqueio controller: load, unload, the button
' bar's delete, clear and save events and the grid's key events are each forwarded to it
' unchanged. The controller is built lazily on first use of Controlador and is handed this form
' plus its button bar, grid and discount-option combo box.
Partial Public Class frmSaldoNegativoBloqueio
    Implements SULibrary.ISUFormControlado(Of clrSaldoNegativoBloqueio)

    Private glfControlador As clrSaldoNegativoBloqueio
    Public ReadOnly Property Controlador() As clrSaldoNegativoBloqueio Implements SULibrary.ISUFormControlado(Of clrSaldoNegativoBloqueio).Controlador
        Get
            ' The controller is created once and cached here; calling CriaAssociaControlador
            ' directly returns a separate instance that is not stored.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSaldoNegativoBloqueio Implements SULibrary.ISUFormControlado(Of clrSaldoNegativoBloqueio).CriaAssociaControlador
        Return New clrSaldoNegativoBloqueio(Me) With {.sbbButtonBar = sbbButtonBar, .trgGrade = trgGrade, .cboOpcaodeDesconto = cboOpcaodeDesconto}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel is passed ByRef, so a value the controller sets flows back and can stop the
        ' unload.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrade.KeyDown
        ' The key arguments are ByRef, so any change the controller makes reaches the event's
        ' caller.
        Controlador.trgGrade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgGrade_KeyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Controlador.trgGrade_KeyPress(KeyAscii)
    End Sub

    Private Sub trgGrade_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrade.KeyUp
        Controlador.trgGrade_KeyUp(KeyCode, Shift)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
