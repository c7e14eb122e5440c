' Handles a legal-basis record on this form: looking up exclusion-control codes, defaulting and
' re-validating date fields, printing a report of records, deleting the loaded record, reloading
' it, and checking its number before saving. The lookup and the report do not take parameters for
' most settings; they read and write shared `glb` variables, so each setting must be in place
' before the routine that consumes it runs. Deletion and duplicate checking rely on
' `glfFundamentoLegalModel`, which `subAtualizaObjeto` fills through `glfFundamentoServico`. Date
' fields are checked in a fixed order (creation, start of validity, publication), and type 11 from
' the combo skips the last two.
Imports FluentValidation

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Enumeracao
Imports GARMETIX.Financeira.Dominio.Core.EnumHelper
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm

#Region "ATRIBUTOS"
#End Region

#Region "SERVIÇOS"

#End Region


    ''' <summary>
    ''' The generic lookup is driven entirely by globals: connection, title, table, fields, column
    ''' headers and widths, the column returned, and the SQL. All of them are set here before
    ''' `sugConsultaTabela` reads them. The selection comes back in `glbItemSelect`.
    ''' </summary>
    Private Sub MskcdCodigoExclusao_ButtonClick() Handles mskcdCodigoExclusao.ButtonClick

        glbConnect = glbDataBaseTCODBC.Connect
        glbNomeDatabase = ""
        glbTituloConsulta = "Controle Limite Crédito Adicional"
        glbNomeTabela = "PR_ControleLimiteCreditoAdicional"
        glbCampo = "@cdControleExclusao dsExclusao"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 40"
        glbRetorno = "cdControleExclusao"
        glbSQL = "SELECT cdControleExclusao, "
        ' Builds a single description column from semicolon-separated parts. For example, type 3,
        ' `idConsideraLimite` = 1, `tpLei` = 2 and `nrArtigo` '5' give "3; Limite: NÃO; Lei:
        ' LOA;5". An `idConsideraLimite` of 1 shows NÃO, and any other value shows SIM.
        glbSQL += " cast(cdTipoExclusao as varchar) + ';' + " &
        "' Limite: ' + case when idConsideraLimite = 1 then 'NÃO' else 'SIM' end + ';' + " &
        "' Lei: ' + case when tpLei = 1 then 'LDO' else 'LOA' end + ';' + " &
        "nrArtigo as dsExclusao"
        glbSQL += " FROM PR_ControleLimiteCreditoAdicional"


        ' For institution type 1, both the UG typed on the form and the creation UG are accepted;
        ' the closing parenthesis keeps the OR grouped before ORDER BY. `Val` turns non-numeric or
        ' empty text into 0, so a blank UG filters on unit 0.
        If (glbTipoInstituicao = 1) Then
            glbSQL = glbSQL & " WHERE (cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " OR cdUnidadeGestora = " & Val(glbCdUgCriacao) '' Código do Órgão de Criação do Servidor de Aplicação
            glbSQL = glbSQL & " )"
        Else
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        glbSQL += " ORDER BY cdControleExclusao"

        sugConsultaTabela(glbSQL)

        ' An empty `glbItemSelect` means the lookup was closed without a choice. It is reset after
        ' use so a later lookup cannot reuse a stale selection, and TAB moves focus on.
        If glbItemSelect <> "" Then
            mskcdCodigoExclusao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

#Region "REGRAS DE VALIDAÇÃO"
    ''' <summary>
    ''' The field counts as empty when `Val` of its text is 0, as with an unfilled mask. Only then
    ''' is the movement date filled in.
    ''' </summary>
    Private Sub mskdtFundamentoLegal_Enter() Handles mskdtFundamentoLegal.Enter
        If Val(mskdtFundamentoLegal.Text) = 0 Then
            mskdtFundamentoLegal.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        End If
    End Sub

    Private Sub mskdtInicioVigencia_Enter() Handles mskdtInicioVigencia.Enter
        If Val(mskdtInicioVigencia.Text) = 0 Then
            ' When the combo value is 11, the start of validity is not defaulted and is left for
            ' the user to fill.
            If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                mskdtInicioVigencia.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
            End If
        End If
    End Sub

    Private Sub mskdtPublicacaoFundamentoLegal_Enter() Handles mskdtPublicacaoFundamentoLegal.Enter
        ' Copies the creation date into the publication date only for a record not yet saved (no
        ' model or Id 0), only when the field is empty, and only if no creation-date validation
        ' error has been flagged.
        If glfFundamentoLegalModel Is Nothing OrElse glfFundamentoLegalModel.Id = 0 Then
            If Val(mskdtPublicacaoFundamentoLegal.Text) = 0 Then
                If Not glfErroValidacaoDtCriacao Then
                    mskdtPublicacaoFundamentoLegal.Text = VB6Methods.Format6(mskdtFundamentoLegal.Text, "dd/mm/yyyy", 0, 0)
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Before the field can be edited, the dates are re-checked in order: creation, then start of
    ''' validity, then publication. Each nested check runs only if the previous one passed, so
    ''' checking stops at the first failure. For type 11, only the creation date is checked.
    ''' </summary>
    Private Sub MskNrDiarioOficial_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskNrDiarioOficial.Enter

        If supValidaCampo(mskdtFundamentoLegal) Then
            If supCampoPreenchido(mskdtFundamentoLegal) Then
                If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                    If supValidaCampo(mskdtInicioVigencia) Then
                        If supCampoPreenchido(mskdtInicioVigencia) Then
                            If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then
                                supCampoPreenchido(mskdtPublicacaoFundamentoLegal)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same date-validation chain as `MskNrDiarioOficial_Enter`.
    ''' </summary>
    Private Sub TxtNrLegislativo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNrLegislativo.Enter

        If supValidaCampo(mskdtFundamentoLegal) Then
            If supCampoPreenchido(mskdtFundamentoLegal) Then
                If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                    If supValidaCampo(mskdtInicioVigencia) Then
                        If supCampoPreenchido(mskdtInicioVigencia) Then
                            If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then
                                supCampoPreenchido(mskdtPublicacaoFundamentoLegal)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same chain as the other Enter handlers, except that `subRestringeVigenciaLeiAutorizativa`
    ''' runs after the creation date passes and before the start of validity is checked, for types
    ''' other than 11.
    ''' </summary>
    Private Sub TxtnrLei_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtnrLei.Enter

        If supValidaCampo(mskdtFundamentoLegal) Then
            If supCampoPreenchido(mskdtFundamentoLegal) Then
                If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                    subRestringeVigenciaLeiAutorizativa()
                    If supValidaCampo(mskdtInicioVigencia) Then
                        If supCampoPreenchido(mskdtInicioVigencia) Then
                            If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then
                                supCampoPreenchido(mskdtPublicacaoFundamentoLegal)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same date-validation chain as `MskNrDiarioOficial_Enter`.
    ''' </summary>
    Private Sub MskcdCodigoExclusao_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdCodigoExclusao.Enter

        If supValidaCampo(mskdtFundamentoLegal) Then
            If supCampoPreenchido(mskdtFundamentoLegal) Then
                If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                    If supValidaCampo(mskdtInicioVigencia) Then
                        If supCampoPreenchido(mskdtInicioVigencia) Then
                            If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then
                                supCampoPreenchido(mskdtPublicacaoFundamentoLegal)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same date-validation chain as `MskNrDiarioOficial_Enter`.
    ''' </summary>
    Private Sub TxtVlFundamento_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVlFundamento.Enter

        If supValidaCampo(mskdtFundamentoLegal) Then
            If supCampoPreenchido(mskdtFundamentoLegal) Then
                If fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then
                    If supValidaCampo(mskdtInicioVigencia) Then
                        If supCampoPreenchido(mskdtInicioVigencia) Then
                            If supValidaCampo(mskdtPublicacaoFundamentoLegal) Then
                                supCampoPreenchido(mskdtPublicacaoFundamentoLegal)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub MskDescricao_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDescricao.Enter

        subCalculaCaracteres()

    End Sub

