' Works out an employee contract's salary for one payroll month from the HistoricoSalarial table,
' and writes new salary-history and payroll-header entries when a reajuste applies. BuscaSalario
' builds the month window and reads the scale's hours and day rules. It then opens the matching
' history rows into the module-level snpHistoricoSlr and calls BuscaSalarioDeAte once per row.
' BuscaSalarioDeAte works on that current row and the window and scale fields BuscaSalario set,
' checks SalarioFaixa and Cotacao for newer values, scales the amounts, counts days inside the
' month, and leaves its results in module fields that BuscaSalario merges into its ByRef outputs.
' GeraHistoricoSalarial inserts or updates one history entry with values gathered by
' GeraHistoricoSalarialFaixa_Fixo, refreshes the payroll header through clsHistorico, and logs
' through GravaHistoricoSalarialLOG, so the module fields make the call order matter.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Public Module modSALARIO

    ''' <summary>
    ''' Holds the history rows BuscaSalario is walking. BuscaSalarioDeAte reads only the current row
    ''' of this recordset. Each call to it must therefore come after BuscaSalario, or its
    ''' earlier-record query, has opened the recordset and positioned it on a row.
    ''' </summary>
    Private snpHistoricoSlr As DAORecordset

    ''' <summary>
    ''' Nonzero when the salary comes from a function movement (MovimentoFuncao rows joined to the
    ''' history) rather than the contract's own cargo. BuscaSalario copies it from parInFuncao, and
    ''' BuscaSalarioDeAte uses it to choose which date columns bound the fixed and band periods.
    ''' </summary>
    Private locInFuncao As Short
    ''' <summary>
    ''' Value matched against HistoricoSalarial.inSimulado. BuscaSalario resets it to 0 and retries
    ''' when no simulated row exists. Any nonzero value makes BuscaSalarioDeAte compare against
    ''' SalarioFaixa.vlSimulado instead of vlFaixaSalarial.
    ''' </summary>
    Private locSlrSimulado As Short

    ''' <summary>
    ''' Set to True (-1) by BuscaSalarioDeAte when it finds a newer band value, a changed indicator
    ''' quote or a validity end that differs from the row. It gates the history write, and once set,
    ''' the later adjustment checks in the same call are skipped.
    ''' </summary>
    Private locGeraHistoricoSalarial As Short
    ''' <summary>
    ''' Days counted as the month length for proration. It is 30 for February or for a 31-day month
    ''' when the scale's adjustment flags ask for it, and otherwise the calendar day of the month
    ''' end, e.g. 31 for March without the flag.
    ''' </summary>
    Private locUltimoDiaMes As Short
    ''' <summary>
    ''' Hours the band value refers to, taken from the history row or from a newer SalarioFaixa row.
    ''' BuscaSalarioDeAte rescales the band amount by it only when it is above 0 and below 500;
    ''' otherwise the month hours are used.
    ''' </summary>
    Private locNrHorasReferencia As Double
    ''' <summary>
    ''' Hours per day of the employee's scale; a zero value makes BuscaSalario stop before any
    ''' history query.
    ''' </summary>
    Private locHrsDiaEscala As Double
    ''' <summary>
    ''' Month hours: hours per day times locUltimoDiaMes, cut to two decimals, e.g. 8 x 30 = 240.
    ''' BuscaSalario reuses the value from the last BuscaSalarioDeAte call to turn the results back
    ''' into daily or hourly rates.
    ''' </summary>
    Private locHrsMesEscala As Double
    ''' <summary>
    ''' Days in the month, computed as month hours over hours per day, e.g. 240 / 8 = 30.
    ''' BuscaSalario returns it as retDiasMes and uses it as the divisor of the prorated monthly
    ''' total.
    ''' </summary>
    Private locDiasMes As Short

    ''' <summary>
    ''' Reajuste motive read from the history row. It is replaced by the SalarioFaixa motive when a
    ''' newer band value is adopted, and it is written into the generated history entries.
    ''' </summary>
    Private loccdMotivoReajuste As Short
    ''' <summary>
    ''' First and last day of the month being priced. Every validity range is clipped to this
    ''' window, and day counts are taken inside it.
    ''' </summary>
    Private locDtSalarioDe As String = ""
    Private locDtSalarioAte As String = ""
    ''' <summary>
    ''' Validity range of the row priced last. BuscaSalario compares its start with locDtSalarioDe
    ''' to decide whether an earlier record covers the opening days of the month.
    ''' </summary>
    Private locDtValidadeDe As String = ""
    Private locDtValidadeAte As String = ""
    ''' <summary>
    ''' First letter of the row's TpPagamento. The conversions treat "M" as a monthly amount, "D" as
    ''' a daily amount and any other letter as an hourly one; an empty value skips the final rate
    ''' conversion in BuscaSalario.
    ''' </summary>
    Private locTpPagto As String = ""

    ''' <summary>
    ''' Band part of the current row: its day count inside the month, amount, indicator quote and
    ''' clipped validity range.
    ''' </summary>
    Private locDiasSlrFaixa As Short
    Private locVlSalarioFaixa As Double
    Private locVlCotacaoFaixa As Double
    Private locDtFaixaDe As String = ""
    Private locDtFaixaAte As String = ""

    ''' <summary>
    ''' Fixed part of the current row, with the same meaning as the band fields above.
    ''' </summary>
    Private locDiasSlrFixo As Short
    Private locVlSalarioFixo As Double
    Private locVlCotacaoFixo As Double
    Private locDtFixoDe As String = ""
    Private locDtFixoAte As String = ""

    ''' <summary>
    ''' Structure, group and sequence of the last history row BuscaSalario processed. Callers read
    ''' these public fields; the ByRef parameters of the same names in BuscaSalario are reset to 0
    ''' there and not filled.
    ''' </summary>
    Public locRetcdEstruturaSalarial As Short
    Public locRetcdGrupoFaixaSalarial As Short
    Public locRetnrSequenciaFaixa As Short

    Public GlbMatrizHistoricoSalarial(,) As String
    ''' <summary>
    ''' History service object. BuscaSalarioDeAte creates it on demand and GeraHistoricoSalarial
    ''' creates a fresh one per call. Both set it to Nothing after a failed service call, so the
    ''' next use starts from a new instance.
    ''' </summary>
    Private glfHistorico As clsHistorico
    ''' <summary>
    ''' Name of the calling form, set outside this module. Empty gives origin "modSalario" in header
    ''' updates, and any other value gives "frmRegistroEmpregado". "frmReajusteFaixas" or
    ''' "frmReajusteVerbas" makes GeraHistoricoSalarial refresh the header month by month and then
    ''' clear this field.
    ''' </summary>
    Public glfFormOrigem As String = ""

    ''' <summary>
    ''' Prices one contract for one month. It returns the payment type, the fixed and band amounts
    ''' with the days each covers, the month days, the total covered days and a prorated monthly
    ''' total. When the scale gives no hours per day or no usable history row matches, it leaves
    ''' through Final with the outputs at zero. PSimulado 1 searches non-simulated rows, limiting
    ''' dtHistorico to the priced month. PSimulado 2 searches rows flagged 2 with the same limit and
    ''' falls back to non-simulated rows.
    ''' </summary>
    Public Sub BuscaSalario(parMatricula As String, parContrato As String, ParEscala As String, parInFuncao As Short, ByVal parData As String, ByRef retTpPagto As String,
                            ByRef retSlrFixo As Double, ByRef retSlrFaixa As Double, ByRef retDiasMes As Short,
                            ByRef retDiasSlrFixo As Short, ByRef retDiasSlrFaixa As Short, ByRef retDiasValidade As Short, ByRef retSlrFixoFaixaMes As Double, Optional PSimulado As Short = 0,
                            Optional PHrsMvtoVerba2100 As Double = 0, Optional ByVal retcdCargo As Short = 0, Optional retcdFuncaoCargo As Short = 0, Optional ByRef retcdEstruturaSalarial As Short = 0, Optional ByRef retcdGrupoFaixaSalarial As Short = 0,
                            Optional ByRef retnrSequenciaFaixa As Short = 0, Optional ByRef retProporcionalizaDias As Short = 0)
        'PHrsMvtoVerba2100 considera as horas referentes ao movimento de uma verba no período
        Dim locSlrSimuladoAux As Short
        ' Running totals across movement rows: the prorated band money, the last band value seen
        ' and the band days summed so far.
        Dim locSlrFixoFaixaMes As Double
        Dim locSlrFaixaAnterior As Double
        Dim locSlrFaixaMes As Double
        Dim locDtVigencia As String = ""
        Dim locDtVigenciaFim As String = ""
        Dim primeiraData As String = ""

        ' The month is taken from parData when it is a date; otherwise it falls back to the
        ' reference month glbDtRef.
        If IsDate6(parData) Then
            locDtSalarioDe = "01/" & Format6(parData, "mm/yyyy")
        Else
            locDtSalarioDe = "01/" & Format6(glbDtRef, "mm/yyyy")
        End If

        ' Adding one month to the first day and then subtracting one day gives the last calendar
        ' day, e.g. the 29th for February of a leap year.
        locDtSalarioAte = DateAdd6("d", -1, DateAdd6("m", 1, locDtSalarioDe))

        ' Values already prepared globally by the caller skip the scale query. Both must be
        ' positive for this shortcut to be taken.
        If glbHrsDiaJornadaEscala > 0 And glcUltimoDiaMes > 0 Then
            locUltimoDiaMes = glcUltimoDiaMes
            locHrsDiaEscala = glbHrsDiaJornadaEscala
        Else
            ' Looks for the scale row dated exactly at the month start. When none exists, it
            ' retries with the row stored at the fixed fallback date in the second query.
            glbSQL = "SELECT * FROM Escala"
            glbSQL += " Where cdEscala = " & ParEscala
            glbSQL += "   and dtEscala = #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
            If glbSnapShot.EOF Then
                glbSQL = "SELECT * FROM Escala"
                glbSQL += " Where cdEscala = " & ParEscala
                glbSQL += "   and dtEscala = #" & "01/01/1900" & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
            End If
            If Not glbSnapShot.EOF Then
                ' Month length rule: February becomes 30 when InAjusteFev30Dias is set. A 31-day
                ' month becomes 30 when InAjusteMes30Dias is set. Any other month keeps its
                ' calendar length.
                If Month(CDate(locDtSalarioAte)) = 2 And glbSnapShot("InAjusteFev30Dias").Value = True Then
                    locUltimoDiaMes = 30
                Else
                    locUltimoDiaMes = Day(CDate(locDtSalarioAte))
                    If locUltimoDiaMes = 31 And glbSnapShot("InAjusteMes30Dias").Value = True Then locUltimoDiaMes = 30
                End If
                ' Hours per day drive every later conversion; a zero here ends the pricing at the
                ' check below.
                locHrsDiaEscala = CDbl(glbSnapShot("nrHorasDia").Value)
            End If
            ' glbSnapShot is the shared recordset that supCreateRecordset fills when no target is
            ' given. It is closed here before the next query reuses it.
            glbSnapShot.Close()
        End If

        ' Clears the module results before the row loop, so values left by a previous employee or
        ' month cannot flow into this one.
        locGeraHistoricoSalarial = 0
        loccdMotivoReajuste = 0
        locTpPagto = ""
        locDiasMes = 0
        locVlSalarioFixo = 0
        locVlCotacaoFixo = 0
        locDtFixoDe = ""
        locDtFixoAte = ""
        locDiasSlrFixo = 0

        locVlSalarioFaixa = 0
        locVlCotacaoFaixa = 0
        locDtFaixaDe = ""
        locDtFaixaAte = ""
        locDiasSlrFaixa = 0

        'Valocidades de Retorno
        retTpPagto = ""
        retDiasMes = 0
        'Passagem posterior
        retDiasSlrFixo = 0
        retDiasSlrFaixa = 0
        retSlrFixo = 0
        retSlrFaixa = 0
        'Estrutura e Grupo Salarial
        retcdEstruturaSalarial = 0
        retcdGrupoFaixaSalarial = 0
        retnrSequenciaFaixa = 0
        'Passagem posterior
        glbSlrFixoFaixaMes = 0
        retSlrFixoFaixaMes = 0
        retProporcionalizaDias = 0 'INC000004340370 - 12/12/2017

        ' Without hours per day no month hours can be derived, so nothing is priced and the
        ' outputs stay at the zeros set above.
        If locHrsDiaEscala = 0 Then GoTo Final

        locInFuncao = parInFuncao

        ' PSimulado 1 means non-simulated rows limited to the priced month. PSimulado 2 keeps its
        ' own flag value with the same limit. Other values are used as the flag and limit
        ' dtHistorico to the reference month.
        If PSimulado = 1 Then
            locSlrSimuladoAux = -1
            locSlrSimulado = 0
        Else
            locSlrSimulado = PSimulado
        End If

        If PSimulado = 2 Then
            locSlrSimuladoAux = -1
        End If

