''' <summary>
''' The screen of clrTORSATECTipoCargoTC (in no file until now; written after 115's frmSigTipoCargoTC, the same
''' mapping for another court): each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmTORSATECTipoCargoTC
    Implements SULibrary.ISUFormControlado(Of clrTORSATECTipoCargoTC)

    ''' <summary>
    ''' Nothing until the first handler runs; then the one controller for this form instance.
    ''' </summary>
    Private glfControlador As clrTORSATECTipoCargoTC
    Public ReadOnly Property Controlador As clrTORSATECTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrTORSATECTipoCargoTC).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTORSATECTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrTORSATECTipoCargoTC).CriaAssociaControlador
        ' Only the button bar and trgVinculo are handed over, so the controller reaches no other
        ' control of this form through its fields.
        Return New clrTORSATECTipoCargoTC(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgVinculo = Me.trgVinculo}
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

    ''' <summary>
    ''' Row, Col and Value are ByRef and passed on ByRef, so a Value the controller writes goes back
    ''' to the grid that raised Fetch.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Controlador.trgVinculo_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

    ''' <summary>
    ''' Cancel is passed on ByRef too: setting it True in the controller returns to the grid's
    ''' CellValidate event, and the controller may also rewrite Value.
    ''' </summary>
    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Controlador.trgVinculo_CellValidate(Row, Col, Value, Cancel)
    End Sub

End Class
