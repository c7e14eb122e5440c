''' <summary>
''' Thin view: every grid and button event is forwarded to clrSitFuncionalPELDEVEX, which holds the
''' screen's logic.
''' </summary>
Public Class frmSitFuncionalPELDEVEX
    Implements SULibrary.ISUFormControlado(Of clrSitFuncionalPELDEVEX)

    ''' <summary>
    ''' Backing field for Controlador, filled lazily. Shadows hides any base-form member of the same
    ''' name, so this class works with its own typed controller.
    ''' </summary>
    Private Shadows glfControlador As clrSitFuncionalPELDEVEX

    ''' <summary>
    ''' The controller is created on first read and then cached, so every handler below reaches the
    ''' same instance. Whichever event fires first, normally Load, triggers its creation.
    ''' </summary>
    Public ReadOnly Property Controlador As clrSitFuncionalPELDEVEX Implements SULibrary.ISUFormControlado(Of clrSitFuncionalPELDEVEX).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSitFuncionalPELDEVEX Implements SULibrary.ISUFormControlado(Of clrSitFuncionalPELDEVEX).CriaAssociaControlador
        ' The form passes itself to the constructor, while the button bar and grid references are
        ' set by the object initializer. That initializer runs after the constructor, so the
        ' constructor cannot count on either reference being set.
        Return New clrSitFuncionalPELDEVEX(Me) With {.sbbButtonBar = Me.sbbButtonBar, _
                                                .trgSituacaoPELDEVEX = Me.trgSituacaoPELDEVEX}

    End Function
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub trgSituacaoPELDEVEX_RowDelete(ByVal Row As Integer) Handles trgSituacaoPELDEVEX.RowDelete
        Controlador.trgSituacaoPELDEVEX_RowDelete(Row)
    End Sub
    Private Sub trgSituacaoPELDEVEX_RowInsert(ByVal Row As Integer) Handles trgSituacaoPELDEVEX.RowInsert
        Controlador.trgSituacaoPELDEVEX_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' All four arguments are passed ByRef, so any values the controller writes to lin, col,
    ''' Proxima or Cancel flow back to the grid's event.
    ''' </summary>
    Private Sub trgSituacaoPELDEVEX_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgSituacaoPELDEVEX.CellWillChange
        Controlador.trgSituacaoPELDEVEX_CellWillChange(lin, col, Proxima, Cancel)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' If nothing has read Controlador earlier, this call creates the controller.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub trgSituacaoPELDEVEX_Click() Handles trgSituacaoPELDEVEX.Click
        Controlador.trgSituacaoPELDEVEX_Click()
    End Sub
    ''' <summary>
    ''' Value is ByRef, so the grid receives whatever text the controller assigns to it for Row and
    ''' col.
    ''' </summary>
    Private Sub trgSituacaoPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSituacaoPELDEVEX.Fetch
        Controlador.trgSituacaoPELDEVEX_Fetch(Row, col, Value)
    End Sub

    ''' <summary>
    ''' Because KeyAscii is passed by reference, any change the controller makes to the key code
    ''' returns to the grid.
    ''' </summary>
    Private Sub trgSituacaoPELDEVEX_keyPress(ByRef KeyAscii As Short) Handles trgSituacaoPELDEVEX.KeyPress
        Controlador.trgSituacaoPELDEVEX_keyPress(KeyAscii)
    End Sub

    Private Sub trgSituacaoPELDEVEX_Leave() Handles trgSituacaoPELDEVEX.Leave
        Controlador.trgSituacaoPELDEVEX_Leave()
    End Sub

    ''' <summary>
    ''' Cancel and Value are ByRef, so a rejection or altered value set by the controller reaches
    ''' the grid's validation.
    ''' </summary>
    Private Sub trgSituacaoPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSituacaoPELDEVEX.CellValidate
        Controlador.trgSituacaoPELDEVEX_CellValidate(Row, col, Value, Cancel)
    End Sub

End Class
