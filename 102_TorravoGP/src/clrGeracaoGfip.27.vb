' Builds the fixed-width "Registro 20" line of a GFIP file, which describes the service taker
' (tomador), and stores it in LocRegistro20. When the current employee row has a positive
' cdTomador, the taker's name and address come from EntidadeExterna, with PosicaoLogradouro used
' for coded addresses. Otherwise the selected company's own inscription, name and address fill the
' taker fields. The method reads shared state that must already be loaded, including
' snpFuncionario, SnpFPASEmpresa and the company fields locInscricao, locNmEmpresa, LocEndereco
' and locUF. It leaves the taker inscription in class fields and the FPAS recordset in
' snpFPASTomador.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    '==========================================================================================
    '= Controlador do Programa.
    '==========================================================================================

    Private Sub GravaRegistro20()

        ' Any runtime error, such as a null field or a failed conversion, skips only the failing
        ' statement and execution goes on, so a record can be built with gaps. Each Exit Sub path
        ' leaves LocRegistro20 as it was.
        On Error Resume Next

        Dim snpEntidade As DAORecordset
        Dim snpPosicao As DAORecordset

        ' Only these recolhimento codes produce a taker record; any other code falls through the
        ' Select and writes nothing.
        Select Case Val(MskCdRecolhimento.Text)
            Case 130, 150, 155, 317, 337, 608, 907, 908, 909, 910, 911
                If locGeraTomador = False Then Exit Sub
                ' A positive cdTomador means an external taker registered in EntidadeExterna; zero
                ' or a negative value makes the company stand in as its own taker.
                If snpFuncionario("cdTomador").Value > 0 Then
                    glbSQL = "SELECT DISTINCT * FROM EntidadeExterna WHERE cdEntidade = " & snpFuncionario("cdTomador").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreLeitura, glbPlataforma, snpEntidade) Then Exit Sub

                    ' Kept in class fields, so the taker's type and inscription outlive this call.
                    loctpInscricaoTomador = snpFuncionario("TpInscricaoTomador").Value
                    locInscricaoTomador = snpFuncionario("nrInscricaoTomador").Value

                    glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                    glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                    ' CDbl turns the inscription into a plain number for the SQL literal, so
                    ' leading zeros are dropped, e.g. "00012345000199" becomes 12345000199.
                    glbSQL = glbSQL & " AND (nrInscricao = " & CDbl(locInscricaoTomador) & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreLeitura, glbPlataforma, snpFPASTomador) Then Exit Sub

                    ' When no installation row matches the taker's inscription, the generic row
                    ' stored with nrInscricao = 0 is tried instead.
                    If snpFPASTomador.EOF Then

                        snpFPASTomador.Close()

                        glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                        glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                        glbSQL = glbSQL & " AND (nrInscricao = 0)"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreLeitura, glbPlataforma, snpFPASTomador) Then Exit Sub

                    End If

                    ' With neither row found, the whole process stops and the form closes, so no
                    ' taker record is produced.
                    If snpFPASTomador.EOF Then
                        supSMsgBox("Parâmetro de instalação da GPS/FPAS Tomador não cadastrado, processo cancelado.", vbOKOnly + vbExclamation)
                        supFechaForm()
                        Exit Sub
                    End If

                    '----Registro 20 - Registro do tomador
                    locRegistro = "20"
                    ' The declarant comes first: its inscription type, then its 14-digit
                    ' inscription, or the employee's branch inscription when LocTotalizaFilial is
                    ' set.
                    locRegistro += Trim(Str6(locTpInscricao))

                    If LocTotalizaFilial = False Then
                        locRegistro += Format6(locInscricao, "00000000000000")
                    Else
                        locRegistro += Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                    End If
                    '----Pega valores referente ao tomador
                    If snpFuncionario("TpInscricaoTomador").Value > 2 Then
                        ' Taker types above 2 are shifted down by one before writing, e.g. a
                        ' stored 3 is written as "2"; types 1 and 2 pass unchanged.
                        locRegistro += Trim(Str6(snpFuncionario("TpInscricaoTomador").Value - 1))
                    Else
                        locRegistro += Trim(Str6(snpFuncionario("TpInscricaoTomador").Value))
                    End If
                    locRegistro += Format6(snpFuncionario("nrInscricaoTomador").Value, "00000000000000")

                    ' Twenty-one zero characters pad the positions between the taker inscription
                    ' and the name.
                    locRegistro += String6(21, "0")

                    locNome = funTiraAcentuacao(snpEntidade("NmEntidade").Value)
                    locNome = Trim(Left(LimpaDados(locNome, 1), 40))
                    ' Each text field is cut to its width and padded with spaces, e.g. a
                    ' 25-character name gets 15 trailing spaces to fill 40.
                    locRegistro += Mid(locNome, 1, 40) & Space(40 - Len6(Mid(locNome, 1, 40)))

                    ' A cdLogradouro of 0 means the address is stored as free text in the entity
                    ' itself, not as a coded street.
                    If snpEntidade("cdLogradouro").Value = 0 Then
                        locNome = funTiraAcentuacao(snpEntidade("DsEndereco").Value)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 50))
                        ' The street number is appended only while the pair is under 50, e.g. 45 +
                        ' 3 = 48 gives a 49-character field plus one pad space; Mid truncates
                        ' anything longer.
                        If Len6(locNome) + Len6(snpEntidade("NrEndereco").Value) < 50 Then
                            locNome &= " " & snpEntidade("NrEndereco").Value
                            locRegistro += Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))
                        Else
                            locRegistro += Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))
                        End If
                        '----Procura o bairro
                        glbItemSelect = ProcuraBairro(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value, snpEntidade("cdBairro").Value)
                        ' ProcuraBairro returns its text through the shared glbItemSelect, which
                        ' is overwritten by each lookup.
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                        '----Cep
                        locRegistro += Format6(snpEntidade("cdCep").Value, "00000000")
                        '----Cidade
                        glbItemSelect = ProcuraMunicipio(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value)
                        locNome = funTiraAcentuacao(glbItemSelect)
                        locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                        locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                    Else
                        'Endereço na tabela PosicaoLogradouro

                        glbSQL = "SELECT TOP 1 * FROM PosicaoLogradouro where cdPais = " & snpEntidade("cdPais").Value
                        ' The street segment row is matched on country, state, municipality,
                        ' street code and segment number. On this path the district and CEP come
                        ' from the segment row, not from the entity.
                        glbSQL = glbSQL & " AND cdUF = " & snpEntidade("cdUF").Value
                        glbSQL = glbSQL & " AND cdMunicipio = " & snpEntidade("cdMunicipio").Value
                        glbSQL = glbSQL & " AND CdLogradouro = " & snpEntidade("cdLogradouro").Value
                        glbSQL = glbSQL & " AND NrSegmento = " & snpEntidade("nrSegmento").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbreLeitura, glbPlataforma, snpPosicao) Then Exit Sub

                        ' Without a segment row, the street, district, CEP and city fields are
                        ' filled with blanks to keep the later positions aligned.
                        If snpPosicao.EOF = False Then
                            '----Logradouro
                            glbItemSelect = ProcuraLogradouro(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value, snpEntidade("cdLogradouro").Value)
                            locNome = funTiraAcentuacao(glbItemSelect)
                            locNome = Trim(Left(LimpaDados(locNome, 1), 50))
                            locNome &= " " & snpEntidade("NrEndereco").Value
                            locRegistro += Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))
                            '----Bairro
                            glbItemSelect = ProcuraBairro(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value, snpPosicao("cdBairro").Value)
                            locNome = funTiraAcentuacao(glbItemSelect)
                            locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                            locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                            '----Cep
                            locRegistro += Format6(snpPosicao("cdCep").Value, "00000000")
                            '----Cidade
                            glbItemSelect = ProcuraMunicipio(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value, snpEntidade("cdMunicipio").Value)
                            locNome = funTiraAcentuacao(glbItemSelect)
                            locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                            locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                        Else
                            ' 98 = 50 street + 20 district + 8 CEP + 20 city.
                            locRegistro += String6(98, " ")
                        End If

                        snpPosicao.Close()
                    End If

                    ' ProcuraUF leaves its result in glbItemSelect; the text appended next is
                    ' whatever supRetiraRetorno returns.
                    glbItemSelect = ProcuraUF(snpEntidade("cdPais").Value, snpEntidade("cdUF").Value)

                    locRegistro += supRetiraRetorno()

                    Select Case Val(MskCdRecolhimento.Text)
                        Case 130, 155, 608, 908, 909, 910
                            ' The 4-digit GPS payment code is written only for this smaller set of
                            ' codes, and only for competences from October 1998 on. For instance,
                            ' a competence of 09/1998 becomes 01/09/1998 and gets four spaces
                            ' instead.
                            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/10/1998") Then
                                locRegistro += Format6(snpFPASTomador("cdPagamentoGps").Value, "0000")
                            Else
                                locRegistro += String6(4, " ")
                            End If
                        Case Else
                            locRegistro += String6(4, " ")
                    End Select
                Else
                    '==========================================================================================
                    '=                    preenchimento do tomador pelo cgc/cei da empresa selecionada
                    '==========================================================================================

                    '----Registro 20 - Registro do tomador
                    locRegistro = "20"
                    locRegistro += Trim(Str6(locTpInscricao))
                    ' On the company path the declarant's own type and inscription also become the
                    ' taker values stored in the class fields.
                    loctpInscricaoTomador = CStr(locTpInscricao)
                    If LocTotalizaFilial = False Then
                        locRegistro += Format6(locInscricao, "00000000000000")
                        locInscricaoTomador = locInscricao
                    Else
                        locRegistro += Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                        locInscricaoTomador = snpFuncionario("NrInscricaoFilial").Value

                    End If

                    'inserindo valores do prestador do tomador
                    locRegistro += Trim(Str6(locTpInscricao))
                    ' The same inscription is written a second time, now in the taker positions.
                    If LocTotalizaFilial = False Then
                        locRegistro += Format6(locInscricao, "00000000000000")
                    Else
                        locRegistro += Format6(snpFuncionario("NrInscricaoFilial").Value, "00000000000000")
                    End If

                    locRegistro += String6(21, "0")

                    locNome = funTiraAcentuacao(locNmEmpresa)
                    locNome = Trim(Left(LimpaDados(locNome, 1), 40))
                    locRegistro += Mid(locNome, 1, 40) & Space(40 - Len6(Mid(locNome, 1, 40)))

                    locNome = funTiraAcentuacao(LocEndereco)
                    ' Unlike the other text fields, the address is cleaned with option 0 instead
                    ' of 1.
                    locNome = Trim(Left(LimpaDados(locNome, 0), 50))
                    locRegistro += Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))

                    locNome = funTiraAcentuacao(LocBairro)
                    locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                    locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))

                    locString = LocCep
                    CompletaComZero(locString, 8)

                    locNome = funTiraAcentuacao(LocCidade)
                    locNome = Trim(Left(LimpaDados(locNome, 1), 20))
                    locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
                    ' The state is appended trimmed and unpadded, so its length drives every later
                    ' position.
                    locRegistro += Trim(locUF)
                    Select Case Val(MskCdRecolhimento.Text)
                        Case 130, 155, 608, 908, 909, 910
                            If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/10/1998") Then
                                ' SnpFPASEmpresa is a class-level recordset opened elsewhere; only
                                ' snpFPASTomador is opened in this method.
                                locRegistro += Format6(SnpFPASEmpresa("cdPagamentoGps").Value, "0000")
                            Else
                                locRegistro += String6(4, " ")
                            End If
                        Case Else
                            locRegistro += String6(4, " ")
                    End Select
                End If

                '----Pula Codigo de recolhimento, pois para tomador não usa

                '----Pula a data de pagamento, pois para tomador não usa

                locRegistro += String6(15, "0")
                locRegistro += String6(15, "0")
                '----Pula o indicador de recolhimento FGTS e INFO, pois para tomador não usa
                locRegistro += "0"
                ' Together with the two 15-zero fields before it and the single "0", the
                ' taker-unused fields take 15 + 15 + 1 + 14 = 45 positions.
                locRegistro += String6(14, "0")

                '----Campos Zerados
                locRegistro += String6(15, "0")
                locRegistro += String6(15, "0")
                ' The remaining zero fields (15 + 15 + 45) and 42 spaces run up to the closing
                ' marker.
                locRegistro += String6(45, "0")
                locRegistro += Space(42)

                ' The asterisk closes the fixed-width line.
                locRegistro += "*"

                ' TiraEnter works on the shared glbParametro, so the record must be copied into it
                ' before the call and read back afterwards.
                glbParametro = locRegistro
                TiraEnter()
                locRegistro = glbParametro

                ' LocRegistro20 is set only when the whole build path completes; earlier exits
                ' keep its previous value.
                LocRegistro20 = locRegistro

                '----Fecha os snaps
                snpEntidade.Close()
                ' snpFPASTomador is a class field, so closing it here ends its use for this
                ' record.
                snpFPASTomador.Close()

        End Select

    End Sub
End Class
