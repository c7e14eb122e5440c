' Builds the SQL text for a revenue report that lists, per revenue nature, the collected amount
' and its deductions up to a cut-off month, headed by a grand-total row. The caller gets only a
' string. Executing it is left to other code. InitDatabase forwards an INI path to clsIAGlobals.
' funMontarSQL reads the shared globals glbExercicio and glbPrefixoPPA while it assembles the
' query. The exercise year passed in selects the column layout: from 2014 on, FUNDEB deductions
' are split from the other deductions, and before 2014 they are folded into one deduction column.
' When parConsolidado is False, funListaUnidades first rewrites the unit list that is spliced into
' the query's IN filters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB

<Runtime.InteropServices.ProgId("CPRel.clsSICONFI_DCA_ANEXOIC")> <VBLibrary.VB6Annotation(GlobalClass:=True)> <VBLibrary.VB6Object("CPRel.clsSICONFI_DCA_ANEXOIC")> Public Class clsSICONFI_DCA_ANEXOIC

    Private objIAGlobals As New clsIAGlobals

    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)
    End Function

    ''' <summary>
    ''' Splits on commas, trims each piece and parses it as Long, then rejoins, so " 3, 07 ,12"
    ''' becomes "3,7,12" and the IN clause receives only integer text. Empty, Nothing or a trailing
    ''' comma yields an empty piece that fails TryParse and throws ArgumentException.
    ''' </summary>
    Private Function funListaUnidades(ByVal parLista As String) As String
        Dim partes As New System.Collections.Generic.List(Of String)
        For Each item As String In If(parLista, "").Split(","c)
            Dim codigo As Long
            If Not Long.TryParse(item.Trim(), codigo) Then
                Throw New System.ArgumentException("Unidade gestora inválida.", "parInUnidadeGestora")
            End If
            partes.Add(CStr(codigo))
        Next
        Return String.Join(",", partes)
    End Function

    Public Function funMontarSQL(ByVal parExercicio As Short, ByVal pardtMesFinal As Short, ByVal parConsolidado As Boolean, ByVal parInUnidadeGestora As String, ByVal parGeracaoArquivo As Boolean) As String


        Dim strSQL As String = ""
        Try
            Dim dtMesMovimento As Integer

            ' Val reads the leading numeric part of the text, so for "3,7" the closed-year check
            ' looks at unit 3. For December of a closed year, the cut-off rises to 14, and the "<=
            ' dtMesMovimento" filters then also take rows whose month is 13 or 14.
            If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
                dtMesMovimento = 14
            Else
                dtMesMovimento = pardtMesFinal
            End If

            ' In consolidated mode the list is never normalized and never used, because every
            ' cdUnidadeGestora filter below sits under the same condition.
            If parConsolidado = False Then
                parInUnidadeGestora = funListaUnidades(parInUnidadeGestora)
            End If

            strSQL = ""

            strSQL = strSQL & ""

            ' The code length follows the global glbExercicio, not parExercicio: 14 characters
            ' from 2018 on, otherwise 16.
            strSQL = strSQL & String.Format(" select res.idOrdem, LEFT(res.cdNaturezaReceita,{0}) cdNivelConta, res.dsConta, res.nrNivel ", If(glbExercicio >= 2018, 14, 16))

            ' The reported collected value adds both deduction sums back to the collected sum. For
            ' example, 1000 collected with FUNDEB 200 and others 50 gives 1250, and the deductions
            ' are still shown separately.
            If parExercicio >= 2014 Then
                strSQL = strSQL & ", coalesce(res.vlArrecadado + res.vlDeducaoFundeb + res.vlDeducaoOutras,0) vlArrecadado "
            Else
                strSQL = strSQL & ", coalesce(res.vlArrecadado+res.vlDeducao,0) vlArrecadado "
            End If

            ' From 2014 on, vlDeducaoTransfConst is a constant 0 column, so the result keeps a
            ' fixed column shape.
            If parExercicio >= 2014 Then
                strSQL = strSQL & ",0 AS vlDeducaoTransfConst "
                strSQL = strSQL & ",coalesce(res.vlDeducaoFundeb, 0) vlDeducaoFundeb "
                strSQL = strSQL & ",coalesce(res.vlDeducaoOutras, 0) vlDeducaoOutras "
            Else
                strSQL = strSQL & ", coalesce(res.vlDeducao,0) vlDeducao"
            End If

            strSQL = strSQL & " from ("
            ' Grand-total row: idOrdem 0, an empty code and nrNivel 1, summing every saldoreceita
            ' row that passes the unit and month filters.
            strSQL = strSQL & " SELECT 0 as idOrdem, '' AS CDNATUREZARECEITA, 'Total das Receitas' as dsConta, 1 AS nrnivel, SUM(vlreceitaarrecadada) as vlArrecadado "
            If parExercicio >= 2014 Then
                strSQL = strSQL & ",SUM(vlDedFUNDEB) AS vlDeducaoFundeb "
                strSQL = strSQL & ",SUM(vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao) AS vlDeducaoOutras "

            Else
                strSQL = strSQL & ", SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlDeducao "
            End If
            strSQL = strSQL & " FROM (select * from saldoreceita where 1=1"
            If parConsolidado = False Then
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ") "
            End If
            strSQL = strSQL & " and dtMesMovimento <= " & CStr(dtMesMovimento)
            strSQL = strSQL & " ) s "
            strSQL = strSQL & " UNION ALL "

            strSQL = strSQL & " SELECT 1 as idOrdem, c.CDNATUREZARECEITA, c.DSNATUREZARECEITA as dsConta, i.nrnivel, SUM(vlreceitaarrecadada) as vlArrecadado "
            If parExercicio >= 2014 Then
                strSQL = strSQL & ",SUM(vlDedFUNDEB) AS vlDeducaoFundeb "
                strSQL = strSQL & ",SUM(vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao + vlDedOutrasDeducoes + vlDedRetificacao) AS vlDeducaoOutras "

            Else
                strSQL = strSQL & " , SUM(vlDedRenuncia+vlDedRestituicao+vlDedDescontoConcedido+vlDedCompensacao+vlDedOutrasDeducoes+vlDedFUNDEB+vlDedRetificacao) as vlDeducao "
            End If
            strSQL = strSQL & " FROM DATAVIEW_NATUREZA_RECEITA C"
            strSQL = strSQL & " left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZARECEITANIVEL i on i.idNATUREZARECEITAvigencia = c.idNATUREZARECEITAvigencia and i.idNATUREZARECEITAnivel = c.idNATUREZARECEITAnivel"
            ' Each nature collects balances of revenues linked to it directly or to any nature
            ' listed as its child in the hierarchy table, so parent totals include child revenues.
            strSQL = strSQL & " left join RECEITA R on R.IDNATUREZARECEITA = c.IDNATUREZARECEITA OR"
            strSQL = strSQL & "  R.IDNATUREZARECEITA in (select IDNATUREZARECEITA from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZARECEITA x where x.IDNATUREZARECEITAPAI = c.IDNATUREZARECEITA)"
            strSQL = strSQL & " left join (select * from saldoreceita where 1=1"
            If parConsolidado = False Then
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
            End If
            strSQL = strSQL & " and dtMesMovimento <= " & CStr(dtMesMovimento)
            strSQL = strSQL & " ) s on s.CDRECEITA = R.CDRECEITA"

            strSQL = strSQL & " Where 1 = 1"
            strSQL = strSQL & " group by c.CDNATUREZARECEITA, c.DSNATUREZARECEITA, i.nrnivel"
            strSQL = strSQL & " ) res"

            ' Rows whose nrNivel is NULL (no matching level row in the left join) fail "<= 7" and
            ' drop out. Rows whose values are all zero are also removed, and the total row passes
            ' only if some value is non-zero.
            strSQL = strSQL & " Where 1=1 "
            ' Códigos definidos de 1 a 7 conforme aos 7 ANEXOS do SICONFI
            strSQL = strSQL & "   and res.nrNivel <= 7"
            strSQL = strSQL & "   and (res.vlArrecadado <> 0 " & (If(parExercicio >= 2014, " OR res.vlDeducaoFundeb <> 0 OR res.vlDeducaoOutras <> 0 ", " or res.vlDeducao <> 0 ")) & " )"
            ' idOrdem 0 sorts the total row ahead of every nature row, and the code orders the
            ' rest.
            strSQL = strSQL & " order by res.idOrdem, res.cdNaturezaReceita"

            strSQL = strSQL & ""
            funMontarSQL = strSQL

        Catch ex As Exception
            ' On any error, including the ArgumentException from funListaUnidades, a message box
            ' is shown and the function returns Nothing, since the result is assigned only on
            ' success.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function
End Class
