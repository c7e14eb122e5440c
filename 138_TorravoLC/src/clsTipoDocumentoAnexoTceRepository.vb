Imports [AS].Comum

''' <summary>The audit court's attachment types (TIPO_DOCUMENTO_ANEXO_TCE), by country, state and code.</summary>
Public Class clsTipoDocumentoAnexoTceRepository

    ''' <summary>The id (PKID) of the court's attachment type with this code; 0 when there is none.</summary>
    Public Shared Function RetornarId(codigoPais As Short, codigoUf As Short, codigoTipoDocumentoAnexoTce As String) As Integer
        Dim id = supValorSQLParametros("SELECT PKID FROM TIPO_DOCUMENTO_ANEXO_TCE WHERE CD_PAIS = ? AND CD_UF = ? AND CD_TIPO_DOCUMENTO_ANEXO_TCE = ?",
                                       glbDataBaseODBC, codigoPais, codigoUf, codigoTipoDocumentoAnexoTce)
        Return If(id Is Nothing, 0, CInt(id))
    End Function

End Class
