' Checks one record of a variable-movement import file and writes it to the table chosen in
' cboTabela, sending each rejection to the error file held in locNumeroArquivoErro. The field
' table TabTabelaDBArquivo already holds the record's raw values and is walked once. That pass
' applies defaults, slices each value and converts it into a SQL literal, and copies the key
' values (matrícula, contract, CPF, verba, competência, rectification flag, amount) into class
' fields and the WHERE fragment locSQL. The employee and contract are then resolved by CPF or
' matrícula, and the verba, calendar, closed-calculation and absence rules are checked. The row is
' then inserted with the next free sqMovimento or, for absence verbas, added onto an existing row.
' Rejections log a line, usually set locRetornoCritica and increment glbTotalErros, and leave the
' method, while totals such as locvlrTotalImportado and locSomaImportados keep accumulating across
' calls.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modVBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls

Partial Public Class clrImportacaoMv
    Inherits SUControlador

    ''' <summary>
    ''' Works on the current record only and overwrites each dsConteudoCampo in place with defaults,
    ''' padded slices and normalized dates, which is what the restart at raiz relies on. Results
    ''' leave through class fields rather than a return value: locRetornoCritica, glbTotalErros, the
    ''' totals, locAviso and the SQL text in glbSQL.
    ''' </summary>
    Private Sub AlimentaTabela()

        Dim locCont1 As Short
        Dim locPosMes As Short
        Dim locPosAno As Short
        Dim locTamCpo As Short
        Dim locrsFuncionarioTemp As DAORecordset
        Dim LocVerba As Short
        ' Set when a default contract was filled in for an empty sqcontrato field. A rescinded
        ' contract is then replaced by an active one of the same matrícula instead of being
        ' rejected. It is not reset at raiz, so it stays set across that restart.
        Dim locAchouContrato As Short
        Dim locVlrMovimento As Decimal
        Dim locCdPessoa As Double
        Dim locValorCampo As Object

        Dim locdiaArrumado As String = ""
        Dim locmes As String = ""
        Dim locano As String = ""
        Dim loctrabalho As String = ""
        Dim nmArquivo As String = ""
        Dim locNomeCampos As String = ""
        Dim locValorCampos As String = ""
        Dim locInRetificacao As String = ""
        Dim locDtCompetencia As String = ""
        Dim locVlrCampoExclusivoDecimal As String = ""

        ' Tracks whether locrsFuncionarioTemp has already been read for cdPessoa and closed inside
        ' the sqMovimento search, so it is closed once whichever way the loop ends.
        Dim locFechouFuncionario As Boolean
        Dim locRecordBase As Object
        ' Set when, among several contracts of the same person, one is active or was rescinded in
        ' the month of glbDtRef. Once True it stays True for the rest of the scan and triggers the
        ' double-link warning.
        Dim locAchouDupla As Boolean
        Dim locAnoMesArrumado As String

        ' Maps the date layout chosen in cboFormatoDataO to 1-based Mid start positions of month
        ' and year, used only when a date field cannot be parsed directly. A position left at 0
        ' makes the fallback below take that part from the import sequence's dtImportacao; this
        ' covers the year for DM and MD, and either part for a layout not listed. chkAno4Digitos
        ' decides whether the year is read as 4 or 2 characters.
        Select Case CType(cboFormatoDataO, ISUControl).Text
            Case "DMA"
                locAnoMesArrumado = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
                locPosMes = 3
                locPosAno = 6
            Case "DAM"
                locAnoMesArrumado = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                locPosAno = 3
                locPosMes = CShort(If(chkAno4Digitos.Value <> 0, 7, 5))
            Case "MDA"
                locAnoMesArrumado = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
                locPosMes = 1
                locPosAno = 6
            Case "MAD"
                locAnoMesArrumado = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                locPosMes = 1
                locPosAno = 3
                locTamCpo = CShort(If(chkAno4Digitos.Value <> 0, 7, 5))
            Case "ADM"
                locAnoMesArrumado = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
                locPosAno = 1
                locTamCpo = CShort(If(chkAno4Digitos.Value <> 0, 5, 3))
                locPosMes = CShort(If(chkAno4Digitos.Value <> 0, 7, 5))
            Case "AMD"
                locAnoMesArrumado = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
                locPosAno = 1
                locPosMes = CShort(If(chkAno4Digitos.Value <> 0, 5, 3))
                locTamCpo = CShort(If(chkAno4Digitos.Value <> 0, 7, 5))
            Case "AM"
                locPosAno = 1
                locPosMes = CShort(If(chkAno4Digitos.Value <> 0, 5, 3))
            Case "MA"
                locPosMes = 1
                locPosAno = 3
            Case "DM"
                locPosAno = 0
                locPosMes = 3
            Case "MD"
                locPosMes = 1
                locPosAno = 0
        End Select

        ' Any conversion failure in the body lands in the Catch at the end, which logs it against
        ' the field at the current locCont1 position. Examples are CShort on non-numeric text,
        ' CDate on a bad date or a missing recordset column.
        Try
