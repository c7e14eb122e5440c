' Receives accounting commands through a COM-visible command object and dispatches on the
' 'Comando' field. The handlers cover ledger postings, revenue collection and deduction,
' commitment status moves, balance reservations, database queries, view maintenance, report files
' and notifications. Before dispatch it checks the installed database release and works out a
' protocol and rule pair, which the posting handlers stamp on every record they create. Handlers
' share the input container and an error string passed by reference. subInsereMensagem turns that
' string into rows of the return container, one per ';'-separated segment. Calls from late-bound
' callers are copied into .NET containers first and copied back afterwards, so a handler's changes
' to the input container also reach the caller.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

''' <summary>
''' The ProgId and the matching attribute register the class under one COM name, so late-bound
''' callers create it from that string. Work happens only in the IComando2 Executa, which wraps
''' funExecuta. The IComando members are kept only to satisfy that interface.
''' </summary>
<System.Runtime.InteropServices.ProgId("MelroNex.ContabilidadeCM")> _
<VB6ObjectAttribute("MelroNex.ContabilidadeCM")> _
Public Class ContabilidadeCM
    Inherits JalbeniaInfra.ObjetoRemoto
    Implements JalbeniaInfra.IComando
	Implements JalbeniaInfra.IComando2
	
    ''' <summary>
    ''' Maps the amendment type in the input container to the Id of a complement-source record,
    ''' looked up by fixed code in the main database. The result is written into
    ''' ID_COMPLEMENTO_FONTE by the revenue collection and deduction handlers. Zero means no
    ''' complement source applies.
    ''' </summary>
    Private Function funConverteComplementoFonte(ByVal parDadosMotor As clsContainer) As Short
        Dim ComplementoFonteServico As New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

        ' Without an amendment type there is nothing to map, so the result is 0 and no lookup is
        ' made. Callers then store 0 in ID_COMPLEMENTO_FONTE.
        If parDadosMotor.FieldExists("AR_cdTipoEmenda") = False Then Return 0

        ' Each branch picks one of two codes, and the alternative code applies only when the
        ' municipality's state is "RS" and AR_inLancamentoCovid exists with value 1. For example,
        ' type 2 with state "SP" looks up 3110, and type 2 with state "RS" and the flag set to 1
        ' looks up 3140. Either way the record's Id is returned, not the code itself.
        Select Case parDadosMotor.FieldByName("AR_cdTipoEmenda").AsInteger()
            Case 2 'Emenda Parlamentar
                If glbUFPrefeitura = "RS" AndAlso parDadosMotor.FieldExists("AR_inLancamentoCovid") AndAlso parDadosMotor.FieldByName("AR_inLancamentoCovid").AsShort() = 1 Then
                    Return ComplementoFonteServico.ObterPorCodigo(3140, glbDataBasePAODBC).Id
                Else
                    Return ComplementoFonteServico.ObterPorCodigo(3110, glbDataBasePAODBC).Id
                End If
            Case 3 'Emenda BID
                If glbUFPrefeitura = "RS" AndAlso parDadosMotor.FieldExists("AR_inLancamentoCovid") AndAlso parDadosMotor.FieldByName("AR_inLancamentoCovid").AsShort() = 1 Then
                    Return ComplementoFonteServico.ObterPorCodigo(3150, glbDataBasePAODBC).Id
                Else
                    Return ComplementoFonteServico.ObterPorCodigo(3120, glbDataBasePAODBC).Id
                End If
            ' Any other amendment type, including 0 or a missing value, yields a complement source
            ' only under the "RS" and COVID-flag condition. Otherwise the result is 0, for example
            ' type 1 outside "RS".
            Case Else
                If glbUFPrefeitura = "RS" AndAlso parDadosMotor.FieldExists("AR_inLancamentoCovid") AndAlso parDadosMotor.FieldByName("AR_inLancamentoCovid").AsShort() = 1 Then
                    Return ComplementoFonteServico.ObterPorCodigo(3160, glbDataBasePAODBC).Id
                Else
                    Return 0
                End If
        End Select

    End Function

    ''' <summary>
    ''' Reads Protocolo and Regra from the input into the ByRef outputs; a missing field leaves them
    ''' empty. It then refuses one specific misuse: a reversal that carries a protocol but came
    ''' through this service without reversal routing. When no Protocolo field was sent, a new GUID
    ''' becomes the protocol and is returned to the caller. funExecuta calls this before the
    ''' multi-user lock and before dispatch, and passes the resulting pair to the posting handlers.
    ''' </summary>
    Private Function funAnalisaProtocolo(ByVal parDadosMotor As clsContainer, ByVal parRetorno As clsContainer, ByRef parProtocolo As String, ByRef parRegra As String) As Boolean

        parProtocolo = ""
        If parDadosMotor.FieldExists("Protocolo") Then parProtocolo = parDadosMotor.FieldByName("Protocolo").AsString()

        parRegra = ""
        If parDadosMotor.FieldExists("Regra") Then parRegra = parDadosMotor.FieldByName("Regra").AsString()

        ' The nested tests reject only when all of these hold: idEstorno is 1, idFuncionalidade is
        ' missing or is not the financial-reversal feature, estornoComRegra is missing or False,
        ' and a non-empty protocol was supplied. A reversal with no protocol, or one flagged
        ' estornoComRegra, passes through.
        If parDadosMotor.FieldExists("idEstorno") AndAlso _
            parDadosMotor.FieldByName("idEstorno").AsInteger() = 1 Then
            If Not parDadosMotor.FieldExists("idFuncionalidade") OrElse _
                parDadosMotor.FieldByName("idFuncionalidade").AsInteger <> enumEngrenagem.emEstornoFinanceiro Then
                If Not parDadosMotor.FieldExists("estornoComRegra") OrElse _
                    CType(parDadosMotor.FieldByName("estornoComRegra").Value, Boolean) = False Then
                    If parProtocolo <> "" Then
                        ' The leading ';' makes the text a separate segment once subInsereMensagem
                        ' splits it into rows.
                        subInsereMensagem(parRetorno, "Retorno", ";Foi chamado o serviço incorreto da DLL para execução do movimento de estorno.")
                        funAnalisaProtocolo = False
                        Exit Function
                    End If
                End If
            End If

        End If

        ' The test is on the field's presence, not its value. A Protocolo field present but empty
        ' keeps an empty protocol, and no GUID is generated.
        If parDadosMotor.FieldExists("Protocolo") = False Then
            ' The generated protocol goes into the return container's Protocolo field, so the
            ' caller can later identify, and reverse, the records created under it.
            parProtocolo = fugGeraGUID()
            subInsereMensagem(parRetorno, "Protocolo", parProtocolo)
        End If

        funAnalisaProtocolo = True

    End Function


    ''' <summary>
    ''' Checks that cdUnidadeGestora and cdDespesa exist, then delegates the real rule to
    ''' fugValidaDespesaEmissaoEmpenho, which fills the error text on failure. The first missing
    ''' field stops the check, and its name is reported.
    ''' </summary>
    Private Function funValidaDespesaEmissaoEmpenho(ByVal parDadosMotor As clsContainer, _
                                                    ByRef parMensagemErro As String) As Boolean

        If parDadosMotor.FieldExists("cdUnidadeGestora") = False Then
            parMensagemErro = "Não foi criado o parâmetro 'cdUnidadeGestora'"
            Return False
        End If

        If parDadosMotor.FieldExists("cdDespesa") = False Then
            parMensagemErro = "Não foi criado o parâmetro 'cdDespesa'"
            Return False
        End If

        If fugValidaDespesaEmissaoEmpenho(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, _
                parDadosMotor.FieldByName("cdDespesa").AsInteger, parMensagemErro) = False Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Thin wrapper so the "ValidacoesIniciais" command runs the shared initial accounting checks
    ''' on the whole input container. The error text comes back through parMensagemErro.
    ''' </summary>
    Private Function funExecutaValidacoesIniciais(ByVal parDadosMotor As clsContainer, _
                 ByRef parMensagemErro As String) As Boolean

        Return fugValidacoesIniciaisContabilizacao(parDadosMotor, parMensagemErro)

    End Function


    ''' <summary>
    ''' Decides whether a commitment's expense counts as immediate consumption and reports the
    ''' answer in the return field idRetornoConsumoImediato. It validates five input fields, reads
    ''' the commitment, finds its expense nature and calls fugVerificaDespesaConsumoImediato. Unlike
    ''' most handlers, it writes its own error messages straight into the return container.
    ''' </summary>
    Private Function funVerificaDespesaConsumoImediato(ByVal parDadosMotor As clsContainer, ByVal parRetorno As clsContainer) As Boolean

        If parDadosMotor.FieldExists("cdUnidadeGestora") = False Then
            subInsereMensagem(parRetorno, "Retorno", "Não foi criado o parâmetro 'cdUnidadeGestora'")
            Return False
        End If

        If parDadosMotor.FieldExists("dtAnoEmissao") = False Then
            subInsereMensagem(parRetorno, "Retorno", "Não foi criado o parâmetro 'dtAnoEmissao'")
            Return False
        End If
        If parDadosMotor.FieldExists("nrEmpenho") = False Then
            subInsereMensagem(parRetorno, "Retorno", "Não foi criado o parâmetro 'nrEmpenho'")
            Return False
        End If

        If parDadosMotor.FieldExists("dtMovimento") = False Then
            subInsereMensagem(parRetorno, "Retorno", "Não foi criado o parâmetro 'dtMovimento'")
            Return False
        End If

        If parDadosMotor.FieldExists("idEstorno") = False Then
            subInsereMensagem(parRetorno, "Retorno", "Não foi criado o parâmetro 'idEstorno'")
            Return False
        End If

        Dim rowsEmpenho As DAORecordset = Nothing
        ' One commitment is identified by management unit, emission year and number. The number is
        ' a string, so it goes through funSQLAjustaString, while the other two are formatted as
        ' integers.
        If supConsultaSQL("SELECT cdDespesa, cdDespesaSecundaria, idNaturezaDespesaRestos, idObrigacaoReconhecida FROM Empenho " & _
                        " WHERE cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String) & _
                        "   AND dtAnoEmissao = " & CType(parDadosMotor.FieldByName("dtAnoEmissao").AsInteger, String) & _
                        "   AND nrEmpenho = " & funSQLAjustaString(parDadosMotor.FieldByName("nrEmpenho").AsString), 0, _
                        glbDatabaseMvtoODBC, rowsEmpenho) = False Then
            Return False
        End If

        ' A missing commitment is an error, and the recordset is closed before returning.
        If rowsEmpenho.EOF Then
            rowsEmpenho.Close()
            subInsereMensagem(parRetorno, "Retorno", "Não foi localizado o empenho informado")
            Return False
        End If

        ' Read before the recordset variable is reused for the second query below. The second
        ' query replaces the row, so this value must be taken first.
        Dim empreconhecido As Boolean = rowsEmpenho("idObrigacaoReconhecida").Value = 1

        Dim natureza As Integer
        ' Commitments from earlier years carry their nature directly in idNaturezaDespesaRestos.
        ' Current-year ones need a lookup in the expense view using the commitment's expense pair.
        If parDadosMotor.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
            natureza = rowsEmpenho("idNaturezaDespesaRestos").Value
        Else
            ' The view keys an expense by its own code plus its principal, with -1 meaning none.
            ' With cdDespesa 15 and cdDespesaSecundaria 0, the filter is cdDespesa = 15 and
            ' cdDespesaPrincipal = -1. With a secondary of 40, it is cdDespesa = 40 and
            ' cdDespesaPrincipal = 15.
            If supConsultaSQL("Select idNaturezaDespesa FROM DATAVIEW_DESPESA_DESPESASECUNDARIA" & _
                            " WHERE cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String) & _
                            "   AND cdDespesa = " & CType(IIf(rowsEmpenho("cdDespesaSecundaria").Value = 0, rowsEmpenho("cdDespesa").Value, rowsEmpenho("cdDespesaSecundaria").Value), String) & _
                            "   AND cdDespesaPrincipal = " & CType(IIf(rowsEmpenho("cdDespesaSecundaria").Value = 0, -1, rowsEmpenho("cdDespesa").Value), String), 0, _
                            glbDatabaseMvtoODBC, rowsEmpenho) = False Then _
                Return False

            ' An expense with no nature row is reported as an error rather than passing a zero
            ' nature to the rule.
            If rowsEmpenho.EOF Then
                rowsEmpenho.Close()
                subInsereMensagem(parRetorno, "Retorno", "Não foi localizada a natureza da despesa do empenho informado")
                Return False
            End If
            natureza = rowsEmpenho("idNaturezaDespesa").Value
        End If

        rowsEmpenho.Close()

        Dim idRetornoConsumoImediato As Short = enumDespesaConsumoImediato.Nao
        ' The decision uses the recognized-obligation flag, the reversal flag, the nature and the
        ' movement date. The result is sent as the numeric value of the enum in text form.
        If fugVerificaDespesaConsumoImediato(empreconhecido, parDadosMotor.FieldByName("idEstorno").AsInteger,
                        natureza,
                        parDadosMotor.FieldByName("dtMovimento").AsDate) Then
            idRetornoConsumoImediato = enumDespesaConsumoImediato.Sim
        End If

        subInsereMensagem(parRetorno, "idRetornoConsumoImediato", CType(idRetornoConsumoImediato, String))
        Return True

    End Function


    ''' <summary>
    ''' Runs one ledger posting by copying the input into a clsLancamentoContabil record. The
    ''' protocol, rule and 'ExecutaLancamentoContabil' flag are stamped on it. It is called directly
    ''' for the "LancamentoContabil" command, and as the second step after collection, deduction and
    ''' deduction-posting handlers, which pass the launch set and sequence their first step
    ''' produced. On failure it builds a ';'-separated error. On success it returns the launch set
    ''' actually used and, only when idTipoExecucao is 1, the accounts and debt data.
    ''' </summary>
    Private Function funExecutaLancamentoContabil(ByVal parDadosMotor As clsContainer, _
         ByVal parProtocolo As String, _
         ByVal parRegra As String, _
         ByRef parMensagemErro As String, _
         ByVal parnrSequenciaSistema As Int32, _
         ByVal paridConjuntoLancamento As Int32, _
         ByRef parSequenciaGerada As String, _
         ByRef paridConjuntoLancamentoUtilizado As String, _
         ByVal parListaContas As clsContainer, _
         ByVal parDadosDivida As clsContainer) As Boolean

        Dim lancamentoContabil As New clsLancamentoContabil
        Dim mensagens As String = ""

        lancamentoContabil.InicializaContainer()
        lancamentoContabil.Data.LoadRecordFromContainer(parDadosMotor)
        ' A zero argument keeps whatever the input container already had. For example, 0 keeps the
        ' caller's nrSequenciaSistema, while 57 replaces it with 57. The same rule applies to
        ' idConjuntoLancamento on the next line.
        lancamentoContabil.Data.FieldByName("nrSequenciaSistema").AsInteger = IIf(parnrSequenciaSistema = 0, lancamentoContabil.Data.FieldByName("nrSequenciaSistema").AsInteger, parnrSequenciaSistema)
        lancamentoContabil.Data.FieldByName("idConjuntoLancamento").AsInteger = IIf(paridConjuntoLancamento = 0, lancamentoContabil.Data.FieldByName("idConjuntoLancamento").AsInteger, paridConjuntoLancamento)
        lancamentoContabil.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo
        lancamentoContabil.Data.FieldByName("cdRegra").AsString = parRegra
        lancamentoContabil.Data.FieldByName("ExecutaLancamentoContabil").AsBoolean = True

        ' Executar fills the separate mensagens text and the generated sequence. Those are kept
        ' apart so the context header built below can be placed in front of the engine's own
        ' messages.
        If lancamentoContabil.Executar(mensagens, parSequenciaGerada) = False Then
            parMensagemErro = "Não foi possível executar o lançamento contábil."
            ' The header identifies the feature called, the rule name when a rule was given, and
            ' the launch set when positive. The segments are joined by ';' so each becomes its own
            ' return row.
            parMensagemErro = parMensagemErro & ";Chamada: " & fugRetornaChamada(lancamentoContabil.Data.FieldByName("idFuncionalidade").AsInteger)
            If Trim(parRegra) <> "" Then
                parMensagemErro = parMensagemErro & ";Regra: " & funRetornaNomeRegra(parRegra)
            End If
            If lancamentoContabil.Data.FieldByName("idConjuntoLancamento").AsInteger > 0 Then parMensagemErro = parMensagemErro & ";CLP: " & CType(lancamentoContabil.Data.FieldByName("idConjuntoLancamento").AsInteger, String)
            ' The management unit is zero-padded to four digits, for example 12 becomes "0012",
            ' and is followed by a terminating ';' before the engine messages.
            parMensagemErro = parMensagemErro _
                            & " UG: " & VB6Methods.Format6(lancamentoContabil.Data.FieldByName("cdUnidadeGestora").AsInteger, "0000", 0, 0) & "." _
                            & ";"
            parMensagemErro = parMensagemErro & mensagens
            ' The marker is not user text. subInsereMensagem detects it, sets an
            ' idErroContabilizacaoContaSintetica flag row in the return container and strips it
            ' from the message.
            If lancamentoContabil.Data.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1 Then
                parMensagemErro = parMensagemErro & "@@idErroContabilizacaoContaSintetica:1"
            End If
            lancamentoContabil = Nothing
            Return False
        End If
        ' The integer is assigned to a String parameter, relying on Option Strict Off for the
        ' conversion.
        paridConjuntoLancamentoUtilizado = lancamentoContabil.Data.FieldByName("idConjuntoLancamento").AsInteger
        ' Account and debt lists are copied into the caller's containers only in this execution
        ' type. In every other case, the containers passed in are left untouched.
        If lancamentoContabil.Data.FieldByName("idTipoExecucao").AsInteger = 1 Then
            parListaContas.LoadFromContainer(CType(lancamentoContabil.Data.FieldByName("ListaContas").AsObject, clsContainer), "", False)
            parDadosDivida.LoadFromContainer(CType(lancamentoContabil.Data.FieldByName("DadosDivida").AsObject, clsContainer), "", False)
        End If
        lancamentoContabil = Nothing
        Return True

    End Function


    ''' <summary>
    ''' Looks up the rule's display name for error messages. If the query cannot be opened or finds
    ''' no row, the function returns no text, so the message only gains the "Regra:" prefix.
    ''' </summary>
    Private Function funRetornaNomeRegra(ByVal parcdRegra As String) As String

        Dim rowsRegra As DAORecordset = Nothing
        If Not supCreateRecordset("SELECT nmRegra FROM Regra WHERE cdRegra = " & funSQLAjustaString(parcdRegra), 0, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenForwardOnly, 2, rowsRegra) Then Exit Function
        If Not rowsRegra.EOF Then
            funRetornaNomeRegra = rowsRegra("nmRegra").Value
        End If
        rowsRegra.Close()

    End Function


    ''' <summary>
    ''' Creates or reverses a balance reservation from the input container, under the given protocol
    ''' and inside a rules-engine session. The new reservation number is returned only for
    ''' non-reversal runs.
    ''' </summary>
    Private Function funExecutaReservaSaldo(ByVal parDadosMotor As clsContainer, _
         ByVal parProtocolo As String, _
         ByRef parMensagemErro As String, _
         ByRef parnrNotaReservaSaldoGerado As Integer) As Boolean

        Dim ReservaSaldo As New clsReservaSaldo

        ReservaSaldo.InicializaContainer()
        ReservaSaldo.Data.LoadRecordFromContainer(parDadosMotor)
        ReservaSaldo.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo

        ' Callers that omit the originating system get the financial system by default. A non-zero
        ' value sent by the caller is kept.
        If ReservaSaldo.Data.FieldByName("idSistema").AsInteger = 0 Then
            ReservaSaldo.Data.FieldByName("idSistema").AsInteger = enumSistemaOrigem.soFinanceira
        End If

        ' The engine session must be closed on both outcomes, so sugFinalizaEngrenagem is called
        ' in the failure branch and in the success branch. Reading the result fields after closing
        ' is fine because they live in the reservation's own container.
        Dim MotorRegras As clsMotorRegras = fugInicializaEngrenagem(True)

        If ReservaSaldo.Executa(parMensagemErro, True, MotorRegras) = False Then
            '==> ENGRENAGEM
            parMensagemErro = "Não foi possível executar a Reserva de Saldo." & _
                            ";" & parMensagemErro
            sugFinalizaEngrenagem(MotorRegras)

            '***********
            Return False
        Else
            '==> ENGRENAGEM
            sugFinalizaEngrenagem(MotorRegras)

            ' For a reversal (idEstorno other than 0) no new reservation exists, so the ByRef
            ' output keeps the value the caller passed. funExecuta passes 0, which is then
            ' returned as "0".
            If ReservaSaldo.Data.FieldByName("idEstorno").AsInteger = 0 Then
                parnrNotaReservaSaldoGerado = ReservaSaldo.Data.FieldByName("nrNotaReservaSaldo").AsInteger
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Deletes a reservation identified by number and management unit. blExcluirApenasEstorno is
    ''' passed through to clsReservaSaldo.Exclui, which makes the decision. The origin system is
    ''' always the financial one.
    ''' </summary>
    Private Function funExecutaRemoveReservaSaldo(ByVal parDadosMotor As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim ReservaSaldo As New clsReservaSaldo
        Dim nrReservaSaldo As Integer
        Dim cdUnidadeGestora As Short
        Dim blExcluirApenasEstorno As Boolean

        ' Each of the three fields must both exist and be non-blank as text. A field present but
        ' empty fails with the same message as a missing one.
        If parDadosMotor.FieldExists("nrReservaSaldo") = False OrElse Trim(parDadosMotor.FieldByName("nrReservaSaldo").AsString) = "" Then
            parMensagemErro = "Campo 'nrReservaSaldo' não existe ou esta sem valor no container de dados."
            Return False
        Else
            nrReservaSaldo = parDadosMotor.FieldByName("nrReservaSaldo").AsInteger
        End If

        If parDadosMotor.FieldExists("cdUnidadeGestora") = False OrElse Trim(parDadosMotor.FieldByName("cdUnidadeGestora").AsString) = "" Then
            parMensagemErro = "Campo 'cdUnidadeGestora' não existe ou esta sem valor no container de dados."
            Return False
        Else
            cdUnidadeGestora = parDadosMotor.FieldByName("cdUnidadeGestora").AsShort
        End If

        If parDadosMotor.FieldExists("blExcluirApenasEstorno") = False OrElse Trim(parDadosMotor.FieldByName("blExcluirApenasEstorno").AsString) = "" Then
            parMensagemErro = "Campo 'blExcluirApenasEstorno' não existe ou esta sem valor no container de dados."
            Return False
        Else
            blExcluirApenasEstorno = parDadosMotor.FieldByName("blExcluirApenasEstorno").AsBoolean
        End If

        funExecutaRemoveReservaSaldo = ReservaSaldo.Exclui(nrReservaSaldo, cdUnidadeGestora, blExcluirApenasEstorno, enumSistemaOrigem.soFinanceira, parMensagemErro)

    End Function

    ''' <summary>
    ''' Runs revenue collection (or its reversal) and then, if the collection produced a launch set,
    ''' the matching ledger posting under the same protocol and rule. The Try/Finally closes the
    ''' rules-engine session on every exit, including the early returns and exceptions.
    ''' </summary>
    Private Function funExecutaArrecadacaoReceita(ByVal parDadosMotor As clsContainer, _
        ByVal parProtocolo As String, _
        ByVal parRegra As String, _
        ByRef parMensagemErro As String) As Boolean

        Dim ArrecadacaoReceita As New clsArrecadacaoReceita
        Dim MotorRegras As clsMotorRegras
        Dim sequencia As String = ""
        Dim idConjuntoLancamento As Integer, nrSequenciaGerada As Integer

        Try

            MotorRegras = modEngrenagemContabil.fugInicializaEngrenagem(True)
            ArrecadacaoReceita.InicializaContainer()
            ArrecadacaoReceita.Data.LoadRecordFromContainer(parDadosMotor)
            ArrecadacaoReceita.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo
            ArrecadacaoReceita.Data.FieldByName("cdRegra").AsString = parRegra

            ' COVID19 is the text flag "S" or "N" derived from AR_inLancamentoCovid by
            ' funConverterCOVID19, stored next to the numeric complement source set below.
            ArrecadacaoReceita.Data.FieldByName("COVID19").AsString = funConverterCOVID19(parDadosMotor)

            ' Integration fields are adjusted before the complement source is set and before
            ' Executa runs. A failure is reported as collection or reversal according to idestorno
            ' on the record.
            If ArrecadacaoReceita.AjustaCamposContainerIntegracao(parMensagemErro) = False Then

                If ArrecadacaoReceita.Data.FieldByName("idestorno").AsInteger = 1 Then
                    parMensagemErro = "Não foi possível executar o Estorno da Arrecadação da Receita. ;" & parMensagemErro
                Else
                    parMensagemErro = "Não foi possível executar a Arrecadação da Receita. ;" & parMensagemErro
                End If
                ArrecadacaoReceita = Nothing
                Return False
            End If

            ' Set after the adjustment step, so the value computed from the original input is what
            ' Executa sees.
            ArrecadacaoReceita.Data.FieldByName("ID_COMPLEMENTO_FONTE").AsInteger = funConverteComplementoFonte(parDadosMotor)

            ' The third argument 0 is passed by value. The launch set and sequence needed later
            ' are read from the record's fields instead.
            If ArrecadacaoReceita.Executa(parMensagemErro, True, 0, MotorRegras) = False Then
                If ArrecadacaoReceita.Data.FieldByName("idestorno").AsInteger = 1 Then
                    parMensagemErro = "Não foi possível executar o Estorno da Arrecadação da Receita. ;" & parMensagemErro
                Else
                    parMensagemErro = "Não foi possível executar a Arrecadação da Receita. ;" & parMensagemErro
                End If

                '***********
                If ArrecadacaoReceita.Data.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1 Then
                    ' Same marker convention as in funExecutaLancamentoContabil; subInsereMensagem
                    ' turns it into a flag row.
                    parMensagemErro = parMensagemErro & "@@idErroContabilizacaoContaSintetica:1"
                End If
                ArrecadacaoReceita = Nothing
                Return False
            End If

            ' Both values are captured before the collection object is released, because the
            ' follow-up posting needs them. For example, launch set 812 and sequence 3 become the
            ' overrides passed to funExecutaLancamentoContabil.
            idConjuntoLancamento = ArrecadacaoReceita.Data.FieldByName("idConjuntoLancamento").AsInteger
            nrSequenciaGerada = ArrecadacaoReceita.Data.FieldByName("nrSequenciaSistema").AsInteger
            ArrecadacaoReceita = Nothing

            ' A launch set of 0 means nothing was generated, so the ledger posting is skipped and
            ' the collection still succeeds. The posting's generated sequence and launch set
            ' outputs are discarded. Nothing is passed for the account and debt containers.
            If idConjuntoLancamento <> 0 AndAlso funExecutaLancamentoContabil(parDadosMotor, parProtocolo, parRegra, parMensagemErro, nrSequenciaGerada, idConjuntoLancamento, sequencia, "", Nothing, Nothing) = False Then

                parMensagemErro = "Não foi possível executar a arrecadação de receita.;" & parMensagemErro
                Return False
            End If
        Finally
            '==> ENGRENAGEM
            sugFinalizaEngrenagem(MotorRegras)
        End Try

        ' Reached only when the collection succeeded and either no posting was needed or the
        ' posting succeeded. The Finally block has already closed the engine session.
        Return True

    End Function


    ''' <summary>
    ''' Same two-step shape as the collection handler, for a revenue deduction: adjust integration
    ''' fields, set the complement source, execute inside an engine session, then post the ledger
    ''' entry when a launch set was produced. It is also the second step of
    ''' funExecutaLancamentoContabilDeducao.
    ''' </summary>
    Private Function funExecutaDeducaoReceita(ByVal parDadosMotor As clsContainer, _
        ByVal parProtocolo As String, _
        ByVal parRegra As String, _
        ByRef parMensagemErro As String) As Boolean

        Dim DeducaoReceita As New clsDeducaoReceita
        Dim MotorRegras As clsMotorRegras
        Dim resposta As Integer
        Dim sequencia As String = ""

        Dim idConjuntoLancamento As Integer, nrSequenciaGerada As Integer

        Try
            MotorRegras = modEngrenagemContabil.fugInicializaEngrenagem(True)
            DeducaoReceita.InicializaContainer()
            DeducaoReceita.Data.LoadRecordFromContainer(parDadosMotor)
            DeducaoReceita.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo
            DeducaoReceita.Data.FieldByName("cdRegra").AsString = parRegra

            ' Unlike collection, the failure text does not distinguish reversal from normal
            ' execution.
            If DeducaoReceita.AjustaCamposContainerIntegracao(parMensagemErro) = False Then
                parMensagemErro = "Não foi possível executar a Dedução da Receita.;" & parMensagemErro
                DeducaoReceita = Nothing
                Return False
            End If

            DeducaoReceita.Data.FieldByName("ID_COMPLEMENTO_FONTE").AsInteger = funConverteComplementoFonte(parDadosMotor)

            ' The reply code from Executa is received into resposta but not used further in this
            ' method.
            If DeducaoReceita.Executa(parMensagemErro, True, resposta, MotorRegras) = False Then
                parMensagemErro = "Não foi possível executar a Dedução da Receita.;" & parMensagemErro
                '***********
                If DeducaoReceita.Data.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1 Then
                    parMensagemErro = parMensagemErro & "@@idErroContabilizacaoContaSintetica:1"
                End If
                DeducaoReceita = Nothing
                Return False
            End If
            idConjuntoLancamento = DeducaoReceita.Data.FieldByName("idConjuntoLancamento").AsInteger
            nrSequenciaGerada = DeducaoReceita.Data.FieldByName("nrSequenciaSistema").AsInteger
            DeducaoReceita = Nothing

            ' Launch set 0 skips the posting. A posting failure gains a second lowercase prefix in
            ' front of the one the posting already added.
            If idConjuntoLancamento <> 0 AndAlso funExecutaLancamentoContabil(parDadosMotor, parProtocolo, parRegra, parMensagemErro, nrSequenciaGerada, idConjuntoLancamento, sequencia, "", Nothing, Nothing) = False Then

                parMensagemErro = "Não foi possível executar a dedução da receita.;" & parMensagemErro
                Return False
            End If
        Finally
            '==> ENGRENAGEM
            sugFinalizaEngrenagem(MotorRegras)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Sends a commitment status movement built from the input container under the given protocol.
    ''' funExecutaEmpenhoEmLiquidacao uses it with the flag set to reverse a prior-year "in
    ''' settlement" record. The "IntegracaoStatusEmpenho" command uses it with the flag off, so the
    ''' input is sent unchanged.
    ''' </summary>
    Private Function funExecutaIntegracaoStatusEmpenho(ByVal parDadosMotor As clsContainer, _
        ByVal parProtocolo As String, ByVal parEstornoEmLiquidacaoExercicioAnterior As Boolean, _
        ByVal parnrSequenciaACancelar As Integer, _
        ByRef parMensagemErro As String) As Boolean

        Dim IntegracaoStatus As New clsIntegracaoStatus

        IntegracaoStatus.Data.LoadRecordFromContainer(parDadosMotor)

        ' For a prior-year reversal, the movement type is switched to the cancellation of "in
        ' settlement", and it points at the sequence to cancel.
        If parEstornoEmLiquidacaoExercicioAnterior Then
            IntegracaoStatus.Data.FieldByName("cdTipoMovimento").AsInteger = enumTipoMovimento.tmEmpenhoEmLiquidacaoCancelamento
            IntegracaoStatus.Data.FieldByName("nrSequenciaALiquidar").AsInteger = parnrSequenciaACancelar
            ' Under Option Strict Off, True stored in an integer field becomes -1. That matches
            ' the -1 that funExecutaEmpenhoEmLiquidacao uses for restos movements.
            IntegracaoStatus.Data.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = True
        End If

        If IntegracaoStatus.Executa(parProtocolo, parMensagemErro) = False Then
            parMensagemErro = "Não foi possível executar a integração de Status." & _
                            ";" & parMensagemErro
            Return False
        Else
            '***********
            Return True
        End If

    End Function


    ''' <summary>
    ''' Registers a commitment as "in settlement", or reverses that registration. It first validates
    ''' the restos flag and reversal identifiers and finds the source movement in the current or
    ''' restos table. A current-year request, or any non-restos reversal, then runs
    ''' clsEmpenhoEmLiquidacao in an engine session. A restos reversal is sent as a
    ''' status-cancellation movement instead.
    ''' </summary>
    Private Function funExecutaEmpenhoEmLiquidacao(ByVal parDadosMotor As clsContainer, _
         ByVal parProtocolo As String, _
         ByRef parMensagemErro As String, _
         ByRef parSequenciaUnicaGerada As Integer) As Boolean

        Dim EmpenhoEmLiquidacao As New clsEmpenhoEmLiquidacao
        Dim Empenho As New RecordSetFinanceira
        Dim sql As String, protocolo As String = ""
        Dim sequenciaEstorno As Int32

        ' Only the field's presence is checked here. Its value is interpreted further down.
        If parDadosMotor.FieldExists("inMovimentoRestos") = False Then
            parMensagemErro = "Não foi criado o parâmetro 'inMovimentoRestos'"
            Return False
        End If

        ' A reversal must identify what it undoes, by sequence number or by the original protocol.
        ' Both missing (sequence 0 and a blank protocol) is rejected.
        If parDadosMotor.FieldByName("idEstorno").AsInteger = 1 Then
            If parDadosMotor.FieldExists("nrSequenciaEstorno") Then sequenciaEstorno = parDadosMotor.FieldByName("nrSequenciaEstorno").AsInteger
            If parDadosMotor.FieldExists("cdProtocoloIdentificacaoEstorno") Then protocolo = parDadosMotor.FieldByName("cdProtocoloIdentificacaoEstorno").AsString
            If sequenciaEstorno = 0 AndAlso Trim(protocolo) = "" Then
                parMensagemErro = "Não foi informado o protocolo de identificação dos lançamentos a estornar."
                Return False
            End If
        End If

        ' A caller may not send -1 on a non-reversal. This check must come before the next block,
        ' which writes -1 itself for prior-year commitments; in reverse order, every prior-year
        ' request would fail here.
        If parDadosMotor.FieldByName("idEstorno").AsInteger = 0 AndAlso
                parDadosMotor.FieldByName("inMovimentoRestos").AsInteger = -1 Then
            parMensagemErro = "Foi informado um valor inválido para o parâmetro inMovimentoRestos."
            Return False
        End If

        If parDadosMotor.FieldByName("dtAnoEmissao").AsInteger < glbExercicio AndAlso parDadosMotor.FieldByName("idEstorno").AsInteger = 0 Then
            ' This writes into the caller's input container. Because Executa copies the container
            ' back for late-bound callers, they see the changed flag afterwards.
            parDadosMotor.FieldByName("inMovimentoRestos").AsInteger = -1
        End If

        sql = "SELECT cdDespesa, cdDespesaSecundaria, nrSequencia"
        ' The restos table is used for a prior-year non-reversal, or whenever the flag is -1,
        ' which also covers reversals sent with -1. For example, a prior-year commitment with
        ' idEstorno 0 reads MovimentoRestos, and a current-year one with flag 0 reads Movimento.
        sql = sql & "  FROM " & If((parDadosMotor.FieldByName("dtAnoEmissao").AsInteger < glbExercicio AndAlso parDadosMotor.FieldByName("idEstorno").AsInteger = 0) Or (parDadosMotor.FieldByName("inMovimentoRestos").AsInteger = -1), "MovimentoRestos", "Movimento")
        sql = sql & " WHERE cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String)
        sql = sql & "   AND dtAnoEmissao = " & CType(parDadosMotor.FieldByName("dtAnoEmissao").AsInteger, String)
        sql = sql & "   AND nrEmpenho = " & funSQLAjustaString(parDadosMotor.FieldByName("nrEmpenho").AsString)
        sql = sql & "   AND idEmpenho = " & CType(1, String)
        ' A new registration needs an existing emission movement of one of the listed types. A
        ' reversal needs the "in settlement" movement matching either the given sequence or the
        ' given protocol.
        If parDadosMotor.FieldByName("idEstorno").AsInteger = 0 Then
            sql = sql & "   AND cdTipoMovimento in (430,431,432)"
        Else
            sql = sql & "   AND cdTipoMovimento = " & CType(enumTipoMovimento.tmEmpenhoEmLiquidacao, String)
            sql = sql & "   AND (nrSequencia = " & CType(sequenciaEstorno, String) & " OR cdProtocoloIdentificacao = " & funSQLAjustaString(protocolo) & ")"
        End If
        Empenho.setSQL(sql, enuBancoFinanceira.dboMovimento)
        ' A failed query returns False without setting an error text. The caller then inserts
        ' whatever mensagemErro holds.
        If Empenho.Exec() = False Then Return False
        If Empenho.EOF Then
            parMensagemErro = "Não foi possível executar o registro de Empenho Em Liquidação." & _
                            ";" & If(parDadosMotor.FieldByName("idEstorno").AsInteger = 0, "Não foi localizado a movimentação de Emissão de Empenho.", "Não foi localizado a movimentação a estornar.")
            Return False
        End If

        ' A reversal of a restos registration does not run clsEmpenhoEmLiquidacao. The sequence of
        ' the movement found above is sent for cancellation through the status integration.
        If parDadosMotor.FieldByName("inMovimentoRestos").AsInteger = -1 AndAlso parDadosMotor.FieldByName("idEstorno").AsInteger = 1 Then
            If funExecutaIntegracaoStatusEmpenho(parDadosMotor, parProtocolo, True, Empenho.Value("nrSequencia"), parMensagemErro) = False Then
                Return False
            End If
        Else
            EmpenhoEmLiquidacao.InicializaContainer()
            EmpenhoEmLiquidacao.Data.LoadRecordFromContainer(parDadosMotor)
            EmpenhoEmLiquidacao.Data.FieldByName("cdProtocoloIdentificacao").AsString = parProtocolo
            EmpenhoEmLiquidacao.Data.FieldByName("idEmpenho").AsInteger = 1

            ' Expense codes from the movement are copied only when the commitment belongs to the
            ' current exercise. Prior-year commitments keep whatever expense fields came in the
            ' input.
            If parDadosMotor.FieldByName("dtAnoEmissao").AsInteger = glbExercicio Then
                EmpenhoEmLiquidacao.Data.FieldByName("cdDespesa").AsInteger = Empenho.Value("cdDespesa")
                EmpenhoEmLiquidacao.Data.FieldByName("cdDespesaSecundaria").AsInteger = Empenho.Value("cdDespesaSecundaria")
            End If

            ' The found movement's sequence links the new record to the movement it settles. The
            ' sequence generated by Executa comes back through parSequenciaUnicaGerada.
            EmpenhoEmLiquidacao.Data.FieldByName("nrSequenciaSistema").AsInteger = Empenho.Value("nrSequencia")

            Dim MotorRegras As clsMotorRegras = fugInicializaEngrenagem(True)

            If EmpenhoEmLiquidacao.Executa(parMensagemErro, True, parSequenciaUnicaGerada, MotorRegras) = False Then
                '==> ENGRENAGEM
                parMensagemErro = "Não foi possível executar o registro de Em Liquidação." & _
                                ";" & parMensagemErro
                sugFinalizaEngrenagem(MotorRegras)

                '***********
                Return False
            End If
            '==> ENGRENAGEM
            sugFinalizaEngrenagem(MotorRegras)

        End If


        Return True

    End Function

    ''' <summary>
    ''' Posts a ledger entry and then, when the posting involves a deduction, also runs the revenue
    ''' deduction under the same protocol and rule. A normal run decides from the input flag
    ''' idLancamentoDeducao. A reversal decides by checking whether the original protocol produced a
    ''' deduction movement.
    ''' </summary>
    Private Function funExecutaLancamentoContabilDeducao(ByVal parDadosMotor As clsContainer, _
        ByVal parProtocolo As String, _
        ByVal parRegra As String, _
        ByRef parMensagemErro As String) As Boolean

        Dim sql As String
        Dim sequencia As String = ""
        Dim exige As Boolean

        ' Zeros for sequence and launch set keep the input container's own values. The generated
        ' sequence is discarded.
        If funExecutaLancamentoContabil(parDadosMotor, parProtocolo, parRegra, parMensagemErro, 0, 0, sequencia, "", Nothing, Nothing) = False Then
            Return False
        End If

        Dim rowsMovimento As New RecordSetFinanceira

        ' Only idLancamentoDeducao = 1 triggers the deduction. Any other value, 0 for example,
        ' posts the ledger entry alone.
        If parDadosMotor.FieldByName("idEstorno").AsInteger = 0 Then
            exige = parDadosMotor.FieldByName("idLancamentoDeducao").AsInteger = 1
        Else
            ' For a reversal, a deduction is undone only if the original protocol produced one,
            ' which is true when the query returns any row. That avoids reversing a deduction that
            ' never existed.
            sql = "SELECT 1"
            sql = sql & "  FROM Movimento"
            sql = sql & " WHERE cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String)
            sql = sql & "   AND cdProtocoloIdentificacao = " & funSQLAjustaString(parDadosMotor.FieldByName("cdProtocoloIdentificacaoEstorno").AsString)
            sql = sql & "   AND cdTipoMovimento = " & CType(enumTipoMovimento.tmDeducaoRec, String)
            If rowsMovimento.ExecSQL(sql, enuBancoFinanceira.dboMovimento) = False Then Return False
            exige = rowsMovimento.EOF = False
        End If

        If exige Then
            If funExecutaDeducaoReceita(parDadosMotor, parProtocolo, parRegra, parMensagemErro) = False Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Creates or drops the temporary views for the planning (PPA) or budget-guidelines (LDO) data.
    ''' idTipo picks the operation. A created view's name is returned in the nmView field of the
    ''' return container.
    ''' </summary>
    Private Function funExecutaCriaDestroiViews(ByVal parDadosMotor As clsContainer, ByVal parDadosRetorno As clsContainer) As Boolean

        Dim dadosMotor As New clsContainer

        ' The fields that the switch reads are declared on a local container first, and the
        ' caller's values are then loaded into it.
        dadosMotor.AddField("Comandos", enuContainerDataType.ctTxt)
        dadosMotor.AddField("idTipo", enuContainerDataType.ctInt)
        dadosMotor.AddField("cdPPA", enuContainerDataType.ctInt)
        dadosMotor.AddField("nrVersao", enuContainerDataType.ctInt)
        dadosMotor.AddField("inPosicaoDados", enuContainerDataType.ctInt)
        dadosMotor.AddField("dtReferencia", enuContainerDataType.ctDt)
        dadosMotor.AddField("dtAnoReferencia", enuContainerDataType.ctInt)
        dadosMotor.AddField("nmView", enuContainerDataType.ctTxt)
        dadosMotor.AddField("idOperacao", enuContainerDataType.ctTxt)
        dadosMotor.LoadFromContainer(parDadosMotor, "", False)

        ' The return container gets an nmView field and at least one row before the switch, so the
        ' assignments below have a row to write to.
        If parDadosRetorno.FieldExists("nmView") = False Then
            parDadosRetorno.AddField("nmView", enuContainerDataType.ctTxt)
        End If

        If parDadosRetorno.Count = 0 Then
            parDadosRetorno.Insert()
        End If

        Select Case dadosMotor.FieldByName("idTipo").AsInteger
            Case 1  '1-CriaViewsPPA
                ' The PPA branch parses dtReferencia from its text with CDate, while the LDO
                ' branch reads the field as a date. Both build over all databases.
                parDadosRetorno.FieldByName("nmView").AsString =
                    funCriaViewsPPA(dadosMotor.FieldByName("cdPPA").AsInteger,
                                    dadosMotor.FieldByName("nrVersao").AsInteger,
                                    dadosMotor.FieldByName("inPosicaoDados").AsInteger,
                                    CDate(dadosMotor.FieldByName("dtReferencia").AsString),
                                    enuBancoFinanceira.dbTodos, False, dadosMotor.FieldByName("idOperacao").AsString)
            Case 2  '2-CriaViewsLDO
                parDadosRetorno.FieldByName("nmView").AsString =
                    funCriaViewsLDO(dadosMotor.FieldByName("dtAnoReferencia").AsInteger,
                                    dadosMotor.FieldByName("nrVersao").AsInteger,
                                    dadosMotor.FieldByName("inPosicaoDados").AsInteger,
                                    dadosMotor.FieldByName("dtReferencia").AsDate,
                                    enuBancoFinanceira.dbTodos, False)
            ' Dropping views needs only the view name. nmView in the return container is left as
            ' it was.
            Case 3  '3-ExcluiViewsPPA
                subExcluiViewsPPA(dadosMotor.FieldByName("nmView").AsString)
            Case 4  '4-ExcluiViewsLDO
                subExcluiViewsLDO(dadosMotor.FieldByName("nmView").AsString)
            ' An unknown idTipo fails, and funExecuta reports a fixed "could not create the views"
            ' message whatever the cause.
            Case Else
                Return False
        End Select

        Return True

    End Function


    ''' <summary>
    ''' Loads the first record of the input into the exclusion object and runs it. The error text
    ''' comes from clsExclusaoEmpenho itself.
    ''' </summary>
    Private Function funExcluiEmpenho(ByVal parDadosMotor As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim Empenho As New clsExclusaoEmpenho

        Empenho.Dados.LoadRecordFromContainer(parDadosMotor)
        If Empenho.Executar(parMensagemErro) = False Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Returns the analytical ledger accounts that belong to one or more subject groups on a
    ''' movement date, for one management unit. Each row of the input may carry a group code. Every
    ''' positive code is collected, then resolved into an account list, which replaces the contents
    ''' of the return container.
    ''' </summary>
    Private Function funExecutaConsultaPlanoContaGrupoAssunto(ByVal parDadosMotor As clsContainer, ByVal parDadosRetorno As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim listaGrupos() As String

        If parDadosMotor.FieldExists("cdGrupoAssunto") = False Then
            parMensagemErro = "Não foi definido o parâmetro 'cdGrupoAssunto'."
            Return False
        End If

        If parDadosMotor.FieldExists("dtMovimento") = False Then
            parMensagemErro = "Não foi definido o parâmetro 'dtMovimento'."
            Return False
        End If
        ' A date on or before the first day of 1900 counts as not informed, which covers an unset
        ' date field.
        If parDadosMotor.FieldByName("dtMovimento").AsDate <= #1/1/1900# Then
            parMensagemErro = "Não foi informado a Data de Movimento."
            Return False
        End If

        If parDadosMotor.FieldExists("cdUnidadeGestora") = False Then
            parMensagemErro = "Não foi definido o parâmetro 'cdUnidadeGestora'."
            Return False
        End If

        ' Walks every input row, not only the current one. Zero or negative codes are skipped. For
        ' example, rows with 5, 0 and 7 give listaGrupos {"5","7"} and cont 2. ReDim Preserve
        ' grows the array by one for each kept code.
        Dim cont As Short = 0
        parDadosMotor.MoveFirst()
        Do While parDadosMotor.EOF = False
            If parDadosMotor.FieldByName("cdGrupoAssunto").AsInteger > 0 Then
                ReDim Preserve listaGrupos(cont)
                listaGrupos(cont) = CType(parDadosMotor.FieldByName("cdGrupoAssunto").AsInteger, String)
                cont = cont + 1
            End If
            parDadosMotor.MoveNext()
        Loop

        ' All rows zero, or no rows, means there is nothing to search.
        If cont = 0 Then
            parMensagemErro = "Não foi informado o Grupo de Assunto a ser pesquisado."
            Return False
        End If

        ' The result is a comma-separated account list that goes directly inside the IN clause
        ' below. An empty result stops the query before an empty IN () is built.
        Dim planoContas As String = fugRetornaContaContabilVariosGrupos(listaGrupos, parDadosMotor.FieldByName("dtMovimento").AsDate, CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String), 0, "", "A", "", True)

        If planoContas = "" Then
            parMensagemErro = "Não há dados a serem consultados."
            Return False
        End If

        ' Fields are removed as well as rows, so the return container holds only the plan columns
        ' that sugCarregaCamposPlano creates.
        parDadosRetorno.DeleteAll()
        parDadosRetorno.DeleteFields()

        sugCarregaCamposPlano("PCO.cdContaContabil, dsConta, cdNivelContabil, PC.cdUnidadeGestora", _
                              parDadosMotor.FieldByName("dtMovimento").AsDate, _
                "PCO.cdContaContabil in (" & planoContas & ") AND PCO.idTipoConta = 'A'", parDadosRetorno, False, False, False)

        Return True

    End Function


    ''' <summary>
    ''' Sends a notification described by the input fields and returns the number assigned to it.
    ''' Without an nrNotificacao field it succeeds without sending anything and leaves the return
    ''' container unchanged.
    ''' </summary>
    Private Function funEnviarNotificacao(ByVal parDadosMotor As clsContainer, ByVal parDadosRetorno As clsContainer) As Boolean

        Dim nrNotificacao As Int32

        If parDadosMotor.FieldExists("nrNotificacao") = False Then
            Return True
        End If

        'Enviar notificação
        Dim oParTipNo As EToolTipType
        ' The icon type defaults to information. Otherwise the integer field is used as the enum
        ' value directly, which Option Strict Off allows.
        If parDadosMotor.FieldExists("idTipoNotificacao") = False Then
            oParTipNo = EToolTipType.TOOLTIP_ICON_INFO
        Else
            oParTipNo = parDadosMotor.FieldByName("idTipoNotificacao").AsInteger
        End If
        With parDadosMotor
            subEnviarNotificacao(oParTipNo, .FieldByName("dsTituloNotificacao").AsString, .FieldByName("dsTextoNotificacao").AsString, .FieldByName("nrNotificacao").AsInteger, "", nrNotificacao)
        End With

        'Monta o container de retorno
        parDadosRetorno.DeleteAll()
        ' The return container is rebuilt with one field and one row, holding only the
        ' notification number written by subEnviarNotificacao.
        parDadosRetorno.DeleteFields()
        parDadosRetorno.AddField("nrNotificacao", enuContainerDataType.ctInt)
        parDadosRetorno.Insert()
        parDadosRetorno.FieldByName("nrNotificacao").AsInteger = nrNotificacao

        Return True

    End Function

    ''' <summary>
    ''' Generates one accounting-statement file or report, selected by the class name in the
    ''' 'arquivo' field. The input supplies the exercise, closing month, management unit and
    ''' directories. Most generators are prepared with InitDatabase on the configuration directory
    ''' first; the BO, BP, DVP and most PDF variants are called without it. An unmatched name
    ''' generates nothing, and the method still returns True.
    ''' </summary>
    Private Function funGerarArquivosPCA_MG(ByVal parDadosMotor As clsContainer, ByVal parRetorno As clsContainer) As Boolean

        Select Case parDadosMotor.FieldByName("arquivo").AsString
            Case "clsMG_PCA_BF"
                Dim classe As New clsMG_PCA_BF
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.GerarArquivo(CType(parDadosMotor.FieldByName("exercicio").AsInteger, String), parDadosMotor.FieldByName("diretorioINI").AsString, "1", CType(parDadosMotor.FieldByName("dtMesFinal").AsInteger, String), parDadosMotor.FieldByName("unidadeGestora").AsInteger, parDadosMotor.FieldByName("diretorioGeracao").AsString)
            Case "clsMG_PCA_BO"
                Dim classe As New clsMG_PCA_BO
                classe.GerarArquivo(CType(parDadosMotor.FieldByName("exercicio").AsInteger, String), parDadosMotor.FieldByName("diretorioINI").AsString, "1", CType(parDadosMotor.FieldByName("dtMesFinal").AsInteger, String), parDadosMotor.FieldByName("unidadeGestora").AsInteger, parDadosMotor.FieldByName("diretorioGeracao").AsString, parDadosMotor.FieldByName("mensagemErro").AsString)
            Case "clsMG_PCA_BP"
                Dim classe As New clsMG_PCA_BP
                classe.GerarArquivo(parDadosMotor.FieldByName("exercicio").AsInteger, parDadosMotor.FieldByName("diretorioINI").AsString, "1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, parDadosMotor.FieldByName("unidadeGestora").AsInteger, parDadosMotor.FieldByName("diretorioGeracao").AsString, parDadosMotor.FieldByName("mensagemErro").AsString)
                ' A BP file still succeeds when the previous exercise's database is unavailable. A
                ' warning row is added to the return container so the caller knows the comparison
                ' columns are missing.
                If classe.GerouExercicioAnterior = False Then
                    subInsereMensagem(parRetorno, "Retorno", "A geração do arquivo BP.CSV não contem as informações do exercício anterior. Base de dados do exercício anterior não se encontra disponível.")
                End If
            Case "clsMG_PCADespPessoal"
                Dim classe As New clsMG_PCADespPessoal
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                ' Institution type 1 passes "9999" as the unit code. Any other type passes the
                ' unit the database was created for.
                classe.subChamaRelatorio(parDadosMotor.FieldByName("diretorioGeracao").AsString, IIf(glbTipoInstituicao = 1, "9999", glbCdUgCriacao), parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCA_DFC"
                Dim classe As New clsMG_PCA_DFC
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio(parDadosMotor.FieldByName("diretorioGeracao").AsString, parDadosMotor.FieldByName("unidadeGestora").AsString, "CSV", False)
            Case "clsMG_PCA_DVP"
                Dim classe As New clsMG_PCA_DVP
                classe.GerarArquivo(CType(parDadosMotor.FieldByName("exercicio").AsInteger, String), parDadosMotor.FieldByName("diretorioINI").AsString, parDadosMotor.FieldByName("unidadeGestora").AsInteger, parDadosMotor.FieldByName("diretorioGeracao").AsString, parDadosMotor.FieldByName("mensagemErro").AsString)
            Case "clsMG_PCAGastosSaude"
                Dim classe As New clsMG_PCAGastosSaude
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio("1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, CType(parDadosMotor.FieldByName("unidadeGestora").AsInteger, String), parDadosMotor.FieldByName("diretorioGeracao").AsString, 3, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCAGastosEnsino"
                Dim classe As New clsMG_PCAGastosEnsino
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio("1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, CType(parDadosMotor.FieldByName("unidadeGestora").AsInteger, String), parDadosMotor.FieldByName("diretorioGeracao").AsString, 3, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCANotasExplicativas"
                Dim classe As New clsMG_PCANotasExplicativas
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.Gerar(parDadosMotor.FieldByName("unidadeGestora").AsInteger, parDadosMotor.FieldByName("diretorioGeracao").AsString, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCAReceitasSaude"
                Dim classe As New clsMG_PCAReceitasSaude
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio("1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, CType(parDadosMotor.FieldByName("unidadeGestora").AsInteger, String), parDadosMotor.FieldByName("diretorioGeracao").AsString, 0, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCARES_ASPS"
                Dim classe As New clsMG_PCARES_ASPS
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio("1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, CType(parDadosMotor.FieldByName("unidadeGestora").AsInteger, String), parDadosMotor.FieldByName("diretorioGeracao").AsString, 3, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsMG_PCAReceitasEnsino"
                Dim classe As New clsMG_PCAReceitasEnsino
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.subChamaRelatorio("1", parDadosMotor.FieldByName("dtMesFinal").AsInteger, CType(parDadosMotor.FieldByName("unidadeGestora").AsInteger, String), parDadosMotor.FieldByName("diretorioGeracao").AsString, 3, parDadosMotor.FieldByName("diretorioExecutavel").AsString)
            Case "clsSICONFI_RREO_ANEXO10"
                Dim classe As New clsSICONFI_RREO_ANEXO10
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                ' The RREO generators take their input as containers already placed in the input
                ' record's object fields; nothing is read from a directory.
                classe.GerarRelatorio(0, 0, False, CType(parDadosMotor.FieldByName("clsRREOAnexo10").AsObject, clsContainer))
            Case "clsSICONFI_RREO_ANEXO11"
                Dim classe As New clsSICONFI_RREO_ANEXO11
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.GerarRelatorio(parDadosMotor.FieldByName("dtMesFinal").AsInteger, False, 0, False, CType(parDadosMotor.FieldByName("clsReceitasAnexo11").AsObject, clsContainer), CType(parDadosMotor.FieldByName("clsDespesasAnexo11").AsObject, clsContainer), CType(parDadosMotor.FieldByName("clsSaldosAnexo11").AsObject, clsContainer), "", 0, "", "", "", "")
            Case "RelatorioDemonstrativoReceitaLiquida"
                ' The PDF variants receive the whole input container and read their own parameters
                ' from it.
                Call New clsMG_Rel_DemonstrativoRCL().GerarRelatorioDemonstrativoReceitaLiquida(parDadosMotor)
            Case "clsMG_PCA_BO_PDF"
                Call New clsMG_PCA_BO().GerarRelatorioBalancoOrcamentarioPdf2021(parDadosMotor)
            Case "clsMG_PCA_BP_PDF"
                Call New clsMG_PCA_BP().GerarRelatorioBalancoPatrimonialPdf2021(parDadosMotor)
            Case "clsMG_PCA_DFC_PDF"
                Dim classe As New clsMG_PCA_DFC()
                classe.InitDatabase(parDadosMotor.FieldByName("diretorioINI").AsString)
                classe.GerarRelatorioDemonstrativoFluxoCaixaPdf2021(parDadosMotor)
            Case "clsMG_PCA_DVP_PDF"
                Call New clsMG_PCA_DVP().GerarArquivoDVP_PDF2021(parDadosMotor)
            Case "clsMG_PCA_BF_PDF"
                Call New clsMG_PCA_BF().GerarRelatorioBalancoFinanceiroPdf2021(parDadosMotor)
        End Select

        ' No branch reports failure here, so the "GerarArquivosPCA_MG" command fails only through
        ' an exception.
        Return True

    End Function

    ''' <summary>
    ''' Lists commitments with their balances for the current and later exercises, and for earlier
    ''' exercises, applying the same optional filters to both. The result replaces the contents of
    ''' the return container. The first half of the UNION reads per-commitment values with no
    ''' sub-commitment. The second half reads restos balances, summed per commitment and supplier.
    ''' </summary>
    Private Function funExecutaConsultaEmpenho(ByVal parDadosMotor As clsContainer, ByVal parDadosRetorno As clsContainer) As Boolean

        Dim Empenho As DAORecordset = Nothing
        Dim nroParentese1 As Boolean
        Dim nroParentese2 As Boolean
        Dim ehEstrangeiro As Boolean
        Dim sql As String

        sql = "SELECT EMPENHO.cdUnidadeGestora, EMPENHO.cdUnidadeGestoraOriginal, EMPENHO.dtAnoEmissao, EMPENHO.nrEmpenho, EMPENHO.dtEmissaoEmpenho,"
        sql = sql & "   Fornecedor.cdFornecedor, Fornecedor.nmFornecedor,"
        sql = sql & "   Despesa.cdDespesa, Despesa.dsNaturezaDespesa,"
        ' Derived balances: with committed 1000, cancelled 100, settled 600 and paid 200, the net
        ' commitment is 900, the amount still to settle is 300 and the amount to pay is 400.
        sql = sql & "   (ValoresEmpenho.vlEmpenhado - ValoresEmpenho.vlAnulado) vlEmpenhadoLiquido,"
        sql = sql & "   (ValoresEmpenho.vlEmpenhado - ValoresEmpenho.vlAnulado - ValoresEmpenho.vlLiquidado) vlALiquidar,"
        sql = sql & "   (ValoresEmpenho.vlLiquidado - ValoresEmpenho.vlPago) vlAPagar,"
        ' Status movements not yet applied are netted: type 443 adds and 444 subtracts. Pending
        ' 443 of 50 and 444 of 20 give 30, and COALESCE turns "no rows" into 0.
        sql = sql & "   COALESCE((SELECT SUM(CASE WHEN cdTipoMovimento = 443 THEN vlMovimento ELSE vlMovimento*-1 END)"
        sql = sql & "               FROM MovimentoIntegracaoStatus IntegracaoStatus"
        sql = sql & "              WHERE IntegracaoStatus.idMovimentoEfetivado = 0"
        sql = sql & "                AND IntegracaoStatus.cdTipoMovimento in (443,444)"
        sql = sql & "                AND IntegracaoStatus.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        sql = sql & "                AND IntegracaoStatus.dtAnoEmissao = Empenho.dtAnoEmissao"
        sql = sql & "                AND IntegracaoStatus.nrEmpenho = Empenho.nrEmpenho ), 0) vlALiquidarNaoEfetivado"
        ' The "in settlement" balance uses the same expense pairing rule as the main join below,
        ' so it sums only the saldo rows of the commitment's own expense pair.
        sql = sql & "   	,COALESCE(( "
        sql = sql & "   			SELECT SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) "
        sql = sql & "             FROM DATAVIEW_SALDO_DESPESA ValoresEmLiq"
        sql = sql & "             WHERE ValoresEmLiq.cdUnidadeGestora = Empenho.cdunidadegestora"
        sql = sql & "   			  AND ValoresEmLiq.dtanoemissao = Empenho.dtanoemissao"
        sql = sql & "   			  AND ValoresEmLiq.nrempenho = Empenho.nrempenho"
        sql = sql & "   			  AND ("
        sql = sql & "   					(ValoresEmLiq.cdDespesaSecundaria = Despesa.cdDespesa)"
        sql = sql & "   					    AND (ValoresEmLiq.cdDespesa = Despesa.cdDespesaPrincipal)"
        sql = sql & "   					)"
        sql = sql & "   				OR ("
        sql = sql & "   					(ValoresEmLiq.cdDespesaSecundaria = 0)"
        sql = sql & "   					    AND (ValoresEmLiq.cdDespesa = Despesa.cdDespesa)"
        sql = sql & "   					    AND (Despesa.cdDespesaPrincipal = - 1)"
        sql = sql & "   					)"
        sql = sql & "   			), 0) AS vlEmLiquidacao, "

        sql = sql & "   COALESCE((SELECT sum(vlRetencao) "
        sql = sql & "             FROM RETENCAOEMPENHO ret"
        sql = sql & "             WHERE ret.nrEmpenho = EMPENHO.nrEmpenho"
        sql = sql & "               And ret.dtAnoEmissao = EMPENHO.dtAnoEmissao"
        sql = sql & "               And ret.cdUnidadeGestora = EMPENHO.cdUnidadeGestora),0) as vlRetencao"

        ' Implicit joins in the WHERE clause. Suppliers come only from the registry of the unit
        ' the database was created for.
        sql = sql & "  FROM EMPENHO, ValoresEmpenho, QueryFornecedor Fornecedor,"
        sql = sql & "       DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        sql = sql & " WHERE ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        sql = sql & "   And ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        sql = sql & "   And ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        sql = sql & "   And ValoresEmpenho.nrSequenciaSubempenho = 0"
        sql = sql & "   And Empenho.dtAnoEmissao >= " & CType(glbExercicio, String)
        sql = sql & "   And Empenho.cdFornecedor = Fornecedor.cdFornecedor"
        sql = sql & "   And Fornecedor.cdUnidadeGestora = " & glbCdUgCriacao
        ' A commitment without a secondary expense joins the view row whose principal is -1. One
        ' with a secondary joins the row whose code is the secondary and whose principal is the
        ' commitment's expense.
        sql = sql & "   And (((Empenho.cdDespesaSecundaria = Despesa.cdDespesa) And (Empenho.cdDespesa = Despesa.cdDespesaPrincipal)) Or"
        sql = sql & "        ((Empenho.cdDespesaSecundaria = 0) And (Empenho.cdDespesa = Despesa.cdDespesa) And (Despesa.cdDespesaPrincipal = -1)))"

        ' The optional filters apply only when the field exists. A supplier code of 0 or less adds
        ' no filter.
        If parDadosMotor.FieldExists("cdUnidadeGestora") Then sql = sql & " And Empenho.cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String)
        If parDadosMotor.FieldExists("nrEmpenho") Then sql = sql & " And Empenho.nrEmpenho = " & funSQLAjustaString(parDadosMotor.FieldByName("nrEmpenho").AsString)
        If parDadosMotor.FieldExists("dtAnoEmissao") Then sql = sql & " AND Empenho.dtAnoEmissao = " & CType(parDadosMotor.FieldByName("dtAnoEmissao").AsInteger, String)
        If parDadosMotor.FieldExists("cdFornecedor") Then If parDadosMotor.FieldByName("cdFornecedor").AsInteger > 0 Then sql = sql & " AND Empenho.cdFornecedor = " & CType(parDadosMotor.FieldByName("cdFornecedor").AsInteger, String)
        ' The Else belongs to the inner If. An existing idTipoFornecedor of 3 filters on supplier
        ' type 7, 4 filters on 6, and any other value filters on itself.
        If parDadosMotor.FieldExists("idTipoFornecedor") Then If InInt(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger, "3,4") = True Then sql = sql & " AND Fornecedor.idTipoFornecedor = " & CType(If(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger = 3, 7, 6), String) Else sql = sql & " AND Fornecedor.idTipoFornecedor = " & CType(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger, String)
        ' A foreign-document filter applies only with a non-empty document and supplier type 3 or
        ' 4. ehEstrangeiro then suppresses the tax-number filter in both halves.
        If parDadosMotor.FieldExists("nrDocumentoEstrangeiro") And parDadosMotor.FieldExists("idTipoFornecedor") Then
            If parDadosMotor.FieldByName("nrDocumentoEstrangeiro").AsString <> "" And InInt(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger, "3,4") Then
                sql = sql & " AND Fornecedor.nrInscricaoEstadual = " & funSQLAjustaString(parDadosMotor.FieldByName("nrDocumentoEstrangeiro").AsString)
                ehEstrangeiro = True
            End If
        End If
        ' Only the digits of the tax number are kept and placed in the SQL without quotes. For
        ' example, "12.345-6" becomes 123456.
        If parDadosMotor.FieldExists("nrCgcCpf") Then If parDadosMotor.FieldByName("nrCgcCpf").AsString <> "" And Not ehEstrangeiro Then sql = sql & " AND Fornecedor.nrCgcCpf = " & New String(parDadosMotor.FieldByName("nrCgcCpf").AsString.Where(Function(c) Char.IsDigit(c)).ToArray())

        ' UNION removes duplicate rows, and both halves must produce the same column order:
        ' cdDespesa is a literal 0 in the restos half.
        sql = sql & " UNION "

        ' Restos balances can span several saldo rows per commitment, so the amounts are summed
        ' and the query is grouped by the non-aggregated columns.
        sql = sql & " SELECT EMPENHO.cdUnidadeGestora, EMPENHO.cdUnidadeGestoraOriginal, EMPENHO.dtAnoEmissao, EMPENHO.nrEmpenho, EMPENHO.dtEmissaoEmpenho,"
        sql = sql & "        Fornecedor.cdFornecedor, Fornecedor.nmFornecedor,"
        sql = sql & "        0 cdDespesa, Despesa.dsNaturezaDespesa,"
        sql = sql & "        SUM(ValoresEmpenho.vlEmpenhadoLiquido) vlEmpenhadoLiquido,"
        sql = sql & "        SUM(ValoresEmpenho.vlEmpenhadoLiquido - ValoresEmpenho.vlLiquidadoMenosEstorno) vlALiquidar,"
        sql = sql & "        SUM(ValoresEmpenho.vlLiquidadoMenosEstorno - vlPagoMenosEstorno) vlAPagar,"
        sql = sql & "        COALESCE((SELECT SUM(CASE WHEN cdTipoMovimento = 443 THEN vlMovimento ELSE vlMovimento*-1 END)"
        sql = sql & "                    FROM MovimentoIntegracaoStatus IntegracaoStatus"
        sql = sql & "                   Where IntegracaoStatus.idMovimentoEfetivado = 0"
        sql = sql & "                     AND IntegracaoStatus.cdTipoMovimento in (443,444)"
        sql = sql & "                     AND IntegracaoStatus.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        sql = sql & "                     AND IntegracaoStatus.dtAnoEmissao = Empenho.dtAnoEmissao"
        sql = sql & "                     AND IntegracaoStatus.nrEmpenho = Empenho.nrEmpenho ), 0) vlALiquidarNaoEfetivado,"
        sql = sql & "        COALESCE(Sum(ValoresEmpenho.vlemliquidacaomenosestorno - ValoresEmpenho.vlliquidadomenosestornocomemliquidacao), 0) As vlEmLiquidacao,"

        sql = sql & "   COALESCE((SELECT sum(vlRetencao) "
        sql = sql & "             FROM RETENCAOEMPENHO ret"
        sql = sql & "             WHERE ret.nrEmpenho = EMPENHO.nrEmpenho"
        sql = sql & "               AND ret.dtAnoEmissao = EMPENHO.dtAnoEmissao"
        sql = sql & "               AND ret.cdUnidadeGestora = EMPENHO.cdUnidadeGestora),0) as vlRetencao"

        sql = sql & "   FROM EMPENHO, DATAVIEW_SALDO_EMPENHO_RESTOS ValoresEmpenho, QueryFornecedor Fornecedor,"
        sql = sql & "        DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO Despesa"
        sql = sql & "  WHERE ValoresEmpenho.cdUnidadeGestora = EMPENHO.cdUnidadeGestora"
        sql = sql & "    AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        sql = sql & "    AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        sql = sql & "    AND Empenho.dtAnoEmissao < " & CType(glbExercicio, String)
        sql = sql & "    AND Empenho.cdFornecedor = Fornecedor.cdFornecedor"
        sql = sql & "    AND Fornecedor.cdUnidadeGestora = " & glbCdUgCriacao
        sql = sql & "    AND Empenho.idNaturezaDespesaRestos = Despesa.idNaturezaDespesa"

        If parDadosMotor.FieldExists("cdUnidadeGestora") Then sql = sql & " AND Empenho.cdUnidadeGestora = " & CType(parDadosMotor.FieldByName("cdUnidadeGestora").AsInteger, String)
        If parDadosMotor.FieldExists("nrEmpenho") Then sql = sql & " AND Empenho.nrEmpenho = " & funSQLAjustaString(parDadosMotor.FieldByName("nrEmpenho").AsString)
        If parDadosMotor.FieldExists("dtAnoEmissao") Then sql = sql & " AND Empenho.dtAnoEmissao = " & CType(parDadosMotor.FieldByName("dtAnoEmissao").AsInteger, String)
        If parDadosMotor.FieldExists("cdFornecedor") Then If parDadosMotor.FieldByName("cdFornecedor").AsInteger > 0 Then sql = sql & " AND Empenho.cdFornecedor = " & CType(parDadosMotor.FieldByName("cdFornecedor").AsInteger, String)
        If parDadosMotor.FieldExists("idTipoFornecedor") Then If InInt(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger, "3,4") = True Then sql = sql & " AND Fornecedor.idTipoFornecedor = " & CType(If(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger = 3, 7, 6), String) Else sql = sql & " AND Fornecedor.idTipoFornecedor = " & CType(parDadosMotor.FieldByName("idTipoFornecedor").AsInteger, String)
        ' Reuses the decision taken in the first half, so both halves filter on the same foreign
        ' document.
        If ehEstrangeiro Then sql = sql & " AND Fornecedor.nrInscricaoEstadual = " & funSQLAjustaString(parDadosMotor.FieldByName("nrDocumentoEstrangeiro").AsString)
        If parDadosMotor.FieldExists("nrCgcCpf") Then If parDadosMotor.FieldByName("nrCgcCpf").AsString <> "" AndAlso Not ehEstrangeiro Then sql = sql & " AND Fornecedor.nrCgcCpf = " & New String(parDadosMotor.FieldByName("nrCgcCpf").AsString.Where(Function(c) Char.IsDigit(c)).ToArray())

        sql = sql & "  GROUP BY EMPENHO.cdUnidadeGestora, EMPENHO.cdUnidadeGestoraOriginal, EMPENHO.dtAnoEmissao, EMPENHO.nrEmpenho, EMPENHO.dtEmissaoEmpenho,"
        sql = sql & "           Fornecedor.cdFornecedor , Fornecedor.nmFornecedor, Despesa.dsNaturezaDespesa"

        If Not supCreateRecordset(sql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, 2, Empenho) Then
            Return False
        End If

        ' The return container is emptied of rows and fields so it takes exactly the query's
        ' columns.
        parDadosRetorno.DeleteAll()
        parDadosRetorno.DeleteFields()

        parDadosRetorno.LoadFromRecordset(Empenho, False)
        Empenho.Close()

        Return True

    End Function


    ''' <summary>
    ''' Asks whether a management unit may issue reports for a month, meaning its monthly closing
    ''' has no pending items. The check's message is always written to the return container, and its
    ''' outcome becomes the command result. The field names are checked as 'CdUnidadeGestora' and
    ''' 'Mes'.
    ''' </summary>
    Private Function funUnidadeGestoraSemPendencias(ByVal parDadosMotor As clsContainer, _
            ByVal parDadosRetorno As clsContainer) As Boolean

        Dim msgPendencia As String = String.Empty

        If parDadosMotor.FieldExists("CdUnidadeGestora") = False Then
            subInsereMensagem(parDadosRetorno, "Retorno", "Não foi criado o parâmetro 'CdUnidadeGestora'")
            Return False
        End If

        If parDadosMotor.FieldExists("Mes") = False Then
            subInsereMensagem(parDadosRetorno, "Retorno", "Não foi criado o parâmetro 'Mes'")
            Return False
        End If

        Dim unidadeGestoraFechada As Boolean = fugEncerramentoMensalPodeEmitirRelatorio(parDadosMotor.FieldByName("CdUnidadeGestora").AsShort,
                                                                                        parDadosMotor.FieldByName("Mes").AsShort,
                                                                                        True,
                                                                                        msgPendencia,
                                                                                        False, False)
        ' Inserted whether or not the unit is closed, so the caller gets the pending-items text in
        ' both cases. For the same reason funExecuta adds no message of its own when this fails.
        subInsereMensagem(parDadosRetorno, "Retorno", msgPendencia)

        Return unidadeGestoraFechada

    End Function

#Region "Executa - IComando - Antigo - Phoenix"
    Function Executa(ByVal parMensagem As String) As String Implements JalbeniaInfra.IComando.Executa
    End Function

    ReadOnly Property Versao() As Short Implements JalbeniaInfra.IComando.Versao
        Get
            Versao = 1
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Adds a message to a return container as one row per ';'-separated segment in the named text
    ''' field, adding the field when absent. A command can therefore report a header and several
    ''' engine messages as separate rows. Because parMensagem is ByRef, a caller's variable loses
    ''' the error-marker text.
    ''' </summary>
    Private Sub subInsereMensagem(ByVal parDadosMensagem As clsContainer, _
                                  ByVal parNomeCampo As String, _
                                  ByRef parMensagem As String)
        If parDadosMensagem.FieldExists(parNomeCampo) = False Then
            parDadosMensagem.AddField(parNomeCampo, enuContainerDataType.ctTxt)
        End If

        ' The marker set by the posting handlers is turned into an integer flag row, value 1, then
        ' removed from the text so it never appears in a message row.
        If InStr(parMensagem, "@@idErroContabilizacaoContaSintetica:1") > 0 Then
            If parDadosMensagem.FieldExists("idErroContabilizacaoContaSintetica") = False Then
                parDadosMensagem.AddField("idErroContabilizacaoContaSintetica", enuContainerDataType.ctInt)
            End If
            parDadosMensagem.Insert()
            parDadosMensagem.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = 1
            parMensagem = Replace(parMensagem, "@@idErroContabilizacaoContaSintetica:1", "")
        End If

        ' SplitS breaks the message on ';' into rows of a one-field container. Each piece is then
        ' written to a new row of the target. For example, "Erro A;Erro B" produces two rows.
        Dim parContainerMsg As New clsContainer
        parContainerMsg.SplitS("Campo", ";", parMensagem)

        parContainerMsg.MoveFirst()
        Do While parContainerMsg.EOF = False
            parDadosMensagem.Insert()
            parDadosMensagem.FieldByName(parNomeCampo).AsString = parContainerMsg.FieldByName("Campo").AsString
            parContainerMsg.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Makes sure the database release matches the release this library was built for, and that a
    ''' command name was sent. It runs before anything else in funExecuta, so a mismatched install
    ''' fails before any protocol or lock work.
    ''' </summary>
    Private Function funVerificaDLL(ByVal parDados As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim AtualizaVersao As Double, DLL As Double

        ' The release is read from the connection held in glbDataBaseODBC, so it is pointed at the
        ' CP database before fugAtualizaRelease runs.
        glbDataBaseODBC = glbDataBaseCPODBC

        If fugAtualizaRelease(AtualizaVersao, True, DLL, False, False) = False Then
            Return False
        End If
        ' The comparison is on a fixed number. The message shows both numbers through the
        ' "###.##.##.###" mask so the user can see which side is older.
        If DLL <> 5220100103 Then '5.22.01.001.03
            parMensagemErro = "O Banco de Dados está na versão " & supEditaMascara(CType(DLL, String), "###.##.##.###") & _
                              " e a DLL (" & VisualBasic6_Support.App6.Title & ".dll) está na versão " & supEditaMascara("5220100103", "###.##.##.###") & ". É necessário atualizar a DLL."
            Return False

        ElseIf Trim(parDados.FieldByName("Comando").AsString) = "" Then
            ' Checked only after the release matches. A blank or whitespace-only Comando is
            ' rejected.
            parMensagemErro = "Não foi informado o Serviço da DLL a ser executado."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The user object is created only once, while the shared Usuario is still Nothing. It captures
    ''' glbcdUsuarioAutentica and glbCdUsuario as they are at that moment. Later calls keep the same
    ''' object even though funExecuta resets glbCdUsuario afterwards.
    ''' </summary>
    Private Sub SubCriaUsuario()
        If UsuarioLogadoSistema.Usuario Is Nothing Then
            UsuarioLogadoSistema.Usuario = New GARMETIX.Financeira.Aplicacao.UsuarioViewModel() With {.cdUsuarioSistema = glbcdUsuarioAutentica, .cdUsuario = glbCdUsuario}
        End If
    End Sub

	''' <summary>
	''' COM entry point. .NET callers pass clsContainer instances that are used directly. Anything
	''' else is treated as a late-bound container and copied into new .NET containers. After
	''' funExecuta, both containers are copied back so changes to the input and the return reach the
	''' caller.
	''' </summary>
	Function Executa(ByVal parDados As Object, ByVal parRetorno As Object) As Boolean Implements JalbeniaInfra.IComando2.Executa

		Dim dadosNET As clsContainer = TryCast(parDados, clsContainer)
		Dim retornoNET As clsContainer = TryCast(parRetorno, clsContainer)

		' If either argument fails the cast, both are copied. That keeps the pair consistent when
		' only one of them is a .NET container.
		Dim flgVB6 As Boolean = dadosNET Is Nothing OrElse retornoNET Is Nothing
		If flgVB6 Then
			dadosNET = New clsContainer()
			retornoNET = New clsContainer()

			subCopiaParaContainerNET(parDados, dadosNET)
			subCopiaParaContainerNET(parRetorno, retornoNET)

			' Clears the transaction database name only for late-bound callers, before any
			' database work.
			subForcaComandoUSE()

		End If

        SubCriaUsuario()
		Dim result As Boolean = Me.funExecuta(dadosNET, retornoNET)

		' The input is copied back as well as the return, because handlers such as
		' funExecutaEmpenhoEmLiquidacao write into the input container.
		If flgVB6 Then
			subCopiaParaContainerVB6(dadosNET, parDados)
			subCopiaParaContainerVB6(retornoNET, parRetorno)
		End If

		Return result
	End Function

    ''' <summary>
    ''' Runs one command end to end. It resets the user globals, turns on the special mode
    ''' "ForcaUsarBancoTransacao", checks the release, works out the protocol and rule, applies the
    ''' multi-user lock and then dispatches on Comando. Each failed handler leaves its text in
    ''' mensagemErro, and that text is written to the return container before returning False.
    ''' Exceptions are recorded in the return and rethrown, and the mouse pointer is restored in
    ''' every case.
    ''' </summary>
    Private Function funExecuta(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean

		Dim acao As String
        Dim mensagemErro As String = ""
        Dim protocolo As String = ""
        Dim regra As String = ""

        Try


			' User 0 and permission 9999 are set on each call, before any handler reads them.
			glbCdUsuario = 0
            glbPermissaoUG = 9999

			supModoEspecial("ForcaUsarBancoTransacao", True)

            If funVerificaDLL(parDados, mensagemErro) = False Then
                subInsereMensagem(parRetorno, "Retorno", mensagemErro)
				Return False
			End If

			' funAnalisaProtocolo writes its own rejection message. A GUID protocol it generates
			' has already been inserted into the return container at this point.
			If funAnalisaProtocolo(parDados, parRetorno, protocolo, regra) = False Then Return False

			'===================================================================================================
			'ao debitar um empenho, bloqueia o acesso de outros usuários.
			SugBloqueiaAcessoMultiUsuario()
			'===================================================================================================

			acao = parDados.FieldByName("Comando").AsString

			Select Case acao

				' Plain posting: zero overrides keep the input's sequence and launch set. The
				' generated sequence and the launch set used are returned as text fields.
				Case "LancamentoContabil"

					Dim idConjuntoLancamentoGerado As String = ""
					Dim sequenciaGerada As String = ""
                    Dim ListaContasContabilizadas As New clsContainer
                    Dim dadosDivida As New clsContainer

                    If funExecutaLancamentoContabil(parDados, protocolo, regra, mensagemErro, 0, 0, sequenciaGerada, idConjuntoLancamentoGerado, ListaContasContabilizadas, dadosDivida) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                    subInsereMensagem(parRetorno, "Sequencia", sequenciaGerada)
                    subInsereMensagem(parRetorno, "idConjuntoLancamentoUtilizado", idConjuntoLancamentoGerado)

					' ListaContas is added to the return only when accounts were produced.
					' DadosDivida, below, is always added as an object field, possibly holding an
					' empty container.
					If ListaContasContabilizadas.Count > 0 Then
						If parRetorno.FieldExists("ListaContas") = False Then
							parRetorno.AddField("ListaContas", enuContainerDataType.ctObj)
							parRetorno.FieldByName("ListaContas").AsObject = New clsContainer
						End If
                        parRetorno.FieldByName("ListaContas").AsObject.LoadFromContainer(ListaContasContabilizadas, "", True)
					End If

                    If parRetorno.FieldExists("DadosDivida") = False Then
                        parRetorno.AddField("DadosDivida", enuContainerDataType.ctObj)
                        parRetorno.FieldByName("DadosDivida").AsObject = New clsContainer
                    End If

                    If dadosDivida.Count > 0 Then
                        parRetorno.FieldByName("DadosDivida").AsObject.LoadFromContainer(dadosDivida, "", True)
                    End If

				Case "ArrecadacaoReceita"
                    If funExecutaArrecadacaoReceita(parDados, protocolo, regra, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

				Case "DeducaoReceita"
                    If funExecutaDeducaoReceita(parDados, protocolo, regra, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

				Case "LancamentoContabilDeducao"
                    If funExecutaLancamentoContabilDeducao(parDados, protocolo, regra, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

				' The sequence from the "in settlement" record is returned even for a restos
				' reversal, where no record is created and the value stays 0.
				Case "EmpenhoEmLiquidacao"
                    Dim sequenciaGerada As Integer
                    If funExecutaEmpenhoEmLiquidacao(parDados, protocolo, mensagemErro, sequenciaGerada) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If
                    subInsereMensagem(parRetorno, "nrSequencia", CStr(sequenciaGerada))

                ' Returns the new reservation number, or "0" for a reversal.
                Case "ReservaSaldo"
                    Dim nrReservaSaldoGerado As Integer
                    If funExecutaReservaSaldo(parDados, protocolo, mensagemErro, nrReservaSaldoGerado) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If
                    subInsereMensagem(parRetorno, "ReservaSaldoGerada", CStr(nrReservaSaldoGerado))

                Case "RemoveReservaSaldo"
                    If funExecutaRemoveReservaSaldo(parDados, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "IntegracaoStatusEmpenho"
                    If funExecutaIntegracaoStatusEmpenho(parDados, protocolo, False, 0, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                ' The query and report branches pass mensagemErro without filling it, so the
                ' inserted message carries only whatever text mensagemErro already holds.
                Case "ConsultaEmpenhoOrcamentario"
                    If funExecutaConsultaEmpenho(parDados, parRetorno) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "GerarArquivosPCA_MG"
                    If funGerarArquivosPCA_MG(parDados, parRetorno) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "ConsultaPlanoContaGrupoAssunto"
                    If funExecutaConsultaPlanoContaGrupoAssunto(parDados, parRetorno, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                ' The view handler gives no reason for a failure, so a fixed message is used.
                Case "CriaDestroiViews"
					If funExecutaCriaDestroiViews(parDados, parRetorno) = False Then
						subInsereMensagem(parRetorno, "Retorno", "Não foi possível criar as views.")
						Return False
					End If

                Case "ExcluiEmpenho"
                    If funExcluiEmpenho(parDados, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "EnviarNotificacao"
                    If funEnviarNotificacao(parDados, parRetorno) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "ValidaDespesaEmissaoEmpenho"
                    If funValidaDespesaEmissaoEmpenho(parDados, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                ' funVerificaDespesaConsumoImediato already wrote its own reason. The extra
                ' insertion adds whatever text mensagemErro already holds.
                Case "VerificaDespesaConsumoImediato"
                    If funVerificaDespesaConsumoImediato(parDados, parRetorno) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                Case "ValidacoesIniciais"
                    If funExecutaValidacoesIniciais(parDados, mensagemErro) = False Then
                        subInsereMensagem(parRetorno, "Retorno", mensagemErro)
                        Return False
                    End If

                ' No message is added here because funUnidadeGestoraSemPendencias always writes
                ' the pending-items text itself.
                Case "VerificaEncerramentoAbertoEPendenciaContabilizacao"
                    If funUnidadeGestoraSemPendencias(parDados, parRetorno) = False Then
                        Return False
                    End If

                ' Unknown command names are echoed back in the error, so the caller can see
                ' exactly what was sent.
                Case Else
                    subInsereMensagem(parRetorno, "Retorno", "Comando " & parDados.FieldByName("Comando").AsString & " é inválido.")
                    Return False
            End Select
		Catch ex As Exception
            ' The message is recorded before rethrowing. A caller that catches the exception can
            ' still read the reason from the return container, and copies for late-bound callers
            ' are skipped because the exception leaves Executa.
            subInsereMensagem(parRetorno, "Retorno", ex.Message)
            Throw
        Finally
            ' Runs on success, failure and exception alike, so a busy cursor set during processing
            ' is reset.
            VisualBasic6_Support.Screen6.MousePointer = vbNormal
        End Try

		Return True
	End Function

	''' <summary>
	''' Empties the global transaction database name; only Executa calls this, for late-bound
	''' callers, before dispatch.
	''' </summary>
	Private Sub subForcaComandoUSE()
		glbNmBancoDadosTransacao = ""
	End Sub

    ''' <summary>
    ''' Converts the numeric COVID flag into the "S"/"N" text used by the collection record. Only an
    ''' existing field with value 1 gives "S"; a missing field or any other value gives "N".
    ''' </summary>
    Private Function funConverterCOVID19(parDadosMotor As clsContainer) As String
        Dim inLancamentoCovid As String = String.Empty
        inLancamentoCovid = "N"

        If parDadosMotor.FieldExists("AR_inLancamentoCovid") AndAlso parDadosMotor.FieldByName("AR_inLancamentoCovid").AsShort() = 1 Then
            inLancamentoCovid = "S"
        End If
        Return inLancamentoCovid
    End Function

#Region "Rotinas para converter VB6 <> NET"

	''' <summary>
	''' Copies a late-bound container into a .NET clsContainer: the field definitions first, then
	''' the values row by row. Field indexes are 1-based. Row positions are set through Index
	''' starting at 0, and destination rows after the first are added with Insert. Nested containers
	''' in object fields are copied recursively instead of being stored as late-bound references.
	''' </summary>
	Public Sub subCopiaParaContainerNET(ByVal parOrigem As Object, _
		   ByVal parDestino As clsContainer)
		Dim i As Short, j As Short

		'==> Campos do suRotinas
		Dim campoNET As Object
		Dim campoSU As clsContainerField

		'Apaga os campos existentes e recria todos os campos de suRotinas
        parDestino.DeleteFields()
        ' The destination's fields are rebuilt in source order, so position i refers to the same
        ' field on both sides in the value loop below.
        For i = 1 To parOrigem.FieldCount
            campoNET = parOrigem.Field(i)
            parDestino.AddField(campoNET.Name, campoNET.DataType)
        Next

        For j = 0 To parOrigem.Count
            If j > 0 Then
                parDestino.Insert()
            End If
            parOrigem.Index = j
            For i = 1 To parOrigem.FieldCount
                campoNET = parOrigem.Field(i)
                campoSU = parDestino.Field(i)
                Dim valor As Object = campoNET.Value
                ' The source is late-bound, so a nested container is recognised by its type name,
                ' compared without regard to case. A Nothing value or any other object is assigned
                ' as is.
                If campoNET.DataType = enuContainerDataType.ctObj AndAlso _
                    valor IsNot Nothing AndAlso _
                    String.Equals(TypeName(valor), "clsContainer", StringComparison.OrdinalIgnoreCase) Then

                    Dim newContainer As New clsContainer()
                    subCopiaParaContainerNET(valor, newContainer)
                    campoSU.AsObject = newContainer
                Else
                    campoSU.Value = valor
                End If
            Next i
        Next j

	End Sub

	''' <summary>
	''' Reverse of subCopiaParaContainerNET: rebuilds the field list on the late-bound container,
	''' then copies each row. Nested .NET containers become new COM containers, filled recursively.
	''' Only non-Nothing values are written, so a Nothing value leaves the destination field as it
	''' is.
	''' </summary>
	Public Sub subCopiaParaContainerVB6(ByVal parOrigem As clsContainer, ByVal parDestino As Object)
        Dim i As Short, j As Short

		'==> Campos do suRotinas
		Dim campoNET As clsContainerField
		Dim campoSU As Object

		'==> Campos do suRotinas
		'Apaga os campos existentes e recria todos os campos de suRotinas
        parDestino.DeleteFields()
        For i = 1 To parOrigem.FieldCount
            campoNET = parOrigem.Field(i)
            parDestino.AddField(campoNET.Name, campoNET.DataType)
        Next i

		For j = 0 To parOrigem.Count
			If j > 0 Then
				parDestino.Insert()
			End If
			parOrigem.Index = j
			For i = 1 To parOrigem.FieldCount
                campoNET = parOrigem.Field(i)
				campoSU = parDestino.Field(i)
                Dim valor As Object = campoNET.Value
                If valor IsNot Nothing Then
                    If campoNET.DataType = enuContainerDataType.ctObj AndAlso _
                        TypeOf valor Is clsContainer Then

                        ' Nested containers are created through COM by ProgId. The DispatchWrapper
                        ' makes the object field hold it as an IDispatch reference, so late-bound
                        ' code can call into it.
                        Dim newContainer As Object = CreateObject("suRotinas.clsContainer")
                        subCopiaParaContainerVB6(valor, newContainer)
                        campoSU.AsObject = New System.Runtime.InteropServices.DispatchWrapper(newContainer)
                    Else
                        campoSU.Value = valor
                    End If
                End If
            Next i
        Next j

	End Sub
#End Region


End Class
