' Builds and runs one INSERT ... SELECT that creates FichaFinanceiraHeader rows with tpRegistro 0
' for the month after glbDtRef, one per employee contract active in that month that does not
' already have such a row. Each header column comes from a correlated subquery over a history
' table, matched on the same cdMatricula and SqContrato. Each subquery picks the record in force
' at either the first or the last day of that month. The SQL text is assembled from date literals
' derived from glbDtRef and passed to supCreateRecordset together with the company database
' globals. The function's Boolean result reports the outcome of that call.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL

Partial Public Class clsHistorico

    ''' <summary>
    ''' Returns True only when the single INSERT statement is executed successfully through
    ''' supCreateRecordset. It returns False otherwise. Rows that already exist for the target
    ''' competence are skipped by the NOT EXISTS clause, so a second run for the same glbDtRef
    ''' inserts only contracts still lacking a header.
    ''' </summary>
    Private Function zzzViradaMensal_FFH_GeraSemHEADER() As Boolean

        Dim sSQL As String

        ' These two bounds delimit the month being generated. Ini is its first reference day and
        ' Fim its last day. They are stored as strings and later re-formatted by Format6 as
        ' mm/dd/yyyy literals.
        Dim dtRefValeTiqueteIni As String
        Dim dtRefValeTiqueteFim As String

        ' Ini is one month after glbDtRef. With glbDtRef on the first of month M, Ini is the first
        ' of month M+1.
        dtRefValeTiqueteIni = DateAdd6("m", 1, glbDtRef)
        ' Fim is two months after glbDtRef, minus one day. With glbDtRef on the first of month M,
        ' this goes to the first of M+2 and then back one day, giving the last day of M+1 whether
        ' that month has 28, 29, 30 or 31 days.
        dtRefValeTiqueteFim = DateAdd6("d", -1, DateAdd6("m", 2, glbDtRef))

        ' The result starts False and is only switched to True after the statement runs, so any
        ' path that does not reach the final check reports failure.
        zzzViradaMensal_FFH_GeraSemHEADER = False

        ' The column list fixes the order of the SELECT expressions below. The INSERT is
        ' positional, so the 35 SELECT items must stay in exactly this order. The aliases in the
        ' subqueries, such as cdMotivo for cdMotivoCargo, have no effect on where a value lands.
        sSQL = " INSERT INTO FichaFinanceiraHeader"

        sSQL = sSQL & " ("
        sSQL = sSQL & " cdMatricula,"
        sSQL = sSQL & " sqContrato,"
        sSQL = sSQL & " dtCompetencia,"
        sSQL = sSQL & " tpRegistro,"
        sSQL = sSQL & " dtAdmissao,"
        sSQL = sSQL & " cdCargo,"
        sSQL = sSQL & " cdFuncaoCargo,"
        sSQL = sSQL & " nrNivelCargo,"
        sSQL = sSQL & " cdMotivoCargo,"
        sSQL = sSQL & " cdFilial,"
        sSQL = sSQL & " cdLocalTrabalho,"
        sSQL = sSQL & " cdLocalContraCheque,"
        sSQL = sSQL & " cdEstruturaSalarial,"
        sSQL = sSQL & " cdGrupoFaixaSalarial,"
        sSQL = sSQL & " nrSequenciaFaixa,"
        sSQL = sSQL & " tpPagamento,"
        sSQL = sSQL & " vlSalarioFaixa,"
        sSQL = sSQL & " vlSalarioFixo,"
        sSQL = sSQL & " vlCotacaoIndicadorFaixa,"
        sSQL = sSQL & " dtInicioFaixa,"
        sSQL = sSQL & " dtFinalFaixa,"
        sSQL = sSQL & " vlCotacaoIndicadorFixo,"
        sSQL = sSQL & " dtInicioFixo,"
        sSQL = sSQL & " dtFinalFixo,"
        sSQL = sSQL & " nrHorasSalarioFaixa,"
        sSQL = sSQL & " cdMotivoSalario,"
        sSQL = sSQL & " cdVinculoEmpregaticio,"
        sSQL = sSQL & " cdGrupoFuncional,"
        sSQL = sSQL & " nrBancoCC,"
        sSQL = sSQL & " nrAgenciaCC,"
        sSQL = sSQL & " nrContaCC,"
        sSQL = sSQL & " dgContaCC,"
        sSQL = sSQL & " tpContaCC,"
        sSQL = sSQL & " cdAgenteNocivo,"
        sSQL = sSQL & " dtGravacao"
        sSQL = sSQL & " )"

        ' FUN is the employee row driving the insert. Every subquery below is correlated to it on
        ' cdMatricula and SqContrato, so each output row describes one contract.
        sSQL = sSQL & " SELECT"
        sSQL = sSQL & " FUN.cdmatricula,"
        sSQL = sSQL & " FUN.sqContrato,"
        ' The competence is the same date as Ini, recomputed here, and written as a #mm/dd/yyyy#
        ' literal. It must equal the date used in the NOT EXISTS check at the end, or duplicate
        ' detection would not match the inserted rows.
        sSQL = sSQL & " #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#,"
        ' tpRegistro is fixed at 0, the same value the NOT EXISTS filter looks for.
        sSQL = sSQL & " 0, "
        sSQL = sSQL & " FUN.dtAdmissao,"

        ' The four HistoricoCargo columns use the latest dtHistorico on or before Fim, so a
        ' position change dated anywhere inside the target month is already reflected. TOP 1 has
        ' no ORDER BY here, so if several rows share that maximum date, the database chooses which
        ' one is returned. If there is no history on or before Fim, the column is NULL.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoCargo.CdCargo"
        sSQL = sSQL & " From HistoricoCargo"
        sSQL = sSQL & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        ' The unqualified dtHistorico in this inner WHERE resolves to the HC alias, because the
        ' nearest FROM wins. The MAX therefore ranges only over this contract's own rows.
        sSQL = sSQL & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        sSQL = sSQL & " Where dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HC.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HC.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdCargo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo"
        sSQL = sSQL & " From HistoricoCargo"
        sSQL = sSQL & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        sSQL = sSQL & "   Where dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HC.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HC.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdFuncaoCargo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoCargo.nrNivelCargo"
        sSQL = sSQL & " From HistoricoCargo"
        sSQL = sSQL & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        sSQL = sSQL & " Where dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HC.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HC.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS nrNivelCargo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoCargo.cdMotivo"
        sSQL = sSQL & " From HistoricoCargo"
        sSQL = sSQL & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
        sSQL = sSQL & " Where dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HC.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HC.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdMotivo,"

        ' The branch (cdFilial) is taken from the earliest 'F' transfer dated strictly after Ini,
        ' not from a record before the month. The MIN subquery considers only tpTransferencia 'F'.
        ' The outer query additionally requires cdFilialTransf > 0, so if that earliest 'F' row
        ' holds 0, or no later transfer exists, the column is NULL.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoLotacao.cdFilialTransf"
        sSQL = sSQL & " From HistoricoLotacao"
        sSQL = sSQL & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND cdFilialTransf > 0"
        sSQL = sSQL & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        sSQL = sSQL & "       WHERE (HL.dtTransferencia > #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND ((HL.tpTransferencia = 'F'"
        sSQL = sSQL & " AND (HL.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND  HL.SqContrato =FUN.SqContrato))))"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS cdFilial,"


        ' The work location uses the earliest transfer after Ini of either type 'L' or 'F'.
        ' Because of this, a branch transfer also counts as a location change when picking the
        ' date. The outer cdLocalTransf > 0 filter can still yield NULL, just as with cdFilial
        ' above.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoLotacao.cdLocalTransf"
        sSQL = sSQL & " From HistoricoLotacao"
        sSQL = sSQL & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND cdLocalTransf > 0"
        sSQL = sSQL & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
        sSQL = sSQL & "       WHERE (HL.dtTransferencia > #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        ' The parentheses group each type with the same matrícula and contract test, so the OR
        ' does not let rows from other employees into the MIN.
        sSQL = sSQL & " AND ((HL.tpTransferencia = 'L'"
        sSQL = sSQL & " AND (HL.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND  HL.SqContrato =FUN.SqContrato))"
        sSQL = sSQL & " OR  (HL.tpTransferencia = 'F'"
        sSQL = sSQL & " AND (HL.cdMatricula =FUN.cdMatricula"
        sSQL = sSQL & " AND  HL.SqContrato =FUN.SqContrato))))"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS cdLocalTrabalho,"

        ' This reads cdLocalAnt from the earliest HistoricoLocalContraCheque change whose
        ' DtCompetencia is strictly after Ini. When the contract has no later change, the column
        ' is NULL.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt"
        sSQL = sSQL & " From HistoricoLocalContraCheque"
        sSQL = sSQL & " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC"
        sSQL = sSQL & " Where HLCC.DtCompetencia > #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND   HLCC.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND   HLCC.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdLocalContraCheque,"


        ' The HistoricoSalarial columns take the newest real record dated on or before Ini. Rows
        ' with inSimulado or inMovtoFuncao set are excluded, and ties on DtHistorico are broken by
        ' the most recent dtGravacao. All of these subqueries share the same filter and ordering,
        ' so they read from the same row unless a validity-window condition is added.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        ' Sorting by dtGravacao DESC as a second key makes the choice deterministic when two
        ' salary entries share a DtHistorico. The later-recorded one wins.
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS cdEstruturaSalarial,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS cdGrupoFaixaSalarial,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS nrSequenciaFaixa,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.tpPagamento"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS tpPagamento,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS vlSalarioFaixa,"

        ' vlSalarioFixo adds a validity-window test, so it can be NULL even when the faixa columns
        ' from the same table are filled. When it is not NULL, it may come from an older row than
        ' they do.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.VlSalario"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        ' A row qualifies if Ini or Fim falls inside its validity window. A NULL start is treated
        ' as Ini and a NULL end as Fim, so a row with both dates NULL always qualifies. For
        ' example, a window from the 10th to the 20th of the target month contains neither Ini nor
        ' Fim, so that row is skipped.
        sSQL = sSQL & " AND ((#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#))"
        sSQL = sSQL & " OR   (#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#)))"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS vlSalarioFixo,"


        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS vlCotacaoIndicadorFaixa,"

        ' The faixa dates come from dtValidade and dtFinalValidade without the window test used
        ' for the fixed-salary dates.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.dtValidade"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS dtInicioFaixa,"

        ' If the newest row has no dtFinalValidade, this column is inserted as NULL.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS dtFinalFaixa,"


        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " AND ((#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#))"
        sSQL = sSQL & " OR   (#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario, #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#)))"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS vlCotacaoIndicadorFixo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " AND ((#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#))"
        sSQL = sSQL & " OR   (#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#)))"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS dtInicioFixo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " AND ((#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#))"
        sSQL = sSQL & " OR   (#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "# BETWEEN COALESCE(HistoricoSalarial.dtInicioValidadeSalario,#" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#) AND COALESCE(HistoricoSalarial.dtFinalValidadeSalario,#" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#)))"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS dtFinalFixo,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS nrHorasSalarioFaixa,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoSalarial.cdMotivo"
        sSQL = sSQL & " From HistoricoSalarial"
        sSQL = sSQL & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
        sSQL = sSQL & " AND HistoricoSalarial.DtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HistoricoSalarial.inSimulado = 0"
        sSQL = sSQL & " AND HistoricoSalarial.inMovtoFuncao = 0"
        sSQL = sSQL & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
        sSQL = sSQL & " AS cdMotivoSalario,"


        ' The employment link is the latest HistoricoVinculo by dtInicio on or before Ini, so a
        ' change starting later in the target month is not picked up.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio"
        sSQL = sSQL & " From HistoricoVinculo"
        sSQL = sSQL & " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoVinculo.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV"
        sSQL = sSQL & "     Where dtInicio <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND   HV.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND   HV.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdVinculoEmpregaticio,"

        ' The functional group is the latest record on or before Ini, in the same way as the
        ' employment link and unlike the cargo columns, which use Fim.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional"
        sSQL = sSQL & " From HistoricoGrupoFuncional"
        sSQL = sSQL & " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato"
        sSQL = sSQL & " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF"
        sSQL = sSQL & "          Where dtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HGF.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HGF.SqContrato = FUN.SqContrato))"
        sSQL = sSQL & " AS cdGrupoFuncional,"


        ' The five bank columns use the latest HistoricoBancario date on or before Fim, so an
        ' account change made during the target month is included.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario"
        sSQL = sSQL & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        sSQL = sSQL & "     Where HB.dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        ' tpPensao = 0 only restricts which date the MAX picks. The outer row is matched on
        ' matrícula, contract and that date alone.
        sSQL = sSQL & " AND HB.tpPensao = 0"
        sSQL = sSQL & " AND HB.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HB.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS nrBancoCC,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario"
        sSQL = sSQL & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        sSQL = sSQL & "     Where HB.dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HB.tpPensao = 0"
        sSQL = sSQL & " AND HB.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HB.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS nrAgenciaCC,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario"
        sSQL = sSQL & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        sSQL = sSQL & "     Where HB.dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HB.tpPensao = 0"
        sSQL = sSQL & " AND HB.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HB.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS nrContaCC,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario"
        sSQL = sSQL & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        sSQL = sSQL & "     Where HB.dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HB.tpPensao = 0"
        sSQL = sSQL & " AND HB.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HB.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS dgContaCC,"

        sSQL = sSQL & " (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario"
        sSQL = sSQL & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
        sSQL = sSQL & "     Where HB.dtHistorico <= #" & Format6(dtRefValeTiqueteFim, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND HB.tpPensao = 0"
        sSQL = sSQL & " AND HB.CdMatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND HB.SqContrato = FUN.sqContrato"
        sSQL = sSQL & " )"
        sSQL = sSQL & " )"
        sSQL = sSQL & " AS tpContaCC,"

        ' The harmful-agent code is the latest HistoricoAgenteNocivo entry on or before Ini, or
        ' NULL when none exists.
        sSQL = sSQL & " (SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo"
        sSQL = sSQL & " From HistoricoAgenteNocivo"
        sSQL = sSQL & " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula"
        sSQL = sSQL & " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato"
        sSQL = sSQL & " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN"
        sSQL = sSQL & " WHERE HAN.dtHistorico <= #" & Format6(dtRefValeTiqueteIni, "mm/dd/yyyy", 0, 0) & "#"
        sSQL = sSQL & " AND   HAN.cdmatricula = FUN.cdmatricula"
        sSQL = sSQL & " AND   HAN.sqContrato = FUN.sqContrato))"
        sSQL = sSQL & " AS cdAgenteNocivo,"

        ' dtGravacao is filled with the database server's current time at execution.
        sSQL = sSQL & " GETDATE()"

        ' Only FUNCIONARIO rows passing the filters below produce headers, so every selected
        ' contract gets exactly one row per run.
        sSQL = sSQL & " FROM FUNCIONARIO FUN"

        ' This recomputes Fim and includes anyone admitted up to the last day of the target month,
        ' even if admission falls mid-month.
        sSQL = sSQL & " WHERE FUN.DtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 2, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        ' A NULL dtRescisao is replaced by a far-future literal, so employees with no termination
        ' always pass. Those terminated on or after Ini are still included for that month.
        sSQL = sSQL & " AND COALESCE(FUN.dtRescisao,'12/31/2999') >= #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
        ' This skips contracts that already have a tpRegistro 0 header for the same competence. It
        ' is what lets the routine be run again without creating duplicate headers.
        sSQL = sSQL & " AND NOT EXISTS"
        sSQL = sSQL & " (SELECT cdMatricula FROM FichaFinanceiraHeader FFH"
        sSQL = sSQL & " WHERE FUN.cdMatricula = FFH.cdMatricula"
        sSQL = sSQL & " AND FUN.sqContrato = FFH.sqContrato"
        sSQL = sSQL & " AND FFH.tpRegistro = 0"
        sSQL = sSQL & " AND FFH.dtCompetencia = #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#)"

        ' Not of a Boolean True is False, and False compared to 0 is True, so the result becomes
        ' True when supCreateRecordset returns True. Any other return leaves it False.
        If (Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)) = 0 Then zzzViradaMensal_FFH_GeraSemHEADER = True

    End Function
    ''' <summary>
    ''' Resizes locArray to a single element at index 0. Because ReDim is used without Preserve, any
    ''' previous contents are discarded.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        ReDim locArray(0)
    End Sub
End Class
