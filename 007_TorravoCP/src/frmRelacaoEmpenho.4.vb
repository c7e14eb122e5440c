' Sets up and prints an empenho listing report. On load, the form reads print parameters and
' masks, decides which option frames to show, and builds the filter set in glfFiltro. Printing
' fills the 132-character buffer locLinha and sends it out one line at a time. ImprimeCabecalho
' writes the header: unit, dates, filter values (once per report, controlled by glfPrimeiraPagina)
' and column titles. ImprimeDataEmissao tracks the last printed day and month in locDia and
' locMes, and ImprimeComentarioFinal places up to three closing comments. SubCriarFiltros must
' run, through Form_Load, before any print routine reads glfFiltro.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    Private Sub Form_Load() Handles MyBase.Load
        Dim locMascaraFonte                 As String = ""

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        ' locExercicio joins the day, the trimmed month text from funMesExtenso and the year, as
        ' "<day> de <month> de <year>".
        locAnoMvto = Format6(glbDtMovimento, "yyyy")
        locExercicio = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)

        Call supTornaLabelTransparente(Me)

        glbSQL = "SELECT * FROM ParametrosImpressao"
        ' The block runs only when Not of the result equals zero, which holds when the call
        ' returns True. Otherwise all setup below is skipped, including filter creation.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' With no parameter row, locnrEspecificacao keeps whatever value it already had.
                locnrEspecificacao = glbSnapShot("nrColunasEspecificEmpenho").Value
            End If
            glbSnapShot.Close()
            ' Both masks are taken as of 31 December of the exercise year, so a mid-year mask
            ' change does not affect this report.
            locMascaraFonte = fugRetornaMascara(enuMascara.enumsk_fonterecurso, CDate6("12/31/" & glbExercicio))
            glfMascaraNaturezaDespesa = fugRetornaMascara(enuMascara.enumsk_Despesa, CDate6("12/31/" & glbExercicio))
            ' Builds an "all values" code of 9s as long as the unmasked fonte mask. A mask holding
            ' 6 digits gives "999999"; the next line does the same for despesa and then reapplies
            ' the mask.
            glfTodasFonteRecurso = String6(Len6(supTiraMascara(locMascaraFonte, glfNivelRetorno)), "9")
            glfTodasNaturezaDespesa = supEditaMascara(String6(Len6(supTiraMascara(glfMascaraNaturezaDespesa, glfNivelRetorno)), "9"), glfMascaraNaturezaDespesa)
            If glbidUtilizaAplicacao <> 0 Then
                glfTodosCodigoAplicacao = funRetornaCodigoTodosAplicacao()
            End If
            PorCaracteristicaPeculiar = False
            ' The options frame appears only when fonte de recurso use is set to warn or block and
            ' the municipality is in RS, uses SIGAP, or is in PR after 2003. Otherwise the list
            ' frame shrinks to take its place.
            If (glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaFonteRecursoAvisa Or glbidUtilizaFonteRecurso = enuidUtilizaFonteRecurso.enuUsaFonteRecursoBloqueia) And (glbUFPrefeitura = "RS" Or glbUsaSigap = True Or (glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2003)) Then
                fraOpcoes.Visible = True
            Else
                fraListar.Height = 1935
                fraOpcoes.Visible = False
            End If

            subCriarFiltros()

            ' The marker is consumed by Form_Paint, which clears the controls once after the form
            ' is first drawn.
            Tag = "#LIMPAR#"

            If glbUFPrefeitura = "RS" Then
                chkContratosVinculadosAposLiquidacao.Visible = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reuses the existing filter object, emptied, or creates one. It then adds fields to the
    ''' container under unit, contract, convenio, state and exercise-year conditions, and hands the
    ''' container to sub_Inicializa_LOA.
    ''' </summary>
    Private Sub SubCriarFiltros()
        Dim parContainer As New clsContainer
        Dim paramCovidFactory As New ParametrosCovidFactory
        Dim parametroCovidServico As IParametrosCOVIDServico

        If glfFiltro Is Nothing Then
            glfFiltro = New clsFiltro
        Else
            glfFiltro.subClear()
        End If

        ' The COVID parameter service is needed only to decide, further down, whether the COVID
        ' indicator field is offered.
        parametroCovidServico = paramCovidFactory.Criar(glbExercicio, glbUFPrefeitura, glbDataBaseCPODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC, False)

        subIncluiFiltros(parContainer, enuCamposDoFiltro.Empenho)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.EmpenhoValor)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.EmpenhoMes)
        ' The paying-unit field is added only for a consolidated or grouped unit where no
        ' centralised/decentralised unit was chosen.
        If clsGrupoUnidadeGestora.Consolidado OrElse clsGrupoUnidadeGestora.inGrupoUnidadeGestora <> "" Then
            If Not clsGrupoUnidadeGestora.SelecionouUGCentralizadaDescentralizada Then
                subIncluiFiltros(parContainer, enuCamposDoFiltro.UnidadeGestoraPagadora)
            End If
        End If
        subIncluiFiltros(parContainer, enuCamposDoFiltro.FonteRecurso)
        If glbidUtilizaAplicacao <> 0 Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.Aplicacao)
        End If
        subIncluiFiltros(parContainer, enuCamposDoFiltro.Credor)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.CNPJCPF)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.DespesaPublicidade)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.InscricaoMunicipal)
        If fugHabilitaContrato() Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ContratoAno)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ContratoNumero)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ContratoAditivo)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ContratoTerceiroPoder)
        End If
        If fugHabilitaConvenio() Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ConvenioAno)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ConvenioNumero)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ConvenioAditivo)
            subIncluiFiltros(parContainer, enuCamposDoFiltro.ConvenioTerceiroPoder)
        End If
        ' RS gets the ENC field always, the meta fields from 2018 on, and the RP-definition field
        ' only in 2018 itself.
        If glbUFPrefeitura = "RS" Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.NaoEmENC)
            If glbExercicio >= 2018 Then
                subIncluiFiltros(parContainer, enuCamposDoFiltro.MetaNumero)
                subIncluiFiltros(parContainer, enuCamposDoFiltro.MetaAno)
                If glbExercicio = 2018 Then
                    subIncluiFiltros(parContainer, enuCamposDoFiltro.DefineRP)
                End If
            End If
        End If
        subIncluiFiltros(parContainer, enuCamposDoFiltro.Especificacao)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.ProcessoLicitatorio)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.TipoApropriacao)
        subIncluiFiltros(parContainer, enuCamposDoFiltro.Subtitulo)

        If parametroCovidServico.HabilitarCampoConsultaEmpenho() Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.IndicadorCovid)
        End If

        If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2021 Then
            subIncluiFiltros(parContainer, enuCamposDoFiltro.IndicadorFutUSP)
        End If

        ' The filter is initialised with the position date fixed at 31/12 of the exercise year and
        ' the container built above.
        glfFiltro.sub_Inicializa_LOA(trgSelecao, _
                                     mskcdUG.Text, _
                                     0, _
                                     Nothing, _
                                     True, _
                                     enuPosicaoDados.enuPosicaoEspecifica, _
                                     "31/12/" & glbExercicio, _
                                     False, _
                                     parContainer, _
                                     "")

        ' When not consolidated, the filter is pinned to the selected unit group.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glfFiltro.UnidadeGestora = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        ' Resetting Tag first makes later repaints skip the clearing, so data typed by the user
        ' survives redraws.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Hide()
        ' When opened from the calling program, an Alt+F4 keystroke is sent after hiding.
        If glbChamadoIGcetil Then Call SendKeys("%{F4}", False)
        clsGrupoUnidadeGestora = Nothing
    End Sub
    ''' <summary>
    ''' Builds a label-and-value line in a fresh 132-space buffer. The label is cut to 39 characters
    ''' and padded with dots, always reaching 42 characters. For example, "Unidade Gestora" (15
    ''' chars) plus a space, 25 dots and ":" gives 42. The value, cut to 80 characters, starts at
    ''' column 44.
    ''' </summary>
    Private Sub subImprimeLinhaCabecalho(ByVal parDescricao As String, ByVal parValor As String)
        locLinha = String6(132, " ")
        parDescricao = Left(parDescricao, 39)
        parDescricao = parDescricao & " " & String6(40 - Len(parDescricao), ".") & ":"
        parValor = Left(parValor, 80)
        Call supMontaLinha(locLinha, parDescricao, 42, "E")
        Call supMontaLinha(locLinha, parValor, 80, "E", 44)
        Call supImprimeLinha(locLinha)
    End Sub
    Private Sub subImprimeFiltros()
        Dim parContainer As clsContainer
        ' The flag makes the filter list print only on the first page, even though
        ' ImprimeCabecalho runs on every page.
        If glfPrimeiraPagina Then
            glfPrimeiraPagina = False
            parContainer = glfFiltro.funRetornaListaValoresInformados()
            Do While Not parContainer.EOF
                ' Each informed filter prints as its field name, then its formatted content, then
                ' " - " and its description when one exists.
                subImprimeLinhaCabecalho(parContainer.FieldByName("DescricaoCampo").AsString, parContainer.FieldByName("ConteudoFormatado").AsString & If(parContainer.FieldByName("Descricao").AsString <> "", " - " & parContainer.FieldByName("Descricao").AsString, ""))
                parContainer.MoveNext()
            Loop
        End If
    End Sub
    Private Sub ImprimeCabecalho()

        subImprimeLinhaCabecalho("Unidade Gestora", clsGrupoUnidadeGestora.dsGrupoUnidadeGestora)

        ' Report options 2, 4, 7 and 8 work on movement dates, so the labels switch from emission
        ' dates to movement dates.
        subImprimeLinhaCabecalho(If(optRelatorio(2).Value OrElse optRelatorio(4).Value OrElse optRelatorio(7).Value OrElse optRelatorio(8).Value, "Data Inicial de Movimento", "Data Inicial de Emissão"), Format6(locdtInicial, "dd.mm.yyyy"))
        subImprimeLinhaCabecalho(If(optRelatorio(2).Value OrElse optRelatorio(4).Value OrElse optRelatorio(7).Value OrElse optRelatorio(8).Value, "Data Final de Movimento", "Data Final de Emissão"), Format6(locdtFinal, "dd.mm.yyyy"))
        If mskdtMes.Visible Then
            subImprimeLinhaCabecalho("Posição até o mês de", Trim(mskdtMes.Description))
        End If

        subImprimeFiltros()

        Call supImprimeLinha(locLinha)
        ' The contract or convenio block prints only when a number was typed and the current
        ' record matches on year, trimmed number and trimmed aditivo. And does not short-circuit,
        ' so the recordset must expose both the contract and convenio fields.
        If fugHabilitaContrato() OrElse fugHabilitaConvenio() Then
            If Trim(locNroContrato) <> "" Then
                If FiltroPorContrato() OrElse FiltroPorConvenio() Then
                    If Not snpRelatorio.EOF Then
                        If FiltroPorContrato() And (locAnoContrato = snpRelatorio("DtAnoContrato").Value And Trim(locNroContrato) = Trim(snpRelatorio("nrContrato").Value) And Trim(locNroAditivo) = Trim(snpRelatorio("nrContratoSuperior").Value)) Then
                            ImprimeContratoConvenio()
                        ElseIf FiltroPorConvenio() And (locAnoContrato = snpRelatorio("dtAnoConvenio").Value And Trim(locNroContrato) = Trim(snpRelatorio("cdConvenio").Value) And Trim(locNroAditivo) = Trim(snpRelatorio("nrConvenioSuperior").Value)) Then
                            ImprimeContratoConvenio()
                        End If
                    End If
                End If
            End If
        End If
        ' Option 1 in numeric order uses fixed heading strings. Unit codes of 9000 or more add a
        ' UG column to the headings in both layouts.
        If optRelatorio(1).Value AndAlso chkOrdemNumerica.Value = 1 Then
            If Val(mskcdUG.Text) >= 9000 Then
                Call supImprimeLinha("  UG    Emissão Empenho Desp. P.Compra         Ano    Credor                                                              Valor  Cat.")
            Else
                Call supImprimeLinha("        Emissão Empenho Desp. P.Compra         Ano    Credor                                                              Valor  Cat.")
            End If
        Else
            If Val(mskcdUG.Text) >= 9000 Then
                Call supMontaLinha(locLinha, "Data/UG Empenho  Desp. P.Compra      Ano    Credor                                                Valor", 103, "E")
            Else
                Call supMontaLinha(locLinha, "Data    Empenho  Desp. P.Compra      Ano    Credor                                                Valor", 103, "E")
            End If
            ' The category heading at column 105 appears only when no credor filter is informed.
            If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.Credor, True) = "" Then
                Call supMontaLinha(locLinha, "Cat.", 4, "E", 105)
            End If
            ' Object and cost-centre headings start at column 110. When both apply, they share the
            ' space, with the cost centre at column 120.
            If glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa AndAlso glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                Call supMontaLinha(locLinha, "Objeto da Despesa", 17, "E", 110)
            ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuUsaObjetoDespesa AndAlso glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                Call supMontaLinha(locLinha, "Obj.Desp.", 9, "E", 110)
                Call supMontaLinha(locLinha, "Centro Custo", 12, "E", 120)
            ElseIf glbidUtilizaObjetoDespesa = enuidUtilizaObjetoDespesa.enuNaoUsaObjetoDespesa AndAlso glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                Call supMontaLinha(locLinha, "Centro de Custo", 17, "E", 110)
            End If
            Call supImprimeLinha(locLinha)
        End If
    End Sub
    ''' <summary>
    ''' Prints the configured closing comments after a run of blank lines. It breaks the page first
    ''' when too few lines remain for them.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim i As Int16
        Dim TamanhoMaiorComentario As Int16
        Dim TamanhoComentarios As Int16
        ' monta linhas de salto antes do comentario
        For i = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supImprimeLinha(" ")
        Next
        ' Pesquisa qual é o maior comentário para definir onde eh a distancia entre eles
        TamanhoMaiorComentario = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        TamanhoMaiorComentario = If(TamanhoMaiorComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), TamanhoMaiorComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        TamanhoMaiorComentario = If(TamanhoMaiorComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), TamanhoMaiorComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' The start column narrows as the longest comment grows, in steps of 10 columns per 20
        ' characters. A longest length of 45 gives Int(2.25)=2, so 1+(6-2)*10=41. Empty comments
        ' give 61.
        TamanhoComentarios = 1 + (6 - Int(TamanhoMaiorComentario / 20)) * 10

        Select Case (Trim(ConfiguracaoRelatorio.Comentario2) <> "") And (Trim(ConfiguracaoRelatorio.Comentario3) <> "")
            Case True
                ' Sendo que ainda restou aproximadamente 2 linhas para serem impressas, pula pagina
                If glbLinhasRestantes < 3 Then
                    Call supImprimeLinha(Chr6(12))
                End If
            Case Else
                If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                    If glbLinhasRestantes < 2 Then
                        Call supImprimeLinha(Chr6(12))
                    End If
                End If
        End Select

        ' monta 1 comentario
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = String6(132, " ")
            ' Adding the RTrim length minus the Trim length shifts the trimmed text right by its
            ' leading spaces. A comment starting with 3 spaces starts 3 columns further right,
            ' keeping its indentation.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", TamanhoComentarios + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha)
        End If
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", TamanhoComentarios + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha)
        End If
        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", TamanhoComentarios + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha)
        End If
    End Sub
    ''' <summary>
    ''' Writes the movement date of the current record right-aligned in 10 columns and prints the
    ''' line.
    ''' </summary>
    Private Sub ImprimeDataEmissao()
        ' With only one line left, a new page is started before the date line is placed.
        If glbLinhasRestantes = 1 Then
            Call supNovaPagina()
        End If
        ' After a page jump, the header is reprinted. The routine returns at end of data and calls
        ' itself again when the record's day and month equal the last printed ones.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            If snpRelatorio.EOF Then Exit Sub
            If locDia = Day(snpRelatorio("DataMovto").Value) And locMes = Month(snpRelatorio("DataMovto").Value) Then
                Call ImprimeDataEmissao()
            End If
        End If
        ' A locDia of 0 means no date has been printed yet. Only day and month are compared, so
        ' the same day in another year counts as unchanged. Both branches write the date; only the
        ' first updates locDia and locMes.
        If locDia = 0 Or locDia <> Day(snpRelatorio("DataMovto").Value) Or locMes <> Month(snpRelatorio("DataMovto").Value) Then
            Call supMontaLinha(locLinha, Format6(snpRelatorio("DataMovto").Value, "dd.mm.yyyy"), 10, "D")
            locDia = Day(snpRelatorio("DataMovto").Value)
            locMes = Month(snpRelatorio("DataMovto").Value)
        Else
            Call supMontaLinha(locLinha, Format6(snpRelatorio("DataMovto").Value, "dd.mm.yyyy"), 10, "D")
        End If
        Call supImprimeLinha(locLinha)

    End Sub

End Class
