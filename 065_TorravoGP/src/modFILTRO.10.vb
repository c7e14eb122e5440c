' Loads the lookup recordsets a report needs for the current employee, each into a fixed slot of
' the shared ArraySnapshot array, using keys read from the current row of ArraySnapshot(0), so
' that slot must already hold the employee record before any routine here runs. Every routine
' follows one pattern: it checks its ArrayHabilitaSnapshot flag (CarregaSnapshot39 has no such
' check), builds SQL by concatenating values into text, appends the MontaFiltroGerador filter when
' parGerador is nonzero, and opens the result through supCreateRecordset. A failed open sets
' glbRelatorioCancelado and returns early. Several routines also raise glbMaiorOcorrencia to their
' row count, so it tracks the most rows any of those slots returned for the employee.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports GP.Dominio
Imports GP.ExportaAtsBeneficios
Imports System.Linq
Imports GP.Controller.SulMed
Imports SulMed

Imports GP.Extensoes
Imports VBLibrary
Imports SULibrary

Partial Public Module modFILTRO

    ''' <summary>
    ''' Loads the employee's pension fund records into slot 37. When inFuncao is -1, the funds
    ''' recorded on MovimentoFuncao are tried first and kept if any fall in the period. Otherwise,
    ''' or when that query returns no rows, the fund history table is queried into the same slot,
    ''' replacing the empty result.
    ''' </summary>
    Public Sub CarregaSnapshot37(ByVal PseCalculo As Short, ByVal parGerador As Short, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(37) Then

            If dadosSelecaoFuncionario.inFuncao = -1 Then
                sql_Renamed = "SELECT cdMatricula, sqContrato, " &
                                  " MovimentoFuncao.cdFundoPrevidencia, MovimentoFuncao.nrInscricaoFundoPrev," &
                                  " dtInicioFundoPrev As dtInicio, dtFimFundoPrev As dtFim, " &
                                  "  TipoFundoPrevidencia.dsFundoPrevidencia " &
                                  "  FROM MovimentoFuncao, TipoFundoPrevidencia" &
                                  " WHERE MovimentoFuncao.cdFundoPrevidencia = TipoFundoPrevidencia.cdFundoPrevidencia"

                ' The date test keeps a fund whose start falls inside dtDe..dtAte, whose end falls
                ' inside it, or that started before dtDe. Dates are formatted month/day/year
                ' between # delimiters, and the OR branches share one outer parenthesis so the
                ' employee conditions apply to each. Example: with dtDe 03/01 and dtAte 03/31, a
                ' fund starting 02/15 passes through the third branch.
                sql_Renamed = sql_Renamed & "   AND cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & "   AND sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & "   AND  ((dtInicioFundoPrev >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

                sql_Renamed = sql_Renamed & "   AND  dtInicioFundoPrev <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

                sql_Renamed = sql_Renamed & "    OR   (dtFimFundoPrev >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

                sql_Renamed = sql_Renamed & "   AND  dtFimFundoPrev <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

                ' Unlike the history query below, a start before dtDe is enough here, with no test
                ' on the end date.
                sql_Renamed = sql_Renamed & "    OR   (dtInicioFundoPrev < #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"

                If parGerador <> 0 Then
                    sql_Renamed = sql_Renamed & MontaFiltroGerador("MovimentoFuncao, TipoFundoPrevidencia")
                End If

                If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(37)) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
                ' A non-empty result ends the routine so the history query is not run; its row
                ' count still feeds glbMaiorOcorrencia.
                If Not ArraySnapshot(37).EOF Then
                    If glbMaiorOcorrencia < ArraySnapshot(37).RecordCount Then
                        glbMaiorOcorrencia = ArraySnapshot(37).RecordCount
                    End If
                    Exit Sub
                End If
            End If

            ' Fallback and default path: the fund history for the employee, joined to the fund
            ' type for its description.
            sql_Renamed = "SELECT HistoricoFundoPrevidencia.*, " & "TipoFundoPrevidencia.dsFundoPrevidencia " & "from HistoricoFundoPrevidencia, TipoFundoPrevidencia "

            sql_Renamed = sql_Renamed & " WHERE HistoricoFundoPrevidencia.cdFundoPrevidencia = TipoFundoPrevidencia.cdFundoPrevidencia"

            ' The keys are inserted without quotes, so they must be numeric for the SQL to parse.
            sql_Renamed = sql_Renamed & " AND (HistoricoFundoPrevidencia.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & " AND " & " HistoricoFundoPrevidencia.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            sql_Renamed = sql_Renamed & " AND  ((dtInicio >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

            sql_Renamed = sql_Renamed & " AND  dtInicio <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

            sql_Renamed = sql_Renamed & " OR   (dtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

            sql_Renamed = sql_Renamed & " AND  dtFim <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

            ' This last branch keeps only open-ended entries that began before dtDe. For a March
            ' period, a fund begun 02/15 with dtFim NULL is kept, while one begun 02/15 and ended
            ' 02/28 matches no branch and is dropped.
            sql_Renamed = sql_Renamed & " OR   (dtInicio < #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"

            sql_Renamed = sql_Renamed & " AND  dtFim IS NULL))"

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("HistoricoFundoPrevidencia,TipoFundoPrevidencia")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(37)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If


            ' Only a non-empty result is counted; an empty one leaves glbMaiorOcorrencia
            ' unchanged.
            If Not ArraySnapshot(37).EOF Then
                If glbMaiorOcorrencia < ArraySnapshot(37).RecordCount Then
                    glbMaiorOcorrencia = ArraySnapshot(37).RecordCount
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the functional group row matching the employee's cdGrupoFuncional into slot 38; no row
    ''' count is recorded.
    ''' </summary>
    Public Sub CarregaSnapshot38(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim Sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(38) Then

            Sql_Renamed = "SELECT * From GrupoFuncional "

            Sql_Renamed = Sql_Renamed & " WHERE cdGrupoFuncional = " & ArraySnapshot(0).Fields.Item("cdGrupoFuncional").Value

            If parGerador <> 0 Then
                Sql_Renamed = Sql_Renamed & MontaFiltroGerador("GrupoFuncional")
            End If

            If Not supCreateRecordset(Sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(38)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the employee's transport voucher movements for one discount month into slot 39,
    ''' together with company, line, transport type, line-period tariff and period data. This
    ''' routine has no ArrayHabilitaSnapshot check, so it queries whenever it is called.
    ''' </summary>
    Public Sub CarregaSnapshot39(ByVal PseCalculo As Short, ByVal parGerador As Short, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim sql_Renamed As String

        ' The reference month comes from dtDe, or from glbDtRef when dtDe is empty. It is reduced
        ' to its first day and quoted as a SQL literal, so a dtDe in mid-March gives the first of
        ' March, which must equal dtRefDesconto exactly.
        Dim strDtReferenciaDe As String = DateExtension.ToSqlComAspas(DateExtension.PrimeiroDiaDoMes(If(dadosSelecaoFuncionario.dtDe = "", glbDtRef, dadosSelecaoFuncionario.dtDe)))

        ' The inner joins drop any movement that lacks one of the related rows. FuncionarioLinha
        ' rows with inSuspenso other than 'N' are excluded. LinhaPeriodo and PeriodoTransporte are
        ' matched on the movement's DtRefPeriodo. An inTarifaMensal of 0 or -1 is shown as NÃO or
        ' SIM, and any other value yields NULL.
        sql_Renamed = $"SELECT
    ET.dsEmpresaTransp,
    TT.*,
    LT.dsLinhaTransp,
    MT.*,
    FL.QtResEmp,
    FL.QtEmpRes,
    FL.DtInicioValidade,
    FL.DtFinalValidade,
    LP.cdPeriodoTransp,
    PT.cdPeriodoTransp,
    PT.DtInicioPeriodo,
    PT.DtFimPeriodo,
    LP.vlTarifa,
    CASE LP.inTarifaMensal
        WHEN 0  THEN 'NÃO' 
        WHEN -1 THEN 'SIM' 
    END AS descTarifaMensal 
FROM MovimentoTransporte MT with(nolock)
inner join EmpresaTransporte ET with(nolock) on MT.cdLotacao = ET.cdLotacao	AND MT.cdEmpresaTransp = ET.cdEmpresaTransp
inner join LinhaTransporte LT with(nolock) on ET.cdLotacao = LT.cdLotacao 
												AND ET.cdEmpresaTransp = LT.cdEmpresaTransp	
												AND MT.cdLinhaTransp = LT.CdLinhaTransp
inner join TipoTransporte TT with(nolock) on LT.tpTransporte = TT.tpTransporte
inner join FuncionarioLinha FL with(nolock) on MT.cdLotacao = FL.cdLotacao AND MT.cdEmpresaTransp = FL.cdEmpresaTransp 
												AND MT.cdLinhaTransp = FL.CdLinhaTransp
												AND MT.cdMatricula = FL.cdMatricula
												AND MT.sqContrato = FL.sqContrato
                                                AND FL.inSuspenso = 'N'
inner join InstalacaoValeTransporte IVT with(nolock) on MT.cdLotacao = IVT.cdLotacao
inner join LinhaPeriodo LP with(nolock) on ET.CdEmpresaTransp = LP.cdEmpresaTransp 
										AND	LT.cdLinhaTransp = LP.cdLinhaTransp
										AND LT.CdEmpresaTransp = LP.CdEmpresaTransp
										and mt.DtRefPeriodo=lp.dtRefPeriodo
inner join PeriodoTransporte PT with(nolock) on PT.CdPeriodoTransp = LP.CdPeriodoTransp and mt.DtRefPeriodo=pt.DtRefPeriodo

WHERE MT.cdMatricula = {ArraySnapshot(0).Fields.Item("cdMatricula").Value}
    AND MT.sqContrato = {ArraySnapshot(0).Fields.Item("sqContrato").Value}
    AND MT.dtRefDesconto = {strDtReferenciaDe}
    AND IVT.cdLotacao = MT.cdLotacao"

        If parGerador <> 0 Then
            sql_Renamed = sql_Renamed & MontaFiltroGerador("MovimentoTransporte,EmpresaTransporte,LinhaTransporte,TipoTransporte,FuncionarioLinha,InstalacaoValeTransporte")
        End If

        If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(39)) Then
            glbRelatorioCancelado = True
            Exit Sub
        End If

        ' Math.Max raises glbMaiorOcorrencia to this slot's row count when larger; an empty result
        ' changes nothing.
        glbMaiorOcorrencia = Math.Max(glbMaiorOcorrencia, ArraySnapshot(39).RecordCount)
    End Sub

    ''' <summary>
    ''' Loads the employee's cdLocal row joined to each lotacao of that local in the main organogram
    ''' (glbcdOrganogramaPrincipal) into slot 4, giving one row per matching lotacao.
    ''' </summary>
    Public Sub CarregaSnapshot4(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(4) Then

            sql_Renamed = "Select local.*, lotacao.cdLotacao, lotacao.nmLotacao, lotacao.sgLotacao, lotacao.nrNivel from local,lotacao"

            sql_Renamed = sql_Renamed & " where local.cdlocal = " & ArraySnapshot(0).Fields.Item("cdLocal").Value

            sql_Renamed = sql_Renamed & " and lotacao.cdlocal = local.cdlocal"

            sql_Renamed = sql_Renamed & " and lotacao.cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("local,lotacao")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(4)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the employee's time-band movements with their band definitions into slot 40, ordered
    ''' by movement start date, optionally restricted to band codes taken from ArrayFormulaGerador.
    ''' </summary>
    Public Sub CarregaSnapshot40(ByVal PseCalculo As Short, ByVal parGerador As Short)
        ' Alterado o select para trazer apenas as faixas parametrizadas no gerador 358


        Dim sql_Renamed As String = ""
        Dim wcdFaixa As String = ""
        Dim InFGI As Short

        If ArrayHabilitaSnapshot(40) Then

            sql_Renamed = "Select * from movimentofaixatempo, faixatempo"
            sql_Renamed = sql_Renamed & " where movimentofaixatempo.cdFaixa = faixatempo.cdFaixa"
            sql_Renamed = sql_Renamed & " AND (movimentofaixatempo.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value _
                                        & " AND  movimentofaixatempo.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            wcdFaixa = ""

            ' Not on a Short is bitwise, so this block is skipped only when PseCalculo is -1; 0 or
            ' any other value enters it.
            If Not PseCalculo Then
                If VB6ArrayMethods.UBound6(ArrayFormulaGerador, 1) > 0 Then
                    ' Only element 1 is tested. When its cdVerba is positive, every element from 1
                    ' up to the upper bound is appended, and index 0 is never read.
                    If ArrayFormulaGerador(1).cdVerba > 0 Then
                        For InFGI = 1 To VB6ArrayMethods.UBound6(ArrayFormulaGerador, 1)
                            ' Builds an IN list from the cdVerba values; for example, values 10
                            ' and 20 give " and movimentofaixatempo.cdFaixa in (10, 20) ".
                            If wcdFaixa = "" Then
                                wcdFaixa = " and movimentofaixatempo.cdFaixa in ("
                            Else
                                wcdFaixa = wcdFaixa & ", "
                            End If
                            wcdFaixa = wcdFaixa & ArrayFormulaGerador(InFGI).cdVerba
                        Next
                    End If
                    ' The list is closed and added only when at least one code was written.
                    If wcdFaixa <> "" Then
                        wcdFaixa = wcdFaixa & ") "
                        sql_Renamed = sql_Renamed & wcdFaixa
                    End If
                End If
            End If

            ' The filter goes in before the ORDER BY, which must stay last in the statement.
            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("movimentofaixatempo,faixatempo")
            End If

            sql_Renamed = sql_Renamed & " Order By movimentofaixatempo.dtInicioMovto"

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(40)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads all Beneficiario rows of the employee's contract into slot 41 and counts them toward
    ''' glbMaiorOcorrencia.
    ''' </summary>
    Public Sub CarregaSnapshot41(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(41) Then

            sql_Renamed = "SELECT * from Beneficiario"

            sql_Renamed = sql_Renamed & " WHERE (Beneficiario.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & " AND " & " Beneficiario.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("Beneficiario")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(41)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If Not ArraySnapshot(41).EOF Then
                If glbMaiorOcorrencia < ArraySnapshot(41).RecordCount Then
                    glbMaiorOcorrencia = ArraySnapshot(41).RecordCount
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the TipoCargo row whose code equals the employee's cdTipoCargoEmprego into slot 42.
    ''' </summary>
    Public Sub CarregaSnapshot42(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(42) Then

            sql_Renamed = "SELECT * From TipoCargo "

            sql_Renamed = sql_Renamed & " WHERE cdTipoCargo = " & ArraySnapshot(0).Fields.Item("cdTipoCargoEmprego").Value

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("TIPOEMPREGO,TipoCargo")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(42)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the worker category linked to the employee's cdVinculoEmpregaticio into slot 43. Only
    ''' CategoriaTrabalhador columns are selected, so VinculoEmpregaticio serves only to make the
    ''' match.
    ''' </summary>
    Public Sub CarregaSnapshot43(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(43) Then

            sql_Renamed = "SELECT CategoriaTrabalhador.* From VinculoEmpregaticio, CategoriaTrabalhador"

            sql_Renamed = sql_Renamed & " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & ArraySnapshot(0).Fields.Item("cdVinculoEmpregaticio").Value

            sql_Renamed = sql_Renamed & " and VinculoEmpregaticio.cdCategoriaTrabalhador = CategoriaTrabalhador.cdCategoria"

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("VinculoEmpregaticio,CategoriaTrabalhador")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(43)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the SituacaoContrato row for the employee's contract situation into slot 44.
    ''' </summary>
    Public Sub CarregaSnapshot44(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(44) Then

            sql_Renamed = "SELECT SituacaoContrato.* From SituacaoContrato "

            sql_Renamed = sql_Renamed & " WHERE SituacaoContrato.cdSituacaoContrato = " & ArraySnapshot(0).Fields.Item("cdSituacaoContrato").Value

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("SituacaoContrato")
            End If

            ' ORDER BY is appended after the filter so the statement stays valid.
            sql_Renamed = sql_Renamed & " Order by SituacaoContrato.cdSituacaoContrato"

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(44)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the employee's functional indicators into slot 46 from a work table. A probe query run
    ''' without the filter decides the path. When the probe returns rows, the same SQL plus the
    ''' filter is loaded. When it returns none, a single indicator and sequence is taken from
    ''' INDICADORFUNCIONALINSTALACAO instead.
    ''' </summary>
    Public Sub CarregaSnapshot46(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(46) Then

            ' An empty work table name is replaced by the default, which stays set in the global
            ' for later calls.
            If GlbNmTabelaWorkIndicadorFuncional = "" Then
                GlbNmTabelaWorkIndicadorFuncional = "IndicadorFuncionalFuncionario"
            End If

            sql_Renamed = "SELECT IndicadorFuncional.cdIndicador,IndicadorFuncional.dsindicador, IndicadorFuncionalGrupo.cdgrupoIndicador, IndicadorFuncionalGrupo.dsGrupoIndicador,IndicadorFuncionalSequencia.nrSequencia , IndicadorFuncionalSequencia.dsSequencia"

            sql_Renamed = sql_Renamed & " FROM " & GlbNmTabelaWorkIndicadorFuncional & ", IndicadorFuncional, IndicadorFuncionalGrupo, IndicadorFuncionalSequencia"

            sql_Renamed = sql_Renamed & " WHERE (CdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & " AND sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

            sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".cdIndicador = IndicadorFuncional.cdIndicador"

            sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".nrSequencia = IndicadorFuncionalSequencia.nrSequencia"

            sql_Renamed = sql_Renamed & " AND IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador"

            sql_Renamed = sql_Renamed & " AND IndicadorFuncionalGrupo.cdGrupoIndicador = IndicadorFuncional.cdGrupoIndicador"

            ' The probe passes no target slot, and its rows are then read from glbSnapShot. When
            ' supCreateRecordset returns True, Not gives False, which equals 0, so the block runs.
            ' A False result skips the block, leaving slot 46 unloaded without setting
            ' glbRelatorioCancelado.
            If (Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then

                    ' The filter is added only now, so the probe sees unfiltered rows while slot
                    ' 46 receives the filtered set.
                    If parGerador <> 0 Then
                        sql_Renamed = sql_Renamed & MontaFiltroGerador("local,lotacao")
                    End If

                    If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(46)) Then
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If
                Else

                    ' When the employee has no indicator rows joined to the catalog, TOP 1 takes a
                    ' single row matched to INDICADORFUNCIONALINSTALACAO on both cdIndicador and
                    ' nrSequencia.
                    sql_Renamed = ""

                    'Executa select na INDICADORFUNCIONALINSTALACAO - cdIndicador

                    sql_Renamed = "SELECT top 1 INDICADORFUNCIONALINSTALACAO.cdindicador, indicadorfuncionalsequencia.nrsequencia,indicadorfuncionalsequencia.dssequencia"

                    sql_Renamed = sql_Renamed & " FROM " & GlbNmTabelaWorkIndicadorFuncional & ", INDICADORFUNCIONALINSTALACAO, IndicadorFuncionalSequencia"

                    sql_Renamed = sql_Renamed & " WHERE (CdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & " AND sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

                    sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".cdIndicador = INDICADORFUNCIONALINSTALACAO.cdindicador"

                    sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".cdindicador = indicadorfuncionalsequencia.cdindicador"

                    sql_Renamed = sql_Renamed & " AND INDICADORFUNCIONALINSTALACAO.cdIndicador = indicadorfuncionalsequencia.cdIndicador"

                    sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".nrsequencia = indicadorfuncionalsequencia.nrsequencia"

                    sql_Renamed = sql_Renamed & " AND " & GlbNmTabelaWorkIndicadorFuncional & ".nrsequencia = INDICADORFUNCIONALINSTALACAO.nrsequencia"

                    sql_Renamed = sql_Renamed & " AND INDICADORFUNCIONALINSTALACAO.nrSequencia = indicadorfuncionalsequencia.nrSequencia"

                    If parGerador <> 0 Then
                        sql_Renamed = sql_Renamed & MontaFiltroGerador("local,lotacao")
                    End If

                    If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(46)) Then
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same query as CarregaSnapshot4, but keyed by the employee's cdLocalCCheque and loaded into
    ''' slot 45.
    ''' </summary>
    Public Sub CarregaSnapshot45(ByVal PseCalculo As Short, ByVal parGerador As Short)

        Dim sql_Renamed As String = ""

        If ArrayHabilitaSnapshot(45) Then

            sql_Renamed = "Select local.*, lotacao.cdLotacao, lotacao.nmLotacao, lotacao.sgLotacao, lotacao.nrNivel from local,lotacao"

            sql_Renamed = sql_Renamed & " where local.cdlocal = " & ArraySnapshot(0).Fields.Item("cdLocalCCheque").Value

            sql_Renamed = sql_Renamed & " and lotacao.cdlocal = local.cdlocal"

            sql_Renamed = sql_Renamed & " and lotacao.cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)

            If parGerador <> 0 Then
                sql_Renamed = sql_Renamed & MontaFiltroGerador("local,lotacao")
            End If

            If Not supCreateRecordset(sql_Renamed, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(45)) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

End Module
