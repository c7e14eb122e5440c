Imports SULibrary
Imports [AS].Comum

Partial Class frmSolicitacaoDispensaReserva

    ''' <summary>
    ''' The process typed by hand (the lookup fills the same fields): it is refused, as the lookup
    ''' refuses it, when it has an extra-budgetary account or no expense line; otherwise its expense
    ''' lines of the reservation date's year are listed, each through msknrProcesso_CarregaOrcamento.
    ''' Opened with a KEY, the process is the caller's and the date's exit lists it.
    ''' </summary>
    Private Sub msknrProcesso_Leave() Handles msknrProcesso.Leave
        Try
            If lofKEY <> "" Then Exit Sub
            If Not supValidaCampo(msknrProcesso) Then Exit Sub
            If Val(msknrProcesso.Text) = 0 OrElse Val(mskdtAnoProcesso.Text) = 0 Then Exit Sub

            If funTemProcessoExtraOrcamentario(msknrProcesso.Text, mskdtAnoProcesso.Text) Then
                supSMsgBox("O processo nº " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & String.Format(" possui Conta Extraorçamentária, desta forma a movimentação da reserva do recurso Extra-Orçamentário deverá ser realizada diretamente no {0}.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                supLimpaForm(Me)
                supVoltaCampo(mskData)
                Exit Sub
            End If

            Dim locTipoProcesso As Short = clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso
            Me.glfProcesso = New clsProcessoLicitatorio
            If Not Me.glfProcesso.InicializaContainer(CShort(Val(mskdtAnoProcesso.Text)), CInt(Val(msknrProcesso.Text)), locTipoProcesso) OrElse Me.glfProcesso.EOF Then
                Me.glfProcesso = Nothing
                supSMsgBox("Processo não localizado.", vbExclamation + vbOKOnly)
                supVoltaCampo(msknrProcesso)
                Exit Sub
            End If

            If glfProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then
                supSMsgBox("O processo nº " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & " não possui despesa orçamentária vinculada ao mesmo, desta forma não será possível realizar a solicitação de reserva de recurso para este processo.", vbExclamation + vbOKOnly)
                supLimpaForm(Me)
                supVoltaCampo(mskData)
                Exit Sub
            End If

            CarregaDespesasProcesso(False)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The date's exit (mskData_Leave) lists again the lines of the process in the date's year, each
    ''' through AmbienteIntegrado_msknrProcesso_CarregaOrcamento. Nothing happens while no process is
    ''' given; opened with a KEY, the caller's process is loaded here.
    ''' </summary>
    Private Sub AmbienteIntegrado_msknrProcesso_Leave()
        If Val(mskdtAnoProcesso.Text) = 0 OrElse Val(msknrProcesso.Text) = 0 Then Exit Sub

        If Me.glfProcesso Is Nothing Then
            Dim locTipoProcesso As Short = If(lofKEY <> "", lofcdTipoProcesso, clsTipoProcessoService.ItemSelecionado(cboTipoProcesso).CodigoTipoProcesso)
            Me.glfProcesso = New clsProcessoLicitatorio
            If Not Me.glfProcesso.InicializaContainer(CShort(Val(mskdtAnoProcesso.Text)), CInt(Val(msknrProcesso.Text)), locTipoProcesso) OrElse Me.glfProcesso.EOF Then
                Me.glfProcesso = Nothing
                Exit Sub
            End If
        End If

        CarregaDespesasProcesso(True)
    End Sub

    ''' <summary>
    ''' Opens snpXRef on the process's expense lines (PROCESSODESPESA) of the reservation date's year
    ''' and adds each to tabDigItemDespesa through the loader of the entry mode. Saving and printing
    ''' are allowed once there are lines.
    ''' </summary>
    Private Function CarregaDespesasProcesso(ByVal parAmbienteIntegrado As Boolean) As Boolean
        Dim locUmaVez As Boolean = True

        If Not IsDate(mskData.FormattedText) Then Return False

        ReDim tabDigItemDespesa(0)
        trgItemDespesa.Rows = 0
        If snpXRef IsNot Nothing Then snpXRef.Close()

        Dim locDespesas As New DataTable
        Using locComando = glbDataBaseODBC.CreateCommand("SELECT * FROM PROCESSODESPESA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND dtAnoExercicio = ? ORDER BY cdDespesa, cdFonteRecurso, cdAplicacao")
            For Each locValor As Object In New Object() {glfProcesso.DtAnoProcesso, glfProcesso.NrProcesso, glfProcesso.cdTipoProcesso, Year(CDate(mskData.FormattedText))}
                Dim locParametro = locComando.CreateParameter()
                locParametro.Value = locValor
                locComando.Parameters.Add(locParametro)
            Next
            Using locLeitor = locComando.ExecuteReader()
                locDespesas.Load(locLeitor)
            End Using
        End Using
        snpXRef = New DAORecordset(locDespesas)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Do While Not snpXRef.EOF
            If parAmbienteIntegrado Then
                If Not AmbienteIntegrado_msknrProcesso_CarregaOrcamento(locUmaVez) Then Exit Do
            Else
                If Not msknrProcesso_CarregaOrcamento(locUmaVez) Then Exit Do
            End If
            snpXRef.MoveNext()
        Loop
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.Enabled = True

        If UBound(tabDigItemDespesa) = 0 Then
            supSMsgBox("O processo nº " & msknrProcesso.Text & "/" & mskdtAnoProcesso.Text & " não possui despesa no exercício de " & Year(CDate(mskData.FormattedText)) & ".", vbInformation + vbOKOnly)
            Return False
        End If

        sbbButtonBar.set_ButtonEnabled("Imprime", True)
        Return True
    End Function

    ''' <summary>
    ''' Saves the ticked lines. A reservation (loccdTipo 1) writes one request (SOLICITACAO, inStatus
    ''' 1, nrEmpenho 0) per line not yet reserved, with the amount to reserve and the next request
    ''' number of the year; a waiver turns the line's active request into a waiver (inStatus 2). A
    ''' homologated process is refused (its movements belong to the contractual instrument), a
    ''' reservation also needs CP's version and a date not before the disbursement schedule.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            If Not supCampoPreenchido(mskData) Then Exit Sub
            If glfProcesso Is Nothing OrElse UBound(tabDigItemDespesa) = 0 Then
                supSMsgBox("Informe o processo e as despesas a serem movimentadas.", vbExclamation + vbOKOnly)
                supVoltaCampo(msknrProcesso)
                Exit Sub
            End If

            If _processoEstaHomologado(glfProcesso.DtAnoProcesso, glfProcesso.cdTipoProcesso, glfProcesso.NrProcesso, If(loccdTipo = 1, enumAcao.ReservarSaldo, enumAcao.EstornarSaldo)) Then Exit Sub

            Dim locData As Date = CDate(mskData.FormattedText)
            If loccdTipo = 1 Then
                If Not funVerificaVersaoCP() Then Exit Sub
                If glbUsaCronograma AndAlso Not funVerificaDataCronograma(2, glfProcesso.NrProcesso, glfProcesso.DtAnoProcesso, locData) Then Exit Sub
            End If

            Dim locLinhas As New List(Of Integer)
            For locIndice = 1 To UBound(tabDigItemDespesa)
                If tabDigItemDespesa(locIndice).inselecionado Then
                    If loccdTipo = 1 AndAlso (tabDigItemDespesa(locIndice).nrReserva > 0 OrElse tabDigItemDespesa(locIndice).vlrComplementar <= 0) Then Continue For
                    If loccdTipo = 2 AndAlso tabDigItemDespesa(locIndice).nrReserva = 0 Then Continue For
                    locLinhas.Add(locIndice)
                End If
            Next
            If locLinhas.Count = 0 Then
                supSMsgBox(If(loccdTipo = 1, "Não há despesa selecionada a ser reservada.", "Não há reserva selecionada a ser dispensada."), vbExclamation + vbOKOnly)
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supBeginTrans()

            If loccdTipo = 1 Then
                locNumeroSolicitacao = ProximoNumeroSolicitacao(Year(locData))
                For Each locLinha In locLinhas
                    Dim locSolicitacao As New clsSolicitacao With {
                        .dtAnoProcesso = glfProcesso.DtAnoProcesso,
                        .nrProcesso = glfProcesso.NrProcesso,
                        .cdTipoProcesso = glfProcesso.cdTipoProcesso,
                        .ID_PROCESSOLICITATORIO = glfProcesso.PKID,
                        .dtAnoExercicio = CShort(Year(locData)),
                        .cdDespesa = CInt(Val(tabDigItemDespesa(locLinha).cdDespesa)),
                        .cdFonteRecurso = CInt(Val(tabDigItemDespesa(locLinha).cdFonteRecurso)),
                        .cdAplicacao = CInt(Val(tabDigItemDespesa(locLinha).cdAplicacao)),
                        .vlDespesa = tabDigItemDespesa(locLinha).vlDespesa,
                        .vlReservado = tabDigItemDespesa(locLinha).vlrComplementar,
                        .dtSolicitacao = locData,
                        .nrSolicitacao = locNumeroSolicitacao,
                        .nrEmpenho = 0,
                        .nrRequisicao = 0,
                        .inStatus = 1}
                    locSolicitacao.Grava()
                    locValorReserva += tabDigItemDespesa(locLinha).vlrComplementar
                Next
            Else
                For Each locLinha In locLinhas
                    DispensaSolicitacao(locLinha, Year(locData))
                Next
            End If

            supCommitTrans()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If lofMostraMensagemGravou Then supSMsgBox(If(loccdTipo = 1, "Reserva de recurso gravada.", "Dispensa de reserva gravada."), vbInformation + vbOKOnly)

            If lofKEY = "" Then
                sbbButtonBar_Limpa()
            Else
                mskData_Leave()
            End If

        Catch ex As Exception
            supRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>The year's next request number (the highest so far plus one).</summary>
    Private Function ProximoNumeroSolicitacao(ByVal parAnoExercicio As Integer) As Integer
        Using locComando = glbDataBaseODBC.CreateCommand("SELECT MAX(nrSolicitacao) FROM SOLICITACAO WHERE dtAnoExercicio = ?")
            Dim locParametro = locComando.CreateParameter()
            locParametro.Value = parAnoExercicio
            locComando.Parameters.Add(locParametro)
            Dim locMaior = locComando.ExecuteScalar()
            Return If(locMaior Is Nothing OrElse IsDBNull(locMaior), 0, CInt(locMaior)) + 1
        End Using
    End Function

    ''' <summary>
    ''' The line's active request of the year (inStatus 1, nrEmpenho 0) becomes a waiver (inStatus
    ''' 2), the state the reports print as "Dispensa".
    ''' </summary>
    Private Sub DispensaSolicitacao(ByVal parLinha As Integer, ByVal parAnoExercicio As Integer)
        Using locComando = glbDataBaseODBC.CreateCommand("UPDATE SOLICITACAO SET inStatus = 2 WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND dtAnoExercicio = ? AND cdDespesa = ? AND cdFonteRecurso = ? AND cdAplicacao = ? AND inStatus = 1 AND nrEmpenho = 0")
            For Each locValor As Object In New Object() {glfProcesso.DtAnoProcesso, glfProcesso.NrProcesso, glfProcesso.cdTipoProcesso, parAnoExercicio,
                                                        CInt(Val(tabDigItemDespesa(parLinha).cdDespesa)), CInt(Val(tabDigItemDespesa(parLinha).cdFonteRecurso)), CInt(Val(tabDigItemDespesa(parLinha).cdAplicacao))}
                Dim locParametro = locComando.CreateParameter()
                locParametro.Value = locValor
                locComando.Parameters.Add(locParametro)
            Next
            locComando.ExecuteNonQuery()
        End Using
    End Sub

End Class
