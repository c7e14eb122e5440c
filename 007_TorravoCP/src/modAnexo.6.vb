' Builds the row data for financial annex reports held in SULibrary containers. Each container row
' is keyed by group, subgroup and line type, and values are added to the matching row or a new row
' is inserted. subGeraGruposDestinacaoPlanoContas reads the configured destination groups from
' RelGrupoDestinacao and inserts one line per group plus a total line. It then runs the balance
' query built by funMontaSQLQuadroSuperavitDeficit once or twice, adding current and prior
' balances to each group, to the total and to parent groups. The SQL text and the database handles
' come from module-level globals such as glbSQL and glbDatabaseMvto.
Imports CP.Dominio
Imports CP.Aplicacao
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modAnexo

#Region "Estruturas Anexo 14"
    Friend Structure typCamposAtualizacao
        Public tpOrigem As enuCampoIdentificacao
        Public cdFonte As Double
        Public idFiltroAno As Short
        Public idTipoNivel As Short
        Public VariavelSistema As Integer
        Public dsConteudo As String
        Public vlResultado As Decimal
        Public nrLinha As Short
        Public nrColuna As Short
        Public tmFonte As Short
        Public dsLog As String
        ''' <summary>
        ''' VariantBool marshalling sends InserirLinha to unmanaged code as a two-byte VARIANT_BOOL,
        ''' where True is -1, instead of the default four-byte Win32 BOOL.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)>
        Public InserirLinha As Boolean
    End Structure
#End Region

#Region "Enumerations Anexo 14"
    ''' <summary>
    ''' The values are fixed explicitly from 1 to 7, so they stay stable when stored or compared as
    ''' plain integers.
    ''' </summary>
    Friend Enum enuItemDeducao
        enuDeducaoRenuncia = 1
        enuDeducaoRestituicao = 2
        enuDeducaoDescontosConcedidos = 3
        enuDeducaoFUNDEB = 4
        enuDeducaoCompensacoes = 5
        enuDeducaoRetificacoes = 6
        enuDeducaoOutrasDeducoes = 7
    End Enum
#End Region


#Region "Métodos Financeiro"
    ''' <summary>
    ''' Adds the four amounts to every container row whose cdGrupo, cdSubGrupo and TipoLinha all
    ''' match the parameters. If no row matches, it appends one row with the amounts as starting
    ''' values. Calling it twice with the same key therefore accumulates into a single line and does
    ''' not duplicate it.
    ''' </summary>
    Public Sub subTotalizaGrupoSubGrupoQDD(ByVal parCdGrupo As Short, _
                                        ByVal parCdSubGrupo As Short, _
                                        ByVal parValorAtual As Decimal, _
                                        ByVal parValorAnterior As Decimal, _
                                        ByVal parVlDeducaoAtu As Decimal, _
                                        ByVal parVlDeducaoAnt As Decimal, _
                                        ByVal parTipoLinha As Short, _
                                        ByVal parContainerDados As SULibrary.clsContainer)


        Dim blnEncontrouLinha As Boolean = False

        ' The whole container is scanned on each call, so the cost grows with the number of rows,
        ' and the cursor ends at EOF unless a row is inserted.
        parContainerDados.MoveFirst()
        Do While parContainerDados.EOF = False

            ' VB's And is not short-circuit, so all three fields are read for every row.
            If parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo And
               parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo And
               parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha Then

                If parCdGrupo = 1 And parCdSubGrupo = 3 And parTipoLinha = 2 Then
                    blnEncontrouLinha = blnEncontrouLinha
                End If

                ' The amounts are added to each matching row, not just the first. Duplicate keys
                ' already in the container would each receive the same amounts.
                parContainerDados.FieldByName("ValorAtual").AsCurrency = parContainerDados.FieldByName("ValorAtual").AsCurrency + parValorAtual
                parContainerDados.FieldByName("ValorAnterior").AsCurrency = parContainerDados.FieldByName("ValorAnterior").AsCurrency + parValorAnterior
                parContainerDados.FieldByName("VlQDDeducaoAtual").AsCurrency = parContainerDados.FieldByName("VlQDDeducaoAtual").AsCurrency + parVlDeducaoAtu
                parContainerDados.FieldByName("VlQDDeducaoAnt").AsCurrency = parContainerDados.FieldByName("VlQDDeducaoAnt").AsCurrency + parVlDeducaoAnt
                blnEncontrouLinha = True

            End If
            parContainerDados.MoveNext()
        Loop

        ' Example: a first call for group 1, subgroup 3, line type 2 with ValorAtual 100 inserts a
        ' row holding 100. A second call with 50 finds that row and raises it to 150.
        If blnEncontrouLinha = False Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo
            parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo
            parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha
            parContainerDados.FieldByName("ValorAtual").AsCurrency = parValorAtual
            parContainerDados.FieldByName("ValorAnterior").AsCurrency = parValorAnterior
            parContainerDados.FieldByName("VlQDDeducaoAtual").AsCurrency = parVlDeducaoAtu
            parContainerDados.FieldByName("VlQDDeducaoAnt").AsCurrency = parVlDeducaoAnt
        End If

    End Sub
    ''' <summary>
    ''' Returns "(+)" for 1 and "(-)" for 2. Any other value leaves the result unassigned, so the
    ''' function returns Nothing.
    ''' </summary>
    Public Function funGetTipoOperacao(ByVal parIdOperacao As Short) As String

        Select Case parIdOperacao
            Case 1
                funGetTipoOperacao = "(+)"
            Case 2
                funGetTipoOperacao = "(-)"
        End Select

    End Function
    ''' <summary>
    ''' Maps item codes 1 to 5 to their description labels.
    ''' </summary>
    Public Function funGetDescricaoItem(ByVal paridItem As Short) As String

        Select Case paridItem
            Case 1
                funGetDescricaoItem = "Receita"
            Case 2
                funGetDescricaoItem = "Despesa"
            Case 3
                funGetDescricaoItem = "Contabilidade"
            Case 4
                funGetDescricaoItem = "Restos a Pagar"
            Case 5
                funGetDescricaoItem = "SQL"
            ' Unknown codes yield a single space rather than an empty string or Nothing.
            Case Else
                funGetDescricaoItem = " "
        End Select

    End Function

    ''' <summary>
    ''' Fills parContainerDestinacao with one line per destination group configured for
    ''' parCdRelatorio, plus a TOTAL line. It then accumulates account balances into those lines.
    ''' The current balances always run. The prior balances run only when parExisteBaseAnterior is
    ''' True.
    ''' </summary>
    Public Sub subGeraGruposDestinacaoPlanoContas(parContainerDestinacao As SULibrary.clsContainer, pardtMesFinal As Date, parInUnidadeGestora As String, parBaseAtual As String, parBaseAnterior As String, Optional ByVal parExisteBaseAnterior As Boolean = True, Optional parCdRelatorio As enumCdRelatoriosLei4320 = enumCdRelatoriosLei4320.Todos)

        Dim rsRelGrupoDestinacao As DAORecordset
        Dim contadorLinha As String
        Dim icCampoSubTotal As New SULibrary.clsContainer
        Dim vlValorAtual, vlValorAnterior As Decimal

        Dim cdTipoVinculacao As Short

        ' contadorLinha is never changed afterwards, so each line's Texto is just the group
        ' description.
        contadorLinha = ""

        glbSQL = "SELECT cdGrupoDestinacao, dsGrupoDestinacao,"
        glbSQL = glbSQL & " idGrupoDestinacao, idOrdenacao, idOutrasDestinacao, cdTipoVinculacao "
        glbSQL = glbSQL & "FROM RelGrupoDestinacao "
        glbSQL = glbSQL & "WHERE cdRelatorio = " & CInt(parCdRelatorio)
        ' Only configuration rows with TipoGeracao 2 are read.
        glbSQL = glbSQL & "  AND TipoGeracao = " & 2 & " "
        glbSQL = glbSQL & "ORDER BY idOrdenacao, idGrupoDestinacao "

        ' If the recordset cannot be opened, the mouse pointer is reset and nothing is added to
        ' the container.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsRelGrupoDestinacao) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            rsRelGrupoDestinacao.Close()
            Exit Sub
        End If
        ' An empty configuration is an error, raised before any line is inserted.
        If rsRelGrupoDestinacao.EOF Then
            Err.Raise(1, , "Não existe Destinação de Recursos configurados para os níveis contábeis do Balanço Patrimonial.", vbExclamation)
        End If
        ' The configuration is copied into an in-memory container so it can be searched with
        ' Locate later. This also frees rsRelGrupoDestinacao to be reused for the balance queries.
        icCampoSubTotal.LoadFromRecordset(rsRelGrupoDestinacao, False)
        rsRelGrupoDestinacao.Close()
        icCampoSubTotal.OrderBy("idOrdenacao,idGrupoDestinacao")
        icCampoSubTotal.MoveFirst()
        cdTipoVinculacao = icCampoSubTotal.FieldByName("cdTipoVinculacao").AsInteger
        Do While icCampoSubTotal.EOF = False
            parContainerDestinacao.Insert()
            ' Every row built here uses group 95, with the destination code as the subgroup. Later
            ' totalling finds each line by that pair and line type 2.
            parContainerDestinacao.FieldByName("cdGrupo").AsInteger = 95
            parContainerDestinacao.FieldByName("cdSubGrupo").AsInteger = icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger
            parContainerDestinacao.FieldByName("Texto").AsString = contadorLinha & icCampoSubTotal.FieldByName("dsGrupoDestinacao").AsString
            parContainerDestinacao.FieldByName("TipoLinha").AsInteger = 2
            parContainerDestinacao.FieldByName("idOrdenacao").AsInteger = icCampoSubTotal.FieldByName("idOrdenacao").AsInteger
            parContainerDestinacao.FieldByName("idGrupoDestinacao").AsInteger = icCampoSubTotal.FieldByName("idGrupoDestinacao").AsInteger
            parContainerDestinacao.FieldByName("idOutrasDestinacao").AsInteger = icCampoSubTotal.FieldByName("idOutrasDestinacao").AsInteger


            icCampoSubTotal.MoveNext()
        Loop

        Dim objParam As New clsParametrosPL
        ' Parameter validity is loaded as of 1 January of the year of pardtMesFinal.
        objParam.CarregaVigencia("01/01/" & Year(pardtMesFinal))
        Dim objDetalhamento = objParam.DetalhamentoObrigatoriaFuncionalidade(2)

        ' The TOTAL line uses subgroup 241 and line type 3. Only its last argument depends on the
        ' report: 500 for Anexo14 and 0 otherwise.
        If parCdRelatorio = enumCdRelatoriosLei4320.Anexo14 Then
            subInsereLinhaBalancoFinan(95, 241, 0, 0, "TOTAL", 3, parContainerDestinacao, 500) 'Total Geral
        Else
            subInsereLinhaBalancoFinan(95, 241, 0, 0, "TOTAL", 3, parContainerDestinacao, 0) 'Total Geral
        End If

        parContainerDestinacao.OrderBy("idOrdenacao,CdSubGrupo")

        ' Pass 1 fills the current-period column from SaldoAtual. Pass 2, run only when a prior
        ' base exists, fills the prior-period column from SaldoAnterior. Both passes run the same
        ' query for the same month and units.
        For i As Short = 1 To 2

            If i = 1 Or parExisteBaseAnterior = True Then

                If Not supCreateRecordset(funMontaSQLQuadroSuperavitDeficit(eTipoAgrupamentoQuadroSuperavitDeficit.eAplicacao, Month(pardtMesFinal), parInUnidadeGestora, enuAnexosTipoGeracao.eGeracaoXML, parCdRelatorio), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsRelGrupoDestinacao) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    ' A failed query returns early, keeping any totals already added in pass 1.
                    Exit Sub
                End If

                Do While rsRelGrupoDestinacao.EOF = False

                    ' Locate moves icCampoSubTotal onto the matching group, which is why the
                    ' cdGrupoDestinacao checks below read that group's code. Rows whose group is
                    ' not configured are skipped.
                    If icCampoSubTotal.Locate("cdGrupoDestinacao", rsRelGrupoDestinacao("cdGrupoDestinacao").Value) Then
                        If i = 1 Then
                            ' A NULL balance counts as zero. The other column gets zero so that
                            ' each pass touches only its own period.
                            vlValorAtual = If(IsNull(rsRelGrupoDestinacao("SaldoAtual").Value), 0, rsRelGrupoDestinacao("SaldoAtual").Value)
                            vlValorAnterior = 0
                        Else
                            vlValorAtual = 0
                            vlValorAnterior = If(IsNull(rsRelGrupoDestinacao("SaldoAnterior").Value), 0, rsRelGrupoDestinacao("SaldoAnterior").Value)
                        End If

                        ' Each balance goes to its own group line and to the TOTAL line (241, line
                        ' type 3).
                        subTotalizaGrupoSubGrupo(95, CShort(rsRelGrupoDestinacao("cdGrupoDestinacao").Value), vlValorAtual, vlValorAnterior, 2, parContainerDestinacao, 0, 0)
                        subTotalizaGrupoSubGrupo(95, 241, vlValorAtual, vlValorAnterior, 3, parContainerDestinacao, 0, 0)

                        If glbExercicio >= 2019 Then
                            If icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger = 302 Or icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger = 303 Then
                                subTotalizaGrupoSubGrupo(95, 301, vlValorAtual, vlValorAnterior, 2, parContainerDestinacao, 0, 0)
                            End If

                            If icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger >= 305 And icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger <= 352 Then
                                subTotalizaGrupoSubGrupo(95, 304, vlValorAtual, vlValorAnterior, 2, parContainerDestinacao, 0, 0)
                            End If
                        Else
                            If icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger = 202 Then
                                subTotalizaGrupoSubGrupo(95, 201, vlValorAtual, vlValorAnterior, 2, parContainerDestinacao, 0, 0)
                            End If

                            If icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger >= 204 And icCampoSubTotal.FieldByName("cdGrupoDestinacao").AsInteger <= 240 Then
                                subTotalizaGrupoSubGrupo(95, 203, vlValorAtual, vlValorAnterior, 2, parContainerDestinacao, 0, 0)
                            End If
                        End If

                    End If

                    rsRelGrupoDestinacao.MoveNext()
                Loop

                rsRelGrupoDestinacao.Close()
            End If
        Next

        ' The final order follows the configured order and group id, not the subgroup order used
        ' while totalling.
        parContainerDestinacao.OrderBy("idOrdenacao,idGrupoDestinacao")

    End Sub

    ''' <summary>
    ''' Builds a SELECT that returns one row per code and description of the chosen grouping, with
    ''' two signed balances summed from MOVIMENTOCC_TCE. The rows cover movements up to the given
    ''' month and, optionally, only the listed management units.
    ''' </summary>
    Private Function funMontaSQLQuadroSuperavitDeficit(ByVal parTipoAgrupamento As eTipoAgrupamentoQuadroSuperavitDeficit, ByVal parMesInicial As Short _
                                               , ByVal parINCdUnidadeGestora As String, Optional ByVal parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela _
                                               , Optional parCdRelatorio As enumCdRelatoriosLei4320 = enumCdRelatoriosLei4320.Todos) As String
        Try

            Dim strSelect As String = ""
            Dim strInner As String = ""
            Dim strCampoCodigo As String = ""
            Dim strCampoDescricao As String = ""
            ' The grouping decides which join supplies table A and which of its columns become
            ' codigo and descricao. An unmatched value leaves these empty, so the resulting SQL is
            ' incomplete.
            Select Case parTipoAgrupamento
                Case eTipoAgrupamentoQuadroSuperavitDeficit.eFonteRecurso
                    strInner = " LEFT JOIN QueryFonteRecurso A ON A.cdFonteRecurso = M.cdFonteRecurso "
                    strCampoCodigo = "cdFonteRecurso"
                    strCampoDescricao = "dsFonteRecurso"
                Case eTipoAgrupamentoQuadroSuperavitDeficit.eAplicacao
                    strInner = " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao A ON A.idCodigoAplicacao = M.cdAplicacao "

                    ' For XML generation, applications are also joined to their destination groups
                    ' for the given report. This lets each row carry cdGrupoDestinacao for the
                    ' totalling above.
                    If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                        strInner &= " INNER JOIN RELGRUPODESTINACAO_APLICACAO GDA ON GDA.cdAplicacao = A.cdAplicacao "
                        strInner &= " INNER JOIN RELGRUPODESTINACAO GD ON GD.cdGrupoDestinacao = GDA.cdGrupoDestinacao AND GD.cdRelatorio =  " & CInt(parCdRelatorio) & " "
                    End If

                    strCampoCodigo = "cdAplicacao"
                    strCampoDescricao = "nmAplicacao"
                Case eTipoAgrupamentoQuadroSuperavitDeficit.eGrupoFonteRecurso
                    strInner = "           INNER JOIN QueryGrupoFonteRecurso_FonteRecurso A2 ON A2.cdFonteRecurso = M.cdFonteRecurso "
                    strInner &= " INNER JOIN QueryGrupoFonteRecurso A ON A2.cdGrupoFonteRecurso = A.cdGrupoFonteRecurso "
                    strInner &= "                                    AND A2.dtVigencia = A.dtVigencia "

                    strCampoCodigo = "cdGrupoFonteRecurso"
                    strCampoDescricao = "dsGrupoFonteRecurso"
                Case eTipoAgrupamentoQuadroSuperavitDeficit.eGrupoAplicacao
                    strInner = "           INNER JOIN GrupoCodigoAplicacao_CodigoAplicacao A2 ON A2.cdAplicacao = M.cdAplicacao "
                    strInner &= " INNER JOIN GrupoCodigoAplicacao A ON A2.cdGrupoCodigoAplicacao = A.cdGrupoCodigoAplicacao "

                    strCampoCodigo = "cdGrupoCodigoAplicacao"
                    strCampoDescricao = "dsGrupoCodigoAplicacao"
            End Select

            strSelect = ""
            strSelect &= " SELECT A." & strCampoCodigo & " AS codigo "
            strSelect &= "      , COALESCE(A." & strCampoDescricao & ",'') AS descricao "
            ' Example: movements of 100 (461), 30 (464) and 50 (462) give a saldoAtual of 100 - 30
            ' = 70. Type 462 counts only toward saldoAnterior.
            strSelect &= "      , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento "
            strSelect &= "                 WHEN M.cdTipoMovimento IN (460,464) THEN M.vlMovimento*-1 "
            strSelect &= "                 ELSE 0 "
            strSelect &= "            END) saldoAtual "
            ' With the same movements, saldoAnterior is 100 + 50 = 150, because 464 is ignored
            ' here.
            strSelect &= "      , SUM(CASE WHEN M.cdTipoMovimento IN (461,462) THEN M.vlMovimento "
            strSelect &= "                 WHEN M.cdTipoMovimento IN (460,463) THEN M.vlMovimento*-1 "
            strSelect &= "                 ELSE 0 "
            strSelect &= "            END) saldoAnterior "
            ' The destination group column is also added to the GROUP BY below, so the sums are
            ' split per destination group.
            If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                strSelect &= ",GDA.cdGrupoDestinacao "
            End If
            strSelect &= "  FROM MOVIMENTOCC_TCE M "
            strSelect &= "  INNER JOIN DATAVIEW_PPACC_TCE"
            strSelect &= "  ON M.cdContaCorrenteTCE = DATAVIEW_PPACC_TCE.cdContaCorrenteTCE "
            strSelect &= strInner
            strSelect &= " INNER JOIN DATAVIEW_GRUPO_ASSUNTO G ON M.cdContaContabil = G.cdContaContabil "
            strSelect &= "                                                        AND G.cdGrupoAssunto = " & 75
            strSelect &= " INNER JOIN MOVIMENTO ON MOVIMENTO.cdUnidadeGestora = M.cdUnidadeGestora "
            strSelect &= "                     AND MOVIMENTO.nrSequencia = M.nrSequencia "
            ' Despite its name, parMesInicial is an upper bound: every month from January up to it
            ' is included. The year is not filtered in this statement.
            strSelect &= "  WHERE MONTH(M.dtMovimento) <= " & Val(parMesInicial)
            ' "9999" and "(9999)" both mean no unit filter. Any other value is placed directly
            ' after IN, so it must be a parenthesised list such as "(1,2)".
            If parINCdUnidadeGestora <> "9999" And parINCdUnidadeGestora <> "(9999)" Then
                strSelect &= " AND M.cdUnidadeGestora IN " & parINCdUnidadeGestora
            End If
            strSelect &= "  AND M.cdTipoMovimento IN (460,461,462,463,464,465) "
            strSelect &= "  AND DATAVIEW_PPACC_TCE.idTipo = " & 1
            strSelect &= "  GROUP BY A." & strCampoCodigo
            strSelect &= "          ,A." & strCampoDescricao
            If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                strSelect &= "       ,GDA.cdGrupoDestinacao "
            End If
            ' The rows are ordered by codigo and then descricao.
            strSelect &= "  ORDER BY 1,2 "

            Return (strSelect)

        Catch ex As Exception
            ' Re-raises the error through Err, which VB fills from the caught exception, so
            ' callers using On Error handling receive the same number, source and description.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function
#End Region
End Module
