' Fills the "Planilha A4" worksheet with one row per employee in the shared cursor snpFuncionario
' whose admission month falls in the mskdtDe–mskDtAte range, then writes a footer with a
' responsible person's name and the current date. Each row combines fields of the current record
' with descriptions looked up by code (cargo, função, lotação, contract situation). Per-contract
' legal grounds and two yes/no flags come from SigfisCadastro. The cursor must already be open,
' and the loop walks it to EOF. Cancelling exits at once and skips the footer.
Imports SULibrary.modSUEXCEL
Imports VBLibrary.VB6
Imports VBLibrary.DAO
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum
Imports VBLibrary
Imports SUControls
Partial Public Class clrSigfisGeraTCERJ
    Inherits SUControlador

    Private Sub GeraPlanilha_A4()
        Dim rsFundamentacao As DAORecordset = Nothing
        Dim linha As Short
        Dim cont As Integer

        Try

            Call supXLSSelecionaPlanilha("Planilha A4")

            Call supXLSImprimeCelula("Prefeitura Municipal", 4, 2, "", 10, 0, "") 'Cabeçalho
            Call supXLSImprimeCelula(BuscaNomeMunicipio(), 4, 5, "", 10, 0, "")

            ' Data rows start at row 7, and linha always points at the next row to fill.
            linha = 7
            cont = 0

            While Not snpFuncionario.EOF

                ' DoEvents lets the UI process a cancel request and repaint pnlAviso. Cancelling
                ' leaves snpFuncionario mid-way and writes no footer.
                If glfCancelaProcesso Then Exit Sub
                VB6Methods.DoEvents6()

                cont = cont + 1
                ' cont counts every record read, including skipped ones, so the progress text
                ' reaches RecordCount even when few rows are written.
                pnlAviso.Caption = "Aguarde gerando arquivo... " & cont & " de " & snpFuncionario.RecordCount

                ' Compares "yyyymm" text, which orders correctly because the width is fixed, and
                ' ignores the day. With admission 15/03/2023 ("202303") and range
                ' 01/01/2023–31/12/2023 ("202301"–"202312"), neither test holds and the row is
                ' written, while "202212" is skipped. Every branch must call MoveNext or the loop
                ' never ends.
                If VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "yyyymm", 0, 0) < VB6Methods.Format6(mskdtDe.FormattedText, "yyyymm", 0, 0) Then
                    snpFuncionario.MoveNext()
                Else
                    If VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "yyyymm", 0, 0) > VB6Methods.Format6(mskDtAte.FormattedText, "yyyymm", 0, 0) Then
                        snpFuncionario.MoveNext()
                    Else
                        Call supXLSImprimeCelula(snpFuncionario("NmPessoa"), linha, 1, "E", 8, 0, "")

                        ' Descrição do Cargo
                        glbRetorno = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo")
                        Call supXLSImprimeCelula(glbRetorno, linha, 2, "E", 8, 0, "")

                        ' With no função code, column 3 repeats the cargo description already held
                        ' in glbRetorno.
                        If Trim(snpFuncionario("cdFuncaoCargo").Value) = "" Then
                            Call supXLSImprimeCelula(glbRetorno, linha, 3, "E", 8, 0, "")
                        Else
                            ' Descrição da Função
                            glbRetorno = BuscaCargoFuncao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                            Call supXLSImprimeCelula(glbRetorno, linha, 3, "E", 8, 0, "")
                        End If

                        ' The mask splits the last matrícula digit after a hyphen, and the
                        ' contract sequence follows a slash. For example, matrícula 12345 with
                        ' contract 1 gives "  1234-5/1".
                        Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "  #######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value, linha, 4, "D", 8, 0, "")
                        Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00", 0, 0), linha, 5, "C", 8, 0, "")

                        ' Lotação
                        glbRetorno = BuscaLotacao(Left(snpFuncionario("cdLotacao").Value, glfTamanhoMascara))
                        Call supXLSImprimeCelula(glbRetorno, linha, 6, "E", 8, 0, "")

                        Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy", 0, 0), linha, 7, "C", 8, 0, "")
                        Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), linha, 8, "C", 8, 0, "")
                        ' A missing or non-date end of contract leaves column 9 empty.
                        If VB6Methods.IsDate6(snpFuncionario("dtFimContrato").Value) Then
                            Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("dtFimContrato").Value, "dd/mm/yyyy", 0, 0), linha, 9, "C", 8, 0, "")
                        Else
                            Call supXLSImprimeCelula("", linha, 9, "C", 8, 0, "")
                        End If

                        ' Situação do Contrato
                        glbRetorno = BuscaSituacaoContratoTCE(snpFuncionario("cdSituacaoContrato").Value)
                        Call supXLSImprimeCelula(glbRetorno, linha, 10, "C", 8, 0, "")

                        ' Runs one query per written employee, keyed by matrícula and contract
                        ' sequence. Only the first returned record is used. If the recordset
                        ' cannot be created, columns 11–13 are left blank.
                        If supCreateRecordset(String.Format("SELECT *" & vbNewLine &
                                                "                    FROM SigfisCadastro" & vbNewLine &
                                                "                    WHERE CdMatricula = {0}" & vbNewLine &
                                                "                    " & vbTab & "AND SqContrato = {1}",
                                                snpFuncionario("cdMatricula").Value,
                                                snpFuncionario("Sqcontrato").Value),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                CType(2, TipoRecordset), glbPlataforma, rsFundamentacao) Then
                            With rsFundamentacao
                                ' The Finally block closes rsFundamentacao even if writing a cell
                                ' throws, because the same variable is reused on the next
                                ' iteration.
                                Try
                                    If Not .EOF Then
                                        ' Fundamentação Legal
                                        Call supXLSImprimeCelula(!DsFundamentacaoLegal, linha, 11, "E", 8, 0, "")

                                        ' SE - Servidor Remetido?
                                        If !inRemetido.Value = 0 Then
                                            Call supXLSImprimeCelula("Não", linha, 12, "C", 8, 0, "")
                                        Else
                                            Call supXLSImprimeCelula("Sim", linha, 12, "C", 8, 0, "")
                                        End If

                                        ' TA - Acumulação?
                                        If !inDeclaracaoAcumulacao.Value = 0 Then
                                            Call supXLSImprimeCelula("Não", linha, 13, "C", 8, 0, "")
                                        Else
                                            Call supXLSImprimeCelula("Sim", linha, 13, "C", 8, 0, "")
                                        End If
                                    Else
                                        Call supXLSImprimeCelula("", linha, 11, "E", 8, 0, "")
                                        Call supXLSImprimeCelula("", linha, 12, "E", 8, 0, "")
                                        Call supXLSImprimeCelula("", linha, 13, "C", 8, 0, "")
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                        Else
                            Call supXLSImprimeCelula("", linha, 11, "E", 8, 0, "")
                            Call supXLSImprimeCelula("", linha, 12, "E", 8, 0, "")
                            Call supXLSImprimeCelula("", linha, 13, "C", 8, 0, "")
                        End If

                        ' linha advances only after a written row, and the new row index is passed
                        ' to supXLSInsereLinha before anything is written there.
                        linha = linha + 1
                        Call supXLSInsereLinha(linha)

                        snpFuncionario.MoveNext()
                    End If
                End If
            End While

            ' The footer goes three rows below the last value of linha. The responsible person is
            ' the Responsavel entry with cdProcesso 6, and today's date goes in column 13.
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel")
            Call supXLSImprimeCelula(glbRetorno, linha + 3, 2, "E", 8, 0, "")
            Call supXLSImprimeCelula(VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), linha + 3, 13, "C", 8, 0, "")

        Catch ex As Exception

            ' Any exception ends the sheet at whatever row it reached, and it is handled through
            ' Err rather than ex.
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
