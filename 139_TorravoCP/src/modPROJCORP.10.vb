' Holds helpers for budget reports and access checks: adding up accountability movements net of
' their returns, building SQL filter fragments for quota reports, checking a user's denied access
' to an órgão or unidade, checking a commitment number, turning selected managing units into an
' SQL list, and loading the quota masks. The methods share module-wide globals rather than passing
' values back: glbSQL holds each query text, glbItemSelect carries both a returned total and the
' scratch string for filter building, and glblocIN receives the unit list. FunSqlTrabalhoCotaMeta
' formats codes with glbMascaraCotaReceita and glbMascaraCotaDespesa, which SubCarregaParCotaMeta
' fills from ParametrosMovimento.
Imports System.Data.SqlClient
Imports System.String
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports CP.Geral
Imports SUControls.CustomDateTimePicker
Imports SULibrary
Imports SUControls.CustomTextBox
Imports PL.Dominio
Imports PL.Aplicacao
Imports SUControls.ComboBoxDrop
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.Financeira.Utils.FuncoesMascaraNaturezas

Partial Module modPROJCORP

    Private Function funRetornaNivel(parCategoria As String, parnrNivel As Short) As Double

        ' Delegates to fugRetornaValorNivelNatureza with the same category code and level number,
        ' widening its result to Double.
        Return fugRetornaValorNivelNatureza(parCategoria, parnrNivel)

        '==================================================================================================
        ' Retorna o valor do nivel de acordo com o numero passado e o codigo da categoria
        '=================================================================================================

    End Function

    ''' <summary>
    ''' Returns only a success flag; the net total is left in glbItemSelect. Example: two matching
    ''' history-512 rows of 100 and 50, where the 100 row has one linked history-513 row of 30, give
    ''' 100 - 30 + 50 = 120.
    ''' </summary>
    Function funSomaPrestacaoContas(parCdUnidadeGestora As Short, parDtAnoEmissao As Short, _
                                    parnrEmpenho As String, parnrSequenciaSubEmpenho As Short) As Boolean
        '==================================================================================================
        ' Descrição : Efetua a soma dos historicos de Prestacao de Contas menos os historicos de da sua Devolucao
        '==================================================================================================

        Dim rcsPCONTAS As DAORecordset
        Dim rcsDevolucao As DAORecordset
        ' Decimal accumulator, so the running sum of movement values adds and subtracts without
        ' binary rounding.
        Dim vlPrestacaoContas As Decimal = 0

        ' Stays False until both loops finish, so a caller that reads glbItemSelect only after
        ' True never sees a partial sum.
        funSomaPrestacaoContas = False

        glbSQL = "SELECT nrSequencia, vlMovimento"
        ' Rows of movement types 446 or 454 with system history 512 are the ones added; types 445
        ' or 453 with history 513 are later subtracted.
        glbSQL &= " FROM Movimento WHERE cdTipoMovimento IN (446,454)"
        glbSQL &= " AND dtAnoEmissao = " & parDtAnoEmissao
        ' Single quotes are doubled so the commitment number stays inside the quoted SQL literal.
        glbSQL &= " AND nrEmpenho =  '" & Strings.Replace(parnrEmpenho, "'", "''") & "'"
        glbSQL &= " AND idEmpenho = 1"
        glbSQL &= " AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho
        glbSQL &= " AND cdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL &= " AND cdHistoricoSistema = 512"

        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.tpConjuntoRegistro, _
                              glbPlataforma, _
                              rcsPCONTAS) Then
            ' A failed query returns False and leaves glbItemSelect as it was.
            Exit Function
        End If

        Do Until rcsPCONTAS.EOF

            vlPrestacaoContas = vlPrestacaoContas + rcsPCONTAS("vlMovimento").Value

            glbSQL = "SELECT vlMovimento"
            glbSQL &= " FROM Movimento WHERE cdTipoMovimento IN (445,453)"
            glbSQL &= " AND dtAnoEmissao = " & parDtAnoEmissao
            glbSQL &= " AND nrEmpenho =  '" & Strings.Replace(parnrEmpenho, "'", "''") & "'"
            glbSQL &= " AND idEmpenho = 1"
            glbSQL &= " AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho
            glbSQL &= " AND cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL &= " AND cdHistoricoSistema = 513"
            ' Ties each subtracted row to the current added row: its nrSequenciaSistema must equal
            ' that row's nrSequencia, so a return is only counted against its own parent.
            glbSQL &= " AND nrSequenciaSistema = " & rcsPCONTAS("nrSequencia").Value

            If Not supCreateRecordset(glbSQL, _
                                       0, _
                                       glbDatabaseMvto, _
                                       glbDatabaseMvtoODBC, _
                                       TipoRecordset.tpConjuntoRegistro, _
                                       glbPlataforma, _
                                       rcsDevolucao) Then
                ' A failing inner query also returns False before glbItemSelect is written.
                Exit Function
            End If

            Do Until rcsDevolucao.EOF

                vlPrestacaoContas = vlPrestacaoContas - rcsDevolucao("vlMovimento").Value

                rcsDevolucao.MoveNext()

            Loop
            rcsDevolucao.Close()
            rcsPCONTAS.MoveNext()

        Loop
        rcsPCONTAS.Close()

        ' Hands the net total back through the shared global; the caller reads it after checking
        ' the True result.
        glbItemSelect = vlPrestacaoContas

        funSomaPrestacaoContas = True

    End Function

    ''' <summary>
    ''' Builds a string of " and ..." conditions to append to a report's WHERE clause; parRD = 1
    ''' builds revenue joins and filters, any other value builds expense ones. Each active entry of
    ''' the quota table array adds one column comparison with a code cut from the formatted quota
    ''' code.
    ''' </summary>
    Function FunSqlTrabalhoCotaMeta(parCdCotaMeta As String, parRD As Short) As String
        '==================================================================================================
        'Retorna sql completa do trabalho da cota e é executado nos relatórios em geral
        '==================================================================================================

        Dim vIndice As Short
        Dim parCodigo As Object = Nothing
        Dim parSql As String = ""

        If parRD = 1 Then
            parSql = " and Receita.CdUnidadeGestora = Saldoreceita.CdUnidadeGestora "
            parSql &= " and Receita.CdReceita = Saldoreceita.CdReceita "


            '   RECEITA

            glbItemSelect = Format6(parCdCotaMeta, glbMascaraCotaReceita, 0, 0) & "@"
            parCodigo = Format6(parCdCotaMeta, glbMascaraCotaDespesa, 0, 0)

            ' Starts at index 1, so element 0 of the array is never read; entries whose code is
            ' zero or less add no condition.
            For vIndice = 1 To UBound6(glbArrayTabelaCotareceita, 1)

                If glbArrayTabelaCotareceita(vIndice).CdTabelaCotareceita > 0 Then
                    ' Each active entry takes the text before the next "@" as its code. With a
                    ' formatted code "0102" the string is "0102@": the first active entry gets
                    ' "0102" and glbItemSelect becomes empty, so later entries find no "@" and
                    ' reuse "0102".
                    If InStr(glbItemSelect, "@") > 0 Then
                        parCodigo = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
                        glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "@"))
                    End If

                    ' Codes 1 to 8 compare category levels 1 to 8, code 9 compares the revenue
                    ' code, and any other code adds nothing. The code is concatenated unquoted, so
                    ' it must read as a value the SQL can compare.
                    Select Case glbArrayTabelaCotareceita(vIndice).CdTabelaCotareceita

                        Case 1

                            parSql = parSql & " and cdCategoriaNivel1 =  " & parCodigo

                        Case 2
                            parSql = parSql & " and cdCategoriaNivel2 =  " & parCodigo

                        Case 3
                            parSql = parSql & " and cdCategoriaNivel3 =  " & parCodigo

                        Case 4
                            parSql = parSql & " and cdCategoriaNivel4 =  " & parCodigo

                        Case 5
                            parSql = parSql & " and cdCategoriaNivel5 =  " & parCodigo

                        Case 6
                            parSql = parSql & " and cdCategoriaNivel6 =  " & parCodigo

                        Case 7
                            parSql = parSql & " and cdCategoriaNivel7 =  " & parCodigo

                        Case 8
                            parSql = parSql & " and cdCategoriaNivel8 =  " & parCodigo

                        Case 9
                            parSql = parSql & " and Cdreceita =  " & parCodigo

                    End Select

                End If

            Next vIndice

        Else    '   DESPESA


            ' Expense joins pair Despesa with QuerySaldoDespesa on managing unit and expense code,
            ' so the query must include both of those sources.
            parSql = " and Despesa.CdUnidadeGestora = QuerySaldoDespesa.CdUnidadeGestora "
            parSql &= " and Despesa.CdDespesa = QuerySaldoDespesa.CdDespesa "


            ' Same splitting scheme as the revenue branch, here formatted with the expense mask.
            glbItemSelect = Format6(parCdCotaMeta, glbMascaraCotaDespesa, 0, 0) & "@"
            parCodigo = Format6(parCdCotaMeta, glbMascaraCotaDespesa, 0, 0)

            For vIndice = 1 To UBound6(GlbArrayTabelaCotaMeta, 1)

                If GlbArrayTabelaCotaMeta(vIndice).cdTabelacotameta > 0 Then

                    If InStr(glbItemSelect, "@") > 0 Then

                        parCodigo = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
                        glbItemSelect = Right(glbItemSelect, (Len6(glbItemSelect) - InStr(glbItemSelect, "@")))

                    End If

                    ' Codes 1 to 8 map to the expense structure columns from órgão down to
                    ' subprojeto, 9 to 15 to category levels 1 to 7, and 16 to the expense code
                    ' itself.
                    Select Case GlbArrayTabelaCotaMeta(vIndice).cdTabelacotameta

                        Case 1

                            parSql = parSql & " and Despesa.cdOrgao =  " & parCodigo

                        Case 2
                            parSql = parSql & " and Despesa.cdUnidade =  " & parCodigo

                        Case 3
                            parSql = parSql & " and Despesa.cdFuncao =  " & parCodigo

                        Case 4
                            parSql = parSql & " and Despesa.cdPrograma =  " & parCodigo

                        Case 5
                            parSql = parSql & " and Despesa.cdSubprograma =  " & parCodigo

                        Case 6
                            parSql = parSql & " and Despesa.cdDestino =  " & parCodigo

                        Case 7
                            parSql = parSql & " and Despesa.cdProjetoAtividade =  " & parCodigo

                        Case 8
                            parSql = parSql & " and Despesa.cdSubprojetoSubatividade =  " & parCodigo

                        Case 9
                            parSql = parSql & " and Despesa.cdCategoriaNivel1 =  " & parCodigo

                        Case 10
                            parSql = parSql & " and Despesa.cdCategoriaNivel2 =  " & parCodigo

                        Case 11
                            parSql = parSql & " and Despesa.cdCategoriaNivel3 =  " & parCodigo

                        Case 12
                            parSql = parSql & " and Despesa.cdCategoriaNivel4 =  " & parCodigo

                        Case 13
                            parSql = parSql & " and Despesa.cdCategoriaNivel5 =  " & parCodigo

                        Case 14
                            parSql = parSql & " and Despesa.cdCategoriaNivel6 =  " & parCodigo

                        Case 15
                            parSql = parSql & " and Despesa.cdCategoriaNivel7 =  " & parCodigo

                        Case 16
                            parSql = parSql & " and Despesa.CdDespesa =  " & parCodigo

                    End Select

                End If

            Next vIndice

        End If

        ' The fragment always begins with the join conditions; glbItemSelect is left holding
        ' whatever splitting left of the formatted code.
        Return parSql

    End Function

    ''' <summary>
    ''' Returns True only when the query succeeds and finds no denial row for the current user with
    ''' this exact órgão and unidade pair; a failed query rolls back and returns False.
    ''' </summary>
    Private Function funVerificaAcessoOrgao(parCdOrgao As Short, parcdUnidade As Short) As Boolean
        '==================================================================================================
        ' Descrição : Abre a senha de acordo com o parametro de acesso do usuário a determinado orgao.
        '===================================================================================================

        Dim rcsPermissaoOrgao As DAORecordset

        funVerificaAcessoOrgao = False

        ' The denial table name comes from glbNomePermissaoNegadaOrgao; any row found there counts
        ' as a denial.
        glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao & " "
        glbSQL &= "WHERE cdUsuario = " & glbCdUsuario & " "
        glbSQL &= "AND cdOrgao = " & parCdOrgao & " "
        glbSQL &= "AND cdUnidade = " & parcdUnidade

        If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseMvto, _
                              glbDatabaseMvtoODBC, _
                              TipoRecordset.tpConjuntoRegistro, _
                              glbPlataforma, _
                              rcsPermissaoOrgao) Then
            Call sugRollback()
            Exit Function

        ElseIf Not rcsPermissaoOrgao.EOF Then
            rcsPermissaoOrgao.Close()
            Exit Function
        End If
        rcsPermissaoOrgao.Close()
        funVerificaAcessoOrgao = True

    End Function

    ''' <summary>
    ''' Returns True only when each of the first six characters is a digit, code 48 to 57.
    ''' Characters after the sixth are not checked, so "123456X" passes while "12345A" fails on the
    ''' sixth. A string shorter than six makes Mid return an empty string, and Asc raises an
    ''' exception on it.
    ''' </summary>
    Function funVerificaEmpenhoNumerico(parnrEmpenho As String) As Boolean
        '==================================================================================================
        ' Descrição : Verifica se empenho é numerico.
        '==================================================================================================

        Dim vIndice As Short

        funVerificaEmpenhoNumerico = False

        For vIndice = 1 To 6

            If Asc(Mid(parnrEmpenho, vIndice, 1)) < 48 Or _
               Asc(Mid(parnrEmpenho, vIndice, 1)) > 57 Then
                Exit Function
            End If

        Next vIndice

        funVerificaEmpenhoNumerico = True

    End Function

    ''' <summary>
    ''' Returns True when access is denied, after showing the message, which is the opposite sense
    ''' of funVerificaAcessoOrgao. glbAcessaUnicoOrgao = 0 means check the denial table, 99 means no
    ''' restriction and returns False, and any other value allows only that one órgão.
    ''' </summary>
    Private Function funVerificaPermissaoNegadaOrgao(parOrgao As Short) As Boolean
        '=================================================================================================
        'Mostra msg de permissao negada de acesso ao órgão
        '=================================================================================================

        Dim rcsPermissaoOrgao As DAORecordset

        funVerificaPermissaoNegadaOrgao = False

        If glbAcessaUnicoOrgao = 0 Then
            ' Órgão 99 stands for all órgãos, which a user on table-based checks is not given.
            If parOrgao = 99 Then
                supSMsgBox(" M1313 - Usuário não tem acesso a todos os Órgãos!", vbInformation)
                funVerificaPermissaoNegadaOrgao = True
                Exit Function
            Else
                glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario
                glbSQL = glbSQL & " AND cdOrgao = " & parOrgao
                ' A denial row with unidade 0 blocks the whole órgão, not one of its units.
                glbSQL = glbSQL & " AND cdunidade = 0 "

                If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      TipoRecordset.tpConjuntoRegistro, _
                                      glbPlataforma, _
                                      rcsPermissaoOrgao) Then
                    ' A failed query rolls back and returns False without a message, so the caller
                    ' treats it as not denied.
                    Call sugRollback()
                    Exit Function
                ElseIf Not rcsPermissaoOrgao.EOF Then
                    supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", vbExclamation)
                    rcsPermissaoOrgao.Close()
                    funVerificaPermissaoNegadaOrgao = True
                    Exit Function
                End If

                rcsPermissaoOrgao.Close()

            End If

        ElseIf glbAcessaUnicoOrgao <> 99 Then

            ' Example: glbAcessaUnicoOrgao = 5 and parOrgao = 7 shows M1314 and returns True;
            ' parOrgao = 5 returns False.
            If parOrgao <> glbAcessaUnicoOrgao Then
                supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", vbExclamation)
                funVerificaPermissaoNegadaOrgao = True
                Exit Function
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns True when unit access is denied, after showing a message; glbAcessaUnicaUnidade = 99
    ''' means unrestricted and 0 means check the denial table. Órgão 99 is denied unless the unit
    ''' setting is 99, a unidade of 99 stands for all units of the órgão, and any other unidade is
    ''' checked on its own.
    ''' </summary>
    Private Function funVerificaPermissaoNegadaUnidade(parOrgao As Short, parUnidade As Short) As Boolean
        '=================================================================================================
        ' Mostra msg de permissao negada de acesso a Unidade
        '=================================================================================================

        Dim rcsPermissaoUnidade As DAORecordset

        funVerificaPermissaoNegadaUnidade = False

        If parOrgao = 99 Then
            If glbAcessaUnicaUnidade <> 99 Then
                supSMsgBox("M1313 - Usuário não tem acesso a todos as Unidades.", _
                           vbInformation)
                funVerificaPermissaoNegadaUnidade = True
                Exit Function
            End If
        Else

            If parUnidade <> 99 Then

                ' Table-based check for one unit: a denial row for this exact órgão and unidade
                ' blocks it.
                If glbAcessaUnicaUnidade = 0 Then

                    glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                    glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & " AND cdOrgao = " & parOrgao
                    glbSQL = glbSQL & " AND cdunidade = " & parUnidade

                    If Not supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDatabaseMvto, _
                                          glbDatabaseMvtoODBC, _
                                          TipoRecordset.tpConjuntoRegistro, _
                                          glbPlataforma, _
                                          rcsPermissaoUnidade) Then
                        Call sugRollback()
                        Exit Function
                    ElseIf Not rcsPermissaoUnidade.EOF Then
                        supSMsgBox("M1315 - Usuário sem acesso a esta Unidade deste Órgão!", _
                                   vbExclamation)
                        rcsPermissaoUnidade.Close()
                        funVerificaPermissaoNegadaUnidade = True
                        Exit Function
                    End If
                    rcsPermissaoUnidade.Close()

                ElseIf glbAcessaUnicaUnidade <> 99 Then

                    ' Example: glbAcessaUnicoOrgao = 3 and glbAcessaUnicaUnidade = 2 deny órgão 3
                    ' unidade 4, but this test lets órgão 5 unidade 4 pass.
                    If glbAcessaUnicoOrgao = parOrgao And glbAcessaUnicaUnidade <> parUnidade Then
                        supSMsgBox("M1315 - Usuário sem acesso a esta Unidade deste Órgão!", _
                                   vbExclamation)
                        funVerificaPermissaoNegadaUnidade = True
                        Exit Function
                    End If

                End If

            Else

                ' Asking for all units of an órgão is refused when any unit-level denial row
                ' exists for it (cdUnidade > 0); the setting 0 also reaches this query.
                If glbAcessaUnicaUnidade <> 99 Then

                    glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                    glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario
                    glbSQL = glbSQL & " AND cdOrgao = " & parOrgao
                    glbSQL = glbSQL & " AND cdUnidade > 0 "

                    If Not supCreateRecordset(glbSQL, _
                                          0, _
                                          glbDatabaseMvto, _
                                          glbDatabaseMvtoODBC, _
                                          TipoRecordset.tpConjuntoRegistro, _
                                          glbPlataforma, _
                                          rcsPermissaoUnidade) Then
                        ' As in the other checks, a failed query rolls back and returns False with
                        ' no message.
                        Call sugRollback()
                        Exit Function
                    ElseIf Not rcsPermissaoUnidade.EOF Then
                        supSMsgBox("M1316 - Usuário sem acesso a todas as Unidades!", _
                                   vbExclamation)
                        rcsPermissaoUnidade.Close()
                        funVerificaPermissaoNegadaUnidade = True
                        Exit Function
                    End If
                    rcsPermissaoUnidade.Close()

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' The list box is late-bound, so it must expose ListCount, Selected and List. The result goes
    ''' to glblocIN, built from the first four characters of each selected item, and the function
    ''' returns False only when nothing is selected.
    ''' </summary>
    Function FunVerificaUnidadeGestora(lstUnidadeGestora As Object) As Boolean
        '=================================================================================================
        'Verifica seleção da unidade gestora
        '=================================================================================================

        Dim vIndice As Short

        FunVerificaUnidadeGestora = False

        glblocIN = ""

        For vIndice = 0 To lstUnidadeGestora.ListCount - 1

            If lstUnidadeGestora.Selected(vIndice) = True Then
                ' Each selected item adds its first four characters and a comma, so the items must
                ' begin with a four-character unit code.
                glblocIN = glblocIN & Mid$(lstUnidadeGestora.List(vIndice), 1, 4) & ","
            End If

        Next

        If glblocIN = "" Then
            Call supSMsgBox("M1220 - Deve ser selecionada no mínimo uma Unidade Gestora!", vbExclamation)
            ' Shows the message and returns focus to the list before returning False.
            Call supVoltaCampo(lstUnidadeGestora)
            Exit Function

        ElseIf glblocIN = "9998," Or glblocIN = "9999," Then
            glblocIN = Mid(glblocIN, 1, Len6(glblocIN) - 1)
        Else
            ' Any other selection becomes a parenthesised list; example "0001,0002," becomes
            ' "(0001,0002)" for an IN clause.
            glblocIN = "(" & Mid(glblocIN, 1, Len6(glblocIN) - 1) & ")"
        End If

        FunVerificaUnidadeGestora = True

    End Function

    ''' <summary>
    ''' Loads the expense and revenue quota keys and masks that FunSqlTrabalhoCotaMeta formats codes
    ''' with.
    ''' </summary>
    Sub SubCarregaParCotaMeta()

        '=================================================================================================
        ' Motivo: Carregar Máscara Despesa.
        '=================================================================================================

        Dim rcsParametrosMovimento As DAORecordset

        'Trazendo o parâmetro cotas
        ReDim GlbArrayTabelaCotaMeta(0)

        ' The parameters are read only for these two system names; for any other system the keys
        ' and masks keep their earlier values.
        If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "ORcetil" Then

            glbSQL = "SELECT ChcotaDespesa, chCotaReceita FROM ParametrosMovimento "

            If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabaseMvto, _
                                  glbDatabaseMvtoODBC, _
                                  TipoRecordset.tpConjuntoRegistro, _
                                  glbPlataforma, _
                                  rcsParametrosMovimento) Then
                ' A failed query rolls back and leaves the keys and masks as they were.
                Call sugRollback()
                Exit Sub

            ElseIf Not rcsParametrosMovimento.EOF Then
                ' Only the first row of ParametrosMovimento is read, and each key is turned into
                ' its mask by its own function, funMascaraCota or funMascarareceita.
                glbChCotaDespesa = rcsParametrosMovimento("ChcotaDespesa").Value
                glbMascaraCotaDespesa = funMascaraCota(glbChCotaDespesa)

                glbChCotaReceita = rcsParametrosMovimento("chCotaReceita").Value
                glbMascaraCotaReceita = funMascarareceita(glbChCotaReceita)

            End If
            rcsParametrosMovimento.Close()

        End If

    End Sub

End Module
