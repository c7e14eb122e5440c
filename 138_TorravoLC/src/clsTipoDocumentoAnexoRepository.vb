' Looks up TCE document-attachment data in two ways. One method gets the id of a TCE attachment
' type by country, UF and code. The other tests whether a TIPO_DOCUMENTO_ANEXO row links a TCE
' type and phase, whose ids two other repositories first resolve from their codes.
Imports [AS].Comum

Public Class clsTipoDocumentoAnexoRepository

    Public Shared Function RetornaIdTipoDocumentoAnexoTce(ByVal cdPais As Int16, ByVal cdUF As Int16, ByVal cdTípoDocumentoAnexo As String) As Integer

        ' Only the code string goes through StringToSQL, while country and UF are inserted as
        ' numbers.
        Return clsSQL.LerValorAsInteger(String.Format("Select top 1 pkid from TIPO_DOCUMENTO_ANEXO_TCE where cd_pais = {0} and cd_uf = {1} and CD_TIPO_DOCUMENTO_ANEXO_TCE = {2} " +
                                                      "ORDER BY CD_TIPO_DOCUMENTO_ANEXO_TCE ", cdPais, cdUF, clsSQL.StringToSQL(cdTípoDocumentoAnexo, False)))

    End Function

    Public Shared Function TipoDocumentoAnexoExiste(ByVal codigoPais As Int16, ByVal codigoUf As Int16, ByVal tipoDocumentoAnexoTce As String, ByVal faseTce As String) As Boolean

        ' Both ids are resolved before the query text is built and are inserted as plain numbers.
        Return clsSQL.LerValorAsBoolean(String.Format(" SELECT PKID 
                                           FROM TIPO_DOCUMENTO_ANEXO 
                                           WHERE FK_TIPO_DOCUMENTO_ANEXO_TCE = {0}
                                             AND FK_FASE_TCE = {1} ",
                                           clsTipoDocumentoAnexoTceRepository.RetornarId(codigoPais, codigoUf, tipoDocumentoAnexoTce),
                                           clsFaseTceRepository.RetornarId(codigoPais, codigoUf, faseTce)))
    End Function

End Class
