' Suggests and validates procurement-related fields of an empenho, and refreshes the source
' complement of restos records. The three ObterSugestaoValor functions compute default codes from
' the globals glbUFPrefeitura and glbExercicio. Each CarregaValores/ObterDescricao pair loads a
' lookup list through a new EmpenhoDAO and resolves an ID to its DESCRICAO.
' ValidarModalidadeLicitacaoPorNaturezaDespesa applies SP rules and may ask the user through
' supSMsgBox or supFMsgBox. The two AlteraComplementoFonte entry points filter all restos records
' against changed relationships and pass the matches to AtualizaComplementoFonte, which recomputes
' and saves each one through the shared empenhoDAO field.
Imports MelroNex
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class EmpenhoSRV
    ''' <summary>
    ''' Shared instance used by the listing, Altera and Atualiza methods; the lookup methods and
    ''' ObterEmpenho create their own EmpenhoDAO instead.
    ''' </summary>
    Private empenhoDAO As EmpenhoDAO = New EmpenhoDAO

    ''' <summary>
    ''' Returns the suggested base legal code for a tipo de licitação, where 0 means the field is
    ''' left blank.
    ''' </summary>
    Public Function ObterSugestaoValorBaseLegalContratacao(parcdTipoLicitacao As Short, Optional parImplantacaRestosRS2017 As Boolean = False) As Short
        ' AndAlso binds tighter than OrElse, so the rules apply to RS from exercise 2018 on, or to
        ' any state when parImplantacaRestosRS2017 is set.
        If (glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2018 OrElse parImplantacaRestosRS2017) Then
            ' The 2021 list is checked before the 2020 list and before the general fallback: in
            ' 2021 code 28 returns 8, while in 2020 the same code falls through to the last test
            ' and returns 1.
            If glbExercicio >= 2021 Then
                If parcdTipoLicitacao = 27 OrElse
                    parcdTipoLicitacao = 28 OrElse
                    parcdTipoLicitacao = 29 OrElse
                    parcdTipoLicitacao = 30 Then

                    Return 8
                End If

            End If

            If glbExercicio >= 2020 Then
                If parcdTipoLicitacao = 9 OrElse
                    parcdTipoLicitacao = 16 OrElse
                    parcdTipoLicitacao = 11 OrElse
                    parcdTipoLicitacao = 17 Then

                    Return 7
                End If
            End If


            ' Fallback for any code not caught above: codes 0 and 1 suggest blank and every other
            ' code suggests 1, e.g. code 9 in exercise 2019 gives 1.
            If parcdTipoLicitacao = 1 OrElse
                parcdTipoLicitacao = 0 Then
                Return 0
            Else
                Return 1
            End If
        Else
            'Sugere em branco para as demais situações.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Suggests the identificador de despesa funcionário from the natureza de despesa and the
    ''' empenho's origin flags, where 0 means blank.
    ''' </summary>
    Public Function ObterSugestaoValorIdentificadorDespesaFuncionario(parcdNaturezaDespesa As String,
                                                                      parEmpenhoIntegracaoGP As Boolean,
                                                                      parEmpenhoPatronal As Boolean,
                                                                      Optional parImplantacaRestosRS2017 As Boolean = False) As Short

        ' The value funRetornaNivel returns for level 4 of the natureza is converted to Short and
        ' compared against the code lists below.
        Dim vgrTipoFuncionario As Short = CShort(funRetornaNivel(parcdNaturezaDespesa, 4))

        ' Same RS-from-2018-or-flag condition as the base legal rule; And binds tighter than Or
        ' here as well.
        If (glbUFPrefeitura = "RS" And glbExercicio >= 2018 Or parImplantacaRestosRS2017) Then
            If glbExercicio >= 2020 Then
                ' Checked before the integration flags, so from 2020 a patronal empenho from the
                ' GP integration returns 3, whereas in 2019 the same empenho reaches the next test
                ' and returns 0. The Substring call runs only when the first two tests fail, and
                ' it then needs a natureza of at least 12 characters.
                If parEmpenhoPatronal OrElse
                    vgrTipoFuncionario = 13 OrElse
                    parcdNaturezaDespesa.Substring(0, 12) = "3.1.90.04.15" Then
                    ' pessoa contratada provisória
                    Return 3
                End If
            End If

            ' And evaluates both flags: integration with patronal gives 0 and integration alone
            ' gives 1, so only non-integrated empenhos reach the funcionário code lists.
            If parEmpenhoIntegracaoGP And parEmpenhoPatronal Then
                Return 0
            ElseIf parEmpenhoIntegracaoGP Then
                Return 1
            ElseIf InInt(vgrTipoFuncionario, "01,03,04,05,06,08,11,19,94") Then
                Return 1
            ElseIf InInt(vgrTipoFuncionario, "14,46,49,96") Then
                Return 2
            Else
                'Sugere em branco para as demais situações.
                Return 0
            End If
        Else
            'Sugere em branco para as demais situações.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Suggests 2 when a contract exists under the RS-from-2018-or-flag rule; every other case
    ''' keeps the blank value 0.
    ''' </summary>
    Public Function ObterSugestaoValorTipoInstrumentoContratual(parPossuiContrato As Boolean, Optional parImplantacaRestosRS2017 As Boolean = False) As Short
        'Sugere em branco para as demais situações.
        Dim vgrID As Short = 0
        If glbUFPrefeitura = "RS" And glbExercicio >= 2018 Or parImplantacaRestosRS2017 Then
            If parPossuiContrato Then
                vgrID = 2
            End If
        End If
        Return vgrID
    End Function


