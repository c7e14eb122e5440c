' Builds the fixed-width Servidor.txt export of employee personal data for the frmDORVOLIXGera
' form. GeraServidor selects employees of one organograma with a nonzero CPF from Funcionario,
' Pessoa and Lotacao, sometimes through a temporary work table. It filters each row by functional
' situation, admission date and company-transfer history, then writes one line per accepted
' contract. It relies on form-level state: dadosSelecaoFuncionario for the criteria, locCancela
' for cancellation, the snpProcesso and glbSnapShot recordsets, and the loc counters.
Imports GPVERSAO.Modelo.GP
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GP.Comum
Imports GP.Dao
Imports SUControls

Partial Public Class frmDORVOLIXGera

    Inherits frmBase




    ''' <summary>
    ''' Returns -1 when the loop reaches its end without cancellation, even if no line was written.
    ''' Returns 0 when the file cannot be opened, a query fails or locCancela stops the loop.
    ''' </summary>
    Private Function GeraServidor() As Int16
        pnlAviso.Caption = "Aguarde... Gerando Servidor."

        GeraServidor = 0

        locTxtNomeArq = "Servidor.txt"

        ' AbreArquivo signals failure with -1, in which case the function leaves with its result
        ' still 0.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo = -1 Then
            Exit Function
        End If


        LocTotalReg = 0
        locTotalGerado = 0
        locNrCpfAnt = 0
        LocChaveAnt = ""

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Inicializacoes especificas da rotina(Discriminador)
        If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
            ' The chosen organograma is written back into the selection, so the mask lookup, the
            ' SQL and funSQLSelecao all use the same value.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels; for example,
        ' levels 2 and 3 give 3.
        locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        ' LocTamanhoMascara stays 0 when both levels are 0; otherwise it is the length of the
        ' lotacao code built down to that level.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        'busca os funcionarios selecionados
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"

        ' A work table is needed when the end date falls in another month/year than glbDtRef, or
        ' when the cedencia or funcao options are set. Otherwise the query runs directly on
        ' Funcionario.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name comes from Timer (seconds since midnight) with six digits; for example,
            ' 3600 seconds gives Work003600.
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

        End If

        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "

        'carga dos funcionarios
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "

        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


        'Apenas funcionarios com CPF preenchido
        glbSQL = glbSQL & " AND Pessoa.nrCPF <> 0"


        ' Initial load keeps anyone admitted by dtAte and not dismissed before dtDe, meaning
        ' anyone active during the period. Otherwise only admissions inside the period are kept.
        If chkCargaInicial.Value = VBRUN.CheckBoxConstants.vbChecked Then

            glbSQL = glbSQL & " AND Funcionario.dtAdmissao <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND ((Funcionario.dtRescisao IS NULL) OR (Funcionario.dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# ))"
        Else
            glbSQL = glbSQL & " AND Funcionario.dtAdmissao BETWEEN #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' funSQLSelecao appends the remaining selection filters, written against the table name
        ' chosen above.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Sorting by CPF first keeps all contracts of the same person next to each other in the
        ' output.
        glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "


        If locTabelaWork <> "Funcionario" Then
            ' The finished statement is rewritten to point at the work table instead of
            ' Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        While Not snpProcesso.EOF

            ' Cancellation is checked before each record; DoEvents then lets queued window
            ' messages run during the long loop.
            If locCancela Then
                Exit While
            End If

            VB6Methods.DoEvents6()

            LocTotalReg = LocTotalReg + 1

            pnlAviso.Caption = "Aguarde...Gerando Servidor " & LocTotalReg & " de " & Me.snpProcesso.RecordCount

            ' Each index 1 to 4 of inSituacaoFuncional is a checkbox flag. A row whose situation
            ' equals an unchecked index is skipped without being written or counted.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso!inSituacaoFuncional.Value = 1 Then GoTo ProximoFuncionario
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso!inSituacaoFuncional.Value = 2 Then GoTo ProximoFuncionario
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso!inSituacaoFuncional.Value = 3 Then GoTo ProximoFuncionario
            End If

            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso!inSituacaoFuncional.Value = 4 Then GoTo ProximoFuncionario
            End If

            ' Both dates are formatted as yyyy/mm/dd so that text comparison follows chronological
            ' order.
            If VB6Methods.Format6(VB6Methods.CDate6(snpProcesso!dtAdmissao.Value), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then GoTo ProximoFuncionario

            'tratamento do header da sqcontrato
            LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            ' The period limits are kept as dd/mm/yyyy strings and converted back with CDate6 in
            ' every transfer test below.
            LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)


            '****************************************************************************************
            'tratamento da transferencia de empresa.


            LocInTransfer = ""

            'tabela historico de lotacao

            glbSQL = "SELECT  DtTransferencia, inTransferencia "

            glbSQL = glbSQL & " FROM HistoricoLotacao "

            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso!cdMatricula.Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso!Sqcontrato.Value
            ' Only transfers in the year of the start date are fetched, to a company other than
            ' glbCdEmpresa, with type E and service L.
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB6Methods.CDate6(LocDtInicio))

            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Function
            End If

            While Not glbSnapShot.EOF
                ' For a D transfer in the start year, the employee is skipped when the transfer
                ' month is after the start month. For example, with a start of 01/01/2023, a
                ' transfer on 15/03/2023 is skipped (3 > 1), while one on 10/01/2023 falls through
                ' to the next history row.
                If glbSnapShot!inTransferencia.Value = "D" Then
                    If (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) <= (Year(VB6Methods.CDate6(LocDtInicio))) Then
                        If (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) < (Year(VB6Methods.CDate6(LocDtInicio))) Then
                            GoTo ProximoFuncionario
                        ElseIf (Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) > (Month(VB6Methods.CDate6(LocDtInicio))) Then
                            GoTo ProximoFuncionario
                        End If
                    ElseIf (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) > (Year(VB6Methods.CDate6(LocDtFim))) Then
                        GoTo ProximoFuncionario
                    Else
                        If (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) < (Year(VB6Methods.CDate6(LocDtFim))) Then
                            GoTo Proximo
                        ElseIf (Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) <= (Month(VB6Methods.CDate6(LocDtFim))) Then
                            GoTo Proximo
                        Else
                            GoTo ProximoFuncionario
                        End If
                    End If

                ElseIf glbSnapShot!inTransferencia.Value = "O" Then
                    ' For an O transfer in the start year, the employee is skipped when the start
                    ' month is before the transfer month. For example, a January start with a
                    ' March transfer is skipped (1 < 3), and a March start with a March transfer
                    ' continues.
                    If (Year(VB6Methods.CDate6(LocDtInicio))) <= (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                        If (Year(VB6Methods.CDate6(LocDtInicio))) < (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                            GoTo ProximoFuncionario
                        ElseIf (Month(VB6Methods.CDate6(LocDtInicio))) < (Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                            GoTo ProximoFuncionario
                        End If
                    ElseIf (Year(VB6Methods.CDate6(LocDtFim))) <= (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                        If (Year(VB6Methods.CDate6(LocDtFim))) < (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                            GoTo ProximoFuncionario
                        ElseIf (Month(VB6Methods.CDate6(LocDtFim))) < (Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value))) Then
                            GoTo ProximoFuncionario
                        End If
                    Else

                        GoTo Proximo

                    End If

                End If

' A transfer that does not exclude the employee moves to the next history row, so any single row
' can still exclude the employee.
Proximo:
                Call glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()
            '*******************************************************************************************

            'CodigoMatricula
            '##########################################################
            glbItemSelect = Trim(CStr(snpProcesso!cdMatricula.Value) & VB6Methods.Format6(snpProcesso!Sqcontrato.Value, "00", 0, 0))
            ' The key is matricula followed by the two-digit contract, padded to 16; for example,
            ' 1234 and contract 1 give 123401 followed by 10 spaces.
            locRegistro = glbItemSelect & Space(16 - VB6Methods.Len6(glbItemSelect)) '16
            '##########################################################

            'Nome
            '##########################################################
            locNome = funTiraAcentuacao(snpProcesso!NmPessoa.Value)
            ' Names lose accents, pass through LimpaDados, and are trimmed and uppercased. Each is
            ' then padded to 100 characters, and Space raises an error if a cleaned name exceeds
            ' 100.
            locNome = LimpaDados(locNome, 1)


            locNome = UCase(Trim(locNome))
            locRegistro = locRegistro & locNome & Space(100 - VB6Methods.Len6(locNome)) '100
            '##########################################################

            'Data de Nascimento
            locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!DtNascimento.Value, "yyyymmdd", 0, 0)


            'Nome da Mãe
            locNome = funTiraAcentuacao(snpProcesso!nmMae.Value)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(locNome))
            ' The father's name follows the same 100-character rule. Then come CPF and PIS
            ' zero-padded to 11 digits (for example, 1234567890 becomes 01234567890), and RG,
            ' voter title and reservist card padded to 16.
            locRegistro = locRegistro & locNome & Space(100 - VB6Methods.Len6(locNome)) '100


            'Nome do Pai
            locNome = funTiraAcentuacao(snpProcesso!nmPai.Value)
            locNome = LimpaDados(locNome, 1)
            locNome = UCase(Trim(locNome))
            locRegistro = locRegistro & locNome & Space(100 - VB6Methods.Len6(locNome)) '100
            '##########################################################

            'CPF
            '##########################################################
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!nrCPF.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)

            'RG
            '##########################################################
            locRegistro = locRegistro & Trim(CStr(snpProcesso!NrIdentidade.Value)) & Space(16 - VB6Methods.Len6(Trim(CStr(snpProcesso!NrIdentidade.Value)))) '16
            '##########################################################

            'Titulo de eleitor
            glbItemSelect = CStr(snpProcesso!NrTituloEleitoral.Value)
            locRegistro = locRegistro & Trim(glbItemSelect) & Space(16 - VB6Methods.Len6(Trim(glbItemSelect))) '16

            'Carteira de reservista
            glbItemSelect = Trim(Mid(CStr(snpProcesso!NrCarteiraReservista.Value), 1, 16))
            ' The reservist number is cut to its first 16 characters before padding, so its
            ' padding count cannot go negative.
            locRegistro = locRegistro & Trim(glbItemSelect) & Space(16 - VB6Methods.Len6(Trim(glbItemSelect))) '16


            'NRO PIS-PASEP
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso!NrPis.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)

            'Sexo
            If snpProcesso!tpSexo.Value = "M" Then
                ' A sex code of M gives 01; any other value gives 02.
                locRegistro = locRegistro & "01"
            Else
                locRegistro = locRegistro & "02"
            End If

            ' The full line totals 396 characters: 16+100+8+100+100+11+16+16+16+11+2.
            VB6FileMethods.FilePrintLine6(1, locRegistro)

            ' Only rows that reach this point are counted, so skipped rows never raise
            ' locTotalGerado.
            locTotalGerado = locTotalGerado + 1

' Every GoTo that excludes an employee lands here, which advances the main recordset.
ProximoFuncionario:
            snpProcesso.MoveNext()

        End While

        VB6FileMethods.FileClose6(locNroArquivo)

        'fecha record set
        snpProcesso.Close()

        'controle de work
        If locTabelaWork <> "Funcionario" Then
            ' The temporary work table is passed to subTabWorkFuncionarioDelecao only when one was
            ' created above.
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The file name is recorded as the last generated file only when at least one line was
        ' written.
        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        'Se cancelou nao totaliza
        If Not locCancela Then
            GeraServidor = -1
        End If

End Function

End Class
