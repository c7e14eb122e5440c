' Builds a block of an Excel sheet from the RelLRFRestosPagar table, reading rows up to the month
' in glfDtMesFinal for three idPoder values in turn: 2, then 3, then 1. For idPoder 2 and 3 the
' rows come ordered by entity and are summed per entity, one sheet row per entity. The two groups
' get a shared subtotal row. The idPoder 1 group is added only when glbTipoInstituicao is at most
' 2 and is summed into a single row, and a final TOTAL row adds all three. The sheet row cursor
' glfLinhaXLS, the class-level arrays and the recordsets snfRelatorio and glbSnapShot are shared
' state, so the block order fixes where each row lands.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.SUString
Imports SULibrary.SUDateTime
Imports SULibrary.modSUConversao
Imports SULibrary.modSUArquivo
Imports SULibrary.DataUtils
Imports SULibrary.modSUFrames
Imports SULibrary.SUCurrency
Imports CP.DadosGerais.modTabelas
Imports CP.modConstantesGerais
Imports GARMETIX.Financeira.Aplicacao.CaptacaoDeRecurso.AplicacaoBancaria

Partial Public Class clsSICONFI_RREO_ANEXO07

#Region " VARIÁVEIS GLOBAIS "

#End Region

#Region " FUNÇÕES E SUBROTINAS "

    ''' <summary>
    ''' Writes every row of the block into the open sheet starting at glfLinhaXLS and leaves
    ''' glfLinhaXLS on the row after TOTAL. Each amount row has seven summed values and two derived
    ''' balances, all divided by glfMilhares. If any query fails the method returns early and keeps
    ''' whatever rows it has already written.
    ''' </summary>
    Private Sub ImprimeRPTabelaXLS()

        ' Both local arrays use indexes 1 to 7 and leave index 0 unused. aryDespesaExecutivo
        ' collects the idPoder 1 sums used by the legislative row and by TOTAL.
        ' arySubTotalExecutivo holds the running sums of the current idPoder 2 entity.
        Dim aryDespesaExecutivo(7) As Decimal
        Dim arySubTotalExecutivo(7) As Decimal

        ' ReDim makes fresh eight-element class-level arrays on every call, so totals from an
        ' earlier run never leak into this one. glfTotalExecutivo and glfTotalIndireta collect the
        ' group totals that the SUBTOTAL and TOTAL rows read later.
        ReDim glfTotalExecutivo(7)

        ReDim glfValorIndireta(7)
        ReDim glfTotalIndireta(7)

        ' Zeroes indexes 1 to 7 of every accumulator before any row is read.
        For glfContador = 1 To 7

            aryDespesaExecutivo(glfContador) = 0
            arySubTotalExecutivo(glfContador) = 0

            glfTotalExecutivo(glfContador) = 0

            glfValorIndireta(glfContador) = 0
            glfTotalIndireta(glfContador) = 0

        Next glfContador

        '-------------------------------------------------
        'EXECUTIVO
        '-------------------------------------------------
        glbSQL = "SELECT * FROM RelLRFRestosPagar " & _
                 "Where idPoder = 2 And dtMes <= " & Val(glfDtMesFinal) & " "
        ' The ORDER BY on cdEntidade keeps each entity's rows together, which the group-change
        ' test in the loop depends on. Val turns glfDtMesFinal into a number for the dtMes filter,
        ' and text that does not start with digits gives 0.
        glbSQL = glbSQL & "ORDER BY cdEntidade, dtMes "
        ' Returns at once when the query cannot be opened, before the EXECUTIVO heading is
        ' written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SNAPSHOT, glbPlataforma, snfRelatorio) Then
            Exit Sub
        End If

        glfCdEntidade = 0
        ' Seeds the current entity with the first row's code so that the first row does not count
        ' as a group change. An empty recordset leaves the code at 0.
        If Not snfRelatorio.EOF Then glfCdEntidade = snfRelatorio!cdEntidade

        ' Writes the EXECUTIVO heading in column 1, groups it with column 2 on the same row, then
        ' moves down one row.
        Call subXLSImprimeCelula("EXECUTIVO", glfLinhaXLS, 1, "E", 8)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' After the advance, glfLinhaXLS - 1 points back at the row just written, so the border
        ' covers columns 2 to 11 of that row. Every later row follows the same write, advance,
        ' border pattern.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

        Do While Not snfRelatorio.EOF
            ' A group change writes the finished entity before the current row is added. For codes
            ' 5, 5, 8, the change happens at the third row and prints the sum of the two rows for
            ' entity 5.
            If glfCdEntidade <> snfRelatorio!cdEntidade Then
                ' The description is looked up while glfCdEntidade still holds the old code, so
                ' the label matches the sums printed on the same row. An empty result prints a
                ' fixed text instead.
                glfDsOrgaoUnidade = ObterDescricaoUnidadeGestora(glfCdEntidade)

                If glfDsOrgaoUnidade = "" Then
                    Call subXLSImprimeCelula("Órgão não cadastrado", glfLinhaXLS, 2, "E", 8)
                Else
                    Call subXLSImprimeCelula(glfDsOrgaoUnidade, glfLinhaXLS, 2, "E", 8)
                End If

                ' Moves to the new entity only after its label has been looked up.
                glfCdEntidade = snfRelatorio!cdEntidade

                ' Columns 3 to 6 show sums 1 to 4, and column 7 shows sums 1 plus 2 minus 3 minus
                ' 4. For example 100 + 20 - 10 - 30 = 80, and if glfMilhares is 1000 that cell
                ' shows 0.08.
                Call subXLSImprimeCelula(arySubTotalExecutivo(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(arySubTotalExecutivo(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(arySubTotalExecutivo(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(arySubTotalExecutivo(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula((arySubTotalExecutivo(1) + arySubTotalExecutivo(2) - arySubTotalExecutivo(3) - arySubTotalExecutivo(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

                ' Columns 8 to 10 show sums 5 to 7, and column 11 shows sum 5 minus 6 minus 7. For
                ' example 50 - 5 - 15 = 30.
                Call subXLSImprimeCelula(arySubTotalExecutivo(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(arySubTotalExecutivo(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(arySubTotalExecutivo(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula((arySubTotalExecutivo(5) - arySubTotalExecutivo(6) - arySubTotalExecutivo(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

                ' Rolls the finished entity into the group total, then clears its sums so the next
                ' entity starts from zero.
                glfTotalExecutivo(1) += arySubTotalExecutivo(1)
                glfTotalExecutivo(2) += arySubTotalExecutivo(2)
                glfTotalExecutivo(3) += arySubTotalExecutivo(3)
                glfTotalExecutivo(4) += arySubTotalExecutivo(4)
                glfTotalExecutivo(5) += arySubTotalExecutivo(5)
                glfTotalExecutivo(6) += arySubTotalExecutivo(6)
                glfTotalExecutivo(7) += arySubTotalExecutivo(7)

                For glfContador = 1 To 7
                    arySubTotalExecutivo(glfContador) = 0
                Next glfContador

            End If

            ' Adds the current row into the open entity's sums. Indexes 1 to 4 take the Proc
            ' columns and indexes 5 to 7 take the NaoProc columns, the same layout used by every
            ' block.
            arySubTotalExecutivo(1) += snfRelatorio!vlSaldoAnteriorProc
            arySubTotalExecutivo(2) += snfRelatorio!vlSaldoAnteriorRefProc
            arySubTotalExecutivo(3) += snfRelatorio!vlCanceladoProc
            arySubTotalExecutivo(4) += snfRelatorio!VlPagoProc

            arySubTotalExecutivo(5) += snfRelatorio!vlSaldoAnteriorNaoProc
            arySubTotalExecutivo(6) += snfRelatorio!VlCanceladoNaoProc
            arySubTotalExecutivo(7) += snfRelatorio!vlPagoNaoProc

            ' Advancing is the only way out of the loop, since the loop ends when the recordset
            ' reaches EOF.
            snfRelatorio.MoveNext()
        Loop
        snfRelatorio.Close()

        ' The loop never writes the last group, so it is written here. This happens only when the
        ' last entity code is not 0. An empty recordset leaves the code at 0, so no row is
        ' written.
        If glfCdEntidade <> 0 Then
            glfDsOrgaoUnidade = ObterDescricaoUnidadeGestora(glfCdEntidade)

            If glfDsOrgaoUnidade = "" Then
                Call subXLSImprimeCelula("Órgão não cadastrado", glfLinhaXLS, 2, "E", 8)
            Else
                Call subXLSImprimeCelula(glfDsOrgaoUnidade, glfLinhaXLS, 2, "E", 8)
            End If

            Call subXLSImprimeCelula(arySubTotalExecutivo(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(arySubTotalExecutivo(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(arySubTotalExecutivo(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(arySubTotalExecutivo(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((arySubTotalExecutivo(1) + arySubTotalExecutivo(2) - arySubTotalExecutivo(3) - arySubTotalExecutivo(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSImprimeCelula(arySubTotalExecutivo(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(arySubTotalExecutivo(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(arySubTotalExecutivo(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((arySubTotalExecutivo(5) - arySubTotalExecutivo(6) - arySubTotalExecutivo(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

            ' Adds the last entity to the group total the same way as at a group change. Its sums
            ' are not cleared here because they are not read again.
            glfTotalExecutivo(1) += arySubTotalExecutivo(1)
            glfTotalExecutivo(2) += arySubTotalExecutivo(2)
            glfTotalExecutivo(3) += arySubTotalExecutivo(3)
            glfTotalExecutivo(4) += arySubTotalExecutivo(4)
            glfTotalExecutivo(5) += arySubTotalExecutivo(5)
            glfTotalExecutivo(6) += arySubTotalExecutivo(6)
            glfTotalExecutivo(7) += arySubTotalExecutivo(7)
        End If

        '-------------------------------------------------
        'INDIRETA
        '-------------------------------------------------
        glbSQL = "SELECT * FROM RelLRFRestosPagar " & _
                 "Where idPoder = 3 And dtMes <= " & Val(glfDtMesFinal) & " "
        ' Same query shape as the executive block with idPoder 3, and the same ordering that the
        ' group-change test depends on.
        glbSQL = glbSQL & "ORDER BY cdEntidade, dtMes "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SNAPSHOT, glbPlataforma, snfRelatorio) Then
            Exit Sub
        End If

        ' Seeds the current entity from the first row, as in the executive block.
        glfCdEntidade = 0
        If Not snfRelatorio.EOF Then glfCdEntidade = snfRelatorio!cdEntidade

        ' Same group-change loop, but the sums are kept in the class-level glfValorIndireta and
        ' the label comes from EntidadeLRF.
        Do While Not snfRelatorio.EOF

            If glfCdEntidade <> snfRelatorio!cdEntidade Then
                ' Looks up the name of the finished entity, using the old code that glfCdEntidade
                ' still holds at this point.
                glbSQL = "SELECT nmEntidade FROM EntidadeLRF " & _
                         "Where cdEntidade = " & glfCdEntidade
                ' No target recordset is passed here, and the name is then read from glbSnapShot.
                ' An open failure ends the method with snfRelatorio still open at the current row.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                    Exit Sub
                End If
                ' When no EntidadeLRF row exists, column 2 is left blank and the amounts are still
                ' written.
                If Not glbSnapShot.EOF Then
                    Call subXLSImprimeCelula(glbSnapShot!nmEntidade, glfLinhaXLS, 2, "E", 8)
                End If
                Call glbSnapShot.Close()
                glfCdEntidade = snfRelatorio!cdEntidade

                ' Same column layout and derived balances as the executive rows.
                Call subXLSImprimeCelula(glfValorIndireta(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfValorIndireta(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfValorIndireta(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfValorIndireta(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula((glfValorIndireta(1) + glfValorIndireta(2) - glfValorIndireta(3) - glfValorIndireta(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

                Call subXLSImprimeCelula(glfValorIndireta(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfValorIndireta(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfValorIndireta(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula((glfValorIndireta(5) - glfValorIndireta(6) - glfValorIndireta(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

                ' Rolls the finished entity into glfTotalIndireta, then clears glfValorIndireta
                ' for the next entity.
                glfTotalIndireta(1) += glfValorIndireta(1)
                glfTotalIndireta(2) += glfValorIndireta(2)
                glfTotalIndireta(3) += glfValorIndireta(3)
                glfTotalIndireta(4) += glfValorIndireta(4)
                glfTotalIndireta(5) += glfValorIndireta(5)
                glfTotalIndireta(6) += glfValorIndireta(6)
                glfTotalIndireta(7) += glfValorIndireta(7)

                For glfContador = 1 To 7
                    glfValorIndireta(glfContador) = 0
                Next glfContador

            End If

            glfValorIndireta(1) += snfRelatorio!vlSaldoAnteriorProc
            glfValorIndireta(2) += snfRelatorio!vlSaldoAnteriorRefProc
            glfValorIndireta(3) += snfRelatorio!vlCanceladoProc
            glfValorIndireta(4) += snfRelatorio!VlPagoProc

            glfValorIndireta(5) += snfRelatorio!vlSaldoAnteriorNaoProc
            glfValorIndireta(6) += snfRelatorio!VlCanceladoNaoProc
            glfValorIndireta(7) += snfRelatorio!vlPagoNaoProc

            snfRelatorio.MoveNext()
        Loop
        snfRelatorio.Close()

        ' Writes the last idPoder 3 group, which the loop never reaches. It is skipped when the
        ' last entity code is 0, as happens with no rows.
        If glfCdEntidade <> 0 Then

            glbSQL = "SELECT nmEntidade FROM EntidadeLRF " & _
                     "Where cdEntidade = " & glfCdEntidade
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.SNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                Call subXLSImprimeCelula(glbSnapShot!nmEntidade, glfLinhaXLS, 2, "E", 8)
            End If
            Call glbSnapShot.Close()

            Call subXLSImprimeCelula(glfValorIndireta(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfValorIndireta(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfValorIndireta(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfValorIndireta(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((glfValorIndireta(1) + glfValorIndireta(2) - glfValorIndireta(3) - glfValorIndireta(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSImprimeCelula(glfValorIndireta(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfValorIndireta(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfValorIndireta(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((glfValorIndireta(5) - glfValorIndireta(6) - glfValorIndireta(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

            glfTotalIndireta(1) += glfValorIndireta(1)
            glfTotalIndireta(2) += glfValorIndireta(2)
            glfTotalIndireta(3) += glfValorIndireta(3)
            glfTotalIndireta(4) += glfValorIndireta(4)
            glfTotalIndireta(5) += glfValorIndireta(5)
            glfTotalIndireta(6) += glfValorIndireta(6)
            glfTotalIndireta(7) += glfValorIndireta(7)
        End If

        ' The SUBTOTAL row adds the executive and idPoder 3 totals column by column. Column 7 for
        ' example is (1 + 2 - 3 - 4) of each group added together.
        Call subXLSImprimeCelula("SUBTOTAL", glfLinhaXLS, 2, "E", 8)
        Call subXLSImprimeCelula((glfTotalExecutivo(1) + glfTotalIndireta(1)) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfTotalExecutivo(2) + glfTotalIndireta(2)) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfTotalExecutivo(3) + glfTotalIndireta(3)) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfTotalExecutivo(4) + glfTotalIndireta(4)) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(((glfTotalIndireta(1) + glfTotalIndireta(2) - glfTotalIndireta(3) - glfTotalIndireta(4)) + (glfTotalExecutivo(1) + glfTotalExecutivo(2) - glfTotalExecutivo(3) - glfTotalExecutivo(4))) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

        Call subXLSImprimeCelula((glfTotalExecutivo(5) + glfTotalIndireta(5)) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfTotalExecutivo(6) + glfTotalIndireta(6)) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((glfTotalExecutivo(7) + glfTotalIndireta(7)) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(((glfTotalIndireta(5) - glfTotalIndireta(6) - glfTotalIndireta(7)) + (glfTotalExecutivo(5) - glfTotalExecutivo(6) - glfTotalExecutivo(7))) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

        ' Advances two rows, so the border spans the SUBTOTAL row and the empty row below it.
        Call subXLSPulaLinha(2, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

        '-------------------------------------------------
        'LEGISLATIVO
        '-------------------------------------------------
        If glbTipoInstituicao <= 2 Then

            ' After the loop, glfCdEntidade holds the code of the last row read, which is used for
            ' the label. It stays at 0 when the query returns no rows.
            glfCdEntidade = 0

            ' No ORDER BY is used, because every row is summed into one set of values no matter
            ' which entity it belongs to.
            glbSQL = "SELECT * FROM RelLRFRestosPagar " & _
                     "Where idPoder = 1 And dtMes <= " & Val(glfDtMesFinal)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SNAPSHOT, glbPlataforma, snfRelatorio) Then
                Exit Sub
            End If
            ' Adds every idPoder 1 row into aryDespesaExecutivo without any group change, so all
            ' entities end up in a single row.
            Do While Not snfRelatorio.EOF
                glfCdEntidade = snfRelatorio!cdEntidade

                aryDespesaExecutivo(1) += snfRelatorio!vlSaldoAnteriorProc
                aryDespesaExecutivo(2) += snfRelatorio!vlSaldoAnteriorRefProc
                aryDespesaExecutivo(3) += snfRelatorio!vlCanceladoProc
                aryDespesaExecutivo(4) += snfRelatorio!VlPagoProc

                aryDespesaExecutivo(5) += snfRelatorio!vlSaldoAnteriorNaoProc
                aryDespesaExecutivo(6) += snfRelatorio!VlCanceladoNaoProc
                aryDespesaExecutivo(7) += snfRelatorio!vlPagoNaoProc

                snfRelatorio.MoveNext()
            Loop
            snfRelatorio.Close()

            ' The LEGISLATIVO heading is written after the loop. A failed query returns before any
            ' of this block reaches the sheet.
            Call subXLSImprimeCelula("LEGISLATIVO", glfLinhaXLS, 1, "E", 8)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2, 0, False)
            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

            ' When the lookup returns empty text, the fixed label in column 2 is used instead.
            glfDsOrgaoUnidade = ObterDescricaoUnidadeGestora(glfCdEntidade)
            If glfDsOrgaoUnidade = "" Then
                Call subXLSImprimeCelula("Câmara Municipal", glfLinhaXLS, 2, "E", 8)
            Else
                Call subXLSImprimeCelula(glfDsOrgaoUnidade, glfLinhaXLS, 2, "E", 8)
            End If

            ' One row for the whole group, with the same columns and derived balances as the other
            ' blocks.
            Call subXLSImprimeCelula(aryDespesaExecutivo(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((aryDespesaExecutivo(1) + aryDespesaExecutivo(2) - aryDespesaExecutivo(3) - aryDespesaExecutivo(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSImprimeCelula(aryDespesaExecutivo(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((aryDespesaExecutivo(5) - aryDespesaExecutivo(6) - aryDespesaExecutivo(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)

            ' The legislative SUBTOTAL repeats the same values as the single row above it, since
            ' the group has only one row.
            Call subXLSImprimeCelula("SUBTOTAL", glfLinhaXLS, 2, "E", 8)
            Call subXLSImprimeCelula(aryDespesaExecutivo(1) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(2) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(3) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(4) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((aryDespesaExecutivo(1) + aryDespesaExecutivo(2) - aryDespesaExecutivo(3) - aryDespesaExecutivo(4)) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSImprimeCelula(aryDespesaExecutivo(5) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(6) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(aryDespesaExecutivo(7) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula((aryDespesaExecutivo(5) - aryDespesaExecutivo(6) - aryDespesaExecutivo(7)) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.XL_BORDATUDO)
        End If

        '-------------------------------------------------
        'TOTAL
        '-------------------------------------------------
        Call subXLSImprimeCelula("TOTAL", glfLinhaXLS, 1, "E", 8)

        ' Each column adds the legislative sums, the executive total and the idPoder 3 total. For
        ' example 10 + 200 + 40 = 250 before dividing by glfMilhares.
        Call subXLSImprimeCelula((aryDespesaExecutivo(1) + glfTotalExecutivo(1) + glfTotalIndireta(1)) / glfMilhares, glfLinhaXLS, 3, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((aryDespesaExecutivo(2) + glfTotalExecutivo(2) + glfTotalIndireta(2)) / glfMilhares, glfLinhaXLS, 4, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((aryDespesaExecutivo(3) + glfTotalExecutivo(3) + glfTotalIndireta(3)) / glfMilhares, glfLinhaXLS, 5, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((aryDespesaExecutivo(4) + glfTotalExecutivo(4) + glfTotalIndireta(4)) / glfMilhares, glfLinhaXLS, 6, "D", 8, , , , , , glfMascaraXLS)
        ' The derived total is the sum of each group's own 1 + 2 - 3 - 4. This gives the same
        ' value as applying the formula to the summed columns.
        Call subXLSImprimeCelula(((aryDespesaExecutivo(1) + aryDespesaExecutivo(2) - aryDespesaExecutivo(3) - aryDespesaExecutivo(4)) + (glfTotalIndireta(1) + glfTotalIndireta(2) - glfTotalIndireta(3) - glfTotalIndireta(4)) + (glfTotalExecutivo(1) + glfTotalExecutivo(2) - glfTotalExecutivo(3) - glfTotalExecutivo(4))) / glfMilhares, glfLinhaXLS, 7, "D", 8, , , , , , glfMascaraXLS)

        Call subXLSImprimeCelula((aryDespesaExecutivo(5) + glfTotalExecutivo(5) + glfTotalIndireta(5)) / glfMilhares, glfLinhaXLS, 8, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((aryDespesaExecutivo(6) + glfTotalExecutivo(6) + glfTotalIndireta(6)) / glfMilhares, glfLinhaXLS, 9, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula((aryDespesaExecutivo(7) + glfTotalExecutivo(7) + glfTotalIndireta(7)) / glfMilhares, glfLinhaXLS, 10, "D", 8, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(((aryDespesaExecutivo(5) - aryDespesaExecutivo(6) - aryDespesaExecutivo(7)) + (glfTotalIndireta(5) - glfTotalIndireta(6) - glfTotalIndireta(7)) + (glfTotalExecutivo(5) - glfTotalExecutivo(6) - glfTotalExecutivo(7))) / glfMilhares, glfLinhaXLS, 11, "D", 8, , , , , , glfMascaraXLS)

        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' The TOTAL border starts at column 1, so it also covers the label, while every other
        ' row's border starts at column 2.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 11, CType(12, XL_BORDAEXTERNA), -4138, 0, XL_BORDAINTERNA.XL_BORDATUDO)

    End Sub

#End Region

End Class
