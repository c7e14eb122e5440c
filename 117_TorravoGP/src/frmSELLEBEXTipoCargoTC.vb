''' <summary>
''' The screen of clrSELLEBEXTipoCargoTC (in no file until now; written after 115's frmSigTipoCargoTC, the same
''' mapping for another court): each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmSELLEBEXTipoCargoTC
    Implements SULibrary.ISUFormControlado(Of clrSELLEBEXTipoCargoTC)

    ''' <summary>
    ''' Nothing until Controlador first reads it.
    ''' </summary>
    Private glfControlador As clrSELLEBEXTipoCargoTC
    ''' <summary>
    ''' The first read calls CriaAssociaControlador and caches the result, so all handlers share one
    ''' controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrSELLEBEXTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrSELLEBEXTipoCargoTC).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller, and sbbButtonBar and trgVinculo are set only after its
    ''' constructor returns.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSELLEBEXTipoCargoTC _
    Implements SULibrary.ISUFormControlado(Of clrSELLEBEXTipoCargoTC).CriaAssociaControlador
        Return New clrSELLEBEXTipoCargoTC(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgVinculo = Me.trgVinculo}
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

    ''' <summary>
    ''' Load reads Controlador, so the controller exists by the time the form is shown.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    ''' <summary>
    ''' All four parameters are ByRef, so whatever is left in Row, Col, Proxima and Cancel after the
    ''' controller returns goes back to the grid's CellWillChange.
    ''' </summary>
    Private Sub trgVinculo_CellWillChange(ByRef Row As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgVinculo.CellWillChange
        Controlador.trgVinculo_CellWillChange(Row, Col, Proxima, Cancel)
    End Sub

End Class
