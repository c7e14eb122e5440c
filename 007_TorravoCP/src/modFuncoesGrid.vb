' Builds the grid columns and the matching list of query field names for the selection-type common
' elements of a conta corrente, and supplies the masks and column widths those grids use.
' subInicializaElementoComumGrid checks whether the authenticated user has a saved field
' configuration, queries the elements in force for glbExercicio, and walks them in order. For each
' element it adds a grid column whose type, size, mask and alignment depend on the element id,
' using the mask functions below. The mask functions derive their reference date from
' glbExercicio. The width functions turn a column's Tamanho into a width and sum the visible ones.
Imports GARMETIX.Financeira

Public Module modFuncoesGrid
    ''' <summary>
    ''' Fixed conversion factor of 15 twips per pixel.
    ''' </summary>
    Public Const TWIPS_POR_PIXEL As Short = 15

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Acerta alguns valores pre-definidos para os elementos do tipo seleção
    ''' </summary>
    Public Sub subInicializaElementoComumGrid(parcdContaCorrente As Short,
                                              locGridData As SULibrary.clsGridData,
                                              parGridSaldo As SULibrary.clsGridData,
                                          ByRef parCamposdaConsulta As SULibrary.clsContainer,
                                          ByRef parElementos As SULibrary.clsContainer,
                                          Optional parDesconsideraConfiguracao As Boolean = False,
                                          Optional parListaCamposParaDesconsiderar As String = "",
                                          Optional parcdFonteRecursoTCEString As Boolean = False)

        '---------------------------------------------------------------------------
        'Declaração de variáveis
        '---------------------------------------------------------------------------
        Dim varsql As String = ""
        Dim carregaEmpenho As Boolean
        Dim temconfiguracao As Boolean = False
        Dim rsConfiguracao As New SULibrary.clsContainer()

        '---------------------------------------------------------------------------
        'Inicio da função
        '---------------------------------------------------------------------------
        'inicializa o parâmetro
        parCamposdaConsulta = Nothing
        ' Both ByRef containers are replaced with new instances, so the caller always receives
        ' fresh containers and loses any reference it passed in.
        parCamposdaConsulta = New SULibrary.clsContainer

        ' The field list has a single column, nmCampo, holding one query field name per row.
        parCamposdaConsulta.AddField("nmCampo", SULibrary.enuContainerDataType.pcContainerTypeString)


        '---------------------------------------------------------------------------
        'abre a tabela de elementos para realizar a seleção dos campos
        '---------------------------------------------------------------------------
        parElementos = Nothing
        parElementos = New SULibrary.clsContainer

        '---------------------------------------------------------------------------
        'verifica se exite customização para o usuario e conta corrente presentadas
        '---------------------------------------------------------------------------
        If Not parDesconsideraConfiguracao Then
            ' Only the existence of at least one configuration row for this account and user
            ' matters; TOP 1 is enough because the row itself is discarded.
            varsql = "SELECT TOP 1 * FROM PPAConfiguracaoCamposGridCC"
            varsql = varsql & "     WHERE cdContaCorrenteTCE = " & CStr(parcdContaCorrente)
            varsql = varsql & "       AND cdUsuario = " & CStr(glbcdUsuarioAutentica)
            CarregaSQL_PA(varsql, rsConfiguracao, False)
            If Not rsConfiguracao.EOF Then temconfiguracao = True
            ' The container is only used to set temconfiguracao, which later decides both the join
            ' and the ordering.
            rsConfiguracao = Nothing
        End If

        varsql = "SELECT PPAElementoComum.idElementoComum , dsFinalidade, dsCampoElementoComum, nrTamanhoCampo, idTipoCampo "
        varsql = varsql & "  FROM PPAElementoComum"
        ' With a configuration, the inner join keeps only elements the user configured for this
        ' account and marked visible (idCampoVisivel = 1); unconfigured elements disappear from
        ' the result.
        If temconfiguracao Then
            varsql = varsql & "  INNER JOIN PPAConfiguracaoCamposGridCC C"
            varsql = varsql & "         ON C.cdContaCorrenteTCE = " & CStr(parcdContaCorrente)
            varsql = varsql & "        AND PPAElementoComum.idElementoComum = C.idElementoComum"
            varsql = varsql & "        AND C.cdUsuario = " & CStr(glbcdUsuarioAutentica)
            varsql = varsql & "        AND C.idCampoVisivel = 1"
        End If
        ' Only selection-type elements that belong to the account's most recent alteration whose
        ' year is not after glbExercicio are kept.
        varsql = varsql & " WHERE idTipo = " & enuTipoElemento.Selecao
        varsql = varsql & "   AND PPAElementoComum.idElementoComum IN (SELECT PPACC_TCE_Elementos.idElementoComum FROM PPACC_TCE_Elementos "
        varsql = varsql & "                                                 WHERE cdContaCorrenteTCE = " & CStr(parcdContaCorrente)
        varsql = varsql & "                                                   AND PPACC_TCE_Elementos.dtAlteracao = (SELECT MAX(Vigencia.dtAlteracao)"
        varsql = varsql & "                                                                                            FROM PPACC_TCE Vigencia"
        varsql = varsql & "                                                                                           WHERE Vigencia.cdContaCorrenteTCE = " & CStr(parcdContaCorrente)
        varsql = varsql & "                                                                                             AND YEAR(Vigencia.dtAlteracao) <= " & CStr(glbExercicio) & ")"
        varsql = varsql & "                                                                                          )"

        'Desconsiderar campos específicos recebidos
        If parListaCamposParaDesconsiderar <> "" Then
            ' Each comma-separated entry is trimmed and kept only if it parses as an integer; for
            ' example "3, x ,7" becomes "3,7". The rebuilt list then goes into NOT IN (3,7).
            Dim listaCamposValidos As New List(Of String)
            For Each itemLista As String In parListaCamposParaDesconsiderar.Split(","c)
                Dim idCampo As Integer
                If Integer.TryParse(Trim(itemLista), idCampo) Then listaCamposValidos.Add(CStr(idCampo))
            Next
            ' If no entry parses, no exclusion clause is added, so a list such as "a,b" excludes
            ' nothing.
            If listaCamposValidos.Count > 0 Then
                varsql = varsql & " AND PPAElementoComum.idElementoComum NOT IN (" & String.Join(",", listaCamposValidos) & ")"
            End If
        End If


        ' Configured grids follow the user's C.idOrdem order; otherwise the element id order is
        ' used, and columns are added to the grid in this order.
        If temconfiguracao Then
            varsql = varsql & "  ORDER BY C.idOrdem "
        Else
            varsql = varsql & "  ORDER BY PPAElementoComum.idElementoComum "
        End If

        CarregaSQL_PA(varsql, parElementos, False)

        '---------------------------------------------------------------------------
        'loop para montagem de todos os campos a serem apresentados pela consulta
        '---------------------------------------------------------------------------
        Dim varNmCampo As String = ""
        Dim varDsFinalidade As String = ""

        ' The element container is returned to the caller positioned past its last row after this
        ' loop.
        Do While Not parElementos.EOF
            varNmCampo = parElementos.FieldByName("dsCampoElementoComum").AsString
            varDsFinalidade = parElementos.FieldByName("dsFinalidade").AsString

            'marca Empenho
            If parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.Empenho Then
                ' The Empenho element never becomes an entry in the field list; its fields are
                ' appended after the loop instead.
                carregaEmpenho = True
                If temconfiguracao And locGridData Is parGridSaldo Then
                    ' With a configuration and the balance grid, the Tipo and Empenho display
                    ' columns are added here, at the position of the Empenho element in the
                    ' configured order. Without a configuration they are added after the loop, at
                    ' the end.
                    locGridData.AdicionaColuna("idTipoEmpenho", SULibrary.enuGridColumnType.pcGridColumnString, "Tipo")
                    locGridData.ColunaPorNome("idTipoEmpenho").Tamanho = 7
                    locGridData.AdicionaColuna("nrEmpenhoTela", SULibrary.enuGridColumnType.pcGridColumnString, "Empenho")
                    locGridData.ColunaPorNome("nrEmpenhoTela").Tamanho = 12
                End If
            Else
                'adiciona o elemento à lista de campos da consulta se não for empenho
                parCamposdaConsulta.Insert()
                'adiciona o nome do campo
                parCamposdaConsulta.FieldByName("nmCampo").AsString = varNmCampo
                'a partir daqui inclue a coluna no grid
                ' tratamento para Fonte e Naturezas, ao então tratar como uma coluna String da Grid
                If parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.Fonte AndAlso glbidUtilizaAplicacao = Dominio.enuidAplicacao.Sim OrElse
                    (parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.NaturezaRSaldo OrElse
                    (parcdFonteRecursoTCEString AndAlso parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.FonteRecurso OrElse
                    parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.NaturezaSaldo)) Then

                    'Crio as colunas do Grid como String
                    locGridData.AdicionaColuna(varNmCampo, SULibrary.enuGridColumnType.pcGridColumnString, varDsFinalidade)

                Else
                    ' Reached when the condition above is false. Because AndAlso binds tighter
                    ' than OrElse, a String column is used for Fonte only when
                    ' glbidUtilizaAplicacao is Sim, for FonteRecurso only when
                    ' parcdFonteRecursoTCEString is True, and for NaturezaRSaldo and NaturezaSaldo
                    ' always. Every other element takes the grid column type stored in
                    ' idTipoCampo.
                    locGridData.AdicionaColuna(varNmCampo, CType(parElementos.FieldByName("idTipoCampo").AsInteger, SULibrary.enuGridColumnType), varDsFinalidade)
                End If
                ' A stored size of 1 is widened to 2, and any other size is kept. For example, 1
                ' becomes 2 and 8 stays 8.
                locGridData.ColunaPorNome(varNmCampo).Tamanho = CShort(If(parElementos.FieldByName("nrTamanhoCampo").AsInteger = 1, 2, parElementos.FieldByName("nrTamanhoCampo").AsInteger))

                ' adicionada mascara na coluna do element natureza de receita
                If parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.Natureza Then
                    ' The revenue mask in force on the first day of glbExercicio is used. Each dot
                    ' is prefixed with a backslash, so "#.#" becomes "#\.#".
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(fugRetornaMascaraNaturezaReceitaDespesaVigencia(enuTipoConsulta.NaturezaReceita, CDate6("01/01/" & CStr(glbExercicio))), ".", "\.")
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.NaturezaOrcamento Then
                    ' Same treatment as the revenue mask, but for the expense classification.
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(fugRetornaMascaraNaturezaReceitaDespesaVigencia(enuTipoConsulta.NaturezaDespesa, CDate6("01/01/" & CStr(glbExercicio))), ".", "\.")
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.ProjetoAtividade Then
                    ' Dots are escaped and every # becomes 0. For example, a global mask "##.##"
                    ' becomes "00\.00".
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(Replace(glbMascaraProjetoAtividade, ".", "\."), "#", "0")
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.CodigodoProjeto Then
                    ' Three digits are appended before the replacements. For example, "##.##"
                    ' becomes "##.#####" and then "00\.00000".
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(Replace(glbMascaraProjetoAtividade & "###", ".", "\."), "#", "0")
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.CodigoEventoContabil Then
                    locGridData.ColunaPorNome(varNmCampo).Mascara = "0000"
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.AlíquotadeIRRF Then
                    ' Fixed mask with up to three integer digits and two decimals.
                    locGridData.ColunaPorNome(varNmCampo).Mascara = "###.00"
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.NaturezaRSaldo Then
                    ' Uses nature type 2 with month 12, so the mask in force on the last day of
                    ' December of glbExercicio is taken, and the content is centred.
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(fugObteMascaraNaturezasSICONFI(2, 12), ".", "\.")
                    locGridData.ColunaPorNome(varNmCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.Center
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.NaturezaSaldo Then
                    ' Same as the previous branch but with nature type 1.
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(fugObteMascaraNaturezasSICONFI(1, 12), ".", "\.")
                    locGridData.ColunaPorNome(varNmCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.Center
                ElseIf parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.FonteDestinacaoSICONFI Then
                    ' The source-destination mask is taken for month 12 of glbExercicio with the
                    ' SICONFI origin.
                    locGridData.ColunaPorNome(varNmCampo).Mascara = Replace(fugObteMascaraFonteDestinacaoSICONFI(12), ".", "\.")
                    locGridData.ColunaPorNome(varNmCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.Center
                ElseIf parcdFonteRecursoTCEString AndAlso parElementos.FieldByName("idElementoComum").AsInteger = enuElemComumEstrutura.FonteRecurso Then
                    ' When FonteRecurso is treated as a string, it gets no mask, only centred
                    ' content.
                    locGridData.ColunaPorNome(varNmCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.Center
                End If
            End If

            ' Advancing here is required for the loop to end, since every branch above falls
            ' through to this line.
            parElementos.MoveNext()
        Loop

        '---------------------------------------------------------------------------
        'sempre Havendo empenho é carregado o código do nr. de Empenho
        '---------------------------------------------------------------------------
        If carregaEmpenho Then
            ' These two fields are appended after all others, so they always come last in the
            ' field list regardless of where Empenho sat in the ordering.
            parCamposdaConsulta.Insert()
            parCamposdaConsulta.FieldByName("nmCampo").AsString = "dtAnoEmissao"

            parCamposdaConsulta.Insert()
            parCamposdaConsulta.FieldByName("nmCampo").AsString = "nrEmpenho"

            ' The following columns are added only when the grid being built is the same object as
            ' the balance grid.
            If locGridData Is parGridSaldo Then
                ' These columns are added here only when they were not already added inside the
                ' loop for a configured grid, so each is added once.
                If Not temconfiguracao Then
                    locGridData.AdicionaColuna("idTipoEmpenho", SULibrary.enuGridColumnType.pcGridColumnString, "Tipo")
                    locGridData.ColunaPorNome("idTipoEmpenho").Tamanho = 7
                End If
                locGridData.AdicionaColuna("nrEmpenho", SULibrary.enuGridColumnType.pcGridColumnString, "Empenho")
                If Not temconfiguracao Then
                    locGridData.AdicionaColuna("nrEmpenhoTela", SULibrary.enuGridColumnType.pcGridColumnString, "Empenho")
                    locGridData.ColunaPorNome("nrEmpenhoTela").Tamanho = 12
                End If
                ' The raw number stays hidden while the display column nrEmpenhoTela is the
                ' visible one.
                locGridData.ColunaPorNome("nrEmpenho").Visivel = False
                locGridData.AdicionaColuna("nrSequenciaSubEmpenho", SULibrary.enuGridColumnType.pcGridColumnString, "Sub")
                locGridData.ColunaPorNome("nrSequenciaSubEmpenho").Visivel = False
                locGridData.AdicionaColuna("nrSequenciaSubEmpenhoTela", SULibrary.enuGridColumnType.pcGridColumnString, "Sub")
                locGridData.ColunaPorNome("nrSequenciaSubEmpenhoTela").Tamanho = 4
                locGridData.ColunaPorNome("nrSequenciaSubEmpenhoTela").AlinhamentoConteudo = SUControls.SUGridAlignment.Center
                ' Both sub-commitment columns are created hidden.
                locGridData.ColunaPorNome("nrSequenciaSubEmpenhoTela").Visivel = False
            End If


            ' These hidden columns are added to any grid whenever Empenho is among the elements,
            ' not only to the balance grid.
            locGridData.AdicionaColuna("idEmpenho", SULibrary.enuGridColumnType.pcGridColumnDate, "Tipo")
            locGridData.ColunaPorNome("idEmpenho").Visivel = False
            locGridData.AdicionaColuna("dtAnoEmissao", SULibrary.enuGridColumnType.pcGridColumnDate, "dtAnoEmissao")
            locGridData.ColunaPorNome("dtAnoEmissao").Visivel = False

        End If

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Retorna a máscara para utilizar na Fonte de Destinação SICONFI dado um mês de referência
    ''' </summary>
    Public Function fugObteMascaraFonteDestinacaoSICONFI(parMesReferencia As Short) As String
        ' Delegates with the SICONFI origin. The SIGFIS variant below differs only in the origin
        ' passed.
        Return fugObteMascaraFonteDestinacao(parMesReferencia, Dominio.enuOrigemFonteDestinacao.SICONFI)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Retorna a máscara para utilizar na Fonte de Destinação SIGFIS dado um mês de referência
    ''' </summary>
    Public Function fugObteMascaraFonteDestinacaoSIGFIS(parMesReferencia As Short) As String
        ' Delegates with the SIGFIS origin.
        Return fugObteMascaraFonteDestinacao(parMesReferencia, Dominio.enuOrigemFonteDestinacao.SIGFIS)
    End Function

    Private Function fugObteMascaraFonteDestinacao(parMesReferencia As Short, parOrigem As Dominio.enuOrigemFonteDestinacao) As String
        Dim fonteDestinacaoServico As New Aplicacao.FonteDestinacaoServico()
        ' The reference date is day 1 of the given month in glbExercicio. A month outside 1–12
        ' makes the Date constructor throw ArgumentOutOfRangeException.
        Dim dataVigencia As New Date(glbExercicio, parMesReferencia, 1)

        ' The service is initialised with the date and origin before the mask is requested from
        ' it.
        fonteDestinacaoServico.Inicializar(dataVigencia, parOrigem)

        Return fonteDestinacaoServico.ObterMascaraPorExercicio()
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Retorna a máscara para utilizar na Natureza SICONFI dado um nível hierárquico
    ''' </summary>
    Public Function fugObteMascaraNaturezasSICONFI(parTipoNatureza As Short,
                                                   parMesReferencia As Short) As String
        Dim varSQL As String = "  "
        Dim varMascaraNatureza As String
        Dim rsMascara As New SULibrary.clsContainer

        '--------------------------------------------------------------------------------------------
        'SQL para buscar a Mascara do Nivel
        '--------------------------------------------------------------------------------------------
        varSQL = varSQL & "     SELECT NN.DESCRICAO,                                                     "
        ' Every 9 in the stored mask is turned into #.
        varSQL = varSQL & "            REPLACE(NN.MASCARA_ATE_NIVEL, '9', '#') AS MASCARA_ATE_NIVEL,     "
        varSQL = varSQL & "            NV.ID_NATUREZA_TIPO_ORIGEM                                        "
        varSQL = varSQL & "       FROM NATUREZA_NIVEL NN                                                 "
        varSQL = varSQL & " INNER JOIN NATUREZA_VIGENCIA NV                                              "
        varSQL = varSQL & "         ON (NV.ID = NN.ID_NATUREZA_VIGENCIA)                                 "
        varSQL = varSQL & " INNER JOIN NATUREZA_TIPO_ORIGEM NTP                                          "
        varSQL = varSQL & "         ON (NTP.ID = NV.ID_NATUREZA_TIPO_ORIGEM)                             "
        varSQL = varSQL & " INNER JOIN NATUREZA_Origem Origem                                            "
        varSQL = varSQL & "         ON (Origem.ID = NTP.ID_NATUREZA_ORIGEM)                              "
        varSQL = varSQL & " INNER JOIN NATUREZA_Origem Tipo                                              "
        varSQL = varSQL & "         ON (Tipo.ID = NTP.ID_NATUREZA_TIPO)                                  "
        varSQL = varSQL & "      WHERE TIPO.Id = " & CStr(parTipoNatureza) & "                                 "
        varSQL = varSQL & "        AND Origem.Id = 2 "
        ' The reference date is the last day of parMesReferencia in glbExercicio. For example,
        ' month 12 gives the last day of December, and the vigência must contain it.
        varSQL = varSQL & "        AND " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate6("01/" & CStr(parMesReferencia) & "/" & CStr(glbExercicio)))) & "            "
        varSQL = varSQL & "            BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA        "
        ' Only the deepest level of the matching vigência is selected, so the mask covers the full
        ' hierarchy.
        varSQL = varSQL & "        AND NN.NUMERO_NIVEL = (SELECT MAX(NN2.NUMERO_NIVEL)                   "
        varSQL = varSQL & "                                 FROM NATUREZA_NIVEL NN2                      "
        varSQL = varSQL & "                                Where NV.ID = NN2.ID_NATUREZA_VIGENCIA        "
        varSQL = varSQL & "                              )                                               "
        varSQL = varSQL & "                                                                              "

        CarregaSQL(varSQL, rsMascara, PRODUCAO)

        ' Only the first returned row is read.
        If Not rsMascara.EOF Then
            varMascaraNatureza = rsMascara.FieldByName("MASCARA_ATE_NIVEL").AsString
        End If

        rsMascara = Nothing

        ' When no row matches, varMascaraNatureza is never assigned and the function returns
        ' Nothing.
        Return varMascaraNatureza
    End Function

    Public Function ObterWidthColuna(parTamanhoTextoWidth As Integer, parTamanhoColuna As Short) As Integer
        ' The width is the per-unit text width times the column size plus a fixed 60. For example,
        ' 100 × 12 + 60 = 1260.
        Return parTamanhoTextoWidth * parTamanhoColuna + 60
    End Function

    Public Function ObterTotalWidthGrupoColunasVisiveis(parTamanhoTextoWidth As Integer, parLista As List(Of SULibrary.clsGridColumn)) As Integer
        Dim total As Integer

        For Each coluna As SULibrary.clsGridColumn In parLista
            ' Hidden columns add nothing, so an empty list or an all-hidden list gives 0.
            If coluna.Visivel Then
                total = total + ObterWidthColuna(parTamanhoTextoWidth, coluna.Tamanho)
            End If

        Next

        Return total
    End Function
End Module
