' Maintains the AtSaseCargo table, which assigns cargo codes to four types: TpCargo 1 for the
' professor grid, 5 for higher-education professor, 2 for magistrado and 3 for militar. Leitura
' loads each type into an array of typQualquer rows (campo1 holds the code, campo2 the
' description) and puts a blank entry row at the end of each array. The four grids are virtual:
' their Fetch handlers read cells straight from these arrays, and their CellValidate handlers
' write accepted codes back into them. Grava deletes every AtSaseCargo row and re-inserts the
' contents of all four arrays inside one transaction. locControleAbandona records whether any cell
' was edited, and the Limpa and unload handlers check it before discarding or disabling.
Imports SULibrary
Imports VBLibrary

Friend Class frmAtSaCarreira

    Private locResponsExiste As Short
    Private locPessoaIndicada As Short
    Private locLogradouroAnt As Short
    Private locCdProcesso As Short
    ''' <summary>
    ''' Recordset reused by Leitura for each of the four per-type queries, one after another.
    ''' Form_Unload also closes it.
    ''' </summary>
    Private snpWk As DAORecordset
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Tab captions filled by Form_Load as elements 1 to 4. The &amp; marks the keyboard
    ''' accelerator, and element 0 is left empty.
    ''' </summary>
    Private locTabItens() As String
    ''' <summary>
    ''' The four cargo arrays share one layout. Element 0 is an unused placeholder, and elements
    ''' 1..UBound match grid rows 1..Rows one to one, so a grid row number is used directly as an
    ''' array index. The last element is normally the blank entry row that IncluiNovaLinha* appends.
    ''' </summary>
    Private LocTabelaMil() As typQualquer
    Private LocTabelaPRO() As typQualquer
    Private LocTabelaMag() As typQualquer
    Private LocTabelaPROENSUP() As typQualquer
    ''' <summary>
    ''' Loop counter at module level, shared by Grava, the ExcluiLinha* methods and every
    ''' CellValidate loop. Its value is overwritten by whichever loop runs last.
    ''' </summary>
    Private x As Short
    Private locUF As VB6FixedString
    Dim LocControle As String
    ''' <summary>
    ''' Edit flag. 0 means no cell has been changed since the last load or save, and -1 means a
    ''' CellValidate handler accepted a change. Limpa_form and Grava reset it to 0.
    ''' </summary>
    Dim locControleAbandona As Short
    Dim locVolta As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Runs while the form is unloading. It never sets Cancel, so it cannot stop the unload; it
    ''' only disables Grava when no edit was made.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' se entra em algum tab e retorna sem mudar nada o grava fica habilitado, para testar se
            ' entro em algum campo e altero, ou nao seta  abandona (0), caso altere seta (-1)
            ' neste evento testo o flag abandona, caso seja (-1) alguma coisa foi alterada
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the grid on the tab the user just chose. Tabs 0 to 3 follow the caption order
    ''' in locTabItens: professor, higher-education professor, magistrado, militar.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Try

            Select Case picTabs.Tab
                Case 0

                    Call supVoltaCampo(tgrPro)

                Case 1

                    Call supVoltaCampo(tgrProEnSup)

                Case 2

                    Call supVoltaCampo(tgrMagistrado)

                Case 3

                    Call supVoltaCampo(tgrMilitar)

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Saves by replacing everything: clears AtSaseCargo and then inserts every non-blank row from
    ''' the four arrays, each tagged with its TpCargo. This uses VB6-style On Error rather than Try,
    ''' so that the handler below can Resume the failing statement.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        ' Without permission for the active Grava button, it only resets the cursor and leaves,
        ' and nothing is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then

            VB6Methods.Screen6.MousePointer = 0

            Exit Sub

        Else

            Call supBeginTrans()

            ' All rows are deleted first, so after a commit the table holds exactly what the four
            ' grids showed, including removals. The delete, the inserts and the commit all share
            ' the transaction opened just above.
            glbSQL = "DELETE from AtSaseCargo"

            ' A failure of the DELETE is sent to Trata_Erro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Trata_Erro

            ' Inserts stop at the first element with an empty code. CellValidate removes any row
            ' cleared before the last one, so normally only the trailing entry row is empty. For
            ' example, Mil elements 1="12", 2="30", 3="" produce (3,12) and (3,30) and then stop.
            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                If LocTabelaMil(x).campo1 = "" Then Exit For

                glbSQL = "INSERT INTO AtSaseCargo ("
                glbSQL = glbSQL & "TpCargo, "
                glbSQL = glbSQL & "CdCargo) VALUES ("
                ' TpCargo 3 is the militar type, the same value Leitura filters on to fill
                ' LocTabelaMil.
                glbSQL = glbSQL & CInt(3) & ", "
                ' Val turns the code text into a number, so "012" is written as 12.
                glbSQL = glbSQL & Val(LocTabelaMil(x).campo1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    ' Any failed insert undoes the whole transaction, including the DELETE, and
                    ' jumps past the commit to the shared clean-up.
                    Call supRollback()

                    GoTo Sai_sub

                End If

            Next


            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                If LocTabelaMag(x).campo1 = "" Then Exit For

                glbSQL = "INSERT INTO AtSaseCargo ("
                glbSQL = glbSQL & "TpCargo, "
                glbSQL = glbSQL & "CdCargo) VALUES ("
                ' TpCargo 2 is the magistrado type, matching the Leitura query that fills
                ' LocTabelaMag.
                glbSQL = glbSQL & CInt(2) & ", "
                glbSQL = glbSQL & Val(LocTabelaMag(x).campo1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    Call supRollback()

                    GoTo Sai_sub

                End If

            Next


            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                If LocTabelaPRO(x).campo1 = "" Then Exit For

                glbSQL = "INSERT INTO AtSaseCargo ("
                glbSQL = glbSQL & "TpCargo, "
                glbSQL = glbSQL & "CdCargo) VALUES ("
                ' TpCargo 1 is the professor type, matching the Leitura query that fills
                ' LocTabelaPRO.
                glbSQL = glbSQL & CInt(1) & ", "
                glbSQL = glbSQL & Val(LocTabelaPRO(x).campo1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    Call supRollback()

                    GoTo Sai_sub

                End If

            Next

            For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)

                If LocTabelaPROENSUP(x).campo1 = "" Then Exit For

                glbSQL = "INSERT INTO AtSaseCargo ("
                glbSQL = glbSQL & "TpCargo, "
                glbSQL = glbSQL & "CdCargo) VALUES ("
                ' TpCargo 5 is the higher-education professor type, matching the Leitura query
                ' that fills LocTabelaPROENSUP.
                glbSQL = glbSQL & CInt(5) & ", "
                glbSQL = glbSQL & Val(LocTabelaPROENSUP(x).campo1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                    Call supRollback()

                    GoTo Sai_sub

                End If

            Next


            ' Logged before the commit. If this call raises an error, control goes to Trata_Erro
            ' and the commit is not reached.
            Call supLogAtualizacao(sbbButtonBar.Menu, "ALT" & " " & "INSTALACAOCARGOSASE")

            Call supCommitTrans()

' Reached both after a commit and after a rollback. Either way Grava is disabled and the edit flag
' is cleared, so a rolled-back save also leaves the form looking unmodified.
Sai_sub:

            sbbButtonBar.ButtonEnabled("Grava") = False
            VB6Methods.DoEvents6()
            locControleAbandona = 0
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub

        End If

Trata_Erro:

        VB6Methods.Screen6.MousePointer = 0

        ' supVerificaErro classifies the error. Case 1 retries the statement that failed, case 2
        ' clears the form through supLimpaForm, and any other result just leaves.
        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub

        End Select

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Discards edits by reloading from the database. When there are unsaved changes it asks first,
    ''' and if the user declines, nothing is reloaded.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' Confirmation is needed only when Grava is enabled and the flag shows an actual edit
            ' (-1). Otherwise the reload happens without asking.
            If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = -1 Then

                ' 36 is the MsgBox style for a question icon with Yes/No buttons, and 6 is the Yes
                ' result.
                If _
                        supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", 36, 0) = _
                        6 Then

                    Call Limpa_form()

                    Call Leitura()

                End If


            Else

                ' With no pending edit, the form is reloaded and Grava is turned back on.
                Call Limpa_form()
                Call Leitura()
                sbbButtonBar.ButtonEnabled("Grava") = True

            End If

            ' Whichever branch ran, the professor grid is positioned on its last row, the blank
            ' entry row.
            Call supTGPosicionaUltimaLinha(tgrPro)

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = 0
            Me.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Removes the selected magistrado row by shifting later elements down one place and dropping
    ''' the last one. Example: with three elements and RowIndex 2, element 3 is copied into 2, the
    ''' array shrinks to two elements and the grid to two rows.
    ''' </summary>
    Private Sub ExcluiLinhaMag()
        ' RowIndex 0 means no row is selected, and then nothing happens.
        If tgrMagistrado.RowIndex > 0 Then
            For x = tgrMagistrado.RowIndex + 1 To tgrMagistrado.Rows
                LocTabelaMag(x - 1).campo1 = LocTabelaMag(x).campo1
                LocTabelaMag(x - 1).campo2 = LocTabelaMag(x).campo2
            Next
            ' After the shift, the last element is a copy of the one before it, so cutting it off
            ' loses no data.
            ReDim Preserve LocTabelaMag(VB6ArrayMethods.UBound6(LocTabelaMag, 1) - 1)

            ' When the last row is removed, a fresh blank row is added so the grid always keeps a
            ' row to type into.
            If VB6ArrayMethods.UBound6(LocTabelaMag, 1) = 0 Then

                Call IncluiNovaLinhaMAG()

            Else

                tgrMagistrado.Rows = VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                tgrMagistrado.Refresh()

            End If

            ' Grava availability after the delete is decided by supPermiteGravacao, not by the
            ' edit flag.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Same shift-down and shrink as ExcluiLinhaMag, applied to LocTabelaMil and tgrMilitar.
    ''' </summary>
    Private Sub ExcluiLinhaMil()

        If tgrMilitar.RowIndex > 0 Then
            For x = tgrMilitar.RowIndex + 1 To tgrMilitar.Rows
                LocTabelaMil(x - 1).campo1 = LocTabelaMil(x).campo1
                LocTabelaMil(x - 1).campo2 = LocTabelaMil(x).campo2
            Next

            ReDim Preserve LocTabelaMil(VB6ArrayMethods.UBound6(LocTabelaMil, 1) - 1)
            If VB6ArrayMethods.UBound6(LocTabelaMil, 1) = 0 Then

                Call IncluiNovaLinhaMIL()

            Else

                tgrMilitar.Rows = VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                tgrMilitar.Refresh()

            End If

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Same shift-down and shrink as ExcluiLinhaMag, applied to LocTabelaPRO and tgrPro.
    ''' </summary>
    Private Sub ExcluiLinhaPRO()

        If tgrPro.RowIndex > 0 Then

            For x = tgrPro.RowIndex + 1 To tgrPro.Rows
                LocTabelaPRO(x - 1).campo1 = LocTabelaPRO(x).campo1
                LocTabelaPRO(x - 1).campo2 = LocTabelaPRO(x).campo2
            Next

            ReDim Preserve LocTabelaPRO(VB6ArrayMethods.UBound6(LocTabelaPRO, 1) - 1)

            If VB6ArrayMethods.UBound6(LocTabelaPRO, 1) = 0 Then

                Call IncluiNovaLinhaPRO()

            Else

                tgrPro.Rows = VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                tgrPro.Refresh()

            End If


            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Same shift-down and shrink as ExcluiLinhaMag, applied to LocTabelaPROENSUP and tgrProEnSup.
    ''' </summary>
    Private Sub ExcluiLinhaPROENSUP()
        If tgrProEnSup.RowIndex > 0 Then
            For x = tgrProEnSup.RowIndex + 1 To tgrProEnSup.Rows
                LocTabelaPROENSUP(x - 1).campo1 = LocTabelaPROENSUP(x).campo1
                LocTabelaPROENSUP(x - 1).campo2 = LocTabelaPROENSUP(x).campo2
            Next
            ReDim Preserve LocTabelaPROENSUP(VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1) - 1)


            If VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1) = 0 Then

                Call IncluiNovaLinhaPROENSUP()

            Else

                tgrProEnSup.Rows = VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)

                tgrProEnSup.Refresh()

            End If

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        End If

    End Sub

    ''' <summary>
    ''' Setup order matters. Captions and column buttons are set first, then the arrays are reset,
    ''' then Leitura fills them from the database, and finally the first tab is shown.
    ''' </summary>
    Private Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me)

            ' ReDim (4) creates elements 0 to 4. Only 1 to 4 are filled, one per tab.
            ReDim locTabItens(4)

            locTabItens(1) = "&Professor Ensino Inicial"

            locTabItens(2) = "Professor Ensino &Superior"

            locTabItens(3) = "Magis&trado"

            locTabItens(4) = "M&ilitar"

            ' A button in column 1 of each grid is what raises that grid's ButtonClick, which
            ' opens the cargo lookup.
            tgrMilitar.ColumnButton(1) = True
            tgrMagistrado.ColumnButton(1) = True
            tgrPro.ColumnButton(1) = True
            tgrProEnSup.ColumnButton(1) = True

            Call LimpaFormNovo(Me)

            Call Inicializacao_de_Campos()
            Call Leitura()
            picTabs.Tab = 0
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the recordsets the form opened while it unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored, so closing a recordset that is already closed or was never opened
        ' does not stop the unload.
        On Error Resume Next

        ' Libera os recordsets utilizados no programa

        snpWk.Close()

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Appends one blank element and keeps the grid's row count equal to the array's upper bound,
    ''' so the new row is the last one. The Mil, PRO and PROENSUP versions below do the same for
    ''' their own array and grid.
    ''' </summary>
    Private Sub IncluiNovaLinhaMAG()

        ReDim Preserve LocTabelaMag(VB6ArrayMethods.UBound6(LocTabelaMag, 1) + 1)

        tgrMagistrado.Rows = VB6ArrayMethods.UBound6(LocTabelaMag, 1)

        tgrMagistrado.Refresh()

    End Sub

    Private Sub IncluiNovaLinhaMIL()

        ReDim Preserve LocTabelaMil(VB6ArrayMethods.UBound6(LocTabelaMil, 1) + 1)

        tgrMilitar.Rows = VB6ArrayMethods.UBound6(LocTabelaMil, 1)

        tgrMilitar.Refresh()

    End Sub

    Private Sub IncluiNovaLinhaPRO()

        ReDim Preserve LocTabelaPRO(VB6ArrayMethods.UBound6(LocTabelaPRO, 1) + 1)

        tgrPro.Rows = VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

        tgrPro.Refresh()

    End Sub

    Private Sub IncluiNovaLinhaPROENSUP()

        ReDim Preserve LocTabelaPROENSUP(VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1) + 1)

        tgrProEnSup.Rows = VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)

        tgrProEnSup.Refresh()

    End Sub

    ''' <summary>
    ''' Resets each array to only its unused element 0 and each grid to zero rows. Leitura then
    ''' fills them.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        'limpa as tabelas

        ReDim LocTabelaMil(0)

        tgrMilitar.Rows = 0

        tgrMilitar.Clear()

        tgrMilitar.Refresh()

        ReDim LocTabelaPRO(0)

        tgrPro.Rows = 0

        tgrPro.Clear()

        tgrPro.Refresh()

        ReDim LocTabelaMag(0)

        tgrMagistrado.Rows = 0

        tgrMagistrado.Clear()

        tgrMagistrado.Refresh()

        ReDim LocTabelaPROENSUP(0)

        tgrProEnSup.Rows = 0

        tgrProEnSup.Clear()

        tgrProEnSup.Refresh()

    End Sub

    ''' <summary>
    ''' Loads the four cargo types one query at a time, ordered by CdCargo. Each record adds one
    ''' element to the matching array, with its description looked up through LeituraCargo. Example:
    ''' militar codes 12 and 30 grow LocTabelaMil from 0 to 2; the blank row added at the end then
    ''' makes it 3, so the grid shows 3 rows with row 3 selected.
    ''' </summary>
    Private Sub Leitura()

        ReDim LocTabelaMil(0)

        tgrMilitar.Rows = 0

        glbSQL = "SELECT * FROM AtSaseCargo"
        glbSQL = glbSQL & " where TpCargo = 3 "

        glbSQL = glbSQL & " ORDER BY " & "CdCargo "

        ' If a query fails, the method stops here. The remaining types stay empty, and no blank
        ' entry rows are added for any grid.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpWk) Then Exit Sub

        While Not (snpWk.EOF)

            ' Grows the array by one element, and the new last element receives the current
            ' record.
            ReDim Preserve LocTabelaMil(VB6ArrayMethods.UBound6(LocTabelaMil, 1) + 1)

            LocTabelaMil(VB6ArrayMethods.UBound6(LocTabelaMil, 1)).campo1 = CStr(snpWk("cdCargo").Value)
            ' campo2 holds the description returned by LeituraCargo for the code. The grid's
            ' second column shows it through Fetch.
            LocTabelaMil(VB6ArrayMethods.UBound6(LocTabelaMil, 1)).campo2 = CStr(LeituraCargo(CStr(snpWk("cdCargo").Value)))

            snpWk.MoveNext()

        End While

        snpWk.Close()


        ReDim LocTabelaMag(0)

        tgrMagistrado.Rows = 0

        glbSQL = "SELECT * FROM AtSaseCargo"
        glbSQL = glbSQL & " where TpCargo = 2 "

        glbSQL = glbSQL & " ORDER BY " & "CdCargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpWk) Then Exit Sub

        While Not (snpWk.EOF)

            ReDim Preserve LocTabelaMag(VB6ArrayMethods.UBound6(LocTabelaMag, 1) + 1)

            LocTabelaMag(VB6ArrayMethods.UBound6(LocTabelaMag, 1)).campo1 = CStr(snpWk("cdCargo").Value)
            LocTabelaMag(VB6ArrayMethods.UBound6(LocTabelaMag, 1)).campo2 = CStr(LeituraCargo(CStr(snpWk("cdCargo").Value)))

            snpWk.MoveNext()

        End While


        ReDim LocTabelaPRO(0)

        tgrPro.Rows = 0

        glbSQL = "SELECT * FROM AtSaseCargo"
        glbSQL = glbSQL & " where TpCargo = 1 "

        glbSQL = glbSQL & " ORDER BY " & "CdCargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpWk) Then Exit Sub

        While Not (snpWk.EOF)

            ReDim Preserve LocTabelaPRO(VB6ArrayMethods.UBound6(LocTabelaPRO, 1) + 1)

            LocTabelaPRO(VB6ArrayMethods.UBound6(LocTabelaPRO, 1)).campo1 = CStr(snpWk("cdCargo").Value)
            LocTabelaPRO(VB6ArrayMethods.UBound6(LocTabelaPRO, 1)).campo2 = CStr(LeituraCargo(CStr(snpWk("cdCargo").Value)))

            snpWk.MoveNext()

        End While

        ReDim LocTabelaPROENSUP(0)

        tgrProEnSup.Rows = 0

        glbSQL = "SELECT * FROM AtSaseCargo"
        glbSQL = glbSQL & " where TpCargo = 5 "

        glbSQL = glbSQL & " ORDER BY " & "CdCargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpWk) Then Exit Sub

        While Not (snpWk.EOF)

            ReDim Preserve LocTabelaPROENSUP(VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1) + 1)

            LocTabelaPROENSUP(VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)).campo1 = CStr(snpWk("cdCargo").Value)
            LocTabelaPROENSUP(VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)).campo2 = CStr(LeituraCargo(CStr(snpWk("cdCargo").Value)))

            snpWk.MoveNext()

        End While

        snpWk.Close()

        ' Each grid gets a trailing blank entry row, and that row is selected so typing starts
        ' there.
        Call IncluiNovaLinhaMIL()

        tgrMilitar.Rows = VB6ArrayMethods.UBound6(LocTabelaMil, 1)

        tgrMilitar.RowIndex = tgrMilitar.Rows

        tgrMilitar.Refresh()

        Call supTGPosicionaUltimaLinha(tgrMilitar)


        Call IncluiNovaLinhaMAG()

        tgrMagistrado.Rows = VB6ArrayMethods.UBound6(LocTabelaMag, 1)
        tgrMagistrado.RowIndex = tgrMagistrado.Rows
        tgrMagistrado.Refresh()

        Call supTGPosicionaUltimaLinha(tgrMagistrado)


        Call IncluiNovaLinhaPRO()

        tgrPro.Rows = VB6ArrayMethods.UBound6(LocTabelaPRO, 1)
        tgrPro.RowIndex = tgrPro.Rows

        tgrPro.Refresh()

        Call supTGPosicionaUltimaLinha(tgrPro)

        Call IncluiNovaLinhaPROENSUP()

        tgrProEnSup.Rows = VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)
        tgrProEnSup.RowIndex = tgrProEnSup.Rows

        tgrProEnSup.Refresh()

        Call supTGPosicionaUltimaLinha(tgrProEnSup)


    End Sub

    ''' <summary>
    ''' Clears the form back to empty grids and resets both Grava and the edit flag. Callers follow
    ''' it with Leitura.
    ''' </summary>
    Private Sub Limpa_form()

        ' se entra em algum tab e retorna sem mudar nada o grava fica habilitado, caso altere seta tudo para (-1)
        ' neste eventi testo o flag abandona, caso seja (-1) alguma coisa foi alterada

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False

            locControleAbandona = 0

            Call Inicializacao_de_Campos()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the cursor on the code column. Column 2 is never left active, and on a row without a
    ''' valid code the cursor is sent back to column 1.
    ''' </summary>
    Private Sub tgrMagistrado_Click() Handles tgrMagistrado.Click

        Try

            'verifica se foi clicado fora da primeira coluna

            If tgrMagistrado.ColumnIndex = 2 Then

                tgrMagistrado.ColumnIndex = 1

                Exit Sub

            End If

            ' Val of an empty or non-numeric code is 0, so both checks catch rows that have no
            ' usable code yet.
            If LocTabelaMag(tgrMagistrado.RowIndex).campo1 = "" Or Val(LocTabelaMag(tgrMagistrado.RowIndex).campo1) = 0 Then
                tgrMagistrado.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets up the shared lookup dialog for the Cargo table through global variables: title,
    ''' columns, widths, the field to return and the query. It then shows the dialog and copies any
    ''' selection into the current magistrado cell.
    ''' </summary>
    Private Sub tgrMagistrado_ButtonClick() Handles tgrMagistrado.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = 11

            glbNomeDatabase = ""

            ' Le cargos
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Cargo"

            glbNomeTabela = "Cargo"

            glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [cdCargo] @[dsCargo] [dtDesativacao]"

            glbNomeColunas = "[Código] [Descrição do Grupo] [Código] [Descrição do Cargo] [Data de desativação]"
            glbTamanhoColunas = "6 20 6 40 19"

            glbRetorno = "cdCargo"

            glbSQL = "SELECT cdCargo, dscargo"
            ' The RIGHT JOIN keeps cargos that belong to no group; their group columns come back
            ' empty. Results are ordered by group name, then cargo name.
            glbSQL = " select CargoGrupo.cdCargoGrupo , CargoGrupo.dsCargoGrupo , Cargo.cdCargo , Cargo.dscargo, cargo.dtDesativacao"
            glbSQL = glbSQL & " From CargoGrupo"
            glbSQL = glbSQL & " RIGHT JOIN Cargo ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
            glbSQL = glbSQL & " order by CargoGrupo.dsCargoGrupo , Cargo.dsCargo"

            Call supConsultaTabela("", Nothing)

            ' Continues only when the lookup left a selection in glbItemSelect, meaning a cdCargo
            ' as set by glbRetorno.
            If glbItemSelect <> "" Then

                Call supTGItemSelect(tgrMagistrado)

                ' Sends a Tab keystroke to move on from the cell, as if the user had pressed it
                ' after typing the code.
                SendKeys("{TAB}", False)

                ' Clears the selection so that the next lookup starts empty.
                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the help topic that matches the active column of the magistrado grid.
    ''' </summary>
    Private Sub tgrMagistrado_ColumnChange() Handles tgrMagistrado.ColumnChange

        Try

            Select Case tgrMagistrado.ColumnIndex

                Case 1

                    tgrMagistrado.HelpContextID = 225461

                Case 2

                    tgrMagistrado.HelpContextID = 225462

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The virtual grid asks for each cell here. The grid row number is used directly as the array
    ''' index, column 1 returns the code and column 2 the description. Nothing is returned while no
    ''' row is selected.
    ''' </summary>
    Private Sub tgrMagistrado_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrMagistrado.Fetch

        Try

            If tgrMagistrado.RowIndex = 0 Then Exit Sub

            Select Case Col

                Case 1

                    Value = LocTabelaMag(Row).campo1

                Case 2

                    Value = LocTabelaMag(Row).campo2


            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' supTGKeyDown turns the keystroke into an action code. 800 moves focus to the Limpa button,
    ''' 900 to the button bar, 1000 appends a row, 1100 deletes the selected row, and 1200 opens the
    ''' lookup as the column button does.
    ''' </summary>
    Private Sub tgrMagistrado_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrMagistrado.KeyDown

        Try

            Select Case supTGKeyDown(Me.tgrMagistrado, KeyCode, Shift)

                Case 800

                    Call supVoltaCampo(sbbButtonBar.Buttons.Item("Limpa"))

                Case 900

                    Call supVoltaCampo(Me.sbbButtonBar)

                Case 1000

                    Call IncluiNovaLinhaMAG()

                Case 1100

                    Call ExcluiLinhaMag()

                Case 1200

                    Call tgrMagistrado_ButtonClick()

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Always appends at the end. The Row argument is not used.
    ''' </summary>
    Private Sub tgrMagistrado_RowInsert(ByVal Row As Integer) Handles tgrMagistrado.RowInsert

        Try

            Call IncluiNovaLinhaMAG()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the row at tgrMagistrado.RowIndex, not the Row argument.
    ''' </summary>
    Private Sub tgrMagistrado_RowDelete(ByVal Row As Integer) Handles tgrMagistrado.RowDelete

        Try

            Call ExcluiLinhaMag()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub tgrMagistrado_KeyPress(ByRef KeyAscii As Short) Handles tgrMagistrado.KeyPress

        Try

            Call supTGKeyPress(Me.tgrMagistrado, KeyAscii)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrMagistrado_Leave() Handles tgrMagistrado.Leave

        Try

            Call supValidaCampo(Me.tgrMagistrado)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrMagistrado_RowChange() Handles tgrMagistrado.RowChange

        Try

            Call supTGRowChange(Me.tgrMagistrado)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks a new magistrado code before the grid accepts it. It rejects codes already used in
    ''' this table, in the professor table or in the militar table, and codes LeituraCargo cannot
    ''' describe. Accepted codes are stored and mark the form as edited.
    ''' </summary>
    Private Sub tgrMagistrado_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, _
                                           ByRef Cancel As Boolean) Handles tgrMagistrado.CellValidate

        Try

            If Not supValidaCampo(Me.tgrMagistrado) Then Exit Sub

            Select Case Col

                Case 1

                    ' A value equal to what is already stored is not an edit, so it leaves without
                    ' touching the flag or Grava.
                    If LocTabelaMag(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then

                        ' Clearing a row before the last one deletes it. With 3 elements, clearing
                        ' row 2 removes it, but clearing row 3 (the entry row) falls through and
                        ' stores the empty code.
                        If Row < VB6ArrayMethods.UBound6(LocTabelaMag, 1) Then

                            Cancel = False

                            Call ExcluiLinhaMag()

                            Exit Sub

                        End If

                    Else

                        ' Comparisons go through Val, so "7" and "007" count as the same cargo.
                        ' The row being edited is excluded from the check.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                            If Val(LocTabelaMag(x).campo1) = Val(Value) And x <> Row Then

                                Call supSMsgBox("Cargo já informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        ' This cross-type check covers the professor and militar arrays only.
                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                            If Val(LocTabelaPRO(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Professor!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                            If Val(LocTabelaMil(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Militar!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x


                        ' An empty description from LeituraCargo is treated as "not registered",
                        ' and the value is refused with Cancel.
                        LocTabelaMag(Row).campo2 = CStr(LeituraCargo(CStr(Val(Value))))

                        If LocTabelaMag(Row).campo2 = "" Then

                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 * from AtSaseCargo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                  glbPlataforma) Then
                    End If


                    ' The code is stored only after all checks pass, and the form is marked as
                    ' changed for Limpa and the unload check.
                    LocTabelaMag(Row).campo1 = Value
                    locControleAbandona = -1


            End Select

            Call tgrMagistrado.Refresh()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Same column handling as tgrMagistrado_Click, applied to the militar grid and LocTabelaMil.
    ''' </summary>
    Private Sub tgrMilitar_Click() Handles tgrMilitar.Click

        Try

            'verifica se foi clicado fora da primeira coluna

            If tgrMilitar.ColumnIndex = 2 Then

                tgrMilitar.ColumnIndex = 1

                Exit Sub

            End If

            If LocTabelaMil(tgrMilitar.RowIndex).campo1 = "" Or Val(LocTabelaMil(tgrMilitar.RowIndex).campo1) = 0 Then
                tgrMilitar.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same cargo lookup as tgrMagistrado_ButtonClick, with the result going into the militar grid.
    ''' </summary>
    Private Sub tgrMilitar_ButtonClick() Handles tgrMilitar.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = 11

            glbNomeDatabase = ""

            ' Le cargos
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Cargo"

            glbNomeTabela = "Cargo"

            glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [cdCargo] @[dsCargo] [dtDesativacao]"

            glbNomeColunas = "[Código] [Descrição do Grupo] [Código] [Descrição do Cargo] [Data de desativação]"
            glbTamanhoColunas = "6 20 6 40 19"

            glbRetorno = "cdCargo"

            glbSQL = "SELECT cdCargo, dscargo"
            glbSQL = " select CargoGrupo.cdCargoGrupo , CargoGrupo.dsCargoGrupo , Cargo.cdCargo , Cargo.dscargo, cargo.dtDesativacao"
            glbSQL = glbSQL & " From CargoGrupo"
            glbSQL = glbSQL & " RIGHT JOIN Cargo ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
            glbSQL = glbSQL & " order by CargoGrupo.dsCargoGrupo , Cargo.dsCargo"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                Call supTGItemSelect(tgrMilitar)

                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the help topic that matches the active column of the militar grid.
    ''' </summary>
    Private Sub tgrMilitar_ColumnChange() Handles tgrMilitar.ColumnChange

        Try

            Select Case tgrMilitar.ColumnIndex

                Case 1

                    tgrMilitar.HelpContextID = 225051

                Case 2

                    tgrMilitar.HelpContextID = 225052

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies militar cells from LocTabelaMil by row. Unlike the other three Fetch handlers, it
    ''' does not check RowIndex first.
    ''' </summary>
    Private Sub tgrMilitar_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrMilitar.Fetch

        Try

            Select Case Col

                Case 1

                    Value = LocTabelaMil(Row).campo1

                Case 2

                    Value = LocTabelaMil(Row).campo2


            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank militar row at the end, whatever Row says.
    ''' </summary>
    Private Sub tgrMilitar_RowInsert(ByVal Row As Integer) Handles tgrMilitar.RowInsert

        Try

            Call IncluiNovaLinhaMIL()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected militar row through ExcluiLinhaMil.
    ''' </summary>
    Private Sub tgrMilitar_RowDelete(ByVal Row As Integer) Handles tgrMilitar.RowDelete

        Try

            Call ExcluiLinhaMil()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrMilitar_Leave() Handles tgrMilitar.Leave

        Try

            Call supValidaCampo(Me.tgrMilitar)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates a new militar code. It rejects duplicates within LocTabelaMil (other rows only)
    ''' and codes present in the magistrado or professor arrays. A code without a description is
    ''' also refused. It follows the same empty-row rules as the magistrado handler.
    ''' </summary>
    Private Sub tgrMilitar_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, _
                                        ByRef Cancel As Boolean) Handles tgrMilitar.CellValidate

        Try

            If Not supValidaCampo(Me.tgrMilitar) Then Exit Sub

            Select Case Col

                Case 1

                    If LocTabelaMil(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocTabelaMil, 1) Then

                            Cancel = False

                            Call ExcluiLinhaMil()

                            Exit Sub

                        End If

                    Else

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                            If Val(LocTabelaMil(x).campo1) = Val(Value) And x <> Row Then

                                Call supSMsgBox("Cargo já informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                            If Val(LocTabelaMag(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Magistrado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                            If Val(LocTabelaPRO(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Professor!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        ' The description is written to campo2 before the empty check, and the
                        ' code goes into campo1 only once the value is accepted below.
                        LocTabelaMil(Row).campo2 = CStr((LeituraCargo(CStr(Val(Value)))))

                        If LocTabelaMil(Row).campo2 = "" Then

                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 * from AtSaseCargo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                  glbPlataforma) Then
                    End If


                    ' The accepted code is stored and the form is marked as edited.
                    LocTabelaMil(Row).campo1 = Value
                    locControleAbandona = -1

            End Select

            Call tgrMilitar.Refresh()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same column handling as tgrMagistrado_Click, applied to the professor grid and LocTabelaPRO.
    ''' </summary>
    Private Sub tgrPRO_Click() Handles tgrPro.Click

        Try

            'verifica se foi clicado fora da primeira coluna

            If tgrPro.ColumnIndex = 2 Then

                tgrPro.ColumnIndex = 1

                Exit Sub

            End If

            If LocTabelaPRO(tgrPro.RowIndex).campo1 = "" Or Val(LocTabelaPRO(tgrPro.RowIndex).campo1) = 0 Then
                tgrPro.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same cargo lookup as tgrMagistrado_ButtonClick, with the result going into the professor
    ''' grid.
    ''' </summary>
    Private Sub TgrPRO_ButtonClick() Handles tgrPro.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = 11

            glbNomeDatabase = ""

            ' Le cargos
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Cargo"

            glbNomeTabela = "Cargo"

            glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [cdCargo] @[dsCargo] [dtDesativacao]"

            glbNomeColunas = "[Código] [Descrição do Grupo] [Código] [Descrição do Cargo] [Data de desativação]"
            glbTamanhoColunas = "6 20 6 40 19"

            glbRetorno = "cdCargo"

            glbSQL = "SELECT cdCargo, dscargo"
            glbSQL = " select CargoGrupo.cdCargoGrupo , CargoGrupo.dsCargoGrupo , Cargo.cdCargo , Cargo.dscargo, cargo.dtDesativacao"
            glbSQL = glbSQL & " From CargoGrupo"
            glbSQL = glbSQL & " RIGHT JOIN Cargo ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
            glbSQL = glbSQL & " order by CargoGrupo.dsCargoGrupo , Cargo.dsCargo"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                Call supTGItemSelect(tgrPro)

                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the help topic that matches the active column of the professor grid.
    ''' </summary>
    Private Sub tgrPRO_ColumnChange() Handles tgrPro.ColumnChange

        Try

            Select Case tgrPro.ColumnIndex

                Case 1

                    tgrPro.HelpContextID = 225561

                Case 2

                    tgrPro.HelpContextID = 225562

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies professor cells from LocTabelaPRO by row, and nothing while no row is selected.
    ''' </summary>
    Private Sub tgrPRO_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPro.Fetch

        Try

            If tgrPro.RowIndex = 0 Then Exit Sub

            Select Case Col

                Case 1

                    Value = LocTabelaPRO(Row).campo1

                Case 2

                    Value = LocTabelaPRO(Row).campo2


            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank professor row at the end, whatever Row says.
    ''' </summary>
    Private Sub tgrPRO_RowInsert(ByVal Row As Integer) Handles tgrPro.RowInsert

        Try

            Call IncluiNovaLinhaPRO()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected professor row through ExcluiLinhaPRO.
    ''' </summary>
    Private Sub tgrPRO_RowDelete(ByVal Row As Integer) Handles tgrPro.RowDelete

        Try

            Call ExcluiLinhaPRO()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrPRO_Leave() Handles tgrPro.Leave

        Try

            Call supValidaCampo(Me.tgrPro)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates a new professor code. It rejects duplicates within LocTabelaPRO (other rows only)
    ''' and codes present in the magistrado or militar arrays. A code LeituraCargo cannot describe
    ''' is also refused. Clearing a row before the last one deletes it.
    ''' </summary>
    Private Sub tgrPRO_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, _
                                    ByRef Cancel As Boolean) Handles tgrPro.CellValidate

        Try

            If Not supValidaCampo(Me.tgrPro) Then Exit Sub

            Select Case Col

                Case 1

                    If LocTabelaPRO(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocTabelaPRO, 1) Then

                            Cancel = False

                            Call ExcluiLinhaPRO()

                            Exit Sub

                        End If

                    Else

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                            If Val(LocTabelaPRO(x).campo1) = Val(Value) And x <> Row Then

                                Call supSMsgBox("Cargo já informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                            If Val(LocTabelaMag(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Magistrado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                            If Val(LocTabelaMil(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Militar!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        LocTabelaPRO(Row).campo2 = CStr(LeituraCargo(CStr(Val(Value))))

                        If LocTabelaPRO(Row).campo2 = "" Then

                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 * from AtSaseCargo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                  glbPlataforma) Then
                    End If


                    ' The accepted code is stored and the form is marked as edited.
                    LocTabelaPRO(Row).campo1 = Value
                    locControleAbandona = -1

            End Select

            Call tgrPro.Refresh()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same column handling as tgrMagistrado_Click, applied to the higher-education professor grid.
    ''' </summary>
    Private Sub tgrPROENSUP_Click() Handles tgrProEnSup.Click

        Try

            'verifica se foi clicado fora da primeira coluna

            If tgrProEnSup.ColumnIndex = 2 Then

                tgrProEnSup.ColumnIndex = 1

                Exit Sub

            End If

            If LocTabelaPROENSUP(tgrProEnSup.RowIndex).campo1 = "" Or Val(LocTabelaPROENSUP(tgrProEnSup.RowIndex).campo1) = 0 Then
                tgrProEnSup.ColumnIndex = 1
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same cargo lookup as tgrMagistrado_ButtonClick, with the result going into tgrProEnSup.
    ''' </summary>
    Private Sub TgrPROENSUP_ButtonClick() Handles tgrProEnSup.ButtonClick

        Try

            VB6Methods.Screen6.MousePointer = 11

            glbNomeDatabase = ""

            ' Le cargos
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Cargo"

            glbNomeTabela = "Cargo"

            glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [cdCargo] @[dsCargo] [dtDesativacao]"

            glbNomeColunas = "[Código] [Descrição do Grupo] [Código] [Descrição do Cargo] [Data de desativação]"
            glbTamanhoColunas = "6 20 6 40 19"

            glbRetorno = "cdCargo"

            glbSQL = "SELECT cdCargo, dscargo"
            glbSQL = " select CargoGrupo.cdCargoGrupo , CargoGrupo.dsCargoGrupo , Cargo.cdCargo , Cargo.dscargo, cargo.dtDesativacao"
            glbSQL = glbSQL & " From CargoGrupo"
            glbSQL = glbSQL & " RIGHT JOIN Cargo ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"
            glbSQL = glbSQL & " order by CargoGrupo.dsCargoGrupo , Cargo.dsCargo"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                Call supTGItemSelect(tgrProEnSup)

                SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same help topic numbers as the professor grid.
    ''' </summary>
    Private Sub tgrPROENSUP_ColumnChange() Handles tgrProEnSup.ColumnChange

        Try

            Select Case tgrProEnSup.ColumnIndex

                Case 1

                    tgrProEnSup.HelpContextID = 225561

                Case 2

                    tgrProEnSup.HelpContextID = 225562

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies higher-education professor cells from LocTabelaPROENSUP by row, and nothing while
    ''' no row is selected.
    ''' </summary>
    Private Sub tgrPROENSUP_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrProEnSup.Fetch

        Try

            If tgrProEnSup.RowIndex = 0 Then Exit Sub

            Select Case Col

                Case 1

                    Value = LocTabelaPROENSUP(Row).campo1

                Case 2

                    Value = LocTabelaPROENSUP(Row).campo2


            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank row to LocTabelaPROENSUP and its grid, whatever Row says.
    ''' </summary>
    Private Sub tgrPROENSUP_RowInsert(ByVal Row As Integer) Handles tgrProEnSup.RowInsert

        Try

            Call IncluiNovaLinhaPROENSUP()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected higher-education professor row through ExcluiLinhaPROENSUP.
    ''' </summary>
    Private Sub tgrPROENSUP_RowDelete(ByVal Row As Integer) Handles tgrProEnSup.RowDelete

        Try

            Call ExcluiLinhaPROENSUP()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Does more on leaving than the other grids. It stops when validation fails, and sends focus
    ''' back to the grid when supTGLostFocus returns 1. It leaves early when focus went to the
    ''' button bar, and otherwise lets pending events run.
    ''' </summary>
    Private Sub tgrPROENSUP_Leave() Handles tgrProEnSup.Leave

        Try

            If Not supValidaCampo(Me.tgrProEnSup) Then Exit Sub

            If supTGLostFocus(Me.tgrProEnSup) = 1 Then

                Call supVoltaCampo(Me.tgrProEnSup)

            End If


            If (Me.ActiveControl6 Is sbbButtonBar) Then Exit Sub

            VB6Methods.DoEvents6()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates a new higher-education professor code. It checks for duplicates within its own
    ''' array (other rows only) and in all three other arrays, then requires a description from
    ''' LeituraCargo. The empty-row rules are the same as in the other grids.
    ''' </summary>
    Private Sub tgrPROENSUP_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, _
                                         ByRef Cancel As Boolean) Handles tgrProEnSup.CellValidate

        Try

            If Not supValidaCampo(Me.tgrProEnSup) Then Exit Sub

            Select Case Col

                Case 1

                    If LocTabelaPROENSUP(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then

                        If Row < VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1) Then

                            Cancel = False

                            Call ExcluiLinhaPROENSUP()

                            Exit Sub

                        End If

                    Else

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPROENSUP, 1)

                            If Val(LocTabelaPROENSUP(x).campo1) = Val(Value) And x <> Row Then

                                Call supSMsgBox("Cargo já informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)

                            If Val(LocTabelaPRO(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Professor!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMag, 1)

                            If Val(LocTabelaMag(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Magistrado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaMil, 1)

                            If Val(LocTabelaMil(x).campo1) = Val(Value) Then

                                Call supSMsgBox("Cargo já informado no tipo Militar!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        Next x

                        ' An empty description means the cargo is not registered, and the value is
                        ' refused.
                        LocTabelaPROENSUP(Row).campo2 = CStr(LeituraCargo(CStr(Val(Value))))

                        If LocTabelaPROENSUP(Row).campo2 = "" Then

                            Call supSMsgBox("Cargo não cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 * from AtSaseCargo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                  glbPlataforma) Then
                    End If


                    ' The accepted code is stored and the form is marked as edited, which enables
                    ' the confirmation in Limpa.
                    LocTabelaPROENSUP(Row).campo1 = Value
                    locControleAbandona = -1

            End Select

            Call tgrProEnSup.Refresh()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
