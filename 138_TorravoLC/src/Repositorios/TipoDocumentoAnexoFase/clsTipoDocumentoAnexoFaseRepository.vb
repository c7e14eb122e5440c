' Returns the PKID of the TIPO_DOCUMENTO_ANEXO_FASE row whose CD_FASE equals the enum member's
' integer value, read through clsSQL.LerValorAsInteger.
Imports [AS].Comum
Imports System

Namespace Repositorios.TipoDocumentoAnexoFase
    Public Class clsTipoDocumentoAnexoFaseRepository

        Public Shared Function RetornarId(codigoFase As enuTipoDocumentoAnexoFase) As Integer

            Return clsSQL.LerValorAsInteger(String.Format(" SELECT PKID 
                                           FROM TIPO_DOCUMENTO_ANEXO_FASE 
                                           WHERE CD_FASE = {0} ", CInt(codigoFase)))

        End Function

    End Class
End Namespace
