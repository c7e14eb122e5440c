' Posts a balance adjustment for current accounts ("contas correntes") and reads back the
' adjustments already posted. Adicionar first checks that conta corrente 1 exists and that every
' source/application pair under conta corrente 105 has an MSC destination. It then walks the
' incoming rows. For each new pair of UG and accounting account it writes a header movement plus a
' debit movement and a credit movement, and updates the account balance. For each row it inserts
' two MovimentoCC_TCE records linked to those movements. ObterMovimentoAjuste delegates to the
' shared DAO and maps the results through the AutoMapper profile that the constructor registers.
Imports System.Linq
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class TransferenciaSaldosCorrentesSPServico
    Implements ITransferenciaSaldosCorrentesSPServico

    Private Const DESCRICAO_ROTINA As String = "Ajuste de Saldos Correntes de DDR"
    ''' <summary>
    ''' Source and application code written onto the second record of each row by
    ''' AlimentaGravacaoCampoElemento; CodigoAplicacao is converted to its internal id before use.
    ''' </summary>
    Private Const FonteRecurso As Integer = 19
    Private Const CodigoAplicacao As Integer = 1900000

    ''' <summary>
    ''' Shared by every instance of the service and replaced each time one is constructed, so the
    ''' last constructed instance decides which DAO all of them use.
    ''' </summary>
    Private Shared TransferenciaSaldosCorrentesSPDAO As ITransferenciaSaldosCorrentesSPDAO

    Private glfBarraProgresso As clsProgresso

    ''' <summary>
    ''' Must run before ObterMovimentoAjuste, because it registers the DTO-to-view-model map that
    ''' the method relies on.
    ''' </summary>
    Public Sub New()
        TransferenciaSaldosCorrentesSPDAO = New TransferenciaSaldosCorrentesSPDAO
        AutoMapperConfig.InicializarTransferenciaSaldosCorrentesSP()
    End Sub

    ''' <summary>
    ''' Returns False with parMensagem set for validation failures; on any failed write it stops
    ''' immediately. Rows of the same UG and accounting account must be adjacent, because grouping
    ''' only compares each row with the previous one. A pair that appears again later gets a second
    ''' header and second pair of movements.
    ''' </summary>
    Public Function Adicionar(parGravaUG As clsContainer, parDados As clsContainer, parMesEncerramento As enuMesesEncerramento, ByRef parMensagem As String) As Boolean Implements ITransferenciaSaldosCorrentesSPServico.Adicionar

        Dim containerDadosRealizadoFinan As New clsContainer, containerDadosRealizadoOrcam As New clsContainer, objMovimento As New clsMovimento
        Dim ldbMovimentoCC As New clsContainerDB, lBarraProgresso As BarraProgresso
        ' These keep the sequence numbers of the current group's debit and credit movements, so
        ' later rows of the same group link their records to movements written for an earlier row.
        Dim lnrMovimento As Integer, lnrMovimentoCtaCtraPartida As Integer
        Dim lnrSequenciaCredito As Integer, cdUG As Short, cdContaContabil As Integer, lcomplHistorico As Integer, lTextoAntigoMsgErro As String
        Dim dtAlteracao As Date

        Dim contasCorrentesController As New ContaCorrenteTceDAO(glbExercicio)

        Try
            ' ToDictionary throws if two accounts share a cdContaCorrenteTCE; the Catch below
            ' turns that into a False result.
            Dim contasCorrente = contasCorrentesController.ObterTodasContasCorrentes.ToDictionary(Function(k) k.cdContaCorrenteTCE, Function(o) o)

            If contasCorrente.ContainsKey(1) Then
                ' This date from conta corrente 1 is stamped as dtAlteracao on every
                ' MovimentoCC_TCE record written below.
                dtAlteracao = contasCorrente(1).dtAlteracao
            Else
                parMensagem = "Conta Corrente 1 não encontrada."
                Return False
            End If

            ' The empty filter copies every row of parDados.
            containerDadosRealizadoFinan.LoadFromContainer(parDados, "", False)

            If containerDadosRealizadoFinan.Count = 0 Then
                parMensagem = "Nenhuma alteração para gravar."
                Return False
            End If

            ldbMovimentoCC.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBanco_Financeira, _
               SULibrary.TipoParametro.enuParDAOLogOperacao)

            ' Each Executar inserts a new row whose key nrSequenciaCC_TCE is generated by the
            ' container.
            ldbMovimentoCC.CamposChave = "nrSequenciaCC_TCE"
            ldbMovimentoCC.GeraId = True
            ldbMovimentoCC.Servico = enumContainerDBServico.enuInsert
            ' -1 matches no real UG, so the first accepted row always opens a new group.
            cdUG = -1
            Dim lTextoErro As String = ""
            lTextoAntigoMsgErro = "As seguintes fontes de recursos e códigos de aplicação estão com saldo corrente nos níveis contábeis 8.2.1.1.3.02 e 8.2.1.1.3.03, mas estão sem relacionamento de Destinação de Recurso na MSC" & vbNewLine & vbNewLine
            lTextoAntigoMsgErro &= "Fonte de Recurso / Código de Aplicação" & vbNewLine

            containerDadosRealizadoOrcam.AddField("cdFonteRecurso", enuContainerDataType.enuDtLong)
            containerDadosRealizadoOrcam.AddField("cdAplicacao", enuContainerDataType.enuDtLong)

            ' Only conta corrente 105 rows carry source and application elements that need an MSC
            ' destination. Grouping by the pair checks and reports each combination once.
            containerDadosRealizadoOrcam.LoadFromContainer(parDados, "cdContaCorrenteTCE = 105", False)
            containerDadosRealizadoOrcam.GroupBy("cdFonteRecurso,cdAplicacao", False)
            containerDadosRealizadoOrcam.OrderBy("cdFonteRecurso,cdAplicacao")

            containerDadosRealizadoOrcam.MoveFirst()
            While Not containerDadosRealizadoOrcam.EOF
                ' A destination of 0 from the cache means the pair has no MSC relationship for the
                ' closing month's date.
                If CacheCadastrosMSC.ObterFonteDestinacaoRecursos(MontarDataConsulta(parMesEncerramento), containerDadosRealizadoOrcam.FieldByName("cdFonteRecurso").AsInteger, containerDadosRealizadoOrcam.FieldByName("cdAplicacao").AsInteger) = 0 Then
                    If lTextoErro <> "" Then lTextoErro &= vbNewLine
                    ' The source is padded to two digits (5 becomes "05") and the application id
                    ' is shown in its edited code form.
                    lTextoErro &= VBLibrary.VB6Methods.Format6(containerDadosRealizadoOrcam.FieldByName("cdFonteRecurso").AsInteger, "00", 0, 0) & " / " & funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(containerDadosRealizadoOrcam.FieldByName("cdAplicacao").AsInteger))
                End If

                containerDadosRealizadoOrcam.MoveNext()
            End While

            ' Nothing is written if any pair is unmapped; the message lists every failing pair,
            ' not just the first.
            If lTextoErro <> "" Then
                lTextoAntigoMsgErro &= lTextoErro
                lTextoAntigoMsgErro &= vbNewLine & vbNewLine
                lTextoAntigoMsgErro &= "Acesse a rotina (GARMETIX CP / Relatórios / Anexos / SICONFI / Matriz de Saldos Contábeis) e através da funcionalidade 'Relacionamento Fontes de Recursos MSC (ALT + F)' efetue os respectivos relacionamentos."
                ldbMovimentoCC = Nothing
                parMensagem = lTextoAntigoMsgErro
                Return False
            End If

            containerDadosRealizadoFinan.MoveFirst()
            lBarraProgresso = New BarraProgresso("Gravando ajustes", containerDadosRealizadoFinan.Count)

            While Not containerDadosRealizadoFinan.EOF
                ' Rows whose UG is not in parGravaUG are skipped but still advance the progress
                ' bar. Locate also positions parGravaUG, so the idBcteFinanceiro reads below come
                ' from this row's UG.
                If parGravaUG.Locate("cdUG", containerDadosRealizadoFinan.FieldByName("cdUnidadeGestora").AsInteger) Then

                    ' A change in either UG or accounting account starts a new group with its own
                    ' header, debit and credit movements.
                    If cdUG <> containerDadosRealizadoFinan.FieldByName("cdUnidadeGestora").AsShort OrElse cdContaContabil <> containerDadosRealizadoFinan.FieldByName("cdContaContabil").AsInteger Then
                        cdUG = containerDadosRealizadoFinan.FieldByName("cdUnidadeGestora").AsShort
                        cdContaContabil = containerDadosRealizadoFinan.FieldByName("cdContaContabil").AsInteger
                        lcomplHistorico = RetornaComplementoHistorico(cdUG, MontarDataConsulta(parMesEncerramento))

                        objMovimento.DescricaoLog = DESCRICAO_ROTINA
                        objMovimento.InicializaContainer()

                        objMovimento.Data("cdUnidadeGestora").AsInteger = containerDadosRealizadoFinan.FieldByName("cdUnidadeGestora").AsInteger
                        objMovimento.Data("nrSequenciaSistema").AsInteger = 0
                        ' The header value sums vlSaldoABS only over this group's conta corrente 1
                        ' rows, e.g. rows of 200 and 300 give 500. Rows under other contas
                        ' correntes add nothing to it.
                        objMovimento.Data("vlMovimento").AsCurrency = containerDadosRealizadoFinan.SumWhere("vlSaldoABS", "cdUnidadeGestora = " & cdUG & " AND cdContaCorrenteTCE = 1 AND cdContaContabil = " & cdContaContabil)
                        objMovimento.Data("dtMovimento").AsDate = MontarDataConsulta(parMesEncerramento)
                        objMovimento.Data("idBcteFinanceiro").AsString = parGravaUG.FieldByName("idBcteFinanceiro").AsString
                        objMovimento.Data("cdUsuario").AsInteger = SULibrary.modSULIB.glbCdUsuario
                        objMovimento.Data("cdTipoMovimento").AsInteger = 816
                        objMovimento.Data("cdHistoricoSistema").AsInteger = 816
                        objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
                        objMovimento.Data("idFatoContabil").AsInteger = 137
                        objMovimento.Data("nrComplHistorico").AsInteger = lcomplHistorico

                        ' Each Executar is expected to fill nrSequencia with the number of the
                        ' record it wrote; the following lines read it back.
                        If Not objMovimento.Executar Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        lnrMovimento = objMovimento.Data("nrSequencia").AsInteger

                        ' Account and contrapartida are the same accounting account, so the debit
                        ' and credit below land on one account.
                        objMovimento.Data("cdContaContabil").AsInteger = containerDadosRealizadoFinan.FieldByName("cdContaContabil").AsInteger
                        objMovimento.Data("cdContrapartida").AsInteger = containerDadosRealizadoFinan.FieldByName("cdContaContabil").AsInteger
                        objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
                        objMovimento.Data("idSuperavitFinanceiro").AsString = RetornaIdSuperavitFinanceiro(CType(containerDadosRealizadoFinan.FieldByName("idIndicadorSuperavit").AsInteger, enumIndicadorSuperavitFinanceiro))
                        ' Links this movement to the header; nrSequencia is reset to 0 before the
                        ' write, as it was for the header.
                        objMovimento.Data("nrSequenciaSistema").AsInteger = lnrMovimento
                        objMovimento.Data("nrSequencia").AsInteger = 0
                        objMovimento.Data("cdTipoMovimento").AsInteger = 464
                        objMovimento.Data("cdHistoricoSistema").AsInteger = 464

                        If Not objMovimento.Executar Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        lnrMovimentoCtaCtraPartida = objMovimento.Data("nrSequencia").AsInteger

                        ' The month argument is 13 when the UG's idBcteFinanceiro is "M";
                        ' otherwise it is the closing month. The same rule applies to the credit
                        ' below.
                        If Not AtualizaSaldoContaContabil(True, objMovimento.Data("cdUnidadeGestora").AsShort, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency, If(parGravaUG.FieldByName("idBcteFinanceiro").AsString = "M", 13, parMesEncerramento), MontarDataConsulta(parMesEncerramento)) Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        objMovimento.Data("nrSequenciaSistema").AsInteger = lnrMovimento
                        objMovimento.Data("nrSequencia").AsInteger = 0
                        objMovimento.Data("cdTipoMovimento").AsInteger = 465
                        objMovimento.Data("cdHistoricoSistema").AsInteger = 465

                        If Not objMovimento.Executar Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        lnrSequenciaCredito = objMovimento.Data("nrSequencia").AsInteger

                        If Not AtualizaSaldoContaContabil(False, objMovimento.Data("cdUnidadeGestora").AsShort, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency, If(parGravaUG.FieldByName("idBcteFinanceiro").AsString = "M", 13, parMesEncerramento), MontarDataConsulta(parMesEncerramento)) Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        ' Clears the movement's data so the next group starts from
                        ' InicializaContainer without values left over from this one.
                        objMovimento.Data.Data.DeleteAll()
                    End If
                    ' The current row is copied into the insert record; fields not overwritten
                    ' below keep the row's own values.
                    ldbMovimentoCC.Data.LoadRecordFromContainer(containerDadosRealizadoFinan)
                    ldbMovimentoCC.FieldByName("dtMovimento").AsDate = MontarDataConsulta(parMesEncerramento)
                    ' The stored value is always positive; the nature of the balance is carried by
                    ' NatSaldo instead.
                    ldbMovimentoCC.FieldByName("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(containerDadosRealizadoFinan.FieldByName("vlSaldoABS").AsCurrency)
                    ldbMovimentoCC.FieldByName("dtAlteracao").AsDate = dtAlteracao

                    ' A zero-value row writes no records, but it still counts toward the progress
                    ' bar.
                    If ldbMovimentoCC.FieldByName("vlMovimento").AsCurrency <> 0 Then
                        ldbMovimentoCC.FieldByName("vlVencimento").AsCurrency = 0
                        ldbMovimentoCC.FieldByName("idStatus").AsInteger = 0
                        ldbMovimentoCC.FieldByName("dsStatus").AsString = ""
                        ldbMovimentoCC.FieldByName("cdUsuario").AsInteger = SULibrary.modSULIB.glbCdUsuario
                        ldbMovimentoCC.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()
                        ldbMovimentoCC.FieldByName("idBcteFinanceiro").AsString = parGravaUG.FieldByName("idBcteFinanceiro").AsString
                        ldbMovimentoCC.Data.FieldByName("idSuperavitFinanceiro").AsString = RetornaIdSuperavitFinanceiro(CType(containerDadosRealizadoFinan.FieldByName("idIndicadorSuperavit").AsInteger, enumIndicadorSuperavitFinanceiro))
                        ' The first record takes the nature opposite to the row's balance. For
                        ' NatSaldo "C" it is "D", type 464, linked to the debit movement. For any
                        ' other value it is "C", type 465, linked to the credit movement.
                        ldbMovimentoCC.FieldByName("nrSequencia").AsInteger = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "C", lnrMovimentoCtaCtraPartida, lnrSequenciaCredito)
                        ldbMovimentoCC.FieldByName("idTipoValor").AsString = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "C", "D", "C")
                        ldbMovimentoCC.FieldByName("cdTipoMovimento").AsInteger = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "C", 464, 465)
                        If containerDadosRealizadoFinan.FieldByName("cdContaCorrenteTCE").AsInteger = 105 Then
                            ' The MSC destination and power/organ are looked up again for each
                            ' row; a 0 destination stops the whole process here.
                            ldbMovimentoCC.FieldByName("ID_FONTEDESTINACAO").AsInteger = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(MontarDataConsulta(parMesEncerramento), ldbMovimentoCC.FieldByName("cdFonteRecurso").AsInteger, ldbMovimentoCC.FieldByName("cdAplicacao").AsInteger)
                            ldbMovimentoCC.FieldByName("PODER_ORGAO").AsInteger = CacheCadastrosMSC.ObterPoderOrgao(ldbMovimentoCC.FieldByName("cdUnidadeGestora").AsShort)

                            If ldbMovimentoCC.FieldByName("ID_FONTEDESTINACAO").AsInteger = 0 Then
                                parMensagem = "A fonte de recurso " & ldbMovimentoCC.FieldByName("cdFonteRecurso").AsInteger & " e código de aplicação " & funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(ldbMovimentoCC.FieldByName("cdAplicacao").AsInteger)) & " não estão relacionados com a MSC." & vbNewLine & "Processo cancelado."
                                objMovimento = Nothing
                                ldbMovimentoCC = Nothing
                                Return False
                            End If

                            ' Source and application are cleared only after the lookup above has
                            ' used them, so the 105 record keeps only the destination id.
                            ldbMovimentoCC.FieldByName("cdFonteRecurso").AsInteger = 0
                            ldbMovimentoCC.FieldByName("cdAplicacao").AsInteger = 0
                        Else
                            ldbMovimentoCC.FieldByName("ID_FONTEDESTINACAO").AsInteger = 0
                            ldbMovimentoCC.FieldByName("PODER_ORGAO").AsInteger = 0
                        End If

                        If Not ldbMovimentoCC.Executar() Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If

                        ' The second record repeats the row's own nature: "D" gives type 464 on
                        ' the debit movement, and anything else gives type 465 on the credit
                        ' movement. Together with the first record it offsets the original balance
                        ' and posts it again with the elements set by
                        ' AlimentaGravacaoCampoElemento.
                        ldbMovimentoCC.FieldByName("nrSequencia").AsInteger = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "D", lnrMovimentoCtaCtraPartida, lnrSequenciaCredito)
                        ldbMovimentoCC.FieldByName("idTipoValor").AsString = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "D", "D", "C")
                        ldbMovimentoCC.FieldByName("cdTipoMovimento").AsInteger = If(containerDadosRealizadoFinan.FieldByName("NatSaldo").AsString = "D", 464, 465)
                        AlimentaGravacaoCampoElemento(ldbMovimentoCC.Data, containerDadosRealizadoFinan.FieldByName("cdContaCorrenteTCE").AsInteger, ldbMovimentoCC.FieldByName("cdUnidadeGestora").AsInteger, MontarDataConsulta(parMesEncerramento))

                        If Not ldbMovimentoCC.Executar Then
                            objMovimento = Nothing
                            ldbMovimentoCC = Nothing
                            Return False
                        End If
                        ' Clears the record so the next row's load starts empty.
                        ldbMovimentoCC.Clear()
                    End If
                End If
                lBarraProgresso.Incrementa()
                containerDadosRealizadoFinan.MoveNext()
            End While

            objMovimento = Nothing
            ldbMovimentoCC = Nothing

            Return True
        Catch ex As System.Exception
            ' The exception goes to the shared handler; parMensagem is left as it was.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ' The progress bar is only created after validation succeeds, so early returns reach
            ' this line with it still Nothing.
            If Not lBarraProgresso Is Nothing Then lBarraProgresso.Finaliza()
        End Try
    End Function

    ''' <summary>
    ''' Each detail row names a field of parDados in dsCampoElementoComum and gives the content
    ''' expected there. The method returns True at the first field whose text differs from the
    ''' internal form of that content. It returns False when every field matches or when the detail
    ''' grid is empty.
    ''' </summary>
    Private Function ElementoDiferenteInformado(ByVal parDados As clsContainer, parDadosGridDetalhamento As clsGridData) As Boolean
        Dim contaDetalhamento As clsContainer = parDadosGridDetalhamento.Dados


        contaDetalhamento.MoveFirst()
        While Not contaDetalhamento.EOF
            If parDados.FieldByName(contaDetalhamento.FieldByName("dsCampoElementoComum").AsString).AsString <> RetornaValorInternoElemento(contaDetalhamento.FieldByName("idElementoComum").AsInteger, contaDetalhamento.FieldByName("Conteudo").Value) Then
                Return True
            End If

            contaDetalhamento.MoveNext()
        End While
        contaDetalhamento = Nothing

        Return False
    End Function

    ''' <summary>
    ''' For the application element, the displayed code is converted to its internal id. Every other
    ''' element is returned unchanged.
    ''' </summary>
    Private Function RetornaValorInternoElemento(parElemento As enumElementoComum, parValor As Object) As Object
        Select Case parElemento
            Case enumElementoComum.geAplicacao
                RetornaValorInternoElemento = fugRetornaidCdAplicacao(CInt(parValor), 0)
            Case Else
                RetornaValorInternoElemento = parValor
        End Select
    End Function

    ''' <summary>
    ''' Overwrites the source and application fields of the row with the class constants.
    ''' </summary>
    Private Sub AlteraCampoExibicaoRealizado(ByVal parDados As clsContainer)
        parDados.FieldByName("cdFonteRecurso").AsInteger = FonteRecurso
        parDados.FieldByName("cdCodigoAplicacao").AsInteger = CodigoAplicacao
    End Sub

    ''' <summary>
    ''' For conta corrente 1 the record gets the fixed source and converted application directly.
    ''' For any other conta corrente, the destination is looked up for that fixed pair on parData
    ''' and the power/organ is looked up for the UG. Source and application fields are left as they
    ''' are.
    ''' </summary>
    Private Sub AlimentaGravacaoCampoElemento(ByVal parDados As clsContainer, ByVal parcdContaCorrenteTCE As Integer, parcdUG As Integer, parData As Date)
        Dim lcdAplicacao As Integer

        If parcdContaCorrenteTCE = 1 Then
            lcdAplicacao = fugRetornaidCdAplicacao(CodigoAplicacao, glbExercicio)

            parDados.FieldByName("cdFonteRecurso").AsInteger = FonteRecurso
            parDados.FieldByName("cdAplicacao").AsInteger = lcdAplicacao
        Else
            lcdAplicacao = fugRetornaidCdAplicacao(CodigoAplicacao, glbExercicio)

            parDados.FieldByName("ID_FONTEDESTINACAO").AsInteger = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parData, FonteRecurso, lcdAplicacao)
            parDados.FieldByName("PODER_ORGAO").AsInteger = CacheCadastrosMSC.ObterPoderOrgao(parcdUG)
        End If
    End Sub


    ''' <summary>
    ''' A zero value returns True without touching the balance. Otherwise exactly one of vlDebito
    ''' and vlCredito receives the value and the other is 0, chosen by parAtualizaDebito.
    ''' </summary>
    Private Function AtualizaSaldoContaContabil(ByVal parAtualizaDebito As Boolean, _
                                                ByVal parCdUnidadeGestora As Short, _
                                                ByVal parContaContabil As Integer, _
                                                ByVal parvlMovimento As Decimal, _
                                                ByVal parDtMesMovimento As Short, _
                                                parData As Date) As Boolean


        If parvlMovimento = 0 Then Return True

        Dim objSaldoContaContab As New objSaldoContaContabil

        objSaldoContaContab.cdContaContabil = parContaContabil
        objSaldoContaContab.cdUnidadeGestora = parCdUnidadeGestora

        objSaldoContaContab.DescricaoLog = DESCRICAO_ROTINA
        objSaldoContaContab.dtMesMovimento = parDtMesMovimento

        objSaldoContaContab.vlDebito = If(parAtualizaDebito, parvlMovimento, 0)
        objSaldoContaContab.vlCredito = If(parAtualizaDebito, 0, parvlMovimento)

        If Not objSaldoContaContab.funAtualizaRegistro_SaldoContaContabil(False, parData, False, Nothing, Nothing, False, "", 1) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Indicators other than patrimonial ("P") and financial ("F") give Nothing, which is then
    ''' written as the field's value.
    ''' </summary>
    Private Function RetornaIdSuperavitFinanceiro(ByVal parIdIndicadorSuperavit As enumIndicadorSuperavitFinanceiro) As String

        Select Case parIdIndicadorSuperavit
            Case enumIndicadorSuperavitFinanceiro.enuIndicadorSuperavitFinanceiro_Patrimonial
                Return "P"
            Case enumIndicadorSuperavitFinanceiro.enuIndicadorSuperavitFinanceiro_Financeira
                Return "F"
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Updates the history complement for the UG and date with the routine's description. It
    ''' returns the number held by the object after the call; the call's own result is not checked.
    ''' </summary>
    Private Function RetornaComplementoHistorico(parUG As Short, parData As Date) As Integer
        Dim objCompl As New objComplementoHistorico
        objCompl.cdUnidadeGestora = parUG
        objCompl.dsComplHistorico = DESCRICAO_ROTINA

        objCompl.funAtualizaRegistro_ComplementoHistorico(parData)
        Return objCompl.nrComplHistorico
    End Function

    ''' <summary>
    ''' The DAO query does the filtering by parameters; this method only maps each DTO to a view
    ''' model, keeping the DAO's order. An empty DAO result gives an empty list.
    ''' </summary>
    Public Function ObterMovimentoAjuste(parCarregaAjusteRealizado As Boolean,
                                         parInUG As String,
                                         parMesEncerramento As enuMesesEncerramento,
                                         parDataBaseCPE As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of TransferenciaSaldosCorrentesSPViewModel) Implements ITransferenciaSaldosCorrentesSPServico.ObterMovimentoAjuste
        Dim lTransferenciasSaldosCorrentesSP As New System.Collections.Generic.List(Of TransferenciaSaldosCorrentesSPViewModel)
        Dim lTransferenciasSaldosCorrentesSPDTO As System.Collections.Generic.List(Of TransferenciaSaldosCorrentesSPDTO)

        lTransferenciasSaldosCorrentesSPDTO = TransferenciaSaldosCorrentesSPDAO.ObterMovimentoAjuste(parCarregaAjusteRealizado, parInUG, parMesEncerramento, parDataBaseCPE)

        For Each lTransferenciaSaldosCorrentesSPDTO As TransferenciaSaldosCorrentesSPDTO In lTransferenciasSaldosCorrentesSPDTO
            lTransferenciasSaldosCorrentesSP.Add(AutoMapper.Mapper.Map(Of TransferenciaSaldosCorrentesSPDTO, TransferenciaSaldosCorrentesSPViewModel)(lTransferenciaSaldosCorrentesSPDTO))
        Next

        Return lTransferenciasSaldosCorrentesSP
    End Function
End Class
