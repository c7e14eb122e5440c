' Backs a maintenance form that writes type-0 rows of the RMIPManutencaoCadastral table. Those
' rows are either for one registration typed in txtCdMatricula or for many registrations listed in
' the trgMovimento grid, whose cells are held in the LocMovimento array indexed (column, row) from
' 1. Form_Load sizes and overlays the two grids, fills both cargo combos and creates a temporary
' table named in LocNomeTabela; Form_Unload closes the recordsets and destroys that table. The
' text-box and grid save paths run as one transaction of delete-then-insert statements, while
' ExcluiSeleciona deletes by walking snpDataControl. Both paths send errors to a label where
' supVerificaErro decides between retrying and clearing the form.
Imports VBLibrary
Imports SULibrary

Partial Class frmRMIPManutCadastral
    Inherits frmBase


    ''' <summary>
    ''' Form_Load places this grid exactly over trgMovimento; ExcluiSeleciona and sbbButtonBar_Limpa
    ''' check its row count alongside the snpDataControl recordset.
    ''' </summary>
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents trgMovimento As SUControls.SUGrid
    ''' <summary>
    ''' Disabled in Form_Load together with chkgera and chkSubstitui, which also start unchecked and
    ''' disabled.
    ''' </summary>
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents fraDados As SUControls.SUFrame
    ''' <summary>
    ''' Moved onto fraDados's position and shown at load while fraDados is hidden.
    ''' </summary>
    Public WithEvents FraMatricula As SUControls.SUFrame

    ''' <summary>
    ''' Selection mode hands off to GravaSeleciona; the other modes replace type-0 rows either for
    ''' the typed registration or for each grid row.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If optSeleciona.Value Then
            GravaSeleciona()
        ElseIf trgMovimento.Rows = 1 And LocMovimento(1, 1).ToString() = "" And LocMovimento(4, 1).ToString() = "" Then
            modSULIB.supSMsgBox("Falta informar Movimento !", 48)
            modSULIB.supVoltaCampo(trgMovimento)
        Else
            Dim e As Short
            For e = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                If Val(LocMovimento(1, e)) = 0 Then Exit For
            Next
            For e = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                If Val(LocMovimento(1, e)) = 0 Then Exit For
                If Not VB6Methods.IsNumeric6(LocMovimento(4, e)) Then Exit For
            Next
            ' The hourglass is set before the authorization check, and a refused check leaves the
            ' sub at that point.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
            ' Every statement up to supCommitTrans runs in this transaction, and any
            ' supCreateRecordset that returns false jumps to L3 instead of continuing.
            modSUSQL.supBeginTrans()
            On Error GoTo L3
            If optMatricula.Value Then
                ' A registration with a hyphen loses the character before its last digit, so
                ' "1234-5" becomes "1234" & "5" = 12345; this assumes the hyphen is the
                ' second-to-last character.
                If InStr(txtCdMatricula.Text, "-") <> 0 Then
                    LoccdMatricula = CInt(Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1))
                Else
                    LoccdMatricula = CInt(txtCdMatricula.Text)
                End If
                ' Existing type-0 rows for this registration and contract are deleted first, so
                ' the inserts below replace them instead of piling up duplicates.
                modSULIB.glbSQL = "DELETE from RMIPManutencaoCadastral "
                modSULIB.glbSQL = modSULIB.glbSQL & " Where CdMatricula = " & LoccdMatricula
                ' Val yields 0 for a blank contract mask, so a blank contract still produces a
                ' valid numeric clause.
                modSULIB.glbSQL = modSULIB.glbSQL & " And sqContrato = " & Val(mskSqContrato.Text)
                modSULIB.glbSQL &= " And tpRegistro = 0"
                If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Executa, modSUSQL.glbPlataforma) Then GoTo L3
                ' Rows are inserted in grid order, and the loop ends at the first row whose column
                ' 4 is empty or not numeric, so no row after such a gap is saved.
                For e = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                    If Not VB6Methods.IsNumeric6(LocMovimento(4, e)) Then Exit For
                    If LocMovimento(4, e) = "" Then Exit For
                    If VB6Methods.IsNumeric6(LocMovimento(4, e)) Then
                        modSULIB.glbSQL = "INSERT INTO RMIPManutencaoCadastral ("
                        modSULIB.glbSQL &= "CdMatricula, "
                        modSULIB.glbSQL &= "SqContrato, "
                        modSULIB.glbSQL &= "tpRegistro, "
                        modSULIB.glbSQL &= "nmConteudo, "
                        modSULIB.glbSQL &= "dsConteudo) "
                        modSULIB.glbSQL &= "VALUES ("
                        modSULIB.glbSQL &= LoccdMatricula
                        modSULIB.glbSQL = modSULIB.glbSQL & ", " & Val(mskSqContrato.Text)
                        modSULIB.glbSQL &= ", 0"
                        ' nmConteudo is always written as an empty quoted literal and dsConteudo
                        ' as the column 4 text between double quotes; ExcluiSeleciona later
                        ' matches rows on this same empty nmConteudo.
                        modSULIB.glbSQL &= ", """""
                        modSULIB.glbSQL &= ", """ & LocMovimento(4, e) & """"
                        modSULIB.glbSQL &= ")"
                        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Executa, modSUSQL.glbPlataforma) Then GoTo L3
                    End If
                Next
            Else
                ' In grid mode each row carries its own registration in column 1 and contract in
                ' column 2. The loop ends at the first row whose column 4 is not numeric.
                For e = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                    If optMatricula.Value Then
                        If Trim(LocMovimento(1, e)) = "" Then Exit For
                    Else
                        If Not VB6Methods.IsNumeric6(LocMovimento(4, e)) Then Exit For
                    End If
                    ' Same hyphen rule as the text box: "987-6" becomes 9876.
                    If InStr(LocMovimento(1, e), "-") <> 0 Then
                        LoccdMatricula = CInt(Mid(LocMovimento(1, e), 1, VB6Methods.Len6(LocMovimento(1, e)) - 2) & Mid(LocMovimento(1, e), VB6Methods.Len6(LocMovimento(1, e)), 1))
                    Else
                        LoccdMatricula = CInt(LocMovimento(1, e))
                    End If
                    modSULIB.glbSQL = "DELETE from RMIPManutencaoCadastral "
                    modSULIB.glbSQL = modSULIB.glbSQL & " Where CdMatricula = " & LoccdMatricula
                    ' CShort requires the contract cell to hold a number that fits in a Short.
                    modSULIB.glbSQL = modSULIB.glbSQL & " And sqContrato = " & CShort(LocMovimento(2, e))
                    modSULIB.glbSQL &= " And tpRegistro = 0"
                    ' The delete runs for every row reached, even when no insert follows, so a row
                    ' with registration "0" only clears that pair's records.
                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Executa, modSUSQL.glbPlataforma) Then GoTo L3
                    ' Only rows with a real registration get a new record; a blank or "0" in
                    ' column 1 skips the insert.
                    If Trim(LocMovimento(1, e)) <> "" And LocMovimento(1, e) <> "0" Then
                        modSULIB.glbSQL = "INSERT INTO RMIPManutencaoCadastral ("
                        modSULIB.glbSQL &= "CdMatricula, "
                        modSULIB.glbSQL &= "SqContrato, "
                        modSULIB.glbSQL &= "tpRegistro, "
                        modSULIB.glbSQL &= "nmConteudo, "
                        modSULIB.glbSQL &= "dsConteudo) "
                        modSULIB.glbSQL &= "VALUES ("
                        ' The registration is converted again with the same rule, for the VALUES
                        ' list and for LoccdMatricula.
                        If InStr(LocMovimento(1, e), "-") <> 0 Then
                            modSULIB.glbSQL &= CInt(Mid(LocMovimento(1, e), 1, VB6Methods.Len6(LocMovimento(1, e)) - 2) & Mid(LocMovimento(1, e), VB6Methods.Len6(LocMovimento(1, e)), 1))
                            LoccdMatricula = CInt(Mid(LocMovimento(1, e), 1, VB6Methods.Len6(LocMovimento(1, e)) - 2) & Mid(LocMovimento(1, e), VB6Methods.Len6(LocMovimento(1, e)), 1))
                        Else
                            modSULIB.glbSQL &= CInt(LocMovimento(1, e))
                            LoccdMatricula = CInt(LocMovimento(1, e))
                        End If
                        modSULIB.glbSQL = modSULIB.glbSQL & ", " & CShort(LocMovimento(2, e))
                        modSULIB.glbSQL &= ", 0"
                        modSULIB.glbSQL &= ", """""
                        modSULIB.glbSQL &= ", """ & LocMovimento(4, e) & """"
                        modSULIB.glbSQL &= ")"
                        If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Executa, modSUSQL.glbPlataforma) Then GoTo L3
                    End If
                Next
            End If
            ' After the commit, Limpa_form resets the screen for the next entry.
            modSUSQL.supCommitTrans()
            Limpa_form()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
' The value from supVerificaErro picks the recovery: 1 re-runs the statement that raised the
' error, and 2 clears the form and restores the pointer. Any other value ends the sub with nothing
' more done.
L3:
            Select Case modSULIB.supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    modSULIB.supLimpaForm(Me)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Resets the form, then empties the selection grid and forgets the second table name.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Limpa_form()
        ' Errors are ignored so that closing a recordset that was never opened does not stop the
        ' rest of the reset.
        On Error Resume Next
        snpDataControl.Close()
        ' RowIndex is moved back to 0 only when the grid has rows.
        If trgDataControl.Rows > 0 Then
            trgDataControl.RowIndex = 0
        End If
        trgDataControl.Clear()
        trgDataControl.Refresh(0)
        LocNomeTabela2 = ""
    End Sub

    ''' <summary>
    ''' Each navigation button passes the form and 0 to its modGPLIB routine, and any exception goes
    ''' to supTrataErro with the current Err.
    ''' </summary>
    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Try
            modGPLIB.Objeto_cmdPessoaAnterior(Me, 0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        Try
            modGPLIB.Objeto_cmdPessoaProxima(Me, 0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        Try
            modGPLIB.Objeto_cmdPessoaUltima(Me, 0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection options to "S", except inMostraDataDeAte, which is set to "N", then shows
    ''' frmSeleciona with them. Afterwards it reapplies the column style that Form_Load gives to
    ''' columns 1 and 2.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting every later row of LocMovimento up one and
    ''' shrinking the array's second dimension by one.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim c As Short
        ' Does nothing when no row is current, or when selection mode has only one row.
        If Not (optSeleciona.Value And VB6ArrayMethods.UBound6(LocMovimento, 2) = 1) AndAlso trgMovimento.RowIndex > 0 Then
            ' With 3 rows and RowIndex 2, c runs from 3 to 3, so row 3 is copied into row 2, and
            ' the ReDim then cuts the array to 2 rows.
            For c = trgMovimento.RowIndex + 1 To trgMovimento.Rows
                LocMovimento(1, c - 1) = LocMovimento(1, c)
                LocMovimento(2, c - 1) = LocMovimento(2, c)
                LocMovimento(3, c - 1) = LocMovimento(3, c)
                LocMovimento(4, c - 1) = LocMovimento(4, c)
                LocMovimento(5, c - 1) = LocMovimento(5, c)
            Next
            ReDim Preserve LocMovimento(5, VB6ArrayMethods.UBound6(LocMovimento, 2) - 1)
            ' Removing the last row leaves an upper bound of 0, so a fresh blank line is added in
            ' its place and the grid is not resized here.
            If VB6ArrayMethods.UBound6(LocMovimento, 2) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            End If
            trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
            trgMovimento.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Deletes, in one transaction, the type-0 record matching each record of snpDataControl.
    ''' </summary>
    Private Sub ExcluiSeleciona()
        If trgDataControl.Rows = 0 Then Exit Sub
        ' An empty grid or an exhausted recordset means there is nothing to delete.
        If snpDataControl.EOF Then Exit Sub
        On Error GoTo L1
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
        modSUSQL.supBeginTrans()
        ' The walk starts from the first record whatever the current position is, so every listed
        ' record is processed.
        snpDataControl.MoveFirst()
        Do While Not snpDataControl.EOF
            modSULIB.glbSQL = "DELETE FROM RMIPManutencaoCadastral"
            modSULIB.glbSQL &= " WHERE (cdMatricula = " & snpDataControl("cdMatricula").Value
            modSULIB.glbSQL &= " AND sqContrato = " & snpDataControl("Sqcontrato").Value & ")"
            modSULIB.glbSQL &= " AND tpRegistro = 0"
            modSULIB.glbSQL &= " AND nmConteudo = """""
            ' dsConteudo is compared with the record's cdCargo without quotes, unlike the quoted
            ' values written by the save path.
            modSULIB.glbSQL &= " AND dsConteudo = " & snpDataControl("cdCargo").Value
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Executa, modSUSQL.glbPlataforma) Then GoTo L1
            snpDataControl.MoveNext()
        Loop
        modSUSQL.supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        modSULIB.supLimpaForm(Me)
        Exit Sub
