' Relays button-bar, load and grid events of this form to the same-named methods of a
' clrGrauParentescoDePara controller. That controller is built on the first read of Controlador,
' with the form, sbbButtonBar and the trgGrauParentescoDePara grid. Every later event reuses it.
Partial Class frmGrauParentescoDePara
    Implements SULibrary.ISUFormControlado(Of clrGrauParentescoDePara)

    ''' <summary>
    ''' Stays Nothing until first read, then holds the controller that every handler below reaches
    ''' through Controlador.
    ''' </summary>
    Private glfControlador As clrGrauParentescoDePara
    Public ReadOnly Property Controlador() As clrGrauParentescoDePara Implements SULibrary.ISUFormControlado(Of clrGrauParentescoDePara).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrGrauParentescoDePara Implements SULibrary.ISUFormControlado(Of clrGrauParentescoDePara).CriaAssociaControlador
        ' The controller gets its button bar and grid through initializer assignments, which run
        ' only after its constructor finishes.
        Return New clrGrauParentescoDePara(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgGrauParentescoDePara = Me.trgGrauParentescoDePara}
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub trgGrauParentescoDePara_Click() Handles trgGrauParentescoDePara.Click
        Controlador.trgGrauParentescoDePara_Click()
    End Sub

    ''' <summary>
    ''' Row, col and Value are passed on ByRef, so any value the controller assigns to Value goes
    ''' back to the grid's Fetch event.
    ''' </summary>
    Private Sub trgGrauParentescoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgGrauParentescoDePara.Fetch
        Controlador.trgGrauParentescoDePara_Fetch(Row, col, Value)
    End Sub

    Private Sub trgGrauParentescoDePara_Leave() Handles trgGrauParentescoDePara.Leave
        Controlador.trgGrauParentescoDePara_Leave()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef along the whole chain, so the controller can set it to True and the
    ''' grid's CellValidate event sees that result.
    ''' </summary>
    Private Sub trgGrauParentescoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrauParentescoDePara.CellValidate
        Controlador.trgGrauParentescoDePara_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
