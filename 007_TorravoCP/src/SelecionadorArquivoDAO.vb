' Reads the complete IBGE municipality code from the parametros table through glbDataBaseCPODBC,
' returning 0 when the query fails and otherwise the value converted to Integer.
Imports SULibrary

Public Class SelecionadorArquivoDAO

    Public Function ObterCodigoIBGE() As Integer

        Dim rsTemp As VBLibrary.DAORecordset
        Dim sql = "SELECT cdMunicipioIBGECompleto " & " FROM parametros"

        If (Not modSUSQL.supConsultaSQL(sql, enuParEnvSql.envia_nada, glbDataBaseCPODBC, rsTemp)) Then
            Return 0
        Else
            Return CType(rsTemp.Fields("cdMunicipioIBGECompleto").Value, Integer)
        End If

    End Function

End Class
