' Rebuilds the HistoricoAfastamentoIntervalo rows of one employee contract for leave motives
' flagged inDesconsideraAfastAnt = -1, splitting each leave period into the day bands
' (sqIntervalo) defined for its motive. It first runs RefazHistoricoAfastamentoIntervalo_VIGENCIA,
' then reads the matching HistoricoAfastamento records and deletes the existing interval rows for
' the same motives. It then walks the records in motive, CID and start-date order. Band limits and
' running allocated-day counts live in the shared module array ArrayMAI, which
' RefazHistoricoAfastamentoIntervalo_CarregaArray reloads whenever the motive changes. The
' computed intervals are collected in a local array and written back with one INSERT per element
' at the end.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns False as soon as the VIGENCIA step, a query, an array load or an insert fails, or
    ''' when a runtime error is trapped, and True otherwise. A PcdMotivoAfastamento of zero or less
    ''' processes all flagged motives, while a positive one limits both the read and the delete to
    ''' that motive. Results depend on the globals glbSnapShot, glbSQL, ArrayMAI and glbDtRef.
    ''' </summary>
    Public Function RefazHistoricoAfastamentoIntervaloDesconsideraAnt(ByVal pcdMatricula As Double, pSqContrato As Short, PcdMotivoAfastamento As Short) As Boolean

        ' Output rows built in memory. Index 0 stays a placeholder, so stored intervals run from 1
        ' to UBound, and both the lookback scan and the INSERT loop rely on that.
        Dim ArrayAfastamentoIntervalo() As typHistoricoAfastamentoIntervalo_Refaz

        Dim nrI1 As Short
        Dim nrI2 As Short

        Dim dtFim As String
        Dim dt1 As String
        ' Days of the current leave still to be placed into bands. It shrinks as each band takes
        ' its share.
        Dim nrDias As Integer

        ' Motive code of the previous record, used to detect where the next motive group starts.
        Dim Codigo As Short
        Dim nrDiasAlocados As Short

        Dim nrDiasVaiSomar As Short


        ' Embedding the main window handle gives each open window its own work table names. Both
        ' names are set before the VIGENCIA step runs.
        glbTabelaWork1 = "WORK_" & mdiPrincipal.hWnd & "_MOTIVOAFASTAMENTO_VIGENCIA"
        glbTabelaWork2 = "WORK_" & mdiPrincipal.hWnd & "_MOTIVOAFASTAMENTOINTERVALO_VIGENCIA"

        ' When the VIGENCIA step fails, execution skips to the error label and the function
        ' returns False without touching any table.
        If RefazHistoricoAfastamentoIntervalo_VIGENCIA() Then

            DoEvents6()

            ' The handler is armed only after the VIGENCIA step, so errors raised inside that call
            ' are not trapped here.
            On Error GoTo Erro_RefazHistoricoAfastamentoIntervaloDesconsideraAnt

            RefazHistoricoAfastamentoIntervaloDesconsideraAnt = True

            ' Clearing the shared ArrayMAI and the output array discards state left by any earlier
            ' call.
            ReDim ArrayMAI(0)
            ReDim ArrayAfastamentoIntervalo(0)

            Codigo = 0

            ' The CID column is forced to '0' for motives that do not consider the CID, so their
            ' records sort together whatever CID is stored.
            glbSQL = "SELECT CASE WHEN MA.inConsideraCIDAfastamento = 0 THEN '0' ELSE HA.cdCID END as CID,"
            ' Open-ended leaves get 12/31/2999 as end date so the day count below always has an
            ' end. The insert loop turns that far date back into NULL.
            glbSQL = glbSQL & " HA.cdMatricula, HA.sqContrato, HA.cdMotivoAfastamento, HA.dtInicioAfastamento, HA.cdCID, Coalesce(ha.dtfimafastamento, '12/31/2999', ha.dtfimafastamento) as dtFimAfastamento"
            glbSQL = glbSQL & " FROM HistoricoAfastamento HA"
            glbSQL = glbSQL & " INNER JOIN MotivoAfastamento MA ON (MA.cdAfastamento = HA.cdMotivoAfastamento)"
            glbSQL = glbSQL & " WHERE HA.cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & " AND HA.sqContrato = " & pSqContrato
            glbSQL = glbSQL & " AND MA.inDesconsideraAfastAnt = -1"

            If Val(PcdMotivoAfastamento) > 0 Then
                glbSQL = glbSQL & " AND HA.cdMotivoAfastamento = " & PcdMotivoAfastamento
            End If

            ' Ordering by motive first keeps each motive's records contiguous, so the reload on
            ' motive change runs once per motive group.
            glbSQL = glbSQL & " ORDER BY HA.cdMotivoAfastamento, CID, HA.dtInicioAfastamento"

            ' Records are read forward-only through glbSnapShot. A failed query returns False
            ' before anything is deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then Return False

            glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
            glbSQL = glbSQL & " WHERE cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
            glbSQL = glbSQL & " AND cdAfastamento in("
            glbSQL = glbSQL & " select cdAfastamento from MotivoAfastamento "
            glbSQL = glbSQL & " where inDesconsideraAfastAnt = -1)"

            If Val(PcdMotivoAfastamento) > 0 Then
                glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.cdAfastamento = " & PcdMotivoAfastamento
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adicionar, glbPlataforma) Then Return False

            Codigo = 0

            ' Initial load at glbDtRef. A failure jumps to the error label and returns False.
            If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(glbDtRef) Then GoTo Erro_RefazHistoricoAfastamentoIntervaloDesconsideraAnt

            While Not glbSnapShot.EOF

                ' Because Codigo starts at 0, a first record with a nonzero motive reloads
                ' ArrayMAI from its own start date, as does the first record of every later
                ' motive.
                If Codigo <> glbSnapShot.Fields("cdMotivoAfastamento").Value Then

                    'Repassa o Motivo de Afastamento para a Variável "CODIGO".

                    Codigo = glbSnapShot.Fields("cdMotivoAfastamento").Value

                    If Not RefazHistoricoAfastamentoIntervalo_CarregaArray(CStr(glbSnapShot.Fields("dtInicioAfastamento").Value)) Then GoTo Erro_RefazHistoricoAfastamentoIntervaloDesconsideraAnt
                End If

                Dim ArrayAux(0) As typMotivoAfastamento_Refaz

                ' The clone is taken before this record changes ArrayMAI. The loop below copies
                ' each band's NrDiasAlocados back from it for bands present in both arrays.
                ArrayAux = CloneArray6(ArrayMAI, False)

                'Aqui Ele Ira Salvar Os dias detro de Intervalos ja realizados, pois a data pode ainda estar sendo usada dentro dos intervalos
                For nrI1 = 1 To CShort(UBound6(ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo, 1))
                    If nrI1 <= UBound6(ArrayAux(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo, 1) Then
                        ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = ArrayAux(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados
                    End If
                Next nrI1

                ' Inclusive day count: a leave from day 1 to day 10 gives DateDiff 9 plus 1, so 10
                ' days.
                nrDias = CInt(DateDiff6("d", glbSnapShot.Fields("dtInicioAfastamento").Value, glbSnapShot.Fields("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                dt1 = CStr(glbSnapShot.Fields("dtInicioAfastamento").Value)

                'Ajuste de conflito com o array.
                If ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimIntervalo = CStr(dt1) Then
                    ' When the last stored interval ends on this leave's start date, the
                    ' difference is 0 days and glbParametro is 1. For example, if both fall on day
                    ' 5, dt1 moves to day 6 so the two ranges do not overlap.
                    glbParametro = DateDiff6("d", glbSnapShot.Fields("dtInicioAfastamento").Value, ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimIntervalo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    dt1 = DateAdd6("d", Val(glbParametro), dt1)
                End If

                ' Bands are tried in order for this motive. Each band takes days until it is full,
                ' and the loop stops as soon as no days remain.
                For nrI1 = 1 To CShort(UBound6(ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo, 1))

                    If nrDias = 0 Then
                        Exit For
                    End If

                    ' Each pass appends one output element for band nrI1, filled with the record's
                    ' keys and the band's day range. The element is removed again if it takes no
                    ' days.
                    Do

                        'Redimensionamento da Nova Tabela.

                        ReDim Preserve ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1) + 1)

                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).cdMatricula = CInt(glbSnapShot.Fields("cdMatricula").Value)
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).Sqcontrato = CShort(glbSnapShot.Fields("Sqcontrato").Value)
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtInicioAfastamento = CStr(glbSnapShot.Fields("dtInicioAfastamento").Value)
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimAfastamento = CStr(glbSnapShot.Fields("dtFimAfastamento").Value)
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).cdAfastamento = CShort(glbSnapShot.Fields("cdMotivoAfastamento").Value)
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).sqIntervalo = nrI1
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasDe = ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasDe
                        ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte = ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAte

                        nrDiasVaiSomar = CShort(ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte - ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasDe) + 1 - CShort(ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados)

                        ' A NrDiasAte of 9999 or more marks an unbounded band, which takes every
                        ' remaining day of the leave at once.
                        If ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte >= 9999 Then

                            ' Dates are formatted as yyyy/mm/dd so the string comparison follows
                            ' calendar order. With nrDias of at least 1, the end is on or after
                            ' dt1.
                            If Format6(DateAdd6("d", nrDias - 1, dt1), "yyyy/mm/dd", 0, 0) >= Format6(dt1, "yyyy/mm/dd", 0, 0) Then
                                ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtInicioIntervalo = dt1
                                ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimIntervalo = CStr(DateAdd6("d", nrDias - 1, ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtInicioIntervalo))

                                'VERIFICA SE É SEM LIMIT(999)...
                                If nrDias > 9999 Then

                                    ' An open-ended leave running to 2999 exceeds 9999 days, and
                                    ' it records 999 allocated days instead of the real count.
                                    ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = 999

                                Else

                                    'ARRAY DE MOTIVO DE AFASTAMENTO PARA PODER CALCULAR OS DIAS...
                                    ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados += nrDias

                                End If

                                ' The whole remainder has been placed, so later bands are skipped
                                ' and the next record is read.
                                GoTo Proximo_Intervalo_Historico_IF_Linha_998

                            Else
                                ' When the computed end precedes dt1, the element just appended is
                                ' dropped.
                                ReDim Preserve ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1) - 1)
                            End If
                        Else

                            ' For a bounded band, the days already used are recounted from earlier
                            ' output elements rather than taken from ArrayMAI.
                            nrDiasAlocados = 0

                            'SUBTRAI OS DIAS DE REINCIDENCIA PARA VERIFICAR SE REALMENTE A DATA REINCIDENTE JA PASSOU, NESSE CASO NÂO ENTRARA NA SOMA...

                            dtFim = DateAdd6("d", ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).nrDiasReincidenciaAfast * -1, dt1)

                            ' dtFim is dt1 moved back by the motive's nrDiasReincidenciaAfast
                            ' days, and only earlier leaves ending on or after dtFim count. With
                            ' 60 days and dt1 on 1 April, a leave ending 15 March counts, but one
                            ' ending 15 January does not.
                            If UBound6(ArrayAfastamentoIntervalo, 1) > 1 Then
                                ' Every earlier element of any band or motive is scanned, except
                                ' the one just appended and any whose interval starts on dt1. Each
                                ' counting element adds its inclusive interval length, so day 10
                                ' to day 19 adds 10.
                                For nrI2 = 1 To UBound6(ArrayAfastamentoIntervalo, 1) - 1
                                    If ArrayAfastamentoIntervalo(nrI2).dtInicioIntervalo <> dt1 Then
                                        If Format6(ArrayAfastamentoIntervalo(nrI2).dtFimAfastamento, "yyyy/mm/dd", 0, 0) >= Format6(dtFim, "yyyy/mm/dd", 0, 0) Then
                                            nrDiasAlocados = nrDiasAlocados + (DateDiff6("d", ArrayAfastamentoIntervalo(nrI2).dtInicioIntervalo, ArrayAfastamentoIntervalo(nrI2).dtFimIntervalo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                                        End If
                                    End If
                                Next nrI2
                            End If

                            ' The recount replaces the band's allocated total, which is then
                            ' clamped to the range 0 to NrDiasAte.
                            ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = nrDiasAlocados

                            If nrDiasAlocados > ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte Then
                                ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte
                            End If

                            If ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados < 0 Then
                                ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = 0
                            End If

                            'Pegar a quantidade alocados para trabalhar.

                            If nrDias <= ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte - ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados Then
                                ' The take is the smaller of the remaining days and NrDiasAte
                                ' minus the allocated days. With NrDiasAte 15, 10 allocated and 8
                                ' days left, 5 are taken and 3 remain for the next band.
                                nrDiasAlocados = nrDias
                            Else
                                nrDiasAlocados = CShort(ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).NrDiasAte - ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados)
                            End If


                            'Repassar para o Array do Afastamento.

                            nrDias = nrDias - nrDiasAlocados
                            ' Adding the take raises the band's allocated count. In the example
                            ' above it reaches 15, which fills the band.
                            ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados += nrDiasAlocados

                            If ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados < 0 Then
                                ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados = 0
                            End If

                            ' A positive take fixes the interval as dt1 to dt1 + take - 1 and
                            ' moves dt1 to the following day, so consecutive bands get adjoining
                            ' date ranges. A zero take removes the element.
                            If nrDiasAlocados > 0 Then
                                ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtInicioIntervalo = dt1
                                ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimIntervalo = CStr(DateAdd6("d", nrDiasAlocados - 1, ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtInicioIntervalo))
                                dt1 = DateAdd6("d", 1, ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1)).dtFimIntervalo)
                            Else
                                ReDim Preserve ArrayAfastamentoIntervalo(UBound6(ArrayAfastamentoIntervalo, 1) - 1)
                            End If

                            ' The same band is retried only while two things hold: the width from
                            ' the output element at position nrI1, less this band's allocated
                            ' days, is positive, and days remain. Otherwise the For moves on to
                            ' the next band.
                            If Not (CShort(ArrayAfastamentoIntervalo(nrI1).NrDiasAte - ArrayAfastamentoIntervalo(nrI1).NrDiasDe) + 1 - ArrayMAI(glbSnapShot.Fields("cdMotivoAfastamento").Value).Intervalo(nrI1).NrDiasAlocados > 0 And nrDias > 0) Then
                                Exit Do
                            End If

                        End If
                    Loop
                Next

