' Loads the attachment document types defined for one country and state, ordered by their code, as
' clsObj_Tipo_Documento_Anexo_Tce objects; _retornaSql builds the filtered SELECT and
' RetornaListaTipoDocumentoAnexoTce runs it and maps each row.
Imports [AS].Comum
Imports System.Text
Imports VBLibrary

Public Class clsRep_Tipo_Documento_Anexo_Tce


    Private Shared Function _retornaSql(pCodigoPais As Integer, pCodigoUf As Int16) As String
        Dim vSql As New StringBuilder(String.Empty)

        vSql.AppendLine(" SELECT PKID, CD_TIPO_DOCUMENTO_ANEXO_TCE, DS_TIPO_DOCUMENTO_ANEXO_TCE ")
        vSql.AppendLine(" FROM TIPO_DOCUMENTO_ANEXO_TCE ")
        vSql.AppendLine(String.Format(" WHERE CD_PAIS = {0} ", pCodigoPais))
        vSql.AppendLine(String.Format("   AND CD_UF = {0} ", pCodigoUf))
        vSql.AppendLine(" ORDER BY CD_TIPO_DOCUMENTO_ANEXO_TCE ")

        Return vSql.ToString
    End Function
    Public Shared Function RetornaListaTipoDocumentoAnexoTce(pCodigoPais As Integer, pCodigoUf As Int16) As List(Of clsObj_Tipo_Documento_Anexo_Tce)
        Dim vSql As String = _retornaSql(pCodigoPais, pCodigoUf)
        Dim vLista As New List(Of clsObj_Tipo_Documento_Anexo_Tce)
        Dim rs As DAORecordset = Nothing

        ' When the query fails the empty list is returned at once, before rs is used or closed, so
        ' callers see a failure the same way as a jurisdiction with no types.
        If Not clsSQL.ConsultaSqlPadrao(vSql, rs, 0) Then
            Return vLista
        End If

        If Not rs.EOF Then
            Do While Not rs.EOF
                vLista.Add(New clsObj_Tipo_Documento_Anexo_Tce(CInt(rs("PKID").Value), CStr(rs("CD_TIPO_DOCUMENTO_ANEXO_TCE").Value), CStr(rs("DS_TIPO_DOCUMENTO_ANEXO_TCE").Value)))
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        Return vLista
    End Function

End Class
