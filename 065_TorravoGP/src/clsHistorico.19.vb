' Inserts one FichaFinanceiraHeader row dated glfDtInicioHistorico for the employee contract held
' in glfcdMatricula and glfSqcontrato, and does so only when zzzTemFichaFinanceiraHeader(0)
' returns False. The row comes from a single INSERT ... SELECT. Almost every column in it is a
' correlated subquery that picks the applicable record from a history table: cargo, lotação,
' contracheque location, salary, vínculo, grupo funcional, bank or agente nocivo. Most of these
' subqueries fall back to the current FUNCIONARIO value through COALESCE. The glf fields are only
' read here, so they must be set before the call, and the statement is run through
' supCreateRecordset with the company database handles.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO.Compression
Imports GP
Imports VBLibrary
Imports SULibrary


Partial Public Class clsHistorico


    ''' <summary>
    ''' The result starts False and becomes True only after the header check and, when it is needed,
    ''' the insert have both gone through without a runtime error.
    ''' </summary>
    Private Function zzzCalculo_GeraFFH(ByVal parParametros As Object) As Boolean

        Dim sSql As String = ""
        ' Holds the end-of-month cutoff as a String and is reformatted into a month-first literal
        ' at every place that uses it.
        Dim dtFinalMes As String = ""

        ' Any runtime error, whether in the date arithmetic, the header check or the database
        ' call, jumps straight to exec and leaves the function returning False; nothing is undone
        ' there.
        On Error GoTo exec

        ' Set explicitly, so that every exit other than the final assignment reports failure.
        zzzCalculo_GeraFFH = False

        ' The insert happens only when this check returns False; otherwise no SQL is built and
        ' control goes directly to the True result.
        If zzzTemFichaFinanceiraHeader(0) = False Then
            ' Builds the cutoff by adding one month ("M") and then subtracting one day ("D"). A
            ' start of 03/01/2013 gives 04/01/2013 and then 03/31/2013, the last day of that
            ' month; a start of 01/15 gives 02/14. Cargo and bank history are read up to this
            ' cutoff, while most other history is read only up to the start date.
            dtFinalMes = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, glfDtInicioHistorico))

            ' The target columns are listed in the same order as the SELECT expressions below.
            ' INSERT ... SELECT pairs them by position, not by the AS aliases, so any column must
            ' be added, removed or moved in both lists together; for example, cdMotivoCargo is fed
            ' by the expression aliased cdMotivo.
            sSql = " INSERT INTO FichaFinanceiraHeader"

            sSql = sSql & " ("
            sSql = sSql & " cdMatricula,"                '1
            sSql = sSql & " sqContrato,"                ' 2
            sSql = sSql & " dtCompetencia,"             ' 3
            sSql = sSql & " tpRegistro,"                ' 4
            sSql = sSql & " dtAdmissao,"            '      ' 5
            sSql = sSql & " cdCargo,"             '   ' 6
            sSql = sSql & " cdFuncaoCargo,"          '   ' 7
            sSql = sSql & " nrNivelCargo,"                 ' 8
            sSql = sSql & " cdMotivoCargo,"          '       ' 9
            sSql = sSql & " cdFilial,"          '        ' 10
            sSql = sSql & " cdLocalTrabalho,"        '      ' 11
            sSql = sSql & " cdLocalContraCheque,"        ' 12
            sSql = sSql & " cdEstruturaSalarial,"           '13
            sSql = sSql & " cdGrupoFaixaSalarial,"      '    ' 14
            sSql = sSql & " nrSequenciaFaixa,"        '      ' 15
            sSql = sSql & " tpPagamento,"            '     ' 16
            sSql = sSql & " vlSalarioFaixa,"            '  17
            sSql = sSql & " vlSalarioFixo,"             '   18
            sSql = sSql & " vlCotacaoIndicadorFaixa,"    '   19
            sSql = sSql & " dtInicioFaixa,"  '20
            sSql = sSql & " dtFinalFaixa,"  '21
            sSql = sSql & " vlCotacaoIndicadorFixo,"    '   22
            sSql = sSql & " dtInicioFixo,"    '    23
            sSql = sSql & " dtFinalFixo,"  '24
            sSql = sSql & " nrHorasSalarioFaixa,"      '    ' 25
            sSql = sSql & " cdMotivoSalario,"     ' 26
            sSql = sSql & " cdVinculoEmpregaticio,"         '27
            sSql = sSql & " cdGrupoFuncional,"              '28
            sSql = sSql & " nrBancoCC,"          '   29
            sSql = sSql & " nrAgenciaCC,"          '  30
            sSql = sSql & " nrContaCC,"              ' 31
            sSql = sSql & " dgContaCC,"           '  32
            sSql = sSql & " tpContaCC,"           '32
            sSql = sSql & " cdAgenteNocivo,"             '33
            sSql = sSql & " dtGravacao"          '  34
            sSql = sSql & " )"
            sSql = sSql & " SELECT"
            ' SOMENTE O DEFINIRÁ PARA UMA MATRICULA/CONTRATO
            sSql = sSql & " FUN.cdmatricula,"             '1 
            sSql = sSql & " FUN.sqContrato,"             ' 2
            ' dtCompetencia receives the start date itself as a #...# literal in fixed MM/DD/YYYY
            ' order, and every date literal in the statement is built the same way.
            sSql = sSql & " #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#,"            '    ' 3
            ' tpRegistro is always the literal 0 for rows written by this insert.
            sSql = sSql & " 0, "            '    ' 4 
            sSql = sSql & " FUN.dtAdmissao,"             ' 5 
            ' Cargo fields come from the HistoricoCargo row whose dtHistorico is the latest on or
            ' before the end-of-month cutoff, so a change dated 03/15 counts for a header starting
            ' 03/01. With no such row, the current FUNCIONARIO value is used. Rows tied on that
            ' date are not ordered, so TOP 1 may return any of them.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoCargo.CdCargo"           ' 6
            sSql = sSql & " From HistoricoCargo"
            sSql = sSql & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
            sSql = sSql & " Where dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HC.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND HC.SqContrato = FUN.SqContrato))"
            sSql = sSql & " , FUN.CdCargo )"
            sSql = sSql & " AS cdCargo,"
            ' Repeats the cdCargo lookup for the next column. The four cargo subqueries need
            ' identical filters, or the fields could come from different history rows.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoCargo.cdFuncaoCargo"
            sSql = sSql & " From HistoricoCargo"
            sSql = sSql & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
            sSql = sSql & "   Where dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HC.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND HC.SqContrato = FUN.SqContrato))"
            sSql = sSql & " , FUN.cdFuncaoCargo )"
            sSql = sSql & " AS cdFuncaoCargo,"
            sSql = sSql & " COALESCE(  (SELECT TOP 1 HistoricoCargo.nrNivelCargo"
            sSql = sSql & " From HistoricoCargo"
            sSql = sSql & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
            sSql = sSql & " Where dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HC.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND HC.SqContrato = FUN.SqContrato))"
            sSql = sSql & " , FUN.nrNivelCargo )"
            sSql = sSql & " AS nrNivelCargo,"
            ' Unlike the other cargo fields, this one has no FUNCIONARIO fallback: a contract with
            ' no cargo history up to the cutoff gets the fixed code 1.
            sSql = sSql & " COALESCE(   (SELECT TOP 1 HistoricoCargo.cdMotivo"
            sSql = sSql & " From HistoricoCargo"
            sSql = sSql & " Where HistoricoCargo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoCargo.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoCargo.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoCargo AS HC"
            sSql = sSql & " Where dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HC.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND HC.SqContrato = FUN.SqContrato))"
            sSql = sSql & " , 1 ) " 'necessario 1 - NÃO CONTEM NO SISTEMA
            sSql = sSql & " AS cdMotivo,"
            ' cdFilial is copied from the current employee record with no history lookup.
            sSql = sSql & " FUN.cdFilial,"    ' 10
            ' Work location looks forward from the start date. The inner query takes the earliest
            ' dtTransferencia strictly later than glfDtInicioHistorico among type 'L' or 'F'
            ' transfers of this contract, and the outer query then reads cdLocalTransf from a row
            ' on that date with cdLocalTransf > 0. If there is no later transfer, or that row's
            ' cdLocalTransf is not positive, FUN.cdLocal is used.
            sSql = sSql & " COALESCE((SELECT TOP 1 HistoricoLotacao.cdLocalTransf"           ' 11
            sSql = sSql & " From HistoricoLotacao"
            sSql = sSql & " Where HistoricoLotacao.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoLotacao.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND cdLocalTransf > 0"
            sSql = sSql & " AND HistoricoLotacao.dtTransferencia = (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL"
            sSql = sSql & "       WHERE (HL.dtTransferencia > #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#" 'e que seja maior que a data inicial
            ' The transfer-type test sits only inside the MIN subquery. The outer match uses only
            ' contract, date and positive cdLocalTransf, so any such row on that date can be
            ' returned.
            sSql = sSql & " AND ((HL.tpTransferencia = 'L'"
            sSql = sSql & " AND (HL.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND  HL.SqContrato =FUN.SqContrato))"
            sSql = sSql & " OR  (HL.tpTransferencia = 'F'"
            sSql = sSql & " AND (HL.cdMatricula =FUN.cdMatricula"
            sSql = sSql & " AND  HL.SqContrato =FUN.SqContrato))))"
            sSql = sSql & " )"
            sSql = sSql & " ), FUN.cdLocal)"
            sSql = sSql & " AS cdLocalTrabalho,"
            ' Paycheck location also looks forward: it takes cdLocalAnt from the earliest
            ' HistoricoLocalContraCheque entry whose DtCompetencia is strictly after the start
            ' date. For example, a start of 03/01 with the next entry at 05/01 holding cdLocalAnt
            ' 7 gives 7; with no later entry, FUN.cdLocalCCheque is used.
            sSql = sSql & " COALESCE((SELECT TOP 1 HistoricoLocalContraCheque.cdLocalAnt"           ' 12            
            sSql = sSql & " From HistoricoLocalContraCheque"
            sSql = sSql & " Where HistoricoLocalContraCheque.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoLocalContraCheque.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoLocalContraCheque.DtCompetencia = (SELECT MIN(HLCC.DtCompetencia) FROM HistoricoLocalContraCheque AS HLCC"
            sSql = sSql & " Where HLCC.DtCompetencia > #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND   HLCC.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND   HLCC.SqContrato = FUN.SqContrato)), FUN.cdLocalCCheque) "
            sSql = sSql & " AS cdLocalContraCheque,"
            ' Salary fields read the newest HistoricoSalarial row dated on or before the start
            ' date, not the end-of-month cutoff, and skip rows with non-zero inSimulado or
            ' inMovtoFuncao. Ties on DtHistorico go to the latest dtGravacao. Structure, group,
            ' sequence and payment type fall back to FUNCIONARIO when no row qualifies.
            sSql = sSql & " COALESCE((SELECT TOP 1 HistoricoSalarial.cdEstruturaSalarial"           ' 13
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            ' Because of this cutoff, a salary change dated 03/15 is not seen in a header starting
            ' 03/01, while a cargo change on the same day is.
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC), FUN.cdEstruturaSalarial ) "
            sSql = sSql & " AS cdEstruturaSalarial,"
            ' Each salary column repeats the full subquery. Their WHERE and ORDER BY clauses must
            ' stay identical so that all of these fields describe the same history row.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoSalarial.cdGrupoFaixaSalarial"           ' 14
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC), FUN.cdGrupoFaixaSalarial )"
            sSql = sSql & " AS cdGrupoFaixaSalarial,"
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoSalarial.nrSequenciaFaixa"           ' 15
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC), FUN.nrSequenciaFaixa)"
            sSql = sSql & " AS nrSequenciaFaixa,"
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoSalarial.tpPagamento"           ' 16
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC), FUN.tpPagamento) "
            sSql = sSql & " AS tpPagamento,"
            ' There is no COALESCE here, so vlSalarioFaixa is inserted as NULL when no qualifying
            ' salary row exists; the same holds for dtInicioFaixa, dtFinalFaixa,
            ' nrHorasSalarioFaixa and cdMotivoSalario.
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa"           ' 17
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS vlSalarioFaixa,"
            ' The fixed salary adds a window test: the row's dtInicioValidadeSalario or
            ' dtFinalValidadeSalario must fall between the start date and the cutoff, inclusive,
            ' or NULL is inserted.
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.VlSalario"           ' 18
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            ' Worked case for March: validity 02/10–03/20 matches through its end date and
            ' 03/05–06/30 through its start date. Validity 01/01–06/30 matches neither BETWEEN and
            ' yields no fixed salary.
            sSql = sSql & " AND ((HistoricoSalarial.dtInicioValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#)"
            sSql = sSql & " OR   (HistoricoSalarial.dtFinalValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#))"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS vlSalarioFixo,"
            ' This value uses the plain salary lookup without the validity window and falls back
            ' to 0 rather than to a FUNCIONARIO column.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFaixa"           ' 19
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " , 0)"
            sSql = sSql & " AS vlCotacaoIndicadorFaixa,"
            '   COLOCADO EM 16052013 - definia-se por glfSqcontrato correto Ja foi conferido
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.dtValidade"           ' 20
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS dtInicioFaixa,"
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidade"           ' 21
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS dtFinalFaixa,"
            ' Uses the same validity-window filter as vlSalarioFixo but defaults to 0. A month
            ' with no fixed-salary match therefore gets a NULL fixed salary and NULL dates, but a
            ' zero indicator.
            sSql = sSql & " COALESCE ( (SELECT TOP 1 HistoricoSalarial.vlCotacaoIndicadorFixo"           ' 22
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " AND ((HistoricoSalarial.dtInicioValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#)"
            sSql = sSql & " OR   (HistoricoSalarial.dtFinalValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#))"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " , 0)"
            sSql = sSql & " AS vlCotacaoIndicadorFixo,"
            ' The fixed dates return the validity bounds of the row that passed the window test,
            ' so they come from the same row as vlSalarioFixo as long as the filters stay equal.
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.dtInicioValidadeSalario"           ' 23
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " AND ((HistoricoSalarial.dtInicioValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#)"
            sSql = sSql & " OR   (HistoricoSalarial.dtFinalValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#))"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS dtInicioFixo,"
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.dtFinalValidadeSalario"           ' 24
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " AND ((HistoricoSalarial.dtInicioValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#)"
            sSql = sSql & " OR   (HistoricoSalarial.dtFinalValidadeSalario BETWEEN #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#))"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS dtFinalFixo,"
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.nrHorasSalarioFaixa"           ' 25
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS nrHorasSalarioFaixa,"
            ' This is HistoricoSalarial.cdMotivo, kept apart from the cargo motive that feeds
            ' cdMotivoCargo.
            sSql = sSql & " (SELECT TOP 1 HistoricoSalarial.cdMotivo"           ' 26
            sSql = sSql & " From HistoricoSalarial"
            sSql = sSql & " WHERE (HistoricoSalarial.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HistoricoSalarial.SqContrato = FUN.SqContrato)"
            sSql = sSql & " AND HistoricoSalarial.DtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HistoricoSalarial.inSimulado = 0"
            sSql = sSql & " AND HistoricoSalarial.inMovtoFuncao = 0"
            sSql = sSql & " ORDER BY DtHistorico DESC, dtGravacao DESC)"
            sSql = sSql & " AS cdMotivoSalario,"
            ' Takes the latest HistoricoVinculo entry by dtInicio on or before the start date,
            ' falling back to FUN.cdVinculoEmpregaticio.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoVinculo.cdVinculoEmpregaticio"           ' 27
            sSql = sSql & " From HistoricoVinculo"
            sSql = sSql & " Where HistoricoVinculo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoVinculo.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND   HistoricoVinculo.dtInicio = (SELECT MAX(dtInicio) FROM HistoricoVinculo AS HV"
            sSql = sSql & "     Where dtInicio <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND   HV.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND   HV.SqContrato = FUN.SqContrato)) , FUN.cdVinculoEmpregaticio)"
            sSql = sSql & " AS cdVinculoEmpregaticio,"
            ' Applies the same latest-on-or-before-start rule on dtHistorico, with
            ' FUN.cdGrupoFuncional as the fallback.
            sSql = sSql & " COALESCE((SELECT TOP 1 HistoricoGrupoFuncional.cdGrupoFuncional"           ' 28
            sSql = sSql & " From HistoricoGrupoFuncional"
            sSql = sSql & " Where HistoricoGrupoFuncional.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoGrupoFuncional.SqContrato = FUN.SqContrato"
            sSql = sSql & " AND HistoricoGrupoFuncional.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoGrupoFuncional AS HGF"
            sSql = sSql & "          Where dtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HGF.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HGF.SqContrato = FUN.SqContrato)), FUN.CDGRUPOFUNCIONAL)" '04052015
            sSql = sSql & " AS cdGrupoFuncional,"
            ' Bank details take the latest HistoricoBancario date on or before the end-of-month
            ' cutoff, counting only tpPensao = 0 entries in the MAX, and fall back to the
            ' FUNCIONARIO bank columns. The five bank subqueries need the same filters so that
            ' bank, branch, account, digit and type all come from one record.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoBancario.nrBancoCC FROM HistoricoBancario"           ' 29
            sSql = sSql & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
            sSql = sSql & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
            sSql = sSql & "     Where HB.dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            ' tpPensao is tested only in the MAX subquery. The outer match uses contract and date
            ' alone, so another entry on that same date can be returned.
            sSql = sSql & " AND HB.tpPensao = 0"
            sSql = sSql & " AND HB.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HB.SqContrato = FUN.sqContrato"
            sSql = sSql & " )"
            sSql = sSql & " )"
            sSql = sSql & " , FUN.nrBancoContaCorrente)" ' 04052015
            sSql = sSql & " AS nrBancoCC,"
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoBancario.nrAgenciaCC FROM HistoricoBancario"           ' 30
            sSql = sSql & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
            sSql = sSql & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
            sSql = sSql & "     Where HB.dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HB.tpPensao = 0"
            sSql = sSql & " AND HB.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HB.SqContrato = FUN.sqContrato"
            sSql = sSql & " )"
            sSql = sSql & " )"
            sSql = sSql & " , FUN.nrAgenciaContaCorrente)" ' 04052015
            sSql = sSql & " AS nrAgenciaCC,"
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoBancario.NrContaCorrente FROM HistoricoBancario"           ' 31
            sSql = sSql & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
            sSql = sSql & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
            sSql = sSql & "     Where HB.dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HB.tpPensao = 0"
            sSql = sSql & " AND HB.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HB.SqContrato = FUN.sqContrato"
            sSql = sSql & " )"
            sSql = sSql & " )"
            sSql = sSql & " , FUN.nrContaCorrente)" ' 04052015
            sSql = sSql & " AS nrContaCC,"
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoBancario.DgContaCorrente FROM HistoricoBancario"           ' 32
            sSql = sSql & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
            sSql = sSql & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
            sSql = sSql & "     Where HB.dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HB.tpPensao = 0"
            sSql = sSql & " AND HB.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HB.SqContrato = FUN.sqContrato"
            sSql = sSql & " )"
            sSql = sSql & " )"
            sSql = sSql & " , FUN.dgContaCorrente)"
            sSql = sSql & " AS dgContaCC,"
            ' Reads TpContaCC and falls back to FUN.cdTipoContaCorrente, so the history and
            ' employee sources use different column names.
            sSql = sSql & " COALESCE( (SELECT TOP 1 HistoricoBancario.TpContaCC FROM HistoricoBancario"           ' 32
            sSql = sSql & " Where HistoricoBancario.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND HistoricoBancario.SqContrato = FUN.sqContrato"
            sSql = sSql & " AND HistoricoBancario.dtHistorico = (SELECT MAX(dtHistorico) FROM HistoricoBancario AS HB"
            sSql = sSql & "     Where HB.dtHistorico <= #" & VB6Methods.Format6(dtFinalMes, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND HB.tpPensao = 0"
            sSql = sSql & " AND HB.CdMatricula = FUN.cdmatricula"
            sSql = sSql & " AND HB.SqContrato = FUN.sqContrato"
            sSql = sSql & " )"
            sSql = sSql & " )"
            sSql = sSql & " , FUN.cdTipoContaCorrente)"
            sSql = sSql & " AS tpContaCC,"
            ' Takes the latest HistoricoAgenteNocivo entry dated on or before the start date, or
            ' FUN.cdAgenteNocivo when there is none.
            sSql = sSql & " COALESCE((SELECT TOP 1 HistoricoAgenteNocivo.cdAgenteNocivo"           ' 33
            sSql = sSql & " From HistoricoAgenteNocivo"
            sSql = sSql & " Where HistoricoAgenteNocivo.cdMatricula = FUN.cdMatricula"
            sSql = sSql & " AND   HistoricoAgenteNocivo.sqContrato = FUN.sqContrato"
            sSql = sSql & " AND   HistoricoAgenteNocivo.dtHistorico = (SELECT MAX(HAN.dtHistorico) FROM HistoricoAgenteNocivo AS HAN"
            sSql = sSql & " WHERE HAN.dtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"
            sSql = sSql & " AND   HAN.cdmatricula = FUN.cdmatricula"
            sSql = sSql & " AND   HAN.sqContrato = FUN.sqContrato)), FUN.cdAgenteNocivo) "
            sSql = sSql & " AS cdAgenteNocivo,"
            ' dtGravacao comes from the database server's clock when the statement executes.
            sSql = sSql & " GETDATE()"          ' 34
            ' FUN is the only outer table. The statement inserts one row per FUNCIONARIO row
            ' matching the key, and nothing when the contract does not exist; a zero-row insert is
            ' not detected and still ends in True.
            sSql = sSql & " FROM FUNCIONARIO FUN"
            ' Matricula and contract are concatenated as bare, unquoted values, so both fields
            ' must hold numbers for the statement to be valid.
            sSql = sSql & " WHERE FUN.CDMatricula = " & glfcdMatricula
            sSql = sSql & " AND FUN.sqContrato = " & glfSqcontrato

            ' Runs the finished statement on the company database. A False return jumps to exec,
            ' and the function returns False.
            If Not supCreateRecordset(sSql, EnumTpRs.snpDynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAsyncExecute, glbPlataforma) Then GoTo exec

        End If

        ' Reached both when the check made the insert unnecessary and after a successful insert.
        zzzCalculo_GeraFFH = True

        Exit Function
' The error and failure exit falls through to End Function with the result still False.
exec:
    End Function
End Class
