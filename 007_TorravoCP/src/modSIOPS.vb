' Computes the initial, updated and next-year budget allocations reported per SIOPS expense nature
' by matching budget expenses to nature codes through per-user TMP tables and summing their
' balances into in-memory report containers. subCriaTabelaTemporariaSIOPS copies the nature codes
' and the expense-to-nature links in force up to the final month into those tables, and
' subCriaRelacionamentoNaturezaDespesaSIOPS adds the ehPrincipal flag and an 'S' row per principal
' expense. subMontaContainerTemporario then loads the 'N' links into a container.
' subGeraDotacaoInicialEDotacaoAtualizadaNivel8 and subGeraDotacaoInicialEDotacaoAtualizada
' consume that container, deleting the links they have accounted for and rewinding after each one.
' subAtribuiValoresDotacoes, subTotalizaNaturezasDespesasSIOPS and
' subGeraDotacaoOrcadaExercicioSeguinte roll the amounts up to the report lines, and
' subExcluiTabelaTemporariaSIOPS drops the tables using the same name parts.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Module modSIOPS

    ''' <summary>
    ''' Lists the split expenses of parCdDespesaPrincipal that have at least one link in the TMP
    ''' relationship table, each renamed to cdDespesa and given its own nature code from
    ''' dbo.funRetornaCdNaturezaDespesa. The cdNaturezaDespesaSIOPS column is selected only when no
    ''' SIOPS code is passed. funCalcularDotacoes sorts on that column, so the callers in this
    ''' module leave that argument blank.
    ''' </summary>
    Public Function funRetornaDespesasDesdobradasRelacionadas(parOpcaoGeracaoSIOPS As enuOpcaoGeracaoSIOPS, parCdDespesaPrincipal As Integer, parCdUG As Short, parinGrupoUnidadeGestora As String, Optional parCdNaturezaDespesaSIOPS As String = "", Optional parCdNaturezaDespesaTORRAVO As String = "", Optional parComplementoNome As String = "", Optional parExercicio As String = "", Optional parConexao As String = "") As clsContainer

        Dim vAppSQL As String = "SELECT ds.cdDespesaSecundaria as cdDespesa, "
        Dim vParamDespesasSIOPS As New clsContainer

        vAppSQL = vAppSQL & " dbo.funRetornaCdNaturezaDespesa(ds.idNaturezaDespesa) AS cdNaturezaDespesaTORRAVO"

        ' The scalar subquery fetches the linked SIOPS code of each split expense. When a filter
        ' code is given, the column is left out entirely instead of being filled with that code.
        If Trim(parCdNaturezaDespesaSIOPS) = "" Then
            vAppSQL = vAppSQL & ",(SELECT cdNaturezaDespesaSIOPS"
            vAppSQL = vAppSQL & "  FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
            vAppSQL = vAppSQL & "  WHERE relac.cddespesa = ds.cdDespesaSecundaria) as cdNaturezaDespesaSIOPS"
        End If

        ' parConexao is placed in front as the database name, so despesa and despesasecundaria can
        ' be read from another database while the TMP table name stays unqualified.
        vAppSQL = vAppSQL & " FROM " & parConexao & ".dbo.despesasecundaria ds"
        vAppSQL = vAppSQL & " INNER JOIN " & parConexao & ".dbo.despesa d "
        vAppSQL = vAppSQL & "         ON (d.cddespesa = ds.cddespesa AND d.cdunidadegestora = ds.cdunidadegestora)"
        vAppSQL = vAppSQL & " WHERE d.cddespesa = " & parCdDespesaPrincipal
        ' The unit filter is skipped when parCdUG is 9999. Otherwise parinGrupoUnidadeGestora is
        ' pasted after IN verbatim, so it must already be a parenthesised list such as (1,2).
        If parCdUG <> "9999" Then
            vAppSQL = vAppSQL & " AND d.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If
        ' TOP 1 1 yields 1 when a link exists and NULL when none does, so IS NOT NULL acts as an
        ' existence test that keeps only split expenses present in the TMP table.
        vAppSQL = vAppSQL & "   AND (SELECT TOP 1 1"
        vAppSQL = vAppSQL & "        FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
        vAppSQL = vAppSQL & "        WHERE relac.cddespesa = ds.cdDespesaSecundaria"
        ' The existence test also requires that exact SIOPS code only under the SIOPS option and
        ' only when a code is given.
        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaSIOPS And Trim(parCdNaturezaDespesaSIOPS) <> "" Then
            vAppSQL = vAppSQL & "          AND relac.cdNaturezaDespesaSIOPS = " & funSQLAjustaString(parCdNaturezaDespesaSIOPS)
        End If
        vAppSQL = vAppSQL & "        ) IS NOT NULL"

        ' Under this option, a non-blank local nature code narrows the rows to expenses whose
        ' idNaturezaDespesa matches that code in PPANaturezaDespesa.
        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaTORRAVO And Trim(parCdNaturezaDespesaTORRAVO) <> "" Then
            vAppSQL = vAppSQL & " AND ds.idNaturezaDespesa = (SELECT idnaturezadespesa"
            vAppSQL = vAppSQL & "                             FROM PPANaturezaDespesa"
            vAppSQL = vAppSQL & "                             WHERE cdNaturezaDespesa = " & funSQLAjustaString(parCdNaturezaDespesaTORRAVO) & ")"
        End If

        ' If LoadFromSQL fails, the function value is never assigned and the caller receives
        ' Nothing.
        If vParamDespesasSIOPS.LoadFromSQL(vAppSQL, glbDataBasePAODBC, 0, False) Then
            funRetornaDespesasDesdobradasRelacionadas = vParamDespesasSIOPS
        End If

    End Function

    ''' <summary>
    ''' Uses the same query shape as funRetornaDespesasDesdobradasRelacionadas, but for the expense
    ''' itself rather than its split expenses. Its SIOPS column reads only the link flagged
    ''' ehPrincipal = 'S'. subCriaRelacionamentoNaturezaDespesaSIOPS inserts that link only when
    ''' none exists yet for the expense, so the scalar subquery meets at most one such row.
    ''' </summary>
    Public Function funRetornaDespesaRelacionada(parOpcaoGeracaoSIOPS As enuOpcaoGeracaoSIOPS, parCdDespesa As Integer, parCdUG As Short, parinGrupoUnidadeGestora As String, Optional parCdNaturezaDespesaSIOPS As String = "", Optional parCdNaturezaDespesaTORRAVO As String = "", Optional parComplementoNome As String = "", Optional parExercicio As String = "", Optional parConexao As String = "") As clsContainer

        Dim vAppSQL As String = "SELECT d.cdDespesa as cdDespesa, "
        Dim vParamDespesasSIOPS As New clsContainer

        vAppSQL = vAppSQL & " dbo.funRetornaCdNaturezaDespesa(d.idNaturezaDespesa) AS cdNaturezaDespesaTORRAVO"

        If Trim(parCdNaturezaDespesaSIOPS) = "" Then
            vAppSQL = vAppSQL & ",(SELECT cdNaturezaDespesaSIOPS"
            vAppSQL = vAppSQL & "  FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
            vAppSQL = vAppSQL & "  WHERE relac.cddespesa = d.cdDespesa"
            vAppSQL = vAppSQL & "    AND relac.ehPrincipal = 'S') as cdNaturezaDespesaSIOPS"
        End If

        vAppSQL = vAppSQL & " FROM " & parConexao & ".dbo.despesa d "
        vAppSQL = vAppSQL & " WHERE d.cddespesa = " & parCdDespesa
        If parCdUG <> "9999" Then
            vAppSQL = vAppSQL & " AND d.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If
        ' This is the same existence test as in the split-expense query, applied to the
        ' principal's own code. A principal with no link in the TMP table therefore yields an
        ' empty container.
        vAppSQL = vAppSQL & "   AND (SELECT TOP 1 1"
        vAppSQL = vAppSQL & "        FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
        vAppSQL = vAppSQL & "        WHERE relac.cddespesa = d.cdDespesa"
        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaSIOPS And Trim(parCdNaturezaDespesaSIOPS) <> "" Then
            vAppSQL = vAppSQL & "          AND relac.cdNaturezaDespesaSIOPS = " & funSQLAjustaString(parCdNaturezaDespesaSIOPS)
        End If
        vAppSQL = vAppSQL & "        ) IS NOT NULL"

        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaTORRAVO And Trim(parCdNaturezaDespesaTORRAVO) <> "" Then
            vAppSQL = vAppSQL & " AND d.idNaturezaDespesa = (SELECT idnaturezadespesa"
            vAppSQL = vAppSQL & "                             FROM PPANaturezaDespesa"
            vAppSQL = vAppSQL & "                             WHERE cdNaturezaDespesa = " & funSQLAjustaString(parCdNaturezaDespesaTORRAVO) & ")"
        End If

        If vParamDespesasSIOPS.LoadFromSQL(vAppSQL, glbDataBasePAODBC, 0, False) Then
            funRetornaDespesaRelacionada = vParamDespesasSIOPS
        End If

    End Function

    ''' <summary>
    ''' Returns the vlOrcado of the expense recorded for month 1 in saldodespesa, summed over the
    ''' selected units. A failed query leaves the Decimal default of 0.
    ''' </summary>
    Public Function funRetornaValorDotacaoInicial(parCdDespesaPrincipal As Integer, parCdUG As Short, parinGrupoUnidadeGestora As String, parConexao As String) As Decimal

        Dim vSQL As String
        Dim vRecordSet As DAORecordset

        vSQL = "SELECT SUM (vlOrcado) as vlDotacaoInicial"
        vSQL = vSQL & " FROM " & parConexao & ".dbo.saldodespesa"
        vSQL = vSQL & " WHERE dtMesMovimento = 1"
        vSQL = vSQL & "   AND cdDespesa = " & parCdDespesaPrincipal
        If parCdUG <> "9999" Then
            vSQL = vSQL & " AND cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        ' SUM without GROUP BY always returns one row, so the field is read without an EOF check.
        ' When no row matches, that value is NULL and is turned into 0.
        If supConsultaSQL(vSQL, 0, glbDatabaseMvtoODBC, vRecordSet) Then
            funRetornaValorDotacaoInicial = CDec(IIf(IsNull(vRecordSet("vlDotacaoInicial").Value), 0, vRecordSet("vlDotacaoInicial").Value))
        End If

    End Function

    ''' <summary>
    ''' Sums, over months up to pardtMes, orcado + suplementado + crédito especial + crédito
    ''' extraordinário − redução, with each NULL column counted as 0 so one missing amount does not
    ''' null the row. Example: orcado 1000 in month 1, suplementado 200 in month 2 and reducao 50 in
    ''' month 3 give 1150 for pardtMes 3. Unlike the initial amount, the table here carries no
    ''' parConexao prefix.
    ''' </summary>
    Public Function funRetornaValorDotacaoAtualizada(parCdDespesaPrincipal As Integer, pardtMes As Short, parCdUG As Short, parinGrupoUnidadeGestora As String) As Decimal

        Dim vSQL As String
        Dim vRecordSet As DAORecordset

        vSQL = "SELECT Sum(COALESCE(vlOrcado, 0) "
        vSQL = vSQL & "+ COALESCE(vlSuplementado, 0) "
        vSQL = vSQL & "+ COALESCE(vlCreditoEspecial, 0) "
        vSQL = vSQL & "+ COALESCE(vlCreditoExtraord, 0) "
        vSQL = vSQL & "- COALESCE(vlReducao, 0))  as vlDotacaoAtualizada"
        vSQL = vSQL & " FROM saldodespesa"
        vSQL = vSQL & " WHERE dtMesMovimento <= " & pardtMes
        vSQL = vSQL & "   AND cdDespesa = " & parCdDespesaPrincipal
        If parCdUG <> "9999" Then
            vSQL = vSQL & " AND cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        If supConsultaSQL(vSQL, 0, glbDatabaseMvtoODBC, vRecordSet) Then
            funRetornaValorDotacaoAtualizada = CDec(IIf(IsNull(vRecordSet("vlDotacaoAtualizada").Value), 0, vRecordSet("vlDotacaoAtualizada").Value))
        End If

    End Function

    ''' <summary>
    ''' Maps an expense to its principal. It returns the cdDespesa of the despesasecundaria row
    ''' whose secondary code is parcdDespesaDesdobrada, or the argument itself when there is no such
    ''' row. Callers detect a principal by comparing the result with the code they passed. A failed
    ''' query returns 0.
    ''' </summary>
    Public Function funRetornaDespesaPrincipal(parcdDespesaDesdobrada As Integer, parCdUG As Short, parinGrupoUnidadeGestora As String, Optional parConexao As String = "") As Integer

        Dim vSQL As String
        Dim vRecordSet As DAORecordset

        vSQL = "SELECT cdDespesa"
        vSQL = vSQL & " FROM " & parConexao & ".dbo.despesasecundaria"
        vSQL = vSQL & " WHERE cdDespesaSecundaria = " & parcdDespesaDesdobrada
        If parCdUG <> "9999" Then
            vSQL = vSQL & " AND cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRecordSet) Then
            If vRecordSet.EOF Then
                funRetornaDespesaPrincipal = parcdDespesaDesdobrada
            Else
                funRetornaDespesaPrincipal = CInt(vRecordSet("cdDespesa").Value)
            End If
        End If

    End Function

    ''' <summary>
    ''' Accumulates allocations per SIOPS line into a mirror copy of the report while consuming
    ''' parNaturezaDespesaRelacSIOPS. For the SIOPS option it then copies the rolled-up mirror
    ''' totals back into parNaturezaDespesaRelatorioSIOPS. The mirror exists because the roll-up
    ''' deletes rows as it works, and the report itself is written only by that final step.
    ''' </summary>
    Public Sub subGeraDotacaoInicialEDotacaoAtualizada(parOpcaoGeracaoSIOPS As enuOpcaoGeracaoSIOPS, parNaturezaDespesaRelacSIOPS As clsContainer, parNaturezaDespesaRelatorioSIOPS As clsContainer, _
                                                       parCdUG As Short, parinGrupoUnidadeGestora As String, parMesFinal As Short, Optional parComplementoNome As String = "", Optional parExercicio As String = "", Optional parConexao As String = "")

        Dim vEspelhoNaturezasDespesasRelatorio As New clsContainer

        vEspelhoNaturezasDespesasRelatorio.LoadFromContainer(parNaturezaDespesaRelatorioSIOPS, "", False)

        ' The cursor advances only when funCalcularDotacoes returns False, which happens for a
        ' level-8 link or an exhausted container. A True result means it handled the current link
        ' and, when it found the matching line, deleted the related links and rewound to the first
        ' row.
        parNaturezaDespesaRelacSIOPS.MoveFirst()

        While Not parNaturezaDespesaRelacSIOPS.EOF And parNaturezaDespesaRelacSIOPS.Count > 0
            If Not funCalcularDotacoes(parOpcaoGeracaoSIOPS, vEspelhoNaturezasDespesasRelatorio, parNaturezaDespesaRelacSIOPS, parCdUG, parinGrupoUnidadeGestora, parMesFinal, parComplementoNome, parExercicio, parConexao) Then
                parNaturezaDespesaRelacSIOPS.MoveNext()
            End If
        End While

        ''Somente Despesa orçamentária
        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaSIOPS Then
            ' This runs after the loop because the roll-up reads the mirror amounts that every
            ' handled link has added.
            subAtribuiValoresDotacoes(vEspelhoNaturezasDespesasRelatorio, parNaturezaDespesaRelatorioSIOPS, parComplementoNome, parExercicio)
        End If

    End Sub

    ''' <summary>
    ''' Walks the mirror backwards looking for 'S' lines and for lines flagged as a principal
    ''' without split expenses. For each one it gathers the 'A' mirror rows under that line's code
    ''' prefix and picks the single report line that receives their combined positive amounts. It
    ''' then removes the gathered rows and a row rebuilt from the prefix, and restarts from the end
    ''' because the deletions move the cursor. The loop ends once MovePrevious passes the first row.
    ''' </summary>
    Private Sub subAtribuiValoresDotacoes(parEspelhoRelatorio As clsContainer, parRelatorio As clsContainer, parComplementoNome As String, parExercicio As String)

        Dim vNrNivelAuxiliar As Short
        Dim vParamNaturezaDespesaNivelAnterior As String = ""
        Dim vMascara As String = ""
        Dim vSumarizaNaturezaDespesaDaoNC8 As New clsContainer
        Dim vRelacionada As Boolean
        ' A non-blank exercise means the next-year run, which writes VlOrcadaProxExercicio instead
        ' of the two current-year columns.
        Dim vEhExercicioSeguinte As Boolean = (parExercicio <> "")

        parEspelhoRelatorio.MoveLast()

        While Not parEspelhoRelatorio.BOF

            vRelacionada = False

            ' Only these two kinds of row trigger a roll-up; any other row is stepped over with
            ' MovePrevious.
            If parEspelhoRelatorio.FieldByName("idTipoNaturezaDespesaSIOPS").AsString = "S" Or parEspelhoRelatorio.FieldByName("ehDespesaPrincipalSemDesdobrada").AsString = "S" Then

                ' Codes for which funRetornaNivel reports 8 use the seven-group, 12-digit mask
                ' instead of the six-group, 10-digit one, so the prefix keeps the extra group.
                If funRetornaNivel(parEspelhoRelatorio.FieldByName("cdNatureza").AsString, 1) = 8 Then
                    vMascara = "#.#.##.##.##.##.##"
                Else
                    vMascara = "#.#.##.##.##.##"
                End If

                ' The code is passed through funRetornaNaturezaDespesaSemZeros and re-masked to
                ' become the LIKE prefix. The filter then picks the 'A' rows whose codes start
                ' with it.
                vParamNaturezaDespesaNivelAnterior = supEditaMascara(funRetornaNaturezaDespesaSemZeros(parEspelhoRelatorio.FieldByName("cdNatureza").AsString), vMascara)
                vSumarizaNaturezaDespesaDaoNC8.LoadFromContainer(parEspelhoRelatorio, "cdNatureza like '" & vParamNaturezaDespesaNivelAnterior & "%' AND idTipoNaturezaDespesaSIOPS = 'A'", False)

                vSumarizaNaturezaDespesaDaoNC8.OrderBy("cdNatureza")
                vSumarizaNaturezaDespesaDaoNC8.MoveLast()

                ' After sorting, the last row holds the highest code. If that code contains '99'
                ' and is linked in the TMP table, it receives the totals; otherwise the search
                ' restarts at the first row.
                If (InStr(vSumarizaNaturezaDespesaDaoNC8.FieldByName("cdNatureza").AsString, "99") = 0) Then
                    vSumarizaNaturezaDespesaDaoNC8.MoveFirst()
                Else
                    If funVerificaNaturezaDespesaSIOPSRelacionada(vSumarizaNaturezaDespesaDaoNC8.FieldByName("cdNatureza").AsString, parComplementoNome, parExercicio) Then
                        vRelacionada = True
                    Else
                        vSumarizaNaturezaDespesaDaoNC8.MoveFirst()
                    End If
                End If

                ' Scans forward for the first gathered code that has a link. If none has one, the
                ' loop ends at EOF.
                Do While Not vRelacionada And Not vSumarizaNaturezaDespesaDaoNC8.EOF
                    vRelacionada = funVerificaNaturezaDespesaSIOPSRelacionada(vSumarizaNaturezaDespesaDaoNC8.FieldByName("cdNatureza").AsString, parComplementoNome, parExercicio)
                    If Not vRelacionada Then
                        vSumarizaNaturezaDespesaDaoNC8.MoveNext()
                    End If
                Loop

                ' Only positive amounts are summed, so negative mirror values never reduce the
                ' line. Example: gathered allocations of 500, 0 and −20 give 500.
                If parRelatorio.LocateWhere("cdNatureza = '" & vSumarizaNaturezaDespesaDaoNC8.FieldByName("cdNatureza").AsString & "'", True) Then
                    If Not vEhExercicioSeguinte Then
                        parRelatorio.FieldByName("vlDotacaoInicial").AsCurrency = vSumarizaNaturezaDespesaDaoNC8.SumWhere("vlDotacaoInicial", "vlDotacaoInicial > 0")
                        parRelatorio.FieldByName("vlDotacaoAtualizada").AsCurrency = vSumarizaNaturezaDespesaDaoNC8.SumWhere("vlDotacaoAtualizada", "vlDotacaoAtualizada > 0")
                    Else
                        parRelatorio.FieldByName("VlOrcadaProxExercicio").AsCurrency = vSumarizaNaturezaDespesaDaoNC8.SumWhere("vlDespesaProximoExercicio", "vlDespesaProximoExercicio > 0")
                    End If
                End If

                ' Every gathered 'A' row is removed from the mirror so that a later backward pass
                ' cannot roll it up under a second line.
                vSumarizaNaturezaDespesaDaoNC8.MoveFirst()

                Do While Not vSumarizaNaturezaDespesaDaoNC8.EOF
                    If parEspelhoRelatorio.LocateWhere("cdNatureza = '" & vSumarizaNaturezaDespesaDaoNC8.FieldByName("cdNatureza").AsString & "'", True) Then
                        parEspelhoRelatorio.Delete()
                    End If
                    vSumarizaNaturezaDespesaDaoNC8.MoveNext()
                Loop

                ' After supTiraMascara removes the mask, the loop appends zeros until the digit
                ' count equals the mask's, then re-masks. Example: '339030' becomes '3390300000'
                ' under the six-group mask.
                vParamNaturezaDespesaNivelAnterior = supTiraMascara(vParamNaturezaDespesaNivelAnterior, vNrNivelAuxiliar)

                While VB6Methods.Len6(Replace(vParamNaturezaDespesaNivelAnterior, ".", "")) < VB6Methods.Len6(Replace(vMascara, ".", ""))
                    vParamNaturezaDespesaNivelAnterior = vParamNaturezaDespesaNivelAnterior & "0"
                End While

                vParamNaturezaDespesaNivelAnterior = supEditaMascara(vParamNaturezaDespesaNivelAnterior, vMascara)

                'Exclui naturezas de despesa menores que sejam desnecessárias
                If parEspelhoRelatorio.LocateWhere("cdNatureza = '" & vParamNaturezaDespesaNivelAnterior & "'", True) Then
                    parEspelhoRelatorio.Delete()
                End If
                ' The backward scan restarts from the last remaining row because Delete moves the
                ' cursor.
                parEspelhoRelatorio.MoveLast()
            Else
                parEspelhoRelatorio.MovePrevious()
            End If
        End While
    End Sub

    ''' <summary>
    ''' Returns True when at least one link in the TMP relationship table carries the given SIOPS
    ''' code. It returns False when none does or when the query fails, since the function value then
    ''' keeps its default.
    ''' </summary>
    Private Function funVerificaNaturezaDespesaSIOPSRelacionada(parcdNaturezaDespesa As String, parComplementoNome As String, parExercicio As String) As Boolean

        Dim vSQL As String
        Dim vRS As DAORecordset

        vSQL = "SELECT TOP 1 1 as ehRelacionado"
        vSQL = vSQL & " FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio)
        vSQL = vSQL & " WHERE cdNaturezaDespesaSIOPS = '" & parcdNaturezaDespesa & "'"

        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRS) Then
            funVerificaNaturezaDespesaSIOPSRelacionada = Not vRS.EOF
        End If

    End Function
    ''' <summary>
    ''' Handles the link at the cursor. It returns True for a link whose SIOPS code is not level 8,
    ''' and False for a level-8 link or an empty or exhausted container, leaving those links to
    ''' subGeraDotacaoInicialEDotacaoAtualizadaNivel8. For a handled link it selects every link of
    ''' the same principal expense, finds the mirror line for the highest SIOPS code among them,
    ''' adds the principal's allocations there, and deletes those links so they are not visited
    ''' again.
    ''' </summary>
    Private Function funCalcularDotacoes(parOpcaoGeracaoSIOPS As enuOpcaoGeracaoSIOPS, parEspelhoNaturezasDespesasRelatorio As clsContainer, parNaturezaDespesaRelacSIOPS As clsContainer, _
                                         parCdUG As Short, parinGrupoUnidadeGestora As String, parMesFinal As Short, Optional parComplementoNome As String = "", Optional parExercicio As String = "", Optional parConexao As String = "") As Boolean
        Dim vWhere As String = ""
        Dim vCdDespesaPrincipal As Integer
        Dim vSumarizaDespesasDesdobradas As New clsContainer
        Dim vEhExercicioSeguinte As Boolean = (parExercicio <> "")
        Dim vExisteExercicioAnterior As Boolean
        Dim vEhDespesaillimitada As Boolean = False

        ' The flag column is added on first use. It is written as 'S' or 'N' text and read back by
        ' subAtribuiValoresDotacoes.
        If Not parEspelhoNaturezasDespesasRelatorio.FieldExists("ehDespesaPrincipalSemDesdobrada") Then
            parEspelhoNaturezasDespesasRelatorio.AddField("ehDespesaPrincipalSemDesdobrada", enuContainerDataType.conBoolean)
        End If

        If Not parNaturezaDespesaRelacSIOPS.EOF And parNaturezaDespesaRelacSIOPS.Count <> 0 Then
            If funRetornaNivel(parNaturezaDespesaRelacSIOPS.FieldByName("cdNaturezaDespesaSIOPS").AsString, 1) <> 8 Then

                ' A result equal to the link's own cdDespesa means the expense has no parent and
                ' is itself a principal.
                vCdDespesaPrincipal = funRetornaDespesaPrincipal(parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger, parCdUG, parinGrupoUnidadeGestora, parConexao)

                ' funDespesaExisteExercicioAnterior is consulted only for the next-year run. Its
                ' result is True when the view returns no row for the expense.
                If vEhExercicioSeguinte Then
                    vExisteExercicioAnterior = funDespesaExisteExercicioAnterior(parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger, parCdUG, parinGrupoUnidadeGestora)
                End If

                ' When both conditions hold, a principal uses the link's own SIOPS code as a
                ' literal column. A split expense instead reads the links of its principal from
                ' the TMP table named for glbExercicio + 1.
                If vEhExercicioSeguinte And vExisteExercicioAnterior Then
                    If vCdDespesaPrincipal = parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger Then
                        vSumarizaDespesasDesdobradas = funRetornaDespesaRelacionadaExercicioSeguinte(parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger, parCdUG, parinGrupoUnidadeGestora, parNaturezaDespesaRelacSIOPS.FieldByName("cdNaturezaDespesaSIOPS").AsString, parConexao)
                    Else
                        vSumarizaDespesasDesdobradas = funRetornaDespesasDesdobradasRelacionadasExercicioSeguinte(vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, parComplementoNome, glbExercicio + 1, parConexao)
                    End If
                Else
                    ' Otherwise the current-year queries run with blank filter codes, so both
                    ' results include the cdNaturezaDespesaSIOPS column sorted below. A principal
                    ' without split expenses sets vEhDespesaillimitada.
                    If vCdDespesaPrincipal = parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger Then
                        vSumarizaDespesasDesdobradas = funRetornaDespesaRelacionada(parOpcaoGeracaoSIOPS, vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, , , parComplementoNome, parExercicio, parConexao)
                        vEhDespesaillimitada = True
                    Else
                        vSumarizaDespesasDesdobradas = funRetornaDespesasDesdobradasRelacionadas(parOpcaoGeracaoSIOPS, vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, , , parComplementoNome, parExercicio, parConexao)
                    End If
                End If

                ' After sorting, the last row holds the highest SIOPS code among the related
                ' links, and that code picks the mirror line. For the SIOPS option the matching
                ' line must also have the same cdDespesa.
                vSumarizaDespesasDesdobradas.OrderBy("cdNaturezaDespesaSIOPS")
                vSumarizaDespesasDesdobradas.MoveLast()

                vWhere = "cdNatureza = " & funSQLAjustaString(vSumarizaDespesasDesdobradas.FieldByName("cdNaturezaDespesaSIOPS").AsString)
                If (parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaSIOPS) Then
                    vWhere = vWhere & " AND cdDespesa = " & vSumarizaDespesasDesdobradas.FieldByName("cdDespesa").AsInteger
                End If

                If parEspelhoNaturezasDespesasRelatorio.LocateWhere(vWhere, True) Then

                    ' Once any split expense reaches a line, the flag stays 'N'; a principal
                    ' without split expenses sets 'S' only on a line that is not already 'N'.
                    ' Example: a principal-only expense followed by a split expense on the same
                    ' line ends as 'N', and the reverse order also ends as 'N'.
                    If Not vEhDespesaillimitada Then
                        parEspelhoNaturezasDespesasRelatorio.FieldByName("ehDespesaPrincipalSemDesdobrada").AsString = "N"
                    Else
                        If parEspelhoNaturezasDespesasRelatorio.FieldByName("ehDespesaPrincipalSemDesdobrada").AsString <> "N" Then
                            parEspelhoNaturezasDespesasRelatorio.FieldByName("ehDespesaPrincipalSemDesdobrada").AsString = "S"
                        End If
                    End If


                    ' The balance lookups use the principal's code, so all links of one principal
                    ' share a single addition. Deleting those links below keeps the addition from
                    ' being repeated.
                    If Not vEhExercicioSeguinte Then
                        parEspelhoNaturezasDespesasRelatorio.FieldByName("vlDotacaoInicial").AsCurrency += funRetornaValorDotacaoInicial(vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, parConexao)
                        parEspelhoNaturezasDespesasRelatorio.FieldByName("vlDotacaoAtualizada").AsCurrency += funRetornaValorDotacaoAtualizada(vCdDespesaPrincipal, parMesFinal, parCdUG, parinGrupoUnidadeGestora)
                    Else
                        parEspelhoNaturezasDespesasRelatorio.FieldByName("vlDespesaProximoExercicio").AsCurrency += funRetornaValorDotacaoInicial(vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, parConexao)
                    End If

                    vSumarizaDespesasDesdobradas.MoveFirst()

                    While Not vSumarizaDespesasDesdobradas.EOF

                        ' Each related link is removed by cdDespesa, and under the SIOPS option
                        ' also by its SIOPS code. Under that option, links of the same expense
                        ' that carry other codes stay in the container.
                        vWhere = "cdDespesa = " & vSumarizaDespesasDesdobradas.FieldByName("cdDespesa").AsInteger

                        If parOpcaoGeracaoSIOPS = enuOpcaoGeracaoSIOPS.enumGeracaoNaturezaDespesaSIOPS Then
                            vWhere = vWhere & " AND cdNaturezaDespesaSIOPS = " & funSQLAjustaString(vSumarizaDespesasDesdobradas.FieldByName("cdNaturezaDespesaSIOPS").AsString)
                        End If

                        If parNaturezaDespesaRelacSIOPS.LocateWhere(vWhere, True) Then
                            parNaturezaDespesaRelacSIOPS.Delete()
                        End If

                        vSumarizaDespesasDesdobradas.MoveNext()
                    End While

                    ' Rewinding is needed because Delete moves the cursor; the caller continues
                    ' from the first remaining link.
                    parNaturezaDespesaRelacSIOPS.MoveFirst()

                End If

                ' True tells subGeraDotacaoInicialEDotacaoAtualizada not to advance the cursor
                ' itself.
                Return True

            End If

        End If
    End Function

    ''' <summary>
    ''' Next-year variant for a principal expense. It returns the expense row with the given SIOPS
    ''' code as a literal cdNaturezaDespesaSIOPS column, without any lookup or existence test
    ''' against the TMP table.
    ''' </summary>
    Private Function funRetornaDespesaRelacionadaExercicioSeguinte(parCdDespesa As Integer, parCdUG As Short, parinGrupoUnidadeGestora As String, parNaturezaDespesaRelacSIOPS As String, parConexao As String) As clsContainer

        Dim vAppSQL As String = "SELECT d.cdDespesa as cdDespesa, "
        Dim vParamDespesasSIOPS As New clsContainer

        vAppSQL = vAppSQL & " dbo.funRetornaCdNaturezaDespesa(d.idNaturezaDespesa) AS cdNaturezaDespesaTORRAVO,"
        vAppSQL = vAppSQL & funSQLAjustaString(parNaturezaDespesaRelacSIOPS) & " as cdNaturezaDespesaSIOPS"
        vAppSQL = vAppSQL & " FROM " & parConexao & ".dbo.despesa d "
        vAppSQL = vAppSQL & " WHERE d.cddespesa = " & parCdDespesa
        If parCdUG <> "9999" Then
            vAppSQL = vAppSQL & " AND d.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        If vParamDespesasSIOPS.LoadFromSQL(vAppSQL, glbDataBasePAODBC, 0, False) Then
            funRetornaDespesaRelacionadaExercicioSeguinte = vParamDespesasSIOPS
        End If

    End Function

    ''' <summary>
    ''' Next-year variant of funRetornaDespesasDesdobradasRelacionadas without the optional code
    ''' filters. It always selects the linked SIOPS code and keeps only split expenses that have a
    ''' link in the TMP table named from parExercicio, which arrives as a number and becomes text in
    ''' the name.
    ''' </summary>
    Private Function funRetornaDespesasDesdobradasRelacionadasExercicioSeguinte(parCdDespesaPrincipal As Short, parCdUG As Short, parinGrupoUnidadeGestora As String, parComplementoNome As String, parExercicio As Short, parConexao As String) As clsContainer

        Dim vAppSQL As String = "SELECT ds.cdDespesaSecundaria as cdDespesa, "
        Dim vParamDespesasSIOPS As New clsContainer

        vAppSQL = vAppSQL & " dbo.funRetornaCdNaturezaDespesa(ds.idNaturezaDespesa) AS cdNaturezaDespesaTORRAVO"
        vAppSQL = vAppSQL & ",(SELECT cdNaturezaDespesaSIOPS"
        vAppSQL = vAppSQL & "  FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
        vAppSQL = vAppSQL & "  WHERE relac.cddespesa = ds.cdDespesaSecundaria) as cdNaturezaDespesaSIOPS"
        vAppSQL = vAppSQL & " FROM " & parConexao & ".dbo.despesasecundaria ds"
        vAppSQL = vAppSQL & " INNER JOIN " & parConexao & ".dbo.despesa d "
        vAppSQL = vAppSQL & "         ON (d.cddespesa = ds.cddespesa AND d.cdunidadegestora = ds.cdunidadegestora)"

        vAppSQL = vAppSQL & " WHERE d.cddespesa = " & parCdDespesaPrincipal
        If parCdUG <> "9999" Then
            vAppSQL = vAppSQL & " AND d.cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If
        vAppSQL = vAppSQL & "   AND (SELECT TOP 1 1"
        vAppSQL = vAppSQL & "        FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " relac"
        vAppSQL = vAppSQL & "        WHERE relac.cddespesa = ds.cdDespesaSecundaria"
        vAppSQL = vAppSQL & "        ) IS NOT NULL"


        If vParamDespesasSIOPS.LoadFromSQL(vAppSQL, glbDataBasePAODBC, 0, False) Then
            funRetornaDespesasDesdobradasRelacionadasExercicioSeguinte = vParamDespesasSIOPS
        End If

    End Function

    ''' <summary>
    ''' Returns True when dataview_despesa_despesasecundaria has no row for the expense (EOF) and
    ''' False when it has one. It also returns False when the query fails.
    ''' </summary>
    Private Function funDespesaExisteExercicioAnterior(parCdDespesa As Integer, parCdUG As String, parinGrupoUnidadeGestora As String) As Boolean

        Dim vSQL As String

        vSQL = "SELECT TOP 1 1"
        vSQL = vSQL & " FROM dataview_despesa_despesasecundaria"
        vSQL = vSQL & " WHERE cdDespesa = " & parCdDespesa
        If parCdUG <> "9999" Then
            vSQL = vSQL & " AND cdUnidadeGestora IN " & parinGrupoUnidadeGestora
        End If

        Dim vRS As DAORecordset

        If supConsultaSQL(vSQL, 0, glbDatabaseMvtoODBC, vRS) Then
            funDespesaExisteExercicioAnterior = vRS.EOF
        End If

    End Function

    ''' <summary>
    ''' Sets each 'S' line's amounts to the sum of the 'A' lines whose codes start with its masked
    ''' prefix. Because only 'A' rows are summed, the result does not depend on visiting order, and
    ''' an 'S' total is never added into another 'S' total. The next-year column is totalled only
    ''' when requested.
    ''' </summary>
    Public Sub subTotalizaNaturezasDespesasSIOPS(parNaturezasDespesasRelatorio As clsContainer, parTotalizarDespesaOrcadaAnoSeguinte As Boolean)

        Dim vNaturezaDespesa As String = ""

        parNaturezasDespesasRelatorio.MoveFirst()
        While Not parNaturezasDespesasRelatorio.EOF
            If parNaturezasDespesasRelatorio.FieldByName("idTipoNaturezaDespesaSIOPS").AsString = "S" Then
                ' This always uses the six-group mask, unlike subAtribuiValoresDotacoes, which
                ' switches masks by level.
                vNaturezaDespesa = supEditaMascara(funRetornaNaturezaDespesaSemZeros(parNaturezasDespesasRelatorio.FieldByName("cdNatureza").AsString), "#.#.##.##.##.##")
                parNaturezasDespesasRelatorio.FieldByName("vlDotacaoInicial").AsCurrency = parNaturezasDespesasRelatorio.SumWhere("vlDotacaoInicial", "cdNatureza like '" & vNaturezaDespesa & "%' AND idTipoNaturezaDespesaSIOPS = 'A'")
                parNaturezasDespesasRelatorio.FieldByName("vlDotacaoAtualizada").AsCurrency = parNaturezasDespesasRelatorio.SumWhere("vlDotacaoAtualizada", "cdNatureza like '" & vNaturezaDespesa & "%' AND idTipoNaturezaDespesaSIOPS = 'A'")

                If parTotalizarDespesaOrcadaAnoSeguinte Then
                    parNaturezasDespesasRelatorio.FieldByName("VlOrcadaProxExercicio").AsCurrency = parNaturezasDespesasRelatorio.SumWhere("VlOrcadaProxExercicio", "cdNatureza like '" & vNaturezaDespesa & "%' AND idTipoNaturezaDespesaSIOPS = 'A'")
                End If
            End If
            parNaturezasDespesasRelatorio.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Builds the TMP table name as 'TMP', then the trimmed complement, '_', the base name, the
    ''' trimmed exercise, '_' and the authenticated user's code. Example: complement 'A', expense
    ''' links, blank exercise and user 7 give 'TMPA_NaturezaDespesaRelacSIOPS_7'. Every caller must
    ''' pass the same complement and exercise as the creation step, or it will address a different
    ''' table.
    ''' </summary>
    Private Function funRetornaNomeTabelaTemporaria(parDespesa As Boolean, parRelacionamento As Boolean, parComplementoNome As String, parExercicio As String) As String

        Dim vNomeTemporaria As String

        If parDespesa Then
            If parRelacionamento Then
                vNomeTemporaria = "NaturezaDespesaRelacSIOPS"
            Else
                vNomeTemporaria = "NaturezaDespesaSIOPS"
            End If
        Else
            If parRelacionamento Then
                vNomeTemporaria = "NaturezaReceitaRelacSIOPS"
            Else
                vNomeTemporaria = "NaturezaReceitaSIOPS"
            End If
        End If

        funRetornaNomeTabelaTemporaria = "TMP" & Trim(parComplementoNome) & "_" & vNomeTemporaria & Trim(parExercicio) & "_" & glbcdUsuarioAutentica
    End Function

    ''' <summary>
    ''' Option 0 drops the two revenue tables and any other option drops the two expense tables. The
    ''' arguments must match those used at creation, because they form the names.
    ''' </summary>
    Public Sub subExcluiTabelaTemporariaSIOPS(parOpcaoRelatorio As Short, Optional parExercicio As String = "", Optional parComplementoNome As String = "")
        If parOpcaoRelatorio = 0 Then
            supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(False, True, parComplementoNome, parExercicio), 128, glbDataBasePAODBC)
            supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(False, False, parComplementoNome, parExercicio), 128, glbDataBasePAODBC)
        Else
            supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio), 128, glbDataBasePAODBC)
            supExecutaSQL("DROP TABLE " & funRetornaNomeTabelaTemporaria(True, False, parComplementoNome, parExercicio), 128, glbDataBasePAODBC)
        End If
    End Sub

    ''' <summary>
    ''' Creates the TMP tables for one run: the revenue pair for option 0 and the expense pair
    ''' otherwise. Each step runs only when the previous statement succeeded, tested as (Not result)
    ''' = 0, which holds when the call returns True. The reference date is the first day of
    ''' parMesFinal in glbExercicio, written as day/month/year text.
    ''' </summary>
    Public Sub subCriaTabelaTemporariaSIOPS(parOpcaoRelatorio As Short, parMesFinal As Short, parGeracaoUltimoBimestre As Boolean, Optional parExercicio As String = "", Optional parComplementoNome As String = "")

        Dim vSQL As String

        If parOpcaoRelatorio = 0 Then
            ' For each revenue, this copies the link with the latest vigência on or before the
            ' reference date. The link is kept only if it belongs to the version whose
            ' dtReferencia is the latest on or before that date.
            vSQL = " Select * INTO " & funRetornaNomeTabelaTemporaria(False, True, parComplementoNome, parExercicio) & " FROM "
            vSQL = vSQL & " NaturezaReceitaRelacSIOPS RELAC"
            vSQL = vSQL & " where RELAC.dtVigencia = (Select MAX(vigencia.dtvigencia) "
            vSQL = vSQL & "                           FROM NaturezaReceitaRelacSIOPS vigencia"
            vSQL = vSQL & "                           WHERE vigencia.cdReceita = RELAC.cdReceita"
            vSQL = vSQL & "                             And vigencia.dtVigencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & ")"
            vSQL = vSQL & "  And Relac.idNaturezaReceitaVigenciaSIOPS = (Select idNaturezaReceitaVigenciaSIOPS"
            vSQL = vSQL & "                                              FROM NaturezaReceitaVigenciaSIOPS"
            vSQL = vSQL & "                                              WHERE dtReferencia = (Select MAX(dtReferencia) "
            vSQL = vSQL & "                                                                    FROM NaturezaReceitaVigenciaSIOPS X "
            vSQL = vSQL & "                                                                    WHERE X.dtReferencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & " ))"

            If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then
                ' Copies nature rows with idSituacao = 0, taking the latest vigência per code up
                ' to the reference date and applying the same version rule.
                vSQL = "Select * INTO " & funRetornaNomeTabelaTemporaria(False, False, parComplementoNome, parExercicio) & " FROM NaturezaReceitaSIOPS"
                vSQL = vSQL & " WHERE NaturezaReceitaSIOPS.idSituacao = 0"
                vSQL = vSQL & "  And NaturezaReceitaSIOPS.dtVigencia = (Select max(dtvigencia) FROM NaturezaReceitaSIOPS vigencia"
                vSQL = vSQL & "                     WHERE vigencia.cdNaturezaReceitaSIOPS = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS "
                vSQL = vSQL & "                       And vigencia.dtVigencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & ")"
                vSQL = vSQL & "  And idNaturezaReceitaVigenciaSIOPS = (Select idNaturezaReceitaVigenciaSIOPS"
                vSQL = vSQL & "                                        FROM NaturezaReceitaVigenciaSIOPS"
                vSQL = vSQL & "                                        WHERE dtReferencia = (Select MAX(dtReferencia) "
                vSQL = vSQL & "                                                              FROM NaturezaReceitaVigenciaSIOPS X "
                vSQL = vSQL & "                                                              WHERE X.dtReferencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & " ))"
                If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then

                    ' Primary keys are added after the copies because SELECT INTO does not carry
                    ' constraints over. The outcome of these two ALTER statements is not acted on.
                    vSQL = "ALTER TABLE " & funRetornaNomeTabelaTemporaria(False, False, parComplementoNome, parExercicio) & " ADD CONSTRAINT PK_NATUREZARELACSIOPS PRIMARY KEY (cdNaturezaReceitaSIOPS)"
                    If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) <> 0 Then
                    End If

                    vSQL = "ALTER TABLE " & funRetornaNomeTabelaTemporaria(False, True, parComplementoNome, parExercicio) & " ADD CONSTRAINT PK_NATUREZASIOPS PRIMARY KEY (cdReceita, cdNaturezaReceitaSIOPS)"
                    If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) <> 0 Then
                    End If
                End If
            End If
        Else
            ' The expense links are copied into the PPA database named from glbPrefixoPPA, limited
            ' to vigências in glbExercicio's year, with the same latest-vigência and version
            ' rules.
            vSQL = " Select * INTO " & glbPrefixoPPA & "PPA.dbo." & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " FROM "
            vSQL = vSQL & " " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS RELAC"
            vSQL = vSQL & " where RELAC.dtVigencia = (Select MAX(vigencia.dtvigencia) FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS vigencia"
            vSQL = vSQL & "                     WHERE vigencia.cdDespesa = RELAC.cdDespesa"
            vSQL = vSQL & "                       And vigencia.dtVigencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & ")"
            vSQL = vSQL & "  And Relac.idNaturezaDespesaVigenciaSIOPS = ("
            vSQL = vSQL & "  Select idNaturezaDespesaVigenciaSIOPS"
            vSQL = vSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS"
            vSQL = vSQL & "  WHERE dtReferencia = (Select MAX(dtReferencia) FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS X "
            vSQL = vSQL & "                          WHERE X.dtReferencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & " ) )"
            vSQL = vSQL & "   And YEAR(RELAC.dtVigencia) = " & glbExercicio
            ' só copia se não tiver mais filhinhos lá. Esta é a regra da prefeitura
            If Not parGeracaoUltimoBimestre Then
                ' Outside the last bimester, a link is kept only when this scalar subquery is not
                ' NULL. The first branch covers an expense that is the child of a row listed in
                ' RelLRFGastosSaude with idTipo 2 and cdDespesaPrincipal = -1. The second covers
                ' an expense listed there itself that has no children. UNION collapses the
                ' duplicate 1, so matching both branches still yields a single value.
                vSQL = vSQL & "   And (Select TOP 1 1"
                vSQL = vSQL & "        FROM RelLRFGastosSaude"
                vSQL = vSQL & "        INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA "
                vSQL = vSQL & "           On (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
                vSQL = vSQL & "               And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal = - 1"
                vSQL = vSQL & "               And RelLRFGastosSaude.idTipo = 2)"
                vSQL = vSQL & "        INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO "
                vSQL = vSQL & "           On (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = FILHO.cddespesaprincipal"
                vSQL = vSQL & "               And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = FILHO.cdUnidadeGestora)"
                vSQL = vSQL & "        WHERE FILHO.cdDespesa = RELAC.cdDespesa"
                vSQL = vSQL & "        UNION"
                vSQL = vSQL & "       Select TOP 1 1"
                vSQL = vSQL & "       FROM RelLRFGastosSaude"
                vSQL = vSQL & "       INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA "
                vSQL = vSQL & "          On (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
                vSQL = vSQL & "              And RelLRFGastosSaude.idTipo = 2 )"
                vSQL = vSQL & "       WHERE DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RELAC.cdDespesa"
                ' o total da dotação cujo elemento do relacionamento está na parte de baixo (RelLRFGastosSaude)
                ' será lançado da despesa no nível anterior (principal).
                ' Esta é a regra estabelecida para a prefeitura em 23/01/2012
                vSQL = vSQL & "   And ("
                vSQL = vSQL & "      Select TOP 1 1"
                vSQL = vSQL & "      FROM DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
                vSQL = vSQL & "      Where FILHO.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
                vSQL = vSQL & "         And FILHO.cddespesaprincipal = DATAVIEW_DESPESA_DESPESASECUNDARIA.cddespesa"
                vSQL = vSQL & "      ) Is NULL"

                vSQL = vSQL & ") Is Not NULL"
            End If
            ' This statement runs on glbDatabaseMvtoODBC, unlike the revenue branch.
            ' subCriaRelacionamentoNaturezaDespesaSIOPS must run before the key below, because
            ' that key includes the ehPrincipal column it adds.
            If (Not supCreateRecordset(vSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then
                subCriaRelacionamentoNaturezaDespesaSIOPS(parExercicio, parComplementoNome)

                vSQL = "Select * INTO " & funRetornaNomeTabelaTemporaria(True, False, parComplementoNome, parExercicio) & " FROM NaturezaDespesaSIOPS"
                ' Mesmo problema de version store PDM
                vSQL = vSQL & " WHERE NaturezaDespesaSIOPS.idSituacao = 0"
                vSQL = vSQL & "  And NaturezaDespesaSIOPS.dtVigencia = (Select max(dtvigencia) FROM NaturezaDespesaSIOPS vigencia"
                vSQL = vSQL & "                     WHERE vigencia.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS"
                vSQL = vSQL & "                       And vigencia.dtVigencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & ")"
                vSQL = vSQL & "  And idNaturezaDespesaVigenciaSIOPS = (Select idNaturezaDespesaVigenciaSIOPS"
                vSQL = vSQL & "                                        FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS"
                vSQL = vSQL & "                                        WHERE dtReferencia = (Select MAX(dtReferencia) "
                vSQL = vSQL & "                                                              FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS X "
                vSQL = vSQL & "                                                              WHERE X.dtReferencia <= " & funSQLAjustaData("01/" & parMesFinal & "/" & glbExercicio) & " ) )"
                If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then

                    vSQL = "ALTER TABLE " & funRetornaNomeTabelaTemporaria(True, False, parComplementoNome, parExercicio) & " ADD CONSTRAINT PK_NATUREZARELACSIOPS PRIMARY KEY (cdNaturezaDespesaSIOPS)"
                    If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then

                        ' Because the key includes ehPrincipal, an expense may carry the same
                        ' SIOPS code once as 'N' and once as 'S'.
                        vSQL = "ALTER TABLE " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " ADD CONSTRAINT PK_NATUREZASIOPS PRIMARY KEY (cdDespesa, cdNaturezaDespesaSIOPS, ehPrincipal)"
                        If (Not supCreateRecordset(vSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) <> 0 Then
                        End If
                    End If

                End If
            End If


        End If

    End Sub


    ''' <summary>
    ''' Adds the ehPrincipal column to the expense link table, marks every copied link 'N', then
    ''' walks the links and inserts an 'S' row for each principal expense reached that has none yet.
    ''' Any failed query ends the sub at once, leaving the work done so far in place.
    ''' </summary>
    Public Sub subCriaRelacionamentoNaturezaDespesaSIOPS(Optional parExercicio As String = "", Optional parComplementoNome As String = "")

        Dim vNaturezaDespesaSIOPS As New RecordSetFinanceira
        Dim vCdDespesaPrincipal As New RecordSetFinanceira
        Dim vVerificaExistenciaDespesaPrincipal As New RecordSetFinanceira
        Dim vVerificaDespesaPorNivel As New RecordSetFinanceira
        Dim vCdDespesa As Integer
        Dim vIdNaturezaDespesaVigenciaSIOPS As Short
        Dim vPrefixoExercicio As String = ""

        ' A given exercise switches the lookups to that exercise's database. The last three
        ' characters of glbPrefixoSql are replaced by the exercise's last two digits, followed by
        ' '_CPE', the exercise and '.dbo.'. Example: 'XYZ123' with exercise '4321' gives
        ' 'XYZ21_CPE4321.dbo.'.
        If parExercicio <> "" Then
            vPrefixoExercicio = Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(parExercicio, 2) & "_CPE" & parExercicio & ".dbo."
        Else
            vPrefixoExercicio = ""
        End If

        ' Each preparation step runs only after the previous one succeeded, so a failure leaves
        ' the table without the column or without the 'N' flags.
        glbSQL = "ALTER TABLE " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " ADD COLUMN ehPrincipal VARCHAR(1)"
        If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then
            glbSQL = "UPDATE " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " SET ehPrincipal = 'N'"
            If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) = 0 Then
                glbSQL = "SELECT * FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " order by cddespesa"
                ' Links are read in cdDespesa order, which decides which link of a principal is
                ' reached first and so becomes its 'S' row.
                If vNaturezaDespesaSIOPS.ExecSQL(glbSQL, enuBancoFinanceira.PPA) Then

                    If Not vNaturezaDespesaSIOPS.EOF Then
                        vNaturezaDespesaSIOPS.MoveFirst()
                    End If

                    ' Only the first row of this query is read, through glbSnapShot, and that id
                    ' is stamped on every row inserted below.
                    glbSQL = "SELECT idNaturezaDespesaVigenciaSIOPS FROM naturezaDespesaVigenciaSIOPS where YEAR(dtReferencia) <= " & glbExercicio

                    If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, 2)) = 0 Then

                        vIdNaturezaDespesaVigenciaSIOPS = CShort(glbSnapShot("idNaturezaDespesaVigenciaSIOPS").Value)

                        While Not vNaturezaDespesaSIOPS.EOF

                            ' Resolves the link's expense to its principal in the same way as
                            ' funRetornaDespesaPrincipal, but in the exercise database and without
                            ' the unit filter.
                            glbSQL = "SELECT cdDespesa FROM " & vPrefixoExercicio & "DESPESASECUNDARIA WHERE cdDespesaSecundaria = " & vNaturezaDespesaSIOPS.Item("cdDespesa")
                            If Not vCdDespesaPrincipal.ExecSQL(glbSQL, enuBancoFinanceira.ODBC) Then
                                Exit Sub
                            End If

                            If vCdDespesaPrincipal.EOF Then
                                vCdDespesa = vNaturezaDespesaSIOPS.Item("cdDespesa")
                            Else
                                vCdDespesa = vCdDespesaPrincipal.Item("cdDespesa")
                            End If

                            ' Looks in rellrfgastossaude for rows with idtipo 2 and idnivel 5 or 6
                            ' whose cdReduzido is the principal or any of its split expenses.
                            glbSQL = "SELECT idNivel"
                            glbSQL = glbSQL & " from " & vPrefixoExercicio & "rellrfgastossaude"
                            glbSQL = glbSQL & " WHERE cdReduzido IN (SELECT cddespesa"
                            glbSQL = glbSQL & "                      from " & vPrefixoExercicio & "Despesa"
                            glbSQL = glbSQL & "                      Where cdDespesa = " & vCdDespesa
                            glbSQL = glbSQL & "                      Union"
                            glbSQL = glbSQL & "                      SELECT cddespesasecundaria"
                            glbSQL = glbSQL & "                      from " & vPrefixoExercicio & "despesasecundaria"
                            glbSQL = glbSQL & "                      Where cdDespesa = " & vCdDespesa & " )"
                            glbSQL = glbSQL & "   AND idtipo = 2"
                            glbSQL = glbSQL & "   AND idnivel IN (5, 6)"

                            If Not vVerificaDespesaPorNivel.ExecSQL(glbSQL, enuBancoFinanceira.ODBC) Then
                                Exit Sub
                            End If

                            ' While the principal has no 'S' row, a match inserts an extra 'N'
                            ' link whose SIOPS code is '8.8.88.88.88.88.0' followed by idNivel.
                            ' Example: idNivel 5 gives '8.8.88.88.88.88.05'.
                            If Not vVerificaDespesaPorNivel.EOF Then
                                glbSQL = "SELECT TOP 1 1 FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " WHERE ehPrincipal = 'S' AND cdDespesa = " & vCdDespesa

                                If Not vVerificaExistenciaDespesaPrincipal.ExecSQL(glbSQL, enuBancoFinanceira.PPA) Then
                                    Exit Sub
                                End If

                                If vVerificaExistenciaDespesaPrincipal.EOF Then
                                    glbSQL = "INSERT INTO " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " (cdDespesa, cdNaturezaDespesaSIOPS, dtVigencia, ehPrincipal, idNaturezaDespesaVigenciaSIOPS)"
                                    glbSQL = glbSQL & " VALUES(" & vCdDespesa & "," & funSQLAjustaString("8.8.88.88.88.88.0" & vVerificaDespesaPorNivel("idNivel")) & "," & funSQLAjustaData(vNaturezaDespesaSIOPS("dtVigencia")) & ",'N', " & vIdNaturezaDespesaVigenciaSIOPS & ")"
                                End If
                                ' When the check finds an 'S' row, glbSQL still holds that SELECT,
                                ' so this line runs the query again instead of an insert.
                                If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) <> 0 Then
                                    Exit Sub
                                End If
                            End If

                            ' The first link reached for a principal becomes its 'S' row and
                            ' carries that link's SIOPS code. Later links of the same principal
                            ' find the row and insert nothing.
                            glbSQL = "SELECT TOP 1 1 FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " WHERE ehPrincipal = 'S' AND cdDespesa = " & vCdDespesa

                            If Not (vVerificaExistenciaDespesaPrincipal.ExecSQL(glbSQL, enuBancoFinanceira.PPA)) Then
                                Exit Sub
                            End If

                            If vVerificaExistenciaDespesaPrincipal.EOF Then

                                glbSQL = "INSERT INTO " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " (cdDespesa, cdNaturezaDespesaSIOPS, dtVigencia, ehPrincipal, idNaturezaDespesaVigenciaSIOPS)"
                                glbSQL = glbSQL & " VALUES(" & vCdDespesa & "," & funSQLAjustaString(vNaturezaDespesaSIOPS("cdNaturezaDespesaSIOPS")) & "," & funSQLAjustaData(vNaturezaDespesaSIOPS("dtVigencia")) & ",'S', " & vIdNaturezaDespesaVigenciaSIOPS & ")"

                                If (Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, 2)) <> 0 Then
                                    Exit Sub
                                End If
                            End If

                            vNaturezaDespesaSIOPS.MoveNext()
                        End While
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles only links whose SIOPS code funRetornaNivel reports as level 8, writing straight
    ''' into the report line with that code instead of going through a mirror. For each matched line
    ''' it adds the principal's allocations. Then, for each expense in the principal's related set,
    ''' it deletes one link with that cdDespesa whatever its SIOPS code, so those links are not seen
    ''' by subGeraDotacaoInicialEDotacaoAtualizada if it later runs on the same container.
    ''' </summary>
    Public Sub subGeraDotacaoInicialEDotacaoAtualizadaNivel8(parOpcaoGeracaoSIOPS As enuOpcaoGeracaoSIOPS, parNaturezaDespesaRelacSIOPS As clsContainer, parNaturezaDespesaRelatorioSIOPS As clsContainer, parCdUG As Short, parinGrupoUnidadeGestora As String, parMesFinal As Short, Optional parComplementoNome As String = "", Optional parExercicio As String = "", Optional parConexao As String = "")

        Dim vEhExercicioSeguinte As Boolean = (parExercicio <> "")
        Dim vCdDespesaPrincipal As Integer
        Dim vSumarizaDespesasDesdobradas As New clsContainer

        parNaturezaDespesaRelacSIOPS.MoveFirst()

        While Not parNaturezaDespesaRelacSIOPS.EOF And parNaturezaDespesaRelacSIOPS.Count > 0

            If funRetornaNivel(parNaturezaDespesaRelacSIOPS.FieldByName("cdNaturezaDespesaSIOPS").AsString, 1) = 8 Then

                If parNaturezaDespesaRelatorioSIOPS.LocateWhere("cdNatureza = " & funSQLAjustaString(parNaturezaDespesaRelacSIOPS.FieldByName("cdNaturezaDespesaSIOPS").AsString), True) Then

                    vCdDespesaPrincipal = funRetornaDespesaPrincipal(parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger, parCdUG, parinGrupoUnidadeGestora, parConexao)

                    If Not vEhExercicioSeguinte Then
                        parNaturezaDespesaRelatorioSIOPS.FieldByName("vlDotacaoInicial").AsCurrency += funRetornaValorDotacaoInicial(vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, parConexao)
                        parNaturezaDespesaRelatorioSIOPS.FieldByName("vlDotacaoAtualizada").AsCurrency += funRetornaValorDotacaoAtualizada(vCdDespesaPrincipal, parMesFinal, parCdUG, parinGrupoUnidadeGestora)
                    Else
                        parNaturezaDespesaRelatorioSIOPS.FieldByName("VlOrcadaProxExercicio").AsCurrency += funRetornaValorDotacaoInicial(vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, parConexao)
                    End If

                    ' The related set comes from the current-year queries even in the next-year
                    ' run, with the TMP table named from parExercicio.
                    If vCdDespesaPrincipal = parNaturezaDespesaRelacSIOPS.FieldByName("cdDespesa").AsInteger Then
                        vSumarizaDespesasDesdobradas = funRetornaDespesaRelacionada(parOpcaoGeracaoSIOPS, vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, , , parComplementoNome, parExercicio, parConexao)
                    Else
                        vSumarizaDespesasDesdobradas = funRetornaDespesasDesdobradasRelacionadas(parOpcaoGeracaoSIOPS, vCdDespesaPrincipal, parCdUG, parinGrupoUnidadeGestora, "", "", parComplementoNome, parExercicio, parConexao)
                    End If

                    While Not vSumarizaDespesasDesdobradas.EOF
                        If parNaturezaDespesaRelacSIOPS.LocateWhere("cdDespesa = " & vSumarizaDespesasDesdobradas.FieldByName("cdDespesa").AsInteger, True) Then
                            parNaturezaDespesaRelacSIOPS.Delete()
                        End If
                        vSumarizaDespesasDesdobradas.MoveNext()
                    End While

                End If
                ' Deletions move the cursor, so the scan restarts from the first remaining link
                ' after each level-8 link.
                parNaturezaDespesaRelacSIOPS.MoveFirst()
            Else
                parNaturezaDespesaRelacSIOPS.MoveNext()
            End If
        End While
    End Sub


    ''' <summary>
    ''' Loads only the 'N' links, leaving out the 'S' row added per principal, ordered by SIOPS code
    ''' and with an empty cdNaturezaDespesaTORRAVO column added. parWhere is appended after the
    ''' ehPrincipal test, so it must be blank or start with AND.
    ''' </summary>
    Public Sub subMontaContainerTemporario(parNaturezaDespesaRelacSIOPS As clsContainer, parWhere As String, parComplementoNome As String, Optional parExercicio As String = "")

        parNaturezaDespesaRelacSIOPS.LoadFromSQL("SELECT *, '' as cdNaturezaDespesaTORRAVO FROM " & funRetornaNomeTabelaTemporaria(True, True, parComplementoNome, parExercicio) & " WHERE ehPrincipal = 'N' " & parWhere & " order by cdNaturezaDespesaSIOPS", glbDataBasePAODBC, 0, False)

    End Sub

    ''' <summary>
    ''' Computes VlOrcadaProxExercicio per report line from the DespesasSIOPSProximoExercicio table.
    ''' It walks a mirror of that table forward, remembering the code and vlDotacaoInicial of the
    ''' latest non-'A' row. On reaching an 'A' row it takes the rows one level below the remembered
    ''' code, subtracts the vlDotacaoInicial of the 'S' ones, writes the result to one report line,
    ''' deletes the handled rows and restarts from the first row.
    ''' </summary>
    Public Sub subGeraDotacaoOrcadaExercicioSeguinte(parNaturezaDespesaRelatorioSIOPS As clsContainer)
        Dim vNaturezaDespesaCompleta As String = ""
        Dim vNaturezaDespesaCompletaAnterior As String = ""
        Dim vNrNivelAuxiliar As Short
        Dim vDespesasEspelhoOrcamentraiasSIOPS As New clsContainer
        Dim vVlDotacaoInicialNivelInferior As Decimal
        Dim vParamNaturezaDespesaNivelAnterior
        Dim vVerificaExistenciaDespesaNivelAnterior As New clsContainer

        vDespesasEspelhoOrcamentraiasSIOPS.LoadFromSQL("SELECT * FROM DespesasSIOPSProximoExercicio", glbDatabaseMvtoODBC, 0, False)
        ' nrNivel is added so the filter below can select rows exactly one level below the
        ' remembered code.
        adicionarCampoNivel(vDespesasEspelhoOrcamentraiasSIOPS)

        vDespesasEspelhoOrcamentraiasSIOPS.MoveFirst()
        While Not vDespesasEspelhoOrcamentraiasSIOPS.EOF
            If vDespesasEspelhoOrcamentraiasSIOPS.FieldByName("idTipoNaturezaDespesaSIOPS").AsString = "A" Then
                ' The prefix is derived from the remembered non-'A' code, not from the current 'A'
                ' row.
                vNaturezaDespesaCompleta = supEditaMascara(funRetornaNaturezaDespesaSemZeros(vNaturezaDespesaCompletaAnterior), "#.#.##.##.##.##")
                vVerificaExistenciaDespesaNivelAnterior.LoadFromContainer(vDespesasEspelhoOrcamentraiasSIOPS, "cdNatureza like '" & vNaturezaDespesaCompleta & "%' and nrNivel = " & fugRetornaNivelMascaraDespesa(vNaturezaDespesaCompletaAnterior, "#.#.##.##.##.##") + 1, False)
                vVerificaExistenciaDespesaNivelAnterior.OrderBy("cdNatureza")

                ' Example: a remembered 1000 with 'S' children summing 300 gives 700 for the line.
                ' With no 'S' child, the remembered 1000 is used unchanged.
                If vVerificaExistenciaDespesaNivelAnterior.LocateWhere("idTipoNaturezaDespesaSIOPS = 'S'", True) Then
                    vVlDotacaoInicialNivelInferior = vVlDotacaoInicialNivelInferior - vVerificaExistenciaDespesaNivelAnterior.SumWhere("vlDotacaoInicial", "idTipoNaturezaDespesaSIOPS = 'S'")
                Else
                    vVlDotacaoInicialNivelInferior = vVlDotacaoInicialNivelInferior
                End If

                vVerificaExistenciaDespesaNivelAnterior.MoveLast()

                ' The last, highest-coded row receives the amount only if its code contains '99'
                ' and it is not an 'S' row; otherwise the first row does.
                If (InStr(vVerificaExistenciaDespesaNivelAnterior.FieldByName("cdNatureza").AsString, "99") = 0) Or vVerificaExistenciaDespesaNivelAnterior.FieldByName("idTipoNaturezaDespesaSIOPS").AsString = "S" Then
                    vVerificaExistenciaDespesaNivelAnterior.MoveFirst()
                End If

                If parNaturezaDespesaRelatorioSIOPS.LocateWhere("cdNatureza = '" & vVerificaExistenciaDespesaNivelAnterior.FieldByName("cdNatureza").AsString & "'", True) Then
                    parNaturezaDespesaRelatorioSIOPS.FieldByName("VlOrcadaProxExercicio").AsCurrency = vVlDotacaoInicialNivelInferior
                End If

                vVerificaExistenciaDespesaNivelAnterior.MoveFirst()

                ' Only 'A' children are deleted. 'S' children stay in the mirror and are met again
                ' by the forward walk.
                While Not vVerificaExistenciaDespesaNivelAnterior.EOF
                    If vVerificaExistenciaDespesaNivelAnterior.FieldByName("idTipoNaturezaDespesaSIOPS").AsString = "A" Then
                        If vDespesasEspelhoOrcamentraiasSIOPS.LocateWhere("cdNatureza = '" & vVerificaExistenciaDespesaNivelAnterior.FieldByName("cdNatureza").AsString & "'", True) Then
                            vDespesasEspelhoOrcamentraiasSIOPS.Delete()
                        End If
                    End If
                    vVerificaExistenciaDespesaNivelAnterior.MoveNext()
                End While

                vParamNaturezaDespesaNivelAnterior = supTiraMascara(vNaturezaDespesaCompleta, vNrNivelAuxiliar)

                ' vNaturezaDespesaCompleta is reused to hold the mask without dots, whose ten
                ' characters set the padded length.
                vNaturezaDespesaCompleta = Replace("#.#.##.##.##.##", ".", "")
                While Len(vParamNaturezaDespesaNivelAnterior) < Len(vNaturezaDespesaCompleta)
                    vParamNaturezaDespesaNivelAnterior = vParamNaturezaDespesaNivelAnterior & "0"
                End While

                vParamNaturezaDespesaNivelAnterior = supEditaMascara(vParamNaturezaDespesaNivelAnterior, "#.#.##.##.##.##")

                'Exclui naturezas de despesa menores que sejam desnecessárias
                If vDespesasEspelhoOrcamentraiasSIOPS.LocateWhere("cdNatureza = '" & vParamNaturezaDespesaNivelAnterior & "'", True) Then
                    vDespesasEspelhoOrcamentraiasSIOPS.Delete()
                End If

                ' The walk restarts from the first row because deletions move the cursor. The
                ' remembered code and amount are kept until the next non-'A' row replaces them.
                vDespesasEspelhoOrcamentraiasSIOPS.MoveFirst()
            Else
                vNaturezaDespesaCompletaAnterior = vDespesasEspelhoOrcamentraiasSIOPS.FieldByName("cdNatureza").AsString
                vVlDotacaoInicialNivelInferior = vDespesasEspelhoOrcamentraiasSIOPS.FieldByName("vlDotacaoInicial").AsCurrency

                vDespesasEspelhoOrcamentraiasSIOPS.MoveNext()
            End If
        End While

    End Sub

    ''' <summary>
    ''' Adds nrNivel to the container and fills it for every row from fugRetornaNivelMascaraDespesa
    ''' using the six-group mask.
    ''' </summary>
    Private Sub adicionarCampoNivel(parRelatorioEspelho As clsContainer)
        Dim vMascaraDespesa As String = "#.#.##.##.##.##"

        parRelatorioEspelho.AddField("nrNivel", enuContainerDataType.conLong)
        parRelatorioEspelho.MoveFirst()
        While Not parRelatorioEspelho.EOF
            parRelatorioEspelho.FieldByName("nrNivel").AsInteger = fugRetornaNivelMascaraDespesa(parRelatorioEspelho.FieldByName("cdNatureza").AsString, vMascaraDespesa)

            parRelatorioEspelho.MoveNext()
        End While
    End Sub

End Module
