' Loads the employees chosen for a collective termination into a grid and handles the screen's
' field events. CarregaSelecionados builds one SQL query from the selection and the termination
' date, then walks the result. It adds each matricula/contract once to LocMovimento, runs a chain
' of checks that flag a row through PintarLinha and MsgAdvertencia, and computes vacation, 13th
' and 14th salary data only for rows left unflagged. The grid row count always follows the upper
' bound of LocMovimento. mskDtDesligamento must hold a valid date before loading, because it is
' formatted into every query and date calculation.
Imports SULibrary

Partial Public Class clrRescisaoColetiva
    Inherits SULibrary.SUControlador


    ' ###########################################################################################################
    ' Modulo com Todos os Eventos dos Objetos da Tela e Todas as Procedures Gerais
    ' ###########################################################################################################

    ' Declaração das Variáveis Globais

    Private WithEvents GLFContainerInstalacaoFerias As SULibrary.clsContainer
    ''' <summary>
    ''' Button bar whose Exclui, Grava and Seleciona buttons are switched on and off by the routines
    ''' below; its named custom events arrive through sbbButtonBar_OutrosEventos.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Grid whose Rows and RowIndex are set from the upper bound of LocMovimento, so array slot 1
    ''' onward maps to grid rows and slot 0 stays unused.
    ''' </summary>
    Public WithEvents trgRescisao As SUControls.ISUGrid
    ''' <summary>
    ''' Payment date, searched by funVerificaCalculoFechado instead of the termination date when the
    ''' termination month is earlier than the reference month.
    ''' </summary>
    Public WithEvents mskDtPagto As SUControls.ISUMask
    Public WithEvents CboTipoCOntrato As SUControls.ISUComboBox
    ''' <summary>
    ''' When unchecked, chkInRecolheGRFP_Click disables and clears chkinFGTSAntGRFP, so the
    ''' dependent box can only be set while this one is checked.
    ''' </summary>
    Public WithEvents chkInRecolheGRFP As SUControls.ISUCheckBox
    Public WithEvents chkinFGTSAntGRFP As SUControls.ISUCheckBox

#Disable Warning BC42301 ' Comentário XML inválido. Ignorando tag XML mal formado. -- Linha inicial ausente para o elemento de documento XML.
    ''' <summary>
    ''' Carrega as matrículas selecionadas para a grid de matrículas que obedeçam à seleção do usuário.
    ''' Verifica se o funcionário já foi demitido, se possui ficha financeira, se pode pagar o 13 salário,
    ''' se recolheu 13 salário na empresa, se recolheu férias dobradas, se o mesmo possui férias vencidas,
    ''' quais as férias proporcionais, a data da criação do funcionário, o tipo de data para cálculo de férias
    ''' vencidas e proporcionais, a cdDesligamento da rescisão.
    ''' </summary>
