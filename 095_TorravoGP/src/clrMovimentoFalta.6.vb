' Loads one employee contract's absence movements into the trgMovimento grid and handles the
' grid's events. ReabreArquivo reads the employee's branch and work schedule, resolves a holiday
' sequence and the assessment period, and copies MovimentoFrequencia rows into LocMovimento, with
' a snapshot in ArrayAnterior. The grid handlers then index LocMovimento by grid row: fetch
' supplies cell text, FetchAttributes highlights locked rows, and Click, KeyPress and RowDelete
' steer the cursor or refuse edits on rows whose Status is "Sim". The glf fields, LocMovimento and
' glbItemSelect are shared state between these methods.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports GPForms

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Imports SUControls

Imports VBLibrary
Imports SULibrary

Imports GPDominio.clrMovimentoFrequencia
Imports GPDominio.clrAusencia
Imports GPDominio.clrCalculoFinanceiroEventoFixo

Imports GP.Comum
Imports GPCusLib
Partial Public Class clrMovimentoFalta
    Inherits SULibrary.SUControlador

    '-> RecordSets

    Private Sub ReabreArquivo()

        ' Button states are recomputed on every reload, and RowDelete reads the Exclui state, so
        ' deletion follows this permission.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        ' These are reset before the lookups so that a missing employee row leaves zeros rather
        ' than values from the previous contract.
        glfCdFilial = 0
        glfCdEscalaTrabalho = 0
        glfNrSequenciaIndicador = "0"

        Dim Index As Short
        Dim SQL As String

        ' Val then CLng normalizes the text to a plain integer before it is joined into the SQL,
        ' e.g. "00123" becomes "123" and non-numeric text becomes "0".
        Dim strMatricula As String = CStr(CLng(Val(glfCdMatricula)))
        Dim strContrato As String = CStr(CLng(Val(mskSqContrato.Text)))

        SQL = "Select * from Funcionario"
        SQL = SQL & " where cdMatricula =" & strMatricula
        SQL = SQL & "   and sqContrato =" & strContrato

        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) = True Then

            ' With no matching employee, branch and schedule stay 0 and the rest of the load still
            ' runs with schedule 0.
            If Not sncFuncionario.EOF Then
                glfCdFilial = sncFuncionario("cdFilial").Value
                glfCdEscalaTrabalho = sncFuncionario("cdEscalaTrabalho").Value
            End If
            sncFuncionario.Close()

            Call BuscaIndicadorEscala(glfCdEscalaTrabalho)

            ' The result is parsed below as "sequence@flag".
            glfNrSequenciaIndicador = BuscaInstalacaoFeriado(glfCdMatricula, mskSqContrato.Text, CStr(glfCdFilial))

            ' The text after "@" is a flag, and "0" clears the branch: "3@0" leaves branch 0,
            ' while "3@1" keeps it.
            If Mid(glfNrSequenciaIndicador, InStr(glfNrSequenciaIndicador, "@") + 1) = "0" Then
                glfCdFilial = 0
            End If

            ' Keeps only the numeric part before "@", e.g. "12@1" gives 12.
            glfNrSequenciaIndicador = Val(Mid(glfNrSequenciaIndicador, 1, InStr(glfNrSequenciaIndicador, "@") - 1))

            glbItemSelect = modComum.PeriodoApuracaoFaltas(glfCdEscalaTrabalho)

            ' The start date comes from supRetiraRetorno. The end date comes from glbItemSelect as
            ' set by PeriodoApuracaoFaltas.
            glfDataInicioApuracao = supRetiraRetorno()
            glfDataFimApuracao = CStr(glbItemSelect)

            If Not VB6Methods.IsDate6(glfDataInicioApuracao) Then
                glfDataInicioApuracao = glbDtRef
            End If

            ' Adds one month to glbDtRef and then subtracts one day, so a first-of-month reference
            ' yields the last day of that same month.
            If Not VB6Methods.IsDate6(glfDataFimApuracao) Then
                glfDataFimApuracao = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0)
            End If

            mskSqContrato.Description = "Período de Apuração: " & glfDataInicioApuracao & " - " & glfDataFimApuracao

            ' The arrays are emptied first, so an early exit below leaves no rows from a previous
            ' contract.
            ReDim LocMovimento(0)
            ReDim ArrayAnterior(0)

            SQL = "Select * from MovimentoFrequencia where cdMatricula = " & strMatricula & " and SqContrato = " & strContrato
            ' Unless expired absences are requested, movements that ended before the period start
            ' are dropped. A null DtFim is treated as far in the future, so open-ended absences
            ' stay.
            If chkAfastVencidos.Value = False Then
                SQL = SQL & " AND COALESCE(DtFim,'31/12/2999') >= #" & VB6Methods.Format6(glfDataInicioApuracao, "mm/dd/yyyy", 0, 0) & "#"
            End If

            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfMovimento) = True Then
                ' When the filter finds nothing, the single most recent movement by start date is
                ' loaded instead.
                If snfMovimento.EOF Then
                    snfMovimento.Close()

                    SQL = "Select top 1 * from MovimentoFrequencia "
                    SQL = SQL & " where cdMatricula = " & strMatricula
                    SQL = SQL & " and SqContrato = " & strContrato
                    SQL = SQL & " order by dtInicio Desc"

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfMovimento) Then
                        Exit Sub
                    End If
                End If

                ' Records whichever of the two queries produced the rows.
                glfSqlFaltas = SQL


                If Not snfMovimento.EOF Then
                    ' Moving to the end and back forces RecordCount to reflect all rows before the
                    ' arrays are sized.
                    snfMovimento.MoveLast(0)
                    snfMovimento.MoveFirst()

                    ' Slot 0 is left unused, so array index equals the grid's row number as used
                    ' by fetch and the event handlers.
                    ReDim LocMovimento(0 To snfMovimento.RecordCount)
                    ReDim ArrayAnterior(0 To snfMovimento.RecordCount)

                    For Index = 1 To snfMovimento.RecordCount
                        LocMovimento(Index).cdMatricula = snfMovimento("cdMatricula").Value
                        LocMovimento(Index).sqContrato = snfMovimento("sqContrato").Value
                        LocMovimento(Index).CdAusencia = snfMovimento("CdAusencia").Value
                        LocMovimento(Index).dsAusencia = ProcuraAusencia(snfMovimento("CdAusencia").Value)
                        LocMovimento(Index).dtInicio = VB6Methods.Format6(snfMovimento("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                        LocMovimento(Index).dtFim = VB6Methods.Format6(snfMovimento("dtFim").Value, "dd/mm/yyyy", 0, 0)
                        LocMovimento(Index).INSITUACAO = snfMovimento("INSITUACAO").Value
                        LocMovimento(Index).nrDias = VB6Methods.Format6(snfMovimento("nrDias").Value, "0", 0, 0)
                        LocMovimento(Index).nrHorasDiurnas = VB6Methods.Format6(snfMovimento("nrHorasDiurnas").Value, "0.00", 0, 0)
                        LocMovimento(Index).nrHorasNoturnas = VB6Methods.Format6(snfMovimento("nrHorasNoturnas").Value, "0.00", 0, 0)
                        LocMovimento(Index).nrHorasExcedeDiurnas = VB6Methods.Format6(snfMovimento("nrHorasExcedeDiurnas").Value, "0.00", 0, 0)
                        LocMovimento(Index).nrHorasExcedeNoturnas = VB6Methods.Format6(snfMovimento("nrHorasExcedeNoturnas").Value, "0.00", 0, 0)
                        LocMovimento(Index).DsObservacoes = snfMovimento("DsObservacoes").Value

                        ' "Sim" marks a row as locked. That happens only when its dates fall in
                        ' the assessment period and the closed-calculation check for glbDtRef
                        ' passes.
                        LocMovimento(Index).Status = "Não"

                        If PeriodoApuracao(LocMovimento(Index).dtInicio, LocMovimento(Index).dtFim, glfDataInicioApuracao, glfDataFimApuracao) Then
                            If VerificaCalculoFechadoData(0, glbDtRef, 0, 9) Then
                                LocMovimento(Index).Status = "Sim"
                            End If

                        End If

                        ' Keeps the loaded start date apart from dtInicio, which the calendar
                        ' button can overwrite.
                        LocMovimento(Index).dtInicioExclui = VB6Methods.Format6(snfMovimento("dtInicio").Value, "dd/mm/yyyy", 0, 0)

                        ' Armazena as informações para tratar a replica
                        ArrayAnterior(Index).CdAusencia = LocMovimento(Index).CdAusencia
                        ArrayAnterior(Index).dsAusencia = LocMovimento(Index).dsAusencia
                        ArrayAnterior(Index).dtInicio = LocMovimento(Index).dtInicio
                        ArrayAnterior(Index).dtFim = LocMovimento(Index).dtFim
                        ArrayAnterior(Index).INSITUACAO = LocMovimento(Index).INSITUACAO
                        ' nrDias is held as a number here but as formatted text in LocMovimento.
                        ArrayAnterior(Index).nrDias = Val(LocMovimento(Index).nrDias)
                        ArrayAnterior(Index).nrHorasDiurnas = LocMovimento(Index).nrHorasDiurnas
                        ArrayAnterior(Index).nrHorasNoturnas = LocMovimento(Index).nrHorasNoturnas
                        ArrayAnterior(Index).nrHorasExcedeDiurnas = LocMovimento(Index).nrHorasExcedeDiurnas
                        ArrayAnterior(Index).nrHorasExcedeNoturnas = LocMovimento(Index).nrHorasExcedeNoturnas
                        ArrayAnterior(Index).DsObservacoes = LocMovimento(Index).DsObservacoes

                        snfMovimento.MoveNext()
                    Next Index

                    ' Because slot 0 is unused, the upper bound equals the number of loaded
                    ' movements.
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
                    trgMovimento.Refresh(0)

                End If

                snfMovimento.Close()

                ' Called even when no movement was loaded. The grid row count is then re-read from
                ' the array bound.
                IncluiNovaLinha()

                trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)

                ' Cursor positioning is skipped when the array holds only the unused slot 0.
                If VB6ArrayMethods.UBound6(LocMovimento, 1) > 0 Then
                    supTGPosicionaUltimaLinha(trgMovimento)
                End If

                ' After a successful load the checkbox is locked, so the filter used for this load
                ' cannot be changed.
                chkAfastVencidos.Enabled = False

            End If

        End If

    End Sub


    ''' <summary>
    ''' Redirects the cursor so cells are filled in order. A row without an absence code is held at
    ''' column 1, and column 2 bounces back to 1. Columns 6 to 10 first require a situation (column
    ''' 3) and a start date (column 4), and situation "D" confines them to column 6.
    ''' </summary>
    Public Sub trgMovimento_Click()

        Try

            If LocMovimento(trgMovimento.RowIndex).CdAusencia = "" Then
                trgMovimento.ColumnIndex = 1
                Exit Sub
            End If

            Select Case trgMovimento.ColumnIndex
                Case 2
                    trgMovimento.ColumnIndex = 1
                Case 6 To 10
                    If LocMovimento(trgMovimento.RowIndex).INSITUACAO = "" Then
                        trgMovimento.ColumnIndex = 3
                        Exit Sub
                    End If

                    If LocMovimento(trgMovimento.RowIndex).dtInicio = "" Then

                        trgMovimento.ColumnIndex = 4
                        Exit Sub
                    End If

                    If LocMovimento(trgMovimento.RowIndex).INSITUACAO = "D" Then
                        trgMovimento.ColumnIndex = 6
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Handles cell buttons: column 1 opens the absence lookup, and column 4 opens a calendar, then
    ''' recomputes the end date.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()

        Try

            glbItemSelect = ""

            Select Case trgMovimento.ColumnIndex
                Case 1
                    '-> Altera o cursor do mouse
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    '-> Exibe a janela para pesquisa de tabelas
                    ConsultaTabela("Ausencia", "")

                    If glbItemSelect <> "" Then
                        supTGItemSelect(trgMovimento)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

                    '-> Volta para o cursor padrão
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    trgMovimento.ColumnIndex = 1
                    trgMovimento.Refresh(0)

                Case 4
                    '-> Abre o calendário
                    If VB6Methods.IsDate6(LocMovimento(trgMovimento.RowIndex).dtInicio) Then

                        glbdtCalendario = VB6Methods.Format6(LocMovimento(trgMovimento.RowIndex).dtInicio, "dd/mm/yyyy", 0, 0)
                    Else
                        ' Without a valid start date, the calendar is seeded with day 1 built from
                        ' glbDtRef.
                        glbdtCalendario = VB6Methods.Format6("01/" & glbDtRef, "dd/mm/yyyy", 0, 0)
                    End If

                    ' The calendar opens only on desktop, placed near the cell by fixed offsets.
                    ' Elsewhere glbdtCalendario keeps its preset value, and that value is written
                    ' to the row below.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = Me.Form.Top + CObj(trgMovimento).CellRectTop - 520
                        glbLeftCalendario = Me.Form.Left + CObj(trgMovimento).CellRectLeft + 1450
                        CType(frmCalendario, frmBase).Show(1, Nothing)
                    End If

                    If VB6Methods.IsDate6(glbdtCalendario) Then

                        LocMovimento(trgMovimento.RowIndex).dtInicio = CStr(glbdtCalendario)
                        trgMovimento.Refresh(trgMovimento.RowIndex)

                        ' The end date is derived from the new start, the row's current day count,
                        ' the branch, the schedule and the holiday sequence.
                        LocMovimento(trgMovimento.RowIndex).dtFim = BuscaDataFimFalta(LocMovimento(trgMovimento.RowIndex).dtInicio, LocMovimento(trgMovimento.RowIndex).nrDias, CStr(glfCdFilial), CStr(glfCdEscalaTrabalho), glfNrSequenciaIndicador)

                    End If

            End Select

            ' Any selection still held in glbItemSelect is written into the current cell for
            ' columns other than 1, and focus moves on with TAB.
            If glbItemSelect <> "" Then
                Select Case trgMovimento.ColumnIndex
                    Case 1
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    Case Else
                        trgMovimento.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Maps grid columns 1 to 12 onto LocMovimento fields for the requested row. Column 6 passes
    ''' the day count through Val, and column 12 is always a single blank.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String)

        Try

            Select Case Col
                Case 1  '-> Cod. da ausencia
                    value = LocMovimento(Row).CdAusencia
                Case 2 '-> Desc. da Ausencia 
                    value = Trim(LocMovimento(Row).dsAusencia)
                Case 3
                    value = LocMovimento(Row).INSITUACAO
                Case 4 '-> Data inicio do movimento.
                    value = LocMovimento(Row).dtInicio
                Case 5 '-> Data Final do movimento.
                    value = LocMovimento(Row).dtFim
                Case 6
                    value = Val(LocMovimento(Row).nrDias)
                Case 7
                    value = LocMovimento(Row).nrHorasDiurnas
                Case 8
                    value = LocMovimento(Row).nrHorasNoturnas
                Case 9
                    value = LocMovimento(Row).nrHorasExcedeDiurnas
                Case 10
                    value = LocMovimento(Row).nrHorasExcedeNoturnas

                Case 11
                    value = LocMovimento(Row).Status
                Case 12
                    value = " "
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Rows whose column 11 reads "Sim" are painted black on yellow. ReferenceRow must be set first
    ''' so ColumnText reads the row being drawn, and any error skips to the end, leaving the default
    ''' colors.
    ''' </summary>
    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        On Error GoTo L0

        '-> Vai trabalhar com a linha Row
        trgMovimento.ReferenceRow = Row

        If "Sim" = trgMovimento.ColumnText(11) Then
            FgColor = vbBlack
            BgColor = RGB(255, 255, 128)
        End If

