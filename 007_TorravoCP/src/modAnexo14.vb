' Builds the data for the balance-sheet annex (Anexo 14) and renders it as a PDF report.
' GerarArquivoBalancoPatrimonialPdf drives the flow: it validates the unit list and loads
' current-year balances with funAnexo14MontaSQL_Patrimonial. It can also load the previous year
' from another database and merge those balances in, then passes the rows through
' funAjustaLinhasContainer, which lays them over a zero-valued chart skeleton and turns group
' headers into total lines. Optional containers for potential acts and the surplus/deficit table,
' plus a one-row totals summary, are attached before the report is generated. Nearly every
' function builds SQL by string concatenation from shared globals such as glbPrefixoPPA,
' glbMascaraContabil, glbGrupoUG and glbExercicio, and loads the result into clsContainer, so
' those globals must be set before any call. Several parameters are ByRef, and the previous-year
' call rewrites the month and unit-list variables that later calls then reuse.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Module modAnexo14

    ' Utilizado no Balanço Orçamentário e Balanço Patrimonial - PCASP
    Public Function FugMontarNivelContabilFormatado(parNivel As String) As String
        Dim locNivel As String
        ' Turns a partial level code into a full-length one. Every # in the global mask becomes 0,
        ' and the part of that zeroed mask beyond the input's length is appended. With a mask of
        ' "#.#.##" and input "1.1", the zeroed mask "0.0.00" loses its first three characters,
        ' giving "1.1" & ".00" = "1.1.00". Callers compare the result with stored cdNivelContabil
        ' values, so it matches only when the mask reflects the stored format. An input at least
        ' as long as the mask comes back unchanged.
        locNivel = glbMascaraContabil.Replace("#", "0")
        Return parNivel & Mid(locNivel, parNivel.Length + 1)

    End Function

    ''' <summary>
    ''' Accepts a comma-separated list of unit codes, optionally wrapped in one pair of parentheses.
    ''' It throws ArgumentException when any item is empty or contains a non-digit character. The
    ''' input itself is returned unchanged, parentheses and spaces included, so the caller can still
    ''' splice it directly after an SQL IN. For example, "(12, 7)" passes, while "(12,)" and "()"
    ''' fail because splitting leaves an empty item.
    ''' </summary>
    Private Function FunValidarListaUG(parListaUG As String) As String
        Dim locConteudo As String = parListaUG.Trim()
        If locConteudo.StartsWith("(") AndAlso locConteudo.EndsWith(")") Then
            ' Only one outer pair is removed; any further parenthesis stays in the content and is
            ' rejected by the digit check below. A list without parentheses is checked as it is.
            locConteudo = locConteudo.Substring(1, locConteudo.Length - 2)
        End If
        For Each locItem As String In locConteudo.Split(","c)
            Dim locCodigo As String = locItem.Trim()
            If locCodigo.Length = 0 Then
                Throw New ArgumentException("Código de unidade gestora inválido.")
            End If
            ' Char.IsDigit accepts any Unicode decimal digit, not only the characters 0 to 9.
            For Each locCaractere As Char In locCodigo
                If Not Char.IsDigit(locCaractere) Then
                    Throw New ArgumentException("Código de unidade gestora inválido.")
                End If
            Next
        Next
        Return parListaUG
    End Function

    ''' <summary>
    ''' Builds the code given to a group's total line. The input is followed by the rest of the raw
    ''' mask, and Replace with start 1 turns every remaining # into 9. With a mask of "#.#.##" and
    ''' input "1.1", the text is "1.1.##", which becomes "1.1.99". After the final sort by
    ''' cdNivelContabil, the total line therefore falls at or after every child of its group.
    ''' </summary>
    Private Function FunMontarNivelLinhasTotalizacao(parNivel As String) As String
        FunMontarNivelLinhasTotalizacao = Replace(parNivel & Mid(glbMascaraContabil, parNivel.Length + 1, glbMascaraContabil.Length), "#", 9, 1)
    End Function

    ''' <summary>
    ''' Returns one row per grouping key, with two signed sums of the movements in MOVIMENTOCC_TCE
    ''' up to pardtFinal. The key is a source of funds, an application code, or one of their groups,
    ''' chosen by parTipoAgrupamento 1 to 4. Only movements whose account belongs to the grupo
    ''' assunto _0075_Patrimonial_Patrimonial_Resultado are read. Each movement must also have a
    ''' MOVIMENTO row with the same unit and sequence. The report attaches the result as the
    ''' surplus/deficit table.
    ''' </summary>
    Public Function funAnexo14MontaSQL_SuperavitDeficitFinanceiro(parCdUG As String, pardtFinal As DateTime, parTipoAgrupamento As Int16, Optional parGrupoUG As String = "") As clsContainer
        Dim sSQL As String = "", sLeftJoinGrupoAssunto As String = "", sGroupBySelect As String = "", sGroupBySelectDescricao As String = ""
        Dim cntDados As New clsContainer

        ' Each branch sets the join that exposes alias A, plus the names of the code and
        ' description columns that the SELECT and GROUP BY read from A. Options 2 and 4 reach A
        ' through a link table, and option 2 also matches on dtVigencia. Option 1 is a LEFT JOIN,
        ' so movements without a matching source still count, grouped under a null code. The other
        ' options use INNER JOIN and drop such movements.
        Select Case parTipoAgrupamento
            Case 1 'Total por Fonte de Recurso
                sLeftJoinGrupoAssunto = " LEFT JOIN QueryFonteRecurso A ON A.cdFonteRecurso = M.cdFonteRecurso "
                sGroupBySelect = "cdFonteRecurso"
                sGroupBySelectDescricao = "dsFonteRecurso"

            Case 3 'Total por Código de Aplicação
                sLeftJoinGrupoAssunto = " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao A ON A.idCodigoAplicacao = M.cdAplicacao "
                sGroupBySelect = "cdAplicacao"
                sGroupBySelectDescricao = "nmAplicacao"

            Case 2 'Total por Grupo de Fonte de Recurso
                sLeftJoinGrupoAssunto = "           INNER JOIN QueryGrupoFonteRecurso_FonteRecurso A2 ON A2.cdFonteRecurso = M.cdFonteRecurso "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & " INNER JOIN QueryGrupoFonteRecurso A ON A2.cdGrupoFonteRecurso = A.cdGrupoFonteRecurso "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & "                                    AND A2.dtVigencia = A.dtVigencia "
                sGroupBySelect = "cdGrupoFonteRecurso"
                sGroupBySelectDescricao = "dsGrupoFonteRecurso"

            Case 4 'Total por Grupo de Aplicação
                sLeftJoinGrupoAssunto = "           INNER JOIN GrupoCodigoAplicacao_CodigoAplicacao A2 ON A2.cdAplicacao = M.cdAplicacao "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & " INNER JOIN GrupoCodigoAplicacao A ON A2.cdGrupoCodigoAplicacao = A.cdGrupoCodigoAplicacao "
                sGroupBySelect = "cdGrupoCodigoAplicacao"
                sGroupBySelectDescricao = "dsGrupoCodigoAplicacao"
            Case Else
                'nada
        End Select

        sSQL = ""
        sSQL += " SELECT A." & sGroupBySelect & " AS codigo "
        sSQL += "      , COALESCE(A." & sGroupBySelectDescricao & ",'') AS descricao "
        ' Current balance: types 461 and 465 add, 460 and 464 subtract, and 462 and 463 count as
        ' zero. For example, a 461 of 100 and a 460 of 30 give a saldoAtual of 70.
        sSQL += "      , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento "
        sSQL += "                 WHEN M.cdTipoMovimento IN (460,464) THEN M.vlMovimento*-1 "
        sSQL += "                 ELSE 0 "
        sSQL += "            END) saldoAtual "
        ' Previous balance: types 461 and 462 add, and 460 and 463 subtract. Types 465 and 464
        ' count only when the MOVIMENTO row carries the _0863_CadastroEncerramentoAno history and
        ' the movement is dated 1 January. So a 465 of 50 on 1 January under that history adds 50
        ' here. The same 465 on any other date adds nothing here but still adds to saldoAtual.
        sSQL += "      , SUM(CASE WHEN M.cdTipoMovimento IN (461,462) OR (M.cdTipoMovimento = 465 AND MOVIMENTO.cdHistoricoSistema = " & enuHistoricoSistema._0863_CadastroEncerramentoAno & " AND Month(M.dtMovimento) = 1 AND Day(M.dtMovimento) = 1) THEN M.vlMovimento "
        sSQL += "                 WHEN M.cdTipoMovimento IN (460,463) OR (M.cdTipoMovimento = 464 AND MOVIMENTO.cdHistoricoSistema = " & enuHistoricoSistema._0863_CadastroEncerramentoAno & " AND Month(M.dtMovimento) = 1 AND Day(M.dtMovimento) = 1) THEN M.vlMovimento*-1 "
        sSQL += "                 ELSE 0 "
        sSQL += "            END) saldoAnterior "
        sSQL += "  FROM MOVIMENTOCC_TCE M "
        ' The join to the PPA account table drops accounts whose idTipo equals
        ' _2_Extraorcamentario. It also requires equal dtAlteracao, so only the account row with
        ' the same change date as the movement is matched.
        sSQL += "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE CC ON CC.cdContaCorrenteTCE = M.cdContaCorrenteTCE AND CC.idTipo <> " & enuPdMvBCTipoConta._2_Extraorcamentario & " AND m.dtAlteracao = CC.dtalteracao"
        sSQL += sLeftJoinGrupoAssunto
        sSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO G ON M.cdContaContabil = G.cdContaContabil "
        sSQL += "                                 AND G.cdGrupoAssunto = " & enuPdMvBCGrupoAssunto._0075_Patrimonial_Patrimonial_Resultado & ""
        sSQL += " INNER JOIN MOVIMENTO ON MOVIMENTO.cdUnidadeGestora = M.cdUnidadeGestora "
        sSQL += "                     AND MOVIMENTO.nrSequencia = M.nrSequencia "
        ' Only an upper date bound is applied. funSQLAjustaData_SQLSemConversao formats the date
        ' for the SQL text.
        sSQL += "  WHERE M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(pardtFinal)
        ' When parCdUG equals glbGrupoUG, no unit filter is added and all units are summed.
        ' Otherwise parGrupoUG is appended as it is, so it must already be parenthesized; the
        ' report passes the validated inUG. parCdUG is wrapped in parentheses only when no group
        ' list is given.
        If parCdUG <> glbGrupoUG Then
            If parGrupoUG <> "" Then
                sSQL += " AND M.cdUnidadeGestora IN " & parGrupoUG
            Else
                sSQL += " AND M.cdUnidadeGestora IN (" & parCdUG & ")"
            End If
        End If
        ' With this restriction, the ELSE 0 branches of the sums see only the types that a given
        ' column ignores.
        sSQL += "    AND M.cdTipoMovimento IN (460,461,462,463,464,465) "

        'remação movimentos financeiros relacionados as remessas e retornos bancários do FINISA
        sSQL += "    AND movimento.idbctefinanceiro <> 'F' "

        ' Grouping is by both code and description, so each key appears once. ORDER BY 1,2 sorts
        ' by those two output columns.
        sSQL += "  GROUP BY A." & sGroupBySelect
        sSQL += "         , A." & sGroupBySelectDescricao
        sSQL += "  ORDER BY 1,2 "

        cntDados.LoadFromSQL(sSQL, glbDatabaseMvtoODBC)

        funAnexo14MontaSQL_SuperavitDeficitFinanceiro = cntDados

    End Function
    ''' <summary>
    ''' Uses the same sources, joins and filters as the grouped surplus/deficit query, but returns a
    ''' single row with the two totals over all movements whose month is at most parAteMes. MONTH()
    ''' takes no account of the year, so the period is decided by month number alone. Here the
    ''' previous balance has no 1 January rule for types 465 and 464. The chosen parTipoAgrupamento
    ''' still matters: its INNER JOINs drop movements without a match, and any other value adds no
    ''' join at all.
    ''' </summary>
    Public Function funAnexo14MontaSQL_TotalSuperavitDeficitFinanceiro(parCdUG As String, parAteMes As Int16, parTipoAgrupamento As Int16, Optional parGrupoUG As String = "") As clsContainer
        Dim sSQL As String = "", sLeftJoinGrupoAssunto As String = ""
        Dim cntDados As New clsContainer

        Select Case parTipoAgrupamento
            Case 1 'Total por Fonte de Recurso
                sLeftJoinGrupoAssunto = " LEFT JOIN QueryFonteRecurso A ON A.cdFonteRecurso = M.cdFonteRecurso "

            Case 3 'Total por Código de Aplicação
                sLeftJoinGrupoAssunto = " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao A ON A.idCodigoAplicacao = M.cdAplicacao "

            Case 2 'Total por Grupo de Fonte de Recurso
                sLeftJoinGrupoAssunto = "           INNER JOIN QueryGrupoFonteRecurso_FonteRecurso A2 ON A2.cdFonteRecurso = M.cdFonteRecurso "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & " INNER JOIN QueryGrupoFonteRecurso A ON A2.cdGrupoFonteRecurso = A.cdGrupoFonteRecurso "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & "                                    AND A2.dtVigencia = A.dtVigencia "

            Case 4 'Total por Grupo de Aplicação
                sLeftJoinGrupoAssunto = "           INNER JOIN GrupoCodigoAplicacao_CodigoAplicacao A2 ON A2.cdAplicacao = M.cdAplicacao "
                sLeftJoinGrupoAssunto = sLeftJoinGrupoAssunto & " INNER JOIN GrupoCodigoAplicacao A ON A2.cdGrupoCodigoAplicacao = A.cdGrupoCodigoAplicacao "
            Case Else
                'nada
        End Select

        sSQL = ""
        sSQL += " SELECT SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento "
        sSQL += "                 WHEN M.cdTipoMovimento IN (460,464) THEN M.vlMovimento*-1 "
        sSQL += "                 ELSE 0 "
        sSQL += "            END) saldoAtual "
        sSQL += "      , SUM(CASE WHEN M.cdTipoMovimento IN (461,462) THEN M.vlMovimento "
        sSQL += "                 WHEN M.cdTipoMovimento IN (460,463) THEN M.vlMovimento*-1 "
        sSQL += "                 ELSE 0 "
        sSQL += "            END) saldoAnterior "
        sSQL += "  FROM MOVIMENTOCC_TCE M "
        sSQL += "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE CC on CC.cdContaCorrenteTCE = M.cdContaCorrenteTCE and CC.idTipo <>2 and cc.idTipo <>2 and m.dtAlteracao = CC.dtalteracao"
        sSQL += sLeftJoinGrupoAssunto
        sSQL += " INNER JOIN DATAVIEW_GRUPO_ASSUNTO G ON M.cdContaContabil = G.cdContaContabil "
        sSQL += "                                 AND G.cdGrupoAssunto = " & enuPdMvBCGrupoAssunto._0075_Patrimonial_Patrimonial_Resultado & ""
        sSQL += " INNER JOIN MOVIMENTO ON MOVIMENTO.cdUnidadeGestora = M.cdUnidadeGestora "
        sSQL += "                     AND MOVIMENTO.nrSequencia = M.nrSequencia "
        sSQL += "  WHERE MONTH(M.dtMovimento) <= " & parAteMes
        If parCdUG <> glbGrupoUG Then
            If parGrupoUG <> "" Then
                sSQL += " AND M.cdUnidadeGestora IN " & parGrupoUG
            Else
                sSQL += " AND M.cdUnidadeGestora IN (" & parCdUG & ")"
            End If
        End If
        sSQL += "    AND M.cdTipoMovimento IN (460,461,462,463,464,465) "

        'remação movimentos financeiros relacionados as remessas e retornos bancários do FINISA
        sSQL += "    AND movimento.idbctefinanceiro <> 'F' "

        cntDados.LoadFromSQL(sSQL, glbDatabaseMvtoODBC)

        funAnexo14MontaSQL_TotalSuperavitDeficitFinanceiro = cntDados

    End Function

    ''' <summary>
    ''' Returns an SQL LIKE pattern with its quotes already included, chosen by glbUsaPCASP, so
    ''' callers can append it directly after LIKE or NOT LIKE. It serves both as parCdNivelResultado
    ''' for the patrimonial query and as the report variable CdNivelResultado.
    ''' </summary>
    Public Function fugObterNivelResultado_Patrimonial() As String
        If glbUsaPCASP = True Then
            Return "'2.3.%'"
        Else
            Return "'2.4.3.%'"
        End If
    End Function

    ''' <summary>
    ''' Prepares the empty layout that funAjustaLinhasContainer loads its skeleton rows into: Delete
    ''' is called first, then the fields are declared. idSuperavitFinanceiro is added only when
    ''' parListaAtributoFP is True, and later code reads that field only under the same flag.
    ''' </summary>
    Public Sub subInicializaContainer(ByRef parContainer As clsContainer, parListaAtributoFP As Boolean)

        parContainer.Delete()
        parContainer.AddField("Linha", enuContainerDataType.ContainerInteger)
        parContainer.AddField("cdNivelContabil", enuContainerDataType.ContainerString)
        parContainer.AddField("nrNivel", enuContainerDataType.ContainerInteger)
        parContainer.AddField("cdNivel1", enuContainerDataType.ContainerInteger)
        parContainer.AddField("cdNivel2", enuContainerDataType.ContainerInteger)
        parContainer.AddField("dsContaContabil", enuContainerDataType.ContainerString)
        parContainer.AddField("vlSaldoAnterior", enuContainerDataType.ContainerCurrency)
        parContainer.AddField("vlSaldoAnteriorExtra", enuContainerDataType.ContainerCurrency)
        parContainer.AddField("vlSaldoAtual", enuContainerDataType.ContainerCurrency)
        parContainer.AddField("vlSaldoAtualExtra", enuContainerDataType.ContainerCurrency)
        parContainer.AddField("cdNivelContabilNaoFormatado", enuContainerDataType.ContainerString)
        If parListaAtributoFP = True Then
            parContainer.AddField("idSuperavitFinanceiro", enuContainerDataType.ContainerString)
        End If

    End Sub

    ''' <summary>
    ''' Lays the balance rows from parContainer over a zero-valued skeleton of every class 1 and 2
    ''' account up to parFiltroNivel, so accounts without movement still appear. It copies values
    ''' into matching skeleton rows and folds level-3 accounts under 1.1.3 into 1.1.2. It then
    ''' converts group header rows into total lines and returns the new container. parContainer is
    ''' consumed: its cursor ends at EOF, and matched 1.1.3 rows are deleted from it.
    ''' </summary>
    Public Function funAjustaLinhasContainer(parContainer As clsContainer, parExercicioEncerrado As Boolean, parFiltroNivel As Int16, parListaAtributoFP As Boolean) As clsContainer
        Dim sSQL As String
        Dim cntResultado As New clsContainer
        Dim sCdNivelContabil As String
        Dim vlSaldoAtualAtivoFinanceiro As Decimal = 0,
            vlSaldoAnteriorAtivoFinanceiro As Decimal = 0,
            vlSaldoAtualAtivoPermanente As Decimal = 0,
            vlSaldoAnteriorAtivoPermanente As Decimal = 0,
            vlSaldoAtualPassivoFinanceiro As Decimal = 0,
            vlSaldoAtualPassivoPermanente As Decimal = 0,
            vlSaldoAnteriorPassivoFinanceiro As Decimal = 0,
            vlSaldoAnteriorPassivoPermanente As Decimal = 0
        Dim sFiltroComplementar As String
        Dim containerSuperavitDeficitFinanceiroGroupBy As clsContainer
        Dim containerInsertar As clsContainer
        Dim bolConta112SuperavitF As Boolean, bolConta112SuperavitP As Boolean

        subInicializaContainer(cntResultado, parListaAtributoFP)

        sSQL = "SELECT Linha" & vbNewLine &
                    ", cdNivelContabil" & vbNewLine &
                    ", nrNivel" & vbNewLine &
                    ", cdNivel1" & vbNewLine &
                    ", cdNivel2" & vbNewLine &
                    ", dsContaContabil" & vbNewLine &
                    ", vlSaldoAnterior" & vbNewLine &
                    ", vlSaldoAnteriorExtra " & vbNewLine &
                    ", vlSaldoAtual" & vbNewLine &
                    ", vlSaldoAtualExtra" & vbNewLine &
                    ", cdNivelContabilNaoFormatado " & vbNewLine &
                    ", idSuperavitFinanceiro" &
                " FROM ("
        ' First skeleton branch (Linha 1): class 1 and 2 accounts outside net equity 2.3, with
        ' every value zero. The hierarchy join yields one row per descendant of each account, and
        ' the GROUP BY collapses them to one row per account.
        sSQL += "SELECT CC.cdNivelContabil" & vbTab &
                        ",LEFT(CC.dsConta, 80) AS dsContaContabil" & vbNewLine &
                        ", 0 AS vlSaldoAtual" & vbNewLine &
                        ", 0 AS vlSaldoAnterior" & vbNewLine &
                        ", 0 AS vlSaldoAtualExtra" & vbNewLine &
                        ", 0 AS vlSaldoAnteriorExtra" & vbNewLine &
                        ", 1 AS Linha" & vbCrLf &
                            ", nrNivel" & vbCrLf &
                            ", dbo.funRetornaNivel(CC.cdNivelContabil, 1) AS cdNivel1" & vbCrLf &
                            ", dbo.funRetornaNivel(CC.cdNivelContabil, 2) AS cdNivel2" & vbCrLf &
                        ", '' as cdNivelContabilNaoFormatado" & vbNewLine &
                        ", '' as idSuperavitFinanceiro" & vbCrLf &
                    "FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC" & vbCrLf &
                    "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP ON (HPC.cdContaContabilPai = CCP.cdContaContabil)" & vbCrLf &
                    "INNER JOIN dbo.DATAVIEW_CONTA_CONTABIL CC ON (CCP.cdContaContabil = CC.cdContaContabil)" & vbCrLf &
                    "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel" & vbCrLf &
                        "	         AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia" & vbCrLf &
                    "WHERE nrNivel <= " & parFiltroNivel.ToString & vbCrLf &
                    "	    AND dbo.funRetornaNivel(CC.cdNivelContabil, 1) in (1, 2)" & vbCrLf &
                    "		AND cc.cdNivelContabil NOT LIKE '2.3.%'" & vbCrLf &
                    "    GROUP BY CC.cdNivelContabil" & vbNewLine &
                        ",PCN.nrNivel" & vbNewLine &
                        ",CC.dsConta "

        sSQL += " UNION ALL "

        ' Second branch (Linha 2): the same query for the 2.3 accounts only. Together the two
        ' branches cover each class 1 and 2 account once.
        sSQL += "SELECT CC.cdNivelContabil" & vbTab &
                        ",LEFT(CC.dsConta, 80) AS dsContaContabil" & vbNewLine &
                        ", 0 AS vlSaldoAtual" & vbNewLine &
                        ", 0 AS vlSaldoAnterior" & vbNewLine &
                        ", 0 AS vlSaldoAtualExtra" & vbNewLine &
                        ", 0 AS vlSaldoAnteriorExtra" & vbNewLine &
                        ", 2 AS Linha" & vbCrLf &
                            ", nrNivel" & vbCrLf &
                            ", dbo.funRetornaNivel(CC.cdNivelContabil, 1) AS cdNivel1" & vbCrLf &
                            ", dbo.funRetornaNivel(CC.cdNivelContabil, 2) AS cdNivel2" & vbCrLf &
                        ", '' as cdNivelContabilNaoFormatado" & vbNewLine &
                        ", '' as idSuperavitFinanceiro" & vbCrLf &
                    "FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC" & vbCrLf &
                    "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP ON (HPC.cdContaContabilPai = CCP.cdContaContabil)" & vbCrLf &
                    "INNER JOIN dbo.DATAVIEW_CONTA_CONTABIL CC ON (CCP.cdContaContabil = CC.cdContaContabil)" & vbCrLf &
                    "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel" & vbCrLf &
                        "	         AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia" & vbCrLf &
                    "WHERE nrNivel <= " & parFiltroNivel.ToString & vbCrLf &
                    "	    AND dbo.funRetornaNivel(CC.cdNivelContabil, 1) in (1, 2)" & vbCrLf &
                    "		AND cc.cdNivelContabil LIKE '2.3.%'" & vbCrLf &
                    "    GROUP BY CC.cdNivelContabil" & vbNewLine &
                        ",PCN.nrNivel" & vbNewLine &
                        ",CC.dsConta "

        If parExercicioEncerrado = False Then 'SE EXERCICIO NÃO FOI ENCERRADO, DEVE EXIBIR AS CCs 231101.99, 231901.00 e 237101.00, SE NÃO DEVE OCULTAR.

            sSQL += " UNION ALL "
            sSQL += String.Format("Select TOP 1 
                        {0} AS cdNivelContabil
		                , 'APURAÇÃO DO RESULTADO DO EXERCÍCIO' AS dsContaContabil
                        , 0 AS vlSaldoAtual
                        , 0 AS vlSaldoAnterior
                        , 0 AS vlSaldoAtualExtra
                        , 0 AS vlSaldoAnteriorExtra
                        , 4 AS Linha
		                , 3 AS nrNivel
		                , 4 AS cdNivel1
		                , 0 AS cdNivel2
                        , '' as cdNivelContabilNaoFormatado 
                        , '' as idSuperavitFinanceiro ", FugMontarNivelContabilFormatado("4").ToSqlComString)

        End If

        sSQL += " UNION ALL "
        ' The Linha 5 row uses the formatted "2.4.3" code, with cdNivel1 2 and cdNivel2 4. TOP 1
        ' over DATAVIEW_CONTA_CONTABIL only makes this SELECT yield one row. This piece also
        ' closes the derived table T1 opened by the outer SELECT.
        sSQL += String.Format("SELECT TOP 1 
                        {0} AS cdNivelContabil
		                , 'RESULTADO DO EXERCÍCIO' AS dsContaContabil
                        , 0 AS vlSaldoAtual
                        , 0 AS vlSaldoAnterior
                        , 0 AS vlSaldoAtualExtra
                        , 0 AS vlSaldoAnteriorExtra
                        , 5 AS Linha
		                , 3 AS nrNivel
		                , 2 AS cdNivel1
		                , 4 AS cdNivel2
                        , '' as cdNivelContabilNaoFormatado
                        , '' as idSuperavitFinanceiro
		                FROM  DATAVIEW_CONTA_CONTABIL) T1", FugMontarNivelContabilFormatado("2.4.3").ToSqlComString)

        ' Sorting by code places each header before its children. The input rows are matched later
        ' by code, not by position.
        sSQL += " ORDER BY cdNivelContabil"

        cntResultado.LoadFromSQL(sSQL, glbDatabaseMvtoODBC)

        ' With the surplus attribute on, each skeleton row is tagged with the F or P flags that
        ' its code carries in the input. A code seen with both flags keeps one flag in place and
        ' gets a copy with the other flag in containerInsertar. This is needed because the later
        ' matching searches by code and flag together.
        If parListaAtributoFP = True Then
            containerSuperavitDeficitFinanceiroGroupBy = New clsContainer
            containerSuperavitDeficitFinanceiroGroupBy.LoadFromContainer(parContainer)
            ' Grouping the input by code and flag leaves one row per pair, so each LocateWhere
            ' below is only an existence test.
            containerSuperavitDeficitFinanceiroGroupBy.GroupBy("cdNivelContabil,idSuperavitFinanceiro")
            containerInsertar = New clsContainer
            containerInsertar.LoadFieldsFromContainer(cntResultado)
            While cntResultado.EOF = False
                sCdNivelContabil = cntResultado.FieldByName("cdNivelContabil").AsString
                ' The first matching flag fills the empty field in place; a second flag finds the
                ' field already set and goes to a copy. Example: a code X with both F and P rows
                ' in the input ends as skeleton row X/F plus a copy X/P.
                If containerSuperavitDeficitFinanceiroGroupBy.LocateWhere(String.Format(" cdNivelContabil = '{0}' AND idSuperavitFinanceiro = 'F'", sCdNivelContabil)) = True Then
                    If cntResultado.FieldByName("idSuperavitFinanceiro").AsString = "" Then
                        cntResultado.FieldByName("idSuperavitFinanceiro").AsString = "F"
                    Else
                        containerInsertar.Insert()
                        containerInsertar.LoadRecordFromContainer(cntResultado)
                        containerInsertar.FieldByName("idSuperavitFinanceiro").AsString = "F"
                    End If
                    ' Records whether the row just tagged F is under 1.1.2. The value persists
                    ' until the next row that matches F. Substring(0, 5) expects codes of at least
                    ' five characters and throws ArgumentOutOfRangeException on shorter ones.
                    bolConta112SuperavitF = sCdNivelContabil.Substring(0, 5) = "1.1.2"
                End If

                If containerSuperavitDeficitFinanceiroGroupBy.LocateWhere(String.Format(" cdNivelContabil = '{0}' AND idSuperavitFinanceiro = 'P'", sCdNivelContabil)) = True Then
                    If cntResultado.FieldByName("idSuperavitFinanceiro").AsString = "" Then
                        cntResultado.FieldByName("idSuperavitFinanceiro").AsString = "P"
                    Else
                        containerInsertar.Insert()
                        containerInsertar.LoadRecordFromContainer(cntResultado)
                        containerInsertar.FieldByName("idSuperavitFinanceiro").AsString = "P"
                    End If
                    bolConta112SuperavitP = sCdNivelContabil.Substring(0, 5) = "1.1.2"
                End If

                ' Applies to a 1.1.2 row. If no 1.1.2 row has been tagged with a flag so far, but
                ' some 1.1.3 input row carries that flag, a 1.1.2 copy with the flag is added.
                ' This gives the flagged 1.1.3 sums, folded in after the matching loop, a row to
                ' land on.
                If sCdNivelContabil.Substring(0, 5) = "1.1.2" Then
                    If Not bolConta112SuperavitF AndAlso containerSuperavitDeficitFinanceiroGroupBy.LocateWhere(" cdNivelContabil LIKE '1.1.3.%' " & " AND idSuperavitFinanceiro = 'F'") = True Then
                        'Adicionar a linha que continua a conta 113
                        containerInsertar.Insert()
                        containerInsertar.LoadRecordFromContainer(cntResultado)
                        containerInsertar.FieldByName("idSuperavitFinanceiro").AsString = "F"
                    End If
                    If Not bolConta112SuperavitP AndAlso containerSuperavitDeficitFinanceiroGroupBy.LocateWhere(" cdNivelContabil LIKE '1.1.3.%' " & " AND idSuperavitFinanceiro = 'P'") = True Then
                        'Adicionar a linha que continua a conta 113
                        containerInsertar.Insert()
                        containerInsertar.LoadRecordFromContainer(cntResultado)
                        containerInsertar.FieldByName("idSuperavitFinanceiro").AsString = "P"
                    End If

                End If

                cntResultado.MoveNext()
            End While
            ' The copies are merged into cntResultado only when at least one was made. MoveFirst
            ' is needed because EOF is tested right after it.
            containerInsertar.MoveFirst()
            If containerInsertar.EOF = False Then
                cntResultado.LoadFromContainer(containerInsertar, "", True)
            End If
        End If

        ' Second pass: each input row is looked up in the skeleton by code, and also by flag when
        ' the attribute is on. Input rows with no skeleton match are skipped.
        parContainer.MoveFirst()
        cntResultado.MoveFirst()
        While parContainer.EOF = False
            sFiltroComplementar = ""
            sFiltroComplementar = "cdNivelContabil" & " = '" & parContainer.FieldByName("cdNivelContabil").AsString & "'"

            If parListaAtributoFP Then
                sFiltroComplementar += String.Format(" AND idSuperavitFinanceiro = '{0}' ", parContainer.FieldByName("idSuperavitFinanceiro").AsString)
            End If

            If cntResultado.LocateWhere(sFiltroComplementar) = True Then
                sCdNivelContabil = parContainer.FieldByName("cdNivelContabil").AsString
                ' A level-3 row under 1.1.3 is not shown. Its balances go into the accumulators,
                ' and both the input row and the skeleton row are deleted, so the amount reappears
                ' only inside 1.1.2. No MoveNext follows, so the loop's advance here rests on
                ' where Delete leaves each cursor.
                If sCdNivelContabil.Substring(0, 5) = "1.1.3" AndAlso cntResultado.FieldByName("nrNivel").AsInteger = 3 Then
                    ' With the attribute on and a level-3 report, the amounts are split into two
                    ' accumulators by the row's flag; rows with any other flag add nothing.
                    ' Without the attribute, everything goes into the single pair summed below.
                    If parListaAtributoFP And parFiltroNivel = 3 Then
                        If parContainer.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                            vlSaldoAnteriorAtivoFinanceiro += parContainer.FieldByName("vlSaldoAnterior").Value
                            vlSaldoAtualAtivoFinanceiro += parContainer.FieldByName("vlSaldoAtual").Value
                        ElseIf parContainer.FieldByName("idSuperavitFinanceiro").AsString = "F" Then
                            vlSaldoAnteriorAtivoPermanente += parContainer.FieldByName("vlSaldoAnterior").Value
                            vlSaldoAtualAtivoPermanente += parContainer.FieldByName("vlSaldoAtual").Value
                        End If
                    End If
                    If parListaAtributoFP = False Then
                        vlSaldoAnteriorAtivoFinanceiro += parContainer.FieldByName("vlSaldoAnterior").Value
                        vlSaldoAtualAtivoFinanceiro += parContainer.FieldByName("vlSaldoAtual").Value
                    End If

                    parContainer.Delete()

                    cntResultado.Delete()
                Else
                    ' Matched rows take level data and all four value columns from the input.
                    ' Description and code stay as the skeleton had them.
                    cntResultado.FieldByName("nrNivel").AsInteger = parContainer.FieldByName("nrNivel").AsInteger
                    cntResultado.FieldByName("cdNivel1").AsInteger = parContainer.FieldByName("cdNivel1").AsInteger
                    cntResultado.FieldByName("cdNivel2").AsInteger = parContainer.FieldByName("cdNivel2").AsInteger
                    cntResultado.FieldByName("cdNivelContabilNaoFormatado").AsString = parContainer.FieldByName("cdNivelContabilNaoFormatado").AsString
                    cntResultado.FieldByName("vlSaldoAtual").AsCurrency = parContainer.FieldByName("vlSaldoAtual").AsCurrency
                    cntResultado.FieldByName("vlSaldoAnterior").AsCurrency = parContainer.FieldByName("vlSaldoAnterior").AsCurrency
                    cntResultado.FieldByName("vlSaldoAtualExtra").AsCurrency = parContainer.FieldByName("vlSaldoAtualExtra").AsCurrency
                    cntResultado.FieldByName("vlSaldoAnteriorExtra").AsCurrency = parContainer.FieldByName("vlSaldoAnteriorExtra").AsCurrency
                    If parListaAtributoFP = True Then
                        cntResultado.FieldByName("idSuperavitFinanceiro").AsString = parContainer.FieldByName("idSuperavitFinanceiro").AsString
                    End If
                    ' With the attribute on and a report deeper than level 3, rows under 1.1.2 and
                    ' 1.1.3 also feed the flag accumulators. 1.1.2 rows at exactly parFiltroNivel
                    ' also feed a separate pair, which is later subtracted on the untagged 1.1.2
                    ' row.
                    If parListaAtributoFP Then
                        If sCdNivelContabil.Substring(0, 5) = "1.1.2" OrElse sCdNivelContabil.Substring(0, 5) = "1.1.3" Then
                            If parFiltroNivel > 3 Then
                                If parContainer.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                                    vlSaldoAnteriorAtivoFinanceiro += parContainer.FieldByName("vlSaldoAnterior").Value
                                    vlSaldoAtualAtivoFinanceiro += parContainer.FieldByName("vlSaldoAtual").Value
                                ElseIf parContainer.FieldByName("idSuperavitFinanceiro").AsString = "F" Then
                                    vlSaldoAnteriorAtivoPermanente += parContainer.FieldByName("vlSaldoAnterior").Value
                                    vlSaldoAtualAtivoPermanente += parContainer.FieldByName("vlSaldoAtual").Value
                                End If
                                If sCdNivelContabil.Substring(0, 5) = "1.1.2" AndAlso cntResultado.FieldByName("nrNivel").AsInteger = parFiltroNivel Then
                                    vlSaldoAnteriorPassivoFinanceiro += parContainer.FieldByName("vlSaldoAnterior").Value
                                    vlSaldoAtualPassivoFinanceiro += parContainer.FieldByName("vlSaldoAtual").Value
                                End If
                            End If
                        End If
                    End If

                    parContainer.MoveNext()
                End If

            Else
                parContainer.MoveNext()
            End If
        End While
        'Somando as linhas 113 e 213

        If parListaAtributoFP Then
            ' Folds the accumulated amounts into the 1.1.2 rows. The P-tagged and F-tagged rows
            ' each get one flag accumulator. A 1.1.2 row with neither flag, which includes the
            ' single-space flag, gets both accumulators minus the separate pair. With accumulators
            ' of 100 and 40 and a separate pair of 30, the untagged row grows by 110.
            If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0} AND idSuperavitFinanceiro = 'P' ", FugMontarNivelContabilFormatado("1.1.2").ToSqlComString)) Then
                cntResultado.FieldByName("vlSaldoAtual").AsCurrency += vlSaldoAtualAtivoFinanceiro
                cntResultado.FieldByName("vlSaldoAnterior").AsCurrency += vlSaldoAnteriorAtivoFinanceiro
            End If

            If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0} AND idSuperavitFinanceiro = 'F' ", FugMontarNivelContabilFormatado("1.1.2").ToSqlComString)) Then
                cntResultado.FieldByName("vlSaldoAtual").AsCurrency += vlSaldoAtualAtivoPermanente
                cntResultado.FieldByName("vlSaldoAnterior").AsCurrency += vlSaldoAnteriorAtivoPermanente

            End If

            If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0} AND idSuperavitFinanceiro <> 'P' AND idSuperavitFinanceiro <> 'F'", FugMontarNivelContabilFormatado("1.1.2").ToSqlComString)) Then
                cntResultado.FieldByName("vlSaldoAtual").AsCurrency += (vlSaldoAtualAtivoFinanceiro + vlSaldoAtualAtivoPermanente - vlSaldoAtualPassivoFinanceiro)
                cntResultado.FieldByName("vlSaldoAnterior").AsCurrency += (vlSaldoAnteriorAtivoFinanceiro + vlSaldoAnteriorAtivoPermanente - vlSaldoAnteriorPassivoFinanceiro)
            End If

        Else
            ' Without the attribute, the single 1.1.2 row absorbs the 1.1.3 level-3 totals. A
            ' 1.1.2 current balance of 500 plus a removed 1.1.3 balance of 120 shows 620.
            If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("1.1.2").ToSqlComString)) Then
                cntResultado.FieldByName("vlSaldoAtual").AsCurrency += vlSaldoAtualAtivoFinanceiro
                cntResultado.FieldByName("vlSaldoAnterior").AsCurrency += vlSaldoAnteriorAtivoFinanceiro
            End If
        End If

        ' Every description is passed through funConverteDescricaoConta with 14 and trimmed before
        ' the totals are relabeled, so the fixed titles set below are not converted.
        cntResultado.MoveFirst()
        While cntResultado.EOF = False
            cntResultado.FieldByName("dsContaContabil").AsString = Trim(funConverteDescricaoConta(cntResultado.FieldByName("dsContaContabil").AsString, 14))
            cntResultado.MoveNext()
        End While

        ' Each LocateWhere positions the cursor on a group header, and funAtualizaContainer
        ' rewrites that current row in place into its total line. The title changes and the code
        ' takes the 9-filled form, so after the caller's sort the row moves to the end of its
        ' group. Its values stay as loaded for the header. If a header is absent, no total line
        ' appears.
        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("1.1").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Total Ativo Circulante", FunMontarNivelLinhasTotalizacao("1.1"), 3, 1, 1)

        End If
        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("1.2").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Total do Ativo Não Circulante", FunMontarNivelLinhasTotalizacao("1.2"), 3, 1, 2)

        End If

        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("2.1").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Total do Passivo Circulante", FunMontarNivelLinhasTotalizacao("2.1"), 3, 2, 1)

        End If
        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("2.2").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Total do Passivo Não Circulante", FunMontarNivelLinhasTotalizacao("2.2"), 3, 2, 2)

        End If
        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("2.3").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Total do Patrimonio Líquido", FunMontarNivelLinhasTotalizacao("2.3"), 3, 2, 3)

        End If
        If cntResultado.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("4").ToSqlComString)) Then
            funAtualizaContainer(cntResultado, "Apuração do Resultado do Exercicio", FugMontarNivelContabilFormatado("2.3.7.1"), 3, 2, 3)
        End If

        funAjustaLinhasContainer = cntResultado

    End Function
    ''' <summary>
    ''' Overwrites the current row of parDados, so the caller must position it first, as the
    ''' LocateWhere calls above do. cdNivelContabilNaoFormatado is set to the text "1" on every
    ''' relabeled line.
    ''' </summary>
    Public Function funAtualizaContainer(ByRef parDados As clsContainer, pardsContaContabil As String, parCdNivelContabil As String, parNivel As Integer, parCdNivel1 As Integer, parcdNivel2 As Integer) As clsContainer

        parDados.FieldByName("cdNivelContabil").AsString = parCdNivelContabil
        parDados.FieldByName("dsContaContabil").AsString = pardsContaContabil
        parDados.FieldByName("nrNivel").AsInteger = parNivel
        parDados.FieldByName("cdNivel1").AsInteger = parCdNivel1
        parDados.FieldByName("cdNivel2").AsInteger = parcdNivel2
        parDados.FieldByName("cdNivelContabilNaoFormatado").AsString = 1

    End Function

    ''' <summary>
    ''' Looks up the image path stored for a report number in PARAMETROSRELATORIO. It returns that
    ''' path, or an empty string when the query fails or finds no row. Only the first row is read.
    ''' </summary>
    Public Function funCaminhoLogotipo(parCdRelatorio As Integer) As String
        Dim strSQL As String = "",
            rs As DAORecordset, strValor As String = ""

        strSQL = "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO 
                  WHERE cdRelatorio = " & parCdRelatorio

        ' On a failed query, the mouse pointer is reset and the empty default is returned.
        If supConsultaSQL(strSQL, enuTipoBDSUGov.ContadorPublico, glbDatabaseCP, rs) = False Then
            Screen6.MousePointer = vbDefault
            rs.Close()
            Return strValor
        End If

        If Not rs.EOF Then
            strValor = CStr(rs("dsCaminhoFigura").Value)
        End If

        rs.Close()

        Return strValor

    End Function

#Region "Repository"
    '"Repositório"
    Public Function funAnexo14MontaSQL_Patrimonial(parPrefixoBase As String, ehExercicioAnterior As Boolean, parAteMes As Int16,
                                                   ByRef parMes As Int16, parCdUG As String, parListarMovAnual As Boolean,
                                                   parConsideraIntraOffs As Boolean, parContasRedutoras As Boolean,
                                                   parNivel As Int16, parCdNivelResultado As String,
                                                   ByRef parGrupoUG As String,
                                                   Optional parDataFinal As Date = Nothing,
                                                   Optional parCalculaResultadoExercicio As Boolean = False,
                                                   Optional parListaAtributoSuperavitFinanceiro As Boolean = False) As clsContainer
        ' Loads one year's balances from the database named by parPrefixoBase. The rows come from
        ' one UNION ALL of regular accounts (Linha 1), result accounts (Linha 2), the optional
        ' result-determination row (Linha 4) and the fixed 2.4.3 row (Linha 5). Depending on
        ' ehExercicioAnterior, each row carries only the current or only the previous balance. A
        ' previous-year call also rewrites parMes and parGrupoUG for the caller. Afterward the
        ' Extra columns are filled, and the net-equity row also receives the level-4 result.
        Dim sSQL As String = ""
        Dim cntPatrimonial As New clsContainer
        Dim bolEncerrado As Boolean
        Dim sNivelApuracaoResultadoExercicio As String = ""
        Dim vlResultadoExercicio As Decimal,
            vlResultadoExercicioAnteriores As Decimal
        Dim sFiltraData As String = ""
        Dim sSaldoContabilTabela As String = ""
        Dim sLocCreditoBruto As String = ""
        Dim sLocDebitoBruto As String = ""
        ' There are two source modes. When IsDate6 accepts parDataFinal, balances come from the
        ' daily view, with gross debit and credit columns and a date range starting 1 January.
        ' Otherwise they come from the monthly table SALDOCONTACONTABIL up to month parMes. The
        ' table and column names chosen here are spliced into every query below.
        If VB6Methods.IsDate6(parDataFinal) Then

            sSaldoContabilTabela = "DATAVIEW_SALDO_CONTA_CONTABIL"

            sLocCreditoBruto = "vlCreditoBruto"

            sLocDebitoBruto = "vlDebitoBruto"


            ' For the previous year, the end date moves back one year. Annual listing uses the
            ' last day of December. The last day of February maps to the last day of February in
            ' the previous year, so a 29 February end still gives a real date. Any other date
            ' keeps its day and month.
            If ehExercicioAnterior = True Then

                Dim locData As DateTime

                If parListarMovAnual = True Then

                    locData = fugRetornaUltimoDiaMes("01/12/" & glbExercicio - 1)

                Else

                    If Month(parDataFinal) = 2 And parDataFinal = fugRetornaUltimoDiaMes("01/02/" & glbExercicio) Then

                        locData = fugRetornaUltimoDiaMes("01/02/" & glbExercicio - 1)

                    Else

                        locData = CDate(Day(parDataFinal) & "/" & Month(parDataFinal) & "/" & glbExercicio - 1)

                    End If

                End If

                ' The range starts on 1 January of the year it covers and includes both ends.
                sFiltraData = " WHERE dtMovimento BETWEEN " & funSQLAjustaData("01/01/" & glbExercicio - 1) & " and " & funSQLAjustaData(locData)

            Else

                sFiltraData = " WHERE dtMovimento BETWEEN " & funSQLAjustaData("01/01/" & glbExercicio) & " and " & funSQLAjustaData(parDataFinal)

            End If


        Else
            sSaldoContabilTabela = "SALDOCONTACONTABIL"

            sLocCreditoBruto = "vlCredito"

            sLocDebitoBruto = "vlDebito"

            ' This monthly filter is built from parMes as the caller passed it, before the
            ' previous-year branch below can rewrite parMes. That rewrite affects only the later
            ' uses of parMes.
            sFiltraData = " WHERE dtMesMovimento <= " & CStr(parMes)

        End If

        ' Previous-year adjustments. The closure of that year is checked only when the report runs
        ' through December or lists the annual movement. A closed year sets parMes to 14, an open
        ' December sets it to 13, and any other case uses parAteMes; the value goes back to the
        ' caller. The unit list is replaced by the result of fugRetornaUGExercicioAnterior, which
        ' the caller also receives.
        If ehExercicioAnterior = True Then

            If parAteMes = 12 Or parListarMovAnual = True Then

                'Verifica se o Exercicio Anterior foi Encerrado
                bolEncerrado = fugExercicioEncerradoUG(Val(parCdUG), parPrefixoBase)

            End If

            If bolEncerrado = True Then

                parMes = 14

            ElseIf parAteMes = 12 Then

                parMes = 13

            Else

                parMes = parAteMes

            End If

            parGrupoUG = fugRetornaUGExercicioAnterior(CInt(parCdUG), parGrupoUG)

        End If

        sSQL = ""

        ' The outer SELECT rebuilds the unformatted code by concatenating levels 1 to 5 from
        ' dbo.funRetornaNivel. If those calls return 1, 1, 2, 0 and 0, the result is "11200".
        sSQL += "SELECT Linha, cdNivelContabil, nrNivel, cdNivel1, cdNivel2, "
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "       idSuperavitFinanceiro, "
        End If
        sSQL += "       concat(dbo.funRetornaNivel(cdNivelContabil, 1),dbo.funRetornaNivel(cdNivelContabil, 2),dbo.funRetornaNivel(cdNivelContabil, 3),dbo.funRetornaNivel(cdNivelContabil, 4),dbo.funRetornaNivel(cdNivelContabil, 5)) AS cdNivelContabilNaoFormatado,"
        sSQL += "       dsContaContabil, vlSaldoAtual, vlSaldoAnterior "
        sSQL += "FROM ( "

        sSQL += "SELECT 1 as Linha, "

        sSQL += "     cdNivelContabil, "

        sSQL += "     nrNivel, "

        sSQL += "     cdNivel1, "

        sSQL += "     cdNivel2, "

        sSQL += "     dsContaContabil, "
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "     idSuperavitFinanceiro, "
        End If
        ' Only one balance column is filled per call, and the other is a literal zero; the report
        ' later merges the two years by code. The column order here (description, optional flag,
        ' previous, current) must match every other arm of the UNION ALL, which pairs columns by
        ' position.
        If ehExercicioAnterior Then

            sSQL += "     vlSaldoAnterior,"

            sSQL += "     0 AS vlSaldoAtual "

        Else

            sSQL += "     0 AS vlSaldoAnterior, "

            sSQL += "     vlSaldoAtual "

        End If

        sSQL += " FROM ( "

        sSQL += "     SELECT CC.cdNivelContabil, "

        sSQL += "         PCN.nrNivel, "

        sSQL += "         dbo.funRetornaNivel(CC.cdNivelContabil, 1) AS cdNivel1, "

        sSQL += "         dbo.funRetornaNivel(CC.cdNivelContabil, 2) AS cdNivel2, "

        sSQL += "         LEFT(CC.dsConta, 80) AS dsContaContabil, "
        If parListaAtributoSuperavitFinanceiro = True Then
            ' The flag is kept only at the requested level or on accounts with idTipoConta 'A'.
            ' Elsewhere it becomes a single space, so both flags merge in the grouping.
            ' funAjustaLinhasContainer's test for a flag that is neither P nor F catches that
            ' space.
            sSQL += "         CASE WHEN PCN.nrNivel = " & parNivel & " OR idTipoConta = 'A' THEN scc.idSuperavitFinanceiro ELSE ' ' END idSuperavitFinanceiro, "
        End If
        ' The sign follows the account class: classes 1 and 3 use debit minus credit, and the
        ' others use credit minus debit. A class-1 account with 500 debit and 200 credit shows
        ' 300; the same amounts on a class-2 account show -300. Both value columns are computed
        ' the same way, and the arm above picks which one to keep.
        sSQL += "(CASE WHEN Left(CC.cdNivelContabil, 1) IN (1,3) THEN "
        sSQL += "      SUM(SCC." & sLocDebitoBruto & " - SCC. " & sLocCreditoBruto & ") "
        sSQL += " ELSE "
        sSQL += "      SUM(SCC." & sLocCreditoBruto & " - SCC. " & sLocDebitoBruto & ") END) AS vlSaldoAnterior, "

        sSQL += "(CASE WHEN Left(CC.cdNivelContabil, 1) IN (1,3) THEN "
        sSQL += "      SUM(SCC." & sLocDebitoBruto & " - SCC. " & sLocCreditoBruto & ") "
        sSQL += " ELSE "
        sSQL += "      SUM(SCC." & sLocCreditoBruto & " - SCC. " & sLocDebitoBruto & ") END) AS vlSaldoAtual"

        sSQL += "     FROM " & parPrefixoBase & ".dbo." & sSaldoContabilTabela & " SCC "
        sSQL += "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC  "
        ' With contas redutoras on, a row whose cdContaReduzida is above zero is booked under that
        ' account. This applies to the hierarchy join here and to the grupo assunto join below.
        If parContasRedutoras = True Then
            sSQL += "         ON (CASE WHEN SCC.cdContaReduzida > 0 THEN SCC.cdContaReduzida ELSE SCC.cdContaContabil END = HPC.cdContaContabil "
        Else
            sSQL += "         ON (SCC.cdContaContabil = HPC.cdContaContabil "
        End If

        'VAI EXCLUIR CONTAS QUE CONSIDERA AS INTRAOFSS
        If parConsideraIntraOffs = False Then
            sSQL += "         AND HPC.cdContaContabil NOT IN (SELECT cdcontacontabil FROM " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CCB "
            sSQL += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If

        sSQL += ")    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP  "

        sSQL += "         ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "

        sSQL += "     INNER JOIN dbo.DATAVIEW_CONTA_CONTABIL CC  "

        sSQL += "         ON (CCP.cdContaContabil = CC.cdContaContabil) "

        sSQL += "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN  "

        sSQL += "         ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "

        sSQL += "         AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "

        sSQL += "     INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_GRUPO_ASSUNTO GA  "

        If parContasRedutoras = True Then
            sSQL += "         ON CASE WHEN SCC.cdContaReduzida > 0 THEN SCC.cdContaReduzida ELSE SCC.cdContaContabil END = GA.cdContaContabil "
        Else
            sSQL += "         ON GA.cdContaContabil = SCC.cdContaContabil "
        End If

        ' sFiltraData starts with WHERE, so it must be appended before the conditions that begin
        ' with AND.
        sSQL += sFiltraData

        sSQL += "         AND nrNivel <= " & CStr(parNivel)

        ' parGrupoUG is appended without adding parentheses, so it must already be a parenthesized
        ' list.
        If parCdUG <> glbGrupoUG Then

            sSQL += "         AND SCC.cdUnidadeGestora IN " & parGrupoUG

        End If

        sSQL += "         AND GA.cdGrupoAssunto = " & enuPdMvBCGrupoAssunto._0075_Patrimonial_Patrimonial_Resultado

        sSQL += "     GROUP BY "

        sSQL += "     CC.cdNivelContabil, "

        sSQL += "     PCN.nrNivel, "

        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "     CASE WHEN PCN.nrNivel = " & parNivel & " " & " OR idTipoConta = 'A' THEN scc.idSuperavitFinanceiro ELSE ' ' END, "
        End If
        sSQL += "     CC.dsConta "

        sSQL += " ) T1 "
        ' This arm keeps class 1 and 2 accounts that do not match the result pattern; the result
        ' accounts come from the T2 arm.
        sSQL += " WHERE cdNivel1 IN (1,2) AND cdNivelContabil NOT LIKE " & parCdNivelResultado

        sSQL += " UNION ALL "
        sSQL += " SELECT T2.* "
        sSQL += " FROM ( "

        ' The result-determination row (Linha 4) is included only before 2020 or for a
        ' previous-year call. It joins the T2 arm through its own UNION ALL, so T2 stays a single
        ' result set.
        If glbExercicio < 2020 OrElse ehExercicioAnterior Then
            sSQL += funMontarSQL_ApuracaoResultadoExercicio(parPrefixoBase, ehExercicioAnterior, sLocCreditoBruto, sLocDebitoBruto, sSaldoContabilTabela, sFiltraData, parMes, parConsideraIntraOffs, parNivel, parGrupoUG, parListaAtributoSuperavitFinanceiro)


            sSQL += " UNION ALL "

        End If

        'NOVA SQL PARA MONTAR APURAÇÃO DO RESULTADO DO EXERCICIO
        sSQL += "     SELECT 2 as Linha, "
        ' Linha 2 lists every result account matching parCdNivelResultado up to parNivel. Each
        ' account gets the summed balances of its descendants through the LEFT JOIN, so an account
        ' without movement still appears; COALESCE turns its missing sums into 0.
        sSQL += "         cdNivelContabil, "
        sSQL += "         nrNivel, "
        sSQL += "         dbo.funRetornaNivel(cdNivelContabil, 1) AS cdNivel1, "
        sSQL += "         dbo.funRetornaNivel(cdNivelContabil, 2) AS cdNivel2, "
        sSQL += "         LEFT(dsConta, 80) AS dsContaContabil, "
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "      idSuperavitFinanceiro, "
        End If
        ' Previous-year calls put the year's total in both columns. Current-year calls before 2020
        ' use the opening month (dtMesMovimento 0) as the previous balance; from 2020 on, the
        ' previous column is zero.
        If ehExercicioAnterior Then
            sSQL += "         COALESCE(SUM(TOT.vlSaldoAtual), 0) AS vlSaldoAnterior, "
            sSQL += "         COALESCE(SUM(TOT.vlSaldoAtual), 0) AS vlSaldoAtual "
        Else
            If glbExercicio < 2020 Then
                sSQL += "         COALESCE(SUM(TOT.vlSaldoAnterior), 0) AS vlSaldoAnterior, "
            Else
                sSQL += "         0 AS vlSaldoAnterior, "
            End If

            sSQL += "         COALESCE(SUM(TOT.vlSaldoAtual), 0) AS vlSaldoAtual "
        End If

        sSQL += "     FROM " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CC "
        sSQL += "     INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_PLANO_CONTA_NIVEL PCN "
        sSQL += "             ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "
        sSQL += "             AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "

        sSQL += "     LEFT JOIN ("

        ' Rows with dtMesMovimento 0 are treated as the opening balance. Credit minus debit is
        ' used, matching the sign rule for class-2 accounts.
        sSQL += "             SELECT SUM(CASE WHEN dtMesMovimento = 0 THEN " & sLocCreditoBruto & " - " & sLocDebitoBruto & " ELSE 0 END) AS vlSaldoAnterior, "
        sSQL += "                    SUM(" & sLocCreditoBruto & " - " & sLocDebitoBruto & ") AS vlSaldoAtual, HPC.cdContaContabilPai "
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "                 , CASE WHEN PCN.nrNivel = " & parNivel & " OR idTipoConta = 'A' THEN idSuperavitFinanceiro ELSE ' ' END idSuperavitFinanceiro "
        End If
        sSQL += "             FROM " & parPrefixoBase & ".dbo." & sSaldoContabilTabela & " SCCN "

        sSQL += "                    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC  "

        sSQL += "                    ON (SCCN.cdContaContabil = HPC.cdContaContabil "

        'VAI EXCLUIR CONTAS QUE CONSIDERA AS INTRAOFSS
        If parConsideraIntraOffs = False Then
            sSQL += "                     AND HPC.cdContaContabil NOT IN (SELECT cdcontacontabil FROM DATAVIEW_CONTA_CONTABIL CCB "
            sSQL += "                                                     WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If

        sSQL += ")                INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP  "

        sSQL += "                     ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "

        sSQL += "                 INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CC  "

        sSQL += "                     ON (CCP.cdContaContabil = CC.cdContaContabil) "

        sSQL += "                 INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN  "

        sSQL += "                     ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "

        sSQL += "                     AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "

        sSQL += sFiltraData

        If parCdUG <> glbGrupoUG Then

            sSQL += "                   AND SCCN.cdUnidadeGestora IN " & parGrupoUG

        End If

        ' The descendants are filtered by the same result pattern and level limit, applied to the
        ' parent account of the hierarchy pair.
        sSQL += "                   AND CC.cdNivelContabil LIKE " & parCdNivelResultado
        sSQL += "                   AND nrNivel <= " & CStr(parNivel)

        sSQL += "                 GROUP BY HPC.cdContaContabilPai"
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "                       , CASE WHEN PCN.nrNivel = " & parNivel & " OR idTipoConta = 'A' THEN idSuperavitFinanceiro ELSE ' ' END"
        End If
        sSQL += "           ) TOT ON TOT.cdContaContabilPai = CC.cdContaContabil"

        sSQL += "     WHERE nrNivel <= " & CStr(parNivel)

        sSQL += "     AND cdNivelContabil LIKE " & parCdNivelResultado

        sSQL += "     GROUP BY "

        sSQL += "         cdNivelContabil, "

        sSQL += "         nrNivel, "
        If parListaAtributoSuperavitFinanceiro Then
            sSQL += "      idSuperavitFinanceiro,"
        End If
        sSQL += "         dsConta) T2 "

        sSQL += " "

        sSQL += " UNION ALL "

        ' Linha 5 is one fixed row, coded '2.4.3.0.0.00.00.00.00.00' and flagged 'P' when the
        ' attribute is on. Its values sum debit minus credit from
        ' dataview_saldo_conta_contabil_nivel_AN14 over two sets of accounts. The first set is
        ' classes 1 and 2 with second level 1, 2 or 4 and third level 0; the second is the
        ' accounts under 2.4.3.1. COALESCE keeps the row at 0 when nothing matches.
        sSQL += " SELECT "
        sSQL += "     5 as Linha   "

        sSQL += "     ,'2.4.3.0.0.00.00.00.00.00' AS cdnivelcontabil "

        sSQL += "     , 3                        AS nrnivel "

        sSQL += "     , 2                        AS cdnivel1 "

        sSQL += "     , 4                        AS cdnivel2 "

        sSQL += "     , 'RESULTADO DO EXERCÍCIO' AS dscontacontabil "
        If parListaAtributoSuperavitFinanceiro = True Then
            sSQL += "  , 'P' AS idSuperavitFinanceiro "
        End If
        sSQL += "     , COALESCE(Sum(vlsaldoanterior), 0) AS vlSaldoAnterior "

        sSQL += "     , COALESCE(Sum(vlsaldoatual), 0)    AS vlSaldoAtual "

        sSQL += " FROM  (SELECT CASE WHEN dtmesmovimento = 0 THEN vldebitoliquido - vlcreditoliquido "

        sSQL += "                 ELSE 0 "

        sSQL += "               END AS vlsaldoanterior, "

        sSQL += "               vldebitoliquido - vlcreditoliquido AS vlsaldoatual "

        sSQL += "        FROM  " & parPrefixoBase & ".dbo.dataview_saldo_conta_contabil_nivel_AN14 sccn "

        sSQL += "               INNER JOIN " & parPrefixoBase & ".dbo.dataview_grupo_assunto ga "

        sSQL += "                 ON ga.cdcontacontabil = sccn.cdcontacontabil "

        If VB6Methods.IsDate6(parDataFinal) Then

            sSQL += sFiltraData

        Else

            ' Without a date, months up to parMes are read, with 14 capped to 13.
            sSQL += "        WHERE  dtmesmovimento <= CASE WHEN " & parMes & " = 14 THEN 13 ELSE " & parMes & " END "

        End If

        sSQL += "               AND nrnivel <= " & parNivel

        If parCdUG <> glbGrupoUG Then

            sSQL += "               AND sccn.cdunidadegestora IN " & parGrupoUG

        End If

        sSQL += "               AND ga.cdgrupoassunto = " & enuPdMvBCGrupoAssunto._0075_Patrimonial_Patrimonial_Resultado

        sSQL += "               AND ( dbo.Funretornanivel(cdnivelcontabil, 1) IN ( 1, 2 ) "

        sSQL += "                     AND dbo.Funretornanivel(cdnivelcontabil, 2) IN ( 1, 2, 4 ) "

        sSQL += "                     AND dbo.Funretornanivel(cdnivelcontabil, 3) = 0 ) "

        ' This compares the pattern text itself, not an account. With the pattern '2.3.%' the test
        ' is 1 = 2, so the arm returns no rows and the Linha 5 row is always 0. With '2.4.3.%' the
        ' test is 1 = 1 and rows pass.
        sSQL += "               AND 1 = CASE WHEN " & parCdNivelResultado & " = '2.3.%' THEN 2 ELSE 1 END "

        sSQL += "        UNION ALL "

        sSQL += "        SELECT CASE WHEN dtmesmovimento = 0 THEN vldebitoliquido - vlcreditoliquido "

        sSQL += "                 ELSE 0  END  AS vlsaldoanterior, "

        sSQL += "                 (vldebitoliquido - vlcreditoliquido) AS vlsaldoatual "

        sSQL += "        FROM " & parPrefixoBase & ".dbo.dataview_saldo_conta_contabil_nivel_AN14 sccn "

        sSQL += "               INNER JOIN dataview_grupo_assunto ga "

        sSQL += "                 ON ga.cdcontacontabil = sccn.cdcontacontabil "

        If VB6Methods.IsDate6(parDataFinal) Then

            sSQL += sFiltraData

        Else

            sSQL += "        WHERE  dtmesmovimento <= CASE WHEN " & parMes & " = 14 THEN 13 ELSE " & parMes & " END "

        End If

        sSQL += "               AND nrnivel <= " & parNivel

        If parCdUG <> glbGrupoUG Then

            sSQL += "               AND sccn.cdunidadegestora IN " & parGrupoUG

        End If

        sSQL += "               AND ga.cdgrupoassunto = " & enuPdMvBCGrupoAssunto._0075_Patrimonial_Patrimonial_Resultado

        sSQL += "               AND ( dbo.Funretornanivel(cdnivelcontabil, 1) = 2 "

        sSQL += "                     AND dbo.Funretornanivel(cdnivelcontabil, 2) = 4 "

        sSQL += "                     AND dbo.Funretornanivel(cdnivelcontabil, 3) = 3 "

        sSQL += "                     AND dbo.Funretornanivel(cdnivelcontabil, 4) = 1 ) "

        ' Uses the same pattern test as the first set, so both sets are empty or open together.
        sSQL += "               AND 1 = CASE WHEN " & parCdNivelResultado & " = '2.3.%' THEN 2 ELSE 1 END "

        sSQL += "    ) tabresultado "
        sSQL += " ) tabelaGeral"

        sSQL += " ORDER BY cdNivelContabil "

        ' The Extra fields are declared before loading so the loop below can fill them on every
        ' row.
        cntPatrimonial.AddField("vlSaldoAtualExtra", enuContainerDataType.ContainerCurrency)
        cntPatrimonial.AddField("vlSaldoAnteriorExtra", enuContainerDataType.ContainerCurrency)

        cntPatrimonial.LoadFromSQL(sSQL, glbDatabaseMvtoODBC)
        cntPatrimonial.MoveFirst()
        funAnexo14MontaSQL_Patrimonial = cntPatrimonial

        ' Reads the current and previous values of the level-4 row, whose code is "4." followed by
        ' the rest of the mask with every # turned into 0; both lookups target that same code.
        ' Locate moves the shared cursor. Both values stay 0 when the row is absent.
        sNivelApuracaoResultadoExercicio = Replace("4." & Mid(glbMascaraContabil, 3, Len(glbMascaraContabil)), "#", 0, 1)

        If funAnexo14MontaSQL_Patrimonial.Locate("cdNivelContabil", sNivelApuracaoResultadoExercicio) Then

            vlResultadoExercicio = funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAtual").AsCurrency

        End If

        sNivelApuracaoResultadoExercicio = Replace("4." & Mid(glbMascaraContabil, 3, Len(glbMascaraContabil)), "#", 0, 1)

        If funAnexo14MontaSQL_Patrimonial.Locate("cdNivelContabil", sNivelApuracaoResultadoExercicio) Then

            vlResultadoExercicioAnteriores = funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAnterior").AsCurrency

        End If

        cntPatrimonial.MoveFirst()

        ' The target for the result is the net-equity row: "2.3." followed by the mask from
        ' position 5 with # turned into 0. This relies on the mask starting with two
        ' single-character levels.
        sNivelApuracaoResultadoExercicio = Replace("2.3." & Mid(glbMascaraContabil, 5, Len(glbMascaraContabil)), "#", 0, 1)

        ' The function's return value and cntPatrimonial are the same container, so moving one
        ' cursor moves the other. Each row copies its balances into the Extra columns, and the
        ' net-equity row also adds the level-4 result. For example, a current balance of 1,000
        ' plus a result of 250 gives a vlSaldoAtualExtra of 1,250.
        While Not cntPatrimonial.EOF

            funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAtualExtra").AsCurrency = funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAtual").AsCurrency
            funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAnteriorExtra").AsCurrency = funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAnterior").AsCurrency

            If sNivelApuracaoResultadoExercicio = funAnexo14MontaSQL_Patrimonial.FieldByName("cdNivelContabil").AsString Then
                funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAtualExtra").AsCurrency += vlResultadoExercicio
                funAnexo14MontaSQL_Patrimonial.FieldByName("vlSaldoAnteriorExtra").AsCurrency += vlResultadoExercicioAnteriores
            End If
            cntPatrimonial.MoveNext()
        End While

        ' Rewound so the caller starts at the first row.
        cntPatrimonial.MoveFirst()

    End Function

    ''' <summary>
    ''' Returns the SQL text of the Linha 4 arm: one row titled as the result determination,
    ''' carrying the code and levels of an account whose code starts with 4. Its value is the grupo
    ''' assunto 58 sum of credit minus debit (vlVPA) less the grupo assunto 59 sum of debit minus
    ''' credit (vlVPD). The row is dropped when that value is 0. Its column order matches the other
    ''' UNION ALL arms, and a previous-year call moves the value into vlSaldoAnterior.
    ''' </summary>
    Public Function funMontarSQL_ApuracaoResultadoExercicio(parPrefixoBase As String, ehExercicioAnterior As Boolean, locvlCredito As String, locvlDebito As String, locTabela As String, locWherePorMes As String, ByRef parMes As Int16, parConsideraIntraOffs As Boolean, parNivel As Int16, ByRef parGrupoUG As String, Optional parListaAtributoSuperavitFinanceiro As Boolean = False) As String
        funMontarSQL_ApuracaoResultadoExercicio = " SELECT 4 as Linha
                        , RES.cdNivelContabil
                        , Res.nrNivel
                        , Res.cdNivel1
                        , Res.cdNivel2
                        , Res.dsContaContabil "
        If parListaAtributoSuperavitFinanceiro = True Then
            funMontarSQL_ApuracaoResultadoExercicio += " , idSuperavitFinanceiro "
        End If
        If ehExercicioAnterior Then
            funMontarSQL_ApuracaoResultadoExercicio += " , Res.vlSaldoAtual vlSaldoAnterior 
                        , 0 vlSaldoAtual "
        Else
            funMontarSQL_ApuracaoResultadoExercicio += ", 0 vlSaldoAnterior
                       , Res.vlSaldoAtual vlSaldoAtual "
        End If


        ' TOP 1 yields a single row from the accounts starting with 4, up to parNivel. nrNivel is
        ' forced to 3, and the flag to 'P' when requested.
        funMontarSQL_ApuracaoResultadoExercicio += " FROM ( 
                         SELECT TOP 1 cdNivelContabil
                        , 3 as nrNivel  "
        If parListaAtributoSuperavitFinanceiro = True Then
            funMontarSQL_ApuracaoResultadoExercicio += ", 'P' AS idSuperavitFinanceiro "
        End If
        funMontarSQL_ApuracaoResultadoExercicio += "  , dbo.funRetornaNivel(cdNivelContabil, 1) AS cdNivel1 
                     , dbo.funRetornaNivel(cdNivelContabil, 2) AS cdNivel2 
                     , 'APURAÇÃO DO RESULTADO DO EXERCÍCIO' AS dsContaContabil 
                     , 0 AS vlSaldoAnterior 
                     , (SELECT COALESCE(SUM(vlVPA - vlVPD), 0) AS vlResultadoExercicio 
                         FROM (SELECT CASE WHEN GA.cdGrupoAssunto = 58 
                                           THEN COALESCE(SUM(" & locvlCredito & " - " & locvlDebito & "), 0) 
                                           ELSE 0 END AS vlVPA, 
                         CASE WHEN GA.cdGrupoAssunto = 59 
                                         THEN COALESCE(SUM(" & locvlDebito & " - " & locvlCredito & "), 0) 
                                         ELSE 0 END AS vlVPD 
                         FROM " & parPrefixoBase & ".dbo." & locTabela & " SCC 
                         INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCC.cdContaContabil "

        ' For parMes 13 or 14, the CASE returns parMes itself, so every month up to it is read.
        ' For other values, the caller's period filter, which begins with WHERE, is reused.
        If parMes > 12 Then
            funMontarSQL_ApuracaoResultadoExercicio += " WHERE SCC.dtMesMovimento <= CASE WHEN " & CStr(parMes) & " = 14 THEN 14 ELSE " & CStr(parMes) & " END  "
        Else
            funMontarSQL_ApuracaoResultadoExercicio += locWherePorMes
        End If

        funMontarSQL_ApuracaoResultadoExercicio += " AND GA.cdGrupoAssunto IN (58, 59) "
        ' When parGrupoUG is the text "(9999)", no unit filter is added. Any other value must be a
        ' parenthesized list.
        If parGrupoUG <> "(9999)" Then
            funMontarSQL_ApuracaoResultadoExercicio += " AND SCC.cdUnidadeGestora IN " & parGrupoUG
        End If

        If parConsideraIntraOffs = False Then
            funMontarSQL_ApuracaoResultadoExercicio += " AND NOT dbo.funRetornaNivel(cdNivelContabil , 5) = '2' "
        End If
        ' The scalar subquery groups by grupo assunto, giving at most two rows, and the outer SUM
        ' combines them. COALESCE turns an empty result into 0, which the final WHERE then drops.
        funMontarSQL_ApuracaoResultadoExercicio += " GROUP BY GA.cdGrupoAssunto
                    ) T) AS vlSaldoAtual 
                    FROM " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CC 
                      INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_PLANO_CONTA_NIVEL PCN 
                      ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel 
                      AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia 
                    WHERE nrNivel <= " & CStr(parNivel) & " 
                      AND cdNivelContabil LIKE '4%' 
                    GROUP BY cdNivelContabil 
                      , nrNivel 
                      , dsConta 
                      ) AS RES 
                    WHERE RES.vlSaldoAtual <> 0 "

    End Function

