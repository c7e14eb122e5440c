' Edits, for one bank and one sequence slot, which target code each current-account type maps to,
' stored as cdRegistro 1 rows of ParametroGeracaoBanco. Form_Load takes the bank and slot from two
' supRetiraRetorno calls and the bank name from glbItemSelect, then Leitura fills locIntervalos
' from TipoContaCorrente and overlays any saved cdTipoPara1 values; the virtual grid reads that
' array through Fetch. CellValidate rejects a type already used by another slot of the same bank,
' either in the database or on the open frmGeraCNAB screen, before storing the value and enabling
' Grava. Grava replaces the whole slot by deleting its rows and inserting one row per filled type,
' while Exclui deletes the slot inside a transaction and reloads. Most steps share glbSQL and
' glbSnapShot, so each query's result has to be read before the next query runs.
Imports SULibrary
Imports VBLibrary

Public Class frmOperacaoTipoConta
    ' Variaveis
    Dim locIntervalos() As typQualquer
    ''' <summary>
    ''' Bank code and sequence slot read in Form_Load; every query filters on both, so all reads,
    ''' deletes and inserts stay within this one slot.
    ''' </summary>
    Dim locBanco As Double
    Dim locIndex As Short
    Dim locContador As Short
    ''' <summary>
    ''' Set to -1 after a cell edit or the Delete key, and back to 0 after clearing or saving.
    ''' </summary>
    Dim locControleAbandona As Short
    Dim locnmBanco As String

    ''' <summary>
    ''' Resets the array and the grid before Leitura refills them; Exclui is not disabled here, and
    ''' Leitura enables it again only if a saved row is found.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            locControleAbandona = 0
            ReDim locIntervalos(0)
            Me.trgIntervalo.Clear()
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads every account type in code order, then runs one ParametroGeracaoBanco lookup per type
    ''' for this bank and slot to fill in the saved target code.
    ''' </summary>
    Private Sub Leitura()
        ' A separate recordset is used for the type list because the lookup inside the loop reuses
        ' glbSnapShot and would overwrite an outer loop kept there.
        Dim rst As DAORecordset

        ReDim locIntervalos(0)
        Me.trgIntervalo.Clear()

        glbSQL = "SELECT  * FROM TipoContaCorrente"
        glbSQL = glbSQL & " order by CdTipoContaCorrente "

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecSnapShot, glbPlataforma, rst)

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        While Not rst.EOF

            ' Grows the array by one and writes the new last entry, so with three types the
            ' entries end up at indexes 1, 2 and 3.
            ReDim Preserve locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1) + 1)

            'Carrega grid
            locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1)).Campo1 = rst("cdTipoContaCorrente").Value
            ' The label pads the code to four digits, e.g. code 7 with description "Corrente"
            ' becomes "0007-Corrente".
            locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1)).Campo2 = VB6Methods.Format6(rst("cdTipoContaCorrente").Value, "0000", 0, 0) & "-" & rst("dsTipoContaCorrente").Value

            'Iniciar Leitura parametros banco
            glbSQL = "SELECT * FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & locBanco & " and cdSequencia = " & locIndex & " and cdTipo = " & rst("cdTipoContaCorrente").Value
            ' If this lookup fails the method returns at once, before rst is closed and before the
            ' grid is sized.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecSnapShot, glbPlataforma) Then Exit Sub
            ' A match means the slot already has saved data, so Exclui becomes available and
            ' column 2 shows the stored cdTipoPara1.
            If Not glbSnapShot.EOF Then
                Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1)).Campo3 = glbSnapShot("cdTipoPara1").Value
            End If
            glbSnapShot.Close()

            rst.MoveNext()
        End While

        rst.Close()

        ' Rows equals the upper bound and not the array length, because index 0 is never shown;
        ' Fetch gets Row values from 1 to that bound.
        Me.trgIntervalo.Rows = VB6ArrayMethods.UBound6(locIntervalos, 1)
        Me.trgIntervalo.RowIndex = 1
        Me.trgIntervalo.ColumnIndex = 2
        Me.trgIntervalo.Refresh(0)
        VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Escape closes the form.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = Keys.Escape Then
                'Fecha o formulário atual
                VB6Methods.Unload6(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            Me.Top = glbTopCalendario
            Me.Left = glbLeftCalendario

            ' The two supRetiraRetorno calls are taken in order: the first value is the bank, the
            ' second the sequence slot.
            locBanco = supRetiraRetorno()
            locIndex = supRetiraRetorno()
            locnmBanco = glbItemSelect

            Call Limpa_form()
            Call Leitura()

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After a Yes answer, deletes all rows of this bank and slot inside a transaction, then clears
    ''' and reloads the grid on success.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim locRetorno As Short
        Dim locMensagem As String

        locMensagem = "M0002 - Confirma a exclusão?"
        locRetorno = supFMsgBox(locMensagem, vbQuestion + vbYesNo, 0)
        If locRetorno = vbYes Then
            On Error GoTo TrataErro

            supBeginTrans()

            'instrucao sql
            glbSQL = "DELETE FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & locBanco & " and cdSequencia = " & locIndex
            ' When the delete reports failure the transaction is rolled back and control carries
            ' on into the error block below.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecDynaset, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                Call Limpa_form()
                Call Leitura()
                Exit Sub
            End If

TrataErro:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Code 1 retries the failing statement with Resume, code 2 falls through to
            ' supLimpaForm, and any other code leaves without clearing the form.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select

            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Saves the slot as a whole: all existing rows for this bank and slot are deleted first, then
    ''' one row is inserted per type whose Campo3 is filled.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim uVez As Short

        On Error GoTo TrataErro

        'exclui dados anteriores
        glbSQL = "DELETE FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & locBanco & " and cdSequencia = " & locIndex
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecDynaset, glbPlataforma) Then
            GoTo TrataErro
        End If

        ' uVez turns to 1 if any entry has a non-blank Campo3; when none does, only the delete
        ' runs and the slot is left with no rows.
        uVez = 0
        For locContador = 1 To VB6ArrayMethods.UBound6(locIntervalos, 1)
            If Not Trim(locIntervalos(locContador).Campo3) = "" Then
                uVez = 1
            End If
        Next locContador

        If uVez = 1 Then
            For locContador = 1 To VB6ArrayMethods.UBound6(locIntervalos, 1)
                If Not Trim(locIntervalos(locContador).Campo3) = "" Then
                    'inclui
                    glbSQL = "INSERT INTO ParametroGeracaoBanco ("
                    glbSQL = glbSQL & "cdRegistro, "
                    glbSQL = glbSQL & "cdbanco, "
                    glbSQL = glbSQL & "cdSequencia, "
                    glbSQL = glbSQL & "cdTipo, "
                    glbSQL = glbSQL & "cdTipoDe1, "
                    glbSQL = glbSQL & "cdTipoPara1, "
                    glbSQL = glbSQL & "nmBanco, "
                    glbSQL = glbSQL & "nmCampo1, "
                    glbSQL = glbSQL & "nmCampo2, "
                    glbSQL = glbSQL & "nmCampo3, "
                    glbSQL = glbSQL & "nmCampo4, "
                    glbSQL = glbSQL & "cdCampo1, "
                    glbSQL = glbSQL & "cdCampo2, "
                    glbSQL = glbSQL & "cdCampo3, "
                    glbSQL = glbSQL & "DtDe1, "
                    glbSQL = glbSQL & "DtAte1, "
                    glbSQL = glbSQL & "DtDe2, "
                    glbSQL = glbSQL & "DtAte2, "
                    glbSQL = glbSQL & "cdTipoDe2, "
                    glbSQL = glbSQL & "cdTipoPara2, "
                    glbSQL = glbSQL & "cdTipoDe3, "
                    glbSQL = glbSQL & "cdTipoPara3, "
                    glbSQL = glbSQL & "cdTipoDe4, "
                    glbSQL = glbSQL & "cdTipoPara4 "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & "1, "
                    glbSQL = glbSQL & locBanco & ", "
                    glbSQL = glbSQL & locIndex & ", "
                    ' cdTipo and cdTipoDe1 both get the account type code; the edited value goes
                    ' only into cdTipoPara1.
                    glbSQL = glbSQL & locIntervalos(locContador).Campo1 & ", "
                    glbSQL = glbSQL & locIntervalos(locContador).Campo1 & ", "
                    ' Campo3 goes through Val, so non-numeric text is saved as "0", and it is
                    ' written in double quotes like the other text fields.
                    glbSQL = glbSQL & """" & supDuplicaAspas(Val(locIntervalos(locContador).Campo3)) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(Trim(locnmBanco)) & """" & ", "
                    ' These seven quoted zeros fill nmCampo1 to nmCampo4 and cdCampo1 to cdCampo3,
                    ' in the same order as the column list.
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    glbSQL = glbSQL & """" & supDuplicaAspas(0) & """" & ", "
                    ' The four date columns are written as null and the six remaining
                    ' cdTipoDe/cdTipoPara pairs as 0.
                    glbSQL = glbSQL & "null, "
                    glbSQL = glbSQL & "null, "
                    glbSQL = glbSQL & "null, "
                    glbSQL = glbSQL & "null, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0 "
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecDynaset, glbPlataforma) Then GoTo TrataErro
                End If
            Next locContador
        End If

        ' After a save Grava stays off until CellValidate accepts another change.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False
        VB6Methods.DoEvents6()
        If Me.trgIntervalo.RowIndex > 1 Then
            Me.trgIntervalo.RowIndex -= 1
        End If
        locControleAbandona = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Code 1 retries the failing statement; code 2 only restores the mouse pointer; the delete
        ' may already have run when an insert fails.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the type list without the ParametroGeracaoBanco lookup, so every Campo3 is empty and
    ''' the grid shows no saved targets; nothing is written to the database.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ReDim locIntervalos(0)
            Me.trgIntervalo.Clear()

            glbSQL = "SELECT  * FROM TipoContaCorrente"
            glbSQL = glbSQL & " order by CdTipoContaCorrente "

            Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' With no recordset argument, the rows are read back through glbSnapShot in the loop
            ' below.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecSnapShot, glbPlataforma)

            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

            While Not glbSnapShot.EOF

                ReDim Preserve locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1) + 1)

                'Carrega grid
                locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1)).Campo1 = glbSnapShot("cdTipoContaCorrente").Value
                locIntervalos(VB6ArrayMethods.UBound6(locIntervalos, 1)).Campo2 = VB6Methods.Format6(glbSnapShot("cdTipoContaCorrente").Value, "0000", 0, 0) & "-" & glbSnapShot("dsTipoContaCorrente").Value

                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()

            ' As in Leitura, the row count is the upper bound, so index 0 stays hidden.
            Me.trgIntervalo.Rows = VB6ArrayMethods.UBound6(locIntervalos, 1)
            Me.trgIntervalo.RowIndex = 1
            Me.trgIntervalo.ColumnIndex = 2
            Me.trgIntervalo.Refresh(0)
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks always move the cursor to column 2, the only column CellValidate accepts.
    ''' </summary>
    Private Sub trgIntervalo_Click() Handles trgIntervalo.Click
        Try
            Me.trgIntervalo.ColumnIndex = 2
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid callback: column 1 shows the formatted label, column 2 the target code, both
    ''' read from locIntervalos at the grid row.
    ''' </summary>
    Private Sub trgIntervalo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgIntervalo.Fetch
        Try
            Select Case col
                Case 1
                    Value = locIntervalos(Row).Campo2
                Case 2
                    Value = locIntervalos(Row).Campo3
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the grid on the last row sends the cursor back to row 1.
    ''' </summary>
    Private Sub trgIntervalo_Enter() Handles trgIntervalo.Enter
        Try
            If Me.trgIntervalo.RowIndex = VB6ArrayMethods.UBound6(locIntervalos, 1) Then
                Me.trgIntervalo.RowIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgIntervalo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgIntervalo.KeyDown
        Try
            If KeyCode = Keys.Escape Then
                supVoltaCampo(Me.sbbButtonBar)
            End If

            If KeyCode = Keys.Delete Then
                ' Pressing Delete only sets the change flag; it does not clear the array entry.
                locControleAbandona = -1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a new target code for one type only when that type is not already used by another
    ''' slot of the same bank.
    ''' </summary>
    Private Sub trgIntervalo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIntervalo.CellValidate
        Try
            ' Verifica se houve alteracao
            If Not supValidaCampo(Me.trgIntervalo) Then Exit Sub

            Dim locAtual As Short

            Select Case col
                Case 2
                    ' An unchanged value skips both checks and leaves Grava as it is.
                    If locIntervalos(Row).Campo3 = Value Then
                        Exit Sub
                    End If

                    'Valida repetição na geração inter-bancos
                    glbSQL = "SELECT Distinct cdSequencia FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & locBanco & " and cdSequencia <> " & locIndex & " and cdTipo = " & Val(locIntervalos(Row).Campo1)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecSnapShot, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        Call supSMsgBox("Tipo de Conta já indicado em outra seleção, verifique!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        glbSnapShot.Close()
                    End If

                    'Valida repetição nas telas
                    For locAtual = 0 To 4
                        If Not (locAtual = locIndex) Then
                            With ObterSUMask(locAtual)
                                If ObterSUCheckBox(locAtual).Value = VBRUN.CheckBoxConstants.vbChecked AndAlso (.Text <> "99" And .Text <> "") Then
                                    ' CDbl raises an error on non-numeric mask text, which the
                                    ' Catch block passes to supTrataErro.
                                    If Val(locIntervalos(Row).Campo1) = CDbl(.Text) Then
                                        Call supSMsgBox("Tipo de Conta já indicada em outra seleção, verifique!", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End With
                        End If
                    Next

                    ' Only a value that passes both checks is copied into the array, so Grava
                    ' saves accepted values only.
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    locIntervalos(Row).Campo3 = Value
                    locControleAbandona = -1
            End Select

            Me.trgIntervalo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Maps a slot number from 0 to 4 to its type-code mask on frmGeraCNAB; any other number
    ''' returns Nothing.
    ''' </summary>
    Private Function ObterSUMask(ByVal index As Integer) As SUControls.SUMask
        If index = 0 Then
            Return LiquidoForms.frmGeraCNAB.mskcdTipoContaCorrente_000
        ElseIf index = 1 Then
            Return LiquidoForms.frmGeraCNAB.mskcdTipoContaCorrente_001
        ElseIf index = 2 Then
            Return LiquidoForms.frmGeraCNAB.mskcdTipoContaCorrente_002
        ElseIf index = 3 Then
            Return LiquidoForms.frmGeraCNAB.mskcdTipoContaCorrente_003
        ElseIf index = 4 Then
            Return LiquidoForms.frmGeraCNAB.mskcdTipoContaCorrente_004
        End If
    End Function
    ''' <summary>
    ''' Maps a slot number from 0 to 4 to its check box on frmGeraCNAB; any other number returns
    ''' Nothing.
    ''' </summary>
    Private Function ObterSUCheckBox(ByVal index As Integer) As SUControls.SUCheckBox
        If index = 0 Then
            Return LiquidoForms.frmGeraCNAB.chkForma_000
        ElseIf index = 1 Then
            Return LiquidoForms.frmGeraCNAB.chkForma_001
        ElseIf index = 2 Then
            Return LiquidoForms.frmGeraCNAB.chkForma_002
        ElseIf index = 3 Then
            Return LiquidoForms.frmGeraCNAB.chkForma_003
        ElseIf index = 4 Then
            Return LiquidoForms.frmGeraCNAB.chkForma_004
        End If
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