' Restart point: the active-contract lookup further down jumps back here after writing the new
' contract into the field table. Every per-record string, counter and the locSQL filter is
' therefore cleared here and rebuilt from scratch instead of being appended to the first pass.
raiz:
            locValorCampos = ""
            nmArquivo = ""
            locNomeCampos = ""
            LocSqMovimento = 0
            LoccdMatricula = 0
            locnrCpf = 0
            locUltValor = 0
            locSQL = ""
            locAviso = ""
            locComplemento = ""

            ' TabTabelaDBArquivo is used 1-based: the counter runs from 0 to UBound-1 and every
            ' access adds 1, so element 0 is never read. Fields are processed in table order, and
            ' that order matters for the checks in the vlmovimento case.
            For locCont1 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1

                nmArquivo = TabTabelaDBArquivo(locCont1 + 1).nmCampo
                ' Column names are collected in table order with a trailing comma. The values list
                ' built alongside must stay in the same order, one value per name, for the final
                ' INSERT to line up.
                locNomeCampos = locNomeCampos & nmArquivo & ","

                'CASO o usuário não programou via Parametrização, verifica se foi cadastrado um valor default
                If TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "" Then
                    ' Defaults for fields left without content: the contract comes from
                    ' locSqcontrato or "01", and the rectification letter from the combo or "B".
                    ' Competência and verba come from the current import sequence record, and
                    ' anything else gets "0".
                    If LCase(nmArquivo) = "sqcontrato" Then
                        ' locSqcontrato still holds what the previous pass or previous record
                        ' left, since it is only overwritten when the sqcontrato field is reached
                        ' in the raiz4 section.
                        If locSqcontrato <> 0 Then
                            TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = CStr(locSqcontrato)
                        Else
                            TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "01"
                        End If
                        locAchouContrato = True
                    ElseIf LCase(nmArquivo) = "inretificacao" Then
                        ' ListIndex 0 counts as no choice, so only a later entry overrides; its
                        ' first character becomes the flag.
                        If cboInRetificacao.ListIndex > 0 Then
                            TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = Mid(CType(cboInRetificacao, ISUControl).Text, 1, 1)
                        Else
                            TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "B"
                        End If
                    ElseIf LCase(nmArquivo) = "dtcompetencia" Then
                        TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = CStr(snpSequenciaImportacao("dtImportacao").Value)
                    ElseIf LCase(nmArquivo) = "cdverba" Then
                        TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = CStr(snpSequenciaImportacao("cdVerba").Value)
                    ElseIf TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "" Then
                        TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "0"
                    End If
                End If

                ' Reached only if a default itself produced an empty string. The field still gets
                ' a placeholder so the values list keeps one entry per column: null for type 8, a
                ' single space for types 10 and 12, and 0 otherwise. The jump to raiz4 skips
                ' conversion but still records the key value.
                If TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = "" Then
                    Select Case TabTabelaDBArquivo(locCont1 + 1).tpCampo
                        Case 8
                            locValorCampos = locValorCampos & "null,"
                        Case 10, 12
                            locValorCampos = locValorCampos & "' ',"
                        Case Else
                            locValorCampos = locValorCampos & "0,"
                    End Select
                    GoTo raiz4
                End If

                ' Fixed-position slicing applies only when a field separator is configured.
                ' inPosicaoInicial and inQtdadeBytes then pick a substring out of the field's
                ' content, and a start of 0 keeps the whole value.
                If Trim(CType(txtSeparadorCampo, ISUControl).Text) <> "" Then
                    If CShort(TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial) > 0 Then
                        loctrabalho = TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                        ' When the content is shorter than start+length-1 it is padded first so
                        ' Mid cannot come up short: text types get trailing spaces, others leading
                        ' zeros. Example: content "12" with start 1 and length 4 needs 4
                        ' characters, so 2 zeros are prepended giving "0012", and Mid returns
                        ' "0012".
                        If Len6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) < CShort(CShort(TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locCont1 + 1).inQtdadeBytes)) - 1 Then
                            If TabTabelaDBArquivo(locCont1 + 1).tpCampo = 10 Or TabTabelaDBArquivo(locCont1 + 1).tpCampo = 12 Then
                                loctrabalho &= String6(CShort(CShort(TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locCont1 + 1).inQtdadeBytes)) - 1 - Len6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo), " ")
                            Else
                                'preenche com nulos (0)
                                loctrabalho = String6(CShort(CShort(TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locCont1 + 1).inQtdadeBytes)) - 1 - Len6(loctrabalho), "0") & TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                            End If
                        End If
                        ' The slice replaces the content, so every later step and every error
                        ' message sees only the sliced value.
                        TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = Mid(loctrabalho, CShort(TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(locCont1 + 1).inQtdadeBytes))
                    End If
                End If

                ' Types 10 and 12 become quoted SQL text with embedded apostrophes doubled, so a
                ' quote in the file stays part of the value. Every other type goes through the
                ' numeric and date conversion branch.
                If TabTabelaDBArquivo(locCont1 + 1).tpCampo = 10 Or TabTabelaDBArquivo(locCont1 + 1).tpCampo = 12 Then
                    Select Case TabTabelaDBArquivo(locCont1 + 1).tpCampo
                        Case 10
                            ' The rectification flag is limited to B, D, C or I, compared
                            ' case-insensitively and stored upper-case, unless the combo overrides
                            ' it. Any other letter rejects the whole record.
                            If LCase(nmArquivo) = "inretificacao" Then
                                If cboInRetificacao.ListIndex > 0 Then
                                    locValorCampos = locValorCampos & "'" & Mid(CType(cboInRetificacao, ISUControl).Text, 1, 1) & "',"
                                    GoTo raiz4
                                End If
                                If UCase(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "B" Or
                                   UCase(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "D" Or
                                   UCase(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "C" Or
                                   UCase(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "I" Then
                                    locValorCampos = locValorCampos & "'" & UCase(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) & "',"
                                    GoTo raiz4
                                End If
                                ' Error lines share one layout: record counter, six spaces, the
                                ' translated field name padded or cut to 30 characters, three
                                ' spaces, then the offending content.
                                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & Mid(TabTabelaDBArquivo(locCont1 + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo & " Inválido ")
                                locRetornoCritica = "H3"   'dado inválido
                                glbTotalErros += 1
                                Exit Sub
                            End If
                            locValorCampos = locValorCampos & "'" & Replace(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "'", "''") & "',"
                        Case 12
                            locValorCampos = locValorCampos & "'" & Replace(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "'", "''") & "',"
                        Case Else
                    End Select
                Else
                    Select Case TabTabelaDBArquivo(locCont1 + 1).tpCampo
                        Case 3, 20  '3-inteiro, 20-inteiro grande (4 bytes)
                            If LCase(nmArquivo) = "cdverba" Then
                                ' A verba set on the import sequence (cdVerba above 0) wins over
                                ' the file's value. The same precedence is applied again in raiz4
                                ' so the literal, LocVerba and the locSQL filter agree.
                                If snpSequenciaImportacao("cdVerba").Value > 0 Then
                                    locValorCampo = snpSequenciaImportacao("cdVerba").Value
                                Else
                                    locValorCampo = CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                                End If
                            Else
                                locValorCampo = CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                            End If
                        Case 4  '4-inteiro longo
                            locValorCampo = CInt(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        Case 5  '5-decimal
                            locValorCampo = CDec(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        Case 6, 21  '6-monetário
                            locValorCampo = CDbl(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        Case 7  '7-real
                            ' Type 7 amounts come in three shapes. A value with a comma is parsed
                            ' as it stands; otherwise the text is read as an amount in cents.
                            If InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ",") > 0 Then
                                locValorCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo))
                            Else
                                ' The integer part is joined with the two characters after the dot
                                ' or colon and divided by 100. So "12.345" becomes "1234" and then
                                ' 12.34, dropping the third decimal. Without any separator, "1250"
                                ' is divided by 100 giving 12.5.
                                If InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ".") > 0 Then
                                    'trata ponto que pode decorrer do corte inadequado no teclado numérico
                                    locValorCampo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
                                ElseIf InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ":") > 0 Then
                                    'trata dois pontos que podem decorrer do corte inadequado no teclado numérico
                                    locValorCampo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
                                Else
                                    'trata inteiro sem vírgula considera 2 pontos decimais
                                    locValorCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) / 100)
                                End If
                            End If

                            ' The literal in locValorCampo is left as returned for the SQL text,
                            ' while this copy has its first dot, if any, turned into a comma. This
                            ' copy feeds locUltValor, the minutes check in
                            ' VerbaTipoProcessoMovimentoDecimal, AtualizaMovimentoFrequencia and
                            ' the absence-verba UPDATE.
                            locVlrCampoExclusivoDecimal = CStr(locValorCampo)    'detecta separador decimal
                            If InStr(locVlrCampoExclusivoDecimal, ".") > 0 Then
                                Mid(locVlrCampoExclusivoDecimal, InStr(locVlrCampoExclusivoDecimal, "."), 1) = ","
                            End If

                            ' locUltValor carries the amount into the messages and into
                            ' locSomaImportados at the end. It is reset to 0 at raiz, so a record
                            ' without a vlmovimento field reports 0.
                            If LCase(nmArquivo) = "vlmovimento" Then  'verifica o valor do movimento para nova consitência Janeiro/2004
                                locUltValor = CDbl(locVlrCampoExclusivoDecimal)
                            End If
                        Case 8
                            If Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "" Then
                                TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = ""
                            Else
                                ' First try: the content parses as a date as it stands. The day
                                ' survives only in the normalized content and locDtCompetencia;
                                ' the SQL literal always uses the first of that month.
                                If IsDate6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) Then  'dia/mês/ano
                                    locdiaArrumado = CStr(Day(CDate(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)))
                                    locmes = CStr(Month(CDate(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)))
                                    locano = CStr(Year(CDate(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)))
                                    TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = locdiaArrumado & "/" & locmes & "/" & locano
                                    locDtCompetencia = TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                                    ' Built as "01/month/year", reformatted with mm/dd/yyyy and
                                    ' wrapped in # delimiters, the date-literal form used by this
                                    ' method's SQL.
                                    locValorCampo = "#" & Format6("01" & "/" & locmes & "/" & locano, "mm/dd/yyyy", 0, 0) & "#"
                                ElseIf IsDate6(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "00/00/0000", 0, 0)) Then  'dd/mm/aaaa
                                    locdiaArrumado = CStr(Day(CDate(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    locmes = CStr(Month(CDate(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    locano = CStr(Year(CDate(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = locdiaArrumado & "/" & locmes & "/" & locano
                                    locDtCompetencia = TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                                    locValorCampo = "#" & Format6("01" & "/" & locmes & "/" & locano, "mm/dd/yyyy", 0, 0) & "#"
                                Else
                                    ' Last resort, the configured layout: up to two occurrences of
                                    ' the user's date delimiter become "/", the day is forced to
                                    ' 01, and month and year are cut out at the positions chosen
                                    ' at the top.
                                    If Trim(CType(txtinDelimitadorData, ISUControl).Text) <> "" Then
                                        Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, InStr(1, TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, Trim(CType(txtinDelimitadorData, ISUControl).Text), vbTextCompare), 1) = "/"
                                        Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, InStr(1, TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, Trim(CType(txtinDelimitadorData, ISUControl).Text), vbTextCompare), 1) = "/"
                                    End If
                                    locdiaArrumado = "01"
                                    If locPosMes > 0 Then
                                        locmes = Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, locPosMes, 2)
                                    End If
                                    ' A missing or zero month falls back to the month of the
                                    ' sequence's dtImportacao, written with two digits.
                                    If Val(locmes) = 0 Then  'tem data mas não definiu mês
                                        locmes = Format6(Month(CDate(snpSequenciaImportacao("dtImportacao").Value)), "00", 0, 0)
                                    End If
                                    If locPosAno > 0 Then
                                        locano = Mid(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, locPosAno, If(chkAno4Digitos.Value <> 0, 4, 2))
                                    End If
                                    ' The year also falls back to dtImportacao when it is zero or
                                    ' only one or two characters long, so a two-digit year from
                                    ' the file is never kept. Example with layout AM, 4-digit
                                    ' years and delimiter "-": "2024-03" becomes "2024/03", giving
                                    ' year "2024" from position 1, month "03" from position 5 and
                                    ' content "01/03/2024".
                                    If Val(locano) = 0 Or Len6(locano) = 1 Or Len6(locano) = 2 Then       'tem data mas não definiu ano (AAMM ou AAAAMM)
                                        locano = Format6(Year(CDate(snpSequenciaImportacao("dtImportacao").Value)), "0000", 0, 0)
                                    End If
                                    TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = locdiaArrumado & "/" & locmes & "/" & locano
                                    locDtCompetencia = TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                                    ' Unlike the two parsed branches, this one also compares the
                                    ' rebuilt date, as a formatted string, with the sequence's
                                    ' formatted dtImportacao. A mismatch rejects the record with
                                    ' H3.
                                    locValorCampo = CDate6(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "mm/dd/yyyy", 0, 0))
                                    'se a data importada for diferente da parametrizada cancela importação
                                    If Format6(locValorCampo, "mm/dd/yyyy", 0, 0) <> Format6(snpSequenciaImportacao("dtImportacao").Value, "dd/mm/yyyy", 0, 0) Then
                                        FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & Mid(TabTabelaDBArquivo(locCont1 + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo & " Inválida")
                                        locRetornoCritica = "H3"   'dado inválido
                                        glbTotalErros += 1
                                        Exit Sub
                                    End If
                                    ' The accepted value is written as a # date literal of the
                                    ' rebuilt first-of-month date.
                                    locValorCampo = "#" & CStr(CDate6(Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "mm/dd/yyyy", 0, 0))) & "#"
                                End If
                            End If
                    End Select 'dentro do numérico

                    ' Each numeric and date field adds exactly one value plus a comma, keeping the
                    ' values list aligned with locNomeCampos.
                    locValorCampos = locValorCampos & CStr(locValorCampo) & ","
                End If

' Key fields are copied into class fields and the locSQL filter here, in table order. The
' vlmovimento checks read LoccdMatricula, locSqcontrato, LocVerba, LocDtDe and locDtAte, so they
' see this record's values only when those fields come before vlmovimento in the table. Otherwise
' they see the reset from raiz or, for fields not reset there, what the previous record left.
raiz4:
                Select Case LCase(nmArquivo)
                    Case "cdmatricula"
                        LoccdMatricula = CInt(Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo))
                    Case "sqcontrato"
                        locSqcontrato = CShort(Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo))
                    Case "nrcpf"
                        ' Blank or "0" means no CPF. The normalized number is written back so
                        ' later reads agree, and it joins the locSQL filter that limits the
                        ' duplicate search in MovimentoVariavel.
                        If Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "" Or Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "0" Then
                            locnrCpf = 0
                        Else
                            locnrCpf = CDbl(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        End If
                        TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = CStr(locnrCpf)
                        locSQL &= " and nrCpf =" & CStr(locnrCpf)
                        'busca a pessoa pelo Cpf
                        glbSQL = "SELECT F.cdPessoa, F.CdMatricula, F.SqContrato, F.dtRescisao From FUNCIONARIO F, PESSOA P WHERE P.CdPessoa = F.CdPessoa AND P.nrCpf = " & CStr(Val(locnrCpf)) & " Order by F.CdMatricula, F.SqContrato "
                        ' Looks up the person by CPF; when there are several contracts, the first
                        ' one by matrícula and contract supplies cdPessoa, which
                        ' funGravaFuncionariosBloqueio receives later. Failing to open the
                        ' recordset cancels the whole import through locProcessoCancelado.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            locProcessoCancelado = True
                            Exit Sub
                        End If
                        If Not snpWork.EOF Then
                            locCdPessoa = snpWork("cdPessoa").Value
                        End If
                        snpWork.Close()
                    Case "cdverba"
                        If LCase(nmArquivo) = "cdverba" Then
                            If snpSequenciaImportacao("cdVerba").Value > 0 Then
                                locSQL &= " and cdVerba =" & snpSequenciaImportacao("cdVerba").Value
                                LocVerba = snpSequenciaImportacao("cdVerba").Value
                            Else
                                locSQL &= " and cdVerba =" & CStr(CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo))
                                LocVerba = CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                            End If
                        Else
                            locSQL &= " and cdVerba =" & CStr(CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo))
                            LocVerba = CShort(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        End If
                    Case "inretificacao"
                        ' The rectification letter joins the filter with apostrophes doubled, and
                        ' locInRetificacao keeps it for the minutes check and the "I" substitution
                        ' below.
                        locSQL &= " and inRetificacao ='" & Replace(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "'", "''") & "'"
                        locInRetificacao = TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo
                    Case "dtcompetencia"
                        ' The competência filter always points at the first of the month. LocDtDe
                        ' is "01/" plus mm/yyyy, and locDtAte takes CalculaNrDiasMes of LocDtDe as
                        ' its day, spanning the month for the absence and leave counts below.
                        locSQL &= " and DtCompetencia =#" & Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "mm", 0, 0) & "/01/" & Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "yyyy", 0, 0) & "#"
                        LocDtDe = "01/" & Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "mm/yyyy", 0, 0)
                        locDtAte = CStr(CalculaNrDiasMes(LocDtDe)) & "/" & Format6(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo, "mm/yyyy", 0, 0)
                    Case "vlcomplemento"
                        ' A complement is kept only when it is non-blank and is not the "0"
                        ' placeholder of an unpositioned field (inPosicaoInicial "0"); otherwise
                        ' an empty complement is written.
                        If Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) <> "" And Not (Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) = "0" And TabTabelaDBArquivo(locCont1 + 1).inPosicaoInicial = "0") Then
                            locComplemento = Trim(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)
                        Else
                            locComplemento = ""
                        End If
                    ' Unless chkConsideraZero is ticked, a zero amount stops the record. It is
                    ' logged and counted as an error, but locRetornoCritica is left unchanged.
                    Case "vlmovimento"
                        'verifica se considera valor zero
                        If chkConsideraZero.Value = 0 AndAlso TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = 0 Then
                            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Registro processado mas não importado devido a valor igual a zero. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ".")
                            glbTotalErros += 1
                            Exit Sub
                        End If
                        ' Raw content is treated as cents, so "1250" adds 12.5 to both totals.
                        ' locVlrTotalNaoCriticado is reduced again by locVlrMovimento when the
                        ' record restarts with an active contract.
                        locvlrTotalImportado += Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) / 100 'soma os valores totais
                        locVlrTotalNaoCriticado += Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) / 100    'totalizador de valores que não deram problema na crítica
                        locVlrMovimento = CDec(Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) / 100)
                        'verifica se a matrícula na competência é ativa
                        'desta forma identifica dupla anotação de admissão a demissão
                        glbSQL = "Select cdFilial, cdEscalaTrabalho from Funcionario"
                        ' The filial and work schedule of the matrícula and contract are passed to
                        ' the day counts. A missing employee gives 0 for both instead of an error.
                        glbSQL &= " where cdMatricula =" & CStr(LoccdMatricula)
                        glbSQL &= " and sqContrato =" & CStr(locSqcontrato)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            locProcessoCancelado = True
                            Exit Sub
                        End If
                        If Not snpWork.EOF Then
                            locFilial = snpWork("CdFilial").Value
                            LocEscala = snpWork("CdEscalaTrabalho").Value
                        Else
                            locFilial = 0
                            LocEscala = 0
                        End If
                        snpWork.Close()
                        ' Both flags are cleared before the day counts so a value left by an
                        ' earlier record cannot satisfy the blocking condition below.
                        locCdAfastComBloqueio = False
                        locCdFaltaComBloqueio = False
                        ' Each count runs only when its parameter check returns True; otherwise it
                        ' is 0, which the non-zero test below never blocks.
                        If funVerificaParFalta() Then
                            locNrDiasAusenciaMes = VerificaDiasAfastamentoAusencia(LoccdMatricula, locSqcontrato, LocDtDe, locDtAte, modGPLIB.supTipoAfastamento.Ausência, "", locFilial, LocEscala, True)
                        Else
                            locNrDiasAusenciaMes = 0
                        End If
                        If funVerificaParAfastamento() Then
                            locNrDiasAfastamentoMes = VerificaDiasAfastamentoAusencia(LoccdMatricula, locSqcontrato, LocDtDe, locDtAte, modGPLIB.supTipoAfastamento.Afastamento, "", locFilial, LocEscala, True)
                        Else
                            locNrDiasAfastamentoMes = 0
                        End If
                        locBloqueio = False
                        ' For a verba that takes part in blocking, more absence days than
                        ' locNrDiasFaltaBloqueio or more leave days than
                        ' locNrDiasAfastamentoBloqueio marks a block. It rejects the record only
                        ' when one of the two flags was also raised. Example: with a limit of 3, 5
                        ' absence days and a flag set, the employee is recorded as blocked and the
                        ' amount goes to the blocked total.
                        If funVerbaParticipaBloqueio(LocVerba) Then
                            'já efetuou os cálculos vê se algum ultrapassou os dias
                            If locNrDiasAusenciaMes > locNrDiasFaltaBloqueio And locNrDiasAusenciaMes <> 0 Then
                                locBloqueio = True
                            End If
                            If locNrDiasAfastamentoMes > locNrDiasAfastamentoBloqueio And locNrDiasAfastamentoMes <> 0 Then
                                locBloqueio = True
                            End If
                            'apenas grava os funcionários que não foram
                            'lançados nenhuma falta na data de criação da verba
                            If locBloqueio And (locCdAfastComBloqueio Or locCdFaltaComBloqueio) Then
                                ' The raw content is passed as the text of its numeric value,
                                ' while the blocked total gets it divided by 100.
                                funGravaFuncionariosBloqueio(LoccdMatricula, locSqcontrato, LocVerba, locCdPessoa, CStr(Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo)))
                                locTotRegRejeitados += 1   'para totalizar as críticas de bloqueio
                                locvlrTotalBloqueado += Val(TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo) / 100
                                locRetornoCritica = "H3"
                                Exit Sub
                            End If
                        End If
                End Select

            Next locCont1

            ' The CPF query always runs; with no CPF in the record it searches for CPF 0.
            glbSQL = "SELECT F.cdPessoa, F.CdMatricula, F.SqContrato, F.dtRescisao, F.cdVinculoEmpregaticio, F.cdEscalaTrabalho, P.Nmfuncionario "
            glbSQL &= "From FUNCIONARIO F, PESSOA P WHERE P.CdPessoa = F.CdPessoa AND P.nrCpf = " & CStr(Val(locnrCpf))
            glbSQL &= " Order by F.CdMatricula, F.SqContrato "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locrsFuncionarioTemp) Then
                locProcessoCancelado = True
                Exit Sub
            End If

            locRecordBase = False
            locAchouDupla = False
            ' Matrícula and contract without a CPF replace the CPF result with a direct lookup.
            ' With no CPF and either key missing, the record is reported as not found.
            If Val(LoccdMatricula) <> 0 And Val(locSqcontrato) <> 0 And locnrCpf = 0 Then
                glbSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho from Funcionario"
                glbSQL &= " where cdMatricula =" & CStr(LoccdMatricula)
                glbSQL &= " and sqContrato =" & CStr(locSqcontrato)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, locrsFuncionarioTemp) Then
                    locProcessoCancelado = True
                    Exit Sub
                End If
            ElseIf locnrCpf = 0 Then
                GoTo raiz7
            End If

            ' With several contracts, the first choice is a double-link contract that matches the
            ' file's contract. Next comes the first active contract; otherwise the record is
            ' rejected as rescinded. A single row is taken as it stands.
            If Not locrsFuncionarioTemp.EOF Then
                If locrsFuncionarioTemp.RecordCount > 1 Then
                    While Not locrsFuncionarioTemp.EOF
                        ' A contract counts for the double link when it has no rescission date or
                        ' was rescinded in the month of glbDtRef.
                        If IsNull(locrsFuncionarioTemp("dtRescisao").Value) = True Then
                            locAchouDupla = True
                        ElseIf Format6(locrsFuncionarioTemp("dtRescisao").Value, "mm/yyyy", 0, 0) = Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                            locAchouDupla = True
                        End If
                        If locAchouDupla And locrsFuncionarioTemp("sqContrato").Value = Val(locSqcontrato) Then
                            GoTo raiz6
                        End If
                        locrsFuncionarioTemp.MoveNext()
                    End While
                    ' Second scan from the top: any rescinded contract sets locRecordBase, and the
                    ' first contract with no rescission date is chosen at raiz9.
                    locrsFuncionarioTemp.MoveFirst()
                    While Not locrsFuncionarioTemp.EOF
                        If IsNull(locrsFuncionarioTemp("dtRescisao").Value) = False Then
                            locRecordBase = True
                        End If
                        If IsNull(locrsFuncionarioTemp("dtRescisao").Value) = True Then
                            GoTo raiz9
                        End If
                        locrsFuncionarioTemp.MoveNext()
                    End While
                End If
