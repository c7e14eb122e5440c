' Fills the form's grids that relate each resource source, optionally paired with an application
' code, to a destination source. subCarregaGrid builds a set of source/application pairs, either
' from the pairs with recorded movement or from the cached source and detail lists. It then loads
' the destinations and default relationships from the destination service and inserts one grid row
' for each pair that matches the chosen selection option. It depends on form-level state filled
' elsewhere: the cached source and detail lists and dictionaries, the service objects, the grid
' controls, and glbidUtilizaAplicacao, which decides whether every key is the source code alone or
' the source plus the application. The consult button clears the relationships grid, calls
' subCarregaServicos, then lists every pair already linked to the typed destination code.
' subCarregaGrid re-raises its errors to the caller with a source tag, while the button handler
' reports them through sugTrataMensagensSistema.
Imports VBLibrary
Imports SULibrary
Imports FORMS = System.Windows.Forms
Imports SUControls
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    'Coleção que irá armazenar todas as fontes de destinação

    'Objeto de serviço, para busca de dados

    Private Sub subCarregaGrid(ByVal parFiltroFonteRecurso As String, ByVal parFiltroCdAplicacao As String, ByVal parConsultarPeloMovimento As Boolean, ByVal parTodos As Boolean, ByVal parApenasRelacionados As Boolean, ByVal parApenasNaoRelacionados As Boolean, ByVal parApenasRelacionamentoPadrao As Boolean, ByVal parApenasAlteradosPeloUsuario As Boolean)

        ' Any runtime error jumps to L0, which re-raises it to the caller, so a failure partway
        ' through can leave rows already inserted in the grid.
        On Error GoTo L0

        Dim lComparar As Boolean
        Dim lResultado As Boolean

        Dim lNumeroRegistro As Integer
        Dim lQuantidadeRegistros As Integer

        Dim lExisteFonte As Boolean

        Dim lFonteRecursoDTO As FonteRecursoDTO
        Dim lDetalhamentoFonteDTO As DetalhamentoFonteDTO
        Dim lFonteRecursoDetalhadaDTO As FonteRecursoDetalhadaDTO

        Dim lDicVersaoAtual1 As VB6Dictionary
        Dim lDicFonteRecursoDetalhadaDTO As VB6Dictionary

        ' Joins source code and application code into one dictionary key. For example, source 15
        ' and application 110 give "15¿110". This keeps the two codes apart where plain joining
        ' would let 1 & 23 and 12 & 3 collide.
        Const lSeparador = "¿"

        Dim lListaFonteDestinacaoBanco As New Collection
        Dim lListaRelacionamentosPadraoBanco As New Collection

        Dim lFonteDestinacaoGrid As FonteDestinacaoNegocio
        Dim fontedestinacaoOriginal As FonteDestinacaoNegocio
        Dim lContador As Integer

        Dim lMovimentoContaCorrenteSrv As MovimentoContaCorrenteSRV

        ' Fetched only while the global is Nothing, so later grid loads in the same session reuse
        ' the first result instead of querying the service again.
        If glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento Is Nothing Then
            lMovimentoContaCorrenteSrv = New MovimentoContaCorrenteSRV
            lMovimentoContaCorrenteSrv.Inicializar(CShort(modConstantesGerais.glbExercicio))
            glfFonteRecursoCodigoAplicacaoSistemaIDsComMovimento = lMovimentoContaCorrenteSrv.ObterFonteRecursoCodigoAplicacaoMovimentadasMesBloqueado(CShort(modConstantesGerais.glbExercicio))
        End If

        'Retorna concatenação de fonte de recurso + aplicação para todas aquelas que tiveram movimento, ou seja, ja executaram programação financeira ou foram usadas em ordem de pagamento, suplementação, redução  
        If parConsultarPeloMovimento Then
            If glbidUtilizaAplicacao = enuidAplicacao.semAplicacao Then
                glfFonteRecursoServico.ObterFontesDeRecursoMovimentadosOuUsadosNoPC(lListaFonteDestinacaoBanco)
            Else
                glfDetalhamentoFonteRecursoServico.ObterDetalhamentosMovimentadosOuUsadosNoPC(lListaFonteDestinacaoBanco, True)
            End If

            ' Each pair is keyed by both codes zero-padded to seven digits. For example, source 15
            ' with application 110 becomes "0000015" & "0000110" = "00000150000110". Equal pairs
            ' therefore share one key whatever their original formatting.
            lDicFonteRecursoDetalhadaDTO = New VB6Dictionary
            For Each lFonteRecursoDetalhadaDTO In lListaFonteDestinacaoBanco
                lDicFonteRecursoDetalhadaDTO.Add(VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdFonteRecurso, "0000000", 0, 0) & VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdAplicacao, "0000000", 0, 0), lFonteRecursoDetalhadaDTO)
            Next

            lNumeroRegistro = 0
            lQuantidadeRegistros = lListaFonteDestinacaoBanco.Count

            ' Removes items from the end until the collection is empty. The DTOs stay reachable
            ' through the dictionary built above.
            For lNumeroRegistro = lQuantidadeRegistros To 1 Step -1
                lListaFonteDestinacaoBanco.Remove(lListaFonteDestinacaoBanco.Count)
            Next
            lListaFonteDestinacaoBanco = Nothing

            'Depois de carregar todas as fontes que tiveram movimento na entidade, deve-se aplicar os filtros, se houver
            If parFiltroFonteRecurso <> "" Then

                lNumeroRegistro = lDicFonteRecursoDetalhadaDTO.Count - 1
                ' Walks the dictionary from the last index down, because removing an entry shifts
                ' the positions of the ones after it. A forward loop would skip items or run past
                ' the end.
                For lNumeroRegistro = lDicFonteRecursoDetalhadaDTO.Count - 1 To 0 Step -1
                    lFonteRecursoDetalhadaDTO = lDicFonteRecursoDetalhadaDTO.Items()(lNumeroRegistro)

                    'Verifica se a fonte de recurso bate com o filtro
                    If Trim(lFonteRecursoDetalhadaDTO.cdFonteRecurso) <> Trim(parFiltroFonteRecurso) Then
                        lDicFonteRecursoDetalhadaDTO.Remove(VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdFonteRecurso, "0000000", 0, 0) & VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdAplicacao, "0000000", 0, 0))
                    Else
                        'Verifica se o filtro de codigo de aplicação está preenchido
                        If Trim(parFiltroCdAplicacao) <> "" Then
                            If Trim(lFonteRecursoDetalhadaDTO.cdAplicacao) <> Trim(parFiltroCdAplicacao) Then
                                lDicFonteRecursoDetalhadaDTO.Remove(VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdFonteRecurso, "0000000", 0, 0) & VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdAplicacao, "0000000", 0, 0))
                            End If
                        End If
                    End If
                Next
            End If
        Else

            lNumeroRegistro = 0
            lQuantidadeRegistros = 0

            lDicFonteRecursoDetalhadaDTO = New VB6Dictionary
            ' Without movement, the candidate pairs come from the cached source list, filtered by
            ' source and, when applications are in use, by application.
            For lNumeroRegistro = 1 To glfFontesdeRecursos.Count()

                lFonteRecursoDTO = glfFontesdeRecursos(lNumeroRegistro)

                If glbidUtilizaAplicacao = enuidAplicacao.semAplicacao Then
                    lComparar = False

                    ' lComparar ends True only when a filter is given and does not match. For
                    ' example, filter "015" against cdFonte 15 gives Val = 15, no mismatch, so the
                    ' source is kept. An empty filter keeps every source.
                    lComparar = parFiltroFonteRecurso <> ""

                    lComparar = lComparar AndAlso Val(parFiltroFonteRecurso) <> lFonteRecursoDTO.cdFonte

                    'Se não possuir filtro ou bater com o filtro, adiciona no dicionario
                    If lComparar = False Then
                        lFonteRecursoDetalhadaDTO = New FonteRecursoDetalhadaDTO
                        lFonteRecursoDetalhadaDTO.cdFonteRecurso = lFonteRecursoDTO.cdFonte
                        lDicFonteRecursoDetalhadaDTO.Add(VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdFonteRecurso, "0000000", 0, 0) & VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdAplicacao, "0000000", 0, 0), lFonteRecursoDetalhadaDTO)
                    End If

                Else

                    lComparar = False

                    lComparar = parFiltroFonteRecurso <> ""

                    lComparar = lComparar AndAlso Val(parFiltroFonteRecurso) <> lFonteRecursoDTO.cdFonte

                    'Se não possuir filtro ou bater com o filtro, percorre os detalhamentos
                    If lComparar = False Then

                        lContador = 1
                        ' Each source that passes the filter is paired with every cached detail,
                        ' not only with details of its own. For example, 3 sources and 4 details
                        ' that all pass give 12 pairs.
                        For lContador = 1 To glfDetalhamentosFontesdeRecursos.Count()

                            lDetalhamentoFonteDTO = glfDetalhamentosFontesdeRecursos(lContador)

                            ' lComparar is reused for the application filter, so it is reset for
                            ' each detail rather than carrying over the source test's value.
                            lComparar = False

                            lComparar = parFiltroCdAplicacao <> ""

                            lComparar = lComparar AndAlso Val(parFiltroCdAplicacao) <> lDetalhamentoFonteDTO.cdAplicacao

                            If lComparar = False Then
                                lFonteRecursoDetalhadaDTO = New FonteRecursoDetalhadaDTO
                                lFonteRecursoDetalhadaDTO.cdFonteRecurso = lFonteRecursoDTO.cdFonte
                                lFonteRecursoDetalhadaDTO.cdAplicacao = lDetalhamentoFonteDTO.cdAplicacao
                                lDicFonteRecursoDetalhadaDTO.Add(VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdFonteRecurso, "0000000", 0, 0) & VB6Methods.Format6(lFonteRecursoDetalhadaDTO.cdAplicacao, "0000000", 0, 0), lFonteRecursoDetalhadaDTO)
                            End If
                        Next

                    End If

                End If
            Next

        End If

        'Aqui pode-se carregar a coleção a partir da tabela
        glfFonteDestinacaoNegocio = New Collection
        ' The destinations are reloaded into the form-level collection on every call, limited to
        ' active ones when chkApenasAtivas is checked.
        glfFonteDestinacaoServico.ObterTodasFontesApartirNivel2(glfFonteDestinacaoNegocio, CBool(CType(chkApenasAtivas, VB6CheckBox).Value))

        ' lDicVersaoAtual1 holds the default relationships, keyed in the same way as the grid
        ' dictionary, so each pair can be matched to its default destination.
        lDicVersaoAtual1 = New VB6Dictionary
        'Adiciona os relacionamentos no dic
        lListaRelacionamentosPadraoBanco = New Collection
        Call glfFonteDestinacaoServico.ObterRelacionamentosPadrao(lListaRelacionamentosPadraoBanco, CBool(CType(chkApenasAtivas, VB6CheckBox).Value))

        lNumeroRegistro = 0
        ' Holds the existing relationships that qualify for the chosen option: only ones with a
        ' default code, only ones whose code differs from the default, or all. Destinations
        ' without a linked source are skipped.
        Dim lDicFonteDestinacaoPresentesNoGrid = New VB6Dictionary 'Faz o filtro para preencher o grid


        If glbidUtilizaAplicacao = enuidAplicacao.semAplicacao Then

            For Each fontedestinacaoOriginal In glfFonteDestinacaoNegocio

                'Ignora fonte de destinação não vinculadas
                If fontedestinacaoOriginal.FonteRecurso Is Nothing Then Continue For
                ' In this mode the key is the source code alone, since there is no application to
                ' tell entries apart.
                If parApenasRelacionamentoPadrao Then
                    If Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFontePadrao) <> "" Then
                        lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte, fontedestinacaoOriginal)
                    End If
                Else
                    If parApenasAlteradosPeloUsuario Then
                        If Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFontePadrao) <> Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFonte) Then
                            lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte, fontedestinacaoOriginal)
                        End If
                    Else
                        lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte, fontedestinacaoOriginal)
                    End If
                End If
            Next

            For Each lFonteDestinacaoGrid In lListaRelacionamentosPadraoBanco
                lDicVersaoAtual1.Add(lFonteDestinacaoGrid.FonteRecurso.cdFonte, lFonteDestinacaoGrid)
            Next

        Else

            For Each fontedestinacaoOriginal In glfFonteDestinacaoNegocio

                'Ignora fonte de destinação não vinculadas
                If fontedestinacaoOriginal.FonteRecurso Is Nothing Then Continue For
                ' With applications, a destination also needs a detail, because its key includes
                ' the application code.
                If fontedestinacaoOriginal.DetalhamentoFonteRecurso Is Nothing Then Continue For
                If parApenasRelacionamentoPadrao Then
                    If Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFontePadrao) <> "" Then
                        lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte & lSeparador & fontedestinacaoOriginal.DetalhamentoFonteRecurso.cdAplicacao, fontedestinacaoOriginal)
                    End If
                Else
                    If parApenasAlteradosPeloUsuario Then
                        If Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFontePadrao) <> Trim(fontedestinacaoOriginal.FonteDestinacao.CodigoFonte) Then
                            lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte & lSeparador & fontedestinacaoOriginal.DetalhamentoFonteRecurso.cdAplicacao, fontedestinacaoOriginal)
                        End If
                    Else
                        lDicFonteDestinacaoPresentesNoGrid.Add(fontedestinacaoOriginal.FonteRecurso.cdFonte & lSeparador & fontedestinacaoOriginal.DetalhamentoFonteRecurso.cdAplicacao, fontedestinacaoOriginal)
                    End If
                End If
            Next

            For Each lFonteDestinacaoGrid In lListaRelacionamentosPadraoBanco
                lDicVersaoAtual1.Add(lFonteDestinacaoGrid.FonteRecurso.cdFonte & lSeparador & lFonteDestinacaoGrid.DetalhamentoFonteRecurso.cdAplicacao, lFonteDestinacaoGrid)
            Next
        End If

        lNumeroRegistro = 0
        ' Builds the grid rows in dictionary order, one candidate pair at a time, before the final
        ' sort.
        For lNumeroRegistro = 0 To lDicFonteRecursoDetalhadaDTO.Count - 1

            lFonteRecursoDetalhadaDTO = lDicFonteRecursoDetalhadaDTO.Items()(lNumeroRegistro)

            ' Cleared for each pair so a destination found for an earlier pair is never written
            ' into this pair's row.
            fontedestinacaoOriginal = Nothing

            ' The "default only" option looks up the default relationships. The other options look
            ' up the existing relationships filtered above, so lExisteFonte means different things
            ' depending on the option.
            If parApenasRelacionamentoPadrao = False Then
                If glbidUtilizaAplicacao = enuidAplicacao.semAplicacao Then
                    lExisteFonte = lDicFonteDestinacaoPresentesNoGrid.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso)
                    If lExisteFonte Then
                        fontedestinacaoOriginal = CType(lDicFonteDestinacaoPresentesNoGrid.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso), FonteDestinacaoNegocio)
                    End If
                Else
                    lExisteFonte = lDicFonteDestinacaoPresentesNoGrid.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao)
                    If lExisteFonte Then
                        fontedestinacaoOriginal = CType(lDicFonteDestinacaoPresentesNoGrid.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao), FonteDestinacaoNegocio)
                    End If
                End If
            Else
                If glbidUtilizaAplicacao = enuidAplicacao.semAplicacao Then
                    lExisteFonte = lDicVersaoAtual1.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso)
                    If lExisteFonte Then
                        fontedestinacaoOriginal = CType(lDicVersaoAtual1.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso), FonteDestinacaoNegocio)
                    End If
                Else
                    lExisteFonte = lDicVersaoAtual1.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao)
                    If lExisteFonte Then
                        fontedestinacaoOriginal = CType(lDicVersaoAtual1.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao), FonteDestinacaoNegocio)
                    End If
                End If
            End If


            ' AndAlso binds tighter than OrElse, so this reads as "parTodos, or any option flag
            ' together with its existence test". For example, parApenasNaoRelacionados with no
            ' match found inserts the row, while parApenasRelacionados with no match does not.
            If parTodos OrElse parApenasRelacionados AndAlso lExisteFonte OrElse _
                        parApenasNaoRelacionados AndAlso Not lExisteFonte OrElse
                        parApenasRelacionamentoPadrao AndAlso lExisteFonte OrElse
                        parApenasAlteradosPeloUsuario AndAlso lExisteFonte Then

                'Verifica fontes de recursos
                If glfDicFonteRecursoDTO.Exists(Trim(lFonteRecursoDetalhadaDTO.cdFonteRecurso)) Then

                    ' A row is added only when the source is in the cached source dictionary,
                    ' looked up by its trimmed code.
                    glfGridRelacionamentoEntidade.Dados.Insert()

                    ' Under the "default only" option these columns are filled from the default
                    ' relationship further down instead.
                    If lExisteFonte AndAlso parApenasRelacionamentoPadrao = False Then

                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = fontedestinacaoOriginal.FonteDestinacao.CodigoFonte
                        glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = fontedestinacaoOriginal.FonteDestinacao.Descricao
                        glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsInteger = fontedestinacaoOriginal.FonteDestinacao.idFonte
                        'Campo abaixo somente para exibição
                        glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacao").AsInteger = fontedestinacaoOriginal.FonteDestinacao.idFonte
                        ' At load time the current id and the previous id hold the same value.
                        glfGridRelacionamentoEntidade.Dados.FieldByName("id_FonteDestinacaoAnterior").AsInteger = fontedestinacaoOriginal.FonteDestinacao.idFonte

                    End If

                    ' Reset for each row so the default relationship found for an earlier pair is
                    ' not reused when this pair has none.
                    lResultado = False

                    If glbidUtilizaAplicacao <> enuidAplicacao.semAplicacao Then
                        If lDicVersaoAtual1.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao) Then
                            lFonteDestinacaoGrid = CType(lDicVersaoAtual1.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso & lSeparador & lFonteRecursoDetalhadaDTO.cdAplicacao), FonteDestinacaoNegocio)
                            lResultado = True
                        End If
                    Else
                        If lDicVersaoAtual1.Exists(lFonteRecursoDetalhadaDTO.cdFonteRecurso) Then
                            lFonteDestinacaoGrid = CType(lDicVersaoAtual1.Item(lFonteRecursoDetalhadaDTO.cdFonteRecurso), FonteDestinacaoNegocio)
                            lResultado = True
                        End If
                    End If

                    'Field = cdFonteDestinacaoPadrao
                    If lResultado Then
                        ' The default code is shown for every option. In "default only" mode it
                        ' also fills the destination code and description, since the default is
                        ' what was matched.
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacaoPadrao").AsString = lFonteDestinacaoGrid.FonteDestinacao.CodigoFonte
                        If parApenasRelacionamentoPadrao Then
                            glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteDestinacao").AsString = lFonteDestinacaoGrid.FonteDestinacao.CodigoFonte
                            glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteDestinacao").AsString = lFonteDestinacaoGrid.FonteDestinacao.Descricao
                        End If
                        glfGridRelacionamentoEntidade.Dados.FieldByName("BaseOrigem").AsString = lFonteDestinacaoGrid.FonteDestinacao.BaseOrigem
                        glfGridRelacionamentoEntidade.Dados.FieldByName("DataAlterado").AsDate = lFonteDestinacaoGrid.FonteDestinacao.DataAlterado
                        glfGridRelacionamentoEntidade.Dados.FieldByName("Usuario").AsString = lFonteDestinacaoGrid.FonteDestinacao.Usuario
                    End If

                    ' Called only after this row's destination and default columns have been
                    ' filled, and receives the grid as its argument.
                    glfGridRelacionamentoEntidade.Dados.FieldByName("Padrao").AsInteger = funRetornaStatusPadrao(glfGridRelacionamentoEntidade)

                    ' Fills the source columns from the cached DTO. The integer copy is the one
                    ' used for sorting.
                    If glfDicFonteRecursoDTO.Exists(Trim(lFonteRecursoDetalhadaDTO.cdFonteRecurso)) Then
                        lFonteRecursoDTO = CType(glfDicFonteRecursoDTO(Trim(lFonteRecursoDetalhadaDTO.cdFonteRecurso)), FonteRecursoDTO)
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString = CStr(lFonteRecursoDTO.cdFonte)
                        glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString = lFonteRecursoDTO.dsFonte
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").AsInteger = lFonteRecursoDTO.cdFonte
                    Else
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecurso").AsString = "0"
                        glfGridRelacionamentoEntidade.Dados.FieldByName("dsFonteRecurso").AsString = "Sem Fonte de Recursos"
                        glfGridRelacionamentoEntidade.Dados.FieldByName("cdFonteRecursoInt").AsInteger = 0
                    End If

                    'Verifica aplicações
                    If glbidUtilizaAplicacao <> enuidAplicacao.semAplicacao Then
                        ' The detail is looked up by its trimmed application code. The integer
                        ' copy of the code supports numeric sorting.
                        lDetalhamentoFonteDTO = CType(glfDicDetalhamentoFonteDTO(Trim(lFonteRecursoDetalhadaDTO.cdAplicacao)), DetalhamentoFonteDTO)
                        glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacao").AsString = formatarCodigoAplicacao(lDetalhamentoFonteDTO.cdAplicacao)
                        glfGridRelacionamentoEntidade.Dados.FieldByName("nmAplicacao").AsString = lDetalhamentoFonteDTO.nmAplicacao
                        glfGridRelacionamentoEntidade.Dados.FieldByName("CdAplicacaoInt").AsInteger = CInt(lDetalhamentoFonteDTO.cdAplicacao)
                    End If

                End If
            End If
        Next

        ' Sorts on the integer columns so the codes come out in numeric order. For example, source
        ' 2 comes before 10, which a text sort would reverse.
        glfGridRelacionamentoEntidade.Dados.OrderBy("cdFonteRecursoInt,CdAplicacaoInt,cdFonteDestinacao")

        ' The CSV import button is changed only when rows exist. It is enabled when
        ' fugLicencaUsoCliente returns False, and with no rows its state stays as it was.
        If glfGridRelacionamentoEntidade.Dados.Count <> 0 Then
            sbbButtonBar.ButtonEnabled(btnImportarCSV) = Not fugLicencaUsoCliente()
        End If

        CType(ProgressBar, VB6ProgressBar).Value = 0
        ' The count is shown with thousands grouping, and "s" is added only above one. For
        ' example, 1 gives "1 registro", 3 gives "3 registros" and 0 gives "0 registro".
        CType(lblRegistros, VB6Label).Caption = VB6Methods.Format6(glfGridRelacionamentoEntidade.Dados.Count, "####,###,###,##0", 0, 0) & " registro" & IIf(glfGridRelacionamentoEntidade.Dados.Count > 1, "s", "")

        Exit Sub

