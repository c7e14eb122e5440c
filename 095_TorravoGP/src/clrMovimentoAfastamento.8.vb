' Builds and checks the leave-of-absence records shown in the movement grid for one selected
' employee contract, and prints a statement for one of them. Records live in the
' historicoAfastamentos list; historicoAfastamentosOriginais holds matching copies, and each pair
' is linked by a Guid UId that NovoAfastamento assigns. Grid changes go through the TCE trigger
' factory as containers with named fields, and the grid is redrawn with Refresh(0) after the list
' changes. Validation methods read DAOs and the form state (the selected employee, the calculation
' period, chkAfastVencidos). Some of them ask the user with a message box before changing the
' record, so they have to run on the UI thread.
Imports System.Linq.Expressions
Imports GP
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary


Partial Public Class clrMovimentoAfastamento
    Inherits SULibrary.SUControlador

#Region "Variaveis"


#End Region

#Region "Métodos"

    ''' <summary>
    ''' Prints a one-page statement for afastamentoImpressao using the shared report routines: it
    ''' starts the report, writes the header lines, wraps the free text and then writes a signature
    ''' block.
    ''' </summary>
    Private Sub Imprime()

        ' Try/Finally, so every Exit Sub below still restores the mouse pointer and returns focus
        ' to the matricula field.
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Checked after the hourglass is set, because the Finally block resets it on this
            ' early exit too.
            If Me.afastamentoImpressao Is Nothing Then
                supSMsgBox("Nenhum registro selecionado!", vbExclamation)
                Exit Sub
            End If

            ' If the report cannot start, or the user cancels it on the next line, nothing is
            ' printed and only the Finally block runs.
            If Not supInicializaRelatorio(66, "<@" & glbNomeEmpresa & "@><@" & glbDtRef & "@>", Nothing) Then
                Exit Sub
            End If

            If glbRelatorioCancelado Then Exit Sub

            Dim picLinha As String = ""

            supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")
            picLinha = String.Format("Nome   : {0}   Matr. : {1}/{2}", Me.afastamentoImpressao.Nmfuncionario, Format6(Me.afastamentoImpressao.CdMatricula, "@@@@@@-@", 0, 0), Me.afastamentoImpressao.SqContrato) : supImprimeLinha(picLinha, "")
            ' An open-ended leave, whose end date is not valid, prints an empty end date after the
            ' dash.
            picLinha = String.Format("Período: {0} - {1}", Me.afastamentoImpressao.DtInicioAfastamento.DiaMesEAno, If(Me.afastamentoImpressao.DtFimAfastamento.IsValid, Me.afastamentoImpressao.DtFimAfastamento.DiaMesEAno, String.Empty)) : supImprimeLinha(picLinha, "")
            picLinha = String.Format("Motivo : {0}-{1}", Format6(Me.afastamentoImpressao.CdMotivoAfastamento, "000", 0, 0), Me.afastamentoImpressao.DsAfastamento) : supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")

            ' The observation text is word-wrapped to 80 columns and the result is stored in the
            ' global glbParametro, not written with supImprimeLinha.
            glbParametro = supWordWrapString(txtdsTexto.Text, 80, 1, True)
            picLinha = "" : supImprimeLinha(picLinha, "")
            picLinha = "" : supImprimeLinha(picLinha, "")

            ' The signature rule is as long as the employee name and is indented 25 spaces, so the
            ' name on the next line sits under it. For example, a 9-character name gives 9
            ' underscores.
            picLinha = String.Format("{0}{1}", Space(25), New String("_"c, Me.afastamentoImpressao.Nmfuncionario.Length)) : supImprimeLinha(picLinha, "")
            picLinha = String.Format("{0}{1}", Space(25), Me.afastamentoImpressao.Nmfuncionario) : supImprimeLinha(picLinha, "")

            supFinalizaRelatorio(Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If txtCdMatricula.Enabled Then
                supVoltaCampo(txtCdMatricula)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds an empty record, makes it the selected one and sends an "InserirLinha" event to the TCE
    ''' trigger. The grid row count, already updated by NovoAfastamento, is passed as the row index.
    ''' </summary>
    Private Sub IncluirNovaLinha()

        Me.historicoAfastamentoSelecionado = NovoAfastamento()
        Dim containerTce As clsContainer = MontarContainerDtPrevisaoRetornoTce(Me.historicoAfastamentoSelecionado, Me.trgMovimento.Rows)
        containerTce.Fields("Evento").AsString = "InserirLinha"
        Me.locFactoryTriggerTCE.Evento(containerTce)
        Me.trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Creates the single-row observations container. LimparForm later writes to its fields by
    ''' name, so this has to run before the first reset.
    ''' </summary>
    Private Sub InicializarContainerObservacoes()

        Me.containerObservacoes = New clsContainer
        Me.containerObservacoes.AddField("tipoObservacao", enuContainerDataType.dtString)
        Me.containerObservacoes.AddField("cdAfastamento", enuContainerDataType.dtInteger)
        Me.containerObservacoes.AddField("dsAfastamento", enuContainerDataType.dtString)
        Me.containerObservacoes.AddField("dsObservacoes", enuContainerDataType.dtString)
        Me.containerObservacoes.AddField("cdMatricula", enuContainerDataType.dtInteger)
        Me.containerObservacoes.AddField("sqContrato", enuContainerDataType.dtInteger)
        Me.containerObservacoes.AddField("rowField", enuContainerDataType.dtInteger)
        Me.containerObservacoes.AddField("dtInicioAfastamento", enuContainerDataType.dtDate)
        ' Insert adds the row that the field writes elsewhere go into. Without it, FieldByName has
        ' no current row to set.
        Me.containerObservacoes.Insert()

    End Sub

    ''' <summary>
    ''' Fills the ByRef values used by the benefit-limit checks from the selected record and its
    ''' motive. The reincidence counter restarts at zero on every call.
    ''' </summary>
    Private Sub InicializarVariaveisAfastamentoO3P3(ByRef nrDiasAteIntervalo1 As Integer, ByRef nrDiasReincidenciaAfast As Integer, ByRef diasReinicidentes As Integer, ByRef cdCID As Object, ByRef dtRetornoAfastamento As Date)

        diasReinicidentes = 0
        nrDiasAteIntervalo1 = motivoAfastamentoIntervaloDao.ObterNrDiasAteIntervalo1(Me.historicoAfastamentoSelecionado.CdMotivoAfastamento)
        nrDiasReincidenciaAfast = motivoAfastamentoDao.ObterNrDiasReincidenciaAfastamento(Me.historicoAfastamentoSelecionado.CdMotivoAfastamento)
        ' A blank CID is passed on as "0".
        cdCID = If(String.IsNullOrWhiteSpace(Me.historicoAfastamentoSelecionado.CdCID), "0", Me.historicoAfastamentoSelecionado.CdCID)
        ' With no valid end date, the last day of the glbDtRef month is used as the return date.
        dtRetornoAfastamento = If(Not Me.historicoAfastamentoSelecionado.DtFimAfastamento.IsValid, CDate(glbDtRef).UltimoDiaDoMes(), Me.historicoAfastamentoSelecionado.DtFimAfastamento)

    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: it clears the record lists, the selection, the print
    ''' target, the grid, the buttons and the observations container, then resets the TCE trigger.
    ''' Any exception is handled by supTrataErro, so the rest of the reset is skipped.
    ''' </summary>
    Private Sub LimparForm()

        Try
            DoEvents6()
            CarregarInformacoesEmpresa()
            ' A new sort state means the next header click sorts ascending again.
            Me.ordenacaoGridAfastamentos = New OrdenacaoGrid()
            Me.historicoAfastamentoSelecionado = Nothing
            Me.funcionarioSelecionado = Nothing
            Me.periodoApuracaoAfastamentos = Nothing
            Me.historicoAfastamentos.Clear()
            Me.historicoAfastamentosOriginais.Clear()
            Me.progrFeriasFuncionario = New ProgramacaoFeriasFuncionario
            Me.afastamentoImpressao = Nothing

            ' If both employee fields are editable, they are cleared and focus goes to the name.
            ' Otherwise the fields are re-enabled, focus goes to the matricula and the employee
            ' selector refreshes its state.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                Me.txtNmFuncionario.Clear()
                Me.txtCdMatricula.Clear()
                Me.mskSqContrato.Clear()
                Me.txtNmFuncionario.Enabled = True
                supVoltaCampo(Me.txtNmFuncionario)
            Else
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                Me.CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(Me.txtCdMatricula)
                SelecaoFuncionario.AtualizarSituacao()
            End If

            Me.frmImprime.Visible = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.trgMovimento.Rows = 0
            Me.trgMovimento.Refresh(0)
            Me.chkAfastVencidos.Enabled = True
            glbCdAtivo = 0
            Me.calculoFechado = False
            ' Only the key fields are zeroed. The type and description fields keep their previous
            ' values.
            Me.containerObservacoes.FieldByName("cdAfastamento").AsInteger = 0
            Me.containerObservacoes.FieldByName("cdMatricula").AsInteger = 0
            Me.containerObservacoes.FieldByName("sqContrato").AsInteger = 0
            Me.containerObservacoes.FieldByName("dtInicioAfastamento").AsDate = Nothing
            Me.locFactoryTriggerTCE.LimparForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the container the TCE trigger uses for a grid row. Each date is written only when
    ''' valid, so an invalid date leaves its field unset instead of holding an empty date. The
    ''' column is always 21.
    ''' </summary>
    Private Function MontarContainerDtPrevisaoRetornoTce(ByVal historicoAfastamento As HistoricoMovimentoAfastamentoViewModel, ByVal indice As Integer) As clsContainer

        Dim container As New clsContainer
        ' A row is inserted before any field is set.
        container.Insert()

        If (historicoAfastamento.DataPrevisaoRetorno.IsValid) Then
            container.Fields("dataPrevisaoRetorno").AsDate = historicoAfastamento.DataPrevisaoRetorno
        End If

        If (historicoAfastamento.DtInicioAfastamento.IsValid) Then
            container.Fields("dataInicioAfastamento").AsDate = historicoAfastamento.DtInicioAfastamento
        End If

        If (historicoAfastamento.DtFimAfastamento.IsValid) Then
            container.Fields("dataFimAfastamento").AsDate = historicoAfastamento.DtFimAfastamento
        End If

        container.Fields("InAfastPreliminar").AsInteger = historicoAfastamento.InAfastPreliminar

        If (historicoAfastamento.DtAfastPreliminar.IsValid) Then
            container.Fields("DtAfastPreliminar").AsDate = historicoAfastamento.DtAfastPreliminar
        End If

        container.Fields("matricula").AsString = SelecaoFuncionario.Matricula
        container.Fields("contrato").AsString = SelecaoFuncionario.Contrato
        container.Fields("linha").AsInteger = indice
        container.Fields("coluna").AsInteger = 21

        Return container

    End Function

    ''' <summary>
    ''' Builds the key container (matricula, contrato, start date as already-formatted text) that
    ''' identifies a record to be deleted.
    ''' </summary>
    Private Function MontarContainerExclusaoTce(ByVal cdMatricula As String, ByVal Sqcontrato As String, ByVal dataFormatada As String) As clsContainer

        Dim container As New clsContainer
        container.Insert()

        container.Fields("CdMatricula").AsString = cdMatricula
        container.Fields("SqContrato").AsString = Sqcontrato
        container.Fields("DtInicioAfastamento").AsString = dataFormatada

        Return container

    End Function

    ''' <summary>
    ''' Creates a blank record for the selected employee contract, appends it to
    ''' historicoAfastamentos and resizes the grid to the count of records not marked deleted.
    ''' </summary>
    Private Function NovoAfastamento() As HistoricoMovimentoAfastamentoViewModel

        Dim historicoAfastamento As New HistoricoMovimentoAfastamentoViewModel

        ' The new Guid lets lookups by UId tell this record apart from others with the same key
        ' values.
        historicoAfastamento.UId = System.Guid.NewGuid
        historicoAfastamento.CdMatricula = SelecaoFuncionario.Matricula
        historicoAfastamento.SqContrato = SelecaoFuncionario.Contrato
        historicoAfastamento.DtGravacao = Now.Date

        Dim afastamento = historicoAfastamento
        Me.historicoAfastamentos.Add(afastamento)

        Me.trgMovimento.Rows = Me.historicoAfastamentos.CountNotDeleted()

        Return afastamento

    End Function

    ''' <summary>
    ''' Returns the first other active record in the list with the same motive, matricula and
    ''' contrato that is not itself a vacation interruption, or Nothing if there is none. Comparing
    ''' UIds keeps the record passed in from matching itself.
    ''' </summary>
    Private Function ObterAfastamentoDeFerias(ByVal historicoAfastamento As HistoricoMovimentoAfastamentoViewModel) As HistoricoMovimentoAfastamentoViewModel

        Return historicoAfastamentos.Where(
            Function(h) h.CdMotivoAfastamento = historicoAfastamento.CdMotivoAfastamento AndAlso
                        h.CdMatricula = historicoAfastamento.CdMatricula AndAlso
                        h.SqContrato = historicoAfastamento.SqContrato AndAlso
                        Not h.InterrupcaoDeFerias AndAlso
                        h.UId <> historicoAfastamento.UId AndAlso
                        Not h.Excluido).FirstOrDefault

    End Function

    ''' <summary>
    ''' Maps an internal leave motive to the eSocial motive code in two lookups. It returns 0 when
    ''' the motive has no eSocial id, or when that id finds no eSocial record.
    ''' </summary>
    Private Function ObterCodigoMotivoAfastamentoeSocial(ByVal motivoAfastamento As Integer) As Integer

        Dim idMotivoAfastamentoESocial As Integer = motivoAfastamentoDao.ObterIdMotivoAfastamentoESocial(motivoAfastamento)

        If (idMotivoAfastamentoESocial = 0) Then
            Return 0
        End If

        Dim motivoAfastamentoESocial = eSocialMotivoAfastamentoDao.Obter(idMotivoAfastamentoESocial)

        If (motivoAfastamentoESocial IsNot Nothing) Then
            Return motivoAfastamentoESocial.CD_MOTIVO_AFASTAMENTO
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Uses First, so it throws InvalidOperationException if no original copy has this UId. Callers
    ''' must pass the UId of a record that is loaded from the originals.
    ''' </summary>
    Private Function ObterHistoricoAfastamentoOriginal(uId As Guid) As HistoricoMovimentoAfastamentoViewModel

        Return historicoAfastamentosOriginais.Where(Function(h) h.UId = uId).First

    End Function

    ''' <summary>
    ''' Sorts the grid list by the clicked column. Clicking the same column again flips the order;
    ''' clicking a new column starts ascending. For example, clicking column 3 twice sorts by start
    ''' date ascending and then descending.
    ''' </summary>
    Private Sub OrdenarRegistros(col As Integer)

        If historicoAfastamentos.Count = 0 Then
            Exit Sub
        End If

        Dim afastamentoForaGrid As Boolean = False

        ' A trailing record with motive 0 is treated as the blank entry line. It is removed before
        ' sorting and recreated afterwards, so it stays at the bottom.
        Dim historicoAfastamento As HistoricoMovimentoAfastamentoViewModel = historicoAfastamentos.Last

        If (historicoAfastamento.CdMotivoAfastamento = 0) Then
            Me.ExcluirRegistroHistoricoAfastamento(historicoAfastamento)
            afastamentoForaGrid = True
        End If

        Dim propertyName As String

        ' Only columns 1, 2, 3, 5, 11 and 12 are sortable. Column 4 and any other column return
        ' without sorting.
        Select Case col

            Case 4
                Exit Sub

            Case 1
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.CdMotivoAfastamento)

            Case 2
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.DescricaoMotivoAfastamento)

            Case 3
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.DtInicioAfastamento)

            Case 5
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.DtFimAfastamento)

            Case 11
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.CdEspecieBeneficioINSS)

            Case 12
                propertyName = GetPropertyName(Of HistoricoMovimentoAfastamentoViewModel)(Function(p) p.DsEspecieBeneficioINSS)

            Case Else
                Return

        End Select

        If ordenacaoGridAfastamentos.IdxColuna = col Then

            If ordenacaoGridAfastamentos.Ordem = Enums.Ordenacao.Ascendente Then
                ordenacaoGridAfastamentos.Ordem = Enums.Ordenacao.Descendente
            Else
                ordenacaoGridAfastamentos.Ordem = Enums.Ordenacao.Ascendente
            End If

        Else
            ordenacaoGridAfastamentos.IdxColuna = col
            ordenacaoGridAfastamentos.Ordem = Enums.Ordenacao.Ascendente
        End If

        ' The list is replaced by a new sorted list, not reordered in place.
        Me.historicoAfastamentos = historicoAfastamentos.OrderByPropertyName(propertyName, If(ordenacaoGridAfastamentos.Ordem = Enums.Ordenacao.Ascendente, ListOrderByDirection.Asc, ListOrderByDirection.Desc)).ToList

        If (afastamentoForaGrid) Then
            Me.IncluirNovaLinha()
        End If

        Me.trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads a 10-character date at offset 38 of the stored observation text. The length check of
    ''' 48 (38 + 10) keeps Substring in range. If that date parses, it becomes the concession start,
    ''' and the interruption date must fall between it and the current concession end. Short or
    ''' unparsable text returns True.
    ''' </summary>
    Private Function ValidarDataConcessaoFerias(ByVal dataInicioAfastamento As Date, ByVal dataInterrupcao As Date) As Boolean

        Dim textoObservacao As String = historicoAfastamentosDao.ObterObservacao(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, dataInicioAfastamento)
        If (textoObservacao.Length >= 48) Then
            Dim strData As String = textoObservacao.Substring(38, 10)
            Dim periodoConcessao As Date
            Date.TryParse(strData, periodoConcessao)
            If (periodoConcessao.IsValid) Then
                progrFeriasFuncionario.DataInicioConcessao = periodoConcessao
                Return (dataInterrupcao >= periodoConcessao And dataInterrupcao <= progrFeriasFuncionario.DataFimConcessao)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Looks up the schedule at glbDtRef and falls back to a lookup at 1900-01-01. It returns False
    ''' only when a schedule is found whose start day is 0; a schedule that is not found at all
    ''' passes.
    ''' </summary>
    Private Function ValidarDiaInicioPontoEscalaDeTrabalho(ByVal cdEscalaTrabalho As Integer) As Boolean

        Dim escala = escalaDao.Obter(cdEscalaTrabalho, glbDtRef, "NrDiaInicioPonto")
        If (escala Is Nothing) Then
            escala = escalaDao.Obter(cdEscalaTrabalho, New Date(1900, 1, 1), "NrDiaInicioPonto")
        End If

        If (escala IsNot Nothing AndAlso escala.NrDiaInicioPonto = 0) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns False when deletion is not allowed. excluirFichaFinanceira is set to True when any
    ''' active record overlaps the calculation period, and it can stay True even if a later check
    ''' blocks the deletion.
    ''' </summary>
    Private Function ValidarExclusao(ByRef excluirFichaFinanceira As Boolean) As Boolean

        ' A single record with 0 in grid column 1 is only the blank entry line, so there is
        ' nothing to delete.
        If historicoAfastamentos.Count = 1 And Val(Me.trgMovimento.ColumnText(1)) = 0 Then
            Return False
        End If

        ' Any vacation interruption that starts before the reference month blocks deletion.
        Dim feriasDtInicioAfastMenor = historicoAfastamentos.Exists(
            Function(ha)
                Return (ha.InterrupcaoDeFerias AndAlso ha.DtInicioAfastamento < CType(glbDtRef, Date))
            End Function)

        If (feriasDtInicioAfastMenor) Then
            supSMsgBox("Movimento de Férias Interrompidas com a Data de Início no mês anterior, exclusão não Permitida.", vbExclamation)
            Return False
        End If

        For Each afastamento In historicoAfastamentos.Where(Function(a) a.CdMotivoAfastamento > 0)

            ' Only a record that overlaps the calculation period triggers the closed-calculation
            ' check.
            If (PeriodoApuracao(afastamento.DtInicioAfastamento, afastamento.DtFimAfastamento, periodoApuracaoAfastamentos.DataInicio, periodoApuracaoAfastamentos.DataFim)) Then
                excluirFichaFinanceira = True

                If VerificaCalculoFechado(True, 9) Then
                    Return False
                End If
            End If

            If (afastamento.Cedido) Then
                supSMsgBox("Não pode ser excluído, verifique movimento cedência.", vbExclamation)
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns False silently when no matricula is entered. When the matricula/contrato pair does
    ''' not exist, it shows a message, sets GlbDarExitSub to "S", clears the matricula and puts
    ''' focus back on it.
    ''' </summary>
    Private Function ValidarFuncionarioSelecionado() As Boolean

        If (String.IsNullOrWhiteSpace(SelecaoFuncionario.Matricula)) Then
            Return False
        End If

        If Not funcionarioDao.Existe(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato) Then
            supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
            GlbDarExitSub = "S"

            Me.txtCdMatricula.Clear()
            supVoltaCampo(Me.txtCdMatricula)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Decides whether the selected leave becomes an INSS benefit by comparing its day count plus
    ''' the days of same-motive records against the motive's two limits. Some cases apply the
    ''' benefit directly and others ask the user first. exibirMensagem and condicaoMensagem record
    ''' whether the question was asked and what the user answered.
    ''' </summary>
    Private Sub ValidarGerouBeneficio()

        Dim nrDiasAteIntervalo1 As Integer = motivoAfastamentoIntervaloDao.ObterNrDiasAteIntervalo1(Me.historicoAfastamentoSelecionado.CdMotivoAfastamento)
        Dim nrDiasReincidenciaAfast As Integer = motivoAfastamentoDao.ObterNrDiasReincidenciaAfastamento(Me.historicoAfastamentoSelecionado.CdMotivoAfastamento)
        Dim diasReinicidentes As Integer = 0
        Dim diasAfastamento As Integer = VerificarAfastamentoO3P3(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, Me.historicoAfastamentoSelecionado.CdMotivoAfastamento, Me.historicoAfastamentoSelecionado.DtInicioAfastamento, Me.historicoAfastamentoSelecionado.DtFimAfastamento, If(String.IsNullOrWhiteSpace(Me.historicoAfastamentoSelecionado.CdCID), "0", Me.historicoAfastamentoSelecionado.CdCID.ToUpper), True)

        ' Every record in the list that is not deleted and has the same motive adds its day span
        ' to diasReinicidentes.
        Me.historicoAfastamentos.NotDeletedObjects.ForEach(
            Sub(a)
                If a.CdMotivoAfastamento = Me.historicoAfastamentoSelecionado.CdMotivoAfastamento Then
                    diasReinicidentes += CInt(DiferencaDias(a.DtInicioAfastamento, a.DtFimAfastamento))
                End If
            End Sub)

        ' When expired leaves are not being shown, the combined total is tested first. If none of
        ' these three cases matches, control falls through to the reincidence-only tests below.
        If Not chkAfastVencidos.Checked Then

            ' Example with limits 15 and 60: 10 leave days plus 10 same-motive days gives 20,
            ' which is over 15 and within 60, so the user is asked.
            If (diasAfastamento + diasReinicidentes > nrDiasAteIntervalo1 AndAlso diasAfastamento + diasReinicidentes <= nrDiasReincidenciaAfast) Then
                If (supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes) Then
                    exibirMensagem = True
                    condicaoMensagem = True
                    Me.AjustarGerouBeneficio()
                Else
                    exibirMensagem = True
                    condicaoMensagem = False
                End If
                Exit Sub

            ElseIf (diasAfastamento + diasReinicidentes > nrDiasReincidenciaAfast) AndAlso (diasAfastamento > nrDiasAteIntervalo1) Then
                Me.AjustarGerouBeneficio()
                Exit Sub
            ElseIf (diasAfastamento < nrDiasAteIntervalo1) AndAlso (diasReinicidentes >= nrDiasReincidenciaAfast) Then

                If (supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes) Then
                    exibirMensagem = True
                    condicaoMensagem = True
                    Me.AjustarGerouBeneficio()
                End If
                Exit Sub

            End If

        End If

        ' This block runs on every path that reaches it and tests the same-motive days without
        ' adding the current leave. Unlike the block above, a No answer here does not set
        ' condicaoMensagem.
        If (diasReinicidentes > nrDiasAteIntervalo1) AndAlso (diasReinicidentes <= nrDiasReincidenciaAfast) Then

            If (supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes) Then
                exibirMensagem = True
                Me.AjustarGerouBeneficio()
            Else
                exibirMensagem = True
            End If

        ElseIf (diasReinicidentes > nrDiasReincidenciaAfast AndAlso diasAfastamento > nrDiasAteIntervalo1) Then
            Me.AjustarGerouBeneficio()
            Exit Sub

        ElseIf (diasAfastamento < nrDiasAteIntervalo1 AndAlso diasReinicidentes > nrDiasReincidenciaAfast) Then

            If (supFMsgBox("Este Afastamento excede o limite do primeiro intervalo de 15 dias. Deseja tornar como Benefício para o INSS?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes) Then
                exibirMensagem = True
                Me.AjustarGerouBeneficio()
                Exit Sub
            End If
        End If

    End Sub

#End Region

End Class
