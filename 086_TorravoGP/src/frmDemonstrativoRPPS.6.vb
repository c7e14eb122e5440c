' Builds and prints the RPPS contribution statement for one functional situation.
' funImprimeRelatorio assembles a SQL query of contributing contracts for the chosen competency,
' loads it into glfRelacaoContribuintes, and calls subCarregaLinhasRelacaoContribuintes to fill
' each row with payroll, vacation and 13th-salary values. It then runs the printing steps in a
' fixed order and clears the dataset. The routines share form-level state: glfDtCompetencia,
' glfParametrosVerbas, glfTiposCalculoSelecionados, glbRelatorioCancelado and
' glfImpressaoIncidentes. The item data of cboTipoCalculo decides which parts are read: 0 enables
' both the 9 and the 6 branches, 9 only the payroll/vacation branch, and 6 only the 13th branch.
Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Imports GP.DAO

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    ''' <summary>
    ''' Returns True when the report runs to the end or when no contributor matches. It keeps the
    ''' default False when the user cancels or when an error reaches the handler.
    ''' </summary>
    Private Function funImprimeRelatorio(ByVal parinSituacaoFuncional As SituacaoFuncional) As Boolean

        ' Every exit path, whether normal, empty, cancelled or error, ends at
        ' funImprimeRelatorio_Fim. That label restores the mouse pointer, destroys the progress
        ' window and empties glfRelacaoContribuintes.
        On Error GoTo funImprimeRelatorio_Err

        Dim locSQL As String = ""
        Dim locTabWorkFuncionario As String = ""
        Dim locTpCalculo As String = ""

        ' Last day of the competency month: the first day, plus one month, minus one day. For
        ' example, "03/2024" gives 01/03/2024, then 01/04/2024, then 31/03/2024, read with a
        ' day-first date culture.
        Dim locDtDeAnterior As String = CStr(DateAdd("D", -1, DateAdd("M", 1, CDate("01/" & Me.mskDtDe.FormattedText))))
        Dim locDtCalculo As String = CStr(CDate("01/" & Me.mskDtDe.FormattedText))

        ' Must be set before subCarregaLinhasRelacaoContribuintes runs, because the vacation and
        ' earnings lookups there take glfDtCompetencia as their date.
        glfDtCompetencia = CDate("01/" & Me.mskDtDe.FormattedText)

        ' The main organization chart is written back into dadosSelecaoFuncionario. The mask
        ' lookup below and the cdOrganograma filter in the SQL then both use that same value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels. For example,
        ' totalization 2 and page break 3 give 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        ' Zero means no level was chosen, and the full cdLotacao is selected later. Otherwise the
        ' length of the lotação code built for that level sets the prefix size. For example, a
        ' built code "01.02" gives LEFT(cdLotacao, 5).
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        locTabWorkFuncionario = "Funcionario"
        ' The name gets a six-digit suffix from the timer, so it differs from "Funcionario".
        ' Because of that, the substitution and deletion steps guarded by that comparison further
        ' down both run.
        locTabWorkFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        Call subTabWorkFuncionarioCriacao(locTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)

        locTabelaWorkTemp = "WorkGRPM" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        'Primeiro Toda a Tabela de contribuintes
        locSQL = "SELECT "
        ' Each column appended to the outer SELECT ends with ", ", and the trailing separator is
        ' trimmed once after the last one.
        locSQL &= "MatriculasContribuintes.*, "

        'Busca Quantidade de Dependentes Salario Familia
        If glfParametrosVerbas.FieldByName("cdVerbaSFamilia").AsInteger > 0 Then
            ' The constant zero is used when no family-salary verba is configured. This keeps the
            ' nrDependentes column present in either case.
            locSQL = locSQL & funRetornaSQLNrDependentesFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaSFamilia").AsString, glfTiposCalculoSelecionados)
        Else
            locSQL &= "CAST(0.00 AS MONEY) "
        End If

        locSQL &= " as nrDependentes, "

        'Busca Valor Salário Família
        locTpCalculo = glfTiposCalculoSelecionados
        ' When "9" appears anywhere in the selected types, the family-salary value is read only
        ' from type 9. For example, "1,9" becomes "9".
        If InStr(glfTiposCalculoSelecionados, "9") > 0 Then
            locTpCalculo = "9"
        End If

        If glfParametrosVerbas.FieldByName("cdVerbaSFamilia").AsInteger > 0 Then
            locSQL = locSQL & funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaSFamilia").AsString, locTpCalculo)
        Else
            locSQL &= "CAST(0.00 AS MONEY) "
        End If

        locSQL &= " as vlSalarioFamilia, "

        'Busca Valor Passivo Atuarial FolFer
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
            ' The FolFer actuarial column exists only for combo values 0 or 9, and the 13th column
            ' below only for 0 or 6. The shape of glfRelacaoContribuintes therefore depends on the
            ' combo choice.
            If glfParametrosVerbas.FieldByName("cdVerbaPassivoAtuFolFer").AsInteger > 0 Then
                locSQL = locSQL & funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaPassivoAtuFolFer").AsString, glfTiposCalculoSelecionados)
            Else
                locSQL &= "CAST(0.00 AS MONEY) "
            End If

            locSQL &= " as vlPassivoAtuarialFolFer, "
        End If

        'Busca Valor Passivo Atuarial 13 Salário
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
            If glfParametrosVerbas.FieldByName("cdVerbaPassivoAtu13Slr").AsInteger > 0 Then
                locSQL = locSQL & funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaPassivoAtu13Slr").AsString, glfTiposCalculoSelecionados)
            Else
                locSQL &= "CAST(0.00 AS MONEY) "
            End If

            locSQL &= " as vlPassivoAtuarial13slr, "
        End If

        'Busca Valor Contribuição Recuperação Empresa
        If glfParametrosVerbas.FieldByName("cdVerbaContribuicaoEmpresaRecuperacao").AsInteger > 0 Then
            locSQL = locSQL & funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaContribuicaoEmpresaRecuperacao").AsString, glfTiposCalculoSelecionados)
        Else
            locSQL &= "CAST(0.00 AS MONEY) "
        End If

        locSQL &= " as vlContribuicaoEmpresaRecuperacao, "

        'Busca Contribuição Empresa
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
            ' The employer FolFer contribution is read from type "9". The 13th contribution in the
            ' same branch is read from type 1.
            locSQL &= funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaDescEmpFolFer").AsString, "9")
            locSQL &= " as vlContribuicaoEmpresaFolFer, "
            locSQL &= funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaDescEmp13slr").AsString, 1)
            locSQL &= " as vlContribuicaoEmpresa13slr, "
        End If

        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
            ' In the 13th branch the employer contribution comes from type "6". The same verba
            ' read from type "9" becomes the _naFolha column.
            locSQL &= funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaDescEmp13slr").AsString, "6")
            locSQL &= " as vlContribuicaoEmpresa13slr, "
            locSQL &= funRetornaSQLCampoVlFicha("MatriculasContribuintes", glfParametrosVerbas.FieldByName("cdVerbaDescEmp13slr").AsString, "9")
            locSQL &= " as vlContribuicaoEmpresa13slr_naFolha, "
        End If

        ' Removes the final ", " left by the last appended column. At least the recovery column is
        ' always appended, so two characters are always there to strip.
        locSQL = Strings.Left(locSQL, Len(locSQL) - 2)
        locSQL &= " FROM ( "

        locSQL &= "SELECT DISTINCT "
        ' A null rescission date becomes an empty string. Later, IsDate on dtRescisao separates
        ' terminated contracts from active ones.
        locSQL &= "Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, Funcionario.cdCargo, Funcionario.dtAdmissao, COALESCE(Funcionario.dtRescisao,'') as dtRescisao "
        If locNivelCabecalho > 0 Then
            ' Cutting cdLotacao to the mask length groups contributors at the header level.
            ' DISTINCT then collapses the repeated rows caused by the join with several
            ' FichaFinanceira entries.
            locSQL &= ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao  "
        Else
            locSQL &= ", Lotacao.cdLotacao "
        End If

        ' The verification work table, aliased TempPrincipal, supplies the InContribuiFundoPrev
        ' flag and the cdFundoPrevidencia used in the filters below.
        locSQL = locSQL & " FROM Funcionario, FichaFinanceira, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"
        locSQL &= " WHERE Lotacao.CdLocal = Funcionario.CdLocal " & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula " & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
        locSQL &= " AND funcionario.cdPessoa = Pessoa.cdPessoa "

        ' The parenthesis opened here is closed after the optional OR. This keeps the OR from
        ' escaping the chain of AND conditions.
        locSQL &= " AND (FichaFinanceira.tpCalculo in (" & glfTiposCalculoSelecionados & ") "

        If glfTiposCalculoSelecionados <> "6" Then
            ' Unless the selection is exactly "6", type-1 records are also taken for contracts
            ' whose rescission history says payment was not made with the payroll
            ' (InPagtoJuntoFolha = 'N').
            locSQL &= " OR (FichaFinanceira.tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = FichaFinanceira.cdMatricula AND H.SqContrato = FichaFinanceira.sqContrato AND H.InPagtoJuntoFolha = 'N'))"
        End If

        locSQL &= ")"

        locSQL = locSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "
        locSQL = locSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(Me.mskDtDe.FormattedText)
        locSQL &= " AND FichaFinanceira.sqHabilitacao > 0 "   '###SQ01-2014

        locSQL &= " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
        locSQL &= " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
        locSQL &= " AND TempPrincipal.InContribuiFundoPrev <> False "

        ' The enum is concatenated as its numeric value into the IN list.
        locSQL = locSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "

        locSQL &= " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
        locSQL &= " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "

        ' Val returns 0 for blank or non-numeric text, and in that case no pension-fund filter is
        ' added.
        If Val(mskcdFundoPrevidencia.Text) > 0 Then
            locSQL = locSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
        End If

        ' Appends the user's employee-selection criteria, written against the work table name.
        locSQL &= funSQLSelecao(locTabWorkFuncionario, dadosSelecaoFuncionario)
        locSQL &= ") as MatriculasContribuintes "

        locSQL &= " ORDER BY "
        ' The value "A" orders by name; any other value orders by matricula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSQL &= " nmFuncionario "
        Else
            locSQL &= " CdMatricula, SqContrato"
        End If

        If locTabWorkFuncionario <> "Funcionario" Then
            ' Rewrites the finished SQL so that it refers to the generated work table.
            locSQL = subTabWorkFuncionarioSubstituicao(locTabWorkFuncionario, locSQL)
        End If

        'Armazena Funcionários na Tabela
        Me.glfRelacaoContribuintes.DeleteAll()
        ' The dataset is emptied first, so rows from a previous situation do not mix with this
        ' load.
        Call CarregaSQL_GPEmpresa(locSQL, Me.glfRelacaoContribuintes)

        'Cancelar Relatório, Recebe .T. se F8 ou Cancelar foi pressionado
        SULibrary.glbRelatorioCancelado = False

        ' An empty result counts as success. The cleanup still runs, and destroying the progress
        ' window is attempted even though none was created.
        If glfRelacaoContribuintes.EOF Then
            funImprimeRelatorio = True
            GoTo funImprimeRelatorio_Fim
        End If

        'Cria Tela de Progresso
        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)

        'Carrega Valores dos Contribuintes
        subCarregaLinhasRelacaoContribuintes(parinSituacaoFuncional)

        'Cancelar Relatório, Recebe .T. se F8 ou Cancelar foi pressionado
        If SULibrary.glbRelatorioCancelado Then
            ' On cancellation, all printing is skipped and the function returns False.
            GoTo funImprimeRelatorio_Fim
        End If

        ''Imprimindo Relação dos Contribuintes
        If glfTipoRelatorio = TipoRelatorioRPPS.enutiporelatorioanalitico Then
            ' Only the analytic report prints the per-contributor list. The other steps run for
            ' both report types.
            subImprimeRelacaoContribuintes(parinSituacaoFuncional)
        End If

        ''carrega relação de incidentes
        subAlimentaContainerImpressaoIncidencias(locTabWorkFuncionario, parinSituacaoFuncional)

        '-------------------------------------------------------
        'Destroi Tabela Temporária de Func. da Seleção
        If locTabWorkFuncionario <> "Funcionario" Then
            ' Deleted only after the incidence container is filled, because that step receives the
            ' work table name.
            subTabWorkFuncionarioDelecao(locTabWorkFuncionario)
        End If
        '-------------------------------------------------------

        ''Imprimindo Salário Maternidade
        subCarregaLinhasSalarioMaternidade(parinSituacaoFuncional)

        ' The maternity rows are loaded for both report types, but their detailed list is printed
        ' only for the analytic type.
        If glfTipoRelatorio = TipoRelatorioRPPS.enutiporelatorioanalitico Then
            subImprimeSeguradasSalarioMaternidade(parinSituacaoFuncional)
        End If

        ''Imprimir verbas Incidentes e não incidentes
        subImprimeVerbasIncidentesNaoIncidentes(parinSituacaoFuncional)

        ''Totalização
        subImprimeResumoGeral(False, parinSituacaoFuncional)

        funImprimeRelatorio = True

