' Prints the report for every record of SnpRelatorio, in one of three page layouts that share the
' same data preparation. For each record, the routine first loads the branch address and city. It
' then finds a fixed salary through Busca174 or BuscaSalario and prints the number of copies typed
' in mskNrVias. Before each copy, the locEmissao grid is searched for that employee's pension
' percentage and observation text. The printing itself runs in a fixed order: header, amounts,
' observation and footer, each from the routine family of the chosen layout. Every step passes
' data through class-level loc* fields, so the call order inside each loop matters.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum
Imports GP.DAO
Imports System.Windows.Forms
Partial Public Class clrEmissaoRescisao
    Inherits SULibrary.SUControlador

    Private Sub ImpressaoNormal()
        ' Exits before any output if the saved printer settings cannot be restored or report 75
        ' cannot be started, so supFinalizaRelatorio is never reached in that case.
        If Not supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then Exit Sub
        If Not supInicializaRelatorio(75, "<SR>") Then Exit Sub

        locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
        locInObs = 0
        With Me
            Do While Not SnpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                PreparaVariaveis()

                ' A null notice date is stored as length zero; otherwise locLenDtAviso holds the
                ' length of the value as text.
                If Not IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                    locLenDtAviso = Len6(SnpRelatorio("dtAvisoPrevio").Value)
                Else
                    locLenDtAviso = 0
                End If

                locCdFilial = SnpRelatorio("cdFilial").Value
                LeFilial()

                ' Chooses between the two address reads depending on whether LocCdLogradouro is
                ' positive once LeFilial has run.
                If LocCdLogradouro > 0 Then
                    LeituraPosicaoLogrFilial()
                Else
                    LeituraEnderecoFilial()
                End If

                LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)
                ' Salary fallback chain: Busca174 is used when it is non-zero. Otherwise
                ' BuscaSalario is tried with -1 as the fourth argument, then with 0. If both leave
                ' locSlrFixo at zero, the band value locSlrFaixa is used instead.
                locSlrFixo = Busca174()
                If locSlrFixo = 0 Then
                    BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)

                    If locSlrFixo = 0 Then
                        BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                    End If
                    If locSlrFixo = 0 Then
                        locSlrFixo = locSlrFaixa
                    End If
                End If

                ' The copy count comes from Val of the mask text, so an empty or zero entry prints
                ' nothing for this record, though the record is still advanced.
                For .locContador = 1 To Val(.mskNrVias.Text)
                    ' Exit Do here leaves the outer record loop as well, skipping MoveNext, and
                    ' goes straight to the closing form feed and supFinalizaRelatorio.
                    If glbRelatorioCancelado Then Exit Do
                    ' Pension and observation are reset for each copy so values from a previous
                    ' employee never carry over when no grid row matches.
                    locPcPensao = 0
                    locobs.Value = ""
                    For .LocX = 1 To UBound6(locEmissao, 1)
                        If Trim(locEmissao(.LocX).cdMatricula) <> "" Then
                            ' Builds the comparison key by dropping the last two characters and
                            ' appending the last one, which removes the next-to-last character.
                            ' For example, "12345" becomes "123" & "5" = "1235", which is then
                            ' compared numerically with Val(LoccdMatricula).
                            Loccdpessoa = Mid(locEmissao(.LocX).cdMatricula, 1, Len6(locEmissao(.LocX).cdMatricula) - 2) & Mid(locEmissao(.LocX).cdMatricula, Len6(locEmissao(.LocX).cdMatricula), 1)
                            ' Both conditions are always evaluated because And does not
                            ' short-circuit. When several rows match, the last matching row
                            ' decides the observation text. A blank pension cell leaves the
                            ' earlier value untouched.
                            If (Loccdpessoa = Val(LoccdMatricula)) And (locEmissao(.LocX).Sqcontrato = CStr(locSqcontrato)) Then
                                If locEmissao(.LocX).PcPensaoAlimenticia <> "" Then
                                    locPcPensao = locEmissao(.LocX).PcPensaoAlimenticia
                                End If
                                locobs.Value = locEmissao(.LocX).DsObservacao
                            End If
                        End If
                    Next
                    ' Letipo and leIntervalo run once per copy, before the header, so the four
                    ' print routines see their results.
                    Letipo()
                    leIntervalo()
                    ImpressaoNormalCabecalho()
                    ImpressaoNormalVerbas()
                    ImpressaoNormalOBS()

                    ImpressaoNormalRodape()
                Next
                SnpRelatorio.MoveNext()
                ' The column header is rebuilt after each record so the next record starts from
                ' the same heading text.
                locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
            Loop
            ' Chr(12) is a form feed that ejects the last page; only this layout sends it before
            ' finishing.
            supImprimeLinha(Chr6(12S), "")
        End With
        supFinalizaRelatorio()
    End Sub
    Private Sub ImpressaoNormal302()
        ' Reads the stored page length of report 75 before printing, because this layout needs at
        ' least 76 lines per page.
        glbSQL = "SELECT * FROM ParametrosRelatorio  "
        glbSQL = glbSQL & " where cdRelatorio=75"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, AbreEstatico Or TabelaReadOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            ' A page length below 76 is raised to 76 both in memory and in the table. The result
            ' of the UPDATE is not checked, so printing continues even if the write fails.
            If glbSnapShot("nrLinhasPagina").Value < 76 Then
                locLinhasPorPagina = 76
                glbSQL = "UPDATE ParametrosRelatorio SET "
                glbSQL = glbSQL & "nrLinhasPagina = 76"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " cdRelatorio=75"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, UpdateTable, glbPlataforma) Then
                End If
            Else
                locLinhasPorPagina = glbSnapShot("nrLinhasPagina").Value
            End If

            ' locAux5 is the number of lines beyond 76. For example, 80 lines gives locAux5 = 4
            ' and locDimenssionamento = 39 + 4 = 43, or 42 when chkCC is checked. If the parameter
            ' row is missing, both fields keep whatever values they already held.
            locAux5 = locLinhasPorPagina - 76

            ' o cabecalho agora contem o periodo de referencia do empregado (ao inves da filial)
            If chkCC.Value = 1 Then
                locDimenssionamento = 39 + locAux5 - 1
            Else
                locDimenssionamento = 39 + locAux5
            End If
        End If
        If Not supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then Exit Sub
        If Not supInicializaRelatorio(75, "<SR>") Then Exit Sub

        locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
        locInObs = 0
        With Me
            Do While Not SnpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                PreparaVariaveis()

                If Not IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                    locLenDtAviso = Len6(SnpRelatorio("dtAvisoPrevio").Value)
                Else
                    locLenDtAviso = 0
                End If


                ' In this layout the salary lookup runs before the branch address read; the
                ' fallback order is the same as in ImpressaoNormal.
                locSlrFixo = Busca174()
                If locSlrFixo = 0 Then
                    BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)

                    If locSlrFixo = 0 Then
                        BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                    End If
                    If locSlrFixo = 0 Then
                        locSlrFixo = locSlrFaixa
                    End If
                End If

                locCdFilial = SnpRelatorio("cdFilial").Value
                LeFilial()

                If LocCdLogradouro > 0 Then
                    LeituraPosicaoLogrFilial()
                Else
                    LeituraEnderecoFilial()
                End If

                LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)

                ' Same copy loop as ImpressaoNormal, but printing goes to the 302 routines, and no
                ' form feed is sent after the last record.
                For .locContador = 1 To Val(.mskNrVias.Text)
                    If glbRelatorioCancelado Then Exit Do
                    locPcPensao = 0
                    locobs.Value = ""
                    For .LocX = 1 To UBound6(locEmissao, 1)
                        If Trim(locEmissao(.LocX).cdMatricula) <> "" Then
                            ' Same key derivation as in ImpressaoNormal: the next-to-last
                            ' character of cdMatricula is removed before the numeric comparison.
                            Loccdpessoa = Mid(locEmissao(.LocX).cdMatricula, 1, Len6(locEmissao(.LocX).cdMatricula) - 2) & Mid(locEmissao(.LocX).cdMatricula, Len6(locEmissao(.LocX).cdMatricula), 1)
                            If (Loccdpessoa = Val(LoccdMatricula)) And (locEmissao(.LocX).Sqcontrato = CStr(locSqcontrato)) Then
                                If locEmissao(.LocX).PcPensaoAlimenticia <> "" Then
                                    locPcPensao = locEmissao(.LocX).PcPensaoAlimenticia
                                End If
                                locobs.Value = locEmissao(.LocX).DsObservacao
                            End If
                        End If
                    Next
                    Letipo()
                    leIntervalo()
                    ' The 302 header, amounts, observation and footer routines are called in this
                    ' order for every copy; each relies on the fields filled above.
                    ImpressaoNormalCabecalho302()
                    ImpressaoNormalVerbas302()
                    ImpressaoNormalOBS302()

                    ImpressaoNormalRodape302()
                Next
                SnpRelatorio.MoveNext()
                locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
            Loop

        End With
        supFinalizaRelatorio()
    End Sub
    Private Sub ImpressaoNormal302TermoExoneracao()
        ' Same page-length check as ImpressaoNormal302: report 75 must have at least 76 lines, and
        ' a shorter stored value is raised and persisted.
        glbSQL = "SELECT * FROM ParametrosRelatorio  "
        glbSQL = glbSQL & " where cdRelatorio=75"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, AbreEstatico Or TabelaReadOnly, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            If glbSnapShot("nrLinhasPagina").Value < 76 Then
                locLinhasPorPagina = 76
                glbSQL = "UPDATE ParametrosRelatorio SET "
                glbSQL = glbSQL & "nrLinhasPagina = 76"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " cdRelatorio=75"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, UpdateTable, glbPlataforma) Then
                End If
            Else
                locLinhasPorPagina = glbSnapShot("nrLinhasPagina").Value
            End If

            ' The base is 43 here instead of 39. For example, 80 lines gives locAux5 = 4 and
            ' locDimenssionamento = 47, or 46 when chkCC is checked.
            locAux5 = locLinhasPorPagina - 76

            ' o cabecalho agora contem o periodo de referencia do empregado (ao inves da filial)
            If chkCC.Value = 1 Then
                locDimenssionamento = 43 + locAux5 - 1
            Else
                locDimenssionamento = 43 + locAux5
            End If
        End If
        ' The page parameter update above has already been written even if this step or report
        ' initialization fails and the routine exits.
        If Not supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then Exit Sub
        If Not supInicializaRelatorio(75, "<SR>") Then Exit Sub

        locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
        locInObs = 0
        With Me
            Do While Not SnpRelatorio.EOF
                If glbRelatorioCancelado Then Exit Do

                PreparaVariaveis()

                If Not IsNull(SnpRelatorio("dtAvisoPrevio").Value) Then
                    locLenDtAviso = Len6(SnpRelatorio("dtAvisoPrevio").Value)
                Else
                    locLenDtAviso = 0
                End If


                locSlrFixo = Busca174()
                If locSlrFixo = 0 Then
                    BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, -1, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)

                    If locSlrFixo = 0 Then
                        BuscaSalario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, SnpRelatorio("cdEscalaTrabalho").Value, 0, locdtFichaRescisao, locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes)
                    End If
                    If locSlrFixo = 0 Then
                        locSlrFixo = locSlrFaixa
                    End If
                End If

                locCdFilial = SnpRelatorio("cdFilial").Value
                LeFilial()

                If LocCdLogradouro > 0 Then
                    LeituraPosicaoLogrFilial()
                Else
                    LeituraEnderecoFilial()
                End If

                LocNmCidade = LeMunicipio(loccdpais, loccdUF, locCdMunicipio)

                For .locContador = 1 To Val(.mskNrVias.Text)
                    ' Cancelling leaves both loops at once; supFinalizaRelatorio still runs after
                    ' the With block.
                    If glbRelatorioCancelado Then Exit Do
                    locPcPensao = 0
                    locobs.Value = ""
                    For .LocX = 1 To UBound6(locEmissao, 1)
                        If Trim(locEmissao(.LocX).cdMatricula) <> "" Then
                            Loccdpessoa = Mid(locEmissao(.LocX).cdMatricula, 1, Len6(locEmissao(.LocX).cdMatricula) - 2) & Mid(locEmissao(.LocX).cdMatricula, Len6(locEmissao(.LocX).cdMatricula), 1)
                            If (Loccdpessoa = Val(LoccdMatricula)) And (locEmissao(.LocX).Sqcontrato = CStr(locSqcontrato)) Then
                                If locEmissao(.LocX).PcPensaoAlimenticia <> "" Then
                                    locPcPensao = locEmissao(.LocX).PcPensaoAlimenticia
                                End If
                                locobs.Value = locEmissao(.LocX).DsObservacao
                            End If
                        End If
                    Next
                    Letipo()
                    leIntervalo()
                    ' For each copy, the four routines of this layout print the header, amounts,
                    ' observation and footer in sequence.
                    ImpressaoNormalCab302TermoExoneracao()
                    ImpressaoNormalVerbas302TermoExoneracao()
                    ImpressaoNormalOBS302TermoExoneracao()

                    ImpressaoNormalRodape302TermoExoneracao()
                Next
                SnpRelatorio.MoveNext()
                ' The column header is restored before the next record, as in the other two
                ' layouts.
                locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "PROVENTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"
            Loop

        End With
        ' Closes the report once all records have been printed or the run was cancelled.
        supFinalizaRelatorio()
    End Sub
End Class
