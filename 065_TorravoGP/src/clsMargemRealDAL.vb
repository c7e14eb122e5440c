' Reads the real-margin settings: the verba configured as real margin and the discount verbas in
' sequence order. Each method clears glfErro before querying, so TemErro and ObtemErro describe
' only the latest call. Query failures are recorded as "error number - message" from Err.
Imports SULibrary
Imports VBLibrary

Public Class clsMargemRealDAL
    Private glfErro As String
    ''' <summary>
    ''' The same container is loaded and returned by every ObtemVerbasDesconto call, so callers
    ''' share this one object.
    ''' </summary>
    Private glfDados As clsContainer

    Public Sub New()
        glfErro = ""
        glfDados = New clsContainer
    End Sub

    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = Me.glfErro
    End Function

    Public Function ObtemVerbasDesconto() As clsContainer
        ObtemVerbasDesconto = Nothing
        Dim strSQL As String

        strSQL = "SELECT V.CdVerba FROM MARGEM_REAL_VERBA_DESCONTO M"
        glfErro = ""

        strSQL = strSQL + " INNER JOIN VERBA V ON (V.CdVerba = M.ID_VERBA)"
        strSQL = strSQL + " ORDER BY M.SEQUENCIA"

        If Not glfDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ObtemVerbasDesconto = glfDados
        End If
    End Function

    ''' <summary>
    ''' Returns the verba code from the first parameter row, or -1 with glfErro set when the query
    ''' fails or no row exists. CShort throws an overflow for codes above 32767.
    ''' </summary>
    Public Function ObtemVerbaMargemReal() As Short
        Dim strSQL As String
        Dim objRecordSet As DAORecordset = Nothing

        strSQL = "SELECT V.CdVerba FROM MARGEM_REAL_PARAMETRO P"
        ObtemVerbaMargemReal = 0
        glfErro = ""

        strSQL = strSQL + " INNER JOIN VERBA V ON (V.CdVerba = P.ID_VERBA_MARGEM_REAL)"

        If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, objRecordSet) Then
            glfErro = Err.Number & " - " & ErrorToString()
            ObtemVerbaMargemReal = -1
        Else

            If Not objRecordSet.EOF Then
                ObtemVerbaMargemReal = CShort(objRecordSet("CdVerba").Value)
            Else
                glfErro = "Verba de margem real não está instalada."
                ObtemVerbaMargemReal = -1
            End If
            ' The recordset is closed only on the path where the query succeeded and objRecordSet
            ' was filled.
            objRecordSet.Close()
        End If
    End Function

End Class
