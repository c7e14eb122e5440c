' Reads one ValoresEmpenho row identified by management unit, issue year and number, using the
' shared enumeration helper on the caller's database.
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary
Imports VBLibrary

Public Class ValoresEmpenhoDAO : Implements IValoresEmpenhoDAO

    Public Sub Dispose() Implements IValoresEmpenhoDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The numeric keys are concatenated directly, and nrEmpenho is quoted as a string literal.
    ''' FirstOrDefault yields Nothing when there is no match.
    ''' </summary>
    Public Function Obter(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As DAODatabase) As Dominio.ValoresEmpenho Implements IValoresEmpenhoDAO.Obter
        Dim strSQL As String

        strSQL = " SELECT * FROM ValoresEmpenho" _
                & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora _
                & "   AND dtAnoEmissao = " & pardtAnoEmissao _
                & "   AND nrEmpenho = " & fugAjustaConsultaSQLComString(parnrEmpenho)

        Return supEnumeraSQL(Of Dominio.ValoresEmpenho)(strSQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

End Class
