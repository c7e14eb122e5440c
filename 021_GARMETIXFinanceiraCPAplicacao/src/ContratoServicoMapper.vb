' Converts contract and contract-amendment data between SULibrary clsContainer records and the
' ContratoViewModel and TermoAditivoContratoViewModel classes, in both directions. The two
' functions that build view models read a container and copy only the columns it declares, so
' callers can pass containers with any subset of those columns. The two ContainerRetorno functions
' build a new container with a fixed column set, call Insert once, fill the columns from a view
' model and also store the view model itself in an object column. Column names are what ties each
' pair together, so a name changed in one direction must be changed in the other.
Imports SULibrary

Public Class ContratoServicoMapper
    ''' <summary>
    ''' Starts from a new ContratoViewModel and copies each known column only when FieldExists
    ''' reports it, so a missing column leaves that property at its initial value instead of being
    ''' read. Each column is read through the accessor that matches the property type: AsInteger for
    ''' codes and years, AsString for numbers and text, AsCurrency for amounts, AsDate for dates and
    ''' AsBoolean for ReduzValor. Any other columns in the container are ignored.
    ''' </summary>
    Public Shared Function MapToContratoViewModel(contratoContainer As clsContainer) As ContratoViewModel
        Dim contratoViewModel As New ContratoViewModel
        If (contratoContainer.FieldExists("cdUnidadeGestora")) Then contratoViewModel.CodigoUnidadeGestora = contratoContainer.FieldByName("cdUnidadeGestora").AsInteger
        ' Ano and Numero come from dtAnoContratoInicial and nrContratoInicial, the same column
        ' names MapToContratoContainerRetorno writes, so a container built there maps back onto
        ' these properties.
        If (contratoContainer.FieldExists("dtAnoContratoInicial")) Then contratoViewModel.Ano = contratoContainer.FieldByName("dtAnoContratoInicial").AsInteger
        If (contratoContainer.FieldExists("nrContratoInicial")) Then contratoViewModel.Numero = contratoContainer.FieldByName("nrContratoInicial").AsString
        If (contratoContainer.FieldExists("cdTipoContratacao")) Then contratoViewModel.CodigoTipoContratacao = contratoContainer.FieldByName("cdTipoContratacao").AsInteger
        If (contratoContainer.FieldExists("cdFornecedor")) Then contratoViewModel.CodigoFornecedor = contratoContainer.FieldByName("cdFornecedor").AsInteger
        If (contratoContainer.FieldExists("dtAnoProcesso")) Then contratoViewModel.AnoProcesso = contratoContainer.FieldByName("dtAnoProcesso").AsInteger
        If (contratoContainer.FieldExists("nrProcesso")) Then contratoViewModel.NumeroProcesso = contratoContainer.FieldByName("nrProcesso").AsString
        If (contratoContainer.FieldExists("dsObjeto")) Then contratoViewModel.DescricaoObjeto = contratoContainer.FieldByName("dsObjeto").AsString
        If (contratoContainer.FieldExists("vlGarantia")) Then contratoViewModel.vlGarantia = contratoContainer.FieldByName("vlGarantia").AsCurrency
        If (contratoContainer.FieldExists("dtAssinatura")) Then contratoViewModel.DataAssinatura = contratoContainer.FieldByName("dtAssinatura").AsDate
        If (contratoContainer.FieldExists("dtTermino")) Then contratoViewModel.DataTermino = contratoContainer.FieldByName("dtTermino").AsDate
        If (contratoContainer.FieldExists("vlContratoInicial")) Then contratoViewModel.vlContratoInicial = contratoContainer.FieldByName("vlContratoInicial").AsCurrency
        If (contratoContainer.FieldExists("dtInicioVigencia")) Then contratoViewModel.DataInicioVigencia = contratoContainer.FieldByName("dtInicioVigencia").AsDate
        If (contratoContainer.FieldExists("dtRescisao")) Then contratoViewModel.DataRescisao = contratoContainer.FieldByName("dtRescisao").AsDate
        If (contratoContainer.FieldExists("dtAnoProcessoAdministrativo")) Then contratoViewModel.AnoProcessoAdministrativo = contratoContainer.FieldByName("dtAnoProcessoAdministrativo").AsInteger
        If (contratoContainer.FieldExists("nrProcessoAdministrativo")) Then contratoViewModel.NumeroProcessoAdministrativo = contratoContainer.FieldByName("nrProcessoAdministrativo").AsString
        If (contratoContainer.FieldExists("dtPublicacao")) Then contratoViewModel.DataPublicacao = contratoContainer.FieldByName("dtPublicacao").AsDate
        ' Campos adicionados para a grade apresentar informações sobre o contrato
        If (contratoContainer.FieldExists("cdFonteRecurso")) Then contratoViewModel.CodigoFonteRecurso = contratoContainer.FieldByName("cdFonteRecurso").AsInteger
        If (contratoContainer.FieldExists("cdAplicacao")) Then contratoViewModel.CodigoAplicacao = contratoContainer.FieldByName("cdAplicacao").AsInteger
        ' VINCULA_ARRECADACAO is read as text into VinculadoArrecadacaoReceita, not as a Boolean.
        If (contratoContainer.FieldExists("VINCULA_ARRECADACAO")) Then contratoViewModel.VinculadoArrecadacaoReceita = contratoContainer.FieldByName("VINCULA_ARRECADACAO").AsString
        If (contratoContainer.FieldExists("dsComplementoHistorico")) Then contratoViewModel.DescricaoComplementoHistorico = contratoContainer.FieldByName("dsComplementoHistorico").AsString
        If (contratoContainer.FieldExists("cdContaDebito")) Then contratoViewModel.CodigoContaDebito = contratoContainer.FieldByName("cdContaDebito").AsInteger
        If (contratoContainer.FieldExists("cdContaCredito")) Then contratoViewModel.CodigoContaCredito = contratoContainer.FieldByName("cdContaCredito").AsInteger
        If (contratoContainer.FieldExists("cdHistoricoPadrao")) Then contratoViewModel.CodigoHistoricoPadrao = contratoContainer.FieldByName("cdHistoricoPadrao").AsInteger
        If (contratoContainer.FieldExists("idEventoEngrenagem")) Then contratoViewModel.EventoEngrenagem = contratoContainer.FieldByName("idEventoEngrenagem").AsInteger
        If (contratoContainer.FieldExists("vlContabilizar")) Then contratoViewModel.vlContabilizar = contratoContainer.FieldByName("vlContabilizar").AsCurrency
        If (contratoContainer.FieldExists("dtMovimento")) Then contratoViewModel.DataMovimento = contratoContainer.FieldByName("dtMovimento").AsDate
        ' MapToContratoContainerRetorno writes no ReduzValor column. Of the columns after the grid
        ' comment, it writes only cdFonteRecurso and cdAplicacao, so the rest survive a round trip
        ' only through the ContratoViewModel object column.
        If (contratoContainer.FieldExists("ReduzValor")) Then contratoViewModel.ReduzValor = contratoContainer.FieldByName("ReduzValor").AsBoolean
        Return contratoViewModel
    End Function

    ''' <summary>
    ''' Builds the return container for a contract in a fixed order: it declares every column, calls
    ''' Insert, assigns the values, and stores the view model object last. Each FieldByName below
    ''' names a column declared in the AddField block, and any new column belongs in that block
    ''' before Insert.
    ''' </summary>
    Public Shared Function MapToContratoContainerRetorno(contratoViewModel As ContratoViewModel) As SULibrary.clsContainer
        Dim c As SULibrary.clsContainer = New SULibrary.clsContainer()
        c.AddField("cdUnidadeGestora", enuContainerDataType.conInteger)
        c.AddField("dtAnoContratoInicial", enuContainerDataType.conInteger)
        c.AddField("nrContratoInicial", enuContainerDataType.conString)
        c.AddField("cdTipoContratacao", enuContainerDataType.conInteger)
        c.AddField("cdFornecedor", enuContainerDataType.conInteger)
        c.AddField("dtAnoProcesso", enuContainerDataType.conInteger)
        c.AddField("nrProcesso", enuContainerDataType.conString)
        c.AddField("dsObjeto", enuContainerDataType.conString)
        c.AddField("vlGarantia", enuContainerDataType.conDouble)
        c.AddField("dtAssinatura", enuContainerDataType.conDrecno)
        c.AddField("dtenusinatura", enuContainerDataType.conDrecno)
        c.AddField("dtTermino", enuContainerDataType.conDrecno)
        c.AddField("idOperacao", enuContainerDataType.conString)
        c.AddField("vlContratoInicial", enuContainerDataType.conDouble)
        c.AddField("dtInicioVigencia", enuContainerDataType.conDrecno)
        c.AddField("dtRescisao", enuContainerDataType.conDrecno)
        c.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.conInteger)
        c.AddField("nrProcessoAdministrativo", enuContainerDataType.conString)
        c.AddField("dtPublicacao", enuContainerDataType.conDrecno)
        c.AddField("cdFonteRecurso", enuContainerDataType.conInteger)
        c.AddField("cdAplicacao", enuContainerDataType.conInteger)

        ' This object column holds the whole view model, including properties with no column of
        ' their own here, such as the account codes, the historico fields, vlContabilizar,
        ' DataMovimento and ReduzValor, so a consumer can still read them from the object.
        c.AddField("ContratoViewModel", enuContainerDataType.conObject)
        c.AddField("ErroDescricao", enuContainerDataType.conString)
        ' Insert is called once, after all AddField calls and before any value is assigned. Keep
        ' that order when adding columns.
        c.Insert()
        ' Each property is written to the column that MapToContratoViewModel reads it from, which
        ' keeps the two functions symmetric for these columns.
        c.FieldByName("cdUnidadeGestora").AsInteger = contratoViewModel.CodigoUnidadeGestora
        c.FieldByName("dtAnoContratoInicial").AsInteger = contratoViewModel.Ano
        c.FieldByName("nrContratoInicial").AsString = contratoViewModel.Numero
        c.FieldByName("cdTipoContratacao").AsInteger = contratoViewModel.CodigoTipoContratacao
        c.FieldByName("cdFornecedor").AsInteger = contratoViewModel.CodigoFornecedor
        c.FieldByName("dtAnoProcesso").AsInteger = contratoViewModel.AnoProcesso
        c.FieldByName("nrProcesso").AsString = contratoViewModel.NumeroProcesso
        c.FieldByName("dsObjeto").AsString = contratoViewModel.DescricaoObjeto
        c.FieldByName("vlGarantia").AsCurrency = contratoViewModel.vlGarantia
        c.FieldByName("dtAssinatura").AsDate = contratoViewModel.DataAssinatura
        c.FieldByName("dtTermino").AsDate = contratoViewModel.DataTermino
        c.FieldByName("vlContratoInicial").AsCurrency = contratoViewModel.vlContratoInicial
        c.FieldByName("dtInicioVigencia").AsDate = contratoViewModel.DataInicioVigencia
        c.FieldByName("dtRescisao").AsDate = contratoViewModel.DataRescisao
        c.FieldByName("dtAnoProcessoAdministrativo").AsInteger = contratoViewModel.AnoProcessoAdministrativo
        c.FieldByName("nrProcessoAdministrativo").AsString = contratoViewModel.NumeroProcessoAdministrativo
        c.FieldByName("dtPublicacao").AsDate = contratoViewModel.DataPublicacao
        c.FieldByName("cdFonteRecurso").AsInteger = contratoViewModel.CodigoFonteRecurso
        c.FieldByName("cdAplicacao").AsInteger = contratoViewModel.CodigoAplicacao
        ' Set after all the scalar columns, and holds the same view model those columns were
        ' filled from.
        c.FieldByName("ContratoViewModel").AsObject = contratoViewModel
        Return c
    End Function

    ''' <summary>
    ''' Works the same way as MapToContratoContainerRetorno, but for an amendment: declare the
    ''' columns, Insert once, assign the values, then store the TermoAditivoContratoViewModel
    ''' object. The contract's unit, year and number go into the same column names a contract
    ''' container uses (cdUnidadeGestora, dtAnoContratoInicial, nrContratoInicial). The amendment's
    ''' own number and year go into nrTermoAditivo and DtAnoTermoAditivo.
    ''' </summary>
    Public Shared Function MapToTermoAditivoContainerRetorno(termoAditivoContratoViewModel As TermoAditivoContratoViewModel) As SULibrary.clsContainer
        Dim c As SULibrary.clsContainer = New SULibrary.clsContainer()
        c.AddField("cdUnidadeGestora", enuContainerDataType.conInteger)
        c.AddField("dtAnoContratoInicial", enuContainerDataType.conInteger)
        c.AddField("nrContratoInicial", enuContainerDataType.conString)
        c.AddField("nrTermoAditivo", enuContainerDataType.conString)
        c.AddField("dtAssinatura", enuContainerDataType.conDrecno)
        c.AddField("dtTermino", enuContainerDataType.conDrecno)
        c.AddField("idOperacao", enuContainerDataType.conString)
        c.AddField("dtInicioVigencia", enuContainerDataType.conDrecno)
        c.AddField("dtPublicacao", enuContainerDataType.conDrecno)
        ' DtAnoTermoAditivo starts with an upper-case D, unlike the other dt columns.
        ' MapToTermoAditivoViewModel reads the same spelling, so both must change together.
        c.AddField("DtAnoTermoAditivo", enuContainerDataType.conInteger)
        c.AddField("dsAlteracao", enuContainerDataType.conString)
        c.AddField("vlTermoAditivo", enuContainerDataType.conDouble)
        c.AddField("ErroDescricao", enuContainerDataType.conString)
        c.AddField("TermoAditivoContratoViewModel", enuContainerDataType.conObject)
        c.Insert()
        c.FieldByName("cdUnidadeGestora").AsInteger = termoAditivoContratoViewModel.CodigoUnidadeGestora
        c.FieldByName("dtAnoContratoInicial").AsInteger = termoAditivoContratoViewModel.AnoContrato
        c.FieldByName("nrContratoInicial").AsString = termoAditivoContratoViewModel.NumeroContrato
        c.FieldByName("nrTermoAditivo").AsString = termoAditivoContratoViewModel.Numero
        c.FieldByName("dtAssinatura").AsDate = termoAditivoContratoViewModel.DataAssinatura
        c.FieldByName("dtTermino").AsDate = termoAditivoContratoViewModel.DataTermino
        ' Unlike the contract container, the amendment container fills idOperacao from the view
        ' model.
        c.FieldByName("idOperacao").AsString = termoAditivoContratoViewModel.idOperacao
        c.FieldByName("dtInicioVigencia").AsDate = termoAditivoContratoViewModel.DataInicioVigencia
        c.FieldByName("dtPublicacao").AsDate = termoAditivoContratoViewModel.DataPublicacao
        c.FieldByName("DtAnoTermoAditivo").AsInteger = termoAditivoContratoViewModel.Ano
        c.FieldByName("dsAlteracao").AsString = termoAditivoContratoViewModel.Descricao
        ' EhReducaoValor has no column here, so whether the amendment reduces the value travels
        ' only in the view model object.
        c.FieldByName("vlTermoAditivo").AsCurrency = termoAditivoContratoViewModel.Valor
        c.FieldByName("TermoAditivoContratoViewModel").AsObject = termoAditivoContratoViewModel
        Return c
    End Function

    ''' <summary>
    ''' Reverses MapToTermoAditivoContainerRetorno, with the same FieldExists guard on each column,
    ''' so absent columns leave properties at their initial values. Property names differ from
    ''' column names, so the pairing matters: nrContratoInicial fills NumeroContrato,
    ''' dtAnoContratoInicial fills AnoContrato, nrTermoAditivo fills Numero, DtAnoTermoAditivo fills
    ''' Ano, dsAlteracao fills Descricao and vlTermoAditivo fills Valor.
    ''' </summary>
    Public Shared Function MapToTermoAditivoViewModel(termoAditivoContainer As clsContainer) As TermoAditivoContratoViewModel
        Dim termoAditivoContratoViewModel As New TermoAditivoContratoViewModel
        If (termoAditivoContainer.FieldExists("cdUnidadeGestora")) Then termoAditivoContratoViewModel.CodigoUnidadeGestora = termoAditivoContainer.FieldByName("cdUnidadeGestora").AsInteger
        If (termoAditivoContainer.FieldExists("nrContratoInicial")) Then termoAditivoContratoViewModel.NumeroContrato = termoAditivoContainer.FieldByName("nrContratoInicial").AsString
        If (termoAditivoContainer.FieldExists("dtAnoContratoInicial")) Then termoAditivoContratoViewModel.AnoContrato = termoAditivoContainer.FieldByName("dtAnoContratoInicial").AsInteger
        If (termoAditivoContainer.FieldExists("nrTermoAditivo")) Then termoAditivoContratoViewModel.Numero = termoAditivoContainer.FieldByName("nrTermoAditivo").AsString
        If (termoAditivoContainer.FieldExists("DtAnoTermoAditivo")) Then termoAditivoContratoViewModel.Ano = termoAditivoContainer.FieldByName("DtAnoTermoAditivo").AsInteger
        If (termoAditivoContainer.FieldExists("dtAssinatura")) Then termoAditivoContratoViewModel.DataAssinatura = termoAditivoContainer.FieldByName("dtAssinatura").AsDate
        If (termoAditivoContainer.FieldExists("dtTermino")) Then termoAditivoContratoViewModel.DataTermino = termoAditivoContainer.FieldByName("dtTermino").AsDate
        If (termoAditivoContainer.FieldExists("dtInicioVigencia")) Then termoAditivoContratoViewModel.DataInicioVigencia = termoAditivoContainer.FieldByName("dtInicioVigencia").AsDate
        If (termoAditivoContainer.FieldExists("dtPublicacao")) Then termoAditivoContratoViewModel.DataPublicacao = termoAditivoContainer.FieldByName("dtPublicacao").AsDate
        If (termoAditivoContainer.FieldExists("dsAlteracao")) Then termoAditivoContratoViewModel.Descricao = termoAditivoContainer.FieldByName("dsAlteracao").AsString
        If (termoAditivoContainer.FieldExists("vlTermoAditivo")) Then termoAditivoContratoViewModel.Valor = termoAditivoContainer.FieldByName("vlTermoAditivo").AsCurrency
        ' The ReduzValor column fills EhReducaoValor here but ReduzValor on the contract view
        ' model. MapToTermoAditivoContainerRetorno never writes this column, so a container built
        ' there leaves EhReducaoValor at its initial value.
        If (termoAditivoContainer.FieldExists("ReduzValor")) Then termoAditivoContratoViewModel.EhReducaoValor = termoAditivoContainer.FieldByName("ReduzValor").AsBoolean
        If (termoAditivoContainer.FieldExists("idOperacao")) Then termoAditivoContratoViewModel.idOperacao = termoAditivoContainer.FieldByName("idOperacao").AsString
        Return termoAditivoContratoViewModel
    End Function

End Class
