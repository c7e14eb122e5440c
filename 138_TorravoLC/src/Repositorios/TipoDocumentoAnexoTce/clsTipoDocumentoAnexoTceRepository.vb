' Returns the PKID of the TIPO_DOCUMENTO_ANEXO_TCE row matching a country code, a state code and a
' document-type code. Both numeric codes are formatted straight into the WHERE clause. The text
' code goes through clsSQL.StringToSQL first, which turns it into a SQL literal.
Imports [AS].Comum
Imports System

Namespace Repositorios.TipoDocumentoAnexoTce
    Public Class clsTipoDocumentoAnexoTceRepository

        Public Shared Function RetornarId(codigoPais As Int16, _
                                          codigoUf As Int16, _
                                          tipoDocumentoAnexoTce As String) As Integer

            Return clsSQL.LerValorAsInteger(String.Format(" SELECT PKID 
                                           FROM TIPO_DOCUMENTO_ANEXO_TCE 
                                           WHERE CD_PAIS = {0} 
                                             AND CD_UF = {1} 
                                             AND CD_TIPO_DOCUMENTO_ANEXO_TCE = {2} ", _
                                                            codigoPais, _
                                                            codigoUf, _
                                                            clsSQL.StringToSQL(tipoDocumentoAnexoTce)))

        End Function

    End Class
End Namespace
