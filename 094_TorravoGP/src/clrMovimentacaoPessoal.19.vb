' Creates and drops the temporary tables this controller works with, and handles the events of
' three editable grids: trgCID, trgVerbas and trgVerbas1. Each grid keeps its rows in a 1-based
' array: locCID, LocVerbas or LocVerbas1. Its CellValidate handler checks a typed value and writes
' it into that array, and its Fetch handler reads the array back when the grid redraws. Each
' lookup button fills the shared glb* globals and calls supConsultaTabela, which returns the
' chosen value in glbItemSelect. Every query is built in the shared glbSQL string, so each step
' overwrites the previous statement.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its Value of 1 decides whether TabelaTempCria builds the table named by locNomeTabela4.
    ''' </summary>
    Public WithEvents chkAfastamento As SUControls.ISUCheckBox

    'Cria as tabelas temporárias utilizadas para manipulação dos dados
    Private Function TabelaTempCria() As Short

        TabelaTempCria = -1

        ' With this handler, an error raised inside a statement resumes at the following statement
        ' instead of leaving the function.
        On Error GoTo TabelaTempCriaErr

        'CRIA TABELA TEMPORÁRIA
        glbSQL = "CREATE TABLE " & locNomeTabela & " ("
        glbSQL = glbSQL & "cdMatricula LONG NOT NULL,"
        glbSQL = glbSQL & "sqContrato INT NOT NULL,"
        glbSQL = glbSQL & "DtAdmissao DATETIME,"
        glbSQL = glbSQL & "dtRescisao DATETIME,"
        glbSQL = glbSQL & "cdAdmissao LONG,"
        glbSQL = glbSQL & "cdDesligamento LONG,"
        glbSQL = glbSQL & "cdLocal LONG,"
        glbSQL = glbSQL & "cdVinculoEmpregaticio LONG,"
        glbSQL = glbSQL & "DsVinculoEmpregaticio VARCHAR (30), "
        glbSQL = glbSQL & "cdCargo LONG,"
        glbSQL = glbSQL & "nmFuncionario VARCHAR (" & 60 & "),"
        glbSQL = glbSQL & "cdLotacao VARCHAR(50))"

        ' A False result from supCreateRecordset leaves the function with -1 still set, and the
        ' remaining tables are not created.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        ' This table has twenty-one generic text columns. Most are 50 characters wide, and campo9,
        ' campo10, campo15, campo16 and campo17 are wider.
        glbSQL = "CREATE TABLE " & locNomeTabela2 & " ("
        glbSQL = glbSQL & "campo1 VARCHAR (50),"
        glbSQL = glbSQL & "campo2 VARCHAR (50),"
        glbSQL = glbSQL & "campo3 VARCHAR (50),"
        glbSQL = glbSQL & "campo4 VARCHAR (50),"
        glbSQL = glbSQL & "campo5 VARCHAR (50),"
        glbSQL = glbSQL & "campo6 VARCHAR (50),"
        glbSQL = glbSQL & "campo7 VARCHAR (50),"
        glbSQL = glbSQL & "campo8 VARCHAR (50),"
        glbSQL = glbSQL & "campo9 VARCHAR (100),"
        glbSQL = glbSQL & "campo10 VARCHAR (100),"
        glbSQL = glbSQL & "campo11 VARCHAR (50),"
        glbSQL = glbSQL & "campo12 VARCHAR (50),"
        glbSQL = glbSQL & "campo13 VARCHAR (50),"
        glbSQL = glbSQL & "campo14 VARCHAR (50),"
        glbSQL = glbSQL & "campo15 VARCHAR (100),"
        glbSQL = glbSQL & "campo16 VARCHAR (255),"
        glbSQL = glbSQL & "campo17 VARCHAR (100),"
        glbSQL = glbSQL & "campo18 VARCHAR (50),"
        glbSQL = glbSQL & "campo19 VARCHAR (50),"
        glbSQL = glbSQL & "campo20 VARCHAR (50),"
        glbSQL = glbSQL & "campo21 VARCHAR (50))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function

        If chkFaltas.Value = 1 Then
            glbSQL = "CREATE TABLE " & locNomeTabela3 & " ("
            glbSQL = glbSQL & "cdMatricula LONG NOT NULL,"
            glbSQL = glbSQL & "sqContrato INT NOT NULL,"
            glbSQL = glbSQL & "cdAusencia LONG,"
            glbSQL = glbSQL & "cdLotacao VARCHAR (50), "
            glbSQL = glbSQL & "dsAusencia VARCHAR (40), "
            glbSQL = glbSQL & "diasFalta LONG)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
        End If

        If chkAfastamento.Value = 1 Then
            glbSQL = "CREATE TABLE " & locNomeTabela4 & " ("
            glbSQL = glbSQL & "cdMatricula LONG NOT NULL,"
            glbSQL = glbSQL & "sqContrato INT NOT NULL,"
            glbSQL = glbSQL & "cdAfastamento LONG,"
            glbSQL = glbSQL & "cdLotacao VARCHAR (50), "
            glbSQL = glbSQL & "dsAfastamento VARCHAR (40), "
            glbSQL = glbSQL & "diasAfastamento LONG "
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
        End If

        ' This point is reached only after every enabled CREATE returned True.
        TabelaTempCria = 0

        Exit Function

TabelaTempCriaErr:
        Resume Next

    End Function

    'Destroi a tabela temporária utilizada para manipulação dos dados
    Private Sub TabelaTempDestroi()

        glbSQL = "Drop Table " & locNomeTabela

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "Drop Table " & locNomeTabela2

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        ' The third table is dropped only when chkFaltas still holds 1, which mirrors the
        ' condition under which TabelaTempCria created it.
        If chkFaltas.Value = 1 Then
            glbSQL = "Drop Table " & locNomeTabela3

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over the distinct, upper-cased CID codes already stored in
    ''' HistoricoAfastamento. Blank codes are excluded by the WHERE clause.
    ''' </summary>
    Public Sub trgCID_ButtonClick()

        On Error GoTo trgCID_ButtonClickErr

        glbTituloConsulta = "CID"
        glbNomeTabela = "HistoricoAfastamento"
        glbCampo = "cdCID"
        glbNomeColunas = "[Código]"
        glbRetorno = "cdCID"

        glbSQL = "SELECT DISTINCT UPPER(cdCID) as cdCID FROM HistoricoAfastamento "
        glbSQL = glbSQL & " WHERE cdCID <> '' "
        glbSQL = glbSQL & " ORDER BY cdCID"
        ' glbNomeDatabase is cleared and glbConnect is taken from the company ODBC database, so
        ' the lookup runs against that connection.
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        ' The lookup leaves glbItemSelect empty when nothing was chosen. After a choice, the value
        ' is placed in the grid, a Tab keystroke moves on from the cell, and glbItemSelect is
        ' reset to Null6 so the next lookup starts empty.
        If glbItemSelect <> "" Then
            supTGItemSelect(trgCID)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If


        Exit Sub

trgCID_ButtonClickErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgCID_RowDelete(ByVal Row As Integer)

        On Error GoTo trgCID_RowDeleteErr

        Call excluilinhaCID()

        Exit Sub

trgCID_RowDeleteErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' The grid pulls each cell from locCID by row. The grid has one data column, so Col is not
    ''' consulted.
    ''' </summary>
    Public Sub trgCID_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        On Error GoTo trgCID_FetchErr

        Value = Trim(locCID(Row).campo1)

        Exit Sub

trgCID_FetchErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgCID_RowInsert(ByVal Row As Integer)

        On Error GoTo trgCID_RowInsertErr

        Call IncluiNovaLinhaCID()

        Exit Sub

trgCID_RowInsertErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo accepts the grid state. A non-blank value must exist in
    ''' HistoricoAfastamento and must not already appear in a different row. Setting Cancel to True
    ''' keeps the edit open. A blank value skips both checks and is stored as is, which clears the
    ''' row's code.
    ''' </summary>
    Public Sub trgCID_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim i As Short

        On Error GoTo trgCID_CellValidateErr

        'Se não estiver validado...
        If Not supValidaCampo(trgCID) Then Exit Sub

        If Trim(Value) <> "" Then
            For i = 1 To VB6ArrayMethods.UBound6(locCID, 1)
                If Not funValidaCID(Value) Then
                    Call supSMsgBox("CID não cadastrado.", 64)
                    Cancel = True
                    Exit Sub
                End If

                ' The comparison uses Value passed through Format6 with the "0" format, while the
                ' i <> Row test lets a row keep its own existing value.
                If (locCID(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0)) And (i <> Row) Then
                    Call supSMsgBox("CID já informado.", 48)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If
            Next i
        End If

        ' The value is written to the array only after it passes validation. Refresh then redraws
        ' the grid from the array through trgCID_Fetch.
        locCID(Row).campo1 = Value

        trgCID.Refresh(0)

        Exit Sub

trgCID_CellValidateErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True when at least one HistoricoAfastamento row has exactly this cdCID. A failed
    ''' query or a raised error leaves the result False.
    ''' </summary>
    Private Function funValidaCID(ByVal parValue As String) As Boolean
        Dim tabSQL As DAORecordset

        On Error GoTo funValidaCIDErr

        funValidaCID = False

        ' Single quotes are doubled before the value goes into the literal. For example, A'1
        ' becomes 'A''1', so the quote cannot end the string early.
        glbSQL = "SELECT DISTINCT UPPER(cdCID) as cdCID FROM HistoricoAfastamento WHERE cdCID = '" & Replace(parValue, "'", "''") & "'"
        glbSQL = glbSQL & " ORDER BY cdCID"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, tabSQL) Then Exit Function

        If Not tabSQL.EOF Then funValidaCID = True

        tabSQL.Close()

        Exit Function

funValidaCIDErr:

        supTrataErro(Err, Nothing)

    End Function


    Public Sub trgVerbas_CellChange()

        On Error GoTo trgVerbas_CellChangeErr

        supTGCellChange(trgVerbas)

        Exit Sub

trgVerbas_CellChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' A click on column 2 is redirected to column 1, so the user always lands on the code column.
    ''' Column 2 is filled by trgVerbas_CellValidate.
    ''' </summary>
    Public Sub trgVerbas_Click()
        On Error GoTo trgVerbas_ClickErr

        If trgVerbas.ColumnIndex = 2 Then
            trgVerbas.ColumnIndex = 1
        End If

        Exit Sub

trgVerbas_ClickErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Lists only verbas that have at least one MovimentoFixo row whose DtInicioValidade falls
    ''' between LocDataInicio and LocDataFim. GROUP BY collapses repeated movements into one line
    ''' per verba.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()

        On Error GoTo trgVerbas_ButtonClickErr

        glbTituloConsulta = "Verbas Movimento Fixo"
        glbNomeTabela = "Verba"
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"

        glbSQL = "SELECT Verba.cdVerba as cdVerba,dsVerba FROM Verba,MovimentoFixo "
        glbSQL = glbSQL & " where Verba.cdVerba = MovimentoFixo.cdVerba"
        glbSQL = glbSQL & " and DtInicioValidade"
        ' Dates are formatted mm/dd/yyyy and wrapped in # delimiters, the Jet date-literal form.
        ' This keeps the query independent of the regional date order.
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " GROUP BY Verba.cdVerba,dsVerba"
        glbSQL = glbSQL & " ORDER BY Verba.cdVerba,dsVerba"

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            supTGItemSelect(trgVerbas)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

trgVerbas_ButtonClickErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_ColumnChange()

        On Error GoTo trgVerbas_ColumnChangeErr

        ' Nothing is redirected while LocVerbas has no rows above index 0. Otherwise, moving to
        ' column 3 is turned back to column 2.
        If VB6ArrayMethods.UBound6(LocVerbas, 1) = 0 Then Exit Sub

        If trgVerbas.ColumnIndex = 3 Then trgVerbas.ColumnIndex = 2

        Exit Sub

trgVerbas_ColumnChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Column 1 is the verba code, trimmed for display. Column 2 is the description stored by
    ''' CellValidate. Other column numbers leave Value unchanged.
    ''' </summary>
    Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        On Error GoTo trgVerbas_FetchErr

        Select Case Col
            Case 1 : Value = Trim(LocVerbas(Row).campo1)
            Case 2 : Value = LocVerbas(Row).campo2
        End Select

        Exit Sub

trgVerbas_FetchErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_Enter()

        On Error GoTo trgVerbas_EnterErr

        supTGGotFocus(trgVerbas)

        Exit Sub

trgVerbas_EnterErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)

        On Error GoTo trgVerbas_RowInsertErr

        Call IncluiNovaLinha()

        Exit Sub

trgVerbas_RowInsertErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)

        On Error GoTo trgVerbas_RowDeleteErr

        Call excluilinha()

        Exit Sub

trgVerbas_RowDeleteErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo trgVerbas_KeyPressErr

        supTGKeyPress(trgVerbas, KeyAscii)

        Exit Sub

trgVerbas_KeyPressErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' When supTGLostFocus reports 1, supVoltaCampo sends focus back to the grid so the pending
    ''' cell can be corrected.
    ''' </summary>
    Public Sub trgVerbas_Leave()

        On Error GoTo trgVerbas_LeaveErr

        If supTGLostFocus(trgVerbas) = 1 Then
            supVoltaCampo(trgVerbas)
        End If

        Exit Sub

trgVerbas_LeaveErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas_RowChange()

        On Error GoTo trgVerbas_RowChangeErr

        supTGRowChange(trgVerbas)

        Exit Sub

trgVerbas_RowChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Only column 1 is validated and stored. The description in campo2 is derived here from the
    ''' code and is never typed in.
    ''' </summary>
    Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim i As Short
        Dim vlCodigoVerba As String = ""

        On Error GoTo trgVerbas_CellValidateErr

        'Se não estiver validado...
        If Not supValidaCampo(trgVerbas) Then Exit Sub

        Select Case Col
            Case 1

                'VERIFICA SE VERBA FOI PREENCHIDA, CASO CONTRARIO LIMPA O NOME DA VERBA
                If Trim(Value) <> "" Then

                    ' CShort raises an error for non-numeric text or for values outside the Short
                    ' range. That error goes to supTrataErro, and the cell is not stored. A code
                    ' of 0 is accepted and clears the description.
                    If CShort(Value) <> 0 Then

                        ' A code already present in any other row is rejected before the database
                        ' lookup runs, so duplicates never reach
                        ' ProcuraVerbaMovimentoFixoVariável.
                        For i = 1 To VB6ArrayMethods.UBound6(LocVerbas, 1)
                            If (LocVerbas(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0)) And (i <> Row) Then
                                Call supSMsgBox("Verba já informada.", 48)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next i

                        ' An empty string from this lookup means the verba was not found. Any
                        ' other result is stored as the row's description in campo2.
                        vlCodigoVerba = ProcuraVerbaMovimentoFixoVariável(CShort(Value), 1)

                        If vlCodigoVerba = "" Then
                            Call supSMsgBox("Verba não cadastrada.", 48)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            LocVerbas(Row).campo2 = vlCodigoVerba
                        End If
                    Else
                        LocVerbas(Row).campo2 = ""
                    End If
                End If

                ' A blank value reaches this line without changing campo2, so the previous
                ' description stays in the row.
                LocVerbas(Row).campo1 = Value

        End Select

        trgVerbas.Refresh(0)

        Exit Sub

trgVerbas_CellValidateErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_CellChange()

        On Error GoTo trgVerbas1_CellChangeErr

        supTGCellChange(trgVerbas1)

        Exit Sub

trgVerbas1_CellChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' This is the same column redirect as trgVerbas_Click, applied to the grid for variable
    ''' movements.
    ''' </summary>
    Public Sub trgVerbas1_Click()
        On Error GoTo trgVerbas1_ClickErr

        If trgVerbas1.ColumnIndex = 2 Then
            trgVerbas1.ColumnIndex = 1
        End If


        Exit Sub

trgVerbas1_ClickErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Lists only verbas that have MovimentoVariavel rows with dtCompetencia inside the range typed
    ''' in mskDtDe and mskDtAte.
    ''' </summary>
    Public Sub trgVerbas1_ButtonClick()

        On Error GoTo trgVerbas1_ButtonClickErr

        glbTituloConsulta = "Verbas Movimento Variável"
        glbNomeTabela = "Verba"
        glbCampo = "cdVerba dsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"

        glbSQL = "SELECT Verba.cdVerba as cdVerba,dsVerba FROM Verba,MovimentoVariavel "
        glbSQL = glbSQL & " where Verba.cdVerba = MovimentoVariavel.cdVerba"
        glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        ' Rows where sqIntegracao is 8888 or 9999 and tpCalculo is 8 at the same time are left out
        ' of the list. Either condition alone does not exclude a row.
        glbSQL = glbSQL & " and not ((sqIntegracao = 8888 or sqIntegracao = 9999) and tpCalculo = 8)"
        glbSQL = glbSQL & " group by Verba.cdVerba,dsVerba"
        glbSQL = glbSQL & " ORDER BY Verba.cdVerba,dsVerba "

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            supTGItemSelect(trgVerbas1)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

trgVerbas1_ButtonClickErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_ColumnChange()

        On Error GoTo trgVerbas1_ColumnChangeErr

        ' As in trgVerbas_ColumnChange, nothing is redirected while LocVerbas1 is empty, and
        ' column 3 is otherwise turned back to column 2.
        If VB6ArrayMethods.UBound6(LocVerbas1, 1) = 0 Then Exit Sub

        If trgVerbas1.ColumnIndex = 3 Then trgVerbas1.ColumnIndex = 2

        Exit Sub

trgVerbas1_ColumnChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Fills cells from LocVerbas1 the same way trgVerbas_Fetch does: column 1 is the trimmed code
    ''' and column 2 is the stored description.
    ''' </summary>
    Public Sub trgVerbas1_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        On Error GoTo trgVerbas1_FetchErr

        Select Case Col
            Case 1 : Value = Trim(LocVerbas1(Row).campo1)
            Case 2 : Value = LocVerbas1(Row).campo2
        End Select


        Exit Sub

trgVerbas1_FetchErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_Enter()

        On Error GoTo trgVerbas1_EnterErr

        supTGGotFocus(trgVerbas1)

        Exit Sub

trgVerbas1_EnterErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_RowInsert(ByVal Row As Integer)

        On Error GoTo trgVerbas1_RowInsertErr

        Call IncluiNovaLinha1()

        Exit Sub

trgVerbas1_RowInsertErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_RowDelete(ByVal Row As Integer)

        On Error GoTo trgVerbas1_RowDeleteErr

        Call excluilinha1()

        Exit Sub

trgVerbas1_RowDeleteErr:

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgVerbas1_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo trgVerbas1_KeyPressErr

        supTGKeyPress(trgVerbas1, KeyAscii)

        Exit Sub

trgVerbas1_KeyPressErr:

        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' When supTGLostFocus reports 1, focus returns to trgVerbas1 so the pending cell can be
    ''' corrected before the user moves on.
    ''' </summary>
    Public Sub trgVerbas1_Leave()

        On Error GoTo trgVerbas1_LeaveErr

        If supTGLostFocus(trgVerbas1) = 1 Then
            supVoltaCampo(trgVerbas1)
        End If

        Exit Sub

trgVerbas1_LeaveErr:

        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Row changes go to the shared supTGRowChange helper, as for trgVerbas, so both verba grids
    ''' behave the same when moving between rows.
    ''' </summary>
    Public Sub trgVerbas1_RowChange()

        On Error GoTo trgVerbas1_RowChangeErr

        supTGRowChange(trgVerbas1)

        Exit Sub

trgVerbas1_RowChangeErr:

        supTrataErro(Err, Nothing)

    End Sub

End Class
