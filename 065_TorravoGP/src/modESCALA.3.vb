' Builds the in-memory table MatrizInstalacaoCalendario from four queries. The queries run in
' sequence through supCreateRecordset and the shared snpWork recordset, and the table is loaded
' only when its element 1 cannot yet be read. The first query sizes the array and fills it from
' index 1, skipping rows whose cdSituacao and tpDia are both 0. The next three queries each add
' one element per row, growing the array by one each time. tpCalendario records each element's
' origin: the row's stCalendario for calendar rows, 6 or 9 for leave-motive intervals split by
' inMovimentoCedencia, and 7 for absences. Every element starts with its per-period day and hour
' counters at zero, and flags not read from the database default to "N".
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports SULibrary
Imports VBLibrary
Partial Public Module modESCALA

    ''' <summary>
    ''' Returns early when a query cannot be opened and keeps whatever blocks were already loaded.
    ''' The load-once probe only checks element 1, so if an exit happens after the first block has
    ''' filled the array, later calls return at once and the remaining blocks are not retried. i,
    ''' snpWork and LocSqlEscala are not declared here, so their values outlive the call.
    ''' </summary>
    Public Sub Calendario_A0_MatrizCalend()

        ' Errors are suppressed only for the probe below, which reads element 1 of the array. An
        ' unallocated array, an array holding only index 0, or any failure reading inPerdeFeriado
        ' each raises an error there.
        On Error Resume Next
        ' Clears any error number left by earlier code, so the check after the probe reflects only
        ' the probe itself.
        Err.Number = 0

        ' The empty If exists only for its side effect: evaluating the expression raises an error
        ' when element 1 is not available, whatever value the flag holds.
        If MatrizInstalacaoCalendario(1).inPerdeFeriado.Value = "S" Then
        End If

        ' No error means the array already holds element 1, which is taken as already loaded, so
        ' the whole load is skipped.
        If Err.Number = 0 Then
            Exit Sub
        End If

        ' Restores normal error raising, so failures while loading propagate to the caller instead
        ' of being ignored.
        On Error GoTo 0
        ' Keeps the reference month of glbDtRef, formatted with the "YYYYMM" pattern and enclosed
        ' in "#" characters, in dtMatrizInstalacaoCalendario. This method does not read it again.
        dtMatrizInstalacaoCalendario = "#" & VB6Methods.Format6(glbDtRef, "YYYYMM", 0, 0) & "#"
        ' Calendar rows are copied from index 1 upward in read order, so ordering by stCalendario
        ' and then cdSituacao fixes their order in the array.
        LocSqlEscala = "SELECT * FROM InstalacaoCalendario WITH(NOLOCK) order by stCalendario, cdSituacao"
        ' supCreateRecordset opens the query into snpWork and returns False on failure. The method
        ' then returns with the array unchanged, so the probe fails again on the next call and the
        ' load is retried.
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' Moving to the last record and back makes the dynaset's RecordCount report the full row
        ' count before it is used to size the array.
        snpWork.MoveLast(0)
        snpWork.MoveFirst()
        ' Allocates indexes 0 to RecordCount and discards any earlier contents; index 0 is left
        ' unused and rows are written from index 1. Example: 5 rows with one skipped gives bounds
        ' 0..5, entries 1..4 filled and entry 5 left at its default, and the next block appends
        ' from index 6.
        VB6ArrayMethods.Redim6(MatrizInstalacaoCalendario, 0, snpWork.RecordCount)

        ' In this block i counts the filled calendar entries and always points at the last one
        ' written.
        i = 0

        Do Until snpWork.EOF

            ' Rows whose cdSituacao and tpDia are both 0 are skipped and take no array slot, so
            ' later calendar rows move up to fill the gap.
            If snpWork("cdSituacao").Value = 0 And snpWork("tpDia").Value = 0 Then
            Else
                i = i + 1
                ' For calendar rows the tag comes straight from the row's stCalendario, unlike the
                ' fixed tags 6, 9 and 7 used by the later blocks.
                MatrizInstalacaoCalendario(i).tpCalendario = snpWork("stCalendario").Value
                MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdSituacao").Value
                ' Calendar situations carry a single interval, so sqIntervalo is fixed at 1.
                MatrizInstalacaoCalendario(i).sqIntervalo = 1
                MatrizInstalacaoCalendario(i).tpDia = snpWork("tpDia").Value
                ' Pay and loss flags are not read from this table, so all of them start as "N".
                ' inPerdeValeTransporte is not assigned in this block and keeps the element's
                ' default.
                MatrizInstalacaoCalendario(i).inPagaProporcional.Value = "N"
                MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = "N"
                MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = "N"
                MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = "N"
                MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = "N"
                MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
                MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
                MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
                MatrizInstalacaoCalendario(i).InJornadaMensal = 0
                MatrizInstalacaoCalendario(i).InHorario = 0
                ' The two month-length settings are copied from the row itself here and in every
                ' later block.
                MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
                MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
                MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
                ' Each calendar entry is stamped with the current reference date glbDtRef.
                MatrizInstalacaoCalendario(i).dtCompetenciaIntervalo = glbDtRef
                MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
                MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
                ' The four verba codes for day, night, excess and night-excess hours are copied
                ' unchanged; later blocks copy the same four columns from their own tables.
                MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
                ' The counters for periods 1 and 2 (days, qtUnico and qtReal hours) start at zero.
                MatrizInstalacaoCalendario(i).nrDias_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0
                MatrizInstalacaoCalendario(i).nrDias_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
                MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0

                ' Period 4 has only days and qtUnico hours reset; no qtReal fields for period 4
                ' are assigned in any block.
                MatrizInstalacaoCalendario(i).nrDias_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
                MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

                ' The FerInterr day and hour totals also start at zero, as in every block.
                MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
                MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0
            End If

            snpWork.MoveNext()
        Loop

        ' snpWork is closed before it is reopened, since the same variable carries every recordset
        ' in turn.
        snpWork.Close()

        ' Second block: leave-motive intervals joined to their motive and restricted to
        ' inMovimentoCedencia = 0. Ordering by cdAfastamento and then sqIntervalo keeps each
        ' motive's intervals together and in sequence.
        LocSqlEscala = "SELECT MotivoAfastamentoIntervalo.* FROM MotivoAfastamentoIntervalo WITH(NOLOCK), MotivoAfastamento WITH(NOLOCK) "
        LocSqlEscala &= " where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
        LocSqlEscala &= " and   inMovimentoCedencia = 0"
        LocSqlEscala &= " order by MotivoAfastamento.cdAfastamento,sqIntervalo"
        ' A failure here leaves the calendar block already in the array, and returns before any
        ' leave intervals are added.
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        i = 0

        Do Until snpWork.EOF

            ' Grows the array by one element, keeping existing entries, then points i at the new
            ' last index. With bounds 0..5 after the first block, three rows here give entries 6,
            ' 7 and 8.
            VB6ArrayMethods.RedimPreserve6(MatrizInstalacaoCalendario, 0, VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1) + 1)
            i = VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
            ' Tag 6 marks intervals whose motive has inMovimentoCedencia = 0.
            MatrizInstalacaoCalendario(i).tpCalendario = 6
            ' cdSituacao holds the leave-motive code here. Codes from different origins can
            ' repeat, and only tpCalendario tells them apart; sqIntervalo then picks the interval
            ' within a motive.
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdAfastamento").Value
            MatrizInstalacaoCalendario(i).sqIntervalo = snpWork("sqIntervalo").Value
            ' Leave intervals all use tpDia 1, whatever the row contains.
            MatrizInstalacaoCalendario(i).tpDia = 1

            ' Rest-day and holiday losses are always "N" for leave intervals. The other loss and
            ' pay flags, including inPerdeValeTransporte, come from the interval row.
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = snpWork("inPerdeContribSindical").Value

            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            ' Vacation pay is not taken from the interval and starts as "N".
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
            MatrizInstalacaoCalendario(i).dtCompetenciaIntervalo = glbDtRef
            MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
            MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
            MatrizInstalacaoCalendario(i).nrDias_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0

            MatrizInstalacaoCalendario(i).nrDias_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0


            MatrizInstalacaoCalendario(i).nrDias_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

            MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0
            snpWork.MoveNext()
        Loop

        ' Closing here lets the third query reuse snpWork; the tag-6 entries stay in the array.
        snpWork.Close()

        ' Third block: the same query for inMovimentoCedencia = -1, the Visual Basic value of
        ' True. Rows with any other value in that column are loaded by neither block.
        LocSqlEscala = "SELECT MotivoAfastamentoIntervalo.* FROM MotivoAfastamentoIntervalo WITH(NOLOCK), MotivoAfastamento WITH(NOLOCK) "
        LocSqlEscala &= " where MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
        LocSqlEscala &= " and   inMovimentoCedencia = -1"
        LocSqlEscala &= " order by MotivoAfastamento.cdAfastamento,sqIntervalo"
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        i = 0

        Do Until snpWork.EOF

            ' Appends after the tag-6 entries in the same one-element-at-a-time way, so their
            ' indexes continue from the last tag-6 entry.
            VB6ArrayMethods.RedimPreserve6(MatrizInstalacaoCalendario, 0, VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1) + 1)
            i = VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
            ' Tag 9 separates these intervals from the tag-6 ones, since both are keyed by
            ' cdAfastamento codes from the same table.
            MatrizInstalacaoCalendario(i).tpCalendario = 9
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdAfastamento").Value
            MatrizInstalacaoCalendario(i).sqIntervalo = snpWork("sqIntervalo").Value
            MatrizInstalacaoCalendario(i).tpDia = 1

            ' The field mapping matches the tag-6 block exactly: rest-day and holiday losses are
            ' forced to "N", and the other flags and verba codes come from the row.
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = snpWork("inPerdeContribSindical").Value

            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
            ' Like the other leave intervals, each entry is stamped with glbDtRef.
            MatrizInstalacaoCalendario(i).dtCompetenciaIntervalo = glbDtRef
            MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
            MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
            MatrizInstalacaoCalendario(i).nrDias_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0

            MatrizInstalacaoCalendario(i).nrDias_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0


            MatrizInstalacaoCalendario(i).nrDias_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

            MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' Fourth block: every absence code, read in cdAusencia order and added after both groups
        ' of leave intervals.
        LocSqlEscala = "SELECT * FROM Ausencia "
        LocSqlEscala &= " order by cdAusencia"
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        i = 0

        Do Until snpWork.EOF

            ' Same append step; with no absence rows the array keeps its previous bounds.
            VB6ArrayMethods.RedimPreserve6(MatrizInstalacaoCalendario, 0, VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1) + 1)
            i = VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
            ' Tag 7 marks absences.
            MatrizInstalacaoCalendario(i).tpCalendario = 7
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("CdAusencia").Value
            ' Each absence has a single interval, so sqIntervalo is 1.
            MatrizInstalacaoCalendario(i).sqIntervalo = 1
            MatrizInstalacaoCalendario(i).tpDia = 1

            ' Unlike the leave intervals, absences force inPerdeContribSindical to "N" and take
            ' the rest-day and holiday losses from the row.
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = snpWork("inPerdeRepouso").Value
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = snpWork("inPerdeFeriado").Value

            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            ' dtCompetenciaIntervalo is not assigned in this block, so absence entries keep the
            ' element default rather than glbDtRef.
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
            MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
            MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
            ' nrDiasFalta_1 is reset only for absence entries; the other blocks leave it at its
            ' default.
            MatrizInstalacaoCalendario(i).nrDiasFalta_1 = 0
            MatrizInstalacaoCalendario(i).nrDias_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0

            MatrizInstalacaoCalendario(i).nrDias_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0


            MatrizInstalacaoCalendario(i).nrDias_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

            MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0
            snpWork.MoveNext()
        Loop

        ' After this close the array holds, in order: calendar rows from index 1, any default
        ' slots left by skipped rows, intervals tagged 6, intervals tagged 9, then absences tagged
        ' 7.
        snpWork.Close()

    End Sub
End Module
