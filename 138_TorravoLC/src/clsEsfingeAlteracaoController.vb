''' <summary>
''' Drives the form where a user reviews field differences in records that were already transmitted
''' and chooses how to record the change, with a justification of up to 255 characters. Form_Load
''' reads Justificativas, which must be set beforehand, to fill the action grid, the
''' transmission-age label, the differences grid and a grid of later subjects loaded per record.
''' ExecutaEventos takes the chosen action's description and routes it to one of three paths: saving
''' plus cancelling the later subjects, finishing without those writes, or cancelling. Once the
''' finishing or cancelling path has run, _gravou makes CancelaGravacao and CancelaGravacaoTCE
''' return True without asking again.
''' </summary>
Public Class clsEsfingeAlteracaoController
    Inherits clsControllerBase(Of frmEsfingeAlteracao)

    Private _Justificativas As clsEsfingeJustificativaRepository.clsListaJustificativaAltera
    Private _diferencas As New clsEsfingeAlteracaoViewModel.clsListaDif
    Private _assuntosPosteriores As New clsEsfingeAlteracaoViewModel.clsListaAssuntoPosterior
    ''' <summary>
    ''' Set to True by FinalizaGravacao and by a confirmed CancelaGravacao, before the form is
    ''' unloaded; while True, both cancel functions return True at once.
    ''' </summary>
    Private _gravou As Boolean = False

    Public Property Justificativas As clsEsfingeJustificativaRepository.clsListaJustificativaAltera
        Get
            Return _Justificativas
        End Get
        Set(ByVal value As clsEsfingeJustificativaRepository.clsListaJustificativaAltera)
            _Justificativas = value
        End Set
    End Property

    Public Sub New(ByVal form As frmEsfingeAlteracao)
        MyBase.New(form, True)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()

        ' Any exception here, such as First or Min on an empty Justificativas list or an empty
        ' difference list, is shown by ExibeException, and the remaining setup steps are skipped.
        Try
            Screen.MousePointer = vbDefault
            Form.ucTextoExp.Inicializa("Justificativa", 255)
            InicializaGridAcoes()
            IdentificaDiasTransmissao()
            ConverteListaAlteracoes()
            CarregaAssuntosPosteriores()

            Form.sbbButtonBar.ButtonEnabled(clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.Cancela)) = Not Form.SuprimeCancela
            ' The title uses only the subject of the first difference of the first justification,
            ' so at least one justification with at least one difference is required here.
            Form.trgDif.InicializaGrid(_diferencas, , "Alterações identificadas - Assunto:" & clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoEventoFENRETEC(Justificativas.First.ListaDiferencas.First.Assunto))
            Form.trgAssuntos.InicializaGrid(_assuntosPosteriores, , "Assuntos posteriores já enviados")

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Sub

    Private Sub CarregaAssuntosPosteriores()
        Dim cronologiaAssunto As New clsFENRETEC_CronologiaAssunto
        Dim listaAssuntosPosteriores As New clsFENRETEC_RegistroEsfingeRepository.clsListaAssuntoTransmitidoPosterior
        For Each justificativa In Justificativas
            listaAssuntosPosteriores.AddRange(cronologiaAssunto.CarregaAssuntosPosteriores(justificativa.eventoTransmitido.IdRegistroEsfinge))
        Next

        For Each assuntosPosterior In listaAssuntosPosteriores
            _assuntosPosteriores.Add(New clsEsfingeAlteracaoViewModel.clsAssuntoPosterior With {
                                     .Assunto = assuntosPosterior.TipoAssuntoDescricao,
                                     .DataHoraTransmissao = assuntosPosterior.DataHoraTransmissao,
                                     .Usuario = assuntosPosterior.Usuario,
                                     .InfoComplementar = assuntosPosterior.InformacoesComplementares,
                                     .IdRegistroEsfinge = assuntosPosterior.IdRegistroEsfinge,
                                     .CodigoRegistroInfo = assuntosPosterior.CodigoRegistroInfo})
        Next
    End Sub

    Friend Sub ExecutaEventos(ByVal name As String)
        ' name is compared with the enum descriptions from BuscaDescricao, the same texts given to
        ' the action grid and the button bar; a name that matches none of them does nothing.
        Select Case name
            Case clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.Confirma)
                ValidaJustificativa()
                GravaOcorrencias()
                FinalizaGravacao()

            ' This path writes nothing itself; it only clears the form's cancel flag and closes
            ' the form as a finished save.
            Case clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.ConfirmaSemTransmissao)
                Form.CancelaGravacao = False
                FinalizaGravacao()

            Case clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.Cancela)
                CancelaGravacao()
        End Select
    End Sub

    Private Sub ValidaJustificativa()
        If Not supCampoPreenchido(Form.ucTextoExp.mskTexto) Then LancaSilentAbort()
    End Sub

    Private Sub GravaOcorrencias()
        ' Both writes run in one Surround call with the same justification text; the second covers
        ' every row shown in the later-subjects grid.
        clsTransactionCtrl.Surround(Sub()
                                        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaAlteracao(Justificativas, Form.ucTextoExp.Text)
                                        clsFENRETEC_RegistroEsfingeService.GravaCancelamentosPosteriores(_assuntosPosteriores, Form.ucTextoExp.Text)
                                    End Sub)
    End Sub

    Private Sub FinalizaGravacao()
        'Limpa variável de cancelaçao para permitir prosseguir fluxo do programa
        Form.CancelaGravacao = False
        _gravou = True
        Unload6(Form)
    End Sub

    ''' <summary>
    ''' Only asks and reports the answer; unlike CancelaGravacao, it changes no flag and does not
    ''' close the form. It returns True when the record was already saved.
    ''' </summary>
    Public Function CancelaGravacaoTCE() As Boolean
        'Se já foi gravado retorna True;
        If _gravou Then Return True
        'Se pergunta não for respondida positivamente 
        If Not clsMsg.Pergunta("Não será gravado o registro de alteração para prestação de contas. Confirma?") Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns False and leaves the form open when the question is declined; otherwise it sets the
    ''' form's cancel flag to True, the opposite of FinalizaGravacao, and closes the form.
    ''' </summary>
    Public Function CancelaGravacao() As Boolean
        'Se já foi gravado retorna True;
        If _gravou Then Return True
        If Not clsMsg.Pergunta("Confirma o cancelamento da gravação?") Then
            Return False
        End If
        _gravou = True
        Form.CancelaGravacao = True
        Unload6(Form)
        Return True
    End Function

    Private Sub IdentificaDiasTransmissao()
        ' The lowest IdRegistroEsfingeOcorre among the justifications picks the record whose
        ' transmission date is shown.
        Dim Data = clsFENRETEC_RegistroEsfingeRepository.RetornaDataTransmissao(Justificativas.Min(Function(x) x.eventoTransmitido.IdRegistroEsfingeOcorre))
        If Data = Nothing Then
            Form.lblDias.Caption = String.Empty
        Else
            ' DateDiff by day counts date boundaries, not full 24-hour spans: a transmission at
            ' 23:00 yesterday, read at 01:00 today, shows 1 day.
            Form.lblDias.Caption = $"A transmissão ocorreu há {DateDiff(DateInterval.Day, Data, Now)} dia(s) - {clsString.FmtDataHoraMin(Data)}."
        End If
    End Sub

    Private Sub InicializaGridAcoes()
        Dim acoes As New List(Of clsEsfingeAlteracaoViewModel.clsAcao)
        acoes.Add(New clsEsfingeAlteracaoViewModel.clsAcao(clsEsfingeAlteracaoViewModel.enuAcao.Confirma, clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.Confirma),
                                                           "Grava as alterações e gera o cancelamento dos dados já transmitidos para um novo envio com os dados alterados"))

        acoes.Add(New clsEsfingeAlteracaoViewModel.clsAcao(clsEsfingeAlteracaoViewModel.enuAcao.ConfirmaSemTransmissao, clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.ConfirmaSemTransmissao),
                                                           "Grava as alterações apenas no LC, sem gerar o cancelamento do que já foi transmitido ao TCE/SC"))

        If Not Form.SuprimeCancela Then
            acoes.Add(New clsEsfingeAlteracaoViewModel.clsAcao(clsEsfingeAlteracaoViewModel.enuAcao.Cancela, clsEnumValueUtils.BuscaDescricao(clsEsfingeAlteracaoViewModel.enuAcao.Cancela), "Desfaz as alterações"))
        End If

        Dim infoColunas As New List(Of clsASInfoColuna)
        Dim infoColuna As New clsASInfoColuna("Acao")
        infoColuna.Imagens.Add(New clsASImagemColuna(1, Global.[AS].Comum.My.Resources.Resources.ok16))
        infoColuna.Imagens.Add(New clsASImagemColuna(2, Global.[AS].Comum.My.Resources.Resources.okW16))
        infoColuna.Imagens.Add(New clsASImagemColuna(3, Global.[AS].Comum.My.Resources.Resources.cancel16))
        infoColunas.Add(infoColuna)

        Form.trgAcoes.InicializaGrid(acoes, , , , infoColunas)
    End Sub

    Private Sub ConverteListaAlteracoes()
        'Pelas características de Justificativas resta apenas um objeto;
        For Each justificativa As clsEsfingeJustificativaRepository.clsJustificativaAltera In Justificativas
            ' The second OrderBy re-sorts the whole sequence by Ordem, and because OrderBy is
            ' stable, rows with equal Ordem keep their Tabela order. For example, (Ordem 2, Tabela
            ' 5), (Ordem 1, Tabela 7) and (Ordem 2, Tabela 3) come out as 1/7, then 2/3, then 2/5.
            For Each Dif As clsFENRETEC_DiferencaArquivo In justificativa.ListaDiferencas.OrderBy(Function(x) x.Tabela).OrderBy(Function(x) x.Ordem)
                ' Both values are turned into text with ToString, so a Nothing value raises an
                ' exception, which the handler in Form_Load catches.
                _diferencas.Add(New clsEsfingeAlteracaoViewModel.clsDif(clsFENRETEC_AssuntoRepository.RetornaDescricaoAssunto(Dif.Assunto), clsEnumValueUtils.BuscaDescricao(Dif.Tabela), Dif.Campo, Dif.ValorOriginal.ToString, Dif.ValorAlterado.ToString))
            Next
        Next

    End Sub
End Class
