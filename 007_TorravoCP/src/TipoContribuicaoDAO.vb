' Loads the active social-security contribution types in force for the current exercise into a
' caller-supplied container, optionally limited to a list of codes.
Imports SULibrary
Imports VBLibrary

Public Class TipoContribuicaoDAO
    Public Function CarregaValores(parListaCodigos As String, parDados As clsContainer) As Boolean
        Dim strSQL As String

        strSQL = "SELECT * FROM TIPO_CONTRIBUICAO_PREVIDENCIARIA"
        strSQL = strSQL & " WHERE ATIVADA = 'S'"
        strSQL = strSQL & "   AND CODIGO > 0"
        ' For each CODIGO, keeps the row with the latest DATA_INICIO_VIGENCIA not after 31
        ' December of glbExercicio. For example, with versions starting in 2019 and 2023 and
        ' exercise 2022, the 2019 row is used.
        strSQL = strSQL & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)"
        strSQL = strSQL & "                                 FROM TIPO_CONTRIBUICAO_PREVIDENCIARIA Vigencia"
        strSQL = strSQL & "                                WHERE Vigencia.CODIGO = TIPO_CONTRIBUICAO_PREVIDENCIARIA.CODIGO"
        strSQL = strSQL & "                                  AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)
        strSQL = strSQL & "                              )"
        If parListaCodigos <> "" Then
            ' The list is pasted into the SQL text. Anything other than digits, commas, whitespace
            ' and hyphens makes the method return False without querying.
            If Not System.Text.RegularExpressions.Regex.IsMatch(parListaCodigos, "^[0-9,\s-]+$") Then Return False
            strSQL = strSQL & " AND CODIGO IN (" & parListaCodigos & ")"
        End If

        Dim objRec As DAORecordset

        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRec) Then Return False

        parDados.LoadFromRecordset(objRec, False)

        objRec.Close()

        Return True
    End Function
End Class
