' Moves one contract's history rows from its current admission date to a new one, one table at a
' time, with cdMatricula, sqContrato, dtAdmissao (current) and dtAdmissaoNova (new) all read from
' glfParametros. Each step builds a SQL string with #mm/dd/yyyy# date literals and runs it through
' supCreateRecordset, both for queries that fill lRes or lRes2 and for UPDATE or DELETE
' statements. A False result from any call jumps to Final and returns 0, and the statements
' already executed are not reversed here. Some tables are shifted on the exact admission date and
' others on the first day of its month. Rows dated before the new admission month are deleted, in
' most tables after a zzzCritica warning. Where the target date already has a row, the code
' deletes or narrows the update so that two rows do not end up sharing a date.
Option Strict Off
Option Explicit On

Imports GP
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports GP.TabelasAuxiliares
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsFuncionario

    ''' <summary>
    ''' Returns -1 only when every statement below succeeded and 0 as soon as one supCreateRecordset
    ''' call reports failure. The blocks run in a fixed order, so a failure part-way leaves the
    ''' earlier tables already changed.
    ''' </summary>
    Private Function zzzHistoricosAtualiza() As Short

        Dim sSQL As String
        Dim lRes As VBLibrary.DAORecordset
        Dim lRes2 As VBLibrary.DAORecordset
        Dim iCont As Short
        Dim iRes As Short

    Dim sFiltro As String
    Dim sDtAnoMesAtual As String
    Dim sDtAnoMesAnterior As String


        ' This SELECT text is extended below by appending WHERE clauses, so the first filter needs
        ' its leading " WHERE".
        sSQL = "SELECT * FROM HistoricoCargo"

        iCont = 0
        iRes = 0

        zzzNotifica("Atualizando Históricos de Cargo")

        'Caso seja data nova, deleta o último registro duplicado
        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        ' Finds the HistoricoCargo rows whose dtValidade is the current admission date. More than
        ' one such row is treated as duplicates.
        sSQL = sSQL & " AND dtValidade = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        If Not lRes.EOF Then
            ' With N matching rows, the loop runs N-1 times, from the first row onward. For
            ' example, 3 rows give two DELETEs, one for the dtHistorico of row 1 and one for row
            ' 2.
            If lRes.RecordCount > 1 Then
                lRes.MoveFirst()
                For iCont = 1 To lRes.RecordCount - 1
                    sSQL = "DELETE FROM HistoricoCargo"

                    sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
                    sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

                    ' The DELETE filters on the dtHistorico of the current recordset row, not on
                    ' dtValidade, so it removes every row of this contract that carries that
                    ' history date.
                    sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6(lRes("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        iRes = 0
                        GoTo Final
                    End If

                    lRes.MoveNext()
                Next
            End If
        End If

        lRes.Close()


        sSQL = "SELECT * FROM HistoricoCargo"

        'Caso seja data nova, deleta o último registro duplicado
        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        ' Checks whether a HistoricoCargo row already exists on the new admission date. lRes must
        ' stay open until the UPDATE text is built, because lRes.EOF is read twice below.
        sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        sSQL = "UPDATE HistoricoCargo"

        sSQL = sSQL & " SET dtValidade = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        ' When no row exists on the new date, the row moves completely: both dtValidade and
        ' dtHistorico become the new date.
        If lRes.EOF Then sSQL = sSQL & ", dtHistorico = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        sSQL = sSQL & " AND dtValidade = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        ' When a row already exists on the new date, only dtValidade changes, and only on that
        ' row, so dtHistorico is not duplicated.
        If Not lRes.EOF Then
            sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        lRes.Close()

        'Elimina registros de HistoricoCargo com dtHistorico anterior a de HistoricoVinculo
        sSQL = "SELECT * FROM HistoricoCargo"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        ' The cutoff is the first day of the new admission month. The string is built day-first as
        ' "01/" plus mm/yyyy and parsed again. With day-first parsing, a dtAdmissaoNova of
        ' 15/03/2024 gives "01/03/2024", which becomes #03/01/2024#, that is 1 March.
        sSQL = sSQL & " AND dtHistorico < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        ' This SELECT only decides whether to warn. It has to run before the DELETE below, which
        ' would otherwise leave nothing to detect.
        If Not lRes.EOF Then

            zzzCritica("Histórico de Cargo anterior a Data de Admissão excluído.", False)

        End If

        lRes.Close()

        sSQL = "DELETE FROM HistoricoCargo"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        ' Uses the same month-start cutoff as the SELECT above, so the rows deleted are exactly
        ' the rows that caused the warning.
        sSQL = sSQL & " AND dtHistorico < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If


        zzzNotifica("Atualizando Históricos de Vínculo Empregatício")

        'Caso seja data nova, deleta o último registro duplicado
        sSQL = "SELECT dtInicio FROM HistoricoVinculo"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        ' Checks whether HistoricoVinculo already has a row starting on the new admission date.
        sSQL = sSQL & " AND dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        ' A row on the new date is removed only when a row on the current date also exists. The
        ' later UPDATE moves that current-date row onto the new date, and the delete keeps two
        ' rows from sharing dtInicio. If only the new-date row exists, it is kept, and the UPDATE
        ' finds nothing to change.
        If Not lRes.EOF Then
            sSQL = "SELECT dtInicio FROM HistoricoVinculo"

            sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
            sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
            sSQL = sSQL & " AND dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes2) Then
                iRes = 0
                GoTo Final
            End If

            If Not lRes2.EOF Then

                sSQL = "DELETE HistoricoVinculo"
                sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
                sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
                sSQL = sSQL & " AND dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    iRes = 0
                    GoTo Final
                End If
            End If
            ' lRes2 is opened only inside this branch, so it is closed here rather than next to
            ' lRes.
            lRes2.Close()
        End If

        lRes.Close()

        sSQL = "UPDATE HistoricoVinculo"

        sSQL = sSQL & " SET dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        ' Vínculo rows are matched on the exact day, not on the start of the month.
        sSQL = sSQL & " AND dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If


        'Históricos de Lotação
        '---------------------

        zzzNotifica("Atualizando Históricos de Lotação")

        sSQL = "UPDATE HistoricoLotacao"

        sSQL = sSQL & " SET dtTransferencia = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        ' Lotação rows are also shifted on the exact admission day.
        sSQL = sSQL & " AND dtTransferencia = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        'Elimina registros de HistoricoLotacao com dtHistorico anterior a de HistoricoVinculo
        sSQL = "SELECT * FROM HistoricoLotacao"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        ' Lotação rows dated before the first of the new admission month are treated like the
        ' Cargo ones: a warning, then deletion.
        sSQL = sSQL & " AND dtTransferencia < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        If Not lRes.EOF Then

            zzzCritica("Histórico de Lotação anterior a Data de Admissão excluído.", False)

        End If

        lRes.Close()

        sSQL = "DELETE FROM HistoricoLotacao"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        sSQL = sSQL & " AND dtTransferencia < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        zzzNotifica("Atualizando Históricos de Contra Cheque")

        ' This block runs only when ExisteHistoricoLocalContacheque returns False for the new
        ' admission date. Otherwise the contracheque rows stay as they are.
        If Not ExisteHistoricoLocalContacheque(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) Then

            sSQL = "UPDATE HistoricoLocalContraCheque"

            ' Contracheque competence is kept at month level. The row at the first of the old
            ' month moves to the first of the new month, so two admission dates in the same month
            ' leave the date unchanged.
            sSQL = sSQL & " SET dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
            sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
            sSQL = sSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                iRes = 0
                GoTo Final
            End If

        End If

        zzzNotifica("Atualizando Históricos de Agente Nocivo")

        sSQL = "UPDATE HistoricoAgenteNocivo"

        ' Agente nocivo rows are shifted month to month in the same way, with no check for an
        ' existing row in the target month.
        sSQL = sSQL & " SET dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If


        'Históricos Bancários
        '--------------------

        zzzNotifica("Atualizando Históricos Bancário")

        sSQL = "SELECT dtHistorico FROM HistoricoBancario"

        'Caso seja data nova, deleta o último registro duplicado
        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
        ' Looks for a bancário row already on the first of the new admission month.
        sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        ' If the new month already has a row, the old month's row is deleted instead of moved. For
        ' example, moving admission from 10/02 to 05/03 with a row already at 01/03 deletes the
        ' 01/02 row and keeps the 01/03 row.
        If Not lRes.EOF Then
            sSQL = "DELETE HistoricoBancario"

            sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
            sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
            sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                iRes = 0
                GoTo Final
            End If

        Else

            ' With no row in the new month, the old month's row is moved there.
            sSQL = "UPDATE HistoricoBancario"

            sSQL = sSQL & " SET dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
            sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")
            sSQL = sSQL & " AND dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                iRes = 0
                GoTo Final
            End If

        End If

        lRes.Close()


        'Históricos de Sindicato
        '-----------------------

        zzzNotifica("Atualizando Históricos de Sindicato")

        sSQL = "SELECT * FROM HistoricoSindicato"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        ' AnoPagto is compared against the month-start date literal, so it has to hold a date
        ' value for this filter to work.
        sSQL = sSQL & " AND AnoPagto < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        If Not lRes.EOF Then

            zzzCritica("Histórico de Sindicato anterior à Data de Admissão excluído.", False)

        End If

        lRes.Close()

        ' Sindicato rows are only deleted, never shifted to the new date.
        sSQL = "DELETE FROM HistoricoSindicato"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " AND sqContrato = " & glfParametros("sqContrato")

        sSQL = sSQL & " AND AnoPagto < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If


        '#2475 - Copiado de zzzHistoricoPromocaoFuncional
        zzzNotifica("Atualizando Históricos de Grupo Funcional")

        ' sFiltro already starts with WHERE, so the statements below append their extra conditions
        ' with And. Both date strings include the # delimiters and hold the first day of the old
        ' month and the new month.
        sFiltro = String.Format("WHERE cdMatricula = {0} AND sqContrato = {1}", glfParametros("cdMatricula"), glfParametros("sqContrato"))
        sDtAnoMesAnterior = String.Format("#{0}#", VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))
        sDtAnoMesAtual = String.Format("#{0}#", VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))

        ' TOP 1 is enough, because the result only decides whether the warning is shown.
        sSQL = String.Format("Select TOP 1 cdMatricula FROM HistoricoGrupoFuncional {0} And dtHistorico < {1}", _
                             sFiltro, _
                             sDtAnoMesAtual)

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        Else
            If Not lRes.EOF Then
                zzzCritica("Histórico de Grupo Funcional anterior à Data de Admissão excluído.", False)
            End If
            ' lRes is closed only when the SELECT succeeded. The failure branch jumps to Final
            ' without opening it.
            lRes.Close()
        End If

        ' The rows removed are those before the new admission month, the same set the TOP 1 check
        ' looked at.
        sSQL = String.Format("DELETE FROM HistoricoGrupoFuncional {0} And dtHistorico < {1}", _
                sFiltro, _
                sDtAnoMesAtual)

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        'Promocoes
        '--------------------------------------------------------------

        sSQL = "UPDATE HistoricoGrupoFuncional"

        ' Moves the row dated at the first of the old admission month to the first of the new one.
        sSQL += String.Format(" Set dtHistorico = {0}", sDtAnoMesAtual)

        sSQL += String.Format("{0} And dtHistorico = {1}", _
                sFiltro, _
                sDtAnoMesAnterior)

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        '----------------------------------------------------------


        'Históricos de Fundo de Previdência
        '-----------------------

        zzzNotifica("Atualizando Históricos de Fundo de Previdência")

        sSQL = "UPDATE HistoricoFundoPrevidencia"

        ' Fundo de previdência start dates are shifted on the exact day.
        sSQL = sSQL & " Set dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " And sqContrato = " & glfParametros("sqContrato")
        sSQL = sSQL & " And dtInicio = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        'Históricos Salarial
        '--------------------

        zzzNotifica("Atualizando Históricos de Salário")

        sSQL = "Select * FROM HistoricoSalarial"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " And sqContrato = " & glfParametros("sqContrato")

        sSQL = sSQL & " And dtHistorico < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRes) Then
            iRes = 0
            GoTo Final
        End If

        ' The delete is issued only when the SELECT found rows. The warning and the deletion
        ' therefore always happen together here, unlike in the tables above, which run the DELETE
        ' unconditionally.
        If Not lRes.EOF Then

            zzzCritica("Histórico Salárial anterior à Data de Admissão excluído.", False)

            sSQL = "DELETE FROM HistoricoSalarial"

            sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
            sSQL = sSQL & " And sqContrato = " & glfParametros("sqContrato")

            sSQL = sSQL & " And dtHistorico < #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                iRes = 0
                GoTo Final
            End If

        End If

        lRes.Close()

        sSQL = "UPDATE HistoricoSalarial"

        ' After older months are cleared, the salary row at the first of the old month is moved to
        ' the first of the new month.
        sSQL = sSQL & " Set dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " And sqContrato = " & glfParametros("sqContrato")
        sSQL = sSQL & " And dtHistorico = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If

        zzzNotifica("Atualizando Históricos de Ato Legal")

        sSQL = "UPDATE MovimentoAtoLegal"

        ' Ato legal validity start is shifted on the exact admission day.
        sSQL = sSQL & " Set dtInicioValidade = #" & VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) & "#"

        sSQL = sSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
        sSQL = sSQL & " And sqContrato = " & glfParametros("sqContrato")
        sSQL = sSQL & " And dtInicioValidade = #" & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            iRes = 0
            GoTo Final
        End If


        ' Reached only when no step jumped to Final, so -1 means success and 0 means a failure
        ' occurred.
        iRes = -1

Final:

        ' Final is the single exit point, and the value returned is whatever iRes held when
        ' control arrived here.
        zzzHistoricosAtualiza = iRes

    End Function

End Class
