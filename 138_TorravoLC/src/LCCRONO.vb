' Loads, validates, saves and deletes the monthly disbursement schedule kept in the
' CronogramaDesembolso table for a licitation process and its expense allocations. The load
' functions fill the shared arrays glbCronoDespesa (one entry per expense/source/application
' group) and glbCronogramaMes (one entry per saved month row), which callers then edit.
' funVerificaCronograma checks those arrays before funGravaCronograma inserts month rows. The
' delete and update functions build SQL against the same table, keyed by process, commitment
' (empenho) or CP balance reservation. When funCPintegrado marks the exercise as integrated, the
' load functions open the CP database first and close it at the end.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer

Imports [AS].Comum
Imports System.Text

Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAORecordset

Public Module LCCRONO

    ''' <summary>
    ''' Expense groups for the schedule; every fill starts with ReDim (0) and appends from index 1,
    ''' so slot 0 stays empty and every loop here runs from 1 to UBound6.
    ''' </summary>
    Public glbCronoDespesa() As typCronogramaDespesa
    ''' <summary>
    ''' Month rows read from CronogramaDesembolso, indexed from 1 like glbCronoDespesa;
    ''' funAlimentaCronograma and funAlimentaCronogramaReq clear it before reading.
    ''' </summary>
    Public glbCronogramaMes() As TypCronogramaMes
    Public glbCronogramaPedido() As typCronogramaPedidoEmpenho

    ''' <summary>
    ''' Set to True (-1 as a Short) whenever at least one saved month row is loaded; nothing in this
    ''' module clears it, so callers must reset it before relying on it.
    ''' </summary>
    Public glfTemCronograma As Short

    ''' <summary>
    ''' Loop counters shared by funGravaCronograma and funVerificaCronograma; functions that declare
    ''' their own locIndice local hide this field.
    ''' </summary>
    Private locIndice As Int32
    Private locIndice2 As Int32

    ''' <summary>
    ''' When set, loaded month rows get vlrEstimadoMes = 0 instead of the saved value; the load
    ''' functions clear it after reading rows, so it affects a single load.
    ''' </summary>
    Public glbNAOCarregaValoresdosMesesCronograma As Boolean

    ''' <summary>
    ''' Copies every row of the container into a glbOrcamentario array, then hands it to
    ''' funAlimentaCronograma with the same arguments and returns that function's result.
    ''' </summary>
    Public Function funAlimentaCronogramaContainer(ByVal glbDespesa As SULibrary.clsContainer, _
                                        ByVal pDtAnoProcesso As Short, _
                                        ByVal pNrProcesso As Int32, _
                                        ByVal parExercicio As Short, _
                                        ByVal parMesMovimento As Short, _
                                        Optional ByVal parnrReservaSaldoCP As Int32 = 0, _
                                        Optional ByVal parcdDespesa As Int32 = 0, _
                                        Optional ByVal pardtAnoProcesso As Short = 0, _
                                        Optional ByVal parNrProcesso As Int32 = 0)

        ' Starts with one element so slot 0 is the unused placeholder that funAlimentaCronograma
        ' expects; real rows begin at index 1.
        Dim glbDespesaOrc(0) As glbOrcamentario
        Dim glfMesGravado As Boolean

        glfMesGravado = False

        ' Rewinds the container so all rows are read whatever its current position; after the loop
        ' it is left at EOF.
        glbDespesa.MoveFirst()

        While Not glbDespesa.EOF

            ' Grows the array by one and fills the new last slot; with three container rows the
            ' array ends with UBound 3 and data in slots 1 to 3.
            ReDim Preserve glbDespesaOrc(UBound6(glbDespesaOrc, 1) + 1)
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).cdDespesa = glbDespesa.FieldByName("cdDespesa").AsString
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).cdFonteRecurso = glbDespesa.FieldByName("cdFonteRecurso").AsString
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).cdAplicacao = glbDespesa.FieldByName("cdAplicacao").AsString
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).vlDespesa = glbDespesa.FieldByName("vlDespesa").AsCurrency
            ' Container rows carry no commitment, reservation or request date, so these start
            ' empty and the schedule groups have no reservation data.
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).nrEmpenho = 0
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).nrReserva = 0
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).dtSolicitacao = ""
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).dtAnoExercicio = CShort(glbDespesa.FieldByName("dtAnoExercicio").AsInteger)
            glbDespesaOrc(UBound6(glbDespesaOrc, 1)).cdDetFonteRecurso = ""

            glbDespesa.MoveNext()
        End While

        ' Optional filters are passed through unchanged, so a zero here means no filter in the
        ' month query.
        Return funAlimentaCronograma(glbDespesaOrc, pDtAnoProcesso, pNrProcesso, parExercicio, parMesMovimento, parnrReservaSaldoCP, parcdDespesa, pardtAnoProcesso, parNrProcesso)

    End Function

    ''' <summary>
    ''' Rebuilds glbCronoDespesa and glbCronogramaMes for one process and exercise and returns True
    ''' on success, False on any early exit or error. If the exercise equals the process year, or
    ''' the process is a price registration, saved month rows are loaded from CronogramaDesembolso.
    ''' Otherwise, when glbReserva is 0, expense groups are built from glbDespesa with balances that
    ''' include request reservations.
    ''' </summary>
    Public Function funAlimentaCronograma(ByRef glbDespesa() As glbOrcamentario, _
                                        ByVal pDtAnoProcesso As Short, _
                                        ByVal pNrProcesso As Int32, _
                                        ByVal parExercicio As Short, _
                                        ByVal parMesMovimento As Short, _
                                        Optional ByVal parnrReservaSaldoCP As Int32 = 0, _
                                        Optional ByVal parcdDespesa As Int32 = 0, _
                                        Optional ByVal pardtAnoProcesso As Short = 0, _
                                        Optional ByVal parNrProcesso As Int32 = 0)


        Dim locIndice As Int32
        Dim locCdDespesa As Int32
        Dim glfMesGravado As Boolean

        Dim pardbaCronograma As DAORecordset

        Try

            ' Both shared arrays are reset to the empty placeholder before anything else, so a
            ' failed call still leaves no rows from a previous process.
            ReDim glbCronoDespesa(0)
            ReDim glbCronogramaMes(0)

            funAlimentaCronograma = False

            ' For an integrated exercise the CP database must be opened first, because the balance
            ' lookups below depend on it; if it cannot be opened the function returns False.
            If Left(funCPintegrado(parExercicio), 1) = "S" Then
                If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then Exit Function
            End If

            glfMesGravado = False

            Dim glfRegistroPreco As Boolean = False

            ' Checks whether the process is flagged as a price registration (inRegistroPreco =
            ' -1); any returned row means it is one.
            If Val(pNrProcesso) <> 0 Then

                glbSQL = "SELECT inRegistroPreco FROM ProcessoLicitatorio "
                glbSQL = glbSQL & " Where dtAnoProcesso = " & pDtAnoProcesso
                glbSQL = glbSQL & " AND nrProcesso = " & Val(pNrProcesso)
                glbSQL = glbSQL & " AND inRegistroPreco = -1"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaReadOnly, glbPlataforma, pardbaCronograma) Then Exit Function

                If Not pardbaCronograma.EOF Then
                    glfRegistroPreco = True
                End If

                pardbaCronograma.Close()

            End If

            ' Same year as the process: the schedule already exists in the table, so only the
            ' saved month rows are loaded below.
            If parExercicio = pDtAnoProcesso Then
                glfMesGravado = True
            Else
                ' With a nonzero glbReserva neither branch runs, glfMesGravado stays False, and
                ' the function returns True with empty arrays.
                If glbReserva = 0 Then

                    If Not glfRegistroPreco Then

                        ' Only positive vlDespesa values count; zero or negative lines are skipped
                        ' entirely.
                        For locIndice = 1 To UBound6(glbDespesa, 1)

                            If glbDespesa(locIndice).vlDespesa > 0 Then

                                ' A line merges only with the last group appended. Example: lines
                                ' A(100), A(50), B(30), A(20) give groups A=150, B=30, A=20,
                                ' because the final A no longer matches the last group.
                                If glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = glbDespesa(locIndice).cdDespesa And _
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = glbDespesa(locIndice).cdFonteRecurso And _
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = glbDespesa(locIndice).cdAplicacao Then

                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado += glbDespesa(locIndice).vlDespesa
                                Else

                                    ' Looks up the amount already reserved for this expense by the
                                    ' request identified by pardtAnoProcesso and parNrProcesso; it
                                    ' is looked up once per new group.
                                    Dim locNrReservaSaldoCP As Decimal = funBuscaReservaRecursoRequisicao(pardtAnoProcesso, CInt(glbDespesa(locIndice).cdDespesa), parNrProcesso)

                                    ReDim Preserve glbCronoDespesa(UBound6(glbCronoDespesa, 1) + 1)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = glbDespesa(locIndice).cdDespesa
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = glbDespesa(locIndice).cdFonteRecurso
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = glbDespesa(locIndice).cdAplicacao
                                    ' Available value for the year is the schedule balance up to
                                    ' parMesMovimento plus the request reservation, e.g. a balance
                                    ' of 5000 with 1200 reserved gives 6200.
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrDisponivelAno = funSaldoCronograma(CInt(glbDespesa(locIndice).cdDespesa), parMesMovimento, 0, 0, 0) + locNrReservaSaldoCP
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado = glbDespesa(locIndice).vlDespesa
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrRequisicao = CStr(glbDespesa(locIndice).nrEmpenho)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrReserva = CStr(glbDespesa(locIndice).nrReserva)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).dtReserva = CStr(glbDespesa(locIndice).dtSolicitacao)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrEmpenho = CStr(glbDespesa(locIndice).nrEmpenho)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).dtAnoExercicio = glbDespesa(locIndice).dtAnoExercicio
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlReservadoRequisicao = locNrReservaSaldoCP
                                    ' Marks the group as having a request reservation whenever the
                                    ' looked-up amount is nonzero.
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).temReservaRequisicao = If((locNrReservaSaldoCP = 0), False, True)
                                    glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDetFonteRecurso = CStr(glbDespesa(locIndice).cdDetFonteRecurso)

                                End If

                            End If

                        Next

                    Else
                        ' Price registration processes in another exercise use the saved month
                        ' rows instead of building groups.
                        glfMesGravado = True
                    End If

                End If

            End If

            If glfMesGravado Then

                ' With a process number, saved month rows are read; with none, groups are built
                ' from glbDespesa without reservation lookups.
                If Val(pNrProcesso) <> 0 Then

                    ' Only rows not yet tied to a commitment (nrEmpenho = 0 and dtAnoEmpenho = 0)
                    ' for this process and exercise are loaded.
                    glbSQL = "SELECT * FROM CronogramaDesembolso WHERE dtAnoProcesso = " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
                    glbSQL = glbSQL & " AND dtAnoExercicio = " & parExercicio
                    glbSQL = glbSQL & " AND nrEmpenho = 0 "
                    glbSQL = glbSQL & " AND dtAnoEmpenho = 0 "

                    ' A zero or negative reservation number or expense code adds no filter, so all
                    ' matching rows are returned.
                    If parnrReservaSaldoCP > 0 Then
                        glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parnrReservaSaldoCP
                    End If

                    If parcdDespesa > 0 Then
                        glbSQL = glbSQL & " AND CdDespesa = " & parcdDespesa
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaReadOnly, glbPlataforma, pardbaCronograma) Then Exit Function

                    ' subMontaSaldoCronograma runs for the first row and again each time cdDespesa
                    ' differs from the previous row, so a run of equal expense codes triggers one
                    ' call.
                    If Not pardbaCronograma.EOF Then
                        locCdDespesa = pardbaCronograma("cdDespesa").Value
                        Call subMontaSaldoCronograma(locCdDespesa)
                    End If

                    Do While Not pardbaCronograma.EOF

                        If locCdDespesa <> pardbaCronograma("cdDespesa").Value Then

                            locCdDespesa = pardbaCronograma("cdDespesa").Value
                            Call subMontaSaldoCronograma(locCdDespesa)

                        End If

                        ' One array entry per table row, in recordset order; the first row lands
                        ' in slot 1.
                        ReDim Preserve glbCronogramaMes(UBound6(glbCronogramaMes, 1) + 1)

                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdDespesa = pardbaCronograma("cdDespesa").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdFonteRecurso = pardbaCronograma("cdFonteRecurso").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdAplicacao = pardbaCronograma("cdAplicacao").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).Mes = pardbaCronograma("Mes").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).idTipoLancamento = pardbaCronograma("idTipoLancamento").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).nrEmpenho = pardbaCronograma("nrEmpenho").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dtAnoEmpenho = pardbaCronograma("dtAnoEmpenho").Value
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dtAnoExercicio = pardbaCronograma("dtAnoExercicio").Value
                        ' Monthly availability comes from funBuscaSaldoCronograma for this expense
                        ' and month, looked up per row.
                        glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes = funBuscaSaldoCronograma(pardbaCronograma("cdDespesa").Value, 0, pardbaCronograma("Mes").Value, 0, 0)

                        ' The saved estimate is copied unless the one-shot flag asks for the
                        ' months to start at zero.
                        If Not glbNAOCarregaValoresdosMesesCronograma Then
                            glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrEstimadoMes = pardbaCronograma("vlrEstimadoMes").Value
                        Else
                            glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrEstimadoMes = 0
                        End If

                        pardbaCronograma.MoveNext()
                        glfTemCronograma = True

                    Loop

                    ' Cleared whenever this branch runs, even if no rows matched, so the next load
                    ' copies saved values again.
                    glbNAOCarregaValoresdosMesesCronograma = False

                    pardbaCronograma.Close()

                Else

                    ' Same adjacent-merge grouping as above, but vlrDisponivelAno holds only the
                    ' schedule balance, and no reservation fields are set.
                    For locIndice = 1 To UBound6(glbDespesa, 1)

                        If glbDespesa(locIndice).vlDespesa > 0 Then

                            If glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = glbDespesa(locIndice).cdDespesa And _
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = glbDespesa(locIndice).cdFonteRecurso And _
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = glbDespesa(locIndice).cdAplicacao Then

                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado += glbDespesa(locIndice).vlDespesa
                            Else
                                ReDim Preserve glbCronoDespesa(UBound6(glbCronoDespesa, 1) + 1)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = glbDespesa(locIndice).cdDespesa
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = glbDespesa(locIndice).cdFonteRecurso
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = glbDespesa(locIndice).cdAplicacao
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrDisponivelAno = funSaldoCronograma(CInt(glbDespesa(locIndice).cdDespesa), parMesMovimento, 0, 0, 0)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado = glbDespesa(locIndice).vlDespesa
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrRequisicao = CStr(glbDespesa(locIndice).nrEmpenho)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrReserva = CStr(glbDespesa(locIndice).nrReserva)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).dtReserva = CStr(glbDespesa(locIndice).dtSolicitacao)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).nrEmpenho = CStr(glbDespesa(locIndice).nrEmpenho)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).dtAnoExercicio = glbDespesa(locIndice).dtAnoExercicio
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDetFonteRecurso = glbDespesa(locIndice).cdDetFonteRecurso

                            End If

                        End If

                    Next

                End If

            End If

            ' Closes the CP database opened at the start; a failed close only shows a message and
            ' the function still returns True.
            If Left(funCPintegrado(parExercicio), 1) = "S" Then
                If Not funFechaBanco(True, True) Then
                    supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), MsgBoxStyle.Information)
                End If
            End If

            ' Reached only when every query succeeded; exceptions go to the Catch with the result
            ' still False.
            funAlimentaCronograma = True

            Exit Function

        Catch ex As Exception
            ' Errors are shown to the user, not rethrown, so callers see only the False result.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try


    End Function

    ''' <summary>
    ''' Removes every schedule row tied to one commitment, whatever its process or entry type, and
    ''' returns supExecutaSQL's result; an exception is passed to supTrataErro and yields False.
    ''' </summary>
    Public Function funExcluiCronograma(ByVal pAnoEmpenho As Short, _
                                        ByVal pNrEmpenho As Int32) As Boolean

        Try

            Dim sql As New StringBuilder(String.Empty)

            sql.AppendLine("DELETE CRONOGRAMADESEMBOLSO")
            sql.AppendLine(String.Format(" WHERE dtAnoEmpenho = {0}", pAnoEmpenho))
            sql.AppendLine(String.Format("   AND nrEmpenho = {0}", pNrEmpenho))

            Return supExecutaSQL(sql.ToString(), 0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Deletes or rewrites CronogramaDesembolso rows of one process, with pTipoExclusao choosing
    ''' the extra filter or replacing the statement. After the statement runs, an entry is logged
    ''' under pchOpcao, and True is returned only if both steps succeed.
    ''' </summary>
    Public Function funExcluiCronograma(ByVal pchOpcao As String, _
                                        ByVal pDtAnoProcesso As Object, _
                                        ByVal pNrProcesso As Object, _
                                        ByVal ptipoProcesso As Object, _
                                        ByVal pDtAnoEmpenho As Object, _
                                        ByVal pnrEmpenho As Object, _
                                        ByVal pcdDespesa As Object, _
                                        ByVal pcdFonteRecurso As Object, _
                                        ByVal pcdAplicacao As Object, _
                                        ByVal pTipoExclusao As Short, _
                                        Optional ByVal pNrreservaSaldoCP As Int32 = 0, _
                                        Optional ByVal pdtAnoExercicio As Object = 0)

        Dim rstReq As DAORecordset

        Try

            funExcluiCronograma = False

            ' Base statement filters by process year, number and type; each case below appends to
            ' it, except cases 4 and 7, which replace it.
            glbSQL = "DELETE FROM CRONOGRAMADESEMBOLSO"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & " " & pDtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & " " & pNrProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & " " & ptipoProcesso


            ' A pTipoExclusao value outside 0 to 8 adds no filter, so every row of the process is
            ' deleted.
            Select Case pTipoExclusao
                ' Removes entries of both types 1 and 2 for the process.
                Case 0
                    glbSQL = glbSQL & " AND (IDTIPOLANCAMENTO = 1"
                    glbSQL = glbSQL & " OR IDTIPOLANCAMENTO = 2)"
                ' Removes type 1 entries of one CP reservation within one exercise.
                Case 1
                    glbSQL = glbSQL & " AND IDTIPOLANCAMENTO = 1"
                    glbSQL = glbSQL & " AND NRRESERVASALDOCP = " & pNrreservaSaldoCP
                    glbSQL = glbSQL & " AND DTANOEXERCICIO = " & pdtAnoExercicio
                ' Removes type 2 entries of one commitment.
                Case 2
                    glbSQL = glbSQL & " AND IDTIPOLANCAMENTO = 2"
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & " " & pDtAnoEmpenho
                    glbSQL = glbSQL & " AND nrEmpenho = " & " " & pnrEmpenho
                ' Removes all entries of one commitment regardless of type.
                Case 3
                    'Para Anular empenho
                    glbSQL = glbSQL & " AND dtAnoEmpenho = " & " " & pDtAnoEmpenho
                    glbSQL = glbSQL & " AND nrEmpenho = " & " " & pnrEmpenho
                ' Renumbers the type 2 rows of a commitment instead of deleting them; the SELECT
                ' finds the highest stored number whose last seven digits equal pnrEmpenho.
                Case 4
                    'Para Alterar valor
                    glbSQL = "SELECT MAX(NREMPENHO) AS NREMPENHO FROM CRONOGRAMADESEMBOLSO"
                    glbSQL = glbSQL & " WHERE DTANOPROCESSO = " & " " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND NRPROCESSO = " & " " & pNrProcesso
                    glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & " " & ptipoProcesso
                    glbSQL = glbSQL & " AND IDTIPOLANCAMENTO = 2"
                    glbSQL = glbSQL & " AND DTANOEMPENHO = " & " " & pDtAnoEmpenho
                    glbSQL = glbSQL & " AND RIGHT(NREMPENHO, 7) = " & " " & pnrEmpenho

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaReadOnly, glbPlataforma, rstReq) Then Exit Function

                    If Not rstReq.EOF Then
                        ' If that number is above 100000000, the new number is it plus 10000000;
                        ' otherwise 100000000 is added to pnrEmpenho, e.g. 1234 becomes 100001234.
                        If rstReq("nrEmpenho").Value > 100000000 Then
                            glbSQL = "UPDATE CRONOGRAMADESEMBOLSO SET NREMPENHO = " & rstReq("nrEmpenho").Value + 10000000
                        Else
                            glbSQL = "UPDATE CRONOGRAMADESEMBOLSO SET NREMPENHO = " & pnrEmpenho + 100000000
                        End If
                    End If

                    rstReq.Close()

                    ' The UPDATE applies to rows whose nrEmpenho equals pnrEmpenho exactly, with
                    ' the same process, type 2 and year filters as the SELECT.
                    glbSQL = glbSQL & " WHERE DTANOPROCESSO = " & " " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND NRPROCESSO = " & " " & pNrProcesso
                    glbSQL = glbSQL & " AND CDTIPOPROCESSO = " & " " & ptipoProcesso
                    glbSQL = glbSQL & " AND IDTIPOLANCAMENTO = 2"
                    glbSQL = glbSQL & " AND DTANOEMPENHO = " & " " & pDtAnoEmpenho
                    glbSQL = glbSQL & " AND NREMPENHO = " & " " & pnrEmpenho
                ' Removes only the rows not yet tied to a commitment.
                Case 5
                    glbSQL = glbSQL & " AND dtAnoEmpenho = 0 "
                    glbSQL = glbSQL & " AND nrEmpenho = 0 "
                ' Same as case 5 but limited to one expense/source/application group.
                Case 6
                    glbSQL = glbSQL & " AND dtAnoEmpenho = 0 "
                    glbSQL = glbSQL & " AND nrEmpenho = 0 "
                    glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & pcdFonteRecurso
                    glbSQL = glbSQL & " AND cdAplicacao = " & pcdAplicacao
                ' Keeps the rows but detaches them from the commitment by zeroing its number and
                ' year.
                Case 7
                    glbSQL = "UPDATE CRONOGRAMADESEMBOLSO SET nrEmpenho = 0, dtAnoEmpenho = 0 "
                    glbSQL = glbSQL & " WHERE dtAnoProcesso = " & " " & pDtAnoProcesso
                    glbSQL = glbSQL & " AND nrProcesso = " & " " & pNrProcesso
                    glbSQL = glbSQL & " AND cdTipoProcesso = " & " " & ptipoProcesso
                    glbSQL = glbSQL & " AND nrEmpenho = " & " " & pnrEmpenho
                    glbSQL = glbSQL & " AND DTANOEMPENHO = " & " " & pDtAnoEmpenho
                ' Same as case 1 but limited to one expense/source/application group.
                Case 8
                    glbSQL = glbSQL & " AND IDTIPOLANCAMENTO = 1"
                    glbSQL = glbSQL & " AND NRRESERVASALDOCP = " & pNrreservaSaldoCP
                    glbSQL = glbSQL & " AND DTANOEXERCICIO = " & pdtAnoExercicio
                    glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & pcdFonteRecurso
                    glbSQL = glbSQL & " AND cdAplicacao = " & pcdAplicacao

            End Select

            ' Runs the built statement, DELETE or UPDATE, through the execute mode of
            ' supCreateRecordset; a failure returns False without logging.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaExecute, glbPlataforma) Then Exit Function

            ' The log text records the process and commitment keys and the system version for
            ' every case.
            If Not supLogAtualizacao(pchOpcao, "Exc Cronograma de Desembolso - dtAnoProcesso = " & pDtAnoProcesso & "; cdTipoProcesso = " & ptipoProcesso & "; nrProcesso = " & pNrProcesso & "; DtAnoEmpenho = " & pDtAnoEmpenho & "; nrEmpenho = " & pnrEmpenho & "; nrVersao:" & clsVersaoSistema.CompletaFormatada) Then Exit Function

            funExcluiCronograma = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Deletes the type 1 schedule rows of a process for each group in parDespesas, from index 1.
    ''' An empty array (UBound 0) deletes nothing and returns True; the first failed delete returns
    ''' False.
    ''' </summary>
    Public Function funExcluiCronogramaReservaVirada(ByVal pardtAnoProcesso As Object, _
                                        ByVal parNrProcesso As Object, _
                                        ByRef parDespesas() As typCronogramaDespesa)

        Dim locIndice As Int32

        Try

            funExcluiCronogramaReservaVirada = False

            ' One DELETE per group, keyed by expense, source and application, so repeated groups
            ' only repeat the same delete.
            For locIndice = 1 To UBound6(parDespesas, 1)

                If Not supCreateRecordset("DELETE FROM CRONOGRAMADESEMBOLSO" & _
                                          " WHERE dtAnoProcesso =  " & pardtAnoProcesso & _
                                          " AND nrProcesso =  " & parNrProcesso & _
                                          " AND idTipoLancamento = 1" & _
                                          " AND cdDespesa = " & parDespesas(locIndice).cdDespesa & _
                                          " AND cdFonteRecurso = " & parDespesas(locIndice).cdFonteRecurso & _
                                          " AND cdAplicacao = " & parDespesas(locIndice).cdAplicacao, _
                                          0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaExecute, glbPlataforma) Then Exit Function

            Next

            ' Returns True only when every delete succeeded; an exception is shown and the earlier
            ' False stands.
            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Ties schedule rows of a CP reservation to a commitment by writing its year and number; the
    ''' result comes from supExecutaSQL, and exceptions yield False.
    ''' </summary>
    Public Function funUpdatePedEmpCronogramaReservaSaldoCP(ByVal pAnoEmpenho As Short, _
                                                     ByVal pNrEmpenho As Int32, _
                                                     ByVal pNrReservaCP As Int32, _
                                                     ByVal pCdDespesa As Int32, _
                                                     ByVal pCdFonte As Int32, _
                                                     ByVal pCdAplicacao As Int32) As Boolean
        Try

            Dim sql As New StringBuilder(String.Empty)

            sql.AppendLine("UPDATE CRONOGRAMADESEMBOLSO")
            sql.AppendLine(String.Format("   SET dtAnoEmpenho = {0}", pAnoEmpenho))
            sql.AppendLine(String.Format("     , nrEmpenho = {0}", pNrEmpenho))
            ' Rows match by reservation number and the expense/source/application triple only, not
            ' by process.
            sql.AppendLine(String.Format(" WHERE nrReservaSaldoCP = {0}", pNrReservaCP))
            sql.AppendLine(String.Format("   AND cdDespesa = {0}", pCdDespesa))
            sql.AppendLine(String.Format("   AND cdAplicacao = {0}", pCdAplicacao))
            sql.AppendLine(String.Format("   AND cdFonteRecurso = {0}", pCdFonte))


            Return supExecutaSQL(sql.ToString(), 0, Nothing)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Stamps a CP reservation number onto every schedule row of one commitment, so
    ''' funUpdatePedEmpCronogramaReservaSaldoCP can later find those rows by reservation.
    ''' </summary>
    Public Function funUpdateNrReservaSaldoCPCronogramaPedEmp(ByVal pAnoEmpenho As Short, _
                                                       ByVal pNrEmpenho As Int32, _
                                                       ByVal pNrReservaCP As Int32) As Boolean
        Try

            Dim sql As New StringBuilder(String.Empty)

            sql.AppendLine("UPDATE CRONOGRAMADESEMBOLSO")
            sql.AppendLine(String.Format("   SET nrReservaSaldoCP = {0}", pNrReservaCP))
            sql.AppendLine(String.Format(" WHERE dtAnoEmpenho = {0}", pAnoEmpenho))
            sql.AppendLine(String.Format("   AND nrEmpenho = {0}", pNrEmpenho))

            Return supExecutaSQL(sql.ToString(), 0, Nothing)

        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Inserts a type 1 row into CronogramaDesembolso for each selected month entry of locCronoMes,
    ''' then logs the insertion. It returns True (-1 as Int16) when all inserts and the log succeed,
    ''' or False (0) on the first failure or an exception.
    ''' </summary>
    Public Function funGravaCronograma(ByVal pDtAnoProcesso As Object, _
                                        ByVal pNrProcesso As Object, _
                                        ByVal ptipoProcesso As Object, _
                                        ByRef locCronoMes() As TypCronogramaMes, _
                                        ByVal pDtAnoEmpenho As Object, _
                                        ByVal pnrEmpenho As Object, _
                                        ByVal pcdDespesa As Object, _
                                        ByVal pcdFonteRecurso As Object, _
                                        ByVal pcdAplicacao As Object) As Int16
        Try

            ' locIndice here is the module field, so its value after the call is visible to other
            ' code in this module.
            funGravaCronograma = False

            'Verifica se ja existe despesa no cronograma
            For locIndice = 1 To UBound6(locCronoMes, 1)
                ' A month entry is written when its expense matches pcdDespesa, or the source
                ' matches with pcdDespesa = 0, or the application matches with pcdFonteRecurso =
                ' 0; pcdAplicacao = 0 selects every entry.
                If pcdDespesa = locCronoMes(locIndice).cdDespesa Or _
                        (pcdDespesa = 0 And pcdFonteRecurso = locCronoMes(locIndice).cdFonteRecurso) Or _
                        (pcdFonteRecurso = 0 And pcdAplicacao = locCronoMes(locIndice).cdAplicacao) Or _
                        pcdAplicacao = 0 Then

                    glbSQL = "INSERT INTO CRONOGRAMADESEMBOLSO (dtAnoProcesso, "
                    glbSQL = glbSQL & " nrProcesso, "
                    glbSQL = glbSQL & " cdTipoProcesso, "
                    glbSQL = glbSQL & " cdDespesa, "
                    glbSQL = glbSQL & " cdFonteRecurso, "
                    glbSQL = glbSQL & " cdAplicacao, "
                    glbSQL = glbSQL & " Mes, "
                    glbSQL = glbSQL & " vlrEstimadoMes, "
                    glbSQL = glbSQL & " dtAnoEmpenho, "
                    glbSQL = glbSQL & " nrEmpenho, "
                    glbSQL = glbSQL & " dtAnoExercicio, "
                    glbSQL = glbSQL & " idTipoLancamento, "
                    glbSQL = glbSQL & " nrReservaSaldoCP) "
                    glbSQL = glbSQL & " VALUES ( " & pDtAnoProcesso
                    glbSQL = glbSQL & ", " & pNrProcesso
                    glbSQL = glbSQL & ", " & ptipoProcesso
                    glbSQL = glbSQL & ", " & locCronoMes(locIndice).cdDespesa
                    glbSQL = glbSQL & ", " & locCronoMes(locIndice).cdFonteRecurso
                    ' An empty application code is written as 0 so the SQL stays numeric.
                    glbSQL = glbSQL & ", " & If(locCronoMes(locIndice).cdAplicacao = "", 0, locCronoMes(locIndice).cdAplicacao)
                    glbSQL = glbSQL & ", " & locCronoMes(locIndice).Mes
                    ' The month value is converted to Double and passed through
                    ' supConverteNumeroFormatoAmericano before being placed in the SQL text.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(locCronoMes(locIndice).vlrEstimadoMes))
                    glbSQL = glbSQL & ", " & pDtAnoEmpenho
                    glbSQL = glbSQL & ", " & pnrEmpenho
                    ' When glbReserva is True each row keeps its own exercise; otherwise every row
                    ' gets the current glbExercicio.
                    If glbReserva = True Then
                        glbSQL = glbSQL & ", " & locCronoMes(locIndice).dtAnoExercicio
                    Else
                        glbSQL = glbSQL & ", " & glbExercicio
                    End If
                    ' New rows are always entry type 1 with reservation number 0;
                    ' funUpdateNrReservaSaldoCPCronogramaPedEmp can set the reservation
                    ' afterwards.
                    glbSQL = glbSQL & ", 1 "
                    glbSQL = glbSQL & ", 0)"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaExecute, glbPlataforma) Then Exit Function

                End If

            Next locIndice

            ' The log runs once after all inserts, even if no entry was selected.
            If Not supLogAtualizacao("Cronograma", "Inc Cronograma de Desembolso - dtAnoProcesso = " & pDtAnoProcesso & "; cdTipoProcesso = " & ptipoProcesso & "; nrProcesso = " & pNrProcesso & "; DtAnoEmpenho = " & pDtAnoEmpenho & "; nrEmpenho = " & pnrEmpenho & "; nrVersao:" & clsVersaoSistema.CompletaFormatada) Then Exit Function

            funGravaCronograma = True

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try


    End Function

    ''' <summary>
    ''' Checks that the month entries of each expense group add up to its estimated value and warns
    ''' the user on the first mismatch. It returns True (-1) when all groups agree and False (0)
    ''' when there are no groups or a group differs.
    ''' </summary>
    Public Function funVerificaCronograma(ByRef locCronoDespesa() As typCronogramaDespesa, _
                                        ByRef locCronoMes() As TypCronogramaMes) As Int16

        Try

            Dim locVlrMeses As Decimal = 0

            funVerificaCronograma = False

            ' UBound 0 means only the placeholder slot exists, so nothing was filled in and saving
            ' is refused.
            If UBound6(locCronoDespesa, 1) = 0 Then
                supSMsgBox("O Cronograma de Desembolso não foi preenchido." & Chr(13) & _
                                        "Gravação cancelada.", MsgBoxStyle.Exclamation)

                Exit Function
            Else
                For locIndice = 1 To UBound6(locCronoDespesa, 1)
                    ' Sums every month entry whose expense, source and application all match the
                    ' current group.
                    For locIndice2 = 1 To UBound6(locCronoMes, 1)

                        If locCronoDespesa(locIndice).cdDespesa = locCronoMes(locIndice2).cdDespesa And _
                            locCronoDespesa(locIndice).cdFonteRecurso = locCronoMes(locIndice2).cdFonteRecurso And _
                            locCronoDespesa(locIndice).cdAplicacao = locCronoMes(locIndice2).cdAplicacao Then

                            locVlrMeses = locVlrMeses + locCronoMes(locIndice2).vlrEstimadoMes

                        End If

                    Next locIndice2

                    ' The group estimate, formatted to two decimals, is compared with the month
                    ' sum, e.g. 1000.00 against 400 + 600 passes, while 400 + 500 = 900 fails and
                    ' stops the check.
                    If Format6(locCronoDespesa(locIndice).vlrEstimado, "0.00", 0, 0) <> locVlrMeses Then
                        supSMsgBox("O Cronograma de Desembolso para a despesa " & locCronoDespesa(locIndice).cdDespesa & _
                                    ", fonte de recurso " & locCronoDespesa(locIndice).cdFonteRecurso & _
                                    ", aplicação " & locCronoDespesa(locIndice).cdAplicacao & " não foi preenchido corretamente." & Chr(13) & _
                                    " A soma dos meses não confere com o valor da despesa " & locCronoDespesa(locIndice).cdDespesa & ".", MsgBoxStyle.Exclamation)
                        Exit Function
                    Else
                        ' The sum is reset after each matching group so the next group starts from
                        ' zero.
                        locVlrMeses = 0
                    End If

                Next locIndice
            End If

            funVerificaCronograma = True

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Loads the saved, not yet committed month rows of a request (process type 99) into
    ''' glbCronogramaMes and returns True on success. It leaves glbCronoDespesa holding only the
    ''' placeholder and opens and closes the CP database when the exercise is integrated.
    ''' </summary>
    Public Function funAlimentaCronogramaReq(ByRef glbDespesa() As glbOrcamentario, _
                                           ByVal pDtAnoProcesso As Int64, _
                                           ByVal pNrProcesso As Int32, _
                                           ByVal parExercicio As Short, _
                                           ByVal parMesMovimento As Short, _
                                            Optional ByVal parnrReservaSaldoCP As Int32 = 0, _
                                            Optional ByVal parcdDespesa As Int32 = 0) As Boolean

        Dim pardbaCronograma As DAORecordset

        On Error GoTo lab_Erro

        ReDim glbCronoDespesa(0)
        ReDim glbCronogramaMes(0)

        funAlimentaCronogramaReq = False

        If Left(funCPintegrado(parExercicio), 1) = "S" Then
            If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then Exit Function
        End If

        ' Same month filters as funAlimentaCronograma, with cdtipoProcesso fixed at 99 and the
        ' same optional reservation and expense filters.
        glbSQL = "SELECT * FROM CronogramaDesembolso WHERE dtAnoProcesso = " & pDtAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
        glbSQL = glbSQL & " AND cdtipoProcesso = 99 "
        glbSQL = glbSQL & " AND dtAnoExercicio = " & parExercicio
        glbSQL = glbSQL & " AND nrEmpenho = 0 "
        glbSQL = glbSQL & " AND dtAnoEmpenho = 0 "
        If parnrReservaSaldoCP > 0 Then
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parnrReservaSaldoCP
        End If
        If parcdDespesa > 0 Then
            glbSQL = glbSQL & " AND CdDespesa = " & parcdDespesa
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbaReadOnly, glbPlataforma, pardbaCronograma) Then Exit Function

        If Not pardbaCronograma.EOF Then

            Do While Not pardbaCronograma.EOF

                ReDim Preserve glbCronogramaMes(UBound6(glbCronogramaMes, 1) + 1)

                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdDespesa = pardbaCronograma("cdDespesa").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdFonteRecurso = pardbaCronograma("cdFonteRecurso").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdAplicacao = pardbaCronograma("cdAplicacao").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).Mes = pardbaCronograma("Mes").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).idTipoLancamento = pardbaCronograma("idTipoLancamento").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).nrEmpenho = pardbaCronograma("nrEmpenho").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dtAnoEmpenho = pardbaCronograma("dtAnoEmpenho").Value
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dtAnoExercicio = pardbaCronograma("dtAnoExercicio").Value
                ' Monthly availability comes from funSaldoCronograma with the month converted to
                ' Short, rather than from funBuscaSaldoCronograma.
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes = funSaldoCronograma(pardbaCronograma("cdDespesa").Value, 0, CShort(pardbaCronograma("Mes").Value), 0, 0)
                If Not glbNAOCarregaValoresdosMesesCronograma Then
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrEstimadoMes = pardbaCronograma("vlrEstimadoMes").Value
                Else
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrEstimadoMes = 0
                End If

                pardbaCronograma.MoveNext()
                glfTemCronograma = True

            Loop
            ' The one-shot flag is cleared only when rows were found; with no rows it stays set
            ' for the next load.
            glbNAOCarregaValoresdosMesesCronograma = False
            pardbaCronograma.Close()

        End If

        ' A failed close shows a message but the function still returns True; a runtime error
        ' jumps to lab_Erro with the result still False.
        If Left(funCPintegrado(parExercicio), 1) = "S" Then
            If Not funFechaBanco(True, True) Then
                supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), MsgBoxStyle.Critical)
            End If
        End If

        funAlimentaCronogramaReq = True

        Exit Function

lab_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

End Module
