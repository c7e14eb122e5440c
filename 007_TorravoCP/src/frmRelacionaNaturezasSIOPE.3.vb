' Relates the entity's own revenue and expense natures to those of an external reporting scheme
' (SIOPE, SIOPS or SICONFI), showing each entity nature in a grid beside the external nature it is
' linked to. Form_Load fixes the caption, the relationship type from the client license, and which
' filters and buttons apply. cmdBusca_Click builds a pair of services for the chosen nature type,
' loads the external natures and the base-origin suggestions, then calls subCarregaGrid.
' subCarregaGrid fills one grid row per entity nature with its current match, how that match
' compares with the suggested one, and, for SICONFI, whether the nature already has movement.
' Form-level fields carry the services, collections and cached movement sets between these steps.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao.Core
Imports Microsoft.Office.Interop
Imports System.Linq
Imports SUControls
Imports Torravo.CP.ExportadorF5xxExterno.Aplicacao
Imports Torravo.FM.Dominio
Imports Torravo.PL.Aplicacao
Imports Torravo.FM.Aplicacao.Servicos
Imports GARMETIX.Financeira.CP.Aplicacao.Servicos
Imports Microsoft.VisualBasic


Partial Public Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the external nature code suggested by the base origin for an entity nature, or an
    ''' empty string when there is no suggestion. The lookup key is the trimmed id, so the
    ''' dictionary must hold trimmed ids for a match.
    ''' </summary>
    Private Function funObterNaturezaBaseOrigem(ByVal parNaturezaSistema As INaturezaNegocio) As String
        If glfRelacionamentoBaseOrigemPorIdSistema.ContainsKey(Trim(parNaturezaSistema.Natureza.idNatureza)) Then
            funObterNaturezaBaseOrigem = glfRelacionamentoBaseOrigemPorIdSistema(Trim(parNaturezaSistema.Natureza.idNatureza)).Natureza.CodigoNatureza
        Else
            funObterNaturezaBaseOrigem = ""
        End If
    End Function

    ''' <summary>
    ''' Forwards only the percentage to the progress bar and ignores the message. subCarregaGrid
    ''' also calls this handler directly to report progress while it fills the grid.
    ''' </summary>
    Private Sub glfNaturezaEventArgs_AtualizarProgresso(ByRef parMensagem As String, ByRef parPercentagemProgresso As Integer) Handles glfNaturezaEventArgs.AtualizarProgresso
        AtualizaBarraProgresso(parPercentagemProgresso)
    End Sub

    ''' <summary>
    ''' Resets the form to its initial state: clears the controls and the grid, returns to the first
    ''' tab and the first filter option, and disables import, save and print until a new search
    ''' produces rows.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call supLimpaObjetosForm(Me)

        Call subVerificaCampos()
        Call subLimpaGrid()

        TabPrincipal.Tab = 0
        lblRegistros.Caption = ""

        optRelacionamento(0).Value = True

        sbbButtonBar.ButtonEnabled(btnImportarRelacionamento) = False
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False

    End Sub

    ''' <summary>
    ''' Sets the label used in user messages from the form's origin. The Sistema origin leaves the
    ''' label unchanged.
    ''' </summary>
    Private Sub subCarregarLabel()
        Select Case glfOrigemFormulario
            Case enuOrigemNatureza.Siope
                glfLabelNegocio = "SIOPE"
            Case enuOrigemNatureza.Siops
                glfLabelNegocio = "SIOPS"
            Case enuOrigemNatureza.Siconfi
                glfLabelNegocio = "SICONFI"
            Case enuOrigemNatureza.Sistema
        End Select
    End Sub

    ''' <summary>
    ''' Pairs the external expense service, created for the current origin, with the entity expense
    ''' service.
    ''' </summary>
    Private Sub subCarregarServicosDespesa()
        glfNaturezaNegocioServico = fugCriaNaturezaServico(glfOrigemFormulario, enuTipoNatureza.Despesa)
        glfNaturezaSistemaServico = New NaturezaDespesaSistemaSRV
    End Sub

    ''' <summary>
    ''' Pairs the external revenue service, created for the current origin, with the entity revenue
    ''' service.
    ''' </summary>
    Private Sub subCarregarServicosReceita()
        glfNaturezaNegocioServico = fugCriaNaturezaServico(glfOrigemFormulario, enuTipoNatureza.Receita)
        glfNaturezaSistemaServico = New NaturezaReceitaSistemaSrv
    End Sub

    ''' <summary>
    ''' Builds both services for the selected nature type and initializes them with the same
    ''' arguments. This must run before any service query, which is why each search and each
    ''' linked-nature lookup calls it again, so that a change of nature type or bimester takes
    ''' effect.
    ''' </summary>
    Private Sub subCarregaServicosPorTipoNatureza(ByVal parTipoNatureza As enuTipoNatureza)
        If parTipoNatureza = enuTipoNatureza.Despesa Then
            subCarregarServicosDespesa()
        Else
            subCarregarServicosReceita()
        End If

        ' The last argument is True only for SICONFI restos a pagar. The first month of the
        ' selected bimester is passed even when the bimester combo is hidden, which is the case
        ' for every origin other than SIOPE.
        glfNaturezaNegocioServico.Inicializar(ObterPrimeiroMesBimestre(fugRetornaValorCombo(Me.cboDtBimestreReferencia)), glfOrigemFormulario, glfTipoRelacionamento, If(glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi, True, False))
        glfNaturezaSistemaServico.Inicializar(ObterPrimeiroMesBimestre(fugRetornaValorCombo(Me.cboDtBimestreReferencia)), glfOrigemFormulario, glfTipoRelacionamento, If(glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi, True, False))
    End Sub

    ''' <summary>
    ''' The label is loaded first so that later messages can use it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subCarregarLabel()
        glfNaturezaEventArgs = New NaturezaEventArgs

        ' With a client license the relationship is made by the user. Without one, the base origin
        ' supplies it.
        If fugLicencaUsoCliente() Then
            glfTipoRelacionamento = enuTipoRelacionamento.Usuario
        Else
            glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        End If

        Select Case glfOrigemFormulario
            Case enuOrigemNatureza.Siope
                Me.Caption = "Relacionamento das Naturezas de Receitas e Despesas do SIOPE com as da Entidade"

            Case enuOrigemNatureza.Siops
                Me.Caption = "Relacionamento das Naturezas de Receitas e Despesas do SIOPS com as da Entidade"

            Case enuOrigemNatureza.Siconfi
                If glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi Then
                    Me.Caption = "Relacionamento das Naturezas de Despesas da Matriz de Saldos Contábeis com Restos a Pagar"
                Else
                    Me.Caption = "Relacionamento das Naturezas de Receitas e Despesas da Matriz de Saldos Contábeis com as da Entidade"
                End If
                ' The legend explaining the row markers is shown only for SICONFI.
                fraLegendaTexto.Visible = True
        End Select

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' The grid must exist before the combos are filled, because the later steps read the
        ' combos and write to the grid.
        Call MontaGrid()
        Call PreencheCombo()

        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Automatic relationship requires a client license and a base that is not on the
        ' competence basis, and it is never offered for restos a pagar. The second automatic
        ' option also requires SICONFI and an exercise after 2019.
        sbbButtonBar.ButtonEnabled(btnRelacionamentoAutomatico) = fugLicencaUsoCliente() AndAlso Not glbFormaContabilizacao = enuTipoBaseDados.ncTipoCompetencia AndAlso Not glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi

        sbbButtonBar.ButtonEnabled(btnRelacionamentoAutomatico2) = fugLicencaUsoCliente() AndAlso Not glbFormaContabilizacao = enuTipoBaseDados.ncTipoCompetencia AndAlso Not glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi AndAlso glfOrigemFormulario = enuOrigemNatureza.Siconfi AndAlso glbExercicio > 2019

        Me.Tag = "#LIMPAR#"

        ' The base-origin filter appears for SICONFI outside restos a pagar and for SIOPS. The
        ' user-altered filter appears for SICONFI outside restos a pagar only. Both also need a
        ' client license.
        optRelacionamento_003.Visible = ((glfOrigemFormulario = enuOrigemNatureza.Siconfi AndAlso glfOrigemFormularioRestosAPagar = 0) OrElse glfOrigemFormulario = enuOrigemNatureza.Siops) AndAlso fugLicencaUsoCliente()
        optRelacionamento_004.Visible = glfOrigemFormulario = enuOrigemNatureza.Siconfi AndAlso glfOrigemFormularioRestosAPagar = 0 AndAlso fugLicencaUsoCliente()

        cboDtBimestreReferencia.Visible = (glfOrigemFormulario = enuOrigemNatureza.Siope)
        lblDtBimestreReferencia.Visible = (glfOrigemFormulario = enuOrigemNatureza.Siope)

        ' Restos a pagar works only on expense natures, so the type combo is fixed at index 1 and
        ' locked.
        If glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi Then
            cboTipoNatureza.ListIndex = 1
            cboTipoNatureza.Enabled = False
        Else
            cboTipoNatureza.Enabled = True
        End If

        glfNaturezaVigencia = New clsNaturezaVigencia
        glfNaturezaVigenciaServico = New clsNaturezaVigenciaSRV
        glfNaturezaVigenciaServico.Inicializar(ObterPrimeiroMesBimestre(fugRetornaValorCombo(Me.cboDtBimestreReferencia)), glfOrigemFormulario)

        ' The transition notices for 2021 and 2022 are shown only when a valid mask exists for the
        ' selected nature type.
        If glfNaturezaVigenciaServico.ObterMascaraVigente(glfNaturezaVigencia, fugRetornaValorCombo(cboTipoNatureza)) Then
            If glfOrigemFormulario = enuOrigemNatureza.Siope And glbExercicio = 2021 Then
                supSMsgBox("A partir do exercício de 2021, a geração dos arquivos será realizada utilizando o relacionamento da Matriz de Saldos Contábeis." + vbCrLf + vbCrLf + "A tela de relacionamento do SIOPE em 2021 será utilizada somente para a geração do 6º bimestre de 2020.", vbInformation)
                Exit Sub

            ElseIf glfOrigemFormulario = enuOrigemNatureza.Siops Then

                If glbExercicio = 2021 Then
                    supSMsgBox("A partir do exercício de 2021, os valores da receita serão calculados utilizando o relacionamento da Matriz de Saldos Contábeis." + vbCrLf + vbCrLf + "Os relacionamentos de natureza de receita feitos na tela de relacionamento do SIOPS em 2021 será utilizada somente para a geração do 6º bimestre de 2020.", vbInformation)
                    Exit Sub
                ElseIf glbExercicio = 2022 Then
                    supSMsgBox("No exercício de 2022, as naturezas da MSC foram alteradas. Por esse motivo, os relacionamentos feitos no exercício de 2022 para as naturezas de receita serão utilizados apenas para geração do 6º bimestre de 2021.", vbInformation)
                    Exit Sub
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Search pipeline: clear the grid, build the services, load the base-origin suggestions and
    ''' index them by entity id, then load the external natures the grid will match against, and
    ''' finally fill the grid.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        Dim parMessage As String = ""

        Try

            subLimpaGrid()

            subCarregaServicosPorTipoNatureza(fugRetornaValorCombo(cboTipoNatureza))

            glfNaturezasNegocioCollection = New Collection

            If Not glfNaturezaNegocioServico.ObterTodasNaturezasBaseOrigem(glfNaturezasNegocioCollection) Then
                Call GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter as naturezas sugeridas.")
            End If

            ' The base-origin list is indexed before the collection is replaced below.
            ' funObterNaturezaBaseOrigem depends on this index while the grid is being filled.
            subCriaDicionarioIdNaturezaSistema(glfNaturezasNegocioCollection)

            If Not glfOrigemFormulario = enuOrigemNatureza.Siope Then

                ' When the base-origin filter (option 3) is chosen outside SIOPE, the base-origin
                ' list itself remains the set of external natures to match. Otherwise the full
                ' list of external natures replaces it.
                If Not optRelacionamento(3).Value Then
                    glfNaturezasNegocioCollection = New Collection
                    If Not glfNaturezaNegocioServico.ObterTodasNaturezas(glfNaturezasNegocioCollection) Then
                        Call GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao($"Não foi possível obter as naturezas do {glfLabelNegocio}.")
                    End If
                End If
            Else
                ' SIOPE matches against analytic natures only. Its service may also return a
                ' message, which is shown after the grid is refreshed.
                glfNaturezasNegocioCollection = New Collection

                If Not glfNaturezaNegocioServico.ObterTodasNaturezasAnaliticas(glfNaturezasNegocioCollection, parMessage) Then
                    Call GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter as naturezas analíticas.")
                End If
            End If

            Call subCarregaGrid()

            If glfGridRelacionamentoEntidade.Dados.Count = 0 Then
                If fugRetornaValorCombo(cboTipoNatureza) = 1 Then
                    supSMsgBox("Não foram encontradas naturezas da despesa para o filtro informado.", vbExclamation)
                Else
                    supSMsgBox("Não foram encontradas naturezas da receita para o filtro informado.", vbExclamation)
                End If
            Else
                ' Saving needs at least one row, a base that is not on the competence basis, and a
                ' filter other than base origin. Printing needs rows only.
                sbbButtonBar.ButtonEnabled("Grava") = (glbFormaContabilizacao <> enuTipoBaseDados.ncTipoCompetencia) AndAlso Not optRelacionamento(3).Value
                sbbButtonBar.ButtonEnabled("Imprime") = True

            End If

            glfGridRelacionamentoEntidade.Atualiza()

            If parMessage <> "" Then
                Call sugTrataMensagensSistema(parMessage)
            End If

        Catch ex As Exception
            ' On any exception only the message collected from the service is handed to the system
            ' message handler.
            Call sugTrataMensagensSistema(parMessage)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the grid in three stages. First it loads the entity natures for the selected filter
    ''' option, either all of them or only the children of the code typed in mskCdNaturezaSistema.
    ''' Then, for SICONFI, it loads the movement data. Finally it writes one row per nature that is
    ''' not filtered out.
    ''' </summary>
    Private Sub subCarregaGrid()
        Dim lngloop As Integer
        Dim intPercentagemProgresso As Integer
        Dim objNaturezaNegocio As INaturezaNegocio
        Dim objNaturezaNegocioCorrespondente As INaturezaNegocio
        Dim objColecaoNaturezasFilhasDoPai As New Collection
        Dim objNaturezaSistema As INaturezaNegocio
        Dim strNaturezaBaseOrigem As String = ""

        ' The collection is keyed by trimmed id, so a nature returned twice makes Collection.Add
        ' raise an error. If a service call fails, the method leaves before the hourglass is set,
        ' and the grid stays empty from subLimpaGrid.
        glfNaturezasSistemaCollection = New Collection

        If optRelacionamento(0).Value Then
            If mskCdNaturezaSistema.Text <> "" Then
                If glfNaturezaSistemaServico.ObterNaturezasFilhasPorCodigoPai(mskCdNaturezaSistema.Text, objColecaoNaturezasFilhasDoPai) Then
                    For Each objNaturezaNegocio In objColecaoNaturezasFilhasDoPai
                        glfNaturezasSistemaCollection.Add(objNaturezaNegocio, Trim(objNaturezaNegocio.Natureza.idNatureza))
                    Next
                Else
                    Exit Sub
                End If
            Else
                If Not glfNaturezaSistemaServico.ObterTodasNaturezas(glfNaturezasSistemaCollection) Then
                    Exit Sub
                End If
            End If
        ElseIf optRelacionamento(3).Value Then
            If mskCdNaturezaSistema.Text <> "" Then
                If glfNaturezaSistemaServico.ObterNaturezasFilhasPorCodigoPaiBaseOrigem(mskCdNaturezaSistema.Text, objColecaoNaturezasFilhasDoPai) Then
                    For Each objNaturezaNegocio In objColecaoNaturezasFilhasDoPai
                        glfNaturezasSistemaCollection.Add(objNaturezaNegocio, Trim(objNaturezaNegocio.Natureza.idNatureza))
                    Next
                Else
                    Exit Sub
                End If
            Else
                If Not glfNaturezaSistemaServico.ObterTodasNaturezasBaseOrigem(glfNaturezasSistemaCollection) Then
                    Exit Sub
                End If
            End If
        ElseIf optRelacionamento(1).Value Then
            If mskCdNaturezaSistema.Text <> "" Then
                If glfNaturezaSistemaServico.ObterNaturezasFilhasRelacionadasPorCodigoPai(mskCdNaturezaSistema.Text, objColecaoNaturezasFilhasDoPai) Then
                    For Each objNaturezaNegocio In objColecaoNaturezasFilhasDoPai
                        glfNaturezasSistemaCollection.Add(objNaturezaNegocio, Trim(objNaturezaNegocio.Natureza.idNatureza))
                    Next
                Else
                    Exit Sub
                End If
            Else
                If Not glfNaturezaSistemaServico.ObterNaturezasRelacionadas(glfNaturezasSistemaCollection) Then
                    Exit Sub
                End If
            End If
        ElseIf optRelacionamento(4).Value Then
            If mskCdNaturezaSistema.Text <> "" Then
                If glfNaturezaSistemaServico.ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(mskCdNaturezaSistema.Text, objColecaoNaturezasFilhasDoPai) Then
                    For Each objNaturezaNegocio In objColecaoNaturezasFilhasDoPai
                        glfNaturezasSistemaCollection.Add(objNaturezaNegocio, Trim(objNaturezaNegocio.Natureza.idNatureza))
                    Next
                Else
                    Exit Sub
                End If
            Else
                If Not glfNaturezaSistemaServico.ObterNaturezasAlteradasPeloUsuario(glfNaturezasSistemaCollection) Then
                    Exit Sub
                End If
            End If
        ElseIf optRelacionamento(2).Value Then
            If mskCdNaturezaSistema.Text <> "" Then
                If glfNaturezaSistemaServico.ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(mskCdNaturezaSistema.Text, objColecaoNaturezasFilhasDoPai) Then
                    For Each objNaturezaNegocio In objColecaoNaturezasFilhasDoPai
                        glfNaturezasSistemaCollection.Add(objNaturezaNegocio, Trim(objNaturezaNegocio.Natureza.idNatureza))
                    Next
                Else
                    Exit Sub
                End If
            Else
                If Not glfNaturezaSistemaServico.ObterNaturezasNaoRelacionadas(glfNaturezasSistemaCollection) Then
                    Exit Sub
                End If
            End If
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrowHourglass

        If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
            If fugRetornaValorCombo(cboTipoNatureza) = 1 Then ' Naturezas de Despesa
                If glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi Then ' Restos a pagar SICONFI
                    ' For restos a pagar a single flag serves every row. It becomes True when the
                    ' earliest closed month across units is at least 1. With no closed months the
                    ' flag keeps its previous value.
                    Dim dictPossuiMesBloqueado As Dictionary(Of Short, Short) = New clsEncerramentoMensal().ObterMesFinalBloqueadoporUG(glbExercicio)

                    If dictPossuiMesBloqueado.Count > 0 Then
                        Dim listNumeroMes = dictPossuiMesBloqueado.Values.ToList()
                        Dim numeroMesMinimo = listNumeroMes.Min(Function(a) a)

                        glfPossuiMesBloqueado = numeroMesMinimo >= 1
                    End If
                Else
                    ' The sets of ids with movement are fetched once and cached in form fields.
                    ' Later searches reuse them until the form closes.
                    If glfNaturezasDespesaSistemaIDscomMovimento Is Nothing Then
                        Dim servicoDespesa As New SaldoDespesaServico
                        glfNaturezasDespesaSistemaIDscomMovimento = servicoDespesa.ObterIDsNaturezasMovimentadasMesBloqueado(glbExercicio)
                    End If
                End If
            ElseIf fugRetornaValorCombo(cboTipoNatureza) = 2 Then ' Naturezas de Receita
                If glfNaturezasReceitaSistemaIDscomMovimento Is Nothing Then
                    Dim servicoReceita As New ReceitaSRV
                    glfNaturezasReceitaSistemaIDscomMovimento = servicoReceita.ObterReceitasporIDNaturezacomSaldosMesBloqueado(glbExercicio)
                End If
            End If
        End If

        For Each objNaturezaNegocio In glfNaturezasSistemaCollection
            VB6Methods.DoEvents6()

            ' lngloop counts rows already processed and is increased at the end of the loop, so
            ' progress runs from 0 up to (n-1)/n. With 4 natures, for example, the values are 0,
            ' 25, 50 and 75. The bar is reset to 0 after the loop.
            intPercentagemProgresso = CShort((lngloop / glfNaturezasSistemaCollection.Count) * 100)

            If optRelacionamento(2).Value AndAlso glfOrigemFormulario = enuOrigemNatureza.Siops AndAlso fugRetornaValorCombo(cboTipoNatureza) = 2 AndAlso objNaturezaNegocio.Natureza.Tipo = "S" Then
                ' Não adicionar naturezas de receita do tipo S não relacionadas no SIOPS
            ElseIf glfOrigemFormulario = enuOrigemNatureza.Siops AndAlso fugRetornaValorCombo(cboTipoNatureza) = 1 AndAlso objNaturezaNegocio.Natureza.CodigoNatureza(0) = "9" Then
                ' Não adicionar naturezas de despesa iniciadas por 9 no SIOPS
            Else
                'Adicionando uma nova linha no grid com os dados da natureza
                glfGridRelacionamentoEntidade.Dados.Insert()
                glfGridRelacionamentoEntidade.Dados.FieldByName("cdNatureza").AsString = objNaturezaNegocio.Natureza.CodigoNatureza
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsConta").AsString = objNaturezaNegocio.Natureza.Descricao
                ' idOrigem 1 marks a TCE standard nature and 2 marks any other nature.
                glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").AsInteger = objNaturezaNegocio.Natureza.idNatureza
                glfGridRelacionamentoEntidade.Dados.FieldByName("tipo").AsString = objNaturezaNegocio.Natureza.Tipo

                If objNaturezaNegocio.Natureza.NaturezaPadraoTCE Then
                    glfGridRelacionamentoEntidade.Dados.FieldByName("idOrigem").AsInteger = 1
                Else
                    glfGridRelacionamentoEntidade.Dados.FieldByName("idOrigem").AsInteger = 2
                End If

                ' idRelacionamentoBaseOrigem starts at 0. It becomes 1 when the current match
                ' equals the base-origin suggestion and 2 when the two differ. Rows without a
                ' license are forced to 1 further down.
                glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 0

                ' Relationship columns are filled for every option except option 2, whose rows
                ' have no relationship by definition.
                If optRelacionamento(0).Value OrElse optRelacionamento(1).Value OrElse optRelacionamento(3).Value OrElse optRelacionamento(4).Value Then
                    'Adicionando o relacionamento
                    For Each objNaturezaNegocioCorrespondente In glfNaturezasNegocioCollection

                        ' A row matches an external nature when that nature lists the row's entity
                        ' id among its related natures.
                        For Each objNaturezaSistema In objNaturezaNegocioCorrespondente.NaturezasRelacionadas
                            If objNaturezaNegocio.Natureza.idNatureza = objNaturezaSistema.Natureza.idNatureza Then
                                glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = objNaturezaNegocioCorrespondente.Natureza.CodigoNatureza
                                glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaNegocio").AsString = objNaturezaNegocioCorrespondente.Natureza.Descricao
                                glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = objNaturezaNegocioCorrespondente.Natureza.idNatureza

                                strNaturezaBaseOrigem = funObterNaturezaBaseOrigem(objNaturezaNegocio)

                                If strNaturezaBaseOrigem = objNaturezaNegocioCorrespondente.Natureza.CodigoNatureza Then
                                    glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 1
                                Else
                                    glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 2
                                End If
                            End If
                        Next

                        ' The search stops at the first external nature that claims this entity
                        ' nature, so only one match appears even when several external natures
                        ' list it.
                        If glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = objNaturezaNegocioCorrespondente.Natureza.idNatureza Then Exit For

                    Next

                    ' When no external nature claims the row, the flag stays 0 only if the row's
                    ' cdNaturezaNegocio equals the suggested code. Otherwise it is 2, because a
                    ' suggestion exists but is not applied.
                    If glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = 0 Then
                        strNaturezaBaseOrigem = funObterNaturezaBaseOrigem(objNaturezaNegocio)

                        If glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = strNaturezaBaseOrigem Then
                            glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 0
                        Else
                            glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 2
                        End If
                    End If

                    ' The suggested code is stored separately, so the grid can show it next to the
                    ' current match.
                    glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocioPadrao").AsString = funObterNaturezaBaseOrigem(objNaturezaNegocio)

                    If Not fugLicencaUsoCliente() Then
                        glfGridRelacionamentoEntidade.Dados.FieldByName("idRelacionamentoBaseOrigem").AsInteger = 1
                    End If
                End If

                If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
                    ' For SICONFI the loaded match is copied into idNaturezaNegocioAnterior, which
                    ' keeps the match as it was before any edit in the grid.
                    glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger = glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger
                    glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean = False

                    If fugRetornaValorCombo(cboTipoNatureza) = 1 Then ' Naturezas de Despesa 
                        If glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi Then
                            ' In restos a pagar mode every row receives the same closed-month
                            ' flag. Outside it, PossuiMovimento is True only when the entity id is
                            ' in the cached set for the selected type.
                            glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean = glfPossuiMesBloqueado
                        Else
                            glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean = glfNaturezasDespesaSistemaIDscomMovimento.Contains(objNaturezaNegocio.Natureza.idNatureza)
                        End If
                    ElseIf fugRetornaValorCombo(cboTipoNatureza) = 2 Then ' Naturezas de Receita
                        glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean = glfNaturezasReceitaSistemaIDscomMovimento.Contains(objNaturezaNegocio.Natureza.idNatureza)
                    End If

                End If

            End If

            Call glfNaturezaEventArgs_AtualizarProgresso("", intPercentagemProgresso)

            lngloop = lngloop + 1
        Next

        If glfGridRelacionamentoEntidade.Dados.Count <> 0 Then
            ' Rows can be imported only when no client license exists, which is when the base
            ' origin supplies the relationship.
            sbbButtonBar.ButtonEnabled(btnImportarRelacionamento) = Not fugLicencaUsoCliente()
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Call glfNaturezaEventArgs_AtualizarProgresso("", 0)

        ' The count uses the grid's row total, which excludes the natures skipped by the SIOPS
        ' filters.
        lblRegistros.Caption = VB6Methods.Format6(glfGridRelacionamentoEntidade.Dados.Count, "####,###,###,##0", 0, 0) & " registros"

    End Sub

    ''' <summary>
    ''' When the bimester combo loses focus, it is marked as filled only if its value passes
    ''' validation.
    ''' </summary>
    Private Sub cboDtBimestreReferencia_Leave() Handles cboDtBimestreReferencia.Leave
        If supValidaCampo(cboDtBimestreReferencia) Then
            Call supCampoPreenchido(cboDtBimestreReferencia)
        End If
    End Sub
    ''' <summary>
    ''' Shows the entity natures linked to the external code typed in mskcdNaturezaNegocio. An empty
    ''' code does nothing.
    ''' </summary>
    Private Sub cmdConsultaVinculadasNegocio_Click() Handles cmdConsultaVinculadasNegocio.Click
        If Trim(mskcdNaturezaNegocio.Text) = "" Then
        Else

            ' The previous results are cleared and the services are rebuilt, so the lookup uses
            ' the current nature type and bimester.
            glfGridRelecionamentosEfetuados.Dados.DeleteAll()
            subCarregaServicosPorTipoNatureza(fugRetornaValorCombo(cboTipoNatureza))
            Call subCarregaNaturezasVinculadas()

            ' EOF right after the load means no links were found, and focus returns to the code
            ' field.
            If glfGridRelecionamentosEfetuados.Dados.EOF Then
                supSMsgBox("Não existem relacionamentos para a natureza informada.", vbExclamation)
                supVoltaCampo(mskcdNaturezaNegocio)
            End If
        End If
    End Sub
End Class
