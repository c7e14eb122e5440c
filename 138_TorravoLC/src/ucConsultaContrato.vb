' User control for entering a contract key (year, managing unit, contract number, amendment
' number) that hands all lookup and loading to a clsConsultaContratoController built around this
' instance. Each field's button click opens the controller's F2 search, and leaving a field checks
' it with supValidaCampo before asking the controller to load or validate it. Exceptions are shown
' through ExibeException, and on the Leave path the failing field is cleared first so the rejected
' entry does not stay on screen.
Imports System
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports [AS].Comum.modTrataErrosCompat

Public Class ucConsultaContrato

#Region " Propriedades "
    ''' <summary>
    ''' Created at field initialization, before the constructor body runs, so the controller exists
    ''' for every event handler and holds a reference back to this control.
    ''' </summary>
    Private _controller As New clsConsultaContratoController(Me)
    Public ReadOnly Property Controller As clsConsultaContratoController
        Get
            Return _controller
        End Get
    End Property
    ''' <summary>
    ''' The value is not kept in the control; it goes straight to the controller.
    ''' </summary>
    Public WriteOnly Property IdProcesso As Integer
        Set(value As Integer)
            _controller.IdProcesso = value
        End Set
    End Property
#End Region


#Region " Métodos "


    Public Sub LimpaCampos()
        Try
            Me.mskAnoContrato.Clear()
            Me.mskUG.Clear()
            Me.mskNumeroContrato.Clear()
            Me.mskNumeroAditivo.Clear()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub
#End Region


#Region " Eventos "

    Private Sub mskAnoContrato_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskAnoContrato.Leave
        Try
            ' When supValidaCampo rejects the field the handler returns without calling the
            ' controller, so the year check runs only on input it accepts.
            If Not supValidaCampo(mskAnoContrato) Then Exit Sub

            _controller.ValidaAno()
        Catch ex As Exception

            Me.mskAnoContrato.Clear()
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskUG_ButtonClick() Handles mskUG.ButtonClick
        Try
            _controller.ConsultaF2UG()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskUG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskUG.Leave
        Try
            If Not supValidaCampo(mskUG) Then Exit Sub

            _controller.CarregaUG()
        Catch ex As Exception
            Me.mskUG.Clear()
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskNumeroContrato_ButtonClick() Handles mskNumeroContrato.ButtonClick
        Try
            _controller.ConsultaF2Contrato()

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskNumeroContrato_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskNumeroContrato.Leave 'Carrega Contrato
        Try
            If Not supValidaCampo(mskNumeroContrato) Then Exit Sub

            _controller.CarregaContrato()

        Catch ex As Exception

            Me.mskNumeroContrato.Clear()
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskNumeroAditivo_ButtonClick() Handles mskNumeroAditivo.ButtonClick
        Try
            _controller.ConsultaF2Aditivo()

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskNumeroAditivo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskNumeroAditivo.Leave
        Try
            If Not supValidaCampo(mskNumeroAditivo) Then Exit Sub

            _controller.CarregaAditivo()

        Catch ex As Exception

            Me.mskNumeroAditivo.Clear()
            ExibeException(Nothing)
        End Try
    End Sub

#End Region


End Class
