' Extracts one stored file to the attachments folder. It wraps the file's metadata in a one-row
' in-memory container and passes that container to the shared extraction routine.
Imports SULibrary
Imports [AS].Comum

Public Class clsSrv_Extrair_Anexo

    Public Shared Sub ExtrairAnexo(ByVal pPkidArquivo As Integer, ByVal pExtensaoArquivo As String, ByVal pNomeArquivo As String, ByVal pArquivoCompactado As Short, ByVal pNomeArquivoTce As String, ByVal pDiretorioAnexosTce As String)

        Dim strNomeDiretorio As String = String.Empty

        Dim lObjContainerArquivos As New SULibrary.clsContainer
        With lObjContainerArquivos
            .AddField("PKID", enuContainerDataType.cdtInteger)
            .AddField("NM_ARQUIVO", enuContainerDataType.cdtString)
            .AddField("DS_EXTENSAO", enuContainerDataType.cdtString)
            .AddField("IN_COMPACTADO", enuContainerDataType.cdtInteger)
        End With

        ' Insert creates the row that the following FieldByName assignments fill; the names used
        ' there must match the fields declared above.
        lObjContainerArquivos.Insert()
        lObjContainerArquivos.FieldByName("PKID").AsInteger = pPkidArquivo
        lObjContainerArquivos.FieldByName("DS_EXTENSAO").AsString = pExtensaoArquivo
        lObjContainerArquivos.FieldByName("NM_ARQUIVO").AsString = pNomeArquivo
        lObjContainerArquivos.FieldByName("IN_COMPACTADO").AsShort = pArquivoCompactado

        ' Passes the container, the target folder and the TCE file name to the extraction routine;
        ' strNomeDiretorio is passed still empty.
        modExtraiArquivos.fugExtraiArquivos(lObjContainerArquivos, pDiretorioAnexosTce, strNomeDiretorio, pNomeArquivoTce, False, True)

    End Sub

End Class
