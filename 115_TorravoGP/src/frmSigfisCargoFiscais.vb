' Form half of a form/controller pair for the tgrCargoResponsaveis grid and button bar: each
' handler only forwards its event and arguments to one clrSigfisCargoFiscais instance. The
' controller is created lazily on first access to Controlador and receives the form, the bar and
' the grid. All logic, including what the grid shows and which edits are accepted, therefore lives
' in the controller.
Partial Public Class frmSigfisCargoFiscais
     Implements SULibrary.ISUFormControlado(Of clrSigfisCargoFiscais)

#Region " Controlador "
    Private WithEvents glfControlador As clrSigfisCargoFiscais
    Public ReadOnly Property Controlador() As clrSigfisCargoFiscais Implements SULibrary.ISUFormControlado(Of clrSigfisCargoFiscais).Controlador
        Get
            ' The first event to arrive, not construction of the form, builds the controller;
            ' after that every handler reuses it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrSigfisCargoFiscais Implements ISUFormControlado(Of clrSigfisCargoFiscais).CriaAssociaControlador
        Return New clrSigfisCargoFiscais(Me) With {.sbbButtonBar = sbbButtonBar, .tgrCargoResponsaveis = tgrCargoResponsaveis}
    End Function
#End Region

#Region " Eventos "

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub tgrCargoResponsaveis_Click() Handles tgrCargoResponsaveis.Click
        Controlador.tgrCargoResponsaveis_Click()
    End Sub

    Private Sub tgrCargoResponsaveis_ButtonClick() Handles tgrCargoResponsaveis.ButtonClick
        Controlador.tgrCargoResponsaveis_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, col and Value are ByRef and passed straight through, so any value the controller
    ''' assigns to them goes back to the grid that raised Fetch.
    ''' </summary>
    Private Sub tgrCargoResponsaveis_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrCargoResponsaveis.Fetch
        Controlador.tgrCargoResponsaveis_Fetch(Row, col, Value)
    End Sub

    ''' <summary>
    ''' Row is passed by value here, unlike in Fetch and CellValidate, so the controller cannot
    ''' change it for the grid.
    ''' </summary>
    Private Sub tgrCargoResponsaveis_RowInsert(Row As Integer) Handles tgrCargoResponsaveis.RowInsert
        Controlador.tgrCargoResponsaveis_RowInsert(Row)
    End Sub

    Private Sub tgrCargoResponsaveis_RowDelete(Row As Integer) Handles tgrCargoResponsaveis.RowDelete
        Controlador.tgrCargoResponsaveis_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Cancel and Value are ByRef, so whatever the controller sets on them during validation is
    ''' what the grid receives back.
    ''' </summary>
    Private Sub tgrCargoResponsaveis_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrCargoResponsaveis.CellValidate
        Controlador.tgrCargoResponsaveis_CellValidate(Row, col, Value, Cancel)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