#Region "IMPRESSÃO DO RELATÓRIO"
    ''' <summary>
    ''' Prints each record as a pair of lines in report 27 and repeats the column headers whenever a
    ''' printed line moved output to a new page. Any error is rethrown with a prefixed message, and
    ''' the cursor is restored in Finally either way.
    ''' </summary>
    Private Sub ImprimeTabela(lista As ICollection(Of FundamentoLegalViewModel))

        Try

            Dim Ln As String = ""
            Dim IndexRelatorio As Short = 27
            Dim fundamentoLegalParaTrazerOTipoDireto As FundamentoLegalViewModel
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Inicializar o parâmetro do relatório
            Dim parametrosRelatorio As New ParametrosRelatorioServico(False)
            ' Printing stops here unless report 27 already exists in the ORODBC database.
            If (Not parametrosRelatorio.ExisteRelatorio(IndexRelatorio,
                    glbDataBaseORODBC)) Then Exit Sub

            If Not (parametrosRelatorio.ExisteRelatorio(IndexRelatorio, glbDataBaseORODBC)) Then
                funParametrosRelatorio("ORcetil", IndexRelatorio, 26, "I", "Fundamento Legal",
                    "<@                                      @> Fundamento Legal                                  <@                      @> Folha: " & ChrW(14) & "####",
                    "<@                                      @>", " ")
            End If

            ''FIM DA INICIALIZAÇÃO

            If Not supInicializaRelatorio(IndexRelatorio,
                "<@ " & glbnmEstado & "@><@ Exercício de " & Year(glbDtMovimento) & "@><@ " & glbnmPrefeitura & "@>", Nothing) Then Exit Sub

            '' buscar o tipo 

            For Each item In lista
                fundamentoLegalParaTrazerOTipoDireto = Nothing
                ' A non-null, non-zero `IdLeiAutorizativa` causes the linked authorizing law to be
                ' fetched. Its number, description and publication date can then fill the second
                ' line for types that do not print their own.
                If item.IdLeiAutorizativa IsNot Nothing AndAlso item.IdLeiAutorizativa Then
                    fundamentoLegalParaTrazerOTipoDireto = glfFundamentoServico.Obter(item.IdLeiAutorizativa, glbDataBasePAODBC)
                End If

                Dim tipo As String
                ' A type value outside the enum prints as the description of `outros` rather than
                ' failing.
                If [Enum].IsDefined(GetType(TipoFundamentoLegalEnum), item.Tipo) Then
                    tipo = item.Tipo.GetEnumDescription
                Else
                    tipo = TipoFundamentoLegalEnum.outros.GetEnumDescription
                End If

                If glbRelatorioCancelado Then Exit For

                ' `Ln` starts as 132 spaces. Each `supMontaLinha` call places a value into it,
                ' given a width, an alignment of E or D, and a starting column (5, 20, 37, 59, 78
                ' or 81).
                Ln = VB6Methods.String6(132, " ")

                ' `Ln` is blank at this point, so after the two header lines a blank separator
                ' line is printed.
                If glbSaltouPagina Then
                    'SOBE TODO O CABEÇALHO CASO SAIA PARA O COMEÇO DA PRÓXIMA PÁGINA
                    Dim linhaImpressao As String = "    Número         Tipo            Data Criação         Início da Vigência   Ementa"
                    supImprimeLinha(linhaImpressao, "<N>")

                    linhaImpressao = "                   Nº e Descrição da Lei                  Data Publ. Lei     Nº Diário Oficial"
                    supImprimeLinha(linhaImpressao, "<N>")

                    supImprimeLinha(Ln, "")
                End If

                supMontaLinha(Ln, item.NrFundamentoLegal, 16, "E", 5)
                ' The type text is cut to 12 characters inside a 13-wide field. A 15-character
                ' description therefore keeps only its first 12.
                supMontaLinha(Ln, If(tipo.Length > 12, tipo.Substring(0, 12), tipo), 13, "E", 20)
                supMontaLinha(Ln, VB6Methods.Format6(item.DtCriacao, "dd/mm/yyyy", 0, 0), 10, "D", 37)
                ' Records of type `vazio` leave the start-of-validity column blank.
                If item.Tipo <> TipoFundamentoLegalEnum.vazio Then
                    supMontaLinha(Ln, VB6Methods.Format6(item.DtInicioVigencia, "dd/mm/yyyy", 0, 0), 10, "D", 59)
                Else
                    supMontaLinha(Ln, "", 10, "E", 59)
                End If
                ' The amendment code and the first 51 characters of its description are printed
                ' only for types other than `lei_autorizativa` and `vazio` that have an amendment
                ' code. Otherwise both columns are blanked.
                If item.Tipo <> TipoFundamentoLegalEnum.lei_autorizativa AndAlso item.Tipo <> TipoFundamentoLegalEnum.vazio AndAlso item.Ementa.CdEmenta <> Nothing Then
                    supMontaLinha(Ln, item.Ementa.CdEmenta, 2, "D", 78)
                    supMontaLinha(Ln, Microsoft.VisualBasic.Left(item.Ementa.Descricao, 51), 51, "E", 81)
                Else
                    supMontaLinha(Ln, "", 2, "D", 78)
                    supMontaLinha(Ln, "", 51, "E", 81)
                End If
                supImprimeLinha(Ln, "")

                ' If the first line just caused a page jump, the headers are printed and `Ln`,
                ' which still holds that first line, is printed again under them.
                If glbSaltouPagina Then
                    'SOBE TODO O CABEÇALHO CASO SAIA PARA O COMEÇO DA PRÓXIMA PÁGINA
                    Dim linhaImpressao As String = "    Número         Tipo            Data Criação         Início da Vigência   Ementa"
                    supImprimeLinha(linhaImpressao, "<N>")

                    linhaImpressao = "                   Nº e Descrição da Lei                  Data Publ. Lei     Nº Diário Oficial"
                    supImprimeLinha(linhaImpressao, "<N>")

                    supImprimeLinha(Ln, "")
                End If

                ' For these three types, the second line shows the record's own number,
                ' description and publication date. For other types it shows the linked
                ' authorizing law if one was found, and otherwise blanks.
                If item.Tipo = TipoFundamentoLegalEnum.lei_autorizativa OrElse
                    item.Tipo = TipoFundamentoLegalEnum.vazio OrElse
                    item.Tipo = TipoFundamentoLegalEnum.mudança_crédito_aprovada_em_tribunal_de_contas Then
                    ' `Mid` keeps 20 characters. For example, number "12" and description "Lei
                    ' orçamentária anual" give "12  Lei orçamentária".
                    supMontaLinha(Ln, Microsoft.VisualBasic.Mid(item.NrFundamentoLegal & "  " & item.Descricao, 1, 20), 20, "E", 20)
                    supMontaLinha(Ln, "", 10, "E", 37)
                    supMontaLinha(Ln, VB6Methods.Format6(item.DtPublicacao, "dd/mm/yyyy", 0, 0), 10, "D", 59)

                ElseIf Not fundamentoLegalParaTrazerOTipoDireto Is Nothing Then
                    supMontaLinha(Ln, Microsoft.VisualBasic.Mid(fundamentoLegalParaTrazerOTipoDireto.NrFundamentoLegal & "  " &
                                                                fundamentoLegalParaTrazerOTipoDireto.Descricao, 1, 20), 20, "E", 20)
                    supMontaLinha(Ln, "", 10, "E", 37)
                    supMontaLinha(Ln, VB6Methods.Format6(fundamentoLegalParaTrazerOTipoDireto.DtPublicacao, "dd/mm/yyyy", 0, 0), 10, "D", 59)
                Else
                    supMontaLinha(Ln, "", 20, "E", 20)
                    supMontaLinha(Ln, "", 10, "E", 37)
                    supMontaLinha(Ln, "", 10, "D", 59)
                End If

                ' A missing Diário Oficial number prints as blank, right-aligned in 6 columns at
                ' column 78.
                supMontaLinha(Ln, If(item.NrDiarioOficial = Nothing, "", item.NrDiarioOficial), 6, "D", 78)

                supImprimeLinha(Ln, "")
                supImprimeLinha(Ln, "")
            Next

            ' Runs after the loop ends normally and also after `Exit For` on cancellation, so a
            ' cancelled report still gets its footer and is finalised.
            ImprimeRodapeRelatorioRel()
            Call supFinalizaRelatorio(Nothing)

            Exit Sub

        Catch excecao As Exception

            ' The new exception carries only the original message text, not the original exception
            ' object.
            Throw New Exception("Erro ao tentar imprimir. " & excecao.Message)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

#End Region
    ''' <summary>
    ''' Deletes the loaded record. Checks run first: permission, that a record is loaded,
    ''' authorizing-law association, prior use, user confirmation and button authorization. After
    ''' that, the dependent legal-text data, the record itself, its TCE row and a log entry are
    ''' written in one transaction, and the form is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim idMovimentacaoOrcamentaria As String = ""
        Try

            'Processa outros eventos do Windows antes de prosseguir
            sugProcessaEventos()

            If Not supPermiteExclusao(Me, False, True) Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' With no record loaded there is nothing to delete. The cursor is still reset by
            ' Finally.
            If glfFundamentoLegalModel Is Nothing Then Exit Sub

            ' A type 5 record that another legal basis points to cannot be deleted.
            If glfFundamentoLegalModel.Tipo = 5 Then
                If glfFundamentoServico.JaExisteAssociacaoLeiAutorizativa(glfFundamentoLegalModel.Id, glbDataBasePAODBC) Then
                    supSMsgBox("Esta Lei Autorizativa está associada a um fundamento legal, não poderá ser excluída.", 64)
                    Exit Sub
                End If
            End If

            ' `idMovimentacaoOrcamentaria` is read after this call. When it is non-empty, it names
            ' the functionality that used the record and is appended to the message.
            If glfFundamentoServico.FundamentoLegalFoiUtilizado(glfFundamentoLegalModel.Id, idMovimentacaoOrcamentaria,
                glbDatabaseMvtoODBC, glbDataBaseTCODBC, glbDataBasePAODBC) Then

                supSMsgBox("Este Fundamento Legal já foi utilizado, " &
                           "o mesmo não poderá ser excluído." &
                           If(idMovimentacaoOrcamentaria.Length > 0, vbNewLine + vbNewLine + "Funcionalidade: " + idMovimentacaoOrcamentaria, ""), 64)
                Exit Sub
            End If

            If Not supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            'Inicializa a transação de banco de dados
            sugBeginTrans()

            ' The multi-user lock is taken only after the transaction has begun, so it is inside
            ' the same unit of work.
            SugBloqueiaAcessoMultiUsuario()

            ' When a legal text is loaded, its parts are removed before the record itself: file
            ' rows, the stored file, publicity rows, then the text. Each failure is passed to
            ' `sugRepassaMensagemExcecao` with the same message.
            If glfTextoJuridicoModel IsNot Nothing Then
                If Not glfTextoJuridicoArquivoServico.ExcluirPorIdTextoJuridico(glfTextoJuridicoModel.Id, glbDataBasePAODBC) Then
                    Call sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
                End If
                If Not funExcluirArquivo(glfTextoJuridicoArquivoOriginalModel) Then
                    Call sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
                End If

                If Not glfTextoJuridicoPublicidadeServico.ExcluirPorIdTextoJuridico(glfTextoJuridicoModel.Id, glbDataBasePAODBC) Then
                    Call sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
                End If
                If Not glfTextoJuridicoServico.Excluir(glfTextoJuridicoModel.Id, glbDataBasePAODBC) Then
                    Call sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
                End If

            End If


            If Not glfFundamentoServico.Remover(glfFundamentoLegalModel.Id, glbDataBasePAODBC) Then
                Call sugRepassaMensagemExcecao("Não foi possível excluir o registro.")
            End If

            ' Unlike the other steps, a failure here rolls back and leaves without showing a
            ' message.
            If Not glfScOrcamentoTceServico.Excluir(glfFundamentoLegalModel.Id, glbDataBasePAODBC) Then
                sugRollback()
                Exit Sub
            End If

            glbFuncao = Me.Caption
            ' The log uses `Val` of the number, so "0012" is logged as "Exclusão: Número 12".
            glbServico = "Exclusão: Número " & Val(msknrFundamentoLegal.Text)

            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                Call sugRepassaMensagemExcecao("Não foi possível incluir o LOG.")
            End If
            'Finaliza a transação
            sugCommitTrans()
            ' Limpa a tela
            supLimpaForm(Me)


            Exit Sub

        Catch excecao As Exception
            'Desfaz a transação em caso de erro
            sugRollback()
            'Trata erro
            sugTrataMensagensSistema(excecao)
            ' After the rollback and the error message, the form is cleared even though the record
            ' was not deleted.
            Call supLimpaForm(Me)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

