' Builds and runs the summarized PPA or LDO report when the button bar raises Imprime. It checks
' the required fields and gets a view-name suffix from funCriaViewsLDO or funCriaViewsPPA for the
' chosen position option. In LDO it first probes the item view for data. It then loads the layout
' of report 722 into form fields, turns the nine grouping combos into SELECT and GROUP BY
' fragments, and wraps them around a query that pivots values into four year columns. The rows go
' to locRelatorioContainer and subImprimePPA, and the suffix is then passed to subExcluiViewsLDO
' or subExcluiViewsPPA.
Imports SULibrary
Imports PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Processa o relatório
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Snapshot used only for the LDO probe below; it is closed on each early exit that finds
        ' nothing to print.
        Dim snpQueryPPA As DAORecordset
        Dim strFiltroPeriodo As String = ""
        Dim strSelectGeral As String = ""
        ' Suffix returned by funCriaViewsLDO or funCriaViewsPPA. It is appended to every view name
        ' used in the SQL (queryLDOValor, queryPPAValor, queryPPAOrgaoUnidade, queryPPAPrograma
        ' and the item views), and the value held when the report runs is the one handed to the
        ' removal routine at the end.
        Dim strViewsVersao As String = ""

        ' Index over the nine grouping combos, 0 to 8.
        Dim introws As Short
        Dim intTamMascaraNaturezaQuebra As Short

        ' Digit count of a full expense nature code: glbMascaraDespesa with its dots removed. For
        ' a mask shaped like 9.9.99.99.99 this gives 9, and the nature break later pads truncated
        ' codes with zeros back up to this width.
        intTamMascaraNaturezaQuebra = Len6(Replace(glbMascaraDespesa, ".", ""))

        ' From here any runtime error jumps to LogError. That path restores the cursor, shows the
        ' translated error and calls supXLSFinalizaRelatorio.
        On Error GoTo LogError

        ' The key field is required unless glbIdModulo is PLLDO. Each of these checks leaves the
        ' handler before the hourglass is set when supCampoPreenchido reports the field as
        ' unfilled.
        If (glbIdModulo <> "PLLDO") AndAlso Not supCampoPreenchido(ocxcdChavePrimaria) Then Exit Sub
        ' The version number is only demanded for the second position option (index 1), and only
        ' while mskNrVersao is enabled.
        If optPosicaoInicialEspecificaAtual(1).Value Then
            If mskNrVersao.Enabled AndAlso Not supCampoPreenchido(mskNrVersao) Then Exit Sub
        End If

        ' Level and updated reference date are checked only when their inputs are enabled, so a
        ' disabled control does not stop the report.
        If msknrNivel.Enabled AndAlso Not supCampoPreenchido(msknrNivel) Then Exit Sub

        If mskDtReferenciaAtualizada.Enabled AndAlso Not supCampoPreenchido(mskDtReferenciaAtualizada) Then Exit Sub

        ''Se nenhuma opção de posição estiver marcada
        ''Seta a primeira opção como default
        If Not (optPosicaoInicialEspecificaAtual(0).Value OrElse optPosicaoInicialEspecificaAtual(1).Value OrElse optPosicaoInicialEspecificaAtual(2).Value) Then
            ' Without a default, the Else branches below would treat a group with no option
            ' selected as the reference-date mode and read mskDtReferenciaAtualizada.
            optPosicaoInicialEspecificaAtual(0).Value = True
        End If

        ' Runs the Leave handler of the UG group field directly, as if focus had left it.
        ' clsPPAGrupoUnidadeGestora is read near the end of the value query whenever mskcdGrupoUG
        ' has text.
        mskCdGrupoUG_Leave()

        ' The hourglass is reset to vbNormal on the early exits, after the report query runs, and
        ' in LogError.
        Screen6.MousePointer = vbHourglass

        ' LDO-only guard. Views are requested here to test whether the item view has rows before
        ' any report SQL is built.
        If glbModuloLDO Then

            If optPosicaoInicialEspecificaAtual(0).Value = True Then

                'Se a opção de relatorio do modelo foi marcada apresenta a Dt de referencia e a versão marcada no modelo (Apresenta apenas a versao mais atual)
                strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), 1, enuPosicaoDados.Modelo)

            ElseIf optPosicaoInicialEspecificaAtual(1).Value Then

                If chkListarDadosAcumulados.Value = vbUnchecked Then
                    ' Second option, a specific version. When Listar Dados Acumulados is ticked,
                    ' the Acumulado mode is used instead of Versao. CInt needs mskNrVersao to hold
                    ' a number; otherwise the conversion error ends up in LogError.
                    strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(mskNrVersao.Text), enuPosicaoDados.Versao)
                Else
                    strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(mskNrVersao.Text), enuPosicaoDados.Acumulado)
                End If

            Else

                ' Third option: version 0 plus CDate of the updated reference date as the extra
                ' argument.
                strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(0), enuPosicaoDados.DtReferencia, CDate(mskDtReferenciaAtualizada.Text))

            End If

            'Checa se eh possivel pegar a dt_Referecia dos dados
            glbSQL = "SELECT TOP 1 * FROM queryLDODefinicaoProjAtividadeItens" & strViewsVersao
            ' TOP 1 is enough, because the only questions are whether the suffixed item view
            ' returns anything and whether the year column of its first row is filled.
            If supCreateRecordset(glbSQL, , glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snpQueryPPA) Then

                ' Empty view: the handler warns, closes the snapshot, drops the LDO views,
                ' restores the cursor and clears the form through sbbButtonBar_Limpa before
                ' leaving.
                If snpQueryPPA.EOF Then
                    supSMsgBox("Não existem registros a serem impressos!", MB_EXCLAMATION)
                    snpQueryPPA.Close()

                    Select Case glbModuloLDO
                        ' A Select Case on a Boolean with a single Case True acts as an If. Inside
                        ' this LDO-only block it always runs.
                        Case True : subExcluiViewsLDO(strViewsVersao)
                    End Select

                    Screen6.MousePointer = vbNormal
                    sbbButtonBar_Limpa()

                    Exit Sub

                Else
                    ' The column checked depends on glfdtAno1. From 2010 onward the first row must
                    ' carry DtAnoReferencia; earlier plans use dtAnoExercicio. A null there is
                    ' reported the same way as an empty view.
                    If glfdtAno1 >= 2010 Then
                        'Checa se o campo Ano de Referencia esta preenchido
                        If IsNull(snpQueryPPA("DtAnoReferencia").Value) Then
                            supSMsgBox("Não existem registros a serem impressos!", MB_EXCLAMATION)
                            snpQueryPPA.Close()

                            Select Case glbModuloLDO
                                Case True : subExcluiViewsLDO(strViewsVersao)
                            End Select

                            Screen6.MousePointer = vbNormal
                            sbbButtonBar_Limpa()

                            Exit Sub

                        End If
                    Else
                        'Checa se o campo Ano de Referencia esta preenchido
                        If IsNull(snpQueryPPA("dtAnoExercicio").Value) Then
                            supSMsgBox("Não existem registros a serem impressos!", MB_EXCLAMATION)
                            snpQueryPPA.Close()

                            Select Case glbModuloLDO
                                Case True : subExcluiViewsLDO(strViewsVersao)
                            End Select

                            Screen6.MousePointer = vbNormal
                            sbbButtonBar_Limpa()

                            Exit Sub

                        End If
                    End If

                End If

            End If

        End If

        'Carrega config do relatorio
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        ' Layout settings are read from the OR database for report code 722. If no row exists, the
        ' loc* layout fields keep whatever values they already held.
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & 722
        If supCreateRecordset(glbSQL, , glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.Snapshot, glbPlataforma, snpConfiguracaoRelatorio) Then
            If Not snpConfiguracaoRelatorio.EOF Then
                ' These form-level fields (line skip, three comments, footer flag, top and left
                ' margins) are filled here and not read again in this handler.
                locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                ' An idRodape of 1 maps to "S"; any other value maps to "N".
                locidImprimeRodape = IIf(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                locNrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                locNrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            End If
            ' Closed only when supCreateRecordset succeeded, since otherwise no recordset was
            ' opened.
            snpConfiguracaoRelatorio.Close()
        End If

        ''Variaveis referente a quebra e a ordem (banco fisico ja faz esta ordenação)
        ''So sera feita via programacao quando a impressao estiver envolvendo o banco da Siafi
        Dim introws2 As Short

        With objFiltro
            ' Period filter fragment from objFiltro. It is appended as is after the join
            ' conditions of the value set, further down in strSelectGeral.
            strFiltroPeriodo = .funGeraWhere("", enuCamposDoFiltro.Periodo, False)

            ' The three builders are form fields, so they are emptied here; otherwise a second
            ' print would append to the fragments of the previous run. locStrOrderby is cleared
            ' but not filled in this handler.
            locCamposSelect = ""
            locStrOrderby = ""
            locStrGroupby = ""

            ''Aqui é onde eh montado as combos de selecao de campos de quebra de relatorio...
            ''Dependendo da opcao da combo eh montado a String de WHERE filtro da opcao...
            ''Eh montado o Select no vetor de campos a ser selecionado para ser usado na
            ''busca ao banco de dados.
            ''Tb eh montado o String de Group de campos para o comando que eh executado
            ''para buscar as informacoes do relatorio.
            For introws = 0 To 8
                ' Each combo appends its SELECT expressions to locCamposSelect and its key to
                ' locStrGroupby in combo order, so combo 0 becomes the outermost break. Any other
                ' text, including empty, adds nothing. Every fragment ends with a comma, which is
                ' trimmed after the loop.
                Select Case ComboAgrup(introws).Text

                    Case "Órgão"

                        ' Órgão groups on the first two characters of ClassificacaoInstitucional,
                        ' and COALESCE shows a placeholder for a null code or description. The
                        ' description comes from the Org join, which is added below only when
                        ' locStrGroupby contains CdOrgaoFormatado.
                        locCamposSelect = locCamposSelect & "COALESCE(Def.CdOrgaoFormatado, 'Sem código') as CdOrgaoFormatado,"
                        locStrGroupby = locStrGroupby & " CdOrgaoFormatado ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(Org.dsOrgaoUnidade AS VARCHAR(100)), 'Sem descrição') as dsOrgaoUnidade,"

                    Case "Unidade"

                        ' Unidade keeps cdUnidadeFormatada only when it reaches the full width of
                        ' 3 + glbTamMascaraUnidade. Example with a 3-digit unit mask: órgão 5 and
                        ' unidade 12 give "05.012", length 6, which is kept. Unidade 0 becomes
                        ' "05" followed by blanks; SQL Server LEN does not count trailing blanks,
                        ' so the length is 2 < 6 and the row prints 'Sem código'.
                        locCamposSelect = locCamposSelect & "CASE WHEN Len(Def.cdUnidadeFormatada) < " & (3 + glbTamMascaraUnidade) & " THEN "
                        locCamposSelect = locCamposSelect & "'Sem código' "
                        locCamposSelect = locCamposSelect & "Else "
                        locCamposSelect = locCamposSelect & "Def.cdUnidadeFormatada "
                        locCamposSelect = locCamposSelect & "END as cdUnidadeFormatada,"
                        locStrGroupby = locStrGroupby & " cdUnidadeFormatada ,"

                        ' The same width test guards the description, so a row without a real unit
                        ' shows 'Sem descrição' instead of whatever the UNI join returns.
                        locCamposSelect = locCamposSelect & "CASE WHEN Len(Def.cdUnidadeFormatada) < " & (3 + glbTamMascaraUnidade) & " THEN "
                        locCamposSelect = locCamposSelect & "'Sem descrição' "
                        locCamposSelect = locCamposSelect & "Else "
                        locCamposSelect = locCamposSelect & "CAST(UNI.dsOrgaoUnidade AS VARCHAR(150)) "
                        locCamposSelect = locCamposSelect & "END as dsOrgaoUnidade,"

                    Case "3º Nível"

                        ' 3º Nível uses the full ClassificacaoInstitucional, including the
                        ' department part. It is treated as absent when it is shorter than
                        ' glbTamMascaraDepartamento + glbTamMascaraUnidade + 2 characters, and its
                        ' description comes from the DEP join.
                        locCamposSelect = locCamposSelect & "CASE WHEN Len(Def.cdDepartamentoFormatado) < " & (glbTamMascaraDepartamento + glbTamMascaraUnidade + 2) & " THEN "
                        locCamposSelect = locCamposSelect & "'Sem código' "
                        locCamposSelect = locCamposSelect & "Else "
                        locCamposSelect = locCamposSelect & "Def.cdDepartamentoFormatado "
                        locCamposSelect = locCamposSelect & "END as cdDepartamentoFormatado,"
                        locStrGroupby = locStrGroupby & " cdDepartamentoFormatado ,"

                        locCamposSelect = locCamposSelect & "CASE WHEN Len(Def.cdDepartamentoFormatado) < " & (glbTamMascaraDepartamento + glbTamMascaraUnidade + 2) & " THEN "
                        locCamposSelect = locCamposSelect & "'Sem descrição' "
                        locCamposSelect = locCamposSelect & "Else "
                        locCamposSelect = locCamposSelect & "CAST(DEP.dsOrgaoUnidade AS VARCHAR(150)) "
                        locCamposSelect = locCamposSelect & "END as dsOrgaoUnidade,"

                    Case "Função"

                        ' Função and Subfunção take their descriptions from the QueryFuncao and
                        ' QueryPrograma joins added later. COALESCE turns a null code or
                        ' description into the placeholder text.
                        locCamposSelect = locCamposSelect & "COALESCE(Def.cdfuncao, 'Sem código') as cdfuncao,"
                        locStrGroupby = locStrGroupby & " cdfuncao ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(Fun.dsfuncao AS VARCHAR(100)), 'Sem descrição') as dsfuncao,"

                    Case "Subfunção"

                        locCamposSelect = locCamposSelect & "COALESCE(Def.CdSubFuncao, 'Sem código') as CdSubFuncao,"
                        locStrGroupby = locStrGroupby & " CdSubFuncao ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(Sub.dsPrograma AS VARCHAR(100)), 'Sem descrição') as dsSubFuncao,"

                    Case "Programa"

                        ' The Programa description comes from the version-suffixed
                        ' queryPPAPrograma join.
                        locCamposSelect = locCamposSelect & "COALESCE(Def.cdPrograma, 'Sem código') as cdPrograma,"
                        locStrGroupby = locStrGroupby & " cdPrograma ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(prog.dsPrograma AS VARCHAR(100)), 'Sem descrição') as dsPrograma,"

                    Case "Ação"

                        ' Groups on the Acao column, which the inner query builds as
                        ' destino.projeto.subprojeto: destino 1, projeto 25, sub 3 give
                        ' "1.025.003". The column is selected as CdAcao, while the GROUP BY text
                        ' uses Acao; that text also drives the InStr test that adds the Acao join.
                        locCamposSelect = locCamposSelect & "COALESCE(Def.Acao, 'Sem código') as CdAcao,"
                        locStrGroupby = locStrGroupby & " Acao ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(Acao.dsProjetoAtividade AS VARCHAR(100)), 'Sem descrição') as dsProjetoAtividade,"

                        ''Acho que aqui tem  que ver se o Relatorio e' Por_Programa ou Por_Programa/Acao
                        ''Pois quando e' Por_Programa, a Acao esta' com seu codigo montado, mas sem a
                        ''descricao do detalhamento da Acao !!!!!!!!!!!
                        If chkImprimirDetalhamentoAcao.Value = vbChecked Then
                            ' The detail text is added only to the SELECT list, not to
                            ' locStrGroupby. After alias removal it still enters the final GROUP
                            ' BY, because that clause is built from locCamposSelect.
                            locCamposSelect = locCamposSelect & "COALESCE(CAST(Acao.dsDetAcao  AS VARCHAR(2000)), 'Sem descrição') as dsDetAcao,"
                        End If

                    Case "Natureza da Despesa"

                        ' Truncates the dot-free nature code to the digits of the chosen level.
                        ' Levels 1 and 2 keep 1 or 2 digits; higher levels keep 2 + 2*(level-2),
                        ' so level 3 keeps 4, level 4 keeps 6 and level 5 keeps 8. CDbl reads
                        ' msknrNivel for levels above 2, so the field must be numeric whenever
                        ' this combo is used.
                        locCamposSelect = locCamposSelect & "COALESCE(Left(Def.cdNaturezaDespesa,"

                        Select Case (Val(msknrNivel.Text))
                            Case 1, 2 : locCamposSelect = locCamposSelect & Val(msknrNivel.Text)
                            Case Else : locCamposSelect = locCamposSelect & (2 + (2 * (CDbl(msknrNivel.Text) - 2)))
                        End Select

                        locCamposSelect = locCamposSelect & "), 'Sem código') as cdNaturezaDespesa,"
                        locCamposSelect = locCamposSelect & "COALESCE(Natureza.dsNaturezaDespesa, 'Sem descrição') as dsNaturezaDespesa,"

                        ' The GROUP BY side repeats the same truncation, built from the same three
                        ' level cases, and then pads the result back with zeros.
                        locStrGroupby = locStrGroupby & "Left(cdNaturezaDespesa,"

                        Select Case (Val(msknrNivel.Text))

                            Case 1, 2
                                locStrGroupby = locStrGroupby & Val(msknrNivel.Text)

                            Case Else : locStrGroupby = locStrGroupby & (2 + (2 * (CDbl(msknrNivel.Text) - 2)))

                        End Select

                        ' REPLICATE restores the full code width. With a 9-digit mask and level 3,
                        ' Left(cdNaturezaDespesa,4) + REPLICATE('0', 9 - 4) turns 123456789 into
                        ' 123400000, so all codes sharing those first four digits fall into one
                        ' key. The Natureza join later compares this padded key with the
                        ' dot-stripped catalogue code.
                        locStrGroupby = locStrGroupby & ") + REPLICATE ('0' , " & intTamMascaraNaturezaQuebra & " - "

                        Select Case (Val(msknrNivel.Text))

                            Case 1, 2
                                locStrGroupby = locStrGroupby & Val(msknrNivel.Text)

                            Case Else : locStrGroupby = locStrGroupby & (2 + (2 * (CDbl(msknrNivel.Text) - 2)))

                        End Select

                        locStrGroupby = locStrGroupby & ") as cdNaturezaDespesa,"

                        ' cdNaturezaDespesaFormatado is also a group key of the middle query,
                        ' which carries the dotted code from the value view through the
                        ' aggregation.
                        locStrGroupby = locStrGroupby & " cdNaturezaDespesaFormatado ,"

                        ' Marks the report as broken by a nature-related field, which limits the
                        ' final row filter to the P totals.
                        locPossuiNaturezaFiltro = True

                    Case "Fonte de Recursos"

                        locCamposSelect = locCamposSelect & "COALESCE(def.cdFonteRecurso, 'Sem código') as cdFonteRecurso,"
                        locStrGroupby = locStrGroupby & " cdFonteRecurso ,"

                        locCamposSelect = locCamposSelect & "COALESCE(CAST(fonteRecurso.dsFonteRecurso AS VARCHAR(100)), 'Sem descrição') as DsFonteRecurso,"

                        ' Fonte de Recursos sets the same flag as Natureza, so it also narrows the
                        ' final row filter to the P totals.
                        locPossuiNaturezaFiltro = True

                End Select

            Next

            ' Drops the comma that ends the last fragment appended by the loop.
            locStrGroupby = Strings.Left(locStrGroupby, Len6(locStrGroupby) - 1)

            ' When no combo chose nature or source, the fields used by the universe filter are
            ' scanned from index 1 to Count. A field with idCampo 128 or 256 sets
            ' locPossuiNaturezaFiltro, and the scan stops at the first match.
            If Not locPossuiNaturezaFiltro Then
                ''Se a opcao de relatorio pedir algum Natureza e o filtro do universo pedir Subitem tb, vai
                ''ter que usar o filtro SUBITEM e ignorar o SUBITEM pedido na opcao do relatorio ?
                For introws2 = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
                    objFiltroRegistro = objFiltro.CamposUtilizadosNoFiltro(introws2)

                    If objFiltroRegistro.Campo.idCampo = 128 Then
                        locPossuiNaturezaFiltro = True
                        Exit For
                    ElseIf objFiltroRegistro.Campo.idCampo = 256 Then
                        locPossuiNaturezaFiltro = True
                        Exit For
                    End If
                Next

            End If

            ''Caso seja módulo LDO, é necessário criar a view de acordo com a opção

            If glbModuloPPA Then

                ' PPA views are keyed by the plan key (Val of ocxcdChavePrimaria) rather than the
                ' reference year, and the same three position options choose the mode. Unlike the
                ' LDO path, the reference-date mode here still passes CInt(mskNrVersao.Text).
                If optPosicaoInicialEspecificaAtual(0).Value = True Then

                    'Se a opção de relatorio do modelo foi marcada apresenta a Dt de referencia e a versão marcada no modelo (Apresenta apenas a versao mais atual)
                    strViewsVersao = funCriaViewsPPA(CInt(Val(ocxcdChavePrimaria.Text)), 1, enuPosicaoDados.Modelo)

                ElseIf optPosicaoInicialEspecificaAtual(1).Value = True Then

                    If chkListarDadosAcumulados.Value = vbUnchecked Then
                        strViewsVersao = funCriaViewsPPA(CInt(Val(ocxcdChavePrimaria.Text)), CInt(mskNrVersao.Text), enuPosicaoDados.Versao)
                    Else
                        strViewsVersao = funCriaViewsPPA(CInt(Val(ocxcdChavePrimaria.Text)), CInt(mskNrVersao.Text), enuPosicaoDados.Acumulado)
                    End If

                Else
                    strViewsVersao = funCriaViewsPPA(CInt(Val(ocxcdChavePrimaria.Text)), CInt(mskNrVersao.Text), enuPosicaoDados.DtReferencia, CDate(mskDtReferenciaAtualizada.Text))

                End If
            ElseIf glbModuloLDO Then

                ' LDO requests the views again with the same arguments as the probe above, and
                ' strViewsVersao takes this result. If neither module flag is set, the suffix
                ' keeps its earlier value.
                If optPosicaoInicialEspecificaAtual(0).Value = True Then

                    'Se a opção de relatorio do modelo foi marcada apresenta a Dt de referencia e a versão marcada no modelo (Apresenta apenas a versao mais atual)
                    strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(1), enuPosicaoDados.Modelo)

                ElseIf optPosicaoInicialEspecificaAtual(1).Value = True Then

                    If chkListarDadosAcumulados.Value = vbUnchecked Then
                        strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(mskNrVersao.Text), enuPosicaoDados.Versao)
                    Else
                        strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(mskNrVersao.Text), enuPosicaoDados.Acumulado)
                    End If


                Else

                    strViewsVersao = funCriaViewsLDO(CShort(mskDtReferencia.Text), CInt(0), enuPosicaoDados.DtReferencia, CDate(mskDtReferenciaAtualizada.Text))

                End If


            End If

            ''*************************************************************
            ''Eh montado o SELECT PRINCIPAL que ira' retornar os dados
            ''para o usuario, apos montados os vetores de campos do Select,
            ''Group by, Where e Order by
            strSelectGeral = ""
            ' Outer layer of strSelectGeral. It selects the group expressions, identity columns
            ' and eight year sums over the middle query, which is closed later as DefBase and
            ' grouped.
            strSelectGeral = strSelectGeral & " SELECT " & locStrGroupby

            If glbModuloPPA Then
                ' Identity columns depend on module and reference year. PPA carries
                ' cdChavePrimaria; LDO after 2009 carries dtAnoReferencia instead and adds
                ' dtAnoExercicio only when chkImprimeLDO is ticked. These columns match the group
                ' list appended at the end of strSelectGeral.
                strSelectGeral = strSelectGeral & " , cdChavePrimaria, dtAnoExercicio, nrVersao"
            ElseIf glbModuloLDO Then

                If Val(mskDtReferencia.Text) > 2009 Then

                    If chkImprimeLDO.Value = vbChecked Then

                        strSelectGeral = strSelectGeral & " , dtAnoReferencia, dtAnoExercicio, nrVersao "

                    Else
                        strSelectGeral = strSelectGeral & " , dtAnoReferencia, nrVersao "
                    End If

                Else
                    strSelectGeral = strSelectGeral & " , cdChavePrimaria, dtAnoExercicio, nrVersao "
                End If

            End If

            If glfdtAno1 >= 2010 Then
                ' The UG column is cdUGClassificacaoInstitucional from 2010 onward and
                ' cdUnidadeGestora before that, both aliased UGClassInst. glfdtAno1 decides, not
                ' the typed reference year.
                strSelectGeral = strSelectGeral & " , cdUGClassificacaoInstitucional as UGClassInst "
            Else
                strSelectGeral = strSelectGeral & " , cdUnidadeGestora as UGClassInst "
            End If

            ' Without Imprimir Origem Recursos, each year gets a single total in its P column, and
            ' the V column is a constant 0.
            If chkImprimirOrigemRecursos.Value = vbUnchecked Then
                If glbModuloPPA Then

                    ' Pivot by year: a row whose dtAnoExercicio equals glfdtAno2 adds its value to
                    ' Ano2P only. The value is the joined version value when one was found,
                    ' otherwise the definition's own Valor; for example, ValorPPA null and
                    ' ValorDef 100 adds 100.
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno1 & " THEN coalesce( ValorPPA, ValorDef) ELSE 0 END ) As Ano1P "
                    strSelectGeral = strSelectGeral & "  ,0 As Ano1V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno2 & " THEN coalesce( ValorPPA, ValorDef) ELSE 0 END ) As Ano2P "
                    strSelectGeral = strSelectGeral & "  ,0 As Ano2V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno3 & " THEN coalesce( ValorPPA, ValorDef) ELSE 0 END ) As Ano3P "
                    strSelectGeral = strSelectGeral & "  ,0 As Ano3V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno4 & " THEN coalesce( ValorPPA, ValorDef) ELSE 0 END ) As Ano4P "
                    strSelectGeral = strSelectGeral & "  ,0 As Ano4V "

                ElseIf glbModuloLDO Then

                    If chkImprimeLDO.Value = vbChecked Then
                        strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno1 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano1P "
                        strSelectGeral = strSelectGeral & "  ,0 As Ano1V "
                        strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno2 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano2P "
                        strSelectGeral = strSelectGeral & "  ,0 As Ano2V "
                        strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno3 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano3P "
                        strSelectGeral = strSelectGeral & "  ,0 As Ano3V "
                        strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno4 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano4P "
                        strSelectGeral = strSelectGeral & "  ,0 As Ano4V "
                    Else
                        ' LDO without chkImprimeLDO and with a reference year after 2009 pivots on
                        ' dtAnoReferencia; every other case uses dtAnoExercicio as the year key.
                        If Val(mskDtReferencia.Text) > 2009 Then
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoReferencia = " & glfdtAno1 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano1P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano1V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoReferencia = " & glfdtAno2 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano2P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano2V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoReferencia = " & glfdtAno3 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano3P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano3V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoReferencia = " & glfdtAno4 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano4P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano4V "
                        Else
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno1 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano1P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano1V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno2 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano2P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano2V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno3 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano3P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano3V "
                            strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno4 & " THEN coalesce( ValorLDO, ValorDef) ELSE 0 END ) As Ano4P "
                            strSelectGeral = strSelectGeral & "  ,0 As Ano4V "
                        End If

                    End If

                End If

            Else

                If glbModuloLDO Then
                    ' With origin of resources, P sums ValorProprio and V sums ValorVinculado per
                    ' year, counting nulls as 0. For LDO the year column follows the same 2009
                    ' cut, evaluated inline by IIf.
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno1 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano1P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno1 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano1V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno2 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano2P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno2 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano2V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno3 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano3P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno3 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano3V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno4 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano4P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN  " & IIf(Val(mskDtReferencia.Text) > 2009, "dtAnoReferencia = ", "dtAnoExercicio = ") & glfdtAno4 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano4V "
                Else
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno1 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano1P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno1 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano1V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno2 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano2P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno2 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano2V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno3 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano3P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno3 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano3V "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno4 & " THEN coalesce(  ValorProprio    ,0) ELSE 0 END ) As Ano4P "
                    strSelectGeral = strSelectGeral & "  ,SUM ( CASE WHEN dtAnoExercicio = " & glfdtAno4 & " THEN coalesce(  ValorVinculado  ,0) ELSE 0 END ) As Ano4V "
                End If

            End If

            ' Middle query: derives the institutional prefixes from ClassificacaoInstitucional and
            ' exposes every definition column plus the joined value columns.
            strSelectGeral = strSelectGeral & " FROM "
            strSelectGeral = strSelectGeral & "     ("
            strSelectGeral = strSelectGeral & "        SELECT "
            strSelectGeral = strSelectGeral & "           Left(ClassificacaoInstitucional, 2) as cdorgaoFormatado "
            ' cdOrgaoFormatado is 2 characters wide and cdUnidadeFormatada is 3 +
            ' glbTamMascaraUnidade (two órgão digits, a dot, then the unit digits). These are the
            ' widths the Unidade CASE tests against.
            strSelectGeral = strSelectGeral & "           , Left(ClassificacaoInstitucional, " & (3 + glbTamMascaraUnidade) & ") as cdUnidadeFormatada "
            strSelectGeral = strSelectGeral & "           , ClassificacaoInstitucional as cdDepartamentoFormatado "
            strSelectGeral = strSelectGeral & "           , Def.*"
            ' The nature code comes from the value set with its dots removed, for grouping and for
            ' the Natureza join, and the dotted original is kept as cdNaturezaDespesaFormatado.
            ' cdFonteRecurso is cast to VARCHAR, the same type as the placeholder text used by
            ' COALESCE in the outer SELECT.
            strSelectGeral = strSelectGeral & "           , replace(" & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdNaturezaDespesa,'.','') as cdNaturezaDespesa "
            strSelectGeral = strSelectGeral & "           , " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdNaturezaDespesa as cdNaturezaDespesaFormatado"
            strSelectGeral = strSelectGeral & "           , CAST(" & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdFonteRecurso AS VARCHAR) as cdFonteRecurso "

            If glbModuloLDO Then
                ' ValorLDO or ValorPPA comes from the joined value set and ValorDEF from the
                ' definition; these are the two operands of the coalesce in the year sums.
                strSelectGeral = strSelectGeral & "           , queryLDOValor" & strViewsVersao & ".Valor as ValorLDO, Def.Valor as ValorDEF "
            Else
                strSelectGeral = strSelectGeral & "           , " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".Valor as ValorPPA, Def.Valor as ValorDEF "
            End If

            strSelectGeral = strSelectGeral & "        FROM "
            strSelectGeral = strSelectGeral & "           ( "
            strSelectGeral = strSelectGeral & "              select "
            strSelectGeral = strSelectGeral & "                 left( "
            ' Builds ClassificacaoInstitucional. The órgão is padded to 2 digits, then comes '.'
            ' and the unit padded to glbTamMascaraUnidade, with an all-zero unit replaced by
            ' blanks of the same length. The department follows the same pattern when
            ' glbUsaDepartamento is set. With a 3-digit unit mask, órgão 7 and unit 4 give
            ' "07.004", while unit 0 gives "07" plus four blanks; Left(...,15) caps the length.
            strSelectGeral = strSelectGeral & "                                   right('000'  +cast(DefFormatado.cdOrgao   as varchar) ,2) "
            strSelectGeral = strSelectGeral & "                    +replace('.' + right('0000' +cast(DefFormatado.cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "') "
            If glbUsaDepartamento Then
                strSelectGeral = strSelectGeral & "                 +replace('.' + right('0000' +cast(DefFormatado.cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
            End If
            strSelectGeral = strSelectGeral & "                    , 15) as ClassificacaoInstitucional "
            strSelectGeral = strSelectGeral & "                 , left ( "
            strSelectGeral = strSelectGeral & "                            cast ( DefFormatado.cdDestino as VARCHAR ) + cast ('.' as varchar) "
            strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatado.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) "
            strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatado.cdSubprojetoSubatividade as varchar), 3) "
            ' Acao is Left(destino + '.' + 3-digit projeto + '.' + 3-digit subprojeto, 9). The
            ' remaining columns are listed explicitly, and the union branches below repeat this
            ' list in the same order.
            strSelectGeral = strSelectGeral & "                        , 9) as Acao, nrVersao,   cdOrgao, cdUnidade,  cdDepartamento,   cdPrograma, cdDestino,  cdProjetoAtividade,  cdSubProjetoSubAtividade,  cdFuncao,   cdSubFuncao,   Quantidade, Valor,   Saldo,   dsJustificativa,  cdUnidadeGestora, cdSequencia,   idFundamentoLegal,   nrFundamentoLegal,   idOperacao, ValorProprio,  ValorVinculado,   nrVersaoOrigem,   idTipoRegistro,   "
            ' Appended from 2010 onward; it ends with a comma because the year columns follow.
            If glfdtAno1 >= 2010 Then strSelectGeral = strSelectGeral & "                        cdUGClassificacaoInstitucional, "

            ' Year columns of the inner select. LDO after 2009 exposes dtAnoReferencia and, when
            ' chkImprimeLDO is ticked, also aliases it as dtAnoExercicio for the joins and filters
            ' that name that column. Otherwise the inner select exposes dtAnoExercicio and
            ' cdChavePrimaria.
            If glbModuloLDO Then

                If Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "                   dtAnoReferencia "
                    If chkImprimeLDO.Value = vbChecked Then strSelectGeral = strSelectGeral & "                   , dtAnoReferencia As dtAnoExercicio"
                Else
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio, cdChavePrimaria "
                End If

            Else
                strSelectGeral = strSelectGeral & "                   dtAnoExercicio, cdChavePrimaria"
            End If

            Dim strViewsVersaoPPA As String
            strViewsVersaoPPA = ""
            ' With chkImprimeLDO ticked in LDO, the definitions are the LDO items combined,
            ' through UNION ALL, with the PPA items for years after the LDO reference year, each
            ' half grouped on its full column list.
            If glbModuloLDO AndAlso chkImprimeLDO.Value = vbChecked Then

                strSelectGeral = strSelectGeral & "              FROM queryLDODefinicaoProjAtividadeItens" & strViewsVersao & " DefFormatado "
                strSelectGeral = strSelectGeral & "              where DefFormatado.idOperacao <> 'E' "


                ' FunRetornaPPA is called before glfChavePrimariaPPA is read for the PPA views.
                ' Their suffix goes into strViewsVersaoPPA, which is used by the PPA half of the
                ' items and by the PPA value branch.
                FunRetornaPPA()

                If optPosicaoInicialEspecificaAtual(0).Value = True Then

                    'Se a opção de relatorio do modelo foi marcada apresenta a Dt de referencia e a versão marcada no modelo (Apresenta apenas a versao mais atual)
                    strViewsVersaoPPA = funCriaViewsPPA(CInt(glfChavePrimariaPPA), 1, enuPosicaoDados.Modelo)

                ElseIf optPosicaoInicialEspecificaAtual(1).Value = True Then

                    If chkListarDadosAcumulados.Value = vbUnchecked Then
                        strViewsVersaoPPA = funCriaViewsPPA(CInt(glfChavePrimariaPPA), CInt(mskNrVersao.Text), enuPosicaoDados.Versao)
                    Else
                        strViewsVersaoPPA = funCriaViewsPPA(CInt(glfChavePrimariaPPA), CInt(mskNrVersao.Text), enuPosicaoDados.Acumulado)
                    End If

                Else
                    strViewsVersaoPPA = funCriaViewsPPA(CInt(glfChavePrimariaPPA), CInt(mskNrVersao.Text), enuPosicaoDados.DtReferencia, CDate(mskDtReferenciaAtualizada.Text))

                End If

                ' Grouping on every selected column collapses identical rows of the LDO half
                ' before the union.
                strSelectGeral = strSelectGeral & "               group BY "
                strSelectGeral = strSelectGeral & "                 left( "
                strSelectGeral = strSelectGeral & "                                   right('000'  +cast(DefFormatado.cdOrgao   as varchar) ,2) "
                strSelectGeral = strSelectGeral & "                    +replace('.' + right('0000' +cast(DefFormatado.cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "') "
                If glbUsaDepartamento Then
                    strSelectGeral = strSelectGeral & "                 +replace('.' + right('0000' +cast(DefFormatado.cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                strSelectGeral = strSelectGeral & "                    , 15)"
                strSelectGeral = strSelectGeral & "                 , left ( "
                strSelectGeral = strSelectGeral & "                            cast ( DefFormatado.cdDestino as VARCHAR ) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatado.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatado.cdSubprojetoSubatividade as varchar), 3) "
                strSelectGeral = strSelectGeral & "                        , 9) , nrVersao,   cdOrgao, cdUnidade,  cdDepartamento,   cdPrograma, cdDestino,  cdProjetoAtividade,  cdSubProjetoSubAtividade,  cdFuncao,   cdSubFuncao,   Quantidade, Valor,   Saldo,   dsJustificativa,  cdUnidadeGestora, cdSequencia,   idFundamentoLegal,   nrFundamentoLegal,   idOperacao, ValorProprio,  ValorVinculado,   nrVersaoOrigem,   idTipoRegistro,   "
                If glfdtAno1 >= 2010 Then strSelectGeral = strSelectGeral & "                        cdUGClassificacaoInstitucional,  "
                If Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "                   dtAnoReferencia "
                Else
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio, cdChavePrimaria "
                End If


                ' PPA half of the union, read from the PPA item view under strViewsVersaoPPA.
                strSelectGeral = strSelectGeral & "              UNION ALL select "
                strSelectGeral = strSelectGeral & "                 left( "
                strSelectGeral = strSelectGeral & "                                   right('000'  +cast(DefFormatadoPPA.cdOrgao   as varchar) ,2) "
                strSelectGeral = strSelectGeral & "                    +replace('.' + right('0000' +cast(DefFormatadoPPA.cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "') "
                If glbUsaDepartamento Then
                    strSelectGeral = strSelectGeral & "                 +replace('.' + right('0000' +cast(DefFormatadoPPA.cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                strSelectGeral = strSelectGeral & "                    , 15) as ClassificacaoInstitucional "
                strSelectGeral = strSelectGeral & "                 , left ( "
                strSelectGeral = strSelectGeral & "                            cast ( DefFormatadoPPA.cdDestino as VARCHAR ) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatadoPPA.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatadoPPA.cdSubprojetoSubatividade as varchar), 3) "
                strSelectGeral = strSelectGeral & "                        , 9) as Acao,  nrVersao,   cdOrgao, cdUnidade,  cdDepartamento,   cdPrograma, cdDestino,  cdProjetoAtividade,  cdSubProjetoSubAtividade,  cdFuncao,   cdSubFuncao,   Quantidade, Valor,   Saldo,   dsJustificativa,  cdUnidadeGestora, cdSequencia,   idFundamentoLegal,   nrFundamentoLegal,   idOperacao, ValorProprio,  ValorVinculado,   nrVersaoOrigem,   idTipoRegistro,   "
                If glfdtAno1 >= 2010 Then strSelectGeral = strSelectGeral & "                        cdUGClassificacaoInstitucional,  "
                If Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio "
                Else
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio, cdChavePrimaria "
                End If

                ' Only PPA years after the typed reference year are taken; a reference year of
                ' 2015 brings PPA years from 2016 onward. Items with idOperacao 'E' are left out
                ' in both halves.
                strSelectGeral = strSelectGeral & "              FROM queryPPADefinicaoProjAtividadeItens" & strViewsVersaoPPA & " DefFormatadoPPA WHERE DefFormatadoPPA.dtAnoExercicio > " & Val(mskDtReferencia.Text)
                strSelectGeral = strSelectGeral & "              AND DefFormatadoPPA.idOperacao <> 'E' "

                strSelectGeral = strSelectGeral & "               group BY "
                strSelectGeral = strSelectGeral & "                 left( "
                strSelectGeral = strSelectGeral & "                                   right('000'  +cast(DefFormatadoPPA.cdOrgao   as varchar) ,2) "
                strSelectGeral = strSelectGeral & "                    +replace('.' + right('0000' +cast(DefFormatadoPPA.cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "') "
                If glbUsaDepartamento Then
                    strSelectGeral = strSelectGeral & "                 +replace('.' + right('0000' +cast(DefFormatadoPPA.cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                strSelectGeral = strSelectGeral & "                    , 15)"
                strSelectGeral = strSelectGeral & "                 , left ( "
                strSelectGeral = strSelectGeral & "                            cast ( DefFormatadoPPA.cdDestino as VARCHAR ) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatadoPPA.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) "
                strSelectGeral = strSelectGeral & "                   + right( cast ('000' as varchar) + cast (DefFormatadoPPA.cdSubprojetoSubatividade as varchar), 3) "
                strSelectGeral = strSelectGeral & "                        , 9) , nrVersao,   cdOrgao, cdUnidade,  cdDepartamento,   cdPrograma, cdDestino,  cdProjetoAtividade,  cdSubProjetoSubAtividade,  cdFuncao,   cdSubFuncao,   Quantidade, Valor,   Saldo,   dsJustificativa,  cdUnidadeGestora, cdSequencia,   idFundamentoLegal,   nrFundamentoLegal,   idOperacao, ValorProprio,  ValorVinculado,   nrVersaoOrigem,   idTipoRegistro,   "
                If glfdtAno1 >= 2010 Then strSelectGeral = strSelectGeral & "                        cdUGClassificacaoInstitucional, "

                If Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio "
                Else
                    strSelectGeral = strSelectGeral & "                   dtAnoExercicio, cdChavePrimaria "
                End If

            Else
                ' Single-module case: the items come from the LDO or PPA item view with the
                ' current suffix, excluding idOperacao 'E'.
                strSelectGeral = strSelectGeral & "              FROM " & IIf(glbModuloLDO, "queryLDODefinicaoProjAtividadeItens", "queryPPADefinicaoProjAtividadeItens") & strViewsVersao & " DefFormatado "
                strSelectGeral = strSelectGeral & "              where DefFormatado.idOperacao <> 'E' "
            End If
            strSelectGeral = strSelectGeral & "           ) Def "
            ' The value set is left-joined, so definitions without values are kept. Their ValorLDO
            ' or ValorPPA is then null, and the sums fall back to ValorDEF.
            strSelectGeral = strSelectGeral & "        LEFT JOIN "
            strSelectGeral = strSelectGeral & "           ( "
            strSelectGeral = strSelectGeral & "              Select "
            strSelectGeral = strSelectGeral & "                 cdNaturezaDespesa , "

            ' The year column of the value set follows the same module and reference-year choice
            ' as the definitions, so the ON clause can compare matching columns.
            If glbModuloLDO AndAlso chkImprimeLDO.Value = vbChecked Then
                strSelectGeral = strSelectGeral & "                       DtAnoExercicio, "
            ElseIf glbModuloLDO Then

                If Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "                       dtAnoReferencia , "
                Else
                    strSelectGeral = strSelectGeral & "                       dtAnoExercicio , "
                End If

            Else
                strSelectGeral = strSelectGeral & "                       dtAnoExercicio  , "

            End If

            strSelectGeral = strSelectGeral & "                       nrVersao,   cdOrgao  , cdUnidade,   cdDepartamento , cdPrograma   , cdDestino ,  cdProjetoAtividade   , cdSubProjetoSubAtividade    , DtMovimento  , cdCategoria  , Valor  , cdFuncao  ,  cdSubFuncao    , cdUnidadeGestora   , nrFundamentoLegal  , idFundamentoLegal  , idOperacao   , cdFonteRecurso  , idTipoRegistro  , nrVersaoOrigem   "
            If glfdtAno1 >= 2010 Then strSelectGeral = strSelectGeral & "                        , cdUGClassificacaoInstitucional "
            If glbModuloLDO AndAlso chkImprimeLDO.Value = vbChecked Then
                strSelectGeral = strSelectGeral & "              FROM queryLDOValor" & strViewsVersao
            Else
                If glbModuloPPA Then strSelectGeral = strSelectGeral & "              , cdChavePrimaria "
                strSelectGeral = strSelectGeral & "              FROM " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao
            End If

            ' 2=3 is never true, so with origin of resources the value set is empty and every
            ' joined value is null. The sums then rely on ValorProprio and ValorVinculado from the
            ' definitions. 1=1 lets each later condition start with AND.
            If chkImprimirOrigemRecursos.Value = vbChecked Then
                strSelectGeral = strSelectGeral & "           WHERE 2=3 "
            Else
                strSelectGeral = strSelectGeral & "           WHERE 1=1 "
            End If

            ' idTipoRegistro filter on the value set. There is none for an accumulated version
            ' listing; it is 0 for the first Considerar Dados option, 5 for the second, and 0 when
            ' neither is selected. The definitions get the same rule further down.
            If optPosicaoInicialEspecificaAtual(1).Value = True AndAlso chkListarDadosAcumulados.Value = vbChecked Then

            ElseIf optConsiderarDados(0).Value = True Then

                strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".idTipoRegistro = " & 0

            ElseIf optConsiderarDados(1).Value = True Then

                strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".idTipoRegistro = " & 5

            Else
                strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".idTipoRegistro = 0"
            End If


            ' With chkImprimeLDO in LDO, the value set is itself a union: LDO values grouped on
            ' all their columns, followed by PPA values for years after the reference year under
            ' the PPA suffix.
            If glbModuloLDO AndAlso chkImprimeLDO.Value = vbChecked Then


                strSelectGeral = strSelectGeral & "              Group by "
                strSelectGeral = strSelectGeral & "                 cdNaturezaDespesa , "
                strSelectGeral = strSelectGeral & "                       DtAnoExercicio, "
                strSelectGeral = strSelectGeral & "                       nrVersao,   cdOrgao  , cdUnidade,   cdDepartamento , cdPrograma   , cdDestino ,  cdProjetoAtividade   , cdSubProjetoSubAtividade    , DtMovimento  , cdCategoria  , Valor  , cdFuncao  ,  cdSubFuncao    , cdUnidadeGestora   , nrFundamentoLegal  , idFundamentoLegal  , idOperacao   , cdFonteRecurso  , idTipoRegistro  , nrVersaoOrigem   "
                If glfdtAno1 >= 2010 Then
                    strSelectGeral = strSelectGeral & "                        , cdUGClassificacaoInstitucional  "
                Else
                    If glbModuloPPA Then strSelectGeral = strSelectGeral & "                      ,  cdUnidadeGestora "
                    If glbModuloLDO Then strSelectGeral = strSelectGeral & "                        ,  cdChavePrimaria "
                End If

                ' PPA value branch. As in the LDO branch, the 2=3 condition empties it when origin
                ' of resources is requested.
                strSelectGeral = strSelectGeral & "            UNION ALL " & " Select "
                strSelectGeral = strSelectGeral & "                 cdNaturezaDespesa , DtAnoExercicio,   nrVersao,   cdOrgao  , cdUnidade,   cdDepartamento , cdPrograma   , cdDestino ,  cdProjetoAtividade   , cdSubProjetoSubAtividade    , DtMovimento  , cdCategoria  , Valor  , cdFuncao  ,  cdSubFuncao    , cdUnidadeGestora   , nrFundamentoLegal  , idFundamentoLegal  , idOperacao   , cdFonteRecurso  , idTipoRegistro  , nrVersaoOrigem  "
                If glfdtAno1 >= 2010 Then
                    strSelectGeral = strSelectGeral & "                       , cdUGClassificacaoInstitucional "
                Else
                    strSelectGeral = strSelectGeral & "                       , cdUnidadeGestora "
                End If
                strSelectGeral = strSelectGeral & "              FROM queryPPAValor" & strViewsVersaoPPA

                If chkImprimirOrigemRecursos.Value = vbChecked Then
                    strSelectGeral = strSelectGeral & "           WHERE 2=3 "
                    strSelectGeral = strSelectGeral & "           AND queryPPAValor" & strViewsVersaoPPA & ".dtanoexercicio > " & Val(mskDtReferencia.Text)
                Else
                    strSelectGeral = strSelectGeral & "           WHERE queryPPAValor" & strViewsVersaoPPA & ".dtanoexercicio > " & Val(mskDtReferencia.Text)
                End If

                If optPosicaoInicialEspecificaAtual(1).Value = True AndAlso chkListarDadosAcumulados.Value = vbChecked Then

                ElseIf optConsiderarDados(0).Value = True Then

                    strSelectGeral = strSelectGeral & "           AND queryPPAValor" & strViewsVersaoPPA & ".idTipoRegistro =  " & 0

                ElseIf optConsiderarDados(1).Value = True Then

                    strSelectGeral = strSelectGeral & "           AND queryPPAValor" & strViewsVersaoPPA & ".idTipoRegistro =  " & 5

                Else

                    strSelectGeral = strSelectGeral & "           AND queryPPAValor" & strViewsVersaoPPA & ".idTipoRegistro =  0"

                End If
                strSelectGeral = strSelectGeral & "              Group by "
                strSelectGeral = strSelectGeral & "                 cdNaturezaDespesa , "
                strSelectGeral = strSelectGeral & "                       DtAnoExercicio, "
                strSelectGeral = strSelectGeral & "                       nrVersao,   cdOrgao  , cdUnidade,   cdDepartamento , cdPrograma   , cdDestino ,  cdProjetoAtividade   , cdSubProjetoSubAtividade    , DtMovimento  , cdCategoria  , Valor  , cdFuncao  ,  cdSubFuncao    , cdUnidadeGestora   , nrFundamentoLegal  , idFundamentoLegal  , idOperacao   , cdFonteRecurso  , idTipoRegistro  , nrVersaoOrigem   "
                If glfdtAno1 >= 2010 Then
                    strSelectGeral = strSelectGeral & "                        , cdUGClassificacaoInstitucional  "
                Else
                    If glbModuloLDO Then strSelectGeral = strSelectGeral & "                        ,  cdChavePrimaria "
                End If


                ' The union is aliased with the LDO value-view name plus suffix, so the ON and AND
                ' conditions written for queryLDOValor apply to it unchanged.
                strSelectGeral = strSelectGeral & "           ) queryLDOValor" & strViewsVersao & "  "
            Else
                strSelectGeral = strSelectGeral & "           ) " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & " "
            End If

            ' The join starts on the plan key for PPA, and for LDO up to 2009. LDO after 2009
            ' starts on the year column instead. The ANDs that follow add the organisational,
            ' program, action, year, function and subfunction columns.
            If glbModuloPPA Then
                strSelectGeral = strSelectGeral & "        ON     queryPPAValor" & strViewsVersao & ".cdChavePrimaria = def.cdChavePrimaria "
            ElseIf glbModuloLDO Then

                If Val(mskDtReferencia.Text) > 2009 Then
                    If chkImprimeLDO.Value = vbChecked Then
                        strSelectGeral = strSelectGeral & "        ON     queryLDOValor" & strViewsVersao & ".dtAnoExercicio = def.dtAnoExercicio "
                    Else
                        strSelectGeral = strSelectGeral & "        ON     queryLDOValor" & strViewsVersao & ".dtAnoReferencia = def.dtAnoReferencia "
                    End If

                Else
                    strSelectGeral = strSelectGeral & "        ON     queryLDOValor" & strViewsVersao & ".cdChavePrimaria = def.cdChavePrimaria "
                End If

            End If

            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdOrgao = def.cdOrgao "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdUnidade = def.cdUnidade "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdDepartamento = def.cdDepartamento "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdPrograma = def.cdPrograma "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdDestino = def.cdDestino "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdProjetoAtividade = def.cdProjetoAtividade "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdSubprojetoSubatividade = def.cdSubprojetoSubatividade "
            ''RETIRA A JUNCAO DO VALOR COM A DEFINICAO PELA VERSAO POIS NA IMPORTACAO DO PPA A VERSAO NAO VEM

            If glbModuloLDO Then
                If chkImprimeLDO.Value = vbChecked Then

                    ' The year key mirrors the module and reference-year choice made for the
                    ' SELECT and pivot columns.
                    strSelectGeral = strSelectGeral & "           AND queryLDOValor" & strViewsVersao & ".DtAnoExercicio =  def.DtAnoExercicio"
                ElseIf Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "           AND queryLDOValor" & strViewsVersao & ".dtAnoReferencia =  def.dtAnoReferencia"
                Else
                    strSelectGeral = strSelectGeral & "           AND queryLDOValor" & strViewsVersao & ".dtAnoExercicio =  def.dtAnoExercicio"
                End If

            Else
                strSelectGeral = strSelectGeral & "           AND queryPPAValor" & strViewsVersao & ".DtAnoExercicio =  def.DtAnoExercicio"
            End If
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdFuncao = def.cdFuncao "
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".cdSubFuncao = def.cdSubFuncao "
            ' Deleted value rows (idOperacao 'E') are excluded inside the ON clause. They only
            ' blank out the value of a definition; the definition itself stays in the result.
            strSelectGeral = strSelectGeral & "           AND " & IIf(glbModuloLDO, "queryLDOValor", "queryPPAValor") & strViewsVersao & ".idOperacao <> 'E' "

            ' strFiltroPeriodo and the Def conditions below go into the same ON clause, after the
            ' value-side conditions, which is why each one begins with AND.
            strSelectGeral = strSelectGeral & strFiltroPeriodo

            ' Plan-key condition on Def: always applied for PPA, and for LDO only when the
            ' reference year is 2009 or earlier.
            If glbModuloPPA Then
                strSelectGeral = strSelectGeral & "           AND Def.cdChavePrimaria = " & Val(ocxcdChavePrimaria.Text)
            Else
                If glbModuloLDO = True AndAlso Val(mskDtReferencia.Text) <= 2009 Then
                    strSelectGeral = strSelectGeral & "           AND Def.cdChavePrimaria = " & Val(ocxcdChavePrimaria.Text)
                End If
            End If

            If glbModuloLDO Then


                If chkImprimeLDO.Value = vbChecked Then
                    ' Year range from glfdtAno1 to glfdtAno4 on Def. It uses dtAnoReferencia for
                    ' LDO after 2009 unless chkImprimeLDO is ticked.
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio >= " & glfdtAno1
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio <= " & glfdtAno4

                ElseIf Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoReferencia >= " & glfdtAno1
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoReferencia <= " & glfdtAno4
                Else
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio >= " & glfdtAno1
                    strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio <= " & glfdtAno4
                End If


            Else
                strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio >= " & glfdtAno1
                strSelectGeral = strSelectGeral & "           AND Def.dtAnoExercicio <= " & glfdtAno4
            End If

            ' Same idTipoRegistro rule as for the value set, now applied to Def. The empty first
            ' branch leaves accumulated listings unfiltered.
            If optPosicaoInicialEspecificaAtual(1).Value AndAlso chkListarDadosAcumulados.Value = vbChecked Then
            ElseIf optConsiderarDados(0).Value = True Then

                strSelectGeral = strSelectGeral & " AND Def.idTipoRegistro = " & 0

            ElseIf optConsiderarDados(1).Value = True Then

                strSelectGeral = strSelectGeral & " AND Def.idTipoRegistro = " & 5

            Else
                strSelectGeral = strSelectGeral & " AND Def.idTipoRegistro = 0"
            End If

            ' When a UG group is typed and the group is not consolidated, the UG column (the
            ' classification from 2010, the unidade gestora before) must be in the list from
            ' inGrupoUnidadeGestora, which is pasted as is after IN.
            If mskcdGrupoUG.Text <> "" Then
                If Not clsPPAGrupoUnidadeGestora.Consolidado Then
                    If glfdtAno1 >= 2010 Then
                        strSelectGeral = strSelectGeral & "        AND Def.cdUGClassificacaoInstitucional in " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                    Else
                        strSelectGeral = strSelectGeral & "        AND Def.cdUnidadeGestora in " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                End If
            End If

            ' Closes the middle query; the outer layer of strSelectGeral aggregates over DefBase.
            strSelectGeral = strSelectGeral & "     ) DefBase"

            ' The outer GROUP BY reuses locStrGroupby without the 'as cdNaturezaDespesa' alias,
            ' since a column alias cannot stand in a GROUP BY list. It then adds the UG, year,
            ' version and key columns that match the SELECT list built above.
            strSelectGeral = strSelectGeral & " group by " & Replace(locStrGroupby, "as cdNaturezaDespesa", "", , , vbTextCompare) & " , "
            If glfdtAno1 >= 2010 Then
                strSelectGeral = strSelectGeral & " cdUGClassificacaoInstitucional, "
            Else
                strSelectGeral = strSelectGeral & " cdUnidadeGestora, "
            End If
            If glbModuloLDO Then
                If chkImprimeLDO.Value = vbChecked Then
                    strSelectGeral = strSelectGeral & "dtAnoExercicio, nrVersao "
                    If glfdtAno1 < 2010 Then
                        strSelectGeral = strSelectGeral & ", cdChavePrimaria"
                    End If
                ElseIf Val(mskDtReferencia.Text) > 2009 Then
                    strSelectGeral = strSelectGeral & "dtAnoReferencia , nrVersao "
                Else
                    strSelectGeral = strSelectGeral & "cdChavePrimaria , dtAnoExercicio, nrVersao "
                End If

            Else
                strSelectGeral = strSelectGeral & "cdChavePrimaria , dtAnoExercicio, nrVersao "
            End If

            glbSQL = ""

            ''*******************************************************
            ''Aqui o codigo eh alterado para trocar o "0" (zero) do
            ''valor completo da Natureza de Despesa do 3o. Nivel para o
            ''valor real dos SubItens
            ''Isto eh feito com a montagem de um string de replace
            ''entre o valor completo e o valor real dos SubItens quando
            ''estes sao passados para o usuario...
            Dim stringreplace As String

            ' stringreplace only matters when chkImprimeLDO is ticked in LDO. There it becomes the
            ' column list of an extra outer layer named teste.
            stringreplace = ""

            If chkImprimeLDO.Value = vbChecked AndAlso glbModuloLDO Then

                ''*************************************************************
                ''Eh montado o SELECT PRINCIPAL que ira' retornar os dados
                ''para o usuario, apos montados os vetores de campos do Select,
                ''Group by, Where e Order by

                stringreplace = locStrGroupby
                ' Each group key is swapped for its teste column plus description; cdPrograma, for
                ' example, becomes Teste.cdPrograma, Teste.dsPrograma. The swaps run one after
                ' another on the growing string and ignore case.
                stringreplace = Replace(stringreplace, "Left(cdNaturezaDespesa,12) + REPLICATE ('0' , " & intTamMascaraNaturezaQuebra & " - 12)                    as cdNaturezaDespesa", "Teste.cdNaturezaDespesa, Teste.dsNaturezaDespesa ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "CdOrgaoFormatado", "Teste.CdOrgaoFormatado, Teste.dsOrgaoUnidade", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "cdUnidadeFormatada", "Teste.cdUnidadeFormatada, Teste.dsUnidade", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "cdfuncao", "Teste.cdfuncao, Teste.DsFuncao ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "CdSubFuncao", "Teste.CdSubFuncao, Teste.dsSubFuncao ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "cdPrograma", "Teste.cdPrograma, Teste.dsPrograma ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "Acao", "Teste.cdAcao, Teste.dsProjetoAtividade ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "cdFonteRecurso", "Teste.cdFonteRecurso, Teste.dsFonteRecurso ", , , vbTextCompare)
                stringreplace = Replace(stringreplace, "cdDepartamentoFormatado", "Teste.cdDepartamentoFormatado, Teste.dsDepartamento", , , vbTextCompare)

                ' Opens the extra layer. The eight year columns are repeated as plain columns, and
                ' the layer is closed with ') teste' further down.
                glbSQL = glbSQL & " SELECT " & stringreplace
                glbSQL = glbSQL & ",  Ano1P, Ano1V, Ano2P, Ano2V ,"
                glbSQL = glbSQL & "  Ano3P, Ano3V, Ano4P, Ano4V FROM ("

            End If

            ' The report query itself: the SELECT fragments from the combos, followed by the eight
            ' year totals summed over each group.
            glbSQL = glbSQL & "SELECT " & locCamposSelect

            glbSQL = glbSQL & " SUM(Ano1P) as Ano1P, SUM(Ano1v) as Ano1V, SUM(Ano2P) as Ano2P, SUM(Ano2v) as Ano2V ,"
            glbSQL = glbSQL & " SUM(Ano3P) as Ano3P, SUM(Ano3v) as Ano3V, SUM(Ano4P) as Ano4P, SUM(Ano4v) as Ano4V "

            ' strSelectGeral becomes the derived table DEF, which every description join below
            ' refers to.
            glbSQL = glbSQL & " FROM (" & strSelectGeral & ") DEF"

            ' Each description join is added only if its key text occurs in locStrGroupby, using a
            ' case-insensitive InStr. This is the same text that decided which columns were
            ' selected, so an unused break gets no join.
            If InStr(1, locStrGroupby, "CdOrgaoFormatado", vbTextCompare) > 0 Then
                glbSQL = glbSQL & " LEFT JOIN (SELECT "
                glbSQL = glbSQL & " left("
                glbSQL = glbSQL & "   right('000' +cast(cdOrgao as varchar) ,2)"
                glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "')"
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                glbSQL = glbSQL & " , 15) as ClassificacaoInstitucional, "
                glbSQL = glbSQL & " * "
                ' Org is read from queryPPAOrgaoUnidade under the same suffix and keyed by the
                ' same ClassificacaoInstitucional expression as the inner query, so the two
                ' strings compare equal.
                glbSQL = glbSQL & " FROM queryPPAOrgaoUnidade" & strViewsVersao & " ) Org ON ("

                glbSQL = glbSQL & " Def.CdOrgaoFormatado = Org.ClassificacaoInstitucional "

                If glbModuloLDO Then
                    ' Before 2010 (the typed reference year in LDO, glfdtAno1 in PPA), the
                    ' organisation rows must also match the key, the exercise year and the
                    ' version. The UNI and DEP joins below apply the same rule.
                    If Val(mskDtReferencia.Text) < 2010 Then
                        glbSQL = glbSQL & " AND Org.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND Org.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND Org.nrVersao = Def.nrVersao "
                    End If
                Else
                    If glfdtAno1 < 2010 Then
                        glbSQL = glbSQL & " AND Org.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND Org.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND Org.nrVersao = Def.nrVersao "
                    End If
                End If

                glbSQL = glbSQL & " ) "
            End If

            If InStr(1, locStrGroupby, "cdUnidadeFormatada", vbTextCompare) > 0 Then
                glbSQL = glbSQL & " LEFT JOIN (SELECT "
                glbSQL = glbSQL & " left("
                glbSQL = glbSQL & "   right('000' +cast(cdOrgao as varchar) ,2)"
                glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "')"
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                glbSQL = glbSQL & " , 15) as ClassificacaoInstitucional, "
                glbSQL = glbSQL & " * "
                glbSQL = glbSQL & " FROM queryPPAOrgaoUnidade" & strViewsVersao & " ) UNI ON ("

                glbSQL = glbSQL & " Def.cdUnidadeFormatada = UNI.ClassificacaoInstitucional "

                If glbModuloLDO Then
                    If Val(mskDtReferencia.Text) < 2010 Then
                        glbSQL = glbSQL & " AND Uni.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND Uni.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND Uni.nrVersao = Def.nrVersao "
                    End If
                Else
                    If glfdtAno1 < 2010 Then
                        glbSQL = glbSQL & " AND Uni.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND Uni.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND Uni.nrVersao = Def.nrVersao "
                    End If
                End If

                glbSQL = glbSQL & " ) "
            End If

            If InStr(1, locStrGroupby, "cdDepartamentoFormatado", vbTextCompare) > 0 Then
                glbSQL = glbSQL & " LEFT JOIN (SELECT "
                glbSQL = glbSQL & " left("
                glbSQL = glbSQL & "   right('000' +cast(cdOrgao as varchar) ,2)"
                glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdUnidade as varchar) , " & glbTamMascaraUnidade & ") ,'." & String6(glbTamMascaraUnidade, "0") & "' , '" & String6(glbTamMascaraUnidade + 1, " ") & "')"
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & "   +replace('.' + right('0000' +cast(cdDepartamento as varchar) , " & glbTamMascaraDepartamento & ") ,'." & String6(glbTamMascaraDepartamento, "0") & "' , '" & String6(glbTamMascaraDepartamento + 1, " ") & "') "
                End If
                glbSQL = glbSQL & " , 15) as ClassificacaoInstitucional, "
                glbSQL = glbSQL & " * "
                glbSQL = glbSQL & " FROM queryPPAOrgaoUnidade" & strViewsVersao & " ) DEP ON ("

                glbSQL = glbSQL & " Def.cdDepartamentoFormatado = DEP.ClassificacaoInstitucional "

                If glbModuloLDO Then
                    If Val(mskDtReferencia.Text) < 2010 Then
                        glbSQL = glbSQL & " AND DEP.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND DEP.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND DEP.nrVersao = Def.nrVersao "
                    End If
                Else
                    If glfdtAno1 < 2010 Then
                        glbSQL = glbSQL & " AND DEP.cdChavePrimaria = Def.cdChavePrimaria "
                        glbSQL = glbSQL & " AND DEP.dtExercicio = Def.dtAnoExercicio "
                        glbSQL = glbSQL & " AND DEP.nrVersao = Def.nrVersao "
                    End If
                End If
                glbSQL = glbSQL & " ) "


            End If

            If InStr(1, locStrGroupby, "cdfuncao", vbTextCompare) > 0 Then

                ''********************************************************************
                ''ALTERAÇÃO TEMPORARIA, ATÉ TERMINAR DE ATUALIZAÇÃO DAS VERSÕES ASSIM QUE AJUSTADA MUDAR PARA ALTERAR PARA NRVERSÃO
                glbSQL = glbSQL & " LEFT JOIN QueryFuncao Fun on (Fun.cdFuncao = Def.cdfuncao and fun.idPortaria42 = 2)"

            End If

            ' Subfunction descriptions are looked up in QueryPrograma, matching its cdprograma
            ' against the subfunction code under the same idPortaria42 filter.
            If InStr(1, locStrGroupby, "CdSubFuncao", vbTextCompare) > 0 Then
                ''********************************************************************
                ''ALTERAÇÃO TEMPORARIA, ATÉ TERMINAR DE ATUALIZAÇÃO DAS VERSÕES ASSIM QUE AJUSTADA MUDAR PARA ALTERAR PARA NRVERSÃO
                glbSQL = glbSQL & " LEFT JOIN QueryPrograma Sub on (sub.cdprograma = def.cdsubfuncao and sub.idPortaria42 = 2)"

            End If

            If InStr(1, locStrGroupby, "cdPrograma", vbTextCompare) > 0 Then
                ' Program descriptions are matched on cdPrograma alone within the suffixed program
                ' view.
                glbSQL = glbSQL & " LEFT JOIN queryPPAPrograma" & strViewsVersao & " Prog ON (Prog.cdPrograma = Def.cdPrograma)"
            End If

            If InStr(1, locStrGroupby, "Acao", vbTextCompare) > 0 Then
                ' The action row is found by its key and by rebuilding the same 9-character
                ' destino.projeto.subprojeto text used for Def.acao. The key compared is 0 when
                ' glfdtAno1 is after 2009; otherwise it is the typed plan key.
                glbSQL = glbSQL & " LEFT JOIN queryPPAProjetoAtividade" & strViewsVersao & " Acao on ( Acao.cdChavePrimaria = "

                If glfdtAno1 > 2009 Then
                    glbSQL = glbSQL & " 0 "
                Else : glbSQL = glbSQL & Val(ocxcdChavePrimaria.Text)
                End If

                glbSQL = glbSQL & "               AND left ( "
                glbSQL = glbSQL & "                            cast ( Acao.cdDestino as VARCHAR ) + cast ('.' as varchar) "
                glbSQL = glbSQL & "                   + right( cast ('000' as varchar) + cast (Acao.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) "
                glbSQL = glbSQL & "                   + right( cast ('000' as varchar) + cast (Acao.cdSubprojetoSubatividade as varchar), 3) "
                glbSQL = glbSQL & "                        , 9) = def.acao ) "

            End If

            ''O comando LEFT JOIN para obter a descricao da variavel 'Natureza' (cdNaturezaDespesa) somente podera'
            ''ser montado se o vetor de agrupamento (grade de totalizacao) tiver essa varivel implicita, se ela nao
            ''vier no vetor agrupamento (grade de totalizacao) nao existe forma de obter a descricao, pois nao a
            ''relacao de com qual das naturezas (detalhamento das despesas) o usuario desejou montar os dados do relatorio

            If InStr(1, locStrGroupby, "cdNaturezaDespesa", vbTextCompare) > 0 Then
                ' Nature catalogue for the last plan year. Its dotted codes are stripped of dots
                ' so they compare with the padded key built in locStrGroupby.
                glbSQL = glbSQL & " LEFT JOIN FC_PPANaturezaDespesa(" & glfdtAno4 & ") AS Natureza on Def.cdNaturezaDespesa = REPLACE(Natureza.cdNaturezaDespesa,'.','') "
            End If

            ' Source-of-resources catalogue for glfdtAno4, matched on the code that the inner
            ' query cast to VARCHAR.
            If InStr(1, locStrGroupby, "cdFonteRecurso", vbTextCompare) > 0 Then
                ''***********************************************************************************
                '' ALTERACAO TMPORARIA, ATE QUE AS TRATATIVAS DE VERSOES ESTEJMA ATUALIZADAS PARA OS CADASTROS
                ''ATUALIZADOS, ASSIM QUE CONCRETIZADO OS NRVERSOES DEVERAO SER IMPLEMENTADOS DAQUI...
                glbSQL = glbSQL & " LEFT JOIN FC_PPAFonteRecurso(" & glfdtAno4 & ") FonteRecurso on fonterecurso.cdfonterecurso = Def.cdfonterecurso "

            End If

            ''***************************************************************************
            ''Esta atribuicao aqui eh necessaria para que o programa "retire" a palavra
            ''"AS cdOrgaoFormatado" do meio do codigo para que o programa definido no
            ''SQL do banco de dados que vai rodar as quebras, nao fique confuso e possa
            ''achar os campos que deverao ser usados nas totalizacoes...
            locCamposSelect = Replace(locCamposSelect, "as cdOrgaoFormatado", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdUnidadeFormatada", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as CdDepartamentoFormatado", "", , , vbTextCompare)

            ' For example, "COALESCE(Def.cdfuncao, 'Sem código') as cdfuncao," becomes
            ' "COALESCE(Def.cdfuncao, 'Sem código') ,", an expression that can serve as both a
            ' group key and a sort key. The comparison ignores case.
            locCamposSelect = Replace(locCamposSelect, "as dsOrgaoUnidade", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdFuncao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsFuncao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdPrograma", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsPrograma", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as CdSubFuncao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsSubFuncao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdAcao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsProjetoAtividade", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsDetAcao", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdNaturezaDespesa", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsNaturezaDespesa", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as cdFonteRecurso", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsFonteRecurso", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsUnidade", "", , , vbTextCompare)
            locCamposSelect = Replace(locCamposSelect, "as dsDepartamento", "", , , vbTextCompare)

            glbSQL = glbSQL & " WHERE "
            ' Row filter on DEF before the final grouping. With a nature or source break, only the
            ' P totals are tested, and locSelecionouNatureza also keeps rows with a non-empty
            ' nature code. Otherwise a row stays if any P or V total is positive, so rows whose
            ' totals are all zero or negative are dropped.
            If locPossuiNaturezaFiltro Then
                If locSelecionouNatureza Then
                    glbSQL = glbSQL & " def.cdNaturezaDespesa <> '' or Ano1P > 0 OR Ano2P  > 0 OR Ano3P  > 0 OR Ano4P  > 0 "
                Else
                    glbSQL = glbSQL & " Ano1P > 0 OR Ano2P  > 0 OR Ano3P  > 0 OR Ano4P  > 0 "
                End If

            Else
                glbSQL = glbSQL & "  Ano1P  > 0 OR Ano1V  > 0 OR Ano2P  > 0 OR Ano2V  > 0 OR Ano3P  > 0 OR Ano3V  > 0 OR Ano4P  > 0 OR Ano4V  > 0  "
            End If

            ' The GROUP BY reuses the alias-free SELECT list without its trailing comma. Trim runs
            ' first so that the comma is the last character removed.
            glbSQL = glbSQL & " group BY " & Strings.Left(Trim(locCamposSelect), (Len6(Trim(locCamposSelect)) - 1))

            If chkImprimeLDO.Value = vbChecked AndAlso glbModuloLDO Then

                ''*************************************************************
                ''Eh montado o SELECT PRINCIPAL que ira' retornar os dados
                ''para o usuario, apos montados os vetores de campos do Select,
                ''Group by, Where e Order by
                glbSQL = glbSQL & "  ) teste"
                ' The teste layer groups on the swapped column list plus the eight totals
                ' themselves, then sorts by that list.
                glbSQL = glbSQL & " group BY " & Strings.Left(stringreplace, Len6(stringreplace) - 1) & ", Ano1P ,Ano1V ,Ano2P ,Ano2V ,Ano3P ,Ano3V ,Ano4P ,Ano4V "
                glbSQL = glbSQL & " ORDER BY " & Strings.Left(stringreplace, Len6(stringreplace) - 1)

            Else

                ' The sort order equals the break order of the combos. The two characters removed
                ' are the blank and comma left where the last alias was stripped.
                glbSQL = glbSQL & " ORDER BY " & Strings.Left(locCamposSelect, Len6(locCamposSelect) - 2)
            End If

        End With

        ' Runs the report on the PA ODBC connection. The view removal, cursor reset and
        ' sbbButtonBar_Limpa below run only when supConsultaSQL returns True.
        If supConsultaSQL(glbSQL, , glbDataBasePAODBC, snpRelatorio) Then


            If snpRelatorio.EOF Then
                snpRelatorio.Close()
                supSMsgBox("Não existem registros a serem impressos!", MB_EXCLAMATION)

            Else
                ' A new container is filled from snpRelatorio on each run, and the recordset is
                ' moved back to its first row after loading.
                locRelatorioContainer = New clsContainer
                locRelatorioContainer.LoadFromRecordset(snpRelatorio, False)
                snpRelatorio.MoveFirst()

                ' Imprime is disabled while the report is produced; sbbButtonBar_Limpa runs right
                ' after printing.
                sbbButtonBar.ButtonEnabled("Imprime") = False

                ''Seta o valor das variaveis implicitas que serao mostradas no RODAPE do RELATORIO
                locNmroPagina = 1

                ''Call Impressão do Relatorio
                Call subImprimePPA()

            End If

            ' The view suffix goes to the LDO or PPA removal routine whether or not any rows were
            ' found.
            Select Case glbModuloLDO
                Case True : subExcluiViewsLDO(strViewsVersao)
                Case Else : subExcluiViewsPPA(strViewsVersao)
            End Select

            Screen6.MousePointer = vbNormal
            sbbButtonBar_Limpa()
        End If


        ' Normal exit, which keeps execution out of the LogError block.
        Exit Sub

LogError:

        ' Error path: the cursor returns to normal, the message comes from
        ' supRetornaErroTraduzido(Err), and supXLSFinalizaRelatorio is called with
        ' glbQuebraPagina. The handler then ends without calling sbbButtonBar_Limpa.
        Screen6.MousePointer = vbNormal
        Call supSMsgBox(supRetornaErroTraduzido(Err), MB_CRITICAL)
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False)

    End Sub

End Class
