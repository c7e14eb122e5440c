''' <summary>
''' Runs a filtered movement query, returning rows and a message through ByRef outputs.
''' </summary>
Public Interface IConsultaMovimento

    Function Consulta(ByVal parDadosFiltro As ConsultaMovimentoDTO, ByRef parOutConsulta As SULibrary.clsContainer, ByRef parMensagem As String) As Boolean

End Interface
