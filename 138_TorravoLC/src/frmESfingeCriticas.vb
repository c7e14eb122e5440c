Imports [AS].Comum

''' <summary>
''' The e-Sfinge criticism screen: the criticisms of the subjects (or of one subject) in a grid,
''' the selected one's text below it, printing through clsESfingeCriticasService.
''' </summary>
Public Class frmESfingeCriticas
    Inherits SUControls.SUForm
    Private _controller As clsESfingeCriticasController = New clsESfingeCriticasController(Me)

    Private ReadOnly Property _CriticaSelecionada As clsEsfingeCriticaViewModel.clsCritica
        Get
            Return trgCriticas.RegistroSelecionado
        End Get
    End Property

    ''' <summary>
    ''' Blocks until the dialog closes.
    ''' </summary>
    Public Sub ChamarFormulario(listaOcorrencias As clsPC_ListaCriticasBase)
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
