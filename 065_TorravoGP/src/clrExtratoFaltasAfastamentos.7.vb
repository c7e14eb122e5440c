' Shows, for one employee contract, the periods in which absences and leaves counted against
' length-of-service bands, vacation acquisition periods and 13th-salary periods, each in its own
' grid. When an employee selection completes, the handler enables printing, calls ReabreArquivo to
' rebuild all three grids, and moves to the first tab. ReabreArquivo fills the arrays
' LocMovimentoTempoServico, LocMovimentoFerias and LocMovimentoDecimo from queries keyed by the
' selected matricula, mskSqContrato and glbDtRef, and the grids read those arrays back cell by
' cell through their Fetch handlers. Limpa_form empties the grids and disables printing until the
' next selection. glbSQL, StatusLog and the counters are shared state that each query block
' overwrites in turn.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Resets the screen in one of two ways: with both key fields enabled it clears name, matricula
    ''' and contract and focuses the name; otherwise it only re-enables both fields and focuses
    ''' matricula, leaving their text in place.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            ' Lets pending UI messages run before the Enabled states below are read.
            DoEvents6()

            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)

            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)

            End If
            ' Printing stays off until SelecaoFuncionario_AposSelecao turns it back on after a new
            ' selection.
            sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            ' Setting Rows to 0 and refreshing stops the grid from fetching, so the previous
            ' employee's rows vanish even though the arrays themselves are not cleared here.
            Me.trgPeriodosTempoServico.Rows = 0
            Me.trgPeriodosTempoServico.Refresh(0)

            Me.trgPeriodosFerias.Rows = 0
            Me.trgPeriodosFerias.Refresh(0)

            Me.trgPeriodosDecimo.Rows = 0
            Me.trgPeriodosDecimo.Refresh(0)

            glbCdAtivo = 0

            ' Panels 1, 3 and 5 are hidden and 2, 4 and 6 shown; ReabreArquivo later enables 2, 4
            ' and 6 when its matching query returns rows.
            Picture1.Visible = False
            Picture2.Visible = True
            Picture3.Visible = False
            Picture4.Visible = True
            Picture5.Visible = False
            Picture6.Visible = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sums this year's 13th-salary advance from FichaFinanceira, trying calculation type 5 first
    ''' and falling back to type 9 only when type 5 has no rows; the result is 0.00 when a query
    ''' cannot be opened or nothing is found.
    ''' </summary>
    Private Function RetornaValorAdtoDecimoTerceiro(PcdMatricula, PsqContrato) As Double
        Dim Lntotal As Double
        Dim LrsAdt As VBLibrary.DAORecordset

        ' Adto 1ª Parcela ou total
        glbSQL = "SELECT * " &
                 "FROM FichaFinanceira"
        ' Val turns the parameters into numbers, so blank or non-numeric input filters on 0.
        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(PcdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & Val(PsqContrato)
        glbSQL = glbSQL & " AND tpCalculo = 5 "
        ' Covers the whole year of glbDtRef; for year Y the literals become #01/01/Y# and
        ' #12/31/Y#, with the end date formatted month-first.
        glbSQL = glbSQL & " AND dtCompetencia between #01/01/" & Year(glbDtRef) & "# and #" & Format6("31/12/" & Year(glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND cdverba in(Select cdVerbaDestino from VinculoEmpregaticioVerba where cdVerbaOrigem in(1136,1137)) "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, LrsAdt) Then
            RetornaValorAdtoDecimoTerceiro = "0.00"
            Exit Function
        End If

        ' The same recordset variable is reused, so the loop below sums whichever query produced
        ' the rows.
        If LrsAdt.RecordCount = 0 Then
            ' Verifica adto complementar
            glbSQL = "SELECT * " &
                     "FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE cdMatricula = " & Val(PcdMatricula)
            glbSQL = glbSQL & " AND sqContrato = " & Val(PsqContrato)
            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND dtCompetencia between #01/01/" & Year(glbDtRef) & "# and #" & Format6("31/12/" & Year(glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdverba in(Select cdVerbaDestino from VinculoEmpregaticioVerba where cdVerbaOrigem in(1136,1137)) "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, LrsAdt) Then
                RetornaValorAdtoDecimoTerceiro = "0.00"
                Exit Function
            End If
        End If

        ' Each row adds VlMensal except rows marked inRetificacao "D", which subtract it; rows of
        ' 500 and a D row of 100 give 400.
        While Not LrsAdt.EOF


            If LrsAdt!inRetificacao.Value = "D" Then
                Lntotal = Lntotal - LrsAdt!VlMensal.Value
            Else

                Lntotal = Lntotal + LrsAdt!VlMensal.Value
            End If

            LrsAdt.MoveNext()

        End While

        ' Checked again because the fallback query may also be empty, in which case the zero
        ' string is returned.
        If LrsAdt.RecordCount > 0 Then
            RetornaValorAdtoDecimoTerceiro = Format6(Lntotal, "#####,###.00", 0, 0)
        Else
            RetornaValorAdtoDecimoTerceiro = "0.00"
        End If


    End Function

    ''' <summary>
    ''' Rebuilds the three grids in sequence with the same pattern: reset the array to (0) and its
    ''' counter, run the query, resize the array to RecordCount so rows occupy indexes 1 to N, copy
    ''' the fields, then set grid Rows and jump to the last row. If a query cannot be opened the
    ''' method exits, so the blocks after it are not rebuilt.
    ''' </summary>
    Private Sub ReabreArquivo()

        Dim LrsRecordset As VBLibrary.DAORecordset
        Dim LaCdFaixa As Short
        Dim ContMovAtual As Short

        ReDim LocMovimentoTempoServico(0)
        LocContadorTempSer = 0


        ' StatusLog stays 0 for an empty result and becomes -1 once rows are found; each block
        ' resets it.
        StatusLog = 0

        glbSQL = "Select distinct HistoricoFaixaTempo.*, dsFaixa from HistoricoFaixaTempo,FaixaTempo"
        glbSQL = glbSQL & " where cdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " and sqContrato = " & Val(mskSqContrato.Text)

        glbSQL = glbSQL & " and FaixaTempo.cdFaixa = HistoricoFaixaTempo.cdFaixa"

        ' Only bands where absence or leave days suspended or counted in the period are listed.
        glbSQL = glbSQL & " and (HistoricoFaixaTempo.nrDiasFaltaAfastSuspende > 0 OR HistoricoFaixaTempo.nrDiasFaltaAfastPeriodo > 0)"
        glbSQL = glbSQL & " order by HistoricoFaixaTempo.cdFaixa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tpSomenteLeitura,
                          glbPlataforma, LrsRecordset) Then

            Exit Sub
        End If

        ' MoveLast then MoveFirst loads the whole recordset so RecordCount is complete before it
        ' sizes the array.
        If Not LrsRecordset.EOF Then

            LrsRecordset.MoveLast(0)
            LrsRecordset.MoveFirst()

            'Redimensiona o GRID
            ReDim LocMovimentoTempoServico(LrsRecordset.RecordCount)
            StatusLog = -1
            LocContadorTempSer = LrsRecordset.RecordCount
        End If

        'Popula o grid de movimento
        If LrsRecordset.RecordCount > 0 Then
            Picture2.Enabled = True
        End If

        ' campo1 starts as "0" for the row's check column; campo2 shows code and description
        ' together while campo5 keeps the band code alone.
        For ContMovAtual = 1 To LrsRecordset.RecordCount
            LocMovimentoTempoServico(ContMovAtual).campo1 = "0"
            LocMovimentoTempoServico(ContMovAtual).campo2 = LrsRecordset!cdFaixa.Value & "-" & LrsRecordset!dsFaixa.Value
            LocMovimentoTempoServico(ContMovAtual).campo5 = LrsRecordset!cdFaixa.Value
            LocMovimentoTempoServico(ContMovAtual).campo3 = LrsRecordset!dtInicioPeriodo.Value
            LocMovimentoTempoServico(ContMovAtual).campo4 = LrsRecordset!dtFimPeriodo.Value
            LaCdFaixa = LrsRecordset!cdFaixa.Value
            LrsRecordset.MoveNext()
        Next ContMovAtual

        ' The array runs 0 to N, so UBound equals the record count; three records give ReDim (3),
        ' UBound 3 and three grid rows.
        trgPeriodosTempoServico.Rows = UBound6(LocMovimentoTempoServico, 1)

        If UBound6(LocMovimentoTempoServico, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgPeriodosTempoServico)
        End If

        LrsRecordset.Close()

        ReDim LocMovimentoFerias(0)
        LocContadorFerias = 0

        StatusLog = 0


        ' Vacation periods come from two sets: periods that lost days and whose concession starts,
        ' is paid or goes to payroll on or after glbDtRef; and periods that lost days, still have
        ' a balance, and have no concession at all.
        glbSQL = " Select PeriodoAquisicao.DtInicioPeriodo,periodoaquisicao.DtFimPeriodo" &
                 " FROM PeriodoAquisicao" &
                 " INNER JOIN PeriodoConcessao   "
        glbSQL = glbSQL & " ON (PeriodoCOncessao.cdMatricula = PeriodoAquisicao.cdMatricula "
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato "
        glbSQL = glbSQL & " AND PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo "
        glbSQL = glbSQL & " AND PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo) "
        glbSQL = glbSQL & " Where PeriodoAquisicao.cdMatricula = " & Val(SelecaoFuncionario.Matricula)

        glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND (PeriodoAquisicao.NrDiasPerdeAfastamento   > 0 OR PeriodoAquisicao.NrDiasPerdeAusencia > 0) "
        glbSQL = glbSQL & " AND (PeriodoConcessao.DtInicioConcessao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR PeriodoConcessao.DtPagamento >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR PeriodoConcessao.DtPgtoFolha >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# )"
        ' UNION also removes periods that would appear in both sets.
        glbSQL = glbSQL & " UNION "
        glbSQL = glbSQL & " SELECT PeriodoAquisicao.DtInicioPeriodo,periodoaquisicao.DtFimPeriodo "
        glbSQL = glbSQL & " FROM PeriodoAquisicao "
        glbSQL = glbSQL & " Where PeriodoAquisicao.cdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND PeriodoAquisicao.NrDiasSaldoFeriasPeriodo > 0 "
        glbSQL = glbSQL & " AND (PeriodoAquisicao.NrDiasPerdeAfastamento   > 0 OR PeriodoAquisicao.NrDiasPerdeAusencia > 0) "
        ' The correlated subquery rejects any acquisition period that already has a matching
        ' concession for this employee and contract.
        glbSQL = glbSQL & " AND NOT EXISTS ( "
        glbSQL = glbSQL & " SELECT CdMatricula "
        glbSQL = glbSQL & " FROM PeriodoConcessao "
        glbSQL = glbSQL & " WHERE (PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula "
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato "
        glbSQL = glbSQL & " AND PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo "
        glbSQL = glbSQL & " AND PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo) "
        glbSQL = glbSQL & " AND PeriodoConcessao.cdMatricula  = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " ) "


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tpSomenteLeitura,
                          glbPlataforma, LrsRecordset) Then

            Exit Sub
        End If

        If Not LrsRecordset.EOF Then

            LrsRecordset.MoveLast(0)
            LrsRecordset.MoveFirst()

            'Redimensiona o GRID
            ReDim LocMovimentoFerias(LrsRecordset.RecordCount)
            StatusLog = -1
            LocContadorFerias = LrsRecordset.RecordCount
        End If


        'Popula o grid de movimento

        If LrsRecordset.RecordCount > 0 Then
            Picture4.Enabled = True
        End If

        For ContMovAtual = 1 To LrsRecordset.RecordCount


            LocMovimentoFerias(ContMovAtual).campo1 = "0"
            LocMovimentoFerias(ContMovAtual).campo2 = LrsRecordset!dtInicioPeriodo.Value
            LocMovimentoFerias(ContMovAtual).campo3 = LrsRecordset!dtFimPeriodo.Value
            LrsRecordset.MoveNext()
        Next ContMovAtual

        trgPeriodosFerias.Rows = UBound6(LocMovimentoFerias, 1)

        If UBound6(LocMovimentoFerias, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgPeriodosFerias)

        End If

        LrsRecordset.Close()

        ReDim LocMovimentoDecimo(0)
        LocContador13 = 0
        StatusLog = 0

        ' 13th-salary periods of the year of glbDtRef are listed when the employee has any absence
        ' row; the join matches only on matricula and contract, so DISTINCT folds the repeats into
        ' one row per period.
        glbSQL = "SELECT DISTINCT P.dtInicioPeriodo, P.dtFimPeriodo FROM Periodo13sAquisicao P"
        glbSQL = glbSQL & " INNER JOIN Periodo13SAquisicaoFaltaAfast h ON (p.CdMatricula = h.cdMatricula and "
        glbSQL = glbSQL & "                                                p.SqContrato = h.sqContrato) "
        glbSQL = glbSQL & " WHERE P.cdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " AND P.sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND P.NrAnoPeriodo = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC, tpSomenteLeitura,
                          glbPlataforma, LrsRecordset) Then

            Exit Sub
        End If

        If Not LrsRecordset.EOF Then

            LrsRecordset.MoveLast(0)
            LrsRecordset.MoveFirst()

            'Redimensiona o GRID
            ReDim LocMovimentoDecimo(LrsRecordset.RecordCount)
            StatusLog = -1
            LocContador13 = LrsRecordset.RecordCount
        End If

        'Popula o grid de movimento
        If LrsRecordset.RecordCount > 0 Then
            Picture6.Enabled = True
        End If

        For ContMovAtual = 1 To LrsRecordset.RecordCount


            LocMovimentoDecimo(ContMovAtual).campo1 = "0"
            LocMovimentoDecimo(ContMovAtual).campo2 = LrsRecordset!dtInicioPeriodo.Value
            LocMovimentoDecimo(ContMovAtual).campo3 = LrsRecordset!dtFimPeriodo.Value
            LrsRecordset.MoveNext()
        Next ContMovAtual

        trgPeriodosDecimo.Rows = UBound6(LocMovimentoDecimo, 1)

        If UBound6(LocMovimentoDecimo, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgPeriodosDecimo)

        End If

        LrsRecordset.Close()

    End Sub

    ''' <summary>
    ''' The grid calls this for each visible cell; columns 1 to 5 map to campo1 to campo5, and any
    ''' other column leaves Value as the grid passed it.
    ''' </summary>
    Public Sub trgPeriodosTempoServico_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPeriodosTempoServico.Fetch

        Try

            Select Case col

                Case 1
                    Value = LocMovimentoTempoServico(Row).campo1

                Case 2
                    Value = LocMovimentoTempoServico(Row).campo2

                Case 3
                    Value = LocMovimentoTempoServico(Row).campo3

                Case 4
                    Value = LocMovimentoTempoServico(Row).campo4
                Case 5
                    Value = LocMovimentoTempoServico(Row).campo5

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 1 is handled; after the toggle, campo1 is set to the grid's Value, so that value
    ''' is the one kept before the grid refreshes.
    ''' </summary>
    Sub trgPeriodosTempoServico_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPeriodosTempoServico.CellValidate
        Try
            ' When the grid's field validation fails, the row is left unchanged.
            If Not supValidaCampo(Me.trgPeriodosTempoServico) Then
                Exit Sub
            End If

            Select Case col

                Case 1

                    If LocMovimentoTempoServico(Row).campo1 = "0" Then
                        LocMovimentoTempoServico(Row).campo1 = "1"
                    Else
                        LocMovimentoTempoServico(Row).campo1 = "0"
                    End If

                    LocMovimentoTempoServico(Row).campo1 = Value
                    Call trgPeriodosTempoServico.Refresh(0)

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' ReabreArquivo must run before the tab change and focus so the grid already has its rows; the
    ''' last row is positioned again after focus moves to the grid.
    ''' </summary>
    Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True

        ReabreArquivo()
        TrocaTab(SSTab1, 0)
        supVoltaCampo(Me.trgPeriodosTempoServico)

        If UBound6(LocMovimentoTempoServico, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgPeriodosTempoServico)
        End If

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

    End Sub

    ''' <summary>
    ''' Blocks a tab change by setting Cancel whenever ValidaTab rejects the current tab.
    ''' </summary>
    Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If Not ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form to the base controller.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