#Enable Warning BC42301 ' Comentário XML inválido. Ignorando tag XML mal formado. -- Linha inicial ausente para o elemento de documento XML.
    ''' <summary>
    ''' Resets the array and row pointer, builds the selection query, and loads the vacation-type
    ''' table. It then loops over the selected records, running the checks in a fixed order, and
    ''' refreshes the grid after each record. On any failed query the method ends, leaving the rows
    ''' already added.
    ''' </summary>
    Private Sub CarregaSelecionados()
        '& Formata o grid de matrículas.
        locproximo = 0
        VBLibrary.VB6ArrayMethods.Redim6(Me.LocMovimento, 0, 0)
        Dim snpAuxiliar As VBLibrary.DAORecordset
        Dim contador As Short
        Dim verificaFichaFinanceira As Short
        Dim strMensagem As String = ""
        glbGrupo3370 = LeituraGrupo3370()

        ' With no organogram chosen, the main one is used, so the organogram filter in the WHERE
        ' clause below always receives a code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal
        End If
        With Me
            '& Carrega a máscara de exibição da estrutura da indicações.
            locMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            '& Prepara a estrutura da exibição
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If
            LocTamanhoMascara = 0
            ' The length of the lotacao code built up to the header level becomes the prefix
            ' length used in ORDER BY. With level 0 it stays 0 and no prefix sort is added.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If
        End With

        '& Prepara a instrução SQL.
        glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario, Funcionario.*,"
        glbSQL &= " Lotacao.cdOrganograma, Lotacao.CdLotacao, "
        glbSQL &= "  VE.tpRegimeContrato "
        glbSQL &= " FROM Funcionario, Pessoa, Lotacao, VinculoEmpregaticio VE"
        glbSQL &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL &= " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL &= " AND   VE.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        glbSQL &= " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma     ' Inclui a liberação da Empresa no WHERE

        '& Se foi marcada a opção de todas as demissões ou parciais.
        If LocSomenteRescisaoCadastrada Then
            ' Verifica se a matrícula possui rescisão na data de desligamento informada
            glbSQL &= " and exists(Select cdMatricula from HistoricoRescisao"
            glbSQL &= "   where HistoricoRescisao.cdMatricula = Funcionario.cdMatricula "
            glbSQL &= "   and HistoricoRescisao.sqContrato = Funcionario.sqContrato "
            ' The date is written as mm/dd/yyyy between # signs, a date literal form the query
            ' expects; a non-date mask text would break this query.
            glbSQL &= "   and dtRescisao =#" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

        Else
            '& Senão, acrescenta a instrução SELECT global. 
            glbSQL &= funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            '& Finaliza apenas trazendo as matrículas ativas.
            glbSQL &= " and  (Funcionario.dtRescisao is null or " & _
                             "Funcionario.dtRescisao >=#" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

        End If
        glbSQL &= " ORDER BY "
        If locNivelCabecalho > 0 Then
            ' Sorting first by the lotacao prefix of LocTamanhoMascara characters groups employees
            ' by header level, then by matricula and contract within each group.
            glbSQL &= " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If
        glbSQL &= " Funcionario.cdmatricula, Funcionario.SqContrato "     '& Seqüência para cada estrutura.

        GLFContainerInstalacaoFerias = Nothing
        ' Holds cdTipoFerias with its double-vacation flag; for each employee the container is
        ' repositioned with LocateWhere instead of running a new query.
        GLFContainerInstalacaoFerias.LoadFromSQL("Select cdTipoFerias, inPagtoFeriasDobro from InstalacaoFerias", glbDatabaseEmpresaODBC, 0, False)

        ' Both the selection and the installation recordsets must open; otherwise nothing in the
        ' grid or the buttons changes.
        If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpAuxiliar) Then
            '& Prepara para carregar os movimetos selecionados.
            glbSQL = "SELECT * FROM InstalacaoFolha, Empresa, Instalacao13Salario, InstalacaoGeral"
            If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpInstalacaoGeral) Then
                strMensagem = ""
                If Not snpAuxiliar.EOF Then  '& Somente se existirem dados selecionados.

                    ' Moving to the end and back forces the full result to load, so RecordCount is
                    ' complete before it is used as the loop bound.
                    snpAuxiliar.MoveLast(0)                                             '& Ativando o último elemento do Recordset, força carga
                    snpAuxiliar.MoveFirst()                                             '& Retornando ao primeiro elemento (Validação FOX FOX)

                    ' The progress window is created before the loop and destroyed after it,
                    ' including when the loop is left through cancellation.
                    glbBotaoCancela = True
                    InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                    ' The loop runs exactly RecordCount times; the recordset is advanced only at
                    ' proxfunc, which every path reaches.
                    For locContador = 1 To snpAuxiliar.RecordCount

                        LoccdMatricula = snpAuxiliar.Fields("cdMatricula").Value
                        locSequencia = snpAuxiliar.Fields("Sqcontrato").Value

                        contador = contador + 1
                        InstanciaProgressoAtualiza("", "Selecionando", " ", LoccdMatricula & "/" & locSequencia & " " & contador & " de " & snpAuxiliar.RecordCount, 0)
                        ' Lets the progress window repaint and a cancel click be processed, so
                        ' glbRelatorioCancelado can stop the load between employees.
                        VBLibrary.VB6Methods.DoEvents6()
                        If glbRelatorioCancelado Then
                            Exit For
                        End If

                        '& Verifica se a matrícula selecionada já existe no array.
                        For loccheca = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)
                            ' Se achar a matrícula selecionada, vai para a próxima.
                            If LocMovimento(loccheca).cdMatricula = VBLibrary.VB6Methods.Format6(LoccdMatricula, "#######", 0, 0) And Val(LocMovimento(loccheca).Sqcontrato) = CShort(locSequencia) Then
                                GoTo proxfunc
                            End If
                        Next

                        '& Aumenta o array para a nova matrícula.
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(LocMovimento, 0, VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)

                        locproximo = locproximo + 1
                        LocMovimento(locproximo).cdMatricula = VBLibrary.VB6Methods.Format6(snpAuxiliar.Fields("cdMatricula").Value, "#######", 0, 0)
                        LocMovimento(locproximo).Sqcontrato = snpAuxiliar.Fields("Sqcontrato").Value

                        '& Busca pessoa
                        locNomePessoa = ProcuraPessoa(LoccdMatricula)
                        LocMovimento(locproximo).NmPessoa = locNomePessoa
                        ' Row starts clean (0). Below, 1 marks an employee already terminated on
                        ' this date and 2 a blocking warning; only rows still at 0 reach the
                        ' vacation and 13th salary calculations.
                        LocMovimento(locproximo).PintarLinha = 0

                        '& Carrega valores referentes a Instalação 13 Salário
                        LeituraFuncionario(snpAuxiliar.Fields("cdMatricula").Value,
                                           snpAuxiliar.Fields("Sqcontrato").Value)

                        '& Verifica se funcionário tem uma Rescisão Complementar.
                        If Not funVerificaRescComplementar(LoccdMatricula, locSequencia) Then
                            LocMovimento(locproximo).PintarLinha = 2
                            LocMovimento(locproximo).MsgAdvertencia = "Funcionário com Rescisão Complementar."
                            GoTo proxfunc
                        End If

                        ' On failure, the warning text comes back through strMensagem by reference
                        ' and becomes the row message.
                        If Not funValidaTSAdicionalReducao(LoccdMatricula, locSequencia, strMensagem) Then
                            LocMovimento(locproximo).PintarLinha = 2
                            LocMovimento(locproximo).MsgAdvertencia = strMensagem
                        Else

                            '& Se o almoxarifado foi rateado, valida se funcionário tem saldo de férias vencidas do mês da
                            '& demissão. Se tiver não pode ser demitido, apenas se o almoxarifado for inalterável.
                            glbSQL = subVerificaNumeroPeriodoVencidosFeriasLot(Val(LoccdMatricula), Val(LocMovimento(locproximo).Sqcontrato), mskDtDesligamento.FormattedText)
                            If glbSQL <> "" Then
                                LocMovimento(locproximo).PintarLinha = 2
                                LocMovimento(locproximo).MsgAdvertencia = glbSQL
                                GoTo proxfunc
                            End If

                            '& Verifica se o funcionário já foi demitido nesta data e se possui aviso prévio no mês.
                            glbSQL = "Select * from HistoricoRescisao"
                            glbSQL &= " where cdMatricula =" & LoccdMatricula
                            glbSQL &= " and sqContrato =" & locSequencia
                            glbSQL &= " and DtRescisao =#" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            ' A failed query here ends the whole load, not just this employee.
                            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then
                                snpAuxiliar.Close()
                                Exit Sub
                            End If
                            ' A termination already recorded on this date marks the row as 1 and
                            ' enables Exclui according to permission, so the existing termination
                            ' can be deleted.
                            If Not snpWork1.EOF Then
                                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                                LocMovimento(locproximo).PintarLinha = 1
                                LocMovimento(locproximo).MsgAdvertencia = "Funcionário já foi demitido"
                            Else

                                ' VerificaSaidas returns an empty string when there is no
                                ' conflict; any text becomes a blocking warning.
                                glbItemSelect = VerificaSaidas(LoccdMatricula, locSequencia, mskDtDesligamento.FormattedText)
                                If glbItemSelect <> "" Then
                                    LocMovimento(locproximo).PintarLinha = 2
                                    LocMovimento(locproximo).MsgAdvertencia = glbItemSelect
                                Else
                                    ' Only when the termination date is on or after glbDtRef and
                                    ' BuscaValorFicha returns a positive value for the termination
                                    ' month is the user asked about the existing financial record.
                                    ' Otherwise Grava is enabled according to permission.
                                    If VBLibrary.VB6Methods.CDate6(mskDtDesligamento.FormattedText) >= VBLibrary.VB6Methods.CDate6(glbDtRef) And BuscaValorFicha("B", "VI", LoccdMatricula, locSequencia, "01/" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0), 9, 1, 2100, " ") > 0 Then
                                        ' verificaFichaFinanceira starts at 0, so the question is
                                        ' asked for the first such employee only. Yes (1) leaves
                                        ' later rows clean; No (2) flags every such row with "Já
                                        ' possui folha mensal".
                                        If verificaFichaFinanceira = 0 Then
                                            If supFMsgBox("Funcionário com Ficha Financeira, Confirma a exclusão", vbYesNo + vbQuestion, 0) = vbYes Then
                                                verificaFichaFinanceira = 1
                                            Else
                                                verificaFichaFinanceira = 2
                                            End If
                                        End If
                                        If verificaFichaFinanceira = 2 Then
                                            LocMovimento(locproximo).PintarLinha = 2
                                            LocMovimento(locproximo).MsgAdvertencia = "Já possui folha mensal"
                                        End If
                                    Else
                                        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                                    End If
                                End If
                            End If
                            ' Closed on both branches of the termination-history check.
                            snpWork1.Close()

                            '& Um funcionário que possua tipo de regime de contrato = 8 ou 20 (aposentado e aposentado deficiente)
                            '& somente poderá ser demitido se estas duas informações tiverem sido informadas em admissão.
                            If Trim(LocMovimento(locproximo).MsgAdvertencia) = "" AndAlso Trim(mskCdDesligamento.Text) <> "" Then
                                If ehTipoAposentadoriaCAGED(mskCdDesligamento.Text) Then
                                    If Not PossuiDadosAposentadoria(LoccdMatricula, locSequencia) Then
                                        LocMovimento(locproximo).PintarLinha = 2
                                        LocMovimento(locproximo).MsgAdvertencia = "Data e tipo de aposentadoria devem ser informados."
                                    End If
                                End If
                            End If

                            ' From here on, the row is computed only while it is still clean.
                            If LocMovimento(locproximo).PintarLinha = 0 Then

                                '& Calcula qual o período de férias aos quais o funcionário tem direito.
                                calculaMesesServico()

                                ' VerificaFerias can flag the row, but unlike the earlier checks
                                ' the calculations below still run for it.
                                glbItemSelect = VerificaFerias(LoccdMatricula, locSequencia, mskDtDesligamento.FormattedText)
                                If glbItemSelect <> "" Then
                                    LocMovimento(locproximo).PintarLinha = 2
                                    LocMovimento(locproximo).MsgAdvertencia = glbItemSelect
                                End If

                                '& Isso deve ser feito pois estas informações são utilizadas na procedure CalculaMoviFolha().
                                glcDataCalculo = "01/" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
                                glcDtRescisao = mskDtDesligamento.FormattedText
                                ' Checkbox value 1 counts the salary balance through the
                                ' termination day itself; otherwise it stops one day earlier, so
                                ' day 15 becomes day 14.
                                If chkInPagaDiaDesligamento.Value = 1 Then
                                    ' Calcula com Dia do Desligamento.
                                    glcDtSaldoSalario = glcDtRescisao
                                Else
                                    ' Não calcula com Dia do Desligamento.
                                    glcDtSaldoSalario = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, glcDtRescisao)
                                End If

                                '& Atualização dos períodos de férias (vencidas e proporcionais), conforme Instalação de Férias
                                If snpAuxiliar.Fields("cdTipoFerias").Value > 0 Then
                                    AtualizaPeriodoFerias(snpAuxiliar.Fields("cdMatricula").Value, snpAuxiliar.Fields("Sqcontrato").Value)
                                End If

                                LePeriodoAquisicao(snpAuxiliar.Fields("cdMatricula").Value,
                                                   snpAuxiliar.Fields("Sqcontrato").Value)

                                LePeriodo13s(snpAuxiliar.Fields("cdMatricula").Value,
                                             snpAuxiliar.Fields("Sqcontrato").Value)

                                ' Display text in the form "admission to end = months", from the
                                ' period values read above.
                                LocMovimento(locproximo).PeriodoServico = LocDtAdmissao & " a " & locdtFinalServico & " = " & locMeses

                                ' Index 0 of LocNrPeriodo and LocSaldoFerias holds the overdue
                                ' vacation period and index 1 the proportional one.
                                LocMovimento(locproximo).NrPeriodoVencidas = LocNrPeriodo(0)
                                LocMovimento(locproximo).SaldoFeriasVencidas = LocSaldoFerias(0)
                                LocMovimento(locproximo).TotalFeriasVencidas = CShort(ContaPeriodoFerias(snpAuxiliar.Fields("cdMatricula").Value,
                                                                                                         snpAuxiliar.Fields("Sqcontrato").Value,
                                                                                                         0))
                                LocMovimento(locproximo).NrPeriodoProporcionais = LocNrPeriodo(1)
                                LocMovimento(locproximo).SaldoFeriasProporcionais = LocSaldoFerias(1)

                                LocMovimento(locproximo).Tp13Salario.Value = locTp13Salario.Value
                                LocMovimento(locproximo).SaldoDecimo = locMeses13s

                                ' A positive value from BuscaValorFicha for the termination month
                                ' marks the 13th salary INSS as already paid by the company.
                                If BuscaValorFicha("B", "DP", snpAuxiliar.Fields("cdMatricula").Value,
                                                   snpAuxiliar.Fields("Sqcontrato").Value, "01/" & VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0), 6, 0, 0, "N") > 0 Then
                                    LocMovimento(locproximo).inRecolheuINSSEmpresa13 = True
                                End If

                                ' Possui férias dobro.
                                LocMovimento(locproximo).inPagtoFeriasDobro = 0
                                GLFContainerInstalacaoFerias.MoveFirst()
                                glbSQL = " cdTipoFerias = " & LoccdTipoFerias(0)
                                GLFContainerInstalacaoFerias.LocateWhere(glbSQL, True)

                                ' With notice type index 1, the end date passed on is the
                                ' termination date plus the notice days plus LocDiasAdTrabalhados
                                ' minus 1; for example, 30 + 3 − 1 adds 32 days. Otherwise the
                                ' termination date itself is used. strMensagem is reused to hold
                                ' that date text.
                                If cmbTipoAvisoPrevio.ListIndex = 1 Then
                                    strMensagem = VBLibrary.VB6VariantMethods.DateAdd6("d",
                                                          snpTipoDesligamento.Fields("NrDiasAvisoPrevio").Value +
                                                          LocDiasAdTrabalhados - 1, mskDtDesligamento.FormattedText)
                                Else
                                    strMensagem = mskDtDesligamento.FormattedText
                                End If
                                If (GLFContainerInstalacaoFerias.Fields("inPagtoFeriasDobro").AsInteger =
                                   True) AndAlso (FuncionarioPossuiFeriasDobro(snpAuxiliar.Fields("cdMatricula").Value,
                                                                               snpAuxiliar.Fields("Sqcontrato").Value,
                                                                               LocNrPeriodo(0),
                                                                               locDtInicioPeriodo(0),
                                                                               strMensagem,
                                                                               0)) Then
                                    LocMovimento(locproximo).inPagtoFeriasDobro = True
                                End If

                                ' The 14th salary months are read last and stored as
                                ' SaldoDecimo14.
                                LePeriodo14s(snpAuxiliar.Fields("cdMatricula").Value,
                                             snpAuxiliar.Fields("Sqcontrato").Value)
                                LocMovimento(locproximo).SaldoDecimo14 = locMeses14s

                                ' These two recordsets are closed here, inside the clean-row
                                ' branch.
                                snpIntervaloDesligamento.Close()
                                sncFuncionario.Close()
                            End If

                        End If
