' Maintains the SisprevVerbasGratificacoes table through an editable grid. Each grid row pairs a
' pay item code with an operation sign, a monthly or integral indicator and four yes/no flags.
' Loading reads every table row into the in-memory array glfVerbasGrat; the virtual grid displays
' it through its Fetch event, and CellValidate updates it as each cell is committed. Saving
' validates the array, then in one transaction deletes every table row and inserts the array rows
' again, so after a save the table holds exactly the array. Editing any cell enables the save
' button, and the save routine disables it again.
Imports SULibrary
Imports VBLibrary

Friend Class frmSisprevVerbasGrat
    Inherits frmBase

    ''' <summary>
    ''' Recordset that SubLeituraTCE opens forward-only and closes when its load loop ends; no other
    ''' method reads it.
    ''' </summary>
    Dim snfVerbasGrat As DAORecordset
    ''' <summary>
    ''' Loop counter shared by the save routine, row deletion and the duplicate-code check, so each
    ''' of those loops assumes none of the others runs inside it.
    ''' </summary>
    Dim glfContador As Short

    ''' <summary>
    ''' Mode flag: SubLeituraTCE and the grid KeyDown handler set it to "RemunContrib", Limpa sets
    ''' it to "Remuneracao", and Subexcluilinha removes rows only while it is "RemunContrib".
    ''' </summary>
    Dim GlfControle As String
    Dim glfTabItens() As String
    ''' <summary>
    ''' Grid backing store indexed from 1: element 0 stays an empty placeholder, UBound is kept
    ''' equal to the grid row count, and grid row n reads element n. campo1 holds the code, campo2
    ''' its name, campo3 "+" or "-", campo4 normally "I" or "M", and campo5 to campo8 normally "1",
    ''' "0" or "" for unset.
    ''' </summary>
    Dim glfVerbasGrat() As typQualquer

    ''' <summary>
    ''' Makes two passes over the array. The first stops at the first error, puts the grid cursor on
    ''' the offending cell and returns; the second rewrites the table. Both passes treat the first
    ''' row with an empty code as the end of the data, so rows after a blank one are neither checked
    ''' nor saved.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim vnTpCompoeRendimentoBruto As Short
        Dim vnIdCompoeRemuneracaoContribuicao As Short
        Dim vnIdRemuneracaoCargoEfetivo As Short
        Dim vnIdNaoProporcionaliza As Short
        Dim blnErro As Boolean

        blnErro = False

        ' Example: a row with code 10, "+", Mensal and all four flags set passes, and so does code
        ' 20 with "-" and Integral, because only "+" rows require columns 5 to 8.
        For glfContador = 1 To UBound(glfVerbasGrat)
            '==> Validações
            If glfVerbasGrat(glfContador).campo1 = "" Then
                Exit For
            End If

            ' Each failure sets the grid cursor to that row and column before the message, so
            ' supVoltaCampo returns focus to the right cell, and Exit For makes the first error
            ' the only one reported.
            If glfVerbasGrat(glfContador).campo3 = "" Then
                trgRemContr.RowIndex = glfContador
                trgRemContr.ColumnIndex = 3
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SendKeys("{HOME}", False)
                supVoltaCampo(trgRemContr)
                blnErro = True
                Exit For
            End If

            If glfVerbasGrat(glfContador).campo4 = "" Then
                trgRemContr.RowIndex = glfContador
                trgRemContr.ColumnIndex = 4
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                SendKeys("{HOME}", False)
                supVoltaCampo(trgRemContr)
                blnErro = True
                Exit For
            End If

            ' Only a "+" row must have all four flags; CellValidate clears them on a "-" row, and
            ' the insert loop writes them as -1.
            If glfVerbasGrat(glfContador).campo3 = "+" Then
                '==> Caso a Operação = '+' obriga o preenchimento das opções referente a Rendimento bruto, remuneração de contribuição...
                If glfVerbasGrat(glfContador).campo5 = "" Then
                    trgRemContr.RowIndex = glfContador
                    trgRemContr.ColumnIndex = 5
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SendKeys("{HOME}", False)
                    supVoltaCampo(trgRemContr)
                    blnErro = True
                    Exit For
                End If

                If glfVerbasGrat(glfContador).campo6 = "" Then
                    trgRemContr.RowIndex = glfContador
                    trgRemContr.ColumnIndex = 6
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SendKeys("{HOME}", False)
                    supVoltaCampo(trgRemContr)
                    blnErro = True
                    Exit For
                End If

                If glfVerbasGrat(glfContador).campo7 = "" Then
                    trgRemContr.RowIndex = glfContador
                    trgRemContr.ColumnIndex = 7
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SendKeys("{HOME}", False)
                    supVoltaCampo(trgRemContr)
                    blnErro = True
                    Exit For
                End If

                If glfVerbasGrat(glfContador).campo8 = "" Then
                    trgRemContr.RowIndex = glfContador
                    trgRemContr.ColumnIndex = 8
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SendKeys("{HOME}", False)
                    supVoltaCampo(trgRemContr)
                    blnErro = True
                    Exit For
                End If

            End If
        Next

        ' Returning here leaves the table untouched, because no transaction has been opened yet.
        If blnErro Then
            Exit Sub
        End If

        '==> Fim das Validações

        On Error GoTo Erro

        ' Permission is checked only after validation passes, so a user without permission still
        ' sees field errors first.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The delete and every insert run between supBeginTrans and either supCommitTrans or, when
        ' an insert fails, supRollback.
        supBeginTrans()

        '===> Exclusão da tabela (SisprevVerbasGratificacoes) antes da Inclusão
        glbSQL = "DELETE from SisprevVerbasGratificacoes"
        If Not supCreateRecordset(glbSQL, 0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.snpUpdatable, _
                           glbPlataforma) Then
            ' A failed delete goes to Erro, which shows the translated error; Fim is skipped on
            ' that path, so the save button stays enabled.
            GoTo Erro
        End If
        '==> Fim da Exclusão

        For glfContador = 1 To UBound(glfVerbasGrat)

            If glfVerbasGrat(glfContador).campo1 = "" Then
                Exit For
            End If

            glbSQL = "INSERT INTO SisprevVerbasGratificacoes ("
            glbSQL = glbSQL & "cdTipo, "
            glbSQL = glbSQL & "CdVerba, "
            glbSQL = glbSQL & "InOperacao, "
            glbSQL = glbSQL & "InValor, "
            glbSQL = glbSQL & "IdCompoeRendimentoBruto, "
            glbSQL = glbSQL & "IdCompoeRemuneracaoContribuicao, "
            glbSQL = glbSQL & "IdRemuneracaoCargoEfetivo, "
            glbSQL = glbSQL & "IdNaoProporcionaliza) VALUES ("

            ' cdTipo is written as the constant 1 for every row.
            glbSQL = glbSQL & "1, "
            ' Val turns the typed code text into a number, so "012" is stored as 12.
            glbSQL = glbSQL & Val(glfVerbasGrat(glfContador).campo1) & ", "
            ' Operation and indicator are written as double-quoted literals, with supDuplicaAspas
            ' applied to their text.
            glbSQL = glbSQL & """" & supDuplicaAspas(glfVerbasGrat(glfContador).campo3) & """" & ", "

            ' Spelled-out words in campo4 are reduced to their one-letter code before insertion,
            ' and the array keeps the shortened value; a stored "I" or "M" passes through
            ' unchanged apart from UCase.
            If UCase(glfVerbasGrat(glfContador).campo4) = "INTEGRAL" Then
                glfVerbasGrat(glfContador).campo4 = "I"
            End If

            If UCase(glfVerbasGrat(glfContador).campo4) = "MENSAL" Then
                glfVerbasGrat(glfContador).campo4 = "M"
            End If

            glbSQL = glbSQL & """" & supDuplicaAspas(UCase(glfVerbasGrat(glfContador).campo4)) & """" & ", "

            ' An empty flag becomes -1, the value SubLeituraTCE turns back into "", so a "-" row
            ' round-trips with blank flags; "1" and "0" are written as 1 and 0.
            If glfVerbasGrat(glfContador).campo5 = "" Then
                vnTpCompoeRendimentoBruto = -1
            Else
                vnTpCompoeRendimentoBruto = Val(glfVerbasGrat(glfContador).campo5)
            End If

            If glfVerbasGrat(glfContador).campo6 = "" Then
                vnIdCompoeRemuneracaoContribuicao = -1
            Else
                vnIdCompoeRemuneracaoContribuicao = Val(glfVerbasGrat(glfContador).campo6)
            End If

            If glfVerbasGrat(glfContador).campo7 = "" Then
                vnIdRemuneracaoCargoEfetivo = -1
            Else
                vnIdRemuneracaoCargoEfetivo = Val(glfVerbasGrat(glfContador).campo7)
            End If

            If glfVerbasGrat(glfContador).campo8 = "" Then
                vnIdNaoProporcionaliza = -1
            Else
                vnIdNaoProporcionaliza = Val(glfVerbasGrat(glfContador).campo8)
            End If

            ' IdCompoeRendimentoBruto, "
            glbSQL = glbSQL & vnTpCompoeRendimentoBruto & ", "
            glbSQL = glbSQL & vnIdCompoeRemuneracaoContribuicao & ", "
            glbSQL = glbSQL & vnIdRemuneracaoCargoEfetivo & ", "
            glbSQL = glbSQL & vnIdNaoProporcionaliza & ") "

            ' When an insert fails, the transaction is rolled back and control jumps to Fim, which
            ' disables the save button even though nothing was saved.
            If Not supCreateRecordset(glbSQL, 0, _
                           glbDataBaseEmpresa, _
                           glbDatabaseEmpresaODBC, _
                           TipoRecordset.snpUpdatable, _
                           glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If

        Next glfContador

        ' The update is logged only after every insert has succeeded.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT SisprevVerbasGratificacoes")

        supCommitTrans()
Fim:
        ' Reached on success and after a rolled-back insert; a later cell edit re-enables the
        ' button through CellChange.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub

Erro:
        ' Shown for any runtime error after validation, including one raised while the transaction
        ' is open.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Discards unsaved edits by emptying the array and reloading it from the table. GlfControle is
    ''' then set to "Remuneracao", so Subexcluilinha ignores deletions until a key press in the grid
    ''' restores "RemunContrib".
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo Trata_Erros
        supVoltaCampo(sbbButtonBar)

        SubInicializacao_de_Campos()

        SubLeituraTCE()

        GlfControle = "Remuneracao"
        Exit Sub

Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Removes the grid's current row by shifting each later element up one place and shrinking the
    ''' array by one. Example: with rows 1 to 3 and row 2 current, element 3 is copied over element
    ''' 2, and the array shrinks to 0 To 2, leaving two grid rows.
    ''' </summary>
    Private Sub Subexcluilinha()

        If GlfControle = "RemunContrib" Then
            If trgRemContr.RowIndex > 0 Then
                For glfContador = trgRemContr.RowIndex + 1 To trgRemContr.Rows
                    glfVerbasGrat(glfContador - 1).campo1 = glfVerbasGrat(glfContador).campo1
                    glfVerbasGrat(glfContador - 1).campo2 = glfVerbasGrat(glfContador).campo2
                    glfVerbasGrat(glfContador - 1).campo3 = glfVerbasGrat(glfContador).campo3
                    glfVerbasGrat(glfContador - 1).campo4 = glfVerbasGrat(glfContador).campo4
                    glfVerbasGrat(glfContador - 1).campo5 = glfVerbasGrat(glfContador).campo5
                    glfVerbasGrat(glfContador - 1).campo6 = glfVerbasGrat(glfContador).campo6
                    glfVerbasGrat(glfContador - 1).campo7 = glfVerbasGrat(glfContador).campo7
                    glfVerbasGrat(glfContador - 1).campo8 = glfVerbasGrat(glfContador).campo8
                Next glfContador

                ' When the only row is deleted, the array is back to element 0 alone and
                ' IncluiNovaLinha adds a blank row, so the grid never goes empty; otherwise the
                ' grid row count follows the new UBound.
                ReDim Preserve glfVerbasGrat(0 To UBound(glfVerbasGrat) - 1)
                If UBound(glfVerbasGrat) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    trgRemContr.Rows = UBound(glfVerbasGrat)
                    trgRemContr.Refresh(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the array and grid are emptied before SubLeituraTCE appends the stored
    ''' rows, because the reader grows the array from its current UBound.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo Trata_Erros

        Call ajustaPropriedadesPadrao(Me)
        picTabs.BorderStyle = VBRUN.BorderStyleConstants.vbBSNone
        ' Column 1 shows a button that opens the pay-item lookup handled in
        ' trgRemContr_ButtonClick.
        trgRemContr.ColumnButton(1) = True      '<== registro Zero
        Call LimpaFormNovo(Me)
        SubInicializacao_de_Campos()
        SubLeituraTCE()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors from closing the shared snapshot are ignored, so they never block the form from
        ' closing.
        On Error Resume Next

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Appends one blank element and grows the grid to match; when the array held no rows, the grid
    ''' is cleared first.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If UBound(glfVerbasGrat) = 0 Then
            trgRemContr.Clear()
        End If

        ReDim Preserve glfVerbasGrat(UBound(glfVerbasGrat) + 1)
        trgRemContr.Rows = UBound(glfVerbasGrat)
        trgRemContr.Refresh(0)
    End Sub

    ''' <summary>
    ''' Resets to the empty state: only placeholder element 0 and zero grid rows.
    ''' </summary>
    Private Sub SubInicializacao_de_Campos()

        ReDim glfVerbasGrat(0)
        trgRemContr.Rows = 0
        trgRemContr.Refresh(0)
    End Sub
    ''' <summary>
    ''' Fills the array from the table in code order, one element per record, translating stored
    ''' values into the strings the grid and validation expect.
    ''' </summary>
    Private Sub SubLeituraTCE()
        '-----------------------------------------------------------------------------------
        '  Rotina de Leitura dos dados para rateiro
        '-----------------------------------------------------------------------------------

        glbSQL = "SELECT * FROM SisprevVerbasGratificacoes"
        glbSQL = glbSQL & " ORDER BY cdVerba "

        ' If the query fails, the array stays empty, the grid shows no rows and GlfControle is not
        ' changed.
        If Not supCreateRecordset(glbSQL, 0, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.snpOpen_Forward_Only, _
                        glbPlataforma, snfVerbasGrat) Then
            Exit Sub
        End If

        GlfControle = "RemunContrib"

        ' An empty table still yields one blank row, so the user has a line to type into.
        If snfVerbasGrat.EOF Then
            IncluiNovaLinha()
            supTGPosicionaUltimaLinha(trgRemContr)
            snfVerbasGrat.Close()
            Exit Sub
        End If

        While Not snfVerbasGrat.EOF
            ReDim Preserve glfVerbasGrat(0 To UBound(glfVerbasGrat) + 1)
            'campo1: Código da Verba
            glfVerbasGrat(UBound(glfVerbasGrat)).campo1 = snfVerbasGrat("cdverba").Value
            'campo2: Nome da Verba
            glfVerbasGrat(UBound(glfVerbasGrat)).campo2 = Procuraverba(snfVerbasGrat("cdverba").Value, " ")
            'campo3: Operacao (+ ou -)
            With glfVerbasGrat(UBound(glfVerbasGrat))
                ' A null operation defaults to "+", so such a row must then have all four flags
                ' before it can be saved.
                .campo3 = If(IsNull(snfVerbasGrat("inOperacao").Value), "+", snfVerbasGrat("inOperacao").Value)
            End With

            'campo4: Valor Mensal ou Integral
            With glfVerbasGrat(UBound(glfVerbasGrat))
                ' A null indicator becomes a single space, which is not empty, so it passes the
                ' save check and is written back as " ".
                .campo4 = If(IsNull(snfVerbasGrat("InValor").Value), " ", snfVerbasGrat("InValor").Value)
            End With

            'O campo 5 (COMPOEREBR) irá conter 0(Não) ou 1(Sim)
            With glfVerbasGrat(UBound(glfVerbasGrat))

                ' -1 is the marker saved for an unset flag and goes back to "", matching what the
                ' save routine writes for an empty flag; a null becomes " ". Columns 6 to 8 follow
                ' the same rule.
                If snfVerbasGrat("IdCompoeRendimentoBruto").Value = -1 Then
                    .campo5 = ""
                Else
                    .campo5 = If(IsNull(snfVerbasGrat("IdCompoeRendimentoBruto").Value), " ", snfVerbasGrat("IdCompoeRendimentoBruto").Value)
                End If

            End With

            'O campo 6 (COMPOERCO) Irá conter 0(Não) ou 1(Sim)
            With glfVerbasGrat(UBound(glfVerbasGrat))
                If snfVerbasGrat("IdCompoeRemuneracaoContribuicao").Value = -1 Then
                    .campo6 = ""
                Else
                    .campo6 = If(IsNull(snfVerbasGrat("IdCompoeRemuneracaoContribuicao").Value), " ", snfVerbasGrat("IdCompoeRemuneracaoContribuicao").Value)
                End If
            End With

            'O campo 7 (RemuneracaoCargoEfetivo)  Irá conter 0(Não) ou 1(Sim)
            With glfVerbasGrat(UBound(glfVerbasGrat))
                If snfVerbasGrat("IdRemuneracaoCargoEfetivo").Value = -1 Then
                    .campo7 = ""
                Else
                    .campo7 = If(IsNull(snfVerbasGrat("IdRemuneracaoCargoEfetivo").Value), " ", snfVerbasGrat("IdRemuneracaoCargoEfetivo").Value)
                End If
            End With

            'O campo 8 (IdNaoProporcionaliza)  Irá conter 0(Não) ou 1(Sim)
            With glfVerbasGrat(UBound(glfVerbasGrat))
                If snfVerbasGrat("IdNaoProporcionaliza").Value = -1 Then
                    .campo8 = ""
                Else
                    .campo8 = If(IsNull(snfVerbasGrat("IdNaoProporcionaliza").Value), " ", snfVerbasGrat("IdNaoProporcionaliza").Value)
                End If
            End With
            ' Points the current grid row at each new record during the loop; the final row count
            ' and refresh follow after the loop.
            trgRemContr.Rows = UBound(glfVerbasGrat)
            trgRemContr.RowIndex = UBound(glfVerbasGrat)

            snfVerbasGrat.MoveNext()
        End While
        trgRemContr.Rows = UBound(glfVerbasGrat)
        trgRemContr.Refresh(0)
        supTGPosicionaUltimaLinha(trgRemContr)
        snfVerbasGrat.Close()


    End Sub

    ''' <summary>
    ''' Any committed cell edit enables the save button.
    ''' </summary>
    Private Sub trgRemContr_CellChange() Handles trgRemContr.CellChange

        On Error GoTo Trata_Erros
        supTGCellChange(trgRemContr)
        sbbButtonBar.ButtonEnabled("Grava") = True
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Column 2 holds the name that is looked up, not typed, so a click there moves the cursor to
    ''' the code column.
    ''' </summary>
    Private Sub trgRemContr_Click() Handles trgRemContr.Click

        On Error GoTo Trata_Erros

        If trgRemContr.ColumnIndex = 2 Then trgRemContr.ColumnIndex = 1
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the global lookup settings read by supConsultaTabela: the Verba table, its code and
    ''' description columns with their widths, and cdVerba as the returned value. Platform 1 sets
    ''' the database name; any other platform sets the ODBC connection string.
    ''' </summary>
    Private Sub trgRemContr_ButtonClick() Handles trgRemContr.ButtonClick

        On Error GoTo Trata_Erros

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        '=====> Grid1
        glbTituloConsulta = "Verbas"
        glbNomeTabela = "Verba"

        glbCampo = "[CdVerba] [dsVerba]"

        glbTamanhoColunas = "6 30"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVerba"
        glbSQL = "select * from verba order by CdVerba"

        supConsultaTabela("", Nothing)

        ' When a code was picked, it is placed in the grid cell and TAB moves on; glbItemSelect is
        ' then reset so a later lookup starts empty.
        If glbItemSelect <> "" Then
            supTGItemSelect(trgRemContr)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub trgRemContr_ColumnChange() Handles trgRemContr.ColumnChange

        On Error GoTo Trata_Erros

        ' Points context help at the topic for the current column; columns outside 1 to 8 keep the
        ' previous ID.
        Select Case trgRemContr.ColumnIndex
            Case 1                      'Código da Verba
                trgRemContr.HelpContextID = 635001
            Case 2                      'Descrição da Verba
                trgRemContr.HelpContextID = 635008
            Case 3                      'Operação da Verba (+ OU -)
                trgRemContr.HelpContextID = 635002
            Case 4                      'Indicador Valor (Mensal ou Integral)
                trgRemContr.HelpContextID = 635003
            Case 5                      'Compõe o Rendimento Bruto
                trgRemContr.HelpContextID = 635004
            Case 6                      'Compõe Remuneração de Contribuição
                trgRemContr.HelpContextID = 635005
            Case 7                      'Remuneração do Cargo Efetivo
                trgRemContr.HelpContextID = 635006
            Case 8                      'Não Proporcionaliza
                trgRemContr.HelpContextID = 635007
        End Select


        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Routed to Subexcluilinha, so a deletion is ignored while GlfControle is not "RemunContrib".
    ''' </summary>
    Private Sub trgRemContr_RowDelete(Row As Integer) Handles trgRemContr.RowDelete

        On Error GoTo Trata_Erros

        Subexcluilinha()
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies the text for each virtual grid cell from the array; nothing is returned while the
    ''' grid's RowIndex is 0.
    ''' </summary>
    Private Sub trgRemContr_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRemContr.Fetch

        On Error GoTo Trata_Erros

        If trgRemContr.RowIndex = 0 Then
            Exit Sub
        End If

        ' The first pass sets the stored value for every column; the second pass replaces stored
        ' codes with display words.
        Select Case col
            Case 1                      'Código da Verba
                Value = glfVerbasGrat(Row).campo1

            Case 2                      'Nome da Verba
                Value = glfVerbasGrat(Row).campo2

            Case 3                      'Operação da Verba (+ OU -)
                Value = glfVerbasGrat(Row).campo3

            Case 4                      'Indicador Valor (Mensal ou Integral)
                Value = glfVerbasGrat(Row).campo4

            Case 5                      'Compõe o Rendimento Bruto
                Value = glfVerbasGrat(Row).campo5

            Case 6                      'Compõe Remuneração de Contribuição
                Value = glfVerbasGrat(Row).campo6

            Case 7                      'Remuneração do Cargo Efetivo
                Value = glfVerbasGrat(Row).campo7
            Case 8                      'Não Proporcionaliza
                Value = glfVerbasGrat(Row).campo8

        End Select

        If trgRemContr.RowIndex = 0 Then
            Exit Sub
        End If

        ' Example: campo4 "I" shows "Integral", campo5 "1" shows "Sim" and "0" shows "Não". Any
        ' other stored value, such as " " from a null, keeps what the first pass set.
        Select Case col
            Case 1      'Código da Verba
                Value = glfVerbasGrat(Row).campo1

            Case 2      'Nome da Verba
                Value = glfVerbasGrat(Row).campo2

            Case 3      'Operação da Verba (+ OU -)
                Value = glfVerbasGrat(Row).campo3

            Case 4      'Valor Mensal ou Integral
                If glfVerbasGrat(Row).campo4 = "I" Then Value = "Integral"
                If glfVerbasGrat(Row).campo4 = "M" Then Value = "Mensal"
                If glfVerbasGrat(Row).campo4 = "Integral" Or glfVerbasGrat(Row).campo4 = "Mensal" Then Value = glfVerbasGrat(Row).campo4

            Case 5
                If glfVerbasGrat(Row).campo5 = "1" Then Value = "Sim"
                If glfVerbasGrat(Row).campo5 = "0" Then Value = "Não"
                If glfVerbasGrat(Row).campo5 = "Sim" Or glfVerbasGrat(Row).campo5 = "Não" Then Value = glfVerbasGrat(Row).campo5

            Case 6
                If glfVerbasGrat(Row).campo6 = "1" Then Value = "Sim"
                If glfVerbasGrat(Row).campo6 = "0" Then Value = "Não"
                If glfVerbasGrat(Row).campo6 = "Sim" Or glfVerbasGrat(Row).campo6 = "Não" Then Value = glfVerbasGrat(Row).campo6

            Case 7
                If glfVerbasGrat(Row).campo7 = "1" Then Value = "Sim"
                If glfVerbasGrat(Row).campo7 = "0" Then Value = "Não"
                If glfVerbasGrat(Row).campo7 = "Sim" Or glfVerbasGrat(Row).campo7 = "Não" Then Value = glfVerbasGrat(Row).campo7

            Case 8
                If glfVerbasGrat(Row).campo8 = "1" Then Value = "Sim"
                If glfVerbasGrat(Row).campo8 = "0" Then Value = "Não"
                If glfVerbasGrat(Row).campo8 = "Sim" Or glfVerbasGrat(Row).campo8 = "Não" Then Value = glfVerbasGrat(Row).campo8

        End Select


        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub


    Private Sub trgRemContr_Enter() Handles trgRemContr.Enter

        On Error GoTo Trata_Erros

        supTGGotFocus(trgRemContr)
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgRemContr_RowInsert(Row As Integer) Handles trgRemContr.RowInsert

        On Error GoTo Trata_Erros

        Call IncluiNovaLinha()
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The result of supTGKeyDown picks the action: 800 focuses the Limpa button, 900 the button
    ''' bar, 1000 adds a row, 1100 deletes the current row and 1200 opens the lookup.
    ''' </summary>
    Private Sub trgRemContr_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRemContr.KeyDown

        On Error GoTo Trata_Erros

        ' Set on every key press, so deletion works again after Limpa.
        GlfControle = "RemunContrib"

        Select Case supTGKeyDown(trgRemContr, KeyCode, Shift)

            Case 800
                supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
            Case 900
                supVoltaCampo(sbbButtonBar)
            Case 1000
                'Inclui nova linha no grid
                IncluiNovaLinha()
            Case 1100
                'delete
                Subexcluilinha()
            Case 1200
                trgRemContr_ButtonClick()
        End Select

        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgRemContr_keyPress(ByRef KeyAscii As Short) Handles trgRemContr.KeyPress

        On Error GoTo Trata_Erros

        supTGKeyPress(trgRemContr, KeyAscii)
        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgRemContr_Leave() Handles trgRemContr.Leave

        On Error GoTo Trata_Erros


        ' A result of 1 from supTGLostFocus keeps focus in the grid.
        If supTGLostFocus(trgRemContr) = 1 Then
            supVoltaCampo(trgRemContr)
            Exit Sub
        End If


        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps editability in step with the row's operation as the cursor moves. A "-" row has its
    ''' column 5 text cleared, columns 5 to 8 locked and the cursor sent to column 1; any other row
    ''' has them unlocked.
    ''' </summary>
    Private Sub trgRemContr_RowChange() Handles trgRemContr.RowChange
        On Error GoTo Trata_Erro
        If glfVerbasGrat(trgRemContr.RowIndex).campo3 = "-" Then
            trgRemContr.ColumnText(5) = ""
            trgRemContr.ColumnEditable(5) = False
            trgRemContr.ColumnEditable(6) = False
            trgRemContr.ColumnEditable(7) = False
            trgRemContr.ColumnEditable(8) = False
            trgRemContr.ColumnIndex = 1
        Else
            trgRemContr.ColumnEditable(5) = True
            trgRemContr.ColumnEditable(6) = True
            trgRemContr.ColumnEditable(7) = True
            trgRemContr.ColumnEditable(8) = True
        End If
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Checks each committed cell and stores it into the array; setting Cancel to True rejects the
    ''' value and keeps the cursor in the cell. Column 2 has no case and is never stored here.
    ''' </summary>
    Private Sub trgRemContr_CellValidate(ByRef Row As Integer, _
                                    ByRef col As Short, _
                                    ByRef Value As String, _
                                    ByRef Cancel As Boolean) Handles trgRemContr.CellValidate

        On Error GoTo Trata_Erros

        ' All checks run only when supValidaCampo returns True.
        If supValidaCampo(trgRemContr) Then

            Select Case col
                Case 1
                    '==> Código da Verba
                    If Value = "0" AndAlso (Not IsNull(glfVerbasGrat(Row).campo2) Or Not IsNull(glfVerbasGrat(Row).campo3) Or Not IsNull(glfVerbasGrat(Row).campo4)) Then   'Foi Digitado o Zero
                        supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Clearing the code of any row but the last deletes that row. On the last row
                    ' the empty code is stored, and the save routine stops at it.
                    If Value = "" Then
                        If Row < UBound(glfVerbasGrat) Then
                            Cancel = False
                            Subexcluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Codes are compared by Val, so "7" and "007" count as the same item; the
                        ' row being edited is skipped.
                        For glfContador = 1 To UBound(glfVerbasGrat)
                            'Não pode duplicar verba
                            If Val(glfVerbasGrat(glfContador).campo1) = Val(Value) And glfContador <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        glfVerbasGrat(Row).campo2 = Procuraverba(Val(Value), " ")

                        ' An empty name from Procuraverba means the code is not registered, so the
                        ' value is refused.
                        If glfVerbasGrat(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                        trgRemContr.Refresh(0)
                    End If
                    ' The code is stored as typed text; Val is applied only when saving.
                    glfVerbasGrat(Row).campo1 = Value
                Case 3
                    '==> Opção (+/-)
                    If Value = "" And Row < UBound(glfVerbasGrat) Then
                        Cancel = False
                        Exit Sub
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Choosing "-" clears all four flags, which is why the save routine does
                        ' not require them on such rows; RowChange repeats the locking when the
                        ' cursor returns to the row.
                        If Value = "-" Then
                            glfVerbasGrat(Row).campo5 = ""
                            trgRemContr.ColumnEditable(5) = False
                            glfVerbasGrat(Row).campo6 = ""
                            trgRemContr.ColumnEditable(6) = False
                            glfVerbasGrat(Row).campo7 = ""
                            trgRemContr.ColumnEditable(7) = False
                            glfVerbasGrat(Row).campo8 = ""
                            trgRemContr.ColumnEditable(8) = False
                        Else
                            trgRemContr.ColumnEditable(5) = True
                            trgRemContr.ColumnEditable(6) = True
                            trgRemContr.ColumnEditable(7) = True
                            trgRemContr.ColumnEditable(8) = True
                        End If
                        glfVerbasGrat(Row).campo3 = Value
                        trgRemContr.Refresh(0)
                    End If


                Case 4
                    '==> Indicador valor Mensal/Integral
                    If Value = "" And Row < UBound(glfVerbasGrat) Then
                        Cancel = False
                        Exit Sub
                    End If

                    ' Accepted in any letter case and stored as "I" or "M"; Fetch shows the word
                    ' again.
                    If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
                        supSMsgBox("Indicador Valor inválido!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else

                        If UCase(Value) = "INTEGRAL" Then
                            glfVerbasGrat(Row).campo4 = "I"
                        End If

                        If UCase(Value) = "MENSAL" Then
                            glfVerbasGrat(Row).campo4 = "M"
                        End If

                        trgRemContr.Refresh(0)
                    End If

                Case 5 '=====> 1- Compoe o Rendimento Bruto
                    ' Sim or Não is required only on "+" rows. On other rows any text passes, but
                    ' only Sim or Não changes the stored flag, to "1" or "0".
                    If glfVerbasGrat(Row).campo3 = "+" Then

                        If Not (UCase(Value) = "SIM" Or UCase(Value) = "NÃO") Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If UCase(Value) = "SIM" Then
                        glfVerbasGrat(Row).campo5 = "1"
                    End If

                    If UCase(Value) = "NÃO" Then
                        glfVerbasGrat(Row).campo5 = "0"
                    End If

                    trgRemContr.Refresh(0)

                ' Columns 6, 7 and 8 follow the column 5 rule, each writing its own field.
                Case 6 '=====> 2-Compoe remuneracao de Contribuição

                    If glfVerbasGrat(Row).campo3 = "+" Then

                        If Not (UCase(Value) = "SIM" Or UCase(Value) = "NÃO") Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If UCase(Value) = "SIM" Then
                        glfVerbasGrat(Row).campo6 = "1"
                    End If

                    If UCase(Value) = "NÃO" Then
                        glfVerbasGrat(Row).campo6 = "0"
                    End If

                    trgRemContr.Refresh(0)
                Case 7 '=====> 2-Remuneracao Ref Cargo Efetivo

                    If glfVerbasGrat(Row).campo3 = "+" Then

                        If Not (UCase(Value) = "SIM" Or UCase(Value) = "NÃO") Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If UCase(Value) = "SIM" Then
                        glfVerbasGrat(Row).campo7 = "1"
                    End If

                    If UCase(Value) = "NÃO" Then
                        glfVerbasGrat(Row).campo7 = "0"
                    End If

                    trgRemContr.Refresh(0)

                Case 8 '=====> 2-Nao Proporcionaliza

                    If glfVerbasGrat(Row).campo3 = "+" Then

                        If Not (UCase(Value) = "SIM" Or UCase(Value) = "NÃO") Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    If UCase(Value) = "SIM" Then
                        glfVerbasGrat(Row).campo8 = "1"
                    End If

                    If UCase(Value) = "NÃO" Then
                        glfVerbasGrat(Row).campo8 = "0"
                    End If

                    trgRemContr.Refresh(0)

            End Select


        End If

        Exit Sub
Trata_Erros:
        supTrataErro(Err, Nothing)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
