' Writes a semicolon-delimited export of people from the snpFuncionario recordset to file number
' 1. A "1;" header line goes out before the first written person, then one "2;" line per
' qualifying person. For each row the code filters by situation code and termination date, then
' calls lookup helpers that fill the shared loc* value fields. It skips people whose values are
' all zero, then appends fixed-width fields, padded with spaces or zero-filled. The recordset must
' already be open and file 1 open for output before this runs, and locDtCompetencia and
' locTpCalculo must already be set.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ADODB
Imports SULibrary
Partial Friend Class frmFuPrGera
	Inherits frmBase
	Private Function GeraFuncionarios() As Short
		' LocTotalReg counts the lines written in this run, and the header is emitted only when it
		' reaches 1. If nobody qualifies, no header is written at all.
		LocTotalReg = 0
		CType(Me.pnlAviso, VB6Label).Caption = "Aguarde...Gerando Pessoal "
        Do While Not snpFuncionario.EOF

            ' Cancellation is checked once per row, before any output for that row. DoEvents then
            ' lets the form repaint the progress label and process pending events between rows.
            If loccancela <> 0 Then
                Exit Do
            End If
            VB6Methods.DoEvents6()
            CType(Me.pnlAviso, VB6Label).Caption = "Aguarde...Gerando Arquivo " & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0)

            ' Only situations 1, 2 and 3 go on. Every skip jumps to Prox_Func, which still
            ' advances the recordset, so the loop cannot stall on one row.
            If snpFuncionario("inSituacaoFuncional").Value <> 1 And snpFuncionario("inSituacaoFuncional").Value <> 2 And snpFuncionario("inSituacaoFuncional").Value <> 3 Then GoTo Prox_Func
            ' A termination strictly before the competence date skips the person. A termination on
            ' the competence date itself, or later, is still exported.
            If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                If VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) < VB6Methods.CDate6(locDtCompetencia) Then GoTo Prox_Func
            End If

            ' Exactly one of the three income lookups runs, chosen by situation. The contribution,
            ' benefit and amortization lookups run for everyone.
            If snpFuncionario("inSituacaoFuncional").Value = 1 Then
                BuscaVlRendimento()
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 2 Then
                BuscaVlAposentadoria()
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then
                BuscaVlPensao()
            End If

            BuscaVlContribuicao()
            BuscaVlBeneficio()
            BuscaVlAmortizacao()


            ' A person is dropped only when all eight scalar values are zero and both array sums
            ' are zero. The arrays are summed from index 1, so slot 0 is never counted.
            If locVlRemBru = 0 And locVlRemLiq = 0 And locVlApoBru = 0 And locVlApoLiq = 0 And locVlPenBru = 0 And locVlPenLiq = 0 And locVlConPes = 0 And locVlConPat = 0 Then
                locValor = 0
                For x = 1 To VB6ArrayMethods.UBound6(locVlBeneficio, 1)
                    locValor = locValor + locVlBeneficio(x)
                Next
                If locValor = 0 Then
                    For x = 1 To VB6ArrayMethods.UBound6(locVlAmortizacao, 1)
                        locValor = locValor + locVlAmortizacao(x)
                    Next
                    If locValor = 0 Then
                        GoTo Prox_Func
                    End If
                End If
            End If

            LocTotalReg = LocTotalReg + 1
            ' The header is "1;", then the competence as two-digit month and four-digit year, then
            ' a 19-character label. The label is MENSAL when locTpCalculo is 9 and 13 SALARIO for
            ' any other value.
            If LocTotalReg = 1 Then
                locRegistro = "1;" & VB6Methods.Format6(locDtCompetencia, "mmyyyy", 0, 0) & ";"
                If locTpCalculo = 9 Then
                    locRegistro = locRegistro & "MENSAL             "
                Else
                    locRegistro = locRegistro & "13 SALARIO         "
                End If
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            End If
            ' The key joins the prefix (Val, then minimal digits), a 7-digit registration number
            ' and a 2-digit contract. Example: prefix 1, registration 123, contract 1 gives
            ' "2;1000012301;". A two-digit prefix makes the key one character longer.
            locRegistro = "2;" & VB6Methods.Format6(Val(mskcdPrefixoMatricula.Text), "0", 0, 0) & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0) & VB6Methods.Format6(snpFuncionario("sqContrato").Value, "00", 0, 0) & ";"
            locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 40)))
            ' Mid then Space keeps the field exactly 40 wide: longer names are cut, and "ANA"
            ' becomes ANA followed by 37 spaces. The same pattern is used for every text column
            ' below.
            locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid(locNome, 1, 40))) & ";"
            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy", 0, 0) & ";"
            locNome = BuscaLocalizacao(snpFuncionario("cdlocal").Value)
            locNome = funTiraAcentuacao(locNome)
            locNome = UCase(Trim(VB.Left(locNome, 20)))
            locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - VB6Methods.Len6(Mid(locNome, 1, 20))) & ";"
            ' Because of the filter above, one of these three branches always matches.
            If snpFuncionario("inSituacaoFuncional").Value = 1 Then
                locRegistro = locRegistro & "01;"
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 2 Then
                locRegistro = locRegistro & "02;"
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then
                locRegistro = locRegistro & "03;"
            End If
            ' Converting to Double and formatting with 11 zeros restores leading zeros. Example:
            ' 1234567890 becomes 01234567890. A non-numeric CPF makes CDbl raise an error.
            locRegistro = locRegistro & VB6Methods.Format6(CDbl(snpFuncionario("nrCPF").Value), "00000000000", 0, 0) & ";"

            '-----> Ler Endereco -> Logradouro,Num.Local,Cidade,Uf,Cep
            CarregaEndereco()
            ' Every address column below falls back to blanks or zeros when snpEndereco is empty.
            ' A zero cdLogradouro uses the street name alone; otherwise the type and the name are
            ' joined.
            If Not snpEndereco.EOF Then
                If snpFuncionario("cdLogradouro").Value = 0 Then 'logradouro não cadastrado
                    locNome = If(Not snpEndereco.EOF, funTiraAcentuacao(snpEndereco("NmLogradouro").Value), "")
                Else
                    locNome = funTiraAcentuacao(snpEndereco("NaTipoLogradouro").Value & " " & snpEndereco("NmLogradouro").Value)
                End If
            Else
                locNome = " "
            End If

            ' With a house number, the street is cut to 30 characters, followed by a comma and the
            ' number padded to 5. Example: "RUA A" and 12 give "RUA A,12   ". Without a number,
            ' the street may use all 36 characters.
            If Val(snpFuncionario("NrEndereco").Value) > 0 Then
                locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 30)))
                locNome = locNome & "," & snpFuncionario("NrEndereco").Value & Space(5 - VB6Methods.Len6(Mid(snpFuncionario("NrEndereco").Value, 1, 5)))
            Else
                locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 36)))
            End If
            locRegistro = locRegistro & Mid(locNome, 1, 36) & Space(36 - VB6Methods.Len6(Mid(locNome, 1, 36))) & ";"
            ' The neighbourhood source follows the same cdLogradouro split. Zero means a lookup by
            ' country, state, municipality and neighbourhood code; otherwise the name comes from
            ' the address row. Either way it is cut to 14 characters.
            If snpFuncionario("cdLogradouro").Value = 0 Then
                If Not snpEndereco.EOF Then
                    locNome = ProcuraBairro(snpFuncionario("cdPais").Value, snpFuncionario("cdUF").Value, snpFuncionario("cdMunicipio").Value, snpEndereco("cdBairro").Value)
                    locNome = funTiraAcentuacao(locNome)
                Else
                    locNome = " "
                End If
            Else
                If Not snpEndereco.EOF Then
                    locNome = funTiraAcentuacao(snpEndereco("NmBairro").Value)
                Else
                    locNome = " "
                End If
            End If

            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 14)))
            locRegistro = locRegistro & Mid(locNome, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locNome, 1, 14))) & ";"
            If Not snpEndereco.EOF Then
                locNome = funTiraAcentuacao(snpEndereco("nmMunicipio").Value)
            Else
                locNome = " "
            End If
            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 20)))
            locRegistro = locRegistro & Mid(locNome, 1, 20) & Space(20 - VB6Methods.Len6(Mid(locNome, 1, 20))) & ";"
            If Not snpEndereco.EOF Then
                locNome = funTiraAcentuacao(snpEndereco("sgUF").Value)
            Else
                locNome = " "
            End If
            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 2)))
            locRegistro = locRegistro & Mid(locNome, 1, 2) & Space(2 - VB6Methods.Len6(Mid(locNome, 1, 2))) & ";"
            ' Only retirees get a retirement date and a type code. Val turns a non-numeric code
            ' into 0, and glbSQL is used here only as a holding variable. Everyone else gets
            ' "00000000;0;".
            If snpFuncionario("inSituacaoFuncional").Value = 2 Then
                If VB6Methods.IsDate6(snpFuncionario("DtAposentadoria").Value) Then
                    locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("DtAposentadoria").Value, "ddmmyyyy", 0, 0) & ";"
                Else
                    locRegistro = locRegistro & "00000000;"
                End If
                glbSQL = BuscaCodigoAposentadoria(snpFuncionario("cdTipoAposentadoria").Value)
                locRegistro = locRegistro & Val(glbSQL) & ";"
            Else
                locRegistro = locRegistro & "00000000;"
                locRegistro = locRegistro & "0;"
            End If

            ' For pensioners this column repeats the admission date; all others get zeros.
            If snpFuncionario("inSituacaoFuncional").Value = 3 Then
                If VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
                    locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy", 0, 0) & ";"
                Else
                    locRegistro = locRegistro & "00000000;"
                End If
            Else
                locRegistro = locRegistro & "00000000;"
            End If

            ' Either flag being nonzero triggers the history lookup. The result is formatted as
            ' dd/mm/yyyy and tested as a date first, so an unusable value becomes "00000000".
            If (snpFuncionario("inContribuiInss").Value Or snpFuncionario("inContribuiFundoPrev").Value) Then
                glbItemSelect = LeHistoricoFundo(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                If VB6Methods.IsDate6(VB6Methods.Format6(glbItemSelect, "dd/mm/yyyy", 0, 0)) Then
                    locRegistro = locRegistro & VB6Methods.Format6(glbItemSelect, "ddmmyyyy", 0, 0) & ";"
                Else
                    locRegistro = locRegistro & "00000000;"
                End If
            Else
                locRegistro = locRegistro & "00000000;"
            End If

            If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "ddmmyyyy", 0, 0) & ";"
            Else
                locRegistro = locRegistro & "00000000;"
            End If

            ' When both contribution values are zero, both rate columns are zeros. Otherwise each
            ' rate is multiplied by 100 and written in 5 digits, so 11 gives 01100 and 14.5 gives
            ' 01450. The text "1/1" is read as 11, and a non-numeric personal rate is written as
            ' zeros.
            If locVlConPes = 0 And locVlConPat = 0 Then
                locRegistro = locRegistro & "00000;"
                locRegistro = locRegistro & "00000;"
            Else
                If Trim(locPercPatronal) = "" Then
                    locRegistro = locRegistro & "00000;"
                Else
                    locRegistro = locRegistro & VB6Methods.Format6(CStr(VB6Methods.Format6(locPercPatronal * 100, "00000", 0, 0)), "@@@@@", 0, 0) & ";"
                End If                  'locPercPatronal

                If Trim(locPercPessoal) = "" Then
                    locRegistro = locRegistro & "00000;"
                Else
                    If Trim(locPercPessoal) = "1/1" Then locPercPessoal = "11"
                    If IsNumeric(locPercPessoal) Then
                        locRegistro = locRegistro & VB6Methods.Format6(CStr(VB6Methods.Format6(locPercPessoal * 100, "00000", 0, 0)), "@@@@@", 0, 0) & ";"
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6(CStr(VB6Methods.Format6(0, "00000", 0, 0)), "@@@@@", 0, 0) & ";"
                    End If
                End If
            End If

            ' Money is written in cents over 14 digits with no separator: 1234.56 becomes
            ' 00000000123456. The gross/net pair depends on the situation, while both contribution
            ' columns are written the same way for every situation.
            If snpFuncionario("inSituacaoFuncional").Value = 1 Then 'Ativo
                locRegistro = locRegistro & VB6Methods.Format6(locVlRemBru * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlRemLiq * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPes * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPat * 100, "00000000000000", 0, 0) & ";"
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 2 Then 'Aposentado
                locRegistro = locRegistro & VB6Methods.Format6(locVlApoBru * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlApoLiq * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPes * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPat * 100, "00000000000000", 0, 0) & ";"
            ElseIf snpFuncionario("inSituacaoFuncional").Value = 3 Then 'Pensionista
                locRegistro = locRegistro & VB6Methods.Format6(locVlPenBru * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlPenLiq * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPes * 100, "00000000000000", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locVlConPat * 100, "00000000000000", 0, 0) & ";"
            End If
            ' There are always exactly ten benefit pairs, with codes 20 through 29 and 8-digit
            ' cent values. Slots beyond the array's upper bound are written as zero. Example: an
            ' upper bound of 3 leaves codes 23 to 29 at 00000000.
            locConta = 20
            x = 1
            Do
                locValor = 0
                If x <= VB6ArrayMethods.UBound6(locVlBeneficio, 1) Then locValor = locVlBeneficio(x)
                locRegistro = locRegistro & VB6Methods.Format6(locConta, "00", 0, 0) & ";"
                locRegistro = locRegistro & VB6Methods.Format6(locValor * 100, "00000000", 0, 0) & ";"
                locConta = locConta + 1
                x = x + 1
            Loop While x <= 10

            If Not snpEndereco.EOF Then
                locRegistro = locRegistro & VB6Methods.Format6(snpEndereco("cdCep").Value, "00000000", 0, 0) & ";"
            Else
                locRegistro = locRegistro & "00000000;"
            End If
            ' Amortization uses the fixed code 30. Its rate goes through CInt, which rounds to an
            ' integer (12.5 becomes 12, giving 01200). Right then keeps only the last five
            ' characters.
            locVlAmortizacaoSem = locVlAmortizacao1
            locRegistro = locRegistro & "30;"
            locRegistro = locRegistro & VB6Methods.Format6(locVlAmortizacaoSem * 100, "00000000000000", 0, 0) & ";"
            If locPercAmotizacao = "" Then
                locRegistro = locRegistro & "00000;"
            Else
                locRegistro = locRegistro & VB.Right(VB6Methods.Format6(CStr(VB6Methods.Format6((CInt(locPercAmotizacao) * 100), "00000", 0, 0)), "@@@@@", 0, 0), 5) & ";"
            End If
            locRegistro = locRegistro & VB6Methods.Format6(locVlAmortizacaoCom * 100, "00000000000000", 0, 0) & ";"
            locRegistro = locRegistro & VB6Methods.Format6(locVlAmortizacaoEnt * 100, "00000000000000", 0, 0) & ";"

            If VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
                locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "ddmmyyyy", 0, 0) & ";"
            Else
                locRegistro = locRegistro & "00000000;"
            End If

            ' These blank fields have fixed widths to hold later columns in place. PIS is padded
            ' to 20 characters, but a longer value is not cut.
            locRegistro = locRegistro & Space(14) & ";"
            locRegistro = locRegistro & Space(1) & ";"
            locRegistro = locRegistro & snpFuncionario("nrPis").Value & Space(20 - VB6Methods.Len6(snpFuncionario("nrPis").Value)) & ";"
            locRegistro = locRegistro & Space(25) & ";"
            locRegistro = locRegistro & Space(25) & ";"
            locNome = funTiraAcentuacao(snpFuncionario("nmPai").Value)
            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 40)))
            locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid(locNome, 1, 40))) & ";"
            locNome = funTiraAcentuacao(snpFuncionario("nmMae").Value)
            locNome = UCase(Trim(VB.Left(LimpaDados(locNome, 0), 40)))
            locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid(locNome, 1, 40))) & ";"
            locRegistro = locRegistro & Space(8) & ";"
            locRegistro = locRegistro & Space(14) & ";"
            locRegistro = locRegistro & snpFuncionario("TpSexo").Value & ";"

            TiraEnter()

            ' Writes the finished line to file number 1.
            VB6FileMethods.FilePrintLine6(1, locRegistro)
' All skips land here, so MoveNext runs once per row whether or not a line was written.
Prox_Func:
            snpFuncionario.MoveNext()
        Loop
        ' -1 (True in Visual Basic) is returned both on completion and on cancellation. The return
        ' value does not tell them apart, but LocTotalReg still holds the number of lines written.
        Return -1
    End Function
End Class
