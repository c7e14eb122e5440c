' Prints a person's personal data, documents, address, schooling and foreigner details to the
' report output, and resolves job, job level and reason descriptions for history rows.
' MostraDadosPessoa reads the current row of snpRelatorio, builds each output line in the shared
' glfLinha and hands it to supImprimeLinha, also using the shared glbItemSelect and glbSQL as
' scratch values, so those globals are overwritten on every call. The address block opens its own
' recordset, on EnderecoPessoa or on PosicaoLogradouro, depending on whether the row has a street
' code. The three ManualInformado lookups read HistoricoCargoInfMan and return the text stored
' there or, for rows with status M, fall back to the master lookups ProcuraCargo, BuscaNivelCargo
' or ProcuraMotivo. Two Leave handlers validate the option buttons and pass errors to
' supTrataErro.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador

    ''' <summary>
    ''' Option buttons bound with WithEvents; each one is validated by its own Leave handler further
    ''' down.
    ''' </summary>
    Public WithEvents optEspecificoexp As ISUOptionButton
    Public WithEvents optGeralexp As ISUOptionButton

    ''' <summary>
    ''' Prints the blocks in a fixed order, one supImprimeLinha call per line, reading every value
    ''' from the current row of snpRelatorio, which must already be positioned on the person being
    ''' reported. If an address query cannot be opened the Sub exits early and nothing after the
    ''' address block is printed.
    ''' </summary>
    Private Sub MostraDadosPessoa()

        Dim vasql As DAORecordset
        '--------------------------------------------------------------------


        glfLinha = "                Sexo: " & snpRelatorio("tpSexo").Value
        supImprimeLinha(glfLinha)

        '--------------------------------------------------------------------
        'Local de Nascimento
        '--------------------------------------------------------------------
        'Cidade de Nascimento
        glbItemSelect = ProcuraUF(snpRelatorio("cdPaisNascimento").Value, snpRelatorio("SgEstadoNascimento").Value)

        ' ProcuraUF must run first. supRetiraRetorno takes no argument here, and it is called
        ' three times with each result overwriting glbSQL, so only the third result reaches
        ' LeituraMunicipio as the state code. Val turns a non-numeric result into 0.
        glbSQL = supRetiraRetorno()
        glbSQL = supRetiraRetorno()
        glbSQL = supRetiraRetorno()

        glfLinha = "   Cidade nascimento: " & LeituraMunicipio(snpRelatorio("cdPaisNascimento").Value, Val(glbSQL), snpRelatorio("cdCidadeNascimento").Value)
        supImprimeLinha(glfLinha)

        'Estado Civil
        glfLinha = "        Estado Civil: " & LeituraEstadoCivil(snpRelatorio("CdEstadoCivil").Value)
        supImprimeLinha(glfLinha)

        'Data de Nascimento
        glfLinha = "     Data Nascimento: " & snpRelatorio("DtNascimento").Value
        supImprimeLinha(glfLinha)

        'Nacionalidade
        glfLinha = "       Nacionalidade: " & LeituraNacionalidade(snpRelatorio("cdNacionalidade").Value)
        supImprimeLinha(glfLinha)

        'Nome do Pai
        glfLinha = "            Nome Pai: " & snpRelatorio("nmPai").Value
        supImprimeLinha(glfLinha)

        'Nome da mae
        glfLinha = "            Nome Mãe: " & snpRelatorio("nmMae").Value
        supImprimeLinha(glfLinha)

        'Tipo sanguineo
        If snpRelatorio("FatorRh").Value = "P" Then
            glbItemSelect = "Positivo"
        ElseIf snpRelatorio("FatorRh").Value = "N" Then
            glbItemSelect = "Negativo"
        Else
            glbItemSelect = " "
        End If

        glfLinha = "      Tipo Sanguíneo: " & snpRelatorio("TipoSanguineo").Value & " Fator RH :" & glbItemSelect
        supImprimeLinha(glfLinha)

        'Raça cor
        If snpRelatorio("cdRacaCor").Value = "2" Then
            glbItemSelect = "Branca"
        ElseIf snpRelatorio("cdRacaCor").Value = "4" Then
            glbItemSelect = "Preta"
        ElseIf snpRelatorio("cdRacaCor").Value = "6" Then
            glbItemSelect = "Amarela"
        ElseIf snpRelatorio("cdRacaCor").Value = "8" Then
            glbItemSelect = "Parda"
        ElseIf snpRelatorio("cdRacaCor").Value = "0" Then
            glbItemSelect = "Indígena"
        ElseIf snpRelatorio("cdRacaCor").Value = "9" Then
            glbItemSelect = "Não Informado"
        Else
            glbItemSelect = " "
        End If

        glfLinha = "            Raça/Cor: " & glbItemSelect
        supImprimeLinha(glfLinha)
        supImprimeLinha(glfLinha)

        glfLinha = "DOCUMENTOS"
        supImprimeLinha(glfLinha)

        'CPF
        glfLinha = "                 CPF: " & Format6(snpRelatorio("nrCPF").Value, "00000000000", 0, 0)
        supImprimeLinha(glfLinha)
        'PIS
        glfLinha = "           PIS/PASEP: " & snpRelatorio("nrPis").Value & " Data PIS: " & snpRelatorio("DtCadastroPisPasep").Value
        supImprimeLinha(glfLinha)

        'Identidade
        glfLinha = "      Identidade nr.: " & snpRelatorio("NrIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "    Orgão identidade: " & snpRelatorio("NmOrgaoIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "               Sigla: " & snpRelatorio("sgEstadoIdentidade").Value
        supImprimeLinha(glfLinha)

        glfLinha = "      Data expedição: " & snpRelatorio("DtExpedicaoIdentidade").Value
        supImprimeLinha(glfLinha)

        '--------------------------------------------------------------------

        'CTPS
        glfLinha = "            CTPS nr.: " & snpRelatorio("NrCarteiraProf").Value & " Série: " & snpRelatorio("nrseriecarteiraprof").Value & " UF: " & snpRelatorio("sgEstadoCarteira").Value
        supImprimeLinha(glfLinha)

        glfLinha = "      Data expedição: " & snpRelatorio("DtExpedicaoCartProf").Value
        supImprimeLinha(glfLinha)

        '--------------------------------------------------------------------

        'Titulo eleitoral
        glfLinha = "Nr. Título eleitoral: " & snpRelatorio("NrTituloEleitoral").Value & " Zona: " & snpRelatorio("NrZonaEleitoral").Value _
                  & " Seção: " & snpRelatorio("NrSecaoEleitoral").Value
        supImprimeLinha(glfLinha)

        '--------------------------------------------------------------------

        'Reservista
        glfLinha = " Carteira Reservista: " & snpRelatorio("NrCarteiraReservista").Value & " Categ.: " & snpRelatorio("CategoriaReservista").Value
        supImprimeLinha(glfLinha)

        'CNH
        glfLinha = "Carteira Habilitação: " & snpRelatorio("NrCarteiraHabilitacao").Value & " Validade: " & snpRelatorio("DtValidadeHabilitacao").Value
        supImprimeLinha(glfLinha)

        'Endereco
        supImprimeLinha(glfLinha)

        glfLinha = "ENDEREÇO"
        supImprimeLinha(glfLinha)

        ' A street code of 0 sends the lookup to EnderecoPessoa, keyed by glfCdpessoa and printed
        ' from its free-text DsEndereco. Any other code selects the PosicaoLogradouro row matching
        ' country, state, municipality, street and segment.
        If snpRelatorio("cdLogradouro").Value = 0 Then
            If Not supCreateRecordset(String.Format("SELECT * FROM EnderecoPessoa where CdPessoa = {0}", glfCdpessoa), 0, glbDataBaseEmpresa, _
                                                                                       glbDatabaseEmpresaODBC, _
                                                                                         snpAbreConsulta, glbPlataforma, vasql) Then
                ' Leaving here on a failed query also skips the complement, phone, schooling and
                ' foreigner lines below.
                Exit Sub
            End If
            With vasql
                Try
                    ' An empty result prints no address lines, but the report continues with the
                    ' complement.
                    If Not .EOF Then
                        glfLinha = "            Endereço: " & vasql("DsEndereco").Value
                        supImprimeLinha(glfLinha)

                        ' City and district still use the person's own country, state and
                        ' municipality codes from snpRelatorio. Only the address text, district
                        ' code and CEP come from EnderecoPessoa.
                        glfLinha = "              Cidade: " & LeituraMunicipio(snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value)
                        supImprimeLinha(glfLinha)

                        glfLinha = "              Bairro: " & ProcuraBairro(snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value, vasql("cdBairro").Value)
                        supImprimeLinha(glfLinha)

                        glfLinha = "                 Cep: " & vasql("cdCep").Value
                        supImprimeLinha(glfLinha)
                    End If
                Finally
                    ' Finally closes the recordset even when a lookup or print call throws.
                    .Close()
                End Try
            End With
        Else
            ' The five key values are placed into the SQL text as they stand, without quotes. They
            ' must therefore be numeric for the comparisons to parse.
            If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                        "                FROM PosicaoLogradouro" & vbCrLf & _
                        "                WHERE cdPais = {0}" & vbCrLf & _
                        "                " & vbTab & "AND cdUF = {1}" & vbCrLf & _
                        "                " & vbTab & "AND cdMunicipio = {2}" & vbCrLf & _
                        "                " & vbTab & "AND CdLogradouro = {3}" & vbCrLf & _
                        "                " & vbTab & "AND NrSegmento = {4}", _
                        snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value, _
                        snpRelatorio("cdLogradouro").Value, snpRelatorio("nrSegmento").Value), 0, glbDataBaseEmpresa, _
                                                                                           glbDatabaseEmpresaODBC, _
                                                                                             snpAbreConsulta, glbPlataforma, vasql) Then
                Exit Sub
            End If
            With vasql
                Try
                    If Not .EOF Then
                        ' The street line joins the trimmed street-type description, a space and
                        ' the trimmed street name, both taken from master lookups.
                        glfLinha = "             Endereço: " & RTrim(ProcuraTpLogradouro(vasql("CdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value, vasql("cdLogradouro").Value))
                        supImprimeLinha(glfLinha)

                        glfLinha = "               Cidade: " & LeituraMunicipio(snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value)
                        supImprimeLinha(glfLinha)

                        glfLinha = "               Bairro: " & ProcuraBairro(snpRelatorio("cdPais").Value, snpRelatorio("cdUF").Value, snpRelatorio("cdMunicipio").Value, vasql("cdBairro").Value)
                        supImprimeLinha(glfLinha)

                        glfLinha = "                  Cep: " & vasql("cdCep").Value
                        supImprimeLinha(glfLinha)
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

        ' Complement, phone and e-mail are read from snpRelatorio whichever address source was
        ' used above.
        glfLinha = " Complemento Lograd.: " & snpRelatorio("DsComplLogradouro").Value
        supImprimeLinha(glfLinha)

        glfLinha = "            Telefone: " & snpRelatorio("NrDDD").Value & " " & snpRelatorio("NrFone").Value
        supImprimeLinha(glfLinha)

        glfLinha = "              e-mail: " & snpRelatorio("email").Value
        supImprimeLinha(glfLinha)

        supImprimeLinha(glfLinha)

        glfLinha = "ESCOLARIDADE"
        supImprimeLinha(glfLinha)

        ' The person's instruction level is passed as text together with the instruction event
        ' code. The printed text is taken from supRetiraRetorno on the next line, not from
        ' glbItemSelect, so it depends on this call having run first.
        glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(procuraInstrucaoPessoa(snpRelatorio("PessoacdPessoa").Value)))
        glfLinha = "      Grau Instrução: " & supRetiraRetorno()
        supImprimeLinha(glfLinha)

        ' The foreigner block is printed only when IsDate6 accepts the arrival date. Otherwise it
        ' is skipped entirely.
        If IsDate6(snpRelatorio("DtAnoChegada").Value) Then

            glfLinha = "ESTRANGEIRO"
            supImprimeLinha(glfLinha)

            glfLinha = "         Ano Chegada: " & snpRelatorio("DtAnoChegada").Value
            supImprimeLinha(glfLinha)

            glfLinha = "      Nr. Identidade: " & snpRelatorio("NrIdentidadeEstrangeiro").Value
            supImprimeLinha(glfLinha)

            glfLinha = "       Data Validade: " & snpRelatorio("DtValidadeIdentEstrang").Value
            supImprimeLinha(glfLinha)

            glfLinha = "               Visto: " & snpRelatorio("TpVistoEstrangeiro").Value
            supImprimeLinha(glfLinha)

            glfLinha = "                CTPS: " & snpRelatorio("NrCartProfEstrangeiro").Value & " Série: " & snpRelatorio("NrSerieCartProfEstrang").Value
            supImprimeLinha(glfLinha)

            glfLinha = "         Data Exped.: " & snpRelatorio("DtExpedCartProfEstrang").Value & " Validade: " & snpRelatorio("DtValidadeCartProfEstrang").Value
            supImprimeLinha(glfLinha)
        End If
    End Sub

    ''' <summary>
    ''' Runs the shared field validation when focus leaves the specific option. Any exception is
    ''' passed to supTrataErro with the Err object and no extra context.
    ''' </summary>
    Public Sub optEspecificoexp_Leave()
        Try
            supValidaCampo(optEspecificoexp)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation and error handling for the general option.
    ''' </summary>
    Public Sub optGeralexp_Leave()
        Try
            supValidaCampo(optGeralexp)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the job description for a job code. It returns an empty string when the query cannot
    ''' be opened or finds no row. Exit Function inside the Try still runs Finally, so the recordset
    ''' is closed on every path that opened it.
    ''' </summary>
    Private Function ProcuraCargo(pCargo) As String
        'SELECIONA O CARGO NA TABELA DE CARGO
        Dim vasql As DAORecordset
        '----------------------------------------------------

        If Not supCreateRecordset(String.Format("SELECT DsCargo FROM Cargo WHERE CdCargo = {0}", pCargo), 0, glbDataBaseEmpresa, _
                                                                   glbDatabaseEmpresaODBC, _
                                                                    snpAbreConsulta, glbPlataforma, vasql) Then
            ProcuraCargo = ""
            Exit Function
        End If
        With vasql
            Try
                If Not .EOF Then
                    ProcuraCargo = vasql("dsCargo").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        ' Reached only when the query returned no row.
        ProcuraCargo = ""
    End Function

    ''' <summary>
    ''' Looks up the manually entered job record by registration, contract sequence, job code and
    ''' history date. The date is formatted month first with a four-digit year and wrapped in
    ''' quotes, so the SQL compares it as a month/day/year literal.
    ''' </summary>
    Private Function ProcuraCargoManualInformado(PMat, pseq, pCargo, PDataHistorico) As String
        'SELECIONA O CARGO NA TABELA DE CARGO
        Dim vasql As DAORecordset
        '----------------------------------------------------

        If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                    "            FROM HistoricoCargoInfMan" & vbCrLf & _
                                    "            WHERE cdMatricula = {0}" & vbCrLf & _
                                    "            " & vbTab & "AND sqContrato = {1}" & vbCrLf & _
                                    "            " & vbTab & "AND cdCargo = {2}" & vbCrLf & _
                                    "            " & vbTab & "AND DtHistorico = '{3}'", _
                                    PMat, pseq, pCargo, Format6(PDataHistorico, "MM/DD/YYYY", 0, 0)), 0, glbDataBaseEmpresa, _
                                                                                   glbDatabaseEmpresaODBC, _
                                                                                    snpAbreConsulta, glbPlataforma, vasql) Then
            ProcuraCargoManualInformado = ""
            Exit Function
        End If
        With vasql
            Try
                If Not .EOF Then
                    ' A status of M sends the lookup to the job master table instead of the
                    ' description stored in the history row. The inner query opens its own
                    ' recordset while this one is still open, and Finally closes this one
                    ' afterwards.
                    If vasql("inStatus").Value = "M" Then
                        ProcuraCargoManualInformado = ProcuraCargo(Val(pCargo))
                        Exit Function
                    End If
                    ProcuraCargoManualInformado = vasql("dsCargo").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        ' No matching history row yields an empty string rather than a master-table description.
        ProcuraCargoManualInformado = ""
    End Function

    ''' <summary>
    ''' Same pattern as ProcuraCargoManualInformado, with the job level added to the filter. For
    ''' status M, the fallback asks BuscaNivelCargo for the dsNivelCargo column of that job and
    ''' level. Both codes pass through Val, so a non-numeric value becomes 0.
    ''' </summary>
    Private Function ProcuraNivelCargoManualInformado(PMat, pseq, pCargo, PnrNivelCargo, PDataHistorico) As String
        'SELECIONA O CARGO NA TABELA DE CARGO
        Dim vasql As DAORecordset
        '----------------------------------------------------

        If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                   "            FROM HistoricoCargoInfMan" & vbCrLf & _
                                   "            WHERE cdMatricula = {0}" & vbCrLf & _
                                   "            " & vbTab & "AND sqContrato = {1}" & vbCrLf & _
                                   "            " & vbTab & "AND cdCargo = {2}" & vbCrLf & _
                                   "            " & vbTab & "AND NrNivelCargo = {3}" & vbCrLf & _
                                   "            " & vbTab & "AND DtHistorico = '{4}'", _
                                   PMat, pseq, pCargo, PnrNivelCargo, Format6(PDataHistorico, "MM/DD/YYYY", 0, 0)), 0, glbDataBaseEmpresa, _
                                                                                  glbDatabaseEmpresaODBC, _
                                                                                    snpAbreConsulta, glbPlataforma, vasql) Then
            ProcuraNivelCargoManualInformado = ""
            Exit Function
        End If
        With vasql
            Try
                If Not .EOF Then
                    If vasql("inStatus").Value = "M" Then
                        ProcuraNivelCargoManualInformado = BuscaNivelCargo(Val(pCargo), Val(PnrNivelCargo), "dsNivelCargo")
                        Exit Function
                    End If
                    ProcuraNivelCargoManualInformado = vasql("dsNivelCargo").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        ProcuraNivelCargoManualInformado = ""
    End Function

    ''' <summary>
    ''' Same pattern, keyed by reason code instead of job code. Status M falls back to ProcuraMotivo
    ''' with False as its second argument; otherwise dsMotivo from the history row is returned.
    ''' </summary>
    Private Function ProcuraMotivoManualInformado(PMat, pseq, PMotivo, PDataHistorico) As String
        'SELECIONA O MOTIVO NA TABELA DE MOTIVO
        Dim vasql As DAORecordset
        '----------------------------------------------------

        If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                   "            FROM HistoricoCargoInfMan" & vbCrLf & _
                                   "            WHERE cdMatricula = {0}" & vbCrLf & _
                                   "            " & vbTab & "AND sqContrato = {1}" & vbCrLf & _
                                   "            " & vbTab & "AND cdMotivo = {2}" & vbCrLf & _
                                   "            " & vbTab & "AND DtHistorico = '{3}'", _
                                   PMat, pseq, PMotivo, Format6(PDataHistorico, "MM/DD/YYYY", 0, 0)), 0, glbDataBaseEmpresa, _
                                                                                  glbDatabaseEmpresaODBC, _
                                                                                    snpAbreConsulta, glbPlataforma, vasql) Then
            ProcuraMotivoManualInformado = ""
            Exit Function
        End If
        With vasql
            Try
                If Not .EOF Then
                    If vasql("inStatus").Value = "M" Then
                        ProcuraMotivoManualInformado = ProcuraMotivo(Val(PMotivo), False)
                        Exit Function
                    End If
                    ProcuraMotivoManualInformado = vasql("dsMotivo").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With
        ProcuraMotivoManualInformado = ""
    End Function
End Class
