' Saves a collective termination. For each marked row of the grid LocMovimento it writes the
' vacation grants and acquisition-period balances, the 13th and 14th salary parcels, the
' termination history, the service-time history and the employee's termination fields, all between
' supBeginTrans and supCommitTrans. Each row runs in a fixed order: optional removal of an earlier
' calculation, loading of the employee's data, overdue vacation, proportional vacation, 13th and
' 14th salary, then the history records. GoTo labels skip any block whose option is "N" or whose
' balance is zero. Most tables are handled by selecting the row by its key and then building an
' INSERT or an UPDATE as text, which supCreateRecordset runs. Per-employee values live in class
' fields read here, and the form controls supply the dates and flags shared by all rows.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrRescisaoColetiva
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Reads SnpInstalacao13Salario, snpTipoDesligamento, modComum.snpInstalacao14s and
    ''' GLFContainerInstalacaoFerias without opening them, so they must already be open when this
    ''' runs. It also closes sncFuncionario and snpIntervaloDesligamento inside the loop without
    ''' reopening them. Every statement is built as text, with dates written as #mm/dd/yyyy#
    ''' literals (month first, whatever the form's display format) and text values wrapped in double
    ''' quotes after supDuplicaAspas.
    ''' </summary>
    Private Sub GravaRescisao()
        ' Both runtime errors and every explicit GoTo TrataErro land in the handler at the end.
        ' Only handler case 1 goes back into the code. The other cases end the Sub without
        ' reaching supCommitTrans, so rows already written in this run are never committed by this
        ' method.
        On Error GoTo TrataErro

        ' The authorization check comes before any transaction or progress window is created, so a
        ' refusal leaves nothing to undo. The pointer is reset here because this early exit
        ' bypasses the normal ending, where the pointer is also restored.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        Dim Tp13Salario As DAORecordset
        Dim snpPeriodo14SParcelas As DAORecordset
        Dim AdtoAnterior As DAORecordset
        Dim InstCont As Short
        Dim nrAvosProjetado As Short
        ' Format6 with "yyyy/mm" gives zero-padded text, so a plain string comparison orders
        ' months correctly, e.g. "2023/11" < "2024/02". A termination in a month before glbDtRef's
        ' month (termination 2024/01, reference 2024/02) takes the payment date; a termination in
        ' the same month or later takes the termination date. Funcionario.dtCalcRescisao is set by
        ' the same rule near the end of the loop.
        Dim DataPagamento As String = ""
        ' Validar data da rescisao sobre data de referencia.
        If Format6(mskDtDesligamento.FormattedText, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
            DataPagamento = mskDtPagto.FormattedText
        Else
            DataPagamento = mskDtDesligamento.FormattedText
        End If
        ' Inicio do laco de repeticao para todas as linhas do grid LocMovimento
        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
        ' All per-row writes below, including those done by the helper calls, run after this point
        ' and are committed only once, after the loop has passed over every row.
        SULibrary.modSUSQL.supBeginTrans()
        Dim UltimaParcela As String = ""
        Dim DataParcela As String = ""
        ' Index 0 of LocMovimento is never read. UBound6 is used both as the loop bound and as the
        ' total in the progress text, so the total counts every slot, blank ones included.
        For locContador = 1 To UBound6(LocMovimento)
            ' The first blank matricula ends the whole loop, so any rows after it are never looked
            ' at, even if they hold data.
            If LocMovimento(locContador).cdMatricula = "" Then
                Exit For
            End If
            ' Only rows whose PintarLinha is 0 are processed. Rows with any other value are passed
            ' over without being counted in InstCont or getting any write.
            If LocMovimento(locContador).PintarLinha = 0 Then
                ' InstCont counts processed rows for the progress text only. With 10 slots and the
                ' third processed row, the text reads "3 de 10" even when fewer than 10 rows will
                ' actually be written.
                InstCont = InstCont + 1
                ' This compares full dates, not months. When the termination is on or after
                ' glbDtRef, its month is not earlier than the reference month, so DataPagamento
                ' holds the termination date. "01/" plus its mm/yyyy therefore gives the first day
                ' of the termination month: termination 20/03/2024 gives "01/03/2024". The
                ' remaining arguments are passed as fixed values.
                If CDate6(mskDtDesligamento.FormattedText) >= CDate6(glbDtRef) Then
                    DeletaCalculoMatricula(BuscaInformacaoFuncionario(LocMovimento(locContador).cdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa"),
                                           LocMovimento(locContador).cdMatricula,
                                           LocMovimento(locContador).Sqcontrato,
                                           "01/" & Format6(DataPagamento, "mm/yyyy"),
                                           9,
                                           1,
                                           False,
                                           False,
                                           False,
                                           0,
                                           True,
                                           0)
                End If
                ' The progress detail is "matricula/contract count de total", e.g. "1234/1 3 de
                ' 10".
                InstanciaProgressoAtualiza("", "Gravando", " ", LocMovimento(locContador).cdMatricula & "/" & LocMovimento(locContador).Sqcontrato & " " & InstCont & " de " & UBound6(LocMovimento), 0)

                ' The check at the top of the loop only stops on an exactly empty matricula. A
                ' whitespace-only value or "0" gets here, has already been counted and, when the
                ' date condition held, already had DeletaCalculoMatricula run for it, but nothing
                ' below is written for it.
                If Trim(LocMovimento(locContador).cdMatricula) <> "" And LocMovimento(locContador).cdMatricula <> "0" Then
                    ' InStr returns the position of the hyphen, and any nonzero position counts as
                    ' true. The character just before the last one is dropped: "1234-5" has length
                    ' 6, so Mid$(1, 4) gives "1234" and the last character "5" is appended, giving
                    ' "12345". A hyphen anywhere else in the text still removes that
                    ' second-to-last character.
                    If InStr(LocMovimento(locContador).cdMatricula, "-") Then
                        LoccdMatricula = Mid$(LocMovimento(locContador).cdMatricula, 1, Len6(LocMovimento(locContador).cdMatricula) - 2) & Mid$(LocMovimento(locContador).cdMatricula, Len6(LocMovimento(locContador).cdMatricula), 1)
                    Else
                        LoccdMatricula = LocMovimento(locContador).cdMatricula
                    End If

                    ' These three calls run for each row before any of the blocks below. Those
                    ' blocks read per-employee class fields such as LocSaldoFerias, LocNrPeriodo,
                    ' locDtInicioPeriodo, locdtFinalServico and the media and percentage fields,
                    ' so moving any write above these calls would mix in the previous row's
                    ' values.
                    LeituraFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato)

                    calculaMesesServico()

                    ' In the two vacation blocks below, slot 0 of LocSaldoFerias, LocNrPeriodo and
                    ' locDtInicioPeriodo is used for overdue vacation, and slot 1 for proportional
                    ' vacation.
                    LePeriodoAquisicao(LoccdMatricula, LocMovimento(locContador).Sqcontrato)
                    'Ferias Vencidas
                    If locinFeriasVencidas.Value = "N" Then
                        GoTo L_FerasProporcional
                    End If
                    ' Either the overdue-vacation option set to "N" or a zero balance in slot 0
                    ' jumps past the whole overdue block. That includes the
                    ' GravaRescisao_FeriasSemPeriodo call at its end.
                    If LocSaldoFerias(0) = 0 Then    'não há ferias para pagar
                        GoTo L_FerasProporcional
                    End If

                    ' The grant is looked up by contract, acquisition period and a grant start
                    ' equal to the termination date. Saving the same termination again therefore
                    ' finds the existing grant and takes the UPDATE branch instead of inserting a
                    ' second one.
                    glbSQL = "select * from PeriodoConcessao "
                    glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                    ' In the snpDynaset form, supCreateRecordset opens the query into
                    ' snpPeriodoConcessao. A False result skips the rest of the row and goes to
                    ' the handler.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpPeriodoConcessao) Then
                        GoTo TrataErro
                    End If
                    If snpPeriodoConcessao.EOF Then
                        ' Columns and values are matched by position. There are 32 in all: the
                        ' four bare zeros after InTransicaoVerbas fill inFeriasProporcional
                        ' through IN_PAGAADIANTAMENTOLIQUIDO, then 'F' goes to inTipoperiodo and
                        ' the row's inPagtoFeriasDobro goes last. Adding a column means adding its
                        ' value at the same position.
                        glbSQL = "INSERT INTO PeriodoConcessao ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "nrPeriodo, "
                        glbSQL = glbSQL & "dtInicioPeriodo, "
                        glbSQL = glbSQL & "dtInicioConcessao, "
                        glbSQL = glbSQL & "dtFimConcessao, "
                        glbSQL = glbSQL & "NrDiasFeriasConcedidas, "
                        glbSQL = glbSQL & "NrDiasConcedidasPeriodo, "
                        glbSQL = glbSQL & "NrDiasAbonoConcedidas, "
                        glbSQL = glbSQL & "InTipoConcessao, "
                        glbSQL = glbSQL & "InSituacaoConcessao, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "inPgto13Salario, "
                        glbSQL = glbSQL & "inPgtoFerias, "
                        glbSQL = glbSQL & "inPgtoAbono, "
                        glbSQL = glbSQL & "inPgtoMediaFerias, "
                        glbSQL = glbSQL & "inPgtoSalarioMesFerias, "
                        glbSQL = glbSQL & "vlPercTercoFerias, "
                        glbSQL = glbSQL & "vlPercTercoAbono, "
                        glbSQL = glbSQL & "vlPercTercoMedia, "
                        glbSQL = glbSQL & "vlPerc13Salario, "
                        glbSQL = glbSQL & "SqHabilitacaoFicha, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & "InPagtoFolha, "
                        glbSQL = glbSQL & "DtPgtoFolha, "
                        glbSQL = glbSQL & "InTransicaoVerbas, "
                        glbSQL = glbSQL & "inFeriasProporcional,"
                        glbSQL = glbSQL & "inMediaProporcional,"
                        glbSQL = glbSQL & "inPgtoMediaAbono, "
                        glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO,"
                        glbSQL = glbSQL & "inTipoperiodo, "
                        glbSQL = glbSQL & "inPagtoFeriasDobro)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & LoccdMatricula ', CdMatricula
                        glbSQL = glbSQL & ", " & LocMovimento(locContador).Sqcontrato ', sqContrato
                        glbSQL = glbSQL & ", " & LocNrPeriodo(0) ', nrPeriodo
                        glbSQL = glbSQL & ", #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#" ', dtInicioPeriodo
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#" ', dtInicioConcessao
                        ' The grant end is the termination date plus the balance in days.
                        ' Termination 10/05 with a balance of 30 gives an end date of 09/06.
                        glbSQL = glbSQL & ", #" & Format6(DateAdd6("d", LocSaldoFerias(0), mskDtDesligamento.FormattedText), "mm/dd/yyyy") & "#" ', dtFimConcessao
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0)) ', NrDiasFeriasConcedidas
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0)) ', NrDiasConcedidasPeriodo
                        glbSQL = glbSQL & ", " & 0 ', NrDiasAbonoConcedidas
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("R") & """" ', InTipoConcessao
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """" ', InSituacaoConcessao
                        glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#" ', dtPagamento
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgto13Salario
                        ' inPgtoFerias stores the overdue-vacation option itself. It is only ever
                        ' "S" here, because "N" skipped the block at its start.
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(locinFeriasVencidas.Value) & """" ', inPgtoFerias
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgtoAbono
                        ' The media flag is derived and not read from the form: any nonzero
                        ' loccdTipoMediaFeriasVencidas gives "S", and 0 gives "N".
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & """" ', inPgtoMediaFerias
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgtoSalarioMesFerias
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco) ', vlPercTercoFerias
                        glbSQL = glbSQL & ", " & 0 ', vlPercTercoAbono
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia) ', vlPercTercoMedia
                        glbSQL = glbSQL & ", " & 0 ', vlPerc13Salario
                        ' SqHabilitacaoFicha receives the same period number as nrPeriodo.
                        glbSQL = glbSQL & ", " & LocNrPeriodo(0) ', SqHabilitacaoFicha
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(loccdTipoMediaFeriasVencidas) ', CdTipoMedia
                        ' Only a checkbox value of exactly 1 gives "S". Unchecked or any other
                        ' state gives "N".
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """" ', InPagtoFolha
                        glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#" ', DtPgtoFolha
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("I") & """" ', InTransicaoVerbas
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0

                        glbSQL = glbSQL & ",'F'"
                        glbSQL = glbSQL & "," & LocMovimento(locContador).inPagtoFeriasDobro

                        glbSQL = glbSQL & ")"

                    Else

                        ' The update rewrites the key columns with the same values and leaves the
                        ' four zero flags and inTipoperiodo as stored. Its WHERE matches
                        ' DtInicioConcessao against locdtFinalServico, while the select above
                        ' matched the termination date. The UPDATE therefore reaches the row that
                        ' was found only when those two dates are the same.
                        glbSQL = "UPDATE PeriodoConcessao SET "
                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & ", sqContrato = " & LocMovimento(locContador).Sqcontrato
                        glbSQL = glbSQL & ", nrPeriodo = " & LocNrPeriodo(0)
                        glbSQL = glbSQL & ", dtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtFimConcessao = #" & Format6(DateAdd6("d", LocSaldoFerias(0), mskDtDesligamento.FormattedText), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", NrDiasFeriasConcedidas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0))
                        glbSQL = glbSQL & ", NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(0))
                        glbSQL = glbSQL & ", NrDiasAbonoConcedidas = " & 0
                        glbSQL = glbSQL & ", InTipoConcessao = """ & supDuplicaAspas("R") & """"
                        glbSQL = glbSQL & ", InSituacaoConcessao = """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL & ", dtPagamento = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", inPgto13Salario = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", inPgtoFerias = """ & supDuplicaAspas(locinFeriasVencidas.Value) & """"
                        glbSQL = glbSQL & ", inPgtoAbono = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", inPgtoMediaFerias = """ & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & """"
                        glbSQL = glbSQL & ", inPgtoSalarioMesFerias = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", vlPercTercoFerias = " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco)
                        glbSQL = glbSQL & ", vlPercTercoAbono = " & 0
                        glbSQL = glbSQL & ", vlPercTercoMedia = " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia)
                        glbSQL = glbSQL & ", vlPerc13Salario = " & 0
                        glbSQL = glbSQL & ", SqHabilitacaoFicha = " & LocNrPeriodo(0)
                        glbSQL = glbSQL & ", CdTipoMedia = " & loccdTipoMediaFeriasVencidas
                        glbSQL = glbSQL & ", InPagtoFolha = """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
                        glbSQL = glbSQL & ", DtPgtoFolha = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", InTransicaoVerbas = """ & supDuplicaAspas("I") & """"
                        glbSQL = glbSQL & ", inPagtoFeriasDobro = " & LocMovimento(locContador).inPagtoFeriasDobro
                        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(0)
                        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"
                    End If
                    ' The lookup recordset is closed before the statement runs. The
                    ' snpAutoComandoSQL form takes no recordset and only executes glbSQL.
                    snpPeriodoConcessao.Close()
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                    ' Insere as ferias no PeriodoAquisicao
                    glbSQL = "select * from PeriodoAquisicao "
                    glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#"
                    ' The acquisition period is read before its UPDATE is built, because every new
                    ' value below is computed from the columns as they stand now. The recordset
                    ' variable named Tp13Salario is reused here only to hold this PeriodoAquisicao
                    ' row.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, Tp13Salario) Then
                        GoTo TrataErro
                    End If

                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    ' Scheduled days grow by the granted balance: 0 already scheduled plus a
                    ' balance of 30 gives 30.
                    glbSQL = glbSQL & " NrDiasFeriasProgramadas =" & supConverteNumeroFormatoAmericano(Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(0))
                    ' Projected entitlement is entitled days plus both abono columns, minus days
                    ' lost to absence and leave. For example 30 + 0 + 0 - (2 + 0) = 28.
                    nrAvosProjetado = Tp13Salario("NrDiasFeriasDireito").Value + Tp13Salario("NrDiasAbonoAusencia").Value + Tp13Salario("NrDiasAbonoAfastamento").Value _
                        - (Tp13Salario("nrDiasPerdeAusencia").Value + Tp13Salario("nrDiasPerdeAfastamento").Value)
                    ' The abono balance is forced to 0 in two cases: when a third of the
                    ' projection minus twice the abono used is greater than the vacation days left
                    ' after this grant, or when a third of the projection minus the abono used is
                    ' negative. With a projection of 30, no abono and a balance of 30: 10 > 30 -
                    ' 30 = 0, so the result is 0.
                    If ((nrAvosProjetado / 3) - ((Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value) * 2) > (nrAvosProjetado - (Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(0) + Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasFeriasCalculadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value))) Or ((nrAvosProjetado / 3) - (Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value) < 0) Then
                        glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = 0"
                    Else
                        ' Because & binds more loosely than arithmetic, the subtraction happens
                        ' first and its result is concatenated. With a projection of 30, no abono
                        ' and a grant of only 10 days, neither case above holds (10 > 20 is
                        ' false), so the value written is 10 - 0 = 10.
                        glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo =" & (nrAvosProjetado / 3) - (Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value)  ' converte dias de abono projetado para abono programado
                    End If
                    ' The vacation balance left is the projection minus everything scheduled,
                    ' calculated or granted now, floored at 0. A projection of 30 with a grant of
                    ' 10 leaves 20, and a grant of 35 gives 0 instead of -5.
                    If (nrAvosProjetado - (Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(0) + Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasFeriasCalculadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value) < 0) Then
                        glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
                    Else
                        glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(nrAvosProjetado - (Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(0) + Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasFeriasCalculadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value))
                    End If
                    glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(0)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(0), "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    Tp13Salario.Close()
                    ' This runs only when the overdue block actually executed. A skipped overdue
                    ' block never calls it.
                    GravaRescisao_FeriasSemPeriodo(Val(LoccdMatricula), Val(LocMovimento(locContador).Sqcontrato), mskDtDesligamento.FormattedText)
L_FerasProporcional:
                    ' Reached both after the overdue block and from either overdue skip. The
                    ' proportional grant follows the same guards, using the proportional option
                    ' and slot 1.
                    If locInFeriasProporcionais.Value = "N" Then
                        GoTo L_13Salario
                    End If
                    If LocSaldoFerias(1) = 0 Then   'não há proporcional para pagar
                        GoTo L_13Salario
                    End If

                    ' Mirrors the overdue lookup with slot 1's period number and start date. The
                    ' grant start is again the termination date.
                    glbSQL = "select * from PeriodoConcessao "
                    glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpPeriodoConcessao) Then
                        GoTo TrataErro
                    End If
                    If snpPeriodoConcessao.EOF Then
                        ' This INSERT has 30 columns: there is no inTipoperiodo and no
                        ' inPagtoFeriasDobro. The four trailing zeros again fill
                        ' inFeriasProporcional through IN_PAGAADIANTAMENTOLIQUIDO, matched by
                        ' position.
                        glbSQL = "INSERT INTO PeriodoConcessao ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "nrPeriodo, "
                        glbSQL = glbSQL & "dtInicioPeriodo, "
                        glbSQL = glbSQL & "dtInicioConcessao, "
                        glbSQL = glbSQL & "dtFimConcessao, "
                        glbSQL = glbSQL & "NrDiasFeriasConcedidas, "
                        glbSQL = glbSQL & "NrDiasConcedidasPeriodo, "
                        glbSQL = glbSQL & "NrDiasAbonoConcedidas, "
                        glbSQL = glbSQL & "InTipoConcessao, "
                        glbSQL = glbSQL & "InSituacaoConcessao, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "inPgto13Salario, "
                        glbSQL = glbSQL & "inPgtoFerias, "
                        glbSQL = glbSQL & "inPgtoAbono, "
                        glbSQL = glbSQL & "inPgtoMediaFerias, "
                        glbSQL = glbSQL & "inPgtoSalarioMesFerias, "
                        glbSQL = glbSQL & "vlPercTercoFerias, "
                        glbSQL = glbSQL & "vlPercTercoAbono, "
                        glbSQL = glbSQL & "vlPercTercoMedia, "
                        glbSQL = glbSQL & "vlPerc13Salario, "
                        glbSQL = glbSQL & "SqHabilitacaoFicha, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & "InPagtoFolha, "
                        glbSQL = glbSQL & "DtPgtoFolha, "
                        glbSQL = glbSQL & "InTransicaoVerbas, "
                        glbSQL = glbSQL & "inFeriasProporcional,"
                        glbSQL = glbSQL & "inMediaProporcional,"
                        glbSQL = glbSQL & "inPgtoMediaAbono, "
                        glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & LoccdMatricula ', CdMatricula
                        ' Here the contract goes through Val, while the overdue INSERT writes its
                        ' text unchanged.
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).Sqcontrato) ', sqContrato
                        glbSQL = glbSQL & ", " & LocNrPeriodo(1) ', nrPeriodo
                        glbSQL = glbSQL & ", #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#" ', dtInicioPeriodo
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#" ', dtInicioConcessao
                        glbSQL = glbSQL & ", #" & Format6(DateAdd6("d", LocSaldoFerias(1), mskDtDesligamento.FormattedText), "mm/dd/yyyy") & "#" ', dtFimConcessao
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1)) ', NrDiasFeriasConcedidas
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1)) ', NrDiasConcedidasPeriodo
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0) ', NrDiasAbonoConcedidas
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("R") & """" ', InTipoConcessao
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """" ', InSituacaoConcessao
                        glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#" ', dtPagamento
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgto13Salario
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(locInFeriasProporcionais.Value) & """" ', inPgtoFerias
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgtoAbono
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(loccdTipoMediaFeriasProporcionais <> 0, "S", "N")) & """" ', inPgtoMediaFerias
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', inPgtoSalarioMesFerias
                        ' The thirds percentages come from the proportional fields and not from
                        ' the overdue ones, so each grant keeps its own settings.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionais1Terco) ', vlPercTercoFerias
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0) ', vlPercTercoAbono
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionaisTercoMed) ', vlPercTercoMedia
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0) ', vlPerc13Salario
                        glbSQL = glbSQL & ", " & LocNrPeriodo(1) ', SqHabilitacaoFicha
                        glbSQL = glbSQL & ", " & loccdTipoMediaFeriasProporcionais ', CdTipoMedia
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """" ', InPagtoFolha
                        glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#" ', DtPgtoFolha
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("I") & """" ', InTransicaoVerbas
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                    Else

                        ' Unlike the overdue update, this one does not set inPagtoFeriasDobro. Its
                        ' WHERE again matches DtInicioConcessao on locdtFinalServico.
                        glbSQL = "UPDATE PeriodoConcessao SET "
                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & ", sqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & ", nrPeriodo = " & LocNrPeriodo(1)
                        glbSQL = glbSQL & ", dtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtFimConcessao = #" & Format6(DateAdd6("d", LocSaldoFerias(1), mskDtDesligamento.FormattedText), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", NrDiasFeriasConcedidas = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1))
                        glbSQL = glbSQL & ", NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(LocSaldoFerias(1))
                        glbSQL = glbSQL & ", NrDiasAbonoConcedidas = " & supConverteNumeroFormatoAmericano(0.0)
                        glbSQL = glbSQL & ", InTipoConcessao = """ & supDuplicaAspas("R") & """"
                        glbSQL = glbSQL & ", InSituacaoConcessao = """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL & ", dtPagamento = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", inPgto13Salario = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", inPgtoFerias = """ & supDuplicaAspas(locInFeriasProporcionais.Value) & """"
                        glbSQL = glbSQL & ", inPgtoAbono = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", inPgtoMediaFerias = """ & supDuplicaAspas(If(loccdTipoMediaFeriasProporcionais <> 0, "S", "N")) & """"
                        glbSQL = glbSQL & ", inPgtoSalarioMesFerias = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", vlPercTercoFerias = " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionais1Terco)
                        glbSQL = glbSQL & ", vlPercTercoAbono = " & supConverteNumeroFormatoAmericano(0.0)
                        glbSQL = glbSQL & ", vlPercTercoMedia = " & supConverteNumeroFormatoAmericano(locpcFeriasProporcionaisTercoMed)
                        glbSQL = glbSQL & ", vlPerc13Salario = " & supConverteNumeroFormatoAmericano(0.0)
                        glbSQL = glbSQL & ", SqHabilitacaoFicha = " & LocNrPeriodo(1)
                        glbSQL = glbSQL & ", CdTipoMedia = " & loccdTipoMediaFeriasProporcionais
                        glbSQL = glbSQL & ", InPagtoFolha = """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
                        glbSQL = glbSQL & ", DtPgtoFolha = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", InTransicaoVerbas = """ & supDuplicaAspas("I") & """"
                        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(1)
                        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"

                    End If
                    snpPeriodoConcessao.Close()
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If

                    ' Insere as ferias no PeriodoAquisicao
                    glbSQL = "select * from PeriodoAquisicao "
                    glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#"
                    ' The slot-1 acquisition period is read before its update for the same reason
                    ' as the overdue one: the new values are computed from its current columns.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, Tp13Salario) Then
                        GoTo TrataErro
                    End If

                    glbSQL = "UPDATE PeriodoAquisicao SET "
                    glbSQL = glbSQL & " NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(1))
                    nrAvosProjetado = Tp13Salario("NrDiasFeriasDireito").Value + Tp13Salario("NrDiasAbonoAusencia").Value + Tp13Salario("NrDiasAbonoAfastamento").Value _
                        - (Tp13Salario("nrDiasPerdeAusencia").Value + Tp13Salario("nrDiasPerdeAfastamento").Value)

                    ' This abono test differs from the overdue one. It compares against the stored
                    ' NrDiasSaldoFeriasPeriodo and the stored NrDiasSaldoAbonoPeriodo, both read
                    ' before this update. With a projection of 30, no abono and a stored vacation
                    ' balance of 5: 10 > 5, so the abono balance becomes 0.
                    If ((nrAvosProjetado / 3) - ((Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value) * 2)) > Tp13Salario("NrDiasSaldoFeriasPeriodo").Value Or (Tp13Salario("NrDiasSaldoAbonoPeriodo").Value < 0) Then
                        glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = 0"
                    Else
                        ' Otherwise the abono balance is a third of the projection minus the abono
                        ' used, passed through the numeric formatter. A projection of 30 with 2
                        ' abono days used gives 8.
                        glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(((nrAvosProjetado / 3) - (Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value))) ' converte dias de abono projetado para abono programado
                    End If
                    ' The vacation balance uses the same floor-at-zero rule as the overdue block,
                    ' with the slot-1 grant added to the scheduled days.
                    If (nrAvosProjetado - (Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(1) + Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasFeriasCalculadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value) < 0) Then
                        glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
                    Else
                        glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(nrAvosProjetado - (Tp13Salario("nrDiasFeriasProgramadas").Value + LocSaldoFerias(1) + Tp13Salario("nrDiasAbonoProgramadas").Value + Tp13Salario("NrDiasFeriasCalculadas").Value + Tp13Salario("NrDiasAbonoCalculadas").Value))
                    End If
                    glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                    glbSQL = glbSQL & " and NrPeriodo = " & LocNrPeriodo(1)
                    glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(locDtInicioPeriodo(1), "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    Tp13Salario.Close()
'#####################################################################################
L_13Salario:
                    ' An option of "N" jumps straight to the history section. That also skips the
                    ' 14th salary block, which can only be reached through the 13th block.
                    If locIn13Salario.Value = "N" Then
                        GoTo L_HistoricoRescisao
                    End If 'N/A

                    ' This compares text, so only the exact string "0" skips. A value such as "00"
                    ' is not treated as zero here.
                    If LocMovimento(locContador).SaldoDecimo = "0" Then
                        GoTo L_HistoricoRescisao
                    End If ' se zero decimo terceiro sai

                    ' grava a parcelas na tabela de periodo de 13 Salario
                    locTp13Salario.Value = LocMovimento(locContador).Tp13Salario.Value
                    ' The parcel type is decided from the latest recorded parcel. "F" skips the
                    ' 13th and 14th writes, " " or "A" give type "D", and any other value,
                    ' including "D", gives type "F".
                    UltimaParcela = VerificaUltimaParcela(LoccdMatricula, Val(LocMovimento(locContador).Sqcontrato), mskDtDesligamento.FormattedText)

                    If UltimaParcela = "F" Then 'isso praticamente já verificou mas para não fecrar toda a estrutura de 13 salario vou deixar mais essa
                        GoTo L_HistoricoRescisao
                    End If

                    If UltimaParcela = " " Or UltimaParcela = "A" Then
                        locTp13Salario.Value = "D"
                    Else
                        locTp13Salario.Value = "F"
                    End If

                    ' zera parametro para verificar se usa ultima media (varia40) ou media ap (varia100)
                    ' Caso a opcao da grid seja decimo e a parcela de dezembro ja tenha sido calculada entao a verba usada eh a 100
                    glbParametro = "0" ' limpa parametro para garantir que deu uma inicializada ,coisa que jah acontece dentro da modulo que chamamos
                    ' glbParametro is set as a side channel before AtualizaParcela13sCalculada:
                    ' "1" goes with type D and "2" with type F.
                    If locTp13Salario.Value = "D" Then
                        glbParametro = "1"

                        ' se eh a primeira parcela de 13 salario para a folha usa variavel glbParametro para sinalizar que a verba eh a da media ultimos 12 meses (cod 40)
                    Else

                        ' caso contrario usa a variavel glbParametro para sinalizar que a verba eh a da media ap (cod 100)
                        glbParametro = "2"
                    End If

                    ' SALVA PARCELA TP DECIMO NA TABELA PERIODO 13 SALARIOS CALCULADA
                    AtualizaParcela13sCalculada(LoccdMatricula, Val(LocMovimento(locContador).Sqcontrato), Year(CDate(mskDtDesligamento.FormattedText)), locTp13Salario.Value, "01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"), SnpInstalacao13Salario("cdVerbaAdtoProvento").Value)
                    'Tenho que verificar se a ultima parcela já foi paga
                    UltimaParcela = VerificaUltimaParcela(LoccdMatricula, Val(LocMovimento(locContador).Sqcontrato), mskDtDesligamento.FormattedText)
                    ' sncFuncionario is closed here only on paths that reach this point. Rows that
                    ' skip the 13th block leave it as it was.
                    sncFuncionario.Close()


                    ' The last-parcel check is repeated after AtualizaParcela13sCalculada, so the
                    ' type used for the Periodo13sParcelas row follows the parcel state after that
                    ' call. An "F" now still skips to the history section.
                    If UltimaParcela = "F" Then 'isso praticamente já verificou mas para não fecrar toda a estrutura de 13 salario vou deixar mais essa
                        GoTo L_HistoricoRescisao
                    End If
                    If UltimaParcela = " " Or UltimaParcela = "A" Then
                        locTp13Salario.Value = "D"
                    Else
                        locTp13Salario.Value = "F"
                    End If

                    ' The parcel date is the termination date, and the period year is the
                    ' termination year. For termination 20/03/2024 that gives 20/03/2024 and 2024.
                    DataParcela = mskDtDesligamento.FormattedText
                    If locTp13Salario.Value = " " Then
                        locTp13Salario.Value = "D"
                    End If

                    ' --------------------------------------------------------------------------------------------------
                    '   Validação: se locTp13Salario.Value estiver vazio, gera erro de registro duplicado
                    ' --------------------------------------------------------------------------------------------------
                    If locTp13Salario.Value = "" Then
                        locTp13Salario.Value = "D"
                    End If

                    ' Tp13Salario is part of the key, so a D row and an F row on the same date are
                    ' separate records.
                    glbSQL = "select * from Periodo13sParcelas "
                    glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    glbSQL = glbSQL & " AND NrAnoPeriodo = " & Year(CDate(mskDtDesligamento.FormattedText))
                    glbSQL = glbSQL & " and DtParcela = #" & Format6(DataParcela, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and Tp13Salario = '" & locTp13Salario.Value & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpPeriodo13SParcelas) Then
                        GoTo TrataErro
                    End If
                    If snpPeriodo13SParcelas.EOF Then
                        ' There are 31 positional columns. The parcel is written as a full
                        ' rescission parcel: pcParcela 100, vlParcela 0, InParcela "R".
                        ' NrMesProjetado gets the quoted text "0", and InPagaAdtoAnterior is
                        ' always "S".
                        glbSQL = "INSERT INTO Periodo13sParcelas ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "NrAnoPeriodo, "
                        glbSQL = glbSQL & "dtParcela, "
                        glbSQL = glbSQL & "Tp13Salario, "
                        glbSQL = glbSQL & "NrMesProjetado, "
                        glbSQL = glbSQL & "NrAvosTrab, "
                        glbSQL = glbSQL & "NrAvosProjetado, "
                        glbSQL = glbSQL & "nrAvosParcela, "
                        glbSQL = glbSQL & "InPagtoParcela, "
                        glbSQL = glbSQL & "pcParcela, "
                        glbSQL = glbSQL & "vlParcela, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & "InDesconta13SAnterior, "
                        glbSQL = glbSQL & "InPagaFolhaMes, "
                        glbSQL = glbSQL & "InPagaAdtoAnterior, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "pcAnterior, "
                        glbSQL = glbSQL & "pcMediaAnterior, "
                        glbSQL = glbSQL & "vlAnterior, "
                        glbSQL = glbSQL & "vlMediaAnterior, "
                        glbSQL = glbSQL & "InPagaMediaParcela, "
                        glbSQL = glbSQL & "InPagaAvosPerdidos, "
                        glbSQL = glbSQL & "InParcela, "
                        glbSQL = glbSQL & "VlBase13S, "
                        glbSQL = glbSQL & "VlBaseMedia13S, "
                        glbSQL = glbSQL & "VlCalculado, "
                        glbSQL = glbSQL & "VlMediaCalculado, "
                        glbSQL = glbSQL & "PcVlCalculado, "
                        glbSQL = glbSQL & "PcVlMediaCalculado, "
                        glbSQL = glbSQL & "InColetivo) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & LoccdMatricula
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & ", " & Year(CDate(mskDtDesligamento.FormattedText))
                        glbSQL = glbSQL & ", #" & Format6(DataParcela, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(locTp13Salario.Value) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("0") & """"
                        ' NrAvosTrab and nrAvosParcela both take Val of the grid's SaldoDecimo,
                        ' and the projected avos is 0. A SaldoDecimo of "7" stores 7, 0 and 7.
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).SaldoDecimo)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0)
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).SaldoDecimo)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(100)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & loccdTipoMedia13Salario
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(SnpInstalacao13Salario("InDescAnt13sAdto").Value) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """" ', InPagaFolhaMes
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locPcAnterior)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAnterior)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(SnpInstalacao13Salario("InPagaMediaAnual").Value) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("R") & """"
                        ' These seven zeros fill VlBase13S through InColetivo, leaving the
                        ' calculated values empty for a later step.
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ")"
                    Else
                        ' The update also resets every calculated value and InColetivo to 0, so
                        ' re-saving discards earlier calculated amounts for this parcel.
                        glbSQL = "UPDATE Periodo13sParcelas SET "
                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & ", sqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & ", dtParcela = #" & Format6(DataParcela, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", NrAnoPeriodo = " & Year(CDate(mskDtDesligamento.FormattedText))
                        glbSQL = glbSQL & ", Tp13Salario = """ & supDuplicaAspas(locTp13Salario.Value) & """"
                        glbSQL = glbSQL & ", NrMesProjetado = """ & supDuplicaAspas("0") & """"
                        glbSQL = glbSQL & ", NrAvosTrab = " & Val(LocMovimento(locContador).SaldoDecimo)
                        glbSQL = glbSQL & ", NrAvosProjetado = " & supConverteNumeroFormatoAmericano(0.0)
                        glbSQL = glbSQL & ", nrAvosParcela = " & Val(LocMovimento(locContador).SaldoDecimo)
                        glbSQL = glbSQL & ", InPagtoParcela = """ & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL & ", pcParcela = " & supConverteNumeroFormatoAmericano(100)
                        glbSQL = glbSQL & ", vlParcela = " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", CdTipoMedia = " & loccdTipoMedia13Salario
                        glbSQL = glbSQL & ", InDesconta13SAnterior = """ & supDuplicaAspas(SnpInstalacao13Salario("InDescAnt13sAdto").Value) & """"
                        glbSQL = glbSQL & ", InPagaFolhaMes = """ & supDuplicaAspas(If(chkInPagtoJuntoFolha.Value = 1, "S", "N")) & """"
                        glbSQL = glbSQL & ", InPagaAdtoAnterior = """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", dtPagamento = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", pcAnterior = " & supConverteNumeroFormatoAmericano(locPcAnterior)
                        glbSQL = glbSQL & ", pcMediaAnterior = " & supConverteNumeroFormatoAmericano(LocPcMediaAnterior)
                        glbSQL = glbSQL & ", vlAnterior = " & supConverteNumeroFormatoAmericano(locVlAnterior)
                        glbSQL = glbSQL & ", vlMediaAnterior = " & supConverteNumeroFormatoAmericano(locVlMediaAnterior)
                        glbSQL = glbSQL & ", InPagaMediaParcela = """ & supDuplicaAspas(SnpInstalacao13Salario("InPagaMediaAnual").Value) & """"
                        glbSQL = glbSQL & ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """"
                        glbSQL = glbSQL & ", InParcela = """ & supDuplicaAspas("R") & """"
                        glbSQL = glbSQL & ", VlBase13S=0"
                        glbSQL = glbSQL & ", VlBaseMedia13S=0"
                        glbSQL = glbSQL & ", VlCalculado=0"
                        glbSQL = glbSQL & ", VlMediaCalculado=0"
                        glbSQL = glbSQL & ", PcVlCalculado=0"
                        glbSQL = glbSQL & ", PcVlMediaCalculado=0"
                        glbSQL = glbSQL & ", InColetivo=0"
                        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & " AND NrAnoPeriodo = " & Year(CDate(mskDtDesligamento.FormattedText))
                        glbSQL = glbSQL & " and DtParcela = #" & Format6(DataParcela, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & " and Tp13Salario = '" & locTp13Salario.Value & "'"

                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    ' Unlike the vacation lookups, this lookup is closed after the statement has
                    ' run.
                    snpPeriodo13SParcelas.Close()

                    '#####################################################################################################
                    If locIn14Salario.Value = "N" Then
                        GoTo L_HistoricoRescisao
                    End If ' N/A

                    ' The 14th parcel is written only when its option is not "N" and the text
                    ' SaldoDecimo14 is not "0".
                    If LocMovimento(locContador).SaldoDecimo14 = "0" Then
                        GoTo L_HistoricoRescisao
                    End If ' saldo zero sai 14 salarios

                    ' tratativa teste para gravar 14 salario
                    glbSQL = "Select * from Periodo14sParcelas "
                    glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    glbSQL = glbSQL & " and NrAnoPeriodo =" & Year(CDate(mskDtDesligamento.FormattedText))
                    glbSQL = glbSQL & " and DtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                    ' The lookup key has no parcel type, while the UPDATE below also requires
                    ' InParcela = 'R'. A found row with any other InParcela value is therefore
                    ' left unchanged.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpPeriodo14SParcelas) Then
                        GoTo TrataErro
                    End If
                    If snpPeriodo14SParcelas.EOF Then
                        glbSQL = "INSERT INTO Periodo14sParcelas ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "NrAnoPeriodo, "
                        glbSQL = glbSQL & "dtParcela, "
                        glbSQL = glbSQL & "nrAvosParcela, "
                        glbSQL = glbSQL & "CdTipoMedia, "
                        glbSQL = glbSQL & "InPagaMediaParcela, "
                        glbSQL = glbSQL & "InPagaAvosPerdidos, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "InParcela, "
                        glbSQL = glbSQL & "VlBase14S, "
                        glbSQL = glbSQL & "VlBaseMedia14S, "
                        glbSQL = glbSQL & "VlCalculado, "
                        glbSQL = glbSQL & "VlMediaCalculado, "
                        glbSQL = glbSQL & "InColetivo) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & LoccdMatricula ', CdMatricula
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).Sqcontrato) ', sqContrato
                        glbSQL = glbSQL & ", " & Year(CDate(mskDtDesligamento.FormattedText)) ', NrAnoPeriodo
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#" ', dtParcela
                        ' Unlike SaldoDecimo, this value is not passed through Val, so the grid's
                        ' text goes into the SQL exactly as it is held.
                        glbSQL = glbSQL & ", " & LocMovimento(locContador).SaldoDecimo14 ', nrAvosParcela
                        glbSQL = glbSQL & ", " & loccdTipoMedia14Salario  ', CdTipoMedia
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(modComum.snpInstalacao14s("InPagaMedia14s").Value) & """"
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """" ', InPagaAvosPerdidos
                        ' A payment date that is not a valid date is stored as null here.
                        ' HistoricoRescisao uses a different rule for the same field.
                        glbSQL = glbSQL & ", " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#", "null") ', dtPagamento
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("R") & """" ', InParcela
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ",0 "
                        glbSQL = glbSQL & ")"
                    Else

                        ' FAZER UPDATE
                        glbSQL = "UPDATE Periodo14sParcelas SET "
                        glbSQL = glbSQL & "NrAnoPeriodo = " & Year(CDate(mskDtDesligamento.FormattedText))
                        glbSQL = glbSQL & ", dtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", nrAvosParcela = " & LocMovimento(locContador).SaldoDecimo14 ', nrAvosParcela
                        glbSQL = glbSQL & ", InPagaMediaParcela = """ & supDuplicaAspas(modComum.snpInstalacao14s("InPagaMedia14s").Value) & """"
                        glbSQL = glbSQL & ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """" ', InPagaAvosPerdidos
                        glbSQL = glbSQL & ", dtPagamento = " & If(IsDate6(mskDtPagto.FormattedText), "#" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#", "null") ', dtPagamento
                        glbSQL = glbSQL & ", InParcela = """ & supDuplicaAspas("R") & """" ', InParcela
                        glbSQL = glbSQL & ", VlBase14S=0"
                        glbSQL = glbSQL & ", VlBaseMedia14S=0"
                        glbSQL = glbSQL & ", VlCalculado=0"
                        glbSQL = glbSQL & ", VlMediaCalculado=0"
                        glbSQL = glbSQL & ", InColetivo=0"
                        glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & " and NrAnoPeriodo =" & Year(CDate(mskDtDesligamento.FormattedText))
                        glbSQL = glbSQL & " and DtParcela = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & " and InParcela = 'R'"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    snpPeriodo14SParcelas.Close()

L_HistoricoRescisao:

                    ' A Dim with an initializer inside the loop runs again on every pass, so each
                    ' row starts from 0.
                    Dim inPeriodoVencidos As Short = 0

                    ' The overdue period number is recorded only when more than one overdue period
                    ' exists. With 2 overdue periods the history gets LocNrPeriodo(0); with 1 or 0
                    ' it gets 0.
                    If funContaPeriodosVencidos(LoccdMatricula, LocMovimento(locContador).Sqcontrato) > 1 Then
                        inPeriodoVencidos = LocNrPeriodo(0)
                    End If

                    ' AvisoPrevio runs before the history statement is built. That statement reads
                    ' LocDtAvisoPrevio and locnrDiasAvisoPrevio.
                    AvisoPrevio() 'grava o historico de aviso previo

                    ' The history row is keyed only by matricula and contract, so each contract
                    ' has one termination record, which later saves overwrite.
                    glbSQL = "select * From Historicorescisao"
                    glbSQL = glbSQL & " Where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpRescisao) Then
                        GoTo TrataErro
                    End If
                    If snpRescisao.EOF Then
                        glbSQL = "INSERT INTO HistoricoRescisao ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "cdDesligamento, "
                        glbSQL = glbSQL & "dtRescisao, "
                        glbSQL = glbSQL & "dtTermoRescisao, "
                        glbSQL = glbSQL & "dtSaldoSalario, "
                        glbSQL = glbSQL & "dtEmissaoTermo, "
                        glbSQL = glbSQL & "TpAvisoPrevio, "
                        glbSQL = glbSQL & "dtAvisoPrevio, "
                        glbSQL = glbSQL & "NrDiasAvisoPrevio, "
                        glbSQL = glbSQL & "dtInicioServico, "
                        glbSQL = glbSQL & "dtFinalServico, "
                        glbSQL = glbSQL & "NrMesesServico, "
                        glbSQL = glbSQL & "NrMesesIndenizado, "
                        glbSQL = glbSQL & "InPagtoJuntoFolha, "
                        glbSQL = glbSQL & "InPagaDiaDesligamento, "
                        glbSQL = glbSQL & "inRecolheGRFP, "
                        glbSQL = glbSQL & "inFGTSAntGRFP, "
                        glbSQL = glbSQL & "DtPagtoRescisao, "
                        glbSQL = glbSQL & "InSaldoSalario, "
                        glbSQL = glbSQL & "InSaldoSalarioAnalitico, "
                        glbSQL = glbSQL & "inFeriasVencidas, "
                        glbSQL = glbSQL & "InFeriasProporcionais, "
                        glbSQL = glbSQL & "In13Salario, "
                        glbSQL = glbSQL & "cdTipoMediaAvisoPrevio, "
                        glbSQL = glbSQL & "pcFGTSMulta, "
                        glbSQL = glbSQL & "inColetivo, "
                        glbSQL = glbSQL & "CdTipoContrato, "
                        glbSQL = glbSQL & "in14Sal,"
                        glbSQL = glbSQL & "NrDiasAdicionaisAvisoPrevio,"
                        glbSQL = glbSQL & "NR_DIASFERVENCSEMREMUNERACAO,"
                        glbSQL = glbSQL & "NR_DIASFERPROPSEMREMUNERACAO,"
                        glbSQL = glbSQL & "nrideRecPgto,"
                        glbSQL = glbSQL & "nrPeriodosVencidos, "
                        glbSQL = glbSQL & "inPagarFeriasDobro,"
                        glbSQL = glbSQL & "inRecolheuINSSEmpresa13)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & LoccdMatricula
                        glbSQL = glbSQL & ", " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & ", " & Val(CType(mskCdDesligamento, SUControls.ISUControl).Text)
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", #" & Format6(mskdtEmissaoTermo.FormattedText, "mm/dd/yyyy") & "#"
                        ' The notice type is taken from the combo only when the termination type
                        ' requires notice. List positions 0, 1 and 2 give 'D', 'I' and 'T'; no
                        ' selection or any other position gives 'S'. A termination type without
                        ' notice always gives 'S'.
                        If snpTipoDesligamento("inAvisoPrevio").Value = "S" Then
                            If (cmbTipoAvisoPrevio.ListIndex = 0) Then
                                glbSQL = glbSQL & ", 'D'"
                            ElseIf (cmbTipoAvisoPrevio.ListIndex = 1) Then
                                glbSQL = glbSQL & ", 'I'"
                            ElseIf cmbTipoAvisoPrevio.ListIndex = 2 Then
                                glbSQL = glbSQL & ", 'T'"
                            Else
                                glbSQL = glbSQL & ", 'S'"
                            End If
                        Else
                            glbSQL = glbSQL & ", 'S'"
                        End If
                        ' An invalid or empty notice date is stored as Null instead of a date
                        ' literal.
                        glbSQL = glbSQL & ", " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy") & "#", "Null")
                        glbSQL = glbSQL & ", " & locnrDiasAvisoPrevio
                        glbSQL = glbSQL & ", #" & Format6(locdtInicioServico, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & locMeses
                        glbSQL = glbSQL & ", " & TrataNulo(locMesesIndenizado, "V")
                        glbSQL = glbSQL & ", '" & If(chkInPagtoJuntoFolha.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", '" & If(chkInPagaDiaDesligamento.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", '" & If(chkInRecolheGRFP.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", '" & If(chkinFGTSAntGRFP.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", #" & If(IsDate6(mskDtPagto.FormattedText), Format6(mskDtPagto.FormattedText, "mm/dd/yyyy"), "") & "#"
                        glbSQL = glbSQL & ", '" & locInSaldoSalario.Value & "'"
                        glbSQL = glbSQL & ", '" & locInSaldoSalarioAnalitico.Value & "'"
                        glbSQL = glbSQL & ", '" & locinFeriasVencidas.Value & "'"
                        glbSQL = glbSQL & ", '" & locInFeriasProporcionais.Value & "'"
                        glbSQL = glbSQL & ", '" & locIn13Salario.Value & "'"
                        glbSQL = glbSQL & ", " & snpTipoDesligamento("cdTipoMediaAvisoPrevio").Value
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFGTSMulta)
                        glbSQL = glbSQL & ", 'N'"
                        ' CdTipoContrato stores the combo's list position, so the order of the
                        ' combo items is effectively the stored code.
                        glbSQL = glbSQL & ", " & CboTipoCOntrato.ListIndex
                        glbSQL = glbSQL & ", '" & locIn14Salario.Value & "'"
                        glbSQL = glbSQL & ", " & TrataNulo(LocDiasAdTrabalhados, "V")
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        ' A new receipt number is taken only when the history row is inserted. The
                        ' UPDATE branch keeps the number already stored.
                        glbSQL = glbSQL & "," & RetornaProximaNumeracaoRecibo()
                        glbSQL = glbSQL & "," & inPeriodoVencidos

                        ' The double-vacation flag here comes from the vacation setup, while the
                        ' overdue PeriodoConcessao row used the grid row's own value.
                        glbSQL = glbSQL & "," & GLFContainerInstalacaoFerias.Fields("inPagtoFeriasDobro").AsInteger

                        glbSQL = glbSQL & "," & LocMovimento(locContador).inRecolheuINSSEmpresa13
                        glbSQL = glbSQL & ")"
                    Else
                        ' The UPDATE leaves dtEmissaoTermo, nrideRecPgto and the two
                        ' days-without-pay columns as they are. Only the insert sets them.
                        glbSQL = "UPDATE HistoricoRescisao SET "
                        glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & ", sqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                        glbSQL = glbSQL & ", cdDesligamento = " & Val(CType(mskCdDesligamento, SUControls.ISUControl).Text)
                        glbSQL = glbSQL & ", dtRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtTermoRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtSaldoSalario = #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"
                        If snpTipoDesligamento("inAvisoPrevio").Value = "S" Then
                            If (cmbTipoAvisoPrevio.ListIndex = 0) Then
                                glbSQL = glbSQL & ", TpAvisoPrevio = 'D'"
                            ElseIf (cmbTipoAvisoPrevio.ListIndex = 1) Then
                                glbSQL = glbSQL & ", TpAvisoPrevio = 'I'"
                            ElseIf cmbTipoAvisoPrevio.ListIndex = 2 Then
                                glbSQL = glbSQL & ", TpAvisoPrevio = 'T'"
                            Else
                                glbSQL = glbSQL & ", TpAvisoPrevio = 'S'"
                            End If
                        Else
                            glbSQL = glbSQL & ", TpAvisoPrevio = 'S'"
                        End If
                        glbSQL = glbSQL & ", dtAvisoPrevio = " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy") & "#", "Null")
                        glbSQL = glbSQL & ", NrDiasAvisoPrevio = " & supConverteNumeroFormatoAmericano(locnrDiasAvisoPrevio)
                        glbSQL = glbSQL & ", dtInicioServico = #" & Format6(locdtInicioServico, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtFinalServico = #" & Format6(locdtFinalServico, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", NrMesesServico = " & locMeses
                        glbSQL = glbSQL & ", NrMesesIndenizado = " & TrataNulo(locMesesIndenizado, "V")
                        glbSQL = glbSQL & ", InPagtoJuntoFolha = '" & If(chkInPagtoJuntoFolha.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", InPagaDiaDesligamento = '" & If(chkInPagaDiaDesligamento.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", inRecolheGRFP = '" & If(chkInRecolheGRFP.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", inFGTSAntGRFP = '" & If(chkinFGTSAntGRFP.Value = 1, "S", "N") & "'"
                        glbSQL = glbSQL & ", DtPagtoRescisao = #" & If(IsDate6(mskDtPagto.FormattedText), Format6(mskDtPagto.FormattedText, "mm/dd/yyyy"), "") & "#"
                        glbSQL = glbSQL & ", InSaldoSalario = '" & locInSaldoSalario.Value & "'"
                        glbSQL = glbSQL & ", InSaldoSalarioAnalitico = '" & locInSaldoSalarioAnalitico.Value & "'"
                        glbSQL = glbSQL & ", InFeriasVencidas = '" & locinFeriasVencidas.Value & "'"
                        glbSQL = glbSQL & ", InFeriasProporcionais = '" & locInFeriasProporcionais.Value & "'"
                        glbSQL = glbSQL & ", In13Salario = '" & locIn13Salario.Value & "'"
                        glbSQL = glbSQL & ", cdTipoMediaAvisoPrevio = " & snpTipoDesligamento("cdTipoMediaAvisoPrevio").Value
                        glbSQL = glbSQL & ", pcFGTSMulta = " & supConverteNumeroFormatoAmericano(locpcFGTSMulta)
                        glbSQL = glbSQL & ", inColetivo = 'N'"
                        glbSQL = glbSQL & ", CdTipoContrato = " & CboTipoCOntrato.ListIndex
                        glbSQL = glbSQL & ", in14Sal = '" & locIn14Salario.Value & "'"
                        glbSQL = glbSQL & ", NrDiasAdicionaisAvisoPrevio = " & TrataNulo(LocDiasAdTrabalhados, "V")
                        glbSQL = glbSQL & ", inPagarFeriasDobro =" & GLFContainerInstalacaoFerias.Fields("inPagtoFeriasDobro").AsInteger

                        ' Adição do numero de Periodos vencidos ao historico de rescisão
                        glbSQL = glbSQL & ", nrPeriodosVencidos = " & inPeriodoVencidos

                        glbSQL = glbSQL & ", inRecolheuINSSEmpresa13 = " & LocMovimento(locContador).inRecolheuINSSEmpresa13
                        glbSQL = glbSQL & " Where CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)

                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    snpRescisao.Close()

                    ' The person code and admission date are fetched separately because the
                    ' service-time history is keyed by person and admission date, not by
                    ' matricula.
                    Loccdpessoa = Val(BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa"))
                    LocDtAdmissao = BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "dtAdmissao")
                    glbSQL = "select * from HistoricoTempoServico "
                    glbSQL = glbSQL & " where cdPessoa = " & Loccdpessoa
                    glbSQL = glbSQL & " and dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy") & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, AdtoAnterior) Then
                        GoTo TrataErro
                    End If
                    If AdtoAnterior.EOF Then
                        Dim nrdiasHTS As Long
                        ' The day count includes both ends. Admission 01/01/2024 with termination
                        ' 31/01/2024 gives DateDiff 30, plus 1, so 31.
                        nrdiasHTS = DateDiff6("d", CDate6(LocDtAdmissao), CDate6(mskDtDesligamento.FormattedText)) + 1
                        glbSQL = "INSERT INTO HistoricoTempoServico ("
                        glbSQL = glbSQL & "cdPessoa, "
                        glbSQL = glbSQL & "dtDe, "
                        glbSQL = glbSQL & "dtAte, "
                        glbSQL = glbSQL & "nrSequencia, "
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "sqContrato, "
                        glbSQL = glbSQL & "CdVinculoEmpregaticio, "
                        glbSQL = glbSQL & "CdAgenteNocivo, "
                        glbSQL = glbSQL & "nmCargo,"
                        glbSQL = glbSQL & "CdTipoEmpresa,"
                        glbSQL = glbSQL & "nmEmpresa"
                        glbSQL = glbSQL & ", tpMovimento"
                        glbSQL = glbSQL & ", nrDias"
                        glbSQL = glbSQL & ", nrInscricao, tpInscricao"
                        glbSQL = glbSQL & ")"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
                        glbSQL = glbSQL & ", #" & Format6(LocDtAdmissao, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", " & LoccdMatricula
                        glbSQL = glbSQL & ", " & LocMovimento(locContador).Sqcontrato
                        glbSQL = glbSQL & ", " & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdVinculoEmpregaticio")
                        glbSQL = glbSQL & ", " & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdAgenteNocivo")
                        ' Fixed placeholders fill the job, company type and company name (a space,
                        ' 0 and a space). tpMovimento is 1 and the registration fields are 0.
                        glbSQL = glbSQL & ", " & "' '"
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ", " & "' '"
                        glbSQL = glbSQL & ", " & "1"
                        glbSQL = glbSQL & ", " & nrdiasHTS
                        glbSQL = glbSQL & ", " & "0, 0"
                        glbSQL = glbSQL & ")"
                    Else
                        Dim nrdiasHTS As Long
                        nrdiasHTS = DateDiff6("d", CDate6(LocDtAdmissao), CDate6(mskDtDesligamento.FormattedText)) + 1
                        ' The UPDATE refreshes the end date, day count, links and codes, but keeps
                        ' the stored job, company type and company name.
                        glbSQL = "UPDATE HistoricoTempoServico SET "
                        glbSQL = glbSQL & "cdPessoa = " & supConverteNumeroFormatoAmericano(Loccdpessoa)
                        glbSQL = glbSQL & ", dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", dtAte = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", nrSequencia = 0"
                        glbSQL = glbSQL & ", CdMatricula = " & LoccdMatricula
                        glbSQL = glbSQL & ", sqContrato = " & LocMovimento(locContador).Sqcontrato
                        glbSQL = glbSQL & ", cdVinculoEmpregaticio = " & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdVinculoEmpregaticio")
                        glbSQL = glbSQL & ", cdAgenteNocivo = " & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdAgenteNocivo")
                        glbSQL = glbSQL & ", tpMovimento=1 "
                        glbSQL = glbSQL & ", nrDias = " & nrdiasHTS
                        glbSQL = glbSQL & ", nrInscricao = 0"
                        glbSQL = glbSQL & ", tpInscricao = 0"
                        glbSQL = glbSQL & " where cdPessoa = " & Loccdpessoa
                        glbSQL = glbSQL & " and dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy") & "#"
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    AdtoAnterior.Close()

                    ' Atualiza na tabela de funcionarios que ja foi desligado
                    glbSQL = "UPDATE Funcionario SET "
                    ' Marks the employee as terminated with the form's termination code and date,
                    ' and sets sqVaga to 0.
                    glbSQL = glbSQL & "cdDesligamento = " & Val(CType(mskCdDesligamento, SUControls.ISUControl).Text)
                    glbSQL = glbSQL & ", inPagaDiaDesligamento = " & If(chkInPagaDiaDesligamento.Value = 1, "'S'", "'N'")
                    glbSQL = glbSQL & ", dtRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                    ' Same month rule as DataPagamento at the top: a termination month before the
                    ' reference month stores the payment date as the calculation date.
                    If Format6(mskDtDesligamento.FormattedText, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                        glbSQL = glbSQL & ", dtCalcRescisao = #" & Format6(mskDtPagto.FormattedText, "mm/dd/yyyy") & "#"
                    Else
                        glbSQL = glbSQL & ", dtCalcRescisao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy") & "#"
                    End If
                    glbSQL = glbSQL & ", dtAvisoPrevio = " & If(IsDate6(LocDtAvisoPrevio), "#" & Format6(LocDtAvisoPrevio, "mm/dd/yyyy") & "#", "Null")
                    glbSQL = glbSQL & ", sqVaga = 0"
                    glbSQL = glbSQL & " where CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " and SqContrato = " & Val(LocMovimento(locContador).Sqcontrato)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAutoComandoSQL, glbPlataforma) Then
                        GoTo TrataErro
                    End If
                    ' The log line is written only after all of this row's statements have
                    ' succeeded.
                    supLogAtualizacao(sbbButtonBar.Menu, "INC RESCISAOFUNCIONARIO-cdMatricula:" & LoccdMatricula & ";dtDesligamento:" & mskDtDesligamento.FormattedText)
                    ' snpIntervaloDesligamento is closed once per processed row, after its last
                    ' use in the row.
                    snpIntervaloDesligamento.Close()

                    ' Verbs are generated only after the termination history and the employee
                    ' record for the row are written.
                    subGeraVerbasHomologNet(LoccdMatricula, LocMovimento(locContador).Sqcontrato)

                    ' quando inclui um desligamento retirar o filtro para geraçao de livros legais para evitar que o desligado nao entre no lrf
                    DeletaFiltroResultadoCod(LoccdMatricula, Val(LocMovimento(locContador).Sqcontrato), 0)
                End If
            End If
        Next

        ' Commit happens only after the loop, so every processed row is kept or lost together with
        ' the others.
        supCommitTrans()
        InstanciaProgressoDestroi()
        ' The form is cleared once here and again in the next step.
        supLimpaForm(Me.Form)

        ' limpa o form
        supLimpaForm(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' supVerificaErro classifies the error: 1 retries, 2 clears the form, and anything else
        ' closes the recordsets that may be open.
        Select Case supVerificaErro(Err)
            Case 1
                ' Resume runs the statement that raised the error again, so a lasting error keeps
                ' coming back to this handler.
                Resume
            Case 2
                supLimpaForm(Me.Form)
            Case Else
                ' Errors are ignored from here on, so closing a recordset that was never opened or
                ' is already closed does not stop the other closes.
                On Error Resume Next
                AdtoAnterior.Close()
                snpRescisao.Close()
                snpPeriodo13SParcelas.Close()
                Tp13Salario.Close()
        End Select
    End Sub
End Class
