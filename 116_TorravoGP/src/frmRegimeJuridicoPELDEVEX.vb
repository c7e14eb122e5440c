' Form whose legal-regime grid and button bar events are forwarded to a clrRegimeJuridicoPELDEVEX
' controller that holds the behaviour. Controlador creates that controller the first time it is
' read, and every later read returns the same one. On creation the controller gets references to
' sbbButtonBar and trgRegimePELDEVEX, so it works on this form's controls. Each handler only
' forwards its event and arguments to the controller method of the same name.
Partial Public Class frmRegimeJuridicoPELDEVEX

    Public ReadOnly Property Controlador() As clrRegimeJuridicoPELDEVEX Implements SULibrary.ISUFormControlado(Of clrRegimeJuridicoPELDEVEX).Controlador
        Get
            ' If the controller does not exist yet, it is created and stored in glfControlador, so
            ' later handlers reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrRegimeJuridicoPELDEVEX

    Function CriaAssociaControlador() As clrRegimeJuridicoPELDEVEX Implements SULibrary.ISUFormControlado(Of clrRegimeJuridicoPELDEVEX).CriaAssociaControlador
        Dim c = New clrRegimeJuridicoPELDEVEX(Me)
        c.sbbButtonBar = Me.sbbButtonBar
        ' Without these assignments the controller would hold no link to this form's grid and
        ' button bar.
        c.trgRegimePELDEVEX = Me.trgRegimePELDEVEX
        Return c
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Call Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub trgRegimePELDEVEX_RowDelete(ByVal Row As Integer) Handles trgRegimePELDEVEX.RowDelete
        Call Controlador.trgRegimePELDEVEX_RowDelete(Row)
    End Sub

    Private Sub trgRegimePELDEVEX_RowInsert(ByVal Row As Integer) Handles trgRegimePELDEVEX.RowInsert
        Call Controlador.trgRegimePELDEVEX_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' All four arguments are passed ByRef, so any values the controller sets for lin, col, Proxima
    ''' or Cancel are seen by the grid that raised CellWillChange.
    ''' </summary>
    Private Sub trgRegimePELDEVEX_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgRegimePELDEVEX.CellWillChange
        Call Controlador.trgRegimePELDEVEX_CellWillChange(lin, col, Proxima, Cancel)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Call Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Call Controlador.Form_Load()
    End Sub

    Private Sub trgRegimePELDEVEX_Click() Handles trgRegimePELDEVEX.Click
        Call Controlador.trgRegimePELDEVEX_Click()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so any value the controller writes to it is returned to the grid's
    ''' KeyPress event.
    ''' </summary>
    Private Sub trgRegimePELDEVEX_keyPress(ByRef KeyAscii As Short) Handles trgRegimePELDEVEX.KeyPress
        Call Controlador.trgRegimePELDEVEX_keyPress(KeyAscii)
    End Sub

    Private Sub trgRegimePELDEVEX_Leave() Handles trgRegimePELDEVEX.Leave
        Call Controlador.trgRegimePELDEVEX_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
