' Lets the user relate the entity's revenue or expense natures to the natures of an outside scheme
' chosen by glfOrigemFormulario (Siope, Siops or Siconfi, the last using the Matriz de Saldos
' Contábeis). PreencheCombo fills the type and period combos, MontaGrid builds the editable
' relationship grid and the read-only grid, and subVerificaCampos retitles frames, grids and the
' filter field from the selected type and origin. The button bar handler either runs the automatic
' relationship, which asks for confirmation, opens a transaction and calls
' funGerarRelacionamentos, or imports a CSV chosen by type. Grid events format typed codes, show
' tooltips and fill a row from the lookup button, all through the shared
' glfGridRelacionamentoEntidade helper.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

#Region "Constantes"
#End Region

#Region "Variáveis Friend"


#End Region

#Region "Variáveis Gerais"

#End Region

#Region "Métodos Privados"
    ''' <summary>
    ''' Clears the filter code and the record count, then sets captions from two choices: the type
    ''' in cboTipoNatureza and the origin in glfOrigemFormulario. Siope and Siops get identical text
    ''' built with glfLabelNegocio, while Siconfi gets fixed MSC text. With an origin outside those
    ''' three, the three filter captions keep their old text, but the lower frame and grid are still
    ''' retitled.
    ''' </summary>
    Private Sub subVerificaCampos()

        'Inicializando os campos
        mskcdNaturezaNegocio.Text = ""
        lblRegistros.Caption = ""

        'Realizando a verificação do tipo de natureza
        If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.Despesa Then

            'Verificando a Origem das Naturezas de Negócio
            Select Case glfOrigemFormulario

                Case enuOrigemNatureza.Siope

                    fraFiltroNaturezaNegocio.Caption = "Naturezas da Despesa da Entidade relacionadas a partir de Natureza de Despesa do " & glfLabelNegocio
                    trgRelacionamentoEntidade.Header = "Naturezas da Despesa da Entidade x Naturezas de Despesa " & glfLabelNegocio
                    mskcdNaturezaNegocio.Caption = "Natureza da Despesa " & glfLabelNegocio & ":"

                Case enuOrigemNatureza.Siops
                    fraFiltroNaturezaNegocio.Caption = "Naturezas da Despesa da Entidade relacionadas a partir de Natureza de Despesa do " & glfLabelNegocio
                    trgRelacionamentoEntidade.Header = "Naturezas da Despesa da Entidade x Naturezas de Despesa " & glfLabelNegocio
                    mskcdNaturezaNegocio.Caption = "Natureza da Despesa " & glfLabelNegocio & ":"

                Case enuOrigemNatureza.Siconfi

                    fraFiltroNaturezaNegocio.Caption = "Naturezas de Despesa da Entidade relacionadas a partir das Naturezas de Despesa da Matriz de Saldos Contábeis"
                    trgRelacionamentoEntidade.Header = "Naturezas de Despesa da Entidade x Naturezas de Despesa MSC"
                    mskcdNaturezaNegocio.Caption = "Natureza da Despesa MSC:"

            End Select

            ' These are set after the Select, so they change for every origin, not just the three
            ' handled above.
            fraNaturezaDespesa.Caption = "Naturezas da Despesa da Entidade"
            trgRelecionamentosEfetuados.Header = "Naturezas da Despesa da Entidade"
        Else
            'Verificando a Origem das Naturezas de Negócio
            Select Case glfOrigemFormulario

                Case enuOrigemNatureza.Siope

                    fraFiltroNaturezaNegocio.Caption = "Naturezas da Receita da Entidade relacionadas a partir de Natureza de Receita do " & glfLabelNegocio
                    trgRelacionamentoEntidade.Header = "Naturezas da Receita da Entidade x Naturezas de Receita " & glfLabelNegocio
                    mskcdNaturezaNegocio.Caption = "Natureza da Receita " & glfLabelNegocio & ":"

                Case enuOrigemNatureza.Siops
                    fraFiltroNaturezaNegocio.Caption = "Naturezas da Receita da Entidade relacionadas a partir de Natureza de Receita do " & glfLabelNegocio
                    trgRelacionamentoEntidade.Header = "Naturezas da Receita da Entidade x Naturezas de Receita " & glfLabelNegocio
                    mskcdNaturezaNegocio.Caption = "Natureza da Receita " & glfLabelNegocio & ":"

                Case enuOrigemNatureza.Siconfi

                    fraFiltroNaturezaNegocio.Caption = "Naturezas de Receita da Entidade relacionadas a partir das Naturezas de Receita da Matriz de Saldos Contábeis"
                    trgRelacionamentoEntidade.Header = "Naturezas de Receita da Entidade x Naturezas de Receita MSC"
                    mskcdNaturezaNegocio.Caption = "Natureza da Receita MSC:"

            End Select

            fraNaturezaDespesa.Caption = "Naturezas da Receita da Entidade"
            trgRelecionamentosEfetuados.Header = "Naturezas da Receita da Entidade"
        End If
    End Sub

    ''' <summary>
    ''' Runs three service steps in a fixed order: close the previous year's validity, remove every
    ''' existing relationship, then relate automatically, passing True, glfNaturezaEventArgs and the
    ''' caller's replicate flag. It returns False at the first step that reports failure and hides
    ''' the progress window on every exit. It opens no transaction itself;
    ''' funRelacionamentoAutomatico wraps it in one, so a removal made in step two is rolled back if
    ''' step three fails.
    ''' </summary>
    Private Function funGerarRelacionamentos(parReplicaExercicioAnterior As Boolean) As Boolean
        Dim objProgresso As clsProgresso

        Try
            objProgresso = New clsProgresso
            objProgresso.BarraProgressoVisivel = True
            objProgresso.BotaoCancela = False
            objProgresso.TipoImagem = enuImagemProgresso.spiRelog
            objProgresso.Titulo = "Relacionando Naturezas"
            objProgresso.ValorMinimo = 0
            objProgresso.Valor = 0

            ' The progress window is shown only when the combo value is 2; for other values the
            ' later EscondeJanela calls still run.
            If fugRetornaValorCombo(cboTipoNatureza) = 2 Then
                objProgresso.MostraJanela()
            End If

            ' Reloads the services for the current type, so glfNaturezaNegocioServico works on the
            ' natures the user selected rather than on those of an earlier run.
            subCarregaServicosPorTipoNatureza(fugRetornaValorCombo(cboTipoNatureza))

            If Not glfNaturezaNegocioServico.FinalizaVigenciaExercicioAnterior() Then
                objProgresso.EscondeJanela()
                Return False
            End If

            ' Removal has to come before the automatic step so that relating starts from an empty
            ' set instead of adding to the old links.
            If Not glfNaturezaNegocioServico.RemoverTodosRelacionamentos() Then
                objProgresso.EscondeJanela()
                Return False
            End If

            'Relaiza o relacionamento de naturezas.
            If Not glfNaturezaNegocioServico.RelacionarAutomaticamenteNegocioESistema(True, glfNaturezaEventArgs, parReplicaExercicioAnterior) Then
                objProgresso.EscondeJanela()
                Return False
            End If

            objProgresso.EscondeJanela()
        Catch ex As Exception
            ' The window is hidden first, then the VB Err details are raised again, so the
            ' caller's On Error handler reports the original number and description.
            objProgresso.EscondeJanela()
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the word used in the messages, loads the services and warns when relationships
    ''' already exist. Answering No returns True, so the caller resets the form just as it does
    ''' after success. Example: Despesa is selected, links exist and the user answers Yes. The
    ''' transaction opens and funGerarRelacionamentos runs. If the removal step fails, the error
    ''' message appears, the progress bar goes to 0, the transaction rolls back and the method
    ''' returns False, so the caller exits without clearing the form.
    ''' </summary>
    Private Function funRelacionamentoAutomatico(parReplicaExercicioAnterior As Boolean) As Boolean
        Dim wpsTipoNatureza As String

        If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.Despesa Then
            wpsTipoNatureza = "despesa"
        ElseIf fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.Receita Then
            wpsTipoNatureza = "receita"
        End If

        subCarregaServicosPorTipoNatureza(fugRetornaValorCombo(cboTipoNatureza))

        If glfNaturezaSistemaServico.ExisteNaturezaRelacionada() Then
            If supFMsgBox("Existem naturezas de " & wpsTipoNatureza & _
               " relacionadas. Esses relacionamentos serão excluídos." & vbNewLine & vbNewLine & _
               "Deseja prosseguir?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                Return True
            End If
        End If

        'Verifica se existe alguma coisa relacionada e avisa o usuário, caso ele queira apagar, exclui tudo e caso ele queira manter aquilo, retorna função.
        sugBeginTrans()
        ' A commit happens only after all three steps succeed; any False rolls back the removal
        ' together with any partial relating.
        If Not funGerarRelacionamentos(parReplicaExercicioAnterior) Then
            supSMsgBox("Erro ao realizar o Relacionamento Padrão (Sugerido) das Naturezas de " & wpsTipoNatureza & ".", vbExclamation + vbOKOnly)
            ' Both branches reset the bar to 0, so it never shows a leftover value from the run.
            AtualizaBarraProgresso(0)
            sugRollback()
            Return False
        Else
            sugCommitTrans()
            supSMsgBox("O relacionamento das naturezas da " & wpsTipoNatureza & " foi atualizado com sucesso.", vbInformation + vbOKOnly)
            AtualizaBarraProgresso(0)
            Return True
        End If

    End Function

#End Region

#Region "Eventos Botão"

    ''' <summary>
    ''' Checks subVerificaIntegridade before doing anything. The two automatic buttons differ only
    ''' in the replicate-previous-year flag. Import builds the file name from the type and asks for
    ''' a folder. For Receita and a chosen folder D, the path becomes D &amp;
    ''' "\RelacionamentoNaturezaReceita.CSV". Import exits right after its message, so only the
    ''' automatic buttons reach the reset at the end.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Dim wpsPathCSV As String = ""

        ' Runtime errors, including those raised again from funGerarRelacionamentos, go to
        ' TratarErro, which shows a translated message.
        On Error GoTo TratarErro

        If Not subVerificaIntegridade() Then
            Exit Sub
        End If

        Select Case parEvento

            Case btnRelacionamentoAutomatico
                If Not funRelacionamentoAutomatico(False) Then
                    Exit Sub
                End If

            Case btnRelacionamentoAutomatico2
                If Not funRelacionamentoAutomatico(True) Then
                    Exit Sub
                End If

            Case btnImportarRelacionamento
                If fugRetornaValorCombo(cboTipoNatureza) = enuTipoNatureza.Despesa Then
                    wpsPathCSV = "RelacionamentoNaturezaDespesa.CSV"
                Else
                    wpsPathCSV = "RelacionamentoNaturezaReceita.CSV"
                End If
                frmPathDiretorio.Caption = "Informe o local do " & wpsPathCSV & "."
                ' Shown modally, so glfCaminhoDiretorio is read only after the user closes the
                ' folder dialog.
                frmPathDiretorio.Show(1, Nothing)
                wpsPathCSV = frmPathDiretorio.glfCaminhoDiretorio & "\" & wpsPathCSV
                If Not funImportaCSV(wpsPathCSV) Then
                    supSMsgBox("Houve um erro durante a leitura do arquivo de relacionamento", vbInformation + vbOKOnly)
                Else
                    supSMsgBox("Leitura do arquivo de relacionamento finalizada com sucesso", vbInformation + vbOKOnly)
                End If
                Exit Sub

        End Select

        ' Reached after either automatic button returns True, including when the user declines the
        ' confirmation: focus returns to the type combo and sbbButtonBar_Limpa is called.
        supVoltaCampo(cboTipoNatureza)
        sbbButtonBar_Limpa()

        ' Without this exit, the normal path would fall through into the error message.
        Exit Sub

TratarErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Fills the current row's business nature from a lookup. The row's system nature is found in
    ''' glfNaturezasSistemaCollection by its trimmed idNaturezaSistema. wiNidNatureza goes to
    ''' funConsultaNaturezaNegocio as the Integer default 0, unless it is preset below. On a
    ''' confirmed choice, the code, description and id are written to the row, the row is redrawn
    ''' and TAB moves focus on.
    ''' </summary>
    Sub subClickConsultacdNaturezaNegocio()
        Dim wpsCodigo_Natureza As String = ""
        Dim wpsDescricao_Natureza As String = ""
        Dim wiNidNatureza As Integer
        Dim wobjNatureza As INaturezaNegocio

        wobjNatureza = glfNaturezasSistemaCollection.Item(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value))

        ' The lookup is skipped only when all three hold: origin Siops, type other than Despesa,
        ' and system nature Tipo other than "A". For example, Siops with Receita and Tipo "A"
        ' still opens the lookup.
        If Not ((glfOrigemFormulario = enuOrigemNatureza.Siops) AndAlso _
                (fugRetornaValorCombo(cboTipoNatureza) <> enuTipoNatureza.Despesa) AndAlso _
                (wobjNatureza.Natureza.Tipo <> "A")) Then

            ' The previous business nature id is passed only for rows that are not locked and that
            ' have movement, and never for Siconfi.
            If Not glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean Then
                If glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean Then
                    If Not glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
                        wiNidNatureza = glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger
                    End If
                End If
            End If

            If funConsultaNaturezaNegocio(wpsCodigo_Natureza, wpsDescricao_Natureza, wiNidNatureza) Then
                glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = wpsCodigo_Natureza
                ' Puts the code into the active cell as well, so the cell being edited shows the
                ' same value as the data field.
                glfGridRelacionamentoEntidade.PreencheCelulaAtiva(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString)
                glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaNegocio").AsString = wpsDescricao_Natureza
                glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger = wiNidNatureza
                glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
                SendKeys("{TAB}", False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs after a cell is validated. It saves the data cursor, moves it to the edited row, and
    ''' rewrites a non-blank cdNaturezaNegocio in the form returned by ObterNaturezaFormatada. Blank
    ''' input is left as typed. It then redraws the row and restores the cursor. SaveIndex and
    ''' LoadIndex must stay paired so other code finds the cursor where it left it.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_DepoisValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridRelacionamentoEntidade.DepoisValidateCell

        glfGridRelacionamentoEntidade.Dados.SaveIndex()
        glfGridRelacionamentoEntidade.Dados.Index = Row
        Select Case ColumnName
            Case "cdNaturezaNegocio"

                If Trim(Value) <> "" Then
                    glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString = glfNaturezaNegocioServico.ObterNaturezaFormatada(Value)
                End If
        End Select
        glfGridRelacionamentoEntidade.AtualizaLinha(trgRelacionamentoEntidade.ReferenceRow)
        glfGridRelacionamentoEntidade.Dados.LoadIndex()

    End Sub

#End Region

#Region "Funções Privadas"

    ''' <summary>
    ''' Receita is inserted first, so index 0 selects Receita by default. For Siope, the period list
    ''' depends on glbExercicio: 2020 or earlier gets six bimesters, and later years get only the
    ''' first, so 2021 yields just "1º Bimestre". Other origins get a single "Anual" entry with
    ''' value 1.
    ''' </summary>
    Private Sub PreencheCombo()

        sugInsereRegistroCombo(cboTipoNatureza, "Natureza de Receita", enuTipoNatureza.Receita)
        sugInsereRegistroCombo(cboTipoNatureza, "Natureza de Despesa", enuTipoNatureza.Despesa)
        cboTipoNatureza.ListIndex = 0

        If glfOrigemFormulario = enuOrigemNatureza.Siope Then
            sugInsereRegistroCombo(cboDtBimestreReferencia, "1º Bimestre", 1)
            If glbExercicio <= 2020 Then
                sugInsereRegistroCombo(cboDtBimestreReferencia, "2º Bimestre", 2)
                sugInsereRegistroCombo(cboDtBimestreReferencia, "3º Bimestre", 3)
                sugInsereRegistroCombo(cboDtBimestreReferencia, "4º Bimestre", 4)
                sugInsereRegistroCombo(cboDtBimestreReferencia, "5º Bimestre", 5)
                sugInsereRegistroCombo(cboDtBimestreReferencia, "6º Bimestre", 6)
            End If
        Else
            sugInsereRegistroCombo(cboDtBimestreReferencia, "Anual", 1)
        End If
        cboDtBimestreReferencia.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Recreates the main grid helper with fugLiberaCriaGridData and then defines its columns. The
    ''' three business-nature columns use origin-specific titles. The hidden columns carry the ids
    ''' and flags that the lookup, validation and tooltip handlers read by name. The Tipo column is
    ''' visible only for Siconfi. The second grid is a fixed three-column read-only list.
    ''' </summary>
    Private Sub MontaGrid()

        glfGridRelacionamentoEntidade = fugLiberaCriaGridData(glfGridRelacionamentoEntidade)
        With glfGridRelacionamentoEntidade
            .Grid = trgRelacionamentoEntidade
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            ' Grid editing is allowed only when option 3 of optRelacionamento is off and
            ' glbFormaContabilizacao is not Siafi.
            .Editavel = Not optRelacionamento.Item(3).Value And glbFormaContabilizacao <> enuTipoBaseDados.Siafi

            .AdicionaColuna("idRelacionamentoBaseOrigem", enuGridColumnType.Numero, "Padrão")
            .AdicionaColuna("cdNatureza", enuGridColumnType.Texto, "Natureza")
            .AdicionaColuna("dsConta", enuGridColumnType.Texto, "Descrição")
            .AdicionaColuna("idNaturezaSistema", enuGridColumnType.Numero, "Natureza Sistema ID")
            .AdicionaColuna("tipo", enuGridColumnType.Texto, "Tipo")
            .AdicionaColuna("cdNaturezaNegocioPadrao", enuGridColumnType.Texto, "Natureza Padrão")
            Select Case glfOrigemFormulario
                Case enuOrigemNatureza.Siope
                    .AdicionaColuna("cdNaturezaNegocio", enuGridColumnType.Texto, "Natureza " & glfLabelNegocio)
                    .AdicionaColuna("dsNaturezaNegocio", enuGridColumnType.Texto, "Descrição")
                    .AdicionaColuna("idNaturezaNegocio", enuGridColumnType.Numero, "Natureza " & glfLabelNegocio & " ID")
                Case enuOrigemNatureza.Siops
                    .AdicionaColuna("cdNaturezaNegocio", enuGridColumnType.Texto, "Natureza " & glfLabelNegocio)
                    .AdicionaColuna("dsNaturezaNegocio", enuGridColumnType.Texto, "Descrição")
                    .AdicionaColuna("idNaturezaNegocio", enuGridColumnType.Numero, "Natureza " & glfLabelNegocio & " ID")
                Case enuOrigemNatureza.Siconfi
                    .AdicionaColuna("cdNaturezaNegocio", enuGridColumnType.Texto, "Natureza MSC")
                    .AdicionaColuna("dsNaturezaNegocio", enuGridColumnType.Texto, "Descrição")
                    .AdicionaColuna("idNaturezaNegocio", enuGridColumnType.Numero, "Natureza MSC ID")
            End Select

            .AdicionaColuna("idOrigem", enuGridColumnType.Numero, "Origem Natureza")
            .AdicionaColuna("PossuiMovimento", enuGridColumnType.Booleano, "NaturezaSistemaTemMovimento")
            .AdicionaColuna("BloquearAlteracao", enuGridColumnType.Booleano, "NaturezaSistemaTemMovimento")
            .AdicionaColuna("idNaturezaNegocioAnterior", enuGridColumnType.Numero, "NaturezaNegocioAnterior")

            .ColunaPorNome("idRelacionamentoBaseOrigem").Tamanho = 7
            .ColunaPorNome("idRelacionamentoBaseOrigem").Editavel = False
            .ColunaPorNome("idRelacionamentoBaseOrigem").AlinhamentoTitulo = SUControls.SUGridAlignment.Centro
            .ColunaPorNome("idRelacionamentoBaseOrigem").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro

            .ColunaPorNome("cdNatureza").Tamanho = 25
            .ColunaPorNome("cdNatureza").AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .ColunaPorNome("dsConta").Tamanho = 45

            .ColunaPorNome("cdNaturezaNegocio").Tamanho = 20
            .ColunaPorNome("dsNaturezaNegocio").Tamanho = 45

            .ColunaPorNome("cdNaturezaNegocio").ExibirBotaoConsulta = True
            .ColunaPorNome("cdNaturezaNegocio").AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .ColunaPorNome("cdNaturezaNegocio").Editavel = True
            .ColunaPorNome("cdNaturezaNegocio").Largura = 20
            ' Registers this form as the target of the lookup button shown on the
            ' cdNaturezaNegocio column.
            .ColunaPorNome("cdNaturezaNegocio").subClickButton = Me
            .ColunaPorNome("cdNaturezaNegocio").Obrigatorio = False
            .ColunaPorNome("cdNaturezaNegocio").SaiVazio = False

            .ColunaPorNome("idNaturezaSistema").Visivel = False
            .ColunaPorNome("idNaturezaNegocio").Visivel = False
            .ColunaPorNome("PossuiMovimento").Visivel = False
            .ColunaPorNome("BloquearAlteracao").Visivel = False
            .ColunaPorNome("idNaturezaNegocioAnterior").Visivel = False
            .ColunaPorNome("idOrigem").Visivel = False

            .ColunaPorNome("cdNaturezaNegocioPadrao").AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .ColunaPorNome("cdNaturezaNegocioPadrao").Visivel = False
            .ColunaPorNome("tipo").Visivel = (glfOrigemFormulario = enuOrigemNatureza.Siconfi)

        End With

        glfGridRelacionamentoEntidade.MontaGrid()
        glfGridRelacionamentoEntidade.Atualiza()

        ' The first column shows pictures instead of text: idRelacionamentoBaseOrigem values "0",
        ' "1" and "2" map to ImageList images 1, 2 and 3.
        trgRelacionamentoEntidade.VListColumn = glfGridRelacionamentoEntidade.IndiceColuna("idRelacionamentoBaseOrigem")
        trgRelacionamentoEntidade.VListStyle = 16
        trgRelacionamentoEntidade.VListDefault = 1
        trgRelacionamentoEntidade.VListData(1) = "0"
        trgRelacionamentoEntidade.VListPicture(1) = ImageList.ListImages.Item(1).Picture
        trgRelacionamentoEntidade.VListData(2) = "1"
        trgRelacionamentoEntidade.VListPicture(2) = ImageList.ListImages.Item(2).Picture
        trgRelacionamentoEntidade.VListData(3) = "2"
        trgRelacionamentoEntidade.VListPicture(3) = ImageList.ListImages.Item(3).Picture
        trgRelacionamentoEntidade.Refresh(0)

        ' Unlike the main grid, this helper is not recreated here before its columns are added.
        With glfGridRelecionamentosEfetuados
            .Grid = trgRelecionamentosEfetuados
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = False

            .AdicionaColuna("cdNatureza", enuGridColumnType.Texto, "Natureza")
            .AdicionaColuna("dsConta", enuGridColumnType.Texto, "Descrição")
            .AdicionaColuna("idOrigem", enuGridColumnType.Numero, "Origem Natureza")

            .ColunaPorNome("cdNatureza").Tamanho = 25
            .ColunaPorNome("cdNatureza").AlinhamentoConteudo = SUControls.SUGridAlignment.Esquerda
            .ColunaPorNome("dsConta").Tamanho = 50

            .ColunaPorNome("idOrigem").Visivel = False
        End With
        glfGridRelecionamentosEfetuados.MontaGrid()
        glfGridRelecionamentosEfetuados.Atualiza()

    End Sub

    ''' <summary>
    ''' Hovering over the description column shows the full dsConta text. Hovering over the business
    ''' code column shows the default code kept in the hidden cdNaturezaNegocioPadrao field. The
    ''' cursor is saved and restored around the read, as in the validate handler.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridRelacionamentoEntidade.FetchToolTip

        glfGridRelacionamentoEntidade.Dados.SaveIndex()
        glfGridRelacionamentoEntidade.Dados.Index = Row
        If ColumnName = "dsConta" Then
            Value = glfGridRelacionamentoEntidade.Dados.FieldByName("dsConta").AsString
        ElseIf glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio") = Col Then
            Value = "Relacionamento Padrão: " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocioPadrao").AsString
        End If
        glfGridRelacionamentoEntidade.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Resets the range to 0–100 on every call, so the argument is a percentage; the callers here
    ''' pass 0 to clear the bar.
    ''' </summary>
    Private Sub AtualizaBarraProgresso(parPercentagemProgresso As Integer)
        ProgressBar.Max = 100
        ProgressBar.Min = 0
        ProgressBar.Value = parPercentagemProgresso
    End Sub

#End Region

#Region "Eventos Form"

    ''' <summary>
    ''' Leaving the control while tab index 1 is active sends focus back to the business nature
    ''' filter field.
    ''' </summary>
    Private Sub TabPrincipal_Leave() Handles TabPrincipal.Leave
        If TabPrincipal.Tab = 1 Then
            supVoltaCampo(mskcdNaturezaNegocio)
        End If
    End Sub

    ''' <summary>
    ''' "#LIMPAR#" acts as a one-shot flag: the Tag is emptied before the form is cleared, so later
    ''' repaints do not clear it again, and KeyPreview is turned on at the same point.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form and then drops the references to the validity object and both grid helpers;
    ''' MontaGrid builds a new main helper the next time it runs.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As System.Int16) Handles Me.Unload

        Me.Hide()

        glfNaturezaVigencia = Nothing
        glfGridRelacionamentoEntidade = Nothing
        glfGridRelecionamentosEfetuados = Nothing

    End Sub

#End Region

End Class
