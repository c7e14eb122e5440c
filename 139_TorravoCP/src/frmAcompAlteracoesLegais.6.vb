' Builds validation messages that list revenue and expense natures, and function/subfunction
' pairs, whose state in the PPA or LDO data should be reported. funCategoriaAtiva calls
' funVerificaCategoriaPorTabela once per plan type and category, and joins the resulting sections.
' Each call first creates temporary views with funCriaViewsPPA or funCriaViewsLDO. It then builds
' and runs a SQL query against glbDataBasePA and formats each row as a text line. Finally it drops
' the views with the matching subExcluiViews call. funValFuncaoSubfuncaoAtiva follows the same
' create, query and drop sequence, and mostrarMensagem displays any finished text.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

#Region "Sessao de Validação"
    ''' <summary>
    ''' A parcdChavePrimaria above zero selects the PPA path, filtered by that key. Otherwise the
    ''' LDO path runs, filtered by parDtAnoReferencia. The function returns an empty string when no
    ''' row matches, or when the recordset cannot be created. Otherwise it returns a heading
    ''' followed by one line per nature.
    ''' </summary>
    Private Function funVerificaCategoriaPorTabela(parValidacao As enuValidaCategoria, parcdChavePrimaria As Int16, parnrVersao As Int32, parDtAnoReferencia As Int16) As String

        Dim varSqlQuery As String = ""
        Dim varSqlComandoSelect As String = ""
        Dim varCondicaoSelect As String = ""
        Dim varCondicao As String = ""
        Dim varOrigemDados As String = ""
        Dim varSinalPlural As String = ""

        Dim varrdsQuery As DAORecordset

        Dim varnrTabela As Int16
        Dim varInclusaoESN As String = ""
        Dim varInclusaoCategoria As String = ""


        funVerificaCategoriaPorTabela = ""

        ' The string returned here is appended to the view base names, for example "QueryPPAValor"
        ' plus this suffix. The same string must later be passed to subExcluiViewsPPA or
        ' subExcluiViewsLDO so that those views are dropped.
        If parcdChavePrimaria > 0 Then
            varSqlQuery = funCriaViewsPPA(parcdChavePrimaria, parnrVersao, enuPosicaoDados.ppaEstimativa)
        Else
            varSqlQuery = funCriaViewsLDO(parDtAnoReferencia, parnrVersao, enuPosicaoDados.ppaEstimativa)
        End If

        ' Builds a NOT EXISTS clause that is true when no later occurrence of the same nature has
        ' idSituacao = 0 with its change year between glbDadosPPA.DataInicial and DataFinal. The
        ' clause refers to the outer alias PPANaturezaDespesaOcorrencia, so it is only valid
        ' inside the main query built further down.
        If parValidacao = enuValidaCategoria.Receita Or parValidacao = enuValidaCategoria.LDOReceita Then
            varInclusaoCategoria = " NOT EXISTS (SELECT 1 FROM PPANaturezaReceitaOcorrencia PPA1 "
            varInclusaoCategoria = varInclusaoCategoria & "WHERE PPA1.idNaturezaReceita = PPANaturezaReceita.idNaturezaReceita "
            varInclusaoCategoria = varInclusaoCategoria & "AND PPA1.dtAlteracao > PPANaturezaReceitaOcorrencia.dtAlteracao "
            varInclusaoCategoria = varInclusaoCategoria & "AND PPA1.idSituacao = 0 "
            varInclusaoCategoria = varInclusaoCategoria & "AND YEAR(PPA1.dtAlteracao) BETWEEN " _
                                                     & glbDadosPPA.DataInicial & " AND " _
                                                     & glbDadosPPA.DataFinal & ")"
        Else
            varInclusaoCategoria = " NOT EXISTS (SELECT 1 FROM PPANaturezaDespesaOcorrencia PPA1 "
            varInclusaoCategoria = varInclusaoCategoria & "WHERE PPA1.idNaturezaDespesa = PPANaturezaDespesa.idNaturezaDespesa "
            varInclusaoCategoria = varInclusaoCategoria & "AND PPA1.dtAlteracao > PPANaturezaDespesaOcorrencia.dtAlteracao "
            varInclusaoCategoria = varInclusaoCategoria & "AND PPA1.idSituacao = 0 "
            varInclusaoCategoria = varInclusaoCategoria & "AND YEAR(PPA1.dtAlteracao) BETWEEN " _
                                                     & glbDadosPPA.DataInicial & " AND " _
                                                     & glbDadosPPA.DataFinal & ")"
        End If

        ' varnrTabela picks the WHERE filter later on: 1 filters by the primary key, and 2 filters
        ' by the reference year. varSinalPlural is only the label placed in the section heading.
        Select Case parValidacao
            Case enuValidaCategoria.Receita
                varOrigemDados = "QueryPPAEstimativaReceita"
                varCondicaoSelect = "(Coalesce(VlReceitaDireta,0) + Coalesce(VlReceitaIndireta,0)) > 0"
                varnrTabela = 1
                varSinalPlural = "PPA"

            Case enuValidaCategoria.Despesa
                varOrigemDados = "QueryPPAValor"
                ' Worked example with an occurrence changed in 2022: a row for exercise 2021 is
                ' dropped, a row for 2022 is kept only when VALOR > 0, and a row for 2023 is kept
                ' when the NOT EXISTS clause holds, whatever its value.
                varCondicaoSelect = "dtAnoExercicio >= YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) AND " _
                              & "((DtAnoExercicio = YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) " _
                              & " AND VALOR > 0) " _
                              & "OR (DtAnoExercicio  > YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) AND " _
                              & varInclusaoCategoria _
                              & "))"
                varnrTabela = 1
                varSinalPlural = "PPA"

            Case enuValidaCategoria.LDOReceita
                varOrigemDados = "QueryLDOEstimativaReceita"
                varCondicaoSelect = "(Coalesce(VlReceitaDireta,0) + Coalesce(VlReceitaIndireta,0)) > 0"
                varnrTabela = 2
                varSinalPlural = "LDO"

            Case enuValidaCategoria.LDODespesa
                varOrigemDados = "QueryLDOValor"
                varCondicaoSelect = "dtAnoExercicio >= YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) AND " _
                                  & "((DtAnoExercicio = YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) " _
                                  & " AND VALOR > 0) " _
                                  & "OR (DtAnoExercicio  > YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) AND " _
                                  & varInclusaoCategoria _
                                  & "))"
                varnrTabela = 2
                varSinalPlural = "LDO"
        End Select

        ' From here on, a runtime error jumps to the label below, so the temporary views are still
        ' dropped and any text already built is returned.
        On Error GoTo funVerificaVersaoPorTabela_Error

        varInclusaoESN = ""
        If parValidacao = enuValidaCategoria.Receita Or parValidacao = enuValidaCategoria.LDOReceita Then
            varInclusaoESN = varInclusaoESN & "(SELECT PPANaturezaReceitaOcorrencia.* "
            varInclusaoESN = varInclusaoESN & "FROM "
            varInclusaoESN = varInclusaoESN & "    ( "
            ' The grouped subquery finds, for each nature, the latest dtAlteracao whose year is no
            ' later than DataFinal. Joining back on id and date returns that full occurrence row.
            ' Two occurrences with the same latest date would both come back.
            varInclusaoESN = varInclusaoESN & "     SELECT tbSelecao.idNaturezaReceita, MAX(tbSelecao.dtAlteracao) as dtAlteracao "
            ' glbPrefixoPPA is prepended to "PPA.dbo." to form a three-part name, so the
            ' occurrence table is read from that database and not from the view's default
            ' database.
            varInclusaoESN = varInclusaoESN & "     FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS tbSelecao "
            varInclusaoESN = varInclusaoESN & "     WHERE YEAR(tbSelecao.dtAlteracao)  <= " & glbDadosPPA.DataFinal
            varInclusaoESN = varInclusaoESN & "     GROUP BY tbSelecao.idNaturezaReceita "
            varInclusaoESN = varInclusaoESN & "    ) OcorrenciasExercicioAtual "
            varInclusaoESN = varInclusaoESN & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS PPANaturezaReceitaOcorrencia ON "
            varInclusaoESN = varInclusaoESN & "           PPANaturezaReceitaOcorrencia.idNaturezaReceita = OcorrenciasExercicioAtual.idNaturezaReceita "
            varInclusaoESN = varInclusaoESN & "       AND PPANaturezaReceitaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao "
            varInclusaoESN = varInclusaoESN & ") "

            varSqlComandoSelect = "SELECT "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaReceita.cdNaturezaReceita             AS cdCategoriaEconomica, "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaReceitaOcorrencia.dsNaturezaReceita   AS DsCatEconomica, "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaReceitaOcorrencia.dtAlteracao         AS dtAlteracao "
            varSqlComandoSelect = varSqlComandoSelect & "FROM " & varOrigemDados & varSqlQuery & " P "
            varSqlComandoSelect = varSqlComandoSelect & "INNER JOIN PPANaturezaReceita ON PPANaturezaReceita.idNaturezaReceita = P.idNaturezaReceita "
            varSqlComandoSelect = varSqlComandoSelect & "  INNER JOIN " & varInclusaoESN & " as PPANaturezaReceitaOcorrencia ON PPANaturezaReceitaOcorrencia.idNaturezaReceita = PPANaturezaReceita.idNaturezaReceita "
            ' The join keeps only natures whose latest occurrence, as chosen above, has idSituacao
            ' = 1.
            varSqlComandoSelect = varSqlComandoSelect & "                                         AND PPANaturezaReceitaOcorrencia.idSituacao = 1 "

            ' On the PPA path, each row is compared with its own exercise year, so the occurrence
            ' must date from that year or earlier. On the LDO path, every row is compared with the
            ' fixed reference year.
            If varnrTabela = 1 Then
                varSqlComandoSelect = varSqlComandoSelect & "  WHERE P.cdChavePrimaria = " & parcdChavePrimaria
                varSqlComandoSelect = varSqlComandoSelect & " AND YEAR(PPANaturezaReceitaOcorrencia.dtAlteracao) <= P.DtAnoExercicio "
            Else
                varSqlComandoSelect = varSqlComandoSelect & "  WHERE P.dtAnoExercicio = " & parDtAnoReferencia
                varSqlComandoSelect = varSqlComandoSelect & " AND YEAR(PPANaturezaReceitaOcorrencia.dtAlteracao) <= " & parDtAnoReferencia
            End If
        Else
            varInclusaoESN = varInclusaoESN & "(SELECT PPANaturezaDespesaOcorrencia.* "
            varInclusaoESN = varInclusaoESN & "FROM "
            varInclusaoESN = varInclusaoESN & "    ( "
            varInclusaoESN = varInclusaoESN & "     SELECT tbSelecao.idNaturezaDespesa, MAX(tbSelecao.dtAlteracao) as dtAlteracao "
            varInclusaoESN = varInclusaoESN & "     FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia AS tbSelecao "
            varInclusaoESN = varInclusaoESN & "     WHERE YEAR(tbSelecao.dtAlteracao) <= " & glbDadosPPA.DataFinal
            varInclusaoESN = varInclusaoESN & "     GROUP BY tbSelecao.idNaturezaDespesa "
            varInclusaoESN = varInclusaoESN & "    ) OcorrenciasExercicioAtual "
            varInclusaoESN = varInclusaoESN & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesaOcorrencia AS PPANaturezaDespesaOcorrencia ON "
            varInclusaoESN = varInclusaoESN & "           PPANaturezaDespesaOcorrencia.idNaturezaDespesa = OcorrenciasExercicioAtual.idNaturezaDespesa "
            varInclusaoESN = varInclusaoESN & "       AND PPANaturezaDespesaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao "
            varInclusaoESN = varInclusaoESN & ") "

            varSqlComandoSelect = "SELECT "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaDespesa.cdNaturezaDespesa as cdCategoriaEconomica, "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaDespesaOcorrencia.dsNaturezaDespesa as DsCatEconomica, "
            varSqlComandoSelect = varSqlComandoSelect & "PPANaturezaDespesaOcorrencia.dtAlteracao as dtAlteracao "
            varSqlComandoSelect = varSqlComandoSelect & "FROM " & varOrigemDados & varSqlQuery & " P "
            varSqlComandoSelect = varSqlComandoSelect & "INNER JOIN PPANaturezaDespesa ON PPANaturezaDespesa.idNaturezaDespesa = P.idNaturezaDespesa "
            varSqlComandoSelect = varSqlComandoSelect & "  INNER JOIN " & varInclusaoESN & " as PPANaturezaDespesaOcorrencia ON PPANaturezaDespesaOcorrencia.idNaturezaDespesa = PPANaturezaDespesa.idNaturezaDespesa "
            varSqlComandoSelect = varSqlComandoSelect & "                                          AND PPANaturezaDespesaOcorrencia.idSituacao = 1 "

            If varnrTabela = 1 Then
                varSqlComandoSelect = varSqlComandoSelect & "  WHERE P.cdChavePrimaria = " & parcdChavePrimaria
                varSqlComandoSelect = varSqlComandoSelect & " AND YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) <= P.DtAnoExercicio "
            Else
                varSqlComandoSelect = varSqlComandoSelect & "  WHERE P.dtAnoExercicio = " & parDtAnoReferencia
                varSqlComandoSelect = varSqlComandoSelect & " AND YEAR(PPANaturezaDespesaOcorrencia.dtAlteracao) <= " & parDtAnoReferencia
            End If
        End If

        ' Rows marked with idOperacao 'E' are excluded. The case-specific condition chosen in the
        ' Select Case is then ANDed onto the query.
        varSqlComandoSelect = varSqlComandoSelect & "    AND P.idOperacao <> 'E'"
        varSqlComandoSelect = varSqlComandoSelect & "    AND " & varCondicaoSelect

        ' If the recordset cannot be created, the function exits at once and returns an empty
        ' string.
        If Not supCreateRecordset(varSqlComandoSelect, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, varrdsQuery) Then Exit Function

        With varrdsQuery
            Do While Not .EOF
                ' Each row becomes "code - description   -   dd/mm/yyyy" followed by a line break.
                ' The spacing differs around the two separators.
                funVerificaCategoriaPorTabela = funVerificaCategoriaPorTabela _
                                                & .Fields("cdCategoriaEconomica").Value & " - " _
                                                & .Fields("dsCatEconomica").Value & "   -   " _
                                                & VB6Methods.Format6(.Fields("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) _
                                                & vbNewLine
                .MoveNext()
            Loop
        End With

        ' A heading is added only when at least one row was found. For example, LDODespesa with
        ' year 2024 gives "Metas das Ações do Programa de Governo(LDO-2024):". The PPA calls pass
        ' year 0, so their heading ends in "(PPA):". A blank line follows each section.
        If funVerificaCategoriaPorTabela <> "" Then
            If parValidacao = enuValidaCategoria.LDOReceita Or parValidacao = enuValidaCategoria.Receita Then
                funVerificaCategoriaPorTabela = "Estimativas das Receitas Orçamentárias" _
                    & "(" & varSinalPlural _
                    & If(parDtAnoReferencia > 0, "-" & parDtAnoReferencia, "") & "):" & vbNewLine _
                    & funVerificaCategoriaPorTabela _
                    & vbNewLine
            Else
                funVerificaCategoriaPorTabela = "Metas das Ações do Programa de Governo" _
                    & "(" & varSinalPlural _
                    & If(parDtAnoReferencia > 0, "-" & parDtAnoReferencia, "") & "):" & vbNewLine _
                    & funVerificaCategoriaPorTabela _
                    & vbNewLine
            End If
        End If


' This label is reached both after normal completion and after an error, so view cleanup always
' happens once the views exist.
funVerificaVersaoPorTabela_Error:

        If parcdChavePrimaria > 0 Then
            subExcluiViewsPPA(varSqlQuery)
        Else
            subExcluiViewsLDO(varSqlQuery)
        End If


    End Function

    ''' <summary>
    ''' Concatenates up to six sections: PPA revenue and expense, then LDO revenue and expense for
    ''' the reference year, then LDO revenue and expense for the following year. Sections with no
    ''' rows add nothing, so an empty result means nothing was found.
    ''' </summary>
    Private Function funCategoriaAtiva(parcdChavePrimaria As Int16, parnrVersao As Int32, parDtAnoReferencia As Int16) As String

        funCategoriaAtiva = ""

        ' The PPA checks run only when a PPA key is given. They pass year 0, so their headings
        ' carry no year.
        If parcdChavePrimaria > 0 Then
            'se for ppa
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.Receita, parcdChavePrimaria, parnrVersao, 0)
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.Despesa, parcdChavePrimaria, parnrVersao, 0)
        End If
        ' The LDO checks for the reference year run when a PPA is loaded in glbDadosPPA, or when
        ' the loaded LDO is for that same year.
        If glbDadosPPA.cdPPA > 0 Or glbDadosLDO.DtAnoReferencia = parDtAnoReferencia Then
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.LDOReceita, 0, parnrVersao, parDtAnoReferencia)
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.LDODespesa, 0, parnrVersao, parDtAnoReferencia)
        End If
        ' The same rule applies to the next year. For example, with cdPPA = 0, a loaded LDO year
        ' of 2025 and a parameter of 2024, only this pair runs, for 2025.
        If glbDadosPPA.cdPPA > 0 Or glbDadosLDO.DtAnoReferencia = parDtAnoReferencia + 1 Then
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.LDOReceita, 0, parnrVersao, parDtAnoReferencia + 1)
            funCategoriaAtiva = funCategoriaAtiva & funVerificaCategoriaPorTabela(enuValidaCategoria.LDODespesa, 0, parnrVersao, parDtAnoReferencia + 1)
        End If

    End Function

    ''' <summary>
    ''' Lists project/activity items with a positive quantity or value whose function or subfunction
    ''' has ID_SITUACAO = 1. Only function and subfunction records whose validity range covers the
    ''' item's year are considered. The result is a header line plus one fixed-width line per item,
    ''' capped at 252 lines.
    ''' </summary>
    Private Function funValFuncaoSubfuncaoAtiva(parcdChavePrimaria As Int16, parnrVersao As Int32, parDtAnoReferencia As Int16) As String

        Dim varSQLQuery As String = ""
        Dim varDadosLista As DAORecordset
        Dim varQueryView As String = ""
        Dim varCondicaoVigencia As String = ""
        Dim varLin As Integer = 0

        funValFuncaoSubfuncaoAtiva = ""

        'Preparar e executar Query
        If parcdChavePrimaria > 0 Then
            varQueryView = "QueryPPADefinicaoProjAtividadeItens" & funCriaViewsPPA(parcdChavePrimaria, parnrVersao, enuPosicaoDados.ppaEstimativa)
            varCondicaoVigencia = " AND DPA.DtAnoExercicio BETWEEN FD.ANO_INICIO_VIGENCIA AND FD.ANO_FIM_VIGENCIA" &
                                  " AND DPA.DtAnoExercicio BETWEEN SD.ANO_INICIO_VIGENCIA AND SD.ANO_FIM_VIGENCIA"
        Else
            varQueryView = "QueryLDODefinicaoProjAtividadeItens" & funCriaViewsLDO(parDtAnoReferencia, parnrVersao, enuPosicaoDados.ppaEstimativa)
            varCondicaoVigencia = " AND DPA.DtAnoReferencia BETWEEN FD.ANO_INICIO_VIGENCIA AND FD.ANO_FIM_VIGENCIA" &
                                  " AND DPA.DtAnoReferencia between SD.ANO_INICIO_VIGENCIA AND SD.ANO_FIM_VIGENCIA"
        End If

        On Error GoTo funValFuncaoSubfuncaoAtiva_Error

        ' The comma-separated FROM with WHERE conditions acts as inner joins. An item with no
        ' matching function or subfunction row is dropped, and several validity rows covering the
        ' same year would repeat the item.
        varSQLQuery = " SELECT DPA.NrVersao, DPA.CdPrograma, DPA.CdDestino, DPA.CdProjetoAtividade, " &
                      "       DPA.cdSubProjetoSubAtividade, DPA.cdOrgao, DPA.cdUnidade, " &
                      "       DPA.cdDepartamento, DPA.cdFuncao, DPA.cdSubFuncao" &
                      "  FROM " & varQueryView & " DPA," &
                      "       FUNCAO_DESPESA     FD," &
                      "       SUBFUNCAO_DESPESA  SD" &
                      " WHERE FD.CD_FUNCAO    = DPA.CdFuncao" &
                      "   AND SD.CD_SUBFUNCAO = DPA.CdSubFuncao" &
                       varCondicaoVigencia &
                      "   AND (FD.ID_SITUACAO = 1 OR SD.ID_SITUACAO = 1)" &
                      "   AND (DPA.Quantidade > 0 OR DPA.Valor > 0)"

        If Not supCreateRecordset(varSQLQuery, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rdOpenKeyset, glbPlataforma, varDadosLista) Then Exit Function

        With varDadosLista

            'se houver registros, inserir nomes das colunas na primeira linha
            If Not .EOF Then funValFuncaoSubfuncaoAtiva = "Versão  Programa  Destino  Projeto  SubProjeto  Orgão  Unidade  Departamento  Função  Subfunção" & vbNewLine

            'inseri registro da query
            Do While Not .EOF
                varLin = varLin + 1
                ' Format6 zero-pads each code, and PadLeft right-aligns it under its header word.
                ' For example, cdFuncao 4 becomes "04" padded to 10 characters. CdDestino is
                ' converted with CStr and not zero-padded. PadLeft never truncates, so a longer
                ' value shifts the following columns.
                funValFuncaoSubfuncaoAtiva = funValFuncaoSubfuncaoAtiva _
                     & VB6Methods.Format6(.Fields("NrVersao").Value, "000000", 0, 0).PadLeft(6) _
                     & "  " & VB6Methods.Format6(.Fields("CdPrograma").Value, "0000", 0, 0).PadLeft(10) _
                     & "  " & CStr(.Fields("CdDestino").Value).PadLeft(11) _
                     & "  " & VB6Methods.Format6(.Fields("CdProjetoAtividade").Value, "000", 0, 0).PadLeft(8) _
                     & "  " & VB6Methods.Format6(.Fields("cdSubProjetoSubAtividade").Value, "000", 0, 0).PadLeft(14) _
                     & "  " & VB6Methods.Format6(.Fields("cdOrgao").Value, "000", 0, 0).PadLeft(8) _
                     & "  " & VB6Methods.Format6(.Fields("cdUnidade").Value, "000", 0, 0).PadLeft(10) _
                     & "  " & VB6Methods.Format6(.Fields("cdDepartamento").Value, "000", 0, 0).PadLeft(18) _
                     & "  " & VB6Methods.Format6(.Fields("cdFuncao").Value, "00", 0, 0).PadLeft(10) _
                     & "  " & VB6Methods.Format6(.Fields("cdSubFuncao").Value, "000", 0, 0).PadLeft(14) _
                     & vbNewLine
                .MoveNext()

                'ao atingir 252 registros, finalizar lista de inconsistencia
                If varLin = 252 Then
                    funValFuncaoSubfuncaoAtiva = funValFuncaoSubfuncaoAtiva & "..."
                    Exit Do
                End If
            Loop
        End With
' Reached both after the loop and on error, so the recordset is closed and the temporary views are
' dropped in either case.
funValFuncaoSubfuncaoAtiva_Error:

        With varDadosLista
            .Close()
        End With

        If parcdChavePrimaria > 0 Then
            subExcluiViewsPPA(varQueryView)
        Else
            subExcluiViewsLDO(varQueryView)
        End If

    End Function

    ''' <summary>
    ''' Shows the given text in a clsMensagemTxt window titled "Mensagem".
    ''' </summary>
    Private Sub mostrarMensagem(Mensagem As String)
        Dim objMensagem As New clsMensagemTxt

        objMensagem.MostraMensagem("Mensagem", Mensagem)

        ' Setting the variable to Nothing only releases this local reference to the message
        ' object.
        objMensagem = Nothing

    End Sub
#End Region

End Class
