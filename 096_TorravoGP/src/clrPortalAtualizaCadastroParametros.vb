' Lets a user set, for one portal instance, which database fields are mandatory, require a
' supporting attachment, or are visible, and saves those flags. Form_Load creates the instance
' object and calls carregaDados, which builds the grid columns and fills rows from
' PORTAL_CAMPOBASEDADOS_CAMPO left-joined to that instance's saved flags, then snapshots the three
' checkbox values into glfGridInicial. Clicks on the checkbox columns spread values across rows of
' the same group or subgroup, using the hidden Grupo, SubGrupo and cdCampo columns.
' sbbButtonBar_Grava rewrites all saved rows for the instance in one transaction and refreshes the
' snapshot, which verificaAlteracao compares against when the form unloads or closes.
Option Explicit
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports GP.Servidor
Imports VBLibrary
Public Class clrPortalAtualizaCadastroParametros
    Inherits SUControlador
    ''' <summary>
    ''' Snapshot of the Obrigatorio, Anexo and Visivel strings per grid row, taken after loading and
    ''' after saving; verificaAlteracao matches it by row position.
    ''' </summary>
    Private glfGridInicial() As typGridInicial
    ''' <summary>
    ''' Recreated on every carregaDados call, so clearing the form rebuilds the whole grid and its
    ''' events from scratch.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Its InstanciaID filters the query, the delete and every insert; 0 disables saving in
    ''' carregaDados.
    ''' </summary>
    Private glfPortalSevidorInstancia As clsPortalServidorBLL
    Public WithEvents trgGrade As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub InicializaCampos()
        Dim Rst As DAORecordset
        Dim ssSQL As String
        Dim varesquerda As Short
        Dim vardireita As Short
        ' The LEFT JOIN keeps every field even when the instance has no saved row, in which case
        ' the CI flags come back null. ORDER BY group, subgroup, order and field code is what lets
        ' the loop emit each header once, just before its children.
        ssSQL = "Select *, C.ID AS ID_CAMPO From PORTAL_CAMPOBASEDADOS_CAMPO C" &
        " LEFT JOIN PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA CI ON (CI.ID_PORTAL_CAMPOBASEDADOS_CAMPO = C.ID AND CI.ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID & ")" &
        " ORDER BY C.CD_GRUPO, C.CD_SUBGRUPO, C.NR_ORDEM, C.CD_CAMPO_DB"


        ' The comparison with 0 holds when supCreateRecordset reports success, so the grid is
        ' filled only after the query opened.
        If (Not supCreateRecordset(ssSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.RSOpenStatic, glbPlataforma, Rst)) = 0 Then
            ' Last group and subgroup codes that got a header row; a header is inserted only when
            ' the code differs from these.
            varesquerda = 0
            vardireita = 0

            ' Each pass writes values into the grid's current row buffer and calls Insert only for
            ' field rows and for the first row of a new group or subgroup; other records add
            ' nothing.
            Do While Not Rst.EOF
                glfGrid.Dados.Fields("ID_PORTAL_CAMPOBASEDADOS_CAMPO").AsString = Rst("ID_CAMPO").Value
                glfGrid.Dados.Fields("Grupo").AsString = Rst("cd_grupo").Value
                glfGrid.Dados.Fields("SubGrupo").AsString = Rst("cd_subgrupo").Value
                glfGrid.Dados.Fields("cdCampo").AsString = Rst("CD_CAMPO_DB").Value

                If (Rst("in_obrigatorio").Value) = "1" Then
                    glfGrid.Dados.Fields("Obrigatorio").AsString = CStr(True)
                Else
                    glfGrid.Dados.Fields("Obrigatorio").AsString = CStr(False)
                End If

                If (Rst("in_exige_anexo").Value) = "1" Then
                    glfGrid.Dados.Fields("Anexo").AsString = CStr(True)
                Else
                    glfGrid.Dados.Fields("Anexo").AsString = CStr(False)
                End If

                ' A null flag means no saved setting for this instance yet: the four named fields
                ' then start hidden and every other field starts visible.
                If IsNull(Rst("in_visivel").Value) Then
                    Select Case Rst("DS_CAMPO").Value
                        Case "Raça/Cor"
                            glfGrid.Dados.Fields("Visivel").AsString = CStr(False)
                        Case "Deficiente"
                            glfGrid.Dados.Fields("Visivel").AsString = CStr(False)
                        Case "Tipo de Deficiência"
                            glfGrid.Dados.Fields("Visivel").AsString = CStr(False)
                        Case "Observação"
                            glfGrid.Dados.Fields("Visivel").AsString = CStr(False)
                        Case Else
                            glfGrid.Dados.Fields("Visivel").AsString = CStr(True)
                    End Select
                Else
                    If (Rst("in_visivel").Value) = "1" Then
                        glfGrid.Dados.Fields("Visivel").AsString = CStr(True)
                    Else
                        glfGrid.Dados.Fields("Visivel").AsString = CStr(False)

                    End If
                End If

                ' Reset on every record so only the four named field rows below get "S"; header
                ' rows keep "N", and checaVisivel forces their box back off.
                glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "N"
                ' Field rows (code above 0) are indented six spaces and marked Detalhe "0";
                ' subgroup headers get three spaces and group headers none, producing a visual
                ' tree.
                If Rst("CD_CAMPO_DB").Value > 0 Then
                    glfGrid.Dados.Fields("Detalhe").AsString = "0"
                    glfGrid.Dados.Fields("Campo").AsString = "      " & Rst("DS_CAMPO").Value

                    Select Case Rst("DS_CAMPO").Value
                        Case "Raça/Cor"
                            glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "S"
                        Case "Deficiente"
                            glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "S"
                        Case "Tipo de Deficiência"
                            glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "S"
                        Case "Observação"
                            glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "S"
                    End Select
                    glfGrid.Dados.Insert()
                End If

                ' Subgroup header: field code 0, both group and subgroup above 0, excluding the
                ' placeholder description SEM_SUBGRUPO. Example: after group 1's header vardireita
                ' is -1, so a record with group 1, subgroup 2 inserts "   " plus its description
                ' and sets vardireita to 2; a second record for subgroup 2 is skipped.
                If (Rst("CD_CAMPO_DB").Value = 0) And (Rst("cd_subgrupo").Value > 0) And (Rst("cd_grupo").Value > 0) And (Rst("DS_CAMPO").Value <> "SEM_SUBGRUPO") Then
                    If vardireita <> (Rst("cd_subgrupo").Value) Then
                        glfGrid.Dados.Fields("Detalhe").AsString = "1"
                        glfGrid.Dados.Fields("Campo").AsString = "   " & Rst("DS_CAMPO").Value
                        vardireita = Rst("cd_subgrupo").Value
                        glfGrid.Dados.Insert()
                    End If
                End If

                ' Group header: field code 0 and subgroup 0. Resetting vardireita to -1 ensures
                ' the first subgroup of the new group gets its header even if its code equals the
                ' last subgroup of the previous group.
                If (Rst("CD_CAMPO_DB").Value = 0) And (Rst("cd_subgrupo").Value = 0) And (Rst("cd_grupo").Value > 0) Then
                    If varesquerda <> (Rst("cd_grupo").Value) Then
                        glfGrid.Dados.Fields("Detalhe").AsString = "1"
                        glfGrid.Dados.Fields("Campo").AsString = Rst("DS_CAMPO").Value
                        varesquerda = Rst("cd_grupo").Value
                        vardireita = -1
                        glfGrid.Dados.Insert()
                    End If
                End If
                Rst.MoveNext()
            Loop

            ' After every record is processed the last row of the grid data is removed before the
            ' grid is rebuilt and shown.
            glfGrid.Dados.MoveLast()
            glfGrid.Dados.Delete()
            Rst.Close()

            glfGrid.MontaGrid()
            glfGrid.Atualiza()
            ' Selects the first data row once the grid has been redrawn.
            trgGrade.RowIndex = 1
        End If
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo L1

        ' verificaAlteracao returns True when no checkbox differs from the snapshot, so saving is
        ' switched off when there is nothing to save.
        If verificaAlteracao() = True Then
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Lookup button handler: fills the global lookup parameters read by supConsultaTabela, runs
    ''' it, and copies the picked value into the cell.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        On Error GoTo L1

        Select Case ColumnName
            Case "DsLogradouroSigla"
                glbTituloConsulta = "Tipo Lougradouro"
                glbNomeTabela = "eSocial_TIPO_LOGRADOURO"
                ' Bracketed names are concatenated into one list, paired position by position with
                ' the captions in glbNomeColunas.
                glbCampo = "[DS_SIGLA]" & "[DS_DESCRICAO]"
                glbNomeColunas = "[Sigla]" & "[Descrição]"
                glbRetorno = "DS_SIGLA"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect


                glbSQL = "SELECT DS_SIGLA,DS_DESCRICAO FROM eSocial_TIPO_LOGRADOURO ORDER BY DS_DESCRICAO"

                supConsultaTabela("", Nothing)

                ' An empty glbItemSelect means the lookup was dismissed without a choice, so the
                ' cell is left untouched.
                If glbItemSelect <> "" Then
                    glfGrid.Dados.Fields(ColumnName).AsString = glbItemSelect
                    glfGrid.Atualiza()
                    glfGrid.PreencheCelulaAtiva(glbItemSelect)
                    ' TAB moves focus past the filled cell; glbItemSelect is then reset so a later
                    ' lookup does not see this choice.
                    SendKeys("{TAB}", True)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
        End Select


        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub glfGrid_DepoisValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell

        On Error GoTo L1


        ' Positions the data on the edited row so the Fields calls below read and write that row.
        glfGrid.Dados.Index = Row

        Select Case ColumnName
            Case "DsLogradouroAltera", "DsLogradouroAdiciona"
                glfGrid.Dados.Fields(ColumnName).AsString = glfGrid.Dados.Fields(ColumnName).AsString
                glfGrid.AtualizaLinha(Row)
        End Select

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        On Error GoTo L1


        ' Positions the data on the row being validated before reading or writing its fields.
        glfGrid.Dados.Index = Row

        Select Case ColumnName
            '-------------------------------------------------------
            '----------------- VINCULO EMPREGATICIO ----------------
            '-------------------------------------------------------
            Case "CD_VINCULOEMPREGATICIO"

                ' Non-numeric input leaves without setting Cancel, so the cell value is accepted
                ' unchecked.
                If Not IsNumeric(Value) Then
                    Exit Sub
                End If

                ' The query's result is read through glbSnapShot rather than a returned recordset;
                ' a failure to open it also exits without cancelling.
                If Not supCreateRecordset("Select cdVinculoEmpregaticio,dsVinculoEmpregaticio from VinculoEmpregaticio" &
                                      " where cdVinculoEmpregaticio =" & Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSOpenStatic, glbPlataforma) Then
                    Exit Sub
                End If


                glfGrid.Dados.Index = Row
                ' An unknown code shows a message and sets Cancel, keeping the user on the cell; a
                ' match copies its description into DS_VINCULOEMPREGATICIO.
                If glbSnapShot.EOF = True Then
                    supSMsgBox("Código não Cadastrado.", vbExclamation)
                    Cancel = True
                    Exit Sub
                Else
                    glfGrid.Dados.Fields("DS_VINCULOEMPREGATICIO").AsString = glbSnapShot("DsVinculoEmpregaticio").Value
                    glfGrid.AtualizaLinha(Row)
                    glbSnapShot.Close()
                End If

            Case "DsLogradouroAltera"

        End Select
        glfGrid.AtualizaLinha(Row)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub mskSqContrato_ButtonClick()
        On Error GoTo L1

        Objeto_cmdBotaoConsultaContrato(Form)
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a fresh grid object bound to trgGrade, declares its columns in display order, then
    ''' fills it via InicializaCampos. The order matters to trgGrade_ClickOnPoint: Campo,
    ''' Obrigatorio, Anexo and Visivel are added first, in that order.
    ''' </summary>
    Private Sub InicializaGrade()
        Dim objCampo As clsGridColumn
        Dim objContainer As clsContainer

        objContainer = New clsContainer
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        'Ajuste da célula permanecer selecionada ao sair da proxima celula.
        If supAmbienteDesktop() = True Then
            CObj(trgGrade).ExitMode = CType(1, SUGridSelectionExitMode)
        End If


        '-----------------------------------------------------------------
        'NOME:
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("Campo", enuGridColumnType.Column_Character, "Informação")

        objCampo = glfGrid.ColunaPorNome("Campo")
        objCampo.Visivel = True
        objCampo.Obrigatorio = False
        objCampo.Largura = 50
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.LeftAlign
        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.LeftAlign

        '-----------------------------------------------------------------
        'OBRIGATORIO
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("Obrigatorio", enuGridColumnType.Column_Check_Box, "Obrigatório")

        objCampo = glfGrid.ColunaPorNome("Obrigatorio")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 11

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign

        '-----------------------------------------------------------------
        'Anexo
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("Anexo", enuGridColumnType.Column_Check_Box, "Exige Comprovante")

        objCampo = glfGrid.ColunaPorNome("Anexo")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 17

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign

        '-----------------------------------------------------------------
        'Visivel
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("Visivel", enuGridColumnType.Column_Check_Box, "Visível")

        objCampo = glfGrid.ColunaPorNome("Visivel")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 8

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign
        '-----------------------------------------------------------------
        'GRUPO
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("Grupo", enuGridColumnType.Column_Character, "Grupo")

        ' Grupo, SubGrupo, cdCampo, PermiteSetarVisivel and the ID column are hidden; they carry
        ' the keys the checa routines and the save read per row.
        objCampo = glfGrid.ColunaPorNome("Grupo")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 17
        objCampo.Visivel = False

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign
        '-----------------------------------------------------------------
        'SUBGRUPO
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("SubGrupo", enuGridColumnType.Column_Character, "SubGrupo")

        objCampo = glfGrid.ColunaPorNome("SubGrupo")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 17
        objCampo.Visivel = False

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign

        '-----------------------------------------------------------------
        'CODIGO DB
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("cdCampo", enuGridColumnType.Column_Character, "cdCampo")

        objCampo = glfGrid.ColunaPorNome("cdCampo")
        objCampo.Editavel = True
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 17
        objCampo.Visivel = False

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign
        '-----------------------------------------------------------------
        'PermiteSetarVisivel
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("PermiteSetarVisivel", enuGridColumnType.Column_Character, "PermiteSetarVisivel")

        objCampo = glfGrid.ColunaPorNome("PermiteSetarVisivel")
        objCampo.Editavel = False
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Tamanho = 1
        objCampo.Visivel = False

        objCampo.AlinhamentoTitulo = SUControls.SUGridAlignment.CenterAlign
        objCampo.AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlign
        '-----------------------------------------------------------------
        'ID_PORTAL_CAMPOBASEDADOS_CAMPO
        '---------------------------------------------------------
        glfGrid.AdicionaColuna("ID_PORTAL_CAMPOBASEDADOS_CAMPO", enuGridColumnType.Column_Numeric, "ID_PORTAL_CAMPOBASEDADOS_CAMPO")

        objCampo = glfGrid.ColunaPorNome("ID_PORTAL_CAMPOBASEDADOS_CAMPO")
        objCampo.Editavel = False
        objCampo.ExibirBotaoConsulta = False
        objCampo.Obrigatorio = False
        objCampo.Visivel = False


        ' Builds the grid with its columns before InicializaCampos writes rows; InicializaCampos
        ' builds it again once the rows exist.
        glfGrid.MontaGrid()

        'Este programa apresentará valores default no grid, dependendo do que está no grid, alteraremos tais valores.
        InicializaCampos()

    End Sub

    ''' <summary>
    ''' Saves by replacing, not updating: deletes every flag row for the instance, then inserts one
    ''' row per grid row, headers included, inside one transaction so a failure rolls back to the
    ''' previous saved state.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim ssSQL As String = ""
        ' Runs before On Error is set, so a refused permission exits without touching the
        ' transaction or the cursor.
        If supPermiteGravacao(Form, False, True) = False Then
            Exit Sub
        End If

        On Error GoTo L1
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If

        Call supBeginTrans()

        'Apaga o que existe
        ssSQL = "DELETE FROM PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        If Not supCreateRecordset(ssSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.RSOpenDynaset, glbPlataforma) Then
            GoTo L1
        End If

        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            ssSQL = "INSERT INTO PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA "
            ssSQL = ssSQL & "(ID_INSTANCIA"
            ssSQL = ssSQL & ",ID_PORTAL_CAMPOBASEDADOS_CAMPO"
            ssSQL = ssSQL & ",IN_OBRIGATORIO"
            ssSQL = ssSQL & ",IN_EXIGE_ANEXO"
            ssSQL = ssSQL & ",IN_VISIVEL"
            ssSQL = ssSQL & ") VALUES ("
            ssSQL = ssSQL & glfPortalSevidorInstancia.InstanciaID
            ssSQL = ssSQL & "," & glfGrid.Dados.Fields("ID_PORTAL_CAMPOBASEDADOS_CAMPO").Value
            ' Checkbox strings are compared with CStr(True), so "True" is stored as 1 and anything
            ' else, including empty, as 0.
            ssSQL = ssSQL & "," & If(glfGrid.Dados.Fields("Obrigatorio").AsString = CStr(True), 1, 0)
            ssSQL = ssSQL & "," & If(glfGrid.Dados.Fields("Anexo").AsString = CStr(True), 1, 0)
            ssSQL = ssSQL & "," & If(glfGrid.Dados.Fields("Visivel").AsString = CStr(True), 1, 0)
            ssSQL = ssSQL & ")"

            If Not supCreateRecordset(ssSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.RSOpenDynaset, glbPlataforma) Then
                GoTo L1
            End If

            glfGrid.Dados.MoveNext()
        Loop

        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supSMsgBox("Parâmetros gravados com sucesso.", vbInformation + vbOKOnly)
        ' Re-snapshots the saved values so a later close compares against what is now stored.
        CarregaArrayAtual(glfGrid)


        Exit Sub
L1:


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supRollback()
        ' supVerificaErro decides recovery: 1 retries the failing statement via Resume, 2 clears
        ' the form.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)

        End Select

    End Sub

    ''' <summary>
    ''' Column 2, 3 and 4 are Obrigatorio, Anexo and Visivel, following the order columns were added
    ''' in InicializaGrade; clicks elsewhere only refresh the grid.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean)
        On Error GoTo L1


        glfGrid.Dados.Index = Row

        If Col = 2 Then
            Call checaObrigatoriedade(Row)
        End If
        If Col = 3 Then
            Call checaAnexo(Row)
        End If
        If Col = 4 Then
            Call checaVisivel(Row)
        End If

        trgGrade.Refresh(0)
        Exit Sub
