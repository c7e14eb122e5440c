' Sums the movements for one cdUnidadeGestora and cdDividaFundada over a date range into six
' signed totals. It returns them in a container. CarregaValores builds one SQL aggregate over
' Movimento joined to MovimentoDividaFundada and appends an optional caller filter. It runs the
' query through supConsultaSQL and copies the result into parDados. The six totals share their
' names with six of DividaFundadaDTO's fields.
Imports SULibrary
Imports VBLibrary

Public Class DividaFundadaDAO

    ''' <summary>
    ''' Returns True only when the query succeeds. Otherwise the function's default False comes
    ''' back, and parDados is the empty container created at its start.
    ''' </summary>
    Public Function CarregaValores(ByVal parCdUnidadeGestora As Short, _
                                   ByVal parcdDividaFundada As Integer, _
                                   ByVal pardtInicial As Date, _
                                   ByVal pardtFinal As Date, _
                                   ByVal parClausulaWhere As String, _
                                   ByRef parDados As clsContainer) As Boolean

        Dim strSQL As String
        Dim rst As DAORecordset

        strSQL = "SELECT "
        parDados = New clsContainer

        ' Each total pairs two movement codes: the first adds vlMovimento, the second subtracts
        ' it, and any other row adds 0. Example: rows of code 838 with 100 and 839 with 30 give
        ' vlInscricao 70.
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 838 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 839 THEN vlMovimento*-1 ELSE 0 END END) vlInscricao,"
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 840 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 841 THEN vlMovimento*-1 ELSE 0 END END) vlEncampacao,"
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 842 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 843 THEN vlMovimento*-1 ELSE 0 END END) vlAtualizacaoAcrescimo,"
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 854 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 855 THEN vlMovimento*-1 ELSE 0 END END) vlAtualizacaoDecrescimo,"
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 846 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 847 THEN vlMovimento*-1 ELSE 0 END END) vlAmortizacao,"
        strSQL += "  SUM( CASE WHEN cdTipoMovimento = 848 THEN vlMovimento"
        strSQL += "  ELSE CASE WHEN cdTipoMovimento = 849 THEN vlMovimento*-1 ELSE 0 END END) vlCancelamento"

        strSQL += "  FROM Movimento MOV "
        strSQL += " INNER JOIN MovimentoDividaFundada MOVF ON (MOV.cdUnidadeGestora = MOVF.cdUnidadeGestora AND MOV.nrSequencia = MOVF.nrSequencia)"
        strSQL += " WHERE MOV.cdUnidadeGestora = " & parCdUnidadeGestora
        ' BETWEEN includes both the initial and the final date.
        strSQL += "   AND MOV.dtMovimento BETWEEN " & funSQLAjustaData(pardtInicial) & " AND " & funSQLAjustaData(pardtFinal)
        strSQL += "   AND MOVF.cdDividaFundada = " & parcdDividaFundada

        If parClausulaWhere <> "" Then
            ' A filter whose trimmed text does not start with "AND " (in any case) gets one
            ' prefixed, so "cdX = 1" becomes " AND cdX = 1".
            If InStr(1, Trim(parClausulaWhere), "AND ", CompareMethod.Text) <> 1 Then
                parClausulaWhere = " AND " + parClausulaWhere
            End If
            strSQL += parClausulaWhere
        End If


        If supConsultaSQL(strSQL, _
                          0, _
                          glbDatabaseMvtoODBC, _
                          rst) Then

            ' Both loads read the same open recordset, so it is closed only after them. With no
            ' GROUP BY, the query yields a single row.
            parDados.LoadFieldsFromRecordset(rst)
            parDados.LoadFromRecordset(rst, False)

            rst.Close()

            CarregaValores = True

        End If

    End Function

End Class
