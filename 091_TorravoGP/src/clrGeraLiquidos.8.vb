' Writes the trailer records of a fixed-width output file from layout rows held in the formatting
' recordset. Rows that share a line number make up one output line. Each row places one field into
' a character buffer, starting at its column and filling its stated width. The field comes from a
' fixed text, the current date or time, a running counter, an accumulated total or a selection
' column. Totals, counters, the selection recordset and the open file number all come from class
' state, so they must be filled before this procedure runs.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Imports SUControls


Partial Public Class clrGeraLiquidos
    Inherits SULibrary.SUControlador

    'DECLARACAO DE BLOCO DE MEMORIA GLOBAL

    Private Sub MontaLinhaTrailer()
        Dim locCampo As Object
        Dim locNrColuna As Short
        Dim locInd As Short
        Dim locNrLinha As Short
        Dim locNrCopia As Short
        Dim i As Short
        Dim locContador As Short
        Dim locCd As String

        locCd = ""

        ' Sizes the character buffer so that every column up to the record length can be
        ' addressed.
        ReDim LinhaTrabalho(locNrBytesRegistro)

        'Le registro de formatação do arquivo de bordero
        snpFormatacaoArquivo.MoveFirst()
        ' One pass of this outer loop produces one output line, so the layout rows for a line must
        ' be consecutive in the recordset's order.
        While Not snpFormatacaoArquivo.EOF
            locNrLinha = CShort(snpFormatacaoArquivo("nrLinha").Value)
            'Inicializa a linha de trabalho
            ReDim LinhaTrabalho(locNrBytesRegistro)

            ' Reads every layout row belonging to the current line number; the first row with a
            ' different number starts the next pass of the outer loop.
            While locNrLinha = snpFormatacaoArquivo("nrLinha").Value
                locCampo = snpFormatacaoArquivo("cdCampo").Value
                Select Case locCampo
                    Case 9001 'Data Processamento
                        MontaDataProcessamento()
                        ' The date mask from the layout row is converted before formatting, and
                        ' the first nrTamanhoCampo characters of the result are copied, one per
                        ' column.
                        LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        locData = VBLibrary.VB6Methods.Format6(locData, LocMascara, 0, 0)
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = Mid(locData, locNrCopia, 1)
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9002 'Hora Gravacao
                        LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        locDataGravacao = VBLibrary.VB6Methods.Format6(Now, LocMascara, 0, 0)
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = Mid(locDataGravacao, locNrCopia, 1)
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9003 'Zeros
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = "0"
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9004 'Brancos
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = " "
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9005 'Total do bordero
                        LocCampoTrabalho = ""
                        ' Scans the totalization codes; a later match overwrites an earlier one,
                        ' so the last matching total is the one written.
                        For locInd = 1 To VBLibrary.VB6ArrayMethods.UBound6(LoccdCampoTotalizacao, 1)
                            ' Code 56 takes its value from the per-type totals whose Nivel equals
                            ' the row's vlConteudo. Any other code matches the row's accumulator
                            ' number against the accumulated-value list at the same index.
                            If LoccdCampoTotalizacao(locInd) = 56 Then
                                For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocTotalTipoCC, 1)
                                    If LocTotalTipoCC(locContador).Nivel = snpFormatacaoArquivo("vlConteudo").Value Then
                                        LocCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(LocTotalTipoCC(locContador).valor1))
                                    End If
                                Next
                            Else
                                If snpFormatacaoArquivo("nrCampoAcumulador").Value = LoccdCampoTotalizacao(locInd) Then
                                    LocCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(LocvlAcumulado(locInd)))
                                End If
                            End If
                        Next

                        ' Produces an amount with implied decimals. If the layout mask has a
                        ' comma, funFormataValor receives the decimal count. Otherwise the comma
                        ' is removed: "12,50" has its comma at position 3, giving "12" & "50" =
                        ' "1250". A value with no comma is multiplied by 100, so "125" becomes
                        ' "12500".
                        If InStr(LocCampoTrabalho, ",") > 0 Then
                            If InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, ",") > 0 Then
                                LocCampoTrabalho = funFormataValor(LocCampoTrabalho, snpFormatacaoArquivo("nrDecimaisCampo").Value)
                            Else
                                LocCampoTrabalho = Mid(LocCampoTrabalho, 1, InStr(LocCampoTrabalho, ",") - 1) & Mid(LocCampoTrabalho, InStr(LocCampoTrabalho, ",") + 1, VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - (InStr(LocCampoTrabalho, ",") - 1))
                            End If
                        Else
                            LocCampoTrabalho = VBLibrary.VB6Methods.Format6(Val(LocCampoTrabalho) * 100, "0", 0, 0)
                        End If

                        i = 0
                        For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' Right-aligns with zero fill. Width 5 and "42" (length 2): for
                            ' positions 1 to 3 the test 1 < 4, 3, 2 holds and "0" is written. At
                            ' positions 4 and 5 it fails, so "4" and "2" are taken, giving
                            ' "00042". A value longer than the width never gets zero fill, and
                            ' only its leftmost characters are kept.
                            If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                LinhaTrabalho(locNrColuna) = "0"
                            Else
                                i = i + 1
                                LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                            End If
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9006 'Número Sequencial
                        ' The counter lives in class state, so each sequential-number field
                        ' continues from the value left by earlier lines instead of restarting at
                        ' 1.
                        locNumeroSequencial += 1
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        LocCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locNumeroSequencial))

                        i = 0
                        For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                LinhaTrabalho(locNrColuna) = "0"
                            Else
                                i = i + 1
                                LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                            End If
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9007 'Total de registros
                        ' locTotalLancamentos must already hold the final record count, because
                        ' this field only reads it.
                        LocCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locTotalLancamentos))
                        i = 0
                        For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                LinhaTrabalho(locNrColuna) = "0"
                            Else
                                i = i + 1
                                LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                            End If
                            locNrColuna = locNrColuna + 1
                        Next
                    Case 9008 'Texto do cabecalho
                        LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = Mid(snpFormatacaoArquivo("dsCampo").Value, locNrCopia, 1)
                            locNrColuna = locNrColuna + 1
                        Next

                    Case 9999 'texto trailer

                        LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                        locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                        For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(locNrColuna) = Mid(snpFormatacaoArquivo("dsCampo").Value, locNrCopia, 1)
                            locNrColuna = locNrColuna + 1
                        Next

                    ' Codes 206 and 258 and all database fields only set the working value here.
                    ' The placement by field type below writes them into the buffer.
                    Case 206 'Data Movimento
                        LocCampoTrabalho = LocDtMovimento
                    Case 258 ' Data de pagamento do arquivo
                        LocCampoTrabalho = mskdtPagamentoArquivo.Text
                    Case Else 'Campos do banco de dados
                        ' funBuscaCampo maps the layout code to a column name in the selection
                        ' recordset, and the value is read from that recordset's current record.
                        locCd = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)
                        LocCampoTrabalho = snpSelecao(locCd).Value
                End Select

                ' Codes of 8000 and above have already written themselves into the buffer above,
                ' so only lower codes go through the type-based placement.
                If snpFormatacaoArquivo("cdCampo").Value < 8000 Then
                    locNrColuna = snpFormatacaoArquivo("nrColuna").Value
                    Select Case snpFormatacaoArquivo("tpCampo").Value
                        ' Alphanumeric fields are left-aligned, padded on the right with spaces,
                        ' and cut to the field width.
                        Case "A"
                            For locNrCopia = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If locNrCopia > VBLibrary.VB6Methods.Len6(LocCampoTrabalho) Then
                                    LinhaTrabalho(locNrColuna) = " "
                                Else
                                    LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, locNrCopia, 1)
                                End If
                                locNrColuna = locNrColuna + 1
                            Next
                        ' Numeric fields use the same right-aligned zero fill as the counters, so
                        ' a value that is too long loses its rightmost digits.
                        Case "N"
                            i = 0
                            For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                    LinhaTrabalho(locNrColuna) = "0"
                                Else
                                    i = i + 1
                                    LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                                End If
                                locNrColuna = locNrColuna + 1
                            Next
                        Case "D"
                            i = 0
                            ' The date is formatted with the row's mask before the right-aligned
                            ' copy. A result shorter than the width is padded on the left with
                            ' zeros.
                            LocCampoTrabalho = VBLibrary.VB6Methods.Format6(LocCampoTrabalho, snpFormatacaoArquivo("dsMascaraCampo").Value, 0, 0)
                            For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                    LinhaTrabalho(locNrColuna) = "0"
                                Else
                                    i = i + 1
                                    LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                                End If
                                locNrColuna = locNrColuna + 1
                            Next
                        ' Time fields are copied as they arrive, with no mask applied, using the
                        ' same right-aligned zero fill.
                        Case "H"
                            i = 0
                            For locInd = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If VBLibrary.VB6Methods.Len6(LocCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locInd Then
                                    LinhaTrabalho(locNrColuna) = "0"
                                Else
                                    i = i + 1
                                    LinhaTrabalho(locNrColuna) = Mid(LocCampoTrabalho, i, 1)
                                End If
                                locNrColuna = locNrColuna + 1
                            Next
                    End Select
                End If
                ' Moves on to the next layout row before the line-number test is evaluated again.
                snpFormatacaoArquivo.MoveNext()
                ' Leaves at end of data, because the loop test would otherwise read a field with
                ' no current record.
                If snpFormatacaoArquivo.EOF Then Exit While
            End While

            linhabordero = ""
            ' Joins the buffer positions from index 0 through the record length into the text of
            ' one line.
            For locInd = 0 To locNrBytesRegistro
                linhabordero += LinhaTrabalho(locInd)
            Next
            'Grava registro trailer
            VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, linhabordero)

        End While

    End Sub


End Class
