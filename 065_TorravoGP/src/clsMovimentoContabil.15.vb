' Builds the summarized accounting movement for one calculation. ICMovimento rows for the period,
' calculation type and qualification are first grouped into the work table
' WKICMOVIMENTOSINTETICOAJUSTE and passed to subProcessaTipoDespesa1Ajustado. They are then read
' back, grouped again and merged row by row into the table named by LocNomeTabela. Both queries
' share nearly the same filter recipe: period, calculation, exercise year and month, the
' liquid-pay verba rule for each calculation type, and the employee or lotação selection. Nature
' inconsistencies go to CritCont.rel in the company directory and are printed as a report at the
' end. The work relies on class-level state such as locContainerICTipo, locCamposConta,
' locAnoExercicio, locMesExercicio, locVerbasFGTS and the shared glbSQL buffer.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil


    'Gera movimento contábil sintético
    Public Sub GeraICMovimentoSintetico( _
LocNomeTabela As String,
PcdTipoIntegracao As Short,
PoptDtCompetencia As Object,
PDtDe As String,
PDtAte As String,
 PsqCalculo As Short,
    PtpCalculo As Short,
                                 ByVal pnlMensagem As Object,
    PoptProvisao As Short,
                                 ByVal parRelatorioLocalOrigem As Boolean,
                                 ByVal dadosSelecaoFuncionario As Seleciona)


        ' General loop counter, reused for the field loops that build the SQL and for the scans of
        ' locVerbasFGTS inside the row loop.
        Dim L As Integer

        ' snpMovimento1 holds the final grouped rows read in the main loop. snpMovimentoNT holds
        ' the installation flags that decide the liquid-verba filter for calculation types 1, 2,
        ' 5, 6 and 7.
        Dim snpMovimento1 As DAORecordset
        Dim snpMovimentoNT As DAORecordset
        ' File number of CritCont.rel, where nature critiques are written during the loop and read
        ' back for the report.
        Dim LocNumeroDaConta As Short
        Dim LocAtual As Short
        ' locLinha is the account key string written to dsConta and used to find an existing row
        ' to merge into.
        Dim locLinha As String
        ' locNaturezaN is the nature taken from ICEvento.inNaturezaConta. locNatureza is the
        ' nature finally chosen after applying category and retification. locNatureza1 is the
        ' value actually stored in tpNatureza.
        Dim locNatureza As String
        Dim locNatureza1 As String
        Dim locNaturezaN As String
        Dim LocInRetificacao As String
        Dim locIdLancamento As String
        Dim locVerbaLiquido As Short
        Dim L1 As Short
        ' Fixed below to "ICMovimento". The second query aliases the work table with this same
        ' name, so every column reference built from it stays valid in both queries.
        Dim LocNomeTabelaMovimento As String = ""
        Dim Indice As Short
        ' True only for a category "F", retification "C", expense type 2 row whose verba is in
        ' locVerbasFGTS. It decides the nature, the stored retification flag and whether the value
        ' is negated.
        Dim locTemAjusteDifLiquido As Boolean
        ' Name of the employee table the selection SQL refers to: either "Funcionario" itself or a
        ' temporary work table created below. Any value other than "Funcionario" means a work
        ' table exists and must be deleted on every exit path.
        Dim locLotacaoCriaTemp As String

        On Error GoTo Trata_Erro

        ' Verba selection is loaded only when the class flag locGerouMovto says no movement was
        ' generated yet in this instance.
        If Not locGerouMovto Then
            SelecionaVerbas()
        End If

        ' Stores the origin choice made by the caller before any SQL is built.
        RelatorioLocalContabilOrigem = parRelatorioLocalOrigem

        ' The liquid-pay verba for this calculation type. Every branch of the verba filter below
        ' either excludes it or restricts to it.
        locVerbaLiquido = funLeituraVerbaLiquidoIC(PtpCalculo)

        LocNomeTabelaMovimento = "ICMovimento"

        ' Creates the temporary movement table named by the caller before the delete and the
        ' inserts below target it.
        CriaTabelaTempMovimento(LocNomeTabela)

        ' Called before any read of locContainerICTipo. The mask, organogram code and flags used
        ' below all come from that container.
        Call AbreICTipo()

        'Ao escrevendo na tabela de movimento a lotação é cortada pelo tamanho da mascara que esta setada no ICTipo e
        'estou utilizando para fazer a separação dos movimentos sempre a primeira expressão a esquerda antes do ([x](x)x),
        'então quando a mascara termina sem o último grupo por exemplo.  26.281.30.0001.08.122.0032.0000.0000 por exemplo pegou o
        'ultimo e zerou ficando 26.281.30.0001.08.122.0032.0000.00 dai não tem o primeiro grupo entre paranteses para pegar a lotação,
        'então usei o tamanho da mascara e gravei direto pelo tamanho da mascara do ICTipo
        LocTamanhoMascaraGeraMov = VB6Methods.Len6(MontaLotacaoOrg(locContainerICTipo!dsMascaraOrganograma.Value, 8))

        ' Dimensioned to 17 and filled from index 1, so index 0 is unused. The order matters: it
        ' fixes the column order in both SELECT lists and GROUP BY clauses, and the position of
        ' each value in locLinha. Position 8 (cdFonteRecurso) gets an extra "0@" in front of it,
        ' so inserting a field before it shifts that marker.
        ReDim locCamposConta(17)
        locCamposConta(1) = "cdContaContabil"
        locCamposConta(2) = "cdDespesa"
        locCamposConta(3) = "cdFornecedor"
        locCamposConta(4) = "cdUnidadeFinanceira"
        locCamposConta(5) = "cdObjetoDespesa"
        locCamposConta(6) = "cdContaExercicioAPagar"
        locCamposConta(7) = "cdBancoCaixa"
        locCamposConta(8) = "cdFonteRecurso"
        locCamposConta(9) = "cdContraFonteRecurso"
        locCamposConta(10) = "cdCentroCusto"
        locCamposConta(11) = "cdFornecedorRetencao"
        locCamposConta(12) = "cdUnidadeGestora"
        locCamposConta(13) = "cdConvenio"
        locCamposConta(14) = "idEducacao"
        locCamposConta(15) = "nrContrato"
        locCamposConta(16) = "cdAplicacao"
        locCamposConta(17) = "cdTCE"

        ' Opened for Output, so a previous CritCont.rel is truncated. After the loop, a non-empty
        ' file means at least one critique was written in this run.
        LocNumeroDaConta = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(LocNumeroDaConta, RetornaDiretorioEmpresa() & "\CritCont.rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        'Exclui registros antes de incluir
        glbSQL = "Delete * from " & LocNomeTabela
        ' With the line above, deletes earlier output for the same end date, calculation type and
        ' qualification. A rerun therefore starts from an empty set instead of adding onto old
        ' totals in the merge step.
        glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
        glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The work table is dropped first so that the SELECT ... INTO below can create it again.
        ' This call passes option 128, unlike the other calls in this method.
        glbSQL = "drop table WKICMOVIMENTOSINTETICOAJUSTE"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Set before the long query and row loop.
        glbBotaoCancela = True

        glbSQL = "Select * from Instalacao13Salario, InstalacaoRescisao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimentoNT) Then
            GoTo Trata_Erro
        End If

        Call VB6Methods.DoEvents6()
        ' By default the selection SQL uses the Funcionario table directly.
        locLotacaoCriaTemp = "Funcionario"

        'Criar arquivo temporário de funcionário
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) _
       Or (dadosSelecaoFuncionario.inCedencia) _
       Or (dadosSelecaoFuncionario.inFuncao) _
        Then
            ' A work table is needed when the selection's end month differs from glbDtRef's month,
            ' or when cedência or função selection is on. The name comes from the timer. For
            ' example, a timer value of 45296.7 formatted with "000000" gives "045297", so the
            ' table is "workt045297".
            locLotacaoCriaTemp = "workt" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locLotacaoCriaTemp, dadosSelecaoFuncionario, False, False, False)
        End If

        ' First pass: sums vlLotacao into WKICMOVIMENTOSINTETICOAJUSTE, keeping the adjusted
        ' matrícula, contract, verba and local columns alongside the normal keys. The later update
        ' by cdVerbaAjustada and cdLocalContabilAjustado depends on these columns.
        glbSQL = "SELECT DISTINCT " & LocNomeTabelaMovimento & ".cdVerba, cdVerbaRetencao, dtLancamento, SUM(" & LocNomeTabelaMovimento & ".vlLotacao) as vlLotacao, "
        glbSQL = glbSQL & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & LocNomeTabelaMovimento & ".cdLocalContabil, "
        glbSQL = glbSQL & " ICEvento.cdEvento, icEvento.inNaturezaConta, " & LocNomeTabelaMovimento & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & LocNomeTabelaMovimento & ".cdCategoriaEconomica"
        For L = 1 To 17
            glbSQL = glbSQL & "," & LocNomeTabelaMovimento & "." & locCamposConta(L)
        Next L
        glbSQL = glbSQL & " , icmovimento.cdmatriculaajustada, icmovimento.sqContratoAjustado, icmovimento.cdVerbaAjustada "
        ' The adjusted local falls back to the verba's own local. For example,
        ' cdLocalContabilAjustado 0 with cdLocalContabilVerba 37 stores 37. The work table
        ' therefore never carries cdLocalContabilVerba itself, only this computed column.
        glbSQL = glbSQL & " , CASE WHEN icmovimento.cdLocalContabilAjustado > 0 THEN icmovimento.cdLocalContabilAjustado ELSE icmovimento.cdLocalContabilVerba END as cdLocalContabilAjustado"
        glbSQL = glbSQL & " , icmovimento.cdmatricula, icmovimento.sqContrato, icmovimento.SQHABILITACAO, icmovimento.tpcalculo, icmovimento.cdreferencia "
        glbSQL = glbSQL & " into WKICMOVIMENTOSINTETICOAJUSTE "
        glbSQL = glbSQL & " from " & LocNomeTabelaMovimento & ", ICEvento, Verba, ICLotacaoOrganograma  "
        ' With the ICTipo flag on and filtering option "O", the Funcionario join is left out and
        ' "1 = 1" opens the WHERE. This keeps the query valid, because every later condition
        ' starts with " and".
        If locContainerICTipo!inAjustaLiquidoLocalDespesaInformada.AsBoolean Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL += " , Funcionario "
            End If
            glbSQL = glbSQL & " where  "
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula = " & LocNomeTabelaMovimento & ".cdMatricula "
                glbSQL = glbSQL & " and  Funcionario.sqContrato = " & LocNomeTabelaMovimento & ".sqContrato "
            Else
                glbSQL += "  1 = 1"
            End If
        Else
            glbSQL += " , Funcionario "
            glbSQL = glbSQL & " where  "
            glbSQL = glbSQL & " Funcionario.cdMatricula = " & LocNomeTabelaMovimento & ".cdMatricula "
            glbSQL = glbSQL & " and  Funcionario.sqContrato = " & LocNomeTabelaMovimento & ".sqContrato "
        End If

        ' Both branches append the same date range, PDtDe to PDtAte, formatted as mm/dd/yyyy
        ' literals.
        If PoptDtCompetencia Then
            glbSQL = glbSQL & " and (dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & " and (dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        ' Calculation type 3 is not restricted by qualification; every other type filters
        ' sqHabilitacao by PsqCalculo.
        If PtpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
        End If
        glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
        ' Verba and ICEvento join on the verba code and reference. ICEvento and
        ' ICLotacaoOrganograma are restricted to the class-level exercise year and month. The
        ' lotação is taken at organogram level 7 of the ICTipo organogram, matched through the
        ' movement's cdLocalContabil.
        glbSQL = glbSQL & " and Verba.cdverba = " & LocNomeTabelaMovimento & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdEvento = " & LocNomeTabelaMovimento & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdReferencia = " & LocNomeTabelaMovimento & ".cdReferencia  "
        glbSQL = glbSQL & " and ICEvento.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL & " and ICEvento.nrMesExercicio =" & CStr(locMesExercicio)
        glbSQL &= " and ICLotacaoOrganograma.cdOrganograma =" & locContainerICTipo!cdOrganogramaContabil.Value
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & CStr(locMesExercicio)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdLocalContabil = " & LocNomeTabelaMovimento & ".cdLocalContabil "
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrNivel = 7"

        ' Liquid-verba rule for each calculation type. Type 9 always excludes the liquid verba.
        ' Types 5 to 7 and 1 to 2 depend on the installation flags. Any other type depends on
        ' locTpCalculo, LocInSituacaoEncargosComp and the ICTipo vacation flag.
        If PtpCalculo = 9 Then
            glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
        Else
            If PtpCalculo = 5 _
           Or PtpCalculo = 6 _
           Or PtpCalculo = 7 Then
                ' When the flag is set, the liquid verba is dropped and only verbas linked to
                ' process type 8 in VerbaTipoProcesso remain. Otherwise the query keeps only the
                ' liquid verba, verba 1013 and whatever funRetornaVerbasFormulasSELECT_IN appends.
                If snpMovimentoNT![inNaoTransita13Folha].Value Then
                    glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                    glbSQL = glbSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                    glbSQL = glbSQL & "            where VerbaTipoProcesso.cdVerba = Verba.cdVerba"
                    glbSQL = glbSQL & "              and cdTipoProcesso = 8)"
                Else
                    glbSQL = glbSQL & "  and  (Verba.cdVerba = " & CStr(locVerbaLiquido)
                    glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "
                    ' The function's text is placed inside the open parenthesis, so it must be
                    ' empty or continue the OR list.
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
                End If
            Else
                If PtpCalculo = 1 Or PtpCalculo = 2 Then
                    ' Same choice for calculation types 1 and 2, driven by the rescission flag
                    ' instead of the 13th-salary flag.
                    If snpMovimentoNT![inNaoTransitaRescFolha].Value Then
                        glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                    Else
                        glbSQL = glbSQL & "  and  (Verba.cdVerba = " & CStr(locVerbaLiquido)
                        glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "
                        glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
                    End If
                Else
                    'FolhaCompl
                    If PtpCalculo <> 2 Then
                        ' For locTpCalculo 10 with LocInSituacaoEncargosComp 1, the liquid verba
                        ' is excluded by event code rather than by Verba.
                        If locTpCalculo = 10 And LocInSituacaoEncargosComp = 1 Then
                            glbSQL = glbSQL & " and ICEvento.cdEvento <> " & CStr(locVerbaLiquido)
                        Else
                            ' When ICTipo has inFeriasAnaliticas set, the liquid verba is
                            ' excluded. Otherwise the query keeps only the liquid verba, verba
                            ' 1013 and the formula verbas.
                            If locContainerICTipo!inFeriasAnaliticas.AsBoolean Then
                                glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                            Else
                                glbSQL = glbSQL & "  and  (ICEvento.cdEvento = "
                                Call funLeituraVerbaLiquidoIC(locTpCalculo)
                                glbSQL = glbSQL & CStr(locVerbaLiquido)
                                glbSQL = glbSQL & "  or   ICEvento.cdEvento = 1013 "
                                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & ") "
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Employee selection. Without option "O", funSQLSelecao supplies the conditions. When a
        ' work table was created, the whole SQL is passed through
        ' subTabWorkFuncionarioSubstituicao with that table's name.
        If locContainerICTipo!inAjustaLiquidoLocalDespesaInformada.AsBoolean Then
            'Tratamento de Seleção
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL = glbSQL & funSQLSelecao(locLotacaoCriaTemp, dadosSelecaoFuncionario)
                If locLotacaoCriaTemp <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locLotacaoCriaTemp, glbSQL)
                End If
            End If

            ' Option "O" filters by lotação instead of by employee. The movement's local must be
            ' one of the locals mapped to the chosen lotações in the same exercise month.
            ' inSelecionaExceto turns this into NOT IN.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                glbSQL &= " AND  "
                If dadosSelecaoFuncionario.inSelecionaExceto = True Then
                    glbSQL &= " NOT "
                End If

                glbSQL &= "   ( " & LocNomeTabelaMovimento
                ' The first pass still has the raw ICMovimento columns, so the origin variant
                ' compares cdLocalContabilVerba here.
                If locRelatorioLocalContabilOrigem = False Then
                    glbSQL &= ".cdLocalContabil "
                Else
                    glbSQL &= ".cdLocalContabilVerba "
                End If

                glbSQL &= " IN ( SELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "

                ' Only the first element opens the WHERE clause and the lotação IN list; later
                ' ones add a comma. For example, SelecaoLotacao(1) = "A" and (2) = "B" give ...
                ' CDLOTACAO IN ("A" , "B" ) ) ).
                For Indice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                    If Indice = 1 Then
                        glbSQL &= "   WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & CStr(locAnoExercicio)
                        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & CStr(locMesExercicio)
                        glbSQL &= "   and ICLotacaoOrganograma.CDLOTACAO IN ("
                    Else
                        glbSQL &= " , "
                    End If
                    ' Each lotação is trimmed, has its quotes doubled and is wrapped in double
                    ' quotes.
                    glbSQL &= """" & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(Indice))) & """"
                Next

                ' Closes the lotação IN list, the sub-select and the parenthesis opened after
                ' AND/NOT.
                glbSQL &= " ) ) "
                glbSQL &= ")"
            End If
        Else
            ' Without the ICTipo flag, the employee selection always applies, with the same
            ' work-table substitution.
            glbSQL = glbSQL & funSQLSelecao(locLotacaoCriaTemp, dadosSelecaoFuncionario)
            If locLotacaoCriaTemp <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locLotacaoCriaTemp, glbSQL)
            End If
        End If

        ' Holds the GROUP BY clause. It must list every non-aggregated column of the SELECT above,
        ' in the same expressions.
        Dim tmpORDER_BY As String = ""

        tmpORDER_BY = " group by " & LocNomeTabelaMovimento & ".cdVerba," & LocNomeTabelaMovimento & ".cdVerbaRetencao,dtLancamento, "
        tmpORDER_BY = tmpORDER_BY & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & LocNomeTabelaMovimento & ".cdLocalContabil"
        tmpORDER_BY = tmpORDER_BY & " ,ICEvento.cdEvento, dsEvento, inNaturezaConta, " & LocNomeTabelaMovimento & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & LocNomeTabelaMovimento & ".cdCategoriaEconomica"

        For L = 1 To 17
            tmpORDER_BY = tmpORDER_BY & "," & LocNomeTabelaMovimento & "." & locCamposConta(L)
        Next


        glbSQL = glbSQL & tmpORDER_BY

        ' The trailing GROUP BY columns repeat the adjusted columns and the CASE expression
        ' exactly as selected. Without them the grouped SELECT INTO would not be valid.
        glbSQL = glbSQL & " , icmovimento.cdmatriculaajustada, icmovimento.sqContratoAjustado, icmovimento.cdVerbaAjustada"
        glbSQL = glbSQL & " , CASE WHEN icmovimento.cdLocalContabilAjustado > 0 THEN icmovimento.cdLocalContabilAjustado ELSE icmovimento.cdLocalContabilVerba END"
        glbSQL = glbSQL & " , icmovimento.cdmatricula, icmovimento.sqContrato, icmovimento.SQHABILITACAO, icmovimento.tpcalculo, icmovimento.cdreferencia "

        ' Runs the SELECT ... INTO that fills WKICMOVIMENTOSINTETICOAJUSTE; failure goes to
        ' Trata_Erro.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            snpWork.Close()

            GoTo Trata_Erro

        End If

        ' Runs after the work table is filled and before the second query reads it, so whatever it
        ' changes is what the second pass sees.
        Call subProcessaTipoDespesa1Ajustado("WKICMOVIMENTOSINTETICOAJUSTE")

        'Gera movimento contábil de verba
        glbSQL = "SELECT DISTINCT " & LocNomeTabelaMovimento & ".cdVerba," & LocNomeTabelaMovimento & ".cdVerba,cdVerbaRetencao, dtLancamento, SUM(" & LocNomeTabelaMovimento & ".vlLotacao) as vlLotacao, "
        glbSQL = glbSQL & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & LocNomeTabelaMovimento & ".cdLocalContabil, "
        glbSQL = glbSQL & " ICEvento.cdEvento, ICEVENTO.inNaturezaConta, " & LocNomeTabelaMovimento & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & LocNomeTabelaMovimento & ".cdCategoriaEconomica"
        For L = 1 To 17
            glbSQL = glbSQL & "," & LocNomeTabelaMovimento & "." & locCamposConta(L)
        Next L
        glbSQL = glbSQL & " , icmovimento.cdmatriculaajustada, icmovimento.sqContratoAjustado, icmovimento.cdVerbaAjustada, icmovimento.cdLocalContabilAjustado "
        glbSQL = glbSQL & " from WKICMOVIMENTOSINTETICOAJUSTE AS " & LocNomeTabelaMovimento & ", ICEvento, Verba, ICLotacaoOrganograma  "
        ' Same join choice as the first query. "1 = 1" keeps the WHERE valid when option "O"
        ' leaves the Funcionario join out.
        If locContainerICTipo!inAjustaLiquidoLocalDespesaInformada.AsBoolean Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL += " , Funcionario "
            End If
            glbSQL = glbSQL & " where  "
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula = " & LocNomeTabelaMovimento & ".cdMatricula "
                glbSQL = glbSQL & " and  Funcionario.sqContrato = " & LocNomeTabelaMovimento & ".sqContrato "
            Else
                glbSQL += "  1 = 1"
            End If
        Else
            glbSQL += " , Funcionario "
            glbSQL = glbSQL & " where  "
            glbSQL = glbSQL & " Funcionario.cdMatricula = " & LocNomeTabelaMovimento & ".cdMatricula "
            glbSQL = glbSQL & " and  Funcionario.sqContrato = " & LocNomeTabelaMovimento & ".sqContrato "
        End If

        If PoptDtCompetencia Then
            glbSQL = glbSQL & " and (dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & " and (dtLancamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        ' The period, qualification, calculation, verba, event and organogram filters repeat the
        ' first query's. Changes to the filter must be made in both copies, or the two passes
        ' select different rows.
        If PtpCalculo <> 3 Then
            glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
        End If

        glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
        glbSQL = glbSQL & " and Verba.cdverba = " & LocNomeTabelaMovimento & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdEvento = " & LocNomeTabelaMovimento & ".cdVerba "
        glbSQL = glbSQL & " and ICEvento.cdReferencia = " & LocNomeTabelaMovimento & ".cdReferencia  "
        glbSQL = glbSQL & " and ICEvento.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL & " and ICEvento.nrMesExercicio =" & CStr(locMesExercicio)
        glbSQL &= " and ICLotacaoOrganograma.cdOrganograma =" & locContainerICTipo!cdOrganogramaContabil.Value
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrAnoExercicio =" & CStr(locAnoExercicio)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & CStr(locMesExercicio)
        glbSQL = glbSQL & " and ICLotacaoOrganograma.cdLocalContabil = " & LocNomeTabelaMovimento & ".cdLocalContabil "
        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrNivel = 7"

        ' Same liquid-verba rule as in the first query, read again from snpMovimentoNT, which is
        ' still open here.
        If PtpCalculo = 9 Then
            glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
        Else
            If PtpCalculo = 5 _
           Or PtpCalculo = 6 _
           Or PtpCalculo = 7 Then
                If snpMovimentoNT![inNaoTransita13Folha].Value Then
                    glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                    glbSQL = glbSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                    glbSQL = glbSQL & "            where VerbaTipoProcesso.cdVerba = Verba.cdVerba"
                    glbSQL = glbSQL & "              and cdTipoProcesso = 8)"
                Else
                    glbSQL = glbSQL & "  and  (Verba.cdVerba = " & CStr(locVerbaLiquido)
                    glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
                End If
            Else
                If PtpCalculo = 1 Or PtpCalculo = 2 Then
                    If snpMovimentoNT![inNaoTransitaRescFolha].Value Then
                        glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                    Else
                        glbSQL = glbSQL & "  and  (Verba.cdVerba = " & CStr(locVerbaLiquido)
                        glbSQL = glbSQL & "   or     Verba.cdVerba = 1013 "
                        glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & " )"
                    End If
                Else
                    'FolhaCompl
                    If PtpCalculo <> 2 Then
                        If locTpCalculo = 10 And LocInSituacaoEncargosComp = 1 Then
                            glbSQL = glbSQL & " and ICEVENTO.cdEvento <> " & CStr(locVerbaLiquido)

                        Else
                            If locContainerICTipo!inFeriasAnaliticas.AsBoolean Then
                                glbSQL = glbSQL & " and Verba.cdVerba <> " & CStr(locVerbaLiquido)
                            Else
                                glbSQL = glbSQL & "  and  (ICEVENTO.cdEvento = "
                                Call funLeituraVerbaLiquidoIC(locTpCalculo)
                                glbSQL = glbSQL & CStr(locVerbaLiquido)
                                glbSQL = glbSQL & "  or   ICEVENTO.cdEvento = 1013 "
                                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(PtpCalculo) & ") "
                            End If

                        End If
                    End If
                End If
            End If
        End If

        'Tratamento de Seleção
        'Quando se tratar de transferência de valores de Matrículas entre locais diferentes, 
        'não se deve seleção devido ao parâmetro inOpçãoFiltragem.Value = "O"

        If locContainerICTipo!inAjustaLiquidoLocalDespesaInformada.AsBoolean Then

            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                glbSQL = glbSQL & funSQLSelecao(locLotacaoCriaTemp, dadosSelecaoFuncionario)

                If locLotacaoCriaTemp <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locLotacaoCriaTemp, glbSQL)
                End If

            End If

            ' Same lotação filter as in the first pass, built against the work table.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                glbSQL &= " AND  "
                If dadosSelecaoFuncionario.inSelecionaExceto = True Then
                    glbSQL &= " NOT "
                End If

                glbSQL &= "   ( " & LocNomeTabelaMovimento
                ' The work table has no cdLocalContabilVerba column, so the origin variant
                ' compares cdLocalContabilAjustado. That column already holds the verba local
                ' whenever no adjusted local was set.
                If locRelatorioLocalContabilOrigem = False Then
                    glbSQL &= ".cdLocalContabil "
                Else
                    glbSQL &= ".cdLocalContabilAjustado "
                End If

                glbSQL &= " IN ( SELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "

                For Indice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)

                    If Indice = 1 Then
                        glbSQL &= "   WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & CStr(locAnoExercicio)
                        glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & CStr(locMesExercicio)
                        glbSQL &= "   and ICLotacaoOrganograma.CDLOTACAO IN ("
                    Else
                        glbSQL &= " , "
                    End If
                    glbSQL &= """" & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(Indice))) & """"
                Next

                glbSQL &= " ) ) "
                glbSQL &= ")"
            End If
        Else
            glbSQL = glbSQL & funSQLSelecao(locLotacaoCriaTemp, dadosSelecaoFuncionario)
            If locLotacaoCriaTemp <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locLotacaoCriaTemp, glbSQL)
            End If

        End If

        ' Rebuilds the GROUP BY for the second query. Its trailing adjusted columns are plain
        ' column names here, not the CASE expression.
        tmpORDER_BY = ""
        tmpORDER_BY = " group by " & LocNomeTabelaMovimento & ".cdVerba," & LocNomeTabelaMovimento & ".cdVerbaRetencao,dtLancamento, "
        tmpORDER_BY = tmpORDER_BY & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, " & LocNomeTabelaMovimento & ".cdLocalContabil"
        tmpORDER_BY = tmpORDER_BY & " ,ICEvento.cdEvento, dsEvento, ICEVENTO.inNaturezaConta, " & LocNomeTabelaMovimento & ".cdTipoDespesa, cdTipoDespesaRetencao, ICLotacaoOrganograma.cdLotacao,cdCategoriaRetencao, " & LocNomeTabelaMovimento & ".cdCategoriaEconomica"

        For L = 1 To 17
            tmpORDER_BY = tmpORDER_BY & "," & LocNomeTabelaMovimento & "." & locCamposConta(L)
        Next


        glbSQL = glbSQL & tmpORDER_BY

        glbSQL = glbSQL & " , icmovimento.cdmatriculaajustada, icmovimento.sqContratoAjustado, icmovimento.cdVerbaAjustada, icmovimento.cdLocalContabilAjustado "

        'Faz processamento linha a linha gravando movimento contábil
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimento1) Then
            snpWork.Close()
            GoTo Trata_Erro
        End If

        ' The installation flags are no longer needed once both queries have been built.
        snpMovimentoNT.Close()
        While Not snpMovimento1.EOF
            ' Reset for every row, because the nature and retification logic below reads it even
            ' on paths that never test the FGTS list.
            locTemAjusteDifLiquido = False
            LocAtual = LocAtual + 1
            ' Progress text appears only in the desktop environment. It shows the current row
            ' against the recordset's RecordCount.
            If supAmbienteDesktop() Then
                pnlMensagem.Text = "Gerando Movimento Sintético " & CStr(LocAtual) & " de " & CStr(snpMovimento1.RecordCount)
                pnlMensagem.Refresh()
            End If
            ' DoEvents lets queued UI events run before locInterrompe is checked. When it is set,
            ' Trata_Exit removes the work table and closes the recordset and CritCont.rel without
            ' printing the critique report.
            Call VB6Methods.DoEvents6()
            'Interrompe processamento de geração de movimento contábio
            If locInterrompe Then
                GoTo Trata_Exit
            End If
            'Grava arquivo de Trabalho
            locLinha = " @0@0@"

            ' Builds the account key. Starting from " @0@0@", each of the 17 fields is appended
            ' followed by "@", with an extra "0@" before field 8. The result has 21 "@"
            ' separators. cdConvenio and nrContrato are passed to TrataNulo with "S"; every other
            ' field with "V".
            For L1 = 1 To 17

                If locCamposConta(L1) = "cdConvenio" Or locCamposConta(L1) = "nrContrato" Then
                    glbParametro = "S"
                Else
                    glbParametro = "V"
                End If

                If L1 = 8 Then
                    locLinha = locLinha & "0@"
                End If
                locLinha = locLinha & TrataNulo(snpMovimento1(locCamposConta(L1)).Value, glbParametro) & "@"
            Next L1

            ' The event's own nature: a true inNaturezaConta means debit "D", anything else credit
            ' "C".
            If snpMovimento1![inNaturezaConta].Value = True Then
                locNaturezaN = "D"
            Else
                locNaturezaN = "C"
            End If


            'Natureza associada à verba

            locIdLancamento = "1"

            ' Category "F" rows: unretified rows ("B") keep the event nature. Expense type 2 with
            ' retification "C" keeps it too, unless the verba is in locVerbasFGTS.
            If snpMovimento1![TpCategoria].Value = "F" Then
                If snpMovimento1![inRetificacao].Value = "B" Then
                    locNatureza = locNaturezaN
                Else
                    If snpMovimento1![inRetificacao].Value = "C" And snpMovimento1![cdTipoDespesa].Value = 2 Then
                        'Checa se despesa é referente a movimento de retenção de FGTS
                        'Quando for ajustado em caso de cálculo de subfolha em Folha Normal.
                        locTemAjusteDifLiquido = False
                        ' Scans locVerbasFGTS from index 1 for this verba. A match marks the row
                        ' for adjustment and changes its nature, its stored flag and its sign
                        ' below.
                        For L = 1 To VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
                            If snpMovimento1![cdverba].Value = locVerbasFGTS(L) Then
                                locTemAjusteDifLiquido = True
                                Exit For
                            End If
                        Next L
                    End If

                    If snpMovimento1![inRetificacao].Value = "C" And snpMovimento1![cdTipoDespesa].Value = 2 And Not locTemAjusteDifLiquido Then
                        locNatureza = locNaturezaN
                    Else
                        glbParametro = False
                        ' Repeats the FGTS membership test into glbParametro for the remaining
                        ' category "F" cases.
                        For L = 1 To VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
                            If snpMovimento1![cdverba].Value = locVerbasFGTS(L) Then
                                glbParametro = True
                                Exit For
                            End If
                        Next L

                        ' For an FGTS verba with credit event nature, the row's retification flag
                        ' becomes the nature. For example, inRetificacao "D" gives "D", while "C"
                        ' keeps "C".
                        If glbParametro = True And locNaturezaN = "C" Then
                            If locNaturezaN = snpMovimento1![inRetificacao].Value Then
                                locNatureza = locNaturezaN
                            Else
                                locNatureza = snpMovimento1![inRetificacao].Value
                            End If
                        Else
                            'se não for C, Ajuste de Low em Processo de subfolha de 13º para salvar a verba de Ordem 15 que esta zerada e com ajuste
                            If snpMovimento1![inRetificacao].Value = "C" Then
                                locNatureza = "D"
                            Else
                                locNatureza = "C"
                            End If

                        End If
                    End If
                End If
            Else

                'Ajuste para verbas de proventos realizando os lançamentos corretamente como crédito
                If snpMovimento1![inRetificacao].Value = "B" Then
                    locNatureza = locNaturezaN

                    'Adicionado condicional do TpCategoria para agregar os casos específicos de informação cadastral. Exemplo das verbas 8150.
                    If snpMovimento1![TpCategoria].Value = "D" Then
                        If locNaturezaN <> "C" Then
                            ' Writes a critique line but does not skip the row; it is still
                            ' written with the event nature.
                            VB6FileMethods.FilePrintLine6(LocNumeroDaConta, "Natureza (" & locNaturezaN & ") Inválida p/ Desconto Funcionário Verba =" & snpMovimento1![cdverba].Value & " Local Contábil = " & snpMovimento1![cdLocalContabil].Value)

                        End If
                    Else
                        If locNaturezaN <> "D" Then
                            VB6FileMethods.FilePrintLine6(LocNumeroDaConta, "Natureza (" & locNaturezaN & ") Inválida p/ Prov/Vant Funcionário Verba =" & snpMovimento1![cdverba].Value & " Local Contábil = " & snpMovimento1![cdLocalContabil].Value)

                        End If
                    End If
                Else
                    ' Retified non-"F" rows use the flipped nature: "C" gives "D", and any other
                    ' value gives "C".
                    If snpMovimento1![inRetificacao].Value = "C" Then
                        locNatureza = "D"
                    Else
                        locNatureza = "C"

                    End If
                End If
            End If

            ' Both branches give locNatureza, so locNatureza1 always ends up equal to locNatureza.
            If locNaturezaN = locNatureza Then
                locNatureza1 = locNaturezaN
            Else
                locNatureza1 = locNatureza
            End If


            'Retificação

            If snpMovimento1![inRetificacao].Value <> "B" Then
                If snpMovimento1![cdTipoDespesa].Value <> 2 _
               Or (snpMovimento1![cdTipoDespesa].Value = 2 And locTemAjusteDifLiquido) Then
                    LocInRetificacao = snpMovimento1![inRetificacao].Value
                Else
                    LocInRetificacao = " "
                End If
            Else
                LocInRetificacao = " "
            End If

            'Caso exista um lançamento para a verba com a mesma rubrica, centro de custo e fornecedor, da natureza
            'D ou C, os valores devem ser somados os lançamentos devem ser unidos
            'Separa as informações necessárias para consultar arquivos de restart

            glbSQL = "Select * from " & LocNomeTabela
            ' Looks for an output row with the same key. cdLocalContabil and cdCategoriaEconomica
            ' are not part of the match, so rows that differ only in these add into the row
            ' inserted first.
            glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
            glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
            glbSQL = glbSQL & " and cdVerba = " & snpMovimento1![cdverba].Value

            ' Retention verba and category take part in the match only when the row has a
            ' retention verba above zero.
            If snpMovimento1![cdVerbaRetencao].Value > 0 Then
                glbSQL = glbSQL & " and cdVerbaRetencao = " & snpMovimento1![cdVerbaRetencao].Value
                glbSQL = glbSQL & " and cdCategoriaRetencao = '" & snpMovimento1![cdCategoriaRetencao].Value & "'"
            End If

            glbSQL = glbSQL & " and idLancamento = '" & locIdLancamento & "'"
            glbSQL = glbSQL & " and tpNatureza = '" & TrataNulo(locNatureza1, "S") & "'"
            glbSQL = glbSQL & " and cdTipoDespesa = '" & snpMovimento1![cdTipoDespesa].Value & "'"
            glbSQL = glbSQL & " and dsConta ='" & locLinha & "'"
            glbSQL = glbSQL & " and inRetificacao ='" & LocInRetificacao & "'"

            ' The lotação is cut to the ICTipo mask length in both the lookup and the insert so
            ' they compare equal. For example, with a length of 10, "26.281.30.0001" becomes
            ' "26.281.30.".
            glbSQL = glbSQL & " and cdLotacao = '" & Left(snpMovimento1![cdLotacao].Value, LocTamanhoMascaraGeraMov) & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                snpWork.Close()
                GoTo Trata_Erro

            End If

            ' No existing row: inserts a new one with the same key fields the lookup used.
            If snpWork1.EOF Then
                glbSQL = "INSERT INTO " & LocNomeTabela & " ("
                glbSQL = glbSQL & "dtLancamento,"
                glbSQL = glbSQL & "tpCalculo,"
                glbSQL = glbSQL & "sqHabilitacao,"
                glbSQL = glbSQL & "cdLocalContabil,"
                glbSQL = glbSQL & "cdVerba, "
                glbSQL = glbSQL & "cdCategoriaEconomica, "
                glbSQL = glbSQL & "cdVerbaRetencao, "
                glbSQL = glbSQL & "cdCategoriaRetencao, "
                glbSQL = glbSQL & "cdTipoDespesa, "
                glbSQL = glbSQL & "cdTipoDespesaRetencao, "
                glbSQL = glbSQL & "idLancamento, "
                glbSQL = glbSQL & "tpNatureza, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "inDeduzirRetificacao,"
                glbSQL = glbSQL & "vlLotacao, "
                glbSQL = glbSQL & "dsConta) values ("
                glbSQL = glbSQL & "#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & CStr(PtpCalculo)
                glbSQL = glbSQL & ", " & CStr(PsqCalculo)
                glbSQL = glbSQL & ", " & snpMovimento1![cdLocalContabil].Value
                glbSQL = glbSQL & ", " & snpMovimento1![cdverba].Value

                glbSQL = glbSQL & ", '" & snpMovimento1![cdCategoriaEconomica].Value & "'"

                ' Without a retention verba, the columns get '0' and a single space. A later row
                ' without retention then matches on the other key fields only.
                If snpMovimento1![cdVerbaRetencao].Value > 0 Then
                    glbSQL = glbSQL & ", " & snpMovimento1![cdVerbaRetencao].Value
                    glbSQL = glbSQL & ", '" & snpMovimento1![cdCategoriaRetencao].Value & "'"
                Else
                    glbSQL &= (",'0' ")
                    glbSQL &= (",' ' ")
                End If

                glbSQL = glbSQL & ", """ & supDuplicaAspas(snpMovimento1![cdTipoDespesa].Value) & """"
                ' A null retention expense type is stored as 0.
                If IsNull(snpMovimento1![cdTipoDespesaRetencao].Value) Then
                    glbSQL = glbSQL & ", 0"
                Else
                    glbSQL = glbSQL & ", " & snpMovimento1![cdTipoDespesaRetencao].Value
                End If

                glbSQL = glbSQL & ", """ & supDuplicaAspas(locIdLancamento) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(TrataNulo(locNatureza1, "S")) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocInRetificacao) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(Left(snpMovimento1![cdLotacao].Value, LocTamanhoMascaraGeraMov)) & """"

                ' inDeduzirRetificacao is -1 when the retention expense type is 1, and 0
                ' otherwise.
                If snpMovimento1![cdTipoDespesaRetencao].Value = 1 Then
                    glbSQL = glbSQL & ", -1"
                Else
                    glbSQL = glbSQL & ", 0"

                End If

                Dim locValLotacao As Double
                locValLotacao = snpMovimento1![vlLotacao].Value
                ' The value is negated on insert for retification "C", expense type 2 rows without
                ' the FGTS adjustment. For example, 150.00 is stored as -150.00.
                If snpMovimento1![inRetificacao].Value = "C" And Val(snpMovimento1![cdTipoDespesa].Value) = 2 And Not locTemAjusteDifLiquido Then
                    locValLotacao = locValLotacao * -1
                End If
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValLotacao)
                ' dsConta is stored with at most 200 characters of the key string.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locLinha, 1, 200)) & """"


                glbSQL = glbSQL & ")"
                If snpMovimento1![cdMatriculaAjustada].Value > 0 And Val(snpMovimento1![cdTipoDespesa].Value) = 4 Then
                    glbSQL = "update " & LocNomeTabela
                    glbSQL = glbSQL & " set vlLotacao = vlLotacao -" & supConverteNumeroFormatoAmericano(locValLotacao)
                    glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
                    glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
                    glbSQL = glbSQL & " and cdVerba = " & snpMovimento1![CDverbaAJUSTADa].Value
                    glbSQL = glbSQL & " and cdLocalContabil = " & snpMovimento1![CDLOCALCONTABILAJUSTADO].Value

                End If


            Else

                ' Existing row: the group's value is added onto it with the same key conditions as
                ' the lookup.
                glbSQL = "update " & LocNomeTabela

                Dim locValLotacao As Double
                locValLotacao = snpMovimento1![vlLotacao].Value
                glbSQL = glbSQL & " set vlLotacao = vlLotacao +" & supConverteNumeroFormatoAmericano(locValLotacao)


                glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
                glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
                glbSQL = glbSQL & " and cdVerba = " & snpMovimento1![cdverba].Value

                If snpMovimento1![cdVerbaRetencao].Value > 0 Then
                    glbSQL = glbSQL & " and cdVerbaRetencao = " & snpMovimento1![cdVerbaRetencao].Value
                    glbSQL = glbSQL & " and cdCategoriaRetencao = '" & snpMovimento1![cdCategoriaRetencao].Value & "'"
                End If

                glbSQL = glbSQL & " and idLancamento = '" & locIdLancamento & "'"
                glbSQL = glbSQL & " and tpNatureza = '" & TrataNulo(locNatureza1, "S") & "'"
                glbSQL = glbSQL & " and cdTipoDespesa = '" & snpMovimento1![cdTipoDespesa].Value & "'"
                glbSQL = glbSQL & " and dsConta ='" & locLinha & "'"
                glbSQL = glbSQL & " and inRetificacao ='" & LocInRetificacao & "'"

                glbSQL = glbSQL & " and cdLotacao = '" & Left(snpMovimento1![cdLotacao].Value, LocTamanhoMascaraGeraMov) & "'"


                If snpMovimento1![cdMatriculaAjustada].Value > 0 And snpMovimento1![cdTipoDespesa].Value = 4 Then
                    glbSQL = "update " & LocNomeTabela
                    glbSQL = glbSQL & " set vlLotacao = vlLotacao -" & supConverteNumeroFormatoAmericano(locValLotacao)
                    glbSQL = glbSQL & " where dtLancamento =#" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & CStr(PtpCalculo)
                    glbSQL = glbSQL & " and sqHabilitacao =" & CStr(PsqCalculo)
                    glbSQL = glbSQL & " and cdVerba = " & snpMovimento1![CDverbaAJUSTADa].Value
                    glbSQL = glbSQL & " and cdLocalContabil = " & snpMovimento1![CDLOCALCONTABILAJUSTADO].Value

                End If


            End If

            ' Executes whichever statement glbSQL holds last for this row; failure closes snpWork1
            ' and goes to Trata_Erro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                snpWork1.Close()
                GoTo Trata_Erro
            End If
            snpWork1.Close()
            L = L + 1

            snpMovimento1.MoveNext()

        End While

        ' Errors are ignored while the ICTipo container is released.
        On Error Resume Next
        locContainerICTipo = Nothing

        ' From here on there is no handler, so an error while closing or printing the report goes
        ' back to the caller.
        On Error GoTo 0
        snpMovimento1.Close()
        VB6FileMethods.FileClose6(LocNumeroDaConta)

        ' The critique report is printed only when the loop wrote at least one line. The file is
        ' reopened for input and each line is sent to the report under a header built from the
        ' company name and glbDtRef's month.
        If FileLen(RetornaDiretorioEmpresa() & "\CritCont.rel") > 0 Then
            VB6FileMethods.FileOpen6(LocNumeroDaConta, RetornaDiretorioEmpresa() & "\CritCont.rel", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@><@Críticas encontradas  @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing)
            locLinha = Space(80)
            While Not VB6FileMethods.EOF6(LocNumeroDaConta)
                locLinha = VB6FileMethods.FileLineInput6(LocNumeroDaConta)
                supImprimeLinha(locLinha, "")
            End While
            supFinalizaRelatorio(Nothing)
            VB6FileMethods.FileClose6(LocNumeroDaConta)
        End If

        ' The timer-named employee work table is removed once the movement is written.
        If locLotacaoCriaTemp <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locLotacaoCriaTemp)
        End If


        Exit Sub

Trata_Erro:
        ' Every error path first removes the employee work table, if one was created.
        If locLotacaoCriaTemp <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locLotacaoCriaTemp)
        End If

        ' supVerificaErro decides the outcome. Result 1 retries the failing statement. Result 2
        ' clears the form through supLimpaForm and leaves. Any other result leaves directly.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Nothing)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' Reached only when the loop sees locInterrompe. It removes the work table, releases the ICTipo
' container and closes the recordset and the critique file without printing it.
Trata_Exit:
        If locLotacaoCriaTemp <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locLotacaoCriaTemp)
        End If

        locContainerICTipo = Nothing

        On Error GoTo 0
        snpMovimento1.Close()
        VB6FileMethods.FileClose6(LocNumeroDaConta)
        Exit Sub

    End Sub


End Class
