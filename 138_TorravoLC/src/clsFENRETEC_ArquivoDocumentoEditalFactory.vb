' Asks clsFENRETEC_ArquivoDocumentoEditalRepository for a process's tender document list, keyed
' only by the process id, and returns it unchanged.
Imports [AS].Comum
Imports Torravo.LC.Repositorio.EntidadeLib

Public Class clsFENRETEC_ArquivoDocumentoEditalFactory
    Public Shared Function MontaArquivo(idProcesso As Integer) As clsFENRETEC_ListaArquivoDocumento
        Dim infoArquivoEdital As New clsFENRETEC_InfoArquivoEdital
        infoArquivoEdital.IdProcesso = idProcesso

        Dim objArquivo As clsFENRETEC_ListaArquivoDocumento = New clsFENRETEC_ArquivoDocumentoEditalRepository().Inicializa(infoArquivoEdital).MontaArquivo()

        Return objArquivo
    End Function

End Class
