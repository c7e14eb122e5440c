''' <summary>
''' Homologation initialization info with an optional order-body publication id, which is Nothing
''' when absent.
''' </summary>
Public Class clsFENRETEC_InfoArquivoHomologacao : Inherits clsFENRETEC_InfoArquivo
   Public Property IdPublicacaoOrgao As Integer?
End Class
