' Base for export-file services; each subclass overrides GerarArquivo to write one file from the
' filter options, the remittance list and the attachment types.
Imports System.Collections.Generic

Public MustInherit Class clsSrv_Arquivo(Of T)

    Public MustOverride Sub GerarArquivo(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
                                         ByVal pListaRemessa As List(Of T), _
                                         ByVal pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))

End Class
