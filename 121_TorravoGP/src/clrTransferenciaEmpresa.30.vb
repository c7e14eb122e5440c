' Copies employee contracts from the current company database into a destination company database
' and guards cell navigation in the TrgCorr correspondence grid. TransfereGeral takes every
' contract; TransfereLotacao takes only contracts whose lotação code starts with one of the
' prefixes in glfLotacao. Both walk a forward-only list, reopen each full Funcionario row, run
' Consistencia, work out the destination matrícula, then log an occurrence or call GravaTabelas,
' undoing with ExcluiDestino and supRollback on error or cancel. Form-level glf fields carry the
' current source and destination keys into TransfereTabela, which stages one table's rows in a
' work table, rekeys them and inserts them at the destination.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Transfers every contract (or only active ones) keeping each contract's own filial and local,
    ''' then prints the occurrence, warning, statistics and total reports even when the loop was
    ''' cancelled.
    ''' </summary>
    Private Sub TransfereGeral()

        Dim WSSQL As String
        Dim rs As DAORecordset
        Dim WSRs002 As DAORecordset
        ' With a nonzero starting matrícula the destination number comes from this field and
        ' ApuraNovaMatricula; with zero it is recalculated from each contract below.
        glfCdMatriculaDestino = glfCdMatriculaInicial

        WSSQL = "SELECT DISTINCT " & vbCrLf &
            "            	Funcionario.CdFilial" & vbCrLf &
            "            	,Funcionario.cdLocal" & vbCrLf &
            "            	,CdMatricula" & vbCrLf &
            "            	,SqContrato" & vbCrLf &
            "            	,Pessoa.nmPessoa" & vbCrLf &
            "            	,Pessoa.cdPessoa" & vbCrLf &
            "            	,Pessoa.cdClone" & vbCrLf &
            "            	,Pessoa.nmPai" & vbCrLf &
            "            	,Pessoa.nmMae" & vbCrLf &
            "            	,Pessoa.dtNascimento" & vbCrLf &
            "            FROM Funcionario, Pessoa" & vbCrLf &
            "            WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"

        ' A checked suchkAtivos keeps only contracts with no rescission date; ordering by
        ' matrícula and contract makes the progress counter advance in key order.
        If suchkAtivos.Value = 1 Then
            WSSQL = WSSQL & " and dtRescisao is null "
        End If
        WSSQL = WSSQL & " ORDER BY CdMatricula, SqContrato"

        ' If the list cannot be opened the mouse pointer is restored and the method leaves before
        ' any report is printed.
        If Not supCreateRecordset(WSSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suForwardOnly, glbPlataforma, WSRs002) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
        ' RecordCount is read only for a non-empty list, so glfTotal4 keeps its previous value
        ' when nothing matches.
        If WSRs002.EOF = False Then
            glfTotal4 = WSRs002.RecordCount
        End If
        Do While WSRs002.EOF = False
            VB6Methods.DoEvents6()
            If supAmbienteDesktop() Then
                ' On the desktop, any pending window message for the form in the filtered range
                ' counts as a cancel request; the last argument 0 leaves that message in the
                ' queue.
                If modRotinas.PeekMessage(glfMsg0, Me.Form.hWnd, 256, 264, 0) > 0 Then
                    glfCancela = True
                End If
            End If
            If glfCancela = True Then
                ' Answering No clears the flag, and the current record is processed as if nothing
                ' happened.
                If supFMsgBox("Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                    cmdCancela.Visible = False
                    cmdCancela.Enabled = False
                    Exit Do
                Else
                    glfCancela = False
                End If
            End If
            ' A cancel raised elsewhere also sets glfCancela so the rollback test after
            ' GravaTabelas sees it.
            If glbRelatorioCancelado = True Then
                glfCancela = True
                cmdCancela.Visible = False
                cmdCancela.Enabled = False
                Exit Do
            End If
            ' These fields hold the source key; TransfereTabela reads them to select rows, and
            ' they are passed to the occurrence and transfer logs.
            glfCdMatricula = WSRs002("cdMatricula").Value
            glfSqContrato = WSRs002("sqContrato").Value
            glfProcesso = glfProcesso + 1
            pnlaviso1.Caption = String.Format("Processando {0} de {1} (Mat:{2} Con:{3})", glfProcesso, WSRs002.RecordCount, glfCdMatricula, glfSqContrato)
            pnlaviso1.Refresh()
            pnlAviso.Caption = "Inicializando..."
            pnlAviso.Refresh()

            ' The list query carries only a few columns, so the whole Funcionario row is reopened
            ' here and handed to Consistencia and GravaTabelas.
            WSSQL = "SELECT * FROM Funcionario WHERE CdMatricula = " & glfCdMatricula & " AND SqContrato = " & glfSqContrato
            If Not supCreateRecordset(WSSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suForwardOnly, glbPlataforma, rs) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            ' In a general transfer origin and destination filial and local are the same values
            ' from the source row.
            glfCdFilialOrigem = rs("cdFilial").Value
            glfCdLocalOrigem = rs("cdlocal").Value

            glfCdFilialDestino = rs("cdFilial").Value
            glfCdLocalDestino = rs("cdlocal").Value

            ' The outcome is read from glfIdTeveOcorrencia; when it is set the contract is
            ' skipped, but rs is still closed further down.
            Call Consistencia(rs)
            If Not glfIdTeveOcorrencia Then
                glfCdFilial = glfCdFilialDestino
                glfCdLocal = glfCdLocalDestino

                ' The check digit is rebuilt: the last character of the number text is dropped and
                ' a new digit is computed over the rest. For text "12345" the digit is computed
                ' over "1234"; if it came out as 7, the destination would be 12347.
                If glfCdMatriculaInicial = 0 Then
                    glfCdMatriculaDestino = rs("cdMatricula").Value

                    glbCdMatricula = VB6Methods.Str6(glfCdMatriculaDestino)
                    ' For this one registration number the digit comes from
                    ' supCalculaDigitoModulo11 over the rightmost five characters instead of the
                    ' configurable routines.
                    If glfNroInscricaoTalraTor = "76002641000147" Then
                        glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
                    Else
                        ' glfInModuloCalculoDigito = 10 selects modulo 10; any other value selects
                        ' modulo 11, both using the weights glfPesos and the remainder rule
                        ' glfInDVResto.
                        If glfInModuloCalculoDigito = 10 Then
                            glfDigito = CalculaDigitoModulo10(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                        Else
                            glfDigito = CalculaDigitoModulo11(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                        End If
                    End If
                    ' Val strips the text back to a number before the digit is appended as text,
                    ' and the result is converted back to a number on assignment.
                    glfCdMatriculaDestino = Val(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1)) & glfDigito
                End If

                glfSqContratoDestino = rs("sqContrato").Value

                ' A destination that already has this matrícula and contract is reported as an
                ' occurrence and nothing is written.
                If ProcuraFuncionarioDestino(glfCdMatriculaDestino, glfSqContratoDestino) = True Then
                    glfMsg = "Matrícula já cadastrada na empresa destino."
                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                Else
                    Call GravaTabelas(glfCdMatriculaDestino, WSRs002, rs)

                    ' An error during GravaTabelas or any kind of cancel removes the partly
                    ' written destination rows by the new keys and rolls back, and the contract is
                    ' not added to the transferred list.
                    If glfErroDuranteProcessoMatricula Or glbRelatorioCancelado Or glfAbandona Or glfCancela Then
                        Call ExcluiDestino(glfMatriculaNova, glfSqContratoDestino, glfCdPessoaDestino)
                        supRollback()
                    Else
                        If glbRelatorioCancelado OrElse glfAbandona Then Exit Do

                        ' Only when a starting matrícula was given is the next destination number
                        ' worked out after a successful write.
                        If glfCdMatriculaInicial > 0 Then
                            Call ApuraNovaMatricula()
                        End If

                        ' Records the transfer with both keys and both filial/local pairs for the
                        ' report.
                        Call CarregaTransferidos(glfCdMatricula, glfSqContrato, glfMatriculaNova, glfSqContratoDestino, glfCdFilialOrigem, glfCdLocalOrigem, glfCdFilialDestino, glfCdLocalDestino)
                    End If
                    If glbRelatorioCancelado OrElse glfAbandona Then Exit Do
                End If

            End If
            ' rs is closed on every iteration, whether the contract was transferred, skipped or
            ' rejected.
            rs.Close()
            WSRs002.MoveNext()
            ' Cancellation is checked again after advancing so a cancel raised while writing stops
            ' the loop.
            If glbRelatorioCancelado OrElse glfAbandona Then Exit Do
        Loop
        WSRs002.Close()

        Call ImprimeOcorrencia()
        Call ImprimeAdvertencia()
        Call ImprimeEstatistica()
        Call ImprimeTotal()
    End Sub

    ''' <summary>
    ''' Same per-contract flow as TransfereGeral, run once per non-blank entry of glfLotacao, with
    ''' the destination filial and local taken from that entry when given.
    ''' </summary>
    Private Sub TransfereLotacao()
        Dim WSSQL As String
        Dim rs As DAORecordset
        Dim WSRs002 As DAORecordset
        Dim WSIndice As Integer

        glfCdMatriculaDestino = glfCdMatriculaInicial

        ' The array is walked from index 1; entries whose campo1 is blank are skipped.
        For WSIndice = 1 To VB6ArrayMethods.UBound6(glfLotacao, 1)
            If Trim(glfLotacao(WSIndice).campo1) <> "" Then
                WSSQL = "Select DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdLocal, Funcionario.CdFilial, "
                WSSQL = WSSQL & " Lotacao.CdLotacao, Pessoa.nmPessoa, Pessoa.cdPessoa, Pessoa.cdClone, "
                WSSQL = WSSQL & " Pessoa.nmPai, Pessoa.nmMae, Pessoa.dtNascimento "
                WSSQL = WSSQL & " FROM Funcionario, Lotacao, Pessoa "
                WSSQL = WSSQL & " WHERE Lotacao.cdLocal = Funcionario.cdLocal"
                WSSQL = WSSQL & " AND  (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                ' Matches lotações of the main organograma whose code starts with the entry's code
                ' after supTiraMascara with glfX; double quotes in it are doubled so they stay
                ' inside the quoted literal.
                WSSQL = WSSQL & " AND  (Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                WSSQL = WSSQL & " and "
                WSSQL = WSSQL & " Lotacao.cdLotacao LIKE """ & Replace(supTiraMascara(glfLotacao(WSIndice).campo1, glfX), """", """""")
                WSSQL = WSSQL & "%"" "
                WSSQL = WSSQL & ") "
                If suchkAtivos.Value = 1 Then
                    WSSQL = WSSQL & " and dtRescisao is null "
                End If
                WSSQL = WSSQL & " order by CdMatricula, SqContrato "

                If Not supCreateRecordset(WSSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suForwardOnly, glbPlataforma, WSRs002) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                If WSRs002.EOF = False Then
                    ' glfTotal4 is overwritten for each entry, while glfProcesso is never reset,
                    ' so the first progress number counts across all entries and the second is
                    ' only this entry's count.
                    glfTotal4 = WSRs002.RecordCount
                End If
                Do While WSRs002.EOF = False
                    VB6Methods.DoEvents6()
                    If supAmbienteDesktop() Then
                        If modRotinas.PeekMessage(glfMsg0, Me.Form.hWnd, 256, 264, 0) > 0 Then
                            glfCancela = True
                        End If
                    End If
                    If glfCancela Then
                        If supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                            cmdCancela.Visible = False
                            cmdCancela.Enabled = False
                            Exit Do
                        Else
                            glfCancela = False
                        End If
                    End If
                    If glbRelatorioCancelado = True Then
                        glfCancela = True
                        cmdCancela.Visible = False
                        cmdCancela.Enabled = False
                        Exit Do
                    End If

                    glfCdMatricula = WSRs002("cdMatricula").Value
                    glfSqContrato = WSRs002("sqContrato").Value
                    glfCdFilialOrigem = WSRs002("cdFilial").Value
                    glfCdLocalOrigem = WSRs002("cdlocal").Value
                    glfProcesso = glfProcesso + 1
                    pnlaviso1.Caption = String.Format("Processando {0} de {1} Lot:{2} (Mat:{3} Con:{4})", glfProcesso, WSRs002.RecordCount, glfLotacao(WSIndice).campo1, glfCdMatricula, glfSqContrato)
                    pnlaviso1.Refresh()
                    pnlAviso.Caption = "Inicializando..."
                    pnlAviso.Refresh()
                    WSSQL = "SELECT * FROM Funcionario WHERE CdMatricula = " & glfCdMatricula & " AND SqContrato = " & glfSqContrato
                    If Not supCreateRecordset(WSSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suForwardOnly, glbPlataforma, rs) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

                    ' Keeps the matched lotação code in masked form for use after this point.
                    glfStrLotacao = supEditaMascara(WSRs002("cdLotacao").Value, glfMascara)

                    glfCdFilialOrigem = rs("cdFilial").Value
                    glfCdLocalOrigem = rs("cdlocal").Value

                    ' Val of a blank or non-numeric campo3 or campo5 gives 0, which falls back to
                    ' the origin value; for example an empty campo5 leaves the contract in its
                    ' current local.
                    glfCdFilialDestino = Val(glfLotacao(WSIndice).campo3)
                    glfCdLocalDestino = Val(glfLotacao(WSIndice).campo5)

                    If glfCdFilialDestino = 0 Then glfCdFilialDestino = glfCdFilialOrigem
                    If glfCdLocalDestino = 0 Then glfCdLocalDestino = glfCdLocalOrigem

                    Call Consistencia(rs)
                    If Not glfIdTeveOcorrencia Then
                        glfCdFilial = glfCdFilialDestino
                        glfCdLocal = glfCdLocalDestino

                        If glfCdMatriculaInicial = 0 Then
                            glfCdMatriculaDestino = rs("cdMatricula").Value

                            glbCdMatricula = VB6Methods.Str6(glfCdMatriculaDestino)
                            If glfNroInscricaoTalraTor = "76002641000147" Then
                                glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
                            Else
                                If glfInModuloCalculoDigito = 10 Then
                                    glfDigito = CalculaDigitoModulo10(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                                Else
                                    glfDigito = CalculaDigitoModulo11(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                                End If
                            End If
                            glfCdMatriculaDestino = Val(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1)) & glfDigito
                        End If

                        glfSqContratoDestino = rs("sqContrato").Value
                        If ProcuraFuncionarioDestino(glfCdMatriculaDestino, glfSqContratoDestino) = True Then
                            glfMsg = "Matrícula já cadastrada na empresa destino."
                            Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                        Else
                            Call GravaTabelas(glfCdMatriculaDestino, WSRs002, rs)

                            If glfErroDuranteProcessoMatricula Or glbRelatorioCancelado Or glfAbandona Or glfCancela Then
                                Call ExcluiDestino(glfMatriculaNova, glfSqContratoDestino, glfCdPessoaDestino)
                                supRollback()
                            Else
                                If glfCdMatriculaInicial > 0 Then
                                    Call ApuraNovaMatricula()
                                End If
                                Call CarregaTransferidos(glfCdMatricula, glfSqContrato, glfMatriculaNova, glfSqContratoDestino, glfCdFilialOrigem, glfCdLocalOrigem, glfCdFilialDestino, glfCdLocalDestino)
                            End If
                        End If

                    End If
                    rs.Close()
                    WSRs002.MoveNext()
                    ' A cancel raised inside the contract loop also ends the outer loop below, so
                    ' later lotação entries are not processed.
                    If glbRelatorioCancelado OrElse glfAbandona Then Exit Do
                Loop
                WSRs002.Close()
            End If
            If glbRelatorioCancelado OrElse glfAbandona Then Exit For
        Next
        Call ImprimeOcorrencia()
        Call ImprimeAdvertencia()
        Call ImprimeEstatistica()
        Call ImprimeTotal()
    End Sub

    ''' <summary>
    ''' Copies the rows of one table for the current contract to the destination under the new keys;
    ''' the True and False returned convert to -1 and 0 of Short.
    ''' </summary>
    Private Function TransfereTabela(PTabela As String) As Short

        Dim WSSQL As String
        Dim WSRs003 As DAORecordset

        ' Drops any work table left from an earlier run; the result is ignored because the table
        ' may not exist.
        Call supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.suExecute, glbPlataforma)
        pnlAviso.Caption = PTabela
        pnlAviso.Refresh()

        ' SELECT INTO creates the work table in the work database from the source rows of the
        ' current contract; it runs on the company connection because the source table lives
        ' there.
        WSSQL = String.Format("SELECT {0}.*
            INTO {1}.DBO.{2}
            FROM {3}
            WHERE cdMatricula = {4}
            	AND sqContrato = {5}", _
            PTabela, _
            NomeDatabaseGPWork, _
             glfNomeWork, _
             PTabela, _
             glfCdMatricula, _
             glfSqContrato)


        If Not supCreateRecordset(WSSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suExecute, glbPlataforma) Then Return False

        ' No WHERE clause is needed: the work table holds only this contract's rows, and all of
        ' them receive glfMatriculaNova and glfSqContratoDestino.
        WSSQL = String.Format("UPDATE {0}
            SET CdMatricula = {1}
            	,sqContrato = {2}", _
             glfNomeWork, _
             glfMatriculaNova, _
             glfSqContratoDestino)


        If Not supCreateRecordset(WSSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.suExecute, glbPlataforma) Then Return False

        WSSQL = "SELECT * FROM " & glfNomeWork
        If Not supCreateRecordset(WSSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.suForwardOnly, glbPlataforma, WSRs003) Then Return False

        Try

            ' The row count is logged to the summary only when the table has rows for this
            ' contract.
            If WSRs003.EOF = False Then
                glfMsg = "Registros na tabela " & PTabela & ": " & WSRs003.RecordCount
                Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

            End If

            ' Only with OptAtualizar set are rows written; otherwise the table is just counted.
            ' Existing destination rows with the new key are deleted first so the inserts do not
            ' duplicate them.
            If OptAtualizar.Value Then
                WSSQL = String.Format("DELETE
                    FROM {0}
                    WHERE CdMatricula = {1}
                    	AND sqContrato = {2}", _
                PTabela, _
                glfMatriculaNova, _
                glfSqContratoDestino)


                If Not supCreateRecordset(WSSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.suExecute, glbPlataforma) Then Return False


                ' Each staged row becomes one INSERT built by MontaInsert; the first failure
                ' returns False, leaving earlier inserts for the caller to roll back.
                Do While WSRs003.EOF = False

                    WSSQL = MontaInsert(WSRs003, PTabela)
                    If Not supCreateRecordset(WSSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.suExecute, glbPlataforma) Then Return False

                    WSRs003.MoveNext()

                Loop
            End If
        Finally
            ' Runs on every exit from the Try, including the early Return False paths, which
            ' however skip the final DROP and leave the work table for the next call's initial
            ' DROP.
            WSRs003.Close()
        End Try

        Call supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.suExecute, glbPlataforma)

        Return True

    End Function

    ''' <summary>
    ''' Delegates the cell change to supTGCellChange; any exception is routed to supTrataErro with
    ''' the current Err state.
    ''' </summary>
    Public Sub trgCorr_CellChange()

        Try
            supTGCellChange(TrgCorr)
        Catch E As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' For the table chosen in cboTabelas, columns 2 to 4 are blocked on a row whose campo1 is
    ''' empty by moving the cursor back to column 1. The row index is used directly as the index
    ''' into that table's array, and list indexes without a case impose no rule.
    ''' </summary>
    Public Sub TrgCorr_Click()

        Try
            Dim WSCol As Integer
            Select Case cboTabelas.ListIndex
                Case 1
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfEscalaCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 3
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfTempoCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 4
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfFaltaCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 5
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfFilialCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 6
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfFundoCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 7
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfHorarioCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 10
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfLocalCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 12
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfSindicatoCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 13
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfTipoFeriasCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 14
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfVinculoEmprCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
                Case 15
                    WSCol = TrgCorr.ColumnIndex
                    If WSCol >= 2 AndAlso WSCol <= 4 Then
                        If glfVerbaCorr(TrgCorr.RowIndex).campo1 = "" Then
                            TrgCorr.ColumnIndex = 1
                        End If
                    End If
            End Select

        Catch E As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
