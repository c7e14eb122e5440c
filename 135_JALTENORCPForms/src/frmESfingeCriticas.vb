' Modal window listing critiques, driven by a controller it creates for itself. ChamarFormulario
' passes the occurrences to the controller, which fills the grid and shows this form. Selecting a
' row then copies that row's message into the text field, and button-bar events either close the
' form or hand printing to the controller.
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dominio
Imports [AS].Comum

Public Class frmESfingeCriticas
    Inherits SUControls.SUForm
    Private _controller As ESfingeCriticasController = New ESfingeCriticasController(Me)

    Private ReadOnly Property _CriticaSelecionada As EsfingeCriticaViewModel
        Get
            ' The grid's selected record is cast to the view model type the controller bound.
            Return trgCriticas.RegistroSelecionado
        End Get
    End Property

    Public Sub ChamarFormulario(listaOcorrencias As List(Of CriticaBase))
        Try
            _controller.InicializarFormulario(listaOcorrencias)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub trgCriticas_SelecionaRegistro(ByVal parRegistro As Object) Handles trgCriticas.SelecionaRegistro
        Try
            _controller.PreencherCampoCritica(_CriticaSelecionada)
        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos

        Try
            ' Only the "Confirma" button name is handled, and any other name does nothing.
            Select Case name
                Case "Confirma"
                    Me.Close()
            End Select
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try
            _controller.Imprimir()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

End Class
