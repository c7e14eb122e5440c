' Maintains the TCMPA_VERBAS table, whose rows pair a verba code (CD_VERBA) with a type (CD_TIPO),
' through three editable grids on SSTabVerbas: trgValorBruto holds type 1, trgValorParaTeto type 2
' and trgValorAbateTeto type 3. LimpaForm rebuilds the grid wrappers in GradeInicializa and then
' refills them from the database in GradeCarrega, leaving a blank row at the end of each grid for
' new entries. Codes are typed in or picked with a lookup button that is driven by the shared glb*
' globals, and each grid's CellValidate rejects repeated, unknown or non-P/V/F codes before it
' fills in the description and type. Grava requires Bruto to have a code when another grid has
' one, then replaces the whole table inside a transaction through GravaGrades, while Exclui
' deletes every row of the table.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmTCMVerbas
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Wrappers over the three grid controls. They are declared WithEvents so that the Handles
    ''' clauses below follow whichever instance the field holds; GradeInicializa assigns a new
    ''' instance each time the form is cleared, and the handlers move to that new instance.
    ''' </summary>
    Dim WithEvents glfGridValorBruto As clsGridData
    Dim WithEvents glfGridValorParaTeto As clsGridData
    Dim WithEvents glfGridValorAbateTeto As clsGridData

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Returns True when any row other than parLinha already holds the numeric value of parCdVerba
    ''' in its Verba field, and stops at the first match. Example: rows 1=100 and 2=205; validating
    ''' row 3 with "205" returns True, while validating row 2 with "205" returns False because a row
    ''' is never compared with itself. parGuia takes no part in the result.
    ''' </summary>
    Private Function funVerbaRepitida(parCdVerba As String, parLinha As Integer,
                                      parContainer As clsContainer, parGuia As Short) As Boolean

        Dim objContainer As New clsContainer

        funVerbaRepitida = False

        objContainer.LoadFromContainer(parContainer, "", False)

        funVerbaRepitida = False

        objContainer.MoveFirst()
        Do While Not objContainer.EOF()
            ' CDbl turns the typed text into a number before the compare, so "0205" matches code
            ' 205. Text that is not numeric makes CDbl raise an error, which goes up to the
            ' calling CellValidate and its TrataErro handler.
            If objContainer.FieldByName("Verba").AsInteger = CDbl(parCdVerba) And objContainer.Index <> parLinha Then
                funVerbaRepitida = True
                Exit Do
            End If
            objContainer.MoveNext()
        Loop

    End Function

    ''' <summary>
    ''' Applies the standard form properties, then builds and loads the three grids through
    ''' LimpaForm. Any error is passed to supTrataErro.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo TrataErro

        ajustaPropriedadesPadrao(Me)

        'Apaga as linhas dos grids
        LimpaForm()

        ' Restores the normal cursor once the grids have been loaded.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Inserting a row in any grid is a pending change, so Grava and Exclui are enabled. Cancel is
    ''' left untouched, so the insert goes ahead.
    ''' </summary>
    Private Sub glfGridValorAbateTeto_AntesInserir(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGridValorAbateTeto.AntesInserir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lookup for the Verba column, which is column 1 and the only column with a lookup button. The
    ''' glb* globals configure the shared lookup, and glbItemSelect carries back the chosen cdVerba.
    ''' </summary>
    Private Sub glfGridValorAbateTeto_ButtonClick(ByVal ColumnName As String) Handles glfGridValorAbateTeto.ClickButton

        On Error GoTo TrataErro

        ' Moves the data cursor to the grid's current row, so that PreencheCelulaAtiva writes into
        ' the matching record.
        glfGridValorAbateTeto.Dados.Index = trgValorAbateTeto.RowIndex
        Select Case trgValorAbateTeto.ColumnIndex
            Case 1
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                glbNomeColunas = "[Código][Descrição][Categoria]"
                glbTamanhoColunas = "10 40 10"
                glbRetorno = "cdVerba"
                ' The category filter P, V and F is the same set that CellValidate accepts, so a
                ' code picked here can still pass validation.
                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                glbSQL = glbSQL & " ORDER BY dsverba"
                Call supConsultaTabela("", Nothing)
                ' A non-empty glbItemSelect means a code was chosen. After the code is written, a
                ' Tab keystroke leaves the cell in the same way a typed entry would. glbItemSelect
                ' is then reset so that a later lookup cannot reuse an old choice.
                If glbItemSelect <> "" Then
                    glfGridValorAbateTeto.PreencheCelulaAtiva(glbItemSelect)
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletion only changes the grid in memory. Grava stays enabled so that the change can be
    ''' written, because GravaGrades rewrites the table from what the grids hold.
    ''' </summary>
    Private Sub glfGridValorAbateTeto_DepoisExcluir(ByVal Row As Integer) Handles glfGridValorAbateTeto.DepoisExcluir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Exclui") = True
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same button handling as the AbateTeto grid: an insert in Bruto enables Grava and Exclui.
    ''' </summary>
    Private Sub glfGridValorBruto_AntesInserir(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGridValorBruto.AntesInserir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same lookup as the AbateTeto grid, applied to trgValorBruto. The chosen code still passes
    ''' through trgValorBruto_CellValidate, which sets CD_TIPO to 1.
    ''' </summary>
    Private Sub glfGridValorBruto_ButtonClick(ByVal ColumnName As String) Handles glfGridValorBruto.ClickButton

        On Error GoTo TrataErro

        glfGridValorBruto.Dados.Index = trgValorBruto.RowIndex
        Select Case trgValorBruto.ColumnIndex
            Case 1
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                glbNomeColunas = "[Código][Descrição][Categoria]"
                glbTamanhoColunas = "10 40 10"
                glbRetorno = "cdVerba"
                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                glbSQL = glbSQL & " ORDER BY dsverba"
                Call supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    glfGridValorBruto.PreencheCelulaAtiva(glbItemSelect)
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps Grava enabled after a Bruto row is deleted, so the deletion can be saved.
    ''' </summary>
    Private Sub glfGridValorBruto_DepoisExcluir(ByVal Row As Integer) Handles glfGridValorBruto.DepoisExcluir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Exclui") = True
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same button handling as the other grids, for ParaTeto inserts.
    ''' </summary>
    Private Sub glfGridValorParaTeto_AntesInserir(ByVal Row As Integer, ByRef Cancel As Boolean) Handles glfGridValorParaTeto.AntesInserir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same lookup as the other grids, applied to trgValorParaTeto. Its CellValidate sets CD_TIPO
    ''' to 2.
    ''' </summary>
    Private Sub glfGridValorParaTeto_ButtonClick(ByVal ColumnName As String) Handles glfGridValorParaTeto.ClickButton

        On Error GoTo TrataErro

        glfGridValorParaTeto.Dados.Index = trgValorParaTeto.RowIndex
        Select Case trgValorParaTeto.ColumnIndex
            Case 1
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba] @[dsVerba] [tpCategoria]"
                glbNomeColunas = "[Código][Descrição][Categoria]"
                glbTamanhoColunas = "10 40 10"
                glbRetorno = "cdVerba"
                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba where tpCategoria in ('P','V','F')"
                glbSQL = glbSQL & " ORDER BY dsverba"
                Call supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    glfGridValorParaTeto.PreencheCelulaAtiva(glbItemSelect)
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps Grava enabled after a ParaTeto row is deleted, so the deletion can be saved.
    ''' </summary>
    Private Sub glfGridValorParaTeto_DepoisExcluir(ByVal Row As Integer) Handles glfGridValorParaTeto.DepoisExcluir

        On Error GoTo TrataErro

        sbbButtonBar.ButtonEnabled("Exclui") = True
        sbbButtonBar.ButtonEnabled("Grava") = True

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes every row of TCMPA_VERBAS, for all three types at once, no matter what the grids
    ''' hold. The confirmation prompt comes first, and error trapping starts only after the user
    ''' confirms.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supConfirmaExclusao() Then

            On Error GoTo TrataErro

            ' An unauthorized user leaves without any change to the database.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The delete and its log entry share one transaction. TrataErro rolls the transaction
            ' back if either of them fails.
            supBeginTrans()

            glbSQL = "DELETE FROM TCMPA_VERBAS"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then
                GoTo TrataErro
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC TCMPA_VERBAS - Todos")

            supCommitTrans()

            ' Clears the form once the delete has been committed.
            supLimpaForm(Me)

        End If

        ' Runs whether or not the deletion was confirmed: it brings back tab 0 and puts the cursor
        ' in column 1 of the Bruto row after the current data index.
        supVoltaCampoComSSTab(SSTabVerbas, Nothing, 0)
        supVoltaCampo(trgValorBruto)
        trgValorBruto.RowIndex = glfGridValorBruto.Dados.Index + 1
        trgValorBruto.ColumnIndex = 1

        Exit Sub

' Rolls back the open transaction and shows the translated error. The cursor repositioning above
' is skipped on this path.
TrataErro:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Sub

    ''' <summary>
    ''' Clear button: rebuilds the grids and reloads them from the database, so any unsaved edits
    ''' are lost.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo TrataErro

        'Apaga as linhas dos grids
        LimpaForm()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Grava stays disabled until an insert, a delete or a lookup enables it again. GradeInicializa
    ''' must run before GradeCarrega, because GradeCarrega fills the clsGridData objects that
    ''' GradeInicializa creates; on the first load those fields are still Nothing.
    ''' </summary>
    Private Sub LimpaForm()

        sbbButtonBar.ButtonEnabled("Grava") = False
        GradeInicializa()
        GradeCarrega()
    End Sub

    ''' <summary>
    ''' Fills the grids in the order ParaTeto (CD_TIPO 2), AbateTeto (3), Bruto (1). For each grid
    ''' it clears the data, reads the rows of that type joined to Verba for their descriptions and
    ''' sorted by code, copies code, description and type into grid records, then appends one blank
    ''' record for new input.
    ''' </summary>
    Private Sub GradeCarrega()

        Dim objRecordset As DAORecordset

        On Error GoTo TrataErro

        glfGridValorParaTeto.Dados.DeleteAll()

        ' The inner join drops any TCMPA_VERBAS row whose code is no longer in Verba, so such a
        ' row is not shown, and the next save leaves it out.
        If Not supCreateRecordset(" SELECT T.cd_verba," & _
                                  "        T.CD_TIPO," & _
                                  "        v.dsVerba" & _
                                  " FROM   TCMPA_VERBAS T" & _
                                  "        INNER JOIN verba V" & _
                                  "                ON T.cd_verba = v.cdverba" & _
                                  " Where T.CD_TIPO = 2" & _
                                  " ORDER  BY cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objRecordset) Then
            ' If a query fails, the method returns here, and the grids after this one are not
            ' refilled.
            Exit Sub
        End If

        While Not objRecordset.EOF
            glfGridValorParaTeto.Dados.Insert()

            glfGridValorParaTeto.Dados.FieldByName("VERBA").AsInteger = objRecordset("cd_verba").Value
            glfGridValorParaTeto.Dados.FieldByName("Descrição").AsString = objRecordset("dsVerba").Value
            glfGridValorParaTeto.Dados.FieldByName("CD_TIPO").AsInteger = objRecordset("CD_TIPO").Value

            objRecordset.MoveNext()

        End While

        objRecordset.Close()

        ' Places the cursor just past the loaded rows, which is where the blank record appended
        ' next will sit. Example: two saved type-2 rows give a RowIndex of 3, and the blank record
        ' becomes the third row.
        trgValorParaTeto.RowIndex = glfGridValorParaTeto.Dados.Count() + 1
        trgValorParaTeto.ColumnIndex = 1
        glfGridValorParaTeto.Dados.Insert()

        ' MontaGrid and then Atualiza push the records into the control. They come after the blank
        ' record is added, so that the blank row is shown as well.
        glfGridValorParaTeto.MontaGrid()

        glfGridValorParaTeto.Atualiza()

        ' Same load sequence for AbateTeto, with CD_TIPO 3.
        glfGridValorAbateTeto.Dados.DeleteAll()

        If Not supCreateRecordset(" SELECT T.cd_verba," & _
                                  "        T.CD_TIPO," & _
                                  "        v.dsVerba" & _
                                  " FROM   TCMPA_VERBAS T" & _
                                  "        INNER JOIN verba V" & _
                                  "                ON T.cd_verba = v.cdverba" & _
                                  " Where T.CD_TIPO = 3" & _
                                  " ORDER  BY cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objRecordset) Then
            Exit Sub
        End If

        While Not objRecordset.EOF
            glfGridValorAbateTeto.Dados.Insert()

            glfGridValorAbateTeto.Dados.FieldByName("VERBA").AsInteger = objRecordset("cd_verba").Value
            glfGridValorAbateTeto.Dados.FieldByName("Descrição").AsString = objRecordset("dsVerba").Value
            glfGridValorAbateTeto.Dados.FieldByName("CD_TIPO").AsInteger = objRecordset("CD_TIPO").Value

            objRecordset.MoveNext()

        End While

        objRecordset.Close()

        trgValorAbateTeto.RowIndex = glfGridValorAbateTeto.Dados.Count() + 1
        trgValorAbateTeto.ColumnIndex = 1
        glfGridValorAbateTeto.Dados.Insert()

        glfGridValorAbateTeto.MontaGrid()

        glfGridValorAbateTeto.Atualiza()

        ' Same load sequence for Bruto, with CD_TIPO 1.
        glfGridValorBruto.Dados.DeleteAll()

        If Not supCreateRecordset(" SELECT T.cd_verba," & _
                                  "        T.CD_TIPO," & _
                                  "        v.dsVerba" & _
                                  " FROM   TCMPA_VERBAS T" & _
                                  "        INNER JOIN verba V" & _
                                  "                ON T.cd_verba = v.cdverba" & _
                                  " Where T.CD_TIPO = 1" & _
                                  " ORDER  BY cdVerba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objRecordset) Then
            Exit Sub
        End If

        While Not objRecordset.EOF
            glfGridValorBruto.Dados.Insert()

            glfGridValorBruto.Dados.FieldByName("Verba").AsInteger = objRecordset("cd_verba").Value
            glfGridValorBruto.Dados.FieldByName("Descrição").AsString = objRecordset("dsVerba").Value
            glfGridValorBruto.Dados.FieldByName("CD_TIPO").AsInteger = objRecordset("CD_TIPO").Value

            objRecordset.MoveNext()

        End While

        objRecordset.Close()

        trgValorBruto.RowIndex = glfGridValorBruto.Dados.Count() + 1
        trgValorBruto.ColumnIndex = 1
        glfGridValorBruto.Dados.Insert()

        glfGridValorBruto.MontaGrid()

        glfGridValorBruto.Atualiza()

        Exit Sub

' Any error during loading is shown as a translated message.
TrataErro:
        supRollback()
        supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
    End Sub

    ''' <summary>
    ''' Builds a new clsGridData for each of the three grid controls with identical settings:
    ''' inserts and deletes are allowed, empty rows are kept when the grid is left, the grid is
    ''' editable, and edits are committed when the cursor moves. Assigning a new wrapper moves the
    ''' WithEvents handlers onto it.
    ''' </summary>
    Private Sub GradeInicializa()

        trgValorBruto.Clear()

        If glfGridValorBruto IsNot Nothing Then glfGridValorBruto = Nothing

        glfGridValorBruto = New clsGridData

        Dim objColunaGrid As clsGridColumn

        glfGridValorBruto.Grid = trgValorBruto
        glfGridValorBruto.PermiteExcluirRegistros = True
        glfGridValorBruto.PermiteInserirRegistros = True
        ' Keeping the empty row on exit preserves the blank entry row that GradeCarrega appends.
        glfGridValorBruto.ExcluirLinhaVaziaAoSair = False
        glfGridValorBruto.Editavel = True
        trgValorBruto.ExitMode = SUControls.SUGridSelectionExitMode.OnMove
        trgValorBruto.Editable = True

        ' Verba is added first, which makes it column 1, the column the ButtonClick and
        ' CellValidate handlers test for. It is required, shows the lookup button and has a width
        ' of 8.
        glfGridValorBruto.AdicionaColuna("Verba", enuGridColumnType.Inteiro, "Verba")
        objColunaGrid = glfGridValorBruto.ColunaPorNome("Verba")
        objColunaGrid.Editavel = True
        objColunaGrid.ExibirBotaoConsulta = True
        objColunaGrid.Obrigatorio = True
        objColunaGrid.Tamanho = 8
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Center

        ' Descrição is read-only. CellValidate and GradeCarrega fill it from the Verba table.
        glfGridValorBruto.AdicionaColuna("Descrição", enuGridColumnType.Caractere, "Descrição")
        objColunaGrid = glfGridValorBruto.ColunaPorNome("Descrição")
        objColunaGrid.Editavel = False
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Obrigatorio = False
        objColunaGrid.Tamanho = 30
        objColunaGrid.TipoColuna = enuGridColumnType.Caractere
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Left

        ' CD_TIPO is hidden. It carries the row's type (1, 2 or 3), which GravaGrades writes to
        ' the database. The column names here are the keys that FieldByName uses throughout the
        ' form.
        glfGridValorBruto.AdicionaColuna("CD_TIPO", enuGridColumnType.Inteiro, "")
        objColunaGrid = glfGridValorBruto.ColunaPorNome("CD_TIPO")
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Visivel = False
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro

        ' Same setup for ParaTeto.
        trgValorParaTeto.Clear()

        If glfGridValorParaTeto IsNot Nothing Then glfGridValorParaTeto = Nothing

        glfGridValorParaTeto = New clsGridData

        glfGridValorParaTeto.Grid = trgValorParaTeto
        glfGridValorParaTeto.PermiteExcluirRegistros = True
        glfGridValorParaTeto.PermiteInserirRegistros = True
        glfGridValorParaTeto.ExcluirLinhaVaziaAoSair = False
        glfGridValorParaTeto.PermiteInserirRegistros = True
        glfGridValorParaTeto.Editavel = True
        trgValorParaTeto.ExitMode = SUControls.SUGridSelectionExitMode.OnMove
        trgValorParaTeto.Editable = True

        glfGridValorParaTeto.AdicionaColuna("Verba", enuGridColumnType.Inteiro, "Verba")
        objColunaGrid = glfGridValorParaTeto.ColunaPorNome("Verba")
        objColunaGrid.Editavel = True
        objColunaGrid.ExibirBotaoConsulta = True
        objColunaGrid.Obrigatorio = True
        objColunaGrid.Tamanho = 8
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Center

        glfGridValorParaTeto.AdicionaColuna("Descrição", enuGridColumnType.Caractere, "Descrição")
        objColunaGrid = glfGridValorParaTeto.ColunaPorNome("Descrição")
        objColunaGrid.Editavel = False
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Obrigatorio = False
        objColunaGrid.Tamanho = 30
        objColunaGrid.TipoColuna = enuGridColumnType.Caractere
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Left

        glfGridValorParaTeto.AdicionaColuna("CD_TIPO", enuGridColumnType.Inteiro, "")
        objColunaGrid = glfGridValorParaTeto.ColunaPorNome("CD_TIPO")
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Visivel = False
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro

        ' Same setup for AbateTeto.
        trgValorAbateTeto.Clear()

        If glfGridValorAbateTeto IsNot Nothing Then glfGridValorAbateTeto = Nothing

        glfGridValorAbateTeto = New clsGridData

        glfGridValorAbateTeto.Grid = trgValorAbateTeto
        glfGridValorAbateTeto.PermiteExcluirRegistros = True
        glfGridValorAbateTeto.PermiteInserirRegistros = True
        glfGridValorAbateTeto.ExcluirLinhaVaziaAoSair = False
        glfGridValorAbateTeto.Editavel = True
        trgValorAbateTeto.ExitMode = SUControls.SUGridSelectionExitMode.OnMove
        trgValorAbateTeto.Editable = True

        glfGridValorAbateTeto.AdicionaColuna("Verba", enuGridColumnType.Inteiro, "Verba")
        objColunaGrid = glfGridValorAbateTeto.ColunaPorNome("Verba")
        objColunaGrid.Editavel = True
        objColunaGrid.ExibirBotaoConsulta = True
        objColunaGrid.Obrigatorio = True
        objColunaGrid.Tamanho = 8
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Center

        glfGridValorAbateTeto.AdicionaColuna("Descrição", enuGridColumnType.Caractere, "Descrição")
        objColunaGrid = glfGridValorAbateTeto.ColunaPorNome("Descrição")
        objColunaGrid.Editavel = False
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Obrigatorio = False
        objColunaGrid.Tamanho = 30
        objColunaGrid.TipoColuna = enuGridColumnType.Caractere
        objColunaGrid.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        objColunaGrid.AlinhamentoConteudo = SUControls.SUGridAlignment.Left

        glfGridValorAbateTeto.AdicionaColuna("CD_TIPO", enuGridColumnType.Inteiro, "")
        objColunaGrid = glfGridValorAbateTeto.ColunaPorNome("CD_TIPO")
        objColunaGrid.ExibirBotaoConsulta = False
        objColunaGrid.Visivel = False
        objColunaGrid.TipoColuna = enuGridColumnType.Inteiro

    End Sub

    ''' <summary>
    ''' Saves all three grids as the new contents of TCMPA_VERBAS. Neither the permission check nor
    ''' the authorization check changes any data when it fails.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If

        On Error GoTo TrataErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Starts from the first record of both grids before the cross-check.
        glfGridValorBruto.Dados.MoveFirst()
        glfGridValorParaTeto.Dados.MoveFirst()

        'Verifica se o grid VALOR PARA TETO está preenchida
        Do While Not glfGridValorParaTeto.Dados.EOF
            ' When ParaTeto holds a real code, Bruto must hold one too. The check fails only when
            ' a Bruto record has Verba 0 and Bruto has fewer than two records, which means Bruto
            ' holds nothing but its blank row. Example: ParaTeto has 205 while Bruto has only the
            ' blank row (Count 1), so the save is blocked; Bruto holding 100 plus the blank row
            ' (Count 2) passes.
            If glfGridValorParaTeto.Dados.Fields("Verba").AsInteger > 0 Then
                Do While Not glfGridValorBruto.Dados.EOF
                    If glfGridValorBruto.Dados.Fields("Verba").AsInteger = 0 And glfGridValorBruto.Dados.Count < 2 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        ' Sends the user back to the Bruto tab and grid so that a code can be
                        ' entered there.
                        supVoltaCampoComSSTab(SSTabVerbas, Nothing, 0)
                        supVoltaCampo(trgValorBruto)
                        trgValorParaTeto.RowIndex = 1
                        trgValorParaTeto.ColumnIndex = 1
                        Exit Sub
                    End If
                    glfGridValorBruto.Dados.MoveNext()
                Loop
            End If
            glfGridValorParaTeto.Dados.MoveNext()
        Loop

        ' Same check for AbateTeto: a real code there also requires a code in Bruto.
        glfGridValorBruto.Dados.MoveFirst()
        glfGridValorAbateTeto.Dados.MoveFirst()

        'Verifica se o grid ABATE DO TETO está preenchida
        Do While Not glfGridValorAbateTeto.Dados.EOF
            If glfGridValorAbateTeto.Dados.Fields("Verba").AsInteger > 0 Then
                Do While Not glfGridValorBruto.Dados.EOF
                    If glfGridValorBruto.Dados.Fields("Verba").AsInteger = 0 And glfGridValorBruto.Dados.Count < 2 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        supVoltaCampoComSSTab(SSTabVerbas, Nothing, 0)
                        supVoltaCampo(trgValorBruto)
                        trgValorParaTeto.RowIndex = 1
                        trgValorParaTeto.ColumnIndex = 1
                        Exit Sub
                    End If
                    glfGridValorBruto.Dados.MoveNext()
                Loop
            End If
            glfGridValorAbateTeto.Dados.MoveNext()
        Loop

        ' Grava is disabled before the write starts. The transaction covers the whole
        ' delete-and-reinsert in GravaGrades, so a failed insert rolls the table back to its
        ' earlier contents.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        sbbButtonBar.ButtonEnabled("Grava") = False

        supBeginTrans()

        If Not GravaGrades() Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' Clears the form after either a commit or a rollback, then returns the focus to the Bruto
        ' grid.
        supLimpaForm(Me)

        supVoltaCampoComSSTab(SSTabVerbas, Nothing, 0)
        supVoltaCampo(trgValorBruto)
        trgValorBruto.RowIndex = glfGridValorBruto.Dados.Index + 1
        trgValorBruto.ColumnIndex = 1

        Exit Sub

' supVerificaErro decides the outcome: 1 runs the failing statement again, 2 clears the form, and
' any other value just ends the handler.
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Entering a grid switches SSTabVerbas to that grid's tab. Bruto uses tab 0, ParaTeto tab 1
    ''' and AbateTeto tab 2, which is always the grid's CD_TIPO minus 1.
    ''' </summary>
    Private Sub trgValorAbateTeto_Enter() Handles trgValorAbateTeto.Enter

        On Error GoTo TrataErro

        SSTabVerbas.Tab = 2

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Checks a code typed into column 1 of AbateTeto. It accepts an empty cell, then rejects a
    ''' code already used in this grid, a code missing from Verba, or a code outside categories P, V
    ''' and F. If the code passes, it writes the code, its description and CD_TIPO "3" into the row.
    ''' Cancel = True keeps the user in the cell.
    ''' </summary>
    Private Sub trgValorAbateTeto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgValorAbateTeto.CellValidate

        On Error GoTo TrataErro

        Dim objVerba As DAORecordset

        ' If the field does not pass supValidaCampo, the handler ends without running the checks.
        If Not supValidaCampo(trgValorAbateTeto) Then
            Exit Sub
        End If

        If glfGridValorAbateTeto.Dados.Count <= 0 Then
            Exit Sub
        End If

        ' A Tag of "1" skips this single validation pass, and the Tag is reset to "0" so that the
        ' next pass runs normally.
        If trgValorAbateTeto.Tag = "1" Then
            trgValorAbateTeto.Tag = "0"
            Exit Sub
        End If

        ' Moves the data cursor to the row being edited before any read or write.
        glfGridValorAbateTeto.Dados.Index = Row
        Select Case col
            Case 1
                ' Because of the Count check above, an empty cell is always accepted here. This
                ' lets the trailing blank row be left empty.
                If Value = "" And glfGridValorAbateTeto.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Cancel = True
                    Exit Sub
                End If

                If funVerbaRepitida(Value, Row, glfGridValorAbateTeto.Dados, 3) Then
                    supSMsgBox("Verba já cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                ' Val reads the leading digits of the text, so "205" queries code 205.
                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                glbSQL = glbSQL & " where cdverba = " & Val(Value)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objVerba) Then
                    GoTo TrataErro
                End If

                If objVerba.EOF Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                ' The same P, V and F categories as the lookup filter.
                If Not (objVerba("TpCategoria").Value = "P" Or objVerba("TpCategoria").Value = "V" Or objVerba("TpCategoria").Value = "F") Then
                    objVerba.Close()
                    supSMsgBox("Verba de categoria diferente das categorias permitidas (proventos, vantagens e formadoras).", 64)
                    Cancel = True
                    Exit Sub
                End If

                ' The row index is set again before the writes. The AsInteger assignment converts
                ' the text value implicitly.
                glfGridValorAbateTeto.Dados.Index = Row
                glfGridValorAbateTeto.Dados.FieldByName("Verba").AsInteger = Value
                glfGridValorAbateTeto.Dados.FieldByName("Descrição").AsString = objVerba("dsVerba").Value
                glfGridValorAbateTeto.Dados.FieldByName("CD_TIPO").AsString = "3"
                objVerba.Close()
        End Select

        ' Redraws the edited row so that the new description appears.
        glfGridValorAbateTeto.AtualizaLinha(glfGridValorAbateTeto.Dados.Index)

        Exit Sub

' Same outcome rules as Grava's handler: 1 resumes the failing statement, 2 clears the form.
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub trgValorParaTeto_Enter() Handles trgValorParaTeto.Enter

        On Error GoTo TrataErro

        SSTabVerbas.Tab = 1

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgValorBruto_Enter() Handles trgValorBruto.Enter

        On Error GoTo TrataErro

        SSTabVerbas.Tab = 0

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub trgValorBruto_Leave() Handles trgValorBruto.Leave

    End Sub

    ''' <summary>
    ''' Same validation as trgValorAbateTeto_CellValidate, applied to the Bruto grid, and it writes
    ''' CD_TIPO "1" to accepted rows.
    ''' </summary>
    Private Sub trgValorBruto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgValorBruto.CellValidate
        On Error GoTo TrataErro

        Dim objVerba As DAORecordset

        If Not supValidaCampo(trgValorBruto) Then
            Exit Sub
        End If

        If glfGridValorBruto.Dados.Count <= 0 Then
            Exit Sub
        End If

        If trgValorBruto.Tag = "1" Then
            trgValorBruto.Tag = "0"
            Exit Sub
        End If

        glfGridValorBruto.Dados.Index = Row
        Select Case col
            Case 1
                If Value = "" And glfGridValorBruto.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Cancel = True
                    Exit Sub
                End If

                If funVerbaRepitida(Value, Row, glfGridValorBruto.Dados, 1) Then
                    supSMsgBox("Verba já cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                glbSQL = glbSQL & " where cdverba = " & Val(Value)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objVerba) Then
                    GoTo TrataErro
                End If

                If objVerba.EOF Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                If Not (objVerba("TpCategoria").Value = "P" Or objVerba("TpCategoria").Value = "V" Or objVerba("TpCategoria").Value = "F") Then
                    objVerba.Close()
                    supSMsgBox("Verba de categoria diferente das categorias permitidas (proventos, vantagens e formadoras).", 64)
                    Cancel = True
                    Exit Sub
                End If

                glfGridValorBruto.Dados.Index = Row
                glfGridValorBruto.Dados.FieldByName("Verba").AsInteger = Value
                glfGridValorBruto.Dados.FieldByName("Descrição").AsString = objVerba("dsVerba").Value
                glfGridValorBruto.Dados.FieldByName("CD_TIPO").AsString = "1"
                objVerba.Close()
        End Select

        glfGridValorBruto.AtualizaLinha(glfGridValorBruto.Dados.Index)

        Exit Sub

TrataErro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Same validation as trgValorAbateTeto_CellValidate, applied to the ParaTeto grid, and it
    ''' writes CD_TIPO "2" to accepted rows.
    ''' </summary>
    Private Sub trgValorParaTeto_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgValorParaTeto.CellValidate
        On Error GoTo TrataErro

        Dim objVerba As DAORecordset

        If Not supValidaCampo(trgValorParaTeto) Then
            Exit Sub
        End If

        If glfGridValorParaTeto.Dados.Count <= 0 Then
            Exit Sub
        End If

        If trgValorParaTeto.Tag = "1" Then
            trgValorParaTeto.Tag = "0"
            Exit Sub
        End If

        glfGridValorParaTeto.Dados.Index = Row
        Select Case col
            Case 1
                If Value = "" And glfGridValorParaTeto.Dados.Count > 0 Then
                    Exit Sub
                End If

                If Value = "" Then
                    Cancel = True
                    Exit Sub
                End If

                If funVerbaRepitida(Value, Row, glfGridValorParaTeto.Dados, 2) Then
                    supSMsgBox("Verba já cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                glbSQL = " SELECT cdVerba, dsVerba, tpcategoria FROM Verba "
                glbSQL = glbSQL & " where cdverba = " & Val(Value)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpDynaset, glbPlataforma, objVerba) Then
                    GoTo TrataErro
                End If

                If objVerba.EOF Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    Cancel = True
                    Exit Sub
                End If

                If Not (objVerba("TpCategoria").Value = "P" Or objVerba("TpCategoria").Value = "V" Or objVerba("TpCategoria").Value = "F") Then
                    objVerba.Close()
                    supSMsgBox("Verba de categoria diferente das categorias permitidas (proventos, vantagens e formadoras).", 64)
                    Cancel = True
                    Exit Sub
                End If

                glfGridValorParaTeto.Dados.Index = Row
                glfGridValorParaTeto.Dados.FieldByName("Verba").AsInteger = Value
                glfGridValorParaTeto.Dados.FieldByName("Descrição").AsString = objVerba("dsVerba").Value
                glfGridValorParaTeto.Dados.FieldByName("CD_TIPO").AsString = "2"
                objVerba.Close()
        End Select

        glfGridValorParaTeto.AtualizaLinha(glfGridValorParaTeto.Dados.Index)

        Exit Sub

TrataErro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Rewrites TCMPA_VERBAS from the grids: deletes every row, then inserts one row for each grid
    ''' record whose Verba is above 0, taking Bruto, ParaTeto and AbateTeto in that order. Each
    ''' insert uses the record's hidden CD_TIPO and is logged. Returns True only when every insert
    ''' succeeds; the first failed insert returns False so that the caller rolls back. Example:
    ''' Bruto [100, blank], ParaTeto [205, blank] and AbateTeto [blank] give a delete, then the
    ''' inserts (100,1) and (205,2).
    ''' </summary>
    Private Function GravaGrades() As Boolean

        Dim sSQL As String

        ' Deleting before inserting relies on the caller's transaction, so that a failure cannot
        ' leave the table empty.
        sSQL = "Delete From TCMPA_VERBAS"
        supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma)

        glfGridValorBruto.Dados.MoveFirst()
        Do While Not glfGridValorBruto.Dados.EOF
            ' A Verba of 0 marks a blank row, such as the trailing entry row, and that row is not
            ' written.
            If glfGridValorBruto.Dados.FieldByName("Verba").AsInteger > 0 Then
                If Not supCreateRecordset("Insert Into TCMPA_VERBAS (" & _
                                          " CD_VERBA," & _
                                          " CD_TIPO" & _
                                        " ) VALUES (" & CStr(glfGridValorBruto.Dados.FieldByName("Verba").AsInteger) & "," & _
                                                        CStr(glfGridValorBruto.Dados.FieldByName("CD_TIPO").AsInteger) & _
                                        " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then
                    ' Returning without setting the result gives False, the Boolean default.
                    Exit Function
                End If
                ' Records one log entry for each inserted code.
                supLogAtualizacao(sbbButtonBar.Menu, "INC TCMPA_VERBAS - Verba = " & glfGridValorBruto.Dados.FieldByName("Verba").AsInteger)

            End If
            glfGridValorBruto.Dados.MoveNext()
        Loop

        ' Same insert loop for the ParaTeto grid.
        glfGridValorParaTeto.Dados.MoveFirst()
        Do While Not glfGridValorParaTeto.Dados.EOF
            If glfGridValorParaTeto.Dados.FieldByName("Verba").AsInteger > 0 Then
                If Not supCreateRecordset("Insert Into TCMPA_VERBAS (" & _
                                          " CD_VERBA," & _
                                          " CD_TIPO" & _
                                        " ) VALUES (" & CStr(glfGridValorParaTeto.Dados.FieldByName("Verba").AsInteger) & "," & _
                                                        CStr(glfGridValorParaTeto.Dados.FieldByName("CD_TIPO").AsInteger) & _
                                        " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then
                    Exit Function
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "INC TCMPA_VERBAS - Verba = " & glfGridValorParaTeto.Dados.FieldByName("Verba").AsInteger)

            End If
            glfGridValorParaTeto.Dados.MoveNext()
        Loop

        ' Same insert loop for the AbateTeto grid.
        glfGridValorAbateTeto.Dados.MoveFirst()
        Do While Not glfGridValorAbateTeto.Dados.EOF
            If glfGridValorAbateTeto.Dados.FieldByName("Verba").AsInteger > 0 Then
                If Not supCreateRecordset("Insert Into TCMPA_VERBAS (" & _
                                          " CD_VERBA," & _
                                          " CD_TIPO" & _
                                        " ) VALUES (" & CStr(glfGridValorAbateTeto.Dados.FieldByName("Verba").AsInteger) & "," & _
                                                        CStr(glfGridValorAbateTeto.Dados.FieldByName("CD_TIPO").AsInteger) & _
                                        " ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then
                    Exit Function
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "INC TCMPA_VERBAS - Verba = " & glfGridValorAbateTeto.Dados.FieldByName("Verba").AsInteger)
            End If
            glfGridValorAbateTeto.Dados.MoveNext()
        Loop

        ' Reached only when all three loops complete without a failed insert.
        GravaGrades = True

        Exit Function

    End Function
End Class
