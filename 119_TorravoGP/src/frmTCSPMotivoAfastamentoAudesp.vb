' Holds a form whose grids and button bar pass every event they raise to a controller object,
' which does the actual work. The controller is built on first use of Controlador and kept for the
' life of the form. When it is built, it receives the form itself and the two grids and the button
' bar, so each handler below only forwards its arguments to the controller method of the same
' name.
Partial Public Class frmTCSPMotivoAfastamentoAudesp
    Implements SULibrary.ISUFormControlado(Of clrTCSPMotivoAfastamentoAudesp)

    Private glfControlador As clrTCSPMotivoAfastamentoAudesp


    Public ReadOnly Property Controlador() As clrTCSPMotivoAfastamentoAudesp Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCSPMotivoAfastamentoAudesp).Controlador
        Get
            ' Lazy creation means the first event to fire builds the controller, and every later
            ' call reuses the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return (glfControlador)
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPMotivoAfastamentoAudesp Implements ISUFormControlado(Of clrTCSPMotivoAfastamentoAudesp).CriaAssociaControlador
        Dim AssoCtrlr As clrTCSPMotivoAfastamentoAudesp
        AssoCtrlr = New clrTCSPMotivoAfastamentoAudesp(Me)
        ' The controls are handed over before any forwarded event can reach the controller, so its
        ' methods can use them straight away.
        AssoCtrlr.trgAfastamentos = trgAfastamentos
        AssoCtrlr.trgDesligamentos = trgDesligamentos
        AssoCtrlr.sbbButtonBar = sbbButtonBar

        CriaAssociaControlador = AssoCtrlr
    End Function


    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgAfastamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAfastamentos.CellValidate
        ' All four arguments are ByRef, so any change the controller makes to Value or Cancel
        ' returns to the grid.
        Controlador.trgAfastamentos_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub trgDesligamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDesligamentos.CellValidate
        Controlador.trgDesligamentos_CellValidate(Row, col, Value, Cancel)
    End Sub
End Class
