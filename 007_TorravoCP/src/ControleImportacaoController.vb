' Drives a screen that imports another entity's balance-matrix file (XBRL or CSV) for one selected
' unidade gestora (UG), and shows per-period import status and history in two grids. The usual
' path is SelecionarUG and ValidaUnidadeGestora, then ConsultaImportacoes to fill the period grid,
' ImportarArquivo to parse the file into glfListaMovimentosCCMSCDTO, GravarImportacao to save the
' movements, and GravaStatusImportacao to record the status. ExcluiImportacao removes a period's
' imported movements and refreshes the grid. Several methods read fields at the current row of
' glfGridEncerramento.Dados, so calls that move that cursor change what later calls read. Progress
' from the importer and from saving is re-raised through this class's own events.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports VBLibrary.VB6CommonDialog
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Utils
Imports CP.ExportadorStimulsoft
Imports VisualBasic6_Support

Public Class ControleImportacaoController

    ''' <summary>
    ''' Status codes stored in idStatus and shown in the "Importado" combo as "Não" and "Sim"; every
    ''' status check here compares against IMPORTADO_SIM.
    ''' </summary>
    Private Const IMPORTADO_NAO As Short = 0
    Private Const IMPORTADO_SIM As Short = 1

    Private WithEvents glfGridEncerramento As clsGridData
    Private WithEvents glfGridHistorico As clsGridData
    Public Event Progresso1(sender As Object, e As Global.JALVIVIK.Xbrl.App.ProgressoEventArgs)
    Public Event FinalizaProgresso(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Its Progresso1 event is handled below and re-raised, so the form only listens to this
    ''' controller for both parsing and saving progress.
    ''' </summary>
    Private WithEvents glfImportador As New Global.JALVIVIK.Xbrl.App.XbrlAppService

    Private glfControleImportacaoSRV As ControleImportacaoSRV
    Private glfUGSelecionada As UnidadeGestoraDTO
    Private glfUGsSelecionadas As List(Of Short)
    Private glfListaImportacoes As New List(Of ControleImportacao)
    Private glfCodigoIBGE As String
    Private glfExercicio As Short
    ''' <summary>
    ''' Shared between ImportarArquivo, which resets and fills it, and GravarImportacao and
    ''' GravaStatusImportacao, which read its movements and MesImportado afterwards; those later
    ''' calls depend on a prior successful import.
    ''' </summary>
    Private glfListaMovimentosCCMSCDTO As ListaMovimentosCCMSCDTO

    Public WriteOnly Property CodigoIBGE As String
        Set(value As String)
            glfCodigoIBGE = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before any other member, since every other method uses the grids or the service
    ''' created here. Columns are added before MontaGrid so the grid is built with them.
    ''' </summary>
    Public Sub Inicializar(parGridImportacao As SUGrid, parGridHistorico As SUGrid, parExercicio As Short)

        ' Each call gets fresh grid-data objects, passing in whatever instance the field already
        ' holds.
        glfGridEncerramento = fugLiberaCriaGridData(glfGridEncerramento)
        glfGridHistorico = fugLiberaCriaGridData(glfGridHistorico)

        glfGridEncerramento.Grid = parGridImportacao
        glfGridHistorico.Grid = parGridHistorico

        subInsereColunas(glfGridEncerramento)
        subInsereColunas(glfGridHistorico)

        glfGridEncerramento.MontaGrid()
        glfGridHistorico.MontaGrid()

        glfControleImportacaoSRV = New ControleImportacaoSRV
        glfControleImportacaoSRV.Inicializar()
        glfExercicio = parExercicio
        glfListaMovimentosCCMSCDTO = New ListaMovimentosCCMSCDTO

    End Sub

    ''' <summary>
    ''' Tooltip fetching positions the history container on the hovered row, so the current index is
    ''' saved first and restored afterwards; without that, hovering would move the cursor other code
    ''' reads.
    ''' </summary>
    Private Sub glfGridHistorico_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridHistorico.FetchToolTip

        glfGridHistorico.Dados.SaveIndex()
        glfGridHistorico.Dados.Index = Row

        If ColumnName = "descricaoStatus" Then
            Value = glfGridHistorico.Dados.FieldByName("descricaoStatus").AsString
        End If

        glfGridHistorico.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' Overload for consolidated or grouped selection: it stores the UG code list in
    ''' glfUGsSelecionadas and shows the service's message when that list fails the filter check.
    ''' </summary>
    Public Function ValidaUnidadeGestora(parConsolidado As Boolean, parinGrupoUnidadeGestora As String) As Boolean
        Dim mensagemErro As String = String.Empty

        glfUGsSelecionadas = glfControleImportacaoSRV.ObterListaUGs(parConsolidado, parinGrupoUnidadeGestora)

        If Not glfControleImportacaoSRV.ValidaFiltroUnidadeGestora(glfUGsSelecionadas, mensagemErro) Then
            supSMsgBox(mensagemErro, vbInformation)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Single-UG overload: fails with a message when SelecionarUG has not succeeded yet or when the
    ''' service rejects the selected UG.
    ''' </summary>
    Public Function ValidaUnidadeGestora() As Boolean
        Dim mensagemErro As String = String.Empty

        If glfUGSelecionada Is Nothing Then
            supSMsgBox("Seleciona a Unidade Gestora.", vbInformation)
            Return False
        End If

        If Not glfControleImportacaoSRV.ValidaFiltroUnidadeGestora(glfUGSelecionada, mensagemErro) Then
            supSMsgBox(mensagemErro, vbInformation)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The lookup's output argument is glfUGSelecionada. ConsultaImportacoes, ImportarArquivo and
    ''' GravaStatusImportacao all return early while it is Nothing.
    ''' </summary>
    Public Function SelecionarUG(parcdUnidadeGestora As Short) As Boolean
        Dim mensagemErro As String = String.Empty
        Dim unidadeGestora As New clsUnidadeGestora

        If Not unidadeGestora.ObterUnidadeGestora(parcdUnidadeGestora, glfUGSelecionada, mensagemErro) Then
            supSMsgBox(mensagemErro, vbInformation)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Moves the period grid's cursor to the clicked row and uses that row's UG and period as the
    ''' history key. The history grid is emptied first, so it only ever shows the chosen row's
    ''' entries.
    ''' </summary>
    Public Sub ConsultaHistorico(parLinhaGrid As Integer)

        Dim listaImportacoesHistorico As New List(Of ControleImportacao)
        Dim controleImportacao As ControleImportacao

        glfGridHistorico.Dados.DeleteAll()
        glfGridEncerramento.Dados.Index = parLinhaGrid
        glfControleImportacaoSRV.ObterHistorico(glfGridEncerramento.Dados.FieldByName("cdUnidadeGestora").AsShort, glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort, listaImportacoesHistorico)

        For Each controleImportacao In listaImportacoesHistorico
            funPreencheGrid(glfGridHistorico.Dados, controleImportacao)
        Next

        glfGridHistorico.Atualiza()

    End Sub

    ''' <summary>
    ''' StatusAtualImportado also moves the cursor to parLinhaGrid, so the nrPeriodo and
    ''' cdUnidadeGestora read below and inside AtualizaStatusImportacao come from the chosen row.
    ''' </summary>
    Public Sub ExcluiImportacao(parLinhaGrid As Integer)

        If StatusAtualImportado(parLinhaGrid) Then

            Dim controladorMovimentoCorrente = New MovimentoContaCorrenteSRV
            controladorMovimentoCorrente.Inicializar(glbExercicio)

            Dim auxapofim = False
            ' Period 13 is the year-end row. Its movements are deleted as month 12 with the
            ' year-end flag set, so period 13 gives (12, True) and period 7 gives (7, False).
            If glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort = 13 Then
                auxapofim = True
            End If

            Dim auxmes As Short
            If auxapofim Then
                auxmes = 12
            Else
                auxmes = glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort
            End If

            controladorMovimentoCorrente.ExcluirMovimentacaoImportadaMSC(glfGridEncerramento.Dados.FieldByName("cdUnidadeGestora").AsShort, auxmes, auxapofim)

            Dim mensagemErro As String
            ' The status update only runs after the movement deletion returns. On success the grid
            ' is reloaded through ConsultaImportacoes, and the confirmation is shown only if that
            ' reload succeeds.
            If Not AtualizaStatusImportacao(mensagemErro) Then
                supSMsgBox(mensagemErro, vbExclamation)
                Exit Sub
            Else
                If ConsultaImportacoes() Then
                    supSMsgBox("Exclusão da importação realizada com sucesso!", vbExclamation)
                End If
            End If

        Else

            supSMsgBox("Exclusão não Permitida. Mês selecionado não possui importação!", vbExclamation)

        End If
    End Sub

    ''' <summary>
    ''' Appends one row to the given container, so the same routine fills both the period grid and
    ''' the history grid, which share one column layout.
    ''' </summary>
    Private Sub funPreencheGrid(parContainerGrid As clsContainer,
                                parControleImportacao As ControleImportacao)
        parContainerGrid.Insert()
        parContainerGrid.FieldByName("cdUnidadeGestora").AsShort = parControleImportacao.cdUnidadeGestora
        parContainerGrid.FieldByName("nrPeriodo").AsShort = parControleImportacao.nrPeriodo
        parContainerGrid.FieldByName("dataImportacao").AsDate = parControleImportacao.dataImportacao
        ' A date equal to the zero Date value means no import has happened yet. The cell is
        ' blanked instead of showing that default date.
        If parContainerGrid.FieldByName("dataImportacao").AsDate = #12:00:00 AM# Then
            parContainerGrid.FieldByName("dataImportacao").AsString = String.Empty
        End If
        parContainerGrid.FieldByName("idStatus").AsShort = parControleImportacao.idStatus
        parContainerGrid.FieldByName("descricaoStatus").AsString = parControleImportacao.descricaoStatus
        parContainerGrid.FieldByName("nmUsuario").AsString = parControleImportacao.nmUsuario
    End Sub

    ''' <summary>
    ''' Limpa empties both grids first, so the history grid is also cleared whenever the period list
    ''' reloads. The service refills glfListaImportacoes, which the status methods reload again
    ''' before writing.
    ''' </summary>
    Public Function ConsultaImportacoes() As Boolean
        Dim importacao As ControleImportacao

        Limpa()

        If glfUGSelecionada Is Nothing Then
            supSMsgBox("Seleciona a(s) Unidade(s) Gestora(s).", vbInformation)
            Return False
        End If

        glfControleImportacaoSRV.ObterImportacoes(glfUGSelecionada, glfListaImportacoes)

        For Each importacao In glfListaImportacoes
            funPreencheGrid(glfGridEncerramento.Dados, importacao)
        Next

        glfGridEncerramento.Atualiza()

        Return True

    End Function

    ''' <summary>
    ''' Called after a file is parsed. It records the period as imported inside its own transaction,
    ''' rolling back both on a false return and on an exception, which is then rethrown.
    ''' </summary>
    Public Function GravaStatusImportacao(ByRef parMensagemErro As String) As Boolean

        If glfUGSelecionada Is Nothing Then
            parMensagemErro = "Seleciona a Unidade Gestora."
            Return False
        End If

        If glfListaMovimentosCCMSCDTO.MesImportado = 0 Then
            parMensagemErro = "O mês da impotação não foi informado."
            Return False
        End If

        Dim mesAuxiliar As Short
        ' When the current row is the year-end period, 13 is written regardless of the file's
        ' month. Otherwise the month read from the file is used: a row at period 5 with
        ' MesImportado 3 writes 3.
        If glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort = 13 Then
            mesAuxiliar = 13
        Else
            mesAuxiliar = glfListaMovimentosCCMSCDTO.MesImportado
        End If

        Try
            sugBeginTrans()

            ' The list is reloaded inside the transaction so the service decides insert or update
            ' against current data.
            glfControleImportacaoSRV.ObterImportacoes(glfUGSelecionada, glfListaImportacoes)
            If Not glfControleImportacaoSRV.GravarStatusImportacao(glfUGSelecionada.cdUnidadeGestora, mesAuxiliar, IMPORTADO_SIM, String.Empty, glfListaImportacoes, parMensagemErro) Then
                sugRollback()
                Return False
            End If

            sugCommitTrans()

            Return True

        Catch ex As Exception
            sugRollback()
            Throw
        End Try

    End Function

    Public Function AtualizaStatusImportacao(ByRef parMensagemErro As String) As Boolean

        Try
            sugBeginTrans()

            glfControleImportacaoSRV.ObterImportacoes(glfUGSelecionada, glfListaImportacoes)
            ' UG and period come from the current row of the period grid, not from
            ' glfUGSelecionada, so the cursor must already sit on the intended row.
            If Not glfControleImportacaoSRV.AtualizaStatusImportacao(glfGridEncerramento.Dados.FieldByName("cdUnidadeGestora").AsShort, glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort, IMPORTADO_SIM, String.Empty, glfListaImportacoes, parMensagemErro) Then

                sugRollback()
                Return False
            End If

            sugCommitTrans()

            Return True

        Catch ex As Exception
            sugRollback()
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Validates in a fixed order: selected UG, chosen file, then file not locked. Only then does
    ''' it reset the shared DTO and parse. Any exception is passed to the exception helper and turns
    ''' into False with parMensagemErro left unchanged.
    ''' </summary>
    Public Function ImportarArquivo(ByRef parMensagemErro As String) As Boolean

        Dim nomeArquivo As String = String.Empty
        Dim criticas As New System.Text.StringBuilder

        Try

            If glfUGSelecionada Is Nothing Then
                parMensagemErro = "Seleciona a Unidade Gestora."
                Return False
            End If

            'Selecionar o arquivo a ser importado
            If Not SelecionarArquivoImportacao(nomeArquivo) Then
                parMensagemErro = "Selecione o arquivo para importação."
                Return False
            End If


            If CheckArquivoEmUso(nomeArquivo) Then
                parMensagemErro = String.Format("O Arquivo '{0}' está em uso por outro processo. Feche as aplicações para efetuar a importação.", nomeArquivo)
                Return False
            End If

            'Chama importador para preencher a lista dcom os dados a serem importados
            glfListaMovimentosCCMSCDTO.Inicializar()

            ' The importer's database connections are set on every call, right before parsing.
            glfImportador.InicializarConexaoBd(glbDatabaseMvtoODBC.Connect, glbDataBasePAODBC.Connect)
            If Not glfImportador.ImportarArquivoMSC(glfExercicio, glfCodigoIBGE, nomeArquivo, glfListaMovimentosCCMSCDTO, criticas) Then
                ' A non-empty builder counts as True here. Its critiques are exported as a report
                ' before the generic message is returned.
                If criticas.Length Then
                    subImprimeCriticasImportacao(glfUGSelecionada.cdUnidadeGestora, criticas)

                End If

                parMensagemErro = "Ocorreram críticas ao importar o arquivo."
                Return False
            End If

            If glfListaMovimentosCCMSCDTO.ListaMovimentos.Count = 0 Then
                parMensagemErro = "Não foram encontradas informações para importação."
                Return False
            End If

            ' A parse can succeed and still yield no month. Both GravarImportacao and
            ' GravaStatusImportacao need that month, so this case fails here.
            If glfListaMovimentosCCMSCDTO.MesImportado = 0 Then
                parMensagemErro = "O mês de importação não foi informado."
                Return False
            End If

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Expects ImportarArquivo to have succeeded. An empty movement list returns True without
    ''' saving anything, and a user refusal in the overwrite prompt returns False with "Operação
    ''' cancelada."
    ''' </summary>
    Public Function GravarImportacao(ByRef parMensagemErro As String) As Boolean

        Try

            If glfListaMovimentosCCMSCDTO.ListaMovimentos.Count = 0 Then
                Return True
            End If

            If Not MensagemUGJaImportada(glfListaMovimentosCCMSCDTO.MesImportado) Then
                parMensagemErro = "Operação cancelada."
                Return False
            End If

            ' Read after MensagemUGJaImportada, which may have relocated the cursor, so it
            ' reflects whatever row is current at this point.
            Dim apuracaoFim As Boolean = glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort = 13
            MostraProgresso("Gravando Movimentação", 5)
            supBeginTrans()
            If Not ImportacaoMSCTerceiroService.GravarImportacao(glfExercicio, glfUGSelecionada.cdUnidadeGestora, glbCdUsuario, glfListaMovimentosCCMSCDTO, apuracaoFim, parMensagemErro) Then
                supRollback()
                Return False
            End If

            supCommitTrans()
            FinalizarProgresso()

            Return True

        Catch ex As Exception
            ' The exception may come from before supBeginTrans, for example from the prompt.
            ' Rollback is done only when glbInTransacao says a transaction is open, and the
            ' exception is then rethrown.
            If glbInTransacao Then
                supRollback()
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Opens the file dialog in the application folder filtered to XBRL and CSV. A non-empty result
    ''' makes it return True, with the path taken from the dialog's FileName.
    ''' </summary>
    Public Function SelecionarArquivoImportacao(ByRef parNomeArquivo As String) As Boolean

        Dim diretorioInicial As String = String.Empty
        Dim common As SUCommonDialog = New SUCommonDialog()
        Dim selecionadorArquivo As New SelecionadorArquivo

        diretorioInicial = App6.Path
        Dim nomeArquivo = selecionadorArquivo.localizarArquivo("Localizar Arquivo", "*.xbrl;*.csv", "Arquivo para importação (*.XBRL;*.CSV)", diretorioInicial, 1, common)
        If nomeArquivo <> "" Then
            parNomeArquivo = common.FileName
            Return True
        End If


        Return False

    End Function

    ''' <summary>
    ''' Both grids get the same editable layout with insert and delete disabled. The period combo
    ''' lists months 1 to 12 by name plus the year-end entry keyed by the enum's underlying value,
    ''' and the status combo maps "0" and "1" to "Não" and "Sim".
    ''' </summary>
    Private Sub subInsereColunas(parGrid As clsGridData)

        parGrid.Editavel = True
        parGrid.PermiteExcluirRegistros = False
        parGrid.PermiteInserirRegistros = False

        parGrid.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.egcText, "UG")
        parGrid.AdicionaColuna("nrPeriodo", enuGridColumnType.egcCombo, "Período")
        parGrid.AdicionaColuna("idStatus", enuGridColumnType.egcCombo, "Importado")
        parGrid.AdicionaColuna("dataImportacao", enuGridColumnType.egcDateTime, "Data da Última Importação")
        parGrid.AdicionaColuna("nmUsuario", enuGridColumnType.egcText, "Importado por")
        parGrid.ColunaPorNome("idStatus").AdicionaItemCombo(IMPORTADO_NAO.ToString, "Não")
        parGrid.ColunaPorNome("idStatus").AdicionaItemCombo(IMPORTADO_SIM.ToString, "Sim")
        parGrid.ColunaPorNome("nmUsuario").Visivel = True
        parGrid.AdicionaColuna("descricaoStatus", enuGridColumnType.egcText, "Descrição")
        parGrid.ColunaPorNome("descricaoStatus").Tamanho = 20

        For mes As Short = 1 To 12
            parGrid.ColunaPorNome("nrPeriodo").AdicionaItemCombo(mes.ToString, Trim(funMesExtenso(mes)))
        Next

        parGrid.ColunaPorNome("nrPeriodo").AdicionaItemCombo(enuMesesEncerramento.apuracaoFim.GetHashCode.ToString, "Encerramento do Exercício")

        parGrid.ColunaPorNome("cdUnidadeGestora").Tamanho = 6
        parGrid.ColunaPorNome("cdUnidadeGestora").Mascara = "0000"
        parGrid.ColunaPorNome("nrPeriodo").Tamanho = 22
        parGrid.ColunaPorNome("idStatus").Tamanho = 12
        parGrid.ColunaPorNome("dataImportacao").Tamanho = 23
        parGrid.ColunaPorNome("dataImportacao").AlinhamentoConteudo = SUGridAlignment.sgaCenter
        parGrid.ColunaPorNome("dataImportacao").Mascara = "DD/MM/YYYY hh:nn"

    End Sub

    Public Sub Limpa()
        glfGridEncerramento.Dados.DeleteAll()
        glfGridEncerramento.Atualiza()
        glfGridHistorico.Dados.DeleteAll()
        glfGridHistorico.Atualiza()
    End Sub

    ''' <summary>
    ''' Moves the period grid's cursor to parLinhaGrid as a side effect. ExcluiImportacao relies on
    ''' that before reading other fields of the row.
    ''' </summary>
    Public Function StatusAtualImportado(parLinhaGrid As Integer) As Boolean
        glfGridEncerramento.Dados.Index = parLinhaGrid
        Return glfGridEncerramento.Dados.FieldByName("idStatus").AsShort = IMPORTADO_SIM
    End Function


    Protected Overridable Sub OnProgresso(parEvent As ProgressoEventArgs)
        RaiseEvent Progresso1(Me, parEvent)
    End Sub

    Protected Overridable Sub FinalizarProgresso()
        RaiseEvent FinalizaProgresso(Me, Nothing)
    End Sub

    Private Sub glfImportador_Progresso1(sender As Object, e As ProgressoEventArgs) Handles glfImportador.Progresso1
        OnProgresso(e)
    End Sub

    ''' <summary>
    ''' Wraps a message and step number in ProgressoEventArgs and raises it through the same event
    ''' used for importer progress.
    ''' </summary>
    Private Sub MostraProgresso(parMensagem As String, parEtapa As Short)
        Dim progressoEventArgs = New ProgressoEventArgs(1, parEtapa, 5, parMensagem)
        OnProgresso(progressoEventArgs)
    End Sub

    ''' <summary>
    ''' Builds a one-column report of parse critiques headed by the UG code and description and the
    ''' current time. It throws when the UG lookup fails, and that exception reaches
    ''' ImportarArquivo's handler.
    ''' </summary>
    Private Sub subImprimeCriticasImportacao(parcdUnidadeGestora As Short, parCriticas As System.Text.StringBuilder)
        '## Exporta criticas para Stimulsoft

        Dim unidadeGestora As UnidadeGestoraDTO
        Dim container As New clsContainer
        Dim exportador As New ExportaContainerStimulsoft
        Dim msgErro As String

        If Not New clsUnidadeGestora().ObterUnidadeGestora(parcdUnidadeGestora, unidadeGestora, msgErro) Then
            Throw New Exception("Não foi pissível consultar a Unidade Gestora")
        End If

        exportador.TituloRelatorio = "Críticas da importação da Matriz de Saldos Contábeis de Terceiros"
        exportador.AdicionaLinhasPrimeiraPagina(String.Format("Unidade Gestora importada: {0} - {1}", parcdUnidadeGestora.ToString("0000"), unidadeGestora.dsUnidadeGestora))
        exportador.AdicionaLinhasPrimeiraPagina("Data: " & Date.Now)
        exportador.ConfiguraColuna("Críticas", "dsCritica", enuContainerDataType.ecTextoEnter1, "", 110, SUGridAlignment.sgaLeft, True)
        container.AddField("dsCritica", enuContainerDataType.ecTextoEnter1)

        ' The text is split on the newline value, and pieces that are only a line feed are
        ' dropped, so each remaining piece becomes one report row.
        Dim criticas = parCriticas.ToString().Split(Environment.NewLine())
        Dim items = From c In criticas
                    Where c <> vbLf

        For Each critica In items
            container.Insert()
            container.FieldByName("dsCritica").AsString = critica
        Next

        exportador.ExportaContainer(container, glbUFPrefeitura, ObterInformacoesRodape())
    End Sub

    ''' <summary>
    ''' Returns False only when the user answers No. A period with no row, or one not marked
    ''' imported, passes without a prompt.
    ''' </summary>
    Public Function MensagemUGJaImportada(ByVal parMesImportado As Short) As Boolean
        Dim msgMes As String

        ' Matches the first row whose nrPeriodo equals the file's month. Periods up to 12 are
        ' named by month in the prompt and higher ones are called "Encerramento".
        If glfGridEncerramento.Dados.LocateWhere(String.Format(" nrPeriodo = {0}", parMesImportado), True) Then
            If glfGridEncerramento.Dados.FieldByName("idStatus").AsShort = IMPORTADO_SIM Then
                If glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort <= 12 Then
                    msgMes = funMesExtenso(glfGridEncerramento.Dados.FieldByName("nrPeriodo").AsShort)
                Else
                    msgMes = "Encerramento"
                End If

                Dim msg = String.Format("Existem informações importadas para esta entidade no mês de {0}. " &
                "Essas informações serão excluídas. {1}" &
                "Deseja Prosseguir?", msgMes.Trim, vbNewLine)
                If supFMsgBox(msg, vbQuestion + vbYesNo, 0) = vbNo Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

End Class
