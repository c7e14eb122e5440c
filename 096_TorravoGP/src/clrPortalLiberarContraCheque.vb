' Lets the user choose a month and, for each calculation type, mark with S or N whether that
' month's pay slips are released, storing the choices in the Portal_ContraChequeLibera table.
' Calculation types are read into the module array locMatrizCCIntranet, and the grid draws its
' cells from that array through the Fetch event while CellValidate writes edits back to it.
' Confirming the month in mskDtFicha, either directly or through the previous and next month
' buttons, reloads each type's saved flag and enables saving and deleting. Grava replaces all rows
' of the month in one transaction, and Exclui removes them.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrPortalLiberarContraCheque
    Inherits SULibrary.SUControlador
    
    Dim locTpCalculo As Short
    Dim LocInIncluir As Boolean
    ''' <summary>
    ''' Grid backing store with element 0 left unused, so grid row n is element n: campo1 holds the
    ''' type description, campo2 the S/N flag and campo3 the type code.
    ''' </summary>
    Dim locMatrizCCIntranet() As typQualquer
    ''' <summary>
    ''' Recordset shared by both loaders; each one closes it after its loop, so only one may use it
    ''' at a time.
    ''' </summary>
    Dim snpProcesso As VBLibrary.DAORecordset
    ''' <summary>
    ''' Loop counter shared by Grava and Limpa_Form; a nested call from one into the other would
    ''' overwrite it.
    ''' </summary>
    Dim locContador As Short

