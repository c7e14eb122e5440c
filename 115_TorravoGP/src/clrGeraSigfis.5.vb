' Writes the pension-beneficiary file BENEFPEN.TXT as fixed-width text lines. It writes one line
' per employee with functional status 3 who passes the period filters and has a qualifying legal
' act. GeraPensao first gathers the act codes flagged in SigfisPensao. It then walks the employee
' query and checks admission, rescission and external-transfer dates against the selected period.
' For each employee who passes, it fetches the newest matching act and the titular's admission
' date to fill the line. The file number, record counter, cancel flag and scratch strings are
' glf-prefixed variables declared outside this method and shared with the rest of the class.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrGeraSigfis
    Inherits SUControlador

    ''' <summary>
    ''' Returns -1 when the run reaches the end without cancellation. Returns 0 when the file cannot
    ''' be opened, any query fails, or the user confirms cancellation.
    ''' </summary>
    Private Function GeraPensao() As Short
        Dim rsHistoricoLotacao As DAORecordset = Nothing
        Dim rsMovimentoAtoLegal As DAORecordset = Nothing
        Dim rsFuncionario As DAORecordset = Nothing
        Dim rsPessoal As DAORecordset = Nothing
        Dim sql As String
        Dim lgAtoPessoal As String = ""

        Try
            InstanciaProgressoCria("", 1, True, "Aguarde... Gerando Pensão.", " ", " ", ",", False)

            GeraPensao = 0
            If chkPessoal.Value = 0 And chkCargos.Value = 0 And chkBolsa.Value = 0 And chkProventoPensao.Value = 0 Then
                glfNmArquivo = "BENEFPEN.TXT"
            Else
                glfNmArquivo = "BENEFPEN.TXT"
            End If

            ' AbreArquivo reports failure with -1, and the method then returns 0 before reading
            ' anything.
            glfNumeroArquivo = AbreArquivo(glfNmArquivo)
            If glfNumeroArquivo = -1 Then Exit Function
            glfTotalReg = 0
            ' The list is seeded with 0 so the IN clause built later is never empty, even when no
            ' act is flagged.
            lgAtoPessoal = "0,"


            sql = "SELECT * FROM SigfisPensao WHERE inPensao = -1"
            If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreForwardOnly, glbPlataforma, rsPessoal) Then Exit Function
            While Not rsPessoal.EOF
                ' Each code is appended with a trailing comma and space, so codes 5 and 7 give
                ' "0,5, 7, ".
                lgAtoPessoal = lgAtoPessoal & rsPessoal("cdAtoPessoal").Value & ", "
                rsPessoal.MoveNext()
            End While
            ' Below, Trim drops the final space and the length minus one drops the last comma. So
            ' "0,5, 7, " becomes "0,5, 7", and with no flagged rows "0," becomes "0".
            rsPessoal.Close()
            'CORTAR O ULTIMO
            lgAtoPessoal = Mid(lgAtoPessoal, 1, Len6(Trim(lgAtoPessoal)) - 1)

            '---------------------------------------------------------------
            '-- Inicio -----------------------------------------------------
            '---------------------------------------------------------------
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The header level is the deeper of the totalization and page-break levels; levels 2
            ' and 3 give 3.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            glfTamanhoMascara = 0
            ' The mask length stays 0 when neither level is set; otherwise it is the length of the
            ' lotação code built down to that level.
            If glfNivelCabecalho > 0 Then glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))

            InstanciaProgressoAtualiza("Aguarde... Selecionando Funcionários.", "", "", "", 0)
            glfTabelaWork = "Funcionario"
            'CASO ESTEJA SELECIONANDO MUDANCA, CARGO OU REMUNERACAO, USA TABELA WORK (SO SELECIONA A LINHA NA DATA DA QUEBRA)
            If (Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work table gets a six-digit name from Timer6, and the employee query is
                ' redirected to it further down.
                glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            sql = "SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            sql = sql & "Funcionario.*, "
            sql = sql & " Lotacao.cdOrganograma, "
            sql = sql & " Lotacao.CdLotacao, "
            sql = sql & " Lotacao.NrNivel "
            sql = sql & " FROM Funcionario, Pessoa , Lotacao "
            sql = sql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            sql = sql & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            ' Only employees in the chosen organogram with inSituacaoFuncional = 3 are read;
            ' funSQLSelecao appends the user's remaining filters.
            sql = sql & $" AND Lotacao.cdOrganograma = {dadosSelecaoFuncionario.cdOrganograma}"
            sql = sql & " AND inSituacaoFuncional = 3"
            sql = sql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            ' Ordering by CPF, then matrícula and contract, keeps each person's contracts together
            ' in the file.
            sql = sql & " ORDER BY NrCPF, cdMatricula, sqcontrato "
            If glfTabelaWork <> "Funcionario" Then sql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, sql)
            If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreForwardOnly, glbPlataforma, rsFuncionario) Then Exit Function
            While Not rsFuncionario.EOF

                DoEvents6()
                ' Answering Yes sets glfCancela and jumps to FechaArquivo, which closes the file
                ' and leaves the result at 0. Answering No rebuilds the progress window with the
                ' current count and carries on with this employee.
                If glbInstanciaProgresso.Cancelado Then
                    InstanciaProgressoDestroi()
                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                        glfCancela = True
                        GoTo FechaArquivo
                    End If
                    InstanciaProgressoCria("", 1, True, "Aguarde...Gerando Pensão ", CStr(glfTotalReg) & " de " & rsFuncionario.RecordCount, " ", " ", False)
                End If
                DoEvents6()
                ' The counter includes employees that are skipped later, so it counts rows read,
                ' not lines written.
                glfTotalReg += 1
                InstanciaProgressoAtualiza("Aguarde...Gerando Pensão ", CStr(glfTotalReg) & " de " & rsFuncionario.RecordCount, "", "", 0)
                glfDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                ' The end bound is one month past dtAte, so admissions and rescissions in the
                ' month after the selected range still pass.
                glfDtFim = Format6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy", 0, 0)

                ' Dates are compared as yyyy/mm text, which orders correctly because both parts
                ' are zero-padded. An admission before dtDe's month, or more than one month after
                ' dtAte's month, skips the employee.
                If Format6(CDate6(rsFuncionario("dtAdmissao").Value), "yyyy/mm", 0, 0) < Format6(CDate6(glfDtInicio), "yyyy/mm", 0, 0) Or _
                    Format6(CDate6(rsFuncionario("dtAdmissao").Value), "yyyy/mm", 0, 0) > Format6(CDate6(glfDtFim), "yyyy/mm", 0, 0) Then
                    GoTo Proxima
                End If
                ' A rescission date is optional; when present it must fall in the same month
                ' window.
                If IsDate6(rsFuncionario("dtRescisao").Value) Then
                    If Format6(CDate6(rsFuncionario("dtRescisao").Value), "yyyy/mm", 0, 0) < Format6(CDate6(glfDtInicio), "yyyy/mm", 0, 0) Or _
                        Format6(CDate6(rsFuncionario("dtRescisao").Value), "yyyy/mm", 0, 0) > Format6(CDate6(glfDtFim), "yyyy/mm", 0, 0) Then
                        GoTo Proxima
                    End If
                End If
                ' Fetches history rows in glfDtInicio's year that record a transfer to another
                ' company with type E and service L.
                sql = "SELECT  DtTransferencia, inTransferencia "
                sql = sql & " FROM HistoricoLotacao "
                sql = sql & $" WHERE HistoricoLotacao.cdmatricula = {rsFuncionario("cdMatricula").Value}"
                sql = sql & $" AND HistoricoLotacao.sqContrato = {rsFuncionario("Sqcontrato").Value}"
                sql = sql & $" AND Year(HistoricoLotacao.dtTransferencia) = {Year(CDate6(glfDtInicio))}"
                sql = sql & $" AND HistoricoLotacao.cdEmpresaTransf <> {glbCdEmpresa}"
                sql = sql & " AND HistoricoLotacao.TpTransferencia = ""E"""
                sql = sql & " AND HistoricoLotacao.inServico = ""L"""
                If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreForwardOnly, glbPlataforma, rsHistoricoLotacao) Then Exit Function
                While Not rsHistoricoLotacao.EOF
                    ' The query fixes the transfer year to the start year, so a D row skips the
                    ' employee when its month is after the start month. A D row also skips the
                    ' employee when, in or past the end year, its month is after the end month.
                    ' With start month 3, a D transfer in month 5 drops the employee, while one in
                    ' month 2 keeps them.
                    If rsHistoricoLotacao("inTransferencia").Value = "D" Then
                        If (Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) <= Year(CDate6(glfDtInicio)) AndAlso (Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) < Year(CDate6(glfDtInicio)) OrElse Month(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) > Month(CDate6(glfDtInicio)))) OrElse _
                            Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) > Year(CDate6(glfDtFim)) Then
                            ' GoTo leaves the history loop at once, so a single matching row is
                            ' enough to drop the employee.
                            GoTo Proxima
                        End If
                        If Not (Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) < Year(CDate6(glfDtFim)) OrElse Month(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) <= Month(CDate6(glfDtFim))) Then
                            GoTo Proxima
                        End If
                    ElseIf rsHistoricoLotacao("inTransferencia").Value = "O" Then
                        ' An O row skips the employee when its year-month is later than the start
                        ' month or later than the end month. With start month 3, an O transfer in
                        ' month 4 drops the employee, while one in month 3 keeps them.
                        If (Year(CDate6(glfDtInicio)) <= Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) AndAlso (Year(CDate6(glfDtInicio)) < Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) OrElse Month(CDate6(glfDtInicio)) < Month(CDate6(rsHistoricoLotacao("DtTransferencia").Value)))) OrElse _
                            (Year(CDate6(glfDtFim)) <= Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) AndAlso (Year(CDate6(glfDtFim)) < Year(CDate6(rsHistoricoLotacao("DtTransferencia").Value)) OrElse Month(CDate6(glfDtFim)) < Month(CDate6(rsHistoricoLotacao("DtTransferencia").Value)))) Then
                            GoTo Proxima
                        End If
                    End If
                    rsHistoricoLotacao.MoveNext()
                End While
                rsHistoricoLotacao.Close()
                ' TOP 1 with descending cdAtoPessoal picks the highest flagged act code of
                ' movement type 1 or 16 that joins to its legal document, whose emission date ends
                ' the line.
                sql = "SELECT TOP 1 MovimentoAtoLegal.*, DocumentoLegal.DtEmissao FROM MovimentoAtoLegal, DocumentoLegal  "
                sql = sql & $" WHERE cdmatricula = {rsFuncionario("cdMatricula").Value}"
                sql = sql & $" AND sqContrato = {rsFuncionario("Sqcontrato").Value}"
                sql = sql & " AND cdTipoMovimentoAto IN(1,16) "
                sql = sql & " AND cdAtoPessoal IN(" & lgAtoPessoal & ")"
                sql = sql & " AND MovimentoAtoLegal.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal"
                sql = sql & " AND MovimentoAtoLegal.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
                sql = sql & " AND MovimentoAtoLegal.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
                sql = sql & " ORDER BY cdAtoPessoal desc"
                If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreForwardOnly, glbPlataforma, rsMovimentoAtoLegal) Then Exit Function
                ' Employees without such an act produce no line.
                If Not rsMovimentoAtoLegal.EOF Then
                    ' glfNome briefly holds the location text, and Val of its leading digits
                    ' becomes the four-digit prefix; the variable is reused for the name below.
                    glfNome = BuscaLocalizacao(rsFuncionario("cdlocal").Value)
                    glfRegistro = Format6(Val(glfNome), "0000", 0, 0)
                    glfRegistro = glfRegistro & Format6(rsMovimentoAtoLegal("cdAtoPessoal").Value, "00", 0, 0)
                    ' The titular's six-digit matrícula plus two-digit contract give eight
                    ' characters, padded with two spaces to a ten-character field.
                    glfRegistro = glfRegistro & Mid(Format6(rsFuncionario("cdMatriculaTitular").Value, "000000", 0, 0) & Format6(rsFuncionario("sqContratoTitular").Value, "00", 0, 0), 1, 10) & Space(10 - Len6(Mid(Format6(rsFuncionario("cdMatriculaTitular").Value, "000000", 0, 0) & Format6(rsFuncionario("sqContratoTitular").Value, "00", 0, 0), 1, 10)))
                    'CodInclusao....: 6 dígitos = 000001

                    sql = "SELECT dtAdmissao FROM Pessoa, Funcionario"
                    sql = sql & " WHERE (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                    sql = sql & $" AND Funcionario.cdMatricula = {rsFuncionario("cdMatriculaTitular").Value}"
                    sql = sql & $" AND Funcionario.sqContrato = {rsFuncionario("sqContratoTitular").Value}"

                    ' The titular's admission date is written as ddmmyyyy, or as eight zeros when
                    ' the titular row is missing.
                    If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreForwardOnly, glbPlataforma, rsPessoal) Then Exit Function
                    If Not rsPessoal.EOF Then
                        'DATA TERMINO DE INSCRICAO
                        glfRegistro = glfRegistro & Format6(rsPessoal("dtAdmissao").Value, "ddmmyyyy", 0, 0)
                    Else
                        glfRegistro = glfRegistro & "00000000"
                    End If
                    rsPessoal.Close()

                    glfRegistro = glfRegistro & "000001"

                    ' The name loses its accents, is cleaned by LimpaDados, cut to 50 characters,
                    ' trimmed and uppercased.
                    glfNome = funTiraAcentuacao(rsFuncionario("nmFuncionario").Value)
                    glfNome = LimpaDados(glfNome, 1)
                    glfNome = UCase(Trim(Left(glfNome, 50)))

                    ' Space padding keeps the name field exactly 50 characters wide, so later
                    ' fields stay at fixed offsets.
                    glfRegistro = glfRegistro & Mid(glfNome, 1, 50) & Space(50 - Len6(Mid(glfNome, 1, 50)))
                    'ANO MES DE COMPETENCIA
                    glfRegistro = glfRegistro & Format6(glfDtCompetencia, "yyyymm", 0, 0)
                    'CPF
                    glfRegistro = glfRegistro & Format6(Format6(rsFuncionario("NrCpf").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                    ' Sixteen zero characters fill the gap between the CPF and the emission date.
                    glfRegistro = glfRegistro & String6(16, "0")
                    'DATA TERMINO DE INSCRICAO
                    glfRegistro = glfRegistro & Format6(rsMovimentoAtoLegal("dtEmissao").Value, "ddmmyyyy", 0, 0)

                    ' When every value fits its format, the line is 121 characters long. The
                    ' fields are location 4, act 2, titular 10, admission 8, inclusion code 6,
                    ' name 50, competence 6, CPF 11, zeros 16 and emission date 8.
                    VB6FileMethods.FilePrintLine6(1, glfRegistro)
                    rsMovimentoAtoLegal.Close()
                End If
Proxima:
                rsFuncionario.MoveNext()
            End While
            ' Reached only after the last employee; the cancel path jumps past it because the
            ' progress window was already destroyed there.
            InstanciaProgressoDestroi()
FechaArquivo:

            'Arquivo
            VB6FileMethods.FileClose6(glfNumeroArquivo)

            If Not glfCancela Then
                ' Assigning True to the Short result stores -1, the success value callers receive.
                GeraPensao = True
            End If
            '---------------------------------------------------------------
            '-- Final ------------------------------------------------------
            '---------------------------------------------------------------
        Finally
            ' These closes also cover the Exit Function and GoTo paths that leave a recordset open
            ' inside the loop.
            If rsHistoricoLotacao IsNot Nothing Then rsHistoricoLotacao.Close()
            If rsPessoal IsNot Nothing Then rsPessoal.Close()
            If rsMovimentoAtoLegal IsNot Nothing Then rsMovimentoAtoLegal.Close()
            If rsFuncionario IsNot Nothing Then rsFuncionario.Close()
        End Try
    End Function

End Class
