' Builds SQL text by concatenation and loads the result into a clsContainer over
' glbDatabaseMvtoODBC. CarregaValoresTabelaSaldo totals debits and credits per management unit and
' account over a range of movement months. ObterSaldosQuadrimestraiseSemestrais totals signed
' balances per accounting level into cumulative four-month and six-month columns. Both report
' success only through their Boolean result, so callers must check it before reading parDados.
Imports SULibrary

Friend Class SaldoContaContabilDAO

    Public Function CarregaValoresTabelaSaldo(parListaUGs As String, parMesInicial As Short, parMesFinal As Short, ByRef parDados As clsContainer) As Boolean

        Dim locSQL As VBLibrary.AutoStringBuilder = String.Empty

        ' Accepts the unit list with or without parentheses: "10,20" becomes "(10,20)", while a
        ' list that already contains "(" is used unchanged.
        If Not String.IsNullOrEmpty(parListaUGs) AndAlso InStr(parListaUGs, "(") = 0 Then
            parListaUGs = String.Format("({0})", parListaUGs)
        End If

        locSQL = "SELECT cdUnidadeGestora"
        locSQL &= "     ,cdContaContabil"
        locSQL &= "     ,SUM(vlDebito) as vlDebito"
        locSQL &= "     ,SUM(vlCredito) as vlCredito"
        locSQL &= " FROM SALDOCONTACONTABIL "
        ' Month bounds are compared as plain numbers, so parMesInicial 1 and parMesFinal 3 keep
        ' months 1, 2 and 3.
        locSQL &= String.Format(" WHERE dtMesMovimento >= {0}", parMesInicial)
        locSQL &= String.Format("   AND dtMesMovimento <= {0}", parMesFinal)

        ' An empty or null list adds no unit filter, so every unit is totalled.
        If Not String.IsNullOrEmpty(parListaUGs) Then
            locSQL &= " AND cdUnidadeGestora IN " & parListaUGs
        End If

        locSQL &= " GROUP BY cdUnidadeGestora, cdContaContabil "

        ' Any container passed in is replaced, not reused.
        parDados = New clsContainer

        If Not parDados.LoadFromSQL(locSQL, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

    Public Function ObterSaldosQuadrimestraiseSemestrais(parExercicio As Short, parListaUGs As String, parMesFinal As Short, parFiltroNiveis As String, ByRef parDados As clsContainer) As Boolean

        Dim locSQL As VBLibrary.AutoStringBuilder

        Dim locNatSaldoAtual As String

        ' Sign follows the account's nature. Levels whose first digit is 1, 3, 5 or 7 give debit
        ' minus credit, and all others give credit minus debit. Debit 100 and credit 30 yield 70
        ' for a level starting with 1 and -70 for one starting with 2.
        locNatSaldoAtual = "  CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) "
        locNatSaldoAtual += "   THEN vlDebitoLiquido - vlCreditoLiquido "
        locNatSaldoAtual += "   ELSE vlcreditoliquido - vldebitoliquido "
        locNatSaldoAtual += " END "

        locSQL = "SELECT  cdNivelContabil "
        locSQL &= "       ,SUM(coalesce(REL.vlSaldoAnterior  ,0)) vlSaldoAnterior"
        locSQL &= "       ,SUM(coalesce(REL.vlQuadrimestre1  ,0)) vlQuadrimestre1"
        locSQL &= "       ,SUM(coalesce(REL.vlQuadrimestre2  ,0)) vlQuadrimestre2"
        locSQL &= "       ,SUM(coalesce(REL.vlQuadrimestre3  ,0)) vlQuadrimestre3"
        locSQL &= "       ,SUM(coalesce(REL.vlSemestre1      ,0)) vlSemestre1"
        locSQL &= "       ,SUM(coalesce(REL.vlSemestre2      ,0)) vlSemestre2"
        locSQL &= " FROM ("
        locSQL &= "        SELECT A.cdNivelContabil,"
        locSQL &= "        CASE" 'Saldo Anterior do mês 0 coluna A
        locSQL &= "             WHEN dtmesmovimento = 0 THEN " & locNatSaldoAtual
        locSQL &= "             ELSE 0"
        locSQL &= "         END vlSaldoAnterior,"
        locSQL &= "          CASE" 'Saldo Anterior do quadrimestre 1 e para demais quadrimestres coluna B e D
        ' Each period column is cumulative from the start of the year. A March movement counts in
        ' vlQuadrimestre1, 2 and 3 and in vlSemestre1 and 2, while a July movement skips
        ' vlQuadrimestre1 and vlSemestre1.
        locSQL &= "            WHEN MONTH(dtMovimento) <= 4 THEN " & locNatSaldoAtual
        locSQL &= "            ELSE 0"
        locSQL &= "          END vlQuadrimestre1,"
        locSQL &= "          CASE" 'Saldo Anterior do quadrimestre 1 e para demais quadrimestres coluna C e F
        locSQL &= "            WHEN MONTH(dtMovimento) <= 8 THEN " & locNatSaldoAtual
        locSQL &= "            ELSE 0"
        locSQL &= "          END vlQuadrimestre2,"
        locSQL &= "          CASE"
        locSQL &= "            WHEN MONTH(dtMovimento) <= 12 THEN " & locNatSaldoAtual
        locSQL &= "            ELSE 0"
        locSQL &= "          END vlQuadrimestre3,"
        locSQL &= "          CASE"
        locSQL &= "            WHEN MONTH(dtMovimento) <= 6 THEN " & locNatSaldoAtual
        locSQL &= "            ELSE 0"
        locSQL &= "          END vlSemestre1,"
        locSQL &= "          CASE"
        locSQL &= "            WHEN MONTH(dtMovimento) <= 12 THEN " & locNatSaldoAtual
        locSQL &= "            ELSE 0"
        locSQL &= "          END vlSemestre2"
        locSQL &= "         FROM   DATAVIEW_SALDO_CONTA_CONTABIL A "
        locSQL &= "         INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO "
        locSQL &= "                 ON A.CDCONTACONTABIL = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.CDCONTACONTABIL"


        ' Months after parMesFinal are excluded before the CASE columns apply, so with parMesFinal
        ' 4 every later period column equals vlQuadrimestre1.
        locSQL &= String.Format(" WHERE MONTH(dtMovimento) <= {0} ", parMesFinal)

        If parFiltroNiveis <> String.Empty Then
            ' parFiltroNiveis is spliced in as a ready SQL condition; only the exact spelling
            ' cdNivelContabil is rewritten to A.cdNivelContabil.
            locSQL &= " AND " & parFiltroNiveis.Replace("cdNivelContabil", "A.cdNivelContabil")
        End If

        ' "9999" means no unit filter. Any other value is inserted as it stands, so it must
        ' already be a parenthesised list.
        If parListaUGs <> "9999" Then
            locSQL &= " AND A.cdUnidadeGestora IN " & parListaUGs
        End If

        locSQL &= " ) REL"

        locSQL &= " GROUP BY cdNivelContabil "

        ' Unlike CarregaValoresTabelaSaldo, a container supplied by the caller is kept and loaded
        ' into.
        If IsNothing(parDados) Then
            parDados = New clsContainer
        End If

        If Not parDados.LoadFromSQL(locSQL, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

End Class
