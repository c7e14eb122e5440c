' Helpers for TCE reporting: they check that local registration tables are linked to TCE codes,
' filter tipo de licitação, finalidade and fundamentação by modality, fill VB6 combo boxes and
' build reusable SQL fragments. Each method builds its SQL by string concatenation and reads it
' through clsContainer or a DAORecordset. Most of them scope rows by the country and UF in
' glbPrefeitura, and several branch on RS, SP or SC. Validators show their own message box and
' return False, and most catch their errors and report them through supSMsgBox. Some methods share
' mutable globals (glbSQL, the glbTitulo/glbCampo lookup settings, glbItemSelect), so the last
' call to run decides their contents.
Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Module modCamposTCE
    ''' <summary>
    ''' User-facing message that no expenses were informed for the process, with the screen where
    ''' they can be entered.
    ''' </summary>
    Public Const CONSISTENCIA_DESPESA = " Não foi informado Despesas para o Processo. " & _
                                        "As Despesas para o Processo podem ser informadas no " & _
                                        "módulo Processos do GARMETIX LC, no menu auxiliar, na funcionalidade " & _
                                        "Dotação Orçamentária/Conta Extra Orçamentária"
    ''' <summary>
    ''' Returns whether the "orçamento sigiloso" checkbox applies, and unchecks the box when it does
    ''' not. Outside RS it always applies. In RS it applies only for the two process/modality
    ''' combinations tested below, and only when the chosen tipo de licitação maps to TCE code 9.
    ''' </summary>
    Public Function MostraCampoOrcamentoSigiloso(parCdTipoLicitacao As Object, parcdTipoProcesso As Object, parCdTipoModalidade As Short, parCampoOrcSigiloso As VBLibrary.VB6CheckBox, parDispensaEletronica As Boolean) As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer
        Try
            ' Starts as False so every RS path that does not reach the TCE lookup hides the field.
            MostraCampoOrcamentoSigiloso = False

            If glbPrefeitura.sgUF = "RS" Then
                ' The first arm needs processo licitatório with modality 8. The second needs
                ' licitação with modality 0 and the electronic-dispensa flag set. The operator is
                ' And, not AndAlso, so both sides are always evaluated.
                If ((parcdTipoProcesso = enuTipoProcesso.ProcessoLicitatorio And parCdTipoModalidade = 8) Or (parcdTipoProcesso = enuTipoProcesso.Licitacao And parCdTipoModalidade = 0 And parDispensaEletronica)) Then
                    ' Concatenating onto Nothing yields just the appended text, so the query
                    ' starts with the first fragment.
                    locSQL = Nothing

                    locSQL = locSQL & "  Select cdTipoLicitacaoTCE As CODIGO"
                    locSQL = locSQL & "  FROM tipolicitacao As TL"
                    locSQL = locSQL & "  WHERE TL.CDTIPOLICITACAO = " & parCdTipoLicitacao

                    Call locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

                    ' EOF is checked first because a tipo with no row must leave the result False
                    ' instead of reading a missing field.
                    If Not locContainer.EOF AndAlso locContainer.FieldByName("CODIGO").AsInteger = 9 Then  '9 - Registro de Precos
                        MostraCampoOrcamentoSigiloso = True
                    End If
                End If
            Else
                MostraCampoOrcamentoSigiloso = True
            End If

            ' Unchecks the box whenever the field is hidden, so a value set earlier is not kept
            ' for a context where it does not apply. The Catch path below returns False without
            ' touching the checkbox.
            If (MostraCampoOrcamentoSigiloso = False) Then parCampoOrcSigiloso.Value = VBRUN.CheckBoxConstants.vbUnchecked
            locContainer = Nothing

        Catch e As Exception
            locContainer = Nothing
            ' Errors are reported to the user and the field is treated as hidden.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            MostraCampoOrcamentoSigiloso = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo with the finalidades that clsFinalidadeProcessoService.MontaConsulta allows
    ''' for the modality, the expedition date and the exibirTodas flag. ItemData carries
    ''' CD_FINALIDADE_PROCESSO. Returns True only if at least one item was added.
    ''' </summary>
    Public Function CarregaComboFinalidade(ByVal modalidade  As clsModalidadeViewModel, comboBox As VBLibrary.VB6ComboBox, ByVal dataExpedicao As String,
                                           ByVal exibirTodas As Boolean) As Boolean
        Dim arFinalidade As New SULibrary.clsContainer
         
        Try
            CarregaComboFinalidade = False

                ' The tipo-de-licitação argument is passed as 0. TryParseDate turns the date text
                ' into the date the service filters by.
                Dim selectFinalidade As String = clsFinalidadeProcessoService.MontaConsulta(modalidade, 0, TryParseDate(dataExpedicao), exibirTodas)
                arFinalidade.LoadFromSQL(selectFinalidade, Nothing, 0, False)

            ' Clearing happens after the query succeeds. If the query throws, the combo keeps its
            ' old items and the method returns False.
            comboBox.Clear()

            arFinalidade.MoveFirst()

            While Not arFinalidade.EOF
                ' Set inside the loop so that an empty result set leaves the return value False.
                CarregaComboFinalidade = True
                comboBox.AddItem(arFinalidade.FieldByName("DS_FINALIDADE_PROCESSO").AsString, -1)
                ' NewIndex is the position AddItem just used, so the code is stored on the
                ' matching entry.
                comboBox.ItemData(comboBox.NewIndex) = arFinalidade.FieldByName("CD_FINALIDADE_PROCESSO").AsInteger
                arFinalidade.MoveNext()
            End While

            arFinalidade = Nothing
        Catch
            ExibeException(Nothing)
            CarregaComboFinalidade = False
        End Try
    End Function

    ''' <summary>
    ''' Counts tipos de licitação whose TCE code is still 0, meaning not linked. If any exist it
    ''' warns with the screen where they are configured and returns False. It also returns False on
    ''' error, and True otherwise.
    ''' </summary>
    Public Function ValidaLigacaoLicitacaoProcessoTCE() As Boolean
        Dim locSQL As String = ""

        Dim locContainer As New clsContainer

        Try
            ValidaLigacaoLicitacaoProcessoTCE = True
            locSQL = Nothing

            locSQL = locSQL & " Select COUNT(1) As TOTAL FROM TIPOLICITACAO"
            locSQL = locSQL & " Where CDTIPOLICITACAOTCE = 0 "

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            ' A COUNT query always returns one row, so the EOF test only guards against an
            ' unexpected empty result.
            If Not locContainer.EOF AndAlso locContainer.FieldByName("Total").AsInteger > 0 Then
                ValidaLigacaoLicitacaoProcessoTCE = False
                supSMsgBox("Para a correta prestação de contas do TCE/" & glbPrefeitura.sgUF & " deverá configurar os Tipos de Licitação TCE na funcionalidade Tipo de Licitação, no módulo principal \ Cadastros \ Processo \ Tipo de Licitação.", vbExclamation + vbOKOnly)
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ValidaLigacaoLicitacaoProcessoTCE = False
        End Try
    End Function

    ''' <summary>
    ''' Combines the table-link checks needed before TCE reporting. At present only the
    ''' tipo-de-licitação link is tested, and its message is shown by that call.
    ''' </summary>
    Public Function ValidaLigacoesTabelasTCE() As Boolean

        ValidaLigacoesTabelasTCE = True
        If Not ValidaLigacaoLicitacaoProcessoTCE() Then ValidaLigacoesTabelasTCE = False


    End Function
     
    ''' <summary>
    ''' Builds the query for the local TIPOLICITACAO rows allowed for a modality. The chain of IN
    ''' subqueries goes MODALIDADE (matched by type, process, law and flags) to MODALIDADE_TCE
    ''' (scoped to the current country and UF), then through
    ''' MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE to TIPOLICITACAOTCE (same scope), and finally to
    ''' TIPOLICITACAO by cdTipoLicitacaoTCE.
    ''' </summary>
    Private Function RetornaSQLConsultaTipoLicitacao(parcdTipoProcesso As Object, parCdTipoModalidade As Short, parFlCredenciamento As Object, parFlPregaoEletronico As Object, parInEletronica As Long, parIdLeiLicitacao As Integer) As String
        ' Starts as Nothing. String concatenation treats it as empty, so the text begins with the
        ' first fragment.
        Dim pSQL As String = Nothing

        pSQL = pSQL & " Select * "
        pSQL = pSQL & " FROM TIPOLICITACAO "
        pSQL = pSQL & " WHERE cdtipolicitacaoTCE In ( "
        pSQL = pSQL & "     Select cdTipoLicitacaoTCE "
        pSQL = pSQL & "     FROM TIPOLICITACAOTCE "
        ' The TCE tables are filtered by the current country and UF at two levels of the chain. A
        ' TCE code shared across UFs therefore does not leak into another UF's list.
        pSQL = pSQL & "     WHERE CDPAIS = " & glbPrefeitura.cdPais
        pSQL = pSQL & "        And cdUf = " & glbPrefeitura.cdUf
        pSQL = pSQL & "        And PKID In ( "
        pSQL = pSQL & "           Select FK_TIPOLICITACAO_TCE "
        pSQL = pSQL & "           FROM MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE "
        pSQL = pSQL & "           WHERE FK_MODALIDADE_TCE In ( "
        pSQL = pSQL & "              Select PKID  "
        pSQL = pSQL & "              FROM MODALIDADE_TCE  "
        pSQL = pSQL & "              WHERE CD_PAIS = " & glbPrefeitura.cdPais
        pSQL = pSQL & "                And CD_UF =" & glbPrefeitura.cdUf
        pSQL = pSQL & "                And PKID In (  "
        pSQL = pSQL & "                   Select FK_MODALIDADE_TCE  "
        pSQL = pSQL & "                         FROM modalidade "
        pSQL = pSQL & "                         WHERE cd_tipo_modalidade = " & parCdTipoModalidade
        pSQL = pSQL & "                            And CD_TIPO_PROCESSO = " & parcdTipoProcesso
        pSQL = pSQL & "                            And ID_LEI_LICITACAO = " & parIdLeiLicitacao
        ' Each optional flag is added only when IsNull reports a value. When it is omitted,
        ' modalities with any value of that flag match.
        If Not IsNull(parFlCredenciamento) Then
            pSQL = pSQL & "                        And FL_CREDENCIAMENTO = " & parFlCredenciamento
        End If
        If Not IsNull(parFlPregaoEletronico) Then
            pSQL = pSQL & "                        And FL_PREGAO_ELETRONICO = " & parFlPregaoEletronico
        End If
        ' FL_ELETRONICA and ID_LEI_LICITACAO are always filtered, unlike the two optional flags
        ' above.
        pSQL = pSQL & "                            And FL_ELETRONICA = " & parInEletronica
        ' These four closing parentheses close the four nested IN subqueries opened above, so a
        ' new filter line must be added before them.
        pSQL = pSQL & "                       ) "
        pSQL = pSQL & "                 ) "
        pSQL = pSQL & "           ) "
        pSQL = pSQL & "     ) "

        RetornaSQLConsultaTipoLicitacao = pSQL
    End Function

    ''' <summary>
    ''' Checks that a typed tipo-de-licitação code is acceptable. In RS, for processes from the
    ''' cutoff date on or with no date, only codes allowed by RetornaSQLConsultaTipoLicitacao count,
    ''' and TCE code 2 must match the "maior desconto sobre tabela" flag. Anywhere else, any code
    ''' present in TIPOLICITACAO counts. Every False path shows its own message.
    ''' </summary>
    Public Function ExisteTipoLicitacao(parcdTipoProcesso As Object, parCdTipoModalidade As Object, parCdTipoLicitacao As Short, parDtExpedicao As String,
                                        parFlCredenciamento As Object, parFlPregaoEletronico As Object, parinMaiorDescontoTabela As Boolean,
                                        parInEletronica As Long, parIdLeiLicitacao As Integer) As Boolean


        Dim locSQL As String = ""

        Dim locContainer As New clsContainer

        Try
            Dim dtAnoProcesso As Date

            ' With an empty date, dtAnoProcesso keeps the Date default. The parDtExpedicao = ""
            ' arm below still selects the RS rules, so a new process without a date is validated
            ' like a current one.
            If Not parDtExpedicao = "" Then
                dtAnoProcesso = VB6Methods.CDate6(parDtExpedicao)
            End If

            ' glbUF is used here, while MostraCampoOrcamentoSigiloso reads glbPrefeitura.sgUF.
            Dim blnTCERS As Boolean = glbUF.Value = "RS" And (dtAnoProcesso >= DateValue("01/04/2016") Or parDtExpedicao = "")
            If blnTCERS Then
                locSQL = RetornaSQLConsultaTipoLicitacao(parcdTipoProcesso, parCdTipoModalidade, parFlCredenciamento,
                                                         parFlPregaoEletronico, parInEletronica, parIdLeiLicitacao)
            Else
                ' Outside the RS rules this plain list has no cdTipoLicitacaoTCE column. That
                ' column is read only under blnTCERS, where the "Select *" query provides it.
                locSQL = "Select CDTIPOLICITACAO,DSTIPOLICITACAO" &
                         " FROM TIPOLICITACAO" &
                         " ORDER BY CDTIPOLICITACAO"
            End If
            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)
            locContainer.MoveFirst()

            While Not locContainer.EOF
                If parCdTipoLicitacao = locContainer.FieldByName("cdTipoLicitacao").AsInteger Then
                    If blnTCERS Then
                        ' The discount rule works both ways. With the discount flag on, the TCE
                        ' code must be 2; with it off, the TCE code must not be 2. For example,
                        ' discount True with TCE code 5 gives the first message, and discount
                        ' False with TCE code 2 gives the second.
                        If parinMaiorDescontoTabela And Not locContainer.FieldByName("cdTipoLicitacaoTCE").AsInteger = 2 Then

                            supSMsgBox("Atenção. Para a prestação de contas do TCE/RS, o tipo de licitação '" & locContainer.FieldByName("dsTipoLicitacao").AsString & "' somente poderá ser utilizado quando não utilizado o Desconto sobre a Tabela de Preço.", vbExclamation + vbOKOnly)
                            locContainer = Nothing
                            ' Leaves before setting the result, so the function returns False and
                            ' skips the "not found" message.
                            Exit Function
                        ElseIf parinMaiorDescontoTabela = False And locContainer.FieldByName("cdTipoLicitacaoTCE").AsInteger = 2 Then
                            supSMsgBox("Atenção. Para a prestação de contas do TCE/RS, o tipo de licitação '" & locContainer.FieldByName("dsTipoLicitacao").AsString & "' somente poderá ser utilizado quando utilizado o Desconto sobre a Tabela de Preço.", vbExclamation + vbOKOnly)
                            locContainer = Nothing
                            Exit Function
                        End If
                    End If
                    ' A match that passes the rule returns at once. The container reference is
                    ' dropped with the local when the function ends.
                    ExisteTipoLicitacao = True
                    Exit Function

                End If
                locContainer.MoveNext()
            End While
            locContainer = Nothing
            ' Reached only when the loop ran out without a match, so the result is still False
            ' here.
            If Not ExisteTipoLicitacao Then supSMsgBox("Tipo de Licitação não encontrado.", vbExclamation + vbOKOnly)

        Catch e As Exception
            ' Errors are shown and the result stays False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the tipo-de-fornecimento combo applies to a finalidade, and clears its
    ''' selection when it does not. In RS it applies only when the finalidade's TCE code equals
    ''' either of the two clsTceRS finalidade constants. Elsewhere it applies when the service
    ''' classifies the finalidade as a purchase.
    ''' </summary>
    Public Function ExibirComboTipoFornecimento(parCdFinalidade As Integer, parCampoFornecimento As VBLibrary.VB6ComboBox) As Boolean
        ExibirComboTipoFornecimento = False

        If glbPrefeitura.UF = enuUF.RS Then

            ' OrElse stops after the first match, so the repository lookup runs once or twice.
            If (clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(parCdFinalidade) = clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FINALIDADE_TCE_53_COMPRA_DE_MATERIAIS_E_OU_SERVICOS) OrElse
                clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(parCdFinalidade) = clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FINALIDADE_TCE_82_COMPRA_UNICA_DE_MATERIAIS_ENGENHARIA)) Then
                ExibirComboTipoFornecimento = True
            End If
        Else
            If clsFinalidadeProcessoService.EhCompra(parCdFinalidade) Then ExibirComboTipoFornecimento = True
        End If

        If ExibirComboTipoFornecimento = False Then
            ' ListIndex -1 leaves no item selected, so a hidden combo cannot hold a stale choice.
            parCampoFornecimento.ListIndex = -1
        End If

    End Function


    ''' <summary>
    ''' For an existing RS record dated on or after the fixed cutoff, checks whether the saved tipo
    ''' de licitação and finalidade are still allowed for the modality, and blanks the ones that are
    ''' not. Returns True when something was blanked, so the caller knows the fields need reloading.
    ''' </summary>
    Public Function NecessarioRecarregaCamposTCE(modalidade As clsModalidadeViewModel, ByRef campoTipoLicitacao As Object,
                                                 campoFinalidade As SUControls.SUMask, ByVal dataExpedicao As String, ByVal novoRegistro As Boolean) As Boolean

        NecessarioRecarregaCamposTCE = False

        ' AndAlso and And have the same precedence and group left to right, so the date conversion
        ' runs whenever this line is evaluated, even outside RS or for a new record.
        If glbUF.Value = "RS" AndAlso Not novoRegistro And VB6Methods.CDate6(dataExpedicao) >= DateValue("01/04/2016") Then
            ' The tipo is checked first because the allowed finalidades depend on it. An invalid
            ' tipo blanks both fields and skips the finalidade check.
            If RecarregaCampoTipoLicitacao(modalidade.codigoTipoProcesso,
                                           modalidade.codigoTipoModalidade,
                                           VB6VariantMethods.Val6(campoTipoLicitacao),
                                           modalidade.credenciamento,
                                           modalidade.pregaoEletronico,
                                           modalidade.eletronica,
                                           modalidade.idLeiLicitacao) Then
                NecessarioRecarregaCamposTCE = True


                campoFinalidade.Text = ""
                ' campoTipoLicitacao is ByRef, so this blanks the caller's value.
                campoTipoLicitacao = ""
                Exit Function
            End If

            ' Reached only when the tipo is still valid. A finalidade that is invalid for that
            ' tipo blanks the finalidade alone.
            If RecarregaCampoFinalidade(modalidade, Val(campoTipoLicitacao), Val(campoFinalidade.Text), dataExpedicao) Then
                NecessarioRecarregaCamposTCE = True
                campoFinalidade.Text = ""
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when a non-zero tipo code is not among the rows of
    ''' RetornaSQLConsultaTipoLicitacao for the modality, and tells the user. A code of 0 means
    ''' nothing is selected and returns False without a query.
    ''' </summary>
    Private Function RecarregaCampoTipoLicitacao(parcdTipoProcesso As Object,
                                                 parCdTipoModalidade As Short,
                                                 parCampoTipoLicitacao As Short,
                                                 parFlCredenciamento As Object,
                                                 parFlPregaoEletronico As Object,
                                                 parInEletronica As Long,
                                                 parIdLeiLicitacao As Integer) As Boolean

        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            If parCampoTipoLicitacao = 0 Then
                RecarregaCampoTipoLicitacao = False
                Exit Function
            Else
                ' Assumes a reload is needed until the loop finds the code in the allowed list.
                recarregaCampoTipoLicitacao = True
            End If

            locSQL = RetornaSQLConsultaTipoLicitacao(parcdTipoProcesso, parCdTipoModalidade, parFlCredenciamento, parFlPregaoEletronico, parInEletronica, parIdLeiLicitacao)

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            locContainer.MoveFirst()
            While Not locContainer.EOF
                If parCampoTipoLicitacao = locContainer.FieldByName("cdtipolicitacao").AsInteger Then
                    recarregaCampoTipoLicitacao = False
                    Exit While
                End If
                locContainer.MoveNext()
            End While

            ' The message appears only when the code was absent from the allowed list.
            If RecarregaCampoTipoLicitacao Then supSMsgBox("O tipo de Licitação selecionado, não está de acordo com as regras definidas pelo TCE/" & glbPrefeitura.sgUF & ".", vbInformation + vbOKOnly)
            locContainer = Nothing

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ' On error the field is treated as needing a reload, so an unchecked value is not
            ' kept.
            recarregaCampoTipoLicitacao = True
        End Try
    End Function

    ''' <summary>
    ''' Returns True when both codes are set and ExisteCodigoFinalidade does not list the finalidade
    ''' for that modality, tipo and date. If either code is 0 it returns False. In the True case it
    ''' shows its own message.
    ''' </summary>
    Public Function RecarregaCampoFinalidade(modalidade As clsModalidadeViewModel, codigoTipoLicitacao As Object, codigoFinalidade As Short, dataExpedicao As String) As Boolean
        Try
            If (codigoTipoLicitacao = 0 OrElse codigoFinalidade = 0) Then
                recarregaCampoFinalidade = False
                Exit Function
            Else
                recarregaCampoFinalidade = True
            End If

            ' exibirMensagem is False so only this method's message is shown, not the one from
            ' ExisteCodigoFinalidade as well.
            If ExisteCodigoFinalidade(modalidade, codigoTipoLicitacao, codigoFinalidade, dataExpedicao, False) Then
                RecarregaCampoFinalidade = False
            End If

            If RecarregaCampoFinalidade Then supSMsgBox("O tipo de  Finalidade selecionado, não está de acordo com as regras definidas pelo TCE/" & glbPrefeitura.sgUF & ".", vbInformation + vbOKOnly)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ' As for the tipo check, an error makes the caller blank the field.
            recarregaCampoFinalidade = True
        End Try
    End Function

    ''' <summary>
    ''' When the edital forbids consortia ("0") and a supplier is given, looks up the supplier's
    ''' CD_DETALHAMENTO_PESSOA. For value 1 it asks whether to continue. Returns False if the user
    ''' answers No or on error. If the user answers Yes it sets the ByRef flag to False and returns
    ''' True. This method never sets the flag to True, so the caller sets its starting value.
    ''' </summary>
    Public Function ValidaFornecedorConsorcioEmpresa(parcdFornecedor As Integer, parPermiteConsorcio As String, ByRef locValidaConsorcioEmpresa As Boolean) As Boolean
        On Error GoTo trataErro

        ValidaFornecedorConsorcioEmpresa = False

        If parPermiteConsorcio = "0" And parcdFornecedor > 0 Then
            Dim locrs As DAORecordset

            ' Val() turns the supplier code into a number before it is concatenated. A failed
            ' query jumps to the error block and the function returns False.
            If Not supCreateRecordset("" & vbCr & _
                                  "SELECT D.CD_DETALHAMENTO_PESSOA" & vbCr & _
                                  "FROM FORNECEDOR F" & vbCr & _
                                  "LEFT JOIN DETALHAMENTO_PESSOA D ON D.PKID = F.FK_DETALHAMENTO_PESSOA" & vbCr & _
                                  "WHERE F.CDFORNECEDOR = " & Val(parcdFornecedor), 0,
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrs) Then GoTo trataErro

            If Not locrs.EOF Then
                ' A supplier without a detail row (the LEFT JOIN yields NULL) passes without a
                ' question.
                If Not IsNull(locrs("CD_DETALHAMENTO_PESSOA").Value) Then
                    If locrs("CD_DETALHAMENTO_PESSOA").Value = 1 Then
                        ' Button two (No) is the default, so pressing Enter rejects the supplier.
                        If supFMsgBox("Este edital não permite a utilização de fornecedores do tipo Consórcio de Empresas. Deseja continuar?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
                            locrs.Close()
                            Exit Function
                        Else
                            locValidaConsorcioEmpresa = False
                        End If
                    End If
                End If
            End If
            locrs.Close()
        End If

        ValidaFornecedorConsorcioEmpresa = True

        Exit Function
trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' When the edital is restricted to small companies (parinLC123_06 = "S"), warns if the
    ''' supplier's porte code is neither 2 nor 3. Answering No returns False. Answering Yes sets the
    ''' ByRef flag to False and returns True. A NULL porte, a missing supplier or an unrestricted
    ''' edital return True without a question.
    ''' </summary>
    Public Function ValidaPorteEmpresa(parcdFornecedor As Integer, parinLC123_06 As String, ByRef locValidaPorteEmpresa As Boolean) As Boolean

        On Error GoTo trataErro

        Dim locrs As DAORecordset

        ValidaPorteEmpresa = False

        If parinLC123_06 = "S" And parcdFornecedor > 0 Then
            If Not supCreateRecordset("" & vbCr &
                                  "SELECT CDPORTEEMPRESA" &
                                  " FROM FORNECEDOR" &
                                  vbCr & "WHERE cdFornecedor = " & Val(parcdFornecedor), 0,
                                  glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrs) Then GoTo trataErro

            If Not locrs.EOF Then
                If Not IsNull(locrs("cdPorteEmpresa").Value) Then
                    ' Example: porte 1 prompts; porte 2 or 3 passes silently.
                    If locrs("cdPorteEmpresa").Value <> 2 And locrs("cdPorteEmpresa").Value <> 3 Then
                        If supFMsgBox("Este edital é exclusivo para empresas cujo porte sejam Micro Empresa ou Empresas de Pequeno Porte. Deseja continuar?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then Exit Function
                        locValidaPorteEmpresa = False
                    End If
                End If
            End If
        End If

        ValidaPorteEmpresa = True

        Exit Function
trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
     
    ''' <summary>
    ''' Returns whether a finalidade code is in the list clsFinalidadeProcessoService.MontaConsulta
    ''' builds for the modality. The call passes -1, Date.MinValue and exibirTodas True. If the code
    ''' is not found, the user is told the finalidade is not allowed for the process type.
    ''' </summary>
    Public Function ValidaFinalidadePorModalidade(parCdFinalidade As Object, modalidade As clsModalidadeViewModel) As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Dim descricaoFinalidade As String = ""

        Try
            ValidaFinalidadePorModalidade = False

            locSQL = clsFinalidadeProcessoService.MontaConsulta(modalidade, -1, Date.MinValue, True)

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            locContainer.MoveFirst()
            While Not locContainer.EOF

                ' parCdFinalidade is an Object, so this comparison is late-bound against the
                ' integer field.
                If locContainer.FieldByName("CD_FINALIDADE_PROCESSO").AsInteger = parCdFinalidade Then
                    ValidaFinalidadePorModalidade = True
                    Exit While
                End If

                locContainer.MoveNext()
            End While

            If Not ValidaFinalidadePorModalidade Then
                ' The description is fetched only on failure, for the message text.
                descricaoFinalidade = clsFinalidadeProcessoRepository.RetornaDescricaoFinalidade(parCdFinalidade)
                supSMsgBox("Para a correta prestação de contas para o TCE/RS, a Finalidade " & descricaoFinalidade & " não é permitida para a o Tipo de Processo selecionado.", vbExclamation + vbOKOnly)
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ValidaFinalidadePorModalidade = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the combo with the engineering-work branches for the current country and UF, with ID
    ''' in ItemData. There is no error handler, so a query failure propagates to the caller after
    ''' the combo has already been cleared.
    ''' </summary>
    Public Sub CarregaEspecificacaoObraTCE(parCombo As VBLibrary.VB6ComboBox)
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        parCombo.Clear()

        locSQL = Nothing
        locSQL &= " SELECT ID, DS_RAMO_TCE FROM RAMO_OBRA_ENGENHARIA_TCE"
        locSQL &= " WHERE CD_PAIS = " & glbPrefeitura.cdPais
        locSQL &= " AND CD_UF = " & glbPrefeitura.cdUf

        locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

        While Not locContainer.EOF
            parCombo.AddItem(locContainer.FieldByName("DS_RAMO_TCE").AsString, -1)
            ' ItemData is assigned the ID read as a string, which VB converts to the numeric item
            ' data.
            parCombo.ItemData(parCombo.NewIndex) = locContainer.FieldByName("ID").AsString

            locContainer.MoveNext()
        End While

        locContainer = Nothing
    End Sub

    ''' <summary>
    ''' Returns whether a finalidade is among those MontaConsulta allows for the modality, tipo de
    ''' licitação and date. It uses exibirTodas False, unlike CarregaComboFinalidade, which passes
    ''' the caller's flag. When exibirMensagem is True and the code is missing, it explains why.
    ''' </summary>
    Public Function ExisteCodigoFinalidade(ByVal modalidade As clsModalidadeViewModel,
                                           ByVal codigoTipoLicitacao As Object,
                                           ByVal codigoFinalidade As Short,
                                           ByVal dataExpedicao As String,
                                           ByVal exibirMensagem As Boolean) As Boolean

        Dim locContainer As New clsContainer
         
        Dim descricaoFinalidade As String = ""

        Try
            ExisteCodigoFinalidade = False
                ' TryParseInteger and TryParseDate let the caller pass the raw field values for
                ' the tipo and the date.
                Dim sqlFinalidade As String = clsFinalidadeProcessoService.MontaConsulta(modalidade, TryParseInteger(codigoTipoLicitacao), TryParseDate(dataExpedicao), False)

                locContainer.LoadFromSQL(sqlFinalidade, Nothing, 0, False)

            locContainer.MoveFirst()
            While Not locContainer.EOF
                If codigoFinalidade = locContainer.FieldByName("CD_FINALIDADE_PROCESSO").AsInteger Then
                    ExisteCodigoFinalidade = True
                    ' Returns as soon as the code matches, so the message block below runs only
                    ' for a miss.
                    locContainer = Nothing
                    Exit Function
                End If
                locContainer.MoveNext()
            End While

            If exibirMensagem = True AndAlso ExisteCodigoFinalidade = False Then
                ' Finalidades 8, 9 and 10 get the concurso-only message unless both the process
                ' type and modality codes are 4. Example: process 1, modality 2, finalidade 9
                ' gives the concurso message. Process 4, modality 4, finalidade 9 gives
                ' "Finalidade não encontrada".
                If (modalidade.codigoTipoProcesso <> 4 Or modalidade.codigoTipoModalidade <> 4) And (codigoFinalidade = 8 Or codigoFinalidade = 9 Or codigoFinalidade = 10) Then
                    descricaoFinalidade = clsFinalidadeProcessoRepository.RetornaDescricaoFinalidade(codigoFinalidade)
                    supSMsgBox("A Finalidade " & descricaoFinalidade & " é exclusiva para a Modalidade de Concurso.", vbExclamation)
                Else
                    supSMsgBox("Finalidade não encontrada.", vbExclamation + vbOKOnly)
                End If
            End If

            locContainer = Nothing
        Catch e As Exception
            ' On error the result stays False after the message.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' In RS, checks that at least one local tipo de licitação maps to a TCE tipo allowed for the
    ''' modality. If none does, it lists the TCE tipos with no local counterpart in a grid dialog
    ''' and returns False. Outside RS, or when no TCE tipo is linked to the modality at all, it
    ''' returns True.
    ''' </summary>
    Public Function ValidaTipoLicitacao_LC_x_TCE(parcdTipoProcesso As Object,
                                                parCdTipoModalidade As Short,
                                                parFlCredenciamento As Object,
                                                parFlPregaoEletronico As Object,
                                                parInEletronica As Long,
                                                parIdLeiLicitacao As Integer) As Boolean

        Dim locSQL As String = ""
        Dim locContainer As New clsContainer
        Dim locContainerBase As New clsContainer

        ValidaTipoLicitacao_LC_x_TCE = False

        Try
            If glbUF.Value = "RS" Then
                locSQL = RetornaSQLConsultaTipoLicitacao(parcdTipoProcesso, parCdTipoModalidade, parFlCredenciamento, parFlPregaoEletronico, parInEletronica, parIdLeiLicitacao)
                locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

                ' An empty result from the allowed-tipos query means no local TIPOLICITACAO row
                ' points at any TCE tipo allowed here.
                If locContainer.EOF Then
                    ' An in-memory container with one string column named "Tipo de Licitação"
                    ' feeds the grid dialog. That column name becomes the grid heading.
                    locContainerBase = New clsContainer
                    locContainerBase.AddField("Tipo de Licitação", enuContainerDataType.containerString)

                    locSQL = Nothing
                    ' Same TCE-side chain as RetornaSQLConsultaTipoLicitacao but without the outer
                    ' TIPOLICITACAO layer, so it returns the TCE descriptions the user still has
                    ' to link.
                    locSQL &= " SELECT T1.dsTipoLicitacao "
                    locSQL &= " FROM TIPOLICITACAOTCE T1 "
                    locSQL &= " WHERE T1.CDPAIS = " & glbPrefeitura.cdPais
                    locSQL &= "   AND T1.CDUF = " & glbPrefeitura.cdUf
                    locSQL &= "   AND T1.PKID IN (SELECT X.FK_TIPOLICITACAO_TCE "
                    locSQL &= "                   FROM MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE X"
                    locSQL &= "                   WHERE X.FK_MODALIDADE_TCE IN (SELECT M1.PKID  "
                    locSQL &= "                                                 FROM MODALIDADE_TCE M1 "
                    locSQL &= "                                                 WHERE M1.CD_PAIS = " & glbPrefeitura.cdPais
                    locSQL &= "                                                   AND M1.CD_UF =" & glbPrefeitura.cdUf
                    locSQL &= "                                                   AND M1.PKID IN (SELECT M2.FK_MODALIDADE_TCE"
                    locSQL &= "                                                                   FROM MODALIDADE M2 "
                    locSQL &= "                                                                   WHERE M2.CD_TIPO_PROCESSO = " & parcdTipoProcesso
                    locSQL &= "                                                                     AND M2.CD_TIPO_MODALIDADE = " & parCdTipoModalidade
                    locSQL &= "                                                                     AND M2.ID_LEI_LICITACAO = " & parIdLeiLicitacao
                    If Not IsNull(parFlCredenciamento) Then
                        locSQL &= "                                                                 AND M2.FL_CREDENCIAMENTO = " & parFlCredenciamento
                    End If
                    If Not IsNull(parFlPregaoEletronico) Then
                        locSQL &= "                                                                 AND M2.FL_PREGAO_ELETRONICO = " & parFlPregaoEletronico
                    End If
                    locSQL &= "                                                                     AND M2.FL_ELETRONICA = " & parInEletronica
                    locSQL &= "            ) "
                    locSQL &= "        ) "
                    locSQL &= "    ) "

                    locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

                    locContainer.MoveFirst()
                    While Not locContainer.EOF
                        ' Each TCE description is copied into a new row of the grid container.
                        locContainerBase.Insert()
                        locContainerBase.Fields("Tipo de Licitação").AsString = locContainer.FieldByName("dsTipoLicitacao").AsString

                        locContainer.MoveNext()
                    End While

                    ' With no copied rows there is nothing to ask the user to link, and the method
                    ' falls through to return True.
                    If Not locContainerBase.EOF Then
                        frmMsgBoxGrid.ShowForm(String.Format("A partir do 01/04/2016 os tipos de licitação do {0} deverão estar relacionados aos tipos de licitação determinados pelo TC-RS.", "GARMETIX LC") & vbNewLine & _
                                            "Os tipos listados abaixo não possuem um relacionamento correspondente na funcionalidade " & _
                                            " Cadastros \ Processo \ Tipo de Licitação. Favor acessar a funcionalidade e relacionar " & _
                                            "um tipo correspondente conforme determina o Apêndice C do TCE-RS.", "Tipo de Licitação do TCE/RS", locContainerBase,
                                            False, False, True, False, False, Nothing, False)
                        locContainer = Nothing
                        locContainerBase = Nothing
                        Exit Function
                    End If
                End If
            End If

            locContainer = Nothing
            locContainerBase = Nothing

            ' Reached outside RS, when allowed tipos exist, or when no TCE tipo applies to the
            ' modality.
            ValidaTipoLicitacao_LC_x_TCE = True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the TCE code linked to a local tipo de licitação, counting only TCE rows of the
    ''' current country and UF. Returns 0 when no link exists or on error.
    ''' </summary>
    Public Function funRetornaCodigoTipoLicitacaoTCE(parCdLicitacao As Short) As Short

        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            funRetornaCodigoTipoLicitacaoTCE = 0
            locSQL = Nothing
            locSQL &= " SELECT TT.CDTIPOLICITACAOTCE AS CODIGO FROM TIPOLICITACAOTCE AS TT "
            locSQL &= " INNER JOIN TIPOLICITACAO AS T ON T.CDTIPOLICITACAOTCE = TT.CDTIPOLICITACAOTCE                       "
            locSQL &= " WHERE T.CDTIPOLICITACAO = " & parCdLicitacao
            locSQL &= "   AND TT.CDPAIS = " & glbPrefeitura.cdPais
            locSQL &= "   AND TT.CDUF = " & glbPrefeitura.cdUf

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            If Not locContainer.EOF Then
                funRetornaCodigoTipoLicitacaoTCE = locContainer.FieldByName("CODIGO").AsInteger
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo with the TCE budget types, shown as "code - description" and sorted by
    ''' description, with PKID in ItemData. RS reads the rows of its own UF. Every other UF reads
    ''' the country's rows with CD_UF 0.
    ''' </summary>
    Public Sub CarregaTipOrcamentoRS(parCombobox As VBLibrary.VB6ComboBox)
        Dim locContainer As New clsContainer

        Try
            parCombobox.Clear()
            ' The query is built in the shared glbSQL global, so it overwrites whatever an earlier
            ' caller left there.
            glbSQL = "SELECT PKID, CD_TIPO_ORCAMENTO,DS_TIPO_ORCAMENTO FROM TIPO_ORCAMENTO_TCE "
            If glbPrefeitura.sgUF = "RS" Then
                glbSQL = glbSQL & "  WHERE CD_PAIS = " & glbPrefeitura.cdPais
                glbSQL = glbSQL & "    AND CD_UF = " & glbPrefeitura.cdUf
            Else
                glbSQL = glbSQL & "  WHERE CD_PAIS = " & glbPrefeitura.cdPais
                glbSQL = glbSQL & "    AND CD_UF = " & "0"
            End If

            glbSQL = glbSQL & "  ORDER BY DS_TIPO_ORCAMENTO"

            locContainer.LoadFromSQL(glbSQL, Nothing, 0, False)

            While Not locContainer.EOF
                parCombobox.AddItem(locContainer.FieldByName("CD_TIPO_ORCAMENTO").AsString & " - " & locContainer.FieldByName("DS_TIPO_ORCAMENTO").AsString, -1)
                parCombobox.ItemData(parCombobox.NewIndex) = locContainer.FieldByName("PKID").AsString

                locContainer.MoveNext()
            End While

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the CD_MODALIDADE_TCE of the first MODALIDADE row that matches the process type,
    ''' modality, law, electronic flag and one flag chosen below. Returns Nothing when there is no
    ''' match or on error.
    ''' </summary>
    Public Function fugRetornaModalidadeTCE_RS(parcdTipoProcesso As Object, parCdTipoModalidade As Object, parinPregaoEletronico As Object, parinCredenciamento As Object, parinRegistroPreco As Short, parInEletronica As Long, parIdLeiLicitacao As Integer) As String
        Dim locContainer As New clsContainer
        Dim strSQLwhere As String = ""
        Try
            fugRetornaModalidadeTCE_RS = Nothing


            glbSQL = "SELECT MODALIDADE.*"
            glbSQL = glbSQL & " ,MTCE.CD_MODALIDADE_TCE "
            glbSQL = glbSQL & " ,MTCE.DS_MODALIDADE_TCE "
            glbSQL = glbSQL & "FROM MODALIDADE "
            ' The country/UF scope and, further down, the whole strSQLwhere are appended to the
            ' JOIN's ON clause. No WHERE keyword is written. With an inner join this filters the
            ' result the same way a WHERE would.
            glbSQL = glbSQL & "JOIN MODALIDADE_TCE MTCE ON MTCE.PKID = MODALIDADE.FK_MODALIDADE_TCE"
            glbSQL = glbSQL & "   AND CD_PAIS = " & glbPrefeitura.cdPais
            glbSQL = glbSQL & "   AND CD_UF = " & glbPrefeitura.cdUf

            strSQLwhere = "CD_TIPO_PROCESSO = " & parcdTipoProcesso &
                          " AND CD_TIPO_MODALIDADE = " & parCdTipoModalidade

            ' Only one of the three flag filters is added, checked in this order:
            ' parinPregaoEletronico = -1 first, then a Credenciamento process, then
            ' parinRegistroPreco = -1. The first and third branches add the same FL_REGISTRO_PRECO
            ' = -1 text.
            If parinPregaoEletronico = -1 Then
                strSQLwhere = strSQLwhere & " AND FL_REGISTRO_PRECO = -1 "
            ElseIf parcdTipoProcesso = enuTipoProcesso.Credenciamento Then
                strSQLwhere = strSQLwhere & " AND FL_CREDENCIAMENTO = " & parinCredenciamento
            ElseIf parinRegistroPreco = -1 Then
                strSQLwhere = strSQLwhere & " AND FL_REGISTRO_PRECO =  -1 "
            End If
            strSQLwhere = strSQLwhere & " AND FL_ELETRONICA = " & parInEletronica
            strSQLwhere = strSQLwhere & " AND ID_LEI_LICITACAO = " & parIdLeiLicitacao

            glbSQL = glbSQL & " AND " & strSQLwhere

            ' This query passes glbDataBaseODBC as its connection, while the other LoadFromSQL
            ' calls in this module pass Nothing.
            Call locContainer.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)

            If Not locContainer.EOF Then
                fugRetornaModalidadeTCE_RS = locContainer.FieldByName("CD_MODALIDADE_TCE").AsString
            End If

            locContainer = Nothing

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns a container of the documents TCE expects for a phase, event type and TCE modality.
    ''' The rows join the remittance table with its phase, document type, event and modality
    ''' descriptions. When parObrigatorio is positive, only mandatory documents are returned.
    ''' </summary>
    Public Function fugRetornaDocumentosRemessaTCE_RS(parcdModalidadeTCE As String,
                                                      parCD_FASE_TCE As String,
                                                      parCD_TIPO_EVENTO_TCE As String,
                                                      parObrigatorio As Short) As clsContainer

        Dim locContainer As New clsContainer

        Try
            fugRetornaDocumentosRemessaTCE_RS = Nothing

            glbSQL = ""
            glbSQL = glbSQL & " SELECT  "
            glbSQL = glbSQL & "  F.cd_FASE_TCE, "
            glbSQL = glbSQL & "  F.DS_FASE_TCE, "
            glbSQL = glbSQL & "  T.CD_TIPO_DOCUMENTO_ANEXO_TCE, "
            glbSQL = glbSQL & "  T.DS_TIPO_DOCUMENTO_ANEXO_TCE, "
            glbSQL = glbSQL & "  M.CD_MODALIDADE_TCE, "
            glbSQL = glbSQL & "  M.DS_MODALIDADE_TCE, "
            glbSQL = glbSQL & "  C.CD_TIPO_EVENTO_TCE, "
            glbSQL = glbSQL & "  C.DS_TIPO_EVENTO_TCE, "
            glbSQL = glbSQL & "  R.FL_EXIGIDO_POR_PROPONENTE, "
            glbSQL = glbSQL & "  R.FL_OBRIGATORIO, "
            glbSQL = glbSQL & "  R.FL_DOCUMENTO_CONTRATO "
            glbSQL = glbSQL & " FROM REMESSAS_DOCUMENTOS_TCE R "
            glbSQL = glbSQL & " INNER JOIN MODALIDADE_TCE M ON M.PKID = R.FK_MODALIDADE_TCE "
            glbSQL = glbSQL & " INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE T ON R.FK_TIPO_DOCUMENTO_ANEXO_TCE = T.PKID "
            glbSQL = glbSQL & " INNER JOIN TIPO_EVENTO_TCE C ON C.PKID = R.FK_TIPO_EVENTO_TCE "
            glbSQL = glbSQL & " INNER JOIN FASE_TCE F ON F.PKID = R.FK_FASE_TCE "
            glbSQL = glbSQL & " WHERE "
            ' The three codes are quoted as SQL strings, with each single quote doubled so the
            ' literal stays intact.
            glbSQL = glbSQL & "      CD_FASE_TCE = '" & Replace(parCD_FASE_TCE, "'", "''") & "'"
            glbSQL = glbSQL & "  AND CD_TIPO_EVENTO_TCE = '" & Replace(parCD_TIPO_EVENTO_TCE, "'", "''") & "'"
            glbSQL = glbSQL & "  AND CD_MODALIDADE_TCE = '" & Replace(parcdModalidadeTCE, "'", "''") & "'"
            If parObrigatorio > 0 Then
                glbSQL = glbSQL & "  AND R.FL_OBRIGATORIO = -1 "
            End If

            locContainer.LoadFromSQL(glbSQL, Nothing, 0, False)

            ' The function result keeps its own reference, so setting the local to Nothing
            ' afterwards does not discard the returned container.
            fugRetornaDocumentosRemessaTCE_RS = locContainer

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns False and points to the configuration screen when any REGIMECONTRATACAO row still
    ''' has TCE code 0. Also returns False on error, and True otherwise.
    ''' </summary>
    Public Function fugValidaLigacaoRegimeContratacaoTCE() As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            fugValidaLigacaoRegimeContratacaoTCE = False

            locSQL = Nothing

            locSQL &= " SELECT COUNT(1) AS TOTAL FROM REGIMECONTRATACAO"
            locSQL &= " Where CDREGIMETCE = 0"

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            If Not locContainer.EOF Then
                If locContainer.FieldByName("Total").AsInteger > 0 Then
                    supSMsgBox("Para a correta prestação de contas do TCE/RS deverá " &
                               "configurar o Regime de Contratação do TCE na funcionalidade " &
                               "Regime de Contratação, no módulo principal \ Cadastros \ " &
                               "Processo \ Regime de Contratação.", vbExclamation + vbOKOnly)
                Else
                    fugValidaLigacaoRegimeContratacaoTCE = True
                End If
            Else
                ' An empty result is treated as no unlinked rows.
                fugValidaLigacaoRegimeContratacaoTCE = True
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            locContainer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same check as the contract-regime one, applied to FuncaoIntegrante rows with
    ''' ID_TIPO_FUNCAO_INTEGRANTE 0. Any such row returns False with a message naming the
    ''' configuration screen.
    ''' </summary>
    Public Function fugValidaFuncaoIntegranteTCE() As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            fugValidaFuncaoIntegranteTCE = False

            locSQL = Nothing

            locSQL &= " select count(*) as Quantidade "
            locSQL &= " from FuncaoIntegrante "
            locSQL &= " where ID_TIPO_FUNCAO_INTEGRANTE = 0"

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            If Not locContainer.EOF Then
                If locContainer.FieldByName("Quantidade").AsInteger > 0 Then
                    supSMsgBox("Para a correta prestação de contas do TCE/RS deverá " &
                               "ser configurado a Função do Integrante do TCE na funcionalidade " &
                               "Função do Integrante, no módulo principal \ Cadastros \ " &
                               "Comissão de Licitação \ Função do Integrante.", vbExclamation + vbOKOnly)
                Else
                    fugValidaFuncaoIntegranteTCE = True
                End If
            Else
                fugValidaFuncaoIntegranteTCE = True
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            locContainer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up one finalidade (objeto padrão) and returns False with a message when its
    ''' CDTPOBJETOTCE is 0. A code that does not exist in FINALIDADE returns True.
    ''' </summary>
    Public Function fugValidaLigaçãoFinalidadeObjetoPadraoTCE(parObjetoPadrao As Short) As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            fugValidaLigaçãoFinalidadeObjetoPadraoTCE = False
            locSQL = Nothing
            locSQL = locSQL & "SELECT CDTPOBJETOTCE FROM FINALIDADE WHERE CDFINALIDADE = " & parObjetoPadrao

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            If Not locContainer.EOF Then
                If locContainer.FieldByName("CDTPOBJETOTCE").AsInteger = 0 Then
                    supSMsgBox("Não foi encontrado um relacionamento da Finalidade " &
                               "selecionado com as opções da AUDESP. " &
                               String.Format("Deverá fazer esse relacionamento no Módulo Principal " &
                               "do {0} no menu ", "GARMETIX LC") &
                               "Cadastros \ Processo \ Finalidade (Objeto " &
                               "Padrão).", vbExclamation + vbOKOnly)
                Else
                    fugValidaLigaçãoFinalidadeObjetoPadraoTCE = True
                End If
            Else
                fugValidaLigaçãoFinalidadeObjetoPadraoTCE = True
            End If

            locContainer = Nothing
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            locContainer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' For finalidades 3 and 4 only, requires that the chosen objeto padrão has TCE object type 9
    ''' or 20, which the message names as works or engineering service. Any other finalidade, or an
    ''' objeto padrão with no row, returns True. CarregaFinalidadeObjetoPadrao offers the same 9/20
    ''' split, so its list matches what this check accepts.
    ''' </summary>
    Public Function funValidaTipoTCEFinalidadeObjeto(parCdFinalidade As Short, parObjetoPadrao As Short) As Boolean
        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        Try
            funValidaTipoTCEFinalidadeObjeto = True

            If parCdFinalidade = 3 Or parCdFinalidade = 4 Then
                locSQL = Nothing
                locSQL = locSQL & "SELECT cdTpObjetoTCE FROM Finalidade where cdFinalidade = " & parObjetoPadrao
                locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

                If Not locContainer.EOF Then
                    ' Example: type 20 passes; type 5 sets False and warns.
                    If Not locContainer.FieldByName("cdTpObjetoTCE").AsInteger = 9 And Not locContainer.FieldByName("cdTpObjetoTCE").AsInteger = 20 Then
                        funValidaTipoTCEFinalidadeObjeto = False
                        supSMsgBox("A Finalidade (Objeto Padrão) selecionada não está vinculada a um Objeto Padrão da AUDESPdo tipo 'Obras' ou 'Serviço de Engenharia'.", vbExclamation + vbOKOnly)
                    End If
                End If

                locContainer = Nothing

            End If
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            locContainer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns False with a message when the local tipo de licitação exists but its TCE code is 0.
    ''' A code with no row returns True.
    ''' </summary>
    Public Function funTemLigacaoTCELicitacao(parCodigo As Short) As Boolean

        Dim locSQL As String = ""

        Dim locContainer As New clsContainer

        Try

            funTemLigacaoTCELicitacao = True

            locSQL = Nothing

            locSQL &= " SELECT CDTIPOLICITACAOTCE FROM TIPOLICITACAO"
            locSQL &= " Where CDTIPOLICITACAO = " & parCodigo

            locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

            If Not locContainer.EOF Then

                If locContainer.FieldByName("CDTIPOLICITACAOTCE").AsInteger = 0 Then
                    supSMsgBox("Não foi encontrado um relacionamento do Tipo de " &
                               "Licitação selecionado com as opções da AUDESP. " &
                               String.Format("Deverá fazer esse relacionamento no Módulo Principal " &
                               "do {0} no menu ", "GARMETIX LC") &
                               "Cadastros \ Processo \ Tipo de " &
                               "Licitação.", vbExclamation + vbOKOnly)
                    funTemLigacaoTCELicitacao = False
                End If

            End If

            locContainer = Nothing

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            locContainer = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Opens the generic lookup dialog (supConsultaTabela2) over FINALIDADE and returns the
    ''' selected cdFinalidade as text, or "0" when nothing was chosen or the list is empty. The
    ''' dialog reads the
    ''' glbTitulo/glbNomeTabela/glbCampo/glbNomeColunas/glbRetorno/glbTamanhoColunas globals set
    ''' first, so these assignments must come before the call.
    ''' </summary>
    Public Function CarregaFinalidadeObjetoPadrao(parCdObjetoPadrao As Short, parCdFinalidade As Short) As String
        Dim locContainer As New clsContainer

        Try

            glbTituloConsulta = "Finalidade(Objeto Padrão)"
            glbNomeTabela = "Finalidade"
            glbCampo = "CdFinalidade DsFinalidade"
            glbNomeColunas = "[Código] [Descrição Abreviada]"
            glbRetorno = "cdFinalidade"
            glbTamanhoColunas = ""
            glbTamanhoColunas = "[11] [600]"
            glbConnect = glbDataBaseODBC.Connect
            CarregaFinalidadeObjetoPadrao = "0"

            Dim flOk As Boolean = True


            ' Only SP filters the list. Finalidades 3 and 4 get objects of TCE type 9 or 20. All
            ' other finalidades get the remaining objects that have a non-null TCE type. Other UFs
            ' see every finalidade.
            If glbPrefeitura.sgUF = "SP" Then
                glbSQL = "SELECT CDFINALIDADE, " & _
                         "CAST(DSFINALIDADE AS VARCHAR(600)) AS " & _
                         "DSFINALIDADE FROM FINALIDADE"
                If parCdFinalidade = 3 Or parCdFinalidade = 4 Then
                    glbSQL = glbSQL & " WHERE CDTPOBJETOTCE IN (9,20) "
                Else
                    glbSQL = glbSQL & " WHERE CDTPOBJETOTCE NOT IN (9,20) AND CDTPOBJETOTCE IS NOT NULL"
                End If

                ' In SP the filtered query is first run here to count its rows. With no rows the
                ' user is told to create the link, and the dialog is not opened.
                locContainer.LoadFromSQL(glbSQL, Nothing, 0, False)
                If locContainer.Count = 0 Then
                    supSMsgBox("Não foi encontrado um relacionamento do Finalidade(Objeto Padrão) " & _
                               "selecionado com as opções da AUDESP. " & _
                               String.Format("Deverá fazer esse relacionamento no Módulo Principal " & _
                               "do {0} no menu ", "GARMETIX LC") & _
                               "Cadastros \ Processo \ Finalidade (Objeto " & _
                               "Padrão).", vbExclamation + vbOKOnly)
                    flOk = False
                End If
            Else
                glbSQL = "SELECT CDFINALIDADE, " &
                         "CAST(DSFINALIDADE AS VARCHAR(600)) AS " &
                         "DSFINALIDADE FROM FINALIDADE "
            End If

            If flOk Then
                ' The dialog runs the SQL left in glbSQL and puts the chosen value in
                ' glbItemSelect.
                supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
                If glbItemSelect <> "" Then
                    CarregaFinalidadeObjetoPadrao = glbItemSelect
                    ' glbItemSelect is reset after it is read, so a later lookup cannot return
                    ' this selection by mistake.
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Fills the combo with TCE licitação objects for the current country and UF, filtered by
    ''' finalidade. Works/engineering finalidades get codes 9 and 20, finalidade 12 gets 22,
    ''' finalidade 13 gets 18, and any other finalidade gets everything except those four. Returns
    ''' True when at least one item was added, and leaves nothing selected.
    ''' </summary>
    Public Function funCarregaComboObjetoLicitacaoTCE(ByVal parCampo As VBLibrary.VB6ComboBox,
                                                      Optional ByVal parCdFinalidade As Short = 0) As Boolean

        On Error GoTo trataErro
        funCarregaComboObjetoLicitacaoTCE = False

        Dim locSQL As String = ""
        Dim locrs As DAORecordset

        locSQL = Nothing
        locSQL &= vbCr & " SELECT PKID, DS_OBJETO_LICITACAO_TCE FROM OBJETO_LICITACAO_TCE "
        locSQL &= vbCr & "  WHERE CD_PAIS = " & glbPrefeitura.cdPais
        locSQL &= vbCr & "    AND CD_UF = " & glbPrefeitura.cdUf

        ' The engineering test comes first, so it decides the filter even for finalidades 12 or 13
        ' if the service counts them as engineering.
        If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(parCdFinalidade) Then
            locSQL &= " AND CD_OBJETO_LICITACAO_TCE IN (9, 20)"
        ElseIf parCdFinalidade = 12 Then
            locSQL &= " AND CD_OBJETO_LICITACAO_TCE IN (22)"
        ElseIf parCdFinalidade = 13 Then
            locSQL &= " AND CD_OBJETO_LICITACAO_TCE IN (18)"
        Else
            locSQL &= " AND CD_OBJETO_LICITACAO_TCE NOT IN (9, 18, 20, 22)"
        End If

        ' A failed query jumps to the error block, which shows the error and returns False with
        ' the combo untouched.
        If Not supCreateRecordset(locSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrs) Then GoTo trataErro

        parCampo.Clear()
        Do While Not locrs.EOF
            funCarregaComboObjetoLicitacaoTCE = True
            parCampo.AddItem(locrs("DS_OBJETO_LICITACAO_TCE").Value, -1)
            parCampo.ItemData(parCampo.NewIndex) = locrs("PKID").Value
            locrs.MoveNext()
        Loop
        parCampo.ListIndex = -1
        locrs.Close()
        Exit Function
trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funCarregaComboObjetoLicitacaoTCE = False
    End Function

    ''' <summary>
    ''' Returns True when the object characteristic's CD_TRIBUNAL is "UN", and False when it is any
    ''' other value or the row is missing.
    ''' </summary>
    Public Function fugLoteUnico(parFK_CARACTERISTICA_OBJETO As Integer) As Boolean
        On Error GoTo trataErro
        fugLoteUnico = False

        Dim locrs As DAORecordset
        Dim locSQL As String

        locSQL = Nothing
        locSQL &= vbCr & " SELECT CD_TRIBUNAL FROM CARACTERISTICA_OBJETO"
        locSQL &= vbCr & " WHERE PKID = " & parFK_CARACTERISTICA_OBJETO

        ' If supConsultaSQL returns False there is no GoTo, so execution falls into trataErro
        ' below and shows the error message, with the result still False.
        If supConsultaSQL(locSQL, 0, glbDataBaseODBC, locrs) Then
            If Not locrs.EOF Then
                fugLoteUnico = (locrs("CD_TRIBUNAL").Value = "UN")
            End If
            locrs.Close()
            Exit Function
        End If
trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Fills the combo with the tipos de fundamentação allowed for the process. In RS, the list
    ''' comes from the rows linked to the TCE modality of the matching MODALIDADE. In every other
    ''' UF, it comes from the generic rows (CD_UF 0), filtered by code patterns that depend on the
    ''' process type and the licitação law. When clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 is
    ''' False, the rules of both laws are combined.
    ''' </summary>
    Public Sub sugCarregaTIPO_FUNDAMENTACAO(ByVal parCombo As VBLibrary.VB6ComboBox _
                                            , ByVal parTipoProcesso As enuTipoProcesso _
                                            , ByVal parTipoModalidade As enuTipoModalidade _
                                            , ByVal parinCredenciamento As enuTipoCredenciamento _
                                            , ByVal parinRegistroPreco As Int16 _
                                            , ByVal parinPregaoEletronico As Int16 _
                                            , ByVal paridConcessao As Int16 _
                                            , ByVal parinDispensaPorLimiteEletronica As Long _
                                            , ByVal leiLicitacao As enuLeiLicitacao _
                                            , Optional ByVal adicionaOpcaoEmBranco As Boolean = False)

        On Error GoTo trataErro

        Dim locSQL As String = ""
        Dim locrs As DAORecordset

        ' Lets pending UI events run before the combo is rebuilt.
        VB6Methods.DoEvents6()

        If glbPrefeitura.UF = enuUF.RS Then

            locSQL = Nothing

            locSQL &= vbCr & " SELECT DISTINCT TF.PKID, TF.DS_FUNDAMENTACAO "
            locSQL &= vbCr & " FROM TIPO_FUNDAMENTACAO TF "
            locSQL &= vbCr & " INNER JOIN TIPO_FUNDAMENTACAO_X_MODALIDADE_TCE TFxTCE ON (TFxTCE.ID_TIPO_FUNDAMENTACAO = TF.PKID) "
            locSQL &= vbCr & " WHERE TF.CD_PAIS = " & glbPrefeitura.cdPais
            locSQL &= vbCr & "   AND TF.CD_UF = " & glbPrefeitura.cdUf
            locSQL &= vbCr & "   AND TFxTCE.ID_MODALIDADE_TCE IN (SELECT MTCE.PKID "
            locSQL &= vbCr & "                                    FROM MODALIDADE_TCE MTCE "
            locSQL &= vbCr & "                                    WHERE MTCE.PKID IN(SELECT M.FK_MODALIDADE_TCE "
            locSQL &= vbCr & "                                                       FROM MODALIDADE M "
            ' MODALIDADE must match every flag passed in: credenciamento, registro de preço,
            ' pregão eletrônico, concessão, electronic and law. There are no optional filters
            ' here, unlike RetornaSQLConsultaTipoLicitacao.
            locSQL &= vbCr & "                                                       WHERE M.CD_TIPO_PROCESSO = " & parTipoProcesso
            locSQL &= vbCr & "                                                         AND M.CD_TIPO_MODALIDADE = " & parTipoModalidade
            locSQL &= vbCr & "                                                         AND M.FL_CREDENCIAMENTO = " & parinCredenciamento
            locSQL &= vbCr & "                                                         AND M.FL_REGISTRO_PRECO = " & parinRegistroPreco
            locSQL &= vbCr & "                                                         AND M.FL_PREGAO_ELETRONICO = " & parinPregaoEletronico
            locSQL &= vbCr & "                                                         AND M.FL_CONCESSAO = " & paridConcessao
            locSQL &= vbCr & "                                                         AND M.FL_ELETRONICA = " & parinDispensaPorLimiteEletronica
            ' This line closes both subqueries. Every filter appended after it applies to the
            ' outer TIPO_FUNDAMENTACAO rows.
            locSQL &= vbCr & "                                                         AND M.ID_LEI_LICITACAO = " & clsLeiLicitacaoRepository.RetornarId(leiLicitacao) & "))"

            If clsLeiLicitacaoService.UtilizaLicencaUsoLei14133() Then
                ' With the 14133 licence in use, the code prefixes of the other law are hidden.
                ' Lei8666 hides A74, A75 and A76. Any other law hides A24, A25 and A28 to A31,
                ' plus OUTD and OUTI.
                If leiLicitacao = enuLeiLicitacao.Lei8666 Then
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A74%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A75%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A76%' "
                Else
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A24%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A25%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A28%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A29%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A30%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO NOT LIKE 'A31%' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO <> 'OUTD' "
                    locSQL &= vbCr & "   AND TF.CD_FUNDAMENTACAO <> 'OUTI' "
                End If
            End If

            ' A LIKE pattern with no wildcard matches only that exact code. Licitação keeps every
            ' non-A75 code plus exactly A75I and A75II. Inexigibilidade/dispensa drops exactly
            ' those two.
            If parTipoProcesso = enuTipoProcesso.Licitacao Then
                locSQL &= vbCr &
                          "AND ((NOT TF.CD_FUNDAMENTACAO LIKE 'A75%') OR (TF.CD_FUNDAMENTACAO LIKE 'A75I' OR TF.CD_FUNDAMENTACAO LIKE 'A75II'))"
            ElseIf parTipoProcesso = enuTipoProcesso.inexigibilidadeDispensa Then
                locSQL &= vbCr &
                          "AND NOT (TF.CD_FUNDAMENTACAO LIKE 'A75I' OR TF.CD_FUNDAMENTACAO LIKE 'A75II')"
            End If

            locSQL &= vbCr & " ORDER BY DS_FUNDAMENTACAO"

            If Not supConsultaSQL(locSQL, 512, glbDataBaseODBC, locrs) Then GoTo trataErro

        Else
            ' lstCodigos collects quoted codes for an IN or NOT IN list. Licitação uses it to
            ' include codes and inexigibilidade/dispensa uses it to exclude them.
            Dim lstCodigos As New List(Of String)

            locSQL = Nothing
            locSQL &= vbCr & " SELECT PKID, DS_FUNDAMENTACAO"
            locSQL &= vbCr & " FROM TIPO_FUNDAMENTACAO"
            locSQL &= vbCr & " WHERE CD_PAIS = " & glbPrefeitura.cdPais
            locSQL &= vbCr & " AND CD_UF = 0 "

            Select Case parTipoProcesso
                Case enuTipoProcesso.Licitacao
                    ' Each law's codes are added when the licence is not in use, or when it is in
                    ' use and that law is selected. Without the licence both groups apply.
                    ' Example: the list then becomes 'A24I', 'A24II', 'OUTD', 'A75I', 'A75II'.
                    If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei8666) Then
                        lstCodigos.Add("'A24I'")
                        lstCodigos.Add("'A24II'")
                        lstCodigos.Add("'OUTD'")
                    End If

                    If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei14133) Then
                        lstCodigos.Add("'A75I'")
                        lstCodigos.Add("'A75II'")
                    End If

                    locSQL &= String.Format(" AND CD_FUNDAMENTACAO IN({0}) ", lstCodigos.StringJoin(", "))
                Case enuTipoProcesso.inexigibilidadeDispensa
                    Dim strWhere As String = ""

                    If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei8666) Then
                        ' strWhere collects the code families allowed for dispensa. lstCodigos
                        ' collects the individual codes removed from them, which include those
                        ' Licitação offers and, in SP, further A24 codes.
                        strWhere &= "CD_FUNDAMENTACAO LIKE 'A24%' OR CD_FUNDAMENTACAO = 'OUTD'"

                        lstCodigos.Add("'A24I'")
                        lstCodigos.Add("'A24II'")
                        If glbPrefeitura.UF = enuUF.SP Then
                            lstCodigos.Add("'A24VI'")
                            lstCodigos.Add("'A24XIX'")
                            lstCodigos.Add("'A24XXIX'")
                            lstCodigos.Add("'A24XXVIII'")
                            lstCodigos.Add("'A24XXXIX'")
                            lstCodigos.Add("'A24XXX'")
                            lstCodigos.Add("'A24XXXIV'")
                        End If
                    End If

                    If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei14133) Then
                        ' " OR " is inserted only when the 8666 part already wrote something, so
                        ' the clause never starts with OR.
                        If Len(Trim(strWhere)) > 0 Then
                            strWhere &= " OR "
                        End If

                        strWhere &= "CD_FUNDAMENTACAO LIKE 'A75%' OR CD_FUNDAMENTACAO LIKE 'A76%'"
                        lstCodigos.Add("'A75I'")
                        lstCodigos.Add("'A75II'")
                    End If

                    ' Example without the licence outside SP: AND (A24% OR OUTD OR A75% OR A76%)
                    ' AND NOT IN ('A24I','A24II','A75I','A75II').
                    If Len(Trim(strWhere)) > 0 Then locSQL &= String.Format(" AND ({0})", strWhere)
                    locSQL &= String.Format(" AND CD_FUNDAMENTACAO NOT IN({0}) ", lstCodigos.StringJoin(", "))
                Case enuTipoProcesso.Credenciamento
                    ' Credenciamento without dispute is limited to A14I11947 and OUTD. Other
                    ' credenciamentos get the A25/OUTD family, the A74 family, or both, by the
                    ' same law rule.
                    If parinCredenciamento = enuTipoCredenciamento.CredenciamentoInexigSemDisputa Then
                        locSQL &= vbCr & " AND (CD_FUNDAMENTACAO = 'A14I11947' OR CD_FUNDAMENTACAO = 'OUTD')"
                    Else
                        Dim strWhere As String = ""

                        If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei8666) Then
                            strWhere &= "CD_FUNDAMENTACAO LIKE 'A25%' OR CD_FUNDAMENTACAO = 'OUTD'"
                        End If

                        If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 OrElse (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso leiLicitacao = enuLeiLicitacao.Lei14133) Then
                            If Len(Trim(strWhere)) > 0 Then
                                strWhere &= " OR "
                            End If

                            strWhere &= "CD_FUNDAMENTACAO LIKE 'A74%'"
                        End If

                        If Len(Trim(strWhere)) > 0 Then locSQL &= String.Format(" AND ({0})", strWhere)
                    End If
            End Select

            locSQL &= vbCr & " ORDER BY DS_FUNDAMENTACAO"

            If Not supConsultaSQL(locSQL, 512, glbDataBaseODBC, locrs) _
            Then GoTo trataErro
        End If

        parCombo.Clear()

        ' The optional blank first item has ItemData Nothing, so "no fundamentação" can be chosen.
        If adicionaOpcaoEmBranco Then
            parCombo.AddItem(String.Empty, -1)
            parCombo.ItemData(parCombo.NewIndex) = Nothing
        End If

        Do While Not locrs.EOF
            parCombo.AddItem(locrs("DS_FUNDAMENTACAO").Value, -1)
            parCombo.ItemData(parCombo.NewIndex) = locrs("PKID").Value
            locrs.MoveNext()
        Loop
        ' No item is preselected after the reload.
        parCombo.ListIndex = -1
        locrs.Close()

        Exit Sub

trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Maps purchase and material types to a fixed economic-element code string. Material types 1
    ''' and 2 have fixed codes. Type 3 depends on the purchase type and, for one group of purchase
    ''' types, on the person type. Example: material 3, purchase 4, person "F" gives "33903600", and
    ''' person "J" gives "33903900". Any other material type returns Nothing.
    ''' </summary>
    Public Function fugRetornaElementoEconomicoRPAudesp(partpCompra As Short, partpMaterial As Short, parTipoPessoa As String) As String

        fugRetornaElementoEconomicoRPAudesp = Nothing

        Select Case partpMaterial

            Case 1 '-Material de Consumo
                fugRetornaElementoEconomicoRPAudesp = "33903000"

            Case 2 '-Material Permanente
                fugRetornaElementoEconomicoRPAudesp = "44905200"

            Case 3

                ' Purchase types 2, 4, 13, 20, 21, 24 and 25 split by person type. Purchase type 3
                ' has its own code. Any other purchase type falls back to the material-type-1
                ' code.
                Select Case partpCompra
                    Case 2, 4, 13, 20, 21, 24, 25
                        If parTipoPessoa = "F" Then
                            fugRetornaElementoEconomicoRPAudesp = "33903600"
                        Else
                            fugRetornaElementoEconomicoRPAudesp = "33903900"
                        End If

                    Case 3
                        fugRetornaElementoEconomicoRPAudesp = "44905100"

                    Case Else
                        fugRetornaElementoEconomicoRPAudesp = "33903000"
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Returns "F" or "J" for the supplier of the winning proposal of a process lot, optionally
    ''' narrowed to one item. This matches the person-type test in
    ''' fugRetornaElementoEconomicoRPAudesp. With no winning proposal it defaults to "J". On error
    ''' it returns Nothing after the message.
    ''' </summary>
    Public Function fugRetornaTipoPessoaPropostaVencedora(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer, parLote As Integer, Optional parNrItem As Integer = -1) As String
        On Error GoTo trataErro

        Dim locSQL As String = Nothing
        Dim locrs As DAORecordset

        fugRetornaTipoPessoaPropostaVencedora = Nothing
        locSQL &= vbCr & "SELECT TOP 1 CASE"
        ' Suppliers whose INPESSOAFISICAJURIDICA is 1 or 3 count as "F". Every other value,
        ' including NULL, counts as "J".
        locSQL &= vbCr & "      WHEN FORNECEDOR.INPESSOAFISICAJURIDICA IN (1, 3)"
        locSQL &= vbCr & "         THEN 'F' "
        locSQL &= vbCr & "      ELSE 'J' "
        locSQL &= vbCr & "      END AS TIPO_PESSOA"
        locSQL &= vbCr & "FROM PROPOSTA"
        locSQL &= vbCr & "INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PROPOSTA.CDFORNECEDOR"
        locSQL &= vbCr & "WHERE PROPOSTA.DTANOPROCESSO = " & pardtAnoProcesso
        locSQL &= vbCr & "   AND PROPOSTA.CDTIPOPROCESSO = " & parcdTipoProcesso
        locSQL &= vbCr & "   AND PROPOSTA.NRPROCESSO = " & parNrProcesso
        locSQL &= vbCr & "   AND PROPOSTA.LOTE = " & parLote
        ' The default -1, or any value up to 0, leaves out the item filter, so any winning item of
        ' the lot is used. TOP 1 picks a single one.
        If parNrItem > 0 Then
            locSQL &= vbCr & "   AND PROPOSTA.NRITEMPROPOSTA = " & parNrItem
        End If
        locSQL &= vbCr & "   AND PROPOSTA.INVENCEDOR = 'S' "

        If Not supConsultaSQL(locSQL, 0, glbDatabase, locrs) Then GoTo trataErro

        If locrs.EOF Then
            fugRetornaTipoPessoaPropostaVencedora = "J"
        Else
            fugRetornaTipoPessoaPropostaVencedora = locrs("Tipo_Pessoa").Value
        End If

        locrs.Close()

        Exit Function
trataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Returns a CASE expression, ending "AS qtdeUGTCE", for a SELECT list. It counts the
    ''' distinct-UG rows whose TCE UG code differs from the process's own UG. The caller supplies
    ''' the leading comma, and the alias must name a row with inRegistroPreco, dtAnoProcesso,
    ''' cdTipoProcesso, nrProcesso and cdUnidadeGestora.
    ''' </summary>
    Public Function fugMontaSQLQtdeUGTCE(parAliasProcessoLicitatorio As String) As String
        ' When inRegistroPreco is -1, the expenses are reached through the organs attached to the
        ' process (ORGAOPROCESSO). Otherwise they come from the process's own expense rows
        ' (PROCESSODESPESA). Each UNIDADEGESTORA join takes the latest yearly row not later than
        ' the relevant year. For example, with rows for 2019 and 2022 and an expense year of 2021,
        ' the 2019 row is used.
        Return "" & _
               "       CASE WHEN " & parAliasProcessoLicitatorio & ".inRegistroPreco = -1 THEN" & _
               "            (SELECT COUNT(UGX.cdUGTCE) AS qtdeUGTCE" & _
               "               FROM ORGAOPROCESSO OPX" & _
               "              INNER JOIN ORGAO OGX" & _
               "                 ON OGX.cdOrgaoReduzido = OPX.cdOrgaoReduzido" & _
               "                AND OGX.dtAno = OPX.dtAnoProcesso" & _
               "              INNER JOIN DESPESA DPX" & _
               "                 ON DPX.dtAno = " & parAliasProcessoLicitatorio & ".dtAnoProcesso" & _
               "                AND DPX.cdOrgaoReduzido = OPX.cdOrgaoReduzido" & _
               "              INNER JOIN UNIDADEGESTORA UGX" & _
               "                 ON UGX.cdUnidadeGestora = DPX.cdUnidadeGestora" & _
               "                AND UGX.dtAno = (SELECT MAX(UGX1.dtAno)" & _
               "                                   FROM UNIDADEGESTORA UGX1" & _
               "                                  WHERE UGX1.dtAno <= DPX.dtAno" & _
               "                                    AND UGX1.cdUnidadeGestora = UGX.cdUnidadeGestora)" & _
               "              INNER JOIN UNIDADEGESTORA UGPX" & _
               "                 ON UGPX.cdUnidadeGestora = " & parAliasProcessoLicitatorio & ".cdUnidadeGestora" & _
               "                AND UGPX.dtAno = (SELECT MAX(UGX1.dtAno)" & _
               "                                    FROM UNIDADEGESTORA UGX1" & _
               "                                   WHERE UGX1.dtAno <= " & parAliasProcessoLicitatorio & ".dtAnoProcesso" & _
               "                                     AND UGX1.cdUnidadeGestora = UGPX.cdUnidadeGestora)" & _
               "              WHERE OPX.dtAnoProcesso = " & parAliasProcessoLicitatorio & ".dtAnoProcesso" & _
               "                AND OPX.cdTipoProcesso = " & parAliasProcessoLicitatorio & ".cdTipoProcesso" & _
               "                AND OPX.nrProcesso = " & parAliasProcessoLicitatorio & ".nrProcesso" & _
               "                AND UGX.cdUGTCE <> UGPX.cdUGTCE)" & _
               "       ELSE" & _
               "            (SELECT COUNT(UGX.cdUGTCE) AS qtdeUGTCE" & _
               "               FROM PROCESSODESPESA PDX" & _
               "              INNER JOIN DESPESA DPX" & _
               "                 ON DPX.dtAno = PDX.dtAnoExercicio" & _
               "                AND DPX.cdDespesa = PDX.cdDespesa" & _
               "                AND DPX.cdFonteRecurso = PDX.cdFonteRecurso" & _
               "                AND DPX.cdAplicacao = PDX.cdAplicacao" & _
               "              INNER JOIN UNIDADEGESTORA UGX" & _
               "                 ON UGX.cdUnidadeGestora = DPX.cdUnidadeGestora" & _
               "                AND UGX.dtAno = (SELECT MAX(UGX1.dtAno)" & _
               "                                   FROM UnidadeGestora UGX1" & _
               "                                  WHERE UGX1.dtAno <= DPX.dtAno" & _
               "                                    AND UGX1.cdUnidadeGestora = UGX.cdUnidadeGestora)" & _
               "              INNER JOIN UNIDADEGESTORA UGPX" & _
               "                 ON UGPX.cdUnidadeGestora = " & parAliasProcessoLicitatorio & ".cdUnidadeGestora" & _
               "                AND UGPX.dtAno = (SELECT MAX(UGX1.dtAno)" & _
               "                                    FROM UNIDADEGESTORA UGX1" & _
               "                                   WHERE UGX1.dtAno <= " & parAliasProcessoLicitatorio & ".dtAnoProcesso" & _
               "                                     AND UGX1.cdUnidadeGestora = UGPX.cdUnidadeGestora)" & _
               "              WHERE PDX.dtAnoProcesso = " & parAliasProcessoLicitatorio & ".dtAnoProcesso" & _
               "                AND PDX.cdTipoProcesso = " & parAliasProcessoLicitatorio & ".cdTipoProcesso" & _
               "                AND PDX.nrProcesso = " & parAliasProcessoLicitatorio & ".nrProcesso" & _
               "                AND UGX.cdUGTCE <> UGPX.cdUGTCE)" & _
               "       END AS qtdeUGTCE"
    End Function

    ''' <summary>
    ''' Returns the shared middle of the publication queries. It starts with a comma, so it must
    ''' follow a SELECT list, and it ends after the joins, leaving the aliases PO, P, TP, O and T
    ''' for the caller's extra joins and WHERE.
    ''' </summary>
    Private Function funMontaSQLPublicacao() As String
        Dim locSQL As String = ""

        Try
            locSQL = locSQL & "             , O.cdFornecedor AS CD_FORNECEDOR"
            locSQL = locSQL & "             , PO.DATA_PUBLICACAO AS DT_PUBLICACAO"
            ' Renumbers the publication vehicle identifier into CD_TPVEICULO. For example, 5
            ' becomes 2, 2 becomes 5, and 8 and 9 keep their values. An identifier not listed
            ' gives NULL, because the CASE has no ELSE.
            locSQL = locSQL & "             , CASE T.cdIdentificador"
            locSQL = locSQL & "                    WHEN " & 1 & " THEN 1"
            locSQL = locSQL & "                    WHEN " & 5 & " THEN 2"
            locSQL = locSQL & "                    WHEN " & 7 & " THEN 3"
            locSQL = locSQL & "                    WHEN " & 6 & " THEN 4"
            locSQL = locSQL & "                    WHEN " & 2 & " THEN 5"
            locSQL = locSQL & "                    WHEN " & 4 & " THEN 6"
            locSQL = locSQL & "                    WHEN " & 3 & " THEN 7"
            locSQL = locSQL & "                    WHEN " & 8 & " THEN 8"
            locSQL = locSQL & "                    WHEN " & 9 & " THEN 9"
            locSQL = locSQL & "               END AS CD_TPVEICULO"
            locSQL = locSQL & "             , T.dsIdentificador AS Descricao"
            locSQL = locSQL & "             , PO.ID_TIPOORGAOOFICIALPUBLICACAO"
            locSQL = locSQL & "             , PO.ID_ORGAOOFICIALPUBLICACAO"
            locSQL = locSQL & "             , T.POSSUI_FORNECEDOR AS FORNECEDOR_OBRIGATORIO"
            locSQL = locSQL & "             , T.POSSUI_FORNECEDOR"
            locSQL = locSQL & "          FROM PUBLICACAO_ORGAO PO"
            locSQL = locSQL & "         INNER JOIN PUBLICACAO P"
            locSQL = locSQL & "            ON P.ID = PO.ID_PUBLICACAO"
            locSQL = locSQL & "         INNER JOIN TIPO_PUBLICACAO TP"
            locSQL = locSQL & "            ON TP.ID = P.ID_TIPO_PUBLICACAO"
            ' The official publication organ is a LEFT JOIN, so publications without one are kept
            ' and CD_FORNECEDOR is NULL for them.
            locSQL = locSQL & "          LEFT JOIN ORGAOOFICIALPUBLICACAO O"
            locSQL = locSQL & "            ON O.ID = PO.ID_ORGAOOFICIALPUBLICACAO"
            locSQL = locSQL & "         INNER JOIN TipoOrgaoOficialPublicacao T"
            locSQL = locSQL & "            ON T.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO"

            funMontaSQLPublicacao = locSQL

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Builds the SP disclosure query for processes. It selects the process key, appends the shared
    ''' publication fragment, joins ProcessoLicitatorio through P, and keeps publications of type
    ''' code 1 that have a publication date.
    ''' </summary>
    Public Function fugMontaSQLDivulgacaoSP() As String

        Try
            fugMontaSQLDivulgacaoSP = "" & _
                                      "        SELECT PL.dtAnoProcesso" & _
                                      "             , PL.cdTipoProcesso" & _
                                      "             , PL.nrProcesso" & funMontaSQLPublicacao() & _
                                      "         INNER JOIN ProcessoLicitatorio PL" & _
                                      "            ON PL.PKID = P.ID_PROCESSO_LICITATORIO" & _
                                      "         WHERE TP.CODIGO = " & 1 & _
                                      "           AND PO.DATA_PUBLICACAO IS NOT NULL"

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Contract counterpart of the process disclosure query. It keeps type codes 2 and 4 with a
    ''' publication date. The LEFT JOIN with COALESCE gives nrTermoAditivo 0 for publications not
    ''' tied to an amendment, so base contracts and amendments share one key shape.
    ''' </summary>
    Public Function fugMontaSQLDivulgacaoContratoSP() As String
        Dim locSQL As String = ""

        Try
            locSQL = Nothing
            locSQL = locSQL & "        SELECT IC.dtAnoInstrumentoContratual"
            locSQL = locSQL & "             , IC.nrInstrumentoContratual"
            locSQL = locSQL & "             , IC.tpInstrumentoContratual"
            locSQL = locSQL & "             , IC.cdUnidadeGestora"
            locSQL = locSQL & "             , COALESCE(TA.nrTermoAditivo, 0) AS nrTermoAditivo"
            locSQL = locSQL & funMontaSQLPublicacao()
            locSQL = locSQL & "         INNER JOIN InstrumentoContratual IC"
            locSQL = locSQL & "            ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL"
            locSQL = locSQL & "          LEFT JOIN TermoAditivo TA"
            locSQL = locSQL & "            ON TA.PKID = P.ID_TERMO_ADITIVO"
            locSQL = locSQL & "         WHERE TP.CODIGO IN (" & 2 & ", " & 4 & ")"
            locSQL = locSQL & "           AND PO.DATA_PUBLICACAO IS NOT NULL"

            fugMontaSQLDivulgacaoContratoSP = locSQL

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo with the TIPO_OBRA_EXIG_SUB_CONT rows linked to the current country and UF
    ''' through UnidadeFederacao, with ID in ItemData. There is no error handler, so failures reach
    ''' the caller.
    ''' </summary>
    Public Sub CarregaObraExigeSubContratacao(ByVal parCombo As VBLibrary.VB6ComboBox)

        Dim locSQL As String = ""
        Dim locContainer As New clsContainer

        parCombo.Clear()

        locSQL = Nothing
        locSQL = locSQL & " SELECT T.ID, T.DESCRICAO FROM TIPO_OBRA_EXIG_SUB_CONT  T "
        locSQL = locSQL & " INNER JOIN UnidadeFederacao U ON U.ID = T.FK_UNIDADE_FEDERACAO  "
        locSQL = locSQL & " WHERE U.cdPais = " & glbPrefeitura.cdPais
        locSQL = locSQL & " AND U.cdUF = " & glbPrefeitura.cdUf

        locContainer.LoadFromSQL(locSQL, Nothing, 0, False)

        While Not locContainer.EOF
            parCombo.AddItem(locContainer.FieldByName("DESCRICAO").AsString, -1)
            parCombo.ItemData(parCombo.NewIndex) = locContainer.FieldByName("ID").AsString
            locContainer.MoveNext()
        End While

        locContainer = Nothing

    End Sub

    ''' <summary>
    ''' Returns True when the current UF has no TIPO_PRIORIDADE rows of its own.
    ''' CarregaPrioridadeContratacaoMEEPP uses this to fall back to the generic rows.
    ''' </summary>
    Private Function ConsultaTipoPrioridadePadrao() As Boolean

        Dim locQuery As New System.Text.StringBuilder

        locQuery.AppendLine("SELECT T.ID FROM TIPO_PRIORIDADE T ")
        locQuery.AppendLine(" INNER JOIN UnidadeFederacao U On U.ID = T.FK_UNIDADE_FEDERACAO ")
        locQuery.AppendLine(" WHERE U.cdPais = " & glbPrefeitura.cdPais)
        locQuery.AppendLine(" And U.cdUF = " & glbPrefeitura.cdUf)

        Return Not clsSQL.ConsultaTemRegistros(locQuery.ToString(), Nothing)

    End Function

    ''' <summary>
    ''' Fills the combo with contracting-priority types. It uses the UF's own rows when any exist,
    ''' and otherwise the rows with no UnidadeFederacao.
    ''' </summary>
    Public Sub CarregaPrioridadeContratacaoMEEPP(ByVal parCombo As VBLibrary.VB6ComboBox)

        ' The lambda below captures this local to reach the combo.
        Dim locCombo As VBLibrary.VB6ComboBox = parCombo

        locCombo.Clear()

        ' The Using block disposes the query object even if filling the combo throws.
        Using list As New clsQuery("", Nothing)
            list.Append("Select T.ID, T.DESCRICAO FROM TIPO_PRIORIDADE  T ")
            If ConsultaTipoPrioridadePadrao() Then
                list.Append("WHERE FK_UNIDADE_FEDERACAO IS NULL")
            Else
                list.Append("INNER JOIN UnidadeFederacao U On U.ID = T.FK_UNIDADE_FEDERACAO   ")
                list.Append(" WHERE U.cdPais = " & glbPrefeitura.cdPais)
                list.Append(" And U.cdUF = " & glbPrefeitura.cdUf)
            End If
            list.Open("", -1)

            ' Iterate runs the lambda once per row, adding DESCRICAO with ID in ItemData.
            list.Iterate(Sub()
                             locCombo.AddItem(list.Field("DESCRICAO").AsString, -1)
                             locCombo.ItemData(locCombo.NewIndex) = list.Field("ID").AsString
                         End Sub)
        End Using

    End Sub

    ''' <summary>
    ''' Returns the result of fugAvaliaExpressaoRegular for the foreign document against a pattern
    ''' of 5 to 20 letters, digits or the listed punctuation. Returns False after showing any error.
    ''' </summary>
    Public Function fugValidaDocumentoEstrangeiroSP(parDocumentoEstrangeiro As String) As Boolean
        Try
            fugValidaDocumentoEstrangeiroSP = fugAvaliaExpressaoRegular(parDocumentoEstrangeiro, "[A-Za-z0-9.-/]{5,20}")
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            fugValidaDocumentoEstrangeiroSP = False
        End Try
    End Function

    ''' <summary>
    ''' Accepts an address only if it matches the pattern and is at most 50 characters long.
    ''' Example: a pattern-valid address of 60 characters returns False.
    ''' </summary>
    Public Function fugValidaEmailSP(parEmail As String) As Boolean
        Try
            fugValidaEmailSP = fugAvaliaExpressaoRegular(parEmail, "[_\-a-zA-Z0-9][_\-.a-zA-Z0-9]*@[-.a-zA-Z0-9]+(\.[-.a-zA-Z0-9]+)*\.?(com|edu|info|gov|int|mil|net|org|biz|name|museum|coop|aero|pro|tv|[a-zA-Z]{2})$")
            ' The length check runs after the pattern, so it overrides a pattern match.
            If VB6Methods.Len6(parEmail) > 50 Then
                fugValidaEmailSP = False
            End If
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the fixed message asking for the law, article and inciso, built as two sentences
    ''' joined by a period and a line break.
    ''' </summary>
    Public Function fugRetornaMensagemValidacaoTipoFundamentacao(ByVal parinCredenciamento As enuTipoCredenciamento) As String
        Try
            fugRetornaMensagemValidacaoTipoFundamentacao = "Não foi encontrado o Tipo de Fundamentação"
            fugRetornaMensagemValidacaoTipoFundamentacao = fugRetornaMensagemValidacaoTipoFundamentacao & "." & vbNewLine & "Deverá ser informando a Descrição da Lei, o Número do Artigo e a Descrição do Inciso na qual foi fundamentado este processo."

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True only when pUf is 13, the service classifies the finalidade as works or engineering, and
    ''' the proposal classification form id is 0. If any of the three fails, the result is False.
    ''' </summary>
    Public Function VerificaProcessoObrasComClassificacaoGlobalTceMg(ByVal pUf As Short, ByVal pCdFinalidadeProcesso As String, ByVal pIdFormaClassificacaoProposta As Short) As Boolean
        Return (pUf = 13) AndAlso
                clsFinalidadeProcessoService.EhObraOuServicoEngenharia(pCdFinalidadeProcesso) AndAlso
                (pIdFormaClassificacaoProposta = 0)
    End Function

    ''' <summary>
    ''' In SP and SC a quotation value must be greater than zero. Every other UF accepts any value.
    ''' Example: 0 in SC returns False, and 0 in RS returns True.
    ''' </summary>
    Public Function ValidaCotacaoObrigatoriaTce(ByVal pValorCotacao As Decimal, ByVal pUF As enuUF) As Boolean
        If pUF = enuUF.SP OrElse pUF = enuUF.SC Then
            Return pValorCotacao > 0
        Else
            Return True
        End If
    End Function

End Module
