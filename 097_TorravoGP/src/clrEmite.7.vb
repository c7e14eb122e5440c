Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class clrEmite

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Header rows for the current block, shared by both methods. Index 0 is never filled; rows use
    ''' indices 1 to n.
    ''' </summary>
    Private locCabecalho As Object()
    ''' <summary>
    ''' Jump value for each entry of locCabecalho at the same index, passed to supImprimeLinha as
    ''' its second argument.
    ''' </summary>
    Private locsalto As Object()

    ''' <summary>
    ''' Prints section 16, four header rows and then two body rows per responsible person and
    ''' period. Any exception goes to supTrataErro.
    ''' </summary>
    Private Sub ImprimeQuadro16_ExposicaoResponsavel()

        Try
            ' ReDim without Preserve throws away the headers of the previous block, so indices 1
            ' to 4 start empty here.
            ReDim locCabecalho(0)
            ReDim locCabecalho(4)

            ReDim locsalto(0)
            ReDim locsalto(4)

            ' NOMES DAS COLUNAS
            locCabecalho(1) = "| 16 | RESPONSÁVEL PELOS REGISTROS AMBIENTAIS                                                                                      |"
            ' A pipe, 130 underscores and a pipe give a 132-character border, the width every
            ' full-width row in this file keeps.
            locCabecalho(2) = "|" & String6(130, "_") & "|"
            locsalto(1) = "<CR>"
            locsalto(2) = ""

            locCabecalho(3) = "| 16.1- Período | 16.2- NIT         | 16.3- Registro Conselho de Classe | 16.4- Nome do Profissional Legalmente Habilitado         |"
            locCabecalho(4) = " _______________ ___________________ ___________________________________ __________________________________________________________ "
            locsalto(3) = "<CR>"
            locsalto(4) = ""

            ' Checks that the four header rows fit on the current page before printing them.
            If glbLinhasRestantes < 4 Then
                SaltaPagina()
            End If

            locLinha = locCabecalho(1)
            locsalto2 = locsalto(1)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            locLinha = locCabecalho(2)
            locsalto2 = locsalto(2)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            ' The counter goes up once for the two header rows above. The first was sent with
            ' "<CR>" and the second with an empty jump value.
            locContlin += 1

            locLinha = locCabecalho(3)
            locsalto2 = locsalto(3)

            ' Only this header row bypasses AdicionaNaMatrizEmissao. It is appended straight to
            ' locMatrizEmissao, and only when optAtualiza is checked and LocContadorVia is 1. Each
            ' append grows the array by one slot and fills campo1 and campo2 in the new last slot.
            If optAtualiza.Value = True Then
                If LocContadorVia = 1 Then
                    ReDim Preserve locMatrizEmissao(UBound6(locMatrizEmissao, 1) + 1)
                    locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo1 = locLinha
                    locMatrizEmissao(UBound6(locMatrizEmissao, 1)).campo2 = locsalto2
                End If
            End If

            supImprimeLinha(locLinha, locsalto2)

            locLinha = locCabecalho(4)
            locsalto2 = locsalto(4)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            ' Joins responsible people to their periods on nrNIT and keeps periods that start on
            ' or before dtAte, ordered by start date. The date is formatted as month/day/year
            ' inside the SQL text. If the recordset can't be opened, the method returns right
            ' away, and the closing border below is never printed.
            If Not supCreateRecordset(String.Format("SELECT DISTINCT 
                    PppResponsavelRegAmbiental.*
                    ,PppPeriodoRegAmbiental.DtInicio
                    ,PppPeriodoRegAmbiental.DtFim 
                FROM PppResponsavelRegAmbiental, PppPeriodoRegAmbiental 
                WHERE PppResponsavelRegAmbiental.nrNIT = PppPeriodoRegAmbiental.nrNIT 
                    AND DtInicio <= '{0}'
                ORDER BY DtInicio", Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ADODB, glbPlataforma, snpwk2) Then
                Exit Sub
            End If


            locDados = ""
            locParte = ""
            locParte1 = ""
            locParte2 = ""
            locContador = 0

            With snpwk2
                Try
                    ' With no rows, one empty bordered row is printed so the table still shows a
                    ' body before the bottom border.
                    If .EOF Then
                        locLinha = "|               |                   |                                   |                                                          |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                    End If

                    While Not .EOF
                        ' Each record takes two rows plus an optional separator, so a page break
                        ' is forced when fewer than 2 lines remain.
                        If glbLinhasRestantes < 2 Then
                            SaltaPagina()
                        End If

                        ' Pads the NIT with zeros to 11 digits and keeps it as an 11-character
                        ' string, so each Mid call below always finds a character.
                        LocNrNIT.Value = Format6(Format6(.Item("NrNIT").Value, "00000000000"), "@@@@@@@@@@@")
                        ' Adds punctuation by position as 3.5.2-1 digits. For example, 12345678901
                        ' becomes "123.45678.90-1", which is 14 characters.
                        LocNrNIT.Value = Mid(LocNrNIT.Value, 1, 1) & Mid(LocNrNIT.Value, 2, 1) & Mid(LocNrNIT.Value, 3, 1) & "." & Mid(LocNrNIT.Value, 4, 1) & Mid(LocNrNIT.Value, 5, 1) & Mid(LocNrNIT.Value, 6, 1) & Mid(LocNrNIT.Value, 7, 1) & Mid(LocNrNIT.Value, 8, 1) & "." & Mid(LocNrNIT.Value, 9, 1) & Mid(LocNrNIT.Value, 10, 1) & "-" & Mid(LocNrNIT.Value, 11, 1)

                        ' The first row holds the start date followed by "a", plus the NIT,
                        ' council registration and name. The last three are cut to 17, 33 and 56
                        ' characters and padded with spaces to those widths, so the columns line
                        ' up with the header.
                        locLinha = "| " & Format6(.Item("dtInicio").Value, "dd/mm/yyyy") & "  a | " & Mid(LocNrNIT.Value, 1, 17) & String6(17 - Len6(Mid(LocNrNIT.Value, 1, 17)), " ") & " | " & Mid(.Item("NrRegConselho").Value, 1, 33) & String6(33 - Len6(Mid(.Item("NrRegConselho").Value, 1, 33)), " ") & " | " & Mid(.Item("nmResponsavel").Value, 1, 56) & String6(56 - Len6(Mid(.Item("nmResponsavel").Value, 1, 56)), " ") & " |"
                        locsalto2 = ""
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1

                        ' The second row of the record holds only the end date, under the start
                        ' date from the row above.
                        locLinha = "| " & Format6(.Item("dtFim").Value, "dd/mm/yyyy") & "    |                   |                                   |                                                          |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        .MoveNext()
                        ' The separator row is printed only between records, never after the last
                        ' one.
                        If Not .EOF Then
                            locLinha = locCabecalho(4)
                            locsalto2 = locsalto(4)
                            AdicionaNaMatrizEmissao()
                            supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1
                        End If

                    End While
                Finally
                    ' The recordset is closed whether the loop ends normally or throws.
                    .Close()
                End Try
            End With

            ' Bottom border of the table, followed by one blank line.
            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = ""
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

        Catch ex As Exception
            ' The Err object is passed on, not ex.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the final block: responsibility text, legal representative with issue date, and
    ''' observations. Unlike the method above, it has no exception handler of its own.
    ''' </summary>
    Private Sub ImprimeQuadroFinal()

        ReDim locCabecalho(0)
        ReDim locsalto(0)

        ' A blank or all-space responsibility text is replaced by a warning, so the text loop
        ' below always runs at least once.
        If Trim(locdstexto) = "" Then
            locdstexto = " ATENÇÃO falta texto de responsabilidade do ppp."
        End If

        ' Asks for 32 free lines before starting, so the opening part of the block isn't split
        ' across pages.
        If glbLinhasRestantes < 32 Then
            Call SaltaPagina()
        End If

        'linha em branco
        locLinha = ""
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        'RODAPE 
        locDados = "| RESPONSÁVEIS PELAS INFORMAÇÕES" & Space(99) & "|"
        ' The same footer title is sent twice, first with "<CR>" and then with an empty jump
        ' value, and the counter goes up only once.
        locLinha = locDados
        locsalto2 = "<CR>"
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)

        locLinha = locDados
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "      " & String6(125, " ") & " "
        locsalto2 = "<CR>"
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)

        locLinha = "|" & String6(130, "_") & "|"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locContador2 = 0

        ' Splits the text into 128-character pieces. For example, 300 characters give starts 1,
        ' 129 and 257, so three pieces. The limit uses the trimmed length, but Mid reads from the
        ' untrimmed text.
        For locContador = 1 To Len6(Trim(locdstexto)) Step 128

            locContador2 += 1
            ' A blank line is printed before every piece except the first.
            If locContador > 1 Then
                locLinha = ""
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            End If
            ' Each piece is padded to 128 characters. With a space on each side and the pipes, the
            ' row is 132 wide.
            locLinha = "|" & Space(1) & Mid(locdstexto, locContador, 128) & String6(128 - Len6(Mid(locdstexto, locContador, 128)), " ") & " |"

            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
        Next locContador


        ' When there are fewer than 6 pieces, six blank bordered rows are added, not six minus the
        ' count. For example, 3 pieces are followed by 6 blank rows, and 6 or more pieces get
        ' none.
        If locContador2 < 6 Then
            For locContador2 = 1 To 6
                locLinha = "|" & Space(130) & "|"
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            Next locContador2
        End If


        locLinha = ""
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|" & String6(130, " ") & "|"
        locsalto2 = "<CR>"
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|" & String6(130, "_") & "|"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        ' Resets the header arrays to indices 1 to 5 for the representative section.
        ReDim locCabecalho(0)
        ReDim locCabecalho(5)

        ReDim locsalto(0)
        ReDim locsalto(5)

        ' NOMES DAS COLUNAS
        locCabecalho(1) = "| 19- Data Emissão PPP   | 20 | REPRESENTANTE LEGAL DA EMPRESA                                                                     |"
        locCabecalho(2) = "|" & String6(130, "_") & "|"
        locsalto(1) = "<CR>"
        locsalto(2) = ""

        locLinha = locCabecalho(1)
        locsalto2 = locsalto(1)
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)

        locLinha = locCabecalho(2)
        locsalto2 = locsalto(2)
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1


        locCabecalho(3) = "|                        | 20.1- NIT                      | 20.2- Nome                                                             |"
        ' The representative's NIT is padded to 11 digits without punctuation, and the name is cut
        ' and padded to 64 characters. It is read from snpInst, which must already be positioned
        ' on a record when this line runs.
        locCabecalho(4) = "|                        |       " & Format6(Format6(snpInst.Item("NrPis").Value, "00000000000"), "@@@@@@@@@@@") & "              |       " & Mid(snpInst.Item("nmResponsavel").Value, 1, 64) & String6(64 - Len6(Mid(snpInst.Item("nmResponsavel").Value, 1, 64)), " ") & " |"
        locCabecalho(5) = "|                        |________________________________ ________________________________________________________________________|"
        locsalto(3) = ""
        locsalto(4) = "<CR>"
        locsalto(5) = ""

        ' Whenever glbSaltouPagina is set, SaltaPagina is called again before the next row. The
        ' same check is repeated between each of the three representative rows.
        If glbSaltouPagina Then
            SaltaPagina()
        End If

        locLinha = locCabecalho(3)
        locsalto2 = locsalto(3)
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        If glbSaltouPagina Then
            SaltaPagina()
        End If

        locLinha = locCabecalho(4)
        locsalto2 = locsalto(4)
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)

        If glbSaltouPagina Then
            SaltaPagina()
        End If

        locLinha = locCabecalho(5)
        locsalto2 = locsalto(5)
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        ' The issue date typed in mskDtEmissao is formatted as day/month/year in the first column.
        locLinha = "|     " & Format6(mskDtEmissao.Text, "dd/mm/yyyy") & "         |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        ' The signature line is printed in the name column and the stamp caption in the NIT
        ' column, with blank rows around them.
        locLinha = "|                        |                                |                __________________________________________              |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |            (Carimbo)           |                               (Assinatura)                             |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = "|                        |                                |                                                                        |"
        locsalto2 = "<CR>"
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = " " & String6(130, "_") & " "
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locLinha = ""
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        ' The title text and 117 spaces add up to 132 characters, the same width as the borders.
        locLinha = "| OBSERVAÇÕES" & Space(117) & " |"
        locsalto2 = "<CR>"
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)

        locLinha = "|" & String6(130, "_") & "|"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1

        locContador2 = 0

        ' Splits the observations into pieces the same way as the responsibility text. Empty
        ' observations give no pieces, so six blank rows follow.
        For locContador = 1 To Len6(Trim(txtDsObservacao.Text)) Step 128

            locContador2 += 1
            If locContador > 1 Then
                locLinha = ""
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            End If
            locLinha = "|" & Space(1) & Mid(txtDsObservacao.Text, locContador, 128) & String6(128 - Len6(Mid(txtDsObservacao.Text, locContador, 128)), " ") & " |"

            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
        Next locContador

        If locContador2 < 6 Then
            For locContador2 = 1 To 6
                locLinha = "|" & Space(130) & "|"
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1
            Next locContador2
        End If


        ' Closing border of the observations box, which ends the report block.
        locLinha = "|" & String6(130, "_") & "|"
        locsalto2 = ""
        AdicionaNaMatrizEmissao()
        supImprimeLinha(locLinha, locsalto2)
        locContlin += 1
    End Sub


End Class