#Region "Base Legal Contratação"

    ''' <summary>
    ''' Fills parDados through a new EmpenhoDAO, sorted by parCampoOrdenacao; returns True only when
    ''' the DAO reports success and otherwise returns the function's default False.
    ''' </summary>
    Public Function CarregaValoresBaseLegalContratacao(ByRef parDados As clsContainer, parCampoOrdenacao As String) As Boolean
        Dim mycDAO As EmpenhoDAO = New EmpenhoDAO
        If mycDAO.CarregaValoresBaseLegalContratacao(parDados, parCampoOrdenacao) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads the whole unsorted list and positions on the row whose ID matches; returns its
    ''' DESCRICAO, or Nothing when loading fails or the ID is absent.
    ''' </summary>
    Public Function ObterDescricaoBaseLegalContratacao(parBaseLegalContratacao As Short) As String
        Dim vgrDAO As EmpenhoDAO = New EmpenhoDAO
        Dim vgrDados As clsContainer
        If vgrDAO.CarregaValoresBaseLegalContratacao(vgrDados, "") Then
            If (vgrDados.Locate("ID", parBaseLegalContratacao)) Then
                Return vgrDados.FieldByName("DESCRICAO").AsString
            End If
            vgrDados = Nothing
        End If
    End Function

#End Region

#Region "Identificador de Despesa Funcionario"
    ''' <summary>
    ''' Same pattern as the base legal loader, applied to the funcionário identifier list; returns
    ''' False when the DAO fails.
    ''' </summary>
    Public Function CarregaValoresIdentificadorDespesaFuncionario(ByRef parDados As clsContainer,
                                                                  parCampoOrdenacao As String) As Boolean
        Dim mycDAO As EmpenhoDAO = New EmpenhoDAO
        If mycDAO.CarregaValoresIdentificadorDespesaFuncionario(parDados, parCampoOrdenacao) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Resolves an identifier ID to its DESCRICAO by loading the full list and locating the ID;
    ''' returns Nothing when the ID is not found.
    ''' </summary>
    Public Function ObterDescricaoIdentificadorDespesaFuncionario(parIdentificadorDespesaFuncionario As Short) As String
        Dim vgrDAO As EmpenhoDAO = New EmpenhoDAO
        Dim vgrDados As clsContainer
        If vgrDAO.CarregaValoresIdentificadorDespesaFuncionario(vgrDados, "") Then
            If (vgrDados.Locate("ID", parIdentificadorDespesaFuncionario)) Then
                Return vgrDados.FieldByName("DESCRICAO").AsString
            End If
            vgrDados = Nothing
        End If
    End Function

#End Region

