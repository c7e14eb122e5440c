' Each event handler in this form forwards the event to a controller object and keeps no logic of
' its own. The controller is created on the first read of Controlador and holds the form, its
' button bar and its grid, so whichever event fires first creates it.
Imports SUControls
Imports SULibrary

Partial Public Class frmSigfisVerbas
    Implements ISUFormControlado(Of clrSigfisVerbas)

#Region " Controlador "
    Private glfControlador As clrSigfisVerbas
    Public ReadOnly Property Controlador() As clrSigfisVerbas Implements ISUFormControlado(Of clrSigfisVerbas).Controlador
        Get
            ' Later reads reuse the same instance, so all handlers share one controller's state.
            If glfControlador Is Nothing _
            Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrSigfisVerbas Implements ISUFormControlado(Of clrSigfisVerbas).CriaAssociaControlador
        ' The button bar and grid must already exist when this runs, or the controller receives
        ' Nothing for them.
        Return New clrSigfisVerbas(Me) With {.sbbButtonBar = Me.sbbButtonBar, _
                                             .tgrBase = Me.tgrBase}
    End Function
#End Region

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub TgrBase_Click() Handles tgrBase.Click
        Controlador.TgrBase_Click()
    End Sub

    Private Sub TgrBase_ButtonClick() Handles tgrBase.ButtonClick
        Controlador.TgrBase_ButtonClick()
    End Sub

    ''' <summary>
    ''' The row index is passed on unchanged.
    ''' </summary>
    Private Sub TgrBase_RowInsert(ByVal Row As Integer) Handles tgrBase.RowInsert
        Controlador.TgrBase_RowInsert(Row)
    End Sub

    Private Sub TgrBase_RowDelete(ByVal Row As Integer) Handles tgrBase.RowDelete
        Controlador.TgrBase_RowDelete(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
