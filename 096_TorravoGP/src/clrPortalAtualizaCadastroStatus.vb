' Lists the portal registration-update records of the current portal instance in a read-only grid,
' filtered by a status combo, sortable by clicking column headers, with a type-ahead search by
' name. Form_Load builds the grid, fills the combo, initialises the portal instance, picks a
' default status and then calls CarregaGrade, which runs the query and refills the grid.
' glfSortCampo and glfSortDirecao carry the last sort between calls, so header clicks, combo
' changes and name searches all depend on their current values. Double-clicking a row in status 2
' or 5 re-checks that status in the database, opens the update form and then refreshes only that
' row.
Imports SUControls
Imports SULibrary
Imports VBLibrary

''' <summary>
''' None of the four public control fields is assigned in this class, so all of them must be set
''' before Form_Load runs, because it uses each one.
''' </summary>
Public Class clrPortalAtualizaCadastroStatus
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Wraps trgGrade and holds the column definitions plus the row data (Dados) that the grid
    ''' shows; InicializaGrade creates a new instance each time it runs.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Last column used in ORDER BY; "" means no sort yet, and "CLICK" marks a combo change so that
    ''' a name edit does not trigger a second reload.
    ''' </summary>
    Dim glfSortCampo As String = ""
    ''' <summary>
    ''' Either "ASC" or "DESC"; CarregaGrade flips it when the same column is sorted twice in a row.
    ''' </summary>
    Dim glfSortDirecao As String = ""
    ''' <summary>
    ''' While True, cboSituacao_Click does not load, so the ListIndex set in Form_Load cannot query
    ''' before the portal instance exists.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Created in Form_Load; its InstanciaID scopes every query in this class.
    ''' </summary>
    Dim glfPortalSevidorInstancia As clsPortalServidorBLL
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents cboSituacao As SUControls.ISUComboBox
    Public WithEvents txtnmPessoa As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Visible columns are added first, so header columns 1 to 5 are CPF, Nome, Recebido em,
    ''' Avaliado em and Situação, which is the numbering trgGrade_ClickOnPoint relies on. The hidden
    ''' columns carry the key, the raw CPF, the status code, the observation and the user name used
    ''' by double-click, row refresh and tooltips.
    ''' </summary>
    Private Sub InicializaGrade()
        trgGrade.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        'altera comportamento
        glfGrid.PermiteInserirRegistros = False
        ' With inserts and deletes off, and every column set non-editable below, the grid only
        ' displays rows even though Editavel is True.
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        'permite edição
        glfGrid.Editavel = True

        'inibe multi seleção
        If supAmbienteDesktop() Then
            ' Runs only on desktop and is cast to Object so ExitMode is set late-bound.
            CObj(trgGrade).ExitMode = SUGridSelectionExitMode.Legacy
        End If

        ' Holds formatted text such as "012.345.678-90", which is 14 characters and matches
        ' Tamanho 14.
        glfGrid.AdicionaColuna("NR_CPF", enuGridColumnType.ColunaTipoMascara, "CPF")
        With glfGrid.ColunaPorNome("NR_CPF")
            .Editavel = False 'permite edição da coluna
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .Tamanho = 14
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
            .AlinhamentoTitulo = SUGridAlignment.CenterAlignment
            .AlinhamentoConteudo = SUGridAlignment.CenterAlignment
        End With

        glfGrid.AdicionaColuna("nmPessoa", enuGridColumnType.ColunaTipoMascara, "Nome")
        With glfGrid.ColunaPorNome("nmPessoa")
            .Editavel = False 'permite edição da coluna
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .Tamanho = 50
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
            .AlinhamentoTitulo = SUGridAlignment.LeftAlignment
            .AlinhamentoConteudo = SUGridAlignment.LeftAlignment
        End With

        ' The dates are shown as "dd/mm/yyyy hh:mm", which is 16 characters inside a width of 20.
        glfGrid.AdicionaColuna("DT_ATUALIZACAO", enuGridColumnType.ColunaTipoMascara, "Recebido em")
        With glfGrid.ColunaPorNome("DT_ATUALIZACAO")
            .Editavel = False 'permite edição da coluna
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .Tamanho = 20
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
            .AlinhamentoTitulo = SUGridAlignment.RightAlignment
            .AlinhamentoConteudo = SUGridAlignment.RightAlignment
        End With

        glfGrid.AdicionaColuna("DT_AVALIACAO", enuGridColumnType.ColunaTipoMascara, "Avaliado em")
        With glfGrid.ColunaPorNome("DT_AVALIACAO")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
            .AlinhamentoTitulo = SUGridAlignment.RightAlignment
            .AlinhamentoConteudo = SUGridAlignment.RightAlignment
        End With

        glfGrid.AdicionaColuna("IN_DS_STATUS", enuGridColumnType.ColunaTipoMascara, "Situação")
        With glfGrid.ColunaPorNome("IN_DS_STATUS")
            .Editavel = False 'permite edição da coluna
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .Tamanho = 15
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
            .AlinhamentoTitulo = SUGridAlignment.LeftAlignment
            .AlinhamentoConteudo = SUGridAlignment.LeftAlignment
        End With

        ' Record key that AtualizaStatusLinha uses to re-read the row; it is added as text but
        ' retyped as a number.
        glfGrid.AdicionaColuna("ID", enuGridColumnType.ColunaTipoTexto, "ID")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .TipoColuna = enuGridColumnType.ColunaTipoNumero
        End With

        ' Raw numeric CPF passed to zzzVerificaStatusAtual and the update form; the visible NR_CPF
        ' holds dots and a dash and would fail IsNumeric.
        glfGrid.AdicionaColuna("nrCPF", enuGridColumnType.ColunaTipoNumero, "nrCPF")
        With glfGrid.ColunaPorNome("nrCPF")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .TipoColuna = enuGridColumnType.ColunaTipoNumero
        End With

        glfGrid.AdicionaColuna("IN_STATUS", enuGridColumnType.ColunaTipoMascara, "IN_STATUS")
        With glfGrid.ColunaPorNome("IN_STATUS")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
        End With

        ' DS_OBSERVACAO and NM_USUARIO exist only to feed glfGrid_FetchToolTip.
        glfGrid.AdicionaColuna("DS_OBSERVACAO", enuGridColumnType.ColunaTipoMascara, "DS_OBSERVACAO")
        With glfGrid.ColunaPorNome("DS_OBSERVACAO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
        End With

        glfGrid.AdicionaColuna("NM_USUARIO", enuGridColumnType.ColunaTipoMascara, "NM_USUARIO")
        With glfGrid.ColunaPorNome("NM_USUARIO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False 'mostra botão de consulta
            .Obrigatorio = False 'torna coluna obrigatória
            .TipoColuna = enuGridColumnType.ColunaTipoMascara
        End With

        'monta a grade
        glfGrid.MontaGrid()

        'Gera os botões da lupa e mostra registros em memória
        glfGrid.Atualiza()
        trgGrade.Enabled = True


    End Sub
    ''' <summary>
    ''' Returns True when the logged-in user has at least one status-2 record in this instance;
    ''' Form_Load uses it to choose the default filter. The result stays False if the query fails or
    ''' returns no rows.
    ''' </summary>
    Private Function zzzTemEmAnalise() As Boolean
        Dim lcSQL As String
        Dim wrkDAO As VBLibrary.DAORecordset
        lcSQL = "Select * From PORTAL_PESSOA Where IN_STATUS = 2 AND CD_USUARIO = " & glbCdUsuario
        zzzTemEmAnalise = False
        If (Not supCreateRecordset(lcSQL & " AND ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.trSQLPassThrough, glbPlataforma, wrkDAO)) = 0 Then
            If Not wrkDAO.EOF Then
                zzzTemEmAnalise = True
            End If
            ' The recordset is closed only on the success path, because it is opened only there.
            wrkDAO.Close()
        End If
    End Function

    ''' <summary>
    ''' Re-reads the database when a row is double-clicked, so a status changed elsewhere since the
    ''' grid was loaded is caught. Returns True only when the CPF has a record in status 2 or 5 in
    ''' this instance.
    ''' </summary>
    Private Function zzzVerificaStatusAtual(parCPF As String) As Boolean
        Dim lcSQL As String
        Dim wrkDAO As VBLibrary.DAORecordset

        lcSQL = "SELECT * FROM PORTAL_PESSOA"
        lcSQL = lcSQL & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        lcSQL = lcSQL & " AND NR_CPF = " & parCPF
        lcSQL = lcSQL & " AND IN_STATUS IN (2,5)"

        zzzVerificaStatusAtual = False
        ' The CPF goes into the SQL unquoted, so a non-numeric value returns False before any
        ' query runs.
        If Not IsNumeric(parCPF) Then Exit Function
        If (Not supCreateRecordset(lcSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.trSQLPassThrough, glbPlataforma, wrkDAO)) = 0 Then
            If Not wrkDAO.EOF Then
                zzzVerificaStatusAtual = True
            End If
            wrkDAO.Close()
        End If

    End Function

    ''' <summary>
    ''' Setting "CLICK" makes CarregaGrade sort by nmPessoa ASC. If clearing txtnmPessoa raises its
    ''' Change handler, that handler turns "CLICK" into nmPessoa/DESC, and CarregaGrade("nmPessoa")
    ''' then toggles DESC to ASC, so the result is the same either way.
    ''' </summary>
    Public Sub cboSituacao_Click()
        Try
            glfSortCampo = "CLICK"
            txtnmPessoa.Clear()
            If Not (glfPrimeiraVez) Then
                CarregaGrade(glfSortCampo)
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: build the grid, fill the combo, create the instance, choose the filter
    ''' while glfPrimeiraVez blocks reloads, then load once.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)
            glfPrimeiraVez = True

            InicializaGrade()

            cboSituacao.AddItem("Todos", -1)
            cboSituacao.AddItem("Em elaboração", -1)
            cboSituacao.AddItem("Em análise", -1)
            cboSituacao.AddItem("Aprovado", -1)
            cboSituacao.AddItem("Reprovado", -1)
            cboSituacao.AddItem("Aguardando análise", -1)
            cboSituacao.ItemData(0) = 0
            cboSituacao.ItemData(1) = 1
            cboSituacao.ItemData(2) = 2
            cboSituacao.ItemData(3) = 3
            cboSituacao.ItemData(4) = 4
            cboSituacao.ItemData(5) = 5

            glfPortalSevidorInstancia = New clsPortalServidorBLL

            ' If Inicializa fails, only a message is shown and loading continues with whatever
            ' InstanciaID the object holds.
            If Not glfPortalSevidorInstancia.Inicializa(glbCdEmpresa) Then
                supSMsgBox("O Portal do Servidor não está instalado para esta empresa.", vbInformation)
            End If

            ' Defaults to "Em análise" (index 2) when the user has any status-2 record, otherwise
            ' to "Aguardando análise" (index 5).
            If zzzTemEmAnalise() Then
                cboSituacao.ListIndex = 2
            Else
                cboSituacao.ListIndex = 5
            End If

            glfSortCampo = ""
            glfPrimeiraVez = False
            CarregaGrade(glfSortCampo)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and refills the grid from PORTAL_PESSOA. parSortCampo is ByRef: an empty or "CLICK"
    ''' value is rewritten to "nmPessoa", and the final field is stored in glfSortCampo for the next
    ''' call's toggle.
    ''' </summary>
    Private Sub CarregaGrade(ByRef parSortCampo As String)

        Dim lcSQL As String
        Dim wrkDAO As VBLibrary.DAORecordset

        Try

            lcSQL = ""
            InstanciaProgressoCria("", 1, False, "Atualização Cadastral", "Selecionando...", "", "", False)
            ' The returned value is discarded.
            supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

            trgGrade.Clear()
            ' Both the control and its data buffer are emptied, so the grid stays empty if the
            ' query fails.
            glfGrid.Dados.DeleteAll()

            lcSQL = "SELECT ID, NR_CPF,"
            lcSQL = lcSQL & " nmPessoa,"
            lcSQL = lcSQL & " DT_GRAVACAO,"
            lcSQL = lcSQL & " DT_ATUALIZACAO,"
            lcSQL = lcSQL & " DT_AVALIACAO,"
            lcSQL = lcSQL & " IN_STATUS,"
            ' The CASE labels match the combo texts, and trgGrade_DblClick compares against them,
            ' so they must stay identical; unknown codes become ''.
            lcSQL = lcSQL & " CASE"
            lcSQL = lcSQL & " WHEN IN_STATUS = '1' THEN 'Em elaboração'"
            lcSQL = lcSQL & " WHEN IN_STATUS = '2' THEN 'Em análise'"
            lcSQL = lcSQL & " WHEN IN_STATUS = '3' THEN 'Aprovado'"
            lcSQL = lcSQL & " WHEN IN_STATUS = '4' THEN 'Reprovado'"
            lcSQL = lcSQL & " WHEN IN_STATUS = '5' THEN 'Aguardando análise'"
            lcSQL = lcSQL & " ELSE '' END"
            lcSQL = lcSQL & " AS IN_DS_STATUS,"
            lcSQL = lcSQL & " DS_OBSERVACAO,"
            lcSQL = lcSQL & " NM_USUARIO"
            lcSQL = lcSQL & " From PORTAL_PESSOA"
            ' The inner join keeps only records whose company appears in GPview_eSocial_Empresa.
            lcSQL = lcSQL & " INNER JOIN GPview_eSocial_Empresa E ON (E.cdempresa = PORTAL_PESSOA.cdempresa)"
            lcSQL = lcSQL & " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

            ' For example, ListIndex 3 gives " AND IN_STATUS = 3" (Aprovado); index 0 and -1 add
            ' no filter.
            If cboSituacao.ListIndex > 0 Then
                lcSQL = lcSQL & " AND IN_STATUS = " & cboSituacao.ItemData(cboSituacao.ListIndex)
            End If

            ' Sort trace: with nmPessoa ASC current, clicking Nome gives the same field and not
            ' DESC, so the query sorts DESC. Clicking Nome again returns to ASC. Clicking CPF then
            ' starts NR_CPF ASC because the field changed.
            If parSortCampo = "" Or parSortCampo = "CLICK" Then
                lcSQL = lcSQL & " ORDER BY nmPessoa "
                glfSortDirecao = "ASC"
                parSortCampo = "nmPessoa"
            Else
                lcSQL = lcSQL & " ORDER BY " & parSortCampo
                'se a liberação for diferente, libera do menor para o maior.
                If glfSortCampo = parSortCampo Then
                    If glfSortDirecao = "DESC" Then
                        lcSQL = lcSQL & " ASC"
                        glfSortDirecao = "ASC"
                    Else
                        lcSQL = lcSQL & " DESC"
                        glfSortDirecao = "DESC"
                    End If
                Else
                    lcSQL = lcSQL & " ASC"
                    glfSortDirecao = "ASC"
                End If
            End If
            glfSortCampo = parSortCampo
            InstanciaProgressoAtualiza("Classificando", "", "", "", 0)
            If Not supCreateRecordset(lcSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSQLPassThrough, glbPlataforma, wrkDAO) Then
                Exit Sub
            End If

            Do While Not wrkDAO.EOF
                'Associa valores da grade
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("ID").AsCurrency = wrkDAO("ID").Value
                ' Example: a stored value 1234567890 is shown as "012.345.678-90" because the mask
                ' restores leading zeros, while nrCPF keeps the raw number.
                glfGrid.Dados.FieldByName("NR_CPF").AsString = VB6Methods.Format6(wrkDAO("NR_CPF").Value, "000\.000\.000\-00", 0, 0)
                glfGrid.Dados.FieldByName("nrCPF").AsCurrency = wrkDAO("NR_CPF").Value
                glfGrid.Dados.FieldByName("nmPessoa").AsString = wrkDAO("nmPessoa").Value
                ' Null dates become empty strings instead of being passed to Format6.
                glfGrid.Dados.FieldByName("DT_ATUALIZACAO").AsString = If(IsNull(wrkDAO("DT_ATUALIZACAO").Value), "", VB6Methods.Format6(wrkDAO("DT_ATUALIZACAO").Value, "dd/mm/yyyy hh:mm", 0, 0))
                glfGrid.Dados.FieldByName("DT_AVALIACAO").AsString = If(IsNull(wrkDAO("DT_AVALIACAO").Value), "", VB6Methods.Format6(wrkDAO("DT_AVALIACAO").Value, "dd/mm/yyyy hh:mm", 0, 0))
                glfGrid.Dados.FieldByName("IN_STATUS").AsString = wrkDAO("IN_STATUS").Value
                glfGrid.Dados.FieldByName("IN_DS_STATUS").AsString = wrkDAO("IN_DS_STATUS").Value
                glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString = If(IsNull(wrkDAO("DS_OBSERVACAO").Value), "", wrkDAO("DS_OBSERVACAO").Value)
                glfGrid.Dados.FieldByName("NM_USUARIO").AsString = If(IsNull(wrkDAO("NM_USUARIO").Value), "", wrkDAO("NM_USUARIO").Value)
                wrkDAO.MoveNext()
            Loop
            wrkDAO.Close()
            glfGrid.Atualiza()
            ' Row 0 is the header, so row 1 is the first record; Dados.Index is synced so later
            ' reads use the selected row.
            If trgGrade.Rows > 0 Then
                trgGrade.RowIndex = 1
                glfGrid.Dados.Index = trgGrade.RowIndex
            End If
            InstanciaProgressoDestroi()

            If glfPrimeiraVez Then
                supVoltaCampo(trgGrade)
                glfPrimeiraVez = True
            End If
        Catch objException As Exception
            ' Unlike the other handlers, this one closes the progress window and shows the
            ' translated error itself instead of calling supTrataErro.
            InstanciaProgressoDestroi()
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the data cursor to the hovered row, then shows the evaluating user over column 4
    ''' (Avaliado em) and the observation over column 5 (Situação). Value is left unchanged when the
    ''' field is blank or another column is hovered.
    ''' </summary>
    Public Sub glfGrid_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGrid.FetchToolTip
        Try
            glfGrid.Dados.Index = Row

            Select Case Col
                Case 4
                    If Trim(glfGrid.Dados.FieldByName("NM_USUARIO").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("NM_USUARIO").AsString
                    End If
                Case 5
                    If Trim(glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString
                    End If
            End Select

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the search text, the rows, the sort and the combo selection; with glfSortCampo "" and
    ''' ListIndex -1, the next load is unfiltered and sorted by nmPessoa ASC.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            txtnmPessoa.Clear()
            glfGrid.Dados.DeleteAll()
            glfSortCampo = ""
            cboSituacao.ListIndex = -1
            glfGrid.Dados.DeleteAll()
            glfGrid.Atualiza()

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supVerificaErro chooses the action: 1 resumes the failing statement, 2 clears the form, and
    ''' any other value does nothing.
    ''' </summary>
    Private Sub subTrataErro()
        Dim lcOpcao As Integer

        lcOpcao = supVerificaErro(Err)
        Select Case lcOpcao
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Only header clicks (Row 0) sort. A column outside 1 to 6 leaves lcSortCampo as "", which
    ''' CarregaGrade treats as the default nmPessoa ASC.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
        Dim lcSortCampo As String = ""
        Try
            If Row = 0 Then
                Select Case Col
                    Case 1
                        lcSortCampo = "NR_CPF"
                    Case 2
                        lcSortCampo = "nmPessoa"
                    Case 3
                        lcSortCampo = "DT_ATUALIZACAO"
                    Case 4
                        lcSortCampo = "DT_AVALIACAO"
                    Case 5
                        lcSortCampo = "IN_DS_STATUS"
                    Case 6
                        lcSortCampo = "Anexos"
                End Select
                CarregaGrade(lcSortCampo)
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' RowIndex 0 is the header, so nothing happens there. The status check uses the CASE label
    ''' text, then the database is re-checked with the raw CPF before the update form opens.
    ''' </summary>
    Public Sub trgGrade_DblClick()
        Try
            If trgGrade.RowIndex = 0 Then Exit Sub
            glfGrid.Dados.Index = trgGrade.RowIndex

            If glfGrid.Dados.Fields("IN_DS_STATUS").AsString = "Em análise" Or glfGrid.Dados.Fields("IN_DS_STATUS").AsString = "Aguardando análise" Then

                If zzzVerificaStatusAtual(glfGrid.Dados.Fields("nrCPF").AsString) Then
                    ' The row is refreshed only when the form's Atualiza returns True; the grid
                    ' cursor still points at the double-clicked row, which AtualizaStatusLinha
                    ' relies on.
                    If PortalServidorForms.frmPortalAtualizaCadastro.Atualiza(glfGrid.Dados.Fields("nrCPF").AsString) Then
                        AtualizaStatusLinha()
                    End If
                Else
                    supSMsgBox("A atualização cadastral para este servidor não está disponível neste momento.", vbInformation)
                End If
            Else
                supSMsgBox("Somente Em análise e Aguardando análise pode ser atualizado.", vbInformation)
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the current Dados row by its ID and overwrites only the date, status, observation
    ''' and user fields; CPF and name stay as loaded. Only that row is redrawn, which avoids a full
    ''' reload that would lose the sort position. If the record is gone (EOF), the row is redrawn
    ''' unchanged.
    ''' </summary>
    Private Sub AtualizaStatusLinha()
        Dim lcSQL As String
        Dim wrkDAO As VBLibrary.DAORecordset

        lcSQL = "SELECT ID, NR_CPF,"
        lcSQL = lcSQL & " nmPessoa,"
        lcSQL = lcSQL & " DT_GRAVACAO,"
        lcSQL = lcSQL & " DT_ATUALIZACAO,"
        lcSQL = lcSQL & " DT_AVALIACAO,"
        lcSQL = lcSQL & " IN_STATUS,"
        lcSQL = lcSQL & " CASE"
        lcSQL = lcSQL & " WHEN IN_STATUS = '1' THEN 'Em elaboração'"
        lcSQL = lcSQL & " WHEN IN_STATUS = '2' THEN 'Em análise'"
        lcSQL = lcSQL & " WHEN IN_STATUS = '3' THEN 'Aprovado'"
        lcSQL = lcSQL & " WHEN IN_STATUS = '4' THEN 'Reprovado'"
        lcSQL = lcSQL & " WHEN IN_STATUS = '5' THEN 'Aguardando análise'"
        lcSQL = lcSQL & " ELSE '' END"
        lcSQL = lcSQL & " AS IN_DS_STATUS,"
        lcSQL = lcSQL & " DS_OBSERVACAO,"
        lcSQL = lcSQL & " NM_USUARIO"
        lcSQL = lcSQL & " From PORTAL_PESSOA"
        lcSQL = lcSQL & " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        lcSQL = lcSQL & " And ID = " & glfGrid.Dados.Fields("ID").AsCurrency
        ' Uses supConsultaSQL without a progress window, and this query omits the company join
        ' that CarregaGrade applies.
        If supConsultaSQL(lcSQL, 128, glbDataBaseODBC, wrkDAO) Then

            If Not wrkDAO.EOF Then
                glfGrid.Dados.FieldByName("DT_ATUALIZACAO").AsString = If(IsNull(wrkDAO("DT_ATUALIZACAO").Value), "", VB6Methods.Format6(wrkDAO("DT_ATUALIZACAO").Value, "dd/mm/yyyy hh:mm", 0, 0))
                glfGrid.Dados.FieldByName("DT_AVALIACAO").AsString = If(IsNull(wrkDAO("DT_AVALIACAO").Value), "", VB6Methods.Format6(wrkDAO("DT_AVALIACAO").Value, "dd/mm/yyyy hh:mm", 0, 0))
                glfGrid.Dados.FieldByName("IN_STATUS").AsString = wrkDAO("IN_STATUS").Value
                glfGrid.Dados.FieldByName("IN_DS_STATUS").AsString = wrkDAO("IN_DS_STATUS").Value
                glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString = If(IsNull(wrkDAO("DS_OBSERVACAO").Value), "", wrkDAO("DS_OBSERVACAO").Value)
                glfGrid.Dados.FieldByName("NM_USUARIO").AsString = If(IsNull(wrkDAO("NM_USUARIO").Value), "", wrkDAO("NM_USUARIO").Value)
            End If
            wrkDAO.Close()
            glfGrid.AtualizaLinha(glfGrid.Dados.Index)
        End If

    End Sub

    ''' <summary>
    ''' Type-ahead search: first makes sure the rows are sorted by nmPessoa, then moves to the first
    ''' row whose name starts with the typed text, ignoring case. For example, "an" matches "ANA..."
    ''' because InStr returns 1 only for a prefix. Empty text also gives InStr 1, so the first row
    ''' is selected.
    ''' </summary>
    Public Sub txtnmPessoa_Change()
        Dim lcIndex As Double
        Dim lcSortCampo As String

        Try

            ' In the else branch, glfSortCampo "" differs from "nmPessoa", so CarregaGrade ends at
            ' nmPessoa ASC despite the DESC set here. In the "CLICK" branch no reload happens
            ' here, and the pending combo load toggles the DESC set here to ASC.
            If glfSortCampo <> "nmPessoa" Then
                If glfSortCampo = "CLICK" Then
                    glfSortCampo = "nmPessoa"
                    glfSortDirecao = "DESC"
                Else
                    glfSortCampo = ""
                    glfSortDirecao = "DESC"
                    lcSortCampo = "nmPessoa"
                    CarregaGrade(lcSortCampo)
                End If
            End If

            lcIndex = glfGrid.Dados.Index
            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("nmPessoa").AsString), UCase(txtnmPessoa.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGrade.RowIndex = glfGrid.Dados.Index
            glfGrid.Atualiza()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Always reloads sorted by nmPessoa ASC, because glfSortCampo is cleared first so no toggle
    ''' happens, then runs the same prefix search as txtnmPessoa_Change.
    ''' </summary>
    Public Sub txtnmPessoa_ButtonClick()
        Dim lcIndex As Double
        Dim lcSortCampo As String
        Try
            glfSortCampo = ""
            lcSortCampo = "nmPessoa"
            CarregaGrade(lcSortCampo)
            lcIndex = glfGrid.Dados.Index
            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("nmPessoa").AsString), UCase(txtnmPessoa.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGrade.RowIndex = glfGrid.Dados.Index
            glfGrid.Atualiza()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only forwards the form to SUControlador; no grid or data setup happens until Form_Load.
    ''' </summary>
    Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


End Class