L1:
        ' The pointer is restored before asking supVerificaErro, so even a retry runs with the
        ' default pointer.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case modSULIB.supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                modSULIB.supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Sets up layout, combos and the temporary table once, when the form loads.
    ''' </summary>
    Private Sub Form_Load()
        Dim x As Short
        Dim c As Short
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Set to -1 so that Form_Paint clears the form on the first paint only.
            locPrimeiraVez = -1
            Me.Icon = My.Forms.mdiPrincipal.Icon
            ' Val turns a missing Empresa flag into 0 before it is stored in locUtilizaAtoLegal.
            locUtilizaAtoLegal = CShort(Val(modComum.BuscaDescricao("Empresa", CStr(modComum.glbCdEmpresa), "cdEmpresa", "inUtilizaAtoLegal", "")))
            modGPLIB.ajustaPropriedadesPadrao(Me)
            ' GetSystemMetrics(0) returns the primary screen width in pixels; screens wider than
            ' 800 get a form 1000 units narrower than the main window, and others get one 203
            ' units narrower.
            x = GetSystemMetrics(0)
            Me.Left = 1
            Me.Height = My.Forms.mdiPrincipal.Height - 1700
            trgMovimento.Height = Me.Height - trgMovimento.Top - 500
            If x > 800 Then
                Me.Width = My.Forms.mdiPrincipal.Width - 1000
            Else
                Me.Width = My.Forms.mdiPrincipal.Width - 203
            End If
            trgMovimento.Width = Me.Width - 100
            ' This width is overwritten three lines below, when the grid takes trgMovimento's
            ' width.
            trgDataControl.Width = Me.Width - 200
            trgDataControl.Top = trgMovimento.Top
            trgDataControl.Left = trgMovimento.Left
            trgDataControl.Width = trgMovimento.Width
            trgDataControl.Height = trgMovimento.Height
            FraMatricula.Top = fraDados.Top
            FraMatricula.Left = fraDados.Left
            FraMatricula.Visible = True
            fraDados.Visible = False
            ' Only columns 4 and 5 of the movement grid are visible; buttons are enabled on
            ' columns 1, 2 and 4.
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226
            trgMovimento.ColumnButton(1) = True
            trgMovimento.ColumnButton(2) = True
            trgMovimento.ColumnButton(4) = True
            For c = 1 To trgMovimento.Columns
                trgMovimento.ColumnCellAttrs(c) = True
            Next
            For c = 1 To trgDataControl.Columns
                trgDataControl.ColumnCellAttrs(c) = True
            Next
            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = True
            chkgera.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkSubstitui.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkgera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False
            ' Each RMIPCargoComConf row is added to both combos as "cdCargo-dsCargo", for example
            ' "12-Diretor" from cdCargo 12.
            modSULIB.glbSQL = "Select * from RMIPCargoComConf"
            If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, modSUSQL.glbPlataforma) Then
                Do While Not modSUSQL.glbSnapShot.EOF
                    cboExerceCargo.AddItem(modSUSQL.glbSnapShot("cdCargo").Value & "-" & modSUSQL.glbSnapShot("dsCargo").Value, -1)
                    cboExerceCargoPara.AddItem(modSUSQL.glbSnapShot("cdCargo").Value & "-" & modSUSQL.glbSnapShot("dsCargo").Value, -1)
                    modSUSQL.glbSnapShot.MoveNext()
                Loop
                modSUSQL.glbSnapShot.Close()
            End If
            dadosSelecaoFuncionario.dtAte = modComum.glbDtRef
            ' The temporary table name is "TMP" followed by the timer value formatted as six
            ' digits.
            LocNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' TabelaTempCria must succeed before the rest of the setup runs; if it returns false,
            ' the load stops here.
            If Not TabelaTempCria() Then Exit Sub
            LocNomeTabela2 = ""
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            modGPLIB.glbCdAtivo = 0
            modSULIB.supCentralizaForm(Me)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint after Form_Load, then lowers the flag so that later
    ''' repaints keep the user's input.
    ''' </summary>
    Private Sub Form_Paint()
        Try
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                modSULIB.supLimpaForm(Me)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored so that each cleanup step runs even if a recordset was never opened; the
    ''' temporary table created at load is destroyed last.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        snpDataControl.Close()
        snpMovimento.Close()
        TabelaTempDestroi()
    End Sub
End Class
