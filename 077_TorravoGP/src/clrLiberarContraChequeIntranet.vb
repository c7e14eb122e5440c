' Controller for a form that sets, per competence month typed as MMYYYY, which calculation types
' have their pay stub released on the intranet. Calculation types from TipoCalculo, except codes
' 1, 2 and 11, are loaded into locMatrizCCIntranet, shown through the grid's Fetch event and
' edited in column 2 through CellValidate. Grava replaces the month's rows in
' ContraChequeIntranetLibera and Exclui removes them. Form_Load makes sure that table exists
' before loading anything. Leaving the date field loads the month's flags and locks the date until
' Limpa unlocks it.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class clrLiberarContraChequeIntranet
    Inherits SULibrary.SUControlador
    Private locTpCalculo As Short
    Private LocInIncluir As Boolean
    ''' <summary>
    ''' Backing store for the grid: element 0 is never filled, so grid row N reads element N. campo1
    ''' holds the type description, campo2 the S/N access flag and campo3 the type code.
    ''' </summary>
    Private locMatrizCCIntranet() As typQualquer
    ''' <summary>
    ''' Recordset reused by both loaders; each one closes it after its loop.
    ''' </summary>
    Private snpProcesso As VBLibrary.DAORecordset
    ''' <summary>
    ''' Loop counter kept as a field and shared by Grava and Limpa_form.
    ''' </summary>
    Private locContador As Short

    ''' <summary>
    ''' Lists the calculation types with blank flags and no competence lookup; campo3 is not
    ''' assigned here, only CarregaGrid sets it.
    ''' </summary>
    Private Sub CarregaTipoCalculo()
        glbSQL = "SELECT cdTipoCalculo, dsTipoCalculo FROM TipoCalculo"
        glbSQL = glbSQL & " WHERE cdTipoCalculo not in (1,2,11) "
        glbSQL = glbSQL & " ORDER BY cdtipoCalculo DESC"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpProcesso) Then
            ' An empty result returns early and leaves the previous matrix and grid row count
            ' untouched.
            If snpProcesso.EOF Then
                snpProcesso.Close()
                Exit Sub
            End If
            ' Growing the array before each write leaves index 0 empty, so three records give
            ' UBound 3 and the grid gets 3 rows.
            ReDim locMatrizCCIntranet(0)
            Do While Not snpProcesso.EOF
                ReDim Preserve locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1) + 1)
                locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo1 = snpProcesso("dsTipoCalculo").Value
                locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo2 = ""
                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
            ' The row count equals the upper bound because Fetch uses the grid row directly as the
            ' array index.
            trgParamCCIntranet.Rows = VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)
            trgParamCCIntranet.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the matrix for the month in mskDtFicha: one entry per calculation type, with its
    ''' description, its stored access flag for that month and its code.
    ''' </summary>
    Private Sub CarregaGrid()
        If Not VB6Methods.IsDate6(mskDtFicha.FormattedText) Then
            supSMsgBox("Data Competência inválida!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If
        glbSQL = "SELECT cdTipoCalculo FROM TipoCalculo"
        glbSQL = glbSQL & " WHERE cdTipoCalculo not in (1,2,11) "
        glbSQL = glbSQL & " ORDER BY cdtipoCalculo DESC"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpProcesso) Then
            If snpProcesso.EOF Then
                snpProcesso.Close()
                supSMsgBox("Não há dados.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            ReDim locMatrizCCIntranet(0)
            Do While Not snpProcesso.EOF
                ReDim Preserve locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1) + 1)
                ' The description comes from a separate lookup by code rather than from this
                ' query's columns.
                locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo1 = BuscaDescricao("TipoCalculo", snpProcesso("cdTipoCalculo").Value, "cdTipoCalculo", "dsTipoCalculo", "")
                glbSQL = "SELECT inAcesso FROM ContraChequeIntranetLibera"
                ' Competences are stored as the first day of the month, so a field showing MM/YYYY
                ' becomes the literal #MM/01/YYYY# in this query, as it does in Grava and Exclui.
                glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = " & snpProcesso("cdTipoCalculo").Value
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork)
                ' Grava only inserts rows flagged "S", so a type with no row for the month is
                ' shown as "Não".
                If Not snpWork.EOF Then
                    locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo2 = snpWork("inAcesso").Value
                Else
                    locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo2 = "Não"
                End If
                ' The type code is kept so that Grava can write tpCalculo without another lookup.
                locMatrizCCIntranet(VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)).campo3 = snpProcesso("cdTipoCalculo").Value
                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
            trgParamCCIntranet.Rows = VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)
            ' The previous row index is saved in Tag before the cursor moves to row 1 and the
            ' first editable column.
            trgParamCCIntranet.Tag = Trim(VB6Methods.Str6(trgParamCCIntranet.RowIndex))
            trgParamCCIntranet.RowIndex = 1
            trgParamCCIntranet.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgParamCCIntranet)
            trgParamCCIntranet.Refresh(0)
        End If
    End Sub
    Private Sub cboTpCalculo_Enter()

    End Sub


    ''' <summary>
    ''' A blank field takes the reference month from glbDtRef without stepping. Otherwise the date
    ''' steps back from the first day of the shown month, so 01/YYYY becomes 12 of the previous
    ''' year. The grid is then reloaded.
    ''' </summary>
    Public Sub cmdMesFichaAnterior_Click()
        Try
            If mskDtFicha.Text = "" Then
                mskDtFicha.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                mskDtFicha.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6("01/" & mskDtFicha.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtFicha.FormattedText, MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            CarregaGrid()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Steps the shown month forward by one and reloads the grid. A blank field is first filled
    ''' with the reference month and then moved one month back.
    ''' </summary>
    Public Sub cmdProximoMesFicha_Click()

        Try
            If mskDtFicha.Text = "" Then
                mskDtFicha.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
                mskDtFicha.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy", 0, 0)
            Else
                VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mm/yyyy", 0, 0)
                ' Adding the month to day 01 lets DateAdd roll the year over, so 12/YYYY becomes
                ' 01 of the next year.
                mskDtFicha.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mmyyyy", 0, 0)
            End If
            If Not VB6Methods.IsDate6("01/" & mskDtFicha.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtFicha.FormattedText, MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            CarregaGrid()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)


    End Sub

    ''' <summary>
    ''' Hands the first day of the shown month to the modal calendar through glbdtCalendario and
    ''' reads the chosen date back from the same global. A value of "0" means nothing was picked,
    ''' and the field is left unchanged.
    ''' </summary>
    Public Sub mskDtFicha_ButtonClick()
        Try
            glbdtCalendario = VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "dd/mm/yyyy", 0, 0)
            If supAmbienteDesktop() Then
                ' Screen position is only computed on the desktop; the offsets place the calendar
                ' near the date field.
                glbTopCalendario = CObj(mskDtFicha).Top + CObj(MyBase.Form).Top + 1700
                glbLeftCalendario = CObj(mskDtFicha).Left + CObj(MyBase.Form).Left - 100
            End If
            GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtFicha)
            Else
                mskDtFicha.Text = VB6Methods.Format6(glbdtCalendario, "mmyyyy", 0, 0)
                supVoltaCampo(mskDtFicha)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a blank date with the reference month when the field gains focus.
    ''' </summary>
    Public Sub mskDtFicha_Enter()
        Try
            If mskDtFicha.Text = "" Then
                mskDtFicha.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            Else
                If mskDtFicha.Text = "" Then
                    mskDtFicha.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
                End If
            End If
            supVoltaCampo(mskDtFicha)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the month on exit, enables saving and deleting, loads the grid and locks the date.
    ''' This keeps the flags in the matrix tied to the month they were loaded for until Limpa
    ''' re-enables the field.
    ''' </summary>
    Public Sub mskDtFicha_Leave()
        Try
            If Not supValidaCampo(mskDtFicha) Then
                Exit Sub
            End If
            ' The yyyymm form turns the month into a number, so 12/1752 gives 175212 and is
            ' rejected against 175301.
            If VB6Methods.Format6("01" & "/" & VB6Methods.Format6(mskDtFicha.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtFicha.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            ' Mid from position 4 of "MM/YYYY" takes the four-digit year for a second check
            ' against 1753.
            If Mid(VB6Methods.Format6(mskDtFicha.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Competência não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtFicha.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            If mskDtFicha.Text <> "" Then
                If Not VB6Methods.IsDate6("01" & "/" & mskDtFicha.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtFicha.FormattedText, MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskDtFicha)
                    Exit Sub
                End If
            Else
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            CarregaGrid()
            mskDtFicha.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every release row of the shown month inside a transaction after date validation,
    ''' user confirmation and an authorization check. It then logs the change, commits and clears
    ''' the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataErro
        If mskDtFicha.Text <> "" Then
            If Not VB6Methods.IsDate6("01" & "/" & mskDtFicha.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtFicha.FormattedText, MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
        Else
            supSMsgBox("Informe a Data", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If
        If Not supConfirmaExclusao() Then
            Exit Sub
        End If
        On Error GoTo TrataErro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If
        supBeginTrans()
        glbSQL = "DELETE * FROM ContraChequeIntranetLibera "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros ContraCheque intranet, competência: " & mskDtFicha.FormattedText)
        supCommitTrans()
        supLimpaForm(MyBase.Form)
        Exit Sub
' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2 clears the
' form and restores the cursor.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Saves the month by deleting all of its rows and reinserting one row per type flagged "S",
    ''' inside one transaction. Types flagged "N" or blank end up with no row, and CarregaGrid shows
    ''' those as "Não".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro
        If mskDtFicha.Text <> "" Then
            If Not VB6Methods.IsDate6("01" & "/" & mskDtFicha.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtFicha.FormattedText, MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
        Else
            supSMsgBox("Informe a Data", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        ' Deleting first keeps reinserts from colliding with the primary key on month, type and
        ' sqHabilitacao.
        glbSQL = "DELETE * FROM ContraChequeIntranetLibera "
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
            supRollback()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Starts at 1 because element 0 of the matrix is never filled.
        For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)
            If locMatrizCCIntranet(locContador).campo2 = "S" Then
                glbSQL = "INSERT INTO ContraChequeIntranetLibera (dtCompetencia, tpCalculo, inAcesso, sqHabilitacao) VALUES ("
                glbSQL = glbSQL & "#" & VB6Methods.Format6("01" & "/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & Val(locMatrizCCIntranet(locContador).campo3)
                ' The flag is written as a double-quoted literal after its quotes are doubled.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locMatrizCCIntranet(locContador).campo2) & Chr(34)
                ' sqHabilitacao is always written as 1, so each month and type has at most one
                ' row.
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                    supRollback()
                    ' A failed insert rolls back the delete as well and jumps past the commit,
                    ' while the form is still cleared.
                    GoTo FechaOP
                End If
            End If
        Next
        supLogAtualizacao(sbbButtonBar.Menu, "INC Parâmetros ContraCheque competência: " & mskDtFicha.FormattedText)
        supCommitTrans()

' Shared exit: success and rollback both clear the form and restore the cursor.
FechaOP:
        supLimpaForm(MyBase.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: save and delete disabled, date unlocked and blank,
    ''' types reloaded with blank flags, and focus on the date.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            CarregaTipoCalculo()
            supVoltaCampo(mskDtFicha)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Key code 27 is Escape, which closes the form.
            If KeyAscii = 27 Then
                supFechaForm()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the grid, fills the date with the reference month, creates the release table if
    ''' needed and lists the calculation types. Flags for the month are only read when the date
    ''' field is left or a month button is used.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(MyBase.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            trgParamCCIntranet.Column(1).HelpButton = True
            trgParamCCIntranet.Enabled = True
            trgParamCCIntranet.ColumnIndex = 1
            mskDtFicha.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            CriaTabelaContraChequeIntranetLibera()
            CarregaTipoCalculo()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates ContraChequeIntranetLibera only when AuditaBaseDados reports it missing, then adds a
    ''' clustered primary key on (dtCompetencia, tpCalculo, sqHabilitacao). On platform 1 the
    ''' TableDefs collection is refreshed after each successful statement so that later queries see
    ''' the new schema.
    ''' </summary>
    Private Sub CriaTabelaContraChequeIntranetLibera()
        If Not AuditaBaseDados("GP", "ContraChequeIntranetLibera", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ContraChequeIntranetLibera ("
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inAcesso VARCHAR (1) NOT NULL"
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "ALTER TABLE ContraChequeIntranetLibera WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeIntranetLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supCreateRecordset(glbSQL, dbSeeChanges + dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clears only the flags (campo2) and repaints each row; descriptions and codes stay, so the
    ''' grid keeps its rows.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskDtFicha.Clear()
            For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizCCIntranet, 1)
                locMatrizCCIntranet(locContador).campo2 = ""
                trgParamCCIntranet.Refresh(locContador)
            Next
            mskDtFicha.Enabled = True
            cmdMesFichaAnterior.Enabled = True
            cmdProximoMesFicha.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cell edits go through the shared grid handler.
    ''' </summary>
    Public Sub trgParamCCIntranet_CellChange()
        Try
            supTGCellChange(trgParamCCIntranet)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is virtual: it asks for each cell's text on demand, and columns 1 to 3 map to
    ''' campo1, campo2 and campo3 of the array element whose index equals the row.
    ''' </summary>
    Public Sub trgParamCCIntranet_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParamCCIntranet.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locMatrizCCIntranet(Row).campo1)
                Case 2
                    Value = Trim(locMatrizCCIntranet(Row).campo2)
                Case 3
                    Value = Trim(locMatrizCCIntranet(Row).campo3)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focus handling for the grid is delegated to the shared helper.
    ''' </summary>
    Public Sub trgParamCCIntranet_Enter()
        Try
            supTGGotFocus(trgParamCCIntranet)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only column 2 is validated. S, N or blank are accepted case-insensitively and stored
    ''' uppercased, so "s" is saved as "S". Anything else shows a message and sets Cancel so the
    ''' edit is refused.
    ''' </summary>
    Public Sub trgParamCCIntranet_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgParamCCIntranet.CellValidate
        Try
            If Not supValidaCampo(trgParamCCIntranet) Then
                Exit Sub
            End If
            Select Case col
                Case 2

                    If Not (UCase(Value) = "N" Or UCase(Value) = "S") AndAlso UCase(Value) <> "" Then
                        supSMsgBox("Indicação acesso (S/N) válido!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        locMatrizCCIntranet(Row).campo2 = UCase(Value)
                        trgParamCCIntranet.Refresh(trgParamCCIntranet.RowIndex)
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The form interface is passed to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    
    Public WithEvents trgParamCCIntranet As SUControls.ISUGrid
    Public WithEvents mskDtFicha As SUControls.ISUMask
    Public WithEvents cmdMesFichaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdProximoMesFicha As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
End Class
