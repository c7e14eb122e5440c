' Builds a read-only text summary of the current person in the lstDadosPessoa list: photo,
' personal data, documents, address, education events, foreign-worker data, and finally the state
' of the quota combo. Most values come straight from the snpPessoa record; the rest come from
' lookup helpers (ProcuraUF, LeituraMunicipio, ProcuraBairro and others) and from short-lived
' recordsets opened through supCreateRecordset. The shared globals glbItemSelect, glbParametro and
' glbParametro1 serve only as scratch space and are overwritten several times.
' glfDsUfTituloEleitor and glfDsUfCartReservista are set as a side effect. Any failed query ends
' the routine early, so the list keeps only the lines added before that point.
Imports SULibrary

Partial Public Class clrRegistroEmpregado
  Inherits SULibrary.SUControlador

#Region "MÉTODOS PRIVADOS"
  ''' <summary>
  ''' Expects snpPessoa to be positioned on the person and glfcdpessoa to hold that same person's
  ''' code. The photo and the EnderecoPessoa query use glfcdpessoa, while the event queries use
  ''' snpPessoa("cdPessoa"), so the two must agree. Each call rebuilds the list from scratch.
  ''' </summary>
  Private Sub MostraDadosPessoa()
    Dim AdoFormacao          As VBLibrary.DAORecordset
    Dim AdoEnderecoAux       As VBLibrary.DAORecordset
    Dim AdoGrauEvento        As VBLibrary.DAORecordset
    Dim AdoOcorrencia        As VBLibrary.DAORecordset

    Dim sSQLT        As String
    Dim lsttemp      As String
    Dim Cfator_Rh    As String

    Cfator_Rh = ""
    lsttemp = ""
    ' Clearing first means a second call for another person never mixes lines from the previous
    ' one. The photo is loaded before any text is written.
    lstDadosPessoa.Clear()
    lsttemp = FotoLer(glfcdpessoa)
    CarregarFoto(lsttemp)
    'DADOS PESSOA
    If Trim(snpPessoa("nmSocial").Value) <> "" Then
      lstDadosPessoa.AddItem("Nome Social: " & snpPessoa("nmSocial").Value)
    End If
    lstDadosPessoa.AddItem("PESSOAL")
    lstDadosPessoa.AddItem(" ")
    lstDadosPessoa.AddItem("                      Código: " & snpPessoa("cdPessoa").Value)
    lstDadosPessoa.AddItem("                         Sexo: " & snpPessoa("tpSexo").Value)
    ' The ProcuraUF result goes into glbItemSelect. The three supRetiraRetorno calls that follow
    ' keep only the value from the third call, and Val of that value is passed to LeituraMunicipio
    ' as the state argument for the birth city.
    glbItemSelect = ProcuraUF(snpPessoa("cdPaisNascimento").Value, snpPessoa("SgEstadoNascimento").Value)
    lsttemp = ""
    lsttemp = supRetiraRetorno()
    lsttemp = supRetiraRetorno()
    lsttemp = supRetiraRetorno()
    lstDadosPessoa.AddItem("   Cidade nascimento: " & LeituraMunicipio(snpPessoa("cdPaisNascimento").Value, Val(lsttemp), snpPessoa("cdCidadeNascimento").Value))
    lstDadosPessoa.AddItem("      Data Nascimento: " & snpPessoa("DtNascimento").Value)
    lstDadosPessoa.AddItem("          Nacionalidade: " & LeituraNacionalidade(snpPessoa("cdNacionalidade").Value))
    lstDadosPessoa.AddItem("                  Nome pai: " & snpPessoa("nmPai").Value)
    lstDadosPessoa.AddItem("                Nome mãe: " & snpPessoa("nmMae").Value)
    ' Only "P" and "N" are translated. Any other value leaves Cfator_Rh as "", so the blood-type
    ' line ends with an empty factor.
    If snpPessoa("FatorRh").Value = "P" Then
      Cfator_Rh = "Positivo"
    ElseIf snpPessoa("FatorRh").Value = "N" Then
      Cfator_Rh = "Negativo"
    End If

    ' glbItemSelect is reused here and the earlier UF lookup result is discarded. Codes 2, 4, 6,
    ' 8, 0 and 9 map to text, and anything else shows a single space. For example, "8" shows
    ' "Parda".
    If snpPessoa("cdRacaCor").Value = "2" Then
      glbItemSelect = "Branca"
    ElseIf snpPessoa("cdRacaCor").Value = "4" Then
      glbItemSelect = "Preta"
    ElseIf snpPessoa("cdRacaCor").Value = "6" Then
      glbItemSelect = "Amarela"
    ElseIf snpPessoa("cdRacaCor").Value = "8" Then
      glbItemSelect = "Parda"
    ElseIf snpPessoa("cdRacaCor").Value = "0" Then
      glbItemSelect = "Indígena"
    ElseIf snpPessoa("cdRacaCor").Value = "9" Then
      glbItemSelect = "Não Informado"
    Else
      glbItemSelect = " "
    End If
    lstDadosPessoa.AddItem("       Tipo Sanguíneo: " & snpPessoa("TipoSanguineo").Value & " Fator RH :" & Cfator_Rh)
    lstDadosPessoa.AddItem("                 Raça/Cor: " & glbItemSelect)
    'DOCUMENTOS
    lstDadosPessoa.AddItem(" ")
    lstDadosPessoa.AddItem("DOCUMENTOS")
    lstDadosPessoa.AddItem(" ")
    ' The eleven-zero mask pads the CPF on the left to eleven digits, so 123456789 is shown as
    ' 00123456789.
    lstDadosPessoa.AddItem("                           CPF: " & VBLibrary.VB6Methods.Format6(snpPessoa("nrCPF").Value, "00000000000", 0, 0))
    lstDadosPessoa.AddItem("               PIS/PASEP: " & snpPessoa("nrPis").Value & " Data PIS: " & snpPessoa("DtCadastroPisPasep").Value)
    lstDadosPessoa.AddItem("            Identidade nr.: " & snpPessoa("NrIdentidade").Value)
    lstDadosPessoa.AddItem("       Orgão identidade: " & snpPessoa("NmOrgaoIdentidade").Value)
    lstDadosPessoa.AddItem("                          Sigla: " & snpPessoa("sgEstadoIdentidade").Value)
    lstDadosPessoa.AddItem("         Data expedição: " & snpPessoa("DtExpedicaoIdentidade").Value)
    lstDadosPessoa.AddItem("                    CTPS nr.: " & snpPessoa("NrCarteiraProf").Value & " Série: " & snpPessoa("nrseriecarteiraprof").Value & " UF: " & snpPessoa("sgEstadoCarteira").Value)
    lstDadosPessoa.AddItem("         Data expedição: " & snpPessoa("DtExpedicaoCartProf").Value)
    lstDadosPessoa.AddItem("      Nr. Título eleitoral: " & snpPessoa("NrTituloEleitoral").Value & " Zona: " & snpPessoa("NrZonaEleitoral").Value & " Seção: " & snpPessoa("NrSecaoEleitoral").Value)
    'titulo de eleição - Foi alterado a variavel do Estado do Titulo de Eleição para a variavel: glfDsUfTituloEleitor
    If Not IsNullOrEmpty(snpPessoa("cdPaisCartEleitor").Value) And Not IsNullOrEmpty(snpPessoa("cdUFCartEleitor").Value) Then
      glbItemSelect = ProcuraUF(snpPessoa("cdPaisCartEleitor").Value, snpPessoa("cdUFCartEleitor").Value)
      lsttemp = supRetiraRetorno()
      glfDsUfTituloEleitor = lsttemp
    Else
      glfDsUfTituloEleitor = ""
    End If
    ' The emission-date line is always added, with the label alone when the date is null or empty,
    ' so the document block keeps the same number of lines.
    If Not IsNullOrEmpty(snpPessoa("dtEmissaoEleitoral").Value) Then
      lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoEleitoral").Value)
    Else
      lstDadosPessoa.AddItem("            Data Emissão:  ")
    End If

    If Not IsNullOrEmpty(snpPessoa("cdPaisCartEleitor").Value) And Not IsNullOrEmpty(snpPessoa("cdUFCartEleitor").Value) And Not IsNullOrEmpty(snpPessoa("cdCidadeEleitoral").Value) Then
      ' Only the first seven characters of the city name are shown; "Salvador" becomes "Salvado".
      ' The city is looked up only when country, UF and city code are all present.
      lstDadosPessoa.AddItem("               Cidade: " & Mid(LeituraMunicipio(snpPessoa("cdPaisCartEleitor").Value, snpPessoa("cdUFCartEleitor").Value, snpPessoa("cdCidadeEleitoral").Value), 1, 7) & " UF: " & glfDsUfTituloEleitor)
    Else
      lstDadosPessoa.AddItem("               Cidade: " & " " & " UF: " & glfDsUfTituloEleitor)
    End If

    lstDadosPessoa.AddItem("   Carteira Habilitação: " & snpPessoa("NrCarteiraHabilitacao").Value & " Validade: " & snpPessoa("DtValidadeHabilitacao").Value)
    lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoCartHabilitacao").Value)
    lstDadosPessoa.AddItem("    Nr. Cart Reservista: " & snpPessoa("NrCarteiraReservista").Value & " Série: " & snpPessoa("nrSerieCartReservista").Value & " Categoria: " & snpPessoa("CategoriaReservista").Value & " Órgão Emissor: " & snpPessoa("dsOrgaoEmissoCartReserv").Value)

    'CARTEIRA RESERVISTA - Foi alterado a variavel do Estado da Carteira de reservista para a variavl: glfDsUfCartReservista
    If Not IsNullOrEmpty(snpPessoa("cdPaisCartReservista").Value) And Not IsNullOrEmpty(snpPessoa("cdUFCartReservista").Value) Then
      glbItemSelect = ProcuraUF(snpPessoa("cdPaisCartReservista").Value, snpPessoa("cdUFCartReservista").Value)
      lsttemp = supRetiraRetorno()
      glfDsUfCartReservista = lsttemp
    Else
      glfDsUfCartReservista = ""
    End If
    If Not IsNullOrEmpty(snpPessoa("dtEmissaoCartReservista").Value) Then
      lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoCartReservista").Value)
    Else
      lstDadosPessoa.AddItem("            Data Emissão: ")
    End If

    ' As with the voter card, the city needs all three codes and is truncated to seven characters.
    If Not IsNullOrEmpty(snpPessoa("cdPaisCartReservista").Value) And Not IsNullOrEmpty(snpPessoa("cdUFCartReservista").Value) And Not IsNullOrEmpty(snpPessoa("cdCidadeCartReservista").Value) Then
      lstDadosPessoa.AddItem("               Cidade: " & Mid(LeituraMunicipio(snpPessoa("cdPaisCartReservista").Value, snpPessoa("cdUFCartReservista").Value, snpPessoa("cdCidadeCartReservista").Value), 1, 7) & " UF: " & glfDsUfCartReservista)
    Else
      lstDadosPessoa.AddItem("               Cidade: " & " " & " UF: " & glfDsUfCartReservista)
    End If
    'ENDEREÇO
    lstDadosPessoa.AddItem(" ")
    lstDadosPessoa.AddItem("ENDEREÇO")
    lstDadosPessoa.AddItem(" ")
    ' A street code of 0 means the address text is taken from EnderecoPessoa by person code.
    ' Otherwise the street is resolved through PosicaoLogradouro using country, UF, municipality,
    ' street and segment. In both branches the city and district use snpPessoa codes plus the
    ' district code from the found row. If no row is found, none of the four address lines
    ' appears.
    If snpPessoa("cdLogradouro").Value = 0 Then
      sSQLT = "SELECT * " & vbCrLf & _
              "                        FROM EnderecoPessoa " & vbCrLf & _
              "                       WHERE CdPessoa = " & glfcdpessoa
      If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma, AdoEnderecoAux) Then Exit Sub
      If Not AdoEnderecoAux.EOF Then
        lstDadosPessoa.AddItem("                  Endereço: " & AdoEnderecoAux("DsEndereco").Value & " Nº " & snpPessoa("NrEndereco").Value)
        lstDadosPessoa.AddItem("                      Cidade: " & LeituraMunicipio(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value))
        lstDadosPessoa.AddItem("                        Bairro: " & ProcuraBairro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, AdoEnderecoAux("cdBairro").Value))
        lstDadosPessoa.AddItem("                           Cep: " & AdoEnderecoAux("cdCep").Value)
      End If
      AdoEnderecoAux.Close()
    Else
      sSQLT = String.Format("SELECT * 
                         FROM PosicaoLogradouro 
                        WHERE cdPais       = {0}
                          And cdUF         = {1}
                          AND cdMunicipio  = {2}
                          And CdLogradouro = {3} 
                          AND NrSegmento   = {4}", snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value, snpPessoa("nrSegmento").Value)
      If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma, AdoEnderecoAux) Then Exit Sub
      If Not AdoEnderecoAux.EOF Then
        ' The street type from PosicaoLogradouro and the street name from ProcuraLogradouro are
        ' right-trimmed before joining, so padded names don't leave gaps before the number.
        lstDadosPessoa.AddItem("                  Endereço: " & RTrim(ProcuraTpLogradouro(AdoEnderecoAux("CdTipoLogradouro").Value)) & " " & RTrim(ProcuraLogradouro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value)) & " Nº " & snpPessoa("NrEndereco").Value)
        lstDadosPessoa.AddItem("                      Cidade: " & LeituraMunicipio(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value))
        lstDadosPessoa.AddItem("                        Bairro: " & ProcuraBairro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, AdoEnderecoAux("cdBairro").Value))
        lstDadosPessoa.AddItem("                           Cep: " & AdoEnderecoAux("cdCep").Value)
      End If
      AdoEnderecoAux.Close()
    End If

    ' Complement, phone and e-mail lines are added whether or not an address row was found.
    lstDadosPessoa.AddItem("          Compl. Lograd.: " & snpPessoa("DsComplLogradouro").Value)
    lstDadosPessoa.AddItem("                    Telefone: " & snpPessoa("NrDDD").Value & " " & snpPessoa("NrFone").Value)
    ' The mobile line reuses the landline DDD and shows a single space when the mobile number is
    ' blank.
    lstDadosPessoa.AddItem("        Telefone Celular: " & If(Trim(snpPessoa("nrCelular").Value) <> "", snpPessoa("NrDDD").Value & " " & snpPessoa("nrCelular").Value, " "))
    lstDadosPessoa.AddItem("       Telefone Recado: " & snpPessoa("nrTelefoneRecado").Value)
    lstDadosPessoa.AddItem("        E-mail Comercial: " & snpPessoa("email").Value)
    lstDadosPessoa.AddItem("           E-mail Pessoal: " & snpPessoa("EmailPessoal").Value)
    'FORMACAO PESSOA
    lstDadosPessoa.AddItem(" ")
    lstDadosPessoa.AddItem("FORMAÇÃO")
    lstDadosPessoa.AddItem(" ")
    'instrução
    glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, procuraInstrucaoPessoa(snpPessoa("cdPessoa").Value))
    If Trim(glbItemSelect & "") <> "" Then
      glbItemSelect = Mid(glbItemSelect, 1, InStr(glbItemSelect, "@") - 1)
    End If

    sSQLT = "SELECT * " & vbCrLf & _
            "                    FROM EventoFuncional " & vbCrLf & _
            "                   WHERE cdPessoa = " & snpPessoa("cdPessoa").Value & " " & vbCrLf & _
            "                     AND cdEvento = " & glbcdEventoInstrucao
    If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma, AdoGrauEvento) Then Exit Sub
    ' Both values default to "0", so when the person has no instruction event the level test below
    ' fails and no level line is printed.
    glbParametro1 = "0"
    glbParametro = "0"
    If Not AdoGrauEvento.EOF Then
      glbParametro = AdoGrauEvento("cdOcorrencia").Value
      glbParametro1 = AdoGrauEvento("cdNivel").Value
    End If
    AdoGrauEvento.Close()
    ' A level greater than zero triggers a lookup of level descriptions for that event, occurrence
    ' and level. For example, occurrence 3 with level 2 queries cdOcorrencia 3 and cdNivel 2, and
    ' each non-null dsNivel is appended after a leading space.
    If (glbParametro1 > 0) Then
      sSQLT = String.Format("SELECT * 
                         FROM EventoOcorrenciaNivel 
                        WHERE cdEvento     = {0}
                          AND cdOcorrencia = {1}
                          AND cdNivel      = {2}", glbcdEventoInstrucao, Val(glbParametro), Val(glbParametro1))
      ' Cleared here because the variable changes role from level code to accumulated description
      ' text.
      glbParametro1 = ""
      If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma, AdoOcorrencia) Then Exit Sub
      While Not AdoOcorrencia.EOF
        If Not IsNull(AdoOcorrencia("dsNivel").Value) Then
          glbParametro1 = glbParametro1 & " " & AdoOcorrencia("dsNivel").Value
        End If
        AdoOcorrencia.MoveNext()
      End While
      AdoOcorrencia.Close()
    Else
      glbParametro1 = ""
    End If

    ' The instruction line always appears. Its level text goes on a separate line indented by 17
    ' spaces, and only when non-blank.
    lstDadosPessoa.AddItem("          Grau Instrução: " & glbItemSelect)
    If Trim(glbParametro1) <> "" Then
      lstDadosPessoa.AddItem(Space(17) & glbParametro1)
    End If

    ' Lists the person's other events whose nature is "P", leaving out the instruction event
    ' already shown. Evento and EventoOcorrencia are read from the database named in glfNomeGPG.
    ' Rows are ordered by event, occurrence and date, so repeated occurrences of one event stay
    ' together.
    sSQLT = String.Format("SELECT EventoFuncional.*, dsEvento, dsOcorrencia  
                     FROM EventoFuncional, {0}.dbo.Evento , {1}.dbo.EventoOcorrencia  
                    WHERE EventoFuncional.cdEvento     = Evento.cdEvento
                      AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia
                      AND Evento.cdEvento              = EventoOcorrencia.cdEvento
                      AND EventoFuncional.cdPessoa     = {2}
                      AND EventoFuncional.cdEvento    <> {3}
                      AND Evento.inNaturezaEvento      = ""P""
                 ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;", glfNomeGPG, glfNomeGPG, snpPessoa("cdPessoa").Value, glbcdEventoInstrucao)
    If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma, AdoFormacao) Then Exit Sub
    If Not AdoFormacao.EOF Then
      AdoFormacao.MoveFirst()
      While Not AdoFormacao.EOF
        ' Reset for each row so a level description from one event is not printed under the next.
        glbParametro = ""
        If AdoFormacao("cdNivel").Value > 0 Then
          sSQLT = String.Format("SELECT * 
                                 FROM {0}.dbo.EventoOcorrenciaNivel
                                WHERE cdEvento     = {1}
                                  AND cdOcorrencia = {2}
                                  AND cdNivel      = {3}", glfNomeGPG, AdoFormacao("cdEvento").Value, AdoFormacao("cdOcorrencia").Value, AdoFormacao("cdNivel").Value)
          ' This call passes no recordset variable, and its result is read from glbSnapShot below.
          ' A failure here stops the routine partway through the loop.
          If Not supCreateRecordset(sSQLT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenTypeForwardOnly, glbPlataforma) Then Exit Sub
          If Not glbSnapShot.EOF Then
            If IsNull(glbSnapShot("dsNivel").Value) Then
              glbParametro = ""
            Else
              glbParametro = glbSnapShot("dsNivel").Value
            End If
          End If
        End If
        ' Each event prints as " event: occurrence", with any level description on the next line
        ' indented by three spaces.
        lstDadosPessoa.AddItem(" " & Trim(AdoFormacao("dsEvento").Value) & ": " & AdoFormacao("dsOcorrencia").Value)
        If glbParametro <> "" Then
          lstDadosPessoa.AddItem("   " & glbParametro)
        End If
        AdoFormacao.MoveNext()
      End While
    End If
    AdoFormacao.Close()

    ' The foreign-worker section appears only when the arrival year is neither null nor zero.
    If Not IsNullOrZero(snpPessoa("DtAnoChegada").Value) Then
      lstDadosPessoa.AddItem(" ")
      lstDadosPessoa.AddItem("ESTRANGEIRO")
      lstDadosPessoa.AddItem(" ")
      lstDadosPessoa.AddItem("            Ano Chegada: " & snpPessoa("DtAnoChegada").Value)
      lstDadosPessoa.AddItem("           Nr. Identidade: " & snpPessoa("NrIdentidadeEstrangeiro").Value)
      lstDadosPessoa.AddItem("           Data Validade: " & snpPessoa("DtValidadeIdentEstrang").Value)
      lstDadosPessoa.AddItem("                          Visto: " & snpPessoa("TpVistoEstrangeiro").Value)
      lstDadosPessoa.AddItem("                         CTPS: " & snpPessoa("NrCartProfEstrangeiro").Value & " Série: " & snpPessoa("NrSerieCartProfEstrang").Value)
      lstDadosPessoa.AddItem("             Data  Exped.: " & snpPessoa("DtExpedCartProfEstrang").Value & " Validade: " & snpPessoa("DtValidadeCartProfEstrang").Value)
    End If

    ' Both branches select item 1 of the quota combo. Only the enabled state differs: CdDeficiente
    ' 2 locks the combo, and any other value leaves it editable.
    If snpPessoa("CdDeficiente").Value = 2 Then
      cboinfoCota.ListIndex = 1
      CType(cboinfoCota, SUControls.ISUControl).Enabled = False
    Else
      cboinfoCota.ListIndex = 1
      CType(cboinfoCota, SUControls.ISUControl).Enabled = True
    End If
  End Sub

#End Region


End Class
