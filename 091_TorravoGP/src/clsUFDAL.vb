' Reads the abbreviation for one country and unit pair from the UNIDADEFEDERACAO table through a
' container loaded from SQL on the company ODBC database. The container is discarded after every
' lookup, so each call works on a fresh one.
Imports SULibrary

Friend Class clsUFDAL

    Private glfUF_lazy As clsContainer

    Private Property glfUF As clsContainer
        Get
            If glfUF_lazy Is Nothing Then
                glfUF_lazy = New clsContainer
            End If
            Return glfUF_lazy
        End Get
        Set(value As clsContainer)
            glfUF_lazy = value
        End Set
    End Property

    Public Function ObtemSGUF(cdPais As Short, cdUF As Short) As String
        Dim strSQL As String
        strSQL = "SELECT sgUF FROM UNIDADEFEDERACAO WHERE cdPais = " & cdPais & " and cdUF = " & cdUF
        ' An empty string is returned when the load fails or the result is already at EOF.
        ObtemSGUF = ""
        If Not glfUF.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            glfUF = Nothing
        Else
            If Not glfUF.EOF Then
                ObtemSGUF = glfUF.FieldByName("sgUF").AsString
            End If
            ' Clearing the field in both branches makes the lazy getter build a new container on
            ' the next call.
            glfUF = Nothing
        End If

    End Function

End Class
