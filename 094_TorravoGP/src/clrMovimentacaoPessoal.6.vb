' Produces a personnel movement report for the employees of one organogram, in two passes over
' four temporary tables whose names carry a Timer6 suffix. The first pass runs the employee query
' with its selection filters and calls a Seleciona routine for each checked movement category.
' Only employees for whom at least one routine returns True are copied into locNomeTabela. The
' second pass re-reads those employees in report order and walks the Lotacao rows in parallel to
' fire level and cargo breaks. For each employee it prints the movement rows read from
' locNomeTabela2 and keeps running day totals for faltas and afastamentos in locNomeTabela3 and
' locNomeTabela4, then closes the totals and drops the temporary tables.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

#Region "Funções Private"


#Region "Movimentacao de Pessoal"


    ''' <summary>
    ''' Builds the whole report in one call and shares its state with the break and print helpers
    ''' through class fields: the table names, LocTamanhoMascara, locNivelCabecalho, locTabNiveis,
    ''' the page and header flags, and the snp recordsets. snpControleQuebra must stay positioned on
    ''' the lotação of the current employee, because the level counters are indexed by its nrNivel.
    ''' A cancel request is read from glbRelatorioCancelado at several points in both passes.
    ''' </summary>
    Private Sub ImpressaoMovimentos()

        Dim i As Short
        Dim LocSubScript As Short
        ' Holds the code taken from the first three characters of campo9 on the last "Movto Fxa
        ' Tempo" row. It is reset to 0 for each employee.
        Dim zzz As Short
        ' Holds the row count of the current employee's movement recordset, captured when a new
        ' campo2 key is seen. It lets the time-range totals detect the last row.
        Dim RegTotMovCopia As Short
        ' During the first pass this counts employees for the progress caption. From the second
        ' pass on it is reset to 1 and counts movement rows, and that count is handed to
        ' ImpressaoTotaisFxaTempo.
        Dim locCont As Integer
        ' Holds the current employee's key in the same "matricula/contrato" text format that
        ' campo2 uses in locNomeTabela2.
        Dim LocMatAnterior2 As String = ""
        ' Holds the 1-based position of the current row inside the current employee's movements.
        Dim locRegMovimento As Short
        ' Becomes False only when the first query returns no employees. In that case
        ' snpTabTempFuncionarios was never opened, so it is not closed at the end.
        Dim locImpresso As Boolean
        ' An Integer used as a flag: assigning True stores -1, and any nonzero value means at
        ' least one selector returned True for the employee.
        Dim Substituicao As Integer

        Dim LocMatAnterior3 As String

        locImpresso = True

        ' Each table name ends with the Timer6 value formatted to six digits, so a value of
        ' 45296.2 gives the suffix "045296". All four names must be set before TabelaTempCria runs
        ' and before TabelaTempDestroi runs.
        locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        locNomeTabela2 = "TMPMOV" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        locNomeTabela3 = "TMPTOTFLT" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        locNomeTabela4 = "TMPTOTAFAST" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' Nothing has been opened yet, so leaving here needs no cleanup.
        If Not TabelaTempCria() Then Exit Sub

        ' Starting empty makes the first movement recordset count as a new employee in the campo2
        ' comparison of the second pass.
        LocMatAnterior = ""

        ' An organogram code of 0 means none was chosen. The main organogram is written back into
        ' dadosSelecaoFuncionario, so every later query and the GERATMPSELECAOMATRICULAQUEBRA call
        ' see the same value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If

        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' The header level is the deeper of the totalization level and the page-break level. For
        ' example, totalization 2 and page break 3 gives 3, and 0 for both means no lotação breaks
        ' at all.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        ' The prefix length is the length of the lotação code as Monta_Lotacao builds it for the
        ' header level. If that code has 5 characters, only the first 5 characters of each
        ' cdLotacao are compared when grouping and breaking.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))

        glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, "
        glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.dtRescisao, "
        glbSQL = glbSQL & " Funcionario.CdAdmissao, Funcionario.CdDesligamento, Funcionario.cdLocal, "
        glbSQL = glbSQL & " Funcionario.CdVinculoEmpregaticio, VinculoEmpregaticio.DsVinculoEmpregaticio, Funcionario.cdCargo, "
        glbSQL = glbSQL & " Pessoa.Nmfuncionario , lotacao.cdlotacao "

        ' The prefix is also returned under the alias x, using the same length that the ORDER BY
        ' and the break loop use.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Lotacao, Pessoa, VinculoEmpregaticio "
        ' Organogram codes above 100 take lotações from the TMPSELECAOMATRICULAQUEBRA work table
        ' through cdLotacaoQuebra. Lower codes match Funcionario.cdLocal to Lotacao.cdLocal
        ' directly.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " Where Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " Where Funcionario.cdLocal = Lotacao.cdLocal"
        End If

        glbSQL = glbSQL & " and Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"

        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then

            ' The work table is filled here, after the FROM clause names it and before
            ' supCreateRecordset runs the query, so the join sees this selection's rows.
            GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

        End If

        ' The filters from funSQLSelecao are appended after the fixed join conditions, so their
        ' text becomes part of the same WHERE clause.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " and cdMatriculaTMP = cdMatricula"
            glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
            ' Rows of the work table are tagged with cdUsuario and nrUsuario, so only the rows of
            ' this user and session join the employees.
            glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
        End If

        ' The ORDER BY must produce the sequence the break logic walks: cargo first in
        ' cargo-then-lotação mode, then lotação and its prefix, then cargo in lotação-then-cargo
        ' mode, then name or matricula.
        glbSQL = glbSQL & " ORDER BY "

        ' This is a bitwise And of the two option values, so the cargo column is added only when
        ' both are nonzero and share a set bit.
        If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
            glbSQL = glbSQL & "funcionario.CdCargo,"
        End If

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0) Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
        Else
            glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
        End If

        If locTabelaWork <> "Funcionario" Then
            ' When the employee data comes from a work table other than Funcionario,
            ' subTabWorkFuncionarioSubstituicao rewrites the finished SQL text before it is
            ' executed.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpRelato) Then Exit Sub
        ' With no employees there is nothing to copy. Clearing locImpresso stops the later Close
        ' of a recordset that was never opened.
        If snpRelato.EOF = True Then

            supSMsgBox("Não existe funcionário para este período.", 48)

            locImpresso = False

        Else
            If supAmbienteDesktop() Then
                pnlAviso.Visible = True
            End If

            cmdCancelaProcesso.Visible = True

            Do While Not snpRelato.EOF
                ' A cancel jumps straight to FechaCursor, which drops the temporary tables and
                ' hides the progress controls.
                If glbRelatorioCancelado Then GoTo FechaCursor

                ' The counters are cleared for each employee. The two afastamento arrays get
                ' indexes 0 through 999, and locMovimentos shrinks to a single slot.
                ReDim locqtMotivoAfast(999)
                ReDim locqtMotivoAfastTT(999)
                ReDim locMovimentos(0)

                ' DoEvents6 lets the cancel button be handled between employees, so
                ' glbRelatorioCancelado can change while the loop runs.
                VB6Methods.DoEvents6()
                locCont = locCont + 1

                If supAmbienteDesktop() Then
                    pnlAviso.Caption = "Processando " & CStr(locCont) & " de " & snpRelato.RecordCount
                End If

                Substituicao = 0

                ' This selector runs if any of four categories is checked. Unlike the others, it
                ' receives no matricula or contrato arguments.
                If chkAdmissao.Value = 1 Or chkDemitidos.Value = 1 Or chkFaltas.Value = 1 Or chkAfastamento.Value = 1 Then
                    If SelecionaAdmitidosDemitidos() Then
                        Substituicao = True
                    End If

                End If

                If chkCargo.Value = 1 Then
                    If SelecionaCargos(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkMvtoFuncao.Value = 1 Then
                    If SelecionaFuncao(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkSalario.Value = 1 Then
                    If SelecionaAltSalarial(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkCedenciaEntidade.Value = 1 Then
                    If SelecionaCedenciaEntidade(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkCedenciaLocal.Value = 1 Then
                    If SelecionaCedenciaLocal(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkTransferencia.Value = 1 Then
                    If SelecionaTransferencias(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkAgenteNocivo.Value = 1 Then
                    If SelecionaAgenteNocivo(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkAfastamento.Value = 1 Then
                    ' With the date option for afastamentos, at least one afastamento type must be
                    ' selected in lstAfastamento. If none is, the run stops with a message.
                    If optDtAfastamento.Value Then

                        ' glbParametro serves as a "found" flag: CStr gives "True" or "False", and
                        ' the later comparison with False converts the text back.
                        glbParametro = CStr(False)

                        For LocSubScript = 0 To lstAfastamento.ListCount - 1
                            If lstAfastamento.Selected(LocSubScript) Then
                                glbParametro = CStr(True)

                                Exit For
                            End If
                        Next

                        If glbParametro = False Then
                            supSMsgBox("Nenhum tipo de afastamento foi selecionado.", 48)

                            Exit Sub
                        End If

                    End If

                    If SelecionaAfastamento(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                ' The same selection check applies to faltas on every employee, with no date
                ' option involved.
                If chkFaltas.Value = 1 Then
                    glbParametro = CStr(False)

                    For LocSubScript = 0 To lstFaltas.ListCount - 1
                        If lstFaltas.Selected(LocSubScript) Then
                            glbParametro = CStr(True)

                            Exit For
                        End If
                    Next

                    If glbParametro = False Then
                        supSMsgBox("Nenhum tipo de falta foi selecionado.", 48)

                        Exit Sub
                    End If

                    If SelecionaFalta(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                ' The fixed-time-range category also requires at least one selected range in
                ' lstFaixaTempo before its selector is called.
                If chkMvtoFxaTempo.Value = 1 Then
                    glbParametro = CStr(False)

                    For LocSubScript = 0 To lstFaixaTempo.ListCount - 1
                        If lstFaixaTempo.Selected(LocSubScript) Then
                            glbParametro = CStr(True)

                            Exit For
                        End If
                    Next

                    If glbParametro = False Then
                        supSMsgBox("Nenhuma faixa de tempo foi selecionada.", 48)

                        Exit Sub
                    End If

                    If SelecionaMovtoFxaTempo(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkMvtoFixo.Value = 1 Then
                    If SelecionaMovtoFixo(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkMvtoVariavel.Value = 1 Then
                    If SelecionaMovtoVariavel(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chk13Slr.Value = 1 Then
                    If Seleciona13Salario(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkFerias.Value = 1 Then
                    If SelecionaFerias(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkVinculo.Value = 1 Then
                    If SelecionaVinculo(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                If chkEscala.Value = 1 Then
                    If SelecionaMovtoEscala(snpRelato("cdMatricula").Value, snpRelato("sqContrato").Value) Then
                        Substituicao = True
                    End If

                End If

                ' Only employees with at least one matching movement are copied into
                ' locNomeTabela. Employees without one never reach the printed report.
                If Substituicao Then

                    glbSQL = "INSERT INTO " & locNomeTabela & "("

                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "DtAdmissao, "
                    glbSQL = glbSQL & "dtRescisao, "
                    glbSQL = glbSQL & "cdAdmissao, "
                    glbSQL = glbSQL & "cdDesligamento, "
                    glbSQL = glbSQL & "cdLocal, "
                    glbSQL = glbSQL & "cdVinculoEmpregaticio, "
                    glbSQL = glbSQL & "DsVinculoEmpregaticio, "
                    glbSQL = glbSQL & "cdCargo, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdLotacao"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & "VALUES ("

                    glbSQL = glbSQL & snpRelato("cdMatricula").Value
                    glbSQL = glbSQL & ", " & snpRelato("sqContrato").Value
                    ' Dates are written as #mm/dd/yyyy# literals, whatever the display format of
                    ' the source value.
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpRelato("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"

                    ' The rescission date is optional. Any value that IsDate6 rejects, including
                    ' Null, is stored as Null.
                    If VB6Methods.IsDate6(snpRelato("dtRescisao").Value) Then
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpRelato("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & ",  Null"
                    End If

                    glbSQL = glbSQL & ", " & snpRelato("cdAdmissao").Value
                    glbSQL = glbSQL & ", " & snpRelato("cdDesligamento").Value
                    glbSQL = glbSQL & ", " & snpRelato("cdlocal").Value
                    glbSQL = glbSQL & ", " & snpRelato("cdVinculoEmpregaticio").Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(snpRelato("DsVinculoEmpregaticio").Value)) & """"
                    glbSQL = glbSQL & ", " & snpRelato("cdCargo").Value
                    ' The stored name comes from ProcuraPessoa for the matricula, not from the
                    ' Nmfuncionario column the query returned.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(ProcuraPessoa(snpRelato("cdMatricula").Value)) & """"
                    glbSQL = glbSQL & ", """ & snpRelato("cdLotacao").Value & """"

                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndNoUpdate, glbPlataforma) Then
                    End If

                End If

                snpRelato.MoveNext()

            Loop

            ' The second pass re-reads the copied employees with the same ordering rules as the
            ' first query. Here lotação is ordered by its prefix only, because the temporary table
            ' has no Lotacao alias.
            glbSQL = "Select * from " & locNomeTabela

            glbSQL = glbSQL & " ORDER BY "

            If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
                glbSQL = glbSQL & "CdCargo,"
            End If

            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
            End If

            If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0) Then
                glbSQL = glbSQL & "CdCargo,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " nmFuncionario, CdMatricula, SqContrato "
            Else
                glbSQL = glbSQL & " CdMatricula, SqContrato "
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpTabTempFuncionarios) Then
            End If

            ' Every employee was filtered out, so the temporary tables are dropped and the
            ' progress controls hidden before leaving.
            If snpTabTempFuncionarios.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)

                TabelaTempDestroi()

                If supAmbienteDesktop() Then
                    pnlAviso.Visible = False
                End If

                cmdCancelaProcesso.Visible = False

                Exit Sub
            End If

            ' Lotações of the organogram down to the header level, ordered by code, are walked in
            ' step with the employees. A break fires each time the matching lotação changes.
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If

            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpControleQuebra) Then Exit Sub

            ' With no lotação to break on, FechaQuebra closes this cursor and the normal cleanup
            ' still runs.
            If snpControleQuebra.EOF Then
                supSMsgBox("Não existe Lotação para classificação.", 48)

                GoTo FechaQuebra
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The header text carries the company name and the period from mskDtDe to mskDtAte,
            ' plus the reference month and year taken from mskDtAte. If initialization fails, no
            ' lines are printed.
            If supInicializaRelatorio(155, "<@" & glbNomeEmpresa & "@><@ Período de " & VB6Methods.Format6(mskDtDe.Text, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(mskDtAte.Text, "dd/mm/yyyy", 0, 0) & ".@><@Data Ref. " & VB6Methods.Format6(mskDtAte.Text, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                GoTo FechaQuebra
            End If

            ' locLinha is the 132-character buffer that supMontaLinha fills column by column.
            locLinha = Space(132)

            locIndNivel = 0

            locCdCargoAnterior = 0

            locVlrTotalCargo = 0

            locSaltarDePagina = 0

            locQuebrouCargo = 0

            ' Slot 0 of locTabNiveis always holds the grand total "Total Geral". With no header
            ' level the array still gets slot 1, which then takes every count.
            If locNivelCabecalho > 0 Then
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If

            locTabNiveis(0).Nivel = 0

            locTabNiveis(0).cdLotacao = ""

            locTabNiveis(0).nome = "Total Geral"

            locTabNiveis(0).ValAtu = 0

            locTabNiveis(0).reglidos = 0

            ' Breaking on the first lotação's level before any employee is printed opens the
            ' initial headers.
            Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' The cargo break is opened the same way, using the first employee's cargo.
                Analisar_Quebra_De_Cargo(CShort(snpTabTempFuncionarios("cdCargo").Value))
            End If

            ' locRegMovimento and locCont restart here because both now refer to movement rows,
            ' not employees.
            locRegMovimento = 1

            locCont = 1
            ' The loop runs RecordCount times and advances with MoveNext at the end of each pass,
            ' so the count must match the rows in snpTabTempFuncionarios.
            For i = 1 To snpTabTempFuncionarios.RecordCount

                If glbRelatorioCancelado Then Exit For

                glbSQL = "Select * from " & locNomeTabela2
                glbSQL = glbSQL & " Where "

                ' The key is built with the "@@@@@@-@" mask, which fills from the right and pads
                ' with spaces. Matricula 1234567 with contract 1 gives "123456-7/1", while
                ' matricula 12345 gives " 1234-5/1".
                glbSQL = glbSQL & " campo2 =""" & VB6Methods.Format6(snpTabTempFuncionarios("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpTabTempFuncionarios("sqContrato").Value & """"

                ' The code option sorts by campo9, optionally after the category in campo1. The
                ' date option sorts campo3 as dd/mm/yyyy text, taking year from characters 7 to
                ' 10, month from 4 to 5 and day from 1 to 2.
                If optClassificaCodigo.Value Or optClassificaData.Value Then
                    If optClassificaCodigo.Value Then
                        If chkClassificaOcorrencia.Value = 1 Then
                            glbSQL = glbSQL & " Order by campo1, campo9"
                        Else
                            glbSQL = glbSQL & " Order by campo9"
                        End If
                    Else
                        If chkClassificaOcorrencia.Value = 1 Then
                            glbSQL = glbSQL & " Order by campo9, SUBSTRING(campo3,7,4), SUBSTRING(campo3,4,2), SUBSTRING(campo3,1,2)"
                        Else
                            glbSQL = glbSQL & " Order by SUBSTRING(campo3,7,4), SUBSTRING(campo3,4,2), SUBSTRING(campo3,1,2)"
                        End If
                    End If
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpTotMovimentos) Then
                End If

                ' A change of campo2, or the empty start value, marks a new employee. The position
                ' restarts at 1 and the row count is captured.
                If snpTotMovimentos("campo2").Value <> LocMatAnterior Or LocMatAnterior = "" Then
                    locRegMovimento = 1
                    RegTotMovCopia = snpTotMovimentos.RecordCount
                End If

                ' In cargo-then-lotação mode, a new cargo restarts the lotação walk from its first
                ' row and closes the open lotação levels from level 1.
                If locCdCargoAnterior <> snpTabTempFuncionarios("cdCargo").Value Then
                    If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(CShort(1))
                    End If
                End If

                If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0) Then
                    Analisar_Quebra_De_Cargo(CShort(snpTabTempFuncionarios("cdCargo").Value))
                End If

                ' The lotação cursor moves forward until its prefix equals the employee's prefix,
                ' wrapping to the first row at EOF, and each lotação passed fires a level break.
                ' With a single lotação row the loop exits at once, since moving could never reach
                ' a different row.
                Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(snpTabTempFuncionarios("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0

                    If snpControleQuebra.RecordCount = 1 Then Exit Do

                    snpControleQuebra.MoveNext()

                    If snpControleQuebra.EOF Then
                        snpControleQuebra.MoveFirst()
                    End If

                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

                Loop

                If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
                    Analisar_Quebra_De_Cargo(CShort(snpTabTempFuncionarios("cdCargo").Value))
                End If

                ' A page break requested by the break helpers is printed as a form feed, Chr 12.
                ' glbSaltouPagina is then set to -1 and the header is requested.
                If locNivelCabecalho > 0 Then
                    If locSaltarDePagina Then
                        supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                        glbSaltouPagina = -1
                        locSaltarDePagina = 0
                        locImprimeCabecalho = True
                    End If
                End If

                If glbRelatorioCancelado Then Exit For

                ' On a new page the lotação and cargo headings are reprinted in the order of the
                ' break mode. Without a page jump, two blank lines separate the new group first.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            If locNivelCabecalho = 1 Then
                                supImprimeLinha(VB6Methods.String6(132, "-"), "NEGRITO")
                            End If

                            ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            ImprimeNomeCargo(CShort(snpTabTempFuncionarios("cdCargo").Value), CStr(LeituraCargo(CShort(snpTabTempFuncionarios("cdCargo").Value))))

                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        If locNivelCabecalho = 1 Then
                            supImprimeLinha(VB6Methods.String6(132, "-"), "NEGRITO")
                        End If

                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If

                Else
                    ' When the cargo changed but no header was due, only the new cargo name is
                    ' printed.
                    If locQuebrouCargo Then
                        ImprimeNomeCargo(CShort(snpTabTempFuncionarios("cdCargo").Value), CStr(LeituraCargo(CShort(snpTabTempFuncionarios("cdCargo").Value))))
                    End If

                End If

                If glbRelatorioCancelado Then Exit For

                ' Fixed columns of the 132-character line are filled by giving each call a width
                ' and a start position. For example, the name is 50 wide starting at column 13,
                ' and the cargo description is cut to 19 characters starting at 100.
                If dadosSelecaoFuncionario.inAnalitico Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpTabTempFuncionarios("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpTabTempFuncionarios("sqContrato").Value, 11, "E", 1)
                    supMontaLinha(locLinha, snpTabTempFuncionarios("nmFuncionario").Value, 50, "E", 13)
                    supMontaLinha(locLinha, snpTabTempFuncionarios("dtAdmissao").Value, 10, "E", 64)
                    supMontaLinha(locLinha, If(VB6Methods.IsDate6(snpTabTempFuncionarios("dtRescisao").Value), snpTabTempFuncionarios("dtRescisao").Value, ""), 10, "E", 76)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpTabTempFuncionarios("cdlocal").Value, "0000", 0, 0), 4, "E", 88)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpTabTempFuncionarios("cdCargo").Value, "0000", 0, 0), 4, "E", 94)
                    supMontaLinha(locLinha, Mid(LeituraCargo(snpTabTempFuncionarios("cdCargo").Value), 1, 19), 19, "E", 100)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpTabTempFuncionarios("cdVinculoEmpregaticio").Value, "000", 0, 0), 3, "E", 120)
                    supMontaLinha(locLinha, Mid(ProcuraVinculoEmpregaticio(CStr(snpTabTempFuncionarios("cdVinculoEmpregaticio").Value)), 1, 9), 9, "E", 124)

                    supImprimeLinha(locLinha, "")
                End If

                ' The per-employee time-range code and the day totals start again from zero.
                zzz = 0

                locTotalFaltas = 0

                locTotalAfastDia = 0

                LocMatAnterior2 = VB6Methods.Format6(snpTabTempFuncionarios("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpTabTempFuncionarios("sqContrato").Value

                Do While Not snpTotMovimentos.EOF

                    If dadosSelecaoFuncionario.inAnalitico Then
                        ' Time-range rows print only when chkImprimePeriodos is checked. They also
                        ' place campo14 in column 2, which the other categories leave untouched.
                        If snpTotMovimentos("campo8").Value = "Movto Fxa Tempo" Then
                            If chkImprimePeriodos.Value = 1 Then
                                glbColunas(1).dsTexto = snpTotMovimentos("campo11").Value
                                glbColunas(2).dsTexto = " " & snpTotMovimentos("campo14").Value
                                glbColunas(3).dsTexto = snpTotMovimentos("campo3").Value
                                glbColunas(5).dsTexto = snpTotMovimentos("campo4").Value
                                glbColunas(7).dsTexto = snpTotMovimentos("campo5").Value
                                glbColunas(9).dsTexto = snpTotMovimentos("campo6").Value
                                glbColunas(11).dsTexto = snpTotMovimentos("campo7").Value
                                glbColunas(13).dsTexto = snpTotMovimentos("campo8").Value
                                glbColunas(15).dsTexto = snpTotMovimentos("campo12").Value
                                glbColunas(17).dsTexto = snpTotMovimentos("campo9").Value
                                If Trim(snpTotMovimentos("campo10").Value) <> "" Then
                                    glbColunas(19).dsTexto = snpTotMovimentos("campo10").Value & (If(Trim(snpTotMovimentos("campo20").Value) <> "", " - CID : " & snpTotMovimentos("campo20").Value, ""))
                                Else
                                    glbColunas(19).dsTexto = (If(Trim(snpTotMovimentos("campo20").Value) <> "", "CID : " & snpTotMovimentos("campo20").Value, ""))
                                End If
                                supMontaImprimeLinhaDetalhe()
                            End If
                        Else

                            ' Odd-numbered glbColunas slots are filled before
                            ' supMontaImprimeLinhaDetalhe prints them. Column 19 joins campo10 and
                            ' the CID in campo20: "X" with "Y" gives "X - CID : Y", an empty
                            ' campo10 gives "CID : Y", and both empty give an empty text.
                            glbColunas(1).dsTexto = snpTotMovimentos("campo11").Value
                            glbColunas(3).dsTexto = snpTotMovimentos("campo3").Value
                            glbColunas(5).dsTexto = snpTotMovimentos("campo4").Value
                            glbColunas(7).dsTexto = snpTotMovimentos("campo5").Value
                            glbColunas(9).dsTexto = snpTotMovimentos("campo6").Value
                            glbColunas(11).dsTexto = snpTotMovimentos("campo7").Value
                            glbColunas(13).dsTexto = snpTotMovimentos("campo8").Value
                            glbColunas(17).dsTexto = snpTotMovimentos("campo9").Value
                            glbColunas(15).dsTexto = snpTotMovimentos("campo12").Value
                            If Trim(snpTotMovimentos("campo10").Value) <> "" Then
                                glbColunas(19).dsTexto = snpTotMovimentos("campo10").Value & (If(Trim(snpTotMovimentos("campo20").Value) <> "", " - CID : " & snpTotMovimentos("campo20").Value, ""))
                            Else
                                glbColunas(19).dsTexto = (If(Trim(snpTotMovimentos("campo20").Value) <> "", "CID : " & snpTotMovimentos("campo20").Value, ""))
                            End If
                            supMontaImprimeLinhaDetalhe()

                            ' Every afastamento row adds 1 to slot 0 of both the employee array
                            ' and the running array.
                            If snpTotMovimentos("campo8").Value = "Afastamento" Then
                                locqtMotivoAfast(0) += 1
                                locqtMotivoAfastTT(0) += 1
                            End If

                            If snpTotMovimentos("campo8").Value = "Movto Fixo" And Trim(snpTotMovimentos("campo15").Value) <> "" Then
                                supImprimeLinha("Observação: " & snpTotMovimentos("campo15").Value, "")
                            End If

                            If snpTotMovimentos("campo8").Value = "Falta" And Trim(snpTotMovimentos("campo16").Value) <> "" Then
                                supImprimeLinha("Observação: " & snpTotMovimentos("campo16").Value, "")
                            End If

                            ' Afastamento observations print only when classification is by code.
                            ' Falta, fixed-movement and vacation rows print theirs whatever the
                            ' classification.
                            If snpTotMovimentos("campo8").Value = "Afastamento" And optClassificaCodigo.Value And Trim(snpTotMovimentos("campo16").Value) <> "" Then
                                supImprimeLinha("Observação: " & snpTotMovimentos("campo16").Value, "")
                            End If

                            If snpTotMovimentos("campo8").Value = "Prog. Férias" And Trim(snpTotMovimentos("campo17").Value) <> "" Then
                                supImprimeLinha("Observação: " & snpTotMovimentos("campo17").Value, "")
                            End If

                        End If

                    End If

                    ' Cedência history is printed only when both options are checked and campo13
                    ' holds a value. campo13, campo14 and campo3 are converted to Integer, Short
                    ' and Date for that call.
                    If chkImpObs.Value = 1 And chkCedenciaEntidade.Value = 1 And Trim(snpTotMovimentos("campo13").Value) <> "" Then
                        supImprimeLinha("", "")
                        subImpObsHistCedencia(CInt(snpTotMovimentos("campo13").Value), CShort(snpTotMovimentos("campo14").Value), CDate(snpTotMovimentos("campo3").Value), 12)
                    End If

                    ' The category number in campo1 selects the counter that is incremented. The
                    ' counter belongs to the level entry of the current lotação row, or to slot 1
                    ' when there are no levels.
                    If locNivelCabecalho > 0 Then
                        locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(CShort(snpTotMovimentos("campo1").Value)) += 1
                    Else
                        locTabNiveis(1).Valor(CShort(snpTotMovimentos("campo1").Value)) += 1
                    End If

                    ' The time-range total call rebuilds the matricula from LocMatAnterior2. In
                    ' "123456-7/1", the digits before "-" are joined with the one character after
                    ' it to give 1234567, and up to two characters after "/" give contract 1. At
                    ' the employee's last row the call is always made; before that, it is made
                    ' when campo2 differs from the current key.
                    If snpTotMovimentos("campo8").Value = "Movto Fxa Tempo" Then
                        If locRegMovimento < RegTotMovCopia Then
                            If (CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3)) <> CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3)) And zzz > 0) And snpTotMovimentos("campo2").Value = LocMatAnterior2 Then
                                ImpressaoTotaisFxaTempo(CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3)), locCont, CInt(Mid(LocMatAnterior2, 1, InStr(1, LocMatAnterior2, "-") - 1) & Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "-") + 1, 1)), CShort(Trim(Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "/") + 1, 2))))
                            Else
                                If snpTotMovimentos("campo2").Value <> LocMatAnterior2 Then
                                    ImpressaoTotaisFxaTempo(CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3)), locCont, CInt(Mid(LocMatAnterior2, 1, InStr(1, LocMatAnterior2, "-") - 1) & Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "-") + 1, 1)), CShort(Trim(Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "/") + 1, 2))))
                                End If

                            End If

                        Else
                            ImpressaoTotaisFxaTempo(CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3)), locCont, CInt(Mid(LocMatAnterior2, 1, InStr(1, LocMatAnterior2, "-") - 1) & Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "-") + 1, 1)), CShort(Trim(Mid(LocMatAnterior2, InStr(1, LocMatAnterior2, "/") + 1, 2))))
                        End If

                        ' These values are remembered so the next row can be compared with them.
                        zzz = CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))

                        LocMatAnterior = snpTotMovimentos("campo2").Value

                    End If

                    locRegMovimento = locRegMovimento + 1

                    locCont = locCont + 1

                    ' Category 11 rows add days into locNomeTabela3, keyed by employee and absence
                    ' code. The first row of a key inserts a record, and later rows update it.
                    If chkFaltas.Value = 1 And snpTotMovimentos("campo1").Value = 11 Then
                        glbSQL = "Select * from " & locNomeTabela3

                        glbSQL = glbSQL & " Where"
                        glbSQL = glbSQL & " cdMatricula = " & snpTabTempFuncionarios("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqContrato = " & snpTabTempFuncionarios("sqContrato").Value
                        glbSQL = glbSQL & " AND cdAusencia = " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpWork) Then

                        End If

                        ' When campo4 is not a date, the period ends on the day before glbDtRef
                        ' plus one month. For a glbDtRef on day 1 of a month, that is the last day
                        ' of the same month.
                        If VB6Methods.IsDate6(snpTotMovimentos("campo4").Value) Then
                            glbItemSelect = funDiasPeriodo(snpTotMovimentos("campo3").Value, snpTotMovimentos("campo4").Value)
                        Else
                            glbItemSelect = funDiasPeriodo(snpTotMovimentos("campo3").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))

                        End If

                        If snpWork.EOF Then
                            glbSQL = "INSERT INTO " & locNomeTabela3 & "("

                            glbSQL = glbSQL & "cdMatricula, "
                            glbSQL = glbSQL & "sqContrato, "
                            glbSQL = glbSQL & "cdAusencia, "
                            glbSQL = glbSQL & "cdLotacao,"
                            glbSQL = glbSQL & "dsAusencia, "
                            glbSQL = glbSQL & "diasFalta "
                            glbSQL = glbSQL & ")"
                            glbSQL = glbSQL & "VALUES ("

                            glbSQL = glbSQL & snpTabTempFuncionarios("cdMatricula").Value
                            glbSQL = glbSQL & ", " & snpTabTempFuncionarios("sqContrato").Value
                            glbSQL = glbSQL & ", " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))
                            glbSQL = glbSQL & ", '" & snpTabTempFuncionarios("cdLotacao").Value & "'"
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(snpTotMovimentos("campo9").Value)) & """"

                            glbSQL = glbSQL & ", " & glbItemSelect

                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndNoUpdate, glbPlataforma) Then
                            End If

                        Else
                            glbSQL = "Update " & locNomeTabela3
                            ' The new total is computed here and written as a constant. A stored 3
                            ' plus 2 new days produces "set diasFalta = 5".
                            glbSQL = glbSQL & " set diasFalta = " & snpWork("diasFalta").Value + Val(CStr(glbItemSelect))
                            glbSQL = glbSQL & " where cdMatricula = " & snpTabTempFuncionarios("cdMatricula").Value
                            glbSQL = glbSQL & " AND sqContrato = " & snpTabTempFuncionarios("sqContrato").Value
                            glbSQL = glbSQL & " AND cdAusencia = " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndNoUpdate, glbPlataforma) Then Exit Sub
                        End If

                        ' snpWork is closed here because it is reopened for every category 11 row.
                        snpWork.Close()

                    End If

                    ' Category 10 rows accumulate days into locNomeTabela4 the same way, keyed by
                    ' employee and afastamento code. This table has no lotação column.
                    If chkAfastamento.Value = 1 And snpTotMovimentos("campo1").Value = 10 Then

                        glbSQL = "Select * from " & locNomeTabela4

                        glbSQL = glbSQL & " Where"
                        glbSQL = glbSQL & " cdMatricula = " & snpTabTempFuncionarios("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqContrato = " & snpTabTempFuncionarios("sqContrato").Value
                        glbSQL = glbSQL & " AND cdAfastamento = " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndOpenSnapshot, glbPlataforma, snpWork) Then

                        End If

                        If VB6Methods.IsDate6(snpTotMovimentos("campo4").Value) Then
                            glbItemSelect = funDiasPeriodo(snpTotMovimentos("campo3").Value, snpTotMovimentos("campo4").Value)
                        Else
                            glbItemSelect = funDiasPeriodo(snpTotMovimentos("campo3").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))

                        End If

                        If snpWork.EOF Then
                            glbSQL = "INSERT INTO " & locNomeTabela4 & "("

                            glbSQL = glbSQL & "cdMatricula, "
                            glbSQL = glbSQL & "sqContrato, "
                            glbSQL = glbSQL & "cdAfastamento, "
                            glbSQL = glbSQL & "dsAfastamento, "
                            glbSQL = glbSQL & "diasAfastamento "
                            glbSQL = glbSQL & ")"
                            glbSQL = glbSQL & "VALUES ("

                            glbSQL = glbSQL & snpTabTempFuncionarios("cdMatricula").Value
                            glbSQL = glbSQL & ", " & snpTabTempFuncionarios("sqContrato").Value
                            glbSQL = glbSQL & ", " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(snpTotMovimentos("campo9").Value)) & """"

                            glbSQL = glbSQL & ", " & glbItemSelect

                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndNoUpdate, glbPlataforma) Then
                            End If

                        Else
                            glbSQL = "Update " & locNomeTabela4
                            glbSQL = glbSQL & " set diasAfastamento = " & snpWork("diasAfastamento").Value + Val(CStr(glbItemSelect))
                            glbSQL = glbSQL & " where cdMatricula = " & snpTabTempFuncionarios("cdMatricula").Value
                            glbSQL = glbSQL & " AND sqContrato = " & snpTabTempFuncionarios("sqContrato").Value
                            glbSQL = glbSQL & " AND cdAfastamento = " & CShort(Mid(snpTotMovimentos("campo9").Value, 1, 3))

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sndNoUpdate, glbPlataforma) Then Exit Sub
                        End If

                        snpWork.Close()
                    End If

                    LocMatAnterior3 = snpTotMovimentos("campo9").Value

                    snpTotMovimentos.MoveNext()

                Loop

                ' The movement recordset is closed before the next employee's query reopens the
                ' same field.
                snpTotMovimentos.Close()

                If chkAfastamento.Value = 1 And chkAfastamento.Value = 1 Then
                    ' The afastamento and falta totals for the employee are printed after all of
                    ' the employee's movement rows.
                    ImprimeTotaisAfastamentos(snpTabTempFuncionarios("cdMatricula").Value, snpTabTempFuncionarios("sqContrato").Value)
                End If

                If chkFaltas.Value = 1 And chkFaltas.Value = 1 Then
                    ImprimeTotaisFaltas(snpTabTempFuncionarios("cdMatricula").Value, snpTabTempFuncionarios("sqContrato").Value)

                End If

                If dadosSelecaoFuncionario.inAnalitico Then
                    supImprimeLinha(locLinha, "")
                End If

                ' The employee is counted on the same level entry that received the movement
                ' counts.
                If locNivelCabecalho > 0 Then
                    locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).reglidos += 1
                Else
                    locTabNiveis(1).reglidos += 1
                End If

                ' With this option, every employee starts on a new page with a fresh header.
                If chkSaltaPagina.Value = 1 Then
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")

                    glbSaltouPagina = -1
                    locSaltarDePagina = 0
                    locImprimeCabecalho = True

                End If

                snpTabTempFuncionarios.MoveNext()

            Next i

            ' The final breaks close every open group in order: levels from 1, then the cargo with
            ' code 0, then level 0 for the grand total. Without cargo breaks, only the grand total
            ' is closed.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then

                Analisar_Quebra_De_Nivel(CShort(1))

                Analisar_Quebra_De_Cargo(CShort(0))

                Analisar_Quebra_De_Nivel(CShort(0))

            Else
                Analisar_Quebra_De_Nivel(CShort(0))

            End If

            supFinalizaRelatorio(Nothing)

' This point is reached after a normal run, or when no lotação exists or the report could not be
' initialized.
FechaQuebra:
            snpControleQuebra.Close()

        End If

        snpRelato.Close()

        ' snpTabTempFuncionarios is closed only when the second pass opened it.
        If locImpresso Then
            snpTabTempFuncionarios.Close()
        End If


        locImpresso = True

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

' The cancel jump lands here, so the temporary tables are dropped and the screen state is restored
' on both the normal and the cancelled path.
FechaCursor:
        TabelaTempDestroi()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If

        cmdCancelaProcesso.Visible = False

    End Sub

#End Region

#End Region


End Class