L1:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Spreads the clicked Anexo value: a row whose SubGrupo is "0" copies it to every other row of
    ''' its group; any other row copies it to every other row with the same group and subgroup. The
    ''' clicked row itself is skipped, and the walk leaves the data cursor at EOF.
    ''' </summary>
    Private Sub checaAnexo(Row As Integer)
        Dim grupo, subgrupo As String
        Dim checkbox As Boolean
        grupo = glfGrid.Dados.FieldByName("Grupo").AsString
        subgrupo = glfGrid.Dados.FieldByName("SubGrupo").AsString
        checkbox = retornaValorReverso(glfGrid.Dados.Fields("anexo").AsString)

        If glfGrid.Dados.FieldByName("SubGrupo").AsString = "0" Then ' É GRUPO

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("Grupo").AsString = grupo And glfGrid.Dados.Index <> Row Then
                    glfGrid.Dados.Fields("Anexo").AsString = checkbox
                End If
                glfGrid.Dados.MoveNext()
            Loop
        Else 'É  SUBGRUPO
            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("Grupo").AsString = grupo AndAlso (glfGrid.Dados.Fields("SubGrupo").AsString = subgrupo And glfGrid.Dados.Index <> Row) Then
                    glfGrid.Dados.Fields("Anexo").AsString = checkbox
                End If
                glfGrid.Dados.MoveNext()
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Cascades Obrigatorio through the hierarchy. Group row: all other rows of the group get the
    ''' new value. Subgroup header (cdCampo "0"): its group header is unchecked and its sibling rows
    ''' get the new value. Field row: its group header and subgroup header are unchecked, other
    ''' fields untouched. Example: checking a field in group 1, subgroup 2 clears the rows for group
    ''' 1/subgroup 0 and group 1/subgroup 2/field 0.
    ''' </summary>
    Private Sub checaObrigatoriedade(Row As Integer)
        Dim grupo, subgrupo As String
        Dim checkbox As Boolean
        grupo = glfGrid.Dados.FieldByName("Grupo").AsString
        subgrupo = glfGrid.Dados.FieldByName("SubGrupo").AsString
        checkbox = retornaValorReverso(glfGrid.Dados.Fields("Obrigatorio").AsString)

        If glfGrid.Dados.FieldByName("SubGrupo").AsString = "0" Then ' É GRUPO

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("Grupo").AsString = grupo And glfGrid.Dados.Index <> Row Then
                    glfGrid.Dados.Fields("Obrigatorio").AsString = checkbox
                End If
                glfGrid.Dados.MoveNext()
            Loop
        Else
            If glfGrid.Dados.FieldByName("cdCampo").AsString = "0" Then ' É  SUBGRUPO
                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("Grupo").AsString = grupo And
                        glfGrid.Dados.Fields("SubGrupo").AsString = "0" Then
                        glfGrid.Dados.Fields("Obrigatorio").AsString = CStr(False)
                    End If
                    If glfGrid.Dados.Fields("Grupo").AsString = grupo And
                        glfGrid.Dados.Fields("SubGrupo").AsString = subgrupo And
                        glfGrid.Dados.Index <> Row Then
                        glfGrid.Dados.Fields("Obrigatorio").AsString = checkbox
                    End If
                    glfGrid.Dados.MoveNext()
                Loop
            Else

                ' Setando o grupo e o subgrupo do campo para não obrigatório
                glfGrid.Dados.MoveFirst()
                Do While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("Grupo").AsString = grupo AndAlso
                        (glfGrid.Dados.Fields("SubGrupo").AsString = "0" Or
                        (glfGrid.Dados.Fields("SubGrupo").AsString = subgrupo And glfGrid.Dados.Fields("cdCampo").AsString = "0")) Then
                        glfGrid.Dados.Fields("Obrigatorio").AsString = CStr(False)
                    End If
                    glfGrid.Dados.MoveNext()
                Loop

            End If

        End If
    End Sub
    ''' <summary>
    ''' Only rows marked "S" in PermiteSetarVisivel may keep a Visivel change; any other row shows
    ''' the message and is set back to False.
    ''' </summary>
    Private Sub checaVisivel(Row As Integer)
        Dim grupo, subgrupo As String
        Dim checkbox As Boolean
        grupo = glfGrid.Dados.FieldByName("Grupo").AsString
        subgrupo = glfGrid.Dados.FieldByName("SubGrupo").AsString
        checkbox = retornaValorReverso(glfGrid.Dados.Fields("Visivel").AsString)

        If (glfGrid.Dados.Fields("PermiteSetarVisivel").AsString = "N") Then
            supSMsgBox("Somente os campos de Raça/Cor e Deficiência são permitidos parametrizar se é visível no Portal do Servidor.", vbExclamation)
            glfGrid.Dados.Fields("Visivel").AsString = CStr(False)
        End If

    End Sub


    ''' <summary>
    ''' Returns the opposite of a checkbox string: "" gives True, "True" gives False, and any other
    ''' text, such as "False", gives True.
    ''' </summary>
    Private Function retornaValorReverso(ByVal valor As String) As Boolean
        If valor = "" Then
            retornaValorReverso = True
            Exit Function
        End If
        retornaValorReverso = (valor <> CStr(True))
    End Function

    ''' <summary>
    ''' Header rows (Detalhe "1") are drawn bold with foreground 0 and the given background; field
    ''' rows keep default styling.
    ''' </summary>
    Public Sub trgGrade_FetchAttributes(Status As SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)

        On Error GoTo L1

        trgGrade.Refresh(Row)

        If glfGrid.Dados.Fields("Detalhe").AsString = "1" Then
            FgColor = 0
            BgColor = &H8000000F
            FontStyle = SUGridFontStyle.Bold
        End If

        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub


    Public Sub trgGrade_keyPress(ByRef KeyAscii As Short)
    End Sub

    Private Sub txtCdMatricula_ButtonClick()

        On Error GoTo L1

        Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Tempo Anterior")
        Exit Sub

