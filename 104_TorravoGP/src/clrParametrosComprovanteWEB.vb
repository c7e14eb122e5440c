' Controller for a two-tab screen over the base years found in WEB_Comprovante_Rendimentos. The
' first tab pairs each year with an S/N access flag kept in WEB_Comprovante_InternetLibera, and
' the second pairs each year with an S/N deletion mark. Each grid draws its cells through its
' Fetch handler from a module-level array filled by a loader routine, and its CellValidate handler
' writes edits back into that same array. Grava and Exclui then turn the array into SQL inside one
' transaction. Form_Load makes sure the flag table exists before the first load, and every tab
' switch reloads that tab's grid and swaps which buttons are shown.
Option Explicit On
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrParametrosComprovanteWEB
    Inherits SUControlador
    ''' <summary>
    ''' Rows of the access grid, counted from index 1 because the loader leaves slot 0 as an unused
    ''' placeholder. campo1 holds the base year and campo2 holds the flag: "S", "N", or "" when the
    ''' year has no row in the flag table.
    ''' </summary>
    Private glfMatrizCCIntranet() As typQualquer
    ''' <summary>
    ''' Rows of the deletion grid, laid out like glfMatrizCCIntranet. campo2 starts as "N" and
    ''' becomes "S" only through trgExclusao_CellValidate.
    ''' </summary>
    Private glfMatrizExclusao() As typQualquer
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgParamCCIntranet As ISUGrid
    Public WithEvents trgExclusao As ISUGrid
    Public WithEvents SSTabComprovante As ISUSSTab


    ''' <summary>
    ''' Rebuilds glfMatrizCCIntranet from the distinct years, runs one extra query per year to pick
    ''' up its stored access flag, then resizes and repositions the grid so Fetch repaints it from
    ''' the array.
    ''' </summary>
    Private Sub CarregaGridLiberacao()
        Dim dyaWork As DAORecordset
        Dim Resultado As Integer

        Try
            If Not supCreateRecordset("SELECT DISTINCT nrAnoBase " &
                                    "FROM WEB_Comprovante_Rendimentos " &
                                        "ORDER BY nrAnoBase", 0, glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                                        dyaWork) Then Exit Sub

            ' Saving is possible only when at least one base year exists.
            If dyaWork.EOF Then sbbButtonBar.Buttons.Item("Grava").Enabled = False Else sbbButtonBar.Buttons.Item("Grava").Enabled = True

            ' Resetting to a single slot drops any earlier contents and any unsaved edits, and it
            ' keeps slot 0 empty so grid row N maps to array index N. With years 2021 and 2022,
            ' they land at indexes 1 and 2, and UBound gives 2.
            ReDim glfMatrizCCIntranet(0)

            While Not (dyaWork.EOF)
                ReDim Preserve glfMatrizCCIntranet(VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1) + 1)
                glfMatrizCCIntranet(VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1)).campo1 = dyaWork!nrAnoBase.Value

                Resultado = supCreateRecordset("SELECT inAcesso " &
                                         "FROM WEB_Comprovante_InternetLibera " &
                                         "WHERE nrAnoBase = " & dyaWork!nrAnoBase.Value, 0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork)

                ' A year with no flag row gets a blank flag, and sbbButtonBar_Grava skips blank
                ' flags, so that year stays without a row after saving.
                If Not snpWork.EOF Then
                    glfMatrizCCIntranet(VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1)).campo2 = snpWork!inAcesso.Value
                Else
                    glfMatrizCCIntranet(VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1)).campo2 = ""
                End If
                dyaWork.MoveNext()
            End While

            ' The row count equals UBound, which is the number of years, because slot 0 is not
            ' shown.
            trgParamCCIntranet.Rows = VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1)
            ' The current row index is kept as text in Tag before the cursor is moved to row 1.
            ' Trim strips any padding around the converted number.
            trgParamCCIntranet.Tag = Trim(VB6Methods.Str6(trgParamCCIntranet.RowIndex))
            trgParamCCIntranet.RowIndex = 1
            trgParamCCIntranet.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgParamCCIntranet)
            trgParamCCIntranet.Refresh(0)
        Finally
            ' The guard matters because dyaWork can still be Nothing if supCreateRecordset
            ' reported failure and the routine exited early.
            If dyaWork IsNot Nothing Then
                dyaWork.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the deletion grid from the same year list as the access grid. No deletion state is
    ''' read from the database, so every year starts unmarked with "N".
    ''' </summary>
    Private Sub CarregaGridExclusao()
        Dim dyaWork As DAORecordset

        Try
            If Not supCreateRecordset("SELECT DISTINCT nrAnoBase " &
                                    "FROM WEB_Comprovante_Rendimentos " &
                                        "ORDER BY nrAnoBase", 0, glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                                        dyaWork) Then Exit Sub

            ' Deletion is offered only when at least one year exists.
            If dyaWork.EOF Then sbbButtonBar.Buttons.Item("Exclui").Enabled = False Else sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            ReDim glfMatrizExclusao(0)

            While Not (dyaWork.EOF)
                ReDim Preserve glfMatrizExclusao(VB6ArrayMethods.UBound6(glfMatrizExclusao, 1) + 1)
                glfMatrizExclusao(VB6ArrayMethods.UBound6(glfMatrizExclusao, 1)).campo1 = dyaWork!nrAnoBase.Value
                glfMatrizExclusao(VB6ArrayMethods.UBound6(glfMatrizExclusao, 1)).campo2 = "N"

                dyaWork.MoveNext()
            End While

            trgExclusao.Rows = VB6ArrayMethods.UBound6(glfMatrizExclusao, 1)
            trgExclusao.Tag = Trim(VB6Methods.Str6(trgExclusao.RowIndex))
            trgExclusao.RowIndex = 1
            trgExclusao.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgExclusao)
            trgExclusao.Refresh(0)
        Finally
            If dyaWork IsNot Nothing Then
                dyaWork.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disables Grava as the form is closing.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes from WEB_Comprovante_Rendimentos every year the user marked "S", all in one
    ''' transaction with a log entry per year. On success it reloads the deletion grid. The Finally
    ''' block puts the mouse pointer back on every exit path, including the early Exit Sub after a
    ''' refused authorization.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim Resultado As Integer
        Dim contador As Short

        Try

            ' Lets pending window messages be processed before the confirmation prompt appears.
            VB6Methods.DoEvents6()

            If Not supConfirmaExclusao() Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub


            Try
                Call supBeginTrans()

                ' Starting at 1 skips the placeholder slot. If the array holds only slot 0, as
                ' Form_Load leaves it, the loop does nothing and an empty transaction is
                ' committed.
                For contador = 1 To VB6ArrayMethods.UBound6(glfMatrizExclusao, 1)

                    If glfMatrizExclusao(contador).campo2 = "S" Then

                        Resultado = supCreateRecordset("DELETE * " &
                                "FROM WEB_Comprovante_Rendimentos " &
                                "WHERE nrAnoBase = " & Val(glfMatrizExclusao(contador).campo1),
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma)

                        ' If any single delete fails, the deletes already done for earlier marked
                        ' years in this pass are rolled back. The routine exits without reloading,
                        ' so the marks stay on screen.
                        If Not Resultado Then

                            Call supRollback()
                            Exit Sub

                        End If

                        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros Comprovante Rendimentos intranet Ano Base = " & Val(glfMatrizExclusao(contador).campo1))
                    End If

                Next

                ' The commit happens only after every marked year has been deleted and logged.
                Call supCommitTrans()

            Catch ex As Exception
                ' After rolling back, the error is rethrown so the outer handler reports it, and
                ' the reload and form clear are skipped.
                Call supRollback()
                Throw
            End Try

            ' The reload drops the deleted years from the grid and resets every remaining mark to
            ' "N".
            Call CarregaGridExclusao()
            Call supLimpaForm(MyBase.Form)
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole contents of WEB_Comprovante_InternetLibera. It deletes every row and then
    ''' inserts one row per year whose flag is not blank. With 2021 = S, 2022 blank and 2023 = N,
    ''' the table ends up holding (2021,'S') and (2023,'N'), and any flag row for a year not shown
    ''' in the grid is gone.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim Resultado As Integer
        Dim contador As Integer

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try
                Call supBeginTrans()

                ' If the delete-all fails, the transaction is rolled back before anything is
                ' inserted.
                If Not supCreateRecordset("DELETE * FROM WEB_Comprovante_InternetLibera ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                ' The loop starts at 1 to skip the placeholder slot. Each year appears only once,
                ' so the primary key on nrAnoBase is never hit twice within one save.
                For contador = 1 To VB6ArrayMethods.UBound6(glfMatrizCCIntranet, 1)
                    If Trim$(glfMatrizCCIntranet(contador).campo2) <> "" Then

                        Resultado = supCreateRecordset("INSERT " &
                                    "INTO WEB_Comprovante_InternetLibera " &
                                        "(nrAnoBase, inAcesso) " &
                                    "VALUES " &
                                        "(" & Val(glfMatrizCCIntranet(contador).campo1) & ", " &
                                        """" & supDuplicaAspas(glfMatrizCCIntranet(contador).campo2) & """)",
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma)

                        ' A failed insert rolls back the earlier delete-all as well, so the table
                        ' keeps its previous contents.
                        If Not Resultado Then
                            Call supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                ' A single log entry covers the whole save. It is written before the commit, so it
                ' belongs to the same transaction.
                Call supLogAtualizacao(sbbButtonBar.Menu, "INC Parâmetros Comprovante Rendimentos intranet ")
                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            Call supLimpaForm(MyBase.Form)
        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state: both action buttons disabled, the first tab
    ''' selected, and both grids cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Call TrocaTab(SSTabComprovante, 0)
            Call Limpa_form()
            Call supVoltaCampo(sbbButtonBar)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        Try

            ' KeyAscii is compared with the Escape key code, so pressing Esc closes the form.
            If KeyAscii = System.Windows.Forms.Keys.Escape Then
                Call supFechaForm()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The order of steps matters. The table is created before CarregaGridLiberacao because that
    ''' loader queries WEB_Comprovante_InternetLibera once per year.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            trgParamCCIntranet.Column(1).HelpButton = True
            trgParamCCIntranet.Enabled = True
            trgParamCCIntranet.ColumnIndex = 1

            trgExclusao.Enabled = True

            ' This gives the deletion array a valid, empty shape before the deletion tab is ever
            ' loaded. Code that loops from 1 to UBound then runs zero times instead of failing on
            ' an unsized array.
            ReDim glfMatrizExclusao(0)

            Call CriaTabelaCWEB_Comprovante_InternetLibera()

            Call TrocaTab(SSTabComprovante, 0)
            Call CarregaGridLiberacao()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates WEB_Comprovante_InternetLibera and its primary key on nrAnoBase, with column types
    ''' chosen per platform. Nothing is created when AuditaBaseDados returns True for the table.
    ''' </summary>
    Private Sub CriaTabelaCWEB_Comprovante_InternetLibera()

        Dim strComando As String
        If AuditaBaseDados("GP", "WEB_Comprovante_InternetLibera", " ", " ", 0) = True Then
            Exit Sub
        End If

        ' -----------------------------------------------
        '   Criação da tabela WEB_Comprovante_InternetLibera
        ' -----------------------------------------------

        If glbPlataforma = TipoPlataforma.SQLServer Then

            strComando = "CREATE TABLE WEB_Comprovante_InternetLibera ("
            strComando = strComando & "nrAnoBase SMALLINT NOT NULL,"
            strComando = strComando & "inAcesso VARCHAR (1) NOT NULL"
            strComando = strComando & ")"

        Else

            strComando = "CREATE TABLE WEB_Comprovante_InternetLibera ("
            strComando = strComando & "nrAnoBase INTEGER,"
            strComando = strComando & "inAcesso TEXT(1)"
            strComando = strComando & ")"

        End If

        ' For Access, TableDefs is refreshed so the open DAO database sees the table that was just
        ' created.
        If supCreateRecordset(strComando, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) = True Then
            If glbPlataforma = TipoPlataforma.Access Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The primary key is written three ways: a PRIMARY index for Access, a clustered
        ' constraint for SQL Server, and a standard ALTER TABLE for every other platform. The key
        ' limits the table to one flag row per base year.
        If glbPlataforma = TipoPlataforma.Access Then
            strComando = "CREATE INDEX PrimaryKey ON WEB_Comprovante_InternetLibera"
            strComando = strComando & "(nrAnoBase) WITH PRIMARY"
        Else
            If glbPlataforma = TipoPlataforma.SQLServer Then

                strComando = "ALTER TABLE WEB_Comprovante_InternetLibera WITH NOCHECK ADD"
                strComando = strComando & " CONSTRAINT PK_WEB_Comprovante_InternetLibera PRIMARY KEY CLUSTERED"
                strComando = strComando & "(nrAnoBase)"
                strComando = strComando & " ON [PRIMARY]"
            Else
                strComando = "ALTER TABLE WEB_Comprovante_InternetLibera ADD PRIMARY KEY (nrAnoBase)"
            End If
        End If

        ' The key statement runs whether or not the CREATE TABLE reported success.
        If supCreateRecordset(strComando, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) = True Then
            If glbPlataforma = TipoPlataforma.Access Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears both grids and disables both action buttons. The arrays themselves keep their data
    ''' until the next load rebuilds them.
    ''' </summary>
    Private Sub Limpa_form()

        Try


            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            trgParamCCIntranet.Clear()
            trgExclusao.Clear()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid of the current tab. Because the loaders rebuild the arrays, any edits not
    ''' yet saved are discarded.
    ''' </summary>
    Public Sub sbbButtonBar_Leave()
        Try

            Select Case SSTabComprovante.Tab

                Case 0 : Call CarregaGridLiberacao()
                Case 1 : Call CarregaGridExclusao()

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows Grava and Limpa on tab 0 and only Exclui on tab 1, then reloads that tab's grid. The
    ''' loader runs last, so it can switch off a button just enabled here. For example, with no
    ''' years present, Grava ends up disabled on tab 0.
    ''' </summary>
    Public Sub SSTabComprovante_Click(ByRef PreviousTab As Short)

        Try

            Select Case SSTabComprovante.Tab

                Case 0 ' tab principal
                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
                    sbbButtonBar.Buttons.Item("Limpa").Enabled = True
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                    sbbButtonBar.Buttons.Item("Grava").Visible = True
                    sbbButtonBar.Buttons.Item("Limpa").Visible = True
                    sbbButtonBar.Buttons.Item("Exclui").Visible = False
                    CarregaGridLiberacao()

                Case 1     'tab exclusão
                    sbbButtonBar.Buttons.Item("Grava").Enabled = False
                    sbbButtonBar.Buttons.Item("Limpa").Enabled = False
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                    sbbButtonBar.Buttons.Item("Grava").Visible = False
                    sbbButtonBar.Buttons.Item("Limpa").Visible = False
                    sbbButtonBar.Buttons.Item("Exclui").Visible = True
                    CarregaGridExclusao()

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgExclusao_CellChange()
        Try

            Call supTGCellChange(trgExclusao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell by row and column. Row indexes the array directly, column 1 is
    ''' the year and column 2 is the mark, and any other column leaves Value as received.
    ''' </summary>
    Public Sub trgExclusao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgExclusao.Fetch
        Try

            Select Case col
                Case 1 : Value = Trim(glfMatrizExclusao(Row).campo1)
                Case 2 : Value = Trim(glfMatrizExclusao(Row).campo2)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgExclusao_Enter()
        Try


            Call supTGGotFocus(trgExclusao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only S, N or blank, in either case, and stores the value uppercased. This way a
    ''' typed "s" still matches the "S" test in sbbButtonBar_Exclui. Setting Cancel rejects any
    ''' other entry.
    ''' </summary>
    Public Sub trgExclusao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgExclusao.CellValidate
        Try

            ' If supValidaCampo fails, the routine leaves without touching the array or Cancel.
            If Not supValidaCampo(trgExclusao) Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    If UCase(Value) <> "N" And
                        UCase(Value) <> "S" And
                        UCase(Value) <> "" Then
                        Call supSMsgBox("Indicação exclusão (S/N) inválido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfMatrizExclusao(Row).campo2 = UCase(Value)
                    Call trgExclusao.Refresh(0)

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgParamCCIntranet_CellChange()
        Try

            Call supTGCellChange(trgParamCCIntranet)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Serves the access grid from glfMatrizCCIntranet. Column 1 is the year and column 2 is the
    ''' flag.
    ''' </summary>
    Public Sub trgParamCCIntranet_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParamCCIntranet.Fetch
        Try

            Select Case col
                Case 1 : Value = Trim(glfMatrizCCIntranet(Row).campo1)
                Case 2 : Value = Trim(glfMatrizCCIntranet(Row).campo2)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgParamCCIntranet_Enter()
        Try


            Call supTGGotFocus(trgParamCCIntranet)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the deletion grid: S, N or blank, stored uppercased, so "n" becomes "N". A
    ''' blank flag means the year gets no row when Grava runs.
    ''' </summary>
    Public Sub trgParamCCIntranet_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgParamCCIntranet.CellValidate
        Try

            If Not supValidaCampo(trgParamCCIntranet) Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    If UCase(Value) <> "N" And
                        UCase(Value) <> "S" And
                        UCase(Value) <> "" Then
                        Call supSMsgBox("Indicação acesso (S/N) válido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfMatrizCCIntranet(Row).campo2 = UCase(Value)

                    ' Only the row being edited is repainted from the array.
                    Call trgParamCCIntranet.Refresh(trgParamCCIntranet.RowIndex)

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets ValidaTab veto leaving the current tab by setting Cancel.
    ''' </summary>
    Public Sub SSTabComprovante_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            If Not ValidaTab(MyBase.Form, SSTabComprovante) Then
                Cancel = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base, which this class reaches through MyBase.Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
