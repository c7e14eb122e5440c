' Maintains INSS relation columns and, for each column, the pay items (verbas) summed into it for
' each pay nature. A visible column number (1 to 7) is stored shifted by glfApontador: 0 under the
' INSS option and 50 under the provident fund option. Leaving the column field loads the column
' row and its verbas into locTabelaCampo, which backs the grid through Fetch and CellValidate.
' Saving inserts or updates the column row, then replaces the verbas of the selected nature inside
' one transaction. Deleting removes the column and all of its verbas.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
#End Region
Public Class clrInstalacaoRelacaoINSS
    Inherits SUControlador
    ''' <summary>
    ''' Loop counter shared at class level by the save loop, the row-deletion shift and the
    ''' duplicate-code check.
    ''' </summary>
    Dim x As Short
    Dim snpRelacaoINSSColunas As DAORecordset
    Dim snpRelacaoINSSVerbas As DAORecordset
    Dim locTabItens() As String
    ''' <summary>
    ''' Grid backing store, used 1-based: element 0 is never shown, and element n is grid row n. In
    ''' each element, campo1 is the verba code, campo2 its description from Procuraverba and campo3
    ''' the operation sign "+" or "-". Its upper bound is kept equal to tgrnrCampo.Rows, and the
    ''' last element is normally an empty row for new input.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
    ''' <summary>
    ''' Offset added to the visible column number to get the stored nrColuna: 0 for the INSS plan
    ''' and 50 for the provident fund plan. For example, visible column 3 is stored as 53 when the
    ''' fund option is chosen.
    ''' </summary>
    Dim glfApontador As Short

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents msknrColuna As SUControls.ISUMask
    Public WithEvents txtnaColuna As SUControls.ISUMask
    Public WithEvents txtnmColuna As SUControls.ISUMask
    Public WithEvents optInss As SUControls.ISUOptionButton
    Public WithEvents optSalNormal As SUControls.ISUOptionButton
    Public WithEvents tgrnrCampo As SUControls.ISUGrid
    Public WithEvents optFerias As SUControls.ISUOptionButton
    Public WithEvents optDecTercSalario As SUControls.ISUOptionButton
    Public WithEvents optFundoPrev As SUControls.ISUOptionButton


    ''' <summary>
    ''' Returns the form to its starting state. Save and delete stay disabled until a column is
    ''' loaded, the fields are emptied and unlocked, INSS and normal salary are selected and the
    ''' grid is emptied.
    ''' </summary>
    Private Sub subLimpaFormulario()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        msknrColuna.Clear()
        txtnaColuna.Clear()
        txtnmColuna.Clear()
        msknrColuna.Enabled = True
        txtnaColuna.Enabled = True
        txtnmColuna.Enabled = True
        optInss.Value = True
        optSalNormal.Value = True
        ' Keeps the offset consistent with the plan option set just above.
        If optInss.Value = True Then
            glfApontador = 0
        Else
            glfApontador = 50
        End If
        tgrnrCampo.Rows = 0
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for columns of the current plan. The lookup is configured entirely
    ''' through the glb* globals that supConsultaTabela reads.
    ''' </summary>
    Public Sub msknrColuna_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Coluna"
            glbNomeTabela = "RelacaoINSSColunas"
            glbCampo = "[nrColuna1] [naColuna] [nmColuna]"
            glbTamanhoColunas = "6 12 40"
            glbNomeColunas = "[Coluna] [Nome] [Descrição]"
            glbRetorno = "nrColuna1"
            ' The query subtracts the offset, so the list shows visible numbers and returns
            ' nrColuna1; stored 53 appears as 3 when glfApontador is 50. The WHERE clause keeps
            ' each plan in its own range: above 49 for the fund and below 50 for INSS.
            glbSQL = "SELECT nrColuna - " & CStr(glfApontador) & " AS nrColuna1, naColuna, nmColuna FROM RelacaoINSSColunas "
            If glfApontador = 50 Then
                glbSQL = glbSQL & " WHERE nrColuna > 49"
            Else
                glbSQL = glbSQL & " WHERE nrColuna < 50"
            End If
            glbNomeDatabase = ""
            SULibrary.glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            VB6Methods.DoEvents6()
            ' A selected number is written back to the field and the column's name fields are
            ' read; its verbas are read by msknrColuna_Leave.
            If glbItemSelect <> "" Then
                msknrColuna.Text = glbItemSelect
                subLeituraColuna()
                SULibrary.supVoltaCampo(msknrColuna)
            Else
                SULibrary.supVoltaCampo(msknrColuna)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the column row and its verbas in one transaction, after the permission check, the
    ''' authorization check and user confirmation.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim sql As String
        If supPermiteExclusao(Me.Form, False, True) = False Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro

        'Exclui em RelaçãoINSSColunas
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
        If supConfirmaExclusao() Then

            Call supBeginTrans()
            ' The key is rebuilt as the visible number plus the offset, so the same digit deletes
            ' a different row under each plan.
            sql = "DELETE * FROM RelacaoINSSColunas WHERE nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                Call supRollback()
                GoTo TrataErro
            End If
            'EXCLUIR EM RELACAOINSSVERBAS
            sql = "DELETE * FROM  RelacaoINSSVerbas"
            ' This delete has no inNatureza filter, unlike the one in the save, so the verbas of
            ' every nature for the column are removed.
            sql = sql & " WHERE nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                Call supRollback()
                GoTo TrataErro
            End If

            ' The log names the nature from the options: Férias, else Salário, else 13.Salário.
            supLogAtualizacao(sbbButtonBar.Menu, "EXC  RELACAOINSSCOLUNAS-nrColuna:" & msknrColuna.Text & _
                                         ";Natureza:" & If(optFerias.Value = True, "Férias", If(optSalNormal.Value = True, "Salário", "13.Salário")))
            supCommitTrans()
            supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub
