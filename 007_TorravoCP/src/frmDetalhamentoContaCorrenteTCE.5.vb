' Builds the lookup dialogs that let the user pick a value for one detail row of a current-account
' entry, choosing the lookup by the row's common-element code. Each lookup either sets shared
' globals (connection, SQL, table, columns, widths, return field) and then calls
' supConsultaTabela2 or funConsultaTabela, or calls a dedicated query routine. Every path leaves
' its choice in the shared glbItemSelect, which subChamaConsultaElemento copies into
' trgDetalhamento before resetting it. glbWhere is a shared filter that some branches set just
' before their lookup, so it is cleared first to stop an earlier filter leaking into a later one.
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao.Helper
Partial Public Class frmDetalhamentoContaCorrenteTCE
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Offers a fixed three-row list built with UNION ALL, so no table is read and the codes that
    ''' can come back are only 1, 2 or 3.
    ''' </summary>
    Private Sub subCarregaTiposEmpenho()
        Try
            glbSQL = "Select 1 as cdTipoEmpenho, 'Ordinário' as dsTipoEmpenho "
            glbSQL += " UNION ALL "
            glbSQL += "Select 2 as cdTipoEmpenho, 'Global' as dsTipoEmpenho "
            glbSQL += " UNION ALL "
            glbSQL += "Select 3 as cdTipoEmpenho, 'Estimativa' as dsTipoEmpenho "

            ' All of these globals must be set before supConsultaTabela2 runs, because it reads
            ' them to build the dialog; glbRetorno names the column whose value is returned.
            glbConnect = glbDataBaseCPODBC.Connect
            glbTituloConsulta = "Tipo de Empenho"
            glbNomeTabela = "cdTipoLicitacao"
            glbCampo = "cdTipoEmpenho dsTipoEmpenho "
            glbNomeColunas = "[Código] [Descrição] "
            glbRetorno = "cdTipoEmpenho"
            glbTamanhoColunas = "10 20"

            supConsultaTabela2(String.Empty, glbSQL)
        Catch excError As Exception
            ' Any failure is shown as a critical message box and not rethrown, so the caller
            ' carries on with whatever glbItemSelect held before.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Consulta os tipos de licitações
    ''' </summary>
    Private Sub subCarregaTiposLicitacoes()
        glbConnect = glbDataBaseCPODBC.Connect
        glbNomeTabela = "TipoLicitacao"
        glbCampo = "Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Licitação"
        ' The Valor alias maps cdTipoLicitacaoOrdem to the column named in glbRetorno, so the code
        ' returned is the ordering code, not another key.
        glbSQL = "Select cdTipoLicitacaoOrdem Valor, dsTipoLicitacao Descricao From TipoLicitacao Order by cdTipoLicitacaoOrdem"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"
        supConsultaTabela2(String.Empty, glbSQL)
    End Sub

    ''' <summary>
    ''' Returns the funding source for the current row: during implantação it opens a lookup and
    ''' returns the user's pick; otherwise it reads the source tied to the form's idFuncionalidade
    ''' with no dialog.
    ''' </summary>
    Private Function FunConsultarFonteRecurso() As String

        If funFoiChamadaPelaImplantacao() Then
            ' Only when the implantação operation flag and the account code are both 1 and the
            ' fiscal year is 2017 or later, among the other tested conditions, is the lookup
            ' narrowed by the condition from ContaCorrente01Servico; otherwise glbWhere stays as
            ' the caller left it, which is empty.
            If glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").AsInteger = 1 AndAlso _
                 glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger = 1 AndAlso _
                 glbExercicio >= 2017 AndAlso _
                 Year(glfDadosFormulario.FieldByName("dtMovimento").AsString) Then
                glbWhere = New ContaCorrente01Servico(glbExercicio, glbUFPrefeitura).ObterCondicaoSQLParaConsulta()
            End If
            ' glbItemSelect is filled by this lookup and returned as is, so a cancelled dialog
            ' gives back whatever it held.
            funConsultaTabela("FonteRecursoTodos", True)
            Return glbItemSelect
        Else
            Dim fonterecurso As FonteRecursoViewModel
            ' The source is resolved from the form's functionality id through the application
            ' service rather than chosen by the user.
            fonterecurso = New GARMETIX.Financeira.Aplicacao.FonteRecursoServico(False).Consultar(glfDadosFormulario.FieldByName("idFuncionalidade").AsInteger, glbDataBaseCPODBC)

            'Tratamento de corner case em que é possível o usuário cadastrar elementos comuns sem informar a fonte de recurso
            If fonterecurso IsNot Nothing Then
                Return fonterecurso.Codigo
            Else
                ' An empty string makes the caller skip writing to trgDetalhamento, so the field
                ' keeps its current text.
                Return ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Consulta 
    ''' </summary>
    Public Sub subChamaConsultaElemento(parNrLinha As Short)
        ' intCodigoIdentificador and strValorTela collect the result of the dedicated lookups; on
        ' success each branch copies one of them into glbItemSelect.
        Dim intCodigoIdentificador As Integer
        Dim shtCodigoElementoComum As Short
        Dim strValorTela As String = ""
        Dim objServico As FatoGeradorSRV
        Dim cdNaturezaExterna As String = ""
        Dim cdIndicadorResultadoPrimario As String = ""

        Try

            ' Created here for every call, but used only by the fact-generator branch.
            objServico = New FatoGeradorSRV

            ' Moves the row cursor to the clicked line so idElementoComum is read from that line.
            glfCampoValor.Index = parNrLinha
            shtCodigoElementoComum = glfCampoValor.FieldByName("idElementoComum").AsInteger
            ' Cleared before branching because only some branches set a filter and the others must
            ' not inherit an earlier one.
            glbWhere = ""
            Select Case shtCodigoElementoComum

                Case enuElementoComum.FonteRecurso
                    glbItemSelect = FunConsultarFonteRecurso()
                Case enuElementoComum.CodigoAplicacao
                    glbWhere = "idAplicacao = 1"
                    If funFoiChamadaPelaImplantacao() Then
                        funConsultaTabela("CodigoAplicacaoTodos", True)
                    Else
                        funConsultaTabela("CodigoAplicacao", True)
                    End If
                Case enuElementoComum.FatoGerador
                    ' On failure the sub exits at once, which also skips the reset of
                    ' glbItemSelect at the end.
                    If objServico.ConsultaFatoGerador(intCodigoIdentificador) Then
                        glbItemSelect = intCodigoIdentificador
                    Else
                        Exit Sub
                    End If

                Case enuElementoComum.Natureza, enuElementoComum.NaturezaOEX
                    subConsultaNatureza(enuTipoConsulta.NaturezaReceita, False)
                Case enuElementoComum.CategoriaEmpenho
                    Dim cdCategoriaEmpenho As String

                    cdCategoriaEmpenho = ""
                    If Not fugConsultaCategoriaEmpenho(intCodigoIdentificador, cdCategoriaEmpenho) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador

                Case enuElementoComum.Despesa, enuElementoComum.Desdobramento
                    subConsultaNatureza(enuTipoConsulta.NaturezaDespesa, True)

                Case enuElementoComum.Favorecido
                    ' Suppliers are limited to one management unit: the creation unit for sector
                    ' bodies, and otherwise the unit on the accounting entry.
                    If glbTipoInstituicao = enuTipoInstituicao.OrgaoSetorial Then
                        glbWhere = " cdUnidadeGestora = " & glbCdUgCriacao
                    Else
                        glbWhere = " cdUnidadeGestora = " & glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    End If
                    funConsultaTabela("Fornecedor", True)
                Case enuElementoComum.Funcao
                    If funFoiChamadaPelaImplantacao() Then
                        funConsultaTabela("FuncaoTodos", True)
                    Else
                        funConsultaTabela("Funcao", True)
                    End If
                Case enuElementoComum.Programa
                    If funFoiChamadaPelaImplantacao() Then
                        funConsultaTabela("ProgramaTodos", True)
                    Else
                        funConsultaTabela("Programa", True)
                    End If
                Case enuElementoComum.NaturezaEmbutido
                    If Not fugConsultaPrograma(funRetornaAnoEmissaoEmpenho(), intCodigoIdentificador) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador

                Case enuElementoComum.Banco
                    glbItemSelect = funConsultaBanco()
                Case enuElementoComum.Agencia
                    glfAgenciaViewModel = funArgumentosDePesquisa(glfcdBanco, False)
                    If glfAgenciaViewModel IsNot Nothing Then
                        glbItemSelect = glfAgenciaViewModel.Codigo
                    End If
                Case enuElementoComum.OrgaoGestorFundo
                    If Not fugConsultaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), 9999, Nothing, Nothing, Nothing, intCodigoIdentificador) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.OrgaoUnidadeGestoraRPPS
                    If Not fugConsultaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), CShort(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), glfcdOrgao, Nothing, Nothing, intCodigoIdentificador) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.UnidadeGestoraRPPS
                    If Not fugConsultaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), CShort(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), glfcdOrgao, glfcdUnidade, Nothing, intCodigoIdentificador) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.Orgao, enuElementoComum.OrgaoRecebedor
                    funConsultaTabela("Orgao", True)
                ' Needs the Orgao row of the same entry; its idValor becomes the filter for the
                ' Unidade lookup, so units are listed only under the organ already chosen.
                Case 96
                    ' The cursor position is saved because LocateWhere moves it; it is restored on
                    ' both the failure and the success path so later reads still hit the clicked
                    ' line.
                    glfCampoValor.SaveIndex()

                    If Not glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.Orgao, True) Then
                        glfCampoValor.LoadIndex()
                        supSMsgBox("Elemento Comum do Orgão Concessor não encontrado.", 64)
                        Exit Sub
                    Else
                        glbWhere = CStr(glfCampoValor.FieldByName("idValor").AsInteger)
                    End If

                    glfCampoValor.LoadIndex()

                    funConsultaTabela("Unidade", True)
                ' Same steps as the case above, but takes the organ from the OrgaoRecebedor row.
                Case 97
                    glfCampoValor.SaveIndex()

                    If Not glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.OrgaoRecebedor, True) Then
                        glfCampoValor.LoadIndex()
                        supSMsgBox("Elemento Comum do Orgão Recebedor não encontrado.", 64)
                        Exit Sub
                    Else
                        glbWhere = CStr(glfCampoValor.FieldByName("idValor").AsInteger)
                    End If

                    glfCampoValor.LoadIndex()

                    funConsultaTabela("Unidade", True)
                Case enuElementoComum.ProjetoAtividade, enuElementoComum.AcaoGoverno
                    If Not fugConsultaAcaoGoverno(funRetornaAnoEmissaoEmpenho(), strValorTela) Then
                        Exit Sub
                    End If
                    ' The code comes back masked, so the mask is stripped before it is shown.
                    glbItemSelect = supTiraMascara(strValorTela, intCodigoIdentificador)

                Case enuElementoComum.TipoLicitacao
                    subCarregaTiposLicitacoes()
                Case enuElementoComum.TipoEmpenho
                    subCarregaTiposEmpenho()
                Case enuElementoComum.GrupoDespesa
                    subCarregaGruposDespesa()
                Case enuElementoComum.TipoDotacao
                    subCarregaTiposDotacao()
                Case enuElementoComum.NumeroEmpenho, enuElementoComum.NumeroEmpenhoMovimentoResto
                    If Not funConsultaEmpenho() Then
                        Exit Sub
                    End If
                Case enuElementoComum.NumeroSubEmpenho
                    If Not funConsultaSubEmpenho() Then
                        Exit Sub
                    End If
                Case enuElementoComum.idEmpenho
                    If Not funConsultaidEmpenho() Then
                        Exit Sub
                    End If
                Case enuElementoComum.CodigoEmenta
                    If Not fugConsultaCodigoEmenta(intCodigoIdentificador) Then
                        Exit Sub
                    End If
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.LicitanteVencedor, enuElementoComum.ContratadoVencedor, enuElementoComum.Convenente
                    ' Only management units with codes below 8000 are listed.
                    glbWhere = " cdUnidadeGestora < " & CStr(8000)
                    funConsultaTabela("UnidadeGestora", True)
                Case enuElementoComum.DeducaoReceitaMDE_ASPS
                    If Not fugConsultaDeducaoReceita(intCodigoIdentificador, 0) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.DespesaMDE_ASPS
                    If Not fugConsultaDespesaMDE_ASPS(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.RegimePrecatorio
                    If Not fugConsultaRegimePrecatorio(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.OrigemPrecatorio
                    If Not fugConsultaOrigemPrecatorio(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.Contrato
                    ' Picking a contract also yields its year, which is stored in the AnoContrato
                    ' row when that row exists, while the contract text becomes the value of the
                    ' current line.
                    If Not fugConsultaContrato(glfDadosFormulario.FieldByName("dtMovimento").AsDate, glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoContrato, strValorTela, "", 0, 0, "") Then Exit Sub
                    glfCampoValor.SaveIndex()
                    If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.AnoContrato, True) Then
                        glfCampoValor.FieldByName("idValor").AsInteger = glfAnoContrato
                    End If
                    glfCampoValor.LoadIndex()
                    glbItemSelect = strValorTela
                Case enuElementoComum.Convenio
                    ' Same pattern as the contract: the chosen year goes into the AnoConvenio row
                    ' and the text into the current line.
                    If Not fugConsultaConvenio(Nothing, glfDadosFormulario.FieldByName("dtMovimento").AsDate, glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoConvenio, strValorTela, "", False) Then Exit Sub
                    glfCampoValor.SaveIndex()
                    If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.AnoConvenio, True) Then
                        glfCampoValor.FieldByName("idValor").AsInteger = glfAnoConvenio
                    End If
                    glfCampoValor.LoadIndex()
                    glbItemSelect = strValorTela
                Case enuElementoComum.TipoFundamentoLegal
                    If Not fugConsultaTipoFundamentoLegal(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.FundamentoLegal
                    glfCampoValor.SaveIndex()
                    Dim shtTipoFundamentoLegal As String = ""
                    ' The type already entered on the TipoFundamentoLegal row, if any, narrows the
                    ' list of legal grounds; when that row is missing the type stays empty.
                    If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.TipoFundamentoLegal, True) Then
                        shtTipoFundamentoLegal = glfCampoValor.FieldByName("idValor").AsInteger
                    End If
                    Dim idFundamentoLegal As Short = Nothing
                    Dim dtInicioOperacao As Short = Nothing
                    Dim shtExercicio As Short = Nothing
                    strValorTela = ""
                    If Not fugConsultaFundamentoLegal(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, shtTipoFundamentoLegal, "", idFundamentoLegal, strValorTela, dtInicioOperacao, shtExercicio) Then Exit Sub
                    If glfCampoValor.LocateWhere("idElementoComum=" & enuElementoComum.TipoFundamentoLegal, True) Then
                        glfCampoValor.FieldByName("idValor").AsInteger = idFundamentoLegal
                    End If
                    glfCampoValor.LoadIndex()
                    glbItemSelect = strValorTela
                Case enuElementoComum.RegimePrevidenciario
                    If Not funConsultaRegimePrevidenciario(intCodigoIdentificador, Nothing) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.CodigoContribuicaoPrevidenciaria
                    If Not funConsultaContribuicaoPrevidenciaria(intCodigoIdentificador, Nothing) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.CodigoNatureza
                    ' strValorTela is still empty in this branch, so Val gives 0; the month of
                    ' dtMovimento, for example 3 for a March movement, is passed to the external
                    ' lookup.
                    If Not fugConsultaNaturezaExterna(enuOrigemNatureza.SIAFI, True, enuTipoNatureza.Despesa, glfDadosFormulario.FieldByName("dtMovimento").AsDate.Month, cdNaturezaExterna, cdIndicadorResultadoPrimario, Val(strValorTela)) Then Exit Sub
                    glbItemSelect = cdNaturezaExterna
                Case enuElementoComum.CodigoNaturezaReceita
                    If Not fugConsultaNaturezaExterna(enuOrigemNatureza.SIAFI, True, enuTipoNatureza.Receita, glfDadosFormulario.FieldByName("dtMovimento").AsDate.Month, cdNaturezaExterna, cdIndicadorResultadoPrimario, Val(strValorTela)) Then Exit Sub
                    glbItemSelect = cdNaturezaExterna
                Case enuElementoComum.ComplementoFonte
                    ' Only detail-level sources are offered, and the mask is removed from the
                    ' chosen code before it is shown.
                    If funConsultaFonteDestinacaoSICONFI(True, Nothing, strValorTela, Nothing, enuNivelFonte.Detalhe, Nothing) Then
                        glbItemSelect = supTiraMascara(strValorTela)
                    Else
                        Exit Sub
                    End If
                Case enuElementoComum.AtributoSuperavit
                    If Not fugConsultaIndSuperavitFinanceiro("Atributo do Superávit", False, True, strValorTela) Then Exit Sub
                    glbItemSelect = strValorTela
                Case enuElementoComum.CodigoFonteRecurso, enuElementoComum.CodigoFonteLancamento
                    If Not fugConsultaComplementoFonte(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.TipoConvenio
                    If Not fugConsultaTipoConvenio(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.TipoInstituicaoCredora
                    ' The filter " ID > 0 " is passed straight to the lookup, so only rows with a
                    ' positive ID appear.
                    If Not fugConsultaTipoInstituicaoCredora(" ID > 0 ", intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
                Case enuElementoComum.TipoDespesaRPPS
                    If Not fugConsultaTipoDespesaRPPS(intCodigoIdentificador) Then Exit Sub
                    glbItemSelect = intCodigoIdentificador
            End Select

            ' An empty result, from a cancelled dialog or a branch that sets nothing, leaves the
            ' field untouched.
            If glbItemSelect <> "" Then
                trgDetalhamento.Text = glbItemSelect
                ' Moves focus to the next control as if the user had pressed Tab after typing the
                ' value.
                modRotinas.SendKeys("{TAB}", False)
            End If

            ' Resets the shared result so the next lookup starts empty; branches that leave
            ' through Exit Sub skip this line.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6

        Catch excError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a project/activity lookup whose source table depends on whether the typed year is
    ''' earlier than the current fiscal year.
    ''' </summary>
    Private Sub subConsultaProjetoAtividade()
        Dim shtExercicio As Short
        Dim shtDestinoRecurso As Short
        Dim strSQL As String
        Dim intTamcoluna As Integer

        ' Reads the destination and the year that the user has already typed on other rows of the
        ' same entry.
        shtDestinoRecurso = funRetornaValorDigitado(CType(110, enumElementoComum))
        shtExercicio = funRetornaValorDigitado(CType(91, enumElementoComum))

        ' A missing year falls back to the current one; for example, with glbExercicio 2024, a
        ' blank year gives 2024 and the current-year table.
        If shtExercicio = 0 Then
            shtExercicio = glbExercicio
        End If

        strSQL = ""

        ' Unlike the other lookups here, this one reads the movement database connection, and
        ' glbNomeDatabase is cleared so no database name from an earlier lookup is used.
        glbConnect = glbDatabaseMvtoODBC.Connect

        glbNomeDatabase = ""

        ' A typed year of 2022 with glbExercicio 2024 lists rows from ProjetoAtividadeRestos for
        ' 2022 only; 2024 or later uses ProjetoAtividade.
        If shtExercicio < glbExercicio Then
            glbTituloConsulta = "Projeto Atividade de Restos"
            glbNomeTabela = "ProjetoAtividadeRestos"
            glbCampo = "dtExercicio cdDestino cdProjetoAtividade dsProjetoAtividade"
            glbNomeColunas = "[Exerc.] [Dest.] [ProjAtiv] [Descrição]"
            glbTamanhoColunas = "6 5 8 80"
            glbRetorno = "cdProjetoAtividade"
            strSQL = "SELECT dtExercicio, cdDestino, cdProjetoAtividade, dsProjetoAtividade"
            strSQL = strSQL & " FROM ProjetoAtividadeRestos"
            strSQL = strSQL & " WHERE dtExercicio = " & shtExercicio
            'o CDU deve ser o da UG que esta no LC
            strSQL = strSQL & "   AND cdDestino = " & shtDestinoRecurso
            ' Only top-level rows, with sub-project code 0, are listed.
            strSQL = strSQL & "   AND cdSubProjetoSubatividade = 0"
            strSQL = strSQL & " ORDER BY cdDestino, cdProjetoAtividade"

            intTamcoluna = 10000

        Else

            ' The setting changes only the title; the query is the same either way.
            If glbPortaria42 = 2 Then
                glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
            Else
                glbTituloConsulta = "Projeto/Atividade"
            End If

            glbNomeTabela = "ProjetoAtividade"
            glbCampo = "@cdProjetoAtividade dsProjetoAtividade"
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "7 80"
            glbRetorno = "cdProjetoAtividade"

            strSQL = "SELECT cdDestino, cdProjetoAtividade, cdSubprojetoSubAtividade,dsProjetoAtividade "
            strSQL += "  FROM ProjetoAtividade"
            strSQL = strSQL & " WHERE cdSubProjetoSubatividade = 0"
            'o CDU deve ser o da UG que esta no LC
            strSQL = strSQL & "   AND cdDestino = " & shtDestinoRecurso
            strSQL = strSQL & " ORDER BY cdProjetoAtividade"
        End If

        ' intTamcoluna is 10000 only on the prior-year path; on the current-year path it keeps its
        ' default of 0.
        supConsultaTabela2("SOMENTEPADRAO", strSQL, intTamcoluna)

    End Sub

End Class
