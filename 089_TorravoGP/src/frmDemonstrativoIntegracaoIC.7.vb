' Builds the header and trailer lines of a fixed-width integration file. Each method walks every
' row of the field-layout recordset snpFormatacaoArquivo and writes that field's characters into
' the character buffer LinhaTrabalho, mostly starting at the row's nrColuna. It then joins the
' buffer and prints it as one line to file number 1. Codes 9001 to 9007 and 9999 are generated
' fields: processing date, current time, zero or blank fill, the totals locValorTotal and
' locTotalLancamentos, and literal text. Any other code is looked up through funBuscaCampo for the
' LocIntegracaoLotacao entry at LocContadorInt, then laid out by its tpCampo. File 1, the
' recordset and LocContadorInt must all be ready before either method runs.
Imports PCSComum.modComum
Imports Torravo.GP.modMDI
Imports Torravo.GP.modDB
Imports Torravo.GP.modRotinas
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Read right after MontaDataProcessamento runs in case 9001, then overwritten in place with
    ''' its own text formatted by the row's date mask.
    ''' </summary>
    Dim locData As Object
    ''' <summary>
    ''' Text of Now formatted with the row's time mask, rebuilt at every 9002 row, so header and
    ''' trailer each carry the time they were built.
    ''' </summary>
    Dim locDataGravacao As Object

    ''' <summary>
    ''' Fills one record from the layout rows and prints it. Layout rows are applied in recordset
    ''' order, so a later row whose columns overlap an earlier one overwrites those positions.
    ''' </summary>
    Private Sub MontaLinhaHeader()
        Dim locContadorLinha, locContadorBytes, locContador3 As Short
        Dim locPosicaoInicial As Short

        ' ReDim discards the previous line's characters, so positions no field covers stay empty.
        ' Indices run 0 to locNrBytesRegistro and nrColuna is used directly as an index, so a
        ' field reaching past locNrBytesRegistro raises an out-of-range error.
        ReDim LinhaTrabalho(locNrBytesRegistro)
        ' Rewinds because the same layout recordset is walked once per line built.
        snpFormatacaoArquivo.MoveFirst()

        Do Until snpFormatacaoArquivo.EOF

            Select Case snpFormatacaoArquivo("cdCampo").Value
                Case 9001
                    MontaDataProcessamento()

                    LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    ' Only nrTamanhoCampo characters are then copied. If the formatted date is
                    ' shorter, Mid returns empty text for the missing characters, and those
                    ' positions get no character.
                    locData = Format6(locData, LocMascara, 0, 0)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = Mid(locData, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9002
                    LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    locDataGravacao = Format6(Now, LocMascara, 0, 0)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = Mid(locDataGravacao, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9003
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        ' Code 9003 writes nrTamanhoCampo zeros; code 9004 below does the same
                        ' with blanks.
                        LinhaTrabalho(locPosicaoInicial) = "0"
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9004
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = " "
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9005
                    ' Right-aligns the total and pads it with leading zeros. With "123" and size 6
                    ' the output is "000123". Writing continues from locPosicaoInicial as it
                    ' stands, because this branch does not read nrColuna.
                    locCampoTrabalho = Trim(Str6(locValorTotal))
                    locContador3 = 0

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        ' A digit is taken only once the remaining width (size minus position) is
                        ' at most Len-1. If the text is longer than the field, e.g. "12345678"
                        ' into size 6, the test never holds and the first six characters "123456"
                        ' are written.
                        If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                            LinhaTrabalho(locPosicaoInicial) = "0"
                        Else
                            locContador3 = locContador3 + 1
                            LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                        End If
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9007
                    ' Same zero-padded, right-aligned layout as code 9005, applied to the entry
                    ' count.
                    locCampoTrabalho = Trim(Str6(locTotalLancamentos))
                    locContador3 = 0

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                            LinhaTrabalho(locPosicaoInicial) = "0"
                        Else
                            locContador3 = locContador3 + 1
                            LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                        End If
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next


                Case 9999
                    ' Code 9999 is literal text held in the layout row itself.
                    locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                    locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        ' Characters are copied from the raw dsCampo value; a value shorter than
                        ' the field yields empty positions at its end.
                        LinhaTrabalho(locPosicaoInicial) = Mid(snpFormatacaoArquivo("dsCampo").Value, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case Else
                    ' Single quotes in cdLotacao are doubled so a code like A'B stays inside one
                    ' SQL string literal. cdVerba is appended unquoted, as a number.
                    locchave = " where cdLotacao = '" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
                    locchave += " and cdVerba = " & LocIntegracaoLotacao(LocContadorInt).cdverba
                    ' The value returned by funBuscaCampo is placed by the type-driven block
                    ' below, not inside this Select.
                    locCampoTrabalho = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value, locchave)

            End Select

            ' Codes from 9000 up were already written above; only looked-up fields are laid out
            ' here.
            If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
                locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                Select Case snpFormatacaoArquivo("tpCampo").Value
                    ' Left-aligned and padded with blanks, truncated at the field size: "ABC" in
                    ' size 5 gives "ABC  ", and "ABCDEFG" gives "ABCDE".
                    Case "A"

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If locContadorLinha > Len6(locCampoTrabalho) Then
                                LinhaTrabalho(locPosicaoInicial) = " "
                                ' Jumping to SaiLoop skips the Mid copy but still advances the
                                ' position, so each column of the field is written exactly once.
                                GoTo SaiLoop
                            End If
                            LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContadorLinha, 1)
SaiLoop:
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    ' Types N, D and H share the same zero-padded, right-aligned layout used for
                    ' 9005: "42" in size 5 gives "00042".
                    Case "N"
                        locContador3 = 0

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"
                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    Case "D"
                        locContador3 = 0
                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"
                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    Case "H"
                        locContador3 = 0

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"

                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                End Select

            End If

            snpFormatacaoArquivo.MoveNext()

        Loop

        ' Joins from index 0, so the header line holds locNrBytesRegistro + 1 characters.
        LinhaBordero = ""
        For locContadorBytes = 0 To locNrBytesRegistro
            LinhaBordero = LinhaBordero & LinhaTrabalho(locContadorBytes)
        Next locContadorBytes
        ' File number 1 must already be open for output.
        VB6FileMethods.FilePrintLine6(1, LinhaBordero)


    End Sub

    ''' <summary>
    ''' Same field handling as MontaLinhaHeader, with the differences noted below.
    ''' </summary>
    Private Sub MontaLinhaTrailer()
        Dim locContadorLinha, locContadorBytes, locContador3 As Short
        Dim locPosicaoInicial As Short

        ReDim LinhaTrabalho(locNrBytesRegistro)
        snpFormatacaoArquivo.MoveFirst()

        Do Until snpFormatacaoArquivo.EOF

            Select Case snpFormatacaoArquivo("cdCampo").Value
                Case 9001
                    ' Date, time, fill, total and literal cases repeat the header's logic exactly,
                    ' including 9005 and 9007 continuing from the current position.
                    MontaDataProcessamento()

                    LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    locData = Format6(locData, LocMascara, 0, 0)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = Mid(locData, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9002
                    LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    locDataGravacao = Format6(Now, LocMascara, 0, 0)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = Mid(locDataGravacao, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9003
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = "0"
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9004
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = " "
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9005
                    locCampoTrabalho = Trim(Str6(locValorTotal))
                    locContador3 = 0

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                            LinhaTrabalho(locPosicaoInicial) = "0"
                        Else
                            locContador3 = locContador3 + 1
                            LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                        End If
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9007
                    locCampoTrabalho = Trim(Str6(locTotalLancamentos))
                    locContador3 = 0

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                            LinhaTrabalho(locPosicaoInicial) = "0"
                        Else
                            locContador3 = locContador3 + 1
                            LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                        End If
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case 9999
                    locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                    locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                    locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                    For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoInicial) = Mid(snpFormatacaoArquivo("dsCampo").Value, locContadorLinha, 1)
                        locPosicaoInicial = locPosicaoInicial + 1
                    Next

                Case Else
                    ' The lookup key again comes from the LocIntegracaoLotacao entry at
                    ' LocContadorInt, so the trailer reflects whichever entry that index points to
                    ' at call time.
                    locchave = " where cdLotacao = '" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
                    locchave += " and cdVerba = " & LocIntegracaoLotacao(LocContadorInt).cdverba
                    locCampoTrabalho = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value, locchave)

            End Select

            ' The threshold here is 8000, so a code from 8000 to 8999 still reaches funBuscaCampo
            ' but writes nothing.
            If snpFormatacaoArquivo("cdCampo").Value < 8000 Then
                locPosicaoInicial = snpFormatacaoArquivo("nrColuna").Value

                Select Case snpFormatacaoArquivo("tpCampo").Value
                    Case "A"

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value

                            ' Compares against Len-1, so a field drops the text's last character:
                            ' "ABC" in size 5 gives "AB   ".
                            If locContadorLinha > Len6(locCampoTrabalho) - 1 Then
                                LinhaTrabalho(locPosicaoInicial) = " "
                            Else
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContadorLinha, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    Case "N"
                        locContador3 = 0

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' Types N, D and H right-align with leading zeros exactly as in the
                            ' header.
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"
                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    Case "D"
                        locContador3 = 0
                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"
                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next

                    Case "H"
                        locContador3 = 0

                        For locContadorLinha = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locContadorLinha) Then
                                LinhaTrabalho(locPosicaoInicial) = "0"

                            Else
                                locContador3 = locContador3 + 1
                                LinhaTrabalho(locPosicaoInicial) = Mid(locCampoTrabalho, locContador3, 1)
                            End If
                            locPosicaoInicial = locPosicaoInicial + 1
                        Next
                End Select

            End If
            snpFormatacaoArquivo.MoveNext()
        Loop

        LinhaBordero = ""
        ' Starts at 1, so index 0 is left out and the trailer holds locNrBytesRegistro characters,
        ' one fewer than the header.
        For locContadorBytes = 1 To locNrBytesRegistro
            LinhaBordero = LinhaBordero & LinhaTrabalho(locContadorBytes)
        Next locContadorBytes

        ' Written to the same file number 1 as the header; the trailer comes after whatever was
        ' printed between the two calls.
        VB6FileMethods.FilePrintLine6(1, LinhaBordero)

    End Sub

End Class