#Region "Tipo Instrumento Contratual"
    ''' <summary>
    ''' Loads the tipo de instrumento contratual list; returns True only when the DAO succeeds.
    ''' </summary>
    Public Function CarregaValoresTipoInstrumentoContratual(ByRef parDados As clsContainer,
                                                            parCampoOrdenacao As String) As Boolean
        Dim mycDAO As EmpenhoDAO = New EmpenhoDAO
        If mycDAO.CarregaValoresTipoInstrumentoContratual(parDados, parCampoOrdenacao) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Resolves a tipo de instrumento contratual ID to its DESCRICAO, or returns Nothing when
    ''' loading fails or the ID is absent.
    ''' </summary>
    Public Function ObterDescricaoTipoInstrumentoContratual(parTipoInstrumentoContratual As Short) As String
        Dim vgrDAO As EmpenhoDAO = New EmpenhoDAO
        Dim vgrDados As clsContainer
        If vgrDAO.CarregaValoresTipoInstrumentoContratual(vgrDados, "") Then
            If (vgrDados.Locate("ID", parTipoInstrumentoContratual)) Then
                Return vgrDados.FieldByName("DESCRICAO").AsString
            End If
            vgrDados = Nothing
        End If
    End Function

#End Region

    ''' <summary>
    ''' Delegates to the shared empenhoDAO field; ObterTodosRestosSimplificado below returns the
    ''' list that the AlteraComplementoFonte methods filter.
    ''' </summary>
    Public Function ObterTodosSimplificado() As List(Of EmpenhoDTO)
        Return Me.empenhoDAO.ObterTodosSimplificado()
    End Function

    Public Function ObterTodosRestosSimplificado() As List(Of EmpenhoDTO)
        Return Me.empenhoDAO.ObterTodosRestosSimplificado()
    End Function

    ''' <summary>
    ''' Reads one empenho by unidade gestora, year and number. Exceptions from the DAO go to
    ''' TratamentoExcecoes.sugRepassaMensagemExcecao, and if that call returns normally the result
    ''' is Nothing because empenhoDTO was never assigned.
    ''' </summary>
    Public Function ObterEmpenho(ByVal parCdUnidadeGestora As Short, parDtAnoEmissao As Short, parNumero As String) As EmpenhoDTO
        Dim empenhoDAO = New EmpenhoDAO
        Dim empenhoDTO As EmpenhoDTO
        Try
            empenhoDTO = empenhoDAO.Obter(parCdUnidadeGestora, parDtAnoEmissao, parNumero)
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try
        Return empenhoDTO
    End Function

    ''' <summary>
    ''' Blank or whitespace-only input is accepted; any other value must be exactly 48 characters,
    ''' so 47 characters fails. parMensagem is written only on failure, so callers should read it
    ''' only when False is returned.
    ''' </summary>
    Public Function Validar_NrMuralLicitacoes(parNrMuralLicitacoes As String, ByRef parMensagem As String) As Boolean
        If (Not String.IsNullOrWhiteSpace(parNrMuralLicitacoes) AndAlso
            Not parNrMuralLicitacoes.Length = 48) Then

            parMensagem = "Campo 'Mural de Licitações' deve possuir 48 caracteres."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Comparing a Short or Integer to Nothing compares it to 0. The result is True only when the
    ''' year is nonzero, the number is not blank and the requisition ID is nonzero, so any empenho
    ''' with requisition ID 0 is not treated as integrated.
    ''' </summary>
    Public Function EmpenhoEhItegradoComAdmDespesas(parCdUnidadeGestora As Short, parDtAnoEmissao As Short, parNrEmpenho As String, parID_ADM_REQUISICAO As Integer) As Boolean
        Return (parDtAnoEmissao <> Nothing AndAlso
                Not String.IsNullOrWhiteSpace(parNrEmpenho) AndAlso
                parID_ADM_REQUISICAO <> Nothing)
    End Function

    Public Function ValidarModalidadeLicitacaoPorNaturezaDespesa(parcdNaturezaDespesa As String,
                                                                 parTipoLicitacao As enuTipoLicitacao) As Boolean
        ' The checks run only for SP from exercise 2020; every other state, and every earlier
        ' year, passes immediately.
        If (glbUFPrefeitura <> "SP" Or glbExercicio < 2020) Then
            Return True
        End If

        Dim vgrMensagemAudesp As String = ""

        ' Branches are tried in order and at most one of them sets the message. The first test
        ' needs at least 3 characters and the later tests need at least 12, otherwise Substring
        ' throws. A natureza starting with 3.1 never reaches the 12-character tests.
        If parcdNaturezaDespesa.Substring(0, 3) = "3.1" Then
            If parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Nao_se_aplica Then
                vgrMensagemAudesp = "Para as despesas classificadas no grupo 3.1.XX - Pessoal e Encargos, o Tipo de Licitação deverá ser "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Nao_se_aplica) & "', conforme comunicado Audesp 071/2020."
            End If
        ElseIf parcdNaturezaDespesa.Substring(0, 12) = "3.3.90.39.44" Then
            If parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Inexigibilidade Then
                vgrMensagemAudesp = "Para as despesas com Serviço de Água e Esgoto, o Tipo de Licitação deverá ser "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Inexigibilidade) & "', conforme comunicado Audesp 071/2020."
            End If

        ElseIf parcdNaturezaDespesa.Substring(0, 12) = "3.3.90.39.43" Then
            ' For energia elétrica either dispensa type is accepted; the message is built only
            ' when the type is neither of them.
            If parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_limite And
                parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_justificativa Then

                vgrMensagemAudesp = "Para as despesas com Serviço de Energia Elétrica, o Tipo de Licitação deverá ser "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_limite) & "' ou "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_justificativa) & "', conforme comunicado Audesp 071/2020."
            End If

        ElseIf (parcdNaturezaDespesa.Substring(0, 12) = "3.3.90.36.15" Or
            parcdNaturezaDespesa.Substring(0, 12) = "3.3.90.39.10") Then

            ' Locação accepts the same two dispensa types, for either of the two natureza
            ' prefixes.
            If (parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_limite And
                parTipoLicitacao <> enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_justificativa) Then

                vgrMensagemAudesp = "Para as despesas com Serviço de Locação de Imóveis, o Tipo de Licitação deverá ser "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_limite) & "' ou "
                vgrMensagemAudesp &= "'" & funConcatenaPrefixoCodigoDescricao(enuTipoLicitacao.enuTipoLicitacao_Dispensa_por_justificativa) & "', conforme comunicado Audesp 071/2020."
            End If
        End If

        ' An empty message means the combination is allowed. In Bloqueia mode the message is only
        ' informational and the function returns False. In other modes the user may continue, with
        ' No as the default button, and answering No returns False.
        If Not String.IsNullOrWhiteSpace(vgrMensagemAudesp) Then
            If glbModalidadeLicitacaoNatDespesa = ModalidadeLicitacaoNaturezaDespesa.Bloqueia Then
                supSMsgBox(vgrMensagemAudesp, vbInformation)
                Return False
            Else
                vgrMensagemAudesp &= vbCrLf & vbCrLf & "Deseja continuar?"

                Dim vgrResultado As VbMsgBoxResult = supFMsgBox(vgrMensagemAudesp, vbYesNo + vbQuestion + vbDefaultButton2, 0)
                If vgrResultado = vbNo Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' An empty input list returns True without reading any data. Otherwise every restos record is
    ''' loaded and kept only when its cdFonteRecurso and cdAplicacao pair equals the FonteRecurso
    ''' and DetalhamentoFonteRecurso of some list item; e.g. fonte 1 with aplicação 500 matches only
    ''' an item that has those same two values.
    ''' </summary>
    Public Function AlteraComplementoFontePorTrocaDeRelacionamentoFonte(parListaFonteDestinacaoDTO As List(Of FonteDestinacaoDTO)) As Boolean
        If parListaFonteDestinacaoDTO.Count = 0 Then Return True

        Dim vgrListaRestos As List(Of EmpenhoDTO) = Me.empenhoDAO.ObterTodosRestosSimplificado()
        vgrListaRestos = vgrListaRestos.Where(Function(vgrResto) parListaFonteDestinacaoDTO.Exists(Function(vgrFonte) vgrFonte.FonteRecurso = vgrResto.cdFonteRecurso AndAlso
                                                                                                                       vgrFonte.DetalhamentoFonteRecurso = vgrResto.cdAplicacao)).ToList()

        Return Me.AtualizaComplementoFonte(vgrListaRestos)
    End Function

    ''' <summary>
    ''' Same flow keyed by natureza: a restos record is kept when its idNaturezaDespesaRestos
    ''' appears in parListanatureza.
    ''' </summary>
    Public Function AlteraComplementoFontePorTrocaDeRelacionamentoNaturezaDespesa(parListanatureza As List(Of Integer)) As Boolean
        If parListanatureza.Count = 0 Then Return True

        Dim vgrListaRestos As List(Of EmpenhoDTO) = Me.empenhoDAO.ObterTodosRestosSimplificado()
        vgrListaRestos = vgrListaRestos.Where(Function(vgrResto) parListanatureza.Exists(Function(vgrNatureza) vgrNatureza = vgrResto.idNaturezaDespesaRestos)).ToList()

        Return Me.AtualizaComplementoFonte(vgrListaRestos)
    End Function

    ''' <summary>
    ''' Recomputes ID_COMPLEMENTO_FONTE_RESTOS for each record from its unidade gestora,
    ''' idGastosEducacao, idGastosSaude, natureza, fonte, aplicação and despesa complement, then
    ''' saves the record through AtualizaCoEmpenho.
    ''' </summary>
    Private Function AtualizaComplementoFonte(parListaRestos As List(Of EmpenhoDTO)) As Boolean
        If parListaRestos.Count = 0 Then Return True

        Dim vgrContaCorrente As New clsContaCorrenteTCE()

        For Each dto In parListaRestos
            dto.ID_COMPLEMENTO_FONTE_RESTOS = vgrContaCorrente.BuscaComplementoFonteRestos(dto.cdUnidadeGestora,
                                                                                           dto.idGastosEducacao,
                                                                                           dto.idGastosSaude,
                                                                                           dto.idNaturezaDespesaRestos,
                                                                                           dto.cdFonteRecurso,
                                                                                           dto.cdAplicacao,
                                                                                           dto.ID_COMPLEMENTO_FONTE_RESTOS_DESPESA)

            ' Stops at the first failed save and returns False; records saved earlier in the loop
            ' are not reverted here, and later records are left unprocessed.
            If Not Me.empenhoDAO.AtualizaCoEmpenho(dto) Then Return False
        Next
        Return True
    End Function

End Class
