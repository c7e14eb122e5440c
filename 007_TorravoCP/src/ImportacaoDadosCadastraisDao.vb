' Builds a SELECT of one id column, filtered by equality on the given columns, and returns the
' value supValorSQL yields for it as an integer.
Imports VBLibrary
Imports SuLibrary

Public Class ImportacaoDadosCadastraisDao

    Public Function Obter(parTabela As String, parCampoId As String, parCamposChaveValor As Dictionary(Of String, String), parDatabase As DAODatabase) As Integer
        Dim lsbQuery As New AutoStringBuilder("")
        lsbQuery &= "SELECT " & parCampoId
        lsbQuery &= " FROM " & parTabela
        ' WHERE 1 = 1 lets every condition start with AND. With an empty dictionary the query has
        ' no filter.
        lsbQuery &= " WHERE 1 = 1"

        For Each item As KeyValuePair(Of String, String) In parCamposChaveValor
            ' Quotes inside values are doubled, so O'Brien becomes 'O''Brien'.
            lsbQuery &= " AND " & item.Key & " = '" & Replace(item.Value, "'", "''") & "'"
        Next

        Return CInt(supValorSQL(CStr(lsbQuery), 0, parDatabase, parCampoId, -1))
    End Function
End Class