raiz6:
                ' Reached with the cursor on the chosen row, or at EOF when the second scan found
                ' no active contract.
                If Not locrsFuncionarioTemp.EOF Then
                    LoccdMatricula = locrsFuncionarioTemp("cdMatricula").Value
                    locSqcontrato = locrsFuncionarioTemp("Sqcontrato").Value
                End If
                If locAchouDupla Then
                    ' The warning only goes to locAviso; the record goes on and is imported for
                    ' the contract shown.
                    locAviso = glbTotalRegistros & Space(6) & "Funcionário com Duplo Vínculo. O valor " & Format6(locUltValor, "###,###,##0.00", 0, 0) & " foi importado para a Matrícula " & LoccdMatricula & "/" & locSqcontrato & "."
                End If
                ' EOF here means no active contract was found. With a rescinded row the record is
                ' rejected with H8, naming the person from the first row; without one it is
                ' reported as not found.
                If locrsFuncionarioTemp.EOF Then
                    If Not locRecordBase Then
                        GoTo raiz7  'se todos os contratos estão rescindidos, testar a rescisão do CPF
                    End If
                    locrsFuncionarioTemp.MoveFirst()
                    FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Funcionário Demitido. Nome: " & locrsFuncionarioTemp("nmFuncionario").Value & ". Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
                    locRetornoCritica = "H8"
                    glbTotalErros += 1
                    locrsFuncionarioTemp.Close()
                    Exit Sub
                End If
