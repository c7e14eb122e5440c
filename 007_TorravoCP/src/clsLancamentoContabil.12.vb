' Handles the funded-debt side of an accounting entry: it gathers installment data through a modal
' form, records an inscription movement, reverses a linked debt movement and checks whether any
' funded debt exists. The methods read the entry header in cDados and walk the account pairs in
' cDadosContasContabeis, so the current row of that container decides which debit and credit
' accounts are used. subChamaTelaDividaFundada collects one record per confirmed debt in
' glfDadosDivida. The saving methods each build a clsMovtoDivFundada, save it through a rules
' engine opened by fugInicializaEngrenagem and closed by sugFinalizaEngrenagem, then refresh the
' debt's movement date.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Aplicacao.Servicos

Partial Public Class clsLancamentoContabil

    ''' <summary>
    ''' Asks the user for installment data for each debit account tied to a funded debt, and appends
    ''' one record per confirmed account to glfDadosDivida.
    ''' </summary>
    Private Sub subChamaTelaDividaFundada()
        Dim codigoDivida As Integer
        ' Only functionalities 2, 3, 5, 7 and 9 go on to the account loop; 4, 6, 8 and any other
        ' value leave at once. For example, idFuncionalidade = 6 exits with nothing collected.
        Select Case cDados.FieldByName("idFuncionalidade").AsInteger
            Case 2, 3, 5, 7, 9
            Case 4, 6, 8
                Exit Sub
            Case Else
                Exit Sub
        End Select

        ' Rewinds the account pairs so every pair is checked, whatever row earlier code left
        ' current.
        cDadosContasContabeis.MoveFirst()
        Do While Not cDadosContasContabeis.EOF

            ' The lookup uses the debit account and passes True as the last argument. codigoDivida
            ' goes in as the second argument, and its value after a True result is what is stored
            ' with the record.
            If glfDividaFundada.funContaDaDivida(cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, codigoDivida, cDados.FieldByName("cdUnidadeGestora").AsInteger, True) Then
                Dim i As New frmNrParcelasDivida
                i.codigoDivida = codigoDivida
                ' The form is loaded before its fields are filled, so its DadosMovimento container
                ' exists when the copies below run.
                VB6Methods.Load6(i)
                i.Caption = "Parcelas do Movimento da Dívida Fundada"
                i.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
                i.DadosMovimento.FieldByName("cdFornecedor").AsInteger = cDados.FieldByName("cdFornecedor").AsInteger
                i.DadosMovimento.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
                i.DadosMovimento.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
                i.DadosMovimento.FieldByName("cdContraPartida").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger

                i.DadosMovimento.FieldByName("nrEmpenho").AsString = cDados.FieldByName("nrEmpenho").AsString
                i.DadosMovimento.FieldByName("dtAnoEmissao").AsInteger = cDados.FieldByName("dtAnoEmissao").AsInteger
                i.DadosMovimento.FieldByName("nrSequenciaSubEmpenho").AsInteger = cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                i.DadosMovimento.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlmovimento").AsCurrency
                i.DadosMovimento.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
                i.DadosMovimento.FieldByName("cdDespesa").AsInteger = cDados.FieldByName("cdDespesa").AsInteger
                i.DadosMovimento.FieldByName("cdDespesaSecundaria").AsInteger = cDados.FieldByName("cdDespesaSecundaria").AsInteger
                i.DadosMovimento.FieldByName("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger

                ' The funding-source field is copied only when the municipality's state is SC.
                If glbUFPrefeitura = "SC" Then
                    i.DadosMovimento.FieldByName("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
                End If

                i.Show(vbModal, Nothing)
                ' A Status of 0 after the modal form closes ends the whole routine, so any
                ' remaining account pairs are not offered.
                If i.Status = 0 Then
                    i = Nothing
                    Exit Sub
                End If

                ' The layout of glfDadosDivida is built only on first use: the form container's
                ' fields plus two numeric fields for the debt code and the installment count.
                ' Later records reuse that layout.
                If glfDadosDivida.FieldCount = 0 Then
                    glfDadosDivida.LoadFieldsFromContainer(i.DadosMovimento)
                    glfDadosDivida.AddField("cdDividaFundada", enuContainerDataType.conNumeric)
                    glfDadosDivida.AddField("nrParcelas", enuContainerDataType.conNumeric)

                End If

                ' Inserts a new row before filling it, so each confirmed account adds its own
                ' record and none is overwritten.
                glfDadosDivida.Insert()
                glfDadosDivida.LoadRecordFromContainer(i.DadosMovimento)
                glfDadosDivida.FieldByName("cdDividaFundada").AsInteger = codigoDivida
                glfDadosDivida.FieldByName("nrParcelas").AsInteger = i.nrParcelas

                i = Nothing

            End If
            cDadosContasContabeis.MoveNext()
        Loop

    End Sub


    ''' <summary>
    ''' Records an inscription for each credit account that maps to a funded debt (lookup flag
    ''' False). It returns False as soon as one save fails and True when the loop ends. If several
    ''' pairs match, cdDividaFundada in cDados keeps the last code saved.
    ''' </summary>
    Private Function funGravaInscricaoDividaFundada(ByRef parMsg As String) As Boolean
        Dim cdDividaFundada As Integer
        cDadosContasContabeis.MoveFirst()
        Do While Not cDadosContasContabeis.EOF
            If glfDividaFundada.funContaDaDivida(cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger, cdDividaFundada, cDados.FieldByName("cdUnidadeGestora").AsInteger, False) Then
                ' funGravaInscricao reads the debit and credit accounts from the current row of
                ' cDadosContasContabeis, so it must be called while the loop is still on the
                ' matching row.
                If Not funGravaInscricao(cdDividaFundada, parMsg) Then
                    Exit Function
                Else
                    cDados.FieldByName("cdDividaFundada").AsInteger = cdDividaFundada
                End If
            End If
            cDadosContasContabeis.MoveNext()
        Loop
        funGravaInscricaoDividaFundada = True

    End Function

    ''' <summary>
    ''' Builds and saves one inscription movement for the given debt, using cDados and the current
    ''' account pair. It returns True on success. If Grava returns False, control falls through into
    ''' the ErrorHandler block, so a failed save and a runtime error both end with the engine
    ''' finalized, the cancel text appended to parMsgErro and a False result.
    ''' </summary>
    Private Function funGravaInscricao(ByVal parCodDivida As Integer, ByRef parMsgErro As String) As Boolean
        Dim cMovtoDivFundada As clsMovtoDivFundada
        ' This local variable hides the class-level glfDividaFundada, so loading the debt here
        ' leaves the member unchanged.
        Dim glfDividaFundada As clsCadDividaFundada
        Dim motor As clsMotorRegras

        cMovtoDivFundada = New clsMovtoDivFundada
        glfDividaFundada = New clsCadDividaFundada
        On Error GoTo ErrorHandler
        glfDividaFundada.carregaDivida(parCodDivida, cDados.FieldByName("cdUnidadeGestora").AsInteger, "", #12/30/1899#)
        cMovtoDivFundada.DadosDivida.LoadFromContainer(glfDividaFundada.Dados, "", False)

        cMovtoDivFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        cMovtoDivFundada.DadosMovimento.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        cMovtoDivFundada.DadosMovimento.FieldByName("cdContaContabil").AsInteger = cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger
        cMovtoDivFundada.DadosMovimento.FieldByName("cdContraPartida").AsInteger = cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger
        cMovtoDivFundada.DadosMovimento.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlmovimento").AsCurrency

        cMovtoDivFundada.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.ddFundadaInscricao
        cMovtoDivFundada.DadosMovimento.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger
        ' The supplier on the movement comes from the debt's creditor, not from the entry header.
        cMovtoDivFundada.DadosMovimento.FieldByName("cdFornecedor").AsInteger = glfDividaFundada.Dados.FieldByName("cdCredor").AsInteger
        cMovtoDivFundada.DadosMovimento.FieldByName("cdReceita").AsInteger = cDados.FieldByName("cdReceita").AsInteger

        ' The system and standard history codes reuse the movement type value.
        cMovtoDivFundada.DadosMovimento.FieldByName("cdHistoricoSistema").AsInteger = enuTipoMovimento.ddFundadaInscricao
        cMovtoDivFundada.DadosMovimento.FieldByName("cdHistoricoPadrao").AsInteger = enuTipoMovimento.ddFundadaInscricao

        cMovtoDivFundada.DadosMovimentoDivida.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger

        ' Both installment counts are set to zero for an inscription movement.
        cMovtoDivFundada.DadosMovimentoDivida.FieldByName("nrParcelas").AsInteger = 0
        cMovtoDivFundada.DadosMovimentoDivida.FieldByName("nrParcelasRefinanciamento").AsInteger = 0

        motor = fugInicializaEngrenagem(True)

        If cMovtoDivFundada.Grava(parMsgErro, motor) Then

            funAtualizaDataMovimentoDivida(cMovtoDivFundada.DadosMovimento.FieldByName("dtmovimento").AsDate)

            cMovtoDivFundada = Nothing
            glfDividaFundada = Nothing

            sugFinalizaEngrenagem(motor)
            Return True
        End If
ErrorHandler:
        sugFinalizaEngrenagem(motor)
        cMovtoDivFundada = Nothing
        glfDividaFundada = Nothing
        parMsgErro &= ";Não foi possível gravar a movimentação da Dívida Fundada.Processo Cancelado."
    End Function
    ''' <summary>
    ''' Finds an active (idEstorno = 0) funded-debt movement of the passive-recognised, recognition
    ''' or inscription type whose Movimento row carries the given system sequence. It returns the
    ''' first match's sequence and debt code through the ByRef parameters. An empty result leaves
    ''' them untouched and returns False.
    ''' </summary>
    Private Function funExisteDividaVinculada(ByVal parSequenciaEstorno As Integer, ByVal parCdUG As Integer, ByRef parSequenciaEstornoDivida As Integer, ByRef parcdDivida As Integer) As Boolean
        Dim sSql As String

        sSql = "SELECT M1.nrSequencia, m1.cdDividaFundada "
        sSql &= "  FROM MovimentoDividaFundada M1,Movimento M2"
        sSql &= " WHERE M1.cdUnidadeGestora = " & parCdUG
        sSql &= "   AND M1.nrSequencia = M2.nrSequencia "
        sSql &= "   AND M1.cdUnidadeGestora = M2.cdUnidadeGestora "
        sSql &= "   AND M2.nrSequenciaSistema = " & parSequenciaEstorno
        sSql &= "   AND M2.cdTipoMovimento in( " & enuTipoMovimento.ddFundadaPassivoReconhecido & "," & enuTipoMovimento.ddFundadaReconhecimento & "," & enuTipoMovimento.ddFundadaInscricao & ")"
        sSql &= "   AND M2.idEstorno = 0"

        Dim rstTemp As DAORecordset
        If (Not supCreateRecordset(sSql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Somente_leitura, TipoCursor.Cursor_cliente, rstTemp)) = 0 Then

            With rstTemp

                If .EOF Then
                    Call .Close()
                    Exit Function
                End If


                parSequenciaEstornoDivida = !nrSequencia.Value
                parcdDivida = !cdDividaFundada.Value

                Call .Close()

            End With
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reverses the debt movement linked to the entry being reversed. parSequenciaEstorno is that
    ''' entry's nrSequencia. The method returns True when there is nothing to reverse or the
    ''' reversal saves, and False with parMsgErro extended when it fails.
    ''' </summary>
    Private Function funEstornaDivida(ByVal parSequenciaEstorno As Integer, ByRef parMsgErro As String) As Boolean
        Dim cContainer As clsContainer
        Dim sequenciaEstorno As Integer
        Dim sequenciaEstornoDividaFundada As Integer
        Dim cddividafundada As Integer
        Dim cDadosMovimento As clsMovtoDivFundada
        Dim glfDividaFundada As clsCadDividaFundada

        Dim motor As clsMotorRegras


        cContainer = New clsContainer

        CarregaSQL_Mvto("Select nrSequenciaSistema from Movimento where nrSequencia = " & parSequenciaEstorno & " and cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger, cContainer, False)
        sequenciaEstorno = cContainer.FieldByName("nrSequenciaSistema").AsInteger

        ' A zero system sequence (also what is read when no row matches) means no linked debt
        ' movement can exist, so the call counts as success.
        If sequenciaEstorno = 0 Then
            Return True
        End If

        If Not funExisteDividaVinculada(sequenciaEstorno, cDados.FieldByName("cdUnidadeGestora").AsInteger, sequenciaEstornoDividaFundada, cddividafundada) Then
            Return True
        End If

        cDadosMovimento = New clsMovtoDivFundada
        glfDividaFundada = New clsCadDividaFundada

        CarregaSQL_Mvto(" Select mov.* from Movimento mov " & _
                        " Where mov.nrSequenciaSistema = " & sequenciaEstorno & _
                        " and mov.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                        " and mov.cdTipoMovimento in( " & enuTipoMovimento.ddFundadaPassivoReconhecido & "," & enuTipoMovimento.ddFundadaInscricao & "," & enuTipoMovimento.ddFundadaReconhecimento & ")", cDadosMovimento.DadosMovimento, False)

        ' The reversal uses the amount of the current entry, not the amount of the original
        ' movement.
        cDadosMovimento.DadosMovimento.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency


        CarregaSQL_Mvto("Select * from MovimentoDividaFundada" & _
                        " where nrSequencia = " & cDadosMovimento.DadosMovimento.FieldByName("nrSequencia").AsInteger & _
                        " and cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                        " and cdDividaFundada = " & cddividafundada, cDadosMovimento.DadosMovimentoDivida, False)

        ' sequenciaEstorno now holds the original debt movement's own nrSequencia. It is written
        ' into nrSequenciaSistema below, which links the reversal to that movement.
        sequenciaEstorno = cDadosMovimento.DadosMovimento.FieldByName("nrSequencia").AsInteger

        On Error GoTo ErrorHandler
        glfDividaFundada.carregaDivida(cddividafundada, cDados.FieldByName("cdUnidadeGestora").AsInteger, "", #12/30/1899#)
        cDadosMovimento.DadosDivida.LoadFromContainer(glfDividaFundada.Dados, "", False)

        ' The original's sequence number is cleared so it is not carried into the new reversal
        ' movement.
        cDadosMovimento.DadosMovimento.FieldByName("nrSequencia").AsInteger = 0
        cDadosMovimento.DadosMovimento.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate

        Dim idHist As enuTipoMovimento

        ' Each type maps to its reversal type. Because the query admits only three types, the Else
        ' branch covers recognition.
        If cDadosMovimento.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.ddFundadaPassivoReconhecido Then
            idHist = enuTipoMovimento.ddFundadaPassivoReconhecidoEstorno
        ElseIf cDadosMovimento.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.ddFundadaInscricao Then
            idHist = enuTipoMovimento.ddFundadaInscricaoEstorno
        Else
            idHist = enuTipoMovimento.ddFundadaReconhecimentoEstorno
        End If

        cDadosMovimento.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = idHist
        cDadosMovimento.DadosMovimento.FieldByName("nrSequenciaSistema").AsInteger = sequenciaEstorno

        cDadosMovimento.DadosMovimento.FieldByName("cdHistoricoSistema").AsInteger = idHist
        cDadosMovimento.DadosMovimento.FieldByName("cdHistoricoPadrao").AsInteger = idHist

        motor = fugInicializaEngrenagem(True)

        If cDadosMovimento.Grava(parMsgErro, motor) Then

            funAtualizaDataMovimentoDivida(cDadosMovimento.DadosMovimento.FieldByName("dtmovimento").AsDate)

            ' After a successful save, copies the locally loaded debt data into the class-level
            ' debt object's container.
            Me.glfDividaFundada.Dados.LoadFromContainer(glfDividaFundada.Dados, "", False)

            cDadosMovimento = Nothing
            glfDividaFundada = Nothing

            sugFinalizaEngrenagem(motor)
            Return True
        End If
ErrorHandler:
        sugFinalizaEngrenagem(motor)
        cDadosMovimento = Nothing
        glfDividaFundada = Nothing
        parMsgErro &= ";Não foi possível gravar a movimentação da Dívida Fundada.Processo Cancelado."
    End Function

    ''' <summary>
    ''' Returns True when the DATAVIEW_DIVIDA_FUNDADA view holds at least one row. It stays False
    ''' when the count is zero or the recordset branch is not taken.
    ''' </summary>
    Private Function funPossuiDividaFundada() As Boolean

        Dim sSql As String

        sSql = "SELECT COUNT(*) Quantidade FROM DATAVIEW_DIVIDA_FUNDADA "

        Dim rstTemp As DAORecordset

        funPossuiDividaFundada = False

        If (Not supCreateRecordset(sSql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Somente_leitura, TipoCursor.Cursor_cliente, rstTemp)) = 0 Then

            With rstTemp

                funPossuiDividaFundada = (!quantidade.Value > 0)
                Call .Close()

            End With

        End If

    End Function


End Class