L0:
    End Sub


    ''' <summary>
    ''' A new row is added only when the current row has a positive day count or any positive hour
    ''' field.
    ''' </summary>
    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)

        Try

            If Val(LocMovimento(trgMovimento.RowIndex).nrDias) > 0 Or _
               Val(LocMovimento(trgMovimento.RowIndex).nrHorasDiurnas) > 0 Or _
               LocMovimento(trgMovimento.RowIndex).nrHorasNoturnas > 0 Or _
               LocMovimento(trgMovimento.RowIndex).nrHorasExcedeDiurnas > 0 Or _
               LocMovimento(trgMovimento.RowIndex).nrHorasExcedeNoturnas > 0 Then

                IncluiNovaLinha()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    '-> Exclui uma linha do grid
    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)

        Try

            ' Deletion is refused when the delete button is disabled or the row is locked.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            If Trim(LocMovimento(trgMovimento.RowIndex).Status) = "Sim" Then
                Exit Sub
            End If

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Zeroing KeyAscii discards every keystroke on a locked row.
    ''' </summary>
    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)

        Try

            If LocMovimento(trgMovimento.RowIndex).Status = "Sim" Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid contents are validated whenever focus leaves the grid.
    ''' </summary>
    Public Sub trgMovimento_Leave()

        Try

            supValidaCampo(trgMovimento)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
