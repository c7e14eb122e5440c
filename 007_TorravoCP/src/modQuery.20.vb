' Rebuilds the SQL Server views and inline table functions that expose the PPA expense and revenue
' nature tables, their subject groupings and their relationship tables. Each builder first drops
' its objects and ignores the result of the drop. It then assembles a CREATE statement as a string
' and runs it through supExecutaSQL on either glbDatabaseMvtoODBC or glbDataBasePAODBC. Source
' tables are mostly named as glbPrefixoPPA followed by "PPA.dbo.", so the objects read across
' databases. Exercise bounds come from glbExercicio or fugUltimoDiaExercicioSQL, and the two
' grouping builders overwrite the shared glbSQL.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Module modQuery

#Region "SIAFI"

#Region "Views Tabelas PPA"

    ''' <summary>
    ''' Recreates two views on the movement connection and two inline table functions on the PA
    ''' connection over the expense-nature tables, all sharing one SELECT body built in a loop.
    ''' Returns True only after all four CREATE statements succeed. The first failing one exits with
    ''' the Boolean default False and skips the rest, while objects already created stay. parVersao
    ''' has no declared type, so under Option Strict Off its comparison with 5140400 is late-bound.
    ''' </summary>
    Private Function fun_DATAVIEW_Natureza_Despesa(parVersao) As Boolean

        'DROP VIEW e FUNCTION
        Dim myComando As String
        ' Drop results are discarded, so the rebuild continues whether or not each object existed;
        ' views are dropped on the movement connection and functions on the PA connection,
        ' matching where they are created below.
        myComando = "DROP VIEW DATAVIEW_NATUREZA_DESPESA"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)
        myComando = "DROP VIEW DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)
        myComando = "DROP FUNCTION dbo.FC_PPANaturezaDespesa"
        supExecutaSQL(myComando, 128, glbDataBasePAODBC)
        myComando = "DROP FUNCTION dbo.FC_PPANaturezaDespesaVigencia"
        supExecutaSQL(myComando, 128, glbDataBasePAODBC)

        ' Pass 1 builds the view with no situation filter, pass 2 the view limited to situation 0,
        ' pass 3 a function bounded by a year parameter, and pass 4 a function bounded by a full
        ' date with an optional situation filter.
        For intnum As Short = 1 To 4

            Select Case intnum
                Case 1
                    myComando = "CREATE VIEW DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO AS"
                Case 2
                    myComando = "CREATE VIEW DATAVIEW_NATUREZA_DESPESA AS"
                Case 3
                    ' The function headers open "RETURN (", which is closed after the body only
                    ' when intnum is 3 or 4.
                    myComando = "CREATE FUNCTION dbo.FC_PPANaturezaDespesa(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN ("
                Case 4
                    myComando = "CREATE FUNCTION dbo.FC_PPANaturezaDespesaVigencia(@dtVigencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN ("
            End Select
            'COLUNAS
            myComando += " SELECT ND.cdNaturezaDespesa"
            myComando += ", ND.idNaturezaDespesaPai"
            myComando += ", ND.idNaturezaDespesaVigencia"
            ' The two extra columns are selected only when parVersao is at least 5140400; below
            ' that the select list omits them.
            If parVersao >= 5140400 Then
                myComando += ", ND.idTipoBkp"
                myComando += ", ND.idNaturezaDespesaNivel"
            End If
            myComando += ", nrn.nrNivel AS nrNivelDespesa"
            myComando += ", NDO.*"

            ' glbPrefixoPPA is concatenated before "PPA.dbo.", giving a three-part name, so the
            ' objects read from that database whichever connection they are created on.
            myComando += " FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"

            myComando += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia NDO ON (NDO.idNaturezaDespesa = ND.idNaturezaDespesa)"
            myComando += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia   NDV ON (NDV.idNaturezaDespesaVigencia = ND.idNaturezaDespesaVigencia)"
            ' LEFT JOIN keeps natures with no matching level row; for them nrNivelDespesa comes
            ' out NULL, while the two INNER JOINs above drop natures lacking an occurrence or a
            ' vigencia.
            myComando += "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaNivel      NRN ON (NRN.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel)"

            ' "WHERE 1 = 1" lets every later condition start with AND, whichever optional filters
            ' the current pass adds.
            myComando += " WHERE 1 = 1"
            If intnum = 2 Or intnum = 3 Then
                myComando += " AND NDO.idSituacao = 0"
            ElseIf intnum = 4 Then
                ' When @TodaSituacao is 1 the CASE yields the row's own idSituacao, so the test
                ' passes for any non-null situation; any other value requires situation 0.
                myComando += " AND NDO.idSituacao = (CASE WHEN @TodaSituacao = 1 Then NDO.idSituacao ELSE 0 End)"
            End If
            ' Keeps only the latest occurrence of each nature within the period. The MAX ignores
            ' idSituacao, so if that latest occurrence is not situation 0, passes 2 and 3 drop the
            ' nature instead of falling back to an older active occurrence.
            myComando += "  AND NDO.dtAlteracao = (SELECT Max(dtAlteracao) "
            myComando += "                           FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia DO"
            myComando += "                          WHERE DO.idNaturezaDespesa = NDO.idNaturezaDespesa "
            ' Example: with glbExercicio = 2024 and occurrences altered in 2023 and 2025, passes 1
            ' and 2 compare years against 2024 and keep the 2023 row; pass 4 compares full dates
            ' against @dtVigencia instead of years.
            Select Case intnum
                Case 1
                    ' glbExercicio is inlined as text when the view is created, so views 1 and 2
                    ' stay tied to the exercise in effect at rebuild time, whereas the functions
                    ' take their bound as a parameter at query time.
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= " & CStr(glbExercicio)
                Case 2
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= " & CStr(glbExercicio)
                Case 3
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= @dtAnoReferencia"
                Case 4
                    myComando += "                 AND      DO.dtAlteracao  <= @dtVigencia"
            End Select
            myComando += "                        )"

            ' Picks the single most recent vigencia within the same bound. The subquery reuses
            ' alias DO but reads the vigencia table and is not correlated with the nature, so
            ' natures attached to any older vigencia are excluded.
            myComando += "  AND NDV.dtReferencia = (SELECT Max(dtReferencia) "
            myComando += "                           FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia DO"
            myComando += "                          WHERE 1 = 1 "
            Select Case intnum
                Case 1
                    myComando += "                 AND YEAR(DO.dtReferencia) <= " & CStr(glbExercicio)
                Case 2
                    myComando += "                 AND YEAR(DO.dtReferencia) <= " & CStr(glbExercicio)
                Case 3
                    myComando += "                 AND YEAR(DO.dtReferencia) <= @dtAnoReferencia"
                Case 4
                    myComando += "                 AND      DO.dtReferencia  <= @dtVigencia"
            End Select
            myComando += "                        )"


            If intnum = 3 Or intnum = 4 Then
                myComando += " ) "
            End If

            ' Views run on the movement connection and functions on the PA connection, the same
            ' split used by the drops.
            If intnum = 1 Or intnum = 2 Then
                If Not supExecutaSQL(myComando, 0, glbDatabaseMvtoODBC) Then
                    Exit Function
                End If
            Else
                If Not supExecutaSQL(myComando, 0, glbDataBasePAODBC) Then
                    Exit Function
                End If
            End If
        Next intnum

        ' Reached only when all four passes succeeded.
        fun_DATAVIEW_Natureza_Despesa = True


    End Function

    ''' <summary>
    ''' Rebuilds one view on the movement connection that lists, for each expense nature, the
    ''' subject group of type 2 it belongs to as of the end of the exercise. Returns True only when
    ''' the CREATE succeeds; otherwise the Boolean default False is returned.
    ''' </summary>
    Private Function fun_DATAVIEW_GA_Natureza_Despesa() As Boolean

        Dim myComando As String

        myComando = "DROP VIEW DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)

        ' The statement is assembled in the shared glbSQL, discarding whatever it held before.
        glbSQL = ""
        glbSQL &= "CREATE VIEW DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        glbSQL &= "AS "
        glbSQL &= "  SELECT GA.cdGrupoAssunto "
        glbSQL &= "         ,GA.dsGrupoAssunto "
        glbSQL &= "         ,NDGD.idNaturezaDespesa "
        glbSQL &= "    FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaGrupos NDG "
        glbSQL &= "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPAGrupoAssunto GA "
        glbSQL &= "      ON GA.idGrupoAssunto = NDG.idGrupoAssunto "
        ' idTipoGrupoAssunto 2 selects expense subject groups; the revenue builder filters on 1.
        glbSQL &= "     AND GA.idTipoGrupoAssunto = 2 "
        glbSQL &= "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaGruposDesp NDGD "
        glbSQL &= "      ON NDGD.idNaturezaDespesaGrupos = NDG.idNaturezaDespesaGrupos "
        glbSQL &= "   WHERE NDG.idSituacao = 0 "
        ' For each subject group, keeps only the grouping row altered last up to the exercise's
        ' last day within the chosen vigencia. The MAX is per idGrupoAssunto and ignores
        ' idSituacao, so a latest row not in situation 0 hides that whole group.
        glbSQL &= "     AND NDG.dtAlteracao = (SELECT MAX(NDG2.dtAlteracao) "
        glbSQL &= "                              FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaGrupos NDG2 "
        glbSQL &= "                             WHERE NDG2.idGrupoAssunto = GA.idGrupoAssunto "
        ' TOP 1 ordered by dtReferencia DESC picks the latest vigencia not after the exercise's
        ' last day; if none exists the subquery yields NULL, the equality never holds and the view
        ' returns no rows.
        glbSQL &= "                               AND NDG2.idNaturezaDespesaVigencia = (SELECT TOP 1 NDV.idNaturezaDespesaVigencia "
        glbSQL &= "                                                                       FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia NDV "
        ' The value of fugUltimoDiaExercicioSQL is spliced in without quoting, so it must already
        ' be a valid SQL date expression.
        glbSQL &= "                                                                      WHERE NDV.dtReferencia <= " & fugUltimoDiaExercicioSQL
        glbSQL &= "                                                                      ORDER BY NDV.dtReferencia DESC) "
        glbSQL &= "                               AND NDG2.dtAlteracao <= " & fugUltimoDiaExercicioSQL & ") "
        ' The outer row must also belong to that same vigencia, not merely carry the maximal
        ' alteration date.
        glbSQL &= "     AND NDG.idNaturezaDespesaVigencia = (SELECT TOP 1 NDV.idNaturezaDespesaVigencia "
        glbSQL &= "                                            FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaVigencia NDV "
        glbSQL &= "                                           WHERE NDV.dtReferencia <= " & fugUltimoDiaExercicioSQL
        glbSQL &= "                                           ORDER BY NDV.dtReferencia DESC) "

        If supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then
            fun_DATAVIEW_GA_Natureza_Despesa = True
        End If

    End Function

    ''' <summary>
    ''' Mirror of the expense grouping builder for revenue: same drop, same latest-row and vigencia
    ''' rules, subject type 1, built into glbSQL. Returns True only when the CREATE succeeds.
    ''' </summary>
    Private Function fun_DATAVIEW_GA_Natureza_Receita() As Boolean

        Dim myComando As String

        myComando = "DROP VIEW DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)

        glbSQL = ""
        glbSQL &= "CREATE VIEW DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
        glbSQL &= "AS "
        glbSQL &= "  SELECT GA.cdGrupoAssunto "
        glbSQL &= "         ,GA.dsGrupoAssunto "
        glbSQL &= "         ,NRGR.idNaturezaReceita "
        glbSQL &= "    FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaGrupos NRG "
        glbSQL &= "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPAGrupoAssunto GA "
        glbSQL &= "      ON GA.idGrupoAssunto = NRG.idGrupoAssunto "
        glbSQL &= "     AND GA.idTipoGrupoAssunto = 1 "
        glbSQL &= "    JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaGruposRec NRGR "
        glbSQL &= "      ON NRGR.idNaturezaReceitaGrupos = NRG.idNaturezaReceitaGrupos "
        glbSQL &= "   WHERE NRG.idSituacao = 0 "
        glbSQL &= "     AND NRG.dtAlteracao = (SELECT MAX(NRG2.dtAlteracao) "
        glbSQL &= "                              FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaGrupos NRG2 "
        glbSQL &= "                             WHERE NRG2.idGrupoAssunto = GA.idGrupoAssunto "
        glbSQL &= "                               AND NRG2.idNaturezaReceitaVigencia = (SELECT TOP 1 NRV.idNaturezaReceitaVigencia "
        glbSQL &= "                                                                       FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaVigencia NRV "
        glbSQL &= "                                                                      WHERE NRV.dtReferencia <= " & fugUltimoDiaExercicioSQL
        glbSQL &= "                                                                      ORDER BY NRV.dtReferencia DESC) "
        glbSQL &= "                               AND NRG2.dtAlteracao <= " & fugUltimoDiaExercicioSQL & ") "
        glbSQL &= "     AND NRG.idNaturezaReceitaVigencia = (SELECT TOP 1 NRV.idNaturezaReceitaVigencia "
        glbSQL &= "                                            FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaVigencia NRV "
        glbSQL &= "                                           WHERE NRV.dtReferencia <= " & fugUltimoDiaExercicioSQL
        glbSQL &= "                                           ORDER BY NRV.dtReferencia DESC) "

        If supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then
            fun_DATAVIEW_GA_Natureza_Receita = True
        End If

    End Function

    ''' <summary>
    ''' Mirror of fun_DATAVIEW_Natureza_Despesa over the revenue tables. It builds two views on the
    ''' movement connection and two functions on the PA connection with the same four passes,
    ''' version threshold and exit on the first failure. Aliases ND, NDO and NDV keep their expense
    ''' letters, though here they point at revenue tables.
    ''' </summary>
    Private Function fun_DATAVIEW_Natureza_Receita(parVersao) As Boolean

        'DROP VIEW e FUNCTION
        Dim myComando As String
        myComando = "DROP VIEW DATAVIEW_NATUREZA_RECEITA"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)
        myComando = "DROP VIEW DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO"
        supExecutaSQL(myComando, 128, glbDatabaseMvtoODBC)
        myComando = "DROP FUNCTION dbo.FC_PPANaturezaReceita"
        supExecutaSQL(myComando, 128, glbDataBasePAODBC)
        myComando = "DROP FUNCTION dbo.FC_PPANaturezaReceitaVigencia"
        supExecutaSQL(myComando, 128, glbDataBasePAODBC)

        For intnum As Short = 1 To 4

            Select Case intnum
                Case 1
                    myComando = "CREATE VIEW DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO AS"
                Case 2
                    myComando = "CREATE VIEW DATAVIEW_NATUREZA_RECEITA AS"
                Case 3
                    myComando = "CREATE FUNCTION dbo.FC_PPANaturezaReceita(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN ("
                Case 4
                    myComando = "CREATE FUNCTION dbo.FC_PPANaturezaReceitaVigencia(@dtVigencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN ("
            End Select
            'COLUNAS
            myComando += " SELECT ND.cdNaturezaReceita"
            myComando += ", ND.idNaturezaReceitaPai"
            myComando += ", ND.idNaturezaReceitaVigencia"
            ' The same version threshold as the expense builder gates the two extra columns.
            If parVersao >= 5140400 Then
                myComando += ", ND.idTipoBkp"
                myComando += ", ND.idNaturezaReceitaNivel"
            End If
            myComando += ", nrn.nrNivel AS nrNivelReceita"
            myComando += ", NDO.*"

            myComando += " FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita ND"

            myComando += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia NDO ON (NDO.idNaturezaReceita = ND.idNaturezaReceita)"
            myComando += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaVigencia   NDV ON (NDV.idNaturezaReceitaVigencia = ND.idNaturezaReceitaVigencia)"
            myComando += "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaNivel      NRN ON (NRN.idNaturezaReceitaNivel = ND.idNaturezaReceitaNivel)"

            myComando += " WHERE 1 = 1"
            ' Passes 2 and 3 require situation 0. Pass 4 leaves the choice to @TodaSituacao, and
            ' pass 1 applies no situation filter.
            If intnum = 2 Or intnum = 3 Then
                myComando += " AND NDO.idSituacao = 0"
            ElseIf intnum = 4 Then
                myComando += " AND NDO.idSituacao = (CASE WHEN @TodaSituacao = 1 Then NDO.idSituacao ELSE 0 End)"
            End If
            ' As with expenses, MAX picks the latest occurrence regardless of situation, so a
            ' latest non-zero situation removes the nature from passes 2 and 3.
            myComando += "  AND NDO.dtAlteracao = (SELECT Max(dtAlteracao) "
            myComando += "                           FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia DO"
            myComando += "                          WHERE DO.idNaturezaReceita = NDO.idNaturezaReceita "
            Select Case intnum
                Case 1
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= " & CStr(glbExercicio)
                Case 2
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= " & CStr(glbExercicio)
                Case 3
                    myComando += "                 AND YEAR(DO.dtAlteracao) <= @dtAnoReferencia"
                Case 4
                    myComando += "                 AND      DO.dtAlteracao  <= @dtVigencia"
            End Select
            myComando += "                        )"

            ' Only natures attached to the single latest vigencia within the bound survive.
            myComando += "  AND NDV.dtReferencia = (SELECT Max(dtReferencia) "
            myComando += "                           FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaVigencia DO"
            myComando += "                          WHERE 1 = 1 "
            Select Case intnum
                Case 1
                    myComando += "                 AND YEAR(DO.dtReferencia) <= " & CStr(glbExercicio)
                Case 2
                    myComando += "                 AND YEAR(DO.dtReferencia) <= " & CStr(glbExercicio)
                Case 3
                    myComando += "                 AND YEAR(DO.dtReferencia) <= @dtAnoReferencia"
                Case 4
                    myComando += "                 AND      DO.dtReferencia  <= @dtVigencia"
            End Select
            myComando += "                        )"


            ' Closes the "RETURN (" opened in the function headers.
            If intnum = 3 Or intnum = 4 Then
                myComando += " ) "
            End If

            ' Views go to the movement connection and functions to the PA connection.
            If intnum = 1 Or intnum = 2 Then
                If Not supExecutaSQL(myComando, 0, glbDatabaseMvtoODBC) Then
                    Exit Function
                End If
            Else
                If Not supExecutaSQL(myComando, 0, glbDataBasePAODBC) Then
                    Exit Function
                End If
            End If

        Next intnum

        ' Reached only when all four passes succeeded.
        fun_DATAVIEW_Natureza_Receita = True

    End Function

    ''' <summary>
    ''' Rebuilds a view on the PA connection that flattens each nature into its occurrences, level,
    ''' vigencia and origin type. Returns True when the CREATE succeeds or when the ID column is
    ''' absent, and False only when the CREATE fails.
    ''' </summary>
    Private Function fun_DATAVIEW_ESTRUTURA_NATUREZA() As Boolean

        'DROP VIEW
        supExecutaSQL("DROP VIEW DATAVIEW_ESTRUTURA_NATUREZA", 128, glbDataBasePAODBC)

        ' The drop has already run, so when NATUREZA lacks the ID column the function reports
        ' success and leaves no view behind.
        If Not fugExisteCampoTabela("ID", "NATUREZA", etpBancoFinanceira.PrefPPA) Then
            fun_DATAVIEW_ESTRUTURA_NATUREZA = True
            Exit Function
        End If

        ' Table names are unqualified here, so they resolve in the database behind
        ' glbDataBasePAODBC. All joins are inner, so a nature missing any link is left out, and
        ' each occurrence yields its own row with no latest-only filter.
        If Not supExecutaSQL("" &
                             "CREATE VIEW DATAVIEW_ESTRUTURA_NATUREZA " &
                             "AS " &
                             " SELECT N.ID                     as ID_NATUREZA" &
                             "       ,N.CODIGO                 as CODIGO_NATUREZA " &
                             "       ,NO.ID                    as ID_NATUREZA_OCORRENCIA " &
                             "       ,NO.ATIVADA               as ATIVADA " &
                             "       ,NO.DESCRICAO             as DESCRICAO_NATUREZA " &
                             "       ,NO.TIPO                  as TIPO " &
                             "       ,NN.ID                    as ID_NATUREZA_NIVEL " &
                             "       ,NN.NUMERO_NIVEL          as NUMERO_NIVEL " &
                             "       ,NV.ID                    as ID_NATUREZA_VIGENCIA " &
                             "       ,NV.DATA_INICIO_VIGENCIA  as DATA_INICIO_NATUREZA " &
                             "       ,NV.DATA_FINAL_VIGENCIA   as DATA_FINAL_NATUREZA " &
                             "       ,NTO.ID                   as ID_NATUREZA_TIPO_ORIGEM " &
                             "       ,NTO.ID_NATUREZA_ORIGEM   as ID_NATUREZA_ORIGEM  " &
                             "       ,NTO.ID_NATUREZA_TIPO     as ID_NATUREZA_TIPO " &
                             "  FROM NATUREZA N " &
                             " INNER JOIN NATUREZA_OCORRENCIA NO   On NO.ID_NATUREZA = N.ID " &
                             " INNER JOIN NATUREZA_NIVEL NN        On NN.ID          = N.ID_NATUREZA_NIVEL " &
                             " INNER JOIN NATUREZA_VIGENCIA NV     On NV.ID          = NN.ID_NATUREZA_VIGENCIA " &
                             " INNER JOIN NATUREZA_TIPO_ORIGEM NTO On NTO.ID         = NV.ID_NATUREZA_TIPO_ORIGEM ",
                             512, glbDataBasePAODBC) Then
            fun_DATAVIEW_ESTRUTURA_NATUREZA = False
        Else
            fun_DATAVIEW_ESTRUTURA_NATUREZA = True
        End If

    End Function

    ''' <summary>
    ''' Rebuilds a view on the movement connection joining each revenue-nature relationship row to
    ''' its nature's occurrences, level, vigencia and origin type. Returns True without creating the
    ''' view when BASE_ORIGEM is absent, since the drop has already removed it.
    ''' </summary>
    Private Function fun_DATAVIEW_Natureza_Receita_Relacionada() As Boolean
        ' Relacionamento receita - almoxarifado

        supExecutaSQL("DROP VIEW DATAVIEW_Natureza_Receita_Relacionada", 128, glbDatabaseMvtoODBC)

        ' Verifica se existe o campo BASE_ORIGEM
        If Not fugExisteCampoTabela("BASE_ORIGEM", "NATUREZA_RECEITA_RELACIONAMENTO", etpBancoFinanceira.PrefPPA) Then
            fun_DATAVIEW_Natureza_Receita_Relacionada = True
            Exit Function
        End If

        ' Occurrences are joined on the relationship's ID_NATUREZA, so each relationship repeats
        ' once per occurrence; the inner joins drop relationships whose nature lacks any link.
        If Not supExecutaSQL("" &
                                              "CREATE VIEW DATAVIEW_Natureza_Receita_Relacionada " &
                                              "AS " &
                                              " SELECT NRR.ID                         as ID_RELACIONAMENTO_RECEITA" &
                                              "       ,NRR.BASE_ORIGEM                as BASE_ORIGEM" &
                                              "       ,NRR.ID_NATUREZA                as ID_NATUREZA_RECEITA" &
                                              "       ,NRR.ID_NATUREZA_RECEITA_TORRAVO as ID_NATUREZA_RECEITA_TORRAVO" &
                                              "       ,NRR.DATA_INICIO_VIGENCIA       as DATA_INICIO_RELACIONAMENTO " &
                                              "       ,NRR.DATA_FINAL_VIGENCIA        as DATA_FINAL_RELACIONAMENTO " &
                                              "       ,NRR.DATA_ALTERACAO             as DATA_ALTERACAO_RELACIONAMENTO " &
                                              "       ,N.CODIGO                       as CODIGO_NATUREZA " &
                                              "       ,NO.ID                          as ID_NATUREZA_OCORRENCIA " &
                                              "       ,NO.ATIVADA                     as ATIVADA " &
                                              "       ,NO.DESCRICAO                   as DESCRICAO_NATUREZA " &
                                              "       ,NO.TIPO                        as TIPO " &
                                              "       ,NN.ID                          as ID_NATUREZA_NIVEL " &
                                              "       ,NN.NUMERO_NIVEL                as NUMERO_NIVEL " &
                                              "       ,NV.ID                          as ID_NATUREZA_VIGENCIA " &
                                              "       ,NV.DATA_INICIO_VIGENCIA        as DATA_INICIO_NATUREZA " &
                                              "       ,NV.DATA_FINAL_VIGENCIA         as DATA_FINAL_NATUREZA " &
                                              "       ,NTO.ID                         as ID_NATUREZA_TIPO_ORIGEM " &
                                              "       ,NTO.ID_NATUREZA_ORIGEM         as ID_NATUREZA_ORIGEM  " &
                                              "       ,NTO.ID_NATUREZA_TIPO           as ID_NATUREZA_TIPO " &
                                              " FROM  " & glbPrefixoPPA & "PPA.dbo.NATUREZA_RECEITA_RELACIONAMENTO NRR  " &
                                              " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA N               On N.ID           = NRR.ID_NATUREZA " &
                                              " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_OCORRENCIA NO   On NO.ID_NATUREZA = NRR.ID_NATUREZA " &
                                              " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_NIVEL NN        On NN.ID          = N.ID_NATUREZA_NIVEL " &
                                              " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_VIGENCIA NV     On NV.ID          = NN.ID_NATUREZA_VIGENCIA " &
                                              " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO_ORIGEM NTO On NTO.ID         = NV.ID_NATUREZA_TIPO_ORIGEM ",
                                              0, glbDatabaseMvtoODBC) Then
            fun_DATAVIEW_Natureza_Receita_Relacionada = False
        Else
            fun_DATAVIEW_Natureza_Receita_Relacionada = True
        End If

    End Function

    ''' <summary>
    ''' Same shape as the revenue relationship builder, over NATUREZA_DESPESA_RELACIONAMENTO: drop,
    ''' check BASE_ORIGEM, create on the movement connection, and return False only when the CREATE
    ''' fails.
    ''' </summary>
    Private Function fun_DATAVIEW_Natureza_Despesa_Relacionada() As Boolean
        ' Relacionamento despesa - almoxarifado

        supExecutaSQL("DROP VIEW DATAVIEW_Natureza_Despesa_Relacionada", 128, glbDatabaseMvtoODBC)

        ' Verifica se existe o campo BASE_ORIGEM
        If Not fugExisteCampoTabela("BASE_ORIGEM", "NATUREZA_DESPESA_RELACIONAMENTO", etpBancoFinanceira.PrefPPA) Then
            fun_DATAVIEW_Natureza_Despesa_Relacionada = True
            Exit Function
        End If

        ' Each relationship row repeats once per occurrence of its nature, and inner joins exclude
        ' relationships whose nature has no occurrence, level, vigencia or origin type.
        If Not supExecutaSQL("" &
                                  "CREATE VIEW DATAVIEW_Natureza_Despesa_Relacionada " &
                                  "As " &
                                  " Select NDR.ID                         as ID_RELACIONAMENTO_DESPESA " &
                                  "       ,NDR.BASE_ORIGEM                as BASE_ORIGEM " &
                                  "       ,NDR.ID_NATUREZA                as ID_NATUREZA_DESPESA " &
                                  "       ,NDR.ID_NATUREZA_DESPESA_TORRAVO as ID_NATUREZA_DESPESA_TORRAVO " &
                                  "       ,NDR.DATA_INICIO_VIGENCIA       as DATA_INICIO_RELACIONAMENTO " &
                                  "       ,NDR.DATA_FINAL_VIGENCIA        as DATA_FINAL_RELACIONAMENTO " &
                                  "       ,NDR.DATA_ALTERACAO             as DATA_ALTERACAO_RELACIONAMENTO " &
                                  "       ,N.CODIGO                       as CODIGO_NATUREZA " &
                                  "       ,NO.ID                          as ID_NATUREZA_OCORRENCIA " &
                                  "       ,NO.ATIVADA                     as ATIVADA " &
                                  "       ,NO.DESCRICAO                   as DESCRICAO_NATUREZA " &
                                  "       ,NO.TIPO                        as TIPO " &
                                  "       ,NN.ID                          as ID_NATUREZA_NIVEL " &
                                  "       ,NN.NUMERO_NIVEL                as NUMERO_NIVEL " &
                                  "       ,NV.ID                          as ID_NATUREZA_VIGENCIA " &
                                  "       ,NV.DATA_INICIO_VIGENCIA        as DATA_INICIO_NATUREZA " &
                                  "       ,NV.DATA_FINAL_VIGENCIA         as DATA_FINAL_NATUREZA " &
                                  "       ,NTO.ID                         as ID_NATUREZA_TIPO_ORIGEM " &
                                  "       ,NTO.ID_NATUREZA_ORIGEM         as ID_NATUREZA_ORIGEM  " &
                                  "       ,NTO.ID_NATUREZA_TIPO           as ID_NATUREZA_TIPO " &
                                  " FROM  " & glbPrefixoPPA & "PPA.dbo.NATUREZA_DESPESA_RELACIONAMENTO NDR  " &
                                  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA N               On N.ID           = NDR.ID_NATUREZA " &
                                  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_OCORRENCIA NO   On NO.ID_NATUREZA = NDR.ID_NATUREZA " &
                                  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_NIVEL NN        On NN.ID          = N.ID_NATUREZA_NIVEL " &
                                  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_VIGENCIA NV     On NV.ID          = NN.ID_NATUREZA_VIGENCIA " &
                                  " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO_ORIGEM NTO On NTO.ID         = NV.ID_NATUREZA_TIPO_ORIGEM ",
                                  0, glbDatabaseMvtoODBC) Then
            fun_DATAVIEW_Natureza_Despesa_Relacionada = False
        Else
            fun_DATAVIEW_Natureza_Despesa_Relacionada = True
        End If

    End Function

#End Region

#End Region

End Module
