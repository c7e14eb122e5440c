' Maintains the inTipoPeriodo marker of vacation concession periods in PeriodoConcessao, and locks
' receipt-form fields for special programming cases. AtualizaFeriasDoisPeriodos resets to F every
' period of the contract paid on or after modComum.glbDtRef, then takes the latest start or
' payment date among them as a bound. It scans month by month from the given period start and
' stops at the first month that either several periods touch, or that one period touches while
' being paid in another month. That month's rows (or the payment month's rows) go to
' processaInTipoPeriodo, which rewrites each marker to F or A in start order. The three Desabilita
' routines change glfClrReciboConcessao and the GlbProgramacaoFerias entry at the row currently
' selected in trgDataFerias.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports StdFormat = VBLibrary.StandardFormat
Imports System.Drawing.Color
Imports GARMETIX.GP.Utils

Partial Public Class clrConcessaoFerias
	Inherits SULibrary.SUControlador


    '=== Objetos de Tela.
    Public WithEvents chkinFeriasProporcional As SUControls.ISUCheckBox
    ''' <summary>
    ''' These WithEvents fields let the controller receive the controls' events; the routines below
    ''' change the form's controls through glfClrReciboConcessao instead.
    ''' </summary>
    Public WithEvents chkinMediaProporcional As SUControls.ISUCheckBox
    Public WithEvents optTransitaVerbasPgto As SUControls.ISUOptionButton
    Public WithEvents optTransitaVerbasInicio As SUControls.ISUOptionButton
    Public WithEvents chkInVerbasProcesso20 As SUControls.ISUCheckBox
    Public WithEvents chkinPagarComoAdto As SUControls.ISUCheckBox
    ''' <summary>
    ''' Its RowIndex selects which GlbProgramacaoFerias entry the Desabilita routines change.
    ''' </summary>
    Public WithEvents trgDataFerias As SUControls.ISUGrid
    Public WithEvents chkInPagtoFolha As SUControls.ISUCheckBox
    Public WithEvents chkinPagaAdtoAnalitico As SUControls.ISUCheckBox

    '=== Objetos de Trabalho.

#Region "   DOMINIO FERIAS"

    '---------------------------------------------------------------------------------------
    ' Procedure : AtualizaFeriasDoisPeriodos
    ' Help Context ID : 315051150
    ' Date      : 06/10/2008
    '---------------------------------------------------------------------------------------
    Private Function AtualizaFeriasDoisPeriodos(ByVal PMatricula, ByVal pSqContrato, ByVal PdtInicioPeriodo) As Boolean
        ' Returns False only when a SQL command or query fails. It stops at the first month that
        ' settles the markers, so at most one set of periods is rewritten per call. PMatricula and
        ' pSqContrato pass through VB.Val, so a non-numeric value becomes 0 in the SQL text.
        Dim snpWork As VBLibrary.DAORecordset
        Dim snpWork2 As VBLibrary.DAORecordset
        Dim locTipoPeriodoAnt As String
        Dim locDtPagamentoAnt As String
        Dim locWhere As String
        Dim locAuxRefPeriodo As String
        Dim locMesAnoFaltante01 As Object     ' Date
        Dim locMesAnoFaltante As Object       ' Date
        Dim locDtFimConcessaoAnt As String
        Dim locDtPgto As String

        AtualizaFeriasDoisPeriodos = True
        locTipoPeriodoAnt = ""
        locDtPagamentoAnt = ""
        ' Shared filter for the reset and the read below: the contract's periods whose
        ' DtPagamento, or DtPgtoFolha when that is null, is on or after glbDtRef, written as
        ' mm/dd/yyyy.
        locWhere = String.Format(vbNewLine & "WHERE cdMatricula = {0}" & vbNewLine & "AND sqContrato = {1}" & vbNewLine & "AND coalesce(DtPagamento,DtPgtoFolha) >= '{2}'", VB.Val(PMatricula), VB.Val(pSqContrato), VB6.Format6(modComum.glbDtRef, "mm/dd/yyyy", 0, 0))
        locTipoPeriodoAnt = ""

        ' Upper bound of the month scan, seeded with day 01 of the month of PdtInicioPeriodo; a
        ' start on the 15th seeds the 1st of that same month.
        locMesAnoFaltante = "01/" & VB6.Format6(PdtInicioPeriodo, "mm/yyyy", 0, 0)

        ' Resets every filtered period to F before any recalculation, so periods the later steps
        ' never reach keep F.
        locSQL = "UPDATE PeriodoConcessao SET"
        locSQL = locSQL & " inTipoPeriodo = ""F"""
        locSQL = locSQL & locWhere
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ptrUpdatable, SULibrary.modSUSQL.glbPlataforma) Then
            AtualizaFeriasDoisPeriodos = False
            Exit Function
        End If

        locSQL = "SELECT dtInicioConcessao,dtPagamento,dtPgtoFolha"
        locSQL = locSQL & " FROM PeriodoConcessao"
        locSQL = locSQL & locWhere

        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ptrForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
            AtualizaFeriasDoisPeriodos = False
            GoTo saidaAtualizaFeriasVIPeriodos
        End If
        ' Raises the bound to the latest start date and payment date in the set. Each date
        ' replaces the bound only when it is later, so the bound never drops below the seed.
        Do Until snpWork.EOF
            '===> Carrega a data de inicio do primeiro período.
            If VB6.CDate6(snpWork("dtInicioConcessao").Value) > VB6.CDate6(locMesAnoFaltante) Then
                locMesAnoFaltante = snpWork("dtInicioConcessao").Value
            End If

            '===> Carrega a data de pagamento do primeiro período.
            If VB6.IsDate6(snpWork("DtPagamento").Value) Then
                If VB6.CDate6(snpWork("DtPagamento").Value) > VB6.CDate6(locMesAnoFaltante) Then
                    locMesAnoFaltante = snpWork("DtPagamento").Value
                End If
            Else
                ' With no usable DtPagamento, the payroll date is used. When that is null too, the
                ' user is warned and the function leaves with its result still True, with no
                ' marker changed beyond the reset above.
                If modRotinas.IsNull(snpWork("DtPgtoFolha").Value) Then
                    'SUSMSG050=Mensagem 050|Informação|A Data de Pagamento para Inicio: %1 deve ser informada.
                    SULibrary.modSULIB.supSMsgBox("A Data de Pagamento para Inicio: " & VB6.Format6(snpWork("dtInicioConcessao").Value, "mm/yyyy", 0, 0) & " deve ser informada.", vbOKOnly + vbExclamation)
                    snpWork.Close()
                    GoTo saidaAtualizaFeriasVIPeriodos
                ElseIf VB6.CDate6(snpWork("DtPgtoFolha").Value) > VB6.CDate6(locMesAnoFaltante) Then
                    locMesAnoFaltante = snpWork("DtPgtoFolha").Value
                End If
            End If
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Month cursor, again day 01 of the start month. Dates are compared as yyyymmdd text so
        ' that string order follows calendar order. A bound on the 20th of May still lets the
        ' cursor visit 01 May; the next step, 01 June, ends the loop.
        locMesAnoFaltante01 = "01/" & VB6.Format6(PdtInicioPeriodo, "mm/yyyy", 0, 0)
        Do While VB6.Format6(locMesAnoFaltante01, "yyyymmdd", 0, 0) <= VB6.Format6(locMesAnoFaltante, "yyyymmdd", 0, 0)
            ' Selects the contract's periods whose payment, payroll payment, concession start or
            ' concession end falls in the cursor's month. Rows flagged InPagaAdtoAnalitico or
            ' inTransitarIntegMesInicio are left out, and there is no glbDtRef filter here.
            ' Ordering by start and end gives processaInTipoPeriodo the sequence it marks.
            locSQL = "SELECT cdMatricula,sqContrato,nrPeriodo, dtInicioPeriodo,dtInicioConcessao,DtFimConcessao,dtPagamento,inTipoPeriodo, DtPgtoFolha "
            locSQL = locSQL & "FROM PeriodoConcessao "
            locSQL = locSQL & " WHERE (cdMatricula = " & VB.Val(PMatricula)
            locSQL = locSQL & " AND sqContrato = " & VB.Val(pSqContrato) & ")"
            locSQL = locSQL & " AND ((year(PeriodoConcessao.dtPagamento) = " & VB.Year(locMesAnoFaltante01)
            locSQL = locSQL & " AND month(PeriodoConcessao.dtPagamento) = " & VB.Month(locMesAnoFaltante01) & ")"
            locSQL = locSQL & " or (year(PeriodoConcessao.dtPgtoFolha) = " & VB.Year(locMesAnoFaltante01)
            locSQL = locSQL & " AND month(PeriodoConcessao.dtPgtoFolha) = " & VB.Month(locMesAnoFaltante01) & ")"
            locSQL = locSQL & " or (Year(PeriodoConcessao.dtInicioConcessao) = " & VB.Year(locMesAnoFaltante01)
            locSQL = locSQL & " and Month(PeriodoConcessao.dtInicioConcessao) = " & VB.Month(locMesAnoFaltante01) & ")"
            locSQL = locSQL & " or (year(PeriodoConcessao.dtFimConcessao) = " & VB.Year(locMesAnoFaltante01)
            locSQL = locSQL & " AND month(PeriodoConcessao.dtFimConcessao) = " & VB.Month(locMesAnoFaltante01) & "))"
            locSQL = locSQL & " and InPagaAdtoAnalitico = 0"
            locSQL = locSQL & " and inTransitarIntegMesInicio = 0"
            locSQL = locSQL & " order by dtInicioConcessao,dtFimConcessao"

            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ptrForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
                AtualizaFeriasDoisPeriodos = False
                GoTo saidaAtualizaFeriasVIPeriodos
            End If

            ' Empty state for processaInTipoPeriodo. Because the remembered payment date is empty,
            ' the first row is not compared with a previous one.
            locTipoPeriodoAnt = ""
            locDtPagamentoAnt = ""
            locDtFimConcessaoAnt = ""

            ' Two or more rows in the month are marked and the scan stops. With no rows, the
            ' cursor simply advances.
            If snpWork.RecordCount > 1 Then
                AtualizaFeriasDoisPeriodos = processaInTipoPeriodo(snpWork, locTipoPeriodoAnt, locDtPagamentoAnt, locDtFimConcessaoAnt)
                GoTo saidaAtualizaFeriasVIPeriodos
            ElseIf snpWork.RecordCount = 1 Then
                ' Payment month of the single period: DtPagamento first, then DtPgtoFolha, else
                ' the cursor month itself, which makes the next test false.
                locDtPgto = ""
                If VB6.IsDate6(snpWork("dtpagamento").Value) Then
                    locDtPgto = VB6.Format6(snpWork("dtpagamento").Value, "mm/yyyy", 0, 0)
                ElseIf VB6.IsDate6(snpWork("dtpgtofolha").Value) Then
                    locDtPgto = VB6.Format6(snpWork("dtpgtofolha").Value, "mm/yyyy", 0, 0)
                Else
                    locDtPgto = VB6.Format6(locMesAnoFaltante01, "mm/yyyy", 0, 0)
                End If

                ' When the single period is paid in another month, that month's periods are marked
                ' instead, unless day 01 of that month lies after the bound, in which case nothing
                ' more is done. Either way the scan ends; only a payment in the cursor month lets
                ' the cursor move on.
                If VB6.Format6(locMesAnoFaltante01, "mm/yyyy", 0, 0) <> VB6.Format6(locDtPgto, "mm/yyyy", 0, 0) Then
                    If VB6.Format6("01/" & locDtPgto, "yyyymmdd", 0, 0) > VB6.Format6(locMesAnoFaltante, "yyyymmdd", 0, 0) Then
                        GoTo saidaAtualizaFeriasVIPeriodos
                    Else
                        locAuxRefPeriodo = "01/" & locDtPgto
                        ' Same query as the monthly one, run for the payment month held in
                        ' locAuxRefPeriodo.
                        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdMatricula,sqContrato,nrPeriodo, dtInicioPeriodo,dtInicioConcessao,DtFimConcessao,dtPagamento,inTipoPeriodo, DtPgtoFolha " & "FROM PeriodoConcessao " & " WHERE (cdMatricula = " & VB.Val(PMatricula) & " AND sqContrato = " & VB.Val(pSqContrato) & ")" & " AND ((year(PeriodoConcessao.dtPagamento) = " & VB.Year(locAuxRefPeriodo) & " AND month(PeriodoConcessao.dtPagamento) = " & VB.Month(locAuxRefPeriodo) & ")" & " or (year(PeriodoConcessao.dtPgtoFolha) = " & VB.Year(locAuxRefPeriodo) & " AND month(PeriodoConcessao.dtPgtoFolha) = " & VB.Month(locAuxRefPeriodo) & ")" & " or (Year(PeriodoConcessao.dtInicioConcessao) = " & VB.Year(locAuxRefPeriodo) & " and Month(PeriodoConcessao.dtInicioConcessao) = " & VB.Month(locAuxRefPeriodo) & ")" & " or (year(PeriodoConcessao.dtFimConcessao) = " & VB.Year(locAuxRefPeriodo) & " AND month(PeriodoConcessao.dtFimConcessao) = " & VB.Month(locAuxRefPeriodo) & "))" & " and InPagaAdtoAnalitico = 0" & " and inTransitarIntegMesInicio = 0" & " order by dtInicioConcessao,dtFimConcessao", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ptrForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpWork2) Then
                            AtualizaFeriasDoisPeriodos = False
                            GoTo saidaAtualizaFeriasVIPeriodos
                        Else
                            AtualizaFeriasDoisPeriodos = processaInTipoPeriodo(snpWork2, locTipoPeriodoAnt, locDtPagamentoAnt, locDtFimConcessaoAnt)
                            GoTo saidaAtualizaFeriasVIPeriodos
                        End If
                    End If
                End If
            End If

            snpWork.Close()
            ' Advances the cursor by one calendar month; it stays on day 01.
            locMesAnoFaltante01 = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, locMesAnoFaltante01)
        Loop

saidaAtualizaFeriasVIPeriodos: '===================================================================
        Exit Function
    End Function

    ''' <summary>
    ''' Marks the rows in order through a small state string. The state starts as the first row's
    ''' stored inTipoPeriodo plus "1". Example with three rows and a stored F: F1 gives F, then A,
    ''' then Z, and the Z row is not written. Returns False at the first failed update and True
    ''' otherwise; the ByRef arguments carry the state back to the caller.
    ''' </summary>
    Private Function processaInTipoPeriodo(ByVal snpWork As VBLibrary.DAORecordset, ByRef locTipoPeriodoAnt As String, ByRef locDtPagamentoAnt As String, ByRef locDtFimAnt As String) As Boolean
        Dim lngAux As Integer

        ' Read before the loop, so the state comes from the first row even when that row is
        ' stepped over below. An empty stored value gives "1", whose length of 1 leads straight to
        ' Z.
        locTipoPeriodoAnt = snpWork("inTipoPeriodo").Value & "1"

        Do While Not snpWork.EOF
            '===>> Marca o Indicador de tipo de período, com F ou A, conforme a ordem dos períodos selecionados.
            lngAux = 0
            ' With more than three rows, a row at AbsolutePosition 0 is stepped over without being
            ' marked. The test repeats on every pass, but it can match only at that position.
            If snpWork.RecordCount > 3 AndAlso snpWork.AbsolutePosition = lngAux Then
                snpWork.MoveNext()
            End If

            '===>> Novo objetivo da Rotina, não marcar um periodo de férias com ano corrente da data de pagamento, e ano da data Inicio com o ano seguinte ao da data de pagamento
            If VB6.IsDate6(locDtPagamentoAnt) Then
                If VB6.Format6(locDtPagamentoAnt, "mm/yyyy", 0, 0) = VB6.Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0) And VB6.Format6(snpWork("dtInicioConcessao").Value, "yyyy/mm", 0, 0) > VB6.Format6(snpWork("DtPagamento").Value, "yyyy/mm", 0, 0) And VB6.Format6(locDtFimAnt, "mm/yyyy", 0, 0) = VB6.Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0) Then
                    locTipoPeriodoAnt = ""
                End If
            End If
            ' Remembers this row's payment and end dates only when its whole concession and its
            ' payment fall in one month; later rows are compared with these.
            If VB6.IsDate6(snpWork("DtPagamento").Value) And VB6.Format6(snpWork("dtInicioConcessao").Value, "mm/yyyy", 0, 0) = VB6.Format6(snpWork("DtFimConcessao").Value, "mm/yyyy", 0, 0) Then
                If VB6.Format6(snpWork("DtFimConcessao").Value, "mm/yyyy", 0, 0) = VB6.Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0) Then
                    locDtPagamentoAnt = snpWork("DtPagamento").Value
                    locDtFimAnt = snpWork("DtFimConcessao").Value
                End If
            End If


            ' State steps: empty gives F, F gives A, a two-character value gives its first
            ' character, and anything else gives Z.
            If locTipoPeriodoAnt = "" Then
                locTipoPeriodoAnt = "F"
            Else
                If locTipoPeriodoAnt = "F" Then
                    locTipoPeriodoAnt = "A"
                Else
                    If VB6.Len6(locTipoPeriodoAnt) = 2 Then
                        locTipoPeriodoAnt = Mid(locTipoPeriodoAnt, 1, 1)
                    Else
                        locTipoPeriodoAnt = "Z"
                    End If
                End If
            End If

            '==> Atualiza o indicador de Período das férias para 'A' ou 'F'.
            If locTipoPeriodoAnt = "F" Or locTipoPeriodoAnt = "A" Then
                locSQL = "UPDATE PeriodoConcessao SET"
                locSQL = locSQL & " inTipoPeriodo = """ & locTipoPeriodoAnt & """"
                locSQL = locSQL & (" WHERE cdMatricula = " & snpWork("cdMatricula").Value)
                locSQL = locSQL & (" AND sqContrato = " & snpWork("sqContrato").Value)
                locSQL = locSQL & (" AND nrPeriodo = " & snpWork("NrPeriodo").Value)
                locSQL = locSQL & " AND dtInicioPeriodo = #" & VB6.Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                locSQL = locSQL & " AND dtInicioConcessao = #" & VB6.Format6(snpWork("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ptrUpdatable, SULibrary.modSUSQL.glbPlataforma) Then
                    processaInTipoPeriodo = False
                    Exit Function
                End If
            End If

            snpWork.MoveNext()
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Locks the receipt form for a retroactive programming and flags it as fully disabled through
    ''' locTudoDesabilitado. It clears and disables the payment, proportional, 13th, process and
    ''' salary-month checks, and forces the transit option to optTransitaVerbasPgto.
    ''' chkinPagarComoAdto is disabled without changing its value.
    ''' </summary>
    Private Sub DesabilitaCamposProgramacaoRetroativa()
        With Me.glfClrReciboConcessao
            .locTudoDesabilitado.Caption = "1"
            .chkInPgtoFerias.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgtoFerias.Enabled = False
            .chkinFeriasProporcional.Value = System.Windows.Forms.CheckState.Unchecked
            .chkinFeriasProporcional.Enabled = False
            .chkinMediaProporcional.Value = System.Windows.Forms.CheckState.Unchecked
            .chkinMediaProporcional.Enabled = False

            .optTransitaVerbasPgto.Value = True
            .optTransitaVerbasInicio.Value = False
            .optTransitaVerbasPgto.Enabled = False
            .optTransitaVerbasInicio.Enabled = False

            .chkInPgto13Salario.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgto13Salario.Enabled = False
            .chkInVerbasProcesso20.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInVerbasProcesso20.Enabled = False
            .chkInVerbasProcesso38.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInVerbasProcesso38.Enabled = False
            .txtVlPerc13Salario.Enabled = False

            .chkInPgtoSalarioMesFerias.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgtoSalarioMesFerias.Enabled = False

            .chkinPagarComoAdto.Enabled = False
        End With
        ' trgDataFerias.RowIndex is used directly as the GlbProgramacaoFerias index, so the grid's
        ' current row must have a matching entry.
        GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InTransicaoVerbas = "P"
        GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InTipoConcessao.Value = "A"
    End Sub

    ''' <summary>
    ''' Acts only when the selected programming has a DtPgtoFolha. With an empty one, the form and
    ''' the entry are left untouched, including the locTudoDesabilitado flag.
    ''' </summary>
    Private Sub DesabilitaCamposProgramacaoAntecipada()
        With Me.glfClrReciboConcessao
            If Not GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).DtPgtoFolha = "" Then
                .locTudoDesabilitado.Caption = "1"
                .chkInFechaPeriodo.Value = System.Windows.Forms.CheckState.Unchecked
                .chkInFechaPeriodo.Enabled = False
                .chkinPagarComoAdto.Enabled = False

                ' Payroll payment is forced on and locked, and the analytic advance is cleared;
                ' the entry then becomes InTipoConcessao I.
                .chkInPagtoFolha.Value = System.Windows.Forms.CheckState.Checked
                .chkInPagtoFolha.Enabled = False
                .chkinPagaAdtoAnalitico.Enabled = False
                .chkinPagaAdtoAnalitico.Value = System.Windows.Forms.CheckState.Unchecked

                .chkInPgtoFerias.Value = System.Windows.Forms.CheckState.Unchecked
                .chkInPgtoFerias.Enabled = False
                .chkinFeriasProporcional.Value = System.Windows.Forms.CheckState.Unchecked
                .chkinFeriasProporcional.Enabled = False
                .chkinMediaProporcional.Value = System.Windows.Forms.CheckState.Unchecked
                .chkinMediaProporcional.Enabled = False

                GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InTipoConcessao.Value = "I"

                ' chkInFechaPeriodo was cleared above. Here it is set again from
                ' InSituacaoConcessao, checked only for F, while staying disabled.
                If GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InSituacaoConcessao.Value = "F" Then
                    Me.glfClrReciboConcessao.chkInFechaPeriodo.Value = System.Windows.Forms.CheckState.Checked
                Else
                    Me.glfClrReciboConcessao.chkInFechaPeriodo.Value = System.Windows.Forms.CheckState.Unchecked
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' For payment after the start, forces payroll payment both on the form and in the entry, where
    ''' InPagtoFolha becomes S and DtPagamento empty. It zeroes the abono (NrDiasAbonoConcedidas and
    ''' txtVlPercTercoAbono) and disables the same group of checks as the retroactive case.
    ''' </summary>
    Private Sub DesabilitaCamposProgramacaoPagtoAposInicio()
        With Me.glfClrReciboConcessao
            .locTudoDesabilitado.Caption = "1"

            .chkInPagtoFolha.Value = System.Windows.Forms.CheckState.Checked
            .chkInPagtoFolha.Enabled = False
            GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InPagtoFolha = "S"
            GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).DtPagamento = ""

            ' chkinPagarComoAdto is unchecked here, but its Enabled state is not changed.
            .chkinPagarComoAdto.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInFechaPeriodo.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInFechaPeriodo.Enabled = False
            .chkInPgtoFerias.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgtoFerias.Enabled = False
            .chkInPgtoAbono.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgtoAbono.Enabled = False
            GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0
            .txtVlPercTercoAbono.Enabled = False
            .txtVlPercTercoAbono.Text = "0"

            .chkinFeriasProporcional.Value = System.Windows.Forms.CheckState.Unchecked
            .chkinFeriasProporcional.Enabled = False
            .chkinMediaProporcional.Value = System.Windows.Forms.CheckState.Unchecked
            .chkinMediaProporcional.Enabled = False

            .optTransitaVerbasPgto.Value = True
            .optTransitaVerbasInicio.Value = False
            .optTransitaVerbasPgto.Enabled = False
            .optTransitaVerbasInicio.Enabled = False

            .chkInPgto13Salario.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgto13Salario.Enabled = False
            .chkInVerbasProcesso20.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInVerbasProcesso20.Enabled = False
            .chkInVerbasProcesso38.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInVerbasProcesso38.Enabled = False
            .txtVlPerc13Salario.Enabled = False

            .chkInPgtoSalarioMesFerias.Value = System.Windows.Forms.CheckState.Unchecked
            .chkInPgtoSalarioMesFerias.Enabled = False
        End With
        ' Same transit marker P as the retroactive case, but InTipoConcessao becomes F instead of
        ' A.
        GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InTransicaoVerbas = "P"
        GlbProgramacaoFerias(Me.trgDataFerias.RowIndex).InTipoConcessao.Value = "F"
    End Sub

#End Region

End Class