L0:
        ' Keeps the original error number and description but replaces the source with a tag
        ' naming this routine.
        Err.Raise(Err.Number, "frmRelacionaFonteDestinacaoSICONFI.subCarregaGrid2", Err.Description)
        Resume
    End Sub

    ''' <summary>
    ''' When the bimester field passes validation on leaving it, it is marked as filled.
    ''' </summary>
    Private Sub cboDtBimestreReferencia_Leave() Handles cboDtBimestreReferencia.Leave

        If supValidaCampo(cboDtBimestreReferencia) Then
            supCampoPreenchido(cboDtBimestreReferencia)

        End If

    End Sub

    ''' <summary>
    ''' Does nothing while the destination code is blank. Otherwise it clears the relationships
    ''' grid, reloads the services and then fills the grid again.
    ''' </summary>
    Private Sub cmdConsultaVinculadasNegocio_Click() Handles cmdConsultaVinculadasNegocio.Click
        Try

            If Trim(mskcdFonteDestinacao.Text) <> "" Then

                glfGridRelecionamentosEfetuados.Dados.DeleteAll()

                ' The services are reloaded before the relationships are read, since the fill
                ' below calls glfFonteDestinacaoServico.
                subCarregaServicos()

                subCarregaFonteRecursoDetalhamentoVinculados()

                ' If the grid is still at EOF after filling, no relationship was found, so the
                ' user is told and focus returns to the code field.
                If glfGridRelecionamentosEfetuados.Dados.EOF Then
                    supSMsgBox("Não existem relacionamentos para a fonte destinação informada.", vbExclamation)
                    supVoltaCampo(mskcdFonteDestinacao)
                End If

            End If

        Catch ex As Exception
            Call sugTrataMensagensSistema(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lists every source (and application, when in use) related to the destination code typed in
    ''' mskcdFonteDestinacao, reading the text as it is.
    ''' </summary>
    Private Sub subCarregaFonteRecursoDetalhamentoVinculados()

        Dim lFonteDestinacaoDTO As FonteDestinacaoNegocio
        Dim lFonteRelacionadas As New Collection

        'Invocar metodo do serviço
        If glfFonteDestinacaoServico.ObterFonteRelacionadaPorCodigo(mskcdFonteDestinacao.Text, lFonteRelacionadas) = False Then
            supSMsgBox("Não foi possível obter as fontes", vbExclamation)
        End If

        'Percorre a coleção de fontes relacionadas
        For Each lFonteDestinacaoDTO In lFonteRelacionadas

            'Inserir a fonte dentro do grid 
            glfGridRelecionamentosEfetuados.Dados.Insert()

            'Carregar os dados do DTO para a tela.
            glfGridRelecionamentosEfetuados.Dados.FieldByName("cdFonteRecurso").AsString = CStr(lFonteDestinacaoDTO.FonteRecurso.cdFonte)

            ' The integer copy of the source code is kept for the numeric sort at the end.
            glfGridRelecionamentosEfetuados.Dados.FieldByName("cdFonteRecursoInt").AsInteger = lFonteDestinacaoDTO.FonteRecurso.cdFonte
            glfGridRelecionamentosEfetuados.Dados.FieldByName("dsFonteRecurso").AsString = lFonteDestinacaoDTO.FonteRecurso.dsFonte
            ' The application columns are filled only when applications are in use, because only
            ' then does each relationship carry a detail.
            If glbidUtilizaAplicacao <> enuidAplicacao.semAplicacao Then
                glfGridRelecionamentosEfetuados.Dados.FieldByName("CdAplicacao").AsString = formatarCodigoAplicacao(lFonteDestinacaoDTO.DetalhamentoFonteRecurso.cdAplicacao)
                glfGridRelecionamentosEfetuados.Dados.FieldByName("nmAplicacao").AsString = lFonteDestinacaoDTO.DetalhamentoFonteRecurso.nmAplicacao
                glfGridRelecionamentosEfetuados.Dados.FieldByName("CdAplicacaoInt").AsInteger = CInt(lFonteDestinacaoDTO.DetalhamentoFonteRecurso.cdAplicacao)
            End If

        Next

        ' Sorts numerically by source and then application, then refreshes the grid so the new
        ' rows and order appear.
        glfGridRelecionamentosEfetuados.Dados.OrderBy("cdFonteRecursoInt,CdAplicacaoInt")
        glfGridRelecionamentosEfetuados.Atualiza()

    End Sub

End Class
