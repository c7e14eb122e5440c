' Drives a screen that lists people chosen through a person selection, filtered by an
' access-control status, and lets the user change and save those statuses. The user must first run
' the selection (cmdSeleciona_click, reached through the button bar's "Seleciona" event), which
' yields a selection table name kept in glfNomeTabelaSeleciona. Choosing a status in
' cboFiltroSituacao then makes CarregaGrade query the matching rows into glfGrid. Statuses are
' edited per row by clicking the status cell, or for all rows through cboAlterarSituacao, while
' the hidden IN_STATUS_WORK column keeps the loaded value. sbbButtonBar_Grava writes the changed
' rows in one transaction and then reloads the grid.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN

#Region "Enumerados"
Public Class clrPortalControleAcesso
    ' controle de acesso de servidor
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Status codes stored in IN_STATUS, from Nao_informada = 0 to Liberado_por_aprovacao = 5. The
    ''' filter combo's list index and the numbers passed to DescricaoSituacao use these same values,
    ''' so reordering the members changes what is filtered and saved.
    ''' </summary>
    Friend Enum enuSituacaoBloqueio
        Nao_informada
        Bloqueado
        Bloqueado_por_reprovacao
        Liberado
        Liperado_por_envio
        Liberado_por_aprovacao
    End Enum
#End Region
#Region "Declaracoes"
    ''' <summary>
    ''' Grid binding whose Dados dataset holds the loaded rows. The handlers move Dados.Index to the
    ''' row they read or write, so the current record changes with each grid callback.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData
    Private glfControleAcesso As clsPortalServidorControleAcesso
    Private glfSelecionaPessoa As clsSelecionaPessoa
    ''' <summary>
    ''' Name of the selection table produced by GeraSelecao; while it is empty, CarregaGrade
    ''' generates it before querying.
    ''' </summary>
    Private glfNomeTabelaSeleciona As String = ""

    ''' <summary>
    ''' When False, the next cboFiltroSituacao_Click only sets it back to True and does nothing
    ''' else, so the handler's own reset of ListIndex to -1 neither reloads nor warns again.
    ''' </summary>
    Private glfFiltroSituacaoExecuteClick As Boolean = True

