' Maintains one parameter set for a premium calculation: a validity period, an absence group, and
' the pay code (verba) assigned to each of three fixed installments labelled 25%, 35% and 40%.
' Form_Load builds the grid. The Limpa button handler reloads the saved values from ES48_PARAMETRO
' and ES48_ParametroParcela, then locks the frame when ES48_Periodo already holds rows. Field
' Leave handlers and grid cell validation check each entry as it is typed, and funValidaGravacao
' repeats those checks as a whole before saving. The lookup dialogs are driven through shared glb*
' globals that supConsultaTabela reads, and they return their choice in glbItemSelect.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB__constantes

Partial Class frm48Parametrizacao

    ''' <summary>
    ''' Wraps trgVerbas and holds the row data; it is created in subInicializaGrid, so that must run
    ''' before any loader or handler touches Dados.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs once, after the
    ''' form is first drawn.
    ''' </summary>
    Dim glfIdPrimeiraVez As Boolean

    Public Sub New()
        MyBase.New()
        ' The Grava handler is attached here rather than through a Handles clause.
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes; each failing check shows a message, puts focus
    ''' back on the offending control and exits with idValido still False. An exception also yields
    ''' False.
    ''' </summary>
    Private Function funValidaGravacao() As Boolean

        Dim idValido As Boolean
        ' Slots are filled by row index and the duplicate check reads only slots 1 to 3, so it
        ' relies on Dados.Index numbering the three rows 1 to 3.
        Dim vcdVerba(3) As Short
        Dim Rst As DAORecordset
        idValido = False

        Try

            If Not supCampoPreenchido(mskdtInicioValidade) Then Exit Function
            If Not supCampoPreenchido(mskdtFimValidade) Then Exit Function
            If Not supCampoPreenchido(mskcdGrupoFaltaAfastamento) Then Exit Function

            ' At save time the bound passed is "1900", where the Leave handlers pass "1753", so a
            ' date accepted on leaving the field can still be refused here.
            If Not supValidaDataEx(mskdtInicioValidade, , "1900") Then Exit Function
            ' Only the year is compared, so the limit bites from year 2101 on.
            If Year(CDate(mskdtInicioValidade.Text)) > 2100 Then
                supSMsgBox("Data de Início de Validade não pode ser maior que 01/01/2100 (" & mskdtInicioValidade.FormattedText & ").", vbExclamation)
                supVoltaCampo(mskdtInicioValidade) : Exit Function
            End If

            ' yyyymmdd strings sort in date order, e.g. "20231231" < "20240115", so plain string
            ' comparison orders the dates; IsDate6 guards the case where the end date is not yet a
            ' valid date.
            If IsDate6(mskdtFimValidade.Text) Then
                If Format6(mskdtInicioValidade.Text, "YYYYMMDD") > Format6(mskdtFimValidade.Text, "YYYYMMDD") Then
                    supSMsgBox("Data de Início de Validade não pode ser maior que a Data de Término da Validade.", vbExclamation)
                    supVoltaCampo(mskdtInicioValidade) : Exit Function
                End If
            End If

            If Not supValidaDataEx(mskdtFimValidade, , "1900") Then Exit Function
            If Year(CDate(mskdtFimValidade.Text)) > 2100 Then
                supSMsgBox("Data de Término de Validade não pode ser maior que 01/01/2100 (" & mskdtFimValidade.FormattedText & ").", vbExclamation)
                supVoltaCampo(mskdtFimValidade) : Exit Function
            End If
            If IsDate6(mskdtFimValidade.Text) Then
                If Format6(mskdtInicioValidade.Text, "YYYYMMDD") > Format6(mskdtFimValidade.Text, "YYYYMMDD") Then
                    supSMsgBox("Data de Término de Validade não pode ser menor que a Data de Início da Validade.", vbExclamation)
                    supVoltaCampo(mskdtFimValidade) : Exit Function
                End If
            End If

            ' Val turns the masked text into a number, so "12" and " 12" look up the same group
            ' and non-numeric text becomes 0; the group name found is copied into the field's
            ' Description.
            glbSQL = "Select NmGrupo from GRUPOFALTAAFAST"
            glbSQL = glbSQL & " where cdGrupo = " & Val(mskcdGrupoFaltaAfastamento.Text)

            ' If the recordset cannot be created the function ends, returning False.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, Rst) Then Exit Function

            If Not Rst.EOF Then
                mskcdGrupoFaltaAfastamento.Description = Rst!nmGrupo.Value
            Else
                supSMsgBox("Grupo de Faltas/Afastamentos não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdGrupoFaltaAfastamento) : Exit Function
            End If


            ' First pass: every row must carry a nonzero verba, and each code is recorded by row
            ' index for the duplicate check.
            glfGrid.Dados.MoveFirst()

            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados("cdVerba").AsInteger = 0 Then
                    supSMsgBox("Verba não cadastrada para a parcela.", vbExclamation)
                    supVoltaCampo(trgVerbas)
                    Exit Function
                Else
                    ' The "####" mask on cdVerba keeps codes at or below 9999, which fits in a
                    ' Short.
                    vcdVerba(glfGrid.Dados.Index) = CShort(glfGrid.Dados("cdVerba").AsInteger)
                End If

                glfGrid.Dados.MoveNext()
            Loop

            glfGrid.Dados.MoveFirst()

            ' Second pass compares each row's code with the codes recorded for the other rows;
            ' e.g. rows 1..3 holding 100, 200, 100 fail at row 1 when x = 3.
            Do While Not glfGrid.Dados.EOF
                For x = 1 To 3
                    If glfGrid.Dados.Index <> x Then
                        If glfGrid.Dados("cdVerba").AsInteger = vcdVerba(x) Then
                            supSMsgBox("Parcelas não podem ser configuradas com a mesma verba.", vbExclamation)
                            supVoltaCampo(trgVerbas)
                            Exit Function
                        End If
                    End If
                Next
                glfGrid.Dados.MoveNext()
            Loop

            ' Reached only after both loops finish without finding a problem.
            idValido = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

        funValidaGravacao = idValido

    End Function

    ''' <summary>
    ''' Rebuilds the grid from ES48_ParametroParcela. The inner join drops installments whose verba
    ''' is missing from Verba, and installment codes other than 1 to 3 are skipped. The labels 25%,
    ''' 35% and 40% are fixed here, not read from the database.
    ''' </summary>
    Private Sub subCarregaGridVerbas()

        Dim Rst As DAORecordset

        On Error GoTo Trata_Erro

        'limpa o grid...
        glfGrid.Dados.DeleteAll()

        glbSQL = "select E.*, V.DsVerba  from ES48_ParametroParcela E"
        glbSQL += " INNER JOIN Verba V ON (E.cdVerba = V.CdVerba )"
        glbSQL += " ORDER BY cdParcela"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, Rst) Then GoTo Trata_Erro

        ' With no saved installments, the three rows are created with an empty verba, which
        ' funValidaGravacao will refuse until one is chosen.
        If Rst.EOF Then
            glfGrid.Dados.Insert()
            glfGrid.Dados("cdParcela").AsString = "1"
            glfGrid.Dados("dsParcela").AsString = "25%"

            glfGrid.Dados.Insert()
            glfGrid.Dados("cdParcela").AsString = "2"
            glfGrid.Dados("dsParcela").AsString = "35%"

            glfGrid.Dados.Insert()
            glfGrid.Dados("cdParcela").AsString = "3"
            glfGrid.Dados("dsParcela").AsString = "40%"
        Else
            Do While Not Rst.EOF
                If Rst!cdParcela.Value = 1 Then
                    glfGrid.Dados.Insert()
                    glfGrid.Dados("cdParcela").AsString = "1"
                    glfGrid.Dados("dsParcela").AsString = "25%"
                    glfGrid.Dados("cdVerba").AsInteger = Rst!cdverba.Value
                    glfGrid.Dados("DSVerba").AsString = Rst!dsVerba.Value
                ElseIf Rst!cdParcela.Value = 2 Then
                    glfGrid.Dados.Insert()
                    glfGrid.Dados("cdParcela").AsString = "2"
                    glfGrid.Dados("dsParcela").AsString = "35%"
                    glfGrid.Dados("cdVerba").AsInteger = Rst!cdverba.Value
                    glfGrid.Dados("DSVerba").AsString = Rst!dsVerba.Value
                ElseIf Rst!cdParcela.Value = 3 Then
                    glfGrid.Dados.Insert()
                    glfGrid.Dados("cdParcela").AsString = "3"
                    glfGrid.Dados("dsParcela").AsString = "40%"
                    glfGrid.Dados("cdVerba").AsInteger = Rst!cdverba.Value
                    glfGrid.Dados("DSVerba").AsString = Rst!dsVerba.Value
                End If
                Rst.MoveNext()
            Loop
        End If

        ' The recordset is closed only on this success path.
        Rst.Close()

        ' MontaGrid lays out the columns and Atualiza repaints the rows just inserted.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
        Exit Sub

Trata_Erro:
        ' A vbOK from supVerificaErro retries the failing statement through Resume, and vbCancel
        ' clears the form and restores the mouse pointer; any other result falls through and the
        ' sub simply ends.
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                Call supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Returns True when ES48_Periodo has at least one row; TOP 1 keeps the query to a single row.
    ''' Limpa uses the result to lock editing once periods exist.
    ''' </summary>
    Private Function funIdExisteMovimentoPremio() As Boolean

        Dim cntDados As clsContainer
        Dim strSQL As String
        Dim idExiste As Boolean

        cntDados = New clsContainer

        Try

            idExiste = False

            strSQL = "SELECT TOP 1 * FROM ES48_Periodo"

            CarregaSQL_GPEmpresa(strSQL, cntDados)
            idExiste = (cntDados.Count > 0)

            cntDados = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

        funIdExisteMovimentoPremio = idExiste

    End Function

    Private Sub Form_Paint()
        Try
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                Call supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the verba lookup for the cdVerba column. The globals set below configure
    ''' supConsultaTabela, and the SQL offers only verbas linked to process type 39 in
    ''' VERBATIPOPROCESSO, the same filter that cell validation applies.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try
            If ColumnName = "cdVerba" Then

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[cdVerba] @[dsVerba]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT Verba.CdVerba AS CdVerba, dsVerba AS dsVerba FROM Verba "
                glbSQL += " INNER JOIN VERBATIPOPROCESSO VTP ON (VTP.cdVerba = Verba.CdVerba "
                glbSQL += " AND VTP.cdTipoProcesso = 39) "
                glbSQL += " ORDER BY dsVerba"
                supConsultaTabela("")

                ' The choice goes into the current Dados row, which trgVerbas_RowChange keeps in
                ' step with the grid. glbItemSelect is reset to Null6 so a later lookup cannot
                ' reuse it.
                If glbItemSelect <> "" Then
                    glfGrid.Dados(ColumnName).AsInteger = CInt(glbItemSelect)
                    glfGrid.Atualiza()
                    glfGrid.PreencheCelulaAtiva(CStr(glbItemSelect))
                    SendKeys("{TAB}", True) : glbItemSelect = Null6
                End If
                supVoltaCampo(trgVerbas)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cdVerba cell. Setting Cancel to True refuses the value: "0" is refused,
    ''' and so is a code not linked to process type 39. A valid code fills dsVerba in the same row.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim rst As DAORecordset

        On Error GoTo TrataErro

        ' No validation is done while focus is on the start date field.
        If ActiveControl6 Is mskdtInicioValidade Then
            Exit Sub
        End If
        If ColumnName = "cdVerba" Then

            If Value = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Cancel = True
                Exit Sub
            End If

            ' The cursor is pointed at the edited row first, so the description is written into
            ' that row and not into the previous cursor position.
            glfGrid.Dados.Index = Row

            glbSQL = "select V.DsVerba from Verba V  "
            glbSQL += " INNER JOIN VERBATIPOPROCESSO VTP ON (VTP.cdVerba = V.CdVerba"
            glbSQL += " AND VTP.cdTipoProcesso = 39) "
            glbSQL &= " WHERE V.CdVerba = " & Val(Value)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, rst) Then GoTo TrataErro

            If Not rst.EOF Then
                glfGrid.Dados("dsVerba").AsString = rst!dsVerba.Value
                glfGrid.AtualizaLinha(Row)
            Else
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                Cancel = True
            End If

        End If

        Exit Sub

