' Spreads an excess-of-revenue amount across funding sources in proportion to each source's
' collected revenue, then prints the per-source summary, its breakdown by application code and,
' for Paraná, the apportionment totals. subCarregarContainerFonteRecursoExcessoReal rebuilds
' locContFonteRecurso, and for Paraná feeds subCarregarContainerRateio, whose result the print
' routines read from locContFonteRecursoRateio. The print routines write through locLinha with
' supMontaLinha and supImprimeLinha. They check glbLinhasRestantes to start a new page and repeat
' the summary header.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports System.xml
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm


#Region "Variaveis locais"

    ' Variavel local para o Parana

#End Region


#Region "Subrotinas"


    ' Carregar valores de Fontes de Recursos para Excesso de Arrecadacao Real e Devolucao
    Private Sub subCarregarContainerFonteRecursoExcessoReal(ByVal parTipo As EnumTipoFonteRecurso, ByVal parValor As Decimal)
        ' Holds the funding source of the group being read; it starts at -1 so the first revenue
        ' row always opens a new group.
        Dim aux1 As Integer
        Dim auxPercentualBase As Decimal
        Dim auxReceita As Decimal, auxReceitaTotal As Decimal, auxPercentual As Decimal
        Dim auxValorPercentual As Decimal, auxValorTotal As Decimal, auxSoma As Decimal
        Dim auxContReceita As New SULibrary.clsContainer
        Dim auxContRateio As New SULibrary.clsContainer
        Dim auxFinalContainer As Boolean
        Dim auxBusca As String = ""
        Dim auxBuscaRateio As String = ""

        ' Running remainder of parValor still to hand out; whatever rounding leaves here at the
        ' end goes to the last touched record.
        Dim locValorTrab As Decimal


        Try

            ' Paraná asks for all balance fields, including cdReceita used by the apportionment
            ' keys; other states ask only for source and application-code fields.
            If glbUFPrefeitura = "PR" Then
                CarregaSQL_Mvto(funCarregarSQLQuerySaldoReceita(parTipo, EnumTipoCampoSaldoReceita.enumTodos), auxContReceita, False)
            Else
                CarregaSQL_Mvto(funCarregarSQLQuerySaldoReceita(parTipo, EnumTipoCampoSaldoReceita.EnumFonteECodAplicacao), auxContReceita, False)
            End If

            ' Both rows and field definitions are dropped so the field layout can change with
            ' locUsaCodAplicacao between calls.
            locContFonteRecurso.DeleteAll()
            locContFonteRecurso.DeleteFields()

            locFonteRecursoExcessoArrecadacao.MoveFirst()

            ' busca is the lookup key: "fonte", or "fonte_aplicacao" when application codes are in
            ' use; each key gets exactly one row.
            locContFonteRecurso.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.Integer)
            locContFonteRecurso.AddField("SomaValor", SULibrary.enuContainerDataType.Currency)
            locContFonteRecurso.AddField("busca", SULibrary.enuContainerDataType.String)

            If locUsaCodAplicacao Then
                locContFonteRecurso.AddField("cdAplicacao", SULibrary.enuContainerDataType.Integer)
                locContFonteRecurso.AddField("nmAplicacao", SULibrary.enuContainerDataType.String)
            End If

            'Criando container rateio
            locContFonteRecursoRateio.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.Integer)
            ' Same layout as locContFonteRecurso plus the apportionment source code.
            locContFonteRecursoRateio.AddField("SomaValor", SULibrary.enuContainerDataType.Currency)
            locContFonteRecursoRateio.AddField("busca", SULibrary.enuContainerDataType.String)
            locContFonteRecursoRateio.AddField("cdFonteRecursoRateio", SULibrary.enuContainerDataType.Integer)

            If locUsaCodAplicacao Then
                locContFonteRecursoRateio.AddField("cdAplicacao", SULibrary.enuContainerDataType.Integer)
                locContFonteRecursoRateio.AddField("nmAplicacao", SULibrary.enuContainerDataType.String)
            End If

            'Criando container Contas Redutoras
            auxContRateio.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.Integer)
            ' Paraná-only work container keyed by source, application and revenue code, handed to
            ' subCarregarContainerRateio after the loop.
            auxContRateio.AddField("SomaValor", SULibrary.enuContainerDataType.Currency)
            auxContRateio.AddField("idContaRedutora", SULibrary.enuContainerDataType.Integer)
            auxContRateio.AddField("cdDeducao", SULibrary.enuContainerDataType.Integer)
            auxContRateio.AddField("busca", SULibrary.enuContainerDataType.String)
            auxContRateio.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.Integer)
            auxContRateio.AddField("cdReceita", SULibrary.enuContainerDataType.Integer)

            If locUsaCodAplicacao Then
                auxContRateio.AddField("cdAplicacao", SULibrary.enuContainerDataType.Integer)
                auxContRateio.AddField("nmAplicacao", SULibrary.enuContainerDataType.String)
            End If

            ' The merge loop further down multiplies its amounts by this factor: a positive
            ' parValor flips their sign, a zero or negative one keeps it.
            Dim MultiplicadorSinal As Decimal
            If parValor > 0 Then
                MultiplicadorSinal = -1
            Else
                MultiplicadorSinal = 1
            End If

            ' With no revenue rows no proportional split happens, and only the merge loop below
            ' fills locContFonteRecurso.
            If Not auxContReceita.EOF Then

                ' Rows with source -1 are left out of the total, so they do not dilute the other
                ' sources' percentages.
                auxContReceita.FilterFields = "cdFonteRecurso"
                auxContReceita.FilterComparisonOperator("cdFonteRecurso") = SULibrary.enuContainerComparisonOperator.Not_Equal_To
                auxContReceita.Filter.FieldByName("cdFonteRecurso").AsInteger = -1

                ' A zero total makes the percentage divisions below throw, and the Catch then ends
                ' the load.
                auxReceitaTotal = auxContReceita.FilterSum("ReceitaArrecadada")
                auxContReceita.FilterClear()

                auxValorTotal = parValor

                locValorTrab = parValor
                auxFinalContainer = False
                aux1 = -1

                While Not auxContReceita.EOF

                    ' The loop treats consecutive rows with the same cdFonteRecurso as one group,
                    ' so the revenue query must return rows ordered by source.
                    If aux1 <> auxContReceita.FieldByName("cdFonteRecurso").AsInteger Then
                        auxContReceita.FilterFields = "cdFonteRecurso"
                        auxContReceita.FilterComparisonOperator("cdFonteRecurso") = SULibrary.enuContainerComparisonOperator.ctnEqual
                        auxContReceita.Filter.FieldByName("cdFonteRecurso").AsInteger = auxContReceita.FieldByName("cdFonteRecurso").AsInteger
                        aux1 = auxContReceita.FieldByName("cdFonteRecurso").AsInteger
                        ' Calcular o percentual de cada fonte recurso
                        auxPercentualBase = auxContReceita.FilterSum("ReceitaArrecadada") * 100 / auxReceitaTotal
                        ' The source's share is passed through funFormat with a four-decimal mask
                        ' before use, so row shares and group shares can differ slightly.
                        auxPercentualBase = funFormat(auxPercentualBase, "#####.###.##0,0000")

                        ' Amount the whole group should receive; each row's share is subtracted
                        ' from it, and the rest is the group's rounding residual. Example: group
                        ' rows 1 and 1 of total 3, parValor 100: 66.6667% gives 66.667, rows give
                        ' 33.333 each, residual 0.001.
                        auxValorPercentual = auxValorTotal / 100 * auxPercentualBase

                    End If

                    auxReceita = auxContReceita.FieldByName("ReceitaArrecadada").AsCurrency

                    ' Rows with zero or negative revenue get no share but still pass through the
                    ' residual checks below.
                    If auxReceita > 0 Then
                        auxPercentual = auxReceita * 100 / auxReceitaTotal
                        auxPercentual = funFormat(auxPercentual, "#####.###.##0,0000")
                        auxReceita = auxValorTotal / 100 * auxPercentual
                    Else
                        auxReceita = 0
                    End If

                    auxValorPercentual = auxValorPercentual - auxReceita
                    locValorTrab = locValorTrab - auxReceita

                    ' The row's share is added to the record for its key, and that record stays
                    ' current, so the residual additions further down land on it.
                    If (auxFinalContainer = False) And (auxReceita <> 0) Then

                        ' Str6 output is trimmed so keys built here match the keys built in the
                        ' merge loop below.
                        auxBusca = Trim(Str6(auxContReceita.FieldByName("cdFonteRecurso").AsInteger))
                        If locUsaCodAplicacao Then
                            auxBusca = auxBusca & "_" & Trim(Str6(auxContReceita.FieldByName("cdAplicacao").AsInteger))
                        End If

                        If Not (locContFonteRecurso.Locate("busca", auxBusca)) Then
                            locContFonteRecurso.Insert()
                            locContFonteRecurso.FieldByName("cdFonteRecurso").AsInteger = auxContReceita.FieldByName("cdFonteRecurso").AsInteger
                            locContFonteRecurso.FieldByName("SomaValor").AsCurrency = auxReceita
                            locContFonteRecurso.FieldByName("busca").AsString = Trim(auxBusca)

                            If locUsaCodAplicacao Then
                                locContFonteRecurso.FieldByName("cdAplicacao").AsInteger = auxContReceita.FieldByName("cdAplicacao").AsInteger
                                locContFonteRecurso.FieldByName("nmAplicacao").AsString = auxContReceita.FieldByName("nmAplicacao").AsString
                            End If
                        Else
                            locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency + auxReceita
                        End If

                    End If

                    ' Paraná
                    If glbUFPrefeitura = "PR" Then

                        ' In Paraná each share is also recorded per revenue code, giving the
                        ' reducing-account apportionment its base.
                        If (auxFinalContainer = False) And (auxReceita <> 0) Then

                            auxBuscaRateio = Trim(Str6(auxContReceita.FieldByName("cdFonteRecurso").AsInteger))

                            If locUsaCodAplicacao Then
                                auxBuscaRateio = auxBuscaRateio & "_" & Trim(Str6(auxContReceita.FieldByName("cdAplicacao").AsInteger))
                            End If

                            ' The revenue code is appended, so the key becomes
                            ' fonte[_aplicacao]_receita.
                            auxBuscaRateio = auxBuscaRateio & "_" & Trim(Str6(auxContReceita.FieldByName("cdReceita").AsInteger))

                            If Not (locContFonteRecursoRateio.Locate("cdFonteRecurso", auxBuscaRateio)) Then

                                auxContRateio.Insert()
                                auxContRateio.FieldByName("cdFonteRecurso").AsInteger = auxContReceita.FieldByName("cdFonteRecurso").AsInteger
                                auxContRateio.FieldByName("cdReceita").AsInteger = auxContReceita.FieldByName("cdReceita").AsInteger
                                auxContRateio.FieldByName("SomaValor").AsCurrency = auxReceita
                                If locUsaCodAplicacao Then
                                    auxContRateio.FieldByName("cdAplicacao").AsInteger = auxContReceita.FieldByName("cdAplicacao").AsInteger
                                    auxContRateio.FieldByName("nmAplicacao").AsString = auxContReceita.FieldByName("nmAplicacao").AsString
                                End If
                                auxContRateio.FieldByName("busca").AsString = Trim(auxBuscaRateio)
                            Else
                                auxContRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency + auxReceita
                            End If

                        End If

                    End If

                    ' The checks after this move compare the group code with the next row's source
                    ' to detect the group's last row.
                    auxContReceita.MoveNext()

                    If auxContReceita.EOF Then
                        auxFinalContainer = True
                    End If

                    If glbUFPrefeitura = "PR" Then
                        ' On a group change or at the end, the group's residual also goes to the
                        ' current apportionment row, mirroring the summary update below.
                        If (auxValorPercentual <> 0 And ((aux1 <> auxContReceita.FieldByName("cdFonteRecurso").AsInteger) Or auxFinalContainer)) Then
                            auxContRateio.FieldByName("SomaValor").AsCurrency = auxContRateio.FieldByName("SomaValor").AsCurrency + auxValorPercentual
                        End If

                        If auxFinalContainer AndAlso ((auxFinalContainer = True) And (locValorTrab <> 0)) Then

                            auxContRateio.FieldByName("SomaValor").AsCurrency = auxContRateio.FieldByName("SomaValor").AsCurrency + locValorTrab

                        End If
                    End If

                    ' When the next row starts a new source or the data ends, the group residual
                    ' goes to the record last positioned, then resets so it is added only once.
                    If (auxValorPercentual <> 0 And ((aux1 <> auxContReceita.FieldByName("cdFonteRecurso").AsInteger) Or auxFinalContainer)) Then

                        locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency + auxValorPercentual

                        auxValorPercentual = 0

                    End If

                    ' At the end, any remaining overall difference is added to the current record,
                    ' so the distributed total matches parValor.
                    If auxFinalContainer Then

                        If Not ((auxFinalContainer = True) And (locValorTrab <> 0)) Then Exit While

                        locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency + locValorTrab

                        Exit While

                    End If

                End While

            End If

            ' Merges the second set of per-source amounts into the summary, using the same key
            ' format as above.
            locFonteRecursoExcessoArrecadacao.MoveFirst()
            While Not locFonteRecursoExcessoArrecadacao.EOF

                auxBusca = Trim(Str6(locFonteRecursoExcessoArrecadacao.FieldByName("cdFonteRecurso").AsInteger))
                If locUsaCodAplicacao Then
                    auxBusca = auxBusca & "_" & Trim(Str6(locFonteRecursoExcessoArrecadacao.FieldByName("cdAplicacao").AsInteger))
                End If


                ' A key with no proportional share becomes a new row holding the amount times
                ' MultiplicadorSinal.
                If Not (locContFonteRecurso.Locate("busca", Trim(auxBusca))) Then
                    locContFonteRecurso.Insert()
                    locContFonteRecurso.FieldByName("cdFonteRecurso").AsInteger = locFonteRecursoExcessoArrecadacao.FieldByName("cdFonteRecurso").AsInteger

                    ' Both branches apply the same sign factor, so the result does not depend on
                    ' the amount's sign.
                    If locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency > 0 Then
                        auxSoma = locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency * MultiplicadorSinal
                    Else
                        auxSoma = locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency * MultiplicadorSinal
                    End If

                    locContFonteRecurso.FieldByName("SomaValor").AsCurrency = auxSoma

                    If locUsaCodAplicacao Then
                        locContFonteRecurso.FieldByName("cdAplicacao").AsInteger = locFonteRecursoExcessoArrecadacao.FieldByName("cdAplicacao").AsInteger
                        locContFonteRecurso.FieldByName("nmAplicacao").AsString = locFonteRecursoExcessoArrecadacao.FieldByName("nmAplicacao").AsString
                    End If

                Else

                    If locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency > 0 Then
                        auxSoma = locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency * MultiplicadorSinal
                    Else
                        auxSoma = locFonteRecursoExcessoArrecadacao.FieldByName("SomaValor").AsCurrency * MultiplicadorSinal
                    End If

                    ' For a key already present, the signed amount is subtracted or added
                    ' depending on this comparison.
                    If locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency > 0 Then
                        locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency - auxSoma
                    Else
                        locContFonteRecurso.FieldByName("SomaValor").AsCurrency = locContFonteRecurso.FieldByName("SomaValor").AsCurrency + auxSoma
                    End If

                End If

                locFonteRecursoExcessoArrecadacao.MoveNext()
            End While
            '-------------------------------------------------------------

            If locUsaCodAplicacao Then
                ' The printing code walks this container by source, so it is sorted by source and
                ' then by application code.
                locContFonteRecurso.OrderBy("cdFonteRecurso,cdAplicacao")
            Else
                locContFonteRecurso.OrderBy("cdFonteRecurso")
            End If

            ' The apportionment container is positioned at its first row before
            ' subCarregarContainerRateio receives it.
            If glbUFPrefeitura = "PR" Then
                auxContRateio.MoveFirst()
                'Carrega Rateio das contas Redutoras
                subCarregarContainerRateio(parTipo, auxContRateio)
                locContFonteRecursoRateio.MoveFirst()
            End If
            ' Callers read the summary from its first row.
            locContFonteRecurso.MoveFirst()

            ' The work containers are released on both the normal and the exception path.
            auxContReceita = Nothing
            auxContRateio = Nothing


        Catch ex As Exception

            ' The exception is swallowed: locContFonteRecurso keeps whatever rows were built
            ' before the failure, and the caller is not told.
            auxContReceita = Nothing
            auxContRateio = Nothing

        End Try

    End Sub


    ' Imprime o resumo do total dos rateios
    Private Sub subImprimirTotalRateio(ByVal parTipo As EnumTipoFonteRecurso)

        ' Prints one total line per apportionment source, Paraná only, and only when apportionment
        ' rows exist. Each total is the filtered sum of SomaValor for one source in the fixed list
        ' below.
        Dim auxDesc(5) As String
        Dim auxTotal As Decimal
        Dim auxValor As String
        Dim auxFonteRec(5) As Short

        If glbUFPrefeitura = "PR" And locContFonteRecursoRateio.Count > 0 Then


            ' Array com todas as Fontes Rateio
            auxFonteRec(0) = 0
            auxFonteRec(1) = 101
            auxFonteRec(2) = 102
            auxFonteRec(3) = 103
            auxFonteRec(4) = 104
            auxFonteRec(5) = 303

            ' A title line followed by two supImprimeLinha calls on locLinha.
            supMontaLinha(locLinha, "Resumo do Total dos Rateios......", 35, "E", 30)
            supImprimeLinha(locLinha)
            supImprimeLinha(locLinha)

            For aux1_a5 As Short = 0 To 5

                Dim auxFonteRecurso As Integer = auxFonteRec(aux1_a5)

                locContFonteRecursoRateio.FilterFields = "cdFonteRecursoRateio"
                locContFonteRecursoRateio.FilterComparisonOperator("cdFonteRecursoRateio") = SULibrary.enuContainerComparisonOperator.ctnEqual
                locContFonteRecursoRateio.Filter.FieldByName("cdFonteRecursoRateio").AsInteger = auxFonteRecurso
                auxTotal = locContFonteRecursoRateio.FilterSum("SomaValor")
                locContFonteRecursoRateio.FilterClear()

                ' Sources that sum to zero are left out of the printout.
                If auxTotal <> 0 Then

                    supMontaLinha(locLinha, Format6(0, (CStr(auxFonteRecurso)), 0, 0), 3, "D", 30)
                    ' The source name is cut to 36 characters to fit its column.
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(auxFonteRecurso), 1, 36), 36, "E", 35)

                    ' The value column's width and position depend on the report type; the numeric
                    ' format is the same in both cases.
                    If parTipo = EnumTipoFonteRecurso.ExcessoArrecadacaoReal Then
                        auxValor = funAjustaValoresFormatados(funFormat(auxTotal, "#####.###.##0,00"))
                        supMontaLinha(locLinha, auxValor, 17, "D", 100)
                    Else
                        auxValor = funAjustaValoresFormatados(funFormat(auxTotal, "#####.###.##0,00"))
                        supMontaLinha(locLinha, auxValor, 19, "D", 98)
                    End If

                    supImprimeLinha(locLinha)

                End If

            Next

        End If

    End Sub


    ' Cabecalho do resumo Excessos de Arrecadacao real
    Private Sub subCabecalhoResumo(ByVal parTipo As EnumTipoFonteRecurso)

        ' Resets the print buffer to 207 spaces, prints the summary title, then calls
        ' supImprimeLinha on the buffer once more.
        locLinha = String6(207, " ")

        supMontaLinha(locLinha, "Resumo por Fonte de Recursos", 35, "D", 20)
        supImprimeLinha(locLinha)

        supImprimeLinha(locLinha)

    End Sub

    ''' <summary>
    ''' Prints the apportionment lines of one summary key. It looks up parBusca plus each fixed
    ''' suffix in the busca field of locContFonteRecursoRateio and prints only the keys found.
    ''' </summary>
    Private Sub subImprimirRateioPR(ByVal parBusca As String)

        Dim aux1 As Short
        Dim auxTexto As String
        Dim auxSoma As String
        Dim auxTexto1 As String = ""

        Dim auxTexto_A5(5) As String


        auxTexto_A5(0) = "_0"
        auxTexto_A5(1) = "_101"
        auxTexto_A5(2) = "_102"
        auxTexto_A5(3) = "_103"
        auxTexto_A5(4) = "_104"
        auxTexto_A5(5) = "_303"


        For aux1 = 0 To 5
            auxTexto1 = parBusca & auxTexto_A5(aux1)
            If locContFonteRecursoRateio.Locate("busca", auxTexto1) Then

                auxTexto = Str6(locContFonteRecursoRateio.FieldByName("cdFonteRecursoRateio").AsInteger) & " "
                ' Source 0 is padded by hand so its code lines up with the three-digit codes.
                If Trim(auxTexto) = "0" Then auxTexto = "   0 "
                auxTexto = auxTexto & Mid(funBuscaFonteRecurso(locContFonteRecursoRateio.FieldByName("cdFonteRecursoRateio").AsInteger), 1, 36)

                supMontaLinha(locLinha, auxTexto, Len6(auxTexto), "E", 35)
                ' The value goes right-aligned in a 25-wide column at position 92, the same column
                ' subImprimirCodAplicacao uses.
                auxSoma = funAjustaValoresFormatados(funFormat(locContFonteRecursoRateio.FieldByName("Somavalor").AsCurrency, "#####.###.##0,00"))
                supMontaLinha(locLinha, auxSoma, 25, "D", 92)
                supImprimeLinha(locLinha)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Prints the application-code breakdown of one source from parContainer and moves the cursor
    ''' forward. The container must be sorted by source and positioned on the source's first row. On
    ''' return the cursor is on the next source's first row, or at EOF.
    ''' </summary>
    Private Sub subImprimirCodAplicacao(ByVal parFonteRecurso As Short, _
                                        ByVal parTipo As EnumTipoFonteRecurso, _
                                        ByVal parContainer As SULibrary.clsContainer, _
                                        ByVal parExisteCodAplicacao As Boolean)

        Dim auxAplicacao As String
        Dim auxValor As Decimal
        Dim auxTexto As String


        ' Without application codes nothing is printed, but the source's rows are still skipped so
        ' the caller's cursor ends up on the next source.
        If parExisteCodAplicacao = False Then

            While parContainer.EOF = False

                If parFonteRecurso = parContainer.FieldByName("cdFonteRecurso").AsInteger Then
                    parContainer.MoveNext()
                Else
                    Exit Sub
                End If

            End While

            Exit Sub

        End If

        ' Needs at least 12 remaining lines for the heading and first rows; otherwise a new page
        ' starts with the summary header.
        If glbLinhasRestantes < 12 Then

            supNovaPagina()
            subCabecalhoResumo(parTipo)

        End If

        auxTexto = ""

        supImprimeLinha(auxTexto)

        ' The application-code heading is printed with a blank line before and after.
        supMontaLinha(locLinha, locCodAplicacaostr, Len6(locCodAplicacaostr), "E", 32)
        supImprimeLinha(locLinha)

        auxTexto = ""

        supImprimeLinha(auxTexto)

        While parContainer.EOF = False

            If parFonteRecurso = parContainer.FieldByName("cdFonteRecurso").AsInteger Then

                ' A page break inside the list repeats the summary header and the application-code
                ' heading, so every page shows its context.
                If glbLinhasRestantes < 9 Then

                    supNovaPagina()
                    subCabecalhoResumo(parTipo)

                    auxTexto = ""

                    supImprimeLinha(auxTexto)

                    supMontaLinha(locLinha, locCodAplicacaostr, Len6(locCodAplicacaostr), "E", 32)
                    supImprimeLinha(locLinha)

                    auxTexto = ""

                    supImprimeLinha(auxTexto)

                End If

                locLinha = String6(207, " ")

                ' Codes above zero are shown through glbMascaraAplicacao with their name; zero or
                ' negative codes print a fixed placeholder text.
                If parContainer.FieldByName("cdAplicacao").AsInteger > 0 Then
                    auxAplicacao = supEditaMascara(parContainer.FieldByName("cdAplicacao").AsString, glbMascaraAplicacao) + " " + parContainer.FieldByName("nmAplicacao").AsString
                Else
                    auxAplicacao = "0 Inexistente"
                End If

                supMontaLinha(locLinha, Left6(auxAplicacao, 60), 60, "E", 35)

                auxValor = 0

                ' All three report types print SomaValor with the same format and column.
                If parTipo = EnumTipoFonteRecurso.EnumMenosExcessoJaUtilizado Then
                    auxValor = parContainer.FieldByName("Somavalor").AsCurrency
                    supMontaLinha(locLinha, funFormat(auxValor, "#####.###.##0,00"), 25, "D", 92)
                ElseIf parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar Then
                    auxValor = parContainer.FieldByName("Somavalor").AsCurrency
                    supMontaLinha(locLinha, funFormat(auxValor, "#####.###.##0,00"), 25, "D", 92)
                Else
                    auxValor = (parContainer.FieldByName("Somavalor").AsCurrency)
                    supMontaLinha(locLinha, funFormat(auxValor, "#####.###.##0,00"), 25, "D", 92)
                End If

                supImprimeLinha(locLinha)

            Else
                ' The first row of another source ends the list: locLinha is passed to
                ' supImprimeLinha once more, and the cursor stays on that row for the caller.
                supImprimeLinha(locLinha)

                Exit Sub
            End If


            parContainer.MoveNext()

        End While

        ' The same final supImprimeLinha call happens when the container runs out.
        supImprimeLinha(locLinha)

    End Sub


#End Region

End Class
