' Writes the LICOBRAS CSV with exactly one type 99 record, whatever works are passed, after
' resetting the shared occurrence list. The work list is never read, and the occurrence report is
' written to the default folder before the CSV.
Imports Torravo.LC.Comum


Public Class clsSrv_Arquivo_LICOBRAS
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

    Public Overrides Sub GerarArquivo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaRemessa As List(Of clsObj_Sicom_Modulo_Obras), pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        Dim mclsObj_Arquivo As New clsObj_Arquivo_LICOBRAS()

        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        Dim mclsMontaArquivo_Detalhamento99 As New clsRep_Arquivo_LICOBRAS.Detalhamento99()
        mclsObj_Arquivo.glfListaRegistros.Add(mclsMontaArquivo_Detalhamento99.GerarDetalhamento())

        mclsObj_Arquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_LICOBRAS.txt")

        mclsObj_Arquivo.GerarArquivo(pOpcoesFiltro, "LICOBRAS.csv")

    End Sub

End Class
