' Rebuilds the accounting-incidence entries in FichaFinanceira for one payroll calculation.
' AtualizaIncidenciasContabeis selects each contract and verba of process type 5 that passes the
' organogram and employee filters. For each row it deletes that verba's existing entry for the
' competence date, calculation type and sequence, gets a new amount from CalculaIncidenciaContabil
' and inserts one or more rows flagged B, C or D. Module-level globals carry the SQL text
' (glbSQL), the open recordset (snpWork1), the payment date and the extra C/D step amounts, while
' a progress window stays open throughout.
Imports GP.AcessoDados

Partial Public Module modCONTABIL

    ''' <summary>
    ''' PTabela is a table name placed directly into the SQL, PDataDe is the competence date written
    ''' into every row, and POrganograma selects how lotations are filtered.
    ''' </summary>
    Sub AtualizaIncidenciasContabeis(PTabela As Object, POrganograma As Object, PDataDe As Object, PDataAte As Object, PtpCalculo As Object, PsqCalculo As Object, dadosSelecaoFuncionario As Seleciona)

        ' Counts processed source rows, including skipped ones, for the progress text.
        Dim glcCont As Double
        Dim glcValor As Double

        ' One-character flag stored in the inRetificacao column: B for a positive amount, D or C
        ' for a negated negative amount or an extra step amount.
        Dim IncideCH As New VBLibrary.VB6FixedString(1)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Incidência...", "", "", "", False)
        VBLibrary.VB6Methods.DoEvents6()

        ' Resets glbVerbas13Slr to a single element.
        ReDim glbVerbas13Slr(0) : ReDim glbVerbas13Slr(0)

        glbSQL = "Select cdMatricula,sqContrato,inSituacaoNegativo,IncidenciaCalculo.cdverba,inRetificacao from " & PTabela & ",IncidenciaCalculo,VerbaTipoProcesso, "

        ' Codes above 100 join the temporary break-selection table instead of filtering Lotacao by
        ' organogram.
        If POrganograma > 100 Then
            glbSQL = glbSQL & " Lotacao, TMPSELECAOMATRICULAQUEBRA "
        Else
            glbSQL = glbSQL & " Lotacao "
        End If

        If POrganograma > 100 Then
            ' Temporary rows are scoped to the current user's cdUsuario and nrUsuario, so only
            ' this user's selection is joined.
            glbSQL = glbSQL & " where cdMatriculaTMP = cdMatricula"
            glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
            glbSQL = glbSQL & " and cdUsuario =" & CStr(glbCdUsuario)
            glbSQL = glbSQL & " and nrUsuario =" & CStr(glbNrUsuario)
            glbSQL = glbSQL & " and Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
        Else
            ' For codes up to 100, lotations of that organogram are matched to the employee table
            ' through cdLocal.
            glbSQL = glbSQL & " where Lotacao.cdOrganograma = " & POrganograma
            glbSQL = glbSQL & " and Lotacao.cdLocal = " & PTabela & ".cdLocal"
        End If

        glbSQL = glbSQL & funSQLSelecao(PTabela, dadosSelecaoFuncionario)

        ' Restricts to verbas registered for process type 5.
        glbSQL = glbSQL & " and (VerbaTipoProcesso.cdVerba = IncidenciaCalculo.cdVerba"
        glbSQL = glbSQL & " and cdTipoProcesso = 5)"

        ' Sorting keeps each contract's verbas together and in verba order.
        glbSQL = glbSQL & " order by cdmatricula,sqcontrato,incidenciacalculo.cdverba"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPORECORDSET_ADODB_SOMENTELEITURA, glbPlataforma, snpWork1) = False Then Exit Sub

        Do Until snpWork1.EOF
            VBLibrary.VB6Methods.DoEvents6()

            ' The old entry is removed before recalculating, so a rerun does not duplicate rows,
            ' and a verba whose new amount is zero is left with no row.
            glbSQL = "Delete * from FichaFinanceira "
            glbSQL = glbSQL & " where cdMatricula = " & snpWork1("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpWork1("Sqcontrato").Value
            glbSQL = glbSQL & " and dtCompetencia =#" & VBLibrary.VB6Methods.Format6(PDataDe, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and tpCalculo =" & PtpCalculo
            glbSQL = glbSQL & " and sqHabilitacao =" & PsqCalculo
            glbSQL = glbSQL & " and cdVerba =" & snpWork1("cdVerba").Value

            ' If the delete fails, this verba is neither recalculated nor inserted, but it is
            ' still counted in the progress.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPORECORDSET_ADODB_EXECUTACOMANDO, glbPlataforma) = False Then GoTo Proximo

            ' The source row's inRetificacao is passed to the calculation, while the inserted
            ' row's inRetificacao receives the B/C/D flag instead.
            glcValor = CalculaIncidenciaContabil(snpWork1("cdVerba").Value, snpWork1("cdMatricula").Value, snpWork1("Sqcontrato").Value, PtpCalculo, PsqCalculo, PDataDe, snpWork1("inRetificacao").Value, True)

            If glcValor <> 0 Then

                IncideCH.Value = "B"
                ' Example: -150 with inSituacaoNegativo 0 becomes 0 and nothing is inserted; with
                ' 1 it becomes 150 flagged D; with any other value it becomes 150 flagged C.
                If glcValor < 0 Then
                    If snpWork1("inSituacaoNegativo").Value = 0 Then
                        glcValor = 0
                    ElseIf snpWork1("inSituacaoNegativo").Value = 1 Then
                        glcValor = glcValor * -1
                        IncideCH.Value = "D"
                    Else
                        glcValor = glcValor * -1
                        IncideCH.Value = "C"
                    End If
                End If

                ' The first pass writes the main amount, and later passes write the step amounts
                ' taken from the globals below.
                Do While glcValor <> 0

                    supBeginTrans()

                    glbSQL = "INSERT INTO FichaFinanceira ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "dtCompetencia, "
                    glbSQL = glbSQL & "tpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "inRetificacao, "
                    glbSQL = glbSQL & "inHabilitadoMovto, "
                    glbSQL = glbSQL & "dtPagamento, "
                    glbSQL = glbSQL & "vlComplemento, "
                    glbSQL = glbSQL & "vlBaseCalculo, "
                    glbSQL = glbSQL & "vlIntegral, "
                    glbSQL = glbSQL & "vlMensal, "
                    glbSQL = glbSQL & "vlAuxiliar, "
                    glbSQL = glbSQL & "qtIntegral, "
                    glbSQL = glbSQL & "qtMensal, "
                    glbSQL = glbSQL & "InGerado, "
                    glbSQL = glbSQL & "qtHorasIntegral, "
                    glbSQL = glbSQL & "qtHorasMensal) "

                    glbSQL = glbSQL & "VALUES ("

                    ' Número da Matrícula
                    glbSQL = glbSQL & snpWork1("cdMatricula").Value

                    ' Sequencia da Matrícula
                    glbSQL = glbSQL & ", " & snpWork1("Sqcontrato").Value

                    ' Data de competência
                    glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(PDataDe, "mm/dd/yyyy") & "#"

                    ' Tipo de Cálculo
                    glbSQL = glbSQL & ", " & PtpCalculo

                    ' Seq Hab Cálculo
                    glbSQL = glbSQL & ", " & PsqCalculo

                    ' Código de Verba
                    glbSQL = glbSQL & ", " & snpWork1("cdVerba").Value

                    ' Flag de INCIDE C ou D
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas(IncideCH.Value) & """"

                    ' Flag de Sim/Não
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"

                    ' Data de Pagamento
                    glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(glcDtPagto, "mm/dd/yyyy") & "#"

                    ' Valores para esta verba.
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas(" ") & """"
                    ' vlBaseCalculo, vlIntegral and vlMensal all receive the same amount, and
                    ' vlComplemento just before them receives a single space.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValor)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValor)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcValor)
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ")"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPORECORDSET_ADODB_EXECUTACOMANDO, glbPlataforma) = False Then
                        GoTo Proximo
                    End If

                    ' The C step amount is written before the D one, and each global is zeroed
                    ' once used, so the loop ends after at most three inserts.
                    If GlcValorEtapa_INCI_C > 0 Then
                        glcValor = GlcValorEtapa_INCI_C
                        GlcValorEtapa_INCI_C = 0
                        IncideCH.Value = "C"
                    Else
                        If GlcValorEtapa_INCI_D > 0 Then
                            glcValor = GlcValorEtapa_INCI_D
                            GlcValorEtapa_INCI_D = 0
                            IncideCH.Value = "D"
                        Else
                            Exit Do
                        End If
                    End If

                Loop

                ' A single commit follows all the inserts for this verba.
                supCommitTrans()

            End If

Proximo:
            glcCont = glcCont + 1

            ' The text reads as processed count "de" total, e.g. "Atualizando Incidências => 3 de
            ' 40".
            InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Incidências => " & CStr(glcCont) & " de " & CStr(snpWork1.RecordCount), "", "", "", False)
            VBLibrary.VB6Methods.DoEvents6()

            snpWork1.MoveNext()
        Loop

        ' Closes the source recordset and removes the progress window once every row has been
        ' processed.
        snpWork1.Close()

        InstanciaProgressoDestroi()

        VBLibrary.VB6Methods.DoEvents6()

    End Sub

End Module
