' Runs validation checks over revenue and expense registrations and prints any inconsistencies
' into a report. The revenue-type check queries the movement database directly. The two duplicate
' checks read lists from ReceitaSRV and DespesaSRV and print one row per record under a column
' header. Before opening a report, the code points the glbDatabase and glbDataBaseODBC globals at
' the CP connection when SISTEMA_ENTRADA is "ORcetil", then points them back at the OR connection,
' so the report routines see CP while later code sees OR. Results come back through a Boolean
' return value, a ByRef message or a ByRef error flag; the duplicate checks throw only when the
' report cannot be opened.
Option Strict Off
Imports CP.Relatorios
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.CP.Aplicacao
Imports System.Linq

''' <summary>
''' Holds no fields; every method works through the shared report buffer and the database globals of
''' the imported modules.
''' </summary>
Public Class VerificaInconsistenciasSRV
    ''' <summary>
    ''' Opens report parcdRelatorio with a header made of the state name, the report name indented
    ''' by ten spaces and the prefecture name, and returns whether supInicializaRelatorio accepted
    ''' it.
    ''' </summary>
    Private Function funChamaTelaImpressao(ByVal parcdRelatorio As Short, ByVal parNomeRelatorio As String) As Boolean
        ' Report initialization has to run against the CP database when entry came through
        ' ORcetil, so the globals are switched before the call.
        If SISTEMA_ENTRADA = "ORcetil" Then
            glbDatabase = glbDatabaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        If Not supInicializaRelatorio(parcdRelatorio, "<@ " & glbnmEstado & "@><@ " & Space(10) & _
            parNomeRelatorio & "@><@ " & glbnmPrefeitura & "@><1/6>") Then

            ' On failure the globals are set to the OR connection whatever SISTEMA_ENTRADA is, so
            ' the caller always resumes on OR.
            glbDatabase = glbDataBaseOR
            glbDataBaseODBC = glbDataBaseORODBC
            Return False
        Else
            ' On success OR is restored only for ORcetil entry, matching the switch made above.
            If SISTEMA_ENTRADA = "ORcetil" Then
                glbDatabase = glbDataBaseOR
                glbDataBaseODBC = glbDataBaseORODBC
            End If
            Return True
        End If
    End Function

    'Returns True se validou com sucesso, False se Deu erro

    Public Function ImprimeValidacaoReceitaMultaJurosDuplicado(ByVal parChamaTelaImpressao As Boolean, _
                                            ByRef parMensagem As String) As Boolean
        ' The recordset is opened by supConsultaSQL below and closed on each path that gets past
        ' the query.
        Dim rsRecMulta As DAORecordset
        Dim strCdNaturezaAtual As String = ""
        ' Collects the message handed back through parMensagem; whether it is empty decides the
        ' return value.
        Dim strLinha As New AutoStringBuilder

        ' Exercises up to and including 2018 skip the check and count as valid, e.g. glbExercicio
        ' = 2018 returns True without querying.
        If glbExercicio <= 2018 Then
            Return True
        End If

        ' Four UNIONed selects find conflicting revenue types in both directions: type 2 against 5
        ' or 6, and type 4 against 7 or 8, where both revenues share category levels 1 to 6,
        ' cdFonteRecurso and cdAplicacao. For example, a type 2 revenue with a type 5 sibling puts
        ' both rows in the result. UNION drops repeated rows, and the result is ordered by
        ' cdNaturezaReceita.
        If Not supConsultaSQL(CStr(CType( _
              "SELECT R1.cdUnidadeGestora, R1.cdReceita, cdNaturezaReceita, dsNaturezaReceita ", AutoStringBuilder) _
             & " FROM RECEITA R1 INNER Join DATAVIEW_NATUREZA_RECEITA " _
             & " ON R1.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " _
             & " WHERE cdCategoriaNivel7 = 2 " _
             & " AND EXISTS (SELECT 1 FROM RECEITA R2 " _
             & " WHERE R1.cdCategoriaNivel1 = R2.cdCategoriaNivel1 " _
             & " AND R1.cdCategoriaNivel2 = R2.cdCategoriaNivel2 " _
             & " AND R1.cdCategoriaNivel3 = R2.cdCategoriaNivel3 " _
             & " AND R1.cdCategoriaNivel4 = R2.cdCategoriaNivel4 " _
             & " AND R1.cdCategoriaNivel5 = R2.cdCategoriaNivel5 " _
             & " AND R1.cdCategoriaNivel6 = R2.cdCategoriaNivel6 " _
             & " AND R1.cdFonteRecurso = R2.cdFonteRecurso " _
             & " AND R1.cdAplicacao = R2.cdAplicacao " _
             & " AND R2.cdCategoriaNivel7 IN (5,6)) " _
             & " UNION " _
             & " SELECT R1.cdUnidadeGestora, R1.cdReceita, cdNaturezaReceita, dsNaturezaReceita " _
             & " FROM RECEITA R1 INNER Join DATAVIEW_NATUREZA_RECEITA " _
             & " ON R1.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " _
             & " WHERE cdCategoriaNivel7 IN (5,6) " _
             & " AND EXISTS (SELECT 1 FROM RECEITA R2 " _
             & " WHERE R1.cdCategoriaNivel1 = R2.cdCategoriaNivel1 " _
             & " AND R1.cdCategoriaNivel2 = R2.cdCategoriaNivel2 " _
             & " AND R1.cdCategoriaNivel3 = R2.cdCategoriaNivel3 " _
             & " AND R1.cdCategoriaNivel4 = R2.cdCategoriaNivel4 " _
             & " AND R1.cdCategoriaNivel5 = R2.cdCategoriaNivel5 " _
             & " AND R1.cdCategoriaNivel6 = R2.cdCategoriaNivel6 " _
             & " AND R1.cdFonteRecurso = R2.cdFonteRecurso " _
             & " AND R1.cdAplicacao = R2.cdAplicacao " _
             & " AND R2.cdCategoriaNivel7 = 2) " _
             & " UNION " _
             & " SELECT R1.cdUnidadeGestora, R1.cdReceita, cdNaturezaReceita, dsNaturezaReceita " _
             & " FROM RECEITA R1 INNER Join DATAVIEW_NATUREZA_RECEITA " _
             & " ON R1.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " _
             & " WHERE cdCategoriaNivel7 = 4 " _
             & " AND EXISTS (SELECT 1 FROM RECEITA R2 " _
             & " WHERE R1.cdCategoriaNivel1 = R2.cdCategoriaNivel1 " _
             & " AND R1.cdCategoriaNivel2 = R2.cdCategoriaNivel2 " _
             & " AND R1.cdCategoriaNivel3 = R2.cdCategoriaNivel3 " _
             & " AND R1.cdCategoriaNivel4 = R2.cdCategoriaNivel4 " _
             & " AND R1.cdCategoriaNivel5 = R2.cdCategoriaNivel5 " _
             & " AND R1.cdCategoriaNivel6 = R2.cdCategoriaNivel6 " _
             & " AND R1.cdFonteRecurso = R2.cdFonteRecurso " _
             & " AND R1.cdAplicacao = R2.cdAplicacao " _
             & " AND R2.cdCategoriaNivel7 IN (7,8)) " _
             & " UNION " _
             & " SELECT R1.cdUnidadeGestora, R1.cdReceita, cdNaturezaReceita, dsNaturezaReceita " _
             & " FROM RECEITA R1 INNER Join DATAVIEW_NATUREZA_RECEITA " _
             & " ON R1.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " _
             & " WHERE cdCategoriaNivel7 IN (7,8) " _
             & " AND EXISTS (SELECT 1 FROM RECEITA R2 " _
             & " WHERE R1.cdCategoriaNivel1 = R2.cdCategoriaNivel1 " _
             & " AND R1.cdCategoriaNivel2 = R2.cdCategoriaNivel2 " _
             & " AND R1.cdCategoriaNivel3 = R2.cdCategoriaNivel3 " _
             & " AND R1.cdCategoriaNivel4 = R2.cdCategoriaNivel4 " _
             & " AND R1.cdCategoriaNivel5 = R2.cdCategoriaNivel5 " _
             & " AND R1.cdCategoriaNivel6 = R2.cdCategoriaNivel6 " _
             & " AND R1.cdFonteRecurso = R2.cdFonteRecurso " _
             & " AND R1.cdAplicacao = R2.cdAplicacao " _
             & " AND R2.cdCategoriaNivel7 = 4) " _
             & " ORDER BY cdNaturezaReceita"), _
              512, glbDatabaseMvtoODBC, rsRecMulta) Then
            ' A failed query returns False before parMensagem is touched, so the caller's message
            ' keeps its earlier value.
            Return False
        End If

        ' An empty result leaves strLinha empty, which makes the function return True.
        If Not rsRecMulta.EOF Then
            ' The message for the caller uses vbNewLine breaks, while the printed report below
            ' repeats the same text as separate report lines.
            strLinha = " Existem Receitas que foram cadastradas com o Tipo de Receita indevido." & vbNewLine _
              & vbNewLine & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as"
            strLinha &= " entidades públicas que utilizarem os Tipos de Receita 5 – Multas  e 6 - Juros de Mora ou 7 – Multas da Dívida Ativa e  8 - Juros"
            strLinha &= " de Mora da Dívida Ativa não podem utilizar respectivamente, os Tipos de Receita 2 - Multas e Juros de Mora ou 4 – Multas e Juros"
            strLinha &= " de Mora – Dívida Ativa."

            ' When asked to, the method opens its own report 296; otherwise it appends to a report
            ' the caller already opened, starting with a blank separator line.
            If parChamaTelaImpressao Then
                If funChamaTelaImpressao(296, "Receitas Inconsistentes") Then
                Else
                    ' If the report cannot be opened, the recordset is closed and False is
                    ' returned with parMensagem not yet set.
                    rsRecMulta.Close()
                    Return False
                End If
            Else
                supImprimeLinha(" ")
            End If

            ' strCdNaturezaAtual is used here as a 132-character line buffer filled with spaces;
            ' supMontaLinha places each field into it.
            strCdNaturezaAtual = String6(132, " ")
            supImprimeLinha(" Existem Receitas que foram cadastradas com o Tipo de Receita indevido. " _
                            & "Conforme Portaria Interministerial SOF/STN nº 01/2018, as")
            supImprimeLinha(" entidades públicas que utilizarem os Tipos de Receita 5 – Multas  e 6 - Juros de Mora ou 7 – Multas da Dívida Ativa e  8 - Juros")
            supImprimeLinha(" de Mora da Dívida Ativa não podem utilizar respectivamente, os Tipos de Receita 2 - Multas e Juros de Mora ou 4 – Multas e Juros")
            supImprimeLinha(" de Mora – Dívida Ativa.")
            supImprimeLinha(" ")

            Do While Not rsRecMulta.EOF

                ' Val then Format6 with "0000" pads the unit to four digits, e.g. 7 becomes
                ' "0007".
                Call supMontaLinha(strCdNaturezaAtual, "UG: " & Format6(Val(rsRecMulta("cdUnidadeGestora").Value), "0000"), 8, "E", 2)
                Call supMontaLinha(strCdNaturezaAtual, "Receita: " & Format6(Val(rsRecMulta("cdReceita").Value), "@@@@@"), 14, "E", 12)
                Call supMontaLinha(strCdNaturezaAtual, " - " & rsRecMulta("cdNaturezaReceita").Value _
                                & " - " & rsRecMulta("dsNaturezaReceita").Value, 100, "E", 26)

                ' The same buffer is printed and then reused for the next row.
                supImprimeLinha(strCdNaturezaAtual)
                rsRecMulta.MoveNext()

            Loop

            ' The footer and the report are finished only when this method opened the report; in
            ' append mode the caller finishes it.
            If parChamaTelaImpressao Then
                Call ImprimeRodapeRelatorioRel()
                supFinalizaRelatorio()
            End If

        End If
        rsRecMulta.Close()
        parMensagem = strLinha
        ' Returns True only when no inconsistency message was built, i.e. the query returned no
        ' rows.
        Return IIf(parMensagem = "", True, False)
    End Function

    ''' <summary>
    ''' Prints expenses that DespesaSRV reports as duplicated. When any exist, parErro is set to
    ''' True; it is never reset to False, so one flag can collect results from several checks. With
    ''' parInicializaRelatorio False, the rows go to a report that is already open.
    ''' </summary>
    Public Sub VerificaDespesasCadastradasEmDuplicidade(ByVal parInicializaRelatorio As Boolean, ByRef parErro As Boolean)

        Dim rsDespesasDuplicadas As DAORecordset
        Dim strLinha As String = ""
        Dim strTextoFuncProg As AutoStringBuilder
        ' -1 is True in VB, so the first row prints the section header; after that the flag is
        ' cleared.
        Dim intMudaPag As Short = -1

        rsDespesasDuplicadas = New DespesaSRV().OBterDespesasDuplicadas()

        If Not rsDespesasDuplicadas.EOF Then
            parErro = True

            If parInicializaRelatorio Then

                ' Same CP/OR switch as funChamaTelaImpressao, but a failed initialization throws
                ' instead of returning.
                If SISTEMA_ENTRADA = "ORcetil" Then
                    glbDatabase = glbDatabaseCP
                    glbDataBaseODBC = glbDataBaseCPODBC
                End If

                If Not supInicializaRelatorio(296, "<@ " & glbnmEstado & "@><@ Validações da Receita/Despesa" _
                                              & "@><@ " & glbnmPrefeitura & "@><1/6>") Then
                    Throw New ArgumentException("Erro ao inicializar o relatório.")
                End If

                If SISTEMA_ENTRADA = "ORcetil" Then
                    glbDatabase = glbDataBaseOR
                    glbDataBaseODBC = glbDataBaseORODBC
                End If

            End If

            Do While Not rsDespesasDuplicadas.EOF

                ' The header is repeated on the first row and whenever glbSaltouPagina reports a
                ' page break, so each page starts with column titles.
                If glbSaltouPagina Or intMudaPag Then
                    If intMudaPag Then
                        ' Two blank lines separate this section from whatever the report already
                        ' holds, only before the first header.
                        supImprimeLinha("")
                        supImprimeLinha("")
                        intMudaPag = False
                    End If

                    supMontaLinha(strLinha, "Despesas Cadastradas em Duplicidade.", 132, "E", 1)
                    supImprimeLinha(strLinha)
                    supImprimeLinha(strLinha)
                    supMontaLinha(strLinha, "UG", 4, "E", 1)
                    supMontaLinha(strLinha, "Cód Desp", 8, "D", 7)
                    supMontaLinha(strLinha, "Natureza Despesa", 18, "E", 19)
                    supMontaLinha(strLinha, "Descrição", 9, "E", 42)
                    supMontaLinha(strLinha, "Funcional Programática", 30, "E", 73)
                    supMontaLinha(strLinha, "Saldo Despesa", 16, "D", 103)
                    supImprimeLinha(strLinha)
                End If

                ' The unit is zero-padded to four digits and starts the row at the same position
                ' as the "UG" title.
                supMontaLinha(strLinha, Format6(rsDespesasDuplicadas("cdUnidadeGestora").Value, "0000"), 4, "E", 1)
                supMontaLinha(strLinha, rsDespesasDuplicadas("cdDespesa").Value, 12, "E", 7)
                supMontaLinha(strLinha, rsDespesasDuplicadas("cdNaturezaDespesa").Value, 18, "E", 19)
                supMontaLinha(strLinha, rsDespesasDuplicadas("dsNaturezaDespesa").Value, 30, "E", 42)

                ' Builds the dotted functional-programmatic code from zero-padded parts. For
                ' example, orgao 2, unidade 1, funcao 4, programa 122, subprograma 1, destino 0,
                ' projeto 1, fonte 1 gives "02.01.04.122.0001.0.001.0001", 28 characters, within
                ' the 30-wide column.
                strTextoFuncProg = Format6(rsDespesasDuplicadas("cdOrgao").Value, "00")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdUnidade").Value, "00")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdFuncao").Value, "00")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdPrograma").Value, "000")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdSubprograma").Value, "0000")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdDestino").Value, "0")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdProjetoAtividade").Value, "000")
                strTextoFuncProg &= "." & Format6(rsDespesasDuplicadas("cdFonteRecurso").Value, "0000")

                supMontaLinha(strLinha, strTextoFuncProg, 30, "E", 73)
                ' The balance uses the "#,##0.00" pattern, right-aligned under "Saldo Despesa".
                supMontaLinha(strLinha, Format6(rsDespesasDuplicadas("vlSaldoDespesa").Value, "#,##0.00"), 16, "D", 103)
                supImprimeLinha(strLinha)

                rsDespesasDuplicadas.MoveNext()

            Loop

            ' parErro was set True on entering this block, so the closing instruction is printed
            ' whenever any duplicate was listed.
            If parErro Then
                supImprimeLinha("")
                supImprimeLinha("Realize a exclusão das despesas duplicadas acessando o formulário PL/LOA/" _
                                & "Cadastro de Despesa.")
            End If

        End If

        ' The recordset is closed whether or not rows were found.
        rsDespesasDuplicadas.Close()

    End Sub

    ''' <summary>
    ''' Prints revenues that ReceitaSRV reports as duplicated, with the same header, paging and
    ''' parErro rules as the expense check. For each row it also queries SaldoReceita to compute the
    ''' balance shown in the last column.
    ''' </summary>
    Public Sub VerificaReceitasCadastradasEmDuplicidade(ByVal parInicializaRelatorio As Boolean, ByRef parErro As Boolean)

        Dim rsSaldoReceita As DAORecordset
        Dim rsReceitasDuplicadas As DAORecordset = New ReceitaSRV().ObterReceitasDuplicadas()
        Dim dblVlReceita As Double
        Dim dblVlReceitaPrev As Double
        Dim strValorDedRec As String
        Dim blnDedInvertido As Boolean
        Dim strLinha As String = ""
        Dim intMudaPag As Short = -1

        If Not rsReceitasDuplicadas.EOF Then
            parErro = True

            If parInicializaRelatorio Then

                If SISTEMA_ENTRADA = "ORcetil" Then
                    glbDatabase = glbDatabaseCP
                    glbDataBaseODBC = glbDataBaseCPODBC
                End If

                If Not supInicializaRelatorio(296, "<@ " & glbnmEstado & "@><@ Validações da Receita/Despesa" _
                                              & "@><@ " & glbnmPrefeitura & "@><1/6>") Then
                    Throw New ArgumentException("Erro ao inicializar o relatório.")
                End If

                If SISTEMA_ENTRADA = "ORcetil" Then
                    glbDatabase = glbDataBaseOR
                    glbDataBaseODBC = glbDataBaseORODBC
                End If

            End If

            Do While Not rsReceitasDuplicadas.EOF

                If glbSaltouPagina Or intMudaPag Then
                    If intMudaPag Then
                        supImprimeLinha("")
                        supImprimeLinha("")
                        intMudaPag = False
                    End If

                    supMontaLinha(strLinha, "Receitas Cadastradas em Duplicidade.", 132, "E", 1)
                    supImprimeLinha(strLinha)
                    supImprimeLinha(strLinha)
                    supMontaLinha(strLinha, "UG", 4, "E", 1)
                    supMontaLinha(strLinha, "Cód Rec", 8, "E", 7)
                    supMontaLinha(strLinha, "Natureza Receita", 20, "D", 19)
                    supMontaLinha(strLinha, "Descrição", 9, "E", 40)
                    supMontaLinha(strLinha, "FR", 4, "E", 71)
                    supMontaLinha(strLinha, "CA", 4, "D", 76)
                    supMontaLinha(strLinha, "Saldo Receita", 16, "D", 81)
                    supImprimeLinha(strLinha)
                End If

                ' Revenues with idContaRedutora = 2 have their forecast sign flipped in the
                ' default deduction mode below.
                blnDedInvertido = rsReceitasDuplicadas("idContaRedutora").Value = 2

                ' Queries this revenue's balance rows by cdReceita and cdUnidadeGestora; Val of
                ' the value & "" turns a null into 0, so the SQL always gets a number. A failed
                ' query leaves the Sub at once, without printing the remaining rows or the closing
                ' instruction.
                If Not supCreateRecordset(CStr(CType($"SELECT * FROM SaldoReceita WHERE cdReceita = {Val(rsReceitasDuplicadas("cdReceita").Value & "")} ", AutoStringBuilder) _
                                          & $" AND cdUnidadeGestora = {Val(rsReceitasDuplicadas("cdUnidadeGestora").Value & "")} "), _
                                                0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, _
                                                glbPlataforma, rsSaldoReceita) Then
                    Exit Sub
                End If

                ' The totals are reset for each duplicate so the balance belongs only to the
                ' current revenue.
                dblVlReceita = 0
                dblVlReceitaPrev = 0
                strValorDedRec = ""

                If Not rsSaldoReceita.EOF Then
                    Do While Not rsSaldoReceita.EOF

                        ' In the default mode only vlReceitaPrevista is summed, with its sign set
                        ' by blnDedInvertido: for example, an inverted account with rows of 100
                        ' and 50 gives -150. In the other mode the forecast and seven deduction
                        ' columns are added together: a forecast of 1000 with a restitution
                        ' deduction of -200 gives 800.
                        If glbidDeducaoReceita = enuidDeducaoReceita.idDeducaoReceita_DEFAULT Then

                            dblVlReceita += rsSaldoReceita("vlReceitaPrevista").Value _
                                * If(blnDedInvertido, -1, 1)
                        Else
                            dblVlReceita += (rsSaldoReceita("vlReceitaPrevista").Value _
                                            + rsSaldoReceita("vlPrevDedRenuncia").Value _
                                            + rsSaldoReceita("vlPrevDedRestituicao").Value _
                                            + rsSaldoReceita("vlPrevDedDescontoConcedido").Value _
                                            + rsSaldoReceita("vlPrevDedFUNDEB").Value _
                                            + rsSaldoReceita("vlPrevDedCompensacao").Value _
                                            + rsSaldoReceita("vlPrevDedRetificacao").Value _
                                            + rsSaldoReceita("vlPrevDedOutrasDeducoes").Value)

                            ' Accumulates the deduction columns alone, separately from the value
                            ' that gets printed.
                            dblVlReceitaPrev += (rsSaldoReceita("vlPrevDedRenuncia").Value _
                                                + rsSaldoReceita("vlPrevDedRestituicao").Value _
                                                + rsSaldoReceita("vlPrevDedDescontoConcedido").Value _
                                                + rsSaldoReceita("vlPrevDedFUNDEB").Value _
                                                + rsSaldoReceita("vlPrevDedCompensacao").Value _
                                                + rsSaldoReceita("vlPrevDedRetificacao").Value _
                                                + rsSaldoReceita("vlPrevDedOutrasDeducoes").Value)
                        End If

                        ' Reformatted after each balance row, so after the loop it holds the
                        ' running total; when SaldoReceita has no rows, the column stays empty.
                        strValorDedRec = Format6(dblVlReceita, "####,###,###,##0.00")
                        rsSaldoReceita.MoveNext()

                    Loop

                End If

                ' Positions follow the header titles: unit, code, nature, description, FR, CA,
                ' then the right-aligned balance.
                supMontaLinha(strLinha, Format6(rsReceitasDuplicadas("cdUnidadeGestora").Value, "0000"), 4, "E", 1)
                supMontaLinha(strLinha, rsReceitasDuplicadas("cdReceita").Value, 12, "E", 7)
                supMontaLinha(strLinha, rsReceitasDuplicadas("cdNaturezaReceita").Value, 20, "E", 19)
                supMontaLinha(strLinha, rsReceitasDuplicadas("dsNaturezaReceita").Value, 30, "E", 40)
                supMontaLinha(strLinha, rsReceitasDuplicadas("cdFonteRecurso").Value, 4, "E", 71)
                supMontaLinha(strLinha, rsReceitasDuplicadas("cdAplicacao").Value, 4, "D", 76)
                supMontaLinha(strLinha, strValorDedRec, 16, "D", 81)

                supImprimeLinha(strLinha)

                rsReceitasDuplicadas.MoveNext()

            Loop

            ' Always true here; the closing instruction points the user to the revenue
            ' registration form.
            If parErro Then
                supImprimeLinha("")
                supImprimeLinha("Realize a exclusão das receitas duplicadas acessando o formulário PL/LOA/" _
                                & "Cadastro de Receita.")
            End If

        End If

        ' Closed on both the found and not-found paths, but not after the early Exit Sub above.
        rsReceitasDuplicadas.Close()

    End Sub

End Class