L1:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Discards edits by rebuilding the grid from the database and retaking the snapshot.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        carregaDados()

    End Sub

    Public Sub Form_Load()
        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ajustaPropriedadesPadrao(Me.Form)

        glfPortalSevidorInstancia = New clsPortalServidorBLL
        ' A failed Inicializa only warns; loading still goes on, and carregaDados disables saving
        ' when InstanciaID is 0.
        If (glfPortalSevidorInstancia.Inicializa(glbCdEmpresa) = False) Then
            supSMsgBox("O Portal do Servidor não está instalado para esta empresa.", vbInformation)
        End If
        carregaDados()
        Exit Sub
L1:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Order matters: the grid must be rebuilt and filled before the snapshot is taken, so the
    ''' snapshot matches the rows just loaded.
    ''' </summary>
    Private Sub carregaDados()
        Call InicializaGrade()
        CarregaArrayAtual(glfGrid)
        If glfPortalSevidorInstancia.InstanciaID = 0 Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = True

        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glbCdAtivo = 0
    End Sub

    ''' <summary>
    ''' One snapshot entry per grid row, holding the three checkbox strings exactly as the grid
    ''' stored them.
    ''' </summary>
    Friend Structure typGridInicial
        Public obrigatorio As String
        Public anexo As String
        Public visivel As String
    End Structure


    ''' <summary>
    ''' Both calls pass glfGrid, so parGrid and glfGrid are the same object here. The array grows
    ''' one slot per row and ends with an extra empty slot: 3 rows fill indices 0 to 2 and leave
    ''' index 3 blank.
    ''' </summary>
    Private Sub CarregaArrayAtual(ByVal parGrid As clsGridData)
        parGrid.Dados.MoveFirst()
        ReDim glfGridInicial(0)
        Do While Not glfGrid.Dados.EOF


            glfGridInicial(VB6ArrayMethods.UBound6(glfGridInicial, 1)).obrigatorio = glfGrid.Dados.Fields("Obrigatorio").AsString
            glfGridInicial(VB6ArrayMethods.UBound6(glfGridInicial, 1)).anexo = glfGrid.Dados.Fields("Anexo").AsString
            glfGridInicial(VB6ArrayMethods.UBound6(glfGridInicial, 1)).visivel = glfGrid.Dados.Fields("Visivel").AsString
            ReDim Preserve glfGridInicial((VB6ArrayMethods.UBound6(glfGridInicial, 1) + 1))

            glfGrid.Dados.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Walks the grid from the first row, comparing each checkbox with the snapshot entry at the
    ''' same position, and returns False at the first difference, True if none differ. It relies on
    ''' row count and order being unchanged since the snapshot was taken.
    ''' </summary>
    Private Function verificaAlteracao() As Boolean
        Dim i As Short

        i = 0
        verificaAlteracao = True
        glfGrid.Dados.MoveFirst()

        Do While Not glfGrid.Dados.EOF

            If glfGrid.Dados.Fields("Obrigatorio").AsString <> glfGridInicial(i).obrigatorio Then
                verificaAlteracao = False
                Exit Function
            End If

            If glfGrid.Dados.Fields("Anexo").AsString <> glfGridInicial(i).anexo Then
                verificaAlteracao = False
                Exit Function
            End If

            If glfGrid.Dados.Fields("Visivel").AsString <> glfGridInicial(i).visivel Then
                verificaAlteracao = False
                Exit Function
            End If

            glfGrid.Dados.MoveNext()

            i = i + 1


        Loop
    End Function

    ''' <summary>
    ''' Same rule as Form_QueryUnload: with no change since the last load or save, the Grava button
    ''' is disabled.
    ''' </summary>
    Public Sub frmPortalAtualizaCadastroParametros_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)

        If verificaAlteracao() = True Then
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If

    End Sub
End Class
