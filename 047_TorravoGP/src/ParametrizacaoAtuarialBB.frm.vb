' Saves and clears the actuarial parameter form: the base month, three grids of entries (active,
' inactive and pensioner) and two cargo lists (NOR and PRO). sbbButtonBar_Grava first checks the
' month and each grid tab by tab, stopping on the first bad cell, and then checks the user's
' authorization. After that it replaces the stored rows inside one transaction, table by table,
' with a delete followed by inserts. After the commit it clears the form and reloads it from the
' database. The grids are backed by the LocTabela* arrays, which the code reads from index 1 and
' treats as ending at the first row with an empty campo1.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmParametrizacaoAtuarialBB
    Inherits frmBase

    ''' <summary>
    ''' Save handler. It validates, writes every table in one transaction, and reloads the screen on
    ''' success. Each validation failure shows a message, moves focus to the offending control and
    ''' exits without writing anything.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        '*************************************************************************************
        'DESCRICAO: Gravacao da tabela
        '*************************************************************************************
        On Error GoTo supGravaErro

        ' The tab is switched before each check so that supVoltaCampo can put focus on a control
        ' that is visible.
        zzzTrocaTab(picTabs, 0)
        ' ListIndex is -1 when no month has been chosen in the combo.
        If cboMeses.ListIndex = -1 Then
            supSMsgBox("Informe o mes da data base", vbExclamation + vbOKOnly)
            supVoltaCampo(cboMeses)
            Exit Sub
        End If

        zzzTrocaTab(picTabs, 1)

        ' A grid with a single row whose column 2 is blank counts as having no entries at all.
        If TgrInativo.Rows = 1 And TgrInativo.ColumnText(2) = "" Then
            supSMsgBox("Verbas devem ser Informadas!", vbExclamation + vbOKOnly)
            zzzTrocaTab(picTabs, 1)
            supVoltaCampo(TgrInativo)
            Exit Sub
        End If

        ' Index 0 is skipped, so the data starts at slot 1. The first row with an empty campo1
        ' ends the list, and any rows after it are neither validated nor saved.
        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
            If LocTabelaInativo(x).campo1 = "" Then Exit For
            ' The empty Then branch is the accepted case. Only the exact characters + or - pass
            ' this check.
            If LocTabelaInativo(x).campo3 = "+" Or LocTabelaInativo(x).campo3 = "-" Then
            Else
                supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                ' The grid cursor is placed on the bad cell (column 3 for the operation) so the
                ' user lands on it.
                TgrInativo.RowIndex = x
                TgrInativo.ColumnIndex = 3
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(TgrInativo)
                Exit Sub
            End If
            ' The comparison uses the upper-cased value, so "m" and "i" are accepted. The value is
            ' also saved upper-cased.
            If UCase(LocTabelaInativo(x).campo4) = "M" Or UCase(LocTabelaInativo(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                TgrInativo.RowIndex = x
                TgrInativo.ColumnIndex = 4
                zzzTrocaTab(picTabs, 1)
                supVoltaCampo(TgrInativo)
                Exit Sub
            End If
        Next

        zzzTrocaTab(picTabs, 2)

        If tgrAtivo.Rows = 1 And tgrAtivo.ColumnText(2) = "" Then
            supSMsgBox("Verbas devem ser Informadas!", vbExclamation + vbOKOnly)
            ' tgrAtivo shares its tab with the cargo frames. The verba option is selected and only
            ' fraVerba is shown so that the grid is visible before focus moves to it.
            optVerba.Value = True
            fraCargoPRO.Visible = False
            fraCargoNOR.Visible = False
            fraVerba.Visible = True
            zzzTrocaTab(picTabs, 2)
            supVoltaCampo(tgrAtivo)
            Exit Sub
        End If

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
            If LocTabelaAtivo(x).campo1 = "" Then Exit For
            If LocTabelaAtivo(x).campo3 = "+" Or LocTabelaAtivo(x).campo3 = "-" Then
            Else
                supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                tgrAtivo.RowIndex = x
                tgrAtivo.ColumnIndex = 3
                optVerba.Value = True
                fraCargoPRO.Visible = False
                fraCargoNOR.Visible = False
                fraVerba.Visible = True
                zzzTrocaTab(picTabs, 2)
                supVoltaCampo(tgrAtivo)
                Exit Sub
            End If
            If UCase(LocTabelaAtivo(x).campo4) = "M" Or UCase(LocTabelaAtivo(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                tgrAtivo.RowIndex = x
                tgrAtivo.ColumnIndex = 4
                optVerba.Value = True
                fraCargoPRO.Visible = False
                fraCargoNOR.Visible = False
                fraVerba.Visible = True
                zzzTrocaTab(picTabs, 2)
                supVoltaCampo(tgrAtivo)
                Exit Sub
            End If
        Next

        zzzTrocaTab(picTabs, 3)

        If tgrPensionista.Rows = 1 And tgrPensionista.ColumnText(2) = "" Then
            supSMsgBox("Verbas devem ser Informadas!", vbExclamation + vbOKOnly)
            zzzTrocaTab(picTabs, 3)
            supVoltaCampo(tgrPensionista)
            Exit Sub
        End If

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
            If LocTabelaPensionista(x).campo1 = "" Then Exit For
            If LocTabelaPensionista(x).campo3 = "+" Or LocTabelaPensionista(x).campo3 = "-" Then
            Else
                supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                tgrPensionista.RowIndex = x
                tgrPensionista.ColumnIndex = 3
                zzzTrocaTab(picTabs, 3)
                supVoltaCampo(tgrPensionista)
                Exit Sub
            End If
            If UCase(LocTabelaPensionista(x).campo4) = "M" Or UCase(LocTabelaPensionista(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                tgrPensionista.RowIndex = x
                tgrPensionista.ColumnIndex = 4
                zzzTrocaTab(picTabs, 3)
                supVoltaCampo(tgrPensionista)
                Exit Sub
            End If
        Next

        ' Authorization is checked only after all validation has passed. If it is denied, the
        ' mouse pointer is reset and nothing is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Every DELETE and INSERT from here until supCommitTrans is issued inside this
        ' transaction.
        supBeginTrans()

        ' InstalacaoFundoBB is emptied completely and then receives a single row holding the
        ' chosen month.
        glbSQL = "DELETE from InstalacaoFundoBB"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        glbSQL = "INSERT INTO InstalacaoFundoBB ("
        glbSQL = glbSQL & "cdMesDataBase) VALUES ("

        ' ListIndex is zero-based, so 1 is added to it. For example, the third entry (index 2) is
        ' stored as 3.
        glbSQL = glbSQL & cboMeses.ListIndex + 1 & ")"
        ' A failed insert rolls back and leaves the sub with no message. A failed DELETE instead
        ' jumps to supErro.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If

        ' Verbas are replaced one TpVerba at a time: 1 comes from the active grid, 2 from the
        ' inactive grid and 3 from the pensioner grid. Each DELETE is limited to the current SGUF
        ' and CdTribunal 0, so rows for other values are kept.
        glbSQL = "DELETE from InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 1 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
            If LocTabelaAtivo(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO InstalacaoVerbasTCE ("
            glbSQL = glbSQL & "SGUF, "
            glbSQL = glbSQL & "CdTribunal, "
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            ' When locUF.Value is Null, the literal + is written as SGUF.
            glbSQL = glbSQL & """" & If(IsNull(locUF.Value), "+", supDuplicaAspas(locUF.Value)) & """, "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 1 & ", "
            ' Val reads the leading numeric part of campo1. For example, "12a" becomes 12 and text
            ' without digits becomes 0.
            glbSQL = glbSQL & Val(LocTabelaAtivo(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaAtivo(x).campo3) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaAtivo(x).campo4)) & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
        Next

        ' Same delete-then-insert as for TpVerba 1, but filled from the inactive array.
        glbSQL = "DELETE from InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 2 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaInativo, 1)
            If LocTabelaInativo(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO InstalacaoVerbasTCE ("
            glbSQL = glbSQL & "SGUF, "
            glbSQL = glbSQL & "CdTribunal, "
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & """" & If(IsNull(locUF.Value), "+", supDuplicaAspas(locUF.Value)) & """, "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 2 & ", "
            glbSQL = glbSQL & Val(LocTabelaInativo(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaInativo(x).campo3) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaInativo(x).campo4)) & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
        Next

        ' Same again for TpVerba 3, filled from the pensioner array.
        glbSQL = "DELETE from InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 3 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPensionista, 1)
            If LocTabelaPensionista(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO InstalacaoVerbasTCE ("
            glbSQL = glbSQL & "SGUF, "
            glbSQL = glbSQL & "CdTribunal, "
            glbSQL = glbSQL & "TpVerba, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor) VALUES ("
            glbSQL = glbSQL & """" & If(IsNull(locUF.Value), "+", supDuplicaAspas(locUF.Value)) & """, "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 3 & ", "
            glbSQL = glbSQL & Val(LocTabelaPensionista(x).campo1) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaPensionista(x).campo3) & """, "
            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaPensionista(x).campo4)) & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
        Next

        ' Cargo rows for CdFundo 1 and TpProcesso 0 are replaced by type: TpCargo 1 comes from
        ' LocTabelaNOR and TpCargo 2 from LocTabelaPRO.
        glbSQL = "DELETE from CadastroFundoBB"
        glbSQL = glbSQL & " where CdFundo = 1 "
        glbSQL = glbSQL & " and TpProcesso = 0 "
        glbSQL = glbSQL & " and TpCargo = 1 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaNOR, 1)
            If LocTabelaNOR(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO CadastroFundoBB ("
            glbSQL = glbSQL & "CdFundo, "
            glbSQL = glbSQL & "TpProcesso, "
            glbSQL = glbSQL & "TpCargo, "
            glbSQL = glbSQL & "CdCargo) VALUES ("
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 1 & ", "
            ' Only campo1 of each cargo entry is stored, as the numeric CdCargo.
            glbSQL = glbSQL & Val(LocTabelaNOR(x).campo1) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
        Next

        glbSQL = "DELETE from CadastroFundoBB"
        glbSQL = glbSQL & " where CdFundo = 1 "
        glbSQL = glbSQL & " and TpProcesso = 0 "
        glbSQL = glbSQL & " and TpCargo = 2 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then GoTo supErro

        For x = 1 To VB6ArrayMethods.UBound6(LocTabelaPRO, 1)
            If LocTabelaPRO(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO CadastroFundoBB ("
            glbSQL = glbSQL & "CdFundo, "
            glbSQL = glbSQL & "TpProcesso, "
            glbSQL = glbSQL & "TpCargo, "
            glbSQL = glbSQL & "CdCargo) VALUES ("
            glbSQL = glbSQL & 1 & ", "
            glbSQL = glbSQL & 0 & ", "
            glbSQL = glbSQL & 2 & ", "
            glbSQL = glbSQL & Val(LocTabelaPRO(x).campo1) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OPENDYNASET, glbPlataforma) Then
                supRollBack()
                Exit Sub
            End If
        Next

        ' The update log call runs before the commit.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASATUBB")
        supCommitTrans()

        supSMsgBox("Gravação efetuada com sucesso.", vbExclamation)

        ' The form is cleared, reinitialized and then read back, so the grids show what is now
        ' stored.
        LimpaFormNovo(Me)
        Inicializacao_de_Campos()
        Leitura()

        Exit Sub
' This block is reached by GoTo after a failed DELETE. A result of 1 from supVerificaErro resumes
' execution, a result of 2 clears the form, and any other value just exits.
supErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
            Case Else
        End Select

        Exit Sub
' This handles runtime errors raised anywhere in the sub through On Error GoTo supGravaErro.
supGravaErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Clear handler. It makes sure each array has at least one row, puts focus on the month, and
    ''' reloads the form with the Save button disabled while the reload runs.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'DESCRICAO: Limpar tela

        Try

            Inicializacao_de_Campos()
            ' An upper bound of 0 means there is no data row past the unused slot 0. In that case
            ' IncluiNovaLinha* adds a blank row for the matching grid.
            If VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) = 0 Then
                IncluiNovaLinha()
            End If
            If VB6ArrayMethods.UBound6(LocTabelaInativo, 1) = 0 Then
                IncluiNovaLinha1()
            End If
            If VB6ArrayMethods.UBound6(LocTabelaPRO, 1) = 0 Then
                IncluiNovaLinhaPRO()
            End If
            If VB6ArrayMethods.UBound6(LocTabelaNOR, 1) = 0 Then
                IncluiNovaLinhaNOR()
            End If
            If VB6ArrayMethods.UBound6(LocTabelaPensionista, 1) = 0 Then
                IncluiNovaLinha2()
            End If
            ' Focus goes to the month combo on tab 0.
            supVoltaCampoComSSTab(picTabs, cboMeses, 0)
            ' Save is disabled while the form is cleared and read back, and is enabled again only
            ' if no exception occurs.
            sbbButtonBar.ButtonEnabled("Grava") = False
            LimpaFormNovo(Me)
            Inicializacao_de_Campos()
            Leitura()
            sbbButtonBar.ButtonEnabled("Grava") = True
        Catch ex As Exception
            ' The Catch block passes the VB Err object to supTrataErro, not the caught exception.
            supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected active row by copying every later entry up one slot and then shrinking
    ''' the array by one. For example, with 4 rows and RowIndex 2, rows 3 and 4 move into slots 2
    ''' and 3 and the array is cut to 3. The code assumes tgrAtivo.Rows equals the array's upper
    ''' bound.
    ''' </summary>
    Private Sub excluilinha()
        ' A RowIndex of 0 means no data row is selected, so nothing is removed.
        If tgrAtivo.RowIndex > 0 Then
            For x = tgrAtivo.RowIndex + 1 To tgrAtivo.Rows
                LocTabelaAtivo(x - 1).campo1 = LocTabelaAtivo(x).campo1
                LocTabelaAtivo(x - 1).campo2 = LocTabelaAtivo(x).campo2
                LocTabelaAtivo(x - 1).campo3 = LocTabelaAtivo(x).campo3
                LocTabelaAtivo(x - 1).campo4 = LocTabelaAtivo(x).campo4
            Next x
            ' ReDim Preserve drops the last slot, which now holds a copy of the row before it.
            ReDim Preserve LocTabelaAtivo(VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) - 1)
            ' If the array becomes empty, a fresh blank row is added. Otherwise the grid's row
            ' count is shrunk to match the array and the grid is redrawn.
            If VB6ArrayMethods.UBound6(LocTabelaAtivo, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrAtivo.Rows = VB6ArrayMethods.UBound6(LocTabelaAtivo, 1)
                tgrAtivo.Refresh(0)
            End If
        End If
    End Sub
End Class
