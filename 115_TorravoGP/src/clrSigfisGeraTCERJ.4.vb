' Fills the "Planilha A5" worksheet with one row for each employee whose rescission or retirement
' date falls within the month range chosen on the form. It also reads the current user's
' spreadsheet preference to set the spreadsheet type and file extension. GeraPlanilha_A5 reads
' snpFuncionario from its current position to EOF, so that recordset must be open before the call,
' and it is left exhausted afterwards. Each printed row combines fields from that recordset,
' description lookups and the matching SigfisCadastro record. After the rows, the responsible
' person and today's date go into a footer.
Imports GP.Comum
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Partial Public Class clrSigfisGeraTCERJ
    Inherits SULibrary.SUControlador
#Region "Controles"
#End Region

#Region "Variaveis"
#End Region

#Region "Funções"

    Private Sub GeraPlanilha_A5()
        Dim spnEntidade As VBLibrary.DAORecordset
        Try
            Dim lin As Short
            ' Header cells go in row 4: the fixed label in column 2 and the municipality name in
            ' column 5.
            supXLSSelecionaPlanilha("Planilha A5")
            supXLSImprimeCelula("Prefeitura Municipal", 4, 2,,,,,,,,,, False)
            supXLSImprimeCelula(BuscaNomeMunicipio(), 4, 5,,,,,,,,,, False)
            lin = 8
            Dim i As Integer = 0
            While Not snpFuncionario.EOF
                If glfCancelaProcesso Then Exit Sub
                DoEvents6()
                i = i + 1
                ' The counter rises for every record read, including skipped ones, so the progress
                ' text follows the cursor position rather than the number of printed rows.
                pnlAviso.Caption = "Aguarde gerando arquivo... " & i & " de " & snpFuncionario.RecordCount
                ' The record is skipped only when neither the rescission date nor the retirement
                ' date is valid.
                If Not IsDate6(snpFuncionario("dtRescisao").Value) And Not IsDate6(snpFuncionario("dtAposentadoria").Value) Then
                    snpFuncionario.MoveNext()
                Else
                    Dim dtSaida As String
                    ' When both dates are valid, the rescission date decides whether the employee
                    ' falls in the range.
                    If IsDate6(snpFuncionario("dtRescisao").Value) Then
                        dtSaida = snpFuncionario("dtRescisao").Value
                    Else
                        dtSaida = snpFuncionario("dtAposentadoria").Value
                    End If
                    ' Six-digit "yyyymm" strings compare in date order. For example, 15/03/2024
                    ' gives "202403", which is less than "202404" for a start of 01/04/2024, so
                    ' that record is skipped. Only the month counts, so any day inside the first
                    ' or last month is included.
                    If Format6(dtSaida, "yyyymm",,) < Format6(mskdtDe.FormattedText, "yyyymm",,) Then
                        snpFuncionario.MoveNext()
                    Else
                        If Format6(dtSaida, "yyyymm",,) > Format6(mskDtAte.FormattedText, "yyyymm",,) Then
                            snpFuncionario.MoveNext()
                        Else
                            '  Nome
                            supXLSImprimeCelula(snpFuncionario("NmPessoa"), lin, 1, "E", 8,,,,,,,, False)
                            '  Vinculo Empregaticio
                            glbRetorno = BuscaDescricao("VinculoEmpregaticio", snpFuncionario("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio")
                            supXLSImprimeCelula(glbRetorno, lin, 2, "E", 8,,,,,,,, False)
                            ' A blank function code prints the plain cargo description. Otherwise
                            ' column 3 gets the combined cargo and function description.
                            If Trim(snpFuncionario("cdFuncaoCargo").Value) = "" Then
                                '    Cargo
                                glbRetorno = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo")
                                supXLSImprimeCelula(glbRetorno, lin, 3, "E", 8,,,,,,,, False)
                            Else
                                '  Cargo Função
                                glbRetorno = BuscaCargoFuncao(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                                supXLSImprimeCelula(glbRetorno, lin, 3, "E", 8,,,,,,,, False)
                            End If

                            '    Matrícula
                            supXLSImprimeCelula(Format6(snpFuncionario("cdMatricula").Value, "  #######-#",,) & "/" & snpFuncionario("Sqcontrato").Value, lin, 4, "D", 8,,,,,,,, False)
                            '    CPF
                            supXLSImprimeCelula(Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00",,), lin, 5, "C", 8,,,,,,,, False)
                            '    Data de Nascimento
                            supXLSImprimeCelula(Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy",,), lin, 6, "C", 8,,,,,,,, False)
                            '    Data de Admissão
                            supXLSImprimeCelula(Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy",,), lin, 7, "C", 8,,,,,,,, False)
                            '    Data de Término do Contrato
                            supXLSImprimeCelula(Format6(snpFuncionario("dtFimContrato").Value, "dd/mm/yyyy",,), lin, 8, "C", 8,,,,,,,, False)
                            '    Situação do Contrato Trabalho
                            glbRetorno = BuscaSituacaoContratoTCE(snpFuncionario("cdSituacaoContrato").Value)
                            supXLSImprimeCelula(glbRetorno, lin, 9, "E", 8,,,,,,,, False)
                            ' Looks up the SigfisCadastro record for the same matrícula and
                            ' contract sequence. A nonzero return is treated as an open recordset,
                            ' which the Finally block then closes.
                            If supCreateRecordset(String.Format("SELECT *
                    FROM SigfisCadastro
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, , glbPlataforma, spnEntidade) <> 0 Then
                                Try
                                    If Not spnEntidade.EOF Then
                                        '    Fundamentação legal
                                        supXLSImprimeCelula(spnEntidade("DsFundamentacaoLegal"), lin, 10, "E", 8,,,,,,,, False)
                                        ' An inRemetido of 0 prints "Não", and any other value
                                        ' prints "Sim".
                                        If spnEntidade("inRemetido").Value = 0 Then
                                            '    Remetidos anteriormente ao TCE
                                            supXLSImprimeCelula("Não", lin, 11, "C", 8,,,,,,,, False)
                                        Else
                                            '    Remetidos anteriormente ao TCE
                                            supXLSImprimeCelula("Sim", lin, 11, "C", 8,,,,,,,, False)

                                        End If
                                    Else
                                        '    Remetidos anteriormente ao TCE
                                        supXLSImprimeCelula("", lin, 10, "E", 8,,,,,,,, False)
                                        supXLSImprimeCelula("Não", lin, 11, "C", 8,,,,,,,, False)

                                    End If
                                Finally
                                    spnEntidade.Close()
                                End Try
                            Else
                                '    Remetidos anteriormente ao TCE
                                supXLSImprimeCelula("", lin, 10, "E", 8,,,,,,,, False)
                                supXLSImprimeCelula("Não", lin, 11, "C", 8,,,,,,,, False)
                            End If
                            '    Data de Saída
                            supXLSImprimeCelula(Format6(snpFuncionario("dtRescisao").Value, "dd/mm/yyyy",,), lin, 12, "C", 8,,,,,,,, False)
                            '    Data de Aposentadoria
                            If IsDate6(snpFuncionario("dtAposentadoria").Value) Then
                                supXLSImprimeCelula(Format6(snpFuncionario("dtAposentadoria").Value, "dd/mm/yyyy",,), lin, 13, "C", 8,,,,,,,, False)
                            Else
                                supXLSImprimeCelula("", lin, 13, "C", 8,,,,,,,, False)
                            End If
                            '    Data de desligamento por óbito
                            If IsDate6(snpFuncionario("dtObito").Value) Then
                                supXLSImprimeCelula(Format6(snpFuncionario("dtObito").Value, "dd/mm/yyyy",,), lin, 14, "C", 8,,,,,,,, False)
                            Else
                                supXLSImprimeCelula("", lin, 14, "C", 8,,,,,,,, False)
                            End If
                            ' Inserting a row at the new lin gives the next employee an empty row
                            ' and pushes the template's footer area down.
                            lin = lin + 1
                            supXLSInsereLinha(lin)
                            snpFuncionario.MoveNext()
                        End If
                    End If
                End If

            End While

            '  Responsável
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel")
            supXLSImprimeCelula(glbRetorno, lin + 3, 2, "E", 8,,,,,,,, False)
            supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy",,), lin + 3, 14, "C", 8,,,,,,,, False)
        Catch ex As Exception
            ' Any exception in the loop or the footer goes to supTrataErro, and rows already
            ' written stay on the sheet.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets glfTipoPlanilha and glfExtensaoPlanilha from the inPlanilha column of the logged-in
    ''' user's Usuario row.
    ''' </summary>
    Private Sub LerTipoPlanilha()
        Dim spnPlanilha As VBLibrary.DAORecordset
        ' Defaults to type 1 before the query, so the type stays 1 when the query does not return
        ' -1. In that case glfExtensaoPlanilha is not assigned here at all.
        glfTipoPlanilha = 1
        ' The user name goes inside double quotes, with any embedded double quote doubled so it
        ' stays inside the literal.
        If supCreateRecordset("SELECT inPlanilha FROM Usuario WHERE NmUsuario = " & Chr(34) & Replace(CStr(modGPLIB.mdiPrincipal.stbMDI.UserName), Chr(34), Chr(34) & Chr(34)) & Chr(34),
                 0, glbDatabase, glbDataBaseODBC, , glbPlataforma, spnPlanilha) = -1 Then
            Try
                If spnPlanilha.EOF Then
                    glfTipoPlanilha = 1
                Else
                    ' Only a value of exactly 2 selects type 2. Any other value, or no matching
                    ' user row, gives type 1.
                    If spnPlanilha("inPlanilha").Value = 2 Then
                        glfTipoPlanilha = 2
                    Else
                        glfTipoPlanilha = 1
                    End If
                End If
            Finally
                spnPlanilha.Close()
            End Try
            ' Type 1 maps to ".xls", and type 2 maps to ".swc".
            If glfTipoPlanilha = 1 Then
                glfExtensaoPlanilha = ".xls"
            Else
                glfExtensaoPlanilha = ".swc"
            End If
        End If
    End Sub

#End Region

End Class