' Retry point: when no row with the simulated flag is found, the flag is dropped to 0 and the
' whole search runs again from here.
Passo1:

        ' Contract path. For a month at or after the reference month, only the history row
        ' matching the employee's current cargo, level and function is used. For an earlier month,
        ' any row of the contract is used. The "yyyy/mm" strings sort like the dates they come
        ' from.
        If locInFuncao = 0 Then
            If Format6(locDtSalarioAte, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                'Caso seja a Data Ultimo Dia do Mes igual a Data da Competencia nao ha historico apos esta Data da Competencia.
                'Busca Registro de Alteracao Cargos Salarios de Qualquer Data para Qualquer CargoFuncao.
                glbSQL = "SELECT top 1"
                ' TOP 1 with the dtGravacao ordering added below means this path yields at most
                ' one row, the most recently recorded one.
                glbSQL += " HistoricoSalarial.CdMatricula,"
                glbSQL += "HistoricoSalarial.SqContrato,"
                glbSQL += "HistoricoSalarial.CdCargo,"
                glbSQL += "HistoricoSalarial.nrNivelCargo,"
                glbSQL += "HistoricoSalarial.cdFuncaoCargo,"
                glbSQL += "HistoricoSalarial.DtHistorico,"
                glbSQL += "HistoricoSalarial.inSimulado,"
                glbSQL += "HistoricoSalarial.CdMotivo,"
                glbSQL += " HistoricoSalarial.inMovtoFuncao,"
                glbSQL += "HistoricoSalarial.TpPagamento,"
                glbSQL += "HistoricoSalarial.VlSalarioFaixa,"
                glbSQL += "HistoricoSalarial.VlSalario,"
                glbSQL += "HistoricoSalarial.dtFinalValidadeSalario,"
                glbSQL += "HistoricoSalarial.dtInicioValidadeSalario,"
                glbSQL += "HistoricoSalarial.dtValidade,"
                glbSQL += " HistoricoSalarial.dtFinalValidade,"
                glbSQL += "HistoricoSalarial.cdIndicadorSalarioFixo,"
                glbSQL += "HistoricoSalarial.cdIndicadorSalarioFaixa,"
                glbSQL += "HistoricoSalarial.vlCotacaoIndicadorFixo,"
                glbSQL += "HistoricoSalarial.vlCotacaoIndicadorFaixa,"
                glbSQL += "HistoricoSalarial.cdEstruturaSalarial,"
                glbSQL += "HistoricoSalarial.cdGrupoFaixaSalarial,"
                glbSQL += "HistoricoSalarial.dtGravacao,"
                glbSQL += "HistoricoSalarial.nrHorasSalarioFaixa,"
                glbSQL += "Funcionario.DtAdmissao,"
                glbSQL += "HistoricoSalarial.nrSequenciaFaixa"
                glbSQL += " FROM Funcionario, HistoricoSalarial"
                ' Matricula and contract are concatenated as bare numbers, so both parameters must
                ' hold numeric text.
                glbSQL += " Where (Funcionario.cdMatricula =" & parMatricula
                glbSQL += " and Funcionario.sqContrato = " & parContrato & ")"
                glbSQL += " and (HistoricoSalarial.cdMatricula = Funcionario.cdMatricula "
                glbSQL += "  and HistoricoSalarial.sqContrato = Funcionario.sqContrato"
                glbSQL += "  and HistoricoSalarial.inMovtoFuncao = " & locInFuncao
                glbSQL += "  and HistoricoSalarial.inSimulado =" & locSlrSimulado
                glbSQL += "  and HistoricoSalarial.cdCargo = Funcionario.cdCargo"
                glbSQL += "  and HistoricoSalarial.nrNivelCargo = Funcionario.nrNivelCargo"
                glbSQL += "  and HistoricoSalarial.cdFuncaoCargo = Funcionario.cdFuncaoCargo)"
            Else
                'Caso tenha historico apos a Data da Competencia situacao em que foi feita a recontratacao do funcionario.
                'Busca Registro de Alteracao Cargos Salarios ate Data Ultimo Dia do Mes de HistoricoCargo.
                glbSQL = "SELECT top 1 HistoricoSalarial.*, Funcionario.dtadmissao FROM HistoricoSalarial"
                ' Earlier-month variant: no cargo filter, so the most recently recorded row of the
                ' contract up to the month is taken even if the cargo has since changed.
                glbSQL += ", Funcionario"
                glbSQL += " Where (HistoricoSalarial.cdMatricula =" & parMatricula
                glbSQL += " and HistoricoSalarial.sqContrato = " & parContrato
                glbSQL += " AND HistoricoSalarial.cdMatricula = funcionario.cdMatricula and HistoricoSalarial.sqContrato = funcionario.sqContrato"
                glbSQL += " and HistoricoSalarial.inMovtoFuncao = " & locInFuncao
                glbSQL += " and HistoricoSalarial.inSimulado =" & locSlrSimulado & ")"
            End If

            ' Simulated searches cap dtHistorico at the priced month's end. Other searches cap it
            ' at the end of the reference month, so later entries recorded up to the reference
            ' month still count.
            If locSlrSimuladoAux Then
                glbSQL += " and (HistoricoSalarial.dtHistorico <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
            Else
                glbSQL += " and (HistoricoSalarial.dtHistorico <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#)"
            End If

            'Valida Validade Inial do Salario.
            glbSQL += " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
            ' A row qualifies when its fixed validity start (dtInicioValidadeSalario) or its band
            ' validity start (dtValidade) lies on or before the month end.
            glbSQL += "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#))"

        Else
            ' Movement path: joins the contract's movements whose start..end interval overlaps the
            ' month, and exposes their bounds as dtMvtoSlrDe/dtMvtoSlrAte for BuscaSalarioDeAte.
            glbSQL = "SELECT  HistoricoSalarial.*, MovimentoFuncao.dtInicio as dtMvtoSlrDe, MovimentoFuncao.dtFim as dtMvtoSlrAte FROM MovimentoFuncao, HistoricoSalarial"
            glbSQL += " WHERE ((MovimentoFuncao.cdMatricula =" & parMatricula
            glbSQL += " and MovimentoFuncao.sqContrato =" & parContrato & ")"
            'Compara Data Inicial com Maxima Data do Movimento Funcao.
            glbSQL += "    and (MovimentoFuncao.dtInicio <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
            'Compara Data Final com Minima Data do Movimento Funcao.
            glbSQL += "    and (MovimentoFuncao.dtFim >= #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#))"
            ' The history row must belong to the same function, level and function code as the
            ' movement, joined through cdCargo = cdFuncao.
            glbSQL += " and (HistoricoSalarial.cdMatricula = MovimentoFuncao.cdMatricula "
            glbSQL += "  and HistoricoSalarial.sqContrato = MovimentoFuncao.sqContrato"
            glbSQL += "  and HistoricoSalarial.inMovtoFuncao = " & locInFuncao
            glbSQL += "  and HistoricoSalarial.inSimulado =" & locSlrSimulado
            glbSQL += "  and HistoricoSalarial.cdCargo = MovimentoFuncao.cdFuncao"
            glbSQL += "  and HistoricoSalarial.nrNivelCargo = MovimentoFuncao.nrNivelCargo"
            glbSQL += "  and HistoricoSalarial.cdFuncaoCargo = MovimentoFuncao.cdFuncaoCargo)"
            ' Year and zero-padded month are concatenated as text, e.g. month 3 becomes "03", so
            ' the comparison keeps history rows recorded in the movement's start month or later,
            ' ignoring the day.
            glbSQL += " and ((cstr(Year(HistoricoSalarial.dtHistorico)) + RIGHT('00' + cstr(Month(HistoricoSalarial.dtHistorico)), 2) ) >= (cstr(Year(MovimentoFuncao.dtInicio)) + RIGHT('00' + cstr(Month(MovimentoFuncao.dtInicio)) , 2) )" 'ajuste dia 01
            glbSQL += "  and HistoricoSalarial.dtHistorico <= MovimentoFuncao.dtFim)"
            'Valida Validade Inial do Salario.
            glbSQL += " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
            glbSQL += "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#))"
        End If

        ' Rows must carry either a positive fixed salary, or a positive band value together with a
        ' structure and a group. Rows with neither cannot be priced.
        glbSQL += " and (HistoricoSalarial.VlSalario > 0"
        glbSQL += "  or (HistoricoSalarial.VlSalarioFaixa > 0 And HistoricoSalarial.cdEstruturaSalarial > 0 And HistoricoSalarial.cdGrupoFaixaSalarial > 0))"
        ' Newest recording first. On the movement path rows are first grouped by movement start,
        ' which lets the loop keep only the first row of each movement.
        If locInFuncao = 0 Then
            glbSQL += " ORDER BY HistoricoSalarial.dtGravacao Desc"
        Else
            glbSQL += " ORDER BY MovimentoFuncao.dtInicio, HistoricoSalarial.dtGravacao Desc"
        End If

        ' Opens the rows into the module recordset that BuscaSalarioDeAte reads; a failed query
        ' ends the pricing with zero outputs.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpHistoricoSlr) Then GoTo Final

        ' In the admission month, this checks whether movement rows exist for the month. If they
        ' do, primeiraData receives the admission date, and the later full-month widening of the
        ' band days is then skipped.
        If locInFuncao = 0 And Not snpHistoricoSlr.EOF Then
            If Format6(snpHistoricoSlr("dtAdmissao").Value, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then

                ' Same shape as the movement query above, but fixed to inMovtoFuncao = -1. Only
                ' whether it returns a row matters here.
                glbSQL = "SELECT HistoricoSalarial.*, MovimentoFuncao.dtInicio as dtMvtoSlrDe, MovimentoFuncao.dtFim as dtMvtoSlrAte FROM MovimentoFuncao, HistoricoSalarial"
                glbSQL += " WHERE ((MovimentoFuncao.cdMatricula =" & parMatricula
                glbSQL += " and MovimentoFuncao.sqContrato =" & parContrato & ")"
                'Compara Data Inicial com Maxima Data do Movimento Funcao.
                glbSQL += "    and (MovimentoFuncao.dtInicio <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
                'Compara Data Final com Minima Data do Movimento Funcao.
                glbSQL += "    and (MovimentoFuncao.dtFim >= #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#))"
                glbSQL += " and (HistoricoSalarial.cdMatricula = MovimentoFuncao.cdMatricula "
                glbSQL += "  and HistoricoSalarial.sqContrato = MovimentoFuncao.sqContrato"
                glbSQL += "  and HistoricoSalarial.inMovtoFuncao = -1 "
                glbSQL += "  and HistoricoSalarial.inSimulado =" & locSlrSimulado
                glbSQL += "  and HistoricoSalarial.cdCargo = MovimentoFuncao.cdFuncao"
                glbSQL += "  and HistoricoSalarial.nrNivelCargo = MovimentoFuncao.nrNivelCargo"
                glbSQL += "  and HistoricoSalarial.cdFuncaoCargo = MovimentoFuncao.cdFuncaoCargo)"
                glbSQL += " and ((cstr(Year(HistoricoSalarial.dtHistorico)) + cstr(Month(HistoricoSalarial.dtHistorico))) >= (cstr(Year(MovimentoFuncao.dtInicio)) + cstr(Month(MovimentoFuncao.dtInicio)))"
                glbSQL += "  and HistoricoSalarial.dtHistorico <= MovimentoFuncao.dtFim)"
                'Valida Validade Inial do Salario.
                glbSQL += " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#)"
                glbSQL += "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#))"
                glbSQL += " and (HistoricoSalarial.VlSalario > 0"
                glbSQL += "  or (HistoricoSalarial.VlSalarioFaixa > 0 And HistoricoSalarial.cdEstruturaSalarial > 0 And HistoricoSalarial.cdGrupoFaixaSalarial > 0))"
                glbSQL += " ORDER BY HistoricoSalarial.dtGravacao Desc"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final

                If Not glbSnapShot.EOF Then
                    primeiraData = snpHistoricoSlr("dtAdmissao").Value
                End If

                glbSnapShot.Close()
            End If
        End If

        ' No qualifying row. A simulated search retries once as non-simulated; otherwise the
        ' method ends with zero outputs.
        If snpHistoricoSlr.EOF Then
            If locSlrSimulado Then
                locSlrSimulado = 0
                snpHistoricoSlr.Close()
                GoTo Passo1
            End If

            snpHistoricoSlr.Close()
            GoTo Final
        End If

        ' locDtVigencia tracks the movement start of the row last priced, so that later rows of
        ' the same movement are skipped.
        locDtVigencia = ""
        Do While Not snpHistoricoSlr.EOF

            'validar a data mnimo das verbas
            If locInFuncao <> 0 Then
                ' Rows are sorted by movement start and then by newest recording, so only the
                ' newest history row of each movement is priced.
                If Format6(locDtVigencia, "yyyy/mm/dd") = Format6(snpHistoricoSlr("dtMvtoSlrDe").Value, "yyyy/mm/dd") Then
                    GoTo Proximo
                Else
                    locDtVigencia = snpHistoricoSlr("dtMvtoSlrDe").Value
                    locDtVigenciaFim = snpHistoricoSlr("dtMvtoSlrAte").Value
                End If
            End If

            ' Prices the current row into the module fields. The 0 argument allows it to write a
            ' history entry when the priced month is the reference month.
            BuscaSalarioDeAte(PHrsMvtoVerba2100, 0)

            ' Accumulates band money prorated by days, e.g. 3000 over a 30-day month for 10 days
            ' adds 1000 (passed through TruncaDecimal with 2), and sums those band days.
            If locDiasSlrFaixa > 0 And locVlSalarioFaixa > 0 Then
                locSlrFixoFaixaMes += TruncaDecimal((locVlSalarioFaixa / locUltimoDiaMes) * locDiasSlrFaixa, 2)
                locSlrFaixaMes += locDiasSlrFaixa
            End If

            ' The first row that yields days fills every output. Later rows only fill whichever of
            ' the fixed or band slots is still empty.
            If retDiasSlrFixo = 0 And retDiasSlrFaixa = 0 Then
                retDiasMes = locDiasMes
                retTpPagto = locTpPagto
                retDiasSlrFixo = locDiasSlrFixo
                retSlrFaixa = locVlSalarioFaixa
                retDiasSlrFaixa = locDiasSlrFaixa
                retSlrFixo = locVlSalarioFixo
            ElseIf retDiasSlrFixo = 0 Then
                If locDiasSlrFixo > 0 Then
                    retDiasSlrFixo = locDiasSlrFixo
                    retSlrFixo = locVlSalarioFixo
                Else
                    ' On the movement path, after an earlier band row: an equal band value just
                    ' sums the days. A different value returns the prorated money total with the
                    ' summed days and sets retProporcionalizaDias to 1.
                    If (locSlrFaixaAnterior > 0) And locInFuncao Then
                        'INC000004340370 - ATENCAO!!!! Este trecho de código foi importado do SIP pois verificou-se que o cliente esta com problemas quanto ao atrelamento
                        'Rever assim que S.O. for atendida
                        If CDec(locVlSalarioFaixa) = CDec(locSlrFaixaAnterior) Then
                            retDiasSlrFaixa = locSlrFaixaMes
                        Else
                            retProporcionalizaDias = 1
                            retSlrFaixa = locSlrFixoFaixaMes
                            retDiasSlrFaixa = locSlrFaixaMes
                        End If
                    Else
                        retDiasSlrFixo = locDiasSlrFaixa
                        retSlrFixo = locVlSalarioFaixa
                    End If
                End If
            ElseIf retDiasSlrFaixa = 0 Then
                If locDiasSlrFixo > 0 Then
                    retDiasSlrFaixa = locDiasSlrFixo
                    retSlrFaixa = locVlSalarioFixo
                Else
                    retDiasSlrFaixa = locDiasSlrFaixa
                    retSlrFaixa = locVlSalarioFaixa
                End If
            End If

            'Estrutura e Grupo Salarial
            locRetcdEstruturaSalarial = snpHistoricoSlr("cdEstruturaSalarial").Value
            ' Each processed row overwrites these, so the public fields end up describing the last
            ' row priced.
            locRetcdGrupoFaixaSalarial = snpHistoricoSlr("cdGrupoFaixaSalarial").Value
            locRetnrSequenciaFaixa = snpHistoricoSlr("nrSequenciaFaixa").Value

            ' Kept for the equality check on the next movement row.
            locSlrFaixaAnterior = locVlSalarioFaixa
Proximo:
            snpHistoricoSlr.MoveNext()
        Loop

        ' Done with the main rows. The recordset is reopened below for the earlier-record check.
        snpHistoricoSlr.Close()

        'Caso Funcao seja Movimento e tenha definicao da Data de Inicio da Validade Salario inferior e a Data Inicio da Validade
        'Salario esteja inferior ao Registro Anterior de Historico Cargo. E Caso esta Data tenha sido definida inferior a Data
        'Inicial do Salario Definido para a Data Atual nao esta pegando o Historico Salarial desta Definicao.
        If locInFuncao = 0 Then
            If Format6(locDtValidadeDe, "yyyy/mm/dd") > Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                ' Previous record: validity start strictly before the month start, newest
                ' recording first, reusing the module recordset so BuscaSalarioDeAte can read it.
                glbSQL = "SELECT top 1 HistoricoSalarial.* FROM HistoricoSalarial"
                glbSQL += " Where (HistoricoSalarial.cdMatricula =" & parMatricula
                glbSQL += " and HistoricoSalarial.sqContrato = " & parContrato
                glbSQL += " and HistoricoSalarial.inMovtoFuncao = " & locInFuncao
                glbSQL += " and HistoricoSalarial.inSimulado =" & locSlrSimulado & ")"
                glbSQL += " and (HistoricoSalarial.dtHistorico <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#)"
                'Verifica Data Final Validade Salario.
                glbSQL += " and ((not(HistoricoSalarial.dtInicioValidadeSalario is null) and HistoricoSalarial.dtInicioValidadeSalario < #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#)"
                glbSQL += "   or (not(HistoricoSalarial.dtValidade is null) and HistoricoSalarial.dtValidade < #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#))"
                glbSQL += " ORDER BY HistoricoSalarial.dtGravacao Desc"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpHistoricoSlr) Then GoTo Final

                'Neste caso nao ha registro anterior de Cargo e Salarios, nao precisa fazer a proporcao. Ja foi feita no acima.
                If snpHistoricoSlr.EOF Then
                    ' No earlier record exists, so the current value is stretched over the whole
                    ' month. Band days are stretched too unless primeiraData marked
                    ' admission-month movement rows.
                    If retDiasSlrFixo > 0 Then retDiasSlrFixo = locUltimoDiaMes
                    If Format6(primeiraData, "yyyy/mm") <> Format6(locDtSalarioDe, "yyyy/mm") Then
                        If retDiasSlrFaixa > 0 Then retDiasSlrFaixa = locUltimoDiaMes
                    End If
                Else
                    ' Prices the earlier record without writing history (True is nonzero). Its
                    ' days clipped to the month, minus the days already given to the current
                    ' value, fill the empty slot. E.g. 30 days minus 20 current days leaves 10.
                    BuscaSalarioDeAte(PHrsMvtoVerba2100, True)
                    locDiasSlrFixo = locDiasSlrFixo - retDiasSlrFixo
                    locDiasSlrFaixa = locDiasSlrFaixa - retDiasSlrFaixa

                    If retDiasSlrFixo = 0 Then
                        If locDiasSlrFixo > 0 Then
                            retDiasSlrFixo = locDiasSlrFixo
                            retSlrFixo = locVlSalarioFixo
                        Else
                            retDiasSlrFixo = locDiasSlrFaixa
                            retSlrFixo = locVlSalarioFaixa
                        End If
                    ElseIf retDiasSlrFaixa = 0 Then
                        If locDiasSlrFixo > 0 Then
                            retDiasSlrFaixa = locDiasSlrFixo
                            retSlrFaixa = locVlSalarioFixo
                        Else
                            retDiasSlrFaixa = locDiasSlrFaixa
                            retSlrFaixa = locVlSalarioFaixa
                        End If
                    End If

                    'Estrutura e Grupo Salarial
                    locRetcdEstruturaSalarial = snpHistoricoSlr("cdEstruturaSalarial").Value
                    ' The earlier record's structure codes replace those of the current row in the
                    ' public fields.
                    locRetcdGrupoFaixaSalarial = snpHistoricoSlr("cdGrupoFaixaSalarial").Value
                    locRetnrSequenciaFaixa = snpHistoricoSlr("nrSequenciaFaixa").Value
                End If
            End If
        End If

        '(os comentarios posterior foi colocado por ser notado que o salario aprovisionado era inferior que o realmente devia ser calculado
        retDiasValidade = retDiasSlrFixo + retDiasSlrFaixa

        ' With both slots filled, the monthly total weighs each value by its days over the month
        ' days, e.g. with 30 days, 3000 x 10/30 + 3300 x 20/30 = 1000 + 2200 = 3200. With one
        ' slot, that value is returned as is.
        If retDiasSlrFixo > 0 And retDiasSlrFaixa > 0 Then
            ' A retDiasMes of zero reaches this division only when both day counts are positive.
            retSlrFixoFaixaMes = ((retSlrFixo / retDiasMes) * retDiasSlrFixo) + ((retSlrFaixa / retDiasMes) * retDiasSlrFaixa)
        Else
            If retDiasSlrFixo > 0 Then
                retSlrFixoFaixaMes = retSlrFixo
            Else
                retSlrFixoFaixaMes = retSlrFaixa
            End If
        End If
        'Chamado sip 20090302 - Testar
        retSlrFixoFaixaMes = Mid(Format6(retSlrFixoFaixaMes, "#,##0.0000"), 1, InStr(Format6(retSlrFixoFaixaMes, "#,##0.0000"), ",") + 2)
        ' Keeps the text up to two digits after the comma, so 1234.5678, formatted as 1.234,5678,
        ' becomes 1.234,56. The value is truncated, not rounded, and the cut depends on the comma
        ' being the decimal separator. The result is also copied to the global glbSlrFixoFaixaMes.
        glbSlrFixoFaixaMes = retSlrFixoFaixaMes
        ' Converts the month amounts back to the row's unit. "M" stays monthly. "D" becomes a
        ' daily rate and other non-empty types an hourly rate, dividing by PHrsMvtoVerba2100 when
        ' positive, otherwise by the month hours.
        If retTpPagto <> "M" Then
            ' Daily rate example: 3000 over 240 month hours times 8 hours per day gives 100.
            If retTpPagto = "D" Then
                If PHrsMvtoVerba2100 > 0 Then
                    retSlrFaixa = (retSlrFaixa / PHrsMvtoVerba2100) * locHrsDiaEscala
                    retSlrFixo = (retSlrFixo / PHrsMvtoVerba2100) * locHrsDiaEscala
                Else
                    retSlrFaixa = (retSlrFaixa / locHrsMesEscala) * locHrsDiaEscala
                    retSlrFixo = (retSlrFixo / locHrsMesEscala) * locHrsDiaEscala
                End If
            ElseIf retTpPagto <> "" Then
                ' Hourly rate example: 3000 over 240 month hours gives 12.5.
                If PHrsMvtoVerba2100 > 0 Then
                    retSlrFaixa = retSlrFaixa / PHrsMvtoVerba2100
                    retSlrFixo = retSlrFixo / PHrsMvtoVerba2100
                Else
                    retSlrFaixa = retSlrFaixa / locHrsMesEscala
                    retSlrFixo = retSlrFixo / locHrsMesEscala
                End If
            End If
        End If
        ' Hourly band rates keep all four decimals of the formatted text; every other band value
        ' is truncated to two.
        If retTpPagto = "H" Then
            retSlrFaixa = Mid(Format6(retSlrFaixa, "#,##0.0000"), 1, InStr(Format6(retSlrFaixa, "#,##0.0000"), ",") + 4)
        Else
            retSlrFaixa = Mid(Format6(retSlrFaixa, "#,##0.0000"), 1, InStr(Format6(retSlrFaixa, "#,##0.0000"), ",") + 2)
        End If

        ' The fixed value is always truncated to two decimals in the same text-based way.
        retSlrFixo = Mid(Format6(retSlrFixo, "#,##0.0000"), 1, InStr(Format6(retSlrFixo, "#,##0.0000"), ",") + 2)

' Every early exit jumps here, leaving the outputs as they were at that moment.
Final:
    End Sub

    ''' <summary>
    ''' Prices the current row of snpHistoricoSlr for the month in locDtSalarioDe..locDtSalarioAte.
    ''' It finds the fixed and band values and ranges, adopts at most one newer band value or quote,
    ''' and writes history when PinSalarioAnterior is 0 and the priced month is the reference month.
    ''' It then scales the amounts to the month, clips the ranges to the month and counts days. All
    ''' results go to module fields.
    ''' </summary>
    Public Sub BuscaSalarioDeAte(PHrsMvtoVerba2100 As Double, ByVal PinSalarioAnterior As Short)
        Dim locDtValidade As String = ""
        Dim locDtValidadeFim As String = ""
        Dim locDtHist As String = ""
        Dim locHistSlr As String = ""

        ' Resets the per-row results, so an early exit leaves this row contributing nothing.
        locVlSalarioFixo = 0
        locVlCotacaoFixo = 0
        locDtFixoDe = ""
        locDtFixoAte = ""
        locDiasSlrFixo = 0

        locVlSalarioFaixa = 0
        locVlCotacaoFaixa = 0
        locDtFaixaDe = ""
        locDtFaixaAte = ""
        locDiasSlrFaixa = 0

        'Motivo de Reajulste e Tipo de Pagameento ficam baseados no primeiro Registro de Historico Cargo revelante para o
        'periodo da Competencia.
        loccdMotivoReajuste = snpHistoricoSlr("CdMotivo").Value
        ' Only the first character of TpPagamento is kept; the conversions below test it against
        ' "M" and "D".
        locTpPagto = Left(snpHistoricoSlr("TpPagamento").Value, 1)
        ' Recording date of the row; it becomes the month start when a new history entry is
        ' generated.
        locDtHist = snpHistoricoSlr("DtHistorico").Value
        ' Movement rows take both validity ends from the movement end, but only when the matching
        ' start column holds a date. Contract rows use their own final-validity columns.
        If locInFuncao Then
            If IsDate6(snpHistoricoSlr("dtInicioValidadeSalario").Value) Then
                locDtValidade = snpHistoricoSlr("dtMvtoSlrAte").Value
            End If
            If IsDate6(snpHistoricoSlr("dtValidade").Value) Then
                locDtValidadeFim = snpHistoricoSlr("dtMvtoSlrAte").Value
            End If
        Else

            If IsDate6(snpHistoricoSlr("dtFinalValidadeSalario").Value) Then
                locDtValidade = snpHistoricoSlr("dtFinalValidadeSalario").Value
            End If
            If IsDate6(snpHistoricoSlr("DtFinalValidade").Value) Then
                locDtValidadeFim = snpHistoricoSlr("DtFinalValidade").Value
            End If
        End If

        ' Reset again because the flag is shared with BuscaSalario and earlier rows.
        locGeraHistoricoSalarial = 0

        ' A fixed part exists only when the row has a fixed validity start. On the contract path a
        ' zero salary still means no fixed part, while on the movement path a zero value is kept.
        If IsDate6(snpHistoricoSlr("dtInicioValidadeSalario").Value) Then
            If Not (snpHistoricoSlr("vlSalario").Value = 0 And locInFuncao = 0) Then
                locVlSalarioFixo = snpHistoricoSlr("vlSalario").Value
                If Not IsNull(snpHistoricoSlr("vlCotacaoIndicadorFixo").Value) Then
                    locVlCotacaoFixo = snpHistoricoSlr("vlCotacaoIndicadorFixo").Value
                End If
                locDtFixoDe = snpHistoricoSlr("dtInicioValidadeSalario").Value
                ' On a movement, the fixed period cannot begin before the movement itself.
                If locInFuncao <> 0 Then
                    If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(snpHistoricoSlr("dtMvtoSlrDe").Value, "yyyy/mm/dd") Then
                        locDtFixoDe = snpHistoricoSlr("dtMvtoSlrDe").Value
                    End If
                End If
                locDtFixoAte = locDtValidade
            End If
        End If

        ' A band part needs a band validity date and a positive band value. Without one, a row
        ' that has no fixed part either prices nothing and leaves through Final.
        If IsDate6(snpHistoricoSlr("dtValidade").Value) And snpHistoricoSlr("VlSalarioFaixa").Value > 0 Then
            locVlSalarioFaixa = snpHistoricoSlr("VlSalarioFaixa").Value
            locVlCotacaoFaixa = snpHistoricoSlr("vlCotacaoIndicadorFaixa").Value
            locDtFaixaDe = snpHistoricoSlr("dtValidade").Value
            ' For a movement, the band start is raised to the movement start. If the movement
            ' began before this month, the start becomes the first of the month.
            If locInFuncao Then
                If Format6(locDtFaixaDe, "yyyy/mm/dd") < Format6(snpHistoricoSlr("dtMvtoSlrDe").Value, "yyyy/mm/dd") Then
                    locDtFaixaDe = snpHistoricoSlr("dtMvtoSlrDe").Value
                End If
                If Format6(snpHistoricoSlr("dtMvtoSlrDe").Value, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                    locDtFaixaDe = locDtSalarioDe
                End If

            End If
            locDtFaixaAte = locDtValidadeFim
        Else
            If IsDate6(locDtFixoDe) Then
                locVlSalarioFaixa = 0
                locVlCotacaoFaixa = 0
                locDtFaixaDe = ""
                locDtFaixaAte = ""
            Else
                GoTo Final
            End If
        End If

        ' Reference hours come from the row; a newer SalarioFaixa row below may replace them.
        If snpHistoricoSlr("nrHorasSalarioFaixa").Value > 0 Then
            locNrHorasReferencia = snpHistoricoSlr("nrHorasSalarioFaixa").Value
        Else
            locNrHorasReferencia = 0
        End If

        ' Looks for the latest SalarioFaixa entry for the same structure, group and sequence whose
        ' validity starts by the month end.
        If locVlSalarioFaixa > 0 Then
            'Verifica Reajustes posteriores do Salario Correspondente a Faixa em que se encontra o cargo do funcionario.
            glbSQL = "Select top 1 * From SalarioFaixa"
            glbSQL &= " Where cdEstruturaSalarial =" & snpHistoricoSlr("cdEstruturaSalarial").Value
            glbSQL &= " and cdGrupoFaixaSalarial =" & snpHistoricoSlr("cdGrupoFaixaSalarial").Value
            glbSQL &= " and nrSequenciaFaixa =" & snpHistoricoSlr("nrSequenciaFaixa").Value
            'Compara Data Inicio Validade Salario com Data Fim do Mes.
            glbSQL += " and dtInicioValidade <= #" & Format6(locDtSalarioAte, "mm/dd/yyyy") & "#"
            glbSQL += " order by dtInicioValidade Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
            '11/09/2006 - Alteracao - Foi alterado de Range Relativo da Data Validade Salario acima da Data Fim da Validade do
            'Salario do registro do Historico Salario, para Ano/Mes Da Cota Validade Salario maior ou Igual ao Historico Salarial.
            If Not glbSnapShot.EOF Then
                If IsDate6(glbSnapShot("dtInicioValidade").Value) Then
                    ' Accepted when that entry starts in the band's start month or later, or when
                    ' the history row was recorded in the reference month.
                    If Format6(glbSnapShot("dtInicioValidade").Value, "yyyy/mm") >= Format6(locDtFaixaDe, "yyyy/mm") _
                        Or Format6(locDtHist, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then
                        ' A different value (vlSimulado for simulated pricing) or different
                        ' reference hours replaces the band value, start, motive and hours, and
                        ' flags a history write.
                        If locSlrSimulado Then
                            If glbSnapShot("vlSimulado").Value <> locVlSalarioFaixa _
                                Or locNrHorasReferencia <> glbSnapShot("nrHorasReferencia").Value Then
                                locGeraHistoricoSalarial = True
                                locVlSalarioFaixa = glbSnapShot("vlSimulado").Value
                                locDtFaixaDe = glbSnapShot("dtInicioValidade").Value
                                loccdMotivoReajuste = glbSnapShot("cdMotivoReajuste").Value
                                locNrHorasReferencia = glbSnapShot("nrHorasReferencia").Value
                            End If
                        Else
                            If glbSnapShot("vlFaixaSalarial").Value <> locVlSalarioFaixa _
                                Or locNrHorasReferencia <> glbSnapShot("nrHorasReferencia").Value Then
                                locGeraHistoricoSalarial = True
                                locVlSalarioFaixa = glbSnapShot("vlFaixaSalarial").Value
                                locDtFaixaDe = glbSnapShot("dtInicioValidade").Value
                                loccdMotivoReajuste = glbSnapShot("cdMotivoReajuste").Value
                                locNrHorasReferencia = glbSnapShot("nrHorasReferencia").Value
                            End If
                        End If
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If

        ' Checked only when no newer band value was taken. It reads the band indicator's quote
        ' dated exactly at the month start from the glbDatabase connection, not the company
        ' database.
        If snpHistoricoSlr("cdIndicadorSalarioFaixa").Value > 0 And locGeraHistoricoSalarial = 0 Then
            'Verifica Reajustes posteriores do Salario proveniente de Indicador Economico Salario Faixa.
            glbSQL = "SELECT Cotacao.* FROM Cotacao "
            glbSQL &= " Where Cotacao.cdIndicador = " & snpHistoricoSlr("cdIndicadorSalarioFaixa").Value
            glbSQL += " and Cotacao.dtCotacao = #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
            If Not glbSnapShot.EOF Then
                '11/09/2006 - Alteracao - Foi alterado de Range Relativo da Data do Reajuste e Validade Salario de Indicador Economico da Faixa acima da Data
                'Fim da Validade do Salario do registro do Historico Salario, para Ano/Mes Da Cota Validade indicador Economico Maior ou Igual ao Historico Salarial.
                If glbSnapShot("VlCotacao").Value <> locVlCotacaoFaixa Then
                    ' A different quote is adopted only when its date is not before the band
                    ' start, and adopting it moves the band start to the quote date.
                    If Format6(glbSnapShot("dtCotacao").Value, "yyyy/mm/dd") >= Format6(locDtFaixaDe, "yyyy/mm/dd") Then
                        locGeraHistoricoSalarial = True
                        locDtFaixaDe = glbSnapShot("dtCotacao").Value
                        locVlCotacaoFaixa = glbSnapShot("VlCotacao").Value
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If

        ' Same check for the fixed indicator. It runs only when neither band check found a change,
        ' so at most one adjustment is adopted per call.
        If snpHistoricoSlr("cdIndicadorSalarioFixo").Value > 0 And locGeraHistoricoSalarial = 0 Then
            'Verifica Reajustes posteriores do Salario proveniente de Indicador Economico Salario Fixo.
            glbSQL = "SELECT Cotacao.* FROM Cotacao "
            glbSQL &= " Where Cotacao.cdIndicador = " & snpHistoricoSlr("cdIndicadorSalarioFixo").Value
            'Compara Data Inicio Validade Salario com Data Inicio do Mes.
            glbSQL += " and Cotacao.dtCotacao = #" & Format6(locDtSalarioDe, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
            If Not glbSnapShot.EOF Then
                If glbSnapShot("VlCotacao").Value <> locVlCotacaoFixo Then
                    If Format6(glbSnapShot("dtCotacao").Value, "yyyy/mm/dd") >= Format6(locDtFixoDe, "yyyy/mm/dd") Then
                        locGeraHistoricoSalarial = True
                        locDtFixoDe = glbSnapShot("dtCotacao").Value
                        locVlCotacaoFixo = glbSnapShot("VlCotacao").Value
                    End If
                End If
            End If
            glbSnapShot.Close()
        End If

        ' An adopted adjustment dates the new history entry at the month start.
        If locGeraHistoricoSalarial Then
            locDtHist = locDtSalarioDe
        Else
            If IsDate6(locDtFixoDe) Then
                ' A fixed end that differs from the row's own final validity, as happens when it
                ' came from a movement end, also triggers a write dated at the month start.
                If locDtFixoAte <> snpHistoricoSlr("dtFinalValidadeSalario").Value Then
                    locGeraHistoricoSalarial = True
                    locDtHist = locDtSalarioDe
                End If
            End If

            ' A differing band end triggers the write but keeps the row's original history date.
            If IsDate6(locDtFaixaDe) Then
                If locDtFaixaAte <> snpHistoricoSlr("DtFinalValidade").Value Then
                    locGeraHistoricoSalarial = True
                End If
            End If
        End If

        'Gera Registro correspondente no Historico Salarial Caso tenha definicao de Proximo Reajuste Salarial.
        Dim objTabelas
        Dim cardID As String = ""

        ' Writes happen only on the main pass and only for the reference month. Three service
        ' calls follow: the salary history entry, the header consolidation string, and the
        ' comparison update.
        If PinSalarioAnterior = 0 Then
            If locGeraHistoricoSalarial And Format6(locDtSalarioAte, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                ' Reuses a live instance; it is Nothing on the first use or after a failed call.
                If glfHistorico Is Nothing Then glfHistorico = New clsHistorico

                glfHistorico.matricula = snpHistoricoSlr("cdMatricula").Value
                glfHistorico.Seq_Contrato = snpHistoricoSlr("Sqcontrato").Value
                glfHistorico.DataInicioHistorico = locDtHist

                ' Pipe-separated record: a leading "NULO", then the simulated flag, movement flag,
                ' cargo, level, function code and motive.
                locHistSlr = "NULO|" & locSlrSimulado & "|" & locInFuncao & "|" & snpHistoricoSlr("cdCargo").Value & "|"
                locHistSlr = locHistSlr & snpHistoricoSlr("nrNivelCargo").Value & "|" & snpHistoricoSlr("cdFuncaoCargo").Value & "|" & loccdMotivoReajuste

                ' On failure the method returns at once, so the quote multiplication and the day
                ' counting below are skipped for this row.
                If glfHistorico.Servico(TpServico.Historico & "|" & enuH_ClasseHistorico.Salario & "|" & locHistSlr, Nothing) = False Then
                    glfHistorico = Nothing
                    Exit Sub
                End If

                'GUARDA DADOS PARA CONSOLIDACAO DO HEADER
                locHistSlr = ""
                ' Header consolidation record, in positional order: identifiers, motive, group,
                ' structure, sequence, both values, movement flag, band and fixed ranges,
                ' indicators, payment type, quotes, hours, today's date and the simulated flag.
                locHistSlr = snpHistoricoSlr("cdCargo").Value & "|" & snpHistoricoSlr("nrNivelCargo").Value & "|" & snpHistoricoSlr("cdFuncaoCargo").Value & "|"
                locHistSlr = locHistSlr & loccdMotivoReajuste & "|" & snpHistoricoSlr("cdGrupoFaixaSalarial").Value & "|"
                locHistSlr = locHistSlr & snpHistoricoSlr("cdEstruturaSalarial").Value & "|" & snpHistoricoSlr("nrSequenciaFaixa").Value & "|"
                locHistSlr = locHistSlr & locVlSalarioFaixa & "|" & locVlSalarioFixo & "|" & locInFuncao & "|" & Format6(locDtFaixaDe, "dd/mm/yyyy") & "|" & Format6(locDtFaixaAte, "dd/mm/yyyy") & "|"
                'Chamado sip 172237 - Nem sempre a validade salarial e indicada com a implantacao
                'do reajuste salarial, tornando inconsistente com o historico.
                locHistSlr = locHistSlr & Format6(locDtFixoDe, "dd/mm/yyyy") & "|" & Format6(locDtFixoAte, "dd/mm/yyyy") & "|"
                locHistSlr = locHistSlr & snpHistoricoSlr("cdIndicadorSalarioFixo").Value & "|" & snpHistoricoSlr("cdIndicadorSalarioFaixa").Value & "|" & snpHistoricoSlr("TpPagamento").Value & "|"
                locHistSlr = locHistSlr & locVlCotacaoFaixa & "|" & locVlCotacaoFixo & "|" & locNrHorasReferencia & "|" & Format6(Now, "dd/mm/yyyy") & "|" & locSlrSimulado

                glfHistorico.matricula = snpHistoricoSlr("cdMatricula").Value
                glfHistorico.Seq_Contrato = snpHistoricoSlr("Sqcontrato").Value
                glfHistorico.DataInicioHistorico = locDtHist

                If glfHistorico.Servico(TpServico.Historico & "|" & enuH_ClasseHistorico.HeaderFichaFinanceira & "|" & locHistSlr, Nothing) = False Then
                    glfHistorico = Nothing
                    Exit Sub
                End If

                ' Dictionary for the comparison service. CompareMode 1 is text comparison, so key
                ' lookups ignore case.
                objTabelas = CreateObject6("Scripting.Dictionary", "")
                objTabelas.CompareMode = 1
                cardID = "propriedades"

                'Atualiza comparação
                glfHistorico.matricula = snpHistoricoSlr("cdMatricula").Value
                glfHistorico.Seq_Contrato = snpHistoricoSlr("Sqcontrato").Value
                glfHistorico.DataInicioHistorico = locDtHist

                objTabelas("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                objTabelas("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza

                ' tpRegistro 0 marks a contract row and 1 a movement row.
                objTabelas("tpRegistro") = If(locInFuncao = 0, 0, 1)

                objTabelas("cdCargo") = snpHistoricoSlr("cdCargo").Value
                objTabelas("cdFuncaoCargo") = snpHistoricoSlr("cdFuncaoCargo").Value
                objTabelas("nrNivelCargo") = snpHistoricoSlr("nrNivelCargo").Value
                objTabelas("cdMotivoCargo") = loccdMotivoReajuste
                ' Amounts that are not positive and dates that are not dates are sent as -1 and
                ' "NULO"; branch, workplace and bank fields are always sent as -1.
                objTabelas("cdFilial") = -1
                objTabelas("cdLocalTrabalho") = -1
                objTabelas("cdLocalContracheque") = -1

                objTabelas("cdEstruturaSalarial") = snpHistoricoSlr("cdEstruturaSalarial").Value
                objTabelas("cdGrupoFaixaSalarial") = snpHistoricoSlr("cdGrupoFaixaSalarial").Value
                objTabelas("nrSequenciaFaixa") = snpHistoricoSlr("nrSequenciaFaixa").Value

                objTabelas("tpPagamento") = snpHistoricoSlr("TpPagamento").Value
                objTabelas("vlSalarioFaixa") = If(locVlSalarioFaixa > 0, locVlSalarioFaixa, -1)
                objTabelas("vlCotacaoIndicadorFaixa") = If(locVlCotacaoFaixa > 0, locVlCotacaoFaixa, -1)
                objTabelas("dtInicioFaixa") = If(IsDate6(locDtFaixaDe), Format6(locDtFaixaDe, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFaixa") = If(IsDate6(locDtFaixaAte), Format6(locDtFaixaAte, "dd/mm/yyyy"), "NULO")

                objTabelas("vlSalarioFixo") = If(locVlSalarioFixo > 0, locVlSalarioFixo, -1)
                objTabelas("vlCotacaoIndicadorFixo") = If(locVlCotacaoFixo > 0, locVlCotacaoFixo, -1)
                'Chamado sip 172237 - Nem sempre a validade salarial e indicada com a implantacao
                'do reajuste salarial, tornando inconsistente com o historico.
                objTabelas("dtInicioFixo") = If(IsDate6(locDtFixoDe), Format6(locDtFixoDe, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFixo") = If(IsDate6(locDtFixoAte), Format6(locDtFixoAte, "dd/mm/yyyy"), "NULO")

                objTabelas("cdMotivoSalario") = loccdMotivoReajuste
                objTabelas("cdVinculoEmpregaticio") = 0
                objTabelas("cdGrupoFuncional") = 0
                objTabelas("nrBancoCC") = -1
                objTabelas("nrAgenciaCC") = -1
                objTabelas("nrContaCC") = -1
                objTabelas("dgContaCC") = -1
                objTabelas("tpContaCC") = -1
                objTabelas("cdAgenteNocivo") = -1
                objTabelas("Origem") = If(Trim(glfFormOrigem) = "", "modSalario", "frmRegistroEmpregado")

                If glfHistorico.Servico(H_ServicoCodigo.Registro_Atualiza & "|" & TpServico.Comparacao & "|" & cardID, objTabelas) = False Then
                    glfHistorico = Nothing
                    objTabelas = Nothing
                    Exit Sub
                End If
                objTabelas = Nothing
            End If
        End If

        ' A positive quote makes the stored value a multiplier of it, e.g. 10 with a quote of 150
        ' becomes 1500. This is applied to both parts before any hour scaling.
        If locVlCotacaoFixo > 0 Then
            locVlSalarioFixo = locVlSalarioFixo * locVlCotacaoFixo
        End If

        If locVlCotacaoFaixa > 0 Then
            locVlSalarioFaixa = locVlSalarioFaixa * locVlCotacaoFaixa
        End If

        ' Monthly pay: only the band value is rescaled. With PHrsMvtoVerba2100 it becomes the
        ' amount for those hours, e.g. 3000 / 200 reference hours x 100 = 1500. Without it, a band
        ' defined for other hours is brought to month hours, e.g. 3000 / 200 x 240 = 3600.
        If locTpPagto = "M" Then
            locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
            ' Same comma-based two-decimal truncation as in BuscaSalario, e.g. 7.333 x 30 =
            ' 219.99.
            locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), 1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
            ' A zero month-hours figure would divide by zero below, so the row stops here.
            If locHrsMesEscala = 0 Then GoTo Final
            If PHrsMvtoVerba2100 > 0 Then
                'INC000004340370 Alteração feita no ssa processo pois percebei que havia erros do que o calculo realmente
                'deveria faze a nivel do passo da proporcionalidade pois o calculo era feito no cargo, para o efeito do treinaemnto é mais importante
                'o salario
                'Entrei no codigo importado para avaliar o ocorrido e verifiquei que o cliente ainda não havia especificado o que de fato fica referente a parcela,
                'parcela ja ocorrida e proporcional a ocorrer, retirei o contigenciamento de log do formulario calculofolha
                '20160211 - ajuste de proporcinalidade feito no filtro principal e no cargo
                If locNrHorasReferencia > 0 And locNrHorasReferencia < 500 Then
                    locVlSalarioFaixa = (locVlSalarioFaixa / locNrHorasReferencia) * PHrsMvtoVerba2100
                Else
                    locVlSalarioFaixa = (locVlSalarioFaixa / locHrsMesEscala) * PHrsMvtoVerba2100
                End If
            Else
                If locNrHorasReferencia > 0 And locNrHorasReferencia < 500 Then
                    locVlSalarioFaixa = (locVlSalarioFaixa / locNrHorasReferencia) * locHrsMesEscala
                End If
            End If
        Else
            ' Daily pay: a daily value times the days in the month, computed through hours, e.g.
            ' 100 / 8 x 240 = 3000.
            If locTpPagto = "D" Then
                locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
                locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), 1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
                If locHrsMesEscala = 0 Then GoTo Final
                locVlSalarioFixo = (locVlSalarioFixo / locHrsDiaEscala) * locHrsMesEscala
                locVlSalarioFaixa = (locVlSalarioFaixa / locHrsDiaEscala) * locHrsMesEscala
            Else
                ' Any other pay type: an hourly value times the month hours, e.g. 12.5 x 240 =
                ' 3000.
                locHrsMesEscala = locHrsDiaEscala * locUltimoDiaMes
                locHrsMesEscala = Mid(Format6(locHrsMesEscala, "#,##0.0000"), 1, InStr(Format6(locHrsMesEscala, "#,##0.0000"), ",") + 2)
                If locHrsMesEscala = 0 Then GoTo Final
                locVlSalarioFixo = locVlSalarioFixo * locHrsMesEscala
                locVlSalarioFaixa = locVlSalarioFaixa * locHrsMesEscala
            End If
            'Chamado sip 20090302 - Testar
            If PHrsMvtoVerba2100 > 0 Then
                ' With hours supplied, the non-monthly amounts are cut down to those hours, e.g.
                ' 3000 / 240 x 120 = 1500.
                locVlSalarioFixo = (locVlSalarioFixo / locHrsMesEscala) * PHrsMvtoVerba2100
                locVlSalarioFaixa = (locVlSalarioFaixa / locHrsMesEscala) * PHrsMvtoVerba2100
            End If
        End If

        ' Assignment to Short rounds the quotient, so cut hour figures such as 219.99 / 7.333
        ' still give 30 days.
        locDiasMes = locHrsMesEscala / locHrsDiaEscala

        ' Clips the fixed range to the month. A start after the month end or an end before the
        ' month start drops it; an early start moves to the first of the month; a late or empty
        ' end moves to the month end.
        If IsDate6(locDtFixoDe) Then
            If Format6(locDtFixoDe, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                locDtFixoDe = ""
                locDtFixoAte = ""
            Else
                If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                    locDtFixoDe = locDtSalarioDe
                End If
                If IsDate6(locDtFixoAte) Then
                    If Format6(locDtFixoAte, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                        locDtFixoDe = ""
                        locDtFixoAte = ""
                    Else
                        If Format6(locDtFixoAte, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                            locDtFixoAte = locDtSalarioAte
                        End If
                    End If
                Else
                    locDtFixoAte = locDtSalarioAte
                End If
            End If
        End If

        ' Clips the band range to the month in the same way; an empty end again becomes the month
        ' end.
        If IsDate6(locDtFaixaDe) Then
            If Format6(locDtFaixaDe, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                locDtFixoDe = ""
                locDtFixoAte = ""
            Else
                If Format6(locDtFaixaDe, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                    locDtFaixaDe = locDtSalarioDe
                End If
                If IsDate6(locDtFaixaAte) Then
                    If Format6(locDtFaixaAte, "yyyy/mm/dd") < Format6(locDtSalarioDe, "yyyy/mm/dd") Then
                        locDtFaixaDe = ""
                        locDtFaixaAte = ""
                    Else
                        If Format6(locDtFaixaAte, "yyyy/mm/dd") > Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                            locDtFaixaAte = locDtSalarioAte
                        End If
                    End If
                Else
                    locDtFaixaAte = locDtSalarioAte
                End If
            End If
        End If

        ' With both ranges present, the band range is widened to cover the fixed one. An end past
        ' locUltimoDiaMes loses one day (31st to 30th), and days are counted inclusively.
        If IsDate6(locDtFixoDe) And IsDate6(locDtFixoAte) And IsDate6(locDtFaixaDe) And IsDate6(locDtFaixaAte) Then
            If Format6(locDtFixoDe, "yyyy/mm/dd") < Format6(locDtFaixaDe, "yyyy/mm/dd") Then
                locDtFaixaDe = locDtFixoDe
            End If
            If Format6(locDtFixoAte, "yyyy/mm/dd") > Format6(locDtFaixaAte, "yyyy/mm/dd") Then
                locDtFaixaAte = locDtFixoAte
            End If
            ' E.g. in a 31-day month counted as 30, with fixed days 1..10 and band days 11..31:
            ' the band widens to 1..31 and trims to 1..30, giving 10 fixed days and 30 band days
            ' before the subtraction below.
            If Day(CDate(locDtFixoAte)) > locUltimoDiaMes Then
                locDtFixoAte = DateAdd6("d", -1, locDtFixoAte)
            End If
            If Day(CDate(locDtFaixaAte)) > locUltimoDiaMes Then
                locDtFaixaAte = DateAdd6("d", -1, locDtFaixaAte)
            End If
            locDiasSlrFixo = DateDiff6("d", locDtFixoDe, locDtFixoAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locDiasSlrFaixa = DateDiff6("d", locDtFaixaDe, locDtFaixaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locDtValidadeDe = locDtFaixaDe
            locDtValidadeAte = locDtFaixaAte
        ElseIf IsDate6(locDtFixoDe) And IsDate6(locDtFixoAte) Then
            ' Fixed range only: the band count is zero, and the validity fields follow the fixed
            ' range.
            If Day(CDate(locDtFixoAte)) > locUltimoDiaMes Then
                locDtFixoAte = DateAdd6("d", -1, locDtFixoAte)
            End If
            locDiasSlrFixo = DateDiff6("d", locDtFixoDe, locDtFixoAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locDiasSlrFaixa = 0
            locDtValidadeDe = locDtFixoDe
            locDtValidadeAte = locDtFixoAte
        ElseIf IsDate6(locDtFaixaDe) And IsDate6(locDtFaixaAte) Then
            ' Band range only: the fixed count is zero, and the validity fields follow the band
            ' range.
            If Day(CDate(locDtFaixaAte)) > locUltimoDiaMes Then
                locDtFaixaAte = DateAdd6("d", -1, locDtFaixaAte)
            End If
            locDiasSlrFixo = 0
            locDiasSlrFaixa = DateDiff6("d", locDtFaixaDe, locDtFaixaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locDtValidadeDe = locDtFaixaDe
            locDtValidadeAte = locDtFaixaAte
        End If

        If IsDate6(locDtFixoAte) Then
            ' February padding: a range ending on the last day of February, in a month counted as
            ' 30, gains the missing days, e.g. 28 + 2.
            If Month(CDate(locDtFixoAte)) = 2 And Format6(locDtFixoAte, "yyyy/mm/dd") = Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                If locUltimoDiaMes > Day(CDate(locDtSalarioAte)) Then
                    locDiasSlrFixo = locDiasSlrFixo + (locUltimoDiaMes - Day(CDate(locDtSalarioAte)))
                End If
            End If
        End If

        If IsDate6(locDtFaixaAte) Then
            If Month(CDate(locDtFaixaAte)) = 2 And Format6(locDtFaixaAte, "yyyy/mm/dd") = Format6(locDtSalarioAte, "yyyy/mm/dd") Then
                If locUltimoDiaMes > Day(CDate(locDtSalarioAte)) Then
                    locDiasSlrFaixa = locDiasSlrFaixa + (locUltimoDiaMes - Day(CDate(locDtSalarioAte)))
                End If
            End If
        End If

        ' Band days become those not already covered by the fixed part, e.g. 30 - 10 = 20 in the
        ' example above.
        If locDiasSlrFaixa > 0 Then
            locDiasSlrFaixa = locDiasSlrFaixa - locDiasSlrFixo
        End If
        DeletaFiltroResultadoCod(0, 0, 50)
Final:

    End Sub

    ''' <summary>
    ''' Records one salary history entry for the contract at PData, then refreshes the payroll
    ''' header. It returns True (-1), or False when a history query or a service call fails.
    ''' Validity dates are first completed from the previous non-simulated entry. The current values
    ''' come from GeraHistoricoSalarialFaixa_Fixo, and the indicator quotes are those of PData's
    ''' month. An entry already stored with the same key is updated; otherwise a new one is
    ''' registered.
    ''' </summary>
    Public Function GeraHistoricoSalarial(PMatricula As Object, PSequencia As Object, PData As Object, pCargo As Object, PnrNivelCargo As Object, PFuncao As Object, ByVal pMotivo As Object, PMotivoAnt As Object,
    PSequenciaFaixa As Object, PGrupoSalarioFaixa As Object, PcdEstruturaSalarial As Object, ByVal PDtValidade As Object, Optional ByVal PDtFinalValidade As Object = "", Optional ByVal PMovtoFuncao As Object = False, Optional PTPPagamento As Object = "", Optional PSimulado As Short = 0, Optional parOrigemLog As Short = 0,
    Optional ByVal parOrigemMovimentoContrato As Boolean = False, Optional ByVal idCalculoRetroativo As Integer = 0, Optional usarDataFolhaParaAtualizarHeader As Boolean = False) As Short
        ' Outputs of GeraHistoricoSalarialFaixa_Fixo, named as they are passed.
        ' datahistant/datacompara hold the fixed validity, locDtHist/locDtHistFim the band
        ' validity, and sequencia/inver the fixed and band indicator codes.
        Dim locSlrAntFaixa As Double
        Dim locSlrAntFixo As Double
        Dim locDtHist As String = ""
        Dim locDtHistFim As String = ""
        Dim datacompara As String = ""
        Dim datahistant As String = ""
        Dim codigo As String = ""
        Dim cotacaoant As Double
        Dim cotacao As Double
        Dim sequencia As Short
        Dim inver As Short
        Dim cdMotivoFaixa As Short
        Dim nrHorasSalario As Double
        Dim rstHistorico As DAORecordset
        Dim objTabelas

        ' Zeroes the module band value, which the header updates at the end of this function read.
        locVlSalarioFaixa = 0
        locSlrAntFaixa = 0

        ' A fresh service object per call replaces any instance left by BuscaSalarioDeAte.
        glfHistorico = New clsHistorico
        glfHistorico.matricula = PMatricula
        glfHistorico.Seq_Contrato = PSequencia

        GeraHistoricoSalarial = True

        ' Previous non-simulated entry strictly before PData, latest history date first, then
        ' latest recording.
        glbSQL = "Select top 1 * From HistoricoSalarial "
        glbSQL &= " Where (CdMatricula = " & PMatricula
        glbSQL &= " and sqContrato = " & PSequencia & ")"
        glbSQL += " and DtHistorico < #" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL += " and inSimulado = 0"
        glbSQL += " order by DtHistorico desc, dtGravacao Desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstHistorico) Then
            GeraHistoricoSalarial = False
            GoTo Final
        End If
        If Not rstHistorico.EOF Then
            ' A validity earlier than the previous entry's date is raised to that date; a missing
            ' one inherits the previous entry's dtValidade.
            If IsDate6(PDtValidade) Then
                If Format6(PDtValidade, "yyyy/mm/dd") < Format6(rstHistorico("DtHistorico").Value, "yyyy/mm/dd") Then
                    PDtValidade = rstHistorico("DtHistorico").Value
                End If
            Else
                PDtValidade = rstHistorico("dtValidade").Value
            End If
            ' Contract entries never carry a final validity. Movement entries keep the caller's
            ' end unless it falls before PData; without a given end, they inherit the previous
            ' entry's end.
            If Not PMovtoFuncao Then
                PDtFinalValidade = ""
            Else
                If IsDate6(PDtFinalValidade) Then
                    If Format6(PDtFinalValidade, "yyyy/mm/dd") < Format6(PData, "yyyy/mm/dd") Then
                        PDtFinalValidade = ""
                    End If
                Else
                    If IsDate6(rstHistorico("DtFinalValidade").Value) Then
                        PDtFinalValidade = rstHistorico("DtFinalValidade").Value
                    Else
                        PDtFinalValidade = ""
                    End If
                End If
            End If
        End If

        ' With no validity from the caller or the history, the reference month is used.
        If Not IsDate6(PDtValidade) Then PDtValidade = glbDtRef

        ' Fills the ByRef locals with the current fixed movement and band table values; their
        ' meaning follows the parameter order of GeraHistoricoSalarialFaixa_Fixo.
        GeraHistoricoSalarialFaixa_Fixo(PMatricula,
                            PSequencia,
                            PMovtoFuncao,
                            pCargo,
                            PnrNivelCargo,
                            PSequenciaFaixa,
                            PGrupoSalarioFaixa,
                            PcdEstruturaSalarial,
                            locSlrAntFaixa,
                            datahistant,
                            datacompara,
                            locSlrAntFixo,
                            PSimulado,
                            locDtHist,
                            sequencia,
                            inver,
                            locDtHistFim,
                            cdMotivoFaixa,
                            nrHorasSalario)

        ' A zero motive takes the band table's motive.
        If pMotivo = 0 Then pMotivo = cdMotivoFaixa

        ' Quote of the fixed indicator on the first day of PData's month; it is sent as the
        ' fixed-indicator quote.
        If sequencia > 0 Then

            glbSQL = "Select * From Cotacao"
            glbSQL += " Where cdIndicador = " & sequencia
            glbSQL += " and DtCotacao = #" & Format6("01/" & Format6(PData, "mm/yyyy"), "mm/dd/yyyy") & "# "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo Final
            End If
            If Not glbSnapShot.EOF Then
                cotacao = glbSnapShot("VlCotacao").Value
            End If
            glbSnapShot.Close()

        End If

        ' Quote of the band indicator for the same day; it is sent as the band-indicator quote.
        If inver > 0 Then

            glbSQL = "Select * from Cotacao"
            glbSQL += " where cdIndicador = " & inver
            glbSQL += " and DtCotacao = #" & Format6("01/" & Format6(PData, "mm/yyyy"), "mm/dd/yyyy") & "# "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo Final
            End If
            If Not glbSnapShot.EOF Then
                cotacaoant = glbSnapShot("VlCotacao").Value
            End If
            glbSnapShot.Close()

        End If

        ' Exact-key lookup: contract, cargo, level, function code, date, simulated flag, motive
        ' and movement flag. A hit means the entry already exists and is updated rather than
        ' registered.
        glbSQL = "Select * From HistoricoSalarial "
        glbSQL &= " Where (CdMatricula = " & PMatricula
        glbSQL &= " and sqContrato = " & PSequencia & ")"
        glbSQL &= " and cdCargo = " & pCargo
        glbSQL &= " and nrNivelCArgo = " & PnrNivelCargo
        'INC000004084032  - Uso do perino quando existe cargo com apostrofo
        glbSQL += " and cdFuncaoCargo = " & Chr(34) & supDuplicaAspas(TrataNulo(PFuncao, "S")) & Chr(34)
        ' The function code is wrapped in double quotes with embedded quotes doubled by
        ' supDuplicaAspas, so codes containing quote characters still match.
        glbSQL += " and dtHistorico = #" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL += " and inSimulado = " & PSimulado
        glbSQL &= " and cdMotivo =" & pMotivo
        glbSQL &= " and inMovtoFuncao = " & PMovtoFuncao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpHistoricoSalarial) Then
            GeraHistoricoSalarial = False
            rstHistorico.Close()
            GoTo Final
        End If
        ' Existing entry: update through the Atualiza service.
        If Not snpHistoricoSalarial.EOF Then
            glfHistorico.DataInicioHistorico = PData
            ' Positional pipe record: cargo, level, function, motive, group, structure, sequence,
            ' band and fixed values, movement flag, validity range, fixed range, indicators,
            ' payment type, quotes, hours, timestamp and the simulated flag.
            codigo = pCargo & "|" & PnrNivelCargo & "|" & TrataNulo(PFuncao, "S") & "|" & pMotivo & "|"
            codigo = codigo & PGrupoSalarioFaixa & "|" & PcdEstruturaSalarial & "|" & PSequenciaFaixa & "|"
            codigo = codigo & locSlrAntFaixa & "|" & locSlrAntFixo & "|"
            codigo = codigo & PMovtoFuncao & "|"
            ' Movement entries send the band table period; contract entries send the validity
            ' dates resolved above.
            If PMovtoFuncao Then
                codigo = codigo & If(IsDate6(locDtHist), Format6(locDtHist, "dd/mm/yyyy"), "NULO") & "|"
                codigo = codigo & If(IsDate6(locDtHistFim), Format6(locDtHistFim, "dd/mm/yyyy"), "NULO") & "|"
            Else
                codigo = codigo & If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO") & "|"
                codigo = codigo & If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO") & "|"
            End If
            codigo = codigo & If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO") & "|"
            codigo = codigo & If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO") & "|"
            codigo = codigo & sequencia & "|" & inver & "|"
            codigo = codigo & PTPPagamento & "|" & cotacaoant & "|" & cotacao & "|" & nrHorasSalario & "|"
            codigo = codigo & Now & "|"
            codigo = codigo & PSimulado & "|"

            If glfHistorico.Servico(TpServico.Historico & "|" & TpServico.Atualiza & "|" & codigo, Nothing) = False Then
                GeraHistoricoSalarial = False
                snpHistoricoSalarial.Close()
                rstHistorico.Close()
                glfHistorico = Nothing
                GoTo Final
            End If

            ' Simulated entries never touch the payroll header.
            If PSimulado = 0 Then

                objTabelas = CreateObject6("Scripting.Dictionary", "")
                objTabelas.CompareMode = 1
                codigo = "propriedades"

                objTabelas("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                objTabelas("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza

                objTabelas("tpRegistro") = If(PMovtoFuncao, 1, 0)

                objTabelas("cdCargo") = pCargo
                objTabelas("cdFuncaoCargo") = PFuncao
                objTabelas("nrNivelCargo") = PnrNivelCargo
                objTabelas("cdMotivoCargo") = pMotivo
                objTabelas("cdFilial") = -1
                objTabelas("cdLocalTrabalho") = -1
                objTabelas("cdLocalContracheque") = -1

                objTabelas("cdEstruturaSalarial") = PcdEstruturaSalarial
                objTabelas("cdGrupoFaixaSalarial") = PGrupoSalarioFaixa
                objTabelas("nrSequenciaFaixa") = PSequenciaFaixa

                objTabelas("tpPagamento") = PTPPagamento
                objTabelas("vlSalarioFaixa") = If(locSlrAntFaixa > 0, locSlrAntFaixa, -1)
                objTabelas("vlCotacaoIndicadorFaixa") = If(cotacaoant > 0, cotacaoant, -1)
                objTabelas("dtInicioFaixa") = If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFaixa") = If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO")

                objTabelas("vlSalarioFixo") = If(locSlrAntFixo > 0, locSlrAntFixo, -1)
                objTabelas("vlCotacaoIndicadorFixo") = If(cotacao > 0, cotacao, -1)
                objTabelas("dtInicioFixo") = If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFixo") = If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO")

                objTabelas("cdMotivoSalario") = pMotivo
                objTabelas("cdVinculoEmpregaticio") = 0
                objTabelas("cdGrupoFuncional") = 0
                objTabelas("nrBancoCC") = -1
                objTabelas("nrAgenciaCC") = -1
                objTabelas("nrContaCC") = -1
                objTabelas("dgContaCC") = -1
                objTabelas("tpContaCC") = -1
                objTabelas("cdAgenteNocivo") = -1
                objTabelas("Origem") = If(Trim(glfFormOrigem) = "", "modSalario", "frmRegistroEmpregado")
                ' When requested, the header is dated at the reference month instead of PData.
                If usarDataFolhaParaAtualizarHeader Then glfHistorico.DataInicioHistorico = glbDtRef ' Chamado 240001

                If glfHistorico.Servico(H_ServicoCodigo.Registro_Atualiza & "|" & TpServico.Comparacao & "|" & codigo, objTabelas) = False Then
                    GeraHistoricoSalarial = False
                    snpHistoricoSalarial.Close()
                    rstHistorico.Close()
                    glfHistorico = Nothing
                    GoTo Final
                End If
            End If

            ' Logs the row read before the update. Any parOrigemLog of 99 or more disables
            ' logging.
            If PSimulado = 0 And parOrigemLog < 99 Then
                If Not snpHistoricoSalarial.EOF Then
                    GravaHistoricoSalarialLOG(snpHistoricoSalarial, parOrigemLog)
                End If
            End If

        Else

            ' New entry: the Registro service with the same record plus idCalculoRetroativo at the
            ' end.
            glfHistorico.DataInicioHistorico = PData

            codigo = ""
            codigo = pCargo & "|" & PnrNivelCargo & "|" & TrataNulo(PFuncao, "S") & "|" & pMotivo & "|"
            codigo = codigo & PGrupoSalarioFaixa & "|" & PcdEstruturaSalarial & "|" & PSequenciaFaixa & "|"
            codigo = codigo & locSlrAntFaixa & "|" & locSlrAntFixo & "|"
            codigo = codigo & PMovtoFuncao & "|"
            If PMovtoFuncao Then
                codigo = codigo & If(IsDate6(locDtHist), Format6(locDtHist, "dd/mm/yyyy"), "NULO") & "|"
                codigo = codigo & If(IsDate6(locDtHistFim), Format6(locDtHistFim, "dd/mm/yyyy"), "NULO") & "|"
            Else
                codigo = codigo & If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO") & "|"
                codigo = codigo & If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO") & "|"
            End If
            codigo = codigo & If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO") & "|"
            codigo = codigo & If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO") & "|"
            codigo = codigo & sequencia & "|" & inver & "|"
            codigo = codigo & PTPPagamento & "|" & cotacaoant & "|" & cotacao & "|" & nrHorasSalario & "|"
            codigo = codigo & Now & "|"
            codigo = codigo & PSimulado & "|"
            codigo = codigo & idCalculoRetroativo

            If glfHistorico.Servico(TpServico.Historico & "|" & TpServico.Registro & "|" & codigo, Nothing) = False Then
                GeraHistoricoSalarial = False
                snpHistoricoSalarial.Close()
                rstHistorico.Close()
                glfHistorico = Nothing
                GoTo Final
            End If

            If PSimulado = 0 Then

                objTabelas = CreateObject6("Scripting.Dictionary", "")
                objTabelas.CompareMode = 1
                codigo = "propriedades"

                objTabelas("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                objTabelas("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza

                objTabelas("tpRegistro") = If(PMovtoFuncao, 1, 0)

                objTabelas("cdCargo") = pCargo
                objTabelas("cdFuncaoCargo") = PFuncao
                objTabelas("nrNivelCargo") = PnrNivelCargo
                objTabelas("cdMotivoCargo") = pMotivo
                objTabelas("cdFilial") = -1
                objTabelas("cdLocalTrabalho") = -1
                objTabelas("cdLocalContracheque") = -1

                objTabelas("cdEstruturaSalarial") = PcdEstruturaSalarial
                objTabelas("cdGrupoFaixaSalarial") = PGrupoSalarioFaixa
                objTabelas("nrSequenciaFaixa") = PSequenciaFaixa

                objTabelas("tpPagamento") = PTPPagamento
                objTabelas("vlSalarioFaixa") = If(locSlrAntFaixa > 0, locSlrAntFaixa, -1)
                objTabelas("vlCotacaoIndicadorFaixa") = If(cotacaoant > 0, cotacaoant, -1)
                objTabelas("dtInicioFaixa") = If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFaixa") = If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO")

                objTabelas("vlSalarioFixo") = If(locSlrAntFixo > 0, locSlrAntFixo, -1)
                objTabelas("vlCotacaoIndicadorFixo") = If(cotacao > 0, cotacao, -1)
                objTabelas("dtInicioFixo") = If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO")
                objTabelas("dtFinalFixo") = If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO")

                objTabelas("cdMotivoSalario") = pMotivo
                objTabelas("cdVinculoEmpregaticio") = 0
                objTabelas("cdGrupoFuncional") = 0
                objTabelas("nrBancoCC") = -1
                objTabelas("nrAgenciaCC") = -1
                objTabelas("nrContaCC") = -1
                objTabelas("dgContaCC") = -1
                objTabelas("tpContaCC") = -1
                objTabelas("cdAgenteNocivo") = -1
                objTabelas("Origem") = If(Trim(glfFormOrigem) = "", "modSalario", "frmRegistroEmpregado")

                If glfHistorico.Servico(H_ServicoCodigo.Registro_Atualiza & "|" & TpServico.Comparacao & "|" & codigo, objTabelas) = False Then
                    GeraHistoricoSalarial = False
                    snpHistoricoSalarial.Close()
                    rstHistorico.Close()
                    glfHistorico = Nothing
                    GoTo Final
                End If
            End If

            ' Logs rstHistorico, the entry preceding PData, not the one just registered.
            If PSimulado = 0 And parOrigemLog < 99 Then
                If Not rstHistorico.EOF Then
                    GravaHistoricoSalarialLOG(rstHistorico, parOrigemLog)
                End If
            End If

        End If

        ' Calls that pass parOrigemMovimentoContrato skip the closing header refresh.
        If Not parOrigemMovimentoContrato Then

            ' Reajuste forms refresh the header once per month, each dated on the 1st, from the
            ' validity month through the reference month. E.g. a validity in March and a reference
            ' in May give March, April and May.
            If glfFormOrigem = "frmReajusteFaixas" Or glfFormOrigem = "frmReajusteVerbas" Then
                ' Regerar o historico salarial caso solicitado (Global gravada no form)

                Dim dtAux As String = "01/" & Format6(PDtValidade, "MM/YYYY")

                ' Cleared before the loop, so the origin sent below is "modSalario" and later
                ' calls do not repeat the month walk.
                glfFormOrigem = ""

                ' The YYYYMM strings compare like dates; a validity after the reference month runs
                ' no iteration.
                Do While Format6(dtAux, "YYYYMM") <= Format6(glbDtRef, "YYYYMM")
                    If PSimulado = 0 Then

                        objTabelas = CreateObject6("Scripting.Dictionary", "")
                        objTabelas.CompareMode = 1
                        codigo = "propriedades"

                        glfHistorico.DataInicioHistorico = dtAux

                        objTabelas("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                        objTabelas("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza

                        objTabelas("tpRegistro") = If(PMovtoFuncao, 1, 0)

                        objTabelas("cdCargo") = pCargo
                        objTabelas("cdFuncaoCargo") = TrataNulo(PFuncao, "S")
                        objTabelas("nrNivelCargo") = PnrNivelCargo
                        objTabelas("cdMotivoCargo") = pMotivo
                        ' Unlike the earlier header updates, branch and workplace are sent as 0,
                        ' and the fixed value and quote are sent without the -1 substitution.
                        objTabelas("cdFilial") = 0
                        objTabelas("cdLocalTrabalho") = 0
                        objTabelas("cdLocalContracheque") = 0

                        objTabelas("cdEstruturaSalarial") = PcdEstruturaSalarial
                        objTabelas("cdGrupoFaixaSalarial") = PGrupoSalarioFaixa
                        objTabelas("nrSequenciaFaixa") = PSequenciaFaixa

                        objTabelas("tpPagamento") = PTPPagamento
                        objTabelas("vlSalarioFaixa") = If(locVlSalarioFaixa > 0, locVlSalarioFaixa, -1)
                        objTabelas("vlCotacaoIndicadorFaixa") = If(cotacaoant > 0, cotacaoant, -1)

                        If PMovtoFuncao Then
                            objTabelas("dtInicioFaixa") = If(IsDate6(locDtHist), Format6(locDtHist, "dd/mm/yyyy"), "NULO")
                            objTabelas("dtFinalFaixa") = If(IsDate6(locDtHistFim), Format6(locDtHistFim, "dd/mm/yyyy"), "NULO")
                        Else
                            objTabelas("dtInicioFaixa") = If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO")
                            objTabelas("dtFinalFaixa") = If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO")
                        End If

                        objTabelas("vlSalarioFixo") = locSlrAntFixo
                        objTabelas("vlCotacaoIndicadorFixo") = cotacao
                        objTabelas("dtInicioFixo") = If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO")
                        objTabelas("dtFinalFixo") = If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO")

                        objTabelas("cdMotivoSalario") = pMotivo
                        objTabelas("cdVinculoEmpregaticio") = 0
                        objTabelas("cdGrupoFuncional") = 0
                        objTabelas("nrBancoCC") = -1
                        objTabelas("nrAgenciaCC") = -1
                        objTabelas("nrContaCC") = -1
                        objTabelas("dgContaCC") = -1
                        objTabelas("tpContaCC") = -1
                        objTabelas("cdAgenteNocivo") = -1

                        objTabelas("Origem") = If(Trim(glfFormOrigem) = "", "modSalario", "frmRegistroEmpregado")

                        If glfHistorico.Servico(H_ServicoCodigo.Registro_Atualiza & "|" & TpServico.Comparacao & "|" & codigo, objTabelas) = False Then
                            GeraHistoricoSalarial = False
                            snpHistoricoSalarial.Close()
                            rstHistorico.Close()
                            glfHistorico = Nothing
                            GoTo Final
                        End If
                    End If
                    dtAux = DateAdd6("M", 1, dtAux)
                Loop
            Else
                ' Single refresh dated at the header date set earlier (PData, or the reference
                ' month when requested), always as tpRegistro 0.
                If PSimulado = 0 Then

                    objTabelas = CreateObject6("Scripting.Dictionary", "")
                    objTabelas.CompareMode = 1
                    codigo = "propriedades"

                    objTabelas("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
                    objTabelas("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza

                    objTabelas("tpRegistro") = 0

                    objTabelas("cdCargo") = pCargo
                    objTabelas("cdFuncaoCargo") = TrataNulo(PFuncao, "S")
                    objTabelas("nrNivelCargo") = PnrNivelCargo
                    objTabelas("cdMotivoCargo") = pMotivo
                    objTabelas("cdFilial") = 0
                    objTabelas("cdLocalTrabalho") = 0
                    objTabelas("cdLocalContracheque") = 0

                    objTabelas("cdEstruturaSalarial") = PcdEstruturaSalarial
                    objTabelas("cdGrupoFaixaSalarial") = PGrupoSalarioFaixa
                    objTabelas("nrSequenciaFaixa") = PSequenciaFaixa

                    objTabelas("tpPagamento") = PTPPagamento
                    objTabelas("vlSalarioFaixa") = If(locVlSalarioFaixa > 0, locVlSalarioFaixa, -1)
                    objTabelas("vlCotacaoIndicadorFaixa") = If(cotacaoant > 0, cotacaoant, -1)

                    If PMovtoFuncao Then
                        objTabelas("dtInicioFaixa") = If(IsDate6(locDtHist), Format6(locDtHist, "dd/mm/yyyy"), "NULO")
                        objTabelas("dtFinalFaixa") = If(IsDate6(locDtHistFim), Format6(locDtHistFim, "dd/mm/yyyy"), "NULO")
                    Else
                        objTabelas("dtInicioFaixa") = If(IsDate6(PDtValidade), Format6(PDtValidade, "dd/mm/yyyy"), "NULO")
                        objTabelas("dtFinalFaixa") = If(IsDate6(PDtFinalValidade), Format6(PDtFinalValidade, "dd/mm/yyyy"), "NULO")
                    End If

                    objTabelas("vlSalarioFixo") = locSlrAntFixo
                    objTabelas("vlCotacaoIndicadorFixo") = cotacao
                    objTabelas("dtInicioFixo") = If(IsDate6(datahistant), Format6(datahistant, "dd/mm/yyyy"), "NULO")
                    objTabelas("dtFinalFixo") = If(IsDate6(datacompara), Format6(datacompara, "dd/mm/yyyy"), "NULO")

                    objTabelas("cdMotivoSalario") = pMotivo
                    objTabelas("cdVinculoEmpregaticio") = 0
                    objTabelas("cdGrupoFuncional") = 0
                    objTabelas("nrBancoCC") = -1
                    objTabelas("nrAgenciaCC") = -1
                    objTabelas("nrContaCC") = -1
                    objTabelas("dgContaCC") = -1
                    objTabelas("tpContaCC") = -1
                    objTabelas("cdAgenteNocivo") = -1
                    objTabelas("Origem") = If(Trim(glfFormOrigem) = "", "modSalario", "frmRegistroEmpregado")

                    If glfHistorico.Servico(H_ServicoCodigo.Registro_Atualiza & "|" & TpServico.Comparacao & "|" & codigo, objTabelas) = False Then
                        GeraHistoricoSalarial = False
                        snpHistoricoSalarial.Close()
                        rstHistorico.Close()
                        glfHistorico = Nothing
                        GoTo Final
                    End If
                End If
            End If
        Else
            ' Chamada por ROT_MOVIMENTO_CONTRATO
            ' Atualizar apenas o main da folha de pagamento
        End If
        ' Normal end: closes both recordsets and drops the service object; error paths have
        ' already done so before jumping to Final.
        snpHistoricoSalarial.Close()
        rstHistorico.Close()
        glfHistorico = Nothing
        DeletaFiltroResultadoCod(0, 0, 50)
Final:
    End Function

    ''' <summary>
    ''' Inserts a copy of the current HistoricoSalarial row of pSnapshot into HistoricoSalarialLOG.
    ''' It stamps the user code, the current time, the user name from the MDI status bar panel
    ''' "Usuário" and the origin code. A failed insert is ignored.
    ''' </summary>
    Private Sub GravaHistoricoSalarialLOG(pSnapshot As DAORecordset, parOrigemLog As Short)

        glbSQL = "INSERT INTO HistoricoSalarialLOG ("
        glbSQL += " CdUsuario,"
        glbSQL += " DtLog,"
        glbSQL += " NmCompletoUsuario,"
        glbSQL += " inOrigemLog,"
        glbSQL += "CdMatricula, "
        glbSQL += "sqContrato, "
        glbSQL += "cdCargo, "
        glbSQL += "nrNivelCargo, "
        glbSQL += "cdFuncaoCargo, "
        glbSQL += "dtHistorico, "
        glbSQL += "InSimulado, "
        glbSQL += "CdMotivo, "
        glbSQL += "cdGrupoFaixaSalarial,"
        glbSQL += "cdEstruturaSalarial,"
        glbSQL += "nrSequenciaFaixa, "
        glbSQL += "vlSalarioFaixa,"

        glbSQL += "VlSalario, "
        glbSQL += "dtValidade,"
        glbSQL += "dtFinalValidade,"
        glbSQL += "inMovtoFuncao, "
        glbSQL += "dtInicioValidadeSalario,"
        glbSQL += "dtFinalValidadeSalario,"
        glbSQL += "cdIndicadorSalarioFixo,"
        glbSQL += "cdIndicadorSalarioFaixa,"
        glbSQL += "tpPagamento,"
        glbSQL += "vlCotacaoIndicadorFixo,"
        glbSQL += "vlCotacaoIndicadorFaixa,"
        glbSQL += "nrHorasSalarioFaixa,"
        glbSQL += "dtGravacao,"
        glbSQL += "inSistema,"
        glbSQL += "dtGeracao)"
        glbSQL += " VALUES ("
        ' Numeric columns are concatenated directly, so they must hold plain numbers.
        glbSQL &= glbCdUsuario
        ' Date-time literals use the #mm/dd/yyyy# form expected by the queries throughout this
        ' module.
        glbSQL += ", #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
        glbSQL += ", " & Chr(34) & supDuplicaAspas(glbGenericas.MDI.stbMDI.Panels("Usuário").Text) & Chr(34)
        glbSQL += ", " & parOrigemLog

        glbSQL &= ", " & pSnapshot("cdMatricula").Value
        glbSQL &= ", " & pSnapshot("Sqcontrato").Value
        glbSQL &= ", " & pSnapshot("cdCargo").Value
        glbSQL &= ", " & pSnapshot("nrNivelCargo").Value
        ' Text columns are wrapped in double quotes with embedded quotes doubled.
        glbSQL += ", " & Chr(34) & supDuplicaAspas(pSnapshot("cdFuncaoCargo").Value) & Chr(34)
        glbSQL += ", #" & Format6(pSnapshot("DtHistorico").Value, "mm/dd/yyyy") & "#"
        glbSQL &= ", " & pSnapshot("inSimulado").Value
        glbSQL &= ", " & pSnapshot("CdMotivo").Value
        glbSQL &= ", " & pSnapshot("cdGrupoFaixaSalarial").Value
        glbSQL &= ", " & pSnapshot("cdEstruturaSalarial").Value
        glbSQL &= ", " & pSnapshot("nrSequenciaFaixa").Value
        ' Amounts are formatted with fixed decimals and then passed through
        ' supConverteNumeroFormatoAmericano before entering the SQL text.
        glbSQL += ", " & supConverteNumeroFormatoAmericano(Format6(pSnapshot("VlSalarioFaixa").Value, "0.0000"))

        glbSQL += ", " & supConverteNumeroFormatoAmericano(Format6(pSnapshot("vlSalario").Value, "0.0000"))
        ' Missing dates are written as SQL null.
        glbSQL += ", " & If(IsDate6(pSnapshot("dtValidade").Value), "#" & Format6((pSnapshot("dtValidade").Value), "mm/dd/yyyy") & "#", "null")
        glbSQL += ", " & If(IsDate6(pSnapshot("DtFinalValidade").Value), "#" & Format6((pSnapshot("DtFinalValidade").Value), "mm/dd/yyyy") & "#", "null")
        glbSQL &= ", " & pSnapshot("inMovtoFuncao").Value
        glbSQL += ", " & If(IsDate6(pSnapshot("dtInicioValidadeSalario").Value), "#" & Format6((pSnapshot("dtInicioValidadeSalario").Value), "mm/dd/yyyy") & "#", "null")
        glbSQL += ", " & If(IsDate6(pSnapshot("dtFinalValidadeSalario").Value), "#" & Format6((pSnapshot("dtFinalValidadeSalario").Value), "mm/dd/yyyy") & "#", "null")
        glbSQL &= ", " & pSnapshot("cdIndicadorSalarioFixo").Value
        glbSQL &= ", " & pSnapshot("cdIndicadorSalarioFaixa").Value
        glbSQL &= ", '" & pSnapshot("TpPagamento").Value & "'"
        ' Null quotes pass through TrataNulo with "V" before formatting.
        glbSQL += ", " & supConverteNumeroFormatoAmericano(Format6(TrataNulo(pSnapshot("vlCotacaoIndicadorFixo").Value, "V"), "0.00"))

        glbSQL += ", " & supConverteNumeroFormatoAmericano(Format6(TrataNulo(pSnapshot("vlCotacaoIndicadorFaixa").Value, "V"), "0.00"))
        glbSQL += ", " & supConverteNumeroFormatoAmericano(Format6(pSnapshot("nrHorasSalarioFaixa").Value, "0.00"))
        glbSQL += ", " & "#" & Format6(pSnapshot("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS") & "#"
        glbSQL &= ", " & "'" & pSnapshot("InSistema").Value & "'"
        glbSQL += ", " & "#" & Format6(pSnapshot("DtGeracao").Value, "mm/dd/yyyy HH:MM:SS") & "#"

        glbSQL += ")"

        ' Runs the insert as an action query (tpExecute); no recordset is kept.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then GoTo Final

Final:

    End Sub


    ''' <summary>
    ''' Logs every non-simulated HistoricoSalarial row selected by parWhere. parWhere is appended
    ''' verbatim after the table name, so it must be empty or start with its own WHERE. A
    ''' parOrigemLog of 99 or more writes nothing.
    ''' </summary>
    Public Sub GeraHistoricoSalarialLOG(parWhere As String, parOrigemLog As Short)

        Dim rst As DAORecordset

        If Not supCreateRecordset("Select * From HistoricoSalarial " & parWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rst) Then GoTo Final

        Do While Not rst.EOF

            If rst("inSimulado").Value = 0 And parOrigemLog < 99 Then
                GravaHistoricoSalarialLOG(rst, parOrigemLog)
            End If

            rst.MoveNext()
        Loop

        rst.Close()

Final:

    End Sub

    ''' <summary>
    ''' Gathers the current fixed salary, from MovimentoFixo, and band salary, from SalarioFaixa,
    ''' for a cargo or function, with their validity ranges, indicators, motive and hours. Every
    ''' output is reset first. Early exits jump to Final, which still runs the band lookup. The band
    ''' part stays empty unless InstalacaoGeral.InUsoCargosSalarios is "S".
    ''' </summary>
    Public Sub GeraHistoricoSalarialFaixa_Fixo(parMatricula As Object, parContrato As Object, parInFuncao As Object, pCargo As Object, PnrNivelCargo As Object, parSequencia As Object,
    PcdGrupoSalarioFaixa As Object, PcdEstruturaSalarial As Object, ByRef retSalarioFaixa As Object, ByRef retValidadeFixoDE As Object, ByRef retValidadeFixoATE As Object, ByRef retSalario As Object,
    PSimulado As Short, ByRef retInicioValidadeFaixa As Object, ByRef retcdIndicadorSalarioFixo As Object, ByRef retcdIndicadorSalarioFaixa As Object, ByRef retFimValidadeFaixa As Object,
    ByRef retcdMotivoAlteracao As Object, ByRef retNrHorasSalario As Object)

        Dim rstlocal As DAORecordset
        Dim rstInstalacao As DAORecordset
        Dim locDtVigencia As String = ""
        Dim locDtVigenciaFim As String = ""

        ' All outputs start empty, so a failed or empty lookup returns zeros and empty dates.
        retSalario = 0
        retValidadeFixoDE = ""
        retValidadeFixoATE = ""

        retInicioValidadeFaixa = ""
        retFimValidadeFaixa = ""

        retSalarioFaixa = 0
        retcdIndicadorSalarioFixo = 0
        retcdIndicadorSalarioFaixa = 0
        retcdMotivoAlteracao = 0
        retNrHorasSalario = 0

        ' Movement: the period is the newest movement of that function and level. Without one, it
        ' goes straight to the band lookup.
        If CBool(parInFuncao) Then
            glbSQL = "Select top 1 * from MovimentoFuncao"
            glbSQL &= " where cdMatricula =" & parMatricula
            glbSQL &= " and sqContrato =" & parContrato
            glbSQL &= " and cdFuncao =" & pCargo
            glbSQL &= " and nrNivelCArgo = " & PnrNivelCargo
            glbSQL += " order by DtInicio DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstlocal) Then GoTo Final
            If Not rstlocal.EOF Then
                locDtVigencia = rstlocal("dtInicio").Value
                locDtVigenciaFim = rstlocal("dtFim").Value
            Else
                rstlocal.Close()
                GoTo Final
            End If
        Else
            ' Contract: the period starts at the newest HistoricoCargo validity for that cargo and
            ' level, and ends at the last day of the reference month.
            glbSQL = "Select top 1 * from HistoricoCargo"
            glbSQL &= " where cdMatricula =" & parMatricula
            glbSQL &= " and sqContrato =" & parContrato
            glbSQL &= " and cdCargo =" & pCargo
            glbSQL &= " and nrNivelCArgo = " & PnrNivelCargo
            glbSQL += " order by DtHistorico DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstlocal) Then GoTo Final
            If Not rstlocal.EOF Then
                locDtVigencia = rstlocal("dtValidade").Value
                locDtVigenciaFim = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
                ' A start after that end falls back to the reference date.
                If Format6(locDtVigencia, "yyyymmdd") > Format6(locDtVigenciaFim, "yyyymmdd") Then
                    locDtVigencia = Format6(glbDtRef, "dd/mm/yyyy")
                End If
            End If
        End If
        rstlocal.Close()

        ' Simulated pricing looks first for a simulated fixed movement. It matches one whose
        ' simulated span contains the period start, or whose simulated start lies inside the
        ' period.
        If PSimulado Then
            glbSQL = "SELECT top 1 * FROM MovimentoFixo"
            glbSQL &= " WHERE (cdMatricula = " & parMatricula
            glbSQL &= " and sqContrato = " & parContrato & ")"
            ' The movement flag picks which cdVerba is searched.
            If parInFuncao Then
                glbSQL += " and cdVerba = 1280"
            Else
                glbSQL += " and cdVerba = 1003"
            End If
            'Foi removido a condicao do campo inSuspenso da clausula WHERE, pois o mesmo tem que
            'ser observado independentemente dela ser igual a "S", para valores simulados.
            glbSQL += " and    ((#" & Format6(locDtVigencia, "mm/dd/yyyy") & "#"
            glbSQL += " Between dtInicioSimulado And dtFinalValidade)"
            glbSQL += "      or (dtInicioSimulado"
            glbSQL += " Between  #" & Format6(locDtVigencia, "mm/dd/yyyy") & "# And #" & Format6(locDtVigenciaFim, "mm/dd/yyyy") & "#))"
            glbSQL += " ORDER BY dtInicioValidade DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstlocal) Then GoTo Final
            ' A hit returns vlSimulado and its dates and jumps to Fecha, skipping the
            ' non-simulated search.
            If Not rstlocal.EOF Then
                retSalario = rstlocal("vlSimulado").Value
                retValidadeFixoDE = rstlocal("dtInicioSimulado").Value
                retValidadeFixoATE = rstlocal("DtFinalValidade").Value
                ' inSuspenso "I" means no indicator. Otherwise the indicator comes from the
                ' employee's branch (Filial.cdIndicadorSalario).
                If rstlocal("inSuspenso").Value = "I" Then
                    retcdIndicadorSalarioFixo = 0
                Else
                    glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                    glbSQL &= " where cdMatricula =" & rstlocal("cdMatricula").Value
                    glbSQL &= " and sqContrato =" & rstlocal("Sqcontrato").Value
                    glbSQL += " and Filial.cdFilial = Funcionario.cdFilial"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
                    If Not glbSnapShot.EOF Then
                        retcdIndicadorSalarioFixo = glbSnapShot("cdIndicadorSalario").Value
                    Else
                        retcdIndicadorSalarioFixo = 0
                    End If
                    glbSnapShot.Close()
                End If
                GoTo Fecha
            End If
            rstlocal.Close()
        End If

        ' BUSCA VALOR DO SALARIO FIXO REFERENTE AO PERIODO DA FOLHA DO CARGO, PARA CONSOLIDACAO DO CARGO FIXO

        glbSQL = "SELECT top 1 * FROM MovimentoFixo"
        ' Non-simulated search. Besides overlapping records, it accepts records starting after the
        ' period end. With the latest start first, such a future record wins over the current one.
        glbSQL &= " WHERE (cdMatricula = " & parMatricula
        glbSQL &= " and sqContrato = " & parContrato & ")"
        If parInFuncao Then
            glbSQL += " and cdVerba = 1280"
        Else
            glbSQL += " and cdVerba = 1003"
        End If
        'Foi removido a condicao do campo inSuspenso da clausula WHERE, pois o mesmo tem que
        'ser observado independentemente dela ser igual a "S", para valores simulados.
        glbSQL += " and    ((#" & Format6(locDtVigencia, "mm/dd/yyyy") & "#"
        glbSQL += " Between dtInicioValidade And dtFinalValidade)"
        glbSQL += "      or (dtInicioValidade"
        glbSQL += " Between  #" & Format6(locDtVigencia, "mm/dd/yyyy") & "# And #" & Format6(locDtVigenciaFim, "mm/dd/yyyy") & "#)"
        glbSQL += "      or (dtInicioValidade > #" & Format6(locDtVigenciaFim, "mm/dd/yyyy") & "#))"
        glbSQL += " ORDER BY dtInicioValidade DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstlocal) Then GoTo Final
        If Not rstlocal.EOF Then
            retSalario = rstlocal("vlMovimento").Value
            retValidadeFixoDE = rstlocal("dtInicioValidade").Value
            retValidadeFixoATE = rstlocal("DtFinalValidade").Value
            If rstlocal("inSuspenso").Value = "I" Then
                retcdIndicadorSalarioFixo = 0
            Else
                glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                glbSQL &= " where cdMatricula =" & rstlocal("cdMatricula").Value
                glbSQL &= " and sqContrato =" & rstlocal("Sqcontrato").Value
                glbSQL += " and Filial.cdFilial = Funcionario.cdFilial"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then GoTo Final
                If Not glbSnapShot.EOF Then
                    retcdIndicadorSalarioFixo = glbSnapShot("cdIndicadorSalario").Value
                Else
                    retcdIndicadorSalarioFixo = 0
                End If
                glbSnapShot.Close()
            End If
        End If
' Fecha closes the movement recordset. Final is reached on every path, including failures, so the
' band lookup below always runs.
Fecha:
        rstlocal.Close()
Final:

        ' The band part is filled only when the installation uses cargos and salaries. Otherwise
        ' the band start stays empty, because the default below is not reached.
        glbSQL = "Select * from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstInstalacao) Then Exit Sub

        If rstInstalacao("InUsoCargosSalarios").Value <> "S" Then
            rstInstalacao.Close()
            Exit Sub
        End If

        ' A missing sequence is queried as 0.
        If IsNothing(parSequencia) Then parSequencia = 0
        ' First SalarioFaixa row for the structure, group and sequence; no ordering is applied.
        glbSQL = "Select * From SalarioFaixa"
        glbSQL &= " Where cdEstruturaSalarial =" & PcdEstruturaSalarial
        glbSQL &= "   and cdGrupoFaixaSalarial =" & PcdGrupoSalarioFaixa
        glbSQL &= "   and nrSequenciaFaixa =" & parSequencia
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rstlocal) Then Exit Sub
        If Not rstlocal.EOF Then
            ' Simulated pricing prefers a positive vlSimulado and otherwise falls back to
            ' vlFaixaSalarial, including when vlSimulado is null.
            If PSimulado Then
                If IsNull(rstlocal("vlSimulado").Value) Then
                    retSalarioFaixa = rstlocal("vlFaixaSalarial").Value
                Else
                    If rstlocal("vlSimulado").Value > 0 Then
                        retSalarioFaixa = rstlocal("vlSimulado").Value
                    Else
                        retSalarioFaixa = rstlocal("vlFaixaSalarial").Value
                    End If
                End If
            Else
                retSalarioFaixa = rstlocal("vlFaixaSalarial").Value
            End If

            ' Movement band periods follow the movement. Contract band periods start at the
            ' table's dtInicioValidade, or at the reference date when that is not a date.
            If CBool(parInFuncao) Then
                retInicioValidadeFaixa = locDtVigencia
                retFimValidadeFaixa = locDtVigenciaFim
            Else
                retInicioValidadeFaixa = If(Not IsDate6(rstlocal("dtInicioValidade").Value), glbDtRef, rstlocal("dtInicioValidade").Value)
            End If

            ' Indicator, motive and reference hours come from the same band row.
            retcdIndicadorSalarioFaixa = rstlocal("cdIndicadorEconomico").Value
            retcdMotivoAlteracao = rstlocal("cdMotivoReajuste").Value
            retNrHorasSalario = rstlocal("nrHorasReferencia").Value
        End If

        ' Whenever the band lookup runs, callers get a band start that is a date, even when no
        ' band row was found.
        If Not IsDate6(retInicioValidadeFaixa) Then retInicioValidadeFaixa = glbDtRef

        rstlocal.Close()

    End Sub

End Module
