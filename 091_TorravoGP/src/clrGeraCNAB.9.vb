' Builds one 240-column CNAB segment B detail line, holding a person's CPF and address, for the
' current snpSelecao row and writes it to the open file locNumeroArquivo. The line grows by
' appending fixed-width fields to the shared locRegistro. The address comes from EnderecoPessoa
' when the row has no cdLogradouro, or else from the street's PosicaoLogradouro entry for the
' row's segment. A tail chosen by locBanco closes the line. The method also advances the shared
' counters locSqRegistro, locTotalRegistro and, for Citibank payslips, locSomaNrLote, so the order
' in which detail lines are generated decides the numbers written.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraCNAB
    Inherits SUControlador

    ''' <summary>
    ''' Reads the person fields from the current snpSelecao row and the bank and lot from class
    ''' state. Its only output is one line written to the file plus the counter updates.
    ''' </summary>
    Private Sub GeraDetalheSegmentoB()

        ' A runtime error in any statement does not stop the method: execution goes on with the
        ' next statement and the rest of the line is still appended.
        On Error Resume Next

        'Monta Segmento B
        locRegistro = Space(240)
        ' The 240-space buffer is replaced by the bank code, and every later field is appended
        ' after it. The line's final width therefore depends on each piece below having exactly
        ' its stated width.
        locRegistro = loccdBACEN(locBanco).Value
        locRegistro = locRegistro & Format6(locNrLote, "0000")

        ' Counted once per segment B line, only when the bank is Citibank and the payslip option
        ' is checked.
        If locBanco = bcEfe_Citibank And chkHolerite.Value = vbChecked Then
            locSomaNrLote += 1
        End If

        locRegistro = locRegistro & "3"

        ' Only these banks advance the sequence here. For any other bank the number already held
        ' in locSqRegistro is written unchanged.
        If locBanco = bcEfe_Aymore Or locBanco = bcEfe_ABN Or locBanco = bcEfe_Bamerindus Or locBanco = bcEfe_BancoPan Or locBanco = bcEfe_Bradesco Or locBanco = bcEfe_Caixa Or locBanco = bcEfe_BancoHSBC Or locBanco = bcEfe_Creditoral Or locBanco = bcEfe_Santander Then
            locSqRegistro += 1
        End If

        locRegistro = locRegistro & Format6(locSqRegistro, "00000")

        ' Every segment B line is counted in the file total, whichever bank is used.
        locTotalRegistro += 1

        locRegistro = locRegistro & "B"
        locRegistro = locRegistro & Space(3)

        'Tipo de inscricao
        locRegistro = locRegistro & "1"

        'Numero de inscricao
        locRegistro = locRegistro & Format6(snpSelecao!nrCPF.Value, "00000000000000")

        'Aqui trata banco HSBC que nao quer rua, etc...
        If locBanco = bcEfe_BancoHSBC Then
            ' HSBC gets a 93-character address block of blanks and zeros in the same slots the
            ' other paths fill: street 30, number 5, complement 15, district 15, city 20, then 5
            ' zeros and 3 spaces where the others put the 8-digit CEP.
            locRegistro = locRegistro & Space(30)
            locRegistro = locRegistro & "00000"
            locRegistro = locRegistro & Space(15)
            locRegistro = locRegistro & Space(15)
            locRegistro = locRegistro & Space(20)
            locRegistro = locRegistro & "00000"
            locRegistro = locRegistro & Space(3)
            ' The jump skips both address lookups. The UF field is also left out for HSBC further
            ' down, and its tail makes up the space instead.
            GoTo Pula_Registro
        End If

        'endereco da Pessoa
        Dim locLogradouro As String = ""
        Dim locAPTO As New VB6FixedString(15)
        Dim locMunicipio As New VB6FixedString(20)

        ' A zero street code means the address is read as free text from EnderecoPessoa, keyed by
        ' the person's code.
        If snpSelecao!cdLogradouro.Value = 0 Then
            Dim pRs As DAORecordset = Nothing
            glbSQL = "SELECT * FROM EnderecoPessoa WHERE cdPessoa = " & snpSelecao!cdPessoa.Value
            ' If the query fails, the method returns without writing a line, but the sequence and
            ' total counters above have already advanced.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, pRs) Then Exit Sub
            If Not pRs.EOF Then
                If IsNullOrSpace(pRs!DsEndereco.Value) Then
                    locRegistro = locRegistro & Space(30)
                Else
                    locNome.Value = UCase(funTiraAcentuacao(pRs!DsEndereco.Value))
                    locNome.Value = Trim(Left$(LimpaDados(locNome.Value, 1), 30))
                    ' The value is cut to 30 characters and right-padded with spaces. For example,
                    ' "RUA A" is 5 characters, so 25 spaces are added.
                    locRegistro = locRegistro & Mid$(locNome.Value, 1, 30) & Space(30 - Len6(Mid$(locNome.Value, 1, 30)))
                End If

                ' House numbers of up to five characters go through the five-digit mask. Longer
                ' ones are cut to their first five, so "123456" becomes "12345".
                If Len6(snpSelecao!NrEndereco.Value) <= 5 Then
                    locRegistro = locRegistro & Format6(snpSelecao!NrEndereco.Value, "00000")
                Else
                    locRegistro = locRegistro & Mid$(snpSelecao!NrEndereco.Value, 1, 5)
                End If

                ' The complement always comes from the selection row, not from the address record.
                ' The 15-character fixed string limits it before cleaning.
                locAPTO.Value = UCase(funTiraAcentuacao(snpSelecao!DsComplemento.Value))
                locNome.Value = Trim(Left$(LimpaDados(locAPTO.Value, 1), 15))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                ' The district is found from the address record's cdBairro within the row's
                ' country, state and municipality.
                locAPTO.Value = ProcuraBairro(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value, pRs!cdBairro.Value)
                locNome.Value = UCase(Trim(Left$(LimpaDados(funTiraAcentuacao(locAPTO.Value), 1), 15)))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locMunicipio.Value = UCase(Mid$(ProcuraMunicipio(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value), 1, 20))
                locNome.Value = Trim(Left$(LimpaDados(funTiraAcentuacao(locMunicipio.Value), 1), 20))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 20) & Space(20 - Len6(Mid$(locNome.Value, 1, 20)))

                ' A null or zero CEP is written as eight zeros, which keeps the field width
                ' intact.
                If IsNullOrZero(pRs!cdCep.Value) Then
                    locRegistro = locRegistro & Format6(0, "00000000")
                Else
                    locRegistro = locRegistro & Format6(pRs!cdCep.Value, "00000000")
                End If
            Else
                ' With no address record, the street, district and CEP are written as blanks or
                ' zeros. The number, complement and city still come from the selection row.
                locRegistro = locRegistro & Space(30)

                If Len6(snpSelecao!NrEndereco.Value) <= 5 Then
                    locRegistro = locRegistro & Format6(snpSelecao!NrEndereco.Value, "00000")
                Else
                    locRegistro = locRegistro & Mid$(snpSelecao!NrEndereco.Value, 1, 5)
                End If

                locAPTO.Value = UCase(funTiraAcentuacao(snpSelecao!DsComplemento.Value))
                locNome.Value = Trim(Left$(LimpaDados(locAPTO.Value, 1), 15))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locNome.Value = Space(15)
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locMunicipio.Value = UCase(Mid$(ProcuraMunicipio(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value), 1, 20))
                locNome.Value = Trim(Left$(LimpaDados(funTiraAcentuacao(locMunicipio.Value), 1), 20))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 20) & Space(20 - Len6(Mid$(locNome.Value, 1, 20)))

                locRegistro = locRegistro & Format6(0, "00000000")
            End If
            pRs.Close()
        Else
            Dim pRs As DAORecordset = Nothing
            ' Only the street name is returned here. Its type is added later from the position
            ' record.
            locLogradouro = ProcuraLogradouro(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value, snpSelecao!cdLogradouro.Value)

            glbSQL = "SELECT * FROM PosicaoLogradouro "
            ' The position record is matched on the full street key plus the row's segment number.
            ' Its district, CEP and street type feed the fields below.
            glbSQL = glbSQL & "WHERE CdPais = " & snpSelecao!cdPais.Value & " and cdUf = " & snpSelecao!cdUF.Value & " and cdMunicipio = " & snpSelecao!cdMunicipio.Value & " and CdLogradouro = " & snpSelecao!cdLogradouro.Value & _
                " and NrSegmento =" & snpSelecao!nrSegmento.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trForwardOnly, glbPlataforma, pRs) Then Exit Sub
            If Not pRs.EOF Then
                If locBanco = bcEfe_BancoHSBC Then
                    locRegistro = locRegistro & Space(30)
                Else
                    ' The street type and name are joined with one space, then cleaned, uppercased
                    ' and cut to 30 characters. For example, a 20-character type-plus-name string
                    ' gets 10 padding spaces.
                    locNome.Value = RTrim$(ProcuraTpLogradouro(pRs!CdTipoLogradouro.Value)) & " " & RTrim$(locLogradouro)
                    locNome.Value = UCase(Trim(Left$(LimpaDados(funTiraAcentuacao(locNome.Value), 1), 30)))
                    locRegistro = locRegistro & Mid$(locNome.Value, 1, 30) & Space(30 - Len6(Mid$(locNome.Value, 1, 30)))
                End If

                If Len6(snpSelecao!NrEndereco.Value) <= 5 Then
                    locRegistro = locRegistro & Format6(snpSelecao!NrEndereco.Value, "00000")
                Else
                    locRegistro = locRegistro & Mid$(snpSelecao!NrEndereco.Value, 1, 5)
                End If

                locAPTO.Value = UCase(funTiraAcentuacao(snpSelecao!DsComplemento.Value))
                locNome.Value = Trim(Left$(LimpaDados(locAPTO.Value, 1), 15))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locAPTO.Value = ProcuraBairro(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value, pRs!cdBairro.Value)
                locNome.Value = UCase(Trim(Left$(LimpaDados(funTiraAcentuacao(locAPTO.Value), 1), 15)))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locMunicipio.Value = Mid$(ProcuraMunicipio(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value), 1, 20)
                locNome.Value = UCase(Trim(Left$(LimpaDados(funTiraAcentuacao(locMunicipio.Value), 1), 20)))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 20) & Space(20 - Len6(Mid$(locNome.Value, 1, 20)))

                ' This path formats the CEP with no null or zero check, unlike the EnderecoPessoa
                ' path.
                locRegistro = locRegistro & Format6(pRs!cdCep.Value, "00000000")
            Else
                locRegistro = locRegistro & Space(30)

                If Len6(snpSelecao!NrEndereco.Value) <= 5 Then
                    locRegistro = locRegistro & Format6(snpSelecao!NrEndereco.Value, "00000")
                Else
                    locRegistro = locRegistro & Mid$(snpSelecao!NrEndereco.Value, 1, 5)
                End If

                locAPTO.Value = UCase(funTiraAcentuacao(snpSelecao!DsComplemento.Value))
                locNome.Value = Trim(Left$(LimpaDados(locAPTO.Value, 1), 15))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locNome.Value = Space(15)
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 15) & Space(15 - Len6(Mid$(locNome.Value, 1, 15)))

                locMunicipio.Value = UCase(Mid$(ProcuraMunicipio(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value, snpSelecao!cdMunicipio.Value), 1, 20))
                locNome.Value = Trim(Left$(LimpaDados(funTiraAcentuacao(locMunicipio.Value), 1), 20))
                locRegistro = locRegistro & Mid$(locNome.Value, 1, 20) & Space(20 - Len6(Mid$(locNome.Value, 1, 20)))

                locRegistro = locRegistro & Format6(0, "00000000")
            End If
            pRs.Close()
        End If

