' Fills a caller-supplied Collection with the filter-field definitions that clsFiltro offers, one
' clsFiltroCampo per selectable field. Most entries are built inline. Each sets the same group of
' properties: id, column names, caption, short label, lookup routine name, comparison operator and
' delimiters, display mask and zero flag. Each is then appended under its caption dsCampo as the
' Collection key. The remaining entries go through SubInserirFiltro overloads, some fed by the FM
' or CP CampoFiltroFactory.Obter with the glbDataBase ODBC globals. Which entries appear depends
' on globals read at call time (glbExercicio, glbUFPrefeitura, glbUsaAudesp,
' glbidUtilizaAplicacao), fugHabilitaConvenio and the complement-of-source service. Option Strict
' Off lets IIf's Object result be assigned to NmConsulta without an explicit conversion.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao


Partial Public Class clsFiltro
	Implements IDisposable

#Region "Métodos Públicos"


#Region "Métodos privados"

    ''' <summary>
    ''' Appends the filter catalogue to parListaCampos in the exact order the statements run,
    ''' because Collection.Add with no Before or After puts each item at the end. parListaCampos
    ''' must already exist, since the first Add would otherwise raise a NullReferenceException.
    ''' Collection keys are unique and compared without regard to case. Running the method twice on
    ''' the same collection therefore raises an ArgumentException at the first Add, because the key
    ''' "Órgao Concessor" is already present.
    ''' </summary>
    Private Sub subIncluiFiltrosDisponiveisContainer(ByVal parListaCampos As Collection, _
                                                     ByVal parCamposPesquisa As SULibrary.clsContainer)

        ' parCamposPesquisa acts only as a gate in this method. When it is Nothing the method
        ' returns before touching parListaCampos, so the caller's list stays exactly as it was.
        If parCamposPesquisa Is Nothing Then Exit Sub

        ' Built once up front and consulted only near the end, through
        ' IComplementoFonteServico.UtilizaTipoTransferenciaDespesa, to decide whether the
        ' cdTipoCredito entry is added.
        Dim svcCFS As New ComplementoFonteServico(False)
        ' One variable is reused for every inline entry, but each block assigns a New
        ' clsFiltroCampo before setting properties. Each Add therefore stores its own object.
        ' Dropping a New would make later blocks overwrite an object already placed in the
        ' collection, and that entry would carry the later block's values.
        Dim lstrCF As clsFiltroCampo

        'Campos referentes ao Novo Empenho
        lstrCF = New clsFiltroCampo()
        ' Template followed by the inline blocks. idCampo identifies the field and nmCampo and
        ' NmCampoFormatado give the column names. dsCampo is the caption and also the Collection
        ' key, and SgCampo is the short label. NmConsulta names the lookup routine, IdArgumento
        ' and IdFimArgumento hold the operator text and closing delimiter, and DsFormato is the
        ' mask. Here the operator is a bare "=" with no quote, so the value stays unquoted.
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdOrgaoConcessor
            .nmCampo = "cdOrgaoConcessor"
            .NmCampoFormatado = "cdOrgaoConcessor"
            .dsCampo = "Órgao Concessor"
            .SgCampo = "OrgaoConcessor"
            .NmConsulta = "funConsultaOrgaoConcRec_LOA"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        ' Key is the caption, so a new inline entry needs a caption not already used as a key,
        ' ignoring case. Otherwise Add raises an ArgumentException and every entry after this
        ' point is skipped.
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        lstrCF = New clsFiltroCampo()
        ' Shares the lookup routine funConsultaOrgaoConcRec_LOA with the concessor entry above.
        ' Only the id, column name, caption and label tell the two apart. The operator text here
        ' carries a leading space (" =") while the concessor entry uses "=", and both spellings
        ' recur throughout the method.
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdOrgaoRecebedor
            .nmCampo = "cdOrgaoRecebedor"
            .NmCampoFormatado = "cdOrgaoRecebedor"
            .dsCampo = "Órgão Recebedor"
            .SgCampo = "OrgaoRecebedor"
            .NmConsulta = "funConsultaOrgaoConcRec_LOA"
            .IdArgumento = " ="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' Transfer code. Read as a numeric format pattern, "####0" shows at least one digit and
        ' never pads, so 42 stays "42".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdTransferenciaFinanceira
            .nmCampo = "cdTransferenciaFinanceira"
            .NmCampoFormatado = "cdTransferenciaFinanceira"
            .dsCampo = "Código da Transferência"
            .SgCampo = "CodigoTransferenciaFinanceira"
            .NmConsulta = "funConsultaTransferenciaFinanceira"
            .IdArgumento = " ="
            .IdFimArgumento = ""
            .DsFormato = "####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' The three UG entries (concessora, recebedora, devedora) differ only in id, column,
        ' caption, label and lookup. Read as a numeric format pattern, "0000" pads to four digits,
        ' so 7 is shown as "0007".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdUGConcessora
            .nmCampo = "cdUGConcessora"
            .NmCampoFormatado = "cdUGConcessora"
            .dsCampo = "UG Concessora"
            .SgCampo = "UGConcessora"
            .NmConsulta = "funConsultaUGConcessora"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdUGRecebedora
            .nmCampo = "cdUGRecebedora"
            .NmCampoFormatado = "cdUGRecebedora"
            .dsCampo = "UG Recebedora"
            .SgCampo = "UGRecebedora"
            .NmConsulta = "funConsultaUGRecebedora"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Last of the inline UG trio. The factory-built cdDespesaUGRecebedora entry is inserted
        ' right after it, so in the list it sits between UG Devedora and Categoria do Empenho.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdUGDevedora
            .nmCampo = "cdUGDevedora"
            .NmCampoFormatado = "cdUGDevedora"
            .dsCampo = "UG Devedora"
            .SgCampo = "UGDevedora"
            .NmConsulta = "funConsultaUGDevedora"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Delegates construction to CampoFiltroFactory.Obter in the FM.Aplicacao namespace,
        ' passing the field id, the three ODBC database globals and False. SubInserirFiltro then
        ' places the result in parListaCampos at this point in the sequence.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdDespesaUGRecebedora, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        ' Categoria and Modalidade do Empenho both use the unquoted " =" operator and the "#0"
        ' mask. Each has its own lookup routine.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdCatEmpenho
            .nmCampo = "cdCatEmpenho"
            .NmCampoFormatado = "cdCatEmpenho"
            .dsCampo = "Categoria do Empenho"
            .SgCampo = "CategoriaEmpenho"
            .NmConsulta = "funCategoriaEmpenho"
            .IdArgumento = " ="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdTipoEmpenho
            .nmCampo = "cdTipoEmpenho"
            .NmCampoFormatado = "cdTipoEmpenho"
            .dsCampo = "Modalidade do Empenho"
            .SgCampo = "TipoEmpenho"
            .NmConsulta = "funTipoEmpenho"
            .IdArgumento = " ="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Uses the eCamposDoFiltro enumeration for idCampo rather than enuCamposDoFiltro. Both
        ' enumerations feed the same property across this method, and the column names here are
        ' upper-case.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = eCamposDoFiltro.ID_TIPO_ACAO_GOVERNO
            .nmCampo = "ID_TIPO_ACAO_GOVERNO"
            .NmCampoFormatado = "ID_TIPO_ACAO_GOVERNO"
            .dsCampo = "Tipo de Ação de Governo"
            .SgCampo = "TipoAcaoGoverno"
            .NmConsulta = "funTipoAcaoGoverno"
            .IdArgumento = " ="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Here the opening quote is part of IdArgumento (" = '") and the closing quote is
        ' IdFimArgumento. Later entries instead put the opening quote in IdInicioArgumento. Each
        ' quoted entry carries the opening quote in exactly one of the two places, so moving it
        ' means editing both properties together. SgCampo repeats the caption.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdDividaFundada
            .nmCampo = "cdDividaFundada"
            .NmCampoFormatado = "cdDividaFundada"
            .dsCampo = "Código da Dívida"
            .SgCampo = "Código da Dívida"
            .NmConsulta = "funConsultaDividaFundada"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Same quoted-operator layout as the debt-code entry, with the abbreviated label
        ' "Cta.Cont.".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdContaContabil
            .nmCampo = "cdContaContabil"
            .NmCampoFormatado = "cdContaContabil"
            .dsCampo = "Conta Contábil Dívida"
            .SgCampo = "Cta.Cont."
            .NmConsulta = "funConsultaContaContabilDivida"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Prefix-match style. IdArgumento " like '" opens the quote and IdFimArgumento "%'" adds
        ' the wildcard and closes it. The two pieces only form a complete pattern together, so
        ' changing one without the other leaves an unbalanced quote. The empty DsFormato means no
        ' mask is applied to this entry.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrCategoria
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Receita"
            .NmConsulta = "funConsultaNaturezaReceita"
            .SgCampo = "Nat.Receita"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Reuses nmCampo "nrCategoria", NmCampoFormatado, the lookup and the label of the previous
        ' entry. Only idCampo and the caption differ, and that distinct caption is what lets both
        ' coexist under separate Collection keys.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrReceitaDesconsiderar
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Receita a Desconsiderar"
            .NmConsulta = "funConsultaNaturezaReceita"
            .SgCampo = "Nat.Receita"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Three factory-built "desconsiderar" entries for SIOPS despesa, SIOPS receita and SICONFI
        ' receita, all requested with the same database arguments and False. They land between the
        ' receita and despesa "a desconsiderar" inline entries.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdNaturezaDespesaDesconsiderarSIOPS, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdNaturezaReceitaDesconsiderarSIOPS, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdNaturezaReceitaDesconsiderarSICONFI, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        ' Despesa counterpart of the receita exclusion entry. It keeps nmCampo "nrCategoria" and
        ' NmCampoFormatado "Natureza" but points the lookup at funConsultaNaturezaDespesa.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.NaturezaDespesaDesconsiderar
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Despesa a Desconsiderar"
            .NmConsulta = "funConsultaNaturezaDespesa"
            .SgCampo = "Nat.Despesa"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Unlike the earlier natureza entries, this one takes its mask from glfMascaraReceita as
        ' it stands when the method runs and sets FormataComZerosDireita to True. A change to that
        ' global after this call does not reach the entry already added.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrReceita
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Receita Original"
            .NmConsulta = "funConsultaNaturezaReceita"
            .SgCampo = "Nat.Receita"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = glfMascaraReceita
            .FormataComZerosDireita = True
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Despesa version of the original-natureza entry. It also reads glfMascaraReceita for
        ' DsFormato and keeps the zero flag True.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrDespesa
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Despesa Original"
            .NmConsulta = "funConsultaNaturezaDespesa"
            .SgCampo = "Nat.Despesa"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = glfMascaraReceita
            .FormataComZerosDireita = True
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' First entry to split the delimiters: IdArgumento is " = " and the quotes sit in
        ' IdInicioArgumento and IdFimArgumento. An empty DsFormato leaves the contract number
        ' unmasked.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrContrato
            .nmCampo = "nrContrato"
            .NmCampoFormatado = "nrContrato"
            .dsCampo = "Contrato - Número"
            .SgCampo = "Número do Contrato"
            ' IIf evaluates both branches and returns Object. Both branches are literals, so the
            ' only runtime effect is choosing the name by glbUsaAudesp. When the flag is False the
            ' entry is still added, but with funNaoImplementada as its lookup.
            .NmConsulta = IIf(glbUsaAudesp = True, "funContratoInicial", "funNaoImplementada")
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Year-style entry: unquoted, with "0000" as the mask, so a two-digit input such as 24
        ' would read "0024" under that pattern. No lookup routine is provided.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoContrato
            .nmCampo = "dtAnoContrato"
            .NmCampoFormatado = "dtAnoContrato"
            .dsCampo = "Contrato - Ano"
            .SgCampo = "Ano do Contrato"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Número do termo Aditivo de Contrato
        lstrCF = New clsFiltroCampo()
        ' Contract amendment number, keyed by its own caption and selected through
        ' eCamposDoFiltro.
        With lstrCF
            .idCampo = eCamposDoFiltro.nrContratoSuperior
            .nmCampo = "nrContratoSuperior"
            .NmCampoFormatado = "nrContratoSuperior"
            .dsCampo = "Contrato - Número do Termo Aditivo"
            .SgCampo = "Número do Termo Aditivo do Contrato"
            ' Same glbUsaAudesp switch as the contract-number entry, choosing between
            ' funTermoAditivoContrato and funNaoImplementada.
            .NmConsulta = IIf(glbUsaAudesp = True, "funTermoAditivoContrato", "funNaoImplementada")
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Número do termo Aditivo de Convênio
        lstrCF = New clsFiltroCampo()
        ' Convênio amendment number. It mirrors the contract amendment entry but takes its switch
        ' from fugHabilitaConvenio.
        With lstrCF
            .idCampo = eCamposDoFiltro.nrConvenioSuperior
            .nmCampo = "nrConvenioSuperior"
            .NmCampoFormatado = "nrConvenioSuperior"
            .dsCampo = "Convênio - Número do Termo Aditivo"
            .SgCampo = "Número do Termo Aditivo do Convênio"
            ' fugHabilitaConvenio is invoked here as an argument to IIf. It is called again for
            ' the Ano/Número convênio entry further down, and each call is a separate evaluation.
            .NmConsulta = IIf(fugHabilitaConvenio() = True, "funTermoAditivoConvenio", "funNaoImplementada")
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The id says empenho year while nmCampo and NmCampoFormatado use "dtAnoEmissao". The
        ' caption and label are identical.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoEmpenho
            .nmCampo = "dtAnoEmissao"
            .NmCampoFormatado = "dtAnoEmissao"
            .dsCampo = "Ano do Empenho"
            .SgCampo = "Ano do Empenho"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Processo de compra and processo administrativo each come as a year/number pair. The
        ' years are unquoted with "0000" and the numbers are quoted with no mask. All four use
        ' funNaoImplementada as their lookup.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoProcessoCompra
            .nmCampo = "dtAnoProcessoCompra"
            .NmCampoFormatado = "dtAnoProcessoCompra"
            .dsCampo = "Ano do Processo de Compra"
            .SgCampo = "Ano do Processo de Compra"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrProcessoCompra
            .nmCampo = "nrProcessoCompra"
            .NmCampoFormatado = "nrProcessoCompra"
            .dsCampo = "Processo de Compra"
            .SgCampo = "Processo de Compra"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoProcessoAdministrativo
            .nmCampo = "dtAnoProcessoAdministrativo"
            .NmCampoFormatado = "dtAnoProcessoAdministrativo"
            .dsCampo = "Ano do Processo Administrativo"
            .SgCampo = "Ano do Processo Administrativo"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrProcessoAdministrativo
            .nmCampo = "nrProcessoAdministrativo"
            .NmCampoFormatado = "nrProcessoAdministrativo"
            .dsCampo = "Processo Administrativo"
            .SgCampo = "Processo Administrativo"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Application period. "000" pads to three digits under a numeric format pattern, so 30
        ' becomes "030".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.qtDiasAplicacao
            .nmCampo = "qtDiasAplicacao"
            .NmCampoFormatado = "qtDiasAplicacao"
            .dsCampo = "Período de Aplicação"
            .SgCampo = "Período de Aplicação"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Three empenho-number entries share the "000000" mask and quoted delimiters, so 123 would
        ' read "000123" under that pattern. Their captions ("Número do Empenho", "Número Empenho",
        ' "Número do Empenho Original") are the distinct keys.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrEmpenho
            .nmCampo = "nrEmpenho"
            .NmCampoFormatado = "nrEmpenho"
            .dsCampo = "Número do Empenho"
            .SgCampo = "Número do Empenho"
            .NmConsulta = "funEmpenho"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "000000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Same column nrEmpenho as the entry above but a different id and lookup (funEmpenhoCC).
        ' The missing "do" in the caption is what keeps the key distinct from "Número do Empenho".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrEmpenhoCC
            .nmCampo = "nrEmpenho"
            .NmCampoFormatado = "nrEmpenho"
            .dsCampo = "Número Empenho"
            .SgCampo = "Número Empenho"
            .NmConsulta = "funEmpenhoCC"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "000000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Original empenho number. It has its own column nrEmpenhoOriginal but shares funEmpenho
        ' with the plain empenho-number entry.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrEmpenhoOriginal
            .nmCampo = "nrEmpenhoOriginal"
            .NmCampoFormatado = "nrEmpenhoOriginal"
            .dsCampo = "Número do Empenho Original"
            .SgCampo = "Número do Empenho Original"
            .NmConsulta = "funEmpenho"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "000000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' Id and caption name the subempenho while the column is nrSequenciaSubEmpenho. It is
        ' unquoted with a four-digit mask.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrSubEmpenho
            .nmCampo = "nrSequenciaSubEmpenho"
            .NmCampoFormatado = "nrSequenciaSubEmpenho"
            .dsCampo = "Subempenho"
            .SgCampo = "Subempenho"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The bank code is unquoted with a three-digit mask. The agency that follows is quoted
        ' with a four-digit mask, and the account is quoted with no mask. The differing delimiters
        ' follow each column's own setup here.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdBanco
            .nmCampo = "cdBanco"
            .NmCampoFormatado = "cdBanco"
            .dsCampo = "Banco"
            .SgCampo = "Banco"
            .NmConsulta = "funConsultaBanco"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdAgencia
            .nmCampo = "cdAgencia"
            .NmCampoFormatado = "cdAgencia"
            .dsCampo = "Agência"
            .SgCampo = "Agência"
            .NmConsulta = "funConsultaAgencia"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdContaCorrente
            .nmCampo = "cdContaCorrente"
            .NmCampoFormatado = "cdContaCorrente"
            .dsCampo = "Conta Bancária"
            .SgCampo = "Conta Bancária"
            .NmConsulta = "funConsultaConta"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Template for the date entries that follow. Each uses funConsultaData, " = " with single
        ' quotes on both sides and the mask text "DD/MM/YYYY", and only the id, column, caption
        ' and label change.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtConcessao
            .nmCampo = "dtConcessao"
            .NmCampoFormatado = "dtConcessao"
            .dsCampo = "Data de Concessão"
            .SgCampo = "Data de Concessão"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtRecebimento
            .nmCampo = "dtRecebimento"
            .NmCampoFormatado = "dtRecebimento"
            .dsCampo = "Data de Recebimento"
            .SgCampo = "Data de Recebimento"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtQuitacao
            .nmCampo = "dtQuitacao"
            .NmCampoFormatado = "dtQuitacao"
            .dsCampo = "Data de Quitação"
            .SgCampo = "Data de Quitação"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtLeiAutorizativaDividaFundada
            .nmCampo = "dtLeiAutorizativaDividaFundada"
            .NmCampoFormatado = "dtLeiAutorizativaDividaFundada"
            .dsCampo = "Data da Lei Autorizativa"
            .SgCampo = "Data da Lei Autorizativa"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The id and NmCampoFormatado name the debt contract signature date, but nmCampo is
        ' "dtConcessao", the same column as the "Data de Concessão" entry. Its caption differs, so
        ' both entries are kept.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAssinaturaContratoDividaFundada
            ' Changing this column name alone would not change the key, which is the caption.
            .nmCampo = "dtConcessao"
            .NmCampoFormatado = "dtAssinaturaContratoDividaFundada"
            .dsCampo = "Data de Assinatura do Contrato"
            .SgCampo = "Data de Assinatura do Contrato"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Two convênio-year entries exist. This one uses enuCamposDoFiltro.dtAnoConvenio with
        ' caption "Ano do Convênio", and the next uses eCamposDoFiltro.dtConvenio with caption
        ' "Convênio - Ano". They have different ids, columns and keys.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoConvenio
            .nmCampo = "dtAnoConvenio"
            .NmCampoFormatado = "dtAnoConvenio"
            .dsCampo = "Ano do Convênio"
            .SgCampo = "Ano do Convênio"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'ANO DO CONVÊNIO
        lstrCF = New clsFiltroCampo()
        ' Its SgCampo "Ano do Convênio " ends with a space, while the previous entry's caption has
        ' none. SgCampo is not the Collection key, so this has no effect on Add.
        With lstrCF
            .idCampo = eCamposDoFiltro.dtConvenio
            .nmCampo = "dtConvenio"
            .NmCampoFormatado = "dtConvenio"
            .dsCampo = "Convênio - Ano"
            .SgCampo = "Ano do Convênio "
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Same pairing for convênio numbers. nrConvenio is captioned "Número do Convênio" and
        ' cdConvenio is captioned "Convênio - Número", and both use funConvenioInicial.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrConvenio
            .nmCampo = "nrConvenio"
            .NmCampoFormatado = "nrConvenio"
            .dsCampo = "Número do Convênio"
            .SgCampo = "Número do Convênio"
            .NmConsulta = "funConvenioInicial"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'NUMERO DO CONVÊNIO
        lstrCF = New clsFiltroCampo()
        ' eCamposDoFiltro counterpart of the number entry above. Its SgCampo also carries a
        ' trailing space.
        With lstrCF
            .idCampo = eCamposDoFiltro.cdConvenio
            .nmCampo = "cdConvenio"
            .NmCampoFormatado = "cdConvenio"
            .dsCampo = "Convênio - Número"
            .SgCampo = "Número do Convênio "
            .NmConsulta = "funConvenioInicial"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Act publication date, built with the same date template as the other quoted
        ' funConsultaData entries.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtPublicacaoAto
            .nmCampo = "dtPublicacaoAto"
            .NmCampoFormatado = "dtPublicacaoAto"
            .dsCampo = "Publicação do Ato"
            .SgCampo = "Publicação do Ato"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnulacao
            .nmCampo = "dtAnulacao"
            .NmCampoFormatado = "dtAnulacao"
            .dsCampo = "Data da Anulação"
            .SgCampo = "Data da Anulação"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtEmissaoEmpenho
            .nmCampo = "dtEmissaoEmpenho"
            .NmCampoFormatado = "dtEmissaoEmpenho"
            .dsCampo = "Data de Emissão do Empenho"
            .SgCampo = "Data de Emissão do Empenho"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Original empenho emission date, added after the plain emission date. The two
        ' factory-built liquidação dates are inserted right after it.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtEmissaoEmpenhoOriginal
            .nmCampo = "dtEmissaoEmpenhoOriginal"
            .NmCampoFormatado = "dtEmissaoEmpenhoOriginal"
            .dsCampo = "Data de Emissão do Empenho Original"
            .SgCampo = "Data de Emissão do Empenho Original"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Two factory-built liquidação date entries, phase and operation, requested from the FM
        ' factory with the same database arguments as the other FM calls. They sit between the
        ' empenho dates and Data de Pagamento.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.dtFaseLiquidacao, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.dtOperacaoLiquidacao, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        ' Payment and accountability dates use the shared date template.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtPagamento
            .nmCampo = "dtPagamento"
            .NmCampoFormatado = "dtPagamento"
            .dsCampo = "Data de Pagamento"
            .SgCampo = "Data de Pagamento"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtPrestacaoContas
            .nmCampo = "dtPrestacaoContas"
            .NmCampoFormatado = "dtPrestacaoContas"
            .dsCampo = "Data de Prestação de Contas"
            .SgCampo = "Data de Prestação de Contas"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The regularização date comes from the FM factory and is placed between the prestação de
        ' contas and inscrição dates.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.dtRegularizacao, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtInscricao
            .nmCampo = "dtInscricao"
            .NmCampoFormatado = "dtInscricao"
            .dsCampo = "Data de Inscrição"
            .SgCampo = "Data de Inscrição"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtCancelamento
            .nmCampo = "dtCancelamento"
            .NmCampoFormatado = "dtCancelamento"
            .dsCampo = "Data de Cancelamento"
            .SgCampo = "Data de Cancelamento"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtDevolucao
            .nmCampo = "dtDevolucao"
            .NmCampoFormatado = "dtDevolucao"
            .dsCampo = "Data de Devolução"
            .SgCampo = "Data de Devolução"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The id mentions both homologação and revogação, but the caption and label say only "Data
        ' de Homologação". The caption is the key.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtHomologacaoRevogacao
            .nmCampo = "dtHomologacaoRevogacao"
            .NmCampoFormatado = "dtHomologacaoRevogacao"
            .dsCampo = "Data de Homologação"
            .SgCampo = "Data de Homologação"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Licitação year and number follow the same year/number pattern as the processo entries.
        ' Both use funNaoImplementada.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoLicitacao
            .nmCampo = "dtAnoLicitacao"
            .NmCampoFormatado = "dtAnoLicitacao"
            .dsCampo = "Ano da Licitação"
            .SgCampo = "Ano da Licitação"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrLicitacao
            .nmCampo = "nrLicitacao"
            .NmCampoFormatado = "nrLicitacao"
            .dsCampo = "Número da Licitação"
            .SgCampo = "Número da Licitação"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Debt law and debt contract numbers are quoted, unmasked text entries with no lookup
        ' routine.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrLeiAutorizativaDividaFundada
            .nmCampo = "nrLeiAutorizativaDividaFundada"
            .NmCampoFormatado = "nrLeiAutorizativaDividaFundada"
            .dsCampo = "Nº da Lei Autorizativa da Dívida Fundada"
            .SgCampo = "Nº da Lei Autorizativa da Dívida Fundada"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrContratoDividaFundada
            .nmCampo = "nrContratoDividaFundada"
            .NmCampoFormatado = "nrContratoDividaFundada"
            .dsCampo = "Nº do Contrato da Dívida Fundada"
            .SgCampo = "Nº do Contrato da Dívida Fundada"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' Dotação type goes back to the older layout, with the opening quote inside IdArgumento ("
        ' = '") and no IdInicioArgumento.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idTipoDotacao
            .nmCampo = "idTipoDotacao"
            .NmCampoFormatado = "idTipoDotacao"
            .dsCampo = "Tipo de Dotação"
            .SgCampo = "Tipo de Dotação"
            .NmConsulta = "funConsultaTipoDotacao"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The caption "Função " ends with a space. As the Collection key, any lookup of this entry
        ' by key must include that space.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdFuncao
            .nmCampo = "cdFuncao"
            .NmCampoFormatado = "cdFuncao"
            .dsCampo = "Função "
            .SgCampo = "Função"
            .NmConsulta = "funConsultaFuncao"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Month entry, unquoted with "#0", so 3 shows as "3" rather than "03".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtMes
            .nmCampo = "dtMes"
            .NmCampoFormatado = "dtMes"
            .dsCampo = "Mês"
            .SgCampo = "Mês"
            .NmConsulta = "funConsultaMes"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Budget unit concessora and recebedora use "###0", which shows at least one digit and
        ' never pads.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdUnidadeConcessora
            .nmCampo = "cdUnidadeConcessora"
            .NmCampoFormatado = "cdUnidadeConcessora"
            .dsCampo = "Unidade Orçamentária Concessora"
            .SgCampo = "Unidade Orçamentária Concessora"
            .NmConsulta = "funConsultaUnidadeConcessora"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "###0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdUnidadeRecebedora
            .nmCampo = "cdUnidadeRecebedora"
            .NmCampoFormatado = "cdUnidadeRecebedora"
            .dsCampo = "Unidade Orçamentária Recebedora"
            .SgCampo = "Unidade Orçamentária Recebedora"
            .NmConsulta = "funConsultaUnidadeRecebedora"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "###0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Deduction type and ementa code are unquoted with "#0". Each has its own lookup.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idTipoDeducao
            .nmCampo = "idTipoDeducao"
            .NmCampoFormatado = "idTipoDeducao"
            .dsCampo = "Tipo de Dedução"
            .SgCampo = "Tipo de Dedução"
            .NmConsulta = "funConsultaTipoDeducao"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdEmenta
            .nmCampo = "cdEmenta"
            .NmCampoFormatado = "cdEmenta"
            .dsCampo = "Código da Ementa"
            .SgCampo = "Código da Ementa"
            .NmConsulta = "funConsultaEmenta"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' "00" pads to two digits under a numeric format pattern, so 5 reads "05".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idFundamentoLegal
            .nmCampo = "idFundamentoLegal"
            .NmCampoFormatado = "idFundamentoLegal"
            .dsCampo = "Tipo do Fundamento Legal"
            .SgCampo = "Tipo do Fundamento Legal"
            .NmConsulta = "funConsultaTipoFundamentoLegal"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "00"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Operator "=" without surrounding spaces, with quotes in the separate start and end
        ' properties. The legal basis number is free text with no mask.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.nrFundamentoLegal
            .nmCampo = "nrFundamentoLegal"
            .NmCampoFormatado = "nrFundamentoLegal"
            .dsCampo = "Nº do Fundamento Legal"
            .SgCampo = "Nº do Fundamento Legal"
            .NmConsulta = "funConsultaFundamentoLegal"
            .IdArgumento = "="
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Prefix-match entry using the split layout. The operator is " like ", the start delimiter
        ' is "'", the end delimiter "%'" holds wildcard and quote, and glfMascaraAcao is read at
        ' call time with FormataComZerosDireita True.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdAcao
            .nmCampo = "cdAcao"
            .NmCampoFormatado = "cdAcao"
            .dsCampo = "Ação "
            .SgCampo = "Ação "
            .NmConsulta = "funConsultaProjetoAtividade_LOA"
            .IdArgumento = " like "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "%'"
            .DsFormato = glfMascaraAcao
            .FormataComZerosDireita = True
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Added through the long SubInserirFiltro overload rather than an inline block. Compared
        ' with the cdAcao entry, only the id, the column name cdProjetoAtividade, the two-space
        ' caption "Ação  " and the lookup routine differ. The mask, zero flag and like-pattern
        ' delimiters are the same values.
        SubInserirFiltro(enuCamposDoFiltro.cdAcaoRestos, "cdProjetoAtividade", "cdProjetoAtividade", "Ação  ", "Ação  ", "funConsultaProjetoAtividadeRestos", " like ", "'", "%'", glfMascaraAcao, True, 0, Nothing, parListaCampos)

        ' Only entry in this group with TipoDadoCampo set before the mask. It is marked Decimal
        ' while using the year-style "0000" mask.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtAnoCompetencia
            .nmCampo = "dtAnoCompetencia"
            .NmCampoFormatado = "dtAnoCompetencia"
            .dsCampo = "Ano de Competência"
            .SgCampo = "Ano de Competência"
            .NmConsulta = "funConsultaAnoCompetencia"
            .IdArgumento = " = "
            .IdInicioArgumento = ""
            .IdFimArgumento = ""
            .TipoDadoCampo = enuTipoDadoCampo.Decimal
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Competence month keeps the default data type and the non-padding "#0" mask, unlike the
        ' competence year above.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtMesCompetencia
            .nmCampo = "dtMesCompetencia"
            .NmCampoFormatado = "dtMesCompetencia"
            .dsCampo = "Mês de Competência"
            .SgCampo = "Mês de Competência"
            .NmConsulta = "funConsultaMesCompetencia"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Id and caption speak of a receiving fund while the column is idSegregacaoMassa. The
        ' lookup is funConsultaSegregacaoMassas.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idSegreMassaRecebedora
            .nmCampo = "idSegregacaoMassa"
            .NmCampoFormatado = "idSegregacaoMassa"
            .dsCampo = "Fundo Recebedor"
            .SgCampo = "Fundo Recebedor"
            .NmConsulta = "funConsultaSegregacaoMassas"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Pension regime type and contribution type follow the same unquoted "=" layout with "#0".
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdTipoRegimePrevidenciario
            .nmCampo = "cdTipoRegimePrevidenciario"
            .NmCampoFormatado = "cdTipoRegimePrevidenciario"
            .dsCampo = "Tipo de Regime Previdenciário"
            .SgCampo = "Tipo de Regime Previdenciário"
            .NmConsulta = "funConsultaTipoRegimePrevidenciario"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdTipoContribuicaoPrevidenciaria
            .nmCampo = "cdTipoContribuicaoPrevidenciaria"
            .NmCampoFormatado = "cdTipoContribuicaoPrevidenciaria"
            .dsCampo = "Tipo de Contribuição Previdenciária"
            .SgCampo = "Tipo de Contribuição Previdenciária"
            .NmConsulta = "funConsultaTipoContribuicaoPrevidenciaria"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Percentage entry typed Decimal with mask "###,00". It is the only inline block that sets
        ' TipoDadoCampo after DsFormato, which makes no difference to the result.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.pcContribuicao
            .nmCampo = "pcContribuicao"
            .NmCampoFormatado = "pcContribuicao"
            .dsCampo = "Percentual de Contribuição Previdenciária"
            .SgCampo = "Percentual de Contribuição Previdenciária"
            .NmConsulta = "funConsultaPercentualContribuicaoPrevidenciaria"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "###,00"
            .TipoDadoCampo = enuTipoDadoCampo.Decimal
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' DsFormato is assigned twice in this block, first empty and then at the line marked
        ' below.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.vlBaseCalculoContribuicao
            .nmCampo = "vlBaseCalculoContribuicao"
            .NmCampoFormatado = "vlBaseCalculoContribuicao"
            .dsCampo = "Base de Cálculo"
            .SgCampo = "Base de Cálculo"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = ""
            .TipoDadoCampo = enuTipoDadoCampo.Decimal
            ' This second assignment replaces the empty string set above, so the entry's effective
            ' mask is "############0,00".
            .DsFormato = "############0,00"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' SIOPS natureza entries combine the prefix-match delimiters with the fixed dotted mask
        ' "#.#.##.##.##.##" and FormataComZerosDireita True. Both share SgCampo "Nat.SIOPS" but
        ' have distinct captions.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdNaturezaDespesaSIOPS
            .nmCampo = "cdNaturezaDespesaSIOPS"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Despesa do SIOPS"
            .NmConsulta = "fugConsultaNaturezaDespesaSIOPS"
            .SgCampo = "Nat.SIOPS"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "#.#.##.##.##.##"
            .FormataComZerosDireita = True
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdNaturezaReceitaSIOPS
            .nmCampo = "cdNaturezaReceitaSIOPS"
            .NmCampoFormatado = "Natureza"
            .dsCampo = "Natureza da Receita do SIOPS"
            .NmConsulta = "fugConsultaNaturezaReceitaSIOPS"
            .SgCampo = "Nat.SIOPS"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "#.#.##.##.##.##"
            .FormataComZerosDireita = True
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Accounting level uses the like-prefix pattern with no mask. NmCampoFormatado is "Nivel",
        ' not the column name.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdNivelContabil
            .nmCampo = "cdNivelContabil"
            .NmCampoFormatado = "Nivel"
            .dsCampo = "Nível Contábil"
            .NmConsulta = "funConsultaNivelContabil"
            .SgCampo = "Nível Contábil"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Níveis Contábeis de Retenções
        SubInserirFiltro(eCamposDoFiltro.cdNivelContabilRetencoesOrcamentarias, "cdNivelContabil", "Nivel", "Nível Contábil - Retenções", "Nível Contábil", "funConsultaNivelContabilRetencoes", " like ", "", "%'", "", False, 0, Nothing, parListaCampos)

        ' The caption "Nível Contábil  " carries two trailing spaces and the label one. This
        ' caption differs from "Nível Contábil" only by those spaces, so trimming them would give
        ' a duplicate key and an ArgumentException at Add.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdNivelContabilBanco
            .nmCampo = "cdNivelContabil"
            .NmCampoFormatado = "Nivel"
            .dsCampo = "Nível Contábil  "
            .NmConsulta = "funConsultaNivelContabilBanco"
            .SgCampo = "Nível Contábil "
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The "a desconsiderar" level reuses the column, NmCampoFormatado, pattern and lookup of
        ' the plain level entry. Only the id, caption and label change.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdNivelContabilDesconsiderar
            .nmCampo = "cdNivelContabil"
            .NmCampoFormatado = "Nivel"
            .dsCampo = "Nível Contábil a Desconsiderar"
            .NmConsulta = "funConsultaNivelContabil"
            .SgCampo = "Nível Contábil a Desconsiderar"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Caption "Despesa " has one trailing space, and the cdDespesaPrincipal entry below uses
        ' "Despesa  " with two. Both share column cdDespesa and mask "#####", so the spaces are
        ' the only thing separating their keys.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdDespesa
            .nmCampo = "cdDespesa"
            .NmCampoFormatado = "Despesa"
            .dsCampo = "Despesa "
            .NmConsulta = "fugConsultaDespesaFiltro"
            .SgCampo = "Despesa"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#####"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Ajusta o campo da despesa quando a tela for Restos a Pagar
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdDespesaPrincipal
            .nmCampo = "cdDespesa"
            .NmCampoFormatado = "Despesa"
            .dsCampo = "Despesa  "
            .NmConsulta = "fugConsultaDespesaPrincipalFiltro"
            .SgCampo = "Despesa"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#####"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Account plan groups use column cdGrupoAssunto. The caption, label and NmCampoFormatado
        ' are all the same text.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idGrupoContas
            .nmCampo = "cdGrupoAssunto"
            .NmCampoFormatado = "Grupos do Plano de Contas"
            .dsCampo = "Grupos do Plano de Contas"
            .NmConsulta = "fugConsultaGrupoAssuntoPlanoContasFiltro"
            .SgCampo = "Grupos do Plano de Contas"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#####"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Superávit/Déficit Financeiro
        lstrCF = New clsFiltroCampo()
        ' Surplus/deficit attribute is a quoted entry with "=" and quotes in the start and end
        ' properties, looked up through fugConsultaTipoAtributoMovimentoFiltro.
        With lstrCF
            .idCampo = enuCamposDoFiltro.idSuperavit
            .nmCampo = "idSuperavitFinanceiro"
            .NmCampoFormatado = "Atributo"
            .dsCampo = "Atributo"
            .NmConsulta = "fugConsultaTipoAtributoMovimentoFiltro"
            .SgCampo = "Atributo"
            .IdArgumento = "="
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Source of funds takes glfMascaraFonteRecurso as its mask at call time. Its caption ends
        ' with a space.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdFonteRecurso
            .nmCampo = "cdFonteRecurso"
            .NmCampoFormatado = "cdFonteRecurso"
            .dsCampo = "Fonte de Recursos - Conta Contábil "
            .SgCampo = "F.R."
            .NmConsulta = "funConsultaFonteRecurso_LOA"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = glfMascaraFonteRecurso
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' Record type entry, laid out like the attribute entry: quoted, no mask.
        lstrCF = New clsFiltroCampo()
        With lstrCF
            .idCampo = enuCamposDoFiltro.idBcteFinanceiro
            .nmCampo = "idBcteFinanceiro"
            .NmCampoFormatado = "Tipo do Registro"
            .dsCampo = "Tipo do Registro"
            .NmConsulta = "fugConsultaTipoRegistroMovimentoFiltro"
            .SgCampo = "Tipo do Registro"
            .IdArgumento = "="
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Atividade do Credor do Contrato
        lstrCF = New clsFiltroCampo()
        ' Creditor activity uses column cdAtividade and an unquoted " = ". The caption "Atividade
        ' do Credor " has a trailing space, while the label has none.
        With lstrCF
            .idCampo = enuCamposDoFiltro.cdAtividadeCredor
            .nmCampo = "cdAtividade"
            .NmCampoFormatado = "Atividade"
            .dsCampo = "Atividade do Credor "
            .NmConsulta = "fugConsultaAtividadeCredorFiltro"
            .SgCampo = "Atividade do Credor"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#####"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Situação do Credor do Contrato
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdSituacaoCredor, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

        ' Inclusive upper bound. With glbExercicio 2020 the SIOPE entry is added, and with 2021 it
        ' is not. At 2020 it appears together with the complement-of-source entries that start at
        ' 2020.
        If glbExercicio <= 2020 Then
            ' Object-initializer form. It sets the same properties as a With block right after
            ' construction. funObterMascara_NaturezaReceitaSIOPE is called at this point, so its
            ' result is fixed into the entry when added.
            lstrCF = New clsFiltroCampo With
            {
                .idCampo = enuCamposDoFiltro.ID_NATUREZA_SIOPE,
                .nmCampo = "ID_NATUREZA",
                .NmCampoFormatado = "Natureza da Receita do SIOPE",
                .dsCampo = "Natureza da Receita do SIOPE",
                .NmConsulta = "fugConsultaNaturezaReceitaSIOPE_Filtro",
                .SgCampo = "Nat.SIOPE",
                .IdArgumento = "=",
                .IdFimArgumento = "",
                .DsFormato = funObterMascara_NaturezaReceitaSIOPE(),
                .FormataComZerosDireita = False
            }
            ' Inside the If, so the SIOPE key exists only for exercises up to 2020. Code that
            ' fetches it by key must allow for its absence.
            parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)
        End If ' Fim glbExercicio

        ' Exact string comparison on glbUFPrefeitura. Only the value "RJ" adds the three SIGFIS
        ' entries below.
        If (glbUFPrefeitura = "RJ") Then

            ' SIGFIS despesa natureza. It shares column "ID_NATUREZA" with the SIOPE and SICONFI
            ' natureza entries, and its mask comes from funObterMascara_NaturezaDespesaSIGFIS at
            ' call time.
            lstrCF = New clsFiltroCampo With
            {
                .idCampo = enuCamposDoFiltro.ID_NATUREZA_DESPESA_SIGFIS,
                .nmCampo = "ID_NATUREZA",
                .NmCampoFormatado = "Natureza da Despesa do SIGFIS",
                .dsCampo = "Natureza da Despesa do SIGFIS",
                .NmConsulta = "fugConsultaNaturezaDespesaSIGFIS_Filtro",
                .SgCampo = "Nat.SIGFIS",
                .IdArgumento = "=",
                .IdFimArgumento = "",
                .DsFormato = funObterMascara_NaturezaDespesaSIGFIS(),
                .FormataComZerosDireita = False
            }
            parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

            ' Receita counterpart with the same column and label "Nat.SIGFIS" as the despesa
            ' entry. Only the caption keeps the keys apart.
            lstrCF = New clsFiltroCampo With
            {
                .idCampo = enuCamposDoFiltro.ID_NATUREZA_RECEITA_SIGFIS,
                .nmCampo = "ID_NATUREZA",
                .NmCampoFormatado = "Natureza da Receita do SIGFIS",
                .dsCampo = "Natureza da Receita do SIGFIS",
                .NmConsulta = "fugConsultaNaturezaReceitaSIGFIS_Filtro",
                .SgCampo = "Nat.SIGFIS",
                .IdArgumento = "=",
                .IdFimArgumento = "",
                .DsFormato = funObterMascara_NaturezaReceitaSIGFIS(),
                .FormataComZerosDireita = False
            }
            parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

            ' SIGFIS source/destination uses column "ID_FONTEDESTINACAO". Its NmCampoFormatado
            ' says "Recurso" while its caption says "Recursos".
            lstrCF = New clsFiltroCampo With
            {
                .idCampo = enuCamposDoFiltro.ID_FONTE_DESTINACAO_SIGFIS,
                .nmCampo = "ID_FONTEDESTINACAO",
                .NmCampoFormatado = "Fonte de Recurso SIGFIS",
                .dsCampo = "Fonte de Recursos SIGFIS",
                .NmConsulta = "funConsultaFonteDestinacaoSIGFIS_Filtro",
                .SgCampo = "Dest.SIGFIS",
                .IdArgumento = "=",
                .IdFimArgumento = "",
                .DsFormato = funObterMascara_FonteDestinacaoSIGFIS(),
                .FormataComZerosDireita = False
            }
            parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)
        End If ' Fim glbUFPrefeitura "RJ"

        ' Número da Liquidação
        lstrCF = New clsFiltroCampo
        ' Liquidação number typed Decimal. Like the base-of-calculation entry, DsFormato is
        ' assigned twice and only the later value survives.
        With lstrCF
            .idCampo = enuCamposDoFiltro.NUMERO_LIQUIDACAO
            .nmCampo = "NUMERO_LIQUIDACAO"
            .NmCampoFormatado = "NUMERO_LIQUIDACAO"
            .dsCampo = "Número da Liquidação"
            .SgCampo = "Número da Liquidação"
            ' No lookup routine is offered for this entry, so NmConsulta is funNaoImplementada.
            .NmConsulta = "funNaoImplementada" ' Ainda não existe acesso para essa tabela.
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = ""
            .TipoDadoCampo = enuTipoDadoCampo.Decimal
            ' Overrides the empty mask set above. The effective mask "#########" shows the number
            ' with no padding.
            .DsFormato = "#########"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Fato Gerador da Contribuição
        lstrCF = New clsFiltroCampo
        ' Contribution trigger uses the single-placeholder mask "#". Under a numeric format
        ' pattern it prints the value's digits and nothing for zero.
        With lstrCF
            .idCampo = enuCamposDoFiltro.ID_FATO_GERADOR_CONTRIBUICAO
            .nmCampo = "ID_FATO_GERADOR_CONTRIBUICAO"
            .NmCampoFormatado = "ID_FATO_GERADOR_CONTRIBUICAO"
            .dsCampo = "Fato Gerador da Contribuição"
            .SgCampo = "Fato Gerador da Contribuição"
            .NmConsulta = "fugConsultaFatoGeradorContribuicao"
            .IdArgumento = "="
            .IdFimArgumento = ""
            .DsFormato = "#"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' The SICONFI receita natureza, despesa natureza and source/destination entries are added
        ' for every exercise and state, unlike the SIOPE and SIGFIS ones. Each mask comes from its
        ' own funObterMascara_ call at this moment.
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.idNaturezaReceitaSICONFI,
            .nmCampo = "ID_NATUREZA",
            .NmCampoFormatado = "Natureza da Receita do SICONFI",
            .dsCampo = "Natureza da Receita do SICONFI",
            .NmConsulta = "funConsultaNaturezaReceitaSICONFI_Filtro",
            .SgCampo = "Nat.SICONFI",
            .IdArgumento = "=",
            .IdFimArgumento = "",
            .DsFormato = funObterMascara_NaturezaReceitaSICONFI(),
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.idNaturezaDespesaSICONFI,
            .nmCampo = "ID_NATUREZA",
            .NmCampoFormatado = "Natureza da Despesa do SICONFI",
            .dsCampo = "Natureza da Despesa do SICONFI",
            .NmConsulta = "funConsultaNaturezaDespesaSICONFI_Filtro",
            .SgCampo = "Nat.SICONFI",
            .IdArgumento = "=",
            .IdFimArgumento = "",
            .DsFormato = funObterMascara_NaturezaDespesaSICONFI(),
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Selected through eCamposDoFiltro like the other SICONFI-adjacent ids. The column matches
        ' the SIGFIS source entry's "ID_FONTEDESTINACAO".
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = eCamposDoFiltro.ID_FONTE_DESTINACAO_SICONFI,
            .nmCampo = "ID_FONTEDESTINACAO",
            .NmCampoFormatado = "Fonte/Destinação do SICONFI",
            .dsCampo = "Fonte/Destinação de Recurso do SICONFI",
            .NmConsulta = "funConsultaFonteDestinacaoSICONFI_Filtro",
            .SgCampo = "Dest.SICONFI",
            .IdArgumento = "=",
            .IdFimArgumento = "",
            .DsFormato = funObterMascara_FonteDestinacaoSICONFI(),
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' No DsFormato and no IdInicioArgumento are set, so those properties keep whatever
        ' clsFiltroCampo starts with.
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.PODER_ORGAO,
            .nmCampo = "PODER_ORGAO",
            .NmCampoFormatado = "Poder/Órgão",
            .dsCampo = "Poder/Órgão do SICONFI",
            .NmConsulta = "funConsultaPoderOrgaoFiltro_MSC",
            .SgCampo = "Poder/Órgão",
            .IdArgumento = "=",
            .IdFimArgumento = "",
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Consolidated debt. It is quoted with the split delimiters and shortened to "D.C." as its
        ' label.
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.DIVIDA_CONSOLIDADA,
            .nmCampo = "DIVIDA_CONSOLIDADA",
            .NmCampoFormatado = "Dívida Consolidada",
            .dsCampo = "Dívida Consolidada do SICONFI",
            .NmConsulta = "funConsultaDividaConsolidadaFiltro_MSC",
            .SgCampo = "D.C.",
            .IdArgumento = " = ",
            .IdInicioArgumento = "'",
            .IdFimArgumento = "'",
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' EMPENHO SUBCOMPONENTE 42 e EMPENHO SUBCOMPONENTE 43
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.cdBaseLegalContratacao,
            .nmCampo = "CODIGO_BASE_LEGAL",
            .NmCampoFormatado = "Base Legal da Contratação",
            .dsCampo = "Base Legal da Contratação",
            .NmConsulta = "funConsultaBaseLegalContratacao",
            .SgCampo = "",
            .IdArgumento = "",
            .IdInicioArgumento = "",
            .IdFimArgumento = "",
            .FormataComZerosDireita = False
        }
        ' The base legal entry sets operator, delimiters and label to empty strings and leaves the
        ' mask at its default. Its id, column, caption and lookup are the only non-empty settings.
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        ' Quoted by the start and end delimiters but given an empty operator string, with caption
        ' and NmCampoFormatado identical.
        lstrCF = New clsFiltroCampo With
        {
           .idCampo = enuCamposDoFiltro.ID_IDENTIFICADOR_DESPESA_FUNCIONARIO,
           .nmCampo = "CODIGO_IDENTIFICADOR_DESPESA",
           .NmCampoFormatado = "Identificador da Despesa com Funcionário",
           .dsCampo = "Identificador da Despesa com Funcionário",
           .NmConsulta = "funConsultaIdentificadorDespesafuncionario",
           .SgCampo = "",
           .IdArgumento = "",
           .IdInicioArgumento = "'",
           .IdFimArgumento = "'",
           .FormataComZerosDireita = False
       }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Like the identifier entry, but with TipoDadoCampo set to Inteiro, the only use of that
        ' type in this method.
        lstrCF = New clsFiltroCampo With
        {
           .idCampo = enuCamposDoFiltro.Cd_Instrumento_Contratual,
           .nmCampo = "CODIGO_TIPO_INSTRUMENTAL",
           .NmCampoFormatado = "Tipo de Instrumento Contratual",
           .dsCampo = "Tipo de Instrumento Contratual",
           .NmConsulta = "funConsultaInstrumentoContratual",
           .SgCampo = "",
           .IdArgumento = "",
           .IdInicioArgumento = "'",
           .IdFimArgumento = "'",
           .FormataComZerosDireita = False,
           .TipoDadoCampo = enuTipoDadoCampo.Inteiro
       }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Característica peculiar, laid out like the base legal entry: empty operator, delimiters
        ' and label.
        lstrCF = New clsFiltroCampo With
        {
           .idCampo = enuCamposDoFiltro.cdTce,
           .nmCampo = "cdTce",
           .NmCampoFormatado = "Característica Peculiar",
           .dsCampo = "Característica Peculiar",
           .NmConsulta = "funConsultaCaracteristicaPeculiar",
           .SgCampo = "",
           .IdArgumento = "",
           .IdInicioArgumento = "",
           .IdFimArgumento = "",
           .FormataComZerosDireita = False
       }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Contrato - Ano/Número
        lstrCF = New clsFiltroCampo()
        ' Combined year/number contract filter. It is quoted text with no mask, and the start and
        ' end quotes sit in the split properties.
        With lstrCF
            .idCampo = eCamposDoFiltro.numeroAnoContrato
            .nmCampo = "numeroAnoContrato"
            .NmCampoFormatado = "numeroAnoContrato"
            .dsCampo = "Contrato - Ano/Número"
            .SgCampo = "Contrato - Ano/Número"
            ' Same glbUsaAudesp switch as the other contract entries, here choosing
            ' funContratoInicialPorAnoENumero.
            .NmConsulta = IIf(glbUsaAudesp = True, "funContratoInicialPorAnoENumero", "funNaoImplementada")
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Convênio - Ano/número
        lstrCF = New clsFiltroCampo()
        ' Convênio counterpart of the combined year/number contract filter.
        With lstrCF
            .idCampo = eCamposDoFiltro.numeroAnoConvenio
            .nmCampo = "numeroAnoConvenio"
            .NmCampoFormatado = "numeroAnoConvenio"
            .dsCampo = "Convênio - Ano/Número"
            .SgCampo = "Convênio - Ano/Número"
            ' Second evaluation of fugHabilitaConvenio in this method. It decides the lookup just
            ' for this entry.
            .NmConsulta = IIf(fugHabilitaConvenio() = True, "funConvenioInicialPorAnoENumero", "funNaoImplementada")
            .IdArgumento = " = "
            .IdInicioArgumento = "'"
            .IdFimArgumento = "'"
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' MDE/ASPS expense type uses column "CD_DESPESA_MDE_ASPS" and an unquoted "=". No mask is
        ' set.
        lstrCF = New clsFiltroCampo With
        {
            .idCampo = enuCamposDoFiltro.cdTipoDespesaMDEEJA,
            .nmCampo = "CD_DESPESA_MDE_ASPS",
            .NmCampoFormatado = "Tipo de Despesa MDE/ASPS",
            .dsCampo = "Tipo de Despesa MDE/ASPS",
            .NmConsulta = "funConsultaTipoDespesaMDE",
            .SgCampo = "Tipo de Despesa MDE/ASPS",
            .IdArgumento = "=",
            .IdFimArgumento = "",
            .FormataComZerosDireita = False
        }
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Tabela CPGD - Orçamento Estadual (Subfunção)
        SubInserirFiltro(enuCamposDoFiltro.cdSubFuncao, "cdPrograma", "cdPrograma", "Subfunção ", "Subfunção ", "funConsultaSubFuncao_LOA", " = ", "'", "'", "##0", False, 0, Nothing, parListaCampos)

        ' Sistema de Origem do Cliente
        lstrCF = New clsFiltroCampo()
        ' Source system of the client. Its lookup name "ConsultaSistemaOrigem" carries no fun/fug
        ' prefix, unlike most entries, and is used exactly as written.
        With lstrCF
            .idCampo = enuCamposDoFiltro.idSistema
            .nmCampo = "idSistema"
            .NmCampoFormatado = "idSistema"
            .dsCampo = "Sistema de Origem"
            .SgCampo = "SistOrigem"
            .NmConsulta = "ConsultaSistemaOrigem"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'Usuário SCC
        SubInserirFiltro(enuCamposDoFiltro.idUsuario, "cdusuario", "cdUsuario", "Usuário ", "Usuário ", "funConsultaUsuarioSistema", " = ", "", "", "###0", False, 0, Nothing, parListaCampos)

        'Fato Contábil
        lstrCF = New clsFiltroCampo()
        ' The three fato contábil entries have captions "Fato Contábil", "Fato Contábil " and
        ' "Fato Contábil  ", distinct only by trailing spaces. This first one uses column
        ' "FATO_CONTABIL", while the other two use "idFatoContabil".
        With lstrCF
            .idCampo = enuCamposDoFiltro.idFatoContabil
            .nmCampo = "FATO_CONTABIL"
            .NmCampoFormatado = "idFatoContabil"
            .dsCampo = "Fato Contábil"
            .SgCampo = "cdFatoContabil"
            .NmConsulta = "ConsultaFatoContabil"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)


        'Fato Contábil Exceto
        lstrCF = New clsFiltroCampo()
        ' "Exceto" variant. It has the same lookup, mask and NmCampoFormatado as the entry above
        ' and a one-space caption.
        With lstrCF
            .idCampo = enuCamposDoFiltro.idFatoContabilExceto
            .nmCampo = "idFatoContabil"
            .NmCampoFormatado = "idFatoContabil"
            .dsCampo = "Fato Contábil "
            .SgCampo = "idFatoContabil"
            .NmConsulta = "ConsultaFatoContabil"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'Fato Contábil da Tela de Alteração Orçamentária
        lstrCF = New clsFiltroCampo()
        ' Budget-change variant. It has a two-space caption, label "F.C." and its own lookup
        ' ConsultaFatoContabilAlteracaoOrcamentaria.
        With lstrCF
            .idCampo = enuCamposDoFiltro.idFatoContabilAlteracaoOrcamentaria
            .nmCampo = "idFatoContabil"
            .NmCampoFormatado = "Fato Contábil "
            .dsCampo = "Fato Contábil  "
            .SgCampo = "F.C."
            .NmConsulta = "ConsultaFatoContabilAlteracaoOrcamentaria"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "#####0"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' Data de Lançamento
        lstrCF = New clsFiltroCampo()
        ' Launch date. NmCampoFormatado holds the caption text here rather than the column name,
        ' and the mask text matches the other date entries.
        With lstrCF
            .idCampo = enuCamposDoFiltro.dtLancamento
            .nmCampo = "dtLancamento"
            .NmCampoFormatado = "Data do Lançamento"
            .dsCampo = "Data do Lançamento"
            .SgCampo = "Data do Lançamento"
            .NmConsulta = "funConsultaData"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = "DD/MM/YYYY"
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'Tipo de Convênio 
        lstrCF = New clsFiltroCampo()
        ' Convênio type and creditor institution type are unquoted " = " entries with no mask.
        ' Each has a dedicated lookup.
        With lstrCF
            .idCampo = enuCamposDoFiltro.Tipo_Convenio
            .nmCampo = "cdTipoConvenio"
            .NmCampoFormatado = "Tipo de Convênio"
            .dsCampo = "Tipo de Convênio"
            .SgCampo = "Tipo de Convênio"
            .NmConsulta = "funConsultaTipoConvenio"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        'Tipo Instituição Credora
        lstrCF = New clsFiltroCampo
        With lstrCF
            .idCampo = enuCamposDoFiltro.Tipo_Instituicao_Credora
            .nmCampo = "ID_TIPO_INSTITUICAO_CREDORA"
            .NmCampoFormatado = "Tipo de Instituição Credora"
            .dsCampo = "Tipo de Instituição Credora"
            .SgCampo = "Tipo de Instituição Credora"
            .NmConsulta = "funConsultaTipoInstituicaoCredora"
            .IdArgumento = " = "
            .IdFimArgumento = ""
            .DsFormato = ""
            .FormataComZerosDireita = False
        End With
        parListaCampos.Add(lstrCF, lstrCF.dsCampo, Nothing, Nothing)

        ' From exercise 2020 onward, the complement-of-source filter is added through the long
        ' overload with column CD_COMPLEMENTO_FONTE. With 2019 neither this nor the next block
        ' adds anything.
        If glbExercicio >= 2020 Then

            'Complemento fonte Exercicio 2020
            SubInserirFiltro(enuCamposDoFiltro.cdComplementoFonte,
                            "CD_COMPLEMENTO_FONTE",
                            "CD_COMPLEMENTO_FONTE",
                            "Complemento da Fonte",
                            "Complemento da Fonte",
                            "funConsultaComplementoFonte",
                            " = ", "", "", "###0", False, 0, Nothing, parListaCampos)

        End If 'glbExercicio >= 2020 Then

        ' Same bound as the block above, tested again separately. It adds a transfer-type filter
        ' over the same CD_COMPLEMENTO_FONTE column but with funConsultaComplementoFonteReceita as
        ' lookup.
        If glbExercicio >= 2020 Then

            'Complemento fonte Exercicio 2020
            SubInserirFiltro(enuCamposDoFiltro.cdTipoTransferencia,
                             "CD_COMPLEMENTO_FONTE",
                             "CD_COMPLEMENTO_FONTE",
                             "Tipo de Transferência",
                             "Tipo de Transferência",
                             "funConsultaComplementoFonteReceita",
                             " = ", "", "", "###0", False, 0, Nothing, parListaCampos)

        End If 'glbExercicio >= 2020 Then


        ' The decision here comes from the service, given the current state and exercise, rather
        ' than from a fixed year. The call goes through the IComplementoFonteServico interface.
        ' When it returns True, the added entry's caption ends with a space, which is the only
        ' difference from the "Tipo de Transferência" text used at 1798.
        If CType(svcCFS, IComplementoFonteServico).UtilizaTipoTransferenciaDespesa(glbUFPrefeitura, glbExercicio) Then

            'Tabela CPGD - Tabela auxiliar
            SubInserirFiltro(enuCamposDoFiltro.cdTipoCredito,
                             "CD_COMPLEMENTO_FONTE",
                             "CD_COMPLEMENTO_FONTE",
                             "Tipo de Transferência ",
                             "Tipo de Transferência ",
                             "funConsultaComplementoFonteDespesa",
                             " = ", "", "", "###0", False, 0, Nothing, parListaCampos)

        End If

        ' Exercise 2022 or later adds one more filter over CD_COMPLEMENTO_FONTE using the same
        ' lookup as the complement-of-source entry. With 2021 it is skipped, though the 2020
        ' blocks above still run.
        If (glbExercicio >= 2022) Then
            'Tabela COMPLEMENTO_FONTE = Cod. Execução Orçamentária (CO) Treasy
            SubInserirFiltro(enuCamposDoFiltro.Cod_Execucao_Orcamentaria_Treasy,
                            "CD_COMPLEMENTO_FONTE",
                            "CD_COMPLEMENTO_FONTE",
                            "Código Execução Orçamentária (CO)",
                            "Código Execução Orçamentária (CO)",
                            "funConsultaComplementoFonte",
                            " = ",
                            "", "", "###0", False, 0, Nothing, parListaCampos)
        End If

        ' Contract type filter, added in every case through the long overload with the unquoted "
        ' = " operator and mask "###0".
        SubInserirFiltro(enuCamposDoFiltro.cdTipoContratacao,
                        "cdTipoContratacao",
                        "cdTipoContratacao",
                        "Tipo da Contratação",
                        "Tipo da Contratação",
                        "funConsultaTipoContratacao",
                        " = ",
                        "", "", "###0", False, 0, Nothing, parListaCampos)


        ' COVID-19 flag. This is the only long-overload call here, apart from the precatório one,
        ' that passes enuTipoFiltro.LOGICO instead of 0. It is quoted and has no mask.
        SubInserirFiltro(enuCamposDoFiltro.CoronaVirus,
                         "COVID19",
                         "COVID19",
                         "COVID-19",
                         "COVID-19",
                         "funConsultaCOVID19",
                         " = ",
                         "'", "'",
                         "",
                         False,
                         enuTipoFiltro.LOGICO,
                         Nothing, parListaCampos)

        ' Any non-zero glbidUtilizaAplicacao adds the application filter, and zero leaves it out.
        If glbidUtilizaAplicacao <> 0 Then
            ' Short overload taking only the field id and the list. The definition is supplied by
            ' SubInserirFiltro itself.
            SubInserirFiltro(enuCamposDoFiltro.idAplicacao, parListaCampos)
        End If

        ' R-REINF payment type is always added through the short overload, followed by its
        ' peculiar-characteristic filter.
        SubInserirFiltro(enuCamposDoFiltro.idTipoPagamentoR_REINF, parListaCampos)

        ' As contas contábeis não terão características. Elas deverão ser configuradas na respectiva contas, devido a atualizações frequestes da rotina de importação 308.
        SubInserirFiltro(enuCamposDoFiltro.idCaracteristicaPeculiarR_REINF, parListaCampos)


        ' Insere o filtro de Natureza da Despesa do FGTS.
        SubInserirFiltro(enuCamposDoFiltro.cdNaturezaDespesaFGTS, parListaCampos)

        ' Outer exercise bound for the RPPS pair. Both conditions must hold, so "MG" with
        ' glbExercicio 2019 adds nothing and "MG" with 2020 adds both.
        If (glbExercicio >= 2020) Then


            ' Only the exact state value "MG" reaches the two RPPS insertions.
            If glbUFPrefeitura = "MG" Then

                ' Insere o filtro da Natureza de Despesa RPPS.
                SubInserirFiltro(enuCamposDoFiltro.natureza_de_despesa_rpps, parListaCampos)

                ' Insere o filtro da Fonte de Recursos RPPS.
                SubInserirFiltro(enuCamposDoFiltro.fonte_de_recursos_rpps, parListaCampos)
            End If ' glbUFPrefeitura = "MG" Then
        End If ' glbExercicio >= 2020 Then

        ' Exclusivo do RJ
        If glbUFPrefeitura = "RJ" Then

            ' Insere o filtro da Subfunção da Função Social RJ.
            SubInserirFiltro(enuCamposDoFiltro.CdSubfuncaoFuncaoSocial, parListaCampos)

        End If ' glbUFPrefeitura = "RJ" Then

        ' Insere o filtro do Tipo de Fundação.
        SubInserirFiltro(enuCamposDoFiltro.cdTipoFundacaoCredor, parListaCampos)

        ' Insere o filtro da Classificação Padrão de Contas Estaduais.
        SubInserirFiltro(enuCamposDoFiltro.cdClassificacaoPadraoContasEstaduais, parListaCampos)


        ' Insere o filtro de Precatório.
        SubInserirFiltro(enuCamposDoFiltro.idPrecatorio, "idPrecatorio", "Precatório", "Precatório", "Precatório", "funConsultaSimNaoSeAplica", String.Empty, String.Empty, String.Empty, String.Empty, False,
                         enuTipoFiltro.LOGICO,
                         Nothing, parListaCampos)

        ' Insere o filtro de Indicadores.
        SubInserirFiltro(enuCamposDoFiltro.cdIndicador,
                        "cdIndicador",
                        "cdIndicador",
                        "Indicadores",
                        "Indicadores",
                        "FunConsultaIndicadores",
                        " = ",
                        "", "", "###0", False, 0, Nothing, parListaCampos)

        ' Insere o filtro de Limites Prudencial e de Alerta.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdLimitesPrudencialEAlerta, glbDataBasePAODBC, glbDataBasePAODBC, glbDataBasePAODBC, False), parListaCampos)

        ' Insere o filtro de Centro de Custo Benefício.
        SubInserirFiltro(GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdCentroCustoBeneficio, glbDataBasePAODBC, glbDataBasePAODBC, glbDataBasePAODBC, False), parListaCampos)

        ' Switches to the CP.Aplicacao factory for the CONSIGEXTRA entries. These calls pass
        ' glbDataBaseCPODBC, glbDataBasePAODBC and glbDatabaseMvtoODBC in turn. The two FM calls
        ' just before pass glbDataBasePAODBC in all three positions.
        SubInserirFiltro(GARMETIX.Financeira.CP.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cdOrdemPagamentoCONSIGEXTRA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        ' Outros Filtros cadastrado diretamente na Base da CP
        SubInserirFiltro(GARMETIX.Financeira.CP.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.CodigoDocumentoCONSIGEXTRA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        ' Complement classification type from the CP factory, added after the document code entry.
        SubInserirFiltro(GARMETIX.Financeira.CP.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.cpgdTipoClassificacaoComplementoCONSIGEXTRA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        ' Occurrence entry from the CP factory, with the same argument set as its neighbours.
        SubInserirFiltro(GARMETIX.Financeira.CP.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.OcorrenciaCONSIGEXTRA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
        ' Last insertion. The provisional-registration entry is the final item appended to
        ' parListaCampos.
        SubInserirFiltro(GARMETIX.Financeira.CP.Aplicacao.CampoFiltroFactory.Obter(enuCamposDoFiltro.CadastroProvisorioCONSIGEXTRA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)

    End Sub

#End Region

#End Region

End Class
