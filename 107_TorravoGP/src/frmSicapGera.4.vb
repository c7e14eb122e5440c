' Builds the Sicap remuneration text file from payroll entries for the selected period. The method
' selects FichaFinanceira rows of Sicap type 9 verbas, joined to employee, lotação and verba data,
' and walks them in sort order. Each row is written as a group of lines, and separator lines are
' written whenever the matricula or the competence month changes. Outgoing transfers to another
' company found in HistoricoLotacao can drop a row. The work table LocNomeTabelaWork, the
' selection record dadosSelecaoFuncionario, locCancela and the recordsets are form-level state
' shared with the rest of the partial class.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Class frmSicapGera
    Inherits frmBase

#Region "Gera Remuneração"
    ''' <summary>
    ''' Returns 0 on failure or cancellation. Returns -1 when every selected row was read without
    ''' cancelling.
    ''' </summary>
    Private Function GeraRemuneracao() As Short
        ' Counts employee header blocks written, for the status caption only.
        Dim LocQtRegGerados As Double
        ' Holds the last total line written, so consecutive rows of one group do not repeat it.
        Dim LocTotal As Double
        Dim LocValorTotal As Double
        ' Holds the one-character sign prefix of the value line: "+", "-" or empty.
        Dim LocTipoServidor As New VB6FixedString(1)

        pnlAviso.Caption = "Aguarde... Gerando Servidores."
        GeraRemuneracao = 0

        ' The default file name is set only when the servant option is unchecked; otherwise
        ' locTxtNomeArq keeps its current value.
        If Not chkCadServidor.Value Then
            locTxtNomeArq = "SicapRem.TXT"
        End If

        locNroArquivo = AbreArquivo(locTxtNomeArq)

        ' AbreArquivo signals failure with -1, and the return value stays 0.
        If locNroArquivo = -1 Then
            GoTo GeraRemuneracao_Exit
        End If

        LocTotalReg = 0
        LoccdMatricula = 0
        locSqcontrato = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Empties the work table that the per-row lookups below read from. The result of the
        ' delete is ignored.
        glbSQL = "DELETE FROM " & LocNomeTabelaWork

        If Not supCreateRecordset(glbSQL, 128, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                   TipoRecordset.adLockOptimistic, _
                                   glbPlataforma) Then
        End If

        '------------------------------------------------------------------------
        'Selecao da lotacao
        '------------------------------------------------------------------------
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' Zero means no organogram was chosen, so the main one is used, and it also feeds the
            ' Lotacao filter in the query.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Se marcar nivel de totalizacao e para Saltar Pagina pega o maior nivel de totalização
        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao

        ' The header level is the larger of the two levels; for example, totalization 2 and page
        ' break 3 gives 3.
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > locNivelCabecalho Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' At level 0 the mask length stays 0.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        '------------------------------------------------------------------------------------
        ' Processa selecao de funcionarios
        '------------------------------------------------------------------------------------
        locTabelaWork = "Funcionario"

        ' The plain Funcionario table is used only when the end date is in the reference month and
        ' neither the cedência nor the função flag is set. Otherwise a temporary table is named
        ' from the seconds since midnight; for example, a timer of 45123.4 gives "Work045123".
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select Funcionario.cdmatricula, Funcionario.cdPessoa , Funcionario.sqcontrato, "
        glbSQL = glbSQL & " Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtCalcRescisao, "
        glbSQL = glbSQL & " FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba, "
        glbSQL = glbSQL & " Verba.tpCategoria, Verba.dsVerba, SicapVerbas.inOperacao, SicapVerbas.inValor, "
        glbSQL = glbSQL & " FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, FichaFinanceira, Verba, SicapVerbas "
        glbSQL = glbSQL & " WHERE ((Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        glbSQL = glbSQL & " and (FichaFinanceira.cdmatricula = Funcionario.CdMatricula "
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = Funcionario.sqContrato "

        ' A single month uses equality on dtDe, and a wider period uses a range. Dates go into #
        ' delimited literals in mm/dd/yyyy order.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia Between #" & _
                         VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & _
                                      VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia = #" & _
                         VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' The query keeps only the chosen calculation type, habilitated rows and verbas mapped to
        ' Sicap type 9.
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo =  " & locTpCalculo
        glbSQL = glbSQL & " and sqHabilitacao > 0 "
        glbSQL = glbSQL & " and SicapVerbas.cdtipo in(9) "
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba = SicapVerbas.cdVerba"
        glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba "

        glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        ' With the admitted option, only employees admitted inside the period are kept; otherwise
        ' anyone admitted by the end date is kept.
        If CBool(optAdmitidos.Value) = True Then
            glbSQL = glbSQL & " and Funcionario.DtAdmissao Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' Closes both parentheses opened at WHERE and at the FichaFinanceira join.
        glbSQL = glbSQL & "))"

        'Adiciona parametros da Selecao
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' The loop finds block boundaries by comparing each row with the previous one, so it
        ' relies on this sort keeping a matricula's competences and verbas adjacent and ascending.
        glbSQL = glbSQL & " order by  "

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.NmFuncionario, "
        Else
            glbSQL = glbSQL & "  Funcionario.cdMatricula, Funcionario.sqcontrato, "
        End If
        glbSQL = glbSQL & " FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba "

        If locTabelaWork <> "Funcionario" Then
            ' Rewrites the query so it reads the temporary table in place of Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' The rows go read-only into snpProcesso. A failure leaves the return value at 0.
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.adLockReadOnly, _
                              glbPlataforma, _
                              snpProcesso) Then
            GoTo GeraRemuneracao_Exit
        End If

        LocTotal = 0
        locNrMatricula = ""

        funVerificaMatriculas()

        If Not snpProcesso.EOF Then
            LoccdMatricula = snpProcesso("cdMatricula").Value
            locDtCompetencia = snpProcesso("DtCompetencia").Value

            ' The first block header is written before the loop as three lines: the matricula in
            ' "0-0" format (1234 becomes "123-4"), the year and the month.
            VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("cdMatricula").Value, "0-0", 0, 0)))
            VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "yyyy", 0, 0)))
            VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm", 0, 0)))

            LocQtRegGerados = LocQtRegGerados + 1
        End If

        ' The loop also stops when locCancela becomes non-zero; DoEvents6 lets the form process
        ' the cancel action meanwhile.
        Do While Not snpProcesso.EOF AndAlso locCancela = 0
            VB6Methods.DoEvents6()
            ' Counts every row read, including rows skipped below.
            LocTotalReg += 1
            pnlAviso.Caption = "Aguarde...Gerando Remuneração " & LocTotalReg & " de " & snpProcesso.RecordCount & " - Gerados = " & LocQtRegGerados

            ' Dates are kept as dd/mm/yyyy strings and converted back with CDate6 in the
            ' comparisons.
            LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            LocInTransfer = ""

            ' Finds transfers of type "E" with inServico "L" to another company, in the same year
            ' as the start date.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("sqContrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB6Methods.CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

            ' If this query fails, Exit Function returns 0 directly and does not pass through
            ' GeraRemuneracao_Exit.
            If supCreateRecordset(glbSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.adLockReadOnly, _
                          glbPlataforma) = True Then

                Do While Not glbSnapShot.EOF

                    ' For a "D" transfer, the row is skipped if the transfer month is before the
                    ' start month, the transfer year is after the end year, or the transfer is in
                    ' the end year but before the end month. For a period from 01/2023 to 12/2023,
                    ' a transfer in 06/2023 skips the row and one in 12/2023 keeps it.
                    If glbSnapShot("inTransferencia").Value = "D" Then
                        If (Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(VB6Methods.CDate6(LocDtInicio))) AndAlso _
                           (Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Year(VB6Methods.CDate6(LocDtInicio)) OrElse Month(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Month(VB6Methods.CDate6(LocDtInicio))) Then
                            GoTo PulaRegistro
                        ElseIf Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) > Year(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo PulaRegistro
                        ElseIf Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Year(VB6Methods.CDate6(LocDtFim)) Then
                            'ok
                        ElseIf (Month(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Month(VB6Methods.CDate6(LocDtFim))) Then
                            GoTo PulaRegistro
                        End If
                    ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                        ' For an "O" transfer, the row is skipped when the transfer month is after
                        ' the start month or after the end month. With a start of 03/2023, a
                        ' transfer in 05/2023 skips the row and one in 03/2023 keeps it.
                        If (Year(VB6Methods.CDate6(LocDtInicio)) <= Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value))) AndAlso _
                           (Year(VB6Methods.CDate6(LocDtInicio)) < Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(VB6Methods.CDate6(LocDtInicio)) < Month(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value))) Then
                            GoTo PulaRegistro
                        ElseIf (Year(VB6Methods.CDate6(LocDtFim)) <= Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value))) AndAlso _
                           (Year(VB6Methods.CDate6(LocDtFim)) < Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(VB6Methods.CDate6(LocDtFim)) < Month(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value))) Then
                            GoTo PulaRegistro
                        End If
                    End If

                    ' Any skip jumps straight to PulaRegistro, out of this inner loop, so the
                    ' whole payroll row is dropped.
                    glbSnapShot.MoveNext()
                Loop

                glbSnapShot.Close()

            Else
                Exit Function
            End If

            ' A new matricula first writes "00" and "0000", then the new header. Only the
            ' matricula is compared, so a new sqContrato under the same matricula stays in the
            ' current block.
            If LoccdMatricula <> snpProcesso("cdMatricula").Value Then
                VB6FileMethods.FilePrintLine6(1, "00")
                VB6FileMethods.FilePrintLine6(1, "0000")
                LoccdMatricula = snpProcesso("cdMatricula").Value
                VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("cdMatricula").Value, "0-0", 0, 0)))
                locDtCompetencia = snpProcesso("DtCompetencia").Value
                VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "yyyy", 0, 0)))
                VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm", 0, 0)))

                LocQtRegGerados = LocQtRegGerados + 1
            End If

            ' A month change within one matricula writes "00" and then the new year and month.
            ' After a matricula change locDtCompetencia already matches, so this branch does not
            ' run again for that row.
            If locDtCompetencia <> snpProcesso("DtCompetencia").Value Then
                VB6FileMethods.FilePrintLine6(1, "00")
                locDtCompetencia = snpProcesso("DtCompetencia").Value
                VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "yyyy", 0, 0)))
                VB6FileMethods.FilePrintLine6(1, Trim(VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm", 0, 0)))

            End If

            pnlAviso.Caption = "Aguarde...Gerando Remuneração " & LocTotalReg & " de " & snpProcesso.RecordCount & " - Gerados = " & LocQtRegGerados

            locValor = snpProcesso("VlMensal").Value

            ' The sign starts as "+" and becomes "-" only when SicapVerbas.inOperacao is "-".
            LocTipoServidor.Value = "+"
            If Not IsNull(snpProcesso("inOperacao").Value) Then
                If snpProcesso("inOperacao").Value = "-" Then
                    LocTipoServidor.Value = "-"
                End If
            End If

            'Verificar Retificacao
            If snpProcesso("inRetificacao").Value <> "B" Then
                If snpProcesso("TpCategoria").Value = "P" Or snpProcesso("TpCategoria").Value = "V" Then
                    If snpProcesso("inRetificacao").Value = "D" Then
                        If LocTipoServidor.Value = "-" Then
                            LocTipoServidor.Value = "+"
                        Else
                            LocTipoServidor.Value = "-"
                        End If
                    End If
                ElseIf snpProcesso("TpCategoria").Value = "D" Then
                    If snpProcesso("inRetificacao").Value = "C" Then
                        If LocTipoServidor.Value = "+" Then
                            LocTipoServidor.Value = "-"
                        Else
                            LocTipoServidor.Value = "+"
                        End If
                    End If
                End If
            End If


            ' The number of work rows for the same employee, contract and month decides between
            ' the two output layouts below.
            glbSQL = "SELECT  * "
            glbSQL = glbSQL & " FROM " & LocNomeTabelaWork
            glbSQL = glbSQL & " Where "
            glbSQL = glbSQL & " cdMatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpProcesso("sqContrato").Value
            glbSQL = glbSQL & " and dtRef = #" & VB6Methods.Format6(snpProcesso("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, _
                          0, _
                          glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.adLockReadOnly, _
                          glbPlataforma, _
                          snpWork) Then

            End If

            ' With more than one work row, funRetornaOperacao replaces the sign worked out above.
            ' A "-" result is kept, and any other non-empty result is cleared, so positive values
            ' carry no prefix.
            If snpWork.RecordCount > 1 Then
                LocTipoServidor.Value = funRetornaOperacao(LocNomeTabelaWork, snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, snpProcesso("cdverba").Value, snpProcesso("DtCompetencia").Value)
                If LocTipoServidor.Value <> "" Then
                    If LocTipoServidor.Value = "-" Then
                        LocTipoServidor.Value = "-"
                    Else
                        LocTipoServidor.Value = ""
                    End If
                End If

                ' The total is written only when it differs from the previous one. For example,
                ' two verbas in one month totalling 1500.00 write the total once, before the first
                ' verba. Because LocTotal starts at 0, a first total of 0 is not written.
                LocValorTotal = funCalculaTotalProventosDescontos(LocNomeTabelaWork, snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, snpProcesso("DtCompetencia").Value)
                If LocTotal <> LocValorTotal Then
                    VB6FileMethods.FilePrintLine6(1, Trim(supConverteNumeroFormatoAmericano(LocValorTotal)))
                End If

                ' The description is stripped of accents, uppercased and cut to 60 characters.
                glbParametro = UCase(funTiraAcentuacao(snpProcesso("dsVerba").Value))
                TiraEnter()
                VB6FileMethods.FilePrintLine6(1, UCase(Trim(Mid(glbParametro, 1, 60))))
                ' Writes the signed value, then an empty line that ends the verba entry.
                VB6FileMethods.FilePrintLine6(1, Trim(LocTipoServidor.Value) & Trim(supConverteNumeroFormatoAmericano(locValor)))
                LocTotal = LocValorTotal
                locRegistro = ""
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            Else
                ' With one or no work row, the sign comes from inOperacao alone, "-" or empty, and
                ' the retification flip is dropped. The value is written twice: once in place of
                ' the total line and once as the signed verba value.
                LocTipoServidor.Value = ""
                If Not IsNull(snpProcesso("inOperacao").Value) Then
                    If snpProcesso("inOperacao").Value = "-" Then
                        LocTipoServidor.Value = "-"
                    Else
                        LocTipoServidor.Value = ""
                    End If
                End If

                VB6FileMethods.FilePrintLine6(1, Trim(supConverteNumeroFormatoAmericano(locValor)))
                glbParametro = UCase(funTiraAcentuacao(snpProcesso("dsVerba").Value))
                TiraEnter()

                VB6FileMethods.FilePrintLine6(1, UCase(Trim(Mid(glbParametro, 1, 60))))
                VB6FileMethods.FilePrintLine6(1, Trim(LocTipoServidor.Value) & Trim(supConverteNumeroFormatoAmericano(locValor)))
                locRegistro = ""
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            End If

PulaRegistro:
            snpProcesso.MoveNext()
        Loop

        ' The closing pair is written whenever at least one row was read, even if every row was
        ' skipped.
        If LocTotalReg > 0 Then
            VB6FileMethods.FilePrintLine6(1, "00")
            VB6FileMethods.FilePrintLine6(1, "0000")
        End If


        ' A cancelled run keeps the return value at 0, but the partly written file is still closed
        ' below.
        If Not locCancela Then
            GeraRemuneracao = -1
        End If

GeraRemuneracao_Exit:
        ' Closes the output file and restores the cursor for success, cancellation, and open or
        ' query failures that jump here.
        VB6FileMethods.FileClose6(locNroArquivo)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Function
#End Region


End Class
