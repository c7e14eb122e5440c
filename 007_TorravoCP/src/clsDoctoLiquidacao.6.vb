' Drives the liquidation-document part of the form held in glfFormulario: it looks up a
' liquidation's documents, decides by UF and exercise when the fuel quantity field applies, and
' clears, fills and enables the document, REINF and rural-acquisition controls. Every routine
' reads or writes shared globals: glfFormulario, glbUFPrefeitura, glbExercicio, the glb consult
' settings and the NotaFiscalServico member. Supplier-dependent tabs are recomputed on each call
' by asking FornecedorServico for the supplier's activity type. Tab 1 and 2 visibility depends on
' the supplier being a sports association, and tab 3 on a rural producer. Clearing hides these
' tabs first and then re-shows them, so the call order below matters.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports System.Windows.Forms

Partial Public Class clsDoctoLiquidacao
	
	''' <summary>
	''' Prepares the shared consult globals (title, table, shown fields, headers, widths, returned
	''' fields) and then runs the lookup through supConsultaTabela2 with the SQL built here. The
	''' four space-separated lists must stay aligned: glbCampo, glbNomeColunas and glbTamanhoColunas
	''' each hold six entries.
	''' </summary>
	Public Function funConsultaDocumento(ByVal parRestosAnteriores As Boolean, ByVal parOperacaoLiquidacao As Integer, ByVal parTipoLiquidacao As Integer, ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parSubEmpenho As Integer, ByVal parNrLiquidacao As Double)
		Dim sql As String = ""
		
		
		glbConnect = glbDatabaseMvtoODBC.Connect
		glbNomeDatabase = ""
		' If parRestosAnteriores is False and parOperacaoLiquidacao is neither 0 nor 1, no branch
		' matches and glbTituloConsulta keeps whatever value an earlier consult left in it.
		If Not parRestosAnteriores And parOperacaoLiquidacao = 0 Then
			glbTituloConsulta = "Documentos de Liquidações" & funComplementoTitulo(parTipoLiquidacao, " - No Ano")
		ElseIf Not parRestosAnteriores And parOperacaoLiquidacao = 1 Then 
			glbTituloConsulta = "Estorno de Liquidações" & funComplementoTitulo(parTipoLiquidacao, " - No Ano")
		ElseIf parRestosAnteriores Then 
			
			glbTituloConsulta = "Documentos de Liquidações de Restos - Anos Anteriores"
		End If
		
		glbNomeTabela = "DOCUMENTO_LIQUIDACAO"
		glbCampo = "@tpDocumento nrDocumento "
        ' PR shows the numeric series (nrSerie) in a narrower 6-wide column. Other UFs show the
        ' descriptive series (dsSerie) at width 10.
        If glbUFPrefeitura = "PR" Then
            glbCampo = glbCampo & "nrSerie"
		Else
            glbCampo = glbCampo & "dsSerie"
        End If
        glbCampo = glbCampo & " vlDocumento dtEmissaoDocto"
		glbCampo = glbCampo & " idEstorno"
        glbNomeColunas = "[Tipo] [Número] [Série] [Valor] [Emissao]"
		glbNomeColunas = glbNomeColunas & " [Estorno]"
        If glbUFPrefeitura = "PR" Then
            glbTamanhoColunas = "5 25 6 18 10"
        Else
            glbTamanhoColunas = "5 25 10 18 10"
        End If
        glbTamanhoColunas = glbTamanhoColunas & " 7"
        ' glbRetorno lists the columns handed back from the chosen row. For PR with
        ' parTipoLiquidacao 1 it reads "tpDocumento nrDocumento nrSerie dsSerie vlDocumento
        ' dtEmissaoDocto qtCombustivel qtPneus cdTipoObjeto nrNotaFiscalEletronica nrAIDF
        ' dtVencimento cdPessoaResponsavel dtMovimento ID_ARQUIVO_ANEXADO idEstorno".
        glbRetorno = "tpDocumento nrDocumento "
        If glbUFPrefeitura = "PR" Then
            glbRetorno = glbRetorno & "nrSerie dsSerie"
        Else
            glbRetorno = glbRetorno & "dsSerie"
        End If
        glbRetorno = glbRetorno & " vlDocumento dtEmissaoDocto qtCombustivel qtPneus cdTipoObjeto nrNotaFiscalEletronica nrAIDF dtVencimento cdPessoaResponsavel"
		' dtMovimento is returned only when the type is not 2. This is the same condition that
		' adds the sub-empenho filter below.
		If parTipoLiquidacao <> 2 Then
			glbRetorno = glbRetorno & " dtMovimento"
		End If

        glbRetorno = glbRetorno & " ID_ARQUIVO_ANEXADO idEstorno"

        ' The SELECT always fetches every column, both series fields included, whatever the UF.
        ' Only glbCampo and glbRetorno choose what is shown and returned.
        sql = "SELECT DL.tpDocumento"
        sql = sql & "    , DL.nrDocumento"
        sql = sql & "    , DL.nrSerie"
        sql = sql & "    , DL.dsSerie"
        sql = sql & "    , DL.vlDocumento"
        sql = sql & "    , DL.dtEmissaoDocto"
        sql = sql & "    , DL.qtCombustivel"
        sql = sql & "    , DL.qtPneus"
        sql = sql & "    , DL.cdTipoObjeto"
        sql = sql & "    , DL.nrNotaFiscalEletronica"
        sql = sql & "    , DL.nrAIDF"
        sql = sql & "    , DL.dtVencimento"
        ' A missing attachment comes back as 0 instead of NULL.
        sql = sql & "    , COALESCE(DL.ID_ARQUIVO_ANEXADO,0) ID_ARQUIVO_ANEXADO"
        sql = sql & "    , M.dtMovimento"
        ' The alias replaces the raw idEstorno with the text 'Sim' when the stored value is 2 and
        ' 'Não' otherwise. Both the Estorno column and the returned idEstorno are therefore this
        ' text.
        sql = sql & "    , CASE WHEN DL.idEstorno = 2 THEN 'Sim' ELSE 'Não' END as idEstorno"
        sql = sql & "    , DL.cdPessoaResponsavel"
        sql = sql & " FROM DOCUMENTO_LIQUIDACAO DL"
        ' The movement table lives in a separate database whose name FugObterNomeBancoDados
        ' derives from glbExercicio. Documents are joined to their movement by unit and sequence.
        sql = sql & $" INNER JOIN {FugObterNomeBancoDados(glbExercicio, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento)}.dbo.Movimento M ON "
        sql = sql & "        (M.cdUnidadeGestora = DL.cdUnidadeGestora AND M.nrSequencia = DL.nrSequencia)"
		sql = sql & $" WHERE DL.cdUnidadeGestora = {parCdUg}"
        sql = sql & $"   AND DL.dtAnoEmissao = {parDtAnoEmissao}"
        sql = sql & $"   AND DL.nrEmpenho = {parNrEmpenho.ToSqlComString()}"
		If parTipoLiquidacao <> 2 Then
			sql = sql & $" AND DL.NrSequenciaSubempenho = {parSubEmpenho}"
		End If	
		' Operation 0 shows only the documents of the given liquidation whose idEstorno is 1.
		' Operation 1 shows that liquidation's documents whatever their idEstorno. Any other value
		' applies no sequence filter, so every document of the empenho is listed.
		If parOperacaoLiquidacao = 0 Then
			sql = sql & $" AND DL.nrSequencia = {parNrLiquidacao}"
			sql = sql & "  AND DL.idEstorno = 1"
		ElseIf parOperacaoLiquidacao = 1 Then 
			sql = sql & $" AND DL.nrSequencia = {parNrLiquidacao}"
			
		End If
        sql = sql & " ORDER BY tpdocumento, nrDocumento"

        supConsultaTabela2("", sql, 8000, Nothing)

	End Function

    ''' <summary>
    ''' Only the first 15 characters of the label are compared, which is exactly the length of a
    ''' code like "3.3.90.30.01.01". Any description after it is ignored. Outside PR the result is
    ''' always False.
    ''' </summary>
    Public Function HabilitarCampoQuantidadeCombustivel(parLblcdCategoria As String) As Boolean
        Dim vsrtResultado As Boolean
        Dim vstrCategoria As String

        vstrCategoria = Mid(parLblcdCategoria, 1, 15)


        If glbUFPrefeitura <> "PR" Then
            vsrtResultado = False
        Else
            ' The accepted list depends on the exercise. Example: "3.3.90.93.01.02 - ..." gives
            ' True when glbExercicio is 2020 but False when it is 2022, where the 93.02.xx codes
            ' take its place. Codes 30.01.01 to 30.01.05 are accepted in every year.
            If glbExercicio >= 2022 Then
                vsrtResultado = (vstrCategoria = "3.3.90.30.01.01" OrElse vstrCategoria = "3.3.90.30.01.02" OrElse
                                 vstrCategoria = "3.3.90.30.01.03" OrElse vstrCategoria = "3.3.90.30.01.04" OrElse
                                 vstrCategoria = "3.3.90.30.01.05" OrElse vstrCategoria = "3.3.90.93.02.01" OrElse
                                 vstrCategoria = "3.3.90.93.02.02" OrElse vstrCategoria = "3.3.90.93.02.03" OrElse
                                 vstrCategoria = "3.3.90.93.02.04" OrElse vstrCategoria = "3.3.90.93.02.05" OrElse
                                 vstrCategoria = "3.3.90.93.02.06" OrElse vstrCategoria = "3.3.90.93.02.07")
            ElseIf glbExercicio >= 2018 Then
                vsrtResultado = (vstrCategoria = "3.3.90.30.01.01" OrElse vstrCategoria = "3.3.90.30.01.02" OrElse
                                         vstrCategoria = "3.3.90.30.01.03" OrElse vstrCategoria = "3.3.90.30.01.04" OrElse
                                         vstrCategoria = "3.3.90.30.01.05" OrElse vstrCategoria = "3.3.90.93.01.01" OrElse
                                         vstrCategoria = "3.3.90.93.01.02" OrElse vstrCategoria = "3.3.90.93.01.03" OrElse
                                         vstrCategoria = "3.3.90.93.01.04" OrElse vstrCategoria = "3.3.90.93.01.05")
            Else
                vsrtResultado = (vstrCategoria = "3.3.90.30.01.01" OrElse vstrCategoria = "3.3.90.30.01.02" OrElse
                                         vstrCategoria = "3.3.90.30.01.03" OrElse vstrCategoria = "3.3.90.30.01.04" OrElse
                                         vstrCategoria = "3.3.90.30.01.05")
            End If

        End If

        HabilitarCampoQuantidadeCombustivel = vsrtResultado

    End Function

    ''' <summary>
    ''' This uses the same 15-character prefix and the same PR-only rule as
    ''' HabilitarCampoQuantidadeCombustivel. From 2022 the two codes accepted here are also in that
    ''' method's list, so for them the fuel quantity field is enabled but may be left empty.
    ''' </summary>
    Public Function CampoQuantidadeCombustivelNaoObrigatorio(parcdCategoria As String) As Boolean
        Dim vsrtResultado As Boolean
        Dim vstrCategoria As String

        vstrCategoria = Mid(parcdCategoria, 1, 15)


        If glbUFPrefeitura <> "PR" Then
            vsrtResultado = False
        Else
            If glbExercicio >= 2022 Then
                vsrtResultado = vstrCategoria = "3.3.90.93.02.06" OrElse vstrCategoria = "3.3.90.93.02.07"
            Else
                vsrtResultado = (vstrCategoria = "3.3.90.30.01.06" OrElse vstrCategoria = "3.3.90.30.01.99")
            End If
        End If


        CampoQuantidadeCombustivelNaoObrigatorio = vsrtResultado

    End Function



    ''' <summary>
    ''' The order matters. SubLimpaDadosReinf runs last and ends by re-showing tabs 1, 2 and 3 for
    ''' the current supplier. Tab 3 is hidden by subLimpaCamposAquisicaoProducaoRural, but it
    ''' reappears when the supplier is a rural producer.
    ''' </summary>
    Public Sub SubLimpaDocumento()

        SubLimpaDadosDocumento()
        subLimpaCamposAquisicaoProducaoRural()
        SubLimpaDadosReinf()

    End Sub
    
    ''' <summary>
    ''' Only the document identification fields are cleared. The document type combo and txtValor
    ''' keep their contents.
    ''' </summary>
    Public Sub SubLimpaDadosDocumento()

        With glfFormulario
            .txtNrDocumento.Clear()
            .txtnrSerie.Clear()
            .txtdsSerie.Clear()
            .txtnrModeloNF.Clear()
            .mskdtEmissaoDocto.Clear()
            .mskDtVencimento.Clear()
            .txtNrNotaFiscalEletronica.Clear()
            .txtnrAutorizacaoNF.Clear()
        End With

    End Sub
    
    Public Sub SubHabilitaCamposDocumento()

        With glfFormulario
            .cboTipoDocumento.Enabled = True
            ' When EhUf_PA_RO is True the lookup button is enabled and dsSerie is locked out. RO
            ' then uses the NF model field, while the other case uses nrSerie. Outside that case
            ' nrSerie is not touched, and the series-type combo is enabled there only.
            If EhUf_PA_RO() Then
                .cmdConsultaDocumento.Enabled = True
                .txtdsSerie.Enabled = False
                If glbUFPrefeitura = "RO" Then
                    .txtnrModeloNF.Enabled = True
                    .txtnrSerie.Enabled = False
                Else
                    .txtnrModeloNF.Enabled = False
                    .txtnrSerie.Enabled = True
                End If
            Else
                .cmdConsultaDocumento.Enabled = False
                .txtnrModeloNF.Enabled = False
                .txtdsSerie.Enabled = True
                .cboTipoSerieDocFiscal.Enabled = True
            End If

            .txtNrDocumento.Enabled = True
            .mskdtEmissaoDocto.Enabled = True
            .mskDtVencimento.Enabled = True
            .txtNrNotaFiscalEletronica.Enabled = True
            .txtnrAutorizacaoNF.Enabled = True
        End With

    End Sub


    ''' <summary>
    ''' Dropping NotaFiscalServico makes EhDocumentoREINF depend on the document type combo alone
    ''' until a note is attached again.
    ''' </summary>
    Public Sub SubLimpaDadosReinf()

        NotaFiscalServico = Nothing

        With glfFormulario
            ' Tabs 1 and 2 are hidden and all their fields are reset to editable. The two
            ' SubAjustaTela calls at the end then re-show the tabs that fit the current supplier
            ' and restrict their fields.
            .sTabDocumentos.TabVisible(1) = False
            .cboTipoRepasse.ListIndex = 0
            .cboTipoRepasse.Enabled = True
            .mskCdProcessoReinf.Clear()
            .mskCdProcessoReinf.Enabled = True
            .txtDescricaoRecursoRepassado.Clear()
            .txtDescricaoRecursoRepassado.Enabled = True

            .sTabDocumentos.TabVisible(2) = False
            .mskCdTipoServico.Clear()
            .mskCdTipoServico.Enabled = False
            .txtVlBase.Clear()
            .txtVlBase.Enabled = True
            .txtVlRetencao.Clear()
            .txtVlRetencao.Enabled = True
            .txtvlRetencaoSub.Clear()
            .txtvlRetencaoSub.Enabled = True
            .txtvlAdicionalRetencao.Clear()
            .txtvlAdicionalRetencao.Enabled = True
            .txtVlAdicionalRetencaoNR.Clear()
            .txtVlAdicionalRetencaoNR.Enabled = True
            .txtVlRetencaoPrincipalNE.Clear()
            .txtVlRetencaoPrincipalNE.Enabled = True

            .txtVlPrestados25.Clear()
            .txtVlPrestados25.Enabled = True

            .txtVlPrestados20.Clear()
            .txtVlPrestados20.Enabled = True

            .txtVlPrestados15.Clear()
            .txtVlPrestados15.Enabled = True

            .mskNrProcessoNotaFiscal.Clear()

            SubAjustaTelaRepasseAssociacaoDesportiva()

            SubAjustaTelaAquisicaoProducaoRural()
        End With

    End Sub

    ''' <summary>
    ''' Each call creates a new FornecedorServico and queries the supplier's activity type for
    ''' glbCdUgCriacao.
    ''' </summary>
    Public Function FunEhFornecedorProdutorRural(ByVal parCodigoFornecedor As Integer) As Boolean
        Dim vrsFuncoesTerceiros As New FornecedorServico(False)
        Return vrsFuncoesTerceiros.ObterTipoAtividadeFornecedor(parCodigoFornecedor, glbCdUgCriacao, glbDataBasePAODBC) = GARMETIX.Financeira.Dominio.TipoAtividadeFornecedor.ProdutorRural
    End Function

    Public Sub SubAjustaFrameAquisicaoProducaoRural()
        ' Val turns an empty or non-numeric process text into 0, which hides the not-retained
        ' frame. In that case the three not-retained values are reset to the unformatted text "0".
        If Val(glfFormulario.mskProcessoProdRural.Text) > 0 Then
            glfFormulario.fraValoresNaoRetidos.Visible = True
        Else
            glfFormulario.fraValoresNaoRetidos.Visible = False
            glfFormulario.txtVlContribGilratNaoRetido.Text = 0
            glfFormulario.txtVlContribSenarNaoRetido.Text = 0
            glfFormulario.txtVlContribPrevNaoRetido.Text = 0
        End If
    End Sub

    Public Sub SubAjustaTelaAquisicaoProducaoRural()

        ' Val(Str(Val(...))) reduces the mask text to its leading number, so "00123" becomes 123,
        ' and that number is passed as the supplier code.
        If FunEhFornecedorProdutorRural(Val(Str(Val(glfFormulario.mskCdFornecedor.Text)))) Then
            glfFormulario.sTabDocumentos.TabVisible(3) = True
            subCarregarCombo(glfFormulario.cboTipoContribuicao, glbUFPrefeitura)
            SubAjustaFrameAquisicaoProducaoRural()
        Else
            glfFormulario.sTabDocumentos.TabVisible(3) = False
        End If

    End Sub

    ''' <summary>
    ''' The result is False only when the empenho belongs to the current exercise, the exercise is
    ''' 2015 or later, and supConsultaSQL reports False for the query. Empenhos from other years,
    ''' and earlier exercises, always give True.
    ''' </summary>
    Public Function funEhNaturezaDespesa92() As Boolean
        With glfFormulario

            Dim rs As DAORecordset
            If Val(.mskdtAnoEmissao.Text) = glbExercicio Then
                If glbExercicio >= 2015 Then
                    Dim vsql As New AutoStringBuilder("SELECT cdNaturezaDespesa FROM DATAVIEW_DESPESA_EMPENHO")
                    vsql.AppendFormat(" WHERE cdUnidadeGestora = {0}", Val(.mskcdUG.Text))
                    vsql.AppendFormat(" AND dtAnoEmissao = {0}", Val(.mskdtAnoEmissao.Text))
                    vsql.AppendFormat(" AND nrEmpenho = {0}", .txtNrEmpenho.Text.ToSqlComString())
                    ' The query keeps only empenhos whose expense nature has 92 at level 4, as
                    ' computed by the database function dbo.funRetornaNivel.
                    vsql.Append(" AND dbo.funRetornaNivel(cdNaturezaDespesa,4) = 92")
                    If Not supConsultaSQL(vsql.ToString, 512, glbDatabaseMvtoODBC, rs) Then
                        rs.Close()
                        funEhNaturezaDespesa92 = False
                        Exit Function
                    End If
                    rs.Close()
                End If
            End If
        End With
        funEhNaturezaDespesa92 = True
    End Function

    ''' <summary>
    ''' Nothing is filled unless the supplier is a rural producer. The process is looked up by
    ''' parDocumento.IdProcesso, and both text and description are blanked when it is not found.
    ''' </summary>
    Public Sub SubPreencheAquisicaoProducaoRural(ByVal parDocumento As DocumentoLiquidacaoViewModel)

        With glfFormulario
            If FunEhFornecedorProdutorRural(Val(.mskCdFornecedor.Text)) Then
                subCarregarCombo(.cboTipoContribuicao, glbUFPrefeitura)
                SubAjustaTelaAquisicaoProducaoRural()
                Dim vrsProcessoReinf As New ProcessoReinfServico(False)
                Dim vObjProcessoReinf = vrsProcessoReinf.Obter(parDocumento.IdProcesso, glbDataBasePAODBC)
                If vObjProcessoReinf IsNot Nothing Then
                    .mskProcessoProdRural.Text = vObjProcessoReinf.NrProcesso
                    .mskProcessoProdRural.Description = vObjProcessoReinf.dsTipoProcesso
                Else
                    .mskProcessoProdRural.Text = ""
                    .mskProcessoProdRural.Description = ""
                End If
                ' Here frame visibility depends on the text being non-empty.
                ' SubAjustaFrameAquisicaoProducaoRural instead uses Val(...) > 0.
                If .mskProcessoProdRural.Text <> "" Then
                    .fraValoresNaoRetidos.Visible = True
                Else
                    .fraValoresNaoRetidos.Visible = False
                End If

                sugPosicionaCombo(.cboTipoContribuicao, parDocumento.CD_INDICATIVO_AQUISICAO)

                If parDocumento.ST_CONTRIB_PREVID_FOLHAPGTO = "S" Then
                    .chkContribPrevidFP.Checked = True
                Else
                    .chkContribPrevidFP.Checked = False
                End If

                ' Each amount is shown with two decimals and grouped thousands, the same format
                ' used when the fields are cleared and validated.
                .txtVlBruto.Text = VB6Methods.Format6(parDocumento.VL_BRUTO, "####,###,###,##0.00", 0, 0)
                .txtVlContribPrevid.Text = VB6Methods.Format6(parDocumento.VL_CONTRIB_PREVID, "####,###,###,##0.00", 0, 0)
                .txtvlGilrat.Text = VB6Methods.Format6(parDocumento.VL_GILRAT, "####,###,###,##0.00", 0, 0)
                .txtVlSenar.Text = VB6Methods.Format6(parDocumento.VL_SENAR, "####,###,###,##0.00", 0, 0)
                .txtVlContribPrevNaoRetido.Text = VB6Methods.Format6(parDocumento.VL_CONTRIB_PREVID_NAORETIDO, "####,###,###,##0.00", 0, 0)
                .txtVlContribGilratNaoRetido.Text = VB6Methods.Format6(parDocumento.VL_GILRAT_NAORETIDO, "####,###,###,##0.00", 0, 0)
                .txtVlContribSenarNaoRetido.Text = VB6Methods.Format6(parDocumento.VL_SENAR_NAORETIDO, "####,###,###,##0.00", 0, 0)

                ' Filled fields are left editable.
                subBloqueiCamposAquisicaoProducaoRural(False)
            End If
        End With

    End Sub

    ''' <summary>
    ''' All amounts are reset to a formatted zero and the contribution combo to position 0. The
    ''' fields are unlocked so that new input can be typed once the tab is shown again.
    ''' </summary>
    Public Sub subLimpaCamposAquisicaoProducaoRural()

        With glfFormulario
            glfFormulario.sTabDocumentos.TabVisible(3) = False
            sugPosicionaCombo(.cboTipoContribuicao, 0)
            .chkContribPrevidFP.Checked = False
            .txtVlBruto.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtVlContribPrevid.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtvlGilrat.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtVlSenar.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtVlContribPrevNaoRetido.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtVlContribGilratNaoRetido.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .txtVlContribSenarNaoRetido.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            .mskProcessoProdRural.Text = ""
            .mskProcessoProdRural.Description = ""
            subBloqueiCamposAquisicaoProducaoRural(False)
            .fraValoresNaoRetidos.Visible = False
        End With

    End Sub

    ''' <summary>
    ''' Combo, checkbox and process mask are switched through Enabled, while the amount boxes use
    ''' Locked. Locked boxes keep their values visible but read-only.
    ''' </summary>
    Public Sub subBloqueiCamposAquisicaoProducaoRural(parBloquear As Boolean)

        With glfFormulario
            .cboTipoContribuicao.Enabled = Not parBloquear
            .chkContribPrevidFP.Enabled = Not parBloquear
            .txtVlBruto.Locked = parBloquear
            .txtVlContribPrevid.Locked = parBloquear
            .txtvlGilrat.Locked = parBloquear
            .txtVlSenar.Locked = parBloquear
            .txtVlContribPrevNaoRetido.Locked = parBloquear
            .txtVlContribGilratNaoRetido.Locked = parBloquear
            .txtVlContribSenarNaoRetido.Locked = parBloquear
            .mskProcessoProdRural.Enabled = Not parBloquear
        End With

    End Sub

    ''' <summary>
    ''' parValor is the reference amount and parValorInformado is the edited field. When the field
    ''' is txtVlBruto, parValor is the document value. For the other fields it is the gross value.
    ''' CType needs numeric text, so a non-numeric entry throws.
    ''' </summary>
    Public Sub funValidarValor(parValor As SUControls.SUMask, parValorInformado As SUControls.SUMask)

        If parValor.Text <> "" AndAlso parValorInformado.Text <> "" Then
            ' For the gross value, zero and an amount above the document value each show a message
            ' and return focus. The text is reformatted in both cases. Example: document 1000,
            ' gross 1200 gives the "maior que o Valor do Documento" message, and 1200 is then
            ' formatted with two decimals.
            If parValorInformado.Name = "txtVlBruto" Then
                If CType(parValorInformado.Text, Decimal) = 0 Then
                    supSMsgBox("O valor bruto deve ser maior que zero.", vbInformation)
                    supVoltaCampo(parValorInformado)
                End If
                If CType(parValorInformado.Text, Decimal) > CType(parValor.Text, Decimal) Then
                    supSMsgBox("Valor informado é maior que o Valor do Documento.", vbInformation)
                    supVoltaCampo(parValorInformado)
                End If
                parValorInformado.Text = VB6Methods.Format6(CType(parValorInformado.Text, Decimal), "####,###,###,##0.00", 0, 0)
            Else
                ' For the other amounts an excess only shows a message and leaves the text as
                ' typed, with no focus return. Example: gross 500, contribution 600 gives the
                ' message, and "600" stays unformatted.
                If CType(parValorInformado.Text, Decimal) > CType(parValor.Text, Decimal) Then
                    supSMsgBox("Valor informado é maior que o Valor Bruto.", vbInformation)
                Else
                    parValorInformado.Text = VB6Methods.Format6(CType(parValorInformado.Text, Decimal), "####,###,###,##0.00", 0, 0)
                End If
            End If

        Else
            ' When either text is empty, only an empty gross value is rejected. A filled amount
            ' with an empty reference passes without a check.
            If parValorInformado.Name = "txtVlBruto" AndAlso parValorInformado.Text = "" Then
                supSMsgBox("O valor informado é inválido para este campo.", vbInformation)
                supVoltaCampo(parValorInformado)
            End If
        End If

    End Sub

    Public Function FunEhFornecedorAssociacaoDesportiva(ByVal parCodigoFornecedor As Integer) As Boolean
        Dim vrsFuncoesTerceiros As New FornecedorServico(False)
        Return vrsFuncoesTerceiros.ObterTipoAtividadeFornecedor(parCodigoFornecedor, glbCdUgCriacao, glbDataBasePAODBC) = GARMETIX.Financeira.Dominio.TipoAtividadeFornecedor.AssociacaoDesportiva
    End Function

    ''' <summary>
    ''' This only ever shows tabs 1 and 2. Hiding them is left to SubLimpaDadosReinf, which runs
    ''' this afterwards.
    ''' </summary>
    Public Sub SubAjustaTelaRepasseAssociacaoDesportiva()
        If FunEhFornecedorAssociacaoDesportiva(Val(Str(Val(glfFormulario.mskCdFornecedor.Text)))) Then
            glfFormulario.sTabDocumentos.TabVisible(1) = True
            glfFormulario.sTabDocumentos.TabVisible(2) = True
            SubControlaEdicaoCamposRetencaoReinf(False)
        End If
    End Sub

    ''' <summary>
    ''' txtVlAdicionalRetencaoNR is disabled whatever parPermiteEditar says.
    ''' </summary>
    Private Sub SubControlaEdicaoCamposRetencaoReinf(ByVal parPermiteEditar As Boolean)
        With glfFormulario
            .txtVlPrestados15.Enabled = parPermiteEditar
            .txtVlPrestados20.Enabled = parPermiteEditar
            .txtVlPrestados25.Enabled = parPermiteEditar
            .txtvlRetencaoSub.Enabled = parPermiteEditar
            .txtvlAdicionalRetencao.Enabled = parPermiteEditar
            .txtVlAdicionalRetencaoNR.Enabled = False
        End With
    End Sub

    ''' <summary>
    ''' The result is True either when the selected document type passes TipoDocumentosValidoNFSe or
    ''' when a NotaFiscalServico is already attached.
    ''' </summary>
    Public Function EhDocumentoREINF() As Boolean
        Return TipoDocumentosValidoNFSe(fugRetornaValorCombo(glfFormulario.cboTipoDocumento)) OrElse NotaFiscalServico IsNot Nothing
    End Function

    Public Function FunPermiteConsultarNotaFiscalReinf(ByVal parNumeroLiquidacao As Integer, ByVal parNumeroEmpenho As String, parEstorno As Boolean, ByVal parDtLiquidacao As Date) As Boolean
        Dim vrsNotaFiscalServico = New NotaFiscalServicoServico(False)
        ' The service query runs on every call, before the cheaper checks below are evaluated.
        Dim vRetorno = vrsNotaFiscalServico.ExisteNotaValidaReinf(Val(glfFormulario.mskcdUG), Val(glfFormulario.mskCdFornecedor), parNumeroLiquidacao, parNumeroEmpenho, parEstorno, parDtLiquidacao, glbDataBasePAODBC)
        ' A REINF note can be consulted only when the form has no reversal number, the document
        ' qualifies under EhDocumentoREINF and the service found a valid note.
        Return Val(glfFormulario.txtnrEstorno.Text) = 0 AndAlso EhDocumentoREINF() AndAlso vRetorno
    End Function

    Public Function FunObterNotaFiscalServico(ByVal parId As Integer) As NotaFiscalServicoViewModel
        Dim vrsNotaFiscalServico = New NotaFiscalServicoServico(False)
        Return vrsNotaFiscalServico.Obter(parId, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Leaving tab 0 requires document type, number, value and emission date to be filled. Leaving
    ''' any other tab is always allowed.
    ''' </summary>
    Public Function FunPermiteTrocarAbaDocumento(ByVal parAbaAtual As Short) As Boolean
        With glfFormulario
            Select Case parAbaAtual
                Case 0
                    Return supCampoPreenchido(.cboTipoDocumento) AndAlso
                        supCampoPreenchido(.txtNrDocumento) AndAlso
                        supCampoPreenchido(.txtValor) AndAlso
                        supCampoPreenchido(.mskdtEmissaoDocto)
                Case Else
                    Return True
            End Select
        End With
    End Function

    ''' <summary>
    ''' Sports associations and rural producers are excluded, since their data goes on the dedicated
    ''' tabs 1, 2 and 3. The supplier mask text is passed as the code through an implicit
    ''' conversion.
    ''' </summary>
    Public Function FunPermiteSelecionarNFSPorAtividadeCredor() As Boolean
        Dim vrsFornecedor As IFornecedorServico = New FornecedorServico(False)
        Dim vAtividade As GARMETIX.Financeira.Dominio.TipoAtividadeFornecedor = vrsFornecedor.ObterTipoAtividadeFornecedor(glfFormulario.mskCdFornecedor.Text, glbCdUgCriacao, glbDataBasePAODBC)
        Return vAtividade <> GARMETIX.Financeira.Dominio.TipoAtividadeFornecedor.AssociacaoDesportiva AndAlso vAtividade <> GARMETIX.Financeira.Dominio.TipoAtividadeFornecedor.ProdutorRural
    End Function


End Class
