''' <summary>
''' Form-side entry point, receiving a parameter string and the current DAORecordset record.
''' </summary>
Public Interface IAmbienteIntegradoForm

#Region "Métodos"

    ''' <summary>
    ''' Tratativa de Ambiente Integrado LC
    ''' </summary>
    ''' <param name="parParametros">Parâmetros Recebidos</param>
    ''' <param name="parRegistro">Parametro Recebido</param>
    ''' <remarks>Data/Hora: 23/06/2021 
    ''' </remarks>
    Sub AmbienteIntegrado(ByVal parParametros As String, ByVal parRegistro As VBLibrary.DAORecordset)

#End Region


End Interface
