' Writes one fixed-width detail line for the current row of snpSelecao into the open output file,
' writing the header first if the file is still empty. The line is built by appending fields to
' locRegistro in a fixed order: form fields, payment data, then an address taken from
' EnderecoPessoa or PosicaoLogradouro depending on the row's logradouro code. It also updates the
' counters locQtdeRegistro, locQtde1 and locTotalModalidade1, which keep their values from one
' call to the next.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrGeraEspecifico
    Inherits SUControlador

    Private Sub GeraDetalheOBN600()


        ' The value is converted to cents. A row that formats to zero is skipped entirely, so it
        ' neither writes the header nor advances the sequence.
        If Val(Format6(snpSelecao("vlParcela").Value * 100, "000000000000000", 0, 0)) = 0 Then Exit Sub

        ' An empty file means this is the first detail, so the header must be written before it.
        If (LOF6(locNumeroArquivo) = 0) Then

            Call GeraHeaderOBN600()

        End If

        ' From here on, a failing statement is skipped and the line is still written with whatever
        ' was appended.
        On Error Resume Next

        'Tipo de Registro
        locRegistro = "2"
        'Agência Lotação do Funcionário
        locRegistro &= Format6(Me.txtNrAgenciaOBN.Text, "00000", 0, 0)
        'Matricula a
        locRegistro &= Format6(Mid(snpSelecao("cdLotacao").Value, 1, LocTamanhoMascara), "00000000000", 0, 0)
        'Matricula de Pagamento
        locRegistro &= Format6(Me.txtNrREOBN.Text, "00000000000", 0, 0)
        'Número do Documento
        locRegistro &= Format6(Me.txtNrOBOBN.Text, "00000000000", 0, 0)
        'Data do Credito
        locRegistro &= Format6(Me.mskDtCredito.Text, "ddmmyyyy", 0, 0)
        'Filler
        locRegistro &= Space(4)
        'Codigomovimento
        If (cbocdOperacao.ListIndex = 0) Then
            ' Index 0 gives "11" and index 1 gives "12". Any other index, including -1 for no
            ' selection, gives "13".
            locRegistro &= "11"

        ElseIf (cbocdOperacao.ListIndex = 1) Then
            locRegistro &= "12"

        Else
            locRegistro &= "13"

        End If

        'Valor
        locRegistro &= "0000000000"
        ' The value field is ten literal zeros followed by 17 digits of cents. For example,
        ' 1234.56 becomes 123456, written as "00000000000123456".
        locRegistro &= Format6(snpSelecao("vlParcela").Value * 100, "00000000000000000", 0, 0)

        ' Only accounts of type 1 add to this total, and they add the plain value, not cents.
        If (snpSelecao("cdTipoContaCorrente").Value = 1) Then
            locTotalModalidade1 += snpSelecao("vlParcela").Value
        End If

        'Codigo do Banco
        locRegistro &= Format6(snpSelecao("nrBancoContaCorrente").Value, "000", 0, 0)
        'Agência do Beneficiário
        locRegistro &= Format6(snpSelecao("nrAgenciaContaCorrente").Value, "00000", 0, 0)
        'Conta e Digito do Beneficiário 
        locRegistro &= Right(Format6(snpSelecao("NrContaCorrente").Value, "000000000", 0, 0), 9) & Format6(Mid(snpSelecao("dgContaCorrente").Value, 1, 1), "@", 0, 0)
        'Nome do Beneficiário 
        locNome.Value = UCase(funTiraAcentuacao((snpSelecao("nmFuncionario").Value)))
        locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 45))
        ' The name is right-padded to exactly 45 characters. For example, a 30-character name gets
        ' 15 spaces.
        locRegistro &= Mid(locNome.Value, 1, 45) & Space(45 - Len6(Mid(locNome.Value, 1, 45)))

        Dim locLogradouro As String = ""
        Dim locSnpEnder As VB6FixedString = New VB6FixedString(45)
        Dim locSnpComp As VB6FixedString = New VB6FixedString(15)

        'Tratamento para caso não cadastrado Posição do Logradouro
        Dim snpVerificaLogradouro As DAORecordset

        ' When the logradouro code is zero, the street comes from the person's own address record.
        If (snpSelecao("cdLogradouro").Value = 0) Then

            'Tratamento para caso não cadastrado Posição do Logradouro

            glbSQL = "SELECT * FROM EnderecoPessoa WHERE cdPessoa = " & snpSelecao("cdPessoa").Value

            ' If the query cannot be opened, the method returns without writing this line.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVerificaLogradouro) Then : Exit Sub : End If

            If IsNullOrSpace(snpVerificaLogradouro("DsEndereco").Value) Then
                ' The 65 spaces equal the street (45), number (5) and complement (15) widths, so
                ' the later columns stay aligned.
                locRegistro &= Space(65)
            Else
                locNome.Value = UCase(funTiraAcentuacao((snpVerificaLogradouro("DsEndereco").Value)))
                locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 45))

                locSnpComp.Value = UCase(funTiraAcentuacao((snpSelecao("DsComplemento").Value)))
                locSnpComp.Value = Trim(Left(LimpaDados(locSnpComp.Value, 1), 15))




                locRegistro &= Mid(locNome.Value, 1, 45) & Space(45 - Len6(Mid(locNome.Value, 1, 45))) & Format6(snpSelecao("NrEndereco").Value, "00000", 0, 0) & Mid(locSnpComp.Value, 1, 15) & Space(15 - Len6(Mid(locSnpComp.Value, 1, 15)))
            End If

            ' The city name is cut and padded to 45 characters in both branches.
            locSnpEnder.Value = UCase((funTiraAcentuacao(Mid(ProcuraMunicipio(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value), 1, 45))))
            locSnpEnder.Value = Trim(Left(LimpaDados(locSnpEnder.Value, 1), 45))


            locRegistro &= Mid(locSnpEnder.Value, 1, 45) & Space(45 - Len6(Mid(locSnpEnder.Value, 1, 45)))

            ' A null or zero CEP is written as eight zeros.
            If (IsNullOrZero(snpVerificaLogradouro("cdCep").Value)) Then
                locRegistro &= Format6(0, "00000000", 0, 0)
            Else
                locRegistro &= Format6(snpVerificaLogradouro("cdCep").Value, "00000000", 0, 0)
            End If

            snpVerificaLogradouro.Close()

        Else
            ' The street name comes from the lookup. The street-type prefix comes from the
            ' matching PosicaoLogradouro segment.
            locLogradouro = ProcuraLogradouro(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value, snpSelecao("cdLogradouro").Value)


            glbSQL = "SELECT * FROM PosicaoLogradouro "
            glbSQL &= "WHERE CdPais = " & snpSelecao("cdPais").Value & " and cdUf = " & snpSelecao("cdUF").Value & " and cdMunicipio = " & snpSelecao("cdMunicipio").Value & " and CdLogradouro = " & snpSelecao("cdLogradouro").Value & " and NrSegmento =" & snpSelecao("nrSegmento").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVerificaLogradouro) Then : Exit Sub : End If


            ' The street type and the name are joined with a space, then cut to 45 characters.
            locNome.Value = UCase(funTiraAcentuacao(RTrim(ProcuraTpLogradouro(snpVerificaLogradouro("CdTipoLogradouro").Value))) & " " & RTrim(funTiraAcentuacao((locLogradouro))))
            locNome.Value = Trim(Left(LimpaDados(locNome.Value, 1), 45))

            locSnpComp.Value = UCase(funTiraAcentuacao((snpSelecao("DsComplemento").Value)))
            locSnpComp.Value = Trim(Left(LimpaDados(locSnpComp.Value, 1), 15))

            locRegistro &= Mid(locNome.Value, 1, 45) & Space(45 - Len6(Mid(locNome.Value, 1, 45))) & Format6(snpSelecao("NrEndereco").Value, "00000", 0, 0) & Mid(locSnpComp.Value, 1, 15) & Space(15 - Len6(Mid(locSnpComp.Value, 1, 15)))

            locSnpEnder.Value = UCase((funTiraAcentuacao(Mid(ProcuraMunicipio(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value, snpSelecao("cdMunicipio").Value), 1, 45))))
            locSnpEnder.Value = Trim(Left(LimpaDados(locSnpEnder.Value, 1), 45))

            locRegistro &= Mid(locSnpEnder.Value, 1, 45) & Space(45 - Len6(Mid(locSnpEnder.Value, 1, 45)))

            locRegistro &= Format6(snpVerificaLogradouro("cdCep").Value, "00000000", 0, 0)
            snpVerificaLogradouro.Close()

        End If


        ' The UF lookup sets glbItemSelect. An empty result writes "00"; otherwise the value from
        ' supRetiraRetorno is written as two digits.
        modSULIB.glbItemSelect = ProcuraUF(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value)

        If IsNull(glbItemSelect) Or glbItemSelect = "" Then
            locRegistro &= "00"
        Else
            locRegistro &= Format6(modSULIB.supRetiraRetorno(), "00", 0, 0)
        End If


        locRegistro &= Space(40)
        locRegistro &= "0" 'Banco depósito do débito 
        ' Index 0 writes "2" and a 14-digit CPF. Otherwise it writes "4" and a 7-digit matricula,
        ' five zeros and a 2-digit contract sequence, which is also 14 digits.
        If (cboTpFavorecido.ListIndex = 0) Then
            locRegistro &= "2"
            locRegistro &= Format6(snpSelecao("nrCPF").Value, "00000000000000", 0, 0)

        Else
            locRegistro &= "4"
            locRegistro &= Format6(snpSelecao("cdMatricula").Value, "0000000", 0, 0) & "00000" & Format6(snpSelecao("Sqcontrato").Value, "00", 0, 0)

        End If

        locRegistro &= Format6(Me.txtNrAgenciaDebitoOBN.Text, "00000", 0, 0)
        locRegistro &= Format6(Me.txtNrContaOBN.Text, "0000000000", 0, 0)
        locRegistro &= Space(7)

        locRegistro &= "00"

        ' The sequence is increased before it is written. locQtde1 adds up the sequence numbers
        ' themselves: for example, sequences 2 and 3 add 5.
        locQtdeRegistro += 1
        locRegistro &= Format6(locQtdeRegistro, "0000000", 0, 0)
        locQtde1 += locQtdeRegistro

        ' TiraEnter works on glbParametro, so the line goes through that global and is read back
        ' from it.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro

        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
