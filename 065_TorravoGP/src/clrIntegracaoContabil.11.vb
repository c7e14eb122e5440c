' Builds the detail records (record type 2) of a fixed-width accounting integration file for the
' current movement row in snpMovimentoContabilidade. The layout rows in
' FormatacaoArquivoIntegracao are read in line and column order. Each field is written character
' by character into the LinhaTrabalho buffer, taking its value from the movement row, from the
' Variavel lookup tables, or from literal layout text. When nrLinha changes, the buffer is joined
' into one string. That string is inserted into the work table named by LocNomeTabelaWork,
' together with the break-field values held in ArrayQuebraCampo.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrIntegracaoContabil
    Inherits SUControlador

    ''' <summary>
    ''' Any failed query, or a zero vlLotacao, jumps to SAIDA and ends the method at once. Lines
    ''' already inserted stay in the work table, and later layout lines are not produced.
    ''' </summary>
    Private Sub MontaLinhaDetalhe()
        glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao"
        glbSQL = glbSQL & " WHERE cdFormatacao = " & mskCdFormatacao.Text
        glbSQL = glbSQL & " AND cdTipoFormatacao = " & mskcdtipointegracao.Text
        glbSQL = glbSQL & " and cdTipoRegistro = 2 "
        glbSQL = glbSQL & " ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2,
                              glbPlataforma, snpFormatacaoArquivo) Then
            GoTo SAIDA
        End If
        Dim I, J, K As Short
        Dim locLinhaQuebra As Short
        Dim locNaoAchou As Short
        ' locNaoAchou becomes True only when a cdCampo 1011 layout row matches the movement's
        ' classification, and it then limits output to that row's layout line.
        locNaoAchou = False
        Do While Not snpFormatacaoArquivo.EOF
            ' A 1011 row acts as a selector. If its dsCampo equals the value BuscaRegistro returns
            ' for the movement's CdTipoClassificacao, only that nrLinha is used for this movement.
            If snpFormatacaoArquivo("cdCampo").Value = 1011 AndAlso BuscaRegistro(snpMovimentoContabilidade("CdTipoClassificacao").Value) = snpFormatacaoArquivo("dsCampo").Value Then
                glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao WHERE cdFormatacao = " & mskCdFormatacao.Text
                glbSQL = glbSQL & " AND cdTipoFormatacao = " & mskcdtipointegracao.Text
                glbSQL = glbSQL & " and cdTipoRegistro = 2 "
                glbSQL = glbSQL & " and nrLinha = " & snpFormatacaoArquivo("nrLinha").Value
                glbSQL = glbSQL & " ORDER BY nrLinha, nrColuna"
                ' The same recordset variable is reloaded with just the matching line's fields.
                ' The Exit Do right after keeps the outer scan from continuing over the replaced
                ' recordset.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2,
                                      glbPlataforma, snpFormatacaoArquivo) Then
                    GoTo SAIDA
                End If
                locNaoAchou = True
                Exit Do
            End If
            snpFormatacaoArquivo.MoveNext()
        Loop

        ' When no selector matched, the scan above has reached EOF, so the cursor is rewound to
        ' emit every detail line of the layout.
        If Not locNaoAchou Then
            snpFormatacaoArquivo.MoveFirst()
        End If

        Do While Not snpFormatacaoArquivo.EOF
            ' The buffer is re-created for each layout line, so cells 0 to locNrBytesRegistro
            ' start empty and nothing carries over from the previous line.
            ReDim LinhaTrabalho(locNrBytesRegistro)
            locLinhaQuebra = CShort(snpFormatacaoArquivo("nrLinha").Value)
            ' Fields are consumed while nrLinha stays the same. The first field of the next line
            ' ends this inner loop and leaves the cursor on that field for the next outer pass.
            Do While locLinhaQuebra = snpFormatacaoArquivo("nrLinha").Value
                Select Case snpFormatacaoArquivo("cdCampo").Value
                    Case 1002
                        ' A zero amount abandons the whole method, not just this field, so no
                        ' detail line is written for such a movement.
                        If snpMovimentoContabilidade("vlLotacao").Value = 0 Then
                            GoTo SAIDA
                        End If
                        If Not IsNullOrEmpty(snpFormatacaoArquivo("dsMascaraCampo").Value) Then
                            ' Three mask styles are handled. A mask with "." is used as is, a mask
                            ' with "," has its first comma swapped for a period before formatting,
                            ' and a mask with neither gets the value times 100. For example, 12.34
                            ' with mask 000000 gives 001234.
                            If InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, ".") > 0 Then
                                locCampoTrabalho = Format6(snpMovimentoContabilidade("vlLotacao").Value, snpFormatacaoArquivo("dsMascaraCampo").Value, 0, 0)
                            ElseIf InStr(snpFormatacaoArquivo("dsMascaraCampo").Value, ",") > 0 Then
                                glbParametro = snpFormatacaoArquivo("dsMascaraCampo").Value
                                'O Locamento abaixo foi para trocar a virgula por ponto, pois o Format
                                'espera um ponto. A confusao foi feita, pois no arquivo de formatacao
                                'dos outros layouts, os usuarios colocavam ponto na formatacao como
                                '999.99. No sistema, o sistema converte o ponto para virgula. Entao, 
                                'para nao modificar o arquivo de mascaras, a troca sera feita aqui:
                                Mid(glbParametro, InStr(glbParametro, ","), 1) = "."
                                locCampoTrabalho = Format6(snpMovimentoContabilidade("vlLotacao").Value, glbParametro, 0, 0)
                                'Agora, a virgula deve ser convertida ao ponto, pois vai ser lida pelo 
                                'sistema como virgula:
                                Mid(locCampoTrabalho, InStr(locCampoTrabalho, ","), 1) = "."
                            Else
                                locCampoTrabalho = Format6(snpMovimentoContabilidade("vlLotacao").Value * 100, snpFormatacaoArquivo("dsMascaraCampo").Value, 0, 0)
                            End If
                        Else
                            ' With no mask, the amount is written as Str6 produces it, trimmed.
                            ' The tpCampo step below then aligns it in the field.
                            locCampoTrabalho = Trim(Str6(snpMovimentoContabilidade("vlLotacao").Value))
                        End If
                    Case 1013 'Debito/Credito
                        locCampoTrabalho = snpMovimentoContabilidade(BuscaDescricao("CampoBaseDadosIntegracao",
                                snpFormatacaoArquivo("cdCampo").Value, "cdCampo", "nmCampo", "")).Value
                        ' The movement column holding debit/credit is located through
                        ' CampoBaseDadosIntegracao. Code 1 is written as N, 2 as R, and anything
                        ' else as a single blank.
                        If locCampoTrabalho = "1" Then
                            locCampoTrabalho = "N"
                        ElseIf locCampoTrabalho = "2" Then
                            locCampoTrabalho = "R"
                        Else
                            locCampoTrabalho = " "
                        End If
                    Case 1016 'Conteudo
                        ' The field defaults to blanks of its full size, so it stays blank when
                        ' any lookup below finds no row.
                        locCampoTrabalho = String6(snpFormatacaoArquivo("nrTamanhoCampo").Value, " ")
                        glbSQL = "Select * from Variavel" & mskcdtipointegracao.Text & ",CampoBaseDadosIntegracao"
                        glbSQL = glbSQL & " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                        glbSQL = glbSQL & " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                        glbSQL = glbSQL & " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"
                        ' The flags are stored as -1/0 booleans, and exactly one of InDebito or
                        ' InCredito must be set, matching the movement's nature.
                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            glbSQL = glbSQL & " and InDebito = -1"
                            glbSQL = glbSQL & " and InCredito = 0"
                        Else
                            glbSQL = glbSQL & " and InDebito = 0"
                            glbSQL = glbSQL & " and InCredito = -1"
                        End If
                        glbSQL = glbSQL & " and cdCampo =" & snpFormatacaoArquivo("cdCampo").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                            GoTo SAIDA
                        End If
                        If Not snpWork.EOF Then
                            glbSQL = "Select * from VariavelCampo "
                            glbSQL = glbSQL & " where VariavelCampo.cdVariavelTipo = " & Me.mskcdtipointegracao.Text
                            ' vlConteudo of the layout row names which variable field to resolve
                            ' for this movement.
                            glbSQL = glbSQL & " and VariavelCampo.nrVariavelCampo = " & snpFormatacaoArquivo("vlConteudo").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork1) Then
                                GoTo SAIDA
                            End If
                            If Not snpWork1.EOF Then
                                glbSQL = "Select * from VariavelTabelaCampo "
                                glbSQL = glbSQL & " where VariavelTabelaCampo.cdVariavelTipo = " & Me.mskcdtipointegracao.Text
                                glbSQL = glbSQL & " and VariavelTabelaCampo.nrVariavelCampo = " & snpFormatacaoArquivo("vlConteudo").Value
                                ' The column to read from snpWork is the text after the first
                                ' period in dsIdentificacaoCampo, up to 7 characters. Its trimmed
                                ' value becomes the key searched in VariavelTabelaCampo.
                                glbSQL = glbSQL & " and VariavelTabelaCampo.cdTabelaCampo = '" & Replace(Trim(snpWork(Mid(snpWork1("dsIdentificacaoCampo").Value, InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1, 7)).Value), "'", "''") & "'"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                    GoTo SAIDA
                                Else
                                    ' supCreateRecordset called without a recordset argument
                                    ' leaves its result in glbSnapShot, which is read here and
                                    ' closed right after.
                                    If Not glbSnapShot.EOF Then
                                        locCampoTrabalho = glbSnapShot("dsTabelaCampo").Value
                                    End If
                                End If
                                glbSnapShot.Close()
                            End If
                            snpWork1.Close()
                        End If
                        snpWork.Close()
                    Case 9001
                        ' The date in locData is formatted with the layout mask after
                        ' funTiraMascaraData converts it. It is then copied straight into the
                        ' buffer, bypassing the tpCampo alignment applied below to fields under
                        ' 9000.
                        MontaDataProcessamento()
                        LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        locData = Format6(locData, LocMascara, 0, 0)
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' Mid past the end of the string returns an empty string, so a value
                            ' shorter than nrTamanhoCampo leaves the remaining cells empty rather
                            ' than padded.
                            LinhaTrabalho(I) = Mid(locData, J, 1)
                            I = I + 1
                        Next J
                    Case 9002 'Geração do arquivo
                        LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                        ' The current time, formatted with the hour mask, is placed directly at
                        ' nrColuna for nrTamanhoCampo characters.
                        locDataGravacao = Format6(Now, LocMascara, 0, 0)
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(I) = Mid(locDataGravacao, J, 1)
                            I = I + 1
                        Next J
                    Case 9003
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' Codes 9003 and 9004 are fillers that write zeros or blanks over the
                            ' whole field width.
                            LinhaTrabalho(I) = "0"
                            I = I + 1
                        Next J

                    Case 9004
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(I) = " "
                            I = I + 1
                        Next J
                    Case 9006
                        ' The sequence is kept across calls and advances once per 9006 field
                        ' written, giving each detail line its own number.
                        locNumeroSequencial = locNumeroSequencial + 1
                        I = snpFormatacaoArquivo("nrColuna").Value
                        locCampoTrabalho = Trim(Str6(locNumeroSequencial))
                        K = 0
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' Right-aligned, zero-padded placement. With sequence 7 and size 3,
                            ' J=1 and J=2 give 0<2 and 0<1, writing "0" twice, and J=3 copies "7"
                            ' to give 007. A value longer than the field keeps its leftmost
                            ' digits, so 1234 in size 3 becomes 123.
                            If (Len6(locCampoTrabalho) - 1) < (snpFormatacaoArquivo("nrTamanhoCampo").Value - J) Then
                                LinhaTrabalho(I) = "0"
                            Else
                                K = K + 1
                                LinhaTrabalho(I) = Mid(locCampoTrabalho, K, 1)
                            End If
                            I = I + 1
                        Next J
                    Case 9008  'Move campo para registro
                        locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' The literal dsCampo text of the layout row is copied as stored, one
                            ' character per cell, for the field's size.
                            LinhaTrabalho(I) = Mid(snpFormatacaoArquivo("dsCampo").Value, J, 1)
                            I = I + 1
                        Next J
                    Case 9999
                        locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                        locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                        I = snpFormatacaoArquivo("nrColuna").Value
                        For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            LinhaTrabalho(I) = Mid(snpFormatacaoArquivo("dsCampo").Value, J, 1)
                            I = I + 1
                        Next J
                    Case 1014 'Nr Nivel Integracao
                        ' The integration level is turned into text and then placed by the tpCampo
                        ' rules below.
                        locCampoTrabalho = CStr(LocNrNivelIntegracao)
                    Case Else
                        ' Codes from 1001 to 1999 map directly to a movement column whose name
                        ' comes from CampoBaseDadosIntegracao.
                        If snpFormatacaoArquivo("cdCampo").Value > 1000 And snpFormatacaoArquivo("cdCampo").Value < 2000 Then
                            locCampoTrabalho = snpMovimentoContabilidade(BuscaDescricao("CampoBaseDadosIntegracao",
                                    snpFormatacaoArquivo("cdCampo").Value, "cdCampo", "nmCampo", "")).Value
                        Else
                            ' Other codes are variable fields looked up by verba, local,
                            ' classification and debit/credit nature, with nrVariavelCampo equal
                            ' to cdCampo.
                            glbSQL = "Select * from Variavel" & mskcdtipointegracao.Text & ",VariavelCampo"
                            glbSQL = glbSQL & " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                            glbSQL = glbSQL & " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                            glbSQL = glbSQL & " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"
                            If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                                glbSQL = glbSQL & " and InDebito = -1"
                                glbSQL = glbSQL & " and InCredito = 0"
                            Else
                                glbSQL = glbSQL & " and InDebito = 0"
                                glbSQL = glbSQL & " and InCredito = -1"
                            End If
                            glbSQL = glbSQL & " and cdVariavelTipo =" & mskcdtipointegracao.Text
                            glbSQL = glbSQL & " and nrVariavelCampo =" & snpFormatacaoArquivo("cdCampo").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                GoTo SAIDA
                            End If
                            If Not glbSnapShot.EOF Then
                                ' The value comes from the column whose name follows the first
                                ' period in dsIdentificacaoCampo, up to 7 characters. If no row is
                                ' found, locCampoTrabalho keeps its previous value.
                                locCampoTrabalho = glbSnapShot(Mid(glbSnapShot("dsIdentificacaoCampo").Value, InStr(glbSnapShot("dsIdentificacaoCampo").Value, ".") + 1, 7)).Value
                            End If
                            glbSnapShot.Close()
                        End If
                End Select
                ' Codes 9000 and above were already written into the buffer by their own cases.
                ' Only lower codes are placed here from locCampoTrabalho, according to tpCampo.
                If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
                    I = snpFormatacaoArquivo("nrColuna").Value
                    Select Case snpFormatacaoArquivo("tpCampo").Value
                        Case "A"
                            ' Alphanumeric fields that hold a number are first zero-padded to the
                            ' field size, so 42 in a 5-wide field becomes 00042. Other text is
                            ' left-aligned, padded with blanks and cut at the field size.
                            If IsNumeric6(locCampoTrabalho) Then
                                locCampoTrabalho = Format6(locCampoTrabalho, String6(snpFormatacaoArquivo("nrTamanhoCampo").Value, "0"), 0, 0)
                            End If
                            For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If J > Len6(locCampoTrabalho) Then
                                    LinhaTrabalho(I) = " "
                                Else
                                    LinhaTrabalho(I) = Mid(locCampoTrabalho, J, 1)
                                End If
                                I = I + 1
                            Next J
                        Case "N"
                            K = 0
                            For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                ' Numeric fields use the same right-aligned zero padding as the
                                ' sequence counter, with the same left-keeping truncation when the
                                ' value is too long.
                                If (Len6(locCampoTrabalho) - 1) < (snpFormatacaoArquivo("nrTamanhoCampo").Value - J) Then
                                    LinhaTrabalho(I) = "0"
                                Else
                                    K = K + 1
                                    LinhaTrabalho(I) = Mid(locCampoTrabalho, K, 1)
                                End If
                                I = I + 1
                            Next J
                        Case "D"
                            K = 0
                            LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                            ' Dates are formatted with the converted layout mask and then
                            ' right-aligned with leading zeros.
                            locCampoTrabalho = Format6(locCampoTrabalho, LocMascara, 0, 0)
                            For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If (Len6(locCampoTrabalho) - 1) < (snpFormatacaoArquivo("nrTamanhoCampo").Value - J) Then
                                    LinhaTrabalho(I) = "0"
                                Else
                                    K = K + 1
                                    LinhaTrabalho(I) = Mid(locCampoTrabalho, K, 1)
                                End If
                                I = I + 1
                            Next J
                        Case "H"
                            K = 0
                            ' Hour fields are right-aligned with leading zeros without applying
                            ' any mask.
                            For J = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                                If (Len6(locCampoTrabalho) - 1) < (snpFormatacaoArquivo("nrTamanhoCampo").Value - J) Then
                                    LinhaTrabalho(I) = "0"
                                Else
                                    K = K + 1
                                    LinhaTrabalho(I) = Mid(locCampoTrabalho, K, 1)
                                End If
                                I = I + 1
                            Next J
                    End Select
                End If
                snpFormatacaoArquivo.MoveNext()
                ' Stopping at EOF here keeps the nrLinha comparison in the loop condition from
                ' reading past the last layout row.
                If snpFormatacaoArquivo.EOF Then
                    Exit Do
                End If
            Loop
            LinhaArquivo = ""
            ' The line is rebuilt from cell 0 through locNrBytesRegistro in order, and unwritten
            ' cells contribute whatever the fresh buffer holds.
            For J = 0 To locNrBytesRegistro
                LinhaArquivo = LinhaArquivo & LinhaTrabalho(J)
            Next J
            glbSQL = "insert into " & LocNomeTabelaWork & " (cdTipoRegistro,"
            ' Each break value is followed by "','", which leaves a quote open for the next value.
            ' With break values a and b the VALUES part becomes ('2','a','b','line'). With no
            ' break fields it becomes ('2','line').
            glbParametro = "'"
            ' Break fields are read from index 1 upward, so element 0 of ArrayQuebraCampo is never
            ' used.
            For J = 1 To UBound6(ArrayQuebraCampo, 1)
                glbSQL = glbSQL & ArrayQuebraCampo(J).campo1 & ","
                glbParametro = glbParametro & Replace(ArrayQuebraCampo(J).campo2, "'", "''") & "','"
            Next J
            glbSQL = glbSQL & "dsConteudo) values ('2'," & glbParametro & Replace(LinhaArquivo, "'", "''") & "')"
            ' The insert runs against the work database, and a failure ends the method before any
            ' further layout line is built.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then
                GoTo SAIDA
            End If
        Loop
SAIDA:
    End Sub

End Class