' Every path lands here: the record is advanced and the grid is resized and refreshed, so rows
' appear while loading, including after skipped duplicates.
proxfunc:
                        snpAuxiliar.MoveNext()
                        Me.trgRescisao.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)
                        Me.trgRescisao.RowIndex = VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)
                        Me.trgRescisao.Refresh(0)

                    Next
                    InstanciaProgressoDestroi()
                End If
                snpInstalacaoGeral.Close()
                snpAuxiliar.Close()
                ' After the loop, the grid is enabled, resized once more, and both buttons are
                ' reset from permissions, overriding the per-row toggles made above.
                Me.trgRescisao.Enabled = True
                Me.trgRescisao.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)
                Me.trgRescisao.Refresh(0)
                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when no service-time addition or reduction period covers the termination date.
    ''' A period covers it when the date falls between its initial and final dates and the final
    ''' date is strictly after it, ignoring the bond-change and written-warning movement types. On a
    ''' match, parMensagem is set and False is returned; an exception shows the error and also
    ''' returns False.
    ''' </summary>
    Private Function funValidaTSAdicionalReducao(parcdMatricula As Integer, parsqContrato As Int16, ByRef parMensagem As String) As Boolean
        Dim objTSAdicionalReducao As New clsHistoricoTSReversao
        Dim lisPeriodoExistente As List(Of clsHistoricoTSReversao)
        Dim resultado As Boolean = Nothing
        Dim strCondicao As String = ""

        Try

            ' Set to False inside the Try so an exception before the check completes returns
            ' False.
            resultado = False
            strCondicao = objTSAdicionalReducao.Campo_cdMatricula & "=" & parcdMatricula
            strCondicao &= " AND " & objTSAdicionalReducao.Campo_sqContrato & "=" & parsqContrato
            strCondicao &= " AND " & funSQLAjustaData(mskDtDesligamento.FormattedText) & _
                " BETWEEN " & objTSAdicionalReducao.Campo_DtInicial & _
                " AND " & objTSAdicionalReducao.Campo_DtFinal
            strCondicao &= " AND " & objTSAdicionalReducao.Campo_DtFinal & " > " & funSQLAjustaData(mskDtDesligamento.FormattedText)
            strCondicao &= " AND " & objTSAdicionalReducao.Campo_TipoMovimento & " NOT IN ( " & clsHistoricoTSReversao.TipoMovimentoReversao.TrocaVinculo & " , " & clsHistoricoTSReversao.TipoMovimentoReversao.AdvertenciaEscrita & " ) "

            lisPeriodoExistente = objTSAdicionalReducao.MovimentoPeriodoMatricula(parcdMatricula, parsqContrato, strCondicao)
            ' Any single matching period is enough to block the termination.
            If lisPeriodoExistente.Count > 0 Then
                parMensagem = "A Data de Desligamento não pode ser inferior a Tempo de Serviço Adicional e Redução."
            Else
                resultado = True
            End If


            objTSAdicionalReducao = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

        Return resultado

    End Function

#Disable Warning BC42301 ' Comentário XML inválido. Ignorando tag XML mal formado. -- Linha inicial ausente para o elemento de documento XML.
    ''' <summary>
    ''' Verifica para a matrícula e sequência passadas, se já existe uma rescisão complementar
    ''' relacionada.
    ''' </summary>
#Enable Warning BC42301 ' Comentário XML inválido. Ignorando tag XML mal formado. -- Linha inicial ausente para o elemento de documento XML.
    ''' <summary>
    ''' Returns True only when no complementary termination record is loaded for the matricula and
    ''' contract. It returns False both when one exists and when loading throws, after showing the
    ''' error, and the caller treats both as blocking.
    ''' </summary>
    Private Function funVerificaRescComplementar(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As Boolean

        'Verifica se já existe uma rescisão complementar para o funcionário:
        'Caso exista, o PintarLinha deve ser igual a 2.
        Dim objRescComp As clsRescisaoCompl
        Dim blnResult As Boolean = False


        Try

            objRescComp = New clsRescisaoCompl
            objRescComp.Carrega(parcdMatricula, parsqContrato, 0, 0)

            If objRescComp.Data.Count = 0 Then
                blnResult = True
            End If

            objRescComp = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

        Return blnResult

    End Function
    ''' <summary>
    ''' Picks the date to check: the payment date when the termination month is before the reference
    ''' month, otherwise the termination date. "yyyy/mm" strings compare correctly as text, so
    ''' December of a year sorts before January of the next. Returns True (nonzero) when the
    ''' movement date check fails or the calculation is closed; otherwise it ends without a Return
    ''' and yields 0.
    ''' </summary>
    Public Function funVerificaCalculoFechado() As Int16

        '& Verifica se foi informada alguma data
        Dim strDataPesquisa As String = ""

        If VBLibrary.VB6Methods.Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            strDataPesquisa = mskDtPagto.FormattedText
        Else
            strDataPesquisa = mskDtDesligamento.FormattedText
        End If

        If Not VerificaDataMovimentoFolha("01/" & VBLibrary.VB6Methods.Format6(strDataPesquisa, "mm/yyyy", 0, 0), "") Then
            Return True
        End If

        '& Verifica se o cálculo da empresa está aberto para processamento. Empresa é verificada na 
        '& abertura do cadastro de movimentos.
        If VerificaCalculoFechado(True, 9) = False Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' The contract type is mandatory: with no item chosen, focus goes back to the combo and
    ''' Seleciona stays as it was; a valid choice enables Seleciona.
    ''' </summary>
    Public Sub CboTipoCOntrato_Leave()
        Try

            If Not supValidaCampo(Me.CboTipoCOntrato) Then Exit Sub

            If Me.CboTipoCOntrato.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.CboTipoCOntrato)
                Exit Sub
            End If

            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub chkInPagaDiaDesligamento_Leave()
        Try
            If Not supValidaCampo(Me.chkInPagaDiaDesligamento) Then Exit Sub
            If VBLibrary.VB6Methods.IsDate6(Me.mskDtDesligamento.Text) Then
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checking enables the dependent FGTS box; unchecking disables and clears it in one step.
    ''' </summary>
    Public Sub chkInRecolheGRFP_Click()
        Try
            If Me.chkInRecolheGRFP.Value = 1 Then
                Me.chkinFGTSAntGRFP.Enabled = CBool(Me.chkInRecolheGRFP.Value)
            Else
                Me.chkinFGTSAntGRFP.Enabled = False
                Me.chkinFGTSAntGRFP.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub cmbTipoAvisoPrevio_DropDown()

        Try
            ' Marks in the combo's Tag that its list was opened.
            Me.cmbTipoAvisoPrevio.Tag = "Drop Down"
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub cmbTipoAvisoPrevio_Enter()
    End Sub
    ''' <summary>
    ''' When the termination date is not valid, focus is sent to the button bar, yet the notice type
    ''' is still checked. A chosen notice type runs AvisoPrevio and then enables Seleciona.
    ''' </summary>
    Public Sub cmbTipoAvisoPrevio_Leave()
        Try

            If Not supValidaCampo(Me.cmbTipoAvisoPrevio) Then Exit Sub

            If Not VBLibrary.VB6Methods.IsDate6(Me.mskDtDesligamento.Text) Then
                supVoltaCampo(Me.sbbButtonBar)
            End If

            If Me.cmbTipoAvisoPrevio.ListIndex = -1 Then
                supSMsgBox("Informe a situação do aviso prévio.", vbExclamation)
                supVoltaCampo(Me.cmbTipoAvisoPrevio)
                Exit Sub
            End If

            AvisoPrevio()

            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name falls through the Select without
    ''' effect.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona" : cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Both date fields open the same calendar lookup, passing the field to fill.
    ''' </summary>
    Public Sub mskDtDesligamento_ButtonClick()
        Try
            ConsultaCalendario(Me.mskDtDesligamento)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub mskDtPagto_ButtonClick()
        Try
            ConsultaCalendario(Me.mskDtPagto)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
