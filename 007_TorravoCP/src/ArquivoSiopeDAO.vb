' Reads revenue and expense balances for a SIOPE export by building SQL text, running it through
' supConsultaSQL and turning the recordset rows into LinhaPlanilhaReceitaSiope and
' ValorDespesaSiope objects. Inicializar must run first, because every query takes its period year
' and its relationship validity date from the stored reference date.
' ObterLinhasValoresReceitasSiope runs the consolidated revenue query and adds one line per SIOPE
' revenue code. It also routes each row's deduction amounts into deduction lines, built from the
' SiopRelReceitaDeducao table or from a fixed list depending on glbExercicio, and appends them
' after the revenue lines. ObterValoresDespesasSiope reads the year-specific CPE database through
' glbDataBasePAODBC and returns one object per expense row.
Option Strict Off

Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Utils


''' <summary>
''' Each instance keeps its own reference date, origin and database handle, set by Inicializar; none
''' of these fields is Shared.
''' </summary>
Public Class ArquivoSiopeDAO

#Region "Atributos de Classe"
    ''' <summary>
    ''' Reference date: its year fixes the period start (1 January) and, in the expense query, the
    ''' database name. The full date must fall inside a relationship's validity ranges for that
    ''' relationship to count.
    ''' </summary>
    Private glfDataVigencia As Date

    ''' <summary>
    ''' Always set to Siope by Inicializar and passed on to NaturezaReceitaSistemaSrv.Inicializar.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Database for the revenue query and the SiopRelReceitaDeducao lookup; the expense query uses
    ''' glbDataBasePAODBC instead.
    ''' </summary>
    Private glfDataBaseCPE As DAODatabase
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Only stores state, so it returns False only if an assignment raises, after handing the
    ''' exception to TratamentoExcecoes. Call it before any query method, or the SQL is built with
    ''' the default Date value.
    ''' </summary>
    Public Function Inicializar(ByVal parDataVigencia As Date,
                                ByVal parDataBaseCPE As DAODatabase) As Boolean

        Try
            Me.glfDataVigencia = parDataVigencia
            Me.glfOrigemNatureza = enuOrigemNatureza.Siope
            glfDataBaseCPE = parDataBaseCPE
            Return True

        Catch Ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the revenue SQL. The inner query N yields one row per balance movement, and the outer
    ''' query sums per SIOPE revenue code and deduction code. parJoin and parWhere are spliced into
    ''' the inner query, so callers can narrow it without copying the text.
    ''' </summary>
    Private Function funObterSQLReceitas(ByVal parBimestre As enuBimestre, Optional ByVal parJoin As String = "", Optional ByVal parWhere As String = "") As String
        Dim strSQL As String = ""
        Try

            strSQL = "  SELECT N.NaturezaReceitaSIOPE,"
            strSQL = strSQL + "        SUM(vlPrevisaoReceitaBruta) as vlPrevisaoReceitaBruta,"
            strSQL = strSQL + "        SUM(vlPrevisaoAtualizadaReceitaBruta) as vlPrevisaoAtualizadaReceitaBruta,"
            strSQL = strSQL + "        SUM(vlPrevisaoAtualizadaDeducao) as vlPrevisaoAtualizadaDeducao,"
            strSQL = strSQL + "        SUM(vlReceitaRealizadaBruta) as vlReceitaRealizadaBruta,"
            strSQL = strSQL + "        SUM(vlReceitaRealizadaDeducao) As vlReceitaRealizadaDeducao,"
            ' Revenue codes without a row in SiopRelReceitaDeducao fall back to this deduction
            ' code, so NaturezaDeducaoSiope is never NULL in the result.
            strSQL = strSQL + "        CASE WHEN M.NaturezaDeducaoSiope IS NULL THEN '4.9.9.0.0.00.00.00' ELSE M.NaturezaDeducaoSiope END NaturezaDeducaoSiope"
            strSQL = strSQL + "  FROM ("
            ' COALESCE turns an unrelated nature into an empty string;
            ' ObterLinhasValoresReceitasSiope treats that empty value as an error and stops.
            strSQL = strSQL + "     SELECT COALESCE(NRR.CODIGO_NATUREZA,'') as NaturezaReceitaSIOPE"
            strSQL = strSQL + "          , (DSR.vlOI_ReceitaMenosEstorno) AS vlPrevisaoReceitaBruta"
            ' The updated forecast is the sum of the vlOI_ and vlRR_ columns. The deduction
            ' forecast below is built the same way, while the plain forecast uses only the vlOI_
            ' column.
            strSQL = strSQL + "          , (DSR.vlOI_ReceitaMenosEstorno + DSR.vlRR_ReceitaMenosEstorno) AS vlPrevisaoAtualizadaReceitaBruta"
            strSQL = strSQL + "          , (DSR.vlOI_DedTotalMenosEstorno + DSR.vlRR_DedTotalMenosEstorno) AS vlPrevisaoAtualizadaDeducao"
            strSQL = strSQL + "          , (DSR.vlReceitaArrecadadaBruta) AS vlReceitaRealizadaBruta "
            strSQL = strSQL + "          , (DSR.vlDedTotal) AS vlReceitaRealizadaDeducao "
            ' ehUltimonivel is 1 when the row's nature is the parent of exactly one hierarchy row
            ' present in the view, and NULL otherwise (no group survives HAVING). The outer WHERE
            ' then keeps only those rows. Grouping by a single parent id means the subquery
            ' returns at most one row.
            strSQL = strSQL + "          , (SELECT 1"
            strSQL = strSQL + "               FROM " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita HN"
            strSQL = strSQL + "                  INNER JOIN dataview_natureza_receita VIEW_DNR"
            strSQL = strSQL + "                    ON VIEW_DNR.idnaturezareceita = HN.idnaturezareceita"
            strSQL = strSQL + "              WHERE DNR.idNaturezaReceita = HN.idNaturezaReceitaPai"
            strSQL = strSQL + "              GROUP BY HN.idnaturezareceitapai"
            strSQL = strSQL + "              HAVING Count(*) = 1"
            strSQL = strSQL + "            ) ehUltimonivel"
            strSQL = strSQL + "       FROM DATAVIEW_SALDO_RECEITA DSR"
            strSQL = strSQL + " INNER JOIN DATAVIEW_NATUREZA_RECEITA DNR"
            strSQL = strSQL + "         ON DNR.cdNaturezaReceita = DSR.cdNaturezaReceita"
            ' A LEFT JOIN with all filters inside ON keeps balances whose nature has no valid
            ' relationship: they reach the outer query with an empty code instead of vanishing. A
            ' relationship counts only when the reference date lies inside both validity ranges,
            ' it is active and its origin is Siope.
            strSQL = strSQL + " LEFT JOIN DATAVIEW_NATUREZA_RECEITA_RELACIONADA NRR"
            strSQL = strSQL + "         ON NRR.ID_NATUREZA_RECEITA_TORRAVO = DNR.idNaturezaReceita"
            strSQL = strSQL + "        AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NRR.DATA_INICIO_NATUREZA AND NRR.DATA_FINAL_NATUREZA"
            strSQL = strSQL + "        AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NRR.DATA_INICIO_RELACIONAMENTO AND NRR.DATA_FINAL_RELACIONAMENTO"
            strSQL = strSQL + "        AND NRR.ATIVADA = 'S' AND NRR.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope

            ' The license flag picks BASE_ORIGEM 'N' or 'S'. ObterLinhasValoresReceitasSiope
            ' (Usuario vs BaseOrigem) and the expense query make the same choice, so they stay
            ' consistent.
            If fugLicencaUsoCliente() Then
                strSQL = strSQL + "    AND NRR.BASE_ORIGEM = 'N'"
            Else
                strSQL = strSQL + "    AND NRR.BASE_ORIGEM = 'S'"
            End If
            ' parJoin lands right after the NRR join conditions, so it must start with its own
            ' JOIN keyword. parWhere follows the date condition, so it must start with AND.
            strSQL = strSQL + parJoin
            strSQL = strSQL + " WHERE 1 = 1"
            ' The period runs from 1 January of the reference year to the last day of the
            ' requested bimester, as given by ObterUltimoDiaBimestreAno. Values are therefore
            ' cumulative for the year, not per bimester.
            strSQL = strSQL + "   AND DSR.dtmovimento BETWEEN " & funSQLAjustaData("01/01/" & Year(Me.glfDataVigencia)) & " AND " & funSQLAjustaData(ObterUltimoDiaBimestreAno(parBimestre, Year(Me.glfDataVigencia)))
            strSQL = strSQL + parWhere
            strSQL = strSQL + " ) N"
            ' Each deduction code mapped to a revenue code in SiopRelReceitaDeducao yields its own
            ' output row. Revenue codes with no mapping keep one row with the fallback code.
            strSQL = strSQL + " LEFT JOIN SiopRelReceitaDeducao M ON N.naturezaReceitaSIOPE = M.naturezaReceitaSiope"
            strSQL = strSQL + " WHERE ehUltimonivel = 1"
            ' One row per revenue/deduction pair, sorted by revenue code, which is the order the
            ' revenue lines are later added.
            strSQL = strSQL + " GROUP BY N.NaturezaReceitaSIOPE, M.naturezaDeducaoSiope "
            strSQL = strSQL + " ORDER BY N.NaturezaReceitaSIOPE, M.naturezaDeducaoSiope "
            Return strSQL

        Catch e As Exception
            ' Raises again with the values held in Err, so the caller sees the failure as a VB
            ' error.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function


    ''' <summary>
    ''' Restricts the revenue query to one managing unit. It joins UNIDADEGESTORA on the balance's
    ''' unit and compares the code inserted as it stands, without quotes.
    ''' </summary>
    Private Function funObterSQLPorUG(ByVal parBimestre As enuBimestre, ByVal parCdUnidadeGestora As String) As String
        Dim strJoin As String = ""
        Dim strWhere As String = ""
        Dim strSQL As String = ""

        Try
            strJoin = "   INNER JOIN UNIDADEGESTORA UG "
            strJoin = strJoin & " ON UG.cdUnidadeGestora = DSR.cdUnidadeGestora "

            strWhere = " AND UG.cdUnidadeGestora = " & parCdUnidadeGestora

            strSQL = funObterSQLReceitas(parBimestre, strJoin, strWhere)

            Return strSQL
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Returns SQL that lists each distinct deduction code in SiopRelReceitaDeducao.
    ''' MontarListaDeducoes uses this list to seed one zero line per code.
    ''' </summary>
    Private Function funObterReceitaDeducaoSiope() As String

        On Error GoTo err_funObterReceitaSiope
        On Error GoTo err_funObterReceitaSiope

        Dim strSQL As String = ""

        strSQL = "             SELECT Distinct NaturezaDeducaoSiope    " &
                 "      FROM SiopRelReceitaDeducao " &
                 "     WHERE 1 = 1 "

        funObterReceitaDeducaoSiope = strSQL

        Exit Function
err_funObterReceitaSiope:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Consolidated form: no extra join or filter, so balances of every managing unit are summed
    ''' together.
    ''' </summary>
    Private Function funObterSQLConsolidada(ByVal parBimestre As enuBimestre) As String
        Dim strSQL As String


        Try
            strSQL = funObterSQLReceitas(parBimestre, "", "")
            Return strSQL
        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a revenue code belongs under a deduction code. With masks removed by
    ''' supTiraMascara, the revenue loses its first character, and the deduction loses its first two
    ''' and gains "*", turning it into a Like prefix pattern. Example: revenue "11120101" becomes
    ''' "1120101" and deduction "491120" becomes "1120*", so they match. A deduction that becomes
    ''' "72*" is widened to "172*".
    ''' </summary>
    Private Function TestaCodigoNaturezaDeducaoSemelhantes(ByVal parNaturezaSiope As String, ByVal parNaturezaDeducao As String) As Boolean

        parNaturezaSiope = Mid(supTiraMascara(parNaturezaSiope, 0), 2)
        parNaturezaDeducao = Mid(supTiraMascara(parNaturezaDeducao, 0), 3) & "*"
        If Mid(parNaturezaDeducao, 1, 1) = "7" Then
            parNaturezaDeducao = "1" & parNaturezaDeducao
        End If
        Return parNaturezaSiope Like parNaturezaDeducao

    End Function


    ''' <summary>
    ''' Builds a deduction line with all three values at zero under the same IdPlanilha as revenue
    ''' lines. The values are then increased in place as revenue rows are read.
    ''' </summary>
    Private Function MontarLinhaNaturezaDeducoes(ByVal parNatureza As String) As LinhaPlanilhaReceitaSiope
        Dim objLinha As New LinhaPlanilhaReceitaSiope

        With objLinha
            .IdPlanilha = 1
            .NaturezaReceitaSiope.Natureza.CodigoNatureza = parNatureza
            .ValorPrevisaoAtualizada = 0
            .ValorReceitasRealizadas = 0
            .ValorReceitasOrcadas = 0
        End With
        Return objLinha

    End Function

    ''' <summary>
    ''' Fills the dictionary with one zero line per deduction code, keyed by the trimmed code so
    ''' InserirValorListaDeducao can look it up with a trimmed value. It returns False if the query
    ''' fails, leaving the dictionary untouched.
    ''' </summary>
    Private Function MontarListaDeducoes(ByVal ListaLinhasPlanilhas As VB6Dictionary) As Boolean
        Dim dr As DAORecordset
        Dim objLinhaReceitaDeducao As LinhaPlanilhaReceitaSiope

        If Not supConsultaSQL(funObterReceitaDeducaoSiope, 0, Me.glfDataBaseCPE, dr) Then
            Return False
        End If

        ' Each recordset row adds one entry. DISTINCT in the query keeps keys unique before
        ' trimming.
        While Not dr.EOF
            objLinhaReceitaDeducao = MontarLinhaNaturezaDeducoes(CStr(dr.Item("NaturezaDeducaoSiope").Value))
            ListaLinhasPlanilhas.Add(Trim(CStr(dr.Item("NaturezaDeducaoSiope").Value)), objLinhaReceitaDeducao)
            dr.MoveNext()
        End While
        Return True
    End Function

    ''' <summary>
    ''' Fixed deduction list used when glbExercicio does not pass the threshold in
    ''' ObterLinhasValoresReceitasSiope. Insertion order matters because InserirValorDeducao stops
    ''' at the first code that matches.
    ''' </summary>
    Private Function MontarListaLinhasNaturezaDeducoes(ByVal ListaLinhasPlanilhas As Collection) As Boolean

        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.1.1.1.20.10.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.1.1.1.20.20.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.1.1.1.20.40.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.1.1.1.20.80.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.1.1.1.30.50.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.1.01.02.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.1.01.05.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.1.01.12.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.1.36.00.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.2.01.01.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.2.01.02.00"), , , )
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.7.2.2.01.04.00"), , , )
        ' Only this last line gets a key, "99", which InserirValorDeducao uses as the catch-all
        ' when no other code matches.
        ListaLinhasPlanilhas.Add(MontarLinhaNaturezaDeducoes("4.9.9.0.0.00.00.00"), Trim("99"), , )

        Return True
    End Function

    ''' <summary>
    ''' Adds the amounts to the dictionary line whose key equals the trimmed deduction code from the
    ''' query. A code with no line is silently skipped. The result is False only when glbExercicio
    ''' does not pass the threshold, which makes the caller abort.
    ''' </summary>
    Private Function InserirValorListaDeducao(ByVal parListaPlanilhaDeducoes As VB6Dictionary,
                                                ByVal parNaturezaReceita As String,
                                                ByVal parNaturezaDeducao As String,
                                                ByVal parValorPrevisao As Decimal,
                                                ByVal parValorRealizadas As Decimal,
                                                ByVal parValorOrcadas As Decimal) As Boolean

        If (glbExercicio > 2017) Then
            If parListaPlanilhaDeducoes.Exists(Trim(parNaturezaDeducao)) Then
                Dim linhaDeducao As LinhaPlanilhaReceitaSiope = parListaPlanilhaDeducoes(Trim(parNaturezaDeducao))
                With linhaDeducao
                    .ValorPrevisaoAtualizada += parValorPrevisao
                    .ValorReceitasRealizadas += parValorRealizadas
                    .ValorReceitasOrcadas += parValorOrcadas
                End With
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Walks the deduction lines in insertion order, testing each with
    ''' TestaCodigoNaturezaDeducaoSemelhantes, and credits the first match only. With no match, the
    ''' amounts go to the line keyed "99". Either way the result is True.
    ''' </summary>
    Private Function InserirValorDeducao(ByVal parListaPlanilhaDeducoes As Collection,
                                             ByVal parNatureza As String,
                                             ByVal parValorPrevisao As Decimal,
                                             ByVal parValorRealizadas As Decimal,
                                             ByVal parValorOrcadas As Decimal) As Boolean

        Dim linhaDeducao As LinhaPlanilhaReceitaSiope

        For Each linhaDeducao In parListaPlanilhaDeducoes
            If TestaCodigoNaturezaDeducaoSemelhantes(parNatureza, linhaDeducao.NaturezaReceitaSiope.Natureza.CodigoNaturezaSemZerosNaDireita) Then
                With linhaDeducao
                    .ValorPrevisaoAtualizada += parValorPrevisao
                    .ValorReceitasRealizadas += parValorRealizadas
                    .ValorReceitasOrcadas += parValorOrcadas
                End With
                Return True
            End If
        Next

        ' Reached only when no line matched; the "99" key is set by
        ' MontarListaLinhasNaturezaDeducoes.
        linhaDeducao = parListaPlanilhaDeducoes.Item("99")
        With linhaDeducao
            .ValorPrevisaoAtualizada += parValorPrevisao
            .ValorReceitasRealizadas += parValorRealizadas
            .ValorReceitasOrcadas += parValorOrcadas
        End With
        Return True

    End Function

    ''' <summary>
    ''' Main revenue entry point. It returns Nothing when the query or any setup step fails, or when
    ''' an unrelated nature is found; only that last case fills parMensagemErro. It returns an empty
    ''' collection when the query yields no rows. Otherwise the result holds one line per revenue
    ''' row, followed by every deduction line, including those that stayed at zero.
    ''' </summary>
    Public Function ObterLinhasValoresReceitasSiope(ByVal parBimestre As enuBimestre, ByVal parCdUnidadeGestora As String, ByRef parMensagemErro As String, Optional ByVal exercicioSeguinte As Boolean = False) As Collection
        Dim strSQL As String
        Dim ObjDao As DAORecordset
        Dim objLinhaReceitaSiope As LinhaPlanilhaReceitaSiope
        Dim colLinhasReceitaSiope As New Collection

        Dim dicDeducoes As VB6Dictionary

        Dim colDeducoes As Collection

        Try

            strSQL = funObterSQLConsolidada(parBimestre)

            If Not supConsultaSQL(strSQL, 0, Me.glfDataBaseCPE, ObjDao) Then
                Exit Function
            End If

            ' Returns before any deduction line is built, so an empty period produces no zero
            ' deduction lines.
            If ObjDao.EOF Then
                ObterLinhasValoresReceitasSiope = colLinhasReceitaSiope
                Exit Function
            End If

            dicDeducoes = New VB6Dictionary
            colDeducoes = New Collection()

            ' Newer exercises take deduction codes from SiopRelReceitaDeducao through a
            ' dictionary. Older ones use the fixed list with prefix matching. The same
            ' glbExercicio test picks the branch below and the final conversion.
            If (glbExercicio > 2017) Then
                If Not MontarListaDeducoes(dicDeducoes) Then
                    Exit Function
                End If
            Else
                If Not MontarListaLinhasNaturezaDeducoes(colDeducoes) Then
                    Exit Function
                End If
            End If

            colLinhasReceitaSiope = New Collection
            Dim colNaturezasSistema As New Collection
            Dim objNaturezaReceitaSistemaNegocio As New NaturezaReceitaSistemaSrv
            ' The service is initialized with the first month of the bimester and the relationship
            ' type that matches the BASE_ORIGEM filter in the SQL. Any failure here ends the
            ' method with Nothing.
            If fugLicencaUsoCliente() Then
                If Not objNaturezaReceitaSistemaNegocio.Inicializar(ObterPrimeiroMesBimestreAno(parBimestre, Year(Me.glfDataVigencia)), Me.glfOrigemNatureza, enuTipoRelacionamento.Usuario, False) Then
                    Exit Function
                End If
            Else
                If Not objNaturezaReceitaSistemaNegocio.Inicializar(ObterPrimeiroMesBimestreAno(parBimestre, Year(Me.glfDataVigencia)), Me.glfOrigemNatureza, enuTipoRelacionamento.BaseOrigem, False) Then
                    Exit Function
                End If
            End If

            If Not objNaturezaReceitaSistemaNegocio.ObterNaturezasRelacionadas(colNaturezasSistema) Then
                Exit Function
            End If

            While Not ObjDao.EOF
                objLinhaReceitaSiope = New LinhaPlanilhaReceitaSiope

                ' An empty code means the LEFT JOIN found no valid relationship. The whole run
                ' stops and lines already built are discarded. When exercicioSeguinte is set, the
                ' message names the exercise after glbExercicio.
                If IsNull(ObjDao.Item("NaturezaReceitaSiope").Value) OrElse ObjDao.Item("NaturezaReceitaSiope").Value = "" Then
                    parMensagemErro = "Existem Naturezas de Receita da Entidade que não estão relacionadas com as Naturezas de Receita do SIOPE "
                    If exercicioSeguinte Then
                        parMensagemErro &= "no exercicio " & glbExercicio + 1
                    End If
                    parMensagemErro &= "." & vbNewLine & vbNewLine
                    parMensagemErro &= "Para gerar o arquivo é necessário que todas as Naturezas cadastradas estejam relacionadas." & vbNewLine & vbNewLine
                    parMensagemErro &= "Utilize a funcionalidade 'Relacionamento das Naturezas de Receita do SIOPE com a Entidade' selecionando a opção 'Não Relacionadas'."
                    Exit Function
                Else
                    objLinhaReceitaSiope.IdPlanilha = 1
                    objLinhaReceitaSiope.NaturezaReceitaSiope.Natureza.CodigoNatureza = CStr(ObjDao.Item("NaturezaReceitaSiope").Value)
                    ' Revenue lines carry gross amounts: updated forecast, realized revenue and
                    ' the plain forecast as the budgeted value. Deductions are routed to separate
                    ' lines below.
                    objLinhaReceitaSiope.ValorPrevisaoAtualizada = CDec(ObjDao.Item("vlPrevisaoAtualizadaReceitaBruta").Value)
                    objLinhaReceitaSiope.ValorReceitasRealizadas = CDec(ObjDao.Item("vlReceitaRealizadaBruta").Value)
                    objLinhaReceitaSiope.ValorReceitasOrcadas = CDec(ObjDao.Item("vlPrevisaoReceitaBruta").Value)

                    ' Deductions are routed only when either amount is positive. The updated
                    ' deduction forecast is passed as both forecast and budgeted amount. Example:
                    ' forecast 100 and realized 40 add 100, 40 and 100 to the target deduction
                    ' line.
                    If ObjDao.Item("vlPrevisaoAtualizadaDeducao").Value > 0 Or ObjDao.Item("vlReceitaRealizadaDeducao").Value > 0 Then
                        If (glbExercicio > 2017) Then
                            If Not InserirValorListaDeducao(dicDeducoes, CStr(ObjDao.Item("NaturezaReceitaSiope").Value), CStr(ObjDao.Item("NaturezaDeducaoSiope").Value), CDec(ObjDao.Item("vlPrevisaoAtualizadaDeducao").Value), CDec(ObjDao.Item("vlReceitaRealizadaDeducao").Value), CDec(ObjDao.Item("vlPrevisaoAtualizadaDeducao").Value)) Then
                                Exit Function
                            End If
                        ElseIf Not InserirValorDeducao(colDeducoes, CStr(ObjDao.Item("NaturezaReceitaSiope").Value), CDec(ObjDao.Item("vlPrevisaoAtualizadaDeducao").Value), CDec(ObjDao.Item("vlReceitaRealizadaDeducao").Value), CDec(ObjDao.Item("vlPrevisaoAtualizadaDeducao").Value)) Then
                            Exit Function
                        End If

                    End If
                    ' The revenue line is added whether or not it carried deductions.
                    colLinhasReceitaSiope.Add(objLinhaReceitaSiope)
                End If


                ObjDao.MoveNext()
            End While

            ' The dictionary values become a collection in key enumeration order, so the loop
            ' below treats both branches alike.
            If (glbExercicio > 2017) Then
                colDeducoes = funConverterDictionaryParaCollection(dicDeducoes)
            End If

            ' Deduction lines always come after all revenue lines in the result.
            For Each objLinhaReceitaSiope In colDeducoes
                colLinhasReceitaSiope.Add(objLinhaReceitaSiope)
            Next

            ObterLinhasValoresReceitasSiope = colLinhasReceitaSiope

        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Enumerating a VB6Dictionary yields its keys, so each key is used to fetch its stored line.
    ''' </summary>
    Private Function funConverterDictionaryParaCollection(ByVal parDictionary As VB6Dictionary) As Collection
        Dim item As Object = Nothing
        Dim retorno As New Collection

        For Each item In parDictionary
            retorno.Add(parDictionary.Item(item))
        Next

        funConverterDictionaryParaCollection = retorno
    End Function

    ''' <summary>
    ''' Returns expense rows without aggregation on the client. Rows from main expenses carry an
    ''' empty SIOPE code and flag 0. Rows from secondary expenses carry the related SIOPE code
    ''' (empty if none) and flag 1.
    ''' </summary>
    Public Function ObterValoresDespesasSiope(parBimestre As enuBimestre, parCdUnidadeGestora As String) As Collection
        Dim dao As DAORecordset
        Dim strSQL As String = ""
        Dim despesaSiope As ValorDespesaSiope
        Dim colRetorno As Collection

        Dim strPrefixoNomeBaseDados As String = ""

        Try
            ' Database prefix: glbPrefixoSql minus its last three characters, plus the last two
            ' digits of the reference year and "_". Example: "ABCDEF" with a year ending in 24
            ' gives "ABC24_", and tables are then read from that prefix + "CPE" + the four-digit
            ' year.
            strPrefixoNomeBaseDados = Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(CStr(Year(Me.glfDataVigencia)), 2) & "_"

            ' First branch: main-expense balances (cdDespesaSecundaria = 0), summed per
            ' subfunction, nature and teaching subgroup, with no SIOPE relationship lookup.
            strSQL = "      SELECT '' AS NaturezaSiope"
            strSQL += "           , 0 as VerificarRelacionamentoSIOPE"
            strSQL += "           , DSD.cdnaturezaDespesa"
            strSQL += "           , DSD.cdSubFuncao as subfuncaoDespesa"
            strSQL += "           , TESD.ID_TIPO_ENSINO_SUBGRUPO as IdTipoEnsinoSubgrupo"
            strSQL += "           , SUM(DSD.vlTotalDeCreditosMenosEstorno) as vlTotalDeCreditos"
            strSQL += "           , SUM(DSD.vlempenhadoliquido) as vlempenhadoliquido"
            strSQL += "           , SUM(DSD.vlLiquidadoMenosEstorno) as vlLiquidadoMenosEstorno"
            strSQL += "           , SUM(DSD.vlPagoMenosEstorno) as vlPagoMenosEstorno"
            strSQL += "           , SUM(DSD.vlOrcadoMenosEstorno) as vlOrcadoMenosEstorno"
            strSQL += "       FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_SALDO_DESPESA DSD "
            strSQL += " INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_NATUREZA_DESPESA DND "
            strSQL += "         ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa "
            ' GD gives each expense its teaching subgroup. It holds main groups, explicit
            ' secondary groups, and secondary expenses that have no group of their own, which
            ' inherit the group of their main expense.
            strSQL += " INNER JOIN (SELECT * FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA "
            strSQL += "             UNION ALL "
            strSQL += "             SELECT * FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA_SECUNDARIA "
            strSQL += "              UNION ALL "
            strSQL += "              SELECT DS.cdDespesaSecundaria,g.ID_TIPO_ENSINO_SUBGRUPO "
            strSQL += "                FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA G "
            strSQL += "                  INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DESPESASECUNDARIA DS "
            strSQL += "                      ON DS.cdDespesa = G.CD_DESPESA "
            strSQL += "               WHERE NOT EXISTS( SELECT TOP 1 1 "
            strSQL += "                                   FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA_SECUNDARIA "
            strSQL += "                                  WHERE DS.cdDespesaSecundaria = GRUPO_DESPESA_SECUNDARIA.CD_DESPESA_SECUNDARIA)"
            strSQL += "                ) GD"
            strSQL += "         ON GD.CD_DESPESA = DSD.cdDespesa "
            strSQL += " INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TESD "
            strSQL += "         ON TESD.ID_TIPO_ENSINO_SUBGRUPO = GD.ID_TIPO_ENSINO_SUBGRUPO "
            strSQL += "      WHERE cdDespesaSecundaria = 0"
            strSQL += "        AND DSD.dtmovimento BETWEEN " & funSQLAjustaData("01/01/" & CStr(Year(Me.glfDataVigencia))) & " AND " & funSQLAjustaData(ObterUltimoDiaBimestreAno(parBimestre, Year(Me.glfDataVigencia)))
            strSQL += "   GROUP BY DSD.cdSubFuncao "
            strSQL += "          , DSD.cdnaturezaDespesa "
            strSQL += "          , TESD.ID_TIPO_ENSINO_SUBGRUPO "
            ' Second branch: secondary-expense balances with the SIOPE code from a LEFT JOIN, so
            ' unrelated natures still appear with an empty code. The relationship filters match
            ' the revenue query.
            strSQL += " UNION ALL"
            strSQL += " SELECT T.NaturezaSiope"
            strSQL += "        ,1 as VerificarRelacionamentoSIOPE"
            strSQL += "        ,T.cdnaturezaDespesa"
            strSQL += "        ,T.subfuncaoDespesa"
            strSQL += "        ,T.IdTipoEnsinoSubgrupo"
            strSQL += "        ,T.vlTotalDeCreditos"
            strSQL += "        ,T.vlempenhadoliquido"
            strSQL += "        ,T.vlLiquidadoMenosEstorno"
            strSQL += "        ,T.vlPagoMenosEstorno"
            strSQL += "        ,T.vlOrcadoMenosEstorno"
            strSQL += "   FROM (SELECT COALESCE(NDR.CODIGO_NATUREZA,'') AS NaturezaSiope "
            strSQL += "                ,DSD.cdnaturezaDespesa "
            strSQL += "                ,DSD.cdSubFuncao AS subfuncaoDespesa "
            strSQL += "                ,TESD.ID_TIPO_ENSINO_SUBGRUPO AS IdTipoEnsinoSubgrupo "
            strSQL += "                ,SUM(DSD.vlTotalDeCreditosMenosEstorno) as vlTotalDeCreditos "
            strSQL += "                ,SUM(DSD.vlempenhadoliquido) as vlempenhadoliquido "
            strSQL += "                ,SUM(DSD.vlLiquidadoMenosEstorno) as vlLiquidadoMenosEstorno "
            strSQL += "                ,SUM(DSD.vlPagoMenosEstorno) as vlPagoMenosEstorno "
            strSQL += "                ,SUM(DSD.vlOrcadoMenosEstorno) as vlOrcadoMenosEstorno "
            strSQL += "           FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_SALDO_DESPESA_Despesa_Secundaria DSD "
            strSQL += "          INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_NATUREZA_DESPESA DND "
            strSQL += "             ON DND.cdNaturezaDespesa = DSD.cdNaturezaDespesa "

            strSQL += "          LEFT JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_NATUREZA_DESPESA_RELACIONADA NDR "
            strSQL += "             ON NDR.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa "
            strSQL += "            AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NDR.DATA_INICIO_NATUREZA AND NDR.DATA_FINAL_NATUREZA "
            strSQL += "            AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NDR.DATA_INICIO_RELACIONAMENTO AND NDR.DATA_FINAL_RELACIONAMENTO "
            strSQL += "            AND NDR.ATIVADA = 'S' AND NDR.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope

            If fugLicencaUsoCliente() Then
                strSQL += "    AND NDR.BASE_ORIGEM = 'N'"
            Else
                strSQL += "    AND NDR.BASE_ORIGEM = 'S'"
            End If

            ' Here GD is joined on the secondary expense code, so secondary expenses resolve to
            ' their own group or the inherited one.
            strSQL += "          INNER JOIN (SELECT CD_DESPESA"
            strSQL += "                             ,ID_TIPO_ENSINO_SUBGRUPO"
            strSQL += "                        FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA"
            strSQL += "                      UNION ALL"
            strSQL += "                      SELECT DS.cdDespesaSecundaria, G.ID_TIPO_ENSINO_SUBGRUPO"
            strSQL += "                        FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA G"
            strSQL += "                         INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DESPESASECUNDARIA DS"
            strSQL += "                           ON DS.cdDespesa = G.CD_DESPESA"
            strSQL += "                       WHERE NOT EXISTS (SELECT TOP 1 1"
            strSQL += "                                           FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA_SECUNDARIA "
            strSQL += "                                          WHERE DS.cdDespesaSecundaria = GRUPO_DESPESA_SECUNDARIA.CD_DESPESA_SECUNDARIA)"
            strSQL += "                      UNION ALL "
            strSQL += "                      SELECT CD_DESPESA_SECUNDARIA, ID_TIPO_ENSINO_SUBGRUPO"
            strSQL += "                        FROM " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.GRUPO_DESPESA_SECUNDARIA) GD"
            strSQL += "                  ON GD.CD_DESPESA = DSD.cdDespesaSecundaria"
            strSQL += "          INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TESD"
            strSQL += "             ON TESD.ID_TIPO_ENSINO_SUBGRUPO = GD.ID_TIPO_ENSINO_SUBGRUPO"
            ' Keeps only natures that are the parent of exactly one hierarchy row present in the
            ' nature view, the same last-level test as the revenue query.
            ' PPAHierarquiaNaturezaDespesa is unqualified, so it is read from the connection's
            ' default database.
            strSQL += "          INNER JOIN (SELECT H.idNaturezaDespesaPai"
            strSQL += "                        FROM PPAHierarquiaNaturezaDespesa H"
            strSQL += "                         INNER JOIN " & strPrefixoNomeBaseDados & "CPE" & Year(Me.glfDataVigencia) & ".dbo.DATAVIEW_NATUREZA_DESPESA D"
            strSQL += "                           ON D.idnaturezadespesa = H.idNaturezaDespesa"
            strSQL += "                      GROUP BY H.idNaturezaDespesaPai"
            strSQL += "                      HAVING Count(*) = 1) H"
            strSQL += "             ON H.idNaturezaDespesaPai = DND.idNaturezaDespesa "
            strSQL += "          WHERE DSD.dtmovimento BETWEEN " & funSQLAjustaData("01/01/" & CStr(Year(Me.glfDataVigencia))) & " AND " & funSQLAjustaData(ObterUltimoDiaBimestreAno(parBimestre, Year(Me.glfDataVigencia)))
            strSQL += "          GROUP BY NDR.CODIGO_NATUREZA "
            strSQL += "                  ,DSD.cdSubFuncao "
            strSQL += "                  ,DSD.cdnaturezaDespesa "
            strSQL += "                  ,TESD.ID_TIPO_ENSINO_SUBGRUPO "
            strSQL += "   ) as T"
            ' The ordering applies to the combined UNION ALL result: teaching subgroup first, then
            ' expense nature.
            strSQL += "   ORDER BY IdTipoEnsinoSubgrupo"
            strSQL += "            ,cdnaturezaDespesa"

            ' Runs on glbDataBasePAODBC, not the instance database. A failure raises with a fixed
            ' description, and the Catch raises it again.
            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, dao) Then
                Err.Raise(Err.Number, "ArquivoSiopeDAO", "Não foi possível obter valores das despesas")
            End If

            colRetorno = New Collection
            If dao.EOF Then
                ObterValoresDespesasSiope = colRetorno
                Exit Function
            End If

            While Not dao.EOF
                despesaSiope = New ValorDespesaSiope
                ' The flag tells later code whether the SIOPE code should be checked. Column names
                ' are matched here regardless of case.
                despesaSiope.VerificarRelacionamentoSIOPE = CShort(dao.Item("VerificarRelacionamentoSIOPE").Value)
                despesaSiope.NaturezaDespesaSiope = CStr(dao.Item("NaturezaSiope").Value)
                despesaSiope.idTipoEnsinoSubgrupo = CInt(dao.Item("idTipoEnsinoSubgrupo").Value)
                despesaSiope.NaturezaDespesa = CStr(dao.Item("cdNaturezaDespesa").Value)
                despesaSiope.SubfuncaoDespesa = CInt(dao.Item("SubfuncaoDespesa").Value)
                despesaSiope.ValorDotacaoAtualizada = CDec(dao.Item("vlTotalDeCreditos").Value)
                despesaSiope.ValorDespesaEmpenhada = CDec(dao.Item("vlEmpenhadoLiquido").Value)
                despesaSiope.ValorDespesaLiquidada = CDec(dao.Item("vlLiquidadoMenosEstorno").Value)
                despesaSiope.ValorDespesaPaga = CDec(dao.Item("vlPagoMenosEstorno").Value)
                despesaSiope.ValorDespesasOrcadas = CDec(dao.Item("vlOrcadoMenosEstorno").Value)

                colRetorno.Add(despesaSiope)
                dao.MoveNext()
            End While

            ObterValoresDespesasSiope = colRetorno

        Catch e As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function
#End Region

End Class
