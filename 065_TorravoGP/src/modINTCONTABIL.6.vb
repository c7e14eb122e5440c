' Reconciles the GPS guide totals produced by CalculaGPSEmpresa with the amounts already allocated
' in an integration table, once per totalization level or once for the whole company, and pushes
' the cent-level difference into ICMovimento rows. CalculaRateio reads a cap from ICTipo and a
' payment indicator from InstalacaoFpas, builds the list of levels, and for each level sums the
' table's amounts into four buckets (credit or debit, employer or insured) using ICVERBASRATEIOGPS
' to classify each event. It then resets the shared globals glbSelecaoAutonomo2 and glbGuiaGPS,
' runs CalculaGPSEmpresa to refill glbGuiaGPS, and compares those totals with each bucket.
' Differences within the cap are applied one cent at a time through UPDATE statements built in
' glbSQL, with string values passed through AspasSQL.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GARMETIX.GP.AcessoDados.Dados.Infra
Imports GARMETIX.GP.AcessoDados.Modelo
Imports GP.DAO
Imports GP.Dominio
Imports GP.Modulos
Imports GP.UI
Imports GP.Utilitario
Imports GP.Dominio.Extensions
Imports SULibrary

Partial Public Module modINTCONTABIL

    ''' <summary>
    ''' PInTotalFilial selects one pass per distinct nrNivelTotalizacao in pNomeTabela, or a single
    ''' pass with level "0". pNomeTabela and PcdTipoIntegracao are concatenated into the SQL text as
    ''' they are, so the table name and the integration code must already be valid SQL fragments.
    ''' PtpCalculo chooses how CalculaGPSEmpresa is called, and dadosSelecaoFuncionario is passed to
    ''' it unchanged. The routine returns early, with no message, whenever supCreateRecordset
    ''' reports a failure. If that happens mid-branch, the progress window is left open and earlier
    ''' UPDATEs stay applied.
    ''' </summary>
    Public Sub CalculaRateio(ByVal PInTotalFilial As Object, ByVal pNomeTabela As Object,
                             ByVal PcdTipoIntegracao As Object, ByVal PdtCompetencia As Object,
                             ByVal PtpCalculo As Object, ByVal dadosSelecaoFuncionario As Seleciona)

        ' Recordset for new Records
        Dim rsIncluir As VBLibrary.DAORecordset
        ' Holds the ICMovimento rows of one event while the cent adjustment walks them. It is
        ' reopened on every pass of each adjustment loop.
        Dim rsAlterar As VBLibrary.DAORecordset

        ' One-based list of totalization levels. Index 0 is never filled, so every loop over it
        ' starts at 1, and campo1 carries the level as text.
        Dim rateioFilial() As typQualquer
        Dim iContFilial As Short, iConta As Short
        ' The four accumulators take the signed sums of the integration table for the current
        ' level. Patronal buckets are later compared with the employer part of the guide, and
        ' segurado buckets with the insured part.
        Dim vlCalculadoPatronalCred As Double
        Dim vlCalculadoPatronalDeb As Double
        Dim vlCalculadoSeguradoCred As Double
        Dim vlCalculadoSeguradoDeb As Double

        ' vlGPSCalculado sums vlEmpresa + vlRAT + vlEntidade over all guides. vlGPSRetidoEmpresa
        ' sums vlSegurado over the same guides.
        Dim vlGPSCalculado As Double
        Dim vlGPSRetidoEmpresa As Double

        ' vlMaximoRateio is the largest gap, in currency units, that may be adjusted
        ' automatically. vlDiferenca is that gap expressed in cents and signed: positive raises
        ' the amounts, negative lowers them.
        Dim vlMaximoRateio As Double
        Dim vlDiferenca As Double
        ' True only when the first row found has inPagamento = "F". A NULL value, any other value
        ' or no row at all leaves it False.
        Dim prestadorComNFSE As Boolean
        'Define Prestador com NFSE

        vlMaximoRateio = BuscaDescricao("ICTipo", PcdTipoIntegracao, "cdTipoIntegracao", "vlMaximoRateio", "")

        ' Reads the payment indicator of the installation whose company has TpAtividade = 'N'.
        ' Only the first returned row is looked at.
        glbSQL = "SELECT InPagamento FROM InstalacaoFpas,Empresa "
        glbSQL = glbSQL & " WhERE Empresa.nrInscricao = InstalacaoFPAS.nrInscricao"
        glbSQL = glbSQL & " AND TpAtividade = 'N'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIncluir) Then
            Exit Sub
        End If

        ' When the query returns nothing, prestadorComNFSE keeps its default of False.
        If Not rsIncluir.EOF Then

            If IsNull(rsIncluir("inPagamento").Value) Then
                prestadorComNFSE = False
            Else
                ' The test runs only for a non-NULL value, so comparing NULL with "F" never
                ' happens.
                If rsIncluir("inPagamento").Value = "F" Then
                    prestadorComNFSE = True
                Else
                    prestadorComNFSE = False
                End If
            End If

        End If

        ' The recordset variable is closed here so it can be reused for the level list and then
        ' for the per-level totals.
        rsIncluir.Close()

        ' Starts the list with the unused index 0 only, so the first appended level lands at index
        ' 1.
        ReDim rateioFilial(0)

        ' Grouping by nrNivelTotalizacao gives one entry per distinct level, in ascending order.
        ' If the table has no rows, the list stays empty and the branch loop below does not run.
        If PInTotalFilial Then
            glbSQL = "SELECT nrNivelTotalizacao FROM " & pNomeTabela & " GROUP BY nrNivelTotalizacao ORDER BY nrNivelTotalizacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIncluir) Then Exit Sub

            While Not rsIncluir.EOF

                ' Each row grows the array by one and keeps earlier entries, so levels occupy
                ' indexes 1..n in query order.
                ReDim Preserve rateioFilial(UBound(rateioFilial) + 1)

                rateioFilial(UBound(rateioFilial)).campo1 = rsIncluir("nrNivelTotalizacao").Value

                rsIncluir.MoveNext()

            End While

            rsIncluir.Close()

        Else

            ' Without branch totalization, a single entry with level "0" is added. Later, the
            ' CDbl(...) > 0 tests read that value as "do not filter by level".
            ReDim Preserve rateioFilial(1)
            rateioFilial(UBound(rateioFilial)).campo1 = "0"

        End If

        ' Table creation and GPS movements

        For iContFilial = 1 To UBound(rateioFilial)

            ' The totals restart at zero for every level, so each level is reconciled on its own
            ' figures.
            vlCalculadoPatronalCred = 0
            vlCalculadoPatronalDeb = 0
            vlCalculadoSeguradoCred = 0
            vlCalculadoSeguradoDeb = 0

            If PInTotalFilial Then
                ' The level is shown padded to three digits; for example, level 7 appears as
                ' "007".
                Call InstanciaProgressoCria("Aguarde...", 0, False, "Gerando Rateio da GPS para a Filial " & VBLibrary.VB6Methods.Format6(rateioFilial(iContFilial).campo1, "000", 0, 0), "", "", "", False)
            Else
                Call InstanciaProgressoCria("Aguarde...", 0, False, "Gerando Rateio da GPS", "", "", "", False)
            End If

            ' Lets the progress window repaint before the database work starts.
            VBLibrary.VB6Methods.DoEvents6()

            ' Recupera os valores totalizados da GPS
            glbSQL = "SELECT vllotacao AS vlCalculado,ICVERBASRATEIOGPS.cdEvento,tpNatureza,inPatronal,inSegurado,inOperacao"
            ' The table's vllotacao is read under the alias vlCalculado. The join keeps only
            ' events configured in ICVERBASRATEIOGPS for this integration type.
            glbSQL = glbSQL & " FROM " & pNomeTabela & ",ICVERBASRATEIOGPS"
            glbSQL = glbSQL & " WHERE " & pNomeTabela & ".cdEvento = ICVERBASRATEIOGPS.cdEvento"
            glbSQL = glbSQL & " AND ICVERBASRATEIOGPS.cdTipoIntegracao = " & PcdTipoIntegracao

            If PInTotalFilial Then
                ' The level value is placed without quotes, so it is compared as a number here.
                glbSQL = glbSQL & " AND nrNivelTotalizacao = " & rateioFilial(iContFilial).campo1
            End If

            ' Ordering by tpNatureza puts the "C" rows before the "D" rows. The adjustment scans
            ' below take the first matching row in that order.
            glbSQL = glbSQL & " ORDER BY tpNatureza "


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIncluir) Then
                Exit Sub
            End If

            While Not rsIncluir.EOF

                ' Rows whose tpNatureza is neither "C" nor "D" are summed into no bucket.
                If rsIncluir("tpNatureza").Value = "C" Then

                    ' inPatronal is checked before inSegurado, so a row flagged "S" in both counts
                    ' only as employer.
                    If rsIncluir("inPatronal").Value = "S" Then

                        ' CRÉDITO
                        If rsIncluir("inOperacao").Value = "-" Then
                            ' inOperacao "-" subtracts the amount and any other value adds it.
                            ' Each amount is truncated to two decimals first, so 10.239 counts as
                            ' 10.23. The same rule applies in the three buckets below.
                            vlCalculadoPatronalCred = vlCalculadoPatronalCred - TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        Else
                            vlCalculadoPatronalCred = vlCalculadoPatronalCred + TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        End If

                    ElseIf rsIncluir("inSegurado").Value = "S" Then

                        ' CRÉDITO
                        If rsIncluir("inOperacao").Value = "-" Then
                            vlCalculadoSeguradoCred = vlCalculadoSeguradoCred - TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        Else
                            vlCalculadoSeguradoCred = vlCalculadoSeguradoCred + TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        End If

                    End If

                ElseIf rsIncluir("tpNatureza").Value = "D" Then

                    If rsIncluir("inPatronal").Value = "S" Then

                        ' DÉBITO
                        If rsIncluir("inOperacao").Value = "-" Then
                            vlCalculadoPatronalDeb = vlCalculadoPatronalDeb - TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        Else
                            vlCalculadoPatronalDeb = vlCalculadoPatronalDeb + TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        End If

                    ElseIf rsIncluir("inSegurado").Value = "S" Then

                        ' DÉBITO
                        If rsIncluir("inOperacao").Value = "-" Then
                            vlCalculadoSeguradoDeb = vlCalculadoSeguradoDeb - TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        Else
                            vlCalculadoSeguradoDeb = vlCalculadoSeguradoDeb + TruncaDecimal(rsIncluir("vlCalculado").Value, 2)
                        End If

                    End If

                End If

                rsIncluir.MoveNext()

            End While


            ' The 'glbSelecaoAutonomo2' is deprecated in the GPS 
            '... so this parameter is necessary in the service of GPS
            ReDim glbSelecaoAutonomo2(1)
            ' Only index 1 is filled, with "0". CalculaGPSEmpresa reads this shared global during
            ' the calculation.
            glbSelecaoAutonomo2(1) = "0"

            ' Clearing glbGuiaGPS to index 0 leaves only the guides produced for this level for
            ' the totals below. The call that follows depends on PtpCalculo: 9, then 5/6/7, then
            ' any other value. The first two pass Not prestadorComNFSE, the last passes it
            ' unchanged, and each sets a different one of the fifth, seventh and eighth flags.
            ReDim glbGuiaGPS(0)

            'Calcula GPS
            If PtpCalculo = 9 Then
                '07/08/2012
                CalculaGPSEmpresa(False, Not prestadorComNFSE, rateioFilial(iContFilial).campo1, PdtCompetencia, False, PtpCalculo, False, True, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")
            ElseIf PtpCalculo = 5 Or PtpCalculo = 6 Or PtpCalculo = 7 Then
                '07/08/2012
                CalculaGPSEmpresa(False, Not prestadorComNFSE, rateioFilial(iContFilial).campo1, PdtCompetencia, True, PtpCalculo, False, False, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")
            Else
                '07/08/2012
                CalculaGPSEmpresa(False, prestadorComNFSE, rateioFilial(iContFilial).campo1, PdtCompetencia, False, PtpCalculo, True, False, True, "", False, False, 1, dadosSelecaoFuncionario, False, "")
            End If

            ' Reset per level, because the guides are summed from scratch each time.
            vlGPSCalculado = 0
            vlGPSRetidoEmpresa = 0

            ' Starts at 1 because index 0 of glbGuiaGPS stays empty after the ReDim above. If no
            ' guide was produced, both totals stay 0.
            For iConta = 1 To UBound(glbGuiaGPS)

                vlGPSCalculado = vlGPSCalculado + (glbGuiaGPS(iConta).vlEmpresa + glbGuiaGPS(iConta).vlRAT + glbGuiaGPS(iConta).vlEntidade)
                vlGPSRetidoEmpresa = vlGPSRetidoEmpresa + glbGuiaGPS(iConta).vlSegurado

            Next iConta

            ' A bucket is reconciled only when its sum is positive. A zero or negative sum sets
            ' the difference to 0, and nothing is adjusted.
            If vlCalculadoPatronalCred > 0 Then

                ' A gap above the cap only raises the warning. With vlDiferenca = 0, no row is
                ' touched for this bucket.
                If Math.Abs(vlGPSCalculado - vlCalculadoPatronalCred) > vlMaximoRateio Then
                    supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", 48)
                    vlDiferenca = 0
                Else
                    ' Turns the gap into a signed count of cents. For example, guide 1000.05
                    ' against bucket 1000.02 gives 0.03, then 3, so three 0.01 steps are applied.
                    ' Guide 999.98 against 1000.00 gives -2, so two -0.01 steps are applied.
                    vlDiferenca = TruncaDecimal(vlGPSCalculado - vlCalculadoPatronalCred, 2) * 100
                End If

            Else

                vlDiferenca = 0

            End If

            ' iConta is reused here as the count of cents applied so far.
            If Math.Abs(vlDiferenca) > 0 Then

                iConta = 0

                ' Each pass rewinds the totals recordset, finds the first credit employer row,
                ' re-reads that event's ICMovimento rows (which now include earlier increments)
                ' and moves one cent per positive row. For example, 3 cents over 2 positive rows:
                ' the first pass gives +0.01 to each row, and the second pass gives +0.01 to the
                ' first row only.
                While iConta < Math.Abs(vlDiferenca)

                    ' The rewind is needed because the previous scan may have left the cursor on a
                    ' matching row or at the end.
                    rsIncluir.MoveFirst()

                    While Not rsIncluir.EOF

                        ' The cent always goes to the first event that matches on the nature and
                        ' bucket flag. Other matching events in the same bucket are never
                        ' adjusted.
                        If rsIncluir("tpNatureza").Value = "C" And rsIncluir("inPatronal").Value = "S" Then
                            ' Só Atualiza os registros de CRÉDITO
                            Exit While
                        End If

                        rsIncluir.MoveNext()

                    End While

                    ' The cdEvento value is placed without quotes, so it is compared as a number.
                    glbSQL = "SELECT * FROM ICMovimento"
                    glbSQL = glbSQL & " WHERE cdEvento = " & rsIncluir("cdEvento").Value

                    ' Level "0" adds no level filter, so all of the event's movements in
                    ' ICMovimento are read.
                    If CDbl(rateioFilial(iContFilial).campo1) > 0 Then
                        glbSQL = glbSQL & " AND nrNivelTotalizacao = " & rateioFilial(iContFilial).campo1
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAlterar) Then
                        Exit Sub
                    End If

                    While Not rsAlterar.EOF

                        ' Rows with zero or negative vlLotacao are skipped, so only positive
                        ' amounts receive or lose a cent.
                        If rsAlterar("vlLotacao").Value > 0 Then

                            ' While cents remain, the row gets one cent. Once the count is
                            ' reached, the remaining rows are rewritten with their value truncated
                            ' to two decimals.
                            If iConta < Math.Abs(vlDiferenca) Then

                                glbSQL = "UPDATE ICMovimento SET"
                                ' The new value is the stored amount truncated to two decimals
                                ' plus or minus 0.01, following the sign of the difference. It is
                                ' formatted with a period as the decimal separator so the SQL text
                                ' parses the same under any locale.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2) + If(vlDiferenca > 0, 0.01, -0.01))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                ' The row is located by all of its key and descriptive columns.
                                ' cdVerbaRetencao uses single quotes, and the columns that follow
                                ' use double quotes. AspasSQL doubles the matching quote character
                                ' inside each value.
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                ' The date is written as a #mm/dd/yyyy# literal. For example, 3
                                ' February is written as #02/03/yyyy#, whatever the regional
                                ' settings are.
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                ' This call passes no recordset argument and executes the UPDATE
                                ' held in glbSQL. A failure ends the routine, and cents already
                                ' applied stay in the table.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                                ' The count grows only after a successful +/-0.01 update. Rows
                                ' rewritten in the else branch do not count.
                                iConta = iConta + 1

                            Else

                                glbSQL = "UPDATE ICMovimento SET"
                                ' This branch rewrites the row with its own value truncated to two
                                ' decimals, so amounts with more decimals end up at cent
                                ' precision.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                            End If

                        End If

                        rsAlterar.MoveNext()

                    End While

                End While

            End If

            ' Segurado
            If vlCalculadoSeguradoCred > 0 Then

                ' Insured buckets are compared with vlGPSRetidoEmpresa, the vlSegurado total,
                ' instead of the employer total. The cap and the warning follow the same rule as
                ' the employer credit bucket.
                If Math.Abs(vlGPSRetidoEmpresa - vlCalculadoSeguradoCred) > vlMaximoRateio Then
                    supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", 48)
                    vlDiferenca = 0
                Else
                    ' Same conversion to a signed number of cents as for the employer bucket. For
                    ' example, retained 500.10 against bucket 500.07 gives 3.
                    vlDiferenca = TruncaDecimal(vlGPSRetidoEmpresa - vlCalculadoSeguradoCred, 2) * 100
                End If

            Else

                vlDiferenca = 0

            End If

            ' This block repeats the adjustment loop above, but targets the first row with
            ' tpNatureza "C" and inSegurado "S".
            If Math.Abs(vlDiferenca) > 0 Then

                iConta = 0

                While iConta < Math.Abs(vlDiferenca)

                    rsIncluir.MoveFirst()

                    While Not rsIncluir.EOF

                        ' This test does not check inPatronal. A row flagged "S" for both can
                        ' therefore be picked here, even though its amount was counted in the
                        ' employer bucket.
                        If rsIncluir("tpNatureza").Value = "C" And rsIncluir("inSegurado").Value = "S" Then
                            ' Só Atualiza os registros de CRÉDITO
                            Exit While
                        End If

                        rsIncluir.MoveNext()

                    End While

                    glbSQL = "SELECT * FROM ICMovimento"
                    ' The same event and level filter as in the employer credit pass limits which
                    ' ICMovimento rows receive the cents.
                    glbSQL = glbSQL & " WHERE cdEvento = " & rsIncluir("cdEvento").Value

                    If CDbl(rateioFilial(iContFilial).campo1) > 0 Then
                        glbSQL = glbSQL & " AND nrNivelTotalizacao = " & rateioFilial(iContFilial).campo1
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAlterar) Then
                        Exit Sub
                    End If

                    While Not rsAlterar.EOF

                        If rsAlterar("vlLotacao").Value > 0 Then

                            If iConta < Math.Abs(vlDiferenca) Then

                                glbSQL = "UPDATE ICMovimento SET"
                                ' Same one-cent step as above. Its sign follows the insured
                                ' difference.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2) + If(vlDiferenca > 0, 0.01, -0.01))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                                iConta = iConta + 1

                            Else

                                glbSQL = "UPDATE ICMovimento SET"
                                ' Rows after the cent count is reached are again rewritten with
                                ' their truncated value.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                            End If

                        End If

                        rsAlterar.MoveNext()

                    End While

                End While

            End If

            ' PATRONAL DÉBITO

            If vlCalculadoPatronalDeb > 0 Then

                ' The employer debit bucket is compared with the same guide total, vlGPSCalculado,
                ' that the employer credit bucket used. When both buckets are positive, the two
                ' can each receive their own adjustment.
                If Math.Abs(vlGPSCalculado - vlCalculadoPatronalDeb) > vlMaximoRateio Then
                    supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", 48)
                    vlDiferenca = 0
                Else
                    ' Same conversion to a signed count of cents, computed for the debit side.
                    vlDiferenca = TruncaDecimal(vlGPSCalculado - vlCalculadoPatronalDeb, 2) * 100
                End If

            Else

                vlDiferenca = 0

            End If

            If Math.Abs(vlDiferenca) > 0 Then

                iConta = 0

                While iConta < Math.Abs(vlDiferenca)

                    rsIncluir.MoveFirst()

                    While Not rsIncluir.EOF

                        ' The scan now stops at the first "D" row with inPatronal "S". Because of
                        ' the ORDER BY, the credit rows are passed over first.
                        If rsIncluir("tpNatureza").Value = "D" And rsIncluir("inPatronal").Value = "S" Then
                            ' Só Atualiza os registros de DÉBITO
                            Exit While
                        End If

                        rsIncluir.MoveNext()

                    End While

                    glbSQL = "SELECT * FROM ICMovimento"
                    ' The event comes from the debit row just found, so the cents land on that
                    ' event's movements.
                    glbSQL = glbSQL & " WHERE cdEvento = " & rsIncluir("cdEvento").Value

                    If CDbl(rateioFilial(iContFilial).campo1) > 0 Then
                        glbSQL = glbSQL & " AND nrNivelTotalizacao = " & rateioFilial(iContFilial).campo1
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAlterar) Then
                        Exit Sub
                    End If

                    While Not rsAlterar.EOF

                        If rsAlterar("vlLotacao").Value > 0 Then

                            If iConta < Math.Abs(vlDiferenca) Then

                                glbSQL = "UPDATE ICMovimento SET"
                                ' Same one-cent step and full-key WHERE clause as the credit
                                ' passes.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2) + If(vlDiferenca > 0, 0.01, -0.01))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                                iConta = iConta + 1

                            Else

                                glbSQL = "UPDATE ICMovimento SET"
                                ' Same truncation rewrite for rows after the count is reached.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                            End If

                        End If

                        rsAlterar.MoveNext()

                    End While

                End While

            End If


            ' SEGURADO DÉBITO

            If vlCalculadoSeguradoDeb > 0 Then

                ' The insured debit bucket is compared with vlGPSRetidoEmpresa, mirroring the
                ' insured credit check.
                If Math.Abs(vlGPSRetidoEmpresa - vlCalculadoSeguradoDeb) > vlMaximoRateio Then
                    supSMsgBox("O valor do Rateio que foi calculado é maior que o valor máximo que foi informado na instalação da integração!", 48)
                    vlDiferenca = 0
                Else
                    ' Example: retained 200.00 against bucket 200.04 gives -4, so four 0.01 steps
                    ' are subtracted.
                    vlDiferenca = TruncaDecimal(vlGPSRetidoEmpresa - vlCalculadoSeguradoDeb, 2) * 100
                End If

            Else

                vlDiferenca = 0

            End If

            If Math.Abs(vlDiferenca) > 0 Then

                iConta = 0

                While iConta < Math.Abs(vlDiferenca)

                    rsIncluir.MoveFirst()

                    While Not rsIncluir.EOF

                        ' The target is the first "D" row with inSegurado "S". As in the insured
                        ' credit scan, inPatronal is not checked.
                        If rsIncluir("tpNatureza").Value = "D" And rsIncluir("inSegurado").Value = "S" Then
                            ' Só Atualiza os registros de DÉBITO
                            Exit While
                        End If

                        rsIncluir.MoveNext()

                    End While

                    glbSQL = "SELECT * FROM ICMovimento"
                    glbSQL = glbSQL & " WHERE cdEvento = " & rsIncluir("cdEvento").Value

                    If CDbl(rateioFilial(iContFilial).campo1) > 0 Then
                        glbSQL = glbSQL & " AND nrNivelTotalizacao = " & rateioFilial(iContFilial).campo1
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsAlterar) Then
                        Exit Sub
                    End If

                    While Not rsAlterar.EOF

                        If rsAlterar("vlLotacao").Value > 0 Then

                            If iConta < Math.Abs(vlDiferenca) Then

                                glbSQL = "UPDATE ICMovimento SET"
                                ' The step is -0.01 when the difference is negative, so the
                                ' amounts of the chosen rows decrease.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2) + If(vlDiferenca > 0, 0.01, -0.01))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                                iConta = iConta + 1

                            Else

                                glbSQL = "UPDATE ICMovimento SET"
                                ' Same truncation rewrite for the remaining positive rows.
                                glbSQL = glbSQL & " vlLotacao = " & supConverteNumeroFormatoAmericano(TruncaDecimal(rsAlterar("vlLotacao").Value, 2))
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = " & PcdTipoIntegracao
                                glbSQL = glbSQL & " AND cdVerba = " & rsAlterar("cdverba").Value
                                glbSQL = glbSQL & " AND cdVerbaRetencao = '" & AspasSQL(rsAlterar("cdVerbaRetencao").Value, "'") & "'"
                                glbSQL = glbSQL & " AND nrNivelTotalizacao = """ & AspasSQL(rsAlterar("nrNivelTotalizacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdLotacao = """ & AspasSQL(rsAlterar("cdLotacao").Value, """") & """"
                                glbSQL = glbSQL & " AND cdTipoDespesa = """ & AspasSQL(rsAlterar("cdTipoDespesa").Value, """") & """"
                                glbSQL = glbSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(rsAlterar("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idLancamento = """ & AspasSQL(rsAlterar("idLancamento").Value, """") & """"
                                glbSQL = glbSQL & " AND tpNatureza = """ & AspasSQL(rsAlterar("tpNatureza").Value, """") & """"
                                glbSQL = glbSQL & " AND inRetificacao = """ & AspasSQL(rsAlterar("inRetificacao").Value, """") & """"
                                glbSQL = glbSQL & " AND dsConta = """ & AspasSQL(rsAlterar("dsConta").Value, """") & """"
                                glbSQL = glbSQL & " AND dsContaContabil =  """ & AspasSQL(rsAlterar("dsContaContabil").Value, """") & """"
                                glbSQL = glbSQL & " AND cdEvento = " & rsAlterar("cdEvento").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                    Exit Sub
                                End If

                            End If

                        End If

                        rsAlterar.MoveNext()

                    End While

                End While

            End If

            ' Closes the totals of this level. The next iteration opens them again with its own
            ' level filter.
            rsIncluir.Close()

        Next 'Filial

        ' Closes the progress window after the last level. The early exits above skip this call.
        Call InstanciaProgressoDestroi()

    End Sub

    ''' <summary>
    ''' Turns the value into text by concatenating it with an empty string, then doubles every
    ''' occurrence of the given quote character. This keeps the value inside the SQL literal
    ''' delimited by that character. For example, with aspa = "'", a'b becomes a''b.
    ''' </summary>
    Private Function AspasSQL(ByVal valor As Object, ByVal aspa As String) As String
        Dim texto As String = "" & valor
        ' Only the quote character passed in is doubled. The other quote character is left
        ' unchanged, so the caller must pass the same character that delimits the literal.
        Return texto.Replace(aspa, aspa & aspa)
    End Function

End Module
