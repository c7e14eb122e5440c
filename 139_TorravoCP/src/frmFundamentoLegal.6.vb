' Code behind a modal registration form for legal-basis records: it opens the form for one record,
' fills its type combos and sets up two editable grids, one for publication entries and one for
' attached files. The opener first clears the form and stores the record's number, unit code,
' summary code, id, creation date and query flag in form fields. It then looks up the management
' unit and only loads and shows the form modally when that unit exists. A separate routine runs
' after the record is saved and rewrites which other management units the record is linked to. The
' two grid builders share one pattern: declare columns, apply their settings, build the grid, then
' attach a picture value list to one column.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class frmFundamentoLegal
    Inherits SUControls.SUForm


    '' ----------------------------- << Campos do Formulario>>  -----------------------------Page_0009revfundamentolegalGeral



#Region " Propriedades dos Campos dos Formularios "

#End Region





#Region " Variaveis para GridView "


#End Region
#Region " Funções de Controle "
    ''' <summary>
    ''' Keeps the record's links to other management units in step with the model. When
    ''' UtilizaEmOutrasUG is set, the links are replaced: for an existing record (Id &gt; 0) all
    ''' current links are removed before ListaUnidadeGestora is added back. For a new record the id
    ''' is looked up again by number, type, summary code and creation date, so the record must
    ''' already be stored under those values. When the flag is off, every link for the record's Id
    ''' is removed. Any exception raised along the way goes to the same handler as a validation
    ''' failure.
    ''' </summary>
    Private Sub subInserirUnidadesGestorasRelacionadas(parFundamentoLegalModel As FundamentoLegalViewModel)

        Dim erro As String
        Try
            ' The validation result only hands the message to the exception helper. Execution
            ' reaches the link update unless that helper raises, in which case the Catch below
            ' receives it.
            If Not (funValidaUnidadesGestorasRelacionadasComMovimento(parFundamentoLegalModel, erro)) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(erro)
            End If

            If parFundamentoLegalModel.UtilizaEmOutrasUG Then

                Dim UnidadesGestoras As ICollection(Of UnidadeGestoraViewModel) = parFundamentoLegalModel.ListaUnidadeGestora
                Dim idFundamento As Integer
                ' Removing before adding keeps the stored set equal to the list in the model.
                ' Without the removal, units dropped from the list would stay linked and units
                ' still on the list could be added twice.
                If parFundamentoLegalModel.Id > 0 Then 'Se existir Id
                    glfFundamentoServico.RemoverUnidadesGestorasRelacionadas(parFundamentoLegalModel.Id, glbDataBasePAODBC)
                    idFundamento = parFundamentoLegalModel.Id
                Else
                    ' If the lookup returns Nothing, reading .Id raises a NullReferenceException,
                    ' and the Catch handles it. No units are added in that case.
                    idFundamento = glfFundamentoServico.Obter(parFundamentoLegalModel.NrFundamentoLegal, parFundamentoLegalModel.Tipo, parFundamentoLegalModel.Ementa.CdEmenta, parFundamentoLegalModel.DtCriacao, glbDataBasePAODBC).Id
                End If
                ' The whole ListaUnidadeGestora collection is sent in one call. An empty
                ' collection leaves the record with no links at all, because the removal above has
                ' already run.
                glfFundamentoServico.AdicionarUnidadeGestora(idFundamento, UnidadesGestoras, glbDataBasePAODBC)
            Else
                ' This runs even when Id is 0. It passes that id to the removal without checking
                ' it.
                glfFundamentoServico.RemoverUnidadesGestorasRelacionadas(parFundamentoLegalModel.Id, glbDataBasePAODBC)

            End If
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Entry point that prepares and opens the form for one legal-basis record. The status is
    ''' always set to Cadastrando here, whatever is passed in parConsultandoFundamento; that flag is
    ''' only stored. The form is shown modally (Show with style 1), so this call blocks until the
    ''' form closes. If the unit code is not found, the form is never loaded and the caller gets
    ''' control back at once.
    ''' </summary>
    Sub sugPreencheFundamentoLegal(ByVal parNrFundamento As String, ByVal parCdUG As String, ByVal parcdEmenta As String, ByVal paridFundamentoLegal As Integer, pardtCriacao As Date, parConsultandoFundamento As Boolean)

        ' The form is cleared first, so values left from an earlier use cannot leak into this
        ' record. The field assignments below then are the only state carried in.
        supLimpaForm(Me)
        Me.glfPrimeiraVez = 0
        Me.glfFecharForm = True
        Me.glfNrfundamento = parNrFundamento
        Me.glfUnidadeGestora = parCdUG
        Me.glfStatusProcesso = enuStatusPAO.Cadastrando
        Me.glfcdEmenta = parcdEmenta
        Me.glfidFundamentoLegal = paridFundamentoLegal
        Me.glfConsultandoFundamento = parConsultandoFundamento
        Me.glfdtCriacao = pardtCriacao


        ' parCdUG arrives as a String and is converted implicitly to the Integer parameter. For
        ' example "12" becomes 12 and is shown as "0012"; text that is not a number raises a
        ' conversion error here.
        If funPreencheUG(parCdUG) Then
            ' glfEmExecucao is set before Load6 and Show. That way it, and every field assigned
            ' above, is already in place when the form's load code runs.
            glfEmExecucao = True
            VBLibrary.VB6Methods.Load6(Me)
            MyBase.Show(1, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Clear runs first, so calling this again rebuilds the same three items instead of appending
    ''' duplicates. Each visible label is the enum's description, and ItemData at NewIndex holds the
    ''' matching enum value. The selected value is therefore read back from ItemData, not from the
    ''' text.
    ''' </summary>
    Private Sub PreencherComboTipoCredito()
        cboTipoCredito.Clear()
        cboTipoCredito.AddItem(EnumHelper.GetEnumDescription(TipoCreditoEnum.Contratual))
        cboTipoCredito.ItemData(cboTipoCredito.NewIndex) = TipoCreditoEnum.Contratual
        cboTipoCredito.AddItem(EnumHelper.GetEnumDescription(TipoCreditoEnum.Nao_Contratual))
        cboTipoCredito.ItemData(cboTipoCredito.NewIndex) = TipoCreditoEnum.Nao_Contratual
        cboTipoCredito.AddItem(EnumHelper.GetEnumDescription(TipoCreditoEnum.Outros))
        cboTipoCredito.ItemData(cboTipoCredito.NewIndex) = TipoCreditoEnum.Outros
        ' Selecting index 0 makes Contratual the default, since it is the first item added.
        cboTipoCredito.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Adds each nature of legal text with its description as the label and its enum value as the
    ''' stored data. The order of the calls is the order the user sees. There is no Clear here, so
    ''' the combo must be empty before this runs or the items appear twice.
    ''' </summary>
    Private Sub PreencherComboNaturezaTextoJuridico()
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Portaria_Conegp), NaturezaTextoJuridicoEnum.Portaria_Conegp)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Decreto), NaturezaTextoJuridicoEnum.Decreto)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Medida_Provisoria), NaturezaTextoJuridicoEnum.Medida_Provisoria)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Portaria_Seawei), NaturezaTextoJuridicoEnum.Portaria_Seawei)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Tratado_Convencao_Ato_Internacional), NaturezaTextoJuridicoEnum.Tratado_Convencao_Ato_Internacional)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Portaria), NaturezaTextoJuridicoEnum.Portaria)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Ordem_de_Servico), NaturezaTextoJuridicoEnum.Ordem_de_Servico)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Portaria_Interministerial), NaturezaTextoJuridicoEnum.Portaria_Interministerial)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Projeto_de_Lei), NaturezaTextoJuridicoEnum.Projeto_de_Lei)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Lei), NaturezaTextoJuridicoEnum.Lei)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Ato_do_Presidente_da_Camara_dos_Deputados), NaturezaTextoJuridicoEnum.Ato_do_Presidente_da_Camara_dos_Deputados)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Resolucao_do_Senado_Federal), NaturezaTextoJuridicoEnum.Resolucao_do_Senado_Federal)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Resolucao_da_Camara_dos_Deputados), NaturezaTextoJuridicoEnum.Resolucao_da_Camara_dos_Deputados)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Instrucao_Normativa_do_Tribunal_de_Contas_da_Uniao), NaturezaTextoJuridicoEnum.Instrucao_Normativa_do_Tribunal_de_Contas_da_Uniao)
        sugInsereRegistroCombo(cboNaturezaTextoJuridico, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoEnum.Outros), NaturezaTextoJuridicoEnum.Outros)
    End Sub

#End Region
    ' --- |Controle dos Campos para Grids [2015/10/23]
#Region " Campos para Grid "
    '' -----------------------------<< Campos para Grid >>-------------------------------

    Private Sub subCriaGridPublicidade()
        ' The current helper is passed in and replaced by the one returned. That ensures each call
        ' starts from a fresh column set rather than adding columns to an old one.
        glfGridPublicidade = fugLiberaCriaGridData(glfGridPublicidade)

        With glfGridPublicidade
            .Grid = trgPublicidade
            .PermiteExcluirRegistros = True
            .PermiteInserirRegistros = True
            .ExcluirLinhaVaziaAoSair = True
            .Editavel = True

            ' The column order set here is the grid's column order. id and idTextoJuridico are set
            ' below to be hidden and read-only, so each row still carries its keys without the
            ' user seeing or changing them.
            .AdicionaColuna("id", enuGridColumnType.Padrao, "")
            .AdicionaColuna("idTextoJuridico", enuGridColumnType.Padrao, "")
            .AdicionaColuna("nrSequencial", enuGridColumnType.Padrao, "Seq")
            .AdicionaColuna("dtPublicacao", enuGridColumnType.Data, "Data de Publicação")
            .AdicionaColuna("tpMeioComunicacao", enuGridColumnType.tipoCombo, "Tipo de Meio de Comunicação")
            .AdicionaColuna("nmVeiculoComunicacao", enuGridColumnType.Alfa, "Veículo de Comunicação")
            .AdicionaColuna("Url", enuGridColumnType.Padrao, "Url")

            .ColunaPorNome("id").Tamanho = 10
            .ColunaPorNome("id").Editavel = False
            .ColunaPorNome("id").Visivel = False

            .ColunaPorNome("idTextoJuridico").Tamanho = 10
            .ColunaPorNome("idTextoJuridico").Editavel = False
            .ColunaPorNome("idTextoJuridico").Visivel = False

            .ColunaPorNome("nrSequencial").Tamanho = 5
            .ColunaPorNome("nrSequencial").AlinhamentoConteudo = SUControls.SUGridAlignment.Right
            .ColunaPorNome("nrSequencial").Editavel = True
            .ColunaPorNome("nrSequencial").Visivel = True
            ' The "####0" mask limits the sequence to digits, at most five. The column is also
            ' mandatory, so a row cannot be kept without it.
            .ColunaPorNome("nrSequencial").Mascara = "####0"
            .ColunaPorNome("nrSequencial").Obrigatorio = True

            .ColunaPorNome("dtPublicacao").Tamanho = 18
            .ColunaPorNome("dtPublicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .ColunaPorNome("dtPublicacao").Editavel = True
            .ColunaPorNome("dtPublicacao").Visivel = True
            ' The date is entered as day/month/year. Combined with Obrigatorio, a row needs a
            ' publication date before it is accepted.
            .ColunaPorNome("dtPublicacao").Mascara = "DD/MM/YYYY"
            .ColunaPorNome("dtPublicacao").Obrigatorio = True

            .ColunaPorNome("tpMeioComunicacao").Tamanho = 30
            .ColunaPorNome("tpMeioComunicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .ColunaPorNome("tpMeioComunicacao").Editavel = True
            .ColunaPorNome("tpMeioComunicacao").Visivel = True
            .ColunaPorNome("tpMeioComunicacao").Obrigatorio = True

            .ColunaPorNome("nmVeiculoComunicacao").Tamanho = 50
            .ColunaPorNome("nmVeiculoComunicacao").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .ColunaPorNome("nmVeiculoComunicacao").Editavel = True
            .ColunaPorNome("nmVeiculoComunicacao").Visivel = True
            .ColunaPorNome("nmVeiculoComunicacao").Largura = 25
            .ColunaPorNome("nmVeiculoComunicacao").Obrigatorio = True

            ' Each item stores a fixed number from 1 to 13 and shows the enum's description. The
            ' cell therefore keeps the number, for example 3 for the Diario_Oficial_da_Uniao
            ' description. Reordering or renumbering these lines changes what stored values mean.
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(1, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Boletim_de_Controle_de_Movimentacao))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(2, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Canais_Comunicacao_Segepbr))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(3, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Diario_Oficial_da_Uniao))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(4, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Imprensa_Nacional))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(5, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Imprensa_Oficial))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(6, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Midia_Impressa))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(7, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Midia_Televisiva))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(8, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Midia_Eletronica))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(9, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Midia_Radiofonica))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(10, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Site_de_Internet_da_UG))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(11, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Publicacao_em_Veiculo_de_Comunicacao_Privada))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(12, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Quadro_de_avisos_em_local_de_ampla_visibilidade_na_sede_da_UG))
            .ColunaPorNome("tpMeioComunicacao").AdicionaItemCombo(13, EnumHelper.GetEnumDescription(TipoMeioComunicacaoTextoJuridicoPublicidadeEnum.Quadro_de_avisos_em_local_de_ampla_visibilidade_nas_dependencias_do_orgao_central_Min_Ciencia_Tecnologia))

            ' Only size and alignment are set for Url. Unlike the other visible columns, it is not
            ' marked mandatory and has no mask.
            .ColunaPorNome("Url").Tamanho = 5
            .ColunaPorNome("Url").AlinhamentoConteudo = SUControls.SUGridAlignment.Center
        End With

        ' MontaGrid must run after every column and combo setting above, since the grid is built
        ' from them. The value list setup below also needs the column index that exists only after
        ' this point.
        glfGridPublicidade.MontaGrid()


        ' The Url column gets a value list whose entry 1 pairs data "0" with the picture of
        ' ImageList1 item 2. VListDefault makes that entry the default. The column index is looked
        ' up by name, so adding or moving columns does not break this.
        trgPublicidade.VListColumn = glfGridPublicidade.IndiceColuna("Url")
        trgPublicidade.VListStyle = 16
        trgPublicidade.VListDefault = 1

        trgPublicidade.VListData(1) = "0"

        trgPublicidade.VListPicture(1) = ImageList1.ListImages.Item(2).Picture

    End Sub

    ''' <summary>
    ''' Builds the attached-files grid in the same way as the publication grid. Rows hold a file
    ''' name, a nature code and a hidden attachment id, plus a column that gets a picture value
    ''' list.
    ''' </summary>
    Private Sub subCriaGridArquivo()
        ' The previous helper is replaced, as in the publication grid, so columns are never
        ' declared twice on the same helper.
        glfGridArquivo = fugLiberaCriaGridData(glfGridArquivo)

        With glfGridArquivo
            .Grid = trgArquivo
            .PermiteExcluirRegistros = True
            .PermiteInserirRegistros = True
            .ExcluirLinhaVaziaAoSair = True
            .Editavel = True

            .AdicionaColuna("id", enuGridColumnType.Padrao, "")
            .AdicionaColuna("idTextoJuridico", enuGridColumnType.Padrao, "")
            .AdicionaColuna("nmArquivo", enuGridColumnType.Alfa, "Arquivo")
            .AdicionaColuna("tpNatureza", enuGridColumnType.tipoCombo, "Natureza do Arquivo")
            .AdicionaColuna("idVisualizaArquivo", enuGridColumnType.Padrao, "Visualiza")
            .AdicionaColuna("idArquivoAnexado", enuGridColumnType.Padrao, "")

            .ColunaPorNome("id").Tamanho = 10
            .ColunaPorNome("id").Editavel = False
            .ColunaPorNome("id").Visivel = False

            .ColunaPorNome("idTextoJuridico").Tamanho = 10
            .ColunaPorNome("idTextoJuridico").Editavel = False
            .ColunaPorNome("idTextoJuridico").Visivel = False

            .ColunaPorNome("nmArquivo").Tamanho = 100
            .ColunaPorNome("nmArquivo").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .ColunaPorNome("nmArquivo").Editavel = True
            .ColunaPorNome("nmArquivo").Visivel = True
            .ColunaPorNome("nmArquivo").Largura = 25
            .ColunaPorNome("nmArquivo").Obrigatorio = True
            ' nmArquivo shows a lookup button, and it is mandatory, so every row must name a file.
            .ColunaPorNome("nmArquivo").ExibirBotaoConsulta = True

            .ColunaPorNome("tpNatureza").Tamanho = 60
            .ColunaPorNome("tpNatureza").AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .ColunaPorNome("tpNatureza").Editavel = True
            .ColunaPorNome("tpNatureza").Visivel = True
            .ColunaPorNome("tpNatureza").Obrigatorio = True

            .ColunaPorNome("idVisualizaArquivo").Tamanho = 8
            .ColunaPorNome("idVisualizaArquivo").AlinhamentoConteudo = SUControls.SUGridAlignment.Center

            ' The nature codes are not consecutive (7 to 10, 14, 16 to 30, then 99 for Outros).
            ' The number passed is what the cell stores, while the description is what the user
            ' sees.
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(7, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Certidao_de_publicacao_digital))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(8, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Certificado_de_Assinatura_Digital))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(9, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Commit_de_Inclusao_da_Historia_do_Usuario_de_Atualizacao_na_Pauta_da_CFC))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(10, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.FICHA_DE_INFORMACAO))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(14, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.OFICIO_CIRCULAR_AO_CONSELHO_DE_AUTORIDADES))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(16, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Parecer))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(17, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Parecer_legal))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(18, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Portaria_de_Aprovacao_Simplificada))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(19, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Relatorio))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(20, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Certidao_de_Ratificacao))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(21, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Alteracao_da_Programacao_Orcamentaria_do_Tesouro_Nacional))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(22, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Aviso_do_MinisterioRelator))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(23, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Nota_Tecnica))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(24, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Nota_Tecnica_conjunto))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(25, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Oficio_Expediente_Avos))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(26, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Parecer_de_execucao_financeira))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(27, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Parecer_de_execucao_orcamentaria))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(28, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Parecer_juridico))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(29, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Prenchimento_do_Formulario))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(30, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Termo_de_Solicitacao))
            .ColunaPorNome("tpNatureza").AdicionaItemCombo(99, EnumHelper.GetEnumDescription(NaturezaTextoJuridicoArquivoEnum.Outros))

            ' idArquivoAnexado is hidden and read-only, like the two key columns. It travels with
            ' the row without being shown.
            .ColunaPorNome("idArquivoAnexado").Tamanho = 10
            .ColunaPorNome("idArquivoAnexado").Editavel = False
            .ColunaPorNome("idArquivoAnexado").Visivel = False

        End With

        glfGridArquivo.MontaGrid()
        ' Unlike the publication grid, this one is refreshed with Atualiza right after MontaGrid.
        glfGridArquivo.Atualiza()

        ' Same value-list setup as the publication grid, but on idVisualizaArquivo and with
        ' ImageList1 item 1. Entry 1, data "0", is the default shown in that column.
        trgArquivo.VListColumn = glfGridArquivo.IndiceColuna("idVisualizaArquivo")
        trgArquivo.VListStyle = 16
        trgArquivo.VListDefault = 1

        trgArquivo.VListData(1) = "0"

        trgArquivo.VListPicture(1) = ImageList1.ListImages.Item(1).Picture

    End Sub

