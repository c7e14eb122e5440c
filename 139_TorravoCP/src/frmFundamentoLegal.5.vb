' Handles the button bar of the legal-basis (Fundamento Legal) form: saving, printing, clearing
' and the attachment and related-UG buttons. Saving validates the screen, rebuilds the form-level
' models from the controls and writes them in one transaction. For state "SC" it also writes the
' legal text, its publicity and file lists, and the TCE budget data. Files are reconciled by
' attachment id against the originally loaded list: new ones are registered and copied to a
' configured directory, and removed ones are deleted. Clearing resets the shared models to
' Nothing, so the next save is treated as an inclusion.
Imports FluentValidation
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm


#Region "Implementação - ButtonBar"

#Region "Grava"

    ''' <summary>
    ''' Steps run in a fixed order: screen validation, object validation, permission checks,
    ''' transaction, persistence, log, commit. Any exception reaching the Catch rolls the
    ''' transaction back and re-enables the GRAVA button.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Filled ByRef by funValidaLeiAutorizativa and passed on as the failure message when that
        ' validation fails.
        Dim _mensagemValidacaoLeiAutorizativa As String = ""
        ' Starts at 0 and is handed to funGravarArquivoAnexado. If it is still 0 or less
        ' afterwards, the model's attachment id is set to Nothing.
        Dim _uo As Integer
        Try
            ' Lets pending UI events finish before validation reads the controls.
            modFuncoesGerais.sugProcessaEventos()
            '1 - Valida dados da tela para validação do usuário
            If Not funValidaCamposTela() Then
                Exit Sub
            End If

            ' The object must be refreshed from the screen before funValidaValoresObjeto checks
            ' it.
            subAtualizaObjeto()
            '2 - Valida dados e objetos

            If Not funValidaValoresObjeto() Then
                Exit Sub
            End If

            'verifica se pode gravar o registro, pois pode ter ocorrido acesso exclusivo
            If Not SULibrary.modSULIB.supPermiteGravacao(Me, False, True) Then Exit Sub
            ' Both checks run before the button is disabled, so an early exit here leaves GRAVA
            ' usable.
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
            ' Disabled to block a second click while saving. Only the Catch and the clear/close
            ' paths restore the bar.
            sbbButtonBar.ButtonEnabled("GRAVA") = False

            ' Everything from here to sugCommitTrans belongs to one transaction. The Catch calls
            ' sugRollback to undo it.
            modFuncoesGerais.sugBeginTrans()

            ' seta o bloqueio de acesso exclusivo
            modControleAcessoExclusivo.SugBloqueiaAcessoMultiUsuario()

            ' Runs before the models are rebuilt, so the resulting attachment id is available at
            ' the IdArquivoAnexado assignment.
            If Not funGravarArquivoAnexado(_uo) Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o arquivo anexado.")

            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '------------------------------------------------------------------------------------------------------------------

            'Se o Model estiver nulo, significa que é uma inclusão
            Dim isInclusao As Boolean = (glfFundamentoLegalModel Is Nothing)

            ' isInclusao must be computed before this line, because this assignment always makes
            ' the model non-null.
            glfFundamentoLegalModel = PreencherModelComDadosTela()

            ' IIf evaluates both branches and returns Object. A positive id is stored; 0 or a
            ' negative value yields Nothing.
            glfFundamentoLegalModel.IdArquivoAnexado = IIf(_uo > 0, _uo, Nothing)

            ' Receives both the previous legal-text model and the freshly built fundamento, so an
            ' existing legal-text Id can carry over.
            glfTextoJuridicoModel = PreencherTextoJuridicoModelComDadosTela(glfTextoJuridicoModel, glfFundamentoLegalModel)

            glfTextoJuridicoPublicidadeModel = PreencherTextoJuridicoPublicidadeModelComDadosTela()

            glfTextoJuridicoArquivoModel = PreencherTextoJuridicoArquivoModelComDadosTela()

            ' The TCE budget view model is built only for state "SC"; in other states it keeps its
            ' previous value.
            If glbUFPrefeitura = "SC" Then
                glfScOrcamentoTceViewModel = PreencherDadosScOrcamentoTceComDadosTela()
            End If

            ' Copies new attachments for the fundamento's UG before the insert/update branch, so
            ' it runs for both inclusion and alteration.
            If Not funGravarArquivo(glfFundamentoLegalModel.CdUnidadeGestora, glfTextoJuridicoArquivoModel, glfTextoJuridicoArquivoOriginalModel) Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico Arquivo.")

            End If

            ' On failure, the UG list is refreshed and focus moves to the law number only when the
            ' fundamento type requires a lei autorizativa. The message is passed on in either
            ' case.
            If Not funValidaLeiAutorizativa(glfFundamentoLegalModel, _mensagemValidacaoLeiAutorizativa) Then

                If funValidaTipoFundamentoParaLeiAutorizativa(glfFundamentoLegalModel.Tipo) Then

                    subAtualizaListaUGsLeiAutorizativa()

                    SULibrary.modSULIB.supVoltaCampo(Me.txtnrLei)

                End If

                TratamentoExcecoes.sugRepassaMensagemExcecao(_mensagemValidacaoLeiAutorizativa)

            End If

            ' Inclusion path. The Adicionar results replace the models, so the Ids generated there
            ' are used by the following calls.
            If isInclusao Then

                'Necessário zerar o objeto para inclusão
                glfFundamentoLegalModel.Id = 0

                ' The Id is forced to 0 so the service treats the record as new. The returned
                ' model carries the new Id.
                glfFundamentoLegalModel = glfFundamentoServico.Adicionar(glfFundamentoLegalModel, glbDataBasePAODBC)

                If glbUFPrefeitura = "SC" Then

                    ' Links the legal text to the fundamento Id just generated.
                    glfTextoJuridicoModel.idFundamentoLegal = glfFundamentoLegalModel.Id

                    glfTextoJuridicoModel = glfTextoJuridicoServico.Adicionar(glfTextoJuridicoModel, glbDataBasePAODBC)

                    ' The TCE record is created only when some Dados Lei field has content;
                    ' otherwise nothing is written for it.
                    If funVerificaCamposPrenchidosAbaDadosLei() Then

                        glfScOrcamentoTceViewModel.IdFundamentoLegal = glfFundamentoLegalModel.Id

                        glfScOrcamentoTceViewModel = glfScOrcamentoTceServico.Adicionar(glfScOrcamentoTceViewModel, glbDataBasePAODBC)

                    End If

                    ' Uses the Id returned by the legal-text Adicionar, so publicity rows attach
                    ' to the new legal text.
                    If Not glfTextoJuridicoPublicidadeServico.Adicionar(glfTextoJuridicoModel.Id, glfTextoJuridicoPublicidadeModel, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico Publicidade.")

                    End If

                    If Not glfTextoJuridicoArquivoServico.Adicionar(glfTextoJuridicoModel.Id, glfTextoJuridicoArquivoModel, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico Arquivo.")

                    End If

                End If

                ' Becomes the log text prefix, for example "Inclusão: Número 12".
                glbServico = "Inclusão"

            Else

                ' Alteration path. Child records are added when their Id is 0 and updated
                ' otherwise.
                glfFundamentoLegalModel = glfFundamentoServico.Atualizar(glfFundamentoLegalModel, glbDataBasePAODBC)

                If glbUFPrefeitura = "SC" Then

                    ' An Id of 0 means no legal text exists yet for this fundamento, for example
                    ' one first saved under another UF.
                    If glfTextoJuridicoModel.Id = 0 Then

                        glfTextoJuridicoModel = glfTextoJuridicoServico.Adicionar(glfTextoJuridicoModel, glbDataBasePAODBC)

                    Else

                        If Not glfTextoJuridicoServico.Atualizar(glfTextoJuridicoModel, glbDataBasePAODBC) Then

                            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico.")

                        End If

                    End If

                    ' When the Dados Lei tab is empty, any stored TCE record for this fundamento
                    ' is removed instead. A failed removal rolls back and leaves the handler.
                    If funVerificaCamposPrenchidosAbaDadosLei() Then

                        If glfScOrcamentoTceViewModel.Id = 0 Then

                            glfScOrcamentoTceViewModel = glfScOrcamentoTceServico.Adicionar(glfScOrcamentoTceViewModel, glbDataBasePAODBC)

                        Else

                            If Not glfScOrcamentoTceServico.Atualizar(glfScOrcamentoTceViewModel, glbDataBasePAODBC) Then

                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações da Lei.")

                            End If

                        End If

                    Else

                        If Not glfScOrcamentoTceServico.Excluir(glfFundamentoLegalModel.Id, glbDataBasePAODBC) Then

                            sugRollback()

                            Exit Sub

                        End If

                    End If

                    ' Passes both the current and the originally loaded publicity lists so the
                    ' service can work out additions, changes and removals.
                    If Not glfTextoJuridicoPublicidadeServico.ControlaGravacao(glfTextoJuridicoModel.Id, glfTextoJuridicoPublicidadeModel, glfTextoJuridicoPublicidadeOriginalModel, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico.")

                    End If

                    ' File records are reconciled first. The physical removal of dropped files
                    ' follows in funExcluirArquivosDaLista.
                    If Not glfTextoJuridicoArquivoServico.ControlaGavacao(glfTextoJuridicoModel.Id, glfTextoJuridicoArquivoModel, glfTextoJuridicoArquivoOriginalModel, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico Arquivo.")

                    End If

                    If Not funExcluirArquivosDaLista(glfTextoJuridicoArquivoModel, glfTextoJuridicoArquivoOriginalModel) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar as informações do Texto Jurídico Arquivo.")

                    End If

                End If

                glbServico = "Alteração"

            End If

            '2.1 - Valida grupo de domínios do model para saber se o processo deve ou não ser continuado.
            'Em caso de erro mostra as mensagens para o usuário e aborta o processo.
            If Not glfFundamentoLegalModel.ValidationResult.IsValid Then

                'Retorna a msg de erro de dominio tratada "Erros" para o método de Tratamento de Erros
                TratamentoExcecoes.sugRepassaMensagemExcecao(glfFundamentoLegalModel.Erros)

            End If

            '3 - Persiste o objeto
            subInserirUnidadesGestorasRelacionadas(glfFundamentoLegalModel)

            '4 - Se tudo ok -> commita transação, senão -> Rollback
            glbFuncao = Me.Caption
            ' Val keeps the leading numeric part of the mask text, for example "0012" becomes 12.
            glbServico = glbServico & ": Número " & Val(msknrFundamentoLegal.Text)
            funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A")

            sugCommitTrans()

            ' The success message and the status flag below are reached only after a successful
            ' commit.
            SULibrary.modSULIB.supSMsgBox("Fundamento Legal salvo com sucesso.", 64)

            ' Set only on this success path; other code can read it to know a save completed.
            glfStatusProcesso = 1

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Either closes the form or clears it and returns focus to the number field for the
            ' next record.
            If glfFecharForm Then
                modFuncoesGerais.supFechaForm2(Me)

            Else

                SULibrary.modSULIB.supLimpaForm(Me)

                SULibrary.modSULIB.supVoltaCampo(Me.msknrFundamentoLegal)

            End If

        Catch excecao As Exception

            ' Rolls back everything started after sugBeginTrans, including the multi-user lock
            ' step.
            sugRollback()

            'Mostra mensagem padrão ao usuário
            modFuncoesMensagens.sugTrataMensagensSistema(excecao)

            ' Restores the button disabled before the transaction so the user can retry.
            Me.sbbButtonBar.ButtonEnabled("GRAVA") = True

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Função criada para verificar se houve preenchimento
    ''' de algum dos campos da aba Dados Lei
    ''' </summary>
    Private Function funVerificaCamposPrenchidosAbaDadosLei() As Boolean

        ' Returns True if any of the three fields has content. Only the protocol is trimmed. The
        ' result decides whether the TCE record is added/updated or deleted.
        If String.IsNullOrEmpty(Trim(txtnrProtocoloLegislativo)) AndAlso
           String.IsNullOrEmpty(mskdtEnvioLegislativo) AndAlso
           String.IsNullOrEmpty(mskdtDevolucaoLegislativo) Then

            Return False

        Else

            Return True

        End If

    End Function

    ''' <summary>
    ''' A current item is new when no original list exists or no original entry shares its
    ''' idArquivoAnexado. Only new items are registered and copied. Example: original ids {5,7},
    ''' current {5,9} → only 9 is processed. The current list must not be Nothing, since For Each
    ''' would throw.
    ''' </summary>
    Private Function funGravarArquivo(parcdUG As Short, parListaTextoJuridicoArquivoModel As List(Of TextoJuridicoArquivoViewModel), parListaTextoJuridicoArquivoOriginalModel As List(Of TextoJuridicoArquivoViewModel)) As Boolean

        ' Filled ByRef by funCopiaArquivo and passed on when the copy fails.
        Dim _mensagem As String
        Dim _visualizador As New TextoJuridicoArquivoViewModel

        For Each _itemTextoJuridicoArquivo In parListaTextoJuridicoArquivoModel

            If Not parListaTextoJuridicoArquivoOriginalModel Is Nothing Then

                ' Find returns Nothing when no original entry has the same attachment id, which
                ' marks the item as new.
                _visualizador = parListaTextoJuridicoArquivoOriginalModel.Find(Function(p) p.idArquivoAnexado = _itemTextoJuridicoArquivo.idArquivoAnexado)

            End If

            If parListaTextoJuridicoArquivoOriginalModel Is Nothing OrElse _visualizador Is Nothing Then

                Dim _srv As New AnexaDocumentoSRV()

                ' Registers the file before copying it. If registration fails, the copy is never
                ' attempted and the function returns False.
                If Not _srv.InsereArquivo(parcdUG, _itemTextoJuridicoArquivo.Nome, GARMETIX.Financeira.Dominio.enuFormulario.TextoJuridico, _itemTextoJuridicoArquivo.idArquivoAnexado) Then

                    Return False

                End If

                If Not funCopiaArquivo(parcdUG, _itemTextoJuridicoArquivo.Nome, _mensagem) Then

                    TratamentoExcecoes.sugRepassaMensagemExcecao(_mensagem)

                    Return False

                End If

            End If

        Next

        ' Also reached for an empty current list, when there is nothing to do.
        Return True

    End Function

    ''' <summary>
    ''' Mirror of funGravarArquivo. Any original entry whose attachment id is absent from the
    ''' current list is deleted. Example: original {5,7}, current {5,9} → 7 is deleted. A Nothing
    ''' current list deletes every original entry.
    ''' </summary>
    Private Function funExcluirArquivosDaLista(parListaTextoJuridicoArquivoModel As List(Of TextoJuridicoArquivoViewModel), parListaTextoJuridicoArquivoOriginalModel As List(Of TextoJuridicoArquivoViewModel)) As Boolean

        Dim _visualizador As New TextoJuridicoArquivoViewModel

        ' With no original list there is nothing to remove, and the result is True.
        If parListaTextoJuridicoArquivoOriginalModel IsNot Nothing Then

            For Each _textoJuridicoOriginal In parListaTextoJuridicoArquivoOriginalModel

                If Not parListaTextoJuridicoArquivoModel Is Nothing Then

                    _visualizador = parListaTextoJuridicoArquivoModel.Find(Function(p) p.idArquivoAnexado = _textoJuridicoOriginal.idArquivoAnexado)

                End If

                If parListaTextoJuridicoArquivoModel Is Nothing OrElse _visualizador Is Nothing Then

                    Dim _srv As New AnexaDocumentoSRV()

                    If Not _srv.ExcluiArquivo(_textoJuridicoOriginal.idArquivoAnexado) Then

                        Return False

                    End If

                End If

            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes every entry in the given list with no comparison and stops at the first failure. The
    ''' list must not be Nothing.
    ''' </summary>
    Private Function funExcluirArquivo(parListaTextoJuridicoArquivoOriginalModel As List(Of TextoJuridicoArquivoViewModel)) As Boolean

        For Each _textoJuridicoOriginal In parListaTextoJuridicoArquivoOriginalModel

            Dim _srv As New AnexaDocumentoSRV()

            If Not _srv.ExcluiArquivo(_textoJuridicoOriginal.idArquivoAnexado) Then

                Return False

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Copies a selected file into the directory configured for the UG and keeps the file name. Any
    ''' failure returns False, with a user message in parMensagem.
    ''' </summary>
    Public Function funCopiaArquivo(parcdUG As Short, parnmArquivo As String, ByRef parMensagem As String) As Boolean

        Dim _diretorioBase As String

        Dim _diretorio As String

        Dim _fso As New VB6FileSystemObject

        Dim _arquivo As String

        Try

            Dim cdUnidadeGestora = parcdUG

            Dim _unidadeGestoraModel = glfUnidadeGestoraservico.Obter(cdUnidadeGestora, glbDatabaseMvtoODBC, False, False)

            If _unidadeGestoraModel Is Nothing Then

                ' Format pads the code, for example 12 becomes "0012".
                parMensagem = "Unidade Gestora " & Format(cdUnidadeGestora, "0000") & " não cadastrada!"

                Return False

            End If

            ' For this institution type, a UG with centralized accounting looks up its directory
            ' under code 9999 instead of its own code.
            If glbTipoInstituicao = 1 AndAlso _unidadeGestoraModel.IdFormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.Centralizadora Then

                cdUnidadeGestora = 9999

            End If

            _diretorioBase = glfTextoJuridicoArquivoServico.ObterDiretorioGeracao(cdUnidadeGestora, glbDataBaseIAODBC)

            ' An empty path stops here, which also keeps the Mid call below from reading position
            ' 0.
            If _diretorioBase = "" Then

                parMensagem = "Não foi possível gravar o arquivo porque nenhum diretório está parametrizado para a Unidade Gestora '" + Format(cdUnidadeGestora, "0000") + "'. Para parametrizar acesse a funcionalidade: IA/Utilitários/Parâmetros/Itegração de Sistemas."

                Return False

            End If


            ' Drops one trailing backslash so the join below does not double it. Example:
            ' "C:\Docs\" becomes "C:\Docs".
            If Mid(_diretorioBase, VB6Methods.Len6(_diretorioBase), 1) = "\" Then

                _diretorioBase = Mid(_diretorioBase, 1, VB6Methods.Len6(_diretorioBase) - 1)

            End If

            ' Apostrophes are stripped from the source path. The destination is built from the
            ' cleaned base name and extension, for example "C:\tmp\lei 'a'.pdf" becomes
            ' "C:\Docs\lei a.pdf".
            _arquivo = Replace(parnmArquivo, "'", "")

            _diretorio = _diretorioBase & "\" & _fso.GetBaseName(_arquivo) & "." & _fso.GetExtensionName(_arquivo)

            ' An existing file with the same name is removed first (forced), so the copy replaces
            ' it.
            If _fso.FileExists(_diretorio) Then

                _fso.DeleteFile(_diretorio, True)

            End If


            ' Both paths are upper-cased; on Windows' case-insensitive file system they still name
            ' the same files.
            FileCopy(UCase(_arquivo), UCase(_diretorio))

            Return True

        Catch excecao As Exception

            ' VB runtime error 53 is file not found and 70 is permission denied. No Return runs
            ' here, so the function yields False, the Boolean default.
            Select Case Err.Number

                Case 53
                    parMensagem = "Não foi possível gravar o arquivo no caminho '" & _diretorioBase & "' porque o arquivo não foi localizado no diretório informado."

                Case 70
                    parMensagem = "Não foi possível gravar o arquivo no caminho '" & _diretorioBase & "' porque você não possui permissão para gravação de arquivos neste diretório."

                Case Else
                    parMensagem = "Não foi possível gravar o arquivo no caminho '" & _diretorioBase & "'. Mensagem técnica de erro: '" & Err.Description & "'."

            End Select

        End Try

    End Function


#Region "Imprime"

    ''' <summary>
    ''' The print button stays disabled while the report list is fetched and printed.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try
            modFuncoesGerais.sugProcessaEventos()

            sbbButtonBar.ButtonEnabled("Imprime") = False

            Dim _lista = glfFundamentoServico.ObterRelatorio(glbDataBasePAODBC)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An empty result only informs the user; nothing is printed.
            If _lista.Any() = False Then

                SULibrary.modSULIB.supSMsgBox("Não possui registros a serem impressos!", 64)

            Else

                ImprimeTabela(_lista)

            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            sbbButtonBar.ButtonEnabled("Imprime") = True

            ' The form is cleared after printing whether or not anything was printed.
            SULibrary.modSULIB.supLimpaForm(Me)

        Catch excecao As Exception

            Err.Raise(Err.Number, Err.Source, Err.Description)
            'Mostra mensagem padrão ao usuário
            modFuncoesMensagens.sugTrataMensagensSistema(excecao.Message)

            SULibrary.modSULIB.supLimpaForm(Me)

        End Try

    End Sub


#End Region


    ''' <summary>
    ''' Resetting glfFundamentoLegalModel to Nothing is what makes the next save an inclusion. The
    ''' other shared models and original lists are dropped too, so later comparisons start fresh.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfEmentaModel = Nothing
        glfFundamentoLegalModel = Nothing
        glfUnidadeGestoraModel = Nothing
        glfUnidadeGestoraVinculadaModel = Nothing
        glfTextoJuridicoModel = Nothing
        glfTextoJuridicoPublicidadeModel = Nothing
        glfTextoJuridicoArquivoModel = Nothing
        glfTextoJuridicoArquivoOriginalModel = Nothing

        glfScOrcamentoTceViewModel = Nothing

        ' Clears the fields managed by the shared default-fields helper before each control is
        ' reset below.
        glfFundamentoLegalCamposPadrao.subLimpaCampos()

        glfListaUnidadeGestora = Nothing

        glfBotaoConsultaFundamento = False

        glfPreenchendoCamposTela = False

        'Habilita Frames
        SubHabilitarFrames()

        'Habilita Campos da Tela
        mskdtFundamentoLegal.Enabled = True
        mskdtPublicacaoFundamentoLegal.Enabled = True

        msknrFundamentoLegal.Text = ""
        cboIdFundamentoLegal.ListIndex = 0
        mskCdEmenta.Clear()
        mskCdEmenta.Description = ""
        mskdtFundamentoLegal.Text = ""
        mskdtInicioVigencia.Text = ""
        mskdtTerminoVigencia.Text = ""
        mskDescricao.Text = ""
        chkUtilizaOutrasUnidades.Checked = False
        mskdtInicioVigencia.Enabled = True
        mskdtTerminoVigencia.Enabled = True
        mskNrDiarioOficial.Text = ""
        cboTipoCredito.ListIndex = 0
        cboTipoCredito.Enabled = True
        cboTipoLei.Enabled = False
        txtVlFundamento.Text = "0,00"
        chkUtilizaLimiteCredito.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkUtilizaLimiteCredito.Enabled = True
        txtNrLegislativo.Text = ""
        glfErroValidacaoDtCriacao = False

        txtVlCredito.Text = "0,00"

        'Habilitar os componentes que compões a Pagina PP
        fraDadosFundamento.Visible = True
        fraDadosFundamento.Enabled = True
        cboTipoCredito.Visible = True
        Label2.Visible = True
        txtVlFundamento.Visible = True

        mskdtPublicacaoFundamentoLegal.Clear()
        mskDtAnoContrato.Clear()
        txtNrContrato.Clear()

        'Bug 49916 - Visibilidade
        TabFundamentoLegal.TabVisible(3) = HabilitaContrato(Val(mskCdEmenta.Text))

        txtnrLei.Text = ""
        mskdtLei.Text = ""
        mskdtLei2.Text = ""


        glfArquivoSelecionado = ""
        txtnrProtocoloLegislativo.Text = ""
        mskdtEnvioLegislativo.Text = ""
        mskdtDevolucaoLegislativo.Text = ""

        ' Tabs 1 to 3 stay disabled until a record is loaded or filled in again.
        TabFundamentoLegal.TabEnabled(1) = False
        TabFundamentoLegal.TabEnabled(2) = False
        TabFundamentoLegal.TabEnabled(3) = False

        ' -1 leaves the nature combo with no selection.
        cboNaturezaTextoJuridico.ListIndex = -1

        chkControleInterno.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkIndicadorTextoOriginal.Value = VBRUN.CheckBoxConstants.vbUnchecked

        'Trata Buttonbar
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        sbbButtonBar.ButtonEnabled(BOTAO_RELACIONAMENTO_UGS) = False

        sbbButtonBar.ButtonEnabled("Seleciona Anexo") = False
        sbbButtonBar.ButtonEnabled("Visualiza Anexo") = False
        sbbButtonBar.ButtonEnabled("Exclui Anexo") = False

        mskcdUG.Enabled = True

        msknrFundamentoLegal.Enabled = True
        cboIdFundamentoLegal.Enabled = True
        cboIdFundamentoLegal.ListIndex = 0
        lblidFundamentoLegal.Enabled = True

        mskCdEmenta.Enabled = True
        mskCdEmenta.Visible = True
        lblLei.Visible = False
        cboTipoLei.Visible = False

        ' Only for state "PR" is the first law type preselected.
        If glbUFPrefeitura = "PR" Then

            cboTipoLei.ListIndex = 0

        End If

        'Limpa Combo de codigo de exclusão
        mskcdCodigoExclusao.Text = String.Empty

        'Trata as Descrições de codigos de exclusão
        mskcdCodigoExclusao.Description = String.Empty

        'Desabilita o Campo
        mskcdCodigoExclusao.Enabled = False

        'Desmarca o Visible
        mskcdCodigoExclusao.Visible = False

        ' Grids are emptied only if they have been created.
        If Not glfGridPublicidade Is Nothing Then

            glfGridPublicidade.Dados.DeleteAll()

            glfGridPublicidade.Atualiza()

        End If

        If Not glfGridArquivo Is Nothing Then

            glfGridArquivo.Dados.DeleteAll()

            glfGridArquivo.Atualiza()

        End If

        ' Receives 0, since the ementa field was just cleared.
        subAjustaComportamentosEspecificosEmenta(VB6VariantMethods.Val6(mskCdEmenta.Text))

        ' A permission of 9999 falls back to the UG of creation; any other value fills in that UG.
        funPreencheUG(If(glbPermissaoUG = 9999, glbCdUgCriacao, glbPermissaoUG))

        SULibrary.modSULIB.supVoltaCampo(Me.msknrFundamentoLegal)

    End Sub

    ''' <summary>
    ''' Routes custom buttons by their caption. Unknown names are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        Select Case name

            Case "Seleciona Anexo"

                Call ArquivoSeleciona()

            Case "Visualiza Anexo"

                ' Needs a loaded model with an attachment id; .Value on an empty Nullable throws
                ' InvalidOperationException.
                Call ArquivoVisualiza(glfFundamentoLegalModel.IdArquivoAnexado.Value, "")

            Case "Exclui Anexo"

                Call ArquivoExclui()

            Case BOTAO_RELACIONAMENTO_UGS

                subClickUtilizaOutrasUnidades()

            Case Else

                Exit Sub

        End Select

    End Sub

#End Region

#Region "Métodos"


    ''' <summary>
    ''' Runs only for combo value 11 and an unsaved record. The start date comes from the
    ''' publication date, or the fundamento date if that is empty. The end date is 31/12 of the
    ''' start year.
    ''' </summary>
    Private Sub subPreencheVigencia()
        If modFuncoes.fugRetornaValorCombo(cboIdFundamentoLegal) = 11 AndAlso glfFundamentoLegalModel Is Nothing Then

            If mskdtPublicacaoFundamentoLegal.Text <> "" Then

                Me.mskdtInicioVigencia.Text = mskdtPublicacaoFundamentoLegal.Text

            Else

                Me.mskdtInicioVigencia.Text = mskdtFundamentoLegal.Text

            End If

            ' Year parses the start date text, so an empty or invalid start date raises an
            ' exception here.
            Me.mskdtTerminoVigencia.Text = "31/12/" & Year(Me.mskdtInicioVigencia.Text)

        End If

    End Sub

    ''' <summary>
    ''' Compares the UGs stored in the database with those in the model. A stored UG counts as
    ''' removed when UtilizaEmOutrasUG is off or the UG is missing from the model list. Removal is
    ''' refused if that UG has movement. Example: stored {1,2}, model {1} → UG 2 is checked.
    ''' </summary>
    Private Function funValidaUnidadesGestorasRelacionadasComMovimento(parFundamentoLegalModel As FundamentoLegalViewModel, ByRef parMensagem As String) As Boolean

        parMensagem = ""

        ' A record not yet saved has no stored UGs to lose.
        If parFundamentoLegalModel.Id = 0 Then Return True

        Dim _listaRelacionadaOriginal = parFundamentoLegalModel.ListaUnidadeGestora

        ' Reloads from the database instead of using the model, because the model already holds
        ' the edited list.
        Dim _listaRelacionadaDB = glfFundamentoServico.Obter(parFundamentoLegalModel.Id, glbDataBasePAODBC).ListaUnidadeGestora

        If _listaRelacionadaDB.Count = 0 Then Return True

        For Each _item In _listaRelacionadaDB

            'Verifica se é para utilizar em outra Unidade Gestora e a unidade estiver na lista relacionada com o model passado, continua
            If parFundamentoLegalModel.UtilizaEmOutrasUG AndAlso _listaRelacionadaOriginal.Where(Function(p) p.CdUnidadeGestora = _item.CdUnidadeGestora).FirstOrDefault() IsNot Nothing Then

                Continue For

            End If

            'Se existir movimento para a UG retirada do relacionamento, não permite a gravação
            If glfMovimentoServico.ExisteMovimentoParaFundamentoLegalPorUG(_item.CdUnidadeGestora, parFundamentoLegalModel.Id, glbDatabaseMvtoODBC) Then

                ' Returns at the first blocked UG, so the message names only that one.
                parMensagem = "Não é possível retirar o relacionamento para a UG " & _item.CdUnidadeGestora & " pois existe movimento para a mesma."

                Return False

            End If

        Next

        Return True

    End Function

#End Region

End Class
