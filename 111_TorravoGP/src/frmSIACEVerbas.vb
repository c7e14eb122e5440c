' Forwards the form's load, button-bar and grid events to a clrSIACEVerbas controller, so the form
' holds no logic of its own. The controller is built lazily on first read of Controlador and is
' given the tab control, the four grids and the button bar, so it acts on the same control
' instances the form shows. Each grid forwards CellChange, ButtonClick, RowInsert, RowDelete and
' Fetch in the same way.
Partial Class frmSIACEVerbas
    Implements SULibrary.ISUFormControlado(Of clrSIACEVerbas)

    ''' <summary>
    ''' Cached controller: it is Nothing until Controlador is first read, and after that it is only
    ''' assigned inside that getter.
    ''' </summary>
    Private glfControlador As clrSIACEVerbas

    Public ReadOnly Property Controlador() As clrSIACEVerbas _
        Implements SULibrary.ISUFormControlado(Of clrSIACEVerbas).Controlador
        Get

            ' The first caller to read the property builds the controller, so the controls must
            ' already exist then, because their references are copied at that moment.
            If glfControlador Is Nothing Then

                glfControlador = CriaAssociaControlador()

            End If

            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on every call without caching it. Reading Controlador gives the
    ''' shared instance. Calling this directly yields a second controller bound to the same
    ''' controls.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSIACEVerbas Implements SULibrary.ISUFormControlado(Of clrSIACEVerbas).CriaAssociaControlador

        ' The object initializer sets these properties after the constructor has run, so the
        ' constructor itself cannot yet see the controls, only the form passed as Me.
        Return New clrSIACEVerbas(Me) With {.SSTabVerbas = SSTabVerbas, _
                                               .tgrPre = tgrPre, _
                                               .tgrVic = tgrVic, _
                                               .tgrSec = tgrSec, _
                                               .tgrOut = tgrOut, _
                                               .sbbButtonBar = sbbButtonBar _
                                               }
    End Function

    Private Sub Form_Load()

        Me.Controlador.Form_Load()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Me.Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.Controlador.sbbButtonBar_Limpa()

    End Sub


    Private Sub tgrOut_CellChange() Handles tgrOut.CellChange

        Me.Controlador.tgrOut_CellChange()

    End Sub

    Private Sub tgrPre_CellChange() Handles tgrPre.CellChange

        Me.Controlador.tgrPre_CellChange()

    End Sub

    Private Sub tgrPre_ButtonClick() Handles tgrPre.ButtonClick

        Me.Controlador.tgrPre_ButtonClick()

    End Sub

    Private Sub tgrPre_RowDelete(ByVal Row As Integer) Handles tgrPre.RowDelete

        Me.Controlador.tgrPre_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' Row, col and Value are ByRef, so anything the controller assigns to them reaches the grid
    ''' when this handler returns.
    ''' </summary>
    Private Sub tgrPre_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPre.Fetch

        Me.Controlador.tgrPre_Fetch(Row, col, Value)

    End Sub

    Private Sub tgrPre_RowInsert(ByVal Row As Integer) Handles tgrPre.RowInsert

        Me.Controlador.tgrPre_RowInsert(Row)

    End Sub

    Private Sub tgrSec_CellChange() Handles tgrSec.CellChange

        Me.Controlador.tgrSec_CellChange()

    End Sub

    Private Sub tgrVic_CellChange() Handles tgrVic.CellChange

        Me.Controlador.tgrVic_CellChange()

    End Sub

    Private Sub tgrVic_ButtonClick() Handles tgrVic.ButtonClick

        Me.Controlador.tgrVic_ButtonClick()

    End Sub

    Private Sub tgrVic_RowDelete(ByVal Row As Integer) Handles tgrVic.RowDelete

        Me.Controlador.tgrVic_RowDelete(Row)

    End Sub

    Private Sub tgrVic_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrVic.Fetch

        Me.Controlador.tgrVic_Fetch(Row, col, Value)

    End Sub

    Private Sub tgrVic_RowInsert(ByVal Row As Integer) Handles tgrVic.RowInsert

        Me.Controlador.tgrVic_RowInsert(Row)

    End Sub

    Private Sub tgrSec_ButtonClick() Handles tgrSec.ButtonClick

        Me.Controlador.tgrSec_ButtonClick()

    End Sub

    Private Sub tgrSec_RowDelete(ByVal Row As Integer) Handles tgrSec.RowDelete

        Me.Controlador.tgrSec_RowDelete(Row)

    End Sub

    Private Sub tgrSec_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSec.Fetch

        Me.Controlador.tgrSec_Fetch(Row, col, Value)

    End Sub

    Private Sub tgrSec_RowInsert(ByVal Row As Integer) Handles tgrSec.RowInsert

        Me.Controlador.tgrSec_RowInsert(Row)

    End Sub

    Private Sub tgrOut_ButtonClick() Handles tgrOut.ButtonClick

        Me.Controlador.tgrOut_ButtonClick()

    End Sub

    Private Sub tgrOut_RowDelete(ByVal Row As Integer) Handles tgrOut.RowDelete

        Me.Controlador.tgrOut_RowDelete(Row)

    End Sub

    Private Sub tgrOut_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrOut.Fetch

        Me.Controlador.tgrOut_Fetch(Row, col, Value)

    End Sub

    Private Sub tgrOut_RowInsert(ByVal Row As Integer) Handles tgrOut.RowInsert

        Me.Controlador.tgrOut_RowInsert(Row)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False

    End Sub

End Class
