' Partial controller for a collective termination screen. The fields hold the recordsets, counters
' and month tallies used while a termination is worked out. The methods shown build SQL in the
' shared glbSQL string and read rows through the shared snpWork or their own recordsets. They also
' depend on outside state that must already be positioned: mskDtDesligamento must hold a valid
' date, sncFuncionario must sit on the employee's row, snpPeriodoConcessao on the concession
' period, and snpTipoDesligamento on the chosen termination type. Results go back through module
' fields (locAfastamentoMes13s, locAusenciaMes13s, locMesesIndenizado) or through an UPDATE on
' PeriodoAquisicao.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Partial Public Class clrRescisaoColetiva
	Inherits SULibrary.SUControlador

	Private locCargo As Short
    ''' <summary>
    ''' One entry per termination movement of type typRescisaoColetiva; the array is declared
    ''' without bounds, so it has to be sized before use.
    ''' </summary>
    Private LocMovimento() As typRescisaoColetiva

	Private snpRescisao As DAORecordset
    Private SnpInstalacaoRescisao As DAORecordset
	Private SnpInstalacao13Salario As DAORecordset
    Private snpTipoDesligamento As DAORecordset
	Private snpIntervaloDesligamento As DAORecordset
    Private SnpHistoricoAfastamento As DAORecordset
    Private snpPeriodoAquisicao As DAORecordset
	Private snpPeriodoConcessao As DAORecordset
	Private snpPeriodo13S As DAORecordset
	Private snpPeriodo14S As DAORecordset
	Private snpPeriodo13SParcelas As DAORecordset
	Private SnpCargo As DAORecordset
	
	Private locRetorno As Short
	Private locContador As Short
    Private LocTamanhoMascara As Short
	Private locNivelCabecalho As Short
	Private locproximo As Short
	Private loccheca As Short
	Private locIndex As Short
    Private locTabItens() As String

	Private LocAno As Double
	Private locMeses As Short
	''' <summary>
	''' Declared As Object, so with Option Strict Off any value can be assigned and conversions
	''' happen at runtime.
	''' </summary>
	Private locDias As Object
	Private locdtResc As Object
    Private locCdDigito As Short
	Private locnrDiasAvisoPrevio As Short

	'Variáveis para guardar o ultimo periodo de gozo de 13o slaraio

    Private OBJeSocialValida As New clseSocialValida

	'Variável para guardar o numero de meses de contrato do ultimo periodo aquisitivo de 13s salarios
	Private locMeses13s As Short
	'Variável para guardar os meses de afastamento que ultrapassaram o no. máximo
	Private locAvosComplemento As Short
	Private locAvosPerdidos As Short
	Private locAvosPerdidosNoMes As Short
	'Variável para guardar o saldo de meses de 13o do ultimo periodo aquisitivo de 13s 
	Private locSaldo13S As Short
	Private locAvosAbonados As Short
	'Ao selecionar os meses para indenizar do ultimo periodo, posso ter avos indenizados no meio.
	'A linha abaixo registra essa situacao, para enviar, com isso, para o movimento de indenização
	Private locAvosIndenizado As Short
    Private loccdTipoMediaFeriasVencidas As Short
    Private locpcFeriasVencidas1Terco As Double
    Private locpcFeriasVencidas1TercoMedia As Double
    Private loccdTipoMediaFeriasProporcionais As Short
    Private locpcFeriasProporcionais1Terco As Double
	Private locpcFeriasProporcionaisTercoMed As Double
    Private loccdTipoMedia13Salario As Short
    Private loccdTipoMedia14Salario As Short
    Private locAusenciaMes As Short
    Private locPerdidosAusenciaMes As Short
    Private locAfastamentoMes As Short
    Private locPerdidosAfastamentoMes As Short
    Private locAusenciaMes13s As Short
    Private locPerdidosAusenciaMes13s As Short
    Private locAfastamentoMes13s As Short
    Private locPerdidosAfastamentoMes13s As Short
	Private locAvosApurados As Short
	Private locMesesApurados As Short
	Private locMesesIndenizadosFerias As Short
	Private locpcFGTSMulta As Double
    Private locMesesIndenizado As Short

    Private Loccdpessoa As Double

    Private locnrAvosProjetados As Short
    Private LocSomenteRescisaoCadastrada As Short
    Private LocPerguntaExcluiFerias As Short
	Private locMeses14s As Short
	Private locSaldo14S As Short
    Private locAvosComplemento14s As Short
	Private locAvosPerdidos14s As Short
	Private locAvosPerdidosNoMes14s As Short
	Private locAvosAbonados14s As Short
	Private locAvosIndenizado14s As Short
	Private locAvosApurados14s As Short
    Private LocDiasAdTrabalhados As Short

	' Campo para guardar a 1a. data de operacao de rescisao para apuracao quinzenal


    Private locContainerCAGEDAposentadoria As SULibrary.clsContainer

    ''' <summary>
    ''' Termination date mask. Every method below reads FormattedText and converts it with CDate,
    ''' which fails if the text is not a valid date.
    ''' </summary>
    Public WithEvents mskDtDesligamento As SUControls.ISUMask

    ''' <summary>
    ''' Notice-type selector; AvisoPrevio acts only when ListIndex is 0 or 1.
    ''' </summary>
    Public WithEvents cmbTipoAvisoPrevio As SUControls.ISUComboBox

    ''' <summary>
    ''' Adds up the days of leave intervals whose start or end month, and whose start or end year,
    ''' match the termination date. Only leave reasons flagged inPerde13Sal = 'S' count. The join
    ''' uses three columns because a reason's interval is keyed by reason, sequence and starting day
    ''' count.
    ''' </summary>
    Private Sub ApuraAfastamentoNoMes13s()
        locAfastamentoMes13s = 0
        glbSQL = "select * from HistoricoAfastamentoIntervalo INNER JOIN motivoAfastamentoIntervalo"
        glbSQL = glbSQL & " ON HistoricoAfastamentoIntervalo.CdmotivoAfastamentoIntervalo = motivoAfastamentoIntervalo.CdAfastamento "
        glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.sqIntervalo = motivoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.nrDiasDe = motivoAfastamentoIntervalo.nrDiasDe"
        glbSQL = glbSQL & " WHERE cdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and sqContrato = " & CType(CShort(locSequencia), String)
        glbSQL = glbSQL & " and (month(dtInicioIntervalo) = " & month(CDate(mskDtDesligamento.FormattedText))
        glbSQL = glbSQL & " or month(dtfimIntervalo) = " & month(CDate(mskDtDesligamento.FormattedText)) & ") "
        glbSQL = glbSQL & " and (year(dtInicioIntervalo) = " & year(CDate(mskDtDesligamento.FormattedText))
        glbSQL = glbSQL & " or year(dtfimIntervalo) = " & year(CDate(mskDtDesligamento.FormattedText)) & ") "
        glbSQL = glbSQL & " AND motivoAfastamentoIntervalo.inPerde13Sal = 'S'"
        ' On failure the method leaves early and locAfastamentoMes13s keeps the 0 set above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
        glbPlataforma, snpWork) Then Exit Sub
        Do While Not snpWork.EOF
            ' DateDiff in days does not count the start day: an interval from the 1st to the 10th
            ' adds 9.
            locAfastamentoMes13s = locAfastamentoMes13s + VB6VariantMethods.DateDiff6("d", snpWork("dtInicioIntervalo").value, snpWork("dtFimIntervalo").value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            snpWork.MoveNext()
        Loop
        snpWork.Close()
    End Sub

	''' <summary>
	''' Same month and year filter as ApuraAfastamentoNoMes13s, but over frequency movements with
	''' nrDias &gt; 0 whose absence type is flagged inPerde13Sal = 'S'.
	''' </summary>
	Private Sub ApuraAusenciaNoMes13s()
		locAusenciaMes13s = 0
        glbSQL = "select * from movimentofrequencia INNER JOIN Ausencia ON movimentofrequencia.CdAusencia = Ausencia.cdAusencia" & " where cdMatricula = " & LoccdMatricula & " and sqContrato = " & CStr(CShort(locSequencia)) & " and (month(dtInicio) = " & month(CDate(mskDtDesligamento.FormattedText)) & " or month(dtfim) = " & month(CDate(mskDtDesligamento.FormattedText)) & ") and (year(dtInicio) = " & year(CDate(mskDtDesligamento.FormattedText)) & " or year(dtfim) = " & year(CDate(mskDtDesligamento.FormattedText)) & ") AND Ausencia.inPerde13Sal = 'S' AND movimentofrequencia.nrDias > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
        glbPlataforma, snpWork) Then Exit Sub
		Do While snpWork.EOF = False
            ' Each absence adds the sum of two FunApuraNrDias calls, one with "T" and one with
            ' "C". Both take scale and branch from sncFuncionario, so that recordset must be on
            ' the current employee.
            locAusenciaMes13s = CShort(locAusenciaMes13s + FunApuraNrDias(LoccdMatricula, locSequencia, sncFuncionario("cdEscalaTrabalho").value, "T", sncFuncionario("cdFilial").value, snpWork("dtInicio").value, snpWork("dtFim").value))
            locAusenciaMes13s = locAusenciaMes13s + FunApuraNrDias(LoccdMatricula, locSequencia, sncFuncionario("cdEscalaTrabalho").value, "C", sncFuncionario("cdFilial").value, snpWork("dtInicio").value, snpWork("dtFim").value)

			snpWork.MoveNext()
		Loop 
		snpWork.Close()
	End Sub

	'** Case 1: Atualiza Periodo Aquisicao
    Private Sub AtualizaPeriodoAquisicao(ByVal PMatricula As Object, ByVal psqContrato As Object)

        ' carrega dados do pedido de ferias
	    glbSQL = "Select * From PeriodoAquisicao"
	    glbSQL = glbSQL & " WHERE cdMatricula = " & PMatricula
	    glbSQL = glbSQL & " and SqContrato = " & psqContrato 
	    glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").value
	    ' The date is written as a #mm/dd/yyyy# literal so the query matches regardless of
	    ' regional date settings.
	    glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodoConcessao("dtInicioPeriodo").value, "mm/dd/yyyy", 0, 0) & "#"
        Dim snpAux As DAORecordset
        ' If the read fails, snpPeriodoConcessao is closed here, so the caller must not touch it
        ' afterwards.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAux) Then
            supRollback()
            snpPeriodoConcessao.Close()
            Exit Sub
        End If
		'** Calcula Ferias Direito
        Dim locQtDiasFeriasDireito, locNrPercDiasAbono, locNrDiasFeriasDireito, locNrDiasAbonoDireito As Double
        ' Baseline entitlement for the vacation type, with zero absences and leave.
        locQtDiasFeriasDireito = VerificaDiasFeriasDireito(CShort(snpAux("cdTipoFerias").value), CShort(0), CShort(0), CShort(0))
		' Abono as a percentage of the full entitlement. For example, 10 abono days out of 30
		' gives 33.33.
		locNrPercDiasAbono = (glbQtDiasAbono * 100) / locQtDiasFeriasDireito
        locNrDiasFeriasDireito = locQtDiasFeriasDireito
        locNrDiasAbonoDireito = locNrPercDiasAbono
        If snpAux("NrDiasAusencia").value > 0 Then
            ' With absences, the entitlement is recomputed and the abono percentage is based on
            ' the reduced figure.
            locNrDiasFeriasDireito = VerificaDiasFeriasDireito(CShort(snpAux("cdTipoFerias").value), CShort(snpAux("NrDiasAusencia").value), CShort(0), CShort(0))
			locNrDiasAbonoDireito = (glbQtDiasAbono * 100) / locNrDiasFeriasDireito
        End If
        If snpAux("NrDiasAfastamento").value > 0 Then
            ' Days lost to leave come off whatever entitlement is left after absences.
            locNrDiasFeriasDireito = locNrDiasFeriasDireito - VerificaDiasPerdeAfastamento(CStr(CShort(snpAux("cdTipoFerias").value)), CInt(snpAux("NrDiasAfastamento").value), 0, True)
		End If
        Dim locDireito, locDireitoAbono, nrDiasFeriasCalculadas, nrDiasAbonoCalculadas As Double
        ' Absence and leave days marked as excused are added back into the entitlement.
        locDireito = CDbl(CDbl(locNrDiasFeriasDireito) + snpAux("NrDiasAbonoAusencia").value + snpAux("NrDiasAbonoAfastamento").value)

        ' With no net reduction the full-entitlement percentage applies; otherwise the reduced one
        ' does. Worked example: locDireito 24 at 33.333% gives 7.9999, and adding 0.009 gives
        ' 8.0089.
        If locDireito = locQtDiasFeriasDireito Then locDireitoAbono = CDbl(locQtDiasFeriasDireito * CDbl(locNrPercDiasAbono) / 100) + CDbl(0.009) Else locDireitoAbono = CDbl(locDireito * CDbl(locNrDiasAbonoDireito) / 100) + 0.009

        '** Ferias Programadas
        BuscaTotalDiasConcedidos(PMatricula, psqContrato, CStr(snpAux("dtInicioPeriodo").value))

        ' Balance equals entitlement minus everything already scheduled or calculated, floored at
        ' zero. For example, 30 - (20 + 0 + 15 + 0) = -5 becomes 0.
        nrDiasFeriasCalculadas = locDireito - (glcTotalDiasFeriasProg + glcTotalDiasAbonoProg + glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
        If nrDiasFeriasCalculadas < 0 Then
            nrDiasFeriasCalculadas = 0
        End If

        nrDiasAbonoCalculadas = locDireitoAbono - (glcTotalDiasAbonoProg + glcTotalDiasAbonoCalc)
        If nrDiasAbonoCalculadas < 0 Then
            nrDiasAbonoCalculadas = 0
        End If

        ' Only the UPDATE runs inside this transaction.
        supBeginTrans()

        glbSQL = "UPDATE PeriodoAquisicao SET "
        ' The stored entitlement is the unreduced baseline, while the balance columns come from
        ' the adjusted locDireito.
        glbSQL = glbSQL & "  nrDiasFeriasDireito = " & supConverteNumeroFormatoAmericano(locQtDiasFeriasDireito)
        glbSQL = glbSQL & ", nrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(locDireitoAbono)
        glbSQL = glbSQL & ", nrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)
        glbSQL = glbSQL & ", nrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)
        glbSQL = glbSQL & ", nrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)
        glbSQL = glbSQL & ", nrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)
        glbSQL = glbSQL & ", nrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(nrDiasFeriasCalculadas)
        glbSQL = glbSQL & ", nrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(nrDiasAbonoCalculadas)
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " cdMatricula = " & snpAux("cdMatricula").value
        glbSQL = glbSQL & " and sqContrato = " & snpAux("Sqcontrato").value
        glbSQL = glbSQL & " and nrPeriodo = " & snpAux("NrPeriodo").value
        glbSQL = glbSQL & " and dtInicioPeriodo = #" & VB6Methods.Format6(snpAux("dtInicioPeriodo").value, "mm/dd/yyyy", 0, 0) & "#"
        ' If the update fails, the transaction is rolled back and both recordsets are closed. On
        ' success only snpAux is closed, so snpPeriodoConcessao stays open for the caller.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
        glbPlataforma) Then
            supRollback()
            snpAux.Close()
            snpPeriodoConcessao.Close()
            Exit Sub
        End If

        supCommitTrans()
        snpAux.Close()
    End Sub

    ''' <summary>
    ''' Works out the last day of service and the months of notice to indemnify, based on the
    ''' termination type and the notice combo.
    ''' </summary>
    Private Sub AvisoPrevio()
        ' Reset first, so a value from an earlier employee is never carried over when no notice
        ' applies.
        locMesesIndenizado = 0
        '   Aviso previo

        locdtFinalServico = mskDtDesligamento.FormattedText
        LocDtAvisoPrevio = ""
        ' A termination type with inAvisoPrevio = "N" keeps the defaults: the final service date
        ' is the termination date and the notice date is empty.
        If Not (snpTipoDesligamento("inAvisoPrevio").Value = "N") Then
            If (cmbTipoAvisoPrevio.ListIndex = 0 Or cmbTipoAvisoPrevio.ListIndex = 1) Then
                LocDtAvisoPrevio = mskDtDesligamento.FormattedText
                locdtFinalServico = LocDtAvisoPrevio
                ' Months are the day span from the notice date to that date plus NrDiasAvisoPrevio
                ' plus LocDiasAdTrabalhados, plus 1, divided by 30 and rounded by CShort. For
                ' example, 30 + 3 days gives a span of 33, then 34 / 30 = 1.13, so 1. With 30 + 15
                ' days: 46 / 30 = 1.53, so 2.
                locMesesIndenizado = CShort((VB6VariantMethods.DateDiff6("d", LocDtAvisoPrevio, VB6VariantMethods.DateAdd6("d", CDbl(snpTipoDesligamento("NrDiasAvisoPrevio").Value + LocDiasAdTrabalhados), LocDtAvisoPrevio), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) / 30)
            End If
        End If
    End Sub

End Class
