' Sorts the rows of a selection recordset into tables of payroll items (verbas), one registration
' number and contract pair at a time, and builds an amount written out in words.
' MontaProventoDescontoVantagem starts reading at the bookmark saved by its previous call. It
' keeps reading until the registration number or contract sequence changes, routing each row by
' category and rectification flag into earnings, deductions, benefits and a combined
' earnings/benefits list. It then parks the first row of the next group for the following call and
' moves the recordset back to the start of the current group. Class fields carry the state between
' calls: the "next" key and bookmark, the four tables, and the position counters reset to 1 at the
' end. MontaValorExtenso fills locVlExtenso from a number and hands off to CompletaExtenso.
Imports VBLibrary

Partial Public Class clrImprimeContracheque
    Inherits SULibrary.SUControlador


    'local

    Private Sub MontaProventoDescontoVantagem()
        ' LocPrimeira starts at -1, which is nonzero when combined by And with a true Boolean. It
        ' drops to 0 once the header rows for the first F-category row are added, so those headers
        ' appear at most once per group.
        Dim LocPrimeira As Short
        Dim locVerbaLida As Short

        LocPrimeira = -1
        ' Precondition: locProximoBookMark and the other locProxima fields must already describe
        ' the first row of the group to read. The previous call leaves them set when it exits the
        ' loop on a key change.
        snpSelecao.Bookmark = VB6Support.CloneArray6(locProximoBookMark)
        locMatricula = locProximaMatricula
        locSqcontrato = locProximasqContrato
        ' Lotacao is read from snpFuncionario at its current position; this method never moves
        ' that recordset.
        LocCdLotacao = snpFuncionario("cdLotacao").Value

        ' The group's starting bookmark is kept so the recordset can be moved back to this row
        ' after the loop.
        locBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
        loccdVerba = locProximaVerba
        locidRetificacao = locProximaRetificacao

        ' Each table is reset to bounds 0 to 0. Entries are added by growing the upper bound by
        ' one, so the group's first real entry sits at index 1 and index 0 stays blank.
        VB6ArrayMethods.Redim6(TabProvento, 0, 0)
        VB6ArrayMethods.Redim6(TabDesconto, 0, 0)
        VB6ArrayMethods.Redim6(TabVantagem, 0, 0)
        VB6ArrayMethods.Redim6(TabProvvant, 0, 0)

        LocLiquido = 0

        LocArredAtual = 0


        LocDescontos = 0

        ' The loop ends at EOF or at the first row of a different registration/contract pair, and
        ' that row is left unconsumed for the next call.
        Do While Not snpSelecao.EOF
            ' A change in either key ends the group. For example, rows keyed (100,1), (100,1),
            ' (100,2) give a group of two rows, and the third row's bookmark, verba and flag
            ' become the next starting point.
            If snpSelecao("cdMatricula").Value <> locProximaMatricula _
                Or snpSelecao("sqContrato").Value <> locProximasqContrato Then
                locProximaMatricula = snpSelecao("cdMatricula").Value
                locProximasqContrato = snpSelecao("sqContrato").Value
                locProximoBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)


                locProximaVerba = snpSelecao("cdVerba").Value
                locProximaRetificacao = snpSelecao("inRetificacao").Value
                Exit Do
            End If
            locVerbaLida = snpSelecao("cdVerba").Value
            ' This chain routes each row by category and flag. P goes to deductions when flagged
            ' D, otherwise to earnings. V goes to deductions when flagged D, otherwise to
            ' benefits. D goes to earnings and the combined list when flagged C, otherwise to
            ' deductions. F and any other category add nothing here.
            If snpSelecao("TpCategoria").Value = "P" Then
                If snpSelecao("inRetificacao").Value = "D" Then
                    VB6ArrayMethods.RedimPreserve6(TabDesconto, 0, VB6ArrayMethods.UBound6(TabDesconto, 1) + 1)

                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                Else

                    VB6ArrayMethods.RedimPreserve6(TabProvento, 0, VB6ArrayMethods.UBound6(TabProvento, 1) + 1)

                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                End If
            ElseIf snpSelecao("TpCategoria").Value = "V" Then
                If snpSelecao("inRetificacao").Value = "D" Then
                    VB6ArrayMethods.RedimPreserve6(TabDesconto, 0, VB6ArrayMethods.UBound6(TabDesconto, 1) + 1)

                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                Else
                    VB6ArrayMethods.RedimPreserve6(TabVantagem, 0, VB6ArrayMethods.UBound6(TabVantagem, 1) + 1)

                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabVantagem(VB6ArrayMethods.UBound6(TabVantagem, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                End If

            ElseIf snpSelecao("TpCategoria").Value = "D" Then
                If snpSelecao("inRetificacao").Value = "C" Then
                    VB6ArrayMethods.RedimPreserve6(TabProvento, 0, VB6ArrayMethods.UBound6(TabProvento, 1) + 1)
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabProvento(VB6ArrayMethods.UBound6(TabProvento, 1)).inRetificacao = snpSelecao("inRetificacao").Value

                    ' A D-category row flagged C is added to the combined list here, because the
                    ' second block below only handles P, V and F.
                    VB6ArrayMethods.RedimPreserve6(TabProvvant, 0, VB6ArrayMethods.UBound6(TabProvvant, 1) + 1)
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                Else
                    VB6ArrayMethods.RedimPreserve6(TabDesconto, 0, VB6ArrayMethods.UBound6(TabDesconto, 1) + 1)
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabDesconto(VB6ArrayMethods.UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                End If

            End If

            ' This second block builds the combined list from the same row: any P, V or F row not
            ' flagged D is appended. P and V rows therefore appear both in their own table and
            ' here, while F rows appear only here.
            If (snpSelecao("TpCategoria").Value = "P" _
                        Or snpSelecao("TpCategoria").Value = "V" _
                        Or snpSelecao("TpCategoria").Value = "F") Then
                If Not snpSelecao("inRetificacao").Value = "D" Then
                    ' With LocPrimeira at -1 the And result is nonzero only for an F row. After it
                    ' is set to 0, the result is 0 for every row.
                    If (LocPrimeira And snpSelecao("TpCategoria").Value = "F") Then
                        ' Two marker rows with flag B and zero values go ahead of the first F row.
                        ' The first is a blank separator; the second is a heading taken from
                        ' txtDescricaoFormadoras, or the default text when that box is blank.
                        VB6ArrayMethods.RedimPreserve6(TabProvvant, 0, VB6ArrayMethods.UBound6(TabProvvant, 1) + 1)
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).cdverba = 0
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).dsVerba = ""
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).qtVerba = 0
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlVerba = 0
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlComplemento.Value = ""
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).inRetificacao = "B"

                        VB6ArrayMethods.RedimPreserve6(TabProvvant, 0, VB6ArrayMethods.UBound6(TabProvvant, 1) + 1)
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).cdverba = 0

                        If Trim(txtDescricaoFormadoras.Text) = "" Then
                            TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).dsVerba = "--- Formadoras ---"
                        Else
                            TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).dsVerba = Trim(txtDescricaoFormadoras.Text)
                        End If


                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).qtVerba = 0
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlVerba = 0
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlComplemento.Value = ""
                        TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).inRetificacao = "B"

                        LocPrimeira = 0
                    End If
                    VB6ArrayMethods.RedimPreserve6(TabProvvant, 0, VB6ArrayMethods.UBound6(TabProvvant, 1) + 1)
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).cdverba = snpSelecao("cdVerba").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).dsVerba = snpSelecao("DsVerba").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).qtVerba = snpSelecao("qtMensal").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlVerba = snpSelecao("vlMensal").Value
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                    TabProvvant(VB6ArrayMethods.UBound6(TabProvvant, 1)).inRetificacao = snpSelecao("inRetificacao").Value

                End If
            End If


            LocArredAtual = 0

            snpSelecao.MoveNext()
        Loop
        ' At EOF no further group was found, so the next key is cleared to 0 and an empty flag
        ' instead of keeping the last group's values.
        If snpSelecao.EOF Then
            locProximaMatricula = 0
            locProximasqContrato = 0
            locProximaVerba = 0
            locProximaRetificacao = ""
        End If
        ' Moves back to the group's first row so the rows just sorted into the tables can be read
        ' again from the recordset.
        snpSelecao.Bookmark = VB6Support.CloneArray6(locBookMark)
        ' The four sets of position counters restart at 1, the index of the first entry appended
        ' to each table after the reset above.
        locPPVerba = 1
        locPPDVerba = 1
        locPPValor = 1
        locPPQuantidade = 1
        locPPCategoria = 1
        locPPRetificacao = 1

        locPDVerba = 1
        locPDDVerba = 1
        locPDValor = 1
        locPDQuantidade = 1
        locPDCategoria = 1
        locPDRetificacao = 1

        locPVVerba = 1
        locPVDVerba = 1
        locPVValor = 1
        locPVQuantidade = 1
        locPVCategoria = 1
        locPVRetificacao = 1

        locPXVerba = 1
        locPXDVerba = 1
        locPXValor = 1
        locPXQuantidade = 1
        locPXCategoria = 1
        locPXRetificacao = 1

    End Sub
    ''' <summary>
    ''' Writes parValor out in words into locVlExtenso and then calls CompletaExtenso, which works
    ''' from the shared fields reset here. parValor is untyped, so it accepts whatever Format6 can
    ''' format.
    ''' </summary>
    Private Sub MontaValorExtenso(parValor)

        locCalculo = 0
        locI = 0
        locVlExtenso = ""
        ' The value is formatted with two decimal places first, so 1234.5 is passed as text ending
        ' in 50 and a cents part is always present. The True argument goes to NumeroPorExtenso
        ' unchanged.
        locVlExtenso = modRotinas.glbGenericas.NumeroPorExtenso(VB6Methods.Format6(parValor, "0.00", 0, 0), True)
        CompletaExtenso()

    End Sub

End Class
