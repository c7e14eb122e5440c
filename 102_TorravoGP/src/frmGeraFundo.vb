' Routes the form's load, combo box and button bar events to a clrGeraFundo controller, which is
' built on first access and keeps references to those same controls. Each handler only forwards
' the call.
Partial Public Class frmGeraFundo
    Implements SULibrary.ISUFormControlado(Of clrGeraFundo)

    Private glfControlador As clrGeraFundo


    Public ReadOnly Property Controlador() As clrGeraFundo Implements SULibrary.ISUFormControlado(Of clrGeraFundo).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, so no handler
            ' depends on the order of events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeraFundo Implements ISUFormControlado(Of clrGeraFundo).CriaAssociaControlador
        ' The controller gets the form and the three controls it works with.
        Return New clrGeraFundo(Me) With {.cboTipoFundo = Me.cboTipoFundo, .LblNmExecutavel = Me.LblNmExecutavel, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub cboTipoFundo_Enter() Handles cboTipoFundo.Enter
        Call Controlador.cboTipoFundo_Enter()
    End Sub
    Private Sub cboTipoFundo_Leave() Handles cboTipoFundo.Leave
        Call Controlador.cboTipoFundo_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Call Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Load goes through the same lazy property.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call Controlador.Form_Load()
    End Sub

End Class
