' Builds the module-wide array MatrizInstalacaoCalendario for the month and year of a calculation
' date, with one entry per calendar situation, per leave interval and per absence code read from
' the history tables. Four queries run in a fixed order and their rows are appended one after
' another, each block tagged through tpCalendario: the calendar's own stCalendario first, then 6
' and 9 for leave intervals split by inMovimentoCedencia, then 7 for absences. Each entry copies
' its pay codes and month-length flags from its row and starts with every day and hour counter at
' zero. The load runs once: if the array already has a readable element 1, the procedure returns
' without touching it.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports SULibrary
Imports SULibrary.FuncDatasSU

Partial Public Module modESCALA
    ''' <summary>
    ''' Only the month and year of PDataCalculo are used; Month and Year convert the string to a
    ''' date, so it must be a date the current culture can parse. i, LocSqlEscala and snpWork are
    ''' not declared here, so under Option Explicit they are shared module state.
    ''' </summary>
    Public Sub Calendario_A0_MatrizCalend_FolhaCompl(PDataCalculo As String)


        ' Guard against reloading. Reading element 1 raises an error when the array has never been
        ' dimensioned or has no slot 1, and Resume Next only records that in Err.Number. A zero
        ' therefore means an earlier call already filled the array, and the procedure keeps it as
        ' it is. The comparison with "S" exists only to force the read.
        On Error Resume Next
        Err.Number = 0
        If MatrizInstalacaoCalendario(1).inPerdeFeriado.Value = "S" Then
            'nada
        End If
        If Err.Number = 0 Then Exit Sub
        ' Turning error handling off again means any failure in the queries and loops below goes
        ' to the caller instead of being skipped silently.
        On Error GoTo 0

        ' Month and year are concatenated as plain integers, so a date in March gives "nrMes =3".
        ' Sorting by stCalendario then cdSituacao groups the calendar entries by type and then by
        ' situation.
        LocSqlEscala = "SELECT * FROM InstalacaoCalendario_Historico"
        LocSqlEscala = LocSqlEscala & "   Where nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & "   and nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " order by stCalendario, cdSituacao"

        ' If the recordset cannot be opened, the array is left exactly as the guard found it.
        If Not supCreateRecordset((LocSqlEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sdbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
        ' A snapshot's RecordCount only counts rows already visited, so moving to the end first
        ' makes it the full count; MoveFirst then rewinds for the loop.
        snpWork.MoveLast(0)
        snpWork.MoveFirst()
        ' The array is sized for every row with index 0 unused, so entries start at 1. Skipped
        ' rows leave default slots at the top of this block. For example, 10 rows with 2 skipped
        ' fill slots 1 to 8, slots 9 and 10 stay default, and the first leave entry lands at 11,
        ' because the later blocks append after UBound.
        ReDim MatrizInstalacaoCalendario(0 To snpWork.RecordCount)
        i = 0
        Do While Not snpWork.EOF
            ' Only rows where both cdSituacao and tpDia are zero are dropped; a row with either
            ' one nonzero is kept.
            If (snpWork("cdSituacao").Value = 0 And snpWork("tpDia").Value = 0) Then
                'nada - apenas para evitar que traga informacoes de contagem de dias na matriz
            Else
                i = i + 1
                MatrizInstalacaoCalendario(i).tpCalendario = snpWork("stCalendario").Value
                MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdSituacao").Value
                ' Every calendar entry gets interval 1, so all entries share the same key shape
                ' (tpCalendario, cdSituacao, sqIntervalo) as the leave entries that carry real
                ' interval numbers.
                MatrizInstalacaoCalendario(i).sqIntervalo = 1 'adaptacao 
                MatrizInstalacaoCalendario(i).tpDia = snpWork("tpDia").Value
                ' Calendar entries take none of the proportional or loss flags from their row; all
                ' are fixed at "N". inPerdeValeTransporte and dtCompetenciaIntervalo are not
                ' assigned in this block, so those slots keep their defaults from the ReDim.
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
                ' The two month-length flags and the four pay codes are the only business values
                ' read from the calendar row besides type, situation and tpDia.
                MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
                MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
                MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
                MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
                MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
                MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
                MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
                ' The day and hour counters for groups 1, 2 and 4 and the FerInterr set all start
                ' at zero. No block in this procedure has a group 3 field.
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
            End If
            snpWork.MoveNext()
        Loop
        ' The recordset is closed here because snpWork is reused for each query that follows.
        snpWork.Close()

        ' The comma join with the equality in the where clause keeps only intervals whose
        ' cdAfastamento has a header row, and both tables are filtered to the same month and year.
        ' This query takes inMovimentoCedencia = 0 and the next one takes -1, so rows with any
        ' other value go into neither block.
        LocSqlEscala = "SELECT MotivoAfastamentoIntervalo_Historico.* FROM " &
        "MotivoAfastamentoIntervalo_Historico, MotivoAfastamento_Historico "
        LocSqlEscala = LocSqlEscala & " where MotivoAfastamento_Historico.cdAfastamento = MotivoAfastamentoIntervalo_Historico.cdAfastamento"
        LocSqlEscala = LocSqlEscala & " and inMovimentoCedencia = 0"
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamento_Historico.nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamento_Historico.nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamentoIntervalo_Historico.nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamentoIntervalo_Historico.nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " order by MotivoAfastamento_Historico.cdAfastamento,sqIntervalo"

        ' A failure here returns with only the calendar entries loaded. Once element 1 exists, a
        ' later call stops at the guard and does not retry the missing blocks.
        If Not supCreateRecordset((LocSqlEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sdbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
        ' Resetting i has no effect; each pass takes i from the new upper bound.
        i = 0
        Do While Not snpWork.EOF
            ' ReDim Preserve allocates a larger array and copies the old one on every row, so each
            ' new entry is always the last slot and earlier indexes never move.
            ReDim Preserve MatrizInstalacaoCalendario(0 To UBound(MatrizInstalacaoCalendario) + 1)
            i = UBound(MatrizInstalacaoCalendario)
            ' Tag 6 marks the leave intervals of this group. cdSituacao holds the leave code and
            ' sqIntervalo keeps the interval number, so one leave code produces several
            ' consecutive entries in sqIntervalo order.
            MatrizInstalacaoCalendario(i).tpCalendario = 6
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdAfastamento").Value
            MatrizInstalacaoCalendario(i).sqIntervalo = snpWork("sqIntervalo").Value 'adaptacao 
            ' Every entry appended by this procedure after the calendar block has tpDia fixed at
            ' 1, whatever its source row holds.
            MatrizInstalacaoCalendario(i).tpDia = 1
            ' Leave entries never lose rest days or holidays here; both flags are fixed at "N".
            ' Absence entries instead read these two flags from their row.
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0

            'Campos de proporcionalidade
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = snpWork("inPerdeContribSindical").Value
            ' inPerdeValeTransporte is assigned directly, not through .Value like the other flags
            ' in this group.
            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value
            ' Only tag 6 entries receive the interval's competence date; the tag 9 and absence
            ' blocks leave dtCompetenciaIntervalo at its default.
            MatrizInstalacaoCalendario(i).dtCompetenciaIntervalo = snpWork("DtCompetencia").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            ' inPagaFerias is fixed at "N" for every block this procedure builds.
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"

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

        ' Same join and month filter as the previous query; only the inMovimentoCedencia value
        ' differs.
        LocSqlEscala = "SELECT MotivoAfastamentoIntervalo_Historico.* FROM " &
        "MotivoAfastamentoIntervalo_Historico, MotivoAfastamento_Historico "
        LocSqlEscala = LocSqlEscala & " where MotivoAfastamento_Historico.cdAfastamento = MotivoAfastamentoIntervalo_Historico.cdAfastamento"
        LocSqlEscala = LocSqlEscala & " and inMovimentoCedencia = -1"
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamento_Historico.nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamento_Historico.nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamentoIntervalo_Historico.nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " and MotivoAfastamentoIntervalo_Historico.nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " order by MotivoAfastamento_Historico.cdAfastamento,sqIntervalo"

        If Not supCreateRecordset((LocSqlEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sdbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
        i = 0
        Do While Not snpWork.EOF
            ReDim Preserve MatrizInstalacaoCalendario(0 To UBound(MatrizInstalacaoCalendario) + 1)
            i = UBound(MatrizInstalacaoCalendario)
            ' Tag 9 separates these intervals from the tag 6 ones that share the same tables and
            ' codes.
            MatrizInstalacaoCalendario(i).tpCalendario = 9
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("cdAfastamento").Value
            ' The same cdAfastamento and sqIntervalo pair can appear under both tag 6 and tag 9
            ' only if the header rows differ in inMovimentoCedencia, so callers look up entries by
            ' tag as well as by code.
            MatrizInstalacaoCalendario(i).sqIntervalo = snpWork("sqIntervalo").Value 'adaptacao 
            MatrizInstalacaoCalendario(i).tpDia = 1
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "N"
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0
            'Campos de proporcionalidade
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = snpWork("inPerdeContribSindical").Value
            ' Unlike the tag 6 block, no competence date is copied here.
            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"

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


        ' Absence codes for the same month and year are appended last, in cdAusencia order.
        LocSqlEscala = "SELECT * FROM Ausencia_Historico "
        LocSqlEscala = LocSqlEscala & "   Where nrMes =" & Month(PDataCalculo)
        LocSqlEscala = LocSqlEscala & "   and nrAno =" & Year(PDataCalculo)
        LocSqlEscala = LocSqlEscala & " order by cdAusencia"

        If Not supCreateRecordset((LocSqlEscala), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sdbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
        i = 0
        Do While Not snpWork.EOF
            ReDim Preserve MatrizInstalacaoCalendario(0 To UBound(MatrizInstalacaoCalendario) + 1)
            i = UBound(MatrizInstalacaoCalendario)
            ' Tag 7 marks absences. Each absence code yields a single entry with interval 1,
            ' matching the key shape of the other blocks.
            MatrizInstalacaoCalendario(i).tpCalendario = 7
            MatrizInstalacaoCalendario(i).cdSituacao = snpWork("CdAusencia").Value
            MatrizInstalacaoCalendario(i).sqIntervalo = 1 'adaptacao 
            MatrizInstalacaoCalendario(i).tpDia = 1
            ' Here inPerdeContribSindical is fixed at "N" while the rest-day and holiday loss
            ' flags come from the row, the reverse of the leave blocks.
            MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = "N"
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).InJornadaMensal = 0
            MatrizInstalacaoCalendario(i).InHorario = 0

            'Campos de proporcionalidade
            MatrizInstalacaoCalendario(i).inPagaProporcional.Value = snpWork("inPagaProporcional").Value
            MatrizInstalacaoCalendario(i).inPagaProporcionalV.Value = snpWork("inPagaProporcionalV").Value
            MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = snpWork("inDeduzHorasTrab").Value
            MatrizInstalacaoCalendario(i).inPerdeAdiantamento.Value = snpWork("inPerdeAdiantamento").Value
            MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = snpWork("inPerdeRepouso").Value
            MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = snpWork("inPerdeFeriado").Value
            MatrizInstalacaoCalendario(i).inPerdeValeTransporte = snpWork("inPerdeValeTransporte").Value

            MatrizInstalacaoCalendario(i).inContaFevAte30 = snpWork("inContaFevAte30").Value
            MatrizInstalacaoCalendario(i).inContaAte31 = snpWork("inContaAte31").Value
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"

            MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0

            MatrizInstalacaoCalendario(i).cdVerbaHorasDia = snpWork("cdVerbaHorasDia").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNot = snpWork("cdVerbaHorasNot").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasExced = snpWork("cdVerbaHorasExced").Value
            MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced = snpWork("cdVerbaHorasNotExced").Value
            ' nrDiasFalta_1 is reset only for absence entries; the other blocks do not assign it.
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
        ' At this point the array runs from index 1 in this order: calendar entries (plus any
        ' default slots left by skipped rows), tag 6 intervals, tag 9 intervals and tag 7
        ' absences.
        snpWork.Close()

    End Sub

End Module