' supVerificaErro picks the outcome: 1 retries the failing statement through Resume and 2 clears
' the form. Any other result leaves the form as it is.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the column and its verbas for the selected nature. After the permission,
    ''' required-field and authorization checks, it opens a transaction, inserts or updates the
    ''' column row, then deletes and re-inserts that nature's verbas from locTabelaCampo.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locNovoRegistro As Short
        Dim sql As String
        If supPermiteGravacao(Me.Form, False, True) = False Then Exit Sub

        If supCampoPreenchido(txtnmColuna) = False Then Exit Sub
        If supCampoPreenchido(txtnaColuna) = False Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TrataErro
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        ' Inclue / Altera o registro na tabela RelacaoINSSColunas.
        Call supBeginTrans()
        ' The existence check on the stored key decides between INSERT and UPDATE below.
        sql = "SELECT * from RelacaoINSSColunas WHERE nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelacaoINSSColunas) Then Exit Sub

        If snpRelacaoINSSColunas.EOF Then
            locNovoRegistro = 0
            sql = "INSERT INTO RelacaoINSSColunas ("
            sql = sql & "nrColuna, "
            sql = sql & "nmColuna, "
            sql = sql & "naColuna) "
            sql = sql & "VALUES ("
            sql = sql & (CDbl(msknrColuna.Text) + glfApontador)
            ' Text values go through supDuplicaAspas before being wrapped in double quotes
            ' (Chr(34)).
            sql = sql & ", " & Chr(34) & supDuplicaAspas(txtnmColuna.Text) & Chr(34)
            sql = sql & ", " & Chr(34) & supDuplicaAspas(txtnaColuna.Text) & Chr(34)
            sql = sql & ")"
        Else
            ' locNovoRegistro only decides whether the log says INC or ALT.
            locNovoRegistro = -1
            sql = "UPDATE RelacaoINSSColunas SET "
            sql = sql & " nmColuna = " & Chr(34) & supDuplicaAspas(txtnmColuna.Text) & Chr(34)
            sql = sql & ", naColuna = " & Chr(34) & supDuplicaAspas(txtnaColuna.Text) & Chr(34)
            sql = sql & " WHERE "
            sql = sql & "nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
        End If
        snpRelacaoINSSColunas.Close()
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
            Call supRollback()
            GoTo TrataErro
        Else
            supLogAtualizacao(sbbButtonBar.Menu, If(locNovoRegistro = 0, "INC", "ALT") & "  RELACAOINSSCOLUNAS-nrColuna:" & msknrColuna.Text & _
                          ";Natureza:" & If(optFerias.Value = True, "Férias", If(optSalNormal.Value = True, "Salário", "13.Salário")))
        End If


        'EXCLUIR EM RELACAOINSSVERBAS
        sql = "DELETE * FROM  RelacaoINSSVerbas"
        sql = sql & " WHERE nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
        ' Nature codes are 6 for the 13th salary, 3 for vacation and 9 otherwise (normal salary),
        ' the same codes subLeituraVerbas reads. Only the selected nature's rows are removed, so
        ' the column's verbas for other natures stay.
        sql = sql & " AND inNatureza = " & (If(optDecTercSalario.Value = True, 6, If(optFerias.Value = True, 3, 9)))
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
            Call supRollback()
            GoTo TrataErro
        End If

        sql = "RelacaoINSSVerbas"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelacaoINSSVerbas) Then Exit Sub

        ' Walks the entries from 1 and stops at the first one without a verba code, normally the
        ' trailing empty row. Any entries after a blank one are not written.
        For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
            If locTabelaCampo(x).campo1 = "" Then
                Exit For
            End If
            sql = "INSERT INTO RelacaoINSSVerbas ("
            sql = sql & "nrColuna, "
            sql = sql & "inNatureza, "
            sql = sql & "cdVerba, "
            sql = sql & "inOperacao) "
            sql = sql & "VALUES ("
            sql = sql & (CDbl(msknrColuna.Text) + glfApontador)
            sql = sql & ", " & (If(optDecTercSalario.Value = True, 6, If(optFerias.Value = True, 3, 9)))
            ' Val turns the code text into a number; the operation sign is written as a quoted
            ' string.
            sql = sql & ", " & Val(locTabelaCampo(x).campo1)
            sql = sql & ", " & Chr(34) & locTabelaCampo(x).campo3 & Chr(34)
            sql = sql & ")"

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                Call supRollback()
                GoTo TrataErro
            End If
        Next x

        snpRelacaoINSSVerbas.Close()
        ' The commit is reached only after every statement succeeded; each failure path rolled
        ' back and jumped to TrataErro.
        supCommitTrans()
        supLimpaForm(Me.Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        ' The pointer is reset here because the jump to this label skips the normal reset above.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Shrinks the grid store to its unused slot 0, resets the form and returns focus to the column
    ''' field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ReDim locTabelaCampo(0)
            subLimpaFormulario()
            SULibrary.supVoltaCampo(msknrColuna)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting later entries up one slot and shrinking the array
    ''' by one. For example, with rows 1 to 3 and row 2 current, entry 3 is copied into 2, the bound
    ''' drops to 2 and the grid shows 2 rows. If no entry is left, a new empty row is added so the
    ''' grid keeps an input line.
    ''' </summary>
    Private Sub subExcluiLinha()
        ' RowIndex 0 is not a data row, so nothing is removed.
        If tgrnrCampo.RowIndex > 0 Then
            For x = (tgrnrCampo.RowIndex + 1) To tgrnrCampo.Rows
                locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
                locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
                locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
            Next x
            ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
                subIncluiNovaLinha()
                Exit Sub
            Else
                tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
            End If
            tgrnrCampo.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Enables the lookup button on the code column, applies the standard form properties and
    ''' empties the grid.
    ''' </summary>
    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            tgrnrCampo.Column(1).HelpButton = True
            'FormLoad
            Call ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            tgrnrCampo.Rows = 0

            ' Inserts stored columns 0 and 50, one per plan, both named Valor Contribuição. This
            ' runs on every load with option 128, and a False result ends the load before the
            ' second insert.
            If Not supCreateRecordset("INSERT INTO RelacaoINSSColunas (nrColuna, nmColuna, naColuna)" &
                " VALUES (0, 'Valor Contribuição', 'Vlr.Contrib.')", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then Exit Sub

            If Not supCreateRecordset("INSERT INTO RelacaoINSSColunas (nrColuna, nmColuna, naColuna)" &
                " VALUES (50, 'Valor Contribuição', 'Vlr.Contrib.')", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then Exit Sub
            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Appends one empty entry and grows the grid to match, keeping Rows equal to the array's upper
    ''' bound.
    ''' </summary>
    Private Sub subIncluiNovaLinha()
        ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
    End Sub

    ''' <summary>
    ''' Reads the name and abbreviation of the stored column (visible number plus offset) into the
    ''' text fields. Null values become empty strings, and both fields stay empty when no row
    ''' exists, which msknrColuna_Leave uses to spot a new column.
    ''' </summary>
    Private Sub subLeituraColuna()

        txtnmColuna.Clear()
        txtnaColuna.Clear()
        Dim snpRelacaoINSSColunas As DAORecordset
        Dim sql As String
        sql = "SELECT nmColuna, naColuna FROM RelacaoINSSColunas WHERE nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador)
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelacaoINSSColunas) Then Exit Sub

        If snpRelacaoINSSColunas.EOF = False Then
            txtnmColuna.Text = If(IsNull(snpRelacaoINSSColunas("nmColuna").Value) = True, "", snpRelacaoINSSColunas("nmColuna").Value)
            txtnaColuna.Text = If(IsNull(snpRelacaoINSSColunas("naColuna").Value) = True, "", snpRelacaoINSSColunas("naColuna").Value)
        End If
        snpRelacaoINSSColunas.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds locTabelaCampo from the current column's verbas for the selected nature, ordered by
    ''' code, then adds one empty row for input. When no column is typed, it only resets the array
    ''' and leaves the grid rows as they are.
    ''' </summary>
    Private Sub subLeituraVerbas()
        ReDim locTabelaCampo(0)
        Dim snpRelacaoINSSVerbas As DAORecordset
        Dim sql As String
        Dim lcinatureza As Short

        If msknrColuna.Text <> "" Then
            ' Maps the chosen option to the nature code: 9 for normal salary, 6 for 13th salary
            ' and 3 for vacation, matching the codes used when saving.
            If optSalNormal.Value = True Then
                lcinatureza = 9
            ElseIf optDecTercSalario.Value = True Then
                lcinatureza = 6
            ElseIf optFerias.Value = True Then
                lcinatureza = 3
            End If
            sql = "SELECT cdverba, inOperacao FROM RelacaoINSSVerbas WHERE" &
                  " nrColuna = " & (CDbl(msknrColuna.Text) + glfApontador) &
                  " AND inNatureza = " & lcinatureza &
                  " ORDER BY cdVerba"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelacaoINSSVerbas) Then Exit Sub

            If snpRelacaoINSSVerbas.EOF = False Then
                Do While Not snpRelacaoINSSVerbas.EOF
                    ' Each record grows the array by one and fills the new last slot; the grid is
                    ' resized and moved to that row as the loop goes.
                    ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) + 1)
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo1 = snpRelacaoINSSVerbas("cdVerba").Value
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo2 = Procuraverba(snpRelacaoINSSVerbas("cdVerba").Value, " ")
                    locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1)).campo3 = snpRelacaoINSSVerbas("inOperacao").Value
                    tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                    tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                    snpRelacaoINSSVerbas.MoveNext()
                Loop
                tgrnrCampo.Refresh(0)
                ' Both branches end with an empty trailing row, so a column with no verbas shows a
                ' single blank line.
                subIncluiNovaLinha()
            Else
                subIncluiNovaLinha()
            End If
        End If

    End Sub


    Public Sub msknrColuna_Leave()
        Try
            ' Moving focus to a plan option skips validation, so the plan can be switched before
            ' the column is read under the new offset.
            If Me.Form.ActiveControl6 Is optInss Then Exit Sub
            If Me.Form.ActiveControl6 Is optFundoPrev Then Exit Sub
            If Not supValidaCampo(msknrColuna) Then Exit Sub
            If msknrColuna.Text <> "" Then

                ' Visible columns are limited to 7; "8" reads as 8 and is rejected.
                If Val(msknrColuna.Text) > 7 Then
                    supSMsgBox("Número máximo da coluna é 7.", vbExclamation)
                    supVoltaCampo(msknrColuna)
                    Exit Sub
                End If

                ' Habilita campos
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                ' The save and delete buttons follow the user's permissions, and the name fields
                ' open for editing.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                txtnaColuna.Enabled = True
                txtnmColuna.Enabled = True

                ' The column row is read before its verbas. An empty name afterwards means a new
                ' column, so focus goes to the abbreviation field.
                subLeituraColuna()
                subLeituraVerbas()
                If txtnmColuna.Text = "" Then
                    SULibrary.supVoltaCampo(txtnaColuna)
                End If
                ' The key field stays locked until subLimpaFormulario enables it again.
                msknrColuna.Enabled = False

            Else
                SULibrary.supCampoPreenchido(msknrColuna)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Changing the nature clears the grid and reloads that nature's verbas for the same column.
    ''' </summary>
    Public Sub optDecTercSalario_Click()
        Try
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            subLeituraVerbas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Same reload as the 13th salary option, for vacation (code 3).
    ''' </summary>
    Public Sub optFerias_Click()
        Try
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            subLeituraVerbas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Switches to offset 50 and reloads the verbas. The column's name fields are not read again
    ''' here.
    ''' </summary>
    Public Sub optFundoPrev_Click()
        Try
            glfApontador = 50
            subLeituraVerbas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Switches back to offset 0 for INSS and reloads the verbas the same way.
    ''' </summary>
    Public Sub optInss_Click()
        Try
            glfApontador = 0
            subLeituraVerbas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Same reload as the other nature options, for normal salary (code 9).
    ''' </summary>
    Public Sub optSalNormal_Click()
        Try
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            subLeituraVerbas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    Public Sub tgrnrCampo_CellChange()
        Try
            Call supTGCellChange(tgrnrCampo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  'error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Handles the lookup button in a grid cell. A chosen verba fills the current row's code and
    ''' description, the grid takes the selection, TAB moves focus on, and glbItemSelect is set to
    ''' Null6 afterwards.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                locTabelaCampo(tgrnrCampo.RowIndex).campo2 = ""
                locTabelaCampo(tgrnrCampo.RowIndex).campo1 = glbItemSelect
                locTabelaCampo(tgrnrCampo.RowIndex).campo2 = Procuraverba(glbItemSelect, " ")
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            tgrnrCampo.Refresh(tgrnrCampo.RowIndex)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)   'error trap sub
        End Try
    End Sub


    ''' <summary>
    ''' Supplies cell text from locTabelaCampo by row and column: 1 is the code, 2 the description
    ''' and 3 the operation. Nothing is supplied while RowIndex is 0.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            If tgrnrCampo.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = locTabelaCampo(Row).campo1
                Case 2
                    Value = locTabelaCampo(Row).campo2
                Case 3
                    Value = locTabelaCampo(Row).campo3
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Enter()
        Try
            Call supTGGotFocus(tgrnrCampo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any row insert appends an empty entry at the end; the Row argument is not used.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
        Try
            subIncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rows can be deleted only while the Exclui button is enabled, which msknrColuna_Leave sets
    ''' from the delete permission once a column is loaded.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
        Try
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then Exit Sub

            subExcluiLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)   ' error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' Checks grid edits and copies accepted values into locTabelaCampo. Setting Cancel rejects the
    ''' edit.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Dim locAuxiliar As New VB6FixedString(1)
        Try

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            Select Case Col
                Case 1
                    ' An unchanged code needs no checks.
                    If locTabelaCampo(Row).campo1 = Value Then Exit Sub
                    If Value <> "" Then
                        ' Val gives 0 for "0" and for non-numeric text, so such codes are refused.
                        If Val(Value) = 0 Then
                            Value = ""
                            Cancel = True
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Exit Sub
                        End If

                        ' The duplicate check compares numbers, so "05" and "5" clash; the row
                        ' being edited is skipped.
                        For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)
                            If Val(locTabelaCampo(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada.", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x
                        locTabelaCampo(Row).campo2 = Procuraverba(Val(Value), " ")

                        ' An empty description from Procuraverba is treated as an unregistered
                        ' verba.
                        If locTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada.", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' An accepted code sets the operation to "+", even if the row had "-".
                    ' Clearing the code clears its description but keeps the operation.
                    locTabelaCampo(Row).campo1 = Value
                    If locTabelaCampo(Row).campo1 = "" Then
                        locTabelaCampo(Row).campo2 = ""
                    Else
                        locTabelaCampo(Row).campo3 = "+"
                    End If
                    tgrnrCampo.Refresh(0)
                Case 3
                    If Value = "" Then
                        Cancel = True
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Exit Sub
                    End If
                    ' The operation accepts only the exact signs "+" or "-".
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida.", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locTabelaCampo(Row).campo3 = Value
                        tgrnrCampo.Refresh(0)
                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)  ' error trap sub
        End Try
    End Sub

    ''' <summary>
    ''' A value in the abbreviation is required only once a column number is present.
    ''' </summary>
    Public Sub txtnaColuna_Leave()
        Try
            If Not supValidaCampo(txtnaColuna) Then Exit Sub
            If msknrColuna.Text <> "" Then
                SULibrary.supCampoPreenchido(txtnaColuna)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same requirement for the column name.
    ''' </summary>
    Public Sub txtnmColuna_Leave()
        Try
            If Not supValidaCampo(txtnmColuna) Then Exit Sub
            If msknrColuna.Text <> "" Then
                SULibrary.supCampoPreenchido(txtnmColuna)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to the SUControlador base, which supplies Me.Form to the helpers above.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