''' <summary>
''' Builds the query both loaders use, leaving out code 11 and listing the highest code first.
''' </summary>
Private Function RetornaTipoCalculo() As String

    Dim sqlTipoCalc As String

    sqlTipoCalc = "SELECT cdTipoCalculo, dsTipoCalculo FROM TipoCalculo" & _
                  " WHERE cdTipoCalculo <> 11 " & _
                  " ORDER BY cdtipoCalculo DESC"

    RetornaTipoCalculo = sqlTipoCalc

End Function

''' <summary>
''' Fills only the descriptions for the initial screen, from glbDatabase, with an empty flag; if
''' there are no types the array and grid keep their previous contents.
''' </summary>
Private Sub CarregaTipoCalculo()

    glbSQL = RetornaTipoCalculo()

    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso) Then

        If snpProcesso.EOF Then
            snpProcesso.Close()
            Exit Sub
        End If

        ' Resets the array to the single unused slot 0, so the first record lands in element 1.
        ReDim locMatrizCCIntranet(0)

        Do While snpProcesso.EOF = False

            ReDim Preserve locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1) + 1)
            locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo1 = snpProcesso!dsTipoCalculo.Value
            locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo2 = ""
            snpProcesso.MoveNext()

        Loop

        snpProcesso.Close()

        ' The upper bound equals the record count because slot 0 is skipped, e.g. three types give
        ' UBound 3 and three grid rows.
        trgParamCCIntranet.Rows = UBound6(locMatrizCCIntranet, 1)

        trgParamCCIntranet.Refresh(0)
    End If
End Sub

''' <summary>
''' Reloads the grid for the month in mskDtFicha, this time from glbDataBaseEmpresa, and for each
''' type looks up whether a release row exists for that month.
''' </summary>
Private Sub CarregaGrid()

    If IsDate6(mskDtFicha.FormattedText) = False Then
        supSMsgBox("Data Competência inválida!", vbExclamation)
        supVoltaCampo(mskDtFicha)
        Exit Sub
    End If

    glbSQL = RetornaTipoCalculo()

    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso) Then

        If snpProcesso.EOF Then
            snpProcesso.Close()
            supSMsgBox("Não há dados.", vbExclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If

        ReDim locMatrizCCIntranet(0)

        Do While snpProcesso.EOF = False

            ReDim Preserve locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1) + 1)

            locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo1 = BuscaDescricao("TipoCalculo", snpProcesso!cdTipoCalculo.Value, "cdTipoCalculo", "dsTipoCalculo", "")

            glbSQL = "SELECT inAcesso FROM Portal_ContraChequeLibera"
            ' The competence is stored as the first day of the month; the field's "03/2024"
            ' becomes "01/03/2024" and then the Access literal #03/01/2024#, in month/day order.
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = " & snpProcesso!cdTipoCalculo.Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then

            End If


            If snpWork.EOF = False Then
                ' Saved rows hold the flag as written by Grava; a type with no row shows "Não".
                locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo2 = snpWork!inAcesso.Value
            Else
                locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo2 = "Não"
            End If

            locMatrizCCIntranet(UBound6(locMatrizCCIntranet, 1)).campo3 = snpProcesso!cdTipoCalculo.Value
            snpProcesso.MoveNext()

        Loop

        snpProcesso.Close()

        trgParamCCIntranet.Rows = UBound6(locMatrizCCIntranet, 1)

        ' Keeps the previous row position in Tag before the cursor moves back to row 1.
        trgParamCCIntranet.Tag = Trim(Str6(trgParamCCIntranet.RowIndex))

        trgParamCCIntranet.RowIndex = 1
        trgParamCCIntranet.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgParamCCIntranet)
        trgParamCCIntranet.Refresh(0)

    End If

End Sub

''' <summary>
''' Moves the month back by one, or uses the reference date's month when the field is empty, then
''' validates it and reloads the grid.
''' </summary>
Public Sub cmdMesFichaAnterior_Click()

    Dim sqlPeriodo As Integer
    Dim locTxData As String = ""

    Try

        locTxData = mskDtFicha.Text

        If mskDtFicha.Text = "" Then

            mskDtFicha.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

        Else

            ' Steps back from the first day of the shown month, e.g. 03/2024 gives 01/03/2024
            ' minus one month, so the field shows 02/2024.
            mskDtFicha.Text = Format6(DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy", 0, 0)

        End If

        sqlPeriodo = Format6("01/" & Format6(mskDtFicha.Text, "00/0000", 0, 0), "yyyymm", 0, 0)

        If validaDataMenor() = False Then
            Exit Sub
        End If

        If validaDataMaior(False) = False Then
            Exit Sub
        End If

        If Not (IsDate6("01/" & mskDtFicha.FormattedText)) Then
            supSMsgBox("Data inválida " & mskDtFicha.FormattedText, vbExclamation)
            ' Restores the month shown before the click so an invalid result is not left in the
            ' field.
            mskDtFicha.Text = locTxData
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If

        CarregaGrid()

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Leaving the button runs the field's own leave check, which enables Grava and Exclui and locks
''' the field.
''' </summary>
Public Sub cmdMesFichaAnterior_Leave()

    Try

        mskDtFicha_Leave()

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' With aumenta True, advances the field by one month; the function returns True in every case, so
''' callers never stop on it.
''' </summary>
Private Function validaDataMaior(Optional ByVal aumenta As Boolean = False) As Boolean

    If aumenta Then

        ' Moving 12/9999 back to 11/9999 first means the add gives 12/9999 instead of passing the
        ' last year a date can hold.
        If mskDtFicha.FormattedText = "12/9999" Then

            mskDtFicha.Text = "11/9999"

        End If

        mskDtFicha.Text = Format6(DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mm/yyyy", 0, 0)
    End If

    validaDataMaior = True

End Function

''' <summary>
''' Rejects months before 01/1753: e.g. text "051752" becomes 175205, which is below 175301, so the
''' form is cleared and the field reset to 01/1753. The result stays False in that branch.
''' </summary>
Private Function validaDataMenor() As Boolean

    If Format6("01/" & Format6(mskDtFicha.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then

        supSMsgBox("Competência não pode ser menor que 01/1753 (" & Format6(mskDtFicha.Text, "00/0000", 0, 0) & ").", vbExclamation)

        Call Limpa_Form()

        mskDtFicha.Text = "01/1753"
        supVoltaCampo(mskDtFicha)
    Else
        validaDataMenor = True
    End If
End Function

''' <summary>
''' Advances the month, or uses the reference month when the field is empty, then checks the lower
''' limit and the date before reloading the grid.
''' </summary>
Public Sub cmdProximoMesFicha_Click()

    Dim sqlPeriodo As Integer
    Dim lngWork As String

    Try

        If mskDtFicha.Text = "" Then

            mskDtFicha.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
        Else
            If validaDataMaior(True) = False Then

                Exit Sub

            Else

                lngWork = mskDtFicha.Text

            End If

        End If

        'valida form(data e intervalo)
        sqlPeriodo = Format6("01/" & Format6(mskDtFicha.Text, "00/0000", 0, 0), "yyyymm", 0, 0)

        If validaDataMenor() = False Then
            Exit Sub
        End If

        If Not (IsDate6("01/" & mskDtFicha.FormattedText)) Then
            supSMsgBox("Data inválida " & mskDtFicha.FormattedText, vbExclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If

        CarregaGrid()

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub cmdProximoMesFicha_Leave()

    Try

        mskDtFicha_Leave()

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Opens the calendar, positioned next to the field, on desktop only. A value of "0" returned in
''' glbdtCalendario leaves the field unchanged; otherwise the chosen month is written back in mmyyyy
''' form.
''' </summary>
Public Sub mskDtFicha_ButtonClick()

    Try

        glbdtCalendario = Format6("01/" & mskDtFicha.FormattedText, "dd/mm/yyyy", 0, 0)

        If supAmbienteDesktop() Then

            glbTopCalendario = CObj(mskDtFicha).Top + CObj(Form).Top + 1700
            glbLeftCalendario = CObj(mskDtFicha).Left + CObj(Form).Left - 100
            GPForms.frmCalendario.Show(1, Nothing)

        End If

        If glbdtCalendario = "0" Then
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If

        mskDtFicha.Text = Format6(glbdtCalendario, "mmyyyy", 0, 0)
        supVoltaCampo(mskDtFicha)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Fills an empty field with the reference month as the user enters it.
