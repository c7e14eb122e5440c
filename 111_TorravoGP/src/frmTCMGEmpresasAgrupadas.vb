' Hands each form event (load, paint, button-bar delete, save and clear, grid button click, row
' insert and delete) to a clrTCMGEmpresasAgrupadas controller. The form does no work itself. The
' Controlador property creates the controller on first use and keeps it in glfControlador. The
' controller is built with the form and with its button bar and grid controls, so it can act on
' them directly.
Partial Public Class frmTCMGEmpresasAgrupadas
    Implements SULibrary.ISUFormControlado(Of clrTCMGEmpresasAgrupadas)

    Public ReadOnly Property Controlador() As clrTCMGEmpresasAgrupadas Implements SULibrary.ISUFormControlado(Of clrTCMGEmpresasAgrupadas).Controlador
        Get
            ' The controller is created on first access only; later calls return the same
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrTCMGEmpresasAgrupadas
    Public Function CriaAssociaControlador() As clrTCMGEmpresasAgrupadas Implements SULibrary.ISUFormControlado(Of clrTCMGEmpresasAgrupadas).CriaAssociaControlador
        ' Passing the button bar and grid lets the controller read and change those controls
        ' without going back through the form.
        Return New clrTCMGEmpresasAgrupadas(Me) With {.sbbButtonBar = sbbButtonBar, _
                                                      .tgrnrCampo = tgrnrCampo}
    End Function
    Private Sub Form_Load()
        controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        controlador.Form_Paint()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        controlador.tgrnrCampo_ButtonClick()
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As System.Int32) Handles tgrnrCampo.RowDelete
        ' The grid's row index is passed on unchanged.
        controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As System.Int32) Handles tgrnrCampo.RowInsert
        controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ObjectIsInitializing = False
    End Sub

End Class
