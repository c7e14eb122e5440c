' Builds one employee's printable registration sheet as text lines appended to
' glfDadosFuncionario. The data comes from the company database: the company, the employee's
' branch, the person record and the person's functional events. MostraDadosPessoa runs top to
' bottom: it checks that a company row exists, opens the person row for glfCdpessoa into the
' shared GlbSnpPessoa recordset and loads the photo. It then writes each section (employer,
' employee, documents, address, schooling, events, foreigner data), growing the array by one slot
' per line. In individual mode the arrays are reset first; otherwise new lines go after whatever
' they already hold.
Imports GP
Imports GP.Dominio
Imports GP.Dominio.Helper
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VB = Microsoft.VisualBasic

Partial Public Class clrFichaRegistro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' There is no return value; the result is the set of lines appended to glfDadosFuncionario.
    ''' Each line is a label padded so the colon lands in the same column (22 characters including
    ''' the trailing space, as in "                Nome: "), followed by the value. A failed
    ''' supCreateRecordset call ends the method with Exit Sub and leaves the lines already appended
    ''' in place. The Finally block still runs and closes whatever was opened.
    ''' </summary>
    Private Sub MostraDadosPessoa()
        ' uf and nr receive supRetiraRetorno results taken right after ProcuraUF calls, and are
        ' printed after " UF: " on the voter card and reservist card lines.
        Dim uf As String, nr As String
        Dim foto As String
        ' The recordset variables start as Nothing so the Finally block can tell which ones were
        ' opened. rsTemp holds the company, rsTemp1 the branch and rsTemp2 the branch free-text
        ' address. rsTemp3 holds street segments, rsTemp4 the person's free-text address and
        ' rsTemp5 the events.
        Dim rsTemp As DAORecordset = Nothing
        Dim rsTemp1 As DAORecordset = Nothing
        Dim rsTemp2 As DAORecordset = Nothing
        Dim rsTemp3 As DAORecordset = Nothing
        Dim rsTemp4 As DAORecordset = Nothing
        Dim rsTemp5 As DAORecordset = Nothing
        ' Filled only when tpInscricao is 1, 2, 3 or 4; for any other value it stays empty and the
        ' contributor number line shows only its label.
        Dim nrinscricao As String = ""
        ' Start position of each 70-character slice when a long event observation is split over
        ' several lines.
        Dim campo As Int16
        ' Holds each SQL text, and is also reused in the employee section to receive
        ' supRetiraRetorno results.
        Dim strSql As String
        ' Holds the spelled-out Rh factor; stays empty unless FatorRh is "P" or "N".
        Dim vTipoSanguineo As String = ""

        Try

            'Verifica cadastro da empresa
            strSql = "SELECT * FROM  Empresa"
            ' Only the current (first) row of Empresa is read. Later lines take the company name,
            ' trade name, registration type and activity code from it.
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                      glbPlataforma, rsTemp) Then Exit Sub
            ' With no company row there is nothing to head the sheet with, so the user is warned
            ' and not a single line is added.
            If rsTemp.EOF Then
                supSMsgBox("Cadastro da Empresa não informado.", vbExclamation + vbOK)
                rsTemp.Close()
                Exit Sub
            End If

            'Pessoa
            strSql = String.Format("SELECT * FROM Pessoa WHERE cdPessoa = {0}", glfCdpessoa)
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                      glbPlataforma, GlbSnpPessoa) Then Exit Sub
            ' The photo reference is read on every run, even off the desktop, because it is also
            ' stored in the picture control's Tag below.
            foto = FotoLer(glfCdpessoa)
            ' The image is loaded only in the desktop environment. When LoadPicture6 yields
            ' Nothing, the placeholder picture from ImageVulto is shown instead.
            If supAmbienteDesktop() Then
                imgFuncionario2.Picture = LoadPicture6(foto, Nothing, Nothing, Nothing, Nothing)
                If imgFuncionario2.Picture Is Nothing Then
                    imgFuncionario2.Picture = ImageVulto.Picture
                End If
            End If
            ' The Tag is set through the ISUControl interface and holds the photo reference
            ' itself, not the loaded image.
            CType(picFuncionario, SUControls.ISUControl).Tag = foto

            ' In individual mode both arrays are reset to one empty element at index 0, so the
            ' first appended line lands at index 1. Otherwise this run's lines are added after any
            ' lines already in the arrays.
            If optIndividual.Value = True Then
                ReDim glfDadosFuncionario(0)
                ReDim glfDadosDependente(0)
            End If

            'Filial
            strSql = String.Format("SELECT * FROM Filial WHERE cdFilial = {0}", DadosDoFuncionario("cdFilial"))
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                      glbPlataforma, rsTemp1) Then Exit Sub

            ' Every line is added with the same two steps: grow the array by one with ReDim
            ' Preserve, then write to the new last index given by UBound6. Example: after the
            ' reset the upper bound 0 becomes 1, and the separator of 27 underscores goes to index
            ' 1.
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = (String6(27, "_"))
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = ""
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The registration sheet number comes from DadosDoFuncionario, not from the person
            ' row.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "FICHA DE REGISTRO Nº " & DadosDoFuncionario("NrFichaRegistro")
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = (String6(27, "_"))
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "CADASTRO PRINCIPAL DO EMPREGADOR"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The employer block takes its names from the company row, while the address further
            ' down comes from the branch.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Razão Social: " & rsTemp("NmEmpresa").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Nome Fantasia: " & rsTemp("naEmpresa").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The format of the contributor number depends on the company's tpInscricao. For type
            ' 1, the company number is zero-padded to 14 digits and its first 8 digits go through
            ' the "00,000,000" mask. A slash follows, then the branch number formatted with
            ' "0000-00"; a branch number of 195 gives the suffix "0001-95". Types 2 and 3 show the
            ' branch number padded to 14 digits, and type 4 uses the "000,000,000-00" mask.
            If rsTemp("tpInscricao").Value = 1 Then
                nrinscricao = Format6(Mid(Format6(rsTemp("nrInscricao").Value, "00000000000000", 0, 0), 1, 8),
                                      "00,000,000", 0, 0) & "/" & Format6(rsTemp1("nrInscricao").Value, "0000-00", 0, 0)
            ElseIf rsTemp("tpInscricao").Value = 2 Then
                nrinscricao = Format6(rsTemp1("nrInscricao").Value, "00000000000000", 0, 0)
            ElseIf rsTemp("tpInscricao").Value = 3 Then
                nrinscricao = Format6(rsTemp1("nrInscricao").Value, "00000000000000", 0, 0)
            ElseIf rsTemp("tpInscricao").Value = 4 Then
                nrinscricao = Format6(rsTemp1("nrInscricao").Value, "000,000,000-00", 0, 0)
            End If
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Número do Cadastro Geral de Contribuinte: " &
                                                                   nrinscricao

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The activity code is printed as stored, without lookup or formatting.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) =
                "Código Nacional de Atividade Econômica: " & rsTemp("CdAtividadeEconomica").Value

            'Filial Local
            If rsTemp1("cdLogradouro").Value = 0 Then
                strSql = String.Format("SELECT * FROM EnderecoFilial WHERE CdFilial = {0}", DadosDoFuncionario("cdFilial"))
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                          glbPlataforma, rsTemp2) Then Exit Sub
                ' Without an EnderecoFilial row, no address lines are written and the sheet goes
                ' straight on to the employee block.
                If rsTemp2.EOF = False Then
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Endereço: " &
                                                                           rsTemp2("DsEndereco").Value
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' The city comes from the branch row's country, state and municipality codes.
                    ' The neighbourhood code comes from the EnderecoFilial row and is resolved
                    ' within that same municipality.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Cidade: " &
                                                                           LeituraMunicipio(rsTemp1("cdPais").Value,
                                                                                            rsTemp1("cdUF").Value,
                                                                                            rsTemp1("cdMunicipio").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Bairro: " &
                                                                           ProcuraBairro(rsTemp1("cdPais").Value,
                                                                                         rsTemp1("cdUF").Value,
                                                                                         rsTemp1("cdMunicipio").Value,
                                                                                         rsTemp2("cdBairro").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                 Cep: " &
                                                                           rsTemp2("cdCep").Value
                End If
                rsTemp2.Close()
            Else
                ' The street segment is matched on country, state, municipality, street code and
                ' segment number, all taken from the branch row.
                strSql = String.Format("SELECT *
                    FROM PosicaoLogradouro
                    WHERE cdPais = {0}
                        AND cdUF = {1}
                        AND cdMunicipio = {2}
                        AND CdLogradouro = {3}
                        AND NrSegmento = {4}", rsTemp1("cdPais").Value,
                                       rsTemp1("cdUF").Value,
                                       rsTemp1("cdMunicipio").Value,
                                       rsTemp1("cdLogradouro").Value,
                                       rsTemp1("nrSegmento").Value)
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                          glbPlataforma, rsTemp3) Then Exit Sub
                ' With no matching segment row, the employer address lines are skipped.
                If rsTemp3.EOF = False Then
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' The street line joins the trimmed street type name and the trimmed street
                    ' name with a single space; for example, type "Rua" and name "das Flores" give
                    ' "Rua das Flores".
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "             Endereço: " &
                                                                           RTrim(ProcuraTpLogradouro(rsTemp3("CdTipoLogradouro").Value)) &
                                                                           " " &
                                                                           RTrim(ProcuraLogradouro(rsTemp1("cdPais").Value,
                                                                                                   rsTemp1("cdUF").Value,
                                                                                                   rsTemp1("cdMunicipio").Value,
                                                                                                   rsTemp3("cdLogradouro").Value))
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Cidade: " &
                                                                           LeituraMunicipio(rsTemp1("cdPais").Value,
                                                                                            rsTemp1("cdUF").Value,
                                                                                            rsTemp1("cdMunicipio").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Bairro: " &
                                                                           ProcuraBairro(rsTemp1("cdPais").Value,
                                                                                         rsTemp1("cdUF").Value,
                                                                                         rsTemp1("cdMunicipio").Value,
                                                                                         rsTemp3("cdBairro").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                  Cep: " &
                                                                           rsTemp3("cdCep").Value
                End If
                rsTemp3.Close()
            End If

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Employee block: from here on, the values come from the person row in GlbSnpPessoa.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "CADASTRO PRINCIPAL DO EMPREGADO"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            'Pessoa
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                Nome: " &
                                                                   GlbSnpPessoa("NmPessoa").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                Sexo: " &
                                                                   GlbSnpPessoa("tpSexo").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' ProcuraUF stores its result in glbItemSelect. supRetiraRetorno is then called three
            ' times, and only the value from the third call is kept in strSql. That value,
            ' converted with Val, is the state argument for the birth city lookup.
            glbItemSelect = ProcuraUF(GlbSnpPessoa("cdPaisNascimento").Value,
                                      GlbSnpPessoa("SgEstadoNascimento").Value)
            strSql = supRetiraRetorno()
            strSql = supRetiraRetorno()
            strSql = supRetiraRetorno()
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "   Cidade nascimento: " &
                                                                   LeituraMunicipio(GlbSnpPessoa("cdPaisNascimento").Value,
                                                                                    Val(strSql), GlbSnpPessoa(
                                                                                        "cdCidadeNascimento").Value)
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "        Estado Civil: " &
                                                                   LeituraEstadoCivil(GlbSnpPessoa("CdEstadoCivil").Value)
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The birth date is printed in whatever text form the field value converts to; only
            ' event dates below get an explicit format.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "     Data Nascimento: " &
                                                                   GlbSnpPessoa("DtNascimento").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "       Nacionalidade: " &
                                                                   LeituraNacionalidade(GlbSnpPessoa("cdNacionalidade").Value)
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Nome Pai: " &
                                                                   GlbSnpPessoa("NmPai").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Nome Mãe: " &
                                                                   GlbSnpPessoa("NmMae").Value
            'Hemo Fator
            If GlbSnpPessoa("FatorRh").Value = "P" Then
                vTipoSanguineo = "Positivo"
            ElseIf GlbSnpPessoa("FatorRh").Value = "N" Then
                vTipoSanguineo = "Negativo"
            End If
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Tipo Sanguíneo: " &
                                                                   GlbSnpPessoa("TipoSanguineo").Value & " Fator RH :" &
                                                                   vTipoSanguineo

            'cdRacaCor
            If GlbSnpPessoa("cdRacaCor").Value = "2" Then
                glbItemSelect = "Branca"
            ElseIf GlbSnpPessoa("cdRacaCor").Value = "4" Then
                glbItemSelect = "Preta"
            ElseIf GlbSnpPessoa("cdRacaCor").Value = "6" Then
                glbItemSelect = "Amarela"
            ElseIf GlbSnpPessoa("cdRacaCor").Value = "8" Then
                glbItemSelect = "Parda"
            ElseIf GlbSnpPessoa("cdRacaCor").Value = "0" Then
                glbItemSelect = "Indígena"
            ElseIf GlbSnpPessoa("cdRacaCor").Value = "9" Then
                glbItemSelect = "Não Informado"
            Else
                glbItemSelect = " "
            End If
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Raça/Cor: " & glbItemSelect

            'Documentos
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Documents section: the identity, work card, voter card, reservist and licence fields
            ' are mostly printed exactly as stored.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "DOCUMENTOS"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The CPF is padded to 11 digits with leading zeros; for example, 1234567890 becomes
            ' "01234567890".
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                 CPF: " &
                                                                   Format6(GlbSnpPessoa("nrCPF").Value, "00000000000", 0, 0)

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The PIS number and its registration date share one line, with no formatting applied.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "           PIS/PASEP: " &
                                                                   GlbSnpPessoa("nrPis").Value & " Data PIS: " &
                                                                   GlbSnpPessoa("DtCadastroPisPasep").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Identidade nr.: " &
                                                                   GlbSnpPessoa("NrIdentidade").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "    Orgão identidade: " &
                                                                   GlbSnpPessoa("NmOrgaoIdentidade").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Sigla: " &
                                                                   GlbSnpPessoa("sgEstadoIdentidade").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Data expedição: " &
                                                                   GlbSnpPessoa("DtExpedicaoIdentidade").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The work card number, series and issuing state share one line.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            CTPS nr.: " &
                                                                   GlbSnpPessoa("NrCarteiraProf").Value _
                                                                   & " Série: " &
                                                                   GlbSnpPessoa("nrseriecarteiraprof").Value & " UF: " &
                                                                   GlbSnpPessoa("sgEstadoCarteira").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Data expedição: " &
                                                                   GlbSnpPessoa("DtExpedicaoCartProf").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Nr. Título eleitoral: " &
                                                                   GlbSnpPessoa("NrTituloEleitoral").Value _
                                                                   & " Zona: " &
                                                                   GlbSnpPessoa("NrZonaEleitoral").Value & " Seção: " &
                                                                   GlbSnpPessoa("NrSecaoEleitoral").Value

            ' Same pattern as for the birth state, but with a single supRetiraRetorno call. Its
            ' value is kept in uf and printed after " UF: ".
            glbItemSelect = ProcuraUF(GlbSnpPessoa("cdPaisCartEleitor").Value, GlbSnpPessoa("cdUFCartEleitor").Value)
            strSql = supRetiraRetorno()
            uf = strSql
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Only the first seven characters of the voter card municipality name are printed; for
            ' example, "Curitiba" becomes "Curitib".
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "        Data Emissão: " &
                                                                   GlbSnpPessoa("dtEmissaoEleitoral").Value _
                                                                   & " Cidade: " & Mid(
                                                                       LeituraMunicipio(
                                                                           GlbSnpPessoa("cdPaisCartEleitor").Value,
                                                                           GlbSnpPessoa("cdUFCartEleitor").Value,
                                                                           GlbSnpPessoa("cdCidadeEleitoral").Value),
                                                                       1, 7) & " UF: " & uf


            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " Carteira Reservista: " &
                                                                   GlbSnpPessoa("NrCarteiraReservista").Value & " Série: " &
                                                                   GlbSnpPessoa("nrSerieCartReservista").Value & " Categ.: " &
                                                                   GlbSnpPessoa("CategoriaReservista").Value
            ' The reservist card follows the voter card pattern: one ProcuraUF call, one
            ' supRetiraRetorno call kept in nr, and the city cut to seven characters by Mid.
            glbItemSelect = ProcuraUF(GlbSnpPessoa("cdPaisCartReservista").Value,
                                      GlbSnpPessoa("cdUFCartReservista").Value)
            strSql = supRetiraRetorno()
            nr = strSql
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "        Data Emissão: " &
                                                                   GlbSnpPessoa("dtEmissaoCartReservista").Value & " Cidade: " &
                                                                   Mid(
                                                                       LeituraMunicipio(
                                                                           GlbSnpPessoa("cdPaisCartReservista").Value,
                                                                           GlbSnpPessoa("cdUFCartReservista").Value,
                                                                           GlbSnpPessoa("cdCidadeCartReservista").Value),
                                                                       1, 7) & " UF: " & nr

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The driving licence number, validity, category and issue date are printed as stored,
            ' split over two lines.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "Carteira Habilitação: " &
                                                                   GlbSnpPessoa("NrCarteiraHabilitacao").Value _
                                                                   & " Validade: " &
                                                                   GlbSnpPessoa("DtValidadeHabilitacao").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "  Categ. Habilitação: " &
                                                                   GlbSnpPessoa("dsCategoriaHabilitacao").Value _
                                                                   & "  Data Emissão: " &
                                                                   GlbSnpPessoa("dtEmissaoCartHabilitacao").Value

            'Endereço
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Address section heading, framed by lines containing a single space like the other
            ' section headings.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "ENDEREÇO"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ' Same choice as for the branch. A zero cdLogradouro takes the free-text address from
            ' EnderecoPessoa; any other value resolves the street through PosicaoLogradouro using
            ' the person's own codes.
            If GlbSnpPessoa("cdLogradouro").Value = 0 Then
                strSql = String.Format("SELECT * FROM EnderecoPessoa WHERE CdPessoa = {0}", glfCdpessoa)
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                          glbPlataforma, rsTemp4) Then Exit Sub
                ' Without an EnderecoPessoa row, no street, number, city, neighbourhood or
                ' postcode lines are written. The complement, phone and e-mail lines below are
                ' still added.
                If rsTemp4.EOF = False Then
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Endereço: " &
                                                                           rsTemp4("DsEndereco").Value
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' In both address branches the house number comes from the person row, not
                    ' from EnderecoPessoa or PosicaoLogradouro.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Número: " &
                                                                           GlbSnpPessoa("NrEndereco").Value
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Cidade: " &
                                                                           LeituraMunicipio(GlbSnpPessoa("cdPais").Value,
                                                                                            GlbSnpPessoa("cdUF").Value,
                                                                                            GlbSnpPessoa("cdMunicipio").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' The neighbourhood code comes from EnderecoPessoa, but the country, state and
                    ' municipality it is looked up in come from the person row.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Bairro: " &
                                                                           ProcuraBairro(GlbSnpPessoa("cdPais").Value,
                                                                                         GlbSnpPessoa("cdUF").Value,
                                                                                         GlbSnpPessoa("cdMunicipio").Value,
                                                                                         rsTemp4("cdBairro").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                 Cep: " &
                                                                           rsTemp4("cdCep").Value
                End If
                rsTemp4.Close()
            Else
                strSql = String.Format("SELECT *
                    FROM PosicaoLogradouro
                    WHERE cdPais = {0}
                        AND cdUF = {1}
                        AND cdMunicipio = {2}
                        AND CdLogradouro = {3}
                        AND NrSegmento = {4}", GlbSnpPessoa("cdPais").Value,
                                       GlbSnpPessoa("cdUF").Value,
                                       GlbSnpPessoa("cdMunicipio").Value,
                                       GlbSnpPessoa("cdLogradouro").Value,
                                       GlbSnpPessoa("nrSegmento").Value)
                ' rsTemp3 may already have held the branch's street segment. It is reopened here
                ' for the person's segment, and the Finally block closes whatever it holds last.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset,
                                          glbPlataforma, rsTemp3) Then Exit Sub
                If rsTemp3.EOF = False Then
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "             Endereço: " &
                                                                           RTrim(ProcuraTpLogradouro(rsTemp3("CdTipoLogradouro").Value)) &
                                                                           " " &
                                                                           RTrim(ProcuraLogradouro(GlbSnpPessoa("cdPais").Value,
                                                                                                   GlbSnpPessoa("cdUF").Value,
                                                                                                   GlbSnpPessoa("cdMunicipio").Value,
                                                                                                   rsTemp3("cdLogradouro").Value))
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    ' The structured branch also prints the person's house number between the
                    ' street and the city.
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Número: " &
                                                                           GlbSnpPessoa("NrEndereco").Value
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Cidade: " &
                                                                           LeituraMunicipio(GlbSnpPessoa("cdPais").Value,
                                                                                            GlbSnpPessoa("cdUF").Value,
                                                                                            GlbSnpPessoa("cdMunicipio").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Bairro: " &
                                                                           ProcuraBairro(GlbSnpPessoa("cdPais").Value,
                                                                                         GlbSnpPessoa("cdUF").Value,
                                                                                         GlbSnpPessoa("cdMunicipio").Value,
                                                                                         rsTemp3("cdBairro").Value)
                    ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                    glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                  Cep: " &
                                                                           rsTemp3("cdCep").Value
                End If
                rsTemp3.Close()
            End If


            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The complement, phones and e-mails follow the address whichever address branch ran,
            ' and even when no address row was found.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " Complemento Lograd.: " &
                                                                   GlbSnpPessoa("DsComplLogradouro").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "            Telefone: " &
                                                                   GlbSnpPessoa("NrDDD").Value & " " &
                                                                   GlbSnpPessoa("NrFone").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' The mobile line repeats the area code from NrDDD only when nrCelular is not blank
            ' after trimming. For example, NrDDD 11 and nrCelular "90000-0000" print "11
            ' 90000-0000"; a blank number prints only the label.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "             Celular: " &
                                                                   If(Trim(GlbSnpPessoa("nrCelular").Value) <> "",
                                                                      GlbSnpPessoa("NrDDD").Value & " " &
                                                                      GlbSnpPessoa("nrCelular").Value, "")
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "              Recado: " &
                                                                   GlbSnpPessoa("nrTelefoneRecado").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Commercial and personal e-mails are printed as stored, one per line.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "    E-mail Comercial: " & GlbSnpPessoa("Email").Value
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "  E-mail Residencial: " &
                                                                   GlbSnpPessoa("EmailPessoal").Value

            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            'Escolaridade
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Schooling section: it holds a single line, for the education level.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "ESCOLARIDADE"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' procuraInstrucaoPessoa gives the person's instruction occurrence.
            ' ProcuraEventoOcorrencia looks it up for the event glbcdEventoInstrucao and stores
            ' the result in glbItemSelect. The printed level text is taken from the
            ' supRetiraRetorno call that follows.
            glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao,
                                                    procuraInstrucaoPessoa(GlbSnpPessoa("cdPessoa").Value))
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Grau Instrução: " & supRetiraRetorno()
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "

            'Eventos
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            ' Events section: one line per qualifying functional event, each optionally followed
            ' by observation lines.
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "EVENTOS"
            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
            ' The query lists the person's functional events with their event and occurrence
            ' descriptions. It leaves out the instruction event already shown under schooling and
            ' keeps only events flagged inFichaRegistro = "S"; the doubled quotes put a literal
            ' "S" into the SQL. Ordering by event, occurrence and date keeps each event's history
            ' together in date order.
            strSql = String.Format("SELECT EventoFuncional.*, dsEvento, dsOcorrencia
                FROM EventoFuncional, Evento , EventoOcorrencia
                WHERE EventoFuncional.cdEvento = Evento.cdEvento
                    AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia
                    AND Evento.cdEvento = EventoOcorrencia.cdEvento
                    AND EventoFuncional.cdPessoa = {0}
                    AND EventoFuncional.cdEvento <> {1}
                    AND Evento.inFichaRegistro=""S""
                ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;",
                                   GlbSnpPessoa("cdPessoa").Value, glbcdEventoInstrucao)
            If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpsqlDynaset, glbPlataforma,
                                      rsTemp5) Then Exit Sub
            ' An empty result writes no event lines; the section then holds only its heading and a
            ' blank line.
            While Not rsTemp5.EOF
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                ' Each event line is the date as dd/mm/yyyy, then the trimmed event and occurrence
                ' descriptions. When cdNivel is not 0, the level name from ProcuraEventoNivel
                ' follows in parentheses; a zero level adds one space instead.
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = Format6(rsTemp5("dtEventoOcorrencia").Value,
                                                                               "dd/mm/yyyy", 0, 0) & " " &
                                                                       Trim(rsTemp5("dsEvento").Value) & ": " &
                                                                       Trim(rsTemp5("dsOcorrencia").Value) &
                                                                       If(rsTemp5("cdNivel").Value = 0, " ",
                                                                          "(" &
                                                                          Trim(ProcuraEventoNivel(rsTemp5("cdEvento").Value,
                                                                                                  rsTemp5("cdOcorrencia").Value,
                                                                                                  rsTemp5("cdNivel").Value)) &
                                                                          ")")
                ' Observations are printed only when the field is not Null, indented by eleven
                ' spaces under their event line.
                If Not IsNull(rsTemp5("DsObservacao").Value) Then
                    ' Texts shorter than 70 characters go on one line; longer ones are cut into
                    ' 70-character slices starting at positions 1, 71, 141 and so on. A
                    ' 150-character observation gives three lines of 70, 70 and 10 characters. One
                    ' of exactly 70 takes the loop but still gives a single line.
                    If Len6(rsTemp5("DsObservacao").Value) < 70 Then
                        ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                        glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "           " &
                                                                               rsTemp5("DsObservacao").Value
                    Else
                        For campo = 1 To Len6(rsTemp5("DsObservacao").Value) Step 70
                            ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                            glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "           " &
                                                                                   Mid(rsTemp5("DsObservacao").Value, campo,
                                                                                       70)
                        Next
                    End If
                End If
                ' Without this step the loop would keep rereading the same row and never reach
                ' EOF.
                rsTemp5.MoveNext()
            End While

            ' Closed once the events are written; the Finally block then handles it again along
            ' with the other recordsets.
            rsTemp5.Close()

            'estrangeiro
            If IsNullOrZero(GlbSnpPessoa("DtAnoChegada").Value) = False Then
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "ESTRANGEIRO"
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = " "
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                ' The arrival year, the foreign identity with its validity and the visa type are
                ' printed as stored.
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "         Ano Chegada: " &
                                                                       GlbSnpPessoa("DtAnoChegada").Value
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "      Nr. Identidade: " &
                                                                       GlbSnpPessoa("NrIdentidadeEstrangeiro").Value
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "       Data Validade: " &
                                                                       GlbSnpPessoa("DtValidadeIdentEstrang").Value
                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "               Visto: " &
                                                                       GlbSnpPessoa("TpVistoEstrangeiro").Value

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                ' The foreign work card number, series, issue date and validity are split over two
                ' lines.
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "                CTPS: " &
                                                                       GlbSnpPessoa("NrCartProfEstrangeiro").Value & " Série: " &
                                                                       GlbSnpPessoa("NrSerieCartProfEstrang").Value

                ReDim Preserve glfDadosFuncionario(UBound6(glfDadosFuncionario, 1) + 1)
                glfDadosFuncionario(UBound6(glfDadosFuncionario, 1)) = "         Data Exped.: " &
                                                                       GlbSnpPessoa("DtExpedCartProfEstrang").Value & " Validade: " &
                                                                       GlbSnpPessoa("DtValidadeCartProfEstrang").Value

            End If

        Finally
            ' Exit Sub inside the Try still passes through Finally, so every recordset variable
            ' that was assigned is closed here, while GlbSnpPessoa is left open. Recordsets
            ' already closed in the body reach Close a second time here.
            If rsTemp4 IsNot Nothing Then rsTemp4.Close()
            If rsTemp IsNot Nothing Then rsTemp.Close()
            If rsTemp1 IsNot Nothing Then rsTemp1.Close()
            If rsTemp2 IsNot Nothing Then rsTemp2.Close()
            If rsTemp3 IsNot Nothing Then rsTemp3.Close()
            If rsTemp5 IsNot Nothing Then rsTemp5.Close()
        End Try

    End Sub

End Class