#End Region

    ''' <summary>
    ''' Builds a one-row container with a current and a previous balance for each of ten
    ''' compensation account prefixes, in columns named vlSaldoAtual_ and vlSaldoAnterior_ followed
    ''' by the prefix's title. A separate query runs for each prefix. If a recordset cannot be
    ''' created, control jumps to ExitProcedure and the function returns Nothing. Any exception
    ''' shows a message and also returns Nothing.
    ''' </summary>
    Public Function funAnexo14MontaSQL_AtosPotenciais(parCdUG As String, parMes As Int16, parGrupoUG As String, Optional parDataFinal As Date = Nothing) As clsContainer

        Dim sSQLGeral As AutoStringBuilder = ""
        Dim cntDados As New clsContainer
        Dim rs As DAORecordset
        Dim cntTotalizacao As New clsContainer

        Dim sWherePeriodo As String = ""

        Dim sSaldoContabilTabela As String = ""

        Dim sLocCreditoBruto As String = ""

        Dim sLocDebitoBruto As String = ""

        Try

            ' Uses the same two source modes as the patrimonial query: the daily view with a date
            ' range from 1 January, or the monthly table up to parMes.
            If VB6Methods.IsDate6(parDataFinal) Then

                sSaldoContabilTabela = "DATAVIEW_SALDO_CONTA_CONTABIL"

                sWherePeriodo = " WHERE dtMovimento BETWEEN '01/01/" & glbExercicio & "' AND '" & VB6Methods.Format6(parDataFinal, "MM/DD/YYYY", 0, 0) & "'"

                sLocDebitoBruto = "vlDebitoBruto"

                sLocCreditoBruto = "vlCreditoBruto"

            Else

                sSaldoContabilTabela = "SALDOCONTACONTABIL"

                sWherePeriodo = " WHERE dtMesMovimento <= " & CStr(parMes)

                sLocDebitoBruto = "vlDebito"

                sLocCreditoBruto = "vlCredito"

            End If

            ' cntTotalizacao serves only as a work list. Each row pairs an account prefix with the
            ' column suffix and the grupo assunto used to filter it.
            cntTotalizacao.AddField("cdNivelContabil", enuContainerDataType.ContainerString)
            cntTotalizacao.AddField("Titulo", enuContainerDataType.ContainerString)
            cntTotalizacao.AddField("cdGrupoAssunto", enuContainerDataType.ContainerInteger)

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.1"
            cntTotalizacao.FieldByName("Titulo").AsString = "811"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0065_Oper_Finan_Ativo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.2"
            cntTotalizacao.FieldByName("Titulo").AsString = "812"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0066_Oper_Finan_Passivo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.1.1"
            cntTotalizacao.FieldByName("Titulo").AsString = "8111"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0065_Oper_Finan_Ativo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.1.2"
            cntTotalizacao.FieldByName("Titulo").AsString = "8112"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0065_Oper_Finan_Ativo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.1.3"
            cntTotalizacao.FieldByName("Titulo").AsString = "8113"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0065_Oper_Finan_Ativo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.1.9"
            cntTotalizacao.FieldByName("Titulo").AsString = "8119"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0065_Oper_Finan_Ativo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.2.1"
            cntTotalizacao.FieldByName("Titulo").AsString = "8121"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0066_Oper_Finan_Passivo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.2.2"
            cntTotalizacao.FieldByName("Titulo").AsString = "8122"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0066_Oper_Finan_Passivo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.2.3"
            cntTotalizacao.FieldByName("Titulo").AsString = "8123"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0066_Oper_Finan_Passivo_Potencial

            cntTotalizacao.Insert()

            cntTotalizacao.FieldByName("cdNivelContabil").AsString = "8.1.2.9"

            cntTotalizacao.FieldByName("Titulo").AsString = "8129"
            cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger = enuPdMvBCGrupoAssunto._0066_Oper_Finan_Passivo_Potencial

            cntTotalizacao.MoveFirst()

            While Not cntTotalizacao.EOF

                ' Columns are declared for every work-list row before the single data row is
                ' inserted below, so the loop that follows writes into that one row.
                cntDados.AddField("vlSaldoAtual_" & cntTotalizacao.FieldByName("Titulo").AsString, enuContainerDataType.ContainerCurrency)
                cntDados.AddField("vlSaldoAnterior_" & cntTotalizacao.FieldByName("Titulo").AsString, enuContainerDataType.ContainerCurrency)

                cntTotalizacao.MoveNext()

            End While

            cntTotalizacao.MoveFirst()

            cntDados.Insert()
            'Para calcular o resultado da conta somando todas as contas recebida separadamente no filtro.

            While Not cntTotalizacao.EOF
                'MONTA SELECT DO TOTALIZADOR ABAIXO,OU SEJA, UMA LINHA PARA CADA TIPO DE TOTALIZAÇÃO
                sSQLGeral = "SELECT CC.cdNivelContabil, " & vbNewLine
                sSQLGeral += "     PCN.nrNivel, " & vbNewLine
                If VB6Methods.IsDate6(parDataFinal) Then
                    ' With a date, the previous balance is credit minus debit of movement types
                    ' _0460_Credito_FonteOrcamentaria and
                    ' _0461_Credito_CancelamentoFonteOrcamentaria. Without a date, it is the
                    ' opening month, read from the monthly columns directly.
                    sSQLGeral += " SUM(CASE WHEN cdTipoMovimento IN (" & enuPdMvBCTipoMovimento._0460_Credito_FonteOrcamentaria & "," & enuPdMvBCTipoMovimento._0461_Credito_CancelamentoFonteOrcamentaria & ") THEN SCC." & sLocCreditoBruto & " - SCC." & sLocDebitoBruto & " ELSE 0 END) AS vlSaldoAnterior, " & vbNewLine
                Else
                    'QUANDO A DATA FINAL FOR IGUAL ABERTURA, O SQL DEVE CONSIDERAR O SALDO ACUMULADO ZERO MAIS O SALDO MOVIMENTO ATÉ O MÊS ANTERIOR
                    sSQLGeral += " SUM(CASE WHEN dtMesMovimento = 0 THEN SCC.vlCredito - SCC.vlDebito ELSE 0 END) AS vlSaldoAnterior, " & vbNewLine
                End If

                sSQLGeral += " SUM(SCC." & sLocCreditoBruto & " - SCC." & sLocDebitoBruto & ") AS vlSaldoAtual  " & vbNewLine

                sSQLGeral += " FROM  " & sSaldoContabilTabela & " SCC  " & vbNewLine

                sSQLGeral += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC   " & vbNewLine
                sSQLGeral += "     ON (SCC.cdContaContabil = HPC.cdContaContabil  " & ")   " & vbNewLine

                sSQLGeral += "  INNER JOIN  " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP   " & vbNewLine
                sSQLGeral += "     ON (HPC.cdContaContabilPai = CCP.cdContaContabil) " & vbNewLine

                sSQLGeral += " INNER JOIN  DATAVIEW_CONTA_CONTABIL CC   " & vbNewLine
                sSQLGeral += "     ON (CCP.cdContaContabil = CC.cdContaContabil) " & vbNewLine

                sSQLGeral += " INNER JOIN  " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN   " & vbNewLine
                sSQLGeral += "     ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel " & vbNewLine
                sSQLGeral += "    AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia " & vbNewLine

                'acrescentei esse 'INNER JOIN',
                'buscando o grupo assunto a partir das contas contabeis  para pegar somente as contas contabeis que estejam
                'vinculadas ao grupo assunto escolhido, remover os outros grupo assunto que não__
                'seja o grupo assunto mandado como parametro ao buscar as contas contabeis
                sSQLGeral += " INNER JOIN  DATAVIEW_GRUPO_ASSUNTO GA   " & vbNewLine
                sSQLGeral += "     ON GA.cdContaContabil = SCC.cdContaContabil " & vbNewLine
                sSQLGeral += sWherePeriodo
                ' Only level-4 accounts under the prefix are read, restricted to the prefix's
                ' grupo assunto. The values are taken from the recordset's current row; with no
                ' rows, both columns become 0.
                sSQLGeral += "    AND nrNivel = " & CStr(4) & " " & vbNewLine

                If parCdUG <> glbGrupoUG Then
                    sSQLGeral += " AND SCC.cdUnidadeGestora IN " & parGrupoUG
                End If
                sSQLGeral += "    AND GA.cdGrupoAssunto = " & cntTotalizacao.FieldByName("cdGrupoAssunto").AsInteger & " " & vbNewLine

                sSQLGeral += "    AND CC.cdNivelContabil LIKE '" & cntTotalizacao.FieldByName("cdNivelContabil").AsString & "%'"

                sSQLGeral += " GROUP BY CC.cdNivelContabil, PCN.nrNivel"

                ' When supCreateRecordset returns False, the function leaves through ExitProcedure
                ' without assigning its result.
                If supCreateRecordset(sSQLGeral, enuTipoBDSUGov.Monitora_TCE, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, glbPlataforma, rs) = False Then
                    GoTo ExitProcedure
                End If

                If rs.EOF = False Then
                    cntDados.FieldByName("vlSaldoAtual_" & cntTotalizacao.FieldByName("Titulo").AsString).AsCurrency = CDec(rs("vlSaldoAtual").Value)
                    cntDados.FieldByName("vlSaldoAnterior_" & cntTotalizacao.FieldByName("Titulo").AsString).AsCurrency = CDec(rs("vlSaldoAnterior").Value)
                Else
                    cntDados.FieldByName("vlSaldoAtual_" & cntTotalizacao.FieldByName("Titulo").AsString).AsCurrency = CDec(0)
                    cntDados.FieldByName("vlSaldoAnterior_" & cntTotalizacao.FieldByName("Titulo").AsString).AsCurrency = CDec(0)
                End If

                rs.Close()

                cntTotalizacao.MoveNext()

            End While

            cntDados.MoveFirst()

            funAnexo14MontaSQL_AtosPotenciais = cntDados

            Exit Function

        Catch ex As Exception
            ' The error is shown to the user instead of being raised, and the function then
            ' returns Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

ExitProcedure:

    End Function

    ''' <summary>
    ''' Returns one row of asset and liability totals split by the F flag (the Fin columns) and the
    ''' P flag (the Perm columns). Each value is computed for the end date and, when annual or
    ''' period listing is requested, for the matching date a year earlier; otherwise the
    ''' previous-year value is 0. Derived totals are added on top. Each value is a scalar subquery
    ''' over MOVIMENTO, limited to movement types 460 to 465 and joined to the PPA account table for
    ''' the account code.
    ''' </summary>
    Public Function funAnexo14Monta_Totais(parCdUG As String, parGrupoUG As String, parMes As Int16,
                                           Optional parDataFinal As Date = Nothing, Optional optListarMovAnual As Boolean = False,
                                       Optional optListarMovPeriodo As Boolean = False, Optional parConsideraIntraOffs As Boolean = False) As clsContainer

        'PEGAR TODOS OS TOTAIS AQUI
        Dim cntDados As New clsContainer

        Dim locDataFinal, locDataFinalAnterior As Date

        Dim sSQLGeral As String = ""

        ' The end date is parDataFinal when IsDate6 accepts it, otherwise the last day of month
        ' parMes of glbExercicio.
        If VB6Methods.IsDate6(parDataFinal) Then
            locDataFinal = parDataFinal
        Else
            locDataFinal = fugRetornaUltimoDiaMes("01/" & parMes & "/" & glbExercicio)
        End If

        ' The previous-year comparison date follows the same rule as the patrimonial query. Annual
        ' listing uses the last day of December, a last day of February maps to the last day of
        ' February a year earlier, and any other date keeps its day and month.
        If optListarMovAnual Then
            locDataFinalAnterior = fugRetornaUltimoDiaMes("01/12/" & glbExercicio - 1)
        Else

            If Month(locDataFinal) = 2 And locDataFinal = fugRetornaUltimoDiaMes("01/02/" & glbExercicio) Then

                locDataFinalAnterior = fugRetornaUltimoDiaMes("01/02/" & glbExercicio - 1)

            Else

                locDataFinalAnterior = VB6Methods.CDate6(Day(locDataFinal) & "/" & Month(locDataFinal) & "/" & glbExercicio - 1)

            End If

        End If

        sSQLGeral = ""

        ' In the derived columns, each side's total is the F value plus the P value, and the
        ' patrimonial balance is total assets minus total liabilities. With assets of 700 and 300
        ' and liabilities of 400 and 250, the balance is 1,000 - 650 = 350.
        sSQLGeral += " SELECT vlAtivoFinAtual, vlAtivoFinAnterior, vlAtivoPermAtual, vlAtivoPermAnterior, "
        sSQLGeral += "        vlPassivoFinAtual, vlPassivoFinAnterior, vlPassivoPermAtual, vlPassivoPermAnterior, "
        sSQLGeral += "       (vlAtivoFinAtual + vlAtivoPermAtual) as vlTotalAtivoFinanceiroPermanenteAtual, "
        sSQLGeral += "       (vlAtivoFinAnterior + vlAtivoPermAnterior) as vlTotalAtivoFinanceiroPermanenteAnterior, "
        sSQLGeral += "       (vlPassivoFinAtual + vlPassivoPermAtual) as vlTotalPassivoFinanceiroPermanenteAtual, "
        sSQLGeral += "       (vlPassivoFinAnterior + vlPassivoPermAnterior) as vlTotalPassivoFinanceiroPermanenteAnterior, "
        sSQLGeral += "       (vlAtivoFinAtual + vlAtivoPermAtual) - (vlPassivoFinAtual + vlPassivoPermAtual) as vlSaldoPatrimonialAtual, "
        sSQLGeral += "       (vlAtivoFinAnterior + vlAtivoPermAnterior) - (vlPassivoFinAnterior + vlPassivoPermAnterior) as vlSaldoPatrimonialAnterior "
        sSQLGeral += " FROM ( "
        ' TOP 1 over MOVIMENTO only provides one row to carry the subqueries. If MOVIMENTO has no
        ' rows, the result has no row at all.
        sSQLGeral += " SELECT top 1  "
        ' Asset sums count types 460, 463 and 464 as positive and the other three as negative. The
        ' WHERE filters on the left-joined account code, which drops movements whose account is
        ' not found.
        sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,463,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
        sSQLGeral += "    FROM MOVIMENTO A  "
        sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
        sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
        sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '1' "
        sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'F' "
        If parCdUG <> glbGrupoUG Then
            sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
        End If
        If parConsideraIntraOffs = False Then
            sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM DATAVIEW_CONTA_CONTABIL CCB "
            sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If
        sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinal) & ") as vlAtivoFinAtual, "

        If optListarMovAnual = False And optListarMovPeriodo = False Then
            sSQLGeral += " 0 vlAtivoFinAnterior, "
        Else
            sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO in (460,463,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
            ' The previous-year database name is glbPrefixoPPA without its last character, then
            ' the last two digits of the year before glbDtMovimento, then "_CPE" and that year.
            sSQLGeral += "    FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.MOVIMENTO A  "
            sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
            sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
            sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '1' "
            sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'F' "
            If parCdUG <> glbGrupoUG Then
                sSQLGeral += "         AND A.cdUnidadeGestora IN " & parGrupoUG
            End If
            If parConsideraIntraOffs = False Then
                sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.DATAVIEW_CONTA_CONTABIL CCB "
                sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
            End If
            sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinalAnterior) & ") as vlAtivoFinAnterior, "
        End If


        sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO IN (460,463,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
        sSQLGeral += "    FROM MOVIMENTO A  "
        sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
        sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
        sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '1' "
        sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'P' "
        If parCdUG <> glbGrupoUG Then
            sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
        End If
        If parConsideraIntraOffs = False Then
            sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM DATAVIEW_CONTA_CONTABIL CCB "
            sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If
        sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinal) & ") as vlAtivoPermAtual, "

        If optListarMovAnual = False And optListarMovPeriodo = False Then
            sSQLGeral += " 0 vlAtivoPermAnterior, "
        Else
            sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO in (460,463,464)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
            sSQLGeral += "    FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.MOVIMENTO A  "
            sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
            sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
            sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '1' "
            sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'P' "
            If parCdUG <> glbGrupoUG Then
                sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
            End If
            If parConsideraIntraOffs = False Then
                sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.DATAVIEW_CONTA_CONTABIL CCB "
                sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
            End If
            sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinalAnterior) & ") as vlAtivoPermAnterior, "
        End If
        ' Liability sums use the opposite sign, with 461, 462 and 465 positive. The financial
        ' liability set is 2.1 and 2.2 with flag F plus several class-6 prefixes, and from 2020 on
        ' two more prefixes are added.
        sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO IN (461,462,465)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
        sSQLGeral += "    FROM MOVIMENTO A  "
        sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
        sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
        sSQLGeral += "         AND ("
        sSQLGeral += "              (left(c.CDNIVELCONTABIL,3)  = '2.1' AND A.IDSUPERAVITFINANCEIRO = 'F') "
        sSQLGeral += "         OR   (left(c.CDNIVELCONTABIL,3)  = '2.2' AND A.IDSUPERAVITFINANCEIRO = 'F') "
        sSQLGeral += "         OR    left(c.cdNivelContabil,12) = '6.2.2.1.3.01'"
        sSQLGeral += "         OR    left(c.cdNivelContabil,7)  = '6.3.1.1'"
        If glbExercicio >= 2020 Then
            sSQLGeral += " OR left(c.cdNivelContabil,12) = '6.2.2.1.3.05'"
            sSQLGeral += " OR left(c.cdNivelContabil,7) = '6.3.1.5'"
        End If
        ' The subquery returns '6.3.1.7.1' when such an account exists, otherwise '6.3.1.7.0'.
        ' When neither exists it yields NULL, and this comparison matches nothing.
        sSQLGeral += "         OR    left(c.cdNivelContabil,9)  = "
        sSQLGeral += "         (SELECT TOP 1 left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) FROM DATAVIEW_CONTA_CONTABIL"
        sSQLGeral += "                      WHERE left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) IN ('6.3.1.7.0', '6.3.1.7.1')"
        sSQLGeral += "                      ORDER BY left(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,9) DESC)"
        sSQLGeral += "              )"
        If parCdUG <> glbGrupoUG Then
            sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
        End If
        If parConsideraIntraOffs = False Then
            sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM DATAVIEW_CONTA_CONTABIL CCB "
            sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If
        sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinal) & ")  "
        sSQLGeral += " as vlPassivoFinAtual, "

        If optListarMovAnual = False And optListarMovPeriodo = False Then
            sSQLGeral += " 0 vlPassivoFinAnterior, "
        Else
            sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO in (461,462,465)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
            sSQLGeral += "    FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.MOVIMENTO A  "
            sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
            sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
            sSQLGeral += "         AND ("
            sSQLGeral += "              (left(c.CDNIVELCONTABIL,3)  = '2.1' AND A.IDSUPERAVITFINANCEIRO = 'F') "
            sSQLGeral += "         OR   (left(c.CDNIVELCONTABIL,3)  = '2.2' AND A.IDSUPERAVITFINANCEIRO = 'F') "
            sSQLGeral += "         OR    left(c.cdNivelContabil,12) = '6.2.2.1.3.01'"
            sSQLGeral += "         OR    left(c.cdNivelContabil,7)  = '6.3.1.1'"
            sSQLGeral += "         OR    left(c.cdNivelContabil,9)  = "
            sSQLGeral += "         (SELECT TOP 1 left(DVCC.cdNivelContabil,9) FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.DATAVIEW_CONTA_CONTABIL DVCC"
            sSQLGeral += "                      WHERE left(DVCC.cdNivelContabil,9) IN ('6.3.1.7.0', '6.3.1.7.1')"
            sSQLGeral += "                      ORDER BY left(DVCC.cdNivelContabil,9) DESC)"
            sSQLGeral += "              )"
            If parCdUG <> glbGrupoUG Then
                sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
            End If
            If parConsideraIntraOffs = False Then
                sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.DATAVIEW_CONTA_CONTABIL CCB "
                sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
            End If
            sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinalAnterior) & ") "
            sSQLGeral += " as vlPassivoFinAnterior, "
        End If

        sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO IN (461,462,465)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
        sSQLGeral += "    FROM MOVIMENTO A  "
        sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
        sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
        ' Permanent liabilities are class 2 with flag P, excluding net equity 2.3.
        sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '2' "
        sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'P' "
        sSQLGeral += "         AND left(c.CDNIVELCONTABIL,3) <> '2.3' "
        If parCdUG <> glbGrupoUG Then
            sSQLGeral += "      AND A.cdUnidadeGestora IN " & parGrupoUG
        End If
        If parConsideraIntraOffs = False Then
            sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM DATAVIEW_CONTA_CONTABIL CCB "
            sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
        End If
        sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinal) & ") as vlPassivoPermAtual,  "

        If optListarMovAnual = False And optListarMovPeriodo = False Then
            sSQLGeral += " 0 vlPassivoPermAnterior "
        Else
            sSQLGeral += " (SELECT COALESCE(SUM(CASE WHEN (CDTIPOMOVIMENTO IN (461,462,465)) THEN A.VLMOVIMENTO ELSE (A.VLMOVIMENTO*-1)  END),0)   "
            sSQLGeral += "    FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.MOVIMENTO A  "
            sSQLGeral += "   LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta c on c.cdcontaContabil = a.cdcontaContabil "
            sSQLGeral += "   WHERE A.CDTIPOMOVIMENTO IN (460,461,462,463,464,465) "
            sSQLGeral += "         AND left(c.CDNIVELCONTABIL,1) = '2' "
            sSQLGeral += "         AND A.IDSUPERAVITFINANCEIRO = 'P' "
            sSQLGeral += "         AND left(c.CDNIVELCONTABIL,3) <> '2.3' "
            If parCdUG <> glbGrupoUG Then
                sSQLGeral += "         AND A.cdUnidadeGestora IN " & parGrupoUG
            End If
            If parConsideraIntraOffs = False Then
                sSQLGeral += "         AND C.cdContaContabil NOT IN (SELECT cdcontacontabil FROM " & Left(glbPrefixoPPA, VB6Methods.Len6(glbPrefixoPPA) - 1) & Right(CStr(Year(VariaveisGlobais.glbDtMovimento) - 1), 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1 & ".dbo.DATAVIEW_CONTA_CONTABIL CCB "
                sSQLGeral += "                                         WHERE dbo.funRetornaNivel(CCB.cdNivelContabil , 5) = '2') "
            End If
            sSQLGeral += "         AND A.dtMovimento <= " & funSQLAjustaData(locDataFinalAnterior) & ") as vlPassivoPermAnterior "
        End If
        sSQLGeral += "  FROM MOVIMENTO) as Resultado "
        cntDados.LoadFromSQL(sSQLGeral, glbDatabaseMvtoODBC)
        cntDados.MoveFirst()
        funAnexo14Monta_Totais = cntDados

    End Function

    Private Function funAnexo14ConsultaResultadoExercicio(parGrupoUG As String, parehExercicioAnterior As Boolean, parPrefixoBase As String, parNomeTabela As String, parListaAtributoSuperavitFinanceiro As Boolean) As String
        Dim strSQL As String = ""

        strSQL += " SELECT 6 AS Linha "
        strSQL += "        ,'237102' AS cdNivelContabil "
        strSQL += "        ,6 as nrnivel   "
        strSQL += "        ,2 as cdnivel1 "
        strSQL += "        ,3 as cdnivel2 "
        strSQL += "        ,'237102' as cdNivelContabilNaoFormatado "
        If parListaAtributoSuperavitFinanceiro = True Then
            strSQL += "     ,'P' AS idSuperavitFinanceiro "
        End If
        strSQL += "        ,'RESULTADO EXERCICIOS ANTERIORES' AS DESCRICAO "
        If parehExercicioAnterior = True Then
            strSQL += "        ,0 vlSaldoAtual, SUM(vlCreditoBruto - vlDebitoBruto) as vlSaldoAnterior "
        Else
            strSQL += "        ,SUM(vlCreditoBruto - vlDebitoBruto) vlSaldoAtual, 0 as vlSaldoAnterior "
        End If
        strSQL += "  FROM   " & parPrefixoBase & ".dbo." & parNomeTabela & " SCCN "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC ON (SCCN.cdContaContabil = HPC.cdContaContabil) "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
        strSQL += "   INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CC ON (CCP.cdContaContabil = CC.cdContaContabil) "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "
        strSQL += "          AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "
        strSQL += " WHERE (CC.cdNivelContabil LIKE '2.3.7.1.%.02%' OR CC.cdNivelContabil LIKE '2.3.7.1.%.03%') "
        ' As in the result-determination SQL, the text "(9999)" skips the unit filter.
        If parGrupoUG <> "(9999)" Then
            strSQL += " AND SCCN.cdunidadegestora IN " & parGrupoUG
        End If
        strSQL += "  AND  nrNivel <= 6 "
        strSQL += " UNION ALL "
        strSQL += " SELECT 6 AS Linha "
        strSQL += "       ,'237100' AS cdNivelContabil "
        strSQL += "       ,6 as nrnivel   "
        strSQL += "       ,2 as cdnivel1 "
        strSQL += "       ,3 as cdnivel2 "
        strSQL += "       ,'237100' as cdNivelContabilNaoFormatado "
        If parListaAtributoSuperavitFinanceiro = True Then
            strSQL += "    ,'P' AS idSuperavitFinanceiro "
        End If
        strSQL += "       ,'RESULTADO DO EXERCICIO' AS DESCRICAO "

        If parehExercicioAnterior = True Then
            strSQL += "        ,0 vlSaldoAtual, SUM(vlCreditoBruto - vlDebitoBruto) as vlSaldoAnterior "
        Else
            strSQL += "        ,SUM(vlCreditoBruto - vlDebitoBruto) vlSaldoAtual, 0 as vlSaldoAnterior "
        End If
        strSQL += "  FROM  " & parPrefixoBase & ".dbo." & parNomeTabela & " SCCN "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC ON (SCCN.cdContaContabil = HPC.cdContaContabil) "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
        strSQL += "   INNER JOIN " & parPrefixoBase & ".dbo.DATAVIEW_CONTA_CONTABIL CC ON (CCP.cdContaContabil = CC.cdContaContabil) "
        strSQL += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN ON PCN.idPlanoContaNivel = CC.idPlanoContaNivel "
        strSQL += "          AND PCN.idPlanoContaVigencia = CC.idPlanoContaVigencia "
        strSQL += " WHERE SCCN.cdNivelContabil LIKE '2.3.%' "
        If parGrupoUG <> "(9999)" Then
            strSQL += " AND SCCN.cdunidadegestora IN " & parGrupoUG
        End If
        strSQL += "  AND  nrNivel = 3 "

        funAnexo14ConsultaResultadoExercicio = strSQL

    End Function

    ''' <summary>
    ''' Generates the balance-sheet PDF from parFiltro. It configures the report variables, loads
    ''' and merges the balances, reshapes them into the report layout, and attaches the optional and
    ''' total containers before rendering to parFiltro.CaminhoPdf.
    ''' </summary>
    Public Sub GerarArquivoBalancoPatrimonialPdf(parFiltro As RelAnexo14MGDto)
        Dim locRelatorio As clsRelatorioDesenvolvimento,
            locDataInicial, locDataFinal As DateTime,
            sCaminhoXbrl As String, iMesContainerResultado As Int16, vlSaldoAtualResultado As Double, vlSaldoAnteriorResultado As Double,
            strFiltro As AutoStringBuilder
        Dim cntDados As New clsContainer,
            cntDadosExercicio As New clsContainer,
            cntAtosPotenciais As New clsContainer,
            cntTotalizacao As New clsContainer,
            cntSuperavitDeficitFinanceiro As clsContainer

        ' Any exception, including the ArgumentException raised by unit-list validation, reaches
        ' the caller. When it occurs before GeraRelatorio, no PDF is written.
        Try

            ' The path returned by fugPublicaTB is used to publish the signatories and is later
            ' assigned to locRelatorio.Parametros.
            sCaminhoXbrl = fugPublicaTB(sCaminhoXbrl, parFiltro.Exercicio, enuSisBalanco.Patrimonial, enuAnexoGGF.Demonstrativo_de_Disponibilidades_de_Recursos_ingles, enuTipoXbrl.Anual, locDataInicial, locDataFinal, parFiltro.CodigoUnidadeGestora)

            locRelatorio = fugCreateDevReport(parFiltro.NumeroRelatorio, parFiltro.ArquivoStimulsoft, parFiltro.CodigoUnidadeGestora,
                                              parFiltro.DataInicial, parFiltro.DataFinal, parFiltro.DiretorioExecutavel,
                                              enuOrientacao.enuRetrato)

            ' If the signatories cannot be published, the method ends without generating anything.
            If FugPublicarAssinantesRelatorio(locRelatorio, parFiltro.NumeroRelatorio, Val(parFiltro.CodigoUnidadeGestora), sCaminhoXbrl) = False Then
                Exit Sub
            End If

            ' The logo path is read for report number 179, and an empty string is passed when none
            ' is stored.
            locRelatorio.ConfiguraVariavel("dsCaminhoLogo", funCaminhoLogotipo(179))
            locRelatorio.ConfiguraVariavel("cdUG", parFiltro.CodigoUnidadeGestora)

            locRelatorio.ConfiguraVariavel("dsUG", Format(parFiltro.CodigoUnidadeGestora, "#0000") & " - " & parFiltro.DescricaoUnidadeGestora)

            Dim inUG As String = parFiltro.CodigoUnidadeGestora

            ' A single code is wrapped in parentheses, and a value that already contains "(" is
            ' kept as it is. FunValidarListaUG then rejects items that are not all digits. The
            ' resulting inUG is the list spliced into the IN clauses below.
            inUG = IIf(InStr(1, inUG, "(") <> 0, inUG, "(" + inUG + ")")
            inUG = FunValidarListaUG(inUG)

            locRelatorio.ConfiguraVariavel("inUG", inUG)
            locRelatorio.ConfiguraVariavel("dtExercicio", CStr(parFiltro.Exercicio))
            locRelatorio.ConfiguraVariavel("dtMes", CStr(Month(parFiltro.DataInicial)))
            ' iMesContainerResultado starts as the start month. It is passed ByRef to the
            ' previous-year load, which may turn it into 13 or 14, and the potential-acts and
            ' totals queries use its final value.
            iMesContainerResultado = Month(parFiltro.DataInicial)
            locRelatorio.ConfiguraVariavel("chkMilhar", "0")
            locRelatorio.ConfiguraVariavel("idEncerramento", Val(parFiltro.IdEncerramento))
            locRelatorio.ConfiguraVariavel("dsPeriodo", CStr(parFiltro.DataInicial) & " Até " & CStr(parFiltro.DataFinal))
            locRelatorio.ConfiguraVariavel("nrPaginaInicial", parFiltro.NrPaginaInicial)
            locRelatorio.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA & "PPA")
            ' The result pattern carries its own quotes, as the SQL builders expect.
            locRelatorio.ConfiguraVariavel("CdNivelResultado", fugObterNivelResultado_Patrimonial())
            If glbUsaPCASP Then
                locRelatorio.ConfiguraVariavel("CdNivelSuperavits", "'2.3.7.1.1.01.%'")
            Else
                locRelatorio.ConfiguraVariavel("CdNivelSuperavits", "'2.4.3.1.1.01.%'")
            End If
            locRelatorio.ConfiguraVariavel("ConsideraMovIntraOFSS", "1")
            ' ListarExercicioAnterior and ConsideraMovAnualAnterior both follow ListarMovAnual.
            If parFiltro.ListarMovAnual = False Then

                locRelatorio.ConfiguraVariavel("ListarExercicioAnterior", "0")

            Else

                locRelatorio.ConfiguraVariavel("ListarExercicioAnterior", "1")

            End If

            If parFiltro.ListarMovAnual Then

                locRelatorio.ConfiguraVariavel("ConsideraMovAnualAnterior", "1")

            Else

                locRelatorio.ConfiguraVariavel("ConsideraMovAnualAnterior", "0")

            End If

            locRelatorio.ConfiguraVariavel("ListaAtivoPassivo", parFiltro.ListaAtivoPassivo)
            locRelatorio.ConfiguraVariavel("ListaContaCompensacao", parFiltro.ListaContaCompensacao)
            locRelatorio.ConfiguraVariavel("ListaSuperavitDeficitFinanceiro", parFiltro.SuperavirDeficitFinanceiro)
            locRelatorio.ConfiguraVariavel("ListaAtributoSuperavitFinanceiro", parFiltro.AtributoSuperavitFinanceiro)

            Dim parExercicioAnterior As Boolean = False

            locRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

            ' The current-year database name is glbPrefixoSql, then "CPE", then the exercise.
            Dim locPrefixoBase As String = glbPrefixoSql & "CPE" & parFiltro.Exercicio
            Dim locReferencia As Int16 = Month(parFiltro.DataInicial)

            ' Current-year load with contas redutoras off. locReferencia is passed ByRef as
            ' parMes, but only previous-year calls rewrite it.
            cntDados = funAnexo14MontaSQL_Patrimonial(locPrefixoBase, parExercicioAnterior, Month(parFiltro.DataInicial),
                                                      locReferencia, parFiltro.CodigoUnidadeGestora, parFiltro.ListarMovAnual,
                                                      parFiltro.ConsideraMovIntraOFSS, False, parFiltro.NrNivel, fugObterNivelResultado_Patrimonial(),
                                                      inUG, parFiltro.DataFinal, , parFiltro.AtributoSuperavitFinanceiro)

            If parFiltro.ListarMovAnual Then

                'Monta SQL para buscar os dados do exercicio anterior
                glbSQL = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & (CDbl(Left(Right(glbPrefixoSql, 3), 2)) - 1) & "_CPE" & CStr(glbExercicio - 1)

                ' glbSQL now holds the previous-year database name: glbPrefixoSql without its last
                ' three characters, then the two characters before its last one read as a number
                ' minus 1, then "_CPE" and the previous year. A prefix such as "X24_" gives
                ' "X23_CPE" followed by the previous year. Through ByRef, this call also rewrites
                ' inUG and iMesContainerResultado, and every later query uses those values.
                cntDadosExercicio = funAnexo14MontaSQL_Patrimonial(glbSQL, True, Month(parFiltro.DataInicial),
                                                                    iMesContainerResultado, parFiltro.CodigoUnidadeGestora, parFiltro.ListarMovAnual,
                                                                    parFiltro.ConsideraMovIntraOFSS, False, parFiltro.NrNivel, fugObterNivelResultado_Patrimonial(), inUG, parFiltro.DataInicial,
                                        , parFiltro.AtributoSuperavitFinanceiro)

                'Processo para acrescentar/somar os valores do exercicio anterior na SQL do exercicio atual.


                cntDadosExercicio.MoveFirst()
                cntDados.MoveFirst()

                ' Merges the previous year into the current rows by code, and also by flag when
                ' the attribute is on. A matching row receives the previous balances. Otherwise a
                ' new row is inserted, with the previous balance in both previous columns and 0 as
                ' the current balance. cntDados is rewound after every row.
                While Not cntDadosExercicio.EOF

                    strFiltro = " cdNivelContabil = '" & cntDadosExercicio.FieldByName("cdNivelContabil").AsString & "'"
                    If parFiltro.AtributoSuperavitFinanceiro = True Then
                        strFiltro += " AND idSuperavitFinanceiro = '" & cntDadosExercicio.FieldByName("idSuperavitFinanceiro").AsString & "'"
                    End If

                    If cntDados.LocateWhere(strFiltro) = True Then
                        cntDados.FieldByName("vlSaldoAnterior").AsCurrency = cntDadosExercicio.FieldByName("vlSaldoAnterior").AsCurrency
                        cntDados.FieldByName("vlSaldoAnteriorExtra").AsCurrency = cntDadosExercicio.FieldByName("vlSaldoAnteriorExtra").AsCurrency
                    Else
                        cntDados.Insert()

                        cntDados.FieldByName("Linha").AsString = cntDadosExercicio.FieldByName("Linha").AsString
                        cntDados.FieldByName("cdNivelContabil").AsString = cntDadosExercicio.FieldByName("cdNivelContabil").AsString
                        cntDados.FieldByName("nrNivel").AsString = cntDadosExercicio.FieldByName("nrNivel").AsString
                        cntDados.FieldByName("cdNivel1").AsString = cntDadosExercicio.FieldByName("cdNivel1").AsString
                        cntDados.FieldByName("cdNivel2").AsString = cntDadosExercicio.FieldByName("cdNivel2").AsString
                        cntDados.FieldByName("dsContaContabil").AsString = cntDadosExercicio.FieldByName("dsContaContabil").AsString
                        cntDados.FieldByName("vlSaldoAnterior").AsCurrency = cntDadosExercicio.FieldByName("vlSaldoAnterior").AsCurrency
                        If parFiltro.AtributoSuperavitFinanceiro = True Then
                            cntDados.FieldByName("idSuperavitFinanceiro").AsString = cntDadosExercicio.FieldByName("idSuperavitFinanceiro").AsString
                        End If
                        cntDados.FieldByName("vlSaldoAnteriorExtra").AsCurrency = cntDados.FieldByName("vlSaldoAnterior").AsCurrency
                        cntDados.FieldByName("vlSaldoAtual").AsCurrency = 0

                    End If

                    cntDadosExercicio.MoveNext()
                    cntDados.MoveFirst()

                End While
                ' Re-sorted because the inserted rows were appended at the end.
                cntDados.OrderBy("cdNivelContabil")

            End If

            If cntDados.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("4").ToSqlComString)) = True Then
                vlSaldoAnteriorResultado = cntDados.FieldByName("vlSaldoAnterior").AsCurrency
                vlSaldoAtualResultado = cntDados.FieldByName("vlSaldoAtual").AsCurrency
            End If


            ' Closure is checked with an empty prefix; when the exercise is closed, the skeleton
            ' has no level-4 row. Sorting by code afterward places each total line after its
            ' group.
            cntDados = funAjustaLinhasContainer(cntDados, fugExercicioEncerradoUG(Val(parFiltro.CodigoUnidadeGestora), ""), parFiltro.NrNivel, parFiltro.AtributoSuperavitFinanceiro)
            cntDados.OrderBy("cdNivelContabil")

            cntDados.Name = "Patrimonial_xml"
            locRelatorio.AdicionaContainer("Connection_xml", cntDados)

            ' Asset totals come from the class-1 row. Liability totals are the class-2 row plus
            ' the level-4 result, so 900 plus 100 gives 1,000. Each pair of variables is set only
            ' when its row exists.
            If cntDados.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("1").ToSqlComString)) Then
                locRelatorio.ConfiguraVariavel("vlTotalSaldoAtualAtivo", cntDados.FieldByName("vlSaldoAtual").AsCurrency)
                locRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorAtivo", cntDados.FieldByName("vlSaldoAnterior").AsCurrency)

            End If

            If cntDados.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("2").ToSqlComString)) Then
                vlSaldoAtualResultado += cntDados.FieldByName("vlSaldoAtual").AsCurrency
                vlSaldoAnteriorResultado += cntDados.FieldByName("vlSaldoAnterior").AsCurrency
                locRelatorio.ConfiguraVariavel("vlTotalSaldoAtualPassivo", vlSaldoAtualResultado)
                locRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorPassivo", vlSaldoAnteriorResultado)
            End If

            ' Potential acts and the surplus/deficit table are optional, and both receive inUG as
            ' changed by any previous-year load.
            If parFiltro.ListaContaCompensacao Then
                '3º SubReport, lista de conta contabil 811 e 812
                cntAtosPotenciais = funAnexo14MontaSQL_AtosPotenciais(parFiltro.CodigoUnidadeGestora, iMesContainerResultado, inUG, parFiltro.DataFinal)

                cntAtosPotenciais.Name = "Atos_XML"
                locRelatorio.AdicionaContainer("AtosPontencias", cntAtosPotenciais)
            End If

            If parFiltro.SuperavirDeficitFinanceiro Then
                cntSuperavitDeficitFinanceiro = funAnexo14MontaSQL_SuperavitDeficitFinanceiro(parFiltro.CodigoUnidadeGestora, parFiltro.DataFinal, parFiltro.TipoAgrupamento, inUG)

                'Nome da tabela usada no relatório para o xml
                cntSuperavitDeficitFinanceiro.MoveFirst()
                ' Descriptions get the same conversion and trimming as the main rows.
                While cntSuperavitDeficitFinanceiro.EOF = False
                    cntSuperavitDeficitFinanceiro.FieldByName("descricao").AsString = Trim(funConverteDescricaoConta(cntSuperavitDeficitFinanceiro.FieldByName("descricao").AsString, 14))
                    cntSuperavitDeficitFinanceiro.MoveNext()

                End While

                cntSuperavitDeficitFinanceiro.Name = "QuadroSuperavitDeficitFinanceiro_XML"

                cntSuperavitDeficitFinanceiro.MoveFirst()
                locRelatorio.AdicionaContainer("QuadroSuperavitDeficitFinanceiro", cntSuperavitDeficitFinanceiro)

            End If

            ' The totals row is always attached, using the month and unit list as they stand after
            ' any previous-year load.
            cntTotalizacao = funAnexo14Monta_Totais(parFiltro.CodigoUnidadeGestora,
                                                          inUG, iMesContainerResultado,
                                                          parFiltro.DataFinal, parFiltro.ListarMovAnual,
                                                          parFiltro.ListarMovPeriodo, parFiltro.ConsideraMovIntraOFSS)
            cntTotalizacao.Name = "Totais_xml"
            locRelatorio.AdicionaContainer("Totais_xml", cntTotalizacao)

            locDataInicial = parFiltro.DataInicial
            locDataFinal = parFiltro.DataFinal

            'solução provisória para as assinaturas.
            locRelatorio.Parametros = sCaminhoXbrl

            locRelatorio.GeraRelatorio(CStr(parFiltro.CaminhoPdf), "PDF")

            ' The containers are emptied only after the PDF has been generated.
            cntDados.DeleteAll()
            cntAtosPotenciais.DeleteAll()
            cntTotalizacao.DeleteAll()

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

End Module
