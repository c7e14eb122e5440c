' Fills the "Planilha A3" worksheet with one row per employee in snpFuncionario whose contract
' overlaps the month range in mskdtDe and mskDtAte. For each employee it reads the latest-ending
' MovimentoFuncao row that spans the period, and falls back to the employee record when there is
' none. It then writes the cargo, salary band, registration, CPF, function, start and end dates,
' lotação and two Sim/Não flags. The last flag comes from SigfisCadastro. The caller must open
' snpFuncionario and position it first, because the loop moves it to EOF and never rewinds it.
' glbRetorno is reused as scratch for every lookup.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL

Partial Public Class clrSigfisGeraTCERJ
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Used only as a progress caption, cast to VB6Label while rows are generated.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    ''' <summary>
    ''' Start of the reporting period as month and year text; "01/" is prepended where a full
    ''' first-of-month date is needed.
    ''' </summary>
    Public WithEvents mskdtDe As SUControls.ISUMask
    
    Private Sub GeraPlanilha_A3()
        
        Dim snpPessoaCargo As DAORecordset = Nothing
        Dim snpSigfisCadastro As DAORecordset = Nothing
        Dim lnRow As Short
        Dim lnCont As Integer
        Dim lnCdCargo As Short
        Dim lsCdFuncao As String = ""
        Dim lnCdEstrutura As Short
        Dim lnCdGrupoFaixa As Short
        Dim lnNrSequenciaFaixa As Short
        Dim lsDataAdmissao As String = ""
        Dim lsDataRescisao As String = ""
        
        Try
            ' The header cells go in row 4; employee rows start at row 7.
            supXLSSelecionaPlanilha("Planilha A3")
            
            Call supXLSImprimeCelula("Prefeitura Municipal", 4, 2, "", 10, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula(BuscaNomeMunicipio(), 4, 5, "", 10, 0, "", 0, 0, "", 0, "", False, 0)
            
            lnRow = 7
            lnCont = 0
            While Not snpFuncionario.EOF
                
                ' Cancelling leaves the sheet partly filled and skips the footer.
                If glfCancelaProcesso = True Then
                    Exit Sub
                End If
                
                ' Lets the progress caption repaint and lets the cancel flag be set between rows.
                VB6Methods.DoEvents6()
                lnCont = lnCont + 1
                CType(pnlAviso, VB6Label).Caption = "Aguarde gerando arquivo... " & lnCont & " de " & snpFuncionario.RecordCount
                
                ' Both sides are fixed-width "yyyymm" strings, so string order matches date order.
                ' For example, an admission in 05/2023 gives "202305", which is greater than
                ' "202304" for a period ending 04/2023, so the employee is skipped.
                If VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "yyyymm", 0, 0) > VB6Methods.Format6(mskDtAte.FormattedText, "yyyymm", 0, 0) Then
                    snpFuncionario.MoveNext()
                ElseIf Not IsNull(snpFuncionario("dtRescisao").Value) AndAlso VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "yyyymm", 0, 0) < VB6Methods.Format6(mskdtDe.FormattedText, "yyyymm", 0, 0) Then
                    ' A null dtRescisao means the contract is still open, so it never triggers
                    ' this skip; only a termination before the start month does.
                    snpFuncionario.MoveNext()
                Else
                    
                    Call supXLSImprimeCelula(snpFuncionario("NmPessoa"), lnRow, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    ' True only when a MovimentoFuncao row was found; columns 10 and 11 depend on
                    ' it.
                    Dim lbHouveFGTS As Boolean = False
                    
                    ' Picks movements that started on or before the first day of the start month
                    ' and end on or after the first day of the end month. Dates are sent as
                    ' mm/dd/yyyy. Descending dtFim makes the first row the latest-ending one. A
                    ' failed query ends the whole sheet generation.
                    If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf _
                                            & "                    FROM MovimentoFuncao" & vbCrLf _
                                            & "                    WHERE cdMatricula = {0}" & vbCrLf _
                                            & "                    " & vbTab & "AND sqContrato = {1}" & vbCrLf _
                                            & "                    " & vbTab & "AND dtInicio <= '{2}'" & vbCrLf _
                                            & "                    " & vbTab & "AND dtFim >= '{3}'" & vbCrLf _
                                            & "                    ORDER BY dtFim DESC", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, VB6Methods.Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0), VB6Methods.Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPessoaCargo) Then Exit Sub
                    
                    Try
                        ' Only the first, latest-ending row is used.
                        If Not snpPessoaCargo.EOF Then
                            lnCdCargo = snpPessoaCargo("cdFuncao").Value
                            lsCdFuncao = snpPessoaCargo("cdFuncaoCargo").Value
                            lnCdEstrutura = snpPessoaCargo("cdEstruturaSalarial").Value
                            lnCdGrupoFaixa = snpPessoaCargo("cdGrupoFaixaSalarial").Value
                            lnNrSequenciaFaixa = snpPessoaCargo("nrSequenciaFaixa").Value
                            lsDataAdmissao = snpPessoaCargo("dtInicio").Value
                            lsDataRescisao = snpPessoaCargo("dtFim").Value
                            lbHouveFGTS = True
                        Else
                            ' Fallback to the employee's own cargo data. A non-date dtRescisao
                            ' becomes an empty string, so column 8 is left blank.
                            lnCdCargo = snpFuncionario("cdCargo").Value
                            lsCdFuncao = snpFuncionario("cdFuncaoCargo").Value
                            lnCdEstrutura = snpFuncionario("cdEstruturaSalarial").Value
                            lnCdGrupoFaixa = snpFuncionario("cdGrupoFaixaSalarial").Value
                            lnNrSequenciaFaixa = snpFuncionario("nrSequenciaFaixa").Value
                            lsDataAdmissao = snpFuncionario("dtAdmissao").Value
                            If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                                lsDataRescisao = snpFuncionario("dtRescisao").Value
                            Else
                                lsDataRescisao = ""
                            End If
                            lbHouveFGTS = False
                        End If
                    Finally
                        ' Closes the recordset even when a field read throws; the exception then
                        ' reaches the outer Catch.
                        snpPessoaCargo.Close()
                    End Try
                    
                    ' Column 2 shows the description of whichever cargo code was chosen above.
                    glbRetorno = BuscaDescricao("Cargo", lnCdCargo, "cdCargo", "dscargo", "")
                    Call supXLSImprimeCelula(glbRetorno, lnRow, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    glbRetorno = BuscaFaixaSalarial(lnCdEstrutura, lnCdGrupoFaixa, lnNrSequenciaFaixa)
                    Call supXLSImprimeCelula(glbRetorno, lnRow, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    ' Registration with the last digit split off, then the contract sequence. For
                    ' example, 12345678 with contract 1 gives "  1234567-8/1".
                    Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "  #######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value, lnRow, 4, "D", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    ' Zero placeholders keep leading zeros. For example, 1234567890 becomes
                    ' "012.345.678-90".
                    Call supXLSImprimeCelula(VB6Methods.Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00", 0, 0), lnRow, 5, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    ' With no function code, column 6 repeats the cargo description; otherwise the
                    ' cargo and function pair is looked up.
                    If Trim(lsCdFuncao) = "" Then
                        glbRetorno = BuscaDescricao("Cargo", lnCdCargo, "cdCargo", "dscargo", "")
                        Call supXLSImprimeCelula(glbRetorno, lnRow, 6, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    Else
                        glbRetorno = BuscaCargoFuncao(lnCdCargo, lsCdFuncao)
                        Call supXLSImprimeCelula(glbRetorno, lnRow, 6, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    End If
                    
                    ' Column 7 is the movement start date, or the admission date when no movement
                    ' was found.
                    Call supXLSImprimeCelula(VB6Methods.Format6(lsDataAdmissao, "dd/mm/yyyy", 0, 0), lnRow, 7, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    If VB6Methods.IsDate6(lsDataRescisao) Then
                        Call supXLSImprimeCelula(VB6Methods.Format6(lsDataRescisao, "dd/mm/yyyy", 0, 0), lnRow, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    Else
                        Call supXLSImprimeCelula("", lnRow, 8, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    End If
                    
                    ' The lotação code is cut to glfTamanhoMascara characters before the lookup.
                    glbRetorno = BuscaLotacao(VB.Left(CStr(snpFuncionario("cdLotacao").Value), glfTamanhoMascara))
                    Call supXLSImprimeCelula(glbRetorno, lnRow, 9, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    If lbHouveFGTS Then
                        Call supXLSImprimeCelula("Sim", lnRow, 10, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                        ' Column 11 uses the cargo on the employee record itself, which can differ
                        ' from the movement cargo shown in column 2.
                        glbRetorno = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo", "")
                        Call supXLSImprimeCelula(glbRetorno, lnRow, 11, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    Else
                        Call supXLSImprimeCelula("Não", lnRow, 10, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                        Call supXLSImprimeCelula("", lnRow, 11, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    End If
                    
                    ' Column 12 is "Sim" only when a SigfisCadastro row exists with a nonzero
                    ' inDeclaracaoAcumulacao. A failed query or a missing row gives "Não".
                    If supCreateRecordset(String.Format("SELECT *" & vbCrLf _
                                        & "                    FROM SigfisCadastro" & vbCrLf _
                                        & "                    WHERE CdMatricula = {0}" & vbCrLf _
                                        & "                    " & vbTab & "AND SqContrato = {1}", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSigfisCadastro) Then
                        
                        Try
                            If Not snpSigfisCadastro.EOF Then
                                
                                If snpSigfisCadastro("inDeclaracaoAcumulacao").Value = 0 Then
                                    Call supXLSImprimeCelula("Não", lnRow, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                                Else
                                    Call supXLSImprimeCelula("Sim", lnRow, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                                End If
                            Else
                                Call supXLSImprimeCelula("Não", lnRow, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                            End If
                        Finally
                            snpSigfisCadastro.Close()
                        End Try
                        
                    Else
                        Call supXLSImprimeCelula("Não", lnRow, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    End If
                    
                    ' The row advances only for written employees, so skipped ones leave no gap; a
                    ' row is inserted before the next employee is written.
                    lnRow += 1
                    Call supXLSInsereLinha(lnRow)
                    
                    snpFuncionario.MoveNext()
                End If
            End While
            
            ' The footer goes three rows below the last written row: the responsible name in
            ' column 2 and today's date in column 12.
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
            Call supXLSImprimeCelula(glbRetorno, lnRow + 3, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula(VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), lnRow + 3, 12, "C", 8, 0, "", 0, 0, "", 0, "", False, 0)
            
        Catch ex As Exception
            ' Any runtime error is passed to supTrataErro through VB.Err rather than rethrown.
            Call supTrataErro(VB.Err, Nothing)
        End Try
        
    End Sub
End Class
