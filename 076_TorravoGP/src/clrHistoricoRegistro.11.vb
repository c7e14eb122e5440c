' Prints the employment-ties section of an employee history report, one line at a time, from the
' current row of the shared recordset SnpRelatorio. Each line is built in the shared buffer
' glfLinha and emitted with supImprimeLinha, so whatever the buffer holds at each call is what
' gets printed. Coded fields become text through lookup helpers such as LeituraCargo, LeituraBanco
' and BuscaDescricao. Salary, organogram levels and the work schedule come from BuscaSalario,
' ProcuraOrgaoPai and LeituraHorario, whose results are read back from arguments and shared
' arrays. The section ends with the employee's free-text annotations from HistoricoFuncionario,
' matched by registration number and glfSqcontrato.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ConstantesDeDatasThread


Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Imports GP.Dominio

Partial Public Class clrHistoricoRegistro
    Inherits SUControlador

    'Variáveis utilizadas na impressão

    Private Sub MostraDadosFuncionario()
        ' spValoresImpressao holds the annotation rows read at the end. sConstante is reused
        ' twice: first as the growing indent prefix for organogram levels, later as the SQL text
        ' for the annotations query.
        Dim spValoresImpressao As DAORecordset
        Dim siOcorrenciaValor As Short
        Dim sMensagem As String = ""
        Dim sConstante As String
        ' These locals receive BuscaSalario's results. The code reads dVlSalarioFixo and
        ' dVlAdiantSalario right after the call, so the call is what fills them.
        Dim dVlSalarioFixo As Double
        Dim dVlAdiantSalario As Double
        Dim siCdEstruturaSalarial As Short
        Dim siCdGrupoFaixaSalarial As Short
        Dim siNrSequenciaFaixa As Short
        Dim siCdMotivoAumento As Short

        supImprimeLinha(glfLinha, "")
        supImprimeLinha(glfLinha, "")
        ' Section title, printed after two lines emitted from the buffer's current content.
        glfLinha = "VÍNCULOS DO EMPREGADO"
        supImprimeLinha(glfLinha, "")

        ' The reinstatement date is appended only when IsDate6 accepts dtReintegracao. Otherwise a
        ' single space is appended, so an empty or invalid date leaves no label on the line.
        glfLinha = "Data Admissão: " & SnpRelatorio.Fields("dtAdmissao").Value & _
                   "  Motivo Admissão: " & SnpRelatorio.Fields("cdAdmissao").Value & "-" & LeituraMotivoAdmissao(SnpRelatorio.Fields("cdAdmissao").Value) & _
                    If(IsDate6(SnpRelatorio.Fields("dtReintegracao").Value) = False, " ", "  Data de Reintegração: " & SnpRelatorio.Fields("dtReintegracao").Value)
        supImprimeLinha(glfLinha, "")
        ' The termination line appears only for employees whose dtRescisao is a valid date. The
        ' termination code is printed next to its description from LeituraTipoDesligamento.
        If IsDate6(SnpRelatorio.Fields("dtRescisao").Value) Then
            glfLinha = "Data Desligamento: " & SnpRelatorio.Fields("dtRescisao").Value & _
                       " Cód: " & SnpRelatorio.Fields("cdDesligamento").Value & " - " & _
                       LeituraTipoDesligamento(SnpRelatorio.Fields("cdDesligamento").Value)
            supImprimeLinha(glfLinha, "")
        End If

        glfLinha = "Cargo: " & SnpRelatorio.Fields("cdCargo").Value & " - " & LeituraCargo(SnpRelatorio.Fields("cdCargo").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Forma Remuneração: " & VerificaRemuneracao(SnpRelatorio.Fields("inFormaPagamento").Value) & _
                   "  Adicional de Insalubridade: " & SnpRelatorio.Fields("PcInsalubridade").Value & _
                        "  Adicional de Periculosidade: " & SnpRelatorio.Fields("PcPericulosidade").Value
        supImprimeLinha(glfLinha, "")

        ' The first salary lookup passes -1 in the sequence position. If it leaves the fixed
        ' salary at zero, the block below repeats the call with 0. Both calls use the reference
        ' date glfDtRef and the same contract and work schedule.
        BuscaSalario(SnpRelatorio.Fields("cdMatricula").Value, _
                           SnpRelatorio.Fields("sqContrato").Value, _
                           SnpRelatorio.Fields("cdEscalaTrabalho").Value, _
                           -1, _
                           glfDtRef, _
                           sMensagem, _
                           dVlSalarioFixo, dVlAdiantSalario, _
                           siCdEstruturaSalarial, siCdGrupoFaixaSalarial, siNrSequenciaFaixa, siCdMotivoAumento, _
                           glbSlrFixoFaixaMes, 0, 0, 0, 0, _
                           0, 0, 0, 0)
        If dVlSalarioFixo = 0 Then
            ' Usa o primeiro sequencial do contrato atual para buscar as infomações salariais
            BuscaSalario(SnpRelatorio.Fields("cdMatricula").Value, _
                         SnpRelatorio.Fields("sqContrato").Value, _
                         SnpRelatorio.Fields("cdEscalaTrabalho").Value, _
                         0, _
                         glfDtRef, _
                         sMensagem, _
                         dVlSalarioFixo, dVlAdiantSalario, _
                         siCdEstruturaSalarial, siCdGrupoFaixaSalarial, siNrSequenciaFaixa, siCdMotivoAumento, _
                         glbSlrFixoFaixaMes, 0, 0, 0, 0, _
                         0, 0, 0, 0)
        End If

        ' The advance salary takes precedence whenever it is positive. For example, advance 0 and
        ' fixed 3000 prints 3000, while advance 1500 and fixed 3000 prints 1500. The chosen value
        ' stays in the shared glfSalario.
        glfSalario = If(dVlAdiantSalario > 0, dVlAdiantSalario, dVlSalarioFixo)

        glfLinha = "Salário: " & Format6(glfSalario, "###,###,##0.00")
        supImprimeLinha(glfLinha, "")

        ' Only "F" and "E" produce a line; any other tpFolha value prints nothing for this item.
        If SnpRelatorio.Fields("tpFolha").Value = "F" Then
            glfLinha = "Tipo de Folha: Folha"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("tpFolha").Value = "E" Then
            glfLinha = "Tipo de Folha: Extra Folha"
            supImprimeLinha(glfLinha, "")
        End If
        ' Anything other than exactly "S" counts as "Não". The contest date is appended only when
        ' it is a valid date.
        glfLinha = "Concursado: " & If(SnpRelatorio.Fields("InConcurso").Value <> "S", "Não", "Sim") & _
                   If(IsDate6(SnpRelatorio.Fields("DtConcurso").Value) = False, " ", "  Data Concurso: " & SnpRelatorio.Fields("DtConcurso").Value)
        supImprimeLinha(glfLinha, "")

        ' Only the four codes M, D, H and T print a payment-type line; other values are silently
        ' skipped.
        If SnpRelatorio.Fields("tpPagamento").Value = "M" Then
            glfLinha = "Tipo de Pagamento: Mensalista"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("tpPagamento").Value = "D" Then
            glfLinha = "Tipo de Pagamento: Diarista"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("tpPagamento").Value = "H" Then
            glfLinha = "Tipo de Pagamento: Horista"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("tpPagamento").Value = "T" Then
            glfLinha = "Tipo de Pagamento: Tarefeiro"
            supImprimeLinha(glfLinha, "")
        End If

        glfLinha = "Lotação: "

        supImprimeLinha(glfLinha, "")

        ' The loop below reads glbNiveis right after this call, so ProcuraOrgaoPai is the step
        ' that fills the organogram levels for the employee's local within
        ' glbcdOrganogramaPrincipal.
        ProcuraOrgaoPai(SnpRelatorio.Fields("cdlocal").Value, glbcdOrganogramaPrincipal)

        sConstante = Space(1)
        ' Levels are printed from the highest index down to 1, each one space deeper than the
        ' last. With UBound 3, level 3 gets one space, level 2 two and level 1 three. Index 0 is
        ' never printed, and an upper bound of 0 prints no levels.
        If VB6ArrayMethods.UBound6(glbNiveis, 1) > 0 Then
            siOcorrenciaValor = VB6ArrayMethods.UBound6(glbNiveis, 1)
            While siOcorrenciaValor <> 0
                glfLinha = sConstante & glbNiveis(siOcorrenciaValor).dsNivel
                supImprimeLinha(glfLinha, "")
                siOcorrenciaValor -= 1
                sConstante &= Space(1)
            End While
        End If

        glfLinha = "Escala de Trabalho: " & _
                   VerificaEscala(SnpRelatorio.Fields("cdEscalaTrabalho").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Escala de Repouso: " & _
                   VerificaEscala(SnpRelatorio.Fields("cdEscalaRepouso").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Horário Escala de Trabalho:"
        supImprimeLinha(glfLinha, "")
        ' The loop reads glfHorario right after LeituraHorario, so that call loads the schedule
        ' lines. Printing starts at index 1, so element 0 is skipped and an upper bound of 0
        ' prints no schedule lines. glfDescansoSemanal, printed next, is also read from shared
        ' state.
        LeituraHorario(SnpRelatorio.Fields("cdEscalaTrabalho").Value)
        For siOcorrenciaValor = 1 To VB6ArrayMethods.UBound6(glfHorario, 1)

            glfLinha = glfHorario(siOcorrenciaValor)
            supImprimeLinha(glfLinha, "")

        Next

        glfLinha = "Descanso Semanal Remunerado: " & glfDescansoSemanal
        supImprimeLinha(glfLinha, "")

        ' Only "S" means participation; any other value prints "Não".
        glfLinha = If(SnpRelatorio.Fields("InParticipaCipa").Value = "S", "Participação na CIPA: Sim ", "Participação na CIPA: Não ")
        supImprimeLinha(glfLinha, "")

        ' Trim makes a value of only spaces count as empty, so no CIPA role line is printed for
        ' it.
        If Trim(SnpRelatorio.Fields("DsCargoCipa").Value) <> "" Then
            glfLinha = "Cargo na CIPA: " & SnpRelatorio.Fields("DsCargoCipa").Value
            supImprimeLinha(glfLinha, "")
        End If
        glfLinha = "Data último Exame Médico Periódico: " & SnpRelatorio.Fields("DtUltimoExame").Value & _
                    "  Data Próximo Exame Médico Periódico: " & SnpRelatorio.Fields("DtProximoExame").Value
        supImprimeLinha(glfLinha, "")

        ' Only codes B, C and D set the payment-mode text before it is printed.
        If SnpRelatorio.Fields("InPagamentoLiquido").Value = "B" Then
            glfLinha = "Modalidade de Pagto: Crédito Bancário"
        ElseIf SnpRelatorio.Fields("InPagamentoLiquido").Value = "C" Then
            glfLinha = "Modalidade de Pagto: Cheque Pagamento"
        ElseIf SnpRelatorio.Fields("InPagamentoLiquido").Value = "D" Then
            glfLinha = "Modalidade de Pagto: Dinheiro"
        End If
        supImprimeLinha(glfLinha, "")
        ' Bank and agency codes are zero-padded to three digits, e.g. 1 becomes "001". Agency
        ' lookups receive the bank number as well, so the same agency code is resolved within its
        ' bank. The same pattern repeats for the cheque, current-account and FGTS accounts.
        glfLinha = "Banco Cheque: " & Format6(SnpRelatorio.Fields("nrBancoCheque").Value, "000") & _
                   " " & LeituraBanco(SnpRelatorio.Fields("nrBancoCheque").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Agência Cheque: " & Format6(SnpRelatorio.Fields("nrAgenciaCheque").Value, "000") & _
                   " " & LeituraAgencia(SnpRelatorio.Fields("nrBancoCheque").Value, SnpRelatorio.Fields("nrAgenciaCheque").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Banco Conta Corrente: " & Format6(SnpRelatorio.Fields("nrBancoContaCorrente").Value, "000") & _
                   " " & LeituraBanco(SnpRelatorio.Fields("nrBancoContaCorrente").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Agência Conta Corrente: " & Format6(SnpRelatorio.Fields("nrAgenciaContaCorrente").Value, "000") & _
                   " " & LeituraAgencia(SnpRelatorio.Fields("nrBancoContaCorrente").Value, SnpRelatorio.Fields("nrAgenciaContaCorrente").Value)
        supImprimeLinha(glfLinha, "")

        ' The account type is resolved through the generic BuscaDescricao, which receives the
        ' table name, the code, the key column and the description column.
        glfLinha = "Nº Conta Corrente: " & SnpRelatorio.Fields("NrContaCorrente").Value & _
                    "-" & SnpRelatorio.Fields("dgContaCorrente").Value & _
                    "  Tipo de Conta Corrente: " & BuscaDescricao("TipoContaCorrente", _
                                                                     SnpRelatorio.Fields("cdTipoContaCorrente").Value, _
                                                                     "cdTipoContaCorrente", "dsTipoContaCorrente")
        supImprimeLinha(glfLinha, "")

        ' The FGTS option date line is printed only for a valid date.
        If IsDate6(SnpRelatorio.Fields("DtOpcaoFgts").Value) Then
            glfLinha = "Data Opção Fgts: " & SnpRelatorio.Fields("DtOpcaoFgts").Value
            supImprimeLinha(glfLinha, "")
        End If

        glfLinha = "Banco Conta Fgts: " & Format6(SnpRelatorio.Fields("nrBancoContaFgts").Value, "000") & _
                   " " & LeituraBanco(SnpRelatorio.Fields("nrBancoContaFgts").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Agência Conta Fgts: " & Format6(SnpRelatorio.Fields("nrAgenciaContaFgts").Value, "000") & _
                   " " & LeituraAgencia(SnpRelatorio.Fields("nrBancoContaFgts").Value, SnpRelatorio.Fields("nrAgenciaContaFgts").Value)
        supImprimeLinha(glfLinha, "")

        glfLinha = "Nº Conta Fgts: " & SnpRelatorio.Fields("NrContaFGTS").Value

        supImprimeLinha(glfLinha, "")

        glfLinha = "Vínculo Empregatício: " & Format6(SnpRelatorio.Fields("cdVinculoEmpregaticio").Value, "000") & " " & _
                   ProcuraVinculoEmpregaticio(SnpRelatorio.Fields("cdVinculoEmpregaticio").Value) & _
                   "  Sindicato: " & Format6(SnpRelatorio.Fields("cdSindicato").Value, "000") & " " & _
                   ProcuraSindicato(SnpRelatorio.Fields("cdSindicato").Value)

        supImprimeLinha(glfLinha, "")

        glfLinha = "Filial: " & Format6(SnpRelatorio.Fields("cdFilial").Value, "000") & " " & _
                   LeituraFilial(SnpRelatorio.Fields("cdFilial").Value) & _
                   "  Local: " & Format6(SnpRelatorio.Fields("cdlocal").Value, "000") & " " & _
                   ProcuraLocal(SnpRelatorio.Fields("cdlocal").Value)

        supImprimeLinha(glfLinha, "")

        ' The lotação code is edited with the mask of the main organogram and then passed to
        ' supTiraMascara. The result is kept in the shared field glfCdLotacao and is not printed
        ' here.
        glfMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)
        glfCdLotacao = supEditaMascara(SnpRelatorio.Fields("cdLotacao").Value, glfMascara)
        glfCdLotacao = supTiraMascara(glfCdLotacao, glfRetorno)

        ' The salary band is built from the record's own structure, group and sequence fields, not
        ' from the values BuscaSalario returned in the si* locals.
        glfLinha = "Faixa Salarial: " & MontaFaixa(SnpRelatorio.Fields("cdEstruturaSalarial").Value, _
                                                   SnpRelatorio.Fields("cdGrupoFaixaSalarial").Value, _
                                                   SnpRelatorio.Fields("nrSequenciaFaixa").Value, _
                                                   -1, False)
        supImprimeLinha(glfLinha, "")

        ' The flag is converted with CType to Boolean. The advance percentage is appended only
        ' when the flag is true, formatted with two decimals.
        glfLinha = "Concede Adto Salário: " & If(CType(SnpRelatorio.Fields("inConcedeAdtoSalario").Value, Boolean) = False, "Não", _
                   "Sim" & _
                    "  Perc. Adto Salário: " & Format6(SnpRelatorio.Fields("PcAdiantSalario").Value, "0.00"))
        supImprimeLinha(glfLinha, "")

        glfLinha = "Seq. Cartão Ponto: " & SnpRelatorio.Fields("SqCartaoPonto").Value
        supImprimeLinha(glfLinha, "")

        ' Three distinct states are printed: N, S and X. Any other value prints nothing.
        If SnpRelatorio.Fields("InContribuicaoSindical").Value = "N" Then
            glfLinha = "Contribuição Sindical: Não Contribuiu"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("InContribuicaoSindical").Value = "S" Then
            glfLinha = "Contribuição Sindical: Contribuiu"
            supImprimeLinha(glfLinha, "")
        ElseIf SnpRelatorio.Fields("InContribuicaoSindical").Value = "X" Then
            glfLinha = "Contribuição Sindical: Não Contribui"
            supImprimeLinha(glfLinha, "")

        End If

        glfLinha = "Alíquota Sat: " & Format6(SnpRelatorio.Fields("pcSAT").Value, "0.00")
        supImprimeLinha(glfLinha, "")
        glfLinha = "Início Período para Férias: " & SnpRelatorio.Fields("DtUltPerFerGoz").Value
        supImprimeLinha(glfLinha, "")

        ' The vacation type is looked up in InstalacaoFerias only when inFerias is exactly "S".
        If SnpRelatorio.Fields("inFerias").Value = "S" Then
            glfLinha = "Tipo de Férias: " & Format6(SnpRelatorio.Fields("cdTipoFerias").Value, "000") & " " & _
                       BuscaDescricao("InstalacaoFerias", _
                                       SnpRelatorio.Fields("cdTipoFerias").Value, _
                                       "cdTipoFerias", "dsTipoFerias")
            supImprimeLinha(glfLinha, "")
        End If

        ' Each flag reads "Sim" only for an exact "S"; any other value, including lowercase, reads
        ' "Não".
        glfLinha = "Desconta IRRF: " & If(SnpRelatorio.Fields("inIR").Value <> "S", "Não", "Sim") & _
                   "  Paga 13º Salário: " & If(SnpRelatorio.Fields("In13Sal").Value <> "S", "Não", "Sim") & _
                   "  Relaciona Rais: " & If(SnpRelatorio.Fields("InRais").Value <> "S", "Não", "Sim")
        supImprimeLinha(glfLinha, "")

        ' The retirement date line appears only for a valid date.
        If IsDate6(SnpRelatorio.Fields("dtAposentadoria").Value) Then
            glfLinha = "Data Aposentadoria: " & SnpRelatorio.Fields("dtAposentadoria").Value
            supImprimeLinha(glfLinha, "")
        End If

        ' Both suspension flags are converted to Boolean, as for the salary-advance flag.
        glfLinha = "Suspende Progressão de Faixa: " & If(CType(SnpRelatorio.Fields("inSuspendeFaixa").Value, Boolean) = False, "Não", "Sim") & _
                   "  Suspende Progressão de Cargo: " & If(CType(SnpRelatorio.Fields("inSuspendeCargo").Value, Boolean) = False, "Não", "Sim")

        supImprimeLinha(glfLinha, "")


        'Obter as informações de anotações do funcionário

        sConstante = String.Format("SELECT * " & vbCrLf & _
                      "                     FROM HistoricoFuncionario " & vbCrLf & _
                      "                    WHERE CdMatricula = {0} " & vbCrLf & _
                      "                      AND SqContrato  = {1}", SnpRelatorio.Fields("cdMatricula").Value, glfSqcontrato)

        ' The query is run as a forward-only recordset on the company database. Rows are read and
        ' the recordset is closed only when supCreateRecordset returns True.
        If supCreateRecordset(sConstante, _
               0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.Recordset_FORWARD, _
               glbPlataforma, _
               spValoresImpressao) = True Then

            ' The "Anotações" heading and its two leading lines are printed only when at least one
            ' annotation row exists.
            If Not spValoresImpressao.EOF Then
                supImprimeLinha(glfLinha, "")
                supImprimeLinha(glfLinha, "")
                glfLinha = "Anotações"
                supImprimeLinha(glfLinha, "")
                glfLinha = " "

                ' Each row's texto column is printed as a separate line, in the order the query
                ' returns them.
                Do While Not spValoresImpressao.EOF

                    glfLinha = spValoresImpressao("texto").Value

                    supImprimeLinha(glfLinha, "")
                    spValoresImpressao.MoveNext()
                Loop

            End If
            spValoresImpressao.Close()
        End If

    End Sub

End Class
