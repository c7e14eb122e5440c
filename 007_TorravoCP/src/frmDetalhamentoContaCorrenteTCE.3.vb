' Validates one row of a grid of account-detail values and looks up the description shown for it.
' The row's value is checked according to its element code, and sometimes reformatted and written
' back. The grid's cursor is set to the requested row first, and every read or write of "idValor"
' goes to that row, except where a sibling row is found and the cursor is then restored. Some
' element codes store what they accept in form-level fields: bank, organ, unit, contract and
' agreement number and year. Later rows read those fields, so rows must be validated in an order
' where the row that sets a field comes before the rows that depend on it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls
Imports Torravo.PL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmDetalhamentoContaCorrenteTCE
    Inherits SUControls.SUForm

#Region " Funções Gerais "

    ''' <summary>
    ''' Returns True when the value in row parNrLinha is acceptable and puts its looked-up
    ''' description in parDescricao. On rejection it returns False and usually fills
    ''' parMensagemErro. Some branches return False with an empty message after a lookup helper
    ''' returns an empty description. Both ByRef outputs are reset to "" at the start, so stale text
    ''' from a previous call never leaks. The element code in "idElementoComum" picks the Select
    ''' Case branch. Any code with no branch, and the trailing empty branches, pass with an empty
    ''' description.
    ''' </summary>
    Private Function funValidaCarregaDescricaoCampo(ByVal parNrLinha As Short, ByRef parDescricao As String, ByRef parMensagemErro As String) As Boolean
        Dim strValor As String
        Dim Container As clsContainer
        Dim contFundamentoLegal As clsContainer
        Dim arrMascaraTrans() As Object, strProjeto As String, strAtividade As String
        Dim strAgencia As String, strdgAgencia As String
        Dim letTransSICONFI As String
        Dim letDestinacaoSICONFI As String
        Dim clsCodFontePadrao As NaturezaReceitaSiconfiSRV
        Dim itensNatureza As INaturezaNegocio
        Dim clsComplementoFonteServico As IComplementoFonteServico
        Dim clsComplementoFonteViewModel As ComplementoFonteViewModel
        Dim serTipoInstituicaoCredora As ITipoInstituicaoCredoraServico
        Dim clsFatoGeradorSRV As FatoGeradorSRV
        Dim servicoDespRPPS As TipoDespesaRPPSServico
        Dim contDespRPPS As TipoDespesaRPPSViewModel

        Dim RPPS As New clsDetContribuicoesPrev
        Dim intRegimePrevidenciario As Short

        ' Any runtime error jumps to the handler at the end, and the function then returns False
        ' because of the default set below. Examples are CInt, CShort or CDec on a non-numeric
        ' value, or a failed lookup. No message is placed in parMensagemErro; the user sees a
        ' message box instead.
        On Error GoTo erroTratadoFunValidaCarregaDescricao

        ' False is the default. Every Exit Function before the final assignment therefore reports
        ' rejection, and only reaching the end of the Select Case yields True.
        funValidaCarregaDescricaoCampo = False

        Container = New clsContainer

        ' Moves the grid cursor to the requested row. All later FieldByName calls on glfCampoValor
        ' read or write this row until the cursor is moved.
        glfCampoValor.Index = parNrLinha
        strValor = glfCampoValor.FieldByName("idValor").AsString
        parDescricao = ""
        parMensagemErro = ""

        'Verifica se o elemento Obrigatório foi informado
        If (strValor = "0" Or strValor = "") And Not funElementoObrigatorio(glfCampoValor.FieldByName("idElementoComum").AsInteger) _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 44 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 20 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 21 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 81 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 82 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 72 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 93 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 116 _
                                             And Not glfCampoValor.FieldByName("idElementoComum").AsInteger = 135 Then
            ' A value of "0" or empty is accepted at once when the element is not mandatory. The
            ' listed element codes are excluded from this shortcut, so a "0" for them still goes
            ' through their own branch below; for example, "0" for a Unidade Gestora still reaches
            ' the range and lookup checks.
            funValidaCarregaDescricaoCampo = True
            Exit Function
        End If

        ' An empty value is accepted even when the element is mandatory or listed above. Only
        ' non-empty values reach the per-element checks.
        If strValor = "" Then
            funValidaCarregaDescricaoCampo = True
            Exit Function
        End If

        '16/11/2016
        'Validação - Para lancamentos de Implantação de Saldo:
        'A fonte de recurso é obrigatória
        'A fonte de recurso só pode ser um código de recurso de restos a pagar

        Select Case glfCampoValor.FieldByName("idElementoComum").AsInteger

            ' For the first account-detail code, opening-balance movements from exercise 2017
            ' onward only accept a resource source code that the ContaCorrente01Servico reports as
            ' a valid remainders ("restos") code. All other cases only need the code to have a
            ' description.
            Case 20 'Fonte de Recurso

                'Ajuste para permitir informar fonte de recursos de um LP de um cedente na conta de controle do cessionário para pre-configurados da GFP-Transf (Transf. Saldo fonte) 05/02/2020 - 2018T17.14

                If (glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").AsInteger = 1) And _
                  (glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger = 1) And glbExercicio >= 2017 Then
                    'Validação - Para lancamentos de Implantação de Saldo:

                    If Year(CDate(glfDadosFormulario.FieldByName("dtMovimento").AsString)) <> 0 Then
                        ' Returns False with a message and skips the description lookup. An
                        ' invalid remainders source is therefore rejected even if the code exists.
                        If Not New ContaCorrente01Servico(glbExercicio, glbUFPrefeitura).EhCodigoFonteRecursoRestosValida(Trim(strValor)) Then
                            parMensagemErro = "Fonte de recurso inválida para movimentos de implantação de saldo da conta corrente 1."
                            Exit Function
                        End If
                    End If
                End If

                If Trim(strValor) <> "" Then

                    ' When the form was opened from the opening-balance screen, the lookup runs
                    ' without the form's feature id. Otherwise the feature id is passed so the
                    ' lookup can take it into account.
                    If funFoiChamadaPelaImplantacao Then
                        parDescricao = FunBuscaDescFonteRecurso(CInt(strValor), True)
                    Else
                        parDescricao = FunBuscaDescFonteRecurso(CInt(strValor), True, glfDadosFormulario.FieldByName("idFuncionalidade").AsInteger)
                    End If

                End If

                ' An empty description means the code was not found. False is returned with no
                ' message in parMensagemErro.
                If parDescricao = "" Then
                    Exit Function
                End If

            Case 21 'Aplicacao

                ' The mask characters are stripped first, so "1.23" is tested as "123" by
                ' IsNumeric.
                strValor = supTiraMascara(strValor, 0)

                If Not IsNumeric(strValor) Then
                    parMensagemErro = "O valor informado não é numérico."
                    Exit Function
                End If

                ' Only when application codes are in use, a code shorter than the mask is
                ' right-padded with zeros up to the mask's digit count. For example, a mask with 6
                ' digits turns "12" into "120000".
                If glfParametrosMovimento.UtilizaCodigoAplicacao And Len(strValor) < Len(glfMascaraAplicacao) Then
                    strValor = Trim(strValor) & String6(Len((supTiraMascara(glfMascaraAplicacao, 0))) - Len(strValor), "0")
                End If

                ' The normalised, unmasked code is written back to the row, so the grid keeps the
                ' padded form even if the lookup below fails.
                glfCampoValor.FieldByName("idValor").AsString = strValor

                ' The message depends on which parameter is active. When neither application codes
                ' nor the source detailing are in use, an unknown code returns False with no
                ' message.
                parDescricao = funRetornaDsCodigoAplicacao(Val(supTiraMascara(strValor, 0)), False, -1, funFoiChamadaPelaImplantacao())

                If parDescricao = "" Then
                    If glfParametrosMovimento.UtilizaCodigoAplicacao Then
                        parMensagemErro = "Código de Aplicação não cadastrado!"
                    ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
                        parMensagemErro = "Detalhamento da Fonte de Recursos não cadastrado!"
                    End If

                    Exit Function
                End If

            Case 127 ' Fato Gerador da Contribuição

                If Trim(strValor) <> "" Then
                    clsFatoGeradorSRV = New FatoGeradorSRV
                    ' CShort raises on a non-numeric value, which is routed to the error handler
                    ' rather than producing the "not registered" message.
                    parDescricao = clsFatoGeradorSRV.ObterDescricao(CShort(strValor))

                    If parDescricao = "" Then
                        parMensagemErro = "Fato Gerador da Contribuição não cadastrado!"
                        Exit Function
                    End If
                End If

            Case 22, 35 'Natureza da Receita

                'Alteracao em 20/03/2014 
                glfCampoValor.FieldByName("idValor").AsString = glfNaturezaReceita.VigenciaNaturezaReceita.EditaFormataConteudoMascara(strValor)
                ' The value is reformatted with the revenue-nature mask valid for the current
                ' vigency and read back. The lookup and the stored value then use the same masked
                ' form.
                strValor = glfCampoValor.FieldByName("idValor").AsString

                ' The 12/30/1899 date is the zero value of a VB date, passed as the date argument
                ' of this lookup.
                Container = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, strValor, #12/30/1899#, funFoiChamadaPelaImplantacao)

                If Container.EOF Then
                    Container = Nothing
                    parMensagemErro = "Natureza da Receita não cadastrada!"
                    Exit Function
                Else
                    ' Before 2018, a nature whose "idTipo" is 1 is rejected with the
                    ' analytic-nature message. From 2018 onward, the nature must instead resolve
                    ' to a last-level TCE nature through its "Valor" field.
                    If glbExercicio < 2018 Then
                        'Alteracao em 06/10/2016
                        'Remover verificação de Natureza Analítica para exercícios a partir de 2018
                        If Container.FieldByName("idTipo").AsInteger = 1 Then
                            Container = Nothing
                            parMensagemErro = "Para a Conta Corrente " & mskcdContaCorrente.Description & " é necessário informar uma natureza analítica."
                            Exit Function
                        End If
                    End If

                    If glbExercicio > 2017 Then
                        'Validação TCE
                        If funRetornaNaturezaReceitaUltimoNivelTCE(Container.FieldByName("Valor").AsInteger) = 0 Then
                            Container = Nothing
                            parMensagemErro = "Para a Conta Corrente " & mskcdContaCorrente.Description & " é necessário informar uma natureza analítica de origem TCE."
                            Exit Function
                        End If
                    End If

                End If

                ' The description is read only after both year-dependent checks pass. The
                ' container reference is then dropped.
                parDescricao = Container.FieldByName("Descricao").AsString
                Container = Nothing

            Case 63 'Categoria Empenho

                If Trim(strValor) <> "" Then

                    ' An empty value never gets here because of the earlier check, but the Trim
                    ' guard keeps CInt from seeing whitespace-only input.
                    Container = fugRetornaCategoriaEmpenho(CInt(strValor), False)

                    If Container.EOF Then
                        Container = Nothing
                        parMensagemErro = "Categoria do Empenho não cadastrada"
                        Exit Function
                    End If

                    parDescricao = Container.FieldByName("Descricao").AsString
                    Container = Nothing
                End If

            Case 23, 46 'Natureza Despesa

                'Alteracao em 20/03/2014 
                glfCampoValor.FieldByName("idValor").AsString = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(strValor)

                ' As with revenue natures, the masked expense code is written back before it is
                ' looked up. The grid therefore keeps the formatted code even when the lookup
                ' fails.
                strValor = glfCampoValor.FieldByName("idValor").AsString

                ' An empty description from the category lookup is the only signal that the
                ' expense nature does not exist.
                parDescricao = fugRetornadsCatNaturezaDespesa(strValor, "")

                If parDescricao = "" Then
                    parMensagemErro = "Natureza da Despesa não cadastrada!"
                    Exit Function
                End If

            Case 27 'Credor

                ' The supplier is looked up within the Unidade Gestora of the accounting entry. An
                ' unknown supplier returns False without a message.
                parDescricao = funBuscaFornecedor(CInt(strValor), glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, True)

                If parDescricao = "" Then
                    Exit Function
                End If

            Case 42 'Funcao

                If Trim(strValor) <> "" Then

                    parDescricao = funBuscaFuncao(CShort(strValor), True)

                    If parDescricao = "" Then
                        Exit Function
                    End If
                End If

            Case 43 'Programa

                If Trim(strValor) <> "" Then

                    ' The only difference between the two calls is the third argument, which is
                    ' True when the form was opened from the opening-balance screen.
                    If funFoiChamadaPelaImplantacao() Then
                        parDescricao = funBuscaPrograma(CShort(strValor), True, True)
                    Else
                        parDescricao = funBuscaPrograma(CShort(strValor), True, False)
                    End If

                    If parDescricao = "" Then
                        Exit Function
                    End If

                End If

            Case 44 'Programa de Liq Rpp

                ' The program lookup uses the commitment's emission year rather than the current
                ' exercise. The helper fills parDescricao through its ByRef argument.
                If Not fugRetornaPrograma(funRetornaAnoEmissaoEmpenho, CInt(strValor), True, parDescricao) Then
                    Exit Function
                End If

            Case 110 'Projeto/Atividade

                ' The year comes from the value typed for element 91 (Ano). When it is 0, the
                ' current exercise is used instead.
                strAtividade = funRetornaValorDigitado(91)

                If strAtividade = 0 Then strAtividade = glbExercicio

                ' The classification works only on the numeric value. With a year after 2001, "0"
                ' gives "Operações Especiais"; odd values 1, 3, 5, 7 and 9 give "Projeto";
                ' anything else, for example "2", gives "Atividade". With year 2000, "0" falls
                ' through to "Atividade".
                If strAtividade > 2001 And Val(strValor) = 0 Then
                    'Desde 2002 as Operações Especiais não são diferenciadas de Atividades e Projetos
                    'A partir de 2002 é para informar 2 ou 1002 ou 0000
                    parDescricao = "Operações Especiais"
                ElseIf (Val(strValor) = 1 Or Val(strValor) = 3 Or Val(strValor) = 5 Or _
                      Val(strValor) = 7 Or Val(strValor) = 9) Then
                    parDescricao = "Projeto"
                Else
                    parDescricao = "Atividade"
                End If

            Case 41

                ' Month values from 0 to 12 pass. 0 is allowed here, so an empty month reaching
                ' this branch is accepted.
                If Val(strValor) < 0 Or Val(strValor) > 12 Then
                    parMensagemErro = "Mês inválido!"
                    Exit Function
                End If

            Case 114

                ' This element allows 13 as well, so values 0 to 13 pass.
                If Val(strValor) < 0 Or Val(strValor) > 13 Then
                    parMensagemErro = "Mês inválido!"
                    Exit Function
                End If

            Case 24 'Banco

                parDescricao = funProcuraBanco(CShort(strValor))

                If parDescricao = "" Then
                    Exit Function
                End If

                ' The accepted bank is kept in a form field because the Agência branch looks
                ' agencies up under this bank. The bank row must therefore be validated before the
                ' agency row.
                glfcdBanco = Val(strValor)

            Case 25 'Agencia

                ' The agency may be typed with a check digit after a dash. For example, "1234-5"
                ' gives the digit "5", and the agency part is everything before the dash.
                strdgAgencia = ""

                If InStr(1, strValor, "-") > 0 Then
                    strdgAgencia = Mid(strValor, InStr(1, strValor, "-") + 1, Len(strValor))
                End If

                ' The digit and its dash are cut off. "1234-5" has length 6, minus 2, giving
                ' "1234"; with no dash the whole value is the agency.
                strAgencia = Mid(strValor, 1, Len(strValor) - (IIf(Len(strdgAgencia) > 0, Len(strdgAgencia) + 1, 0)))

                ' The agency is searched under the bank stored by the Banco branch. If the bank
                ' row has not been validated yet, the bank from a previous row or call is used.
                glfAgenciaViewModel = glfAgenciaServico.ObterAgencia(glfcdBanco, strAgencia, glbDataBasePAODBC)

                If glfAgenciaViewModel Is Nothing Then
                    parMensagemErro = "Agência não cadastrada!"
                    Exit Function
                End If

                parDescricao = glfAgenciaViewModel.Codigo
                strdgAgencia = glfAgenciaViewModel.Digito
                ' The row is rewritten as agency plus "-" and the registered digit when one
                ' exists. A digit typed by the user is replaced by the registered one.
                glfCampoValor.FieldByName("idValor").AsString = strAgencia & IIf(Trim(strdgAgencia) = "", "", "-" & strdgAgencia)

            Case 47, 48, 54, 56, 58, 59, 61, 64, 65, 67, 68, 69, 70, 94, 99, 101, 104 'Datas

                ' Dates must parse, must not be before 1/1/1900 and must not be after the global
                ' movement date. Element 56 is the only date allowed to be later than the movement
                ' date.
                If Not IsDate(strValor) Then
                    parMensagemErro = "Data inválida!"
                    Exit Function
                End If

                If CDate(strValor) < #1/1/1900# Then
                    parMensagemErro = "Data inválida!"
                    Exit Function
                End If

                If CDate(strValor) > VariaveisGlobais.glbDtMovimento Then
                    'Se a Data de Baixa da Anulação do Empenho no Restos a Pagar for maior que a data de movimento, não
                    'permitir informar o movimento de anulação do empenho
                    If glfCampoValor.FieldByName("idElementoComum").AsInteger <> 56 Then
                        parMensagemErro = "Data superior a data de movimento!"
                        Exit Function
                    End If
                End If

            Case 91 'Ano

                ' The raw value is written back before the range check, so a rejected year still
                ' stays in the row.
                glfCampoValor.FieldByName("idValor").AsString = strValor

                If Val(strValor) < 1900 Then
                    parMensagemErro = "Ano inválido!"
                    Exit Function
                End If

            Case 92 'Tipo de Empenho

                ' The type is converted with CShort, so a non-numeric value goes to the error
                ' handler. An empty description gives the "invalid type" message.
                parDescricao = funbuscaidEmpenho(CShort(strValor))

                If parDescricao = "" Then
                    parMensagemErro = "Tipo de Empenho inválido"
                    Exit Function
                End If

                glfCampoValor.FieldByName("idValor").AsString = strValor

            Case 49, 95 'Numero Empenho

                ' Left-pads to six digits before validation, so "123" becomes "000123". The padded
                ' number is stored only after the validator accepts it.
                strValor = String6(6 - Len(Trim(strValor)), "0") & Trim(strValor)
                If Not funValidaNumeroEmpenho(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, strValor, parMensagemErro) Then
                    Exit Function
                End If

                glfCampoValor.FieldByName("idValor").AsString = strValor

            Case 93 'Subempenho

                ' The validator fills parMensagemErro itself, so the branch only needs to stop on
                ' False.
                If Not funValidaNumeroSubEmpenho(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, CShort(strValor), parMensagemErro) Then
                    Exit Function
                End If

                glfCampoValor.FieldByName("idValor").AsString = strValor

            Case 50 'Numero Licitacao

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número de Licitação inválido!"
                    Exit Function
                End If

            Case 51 'Orgao

                ' 9999 is passed as the Unidade Gestora for the organ lookup, while the unit and
                ' department branches pass the entry's own Unidade Gestora.
                If Not fugRetornaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), 9999, CShort(strValor), 0, 0, parDescricao) Then
                    parMensagemErro = "Orgão não cadastrado!"
                    Exit Function
                End If

                ' The organ is stored before the permission check, so it stays set even when the
                ' user is then refused access to it. The unit and department branches read it.
                glfcdOrgao = Val(strValor)

                ' Returns False with no message in parMensagemErro when access to the organ is
                ' denied.
                If funVerificaPermissaoNegadaOrgao(Val(strValor)) Then
                    Exit Function
                End If

            Case 52 'Unidade

                ' The unit is searched under the organ stored by the Orgão branch, so that row
                ' must be validated first.
                If Not fugRetornaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfcdOrgao, CShort(strValor), 0, parDescricao) Then
                    parMensagemErro = "Unidade não cadastrada!"
                    Exit Function
                End If

                If funVerificaPermissaoNegadaUnidade(glfcdOrgao, Val(strValor)) Then
                    Exit Function
                End If

                ' Unlike the organ, the unit is stored only after the permission check passes. The
                ' Departamento branch reads it.
                glfcdUnidade = Val(strValor)

            Case 53 'Departamento

                ' The department is looked up under the stored organ and unit. The error text uses
                ' the department label configured in the movement parameters.
                If Not fugRetornaOrgaoUnidadeDepartamento(funRetornaAnoEmissaoEmpenho(), glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfcdOrgao, _
                   glfcdUnidade, Val(strValor), parDescricao) Then
                    parMensagemErro = Trim(glfParametrosMovimento.Data.FieldByName("dsDepartamento").AsString) & " não cadastrada!"
                    Exit Function
                End If

            Case 79, 80 'Cod Orgao Concessor e Recebedor

                ' Organ-only lookup: unit and department are 0. An empty description means the
                ' organ does not exist.
                parDescricao = funBuscaDadosOrgaoUnidade(CShort(strValor), 0, 0, "", -1)

                If parDescricao = "" Then
                    parMensagemErro = "Orgão não cadastrado!"
                    Exit Function
                End If

            Case 45, 74 'Projeto/Atividade e Operacao Especial

                ' Without sub-projects the project part stays 0. Only the function/sub-function
                ' parts of the mask are then matched.
                strProjeto = 0

                If Not glfIdUsaSubProjeto Then
                    ' Keeps the first four characters and pads with zeros to the mask's digit
                    ' count. For example, with 8 mask digits, "10010023" becomes "10010000", and
                    ' splitting the masked text on "." yields the parts passed to the lookup.
                    strValor = Mid(strValor, 1, 4) & String6(Len(Replace(glfMascaraProjetoAtividade, ".", "")) - Len(Mid(strValor, 1, 4)), "0")
                    arrMascaraTrans = Split(supEditaMascara(strValor, glfMascaraProjetoAtividade), ".")
                Else
                    ' With sub-projects the whole value is kept and zero-padded. The third mask
                    ' part is then used as the project.
                    strValor = strValor & String6(Len(Replace(glfMascaraProjetoAtividade, ".", "")) - Len(strValor), "0")
                    arrMascaraTrans = Split(supEditaMascara(strValor, glfMascaraProjetoAtividade), ".")
                    strProjeto = arrMascaraTrans(2)
                End If

                ' The lookup uses the commitment's emission year and fills parDescricao. The
                ' padded value is written back only after it succeeds.
                If Not fugRetornaAcaoGoverno(funRetornaAnoEmissaoEmpenho(), arrMascaraTrans(0), arrMascaraTrans(1), strProjeto, False, parDescricao) Then 'Projeto
                    parMensagemErro = "Ação de Governo não encontrada!"
                    Exit Function
                End If

                glfCampoValor.FieldByName("idValor").AsString = strValor


            Case 96 'Unidade do orgao concessor

                ' The concessor unit needs the organ typed in element 79. The cursor is saved,
                ' moved to that row to read it, and restored with LoadIndex on every path.
                glfCampoValor.SaveIndex()

                If glfCampoValor.LocateWhere("idElementoComum=" & 79, True) = False Then
                    glfCampoValor.LoadIndex()
                    parMensagemErro = "Elemento Comum do Orgão Concessor não encontrado."
                    Exit Function
                End If

                ' The organ comes from the row found by LocateWhere and the unit from this row's
                ' value. The cursor is restored right after the lookup so the final checks refer
                ' to the original row again.
                parDescricao = funBuscaDadosOrgaoUnidade(CShort(glfCampoValor.FieldByName("idValor").AsInteger), CShort(strValor), 0, "", -1)

                glfCampoValor.LoadIndex()

                If parDescricao = "" Then
                    parMensagemErro = "Unidade não cadastrada!"
                    Exit Function
                End If

            Case 97 'Unidade do orgao recebedor

                ' Same pattern as the concessor unit, but paired with element 80, the receiving
                ' organ.
                glfCampoValor.SaveIndex()

                If glfCampoValor.LocateWhere("idElementoComum=" & 80, True) = False Then
                    glfCampoValor.LoadIndex()
                    parMensagemErro = "Elemento Comum do Orgão Recebedor não encontrado."
                    Exit Function
                End If

                parDescricao = funBuscaDadosOrgaoUnidade(CShort(glfCampoValor.FieldByName("idValor").AsInteger), CShort(strValor), 0, "", -1)

                glfCampoValor.LoadIndex()

                If parDescricao = "" Then
                    parMensagemErro = "Unidade não cadastrada!"
                    Exit Function
                End If

            Case 57 'Valor

                ' A zero amount is rejected. A non-numeric amount raises in CDec and goes to the
                ' error handler.
                If CDec(strValor) = 0 Then
                    parMensagemErro = "Valor inválido"
                    Exit Function
                End If

            Case 60 'Numero Convenio

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número do Convênio inválido!"
                    Exit Function
                End If

                Dim boolValida As Boolean

                ' Agreement validation runs by default. It is skipped only when the entry has an
                ' "idLancamento" field and the standardised-entry option for agreement, contract
                ' or legal basis transfers is marked for that entry on the movement date.
                boolValida = True

                If glfLancamentoContabil.FieldExists("idLancamento") Then
                    boolValida = Not fugOpcaoMarcadaLCP(glfLancamentoContabil.FieldByName("idLancamento").AsString, glfDadosFormulario.FieldByName("dtMovimento").AsDate, enumTipoLancamentoPadronizado.TransfObrigConvenio_Contrato_FundamentoLegal, 0)
                End If

                ' A result of 8 from the agreement validator stops the row with the validator's
                ' message. Any other result accepts the number.
                If boolValida Then

                    'Validar o Número e Ano do Convênio antes de carregar o complemento de movimento
                    If fugValidaConvenio(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoConvenio, strValor, glfDadosFormulario.FieldByName("dtMovimento").AsDate, False, parMensagemErro) = 8 Then
                        Exit Function
                    Else
                        ' The accepted number is kept for the agreement-year element (84), which
                        ' revalidates using this number.
                        glfNumeroConvenio = strValor
                    End If

                End If

            Case 62 'Numero Contrato

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número de Contrato inválido!"
                    Exit Function
                End If

                'Validar o Número e Ano do Contrato antes de carregar o complemento de movimento
                If fugValidaContrato(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoContrato, strValor, glfDadosFormulario.FieldByName("dtMovimento").AsDate, False, parMensagemErro) = 8 Then
                    ' Same rule as agreements: a result of 8 rejects the contract with the
                    ' validator's message.
                    Exit Function
                End If

                ' The contract is read with the stored contract year. Its object text becomes the
                ' description, and the number is stored for the amendment branch.
                Container = fugRetornaContrato(#12/30/1899#, CStr(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), glfAnoContrato, strValor, "")

                parDescricao = Container.FieldByName("dsObjeto").AsString

                glfNumeroContrato = strValor

            Case 136 'Numero Aditivo Contrato

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número de Termo Aditivo inválido!"
                    Exit Function
                End If

                ' The amendment is checked against the contract number and year stored by the
                ' contract and contract-year branches. A False result rejects it with no message
                ' in parMensagemErro.
                If Not fugVerificaTermoAditivoValido(2, _
                                                     CInt(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), _
                                                     CInt(glfAnoContrato), _
                                                     glfNumeroContrato, _
                                                     strValor, _
                                                     glfDadosFormulario.FieldByName("dtMovimento").AsDate) Then
                    Exit Function
                End If

                parDescricao = strValor

            Case 66 'Dias

                'Dias - validar para aceitar apenas valores maiores que zero
                If Val(strValor) = 0 Then
                    ' Val of non-numeric text is 0, so letters are rejected here too. Negative
                    ' values are not checked.
                    parMensagemErro = "Número de dias inválido"
                    Exit Function
                End If

            Case 71 'Numero processo administrativo

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número do Processo inválido!"
                    Exit Function
                End If

            Case 26 'Conta

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número de Conta Corrente inválido!"
                    Exit Function
                End If

                'Validação da Conta no CP para exigir o dígito separado pelo traço "-"
                If InStr(strValor, "-") = 0 Then
                    ' A bank account must contain a check digit after a dash, for example
                    ' "12345-6". Without a dash the value is rejected.
                    parMensagemErro = "É necessário informar o dígito verificador da Conta Bancária separado por um traço."
                    Exit Function
                End If

                ' After the first dash, a second dash ("12-3-4") or an empty digit ("12345-")
                ' makes the value invalid.
                If InStr(Mid(strValor, InStr(strValor, "-") + 1, Len(strValor)), "-") <> 0 Or _
                        Trim(Mid(strValor, InStr(strValor, "-") + 1, Len(strValor))) = "" Then
                    parMensagemErro = "O número informado para a Conta Bancária é inválido."
                    Exit Function
                End If

            Case 28 'Tipo Licitacao

                ' These lookup branches read the stored value as an integer instead of using the
                ' local copy. The result matches because strValor was read from the same field.
                parDescricao = funBuscaTipoLicitacaoDescricao(CShort(glfCampoValor.FieldByName("idValor").AsInteger))

                If parDescricao = "" Then
                    parMensagemErro = "Tipo de Licitação não cadastrado!"
                    Exit Function
                End If

            Case 29 'Tipo Empenho

                parDescricao = funbuscaTipoEmpenho(CShort(glfCampoValor.FieldByName("idValor").AsInteger))

                If parDescricao = "" Then
                    parMensagemErro = "Tipo de Empenho inválido!"
                    Exit Function
                End If

            Case 55 'Grupo Despesa

                parDescricao = funbuscaGrupoDespesa(CShort(glfCampoValor.FieldByName("idValor").AsInteger))

                If parDescricao = "" Then
                    parMensagemErro = "Grupo de Despesa não cadastrado!"
                    Exit Function
                End If

            Case 73

                parDescricao = funbuscaTipoDotacao(CShort(glfCampoValor.FieldByName("idValor").AsInteger))

                If parDescricao = "" Then
                    parMensagemErro = "Tipo de Dotação inválido!"
                    Exit Function
                End If

            Case 105 'Tipo de Bem

                ' Only upper-case "P" and "F" are accepted, and no case conversion is applied, so
                ' "p" is rejected.
                If strValor = "P" Then
                    parDescricao = "Permanente"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                ElseIf strValor = "F" Then
                    parDescricao = "Financeiro"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                Else
                    parMensagemErro = "Atributo Inválido!"
                    Exit Function
                End If

            Case 108 'Tipo Empenho

                ' "10000" means a commitment of the current exercise. "2" followed by a year from
                ' 1900 up to the previous exercise means a remainders commitment; for example,
                ' "22015" in exercise 2020 passes, while "22020" in 2020 is rejected.
                If Len(strValor) = 5 And Mid(strValor, 1, 1) = "1" And _
                        Mid(strValor, 2, 4) = "0000" Then
                    'Empenho de Exercicio
                    parDescricao = "Empenho do Exercício"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                ElseIf Len(strValor) = 5 And Mid(strValor, 1, 1) = "2" And _
                        CShort(Mid(strValor, 2, 4)) >= 1900 And CShort(Mid(strValor, 2, 4)) < glbExercicio Then
                    'Empenho de Restos
                    parDescricao = "Empenho de Restos"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                Else
                    'Erro
                    parMensagemErro = "Atributo Inválido!" & vbNewLine & vbNewLine & _
                            "Instruções de preenchimento:" & vbNewLine & vbNewLine & _
                            "  Empenho do Exercício: 10000" & vbNewLine & _
                            "  Empenho de Restos: 2 + Ano do Empenho ( maior ou igual 1990 )"
                    Exit Function
                End If

            Case 9001 'Valor do Movimento

                ' An empty movement value is rejected with a message rather than passed to CDec,
                ' which would raise on it.
                If Trim(strValor) = "" Then
                    parMensagemErro = "Valor inválido"
                    Exit Function
                End If

                If CDec(strValor) = 0 Then
                    parMensagemErro = "Valor inválido"
                    Exit Function
                End If

            Case 9002 'Tipo de Movimento

                ' Upper-casing lets "d" and "c" pass. Only the local copy is changed, so the row
                ' keeps what was typed.
                strValor = UCase(strValor)

                If strValor <> "D" And strValor <> "C" Then
                    parMensagemErro = "Tipo de movimento inválido!"
                    Exit Function
                End If

            Case 84, 85, 86, 88, 106, 113 'Ano do Convênio

                ' Several year elements share this branch. The raw value is stored first, then it
                ' must lie between 1900 and the current exercise.
                glfCampoValor.FieldByName("idValor").AsString = strValor

                If Val(strValor) < 1900 Then
                    parMensagemErro = "Ano inválido!"
                    Exit Function
                ElseIf Val(strValor) > glbExercicio Then
                    parMensagemErro = "Ano informado é maior que o Exercício."
                    Exit Function
                Else
                    'Erro quando é informado um ano que não esta no convenio - DT-2018T10.21
                    If glfCampoValor.FieldByName("idElementoComum").AsInteger = 85 Then
                        ' The contract year is stored for the contract and amendment branches. If
                        ' a contract number was already accepted, the pair is revalidated with the
                        ' new year, and a result of 8 rejects it.
                        glfAnoContrato = strValor
                        ' The stored number is compared against a single space, not an empty
                        ' string, to decide whether a contract number has been captured.
                        If Not glfNumeroContrato = " " Then
                            If fugValidaContrato(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoContrato, glfNumeroContrato, glfDadosFormulario.FieldByName("dtMovimento").AsDate, False, parMensagemErro) = 8 Then
                                Exit Function
                            End If
                        End If
                    End If
                    'Validar antes de gravar o complemento de movimento
                    If glfCampoValor.FieldByName("idElementoComum").AsInteger = 84 Then
                        ' The agreement year is stored, and the agreement is revalidated with the
                        ' stored number under the same option rule as the agreement-number branch.
                        glfAnoConvenio = strValor
                        Dim boolValida As Boolean
                        boolValida = True
                        If glfLancamentoContabil.FieldExists("idLancamento") Then
                            boolValida = Not fugOpcaoMarcadaLCP(glfLancamentoContabil.FieldByName("idLancamento").AsString, glfDadosFormulario.FieldByName("dtMovimento").AsDate, enumTipoLancamentoPadronizado.TransfObrigConvenio_Contrato_FundamentoLegal, 0)
                        End If
                        If boolValida Then
                            If fugValidaConvenio(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, glfAnoConvenio, glfNumeroConvenio, glfDadosFormulario.FieldByName("dtMovimento").AsDate, False, parMensagemErro) = 8 Then
                                Exit Function
                            End If
                        End If
                    End If
                End If

            Case 87 'Ementa

                ' The lookup uses the row's integer value. An EOF container means the code has no
                ' ementa.
                Container = fugRetornaCodigoEmenta(glfCampoValor.FieldByName("idValor").AsInteger)

                If Container.EOF Then
                    parMensagemErro = "Código da Ementa inválido!"
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("dsEmenta").AsString
                End If

                Container = Nothing

            Case 81, 82, 116 'Unidade Gestora Credor, Unidade Gestora, Unidade Gestora Devedor

                ' Unidade Gestora codes of 8000 or more are rejected before any lookup.
                If Val(strValor) >= 8000 Then
                    parMensagemErro = "Unidade Gestora inválida!"
                    Exit Function
                End If

                parDescricao = funBuscaUG(Val(strValor), False, "")

                If parDescricao = "" Then
                    parMensagemErro = "Unidade Gestora não cadastrada"
                    Exit Function
                End If

                '(25/09/2021) - Verificar se a Unidade Gestora Devedor informada é a mesma da Unidade Gestora do lançamento
                If glbUFPrefeitura = "ES" And _
                   glfDadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger = 36 Then
                    ' Applies only to ES and the account-detail code 36. There the debtor Unidade
                    ' Gestora must equal the entry's own Unidade Gestora, and the message names
                    ' the expected one.
                    If glfCampoValor.FieldByName("idElementoComum").AsInteger = 116 And _
                       Not glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger = Val(strValor) Then
                        parMensagemErro = "A Unidade Gestora Devedora informada deve ser igual a Unidade Gestora do lançamento (UG: " & glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & " - " & funBuscaUG(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, False, "") & ")."
                        Exit Function
                    End If
                End If

            Case 72 'Deducao Receita

                ' Val followed by CInt turns non-numeric text into 0 instead of raising. An
                ' unknown code then fails on EOF with the deduction message.
                Container = fugRetornaDeducaoReceita(CInt(Val(strValor)), False)

                'Chamado 561 - Deduções de Receita - Levar em consideração natureza da receita - 08/06/2018
                If Container.EOF Then
                    parMensagemErro = "Tipo de Dedução inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

            Case 135 'Despesas com MDE/ASPS

                ' Same lookup pattern as the other typed tables: EOF means invalid, and otherwise
                ' the "Descricao" field is used.
                Container = fugRetornaDespesaMDE_ASPS(CInt(Val(strValor)), False) 'TKT 1490 - 07/01/2021

                If Container.EOF Then
                    parMensagemErro = "Tipo de Despesas com MDE/ASPS inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

            Case 115 'Plano de Segregação de Massas

                ' Same pattern for the segregation plan code.
                Container = fugRetornaPlanoSegregacaoMassas(CInt(Val(strValor)), False)

                If Container.EOF Then
                    parMensagemErro = "Plano de Segregação de Massas inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

            Case 117 'Tipo Regime Previdenciário

                ' Same pattern for the regime type.
                Container = fugRetornaTipoRegimePrevidenciario(CInt(Val(strValor)), False)

                If Container.EOF Then
                    parMensagemErro = "Tipo de Regime Previdenciário inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

                ' The RPPS helper is initialised with exercise, state and creating Unidade Gestora
                ' before its rule check. The rule check is against the entry's accounting level.
                RPPS.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

                If Not RPPS.ValidaRegrasTCE_RegimePrevidenciario(glfcdNivelContabil, CShort(strValor)) Then
                    'ES-TCE - 07/06/2019 - DT 2019.0151.04
                    parMensagemErro = "Tipo de Regime Previdenciário inválido conforme as regras do TCE/ES, PORTARIA N.o 031, de 20 de fevereiro de 2017."
                    Exit Function
                End If

            Case 118 'Tipo Contribuição Previdenciária

                ' The contribution type depends on the regime typed in element 117. A regime of 5
                ' with type 0 skips both the lookup and the rule check, so that combination is
                ' accepted without a description.
                intRegimePrevidenciario = funRetornaValorDigitado(117)

                If Not (intRegimePrevidenciario = 5 And Val(strValor) = 0) Then

                    Container = fugRetornaTipoContribuicaoPrevidenciaria(CInt(Val(strValor)), False)

                    If Container.EOF Then
                        parMensagemErro = "Tipo de Contribuição Previdenciária inválida."
                        Exit Function
                    Else
                        parDescricao = Container.FieldByName("Descricao").AsString
                    End If

                    Container = Nothing

                    ' The RPPS helper is initialised again here because each call builds a new
                    ' instance. The regime branch may not have run in this call.
                    RPPS.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

                    If Not RPPS.ValidaRegrasTCE_TipoContribuicao(glfcdNivelContabil, CShort(strValor)) Then
                        'ES-TCE - 07/06/2019 - DT 2019.0151.04
                        parMensagemErro = "Tipo de Contribuição Previdenciária inválida conforme as regras do TCE/ES, PORTARIA N.o 031, de 20 de fevereiro de 2017."
                        Exit Function
                    End If

                End If

            Case 119 'Perc Contribuição Previdenciária

                ' The percentage is only checked when the RPPS helper says the regime from element
                ' 117 is mandatory. The check then requires 0 to 100 inclusive.
                intRegimePrevidenciario = funRetornaValorDigitado(117)

                ' When the regime is not mandatory, the stored percentage is forced to 0 and the
                ' row is accepted whatever was typed.
                If RPPS.RegimePrevidenciarioObrigatorio(intRegimePrevidenciario) Then

                    If CDec(strValor) > 100 Or CDec(strValor) < 0 Then
                        parMensagemErro = "Percentual de Contribuição informado é inválido."
                        Exit Function
                    End If

                Else
                    'DT-2019.012.7 - Limpar o campo do percentual contribuição quando o regime não for obrigatório
                    glfCampoValor.FieldByName("idValor").AsInteger = 0
                End If

            Case 120 'Base Cálculo

                ' A mandatory regime requires a non-zero calculation base. Otherwise the stored
                ' base is reset to 0.
                intRegimePrevidenciario = funRetornaValorDigitado(117)

                If RPPS.RegimePrevidenciarioObrigatorio(intRegimePrevidenciario) Then

                    If CDec(strValor) = 0 Then
                        parMensagemErro = "Base de cálculo informada é inválida."
                        Exit Function
                    End If

                Else
                    'DT-2019.012.7 - Limpar o campo da base de cálculo quando o regime não for obrigatório
                    glfCampoValor.FieldByName("idValor").AsCurrency = 0
                End If

            Case 90 'Regime Precatório

                ' Same lookup pattern for the precatório regime.
                Container = fugRetornaRegimePrecatorio(CInt(Val(strValor)), False)

                If Container.EOF Then
                    parMensagemErro = "Regime do Precatório inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

            Case 89 'Origem Precatório

                ' Same lookup pattern for the precatório origin.
                Container = fugRetornaOrigemPrecatorio(CInt(Val(strValor)), False)

                If Container.EOF Then
                    parMensagemErro = "Origem do Precatório inválida."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("Descricao").AsString
                End If

                Container = Nothing

            Case 98 'Numero da lei autorizativa

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número da Lei Autorizativa inválida!"
                    Exit Function
                End If

            Case 100 'Numero Contrato(Dec lei Desap)

                If Len(strValor) = 0 Then
                    parMensagemErro = "Número do Contrato inválido!"
                    Exit Function
                End If

            Case 103 'Tp Fundam Legal

                ' The legal-basis type requires a row for the legal-basis number (element 102) to
                ' exist. The cursor is saved and restored around the search.
                glfCampoValor.SaveIndex()

                If glfCampoValor.LocateWhere("idElementoComum=" & 102, True) = False Then
                    glfCampoValor.LoadIndex()
                    parMensagemErro = "Número do Fundamento Legal não encontrado."
                    Exit Function
                End If

                glfCampoValor.LoadIndex()

                ' The type itself must exist in the legal-basis type table.
                Container = fugRetornaTipoFundamentoLegal(CInt(Val(strValor)), False)

                If Container.EOF Then
                    parMensagemErro = "Tipo do Fundamento Legal inválido."
                    Exit Function
                End If

                'OPE 15069
                'Avaliar se o tipo de fundamento legal é o mesmo do numero do fundamento legal
                glfCampoValor.SaveIndex()
                ' When the number row exists and is filled, the pair (type, number) is looked up
                ' for the entry's Unidade Gestora. An empty number skips the pairing check.
                If glfCampoValor.LocateWhere("idElementoComum=" & 102, True) = True AndAlso glfCampoValor.FieldByName("idValor").AsString <> "" Then

                    contFundamentoLegal = fugRetornaFundamentoLegal(CStr(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), CInt(Val(strValor)), glfCampoValor.FieldByName("idValor").AsString, "")

                    ' The cursor is restored before the result is checked, so the error path
                    ' leaves it on the original row.
                    glfCampoValor.LoadIndex()

                    If contFundamentoLegal.EOF Then
                        parMensagemErro = "Tipo do Fundamento Legal informado não é o mesmo do Número do Fundamento Legal informado."
                        Exit Function
                    End If
                End If

                ' Restores the cursor for the paths where the pairing check was skipped.
                glfCampoValor.LoadIndex()

                ' The description comes from the type table read before the pairing check.
                parDescricao = Container.FieldByName("Descricao").AsString

                Container = Nothing


            Case 102 'Numero do Fundamento legal

                ' The legal-basis number requires the type row (element 103) to exist. The lookup
                ' passes type 0, so it searches the number alone within the Unidade Gestora.
                glfCampoValor.SaveIndex()

                If glfCampoValor.LocateWhere("idElementoComum=" & 103, True) = False Then
                    glfCampoValor.LoadIndex()
                    parMensagemErro = "Tipo do Fundamento Legal não encontrado."
                    Exit Function
                End If

                glfCampoValor.LoadIndex()

                Container = fugRetornaFundamentoLegal(CStr(glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger), 0, CStr(strValor), "")

                If Container.EOF Then
                    parMensagemErro = "Número do Fundamento Legal inválido."
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("DESCRICAO").AsString
                End If

                Container = Nothing

            Case 131 'Natureza Piano de Contas Externo - Receita

                'Padroniza com mascara
                glfCampoValor.FieldByName("idValor").AsString = supEditaMascara(glfCampoValor.FieldByName("idValor").AsString, fugObteMascaraNaturezasSICONFI(2, 1))
                ' The value is formatted with the SICONFI revenue mask and written back before
                ' lookup. The stored and looked-up codes therefore match.
                strValor = glfCampoValor.FieldByName("idValor").AsString

                'Buscando a descrição da natureza
                Container = fugRetornaDescricaoNaturezasSICONFI(strValor, 1, 2)

                ' The nature must exist in the SICONFI revenue table; otherwise the row is
                ' rejected.
                If Container.EOF Then
                    Container = Nothing
                    parMensagemErro = "Natureza da Receita não cadastrada!"
                    Exit Function
                Else

                    ' Capturar o tipo da natureza - somente Analiticas	
                    clsCodFontePadrao = New NaturezaReceitaSiconfiSRV
                    ' The nature service is set up for the SICONFI origin at the global movement
                    ' date. It then fills itensNatureza by ByRef for the masked code.
                    DirectCast(clsCodFontePadrao, INaturezaNegocioServico).Inicializar(VariaveisGlobais.glbDtMovimento, enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False)
                    DirectCast(clsCodFontePadrao, INaturezaNegocioServico).ObterNaturezaPorCodigo(strValor, itensNatureza, letTransSICONFI, False)
                    ' The analytic-only rule applies only when the service returns a nature code.
                    ' A type other than "A" is then rejected.
                    If itensNatureza.Natureza.CodigoNatureza <> "" Then
                        If itensNatureza.Natureza.Tipo <> "A" Then
                            parMensagemErro = "Natureza da Receita da Matriz de Saldos Contábeis deverá ser analítica!"
                            Exit Function
                        End If
                    End If

                    'Descricao da natureza
                    parDescricao = Container.FieldByName("Descricao").AsString
                    Container = Nothing

                End If

            Case 132 'Natureza Piano de Contas Externo - Despesa

                'Padroniza com mascara
                glfCampoValor.FieldByName("idValor").AsString = supEditaMascara(glfCampoValor.FieldByName("idValor").AsString, fugObteMascaraNaturezasSICONFI(1, 1))
                ' As for revenue, the masked SICONFI expense code is written back before lookup.
                strValor = glfCampoValor.FieldByName("idValor").AsString

                'Buscando a descrição da natureza
                Container = fugRetornaDescricaoNaturezasSICONFI(strValor, 1, 1)

                If Container.EOF Then
                    Container = Nothing
                    parMensagemErro = "Natureza da Despesa não cadastrada!"
                    Exit Function
                Else

                    ' A result of 0 from the level helper for level 3 means the code is above the
                    ' third level. Such codes are rejected even though they exist.
                    If funRetornaNivel(strValor, 3) = 0 Then 'Nível
                        parMensagemErro = "Obrigatório ser uma Natureza da Despesa da Matriz de Saldos Contábeis a partir do 3º Nível!"
                        Exit Function
                    End If

                    'Descricao da natureza
                    parDescricao = Container.FieldByName("Descricao").AsString
                    Container = Nothing

                End If


            Case 130 'Atributo Matriz Saldos Contabeis - Despesa

                ' Only "S" and "N" are accepted and written back unchanged. Any other value,
                ' including lower case, is rejected.
                If strValor = "S" Then
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                ElseIf strValor = "N" Then
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                Else
                    parMensagemErro = "Atributo Inválido!"
                    Exit Function
                End If

            Case 133 'Fonte/destinação de Recursos

                'Padroniza com mascara
                strValor = supTiraMascara(strValor, 0)
                ' The SICONFI source/destination mask is needed for padding. Without it a message
                ' box is shown and False is returned with an empty parMensagemErro.
                letDestinacaoSICONFI = fugObteMascaraFonteDestinacaoSICONFI(1)

                If Trim(letDestinacaoSICONFI) = "" Then
                    supSMsgBox("Não há dados a serem consultados.", 48)
                    Exit Function
                End If

                'Completa com zeros até o tamanho da máscara
                strValor = Trim(strValor) & String6(Len((supTiraMascara(letDestinacaoSICONFI, 0))) - Len(strValor), "0")

                ' Pads the unmasked code with zeros to the mask's digit count, then reapplies the
                ' mask. For example, a 7-digit mask turns "15" into "1500000" before masking.
                strValor = supEditaMascara(strValor, fugObteMascaraFonteDestinacaoSICONFI(1))

                ' The consultation requires the source to be at level 2 or deeper. It fills both
                ' parDescricao and parMensagemErro.
                If Not funConsultaFonteDestinacaoSICONFI(False, 0, strValor, parDescricao, enuNivelFonte.enuNivelnatureza_ApartirNivel2, parMensagemErro) Then
                    'parMensagemErro já foi carregado em funConsultaFonteDestinacaoSICONFI
                    Exit Function
                End If

                glfCampoValor.FieldByName("idValor").AsString = strValor

            Case 129 'Orgao

                ' Only the codes "1", "2" and "3" are accepted, each with a fixed description.
                If strValor = "1" Then 'Poder Executivo - Prefeitura Municipal 
                    parDescricao = "Poder Executivo - Prefeitura Municipal"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                ElseIf strValor = "2" Then 'Poder Legislativo - Câmara Municipal
                    parDescricao = "Poder Legislativo - Câmara Municipal"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                ElseIf strValor = "3" Then
                    parDescricao = "Poder Executivo - RPPS Municipal"
                    glfCampoValor.FieldByName("idValor").AsString = strValor
                Else
                    parMensagemErro = "Atributo Inválido!"
                    Exit Function
                End If

            Case 137, 147 'Complemento da Fonte

                clsComplementoFonteServico = New ComplementoFonteServico(False)

                ' CInt raises on non-numeric input. A Nothing result means the complement is not
                ' registered, and the service supplies the error text.
                clsComplementoFonteViewModel = clsComplementoFonteServico.ObterPorCodigo(CInt(strValor), glbDataBasePAODBC)

                If clsComplementoFonteViewModel Is Nothing Then
                    parMensagemErro = clsComplementoFonteServico.ObterMensagemCadastroInexistente
                    Exit Function
                End If

                parDescricao = clsComplementoFonteViewModel.Descricao

            Case 141 'Tipo de Convenio
                ' The raw string is passed to the lookup, and the description comes from
                ' "nmTipoConvenio" rather than "Descricao".
                Container = fugRetornaTipoConvenio(strValor, False) 'Verificar pelo Id
                If Container.EOF Then
                    Container = Nothing
                    parMensagemErro = "Tipo de Convênio não cadastrado!"
                    Exit Function
                Else
                    parDescricao = Container.FieldByName("nmTipoConvenio").AsString
                End If
                Container = Nothing

            Case 142 'Tipo Instituição Credora

                ' An empty description from the service marks an unregistered creditor institution
                ' type.
                serTipoInstituicaoCredora = New TipoInstituicaoCredoraServico(False)
                parDescricao = serTipoInstituicaoCredora.ObterDescricao(CInt(strValor), glbDataBasePAODBC)

                If parDescricao = "" Then
                    parMensagemErro = "Tipo de Instituição Credora não cadastrado!"
                    Exit Function
                End If

            Case 145 'Tipo de Despesa RPPS

                ' Unlike the complement service, this result is used without a Nothing test. An
                ' empty Descricao is what marks the type as not registered.
                servicoDespRPPS = New TipoDespesaRPPSServico(False)
                contDespRPPS = servicoDespRPPS.Obter(CInt(strValor), glbDataBasePAODBC)

                If contDespRPPS.Descricao = "" Then
                    parMensagemErro = "Tipo de Despesa RPPS não cadastrada."
                    Exit Function
                End If

                parDescricao = contDespRPPS.Descricao

            ' These elements need no validation. Their branches are empty, so any non-empty value
            ' passes with an empty description.
            Case 30
                'Dia é opcional por se tratar de Fundamento Legal

            Case 31
                'Dia é Opcional

            Case 32
                'Mês é Opcional

            Case 33
                'Ano é opcional

            Case 34
                'Tipo Retencao é opcional

            Case 36, 37, 38
                'Anulação de Empenho do Exercício opcionais

            Case 39
                'Valor da Anulação de Resto opcional
            Case 40
                'Valor de bloqueio de aditamento de contrato
            Case 75, 76, 77, 78
                'Referentes ao subempenho para convênio - elementos opcionais
            Case 83
                'Referentes ao subempenho para convênio - elementos opcionais
            Case 107
                'Código Rubrica - opcional
            Case 109 'Valor Transferência
            Case 111
                'Código da Dotacao - opcional
            Case 112
                'Tag Financeira - opcional
            Case 121 'Valor Base Cálculo
            Case 122 'Tipo de Vinculo
            Case 123 'Número do Beneficiário
            Case 124 'Nome do Beneficiário
            Case 125 'CPF do Beneficiário
            Case 126 'Data do Pagamento Benefício
            Case 128 'Justificativa do Negócio
            Case 134 'Número Processo Classificação Judicial
            Case 138 'Número Precatório
            Case 139 ' Tipo Credor
            Case 140 ' Nome Beneficiário final
            Case 143 ' Cnpj Beneficiário
            Case 144 ' Cnpj Beneficiário
            Case 146 ' Motivo
        End Select

        ' Reached only when the branch for the element did not exit early. This is the single
        ' place that reports success.
        funValidaCarregaDescricaoCampo = True

        Container = Nothing

        RPPS = Nothing

        Exit Function

' Shows the translated runtime error in a message box. The function falls through with its default
' False, and parMensagemErro stays empty.
erroTratadoFunValidaCarregaDescricao:

        '---
        'Troubleshooting - 2016.0338.13 - Pesquisa de Erro não tratado
        'Geraram informação que foi apresentada ao cliente em teste, onde aparece o erro 13 (Invalid Type)
        '---
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

#End Region

End Class
