' Runs the period-correspondence grid of the company transfer screen. It serves lookups for ten
' columns, displays cells and adds or removes rows. Each lookup fills the shared glb* globals
' (title, table, fields, headers, return field, SQL, connection) and then calls supConsultaTabela.
' Columns 1–5 query the current company database and columns 6–10 query the destination company
' database. Each of those two halves is a chain (date, transport company, line, period, lotação)
' in which a column needs the columns to its left to be filled. After any lookup the connection is
' reset to the current company, and a non-empty glbItemSelect is handed to the grid. Cell text
' comes from the glfPeriodoCorr rows, one campo field per column.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary
Imports GP.Comum.Funcoes

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    '-------- Variáveis de Form -----------

    '-------- Variáveis de Grid -----------

    Public Sub trgPeriodo_ButtonClick()
        ' Any exception here, including one raised inside the lookup or selection routines, is
        ' routed to supTrataErro instead of propagating to the grid.
        Try
            ' A zero glfCdEmpresa means no destination company has been chosen. This check guards
            ' every column, including 1–5, which query only the current company.
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Any ColumnIndex outside 1–10 matches no case and runs no lookup. It still reaches
            ' the connection reset and the glbItemSelect check below.
            Select Case trgPeriodo.ColumnIndex

                Case 1
                    ' Column 1 lists the distinct reference dates in LinhaPeriodo. The GROUP BY on
                    ' the single selected field acts as DISTINCT, and there is no precondition
                    ' beyond the destination company.
                    glbTituloConsulta = "Data"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[dtRefPeriodo]"
                    glbNomeColunas = "[Data]"
                    glbRetorno = "dtRefPeriodo"
                    glbSQL = "SELECT dtRefPeriodo"
                    glbSQL = glbSQL & " from LinhaPeriodo "
                    glbSQL = glbSQL & " group by dtRefPeriodo"
                    glbNomeDatabase = ""
                    ' Columns 1–5 run against the current company's ODBC connection, set here
                    ' before each lookup.
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 2
                    ' campo1 is the date cell of the current-company half. Every later column in
                    ' this half filters on it, so it must be a valid date first.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1) Then
                        supSMsgBox("Data deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Empresa Transporte"
                    glbNomeTabela = "LinhaPeriodo"
                    ' glbCampo lists the returned fields in brackets, and glbNomeColunas gives
                    ' their headers in the same order. glbRetorno names the field whose value
                    ' comes back as the selection.
                    glbCampo = "[cdEmpresaTransp][dsEmpresaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEmpresaTransp"
                    glbSQL = "SELECT LinhaPeriodo.cdEmpresaTransp, dsEmpresaTransp "
                    glbSQL = glbSQL & " from LinhaPeriodo, EmpresaTransporte"
                    ' The date is written as an Access-style #mm/dd/yyyy# literal, month first.
                    ' This comparison depends on that format, whatever display format campo1 is
                    ' typed in.
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    ' EmpresaTransporte is matched on both cdLotacao and cdEmpresaTransp. The
                    ' GROUP BY collapses the repeated company rows that several lines or lotações
                    ' on the same date would produce.
                    glbSQL = glbSQL & " and EmpresaTransporte.cdLotacao = LinhaPeriodo.cdLotacao"
                    glbSQL = glbSQL & " and EmpresaTransporte.cdEmpresaTransp = LinhaPeriodo.cdEmpresaTransp"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdEmpresaTransp, dsEmpresaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 3
                    ' VB's Or evaluates every operand, without short-circuiting. Val turns
                    ' non-numeric text into 0, so a cell holding "abc" is treated as missing,
                    ' while "12x" reads as 12.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2) = 0 Then
                        supSMsgBox("Data/Empresa Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Linha Transporte"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdLinhaTransp][dsLinhaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLinhaTransp"
                    glbSQL = "select LinhaPeriodo.cdLinhaTransp, dsLinhaTraNSp from LinhaPeriodo, LinhaTransporte"
                    glbSQL = glbSQL & " where dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    ' The code is concatenated as a number from Val. A campo2 of " 15 " therefore
                    ' yields "= 15" in the SQL text.
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2)
                    glbSQL = glbSQL & " and LinhaTransporte.cdEmpresaTransp = LinhaPeriodo.cdEmpresaTransp"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdLinhaTransp, dsLinhaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 4
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo3) = 0 Then
                        supSMsgBox("Data/Empresa/Linha Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    ' Column 4 narrows by date, transport company and line, and shows each
                    ' period's start and end dates beside its code.
                    glbTituloConsulta = "Período Transporte"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdPeriodoTransp][dtInicioPeriodo][dtFimPeriodo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdPeriodoTransp"
                    glbSQL = "select LinhaPeriodo.cdPeriodoTransp, dtInicioPeriodo, dtFimPeriodo from LinhaPeriodo, PeriodoTransporte"
                    ' The reference date filters both LinhaPeriodo and PeriodoTransporte, so only
                    ' periods recorded for that date are offered.
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdLinhaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo3)
                    glbSQL = glbSQL & " and PeriodoTransporte.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdPeriodoTransp, dtInicioPeriodo, dtFimPeriodo"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 5
                    ' The lotação lookup is the last link of the chain. It needs all four cells to
                    ' its left: date, transport company, line and period.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo3) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo4) = 0 Then
                        supSMsgBox("Data/Empresa/Linha/Período Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Lotação"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Lotação] [Nome]"
                    glbRetorno = "cdLotacao"
                    glbSQL = "select LinhaPeriodo.cdLotacao, nmLotacao from LinhaPeriodo, Lotacao"
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo2)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdLinhaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo3)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdPeriodoTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo4)
                    ' Lotações are restricted to the organogram in glbcdOrganogramaPrincipal. A
                    ' lotação outside it does not appear even if LinhaPeriodo references it.
                    glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " and Lotacao.cdLotacao = LinhaPeriodo.cdLotacao"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 6
                    ' Column 6 opens the destination half. It runs the same date query as column
                    ' 1, and its title carries the destination company code so the user can tell
                    ' which database is being browsed.
                    glbTituloConsulta = "Linha Período" & " (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[dtRefPeriodo]"
                    glbNomeColunas = "[Data]"
                    glbRetorno = "dtRefPeriodo"
                    glbSQL = "SELECT dtRefPeriodo"
                    glbSQL = glbSQL & " from LinhaPeriodo "
                    glbSQL = glbSQL & " group by dtRefPeriodo"
                    glbNomeDatabase = ""
                    ' Columns 6–10 switch the shared glbConnect to the destination company's ODBC
                    ' connection. This is why the connection is reset after the Select Case.
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 7
                    ' The destination half keeps its own chain in campo6–campo9, independent of
                    ' campo1–campo4. A row can therefore map a date, company, line and period in
                    ' the source to different ones in the destination.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6) Then
                        supSMsgBox("Data deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Empresa Transporte" & " (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdEmpresaTransp][dsEmpresaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEmpresaTransp"
                    glbSQL = "SELECT LinhaPeriodo.cdEmpresaTransp, dsEmpresaTransp "
                    glbSQL = glbSQL & " from LinhaPeriodo, EmpresaTransporte"
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and EmpresaTransporte.cdLotacao = LinhaPeriodo.cdLotacao"
                    glbSQL = glbSQL & " and EmpresaTransporte.cdEmpresaTransp = LinhaPeriodo.cdEmpresaTransp"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdEmpresaTransp, dsEmpresaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 8
                    ' This has the same rule as column 3, applied to the destination cells: campo6
                    ' must be a date and campo7 a non-zero code.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7) = 0 Then
                        supSMsgBox("Data/Empresa Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Linha Transporte" & " (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdLinhaTransp][dsLinhaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLinhaTransp"
                    glbSQL = "select LinhaPeriodo.cdLinhaTransp, dsLinhaTraNSp from LinhaPeriodo, LinhaTransporte"
                    glbSQL = glbSQL & " where dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7)
                    glbSQL = glbSQL & " and LinhaTransporte.cdEmpresaTransp = LinhaPeriodo.cdEmpresaTransp"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdLinhaTransp, dsLinhaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 9
                    ' This has the same rule as column 4: destination date, transport company and
                    ' line are all required before periods are listed.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo8) = 0 Then
                        supSMsgBox("Data/Empresa/Linha Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Período Transporte" & " (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdPeriodoTransp][dtInicioPeriodo][dtFimPeriodo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdPeriodoTransp"
                    glbSQL = "select LinhaPeriodo.cdPeriodoTransp, dtInicioPeriodo, dtFimPeriodo from LinhaPeriodo, PeriodoTransporte"
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdLinhaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo8)
                    glbSQL = glbSQL & " and PeriodoTransporte.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " group by LinhaPeriodo.cdPeriodoTransp, dtInicioPeriodo, dtFimPeriodo"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    Call supConsultaTabela("", Nothing)

                Case 10
                    ' This has the same rule as column 5: all four destination cells must be
                    ' filled. For example, a row with campo9 left blank is rejected here, because
                    ' Val of an empty string is 0.
                    If Not IsDate6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6) Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo8) = 0 Or Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo9) = 0 Then
                        supSMsgBox("Data/Empresa/Linha/Período Transporte deve ser Informada!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    glbTituloConsulta = "Lotação" & " (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaPeriodo"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Lotação] [Nome]"
                    glbRetorno = "cdLotacao"
                    glbSQL = "select LinhaPeriodo.cdLotacao, nmLotacao from LinhaPeriodo, Lotacao"
                    glbSQL = glbSQL & " where LinhaPeriodo.dtRefPeriodo = #" & Format6(glfPeriodoCorr(trgPeriodo.RowIndex).campo6, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and LinhaPeriodo.cdEmpresaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo7)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdLinhaTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo8)
                    glbSQL = glbSQL & " and LinhaPeriodo.cdPeriodoTransp = " & Val(glfPeriodoCorr(trgPeriodo.RowIndex).campo9)
                    ' The organogram filter uses the same glbcdOrganogramaPrincipal as column 5,
                    ' even though this query runs on the destination database.
                    glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " and Lotacao.cdLotacao = LinhaPeriodo.cdLotacao"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                    Call supConsultaTabela("", Nothing)

            End Select

            ' The connection is restored to the current company after every column, including
            ' validation exits that never reach here. Without this, glbConnect would stay pointed
            ' at the destination database after a column 6–10 lookup and affect later queries that
            ' rely on it.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' A non-empty glbItemSelect means the lookup returned a value. The grid is passed to
            ' supTGItemSelect, and TAB is sent without waiting so focus moves on. The value is
            ' then cleared with Null6 so a later click cannot reuse a stale selection.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgPeriodo)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            ' Err, the VB error object, is passed rather than ex, so supTrataErro sees the same
            ' error information as in the legacy handlers.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid raises Fetch for each cell it draws. Column N reads campoN of glfPeriodoCorr(Row),
    ''' trimmed, so the grid row index must be a valid index into glfPeriodoCorr. A column outside
    ''' 1–10 leaves Value as the grid passed it.
    ''' </summary>
    Public Sub trgPeriodo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPeriodo.Fetch
        Try

            Select Case Col

                Case 1
                    Value = Trim(glfPeriodoCorr(Row).campo1)
                Case 2
                    Value = Trim(glfPeriodoCorr(Row).campo2)
                Case 3
                    Value = Trim(glfPeriodoCorr(Row).campo3)
                Case 4
                    Value = Trim(glfPeriodoCorr(Row).campo4)
                Case 5
                    Value = Trim(glfPeriodoCorr(Row).campo5)
                Case 6
                    Value = Trim(glfPeriodoCorr(Row).campo6)
                Case 7
                    Value = Trim(glfPeriodoCorr(Row).campo7)
                Case 8
                    Value = Trim(glfPeriodoCorr(Row).campo8)
                Case 9
                    Value = Trim(glfPeriodoCorr(Row).campo9)
                Case 10
                    Value = Trim(glfPeriodoCorr(Row).campo10)

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPeriodo_Enter()
        Try
            ' On entering the grid, control is handed to the shared supTGGotFocus helper with this
            ' grid as its argument.
            Call supTGGotFocus(trgPeriodo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPeriodo_RowInsert(Row As Integer)
        Try
            ' The Row argument is ignored. IncluiNovaLinhaCorr decides where and how the new
            ' glfPeriodoCorr entry is added.
            Call IncluiNovaLinhaCorr()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPeriodo_RowDelete(Row As Integer)
        Try
            ' The Row argument is ignored here too. ExcluiLinhaCorr decides which glfPeriodoCorr
            ' entry is removed, so it and Fetch must agree on row positions.
            Call ExcluiLinhaCorr()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
