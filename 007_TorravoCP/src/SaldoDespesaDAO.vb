' Builds SQL text for expense-balance queries and runs most of them on glbDatabaseMvtoODBC,
' returning the results in SULibrary containers or ByRef outputs. ObterFiltroSQLSaldoDespesa only
' returns a WHERE clause, built from tree selections and filters, for a query assembled elsewhere.
' CarregaValores and SQLValoresTabelaSaldo build complete queries; each pairs a primary-expense
' half with a secondary (desdobrada) half that uses the same select list, with cdDespesaSecundaria
' renamed to cdDespesa. The TCU methods pick their grouping and value columns from the option
' buttons passed in. The two Total methods read the columns those balance queries alias, so the
' balance containers must be loaded first. In methods taking a single UG code, 9999 removes the UG
' filter, and in the TCU methods 9998 instead restricts by institution type.
Option Strict Off
Option Explicit On

Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary

''' <summary>
''' The class has no fields: every method builds its SQL only from its arguments and module globals
''' such as glbDatabaseMvtoODBC, glbExercicio and the database prefixes.
''' </summary>
Friend Class SaldoDespesaDAO

    ''' <summary>
    ''' Returns text starting with " WHERE " for a query the caller builds. The text references the
    ''' alias sdesp for dtMovimento and the view DATAVIEW_DESPESA_DESPESASECUNDARIA, so the caller's
    ''' FROM must expose both names. Conditions are appended in a fixed order: period, UG group, the
    ''' clsFiltro output, education and health fragments, the personnel EXISTS, then the OR group of
    ''' the other exclusions.
    ''' </summary>
    Public Function ObterFiltroSQLSaldoDespesa(parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal As objCarregaArvore, parCarregaDemaisRelacionamentos As objCarregaArvore, _
                                               pardtInicial As Date, pardtFinal As Date, parCdUG As Short, parGrupoUnidadeGestora As objGrupoUnidadeGestora, _
                                               parFiltro As clsFiltro, parConsultaMes As Boolean, parRestrigeDespesaPrincipal As Short, parTipoConsulta As Short, _
                                               parFiltroPorPeriodo As Boolean, parSQLFiltroGastosSaude As String, parSQLFiltroGastosEducacao As String) As String

        Dim strSQL As String = ""
        Dim strListaDespesasNaoComputadas As String
        Dim strComplementaNotIn As String = ""
        Dim strWhereDespesasNaoComputas As String = ""

        strListaDespesasNaoComputadas = ""

        ' MoveFirst resets the cursor so the scan covers every row of this tree, wherever the
        ' cursor was left.
        parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.MoveFirst()

        If Not parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.EOF Then

            Do While Not parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.EOF

                ' Only rows marked "S" in the tree's selection column and below the top level
                ' (NumeroNivel > 1) contribute. Their cdConta values form a comma list; for
                ' example, selected accounts 12 and 15 give "12,15".
                If parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.FieldByName(parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.CampoSelecionado).AsString = "S" And _
                   parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.FieldByName("NumeroNivel").AsInteger > 1 Then

                    ' The first code is written without a leading comma so the list stays valid
                    ' inside IN (...).
                    If strListaDespesasNaoComputadas = "" Then
                        strListaDespesasNaoComputadas = parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.FieldByName("cdConta").AsInteger
                    Else
                        strListaDespesasNaoComputadas = strListaDespesasNaoComputadas & "," & _
                            parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.FieldByName("cdConta").AsInteger
                    End If

                End If

                parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal.Registros.MoveNext()

            Loop

        End If

        ' With no selected accounts the clause is skipped entirely, so no empty IN () is ever
        ' emitted. Otherwise the EXISTS keeps rows whose cdDespesa or cdDespesaSecundaria appears
        ' in RelLRFDespesaPessoal with idtipo 0 under one of the selected accounts.
        If strListaDespesasNaoComputadas <> "" Then

            strComplementaNotIn = " AND "

            strComplementaNotIn = strComplementaNotIn & _
            " exists (SELECT 1 FROM" & _
            " RelLRFDespesaPessoal " & _
            " WHERE RelLRFDespesaPessoal.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa" & _
            " AND RelLRFDespesaPessoal.idtipo = 0 " & _
            " AND RelLRFDespesaPessoal.cdConta IN (" & strListaDespesasNaoComputadas & ")" & _
            " UNION SELECT 1 FROM" & _
            " RelLRFDespesaPessoal " & _
            " WHERE RelLRFDespesaPessoal.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaSecundaria" & _
            " AND RelLRFDespesaPessoal.idtipo = 0 " & _
            " AND RelLRFDespesaPessoal.cdConta IN (" & strListaDespesasNaoComputadas & "))"

        End If

        ' This tree is read by position, unlike the loop above. After MoveFirst the cursor
        ' advances before each test, so the second, third and fourth rows control the health,
        ' idConsorcioPublico and idPrecatorio clauses, and the first row is never tested.
        ' Reordering the tree's rows changes which selection drives which clause.
        parCarregaDemaisRelacionamentos.Registros.MoveFirst()

        If Not parCarregaDemaisRelacionamentos.Registros.EOF Then

            parCarregaDemaisRelacionamentos.Registros.MoveNext()

            If parCarregaDemaisRelacionamentos.Registros.FieldByName(parCarregaDemaisRelacionamentos.CampoSelecionado).AsString = "S" And _
               parCarregaDemaisRelacionamentos.Registros.FieldByName("NumeroNivel").AsInteger > 1 Then

                ' Health clause: it matches rows whose principal expense or own expense appears in
                ' RelLRFGastosSaude with idtipo 9. It also opens the parenthesised group that
                ' later clauses join with OR.
                strWhereDespesasNaoComputas = " AND ("
                strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & _
                " exists (SELECT 1 FROM" & _
                " RelLRFGastosSaude " & _
                " WHERE RelLRFGastosSaude.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal" & _
                " AND RelLRFGastosSaude.idtipo = 9" & _
                " UNION SELECT 1 FROM" & _
                " RelLRFGastosSaude " & _
                " WHERE RelLRFGastosSaude.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa" & _
                " AND RelLRFGastosSaude.idtipo = 9)"

            End If

            ' Transferencias p consorcio? ou concurso?
            parCarregaDemaisRelacionamentos.Registros.MoveNext()

            If parCarregaDemaisRelacionamentos.Registros.FieldByName(parCarregaDemaisRelacionamentos.CampoSelecionado).AsString = "S" And _
               parCarregaDemaisRelacionamentos.Registros.FieldByName("NumeroNivel").AsInteger > 1 Then

                ' Whichever selected clause comes first opens " AND (" and later ones are prefixed
                ' with " OR ". For example, selecting only the third and fourth rows yields " AND
                ' ( exists (...) OR exists (...) )".
                If strWhereDespesasNaoComputas = "" Then
                    strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & " AND ("
                Else
                    strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & " OR "
                End If

                ' Matches when the principal expense, the expense itself or the secondary expense
                ' has idConsorcioPublico = -1. UNION ALL is sufficient here because EXISTS only
                ' tests whether any row is returned.
                strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & _
                " exists (SELECT 1 FROM" & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaTransfConcurso " & _
                " WHERE DespesaTransfConcurso.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal" & _
                " AND DespesaTransfConcurso.idConsorcioPublico = -1 " & _
                " UNION ALL SELECT 1 FROM " & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaTransfConcurso " & _
                " WHERE DespesaTransfConcurso.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa" & _
                " AND DespesaTransfConcurso.idConsorcioPublico = -1 " & _
                " UNION ALL SELECT 1 FROM " & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaTransfConcurso " & _
                " WHERE DespesaTransfConcurso.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaSecundaria" & _
                " AND DespesaTransfConcurso.idConsorcioPublico = -1) "

            End If


            ' Precatórios
            parCarregaDemaisRelacionamentos.Registros.MoveNext()

            If parCarregaDemaisRelacionamentos.Registros.FieldByName(parCarregaDemaisRelacionamentos.CampoSelecionado).AsString = "S" And _
               parCarregaDemaisRelacionamentos.Registros.FieldByName("NumeroNivel").AsInteger > 1 Then

                If strWhereDespesasNaoComputas = "" Then
                    strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & " AND ("
                Else
                    strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & " OR "
                End If

                ' Same three-way lookup as the previous clause, testing idPrecatorio = -1 instead.
                strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & _
                " exists (SELECT 1 FROM" & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaPretacatorio " & _
                " WHERE DespesaPretacatorio.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal" & _
                " AND DespesaPretacatorio.idPrecatorio = -1 " & _
                " UNION ALL SELECT 1 FROM " & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaPretacatorio " & _
                " WHERE DespesaPretacatorio.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa" & _
                " AND DespesaPretacatorio.idPrecatorio = -1 " & _
                " UNION ALL SELECT 1 FROM " & _
                " DATAVIEW_DESPESA_DESPESASECUNDARIA DespesaPretacatorio " & _
                " WHERE DespesaPretacatorio.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaSecundaria" & _
                " AND DespesaPretacatorio.idPrecatorio = -1) "

            End If

            ' Closes the parenthesis opened by the first selected clause. When no clause was
            ' selected the string stays empty and nothing is appended below.
            If strWhereDespesasNaoComputas <> "" Then

                strWhereDespesasNaoComputas = strWhereDespesasNaoComputas & ")"

            End If

        End If

        strSQL = " WHERE "

        ' When parFiltroPorPeriodo is False, "1 = 1" is written so that every later fragment can
        ' start with " AND", whichever fragments are present.
        If parFiltroPorPeriodo = True Then
            ' A month query bounds dtMovimento on both sides. Otherwise only the final date is
            ' applied, so every movement up to it is accumulated. Dates pass through
            ' funSQLAjustaData to take their SQL literal form.
            If parConsultaMes Then
                strSQL = strSQL & " sdesp.dtMovimento BETWEEN " & _
                           funSQLAjustaData(pardtInicial) & " AND " & _
                           funSQLAjustaData(pardtFinal)
            Else
                strSQL = strSQL & " sdesp.dtMovimento <= " & funSQLAjustaData(pardtFinal)
            End If
        Else
            strSQL = strSQL & " 1 = 1"
        End If

        ' Any code other than 9999 restricts to inGrupoUnidadeGestora. That value is placed
        ' directly after IN, so it must already be a parenthesised list. With Option Strict Off,
        ' the string literal is converted so it can be compared with the Short.
        If parCdUG <> "9999" Then

            strSQL = strSQL & _
                   " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora IN   " & _
                        parGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The clsFiltro fragment, like the education and health fragments below, is appended
        ' verbatim, so each must supply its own leading connector such as " AND ". Fragments that
        ' are empty or only whitespace are skipped by the Trim checks.
        strSQL = strSQL & parFiltro.fugRetornaSQLFiltro("DATAVIEW_DESPESA_DESPESASECUNDARIA", parTipoConsulta)

        If Trim(parSQLFiltroGastosEducacao) <> "" Then
            strSQL = strSQL & parSQLFiltroGastosEducacao
        End If

        If Trim(parSQLFiltroGastosSaude) <> "" Then
            strSQL = strSQL & parSQLFiltroGastosSaude
        End If

        ' The personnel EXISTS is joined with AND and therefore narrows the result. The group
        ' below is also joined with AND as a whole, but its members are combined with OR inside
        ' it.
        If Trim(strComplementaNotIn) <> "" Then

            strSQL = strSQL & strComplementaNotIn

        End If

        If Trim(strWhereDespesasNaoComputas) <> "" Then

            strSQL = strSQL & strWhereDespesasNaoComputas

        End If

        ObterFiltroSQLSaldoDespesa = strSQL

    End Function

    ''' <summary>
    ''' Appends each element of a 1-based array to parWhereDespesas, wrapped in parentheses and
    ''' separated by " OR "; for example, elements "a" and "b" append "(a) OR (b)". UBound6 gives
    ''' the upper bound of dimension 1, index 0 is never read, and a bound below 1 appends nothing.
    ''' No connector is written before the first element, so the caller supplies one.
    ''' </summary>
    Private Sub subConcatenarWhere(ByRef parWhereDespesas As String, parWhereEducacao As Object)

        Dim shtQtd As Short
        Dim shtI As Short

        shtQtd = VB6ArrayMethods.UBound6(parWhereEducacao, 1)

        For shtI = 1 To shtQtd

            parWhereDespesas = parWhereDespesas & ("(" & parWhereEducacao(shtI) & ")")

            ' The separator is skipped after the last element so the text never ends with OR.
            If shtI <> VB6ArrayMethods.UBound6(parWhereEducacao, 1) Then
                parWhereDespesas = parWhereDespesas & " OR "

            End If

        Next

    End Sub


    ''' <summary>
    ''' Builds the grouped select list for both halves of CarregaValores' UNION. When desdobrada,
    ''' cdDespesaSecundaria is aliased to cdDespesa so both halves share column names. Most sums
    ''' read columns already net of reversals, while vlAnulado subtracts vlEstornoAnulado
    ''' explicitly. vlSuplementacaoCredEspecial sums special credit only where cdEmenta equals the
    ''' numeric value of EmentaEnum.Ementa500, which ToString("D") writes into the SQL.
    ''' </summary>
    Private Function ObterCamposSelect(ByVal parDespesaDesdobrada As Boolean) As String
        Return "cdUnidadeGestora, " & _
               String.Format("{0},", If(parDespesaDesdobrada = False, "cdDespesa", "cdDespesaSecundaria cdDespesa")) & _
               " SUM(vlOrcadoMenosEstorno) vlOrcado," & _
               " SUM(vlCreditoSuplementarMenosEstorno) vlCreditoSuplementar," & _
               " SUM(vlCreditoEspecialMenosEstorno) vlCreditoEspecial," & _
               " SUM(vlCreditoExtraordinarioMenosEstorno) vlCreditoExtraordinario," & _
               " SUM(vlReducaoOrcamentariaMenosEstorno) vlReducaoOrcamentaria," & _
               " SUM(vlEmpenhadoBruto) vlEmpenhadoBruto," & _
               " SUM(vlAnulado-vlEstornoAnulado) vlAnulado," & _
               " SUM(vlEmLiquidacaoMenosEstorno) vlEmLiquidacao," & _
               " SUM(vlLiquidadoMenosEstorno) vlLiquidado," & _
               " SUM(vlPagoMenosEstorno) vlPago," & _
               " SUM(vlReservaDeDotacaoMenosEstorno) vlSaldoReservado," & _
               " SUM(vlBloqueadoMenosEstorno) vlSaldoBloqueado, " & _
               String.Format(" SUM(CASE WHEN cdEmenta = {0} THEN vlCreditoEspecialMenosEstorno ELSE 0 END) vlSuplementacaoCredEspecial ", EmentaEnum.Ementa500.ToString("D"))

    End Function

    ''' <summary>
    ''' Loads grouped totals per UG and expense from DATAVIEW_SALDO_DESPESA for movements between
    ''' the two dates, both ends inclusive. Either list may be given with or without parentheses,
    ''' and an empty list drops that filter. Returns False only if the query fails; parDados is then
    ''' a new empty container.
    ''' </summary>
    Public Function CarregaValores(ByVal parListaDespesas As String, ByVal parListaUGs As String, pardtInicial As Date, pardtFinal As Date, parConsideraDespesasDesdobradas As Boolean, ByRef parDados As SULibrary.clsContainer) As Boolean

        Dim strSQL As String = ""

        If parListaDespesas <> "" Then
            ' InStr looks for a parenthesis anywhere in the text. So "1,2" becomes "(1,2)", "(1,2"
            ' gains only the closing parenthesis, and an already wrapped list is left unchanged.
            If InStr(parListaDespesas, "(") = 0 Then
                parListaDespesas = "(" & parListaDespesas
            End If
            If InStr(parListaDespesas, ")") = 0 Then
                parListaDespesas = parListaDespesas & ")"
            End If
        End If

        If parListaUGs <> "" Then
            If InStr(parListaUGs, "(") = 0 Then
                parListaUGs = "(" & parListaUGs
            End If
            If InStr(parListaUGs, ")") = 0 Then
                parListaUGs = parListaUGs & ")"
            End If
        End If

        strSQL = "SELECT " & ObterCamposSelect(False)
        strSQL = strSQL & "  FROM DATAVIEW_SALDO_DESPESA "
        strSQL = strSQL & " WHERE dtMovimento >= " & funSQLAjustaData(pardtInicial)
        strSQL = strSQL & "   AND dtMovimento <= " & funSQLAjustaData(pardtFinal)
        ' cdDespesa > 0 keeps only rows posted against a primary expense; the second half below
        ' does the same for secondary codes.
        strSQL = strSQL & "   AND cdDespesa > 0"

        If parListaDespesas <> "" Then
            strSQL = strSQL & " AND cdDespesa IN " & parListaDespesas
        End If

        If parListaUGs <> "" Then
            strSQL = strSQL & " AND cdUnidadeGestora IN " & parListaUGs
        End If

        strSQL = strSQL & " GROUP BY cdUnidadeGestora, cdDespesa"

        ' The secondary half filters and groups by cdDespesaSecundaria, applies the same expense
        ' list to it and reports it as cdDespesa. UNION, unlike UNION ALL, removes rows that are
        ' identical across the two halves.
        If parConsideraDespesasDesdobradas = True Then

            strSQL = strSQL & " UNION "
            strSQL = strSQL & "SELECT " & ObterCamposSelect(True)
            strSQL = strSQL & "  FROM DATAVIEW_SALDO_DESPESA "
            strSQL = strSQL & " WHERE dtMovimento >= " & funSQLAjustaData(pardtInicial)
            strSQL = strSQL & "   AND dtMovimento <= " & funSQLAjustaData(pardtFinal)
            strSQL = strSQL & "   AND cdDespesaSecundaria > 0"

            If parListaDespesas <> "" Then
                strSQL = strSQL & " AND cdDespesaSecundaria IN " & parListaDespesas
            End If

            If parListaUGs <> "" Then
                strSQL = strSQL & " AND cdUnidadeGestora IN " & parListaUGs
            End If

            strSQL = strSQL & " GROUP BY cdUnidadeGestora, cdDespesaSecundaria"

        End If

        ' Created before the query runs, so the caller never keeps a previous container, even when
        ' the query fails.
        parDados = New SULibrary.clsContainer

        Dim lrs As DAORecordset

        ' The query runs with option 0 on the movement connection, and lrs receives the resulting
        ' recordset.
        If Not SULibrary.modSUSQL.supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, lrs) Then
            Return False
        End If

        ' Field definitions are loaded before the rows so the container has columns ready to
        ' receive them.
        parDados.LoadFieldsFromRecordset(lrs)
        parDados.LoadFromRecordset(lrs, False)

        Return True

    End Function

    ''' <summary>
    ''' Fills a fresh container with the saldo-table query for the given UGs and month range,
    ''' without the blocked-month restriction. Returns False when LoadFromSQL fails.
    ''' </summary>
    Public Function CarregaValoresTabelaSaldo(ByVal parListaUGs As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, _
                                              ByRef parDados As SULibrary.clsContainer) As Boolean
        parDados = New SULibrary.clsContainer()

        If parDados.LoadFromSQL(SQLValoresTabelaSaldo(parListaUGs, parMesInicial, parMesFinal, False), glbDatabaseMvtoODBC, 0, False) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Passes no UG list and month 0, which skips both the UG and month filters and leaves only the
    ''' blocked-month restriction.
    ''' </summary>
    Public Function SQLValoresTabelaSaldoMesesBloqueados() As String
        Return SQLValoresTabelaSaldo(String.Empty, 0, 0, True)
    End Function

    ''' <summary>
    ''' Returns query text without running it: a UNION ALL of two grouped queries over the
    ''' exercise's SALDODESPESA table. The first half joins DESPESA; the second joins
    ''' DESPESASECUNDARIA by matching SALDODESPESA.cdDespesa to the secondary code. Both halves
    ''' apply identical month, blocked-month and UG filters and output the same columns, with the
    ''' secondary code appearing as cdDespesa.
    ''' </summary>
    Public Function SQLValoresTabelaSaldo(ByVal parListaUGs As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, _
                                          ByVal parSomenteMesesBloqueados As Boolean) As String
        Dim strSQL As AutoStringBuilder = String.Empty
        Dim insDefWhere As New System.Collections.Generic.List(Of String)

        ' Only the opening parenthesis is checked, and a list without one is wrapped whole; for
        ' example, "3,7" becomes "(3,7)".
        If Not String.IsNullOrEmpty(parListaUGs) AndAlso InStr(parListaUGs, "(") = 0 Then
            parListaUGs = String.Format("({0})", parListaUGs)
        End If

        ' Tables are qualified with a database name built from glbPrefixoSql, "CPE" and
        ' glbExercicio, followed by .dbo. This lets the query reach that exercise's database from
        ' the movement connection.
        Dim strBaseCPE As String = String.Format("{0}CPE{1}.dbo", glbPrefixoSql, glbExercicio)

        strSQL = "SELECT " & ObterCamposSelectTabelaSaldo(False)
        strSQL &= String.Format(" FROM {0}.SALDODESPESA ", strBaseCPE)
        strSQL &= String.Format(" INNER JOIN {0}.DESPESA DES ON DES.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora ", strBaseCPE)
        strSQL &= "                                            AND DES.cdDespesa        = SALDODESPESA.cdDespesa "
        strSQL &= " WHERE 1 = 1 "

        ' For a Short, Nothing equals 0, so month 0 disables the range and parMesFinal is then
        ' ignored. For example, 3 and 5 give "dtMesMovimento >= 3 AND dtMesMovimento <= 5".
        If parMesInicial <> Nothing Then
            strSQL &= String.Format(" AND dtMesMovimento >= {0} AND dtMesMovimento <= {1}", parMesInicial, parMesFinal)
        End If

        ' Each UG's blocked months from clsEncerramentoMensal become one term of the form "(
        ' SALDODESPESA.cdUnidadeGestora = u AND dtMesMovimento IN (m1,m2) )", and the terms are
        ' ORed. If the dictionary is empty, no month restriction of this kind is added at all.
        If parSomenteMesesBloqueados Then
            'Obtem os meses bloqueados de cada unidade gestora
            Dim insDefEncerramento As Dictionary(Of Short, List(Of Short)) = New clsEncerramentoMensal().ObterStatusEncerramentoporUG(1, glbExercicio)

            For Each ugEncerramentoMensal As KeyValuePair(Of Short, List(Of Short)) In insDefEncerramento
                insDefWhere.Add(String.Format("( SALDODESPESA.cdUnidadeGestora = {0} AND dtMesMovimento IN ({1}) )", ugEncerramentoMensal.Key, String.Join(",", ugEncerramentoMensal.Value)))
            Next

            If insDefWhere.Count > 0 Then
                strSQL &= String.Format(" AND ({0}) ", String.Join(" OR ", insDefWhere))
            End If
        End If

        If Not String.IsNullOrEmpty(parListaUGs) Then
            strSQL &= " AND SALDODESPESA.cdUnidadeGestora IN " & parListaUGs
        End If
        ' HAVING drops groups whose orçado, empenhado, liquidado, pago, reserva and bloqueado sums
        ' are all zero. A group with amounts only in suplementado, especial, extraordinário,
        ' redução or anulado is therefore dropped as well.
        strSQL &= " GROUP BY DES.cdUnidadeGestora, DES.cdDespesa, DES.idNaturezaDespesa "
        strSQL &= " HAVING SUM(vlOrcado) <> 0 OR SUM(vlEmpenhado) <> 0 OR SUM(vlLiquidado) <> 0 OR SUM(vlPago) <> 0 OR "
        strSQL &= "        SUM(vlReserva) <> 0 OR SUM(vlBLoqueado) <> 0 "

        ' UNION ALL keeps the rows of both halves even when they are identical.
        strSQL &= " UNION ALL "

        strSQL &= "SELECT " & ObterCamposSelectTabelaSaldo(True)
        strSQL &= String.Format(" FROM {0}.SALDODESPESA ", strBaseCPE)
        strSQL &= String.Format(" INNER JOIN {0}.DESPESASECUNDARIA DES ON DES.cdUnidadeGestora    = SALDODESPESA.cdUnidadeGestora ", strBaseCPE)
        strSQL &= "                                                      AND DES.cdDespesaSecundaria = SALDODESPESA.cdDespesa "
        strSQL &= " WHERE 1 = 1 "

        If parMesInicial <> Nothing Then
            strSQL &= String.Format(" AND dtMesMovimento >= {0} AND dtMesMovimento <= {1}", parMesInicial, parMesFinal)
        End If

        ' Reuses insDefWhere built in the first half, so this half must stay after that code. The
        ' flag check ensures the list is only applied when blocked months were requested.
        If parSomenteMesesBloqueados AndAlso insDefWhere.Count > 0 Then
            strSQL &= String.Format(" AND ({0}) ", String.Join(" OR ", insDefWhere))
        End If

        If Not String.IsNullOrEmpty(parListaUGs) Then
            strSQL &= " AND SALDODESPESA.cdUnidadeGestora IN " & parListaUGs
        End If
        strSQL &= " GROUP BY DES.cdUnidadeGestora, DES.cdDespesaSecundaria, DES.idNaturezaDespesa "
        strSQL &= " HAVING SUM(vlOrcado) <> 0 OR SUM(vlEmpenhado) <> 0 OR SUM(vlLiquidado) <> 0 OR SUM(vlPago) <> 0 OR "
        strSQL &= "        SUM(vlReserva) <> 0 OR SUM(vlBLoqueado) <> 0 "

        Return strSQL
    End Function

    ''' <summary>
    ''' Produces the same output aliases as ObterCamposSelect, mapped from SALDODESPESA's own column
    ''' names, plus idNaturezaDespesa. It has no vlEmLiquidacao or vlSuplementacaoCredEspecial
    ''' columns.
    ''' </summary>
    Private Function ObterCamposSelectTabelaSaldo(ByVal parDespesaDesdobrada As Boolean) As String
        Return " DES.cdUnidadeGestora, " & _
               String.Format("{0},", IIf(parDespesaDesdobrada = False, "DES.cdDespesa", "DES.cdDespesaSecundaria cdDespesa")) & _
               " DES.idNaturezaDespesa," & _
               " SUM(vlOrcado) vlOrcado," & _
               " SUM(vlSuplementado) vlCreditoSuplementar," & _
               " SUM(vlCreditoEspecial) vlCreditoEspecial," & _
               " SUM(vlCreditoExtraord) vlCreditoExtraordinario," & _
               " SUM(vlReducao) vlReducaoOrcamentaria," & _
               " SUM(vlEmpenhado) vlEmpenhadoBruto," & _
               " SUM(vlAnulado) vlAnulado," & _
               " SUM(vlLiquidado) vlLiquidado," & _
               " SUM(vlPago) vlPago," & _
               " SUM(vlReserva) vlSaldoReservado," & _
               " SUM(vlBLoqueado) vlSaldoBloqueado"
    End Function

    ''' <summary>
    ''' Runs an execution query grouped by the classification chosen in parClassificacao and returns
    ''' the container, or Nothing if an exception is caught and reported. Totals cover every month
    ''' up to parMesFinal, while the "Periodo" columns count only months from parMesInicial on. For
    ''' example, 4 and 6 give period months 4 to 6 and totals through month 6.
    ''' </summary>
    Public Function SQLExecucaoDespesaTCU(parcdUnidadeGestora As Integer, parMesInicial As Short, parMesFinal As Short, parPortaria42 As Short, _
                                          ByVal parOpcao As VB6ControlArray(Of Global.SUControls.SUOptionButton), _
                                          ByVal parClassificacao As VB6ControlArray(Of Global.SUControls.SUOptionButton) _
                                          ) As SULibrary.clsContainer
        Dim Referencia As New SULibrary.clsContainer
        Dim strTemp As String
        Dim strWhere As String
        Dim strSQL As String

        Try

            ' strTemp holds the value columns, the FROM and the Despesa join shared by every
            ' classification. Each branch inserts its own description join between strTemp and
            ' strWhere, so strTemp must end with a join and strWhere must start with the WHERE.
            strTemp = " Sum(vlOrcadoMenosEstorno) AS vlOrcado, "
            ' Current allotment is orçado plus suplementar, especial and extraordinário, minus
            ' redução; for example, 100 + 20 + 5 + 0 − 10 = 115.
            strTemp = strTemp & " Sum(vlOrcadoMenosEstorno+vlCreditoSuplementarMenosEstorno-vlReducaoOrcamentariaMenosEstorno+vlCreditoEspecialMenosEstorno+vlCreditoExtraordinarioMenosEstorno) AS vlDotExercicio, "
            strTemp = strTemp & " Sum(iif(Month(dtmovimento) >= " & parMesInicial & ", vlEmpenhadoLiquido, 0)) as vlEmpenhadoPeriodo, "
            strTemp = strTemp & " Sum(vlEmpenhadoLiquido) AS vlEmpenhado, "

            ' When the first option button is checked, liquidated amounts count as executed;
            ' otherwise paid amounts are used.
            If CType(parOpcao(0), VB6OptionButton).Value Then

                strTemp = strTemp & " Sum(iif(Month(dtmovimento) >= " & parMesInicial & ", vlLiquidadoMenosEstorno, 0)) as vlExecutadoPeriodo, "
                strTemp = strTemp & " Sum(vlLiquidadoMenosEstorno) as vlExecutado "

            Else

                strTemp = strTemp & " Sum(iif(Month(dtmovimento) >= " & parMesInicial & ", vlPagoMenosEstorno, 0)) as vlExecutadoPeriodo, "
                strTemp = strTemp & " Sum(vlPagoMenosEstorno) as vlExecutado "

            End If

            strTemp = strTemp & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "

            strTemp = strTemp & " INNER JOIN Despesa "
            strTemp = strTemp & " ON SaldoDespesa.cdDespesa = Despesa.cdDespesa"
            strTemp = strTemp & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora "

            ' Code 9998 adds a join that keeps only UGs with idTipoInstituicao 1, 2 or 7. Both
            ' 9998 and 9999 skip the single-UG equality filter below.
            If Val(parcdUnidadeGestora) = 9998 Then
                strTemp = strTemp & " INNER JOIN UnidadeGestora "
                strTemp = strTemp & " ON SaldoDespesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
                strTemp = strTemp & " AND idTipoInstituicao IN (1,2,7) "
            End If

            ' strWhere starts as Nothing, which the & operator treats as an empty string.
            strWhere = strWhere & " WHERE Month(dtmovimento) <=" & parMesFinal

            strWhere = strWhere & " AND   SaldoDespesa.cdNaturezaDespesa IS NOT NULL "

            If Val(parcdUnidadeGestora) <> 9999 And _
               Val(parcdUnidadeGestora) <> 9998 Then
                strWhere = strWhere & " AND SaldoDespesa.cdUnidadeGestora = " & Val(parcdUnidadeGestora)

            End If


            ' The first checked button among indexes 0 to 6 picks the grouping column, its
            ' description source and the ordering. The funcao, programa and subprograma joins also
            ' filter by idPortaria42.
            If CType(parClassificacao(0), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdOrgao, dsOrgaoUnidade AS dsLinha, "
                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN OrgaoUnidade "
                strSQL = strSQL & " ON  OrgaoUnidade.cdOrgao = Despesa.cdOrgao "
                strSQL = strSQL & " AND OrgaoUnidade.cdUnidade = 0 "
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdOrgao, dsOrgaoUnidade "
                strSQL = strSQL & " ORDER BY Despesa.cdOrgao "


            ElseIf CType(parClassificacao(1), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade AS dsLinha, "
                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN OrgaoUnidade "
                strSQL = strSQL & " ON  OrgaoUnidade.cdOrgao = Despesa.cdOrgao "
                strSQL = strSQL & " AND OrgaoUnidade.cdUnidade = Despesa.cdUnidade "
                strSQL = strSQL & " AND OrgaoUnidade.cdDepartamento = 0 "
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade "
                strSQL = strSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade "

            ElseIf CType(parClassificacao(2), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdFuncao, dsFuncao AS dsLinha, "
                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN QueryFuncao "
                strSQL = strSQL & " ON QueryFuncao.cdFuncao = Despesa.cdFuncao "
                strSQL = strSQL & " AND idPortaria42 = " & parPortaria42
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdFuncao, dsFuncao "
                strSQL = strSQL & " ORDER BY Despesa.cdFuncao "


            ElseIf CType(parClassificacao(3), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdPrograma, dsPrograma AS dsLinha, "
                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN QueryPrograma "
                strSQL = strSQL & " ON QueryPrograma.cdPrograma = Despesa.cdPrograma "
                strSQL = strSQL & " AND idPortaria42 = " & parPortaria42
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdPrograma, dsPrograma "
                strSQL = strSQL & " ORDER BY Despesa.cdPrograma"



            ElseIf CType(parClassificacao(4), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdSubprograma, dsSubprograma AS dsLinha, "

                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN QuerySubprograma "
                strSQL = strSQL & " ON QuerySubprograma.cdSubprograma = Despesa.cdSubPrograma "
                strSQL = strSQL & " AND idPortaria42 = " & parPortaria42
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdSubprograma, dsSubprograma"
                strSQL = strSQL & " ORDER BY Despesa.cdSubprograma"

            ElseIf CType(parClassificacao(5), VB6OptionButton).Value Then

                strSQL = " SELECT Despesa.cdFonteRecurso, dsFonteRecurso AS dsLinha, "

                strSQL = strSQL & strTemp
                strSQL = strSQL & " INNER JOIN QueryFonteRecurso "
                strSQL = strSQL & " ON QueryFonteRecurso.cdFonteRecurso = Despesa.cdFonteRecurso "
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY Despesa.cdFonteRecurso, dsFonteRecurso"
                strSQL = strSQL & " ORDER BY Despesa.cdFonteRecurso"

            ElseIf CType(parClassificacao(6), VB6OptionButton).Value Then

                strSQL = "SELECT DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa AS dsLinha, "

                strSQL = strSQL & strTemp

                strSQL = strSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA "
                strSQL = strSQL & " ON DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa = Despesa.idNaturezaDespesa "
                strSQL = strSQL & strWhere
                strSQL = strSQL & " GROUP BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa"
                strSQL = strSQL & " ORDER BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa"


            End If

            Referencia.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

            Referencia.Name = "ExecucaoDespesaTCUIncisoXII"

            SQLExecucaoDespesaTCU = Referencia

        Catch ex As Exception

            ' The message handler reports the exception. The function then returns Nothing,
            ' because its return value is assigned only after loading succeeds.
            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)

        End Try

    End Function

    ''' <summary>
    ''' Rolls each expense's amounts up to parent natures through the PPA hierarchy table, joining
    ''' on idNaturezadespesaPai and grouping by the parent's code. Only parents at levels 1 and 2
    ''' whose funRetornaNivel(...,1) is 3 or 4 are kept. Natures with third level 91 are excluded
    ''' here; those are exactly the ones the Intra variant selects.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioDespesaTCU(parcdUnidadeGestora As Integer, parMesFinal As Short, _
                                                     ByVal parOpcao As VB6ControlArray(Of Global.SUControls.SUOptionButton)) As SULibrary.clsContainer
        Dim Referencia As New SULibrary.clsContainer
        Dim strSQL As String

        Try

            strSQL = "SELECT DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa, nrNivelDespesa, "
            ' vlOrcado here is the updated allotment: orçado plus suplementado, especial and
            ' extraordinário, minus redução. vlAno is empenhado net of anulado, liquidado, or
            ' pago, depending on which of the three option buttons is checked first.
            strSQL = strSQL & " SUM(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord) AS vlOrcado, "
            If CType(parOpcao(0), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlEmpenhado - vlAnulado) AS vlAno "
            ElseIf CType(parOpcao(1), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlLiquidado) AS vlAno "
            ElseIf CType(parOpcao(2), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlPago) AS vlAno "
            End If
            ' The hierarchy table lives in the database named by glbPrefixoPPA followed by "PPA",
            ' qualified with .dbo.
            strSQL = strSQL & " FROM DESPESA INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia "
            strSQL = strSQL & " ON DESPESA.idNaturezaDespesa = Hierarquia.idNaturezaDespesa "
            strSQL = strSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA "
            strSQL = strSQL & " ON DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa = Hierarquia.idNaturezadespesaPai "
            strSQL = strSQL & " INNER JOIN SaldoDespesa "
            strSQL = strSQL & " ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
            strSQL = strSQL & " AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "

            ' For 9998, the UnidadeGestora join is added here but its idTipoInstituicao filter is
            ' applied in the WHERE below, so the two blocks must be changed together.
            If Val(parcdUnidadeGestora) = 9998 Then
                strSQL = strSQL & " INNER JOIN UnidadeGestora "
                strSQL = strSQL & " ON Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            End If

            ' dtMesMovimento is compared with a month number, so every month from the start of the
            ' table up to parMesFinal is summed.
            strSQL = strSQL & " WHERE dtMesMovimento <= " & parMesFinal

            strSQL = strSQL & " AND nrNivelDespesa <= 2 "

            ' The values 3 and 4 match the "3.0" and "4.0" prefixes that
            ' SQLBalancoOrcamentarioDespesaTCUTotal later separates as current and capital.
            strSQL = strSQL & " AND dbo.funRetornaNivel(cdNaturezaDespesa,1) IN (3,4) "


            'DESPEDAL TCU - não considerar o nivel de Natureza da Despesa xx.xx.91
            strSQL = strSQL & " AND Hierarquia.idNaturezaDespesa NOT IN "
            strSQL = strSQL & "     (SELECT idNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA "
            strSQL = strSQL & "                                WHERE dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 91) "

            If Val(parcdUnidadeGestora) = 9998 Then
                strSQL = strSQL & " AND idTipoInstituicao In (1,2,7) "
            ElseIf Val(parcdUnidadeGestora) <> 9999 Then
                strSQL = strSQL & " AND Despesa.cdUnidadeGestora = " & Val(parcdUnidadeGestora)
            End If

            strSQL = strSQL & "GROUP BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa, nrNivelDespesa "
            strSQL = strSQL & "ORDER BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa"

            Referencia.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

            Referencia.Name = "BalancoOrcamentarioDespesaTCUIncisoXIV"

            SQLBalancoOrcamentarioDespesaTCU = Referencia

        Catch ex As Exception

            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)

        End Try

    End Function

    ''' <summary>
    ''' Intra counterpart of the previous method, with the same joins and UG handling. It keeps only
    ''' level-1 parents and only natures whose third level is 91. Its columns carry an Intra suffix
    ''' so the result can be passed separately to SQLBalancoOrcamentarioDespesaTCUTotal.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioDespesaIntraTCU(parcdUnidadeGestora As Integer, parMesFinal As Short, _
                                                          ByVal parOpcao As VB6ControlArray(Of Global.SUControls.SUOptionButton)) As SULibrary.clsContainer
        Dim Referencia As New SULibrary.clsContainer
        Dim strSQL As String

        Try

            strSQL = "SELECT DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa, nrNivelDespesa, "
            strSQL = strSQL & " SUM(vlOrcado + vlSuplementado - vlReducao + vlCreditoEspecial + vlCreditoExtraord) AS vlOrcadoIntra, "
            If CType(parOpcao(0), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlEmpenhado - vlAnulado) AS vlAnoIntra "
            ElseIf CType(parOpcao(1), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlLiquidado) AS vlAnoIntra "
            ElseIf CType(parOpcao(2), VB6OptionButton).Value Then
                strSQL = strSQL & " SUM(vlPago) AS vlAnoIntra "
            End If
            strSQL = strSQL & " FROM DESPESA INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia "
            strSQL = strSQL & " ON DESPESA.idNaturezaDespesa = Hierarquia.idNaturezaDespesa "
            strSQL = strSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA "
            strSQL = strSQL & " ON DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa = Hierarquia.idNaturezadespesaPai "
            strSQL = strSQL & " INNER JOIN SaldoDespesa "
            strSQL = strSQL & " ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
            strSQL = strSQL & " And Despesa.cdDespesa = SaldoDespesa.cdDespesa "

            If Val(parcdUnidadeGestora) = 9998 Then
                strSQL = strSQL & " INNER JOIN UnidadeGestora "
                strSQL = strSQL & " ON Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            End If

            strSQL = strSQL & " WHERE dtMesMovimento <= " & parMesFinal

            ' Keeping only level 1 lets SQLBalancoOrcamentarioDespesaIntraTCUTotal sum whole
            ' columns without counting an amount at two levels.
            strSQL = strSQL & " And nrNivelDespesa = 1 "
            strSQL = strSQL & " And dbo.funRetornaNivel(cdNaturezaDespesa,1) IN (3,4) "


            strSQL = strSQL & " AND Hierarquia.idNaturezaDespesa IN "
            strSQL = strSQL & "     (SELECT idNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA "
            strSQL = strSQL & "                                WHERE dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 91) "

            If Val(parcdUnidadeGestora) = 9998 Then
                strSQL = strSQL & " And idTipoInstituicao In (1,2,7) "
            ElseIf Val(parcdUnidadeGestora) <> 9999 Then
                strSQL = strSQL & " And Despesa.cdUnidadeGestora = " & Val(parcdUnidadeGestora)
            End If

            strSQL = strSQL & "GROUP BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa, dsNaturezaDespesa, nrNivelDespesa "
            strSQL = strSQL & "ORDER BY DATAVIEW_NATUREZA_DESPESA.cdNaturezaDespesa"

            Referencia.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

            Referencia.Name = "BalancoOrcamentarioDespesaIntraTCUIncisoXIV"

            SQLBalancoOrcamentarioDespesaIntraTCU = Referencia

        Catch ex As Exception

            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)

        End Try

    End Function

    ''' <summary>
    ''' Builds a one-row container of surplus/deficit figures from four loaded containers. The
    ''' expense containers must carry cdNaturezaDespesa plus vlOrcado/vlAno or
    ''' vlOrcadoIntra/vlAnoIntra, as the balance queries alias them. The revenue containers must
    ''' carry cdNaturezaReceita plus the vlReceitaPrevista and vlReceitaArrecadada columns, the
    ''' intra one with the Intra suffix.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioDespesaTCUTotal(ByVal parSaldoReceita As SULibrary.clsContainer,
                                                          ByVal parSaldoReceitaIntra As SULibrary.clsContainer,
                                                          ByVal parSaldoDespesa As SULibrary.clsContainer,
                                                          ByVal parSaldoDespesaIntra As SULibrary.clsContainer) As SULibrary.clsContainer
        Dim Referencia As New SULibrary.clsContainer

        Try
            Referencia.AddField("vlSuperavitDeficitCorrenteOrcado", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlSuperavitDeficitCorrenteAno", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlSuperavitDeficitCorrenteDiferenca", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlSuperavitDeficitCapitalOrcado", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlSuperavitDeficitCapitalAno", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlSuperavitDeficitCapitalDiferenca", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlTotalDespesaOrcado", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlTotalDespesaAno", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlTotalDespesaDiferenca", SULibrary.enuContainerDataType.ftMoney)
            ' Insert creates the single row before any FieldByName assignment writes to it.
            Referencia.Insert()

            ' Current result equals revenue with code prefix "1.0" plus intra revenue with prefix
            ' "7.0", minus expense and intra expense with prefix "3.0"; for example, (100 + 10) −
            ' (80 + 5) = 25. SumWhere filters on the first three characters of the code text.
            Referencia.FieldByName("vlSuperavitDeficitCorrenteOrcado").Value = ((parSaldoReceita.SumWhere("vlReceitaPrevista", "LEFT(cdNaturezaReceita,3)='1.0'") +
                                                                                  parSaldoReceitaIntra.SumWhere("vlReceitaPrevistaIntra", "LEFT(cdNaturezaReceita,3)='7.0'")) -
                                                                                (parSaldoDespesa.SumWhere("vlOrcado", "LEFT(cdNaturezaDespesa,3)='3.0'") +
                                                                                 parSaldoDespesaIntra.SumWhere("vlOrcadoIntra", "LEFT(cdNaturezaDespesa,3)='3.0'")))
            Referencia.FieldByName("vlSuperavitDeficitCorrenteAno").Value = ((parSaldoReceita.SumWhere("vlReceitaArrecadada", "LEFT(cdNaturezaReceita,3)='1.0'") +
                                                                               parSaldoReceitaIntra.SumWhere("vlReceitaArrecadadaIntra", "LEFT(cdNaturezaReceita,3)='7.0'")) -
                                                                             (parSaldoDespesa.SumWhere("vlAno", "LEFT(cdNaturezaDespesa,3)='3.0'") +
                                                                              parSaldoDespesaIntra.SumWhere("vlAnoIntra", "LEFT(cdNaturezaDespesa,3)='3.0'")))
            ' The difference is planned minus actual; for example, planned 25 and actual 18 give
            ' 7.
            Referencia.FieldByName("vlSuperavitDeficitCorrenteDiferenca").Value = Referencia.FieldByName("vlSuperavitDeficitCorrenteOrcado").Value -
                                                                                  Referencia.FieldByName("vlSuperavitDeficitCorrenteAno").Value

            ' Capital figures use the same formula, with revenue prefixes "2.0" and "8.0" and
            ' expense prefix "4.0".
            Referencia.FieldByName("vlSuperavitDeficitCapitalOrcado").Value = ((parSaldoReceita.SumWhere("vlReceitaPrevista", "LEFT(cdNaturezaReceita,3)='2.0'") +
                                                                                parSaldoReceitaIntra.SumWhere("vlReceitaPrevistaIntra", "LEFT(cdNaturezaReceita,3)='8.0'")) -
                                                                              (parSaldoDespesa.SumWhere("vlOrcado", "LEFT(cdNaturezaDespesa,3)='4.0'") +
                                                                               parSaldoDespesaIntra.SumWhere("vlOrcadoIntra", "LEFT(cdNaturezaDespesa,3)='4.0'")))
            Referencia.FieldByName("vlSuperavitDeficitCapitalAno").Value = ((parSaldoReceita.SumWhere("vlReceitaArrecadada", "LEFT(cdNaturezaReceita,3)='2.0'") +
                                                                             parSaldoReceitaIntra.SumWhere("vlReceitaArrecadadaIntra", "LEFT(cdNaturezaReceita,3)='8.0'")) -
                                                                           (parSaldoDespesa.SumWhere("vlAno", "LEFT(cdNaturezaDespesa,3)='4.0'") +
                                                                            parSaldoDespesaIntra.SumWhere("vlAnoIntra", "LEFT(cdNaturezaDespesa,3)='4.0'")))

            Referencia.FieldByName("vlSuperavitDeficitCapitalDiferenca").Value = Referencia.FieldByName("vlSuperavitDeficitCapitalOrcado").Value -
                                                                                  Referencia.FieldByName("vlSuperavitDeficitCapitalAno").Value

            ' The vlTotalDespesa fields hold the sum of the current and capital results, not
            ' expense totals; for example, 25 + (−5) = 20.
            Referencia.FieldByName("vlTotalDespesaOrcado").Value = Referencia.FieldByName("vlSuperavitDeficitCorrenteOrcado").Value +
                                                                   Referencia.FieldByName("vlSuperavitDeficitCapitalOrcado").Value
            Referencia.FieldByName("vlTotalDespesaAno").Value = Referencia.FieldByName("vlSuperavitDeficitCorrenteAno").Value +
                                                                   Referencia.FieldByName("vlSuperavitDeficitCapitalAno").Value
            Referencia.FieldByName("vlTotalDespesaDiferenca").Value = Referencia.FieldByName("vlSuperavitDeficitCorrenteDiferenca").Value +
                                                                   Referencia.FieldByName("vlSuperavitDeficitCapitalDiferenca").Value

            Referencia.Name = "BalancoOrcamentarioDespesaTCUIncisoXIVTotal"

            SQLBalancoOrcamentarioDespesaTCUTotal = Referencia

        Catch ex As Exception

            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)

        End Try

    End Function

    ''' <summary>
    ''' One-row summary of an intra balance container: the totals of vlOrcadoIntra and vlAnoIntra
    ''' over every row, with no filter, and their difference. Returns Nothing if an exception is
    ''' caught.
    ''' </summary>
    Public Function SQLBalancoOrcamentarioDespesaIntraTCUTotal(parSaldoDespesa As SULibrary.clsContainer) As SULibrary.clsContainer
        Dim Referencia As New SULibrary.clsContainer

        Try
            Referencia.AddField("vlTotalDespesaIntraOrcado", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlTotalDespesaIntraAno", SULibrary.enuContainerDataType.ftMoney)
            Referencia.AddField("vlTotalDespesaIntraDiferenca", SULibrary.enuContainerDataType.ftMoney)
            Referencia.Insert()

            Referencia.FieldByName("vlTotalDespesaIntraOrcado").Value = (parSaldoDespesa.FieldByName("vlOrcadoIntra").Sum)
            Referencia.FieldByName("vlTotalDespesaIntraAno").Value = (parSaldoDespesa.FieldByName("vlAnoIntra").Sum)
            Referencia.FieldByName("vlTotalDespesaIntraDiferenca").Value = Referencia.FieldByName("vlTotalDespesaIntraOrcado").Value -
                                                                           Referencia.FieldByName("vlTotalDespesaIntraAno").Value

            Referencia.Name = "BalancoOrcamentarioDespesaIntraTCUIncisoXIVTotal"

            SQLBalancoOrcamentarioDespesaIntraTCUTotal = Referencia

        Catch ex As Exception

            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)

        End Try

    End Function

    ''' <summary>
    ''' Fills four totals from SaldoDespesa for one UG, or for all UGs when the code is 9999.
    ''' Returns False only when the query fails.
    ''' </summary>
    Public Function ObterSaldoDespesa(parcdUnidadeGestora As Short, ByRef parDespesaOrcada As Decimal, ByRef parDespesaSuplementada As Decimal, _
                                        ByRef parDespesaEmpenhada As Decimal, ByRef parDespesaReservada As Decimal) As Boolean
        Dim strSQL As String
        Dim lrsDespesaSaldo As DAORecordset

        ' Inicializar variavel caso ocorra erro na montagem da string SQL, não retornando os dados corretos:
        parDespesaOrcada = 0
        parDespesaSuplementada = 0
        parDespesaEmpenhada = 0
        parDespesaReservada = 0

        strSQL = "SELECT SUM(vlOrcado) as Orcado,"
        strSQL = strSQL & " SUM(vlSuplementado) as Suplementado,"
        strSQL = strSQL & " SUM(vlEmpenhado) as Empenhado,"
        strSQL = strSQL & " SUM(vlReserva) as Reservado"
        strSQL = strSQL & " FROM SaldoDespesa "
        If parcdUnidadeGestora <> 9999 Then
            strSQL = strSQL & "WHERE cdUnidadeGestora = " & parcdUnidadeGestora
        End If
        If Not SULibrary.modSUSQL.supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, lrsDespesaSaldo) Then
            ObterSaldoDespesa = False
            Exit Function
        End If
        ' An aggregate without GROUP BY produces a single row, and its four sums are copied into
        ' the ByRef outputs.
        If Not lrsDespesaSaldo.EOF Then
            parDespesaOrcada = lrsDespesaSaldo("Orcado").Value
            parDespesaSuplementada = lrsDespesaSaldo("Suplementado").Value
            parDespesaEmpenhada = lrsDespesaSaldo("Empenhado").Value
            parDespesaReservada = lrsDespesaSaldo("Reservado").Value
        End If

        ' The recordset is closed once its single row has been copied.
        Call lrsDespesaSaldo.Close()

        ObterSaldoDespesa = True

    End Function

End Class
