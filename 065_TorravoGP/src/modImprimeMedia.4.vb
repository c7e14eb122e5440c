' Prints the per-verb average report and its totals, and writes monthly verb values into a work
' sheet. Imprimir_Cabec_Verba reads the incidence rules for the current snpHistoricoMedia row,
' prints the verb heading and column titles, and loads shared state (base type, indicator,
' accumulated base, months, averages) that Imprimir_Total_Das_Verbas later prints as totals and an
' average summary. Imprimir_Totais_Por_Nivel and Imprimir_Quebra_Organograma share
' locSaltarDePagina, locImprimeCabecalho and glbSaltouPagina: the level-total routine can set a
' page-skip request that the break routine then carries out before reprinting the employee
' heading. Inicializar_Array_De_Niveis fills or clears the per-level table whose reglidos count
' decides whether a level total is printed.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.OleDb
Imports System.Math
Imports SulLibrary.ModPrevidencia '02/02/2012
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VBLibrary

#End Region

Partial Public Module modImprimeMedia

#Region "Declaração de Variáveis"

    ' Alteração - 19/01/2012

#End Region

#Region "Declaração de Variáveis de Impressão"

    ''' <summary>
    ''' Reference date of the run; when it falls before glbDtRef, the incidence rules are read from
    ''' the history table for that year and month instead of the current table.
    ''' </summary>
    Private locDtReferencia As Object

    ' Alteração - 19/01/2012

