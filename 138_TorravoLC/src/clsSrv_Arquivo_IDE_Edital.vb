' Writes the IDE.csv file with a single identification record. The repository builds the record
' from the filter options, and validation decides whether it enters the file. The occurrence log
' and the CSV are then written to the default folder.
Imports [AS].Comum
Imports SULibrary.clsConversao
Imports SUControls.clsConversaoCol
Imports System.Collections.Generic
Imports VBLibrary
Imports SULibrary
Public Class clsSrv_Arquivo_IDE_Edital
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Edital)

    Public Overrides Sub GerarArquivo( _
        ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
        ByVal pListaRemessa As List(Of clsObj_Sicom_Modulo_Edital), _
        ByVal pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

        Dim objArquivo As New clsObj_Arquivo_IDE_Edital

        ' Sets a new shared occurrence list first, so that the validation below records only this
        ' file's occurrences before Ocorre_IDE.txt is written.
        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        Dim objRep_Arquivo_IDE_Edital As New clsRep_Arquivo_IDE_Edital
        objRep_Arquivo_IDE_Edital.GerarDetalhamento(pOpcoesFiltro)

        If Not clsPC_BaseArquivo.GerouOcorrencias(objRep_Arquivo_IDE_Edital.Detalhamento, pOpcoesFiltro) Then
            objArquivo.glfListaRegistros.Add(objRep_Arquivo_IDE_Edital.Detalhamento)
        End If

        objArquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_IDE.txt")
        objArquivo.GerarArquivo(pOpcoesFiltro, "IDE.csv")

    End Sub

End Class