funImprimeRelatorio_Fim:

        ' Cleanup shared by every exit path.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        InstanciaProgressoDestroi()
        Me.glfRelacaoContribuintes.DeleteAll()

        Exit Function

funImprimeRelatorio_Err:

        ' Shows the translated error and resumes at the cleanup label, leaving the return value
        ' False.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume funImprimeRelatorio_Fim

    End Function
    ''' <summary>
    ''' Prints a fixed header and then each dsLinha from glfImpressaoIncidentes. That container is
    ''' filled by subAlimentaContainerImpressaoIncidencias, so that call must come before this one.
    ''' </summary>
    Private Sub subImprimeVerbasIncidentesNaoIncidentes(ByVal parinSituacaoFuncional As SituacaoFuncional)
        Dim locPrinter As String = ""

        On Error GoTo subImprimeVerbasIncidentesNaoIncidentes_Err

        ' Each line starts as a 132-space buffer. supMontaLinha places the text inside it within a
        ' width of 130.
        locPrinter = Space(132)
        supImprimeLinha(locPrinter, "")

        locPrinter = Space(132)
        supMontaLinha(locPrinter, "------------------- Relação das verbas integrantes e não integrantes da Base RPPS e os descontos legais (" & funDsSituacaoFuncional(parinSituacaoFuncional) & ") -----------", 130, "E", 2)
        supImprimeLinha(locPrinter, "")

        locPrinter = Space(132)
        supMontaLinha(locPrinter, "Proventos que incidem para a Base RPPS      Proventos que não incidem para a Base RPPS Descontos Legais", 130, "E", 2)
        supImprimeLinha(locPrinter, "")

        locPrinter = Space(132)
        supMontaLinha(locPrinter, "----------------------------------------------------------------------------------------------------------------------------------", 130, "E", 2)
        supImprimeLinha(locPrinter, "")

        locPrinter = Space(132)
        supImprimeLinha(locPrinter, "")

        ' Rewinds the container before printing. An empty container prints only the header.
        glfImpressaoIncidentes.MoveFirst()
        While Not glfImpressaoIncidentes.EOF

            locPrinter = glfImpressaoIncidentes.FieldByName("dsLinha").AsString

            supImprimeLinha(locPrinter, "")
            glfImpressaoIncidentes.MoveNext()

        End While

        ' Leaves before the labels, so the normal path does not enter the error handler.
        Exit Sub

