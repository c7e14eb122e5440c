' Builds the detail records of a fixed-layout export file for the employee currently positioned in
' snpSelecao, driven by the layout rows stored in FormatacaoArquivo. MontaLinhaDetalhe reads the
' layout's detail fields in line and column order. It works out each field's value from the
' selection, company, payroll-entry or fixed sources and places its characters at the layout
' column of a per-line character buffer, which is then written to the open output file. In
' parallel it lays the same values side by side in LinhaImp, a 500-character report line that is
' printed once at the end when inImpressao is set. It depends on class state set up elsewhere,
' such as snpSelecao, snpEmpresa, locVerbas, locNrBytesRegistro, locNumeroArquivo and the
' totalization arrays, and it leaves locNumeroSequencial and LocvlAcumulado updated in those
' fields.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary.modSUPRINT
Imports SUControls.ctlSUGrade
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports GARMETIX.Febraban.Lib.utils
Imports VBLibrary


Partial Public Class clrGeraLiquidos
    Inherits SUControlador
    ''' <summary>
    ''' Writes one output-file line per distinct nrLinha of the detail layout, then prints the
    ''' accumulated report line. Codes 9000 and above are written straight into LinhaTrabalho inside
    ''' their own case. Lower codes only set LocCampoTrabalho in the first Select and are placed
    ''' afterwards according to tpCampo, and that placement is the only path that writes into
    ''' LinhaImp.
    ''' </summary>
    Private Sub MontaLinhaDetalhe()

        ' locColunaCampo and locColunaInicioCampo keep the size and start column of the last
        ' sequence-number field (code 9006), so the number can be copied into the report line
        ' after the record is assembled.
        Dim locColunaCampo As Int16
        Dim locColunaInicioCampo As Int16
        Dim locPosicao As Int16
        Dim locPosicaoCampo As Int16
        Dim locPosicaoAux As Int16
        Dim locNrLinha As Int16
        Dim locNomeCampo As String = ""
        ' Report column where the next field starts. It grows by the field width plus two
        ' separating blanks and is never reset between record lines, so all lines of the layout
        ' share one report line.
        Dim locColunaImpressao As Int16 = 1
        Dim locTamanhoCampo As Int16
        Dim locNumberTrabalho As Integer
        ' Thirteen-character holder for the report form of a decimal numeric field; its value is
        ' trimmed before use so the padding does not shift the right alignment.
        Dim locFormatNumber As New VB6FixedString(13)

        ' LinhaImp is blanked once per call; the Mid assignments below overwrite parts of it and
        ' never change its 500-character length.
        LinhaImp = Space(500)

        ' With sequence numbering on, report columns 1 to 11 are kept free for the sequence
        ' number, which is right-aligned to end at column 9 near the end of the method.
        If locTemSequencia <> 0 Then
            locColunaImpressao = 12
        End If

        ' Layout query for the detail rows (type 2) of the chosen format, leaving out the header
        ' and trailer record sequences. Ordering by nrLinha and then nrColuna lets the loops below
        ' treat consecutive rows with the same nrLinha as one output line.
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Val(Me.mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegHeader
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegTrailer
        glbSQL = glbSQL & " and cdTipoRegistro = 2 "
        glbSQL = glbSQL & "ORDER BY nrLinha, nrColuna"

        ' If the layout cannot be opened, no record is written and the report line is not printed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpFormatacaoArquivo) Then
            Exit Sub
        End If

        'fichafinanceira
        If VB6ArrayMethods.UBound6(locVerbas, 1) > 0 Then
            ' Payroll entries are loaded only when locVerbas has entries, indexed from 1. The
            ' query joins FichaFinanceira to Verba for this registration and contract, the first
            ' day of the competence month typed in mskdtMovimento, and the current calculation
            ' type.
            glbSQL = "Select FichaFinanceira.*, Verba.dsVerba, Verba.tpCategoria from Verba,FichaFinanceira"
            glbSQL = glbSQL & " where cdMatricula = " & snpSelecao("cdMatricula").Value
            glbSQL = glbSQL & " and   sqContrato  = " & snpSelecao("Sqcontrato").Value
            ' The date is built as day 01 plus the month/year text of the mask, then formatted
            ' month-first between # signs.
            glbSQL = glbSQL & " and   dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   tpCalculo = " & locTpCalculo
            ' Calculation types 8, 9 and 10 are further narrowed to the sequence chosen in
            ' cboSqCalculo.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and   sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " and   ( "
            ' Appends one "cdVerba =n or " test per entry. The Mid below drops the trailing "or "
            ' and closes the parenthesis, so verbas 10 and 20 give ( FichaFinanceira.cdVerba =10
            ' or FichaFinanceira.cdVerba =20 ).
            For locPosicao = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
                glbSQL = glbSQL & "FichaFinanceira.cdVerba =" & locVerbas(locPosicao).cdverba & " or "
            Next
            glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 3) & ")"
            glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba"
            ' A failed query also ends the method before any record is written.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, SnpFichaFinanceira) Then
                Exit Sub
            End If
        End If

        ' Outer loop: one pass per layout line number, each producing one record in the output
        ' file.
        Do While Not snpFormatacaoArquivo.EOF

            ' A fresh buffer for each record. Element n holds the character for layout column n,
            ' so nrColuna values act as positions up to locNrBytesRegistro.
            ReDim LinhaTrabalho(locNrBytesRegistro)

            ' The inner loop consumes every layout row that shares this line number. It stops on
            ' the first row of the next line, or leaves through the explicit EOF check before its
            ' condition reads a field again.
            locNrLinha = snpFormatacaoArquivo("nrLinha").Value

            Do While locNrLinha = snpFormatacaoArquivo("nrLinha").Value
                    ' Registration fields are matched by their description text rather than by
                    ' code. The registration is zero-padded to seven digits; the first six form
                    ' the number and the last one the check digit, so 123456 gives 012345 and 6.
                    If snpFormatacaoArquivo("dsCampo").Value = "Código Matrícula(Número)" Then
                        LocCampoTrabalho = VB.Mid(VB6Methods.Format6(snpSelecao("cdMatricula").Value, "0000000", 0, 0), 1, 6)
                    ElseIf snpFormatacaoArquivo("dsCampo").Value = "Código Matrícula(Dígito)" Then
                        LocCampoTrabalho = VB.Right(VB6Methods.Format6(snpSelecao("cdMatricula").Value, "0000000", 0, 0), 1)
                    Else
                        Select Case snpFormatacaoArquivo("cdCampo").Value
                            ' Payroll-entry fields start as a blank and take their value from the
                            ' FichaFinanceira row whose verba equals the layout's vlConteudo. If
                            ' several rows match, the last one read wins. Each match is also added
                            ' to every totalization slot whose name equals the field's column
                            ' name.
                            Case 118, 120, 121, 122, 123, 124, 127
                                LocCampoTrabalho = " "
                                If SnpFichaFinanceira.RecordCount > 0 Then
                                    ' The scan restarts from the first row for every such field,
                                    ' because all of these fields share one recordset.
                                    SnpFichaFinanceira.MoveFirst()
                                    locNomeCampo = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)
                                    Do While Not SnpFichaFinanceira.EOF
                                        If SnpFichaFinanceira("cdverba").Value = snpFormatacaoArquivo("vlConteudo").Value Then
                                            ' For verba 1013 the amount comes from the selection's
                                            ' vlParcela instead of the payroll row, both for the
                                            ' field value and for the running total.
                                            If snpFormatacaoArquivo("vlConteudo").Value = 1013 Then
                                                If snpFormatacaoArquivo("nrDecimaisCampo").Value > 0 Then
                                                    LocCampoTrabalho = VB6Methods.Format6(snpSelecao("vlParcela").Value, "0.00", 0, 0)
                                                Else
                                                    LocCampoTrabalho = snpSelecao("vlParcela").Value
                                                End If
                                                For locPosicaoAux = 1 To VB6ArrayMethods.UBound6(LocdsCampoTotalizacao, 1)
                                                    If LocdsCampoTotalizacao(locPosicaoAux) = locNomeCampo Then
                                                        LocvlAcumulado(locPosicaoAux) = LocvlAcumulado(locPosicaoAux) + snpSelecao("vlParcela").Value
                                                    End If
                                                Next
                                            Else
                                                If snpFormatacaoArquivo("nrDecimaisCampo").Value > 0 Then
                                                    LocCampoTrabalho = VB6Methods.Format6(SnpFichaFinanceira(locNomeCampo).Value, "0.00", 0, 0)
                                                Else
                                                    LocCampoTrabalho = SnpFichaFinanceira(locNomeCampo).Value
                                                End If
                                                For locPosicaoAux = 1 To VB6ArrayMethods.UBound6(LocdsCampoTotalizacao, 1)
                                                    If LocdsCampoTotalizacao(locPosicaoAux) = locNomeCampo Then
                                                        LocvlAcumulado(locPosicaoAux) = LocvlAcumulado(locPosicaoAux) + SnpFichaFinanceira(locNomeCampo).Value
                                                    End If
                                                Next
                                            End If
                                        End If
                                        SnpFichaFinanceira.MoveNext()
                                    Loop
                                End If
                            ' Codes 9001 to 9009 and 9999 write directly into the record buffer at
                            ' nrColuna. They never reach the tpCampo placement or the report line,
                            ' because that part runs only for codes below 9000.
                            Case 9001
                                ' MontaDataProcessamento sets locData. It is then formatted with
                                ' the mask returned by funTiraMascaraData and copied one character
                                ' per column for nrTamanhoCampo columns.
                                MontaDataProcessamento()
                                LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                                locData = VB6Methods.Format6(locData, LocMascara, 0, 0)
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = VB.Mid(locData, locPosicaoAux, 1)
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9002
                                LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                                ' The current clock is formatted with the time mask from
                                ' funTiraMascaraHora, so each record gets the time at which it was
                                ' built.
                                locDataGravacao = VB6Methods.Format6(Now, LocMascara, 0, 0)
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = VB.Mid(locDataGravacao, locPosicaoAux, 1)
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9003
                                ' Code 9003 fills the field with zeros and 9004 with blanks,
                                ' whatever the data. Codes 9005 and 9007 write nothing and leave
                                ' those columns as the ReDim left them.
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = "0"
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9004
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = " "
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9005

                            Case 9006
                                ' The sequence number is incremented once per record that contains
                                ' this field, then right-aligned with leading zeros. With size 6
                                ' and counter 42, a zero is written while Len-1 < 6-i, that is for
                                ' i = 1 to 4, then 4 and 2, giving 000042.
                                locNumeroSequencial = locNumeroSequencial + 1
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                LocCampoTrabalho = Trim(VB6Methods.Str6(locNumeroSequencial))
                                locColunaCampo = snpFormatacaoArquivo("nrTamanhoCampo").Value
                                locColunaInicioCampo = snpFormatacaoArquivo("nrColuna").Value
                                locPosicaoCampo = 0
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    If VB6Methods.Len6(LocCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicaoAux) Then
                                        LinhaTrabalho(locPosicao) = "0"
                                    Else
                                        locPosicaoCampo = locPosicaoCampo + 1
                                        LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoCampo, 1)
                                    End If
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9007

                            Case 9008
                                ' Fixed text taken from dsCampo is copied, as stored, into the
                                ' field's columns.
                                LocCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = VB.Mid(snpFormatacaoArquivo("dsCampo").Value, locPosicaoAux, 1)
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9009
                                LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))

                                ' Last day of the competence month: the first of that month plus
                                ' one month, minus one day. A February competence in a leap year
                                ' yields day 29, and an April one yields day 30.
                                locData = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(snpSelecao("DtCompetencia").Value, "mm/yyyy", 0, 0)))
                                locData = VB6Methods.Format6(locData, LocMascara, 0, 0)

                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = VB.Mid(locData, locPosicaoAux, 1)
                                    locPosicao = locPosicao + 1
                                Next
                            Case 9999
                                ' Code 9999 is a literal constant from dsCampo, with accents
                                ' stripped before it is copied.
                                LocCampoTrabalho = snpFormatacaoArquivo("dsCampo").Value
                                LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                                locPosicao = snpFormatacaoArquivo("nrColuna").Value
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoAux, 1)
                                    locPosicao = locPosicao + 1
                                Next
                            ' Codes 57 and 222 read the selection column named by funBuscaCampo
                            ' without decimal formatting. Code 206 uses LocDtMovimento, and 258
                            ' uses the payment date typed on the form.
                            Case 57
                                locNomeCampo = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)
                                LocCampoTrabalho = snpSelecao(locNomeCampo).Value
                            Case 206
                                LocCampoTrabalho = LocDtMovimento
                            Case 222
                                locNomeCampo = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)
                                LocCampoTrabalho = snpSelecao(locNomeCampo).Value
                            Case 258
                                LocCampoTrabalho = mskdtPagamentoArquivo.Text
                            Case Else
                                ' Any other code is mapped to a column name. Names containing
                                ' Empresa are read from snpEmpresa using the part after the first
                                ' dot. Other names are read from the selection, with two decimals
                                ' when the layout has decimals. When the name is empty,
                                ' LocCampoTrabalho is not assigned here and keeps its earlier
                                ' content.
                                locNomeCampo = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value)

                                If locNomeCampo <> "" Then
                                    If InStr(locNomeCampo, "Empresa") > 0 Then
                                        LocCampoTrabalho = snpEmpresa(VB.Mid(locNomeCampo, InStr(1, locNomeCampo, ".") + 1)).Value
                                    Else
                                        If snpFormatacaoArquivo("nrDecimaisCampo").Value > 0 Then
                                            LocCampoTrabalho = VB6Methods.Format6(snpSelecao(locNomeCampo).Value, "0.00", 0, 0)
                                        Else
                                            LocCampoTrabalho = snpSelecao(locNomeCampo).Value
                                        End If
                                    End If
                                End If

                        End Select
                    End If

                    If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
                        ' The report width is the trimmed description length, replaced by 7 for
                        ' code 55, 2 for codes 135 and 222, and 14 for code 57, then raised to
                        ' nrTamanhoCampo when that is larger. For example, a 20-character
                        ' description with size 8 gives a width of 20.
                        locTamanhoCampo = VB6Methods.Len6(Trim(snpFormatacaoArquivo("dsCampo").Value))
                        If snpFormatacaoArquivo("cdCampo").Value = 55 Then
                            locTamanhoCampo = 7
                        ElseIf snpFormatacaoArquivo("cdCampo").Value = 135 Or snpFormatacaoArquivo("cdCampo").Value = 222 Then
                            locTamanhoCampo = 2
                        ElseIf snpFormatacaoArquivo("cdCampo").Value = 57 Then
                            locTamanhoCampo = 14
                        End If
                        If snpFormatacaoArquivo("nrTamanhoCampo").Value > locTamanhoCampo Then
                            locTamanhoCampo = snpFormatacaoArquivo("nrTamanhoCampo").Value
                        End If

                        locPosicao = snpFormatacaoArquivo("nrColuna").Value

                        Select Case snpFormatacaoArquivo("tpCampo").Value
                            ' Alphanumeric fields go to the report as they are, left-aligned and
                            ' cut to the width. The file gets them without accents, left-aligned,
                            ' and blank-filled or cut to nrTamanhoCampo.
                            Case "A"
                                Mid(LinhaImp, locColunaImpressao, locTamanhoCampo) = LocCampoTrabalho
                                LocCampoTrabalho = funTiraAcentuacao(LocCampoTrabalho)
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    If locPosicaoAux > VB6Methods.Len6(LocCampoTrabalho) Then
                                        LinhaTrabalho(locPosicao) = " "
                                    Else
                                        LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoAux, 1)
                                    End If
                                    locPosicao = locPosicao + 1
                                Next
                            Case "N"
                                locPosicaoCampo = 0
                                If UCase(snpFormatacaoArquivo("dsMascaraCampo").Value) = "CPF" Then
                                    LocCampoTrabalho = FormataCPF(LocCampoTrabalho)
                                End If

                                ' With decimals, a comma-decimal value goes through
                                ' funFormataValor if the mask has a comma, has the comma replaced
                                ' by a dot if the mask has a dot, and otherwise simply loses the
                                ' comma (123,45 becomes 12345). A value without a comma is
                                ' multiplied by 100, so 150 becomes 15000.
                                If snpFormatacaoArquivo("nrDecimaisCampo").Value > 0 Then
                                    If InStr(LocCampoTrabalho, ",") > 0 Then
                                        If InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, ",") > 0 Then
                                            LocCampoTrabalho = funFormataValor(LocCampoTrabalho, snpFormatacaoArquivo("nrDecimaisCampo").Value)
                                        ElseIf InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, ".") > 0 Then
                                            LocCampoTrabalho = Mid(LocCampoTrabalho, 1, InStr(LocCampoTrabalho, ",") - 1) & "." & Mid(LocCampoTrabalho, _
                                            InStr(LocCampoTrabalho, ",") + 1, VB6Methods.Len6(LocCampoTrabalho) - (InStr(LocCampoTrabalho, ",") - 1))
                                        Else
                                            LocCampoTrabalho = Mid(LocCampoTrabalho, 1, InStr(LocCampoTrabalho, ",") - 1) & Mid(LocCampoTrabalho, _
                                            InStr(LocCampoTrabalho, ",") + 1, VB6Methods.Len6(LocCampoTrabalho) - (InStr(LocCampoTrabalho, ",") - 1))
                                        End If
                                    Else
                                        LocCampoTrabalho = VB6Methods.Format6(Val(LocCampoTrabalho) * 100, "0", 0, 0)
                                    End If
                                End If

                                ' Without decimals, the value is formatted with nrTamanhoCampo
                                ' copies of the mask's first character, or of 0 when the mask has
                                ' no #, so 42 with size 5 gives 00042.
                                If snpFormatacaoArquivo("nrDecimaisCampo").Value = 0 Then
                                    If InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, "#") > 0 Then
                                        LocCampoTrabalho = VB6Methods.Format6(LocCampoTrabalho, VB6Methods.String6(snpFormatacaoArquivo("nrTamanhoCampo").Value, snpFormatacaoArquivo("dsMascaraCampo").Value), 0, 0)
                                    Else
                                        LocCampoTrabalho = VB6Methods.Format6(LocCampoTrabalho, VB6Methods.String6(snpFormatacaoArquivo("nrTamanhoCampo").Value, "0"), 0, 0)
                                    End If
                                End If

                                ' Right-aligns the value into the file columns. Leading positions
                                ' are zeros, or blanks for # masks. A value longer than the field
                                ' keeps its leftmost nrTamanhoCampo characters, because the
                                ' padding test is then false at every position.
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    If VB6Methods.Len6(LocCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicaoAux) Then
                                        If InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, "#") > 0 Then
                                            LinhaTrabalho(locPosicao) = " "
                                        Else
                                            LinhaTrabalho(locPosicao) = "0"
                                        End If
                                    Else
                                        locPosicaoCampo = locPosicaoCampo + 1
                                        LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoCampo, 1)
                                    End If
                                    locPosicao = locPosicao + 1
                                Next

                                ' With decimals and no dot, the integer text is divided by 10 to
                                ' the power of the number of decimals and shown with two places,
                                ' so 12345 with two decimals prints as 123.45 or 123,45 depending
                                ' on the decimal separator. It is right-aligned to end at the
                                ' field's last report column; otherwise the file text itself is
                                ' right-aligned there.
                                If snpFormatacaoArquivo("nrDecimaisCampo").Value > 0 And InStr(LocCampoTrabalho, ".") = 0 Then
                                    locNumberTrabalho = 1
                                    For locPosicaoAux = 1 To snpFormatacaoArquivo("nrDecimaisCampo").Value
                                        locNumberTrabalho = locNumberTrabalho * 10
                                    Next
                                    locFormatNumber.Value = VB6Methods.Format6(CInt(LocCampoTrabalho) / locNumberTrabalho, "0.00", 0, 0)
                                    Mid(LinhaImp, locColunaImpressao + locTamanhoCampo - VB6Methods.Len6(Trim(locFormatNumber.Value)), VB6Methods.Len6(Trim(locFormatNumber.Value))) = Trim(locFormatNumber.Value)
                                Else
                                    Mid(LinhaImp, locColunaImpressao + locTamanhoCampo - VB6Methods.Len6(LocCampoTrabalho), VB6Methods.Len6(LocCampoTrabalho)) = Trim(LocCampoTrabalho)
                                End If

                            Case "D"
                                Mid(LinhaImp, locColunaImpressao + locTamanhoCampo - VB6Methods.Len6(LocCampoTrabalho), VB6Methods.Len6(LocCampoTrabalho)) = Trim(LocCampoTrabalho)
                                locPosicaoCampo = 0
                                glbParametro = snpFormatacaoArquivo("dsMascaraCampo").Value
                                ' Every A in the date mask, in either case, is replaced by Y
                                ' before formatting, one per pass until none is left. The result
                                ' is then right-aligned in the file with leading blanks.
                                If InStr(UCase(glbParametro), "A") > 0 Then
                                    Do While InStr(UCase(glbParametro), "A") > 0
                                        Mid(glbParametro, InStr(UCase(glbParametro), "A"), 1) = "Y"
                                    Loop
                                End If
                                LocCampoTrabalho = VB6Methods.Format6(LocCampoTrabalho, glbParametro, 0, 0)
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    If VB6Methods.Len6(LocCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicaoAux) Then
                                        LinhaTrabalho(locPosicao) = " "
                                    Else
                                        locPosicaoCampo = locPosicaoCampo + 1
                                        LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoCampo, 1)
                                    End If
                                    locPosicao = locPosicao + 1
                                Next
                            Case "H"
                                ' H fields go to the report as they are and are right-aligned with
                                ' leading zeros in the file.
                                Mid(LinhaImp, locColunaImpressao, locTamanhoCampo) = LocCampoTrabalho
                                locPosicaoCampo = 0
                                For locPosicaoAux = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                    If VB6Methods.Len6(LocCampoTrabalho) - 1 < (snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicaoAux) Then
                                        LinhaTrabalho(locPosicao) = "0"
                                    Else
                                        locPosicaoCampo = locPosicaoCampo + 1
                                        LinhaTrabalho(locPosicao) = VB.Mid(LocCampoTrabalho, locPosicaoCampo, 1)
                                    End If
                                    locPosicao = locPosicao + 1
                                Next
                        End Select
                        'guarda a coluna onde se imprime o 1o. total
                        If snpFormatacaoArquivo("cdCampo").Value = 210 And locColunaTotal = 0 Then
                            locColunaTotal = locColunaImpressao
                        End If
                        ' Two blanks separate report columns, so a field at column 12 with width 8
                        ' moves the next field to column 22.
                        locColunaImpressao = locColunaImpressao + 2 + locTamanhoCampo
                    End If

                    snpFormatacaoArquivo.MoveNext()

                    If snpFormatacaoArquivo.EOF Then Exit Do
            Loop

            linhaBordero = ""
            ' The record is the concatenation of buffer elements 0 to locNrBytesRegistro, in
            ' order.
            For locPosicaoAux = 0 To locNrBytesRegistro
                linhaBordero = linhaBordero & LinhaTrabalho(locPosicaoAux)
            Next locPosicaoAux

            If locTemSequencia Then
                ' The sequence digits are read back from the record at the 9006 field's start
                ' column and size and right-aligned to end at report column 9, so a size of 6
                ' fills columns 4 to 9.
                Mid(LinhaImp, 10 - VB6Methods.Len6(Mid(linhaBordero, locColunaInicioCampo, locColunaCampo)) _
                                                      , VB6Methods.Len6(Mid(linhaBordero, locColunaInicioCampo, locColunaCampo))) _
                    = Mid(linhaBordero, locColunaInicioCampo, locColunaCampo)
            End If
            ' Each layout line becomes one output line, written before the next line number is
            ' processed.
            VB6FileMethods.FilePrintLine6(locNumeroArquivo, linhaBordero)
        Loop

        If inImpressao Then
            ' The report line holds every field of every layout line side by side and is printed
            ' once per call, right-trimmed.
            supImprimeLinha(RTrim(LinhaImp), "")
        End If
        If VB6ArrayMethods.UBound6(locVerbas, 1) > 0 Then
            ' The payroll recordset is opened only when verbas were given, so it is closed under
            ' the same condition.
            SnpFichaFinanceira.Close()
        End If

    End Sub

End Class
