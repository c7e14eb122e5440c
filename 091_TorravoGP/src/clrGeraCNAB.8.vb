Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Partial Public Class clrGeraCNAB
     Inherits SULibrary.SUControlador

    Private Sub GeraDetalheSegmentoA()
        ' Any runtime error skips to the next statement. A failing conversion or field lookup
        ' leaves that piece out of the record instead of stopping it.
        On Error Resume Next

        ' 2 - caixa TEM CONTEUDO em conta corrente

        If locBanco = 2 Then ' CAIXA    
            ' For Caixa with the first cboInForma entry, a credit run rejects account type 60.
            ' Unless chkGeraFuncionarioSemCC is ticked, it also rejects a zero account. Any other
            ' run accepts only type 60.
            If cboInForma.ListIndex = 0 Then
                If locProcessando = "CREDITO" Then
                    If Val(snpSelecao("cdTipoContaCorrente").Value) = 60 Then GoTo RejeitaSelecao
                    If Me.chkGeraFuncionarioSemCC.Value = 0 Then
                        If Val(snpSelecao("NrContaCorrente").Value) = 0 Then GoTo RejeitaSelecao
                    End If
                Else
                    If Val(snpSelecao("cdTipoContaCorrente").Value) <> 60 Then GoTo RejeitaSelecao
                End If
            Else
                ' With any other cboInForma entry, only employees with no account number and an
                ' account type other than 60 are accepted.
                If Val(snpSelecao("cdTipoContaCorrente").Value) = 60 Then GoTo RejeitaSelecao
                If Val(snpSelecao("NrContaCorrente").Value) > 0 Then GoTo RejeitaSelecao
            End If
        ElseIf locBanco = 18 Then 'CREDISIS
            'sem validações
            ' 27/08/2018
        ElseIf locBanco = 0 Or locBanco = 13 Or locBanco = 14 Or locBanco = 17 Or locBanco = 18 Then 'BANCO DO BRASIL, BRB, SAFRA
            ' Credit runs for these banks reject an employee whose cdTipoContaDOCOP is non-zero.
            If locProcessando = "CREDITO" Then
                If Val(snpSelecao("cdTipoContaDOCOP").Value) <> 0 Then GoTo RejeitaSelecao
            End If
        End If

        ' The amount is tested in cents, as it will be written. A payment that comes to zero is
        ' rejected before any header, counter or file write. Example: 1234.56 becomes 123456 and
        ' passes.
        If Val(Format6(Me.snpSelecao("vlParcela").Value * 100, "000000000000000")) = 0 Then GoTo RejeitaSelecao

        ' Headers are written only with the first accepted record. Every rejection must stay above
        ' this point, or a fully rejected selection would still produce file and lot headers.
        If LOF6(locNumeroArquivo) = 0 Then
            GeraHeaderArquivo()
            GeraHeaderLote()
        End If

        locRegistro = Space(240)


        '1-Código do banco na compensação:
        'CHAR
        '3
        'numérica
        '-
        '3
        '-
        '001= Banco do Brasil
        '104=Caixa
        'Preencher com o código do banco informado no header do arquivo

        locRegistro = Me.loccdBACEN(locBanco).Value

        '2-Lote Serviço:
        'CHAR
        '4
        'numérica
        '-
        '4
        '-
        'Quando existir vários Segmento A e B para o mesmo funcionário, deve ser numerado e incrementado crescentemente no 5º caracter do SegA e SegB
        'Carregado para Header de Lote
        'Para cada pagamento. Todos os registros de tipo 1, 3 e 5 de um
        'determinado lote devem ter o mesmo número. Todos os
        'pagamentos em um determinado lote devem ter a mesma forma de
        'lançamento. Inicia com 0 0 0 1 para o primeiro lote do arquivo e é
        'incrementado de um para cada lote sucessivo.

        locRegistro = locRegistro & Format6(locNrLote, "0000")
        ' This counter moves only for bank 4 with chkHolerite ticked, the same condition under
        ' which subGeraHoleriteItau runs at the end.
        If Me.locBanco = 4 And Me.chkHolerite.Value = 1 Then locSomaNrLote = locSomaNrLote + 1

        '3-Tipo de registro:
        'CHAR
        '3
        'numérica
        '-
        '8
        '-
        '1= Header de arquivo
        '3= Detalhe – O nº de registros tipo 3 em um determinado lote deve
        'ser igual à soma campos 2 e 4 os Segmento A e B
        '5= Trailer de lote
        '9= Trailer de arquivo

        locRegistro = locRegistro & "3"

        'Número do registro
        'CHAR
        '5
        'Numérica
        '-
        '9-13
        '-
        'Número seqüencial dentro de um lote

        locSqRegistro = locSqRegistro + 1
        ' Five columns allow up to 99999 records per lot; a sixth digit would shift every later
        ' field of the 240-column record.
        locRegistro = locRegistro & Format6(locSqRegistro, "00000")
        locTotalRegistro = locTotalRegistro + 1

        '4-Segmento do registro detalhe
        'CHAR
        '1
        'alfanumérica
        '-
        '14
        '-
        'Letra “A” em maiúscula.
        'Carregar com “A”
        locRegistro = locRegistro & "A"

        '5-Tipo de movimento
        ''Tipo de Movimento
        'CHAR
        '1
        'numérica
        '-
        '15
        '-
        'Código para instruir o movimento
        '000 = Inclusão de registro detalhe liberado
        '007 = Liberação de registro detalhe previamente
        'bloqueado mediante autorização específica
        ''Carregar com “0” zero (zeros)


        Select Case locBanco
            ' Every branch adds exactly 3 characters, in columns 15 to 17. For banks 6, 7 and 9
            ' that is "0" plus "01" or "04".
            Case 0     'Banco do Brasil 
                If locProcessando = "DOC" Then
                    locRegistro = locRegistro & "000"
                Else
                    If Me.chkVerificaCPF.Value = 1 Then
                        locRegistro = locRegistro & "001"
                    Else
                        locRegistro = locRegistro & "000"
                    End If
                End If
            Case 6, 7, 9    '104, 748, 341
                locRegistro = locRegistro & "0"
                If cboInForma.ListIndex = 0 Then
                    locRegistro = locRegistro & "01"
                Else
                    locRegistro = locRegistro & "04"
                End If
            Case 14, 15, 17, 19    'BRB, 748, SAFRA
                locRegistro = locRegistro & "000"
            Case Else
                If Me.chkVerificaCPF.Value = 1 Then
                    locRegistro = locRegistro & "001"
                Else
                    locRegistro = locRegistro & "000"
                End If
        End Select


        '6a-Código da câmara de compensação do banco favorecido 033 para DOC ou TED  e 018 para Cheque
        Select Case locBanco
            Case 1, 4, 19
                locRegistro = locRegistro & "000"
            Case 15, 16
                locRegistro = locRegistro & "700"
            Case 8
                locRegistro = locRegistro & Space(3)
            Case 0, 13
                If (locProcessando = "CREDITO") Then
                    ' An empty or non-numeric txtCdCompensacao gives "000".
                    locRegistro = locRegistro & Format6(Val(txtCdCompensacao.Text), "000")
                ElseIf Me.chkForma_002.Value = 1 Or locProcessando = "DOC" Then
                    ' Non-credit payments for banks 0 and 13 pick the chamber by amount: under
                    ' 5000 gives "700", 5000 or more gives "018". Example: 4999.99 gives "700",
                    ' 5000.00 gives "018".
                    If (Me.snpSelecao("vlParcela").Value < 5000) Then
                        locRegistro = locRegistro & "700"
                    Else
                        locRegistro = locRegistro & "018"

                    End If

                Else
                    locRegistro = locRegistro & "000"
                End If
            Case 14, 17 ' sicred
                If (locProcessando = "CREDITO") Then
                    locRegistro = locRegistro & "000"
                Else
                    locRegistro = locRegistro & Format6(Val(txtCdCompensacao.Text), "000")
                End If
            Case 18
                locRegistro = locRegistro & "003"
            Case Else
                locRegistro = locRegistro & Format6(Val(txtCdCompensacao.Text), "000")
        End Select

        '6-Código do banco do favorecido
        'Num
        '3
        'Numérica
        '-
        '18-20
        '-
        'Código do banco da conta de crédito ou débito.Ex.: No caso de DOC, use o código do banco
        'no caso de TED, use o código do banco 91 do TED.	
        '001= Banco do Brasil
        If locBanco = 19 Then locRegistro = locRegistro & "748"
        If locBanco = 0 Then

            If Not locSegmentoB Then
                locRegistro = locRegistro & "001"
            Else
                ' With a segment B the favored bank comes from the employee's account instead of
                ' "001".
                locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000")
            End If
        End If

        If locBanco = 1 Then locRegistro = locRegistro & "029" ' 
        '7-Código Banco Favorecido Englobada na Compensação
        'Num
        '3
        'Numérica
        '-
        '18-20
        '-
        'Código do banco da conta de crédito ou débito.
        '104 Caixa
        If locBanco = 2 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") ' 104 caixa economica
        If locBanco = 3 Then locRegistro = locRegistro & "027"
        If locBanco = 4 Then locRegistro = locRegistro & "341" '
        If locBanco = 5 Then locRegistro = locRegistro & "151" '
        If locBanco = 6 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 7 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 8 Then locRegistro = locRegistro & "399" '

        If locBanco = 9 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 10 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 11 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 12 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") ' 104 PIONEIRA
        If locBanco = 13 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '
        If locBanco = 14 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '  
        If locBanco = 15 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '  
        If locBanco = 16 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '  
        If locBanco = 17 Then locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '  'safra
        If locBanco = 18 Then ' CREDISIS

            If Not locSegmentoB Then
                locRegistro = locRegistro & "003"
            Else
                locRegistro = locRegistro & Format6(snpSelecao("nrBancoContaCorrente").Value, "000") '  'safra

            End If
        End If

        '8 -uso livre, normalmente = zero
        locRegistro = locRegistro & "0"

        '9-Agência Bancária do Favorecido (BB-código da agencia)

        'Num
        '4
        'Numérica
        '-
        '24-27
        '-
        'Código da agência na qual credita ou debita o pagamento.
        'OBS: Se Banco do Brasil deve-se postar a agencia e o dígito, sem o hífen.
        'OBS: Para CorreioCheque esse número = 9999.
        locRegistro = locRegistro & Format6(snpSelecao("nrAgenciaContaCorrente").Value, "0000")

        '10-Dígito da Agência Bancária do Favorecido
        'CHAR
        '1
        'Numérica
        '-
        '28
        '-
        'Usado somente quando Banco do Brasil

        Select Case locBanco
            ' The agency digit takes one column (29): blank for banks 1, 4, 8, 17 and 19, zero for
            ' 9 and 12.
            Case 1, 4, 8, 17, 19 'Bradesco,Itaú,CrediSIS,Safra
                locRegistro = locRegistro & Space(1)
            Case 9, 12  'CECRED  -Poupanças do CECRED
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & Format6(snpSelecao("dgAgencia").Value, "@")
        End Select


        'Utilizado para identificar o nº da conta de crédito para DOC, TED e Cheque-pagamento e
        'os 12 dígitos de controle para débito em Conta de Arrecadação.
        'Quando se tratar de crédito em C/C, o sistema credita sempre na conta do favorecido
        'definida no cadastro e não no número definido neste campo.

        '11-Número da Conta Corrente do Favorecido

        '1-Número da Conta Bancária
        'CHAR
        '12
        'alfanumérica
        '-
        '29-40
        '-

        'SegmentoB-Numero Conta Favorevido PARA ITAU 29/11/2011
        If locBanco = 0 Or locBanco = 18 Then

            If (locSegmentoB <> 0) Then
                If Trim(txtNrContaSegB.Text) <> "" And Val(Me.txtNrContaSegB.Text) > 0 Then
                    ' Columns 30 to 42 hold the 12-digit account and its one-character DAC, so
                    ' these 13 digits fill both fields. The jump skips the "000" prefix and the
                    ' per-bank DAC below. Right keeps the last 13 digits of a longer entry.
                    locRegistro = locRegistro & Right(Format6(txtNrContaSegB.Text, "0000000000000"), 13)
                    GoTo DVAgenciaConta
                End If
            End If
        End If

        'segmentoA - numero da conta Favorecido  29/11/2011
        If Not (locBanco = 12) And Not (locBanco = 15) And Not (locBanco = 17) And Not (locBanco = 19) Then
            ' Account plus DAC must take exactly 13 columns. With this prefix the default path
            ' adds 9 digits and one DAC (3 + 9 + 1). Banks 12, 15, 17 and 19 skip the prefix and
            ' write 12 or 11 digits themselves.
            locRegistro = locRegistro & "000"
        End If


        If locBanco = 9 Then 'CECRED -Cooperativa de credito

            ' Bank 9 takes 3 + 8 + 1 columns here, and field 12's "0" makes 13. A blank account
            ' becomes zeros.
            locRegistro = locRegistro & Right(Format6(IIf(Trim(CStr(snpSelecao("NrContaCorrente").Value)) = "", "00000", snpSelecao("NrContaCorrente").Value), "00000000"), 8) & Format6(Mid(snpSelecao("dgContaCorrente").Value, 1, 1), "@")

        ElseIf locBanco = 4 Then
            locRegistro = locRegistro & "0000"
            ' Bank 4 takes "000" + "0000" + 5 digits, 12 columns; a longer account keeps only its
            ' last 5 digits.
            locRegistro = locRegistro & Right(Format6(IIf(Trim(CStr(snpSelecao("NrContaCorrente").Value)) = "", "00000", snpSelecao("NrContaCorrente").Value), "00000"), 5)

        ElseIf locBanco = 19 Then
            locRegistro = locRegistro & Right(Format6(IIf(Trim(snpSelecao("NrContaCorrente").Value) = "", "00000", snpSelecao("NrContaCorrente").Value), "000000000000"), 12)


        ElseIf locBanco = 5 Then ' PTBRAS
            locRegistro = locRegistro & Format6(snpSelecao("cdTipoContaCorrente").Value, "000")
            ' Bank 5 puts the 3-digit account type before a 6-digit account: 3 + 3 + 6 = 12.
            locRegistro = locRegistro & Right(Format6(IIf(Trim(snpSelecao("NrContaCorrente").Value) = "", "00000", snpSelecao("NrContaCorrente").Value), "000000"), 6)

        ElseIf locBanco = 2 Then 'CXA

            locRegistro = locRegistro & Right(Format6(IIf(Trim(snpSelecao("NrContaCorrente").Value) = "", "00000", snpSelecao("NrContaCorrente").Value), "000000000"), 9)

        ElseIf locBanco = 12 Then 'CENTRO PIONEIRA

            ' A two-character account digit is written whole in field 12, so the account shrinks
            ' to 11 digits to keep 13 columns. Digit "12" gives 11 + 2; digit "5" gives 12 + 1.
            If (Len6(Trim(snpSelecao("dgContaCorrente").Value))) > 1 Then
                locRegistro = locRegistro & Right(Format6(IIf(Trim(snpSelecao("NrContaCorrente").Value) = "", "00000", snpSelecao("NrContaCorrente").Value), "00000000000"), 11)

            Else
                locRegistro = locRegistro & Right(Format6(IIf(Trim(snpSelecao("NrContaCorrente").Value) = "", "00000", snpSelecao("NrContaCorrente").Value), "000000000000"), 12)

            End If
        ElseIf locBanco = 15 Then 'conta do codigo da empresa;sequencia da operacao
            Dim contaOP As Boolean
            locCodOperacao = "0000"
            contaOP = False
            ' Sequences 0 to 4 are tried in order, each only when its checkbox is ticked and its
            ' data saved. A row found stops the search unless it holds "0". That value resets the
            ' code to "0000", sets contaOP and lets the next sequence be tried.
            If locCodOperacao = "0000" Then
                If chkForma_000.Value = 1 Then
                    If dados_gravados_000 = True Then
                        glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = 0 And cdTipo = " & Val(snpSelecao("cdTipoContaCorrente").Value)
                        ' A failed query ends the sub here. No segment A is written and
                        ' locRejeitaSelecao is not set, but locSqRegistro and locTotalRegistro
                        ' have already been incremented.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locCodOperacao = glbSnapShot("cdTipoPara1").Value
                            If locCodOperacao = "0" Then
                                locCodOperacao = "0000"
                                contaOP = True
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                End If
            End If
            If locCodOperacao = "0000" Then
                If chkForma_001.Value = 1 Then
                    If dados_gravados_001 = True Then
                        glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = 1 And cdTipo = " & Val(snpSelecao("cdTipoContaCorrente").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locCodOperacao = glbSnapShot("cdTipoPara1").Value
                            If locCodOperacao = "0" Then
                                locCodOperacao = "0000"
                                contaOP = True
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                End If
            End If
            If locCodOperacao = "0000" Then
                If chkForma_002.Value = 1 Then
                    If dados_gravados_002 = True Then
                        glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = 2  And cdTipo = " & Val(snpSelecao("cdTipoContaCorrente").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locCodOperacao = glbSnapShot("cdTipoPara1").Value
                            If locCodOperacao = "0" Then
                                locCodOperacao = "0000"
                                contaOP = True
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                End If
            End If
            If locCodOperacao = "0000" Then
                If chkForma_003.Value = 1 Then
                    If dados_gravados_003 = True Then
                        glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = 3  And cdTipo = " & Val(snpSelecao("cdTipoContaCorrente").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locCodOperacao = glbSnapShot("cdTipoPara1").Value
                            If locCodOperacao = "0" Then
                                locCodOperacao = "0000"
                                contaOP = True
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                End If
            End If
            If locCodOperacao = "0000" Then
                If chkForma_004.Value = 1 Then
                    If dados_gravados_004 = True Then
                        glbSQL = "SELECT Distinct cdTipoPara1 FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = 4  And cdTipo = " & Val(snpSelecao("cdTipoContaCorrente").Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            locCodOperacao = glbSnapShot("cdTipoPara1").Value
                            If locCodOperacao = "0" Then
                                locCodOperacao = "0000"
                                contaOP = True
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                End If
            End If

            ' When no table row gave a code, it comes from the form row whose account type matches
            ' the employee's; with no match it stays "0000". This also runs when contaOP is True.
            If locCodOperacao = "0000" Then
                If mskcdTipoContaCorrente_000.Text = snpSelecao("cdTipoContaCorrente").Value Then
                    locCodOperacao = txtCdOperacao_000.Text
                ElseIf mskcdTipoContaCorrente_001.Text = snpSelecao("cdTipoContaCorrente").Value Then
                    locCodOperacao = txtCdOperacao_001.Text
                ElseIf mskcdTipoContaCorrente_002.Text = snpSelecao("cdTipoContaCorrente").Value Then
                    locCodOperacao = txtCdOperacao_002.Text
                ElseIf mskcdTipoContaCorrente_003.Text = snpSelecao("cdTipoContaCorrente").Value Then
                    locCodOperacao = txtCdOperacao_003.Text
                ElseIf mskcdTipoContaCorrente_004.Text = snpSelecao("cdTipoContaCorrente").Value Then
                    locCodOperacao = txtCdOperacao_004.Text
                End If

            End If

            ' contaOP means some table row held "0". The account is then written as 12 digits with
            ' no operation prefix, even if a later step set a code. Otherwise a 4-digit code
            ' precedes an 8-digit account: code 13 and account 12345 give "0013" + "00012345". The
            ' padding is string concatenation, so non-digit characters in the account are kept.
            If contaOP = True Then
                locRegistro = locRegistro & Right("000000000000" & snpSelecao("NrContaCorrente").Value, 12)
            Else
                locRegistro = locRegistro & Right(Format6(Val(locCodOperacao), "0000"), 4)
                locRegistro = locRegistro & Right("00000000" & snpSelecao("NrContaCorrente").Value, 8)
            End If
        ElseIf locBanco = 17 Then ' SAFRA
            locRegistro = locRegistro & Right(Format6(snpSelecao("NrContaCorrente").Value, "000000000000"), 12)

        ElseIf locBanco = 14 Then  ' BRB

            ' A blank BRB account becomes nine zeros.
            If (Trim(snpSelecao("NrContaCorrente").Value) = "") Then
                locRegistro = locRegistro & "000000000"
            Else
                locRegistro = locRegistro & Right(Format6(snpSelecao("NrContaCorrente").Value, "000000000"), 9)
            End If

        Else
            locRegistro = locRegistro & Right(Format6(snpSelecao("NrContaCorrente").Value, "000000000"), 9)

        End If

        '12-DAC da Agência /Conta Bancária
        'CHAR
        '1
        'alfanumérica
        '-
        '41
        '-
        'Utilizado para o DAC da relação Agência / Conta de acordo com o arquivo de homologação.
        'Este campo deve ser deixado em branco quando não utilizado
        Select Case locBanco
            Case 1, 4, 17 'Bradesco,Itaú,SAFRA
                locRegistro = locRegistro & Space(1)
            Case 6, 7, 9 'Caixa,BNB,CECRED
                locRegistro = locRegistro & "0"
            Case 2, 15 ' Base CAIXA
                locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "0", snpSelecao("dgContaCorrente").Value), 1, 1), "@")
            Case 12
                If (Len6(Trim(snpSelecao("dgContaCorrente").Value))) > 1 Then
                    locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "00", snpSelecao("dgContaCorrente").Value), 1, 2), "@@")
                Else
                    locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "0", snpSelecao("dgContaCorrente").Value), 1, 1), "@")
                End If
            Case 8
                ' Bank 8 fills both columns 42 and 43 here, with two digit characters or one plus
                ' a space. That is why its case in field 13 adds nothing.
                If (Len6(Trim(snpSelecao("dgContaCorrente").Value))) > 1 Then
                    locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "00", snpSelecao("dgContaCorrente").Value), 1, 2), "@@")
                Else
                    locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "0", snpSelecao("dgContaCorrente").Value), 1, 1), "@") & Space(1)
                End If
            Case Else

                ' For an employee account at bank 291 this column stays blank and the digit goes
                ' to field 13 instead. The two Selects must keep testing the same code.
                If snpSelecao("nrBancoContaCorrente").Value = 291 Then
                    locRegistro = locRegistro & Space(1)
                Else
                    locRegistro = locRegistro & Format6(Mid(IIf(Trim(snpSelecao("dgContaCorrente").Value) = "", "0", snpSelecao("dgContaCorrente").Value), 1, 1), "@")
                End If
        End Select