TrataErro:

        ' Same retry/cancel handling as in subCarregaGridVerbas.
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                Call supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Builds the grid before the first paint; glfIdPrimeiraVez makes the first Form_Paint call
    ''' supLimpaForm.
    ''' </summary>
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glfIdPrimeiraVez = True
            subInicializaGrid()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Clears only the three masked fields; the grid is refilled separately by subCarregaGridVerbas
    ''' through subCarregaParametrizacao.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskdtFimValidade.Clear()
            mskdtInicioValidade.Clear()
            mskcdGrupoFaltaAfastamento.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A code picked in the group lookup is written to the field, and the TAB moves focus on so its
    ''' Leave handler validates the code and fills in the group name.
    ''' </summary>
    Private Sub mskcdGrupoFaltaAfastamento_ButtonClick() Handles mskcdGrupoFaltaAfastamento.ButtonClick
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Grupo de Faltas/Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbCampo = "[cdGrupo] @[NmGrupo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrupo"
            glbSQL = "Select cdGrupo, NmGrupo from GRUPOFALTAAFAST"
            supConsultaTabela("")
            If glbItemSelect <> "" Then
                mskcdGrupoFaltaAfastamento.Text = glbItemSelect
                SendKeys("{TAB}", True) : glbItemSelect = Null6
            Else
                supVoltaCampo(mskcdGrupoFaltaAfastamento)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the group code as focus leaves the field and shows the group name as the field
    ''' Description. An unknown code returns focus to the field.
    ''' </summary>
    Private Sub mskcdGrupoFaltaAfastamento_Leave() Handles mskcdGrupoFaltaAfastamento.Leave

        Dim rst As DAORecordset

        Try
            If Not supValidaCampo(mskcdGrupoFaltaAfastamento) Then Exit Sub
            If Not supCampoPreenchido(mskcdGrupoFaltaAfastamento) Then Exit Sub
            ' An explicit blank check after supCampoPreenchido, refusing text that trims to empty.
            If Trim$(mskcdGrupoFaltaAfastamento.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdGrupoFaltaAfastamento)
                Exit Sub
            Else

                glbSQL = "Select NmGrupo from GRUPOFALTAAFAST"
                glbSQL = glbSQL & " where cdGrupo = " & Val(mskcdGrupoFaltaAfastamento.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, rst) Then Exit Sub

                If Not rst.EOF Then
                    mskcdGrupoFaltaAfastamento.Description = rst!nmGrupo.Value
                Else
                    supSMsgBox("Grupo de Faltas/Afastamentos não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdGrupoFaltaAfastamento)
                    Exit Sub
                End If

            End If

            ' Reached only when the group was found, so this is the only path that closes rst.
            rst.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The order check runs only when the end date is already a valid date; an empty end date is
    ''' allowed here.
    ''' </summary>
    Private Sub mskdtFimValidade_Leave() Handles mskdtFimValidade.Leave

        Try
            If Not supValidaCampo(mskdtFimValidade) Then Exit Sub
            If Not supCampoPreenchido(mskdtFimValidade) Then Exit Sub
            If Not supValidaDataEx(mskdtFimValidade, , "1753") Then Exit Sub

            If IsDate6(mskdtFimValidade.Text) Then

                'Valida Data Fim
                If Format6(mskdtInicioValidade.Text, "YYYYMMDD") > Format6(mskdtFimValidade.Text, "YYYYMMDD") Then
                    supSMsgBox("Data de Término de Validade não pode ser menor que a Data de Início da Validade.", vbExclamation)
                    supVoltaCampo(mskdtFimValidade)
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the end date is empty or invalid, the start date is checked only by supValidaDataEx.
    ''' </summary>
    Private Sub mskdtInicioValidade_Leave() Handles mskdtInicioValidade.Leave

        Try
            If Not supValidaCampo(mskdtInicioValidade) Then Exit Sub
            If Not supCampoPreenchido(mskdtInicioValidade) Then Exit Sub
            If Not supValidaDataEx(mskdtInicioValidade, , "1753") Then Exit Sub

            If IsDate6(mskdtFimValidade.Text) Then
                'Valida Data Inicio 
                If Format6(mskdtInicioValidade.Text, "YYYYMMDD") > Format6(mskdtFimValidade.Text, "YYYYMMDD") Then
                    supSMsgBox("Data de Início de Validade não pode ser maior que a Data de Término da Validade.", vbExclamation)
                    supVoltaCampo(mskdtInicioValidade)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reload cycle: Grava is disabled first, the fields are cleared and reloaded, and the frame is
    ''' enabled only when ES48_Periodo has no rows. In that case Grava comes back on and the cursor
    ''' goes to the first grid cell.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Dim idExisteMovimento As Boolean

            sbbButtonBar.ButtonEnabled("Grava") = False
            Limpa_form()
            subCarregaParametrizacao()
            idExisteMovimento = funIdExisteMovimentoPremio()

            subHabilitaDesabilitaCtrlFrame(Me, fraPrincipal, Not idExisteMovimento)
            ' "Grupo Inexistente" is the text subCarregaParametrizacao sets when the saved group
            ' no longer exists, so this field stays editable even while the rest of the frame is
            ' locked.
            If mskcdGrupoFaltaAfastamento.Description = "Grupo Inexistente" Then
                mskcdGrupoFaltaAfastamento.Enabled = True
            End If

            If Not idExisteMovimento Then
                trgVerbas.RowIndex = 1
                trgVerbas.ColumnIndex = 1
                sbbButtonBar.ButtonEnabled("Grava") = True
                supVoltaCampo(mskdtInicioValidade)
            Else
                supVoltaCampo(sbbButtonBar)
            End If

            ' When all three fields end up disabled there is nothing to clear, so Limpa is
            ' disabled as well.
            If mskdtInicioValidade.Enabled = False And _
            mskdtFimValidade.Enabled = False And _
            mskcdGrupoFaltaAfastamento.Enabled = False Then
                sbbButtonBar.ButtonEnabled("Limpa") = False
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Defines four columns; only cdVerba is editable and shows a lookup button. Inserting and
    ''' deleting are both off, so the number of rows comes only from subCarregaGridVerbas.
    ''' </summary>
    Private Sub subInicializaGrid()

        trgVerbas.Clear()

        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = trgVerbas

        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.AdicionaColuna("cdParcela", enuGridColumnType.GridColLong, "Parcela")
        glfGrid.AdicionaColuna("dsParcela", enuGridColumnType.GridColVarChar, "Descrição da Parcela")
        glfGrid.AdicionaColuna("cdVerba", enuGridColumnType.GridColLong, "Verba")
        glfGrid.AdicionaColuna("dsVerba", enuGridColumnType.GridColVarChar, "Descrição da Verba")

        With glfGrid.ColunaPorNome("cdParcela")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 8
            ' cdParcela is declared as Long but switched to VarChar here, which matches the loader
            ' writing it with AsString.
            .TipoColuna = enuGridColumnType.GridColVarChar
            .Mascara = "##"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugAlignCenter
        End With

        With glfGrid.ColunaPorNome("dsParcela")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Tamanho = 20
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugAlignLeft
        End With
        With glfGrid.ColunaPorNome("cdVerba")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .Largura = 4
            .Tamanho = 10
            .Mascara = "####"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugAlignCenter
        End With

        With glfGrid.ColunaPorNome("dsVerba")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugAlignLeft
        End With

        glfGrid.PermiteExcluirRegistros = False

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Keeps the Dados cursor on the row the user is on, so handlers that write through
    ''' glfGrid.Dados(...) change that row.
    ''' </summary>
    Private Sub trgVerbas_RowChange() Handles trgVerbas.RowChange
        Try
            glfGrid.Dados.Index = trgVerbas.RowIndex
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the first row of ES48_PARAMETRO into the fields and then refills the grid. With no
    ''' parameter row it returns early, leaving the grid as it was; Finally still closes whichever
    ''' recordsets were opened.
    ''' </summary>
    Private Sub subCarregaParametrizacao()

        Dim xRstParam As DAORecordset
        Dim xRstGrupo As DAORecordset

        Try

            funConsultaSQLEx("SELECT DTINICIOVALIDADE, DTFIMVALIDADE, CDGRUPOFALTAAFAST, DTGRAVACAO FROM ES48_PARAMETRO", _
                              0, glbDatabaseEmpresaODBC, xRstParam)

            If xRstParam.EOF Then
                Exit Sub
            End If

            ' The group code from the parameter row is concatenated directly into the lookup SQL.
            funConsultaSQLEx("SELECT NMGRUPO FROM GRUPOFALTAAFAST WHERE CDGRUPO = " & xRstParam!CDGRUPOFALTAAFAST.Value.ToString, _
                           0, glbDatabaseEmpresaODBC, xRstGrupo)

            mskdtInicioValidade.Text = xRstParam!DTINICIOVALIDADE.Value
            mskdtFimValidade.Text = xRstParam!DTFIMVALIDADE.Value
            mskcdGrupoFaltaAfastamento.Text = xRstParam!CDGRUPOFALTAAFAST.Value

            If Not xRstGrupo.EOF Then
                mskcdGrupoFaltaAfastamento.Description = xRstGrupo!NMGRUPO.Value
            Else
                ' This text also serves as the flag that sbbButtonBar_Limpa checks to keep the
                ' group field editable.
                mskcdGrupoFaltaAfastamento.Description = "Grupo Inexistente"
            End If

            subCarregaGridVerbas()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not IsNothing(xRstParam) Then
                xRstParam.Close()
            End If
            If Not IsNothing(xRstGrupo) Then
                xRstGrupo.Close()
            End If
        End Try

    End Sub

End Class
