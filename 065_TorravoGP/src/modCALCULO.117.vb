' Rewrites the formula text held in arrayVerbaSequencia, replacing coded references with literal
' values or inline range descriptions. SubstituiFormula runs five passes in a fixed order:
' constants (CT), roundings (AR), economic indicators (IE) quoted on glcDataCalculo, calculation
' ranges (FC) with their intervals, and finally a list of the verbas that use II or IF entries.
' Each substitution pass reads BaseFormula rows joined to Verba and matches them to array entries
' by cdVerba. It then swaps an 8-character token (two letters, a four-digit code, "00") for a
' "@$"-prefixed marker that ends in "@?". The passes share glbSQL, glcSQLCalculo and the
' snpWorkCalculo, snpWork and glbSnapShot recordsets, and glbSQL also serves as the buffer for the
' rebuilt formula. A failed query ends the routine at once, so later passes are not applied.
Imports GP.Dominio
Imports GP.DAO
Imports GARMETIX.eSocial.Model
Imports GP.Extensoes
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Works in place on arrayVerbaSequencia, so its entries must already be loaded, and
    ''' glcDataCalculo must be set for the IE pass. The routine depends on the loader variables x
    ''' and Y, which are declared outside this code.
    ''' </summary>
    Sub SubstituiFormula()
        'FC - Faixa Calculo e II - Informada na lancamento e IR tambem
        Dim SqSubFormula As Short, Pc As Double

        Try
            ' Each row pairs a verba with one constant its formula uses. The ordering by verba and
            ' code only affects the order of the rewrites, because every row scans the whole
            ' array.
            glbSQL = "Select Verba.CdVerba, Verba.SqCalculo, BaseFormula.CdConteudo,"
            glbSQL = glbSQL & " ConstanteCalculo.VlConstante"
            glbSQL = glbSQL & " From BaseFormula, ConstanteCalculo, Verba"
            glbSQL = glbSQL & " Where BaseFormula.TpLancamento = 'CT'"
            glbSQL = glbSQL & " and (ConstanteCalculo.cdConstante = BaseFormula.cdConteudo)"
            glbSQL = glbSQL & " and (Verba.cdFormula = BaseFormula.cdFormula)"
            glbSQL = glbSQL & " order by Verba.cdVerba, BaseFormula.CdConteudo"
            ' On failure the sub returns, so none of the five passes runs.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If
            Do While Not snpWorkCalculo.EOF
                ' Every matching array entry is rewritten, not just the first, and a verba with
                ' several constants is visited once per constant row.
                For x = 1 To UBound6(arrayVerbaSequencia)
                    If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value Then
                        If InStr(arrayVerbaSequencia(x).dsFormula, "CT") > 0 Then
                            SqSubFormula = InStr(arrayVerbaSequencia(x).dsFormula, "CT")
                            Do While True
                                ' The four characters after "CT" are compared with the row's code
                                ' padded to four digits. For example, "CT001200" matches code 12,
                                ' because "0012" = Format(12,"0000").
                                If Format6(Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "CT") + 2, 4), "0000") = Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
                                    ' The prefix ends just before the full token. Tracing
                                    ' "A+CT001200*2" with code 12: the token starts at 3, so the
                                    ' prefix is Mid(1, 2) = "A+".
                                    glbSQL = Mid$(arrayVerbaSequencia(x).dsFormula, 1, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "CT" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
                                    ' The value is written with the "00.00000" mask, so 3.5
                                    ' becomes "03.50000", and the text so far is "A+@$VS03.50000".
                                    glbSQL = glbSQL & "@$VS" & Format6(snpWorkCalculo("VlConstante").Value, "00.00000")
                                    ' The remainder starts 8 characters past the token start
                                    ' (position 11 in the example), which gives
                                    ' "A+@$VS03.50000@?*2". Unlike the later passes, this pass
                                    ' does not test for a preceding "$".
                                    glbSQL = glbSQL & "@?" & Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "CT" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
                                    arrayVerbaSequencia(x).dsFormula = glbSQL
                                End If
                                ' The scan moves 3 past the last hit, so the same "CT" is not
                                ' found again, and then looks for the next one in the possibly
                                ' longer string.
                                SqSubFormula = SqSubFormula + 3
                                ' The scan stops at the end of the formula or when no further "CT"
                                ' exists. In the example, no "CT" is left after position 6.
                                If SqSubFormula <= Len6(arrayVerbaSequencia(x).dsFormula) Then
                                    If InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "CT") > 0 Then
                                        SqSubFormula = InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "CT")
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If
                Next
                snpWorkCalculo.MoveNext()
            Loop
            snpWorkCalculo.Close()

            ' This query has no join to ConstanteCalculo, because the value is looked up per row
            ' below and a zero code needs no row.
            glbSQL = "Select Verba.CdVerba, Verba.SqCalculo, BaseFormula.CdConteudo"
            glbSQL = glbSQL & " From BaseFormula, Verba"
            glbSQL = glbSQL & " Where BaseFormula.TpLancamento = 'AR'"
            glbSQL = glbSQL & " and (Verba.cdFormula = BaseFormula.cdFormula)"
            glbSQL = glbSQL & " order by Verba.cdVerba, BaseFormula.cdConteudo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If
            'AR - Arredondamentos
            Do While Not snpWorkCalculo.EOF
                For x = 1 To UBound6(arrayVerbaSequencia)
                    If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value Then
                        If InStr(arrayVerbaSequencia(x).dsFormula, "AR") > 0 Then
                            ' A content code of 0 does not read the constants table and takes the
                            ' fixed factor below instead.
                            If snpWorkCalculo("CdConteudo").Value = 0 Then
                                Pc = 1.11111
                            Else
                                ' This lookup goes through the shared glbSnapShot, not
                                ' snpWorkCalculo, so the outer scan stays positioned. A failed
                                ' query or a missing constant both give Pc = 0.
                                glcSQLCalculo = "Select * From ConstanteCalculo "
                                glcSQLCalculo = glcSQLCalculo & " Where cdConstante = " & snpWorkCalculo("CdConteudo").Value
                                'CREATE O RECORDSET
                                If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                                    Pc = 0
                                Else
                                    If Not glbSnapShot.EOF Then
                                        Pc = glbSnapShot("VlConstante").Value
                                    Else
                                        Pc = 0
                                    End If
                                    glbSnapShot.Close()
                                End If
                            End If
                            SqSubFormula = InStr(arrayVerbaSequencia(x).dsFormula, "AR")
                            Do While True
                                ' Occurrences preceded by "$" are skipped. This keeps a "$AR"
                                ' marker written earlier in this pass from being taken as a fresh
                                ' token.
                                If Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR") - 1, 1) <> "$" Then
                                    If Format6(Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR") + 2, 4), "0000") = Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
                                        glbSQL = Mid$(arrayVerbaSequencia(x).dsFormula, 1, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
                                        ' The rounding marker carries Pc in the same "00.00000"
                                        ' mask, for example 2 becomes "@$AR02.00000".
                                        glbSQL = glbSQL & "@$AR" & Format6(Pc, "00.00000")
                                        glbSQL = glbSQL & "@?" & Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
                                        arrayVerbaSequencia(x).dsFormula = glbSQL
                                    End If
                                End If
                                SqSubFormula = SqSubFormula + 3
                                If SqSubFormula <= Len6(arrayVerbaSequencia(x).dsFormula) Then
                                    If InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR") > 0 Then
                                        SqSubFormula = InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "AR")
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If
                Next
                snpWorkCalculo.MoveNext()
            Loop
            snpWorkCalculo.Close()

            ' Indicator values come from Cotacao for the calculation date only, so an indicator
            ' with no quote on that day produces no row and its token stays untouched.
            glbSQL = "SELECT Verba.CdVerba, BaseFormula.TpLancamento, BaseFormula.CdConteudo, "
            glbSQL = glbSQL & " IndicadorEconomico.TpIndicador, Cotacao.VlCotacao, "
            glbSQL = glbSQL & " Cotacao.DtCotacao "
            glbSQL = glbSQL & " FROM BaseFormula, Verba, Cotacao, IndicadorEconomico "
            glbSQL = glbSQL & " Where BaseFormula.TpLancamento = 'IE'"
            glbSQL = glbSQL & " and (Verba.cdFormula = BaseFormula.cdFormula)"
            ' Indicator 901 is left out of this substitution.
            glbSQL = glbSQL & " and (IndicadorEconomico.cdIndicador <> 901"
            glbSQL = glbSQL & " and  IndicadorEconomico.cdIndicador = BaseFormula.cdConteudo)"
            glbSQL = glbSQL & " and (Cotacao.cdIndicador = IndicadorEconomico.cdIndicador"
            ' The date is written in month/day/year order between "#" delimiters, as a date
            ' literal.
            glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#)"

            glbSQL = glbSQL & " order by Verba.cdVerba, BaseFormula.CdConteudo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If
            'IE - Indicador de Referencia
            Do While Not snpWorkCalculo.EOF
                For x = 1 To UBound6(arrayVerbaSequencia)
                    If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value Then
                        If InStr(arrayVerbaSequencia(x).dsFormula, "IE") > 0 Then
                            SqSubFormula = InStr(arrayVerbaSequencia(x).dsFormula, "IE")
                            Do While True
                                ' Here too, any "IE" directly after a "$" is ignored.
                                If Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "IE") - 1, 1) <> "$" Then
                                    If Format6(Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "IE") + 2, 4), "0000") = Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
                                        ' Prefix and suffix are found by searching the full token
                                        ' from the start of the formula, not from SqSubFormula.
                                        ' The first occurrence of that exact token is therefore
                                        ' the one replaced.
                                        glbSQL = Mid$(arrayVerbaSequencia(x).dsFormula, 1, InStr(arrayVerbaSequencia(x).dsFormula, "IE" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
                                        ' The day's quote is inserted with the same "@$VS" marker
                                        ' that constants use, so later evaluation treats both as
                                        ' plain values.
                                        glbSQL = glbSQL & "@$VS" & Format6(snpWorkCalculo("VlCotacao").Value, "00.00000")
                                        glbSQL = glbSQL & "@?" & Mid$(arrayVerbaSequencia(x).dsFormula, InStr(arrayVerbaSequencia(x).dsFormula, "IE" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") + 8)
                                        arrayVerbaSequencia(x).dsFormula = glbSQL
                                    End If
                                End If
                                SqSubFormula = SqSubFormula + 3
                                If SqSubFormula <= Len6(arrayVerbaSequencia(x).dsFormula) Then
                                    If InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "IE") > 0 Then
                                        SqSubFormula = InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "IE")
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If
                Next
                snpWorkCalculo.MoveNext()
            Loop
            snpWorkCalculo.Close()
            '********************************************
            ' FAIXAS DE CALCULO
            glbSQL = "Select Verba.CdVerba, BaseFormula.TpLancamento, BaseFormula.CdConteudo,"
            glbSQL = glbSQL & " FaixaCalculo.VlPiso, FaixaCalculo.VlTeto,"
            glbSQL = glbSQL & " FaixaCalculo.TpFaixa"
            glbSQL = glbSQL & " From BaseFormula, FaixaCalculo, Verba"
            glbSQL = glbSQL & " Where BaseFormula.TpLancamento = 'FC'"
            glbSQL = glbSQL & " and FaixaCalculo.cdFaixa = BaseFormula.cdConteudo"
            glbSQL = glbSQL & " and Verba.cdFormula = BaseFormula.cdFormula"
            glbSQL = glbSQL & " order by Verba.cdVerba, BaseFormula.cdConteudo"
            ' Each match in this pass also runs a query on IntervaloFaixa, and a failure there
            ' ends the whole routine as well.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If
            ' Lets pending window messages be handled before the range pass starts.
            DoEvents6()
            Do While Not snpWorkCalculo.EOF
                For x = 1 To UBound6(arrayVerbaSequencia)
                    If arrayVerbaSequencia(x).cdVerba = snpWorkCalculo("cdVerba").Value Then
                        If InStr(arrayVerbaSequencia(x).dsFormula, "FC") > 0 Then
                            SqSubFormula = InStr(arrayVerbaSequencia(x).dsFormula, "FC")
                            Do While True
                                ' "$FC" markers written by this pass contain "FC" after a "$", and
                                ' this test keeps them from being matched again.
                                If Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC") - 1, 1) <> "$" Then
                                    If Format6(Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC") + 2, 4), "0000") = Format6(snpWorkCalculo("CdConteudo").Value, "0000") Then
                                        glbSQL = Mid$(arrayVerbaSequencia(x).dsFormula, 1, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC" & Format6(snpWorkCalculo("CdConteudo").Value, "0000") & "00") - 1)
                                        ' TpFaixa picks the marker suffix. "C", "V" and "1" to "5"
                                        ' are copied as they are, and "P" becomes "%".
                                        Select Case snpWorkCalculo("TpFaixa").Value
                                            Case "C"
                                                glbSQL = glbSQL & "@$FCC"
                                            Case "P"
                                                glbSQL = glbSQL & "@$FC%"
                                            Case "V"
                                                glbSQL = glbSQL & "@$FCV"
                                            Case "1"
                                                glbSQL = glbSQL & "@$FC1"
                                            Case "2"
                                                glbSQL = glbSQL & "@$FC2"
                                            Case "3"
                                                glbSQL = glbSQL & "@$FC3"
                                            Case "4"
                                                glbSQL = glbSQL & "@$FC4"
                                            Case "5"
                                                ' Only type 5 also carries the range code, as "@COD"
                                                ' followed by the code without padding.
                                                glbSQL = glbSQL & "@$FC5" & "@COD" & snpWorkCalculo("CdConteudo").Value
                                            Case Else
                                                glbSQL = glbSQL & "@$FC1"
                                                ' An unknown type is treated as type 1 and is
                                                ' reported on the file open as number 1.
                                                FilePrintLine6(1, "Verba (" & Str6(arrayVerbaSequencia(x).cdVerba) & ") com Tipo FaixaCalculo (" & Str6(snpWorkCalculo("TpFaixa").Value) & ") Invalida ==> Assumiu 1 p/Calculo")
                                        End Select
                                        ' Floor and ceiling follow the header as "@FVP" and "@FVT"
                                        ' values. For example, a ceiling of 10 becomes
                                        ' "@FVT10.00000".
                                        glbSQL = glbSQL & "@FVP" & Format6(snpWorkCalculo("VlPiso").Value, "00.00000")
                                        glbSQL = glbSQL & "@FVT" & Format6(snpWorkCalculo("VlTeto").Value, "00.00000")
                                        'montar o string do array de faixas com Piso, Teto, Os intervalos da faixa
                                        glcSQLCalculo = "Select * from IntervaloFaixa where cdFaixa = " & snpWorkCalculo("CdConteudo").Value
                                        If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then
                                            Exit Sub
                                        End If
                                        ' Y counts the intervals appended for this range and
                                        ' becomes the "@Q" count.
                                        Y = 0
                                        Do While Not snpWork.EOF
                                            ' Each interval adds four fields keyed by its
                                            ' sqIntervalo: "I" for the upper bound, "%" for the
                                            ' percentage, "V" for the value, and "O" for the
                                            ' operation, which is appended without formatting. For
                                            ' sequence 1 with an upper bound of 5, this gives
                                            ' "@1I05.00000".
                                            glbSQL = glbSQL & "@" & snpWork("sqIntervalo").Value & "I" & Format6(snpWork("VlFinalIntervalo").Value, "00.00000")
                                            glbSQL = glbSQL & "@" & snpWork("sqIntervalo").Value & "%" & Format6(snpWork("PcIntervalo").Value, "00.00000")
                                            glbSQL = glbSQL & "@" & snpWork("sqIntervalo").Value & "V" & Format6(snpWork("VlIntervalo").Value, "00.00000")
                                            glbSQL = glbSQL & "@" & snpWork("sqIntervalo").Value & "O" & snpWork("TpOperacao").Value
                                            Y = Y + 1
                                            snpWork.MoveNext()
                                        Loop
                                        ' "@Q" plus the interval count closes the description, for
                                        ' example "@Q3@?" for three intervals.
                                        glbSQL = glbSQL & "@Q" & Y & "@?"
                                        ' The remainder is taken 8 characters after the "FC" found
                                        ' from SqSubFormula, which is the same token start matched
                                        ' above.
                                        glbSQL = glbSQL & Mid$(arrayVerbaSequencia(x).dsFormula, InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC") + 8)
                                        arrayVerbaSequencia(x).dsFormula = glbSQL
                                        ' snpWork is closed only after the rebuilt formula is
                                        ' stored, so it is free for the next matching range.
                                        snpWork.Close()
                                    End If
                                End If
                                SqSubFormula = SqSubFormula + 3
                                If SqSubFormula <= Len6(arrayVerbaSequencia(x).dsFormula) Then
                                    If InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC") > 0 Then
                                        SqSubFormula = InStr(SqSubFormula, arrayVerbaSequencia(x).dsFormula, "FC")
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If
                Next
                snpWorkCalculo.MoveNext()
            Loop
            snpWorkCalculo.Close()

            'verba Tipo II e IR
            '20/04/2005 - F8 - Incluir transformar condicao Se
            ArrayVerbasII_IF = ""
            ' Builds ArrayVerbasII_IF as codes padded to four digits, each followed by "@", for
            ' example "0012@0345@". It is cleared first so each call rebuilds it. A verba with
            ' several II/IF rows appears once per row.
            glbSQL = "Select Verba.CdVerba, Verba.SqCalculo, BaseFormula.CdConteudo "
            glbSQL = glbSQL & " From BaseFormula, Verba"
            glbSQL = glbSQL & " Where (BaseFormula.TpLancamento = 'II' or BaseFormula.TpLancamento = 'IF')"
            glbSQL = glbSQL & " and (Verba.cdFormula = BaseFormula.cdFormula)"
            glbSQL = glbSQL & " order by Verba.cdVerba, BaseFormula.CdConteudo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWorkCalculo) Then
                Exit Sub
            End If
            Do While Not snpWorkCalculo.EOF
                ' Verba 1161 is listed only when funVerba1161SincronizaAliquota returns a positive
                ' result for the calculation date.
                If snpWorkCalculo("cdVerba").Value = 1161 Then
                    ''associa as aliquotas com o salario do período da folha
                    If funVerba1161SincronizaAliquota(glcDataCalculo) > 0 Then
                        ArrayVerbasII_IF = ArrayVerbasII_IF & Format6(snpWorkCalculo("cdVerba").Value, "0000") & "@"
                    End If
                Else
                    ' All other verbas with II or IF entries are listed without a condition.
                    ArrayVerbasII_IF = ArrayVerbasII_IF & Format6(snpWorkCalculo("cdVerba").Value, "0000") & "@"
                End If
                snpWorkCalculo.MoveNext()
            Loop
            snpWorkCalculo.Close()
            'II, IF - Verba Contida na Base
        Catch ex As Exception
            ' An error in any pass shows the current x and the array's upper bound, which
            ' identifies the entry being processed. Formulas already rewritten stay changed.
            supSMsgBox(" X = " & x & " ubound " & UBound6(arrayVerbaSequencia), 48)
        End Try
    End Sub
End Module
