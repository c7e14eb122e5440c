' Prints the employee-links section of a movement-history report from the current row of
' snpRelatorio, as part of the partial controller class. Each detail is composed into the shared
' glfLinha buffer and passed to supImprimeLinha, and helpers such as LeituraCargo, LeituraBanco
' and ProcuraLocal turn stored codes into descriptions. Salary comes from BuscaSalario, the
' lotação hierarchy is read from glbNiveis after ProcuraOrgaoPai runs, and the schedule lines are
' read from glfHorario after LeituraHorario runs. Annotation texts from HistoricoFuncionario are
' printed last. The caller must first position snpRelatorio on the employee's row and set glfDtRef
' and glfSqcontrato.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDML
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULOG
Imports SULibrary.modSUMSG
Imports SULibrary.modSUFRAME

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Writes a fixed sequence of labelled lines, one supImprimeLinha call each. Some lines appear
    ''' only when a date field holds a valid date or a flag has a given value, so the number of
    ''' printed lines differs from one employee to another.
    ''' </summary>
    Private Sub MostraDadosFuncionario()

        Dim rsLista As VBLibrary.DAORecordset
        Dim intUbound As Short
        ' strRegime and the salary variables below are handed to BuscaSalario as arguments,
        ' together with the row's registration, contract and work-scale codes and the reference
        ' date glfDtRef.
        Dim strRegime As String = ""


        Call supImprimeLinha(glfLinha, "")
        Call supImprimeLinha(glfLinha, "")
        Dim dblSalario, dblSalarioAdto As Double
        Dim intCdEstruturaSalarial, intCdGrupoFaixaSalarial, intNrSequenciaFaixa, intNrSequenciaNivel As Short
        Dim strDescAdtoSal As String
        Dim strCdTexto As String = "VÍNCULOS DO EMPREGADO"
        ' The section heading is printed through its own variable, so glfLinha keeps its current
        ' value until the admission line replaces it.
        Call supImprimeLinha(strCdTexto, "")
        'Admissão
        glfLinha = "Data Admissão: " & snpRelatorio("dtAdmissao").Value & "  Motivo Admissão: " & snpRelatorio("cdAdmissao").Value & "-" & LeituraMotivoAdmissao(snpRelatorio("cdAdmissao").Value) & If(Not IsDate6(snpRelatorio("dtreintegracao").Value), " ", "  Data de Reintegração: " & snpRelatorio("dtreintegracao").Value)
        Call supImprimeLinha(glfLinha, "")
        ' The dismissal line appears only when dtRescisao holds a valid date, so active employees
        ' get no such line.
        If IsDate6(snpRelatorio("dtRescisao").Value) Then
            'Desligamento
            glfLinha = "Data Desligamento: " & snpRelatorio("dtRescisao").Value & " Cód: " & snpRelatorio("cdDesligamento").Value & " - " & LeituraTipoDesligamento(snpRelatorio("cdDesligamento").Value)
            Call supImprimeLinha(glfLinha, "")
        End If
        'Cargo
        glfLinha = "Cargo: " & snpRelatorio("cdCargo").Value & " - " & LeituraCargo(snpRelatorio("cdCargo").Value)
        Call supImprimeLinha(glfLinha, "")
        'Salário/Tipo de Contratação
        glfLinha = "Forma Remuneração: " & VerificaRemuneracao(snpRelatorio("inFormaPagamento").Value) & "  Adicional de Insalubridade: " & snpRelatorio("PcInsalubridade").Value & "  Adicional de Periculosidade: " & snpRelatorio("PcPericulosidade").Value
        Call supImprimeLinha(glfLinha, "")
        ' If the first lookup leaves dblSalario at zero, the same lookup is repeated with the same
        ' arguments.
        Call BuscaSalario(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdEscalaTrabalho").Value, 0, glfDtRef, strRegime, dblSalario, dblSalarioAdto, intCdEstruturaSalarial, intCdGrupoFaixaSalarial, intNrSequenciaFaixa, intNrSequenciaNivel, glbSlrFixoFaixaMes)
        If dblSalario = 0 Then
            Call BuscaSalario(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdEscalaTrabalho").Value, 0, glfDtRef, strRegime, dblSalario, dblSalarioAdto, intCdEstruturaSalarial, intCdGrupoFaixaSalarial, intNrSequenciaFaixa, intNrSequenciaNivel, glbSlrFixoFaixaMes)

        End If
        ' An advance salary above zero takes precedence over the regular one. For example,
        ' dblSalarioAdto 1500 and dblSalario 3000 print 1500. With both at zero, zero is printed.
        glfSalario = If(dblSalarioAdto > 0, dblSalarioAdto, dblSalario)
        ' The format groups thousands and keeps two decimals, so 1234.5 prints as 1,234.50, with
        ' separators taken from the current culture.
        glfLinha = "Salário: " & Format$(glfSalario, "###,###,##0.00")
        Call supImprimeLinha(glfLinha, "")
        ' Only F and E produce a payroll-type line. Any other tpFolha value prints nothing here.
        If snpRelatorio("tpFolha").Value = "F" Then
            glfLinha = "Tipo de Folha: Folha"
            Call supImprimeLinha(glfLinha, "")
        ElseIf snpRelatorio("tpFolha").Value = "E" Then
            glfLinha = "Tipo de Folha: Extra Folha"
            Call supImprimeLinha(glfLinha, "")
        End If
        'Concursado
        glfLinha = "Concursado: " & If(snpRelatorio("InConcurso").Value <> "S", "Não", "Sim") & If(IsDate6(snpRelatorio("DtConcurso").Value), "  Data Concurso: " & snpRelatorio("DtConcurso").Value, " ")
        Call supImprimeLinha(glfLinha, "")
        'Pagamento
        If snpRelatorio("TpPagamento").Value = "M" Then
            glfLinha = "Tipo de Pagamento: Mensalista"
            Call supImprimeLinha(glfLinha, "")
        ElseIf snpRelatorio("TpPagamento").Value = "D" Then
            glfLinha = "Tipo de Pagamento: Diarista"
            Call supImprimeLinha(glfLinha, "")
        ElseIf snpRelatorio("TpPagamento").Value = "H" Then
            glfLinha = "Tipo de Pagamento: Horista"
            Call supImprimeLinha(glfLinha, "")
        ElseIf snpRelatorio("TpPagamento").Value = "T" Then
            glfLinha = "Tipo de Pagamento: Tarefeiro"
            Call supImprimeLinha(glfLinha, "")
        End If
        'Lotação
        glfLinha = "Lotação: "
        Call supImprimeLinha(glfLinha, "")
        ' The loop below reads glbNiveis after this call for the employee's local and the main
        ' organogram.
        Call ProcuraOrgaoPai(snpRelatorio("cdlocal").Value, glbcdOrganogramaPrincipal)
        ' Indentation starts at one space and grows by one space per level printed.
        Dim stRecuo As String = Space(1)
        ' The loop prints from the highest index down to 0. With an upper bound of 2, entry 2 gets
        ' one space, entry 1 gets two and entry 0 gets three. When the upper bound is 0, no level
        ' line is printed at all, not even entry 0.
        If UBound6(glbNiveis, 1) > 0 Then
            For intUbound = UBound6(glbNiveis, 1) To 0 Step -1
                glfLinha = stRecuo & glbNiveis(intUbound).dsNivel
                Call supImprimeLinha(glfLinha, "")
                stRecuo = stRecuo & Space(1)

            Next

        End If

        'Escala de Trabalho
        glfLinha = "Escala de Trabalho: " & VerificaEscala(snpRelatorio("cdEscalaTrabalho").Value)
        Call supImprimeLinha(glfLinha, "")
        'Escala Repouso
        glfLinha = "Escala de Repouso: " & VerificaEscala(snpRelatorio("cdEscalaRepouso").Value)
        Call supImprimeLinha(glfLinha, "")
        'Horário
        glfLinha = "Horário Escala de Trabalho:"
        Call supImprimeLinha(glfLinha, "")
        ' The loop below reads glfHorario, and the line after it reads glfDescansoSemanal, both
        ' after this call for the work scale.
        Call LeituraHorario(snpRelatorio("cdEscalaTrabalho").Value)
        Dim intCont As Short
        ' Indexing starts at 1, so element 0 of glfHorario is never printed. An upper bound of 0
        ' prints no schedule line.
        For intCont = 1 To UBound6(glfHorario, 1)
            glfLinha = glfHorario(intCont)
            Call supImprimeLinha(glfLinha, "")

        Next
        glfLinha = "Descanso Semanal Remunerado: " & glfDescansoSemanal
        Call supImprimeLinha(glfLinha, "")
        'Participação da Cipa
        If snpRelatorio("InParticipaCipa").Value = "S" Then
            glfLinha = "Participação na CIPA: Sim "
        Else
            glfLinha = "Participação na CIPA: Não "
        End If
        Call supImprimeLinha(glfLinha, "")
        'Cargo
        If Not Trim(snpRelatorio("DsCargoCipa").Value) = "" Then
            glfLinha = "Cargo na CIPA: " & snpRelatorio("DsCargoCipa").Value
            Call supImprimeLinha(glfLinha, "")

        End If
        'Exame
        glfLinha = "Data último Exame Médico Periódico: " & snpRelatorio("DtUltimoExame").Value & "  Data Próximo Exame Médico Periódico: " & snpRelatorio("DtProximoExame").Value
        Call supImprimeLinha(glfLinha, "")
        'Modalidade de pagto
        If snpRelatorio("InPagamentoLiquido").Value = "B" Then
            glfLinha = "Modalidade de Pagto: Crédito Bancário"
        ElseIf snpRelatorio("InPagamentoLiquido").Value = "C" Then
            glfLinha = "Modalidade de Pagto: Cheque Pagamento"
        ElseIf snpRelatorio("InPagamentoLiquido").Value = "D" Then
            glfLinha = "Modalidade de Pagto: Dinheiro"
        End If
        Call supImprimeLinha(glfLinha, "")

        'Banco Pagto Cheque
        glfLinha = "Banco Cheque: " & Format6(snpRelatorio("nrBancoCheque").Value, "000") & " " & LeituraBanco(snpRelatorio("nrBancoCheque").Value)
        Call supImprimeLinha(glfLinha, "")
        'Agência
        glfLinha = "Agência Cheque: " & Format6(snpRelatorio("nrAgenciaCheque").Value, "000") & " " & LeituraAgencia(snpRelatorio("nrBancoCheque").Value, snpRelatorio("nrAgenciaCheque").Value)
        Call supImprimeLinha(glfLinha, "")
        'Conta Corrente
        glfLinha = "Banco Conta Corrente: " & Format6(snpRelatorio("nrBancoContaCorrente").Value, "000") & " " & LeituraBanco(snpRelatorio("nrBancoContaCorrente").Value)
        Call supImprimeLinha(glfLinha, "")
        'Agencia Conta Corrente
        glfLinha = "Agência Conta Corrente: " & Format6(snpRelatorio("nrAgenciaContaCorrente").Value, "000") & " " & LeituraAgencia(snpRelatorio("nrBancoContaCorrente").Value, snpRelatorio("nrAgenciaContaCorrente").Value)
        Call supImprimeLinha(glfLinha, "")
        ' BuscaDescricao is called with the table TipoContaCorrente, the row's code, and the
        ' column names cdTipoContaCorrente and dsTipoContaCorrente.
        glfLinha = "Nº Conta Corrente: " & snpRelatorio("NrContaCorrente").Value & "-" & snpRelatorio("dgContaCorrente").Value & "  Tipo de Conta Corrente: " & BuscaDescricao("TipoContaCorrente", snpRelatorio("cdTipoContaCorrente").Value, "cdTipoContaCorrente", "dsTipoContaCorrente", "")
        Call supImprimeLinha(glfLinha, "")
        ' The FGTS option date line appears only when DtOpcaoFgts is a valid date.
        If IsDate6(snpRelatorio("DtOpcaoFgts").Value) Then
            'Opção do Fgts
            glfLinha = "Data Opção Fgts: " & snpRelatorio("DtOpcaoFgts").Value
            Call supImprimeLinha(glfLinha, "")
        End If
        'Banco da Conta Fgts
        glfLinha = "Banco Conta Fgts: " & Format6(snpRelatorio("nrBancoContaFgts").Value, "000") & " " & LeituraBanco(snpRelatorio("nrBancoContaFgts").Value)
        Call supImprimeLinha(glfLinha, "")
        'Agência Conta Fgts
        glfLinha = "Agência Conta Fgts: " & Format6(snpRelatorio("nrAgenciaContaFgts").Value, "000") & " " & LeituraAgencia(snpRelatorio("nrBancoContaFgts").Value, snpRelatorio("nrAgenciaContaFgts").Value)
        Call supImprimeLinha(glfLinha, "")
        ' numero da conta fgts
        glfLinha = "Nº Conta Fgts: " & snpRelatorio("NrContaFGTS").Value
        Call supImprimeLinha(glfLinha, "")
        'Vinculo e Sindicato
        glfLinha = "Vínculo Empregatício: " & Format6(snpRelatorio("cdVinculoEmpregaticio").Value, "000") & " " & ProcuraVinculoEmpregaticio(snpRelatorio("cdVinculoEmpregaticio").Value) & "  Sindicato: " & Format6(snpRelatorio("cdSindicato").Value, "000") & " " & ProcuraSindicato(snpRelatorio("cdSindicato").Value)
        Call supImprimeLinha(glfLinha, "")
        'Filial e Local
        glfLinha = "Filial: " & Format6(snpRelatorio("cdFilial").Value, "000") & " " & LeituraFilial(snpRelatorio("cdFilial").Value) & "  Local: " & Format6(snpRelatorio("cdLocal").Value, "000") & " " & ProcuraLocal(snpRelatorio("cdlocal").Value)
        Call supImprimeLinha(glfLinha, "")
        ' The mask must be read before cdLotacao is edited with it. The edited value is then
        ' passed through supTiraMascara with glfRetorno and stored in glfCdLotacao. Nothing from
        ' these three steps is printed in this method.
        glfMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)
        glfCdLotacao = supEditaMascara(snpRelatorio("cdLotacao").Value, glfMascara)
        glfCdLotacao = supTiraMascara(glfCdLotacao, glfRetorno)
        'Faixa 
        glfLinha = "Faixa Salarial: " & MontaFaixa(snpRelatorio("cdEstruturaSalarial").Value, snpRelatorio("cdGrupoFaixaSalarial").Value, snpRelatorio("nrSequenciaFaixa").Value, -1, True)
        Call supImprimeLinha(glfLinha, "")
        'Concede Adto Salário
        glfLinha = "Concede Adto Salário: " & If(snpRelatorio("inConcedeAdtoSalario").Value <> True, "Não", "Sim" & "  Perc. Adto Salário: " & Format6(snpRelatorio("PcAdiantSalario").Value, "0.00"))

        Call supImprimeLinha(glfLinha, "")
        'Cartão Ponto
        glfLinha = "Seq. Cartão Ponto: " & snpRelatorio("SqCartaoPonto").Value
        Call supImprimeLinha(glfLinha, "")
        '  Contribuicao Sindical
        If snpRelatorio("InContribuicaoSindical").Value = "N" Then
            glfLinha = "Contribuição Sindical: Não Contribuiu"
            Call supImprimeLinha(glfLinha, "")

        ElseIf snpRelatorio("InContribuicaoSindical").Value = "S" Then
            glfLinha = "Contribuição Sindical: Contribuiu"
            Call supImprimeLinha(glfLinha, "")
        ElseIf snpRelatorio("InContribuicaoSindical").Value = "X" Then
            glfLinha = "Contribuição Sindical: Não Contribui"
            Call supImprimeLinha(glfLinha, "")

        End If
        'Alíquota SAT
        glfLinha = "Alíquota Sat: " & Format6(snpRelatorio("pcSAT").Value, "0.00")
        Call supImprimeLinha(glfLinha, "")
        'Data Último Período para Férias
        glfLinha = "Início Período para Férias: " & snpRelatorio("DtUltPerFerGoz").Value
        Call supImprimeLinha(glfLinha, "")
        ' a principio, os campos pertinentes ao módulo de férias somente serão imprimidos as vezes, como na PR-138,
        If snpRelatorio("inFerias").Value = "S" Then
            'Tipo de Férias
            glfLinha = "Tipo de Férias: " & Format6(snpRelatorio("cdTipoFerias").Value, "000") & " " & BuscaDescricao("InstalacaoFerias", snpRelatorio("cdTipoFerias").Value, "cdTipoFerias", "dsTipoFerias", "")
            Call supImprimeLinha(glfLinha, "")
        End If
        'Inciden Irrf/Paga 13 Salario/Rais
        glfLinha = "Desconta IRRF: " & If(snpRelatorio("inIR").Value <> "S", "Não", "Sim") & "  Paga 13º Salário: " & If(snpRelatorio("In13Sal").Value <> "S", "Não", "Sim") & "  Relaciona Rais: " & If(snpRelatorio("InRais").Value <> "S", "Não", "Sim")
        Call supImprimeLinha(glfLinha, "")
        'Aposentadoria por Tempo de Serviço
        If IsDate6(snpRelatorio("dtAposentadoria").Value) Then
            glfLinha = "Data Aposentadoria: " & snpRelatorio("dtAposentadoria").Value
            Call supImprimeLinha(glfLinha, "")
        End If
        'Suspensao  Faixa E Cargo
        glfLinha = "Suspende Progressão de Faixa: " & If(snpRelatorio("inSuspendeFaixa").Value <> True, "Não", "Sim") & "  Suspende Progressão de Cargo: " & If(snpRelatorio("inSuspendeCargo").Value <> True, "Não", "Sim")
        Call supImprimeLinha(glfLinha, "")


        'Anotação
        If supCreateRecordset("SELECT *" & vbNewLine & _
                            "FROM HistoricoFuncionario" & vbNewLine & _
                            "WHERE CdMatricula = " & snpRelatorio("cdMatricula").Value & vbNewLine & _
                            "	AND SqContrato = " & CStr(glfSqcontrato) _
                            , 0, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            SULibrary.TipoRecordset.snpContador, _
                            glbPlataforma, _
                            rsLista) = False Then
            ' Finally closes rsLista even if printing an annotation throws.
            Try

                ' The "Anotações" heading and the lines before it are printed only when at least
                ' one history row exists.
                If Not rsLista.EOF Then
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    strCdTexto = "Anotações"
                    Call supImprimeLinha(strCdTexto, "")
                    glfLinha = " "
                    ' Each row's texto is printed as one line, in the order the database returns
                    ' the rows, since the query has no ORDER BY.
                    Do While Not rsLista.EOF
                        glfLinha = rsLista("texto").Value
                        Call supImprimeLinha(glfLinha, "")
                        rsLista.MoveNext()

                    Loop

                End If
            Finally
                rsLista.Close()
            End Try
        End If

    End Sub


End Class