DVAgenciaConta:
        '13-DV Ag/Conta
        'CHAR
        '1
        'alfanumérica
        '-
        '42
        '-
        'Razão da agência mais o DV da conta a ser creditada ou debitada;se não existir DV, use brancos.
        Select Case locBanco
            Case 1, 4
                locRegistro = locRegistro & Format6(Mid(snpSelecao("dgContaCorrente").Value, 1, 1), "@")
            Case 6, 7, 9, 12
                locRegistro = locRegistro & "0"
            Case 8

            Case Else
                If snpSelecao("nrBancoContaCorrente").Value = 291 Then
                    locRegistro = locRegistro & Format6(Mid(snpSelecao("dgContaCorrente").Value, 1, 1), "@")
                Else
                    locRegistro = locRegistro & Space(1)
                End If
        End Select


        '14-Nome do Favorecido 
        '1-Nome do Favorecido
        'CHAR
        '30
        'alfanumérica
        '-
        '43-72
        '-
        'Nome completo do favorecido.

        locNome.Value = UCase(funTiraAcentuacao(snpSelecao("nmFuncionario").Value))

        If locBanco = 8 Then
            ' Bank 8 keeps only the first 19 characters of the name and pads with spaces to 30. A
            ' 25-character name gives 19 letters and 11 spaces.
            locNome.Value = Trim$(Left$(LimpaDados(locNome.Value, 1), 30))
            locRegistro = locRegistro & Mid(locNome.Value, 1, 19) & Space(30 - Len6(Mid(locNome.Value, 1, 19)))
        Else
            locNome.Value = Trim$(Left$(LimpaDados(locNome.Value, 1), 30))
            ' The name is cut to 30 before trimming and padded back with spaces, so the field
            ' stays 30 columns.
            locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30)))
        End If

        '15-Área de Uso Exclusivo da Empresa
        'Carregar com zero
        Select Case locBanco
            ' Each branch must fill the 20 columns 74 to 93, since the payment date is expected
            ' from column 94. Bank 1 writes 13 spaces and a 7-digit registration.
            Case 1
                locRegistro = locRegistro & Space(13)
                locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value, "0000000")
            Case 2 ' caixa outros dados do disc. modelo 18
                If chkMatricula.Value = 1 And chkContrato.Value = 0 Then
                    locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value, "000000000000000")
                End If
                If chkMatricula.Value = 1 And chkContrato.Value = 1 Then
                    ' Registration and contract are joined as text before padding, so 123 and 2
                    ' give "1232", not 123 followed by "02".
                    locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value & snpSelecao("sqContrato").Value, "000000000000000")
                End If
                locRegistro = locRegistro & Space(5)
            Case 4
                locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value, "00000000") & Format6(snpSelecao("sqContrato").Value, "00") 'numero do contrato
                locRegistro = locRegistro & "0000000000"
            Case 6, 7, 9
                locRegistro = locRegistro & "000000000" & Format6(snpSelecao("nrCPF").Value, "00000000000")
            Case 8
                locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value & snpSelecao("sqContrato").Value, "0000000000000000")
                locRegistro = locRegistro & Space(4)
            Case 10
                ' The joined registration and contract are left-padded with zeros to 16
                ' characters. Example: 1234 and 5 become eleven zeros then "12345".
                locNome.Value = String6(16 - Len6(Format6(snpSelecao("cdMatricula").Value, "######0") & Format6(snpSelecao("sqContrato").Value, "#0")), "0") & Format6(snpSelecao("cdMatricula").Value, "######0") & Format6(snpSelecao("sqContrato").Value, "#0")
                locRegistro = locRegistro & Trim(locNome.Value)
                locRegistro = locRegistro & Space(11)
            Case 14
                locRegistro = locRegistro & Format6(snpSelecao("nrCPF").Value, "00000000000") & Space(9)
            Case 15

                locRegistro = locRegistro & Format6(Mid(snpSelecao("cdMatricula").Value, 1, 6), "000000") & Space(13)
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & Format6(snpSelecao("cdMatricula").Value & snpSelecao("sqContrato").Value, "000000000")
                locRegistro = locRegistro & "00000000000"
        End Select


        '16-Data do Pagamento
        '1-Data efetiva da operação
        'CHAR
        '8
        'numérica (DDMMAAAA)
        '-
        '86-93
        '-
        locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "ddmmyyyy")

        '17-Tipo da Moeda
        ''1-Tipo de moeda
        'CHAR
        '3
        'alfanumérica
        '-
        '94-96
        '-
        'Carregar com as iniciais de identificação da moeda (BRL= Real).
        Select Case locBanco
            Case 4, 6, 7
                ' The currency code always takes 3 columns; bank 8's "R$ " keeps a trailing space
                ' for that.
                locRegistro = locRegistro & "REA"
            Case 8
                locRegistro = locRegistro & "R$ "
            Case 9, 17
                locRegistro = locRegistro & "   "
            Case Else
                locRegistro = locRegistro & "BRL"
        End Select

        '18-Quantidade de Moeda
        'CHAR
        '15
        'numérica
        '-
        '97-1
        '-
        'Como não há USD no caso, carregar com zeros

        If locBanco = 8 Then
            locRegistro = locRegistro & Space(15)
        Else
            locRegistro = locRegistro & "000000000000000" '
        End If

        '19-Valor do Pagamento ou TED
        '1-Valor do pagamento
        'DEC
        '15 c/2 decimais
        'numérica
        '-
        '120-134
        '-
        'Valor dos Proventos e não dos Descontois
        '6, 7, 9  não oferece credito em conta corrente

        If locBanco = 8 Then
            locRegistro = locRegistro & Space(2)
            ' Bank 8 writes two spaces and 13 digits in the 15-column amount. Example: 1234.56
            ' gives two spaces and "0000000123456".
            locRegistro = locRegistro & Format6(Me.snpSelecao("vlParcela").Value * 100, "0000000000000")
        ElseIf locBanco = 15 Then
            locRegistro = locRegistro & Format6(Me.snpSelecao("vlParcela").Value * 100, "000000000000000")

        Else
            locRegistro = locRegistro & Format6(funFormataValor(Me.snpSelecao("vlParcela").Value, 2) * 100, "000000000000000")
        End If
        ' The lot total adds the value rounded to two decimals for every bank, including bank 15,
        ' whose field above is formatted from the unrounded value.
        locTotalCreditos = locTotalCreditos + funFormataValor(Me.snpSelecao("vlParcela").Value, 2)


        ' Caixa
        If locBanco = 6 Or locBanco = 7 Or locBanco = 9 Then 'Caixa,BNB

            ' Every bank branch from here to the end of this If must add 95 characters after the
            ' amount. That way the closing 1 + 10 characters end the record at column 240. Here 20
            ' + 8 + 15 + 34 + 18 = 95, and the Else branch gives 8 + 1 + 11 + 8 + 15 + 52 = 95.
            locRegistro = locRegistro & "00000000000000000000" '20 caracteres da carteira até Nosso Número
            locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "ddmmyyyy") ' Data de Efetivação do Pagamento
            locRegistro = locRegistro & Format6(funFormataValor(Me.snpSelecao("vlParcela").Value, 2) * 100, "000000000000000")

            locRegistro = locRegistro & "0000000000000000000000000000000000" ' 34 - Código DARF, GPS, Outros

            locRegistro = locRegistro & Space(18)

        ElseIf locBanco = 14 Then 'BRB

            locRegistro = locRegistro & Space(20)  '54 a73
            locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "ddmmyyyy") ' Data de Efetivação do Pagamento 74 a81
            locRegistro = locRegistro & Format6(funFormataValor(Me.snpSelecao("vlParcela").Value, 2) * 100, "000000000000000") ' 82 a96

            locRegistro = locRegistro & "0000000000000000000000000000000000"  ' 34 - Código DARF, GPS, Outros 97 a 143

            locRegistro = locRegistro & Space(18) ' 144 a 161

        ElseIf locBanco = 17 Then

            'SAFRA
            locRegistro = locRegistro & Space(20) ' 54 a 73
            locRegistro = locRegistro & "00000000" ' 74 a 81
            locRegistro = locRegistro & "000000000000000" ' 82 a 96
            locRegistro = locRegistro & Space(40) ' 97 a 136
            locRegistro = locRegistro & Space(2) ' 137 - 138 -  CÓDIGO DA COCLUSÃO DO PROCESSAMENTO DA LIQUIDAÇÃO. ESPAÇOS = 4 
            locRegistro = locRegistro & Space(10) ' 139 a 148 -  CAMPO RESERVADO PARA USO FUTURO. ESPAÇOS = 5 

        ElseIf locBanco = 19 Then

            '748 CREDISIS
            locRegistro = locRegistro & Space(20) ' 54 a 73
            locRegistro = locRegistro & "00000000" ' 74 a 81
            locRegistro = locRegistro & "000000000000000" ' 82 a 96
            locRegistro = locRegistro & Space(40) ' 97 a 136
            locRegistro = locRegistro & Space(2) ' 137 - 138 -  CÓDIGO DA COCLUSÃO DO PROCESSAMENTO DA LIQUIDAÇÃO. ESPAÇOS = 4 
            locRegistro = locRegistro & Space(10) ' 139 a 148 -  CAMPO RESERVADO PARA USO FUTURO. ESPAÇOS = 5 

        Else

            Select Case locBanco
                Case 3 'ITAU
                    locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "ddmmyyyy") ' 121 a 128
                Case 15 'conta do codigo da empresa;sequencia da operacao
                    locRegistro = locRegistro & "00000000"
                Case Else
                    locRegistro = locRegistro & Space(8)
            End Select


            Select Case locBanco
                Case 3
                    locRegistro = locRegistro & "1" '135
                Case 15
                    locRegistro = locRegistro & "0" '135
                Case Else
                    locRegistro = locRegistro & Space(1) '135
            End Select

            Select Case locBanco
                Case 15
                    locRegistro = locRegistro & Space(3) '136 a 138
                    locRegistro = locRegistro & "01" '139 a 140
                    locRegistro = locRegistro & "N" '141
                    locRegistro = locRegistro & "1" '142
                    ' Only the two-digit day of the credit date goes here.
                    locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "dd") '143 a 144
                    locRegistro = locRegistro & "00" '145 a 146
                Case Else
                    locRegistro = locRegistro & Space(11)
            End Select


            Select Case locBanco
                Case 1  'bradesco
                    locRegistro = locRegistro & Space(8)
                Case 2 'CEF
                    locRegistro = locRegistro & Format6(Me.mskdtCredito.Text, "ddmmyyyy") ' 147 a 154
                Case 8
                    locRegistro = locRegistro & Space(8) 'cred-sis
                Case Else
                    locRegistro = locRegistro & "00000000" 'cadastro online
            End Select

            Select Case locBanco
                Case 1  'bradesco
                    locRegistro = locRegistro & Space(15)
                Case 2  'CEF
                    locRegistro = locRegistro & Format6(Me.snpSelecao("vlParcela").Value * 100, "000000000000000") ' 155 a 169
                Case 8
                    locRegistro = locRegistro & Space(15) 'cred-sis
                Case Else
                    locRegistro = locRegistro & "000000000000000" 'cadastro online
            End Select

            '170 - 199

            'Caixa, Itau, Lotus
            If locBanco = 4 Then
                locRegistro = locRegistro & Space(26)
                locRegistro = locRegistro & Format6(snpSelecao("nrCPF").Value, "00000000000000") ' CPF DO FAVORECIDO
                locRegistro = locRegistro & Format6(snpSelecao("nrSequencia").Value, "00") ' DAC DO CPF
                locRegistro = locRegistro & Space(10)
                'HSBC
            ElseIf locBanco = 12 Then
                locRegistro = locRegistro & Space(25)
                locRegistro = locRegistro & "1"
                locRegistro = locRegistro & Format6(snpSelecao("nrCPF").Value, "00000000000000")
                locRegistro = locRegistro & Space(12)
            ElseIf locBanco = 15 Then ' BB
                ' The message is cut or padded to exactly 40 characters.
                locRegistro = locRegistro & Left(Me.txtMotivoPagamento.Text & Space(40), 40) ' MENSAGEM DE PAGAMENTO 170 - 209
                locRegistro = locRegistro & "01"
                locRegistro = locRegistro & Space(10) ' 
            Else
                locRegistro = locRegistro & Space(52) 'ESPAÇOS
            End If

        End If


        'Forma de pagamento --

        'Caixa,BNB, SICOOB
        If locBanco = 8 Then 'CREDSIS
            ' Column 230 gets a space for bank 8 and "0" for every other bank.
            locRegistro = locRegistro & Space(1)
        Else
            locRegistro = locRegistro & "0" 'receptor concorda
        End If

        ' The last ten columns, 231 to 240, are zeros when EhBBParticularidades returns True,
        ' spaces otherwise.
        If EhBBParticularidades() Then
            locRegistro = locRegistro & New String("0"c, 10)
        Else
            locRegistro = locRegistro & Space(10)
        End If

        ' TiraEnter takes no argument, so the record goes through glbParametro and is read back.
        ' Whatever TiraEnter leaves there is what gets written.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro

        ' Reached only when every check passed; the whole record goes out as one line.
        FilePrintLine6(locNumeroArquivo, locRegistro)

        ' -1 is True, so the locSegmentoB test further down calls GeraDetalheSegmentoB for every
        ' bank 19 record.
        If locBanco = 19 Then locSegmentoB = -1 'apareceu um segmento A isto sera verificado no geradetalheSegmenB só rodara se existir um segmento A

        'segmento B
        If locBanco = 2 Or locBanco = 15 Or locBanco = 16 Then ' Caixa, BB e SANTANDER

            ' For banks 2, 15 and 16 the first cboInForma entry ends the record without a segment
            ' B; any other entry always adds one.
            If cboInForma.ListIndex = 0 Then

                Exit Sub

            Else
                GeraDetalheSegmentoB()
            End If

        ElseIf locBanco = 0 Or locBanco = 1 Or locBanco = 4 Or locBanco = 13 Or locBanco = 14 Or locBanco = 17 Or locBanco = 18 Or locBanco = 19 Then ' o = BB, 1 = BRADESCO, 4 = ITAU, 13 = BAMERINDUS, 14 = BRB , 18= CREDISIS
            If locSegmentoB <> 0 Then GeraDetalheSegmentoB()
            ' The bank 4 payslip is generated after the segment B, when there is one.
            If locBanco = 4 And Me.chkHolerite.Value = 1 Then
                subGeraHoleriteItau()
            End If
        End If

        ' Keeps the normal path from falling into the rejection label below.
        Exit Sub

RejeitaSelecao:
        ' Rejection only sets the flag. Every jump here happens before the headers and counters,
        ' so nothing is written for this selection and no counter moves.
        locRejeitaSelecao = True

    End Sub
End Class