' Reached after each record, including when an unbounded band has placed the whole leave.
Proximo_Intervalo_Historico_IF_Linha_998:
                glbSnapShot.MoveNext()
            End While

            ' Closed only after every record has been processed.
            Call glbSnapShot.Close()

            ' Index 0 is skipped. Each element becomes one INSERT using #mm/dd/yyyy# date
            ' literals.
            For nrI1 = 1 To UBound6(ArrayAfastamentoIntervalo, 1)
                glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
                glbSQL = glbSQL & "cdMatricula,"
                glbSQL = glbSQL & "sqContrato,"
                glbSQL = glbSQL & "dtInicioAfastamento,"
                glbSQL = glbSQL & "cdAfastamento,"
                glbSQL = glbSQL & "sqIntervalo,"
                glbSQL = glbSQL & "nrDiasDe,"
                glbSQL = glbSQL & "nrDiasAte,"
                glbSQL = glbSQL & "dtInicioIntervalo,"
                glbSQL = glbSQL & "dtFimIntervalo"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & ArrayAfastamentoIntervalo(nrI1).cdMatricula
                glbSQL = glbSQL & "," & ArrayAfastamentoIntervalo(nrI1).Sqcontrato
                glbSQL = glbSQL & ",#" & Format6(ArrayAfastamentoIntervalo(nrI1).dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "," & ArrayAfastamentoIntervalo(nrI1).cdAfastamento
                glbSQL = glbSQL & "," & ArrayAfastamentoIntervalo(nrI1).sqIntervalo
                glbSQL = glbSQL & "," & ArrayAfastamentoIntervalo(nrI1).NrDiasDe
                glbSQL = glbSQL & "," & ArrayAfastamentoIntervalo(nrI1).NrDiasAte
                glbSQL = glbSQL & ",#" & Format6(ArrayAfastamentoIntervalo(nrI1).dtInicioIntervalo, "mm/dd/yyyy", 0, 0) & "#"

                ' The 2999 sentinel from the query is stored as NULL so the interval stays
                ' open-ended. It is caught either as a year beyond 2999 or as the day-first string
                ' 31/12/2999.
                If Format6(ArrayAfastamentoIntervalo(nrI1).dtFimIntervalo, "yyyy", 0, 0) > "2999" Then
                    glbSQL = glbSQL & ",NULL"
                ElseIf ArrayAfastamentoIntervalo(nrI1).dtFimIntervalo = "31/12/2999" Then
                    glbSQL = glbSQL & ",NULL"
                Else
                    glbSQL = glbSQL & ",#" & Format6(ArrayAfastamentoIntervalo(nrI1).dtFimIntervalo, "mm/dd/yyyy", 0, 0) & "#"
                End If

                glbSQL = glbSQL & ")"

                ' A failed insert returns False. Earlier inserts and the delete stay in place,
                ' since nothing here rolls them back.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adicionar, glbPlataforma) Then Return False

            Next nrI1

            ' Success keeps the True result set before the loop.
            Exit Function
        End If

Erro_RefazHistoricoAfastamentoIntervaloDesconsideraAnt:
        ' Reached after a failed VIGENCIA step, a failed array load or a trapped runtime error.
        RefazHistoricoAfastamentoIntervaloDesconsideraAnt = False
    End Function
End Module