subImprimeVerbasIncidentesNaoIncidentes_Fim:

        Exit Sub

subImprimeVerbasIncidentesNaoIncidentes_Err:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume subImprimeVerbasIncidentesNaoIncidentes_Fim

    End Sub

    ''' <summary>
    ''' Walks glfRelacaoContribuintes and writes the base, earnings and contribution values into the
    ''' current row for payroll, vacation and 13th salary. It then stores their sums.
    ''' </summary>
    Private Sub subCarregaLinhasRelacaoContribuintes(ByVal parinSituacaoFuncional As SituacaoFuncional)
        Dim locCdMatricula As Integer
        Dim locSqContrato As Short
        Dim locDtRescisao As String = ""
        ' Qtde starts as Nothing. Nothing + 1 evaluates to 1, so the first row shows "1 de N".
        Dim Qtde As Object

        On Error GoTo subCarregaLinhasRelacaoContribuintes_Err

        Qtde = Nothing
        glfRelacaoContribuintes.MoveFirst()
        While Not glfRelacaoContribuintes.EOF

            Qtde += 1   'esta variável é usada para a impressão de quantidade de lançamentos processados
            ' Lets the progress window repaint and the cancel key be handled. The cancel flag is
            ' checked right after, and the caller checks it again.
            VB6Methods.DoEvents6()

            'Atualiza Status da Instância de Progresso
            Call InstanciaProgressoAtualiza("Processando " & funDsSituacaoFuncional(parinSituacaoFuncional) & ": ", Qtde & " de " & glfRelacaoContribuintes.Count, "", "", 0)

            'Cancelar Relatório, Recebe .T. se F8 ou Cancelar foi pressionado
            If glbRelatorioCancelado Then Exit Sub

            'Obtendo Dados Valores da Tabela Work - Tabela de Contribuintes
            locCdMatricula = glfRelacaoContribuintes.FieldByName("cdMatricula").AsInteger
            ' On cancellation the loop exits without a message. The caller sees
            ' glbRelatorioCancelado and stops.
            locSqContrato = glfRelacaoContribuintes.FieldByName("sqContrato").AsInteger
            locDtRescisao = glfRelacaoContribuintes.FieldByName("dtRescisao").AsString     '###SQ12-2014

            'Carregando Informações de Proventos da Folha de Pagamento
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                'base Rpps
                Me.glfRelacaoContribuintes.FieldByName("Folha_VlBaseRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaBaseFolha").Join(","), 9)
                ' The payroll base comes from type-9 records of the configured verbas, joined by
                ' commas. The vacation base comes from its own routine for the competency date.
                Me.glfRelacaoContribuintes.FieldByName("Ferias_VlBaseRPPS").AsCurrency = funRetornaVlBaseEContribuicaoFerias(glfParametrosVerbas.FieldByName("Cdverbabaseferias").Join(","), locCdMatricula, locSqContrato, glfDtCompetencia)

            End If

            'PAGAMENTO DO 13º SALÁRIO NA FOLHA DE PAGAMENTO
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                ' The 13th base is read first from type 6.
                Me.glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaBase13slr").Join(","), 6)
            End If

            ' If type 6 gave zero, it falls back to type 9, where the 13th was paid within the
            ' payroll. For example, with combo 0, type 6 returning 0 and type 9 returning 1500
            ' give 1500.
            If glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency = 0 Then
                If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                    Me.glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaBase13slr").Join(","), 9)
                End If
            End If

            'Verificando se Deve ser Buscado valor de Proventos na Folha ###nova
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                ' These payroll earnings must be loaded before the terminated-contract adjustment
                ' below, which subtracts from them.
                Me.glfRelacaoContribuintes.FieldByName("Folha_VlProventos").AsCurrency = funRetornaVlProventosFolha(locCdMatricula, locSqContrato, glfDtCompetencia)
                Me.glfRelacaoContribuintes.FieldByName("Ferias_VlProventos").AsCurrency = funRetornaVlProventosFerias(locCdMatricula, locSqContrato, glfDtCompetencia)
            End If

            'PAGAMENTO DO 13º SALÁRIO NA FOLHA DE PAGAMENTO
            If glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency <> 0 Then
                ' 13th earnings are computed only when some 13th base was found.
                If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                    Me.glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency = funRetornaVlProventos13Salario(locCdMatricula, locSqContrato, glfDtCompetencia)
                End If

                If glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency = 0 Then
                    If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then       '### SQ12-2014
                        ' For a terminated contract, the 13th base is treated as the 13th earnings
                        ' and removed from the payroll earnings, so the total does not count it
                        ' twice. For example, payroll 5000 and base 1200 become 3800 plus 1200.
                        If IsDate(locDtRescisao) Then
                            Me.glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency = Me.glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency
                            Me.glfRelacaoContribuintes.FieldByName("Folha_VlProventos").AsCurrency -= Me.glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency
                        Else
                            ' For a contract that is not terminated, the 13th earnings take the
                            ' whole payroll earnings value.
                            Me.glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency = funRetornaVlProventosFolha(locCdMatricula, locSqContrato, glfDtCompetencia)
                        End If
                    End If
                End If
            End If

            'Carregando Informações de Contribuição da Folha de Pagamento
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                ' Contributions follow the same rule: payroll from type 9 and vacation from their
                ' own routine.
                Me.glfRelacaoContribuintes.FieldByName("Folha_vlContribuicaoRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaDescFolha").Join(","), 9)
                Me.glfRelacaoContribuintes.FieldByName("Ferias_vlContribuicaoRPPS").AsCurrency = funRetornaVlBaseEContribuicaoFerias(glfParametrosVerbas.FieldByName("cdVerbaDescFerias").Join(","), locCdMatricula, locSqContrato, glfDtCompetencia)
            End If

            'PAGAMENTO DO 13º SALÁRIO NA FOLHA DE PAGAMENTO
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                ' The 13th contribution comes from type 6, with the fallback to type 9 just below,
                ' as for the base.
                Me.glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaDesc13slr").Join(","), 6)
            End If

            If glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency = 0 Then
                If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                    Me.glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency = funRetornaValorFicha(locCdMatricula, locSqContrato, glfParametrosVerbas.FieldByName("cdVerbaDesc13slr").Join(","), 9)
                End If
            End If

            ' Each total is the sum of the three parts. A part whose branch did not run adds
            ' whatever the row already held.
            Me.glfRelacaoContribuintes.FieldByName("vlProventos").AsCurrency = Me.glfRelacaoContribuintes.FieldByName("Folha_VlProventos").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("Ferias_VlProventos").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency
            Me.glfRelacaoContribuintes.FieldByName("VlBaseRPPS").AsCurrency = Me.glfRelacaoContribuintes.FieldByName("Folha_VlBaseRPPS").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("Ferias_VlBaseRPPS").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency
            Me.glfRelacaoContribuintes.FieldByName("vlContribuicaoRPPS").AsCurrency = Me.glfRelacaoContribuintes.FieldByName("Folha_vlContribuicaoRPPS").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("Ferias_vlContribuicaoRPPS").AsCurrency + Me.glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency

            ' Must come last, because every FieldByName write above targets the current row.
            glfRelacaoContribuintes.MoveNext()

        End While

        Exit Sub

subCarregaLinhasRelacaoContribuintes_Fim:

        Exit Sub

subCarregaLinhasRelacaoContribuintes_Err:

        ' Shows the translated error and ends the load. The caller then goes on with the rows
        ' filled so far.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume subCarregaLinhasRelacaoContribuintes_Fim

    End Sub

End Class
