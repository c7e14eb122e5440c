' Builds the IDE CSV from a single record that the repository builds from the filter options; the
' work list is not read. If GerouOcorrencias flags that record, the CSV is produced with no
' records, because this file has no type 99 fallback.
Imports System.Collections.Generic
Imports Torravo.LC.Comum

Public Class clsSrv_Arquivo_IDE_Obras
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Obras)

    Public Overrides Sub GerarArquivo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pListaRemessa As List(Of clsObj_Sicom_Modulo_Obras), pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        Dim mclsObj_Arquivo As New clsObj_Arquivo_IDE_Obras()

        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        Dim mclsRep_Arquivo_IDE_Obras As New clsRep_Arquivo_IDE_Obras()
        mclsRep_Arquivo_IDE_Obras.GerarDetalhamento(pOpcoesFiltro)

        If Not clsPC_BaseArquivo.GerouOcorrencias(mclsRep_Arquivo_IDE_Obras.Detalhamento, pOpcoesFiltro) Then
            mclsObj_Arquivo.glfListaRegistros.Add(mclsRep_Arquivo_IDE_Obras.Detalhamento)
        End If

        mclsObj_Arquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_IDE.txt")

        mclsObj_Arquivo.GerarArquivo(pOpcoesFiltro, "IDE.csv")

    End Sub


End Class