''' </summary>
Public Sub mskDtFicha_Enter()

    Try

        If mskDtFicha.Text = "" Then

            mskDtFicha.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

        Else
            If mskDtFicha.Text = "" Then
                mskDtFicha.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
            End If

        End If

        supVoltaCampo(mskDtFicha)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Runs the full check only when focus goes somewhere other than the two month buttons, since those
''' run their own checks and reload. A valid month enables saving and deleting, loads the grid and
''' locks the field until Limpa_Form opens it again.
''' </summary>
Public Sub mskDtFicha_Leave()

    Try

        If Form.ActiveControl6 Is cmdMesFichaAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdProximoMesFicha Then Exit Sub

        If Not supValidaCampo(mskDtFicha) Then Exit Sub
        If Not supCampoPreenchido(mskDtFicha) Then Exit Sub

        If validaDataMenor() = False Then
            Exit Sub
        End If

        If validaDataMaior(False) = False Then
            Exit Sub
        End If

        If mskDtFicha.Text <> "" Then
            If Not (IsDate6("01/" & mskDtFicha.FormattedText)) Then
                supSMsgBox("Data inválida " & mskDtFicha.FormattedText, vbExclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If
        Else
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If

        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

        CarregaGrid()

        mskDtFicha.Enabled = False

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Deletes every release row of the month, whatever its calculation type, after confirmation and
''' authorization; on a platform other than 1 it does nothing.
''' </summary>
Public Sub sbbButtonBar_Exclui()

    On Error GoTo TrataErro_Exclui

    If mskDtFicha.Text <> "" Then
        If Not (IsDate6("01/" & mskDtFicha.FormattedText)) Then
            supSMsgBox("Data inválida " & mskDtFicha.FormattedText, vbExclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If
    Else
        supSMsgBox("Informe a Data", vbExclamation)
        supVoltaCampo(mskDtFicha)
        Exit Sub
    End If

    'Rotina para excluir comum para Desktop e Web

    If supConfirmaExclusao() = False Then
        Exit Sub

    End If

    On Error GoTo TrataErro_Exclui

    If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
        Exit Sub
    End If

    If glbPlataforma <> 1 Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If

    supBeginTrans()

    ' The DELETE * form and #date# literal are Access SQL.
    glbSQL = "DELETE * FROM Portal_ContraChequeLibera "

    glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    ' The statement goes through supCreateRecordset, and a False result rolls back the transaction
    ' begun just above.
    If supCreateRecordset(glbSQL, 0, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) = False Then
        supRollback()
    Else
        supLogAtualizacao(sbbButtonBar.Menu, "EXC Parâmetros ContraCheque intranet, competência: " & mskDtFicha.FormattedText)

        supCommitTrans()
    End If

    supLimpaForm(Form)

    Exit Sub

TrataErro_Exclui:
    ' Code 1 from supVerificaErro repeats the statement that failed; code 2 clears the form.
    Select Case supVerificaErro(Err)

        Case 1
            Resume

        Case 2
            supLimpaForm(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Select

End Sub

''' <summary>
''' Saves the month by deleting all of its rows and inserting one row for each grid line marked S,
''' all in one transaction; lines marked N or left empty get no row.
''' </summary>
Public Sub sbbButtonBar_Grava()

    On Error GoTo TrataErro

    If mskDtFicha.Text <> "" Then
        If Not (IsDate6("01/" & mskDtFicha.FormattedText)) Then
            supSMsgBox("Data inválida " & mskDtFicha.FormattedText, vbExclamation)
            supVoltaCampo(mskDtFicha)
            Exit Sub
        End If
    Else
        supSMsgBox("Informe a Data", vbExclamation)
        supVoltaCampo(mskDtFicha)
        Exit Sub
    End If

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    'Rotina para incluir em Desktop e Web
    If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
        Exit Sub
    End If

    If glbPlataforma <> 1 Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If

    supBeginTrans()

    glbSQL = "DELETE * FROM Portal_ContraChequeLibera "

    glbSQL = glbSQL & " WHERE dtCompetencia = #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

    If supCreateRecordset(glbSQL, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) = False Then
        supRollback()
    Else

        For locContador = 1 To UBound6(locMatrizCCIntranet, 1)

            If locMatrizCCIntranet(locContador).campo2 = "S" Then

                ' sqHabilitacao is always 1, so the primary key allows one row per month and
                ' calculation type.
                glbSQL = "INSERT INTO Portal_ContraChequeLibera (dtCompetencia, tpCalculo, inAcesso, sqHabilitacao) VALUES ("
                glbSQL = glbSQL & "#" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & Val(locMatrizCCIntranet(locContador).campo3)
                ' The stored inAcesso is the grid flag itself, which in this branch is always "S".
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locMatrizCCIntranet(locContador).campo2) & """"
                glbSQL = glbSQL & ", " & 1

                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, _
                                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) = False Then
                    supRollback()
                    ' A failed insert has already rolled back, so the jump skips the log entry and
                    ' the commit and only clears the form.
                    GoTo TrataErro_INCLUI
                End If

            End If

        Next

        supLogAtualizacao(sbbButtonBar.Menu, "INC Parâmetros ContraCheque competência: " & mskDtFicha.FormattedText)

        supCommitTrans()
' Reached both after a commit and after a failed insert; both paths clear the form and exit here,
' so the TrataErro block below runs only through On Error.
TrataErro_INCLUI:

        supLimpaForm(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

    End If

TrataErro:

    Select Case supVerificaErro(Err)

        Case 1
            Resume

        Case 2
            supLimpaForm(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Select

End Sub

''' <summary>
''' Resets the screen for a new month and reloads the type descriptions with empty flags.
''' </summary>
Public Sub sbbButtonBar_Limpa()

    Try

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Limpa_Form()

        CarregaTipoCalculo()

        supVoltaCampo(mskDtFicha)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub Form_KeyPress(ByRef KeyAscii As Short)

    Try

        ' ASCII 27 is the Escape key, which closes the form.
        If KeyAscii = 27 Then
            supFechaForm()
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Starts on the reference month, makes sure the release table exists and lists the calculation
''' types before the user picks a month.
''' </summary>
Public Sub Form_Load()

    Dim locParam()

    Try

        ajustaPropriedadesPadrao(Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        trgParamCCIntranet.Column(1).HelpButton = True
        trgParamCCIntranet.Enabled = True

        trgParamCCIntranet.ColumnIndex = 1

        ReDim locParam(0)

        mskDtFicha.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

        Call CriaTabelaPortal_ContraChequeLibera()

        CarregaTipoCalculo()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' When the table is absent it creates the four columns and then adds a clustered primary key on
''' competence, type and sqHabilitacao.
''' </summary>
Private Sub CriaTabelaPortal_ContraChequeLibera()

    Try

        If AuditaBaseDados("GP", "Portal_ContraChequeLibera", " ", " ", 0) = False Then

            glbSQL = "CREATE TABLE Portal_ContraChequeLibera ("
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "tpCalculo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inAcesso VARCHAR (1) NOT NULL"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                If glbPlataforma <> 1 Then
                Else

                    ' Refreshes the DAO table list on platform 1 only, so the new table is visible
                    ' to later calls.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = "ALTER TABLE Portal_ContraChequeLibera WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Portal_ContraChequeLibera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(dtCompetencia, tpCalculo, sqHabilitacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenTable, glbPlataforma) Then
                ' Força refresh apenas para o Access (padrão).
                If glbPlataforma <> 1 Then
                Else

                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Clears the date and every row's flag but keeps the type descriptions, then unlocks the date
''' field and both month buttons.
''' </summary>
Private Sub Limpa_Form()

    Try

        'Limpa o form
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        mskDtFicha.Clear()

        For locContador = 1 To UBound6(locMatrizCCIntranet, 1)

            locMatrizCCIntranet(locContador).campo2 = ""
            trgParamCCIntranet.Refresh(locContador)
        Next

        mskDtFicha.Enabled = True
        cmdMesFichaAnterior.Enabled = True
        cmdProximoMesFicha.Enabled = True

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub trgParamCCIntranet_CellChange()

    Try

        supTGCellChange(trgParamCCIntranet)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Supplies cell text from the array on demand: column 1 is the description, column 2 the flag and
''' column 3 the type code.
''' </summary>
Public Sub trgParamCCIntranet_Fetch( _
                                    ByRef Row As Integer, _
                                    ByRef Col As Short, _
                                    ByRef Value As String) Handles trgParamCCIntranet.Fetch

    Try

        Select Case Col

            Case 1
                Value = Trim(locMatrizCCIntranet(Row).campo1)

            Case 2
                Value = Trim(locMatrizCCIntranet(Row).campo2)

            Case 3
                Value = Trim(locMatrizCCIntranet(Row).campo3)
        End Select

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub trgParamCCIntranet_Enter()

    Try

        supTGGotFocus(trgParamCCIntranet)

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub
''' <summary>
''' Only column 2 is editable here: S or N in either case, or empty, is stored in upper case;
''' anything else shows a message and sets Cancel so the cell keeps its old value.
''' </summary>
Public Sub trgParamCCIntranet_CellValidate( _
                                ByRef Row As Integer, _
                                ByRef Col As Short, _
                                ByRef Value As String, _
                                ByRef Cancel As Boolean) Handles trgParamCCIntranet.CellValidate

    Try

        If Not supValidaCampo(trgParamCCIntranet) Then
            Exit Sub
        End If

        Select Case Col

            Case 2
                If UCase(Value) = "N" Or UCase(Value) = "S" Then
                Else
                    If UCase(Value) = "" Then
                    Else
                        supSMsgBox("Indicação acesso (S/N) válido!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locMatrizCCIntranet(Row).campo2 = UCase(Value)
                trgParamCCIntranet.Refresh(trgParamCCIntranet.RowIndex)

        End Select

    Catch ex As Exception
        Call supTrataErro(Err, Nothing)
    End Try

End Sub
    
#Region "Construtor"
Public Sub New(ByVal parForm As SUControls.ISUForm)
  MyBase.New(parForm)
End Sub
#End Region

#Region "Controles"
Public WithEvents trgParamCCIntranet As SUControls.ISUGrid
Public WithEvents mskDtFicha As SUControls.ISUMask
Public WithEvents cmdMesFichaAnterior As SUControls.ISUCommandButton
Public WithEvents cmdProximoMesFicha As SUControls.ISUCommandButton
Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
#End Region

End Class
