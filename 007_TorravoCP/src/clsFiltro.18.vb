' Builds the SQL condition text that a filter adds to a query, from the field records held in
' CamposUtilizadosNoFiltro. fugRetornaSQLFiltro walks those records and turns each non-blank value
' into a fragment. The rule is chosen by field id, table name and consulta type, and the fragment
' is kept in a SULibrary container with one row per field id; when the same field appears again,
' its row is widened into an IN list or an OR group. A second pass wraps the fragments of
' hierarchy, SIOPS, SICONFI and similar fields in EXISTS or IN subqueries, and a last pass joins
' all rows with spaces. funTextoLiteralSQL doubles single quotes before values are placed inside
' SQL literals.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports JALVIVIK.Xbrl
Imports System.Text
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports AutoMapper



Partial Public Class clsFiltro
    Implements IDisposable

    ''' <summary>
    ''' Returns the filter's SQL condition text for queries on parTabelaPrincipal, or an empty
    ''' string when CamposUtilizadosNoFiltro is Nothing. Each field id keeps one row in sqlFiltro,
    ''' so several values for one field merge into one clause. Fields that store a bare value list
    ''' only become valid SQL through a matching wrap after the loop. parTipoConsulta picks among
    ''' the SIOPS and receita-hierarchy variants and is passed on to filter services. If a hierarchy
    ''' mask cannot be formatted, the function leaves early without assembling anything.
    ''' </summary>
    Public Function fugRetornaSQLFiltro(ByVal parTabelaPrincipal As String, Optional ByVal parTipoConsulta As GARMETIX.Financeira.Dominio.TipoConsultaFiltro = TipoConsultaFiltro.Codigo) As String
        Dim intLoopCampos As Short
        ' Shared across loop iterations and set only by the superavit branch for the CONTA table.
        ' A later record of that field whose value is not 1 or 2 reuses the last value set, or 0
        ' if none was set.
        Dim cdFonteRecurso As Short
        Dim objFiltroRegistro As New clsFiltroRegistro
        Dim sqlNivel As String
        Dim NaturezaSQL As String
        Dim NaturezaNivel As String
        ' The table name as passed in. parTabelaPrincipal is overwritten per record with the
        ' field's prefix, so this copy is what records without a prefix fall back to.
        Dim TabelaPrincipalOriginal As String = parTabelaPrincipal
        ' Working table with one row per field id: idCampo identifies the field and dsSQL holds
        ' its growing fragment. Locate positions the current row, so each FieldByName edit after a
        ' Locate or Insert applies to that field's row.
        Dim sqlFiltro As New SULibrary.clsContainer
        Dim StrSQLSubprojetoSubAtividade As String
        Dim CampoOriginal As String
        Dim StrSQLTipoRegistro As String

        ' Both columns must be declared before any Insert or Locate below can use them.
        sqlFiltro.AddField("idCampo", SULibrary.enuContainerDataType.fldType_Integer)
        sqlFiltro.AddField("dsSQL", SULibrary.enuContainerDataType.fldType_Carac)
        CampoOriginal = ""
        ' Called before CamposUtilizadosNoFiltro is read; its return value is discarded.
        Call funGeraWhere("", enuCamposDoFiltro.NomeCredor, False)
        ' With no collection there is nothing to filter, so the caller gets an empty condition
        ' rather than Nothing.
        If CamposUtilizadosNoFiltro Is Nothing Then Return ""
        With CamposUtilizadosNoFiltro
            Dim numeroCamposUtilizados As Integer = .Count
            Dim objTipoRegistroMovimentacao As New clsFiltroTipoRegMovto
            ' Items are read by 1-based position from 1 to Count. Each branch below ends in
            ' Continue For, so the first matching rule wins, and the generic equality rule at the
            ' end handles every field that no branch claimed.
            For intLoopCampos = 1 To numeroCamposUtilizados
                objFiltroRegistro = .Item(intLoopCampos)
                ' Blank or whitespace-only values add no condition and create no row, so the
                ' post-loop wraps also skip a field whose values are all blank.
                If Trim(objFiltroRegistro.ConteudoFormatado) = "" Then Continue For
                CampoOriginal = objFiltroRegistro.Campo.nmCampo
                ' The prefix decides which table qualifies the column; a prefix such as 'Empenho.'
                ' becomes 'EMPENHO'. Names are upper-cased because the tests below compare against
                ' literals like RECEITA, CONTA and MOVIMENTOCC_TCE. After the loop,
                ' parTabelaPrincipal keeps the value set for the last non-blank record, and the
                ' wraps use that value.
                If objFiltroRegistro.Campo.PrefixoCampo <> "" Then
                    parTabelaPrincipal = UCase(Replace(objFiltroRegistro.Campo.PrefixoCampo, ".", ""))
                Else
                    parTabelaPrincipal = UCase(TabelaPrincipalOriginal)
                End If
                ' A field that carries its own service object writes its condition into sqlFiltro
                ' itself and skips every rule below.
                If Not objFiltroRegistro.Campo.campoFiltroServico Is Nothing Then
                    objFiltroRegistro.Campo.campoFiltroServico.MontarCondicaoSQL(parTipoConsulta, parTabelaPrincipal, objFiltroRegistro.ConteudoFormatado, sqlFiltro)
                    Continue For
                End If

                ' The three grupo fields produce no condition when the table is RECEITA or
                ' DATAVIEW_DESPESA_DESPESASECUNDARIA; their values are dropped, not deferred.
                If ((objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.GrupoAnalitico) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.GrupoDwAplicacao) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.GrupoVariacao) _
                       ) And (parTabelaPrincipal = "RECEITA" OrElse parTabelaPrincipal = "DATAVIEW_DESPESA_DESPESASECUNDARIA") Then
                    Continue For
                End If

                ' These five fields are dropped for RECEITA. For other tables the complemento and
                ' identifier fields reach the quoted-list rule further down, while CodigoRecurso
                ' and TipoTributo fall through to the later rules.
                If ((objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.COMPLEMENTO_FONTE) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Identificador_Usp_Sup) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Identificador_Uso_Fonte_Tce) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoRecurso) Or _
                        (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.TipoTributo)
                       ) And (parTabelaPrincipal = "RECEITA") Then
                    Continue For
                End If

                ' Despesa hierarchy filter: each value is turned into an idNaturezaDespesa looked
                ' up as of the last day of glbExercicio. The fragment names
                ' PPAHierarquiaNaturezaDespesa, an alias that exists only inside the EXISTS
                ' wrapper added after the loop.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesaAnaliticaCategoria Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        ' Val turns the looked-up id into a number, so a non-numeric result yields
                        ' 0 in the clause.
                        sqlFiltro.FieldByName("dsSQL").AsString = " And PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai = " & Val(fugRetornaidNaturezaDespesa(objFiltroRegistro.ConteudoFormatado, , CDate("31/12/" & glbExercicio)))
                    Else
                        ' A second value turns the equality into an IN list. Trace with ids 5, 7
                        ' and 9: '... = 5' becomes '... In ( 5' and then gets ', 7)' appended. For
                        ' 9 no '=' is left, so the closing ')' is stripped and ', 9)' is appended,
                        ' giving 'In ( 5, 7, 9)'.
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & Val(fugRetornaidNaturezaDespesa(objFiltroRegistro.ConteudoFormatado, , CDate("31/12/" & glbExercicio))) & ")"
                    End If
                    Continue For
                End If

                ' Same IN-list merge as the despesa branch, for receita ids from
                ' fugRetornaIdNaturezaReceita. The post-loop step matches these parents against
                ' idNaturezaReceitaOriginal of the main table.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceitaOriginal Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " And PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai = " & Val(fugRetornaIdNaturezaReceita(objFiltroRegistro.ConteudoFormatado))
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & Val(fugRetornaIdNaturezaReceita(objFiltroRegistro.ConteudoFormatado)) & ")"
                    End If
                    Continue For
                End If

                ' Both receita fields share this rule but keep separate rows, because each row is
                ' keyed by its own id. The value is formatted with the analytic-category mask, X
                ' placeholders become the SQL single-character wildcard _, and the code is matched
                ' as a prefix with a trailing %.
                If ((objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceitaAnaliticaCategoria) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceitaSintetica)) Then
                    NaturezaSQL = objFiltroRegistro.ConteudoFormatado
                    ' If the mask cannot be applied, the function exits at once; no return value
                    ' has been assigned at that point and no fragment is assembled.
                    If funFormataMascaraNivel(enuCamposDoFiltro.NaturezaReceitaAnaliticaCategoria, NaturezaSQL) = False Then Exit Function
                    NaturezaSQL = funTextoLiteralSQL(Replace(NaturezaSQL, "X", "_"))
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " And NaturezaReceitaPai.cdNaturezaReceita Like '" & NaturezaSQL & "%'"
                    Else
                        ' Later values form an OR group. Trace with codes 1.1 and 1.2: the row
                        ' starts as ' And ... Like '1.1%''. The opening term is then rewritten to
                        ' ' AND (... like ' and ' or ... like '1.2%')' is appended. A third value
                        ' no longer finds 'And ... Like' (the text now reads 'AND ('), so the
                        ' trailing ')' is removed before the next OR term.
                        If InStr(sqlFiltro.FieldByName("dsSQL").AsString, " And NaturezaReceitaPai.cdNaturezaReceita Like") <> 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "And NaturezaReceitaPai.cdNaturezaReceita Like", "AND (NaturezaReceitaPai.cdNaturezaReceita like ")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " or NaturezaReceitaPai.cdNaturezaReceita like '" & NaturezaSQL & "%')"
                    End If
                    Continue For
                End If

                ' Despesa counterpart of the receita prefix rule, formatted with the
                ' CodigoNatureza_Categoria mask. The OR group grows the same way, and the search
                ' text uses the 'AND ... like' casing written on insert.
                If ((objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesaSintetica) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesaSinteticaCategoria)) Then
                    NaturezaSQL = objFiltroRegistro.ConteudoFormatado
                    If funFormataMascaraNivel(enuCamposDoFiltro.CodigoNatureza_Categoria, NaturezaSQL) = False Then Exit Function
                    NaturezaSQL = funTextoLiteralSQL(Replace(NaturezaSQL, "X", "_"))
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND NaturezaDespesaPai.cdNaturezaDespesa like '" & NaturezaSQL & "%'"
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like", "AND (NaturezaDespesaPai.cdNaturezaDespesa like ")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " or NaturezaDespesaPai.cdNaturezaDespesa like '" & NaturezaSQL & "%')"
                    End If
                    Continue For
                End If

                ' The three accounting-code fields format the value with their own id as the mask
                ' and match the field's nmCampo column as a prefix. If the mask fails, control
                ' goes straight to the exit label, so no clauses are joined.
                If ((objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoContabil) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoContabil_Istema_Contabil_Analitica) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoContabil_RSP)) Then
                    NaturezaSQL = objFiltroRegistro.ConteudoFormatado
                    If funFormataMascaraNivel(objFiltroRegistro.Campo.idCampo, NaturezaSQL) = False Then fugRetornaSQLFiltro = False : GoTo SaiFuncaoGeraSQL

                    NaturezaSQL = funTextoLiteralSQL(Replace(NaturezaSQL, "X", "_"))
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & objFiltroRegistro.Campo.nmCampo & " like '" & NaturezaSQL & "%'"
                    Else
                        ' When a second value arrives, the first term is reopened as 'AND
                        ' (cdNivelContabil like '. Each further value is ORed using nmCampo, and a
                        ' third value strips the existing ')' before appending.
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "AND " & objFiltroRegistro.Campo.nmCampo & " like") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "AND " & objFiltroRegistro.Campo.nmCampo & " like", "AND (cdNivelContabil like ")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " or " & objFiltroRegistro.Campo.nmCampo & " like '" & NaturezaSQL & "%')"
                    End If
                    Continue For

                End If

                ' Same prefix rule as the accounting codes, but its post-loop wrapper is a NOT
                ' EXISTS, so matching codes exclude rows rather than select them.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.MovimentoNaturezaAnaliticaCategoria) Then
                    NaturezaSQL = objFiltroRegistro.ConteudoFormatado
                    If funFormataMascaraNivel(objFiltroRegistro.Campo.idCampo, NaturezaSQL) = False Then GoTo SaiFuncaoGeraSQL

                    NaturezaSQL = funTextoLiteralSQL(Replace(NaturezaSQL, "X", "_"))
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & objFiltroRegistro.Campo.nmCampo & " like '" & NaturezaSQL & "%'"
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "AND " & objFiltroRegistro.Campo.nmCampo & " like") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "AND " & objFiltroRegistro.Campo.nmCampo & " like", "AND (cdNivelContabil like ")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " or " & objFiltroRegistro.Campo.nmCampo & " like '" & NaturezaSQL & "%')"
                    End If
                    Continue For

                End If

                ' Despesa counterpart of NaturezaReceitaOriginal: ids are looked up with a fixed
                ' early reference date instead of the exercise year, and the wrapper matches
                ' idNaturezaDespesaOriginal.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesaOriginal Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai = " & Val(fugRetornaidNaturezaDespesa(objFiltroRegistro.ConteudoFormatado, , CDate("01/01/1900")))
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & Val(fugRetornaidNaturezaDespesa(objFiltroRegistro.ConteudoFormatado, , CDate("01/01/1900"))) & ")"
                    End If
                    Continue For
                End If

                ' Any field whose display format is day/month/year compares the qualified column
                ' with the value converted by funSQLAjustaData. Repeated dates become an IN list
                ' through the same '=' to 'IN (' rewrite.
                If objFiltroRegistro.Campo.DsFormato = "DD/MM/YYYY" Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & objFiltroRegistro.Campo.nmCampo & " = " & funSQLAjustaData(objFiltroRegistro.ConteudoFormatado)
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & funSQLAjustaData(objFiltroRegistro.ConteudoFormatado) & ")"
                    End If
                    Continue For

                End If

                ' Project/activity codes are matched with LIKE, with the field's start and end
                ' argument text around the escaped value.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.codigoProjetoAtividade) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodProjetoAtividadeRestos) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        ' For the EMPENHO table the new clause uses the cdProjetoAtividadeRestos
                        ' column, whichever of the two fields is filtered.
                        If parTabelaPrincipal = "EMPENHO" Then CampoOriginal = "cdProjetoAtividadeRestos"

                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & CampoOriginal & " LIKE " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.Conteudo) & objFiltroRegistro.Campo.IdFimArgumento
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento & ")"
                    End If
                    Continue For
                End If


                ' Action codes compare a text built from the row's numeric columns with the LIKE
                ' pattern returned by funObterSQLValorAcao. Each code becomes a parenthesised
                ' term, later codes are joined with OR, and the whole group is wrapped in ' And (
                ' ... )' after the loop.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoAcao) Then
                    NaturezaNivel = funObterSQLValorAcao(objFiltroRegistro.ConteudoFormatado)
                    If glfUtilizaSubProjetoSubAtividade Then
                        ' With sub-projects enabled, the text is destino padded to 1 digit,
                        ' projeto/atividade to 3 and sub-projeto to 3. Destino 2, projeto 15 and
                        ' sub-projeto 3 give '2015003'; LEFT with 9 keeps all seven characters.
                        StrSQLSubprojetoSubAtividade = " LEFT (RIGHT ('0' + CAST (" & _
                                                       parTabelaPrincipal & _
                                                       ".cdDestino AS VARCHAR ( 1 )), 1) + RIGHT ('000' + CAST (" & _
                                                       parTabelaPrincipal & _
                                                       ".cdProjetoAtividade AS VARCHAR ( 3 )), 3) + RIGHT ('000' + CAST (" & _
                                                       parTabelaPrincipal & _
                                                       ".cdSubprojetoSubatividade AS VARCHAR ( 3 )), 3), 9) LIKE " & _
                                                       NaturezaNivel
                    Else
                        ' Without sub-projects only destino and projeto/atividade are joined, so
                        ' the same row gives '2015'.
                        StrSQLSubprojetoSubAtividade = " LEFT (RIGHT ('0' + CAST (" & parTabelaPrincipal & ".cdDestino AS VARCHAR ( 1 )), 1) + RIGHT ('000' + CAST (" & parTabelaPrincipal & ".cdProjetoAtividade AS VARCHAR ( 3 )), 3) , 5) LIKE " & NaturezaNivel
                    End If

                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        ' Appends to the new row's dsSQL, so the first term opens with '    (' and
                        ' later ones with ' OR ('. Two codes give '    ( LEFT(...) LIKE a) OR (
                        ' LEFT(...) LIKE b)'.
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & "    ("
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " OR ("
                    End If
                    sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & StrSQLSubprojetoSubAtividade
                    sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ")"
                    Continue For
                End If

                ' Program filter: the column is the field's own nmCampo when querying
                ' MOVIMENTOCC_TCE or when a PPA version is set, and cdPrograma otherwise. The
                ' value is inserted unquoted, so it has to be numeric SQL text.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoPrograma) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "MOVIMENTOCC_TCE" _
                            OrElse glfNrVersaoPPA > 0 Then

                            sqlFiltro.FieldByName("dsSQL").AsString = String.Format(" AND {0}.{1} = {2}", parTabelaPrincipal, objFiltroRegistro.Campo.nmCampo, objFiltroRegistro.ConteudoFormatado)
                        Else
                            'A partir de 2017, alteramos o campo cdPrograma para uma constante;
                            sqlFiltro.FieldByName("dsSQL").AsString = String.Format(" AND {0}.cdPrograma = {1}", parTabelaPrincipal, objFiltroRegistro.ConteudoFormatado)
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                    End If
                    Continue For
                End If

                ' Same layout as the program filter, with cdSubPrograma as the fallback column.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoSubPrograma) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "MOVIMENTOCC_TCE" _
                            OrElse glfNrVersaoPPA > 0 Then

                            sqlFiltro.FieldByName("dsSQL").AsString = String.Format(" AND {0}.{1} = {2}", parTabelaPrincipal, objFiltroRegistro.Campo.nmCampo, objFiltroRegistro.ConteudoFormatado)
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = String.Format(" AND {0}.cdSubPrograma = {1}", parTabelaPrincipal, objFiltroRegistro.ConteudoFormatado)
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                    End If
                    Continue For

                End If

                ' SIOPS despesa filter. Before 2018 the fragment is a LIKE or sub-select over the
                ' relationship tables, and its form depends on parTipoConsulta. From 2018 on it is
                ' a comma list of external ids, turned into an IN subquery after the loop.
                ' Consulta types not listed here add no row before 2018.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesa_SIOPS_PORFuncao_Subfuncao_Programa_Acao_Despesa) Then

                    If glbExercicio < 2018 Then
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then


                            If parTipoConsulta = TipoConsultaFiltro.PorDespesaSecundaria Then
                                ' For secondary-expense queries only level-8 values add a
                                ' condition. The last character of the value becomes idnivel in
                                ' two sub-selects over rellrfgastossaude with idTipo 2: one for
                                ' the despesa itself and one for its secondary expenses. Values at
                                ' other levels are ignored.
                                If funRetornaNivel(objFiltroRegistro.ConteudoFormatado) = 8 Then
                                    sqlFiltro.Insert()
                                    sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                                    sqlFiltro.FieldByName("dsSQL").AsString = " AND (naturezadespesarelacsiops.cddespesa IN (SELECT cdreduzido"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM rellrfgastossaude"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " Where idTipo = 2"
                                    ' Right takes one character, so the level digit is assumed to
                                    ' be the final character of the formatted value.
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " UNION"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " SELECT ds.cddespesasecundaria"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM despesasecundaria ds"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " INNER JOIN rellrfgastossaude saude ON saude.cdreduzido = ds.cddespesa"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " WHERE idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND ds.cddespesasecundaria = naturezadespesarelacsiops.cddespesa))"


                                End If
                            ElseIf parTipoConsulta = TipoConsultaFiltro.PorSubAtividade OrElse parTipoConsulta = TipoConsultaFiltro.PorItemSubatividade OrElse parTipoConsulta = TipoConsultaFiltro.PorItemNota Then
                                sqlFiltro.Insert()
                                sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                                ' For sub-activity and item queries the value has its zeros
                                ' removed, is masked as #.#.##.##.##.## and is matched as a prefix
                                ' with %.
                                sqlFiltro.FieldByName("dsSQL").AsString = " AND (NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS like " & _
                                                                           funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaDespesaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"

                            ElseIf parTipoConsulta = TipoConsultaFiltro.OGU_Dotacao_Envio Then
                                ' Budget dispatch queries combine both forms: level 8 uses the
                                ' rellrfgastossaude sub-selects, and any other level uses the
                                ' masked prefix match.
                                If funRetornaNivel(objFiltroRegistro.ConteudoFormatado) = 8 Then

                                    sqlFiltro.Insert()
                                    sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                                    sqlFiltro.FieldByName("dsSQL").AsString = " AND (naturezadespesarelacsiops.cddespesa IN (SELECT cdreduzido"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM rellrfgastossaude"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " Where idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " UNION"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " SELECT ds.cddespesasecundaria"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM despesasecundaria ds"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " INNER JOIN rellrfgastossaude saude ON saude.cdreduzido = ds.cddespesa"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " WHERE idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND ds.cddespesasecundaria = naturezadespesarelacsiops.cddespesa))"
                                Else
                                    sqlFiltro.Insert()
                                    sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                                    sqlFiltro.FieldByName("dsSQL").AsString = " AND (NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS like " & funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaDespesaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"
                                End If

                            End If
                        Else

                            If parTipoConsulta = TipoConsultaFiltro.PorDespesaSecundaria Then
                                If funRetornaNivel(objFiltroRegistro.ConteudoFormatado) = 8 Then
                                    ' Extending an existing group: Mid drops only the final ')',
                                    ' which closes the outer '(', and leaves the first IN closed.
                                    ' The appended ' OR ... IN (...))' then closes both levels, so
                                    ' two level-8 values read ' AND (x IN (...) OR  x IN (...))'.
                                    sqlFiltro.FieldByName("dsSQL").AsString = Mid(sqlFiltro.FieldByName("dsSQL").AsString, 1, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " OR  naturezadespesarelacsiops.cddespesa IN (SELECT cdreduzido"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM rellrfgastossaude"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " Where idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " UNION"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " SELECT ds.cddespesasecundaria"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM despesasecundaria ds"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " INNER JOIN rellrfgastossaude saude ON saude.cdreduzido = ds.cddespesa"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " WHERE idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND ds.cddespesasecundaria = naturezadespesarelacsiops.cddespesa))"
                                End If
                            ElseIf parTipoConsulta = TipoConsultaFiltro.PorSubAtividade OrElse parTipoConsulta = TipoConsultaFiltro.PorItemSubatividade OrElse parTipoConsulta = TipoConsultaFiltro.PorItemNota Then
                                ' Dropping the last ')' reopens the outer group before the next OR
                                ' LIKE term, which closes it again.
                                sqlFiltro.FieldByName("dsSQL").AsString = Mid(sqlFiltro.FieldByName("dsSQL").AsString, 1, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                                sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " OR  NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS like " & _
                                                                           funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaDespesaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"
                            ElseIf parTipoConsulta = TipoConsultaFiltro.OGU_Dotacao_Envio Then

                                If funRetornaNivel(objFiltroRegistro.ConteudoFormatado) = 8 Then
                                    sqlFiltro.FieldByName("dsSQL").AsString = Mid(sqlFiltro.FieldByName("dsSQL").AsString, 1, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " OR  naturezadespesarelacsiops.cddespesa IN (SELECT cdreduzido"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM rellrfgastossaude"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " Where idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " UNION"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " SELECT ds.cddespesasecundaria"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " FROM despesasecundaria ds"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " INNER JOIN rellrfgastossaude saude ON saude.cdreduzido = ds.cddespesa"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= " WHERE idTipo = 2"
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND idnivel = " & Right(objFiltroRegistro.ConteudoFormatado, 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString &= "   AND ds.cddespesasecundaria = naturezadespesarelacsiops.cddespesa))"
                                Else
                                    sqlFiltro.FieldByName("dsSQL").AsString = Mid(sqlFiltro.FieldByName("dsSQL").AsString, 1, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                                    sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " OR  NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS like " & _
                                                                           funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaDespesaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"

                                End If
                            End If
                        End If
                    Else
                        ' From 2018 the row collects ids from funObterNaturezaDespesaExterna_ID
                        ' for SIOPS and MesReferencia, comma-separated and with no leading AND.
                        ' The wrap at the end of the method depends on this bare list.
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = funObterNaturezaDespesaExterna_ID(enuOrigemNatureza.Siops, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString &= "," & funObterNaturezaDespesaExterna_ID(enuOrigemNatureza.Siops, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                        End If
                    End If

                    Continue For

                End If

                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceita_SIOPS_PORFuncao_Subfuncao_Programa_Acao_Receita) Then

                    ' Receita SIOPS before 2018: a later value removes every ')' and appends an OR
                    ' term with its own closing ')'. So ' AND (... like a)' becomes ' AND (...
                    ' like a OR  ... like b)'.
                    If glbExercicio < 2018 Then
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND (NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS like " & funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaReceitaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " OR  NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS like " & _
                                                                        funSQLAjustaString(SULibrary.modSULIB.supEditaMascara(funRetornaNaturezaReceitaSemZeros(objFiltroRegistro.ConteudoFormatado), "#.#.##.##.##.##") & "%") & ")"
                        End If
                    Else
                        ' From 2018 receita mirrors the despesa case: a bare comma list of SIOPS
                        ' receita ids, completed by the IN wrapper after the loop.
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Siops, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString &= "," & funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Siops, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                        End If
                    End If


                    Continue For

                End If

                ' The LRF table filter writes the placeholder TABELA.CAMPO. The post-loop step
                ' replaces it twice, so the same values test both the main despesa and its
                ' secondary expenses. In the PdeDcDinamica form this field adds nothing.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.TabelaCampoLrf Then
                    If glfFormularioSistema <> Formularios.PdeDcDinamica Then
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND TABELA.CAMPO = " & objFiltroRegistro.ConteudoFormatado
                        Else
                            If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                            Else
                                sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                            End If
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                        End If
                    End If
                    Continue For
                End If

                ' Subject-group codes use the alias GA, which exists only in the
                ' DATAVIEW_GRUPO_ASSUNTO subquery added after the loop; repeated codes become an
                ' IN list.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.GrupoAssunto Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND GA.cdGrupoAssunto = " & objFiltroRegistro.ConteudoFormatado
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                    End If
                    Continue For
                End If

                ' Superavit indicator: for ordinary tables, value 1 maps to the code F and 2 to P.
                ' For CONTA the column is the numeric idIndicadorSuperavit, with 1 kept as 1 and 2
                ' mapped to 0.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.IndicadorSuperavitFinanceiro) Then
                    NaturezaSQL = ""
                    If objFiltroRegistro.ConteudoFormatado = "1" Then
                        NaturezaSQL = "F"
                    ElseIf objFiltroRegistro.ConteudoFormatado = "2" Then
                        NaturezaSQL = "P"
                    End If
                    ' For CONTA with value 1 or 2, a row is first inserted with '= 2'. The Locate
                    ' just below then finds it, and the merge branch turns it into a list. Value 1
                    ' gives 'IN ( 2, 1)' and value 2 gives 'IN ( 2, 0)'.
                    If parTabelaPrincipal = "CONTA" AndAlso (objFiltroRegistro.ConteudoFormatado = "1" Or objFiltroRegistro.ConteudoFormatado = "2") Then
                        ' The text '1' or '2' converts implicitly to the Short.
                        cdFonteRecurso = objFiltroRegistro.ConteudoFormatado
                        If objFiltroRegistro.ConteudoFormatado = "2" Then cdFonteRecurso = 0
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & ".idIndicadorSuperavit = 2"
                        End If
                    End If
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "CONTA" Then
                            ' Reached for CONTA only when the value was neither 1 nor 2, so the
                            ' comparison uses whatever cdFonteRecurso already holds.
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & ".idIndicadorSuperavit = " & cdFonteRecurso
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & objFiltroRegistro.Campo.nmCampo & " = " & objFiltroRegistro.Campo.IdInicioArgumento & NaturezaSQL & objFiltroRegistro.Campo.IdFimArgumento
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        If parTabelaPrincipal = "CONTA" Then
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & cdFonteRecurso & ")"
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & NaturezaSQL & objFiltroRegistro.Campo.IdFimArgumento & ")"
                        End If
                    End If
                    Continue For
                End If

                ' Source-of-funds codes filter ContaContabil.cdFonteRecurso, an alias provided by
                ' the EXISTS subquery over DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO added after the
                ' loop.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoFonte Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND ContaContabil.cdFonteRecurso = " & objFiltroRegistro.ConteudoFormatado
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                    End If
                    Continue For
                End If

                ' Record-type filter, skipped for CONTA. Each value is cast with CInt to
                ' enuFiltroTipoRegistro, which throws on non-numeric text, and
                ' clsFiltroTipoRegMovto turns it into a condition for the table.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.RestosAPagarNaturezaDespesaCategoriaReceita Then
                    If parTabelaPrincipal <> "CONTA" Then
                        StrSQLTipoRegistro = objTipoRegistroMovimentacao.fugConsulta_SQL_Tipo_Registro(CType(CInt(objFiltroRegistro.ConteudoFormatado), enuFiltroTipoRegistro), parTabelaPrincipal)
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            ' Square brackets mark the group so that a later value removes only
                            ' the closing ']' and leaves parentheses inside the conditions alone.
                            ' Trace: ' AND [A]', then ' AND [A OR B]', then ' AND (A OR B)' after
                            ' the loop.
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND [" & StrSQLTipoRegistro & "]"
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "]", "")
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & " OR " & StrSQLTipoRegistro & "]"
                        End If
                    End If
                    Continue For
                End If

                ' SIOPE receita: a comma list of external ids, completed later by the IN subquery
                ' from funSQLObterConsulta_NaturezaReceitaSIOPE_Relacionadas.
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceitaExecucaoOrcamentaria Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Siope, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString &= "," & funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Siope, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    End If
                    Continue For
                End If

                ' A bare comma list of Sigfis despesa ids for this numeric field id; the row
                ' becomes SQL only through the matching wrap after the loop.
                If objFiltroRegistro.Campo.idCampo = 9139 Then 'NaturezaDespesaExecucaoOrcamentaria
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = funObterNaturezaDespesaExterna_ID(enuOrigemNatureza.Sigfis, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString &= "," & funObterNaturezaDespesaExterna_ID(enuOrigemNatureza.Sigfis, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    End If
                    Continue For
                End If

                ' Sigfis receita ids, stored and completed the same way as the despesa list above.
                If objFiltroRegistro.Campo.idCampo = 9140 Then 'NaturezaReceitaExecucaoOrcamentaria
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Sigfis, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString &= "," & funObterNaturezaReceitaExterna_ID(enuOrigemNatureza.Sigfis, objFiltroRegistro.ConteudoFormatado, MesReferencia)
                    End If
                    Continue For
                End If

                ' Quoted, escaped literals joined by commas, such as 'a','b'. They form the
                ' argument list of the fonte destinação subquery after the loop.
                If (objFiltroRegistro.Campo.idCampo = 9141) Then 'FonteDestinacao
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = "'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ",'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    End If
                    Continue For
                End If

                ' SICONFI codes, government action types and complemento identifiers are stored
                ' the same way: quoted literals separated by commas, each field in its own row
                ' until wrapped.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.FonteDestinacaoSICONFI) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaReceitaSICONFI) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaDespesaSICONFI) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.TipoAcaoDefinidaPelaPortariaConjunta) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.COMPLEMENTO_FONTE) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Identificador_Usp_Sup) Or _
                    (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Identificador_Uso_Fonte_Tce) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString = "'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ",'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    End If
                    Continue For
                End If

                ' In the PdeDcDinamica form, creditor and empenho-type values are stored unquoted
                ' and comma-joined. The wraps after the loop place them in IN lists over Empenho,
                ' correlated with the alias SDESP, which the outer query has to provide.
                If glfFormularioSistema = Formularios.PdeDcDinamica Then
                    If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Favorecido) Or (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NUGED_Empenho) Then
                        If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                            sqlFiltro.Insert()
                            sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                            sqlFiltro.FieldByName("dsSQL").AsString = objFiltroRegistro.ConteudoFormatado
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & "," & objFiltroRegistro.ConteudoFormatado
                        End If
                        Continue For
                    End If
                End If

                ' ** ano ** 
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.AnoDoEmprestimo) Then
                    ' Year filter: the clause is rewritten for every value, so with several years
                    ' only the last one remains, compared as YEAR(column) = value.
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                    End If
                    sqlFiltro.FieldByName("dsSQL").AsString = " AND YEAR(" & parTabelaPrincipal & "." & objFiltroRegistro.Campo.nmCampo & ") = " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento
                    Continue For
                End If

                ' The contract filter compares the text year + '/' + number with the quoted value,
                ' so contract 15 is matched by a value ending in '/15'. A third or later value
                ' strips only the final character with Left, because Replace would also delete the
                ' parentheses of CAST and VARCHAR(4).
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Contrato) Then
                    NaturezaNivel = "'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo

                        sqlFiltro.FieldByName("dsSQL").AsString = " AND CAST(" & parTabelaPrincipal & ".dtAnoContrato AS VARCHAR(4)) + '/' + " & parTabelaPrincipal & ".nrContrato = " & NaturezaNivel
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Left(sqlFiltro.FieldByName("dsSQL").AsString, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & NaturezaNivel & ")"
                    End If
                    Continue For
                End If

                ' Agreement filter: same as contracts, with the year taken from dtConvenio and the
                ' number from cdConvenio.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Convenios) Then
                    NaturezaNivel = "'" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo

                        sqlFiltro.FieldByName("dsSQL").AsString = " AND CAST(YEAR(" & parTabelaPrincipal & ".dtConvenio) AS VARCHAR(4)) + '/' + " & parTabelaPrincipal & ".cdConvenio = " & NaturezaNivel
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Left(sqlFiltro.FieldByName("dsSQL").AsString, Len(sqlFiltro.FieldByName("dsSQL").AsString) - 1)
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & NaturezaNivel & ")"
                    End If
                    Continue For
                End If

                ' Amendment number: the column becomes NUMERO_TERMO_ADITIVO when the original
                ' table is MOVIMENTOCC_TCE. Monetary values swap the decimal comma for a point, so
                ' '10,50' is sent as 10.50.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NumeroAditivo) Then
                    CampoOriginal = IIf(UCase(TabelaPrincipalOriginal) = "MOVIMENTOCC_TCE", "NUMERO_TERMO_ADITIVO", objFiltroRegistro.Campo.nmCampo)
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If objFiltroRegistro.Campo.TipoDadoCampo = enuTipoDadoCampo.Monetario Then
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & CampoOriginal & " = " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(Replace(objFiltroRegistro.ConteudoFormatado, ",", ".")) & objFiltroRegistro.Campo.IdFimArgumento
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & CampoOriginal & " = " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        If objFiltroRegistro.Campo.TipoDadoCampo = enuTipoDadoCampo.Monetario Then
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(Replace(objFiltroRegistro.ConteudoFormatado, ",", ".")) & objFiltroRegistro.Campo.IdFimArgumento & ")"
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento & ")"
                        End If
                    End If
                    Continue For
                End If

                ' Bank code: MOVIMENTOCC_TCE has its own cdBanco column, and other tables use the
                ' ContaBanco alias, which the outer query has to join.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoBanco) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "MOVIMENTOCC_TCE" Then
                            sqlFiltro.FieldByName("dsSQL").AsString = " And " & parTabelaPrincipal & ".cdBanco = " & objFiltroRegistro.ConteudoFormatado
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = " And ContaBanco.cdBanco = " & objFiltroRegistro.ConteudoFormatado
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.ConteudoFormatado & ")"
                    End If
                    Continue For
                End If


                ' Agency code: everything from the first '-' on is dropped, so '1234-5' gives
                ' 1234. Assigning non-numeric text to the Integer throws an InvalidCastException.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoAgencia) Then
                    Dim cdAgencia As Integer
                    If InStr(1, objFiltroRegistro.ConteudoFormatado, "-") > 0 Then
                        cdAgencia = Mid(objFiltroRegistro.ConteudoFormatado, 1, InStr(1, objFiltroRegistro.ConteudoFormatado, "-") - 1)
                    Else
                        cdAgencia = objFiltroRegistro.ConteudoFormatado
                    End If
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "MOVIMENTOCC_TCE" Then
                            ' For MOVIMENTOCC_TCE the stored agency text is cut the same way in
                            ' SQL. For '1234-5', CHARINDEX returns 5, and SUBSTRING from 0 with
                            ' length 5 yields '1234', which is cast to INT.
                            sqlFiltro.FieldByName("dsSQL").AsString = " And CAST(CASE WHEN CHARINDEX('-'," & parTabelaPrincipal & ".cdAgencia,0) <> 0 THEN SUBSTRING(" & parTabelaPrincipal & ".cdAgencia,0,CHARINDEX('-'," & parTabelaPrincipal & ".cdAgencia,0)) ELSE " & parTabelaPrincipal & ".cdAgencia END AS INT) = " & cdAgencia
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = " And ContaBanco.cdAgencia = " & cdAgencia
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                        Else
                            ' Only the last character is removed, because the CASE/CAST expression
                            ' contains parentheses that Replace would delete.
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString.Substring(0, sqlFiltro.FieldByName("dsSQL").AsString.Length - 1)
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & cdAgencia & ")"
                    End If
                    Continue For
                End If

                ' Current-account filter: outside MOVIMENTOCC_TCE the account and check digit are
                ' joined with '-', so the value must be written like '123-4'.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.CodigoContaCorrente) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        If parTabelaPrincipal = "MOVIMENTOCC_TCE" Then
                            sqlFiltro.FieldByName("dsSQL").AsString = " And " & parTabelaPrincipal & ".cdContaCorrente = '" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = " And CONCAT(ContaBanco.cdContaCorrente,'-',ContaBanco.dgContaCorrente) = '" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "'"
                        End If
                    Else
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString.Substring(0, sqlFiltro.FieldByName("dsSQL").AsString.Length - 1)
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", '" & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & "')"
                    End If
                    Continue For
                End If

                ' Boolean variation flag: 'S' in the raw Conteudo becomes -1 and anything else 0,
                ' placed between the field's start and end argument text. Only the first record
                ' creates the clause; later records of this field change nothing.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.VariacaoPatrimonialDiminutiva_Aumentativa_Analitica) Then
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                        sqlFiltro.FieldByName("dsSQL").AsString &= String.Format(
                            " AND {0}.{1}{2}={3} {4}{5}",
                            parTabelaPrincipal,
                            objFiltroRegistro.Campo.PrefixoCampo,
                            objFiltroRegistro.Campo.nmCampo,
                            objFiltroRegistro.Campo.IdInicioArgumento,
                            If(objFiltroRegistro.Conteudo = "S", -1, 0),
                            objFiltroRegistro.Campo.IdFimArgumento
                            )
                    End If
                    Continue For
                End If

                ' Category/specification filter: the value, with zeroed analytic levels removed,
                ' is placed between the start and end argument text, and IdArgumento supplies the
                ' operator between column and value.
                If (objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.NaturezaAnaliticaCategorias_Especificacoes) Then
                    NaturezaSQL = String.Format("{0}{1}{2}", objFiltroRegistro.Campo.IdInicioArgumento, _
                                                         funTextoLiteralSQL(funRetiraNivelAnaliticoZerado(objFiltroRegistro.ConteudoFormatado)), _
                                                         objFiltroRegistro.Campo.IdFimArgumento)
                    CampoOriginal = String.Format("{0}.{1}", parTabelaPrincipal, _
                                                         objFiltroRegistro.Campo.nmCampo)
                    If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                        sqlFiltro.Insert()
                        sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo

                        sqlFiltro.FieldByName("dsSQL").AsString = String.Format(
                            " AND {0}{1}{2}",
                            CampoOriginal,
                            objFiltroRegistro.Campo.IdArgumento,
                            NaturezaSQL
                            )
                    Else
                        ' The OR group opens only when the first clause reads 'AND column like',
                        ' that is, when IdArgumento begins with ' like'. Otherwise every ')' is
                        ' removed and an OR term with a closing ')' is appended.
                        If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, String.Format("AND {0} like", CampoOriginal)) > 0 Then
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(
                                sqlFiltro.FieldByName("dsSQL").AsString,
                                String.Format("AND {0} like", CampoOriginal),
                                String.Format("AND ({0} like ", CampoOriginal)
                                )
                        Else
                            sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                        End If
                        sqlFiltro.FieldByName("dsSQL").AsString &= String.Format(
                            " OR {0}{1}{2})",
                            CampoOriginal,
                            objFiltroRegistro.Campo.IdArgumento,
                            NaturezaSQL
                        )
                    End If
                    Continue For
                End If

                ' Default rule for any field not claimed above. The first value gives 'T.column =
                ' value', with argument delimiters and escaped quotes. Later values turn it into
                ' an IN list, so '= 'a'' becomes 'IN ( 'a', 'b')'.
                If Not sqlFiltro.Locate("idCampo", objFiltroRegistro.Campo.idCampo) Then
                    sqlFiltro.Insert()
                    sqlFiltro.FieldByName("idCampo").AsInteger = objFiltroRegistro.Campo.idCampo
                    ' Monetary values have the decimal comma replaced by a point before escaping,
                    ' so '10,50' is compared as 10.50.
                    If objFiltroRegistro.Campo.TipoDadoCampo = enuTipoDadoCampo.Monetario Then
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & objFiltroRegistro.Campo.nmCampo & " = " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(Replace(objFiltroRegistro.ConteudoFormatado, ",", ".")) & objFiltroRegistro.Campo.IdFimArgumento
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & objFiltroRegistro.Campo.nmCampo & " = " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento
                    End If
                Else
                    If InStr(1, sqlFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                        sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = Replace(sqlFiltro.FieldByName("dsSQL").AsString, ")", "")
                    End If
                    If objFiltroRegistro.Campo.TipoDadoCampo = enuTipoDadoCampo.Monetario Then
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(Replace(objFiltroRegistro.ConteudoFormatado, ",", ".")) & objFiltroRegistro.Campo.IdFimArgumento & ")"
                    Else
                        sqlFiltro.FieldByName("dsSQL").AsString = sqlFiltro.FieldByName("dsSQL").AsString & ", " & objFiltroRegistro.Campo.IdInicioArgumento & funTextoLiteralSQL(objFiltroRegistro.ConteudoFormatado) & objFiltroRegistro.Campo.IdFimArgumento & ")"
                    End If
                End If

            Next
        End With
        ' Releases the last record reference; the wraps below work only on sqlFiltro.
        objFiltroRegistro = Nothing

        ' Post-loop wraps: each Locate moves to a field's row and replaces its fragment with a
        ' full subquery that contains it. A field with stored values but no wrap here would be
        ' output as its raw fragment.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaAnaliticaCategoria) Then
            ' Despesa hierarchy: the main table's idNaturezaDespesa must have an ancestor among
            ' the chosen ids, with the PPA database name prefixed by glbPrefixoPPA.
            sqlNivel = " AND EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa "
            sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Receita hierarchy prefix match. For PorCodigoOrigem the main table is linked through
        ' RECEITA by cdReceita and cdUnidadeGestora instead of its own idNaturezaReceita.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceitaAnaliticaCategoria) Then
            sqlNivel = " AND EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita "
            sqlNivel = sqlNivel & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NaturezaReceitaPai ON (NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai)"
            If parTipoConsulta = TipoConsultaFiltro.PorCodigoOrigem Then
                sqlNivel = sqlNivel & " INNER JOIN RECEITA ON (Receita.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita)"
                sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".cdReceita = Receita.cdReceita"
                sqlNivel = sqlNivel & "   AND " & parTabelaPrincipal & ".cdUnidadeGestora = Receita.cdUnidadeGestora"
            Else
                sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita"
            End If
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Synthetic receita codes become a NOT EXISTS, so rows whose natureza has an ancestor
        ' matching any chosen prefix are excluded.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceitaSintetica) Then
            sqlNivel = " And Not EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita, "
            sqlNivel = sqlNivel & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NaturezaReceitaPai"
            sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita"
            sqlNivel = sqlNivel & "   And NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Synthetic despesa codes are excluded the same way. Because of OrElse, the row that gets
        ' wrapped is the first of the two ids that Locate finds.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaSintetica) OrElse sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaSinteticaCategoria) Then
            sqlNivel = " And Not EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa, "
            sqlNivel = sqlNivel & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa NaturezaDespesaPai"
            sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa"
            sqlNivel = sqlNivel & "   And NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceitaOriginal) Then
            sqlNivel = " And EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita "
            sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaReceitaOriginal = PPAHierarquiaNaturezaReceita.idNaturezaReceita"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If
        ' The chart hierarchy is joined on cdContaContabilPai, and the row's fragment sits between
        ' that join and the link to the main table's cdContaContabil, so it has to begin with AND.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoContabil) OrElse sqlFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoContabil_Istema_Contabil_Analitica) _
          OrElse sqlFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoContabil_RSP) Then
            sqlNivel = " And EXISTS ("
            sqlNivel = sqlNivel & " SELECT 1 "
            sqlNivel = sqlNivel & "   FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PPAPlanoConta,"
            sqlNivel = sqlNivel & "        " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta PPAHierarquiaPlanoConta"
            sqlNivel = sqlNivel & "  WHERE PPAPlanoConta.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabilPai"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & "    And PPAHierarquiaPlanoConta.cdContaContabil = " & parTabelaPrincipal & ".cdContaContabil"
            sqlNivel = sqlNivel & " )"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If
        ' Same subquery as the accounting codes but negated, so movements whose account descends
        ' from a matching code are left out.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.MovimentoNaturezaAnaliticaCategoria) Then
            sqlNivel = " And Not EXISTS ("
            sqlNivel = sqlNivel & " SELECT 1 "
            sqlNivel = sqlNivel & "   FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PPAPlanoConta,"
            sqlNivel = sqlNivel & "        " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta PPAHierarquiaPlanoConta"
            sqlNivel = sqlNivel & "  WHERE PPAPlanoConta.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabilPai"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & "    And PPAHierarquiaPlanoConta.cdContaContabil = " & parTabelaPrincipal & ".cdContaContabil"
            sqlNivel = sqlNivel & " )"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If
        ' Keeps rows whose idNaturezaDespesaOriginal has an ancestor among the ids collected for
        ' NaturezaDespesaOriginal.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaOriginal) Then
            sqlNivel = " And EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa "
            sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".idNaturezaDespesaOriginal = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Before 2018 the SIOPS despesa fragment goes into an EXISTS over the relationship and
        ' SIOPS tables. It keeps codes with idSituacao 0, links from glbExercicio, and the latest
        ' vigencia on or before the first day of MesReferencia; month 3 passes '01/3/' plus the
        ' year to funSQLAjustaData.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesa_SIOPS_PORFuncao_Subfuncao_Programa_Acao_Despesa) Then
            If glbExercicio < 2018 Then
                sqlNivel = " And EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS NaturezaDespesaRelacSIOPS, "
                sqlNivel = sqlNivel & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NaturezaDespesaSIOPS"
                sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
                sqlNivel = sqlNivel & "   And NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
                sqlNivel = sqlNivel & "   And NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS "
                sqlNivel = sqlNivel & "   And NaturezaDespesaSIOPS.idSituacao = 0"
                sqlNivel = sqlNivel & "   And year(NaturezaDespesaRelacSIOPS.dtvigencia) = " & glbExercicio
                sqlNivel = sqlNivel & "   And NaturezaDespesaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                sqlNivel = sqlNivel & "                                            FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
                sqlNivel = sqlNivel & "                                           WHERE aux.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS"
                sqlNivel = sqlNivel & "                                             And aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
                sqlNivel = sqlNivel & "                                             And aux.dtVigencia <= " & funSQLAjustaData("01/" & CStr(MesReferencia) & "/" & glbExercicio) & ")"
                sqlNivel = sqlNivel & "   And NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                sqlNivel = sqlNivel & "                                                                FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                sqlNivel = sqlNivel & "                                                               WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & CStr(MesReferencia) & "/" & glbExercicio) & ")"
                sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
                ' The trailing check keeps only despesas linked to rellrfgastossaude with idTipo
                ' 2, either as the child of a principal despesa or as a despesa that has no
                ' children of its own.
                sqlNivel = sqlNivel & "   And (SELECT TOP 1 1"
                sqlNivel = sqlNivel & "        FROM RelLRFGastosSaude"
                sqlNivel = sqlNivel & "        INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA "
                sqlNivel = sqlNivel & "           ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
                sqlNivel = sqlNivel & "            And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal = - 1"
                sqlNivel = sqlNivel & "            And RelLRFGastosSaude.idTipo = 2)"
                sqlNivel = sqlNivel & "        INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO "
                sqlNivel = sqlNivel & "           ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = FILHO.cddespesaprincipal"
                sqlNivel = sqlNivel & "            And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = FILHO.cdUnidadeGestora)"
                sqlNivel = sqlNivel & "        WHERE FILHO.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
                sqlNivel = sqlNivel & "        UNION"
                sqlNivel = sqlNivel & "        SELECT TOP 1 1"
                sqlNivel = sqlNivel & "        FROM RelLRFGastosSaude"
                sqlNivel = sqlNivel & "        INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA "
                sqlNivel = sqlNivel & "          ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
                sqlNivel = sqlNivel & "           And RelLRFGastosSaude.idTipo = 2)"
                sqlNivel = sqlNivel & "        WHERE DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
                sqlNivel = sqlNivel & "          And (SELECT TOP 1 1"
                sqlNivel = sqlNivel & "               FROM DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
                sqlNivel = sqlNivel & "               WHERE FILHO.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
                sqlNivel = sqlNivel & "                 And FILHO.cddespesaprincipal = DATAVIEW_DESPESA_DESPESASECUNDARIA.cddespesa"
                sqlNivel = sqlNivel & "              ) Is NULL"
                sqlNivel = sqlNivel & "        ) Is Not NULL"
                sqlNivel = sqlNivel & ")"
            Else
                ' From 2018 the bare id list goes to
                ' funSQLObterConsulta_NaturezaDespesaSIOPS_Relacionadas, and idNaturezaDespesa is
                ' tested with IN against the query it returns.
                sqlNivel = " AND " & parTabelaPrincipal & ".idNaturezaDespesa IN "
                sqlNivel = sqlNivel & "("
                sqlNivel = sqlNivel & funSQLObterConsulta_NaturezaDespesaSIOPS_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
                sqlNivel = sqlNivel & ")"

            End If
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Receita SIOPS uses the same vigencia rules without the health-expense check, and from
        ' 2018 an IN over the related receita ids.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceita_SIOPS_PORFuncao_Subfuncao_Programa_Acao_Receita) Then
            If glbExercicio < 2018 Then
                sqlNivel = " And EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaRelacSIOPS NaturezaReceitaRelacSIOPS, "
                sqlNivel = sqlNivel & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaSIOPS NaturezaReceitaSIOPS"
                sqlNivel = sqlNivel & " WHERE " & parTabelaPrincipal & ".cdReceita = NaturezaReceitaRelacSIOPS.cdReceita"
                sqlNivel = sqlNivel & "   And NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
                sqlNivel = sqlNivel & "   And NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS "
                sqlNivel = sqlNivel & "   And NaturezaReceitaSIOPS.idSituacao = 0"
                sqlNivel = sqlNivel & "   And year(NaturezaReceitaRelacSIOPS.dtvigencia) = " & glbExercicio
                sqlNivel = sqlNivel & "   And NaturezaReceitaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
                sqlNivel = sqlNivel & "                                            FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaSIOPS aux"
                sqlNivel = sqlNivel & "                                           WHERE aux.cdNaturezaReceitaSIOPS = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS"
                sqlNivel = sqlNivel & "                                             And aux.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
                sqlNivel = sqlNivel & "                                             And aux.dtVigencia <= " & funSQLAjustaData("01/" & CStr(MesReferencia) & "/" & glbExercicio) & ")"
                sqlNivel = sqlNivel & "   And NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                sqlNivel = sqlNivel & "                                                                FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                sqlNivel = sqlNivel & "                                                               WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & CStr(MesReferencia) & "/" & glbExercicio) & ")"
                sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
                sqlNivel = sqlNivel & ")"
            Else
                sqlNivel = " And " & parTabelaPrincipal & ".idNaturezaReceita IN "
                sqlNivel = sqlNivel & "("
                sqlNivel = sqlNivel & funSQLObterConsulta_NaturezaReceitaSIOPS_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
                sqlNivel = sqlNivel & ")"
            End If

            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.TabelaCampoLrf) Then
            ' Trace for value 5 on table DESPESA: ' And ( 1 = 1  AND DESPESA.cdDespesa = 5 Or
            ' EXISTS (SELECT 1 FROM DespesaSecundaria WHERE ... = DESPESA.cdDespesa AND
            ' DespesaSecundaria.cdDespesa = 5))'. AND binds before OR, so either the despesa
            ' itself or its secondary link can match.
            sqlNivel = " And ( 1 = 1 " & Replace(sqlFiltro.FieldByName("dsSQL").AsString, "TABELA.CAMPO", parTabelaPrincipal & ".cdDespesa")
            sqlNivel = sqlNivel & " Or EXISTS (SELECT 1 FROM DespesaSecundaria"
            sqlNivel = sqlNivel & "             WHERE DespesaSecundaria.cdDespesaSecundaria = " & parTabelaPrincipal & ".cdDespesa"
            sqlNivel = sqlNivel & Replace(sqlFiltro.FieldByName("dsSQL").AsString, "TABELA.CAMPO", "DespesaSecundaria.cdDespesa") & ")"
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Provides the GA alias used by the subject-group fragment and ties it to the main table
        ' through cdContaContabil.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.GrupoAssunto) Then
            sqlNivel = " And EXISTS ("
            sqlNivel = sqlNivel & " SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO GA"
            sqlNivel = sqlNivel & "  WHERE GA.cdContaContabil = " & parTabelaPrincipal & ".cdContaContabil"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Provides the ContaContabil alias used by the source-of-funds fragment, linked by
        ' cdContaContabil.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoFonte) Then
            sqlNivel = " And EXISTS ("
            sqlNivel = sqlNivel & " SELECT 1 FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil"
            sqlNivel = sqlNivel & "  WHERE ContaContabil.cdContaContabil = " & parTabelaPrincipal & ".cdContaContabil"
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Turns the bracket markers used while merging record types into real parentheses. The
        ' CONTA test matches the loop, which never creates these rows for that table.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.RestosAPagarNaturezaDespesaCategoriaReceita) AndAlso UCase(parTabelaPrincipal) <> "CONTA" Then
            sqlNivel = sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = Replace(sqlNivel, "[", "(")
            sqlNivel = Replace(sqlNivel, "]", ")")
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' The SIOPE, Sigfis, fonte destinação and SICONFI lists each become an IN over a helper
        ' query built from the list and MesReferencia. These fragments start with 'And' with no
        ' leading space; the final join supplies it.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceitaExecucaoOrcamentaria) Then
            sqlNivel = "And " & parTabelaPrincipal & ".idNaturezaReceita IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_NaturezaReceitaSIOPE_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If


        ' Sigfis despesa ids become an IN filter on the main table's idNaturezaDespesa.
        If sqlFiltro.Locate("idCampo", 9139) Then 'NaturezaDespesaExecucaoOrcamentaria
            sqlNivel = "And " & parTabelaPrincipal & ".idNaturezaDespesa IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_NaturezaDespesaSIGFIS_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' Sigfis receita ids become an IN filter on the main table's idNaturezaReceita.
        If sqlFiltro.Locate("idCampo", 9140) Then  'NaturezaReceitaExecucaoOrcamentaria
            sqlNivel = "And " & parTabelaPrincipal & ".idNaturezaReceita IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_NaturezaReceitaSIGFIS_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' The quoted fonte list goes to its helper query, and cdFonteRecurso must be IN the
        ' result.
        If sqlFiltro.Locate("idCampo", 9141) Then 'FonteDestinacao
            sqlNivel = "And " & parTabelaPrincipal & ".cdFonteRecurso IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_FonteDestinacao_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If


        ' Creditor and empenho-type lists are tested on the Empenho row matched to SDESP by
        ' unidade gestora, year and number.
        If glfFormularioSistema = Formularios.PdeDcDinamica Then
            If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.Favorecido) Then
                sqlNivel = "And EXISTS ( "
                sqlNivel = sqlNivel & " SELECT 1 FROM Empenho"
                sqlNivel = sqlNivel & "  WHERE Empenho.cdUnidadeGestora = SDESP.cdUnidadeGestora"
                sqlNivel = sqlNivel & "    And Empenho.dtAnoEmissao = SDESP.dtAnoEmissao"
                sqlNivel = sqlNivel & "    And Empenho.nrEmpenho = SDESP.nrEmpenho"
                sqlNivel = sqlNivel & "    And Empenho.cdFornecedor IN (" & sqlFiltro.FieldByName("dsSQL").AsString & ")"
                sqlNivel = sqlNivel & " ) "
                sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
            End If

            If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NUGED_Empenho) Then
                sqlNivel = "And EXISTS ( "
                sqlNivel = sqlNivel & " SELECT 1 FROM Empenho"
                sqlNivel = sqlNivel & "  WHERE Empenho.cdUnidadeGestora = SDESP.cdUnidadeGestora"
                sqlNivel = sqlNivel & "    And Empenho.dtAnoEmissao = SDESP.dtAnoEmissao"
                sqlNivel = sqlNivel & "    And Empenho.nrEmpenho = SDESP.nrEmpenho"
                sqlNivel = sqlNivel & "    And Empenho.cdTipoEmpenho IN (" & sqlFiltro.FieldByName("dsSQL").AsString & ")"
                sqlNivel = sqlNivel & " ) "
                sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
            End If

        End If
        ' SICONFI fonte, receita and despesa lists filter ID_FONTEDESTINACAO, ID_NATUREZA_RECEITA
        ' and ID_NATUREZA_DESPESA of the main table through their helper queries.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.FonteDestinacaoSICONFI) Then
            sqlNivel = "And " & parTabelaPrincipal & ".ID_FONTEDESTINACAO IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas(sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaReceitaSICONFI) Then
            sqlNivel = "And " & parTabelaPrincipal & ".ID_NATUREZA_RECEITA IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_NaturezasSICONFI_Relacionadas(enuTipoNatureza.Receita, sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaSICONFI) Then
            sqlNivel = "And " & parTabelaPrincipal & ".ID_NATUREZA_DESPESA IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & funSQLObterConsulta_NaturezasSICONFI_Relacionadas(enuTipoNatureza.Despesa, sqlFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            sqlNivel = sqlNivel & ")"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If


        ' Action types: the quoted codes are matched against TIPO_ACAO_GOVERNO through
        ' ProjetoAtividade, joined on destino, projeto/atividade and sub-projeto.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.TipoAcaoDefinidaPelaPortariaConjunta) Then
            sqlNivel = "And EXISTS ( SELECT 1 FROM ProjetoAtividade PA "
            sqlNivel = sqlNivel & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.TIPO_ACAO_GOVERNO TIPO ON TIPO.ID = PA.ID_TIPO_ACAO_GOVERNO"
            sqlNivel = sqlNivel & " WHERE PA.cdDestino = " & parTabelaPrincipal & ".cdDestino"
            sqlNivel = sqlNivel & " And PA.cdProjetoAtividade = " & parTabelaPrincipal & ".cdProjetoAtividade"
            sqlNivel = sqlNivel & " And PA.cdSubProjetoSubAtividade = " & parTabelaPrincipal & ".cdSubProjetoSubAtividade"
            sqlNivel = sqlNivel & " And TIPO.CODIGO IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & "))"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If


        ' Complemento identifiers: the quoted list is matched against
        ' COMPLEMENTO_FONTE.CD_COMPLEMENTO for the main table's ID_COMPLEMENTO_FONTE. Because of
        ' OrElse, the row wrapped is the first of the three that Locate finds.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.COMPLEMENTO_FONTE) OrElse sqlFiltro.Locate("idCampo", enuCamposDoFiltro.Identificador_Usp_Sup) _
        OrElse sqlFiltro.Locate("idCampo", enuCamposDoFiltro.Identificador_Uso_Fonte_Tce) Then

            sqlNivel = "AND EXISTS ( SELECT 1"
            sqlNivel = sqlNivel & "              FROM " & glbPrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE COMPLEMENTO_FONTE"
            sqlNivel = sqlNivel & "              WHERE COMPLEMENTO_FONTE.ID = " & parTabelaPrincipal & ".ID_COMPLEMENTO_FONTE"
            sqlNivel = sqlNivel & "                AND COMPLEMENTO_FONTE.CD_COMPLEMENTO IN "
            sqlNivel = sqlNivel & "("
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & "))"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If

        ' The OR group of action terms is enclosed in ' And ( ... )' so that it combines with the
        ' other conditions as one unit.
        If sqlFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoAcao) Then
            sqlNivel = " And ("
            sqlNivel = sqlNivel & sqlFiltro.FieldByName("dsSQL").AsString
            sqlNivel = sqlNivel & "     )"
            sqlFiltro.FieldByName("dsSQL").AsString = sqlNivel
        End If


        ' Final join: rows are read from the first, in container order, and each fragment gets a
        ' leading space. The result therefore starts with a space and can be appended after an
        ' existing condition.
        Dim sqlFiltroRetorno As New StringBuilder("")
        sqlFiltro.MoveFirst()
        Do While Not sqlFiltro.EOF
            sqlFiltroRetorno.Append(" ").Append(sqlFiltro.FieldByName("dsSQL").AsString)
            sqlFiltro.MoveNext()
        Loop

        fugRetornaSQLFiltro = sqlFiltroRetorno.ToString
' Early exits jump here and skip the join, returning whatever value was last assigned to the
' function name.
SaiFuncaoGeraSQL:
    End Function

    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal by doubling each quote, so a'b becomes a''b.
    ''' It does not add the surrounding quotes; callers or the field's argument text supply them.
    ''' </summary>
    Private Function funTextoLiteralSQL(ByVal parValor As String) As String
        Return Replace(parValor, "'", "''")
    End Function

End Class
