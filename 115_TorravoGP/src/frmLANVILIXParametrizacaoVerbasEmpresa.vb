' A form that keeps no logic of its own: each control event it handles is passed straight to one
' controller object. The controller is created on first use and is given the form and its verb
' grid, bases grid, competence date mask and button bar. After that, each handler reads the same
' controller instance, so any state the controller keeps lasts across events for the life of the
' form.
Partial Public Class frmLANVILIXParametrizacaoVerbasEmpresa
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa)

    Public ReadOnly Property Controlador As Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa).Controlador
        Get
            ' The controller is built only on first access through this property, and the stored
            ' instance is returned on every later call, so all handlers share one controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa
    Public Function CriaAssociaControlador() As Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa Implements ISUFormControlado(Of clrLANVILIXParametrizacaoVerbasEmpresa).CriaAssociaControlador
        ' The object initializer copies the control fields as they are at this moment. If this
        ' runs before the designer has created the controls, the controller receives Nothing for
        ' each of them.
        Return New Torravo.GP.clrLANVILIXParametrizacaoVerbasEmpresa(Me) With {.trgVerbas = trgVerbas,
                                                                          .mskDtCompetencia = mskDtCompetencia,
                                                                          .trgBases = trgBases,
                                                                          .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub
    Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
        Controlador.mskDtCompetencia_Leave()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub trgBases_RowChange() Handles trgBases.RowChange
        Controlador.trgBases_RowChange()
    End Sub
    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub
    ''' <summary>
    ''' The row index from the grid event is passed on unchanged.
    ''' </summary>
    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub
    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub
    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
