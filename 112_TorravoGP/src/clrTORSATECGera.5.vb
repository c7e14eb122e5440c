' Writes a fixed-layout text export of staff, position and pay data for one management unit: a
' header record, per-unit and per-position records, per-employee records, and a trailer that
' carries the record count. GeraArquivo runs one large employee query ordered by position and CPF
' and collects the distinct positions from it. It then loops over each budget unit of the chosen
' management unit and, for each position, rescans the employee rows whose lotação code starts with
' the unit's code. The record writers are called with few or no arguments while snpProcesso and
' snpWk sit on the current rows, and the file number, LocTotalReg and locDtControle are
' class-level fields that those writers can also reach. When the selection needs it, a temporary
' work table stands in for Funcionario and is dropped at the end.
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.modComum
Imports GP.modGPLIB
Imports GP.TipoGP
Imports SUControls.clsFormulario
Imports GP.modGPGT
Imports GP.gpConstantes
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrTORSATECGera
    Inherits SULibrary.SUControlador

#Region "Gera Arquivo"
    ''' <summary>
    ''' Returns -1 only after the trailer is written and the file is closed; it returns 0 if the
    ''' file cannot be opened, no employee is selected, a query fails, or the transfer-history query
    ''' fails partway through.
    ''' </summary>
    Private Function GeraArquivo() As Short

        ' Starts at 0, so the first budget-unit row always differs from it and writes register 10.
        Dim locUGAnterior As Integer
        Dim locMatricula As Integer
        ' These key fields, together with locMatricula, hold the last employee row written, so the
        ' next row can be checked as a repeat of the same employee.
        Dim locSqContrato As Short
        Dim locCPF As String = ""
        Dim locDtAdmissao As String = ""
        ' Has two uses: it tracks the last position seen while the position list is built, and
        ' later it holds the current employee's position for the repeat check.
        Dim locCdCargo As Short
        Dim locDtNascimento As String = ""
        Dim locErro As Short
        Dim locCdLotacao As String = ""
        ' Holds the distinct positions in query order, starting at index 1; index 0 is only a
        ' placeholder from the ReDim.
        Dim locArrayCargo() As Short
        Dim locintIndice As Short
        Dim locClass As New clsQuadroVagas

        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Gerando Movimentação."
        End If

        locErro = 0
        ' An empty name falls back to the default file name.
        If Me.LocTxtNomeArq = "" Then
            Me.LocTxtNomeArq = "Massa.txt"
        End If
        ' AbreArquivo returns -1 on failure; the whole body is then skipped and the function
        ' returns 0.
        locNroArquivo = AbreArquivo(Me.LocTxtNomeArq)

        If locNroArquivo <> -1 Then
            Me.LocTotalReg = 0
            locUGAnterior = 0
            Me.LocSeqFuncionario = 0
            ' The header record must be written first, before any unit or employee records.
            Call GeraRegistro00()

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
            End If
            locTabelaWork = "Funcionario"
            ' A work table is needed when the end date is in a different month from glbDtRef, or
            ' when cession or function data is requested.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name is "Work" plus Timer6 formatted to six digits; for example, a value of
                ' 5230 gives Work005230.
                locTabelaWork = "Work" & Format6(Timer6(), "000000")
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "         SELECT "
            glbSQL = glbSQL & " Funcionario.inSituacaoFuncional, P.cdpessoa AS pessoa,"
            glbSQL = glbSQL & "       L.cdOrganograma, L.CdLotacao, L.NrNivel, "
            glbSQL = glbSQL & "       FF.cdMatricula, FF.Sqcontrato, FF.cdCargo, P.nrCPF, P.NmPessoa, P.tpSexo,"
            glbSQL = glbSQL & "       P.DtNascimento, Funcionario.dtAdmissao, Funcionario.dtRescisao, P.nrPis,"
            glbSQL = glbSQL & "       CASE WHEN NOT Funcionario.DTCALCRESCISAO IS NULL THEN Funcionario.DTCALCRESCISAO "
            ' Uses the stored calculation-rescission date if there is one. Otherwise, for a
            ' reinstated contract, it uses the latest competence of calculation types 1 or 2 up to
            ' dtAte; in every other case it returns NULL.
            glbSQL = glbSQL & "            WHEN EXISTS (SELECT dtReintegracao FROM FUNCIONARIO F WHERE F.cdMatricula = FF.cdMatricula AND F.sqContrato = FF.sqContrato AND NOT F.dtReintegracao IS NULL) THEN (select Max(dtCompetencia) FROM FichaFinanceira F3 Where F3.cdMatricula = FF.cdMatricula AND F3.sqContrato = FF.sqContrato AND F3.tpCalculo in (1, 2) and dtCompetencia <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "
            glbSQL = glbSQL & "            ELSE NULL "
            glbSQL = glbSQL & "       END AS dtCalcRescisao,"
            glbSQL = glbSQL & "       Funcionario.cdSituacaoContrato,"
            glbSQL = glbSQL & "       L.cdOrganograma , L.cdLotacao, L.nrNivel, "
            glbSQL = glbSQL & " MIN(FFN.dtPagamento) DtMin, "
            glbSQL = glbSQL & " MAX(FFN.dtPagamento) DtMax "
            glbSQL = glbSQL & " , C.DsCargo, C.TpCargo, C.NrLeiCargo, C.DtLeiCargo, TCTC.cdTpCargoTC "
            ' Appends the budgeted-vacancy column(s) for the row's position as of dtAte, as built
            ' by clsQuadroVagas.
            glbSQL = glbSQL & locClass.RetornaSqlQuantidadeVagasOrcadas(dadosSelecaoFuncionario.dtAte, "FF.cdcargo")
            glbSQL = glbSQL & " , coalesce(TCPACADASTRO.INFUNDEF,0) as INFUNDEF, TORSATECSituacaoFuncionalTC.cdSituacaoFuncional, TORSATECTipoCargo.nrProcesso,  "
            ' Returns the first daily-allowance payment in the period, if any; a date here later
            ' triggers register 42 for the employee.
            glbSQL = glbSQL & " (Select top 1 dtPagamento from TORSATECMovimentoDiaria "
            glbSQL = glbSQL & " where TORSATECMovimentoDiaria.cdMatricula = FF.cdMatricula"
            glbSQL = glbSQL & " and   TORSATECMovimentoDiaria.sqcontrato = FF.Sqcontrato"
            glbSQL = glbSQL & " and TORSATECMovimentoDiaria.dtPagamento between #" & Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY") & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "MM/dd/YYYY") & "#"
            glbSQL = glbSQL & " ) as dtPagamentoDiaria, "
            ' Returns an external transfer in dtDe's year (to another company, type E, service L).
            ' A non-null value makes the per-employee transfer-history check below run.
            glbSQL = glbSQL & " (SELECT top 1 DtTransferencia"
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = FF.cdMatricula"
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = FF.Sqcontrato"
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(dadosSelecaoFuncionario.dtDe)
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
            glbSQL = glbSQL & " ) as DtTransferencia "

            ' FichaFinanceira (FFN) is joined only to get the MIN/MAX payment dates; an employee
            ' with no verba 1013 entry paid in the period drops out of the result.
            glbSQL = glbSQL & "  FROM Funcionario , Pessoa P, Lotacao L, FichaFinanceira FFN, FichaFinanceiraHeader FF "
            glbSQL = glbSQL & " left join TCPACADASTRO on ( FF.CDMATRICULA = TCPACADASTRO.CDMATRICULA"
            glbSQL = glbSQL & " AND FF.SQCONTRATO = TCPACADASTRO.SQCONTRATO )"
            glbSQL = glbSQL & "  , Cargo C, TORSATECTipoCargoTC TCTC, TORSATECSituacaoFuncionalTC , TORSATECTipoCargo "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = P.CdPessoa)"
            glbSQL = glbSQL & "   AND Funcionario.cdmatricula = FF.cdMatricula AND FUNCIONARIO.SqContrato = FF.sqContrato "
            glbSQL = glbSQL & "   AND (FF.dtCompetencia = FFN.dtCompetencia)"
            glbSQL = glbSQL & "   AND FFN.cdmatricula = FF.cdMatricula AND FFN.SqContrato = FF.sqContrato "
            glbSQL = glbSQL & "   AND (FFN.dtPagamento between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "   AND FFN.cdVerba = 1013"
            glbSQL = glbSQL & "   AND (FF.CdLocalTrabalho = L.cdLocal) "
            glbSQL = glbSQL & "   AND L.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & "   AND L.cdlocal > 0"
            ' Keeps only the header with the highest TpRegistro for each competence, so a contract
            ' is not counted once per header type.
            glbSQL = glbSQL & "   AND FF.TpRegistro = (SELECT Max(TPREGISTRO) as tpregistro from fichafinanceiraheader F1"
            glbSQL = glbSQL & "                        where   f1.dtcompetencia =  ff.dtcompetencia "
            glbSQL = glbSQL & "                        and f1.cdmatricula = ff.cdmatricula and f1.sqcontrato = ff.sqcontrato )"

            glbSQL = glbSQL & "  and C.cdCargo = ff.cdcargo "
            glbSQL = glbSQL & "  AND C.TPCARGO = TCTC.CDTPCARGO"
            glbSQL = glbSQL & "  AND Funcionario.cdSituacaoContrato = TORSATECSituacaoFuncionalTC.cdSituacaoContrato "
            glbSQL = glbSQL & "  AND TORSATECTipoCargo.cdTpCargo = TCTC.cdTpCargoTC "

            ' The flag is on only while funSQLSelecao builds its filter, then reset so later users
            ' of the shared selection record see the normal setting.
            dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = True
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            dadosSelecaoFuncionario.inConsideraLotacaoTodoPeriodo = False

            glbSQL = glbSQL & "GROUP BY Funcionario.inSituacaoFuncional, P.cdpessoa,"
            glbSQL = glbSQL & "      FF.cdMatricula, FF.Sqcontrato, FF.cdCargo, P.nrCPF, P.NmPessoa, P.tpSexo,"
            glbSQL = glbSQL & "      P.DtNascimento, Funcionario.dtAdmissao, Funcionario.dtRescisao, P.nrPis,"
            glbSQL = glbSQL & "      Funcionario.dtCalcRescisao, Funcionario.cdSituacaoContrato,"
            glbSQL = glbSQL & "       L.cdOrganograma , L.cdLotacao, L.nrNivel"
            glbSQL = glbSQL & "     , C.DSCARGO,"
            glbSQL = glbSQL & "     C.TPCARGO,"
            glbSQL = glbSQL & "     C.NRLEICARGO,"
            glbSQL = glbSQL & "     C.DTLEICARGO,"
            glbSQL = glbSQL & "     TCTC.CDTPCARGOTC,"
            glbSQL = glbSQL & "     TORSATECCadastro.inFundef, TORSATECSituacaoFuncionalTC.cdSituacaoFuncional, TORSATECTipoCargo.nrProcesso  "

            ' Ordering by position first lets the position list be built from consecutive rows.
            ' Ordering by CPF, registration and contract puts repeated rows of one employee next
            ' to each other, which the lookahead after register 41_43 relies on.
            glbSQL = glbSQL & " ORDER BY FF.cdcargo, P.nrcpf, FF.cdmatricula, FF.Sqcontrato "

            ' When a work table was created, the statement is passed through
            ' subTabWorkFuncionarioSubstituicao with that table's name.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpProcesso) Then
                glbParametro1 = ""
                ' With no rows, the file is closed without a trailer, and the message is also left
                ' in glbParametro1 for callers that do not show a message box.
                If snpProcesso.EOF Then
                    FileClose6(locNroArquivo)
                    Call supFMsgBox("Não foram Selecionados Funcionários para Geração", vbExclamation, 0)
                    glbParametro1 = "Não foram Selecionados Funcionários para Geração"
                    snpProcesso.Close()
                    locClass = Nothing
                Else
                    ReDim locArrayCargo(0)
                    ' Because rows arrive ordered by position, a change of cdCargo marks a new
                    ' distinct position, which is appended at the next index.
                    While Not snpProcesso.EOF()
                        If locCdCargo <> snpProcesso("cdCargo").Value Then 'Preecher cargos do relatório de transferência externa, no rodapé
                            locCdCargo = snpProcesso("cdCargo").Value
                            ReDim Preserve locArrayCargo(UBound6(locArrayCargo, 1) + 1)
                            locArrayCargo(UBound6(locArrayCargo, 1)) = snpProcesso("cdCargo").Value
                        End If
                        snpProcesso.MoveNext()
                    End While

                    glbSQL = "Select TORSATECUnidadeOrcamentaria.*, lotacao.nmLotacao, TORSATECUnidadeGestora.dsUG  , TORSATECUnidadeGestora.NrInscricaoUG  , TORSATECUnidadeGestora.cdTipoUG , TORSATECUnidadeGestora.cdTCMOrgao as TCPAcdTCMOrgao "
                    glbSQL = glbSQL & " from TORSATECUnidadeOrcamentaria,lotacao, TORSATECUnidadeGestora "
                    glbSQL = glbSQL & " WHERE torsatecUnidadeOrcamentaria.cdlotacao = lotacao.cdlotacao"
                    glbSQL = glbSQL & " AND TORSATECUnidadeGestora.cdUg = TORSATECUnidadeOrcamentaria.cdug "
                    glbSQL = glbSQL & " and cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    ' Val turns the mask text into a number, so every row returned belongs to that
                    ' single unit code.
                    glbSQL = glbSQL & " AND TORSATECUnidadeGestora.cdUg = " & Val(Me.mskCdUG.Text)
                    glbSQL = glbSQL & " ORDER BY cdug"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWk) Then
                        While Not snpWk.EOF()
                            If locUGAnterior <> snpWk("cdUG").Value Then
                                Call GeraRegistro10()
                                locUGAnterior = snpWk("cdUG").Value
                            End If

                            ' Register 20 is written for every budget-unit row, before the lotação
                            ' filter, so units filtered out below still get a 20 record.
                            GeraRegistro20()

                            ' With filter option "O", a unit is processed only if its lotação
                            ' appears in SelecaoLotacao, which is searched from index 1.
                            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                                Dim locAchou As Boolean
                                locAchou = False
                                For locintIndice = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                                    If snpWk("cdLotacao").Value = dadosSelecaoFuncionario.SelecaoLotacao(locintIndice) Then
                                        locAchou = True
                                        Exit For
                                    End If
                                Next

                                If Not locAchou Then
                                    GoTo VerProximoCNPJPA
                                End If
                            End If

                            ' Jumps into the position loop at its test, so a position list with
                            ' only the placeholder writes nothing for the unit.
                            locintIndice = 1
                            GoTo VerificaCargo

ProximoCargo:
                            ' The employee recordset is rewound for every position of every unit,
                            ' so the work grows with positions times rows.
                            snpProcesso.MoveFirst()
                            ' Reset so register 30 is written at most once per unit and position
                            ' pair, and only when at least one employee matches.
                            locGeraRegistro30 = 0

                            While Not snpProcesso.EOF()

                                ' Cancellation only ends the employee scan; the remaining
                                ' positions still rescan, end at once, and still call
                                ' GeraRegistro42OutrosLocais.
                                If locCancela <> 0 Then Exit While

                                ' This is a prefix match on lotação: unit "0102" matches employees
                                ' in "0102" and "010203" but not "0103". Trim affects only the
                                ' length taken.
                                If (Mid(snpProcesso("cdLotacao").Value, 1, Len6(Trim(snpWk("cdLotacao").Value))) = snpWk("cdLotacao").Value) And (locArrayCargo(locintIndice) = snpProcesso("cdCargo").Value) Then

                                    If locGeraRegistro30 <> -1 Then
                                        Call GeraRegistro30()
                                        locGeraRegistro30 = -1
                                    End If

                                    DoEvents6()

                                    If supAmbienteDesktop() Then
                                        pnlAviso.Caption = "Aguarde...Gerando Movimentação " & Me.LocTotalReg
                                    End If

                                    ' Each level lets the row through if that functional situation
                                    ' is selected (-1) or if the row has a different situation.
                                    ' For example, an employee in situation 3 is skipped when
                                    ' inSituacaoFuncional(3) is 0.
                                    If dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1 Or Not (snpProcesso("inSituacaoFuncional").Value = 1) Then
                                        If dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1 Or Not (snpProcesso("inSituacaoFuncional").Value = 2) Then
                                            If dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1 Or Not (snpProcesso("inSituacaoFuncional").Value = 3) Then
                                                If dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1 Or Not (snpProcesso("inSituacaoFuncional").Value = 4) Then

                                                    ' Both dates are formatted as yyyy/mm/dd, so
                                                    ' comparing the strings gives chronological order.
                                                    If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then

                                                        If IsDate6(snpProcesso("DtTransferencia").Value) Then
                                                            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                                                            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
                                                            LocInTransfer = ""

                                                            glbSQL = "SELECT  DtTransferencia, inTransferencia "
                                                            glbSQL = glbSQL & " FROM HistoricoLotacao "
                                                            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                                                            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
                                                            ' Repeats the conditions of the DtTransferencia
                                                            ' subquery but returns every matching row with its
                                                            ' inTransferencia flag, so each one can be judged.
                                                            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                                                            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                                                            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
                                                            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""

                                                            ' A failed query ends the function at once,
                                                            ' returning 0.
                                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) Then GoTo ConfirmaProcessamneto
                                                            While Not glbSnapShot.EOF()
                                                                If glbSnapShot("inTransferencia").Value = "D" Then
                                                                    ' With the query fixed to dtDe's year, this skips
                                                                    ' the employee when a "D" transfer falls after the
                                                                    ' start month. For a period of months 3 to 5, a
                                                                    ' transfer in month 4 skips the employee, while one
                                                                    ' in month 3 goes on to the next test.
                                                                    If ((Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio))) And ((Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio))) Or (Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio))))) Or (Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim))) Then
                                                                        GoTo ProximoFuncionario
                                                                    End If

                                                                    ' A "D" transfer at or before the end month moves on
                                                                    ' to the next history row; any other "D" transfer
                                                                    ' skips the employee.
                                                                    If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim))) Or (Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim))) Then
                                                                        GoTo ProximoTR
                                                                    End If
                                                                    GoTo ProximoFuncionario
                                                                End If

                                                                If (glbSnapShot("inTransferencia").Value = "O") Then
                                                                    ' An "O" transfer later than the start month skips
                                                                    ' the employee. For a period of months 3 to 5, month
                                                                    ' 4 is skipped and month 2 goes on to the end-month
                                                                    ' test.
                                                                    If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) And ((Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value))) Or (Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                                                        GoTo ProximoFuncionario
                                                                    Else
                                                                        If (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) And ((Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value))) Or (Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                                                            GoTo ProximoFuncionario
                                                                        End If
                                                                    End If
                                                                End If
ProximoTR:
                                                                glbSnapShot.MoveNext()
                                                            End While
                                                            glbSnapShot.Close()
                                                        End If

                                                        ' The flag is cleared before each check so the
                                                        ' result reflects only the current employee;
                                                        ' ChecaRemuneracao is given codes "9, 10" and 1.
                                                        locDtControle = "0"
                                                        LocTemRemuneracao = 0
                                                        If LocTemRemuneracao = 0 Then
                                                            Call ChecaRemuneracao("9, 10", 1, locDtControle)
                                                        End If

                                                        'Enviando registro 40
                                                        If LocTemRemuneracao Then
                                                            ' Register 40 is written once for each employee row
                                                            ' group that has remuneration.
                                                            Call GeraRegistro40()

' The loop target for repeat rows: register 41_43 is written for each consecutive row with the
' same registration, contract, CPF, admission, position, birth date and lotação.
RegistroBanco:
                                                            locMatricula = snpProcesso("cdMatricula").Value
                                                            locSqContrato = snpProcesso("sqContrato").Value
                                                            locCPF = snpProcesso("nrCPF").Value
                                                            locDtAdmissao = Format6(snpProcesso("dtAdmissao").Value, "ddmmyyyy")
                                                            locCdCargo = snpProcesso("cdCargo").Value
                                                            locDtNascimento = Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy")
                                                            locCdLotacao = snpProcesso("cdLotacao").Value

                                                            ' locDtControle is reset before each register 41_43
                                                            ' call, as it is before ChecaRemuneracao.
                                                            locDtControle = "0"
                                                            Call GeraRegistro41_43("9, 10", 1, snpProcesso("cdCargo").Value, snpProcesso("cdLotacao").Value)

                                                            ' A lookahead: if the next row belongs to the same
                                                            ' employee it loops; if not, it steps back so the
                                                            ' MoveNext at ProximoFuncionario lands on that next
                                                            ' row.
                                                            snpProcesso.MoveNext()
                                                            If Not snpProcesso.EOF Then
                                                                If locMatricula = snpProcesso("cdMatricula").Value And locSqContrato = snpProcesso("sqContrato").Value And locCPF = snpProcesso("nrCPF").Value And locDtAdmissao = Format6(snpProcesso("dtAdmissao").Value, "ddmmyyyy") And locCdCargo = snpProcesso("cdCargo").Value And locDtNascimento = Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy") And locCdLotacao = snpProcesso("cdLotacao").Value Then
                                                                    GoTo RegistroBanco
                                                                Else
                                                                    snpProcesso.MovePrevious()
                                                                End If
                                                            Else
                                                                ' At the end, the cursor is put back on the last row
                                                                ' so dtPagamentoDiaria can be read and the following
                                                                ' MoveNext reaches EOF again.
                                                                snpProcesso.MoveLast(0)
                                                            End If

                                                            ' This is read from the last row of the employee's
                                                            ' group, after the lookahead has repositioned the
                                                            ' cursor.
                                                            If IsDate6(snpProcesso("dtPagamentoDiaria").Value) Then
                                                                Call GeraRegistro42()
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
ProximoFuncionario:
                                snpProcesso.MoveNext()
                            End While
VerProximoCargo:
                            ' Called for each position of a processed unit, even when no employee
                            ' of that position matched the unit.
                            Call GeraRegistro42OutrosLocais(locArrayCargo(locintIndice))

                            locintIndice = locintIndice + 1

VerificaCargo:
                            ' Positions run from index 1 to UBound; after the last one, control
                            ' falls through to the next budget unit.
                            If locintIndice <= UBound6(locArrayCargo, 1) Then
                                GoTo ProximoCargo
                            End If
VerProximoCNPJPA:
                            snpWk.MoveNext()
                        End While

                        snpWk.Close()
                        snpProcesso.Close()

                        ' Only a work table created earlier in this call is dropped; Funcionario
                        ' itself is never dropped.
                        If locTabelaWork <> "Funcionario" Then
                            glbSQL = "Drop table " & locTabelaWork
                            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.[ExecuteSQL], glbPlataforma)
                        End If

                        ' The trailer counts itself. For example, a running total of 56 becomes
                        ' 57, and the line written is "9990000000057*".
                        Me.LocTotalReg += 1
                        FilePrintLine6(locNroArquivo, "999" & Format6(LocTotalReg, "0000000000") & "*")
                        FileClose6(locNroArquivo)

                        ' For names longer than 12 characters, an external helper is run with the
                        ' first-8-characters ".txt" path and the full path in LocNmDiretorio, so
                        ' the file ends up under the long name.
                        If Len6(Me.LocTxtNomeArq) > 12 Then
                            locRetorno = supExecutaShell(App6.Path & "\SUARQLNG.exe RemoveRenomeia " & LocNmDiretorio & Mid(Me.LocTxtNomeArq, 1, 8) & ".txt " & LocNmDiretorio & Me.LocTxtNomeArq, 1)
                        End If

                        locErro = -1
                    Else
                        ' If the budget-unit query fails, locErro stays 0 and no trailer is
                        ' written.
                        locClass = Nothing
                    End If
                End If
            End If
        End If
ConfirmaProcessamneto:
        Return (locErro)
    End Function
#End Region

End Class