#End Region

    ''' <summary>
    ''' Looks up the management unit through a new UnidadeGestoraServico, using the movement
    ''' database. The third argument is True only when idFormaContabilizacao is 1. When the unit is
    ''' found, it fills the unit field and returns True. Otherwise it warns the user, sends focus
    ''' back to mskcdUG and returns False, and the caller then skips loading the form.
    ''' </summary>
    Private Function funPreencheUG(ByVal parCdUG As Integer) As Boolean
        Dim valido As Boolean

        Dim unidadeGestoraModel = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False).Obter(parCdUG, glbDatabaseMvtoODBC, glbParametroDTO.idFormaContabilizacao = 1, False)

        If unidadeGestoraModel Is Nothing Then ' Não existe e não permite manutenção
            supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Information)
            supVoltaCampo(mskcdUG)
            valido = False
        Else
            ' The code is shown with four digits, so 7 becomes "0007". The unit's name goes into
            ' the field's Description.
            mskcdUG.Text = Format(parCdUG, "0000")
            mskcdUG.Description = unidadeGestoraModel.DsUnidadeGestora
            ' The unit field can be edited only when idFormaContabilizacao is 1, the same
            ' condition passed to Obter. In any other mode the unit stays fixed to the one passed
            ' in.
            mskcdUG.Enabled = (glbParametroDTO.idFormaContabilizacao = 1)
            valido = True
        End If

        Return valido

    End Function


End Class
