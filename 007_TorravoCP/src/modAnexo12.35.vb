' Builds values for annex 12 from budget expense recordsets held in module state.
' TotalizaNivelDespesa first zeroes the module-level accumulators. Then, only for a row whose
' eight concatenated level codes equal locNivel, it adds that row's allocation, commitment,
' settlement and payment amounts. For group 4/6 it subtracts the rows of snpDespesa46, and for
' institution 1 it gathers matching rows of snpDespesaReduz and a correction query into the
' parallel R totals. Callers must position parDespesa and snpDespesaReduz and set locNivel and
' locDespesaQuartoNivelZero beforehand, then read the results from the module variables. The two
' superavit/deficit routines turn the difference of two lines in a value list into one kept result
' line, and funQuebraNivel supplies indentation for screen output.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12
    '
    '   VARIAVEIS DO MODULO
    '

    '   VARIAVEIS LOCAIS PARA CALCULO DO VALOR DE COLUANA


    '   VARIAVEIS LOCAIS PARA CALCULO DO VALOR DE COLUANA

    '
    '   VARIAVEIS LOCAIS PARA CALCULO DO ANEXO: 12
    '
    '   VARIAVEIS PARA GERACAO DO ANEXO
    '
    ' Caracteristicas de geração do anexo
    '


    Private Sub TotalizaNivelDespesa(ByVal parInstituicao As Short, ByVal parDespesa As SULibrary.clsContainer)

        ' Holds a saved position: first the container's Index, later replaced by a cloned bookmark
        ' of snpDespesaReduz so that cursor can be returned after the look-ahead loop.
        Dim snpReduzida As Object

        '   RECUPERA DADOS PARA CALCULO DO PERCENTUAL
        '
        '   INICIALIZA OS VALORES PARA CALCULO DO PERCENTUAL
        '
        locVlOrcadoIni = 0        '   DOTACAO INICIAL
        locVlCredAdic = 0        '   CREDITO ADICIONAL
        locVlOrcadoAno = 0        '   DOTACAO ATUALIZADA
        locVlEmpenhadoBim = 0        '   DESPESA EMPENHADA NO BIMESTRE
        locVlEmpenhadoAno = 0        '   DESPESA EMPENHADA ATE O BIMESTRE
        locVlLiquidadoBim = 0        '   DESPESA LIQUIDADA NO BIMESTRE
        locVlLiquidadoAno = 0        '   DESPESA LIQUIDADA ATE O BIMESTRE

        ' The calculation and percentage holders are only cleared here; nothing below in this sub
        ' sets them.
        locVlCalculo = 0
        locPercen = 0
        '
        '   INICIALIZA O VALOR QUE DEVE SER SUBTRAIDO DAS DESPESAS E SUAS RAPID
        '
        locVlOrcadoIniR = 0       '   DOTACAO INICIAL
        locVlCredAdicR = 0       '   CREDITO ADICIONAL
        locVlOrcadoAnoR = 0       '   DOTACAO ATUALIZADA
        locVlEmpenhadoBimR = 0       '   DESPESA EMPENHADA NO BIMESTRE
        locVlEmpenhadoAnoR = 0       '   DESPESA EMPENHADA ATE O BIMESTRE
        locVlLiquidadoBimR = 0        '   DESPESA LIQUIDADA NO BIMESTRE
        locVlLiquidadoAnoR = 0        '   DESPESA LIQUIDADA ATE O BIMESTRE
        '
        '   MEMORIZA POLICIA ATUAL DO RECORDSET
        '
        snpReduzida = parDespesa.Index
        ' glbInd is reset on every call, so the group 4/6 deduction below runs at most once per
        ' call.
        glbInd = 0
        ' The match key is the eight level codes written one after another as digits and read as a
        ' number, e.g. levels 3,1,9,0,0,0,0,0 give 31900000. A level of 10 or more adds extra
        ' digits, so locNivel must be built the same way. A row that doesn't match leaves every
        ' total that was reset above at zero.
        If CDbl(parDespesa.FieldByName("Nivel1").AsInteger & parDespesa.FieldByName("Nivel2").AsInteger & parDespesa.FieldByName("Nivel3").AsInteger & parDespesa.FieldByName("Nivel4").AsInteger & parDespesa.FieldByName("Nivel5").AsInteger & parDespesa.FieldByName("Nivel6").AsInteger & parDespesa.FieldByName("Nivel7").AsInteger & parDespesa.FieldByName("Nivel8").AsInteger) = locNivel Then
            ' Null amounts count as zero, here and in every accumulation below.
            locVlOrcadoIni = locVlOrcadoIni + (If(IsNull(parDespesa.FieldByName("vlOrcadoInicial").AsCurrency), 0, parDespesa.FieldByName("vlOrcadoInicial").AsCurrency)) '   Dotação Inicial
            ' The initial allocation is reduced by the correction value returned for the row's
            ' first two levels, with 0 and False passed as fixed arguments.
            locVlOrcadoIni = locVlOrcadoIni - (funRetornaValorCorrecao(parDespesa.FieldByName("Nivel1").AsInteger, parDespesa.FieldByName("Nivel2").AsInteger, 0, False))   '   Correção

            locVlCredAdic = locVlCredAdic + (If(IsNull(parDespesa.FieldByName("vlCredAdic").AsCurrency), 0, parDespesa.FieldByName("vlCredAdic").AsCurrency)) '   Credito Adicional
            locVlOrcadoAno = locVlOrcadoAno + (If(IsNull(parDespesa.FieldByName("VlOrcadoAno").AsCurrency), 0, parDespesa.FieldByName("VlOrcadoAno").AsCurrency)) '   Dotação Atualizada
            locVlEmpenhadoBim = locVlEmpenhadoBim + (If(IsNull(parDespesa.FieldByName("vlEmpenhadoBim").AsCurrency), 0, parDespesa.FieldByName("vlEmpenhadoBim").AsCurrency)) '   Empenhada No Bimestre
            locVlEmpenhadoAno = locVlEmpenhadoAno + (If(IsNull(parDespesa.FieldByName("vlEmpenhadoAno").AsCurrency), 0, parDespesa.FieldByName("vlEmpenhadoAno").AsCurrency)) '   Empenhada Até o Bimestre
            locVlLiquidadoBim = locVlLiquidadoBim + (If(IsNull(parDespesa.FieldByName("vlLiquidadoBim").AsCurrency), 0, parDespesa.FieldByName("vlLiquidadoBim").AsCurrency)) '   Liquidada No Bimestre
            locVlLiquidadoAno = locVlLiquidadoAno + (If(IsNull(parDespesa.FieldByName("vlLiquidadoAno").AsCurrency), 0, parDespesa.FieldByName("vlLiquidadoAno").AsCurrency)) '   Liquidada Até o Bimestre
            locVlDespesaPagaBim = locVlDespesaPagaBim + (If(IsNull(parDespesa.FieldByName("vlDespesaPagaBim").AsCurrency), 0, parDespesa.FieldByName("vlDespesaPagaBim").AsCurrency)) '   Paga No Bimestre
            locVlDespesaPagaAno = locVlDespesaPagaAno + (If(IsNull(parDespesa.FieldByName("vlDespesaPagaAno").AsCurrency), 0, parDespesa.FieldByName("vlDespesaPagaAno").AsCurrency)) '   Paga Até o Bimestre

            '
            '   TRATAMENTO ESPECIAL
            '
            If parDespesa.FieldByName("Nivel1").AsInteger = 4 And parDespesa.FieldByName("Nivel2").AsInteger = 6 Then
                ' The deduction applies only to group 4/6 rows, and only when the year of the
                ' movement date is 2005 or later.
                If Year(VariaveisGlobais.glbDtMovimento) >= 2005 Then
                    ' glbInd was just set to 0, so this branch is taken on the first group 4/6
                    ' pass of a call and marks that pass as done.
                    If glbInd = 0 Then
                        glbInd = 1
                        ' Both conditions are evaluated because And does not short-circuit, so
                        ' snpDespesa46 must be open even when locDespesaQuartoNivelZero is False.
                        If snpDespesa46.RecordCount > 0 And locDespesaQuartoNivelZero Then
                            ' Rewinding makes every row of snpDespesa46 be subtracted from all
                            ' nine totals, whatever position an earlier call left; e.g. an
                            ' allocation of 1000 with rows of 200 and 50 leaves 750.
                            snpDespesa46.MoveFirst()
                            Do While Not snpDespesa46.EOF
                                '
                                '   DOTACAO INICIAL
                                '
                                locVlOrcadoIni = locVlOrcadoIni - (If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value))
                                '
                                '  CREDITO ADICIONAL
                                '
                                locVlCredAdic = locVlCredAdic - (If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value))
                                '
                                '  DOTACAO ATUALIZADA
                                '
                                locVlOrcadoAno = locVlOrcadoAno - (If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value))
                                '
                                '   DESPESA EMPENHADA NO BIMESTRE
                                '
                                locVlEmpenhadoBim = locVlEmpenhadoBim - (If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value))
                                '
                                '  DESPESA EMPENHADA ATE O BIMESTRE
                                '
                                locVlEmpenhadoAno = locVlEmpenhadoAno - (If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value))
                                '
                                '   DESPESA LIQUIDADA NO BIMESTRE
                                '
                                locVlLiquidadoBim = locVlLiquidadoBim - (If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value))
                                '
                                '   DESPESA LIQUIDADA ATE O BIMESTRE
                                '
                                locVlLiquidadoAno = locVlLiquidadoAno - (If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value))
                                '
                                '   DESPESA PAGA NO BIMESTRE
                                '
                                locVlDespesaPagaBim = locVlDespesaPagaBim - (If(IsNull(snpDespesa46("vlDespesaPagaBim").Value), 0, snpDespesa46("vlDespesaPagaBim").Value))
                                '
                                '   DESPESA PAGA ATE O BIMESTRE
                                '
                                locVlDespesaPagaAno = locVlDespesaPagaAno - (If(IsNull(snpDespesa46("vlDespesaPagaAno").Value), 0, snpDespesa46("vlDespesaPagaAno").Value))

                                ' Advancing on each pass is what lets the loop reach EOF and end.
                                snpDespesa46.MoveNext()

                            Loop
                        End If
                    End If
                End If
            End If
            ' Only institution 1 gathers the R totals from snpDespesaReduz, which must already sit
            ' on the first row of the wanted first-level group.
            If parInstituicao = 1 Then
                '
                '   PARA O SENADO E CAMARA OS VALORES LIQUIDADOS E PAGOS DO ANO ANTERIOR, REFERENTE AO
                '   RESTOS A PAGAR, JA ESTAO CONTIDOS NAS REDUZIDAS, VALORES 373 E 374 DO RESUMO DO MOVIMENTO
                '
                '
                '   AVANCO NO ARQUIVO REDUZIDA PARA PEGAR O RESUMO DO MOVIMENTO
                '
                If Not snpDespesaReduz.EOF Then

                    ' Saving a copy of the bookmark lets the cursor be put back after the loop, so
                    ' the next call starts from the same reduced row.
                    snpReduzida = VBLibrary.VB6Support.CloneArray6(snpDespesaReduz.Bookmark, False)

                    ' Reads consecutive rows while their Nivel1 equals the expense row's Nivel1,
                    ' and stops at the first different group or at end of file; second-level codes
                    ' are not compared.
                    Do While Not (parDespesa.FieldByName("Nivel1").AsInteger <> snpDespesaReduz("Nivel1").Value)
                        '
                        '   SOMA EMPENHADO E LIQUIDADO DO RESTO A PAGAR
                        '
                        '   DOTACAO INICIAL
                        '
                        locVlOrcadoIniR = locVlOrcadoIniR + (If(IsNull(snpDespesaReduz("vlOrcadoInicial").Value), 0, snpDespesaReduz("vlOrcadoInicial").Value))
                        '
                        '   CREDITO ADICIONAL
                        '
                        locVlCredAdicR = locVlCredAdicR + (If(IsNull(snpDespesaReduz("vlCredAdic").Value), 0, snpDespesaReduz("vlCredAdic").Value))
                        '
                        '   DOTACAO ATUALIZADA
                        '
                        locVlOrcadoAnoR = locVlOrcadoAnoR + (If(IsNull(snpDespesaReduz("VlOrcadoAno").Value), 0, snpDespesaReduz("VlOrcadoAno").Value))
                        '
                        '   DESPESA EMPENHADA NO BIMESTRE
                        '
                        locVlEmpenhadoBimR = locVlEmpenhadoBimR + (If(IsNull(snpDespesaReduz("vlEmpenhadoBim").Value), 0, snpDespesaReduz("vlEmpenhadoBim").Value))
                        '
                        '   DESPESA EMPENHADA ATE O BIMESTRE
                        '
                        locVlEmpenhadoAnoR = locVlEmpenhadoAnoR + (If(IsNull(snpDespesaReduz("vlEmpenhadoAno").Value), 0, snpDespesaReduz("vlEmpenhadoAno").Value))
                        '
                        '   DESPESA LIQUIDADA NO BIMESTRE
                        '
                        locVlLiquidadoBimR = locVlLiquidadoBimR + (If(IsNull(snpDespesaReduz("vlLiquidadoBim").Value), 0, snpDespesaReduz("vlLiquidadoBim").Value))
                        '
                        '   DESPESA LIQUIDADA ATE O BIMESTRE
                        '
                        locVlLiquidadoAnoR = locVlLiquidadoAnoR + (If(IsNull(snpDespesaReduz("vlLiquidadoAno").Value), 0, snpDespesaReduz("vlLiquidadoAno").Value))
                        '
                        '   DESPESA PAGA NO BIMESTRE
                        '
                        locVlDespesaPagaBimR = locVlDespesaPagaBimR + (If(IsNull(snpDespesaReduz("vlDespesaPagaBim").Value), 0, snpDespesaReduz("vlDespesaPagaBim").Value))
                        '
                        '   DESPESA PAGA ATE O BIMESTRE
                        '
                        locVlDespesaPagaAnoR = locVlDespesaPagaAnoR + (If(IsNull(snpDespesaReduz("vlDespesaPagaAno").Value), 0, snpDespesaReduz("vlDespesaPagaAno").Value))
                        '
                        '   AVANCO NO ARQUIVO REDUZIDA PARA PEGAR O RESUMO DO MOVIMENTO
                        '
                        snpDespesaReduz.MoveNext()

                        ' Leaving at EOF keeps the loop test from reading fields past the last
                        ' row.
                        If snpDespesaReduz.EOF Then Exit Do

                    Loop

                    ' Restoring the bookmark puts the cursor back on the group's first row, which
                    ' supplies the Nivel1 and Nivel2 used by the correction query below.
                    snpDespesaReduz.Bookmark = VBLibrary.VB6Support.CloneArray6(snpReduzida)
                    '
                    '   VERIFICA SE E DESPESA DO SENADO
                    '
                    If parDespesa.FieldByName("Nivel1").AsInteger = snpDespesaReduz("Nivel1").Value Then
                        '
                        '   PREPARA BASE DE DADOS PARA RECUPERAR VALOR DECORRENTE DE CORRECOES - LICITACAO
                        '
                        glbSQL = "SELECT SUM(IIF(cdHistoricoSistema < 553,vlMovimento,vlMovimento *-1)) AS vlCorrecao "
                        ' The query sums movements with history codes 551 or 552 and subtracts
                        ' those with 553; e.g. 551 for 100 and 553 for 30 give a correction of 70.
                        glbSQL = glbSQL & "FROM Despesa, Movimento "
                        glbSQL = glbSQL & "WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Despesa.cdDespesa = Movimento.cdDespesa "
                        ' Level values are placed straight into the SQL text, so they must be
                        ' numeric; the third level is fixed at 10.
                        glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & snpDespesaReduz("Nivel1").Value
                        glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & snpDespesaReduz("Nivel2").Value
                        glbSQL = glbSQL & " AND cdCategoriaNivel3 = 10"
                        glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553) "
                        ' Only the month of glfDataFinal filters the movements, so every movement
                        ' from January through that month is included, with no year condition in
                        ' this text.
                        glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(Month(CDate(glfDataFinal))) & " "
                        ' The code 9999 selects all units; any other value limits movements to the
                        ' units in inGrupo, which must already hold a parenthesised list.
                        If glfCdUG <> "9999" Then
                            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & inGrupo
                        End If
                        '
                        '   CRIA SNAPSHOT PARA RECUPERAR AS CORRECOES DO RESTO A PAGAR DO ANO PASSADO
                        '
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                        '
                        '   AVANCO NO RECORDSET PARA RECUPERAR DADOS
                        '
                        Do While Not glbSnapShot.EOF

                            ' The query result is read from glbSnapShot. If it can't be created,
                            ' the sub returns early with the totals gathered so far. Each
                            ' correction row moves its amount out of the initial allocation R
                            ' total and into the additional credit R total, e.g. 70 lowers the
                            ' first by 70 and raises the second by 70.
                            locVlOrcadoIniR = locVlOrcadoIniR - (If(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value))

                            locVlCredAdicR = locVlCredAdicR + (If(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value))

                            glbSnapShot.MoveNext()

                        Loop
                        ' Closing glbSnapShot ends this use of the shared recordset before another
                        ' query reuses it.
                        glbSnapShot.Close()
                    End If

                End If
            End If
        End If


    End Sub
    Private Sub subApuraValorSuperavitDeficit(ByVal parListaValores As SULibrary.clsContainer, ByVal parColuna As Short)

        Dim locValor As Decimal

        locValor = 0

        If parListaValores.LocateWhere("nrLinha = 72 AND nrColuna = " & parColuna, True) Then
            locValor = parListaValores.FieldByName("vlValor").AsCurrency
        End If
        If parListaValores.LocateWhere("nrLinha = 96 AND nrColuna = " & parColuna, True) Then
            locValor = locValor - parListaValores.FieldByName("vlValor").AsCurrency
        End If

        If locValor > 0 Then
            parListaValores.LocateWhere("nrLinha = 73 AND nrColuna = " & parColuna, True)
            parListaValores.Delete()
            parListaValores.LocateWhere("nrLinha = 97 AND nrColuna = " & parColuna, True)
        Else
            parListaValores.LocateWhere("nrLinha = 97 AND nrColuna = " & parColuna, True)
            parListaValores.Delete()
            parListaValores.LocateWhere("nrLinha = 73 AND nrColuna = " & parColuna, True)
        End If
        ' Abs6 stores only the size of the difference; which line was kept, not the sign, tells
        ' which case applied.
        parListaValores.FieldByName("vlValor").AsCurrency = VBLibrary.VB6Methods.Abs6(locValor)

    End Sub
    Private Sub subApuraValorSuperavitDeficit_2018(ByVal parListaValores As SULibrary.clsContainer, ByVal parColuna As Short)

        Dim locValor As Decimal

        locValor = 0

        If parListaValores.LocateWhere("nrLinha = 61 AND nrColuna = " & parColuna, True) Then
            locValor = parListaValores.FieldByName("vlValor").AsCurrency
        End If
        If parListaValores.LocateWhere("nrLinha = 85 AND nrColuna = " & parColuna, True) Then
            locValor = locValor - parListaValores.FieldByName("vlValor").AsCurrency
        End If

        If locValor > 0 Then
            parListaValores.LocateWhere("nrLinha = 62 AND nrColuna = " & parColuna, True)
            parListaValores.Delete()
            parListaValores.LocateWhere("nrLinha = 86 AND nrColuna = " & parColuna, True)
        Else
            parListaValores.LocateWhere("nrLinha = 86 AND nrColuna = " & parColuna, True)
            parListaValores.Delete()
            parListaValores.LocateWhere("nrLinha = 62 AND nrColuna = " & parColuna, True)
        End If
        parListaValores.FieldByName("vlValor").AsCurrency = VBLibrary.VB6Methods.Abs6(locValor)

    End Sub

    ''' <summary>
    ''' Returns a blank margin that grows with the level, from none at 0 to the widest at 10, but
    ''' only for screen generation. Other generation types, and levels outside 0 to 10, get an empty
    ''' string.
    ''' </summary>
    Private Function funQuebraNivel(ByRef parNivel As Short) As String

        Dim locMargem As String = ""

        ' In screen mode the caller's level is reset to 0 through ByRef after its margin is
        ' chosen; in other modes it is left unchanged.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            Select Case parNivel
                Case 0
                    locMargem = ""
                Case 1
                    locMargem = "              "
                Case 2
                    locMargem = "                          "
                Case 3
                    locMargem = "                                      "
                Case 4
                    locMargem = "                                                  "
                Case 5
                    locMargem = "                                                              "
                Case 6
                    locMargem = "                                                                         "
                Case 7
                    locMargem = "                                                                                  "
                Case 8
                    locMargem = "                                                                                           "
                Case 9
                    locMargem = "                                                                                                    "
                Case 10
                    locMargem = "                                                                                                            "

            End Select
            ' zerar o nivel
            parNivel = 0

        End If

        Return locMargem

    End Function

End Module
