' Builds and prints the transport-voucher movement report for the selected employees and
' discount-date range when OK is pressed. A main query returns one row per employee contract and
' discount date. A second recordset lists the organogram's lotações in code order, and the two are
' walked in step so that level breaks, cargo breaks and page skips fire as the lotação prefix or
' cargo changes. For each row a third query fetches the individual movements, which are printed as
' detail lines and summed into per-employee, group and general counters and into the per-level
' table glfTabNiveis. The break, heading and total routines called here read these shared glf
' fields, so the counters must be reset before the first row and the forced breaks must run after
' the last one.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrManutencaoValeTransporte
    Inherits SUControlador

    ''' <summary>
    ''' Every early Exit Sub inside the outer Try still passes through its Finally. The pointer is
    ''' restored, the form is cleared, and any work table is dropped even when the date is invalid
    ''' or no rows are found.
    ''' </summary>
    Public Sub cmdOK_Click()

        Dim sSql As String
        ' Holds the table name used for employee data: "Funcionario" by default, or a generated
        ' work-table name. It is typed Object but only ever assigned strings here.
        Dim nCdVersaoFuncionario As Object = Nothing
        ' sCdLotacaoAnt, sCdGrupoAnt (which holds the last printed discount date) and
        ' iCdEmpresaTransp remember what the previous movement line of the current employee
        ' showed, so repeated values print as blanks.
        Dim sCdLotacaoAnt As String = ""
        Dim sCdGrupoAnt As String = ""
        Dim iCdEmpresaTransp As Short

        Try
            ' Three tiers of counters: the plain glfQt names are per employee, glfT names per
            ' group and glfG names for the whole report. All start at zero because the print
            ' routines read them as totals.
            glfLidos = 0 : glfQtPorDia = 0 : glfQtEmDiasCalc = 0 : glfQtEmDiasInfo = 0
            glfQtMensalCalc = 0 : glfQtMensalInfo = 0 : glfQtExtraCalc = 0 : glfQtExtraInfo = 0
            glfQtDevolvida = 0 : glfQtTotal = 0 : glfVlGasto = 0

            ' Grupo
            glfTLidos = 0 : glfTqtPorDia = 0 : glfTqtEmDiasCalc = 0 : glfTqtEmDiasInfo = 0
            glfTQtMensalCalc = 0 : glfTQtMensalInfo = 0 : glfTqtExtraCalc = 0 : glfTqtExtraInfo = 0
            glfTqtDevolvida = 0 : glfTQtTotal = 0 : glfTVlGasto = 0

            ' Geral
            glfGQtPorDia = 0 : glfGqtEmDiasCalc = 0 : glfGqtEmDiasInfo = 0
            glfGQtMensalCalc = 0 : glfGQtMensalInfo = 0 : glfGqtExtraCalc = 0 : glfGqtExtraInfo = 0
            glfGqtDevolvida = 0 : glfGQtTotal = 0 : glfGVlGasto = 0
            glfImpTot = 0

            ' Only the start date is validated; a bad one leaves before any query or printing.
            If Not IsDate6(glfDtDescIni) Then
                Call supSMsgBox("Data inválida ", 48)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            With dadosSelecaoFuncionario
                ' A zero organogram means none was chosen, so the main one is used. The value is
                ' written back into the selection, and every later query filters on it.
                If .cdOrganograma = 0 Then .cdOrganograma = modComum.BuscaOrganogramaPrincipal
            End With

            ' The lotação edit mask of the chosen organogram, used later to format lotação codes
            ' in the detail column.
            glfMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The header level is the deeper of the totalisation and page-break levels. For
            ' example, totalisation 2 and page break 3 give 3.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao)
            glfTamanhoMascara = 0
            ' The prefix length is the length of a lotação code built down to the header level.
            ' Both the main query and the break loop compare only this prefix, so rows group under
            ' their ancestor at that level. With header level 0 it stays 0 and no prefix grouping
            ' happens.
            If glfNivelCabecalho > 0 Then glfTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))

            nCdVersaoFuncionario = "Funcionario"
            ' A work table is built when the selection end date's mm/yyyy string compares as less
            ' than the reference date's mm/yyyy string, or when the cedência or função flags are
            ' set. Its name takes Timer's seconds as six digits: 45296.7 seconds gives Work045297.
            If ((Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)) = True Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) <> 0 Then

                nCdVersaoFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao1(nCdVersaoFuncionario, "MovimentoTransporte")

            End If

            sSql = "Select distinct Pessoa.CdPessoa, Pessoa.NmFuncionario,"
            sSql = sSql & " MovimentoTransporte.CdMatricula, MovimentoTransporte.SqContrato, "
            sSql = sSql & " MovimentoTransporte.DtRefdesconto, MovimentoTransporte.NrCartao,"
            sSql = sSql & " Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma, "

            ' With a header level, each row carries its lotação cut to the prefix length; for
            ' example, a mask length of 4 turns 01020304 into 0102.
            If glfNivelCabecalho > 0 Then sSql = sSql & " substring(Lotacao.cdLotacao, 1, " & glfTamanhoMascara & ") as cdLotacao " Else sSql = sSql & " Lotacao.cdLotacao "

            sSql = sSql & " FROM MovimentoTransporte, Funcionario, Pessoa, Lotacao"
            sSql = sSql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            sSql = sSql & " AND (Funcionario.CdLocal = Lotacao.cdLocal)"
            sSql = sSql & " AND (MovimentoTransporte.CdMatricula = Funcionario.CdMatricula"
            sSql = sSql & " AND MovimentoTransporte.SqContrato = Funcionario.SqContrato)"
            ' Dates enter the SQL as mm/dd/yyyy literals, and BETWEEN makes the range inclusive at
            ' both ends.
            sSql = sSql & " AND (MovimentoTransporte.DtRefDesconto between '" & Format6(glfDtDescIni, "mm/dd/yyyy", 0, 0)
            sSql = sSql & "' AND '" & Format6(glfDtDescFim, "mm/dd/yyyy", 0, 0) & "')"

            ' The checked movement types are joined with OR inside one parenthesised group. OR is
            ' prefixed only when an earlier box was checked. With Mensal and Extra checked the
            ' group reads ( (mensal test) OR (extra test) ).
            sSql = sSql & " AND ("
            If chkEmDias.Checked = True Then sSql = sSql & " (MovimentoTransporte.qtDiasCalculado > 0 OR MovimentoTransporte.qtDiasInformado > 0)"

            If chkMensal.Checked = True Then
                If chkEmDias.Checked = True Then
                    sSql = sSql & " OR (MovimentoTransporte.qtMensal > 0 OR MovimentoTransporte.qtMensalInformado > 0)"
                Else
                    sSql = sSql & " (MovimentoTransporte.qtMensal > 0 OR MovimentoTransporte.qtMensalInformado > 0)"
                End If
            End If

            If chkExtra.Checked = True Then
                If chkEmDias.Checked = True Or chkMensal.Checked = True Then
                    sSql = sSql & " OR (MovimentoTransporte.qtExtra > 0 OR MovimentoTransporte.qtextraInformado > 0)"
                Else
                    sSql = sSql & " (MovimentoTransporte.qtExtra > 0 OR MovimentoTransporte.qtextraInformado > 0)"
                End If
            End If

            sSql = sSql & ")"

            ' The same organogram filter is used by the control recordset, so the row lotações and
            ' the control lotações come from one hierarchy.
            sSql = sSql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' funSQLSelecao appends the remaining employee selection criteria, naming
            ' nCdVersaoFuncionario as the employee source.
            sSql = sSql & funSQLSelecao(nCdVersaoFuncionario, dadosSelecaoFuncionario)

            ' The sort drives the break logic. Cargo comes before lotação in the
            ' cargo-then-lotação sequence and after it in the lotação-then-cargo sequence. Lotação
            ' is in code order so the control cursor only ever moves forward. Name or matrícula
            ' follows, then discount date, which keeps one employee's dates adjacent for the
            ' matrícula break.
            sSql = sSql & " ORDER BY "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then sSql = sSql & "funcionario.CdCargo,"
            If glfNivelCabecalho > 0 Then sSql = sSql & "Lotacao.cdLotacao,"
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then sSql = sSql & "Funcionario.CdCargo,"
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                sSql = sSql & " Pessoa.NmFuncionario, MovimentoTransporte.cdmatricula, MovimentoTransporte.SqContrato "
            Else
                sSql = sSql & " MovimentoTransporte.cdmatricula, MovimentoTransporte.SqContrato "
            End If

            sSql = sSql & ", MovimentoTransporte.DtRefDesconto "
            ' When a work table is in use, modGPLIB rewrites the finished SQL to point at it.
            If nCdVersaoFuncionario <> "Funcionario" Then sSql = modGPLIB.subTabWorkFuncionarioSubstituicao(nCdVersaoFuncionario, sSql)

            If Not supCreateRecordset(sSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelatorio) Then Exit Sub

            ' An empty result ends here with a message, before anything has been printed.
            If snpRelatorio.EOF Then
                Call supSMsgBox("Não existe nenhum registro para impressão", 48)
                Exit Sub
            End If

            ' Control recordset: every lotação of the organogram down to the header level, sorted
            ' by code so that a parent precedes its children and the cursor can follow the report
            ' rows.
            sSql = String.Format("SELECT * 
                FROM Lotacao 
                WHERE Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            If glfNivelCabecalho > 0 Then
                sSql = sSql & String.Format("   AND Lotacao.nrNivel <= {0}", glfNivelCabecalho)
            End If
            sSql = sSql & " ORDER BY Lotacao.CdLotacao"

            If Not supCreateRecordset(sSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra) Then Exit Sub

            ' Without any lotação the break logic has nothing to walk, so the report stops.
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                Call supSMsgBox("Não existe Lotação para Classificação", 48)
                Exit Sub
            End If

            ' One level slot per header level plus slot 0 for the general total. With no header
            ' level, slots 0 and 1 are still allocated.
            If glfNivelCabecalho > 0 Then
                VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
            End If

            ' Only slot 0 is reset here; the per-level accumulators below add into slots chosen
            ' through glfIndNivel and the control level.
            With glfTabNiveis(0)
                .Nivel = 0
                .cdLotacao = ""
                .ValAnt = 0
                .ValAtu = 0
                .valor1 = 0
                .valor2 = 0
                .valor3 = 0
                .valor4 = 0
                .Valor(5) = 0
                .Valor(6) = 0
                .Valor(7) = 0
                .reglidos = 0
            End With

            glfImpTot = 0
            glfCdCargoAnterior = 0
            glfVlrTotalCargo = 0
            ' A glfCdMatricula of 0 means no employee has been printed yet, which suppresses the
            ' employee total on the first row.
            glfCdMatricula = 0
            Call supParametrosConfiguracaoRelatorio("C", 0, "VTmov@@@.rel", 0, -1, 1)

            With frmConfiguracoesRelatorio
                .Tag = "#PROTEGE#"
            End With

            glbItemSelect = "Movimento Vale Transporte Data Ref. Desconto"
            ' Comparing both dates after dd/mm/yyyy formatting ignores any time part. Equal dates
            ' put the report in single-date mode, which also changes how totals and separators
            ' print inside the loop.
            If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) = CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                glbItemSelect &= " em " & Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)
            Else
                glbItemSelect &= " de " & Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0) & " ate " & Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)
            End If

            ' Heading tokens are wrapped in <@ and @>: company name, selection title, reference
            ' month and a blank field. A False return stops before any line is printed.
            If supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) = False Then Exit Sub

            ' Quebra do grupo no inicio do relatorio
            Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' Opens the first group at the first control lotação's level and, with cargo
                ' breaks, at the first row's cargo.
                Call Analisar_Quebra_De_Cargo(snpRelatorio!cdCargo.Value)
            End If

            While snpRelatorio.EOF = False

                ' In single-date mode each row gets its line totals here. In range mode, the
                ' previous employee's total prints only when matrícula or contract changes and an
                ' employee was already printed.
                If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) = CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                    ImpTotLinha()
                Else
                    If (glfCdMatricula <> snpRelatorio!cdMatricula.Value Or glfSqContrato <> snpRelatorio!Sqcontrato.Value) And glfCdMatricula > 0 Then
                        ImpTotMatricula()
                    End If
                End If

                ' In the cargo-then-lotação sequence, a new cargo rewinds the lotação cursor and
                ' forces a level-1 break, so the lotação hierarchy restarts under the new cargo.
                If glfCdCargoAnterior <> snpRelatorio!cdCargo.Value Then
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                        ' Funcao de Imprimir Quebra de Cargo

                        snpControleQuebra.MoveFirst()
                        Call Analisar_Quebra_De_Nivel(1)
                    End If
                End If

                ' In the lotação-then-cargo sequence the cargo break is checked before the lotação
                ' cursor advances; in the other sequence it is checked after the level loop.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                    Call Analisar_Quebra_De_Cargo(snpRelatorio!cdCargo.Value)
                End If

                ' Controle de Quebra de Nivel
                Do Until Left(snpControleQuebra!cdLotacao.Value, glfTamanhoMascara) = Left(snpRelatorio!cdLotacao.Value, glfTamanhoMascara) Or glfNivelCabecalho = 0

                    ' Advances the control cursor until its lotação prefix equals the row's,
                    ' analysing a break at the level of each lotação passed. For example, with the
                    ' cursor on 01 and the row on 03, it stops on 02 and then 03. With header
                    ' level 0 the loop body never runs.
                    snpControleQuebra.MoveNext()

                    Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

                Loop

                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    Call Analisar_Quebra_De_Cargo(snpRelatorio!cdCargo.Value)
                End If

                ' Controla salto de pagina
                If glfNivelCabecalho > 0 Then
                    If glfSaltarDePagina Then
                        ' Chr 12 is a form feed that starts a new page. The flags set below make
                        ' the heading block print on that page.
                        Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                        glbSaltouPagina = -1
                        glfSaltarDePagina = 0
                        glfImprimeCabecalho = -1
                    End If
                End If

                ' Funcao de Impressao de Cabecalho
                If glbRelatorioCancelado = True Then Exit While

                ' On a new page or when a heading is requested, blank separator lines print only
                ' if the page did not just break. With cargo breaks in lotação-then-cargo order,
                ' only the lotação names print. Otherwise the cargo name, lotação names and column
                ' heading print. Without a page event, a cargo break alone reprints the cargo name
                ' and column heading.
                If glbSaltouPagina Or glfImprimeCabecalho Then
                    glfImprimeCabecalho = 0

                    If Not (glbSaltouPagina) Then
                        Call supImprimeLinha("", "")
                        Call supImprimeLinha("", "")
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            ImprimeNomeLotacoes(glfNivelCabecalho)
                        Else
                            ImprimeNomeCargo(snpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", snpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
                            ImprimeNomeLotacoes(glfNivelCabecalho)
                            Call Cabecalho()
                        End If
                    Else
                        ImprimeNomeLotacoes(glfNivelCabecalho)
                        Call Cabecalho()
                    End If
                Else
                    If glfQuebrouCargo Then
                        ImprimeNomeCargo(snpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", snpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
                        Call Cabecalho()
                    End If
                End If

                ' Checa a quebra de Matricula
                If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) <> CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                    ' In range mode, a row for the same employee and contract jumps straight to
                    ' LerMovimentos. This skips the identity line and the counter reset, so all of
                    ' an employee's dates accumulate into one total.
                    If Not CBool(glfCdMatricula <> snpRelatorio!cdMatricula.Value Or glfSqContrato <> snpRelatorio!Sqcontrato.Value) Then GoTo LerMovimentos
                End If

                ' Stored as the current employee so the next row can detect a change of matrícula
                ' or contract.
                glfCdMatricula = snpRelatorio!cdMatricula.Value
                glfSqContrato = snpRelatorio!Sqcontrato.Value
                glfNmFuncionario.Value = snpRelatorio!nmFuncionario.Value

                ' Limpa Linha do Funcionario
                Call supImprimeLinha("", "")

                ' Imprime a Matricula o Nome do Funcionario a Sempre
                glfLinhaDetalhe = ""
                ' Identity line: the matrícula is right-aligned in 10 columns (12345 formats as
                ' 1234-5 with 4 leading spaces). The name follows, upper-cased and cut or padded
                ' to 29, then the card number cut or padded to 17.
                glfLinhaDetalhe = glfLinhaDetalhe & Space(10 - Len6(Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0)))
                glfLinhaDetalhe = glfLinhaDetalhe & Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0) & " "
                glfLinhaDetalhe = glfLinhaDetalhe & UCase(Mid(snpRelatorio!nmFuncionario.Value, 1, 29))
                glfLinhaDetalhe = glfLinhaDetalhe & Space(29 - Len6(Mid(snpRelatorio!nmFuncionario.Value, 1, 29))) & " "
                glfLinhaDetalhe = glfLinhaDetalhe & UCase(Mid(snpRelatorio!nrCartao.Value, 1, 17))
                glfLinhaDetalhe = glfLinhaDetalhe & Space(17 - Len6(Mid(snpRelatorio!nrCartao.Value, 1, 17)))

                Call supImprimeLinha(glfLinhaDetalhe, "")

                glfLinhaDetalhe = ""

                ' Resetting the trackers makes the first movement line of a new employee show
                ' date, lotação and company in full.
                sCdGrupoAnt = ""
                sCdLotacaoAnt = ""
                iCdEmpresaTransp = 0

                glfVlFuncionario = 0

                glfQtPorDia = 0 : glfQtEmDiasCalc = 0 : glfQtEmDiasInfo = 0
                glfQtMensalCalc = 0 : glfQtMensalInfo = 0 : glfQtExtraCalc = 0 : glfQtExtraInfo = 0
                glfQtDevolvida = 0 : glfQtTotal = 0 : glfVlGasto = 0
                ' Counts employees read: in the group, in the level slot reached through
                ' glfIndNivel, and in glfVlrTotalCargo, which is raised by one per employee.
                glfTLidos = glfTLidos + 1

                glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).reglidos = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).reglidos + 1
                glfVlrTotalCargo = glfVlrTotalCargo + 1

                ' -1 is VB True and marks the total as due. glfImpTot restarts the count of
                ' daily-direction lines for this employee.
                glfImprimeTotal = -1
                glfImpTot = 0

LerMovimentos:
                ' Fetches every movement of this employee contract on the row's discount date.
                ' DISTINCT over all listed columns keeps fully identical movements from printing
                ' twice.
                sSql = String.Format("SELECT DISTINCT 
                    	inSentido
                    	,qtTotal
                    	,qtMensal
                    	,qtMensalInformado
                    	,qtExtra
                    	,qtExtraInformado
                    	,QtDevolvida
                    	,qtValesPorDia
                    	,qtDiasCalculado
                    	,QtDiasInformado
                    	,vlGasto
                    	,vlTarifa
                    	,cdLotacao
                    	,cdEmpresaTransp
                    	,cdLinhaTransp
                    	,nrVersaoCalculo
                    	,qtDiasDescontados
                    FROM MovimentoTransporte
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}
                    	AND DtRefDesconto = '{2}'", glfCdMatricula, glfSqContrato, Format6(snpRelatorio!DtRefDesconto.Value, "mm/dd/yyyy", 0, 0))

                If Not supCreateRecordset(sSql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpMovtoTransp) Then Exit Sub

                ' The inner Finally closes the movement recordset on cancel or error, before the
                ' outer handler runs.
                Try
                    While snpMovtoTransp.EOF = False

                        ' Linha de Descricao do Nome do Destino
                        glfLinhaDetalhe = ""

                        ' Cancelling leaves only the movement loop. The outer loop checks the flag
                        ' again before its next heading.
                        If glbRelatorioCancelado = True Then
                            Exit While
                        End If

                        ' Funcao de Impressao de Cabecalho
                        If glbSaltouPagina Or glfImprimeCabecalho Then
                            ' Same heading logic as the outer loop, repeated before every movement
                            ' line.
                            glfImprimeCabecalho = 0

                            If Not (glbSaltouPagina) Then
                                Call supImprimeLinha("", "")
                                Call supImprimeLinha("", "")
                            End If

                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    ImprimeNomeLotacoes(glfNivelCabecalho)
                                Else
                                    ImprimeNomeCargo(snpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", snpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
                                    ImprimeNomeLotacoes(glfNivelCabecalho)
                                    Call Cabecalho()
                                End If
                            Else
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                                Call Cabecalho()
                            End If
                        Else
                            If glfQuebrouCargo Then
                                ImprimeNomeCargo(snpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", snpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
                                Call Cabecalho()
                            End If
                        End If

                        ' Descricao do Data de Inicio de Saldo
                        If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) = CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                            ' The date column is 11 wide and blank in single-date mode. In range
                            ' mode the date prints only on the first movement of a new date, which
                            ' also clears the lotação and company trackers so they print again.
                            glfLinhaDetalhe = glfLinhaDetalhe & Space(11)
                        Else

                            If sCdGrupoAnt <> snpRelatorio!DtRefDesconto.Value Then
                                sCdGrupoAnt = snpRelatorio!DtRefDesconto.Value
                                glfLinhaDetalhe = glfLinhaDetalhe & Format6(snpRelatorio!DtRefDesconto.Value, "dd/mm/YYYY", 0, 0) & " "
                                sCdLotacaoAnt = ""
                                iCdEmpresaTransp = 0
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & Space(11)
                            End If

                        End If

                        ' Movements without their own lotação use the row's lotação, printed only
                        ' when it changes, masked and cut or padded to 15 plus a space. With a
                        ' header level active the column stays blank, since the row only holds the
                        ' prefix.
                        If Trim(snpMovtoTransp!cdLotacao.Value) = "" Then

                            If sCdLotacaoAnt <> snpRelatorio!cdLotacao.Value Then
                                sCdLotacaoAnt = snpRelatorio!cdLotacao.Value

                                If glfInQuebraVale Then
                                    glfTeste = supTiraMascara(snpRelatorio!cdLotacao.Value, glfRetorno)
                                Else
                                    glfTeste = Space(1)
                                End If

                                If glfNivelCabecalho = 0 Then
                                    glfLinhaDetalhe = glfLinhaDetalhe & Mid(supEditaMascara(snpRelatorio!cdLotacao.Value, glfMascara), 1, 15)
                                    glfLinhaDetalhe = glfLinhaDetalhe & Space(15 - Len6(Mid(supEditaMascara(snpRelatorio!cdLotacao.Value, glfMascara), 1, 15))) & " "
                                Else
                                    glfLinhaDetalhe = glfLinhaDetalhe & Space(16)
                                End If
                                iCdEmpresaTransp = 0
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & Space(16)
                            End If

                        Else

                            ' A movement with its own lotação prints it masked whenever it differs
                            ' from the last one, whatever the header level.
                            If sCdLotacaoAnt <> snpMovtoTransp!cdLotacao.Value Then
                                sCdLotacaoAnt = snpMovtoTransp!cdLotacao.Value

                                If glfInQuebraVale Then
                                    glfTeste = supTiraMascara(snpMovtoTransp!cdLotacao.Value, glfRetorno)
                                Else
                                    glfTeste = Space(1)
                                End If
                                glfLinhaDetalhe = glfLinhaDetalhe & Mid(supEditaMascara(snpMovtoTransp!cdLotacao.Value, glfMascara), 1, 15)
                                glfLinhaDetalhe = glfLinhaDetalhe & Space(15 - Len6(Mid(supEditaMascara(snpMovtoTransp!cdLotacao.Value, glfMascara), 1, 15))) & " "

                                iCdEmpresaTransp = 0
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & Space(16)
                            End If
                        End If

                        ' Company column: three-digit code and name, cut or padded to 14, plus a
                        ' space; for example, code 7 prints as 007- followed by the name. It is
                        ' blank when the company repeats. A change of lotação or date resets the
                        ' tracker to 0 so the company prints again.
                        If iCdEmpresaTransp <> snpMovtoTransp!CdEmpresaTransp.Value Then
                            iCdEmpresaTransp = snpMovtoTransp!CdEmpresaTransp.Value
                            glfLinhaDetalhe = glfLinhaDetalhe & Mid(Format6(Format6(iCdEmpresaTransp, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Empresa_Transp(iCdEmpresaTransp), 1, 14)
                            glfLinhaDetalhe = glfLinhaDetalhe & Space(14 - Len6(Mid(Format6(Format6(iCdEmpresaTransp, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Empresa_Transp(iCdEmpresaTransp), 1, 14))) & " "
                        Else
                            glfLinhaDetalhe = glfLinhaDetalhe & Space(15)
                        End If

                        ' The transport-line column always prints: three-digit line code and name
                        ' cut or padded to 11, then "| ". It looks up the name with
                        ' iCdEmpresaTransp, which now holds this movement's company.
                        glfLinhaDetalhe = glfLinhaDetalhe & Mid(Format6(Format6(snpMovtoTransp!CdLinhaTransp.Value, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Linha_Transporte(iCdEmpresaTransp, snpMovtoTransp!CdLinhaTransp.Value), 1, 11)
                        glfLinhaDetalhe = glfLinhaDetalhe & Space(11 - Len6(Mid(Format6(Format6(snpMovtoTransp!CdLinhaTransp.Value, "000", 0, 0), "@@@", 0, 0) & "-" & Ler_Linha_Transporte(iCdEmpresaTransp, snpMovtoTransp!CdLinhaTransp.Value), 1, 11))) & "| "

                        ' InSentido 0 marks a monthly movement. The daily columns stay blank and
                        ' the monthly calculated and informed quantities fill the next two, with
                        ' an informed 0 shown blank. Their sums go to valor3 and valor4 of the
                        ' slot numbered by the control cursor's current level.
                        If snpMovtoTransp!InSentido.Value = 0 Then
                            glfLinhaDetalhe = glfLinhaDetalhe & "      |       |    |    | "
                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtMensal.Value, "#0", 0, 0), "@@", 0, 0) & " | "

                            If snpMovtoTransp!QtMensalInformado.Value > 0 Then
                                glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtMensalInformado.Value, "#0", 0, 0), "@@", 0, 0) & " | "
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & "   | "
                            End If

                            glfQtMensalCalc = glfQtMensalCalc + snpMovtoTransp!QtMensal.Value
                            glfQtMensalInfo = glfQtMensalInfo + snpMovtoTransp!QtMensalInformado.Value

                            glfTQtMensalCalc = glfTQtMensalCalc + snpMovtoTransp!QtMensal.Value
                            glfTQtMensalInfo = glfTQtMensalInfo + snpMovtoTransp!QtMensalInformado.Value

                            glfGQtMensalCalc = glfGQtMensalCalc + snpMovtoTransp!QtMensal.Value
                            glfGQtMensalInfo = glfGQtMensalInfo + snpMovtoTransp!QtMensalInformado.Value

                            glfTabNiveis(snpControleQuebra!nrNivel.Value).valor3 = glfTabNiveis(snpControleQuebra!nrNivel.Value).valor3 + snpMovtoTransp!QtMensal.Value
                            glfTabNiveis(snpControleQuebra!nrNivel.Value).valor4 = glfTabNiveis(snpControleQuebra!nrNivel.Value).valor4 + snpMovtoTransp!QtMensalInformado.Value

                        Else
                            ' Any other direction is a daily leg: 1 is labelled Res/E, others
                            ' Emp/R, and each is counted in glfImpTot. It prints vales per day,
                            ' calculated days and informed days, and adds days to valor1 and
                            ' valor2 of the slot reached through glfIndNivel.
                            If snpMovtoTransp!InSentido.Value = 1 Then
                                glfImpTot = glfImpTot + 1
                                glfLinhaDetalhe = glfLinhaDetalhe & "Res/E |   "
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & "Emp/R |   "
                                glfImpTot = glfImpTot + 1
                            End If

                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtValesPorDia.Value, "0", 0, 0), "@", 0, 0) & "   | "

                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtDiasCalculado.Value, "#0", 0, 0), "@@", 0, 0) & " | "

                            If snpMovtoTransp!QtDiasInformado.Value > 0 Then
                                glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtDiasInformado.Value, "#0", 0, 0), "@@", 0, 0) & " |    |    | "
                            Else
                                glfLinhaDetalhe = glfLinhaDetalhe & "   |    |    | "
                            End If

                            glfQtPorDia = glfQtPorDia + snpMovtoTransp!QtValesPorDia.Value
                            glfQtEmDiasCalc = glfQtEmDiasCalc + snpMovtoTransp!QtDiasCalculado.Value
                            glfQtEmDiasInfo = glfQtEmDiasInfo + snpMovtoTransp!QtDiasInformado.Value

                            glfTqtEmDiasCalc = glfTqtEmDiasCalc + snpMovtoTransp!QtDiasCalculado.Value
                            glfTqtEmDiasInfo = glfTqtEmDiasInfo + snpMovtoTransp!QtDiasInformado.Value

                            glfGqtEmDiasCalc = glfGqtEmDiasCalc + snpMovtoTransp!QtDiasCalculado.Value
                            glfGqtEmDiasInfo = glfGqtEmDiasInfo + snpMovtoTransp!QtDiasInformado.Value

                            glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).valor1 = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).valor1 + snpMovtoTransp!QtDiasCalculado.Value
                            glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).valor2 = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).valor2 + snpMovtoTransp!QtDiasInformado.Value
                        End If

                        ' The remaining columns are shared by both kinds. Extra, informed extra,
                        ' days discounted and returned quantities print blank when 0. Total is
                        ' right-aligned in 4 columns, value spent in 10 with thousands grouping,
                        ' and tariff in 7.
                        If snpMovtoTransp!QtExtra.Value > 0 Then
                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtExtra.Value, "#0", 0, 0), "@@", 0, 0) & " | "
                        Else
                            glfLinhaDetalhe = glfLinhaDetalhe & "   | "
                        End If

                        If snpMovtoTransp!QtExtraInformado.Value > 0 Then
                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtExtraInformado.Value, "#0", 0, 0), "@@", 0, 0) & " | "
                        Else
                            glfLinhaDetalhe = glfLinhaDetalhe & "   | "
                        End If

                        If snpMovtoTransp!QtDiasDescontados.Value > 0 Then
                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtDiasDescontados.Value, "#0", 0, 0), "@@", 0, 0) & " |  "
                        Else
                            glfLinhaDetalhe = glfLinhaDetalhe & "   |  "
                        End If

                        If snpMovtoTransp!QtDevolvida.Value > 0 Then
                            glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!QtDevolvida.Value, "#0", 0, 0), "@@", 0, 0) & " | "
                        Else
                            glfLinhaDetalhe = glfLinhaDetalhe & "   | "
                        End If

                        glfLinhaDetalhe = glfLinhaDetalhe & "  " & Format6(Format6(snpMovtoTransp!QtTotal.Value, "###0", 0, 0), "@@@@", 0, 0) & " | "
                        glfLinhaDetalhe = glfLinhaDetalhe & Format6(Format6(snpMovtoTransp!VlGasto.Value, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & " |" & Format6(Format6(snpMovtoTransp!VlTarifa.Value, "###0.00", 0, 0), "@@@@@@@", 0, 0) & "|"

                        ' In single-date mode, from the second daily leg on, a row of underscores
                        ' offset by 111 spaces is printed with the <CR> option before the detail
                        ' line.
                        If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) = CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                            If glfImpTot > 1 Then
                                sSql = Space(111) + "  ___       ______"
                                Call supImprimeLinha(sSql, "<CR>")
                            End If
                        End If

                        Call supImprimeLinha(glfLinhaDetalhe, "")
                        glfLinhaDetalhe = ""

                        ' Extra, returned, total and value add into all three tiers for every
                        ' movement, monthly or daily.
                        glfQtExtraCalc = glfQtExtraCalc + snpMovtoTransp!QtExtra.Value
                        glfQtExtraInfo = glfQtExtraInfo + snpMovtoTransp!QtExtraInformado.Value
                        glfQtDevolvida = glfQtDevolvida + snpMovtoTransp!QtDevolvida.Value
                        glfQtTotal = glfQtTotal + snpMovtoTransp!QtTotal.Value
                        glfVlGasto = glfVlGasto + snpMovtoTransp!VlGasto.Value

                        glfTqtExtraCalc = glfTqtExtraCalc + snpMovtoTransp!QtExtra.Value
                        glfTqtExtraInfo = glfTqtExtraInfo + snpMovtoTransp!QtExtraInformado.Value
                        glfTqtDevolvida = glfTqtDevolvida + snpMovtoTransp!QtDevolvida.Value
                        glfTQtTotal = glfTQtTotal + snpMovtoTransp!QtTotal.Value
                        glfTVlGasto = glfTVlGasto + snpMovtoTransp!VlGasto.Value

                        glfGqtExtraCalc = glfGqtExtraCalc + snpMovtoTransp!QtExtra.Value
                        glfGqtExtraInfo = glfGqtExtraInfo + snpMovtoTransp!QtExtraInformado.Value
                        glfGqtDevolvida = glfGqtDevolvida + snpMovtoTransp!QtDevolvida.Value
                        glfGQtTotal = glfGQtTotal + snpMovtoTransp!QtTotal.Value
                        glfGVlGasto = glfGVlGasto + snpMovtoTransp!VlGasto.Value

                        ' Totalizacao geral por Nivel
                        glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).ValAtu = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).ValAtu + snpMovtoTransp!VlGasto.Value
                        ' In the level slot, ValAtu gathers the value spent and ValAnt the total
                        ' quantity. Valor(5) to Valor(7) below gather extra, informed extra and
                        ' returned quantities.
                        glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).ValAnt = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).ValAnt + snpMovtoTransp!QtTotal.Value

                        glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(5) = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(5) + snpMovtoTransp!QtExtra.Value
                        glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(6) = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(6) + snpMovtoTransp!QtExtraInformado.Value
                        glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(7) = glfTabNiveis(glfTabNiveis(glfIndNivel).Nivel).Valor(7) + snpMovtoTransp!QtDevolvida.Value

                        snpMovtoTransp.MoveNext()
                    End While
                Finally
                    snpMovtoTransp.Close()
                End Try

                ' Runs for every row after its movements, in both modes.
                ImpTotLinha()

                snpRelatorio.MoveNext()

                If snpRelatorio.EOF Then Exit While

            End While

            ' In range mode the last employee has no following row to trigger its total, so it
            ' prints here.
            If CDate6(Format6(glfDtDescIni, "dd/mm/yyyy", 0, 0)) <> CDate6(Format6(glfDtDescFim, "dd/mm/yyyy", 0, 0)) Then
                If glfCdMatricula > 0 Then
                    ImpTotMatricula()
                End If
            End If

            'Linha sapecada para Evitar erro de tecla F5 e da variável de controle de impressao
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' Forced final breaks close all open groups. With cargo breaks, level 1 closes the
                ' lotações, cargo code 0 closes the last cargo, and level 0 prints the general
                ' total. Without cargo breaks, level 0 alone does this.
                Call Analisar_Quebra_De_Nivel(1)
                Call Analisar_Quebra_De_Cargo(0)
                Call Analisar_Quebra_De_Nivel(0)
            Else
                Call Analisar_Quebra_De_Nivel(0)
            End If

            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception

            ' The error is reported from Err, and the Finally block still runs.
            Call supTrataErro(Err, Nothing)

        Finally

            ' Both report recordsets are closed whichever path led here, including early exits and
            ' errors.
            If Not snpControleQuebra Is Nothing Then snpControleQuebra.Close()
            If Not snpRelatorio Is Nothing Then snpRelatorio.Close()

            Try
                ' The generated work table is dropped whenever one was created. A failure while
                ' dropping is swallowed so the pointer and form are still reset.
                If nCdVersaoFuncionario <> "Funcionario" Then Call modGPLIB.subTabWorkFuncionarioDelecao(nCdVersaoFuncionario)
            Catch ex As Exception
            End Try

            ' nova syntaxe de limpeza de Form
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Clears the selection form after every run, successful or not.
            supLimpaForm(Form)

        End Try

    End Sub

End Class
