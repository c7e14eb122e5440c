' Forwards every grid and button-bar event to one controller, which does all of the work. The
' controller is built on first use and holds references to the grid and the button bar. The
' handlers pass their arguments ByRef, so any change the controller makes to them reaches the
' grid.
Partial Public Class frmDesligamentoHomologNet
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrDesligamentoHomologNet)

#Region "Auto Generated Code"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Área para criação e associação do controlador"
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrDesligamentoHomologNet
    Public ReadOnly Property Controlador() As clrDesligamentoHomologNet Implements SULibrary.ISUFormControlado(Of clrDesligamentoHomologNet).Controlador
        Get
            ' The controller is created once and cached, so every handler shares the same instance
            ' and state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDesligamentoHomologNet Implements SULibrary.ISUFormControlado(Of clrDesligamentoHomologNet).CriaAssociaControlador
        ' Reads the two controls when the controller is first built, so it must not be built
        ' before InitializeComponent has assigned them.
        Return New clrDesligamentoHomologNet(Me) With {.GrdTipoDesligamento = GrdTipoDesligamento, _
                                                       .sbbButtonBar = sbbButtonBar}
    End Function
#End Region

#Region "Tratamentos dos eventos atribuídos aos controles."

#Region "GrdTipoDesligamento"
    Private Sub GrdTipoDesligamento_RowDelete(ByVal Row As Integer) Handles GrdTipoDesligamento.RowDelete
        Controlador.GrdTipoDesligamento_RowDelete(Row)
    End Sub

    Private Sub GrdTipoDesligamento_RowInsert(ByVal Row As Integer) Handles GrdTipoDesligamento.RowInsert
        Controlador.GrdTipoDesligamento_RowInsert(Row)
    End Sub


    ''' <summary>
    ''' Cancel and Proxima are ByRef, so values the controller sets there reach the grid.
    ''' </summary>
    Private Sub GrdTipoDesligamento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles GrdTipoDesligamento.CellWillChange
        Controlador.GrdTipoDesligamento_CellWillChange(lin, col, Proxima, Cancel)
    End Sub

#End Region

#Region "sbbButtonBar"
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
#End Region

#Region "Form"
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
#End Region

#End Region

#End Region
    Private Sub GrdTipoDesligamento_Click() Handles GrdTipoDesligamento.Click
        Controlador.GrdTipoDesligamento_Click()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the key code the grid receives.
    ''' </summary>
    Private Sub GrdTipoDesligamento_keyPress(ByRef KeyAscii As Short) Handles GrdTipoDesligamento.KeyPress
        Controlador.GrdTipoDesligamento_keyPress(KeyAscii)
    End Sub
End Class