raiz9:
                ' Takes the keys and cdPessoa from the chosen row, replacing what the file
                ' supplied.
                LoccdMatricula = locrsFuncionarioTemp("cdMatricula").Value
                locSqcontrato = locrsFuncionarioTemp("Sqcontrato").Value
                locCdPessoa = locrsFuncionarioTemp("cdPessoa").Value
                GoTo raiz8
            End If

raiz7:
            ' The message depends on what identified the record: CPF first, then matrícula, else a
            ' generic not-found text. All of them use H8.
            If locnrCpf <> 0 Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Não existe Funcionário com esse CPF cadastrado. CPF: " & locnrCpf & ". Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
            ElseIf LoccdMatricula <> 0 Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da Matrícula " & LoccdMatricula & "/" & locSqcontrato & " Inválida. Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
            Else
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Não existe Funcionário com a Matricula ou CPF informado. Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
            End If
            locRetornoCritica = "H8"
            glbTotalErros += 1
            locrsFuncionarioTemp.Close()
            Exit Sub

raiz8:
            ' The employee recordset is still open here and must stay open until cdPessoa and
            ' CdVinculoEmpregaticio are read further down.
            locFechouFuncionario = False
            If locrsFuncionarioTemp.EOF Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & locSqcontrato & " Inválida ")
                locRetornoCritica = "HM"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If
            ' A contract with a rescission date is rejected as rescinded unless its contract
            ' number came from the default. In that case another contract of the same matrícula
            ' without a rescission date is looked up.
            If IsDate6(locrsFuncionarioTemp("dtRescisao").Value) Then
                If locAchouContrato Then
                    'Se for INSS-Contribuição e o funcro for avulso, buscar o contrato ativo
                    glbSQL = "Select cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio from Funcionario"
                    glbSQL &= " where cdMatricula =" & CStr(LoccdMatricula)
                    glbSQL &= " and dtRescisao is null"
                    glbSQL &= " order by cdMatricula,sqContrato"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        locProcessoCancelado = True
                        Exit Sub
                    End If

                    ' The first active contract, ordered by contract number, is written into the
                    ' sqcontrato field and the whole record is processed again from raiz. Because
                    ' the field is now non-empty, the default is skipped on that pass.
                    If Not glbSnapShot.EOF Then
                        For locCont1 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
                            If LCase(TabTabelaDBArquivo(locCont1 + 1).nmCampo) = "sqcontrato" Then
                                TabTabelaDBArquivo(locCont1 + 1).dsConteudoCampo = CStr(glbSnapShot("Sqcontrato").Value)
                                locSqcontrato = glbSnapShot("Sqcontrato").Value   'coloca pra rodar de novo com o contrato certo
                                locrsFuncionarioTemp.Close()
                                glbSnapShot.Close()
                                ' The amount counted as accepted in this pass is taken back out,
                                ' since the restarted pass adds it again.
                                locVlrTotalNaoCriticado -= locVlrMovimento    'totalizador de valores que não deram problema na crítica (decrementa o contrato inativo)
                                GoTo raiz
                            End If
                        Next locCont1
                    Else
                        FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & locSqcontrato & " Funcionário Demitido")
                        locRetornoCritica = "H8"
                        glbTotalErros += 1
                        locrsFuncionarioTemp.Close()
                        glbSnapShot.Close()
                        Exit Sub
                    End If
                    glbSnapShot.Close()
                Else
                    FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & locSqcontrato & " Funcionário Demitido")
                    locRetornoCritica = "H8"
                    glbTotalErros += 1
                    locrsFuncionarioTemp.Close()
                    Exit Sub
                End If
            End If

            ' Verba checks run in order: known to Procuraverba with "A", enabled in LocArrayVerbas
            ' (indexed by the verba code), not tied to generated movement or undue-payment refund
            ' processes, and not installed in the calendar. Each failure is H3.
            If Procuraverba(LocVerba, "A") = "" Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da verba inválido => " & LocVerba)
                locRetornoCritica = "H3"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If
            If LocArrayVerbas(LocVerba) = 0 Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da verba inválido => " & LocVerba)
                locRetornoCritica = "H3"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If

            'não permite verbas relativas à processos: movimento variável gerado, decimo, prov. complementar, fixo etc
            If fugidVerbaMovimentoGerado(LocVerba) Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "A verba " & LocVerba & " está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser importada ")
                locRetornoCritica = "H3"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If
            If funVerbaRestPgtoIndevido(LocVerba) Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "A verba " & LocVerba & " está vinculada no Tipo de Restituição de Pagamento Indevido e não pode ser importada.")
                locRetornoCritica = "H3"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If

            If ProcuraArrayCalendario(LocVerba) Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Verba não permitida está na Instalação do Calendário => Verba: " & LocVerba & " Matric. " & LoccdMatricula & "/" & locSqcontrato)
                locRetornoCritica = "H3"
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If

            ' Vacation-type calculations reject a second vacation period in the same month for the
            ' employee. This rejection counts an error but does not set locRetornoCritica.
            If EhTipoCalculoFerias() And FuncionarioTemDoisPeriodos(LoccdMatricula, locSqcontrato, locDtCompetencia) Then
                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Existe outro período de programação de Férias dentro do mesmo mês para o mesmo Período aquisitivo => Matric. " & LoccdMatricula & "/" & locSqcontrato)
                glbTotalErros += 1
                locrsFuncionarioTemp.Close()
                Exit Sub
            End If

            ' Unless loccdCritica is 1, CriticaAfastamentoFalta returns a message for a leave or
            ' absence conflict. A non-empty message is logged and stays in locRetornoCritica as
            ' the rejection result.
            If loccdCritica <> 1 Then
                locRetornoCritica = CriticaAfastamentoFalta(loccdCritica, LoccdMatricula, locSqcontrato, CDate(locDtCompetencia))
                If Not IsNullOrEmpty(locRetornoCritica) Then
                    Dim msg As String
                    msg = glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & locSqcontrato & " " & locRetornoCritica
                    FilePrintLine6(locNumeroArquivoErro, msg)
                    glbTotalErros += 1
                    locrsFuncionarioTemp.Close()
                    Exit Sub
                End If
            End If

            ' Absence verbas are recognized by their four-digit code inside the LocVerbasFaltas
            ' string, so verba 12 is searched as "0012".
            If InStr(LocVerbasFaltas, Format6(LocVerba, "0000", 0, 0)) > 0 Then

                ' PeriodoApuracaoFaltas returns the end of the apuração period, and the start is
                ' then read with supRetiraRetorno. Both must be read in this order right after the
                ' call.
                glbItemSelect = modComum.PeriodoApuracaoFaltas(locrsFuncionarioTemp("CdEscalaTrabalho").Value)
                LocDataInicioApuracao = supRetiraRetorno()
                locDataFimApuracao = glbItemSelect

                ' Both bounds of the tested range are the first of the competência month.
                If PeriodoApuracao("01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), "01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), LocDataInicioApuracao, locDataFimApuracao) Then
                    ' For calculation types other than Folha, a closed import calculation for the
                    ' month rejects the record. For Folha, a closed complementary habilitação
                    ' stops it with a message box and moves focus to the sequence field, without
                    ' logging or counting an error.
                    If Val(lblTpCalculo.Caption) <> modGPLIB.supTipoCalculo.Folha Then
                        If modGPLIB.VerificaCalculoFechadoData(0, "01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), 0, modGPLIB.supTipoCalculo.ImportacaoMovimentoVariavel) Then
                            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Cálculo Fechado para Lançamentos Matric. " & LoccdMatricula & "/" & locSqcontrato)
                            locRetornoCritica = "H3"
                            glbTotalErros = glbTotalErros + 1
                            locrsFuncionarioTemp.Close()
                            Exit Sub
                        End If
                    Else
                        If funCalculoComplementarEncerrado("01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), Val(lblTpCalculo.Caption), Val(lblSqCalculo.Caption)) Then
                            supSMsgBox("A habilitação complementar da sequência selecionada está encerrada.", vbInformation)
                            supVoltaCampo(mskNrSequencia)
                            Exit Sub
                        End If
                    End If
                End If
            Else

                ' Other verbas go through the same closed-calculation checks, gated by
                ' VerificaDataMovimentoFolha for the month instead of the apuração period.
                If modGPLIB.VerificaDataMovimentoFolha("01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), "") Then
                    If Val(lblTpCalculo.Caption) <> modGPLIB.supTipoCalculo.Folha Then
                        If modGPLIB.VerificaCalculoFechadoData(0, "01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), 0, modGPLIB.supTipoCalculo.ImportacaoMovimentoVariavel) Then
                            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Cálculo Fechado para Lançamentos Matric. " & LoccdMatricula & "/" & locSqcontrato)
                            locRetornoCritica = "H3"
                            glbTotalErros = glbTotalErros + 1
                            locrsFuncionarioTemp.Close()
                            Exit Sub
                        End If
                    Else
                        If funCalculoComplementarEncerrado("01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), Val(lblTpCalculo.Caption), Val(lblSqCalculo.Caption)) Then
                            supSMsgBox("A habilitação complementar da sequência selecionada está encerrada.", vbInformation)
                            supVoltaCampo(mskNrSequencia)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If InStr(LocVerbasFaltas, Format6(LocVerba, "0000", 0, 0)) > 0 Then
                ' An absence verba already present for this employee in another integration
                ' sequence is rejected. Otherwise, for rectification B or I, the decimal part is
                ' checked as minutes.
                If FunVerificaVerbaFaltas(LoccdMatricula, locSqcontrato, CShort(Mid(lblTpCalculo.Caption, 1, 2)), CShort(lblSqCalculo.Caption), CShort(CType(mskNrSequencia, ISUControl).Text), locDtCompetencia, LocVerba) Then
                    FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Verba já Existe em outra Seq. de Integração => Verba: " & LocVerba & " Matric. " & LoccdMatricula & "/" & locSqcontrato)
                    locRetornoCritica = "H3"
                    glbTotalErros += 1
                    locrsFuncionarioTemp.Close()
                    Exit Sub
                Else
                    'Verifica se o vlrmovimento tem Decimais iguais ou maior que 60
                    If locInRetificacao = "B" Or locInRetificacao = "I" Then
                        If Not VerbaTipoProcessoMovimentoDecimal("V", LocVerba, locVlrCampoExclusivoDecimal) Then
                            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "A parte decimal representa os minutos, portanto deve ser menor do que 60  => Verba: " & LocVerba & " Matric. " & LoccdMatricula & "/" & locSqcontrato)
                            locRetornoCritica = "H3"
                            glbTotalErros += 1
                            locrsFuncionarioTemp.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The frequency movement and the matching result filter are updated before the row is
            ' written.
            AtualizaMovimentoFrequencia(LoccdMatricula, locSqcontrato, LocVerba, locDtCompetencia, locInRetificacao, locVlrCampoExclusivoDecimal, False, True, Mid(lblTpCalculo.Caption, 1, 2))
            DeletaFiltroResultado(LoccdMatricula, locSqcontrato, "MovimentoFrequencia", 0)
            ' verifica se vinculo tem a verba não deve gerar automatico alguma I
            glcSQLCalculo = "SELECT * FROM VinculoEmpregaticioVerba"
            ' AND binds tighter than OR, so a row matches either this employee's vínculo with the
            ' verba as destination, or vínculo 0 with the verba as destination.
            glcSQLCalculo &= " WHERE cdVinculoEmpregaticio=" & locrsFuncionarioTemp("CdVinculoEmpregaticio").Value
            glcSQLCalculo &= " and cdVerbaDestino =" & CStr(LocVerba)
            glcSQLCalculo &= " or (cdVinculoEmpregaticio = 0"
            glcSQLCalculo &= " and cdVerbaDestino in"
            glcSQLCalculo &= " (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
            glcSQLCalculo &= " WHERE cdVinculoEmpregaticio= 0"
            glcSQLCalculo &= " and cdVerbaDestino =" & CStr(LocVerba) & "))"
            If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
            If Not snpWork.EOF Then
                ' On a match, the first occurrence of the rectification letter in the values list
                ' is overwritten with "I" in place. A failure opening this query ends the method
                ' without logging.
                Mid(locValorCampos, InStr(locValorCampos, locInRetificacao), Len6(locInRetificacao)) = "I"
            End If
            snpWork.Close()

            ' Finds the first free sqMovimento for the same employee, filters, calculation,
            ' habilitação and integration sequence, starting from 0 as reset at raiz. Example:
            ' rows 0 and 1 exist, so 0 is found and the counter becomes 1, then 1 is found and it
            ' becomes 2. Row 2 is missing, so the loop ends with LocSqMovimento at 2.
            Do
                glbSQL = "Select * from Movimentovariavel where cdMatricula =" & LoccdMatricula & " and sqContrato =" & CStr(locSqcontrato) & locSQL
                glbSQL &= " and TpCalculo =" & Mid(lblTpCalculo.Caption, 1, 2)
                glbSQL &= " and SqHabilitacao =" & lblSqCalculo.Caption   'importação complementar só para fechamento de folha
                glbSQL &= " and sqIntegracao =" & CStr(Val(CType(mskNrSequencia, ISUControl).Text))
                glbSQL &= " and sqMovimento = " & CStr(LocSqMovimento)
                glbSQL &= " order by sqMovimento"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    locProcessoCancelado = True
                    locrsFuncionarioTemp.Close()
                    snpWork.Close()
                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    Exit Do
                End If

                ' For an absence verba the existing row is not skipped. Its vlMovimento is
                ' increased by the new amount through an UPDATE, and the INSERT text is bypassed
                ' by jumping to raiz10.
                If InStr(LocVerbasFaltas, Format6(LocVerba, "0000", 0, 0)) > 0 Then
                    glbSQL = "Update MovimentoVariavel set vlMovimento =" & supConverteNumeroFormatoAmericano(CDbl(locVlrCampoExclusivoDecimal) + glbSnapShot("vlMovimento").Value)
                    glbSQL &= " where cdMatricula =" & LoccdMatricula & " and sqContrato =" & CStr(locSqcontrato) & locSQL
                    glbSQL &= " and TpCalculo =" & Mid(lblTpCalculo.Caption, 1, 2)
                    glbSQL &= " and SqHabilitacao =" & lblSqCalculo.Caption   'importação complementar só para fechamento de folha
                    glbSQL &= " and sqIntegracao =" & CStr(Val(CType(mskNrSequencia, ISUControl).Text))
                    glbSQL &= " and sqMovimento = " & CStr(LocSqMovimento)
                    glbSnapShot.Close()
                    ' cdPessoa must be read before the employee recordset is closed. The flag
                    ' makes this happen once per record however many times the loop runs.
                    If Not locFechouFuncionario Then
                        locCdPessoa = locrsFuncionarioTemp("cdPessoa").Value
                        locrsFuncionarioTemp.Close()
                    End If
                    locFechouFuncionario = True
                    GoTo raiz10
                End If

                'acha última sua numeração de movimento
                LocSqMovimento = glbSnapShot("SqMovimento").Value + 1
                glbSnapShot.Close()
                If Not locFechouFuncionario Then
                    locCdPessoa = locrsFuncionarioTemp("cdPessoa").Value
                    locrsFuncionarioTemp.Close()
                End If
                locFechouFuncionario = True
            Loop

            ' Closes the empty snapshot that ended the loop.
            glbSnapShot.Close()
            If Not locFechouFuncionario Then
                locCdPessoa = locrsFuncionarioTemp("cdPessoa").Value
                locrsFuncionarioTemp.Close()
            End If

            ' The first two values are dropped and replaced by the resolved matrícula and
            ' contract, which may differ from the file after the contract lookups. The first two
            ' columns of the table must therefore be those two keys.
            locValorCampos = Mid(locValorCampos, InStr(locValorCampos, ",") + 1)
            locValorCampos = Mid(locValorCampos, InStr(locValorCampos, ",") + 1)

            locValorCampos = CStr(Val(LoccdMatricula)) & "," & CStr(Val(locSqcontrato)) & "," & locValorCampos
            ' The trailing comma is removed, then the loops strip the last two values. For
            ' example, "a,b,c,d," becomes "a,b,c,d", then "a,b,c," and, after the middle cut,
            ' "a,b,". Those two columns then receive the normalized CPF and the complement, so the
            ' table's last two fields must be those.
            locValorCampos = Mid(locValorCampos, 1, Len6(locValorCampos) - 1)

            While Mid(locValorCampos, Len6(locValorCampos), 1) <> ","
                locValorCampos = Mid(locValorCampos, 1, Len6(locValorCampos) - 1)
            End While
            locValorCampos = Mid(locValorCampos, 1, Len6(locValorCampos) - 1)
            While Mid(locValorCampos, Len6(locValorCampos), 1) <> ","
                locValorCampos = Mid(locValorCampos, 1, Len6(locValorCampos) - 1)
            End While
            locValorCampos = locValorCampos & locnrCpf & ","

            ' The complement is wrapped in double quotes after supDuplicaAspas, unlike the
            ' apostrophe quoting used for the other text fields.
            locValorCampos = locValorCampos & Chr(34) & supDuplicaAspas(TrataNulo(locComplemento, "S")) & Chr(34) & ","
            locValorCampos = locValorCampos & Mid(lblTpCalculo.Caption, 1, 2) & ","
            locValorCampos = locValorCampos & lblSqCalculo.Caption & ","
            locValorCampos = locValorCampos & Val(CType(mskNrSequencia, ISUControl).Text) & ","
            locValorCampos = locValorCampos & CStr(LocSqMovimento) & ","

            nmArquivo = Space(30)

            ' These four names match the four values appended just above, in the same order, so
            ' the final column and value counts agree.
            locNomeCampos &= "TpCalculo, sqHabilitacao, SqIntegracao, SqMovimento,"

            ' Both lists end with a comma, and Mid cuts it off each.
            glbSQL = "Insert Into " & CType(cboTabela, ISUControl).Text & "("
            glbSQL &= Mid(locNomeCampos, 1, Len6(locNomeCampos) - 1) & ")"
            glbSQL &= " values (" & Mid(locValorCampos, 1, Len6(locValorCampos) - 1) & ")"
raiz10:
            ' raiz10 runs whichever statement glbSQL holds, either the INSERT or the absence
            ' UPDATE.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MovimentoNaoUnico, glbPlataforma) Then
                locNrErro.Value = Str6(Err.Number)
                ' Key violations are recognized by "violada" or "duplicate" in the error text and
                ' logged as a double record; other errors keep their own text.
                If InStr(ErrorToString(), "violada") > 0 Or InStr(ErrorToString(), "duplicate") > 0 Then
                    locDsErro = "Registro Duplo"
                Else
                    locDsErro = ErrorToString()
                End If
                ' The record number gets thousands separators and is right-aligned in a
                ' 14-character field by the @ mask.
                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
                locRetornoCritica = "H3"
                glbTotalErros += 1
                Exit Sub
            End If

            ' After a successful write, the employee's calculation for glbDtRef and this
            ' calculation type is deleted. A failure throws and is logged by the Catch below.
            If Not DeletaCalculoMatricula(funcDAO.Obter(LoccdMatricula, locSqcontrato, New String() {"cdpessoa"}).CdPessoa, LoccdMatricula, locSqcontrato, glbDtRef, Val(Mid(lblTpCalculo.Caption, 1, 2)), 1, False, False, False, 0, True, 0) Then
                Throw New Exception(String.Format("Erro ao deletar ficha financeira matricula : {0} contrato : {1}", LoccdMatricula, locSqcontrato))
            End If
            'marca para o final o valor total importado
            locSomaImportados += locUltValor

        Catch ex As Exception
            ' Logs the error in the same layout as field errors, using the translated text from
            ' supRetornaErroTraduzido, and rejects the record with H3. The exception is not
            ' rethrown.
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            locNrErro.Value = Str6(Err.Number)
            locDsErro = supRetornaErroTraduzido(Err, False)
            FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(locCont1 + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
            locRetornoCritica = "H3"
            glbTotalErros += 1
        End Try

    End Sub
End Class
