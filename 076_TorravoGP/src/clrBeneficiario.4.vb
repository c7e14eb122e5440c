' Produces the beneficiary report from the export panel in three stages. First it selects
' beneficiaries active at the end of the chosen period, joined to employee, person, lotação, cargo
' and vínculo data, and hands them to ProcessaFuncionarios, which fills a temporary table in the
' work database. That table is then read back in break order and walked alongside an ordered list
' of lotações, printing lotação, cargo or vínculo, pension-type and payment-mode groups with
' running totals. Class fields (locNomeTabela, LocMascara, locTabNiveis, the Loc totals and the
' recordsets) carry this state between the click handler and the Analisar_Quebra_*, Imprime* and
' Cabecalho routines.
Imports GP.DAO
Imports VBLibrary
Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Export confirm button; the click routine only acts when this is the form's active control.
    ''' </summary>
    Public WithEvents cmdOkexporta As SUControls.ISUCommandButton

#Region "Controles"


    ''' <summary>
    ''' Runs the whole export in a fixed order: validate, create the temp table, query the
    ''' employees, fill the temp table, reread it in break order, print with group breaks, print
    ''' closing totals, then release recordsets and tables through the label chain at the end.
    ''' </summary>
    Public Sub cmdOkexporta_Click()
        Dim locselect As String
        ' Acts only while focus is on the export button, so the routine does nothing when called
        ' with focus elsewhere.
        If Form.ActiveControl6 Is cmdOkexporta Then
            locselect = ""
            ' A calculation type is required; with nothing chosen the user is warned and focus
            ' returns to the combo, and nothing else runs.
            If cboTpCalculo.ListIndex = -1 Then
                Call SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                Call SULibrary.modSULIB.supVoltaCampo(cboTpCalculo)
            Else
                ' Reloads cbosqcalculo for locTpCalculo, using a date built from "01/" plus the
                ' month and year of dtDe and then reformatted as mm/dd/yyyy, so the lookup date is
                ' the first day of the starting month.
                Call modGPLIB.cboSqCalculoCarregarTabela(cbosqcalculo, locTpCalculo, VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))

                ' Seleciona stays disabled and the hourglass stays on for the run; the cleanup at
                ' the end restores the default pointer.
                sbbButtonBar.Buttons("Seleciona").Enabled = False
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Temp table name comes from the seconds since midnight, padded to six digits; for
                ' example 3725.4 seconds gives "TMP003725". CriaTabelaTemp and DestroiTabelaTemp
                ' both work on this name.
                locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                If Not CriaTabelaTemp() Then
                    SULibrary.modSULIB.supSMsgBox("Erro na criação da tabela temporária no Banco de Dados GPWork.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' A zero organograma stands for "not chosen" and is replaced by the main one,
                ' because every later query filters on this code.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
                End If

                ' LocMascara is filled from the lotação mask of the chosen organograma before any
                ' rows are processed.
                LocMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

                ' The header level is the deeper of the totalization and page-break levels; for
                ' example totalization 2 and page break 3 give 3.
                locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                                        dadosSelecaoFuncionario.nrNivelTotalizacao,
                                        dadosSelecaoFuncionario.nrNivelSaltoPagina)
                ' Zero means no prefix grouping; otherwise this holds the length of a lotação code
                ' cut at the header level. The ORDER BY and the matching loop below both use it
                ' with Left.
                LocTamanhoMascara = 0
                If locNivelCabecalho > 0 Then
                    LocTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
                End If

                ' Holds either the live table name "Funcionario" or a generated work-table name;
                ' later code compares it to "Funcionario" to decide on substitution and deletion.
                Dim locTabelaFuncionario As Object
                locTabelaFuncionario = "Funcionario"

                'trecho de funcionario

                If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    ' Under the period or cedência/função condition above, employee data comes
                    ' from a work table built from the selection instead of the live table, again
                    ' named from the seconds since midnight.
                    locTabelaFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                    Call modGPLIB.subTabWorkFuncionarioCriacao(locTabelaFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                'Montagem dos Cargos da lotação + pessoas + lotações
                locselect = "SELECT DISTINCT "
                locselect = locselect & " Beneficiario.CdBeneficiario, Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.nmFuncionario NmPessoa, Beneficiario.NmBeneficiario, "
                locselect = locselect & " Beneficiario.nrBanco, Beneficiario.NrAgencia, Beneficiario.NrConta, Beneficiario.NrDigito, Beneficiario.NrCpf, Beneficiario.TpPensao, Beneficiario.CdVerba,"
                locselect = locselect & " Beneficiario.CdVerbaFerias, Beneficiario.CdVerba13Slr, Beneficiario.CdModopagto, Beneficiario.TpConta, "
                locselect = locselect & " Funcionario.CdLocal, Funcionario.CdCargo, Funcionario.cdVinculoEmpregaticio, Lotacao.cdOrganograma,"
                ' Below 100 the lotação code is read straight from Lotacao; above 100 the
                ' cdLotacaoQuebra column of TMPSELECAOMATRICULAQUEBRA is added instead.
                If dadosSelecaoFuncionario.cdOrganograma < 100 Then
                    locselect = locselect & "Lotacao.CdLotacao, "
                End If
                locselect = locselect & " Cargo.dsCargo, dsVinculoEmpregaticio "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locselect = locselect & ",cdLotacaoQuebra"
                End If

                ' Tables are joined with commas, so every join condition must be appended to the
                ' WHERE clause below.
                locselect = locselect & " FROM Beneficiario, Funcionario, Pessoa, Lotacao,  Local, Cargo, VinculoEmpregaticio "
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locselect = locselect & ",TMPSELECAOMATRICULAQUEBRA"
                End If
                locselect = locselect & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                ' Above 100 the lotação is taken from the per-employee break table and the local
                ' is joined to Funcionario; otherwise Lotacao and Funcionario are joined through
                ' cdLocal.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locselect = locselect & " AND Lotacao.CdLotacao = cdLotacaoQuebra "
                    locselect = locselect & " AND Funcionario.CdLocal = local.cdLocal"
                Else
                    locselect = locselect & " AND Lotacao.cdLocal = local.cdLocal "
                    locselect = locselect & " AND   Funcionario.CdLocal = lotacao.cdLocal"
                End If
                locselect = locselect & " AND   Funcionario.CdCargo = Cargo.CdCargo"
                locselect = locselect & " AND   Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
                locselect = locselect & " AND   Beneficiario.CdMatricula = Funcionario.CdMatricula"
                locselect = locselect & " AND   Beneficiario.SqContrato = Funcionario.SqContrato"

                ' The reference day is one month after dtAte, less one day; a dtAte on the 1st
                ' gives the last day of that month. A beneficiary qualifies if included on or
                ' before that day and either limited on or after it or with no limit. The #
                ' delimiters hold the formatted date literal.
                locselect = locselect & " AND  (beneficiario.dtinclusao  <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtAte)), "MM/DD/YYYY", 0, 0) & "# "
                locselect = locselect & " AND  (beneficiario.dtLimite  >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtAte)), "MM/DD/YYYY", 0, 0) & "# "
                ' The two closing parentheses close the groups opened before dtinclusao and before
                ' dtLimite.
                locselect = locselect & "        or beneficiario.dtlimite is null ) )"

                ' With a payment mode chosen, the combo position itself is used as the CdModopagto
                ' code in the filter.
                If cboinPagamento.ListIndex <> -1 Then
                    locselect = locselect & " AND   Beneficiario.CdModopagto = " & CStr(cboinPagamento.ListIndex)
                End If
                locselect = locselect & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    ' The break table is filled only after the SQL text is built but before the
                    ' query runs, so its rows exist when the recordset is opened.
                    Call modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(CStr(locTabelaFuncionario), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    ' Links the break table to each employee and contract, and keeps only the rows
                    ' of the current user and user number, so the table can hold rows for several
                    ' users at once.
                    locselect = locselect & " and cdMatriculaTMP = Funcionario.cdMatricula"
                    locselect = locselect & " and sqContratoTMP = Funcionario.sqContrato"
                    locselect = locselect & " and cdUsuario =" & CStr(SULibrary.modSULIB.glbCdUsuario)
                    locselect = locselect & " and nrUsuario =" & CStr(modComum.glbNrUsuario)
                End If
                ' Appends the remaining selection filters, built for the table name in use.
                locselect = locselect & modSELECAO.funSQLSelecao(CStr(locTabelaFuncionario), dadosSelecaoFuncionario)

                ' When a work table is in use, references in the finished SQL are rewritten to
                ' point at it.
                If locTabelaFuncionario <> "Funcionario" Then
                    locselect = modGPLIB.subTabWorkFuncionarioSubstituicao(CStr(locTabelaFuncionario), locselect)
                End If

                ' Employee rows are read from the company database; if the recordset cannot be
                ' created the routine ends here.
                If Not SULibrary.modSUSQL.supCreateRecordset(locselect, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
                    Exit Sub
                End If
                ' With no rows the user is told there is nothing to print, and only the employee
                ' recordset is closed before the shared cleanup runs.
                If snpFuncionario.EOF Then
                    SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
                    GoTo Fechar_Funcionario
                End If

                ' Runs after snpFuncionario is open and before locNomeTabela is read back, so the
                ' temp table is filled from this recordset.
                ProcessaFuncionarios(-1)

                ' Sort keys follow the break nesting. Cargo or vínculo comes first when it groups
                ' outside lotação, then the lotação prefix, then cargo or vínculo when it groups
                ' inside lotação, then payment mode, then name or registration, and finally the
                ' beneficiary name. Each fragment ends with a comma so that NmBeneficiario closes
                ' the list.
                locselect = "SELECT * FROM " & locNomeTabela & " ORDER BY "
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    locselect = locselect & locNomeTabela & ".CdCargo,"
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqVinculoLotacao Then
                    locselect = locselect & locNomeTabela & ".CdVinculoEmpregaticio,"
                End If
                If locNivelCabecalho > 0 Then
                    ' Sorting on the code cut to LocTamanhoMascara groups all rows under the same
                    ' header-level lotação; for example, with a length of 5, codes sharing their
                    ' first five characters sort together whatever follows.
                    locselect = locselect & " left(" & locNomeTabela & ".cdLotacao, " & CStr(LocTamanhoMascara) & "),"
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    locselect = locselect & locNomeTabela & ".CdCargo,"
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqLotacaoVinculo Then
                    locselect = locselect & locNomeTabela & ".CdVinculoEmpregaticio,"
                End If
                ' Payment mode becomes a sort key only when no single mode is filtered, because
                ' otherwise every row shares it.
                If chkordemmodalidade.Value Then
                    If cboinPagamento.ListIndex = -1 Then
                        locselect = locselect & locNomeTabela & ".CdModopagto, "
                    End If
                End If

                ' "A" sorts by employee name; any other value sorts by registration and contract.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    locselect = locselect & locNomeTabela & ".NmPessoa, "
                Else
                    locselect = locselect & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato, "
                End If
                locselect = locselect & locNomeTabela & ".NmBeneficiario"


                ' The temp table is read from the work database; on failure the employee steps are
                ' skipped and the flow jumps straight to the table cleanup.
                If Not SULibrary.modSUSQL.supCreateRecordset(locselect, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, SnpRelatorio) Then
                    GoTo Tratar_Erro_TabelaCriar
                End If

                If SnpRelatorio.EOF Then
                    SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
                    GoTo Fechar_Relatorio
                End If

                ' Lotações of the organograma, limited to the header level when there is one and
                ' ordered by code, form a cursor that advances in step with the report rows to
                ' detect level breaks.
                locselect = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

                If locNivelCabecalho > 0 Then
                    locselect = locselect & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
                End If

                locselect = locselect & " order by Lotacao.CdLotacao"

                If Not SULibrary.modSUSQL.supCreateRecordset(locselect, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, SULibrary.modSUSQL.glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If
                ' Without lotações there is nothing to group by, so the control recordset is
                ' closed and the flow jumps to the work-table cleanup.
                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    SULibrary.modSULIB.supSMsgBox("Não existe Lotação para classificação.", MsgBoxStyle.Exclamation)
                    GoTo Tratar_Erro_Funcionario
                End If

                ' Slots are addressed by nrNivel of the current lotação, and the query keeps
                ' nrNivel no higher than locNivelCabecalho, so sizing to that level covers every
                ' index. With no header level the array holds slots 0 and 1.
                If locNivelCabecalho > 0 Then
                    Call VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                Else
                    Call VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                End If
                ' Slot 0 is cleared here; the cargo and modality accumulators below also start
                ' from zero.
                locTabNiveis(0).Nivel = 0
                locTabNiveis(0).cdLotacao = ""
                locTabNiveis(0).nome = ""
                locTabNiveis(0).ValAtu = 0
                locTabNiveis(0).valor1 = 0
                locTabNiveis(0).valor2 = 0
                locTabNiveis(0).reglidos = 0
                locCdCargoAnterior = 0
                locVlrTotalCargo = 0
                locqtdTotalCargo = 0
                LocTMqtVerba = 0
                LocTMVlVerba = 0

                'Coloca rodape I

                If SULibrary.modSUPRINT.supInicializaRelatorio(157, "<@" & modComum.glbNomeEmpresa & "@>" & "<@" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                    ' If the print job cannot be started, nothing is printed and the flow jumps to
                    ' the work-table cleanup.
                    GoTo Tratar_Erro_Funcionario
                End If

                'total controle de colunas nas linhas de cabecalho e detalhe

                LocTpPensao = 0
                ' 99 marks "no modality group yet", so the first mode change prints a heading but
                ' no total.
                LocModalidade = 99

                ' Seeds the previous cargo or vínculo from the first row, so the first row does
                ' not count as a break.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    loccdCargoVinculoAnterior = SnpRelatorio("cdCargo").Value
                ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo <> 0 Then
                    loccdCargoVinculoAnterior = SnpRelatorio("cdVinculoEmpregaticio").Value
                End If
                locVlrTotalCargo = 0
                locqtdTotalCargo = 0

                ' Primes the level breaks with the level of the first lotação before any row is
                ' printed.
                Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    Call Analisar_Quebra_De_CargoVinculo(CShort(SnpRelatorio("cdCargo").Value))
                ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo <> 0 Then
                    Call Analisar_Quebra_De_CargoVinculo(CShort(SnpRelatorio("cdVinculoEmpregaticio").Value))
                End If


                Dim locImprimeLinha As String

                ' Each pass handles one temp-table row: detect breaks, print headers, print the
                ' row, add to totals, then advance.
                Do While SnpRelatorio.EOF = False
                    ' A change of cargo when cargo or vínculo groups outside lotação rewinds the
                    ' lotação cursor and restarts the level analysis from level 1, because
                    ' lotações repeat within each cargo or vínculo group.
                    If loccdCargoVinculoAnterior <> SnpRelatorio("cdCargo").Value Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            snpControleQuebra.MoveFirst()
                            Call Analisar_Quebra_De_Nivel(1)
                        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqVinculoLotacao Then
                            snpControleQuebra.MoveFirst()
                            Call Analisar_Quebra_De_Nivel(1)
                        End If
                    End If
                    ' When cargo or vínculo groups inside lotação, the break check runs on every
                    ' row with the current code.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Call Analisar_Quebra_De_CargoVinculo(CShort(SnpRelatorio("cdCargo").Value))
                    ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqLotacaoVinculo Then
                        Call Analisar_Quebra_De_CargoVinculo(CShort(SnpRelatorio("cdVinculoEmpregaticio").Value))
                    End If

                    ' Moves the lotação cursor forward until its code prefix matches the row's
                    ' prefix, analysing each lotação passed. With no header level the condition is
                    ' true at once and the cursor stays put.
                    Do While Not ((Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara)) Or (locNivelCabecalho = 0))
                        Call snpControleQuebra.MoveNext()
                        Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                    Loop

                    Do While Not ((Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara)) Or (locNivelCabecalho = 0))
                        snpControleQuebra.MoveNext()

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Call Analisar_Quebra_De_CargoVinculo(0)
                        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqLotacaoVinculo Then
                            Call Analisar_Quebra_De_CargoVinculo(0)
                        End If

                        Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                    Loop

                    ' locSaltarDePagina is set outside this routine. When it is set, a form feed
                    ' (character 12) is sent, the page is marked as turned, and the next block is
                    ' told to print headers.
                    If locNivelCabecalho > 0 Then
                        If locSaltarDePagina <> 0 Then
                            locImprimeLinha = VB6VariantMethods.Chr6(CShort(12))
                            Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "")
                            SULibrary.modSUPRINT.glbSaltouPagina = True
                            locSaltarDePagina = 0
                            locImprimeCabecalho = -1
                        End If
                    End If

                    ' A cancelled print leaves the loop but still runs the closing totals, the
                    ' finalization and the cleanup.
                    If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do

                    ' On a new page or a forced header, lotação and cargo or vínculo titles print
                    ' in nesting order: lotação first when it is the outer group, otherwise the
                    ' other way round. The column header then follows.
                    If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                locImprimeCabecalho = 0
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                                Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdCargo").Value), CStr(SnpRelatorio("dsCargo").Value))
                            Else
                                Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdCargo").Value), CStr(SnpRelatorio("dsCargo").Value))

                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
                            locImprimeCabecalho = 0

                            If dadosSelecaoFuncionario.inSeqLotacaoVinculo Then
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                                Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdVinculoEmpregaticio").Value), CStr(SnpRelatorio("DsVinculoEmpregaticio").Value))
                            Else
                                Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdVinculoEmpregaticio").Value), CStr(SnpRelatorio("DsVinculoEmpregaticio").Value))

                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraLotacao Then
                            Call ImprimeNomeLotacoes(locNivelCabecalho)

                            locImprimeCabecalho = 0
                        End If

                        Call Cabecalho()
                    ElseIf locQuebrouCargo <> 0 Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraVinculo <> 0 Then
                            Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdVinculoEmpregaticio").Value), CStr(SnpRelatorio("DsVinculoEmpregaticio").Value))
                        ElseIf dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            Call ImprimeNomeCargoVinculo(CShort(SnpRelatorio("cdCargo").Value), CStr(SnpRelatorio("dsCargo").Value))
                        End If
                    End If

                    'agrupa por tipo de pensao

                    If LocTpPensao <> SnpRelatorio("tpPensao").Value Then
                        ' Pension type 1 is labelled as judicial pension and any other value as
                        ' pensioners; the label goes into column 5 and the detail line is emitted
                        ' twice.
                        LocTpPensao = SnpRelatorio("tpPensao").Value
                        If LocTpPensao = 1 Then
                            LocdsPensao = "Com Pensão Judicial "
                        Else
                            LocdsPensao = "Pensionistas"
                        End If
                        SULibrary.modSUPRINT.glbColunas(5).dsTexto = LocdsPensao
                        Call SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                        Call SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                    End If

                    'agrupa por Modalidade
                    If LocModalidade <> SnpRelatorio("CdModoPagto").Value Then
                        ' The first modality group has no previous total, so the sentinel skips
                        ' the total block.
                        If LocModalidade = 99 Then
                        Else
                            locImprimeLinha = ""
                            Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "")
                            locImprimeLinha = "                   Total da Modalidade "
                            Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "<CR>")
                            ' Column 11 holds the count and column 15 the summed value of the
                            ' modality just finished.
                            SULibrary.modSUPRINT.glbColunas(11).dsTexto = VB6Methods.Format6(LocTMqtVerba, "###,##0", 0, 0)
                            SULibrary.modSUPRINT.glbColunas(15).dsTexto = VB6Methods.Format6(LocTMVlVerba, "#,###,##0.00", 0, 0)
                            SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                            locImprimeLinha = ""
                            Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "")
                        End If

                        ' Totals restart for the new mode. Codes 0, 1 and 2 get their own labels;
                        ' any other code keeps the previous label.
                        LocTMqtVerba = 0
                        LocTMVlVerba = 0
                        LocModalidade = SnpRelatorio("CdModoPagto").Value
                        If LocModalidade = 0 Then
                            LocdsModalidade = "Crédito Bancário "
                        End If
                        If LocModalidade = 1 Then
                            LocdsModalidade = "Cheque Pagamento "
                        End If
                        If LocModalidade = 2 Then
                            LocdsModalidade = "Dinheiro "
                        End If
                        SULibrary.modSUPRINT.glbColunas(1).dsTexto = LocdsModalidade
                        Call SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                        Call SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()

                    End If

                    ' LocVlVerba is read right after Imprime, so the totals below use the value it
                    ' holds after that call.
                    Call Imprime()

                    ' When only values are wanted, rows with LocVlVerba of zero or less are
                    ' neither counted nor summed. For example, values 100, 0 and 50 give count 2
                    ' and sum 150; without the option they give count 3 and sum 150.
                    If chkSomenteValores.Value <> 0 Then
                        If LocVlVerba > 0 Then
                            ' Totals go into the slot of the current lotação's level, alongside
                            ' the cargo and modality accumulators.
                            locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 += LocVlVerba
                            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                            locqtdTotalCargo += 1
                            locVlrTotalCargo += LocVlVerba

                            LocTMqtVerba += 1
                            LocTMVlVerba += LocVlVerba

                        End If
                    Else
                        locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 += LocVlVerba
                        locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                        locqtdTotalCargo += 1
                        locVlrTotalCargo += LocVlVerba

                        LocTMqtVerba += 1
                        LocTMVlVerba += LocVlVerba
                    End If

                    locImprimeTotal = True

                    ' The loop also ends once the export panel is hidden, which the cleanup does
                    ' at the end.
                    SnpRelatorio.MoveNext()

                    If SnpRelatorio.EOF Then
                        Exit Do
                    Else
                        If panExporta.Visible = False Then
                            Exit Do
                        End If
                    End If
                Loop

                ' Prints the last modality total, which the loop only prints when the mode
                ' changes.
                If LocModalidade = 99 Then
                Else
                    locImprimeLinha = ""
                    Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "")
                    locImprimeLinha = "                   Total da Modalidade "
                    Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "<CR>")
                    SULibrary.modSUPRINT.glbColunas(11).dsTexto = VB6Methods.Format6(LocTMqtVerba, "###,##0", 0, 0)
                    SULibrary.modSUPRINT.glbColunas(15).dsTexto = VB6Methods.Format6(LocTMVlVerba, "#,###,##0.00", 0, 0)
                    SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
                    locImprimeLinha = ""
                    Call SULibrary.modSUPRINT.supImprimeLinha(locImprimeLinha, "")
                End If


                ' Closes the remaining groups in the order set by the option and sequence flags:
                ' the cargo or vínculo group with -1, level 1, and level 0 last in every branch.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Call Analisar_Quebra_De_CargoVinculo(-1)
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_Nivel(0)
                    Else
                        Call snpControleQuebra.MoveNext()
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_CargoVinculo(-1)
                        Call Analisar_Quebra_De_Nivel(0)
                    End If
                ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoVinculo Then
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_CargoVinculo(-1)
                        Call Analisar_Quebra_De_Nivel(0)
                    Else
                        Call Analisar_Quebra_De_CargoVinculo(-1)
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_Nivel(0)
                    End If
                Else
                    Call Analisar_Quebra_De_Nivel(0)
                End If

                ' Ends the print job before any recordset is closed.
                Call SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)

                snpControleQuebra.Close()
' Labels fall through in order, so entering at a label closes only what was opened before that
' point.
Fechar_Relatorio:
                SnpRelatorio.Close()
Fechar_Funcionario:
                snpFuncionario.Close()
' Entry point once the recordsets are settled: drops a generated employee work table, never the
' live Funcionario table.
Tratar_Erro_Funcionario:

                If locTabelaFuncionario <> "Funcionario" Then
                    Call modGPLIB.subTabWorkFuncionarioDelecao(CStr(locTabelaFuncionario))
                End If

' Entry point when the temp table was never read; resets the shared state below.
Tratar_Erro_TabelaCriar:
                ' Clears the mode filter so the next run starts with no mode chosen.
                cboinPagamento.ListIndex = -1

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                On Error Resume Next
                On Error GoTo 0

                ' Drops the temp report table named at the start of the run.
                Call DestroiTabelaTemp()

                ' Hiding the panel ends the export view and is also the condition the print loop
                ' checks.
                panExporta.Visible = False
            End If
        End If
    End Sub

#End Region


End Class
