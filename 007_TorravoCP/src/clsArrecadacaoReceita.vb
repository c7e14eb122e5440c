' Records a revenue collection, its reversal, or the forecast variant chosen by idTipoTela, all
' from one shared single-record container. Executa checks the entry, then writes the side records
' and the movement in a fixed order, feeds the accounting engine, and checks the postings it
' produced. FunGravarMovimento returns the movement numbers that the later steps need:
' contributor, VPA, RPPS, engine, agreement, contract, deduction, validation and log. So it must
' run before them. AjustaCamposContainerIntegracao prepares the container for an integration
' caller before Executa runs: it resolves the entry being reversed, the debit account, the revenue
' and the VPA data. Each step returns False to stop the chain, and many of them leave a message in
' parMensagemErro.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports VBLibrary

Public Class clsArrecadacaoReceita
    ''' <summary>
    ''' Single working record shared by every method. Callers fill it through Data after
    ''' InicializaContainer. Executa writes nrSequencia, nrSequenciaSistema and
    ''' idErroContabilizacaoContaSintetica back into it, so callers can read them after a run.
    ''' </summary>
    Private cDados As New SULibrary.clsContainer

    ''' <summary>
    ''' Returns the field cDados itself, so whatever a caller sets through Data is exactly what
    ''' Executa and the helpers read.
    ''' </summary>
    Public ReadOnly Property Data As SULibrary.clsContainer
        Get
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Builds one accounting-engine request from the container and runs it, returning the engine's
    ''' result. The error message travels back through parMensagemErro. Executa calls this once for
    ''' the collection movement. When a convenio number is present it calls it a second time with
    ''' the agreement movement's number and the agreement event.
    ''' </summary>
    Private Function funChamaEngrenagem(parEvento As enumEngrenagem, parnrSequenciaSistema As Integer, parnrControleFatoContabil As String, ByRef parMensagemErro As String, parExecucaoDLL As Boolean, parMotorRegras As SULibrary.clsMotorRegras) As Boolean
        Dim cEngre As New clsEngrenagemContabil

        cEngre.InicializaContainer()
        cEngre.Evento = parEvento
        ' The whole record is copied first, so the explicit assignments below override any
        ' same-named values it brought in.
        cEngre.Data.LoadRecordFromContainer(cDados)

        ' Commitment data is loaded only when nrEmpenho is neither "000000" nor blank. For
        ' example, "000123" loads it, while "000000" or spaces skip it. The And evaluates both
        ' sides.
        If cDados.FieldByName("nrEmpenho").AsString <> "000000" And Trim(cDados.FieldByName("nrEmpenho").AsString) <> "" Then
            cEngre.CarregaCamposEmpenho(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtAnoEmissao").AsInteger, cDados.FieldByName("nrEmpenho").AsString, cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, cDados.FieldByName("idEmpenho").AsInteger)
        End If

        ' Revenue-side fields are always loaded for the record's UG and revenue code, with 0 and
        ' False as the fixed trailing arguments.
        cEngre.CarregaCamposReceitaDespesa(enuTipoTelaReceitaDespesa.enuTipoTelaReceitaDespesa_Receita, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdReceita").AsInteger, 0, False)
        cEngre.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        cEngre.Data("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        ' parnrSequenciaSistema here is the movement number that Executa passes, either the
        ' collection's nrSequencia or the agreement movement's number. It is not the
        ' nrSequenciaSistema returned by FunGravarMovimento.
        cEngre.Data("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        ' The event enum value also serves as the functionality identifier sent to the engine.
        cEngre.Data("idFuncionalidade").AsInteger = parEvento
        cEngre.Data("cdNaturezaReceita").AsString = cDados.FieldByName("cdNaturezaReceita").AsString
        ' Both the generic account and the debit account fields take cdContaDebito, which
        ' AjustaCamposContainerIntegracao or the caller may have replaced.
        cEngre.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        cEngre.Data("cdContaContabilDebito").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        cEngre.Data("idReceitaReconhecidaPreviamente").AsInteger = cDados.FieldByName("idReceitaReconhecidaPreviamente").AsInteger
        cEngre.Data("idReceitaVPA").AsInteger = cDados.FieldByName("idReceitaVPA").AsInteger
        cEngre.Data("cdContaContabilVPA").AsInteger = cDados.FieldByName("cdContaContabilVPA").AsInteger
        cEngre.Data("nrControleFatoContabil").AsString = parnrControleFatoContabil
        cEngre.Data("dtAnoConvenio").AsInteger = cDados.FieldByName("dtAnoConvenio").AsInteger
        cEngre.Data("nrConvenio").AsString = cDados.FieldByName("nrConvenio").AsString
        cEngre.Data("nrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString
        cEngre.Data("idNaoConsisteInversaoSaldo").AsInteger = cDados.FieldByName("idNaoConsisteInversaoSaldo").AsInteger
        ' The origin of the collection is fed from idEmpenho, the same field that was passed to
        ' CarregaCamposEmpenho above.
        cEngre.Data("idOrigemArrecadacao").AsInteger = cDados.FieldByName("idEmpenho").AsInteger
        ' The result is stored but execution continues, so the error flag and sequence below are
        ' copied back even when the engine fails.
        funChamaEngrenagem = cEngre.Executar(parMensagemErro, parExecucaoDLL, False, , parMotorRegras)

        ' Copies the engine's synthetic-account error flag into cDados so the caller can inspect
        ' it after Executa returns.
        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = cEngre.Data("idErroContabilizacaoContaSintetica").AsInteger
        ' Only non-reversals overwrite nrSequenciaSistema. A reversal keeps the original entry's
        ' number set by AjustaCamposContainerIntegracao or the caller. When an agreement exists,
        ' the second call leaves the agreement movement's number here.
        If cDados.FieldByName("idEstorno").AsInteger = 0 Then
            cDados.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        End If
    End Function

    ''' <summary>
    ''' Writes the withholding amounts into RelMGAnexo8 for collection screens only. Returns True
    ''' without writing in every case that does not qualify, and returns False only when the write
    ''' fails.
    ''' </summary>
    Private Function funGravaRelMGAnexo8() As Boolean
        Dim cintReceita As clsContainerDB

        ' Not applies to the comparison, so this skips when idTipoTela <> 1, when glbUFPrefeitura
        ' is not "MG", or when all three amounts are zero. For example, IRRF 0, IOF 12.50, Outras
        ' 0 on screen 1 in MG writes a row.
        If Not cDados.FieldByName("idTipoTela").AsInteger = 1 Or glbUFPrefeitura <> "MG" Or (cDados.FieldByName("vlIRRF").AsCurrency = 0 And cDados.FieldByName("vlIOF").AsCurrency = 0 And cDados.FieldByName("vlOutras").AsCurrency = 0) Then
            funGravaRelMGAnexo8 = True
            Exit Function
        End If

        cintReceita = New clsContainerDB
        cintReceita.Servico = enumContainerDBServico.enuUpdateInsert
        cintReceita.Inicializar("RelMGAnexo8", enuBancoFinanceira.enuBancoFinanceira_Financeiro, SULibrary.TipoParametro.enuTipoParametro_NaoTrata)
        ' Update-or-insert is keyed on revenue, debit account and date. cdUnidadeGestora is
        ' written but is not part of the key.
        cintReceita.CamposChave = "cdReceita,cdContaContabil,dtMovimento"

        cintReceita.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        cintReceita.Data("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        cintReceita.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        cintReceita.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        cintReceita.Data("vlIRRF").AsCurrency = cDados.FieldByName("vlIRRF").AsCurrency
        cintReceita.Data("vlIOF").AsCurrency = cDados.FieldByName("vlIOF").AsCurrency
        cintReceita.Data("vlOutras").AsCurrency = cDados.FieldByName("vlOutras").AsCurrency

        If Not cintReceita.Executar() Then
            funGravaRelMGAnexo8 = False
            Exit Function
        End If
        funGravaRelMGAnexo8 = True
    End Function

    ''' <summary>
    ''' Inserts one contributor row tied to the collection movement number. It must run after
    ''' FunGravarMovimento, which produces parnrSequenciaMovimento. When idGravaReceitaContribuinte
    ''' is 0, it returns True without writing.
    ''' </summary>
    Private Function funGravaReceitaContribuinte(parnrSequenciaMovimento As Integer) As Boolean
        Dim cintReceitaContribuinte As clsContainerDB

        If cDados.FieldByName("idGravaReceitaContribuinte").AsInteger = 0 Then
            funGravaReceitaContribuinte = True
            Exit Function
        End If

        cintReceitaContribuinte = New clsContainerDB
        cintReceitaContribuinte.Servico = enumContainerDBServico.enuInsert
        cintReceitaContribuinte.Inicializar("ReceitaContribuinte", enuBancoFinanceira.enuBancoFinanceira_Financeiro, SULibrary.TipoParametro.enuTipoParametro_NaoTrata)

        cintReceitaContribuinte.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        cintReceitaContribuinte.Data("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
        cintReceitaContribuinte.Data("nmContribuinte").AsString = cDados.FieldByName("nmContribuinte").AsString
        ' The document number comes from nrDocumentoContribuinte, not nrDocumentoPagto, and is
        ' carried as a currency value.
        cintReceitaContribuinte.Data("nrDocumento").AsCurrency = cDados.FieldByName("nrDocumentoContribuinte").AsCurrency
        cintReceitaContribuinte.Data("tpDocumento").AsInteger = cDados.FieldByName("tpDocumento").AsInteger
        cintReceitaContribuinte.Data("nrSequencia").AsInteger = parnrSequenciaMovimento

        If Not cintReceitaContribuinte.Executar() Then
            funGravaReceitaContribuinte = False
            Exit Function
        End If
        funGravaReceitaContribuinte = True
    End Function

    ''' <summary>
    ''' Fills a clsVPA with the VPA account, the amount and the movement numbers and type. It only
    ''' executes when idVPA is positive, so a collection without VPA data returns True without a
    ''' write.
    ''' </summary>
    Private Function funGravaVPA(ByRef parMensagemErro As String, parnrMovimento As Integer, parnrSequenciaSistema As Integer, parCdTipoMovimento As Integer) As Boolean
        Dim xvpa As clsVPA
        funGravaVPA = False

        xvpa = New clsVPA()

        xvpa.Data.FieldByName("idVPA").AsInteger = cDados.FieldByName("idVPA").AsInteger
        xvpa.Data.FieldByName("dtVigencia").AsDate = cDados.FieldByName("dtVigencia").AsDate
        xvpa.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        xvpa.Data.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabilVPA").AsInteger
        xvpa.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        xvpa.Data.FieldByName("nrSequencia").AsCurrency = parnrMovimento
        xvpa.Data.FieldByName("nrSequenciaSistema").AsCurrency = parnrSequenciaSistema
        xvpa.Data.FieldByName("cdTipoMovimento").AsCurrency = parCdTipoMovimento

        ' idVPA is normally set by AjustaInformacoesVPA. If it stays 0, nothing is sent even
        ' though the fields above were filled.
        If cDados.FieldByName("idVPA").AsInteger > 0 Then
            If Not xvpa.Executa(parMensagemErro) Then
                xvpa = Nothing
                ' Keeps any message the VPA object returned, and supplies a generic one only when
                ' it left the message empty.
                If parMensagemErro = "" Then
                    parMensagemErro = "Não foi possível gerar o movimento da VPA."
                End If
                Exit Function
            End If
        End If
        funGravaVPA = True
    End Function
    ''' <summary>
    ''' Declares every field the class reads, with its type, then inserts the one record they live
    ''' in. Call it before filling Data. Most codes and flags are declared as contCurrency but are
    ''' read and written through AsInteger.
    ''' </summary>
    Public Sub InicializaContainer()
        cDados.AddField("idConjuntoLancamento", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idTipoTela", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idEstorno", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdContaDebito", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdReceita", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dsComplementoHistorico", SULibrary.enuContainerDataType.contString)
        cDados.AddField("idGravaReceitaContribuinte", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtMovimento", SULibrary.enuContainerDataType.contDate)
        cDados.AddField("vlMovimento", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("cdNaturezaReceita", SULibrary.enuContainerDataType.contString)
        cDados.AddField("vlIRRF", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("vlIOF", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("vlOutras", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("nmContribuinte", SULibrary.enuContainerDataType.contString)
        cDados.AddField("nrDocumentoPagto", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("tpDocumento", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dsNomeTela", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdHistoricoPadrao", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtDocumento", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("nrSequenciaSistema", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idCorrecaoOrcamento", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdAplicacao", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtAnoConvenio", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("nrConvenio", SULibrary.enuContainerDataType.contString)
        cDados.AddField("nrTermoAditivo", SULibrary.enuContainerDataType.contString)
        cDados.AddField("nrDocumentoContribuinte", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("cdBanco", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdAgencia", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dgAgencia", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdContaCorrente", SULibrary.enuContainerDataType.contString)
        cDados.AddField("dgContaCorrente", SULibrary.enuContainerDataType.contString)

        cDados.AddField("cdProtocoloIdentificacaoEstorno", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdProtocoloIdentificacao", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdRegra", SULibrary.enuContainerDataType.contString)
        cDados.AddField("idSistema", SULibrary.enuContainerDataType.contCurrency)

        ' VPA fields are filled by AjustaInformacoesVPA and consumed by funGravaVPA and
        ' funChamaEngrenagem.
        cDados.AddField("idVPA", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtVigencia", SULibrary.enuContainerDataType.contDate)
        cDados.AddField("idReceitaReconhecidaPreviamente", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idReceitaVPA", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("cdContaContabilVPA", SULibrary.enuContainerDataType.contCurrency)

        cDados.AddField("cdNaturezaReceitaOriginal", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdRetencao", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("nrSequencia", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idNaoConsisteInversaoSaldo", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtAnoEmissao", SULibrary.enuContainerDataType.contCurrency)
        ' nrEmpenho is a string so funChamaEngrenagem can test it against "000000" and blank.
        cDados.AddField("nrEmpenho", SULibrary.enuContainerDataType.contString)
        cDados.AddField("nrSequenciaSubEmpenho", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idReferenteRenuncia", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idEmpenho", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("dtMovimentoOrigem", SULibrary.enuContainerDataType.contDate)
        cDados.AddField("cdTipoVpaAntecipada", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("estornoComRegra", SULibrary.enuContainerDataType.contBoolean)
        'utilizados na ImportaArrecadacao
        cDados.AddField("idTipoVinculo", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idExecucaoSegundoPlano", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("idErroContabilizacaoContaSintetica", SULibrary.enuContainerDataType.contCurrency)
        ' The FUNDEB deduction fields drive funGravaDeducaoReceitaFUNDEB. Nothing is generated
        ' unless the flag is true and the amount is nonzero.
        cDados.AddField("idGerarDeducaoFUNDEB", SULibrary.enuContainerDataType.contBoolean)
        cDados.AddField("vlDeducaoFUNDEB", SULibrary.enuContainerDataType.contMoney)
        cDados.AddField("vlPercentualFUNDEB", SULibrary.enuContainerDataType.contMoney)

        cDados.AddField("IdVinculoContrato", SULibrary.enuContainerDataType.contBoolean)
        cDados.AddField("dtAnoContratoInicial", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("nrContratoInicial", SULibrary.enuContainerDataType.contString)
        cDados.AddField("NrTermoAditivo", SULibrary.enuContainerDataType.contString)
        cDados.AddField("dsComplementoHistoricoContrato", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdHistoricoPadraoContrato", SULibrary.enuContainerDataType.contString)
        cDados.AddField("idContribuicaoRPPS", SULibrary.enuContainerDataType.contBoolean)
        ' Holds a nested container of RPPS contribution rows that funGravaContribuicoesRPPS walks
        ' record by record.
        cDados.AddField("lstContribuicaoRPPS", SULibrary.enuContainerDataType.ContObject)
        cDados.AddField("ID_COMPLEMENTO_FONTE", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("REGULARIZACAO_REPASSE", SULibrary.enuContainerDataType.contString)
        cDados.AddField("EXERCICIO_REGULARIZACAO", SULibrary.enuContainerDataType.contCurrency)
        cDados.AddField("COVID19", SULibrary.enuContainerDataType.contString)
        cDados.AddField("cdFornecedor", SULibrary.enuContainerDataType.contCurrency)

        ' Creates the single record that all the FieldByName calls in this class read and write.
        cDados.Insert()

    End Sub
    ''' <summary>
    ''' Saves the free-text history complement and returns its number through
    ''' parComplementoHistorico. A blank text returns True and leaves the argument untouched, so
    ''' Executa's local stays 0.
    ''' </summary>
    Private Function funGravaComplementoHistorico(ByRef parComplementoHistorico As Integer) As Boolean
        Dim cHistorico As objComplementoHistorico

        If Trim(cDados.FieldByName("dsComplementoHistorico").AsString) = "" Then
            funGravaComplementoHistorico = True
            Exit Function
        End If

        cHistorico = New objComplementoHistorico
        cHistorico.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
        ' Starts at 0, and the number the object holds after the update is what is handed back to
        ' the caller.
        cHistorico.nrComplHistorico = 0
        cHistorico.dsComplHistorico = cDados.FieldByName("dsComplementoHistorico").AsString

        If Not cHistorico.funAtualizaRegistro_ComplementoHistorico(cDados.FieldByName("dtMovimento").AsDate) Then
            funGravaComplementoHistorico = False
            Exit Function
        End If
        parComplementoHistorico = cHistorico.nrComplHistorico
        funGravaComplementoHistorico = True
    End Function
    ''' <summary>
    ''' Applies this movement to the monthly revenue balance. Screen 2 updates the forecast column
    ''' and any other screen updates the collected column, with reversals negated. For example, a
    ''' reversal of 1,000.00 on screen 1 sends vlReceitaArrecadada = -1,000.00 for the month of
    ''' dtMovimento.
    ''' </summary>
    Private Function funGravaSaldoReceita() As Boolean
        Dim xSaldoReceita As objSaldoReceita

        funGravaSaldoReceita = False
        xSaldoReceita = New objSaldoReceita
        xSaldoReceita.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
        xSaldoReceita.cdReceita = cDados.FieldByName("cdReceita").AsInteger
        ' Only the month number is stored in the object. The full date is passed separately to the
        ' update call below.
        xSaldoReceita.dtMesMovimento = Month(cDados.FieldByName("dtMovimento").AsDate)
        If cDados.FieldByName("idTipoTela").AsInteger = 2 Then
            If cDados.FieldByName("idEstorno").AsInteger = 0 Then
                xSaldoReceita.vlReceitaPrevista = cDados.FieldByName("vlMovimento").AsCurrency
            Else
                xSaldoReceita.vlReceitaPrevista = cDados.FieldByName("vlMovimento").AsCurrency * -1
            End If
        Else
            If cDados.FieldByName("idEstorno").AsInteger = 0 Then
                xSaldoReceita.vlReceitaArrecadada = cDados.FieldByName("vlMovimento").AsCurrency
            Else
                xSaldoReceita.vlReceitaArrecadada = cDados.FieldByName("vlMovimento").AsCurrency * -1
            End If
        End If

        If Not xSaldoReceita.funAtualizaRegistro_SaldoReceita(cDados.FieldByName("dtMovimento").AsDate) Then
            xSaldoReceita = Nothing
            Exit Function
        End If

        xSaldoReceita = Nothing
        funGravaSaldoReceita = True
    End Function
    ''' <summary>
    ''' Writes the main collection movement and returns its numbers through the ByRef arguments. The
    ''' type code follows idEstorno and idTipoTela: not reversed on screen 1 gives 472 and on screen
    ''' 2 gives 470; reversed gives 473 and 471. The type code is set before the write, so it is
    ''' filled even if Executar fails.
    ''' </summary>
    Private Function FunGravarMovimento(parEvento As enumEngrenagem, parnrComplHistorico As Integer, ByRef parnrMovimento As Integer, ByRef parnrSequenciaSistema As Integer, ByRef parCdTipoMovimento As Short, ByRef parnrControleFatoContabil As String) As Boolean
        Dim xMovimento As clsMovimento

        If cDados.FieldByName("idEstorno").AsInteger = 0 Then
            parCdTipoMovimento = If(cDados.FieldByName("idTipoTela").AsInteger = 1, 472, 470)
        Else

            parCdTipoMovimento = If(cDados.FieldByName("idTipoTela").AsInteger = 1, 473, 471)
        End If
        xMovimento = New clsMovimento()
        xMovimento.InicializaContainer()
        xMovimento.DescricaoLog = cDados.FieldByName("dsNomeTela").AsString
        xMovimento.EhMovimentoEstorno = (cDados.FieldByName("idEstorno").AsInteger = 1)
        ' Copies the whole record first, then overrides the fields below, so the overrides win.
        xMovimento.Data.Data.LoadRecordFromContainer(cDados)
        xMovimento.Data("nrComplHistorico").AsInteger = parnrComplHistorico
        xMovimento.Data("idBcteFinanceiro").AsString = funidBcteFinanceiro(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtMovimento").AsDate)
        ' The payment document indicator is 0 when nrDocumentoPagto is 0, and 5 otherwise.
        xMovimento.Data("idDocumentoPagto").AsInteger = If(cDados.FieldByName("nrDocumentoPagto").AsCurrency = 0, 0, 5)
        xMovimento.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        xMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
        xMovimento.Data("cdTipoMovimento").AsInteger = parCdTipoMovimento
        ' The system history mirrors the movement type, except for screen 2 with
        ' idCorrecaoOrcamento = 1, which the next test replaces with 551.
        xMovimento.Data("cdHistoricoSistema").AsInteger = xMovimento.Data("cdTipoMovimento").AsInteger
        xMovimento.Data("idReceitaReconhecidaPreviamente").AsInteger = cDados.FieldByName("idReceitaReconhecidaPreviamente").AsInteger

        If cDados.FieldByName("idTipoTela").AsInteger = 2 AndAlso cDados.FieldByName("idCorrecaoOrcamento").AsInteger = 1 Then
            xMovimento.Data("cdHistoricoSistema").AsInteger = 551
        End If

        xMovimento.Data("idFatoContabil").AsInteger = parEvento
        xMovimento.Data("idArrecadacaoRenuncia").AsInteger = cDados.FieldByName("idReferenteRenuncia").AsInteger
        xMovimento.Data("COVID19").AsString = cDados.FieldByName("COVID19").AsString
        If Not xMovimento.Executar() Then
            FunGravarMovimento = False
            Exit Function
        End If
        ' These values exist only after Executar. nrSequencia is also stored in cDados, which
        ' funGravaDeducaoReceitaFUNDEB later copies into its deduction.
        parnrMovimento = xMovimento.Data("nrSequencia").AsInteger
        parnrSequenciaSistema = xMovimento.Data("nrSequenciaSistema").AsInteger
        cDados.FieldByName("nrSequencia").AsInteger = parnrMovimento
        parnrControleFatoContabil = xMovimento.Data("nrControleFatoContabil").AsString
        FunGravarMovimento = True
    End Function

    ''' <summary>
    ''' Writes the agreement movement, type 580 or 581 when reversing, and then inserts a
    ''' MovimentoAuxiliar row that links it to the agreement. Executa passes the collection's
    ''' nrSequenciaSistema as parnrSequenciaArrecadacao and its nrSequencia as parnrMovimento. The
    ''' new movement's number comes back in parnrSequenciaSistema.
    ''' </summary>
    Private Function funGravaMovimentoConvenio(parEvento As enumEngrenagem, parnrSequenciaArrecadacao As Integer, parnrMovimento As Integer, parnrControleFatoContabil As String, ByRef parnrSequenciaSistema As Integer) As Boolean
        Dim xMov As clsMovimento
        Dim lngnrSequenciaOriginal As Integer

        lngnrSequenciaOriginal = parnrMovimento

        ' For a reversal, the new movement's nrSequenciaSistema points to the earlier 580 movement
        ' whose nrSequenciaSistema matches, instead of to the reversal movement itself.
        If cDados.FieldByName("idEstorno").AsInteger = 1 Then
            ' Se o estorno não foi feito dentro do Audesp o identificador do convenio foi gerado no exercicio original do convenio e não no atual
            ' Também pode  ocorrer do estorno ser feito em um ano diferente da previsão da receita
            If Not supCreateRecordset("SELECT nrSequencia" _
               & "  FROM Movimento" _
               & " WHERE cdTipoMovimento = " & 580 _
               & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger _
               & "   AND nrSequenciaSistema = " & parnrSequenciaArrecadacao, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.enuTipoRecordsetConsulta, 2) Then
                funGravaMovimentoConvenio = False
                Exit Function
            End If
            ' The value comes from the shared glbSnapShot recordset, which is closed right after
            ' reading.
            lngnrSequenciaOriginal = glbSnapShot("nrSequencia").Value
            glbSnapShot.Close()

        End If
        xMov = New clsMovimento()
        xMov.InicializaContainer()
        xMov.DescricaoLog = cDados.FieldByName("dsNomeTela").AsString
        xMov.EhMovimentoEstorno = (cDados.FieldByName("idEstorno").AsInteger = 1)
        xMov.Data.Data.LoadRecordFromContainer(cDados)
        ' Zeroed so the collection's nrSequencia copied from cDados is not carried into the new
        ' movement.
        xMov.Data("nrSequencia").AsInteger = 0
        xMov.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
        xMov.Data("cdTipoMovimento").AsInteger = If(cDados.FieldByName("idEstorno").AsInteger = 0, 580, 581)
        xMov.Data("cdHistoricoSistema").AsInteger = xMov.Data("cdTipoMovimento").AsInteger
        xMov.Data("cdHistoricoPadrao").AsInteger = xMov.Data("cdTipoMovimento").AsInteger
        ' For a non-reversal this is the collection movement's nrSequencia; for a reversal it is
        ' the number found above.
        xMov.Data("nrSequenciaSistema").AsInteger = lngnrSequenciaOriginal
        xMov.Data("idFatoContabil").AsInteger = parEvento
        xMov.Data("nrControleFatoContabil").AsString = parnrControleFatoContabil

        If Not xMov.Executar() Then
            funGravaMovimentoConvenio = False
            Exit Function
        End If
        ' The new movement's nrSequencia is used both as the MovimentoAuxiliar key and as the
        ' number Executa passes to the second engine call.
        parnrSequenciaSistema = xMov.Data("nrSequencia").AsInteger
        Dim xContainerDB As New clsContainerDB
        xContainerDB.Inicializar("MovimentoAuxiliar", enuBancoFinanceira.enuBancoFinanceira_Financeiro, SULibrary.TipoParametro.enuTipoParametro_NaoTrata)
        xContainerDB.Servico = enumContainerDBServico.enuInsert
        xContainerDB.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        xContainerDB.Data("nrSequencia").AsInteger = parnrSequenciaSistema
        xContainerDB.Data("dtAnoConvenio").AsInteger = cDados.FieldByName("dtAnoConvenio").AsInteger
        ' The initial year and number are written equal to the current ones, and the addendum
        ' number comes straight from the record.
        xContainerDB.Data("dtAnoConvenioInicial").AsInteger = cDados.FieldByName("dtAnoConvenio").AsInteger
        xContainerDB.Data("nrConvenio").AsString = cDados.FieldByName("nrConvenio").AsString
        xContainerDB.Data("nrConvenioInicial").AsString = cDados.FieldByName("nrConvenio").AsString
        xContainerDB.Data("nrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString

        If Not xContainerDB.Executar Then
            funGravaMovimentoConvenio = False
            Exit Function
        End If

        funGravaMovimentoConvenio = True
    End Function
    ''' <summary>
    ''' Accumulates the movement into the monthly balance of a bank-type debit account. It applies
    ''' only when glbUsaAudesp is set, a debit account exists and the screen is not 2. It returns
    ''' True on a skip, on a non-bank account, or on a successful write. A failed lookup, a missing
    ''' account row or a failed write leaves False with no message.
    ''' </summary>
    Private Function funGravaSaldoDisponibilidadeFinanceira() As Boolean
        Dim containerContaBancaria As clsContainerDB

        If Not glbUsaAudesp Or cDados.FieldByName("cdContaDebito").AsInteger = 0 Or cDados.FieldByName("idTipoTela").AsInteger = 2 Then
            funGravaSaldoDisponibilidadeFinanceira = True
            Exit Function
        End If

        Dim rsContaContabil As New RecordSetFinanceira
        rsContaContabil.setSQL("SELECT idContaCorrente FROM ContaContabil WHERE cdContaContabil = " & cDados.FieldByName("cdContaDebito").AsInteger, enuBancoFinanceira.enuBancoFinanceira_PAO, 512)

        If Not rsContaContabil.Exec() Then
            Exit Function
        End If

        If rsContaContabil.EOF Then
            Exit Function
        End If

        ' Only accounts whose idContaCorrente equals SCP_SIM are tracked here.
        If rsContaContabil("idContaCorrente") <> SCP_SIM Then
            ' Se não for Conta Bancária não guarda na tabela SaldoDisponibilidadeFinanceira
            funGravaSaldoDisponibilidadeFinanceira = True
            rsContaContabil = Nothing
            Exit Function
        End If
        rsContaContabil = Nothing

        containerContaBancaria = New clsContainerDB
        containerContaBancaria.Servico = enumContainerDBServico.enuUpdateInsert
        containerContaBancaria.Inicializar("SaldoDisponibilidadeFinanceira", enuBancoFinanceira.enuBancoFinanceira_Financeiro, SULibrary.TipoParametro.enuTipoParametro_NaoTrata)
        ' The key includes the month but not the year, so the date's month alone selects the
        ' balance row within the database in use.
        containerContaBancaria.CamposChave = "cdUnidadeGestora,cdContaContabil,cdFonteRecurso,cdAplicacao,dtMesMovimento"
        containerContaBancaria("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        containerContaBancaria("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        containerContaBancaria("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
        containerContaBancaria("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
        containerContaBancaria("dtMesMovimento").AsInteger = Month(cDados.FieldByName("dtMovimento").AsDate)

        ' Loads the stored row for the key so the additions below accumulate on the saved totals
        ' rather than starting from zero.
        containerContaBancaria.CarregaTodosRegistrosTabela("", True, True)

        ' A normal collection adds to vlDebito and a reversal adds to vlCredito. For example, a
        ' stored vlDebito of 500.00 plus a collection of 200.00 saves 700.00, and vlCredito is
        ' unchanged.
        containerContaBancaria("vlDebito").AsCurrency += If(cDados.FieldByName("idEstorno").AsInteger = 0, cDados.FieldByName("vlMovimento").AsCurrency, 0)
        containerContaBancaria("vlCredito").AsCurrency += If(cDados.FieldByName("idEstorno").AsInteger = 0, 0, cDados.FieldByName("vlMovimento").AsCurrency)

        If containerContaBancaria.Executar() Then
            funGravaSaldoDisponibilidadeFinanceira = True
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Completes the container for an integration caller before Executa runs. It forces the
    ''' collection screen, requires idSistema, resolves the entry being reversed, picks the debit
    ''' account, derives revenue, source and application from the nature, then fills the history and
    ''' VPA fields. True is set only at the very end, so every early exit returns False, usually
    ''' with a message.
    ''' </summary>
    Public Function AjustaCamposContainerIntegracao(ByRef parMensagemErro As String) As Boolean
        'Permite ajustar o container da arrecadação da Receita para uma integração.
        Dim rsMovimento As New RecordSetFinanceira
        Dim vslSQL As String = ""
        Dim lngContaContabilEstorno As Integer

        '' Dados referentes a tela
        cDados.FieldByName("idTipoTela").AsInteger = enumTipoTelaArrecadacao.enuTipoTelaArrecadacao_Receita
        cDados.FieldByName("dsNomeTela").AsString = "Integração - Arrecação da Receita"

        If cDados.FieldByName("idSistema").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o sistema de origem do lançamento."
            Exit Function
        End If

        lngContaContabilEstorno = 0
        ' Looks for the original collection among movements of type 470 or 472 in the same UG. A
        ' protocol identifies it directly when given. Otherwise it is matched by revenue, original
        ' date (dtMovimentoOrigem) and debit account.
        If cDados.FieldByName("idEstorno").AsInteger = SCP_SIM Then

            vslSQL = "SELECT nrSequencia, cdContaContabil"
            vslSQL = vslSQL & "  FROM Movimento"
            vslSQL = vslSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

            vslSQL = vslSQL & "   AND cdTipoMovimento in (470,472)"

            If Trim(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString) = "" Then
                ' Necessário informar a Receita, Data, conta e valotr para estornar Arrecadação da Receita
                vslSQL = vslSQL & " AND cdReceita = " & cDados.FieldByName("cdReceita").AsInteger
                vslSQL = vslSQL & " AND dtMovimento = " & funSQLAjustaData(cDados.FieldByName("dtMovimentoOrigem").AsDate)
                vslSQL = vslSQL & " AND cdContaContabil = " & cDados.FieldByName("cdContaDebito").AsInteger

            Else
                ' The protocol text goes through funSQLAjustaString before being embedded in the
                ' SQL.
                vslSQL = vslSQL & " AND cdProtocoloIdentificacao = " & funSQLAjustaString(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString)
            End If

            rsMovimento.setSQL(vslSQL, enuBancoFinanceira.enuBancoFinanceira_Financeiro, 0)

            If Not rsMovimento.Exec() Then
                rsMovimento = Nothing
                Exit Function
            End If

            If rsMovimento.EOF Then
                rsMovimento = Nothing
                If Trim(cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString) = "" Then
                    parMensagemErro = "Não foi possível localizar o lançamento a ser estornado: " & _
                                      "Data de Origem: " & VB6Methods.Format6(cDados.FieldByName("dtMovimentoOrigem").AsDate, "dd/mm/yyyy", 0, 0) & _
                                      ", UG: " & VB6Methods.Format6(cDados.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) & _
                                      ", Banco: " & cDados.FieldByName("cdBanco").AsInteger & _
                                      ", Agência: " & cDados.FieldByName("cdAgencia").AsInteger & _
                                      ", Conta: " & cDados.FieldByName("cdContaCorrente").AsString & _
                                      " e Receita: " & cDados.FieldByName("cdReceita").AsInteger
                Else
                    parMensagemErro = "Não foi possível localizar o lançamento correspondente ao protocolo: " & cDados.FieldByName("cdProtocoloIdentificacaoEstorno").AsString
                End If
                Exit Function
            End If
            VB6SpecialMethods.AutoNew6(rsMovimento)
            ' The first matching row's nrSequencia becomes this record's nrSequenciaSistema, which
            ' funChamaEngrenagem keeps for reversals. Its account is remembered for the
            ' debit-account choice below.
            cDados.FieldByName("nrSequenciaSistema").AsInteger = rsMovimento("nrSequencia")
            lngContaContabilEstorno = rsMovimento("cdContaContabil")
            rsMovimento = Nothing

        End If

        ' Debit account, in order of precedence: waiver reference forces 0; a reversal with a
        ' found original account reuses it; otherwise the account is resolved from bank, agency
        ' and account number. A 0 from that lookup aborts, with parMensagemErro passed so the
        ' lookup can report.
        If cDados.FieldByName("idReferenteRenuncia").AsInteger = 1 Then
            ' Se estiver referenciando o lançamento de renuncia, não deve ser informada conta debito
            cDados.FieldByName("cdContaDebito").AsInteger = 0
        ElseIf cDados.FieldByName("idEstorno").AsInteger = 1 And lngContaContabilEstorno <> 0 Then
            ' Se for estorno e já definido a conta no estorno usar no 
            cDados.FieldByName("cdContaDebito").AsInteger = lngContaContabilEstorno
        Else


            cDados.FieldByName("cdContaDebito").AsInteger = fugRetornaContaContabilRelacionamentoAR(cDados.FieldByName("cdBanco").AsInteger, cDados.FieldByName("cdAgencia").AsInteger, cDados.FieldByName("cdContaCorrente").AsString, parMensagemErro)
            If cDados.FieldByName("cdContaDebito").AsInteger = 0 Then
                Exit Function
            End If
        End If
        '' Consistencia da naturezas da receita
        If cDados.FieldByName("cdNaturezaReceita").AsString = "" Then
            parMensagemErro = "Não foi informada a natureza da receita"
            Exit Function
        End If

        Dim vslNatureza As New SULibrary.clsContainer

        ' The nature lookup returns a container whose Valor is the internal nature id used in the
        ' SQL below. ValorUsuario and Descricao are used only in messages.
        vslNatureza = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, cDados.FieldByName("cdNaturezaReceita").AsString, cDados.FieldByName("dtMovimento").AsDate, False)
        If vslNatureza.EOF Then
            vslNatureza = Nothing
            parMensagemErro = "Natureza da Receita " & cDados.FieldByName("cdNaturezaReceita").AsString & " não encontrada"
            Exit Function
        End If

        ' The revenue must match exactly one row for the UG and nature. A positive cdReceita from
        ' the caller narrows the search. For example, if a nature maps to two revenues and
        ' cdReceita is 0, the "mais de uma receita" error is returned.
        vslSQL = "SELECT cdReceita, cdFonteRecurso, cdAplicacao "
        vslSQL = vslSQL & "  FROM Receita"
        vslSQL = vslSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        vslSQL = vslSQL & "   AND idNaturezaReceita = " & vslNatureza.FieldByName("Valor").AsInteger
        If cDados.FieldByName("cdReceita").AsInteger > 0 Then
            vslSQL = vslSQL & " AND cdReceita = " & cDados.FieldByName("cdReceita").AsInteger
        End If

        VB6SpecialMethods.AutoNew6(rsMovimento)
        rsMovimento.setSQL(vslSQL, enuBancoFinanceira.enuBancoFinanceira_Financeiro, 512)

        If Not rsMovimento.Exec Then
            rsMovimento = Nothing
            Exit Function
        End If

        If rsMovimento.EOF Then
            rsMovimento = Nothing
            parMensagemErro = "Não foi possível localizar a receita correspondente a Natureza: " & _
            vslNatureza.FieldByName("ValorUsuario").AsString & " - " & vslNatureza.FieldByName("Descricao").AsString
            Exit Function
        End If

        If rsMovimento.RecordCount > 1 Then
            rsMovimento = Nothing
            parMensagemErro = "Foi identificada mais de uma receita correspondente a Natureza: " & _
            vslNatureza.FieldByName("ValorUsuario").AsString & " - " & vslNatureza.FieldByName("Descricao").AsString
            Exit Function
        End If

        ' Revenue, fund source and application are taken from the single match and overwrite what
        ' the caller sent.
        cDados.FieldByName("cdReceita").AsInteger = rsMovimento("cdReceita")
        cDados.FieldByName("cdFonteRecurso").AsInteger = rsMovimento("cdFonteRecurso")
        cDados.FieldByName("cdAplicacao").AsInteger = rsMovimento("cdAplicacao")
        rsMovimento = Nothing

        ' Passing 0 always qualifies for replacement, so this sets the type-based code, such as
        ' 473 for a reversal on screen 1.
        cDados.FieldByName("cdHistoricoPadrao").AsInteger = CalculaHistoricoPadrao(0)
        ' Runs after cdReceita has been resolved, because the VPA lookup is by revenue and
        ' movement date.
        AjustaInformacoesVPA()
        AjustaCamposContainerIntegracao = True
    End Function
    ''' <summary>
    ''' Fills the VPA fields from the revenue's VPA accounts valid at dtMovimento, but only when the
    ''' revenue was not recognised previously. The first returned row is used. When nothing is
    ''' found, the VPA fields keep their current values.
    ''' </summary>
    Public Sub AjustaInformacoesVPA()
        'VPA
        Dim vpa As New clsVPA
        Dim vslContasVPA As New SULibrary.clsContainer

        If cDados.FieldByName("idReceitaReconhecidaPreviamente").AsInteger = 0 Then
            vpa.Data.FieldByName("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger
            vpa.Data.FieldByName("dtVigencia").AsDate = cDados.FieldByName("dtMovimento").AsDate
            vpa.RetornaContasReceita(vslContasVPA)
            If Not vslContasVPA.EOF Then
                cDados.FieldByName("idVPA").AsInteger = vslContasVPA.FieldByName("idVPA").AsInteger
                cDados.FieldByName("dtVigencia").AsDate = vslContasVPA.FieldByName("dtVigencia").AsDate
                cDados.FieldByName("idReceitaVPA").AsInteger = SCP_SIM
                cDados.FieldByName("cdContaContabilVPA").AsInteger = vslContasVPA.FieldByName("cdContaContabil").AsInteger
            End If
        End If
        vslContasVPA = Nothing

        vpa = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the caller's history code when it is nonzero and at most 400, or when it is exactly
    ''' 551. Otherwise it replaces the code with the movement type. Examples: 0 becomes 472 (screen
    ''' 1, not reversed), 320 stays 320, 551 stays 551, and 480 on a screen-2 reversal becomes 471.
    ''' The ByRef argument is updated as well as returned.
    ''' </summary>
    Public Function CalculaHistoricoPadrao(ByRef parHistoricoPadrao As Short) As Short
        If parHistoricoPadrao = 0 Or (parHistoricoPadrao > 400 And parHistoricoPadrao <> 551) Then
            If cDados.FieldByName("idEstorno").AsInteger = 0 Then
                parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = 1, 472, 470)
            Else
                parHistoricoPadrao = If(cDados.FieldByName("idTipoTela").AsInteger = 1, 473, 471)
            End If
        End If
        CalculaHistoricoPadrao = parHistoricoPadrao
    End Function
    ''' <summary>
    ''' Runs after the engine and requires that at least one 464 or 465 movement carries the
    ''' collection number as its nrSequenciaSistema, which is the value funChamaEngrenagem sent. For
    ''' non-reversals, it also rejects postings to accounts in the four listed subject groups, and
    ''' the message names the first such account.
    ''' </summary>
    Private Function funValidacoesAposGravacao(parNrSequencia As Integer, ByRef parMensagemErro As String) As Boolean
        funValidacoesAposGravacao = False
        Dim vslSQL As String
        Dim rsMovimento As VBLibrary.DAORecordset
        vslSQL = "SELECT TOP 1 1 FROM Movimento "
        vslSQL = vslSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        vslSQL = vslSQL & "   AND nrSequenciaSistema = " & parNrSequencia

        vslSQL = vslSQL & "   AND cdTipoMovimento in (464,465)"


        If Not supConsultaSQL(vslSQL, 0, glbDatabaseMvtoODBC, rsMovimento) Then
            Exit Function
        End If

        If rsMovimento.EOF Then
            rsMovimento.Close()
            parMensagemErro = "Não foi identificada a contabilização correspondente a arrecadação da receita " & cDados.FieldByName("cdReceita").AsInteger
            Exit Function
        End If
        rsMovimento.Close()


        ' The group check applies only to non-reversals; a reversal passes once the first query
        ' finds a posting.
        If cDados.FieldByName("idestorno").AsInteger = 0 Then
            vslSQL = "SELECT Movimento.cdContaContabil, Conta.cdNivelContabil, Grupo.cdGrupoAssunto, Grupo.dsGrupoAssunto"
            vslSQL = vslSQL & "  FROM Movimento, DATAVIEW_CONTA_CONTABIL Conta, DATAVIEW_GRUPO_ASSUNTO Grupo "
            vslSQL = vslSQL & " WHERE Movimento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            vslSQL = vslSQL & "   AND Movimento.nrSequenciaSistema = " & parNrSequencia

            vslSQL = vslSQL & "   AND Movimento.cdTipoMovimento in (464,465)"
            vslSQL = vslSQL & "   AND Conta.cdContaContabil = Movimento.cdContaContabil"
            vslSQL = vslSQL & "   AND Grupo.cdContaContabil = Movimento.cdContaContabil"
            vslSQL = vslSQL & "   AND Grupo.cdGrupoAssunto in (" & enuGruposAssunto.enuGruposAssunto_DividaContratual_Sintetica _
                        & "," & enuGruposAssunto.enuGruposAssunto_AplicacaoFinanceira _
                        & "," & enuGruposAssunto.enuGruposAssunto_ContribuicaoPatronal _
                        & "," & enuGruposAssunto.enuGruposAssunto_Convenio_Repasse & ")"

            If Not supConsultaSQL(vslSQL, 0, glbDatabaseMvtoODBC, rsMovimento) Then
                Exit Function
            End If

            If Not rsMovimento.EOF Then
                parMensagemErro = "Não é possível realizar a arrecadação da receita " & cDados.FieldByName("cdReceita").AsInteger
                parMensagemErro = parMensagemErro & " pois ocorreu contabilização da conta " & rsMovimento("cdContaContabil").Value & " - " & rsMovimento("cdNivelContabil").Value
                parMensagemErro = parMensagemErro & " e a mesma pertence ao grupo " & rsMovimento("cdGrupoAssunto").Value & " - " & rsMovimento("dsGrupoAssunto").Value & "."
                rsMovimento.Close()
                Exit Function
            End If
            rsMovimento.Close()
        End If

        funValidacoesAposGravacao = True
    End Function
    ''' <summary>
    ''' Pre-checks in order: a year lock by the creating UG, a month lock by the selected UG and
    ''' date, the collected-balance check for reversals, and then the revenue's nature. A synthetic
    ''' nature (idTipo 1) blocks the entry; otherwise the fund source is validated against the
    ''' nature's restrictions for glbExercicio. If the revenue is not found, the nature checks are
    ''' skipped.
    ''' </summary>
    Private Function funPodeExecutar(ByRef parMensagemErro As String) As Boolean
        Dim rs As VBLibrary.DAORecordset
        'MENSAGEM DE ANO BLOQUEADO FICA DE acordo com a UG DE CRIACAO
        If Not funVerificaMesBloqueado(CShort(Val(glbCdUgCriacao)), 0, #12/30/1899#, False, parMensagemErro, True, enumEngrenagem.enuEngrenagem_NaoDefinido) Then
            funPodeExecutar = False
            Exit Function
        End If

        ' MENSAGEM DE Mês BLOQUEADO DEVE CONSIDERAR A UG SELECIONADA
        If Not funVerificaMesBloqueado(cDados.FieldByName("cdUnidadeGestora").AsInteger, Month(cDados.FieldByName("dtMovimento").AsDate), cDados.FieldByName("dtMovimento").AsDate, False, parMensagemErro, True, enumEngrenagem.enuEngrenagem_NaoDefinido) Then
            funPodeExecutar = False
            Exit Function
        End If

        If Not VerificaSaldoArrecadadoReceita(cDados.FieldByName("idTipoTela").AsInteger, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdReceita").AsInteger, cDados.FieldByName("dtMovimento").AsDate, cDados.FieldByName("vlMovimento").AsCurrency, cDados.FieldByName("idEstorno").AsInteger, parMensagemErro) Then
            funPodeExecutar = False
            Exit Function
        End If

        If Not supConsultaSQL("SELECT TOP 1 idTipo, Receita.idNaturezaReceita" _
                    & " FROM Receita, DATAVIEW_NATUREZA_RECEITA Natureza" _
                    & " WHERE Receita.idNaturezaReceita = Natureza.idNaturezaReceita" _
                    & "   AND Receita.cdReceita = " & cDados.FieldByName("cdReceita").AsInteger _
                    & "   AND Receita.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger, 0, glbDatabaseMvtoODBC, rs) Then

            funPodeExecutar = False
            Exit Function
        End If
        Try

            If Not rs.EOF Then
                If rs("idTipo").Value = 1 Then
                    rs.Close()
                    parMensagemErro = "Não é possível realizar a arrecadação da receita, pois a receita " & cDados.FieldByName("cdReceita").AsInteger & " está vinculada a uma natureza sintética."
                    funPodeExecutar = False
                    Exit Function
                End If

                ' The validator receives parMensagemErro so it can explain a rejected fund source.
                If Not CType(New NaturezaReceitaRestricaoFonteRecursoServico(False), INaturezaReceitaRestricaoFonteRecursoServico).ValidarFonteRecurso(rs("idNaturezaReceita").Value, cDados.FieldByName("cdFonteRecurso").AsInteger, glbExercicio, glbDataBasePAODBC, parMensagemErro) Then
                    funPodeExecutar = False
                    Exit Function
                End If
            End If

            funPodeExecutar = True
        Finally
            rs.Close()
        End Try
    End Function
    ''' <summary>
    ''' Books the receivable against a linked contract when idVinculoContrato is true. The event is
    ''' CACTE only for a non-reversed collection screen; any other case uses ECACTE. ReduzValor is
    ''' True whenever the screen is not the collection screen. A failed contract run returns False
    ''' with whatever message it set.
    ''' </summary>
    Private Function funGravaContabilizacaoContrato(parnrSequenciaArrecadacao As Integer, ByRef parMensagemErro As String) As Boolean
        If Not cDados.FieldByName("idVinculoContrato").AsBoolean Then
            funGravaContabilizacaoContrato = True
            Exit Function
        End If

        Dim contrato As clsContrato = New clsContrato()
        contrato.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        contrato.Data("dtAnoContratoInicial").AsInteger = cDados.FieldByName("dtAnoContratoInicial").AsInteger
        contrato.Data("nrContratoInicial").AsString = cDados.FieldByName("nrContratoInicial").AsString
        contrato.Data("NrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString
        contrato.Data("dsComplementoHistorico").AsString = cDados.FieldByName("dsComplementoHistoricoContrato").AsString
        contrato.Data("cdHistoricoPadrao").AsInteger = cDados.FieldByName("cdHistoricoPadraoContrato").AsString
        contrato.Data("vlContabilizar").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency

        contrato.Data("idEventoEngrenagem").AsInteger = If(cDados.FieldByName("idTipoTela").AsInteger = enumTipoTelaArrecadacao.enuTipoTelaArrecadacao_Receita AndAlso cDados.FieldByName("idEstorno").AsInteger = 0, enumEngrenagem.enuEngrenagem_ContaReceber_CACTE, enumEngrenagem.enuEngrenagem_ContaReceber_ECACTE)

        contrato.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        contrato.Data("ReduzValor").Value = cDados.FieldByName("idTipoTela").AsInteger <> enumTipoTelaArrecadacao.enuTipoTelaArrecadacao_Receita
        ' The contract is linked through the collection movement's nrSequencia, which Executa
        ' passes here.
        contrato.Data("nrSequenciaSistema").AsInteger = parnrSequenciaArrecadacao
        If Not contrato.Executa(parMensagemErro, 1) Then
            Exit Function
        End If

        funGravaContabilizacaoContrato = True
    End Function

    ''' <summary>
    ''' Sets the globals glbFuncao and glbServico, which stay set after the call, and writes one
    ''' activity log entry dated on dtMovimento. For example, movement 1234, revenue 11 and debit
    ''' account 0 give "Movto (1234) Receita:11 Valor:" followed by the amount with two decimals,
    ''' with the Debita part omitted.
    ''' </summary>
    Private Function funInsereLog(parnrSequenciaArrecadacao As Integer) As Boolean
        ' Insere uma Atividade de Log por movimento executado
        glbFuncao = cDados.FieldByName("dsNomeTela").AsString
        glbServico = "Movto (" & parnrSequenciaArrecadacao & ") Receita:" &
                    cDados.FieldByName("cdReceita").AsInteger &
                    If(cDados.FieldByName("cdContaDebito").AsInteger > 0, " Debita:" & cDados.FieldByName("cdContaDebito").AsInteger, "") &
                    " Valor:" & VB6Methods.Format6(cDados.FieldByName("vlMovimento").AsCurrency, "###,###,###,##0.00", 0, 0)

        If Not funIncluiLog(cDados.FieldByName("dtMovimento").AsDate, glbFuncao, glbServico, "A") Then
            funInsereLog = False
            Exit Function
        End If
        funInsereLog = True
    End Function

    ''' <summary>
    ''' Main entry point: runs the checks and writes in the order below and stops at the first step
    ''' that returns False. parnrSequenciaArrecadacao receives the collection movement's nrSequencia
    ''' on success. parExecucaoDLL and parMotorRegras are passed only to the engine calls.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String, parExecucaoDLL As Boolean, Optional ByRef parnrSequenciaArrecadacao As Integer = 0, Optional parMotorRegras As SULibrary.clsMotorRegras = Nothing) As Boolean
        Dim nrspSequenciaArrecadacao As Integer
        Dim nrspConvenio As Integer
        Dim parnrControleFatoContabil As String = ""
        Dim lngEvento As GARMETIX.Financeira.Dominio.enumEngrenagem
        Dim parCdTipoMovimento As Int16
        Dim nrspComplHistorico As Integer
        Dim lngnrSequenciaSistema As Integer


        ' Chooses the engine event from idEstorno and the screen: screen 1 uses the revenue event,
        ' other screens use the forecast event, and a reversal uses the cancellation variant of
        ' either.
        If cDados.FieldByName("idEstorno").AsInteger = SCP_NAO Then
            lngEvento = If(cDados.FieldByName("idTipoTela").AsInteger = 1, enumEngrenagem.enuEngrenagem_Receita_ContasaReceber_Inscricao, enumEngrenagem.enuEngrenagem_Previsao_ContasaReceber_Inscricao)
        Else
            lngEvento = If(cDados.FieldByName("idTipoTela").AsInteger = 1, enumEngrenagem.enuEngrenagem_Receita_ContasaReceber_Cancelamento, enumEngrenagem.enuEngrenagem_Previsao_ContasaReceber_Cancelamento)
        End If

        ' The original nature is filled from the current one only when the caller left it blank.
        If Trim(cDados.FieldByName("cdNaturezaReceitaOriginal").AsString) = "" Then
            cDados.FieldByName("cdNaturezaReceitaOriginal").AsString = cDados.FieldByName("cdNaturezaReceita").AsString
        End If

        ' The history code is normalised before any write, so FunGravarMovimento copies the final
        ' value with the record.
        cDados.FieldByName("cdHistoricoPadrao").AsInteger = CalculaHistoricoPadrao(VB6SpecialMethods.ByVal6(cDados.FieldByName("cdHistoricoPadrao").AsInteger))

        If Not funPodeExecutar(parMensagemErro) Then
            Executa = False
            Exit Function
        End If

        ' The report row, history complement and bank balance are written before the movement.
        ' None of them needs its number.
        If Not funGravaRelMGAnexo8() Then
            Executa = False
            Exit Function
        End If

        If Not funGravaComplementoHistorico(nrspComplHistorico) Then
            Executa = False
            Exit Function
        End If

        If Not funGravaSaldoDisponibilidadeFinanceira() Then
            Executa = False
            Exit Function
        End If

        ' Produces nrspSequenciaArrecadacao, lngnrSequenciaSistema, the movement type and the
        ' fact-control number that every following step uses.
        If Not FunGravarMovimento(lngEvento, nrspComplHistorico, nrspSequenciaArrecadacao, lngnrSequenciaSistema, parCdTipoMovimento, parnrControleFatoContabil) Then
            Executa = False
            Exit Function
        End If


        If Not funGravaReceitaContribuinte(nrspSequenciaArrecadacao) Then
            Executa = False
            Exit Function
        End If

        If Not funGravaSaldoReceita() Then
            Executa = False
            Exit Function
        End If

        ' The VPA movement takes the same movement type code as the collection.
        If Not funGravaVPA(parMensagemErro, nrspSequenciaArrecadacao, lngnrSequenciaSistema, parCdTipoMovimento) Then
            Executa = False
            Exit Function
        End If

        If Not funGravaContribuicoesRPPS(parMensagemErro, nrspSequenciaArrecadacao, lngnrSequenciaSistema) Then
            Executa = False
            Exit Function
        End If

        ' The engine runs after the side records, and its error flag is written back into cDados.
        If Not funChamaEngrenagem(lngEvento, nrspSequenciaArrecadacao, parnrControleFatoContabil, parMensagemErro, parExecucaoDLL, parMotorRegras) Then
            Executa = False
            Exit Function
        End If

        ' An agreement number triggers a second movement and engine run with the agreement event.
        ' Both calls share the collection's fact-control number.
        If cDados.FieldByName("nrConvenio").AsString <> "" Then

            lngEvento = If(cDados.FieldByName("idEstorno").AsInteger = SCP_NAO, enumEngrenagem.enuEngrenagem_CorrecaoREP_Baixa_Rec_Conv_Inscricao, enumEngrenagem.enuEngrenagem_CorrecaoREP_Baixa_Rec_Conv_Cancelamento)
            If Not funGravaMovimentoConvenio(lngEvento, lngnrSequenciaSistema, nrspSequenciaArrecadacao, parnrControleFatoContabil, nrspConvenio) Then
                Executa = False
                Exit Function
            End If
            If Not funChamaEngrenagem(lngEvento, nrspConvenio, parnrControleFatoContabil, parMensagemErro, parExecucaoDLL, parMotorRegras) Then
                Executa = False
                Exit Function
            End If
        End If


        ' The contract and FUNDEB steps run after the agreement step, and both are linked by the
        ' collection movement's nrSequencia.
        If Not funGravaContabilizacaoContrato(nrspSequenciaArrecadacao, parMensagemErro) Then
            Executa = False
            Exit Function
        End If

        If Not funGravaDeducaoReceitaFUNDEB(nrspSequenciaArrecadacao, parMensagemErro) Then
            Executa = False
            Exit Function
        End If

        ' The posting validation runs after all engine calls, so it sees the postings they
        ' produced.
        If Not funValidacoesAposGravacao(nrspSequenciaArrecadacao, parMensagemErro) Then
            Executa = False
            Exit Function
        End If

        If Not funInsereLog(nrspSequenciaArrecadacao) Then
            Executa = False
            Exit Function
        End If

        ' Hands the collection movement number back to the caller through the optional ByRef
        ' argument.
        If Not VB6VariantMethods.IsMissing6(parnrSequenciaArrecadacao) Then
            parnrSequenciaArrecadacao = nrspSequenciaArrecadacao
        End If

        Executa = True
    End Function
    ''' <summary>
    ''' Inserts one MovimentoAuxiliarContribuicaoRPPS row per entry in lstContribuicaoRPPS, each
    ''' stamped with the UG, movement numbers and reversal flag. It returns True at once when
    ''' idContribuicaoRPPS is false and stops at the first failed insert.
    ''' </summary>
    Private Function funGravaContribuicoesRPPS(parMensagemErro As String, parNrSequencia As Integer, parnrSequenciaSistema As Integer) As Boolean
        If Not cDados.FieldByName("idContribuicaoRPPS").AsBoolean Then
            funGravaContribuicoesRPPS = True
            Exit Function
        End If
        Dim cintContribuicoes As New clsContainerDB
        Dim cDadosLista As SULibrary.clsContainer
        cDadosLista = cDados.FieldByName("lstContribuicaoRPPS").AsObject
        ' Rewinds the list so every row is written regardless of where the caller left the cursor.
        cDadosLista.MoveFirst()

        cintContribuicoes.Inicializar("MovimentoAuxiliarContribuicaoRPPS", enuBancoFinanceira.enuBancoFinanceira_Financeiro, SULibrary.TipoParametro.enuTipoParametro_NaoTrata)


        Do While Not cDadosLista.EOF
            ' The same container object is reused. Each row is copied in first and the four shared
            ' fields are set after it.
            cintContribuicoes.Data.LoadRecordFromContainer(cDadosLista)
            cintContribuicoes.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            cintContribuicoes.Data("nrSequencia").AsInteger = parNrSequencia
            cintContribuicoes.Data("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
            cintContribuicoes.Data("idEstorno").AsInteger = cDados.FieldByName("idEstorno").AsInteger
            If Not cintContribuicoes.Executar() Then
                funGravaContribuicoesRPPS = False
                Exit Function
            End If
            cDadosLista.MoveNext()
        Loop
        funGravaContribuicoesRPPS = True

    End Function
    ''' <summary>
    ''' Generates an automatic FUNDEB revenue deduction for the collection. It runs only when
    ''' idGerarDeducaoFUNDEB is true and vlDeducaoFUNDEB is nonzero; OrElse stops at the flag test.
    ''' The deduction starts from a copy of this record, gets fixed values, its own VPA lookup, and
    ''' the debit account's source, application and idContaCorrente, and is then executed.
    ''' </summary>
    Private Function funGravaDeducaoReceitaFUNDEB(parnrSequenciaArrecadacao As Integer, ByRef parMensagemErro As String) As Boolean
        If Not cDados.FieldByName("idGerarDeducaoFUNDEB").AsBoolean OrElse cDados.FieldByName("vlDeducaoFUNDEB").AsCurrency = 0 Then
            funGravaDeducaoReceitaFUNDEB = True
            Exit Function
        End If

        Dim deducao As New clsDeducaoReceita
        Dim vpa As New clsVPA
        Dim vslContasVPA As New SULibrary.clsContainer

        Dim nrSequencia As Integer

        deducao.InicializaContainer()
        deducao.Data.LoadRecordFromContainer(cDados)

        deducao.Data("nrSequenciaSistema").AsInteger = 0 ' enviamos como 0 pois o vinculo se pega pelo campo nrSequencia
        ' A blank contributor name gives 0. Any other name gives the VB conversion of True, which
        ' is -1.
        deducao.Data("idGravaContribuinte").AsInteger = Trim(cDados.FieldByName("nmContribuinte").AsString) <> ""

        deducao.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        ' Both the debit and credit account of the deduction are the collection's debit account.
        deducao.Data("cdContaContabilCredito").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger

        deducao.Data("idTipoTela").AsInteger = 1
        deducao.Data("idEstorno").AsInteger = SCP_NAO
        deducao.Data("idCorrecaoOrcamento").AsInteger = SCP_NAO
        deducao.Data("dsTela").AsString = "Geração Automática de Dedução da Receita"
        deducao.Data("idDocumentoPagto").AsInteger = If(cDados.FieldByName("nrDocumentoPagto").AsCurrency = 0, 0, 5)
        deducao.Data("idDeducaoReceita").AsInteger = enuDeducaoReceita.enuDeducaoReceita_FUNDEB
        deducao.Data("cdHistoricoPadrao").AsInteger = 592
        deducao.Data("vlMovimento").AsCurrency = cDados.FieldByName("vlDeducaoFUNDEB").AsCurrency
        ' The complement text shows the revenue code and vlPercentualFUNDEB formatted with two
        ' decimals, followed by "% do total bruto arrecadado".
        deducao.Data("dsComplemento").AsString = "Dedução da Receita " & cDados.FieldByName("cdReceita").AsInteger & " com valor de " & VB6Methods.Format6(cDados.FieldByName("vlPercentualFUNDEB").AsCurrency, "####,###,###,##0.00", 0, 0) & "% do total bruto arrecadado"

        ' The VPA fields copied from the collection are cleared, so the deduction carries only
        ' what its own lookup below finds.
        deducao.Data("idVPA").AsInteger = SCP_NAO
        deducao.Data("idReceitaVPA").AsInteger = SCP_NAO
        deducao.Data("dtVigencia").Value = VB6VariantMethods.Null6
        deducao.Data("cdContaContabilVPA").AsInteger = 0

        If deducao.Data("idReceitaReconhecidaPreviamente").AsInteger = 0 Then
            vpa.Data("cdUnidadeGestora").AsInteger = deducao.Data("cdUnidadeGestora").AsInteger
            vpa.Data("dtVigencia").AsDate = deducao.Data("dtMovimento").AsDate
            vpa.Data("cdReceita").AsInteger = deducao.Data("cdReceita").AsInteger
            vpa.Data("vlMovimento").AsCurrency = deducao.Data("vlMovimento").AsCurrency
            vpa.Data("idDeducaoReceita").AsInteger = deducao.Data("idDeducaoReceita").AsInteger
            vpa.Data("idVPA").AsInteger = SCP_NAO

            ' A failed lookup aborts. An empty result leaves the cleared VPA fields as they are.
            If Not vpa.RetornaContasReceita(vslContasVPA) Then
                funGravaDeducaoReceitaFUNDEB = False
                Exit Function
            End If

            If vslContasVPA.Count > 0 Then
                deducao.Data("idVPA").AsInteger = vslContasVPA.FieldByName("idVPA").AsInteger
                deducao.Data("dtVigencia").AsDate = vslContasVPA.FieldByName("dtVigencia").AsDate
                deducao.Data("idReceitaVPA").AsInteger = SCP_SIM
                deducao.Data("cdContaContabilVPA").AsInteger = vslContasVPA.FieldByName("cdContaContabil").AsInteger
            End If
        End If

        Dim rs As VBLibrary.DAORecordset
        ' The account row supplies cdFonteRecurso, cdAplicacao and idContaCorrente for the
        ' deduction. A missing row returns False without a message.
        If Not supConsultaSQL("SELECT cdFonteRecurso, cdAplicacao, idContaCorrente" & " From DATAVIEW_CONTA_CONTABIL" & " Where cdContaContabil = " & deducao.Data.FieldByName("cdContaContabil").AsInteger, 0, glbDatabaseMvtoODBC, rs) Then
            funGravaDeducaoReceitaFUNDEB = False
            Exit Function
        End If

        If rs.EOF Then
            funGravaDeducaoReceitaFUNDEB = False
            Exit Function
        End If
        deducao.Data.LoadRecordFromRecordset(rs)

        rs.Close()

        ' The deduction is executed with False for its own DLL flag, and its number is received in
        ' the local nrSequencia.
        If Not deducao.Executa(parMensagemErro, False, nrSequencia) Then
            funGravaDeducaoReceitaFUNDEB = False
            Exit Function
        End If
        funGravaDeducaoReceitaFUNDEB = True
    End Function
    ''' <summary>
    ''' Blocks a reversal that would make the revenue's net collected balance negative. Other cases
    ''' return True without querying. It first checks the total up to and including the movement
    ''' date, then checks every later date. For example, 800.00 collected through the date and a
    ''' 1,000.00 reversal are rejected with a shortfall of 200.00.
    ''' </summary>
    Public Function VerificaSaldoArrecadadoReceita(paridTipoTela As enumTipoTelaArrecadacao, parCdUnidadeGestora As Short, parcdReceita As Integer, pardtMovimento As Date, parvlMovimento As Decimal, parEhEstorno As Integer, ByRef parMensagemErro As String) As Boolean
        Dim rs As VBLibrary.DAORecordset
        If parEhEstorno <> 0 And paridTipoTela = enumTipoTelaArrecadacao.enuTipoTelaArrecadacao_Receita Then
            If Not supCreateRecordset("SELECT SUM(vlReceitaArrecadadaLiquida) as ValorArrecadado" _
                    & " FROM DATAVIEW_Saldo_Receita" _
                    & " WHERE cdReceita = " & parcdReceita _
                    & " AND dtMovimento <= " & funSQLAjustaData(pardtMovimento) _
                    & " AND cdUnidadeGestora = " & parCdUnidadeGestora, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTipoRecordsetConsulta, glbPlataforma, rs) Then

                VerificaSaldoArrecadadoReceita = False
                Exit Function
            End If

            If Not rs.EOF Then
                ' A reversal larger than the total collected up to and including the date is
                ' rejected, and the message shows the shortfall.
                If parvlMovimento > rs("ValorArrecadado").Value Then
                    parMensagemErro = "Valor do movimento excederá o Saldo Arrecadado da Receita (" & parcdReceita & ") no dia " & pardtMovimento & ", deixando-a negativa em R$ " & VB6Methods.Format6((rs("ValorArrecadado").Value - parvlMovimento) * -1, "#####,###,##0.00", 0, 0) & "!" & vbCrLf & vbCrLf & "Movimentação não permitida."
                    rs.Close()
                    ' Então que faça regularização manual.
                    VerificaSaldoArrecadadoReceita = False
                    Exit Function
                End If
            End If
            rs.Close()

            ' Verifica se saldo ficará negativo em meses futuros
            Dim vslValorArrecadado As String

            ' For each later date, the balance is everything collected before that date plus that
            ' date's own sum, minus the reversal. For example: 1,000.00 through the movement date,
            ' a 900.00 reversal, and -300.00 on the next day give 1,000 - 300 - 900 = -200.00 on
            ' that day.
            vslValorArrecadado = "coalesce((SELECT SUM(SA.vlReceitaArrecadadaLiquida)"
            vslValorArrecadado = vslValorArrecadado & " FROM DATAVIEW_Saldo_Receita SA"
            vslValorArrecadado = vslValorArrecadado & " WHERE SA.cdUnidadeGestora = " & parCdUnidadeGestora
            vslValorArrecadado = vslValorArrecadado & "   AND SA.cdReceita = " & parcdReceita
            vslValorArrecadado = vslValorArrecadado & "   AND SA.dtMovimento < SF.dtMovimento), 0)"
            vslValorArrecadado = vslValorArrecadado & " + CAST(SUM(SF.vlReceitaArrecadadaLiquida)" & _
                                                        " - " & supConverteNumeroFormatoAmericano(parvlMovimento) & " AS MONEY)"

            glbSQL = "SELECT SF.dtMovimento, " & vslValorArrecadado & " as vlSaldoFuturo"
            glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Receita SF"
            glbSQL = glbSQL & " WHERE SF.cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & "   AND SF.cdReceita = " & parcdReceita
            ' Unlike the first query, the date here is embedded as a #mm/dd/yyyy# literal rather
            ' than through funSQLAjustaData.
            glbSQL = glbSQL & "   AND SF.dtMovimento > #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " GROUP BY SF.dtMovimento"
            ' The balance expression is repeated in HAVING rather than referring to its alias, so
            ' only dates whose projected balance is below zero are returned.
            glbSQL = glbSQL & " HAVING " & vslValorArrecadado & " < 0"
            glbSQL = glbSQL & " ORDER BY dtMovimento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTipoRecordsetConsulta, glbPlataforma, rs) Then
                VerificaSaldoArrecadadoReceita = False
                Exit Function
            End If

            If Not rs.EOF Then
                ' Rows are ordered by date, so the message reports the earliest day that would go
                ' negative and the amount it would be short.
                If rs("vlSaldoFuturo").Value < 0 Then
                    parMensagemErro = "Valor do movimento excederá o Saldo Arrecadado da Receita (" & parcdReceita & ") no dia " & rs("dtMovimento").Value & ", deixando-a negativa em R$ " & VB6Methods.Format6(rs("vlSaldoFuturo").Value * -1, "#####,###,##0.00", 0, 0) & "!" & vbCrLf & vbCrLf & "Movimentação não permitida."
                    rs.Close()
                    ' Então que faça regularização manual.
                    VerificaSaldoArrecadadoReceita = False
                    Exit Function
                End If
            End If
            rs.Close()
        End If

        VerificaSaldoArrecadadoReceita = True
    End Function
End Class
