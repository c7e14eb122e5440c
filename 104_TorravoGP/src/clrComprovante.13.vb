' Builds the yearly income-tax withholding statements (and optional extracts) for employees or
' third parties, choosing a base year, filtering who qualifies and driving the print loop.
' Form_Load sets defaults and a base year, then Form_Paint, once only, replaces that year with the
' latest one stored in InstalacaoDirf and loads the configured text from InstalacaoComprovante.
' Impressao repeats the chosen layout once per requested copy, while Interessa decides per record
' of snpFuncionario whether the person is printed, based on the IR option (with, without, all) and
' an optional minimum income. GravaRecuperacao stores the current selection SQL and IR option
' under report 146 inside a transaction. The routines share module-level state such as locAnoBase,
' locClassificacao and the snpFuncionario cursor.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs at load and sets every default in one Try block; any error stops the remaining setup
    ''' and is shown as a critical message.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Me.chkRendimentos.Value = 0
            Me.txtvlRendimento.Text = "0,00"


            ' ReDim creates indices 0 to 2; only entries 1 and 2 receive the classification
            ' labels.
            ReDim locClassificacao(2)
            locClassificacao(1).campo1 = ""
            locClassificacao(2).campo1 = ""

            locClassificacao(1).campo1 = "Indicador Funcional"
            locClassificacao(2).campo1 = "Seleciona"

            ' The grid gets two rows and is refreshed, and DoEvents6 lets pending UI messages run
            ' before column 3 gets its help button.
            Me.trgDatas.Rows = 2
            Me.trgDatas.Refresh(0)
            VB6Methods.DoEvents6()
            Me.trgDatas.Column(3).HelpButton = True
            Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            Call InicializaObjetos()
            ' This flag makes Form_Paint do its database loading only on the first paint.
            locPrimeiraVez = True


            ' The base year is the previous year when glbDtRef falls in the current year
            ' (reference in year N gives N-1), or glbDtRef's own year when it is earlier; a
            ' glbDtRef in a later year leaves locAnoBase unchanged.
            If Year(glbDtRef) = Year(Now) Then
                locAnoBase = VB6Methods.Format6(Now, "yyyy", 0, 0) - 1
            ElseIf Year(glbDtRef) < Year(Now) Then
                locAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
            End If

            'Passar parametros default para DadosSelecaoFuncionario
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            ' The selection period covers the whole base year, from 01/01 to 31/12, built as
            ' dd/mm/yyyy text.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01" & "/" & "01/" & locAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31" & "/" & "12/" & locAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            locGeraLaser = False

            Me.optProcessoi2.Enabled = 1

            ' The flag is True only when the company's tpRegimeIR column equals "C".
            glftpRegimeIRCaixa = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "") = "C"

        Catch
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Resetting the flag first keeps later repaints from reloading data and clearing the
            ' form again.
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                '- Verificar se existe a declaração gerada
                If Not supCreateRecordset("SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    locAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                Else
                    If glbSnapShot.EOF Then
                        locAnoBase = VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
                    Else
                        ' After MoveLast, MoveFirst returns to the single row, which holds the
                        ' latest base year.
                        glbSnapShot.MoveLast(0)
                        glbSnapShot.MoveFirst()
                        locAnoBase = glbSnapShot("DtAnoBase").Value
                    End If
                    glbSnapShot.Close()
                End If

                'Limpa Campos da tela
                Call supLimpaForm(Me.Form)

                ' The table is opened by name; if it cannot be opened the routine exits, leaving
                ' the form already cleared.
                If Not supCreateRecordset("InstalacaoComprovante", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    ' Only the first row of InstalacaoComprovante is read.
                    Me.mskCdTexto.Text = glbSnapShot("cdTexto").Value

                    ' The text name is looked up only for a positive numeric code, but locdstexto
                    ' is looked up for any code read.
                    If Val(Me.mskCdTexto.Text) > 0 Then
                        Me.mskCdTexto.Description = BuscaDescricaoGPG("Texto", Me.mskCdTexto.Text, "CdTexto", "nmTexto", "")
                    End If

                    locdstexto = BuscaDescricaoGPG("Texto", Me.mskCdTexto.Text, "cdtexto", "dsTexto", "")
                End If

                glbSnapShot.Close()
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' This undoes the -1 that Form_Load stored in the shared selection settings.
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        On Error GoTo fim

        Exit Sub
fim:
        Resume Next

    End Sub

    ''' <summary>
    ''' Inserts the single SqlRecuperacao row for report 146 when it is missing, otherwise updates
    ''' it, storing the selection SQL, the classification order and the IR option.
    ''' </summary>
    Private Sub GravaRecuperacao()
        Dim Sql As String
        Dim rsSql As DAORecordset

        Sql = "Select * from SqlRecuperacao where cdRelatorio = 146"

        ' The transaction starts before the lookup so the existence check and the write happen in
        ' the same unit of work.
        supBeginTrans()
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsSql) Then
            If (rsSql.EOF) Then

                Sql = "INSERT INTO SqlRecuperacao ("
                Sql = Sql & "cdRelatorio, "
                Sql = Sql & "sqlRecuperacao, "
                Sql = Sql & "idClassificacao, "
                Sql = Sql & "cdTipoCalculo, "
                Sql = Sql & "sqHabilitacao) "
                Sql = Sql & "VALUES ("
                Sql = Sql & 146
                ' Text values are wrapped in double quotes, and supDuplicaAspas doubles any quote
                ' inside them so the statement stays well formed.
                Sql = Sql & ", """ & supDuplicaAspas(locSqlCadastro) & """"
                Sql = Sql & ", """ & supDuplicaAspas(dadosSelecaoFuncionario.inOrdemClass.Value) & """"
                ' cdTipoCalculo stores 0 for "with IR", 1 for "without IR" and 2 for "all"; one
                ' option must be set for the value list to match the five columns.
                If (optIRCom.Value) Then
                    Sql = Sql + ", 0"
                End If
                If (optIRSem.Value) Then
                    Sql = Sql + ", 1"
                End If
                If (optIRTodos.Value) Then
                    Sql = Sql + ", 2"
                End If
                Sql = Sql + ", 0"

                Sql = Sql + ")"
            Else

                Sql = "UPDATE SqlRecuperacao SET "
                Sql = Sql & "sqlRecuperacao = """ & supDuplicaAspas(locSqlCadastro) & """"
                Sql = Sql & ", idClassificacao = """ & supDuplicaAspas(dadosSelecaoFuncionario.inOrdemClass.Value) & """"
                If (optIRCom.Value) Then
                    Sql = Sql + ", cdTipoCalculo = 0"
                End If
                If (optIRSem.Value) Then
                    Sql = Sql + ", cdTipoCalculo = 1"
                End If
                If (optIRTodos.Value) Then
                    Sql = Sql + ", cdTipoCalculo = 2"
                End If
                Sql = Sql + ", sqHabilitacao = 0"
                Sql = Sql + " WHERE "
                Sql = Sql + "cdRelatorio = 146"
            End If

            ' If the write fails, the transaction is rolled back and the recordset closed before
            ' leaving.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call supRollback()
                rsSql.Close()
                Exit Sub
            End If
            rsSql.Close()
            Call supCommitTrans()
        End If
    End Sub


    Private Sub Impressao()
        ' Copies come from msknrVias through Val, so an empty or non-numeric field gives 0 and no
        ' pass runs.
        If SeImprime Then
            '- Preenchimento da string para impressao
            locLinha = Space(132)

            ' Third-party mode prints only the standard statement and returns, so the extract
            ' options and the laser layout are ignored.
            If chkTerceiros.Value Then
                For locVia = 1 To Val((msknrVias.Text))
                    Call Comprovante()
                Next
                Exit Sub
            End If

            ' With statement-plus-extract selected, every statement copy is printed first and the
            ' extract copies afterwards.
            If optComprovante.Value = True Or optComprExtr.Value = True Then
                For locVia = 1 To Val((msknrVias.Text))
                    If Not locGeraLaser Then
                        Call Comprovante()
                    Else
                        Call ComprovanteLaser()
                    End If
                Next
            End If

            If optExtrato.Value = True Or optComprExtr.Value = True Then

                For locVia = 1 To Val((msknrVias.Text))
                    Call Extrato()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores every control, flag and selection variable to its starting state; used by Form_Load
    ''' and usable to reset the screen.
    ''' </summary>
    Private Sub InicializaObjetos()
        Me.fraRecuperacao.Enabled = False
        Me.optProcessoi0.Value = 1
        Me.optTipoImpressaoi0.Value = 1
        Me.txtMatriculaInicial.Enabled = False
        Me.txtMatriculaFinal.Enabled = False
        Me.mskSequenciaInicial.Enabled = False
        Me.mskSequenciaFinal.Enabled = False
        Me.txtMatriculaInicial.Clear()
        Me.txtMatriculaFinal.Clear()
        Me.mskSequenciaInicial.Clear()
        Me.mskSequenciaFinal.Clear()
        Me.frmSelecao.Enabled = True

        ' The base-year field shows locAnoBase as it stands when this routine runs.
        Me.mskAnoBase.Text = locAnoBase
        Me.mskcdFilial.Clear()
        Me.mskDtEmissao.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        Me.msknrVias.Clear()
        Me.chkTerceiros.Value = 0
        Me.optProcessoi1.Enabled = 1
        Me.optTipoImpressaoi1.Enabled = 1
        Me.optIRCom.Value = 1
        Me.optComprovante.Value = 1
        Me.optExtrato.Value = 0
        Me.optComprExtr.Value = 0
        locCdPessoaAnt = 0
        Me.chkFilial.Value = 0

        '- Botões
        Me.sbbButtonBar.Buttons("Imprime").Enabled = True
        Me.sbbButtonBar.Buttons("Gera").Enabled = False
        Me.sbbButtonBar.Buttons("Seleciona").Enabled = True
        Me.sbbButtonBar.Buttons("Limpa").Enabled = True
        Me.cmdCancela.Visible = 0
        Me.pnlProcesso.Visible = 0
        Me.pnlProgresso.Visible = 0

        '- Opção de Geração de Arquivo
        Me.FraGera.Enabled = False

        '- Descrição com o nome do Arquivo para geração
        Me.txtNMArquivo.Enabled = False

        'Comum
        Me.lblComum.Enabled = False

        'Classificação
        Me.Fraclassificacao.Enabled = False

        'Botão Gera
        Me.sbbButtonBar.Buttons("Gera").Enabled = False

        'COMPROVANTE POR EXTRATO
        Me.optExtrato.Enabled = True
        Me.optComprExtr.Enabled = True
        Me.optComprovante.Enabled = True

        'Código Formatação default
        Me.mskcdFormatacao.Clear()
        Me.mskcdFormatacao.Description = ""

        'Utiliza Nome Beneficiario
        Me.chkBeneficiario.Enabled = 1
        locGeraLaser = False

        locGeraWEB = False

        locAviso = ""

        locClassificacao(1).campo1 = ""
        locClassificacao(2).campo1 = ""
        locClassificacao(1).campo2 = ""
        locClassificacao(2).campo2 = ""
        locClassificacao(1).campo3 = ""

        Call Me.trgDatas.Refresh(0)

        ' Clearing the matricula range and contract keeps a previous selection from carrying over.
        glbCdMatricula = "0"
        glbSqContrato = 0
        loccdMatriculaFinal = 0
        loccdMatriculaInicial = 0

        Me.txtvlRendimento.Text = "0,00"
        Me.chkRendimentos.Enabled = True
        Me.chkRendimentos.Value = 0

    End Sub

    ''' <summary>
    ''' Returns a Short holding False (0) or True (-1), telling whether the current person is
    ''' printed; a jump to Sair returns the value assigned last.
    ''' </summary>
    Private Function Interessa() As Short
        Dim vlRendAnual As Decimal
        Dim strFuncionario As String
        Dim Percentual As Decimal
        Dim t As Integer

        Interessa = False
        ' For third parties, the withheld IR of the entity in the base year is summed from
        ' EntidadeExternaPagamento or, when locUtilizaTerceirosCP is set,
        ' EntidadeExternaPagamentoOutros.
        If chkTerceiros.Value Then
            'Aqui achei que precisaria selecionar por cada previdenciario
            If optIRTodos.Value Then
                Interessa = True
            Else

                vlRendAnual = 0

                'corrigido pois estava pegando a soma total do ir de todos os meses e não do ano específico.
                If Not locUtilizaTerceirosCP Then
                    glbSQL = "Select coalesce(SUM(VLirrf),0) as vlIRRF from EntidadeExternaPagamento"
                    glbSQL = glbSQL & " where cdEntidade = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and year(dtPagamento) = " & locAnoBase
                Else
                    glbSQL = "Select coalesce(SUM(VLirrf),0) as vlIRRF from EntidadeExternaPagamentoOutros"
                    glbSQL = glbSQL & " where cdEntidade = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and year(dtPagamento) = " & locAnoBase
                End If

                ' If the query fails the function leaves at once and returns False.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then GoTo Sair
                While Not snpWk.EOF
                    vlRendAnual = vlRendAnual + snpWk("vlIRRF").Value
                    snpWk.MoveNext()
                End While
                snpWk.Close()

                ' Withheld IR above zero qualifies under "with" or "all" and rejects under
                ' "without"; zero qualifies only under "without", otherwise the result stays
                ' False.
                If vlRendAnual > 0 Then
                    If optIRCom.Value Or optIRTodos.Value Then
                        Interessa = True
                    Else
                        Interessa = False
                        GoTo Sair
                    End If
                Else
                    If optIRSem.Value Then
                        Interessa = True
                    End If
                End If
            End If
            ' The minimum-income filter applies only to someone already accepted: e.g. threshold
            ' 1.000,00 and gross sum 1.500,00 gives True, a gross sum of 800,00 gives False.
            If chkRendimentos.Value = 1 And Interessa Then
                If locUtilizaTerceirosCP Then
                    glbSQL = "Select SUM(vlBrutoIRRF) as tot from EntidadeExternaPagamentoOutros"
                Else
                    glbSQL = "Select SUM(vlBrutoIRRF) as tot from EntidadeExternaPagamento"
                End If
                glbSQL = glbSQL & " where cdEntidade = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and year(dtPagamento) = " & locAnoBase
                ' If this query fails, the earlier result stands.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
                    If Not snpWk.EOF Then
                        If snpWk("tot").Value > CDbl(txtvlRendimento.Text) Then
                            snpWk.Close()
                            Interessa = True

                        Else
                            snpWk.Close()
                            Interessa = False
                        End If
                    Else
                        snpWk.Close()
                        Interessa = False
                    End If
                End If

            End If
        Else
            'Seleciona tabela contrato por área específica da lotação do historico de contrato
            LocDtInicio = VB6Methods.Format6("01/01/" & locAnoBase, "dd/mm/yyyy", 0, 0)
            LocDtFim = VB6Methods.Format6("31/12/" & locAnoBase, "dd/mm/yyyy", 0, 0)

            LocInTransfer.Value = ""

            ' The filter limits the transfer history to the current matricula and contract.
            locSQL = "    cdMatricula = " & snpFuncionario("cdMatricula").Value
            locSQL = locSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value
            snpFilterTransfer.Filter = locSQL
            snpWk = snpFilterTransfer.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

            'Cursor multi-linha
            While Not snpWk.EOF

                'Não pode pegar rubrica de salário do contrato.
                If snpWk("InServico").Value <> "A" Then
                    LocInTransfer.Value = snpWk("inTransferencia").Value

                    ' For a "D" transfer, a transfer year equal to the base year keeps the person,
                    ' an earlier year closes the cursor and rejects, and a later year has no
                    ' effect.
                    If snpWk("inTransferencia").Value = "D" Then
                        'Cursor filtra alterações dentro (+-) do período
                        If Year(VB6Methods.CDate6(LocDtInicio)) >= Year(VB6Methods.CDate6(snpWk("DtTransferencia").Value)) Then
                            If Year(VB6Methods.CDate6(LocDtInicio)) <= Year(VB6Methods.CDate6(snpWk("DtTransferencia").Value)) Then
                            Else
                                snpWk.Close()
                                GoTo Sair

                            End If
                        End If
                    Else
                        'Seleciona campo de referencia na 1ª. Alteração
                        If snpWk("inTransferencia").Value = "O" Then
                            'Cursor filtra alterações dentro (+-) do período
                            If Year(VB6Methods.CDate6(LocDtInicio)) <= Year(VB6Methods.CDate6(snpWk("DtTransferencia").Value)) Then
                                If Year(VB6Methods.CDate6(LocDtInicio)) < Year(VB6Methods.CDate6(snpWk("DtTransferencia").Value)) Then
                                    'Para o cursor caso o mês estiver fora do período
                                    snpWk.Close()
                                    GoTo Sair
                                Else
                                    LocDtInicio = VB6Methods.Format6(snpWk("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
                                End If
                            End If
                        End If
                    End If
                End If
                snpWk.MoveNext()
            End While
            snpWk.Close()

            ' Filtering option "M" accepts the person without any IR or income check.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then

                Interessa = True
            Else
                strFuncionario = ""

                If optIRTodos.Value Then
                    Interessa = True
                Else
                    'Totaliza Rendimentos_IR
                    vlRendAnual = 0

                    ' snpFuncionario holds several rows per person; the loop walks every row with
                    ' the same cdPessoa, and the bookmark saved first lets the caller return to
                    ' the person's first row.
                    t = snpFuncionario("cdPessoa").Value
                    '- Salva o bookmark
                    strFuncionario = VB6Support.ByteArrayToString6(snpFuncionario.Bookmark)

                    Dim encontrouTopico As Boolean = False
                    Do While t = snpFuncionario("cdPessoa").Value
                        ' A row with topic 3 or 5 and subtopic 5 marks that there is income to
                        ' total.
                        If (snpFuncionario("cdTopico").Value = 3 Or snpFuncionario("cdTopico").Value = 5) And snpFuncionario("cdSubTopico").Value = 5 Then
                            encontrouTopico = True
                        End If

                        ' For topic 3, subtopic 1, Percentual becomes that row's twelve monthly
                        ' values summed; a later matching row replaces, not adds to, the total.
                        If snpFuncionario("cdTopico").Value = 3 And _
                        snpFuncionario("cdSubTopico").Value = 1 Then

                            Percentual = snpFuncionario("vlmes1").Value + _
                            snpFuncionario("vlMes2").Value + _
                            snpFuncionario("vlMes3").Value + _
                            snpFuncionario("vlmes4").Value + _
                            snpFuncionario("vlMes5").Value + _
                            snpFuncionario("vlMes6").Value + _
                            snpFuncionario("vlMes7").Value + _
                            snpFuncionario("vlMes8").Value + _
                            snpFuncionario("vlMes9").Value + _
                            snpFuncionario("vlmes10").Value + _
                            snpFuncionario("vlMes11").Value + _
                            snpFuncionario("vlMes12").Value
                        End If

                        snpFuncionario.MoveNext()
                        ' At end of file the cursor goes back to the last row so it is never left
                        ' past the end.
                        If snpFuncionario.EOF Then
                            snpFuncionario.MoveLast(0)
                            Exit Do
                        End If
                    Loop

                    ' When the loop ended on another person's row, MovePrevious returns to this
                    ' person's last row before subAtualizaPercentual is called.
                    snpFuncionario.MovePrevious()
                    Call subAtualizaPercentual()

                    'Decidi não voltar com o book, pois buga a listagem funcionario(frmGPR0001_selFuncionario).

                    'Soma rendimento da tabela itensacerto.
                    If encontrouTopico Then

                        If Not snpFuncionario("TemAcerto").Value Then
                            vlRendAnual = Percentual

                        Else
                            'Totaliza primeiro os valores Retroativos,
                            vlRendAnual = snpFuncionario("ValorAcerto_01").Value + _
                          snpFuncionario("ValorAcerto_02").Value + _
                          snpFuncionario("ValorAcerto_03").Value + _
                          snpFuncionario("ValorAcerto_04").Value + _
                          snpFuncionario("ValorAcerto_05").Value + _
                          snpFuncionario("ValorAcerto_06").Value + _
                          snpFuncionario("ValorAcerto_07").Value + _
                          snpFuncionario("ValorAcerto_08").Value + _
                          snpFuncionario("ValorAcerto_09").Value + _
                          snpFuncionario("VALORACERTO_10").Value + _
                          snpFuncionario("ValorAcerto_11").Value + _
                          snpFuncionario("ValorAcerto_12").Value
                        End If
                    End If

                    ' The same rule as for third parties: positive income needs "with" or "all",
                    ' zero income needs "without".
                    If vlRendAnual > 0 Then
                        If optIRCom.Value Or optIRTodos.Value Then
                            Interessa = True
                        Else
                            Interessa = False
                            GoTo Sair
                        End If
                    Else
                        If optIRSem.Value Then
                            Interessa = True
                        End If
                    End If
                End If

                ' When the minimum-income filter is on, it decides the result from Percentual
                ' alone, replacing the outcome above unless an earlier jump already left the
                ' function.
                If chkRendimentos.Value = 1 Then
                    If Percentual > CDbl(txtvlRendimento.Text) Then
                        Interessa = True

                        '- Restaura o bookmark, para q volte a correnteza
                        snpFuncionario.Bookmark = VB6Support.StringToByteArray6(strFuncionario)
                    Else
                        Interessa = False
                    End If
                Else
                    ' A rejected person keeps the cursor on their last row, so the caller's next
                    ' move reaches the next person.
                    If Interessa = True Then

                        '- Restaura o bookmark, para q volte a correnteza
                        snpFuncionario.Bookmark = VB6Support.StringToByteArray6(strFuncionario)
                    End If
                End If
            End If
        End If
' Every early rejection jumps here with the result still False.
Sair:
    End Function
End Class
