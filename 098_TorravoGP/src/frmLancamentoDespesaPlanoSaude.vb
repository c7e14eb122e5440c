' Hosts the screen's controls and hands all of its behaviour to a controller of type
' clrLancamentoDespesaPlanoSaude. Each event handler just forwards its arguments to the method of
' the same name on that controller. The controller is built on first use and then reused, so every
' event reaches one shared instance. That instance holds references to the expense grid,
' installment grid, operator field, employee fields, contract field and button bar.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmLancamentoDespesaPlanoSaude
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLancamentoDespesaPlanoSaude)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read, and is only ever assigned there.
    ''' </summary>
    Private glfControlador As clrLancamentoDespesaPlanoSaude

    'Garante que só serão essas instancias
    Public ReadOnly Property Controlador() As clrLancamentoDespesaPlanoSaude Implements SULibrary.ISUFormControlado(Of clrLancamentoDespesaPlanoSaude).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller, and later
            ' handlers reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLancamentoDespesaPlanoSaude Implements SULibrary.ISUFormControlado(Of clrLancamentoDespesaPlanoSaude).CriaAssociaControlador
        ' The object initializer assigns the controls after the constructor returns, so the
        ' constructor only has the form. A control the controller needs must also be added to this
        ' list.
        Return New clrLancamentoDespesaPlanoSaude(Me) With {.trgDesp = (Me.trgDesp), .mskcdOperadora = (Me.mskcdOperadora), .trgParc = (Me.trgParc), .chkHistoricoCompleto = (Me.chkHistoricoCompleto), .txtNmFuncionario = (Me.txtNmFuncionario), .txtCdMatricula = (Me.txtCdMatricula), .mskSqContrato = (Me.mskSqContrato), .sbbButtonBar = (Me.sbbButtonBar)}
    End Function

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef, so any value the controller sets, such as Cancel or Proxima,
    ''' is passed back to the grid's event.
    ''' </summary>
    Private Sub trgDesp_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgDesp.CellWillChange
        Controlador.trgDesp_CellWillChange(lin, Col, Proxima, Cancel)
    End Sub

    Private Sub chkHistoricoCompleto_Leave() Handles chkHistoricoCompleto.Leave
        Controlador.chkHistoricoCompleto_Leave()
    End Sub

    Private Sub mskcdOperadora_Enter() Handles mskcdOperadora.Enter
        Controlador.mskcdOperadora_Enter()
    End Sub

    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub

    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgDesp_Click() Handles trgDesp.Click
        Controlador.trgDesp_Click()
    End Sub

    Private Sub trgDesp_ButtonClick() Handles trgDesp.ButtonClick
        Controlador.trgDesp_ButtonClick()
    End Sub

    Private Sub trgDesp_ColumnChange() Handles trgDesp.ColumnChange
        Controlador.trgDesp_ColumnChange()
    End Sub

    Private Sub trgDesp_DblClick() Handles trgDesp.DblClick
        Controlador.trgDesp_DblClick()
    End Sub

    Private Sub trgDesp_RowDelete(ByVal Row As Integer) Handles trgDesp.RowDelete
        Controlador.trgDesp_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so whatever the controller writes into it goes back to the grid for the
    ''' requested Row and Col.
    ''' </summary>
    Private Sub trgDesp_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDesp.Fetch
        Controlador.trgDesp_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgDesp_RowInsert(ByVal Row As Integer) Handles trgDesp.RowInsert
        Controlador.trgDesp_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a key code changed by the controller is what the grid receives.
    ''' </summary>
    Private Sub trgDesp_keyPress(ByRef KeyAscii As Short) Handles trgDesp.KeyPress
        Controlador.trgDesp_keyPress(KeyAscii)
    End Sub

    Private Sub trgDesp_Leave() Handles trgDesp.Leave
        Controlador.trgDesp_Leave()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Passes sender and e through to the controller unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
