' Prints a person's registration history as fixed-label text lines, and provides lookup helpers
' that turn stored codes into descriptions. The report routine reads fields from the shared
' SnpRelatorio recordset and fills glfLinha before each supImprimeLinha call. It also uses
' glbItemSelect as scratch space, and the helpers it calls reach it through return values and
' supRetiraRetorno. Each lookup helper opens a recordset with supCreateRecordset, reads at most
' one row, closes it and returns a default when nothing is found. The two Leave handlers run field
' validation and route any exception to the shared error handler.
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SUControls.ucFrame
Imports Torravo.GP.modGPLIB

Partial Public Class clrHistoricoRegistro
	Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Prints the personal, document, address, schooling and, when present, foreigner sections in
    ''' that fixed order, all from the current SnpRelatorio row. SnpRelatorio must already be
    ''' positioned on the person being printed. glfcdpessoa must hold the same person's code,
    ''' because the address query uses it.
    ''' </summary>
    Private Sub MostraDadosPessoa()

        glfLinha = "                Sexo: " & SnpRelatorio("tpSexo").Value
        supImprimeLinha(glfLinha)
        glbItemSelect = ProcuraUF(SnpRelatorio("cdPaisNascimento").Value, SnpRelatorio("SgEstadoNascimento").Value)
        ' Of the three values read through supRetiraRetorno, only the third is kept, since the
        ' first two are overwritten. Val turns it into the numeric state argument for the birth
        ' city lookup.
        Dim lstRetorno As String = supRetiraRetorno()
        lstRetorno = supRetiraRetorno()
        lstRetorno = supRetiraRetorno()
        glfLinha = "   Cidade nascimento: " & LeituraMunicipio(SnpRelatorio("cdPaisNascimento").Value, Val(lstRetorno), SnpRelatorio("cdCidadeNascimento").Value)
        supImprimeLinha(glfLinha)

        glfLinha = "        Estado Civil: " & LeituraEstadoCivil(SnpRelatorio("CdEstadoCivil").Value)
        supImprimeLinha(glfLinha)

        glfLinha = "     Data de Nascimento: " & SnpRelatorio("DtNascimento").Value
        supImprimeLinha(glfLinha)

        glfLinha = "       Nacionalidade: " & LeituraNacionalidade(SnpRelatorio("cdNacionalidade").Value)
        supImprimeLinha(glfLinha)

        glfLinha = "            Nome Pai: " & SnpRelatorio("nmPai").Value
        supImprimeLinha(glfLinha)

        glfLinha = "            Nome Mãe: " & SnpRelatorio("nmMae").Value
        supImprimeLinha(glfLinha)

        ' When FatorRh is neither P nor N, glbItemSelect is left unchanged, so the line shows
        ' whatever it last held.
        If SnpRelatorio("FatorRh").Value = "P" Then
            glbItemSelect = "Positivo"
        ElseIf SnpRelatorio("FatorRh").Value = "N" Then
            glbItemSelect = "Negativo"
        End If

        glfLinha = "      Tipo Sanguíneo: " & SnpRelatorio("TipoSanguineo").Value & " Fator RH :" & glbItemSelect
        supImprimeLinha(glfLinha)

        ' The stored code is mapped to a label, for example 8 gives Parda. Any code outside the
        ' six listed prints a single space.
        If SnpRelatorio("cdRacaCor").Value = "2" Then
            glbItemSelect = "Branca"
        ElseIf SnpRelatorio("cdRacaCor").Value = "4" Then
            glbItemSelect = "Preta"
        ElseIf SnpRelatorio("cdRacaCor").Value = "6" Then
            glbItemSelect = "Amarela"
        ElseIf SnpRelatorio("cdRacaCor").Value = "8" Then
            glbItemSelect = "Parda"
        ElseIf SnpRelatorio("cdRacaCor").Value = "0" Then
            glbItemSelect = "Indígena"
        ElseIf SnpRelatorio("cdRacaCor").Value = "9" Then
            glbItemSelect = "Não Informado"
        Else
            glbItemSelect = " "
        End If

        glfLinha = "            Raça/Cor: " & glbItemSelect
        supImprimeLinha(glfLinha)

        supImprimeLinha(glfLinha)
        glfLinha = "DOCUMENTOS"
        supImprimeLinha(glfLinha)

        ' The mask left-pads the CPF to 11 digits, so 1234567890 prints as 01234567890.
        glfLinha = "                 CPF: " & Format6(SnpRelatorio("nrCPF").Value, "00000000000")
        supImprimeLinha(glfLinha)

        glfLinha = "           PIS/PASEP: " & SnpRelatorio("nrPis").Value & " Data PIS: " & SnpRelatorio("DtCadastroPisPasep").Value
        supImprimeLinha(glfLinha)

        glfLinha = "      Identidade nr.: " & SnpRelatorio("NrIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "    Orgão identidade: " & SnpRelatorio("NmOrgaoIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "               Sigla: " & SnpRelatorio("sgEstadoIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "      Data expedição: " & SnpRelatorio("DtExpedicaoIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "            CTPS nr.: " & SnpRelatorio("NrCarteiraProf").Value & " Série: " & SnpRelatorio("nrseriecarteiraprof").Value & " UF: " & SnpRelatorio("sgEstadoCarteira").Value
        supImprimeLinha(glfLinha)

        glfLinha = "      Data expedição: " & SnpRelatorio("DtExpedicaoCartProf").Value
        supImprimeLinha(glfLinha)

        glfLinha = "Nr. Título eleitoral: " & SnpRelatorio("NrTituloEleitoral").Value & " Zona: " & SnpRelatorio("NrZonaEleitoral").Value & " Seção: " & SnpRelatorio("NrSecaoEleitoral").Value
        supImprimeLinha(glfLinha)

        glfLinha = " Carteira Reservista: " & SnpRelatorio("NrCarteiraReservista").Value & " Categ.: " & SnpRelatorio("CategoriaReservista").Value
        supImprimeLinha(glfLinha)

        glfLinha = "Carteira Habilitação: " & SnpRelatorio("NrCarteiraHabilitacao").Value & " Validade: " & SnpRelatorio("DtValidadeHabilitacao").Value
        supImprimeLinha(glfLinha)
        supImprimeLinha(glfLinha)

        glfLinha = "ENDEREÇO"
        supImprimeLinha(glfLinha)

        Dim rsEndereco As VBLibrary.DAORecordset
        Dim rsLogradouro As VBLibrary.DAORecordset

        Dim lstSQL As String
        ' A logradouro code of 0 means the address is read from EnderecoPessoa by person code. Any
        ' other value means it is read from PosicaoLogradouro by country, state, city, street and
        ' segment.
        If SnpRelatorio("cdLogradouro").Value = 0 Then
            lstSQL = "SELECT * " & vbCrLf & _
                        "                        FROM EnderecoPessoa " & vbCrLf & _
                        "                       WHERE CdPessoa = " & glfcdpessoa
            ' If the recordset cannot be created, the routine exits here. The complement, phone,
            ' schooling and foreigner sections are then not printed.
            If Not supCreateRecordset(lstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, rsEndereco) Then Exit Sub
            ' With no matching row the four address lines are skipped, but the complement and
            ' phone lines below still print.
            If Not rsEndereco.EOF Then
                glfLinha = "            Endereço: " & Trim(rsEndereco("DsEndereco").Value)
                ' The house number is appended only when it is positive, for example 45 gives ",
                ' 45". Trim removes any padding Str6 adds around the number.
                glfLinha = glfLinha & If(SnpRelatorio("NrEndereco").Value > 0, ", " & Trim(Str6(SnpRelatorio("NrEndereco").Value)), "")
                supImprimeLinha(glfLinha)

                ' City and neighbourhood use the location codes from SnpRelatorio, while the
                ' neighbourhood code and CEP come from the address row.
                glfLinha = "              Cidade: " & LeituraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)
                supImprimeLinha(glfLinha)

                glfLinha = "              Bairro: " & ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, rsEndereco("cdBairro").Value)
                supImprimeLinha(glfLinha)

                glfLinha = "                 Cep: " & rsEndereco("cdCep").Value
                supImprimeLinha(glfLinha)
            End If
        Else
            ' String.Format places each key value into the WHERE clause as-is. The values must
            ' therefore already be in a form the SQL accepts, such as numbers.
            lstSQL = String.Format("SELECT * " & vbCrLf & _
                         "                         FROM PosicaoLogradouro" & vbCrLf & _
                        "                        WHERE cdPais       = {0} " & vbCrLf & _
                          "                          And cdUF         = {1} " & vbCrLf & _
                          "                          AND cdMunicipio  = {2}" & vbCrLf & _
                          "                          AND CdLogradouro = {3} " & vbCrLf & _
                          "                          AND NrSegmento   = {4}", SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, SnpRelatorio("cdLogradouro").Value, SnpRelatorio("nrSegmento").Value)
            If Not supCreateRecordset(lstSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma, rsLogradouro) Then Exit Sub
            If Not rsLogradouro.EOF Then
                ' The street line joins the street-type description and the street name, with
                ' trailing spaces removed from each, and adds the house number under the same rule
                ' as the free-text address.
                glfLinha = "             Endereço: " & RTrim(ProcuraTpLogradouro(rsLogradouro("CdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, rsLogradouro("cdLogradouro").Value))
                glfLinha = glfLinha & If(SnpRelatorio("NrEndereco").Value > 0, ", " & Trim(Str6(SnpRelatorio("NrEndereco").Value)), "")
                supImprimeLinha(glfLinha)

                glfLinha = "               Cidade: " & LeituraMunicipio(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value)
                supImprimeLinha(glfLinha)

                glfLinha = "               Bairro: " & ProcuraBairro(SnpRelatorio("cdPais").Value, SnpRelatorio("cdUF").Value, SnpRelatorio("cdMunicipio").Value, rsLogradouro("cdBairro").Value)
                supImprimeLinha(glfLinha)

                glfLinha = "                  Cep: " & rsLogradouro("cdCep").Value
                supImprimeLinha(glfLinha)
            End If
        End If

        glfLinha = " Complemento Lograd.: " & SnpRelatorio("DsComplLogradouro").Value
        supImprimeLinha(glfLinha)

        glfLinha = "            Telefone: " & SnpRelatorio("NrDDD").Value & " " & SnpRelatorio("NrFone").Value
        supImprimeLinha(glfLinha)

        glfLinha = "              e-mail: " & SnpRelatorio("email").Value
        supImprimeLinha(glfLinha)
        supImprimeLinha(glfLinha)

        glfLinha = "ESCOLARIDADE"
        supImprimeLinha(glfLinha)

        ' The printed grade is read through supRetiraRetorno after this lookup, not from
        ' glbItemSelect.
        glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, procuraInstrucaoPessoa(SnpRelatorio("PessoacdPessoa").Value))

        glfLinha = "      Grau Instrução: " & supRetiraRetorno()
        supImprimeLinha(glfLinha)

        ' The foreigner section appears only when the arrival year converts to a positive number.
        ' Val returns 0 for an empty or non-numeric value, so the section is then skipped.
        If Val(SnpRelatorio("DtAnoChegada").Value) > 0 Then
            glfLinha = "ESTRANGEIRO"
            supImprimeLinha(glfLinha)

            glfLinha = "         Ano Chegada: " & SnpRelatorio("DtAnoChegada").Value
            supImprimeLinha(glfLinha)

            glfLinha = "      Nr. Identidade: " & SnpRelatorio("NrIdentidadeEstrangeiro").Value
            supImprimeLinha(glfLinha)

            glfLinha = "       Data Validade: " & SnpRelatorio("DtValidadeIdentEstrang").Value
            supImprimeLinha(glfLinha)

            glfLinha = "               Visto: " & SnpRelatorio("TpVistoEstrangeiro").Value
            supImprimeLinha(glfLinha)

            glfLinha = "                CTPS: " & SnpRelatorio("NrCartProfEstrangeiro").Value & " Série: " & SnpRelatorio("NrSerieCartProfEstrang").Value
            supImprimeLinha(glfLinha)

            glfLinha = "         Data Exped.: " & SnpRelatorio("DtExpedCartProfEstrang").Value & " Validade: " & SnpRelatorio("DtValidadeCartProfEstrang").Value
            supImprimeLinha(glfLinha)
        End If

    End Sub
    ''' <summary>
    ''' Runs field validation when focus leaves the specific option. Any exception goes to
    ''' supTrataErro with the current Err object.
    ''' </summary>
    Public Sub optEspecificoexp_Leave()
        Try
               supValidaCampo(optEspecificoexp)

        Catch Excecao As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Same validation and error routing as the specific option, applied to the general option.
    ''' </summary>
    Public Sub optGeralexp_Leave()
        Try
               supValidaCampo(optGeralexp)

        Catch Excecao As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the job title for a code from the company database. It returns an empty string when
    ''' there is no row or the query cannot be opened.
    ''' </summary>
    Private Function ProcuraCargo(pCargo) As String
        ProcuraCargo = ""

        Dim snp As VBLibrary.DAORecordset

        ' If the call returns a Boolean, Not True gives False, which compares equal to 0, so the
        ' block runs when the recordset was created. The code is concatenated into the SQL
        ' unquoted.
        If (Not supCreateRecordset("SELECT DsCargo " & vbCrLf & _
                                "                        FROM Cargo " & vbCrLf & _
                               "                       WHERE CdCargo = " & pCargo, _
                               0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               SULibrary.TipoRecordset.snpDynaset, _
                               glbPlataforma, _
                               snp)) = 0 Then


            If Not snp.EOF Then ProcuraCargo = snp("dsCargo").Value
            ' The recordset is closed only inside this branch, after the single read.
            snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Looks up the dependency degree description. Unlike the other helpers, it queries glbDataBase
    ''' rather than the company database. It returns an empty string when nothing is found.
    ''' </summary>
    Private Function ProcuraGrauDependencia(PgrauDependencia) As String
        ProcuraGrauDependencia = ""

        Dim snp As VBLibrary.DAORecordset

        ' Uses the same success test as ProcuraCargo. SELECT * is used, but only DsGrauDependencia
        ' is read.
        If (Not supCreateRecordset("SELECT * " & vbCrLf & _
                                "                        FROM GrauDependencia " & vbCrLf & _
                               "                       WHERE CdGrauDependencia = " & PgrauDependencia, _
                               0, _
                               glbDataBase, _
                               glbDataBaseODBC, _
                               SULibrary.TipoRecordset.snpDynaset, _
                               glbPlataforma, _
                               snp)) = 0 Then


            If Not snp.EOF Then ProcuraGrauDependencia = snp("DsGrauDependencia").Value
            snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the union description for a code from the company database, or an empty string when
    ''' there is no matching row.
    ''' </summary>
    Private Function ProcuraSindicato(PSindicato) As String
        ProcuraSindicato = ""

        Dim snp As VBLibrary.DAORecordset

        If (Not supCreateRecordset("SELECT DsSindicato " & vbCrLf & _
                                "                        FROM Sindicato " & vbCrLf & _
                               "                       WHERE CdSindicato = " & PSindicato, _
                               0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               SULibrary.TipoRecordset.snpDynaset, _
                               glbPlataforma, _
                               snp)) = 0 Then


            If Not snp.EOF Then ProcuraSindicato = snp("DsSindicato").Value
            snp.Close()

        End If
    End Function
    ''' <summary>
    ''' Builds a one-line work-schedule summary. The default is a single space, not an empty string,
    ''' so callers get a non-empty value even when nothing is found.
    ''' </summary>
    Private Function VerificaEscala(PEscala) As String
        VerificaEscala = " "
        Dim snp2 As VBLibrary.DAORecordset

        If (Not supCreateRecordset("SELECT * " & vbCrLf & _
                                "                        FROM Escala " & vbCrLf & _
                               "                       WHERE cdEscala = " & PEscala, _
                               0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               SULibrary.TipoRecordset.snpDynaset, _
                               glbPlataforma, _
                               snp2)) = 0 Then


            ' The code is padded to three digits and the description is cut to its first 10
            ' characters. The mode of hours comes from EscalaMensalSemanal on dsConteudo and
            ' nrDias. For example, code 7 with description Administrativo gives "007 - Administra
            ' Horas Mens/Sem: " followed by that result.
            If Not snp2.EOF Then VerificaEscala = Format6(snp2("cdEscala").Value, "000") & " - " & Mid(snp2("DsEscala").Value, 1, 10) & " Horas Mens/Sem: " & EscalaMensalSemanal(snp2("dsConteudo").Value, snp2("nrDias").Value)
            snp2.Close()
        End If
    End Function

    ''' <summary>
    ''' Reads the monthly value of one pay item from FichaFinanceira for a registration, contract,
    ''' competence date and item code. Only rows with tpCalculo 9 are considered. It returns 0 when
    ''' no row matches, and a found value is converted to Short.
    ''' </summary>
    Private Function VerificaFicha(PMatricula, PContrato, PData, PVerba) As Short
        VerificaFicha = 0

        Dim snp2 As VBLibrary.DAORecordset

        ' The competence date is formatted month first and wrapped in # marks, so the query
        ' matches on that exact date literal.
        If (Not supCreateRecordset(String.Format("SELECT vlMensal " & vbCrLf & _
                                       "                         FROM FichaFinanceira " & vbCrLf & _
                                      "                        WHERE cdMatricula   = {0}" & vbCrLf & _
                                        "                          AND sqContrato    = {1}" & vbCrLf & _
                                        "                          AND dtCompetencia =#{2}#" & vbCrLf & _
                                        "                          AND cdVerba       = {3}" & vbCrLf & _
                                        "                          AND tpCalculo     =9", _
                                        PMatricula, _
                                        PContrato, _
                                        Format6(PData, "mm/dd/yyyy"), _
                                        PVerba), _
                               0, _
                               glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               SULibrary.TipoRecordset.snpDynaset, _
                               glbPlataforma, _
                               snp2)) = 0 Then


            ' Only the first matching row is read. If several rows share the key, the remaining
            ' ones are ignored.
            If Not snp2.EOF Then VerificaFicha = snp2("vlMensal").Value
            snp2.Close()
        End If
    End Function

End Class
