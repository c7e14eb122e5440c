' Every event from the button bar, code field, tab strip and the two grids is forwarded unchanged
' to one controller object, which holds the form's logic and state. The controller is built lazily
' on the first read of Controlador, so whichever event fires first creates it. ByRef arguments are
' passed straight through, so any Cancel, Value or tab index the controller sets reaches the
' caller.
Option Strict Off
Option Explicit On

Imports VBLibrary.Events
Imports VBLibrary.VBRUN
Imports SULibrary.Enderecos

Partial Public Class frmTCSPParametrizacao
Inherits frmBase
Implements SULibrary.ISUFormControlado(Of clrTCSPParametrizacao)

    ''' <summary>
    ''' Holds the single controller for this form instance, and stays Nothing until Controlador is
    ''' first read.
    ''' </summary>
    Private glfControlador As clrTCSPParametrizacao
    Public Overloads ReadOnly Property Controlador() As clrTCSPParametrizacao Implements SULibrary.ISUFormControlado(Of clrTCSPParametrizacao).Controlador
        Get
            ' Creation happens once, and every later event reuses the same instance, so state the
            ' controller keeps carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrTCSPParametrizacao Implements ISUFormControlado(Of clrTCSPParametrizacao).CriaAssociaControlador
        ' The controller receives the six control references held at this moment, so the first
        ' read of Controlador must come after those controls exist, or the controller would keep
        ' Nothing for them.
        Return New clrTCSPParametrizacao(Me) With {.sbbButtonBar = sbbButtonBar, .mskcdVinculo = mskcdVinculo, .picTabs = picTabs, .chkVinculo = chkVinculo, .TgrInativo = TgrInativo, .tgrAtivo = tgrAtivo}

    End Function
    ''' <summary>
    ''' Cancel is ByRef, so a nonzero value set by the controller is what the caller sees when it
    ''' decides whether to unload.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskcdVinculo_ButtonClick() Handles mskcdVinculo.ButtonClick
        Controlador.mskcdVinculo_ButtonClick()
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

    Private Sub mskcdVinculo_Leave() Handles mskcdVinculo.Leave
        Controlador.mskcdVinculo_Leave()
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub tgrAtivo_CellChange() Handles tgrAtivo.CellChange
        Controlador.tgrAtivo_CellChange()
    End Sub

    Private Sub tgrAtivo_Click() Handles tgrAtivo.Click
        Controlador.tgrAtivo_Click()
    End Sub

    Private Sub tgrAtivo_ButtonClick() Handles tgrAtivo.ButtonClick
        Controlador.tgrAtivo_ButtonClick()
    End Sub

    Private Sub tgrAtivo_ColumnChange() Handles tgrAtivo.ColumnChange
        Controlador.tgrAtivo_ColumnChange()
    End Sub

    ''' <summary>
    ''' The controller writes the cell text for Row and col into the ByRef Value, and that text is
    ''' what reaches the grid.
    ''' </summary>
    Private Sub tgrAtivo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrAtivo.Fetch
        Controlador.tgrAtivo_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrAtivo_Enter() Handles tgrAtivo.Enter
        Controlador.tgrAtivo_Enter()
    End Sub

    Private Sub tgrAtivo_RowInsert(ByVal Row As Integer) Handles tgrAtivo.RowInsert
        Controlador.tgrAtivo_RowInsert(Row)
    End Sub

    Private Sub tgrAtivo_RowDelete(ByVal Row As Integer) Handles tgrAtivo.RowDelete
        Controlador.tgrAtivo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Passing all four arguments ByRef lets the controller rewrite the entered Value or set Cancel
    ''' to reject the edit.
    ''' </summary>
    Private Sub tgrAtivo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAtivo.CellValidate
        Controlador.tgrAtivo_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub TgrInativo_CellChange() Handles TgrInativo.CellChange
        Controlador.TgrInativo_CellChange()
    End Sub

    Private Sub TgrInativo_Click() Handles TgrInativo.Click
        Controlador.TgrInativo_Click()
    End Sub

    Private Sub TgrInativo_ButtonClick() Handles TgrInativo.ButtonClick
        Controlador.TgrInativo_ButtonClick()
    End Sub

    Private Sub TgrInativo_ColumnChange() Handles TgrInativo.ColumnChange
        Controlador.TgrInativo_ColumnChange()
    End Sub

    ''' <summary>
    ''' This works the same as the active grid's fetch, but reads from the inactive grid's data.
    ''' </summary>
    Private Sub TgrInativo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrInativo.Fetch
        Controlador.TgrInativo_Fetch(Row, col, Value)
    End Sub

    Private Sub TgrInativo_Enter() Handles TgrInativo.Enter
        Controlador.TgrInativo_Enter()
    End Sub

    Private Sub TgrInativo_RowInsert(ByVal Row As Integer) Handles TgrInativo.RowInsert
        Controlador.TgrInativo_RowInsert(Row)
    End Sub

    Private Sub TgrInativo_RowDelete(ByVal Row As Integer) Handles TgrInativo.RowDelete
        Controlador.TgrInativo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' As with the active grid, the controller may change Value or set Cancel here.
    ''' </summary>
    Private Sub TgrInativo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrInativo.CellValidate
        Controlador.TgrInativo_CellValidate(Row, col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' The controller can set Cancel to keep the current tab, or change NextTab, before the switch
    ''' completes. The Click handler later receives the tab that was left.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
