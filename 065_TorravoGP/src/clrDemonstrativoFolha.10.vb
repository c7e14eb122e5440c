' Prints, and sets up, the per-fund pension (previdência) totals of the payroll statement report.
' subInicializaTotaisFP builds two parallel arrays from GrpmVerbas, with one slot per fund, and
' records which verba codes feed each total. subInicializaVariaveisAcumulacaoFundo zeroes the
' accumulated values of the per-period array. subImprimeTotaisFundoPrevidencia then walks the
' funds and prints, for folha, férias and 13º, the base, company and insured values, followed by
' the supplementary contribution lines. The helpers take no fund parameter; they read the shared
' glfIndFundo and build text in the shared locLinha and locTamanhoCampo, so they only make sense
' while the print loop points glfIndFundo at a fund.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador
#Region "Variáveis Globais"

#End Region

    ''' <summary>
    ''' Prints one block per fund, from glfTotaisFundo when parIdTotalGeral is False or from
    ''' glfTotaisFundoGeral when True. Each block is a name line, two printed lines per verba type,
    ''' up to four supplementary lines and a 132-dash separator. An exception stops the remaining
    ''' funds and is reported through supSMsgBox.
    ''' </summary>
    Private Sub subImprimeTotaisFundoPrevidencia(parIdTotalGeral As Boolean)
        Dim locDsLinha As String = ""
        Dim LocVlImprime As Double

        Try
            ' After subInicializaTotaisFP finds no funds, UBound6 is 0 and the body never runs;
            ' slot 0 is never printed.
            For glfIndFundo = 1 To UBound6(glfTotaisFundo, 1)
                ' Checked once per fund, before its block, so a fund never starts with fewer than
                ' 8 lines left on the page.
                If glbLinhasRestantes < 8 Then
                    Call supNovaPagina()
                End If

                ' Both arrays receive the same cdFundo and nmFundo in subInicializaTotaisFP, so
                ' either branch's mix of the two arrays yields the same text.
                If parIdTotalGeral Then
                    ' RTrim strips the 34 padding spaces again, so Left only cuts code-name texts
                    ' longer than 34 characters.
                    locDsLinha = Left(RTrim(glfTotaisFundoGeral(glfIndFundo).cdFundo & "-" & glfTotaisFundo(glfIndFundo).nmFundo & Space(34)), 34)
                Else
                    locDsLinha = Left(RTrim(glfTotaisFundo(glfIndFundo).cdFundo & "-" & glfTotaisFundoGeral(glfIndFundo).nmFundo & Space(34)), 34)
                End If


                ' Fills the rest of the 34 columns with dots; e.g. "3-PREVI" (7 characters) gets
                ' 27 dots.
                locDsLinha = locDsLinha & String6(34 - Len6(locDsLinha), ".")
                supMontaLinha(locLinha, locDsLinha, 34, "E", 1)

                ' Types 1, 2 and 3 are labelled folha, férias and 13º below. Within each type,
                ' TipoTotal(1), (2) and (3) are printed as base, company value and insured values.
                For glfIndTipoVerba = 1 To 3
                    If parIdTotalGeral Then
                        LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(1).Valor
                    Else
                        LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(1).Valor
                    End If

                    ' Width of the value's text for right alignment: its formatted length, or a
                    ' fixed 4 when the value's text is "0".
                    locTamanhoCampo = If(Trim(LocVlImprime) <> "0", Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)), 4)

                    Select Case glfIndTipoVerba
                        Case 1 : locDsLinha = "BASE FUNDO PREV (Folha): "
                        Case 2 : locDsLinha = "BASE FUNDO PREV (Férias): "
                        Case 3 : locDsLinha = "BASE FUNDO PREV (13º Slr): "
                    End Select

                    ' Space(13 - width) right-aligns the number in a 13-character field; a value
                    ' whose formatted text is 8 characters long gets 5 leading spaces.
                    locDsLinha = locDsLinha & Space(13 - locTamanhoCampo) & Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)
                    ' The last argument is 75 minus the text length, so labels of different
                    ' lengths still end at the same point.
                    supMontaLinha(locLinha, locDsLinha, Len6(locDsLinha), "D", 75 - Len6(locDsLinha))

                    If parIdTotalGeral Then
                        LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(2).Valor
                    Else
                        LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(2).Valor
                    End If

                    locTamanhoCampo = If(Trim(LocVlImprime) <> "0", Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)), 4)
                    ' Added to the same locLinha as the base text, so base and company value come
                    ' out on one printed line.
                    supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)

                    ImprimeLinhaDetalhe(locLinha, "")

                    If parIdTotalGeral Then
                        LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(3).Valor
                    Else
                        LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(3).Valor
                    End If

                    locTamanhoCampo = If(Trim(LocVlImprime) <> "0", Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)), 4)
                    ' The insured value is built on its own line, printed after the base/company
                    ' line.
                    supMontaLinha(locLinha, "VALORES SEGURADOS: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0), 45, "D", 30)

                    ImprimeLinhaDetalhe(locLinha, "")
                Next

                ' Looked up once per fund; it reads glfIndFundo, so it has to run inside this
                ' loop.
                Dim descricao As String() = RecuperarDescricaoSuplementar()
                ' Output order: slot 5 for folha plus férias, slot 5 for 13º, then slot 6 for
                ' both, using the second description. Each call prints nothing when its slot has
                ' no verba codes. Type 2 is not passed, because type 1 already adds the férias
                ' base.
                ImprimirValoresSuplementares(parIdTotalGeral, 1, 5, descricao(0))
                ImprimirValoresSuplementares(parIdTotalGeral, 3, 5, descricao(0))
                ImprimirValoresSuplementares(parIdTotalGeral, 1, 6, descricao(1))
                ImprimirValoresSuplementares(parIdTotalGeral, 3, 6, descricao(1))

                locLinha = String6(132, "-")
                ImprimeLinhaDetalhe(locLinha, "")
            Next
        Catch
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one supplementary line for the current fund. The line holds the label, the combined
    ''' base from CalcularValorParaImpressao and, as company value,
    ''' TipoTotal(tipoProvidenciaSuplementar) of the selected array.
    ''' </summary>
    Private Sub ImprimirValoresSuplementares(parIdTotalGeral As Boolean, tipoVerbaSuplementar As Short, tipoProvidenciaSuplementar As Short, descricao As String)
        ' Reads the general array even for period totals; subInicializaTotaisFP writes identical
        ' cdVerba lists into both arrays, so the outcome is the same. A slot stays blank when no
        ' GrpmVerbas row was mapped to it.
        If Trim(glfTotaisFundoGeral(glfIndFundo).TipoVerba(tipoVerbaSuplementar).
            TipoTotal(tipoProvidenciaSuplementar).cdVerba) = "" Then Exit Sub

        Dim descrLinha = recuperarNomeSuplementar(tipoVerbaSuplementar, descricao)
        Dim LocVlImprime As Double = CalcularValorParaImpressao(parIdTotalGeral,
                                                                        tipoVerbaSuplementar)
        ' Same width rule as the main block: formatted length, or 4 when the value's text is "0".
        locTamanhoCampo = If(Trim(LocVlImprime) <> "0",
                              Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                               "#,###,###,##0.00", 0, 0)), 4)
        descrLinha = descrLinha & Space(13 - locTamanhoCampo) &
            Format6(funFormataValor(CDbl(LocVlImprime), 2),
                      "#,###,###,##0.00", 0, 0)

        supMontaLinha(locLinha, descrLinha, Len6(descrLinha),
                      "D", 75 - Len6(descrLinha))

        ' Slot 5 or 6 of the chosen verba type holds the supplementary company value.
        If parIdTotalGeral Then
            LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(
                tipoVerbaSuplementar).TipoTotal(tipoProvidenciaSuplementar).Valor
        Else
            LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(
                tipoVerbaSuplementar).TipoTotal(tipoProvidenciaSuplementar).Valor
        End If

        locTamanhoCampo = If(Trim(LocVlImprime) <> "0",
                              Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                               "#,###,###,##0.00", 0, 0)), 4)

        If tipoVerbaSuplementar = 1 Then
            descrLinha = descrLinha & Space(13 - locTamanhoCampo) &
                Format6(funFormataValor(CDbl(LocVlImprime), 2),
                          "#,###,###,##0.00", 0, 0)
        End If

        ' Base and company value share locLinha and are printed together by the next call.
        supMontaLinha(locLinha,
                      "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) &
                      Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                "#,###,###,##0.00", 0, 0), 30,
                      "D", 80)

        ImprimeLinhaDetalhe(locLinha, "")
    End Sub

    ''' <summary>
    ''' Type 1 is labelled folha plus férias because its base includes the férias base; any other
    ''' type is labelled 13º. E.g. "ALÍQUOTA SUPLEMENTAR" becomes "ALÍQUOTA SUPLEMENTAR (Folha +
    ''' Férias): ".
    ''' </summary>
    Private Function recuperarNomeSuplementar(
        tipoVerbaSuplementar As Short, descricao As String) As String
        Dim descr As String
        If tipoVerbaSuplementar = 1 Then
            descr = descricao & " (Folha + Férias): "
        Else
            descr = descricao & " (13º Slr): "
        End If
        Return descr
    End Function

    ''' <summary>
    ''' Reads the two supplementary descriptions of the current fund (glfIndFundo) from
    ''' TipoFundoPrevidencia. Index 0 defaults to 'ALÍQUOTA SUPLEMENTAR' through coalesce before
    ''' upper. Only the first row is read; with no row both entries stay Nothing.
    ''' </summary>
    Private Function RecuperarDescricaoSuplementar() As String()
        ' Dim retorno(2) gives three elements, indexes 0 to 2; only 0 and 1 are filled.
        Dim retorno(2) As String
        Dim SQL As String
        Dim Resultado As DAORecordset
        SQL = " Select distinct upper(coalesce (DS_CONTRIBUICAO_SUPLEMENTAR,'Alíquota Suplementar')) DS_CONTRIBUICAO_SUPLEMENTAR , upper(DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2) as DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2  "
        ' The fund code is numeric and concatenated directly into the WHERE clause.
        SQL = SQL & " From TipoFundoPrevidencia where cdFundoPrevidencia = " & CStr(glfTotaisFundo(glfIndFundo).cdFundo)

        Try
            Call funCreateRecordsetEx(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsLeitura, glbPlataforma, Resultado)

            If Not Resultado.EOF Then
                retorno(0) = Resultado("DS_CONTRIBUICAO_SUPLEMENTAR").Value
                retorno(1) = Resultado("DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2").Value
            End If

        Catch
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Finally
            ' In Finally so the recordset is closed on both the normal and the error path.
            Resultado.Close()
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Base for a supplementary line. Type 1 returns the folha base plus the férias base, e.g. 1000
    ''' + 200 = 1200; any other type returns its own TipoTotal(1).
    ''' </summary>
    Private Function CalcularValorParaImpressao(parIdTotalGeral As Boolean,
                                                tipoVerbaSuplementar As Short) As Double
        Dim LocVlImprime As Double
        If parIdTotalGeral Then
            If tipoVerbaSuplementar = 1 Then
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(
                                tipoVerbaSuplementar).TipoTotal(1).Valor +
                                glfTotaisFundoGeral(glfIndFundo).TipoVerba(2).
                                TipoTotal(1).Valor
            Else
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(
                    tipoVerbaSuplementar).TipoTotal(1).Valor
            End If
        Else
            If tipoVerbaSuplementar = 1 Then
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(
                                            tipoVerbaSuplementar).TipoTotal(1).Valor +
                                            glfTotaisFundo(glfIndFundo).TipoVerba(2).
                                            TipoTotal(1).Valor
            Else
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(
                    tipoVerbaSuplementar).TipoTotal(1).Valor
            End If
        End If
        Return LocVlImprime
    End Function

    ''' <summary>
    ''' Prints the 13º supplementary base and the slot-5 company value of the current fund, only
    ''' when TipoVerba(3) slot 5 has verba codes. The passed LocVlImprime is overwritten before it
    ''' is read.
    ''' </summary>
    Private Sub ValorSuplementarDecimoTerceiro(
        parIdTotalGeral As Boolean,
        LocVlImprime As Double,
        tipoVerbaSuplementar As Short)
        If Trim(glfTotaisFundoGeral(glfIndFundo).TipoVerba(3).
            TipoTotal(5).cdVerba) <> "" Then
            Dim descr As String = "BASE FUNDO SUPLEMENTAR (13º Slr): "

            If parIdTotalGeral Then
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(
                        3).TipoTotal(1).Valor
            Else
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(
                        3).TipoTotal(1).Valor
            End If

            locTamanhoCampo = If(Trim(LocVlImprime) <> "0",
                  Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                   "#,###,###,##0.00", 0, 0)), 4)
            descr = descr & Space(
                13 - locTamanhoCampo) & Format6(funFormataValor(
                CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)

            supMontaLinha(locLinha, descr, Len6(descr), "D", 75 - Len6(descr))

            If parIdTotalGeral Then
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(
                        3).TipoTotal(5).Valor
            Else
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(
                    3).TipoTotal(5).Valor
            End If

            locTamanhoCampo = If(Trim(LocVlImprime) <> "0",
                              Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                               "#,###,###,##0.00", 0, 0)), 4)

            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) &
                          Format6(funFormataValor(CDbl(LocVlImprime), 2),
                                    "#,###,###,##0.00", 0, 0), 30, "D", 80)
            ImprimeLinhaDetalhe(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Same layout for folha plus férias. The base is the TipoVerba(1) base plus the TipoVerba(2)
    ''' base, and the company value is TipoVerba(1) slot 5; nothing prints when that slot has no
    ''' codes.
    ''' </summary>
    Private Sub ValorSuplementarFolhaFerias(
        parIdTotalGeral As Boolean, LocVlImprime As Double, tipoVerbaSuplementar As Short)
        If Trim(glfTotaisFundoGeral(glfIndFundo).TipoVerba(1).
            TipoTotal(5).cdVerba) <> "" Then
            Dim descr As String = "BASE FUNDO SUPLEMENTAR (Folha + Férias): "

            If parIdTotalGeral Then
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(1).TipoTotal(1).Valor +
                            glfTotaisFundoGeral(glfIndFundo).TipoVerba(2).TipoTotal(1).Valor
            Else
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(1).TipoTotal(1).Valor +
                            glfTotaisFundo(glfIndFundo).TipoVerba(2).TipoTotal(1).Valor
            End If

            locTamanhoCampo = If(Trim(LocVlImprime) <> "0",
              Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2),
                               "#,###,###,##0.00", 0, 0)), 4)
            descr = descr & Space(13 - locTamanhoCampo) &
            Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)

            supMontaLinha(locLinha, descr, Len6(descr), "D", 75 - Len6(descr))

            If parIdTotalGeral Then
                LocVlImprime = glfTotaisFundoGeral(glfIndFundo).TipoVerba(1).TipoTotal(5).Valor
            Else
                LocVlImprime = glfTotaisFundo(glfIndFundo).TipoVerba(1).TipoTotal(5).Valor
            End If

            locTamanhoCampo = If(Trim(LocVlImprime) <> "0", Len6(Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)), 4)
            descr = descr & Space(13 - locTamanhoCampo) & Format6(
                funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0)
            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - locTamanhoCampo) & Format6(funFormataValor(CDbl(LocVlImprime), 2), "#,###,###,##0.00", 0, 0), 30, "D", 80)

            ImprimeLinhaDetalhe(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both fund arrays from GrpmVerbas: one slot per fund with code, name, and the verba
    ''' codes behind each total. It sets no values; those are accumulated elsewhere.
    ''' </summary>
    Private Sub subInicializaTotaisFP()
        Dim Resultado As DAORecordset
        Dim locCdFundo As Short
        Dim NovoIndFundo As Short

        Try
            ' Bounds 0..0 leave UBound6 at 0, so index 1 becomes the first real fund.
            Call Redim6(glfTotaisFundo, 0, 0)
            Call Redim6(glfTotaisFundoGeral, 0, 0)

            ' Starting at 0 makes the first row with a nonzero fund code open slot 1.
            locCdFundo = 0

            ' Ordering by cdFundo keeps each fund's rows together, so a change of code means a new
            ' fund. cdTipo 1, 2, 3 and 5 are the TipoTotal slots printed as base, company, insured
            ' and supplementary.
            If supCreateRecordset("SELECT " & _
                                        "GrpmVerbas.CdFundo as cdFundo, " & _
                                        "GrpmVerbas.CdTipoVerba, GrpmVerbas.cdTipo, " & _
                                        "TipoFundoPrevidencia.dsFundoPrevidencia, " & _
                                        "GrpmVerbas.cdVerba as cdVerba, " & _
                                        "GrpmVerbas.cdTipoProvidenciaSuplementar " & _
                                "From GrpmVerbas " & _
                                "INNER JOIN TipoFundoPrevidencia on TipoFundoPrevidencia.cdFundoPrevidencia = GrpmVerbas.CdFundo " & _
                                "WHERE GrpmVerbas.cdTipo IN (1, 2, 3, 5) " & _
                                "ORDER BY cdFundo, CdTipoVerba, cdtipo ", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tsLeitura, glbPlataforma, Resultado) Then
                Do While Not Resultado.EOF
                    If locCdFundo <> Resultado("cdFundo").Value Then
                        NovoIndFundo = UBound6(glfTotaisFundo, 1) + 1

                        ' Both arrays grow together, so one index always refers to the same fund
                        ' in each.
                        RedimPreserve6(glfTotaisFundo, 0, NovoIndFundo)
                        RedimPreserve6(glfTotaisFundoGeral, 0, NovoIndFundo)

                        glfTotaisFundo(NovoIndFundo).cdFundo = Resultado("cdFundo").Value
                        glfTotaisFundoGeral(NovoIndFundo).cdFundo = Resultado("cdFundo").Value
                        glfTotaisFundoGeral(NovoIndFundo).nmFundo = Resultado("dsFundoPrevidencia").Value
                        glfTotaisFundo(NovoIndFundo).nmFundo = Resultado("dsFundoPrevidencia").Value

                        locCdFundo = Resultado("cdFundo").Value
                    End If

                    ' Stored only in glfTotaisFundo and overwritten on every row, so it steers
                    ' only the row being read.
                    glfTotaisFundo(NovoIndFundo).cdTipoProvidenciaSuplementar = Resultado("cdTipoProvidenciaSuplementar").Value
                    ' Rows flagged 2 go to slot 6, the second supplementary contribution, instead
                    ' of the slot named by cdTipo.
                    If glfTotaisFundo(NovoIndFundo).cdTipoProvidenciaSuplementar = 2 Then
                        ' Codes build up as a comma-led list of four-digit codes, e.g. verbas 12
                        ' and 345 give ",0012,0345". The printers only test whether this is blank.
                        glfTotaisFundo(NovoIndFundo).TipoVerba(Resultado("cdTipoVerba").Value).TipoTotal(6).cdVerba &= "," & Format6(Resultado("cdVerba").Value, "0000", 0, 0)
                        glfTotaisFundoGeral(NovoIndFundo).TipoVerba(Resultado("cdTipoVerba").Value).TipoTotal(6).cdVerba &= "," & Format6(Resultado("cdVerba").Value, "0000", 0, 0)
                    Else
                        glfTotaisFundo(NovoIndFundo).TipoVerba(Resultado("cdTipoVerba").Value).TipoTotal(Resultado("cdTipo").Value).cdVerba &= "," & Format6(Resultado("cdVerba").Value, "0000", 0, 0)
                        glfTotaisFundoGeral(NovoIndFundo).TipoVerba(Resultado("cdTipoVerba").Value).TipoTotal(Resultado("cdTipo").Value).cdVerba &= "," & Format6(Resultado("cdVerba").Value, "0000", 0, 0)
                    End If


                    Resultado.MoveNext()
                Loop

                Resultado.Close()
            End If
        Catch
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the values in slots 1, 2, 3 and 5 of every fund and verba type of glfTotaisFundo;
    ''' glfTotaisFundoGeral and slot 6 are left as they are. It loops with the shared glfIndFundo
    ''' and glfIndTipoVerba, leaving them past their ranges, so it must not run inside a loop that
    ''' depends on them.
    ''' </summary>
    Private Sub subInicializaVariaveisAcumulacaoFundo()
        For glfIndFundo = 1 To UBound6(glfTotaisFundo, 1)
            For glfIndTipoVerba = 1 To 3
                For glfIndTipo = 1 To 3
                    glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor = 0
                Next
                glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor = 0
            Next
        Next
    End Sub

End Class
