' Routes the user-interface events of a form with two masked code fields, a button bar and two
' grids to one controller object, so the form holds no logic of its own. The controller is built
' on first access to Controlador. It gets the form and references to those five controls, so it
' works on the same instances the user sees. Each handler passes its arguments through unchanged,
' including the ByRef ones of the grid events.
Option Explicit On
Partial Public Class frmSIACECargos

    ''' <summary>
    ''' Stays Nothing until Controlador is first read. After that it holds the single controller
    ''' that serves every handler, so any state that controller keeps lasts as long as the form.
    ''' </summary>
    Private glfControlador As clrSIACECargos
    Public ReadOnly Property Controlador As clrSIACECargos Implements SULibrary.ISUFormControlado(Of clrSIACECargos).Controlador
        Get
            ' The first read builds the controller and later reads reuse it. Event handlers
            ' therefore never need a separate set-up call before they run.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrSIACECargos Implements SULibrary.ISUFormControlado(Of clrSIACECargos).CriaAssociaControlador
        ' The object initializer assigns the control references after the clrSIACECargos
        ' constructor has run. The constructor cannot use them yet, but they are all set before
        ' Controlador returns the instance.
        Return New clrSIACECargos(Me) With {.mskcdCargoPrefeito = Me.mskcdCargoPrefeito, .sbbButtonBar = Me.sbbButtonBar, .mskcdCargoVice = Me.mskcdCargoVice, .tgrSec = Me.tgrSec, .tgrOut = Me.tgrOut}
    End Function

#Region "Métodos do form"

    ''' <summary>
    ''' Every handler in this region only forwards to the method of the same name on the controller.
    ''' </summary>
    Private Sub mskcdCargoPrefeito_Change() Handles mskcdCargoPrefeito.Change
        Controlador.mskcdCargoPrefeito_Change()
    End Sub

    Private Sub mskcdCargoPrefeito_ButtonClick() Handles mskcdCargoPrefeito.ButtonClick
        Controlador.mskcdCargoPrefeito_ButtonClick()
    End Sub

    Private Sub mskcdCargoVice_ButtonClick() Handles mskcdCargoVice.ButtonClick
        Controlador.mskcdCargoVice_ButtonClick()
    End Sub

    Private Sub mskcdCargoPrefeito_Leave() Handles mskcdCargoPrefeito.Leave
        Controlador.mskcdCargoPrefeito_Leave()
    End Sub

    Private Sub mskcdCargoVice_Leave() Handles mskcdCargoVice.Leave
        Controlador.mskcdCargoVice_Leave()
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

    ''' <summary>
    ''' Unlike the surrounding handlers, this method and Form_Paint have no Handles clause. They
    ''' forward to the controller only when something calls them.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub tgrOut_RowDelete(Row As Integer) Handles tgrOut.RowDelete
        Controlador.tgrOut_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Row, col and Value are ByRef so the fetch can supply the cell text. They go to the
    ''' controller as they are.
    ''' </summary>
    Private Sub tgrOut_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrOut.Fetch
        Controlador.tgrOut_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrOut_RowInsert(Row As Integer) Handles tgrOut.RowInsert
        Controlador.tgrOut_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, which lets the key handling change or clear the key in place.
    ''' </summary>
    Private Sub tgrOut_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrOut.KeyDown
        Controlador.tgrOut_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrOut_Leave() Handles tgrOut.Leave
        Controlador.tgrOut_Leave()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef so that validation can reject the edited Value for that cell.
    ''' </summary>
    Private Sub tgrOut_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrOut.CellValidate
        Controlador.tgrOut_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub tgrSec_ButtonClick() Handles tgrSec.ButtonClick
        Controlador.tgrSec_ButtonClick()
    End Sub

    Private Sub tgrOut_ButtonClick() Handles tgrOut.ButtonClick
        Controlador.tgrOut_ButtonClick()
    End Sub

    Private Sub tgrSec_RowDelete(Row As Integer) Handles tgrSec.RowDelete
        Controlador.tgrSec_RowDelete(Row)
    End Sub

    Private Sub tgrSec_Leave() Handles tgrSec.Leave
        Controlador.tgrSec_Leave()
    End Sub

    Private Sub tgrSec_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSec.CellValidate
        Controlador.tgrSec_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub tgrSec_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSec.Fetch
        Controlador.tgrSec_Fetch(Row, col, Value)
    End Sub

    Private Sub tgrSec_RowInsert(Row As Integer) Handles tgrSec.RowInsert
        Controlador.tgrSec_RowInsert(Row)
    End Sub

    Private Sub tgrSec_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrSec.KeyDown
        Controlador.tgrSec_KeyDown(KeyCode, Shift)
    End Sub

#End Region

    'Descrição: Inicializa os componentes do formulario 
    'Parametros: 
    '   Entradas: N/A 
    '   Saídas: Objeto conectado 
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
