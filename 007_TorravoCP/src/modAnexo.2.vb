' Computes the value of one configured source (fonte) of an annex by reading the source's items
' and turning each item into an aggregate SQL query whose vlResultado is added to or subtracted
' from a running total. funBuscaValorFonte loads the non-deleted items, then for each item builds
' a WHERE clause from its kind (receita, despesa, contabilidade, restos a pagar or free SQL), the
' UG group and the month window. It runs that query on the movement database and folds the result
' into the total according to idOperacao. Every executed statement is recorded in a container,
' which is copied to parDadosDebug only when the whole loop finishes. The function also reads and
' writes shared state such as glbSQL, glbSnapShot, glfLIKE, glfMascaraContabil and
' locVerificaMensagem, so successive calls can affect one another.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modAnexo

    ''' <summary>
    ''' Returns the signed sum of every item of fonte parcdAnexoFonte, or of just item
    ''' parcdAnexoFonteItem when that is above zero. parinGrupoUG is pasted directly after SQL "IN",
    ''' so it must already be a parenthesised list; "9999" turns the UG filter off. parNivelTipo and
    ''' parNivelFiltro replace the item's own level filter, and parcdContaContabil narrows
    ''' contabilidade items to one account. parCdUG only affects the chart-of-accounts lookups. Any
    ''' failure that jumps to sai_rotina returns 0 and leaves parDadosDebug as the caller passed it.
    ''' </summary>
    Public Function funBuscaValorFonte(parcdAnexoFonte As Double,
                                       parcdAnexoFonteItem As Double,
                                       ByVal parCdUG As Integer,
                                       ByVal parinGrupoUG As String,
                                       ByVal pardtMesInicial As Short,
                                       ByVal pardtMesFinal As Short,
                                       Optional parNivelTipo As Short = 0,
                                       Optional parNivelFiltro As String = "",
                                       Optional parcdContaContabil As Integer = 0,
                                       Optional ByRef parDadosDebug As clsContainer = Nothing,
                                       Optional ByRef parOcorreuErro As Boolean = False) As Decimal

        ' Forward-only cursor over the joined AnexoFonte/AnexoFonteItem rows. Every field that
        ' drives filter and column choices below is read from its current row.
        Dim rsAnexoFonteItem As DAORecordset
        ' Result of each item's aggregate query. It is reopened for every item and closed once
        ' that item's rows have been summed.
        Dim rsAux As DAORecordset

        ' Running total across items. As a Decimal local it starts at 0, and items only move it
        ' through the add or subtract step at the bottom of the loop.
        Dim vlResultadoFonte As Decimal
        ' Value of the current item alone. It is reset at the top of each pass so that an item
        ' kind with no matching Case contributes 0.
        Dim vlResultado As Decimal
        ' WHERE clause for the current item, built as a chain of terms. The code appends " and "
        ' before adding a term, so each branch must add something after a trailing connector.
        Dim sSQLWhere As String
        Dim idMesInicio As Integer, idMesFim As Integer

        Dim sCampos As String
        Dim sGroupBy As String
        ' Upper bound of the "lower levels" range for an aplicação code. It is built digit by
        ' digit by the loops that handle lgUsaNiveisInferiores.
        Dim pdctCodAplic As String
        Dim cdAplic As String
        Dim idPosMascTemp As Short
        Dim cmCodAplicacao As Short

        ' Flag used by the digit loops. It becomes True at the first non-zero digit met from the
        ' right, and from then on digits are copied instead of being turned into 9.
        Dim contCodAplic As Boolean
        Dim sMascaraAux As String
        ' Qualified name of the previous exercise's movement database, used as a table prefix when
        ' a receita item reads the prior year.
        Dim DsSQLDataview As String

        Dim idTemp As Integer
        Dim idContaTemp As Integer
        Dim MascaraTemp As String

        ' Container that receives chart-of-accounts rows from sugCarregaCamposPlano. It is set to
        ' Nothing before each lookup so no earlier item's rows are read.
        Dim rRec As New clsContainer
        Dim rRecZero As clsContainer
        ' Collects one "SQL" row per executed item query. It is copied into parDadosDebug after
        ' the loop, letting callers see exactly what was run.
        Dim rsRetorno As New clsContainer

        ' Year-end date of the current exercise, built day-first as "31/12/" plus glbExercicio. It
        ' picks the account mask that is valid for that exercise.
        Dim dtMovimento As Date = VB6Methods.CDate6("31/12/" & glbExercicio)

        ' Mask used to format account levels before the plan lookup in the contabilidade branch.
        Dim mascaraCP As String = Torravo.CP.fugRetornaMascaraContaContabil(dtMovimento)

        ' The container needs its single VarChar field declared before the first Insert.
        rsRetorno.AddField("SQL", enuContainerDataType.cntVarChar)

        ' Global suffix added after LIKE patterns: it appends the trailing wildcard and closes the
        ' quote. For example, a pattern "11_2" followed by glfLIKE yields LIKE '11_2%'.
        glfLIKE = "%'" '(Regra Validação Aplicação)'

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The return value is set to 0 up front. Every GoTo sai_rotina exit therefore returns zero
        ' and drops any partial total already gathered in vlResultadoFonte.
        funBuscaValorFonte = 0

        'ESSE JOIN PODE NÃO SER IMPORTANTE
        glbSQL = "SELECT * FROM AnexoFonte INNER JOIN AnexoFonteItem "
        ' Only items belonging to the requested fonte are joined, and both the header and the item
        ' must be flagged as not deleted.
        glbSQL &= " ON AnexoFonte.cdFonte = AnexoFonteItem.cdFonte "
        glbSQL &= " WHERE AnexoFonte.lgRegistroExcluido = 'N' and AnexoFonteItem.lgRegistroExcluido = 'N' "
        ' An item with an empty cdUF applies in every state. An item with a UF applies only when
        ' that UF equals glbUFPrefeitura.
        glbSQL &= " AND (AnexoFonteItem.cdUF = '' OR AnexoFonteItem.cdUF = '" & glbUFPrefeitura & "')"
        ' The Double is concatenated as text, so a fonte code of 12 becomes "AND
        ' AnexoFonte.cdFonte = 12".
        glbSQL &= " AND AnexoFonte.cdFonte = " & parcdAnexoFonte

        ' Zero or a negative value means "all items of the fonte". A positive value restricts the
        ' loop to that single item.
        If parcdAnexoFonteItem > 0 Then
            glbSQL &= " AND AnexoFonteItem.cdItem = " & parcdAnexoFonteItem
        End If

        ' If the item list cannot be opened, the hourglass is restored and 0 is returned before
        ' any per-item state or parDadosDebug is touched.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma, rsAnexoFonteItem) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            funBuscaValorFonte = 0
            Exit Function
        End If

        DsSQLDataview = ""

        rRecZero = New clsContainer

        sMascaraAux = ""
        MascaraTemp = ""

        'AGORA ESTOU LENDO TODOS OS ITENS DA FONTE E SOMANDO OS VALORES DE CADA ITEM.
        Do While Not (rsAnexoFonteItem.EOF)
            ' Per-item state is reset here. The source total keeps accumulating across passes.
            vlResultado = 0
            sSQLWhere = ""

            ' The idBcteFinanceiro exclusion is skipped for restos a pagar, contabilidade and
            ' free-SQL items. Receita, despesa and any other kind start with it.
            If rsAnexoFonteItem("idItem").Value <> enuItemIdentificacao.enuItemRestosAPagar And rsAnexoFonteItem("idItem").Value <> enuItemIdentificacao.enuItemContabilidade And
               rsAnexoFonteItem("idItem").Value <> enuItemIdentificacao.enuItemSQL Then
                sSQLWhere = " idBcteFinanceiro NOT IN ('E','F')"
            End If

            ' The UG filter is added only for the four query-built kinds, and only when
            ' parinGrupoUG is not "9999". Free-SQL items get the UG through the FILTROUG
            ' placeholder instead.
            If (rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemReceita Or
               rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemDespesa Or
               rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemContabilidade Or
               rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemRestosAPagar) AndAlso parinGrupoUG <> "9999" Then

                If sSQLWhere <> "" Then
                    sSQLWhere = sSQLWhere & " and "
                End If

                'Utilização do Ano Anterior
                If rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior Then

                    ' For previous-year items, the UG list is passed through
                    ' fugRetornaUGExercicioAnterior so the codes match the prior exercise's data.
                    ' Its result is concatenated directly after IN.
                    sSQLWhere &= " Q.cdUnidadeGestora IN " & (fugRetornaUGExercicioAnterior(0, parinGrupoUG))
                Else
                    ' parinGrupoUG is used as given, for example "(1, 5)", producing
                    ' "Q.cdUnidadeGestora in (1, 5)".
                    sSQLWhere &= " Q.cdUnidadeGestora in " & parinGrupoUG
                End If

            End If

            idTemp = Year(glbDtMovimento) ' o sistema considera o ano do movimento da prefeitura.

            ' Default month window taken from the caller. The item settings below may widen it.
            idMesInicio = pardtMesInicial
            idMesFim = pardtMesFinal

            'SE INCLUIR ATE 1 PERIODO, VOU AJUSTAR O INICIO PARA MES 1
            If rsAnexoFonteItem("idConsiderarValor").Value = enuItemValor.enuFiltroValorAtePeriodo Then
                ' "Up to period" items are cumulative from January. For example, a 4..6 request
                ' becomes 1..6.
                idMesInicio = 1
            End If

            ' Contabilidade windows start at month 0, except plain movement. With a request of
            ' 4..6, Saldo Anterior gives 0..3. Saldo Atual gives 0..6.
            If rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemContabilidade Then
                If rsAnexoFonteItem("idTipoContabil").Value = enuTipoContabil.enuContabilSaldoAnterior Then
                    idMesInicio = 0
                    idMesFim = pardtMesInicial - 1
                ElseIf rsAnexoFonteItem("idTipoContabil").Value = enuTipoContabil.enuContabilSaldoAtual Then
                    idMesInicio = 0
                    ' Only a December end is widened. A 1..12 request gives 0..12 for Saldo Atual,
                    ' 0..13 for the Mes13 variant and 0..14 for Mes13Mes14.
                    If pardtMesFinal = 12 Then
                        idMesFim = 12
                    End If
                ElseIf rsAnexoFonteItem("idTipoContabil").Value = enuTipoContabil.enuContabilSaldoAtualMes13 Then
                    idMesInicio = 0
                    If pardtMesFinal = 12 Then
                        idMesFim = 13
                    End If
                ElseIf rsAnexoFonteItem("idTipoContabil").Value = enuTipoContabil.enuContabilSaldoAtualMes13Mes14 Then
                    idMesInicio = 0
                    If pardtMesFinal = 12 Then
                        idMesFim = 14
                    End If
                Else
                    ' Any other contábil type, such as movement, keeps its start month. When the
                    ' request ends in December, the end becomes 14, so months 13 and 14 are
                    ' included.
                    If pardtMesFinal = 12 Then
                        idMesFim = 14
                    End If
                End If

            End If

            ' The connector is added ahead of time. Every kind below must therefore append a term;
            ' free-SQL items never reach here with text, because they have no earlier terms.
            If sSQLWhere <> "" Then
                sSQLWhere = sSQLWhere & " and "
            End If

            ' Receita and despesa filter on the calendar month of dtMovimento. Contabilidade uses
            ' the stored dtMesMovimento, which can hold the 0, 13 and 14 bounds set above.
            If rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemReceita Or rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemDespesa Then
                sSQLWhere = sSQLWhere & " month(dtMovimento) BETWEEN " & idMesInicio & " and " & idMesFim & " "
            ElseIf rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemContabilidade Then
                sSQLWhere = sSQLWhere & " dtMesMovimento BETWEEN " & idMesInicio & " and " & idMesFim & " "
            ElseIf rsAnexoFonteItem("idItem").Value = enuItemIdentificacao.enuItemRestosAPagar Then

                ' Inscribed restos are not limited by period. "1 = 1" is only there to give the
                ' pending " and " a right-hand side.
                If rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuInscritoProcessadoLiquido Or rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuInscritoNaoProcessadoLiquido Then
                    sSQLWhere = sSQLWhere & " 1 = 1 "

                ElseIf rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuLiquidacaoTotalLiquido Or rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuALiquidarLiquido Or rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuAPagarLiquido Or rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuEmLiquidacaoLiquido Then

                    'Utilização do Ano Anterior
                    sSQLWhere &= " ((month(dtMovimento) <= " & idMesFim & " "
                    ' Cumulative balance: everything up to month idMesFim of the reference year,
                    ' plus all earlier years. With end month 6 and reference year 2021 the clause
                    ' reads ((month <= 6 AND year = 2021) OR year < 2021). The reference year is
                    ' Year(glbDtMovimento), or that year minus 1 for previous-year items.
                    sSQLWhere &= " AND year(dtMovimento) = " & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, Year(glbDtMovimento) - 1, Year(glbDtMovimento)) & ") "
                    sSQLWhere &= " OR year(dtMovimento) < " & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, Year(glbDtMovimento) - 1, Year(glbDtMovimento)) & ") "
                ElseIf rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuInscritoNaoProcessadoLiquidado Then
                    ' The restos type for non-processed amounts that are already liquidated takes
                    ' movements in the window only from earlier exercises, by both movement year
                    ' and issue year. Its HAVING clause is added later.
                    sSQLWhere = sSQLWhere & " (month(dtMovimento) BETWEEN " & idMesInicio & " and " & idMesFim & " "
                    '05/03/2019
                    sSQLWhere = sSQLWhere & " AND dtAnoMovimento < " & glbExercicio '03/06/2016 - #913
                    sSQLWhere = sSQLWhere & " AND Q.dtAnoEmissao < " & glbExercicio & ") " '03/06/2016 - #913
                Else
                    ' All other restos types take movements in the window within the reference
                    ' year only.
                    sSQLWhere = sSQLWhere & " (month(dtMovimento) BETWEEN " & idMesInicio & " and " & idMesFim & " "

                    'Utilização do Ano Anterior
                    sSQLWhere = sSQLWhere & " AND year(dtMovimento) = " & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, Year(glbDtMovimento) - 1, Year(glbDtMovimento)) & ") "
                End If

            End If

            ' Any idItem value not matched here leaves vlResultado at 0. The item still passes
            ' through the add or subtract step.
            Select Case rsAnexoFonteItem("idItem").Value

                Case enuItemIdentificacao.enuItemReceita
                    '05/11/2015
                    '#1267
                    sCampos = ""
                    ' Receita column choice depends on two settings. idTipoReceita picks the
                    ' column family (original, atualizada or arrecadada). idValorReceita picks
                    ' gross, net or, for any other value, a single deduction column chosen by
                    ' cdDeducao; the total deduction column is the fallback.
                    If rsAnexoFonteItem("idTipoReceita").Value = enuItemReceitaAnexo.enuReceitaOriginal Then
                        If rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaBruto Then
                            sCampos = "vlOI_Receita"
                        ElseIf rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaLiquido Then
                            sCampos = "vlOI_Receita_Total_Liquido"
                        Else
                            'Bloco Relacionado a tipo de Dedução
                            If rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRenuncia Then
                                sCampos = "vlOI_Ded_Renuncia"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRestituicao Then
                                sCampos = "vlOI_Ded_Restituicao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoDescontosConcedidos Then
                                sCampos = "vlOI_Ded_Desconto"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoFUNDEB Then
                                sCampos = "vlOI_Ded_FUNDEB"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoCompensacoes Then
                                sCampos = "vlOI_Ded_Compensacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRetificacoes Then
                                sCampos = "vlOI_Ded_Retificacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoOutrasDeducoes Then
                                sCampos = "vlOI_Ded_Outras"
                            Else
                                sCampos = "vlOI_Ded_Total"
                            End If

                        End If
                    ElseIf rsAnexoFonteItem("idTipoReceita").Value = enuItemReceitaAnexo.enuReceitaAtualizada Then
                        ' Atualizada adds the same measure across the OI, RR and CO column groups.
                        ' For example, atualizada with a restituição deduction sums
                        ' vlOI_Ded_Restituicao + vlRR_Ded_Restituicao + vlCO_Ded_Restituicao.
                        If rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaBruto Then
                            sCampos = "vlOI_Receita + vlRR_Receita + vlCO_Receita"
                        ElseIf rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaLiquido Then
                            sCampos = "vlOI_Receita_Total_Liquido + vlRR_Receita_Total_Liquido + vlCO_Receita_Total_Liquido"
                        Else
                            'Bloco Relacionado a tipo de Dedução
                            If rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRenuncia Then
                                sCampos = "vlOI_Ded_Renuncia + vlRR_Ded_Renuncia + vlCO_Ded_Renuncia"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRestituicao Then
                                sCampos = "vlOI_Ded_Restituicao + vlRR_Ded_Restituicao + vlCO_Ded_Restituicao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoDescontosConcedidos Then
                                sCampos = "vlOI_Ded_Desconto + vlRR_Ded_Desconto + vlCO_Ded_Desconto"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoFUNDEB Then
                                sCampos = "vlOI_Ded_FUNDEB + vlRR_Ded_FUNDEB + vlCO_Ded_FUNDEB"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoCompensacoes Then
                                sCampos = "vlOI_Ded_Compensacao + vlRR_Ded_Compensacao + vlCO_Ded_Compensacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRetificacoes Then
                                sCampos = "vlOI_Ded_Retificacao + vlRR_Ded_Retificacao + vlCO_Ded_Retificacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoOutrasDeducoes Then
                                sCampos = "vlOI_Ded_Outras + vlRR_Ded_Outras + vlCO_Ded_Outras"
                            Else
                                sCampos = "vlOI_Ded_Total + vlRR_Ded_Total + vlCO_Ded_Total"
                            End If

                        End If
                    ElseIf rsAnexoFonteItem("idTipoReceita").Value = enuItemReceitaAnexo.enuReceitaArrecadada Then
                        ' Arrecadada values come from their own columns, with one column per
                        ' deduction kind.
                        If rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaBruto Then
                            sCampos = "vlReceitaArrecadadaBruta"
                        ElseIf rsAnexoFonteItem("idValorReceita").Value = enuItemIdentificacaoValorReceita.enuReceitaLiquido Then
                            sCampos = "vlReceitaArrecadadaLiquida"
                        Else
                            'Bloco Relacionado a tipo de Dedução
                            If rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRenuncia Then
                                sCampos = "vlDedRenuncia"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRestituicao Then
                                sCampos = "vlDedRestituicao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoDescontosConcedidos Then
                                sCampos = "vlDedDescontoConcedido"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoFUNDEB Then
                                sCampos = "vlDedFundeb"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoCompensacoes Then
                                sCampos = "vlDedCompensacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoRetificacoes Then
                                sCampos = "vlDedRetificacao"
                            ElseIf rsAnexoFonteItem("cdDeducao").Value = enuItemDeducao.enuDeducaoOutrasDeducoes Then
                                sCampos = "vlDedOutrasDeducoes"
                            Else
                                sCampos = "vlDedTotal"
                            End If

                        End If
                    End If
                    ' With no GROUP BY, the SUM returns one row. That row is NULL when nothing
                    ' matches, and the summing loop turns NULL into 0.
                    sCampos = "SUM(" & sCampos & ") AS vlResultado"
                    sGroupBy = ""
                    ' The item's own category is the default level filter. A non-blank
                    ' parNivelFiltro replaces it after conversion by funRetornaNivelFiltro.
                    cdAplic = rsAnexoFonteItem("cdCategoriaReceita").Value

                    'NECESSÁRIO PARA USAR O NIVEL INFERIOR NO FAVORITOS
                    If Trim(parNivelFiltro) <> "" Then
                        cdAplic = funRetornaNivelFiltro(parNivelFiltro)
                    End If


                    ' A blank level adds no term. Otherwise parNivelTipo selects how cdAplic is
                    ' matched: 0 natureza hierarchy, 1 one fonte, 2 fonte group, 3 one aplicação,
                    ' 4 aplicação group.
                    If Trim(cdAplic) <> "" Then

                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        Select Case parNivelTipo
                            Case 0
                                ' The row's natureza must be a child, in the PPA hierarchy, of a
                                ' natureza whose dot-free code matches the pattern. This brings in
                                ' every level below the chosen code.
                                sSQLWhere &= " Q.idNaturezaReceita IN (SELECT Hierarquia.idNaturezaReceita"
                                sSQLWhere &= "                         FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia," & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita Natureza"

                                sSQLWhere &= "                         WHERE Hierarquia.idNaturezaReceitaPai = Natureza.idNaturezaReceita"
                                ' Each "X" in cdAplic becomes the SQL single-character wildcard,
                                ' and glfLIKE closes the pattern. For example, "11X2" becomes LIKE
                                ' '11_2%'.
                                sSQLWhere &= "                               AND REPLACE(Natureza.cdNaturezaReceita, '.', '') LIKE '" & Replace(cdAplic, "X", "_") & glfLIKE & ")"

                            Case 1
                                '09/03/2015 #845
                                sSQLWhere = sSQLWhere & " cdFonteRecurso_receita = " & cdAplic

                            ' CInt is applied to cdAplic, so for this tipo the level value must be
                            ' numeric. funBuscaFonteGrupo supplies the list that follows IN.
                            Case 2
                                '09/03/2015 #845
                                sSQLWhere = sSQLWhere & " cdFonteRecurso_receita IN " & funBuscaFonteGrupo(CInt(cdAplic), -1)

                            ' The aplicação is compared through the PPA database's
                            ' funretornaCdAplicacao function, applied to the stored aplicação id.
                            Case 3
                                'PROJETO CODIGO APLICACAO
                                sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "PPA.dbo.funretornaCdAplicacao(Q.cdAplicacao) = " & cdAplic

                            Case 4
                                sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "PPA.dbo.funretornaCdAplicacao(Q.cdAplicacao) IN " & funBuscaCodigoAplicacaoGrupo(CInt(cdAplic))

                        End Select
                    End If


                    ' A fonte group takes priority over a single fonte. The item's fonte, or -1
                    ' when it is NULL, is passed along with the group to funBuscaFonteGrupo.
                    If rsAnexoFonteItem("cdGrupoFonteRecursoReceita").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sSQLWhere = sSQLWhere & " cdFonteRecurso_receita IN " & funBuscaFonteGrupo(rsAnexoFonteItem("cdGrupoFonteRecursoReceita").Value, If(Not (IsNull(rsAnexoFonteItem("cdFonteRecursoReceita").Value)), rsAnexoFonteItem("cdFonteRecursoReceita").Value, -1))
                    ElseIf rsAnexoFonteItem("cdFonteRecursoReceita").Value > -1 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        ' -1 means "no fonte filter". 0 is above -1, so it still produces
                        ' "cdFonteRecurso_receita = 0".
                        sSQLWhere = sSQLWhere & " cdFonteRecurso_receita = " & rsAnexoFonteItem("cdFonteRecursoReceita").Value
                    End If

                    'INI 13/10/2015 #1179
                    If rsAnexoFonteItem("cdGrupoAplicacaoReceita").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        'PROJETO CODIGO APLICACAO
                        sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "PPA.dbo.funretornaCdAplicacao(Q.cdAplicacao) IN " & funBuscaCodigoAplicacaoGrupo(rsAnexoFonteItem("cdGrupoAplicacaoReceita").Value)
                    End If
                    'FIM 13/10/2015 #1179

                    If rsAnexoFonteItem("cdAplicacaoReceita").Value <> 0 Then
                        ' The flag is reset per item because the digit loop below relies on it
                        ' starting as False.
                        contCodAplic = False

                        If sSQLWhere <> "" Then
                            ' The parenthesis groups the exact aplicação match with the optional
                            ' OR range. Without it the OR would escape the surrounding AND chain.
                            sSQLWhere = sSQLWhere & " and ("
                        End If


                        ' Dots are removed and Val turns the code into a number.
                        ' fugRetornaidCdAplicacao then maps that number to the stored id that
                        ' R.cdAplicacao holds.
                        idPosMascTemp = fugRetornaidCdAplicacao(Val(Replace(rsAnexoFonteItem("cdAplicacaoReceita").Value, ".", "")), 0)

                        sSQLWhere = sSQLWhere & " R.cdAplicacao = " & idPosMascTemp

                        'INI 13/10/2015 #1179
                        If rsAnexoFonteItem("lgUsaNiveisInferioresReceita").Value = "S" Then

                            pdctCodAplic = ""
                            cmCodAplicacao = VB6Methods.Len6(rsAnexoFonteItem("cdAplicacaoReceita").Value)

                            ' Walks the code from its last character. Trailing zeros become 9;
                            ' once a non-zero digit is seen, the rest is copied. For example,
                            ' "1100" gives "1199" and "1020" gives "1029".
                            Do While cmCodAplicacao >= 1
                                If Mid(rsAnexoFonteItem("cdAplicacaoReceita").Value, cmCodAplicacao, 1) <> "0" Or contCodAplic = True Then
                                    pdctCodAplic = Mid(rsAnexoFonteItem("cdAplicacaoReceita").Value, cmCodAplicacao, 1) & pdctCodAplic
                                    contCodAplic = True
                                Else
                                    pdctCodAplic = "9" & pdctCodAplic
                                End If

                                cmCodAplicacao = cmCodAplicacao - 1

                            Loop

                            ' Adds every aplicação whose code lies above the chosen code and at or
                            ' below the 9-filled bound. For "1100" that is codes 1101 through
                            ' 1199.
                            sSQLWhere = sSQLWhere & " OR R.cdAplicacao IN ( " &
                                        "select idCodigoAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao where cdAplicacao > " & rsAnexoFonteItem("cdAplicacaoReceita").Value &
                                        " and cdAplicacao <= " & pdctCodAplic & " ) "
                        End If
                        'FIM 13/10/2015 #1179

                        sSQLWhere = sSQLWhere & ")"


                    End If
                    ' This check runs on the CP database; glbSnapShot is read afterwards. The
                    ' EXISTS below is added only when the item really has health links, because an
                    ' EXISTS over no link rows would match nothing and force the item to 0.
                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelLRFGastosSaude "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelLRFGastosSaude.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelLRFGastosSaude.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        ' The link table is named with glbPrefixoSql plus "CPC.dbo.", because the
                        ' main query runs on the movement database rather than the CP database.
                        ' Receita rows qualify when their cdReceita is the cdReduzido of a health
                        ' entry whose tipo, nível and SUS type match a link row of this item.
                        sSQLWhere = sSQLWhere & " exists (SELECT 1 FROM"
                        sSQLWhere = sSQLWhere & " RelLRFGastosSaude INNER JOIN " & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelLRFGastosSaude AFI"
                        sSQLWhere = sSQLWhere & " ON RelLRFGastosSaude.idTipo = AFI.idTipo"
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.idNivel = AFI.idNivel"
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.idTipoSaudeSUS = AFI.idTipoSaudeSUS"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.cdReduzido = Q.cdReceita)"
                    End If
                    ' glbSnapShot is closed before the next supCreateRecordset call fills it again
                    ' for the education check.
                    glbSnapShot.Close()

                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelGastosEducacao "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelGastosEducacao.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelGastosEducacao.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    ' Same pattern as the health block, this time matching education entries by
                    ' tipo, nível and tipo de ensino against Q.cdReceita.
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " exists (SELECT 1 FROM"
                        sSQLWhere = sSQLWhere & " RelGastosEducacao INNER JOIN " & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelGastosEducacao AFI"
                        sSQLWhere = sSQLWhere & " ON RelGastosEducacao.idTipo = AFI.idTipo"
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.idNivel = AFI.idNivel"
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.idTipoEnsino = AFI.idTipoEnsino"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.cdReduzido = Q.cdReceita)"
                    End If
                    glbSnapShot.Close()

                    ' The previous exercise's database name is built from three parts:
                    ' glbPrefixoSql without its last three characters, two characters of the prior
                    ' year, then "_CPE" and the full prior year. With glbExercicio 2021 and Len6
                    ' giving 4, the tail reads "20_CPE2020.dbo.".
                    DsSQLDataview = Mid(glbPrefixoSql, 1, VB6Methods.Len6(glbPrefixoSql) - 3) &
                                   Mid(CStr(glbExercicio - 1), VB6Methods.Len6(glbExercicio) - 1, 2) &
                               "_CPE" & CStr(glbExercicio - 1) & ".dbo."

                    glbSQL = "SELECT " & sCampos
                    ' Only previous-year items read QuerySaldoReceita from the prior database. The
                    ' Receita join is left unprefixed.
                    glbSQL = glbSQL & " FROM " & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, DsSQLDataview, "") & " QuerySaldoReceita Q"

                    ' The join on UG and cdReceita gives access to R.cdAplicacao, which the
                    ' aplicação filter above refers to.
                    glbSQL = glbSQL & "  INNER JOIN Receita R ON (R.cdUnidadeGestora = Q.cdUnidadeGestora AND R.cdReceita = Q.cdReceita)"

                    If sSQLWhere <> "" Then
                        glbSQL = glbSQL & " where " & sSQLWhere
                    End If
                    If sGroupBy <> "" Then
                        glbSQL = glbSQL & " group by " & sGroupBy
                    End If

                    ' A failed receita query sets parOcorreuErro and aborts the whole fonte. The
                    ' despesa, contabilidade and restos branches abort without setting that flag.
                    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, rsAux) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        parOcorreuErro = True

                        ' locVerificaMensagem is a module-level counter that this function
                        ' increments but never resets. The warning is therefore shown on the first
                        ' failure only, and later failures return silently.
                        If locVerificaMensagem > 0 Then
                            GoTo sai_rotina
                        Else
                            locVerificaMensagem = locVerificaMensagem + 1
                        End If
                        supSMsgBox("Não foi possível executar a regra. " &
                                   "Verifique as configurações realizadas nas Regras de Validação e Conferência.", vbExclamation + vbOKOnly)
                        GoTo sai_rotina
                    End If

                    ' One debug row is added per successful item query, before its rows are read.
                    rsRetorno.Insert()

                    ' The statement is stored after supConverteSQL adapts it for glbPlataforma, so
                    ' the debug row matches the target dialect.
                    rsRetorno.FieldByName("SQL").AsString = supConverteSQL(glbSQL, 0, glbPlataforma)

                    Do While Not (rsAux.EOF)
                        ' NULL sums count as 0. Any extra rows are added together, although the
                        ' aggregate without GROUP BY returns only one.
                        vlResultado = vlResultado + If(IsNull(rsAux("vlResultado").Value), 0, rsAux("vlResultado").Value)
                        rsAux.MoveNext()
                    Loop
                    rsAux.Close()
                Case enuItemIdentificacao.enuItemDespesa
                    'Utilizando tabela analítica para o cálculo da despesa

                    sCampos = ""
                    ' idValorDespesa picks gross, net (value minus its reversal column) or the
                    ' reversal alone. idTipoDespesa picks the measure; for example, net Pago
                    ' becomes "vlPago - vlEstornoPago".
                    Select Case rsAnexoFonteItem("idValorDespesa").Value
                        Case enuItemIdentificacaoValorDespesa.enuDespesaBruto
                            Select Case rsAnexoFonteItem("idTipoDespesa").Value
                                Case enuItemDespesaAnexo.enuDespesaOrcado
                                    sCampos = "vlOrcado"
                                Case enuItemDespesaAnexo.enuDespesaCreditoSuplementar
                                    sCampos = "vlCreditoSuplementar"
                                Case enuItemDespesaAnexo.enuDespesaCreditoEspecial
                                    sCampos = "vlCreditoEspecial"
                                Case enuItemDespesaAnexo.enuDespesaCreditoExtraordinario
                                    sCampos = "vlCreditoExtraordinario"
                                Case enuItemDespesaAnexo.enuDespesaReducaoOrcamentaria
                                    sCampos = "vlReducaoOrcamentaria"
                                Case enuItemDespesaAnexo.enuDespesaTotalCreditos
                                    sCampos = "vlTotalDeCreditos"
                                Case enuItemDespesaAnexo.enuDespesaBloqueado
                                    sCampos = "vlBloqueado"
                                Case enuItemDespesaAnexo.enuDespesaFixacaoCronograma
                                    sCampos = "vlFixacaoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaSaldoALiberar
                                    sCampos = "vlSaldoALiberar"
                                Case enuItemDespesaAnexo.enuDespesaLimitado
                                    sCampos = "vlLimitado"
                                Case enuItemDespesaAnexo.enuDespesaRecomposto
                                    sCampos = "vlRecomposto"
                                Case enuItemDespesaAnexo.enuDespesaSaldoCronograma
                                    sCampos = "vlSaldoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoBruto
                                    sCampos = "vlEmpenhadoBruto"
                                Case enuItemDespesaAnexo.enuDespesaAnulado
                                    sCampos = "vlAnulado"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoLiquido
                                    sCampos = "vlEmpenhadoLiquido"
                                Case enuItemDespesaAnexo.enuDespesaReservado
                                    sCampos = "vlReservaDeDotacao"
                                Case enuItemDespesaAnexo.enuDespesaLiquidado
                                    sCampos = "vlLiquidado"
                                Case enuItemDespesaAnexo.enuDespesaPago
                                    sCampos = "vlPago"
                                Case enuItemDespesaAnexo.enuDespesaAPagarProcessado
                                    sCampos = "vlAPagarProcessado"
                                Case enuItemDespesaAnexo.enuDespesaAPagarNaoProcessado
                                    sCampos = "vlAPagarNaoProcessado"
                                Case enuItemDespesaAnexo.enuDespesaTotalAPagar
                                    sCampos = "vlTotalAPagar"
                            End Select
                        Case enuItemIdentificacaoValorDespesa.enuDespesaLiquido
                            Select Case rsAnexoFonteItem("idTipoDespesa").Value
                                Case enuItemDespesaAnexo.enuDespesaOrcado
                                    sCampos = "vlOrcado - vlEstornoOrcado"
                                Case enuItemDespesaAnexo.enuDespesaCreditoSuplementar
                                    sCampos = "vlCreditoSuplementar - vlEstornoCreditoSuplementar"
                                Case enuItemDespesaAnexo.enuDespesaCreditoEspecial
                                    sCampos = "vlCreditoEspecial - vlEstornoCreditoEspecial"
                                Case enuItemDespesaAnexo.enuDespesaCreditoExtraordinario
                                    sCampos = "vlCreditoExtraordinario - vlEstornoCreditoExtraordinario"
                                Case enuItemDespesaAnexo.enuDespesaReducaoOrcamentaria
                                    sCampos = "vlReducaoOrcamentaria - vlEstornoReducaoOrcamentaria"
                                Case enuItemDespesaAnexo.enuDespesaTotalCreditos
                                    sCampos = "vlTotalDeCreditos - vlEstornoTotalDeCreditos"
                                Case enuItemDespesaAnexo.enuDespesaBloqueado
                                    sCampos = "vlBloqueado - vlEstornoBloqueado"
                                Case enuItemDespesaAnexo.enuDespesaFixacaoCronograma
                                    sCampos = "vlFixacaoDoCronograma - vlEstornoFixacaoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaSaldoALiberar
                                    sCampos = "vlSaldoALiberar - vlEstornoSaldoALiberar"
                                Case enuItemDespesaAnexo.enuDespesaLimitado
                                    sCampos = "vlLimitado - vlEstornoLimitado"
                                Case enuItemDespesaAnexo.enuDespesaRecomposto
                                    sCampos = "vlRecomposto - vlEstornoRecomposto"
                                Case enuItemDespesaAnexo.enuDespesaSaldoCronograma
                                    sCampos = "vlSaldoDoCronograma - vlEstornoSaldoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoBruto
                                    sCampos = "vlEmpenhadoBruto - vlEstornoEmpenhadoBruto"
                                Case enuItemDespesaAnexo.enuDespesaAnulado
                                    sCampos = "vlAnulado - vlEstornoAnulado"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoLiquido
                                    sCampos = "vlEmpenhadoLiquido - vlEstornoEmpenhadoLiquido"
                                Case enuItemDespesaAnexo.enuDespesaReservado
                                    sCampos = "vlReservaDeDotacao - vlEstornoReservaDeDotacao"
                                Case enuItemDespesaAnexo.enuDespesaLiquidado
                                    sCampos = "vlLiquidado - vlEstornoLiquidado"
                                Case enuItemDespesaAnexo.enuDespesaPago
                                    sCampos = "vlPago - vlEstornoPago"
                                Case enuItemDespesaAnexo.enuDespesaAPagarProcessado
                                    sCampos = "vlAPagarProcessado - vlEstornoAPagarProcessado"
                                Case enuItemDespesaAnexo.enuDespesaAPagarNaoProcessado
                                    sCampos = "vlAPagarNaoProcessado - vlEstornoAPagarNaoProcessado"
                                Case enuItemDespesaAnexo.enuDespesaTotalAPagar
                                    sCampos = "vlTotalAPagar - vlEstornoTotalAPagar"
                                ' Em liquidação exists only in the net variant. It subtracts the
                                ' liquidated-with-em-liquidação column from em liquidação minus
                                ' reversals.
                                Case enuItemDespesaAnexo.enuDespesaEmLiquidacao
                                    'vlEmLiquidacao (Empenhado Liquido – Liquidado + Estornos de Liquidações de mov. de outro exercício)
                                    sCampos = "vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao"
                            End Select

                        ' The reversal-only variant selects just the vlEstorno column for each
                        ' measure.
                        Case enuItemIdentificacaoValorDespesa.enuDespesaEstorno
                            Select Case rsAnexoFonteItem("idTipoDespesa").Value
                                Case enuItemDespesaAnexo.enuDespesaOrcado
                                    sCampos = "vlEstornoOrcado"
                                Case enuItemDespesaAnexo.enuDespesaCreditoSuplementar
                                    sCampos = "vlEstornoCreditoSuplementar"
                                Case enuItemDespesaAnexo.enuDespesaCreditoEspecial
                                    sCampos = "vlEstornoCreditoEspecial"
                                Case enuItemDespesaAnexo.enuDespesaCreditoExtraordinario
                                    sCampos = "vlEstornoCreditoExtraordinario"
                                Case enuItemDespesaAnexo.enuDespesaReducaoOrcamentaria
                                    sCampos = "vlEstornoReducaoOrcamentaria"
                                Case enuItemDespesaAnexo.enuDespesaTotalCreditos
                                    sCampos = "vlEstornoTotalDeCreditos"
                                Case enuItemDespesaAnexo.enuDespesaBloqueado
                                    sCampos = "vlEstornoBloqueado"
                                Case enuItemDespesaAnexo.enuDespesaFixacaoCronograma
                                    sCampos = "vlEstornoFixacaoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaSaldoALiberar
                                    sCampos = "vlEstornoSaldoALiberar"
                                Case enuItemDespesaAnexo.enuDespesaLimitado
                                    sCampos = "vlEstornoLimitado"
                                Case enuItemDespesaAnexo.enuDespesaRecomposto
                                    sCampos = "vlEstornoRecomposto"
                                Case enuItemDespesaAnexo.enuDespesaSaldoCronograma
                                    sCampos = "vlEstornoSaldoDoCronograma"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoBruto
                                    sCampos = "vlEstornoEmpenhadoBruto"
                                Case enuItemDespesaAnexo.enuDespesaAnulado
                                    sCampos = "vlAnulado"
                                Case enuItemDespesaAnexo.enuDespesaEmpenhadoLiquido
                                    sCampos = "vlEstornoEmpenhadoLiquido"
                                Case enuItemDespesaAnexo.enuDespesaReservado
                                    sCampos = "vlEstornoReservaDeDotacao"
                                Case enuItemDespesaAnexo.enuDespesaLiquidado
                                    sCampos = "vlEstornoLiquidado"
                                Case enuItemDespesaAnexo.enuDespesaPago
                                    sCampos = "vlEstornoPago"
                                Case enuItemDespesaAnexo.enuDespesaAPagarProcessado
                                    sCampos = "vlEstornoAPagarProcessado"
                                Case enuItemDespesaAnexo.enuDespesaAPagarNaoProcessado
                                    sCampos = "vlEstornoAPagarNaoProcessado"
                                Case enuItemDespesaAnexo.enuDespesaTotalAPagar
                                    sCampos = "vlEstornoTotalAPagar"
                            End Select
                    End Select

                    ' As with receita, the chosen expression is wrapped in SUM without grouping.
                    sCampos = "SUM(" & sCampos & ") AS vlResultado"
                    sGroupBy = ""

                    ' The despesa category is the default level. A non-blank parNivelFiltro
                    ' replaces it.
                    cdAplic = rsAnexoFonteItem("cdCategoriaDespesa").Value

                    'NECESSÁRIO PARA USAR O NIVEL INFERIOR NO FAVORITOS
                    If Trim(parNivelFiltro) <> "" Then
                        cdAplic = funRetornaNivelFiltro(parNivelFiltro)
                    End If

                    ' When the level comes from the item itself, it is first translated by
                    ' fugRetornaNaturezaReceitaDespesa to its ValorUsuario form. It is then
                    ' reduced by funRetornaNivelFiltro; a value from parNivelFiltro skips this
                    ' step.
                    If Trim(cdAplic) <> "" And parNivelFiltro = "" Then

                        cdAplic = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, cdAplic, #1/1/1900#, False).FieldByName("ValorUsuario").AsString

                        cdAplic = funRetornaNivelFiltro(cdAplic)

                    End If

                    If Trim(cdAplic) <> "" Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        ' For despesa, parNivelTipo means: 0 natureza prefix, 1 função, 2
                        ' subfunção, 3 fonte, 4 fonte group, 5 aplicação, 6 aplicação group.
                        Select Case parNivelTipo
                            Case 0
                                ' Dots are removed from the stored natureza and Val drops leading
                                ' zeros from the level. For example, level "3190" matches every
                                ' natureza starting 3190.
                                sSQLWhere = sSQLWhere & " Replace(q.cdnaturezadespesa,'.','') like '" & Val(cdAplic) & "%'"
                            Case 1
                                sSQLWhere = sSQLWhere & " cdFuncao = " & cdAplic
                            Case 2
                                sSQLWhere = sSQLWhere & " cdSubFuncao = " & cdAplic
                            Case 3
                                sSQLWhere = sSQLWhere & " cdFonteRecurso = " & cdAplic
                            Case 4
                                sSQLWhere = sSQLWhere & " cdFonteRecurso IN " & funBuscaFonteGrupo(CInt(cdAplic), -1)
                            Case 5
                                ' Types 5 and 6 compare the PPA function's result with the value.
                                ' Type 5 tests one code; type 6 tests the group list from
                                ' funBuscaCodigoAplicacaoGrupo.
                                sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "ppa.dbo.funRetornaCdAplicacao(cdAplicacao) = " & cdAplic
                            Case 6
                                'PROJETO CODIGO APLICACAO
                                sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "ppa.dbo.funRetornaCdAplicacao(cdAplicacao) IN " & funBuscaCodigoAplicacaoGrupo(CInt(cdAplic))

                        End Select
                    End If
                    ' The fonte group takes priority over a single fonte, and -1 means "no fonte
                    ' filter", exactly as in the receita branch.
                    If rsAnexoFonteItem("cdGrupoFonteRecursoDespesa").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sSQLWhere = sSQLWhere & " cdFonteRecurso IN " & funBuscaFonteGrupo(rsAnexoFonteItem("cdGrupoFonteRecursoDespesa").Value, If(Not (IsNull(rsAnexoFonteItem("cdFonteRecursoDespesa").Value)), rsAnexoFonteItem("cdFonteRecursoDespesa").Value, -1))
                    ElseIf rsAnexoFonteItem("cdFonteRecursoDespesa").Value > -1 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdFonteRecurso = " & rsAnexoFonteItem("cdFonteRecursoDespesa").Value
                    End If

                    ' An aplicação group adds an IN filter through the PPA function. It is
                    ' combined with any single-code filter that follows.
                    If rsAnexoFonteItem("cdGrupoAplicacaoDespesa").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "ppa.dbo.funRetornaCdAplicacao(cdAplicacao) IN " & funBuscaCodigoAplicacaoGrupo(rsAnexoFonteItem("cdGrupoAplicacaoDespesa").Value)

                    End If


                    ' Exact aplicação id, optionally widened to lower levels. This uses the same
                    ' 9-filled range as receita but on the unqualified cdAplicacao column.
                    If rsAnexoFonteItem("cdAplicacaoDespesa").Value <> 0 Then
                        contCodAplic = False

                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and ("
                        End If

                        '09/03/2015 #845
                        idPosMascTemp = fugRetornaidCdAplicacao(Val(Replace(rsAnexoFonteItem("cdAplicacaoDespesa").Value, ".", "")), 0)

                        sSQLWhere = sSQLWhere & " cdAplicacao = " & idPosMascTemp

                        'INI 13/10/2015 #1179
                        If rsAnexoFonteItem("lgUsaNiveisInferioresDespesa").Value = "S" Then

                            pdctCodAplic = ""
                            cmCodAplicacao = VB6Methods.Len6(rsAnexoFonteItem("cdAplicacaoDespesa").Value)

                            Do While cmCodAplicacao >= 1
                                If Mid(rsAnexoFonteItem("cdAplicacaoDespesa").Value, cmCodAplicacao, 1) <> "0" Or contCodAplic = True Then
                                    pdctCodAplic = Mid(rsAnexoFonteItem("cdAplicacaoDespesa").Value, cmCodAplicacao, 1) & pdctCodAplic
                                    contCodAplic = True
                                Else
                                    pdctCodAplic = "9" & pdctCodAplic
                                End If

                                cmCodAplicacao = cmCodAplicacao - 1

                            Loop

                            ' For example, "2000" yields the bound "2999", adding codes 2001
                            ' through 2999.
                            sSQLWhere = sSQLWhere & " OR cdAplicacao IN ( " &
                                        "select idCodigoAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao where cdAplicacao > " & rsAnexoFonteItem("cdAplicacaoDespesa").Value &
                                        " and cdAplicacao <= " & pdctCodAplic & " ) "
                        End If

                        sSQLWhere = sSQLWhere & ")"
                    End If

                    ' Função, subfunção and precatório filters apply only when the item field is
                    ' non-zero. Zero means "any".
                    If rsAnexoFonteItem("cdFuncao").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdFuncao = " & rsAnexoFonteItem("cdFuncao").Value
                    End If
                    If rsAnexoFonteItem("cdSubFuncao").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdSubFuncao = " & rsAnexoFonteItem("cdSubFuncao").Value
                    End If
                    If rsAnexoFonteItem("idPrecatorioDespesa").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " idPrecatorio = " & rsAnexoFonteItem("idPrecatorioDespesa").Value
                    End If

                    ' Health and education links work as in receita, but here they match on
                    ' Q.cdDespesa.
                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelLRFGastosSaude "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelLRFGastosSaude.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelLRFGastosSaude.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " exists (SELECT 1 FROM"
                        sSQLWhere = sSQLWhere & " RelLRFGastosSaude INNER JOIN " & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelLRFGastosSaude AFI"
                        sSQLWhere = sSQLWhere & " ON RelLRFGastosSaude.idTipo = AFI.idTipo"
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.idNivel = AFI.idNivel"
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.idTipoSaudeSUS = AFI.idTipoSaudeSUS"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        sSQLWhere = sSQLWhere & " AND RelLRFGastosSaude.cdReduzido = Q.cdDespesa)"
                    End If
                    glbSnapShot.Close()

                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelGastosEducacao "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelGastosEducacao.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelGastosEducacao.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " exists (SELECT 1 FROM"
                        sSQLWhere = sSQLWhere & " RelGastosEducacao INNER JOIN " & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelGastosEducacao AFI"
                        sSQLWhere = sSQLWhere & " ON RelGastosEducacao.idTipo = AFI.idTipo"
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.idNivel = AFI.idNivel"
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.idTipoEnsino = AFI.idTipoEnsino"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        sSQLWhere = sSQLWhere & " AND RelGastosEducacao.cdReduzido = Q.cdDespesa)"
                    End If
                    glbSnapShot.Close()

                    'Utilização do Ano Anterior
                    glbSQL = "SELECT " & sCampos & " FROM DATAVIEW_SALDO_DESPESA" & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, "_" & (Year(glbDtMovimento) - 1), "") & " Q "

                    ' Previous-year items read a year-suffixed view. With a movement year of 2021
                    ' the source is DATAVIEW_SALDO_DESPESA_2020.
                    If sSQLWhere <> "" Then
                        glbSQL = glbSQL & " WHERE " & sSQLWhere
                    End If
                    If sGroupBy <> "" Then
                        glbSQL = glbSQL & " GROUP BY " & sGroupBy
                    End If

                    ' On failure the warning is shown once, naming the missing query for the year
                    ' in question, and the fonte returns 0.
                    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, rsAux) Then
                        If locVerificaMensagem > 0 Then
                            GoTo sai_rotina
                        Else
                            locVerificaMensagem = locVerificaMensagem + 1
                        End If
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        supSMsgBox("Não existe a QuerySaldoDespesa" & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, "_" & (Year(glbDtMovimento) - 1), "") & "! Verifique a Integração de Exercícios e execute a Exclusão de Query's. dos exercícios de " & (Year(glbDtMovimento) - 1) & " e " & Year(glbDtMovimento) & ".", vbExclamation)
                        GoTo sai_rotina
                    End If

                    ' A successful despesa query adds its debug row before the summing loop.
                    rsRetorno.Insert()

                    rsRetorno.FieldByName("SQL").AsString = supConverteSQL(glbSQL, 0, glbPlataforma)

                    Do While Not (rsAux.EOF)
                        vlResultado = vlResultado + If(IsNull(rsAux("vlResultado").Value), 0, rsAux("vlResultado").Value)
                        rsAux.MoveNext()
                    Loop
                    rsAux.Close()

                Case enuItemIdentificacao.enuItemContabilidade

                    '05/11/2015
                    '#1267
                    sCampos = ""
                    ' Movement items choose the debit or credit column by idNatureza ("D" or "C"),
                    ' in its gross or net form according to idValorContabil.
                    If rsAnexoFonteItem("idTipoContabil").Value = enuTipoContabil.enuContabilMovimento Then
                        If rsAnexoFonteItem("idNatureza").Value = "D" Then
                            If rsAnexoFonteItem("idValorContabil").Value = enuidValorContabil.enuContabilBruto Then
                                sCampos = "vlDebitoBruto"
                            Else
                                sCampos = "vlDebitoLiquido"
                            End If

                        ElseIf rsAnexoFonteItem("idNatureza").Value = "C" Then
                            '13/10/2015 #1179
                            If rsAnexoFonteItem("idValorContabil").Value = enuidValorContabil.enuContabilBruto Then
                                sCampos = "vlCreditoBruto"
                            Else
                                sCampos = "vlCreditoLiquido"
                            End If

                        End If

                    Else 'SALDO
                        If rsAnexoFonteItem("idNatureza").Value = "D" Then
                            ' Balance items use debit minus credit for "D", and credit minus debit
                            ' otherwise. The plain columns are used only when no sistema conta, no
                            ' counterpart and no superávit indicator (a single space) are set;
                            ' these same three checks later choose SaldoContaContabil as the
                            ' source.
                            If rsAnexoFonteItem("idSistemaConta").Value = 0 And rsAnexoFonteItem("idSistemaContaContraPartida").Value = 0 And rsAnexoFonteItem("INDICADOR_SUPERAVIT_FINANCEIRO").Value = " " Then
                                sCampos = "vlDebito-vlCredito"

                            Else
                                sCampos = "vlDebitoBruto-vlCreditoBruto"
                            End If
                        Else
                            If rsAnexoFonteItem("idSistemaConta").Value = 0 And rsAnexoFonteItem("idSistemaContaContraPartida").Value = 0 And rsAnexoFonteItem("INDICADOR_SUPERAVIT_FINANCEIRO").Value = " " Then
                                sCampos = "vlCredito-vlDebito"
                            Else
                                sCampos = "vlCreditoBruto-vlDebitoBruto"
                            End If
                        End If
                    End If

                    ' "S" forces a non-negative result. ABS is applied after the SUM, so a net
                    ' -500 becomes 500, while individual rows still offset each other.
                    If rsAnexoFonteItem("idValorSemprePositivo").Value = "S" Then
                        sCampos = "ABS(SUM(" & sCampos & ")) AS vlResultado"
                    Else
                        sCampos = "SUM(" & sCampos & ") AS vlResultado"
                    End If
                    sGroupBy = ""

                    ' A sistema conta filter is added only for values above 0.
                    If rsAnexoFonteItem("idSistemaConta").Value > 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " idSistemaConta = " & rsAnexoFonteItem("idSistemaConta").Value
                    End If


                    ' A single space in INDICADOR_SUPERAVIT_FINANCEIRO means no filter. Any other
                    ' value is quoted by fugAjustaConsultaSQLComString and compared as a string.
                    If rsAnexoFonteItem("INDICADOR_SUPERAVIT_FINANCEIRO").Value <> " " Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " AND "
                        End If

                        sSQLWhere = sSQLWhere & " idSuperavitFinanceiro = " & FormatacaoStrings.fugAjustaConsultaSQLComString(rsAnexoFonteItem("INDICADOR_SUPERAVIT_FINANCEIRO").Value)
                    End If

                    ' The item's own account level is the default, and parNivelFiltro overrides it
                    ' when not blank.
                    cdAplic = rsAnexoFonteItem("cdNivelContabil").Value
                    'Recebe o nível selecionado no Favorito
                    If Trim(parNivelFiltro) <> "" Then
                        cdAplic = funRetornaNivelFiltro(parNivelFiltro)
                    End If

                    If Trim(cdAplic) <> "" Then
                        'Filtro do relatório para receber as contas hierárquicas
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        ' Only parNivelTipo 0 builds an account-hierarchy filter in this branch.
                        rRec = Nothing
                        Select Case parNivelTipo
                            Case 0
                                ' The level is corrected against the exercise's mask, and the
                                ' corrected value is written back into cdAplic.
                                Call subRetornaMascaraCorrigida(cdAplic, mascaraCP, cdAplic)

                                ' The mask is also kept in the global glfMascaraContabil.
                                ' supEditaMascara formats the level with it so it matches
                                ' PC.cdNivelContabil.
                                glfMascaraContabil = mascaraCP
                                idContaTemp = 0
                                sMascaraAux = "PC.cdNivelContabil = '" & supEditaMascara(cdAplic, glfMascaraContabil) & "'"

                                ' UG codes below 8000 restrict the lookup to accounts linked to
                                ' that UG or to 9999. Codes of 8000 or more skip the restriction.
                                If parCdUG < 8000 Then
                                    sMascaraAux &= " AND (cdUGVinculada = " & parCdUG & " OR cdUGVinculada = 9999)"
                                End If

                                ' Accounts are always taken from the plan of the UG that created
                                ' the data, glbCdUgCriacao.
                                sMascaraAux &= " AND cdUnidadeGestora = " & glbCdUgCriacao

                                VB6SpecialMethods.AutoNew6(rRec)
                                ' Loads the matching plan account, valid at year end, into rRec.
                                Call sugCarregaCamposPlano("PCO.DSCONTA, PCO.idTipoConta, PCO.cdContaContabil, cdNivelContabil", VB6Methods.CDate6("31/12/" & glbExercicio), sMascaraAux, rRec, False, False, False)
                                ' When no account matches, idContaTemp stays 0 and the hierarchy
                                ' test below compares against parent 0.
                                If Not (rRec.EOF) Then
                                    idContaTemp = rRec.FieldByName("cdContaContabil").AsInteger
                                End If

                                ' Keeps rows whose account sits under idContaTemp in the PPA plan
                                ' hierarchy. Choosing a synthetic level therefore sums all its
                                ' analytic accounts.
                                sSQLWhere = sSQLWhere & "   EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta Hierarquia"

                                sSQLWhere = sSQLWhere & "                WHERE Hierarquia.cdContaContabil = q.cdContaContabil"
                                sSQLWhere = sSQLWhere & "                  AND Hierarquia.cdContaContabilPai = " & idContaTemp
                                sSQLWhere = sSQLWhere & "              )"
                        End Select
                    End If

                    ' The caller's single account narrows the result further, on top of any level
                    ' filter.
                    If parcdContaContabil > 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdContaContabil = " & parcdContaContabil
                    End If

                    ' Counterpart sistema conta filter, applied only for values above 0.
                    If rsAnexoFonteItem("idSistemaContaContraPartida").Value > 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " idSistemaContaContraPartida = " & rsAnexoFonteItem("idSistemaContaContraPartida").Value
                    End If

                    ' Blank or "0" means no counterpart level. Otherwise a second plan lookup and
                    ' a second hierarchy EXISTS are added, using the same UG rules as the main
                    ' level.
                    If Trim(rsAnexoFonteItem("cdNivelContabilContraPartida").Value) <> "" And Trim(rsAnexoFonteItem("cdNivelContabilContraPartida").Value) <> "0" Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sMascaraAux = ""
                        rRec = Nothing
                        ' The date and mask are rebuilt here, so this block does not depend on the
                        ' level block above having run.
                        dtMovimento = VB6Methods.CDate6("31/12/" & glbExercicio)
                        glfMascaraContabil = Torravo.CP.fugRetornaMascaraContaContabil(dtMovimento)

                        idContaTemp = 0
                        sMascaraAux = "PC.cdNivelContabil = '" & supEditaMascara(rsAnexoFonteItem("cdGrupoContabilContraPartida").Value, glfMascaraContabil) & "'"

                        If parCdUG < 8000 Then
                            sMascaraAux &= " AND (cdUGVinculada = " & parCdUG & " OR cdUGVinculada = 9999)"
                        End If

                        sMascaraAux &= " AND cdUnidadeGestora = " & glbCdUgCriacao

                        VB6SpecialMethods.AutoNew6(rRec)
                        Call sugCarregaCamposPlano("PCO.DSCONTA, PCO.idTipoConta, PCO.cdContaContabil, cdNivelContabil", VB6Methods.CDate6("31/12/" & glbExercicio), sMascaraAux, rRec, False, False, False)

                        If Not (rRec.EOF) Then
                            idContaTemp = rRec.FieldByName("cdContaContabil").AsInteger
                        End If

                        sSQLWhere = sSQLWhere & "   EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta Hierarquia"
                        sSQLWhere = sSQLWhere & "                WHERE Hierarquia.cdContaContabil = q.cdContaContabil"
                        sSQLWhere = sSQLWhere & "                  AND Hierarquia.cdContaContabilPai = " & idContaTemp
                        sSQLWhere = sSQLWhere & "              )"
                    End If

                    glbSQL = "SELECT " & sCampos
                    glbSQL = glbSQL & " FROM "

                    'Utilização do Ano Anterior
                    If rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior Then
                        ' Previous-year items read from the prior exercise's database. Its name is
                        ' built exactly as DsSQLDataview is in the receita branch.
                        glbSQL &= Mid(glbPrefixoSql, 1, VB6Methods.Len6(glbPrefixoSql) - 3) & Mid(CStr(glbExercicio - 1), VB6Methods.Len6(glbExercicio) - 1, 2) & "_CPE" & CStr(glbExercicio - 1) & ".dbo."
                    End If

                    ' Balance items with no sistema conta, counterpart or superávit filter read
                    ' SaldoContaContabil. All other items, including every movement item, read
                    ' DATAVIEW_SALDO_CONTA_CONTABIL, whose columns carry those filter fields.
                    If rsAnexoFonteItem("idTipoContabil").Value <> enuTipoContabil.enuContabilMovimento And
                        rsAnexoFonteItem("idSistemaConta").Value = 0 And rsAnexoFonteItem("idSistemaContaContraPartida").Value = 0 And rsAnexoFonteItem("INDICADOR_SUPERAVIT_FINANCEIRO").Value = " " Then
                        glbSQL = glbSQL & "SaldoContaContabil Q"
                    Else
                        glbSQL = glbSQL & "DATAVIEW_SALDO_CONTA_CONTABIL Q"
                    End If

                    If sSQLWhere <> "" Then
                        glbSQL = glbSQL & " where " & sSQLWhere
                    End If
                    If sGroupBy <> "" Then
                        glbSQL = glbSQL & " group by " & sGroupBy
                    End If

                    ' Failure handling matches despesa: a one-time warning, then the fonte returns
                    ' 0.
                    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, rsAux) Then
                        If locVerificaMensagem > 0 Then
                            GoTo sai_rotina
                        Else
                            locVerificaMensagem = locVerificaMensagem + 1
                        End If
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        supSMsgBox("Não existe a QuerySaldoContaContabil" & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, "_" & (Year(glbDtMovimento) - 1), "") & "! Verifique a Integração de Exercícios e execute a Exclusão de Query's dos exercícios de " & (Year(glbDtMovimento) - 1) & " e " & Year(glbDtMovimento) & ".", vbExclamation)
                        GoTo sai_rotina
                    End If

                    ' A successful contabilidade query adds its debug row before the summing loop.
                    rsRetorno.Insert()

                    rsRetorno.FieldByName("SQL").AsString = supConverteSQL(glbSQL, 0, glbPlataforma)

                    Do While Not (rsAux.EOF)
                        vlResultado = vlResultado + If(IsNull(rsAux("vlResultado").Value), 0, rsAux("vlResultado").Value)
                        rsAux.MoveNext()
                    Loop
                    rsAux.Close()
                Case enuItemIdentificacao.enuItemRestosAPagar
                    sCampos = ""
                    ' Each restos type maps to a column or expression. Cancelled amounts split
                    ' processed from non-processed through the inProcessado flag (-1 or 0) inside
                    ' CASE, so non-matching rows add 0.
                    Select Case rsAnexoFonteItem("idTipoRestosAPagar").Value
                        Case enuItemRestosAPagarAnexo.enuInscritoProcessadoLiquido
                            sCampos = "vlInscritoProcessado"

                        Case enuItemRestosAPagarAnexo.enuInscritoNaoProcessadoLiquido
                            sCampos = "vlInscritoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuLiquidacaodoAnoLiquido
                            sCampos = "vlLiquidacao - vlEstornoLiquidacao"

                        Case enuItemRestosAPagarAnexo.enuLiquidacaodoAnoEstorno
                            sCampos = "vlEstornoLiquidacao"

                        Case enuItemRestosAPagarAnexo.enuLiquidacaoTotalLiquido
                            sCampos = "vlLiquidado"

                        Case enuItemRestosAPagarAnexo.enuALiquidarLiquido
                            ' A liquidar equals net committed minus net liquidated, minus the part
                            ' still em liquidação.
                            sCampos = "vlEmpenhadoLiquido - vlLiquidadoMenosEstorno - (vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao)"

                        Case enuItemRestosAPagarAnexo.enuPagoProcessadoBruto
                            sCampos = "vlPagoProcessado + vlEstornoPagoProcessado"

                        Case enuItemRestosAPagarAnexo.enuPagoProcessadoLiquido
                            sCampos = "vlPagoMenosEstorno"

                        Case enuItemRestosAPagarAnexo.enuPagoNaoProcessadoBruto
                            sCampos = "vlPagoNaoProcessado + vlEstornoPagoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuPagoNaoProcessadoLiquido
                            sCampos = "vlPagoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuCanceladoProcessadoLiquido
                            sCampos = "CASE WHEN inProcessado = -1 THEN vlCancelamentoRestosMenosEstorno ELSE 0 END"

                        Case enuItemRestosAPagarAnexo.enuCanceladoNaoProcessadoLiquido
                            sCampos = "CASE WHEN inProcessado = 0 THEN vlCancelamentoRestosMenosEstorno ELSE 0 END"

                        Case enuItemRestosAPagarAnexo.enuAPagarLiquido
                            sCampos = "vlTotalPagar"


                        Case enuItemRestosAPagarAnexo.enuLiquidacaodoAnoBruto
                            sCampos = "vlLiquidacao"

                        Case enuItemRestosAPagarAnexo.enuCanceladoProcessadoBruto
                            sCampos = "vlCanceladoProcessado + vlEstornoCanceladoProcessado"

                        Case enuItemRestosAPagarAnexo.enuCanceladoNaoProcessadoBruto
                            sCampos = "vlCanceladoNaoProcessado + vlEstornoCanceladoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuPagoProcessadoEstorno
                            sCampos = "vlEstornoPagoProcessado"

                        Case enuItemRestosAPagarAnexo.enuPagoNaoProcessadoEstorno
                            sCampos = "vlEstornoPagoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuCanceladoProcessadoEstorno
                            sCampos = "vlEstornoCanceladoProcessado"

                        Case enuItemRestosAPagarAnexo.enuCanceladoNaoProcessadoEstorno
                            sCampos = "vlEstornoCanceladoNaoProcessado"

                        Case enuItemRestosAPagarAnexo.enuInscritoNaoProcessadoLiquidado
                            ' Only rows flagged inNaoProcessadoLiquidado = -1 contribute, with
                            ' their liquidated minus paid amounts net of reversals.
                            sCampos = "CASE WHEN inNaoProcessadoLiquidado = -1 THEN Q.vlLiquidadoMenosEstorno - Q.vlPagoMenosEstorno ELSE 0 END"
                        Case enuItemRestosAPagarAnexo.enuPagoNaoProcessadoLiquidado
                            sCampos = "CASE WHEN inNaoProcessadoLiquidado = -1 THEN vlPagoMenosEstorno ELSE 0 END"
                        Case enuItemRestosAPagarAnexo.enuCanceladoNaoProcessadoLiquidado
                            sCampos = "CASE WHEN inNaoProcessadoLiquidado = -1 THEN vlCancelamentoRestosMenosEstorno ELSE 0 END"
                        Case enuItemRestosAPagarAnexo.enuEmLiquidacaoLiquido
                            'vlEmLiquidacao (Empenhado Liquido – Liquidado + Estornos de Liquidações de mov. de outro exercício mês REGIME COMPETÊNCIA!!!)
                            sCampos = "vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao"
                    End Select

                    sCampos = "SUM(" & sCampos & ") AS vlResultado"
                    sGroupBy = ""

                    ' These terms are appended with their own leading AND, because the restos
                    ' WHERE always already holds the UG and period terms.
                    If rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuPagoNaoProcessadoLiquidado Or rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuCanceladoNaoProcessadoLiquidado Then
                        sSQLWhere = sSQLWhere & " AND Q.inNaoProcessadoLiquidado = -1 "
                    ElseIf rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuPagoProcessadoLiquido Then
                        sSQLWhere = sSQLWhere & " AND inProcessado = -1 "
                        ' In SP and ES, processed paid amounts also exclude rows flagged as
                        ' non-processed-but-liquidated.
                        If glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" Then
                            sSQLWhere = sSQLWhere & " AND inNaoProcessadoLiquidado = 0 "
                        End If
                    End If

                    ' The issue-year range is applied only when the field is not blank and Val
                    ' gives a positive year. 0 or text leaves that side open.
                    If Trim(rsAnexoFonteItem("dtExercicioInicial").Value) <> "" Then
                        If Val(rsAnexoFonteItem("dtExercicioInicial").Value) > 0 Then
                            If sSQLWhere <> "" Then
                                sSQLWhere = sSQLWhere & " and "
                            End If

                            sSQLWhere = sSQLWhere & " Q.dtAnoEmissao >= " & rsAnexoFonteItem("dtExercicioInicial").Value
                        End If
                    End If

                    If Trim(rsAnexoFonteItem("dtExercicioFinal").Value) <> "" Then
                        If Val(rsAnexoFonteItem("dtExercicioFinal").Value) > 0 Then
                            If sSQLWhere <> "" Then
                                sSQLWhere = sSQLWhere & " and "
                            End If

                            sSQLWhere = sSQLWhere & " Q.dtAnoEmissao <= " & rsAnexoFonteItem("dtExercicioFinal").Value
                        End If
                    End If

                    If Trim(rsAnexoFonteItem("cdCategoriaRestos").Value) <> "" Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If


                        ' The category is cast to DECIMAL(20) and then to VARCHAR so it compares
                        ' as plain digits. It is matched as a prefix of the adjusted item value,
                        ' closed by glfLIKE.
                        sSQLWhere = sSQLWhere & " CONVERT(VARCHAR,CONVERT(DECIMAL(20),cdCategoriaRestos)) LIKE '" & funAjustaValorCampo(rsAnexoFonteItem("cdCategoriaRestos").Value, enuTipoConsulta.PlanoContas) & glfLIKE

                    End If

                    'Filtro de Grupo de Fontes do Recurso
                    If rsAnexoFonteItem("cdGrupoFonteRecursoRestos").Value <> 0 Then
                        ' The fonte group takes priority over a single fonte, and -1 means "no
                        ' fonte filter", as in the other branches.
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sSQLWhere = sSQLWhere & " cdFonteRecurso IN " & funBuscaFonteGrupo(rsAnexoFonteItem("cdGrupoFonteRecursoRestos").Value, If(Not (IsNull(rsAnexoFonteItem("cdFonteRecursoRestos").Value)), rsAnexoFonteItem("cdFonteRecursoRestos").Value, -1))
                    ElseIf rsAnexoFonteItem("cdFonteRecursoRestos").Value > -1 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdFonteRecurso = " & rsAnexoFonteItem("cdFonteRecursoRestos").Value
                    End If

                    'INI 13/10/2015 #1179
                    If rsAnexoFonteItem("cdGrupoAplicacaoRestos").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If

                        sSQLWhere = sSQLWhere & Space(1) & glbPrefixoPPA & "PPA.dbo.funRetornaCdAplicacao(cdAplicacao) IN " & funBuscaCodigoAplicacaoGrupo(rsAnexoFonteItem("cdGrupoAplicacaoRestos").Value)
                    End If
                    'FIM 13/10/2015 #1179


                    'INI 13/10/2015 #1179
                    If rsAnexoFonteItem("cdAplicacaoRestos").Value <> 0 Then
                        ' Exact aplicação plus an optional lower-level range, built the same way
                        ' as for receita and despesa.
                        contCodAplic = False

                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and ("
                        End If

                        idPosMascTemp = fugRetornaidCdAplicacao(Val(Replace(rsAnexoFonteItem("cdAplicacaoRestos").Value, ".", "")), 0)


                        sSQLWhere = sSQLWhere & " cdAplicacao = " & idPosMascTemp

                        If rsAnexoFonteItem("lgUsaNiveisInferioresRestos").Value = "S" Then

                            pdctCodAplic = ""
                            cmCodAplicacao = VB6Methods.Len6(rsAnexoFonteItem("cdAplicacaoRestos").Value)

                            Do While cmCodAplicacao >= 1
                                If Mid(rsAnexoFonteItem("cdAplicacaoRestos").Value, cmCodAplicacao, 1) <> "0" Or contCodAplic = True Then
                                    pdctCodAplic = Mid(rsAnexoFonteItem("cdAplicacaoRestos").Value, cmCodAplicacao, 1) & pdctCodAplic
                                    contCodAplic = True
                                Else
                                    pdctCodAplic = "9" & pdctCodAplic
                                End If

                                cmCodAplicacao = cmCodAplicacao - 1

                            Loop

                            sSQLWhere = sSQLWhere & " OR cdAplicacao IN ( " &
                                        "select idCodigoAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao where cdAplicacao > " & rsAnexoFonteItem("cdAplicacaoRestos").Value &
                                        " and cdAplicacao <= " & pdctCodAplic & " ) "
                        End If

                        sSQLWhere = sSQLWhere & ")"
                    End If
                    'FIM 13/10/2015 #1179

                    If rsAnexoFonteItem("cdOrgaoRestos").Value <> 0 Then
                        ' Órgão and precatório filters apply only when the item field is non-zero.
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " cdOrgaoRestos = " & rsAnexoFonteItem("cdOrgaoRestos").Value
                    End If

                    If rsAnexoFonteItem("idPrecatorioRestos").Value <> 0 Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " idPrecatorio = " & rsAnexoFonteItem("idPrecatorioRestos").Value
                    End If


                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelLRFGastosSaude "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelLRFGastosSaude.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelLRFGastosSaude.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        ' Unlike receita and despesa, restos rows carry a health code. The link
                        ' row's tipo and nível are translated by the CASE below into that code.
                        sSQLWhere = sSQLWhere & " EXISTS (SELECT 1 FROM "
                        sSQLWhere = sSQLWhere & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelLRFGastosSaude AFI"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        sSQLWhere = sSQLWhere & " AND Q.idGastosSaude ="
                        ' The CASE has no ELSE. A link row whose tipo and nível are not listed
                        ' yields NULL, which equals nothing, so that link never matches.
                        sSQLWhere = sSQLWhere & " CASE WHEN idTipo=2 AND idNivel=1 THEN 1"
                        sSQLWhere = sSQLWhere & "      WHEN idTipo=2 AND idNivel=2 THEN 2"
                        sSQLWhere = sSQLWhere & "      WHEN idTipo=2 AND idNivel=3 THEN 3"
                        sSQLWhere = sSQLWhere & "      WHEN idTipo=2 AND idNivel=4 THEN 4"
                        sSQLWhere = sSQLWhere & " END)"
                    End If
                    glbSnapShot.Close()

                    glbSQL = "SELECT 1 FROM AnexoFonteItem_RelGastosEducacao "
                    glbSQL = glbSQL & " WHERE AnexoFonteItem_RelGastosEducacao.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                    glbSQL = glbSQL & " AND AnexoFonteItem_RelGastosEducacao.cdItem = " & rsAnexoFonteItem("cdItem").Value
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma) Then
                        GoTo sai_rotina
                    End If
                    If Not (glbSnapShot.EOF) Then
                        If sSQLWhere <> "" Then
                            sSQLWhere = sSQLWhere & " and "
                        End If
                        sSQLWhere = sSQLWhere & " EXISTS (SELECT 1 FROM "
                        sSQLWhere = sSQLWhere & glbPrefixoSql & "CPC.dbo.AnexoFonteItem_RelGastosEducacao AFI"
                        sSQLWhere = sSQLWhere & " WHERE AFI.cdFonte = " & rsAnexoFonteItem("cdFonte").Value
                        sSQLWhere = sSQLWhere & " AND AFI.cdItem = " & rsAnexoFonteItem("cdItem").Value
                        ' Education links are mapped the same way from tipo, nível and tipo de
                        ' ensino to Q.idGastosEducacao. For example, tipo 2, nível 3 and ensino 1
                        ' map to 07.
                        sSQLWhere = sSQLWhere & " AND Q.idGastosEducacao ="
                        sSQLWhere = sSQLWhere & " CASE "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 01 and idTipoEnsino = 00 then 01 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 02 and idTipoEnsino = 00 then 02 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 03 and idTipoEnsino = 00 then 31 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 08 and idTipoEnsino = 00 then 03 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 09 and idTipoEnsino = 00 then 04 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 10 and idTipoEnsino = 00 then 05 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 11 and idTipoEnsino = 00 then 06 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 03 and idTipoEnsino = 01 then 07 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 03 and idTipoEnsino = 02 then 08 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 03 and idTipoEnsino = 03 then 23 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 14 and idTipoEnsino = 01 then 32 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 14 and idTipoEnsino = 02 then 33 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 14 and idTipoEnsino = 03 then 34 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 15 and idTipoEnsino = 01 then 35 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 15 and idTipoEnsino = 02 then 36 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 15 and idTipoEnsino = 03 then 37 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 16 and idTipoEnsino = 01 then 38 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 16 and idTipoEnsino = 02 then 39 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 16 and idTipoEnsino = 03 then 40 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 04 and idTipoEnsino = 01 then 09 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 04 and idTipoEnsino = 02 then 10 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 04 and idTipoEnsino = 03 then 24 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 05 and idTipoEnsino = 01 then 11 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 05 and idTipoEnsino = 02 then 12 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 05 and idTipoEnsino = 03 then 25 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 06 and idTipoEnsino = 01 then 13 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 06 and idTipoEnsino = 02 then 14 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 06 and idTipoEnsino = 03 then 26 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 07 and idTipoEnsino = 01 then 15 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 07 and idTipoEnsino = 02 then 16 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 07 and idTipoEnsino = 03 then 27 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 12 and idTipoEnsino = 01 then 21 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 12 and idTipoEnsino = 02 then 22 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 02 and idNivel = 12 and idTipoEnsino = 03 then 28 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 01 and idTipoEnsino = 01 then 17 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 01 and idTipoEnsino = 02 then 18 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 01 and idTipoEnsino = 03 then 29 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 02 and idTipoEnsino = 01 then 19 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 02 and idTipoEnsino = 02 then 20 "
                        sSQLWhere = sSQLWhere & "      when idTipo  = 08 and idNivel = 02 and idTipoEnsino = 03 then 30 "
                        sSQLWhere = sSQLWhere & " END)"
                    End If
                    glbSnapShot.Close()

                    'Cálculo dos Restos a Pagar utilizando o DATAVIEW quando já existir alguma liquidação
                    If funCanUtilizarDATAVIEW(rsAnexoFonteItem("idTipoRestosAPagar").Value) Then
                        ' funCanUtilizarDATAVIEW decides the source from the restos type. The view
                        ' is joined to EMPENHO on number, UG and issue year; otherwise the
                        ' year-suffixed QuerySaldoRestosAPagar is read, and the view path adds no
                        ' year suffix.
                        glbSQL = "SELECT " & sCampos & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS Q "
                        glbSQL = glbSQL & "  INNER JOIN EMPENHO ON EMPENHO.nrEmpenho = Q.nrEmpenho"
                        glbSQL = glbSQL & "                    AND EMPENHO.cdUnidadeGestora = Q.cdUnidadeGestora"
                        glbSQL = glbSQL & "                    AND EMPENHO.dtAnoEmissao = Q.dtAnoEmissao"
                    Else

                        'Utilização do Ano Anterior
                        glbSQL = "SELECT " & sCampos & " from QuerySaldoRestosAPagar" & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, "_" & (Year(glbDtMovimento) - 1), "") & " Q "

                    End If


                    If sSQLWhere <> "" Then
                        glbSQL = glbSQL & " where " & sSQLWhere
                    End If
                    If sGroupBy <> "" Then
                        glbSQL = glbSQL & " group by " & sGroupBy
                    End If

                    ' With no GROUP BY, HAVING tests the single total. The alias is stripped so
                    ' the SUM expression can be repeated, and a total of 0 or less returns no row,
                    ' so the item counts as 0.
                    If rsAnexoFonteItem("idTipoRestosAPagar").Value = enuItemRestosAPagarAnexo.enuInscritoNaoProcessadoLiquidado Then
                        glbSQL = glbSQL & " HAVING " & Replace(sCampos, "AS vlResultado", "") & " > 0"
                    End If

                    ' Failure handling matches the other branches: a one-time warning, then the
                    ' fonte returns 0.
                    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, rsAux) Then
                        If locVerificaMensagem > 0 Then
                            GoTo sai_rotina
                        Else
                            locVerificaMensagem = locVerificaMensagem + 1
                        End If
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        supSMsgBox("Não existe a QuerySaldoRestosAPagar" & If(rsAnexoFonteItem("idFiltroAno").Value = enuItemFiltroAno.enuFiltroAnoAnterior, "_" & (Year(glbDtMovimento) - 1), "") & "! Verifique a Integração de Exercícios e execute a Exclusão de Query's dos exercícios de " & (Year(glbDtMovimento) - 1) & " e " & Year(glbDtMovimento) & ".", vbExclamation)
                        GoTo sai_rotina
                    End If

                    ' A successful restos query adds its debug row before the summing loop.
                    rsRetorno.Insert()

                    rsRetorno.FieldByName("SQL").AsString = supConverteSQL(glbSQL, 0, glbPlataforma)

                    Do While Not (rsAux.EOF)
                        vlResultado = vlResultado + If(IsNull(rsAux("vlResultado").Value), 0, rsAux("vlResultado").Value)
                        rsAux.MoveNext()
                    Loop
                    rsAux.Close()

                Case enuItemIdentificacao.enuItemSQL

                    ' Free-SQL items run the stored dsSQL after placeholder substitution.
                    ' sSQLWhere is not used, so the UG and period reach the query only through
                    ' those tokens.
                    glbSQL = rsAnexoFonteItem("dsSQL").Value

                    ' With "9999" the FILTROUG token is replaced by MascaraTemp's current value.
                    ' That is empty unless an earlier free-SQL item in this call set it.
                    If parinGrupoUG <> "9999" Then
                        MascaraTemp = parinGrupoUG
                    End If

                    glbSQL = Replace(glbSQL, "FILTROUG", MascaraTemp)

                    ' ANOMOVIMENTO becomes the bare exercise number, for example 2021.
                    glbSQL = Replace(glbSQL, "ANOMOVIMENTO", glbExercicio)
                    ' DATAINICIAL becomes the first day of the start month as a quoted mm/dd/yyyy
                    ' literal. For start month 3 in 2021 that is '03/01/2021'.
                    glbSQL = Replace(glbSQL, "DATAINICIAL", "'" & VB6Methods.Format6("01/" & pardtMesInicial & "/" & glbExercicio, "mm/dd/yyyy", 0, 0) & "'")
                    ' DATAFINAL becomes the last day of the end month, taken from
                    ' fugRetornaUltimoDiaMes on a day-first date string. For end month 2 in 2021
                    ' that is '02/28/2021'.
                    glbSQL = Replace(glbSQL, "DATAFINAL", "'" & VB6Methods.Format6(fugRetornaUltimoDiaMes(CDate("01/" & pardtMesFinal & "/" & glbExercicio)), "mm/dd/yyyy", 0, 0) & "'")

                    ' The database tokens become fully qualified names. For example, with exercise
                    ' 2021, BANCO_MVTO. becomes glbPrefixoSql & "CPE2021.dbo." and BANCO_CPI.
                    ' becomes glbPrefixoSql & "CPI2021.dbo."; CPC and PPA carry no year.
                    glbSQL = Replace(glbSQL, "BANCO_MVTO.", glbPrefixoSql & "CPE" & glbExercicio & ".dbo.")

                    '16/06/2017
                    glbSQL = Replace(glbSQL, "BANCO_CPC.", glbPrefixoSql & "CPC.dbo.")

                    glbSQL = Replace(glbSQL, "BANCO_CPI.", glbPrefixoSql & "CPI" & glbExercicio & ".dbo.")
                    glbSQL = Replace(glbSQL, "BANCO_PPA.", glbPrefixoPPA & "PPA.dbo.")

                    ' A failing custom query sets parOcorreuErro, warns once through
                    ' locVerificaMensagem and returns 0 for the fonte.
                    If Not supCreateRecordset(glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, rsAux) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        parOcorreuErro = True

                        If locVerificaMensagem > 0 Then
                            funBuscaValorFonte = 0
                            GoTo sai_rotina
                        Else
                            locVerificaMensagem = locVerificaMensagem + 1
                        End If
                        supSMsgBox("Não foi possível executar a regra. " &
                                   "Verifique as configurações realizadas nas Regras de Validação e Conferência.", vbExclamation + vbOKOnly)
                        funBuscaValorFonte = 0
                        GoTo sai_rotina
                    End If

                    ' A successful custom query adds its debug row before its result is read.
                    rsRetorno.Insert()

                    rsRetorno.FieldByName("SQL").AsString = supConverteSQL(glbSQL, 0, glbPlataforma)


                    ' A value of -1 turns the item into a row count, using RecordCount on the
                    ' forward-only result instead of summing a column.
                    If rsAnexoFonteItem("inSQLRetornaTotalRegistros").Value = -1 Then
                        vlResultado = rsAux.RecordCount

                        GoTo Total
                    End If

                    ' In summing mode the custom SQL must expose a column named vlResultado. All
                    ' its rows are added, with NULL counted as 0.
                    Do While Not (rsAux.EOF)
                        vlResultado = vlResultado + If(IsNull(rsAux("vlResultado").Value), 0, rsAux("vlResultado").Value)
                        rsAux.MoveNext()
                    Loop
