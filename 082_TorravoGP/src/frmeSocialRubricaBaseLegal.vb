' Links each eSocial_NATUREZARUBRICA entry that is valid on dataHoje to an eSocial_BaseLegal
' record, one grid row per entry. Form_Load and the Limpa button both go through InicializaGrade,
' which builds the grid columns and then calls InicializaCampos to fill them from a LEFT JOIN
' query. The user edits only the Base Legal code, by typing digits or through the lookup button.
' ValidateCell checks the code and copies its description and FGTS, INSS and IRRF flags into the
' row. Grava rewrites the whole link table in one transaction from the grid, and Exclui empties
' that table.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmeSocialRubricaBaseLegal
    Inherits frmBase

    Friend Structure typGridInicial
        Dim cdbaseLegal As String

    End Structure

    Dim glfGridInicial() As typGridInicial
    ''' <summary>
    ''' Declared WithEvents so the ClickButton, ValidateCell and FetchToolTip handlers below attach
    ''' to it. InicializaGrade assigns a new instance on every call, which moves those handlers to
    ''' the new grid object.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Reference date for the validity filter in InicializaCampos, sent into the SQL text through
    ''' ToSql.
    ''' </summary>
    Dim dataHoje As Date

    ''' <summary>
    ''' Reloads the grid rows from the database. It expects InicializaGrade to have created the
    ''' columns already, because every value is written by column name.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim SQL As String
        Dim lDatabase As String
        Dim lSnapshot As DAORecordset
        Dim pubErro As Boolean

        SQL = "SELECT EN.cdNaturezaRubrica, EN.NM_CAMPO, EB.ID, EB.DS_BASELEGAL, EB.IN_FGTS, EB.IN_INSS, EB.IN_IRRF"
        lDatabase = supRetornaParametro(modComum.glbDatabaseEmpresaODBC.Connect, "DATABASE", "")
        ' The link table is qualified with the DATABASE value read from the company ODBC connect
        ' string. This lets the join reach it there while the statement itself runs on
        ' glbDataBaseODBC.
        SQL = SQL + " FROM eSocial_NATUREZARUBRICA EN LEFT JOIN " & lDatabase & ".dbo.eSocial_NaturezaRubrica_BaseLegal ENB"
        ' Both joins are LEFT JOINs, so a natureza with no linked base legal still gets a row,
        ' with null ID, description and flags.
        SQL = SQL + " ON EN.cdNaturezaRubrica = ENB.ID_NATUREZARUBRICA" &
              " LEFT JOIN" &
              "    eSocial_BaseLegal EB " &
              " ON ENB.ID_BASELEGAL = EB.ID"
        ' Keeps only entries whose start is strictly before dataHoje and whose end is empty or
        ' strictly after it. An entry that starts exactly on dataHoje is therefore not listed.
        SQL = SQL + "  WHERE EN.DT_INICIO < '" & dataHoje.ToSql & "' AND (EN.DT_FIM IS NULL OR EN.DT_FIM > '" & dataHoje.ToSql & "' ) "
        SQL = SQL + " ORDER BY EN.cdNaturezaRubrica"

        ' The rows come back in lSnapshot and are read below.
        pubErro = Not supCreateRecordset(SQL, _
                                      0, Nothing, _
                                      glbDataBaseODBC, _
                                      TipoRecordset.trSnapshot, _
                                      glbPlataforma, _
                                      lSnapshot)

        With glfGrid
            ' Clears the previous rows first, so a reload from Limpa does not duplicate lines.
            .Dados.DeleteAll()
            Do While Not lSnapshot.EOF()
                .Dados.Insert()
                .Dados.Fields("Rubrica").AsInteger = lSnapshot!cdNaturezaRubrica.Value
                .Dados.Fields("Descrição").AsString = lSnapshot!NM_CAMPO.Value
                ' A rubrica without a link arrives with a null ID. It is shown as an empty Base
                ' Legal cell, which Grava later skips because its integer value is 0.
                .Dados.Fields("Base Legal").AsString = If(IsNull(lSnapshot!ID.Value), "", lSnapshot!ID.Value)
                .Dados.Fields("DescriçãoBaseLegal").AsString = If(IsNull(lSnapshot!DS_BASELEGAL.Value), "", lSnapshot!DS_BASELEGAL.Value)
                ' The IN_ columns mark true as -1. The comparison gives a Boolean that is stored
                ' through AsString, so the cell holds the text "True" or "False".
                .Dados.Fields("FGTS").AsString = CBool(lSnapshot!IN_FGTS.Value = -1)
                .Dados.Fields("INSS").AsString = CBool(lSnapshot!IN_INSS.Value = -1)
                .Dados.Fields("IRRF").AsString = CBool(lSnapshot!IN_IRRF.Value = -1)

                lSnapshot.MoveNext()
            Loop

            .Dados.MoveLast()
            lSnapshot.Close()
            .MontaGrid()
            .Atualiza()
        End With

        ' Places the cursor on column index 3 of the first row. This is the same column index that
        ' keyPress restricts to digits.
        trgGrade.ColumnIndex = 3
        trgGrade.RowIndex = 1

    End Sub

    ''' <summary>
    ''' Lookup button for the Base Legal column. It fills the global glb* parameters that
    ''' supConsultaTabela reads, then runs that lookup.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        On Error GoTo ErrorHandler

        Select Case ColumnName
            Case "Base Legal"
                glbTituloConsulta = "Base Legal"
                glbNomeTabela = "eSocial_BaseLegal"
                ' The field list, captions and widths line up position by position: ID,
                ' description and the three flag columns. glbRetorno names ID as the value handed
                ' back.
                glbCampo = "@[ID][DS_BASELEGAL][FGTS][INSS][IRRF]"
                glbNomeColunas = "[Código][Descrição][FGTS][INSS][IRRF]"
                glbTamanhoColunas = "10 @40 5 5 5"
                glbRetorno = "[ID]"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbSQL = "SELECT ID, DS_BASELEGAL,"
                ' Turns each -1 flag into " X" and any other value into a blank, so the lookup
                ' list shows a mark instead of a number.
                glbSQL += " CASE WHEN IN_FGTS = -1 then ' X' Else ' ' End as FGTS,"
                glbSQL += " CASE WHEN IN_INSS = -1 then ' X' Else ' ' End as INSS,"
                glbSQL += " CASE WHEN IN_IRRF = -1 then ' X' Else ' ' End as IRRF"
                glbSQL += " FROM eSocial_BaseLegal ORDER BY ID"
                supConsultaTabela("", Nothing)
                ' glbItemSelect is non-empty only when the user picked a row in the lookup. The
                ' chosen ID goes into the active cell, and TAB moves the cursor on as if the user
                ' had typed it.
                If glbItemSelect <> "" Then
                    glfGrid.PreencheCelulaAtiva(glbItemSelect)
                    SendKeys("{TAB}", True)
                    ' Resets the shared selection so the next lookup does not find this value
                    ' still there.
                    glbItemSelect = VB6VariantMethods.Null6
                End If
        End Select

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

        Resume Saida
    End Sub

    ''' <summary>
    ''' Handles the event without assigning Value, so this form supplies no tooltip text of its own.
    ''' </summary>
    Private Sub glfGrid_FetchToolTip(ByVal Row As Integer,
                                        ByVal col As Short,
                                        ByVal ColumnName As String,
                                        ByVal ColumnText As String,
                                        ByRef Value As String) Handles glfGrid.FetchToolTip


    End Sub

    ''' <summary>
    ''' Runs when a grid cell is edited and only acts on Base Legal. Setting Cancel rejects the
    ''' typed value.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As Integer,
                                     ByVal col As Short,
                                     ByVal ColumnName As String,
                                     ByVal Value As String,
                                     ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        On Error GoTo ErrorHandler

        ' Points the data set at the edited row so the field writes below land on that row.
        glfGrid.Dados.Index = Row

        Select Case ColumnName

            Case "Base Legal"

                ' Val reads the leading digits. For example, "12" queries ID 12, while "" or "0"
                ' take the Else branch and only blank the description.
                If Not Val(Value) = 0 Then

                    ' The lookup result is placed in the shared glbSnapShot, not in a local
                    ' recordset. If the query cannot be created, the handler leaves without
                    ' touching the row.
                    If Not supCreateRecordset("Select * from eSocial_BaseLegal" &
                                            " where ID =" & Val(Value),
                                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                        Exit Sub
                    End If

                    glfGrid.Dados.Index = Row

                    ' No matching ID: the user is warned and the edit is refused, so the row keeps
                    ' its previous values.
                    If glbSnapShot.EOF Then
                        supSMsgBox("Código não Cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        With glfGrid

                            .Dados.Fields("DescriçãoBaseLegal").AsString = glbSnapShot!DS_BASELEGAL.Value
                            .Dados.Fields("FGTS").AsString = CBool(glbSnapShot!IN_FGTS.Value = -1)
                            .Dados.Fields("INSS").AsString = CBool(glbSnapShot!IN_INSS.Value = -1)
                            .Dados.Fields("IRRF").AsString = CBool(glbSnapShot!IN_IRRF.Value = -1)
                            glbSnapShot.Close()
                        End With

                    End If
                Else
                    ' Only the description is cleared here; the three flag cells keep whatever
                    ' they held before.
                    glfGrid.Dados.Fields("DescriçãoBaseLegal").AsString = ""
                End If

        End Select

        ' Redraws the row so the copied description and flags appear at once.
        glfGrid.AtualizaLinha(Row)

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub


    ''' <summary>
    ''' Delegates the contract lookup to Objeto_cmdBotaoConsultaContrato, passing this form.
    ''' </summary>
    Private Sub mskSqContrato_ButtonClick()
        On Error GoTo ErrorHandler

        Call Objeto_cmdBotaoConsultaContrato(Me)

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Creates a fresh grid model on trgGrade, defines its columns in display order, draws it, and
    ''' then loads the data. Rows can be edited but not inserted or deleted, so the row set always
    ''' comes from the query.
    ''' </summary>
    Private Sub InicializaGrade()


        glfGrid = New clsGridData
        With glfGrid
            .Grid = trgGrade
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .ExcluirLinhaVaziaAoSair = False
            .Editavel = True

            ' After the last column, the cursor returns to the first column.
            trgGrade.ExitMode = SUGridSelectionExitMode.gsFirstColumn
        End With

        glfGrid.AdicionaColuna("Rubrica", enuGridColumnType.gsNumericColumn, "Rubrica")
        With glfGrid.ColunaPorNome("Rubrica")
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.RightJustify
            .AlinhamentoTitulo = SUGridAlignment.RightJustify
        End With

        glfGrid.AdicionaColuna("Descrição", enuGridColumnType.gsTextColumn, "Descrição")
        With glfGrid.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 58
            .AlinhamentoTitulo = SUGridAlignment.LeftJustify
            .AlinhamentoConteudo = SUGridAlignment.LeftJustify

        End With

        ' The only column with a lookup button. Its mask accepts four characters, and keyPress
        ' narrows typing further.
        glfGrid.AdicionaColuna("Base Legal", enuGridColumnType.gsTextColumn, "Base Legal")
        With glfGrid.ColunaPorNome("Base Legal")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.gsTextColumn
            .Mascara = "&&&&"
            .AlinhamentoTitulo = SUGridAlignment.RightJustify
            .AlinhamentoConteudo = SUGridAlignment.RightJustify
        End With

        ' Editable, with a horizontal scroll bar for descriptions up to 500 characters.
        ' ValidateCell overwrites it whenever a code is accepted.
        glfGrid.AdicionaColuna("DescriçãoBaseLegal", enuGridColumnType.gsTextColumn, "Descrição")
        With glfGrid.ColunaPorNome("DescriçãoBaseLegal")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .BarraRolagemColuna = 1

            .Tamanho = 500
            .Largura = 75
            .AlinhamentoTitulo = SUGridAlignment.LeftJustify
            .AlinhamentoConteudo = SUGridAlignment.LeftJustify
        End With

        ' The three flag columns are Booleans that only ValidateCell and InicializaCampos fill;
        ' the user cannot edit them.
        glfGrid.AdicionaColuna("FGTS", enuGridColumnType.gsBooleanColumn, "FGTS")
        With glfGrid.ColunaPorNome("FGTS")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 5
            .AlinhamentoTitulo = SUGridAlignment.CenterJustify
            .AlinhamentoConteudo = SUGridAlignment.CenterJustify

        End With

        glfGrid.AdicionaColuna("INSS", enuGridColumnType.gsBooleanColumn, "INSS")
        With glfGrid.ColunaPorNome("INSS")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 5
            .AlinhamentoTitulo = SUGridAlignment.CenterJustify
            .AlinhamentoConteudo = SUGridAlignment.CenterJustify

        End With

        glfGrid.AdicionaColuna("IRRF", enuGridColumnType.gsBooleanColumn, "IRRF")
        With glfGrid.ColunaPorNome("IRRF")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 5
            .AlinhamentoTitulo = SUGridAlignment.CenterJustify
            .AlinhamentoConteudo = SUGridAlignment.CenterJustify

        End With

        ' Hidden column that InicializaCampos does not fill.
        glfGrid.AdicionaColuna("DS_BASELEGAL", enuGridColumnType.gsBooleanColumn, "DS_BASELEGAL")
        With glfGrid.ColunaPorNome("DS_BASELEGAL")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Visivel = False
            .Tamanho = 5
            .AlinhamentoTitulo = SUGridAlignment.CenterJustify
            .AlinhamentoConteudo = SUGridAlignment.CenterJustify

        End With

        ' The columns must exist before InicializaCampos writes fields by name.
        glfGrid.MontaGrid()

        InicializaCampos()
    End Sub

    ''' <summary>
    ''' Removes every row of eSocial_NaturezaRubrica_BaseLegal, not just the rows shown, after
    ''' permission, confirmation and authorization checks.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim SQL As String
        Dim pubErro As Boolean

        SQL = ""

        On Error GoTo ErrorHandler

        If supPermiteExclusao(Me, False, True) = False Then
            Exit Sub
        End If

        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call supBeginTrans

            ' There is no WHERE clause, so the statement empties the whole link table.
            SQL = "DELETE FROM eSocial_NaturezaRubrica_BaseLegal "


            'Cria o recordset para efetuar a atualização

            pubErro = Not supCreateRecordset(SQL, _
                                        0, _
                                        glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, _
                                        TipoRecordset.trActionQuery, _
                                        glbPlataforma)

            ' On failure the delete is rolled back. Otherwise it is logged and then committed, so
            ' the log entry is written inside the same transaction.
            If pubErro Then
                Call supRollback()
            Else
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC eSocial_NaturezaRubrica_BaseLegal")

                Call supCommitTrans
            End If

            ' The form is cleared whether or not the delete succeeded.
            Call supLimpaForm(Me)


        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome. A result of 1 retries the failing statement with
        ' Resume, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1 'Continua a execução
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub


    ''' <summary>
    ''' Saves by replacing the link table with the current grid, inside a single transaction. For
    ''' example, rows (1000, base 12) and (1010, blank) produce the delete and then a single insert
    ''' of (1000, 12).
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim SQL As String
        Dim pubErro As Boolean

        SQL = ""

        If supPermiteGravacao(Me, False, True) = False Then
            Exit Sub
        End If
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        Call supBeginTrans

        SQL = "DELETE * FROM eSocial_NaturezaRubrica_BaseLegal "


        'Cria o recordset para efetuar a atualização

        pubErro = Not supCreateRecordset(SQL, _
                                    0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.trActionQuery, _
                                    glbPlataforma)

        ' If the delete fails, the transaction is rolled back before any insert runs.
        If pubErro Then
            Call supRollback()
            GoTo ErrorHandler
        End If

        ' Starts from the first row, because the cursor may have been left anywhere by editing or
        ' by the load.
        glfGrid.Dados.MoveFirst()

        Do While Not glfGrid.Dados.EOF

            ' Rows with an empty or zero code get no link row, so clearing a cell removes that
            ' link on save.
            If Not glfGrid.Dados.Fields("Base Legal").AsInteger = 0 Then
                SQL = "INSERT eSocial_NaturezaRubrica_BaseLegal("
                SQL += "ID_NATUREZARUBRICA, ID_BASELEGAL) Values ("
                SQL = SQL & glfGrid.Dados.Fields("Rubrica").AsInteger & ","
                SQL = SQL & glfGrid.Dados.Fields("Base Legal").AsInteger & ")"

                pubErro = Not supCreateRecordset(SQL, _
                                    512, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.trActionQuery, _
                                    glbPlataforma)

                ' Any failed insert rolls back the delete and every earlier insert, so the table
                ' keeps its previous contents.
                If pubErro Then
                    Call supRollback()
                    GoTo ErrorHandler
                End If

                ' Logs each inserted pair with its rubrica and base legal IDs.
                Call supLogAtualizacao(sbbButtonBar.Menu, "INC eSocial_NaturezaRubrica_BaseLegal -" &
                                        " ID_NATUREZARUBRICA: " & glfGrid.Dados.Fields("Rubrica").AsInteger & " ID_BASELEGAL: " & glfGrid.Dados.Fields("Base Legal").AsInteger)

            End If
            glfGrid.Dados.MoveNext()
        Loop

        Call supCommitTrans

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supSMsgBox("Gravação efetuada com sucesso.", vbInformation)

        ' Returns focus to the grid after the success message.
        supVoltaCampo(trgGrade)

        Exit Sub

ErrorHandler:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 'Continua a execução
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Returns True for an empty string and for any text other than exactly "True". For example,
    ''' "False" gives True and "True" gives False. It matches the "True"/"False" text the flag cells
    ''' hold.
    ''' </summary>
    Private Function retornaValorReverso(ByVal valor As String) As Boolean

        If valor = "" Then
            retornaValorReverso = True
        Else
            retornaValorReverso = valor <> ("True")
        End If

    End Function

    ''' <summary>
    ''' When the cursor is on column index 4, a Base Legal value whose Val is 0 is blanked and the
    ''' row redrawn. A leftover "0" or non-numeric text therefore shows as empty.
    ''' </summary>
    Private Sub trgGrade_ColumnChange() Handles trgGrade.ColumnChange

        On Error GoTo ErrorHandler

        If trgGrade.ColumnIndex = 4 Then
            If Not Val(glfGrid.Dados.Fields("Base Legal").AsString) = 0 Then

            Else
                glfGrid.Dados.Fields("Base Legal").AsString = ""
                glfGrid.AtualizaLinha(trgGrade.RowIndex)
            End If
        End If

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Sets RefreshRow to the row being painted so the field read below comes from that row. Rows
    ''' whose Detalhe field is "1" are drawn bold with the fixed colors given here.
    ''' </summary>
    Private Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes

        On Error GoTo ErrorHandler

        trgGrade.RefreshRow = Row

        If glfGrid.Dados.Fields("Detalhe").AsString = "1" Then
            FgColor = 0
            BgColor = &H8000000F
            FontStyle = SUGridFontStyle.gsBold
        End If


Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Hands back the same imgConteudoInvalido picture for every cell the grid asks about.
    ''' </summary>
    Private Sub trgGrade_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef wPicture As System.Drawing.Image) Handles trgGrade.FetchPicture
        On Error GoTo ErrorHandler

        wPicture = imgConteudoInvalido.Picture

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Setting KeyCode to 0 swallows the Delete key, so it never reaches the grid.
    ''' </summary>
    Private Sub trgGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrade.KeyDown
        On Error GoTo ErrorHandler

        If KeyCode = Keys.Delete Then
            KeyCode = 0
        End If

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Filters typed characters by column index. Column 3 accepts only ASCII 48 to 57 (the digits 0
    ''' to 9) and 8 (backspace), so 'A' (65) becomes 0 and is dropped. Column 4 drops every key.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        On Error GoTo ErrorHandler

        Select Case trgGrade.ColumnIndex
            Case 3

                If ((KeyAscii > 47) And (KeyAscii < 58)) Or (KeyAscii = 8) Then

                Else
                    KeyAscii = 0
                End If

            Case 4
                KeyAscii = 0

        End Select

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Delegates the registration lookup to Objeto_cmdBotaoConsultaMatricula with the fixed
    ''' arguments shown.
    ''' </summary>
    Private Sub txtCdMatricula_ButtonClick()
        On Error GoTo ErrorHandler

        Call Objeto_cmdBotaoConsultaMatricula(Me, 0, "Tempo Anterior")

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Rebuilds and reloads the grid, discarding unsaved edits. Grava stays disabled while the grid
    ''' is being rebuilt.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sbbButtonBar.ButtonEnabled("Grava") = False

        InicializaGrade()

        sbbButtonBar.ButtonEnabled("Grava") = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida

    End Sub

    ''' <summary>
    ''' Applies the standard form settings, builds and loads the grid, and sends TAB to move the
    ''' focus on. It then enables Grava and sets the shared glbCdAtivo to 0.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call ajustaPropriedadesPadrao(Me)
        InicializaGrade()

        SendKeys("{TAB}", True)

        sbbButtonBar.ButtonEnabled("Grava") = True

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        glbCdAtivo = 0

Saida:
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Closes the shared snapshot used by ValidateCell. Any error, such as a snapshot that is
    ''' already closed, just jumps to Saida.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo Saida

        glbSnapShot.Close()

Saida:
        Exit Sub
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        LabelPessoa = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
