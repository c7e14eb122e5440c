' Reads the funding source, application code and revenue-link flag of one initial contract, found
' by number and year in CONTRATOINICIAL, into a ContratoDTO.
Imports SULibrary
Imports VBLibrary

Public Class ContratoDAO

    Public Function ObterDadosContrato(ByVal _numeroContrato As String, ByVal _anoContrato As Short) As ContratoDTO

        Dim rsConsulta As DAORecordset
        Dim strSQL As AutoStringBuilder
        Dim dadosContrato As New ContratoDTO

        strSQL = "SELECT cdFonteRecurso," & vbCrLf
        strSQL += "      cdAplicacao, VINCULA_ARRECADACAO" & vbCrLf
        strSQL += " FROM CONTRATOINICIAL" & vbCrLf
        strSQL += String.Format(" WHERE nrContratoInicial = {0}", funSQLAjustaString_SQLSemConversao(_numeroContrato)) & vbCrLf
        strSQL += String.Format("   AND dtAnoContratoInicial = {0}", _anoContrato) & vbCrLf

        ' A failed query returns a default DTO (zeros and False), while a query with no matching
        ' row returns Nothing, so callers must handle both results.
        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rsConsulta) Then
            Return dadosContrato
        End If
        If rsConsulta.EOF Then
            Return Nothing
        End If
        dadosContrato.cdFonteRecurso = rsConsulta("cdFonteRecurso").Value
        dadosContrato.cdAplicacao = rsConsulta("cdAplicacao").Value
        ' A NULL flag leaves VinculoArrecadaoReceita at its default False; only the exact value
        ' "S" sets it True.
        If Not IsNull(rsConsulta("VINCULA_ARRECADACAO").Value) Then
            dadosContrato.VinculoArrecadaoReceita = (rsConsulta("VINCULA_ARRECADACAO").Value).ToString.Equals("S")
        End If
        rsConsulta.Close()

        Return dadosContrato
    End Function

End Class