#End Region
#Region "Uteis"
    ''' <summary>
    ''' Rebuilds glfGrid on trgGrade with five read-only visible columns followed by hidden ones;
    ''' rows cannot be inserted or deleted. The Col numbers in trgGrade_ClickOnPoint and
    ''' trgGrade_FetchToolTip assume this visible order, with NR_CPF as column 1 and the status as
    ''' column 5.
    ''' </summary>
    Private Sub InicializaGrade()
        trgGrade.Clear()

        ' Atribui as propriedades da grade
        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False

        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        ' Exit mode is set only in the desktop environment; CObj makes the assignment late-bound.
        If SULibrary.modSULIB.supAmbienteDesktop Then
            CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.SelectRight
        End If

        ' NR_CPF holds the CPF already formatted as text for display; the raw number goes to the
        ' hidden nrCPF column.
        glfGrid.AdicionaColuna("NR_CPF", SULibrary.enuGridColumnType.tpGrdTexto, "CPF")
        With glfGrid.ColunaPorNome("NR_CPF")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 14
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
            .AlinhamentoTitulo = SUControls.SUGridAlignment.No
            .AlinhamentoConteudo = SUControls.SUGridAlignment.No
        End With

        glfGrid.AdicionaColuna("nmPessoa", SULibrary.enuGridColumnType.tpGrdTexto, "Nome")
        With glfGrid.ColunaPorNome("nmPessoa")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 60
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("DT_CONTROLE", SULibrary.enuGridColumnType.tpGrdTexto, "Incluído em")
        With glfGrid.ColunaPorNome("DT_CONTROLE")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Right
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Right
        End With

        glfGrid.AdicionaColuna("DT_ALTERACAO", SULibrary.enuGridColumnType.tpGrdTexto, "Alterado em")
        With glfGrid.ColunaPorNome("DT_ALTERACAO")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Right
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Right
        End With

        glfGrid.AdicionaColuna("IN_DS_STATUS", SULibrary.enuGridColumnType.tpGrdTexto, "Situação")
        With glfGrid.ColunaPorNome("IN_DS_STATUS")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        End With

        ' The hidden columns below carry the key, the raw CPF, the current and loaded status
        ' codes, and the user name shown in the tooltip; Grava and the grid event handlers read
        ' them.
        glfGrid.AdicionaColuna("ID", SULibrary.enuGridColumnType.tpGrdTexto, "ID")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdNumerica
        End With

        glfGrid.AdicionaColuna("nrCPF", SULibrary.enuGridColumnType.tpGrdNumerica, "nrCPF")
        With glfGrid.ColunaPorNome("nrCPF")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdNumerica
        End With

        glfGrid.AdicionaColuna("IN_STATUS", SULibrary.enuGridColumnType.tpGrdTexto, "IN_STATUS")
        With glfGrid.ColunaPorNome("IN_STATUS")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
        End With

        ' IN_STATUS_WORK keeps the status as loaded and is never changed by edits, so the
        ' status-cell cycle can return a row to its original value.
        glfGrid.AdicionaColuna("IN_STATUS_WORK", SULibrary.enuGridColumnType.tpGrdTexto, "IN_STATUS_WORK")
        With glfGrid.ColunaPorNome("IN_STATUS_WORK")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
        End With

        glfGrid.AdicionaColuna("NM_USUARIO", SULibrary.enuGridColumnType.tpGrdTexto, "NM_USUARIO")
        With glfGrid.ColunaPorNome("NM_USUARIO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = SULibrary.enuGridColumnType.tpGrdTexto
        End With

        ' MontaGrid builds the layout from the columns added above, and Atualiza then paints the
        ' dataset.
        glfGrid.MontaGrid()

        glfGrid.Atualiza()

        trgGrade.Enabled = True

    End Sub

    ''' <summary>
    ''' Reloads the grid when a status filter is chosen, but only after the selection has saved its
    ''' parameters.
    ''' </summary>
    Public Sub cboFiltroSituacao_Click()

        Try

            ' Clicks raised while the button bar holds focus are ignored, for example when
            ' sbbButtonBar_Limpa resets the list index to -1.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not glfFiltroSituacaoExecuteClick Then

                glfFiltroSituacaoExecuteClick = True

            Else

                If Not glfSelecionaPessoa.SalvouParametros Then
                    SULibrary.modSULIB.supSMsgBox("Execute o seleciona antes de informar o filtro da situação.", MsgBoxStyle.Information)
                    ' The flag is cleared before ListIndex is reset, so a Click raised by that
                    ' reset falls into the branch above instead of showing this message again.
                    glfFiltroSituacaoExecuteClick = False
                    cboFiltroSituacao.ListIndex = -1
                    Exit Sub
                End If

                If cboFiltroSituacao.ListIndex > -1 And glfSelecionaPessoa.SalvouParametros Then
                    Call CarregaGrade()
                    ' Resets the bulk-change combo to its blank entry, which
                    ' cboAlterarSituacao_Click ignores.
                    cboAlterarSituacao.ListIndex = 0
                End If

            End If

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Applies the status chosen in cboAlterarSituacao to every loaded row; index 0 is the blank
    ''' entry and changes nothing. For example, index 2 has ItemData 3, so all rows become Liberado
    ''' while IN_STATUS_WORK keeps their loaded status. Nothing is written until Grava.
    ''' </summary>
    Public Sub cboAlterarSituacao_Click()

        Try

            If cboAlterarSituacao.ListIndex > 0 Then
                glfGrid.Dados.MoveFirst()
                While Not glfGrid.Dados.EOF
                    glfGrid.Dados.FieldByName("IN_STATUS").AsString = CStr(cboAlterarSituacao.ItemData(cboAlterarSituacao.ListIndex))
                    glfGrid.Dados.FieldByName("IN_DS_STATUS").AsString = glfControleAcesso.DescricaoSituacao(glfGrid.Dados.FieldByName("IN_STATUS").AsInteger)
                    glfGrid.Dados.MoveNext()
                End While
                glfGrid.Atualiza()
            End If


        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub
#End Region
#Region "Eventos do Form"
    ''' <summary>
    ''' Creates the helpers, builds the grid and fills both combos. Grava and Imprime stay disabled
    ''' until CarregaGrade loads rows.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)

            glfControleAcesso = New clsPortalServidorControleAcesso
            glfSelecionaPessoa = New clsSelecionaPessoa

            glfSelecionaPessoa.Filtro = "T"

            glfNomeTabelaSeleciona = ""

            InicializaGrade()

            ' Filter entries 0 to 5 follow enuSituacaoBloqueio, so the list index is itself the
            ' status code. CarregaGrade, Grava and trgGrade_FetchAttributes use ListIndex, not
            ' ItemData.
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(0), -1)
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(1), -1)
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(2), -1)
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(3), -1)
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(4), -1)
            cboFiltroSituacao.AddItem(glfControleAcesso.DescricaoSituacao(5), -1)
            cboFiltroSituacao.ItemData(0) = 0
            cboFiltroSituacao.ItemData(1) = 1
            cboFiltroSituacao.ItemData(2) = 2
            cboFiltroSituacao.ItemData(3) = 3
            cboFiltroSituacao.ItemData(4) = 4
            cboFiltroSituacao.ItemData(5) = 5

            ' The bulk-change combo offers only a blank entry (code 0), Bloqueado (1) and Liberado
            ' (3).
            cboAlterarSituacao.AddItem("", -1)
            cboAlterarSituacao.AddItem(glfControleAcesso.DescricaoSituacao(1), -1)
            cboAlterarSituacao.AddItem(glfControleAcesso.DescricaoSituacao(3), -1)
            cboAlterarSituacao.ItemData(0) = 0
            cboAlterarSituacao.ItemData(1) = 1
            cboAlterarSituacao.ItemData(2) = 3

            cboFiltroSituacao.ListIndex = -1
            cboAlterarSituacao.ListIndex = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Imprime").Enabled = False

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Queries the rows for the current filter and selection table into glfGrid.Dados and shows a
    ''' cancellable progress window; it does nothing while no filter is chosen. It is called after
    ''' filtering, selecting, sorting and saving, and each call discards the current rows along with
    ''' any unsaved status edits.
    ''' </summary>
    Private Sub CarregaGrade()

        Dim rstSelecao As VBLibrary.DAORecordset

        Try

            Dim lngTotal As Double

            If cboFiltroSituacao.ListIndex = -1 Then
                Exit Sub
            End If

            ' The selection table is generated here on first use if cmdSeleciona_click has not
            ' produced one.
            If glfNomeTabelaSeleciona = "" Then
                'Seleciona os servidores conforme o seleciona selecionou
                glfNomeTabelaSeleciona = glfSelecionaPessoa.GeraSelecao
            End If

            modComum.InstanciaProgressoCria("", 1, True, "Controle de acesso", "Selecionando...")

            trgGrade.Clear()
            glfGrid.Dados.DeleteAll()

            ' The filter's list index is passed as the status code. If the recordset cannot be
            ' created, the method returns with the grid already cleared.
            If Not SULibrary.modSUSQL.supCreateRecordset(glfControleAcesso.BuscaSQLControleAcessoFiltrado(cboFiltroSituacao.ListIndex, glfNomeTabelaSeleciona), 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.rsSnapShot, SULibrary.modSUSQL.glbPlataforma, rstSelecao) Then
                Exit Sub
            End If

            lngTotal = 0

            ' DoEvents lets the progress window's cancel button be handled between records.
            ' Cancelling stops the loop, and the rows read so far are discarded below.
            Do While (Not rstSelecao.EOF) And (Not modComum.glbInstanciaProgresso.Cancelado)

                VBLibrary.VB6Methods.DoEvents6()

                glfGrid.Dados.Insert()

                ' A null id is stored as 0, and Grava later passes this value to
                ' InsereAlteraControleAcesso as the ID.
                glfGrid.Dados.FieldByName("ID").AsString = CStr(If(modRotinas.IsNull(rstSelecao("id").Value), 0, rstSelecao("id").Value))
                ' The mask pads and punctuates the number, so 1234567890 becomes 012.345.678-90.
                ' The unformatted value is kept in nrCPF for saving.
                glfGrid.Dados.FieldByName("NR_CPF").AsString = VBLibrary.VB6Methods.Format6(rstSelecao("NR_CPF").Value, "000\.000\.000\-00", 0, 0)
                glfGrid.Dados.FieldByName("nrCPF").AsCurrency = CDec(rstSelecao("NR_CPF").Value)
                glfGrid.Dados.FieldByName("nmPessoa").AsString = CStr(rstSelecao("nmPessoa").Value)
                glfGrid.Dados.FieldByName("DT_ALTERACAO").AsString = If(modRotinas.IsNull(rstSelecao("DT_ALTERACAO").Value), "", VBLibrary.VB6Methods.Format6(rstSelecao("DT_ALTERACAO").Value, "dd/mm/yyyy hh:mm", 0, 0))
                glfGrid.Dados.FieldByName("DT_CONTROLE").AsString = If(modRotinas.IsNull(rstSelecao("DT_CONTROLE").Value), "", VBLibrary.VB6Methods.Format6(rstSelecao("DT_CONTROLE").Value, "dd/mm/yyyy hh:mm", 0, 0))

                ' IN_STATUS and IN_STATUS_WORK start equal, with a null status read as 0
                ' (Nao_informada); only IN_STATUS changes afterwards.
                glfGrid.Dados.FieldByName("IN_STATUS").AsString = CStr(If(modRotinas.IsNull(rstSelecao("IN_STATUS").Value), 0, rstSelecao("IN_STATUS").Value))
                glfGrid.Dados.FieldByName("IN_STATUS_WORK").AsString = CStr(If(modRotinas.IsNull(rstSelecao("IN_STATUS").Value), 0, rstSelecao("IN_STATUS").Value))
                glfGrid.Dados.FieldByName("IN_DS_STATUS").AsString = glfControleAcesso.DescricaoSituacao(glfGrid.Dados.FieldByName("IN_STATUS").Value)
                glfGrid.Dados.FieldByName("NM_USUARIO").AsString = CStr(If(modRotinas.IsNull(rstSelecao("NM_USUARIO").Value), "", rstSelecao("NM_USUARIO").Value))

                lngTotal += 1

                ' The progress text shows the rows read over RecordCount, for example 3/120.
                modComum.InstanciaProgressoAtualiza("Controle de acesso", "Selecionando...", CStr(lngTotal) & "/" & rstSelecao.RecordCount)

                rstSelecao.MoveNext()

            Loop

            rstSelecao.Close()

            If modComum.glbInstanciaProgresso.Cancelado Then
                glfGrid.Dados.DeleteAll()
                lngTotal = 0
            Else
                ' Saving and printing are enabled only when rows were loaded and
                ' supPermiteGravacao allows it for this form; both buttons depend on the save
                ' permission.
                sbbButtonBar.Buttons("Grava").Enabled = ((glfGrid.Dados.Count > 0) And SULibrary.modSULIB.supPermiteGravacao(Me.Form))
                sbbButtonBar.Buttons("Imprime").Enabled = ((glfGrid.Dados.Count > 0) And SULibrary.modSULIB.supPermiteGravacao(Me.Form))
            End If

            glfGrid.Atualiza()

            ' Rows are counted from 1 here, so the first data row is selected and Dados is moved
            ' to match it.
            If trgGrade.Rows > 0 Then
                trgGrade.RowIndex = 1
                glfGrid.Dados.Index = trgGrade.RowIndex
            End If

            modComum.InstanciaProgressoDestroi()

            SULibrary.modSULIB.supVoltaCampo(trgGrade)

        Catch objException As Exception

            ' The progress window is also removed on error, and the error is shown as a message
            ' instead of going through supTrataErro.
            modComum.InstanciaProgressoDestroi()

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the rows currently in the grid, including unsaved status edits.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            Dim objRel As New Torravo.GP.clsRelatorioControleAcesso
            objRel.Imprime(glfGrid.Dados)
        Catch objException As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Clears the rows and the combos and disables saving and printing. The selection table name
    ''' and selection parameters are kept, so choosing a filter again reloads with the same
    ''' selection.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            glfGrid.Dados.DeleteAll()

            cboFiltroSituacao.ListIndex = -1
            cboAlterarSituacao.ListIndex = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Imprime").Enabled = False

            glfGrid.Atualiza()

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Writes changed statuses inside one transaction, then reloads from the database. A row is
    ''' written only when its IN_STATUS is above Nao_informada and differs from the filter's code.
    ''' For example, with the filter on Bloqueado (1), a row toggled to Liberado (3) is saved and a
    ''' row left at 1 is skipped.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            modComum.InstanciaProgressoCria("", 1, True, "Controle de acesso", "Gravando...")

            SULibrary.modSUSQL.supBeginTrans()

            glfGrid.Dados.MoveFirst()

            Do While (Not glfGrid.Dados.EOF) And (Not modComum.glbInstanciaProgresso.Cancelado)

                VBLibrary.VB6Methods.DoEvents6()

                If (glfGrid.Dados.FieldByName("IN_STATUS").Value > enuSituacaoBloqueio.Nao_informada) And (glfGrid.Dados.FieldByName("IN_STATUS").Value <> cboFiltroSituacao.ListIndex) Then
                    modComum.InstanciaProgressoAtualiza("Controle de acesso", "Gravando...", glfGrid.Dados.FieldByName("NR_CPF").AsString)
                    ' A failed row rolls back everything written so far in this pass and leaves
                    ' the grid as edited.
                    If Not glfControleAcesso.InsereAlteraControleAcesso(glfGrid.Dados.FieldByName("ID").AsCurrency, glfGrid.Dados.FieldByName("nrCPF").AsString, glfGrid.Dados.FieldByName("IN_STATUS").Value) Then
                        SULibrary.modSULIB.supSMsgBox("Erro na Atualização dos dados da pessoa " & glfGrid.Dados.FieldByName("nmPessoa").AsString, MsgBoxStyle.Critical)
                        SULibrary.modSUSQL.supRollback()
                        modComum.InstanciaProgressoDestroi()
                        Exit Sub
                    Else
                        ' Each saved row is logged with its formatted CPF and the new status
                        ' description.
                        SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "ALT Controle de acesso: CPF:" & glfGrid.Dados.FieldByName("NR_CPF").AsString & " Situação: " & _
                                                                glfControleAcesso.DescricaoSituacao(glfGrid.Dados.FieldByName("IN_STATUS").Value))
                    End If
                End If
                glfGrid.Dados.MoveNext()
            Loop

            modComum.InstanciaProgressoDestroi()

            ' Cancelling rolls back every row; either way, the reload below then shows the
            ' database state.
            If modComum.glbInstanciaProgresso.Cancelado Then
                SULibrary.modSUSQL.supRollback()
            Else
                SULibrary.modSUSQL.supCommitTrans()
            End If

            Call CarregaGrade()

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Routes extra button-bar events. Only "Seleciona" is handled; any other name gets an error
    ''' message built from the current Err.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_click()
                Case Else
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            End Select

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

