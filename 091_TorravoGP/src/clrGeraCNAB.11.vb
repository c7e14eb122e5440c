' Builds one batch header line of a 240-position bank remittance file and appends it to the open
' output file. When the file is still empty, GeraHeaderLote first calls GeraHeaderArquivo. It then
' advances the shared batch counters and concatenates the fields in order into locRegistro,
' choosing codes, widths and fillers by locBanco, locProcessando and several form controls.
' Company identity comes from snpEmpresa, and the address block is read from the Filial table with
' fallbacks through EnderecoFilial or PosicaoLogradouro. The finished line passes through
' glbParametro for TiraEnter before FilePrintLine6 writes it to locNumeroArquivo.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeraCNAB
    Inherits SUControlador

    ''' <summary>
    ''' Fields are appended strictly left to right, so every branch must add exactly the width of
    ''' its field. One character too many or too few shifts every later position in the
    ''' 240-character line.
    ''' </summary>
    Private Sub GeraHeaderLote()

        Dim lcdAgenciaDebito As String
        Dim lcdContaDebito As String
        Dim ltpArquivo As String
        Dim lDsLogradouro As String
        Dim lcdLogradouro As String
        Dim lnmMunicipio As VB6FixedString
        Dim lnmComplemento As VB6FixedString
        Dim rds As DAORecordset
        Dim rdsEndereco As DAORecordset
        Dim rdsLogradouro As DAORecordset

        ' A runtime error in any statement skips only that statement and generation goes on, so no
        ' error reaches the caller from here.
        On Error Resume Next

        ' A zero-length output file means no file header has been written yet, so the header is
        ' emitted before the first batch header and never again.
        If LOF6(locNumeroArquivo) = 0 Then 'Gera Header de Arquivo se não estiver feito
            GeraHeaderArquivo()
        End If

        locRegistro = Space(240)

        'Banco
        locRegistro = loccdBACEN(locBanco).Value

        'Lote
        locNrLote += 1

        ' Only bank 4 with the payslip option checked also advances locSomaNrLote, a second batch
        ' counter kept alongside locNrLote.
        If locBanco = 4 And chkHolerite.Value = 1 Then
            locSomaNrLote += 1
        End If

        ' The incremented batch number is zero-padded to four positions; batch 3 becomes "0003".
        locRegistro = locRegistro & Format6(locNrLote, "0000", 0, 0) 'Número do lote

        ' The per-batch record sequence restarts at zero, and this header line itself is counted
        ' in the file-wide total.
        locSqRegistro = 0
        locTotalRegistro = locTotalRegistro + 1

        locRegistro = locRegistro & "1"           'Tipo de registro header de lote

        ' Operation type is one character: "D" only for bank 9, "C" for every other bank.
        Select Case locBanco
            Case 9
                locRegistro = locRegistro & "D" 'Tipo de operação
            Case Else
                locRegistro = locRegistro & "C" 'Tipo de operação
        End Select

        ' The two-character service type is "98" only for bank 0 processing DOC; every other
        ' combination gets "30".
        If locBanco = 0 And locProcessando = "DOC" Then
            locRegistro = locRegistro & "98" 'Tipo de Pagamento DOC
        Else
            locRegistro = locRegistro & "30" 'Tipo de Pagamento
        End If


        ' The next two characters are the payment form, picked per bank. Bank 2 maps the
        ' cboInForma selection: index 0 gives "60" for BEMGE60 and otherwise "01", indexes 1 and 2
        ' give "10", and anything else gives "60".
        If locBanco = 2 Then

            If cboInForma.ListIndex = 0 Then


                If locProcessando = "BEMGE60" Then
                    locRegistro = locRegistro & "60" 'Forma de Pagamento
                Else
                    locRegistro = locRegistro & "01" 'Forma de Pagamento
                End If

            ElseIf cboInForma.ListIndex = 1 Then

                locRegistro = locRegistro & "10" 'Forma de Pagamento


            ElseIf cboInForma.ListIndex = 2 Then

                locRegistro = locRegistro & "10" 'Forma de Pagamento

            Else

                locRegistro = locRegistro & "60" 'Forma de Pagamento

            End If

        ElseIf locBanco = 6 Or locBanco = 7 Or locBanco = 9 Then

            ' Banks 6, 7 and 9 always send "00" here.
            locRegistro = locRegistro & "00" 'Forma de Pagamento

        ElseIf locBanco = 3 Then

            ' Bank 3 sends "01" only for the first cboInForma entry and "04" for every other
            ' selection.
            If cboInForma.ListIndex = 0 Then

                locRegistro = locRegistro & "01"  'Forma de Pagamento crédito em conta

            Else
                locRegistro = locRegistro & "04"  'Forma de Pagamento
            End If

        ElseIf locBanco = 11 Then

            ' Both branches for bank 11 read the same operation code box, so locProcessando makes
            ' no difference here. Val turns the text into a number and it is padded to two digits,
            ' so "3" becomes "03" and non-numeric text becomes "00".
            If locProcessando = "CREDITO" Then

                'codigo da operacao
                locRegistro = locRegistro & Format6(Val(txtCdOperacao_000.Text), "00", 0, 0)
            Else

                'codigo da operacao
                locRegistro = locRegistro & Format6(Val(txtCdOperacao_000.Text), "00", 0, 0)

            End If

        ElseIf locBanco = 1 Then

            ' For bank 1, any nonzero locSegmentoB switches the payment form from "01" to "10".
            If locSegmentoB <> 0 Then
                locRegistro = locRegistro & "10"  'Forma de pagamento Outros Bancos
            Else
                locRegistro = locRegistro & "01"  'Forma de pagamento
            End If

        ElseIf locBanco = 0 Or locBanco = 4 Or locBanco = 14 Or locBanco = 10 Or locBanco = 18 Then

            'codigo da operacao

            If locSegmentoB <> 0 Then

                ' With segment B active, DOC and OP read their own operation code boxes, and any
                ' other processing type falls back to "01".
                If locProcessando = "DOC" Then

                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_002.Text), "00", 0, 0)
                ElseIf locProcessando = "OP" Then
                    'codigo da operacao
                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_003.Text), "00", 0, 0)
                Else
                    locRegistro = locRegistro & "01"  'Forma de pagamento Outros Bancos

                End If

            Else
                ' Without segment B, the code box is chosen by processing type: box 000 for
                ' CREDITO or CC, 001 for POUPANCA, 002 for DOC and 003 for OP.
                If locProcessando = "CREDITO" Or locProcessando = "CC" Then 'crédito em conta corrente

                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_000.Text), "00", 0, 0)

                ElseIf locProcessando = "POUPANCA" Then

                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_001.Text), "00", 0, 0)

                End If

                If locProcessando = "DOC" Then

                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_002.Text), "00", 0, 0)

                End If

                If locProcessando = "OP" Then

                    'codigo da operacao
                    locRegistro = locRegistro & Format6(Val(txtCdOperacao_003.Text), "00", 0, 0)

                End If

            End If

        ElseIf locBanco = 15 Then

            ' Bank 15 picks the operation code box by processing type. Unlike the previous branch,
            ' CC is not mapped to box 000 here.
            If locProcessando = "CREDITO" Then
                locRegistro = locRegistro & Format6(Val(txtCdOperacao_000.Text), "00", 0, 0)
            End If

            If locProcessando = "POUPANCA" Then 'Poupança

                locRegistro = locRegistro & Format6(Val(txtCdOperacao_001.Text), "00", 0, 0)

            End If
            If locProcessando = "DOC" Then

                locRegistro = locRegistro & Format6(Val(txtCdOperacao_002.Text), "00", 0, 0)

            End If

            If locProcessando = "OP" Then 'ordem de pagamento

                'codigo da operacao
                locRegistro = locRegistro & Format6(Val(txtCdOperacao_003.Text), "00", 0, 0)

            End If

        ElseIf locBanco = 17 Or locBanco = 12 Or locBanco = 13 Or locBanco = 14 Then

            'codigo da operacao
            If locProcessando = "CREDITO" Then
                ' Banks 17, 12 and 13 read box 000 for CREDITO, 002 for DOC and 003 for OP.
                locRegistro = locRegistro & Format6(Val(txtCdOperacao_000.Text), "00", 0, 0)
            End If

            If locProcessando = "DOC" Then

                locRegistro = locRegistro & Format6(Val(txtCdOperacao_002.Text), "00", 0, 0)
            End If

            If locProcessando = "OP" Then

                locRegistro = locRegistro & Format6(Val(txtCdOperacao_003.Text), "00", 0, 0) 'código da ordem de pagamento

            End If

        Else

            ' Banks not matched by any branch above get the fixed payment form "01".
            locRegistro = locRegistro & "01"  'Forma de pagamento

        End If

        ' The three-character batch layout version depends on the bank. Bank 0 uses "042" for DOC
        ' and "020" otherwise, and banks outside the listed cases default to "020".
        Select Case locBanco

            Case 0

                If locProcessando = "DOC" Then

                    locRegistro = locRegistro & "042" 'Versão do layout do lote

                Else
                    locRegistro = locRegistro & "020" 'Versão do layout do lote
                End If

            Case 4, 13, 16
                locRegistro = locRegistro & "030" 'Versão do layout do lote

            Case 15
                locRegistro = locRegistro & "041" 'Versão do layout do lote

            Case 14, 17
                locRegistro = locRegistro & "031" 'Versão do layout do lote

            Case 19
                locRegistro = locRegistro & "042" 'Versão do layout do lote

            Case Else

                locRegistro = locRegistro & "020" 'Versão do layout do lote

        End Select

        ' One blank separates the layout version from the company inscription type.
        locRegistro = locRegistro & Space(1) 'Uso exclusivo da FEBRABAN

        'Tipo e número de inscrição da empresa
        If snpEmpresa("tpInscricao").Value = 1 Then
            ' tpInscricao 1 is written as inscription type "2"; every other value is written as
            ' "1". The 14-digit number that follows is zero-padded from the left.
            locRegistro = locRegistro & "2" '2 - CNPJ 1- CPF
        Else
            locRegistro = locRegistro & "1"
        End If

        locRegistro = locRegistro & Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)

        Select Case locBanco

            ' All cases of this block fill 20 positions. Banks 1, 4, 10 and 13 leave it blank, and
            ' most other banks left-justify the agreement text and pad it with spaces.
            Case 1, 4, 10, 13
                'Código do Convênio no Banco
                locRegistro = locRegistro & Space(20)

            Case 2
                'Código do Convênio no Banco
                locRegistro = locRegistro & Trim(txtNrConvenioLote.Text) & Space(20 - Len6(Trim(txtNrConvenioLote.Text)))

            ' Bank 3 zero-pads the agreement number to 20 digits instead of space-padding it.
            Case 3
                'Código do Convênio no Banco
                locRegistro = locRegistro & Format6(Trim(txtNrConvenioLote.Text), "00000000000000000000", 0, 0)

            ' Bank 5 splits the 20 positions into a 5-digit agreement, the fixed product code
            ' "PPG" and 12 blanks: 5 + 3 + 12 = 20.
            Case 5
                'Código do Convênio no Banco
                locRegistro = locRegistro & Format6(Trim(txtNrConvenioLote.Text), "00000", 0, 0)
                'Código do Produto
                locRegistro = locRegistro & "PPG"
                'Reservado para uso exclusivo do Cliente
                locRegistro = locRegistro & Space(12)


            ' Bank 11 takes the agreement from the company-level field rather than the batch-level
            ' one used by the other banks.
            Case 11
                'Código do Convênio no Banco
                locRegistro = locRegistro & Trim(txtNrConvenioEmpresa.Text) & Space(20 - Len6(Trim(txtNrConvenioEmpresa.Text)))

            ' Bank 15 splits the 20 positions into agreement 6, commitment type 2, commitment code
            ' 4, transmission parameter 2 and 6 blanks. The parameter text is appended untrimmed,
            ' so it must be exactly two characters to keep the total at 20.
            Case 15
                'Código do Convênio no Banco
                locRegistro = locRegistro & Format6(Trim(txtNrConvenioLote.Text), "000000", 0, 0)
                'Tipo de Compromisso
                locRegistro = locRegistro & Format6(Trim(txtTpCompromisso.Text), "00", 0, 0)
                'Código do Tipo de Compromisso
                locRegistro = locRegistro & Format6(Trim(txtCdTpCompromisso.Text), "0000", 0, 0)
                'Parâmetro de Transmissão
                If Trim(txtParTransmissao.Text) = "" Then
                    locRegistro = locRegistro & Space(2)
                Else
                    locRegistro = locRegistro & txtParTransmissao.Text
                End If
                locRegistro = locRegistro & Space(6) 'Uso exclusivo da FEBRABAN/CNAB

            Case Else
                'Código do Convênio no Banco

                locRegistro = locRegistro & Trim(txtNrConvenioLote.Text) & Space(20 - Len6(Trim(txtNrConvenioLote.Text)))

        End Select


        'Agência do Débito
        lcdAgenciaDebito = ""

        ' The debit agency occupies five digits. For banks other than 10, longer input keeps only
        ' its rightmost five characters, so "1234567" becomes "34567"; bank 10 formats the whole
        ' text.
        If locBanco = 10 Then
            locRegistro = locRegistro & Format6(CStr(txtNrAgenciadebito.Text), "00000", 0, 0)
        Else
            If Len6(txtNrAgenciadebito.Text) > 5 Then
                lcdAgenciaDebito = Strings.Right(CStr(txtNrAgenciadebito.Text), 5)
                locRegistro = locRegistro & Format6(lcdAgenciaDebito, "00000", 0, 0)
            Else
                locRegistro = locRegistro & Format6(CStr(txtNrAgenciadebito.Text), "00000", 0, 0)
            End If
        End If


        'Dígito da agência débito
        Select Case locBanco
            ' The agency check digit is one character: blank for banks 1, 8, 10 and 17, a fixed
            ' "0" for banks 9 and 12, and the typed digit for all others.
            Case 1, 8, 10, 17
                locRegistro = locRegistro & Space(1)
            Case 9, 12
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & CStr(txtDigitoAgencia.Text)
        End Select



        'Conta corrente (zeros à esquerda)
        lcdContaDebito = ""
        Select Case locBanco
            Case 9
                ' Every case yields 12 account positions. Bank 9 joins the account and its check
                ' digit before zero-padding to 12, for example account 12345 with digit 6 giving
                ' "000000123456".
                locRegistro = locRegistro & Format6(CStr(txtNrContaDebito.Text) & CStr(txtDigitoConta.Text), "000000000000", 0, 0) 'layout(53-58)
            Case 15
                ' Bank 15 builds the 12 positions from a 4-digit account operation type plus an
                ' 8-digit account, keeping the rightmost 8 characters when the account is longer.
                locRegistro = locRegistro & Format6(CStr(txtTpOperacaoConta.Text), "0000", 0, 0)
                If Len6(txtNrContaDebito.Text) > 8 Then
                    lcdContaDebito = Strings.Right(CStr(txtNrContaDebito.Text), 8)
                    locRegistro = locRegistro & Format6(lcdContaDebito, "00000000", 0, 0)
                Else
                    locRegistro = locRegistro & Format6(CStr(txtNrContaDebito.Text), "00000000", 0, 0)
                End If
            Case Else
                If locBanco = 12 Then
                    ' Bank 12 writes three literal zeros followed by a 9-digit account, again 12
                    ' positions.
                    locRegistro = locRegistro & "000" & Format6(CStr(txtNrContaDebito.Text), "000000000", 0, 0) 'layout(53-58)
                Else
                    locRegistro = locRegistro & Format6(CStr(txtNrContaDebito.Text), "000000000000", 0, 0) 'layout(53-58)
                End If

        End Select

        'Dígito verificador da conta
        Select Case locBanco
            ' The listed banks send the typed account digit. Bank 9 already embedded that digit in
            ' the account number, so it sends "0", and the remaining banks leave the position
            ' blank.
            Case 0, 2, 3, 5, 6, 7, 8, 11, 12, 13, 14, 15, 17, 18, 19
                locRegistro = locRegistro & CStr(txtDigitoConta.Text)  'layout(59)
            Case 9
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & Space(1)
        End Select

        'Dígito da agência/conta
        Select Case locBanco
            ' The one-character agency/account digit mirrors the previous choice. Banks that left
            ' the account digit blank (for example 1, 4, 10, 16) receive the typed account digit
            ' here instead, and bank 11 uses its own dedicated digit field.
            Case 11
                locRegistro = locRegistro & CStr(txtDigitoAgenciaContaREAL.Text)
            Case 0, 2, 3, 5, 8, 13, 14, 15, 17, 18, 19
                locRegistro = locRegistro & Space(1)
            Case 6, 7, 9, 12
                locRegistro = locRegistro & "0"
            Case Else
                locRegistro = locRegistro & CStr(txtDigitoConta.Text)
        End Select

        'Nome da empresa
        locNome.Value = UCase(funTiraAcentuacao(snpEmpresa("nmEmpresa").Value))
        locNome.Value = Trim(Strings.Left(LimpaDados(locNome.Value, 1), 30))

        ' Bank 8 keeps only the first 19 characters of the name, but still pads to 30; a
        ' 25-character name becomes 19 characters plus 11 spaces.
        If locBanco = 8 Then
            locRegistro = locRegistro & Mid(locNome.Value, 1, 19) & Space(30 - Len6(Mid(locNome.Value, 1, 19))) 'layout(73-102)
        Else
            locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30))) 'layout(73-102)
        End If


        ltpArquivo = ""
        lDsLogradouro = ""
        lcdLogradouro = ""
        ' These fixed-length holders are sized to the 20-character city and 15-character
        ' complement fields they feed.
        lnmMunicipio = New VB6FixedString(20)
        lnmComplemento = New VB6FixedString(15)

        ' Positions 103 to 240 are 138 characters. For banks 6, 7 and 9 they are filled with
        ' blanks and zero-filled numeric slots: 70 + 5 + 35 + 5 + 23 = 138.
        If locBanco = 6 Or locBanco = 7 Or locBanco = 9 Then
            'Inscrição e endereço da empresa não são informados


            locRegistro = locRegistro & Space(70)  'layout(103-172)
            locRegistro = locRegistro & "00000"    'layout(173-177)
            locRegistro = locRegistro & Space(35)  'layout(178-212)
            locRegistro = locRegistro & "00000"    'layout(213-217)
            locRegistro = locRegistro & Space(23)  'layout(218-240)

        ElseIf locBanco = 17 Then
            'Inscrição e endereço da empresa não são informados
            locRegistro = locRegistro & Space(40)  'layout(103-142)
            ' Bank 17 fills the same 138 positions with ten blank or zero pieces whose widths
            ' follow the address layout: 40 + 30 + 5 + 15 + 20 + 5 + 3 + 2 + 8 + 10 = 138.
            locRegistro = locRegistro & Space(30)  'layout(143-172)
            locRegistro = locRegistro & "00000"    'layout(173-177)
            locRegistro = locRegistro & Space(15)  'layout(178-192)
            locRegistro = locRegistro & Space(20)  'layout(193-212)
            locRegistro = locRegistro & "00000"    'layout(213-217)
            locRegistro = locRegistro & Space(3)   'layout(218-220)
            locRegistro = locRegistro & Space(2)   'layout(221-222)
            locRegistro = locRegistro & Space(8)   'layout(223-230)
            locRegistro = locRegistro & Space(10)  'layout(231-240)

        Else

            ' For bank 4 with the payslip option, the first 40 of these positions are a two-digit
            ' calculation-type code from cboTpCalculo followed by 38 blanks. Indexes 3, 4 and 5
            ' all map to "04".
            If locBanco = 4 And chkHolerite.Value = 1 Then
                ltpArquivo = ""
                Select Case cboTpCalculo.ListIndex

                    Case 0
                        ltpArquivo = "03"
                    Case 1
                        ltpArquivo = "01"
                    Case 2
                        ltpArquivo = "02"
                    Case 3
                        ltpArquivo = "04"
                    Case 4
                        ltpArquivo = "04"
                    Case 5
                        ltpArquivo = "04"
                    Case 6
                        ltpArquivo = "07"
                    Case 7
                        ltpArquivo = "09"
                    Case 8
                        ltpArquivo = "08"

                End Select

                locRegistro = locRegistro & ltpArquivo & Space(38) 'layout(103-142)
                ltpArquivo = ""

            Else

                ' All other banks leave positions 103 to 142 blank, so the address below starts at
                ' position 143.
                locRegistro = locRegistro & Space(40)
            End If

            'Buscar o endereço completo da empresa
            lDsLogradouro = "SELECT * FROM Filial WHERE cdFilial = "
            ' The branch code from snpEmpresa is concatenated straight into the SQL as a bare
            ' value.
            lDsLogradouro = lDsLogradouro & snpEmpresa("cdFilial").Value

            ' If the recordset cannot be opened the method returns at once, so no batch header
            ' line is written for this batch.
            If Not supCreateRecordset(lDsLogradouro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsOpenDynamic, glbPlataforma, rds) Then Exit Sub

            ' A missing branch row is treated as fatal: the user is told and the application is
            ' shut down.
            If rds.EOF Then 'Termina com erro de endereco da matriz
                supSMsgBox("Filial matriz não encontrada.", vbCritical)

                rds.Close()
                ApplicationExit6()
            End If

            ' A zero street code on the branch means its address is taken from EnderecoFilial,
            ' when a row exists there. Otherwise the street comes from the street tables through
            ' ProcuraLogradouro and PosicaoLogradouro.
            If rds("cdLogradouro").Value = 0 Then 'Sem logradouro na filial: buscar o endereço cadastrado da filial

                glbSQL = "SELECT * FROM EnderecoFilial WHERE cdFilial = " & snpEmpresa("cdFilial").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsOpenDynamic, glbPlataforma, rdsEndereco) Then Exit Sub

                If Not rdsEndereco.EOF Then 'se existe endereço alternativo então substitui o da filial

                    'Nome do logradouro da empresa
                    If IsNullOrSpace(rdsEndereco("DsEndereco").Value) Then
                        locRegistro = locRegistro & Space(30)
                    Else
                        locNome.Value = UCase(funTiraAcentuacao(rdsEndereco("DsEndereco").Value))

                        ' Only bank 19 cleans the alternate street name with LimpaDados mode 0;
                        ' the other banks use mode 1, as for the company name.
                        If locBanco = 19 Then
                            locNome.Value = Trim(Strings.Left(LimpaDados(locNome.Value, 0), 30))
                        Else
                            locNome.Value = Trim(Strings.Left(LimpaDados(locNome.Value, 1), 30))
                        End If

                        locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30)))
                    End If


                    'Número do local de funcionamento
                    If Len6(snpSelecao("NrEndereco").Value) <= 5 Then
                        ' The house number is read from snpSelecao rather than from either branch
                        ' recordset. Up to five characters are zero-padded; longer values are cut
                        ' to their first five.
                        locRegistro = locRegistro & Format6(snpSelecao("NrEndereco").Value, "00000", 0, 0)
                    Else
                        locRegistro = locRegistro & Mid(snpSelecao("NrEndereco").Value, 1, 5)
                    End If


                    'Complemento do endereço da empresa
                    lnmComplemento.Value = UCase(funTiraAcentuacao(rds("DsComplemento").Value))
                    ' The complement still comes from the Filial row, not from EnderecoFilial, and
                    ' is cleaned in mode 0 in this branch.
                    lnmComplemento.Value = Trim(Strings.Left(LimpaDados(lnmComplemento.Value, 0), 15))
                    locRegistro = locRegistro & Mid(lnmComplemento.Value, 1, 15) & Space(15 - Len6(Mid(lnmComplemento.Value, 1, 15)))

                    'Nome da cidade do Estabelecimento
                    lnmMunicipio.Value = Mid(ProcuraMunicipio(rds("cdPais").Value, rds("cdUF").Value, rds("cdMunicipio").Value), 1, 20)
                    lnmMunicipio.Value = UCase(funTiraAcentuacao(lnmMunicipio.Value))
                    lnmMunicipio.Value = Trim(Strings.Left(LimpaDados(lnmMunicipio.Value, 1), 20))
                    locRegistro = locRegistro & Mid(lnmMunicipio.Value, 1, 20) & Space(20 - Len6(Mid(lnmMunicipio.Value, 1, 20)))

                    'CEP do endereço da empresa
                    If IsNullOrZero(rdsEndereco("cdCep").Value) Then
                        locRegistro = locRegistro & Format6(0, "00000000", 0, 0)
                    Else
                        locRegistro = locRegistro & Format6(rdsEndereco("cdCep").Value, "00000000", 0, 0)
                    End If

                Else

                    'Nome do logradouro da empresa
                    locRegistro = locRegistro & Space(30) 'layout(103-132)

                    'Número do local de funcionamento
                    locRegistro = locRegistro & Format6(rds("NrEndereco").Value, "00000", 0, 0) 'layout(133-137)

                    'Complemento do endereço da empresa
                    lnmComplemento.Value = UCase(funTiraAcentuacao(rds("DsComplemento").Value))
                    lnmComplemento.Value = Trim(Strings.Left(LimpaDados(lnmComplemento.Value, 1), 15))
                    locRegistro = locRegistro & Mid(lnmComplemento.Value, 1, 15) & Space(15 - Len6(Mid(lnmComplemento.Value, 1, 15)))
                    'layout(138-152)
                    'Nome da cidade do Estabelecimento

                    lnmMunicipio.Value = Mid(ProcuraMunicipio(rds("cdPais").Value, rds("cdUF").Value, rds("cdMunicipio").Value), 1, 20)
                    lnmMunicipio.Value = UCase(funTiraAcentuacao(lnmMunicipio.Value))
                    lnmMunicipio.Value = Trim(Strings.Left(LimpaDados(lnmMunicipio.Value, 1), 20))

                    locRegistro = locRegistro & Mid(lnmMunicipio.Value, 1, 20) & Space(20 - Len6(Mid(lnmMunicipio.Value, 1, 20)))   'layout(153-172)

                    'CEP do endereço da empresa
                    locRegistro = locRegistro & Format6(0, "00000000", 0, 0) 'layout(173-180)

                End If

                ' The EnderecoFilial recordset is closed on both paths, whether or not a row was
                ' found.
                rdsEndereco.Close()

            Else 'Buscar endereço da filial

                ' ProcuraLogradouro returns the street name for the branch codes; its street type
                ' is looked up separately from PosicaoLogradouro below.
                lcdLogradouro = ProcuraLogradouro(rds("cdPais").Value, rds("cdUF").Value, rds("cdMunicipio").Value, rds("cdLogradouro").Value)

                glbSQL = "SELECT * FROM PosicaoLogradouro "
                ' The street position is matched on country, state, municipality, street code and
                ' segment number, all taken from the Filial row.
                glbSQL = glbSQL & "WHERE CdPais = " & rds("cdPais").Value & " and cdUf = " & rds("cdUF").Value & " and cdMunicipio = " & rds("cdMunicipio").Value & " and CdLogradouro = " & rds("cdLogradouro").Value & " and NrSegmento =" & rds("nrSegmento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsOpenDynamic, glbPlataforma, rdsLogradouro) Then Exit Sub

                If Not rdsLogradouro.EOF Then
                    'Nome do logradouro da empresa
                    locNome.Value = RTrim(ProcuraTpLogradouro(rdsLogradouro("CdTipoLogradouro").Value)) & " " & RTrim(lcdLogradouro)
                    locNome.Value = UCase(funTiraAcentuacao(locNome.Value))
                    locNome.Value = Trim(Strings.Left(LimpaDados(locNome.Value, 1), 30))

                    locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30)))

                    'Número do local de funcionamento
                    locRegistro = locRegistro & Format6(rds("NrEndereco").Value, "00000", 0, 0)

                    'Complemento do endereço da empresa
                    lnmComplemento.Value = UCase(funTiraAcentuacao(rds("DsComplemento").Value))
                    lnmComplemento.Value = Trim(Strings.Left(LimpaDados(lnmComplemento.Value, 1), 15))
                    locRegistro = locRegistro & Mid(lnmComplemento.Value, 1, 15) & Space(15 - Len6(Mid(lnmComplemento.Value, 1, 15)))

                    'Nome da cidade do Estabelecimento
                    lnmMunicipio.Value = Mid(ProcuraMunicipio(rds("cdPais").Value, rds("cdUF").Value, rds("cdMunicipio").Value), 1, 20)
                    lnmMunicipio.Value = UCase(funTiraAcentuacao(lnmMunicipio.Value))
                    lnmMunicipio.Value = Trim(Strings.Left(LimpaDados(lnmMunicipio.Value, 1), 20))

                    locRegistro = locRegistro & Mid(lnmMunicipio.Value, 1, 20) & Space(20 - Len6(Mid(lnmMunicipio.Value, 1, 20)))
                    'CEP do endereço da empresa
                    locRegistro = locRegistro & Format6(rdsLogradouro("cdCep").Value, "00000000", 0, 0)

                Else

                    'Nome do logradouro da empresa
                    'layout(103-132)
                    locNome.Value = Space(30)

                    ' With no PosicaoLogradouro match, the street is sent as 30 blanks and the
                    ' postal code as eight zeros, while number, complement and city still come
                    ' from the Filial row.
                    locRegistro = locRegistro & Mid(locNome.Value, 1, 30) & Space(30 - Len6(Mid(locNome.Value, 1, 30)))

                    'Número do local de funcionamento
                    locRegistro = locRegistro & Format6(rds("NrEndereco").Value, "00000", 0, 0)

                    'Complemento do endereço da empresa
                    lnmComplemento.Value = UCase(funTiraAcentuacao(rds("DsComplemento").Value))
                    lnmComplemento.Value = Trim(Strings.Left(LimpaDados(lnmComplemento.Value, 1), 15))
                    locRegistro = locRegistro & Mid(lnmComplemento.Value, 1, 15) & Space(15 - Len6(Mid(lnmComplemento.Value, 1, 15)))

                    'Nome da cidade do Estabelecimento
                    lnmMunicipio.Value = Mid(ProcuraMunicipio(rds("cdPais").Value, rds("cdUF").Value, rds("cdMunicipio").Value), 1, 20)
                    lnmMunicipio.Value = UCase(funTiraAcentuacao(lnmMunicipio.Value))
                    lnmMunicipio.Value = Trim(Strings.Left(LimpaDados(lnmMunicipio.Value, 1), 20))

                    locRegistro = locRegistro & Mid(lnmMunicipio.Value, 1, 20) & Space(20 - Len6(Mid(lnmMunicipio.Value, 1, 20)))
                    'CEP do endereço da empresa
                    locRegistro = locRegistro & Format6("0", "00000000", 0, 0)

                End If

                rdsLogradouro.Close()

            End If

            'SiglaUF do Estabelecimento
            glbItemSelect = UCase(ProcuraUF(rds("cdPais").Value, rds("cdUF").Value))
            locRegistro = locRegistro & Format6(supRetiraRetorno(), "00", 0, 0)

            ' The Filial recordset stays open until here because the state lookup still reads its
            ' country and state codes.
            rds.Close()


            ' Both endings fill the last 18 positions: 8 blanks plus 10 zeros when
            ' EhBBParticularidades is true, otherwise 18 blanks.
            If EhBBParticularidades() Then

                locRegistro = locRegistro & Space(8) & New String("0"c, 10)
            Else
                'Reservado para uso exclusivo do cliente
                locRegistro = locRegistro & Space(18)
            End If

        End If


        ' TiraEnter works on the global glbParametro, so the record is copied out, processed there
        ' and copied back before writing.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro

        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