#Region "OBJETO"
    ''' <summary>
    ''' Reloads the shared model by number, combo type, amendment code (0 when not numeric) and
    ''' creation date. Deletion and `funValidaValoresObjeto` both read the model this leaves behind.
    ''' </summary>
    Private Sub subAtualizaObjeto()

        glfFundamentoLegalModel = glfFundamentoServico.Obter(msknrFundamentoLegal.Text,
                                                    fugRetornaValorCombo(cboIdFundamentoLegal),
                                                    VB6VariantMethods.Val6(mskCdEmenta.Text),
                                                    mskdtFundamentoLegal.Text,
                                                    glbDataBasePAODBC)

    End Sub

#End Region
    ''' <summary>
    ''' The duplicate-number rule applies only to MG, to years before 2020, and to a new record
    ''' (model Nothing). For example, MG in 2019 with a number already used in that year shows the
    ''' message and returns False, while the same case in 2020 returns True.
    ''' </summary>
    Private Function funValidaValoresObjeto() As Boolean

        If glbUFPrefeitura = "MG" AndAlso glbExercicio < 2020 AndAlso glfFundamentoLegalModel Is Nothing AndAlso
            glfFundamentoServico.NumeroFundamentoLegalFoiUtilizado(msknrFundamentoLegal.Text, glbExercicio, glbDataBasePAODBC) Then
            supSMsgBox("Não é permitido cadastrar o mesmo número para mais de um Fundamento Legal." & vbNewLine & vbNewLine &
                       "Este tipo de cadastro gera inconsistências no envio das informações ao SICOM - Sistema Informatizado de Contas do Município no módulo Acompanhamento Mensal.",
                       64)
            Return False
        Else
            Return True
        End If

    End Function

End Class