' Both counting and summing paths meet here, so the result set is closed either way.
Total:
                    rsAux.Close()
            End Select
            'idOperacao: 1 = Somar ; 2 = Subtrair

            If rsAnexoFonteItem("idOperacao").Value = 1 Then
                ' idOperacao 1 adds the item and 2 subtracts it. Any other value leaves the total
                ' unchanged, even though the item's query ran.
                vlResultadoFonte = vlResultadoFonte + vlResultado

            ElseIf rsAnexoFonteItem("idOperacao").Value = 2 Then
                vlResultadoFonte = vlResultadoFonte - vlResultado

            End If

            ' Advance to the next item of the fonte. The cursor is forward-only, so the items are
            ' visited once, in the order returned.
            rsAnexoFonteItem.MoveNext()
        Loop

        ' The item cursor is closed only on this normal path. Error exits jump past it.
        rsAnexoFonteItem.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' parDadosDebug receives a fresh copy of every recorded SQL row. This happens only when
        ' all items succeeded.
        parDadosDebug = New clsContainer
        parDadosDebug.LoadFromContainer(rsRetorno, "", False)

        ' The final signed total is returned. For example, items of 1000 (add), 250 (subtract) and
        ' 40 (add) give 790.
        funBuscaValorFonte = vlResultadoFonte


' Common exit for failures. The return value is still the 0 set at the start.
sai_rotina:

    End Function


End Module
