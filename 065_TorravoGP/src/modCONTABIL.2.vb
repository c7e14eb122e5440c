' Distributes rounding differences from the GPS contribution calculation into the accounting
' movement table, one branch at a time or for the whole company in one pass.
' CalculaRateio_Contabil totals the allocated amounts in four buckets: C or D nature, crossed with
' employer or insured share. It then has CalculaGPSEmpresa recompute the guide totals into the
' shared glbGuiaGPS array and compares each bucket with those totals. A gap within the configured
' tolerance becomes a count of cents, pushed one cent at a time into MovimentoContabilidade rows
' through UPDATE statements. LiteralTextoSQL quotes the text values that those statements match
' on.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Partial Public Module modCONTABIL

    ''' <summary>
    ''' When PInTotalFilial is true, each distinct cdFilial in pNomeTabela is processed separately;
    ''' otherwise a single pass runs with branch "0" and no branch filter. pNomeTabela is spliced
    ''' directly into the SQL, so it must be a plain table name holding cdFilial, cdverba and
    ''' vllotacao. PtpCalculo selects which flag combination is passed to CalculaGPSEmpresa.
    ''' dadosSelecaoFuncionario is handed through to that call unchanged.
    ''' </summary>
    Public Sub CalculaRateio_Contabil(PInTotalFilial As Object, pNomeTabela As Object, PcdTipoIntegracao As Object, PdtCompetencia As Object, PtpCalculo As Object, dadosSelecaoFuncionario As GP.Seleciona)

        ' RdoF lists the branches. RdoL first reads the FPAS setting and is then reused for each
        ' branch's allocation rows. RdoO holds the movement rows being adjusted.
        Dim RdoF As DAORecordset
        Dim RdoL As DAORecordset
        Dim RdoO As DAORecordset

        ' 1-based list of branch codes in campo1; slot 0 is created by the first ReDim and never
        ' used.
        Dim mvarcampo1() As typQualquer
        ' All three counters are Short. k counts how many one-cent adjustments have been written
        ' in the current bucket.
        Dim i, j, k As Short

        ' Employer and insured sums for rows of nature C, built from truncated vllotacao values
        ' and signed by inOperacao.
        Dim vlRateioPatronal As Double
        Dim vlRateioSegurado As Double

        ' Same sums for rows of nature D.
        Dim vlRateioCredPatronal As Double
        Dim vlRateioCredSegurado As Double


        ' Totals recomputed from glbGuiaGPS for the current branch: the employer side and the
        ' insured side.
        Dim vlRateioCalculado As Double
        Dim vlRateioCredCalculado As Double


        ' Taken from the FPAS installation's inPagamento; it is true only when that column holds
        ' "F".
        Dim inMenorQueSalMinimo As Boolean

        ' Signed difference in cents for the bucket being adjusted. Zero means no adjustment is
        ' made.
        Dim iDifRateio As Short

        ' Largest gap, in currency units, that the routine will try to absorb cent by cent.
        Dim MaxRateio_dec As Double

        ' Looked up per integration type. A larger gap triggers a warning instead of an
        ' adjustment.
        MaxRateio_dec = BuscaDescricao("TipoIntegracao", PcdTipoIntegracao, "cdTipoIntegracao", "vlMaximoRateio", "")

        ' Reads inPagamento from the FPAS installation rows linked to the company by nrInscricao,
        ' restricted to TpAtividade 'N'.
        glbSQL = "SELECT InPagamento FROM InstalacaoFpas,Empresa "
        glbSQL = glbSQL & " WhERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        glbSQL = glbSQL & " AND TpAtividade = 'N'"

        Dim valido As Boolean
        Dim retorno As Integer = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoL)
        ' A failed query leaves the routine before any change has been made.
        If Not retorno Then
            Exit Sub
        Else
            valido = True
        End If

        If valido Then

            ' When no FPAS row matches, inMenorQueSalMinimo keeps its default of False. Only the
            ' first row returned is read.
            If Not RdoL.EOF Then
                If IsNull(RdoL("inPagamento").Value) Then
                    inMenorQueSalMinimo = False
                Else
                    If RdoL("inPagamento").Value = "F" Then
                        inMenorQueSalMinimo = True
                    Else
                        inMenorQueSalMinimo = False
                    End If
                End If
            End If
            RdoL.Close()

            ' Starts the branch list with only the unused slot 0, so UBound6 is 0 until a branch
            ' is appended.
            ReDim mvarcampo1(0)

            If PInTotalFilial Then

                ' GROUP BY returns each branch once, in ascending order, so each branch gets a
                ' single pass.
                glbSQL = "SELECT cdFilial FROM " & pNomeTabela & " GROUP BY cdFilial ORDER BY cdFilial"
                retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                             glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoF)
                If Not retorno Then
                    Exit Sub
                Else
                    valido = True
                End If

                If valido Then
                    Do While Not RdoF.EOF
                        ' Grows the array by one slot and stores the branch in the new last slot.
                        ' Three branches give indexes 1 to 3.
                        ReDim Preserve mvarcampo1(UBound6(mvarcampo1, 1) + 1)

                        mvarcampo1(UBound6(mvarcampo1, 1)).campo1 = RdoF("cdFilial").Value

                        RdoF.MoveNext()
                    Loop

                    RdoF.Close()

                End If

            Else
                ' Makes slot 1 the only entry. Its value "0" later disables the branch filter on
                ' MovimentoContabilidade.
                ReDim Preserve mvarcampo1(1)

                mvarcampo1(UBound6(mvarcampo1, 1)).campo1 = "0"
            End If

            ' If the allocation table has no rows when processing by branch, UBound6 stays 0 and
            ' the loop body never runs.
            For i = 1 To UBound6(mvarcampo1, 1)

                ' The four sums are reset for every branch so that totals never carry over between
                ' branches.
                vlRateioPatronal = 0
                vlRateioSegurado = 0

                vlRateioCredPatronal = 0
                vlRateioCredSegurado = 0

                If PInTotalFilial Then

                    ' The branch code is shown with three digits in the progress text, for example
                    ' 7 as "007".
                    InstanciaProgressoCria("Aguarde...", 0, False, " Gerando Rateio da GPS para a Filial " & Format6(mvarcampo1(i).campo1, "000", 0, 0), "", "", "", False)
                Else
                    InstanciaProgressoCria("Aguarde...", 0, False, " Gerando Rateio da GPS", "", "", "", False)
                End If
                ' Lets the progress window repaint before the queries below run.
                DoEvents6()

                ' Joins the allocation table with VerbasRateioContabilGPS by cdverba, so only
                ' verbas configured for this integration type are summed. vllotacao is read under
                ' the alias vlCalculado.
                glbSQL = "SELECT vllotacao AS vlCalculado,VerbasRateioContabilGPS.cdverba,tpNatureza,inPatronal,inSegurado,inOperacao"
                glbSQL = glbSQL & " FROM " & pNomeTabela & ",VerbasRateioContabilGPS"
                glbSQL = glbSQL & " WHERE " & pNomeTabela & ".cdverba = VerbasRateioContabilGPS.cdverba"
                glbSQL = glbSQL & " AND cdTipoIntegracao = " & PcdTipoIntegracao

                ' In single-pass mode no branch condition is added, so every branch's rows fall
                ' into one set of totals.
                If PInTotalFilial Then
                    glbSQL = glbSQL & " AND cdFilial = " & mvarcampo1(i).campo1
                End If

                ' Sorting by nature groups the C rows ahead of the D rows. The later searches take
                ' the first matching row they meet.
                glbSQL = glbSQL & " ORDER BY tpNatureza "

                retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoL)
                If Not retorno Then
                    Exit Sub
                Else
                    valido = True
                End If

                If valido Then
                    ' Each value is truncated to two decimals before it is added, so the sums stay
                    ' in whole cents. A row whose inOperacao is "-" is subtracted. Every other
                    ' value adds.
                    Do While Not RdoL.EOF

                        ' A row with both inPatronal and inSegurado set to "S" counts only as
                        ' employer. Natures other than C and D are ignored.
                        If RdoL("tpNatureza").Value = "C" Then

                            If RdoL("inPatronal").Value = "S" Then
                                If RdoL("inOperacao").Value = "-" Then
                                    vlRateioPatronal = vlRateioPatronal - TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                Else
                                    vlRateioPatronal = vlRateioPatronal + TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                End If
                            ElseIf RdoL("inSegurado").Value = "S" Then
                                If RdoL("inOperacao").Value = "-" Then
                                    vlRateioSegurado = vlRateioSegurado - TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                Else
                                    vlRateioSegurado = vlRateioSegurado + TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                End If
                            End If

                        ElseIf RdoL("tpNatureza").Value = "D" Then

                            ' D rows feed the separate Cred sums. They are compared later with the
                            ' same recalculated totals used for the C rows.
                            If RdoL("inPatronal").Value = "S" Then
                                If RdoL("inOperacao").Value = "-" Then
                                    vlRateioCredPatronal = vlRateioCredPatronal - TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                Else
                                    vlRateioCredPatronal = vlRateioCredPatronal + TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                End If
                            ElseIf RdoL("inSegurado").Value = "S" Then
                                If RdoL("inOperacao").Value = "-" Then
                                    vlRateioCredSegurado = vlRateioCredSegurado - TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                Else
                                    vlRateioCredSegurado = vlRateioCredSegurado + TruncaDecimal(RdoL("vlCalculado").Value, 2)
                                End If
                            End If
                        End If

                        RdoL.MoveNext()
                    Loop

                    ' Shared globals read by CalculaGPSEmpresa are reset before the call.
                    ' glbGuiaGPS is emptied so the summing below sees only the guides produced for
                    ' this branch.
                    ReDim glbSelecaoAutonomo2(1)
                    glbSelecaoAutonomo2(1) = "0"

                    ReDim glbGuiaGPS(0)

                    ' Type 9 passes the negated inMenorQueSalMinimo and sets the eighth argument.
                    ' Types 5, 6 and 7 also negate the flag and set the fifth argument. Every
                    ' other type passes the flag as read and sets the seventh argument. All
                    ' branches pass the current branch code and the competence date.
                    If PtpCalculo = 9 Then

                        CalculaGPSEmpresa(False, Not inMenorQueSalMinimo, mvarcampo1(i).campo1, PdtCompetencia, False, PtpCalculo, False, True, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")

                    ElseIf PtpCalculo = 5 Or PtpCalculo = 6 Or PtpCalculo = 7 Then
                        Call CalculaGPSEmpresa(False, Not inMenorQueSalMinimo, mvarcampo1(i).campo1, PdtCompetencia, True, PtpCalculo, False, False, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")
                    Else
                        Call CalculaGPSEmpresa(False, inMenorQueSalMinimo, mvarcampo1(i).campo1, PdtCompetencia, False, PtpCalculo, True, False, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")
                    End If


                    ' Reset per branch, since the guide array is rebuilt on each call.
                    vlRateioCalculado = 0
                    vlRateioCredCalculado = 0

                    ' glbGuiaGPS is 1-based here, like the branch list. An empty array gives
                    ' UBound6 0, so both totals stay at 0.
                    For j = 1 To UBound6(glbGuiaGPS, 1)

                        ' The employer total adds the company, RAT and third-party entity amounts
                        ' of each guide. The insured share is summed separately.
                        vlRateioCalculado = vlRateioCalculado + (glbGuiaGPS(j).vlEmpresa + glbGuiaGPS(j).vlRAT + glbGuiaGPS(j).vlEntidade)
                        vlRateioCredCalculado = vlRateioCredCalculado + glbGuiaGPS(j).vlSegurado
                    Next

                    ' Adjustment is attempted only when the allocated employer sum is positive. A
                    ' zero or negative sum leaves the cent count at zero.
                    If vlRateioPatronal > 0 Then

                        ' A gap wider than the configured maximum is reported to the user and
                        ' skipped, so large discrepancies are never spread cent by cent.
                        If Abs6(vlRateioCalculado - vlRateioPatronal) > MaxRateio_dec Then
                            supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", vbExclamation + vbOKOnly)
                            iDifRateio = 0

                        Else
                            ' Turns the gap into whole cents. With vlRateioCalculado 1500.50 and
                            ' vlRateioPatronal 1500.25, the gap is 0.25, giving 25. That means 25
                            ' increments of 0.01. A negative gap gives negative cents, which
                            ' become decrements.
                            iDifRateio = (TruncaDecimal(vlRateioCalculado - vlRateioPatronal, 2) * 100)
                        End If
                    Else
                        iDifRateio = 0
                    End If


                    ' The sign of iDifRateio chooses increment or decrement; its magnitude is the
                    ' number of single-cent updates to make.
                    If Abs6(iDifRateio) > 0 Then
                        k = 0
                        ' Repeats full passes over the verba's rows until enough cents are placed.
                        ' With 3 cents and two positive rows A and B, the first pass adds to A and
                        ' B (k=2). The second pass adds to A again (k=3) and rewrites B unchanged.
                        Do While k < Abs6(iDifRateio)
                            ' Rewinds the allocation rows, already consumed by the summing loop,
                            ' and stops at the first row of nature C flagged as employer. Only
                            ' that row's verba receives the cents.
                            Call RdoL.MoveFirst
                            Do While Not RdoL.EOF
                                If RdoL("tpNatureza").Value = "C" And RdoL("inPatronal").Value = "S" Then
                                    Exit Do
                                End If
                                RdoL.MoveNext()
                            Loop
                            'Instanciando Recordset Externo para efetuar os lancamentos na contabilidade
                            glbSQL = "SELECT * FROM MovimentoContabilidade"
                            ' Each outer pass requeries, so a row changed in an earlier pass is
                            ' read back with its new value.
                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoL("cdVerba").Value
                            ' With branch "0" no branch filter applies, so movement rows of every
                            ' branch with that verba are candidates.
                            If CDbl(mvarcampo1(i).campo1) > 0 Then
                                glbSQL = glbSQL & " AND cdFilial = " & mvarcampo1(i).campo1
                            End If
                            retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoO)
                            If Not retorno Then
                                Exit Sub
                            Else
                                valido = True
                            End If

                            If valido Then
                                Do While Not RdoO.EOF

                                    ' Rows whose vlLotacao is zero or negative are neither changed
                                    ' nor counted.
                                    If RdoO("vlLotacao").Value > 0 Then
                                        ' While cents remain, the visited row receives one cent
                                        ' and k advances. Once the count is reached, remaining
                                        ' rows fall to the Else branch.
                                        If k < Abs6(iDifRateio) Then
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            ' New value = stored value truncated to two decimals,
                                            ' plus 0.01 when the gap is positive or minus 0.01
                                            ' when it is negative. For example, 120.456 becomes
                                            ' 120.46 on a positive gap.
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2) + If(iDifRateio > 0, 0.01, -0.01))
                                            ' The WHERE clause repeats every column read from the
                                            ' row, so it targets the row being visited, plus any
                                            ' row identical in all those columns.
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            ' The date is written between # signs in
                                            ' month/day/year order. Text columns go through
                                            ' LiteralTextoSQL.
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            ' The UPDATE runs through supCreateRecordset in
                                            ' WRITE_APPEND mode with no recordset. A failure jumps
                                            ' to ERRO and abandons the remaining buckets and
                                            ' branches.
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                            ' Counts only successful cent updates. The outer Do
                                            ' While compares this against the required total.
                                            k += 1

                                        Else
                                            ' Rows visited after the cents are placed are still
                                            ' rewritten, truncated to two decimals. This way every
                                            ' positive row of the verba ends with at most two
                                            ' decimals.
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                        End If
                                    End If
                                    RdoO.MoveNext()
                                Loop
                            End If
                        Loop

                    End If

                    ' The insured bucket follows the same steps. It compares the C/insured sum
                    ' with vlRateioCredCalculado, which is the total of vlSegurado from the
                    ' guides.
                    If vlRateioSegurado > 0 Then

                        ' The same tolerance from the integration type applies to every bucket.
                        If Abs6(vlRateioCredCalculado - vlRateioSegurado) > MaxRateio_dec Then
                            supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", vbExclamation + vbOKOnly)
                            iDifRateio = 0

                        Else
                            ' Recomputed from scratch, so cents from the employer bucket never
                            ' carry into this one.
                            iDifRateio = (TruncaDecimal(vlRateioCredCalculado - vlRateioSegurado, 2) * 100)
                        End If
                    Else
                        iDifRateio = 0
                    End If


                    ' k restarts at zero for this bucket.
                    If Abs6(iDifRateio) > 0 Then
                        k = 0
                        Do While k < Abs6(iDifRateio)
                            Call RdoL.MoveFirst
                            Do While Not RdoL.EOF
                                ' Picks the first nature C row flagged as insured. Rows flagged as
                                ' both employer and insured also match here.
                                If RdoL("tpNatureza").Value = "C" And RdoL("inSegurado").Value = "S" Then
                                    Exit Do
                                End If
                                RdoL.MoveNext()
                            Loop
                            glbSQL = "SELECT * FROM MovimentoContabilidade"
                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoL("cdVerba").Value
                            If CDbl(mvarcampo1(i).campo1) > 0 Then
                                glbSQL = glbSQL & " AND cdFilial = " & mvarcampo1(i).campo1
                            End If
                            retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoO)
                            If Not retorno Then
                                Exit Sub
                            Else
                                valido = True
                            End If

                            If valido Then
                                Do While Not RdoO.EOF

                                    If RdoO("vlLotacao").Value > 0 Then
                                        If k < Abs6(iDifRateio) Then
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2) + If(iDifRateio > 0, 0.01, -0.01))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                            k += 1


                                        Else
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                        End If
                                    End If
                                    RdoO.MoveNext()
                                Loop
                            End If
                        Loop

                    End If

                    ' The D/employer sum is checked against the same vlRateioCalculado used for
                    ' the C/employer bucket, so both natures are balanced against the one guide
                    ' total.
                    If vlRateioCredPatronal > 0 Then

                        ' A gap beyond the maximum only shows the warning; this bucket is then
                        ' left unchanged.
                        If Abs6(vlRateioCalculado - vlRateioCredPatronal) > MaxRateio_dec Then
                            supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", vbExclamation + vbOKOnly)
                            iDifRateio = 0

                        Else
                            ' Same cents conversion as the C buckets. For example, 200.75 against
                            ' 200.50 gives 25.
                            iDifRateio = (TruncaDecimal(vlRateioCalculado - vlRateioCredPatronal, 2) * 100)
                        End If
                    Else
                        iDifRateio = 0
                    End If


                    If Abs6(iDifRateio) > 0 Then
                        k = 0
                        Do While k < Abs6(iDifRateio)
                            Call RdoL.MoveFirst
                            Do While Not RdoL.EOF
                                ' Adjustments for this bucket go to the verba of the first D row
                                ' flagged as employer.
                                If RdoL("tpNatureza").Value = "D" And RdoL("inPatronal").Value = "S" Then
                                    Exit Do
                                End If
                                RdoL.MoveNext()
                            Loop
                            glbSQL = "SELECT * FROM MovimentoContabilidade"
                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoL("cdVerba").Value
                            If CDbl(mvarcampo1(i).campo1) > 0 Then
                                glbSQL = glbSQL & " AND cdFilial = " & mvarcampo1(i).campo1
                            End If
                            retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoO)
                            If Not retorno Then
                                Exit Sub
                            Else
                                valido = True
                            End If

                            If valido Then
                                Do While Not RdoO.EOF

                                    If RdoO("vlLotacao").Value > 0 Then
                                        If k < Abs6(iDifRateio) Then
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2) + If(iDifRateio > 0, 0.01, -0.01))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                            k += 1

                                        Else
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                        End If
                                    End If
                                    RdoO.MoveNext()
                                Loop
                            End If
                        Loop

                    End If


                    ' The last bucket compares the D/insured sum with the insured guide total.
                    If vlRateioCredSegurado > 0 Then

                        ' The warning text is the same for all four buckets, so the message does
                        ' not say which one exceeded the limit.
                        If Abs6(vlRateioCredCalculado - vlRateioCredSegurado) > MaxRateio_dec Then
                            supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", vbExclamation + vbOKOnly)
                            iDifRateio = 0

                        Else
                            ' Positive when the guides exceed the allocated amount, which leads to
                            ' increments. Negative leads to decrements.
                            iDifRateio = (TruncaDecimal(vlRateioCredCalculado - vlRateioCredSegurado, 2) * 100)
                        End If
                    Else
                        iDifRateio = 0
                    End If


                    If Abs6(iDifRateio) > 0 Then
                        k = 0
                        Do While k < Abs6(iDifRateio)
                            Call RdoL.MoveFirst
                            Do While Not RdoL.EOF
                                ' Picks the first D row flagged as insured. Its verba selects the
                                ' movement rows below.
                                If RdoL("tpNatureza").Value = "D" And RdoL("inSegurado").Value = "S" Then
                                    Exit Do
                                End If
                                RdoL.MoveNext()
                            Loop
                            glbSQL = "SELECT * FROM MovimentoContabilidade"
                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoL("cdVerba").Value
                            If CDbl(mvarcampo1(i).campo1) > 0 Then
                                glbSQL = glbSQL & " AND cdFilial = " & mvarcampo1(i).campo1
                            End If
                            retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                           glbDatabaseEmpresaODBC, READ_ONLY, glbPlataforma, RdoO)
                            If Not retorno Then
                                Exit Sub
                            Else
                                valido = True
                            End If
                            If valido Then
                                Do While Not RdoO.EOF

                                    If RdoO("vlLotacao").Value > 0 Then
                                        If k < Abs6(iDifRateio) Then
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2) + If(iDifRateio > 0, 0.01, -0.01))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                            k += 1

                                        Else
                                            glbSQL = "UPDATE MovimentoContabilidade SET"
                                            glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(RdoO("vlLotacao").Value, 2))
                                            glbSQL = glbSQL & " WHERE cdVerba = " & RdoO("cdVerba").Value
                                            glbSQL = glbSQL & " AND cdVerbaRetencao = " & RdoO("cdVerbaRetencao").Value
                                            glbSQL = glbSQL & " AND dsVerba = " & LiteralTextoSQL(RdoO("DsVerba").Value)
                                            glbSQL = glbSQL & " AND cdFilial = " & LiteralTextoSQL(RdoO("cdFilial").Value)
                                            glbSQL = glbSQL & " AND cdLotacao = " & LiteralTextoSQL(RdoO("cdLotacao").Value)
                                            glbSQL = glbSQL & " AND nmLotacao = " & LiteralTextoSQL(RdoO("nmLotacao").Value)
                                            glbSQL = glbSQL & " AND cdTipoClassificacao = " & LiteralTextoSQL(RdoO("CdTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsTipoClassificacao = " & LiteralTextoSQL(RdoO("dsTipoClassificacao").Value)
                                            glbSQL = glbSQL & " AND dsVariavel = " & LiteralTextoSQL(RdoO("dsVariavel").Value)
                                            glbSQL = glbSQL & " AND dtLancamento = #" & Format6(RdoO("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & " AND idLancamento = " & LiteralTextoSQL(RdoO("idLancamento").Value)
                                            glbSQL = glbSQL & " AND tpNatureza = " & LiteralTextoSQL(RdoO("tpNatureza").Value)
                                            glbSQL = glbSQL & " AND inRetificacao = " & LiteralTextoSQL(RdoO("inRetificacao").Value)
                                            glbSQL = glbSQL & " AND dsConta = " & LiteralTextoSQL(RdoO("dsConta").Value)
                                            glbSQL = glbSQL & " AND dsContaContabil =  " & LiteralTextoSQL(RdoO("dsContaContabil").Value)
                                            glbSQL = glbSQL & " AND tpRegistro = " & LiteralTextoSQL(RdoO("tpRegistro").Value)
                                            glbSQL = glbSQL & " AND cdLocalContabil = " & supConverteNumeroFormatoAmericano(RdoO("cdLocalContabil").Value)
                                            glbSQL = glbSQL & " AND nrSequenciaIndicadorContabil = " & RdoO("nrSequenciaIndicadorContabil").Value
                                            glbSQL = glbSQL & " AND cdProjeto = " & RdoO("cdProjeto").Value
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, WRITE_APPEND, glbPlataforma) Then
                                                GoTo ERRO
                                            End If
                                        End If
                                    End If
                                    RdoO.MoveNext()
                                Loop
                            End If
                        Loop

                    End If

                    ' RdoL is closed only after all four buckets have reused it for their
                    ' searches. The next branch then reopens it with its own filter.
                    RdoL.Close()
                End If
            Next
            ' Reached only after every branch has finished. The early Exit Sub paths and the jump
            ' to ERRO leave without calling it.
            Call InstanciaProgressoDestroi()

        End If
        ' Normal exit; keeps the flow from falling into the ERRO label.
        Exit Sub
' Target of failed UPDATE statements, falling straight through to the end of the routine.
ERRO:
    End Sub

    ''' <summary>
    ''' Builds a double-quoted SQL text literal from any value. Concatenation with "" converts it to
    ''' text, and a Nothing value becomes the empty literal.
    ''' </summary>
    Private Function LiteralTextoSQL(valor As Object) As String
        Dim texto As String = "" & valor
        ' Each embedded double quote is doubled so the literal stays one token. For example, ab"c
        ' becomes "ab""c".
        Return ChrW(34) & texto.Replace(ChrW(34).ToString(), New String(ChrW(34), 2)) & ChrW(34)
    End Function

End Module
