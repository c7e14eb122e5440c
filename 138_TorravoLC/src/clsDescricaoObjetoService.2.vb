' Gives callers a static entry point. Each access asks the service factory for the current
' clsDescricaoObjetoBaseService and forwards the field and process type to its validation.
Imports [AS].Comum

Public Class clsDescricaoObjetoService

    Private Shared ReadOnly Property DescricaoObjeto As clsDescricaoObjetoBaseService
        Get
            Return Global.[AS].Comum.clsUFServiceFactory.CreateInstance(Of clsDescricaoObjetoBaseService)()
        End Get
    End Property

    Public Shared Sub Valida(campo As SUControls.ISUMask, tipoProcesso As modEnuProcessoLC.enuTipoProcesso)
        DescricaoObjeto.Valida(campo, tipoProcesso)
    End Sub
End Class