Pula_Registro:
        ' The state abbreviation used is the one read back by supRetiraRetorno straight after the
        ' ProcuraUF call, so these two calls must stay together and in this order.
        glbItemSelect = ProcuraUF(snpSelecao!cdPais.Value, snpSelecao!cdUF.Value)
        glbItemSelect = supRetiraRetorno()
        If locBanco <> bcEfe_BancoHSBC Then
            ' An empty result is replaced by two spaces, which keeps the two-character UF slot.
            locRegistro = locRegistro + If(glbItemSelect <> "", glbItemSelect, Space(2))
        End If

        ' Every tail below adds 113 characters after the UF, except HSBC, which adds 115 because
        ' it also fills the 2 UF columns. For Santander, for example: 8 + 5×15 + 15 + 1 + 6 + 8 =
        ' 113.
        If locBanco = bcEfe_Citibank Then
            locRegistro = locRegistro & Space(113)
        ElseIf locBanco = bcEfe_BancoHSBC Then
            locRegistro = locRegistro + Space(2)            'Reservado
            locRegistro = locRegistro & "00000000"          'data de vencimento
            locRegistro = locRegistro & "000000000000000"   'valor do documento
            locRegistro = locRegistro & "000000000000000"   'valor efetivo
            locRegistro = locRegistro & "000000000000000"   'valor da deducao
            locRegistro = locRegistro & "000000000000000"   'valor do acrescimo
            locRegistro = locRegistro & "000000000000000"   'sacador/avalista
            locRegistro = locRegistro & Space(15)           'codigo de barras
            locRegistro = locRegistro + Space(15)           'reservado
        ElseIf locBanco = bcEfe_Santander Then
            locRegistro = locRegistro & "00000000" 'data de vencimento
            locRegistro = locRegistro & "000000000000000" 'valor do documento
            locRegistro = locRegistro & "000000000000000" 'valor efetivo
            locRegistro = locRegistro & "000000000000000" 'valor da deducao
            locRegistro = locRegistro & "000000000000000" 'valor do acrescimo
            locRegistro = locRegistro & "000000000000000" 'sacador/avalista
            locRegistro = locRegistro & Space(15)   'codigo de barras
            locRegistro = locRegistro + "0"         'reservado
            locRegistro = locRegistro + Space(6)    'reservado pre-impresso
            locRegistro = locRegistro + Space(8)    'reservado
        ElseIf locBanco = bcEfe_BancoPan Then
            ' The date is the credit date typed on the form, written as day, month and four-digit
            ' year.
            locRegistro = locRegistro & Format6(mskdtCredito.FormattedText, "ddmmyyyy") 'data de vencimento
            ' The amount is written in cents in 15 digits. A parcel of 1234.56 becomes 123456,
            ' written as "000000000123456".
            locRegistro = locRegistro & Format6(snpSelecao!vlParcela.Value * 100, "000000000000000") 'valor do documento
            locRegistro = locRegistro & "000000000000000" 'valor efetivo
            locRegistro = locRegistro & "000000000000000" 'valor da deducao
            locRegistro = locRegistro & "000000000000000" 'valor do acrescimo
            locRegistro = locRegistro & "000000000000000" 'sacador/avalista
            locRegistro = locRegistro & Space(30)   'codigo de barras
        Else
            ' Only Bradesco and the Febraban layout carry the credit date. All other banks that
            ' reach this branch get eight zeros.
            If locBanco = bcEfe_Bradesco Or locBanco = bcEfe_Febraban Then
                locRegistro = locRegistro & Format6(mskdtCredito.FormattedText, "ddmmyyyy")
            Else
                locRegistro = locRegistro & "00000000"
            End If
            locRegistro = locRegistro & "000000000000000"
            locRegistro = locRegistro & "000000000000000"
            locRegistro = locRegistro & "000000000000000"
            locRegistro = locRegistro & "000000000000000"
            locRegistro = locRegistro & "000000000000000"
            locRegistro = locRegistro & Space(30)
        End If

        ' TiraEnter works on the global glbParametro, so the line is passed through it and read
        ' back before being written.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        ' One call writes one line per person to the output file opened elsewhere under
        ' locNumeroArquivo.
        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
