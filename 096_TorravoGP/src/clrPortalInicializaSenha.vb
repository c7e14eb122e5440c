' Drives a screen that lists the people picked through a person-selection helper and shows whether
' each one has a portal password row for the company's portal instance. It also deletes the rows
' the user marks, so those people can set their password again. The user must run the selection
' before choosing a status filter; the selection yields a work table name that CarregaGrade passes
' into the SQL built by zzzSelecionaUsuariosPortal, and the results fill the grid's in-memory data
' set. Each row keeps its loaded status in a hidden column, so the combo and cell clicks can mark
' a row "Inicializar" or restore it, and the grid highlights rows that differ. Saving walks the
' data set in one transaction, deleting each marked user's portal rows and rolling back on the
' first failure or on cancel.
Imports Torravo.GP.SQLGP
Imports SUControls
Imports System.Windows.Forms
Imports SULibrary
Imports SUThreading
Imports SULibrary.modSULIB
Imports VBLibrary

''' <summary>
''' Controller that holds the grid, the selection helper and the portal instance between events; the
''' form's controls are bound through the WithEvents fields at the end of the class.
''' </summary>
Public Class clrPortalInicializaSenha
    Inherits SUControlador

    ''' <summary>
    ''' The first three values double as list indexes of cboFiltroSituacao, because Form_Load adds
    ''' the items in this order. Code compares ListIndex directly against these members, so
    ''' reordering them or the combo items changes which filter is applied.
    ''' </summary>
    Friend Enum enuSituacaoSenha
        Todos
        Inicializada
        Cadastrada
        Inicializar
    End Enum

    Private WithEvents glfGrid As clsGridData
    Private glfSelecionaPessoa As clsSelecionaPessoa
    Private glfPortalSevidorInstancia As clsPortalServidorBLL
    ''' <summary>
    ''' Name of the work table produced by the selection helper; CarregaGrade generates it only when
    ''' this is still empty.
    ''' </summary>
    Private glfNomeTabelaSeleciona As String = ""
    ''' <summary>
    ''' Each of the three sort fields holds "ASC" or "DESC" and is flipped every time
    ''' zzzSelecionaUsuariosPortal builds an ORDER BY on that column.
    ''' </summary>
    Private glfOrdeClassificaNOME As String = ""
    Private glfOrdeClassificaCPF As String = ""
    Private glfOrdeClassificaSITUACAO As String = ""
    ''' <summary>
    ''' Used as a Boolean; when False, the next filter click is skipped once and the flag is set
    ''' back to True.
    ''' </summary>
    Private glfFiltroSituacaoExecuteClick As Object = True

    ''' <summary>
    ''' Maps a status to its on-screen text: Inicializada means the person has no password row and
    ''' is shown as "Não cadastrada". Inicializar and any other value give an empty string, so
    ''' "Inicializar" is always written as a literal elsewhere.
    ''' </summary>
    Private Function DescricaoSituacao(parSituacao As Int16) As String
        Select Case parSituacao
            Case enuSituacaoSenha.Todos
                DescricaoSituacao = "Todos"
            Case enuSituacaoSenha.Inicializada
                DescricaoSituacao = "Não cadastrada"
            Case enuSituacaoSenha.Cadastrada
                DescricaoSituacao = "Cadastrada"
            Case Else
                DescricaoSituacao = ""
        End Select
    End Function

    ''' <summary>
    ''' Resetting all three orders to "DESC" makes the "NOME" load below flip to ascending, so every
    ''' fresh read starts sorted by name A to Z.
    ''' </summary>
    Private Sub Leitura()
        glfOrdeClassificaNOME = "DESC"
        glfOrdeClassificaCPF = "DESC"
        glfOrdeClassificaSITUACAO = "DESC"
        Call CarregaGrade("NOME")
        ' CarregaGrade sets this combo to -1 while loading, so it is put back on the blank "keep"
        ' item here.
        cboAlterarSituacao.ListIndex = 0
        ' With the "Não cadastrada" filter every row lacks a password row, and the bulk change
        ' would mark nothing, so the combo is disabled.
        If cboFiltroSituacao.ListIndex = enuSituacaoSenha.Inicializada Then
            cboAlterarSituacao.Enabled = False
        Else
            cboAlterarSituacao.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the bulk-change combo to every row. Index 0 restores each row's loaded status. Index
    ''' 1 marks only "Cadastrada" rows as "Inicializar", leaving "Não cadastrada" rows as they are.
    ''' Index -1 changes nothing but still walks the data set.
    ''' </summary>
    Public Sub cboAlterarSituacao_Click()
        Try
            Call glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                Select Case cboAlterarSituacao.ListIndex
                    Case 0
                        glfGrid.Dados.FieldByName("Situação").AsString = glfGrid.Dados.FieldByName("Situacao_Anterior").AsString
                    Case 1
                        If glfGrid.Dados.FieldByName("Situação").AsString = "Cadastrada" Then
                            glfGrid.Dados.FieldByName("Situação").AsString = "Inicializar"
                        End If
                End Select
                glfGrid.Dados.MoveNext()
            End While
            glfGrid.Atualiza()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboFiltroSituacao_Click()
        Try
            ' Changes that arrive while the button bar holds focus are ignored, so resets made by
            ' the toolbar handlers do not prompt or reload.
            If Form.ActiveControl6 Is Me.sbbButtonBar Then
                Exit Sub
            End If
            ' Skips the click raised by the ListIndex = -1 reset below; without this the warning
            ' would be shown a second time.
            If Not glfFiltroSituacaoExecuteClick Then
                glfFiltroSituacaoExecuteClick = True
            Else
                ' Without saved selection parameters there is no work table to query, so the
                ' filter is cleared and the user is told to run the selection first.
                If Not glfSelecionaPessoa.SalvouParametros Then
                    Call supSMsgBox("Execute o seleciona antes de informar o filtro da situação.", vbInformation + vbOKOnly)
                    glfFiltroSituacaoExecuteClick = False
                    Me.cboFiltroSituacao.ListIndex = -1
                    Exit Sub
                End If
                If Me.cboFiltroSituacao.ListIndex > -1 And glfSelecionaPessoa.SalvouParametros Then
                    Call Leitura()
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid columns. The three visible columns are added first in the order CPF, name,
    ''' status, which gives them the column numbers 1, 2 and 3 that trgGrade_ClickOnPoint uses for
    ''' sorting and for toggling. Moving or inserting a visible column breaks those handlers.
    ''' </summary>
    Private Sub InicializaGrade()
        With Me.trgGrade
            Call .Clear
        End With
        glfGrid = New clsGridData()
        glfGrid.Grid = trgGrade
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        If supAmbienteDesktop Then CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.suegmExitMove
        '--> Coluna CPF
        Call glfGrid.AdicionaColuna("NR_CPF", enuGridColumnType.sugcAlphaNumeric, "CPF")
        With glfGrid.ColunaPorNome("NR_CPF")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 14
            .TipoColuna = enuGridColumnType.sugcAlphaNumeric
            .AlinhamentoTitulo = SUGridAlignment.suegaCenter
            .AlinhamentoConteudo = SUGridAlignment.suegaCenter
        End With
        '--> Coluna Nome
        Call glfGrid.AdicionaColuna("nmPessoa", enuGridColumnType.sugcAlphaNumeric, "Nome")
        With glfGrid.ColunaPorNome("nmPessoa")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 60
            .TipoColuna = enuGridColumnType.sugcAlphaNumeric
            .AlinhamentoTitulo = SUGridAlignment.suegaLeft
            .AlinhamentoConteudo = SUGridAlignment.suegaLeft
        End With
        '--> Coluna Situação
        Call glfGrid.AdicionaColuna("Situação", enuGridColumnType.sugcAlphaNumeric, "Situação da senha")
        ' Status cells are read-only for typing; they change only through trgGrade_ClickOnPoint
        ' and cboAlterarSituacao_Click.
        With glfGrid.ColunaPorNome("Situação")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .TipoColuna = enuGridColumnType.sugcAlphaNumeric
            .AlinhamentoTitulo = SUGridAlignment.suegaLeft
            .AlinhamentoConteudo = SUGridAlignment.suegaLeft
        End With
        '--> Coluna ID
        Call glfGrid.AdicionaColuna("ID", enuGridColumnType.sugcAlphaNumeric, "ID")
        ' Hidden key of the password row, loaded as 0 when the person has none; Grava passes it to
        ' the delete.
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.sugcNumeric
        End With
        '--> Coluna CPF
        Call glfGrid.AdicionaColuna("nrCPF", enuGridColumnType.sugcNumeric, "nrCPF")
        ' Hidden raw CPF number, kept apart from the masked text because the delete compares
        ' NM_USUARIO with the unformatted value.
        With glfGrid.ColunaPorNome("nrCPF")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.sugcNumeric
        End With
        '--> Coluna Situação anterior
        Call glfGrid.AdicionaColuna("Situacao_Anterior", enuGridColumnType.sugcAlphaNumeric, "Situacao_Anterior")
        ' Hidden copy of the status as loaded, used to undo marks and to decide which rows
        ' FetchAttributes highlights.
        With glfGrid.ColunaPorNome("Situacao_Anterior")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.sugcAlphaNumeric
        End With
        Call glfGrid.MontaGrid()
        Call glfGrid.Atualiza()
        Me.trgGrade.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the filter combo so that each item's ItemData equals its ListIndex (0, 1, 2), and
    ''' fills the bulk-change combo with a blank item and "Inicializar". The filter starts
    ''' unselected, so nothing loads until the user selects people and then picks a filter. Grava
    ''' and Imprime stay disabled until CarregaGrade loads rows.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            glfNomeTabelaSeleciona = ""
            Call InicializaGrade()
            Me.cboFiltroSituacao.AddItem(DescricaoSituacao(enuSituacaoSenha.Todos), -1)
            Me.cboFiltroSituacao.AddItem(DescricaoSituacao(enuSituacaoSenha.Inicializada), -1)
            Me.cboFiltroSituacao.AddItem(DescricaoSituacao(enuSituacaoSenha.Cadastrada), -1)
            Me.cboFiltroSituacao.ItemData(0) = enuSituacaoSenha.Todos
            Me.cboFiltroSituacao.ItemData(1) = enuSituacaoSenha.Inicializada
            Me.cboFiltroSituacao.ItemData(2) = enuSituacaoSenha.Cadastrada
            Me.cboAlterarSituacao.AddItem("", -1)
            Me.cboAlterarSituacao.AddItem("Inicializar", -1)
            Me.cboAlterarSituacao.ItemData(0) = enuSituacaoSenha.Inicializada
            Me.cboFiltroSituacao.ListIndex = -1
            Me.cboAlterarSituacao.ListIndex = 0
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Imprime").Enabled = False
            ' The portal instance is set up for the current company; its InstanciaID limits both
            ' the query and the delete to that instance.
            glfPortalSevidorInstancia = New clsPortalServidorBLL()
            Call glfPortalSevidorInstancia.Inicializa(glbCdEmpresa)
            glfSelecionaPessoa = New clsSelecionaPessoa()
            glfSelecionaPessoa.Filtro = "T"
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database sorted by the given column ("CPF", "NOME", "Situação" or
    ''' anything else for name), flipping that column's stored sort order as a side effect. Each
    ''' record becomes one grid row with its status derived from whether a password row was joined.
    ''' </summary>
    Private Sub CarregaGrade(parCampoClassifica As String)
        Try
            Dim rst As DAORecordset
            Dim lngCont As Double
            '--> Exibe barra de progresso
            Call InstanciaProgressoCria("", 1, True, "Inicializa Senha", "Selecionando...", "", "", False)
            ' The work table is generated lazily, so a later load reuses the table from the last
            ' selection.
            If Me.glfNomeTabelaSeleciona = "" Then Me.glfNomeTabelaSeleciona = Me.glfSelecionaPessoa.GeraSelecao()
            Call Me.trgGrade.Clear()
            Me.cboAlterarSituacao.ListIndex = -1
            Call Me.glfGrid.Dados.DeleteAll()
            ' A forward-only recordset is enough because it is read once from start to end.
            If Not supCreateRecordset(zzzSelecionaUsuariosPortal(Me.glfNomeTabelaSeleciona, parCampoClassifica), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supForwardOnlyAutoScroll, glbPlataforma, rst) Then Exit Sub
            lngCont = 0
            While Not rst.EOF And Not glbInstanciaProgresso.Cancelado
                VB6Methods.DoEvents6()
                Me.glfGrid.Dados.Insert()
                ' A person without a password row has a NULL PKID and gets ID 0.
                Me.glfGrid.Dados.FieldByName("ID").AsString = CStr(If(IsNull(rst.Fields("PKID").Value), 0, rst.Fields("PKID").Value))
                ' The mask turns an 11-digit CPF into dotted form; for example 12345678901 is
                ' shown as 123.456.789-01.
                Me.glfGrid.Dados.FieldByName("NR_CPF").AsString = VB6Methods.Format6(rst.Fields("NR_CPF").Value, "000\.000\.000\-00", 0, 0)
                Me.glfGrid.Dados.FieldByName("nrCPF").AsCurrency = rst.Fields("NR_CPF").Value
                Me.glfGrid.Dados.FieldByName("nmPessoa").AsString = CStr(rst.Fields("nmPessoa").Value)
                ' A NULL PKID means the LEFT JOIN found no password row for this CPF in the
                ' instance, hence "Não cadastrada"; any PKID means "Cadastrada". The same text
                ' goes into the hidden previous-status column, so a fresh row is never
                ' highlighted.
                If IsNull(rst.Fields("PKID").Value) Then
                    Me.glfGrid.Dados.FieldByName("Situação").AsString = DescricaoSituacao(enuSituacaoSenha.Inicializada)
                    Me.glfGrid.Dados.FieldByName("Situacao_Anterior").AsString = DescricaoSituacao(enuSituacaoSenha.Inicializada)
                Else
                    Me.glfGrid.Dados.FieldByName("Situação").AsString = DescricaoSituacao(enuSituacaoSenha.Cadastrada)
                    Me.glfGrid.Dados.FieldByName("Situacao_Anterior").AsString = DescricaoSituacao(enuSituacaoSenha.Cadastrada)
                End If
                lngCont = lngCont + 1
                ' Shows progress as "done/total", for example "3/120" after the third record.
                Call InstanciaProgressoAtualiza("Inicializa Senha", "Selecionando...", CStr(lngCont & "/" & rst.RecordCount), "", 0)
                rst.MoveNext()
            End While
            Call rst.Close()

            ' A cancelled load leaves no partial list on screen.
            If glbInstanciaProgresso.Cancelado Then
                Call Me.glfGrid.Dados.DeleteAll()
                lngCont = 0
            Else
                ' Saving is allowed only when rows were loaded and the form's write permission
                ' check passes.
                Me.sbbButtonBar.Buttons("Grava").Enabled = Me.glfGrid.Dados.Count > 0 And supPermiteGravacao(Me.Form, False, False)
                Me.sbbButtonBar.Buttons("Imprime").Enabled = True
            End If
            Call glfGrid.Atualiza()
            ' Selects the first data row, keeping the data set cursor in step with the grid's
            ' selected row.
            If Me.trgGrade.Rows > 0 Then
                Me.trgGrade.RowIndex = 1
                Me.glfGrid.Dados.Index = Me.trgGrade.RowIndex
            End If
            Call InstanciaProgressoDestroi()
            Call supVoltaCampo(Me.trgGrade)
        Catch ex As Exception
            Call InstanciaProgressoDestroi()
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the rows currently in the grid data set, including any marks not yet saved.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Dim I As New clsRelatorioInicializaSenha()
            Call I.Imprime(Me.glfGrid.Dados)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call glfGrid.Dados.DeleteAll()
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Imprime").Enabled = False
            ' Clearing the saved flag forces a new selection before the filter can load data
            ' again.
            glfSelecionaPessoa.SalvouParametros = False
            Me.cboFiltroSituacao.ListIndex = -1
            Me.cboAlterarSituacao.ListIndex = 0
            Me.cboAlterarSituacao.Enabled = True
            Call glfGrid.Atualiza()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the portal access of every row marked "Inicializar" inside one transaction. The
    ''' first failed delete shows the person's name, rolls back and stops. A cancel rolls back
    ''' everything done so far; otherwise all deletes are committed together and the form is
    ''' cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strCont As String = ""
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            If supFMsgBox("Confirma a Inicialização da Senha dos usuários marcados com Inicializar?", vbYesNo, 0) = vbNo Then Exit Sub

            Call InstanciaProgressoCria("", 1, True, "Inicializa Senha", "Processando...", "", "", False)
            Call supBeginTrans()
            ' Counter kept as text and converted on each step; progress shows the count before the
            ' increment, so the first row shows "0/total".
            strCont = "0"
            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF And Not glbInstanciaProgresso.Cancelado
                VB6Methods.DoEvents6()
                Call InstanciaProgressoAtualiza("Inicializa Senha", "Gravando...", CStr(strCont & "/" & glfGrid.Dados.Count), "", 0)
                strCont = CStr(CDbl(strCont) + 1)
                ' Rows with any other status, including "Não cadastrada", are skipped.
                If glfGrid.Dados.FieldByName("Situação").AsString = "Inicializar" Then
                    If Not zzzExcluiAcessoPortal(CDbl(glfGrid.Dados.FieldByName("ID").AsCurrency), glfGrid.Dados.FieldByName("nrCPF").AsString) Then
                        supSMsgBox("Ocorreu erro na Atualização da inicialização da senha do Portal do Servidor. " & vbCr & glfGrid.Dados.FieldByName("nmPessoa").AsString, vbCritical + vbOKOnly)
                        supRollBack()
                        Call InstanciaProgressoDestroi()
                        Exit Sub
                    End If
                End If
                glfGrid.Dados.MoveNext()
            End While
            If glbInstanciaProgresso.Cancelado Then
                supRollBack()
            Else
                supCommitTrans()
            End If
            Call InstanciaProgressoDestroi()
            supSMsgBox("Inicialização da Senha efetuada com sucesso.", vbInformation + vbOKOnly)
            supLimpaForm(Me.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The "Seleciona" toolbar event opens the person selection; other event names are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_click()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_click()
        Try
            ' Fixes the helper's contract and company options and disables their controls, so
            ' every selection made here uses the same scope.
            glfSelecionaPessoa.inComContratoEnable = False
            glfSelecionaPessoa.inComContrato = 1
            glfSelecionaPessoa.inSemContratoEnable = False
            glfSelecionaPessoa.inSemContrato = 0
            glfSelecionaPessoa.inEmpresasCNPJEnable = False
            glfSelecionaPessoa.inEmpresasCNPJ = 1
            Call glfSelecionaPessoa.Seleciona()
            If glfSelecionaPessoa.SalvouParametros Then
                Me.glfOrdeClassificaNOME = "DESC"
                Me.glfOrdeClassificaCPF = "DESC"
                Me.glfOrdeClassificaSITUACAO = "DESC"
                ' A successful selection regenerates the work table and resets the sort orders,
                ' then reloads only if a status filter is already chosen.
                Me.glfNomeTabelaSeleciona = Me.glfSelecionaPessoa.GeraSelecao()
                If Me.cboFiltroSituacao.ListIndex > -1 Then
                    Call Me.Leitura()
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query that joins the selected people to the person view and left-joins their
    ''' password rows for this portal instance, using the CPF as the user name. The filter combo
    ''' adds IS NULL or IS NOT NULL on the user name. Each call flips the stored order of the sort
    ''' column: a column at "DESC" is sorted "ASC" and stored as "ASC", so clicking the same header
    ''' twice reverses the order.
    ''' </summary>
    Private Function zzzSelecionaUsuariosPortal(ByVal paraTabelaSeleciona As String, parCampoClassifica As String) As String
        Dim strSQL As String = ""

            strSQL = "SELECT U.PKID,"
            strSQL = strSQL & "  P.NRCPF NR_CPF,"
            strSQL = strSQL & "  P.NMPESSOA,"
            strSQL = strSQL & "  U.NM_USUARIO"
            strSQL = strSQL & "  FROM " & NomeDatabaseGPWork & ".DBO." & paraTabelaSeleciona & " F"
            strSQL = strSQL & " INNER JOIN GPview_eSocial_EmpresaPessoa P ON (P.cdEmpresa = F.cdEmpresa "
            strSQL = strSQL & "                                           AND P.tpInscricao = F.tpInscricao "
            strSQL = strSQL & "                                           AND P.nrInscricao = F.nrInscricao "
            strSQL = strSQL & "                                           AND P.cdPessoa = F.cdPessoa) "
            strSQL = strSQL & "  LEFT JOIN PORTAL_USUARIO_SENHA U ON (U.NM_USUARIO = P.NRCPF AND ID_INSTANCIA = " & Me.glfPortalSevidorInstancia.InstanciaID & ")"
            strSQL = strSQL & " WHERE F.Cdempresa = " & glbCdEmpresa
            Select Case Me.cboFiltroSituacao.ListIndex
                Case enuSituacaoSenha.Inicializada
                    strSQL = strSQL & " AND U.NM_USUARIO IS NULL"
                Case enuSituacaoSenha.Cadastrada
                    strSQL = strSQL & " AND U.NM_USUARIO IS NOT NULL"
            End Select
            Select Case parCampoClassifica
                Case "CPF"
                    If Me.glfOrdeClassificaCPF = "ASC" Then
                        Me.glfOrdeClassificaCPF = "DESC"
                    Else
                        Me.glfOrdeClassificaCPF = "ASC"
                    End If
                    strSQL = strSQL & " Order by P.NRCPF " & Me.glfOrdeClassificaCPF
                Case "NOME"
                    If Me.glfOrdeClassificaNOME = "ASC" Then
                        Me.glfOrdeClassificaNOME = "DESC"
                    Else
                        Me.glfOrdeClassificaNOME = "ASC"
                    End If
                    strSQL = strSQL & " Order by P.NMPESSOA " & Me.glfOrdeClassificaNOME
                Case "Situação"
                    If Me.glfOrdeClassificaSITUACAO = "ASC" Then
                        Me.glfOrdeClassificaSITUACAO = "DESC"
                    Else
                        Me.glfOrdeClassificaSITUACAO = "ASC"
                    End If
                    ' Sorting by status orders by the password row key, which separates people
                    ' with and without a password row.
                    strSQL = strSQL & " Order by U.PKID " & Me.glfOrdeClassificaSITUACAO
                Case Else
                    If Me.glfOrdeClassificaNOME = "ASC" Then
                        Me.glfOrdeClassificaNOME = "DESC"
                    Else
                        Me.glfOrdeClassificaNOME = "ASC"
                    End If
                    strSQL = strSQL & " Order by P.NMPESSOA " & Me.glfOrdeClassificaNOME
            End Select

        Return strSQL
    End Function

    ''' <summary>
    ''' Deletes the password recovery rows that point to the user's password row, then that password
    ''' row itself, matched by key, CPF user name and portal instance, and logs the CPF. The value
    ''' returned is the result of the second delete.
    ''' </summary>
    Private Function zzzExcluiAcessoPortal(parID As Double, parNR_CPF As String)
        zzzExcluiAcessoPortal = supExecutaSQL("Delete From " & "PORTAL_RECUPERACAO_ACESSO" & _
                                              " WHERE ID_USUARIO_SENHA = " & parID, 128, glbDataBaseODBC)
        zzzExcluiAcessoPortal = supExecutaSQL("Delete From " & "PORTAL_USUARIO_SENHA" & _
                                              " WHERE PKID = " & parID & " AND NM_USUARIO = " & parNR_CPF & _
                                              " AND ID_INSTANCIA = " & Me.glfPortalSevidorInstancia.InstanciaID, 128, glbDataBaseODBC)
        Call supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Inicializa Senha: CPF:" & parNR_CPF)
    End Function

    ''' <summary>
    ''' A click on the header row reloads the grid sorted by that column (1 = CPF, 2 = name, 3 =
    ''' status, others by name). A click on a status cell toggles the row: a "Cadastrada" row
    ''' becomes "Inicializar", an "Inicializar" row returns to its loaded status, and a "Não
    ''' cadastrada" row stays unchanged.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean)
        Dim strOrdena As String = ""
        Try
            If Row = 0 Then
                Select Case Col
                    Case 1
                        strOrdena = "CPF"
                    Case 2
                        strOrdena = "NOME"
                    Case 3
                        strOrdena = "Situação"
                    Case Else
                        strOrdena = "NOME"
                End Select
                Call CarregaGrade(strOrdena)
            Else

                If Col = 3 Then
                    ' Moves the data set cursor to the clicked row so the field reads and writes
                    ' below act on that row.
                    Me.glfGrid.Dados.Index = Row
                    Select Case glfGrid.Dados.FieldByName("Situação").Value
                        Case "Inicializar"
                            glfGrid.Dados.FieldByName("Situação").Value = glfGrid.Dados.FieldByName("Situacao_Anterior").Value
                        Case "Não cadastrada"
                            glfGrid.Dados.FieldByName("Situação").Value = glfGrid.Dados.FieldByName("Situacao_Anterior").Value
                        Case Else
                            glfGrid.Dados.FieldByName("Situação").Value = "Inicializar"
                    End Select
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Called per cell to style it; rows whose status differs from the loaded one, which are the
    ''' rows marked "Inicializar", are drawn in blue on light yellow.
    ''' </summary>
    Public Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            Call Me.trgGrade.Refresh(Row)
            Me.glfGrid.Dados.Index = Row
            If Me.glfGrid.Dados.FieldByName("Situação").Value <> Me.glfGrid.Dados.FieldByName("Situacao_Anterior").Value Then
                FgColor = vbBlue
                BgColor = RGB(255, 255, 204)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The form is passed to the base controller, which exposes it through Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Controls bound by the form; their event handlers are the public methods above named after
    ''' them.
    ''' </summary>
    Public WithEvents cboAlterarSituacao As ISUComboBox
    Public WithEvents cboFiltroSituacao As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgGrade As ISUGrid
End Class
