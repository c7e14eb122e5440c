' Forwards every event of this absence form to a clrAfastamentoFalta controller, which holds the
' screen's logic. The controller is created on first use through the Controlador property and
' reused afterward. When it is created, it receives the form itself plus the calculation-type
' combo box, the lotação grid and the button bar, so it can act on those controls directly.
Imports System.Windows.Forms
Imports SULibrary


Partial Public Class frmAfastamentoFalta
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAfastamentoFalta)

    ''' <summary>
    ''' Cached controller, left as Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrAfastamentoFalta

    Public ReadOnly Property Controlador() As clrAfastamentoFalta Implements SULibrary.ISUFormControlado(Of clrAfastamentoFalta).Controlador
        Get
            ' Lazy creation means the controller and its control references are set only once, on
            ' the first event that needs them.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAfastamentoFalta Implements SULibrary.ISUFormControlado(Of clrAfastamentoFalta).CriaAssociaControlador
        Return New clrAfastamentoFalta(Me) With {.cboTipoCalculo = Me.cboTipoCalculo, _
                                                .trgLotacao = Me.trgLotacao, _
                                                .sbbButtonBar = Me.sbbButtonBar}
    End Function

#Region "Funções Associadas"

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any change the controller makes to them reaches this
    ''' handler's caller.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown

        Call Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        Call Controlador.cboTipoCalculo_Leave()

    End Sub

    Private Sub Form_Paint()

        Call Controlador.Form_Paint()

    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets there comes back to this handler's
    ''' caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Call Controlador.Form_QueryUnload(Cancel, UnloadMode)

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

    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange

        Call Controlador.trgLotacao_CellChange()

    End Sub

    Private Sub TrgLotacao_click() Handles trgLotacao.Click

        Call Controlador.TrgLotacao_click()

    End Sub

    Private Sub trgLotacao_Enter() Handles trgLotacao.Enter

        Call Controlador.trgLotacao_Enter()

    End Sub
#End Region


End Class
