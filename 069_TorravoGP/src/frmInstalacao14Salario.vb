' Edits the settings row kept in table Instalacao14Salario and the list of absence groups kept in
' GRUPO_FALTAS_AFAST_14SAL. On load, subInicializaGrid builds the group grid, then Leitura opens
' the settings table and MostraDadosInstalacao copies the row into the check boxes and masked
' fields and reloads the grid. Grava validates the dependent fields, then in one transaction
' inserts or updates the settings row, rewrites the group table from the grid, sets
' InstalacaoGeral.in14Sal to -1 and logs. Exclui refuses while employees or dismissal intervals
' still use the option, then deletes the row and sets the flag back to 0. Data moves between
' helpers through shared glb* globals, such as glbSQL, glbItemSelect and glbSnapShot, which are
' set just before each call.
Imports SULibrary
Imports VBLibrary

Friend Class frmInstalacao14Salario
    Dim locfBotao1 As Short
    ''' <summary>
    ''' Recordset over Instalacao14Salario, opened by Leitura and again by Grava; in Grava its EOF
    ''' decides between INSERT and UPDATE.
    ''' </summary>
    Dim snpInstalacao14salario As VBLibrary.DAORecordset
    ''' <summary>
    ''' Declared WithEvents so its ClickButton and ValidateCell events reach the handlers below; its
    ''' Dados rows are what Grava saves to GRUPO_FALTAS_AFAST_14SAL.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' The Leave handlers of the check boxes only run supValidaCampo on the control; a failed
    ''' result just ends the handler early.
    ''' </summary>
    Private Sub chkInMes30Dias_Leave() Handles chkInMes30Dias.Leave
        Try
            If Not (supValidaCampo(chkInMes30Dias)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkinMesFev30Dias_Leave() Handles chkinMesFev30Dias.Leave
        Try
            If Not (supValidaCampo(chkinMesFev30Dias)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkinPagaMedia_Leave() Handles chkinPagaMedia.Leave
        Try
            If Not (supValidaCampo(chkinPagaMedia)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkinPagaMedia_Click() Handles chkinPagaMedia.Click
        Try

            ' A Value of 1 means checked; when unchecked the type code is hidden and blanked, so
            ' Grava turns it into "0" and skips the required-type check.
            If chkinPagaMedia.Value = 1 Then

                mskCdTipoMedia.Visible = True

            Else
                mskCdTipoMedia.Visible = False
                mskCdTipoMedia.Text = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkinProgramacaoAutomatica_Leave() Handles chkinProgramacaoAutomatica.Leave
        Try
            If Not (supValidaCampo(chkinProgramacaoAutomatica)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkLimita_Leave() Handles chkLimita.Leave
        Try
            If Not (supValidaCampo(chkLimita)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkPagaProporcional_Click() Handles chkPagaProporcional.Click
        Try

            ' Same pattern as the average option: the days field is usable only when proportional
            ' payment is checked, and blanking it lets Grava store 0.
            If chkPagaProporcional.Value = 1 Then

                mskNrDiasMesAquisicao.Enabled = True
            Else
                mskNrDiasMesAquisicao.Enabled = False
                mskNrDiasMesAquisicao.Text = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkPagaProporcional_Leave() Handles chkPagaProporcional.Leave
        Try
            If Not (supValidaCampo(chkPagaProporcional)) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Lookup for the CD_GRUPO cell: the globals describe the query (title, column widths, table,
    ''' fields, return column, SQL), supConsultaTabela shows it, and the chosen code comes back in
    ''' glbItemSelect.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
        Try


            ' Cleared first so a value left from an earlier lookup is not taken as a new
            ' selection.
            glbItemSelect = ""
            ' Moves the data cursor to the grid's current row so the Fields writes below land on
            ' that row.
            glfGrid.Dados.Index = glfGrid.Grid.RowIndex
            ' 11 is the hourglass pointer and 0 the default; every path here puts it back to 0
            ' after the lookup.
            VB6Methods.Screen6.MousePointer = 11
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbTamanhoColunas = "7 50"
            glbNomeTabela = "GrupoFaltaAfast"
            glbCampo = "[cdGrupo] @[NmGrupo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrupo"
            glbSQL = "SELECT * FROM GrupoFaltaAfast ORDER BY NmGrupo"

            supConsultaTabela("", Nothing)

            VB6Methods.Screen6.MousePointer = 0

            ' An empty result means the user chose nothing, and the row is left as it was.
            If glbItemSelect <> "" Then
                glfGrid.Dados.Fields(ColumnName).AsString = glbItemSelect
                glfGrid.Dados.Fields("DS_GRUPO").AsString = BuscaDescricao("GrupoFaltaAfast", glbItemSelect, "cdGrupo", "nmGrupo", "")
                glfGrid.Atualiza()
                glfGrid.PreencheCelulaAtiva(glbItemSelect)
                ' Sends TAB so focus leaves the cell once it holds the chosen code.
                modRotinas.SendKeys("{TAB}", True)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Setting Cancel to True rejects the edited value; Row is the row being edited and Value is
    ''' its new text.
    ''' </summary>
    Private Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try

            glfGrid.Dados.Index = Row
            Select Case ColumnName
                Case "CD_GRUPO"


                    ' Scans every row for the same code, skipping the row being edited; for
                    ' example, with code 5 already on row 0, typing 5 on row 1 is rejected.
                    glfGrid.Dados.MoveFirst()
                    While Not glfGrid.Dados.EOF
                        If glfGrid.Dados.Fields("CD_GRUPO").AsInteger = Value And _
                         glfGrid.Dados.Index <> trgGrid.RowIndex Then
                            supSMsgBox("Grupo já foi informado.", vbExclamation)
                            Cancel = True
                            ' The scan moved the cursor, so it is put back on the edited row
                            ' before leaving.
                            glfGrid.Dados.Index = Row
                            Exit Sub
                        End If
                        glfGrid.Dados.MoveNext()
                    End While

                    ' Restored after a scan with no duplicate so the description below is written
                    ' to the edited row.
                    glfGrid.Dados.Index = Row


                    ' The description lookup doubles as the existence check: an empty description
                    ' means the code is not in GrupoFaltaAfast.
                    glfGrid.Dados.Fields("DS_GRUPO").AsString = BuscaDescricao("GrupoFaltaAfast", Value, "cdGrupo", "nmGrupo", "")
                    If glfGrid.Dados.Fields("DS_GRUPO").AsString = "" Then
                        supSMsgBox("Grupo inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If


                Case "IN_PERDE"
                    ' A value of "0" is refused as empty for this column.
                    If Value = "0" Then
                        supSMsgBox("Campo de conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
            End Select

            ' Reached only when no case cancelled; pushes the accepted values into the displayed
            ' row.
            glfGrid.AtualizaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup for the average type: ConsultaTabela returns the chosen code in glbItemSelect; on an
    ''' empty result focus goes back to the field and the pointer is reset before the early exit.
    ''' </summary>
    Private Sub mskcdTipoMedia_ButtonClick() Handles mskCdTipoMedia.ButtonClick
        Try
            VB6Methods.Screen6.MousePointer = 11
            ConsultaTabela("Tipo de Media", "")
            If glbItemSelect <> "" Then
                mskCdTipoMedia.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdTipoMedia)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskNrDiasMesAquisicao_Enter() Handles mskNrDiasMesAquisicao.Enter
        Try
            ' Entering the days field switches Tab14s to its first page (index 0).
            TrocaTab(Tab14s, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Runtime errors from here on jump to rotErro, where supVerificaErro decides between
        ' retrying and clearing the form.
        On Error GoTo rotErro

        '(VERIFICAR SE UTILIZADOS NOS MOVIMENTOS ANTES DE PERMITIR A EXCLUSÃO)

        If Val(BuscaInformacaoTabela("GP", "Funcionario", " in14Sal = -1", "cdMatricula")) > 0 Then

            ' Reached when the Funcionario count for in14Sal = -1 is above zero; deletion stops
            ' and focus goes to the days field.
            supSMsgBox("Existe Funcionário com opção de Pgto 14º Salário", vbExclamation)
            supVoltaCampo(mskNrDiasMesAquisicao)
            Exit Sub

        End If
        If Val(BuscaInformacaoTabela("GPG", "IntervaloDesligamento", " in14Salario = 'S'", "cdDesligamento")) > 0 Then

            ' Second guard, the same check against IntervaloDesligamento rows flagged 'S'.
            supSMsgBox("Existe Intervalo desligamento com opção de Pgto 14º Salário", vbExclamation)
            supVoltaCampo(mskNrDiasMesAquisicao)
            Exit Sub

        End If

        'SOLICITACAO DE CONFIRMACAO
        If supFMsgBox("M0002 - Confirma a Exclusão da Instalação do 14º Salário?", vbYesNo + vbQuestion, 0) <> vbYes Then
            Exit Sub
        End If

        ' Authorization is checked only after the user confirms; a refusal ends the handler before
        ' any change.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' The table deletion, the flag reset and the log below run in one transaction, committed
        ' only if all succeed.
        supBeginTrans()

        'COMANDOS PARA EXCLUSÃO DO REGISTRO

        locSQL = "DELETE from Instalacao14Salario"

        ' Mode 4 is the mode this form uses for action statements (DELETE, UPDATE, INSERT), while
        ' mode 2 opens tables for reading.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro

        ' Clears the general in14Sal flag, the reverse of the -1 that Grava writes.
        glbSQL = "Update InstalacaoGeral set in14Sal = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro


        ' A failed log ends the handler before supCommitTrans, so the commit does not run.
        If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC Instalação 14º Salário") Then Exit Sub

        supCommitTrans()

        'APOS EXCLUIR, LIMPA OS CAMPOS

        supLimpaForm(Me)

        VB6Methods.Screen6.MousePointer = 0
        ' With the row gone, nothing is left to delete or save, so both buttons are disabled
        ' before the form closes.
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Grava") = False

        supFechaForm()

        Exit Sub

rotErro:
        ' supVerificaErro result 1 retries the failing statement with Resume; 2 clears the form
        ' and resets the pointer; any other value just ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = 0
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        ' Blank is normalized to "0" so the check below and the later Val both see a number; with
        ' proportional payment checked and the field blank, the message appears.
        If mskNrDiasMesAquisicao.Text = "" Then mskNrDiasMesAquisicao.Text = "0"
        If chkPagaProporcional.Value = 1 Then
            If mskNrDiasMesAquisicao.Text = "0" Then
                supSMsgBox("Falta Informar Número de Dias Trabalhados no Mês para Aquisição de Avos.", vbExclamation)
                supVoltaCampo(mskNrDiasMesAquisicao)
                Exit Sub

            End If
        End If
        ' Same normalization for the average type: with the average option checked, a code whose
        ' Val is 0 is rejected.
        If mskCdTipoMedia.Text = "" Then mskCdTipoMedia.Text = "0"
        If chkinPagaMedia.Value = 1 Then
            If Val(mskCdTipoMedia.Text) = 0 Then
                supSMsgBox("Falta Informar o tipo de média", vbExclamation)
                supVoltaCampo(mskCdTipoMedia)
                Exit Sub

            End If
        End If


        VB6Methods.Screen6.MousePointer = 11

        ' Validation above runs without the error trap; from here on errors go to rotErro.
        On Error GoTo rotErro


        'CRIA O RECORDSET PARA GRAVAÇÃO
        glbSQL = ("Instalacao14Salario")
        ' Opens the table by name in read mode only to learn whether a settings row already
        ' exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacao14salario) Then GoTo rotErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()
        ' No row yet means INSERT; otherwise the UPDATE has no WHERE clause and applies to every
        ' row in the table.
        If snpInstalacao14salario.EOF Then
            glbSQL = ("INSERT INTO Instalacao14Salario (")
            glbSQL = glbSQL & "NrDiasMesAquisicao, "
            glbSQL = glbSQL & "inLimitaPeriodo, "
            glbSQL = glbSQL & "InMes30Dias,"
            glbSQL = glbSQL & "inMesFev30Dias,"
            glbSQL = glbSQL & "InPagaMedia14s, "
            glbSQL = glbSQL & "CdTipoMedia, "
            glbSQL = glbSQL & "InProgramacaoAutomatica, "
            glbSQL = glbSQL & "InPagamentoProporcional) "
            glbSQL = glbSQL & "VALUES ("
            ' Val keeps the SQL numeric; for example, text "15" is written as 15.
            glbSQL = glbSQL & Val(mskNrDiasMesAquisicao.Text)
            ' The on/off columns are written as -1 or 0, while InPagaMedia14s and
            ' InProgramacaoAutomatica are quoted "S" or "N"; MostraDadosInstalacao reads each back
            ' in the matching form.
            glbSQL = glbSQL & ", " & If(chkLimita.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", " & If(chkInMes30Dias.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", " & If(chkinMesFev30Dias.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(chkinPagaMedia.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL & ", " & Val(mskCdTipoMedia.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(chkinProgramacaoAutomatica.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL & ", " & If(chkPagaProporcional.Value = 1, "-1", "0")
            glbSQL = glbSQL & ")"

        Else
            glbSQL = ("UPDATE Instalacao14Salario SET ")
            glbSQL = glbSQL & "NrDiasMesAquisicao = " & Val(mskNrDiasMesAquisicao.Text)
            glbSQL = glbSQL & ", inLimitaPeriodo =" & If(chkLimita.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", InMes30Dias =" & If(chkInMes30Dias.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", InMesFev30Dias =" & If(chkinMesFev30Dias.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", InPagaMedia14s =""" & supDuplicaAspas(If(chkinPagaMedia.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL & ", CdTipoMedia = " & Val(mskCdTipoMedia.Text)
            glbSQL = glbSQL & ", InProgramacaoAutomatica =""" & supDuplicaAspas(If(chkinProgramacaoAutomatica.Value = 1, "S", "N")) & """"
            glbSQL = glbSQL & ", InPagamentoProporcional =" & If(chkPagaProporcional.Value = 1, "-1", "0")
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro

        ' With proportional payment off, rows of PERIODO14SAQUISICAOMESESTRAB whose competence
        ' year is at or after the year of glbDtRef are deleted; if that year is Y, rows from years
        ' before Y are kept.
        If chkPagaProporcional.Value = 0 Then
            glbSQL = "Delete * from PERIODO14SAQUISICAOMESESTRAB"
            glbSQL = glbSQL & " where year(dtCompetencia) >= " & Year(glbDtRef)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro
        End If
        'EXCLUI REGISTROS DE GRUPO_FALTAS_AFAST_14SAL PARA NAO PRECISAR CHECAR ANTES DE GRAVAR
        glbSQL = "Delete * from GRUPO_FALTAS_AFAST_14SAL"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro
        'GRAVA REGISTROS DE GRUPO_FALTAS_AFAST_14SAL
        glfGrid.Dados.MoveFirst()
        ' Walks every grid row, skipping those with a blank code, and inserts the code as a number
        ' with Val.
        While Not glfGrid.Dados.EOF

            If Trim(glfGrid.Dados.Fields("CD_GRUPO").AsString) <> "" Then
                glbSQL = "INSERT INTO GRUPO_FALTAS_AFAST_14SAL (CD_GRUPO)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(glfGrid.Dados.Fields("CD_GRUPO").AsString)
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro

                ' Logs each inserted group with its IN_PERDE value; the result of this log call is
                ' not checked.
                supLogAtualizacao(sbbButtonBar.Menu, "INC GRUPO_FALTAS_AFAST_14SAL - CD_GRUPO: " & glfGrid.Dados.Fields("CD_GRUPO").AsString & " IN_PERDE = " & glfGrid.Dados.Fields("IN_PERDE").AsString)
            End If
            glfGrid.Dados.MoveNext()
        End While

        ' Marks the option as installed in InstalacaoGeral, which the Exclui guards and deletion
        ' rely on.
        glbSQL = "Update InstalacaoGeral set in14Sal = -1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo rotErro

        ' glbParametro gathers the saved values as readable text for the change log entry.
        glbParametro = "Dias Trabalhados para Aquisição: " & mskNrDiasMesAquisicao.Text
        glbParametro = glbParametro & " Limita Periodo: " & If(chkLimita.Value = 1, "<Sim>", "<Não>")
        glbParametro = glbParametro & " Ajusta Mês 30 Dias: " & If(chkInMes30Dias.Value = 1, "<Sim>", "<Não>")
        glbParametro = glbParametro & " Ajusta Mês Fevereiro 30 Dias: " & If(chkinMesFev30Dias.Value = 1, "<Sim>", "<Não>")
        glbParametro = glbParametro & " Paga Média: " & If(chkinPagaMedia.Value = 1, "<Sim>", "<Não>")
        glbParametro = glbParametro & " Tipo Média: " & Val(mskCdTipoMedia.Text)
        glbParametro = glbParametro & " Programação Automática: " & If(chkinProgramacaoAutomatica.Value = 1, "<Sim>", "<Não>")


        ' As in Exclui, a failed log exits before the commit.
        If Not supLogAtualizacao(sbbButtonBar.Menu, "ALT Instalação 14º Salário: " & glbParametro) Then Exit Sub
        supCommitTrans()

        ' Closed only after the commit, since the recordset was opened before the transaction
        ' began.
        snpInstalacao14salario.Close()
        supLimpaForm(Me)
        VB6Methods.Screen6.MousePointer = 0

        sbbButtonBar.ButtonEnabled("Grava") = False

        supFechaForm()

        Exit Sub

rotErro:
        ' Same error handling as Exclui: 1 retries the statement, 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = 0
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clears the controls, then empties both the grid's data rows and its displayed rows
            ' so the two stay in step.
            LimpaFormNovo(Me)
            glfGrid.Dados.DeleteAll()
            trgGrid.Clear()
            trgGrid.Rows = 0
            glfGrid.Atualiza()

            ' Focus returns to the days field, the first field of the form.
            supVoltaCampo(mskNrDiasMesAquisicao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)

            VB6Methods.Screen6.MousePointer = 11

            ' The grid must exist before Leitura, because MostraDadosInstalacao fills
            ' glfGrid.Dados.
            subInicializaGrid()
            'CHAMADA DA ROTINA DE LEITURA
            Leitura()

            'habilita botão grava

            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            ' Redraws the grid after the loaded rows have been put into it.
            trgGrid.Refresh(0)
            VB6Methods.Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subInicializaGrid()

        With trgGrid
            .Clear()
        End With

        ' Assigning to the WithEvents field is what connects this object's events to the handlers
        ' above.
        glfGrid = New clsGridData

        With glfGrid
            .Grid = trgGrid
            .PermiteInserirRegistros = True
            .PermiteExcluirRegistros = True
            .ExcluirLinhaVaziaAoSair = False
            .Editavel = True
        End With

        trgGrid.ExitMode = SUControls.SUGridSelectionExitMode.Row

        'AQUI INICIA A CONFIGURACAO DAS COLUNAS

        glfGrid.AdicionaColuna("CD_GRUPO", enuGridColumnType.Texto, "Código")
        ' The code column allows up to four digits and shows a lookup button, which raises
        ' glfGrid_ButtonClick.
        With glfGrid.ColunaPorNome("CD_GRUPO")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 8
            .Mascara = "####"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("DS_GRUPO", enuGridColumnType.Texto, "Descrição")
        ' Read-only; it is filled only by code, from the lookups on GrupoFaltaAfast.
        With glfGrid.ColunaPorNome("DS_GRUPO")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        End With


        ' MontaGrid runs after all columns are added, so the grid layout matches the column list.
        glfGrid.MontaGrid()

        ' Preenchimento dos dados no grid
        glfGrid.Atualiza()

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' The empty Catch covers a recordset that Leitura or Grava has already closed.
            snpInstalacao14salario.Close()
        Catch
        End Try
    End Sub

    Private Sub Leitura()

        glbSQL = ("Instalacao14Salario")

        ' Read mode into snpInstalacao14salario; if it fails, the form stays blank without a
        ' message.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacao14salario) Then Exit Sub

        ' Delete is enabled only when a settings row exists and supPermiteGravacao allows it.
        If Not snpInstalacao14salario.EOF Then
            MostraDadosInstalacao()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteGravacao(Me, False, False)
        End If
        ' Closed after reading; Grava opens it again to decide between insert and update.
        snpInstalacao14salario.Close()

    End Sub
    ''' <summary>
    ''' Must be called while snpInstalacao14salario is positioned on a row, since it reads its
    ''' fields directly.
    ''' </summary>
    Private Sub MostraDadosInstalacao()
        mskNrDiasMesAquisicao.Text = snpInstalacao14salario("NrDiasMesAquisicao").Value
        ' The -1/0 columns are compared with True, matching how Grava writes them.
        chkInMes30Dias.Value = If(snpInstalacao14salario("InMes30Dias").Value = True, 1, 0)
        chkinMesFev30Dias.Value = If(snpInstalacao14salario("InMesFev30Dias").Value = True, 1, 0)
        ' The S/N columns are compared with "S", the form Grava writes.
        chkinPagaMedia.Value = If(snpInstalacao14salario("InPagaMedia14s").Value = "S", 1, 0)
        If chkinPagaMedia.Value = 1 Then
            mskCdTipoMedia.Visible = True
        Else
            mskCdTipoMedia.Visible = False
            mskCdTipoMedia.Text = ""
        End If
        mskCdTipoMedia.Text = snpInstalacao14salario("CdTipoMedia").Value
        chkinProgramacaoAutomatica.Value = If(snpInstalacao14salario("inProgramacaoAutomatica").Value = "S", 1, 0)
        chkPagaProporcional.Value = If(CBool(snpInstalacao14salario("InPagamentoProporcional").Value), 1, 0)
        ' Called without a target recordset, so the rows are read back through glbSnapShot.
        glbSQL = "Select * from GRUPO_FALTAS_AFAST_14SAL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
        ' Emptied first so loading again does not duplicate the group rows.
        glfGrid.Dados.DeleteAll()
        While Not glbSnapShot.EOF
            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("CD_GRUPO").AsString = glbSnapShot("CD_GRUPO").Value
            glfGrid.Dados.Fields("DS_GRUPO").AsString = BuscaDescricao("GrupoFaltaAfast", glbSnapShot("CD_GRUPO").Value, "cdGrupo", "nmGrupo", "")
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()
        ' Rebuilt and refreshed so the newly inserted rows are shown.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    Private Sub mskcdTipoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdTipoMedia.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub MskCdTipoMedia_Leave() Handles mskCdTipoMedia.Leave
        Try
            ' Blank becomes "0", and zero is accepted without a lookup; any other code must have a
            ' BuscaTipoMedia description, or focus goes back to the field.
            If Not supValidaCampo(mskCdTipoMedia) Then Exit Sub
            If mskCdTipoMedia.Text = "" Then mskCdTipoMedia.Text = "0"
            If mskCdTipoMedia.Text = "0" Then Exit Sub
            If BuscaTipoMedia(mskCdTipoMedia.Text) = "" Then
                supSMsgBox("Código do Tipo de Média inválido", vbExclamation)
                supVoltaCampo(mskCdTipoMedia)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskNrDiasMesAquisicao_Leave() Handles mskNrDiasMesAquisicao.Leave
        Try
            If Not supValidaCampo(mskNrDiasMesAquisicao) Then Exit Sub
            ' Blank becomes "0", the same normalization that Grava does.
            If mskNrDiasMesAquisicao.Text = "" Then mskNrDiasMesAquisicao.Text = "0"
            If mskNrDiasMesAquisicao.Text = "0" Then
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgGrupos_Enter()
        Try
            ' Switches Tab14s to its second page (index 1).
            TrocaTab(Tab14s, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Tab14s_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles Tab14s.Changing
        Try
            ' Cancelling the change keeps the user on the current page while ValidaTab fails.
            If Not ValidaTab(Me, Tab14s) Then Cancel = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