#End Region

    Private Sub Imprimir_Cabec_Verba()

        ' The table name and the year/month filter both depend on the same date test, repeated
        ' below.
        glbSQL = "SELECT * FROM "

        ' Both dates are formatted as fixed-width eight-digit strings, so comparing them as text
        ' gives the same order as comparing the dates.
        If VB6Methods.Format6(locDtReferencia, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then

            glbSQL = glbSQL + "  TipoMediaIncidencia_Historico "

        Else

            glbSQL = glbSQL + "  TipoMediaIncidencia"

        End If


        ' The verb and average type are concatenated straight from the current snpHistoricoMedia
        ' row, so that recordset must already be positioned on the verb being printed.
        glbSQL = glbSQL &
        " WHERE cdVerba = " & snpHistoricoMedia("cdVerbaIncidencia").Value &
                    " AND   cdTipoMedia = " & snpHistoricoMedia("CdTipoMedia").Value

        ' History rows are kept per year and month, so the history table needs the reference year
        ' and month in the filter as well.
        If VB6Methods.Format6(locDtReferencia, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then

            glbSQL = glbSQL & "  and  TipoMediaIncidencia_Historico.nrAno = " & VB6Methods.Format6(locDtReferencia, "YYYY", 0, 0) &
                     "  AND TipoMediaIncidencia_Historico.nrMes = " & VB6Methods.Format6(locDtReferencia, "MM", 0, 0)

        End If


        ' The double negation reduces to "supCreateRecordset returned True"; when it fails,
        ' nothing is printed and no state is loaded, so the shared values keep what the previous
        ' verb left.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.snpComBike, glbPlataforma, snpTipoMediaIncidencia)) = False Then

            If Not snpTipoMediaIncidencia.EOF Then

                ' If the last built line was a previous verb's total, a blank line is printed to
                ' separate the two verbs; otherwise the line buffer is only cleared.
                If InStr(locLinha, "TOTAL....", CompareMethod.Binary) Then

                    locLinha = Space(132)

                    supImprimeLinha(locLinha, "")

                Else

                    locLinha = Space(132)

                End If
                

                ' The verb name is cut to 25 characters so that code, dash and name fit in the
                ' 33-character field that starts at column 1.
                supMontaLinha(locLinha, snpHistoricoMedia("cdVerbaIncidencia").Value & " - " &
                              Mid(Procuraverba(snpHistoricoMedia("cdVerbaIncidencia").Value, ""), 1, 25), 33, "E", 1)

                supMontaLinha(locLinha, "Refer.Média:", 12, "D", 38)

                ' These are kept for Imprimir_Total_Das_Verbas, which chooses the index lookup and
                ' the optional "% Corr." and "Salário Hora" fields by this base type and
                ' indicator.
                LocinRefBaseMedia = snpTipoMediaIncidencia("inRefBaseMedia").Value
                LocCdIndicador = snpTipoMediaIncidencia("cdIndicadorEconomico").Value

                LocinConsiderarDiasLancados.Value = snpTipoMediaIncidencia("inConsiderarDiasLancados").Value

                ' Base types 1 to 5 each print one label; any other value leaves this field blank.
                Select Case snpTipoMediaIncidencia("inRefBaseMedia").Value
                    Case 1
                        supMontaLinha(locLinha, "Vlr.Integral", 12, "E", 51)
                    Case 2
                        supMontaLinha(locLinha, "Vlr.Mensal  ", 12, "E", 51)
                    Case 3
                        supMontaLinha(locLinha, "Qtd.Integral", 12, "E", 51)
                    Case 4
                        supMontaLinha(locLinha, "Qtd.Mensal  ", 12, "E", 51)
                    Case 5
                        supMontaLinha(locLinha, "I.E.Méd Movto", 13, "E", 51)
                End Select

                supMontaLinha(locLinha, "Mês Início Média:", 17, "D", 65)

                'Alteração tratando os novos tipos de mês início período - 07/01/2010
                'agora o padrão é mês do cálculo.
                Select Case snpTipoMediaIncidencia("inMesInicioPeriodo").Value
                    ' Values 1 to 4 each print a label; any other value leaves the field blank.
                    Case 1
                        supMontaLinha(locLinha, "Mês Cálculo              ", 25, "E", 83)
                    Case 2
                        supMontaLinha(locLinha, "Mês Últ.Cálculo Fechado  ", 25, "E", 83)
                    Case 3
                        supMontaLinha(locLinha, "Mês Início do Afastamento", 25, "E", 83)
                    Case 4
                        supMontaLinha(locLinha, "Mês Fim Período Férias   ", 25, "E", 83)
                End Select

                ' Alteração 01/04/2013
                If snpTipoMediaIncidencia("inBaseIntegralMes").Value = "I" Then

                    ' Only "I" and "S" add a note at column 110; any other value prints nothing
                    ' there.
                    supMontaLinha(locLinha, "(Média=Vlr.Integr. Mês)", 23, "D", 110)

                ElseIf snpTipoMediaIncidencia("inBaseIntegralMes").Value = "S" Then

                    supMontaLinha(locLinha, "(Média=Incid. Vlr. Mês)", 23, "D", 110)

                End If

                supImprimeLinha(locLinha, "")

                ' These column titles line up with the columns used by Imprimir_Total_Das_Verbas:
                ' complement at 9, value at 19, adjusted value at 49, credit correction at 64 and
                ' 81, debit correction at 99 and 118.
                glbSQL = "Data    Compl.     Valor          % Ind.Econ.   Valor Reajus.  Retificação(C)    Valor Reajus.   Retificação(D)      Valor Reajus."

                supImprimeLinha(glbSQL, "")

                ' These values are copied into shared state here and printed later by
                ' Imprimir_Total_Das_Verbas, so this heading must run for a verb before its
                ' totals.
                locVerbaIncidAnt = CShort(snpHistoricoMedia("cdVerbaIncidencia").Value)
                LocVlAcumulado = snpHistoricoMedia("vlAcumulado").Value
                LocnrMeseMedia = snpHistoricoMedia("nrMesesMedia").Value
                locVlMedia = snpHistoricoMedia("vlMedia").Value

                ' When vlMediaDSR is null the variable is not reset and keeps the value from the
                ' previous verb.
                If Not IsNull(snpHistoricoMedia("vlMediaDSR").Value) Then
                    locVlMediaDSR = snpHistoricoMedia("vlMediaDSR").Value
                End If

                locVlMediaInformado = snpHistoricoMedia("VlMediaInformado").Value

                ' Reset first so a null cdVerbaBase yields zero rather than the previous verb's
                ' base.
                loccdVerbaBase = 0
                If Not IsNull(snpTipoMediaIncidencia("cdVerbaBase").Value) Then

                    loccdVerbaBase = snpTipoMediaIncidencia("cdVerbaBase").Value

                End If

            End If

            ' Closed only on the branch where the recordset was created.
            snpTipoMediaIncidencia.Close()

        End If

    End Sub

    ''' <summary>
    ''' Performs a pending page skip, then reprints the employee heading and organization names when
    ''' a new page or a new heading is needed; otherwise only a cargo change is printed.
    ''' </summary>
    Private Sub Imprimir_Quebra_Organograma(ByVal dadosSelecaoFuncionario As Seleciona)

        '*******************Impressão dos Totais por quebra do organograma - 12/04/2004

        If locSaltarDePagina Or (glbLinhasRestantes < 3 And glbSaltouPagina = 0) Then

            ' Character 12 is a form feed; it runs when Imprimir_Totais_Por_Nivel asked for a skip
            ' or fewer than three lines remain on a page that was not just started.
            supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")

            glbSaltouPagina = True

            locSaltarDePagina = False

            locImprimeCabecalho = True

        End If
        '***************************************************************************************

        'alteração aqui 20/01/2007 -nmFilial e nmLotacao
        If (glbSaltouPagina Or locImprimeCabecalho) Then

            glbSQL = VB6Methods.String6(132, "-")

            supImprimeLinha(glbSQL, "")

            ' Titles padded to sit above the name, matriculation/contract, admission date and
            ' monthly hours printed on the next line.
            glbSQL = "NOME" & VB6Methods.String6(29, "  ") & "MATR/CONTR         ADMISSÃO         HORAS MES         "

            supImprimeLinha(glbSQL, "")

            ' The name is padded to 32 characters, the matriculation uses a seven-character "@"
            ' mask, and monthly hours are hours per day times 30, so 8 hours a day prints as
            ' 240.00.
            glbSQL = SnpRelatorio("nmFuncionario").Value & _
            Space(32 - VB6Methods.Len6(SnpRelatorio("nmFuncionario").Value)) & _
            VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & _
            SnpRelatorio("Sqcontrato").Value & "          " & _
            VB6Methods.Format6(SnpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & "           " & _
            VB6Methods.Format6(SnpRelatorio("nrHorasDia").Value * 30, "##0.00", 0, 0) & "                 "

            supImprimeLinha(glbSQL, "")

            glbSQL = VB6Methods.String6(132, "-")

            supImprimeLinha(glbSQL, "")

            glbSQL = Space(132)

            supImprimeLinha(glbSQL, "")

            ' Both flags are cleared so that later calls on the same page skip the heading until
            ' another break or skip sets them again.
            locImprimeCabecalho = False

            glbSaltouPagina = False


            'ALTERAÇÃO SEGUNDO SOLICITAÇÃO GLOBALIZAÇÃO
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then

                ' With cargo breaks on, inSeqLotacaoCargo prints only the lotação names; otherwise
                ' the cargo name comes first, then the lotações.
                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then

                    ImprimeNomeLotacoes(locNivelCabecalho)

                Else

                    ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, _
                                                             SnpRelatorio("DsCargo").Value)

                    ImprimeNomeLotacoes(locNivelCabecalho)


                End If

            Else

                ImprimeNomeLotacoes(locNivelCabecalho)

            End If

        Else

            '*********************Se quebrou cargo - 15/04/2004

            If locQuebrouCargo Then

                ' No new heading is needed, so only a cargo change is shown, under the heading
                ' already on the page.
                ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, _
                                 SnpRelatorio("DsCargo").Value)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Prints the name and employee count of one organization level, only for levels up to
    ''' nrNivelTotalizacao, only when locPConsultaVerba is zero and only when that level has counted
    ''' records.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short, ByVal dadosSelecaoFuncionario As Seleciona)
        '*******************Impressão dos Totais por quebra do organograma - 12/04/2004

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locPConsultaVerba = 0 Then

                If locTabNiveis(Nivel).reglidos Then

                    ' Breaks at or above the configured page-skip level set locSaltarDePagina,
                    ' unless a page was just started; the form feed itself is issued later by
                    ' Imprimir_Quebra_Organograma.
                    If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not (CShort(glbSaltouPagina)) Then

                        locSaltarDePagina = True

                    End If

                    If locImprimeTotal Then

                        supImprimeLinha("", "")

                        locImprimeTotal = False

                    End If

                    ' Forces the employee heading to be reprinted before the next employee after
                    ' this total.
                    locImprimeCabecalho = True

                    supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")

                    ' The count is printed with a four-character "@" mask after 61 spaces.
                    supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade de Funcionarios: " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0), "")

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Prints the underline and TOTAL rows for the current verb, then the average summary built
    ''' from the values loaded by Imprimir_Cabec_Verba.
    ''' </summary>
    Private Sub Imprimir_Total_Das_Verbas(ByVal dadosSelecaoFuncionario As Seleciona)

        '*******************Impressão dos Totais por quebra do organograma - 12/04/2004

        '06/03/2015 - Total orgonograma não esta imprimindo VB
        If locQtReg > 1 And (locPercIE <> 0 Or _
                             valorMensal <> 0 Or _
                             locVlMesReaj <> 0 Or _
                             locValorC <> 0 Or _
                             locValorD = 0 Or _
                             CBool(locVerbaIncidAnt) Or _
                             CBool(locValorC) Or _
                             CBool(locValorD)) Then


            ' Reserves three lines, the underline row, the TOTAL row and the summary, before
            ' printing.
            Verificar_Linhas_Restantes(3, dadosSelecaoFuncionario)

            glbSQL = Space(132)

            If LocTotalCompl > 0 Then

                ' Each underline is printed only above a column whose total is positive, at the
                ' same column and width as the value on the TOTAL row.
                supMontaLinha(locLinha, "________", 8, "D", 9)

            End If

            If valorMensal > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 19)

            End If

            If locVlMesReaj > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 49)

            End If

            If locValorC > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 64)

            End If

            If locVlReajRetC > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 81)

            End If

            If locValorD > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 99)

            End If

            If locVlReajRetD > 0 Then

                supMontaLinha(locLinha, "____________", 12, "D", 118)

            End If

            supImprimeLinha(locLinha, "")

            locLinha = Space(132)

            ' Only positive totals are printed, so a zero column stays blank on both the underline
            ' and TOTAL rows.
            supMontaLinha(locLinha, "TOTAL", 9, "E", 1)

            If LocTotalCompl > 0 Then

                supMontaLinha(locLinha, funFormataValor(LocTotalCompl, 2), 8, "D", 9)

            End If

            If valorMensal > 0 Then

                supMontaLinha(locLinha, funFormataValor(valorMensal, 2), 12, "D", 19)

            End If

            If locVlMesReaj > 0 Then

                supMontaLinha(locLinha, funFormataValor(locVlMesReaj, 2), 12, "D", 49)

            End If

            If locValorC > 0 Then

                supMontaLinha(locLinha, funFormataValor(locValorC, 2), 12, "D", 64)

            End If

            If locVlReajRetC > 0 Then

                supMontaLinha(locLinha, funFormataValor(locVlReajRetC, 2), 12, "D", 81)

            End If

            If locValorD > 0 Then

                supMontaLinha(locLinha, funFormataValor(locValorD, 2), 12, "D", 99)

            End If

            If locVlReajRetD > 0 Then

                supMontaLinha(locLinha, funFormataValor(locVlReajRetD, 2), 12, "D", 118)

            End If

            supImprimeLinha(locLinha, "")

        End If

        '13/04/2004

        locLinha = Space(132)

        'Alteração - 19/01/2012

        If LocinRefBaseMedia = 5 Then

            ' Base type 5 uses the average quotation of the verb's economic indicator; any other
            ' base uses the branch's quotation. Both are looked up for the first day of locDtAte's
            ' month, written as "01/" followed by its month and year.
            locPercIE = BuscaCotacaoMedia(LocCdIndicador, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0))

        Else

            locPercIE = BuscaCotacao(SnpRelatorio("cdFilial").Value, "01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), 0)

        End If

        ' Correction modes "U" and "V" replace the looked-up index with locPercIEAtu.
        If locinCorrecao = "U" Or locinCorrecao = "V" Then

            locPercIE = locPercIEAtu

        End If

        '**********************Impressão dos totais referentes a media
        If locQtReg > 0 Then

            supMontaLinha(locLinha, "Base Média: " & _
                          VB6Methods.Format6(funFormataValor(LocVlAcumulado, 2), "#####,##0.00", 0, 0), 24, "E", 1)

            supMontaLinha(locLinha, "Meses Média: " & _
                          VB6Methods.Format6(funFormataValor(LocnrMeseMedia, 2), "0.00", 0, 0), 18, "E", 28)

            supMontaLinha(locLinha, "Vlr. Média: " _
                          & VB6Methods.Format6(funFormataValor(locVlMedia, 2), "#####,##0.00", 0, 0), 24, "E", 50)

            'valor da média DSR
            supMontaLinha(locLinha, "Vlr. Média DSR: " _
                          & VB6Methods.Format6(funFormataValor(locVlMediaDSR, 2), "#####,##0.00", 0, 0), 24, "E", 73)

            ' The correction percentage uses four decimals and appears only with correction mode
            ' "S" or base type 5.
            If locinCorrecao = "S" Or LocinRefBaseMedia = 5 Then

                supMontaLinha(locLinha, "% Corr. Média: " _
                              & VB6Methods.Format6(funFormataValor(locPercIE, 4), "###,##0.0000", 0, 0), 24, "E", 75)

            End If

            'Alteração 13/02/2012
            If LocinRefBaseMedia = 3 Or LocinRefBaseMedia = 4 Then

                ' Hourly salary is shown only for the quantity bases 3 and 4.
                supMontaLinha(locLinha, "Salário Hora: " _
                              & VB6Methods.Format6(funFormataValor(locValorSlrHora, 2), "###,##0.00", 0, 0), 24, "E", 100)

            End If

            supImprimeLinha(locLinha, "")

            ' The informed value gets a second line only when it is positive.
            If locVlMediaInformado > 0 Then

                supMontaLinha(locLinha, "Vlr. Informado: " & _
                             VB6Methods.Format6(funFormataValor(locVlMediaInformado, 2), "#####,##0.00", 0, 0), 24, "E", 46)
                supImprimeLinha(locLinha, "")

            End If

            ' A full-width dashed rule closes the verb's block.
            supImprimeLinha(VB6Methods.String6(132, "-"), "")

        End If

    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel clears the level's identity; otherwise the level is filled from the
    ''' current snpControleQuebra row. Either way, ValAtu and reglidos are zeroed, so
    ''' Imprimir_Totais_Por_Nivel skips the level until records are counted again.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        '*******************Tabela de totais por Níveis  - 12/04/2004


        If ZeraNivel Then

            locTabNiveis(Nivel).Nivel = 0

            locTabNiveis(Nivel).cdLotacao = ""

            locTabNiveis(Nivel).nome = ""

        Else

            locTabNiveis(Nivel).Nivel = Nivel

            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value

            ' The level name is the masked lotação code, a dash and the lotação name.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" _
             & snpControleQuebra("nmLotacao").Value

        End If

        locTabNiveis(Nivel).ValAtu = 0

        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Writes up to three work-sheet entries for the current snpHistoricoMedia row, one for each
    ''' monthly value greater than zero, in the order "B", "D", "C".
    ''' </summary>
    Private Sub InsertFichaWork()
        '*******************Inclusão na ficha de trabalho - 12/04/2004

        'alterar para o valor do mês

        If snpHistoricoMedia("vlVerbaMesCalculo").Value > 0 Then

            ' If a write fails, the routine stops, so a failure on "B" also skips "D" and "C".
            If Not InsertFichaWork_GravaValorFicha("B") Then

                Exit Sub

            End If

        End If


        If snpHistoricoMedia("vlVerbaMesCalculoD").Value > 0 Then


            If Not InsertFichaWork_GravaValorFicha("D") Then

                Exit Sub

            End If

        End If


        'Segunda linha do total de abono
        If snpHistoricoMedia("vlVerbaMesCalculoC").Value > 0 Then


            ' Last write, so its result is not checked.
            InsertFichaWork_GravaValorFicha("C")

        End If


    End Sub

End Module
