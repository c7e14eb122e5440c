' GeraPensao writes a fixed-width pension text file for employees whose dismissal reason is
' flagged by inMorte = -1 in DORVOLIXMotivoDesligamentoTC. It also opens a second beneficiary file
' and hands its number to GeraBeneficiarioPensao. It loops over a snapshot of matching employees
' and drops some by functional situation, by rescission date and by transfer history. For each one
' left, it collects the values GeraBeneficiarioPensao leaves behind and builds one record line. It
' relies on form-level state (glbSQL, glbSnapShot, glbItemSelect, the loc* counters and file
' numbers), so the order of the queries and the reads of returned values matters.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

#Region "Variaveis"


#End Region

#Region "Geração Pensão TCS-RJ"


    Private Function GeraPensao() As Short


        Dim locMatricula As String
        Dim locSqContrato As String

        Dim locDtMorte As String
        Dim LocValor As Double
        Dim LocTituloDeclaracao As String

        Dim locDoctoLegal As Short


        'Abertura dos arquivo texto
        pnlAviso.Caption = "Aguarde... Gerando Pensão."

        ' The function returns 0 unless the loop finishes without cancellation, so every early
        ' Exit Function reports failure to the caller.
        GeraPensao = 0
        locTxtNomeArq = "PensaoMorte.txt"

        ' AbreArquivo signals an open failure with -1.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo = -1 Then Exit Function

        Dim txtBeneficiarioPensao As String
        txtBeneficiarioPensao = "BeneficiarioPensao.txt"
        Dim locNroArquivoBeneficiario As Short
        ' locTxtNomeArq is reused here, so from this point it holds the beneficiary file name
        ' rather than the pension file name.
        locTxtNomeArq = txtBeneficiarioPensao
        locNroArquivoBeneficiario = AbreArquivo(locTxtNomeArq)
        If locNroArquivoBeneficiario = -1 Then Exit Function

        LocTotalReg = 0
        locTotalGerado = 0
        locNrCpfAnt = 0
        LocChaveAnt = ""
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Dim cdDesligamento As String
        ' The list is seeded with 0 so the IN clause is never empty; the trailing comma is cut off
        ' after the loop, e.g. codes 5 and 7 give " AND cdDesligamento IN(0,5,7)".
        cdDesligamento = " AND cdDesligamento IN(0,"
        glbSQL = "SELECT cdDesligamento FROM DORVOLIXMotivoDesligamentoTC"
        glbSQL = glbSQL & " WHERE inMorte = -1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpWk) Then
            Exit Function
        End If

        Do While Not snpWk.EOF
            cdDesligamento = cdDesligamento & snpWk("cdDesligamento").Value & ","
            snpWk.MoveNext()
        Loop
        snpWk.Close()
        cdDesligamento = Mid(cdDesligamento, 1, Len6(cdDesligamento) - 1) & ")"


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'AJUSTA NIVEL PARA GERAR NA FALTA DE TOTALIZACAO
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' With a level of 0 the mask length stays 0; otherwise it is the length of the lotação
            ' code built for that level.
            LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
        End If

        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"

        ' A temporary work table is built when the period end falls in a different month from
        ' glbDtRef, or when the cedência or função options are on. Its name gets a six-digit
        ' Timer6 suffix, and it is dropped after the loop.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel, "
        glbSQL = glbSQL & " Lotacao.nmLotacao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND (dtRescisao is not null)"
        glbSQL = glbSQL & cdDesligamento
        'FILTROS SELECIONADOS
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Rows come sorted by CPF, then matricula, then contract.
        glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "

        If locTabelaWork <> "Funcionario" Then
            ' Table references in the finished SQL are redirected to the work table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        Do While Not snpProcesso.EOF

            ' Cancelling still passes through Final_Pensao, so files are closed and the work table
            ' dropped, but the return value stays 0.
            If locCancela Then GoTo Final_Pensao
            'Incrementa Contador de Registros
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Pensão " & LocTotalReg & " de " & snpProcesso.RecordCount
            'Situacao Funcional
            '1 - Licença s/ Remuneração  2 - Disponibilidade   3 - Afastamento   4 - Outros
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                ' Each unchecked situation option skips employees with that code; values other
                ' than 1 to 4 always pass.
                If snpProcesso("inSituacaoFuncional").Value = 1 Then GoTo Proximo_Pensao
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then GoTo Proximo_Pensao
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then GoTo Proximo_Pensao
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then GoTo Proximo_Pensao
            End If

            If IsDate6(snpProcesso("dtRescisao").Value) Then
                ' Dates are compared as yyyy/mm/dd strings so text order equals date order; both
                ' ends are inclusive, e.g. dtDe 01/03/2012 and dtAte 31/03/2012 accept a
                ' rescission on 31/03/2012.
                If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") AndAlso Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then

                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
                    LocInTransfer = ""
                    ' Looks up transfers in the year of the period start to another company, with
                    ' type E and service L; any one of them can exclude the employee.
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL = glbSQL & " FROM HistoricoLotacao "
                    glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    'Solicitação em 27/09/2012
                    glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34) '    Solicitação em 08/05/2012
                    glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34) ' Solicitação em 17/07/2012
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                        Exit Function
                    End If

                    Do While Not glbSnapShot.EOF
                        'VERIFICA SE DATA DE TRANSFERENCIA/PROMOÇÃO É MENOR OU IGUAL A DATA DE INICIO PARA INDICAR NO ARQUIVO DE EMPREGADO SE ELE FOI TRASNFERIDO/PROMOVIDO
                        If glbSnapShot("inTransferencia").Value = "D" Then
                            'Alterar para filtrar se o mês/ano dismissal esta dentro do periodo do relatório, pois não tem mês/ano Departure.
                            If Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio))) Then
                                ' A "D" transfer is skipped when it falls in an earlier year, or
                                ' in the start year with a later month. With a start of
                                ' 01/03/2012, a transfer in 05/2012 is skipped and one in 02/2012
                                ' goes on to the next checks.
                                GoTo Proximo_Pensao
                            ElseIf Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                GoTo Proximo_Pensao
                            Else
                                ' A "D" transfer in the end year is kept only if its month is not
                                ' after the end month; for a 31/12/2012 end, 02/2012 is kept.
                                If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then
                                Else
                                    GoTo Proximo_Pensao
                                End If
                            End If

                        ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                            ' An "O" transfer skips the employee when its month/year is after the
                            ' start month/year or after the end month/year. For a period 03/2012
                            ' to 06/2012, a transfer in 04/2012 is skipped and one in 02/2012 is
                            ' kept.
                            If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                GoTo Proximo_Pensao
                            End If
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                    glbItemSelect = GeraBeneficiarioPensao(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locNroArquivoBeneficiario)
                    ' An empty result from GeraBeneficiarioPensao means no beneficiary data, so no
                    ' pension line is written.
                    If Trim(glbItemSelect) = "" Then GoTo Proximo_Pensao

                    ' The four reads must stay in this order; afterwards the value left in
                    ' glbItemSelect is taken as the legal document type.
                    locMatricula = supRetiraRetorno()
                    locDtMorte = supRetiraRetorno()
                    locSqContrato = supRetiraRetorno()
                    LocTituloDeclaracao = supRetiraRetorno()


                    locDoctoLegal = CShort(glbItemSelect)

                    locRegistro = locMatricula

                    ' The third returned value is written as an 8-digit yyyymmdd date.
                    locRegistro = locRegistro & Format6(locSqContrato, "yyyymmdd")
                    glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00"))
                    ' Matricula plus a two-digit contract is left-aligned in 16 columns, e.g. 1234
                    ' and contract 1 give "123401" followed by 10 spaces.
                    locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))
                    If IsDate6(locDtMorte) Then
                        locRegistro = locRegistro & Format6(locDtMorte, "yyyymmdd")
                    Else
                        ' A missing or invalid death date keeps the field width with 8 blanks.
                        locRegistro = locRegistro & Space(8)
                    End If
                    glbItemSelect = BuscaInformacaoCadastroTC(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, "nrCertidaoObito")
                    ' The death certificate number is padded to 16 columns like the key above.
                    locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))
                    glbItemSelect = BuscaHistoricoSalarial(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, LocValor)
                    ' The value is scaled to cents, zero-filled to 15 digits, then a decimal point
                    ' is inserted. For example, 1234.56 becomes "000000000123456" and then
                    ' "0000000001234.56", a 16-character field.
                    locRegistro = locRegistro & Format6(Format6(LocValor * 100, "000000000000000"), "@@@@@@@@@@@@@.@@")
                    ' The declaration title is trimmed and padded to 255 columns.
                    locRegistro = locRegistro & Trim(LocTituloDeclaracao) & Space(255 - Len6(Trim(LocTituloDeclaracao)))

                    glbSQL = "SELECT * FROM DORVOLIXTxtJurDoctoLegal"
                    ' The legal text type of the document goes into 2 digits, or "00" when the
                    ' document type has no row.
                    glbSQL = glbSQL & " WHERE cdTipoDocumentoLegal = " & locDoctoLegal

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
                        Exit Function
                    End If

                    If Not glbSnapShot.EOF Then
                        'TIPO DE ATOS LEGAIS // fundamento legal...
                        locRegistro = locRegistro & Format6(glbSnapShot("cdTpTextoJuridico").Value, "00")
                    Else
                        locRegistro = locRegistro & "00"
                    End If
                    glbSnapShot.Close()

                    ' The same date as the second field is repeated at the end of the record.
                    locRegistro = locRegistro & Format6(locSqContrato, "yyyymmdd")


                    locRegistro = TiraEnter(locRegistro)
                    FilePrintLine6(locNroArquivo, locRegistro)
                    ' Only lines actually written are counted; this count decides whether
                    ' locUltimoGerado is set.
                    locTotalGerado = locTotalGerado + 1


                End If

            End If

Proximo_Pensao:
            snpProcesso.MoveNext()
        Loop

Final_Pensao:

        ' This cleanup runs both after the last row and after a cancel.
        snpProcesso.Close()
        FileClose6(locNroArquivo)
        FileClose6(locNroArquivoBeneficiario)
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' locUltimoGerado is set only when at least one pension line was written.
        If locTotalGerado > 0 Then
            locUltimoGerado = locTxtNomeArq
        End If

        If Not locCancela Then
            GeraPensao = -1
        End If

        Exit Function

    End Function


#End Region


End Class