#End Region
#Region "Seleciona"
    ''' <summary>
    ''' Opens the person selection with the contract and company options fixed (with contract on,
    ''' without contract off, CNPJ companies on) and locked, then regenerates the selection table
    ''' name. The grid reloads only if the selection saved its parameters and a filter is already
    ''' chosen; otherwise cboFiltroSituacao_Click loads it later.
    ''' </summary>
    Private Sub cmdSeleciona_click()

        Try

            glfSelecionaPessoa.inComContratoEnable = False
            glfSelecionaPessoa.inComContrato = 1
            glfSelecionaPessoa.inSemContratoEnable = False
            glfSelecionaPessoa.inSemContrato = 0
            glfSelecionaPessoa.inEmpresasCNPJEnable = False
            glfSelecionaPessoa.inEmpresasCNPJ = 1

            glfSelecionaPessoa.Seleciona()

            glfNomeTabelaSeleciona = glfSelecionaPessoa.GeraSelecao

            If (glfSelecionaPessoa.SalvouParametros) And (cboFiltroSituacao.ListIndex > -1) Then
                Call CarregaGrade()
            End If

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub
#End Region
#Region "trgGrade"
    ''' <summary>
    ''' A header click (Row 0) sets the sort field for columns 1 to 5 and reloads, dropping unsaved
    ''' edits; any other header column sets an empty sort field. A click on column 5 of a data row
    ''' cycles that row's status between its loaded value and an opposite one, using IN_STATUS_WORK.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        Dim strOrder As String

        Try

            strOrder = ""

            If Row = 0 Then

                Select Case Col
                    Case 1
                        strOrder = "NR_CPF"
                    Case 2
                        strOrder = "NMPESSOA"
                    Case 3
                        strOrder = "DT_CONTROLE"
                    Case 4
                        strOrder = "DT_ALTERACAO"
                    Case 5
                        strOrder = "IN_STATUS"
                End Select

                glfControleAcesso.CampoOrdenacao = strOrder

                Call CarregaGrade()

            Else

                If Col = 5 Then
                    glfGrid.Dados.Index = Row
                    ' Example cycles: a row loaded as 1 goes 1, 3, 1; loaded as 2 it goes 2, 3, 2;
                    ' loaded as 3 it goes 3, 1, 3; loaded as 4 or 5 it goes to 1 and back. A row
                    ' loaded as 0 goes 0, 1, 3, 1 and never returns to 0.
                    Select Case glfGrid.Dados.FieldByName("IN_STATUS").Value
                        Case enuSituacaoBloqueio.Nao_informada
                            glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Bloqueado
                        Case enuSituacaoBloqueio.Bloqueado
                            If glfGrid.Dados.FieldByName("IN_STATUS_WORK").Value = enuSituacaoBloqueio.Bloqueado Then
                                glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Liberado
                            Else
                                glfGrid.Dados.FieldByName("IN_STATUS").Value = glfGrid.Dados.FieldByName("IN_STATUS_WORK").Value
                            End If
                        Case enuSituacaoBloqueio.Bloqueado_por_reprovacao
                            glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Liberado
                        Case enuSituacaoBloqueio.Liberado
                            If glfGrid.Dados.FieldByName("IN_STATUS_WORK").Value = enuSituacaoBloqueio.Bloqueado_por_reprovacao Then
                                glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Bloqueado_por_reprovacao
                            Else
                                glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Bloqueado
                            End If
                        Case enuSituacaoBloqueio.Liperado_por_envio
                            glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Bloqueado
                        Case enuSituacaoBloqueio.Liberado_por_aprovacao
                            glfGrid.Dados.FieldByName("IN_STATUS").Value = enuSituacaoBloqueio.Bloqueado
                    End Select
                    ' The description is refreshed and only this row is repainted.
                    glfGrid.Dados.FieldByName("IN_DS_STATUS").AsString = glfControleAcesso.DescricaoSituacao(glfGrid.Dados.FieldByName("IN_STATUS").Value)
                    glfGrid.AtualizaLinha(Row)

                End If

            End If

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Paints a row in blue text on pale yellow when its status description differs from the
    ''' filter's description, which marks rows whose status was changed away from the filtered one,
    ''' such as those toggled but not yet saved.
    ''' </summary>
    Public Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        'Rotina que inicializa as cores de cada celula
        Try

            trgGrade.Refresh(Row)

            ' Dados is positioned on the row being painted before its fields are read.
            glfGrid.Dados.Index = Row

            If VB.Trim(glfGrid.Dados.FieldByName("IN_DS_STATUS").Value) <> glfControleAcesso.DescricaoSituacao(cboFiltroSituacao.ListIndex) Then

                FgColor = vbBlue
                BgColor = RGB(255, 255, 204)

            End If

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Column 4 gets a tooltip naming NM_USUARIO when that field is not blank; otherwise Value is
    ''' left as passed in.
    ''' </summary>
    Public Sub trgGrade_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgGrade.FetchToolTip

        Try

            glfGrid.Dados.Index = Row

            If Col = 4 Then

                If VB.Trim(glfGrid.Dados.FieldByName("NM_USUARIO").AsString) <> "" Then
                    Value = "Incluido/Alterado por: " & glfGrid.Dados.FieldByName("NM_USUARIO").AsString
                End If

            End If

        Catch objException As Exception

            supTrataErro(Err)

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control references used by the handlers above; they must be set before Form_Load runs.
    ''' </summary>
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents cboFiltroSituacao As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cboAlterarSituacao As SUControls.ISUComboBox
End Class
