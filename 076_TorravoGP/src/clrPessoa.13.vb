' Loads one person record into the person-maintenance form. MostraDadosPessoa reads the current
' row of snpPessoa and copies each column into its control. Stored codes become display text
' through lookup helpers such as ProcuraPais, ProcuraUF, ProcuraMunicipio and ProcuraLogradouro.
' Several lookups set glbItemSelect and hand back their result in parts, read one at a time with
' supRetiraRetorno, so the order of those reads matters. Resolved country and state codes are kept
' in the class's loc fields because the later city and street lookups take them as arguments, and
' a query that fails to open ends the routine early.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clrPessoa
    Inherits SUControlador

#Region "Rotinas"

    ''' <summary>
    ''' Fills every tab of the person form from the row snpPessoa currently points at, so that
    ''' recordset must be open and positioned on a record before the call. Null handling differs per
    ''' column: some values pass through IsNullOrEmpty, IsNullOrZero or IsNullOrSpace first, while
    ''' others go straight from the field into the control.
    ''' </summary>
    Private Sub MostraDadosPessoa()

        ' Holds "01/01/1900", the value the education section treats as no date.
        Dim locData As String

        ' Keeps the key of the record being shown in loccdPessoa, apart from the controls.
        loccdPessoa = snpPessoa.Fields("cdPessoa").Value

        txtnmPessoa.Text = snpPessoa.Fields("NmPessoa").Value

        ocxMasknmSocial.Text = snpPessoa.Fields("nmSocial").Value
        ' The nmFuncionario column feeds the abbreviated-name box, which is enabled just below.
        txtnmPessoaAbreviado.Text = snpPessoa.Fields("nmFuncionario").Value

        txtdsApelido.Text = snpPessoa.Fields("dsApelido").Value

        '-------------> Informação sobre a Pessoa
        txtnmPessoaAbreviado.Enabled = True
        ' The name and birth date as loaded are copied into LocNmPessoaAnterior and
        ' LocDtNascimentoAnterior, separate from the editable controls. The date copy goes through
        ' CStr.
        LocNmPessoaAnterior = txtnmPessoa.Text
        mskDtNascimento.Text = snpPessoa.Fields("DtNascimento").Value
        LocDtNascimentoAnterior = CStr(snpPessoa.Fields("DtNascimento").Value)

        ' Any tpSexo other than "M", including an empty value, selects the female option.
        If snpPessoa.Fields("tpSexo").Value = "M" Then
            optMasc.Value = True
        Else
            optFem.Value = True
        End If

        ' A null or zero country code clears both the stored code and the caption, so the state
        ' and city lookups below receive "0" as the country.
        If IsNullOrZero(snpPessoa.Fields("cdPaisNascimento").Value) Then
            locCdPaisNascimento = 0
            lblNmPaisNascimento.Caption = ""
        Else
            locCdPaisNascimento = snpPessoa.Fields("cdPaisNascimento").Value
            lblNmPaisNascimento.Caption = ProcuraPais(CStr(locCdPaisNascimento))
        End If

        'Procura  o Estado de Nascimento
        If Not IsNullOrEmpty(snpPessoa.Fields("SgEstadoNascimento").Value) Then
            ' ProcuraUF is searched here by state abbreviation, and its result is read in parts.
            ' The first supRetiraRetorno value is dropped and the second is the state name,
            ' appended as "Country  -  State". The third is the numeric state id kept in
            ' locCdUFNascimento, matching the Text, Description, Tag order used for the identity
            ' state further down.
            glbItemSelect = ProcuraUF(CStr(locCdPaisNascimento), snpPessoa.Fields("SgEstadoNascimento").Value)
            glbSQL = supRetiraRetorno
            glbSQL = supRetiraRetorno    'State
            lblNmPaisNascimento.Caption = lblNmPaisNascimento.Caption & "  -  " & glbSQL
            locCdUFNascimento = Val(supRetiraRetorno)
        Else
            ' Without a state abbreviation the state id becomes 0, which is what the city lookup
            ' below then receives.
            locCdUFNascimento = 0
        End If


        ' The city lookup needs locCdPaisNascimento and locCdUFNascimento, so it must stay after
        ' the country and state steps. When a city is present, the caption is rebuilt from
        ' scratch: the country name from ProcuraPais replaces it, then the state found by numeric
        ' id is appended again.
        If IsNullOrZero(snpPessoa.Fields("cdCidadeNascimento").Value) Then
            TxtCdCidadeNascimento.Text = "0"
            TxtCdCidadeNascimento.Description = ""
        Else
            TxtCdCidadeNascimento.Text = snpPessoa.Fields("cdCidadeNascimento").Value
            TxtCdCidadeNascimento.Description = ProcuraMunicipio(CStr(locCdPaisNascimento), CStr(locCdUFNascimento), CStr(Val(TxtCdCidadeNascimento.Text)))

            'Country
            glbItemSelect = ProcuraPais(snpPessoa.Fields("cdPaisNascimento").Value)
            glbSQL = supRetiraRetorno    'Country
            lblNmPaisNascimento.Caption = glbSQL
            'State
            glbItemSelect = ProcuraUF(CStr(locCdPaisNascimento), CStr(locCdUFNascimento))
            glbSQL = supRetiraRetorno
            glbSQL = supRetiraRetorno    'State
            lblNmPaisNascimento.Caption = lblNmPaisNascimento.Caption & "  -  " & glbSQL

        End If

        mskcdNacionalidade.Text = snpPessoa.Fields("cdNacionalidade").Value
        LeituraNacionalidade

        mskCdEstadoCivil.Text = snpPessoa.Fields("CdEstadoCivil").Value   'esta serve como chave para a procura/Leitura
        LeituraEstadoCivil

        If Not IsNullOrEmpty(snpPessoa.Fields("nmPai").Value) Then
            TxtNmPai.Text = snpPessoa.Fields("nmPai").Value
        Else
            TxtNmPai.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("nmMae").Value) Then
            TxtNmMae.Text = snpPessoa.Fields("nmMae").Value
        Else
            TxtNmMae.Clear()
        End If

        ' The trimmed blood-type text picks the list entry; for example "AB " trims to "AB" and
        ' selects index 3. Any other value, including an empty one, selects index 0. The Rh factor
        ' works the same way, with "P" as 1, "N" as 2 and anything else as 0.
        Select Case Trim(snpPessoa.Fields("TipoSanguineo").Value)
            Case "A"
                cboTipoSanguineo.ListIndex = 1
            Case "B"
                cboTipoSanguineo.ListIndex = 2
            Case "AB"
                cboTipoSanguineo.ListIndex = 3
            Case "O"
                cboTipoSanguineo.ListIndex = 4
            Case Else
                cboTipoSanguineo.ListIndex = 0
        End Select
        If CBool(snpPessoa.Fields("FatorRh").Value = "P") Then
            cboFatorRh.ListIndex = 1
        ElseIf CBool(snpPessoa.Fields("FatorRh").Value = "N") Then
            cboFatorRh.ListIndex = 2
        Else
            cboFatorRh.ListIndex = 0
        End If

        ' Race/colour codes are compared as text and map to list positions that do not follow code
        ' order. "0" gives position 2, "2" gives 1, "4" gives 4, "6" gives 0, "8" gives 3 and "9"
        ' gives 5. Any other value, such as "1", sets ListIndex to -1 and leaves nothing selected.
        Select Case snpPessoa.Fields("cdRacaCor").Value
            Case CStr(0)
                cboRacaCor.ListIndex = 2
            Case CStr(2)
                cboRacaCor.ListIndex = 1
            Case CStr(4)
                cboRacaCor.ListIndex = 4
            Case CStr(6)
                cboRacaCor.ListIndex = 0
            Case CStr(8)
                cboRacaCor.ListIndex = 3
            Case "9"
                cboRacaCor.ListIndex = 5
            Case Else
                cboRacaCor.ListIndex = -1
        End Select

        ' Only "1" and "2" are handled; any other value leaves cboDeficiente as it was. The index
        ' chosen here later decides whether the deficiency type and notes can be edited.
        Select Case snpPessoa.Fields("CdDeficiente").Value
            Case "1"
                cboDeficiente.ListIndex = 0
            Case "2"
                cboDeficiente.ListIndex = 1
        End Select

        ' The stored flag value is assigned directly as the check state.
        chkTemInvalidez.Value = snpPessoa.Fields("inTemInvalidez").Value

        mskcdRegimeCasamento.Text = snpPessoa.Fields("cdRegimeCasamento").Value
        ' The regime description is fetched from RegimeCasamento by matching cdRegimeCasamento to
        ' the code just placed in the box, taking dsRegimeCasamento.
        mskcdRegimeCasamento.Description = BuscaDescricaoGPG("RegimeCasamento", mskcdRegimeCasamento.Text, "cdRegimeCasamento", "dsRegimeCasamento", "")


        ' The CPF is padded to eleven digits, so a stored 1234567 shows as "00001234567".
        mskNrCpf.Text = VB6Methods.Format6(snpPessoa.Fields("nrCPF").Value, "00000000000", 0, 0)
        mskNrPis.Text = snpPessoa.Fields("NrPis").Value
        ' LocNrPisAnterior keeps the PIS number as displayed at load time.
        LocNrPisAnterior = mskNrPis.Text

        If Not IsNullOrEmpty(snpPessoa.Fields("DtCadastroPisPasep").Value) Then
            MskDtCadastroPIS.Text = snpPessoa.Fields("DtCadastroPisPasep").Value
        Else
            MskDtCadastroPIS.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("NrIdentidade").Value) Then
            txtNrIdentidade.Text = snpPessoa.Fields("NrIdentidade").Value
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DtExpedicaoIdentidade").Value) Then
            MskDtExpedicaoIdentidade.Text = snpPessoa.Fields("DtExpedicaoIdentidade").Value
        Else
            MskDtExpedicaoIdentidade.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("NmOrgaoIdentidade").Value) Then
            TxtNmOrgaoIdentidade.Text = snpPessoa.Fields("NmOrgaoIdentidade").Value
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("sgEstadoIdentidade").Value) Then
            txtSgEstadoIdentidade.Text = snpPessoa.Fields("sgEstadoIdentidade").Value
        End If

        ' The identity country falls back to 0 when null or zero. This value also drives the
        ' driving-licence state lookup below.
        If IsNullOrZero(snpPessoa.Fields("cdPaisIdentidade").Value) Then
            locCdPaisIdentidade = 0
        Else
            locCdPaisIdentidade = snpPessoa.Fields("cdPaisIdentidade").Value
        End If

        'Procura  o Estado do Orgao de Expedição da Identidade
        glbItemSelect = ProcuraUF(CStr(locCdPaisIdentidade), txtSgEstadoIdentidade.Text)
        ' The lookup above uses whatever text txtSgEstadoIdentidade now holds. An empty
        ' glbItemSelect means no match, so the box and its description are cleared and Tag is set
        ' to "0". Otherwise the three result parts fill Text, Description and the id in Tag, in
        ' that order.
        If CBool(glbItemSelect = "") Then
            txtSgEstadoIdentidade.Clear()
            txtSgEstadoIdentidade.Description = ""
            txtSgEstadoIdentidade.Tag = CStr(0)
        Else
            txtSgEstadoIdentidade.Text = supRetiraRetorno()
            txtSgEstadoIdentidade.Description = supRetiraRetorno()
            txtSgEstadoIdentidade.Tag = supRetiraRetorno()    'ID
        End If

        '-------------> Informação sobre carteira trabalho
        If Not IsNullOrSpace(snpPessoa.Fields("NrCarteiraProf").Value) Then
            mskNrCarteiraprof.Text = snpPessoa.Fields("NrCarteiraProf").Value
            ' Only a non-blank number updates LocNrCarteiraAnterior, stored as a number through
            ' Val, so "00123" keeps 123. A blank value clears the box and leaves that field as it
            ' was.
            LocNrCarteiraAnterior = Val(mskNrCarteiraprof.Text)
        Else
            mskNrCarteiraprof.Clear()
        End If

        If Not IsNullOrSpace(snpPessoa.Fields("nrseriecarteiraprof").Value) Then
            txtNrSerieCarteiraProf.Text = snpPessoa.Fields("nrseriecarteiraprof").Value
            LocNrSerieCarteiraAnterior = txtNrSerieCarteiraProf.Text
        Else
            txtNrSerieCarteiraProf.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DtExpedicaoCartProf").Value) Then
            MskDtExpedicaoCTPS.Text = snpPessoa.Fields("DtExpedicaoCartProf").Value
        Else
            MskDtExpedicaoCTPS.Clear()
        End If

        ' The work-card state lookup passes the cdPaisCarteira column directly, because
        ' locCdPaisCarteira is set only afterwards. Only the first part of the result is taken, as
        ' the displayed state. When sgEstadoCarteira is blank the box keeps its current text.
        If Trim(snpPessoa.Fields("sgEstadoCarteira").Value) <> "" Then
            glbItemSelect = ProcuraUF(snpPessoa.Fields("cdPaisCarteira").Value, snpPessoa.Fields("sgEstadoCarteira").Value)
            txtSgEstadoCarteira.Text = supRetiraRetorno()
        End If

        If IsNullOrZero(snpPessoa.Fields("cdPaisCarteira").Value) Then
            locCdPaisCarteira = 0
        Else
            locCdPaisCarteira = snpPessoa.Fields("cdPaisCarteira").Value
        End If

        '-------------> Informação sobre título eleitoral
        mskNrTituloEleitoral.Text = snpPessoa.Fields("NrTituloEleitoral").Value

        mskNrZonaEleitoral.Text = snpPessoa.Fields("NrZonaEleitoral").Value
        mskNrSecaoEleitoral.Text = snpPessoa.Fields("NrSecaoEleitoral").Value

        '-------------> Informação sobre carteira reservista
        txtNrCarteiraReservista.Text = snpPessoa.Fields("NrCarteiraReservista").Value
        txtCategoriaReservista.Text = snpPessoa.Fields("CategoriaReservista").Value

        '-------------> Informação sobre carteira Nacional Habilitação
        mskNrCarteiraHabilitacao.Text = snpPessoa.Fields("NrCarteiraHabilitacao").Value
        txtdsCategoriaHabilitacao.Text = snpPessoa.Fields("dsCategoriaHabilitacao").Value

        If Not IsNullOrEmpty(snpPessoa.Fields("DtValidadeHabilitacao").Value) Then
            mskDtValidadeHabilitacao.Text = snpPessoa.Fields("DtValidadeHabilitacao").Value
        Else
            mskDtValidadeHabilitacao.Clear()
        End If


        ' The licence state is looked up under the identity country held in locCdPaisIdentidade. A
        ' blank CdUFCNH, or no match, clears the box and sets Tag to "0".
        If Trim(snpPessoa.Fields("CdUFCNH").Value) <> "" Then
            'Procura  o Estado do Orgao de Expedição do CNH
            glbItemSelect = ProcuraUF(CStr(locCdPaisIdentidade), snpPessoa.Fields("CdUFCNH").Value)
            If CBool(glbItemSelect = "") Then
                txtSgUFCNH.Clear()
                txtSgUFCNH.Description = ""
                txtSgUFCNH.Tag = CStr(0)
            Else
                txtSgUFCNH.Text = supRetiraRetorno()
                txtSgUFCNH.Description = supRetiraRetorno()
                txtSgUFCNH.Tag = supRetiraRetorno()    'ID
            End If
        Else
            txtSgUFCNH.Clear()
            txtSgUFCNH.Tag = CStr(0)
        End If


        If Not IsNullOrEmpty(snpPessoa.Fields("DtPrimeiraCNH").Value) Then
            mskDtPrimeiraHabilitacao.Text = snpPessoa.Fields("DtPrimeiraCNH").Value
        Else
            mskDtPrimeiraHabilitacao.Clear()
        End If

        '-------------> Informação sobre registro em órgão de classe

        If Not IsNullOrEmpty(snpPessoa.Fields("NrRegistroOC").Value) Then
            txtNrRegistroOc.Text = snpPessoa.Fields("NrRegistroOC").Value
        Else
            txtNrRegistroOc.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DsOrgaoEmissorOC").Value) Then
            txtDsOrgaoEmissorOC.Text = snpPessoa.Fields("DsOrgaoEmissorOC").Value
        Else
            txtDsOrgaoEmissorOC.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DtExpedicaoOC").Value) Then
            mskDtExpedicaoOC.Text = snpPessoa.Fields("DtExpedicaoOC").Value
        Else
            mskDtExpedicaoOC.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DtValidadeOC").Value) Then
            mskDtValidadeOC.Text = snpPessoa.Fields("DtValidadeOC").Value
        Else
            mskDtValidadeOC.Clear()
        End If


        'Le o codigo do Pais
        If IsNullOrZero(snpPessoa.Fields("cdPais").Value) Then
            ' Address country, state and city follow the birthplace pattern: the caption gets the
            ' country, then "  -  " and the state from the second lookup part. A present city
            ' rebuilds the caption starting from the country again.
            loccdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            loccdPaisLogradouro = snpPessoa.Fields("cdPais").Value
            lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))
        End If

        'Leitura da UF do Logradouro
        If IsNullOrZero(snpPessoa.Fields("cdUF").Value) Then
            ' The address state is stored as a numeric code, so ProcuraUF receives the id rather
            ' than an abbreviation. A null or zero code skips the lookup, and the caption keeps
            ' only the country.
            loccdUFLogradouro = 0
        Else
            loccdUFLogradouro = snpPessoa.Fields("cdUF").Value

            'State
            glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
            glbSQL = supRetiraRetorno
            glbSQL = supRetiraRetorno    'State
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

        End If

        ' The city lookup uses loccdPaisLogradouro and loccdUFLogradouro set just above, and "0"
        ' in the box marks no city.
        If IsNullOrZero(snpPessoa.Fields("cdMunicipio").Value) Then
            txtCdCidadeLogradouro.Text = "0"
            txtCdCidadeLogradouro.Description = ""
        Else
            txtCdCidadeLogradouro.Text = snpPessoa.Fields("cdMunicipio").Value
            txtCdCidadeLogradouro.Description = ProcuraMunicipio(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdCidadeLogradouro.Text)))

            'Country
            glbItemSelect = ProcuraPais(snpPessoa.Fields("cdPais").Value)
            glbSQL = supRetiraRetorno    'Country
            lblNmPais.Caption = glbSQL
            'State
            glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
            glbSQL = supRetiraRetorno
            glbSQL = supRetiraRetorno    'State
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

        End If


        mskCdLogradouro.Text = snpPessoa.Fields("cdLogradouro").Value
        ' The street code, and further down the assembled street text, are also copied into
        ' LocCdLogradouroSefip and LocDsEnderecoSefip.
        LocCdLogradouroSefip = snpPessoa.Fields("cdLogradouro").Value
        txtDsComplLogradouro.Text = snpPessoa.Fields("DsComplLogradouro").Value

        If Not IsNullOrEmpty(snpPessoa.Fields("NrEndereco").Value) Then
            txtNrEndereco.Text = snpPessoa.Fields("NrEndereco").Value
        Else
            txtNrEndereco.Clear()
        End If

        txtNrDDD.Text = snpPessoa.Fields("NrDDD").Value
        txtNrTelefone.Text = snpPessoa.Fields("NrFone").Value

        txtnrCelular.Text = snpPessoa.Fields("nrCelular").Value
        txtnrTelRecado.Text = snpPessoa.Fields("nrTelefoneRecado").Value
        ' A null e-mail becomes an empty string before going into the box.
        txtEmail.Text = If(IsNull(snpPessoa.Fields("email").Value), "", snpPessoa.Fields("email").Value)

        ' locNrSegmento takes the segment number directly from the record.
        locNrSegmento = snpPessoa.Fields("nrSegmento").Value

        ' A nonzero street code resolves the street name under the address country, state and
        ' city. Val gives 0 for both "0" and "", which skips this block.
        If Val(mskCdLogradouro.Text) <> 0# Then
            locNmLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdCidadeLogradouro.Text)), mskCdLogradouro.Text)
            LeituraPosicaoLogradouro()
            ' The street line is built only when MskCdBairro has a description after
            ' LeituraPosicaoLogradouro runs. It joins the right-trimmed street type and name with
            ' one space, so "Rua  " and "Central " give "Rua Central". Without a description, the
            ' street text and type are cleared and the type code is set to "0".
            If MskCdBairro.Description <> "" Then
                txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(CStr(snpPosicaoLograd.Fields("CdTipoLogradouro").Value))) & " " & RTrim(locNmLogradouro)
                mskCdTipoLogradouro.Text = snpPosicaoLograd.Fields("CdTipoLogradouro").Value
                mskCdTipoLogradouro.Description = BuscaTipoLogradouro(CStr(snpPosicaoLograd.Fields("CdTipoLogradouro").Value))
            Else
                txtDsEndereco.Clear()
                mskCdTipoLogradouro.Text = "0"
                mskCdTipoLogradouro.Description = ""
            End If
            LocDsEnderecoSefip = txtDsEndereco.Text

            ' Once the street comes from its code, the street text, type, bairro and CEP boxes are
            ' locked. locLogradouroAnt records the code that produced them.
            txtDsEndereco.Enabled = False
            mskCdTipoLogradouro.Enabled = False
            MskCdBairro.Enabled = False
            mskcdCep.Enabled = False
            locLogradouroAnt = mskCdLogradouro.Text

        End If

        '*************
        'Leitura Grau de Instrucao
        '***************


        glbItemSelect = procuraInstrucaoPessoa(snpPessoa.Fields("cdPessoa").Value)

        ' The first part of procuraInstrucaoPessoa's result is the education code, also kept in
        ' LoccdGrauInstrucao.
        MskCdInstrucao.Text = supRetiraRetorno
        LoccdGrauInstrucao = MskCdInstrucao.Text

        ' "01/01/1900" is the no-date marker. LocdtInstrucao starts at it and is shown only if the
        ' event query below replaces it.
        locData = "01/01/1900"
        LocdtInstrucao = locData

        If VB6Methods.IsDate6(LocdtInstrucao) And LocdtInstrucao <> "01/01/1900" Then

            glbSQL = "Select dtAdmissao from Funcionario"
            glbSQL = glbSQL & " where cdPessoa =" & snpPessoa.Fields("cdPessoa").Value
            glbSQL = glbSQL & "   and dtAdmissao =#" & VB6Methods.Format6(LocdtInstrucao, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.eof Then
                LocdtInstrucao = locData
                mskdtInstrucao.Clear()
            End If

            glbSnapShot.Close()

        End If

        ' The education description comes from ProcuraEventoOcorrencia, with glbcdEventoInstrucao
        ' as the event and the code as the occurrence. Val turns a blank code into "0".
        glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(Val(MskCdInstrucao.Text)))
        MskCdInstrucao.Description = supRetiraRetorno


        '---------------
        'PROCURA A DATA DE INSTRUCAO DO FUNCIONARIO
        '---------------
        glbSQL = "SELECT * FROM EventoFuncional "
        ' Looks up the functional-event row for this person, the education event and the current
        ' code. That row supplies the level, note and date, and the numbers are concatenated
        ' straight into the SQL text.
        glbSQL = glbSQL & " where cdPessoa = " & snpPessoa.Fields("cdPessoa").Value
        glbSQL = glbSQL & " AND cdEvento = " & CStr(glbcdEventoInstrucao)
        glbSQL = glbSQL & " AND cdOcorrencia = " & CStr(Val(MskCdInstrucao.Text))

        ' If this query cannot be opened the routine ends here, and nothing from MostraEventos
        ' onward is loaded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' These defaults stand when no row matches: level "0", an empty note, and the date left at
        ' the marker.
        glbParametro = "0"
        locObserInstrucao = ""

        If Not glbSnapShot.eof Then
            glbParametro = CStr(glbSnapShot.Fields("cdNivel").Value)
            locObserInstrucao = CStr(glbSnapShot.Fields("dsObservacao").Value)
            LocdtInstrucao = glbSnapShot.Fields("dtEventoOcorrencia").Value
        End If


        ' glbSnapShot is reused by the next query, so it is closed here.
        glbSnapShot.Close()

        ' A date is shown only for a positive code with a real date. A zero code clears the box,
        ' while a positive code with the marker date leaves the box as it was.
        If Val(MskCdInstrucao.Text) > 0# Then
            If LocdtInstrucao <> "01/01/1900" Then
                mskdtInstrucao.Text = LocdtInstrucao
            End If

        Else
            mskdtInstrucao.Clear()
        End If
        ' The level caption is looked up from the event, the code and the level in glbParametro,
        ' which locNivelInstrucao then keeps.
        lbldsNivelInstrucao.Caption = ProcuraEventoNivel(CStr(glbcdEventoInstrucao), CStr(Val(MskCdInstrucao.Text)), glbParametro)
        locNivelInstrucao = glbParametro

        MostraEventos()

        ' The arrival date is reformatted as day/month/year.
        mskDtAnoChegada.Text = VB6Methods.Format6(snpPessoa.Fields("DtAnoChegada").Value, "DD/MM/YYYY", 0, 0)
        ' The residence type value is used directly as the list position.
        cbotmpResid.ListIndex = snpPessoa.Fields("tpResidenciaEstrangeiro").Value

        ' A visa type of 0 means none, so the box and its caption are cleared; otherwise
        ' verificaTpVisto is called with the code.
        If snpPessoa.Fields("TpVistoEstrangeiro").Value = 0 Then
            mskTpVisto.Clear()
            txtDsTipoDoVisto.Caption = ""
        Else
            mskTpVisto.Text = snpPessoa.Fields("TpVistoEstrangeiro").Value
            verificaTpVisto(CStr(snpPessoa.Fields("TpVistoEstrangeiro").Value))
        End If

        TxtNrCIde.Text = snpPessoa.Fields("NrIdentidadeEstrangeiro").Value
        If Not IsNullOrEmpty(snpPessoa.Fields("DtValidadeIdentEstrang").Value) Then
            MskDtValidadeCIEstrang.Text = snpPessoa.Fields("DtValidadeIdentEstrang").Value
        Else
            MskDtValidadeCIEstrang.Clear()
        End If

        TxtNrCTPS.Text = snpPessoa.Fields("NrCartProfEstrangeiro").Value
        TxtSerieCTPS.Text = snpPessoa.Fields("NrSerieCartProfEstrang").Value

        If Not IsNullOrEmpty(snpPessoa.Fields("DtExpedCartProfEstrang").Value) Then
            MskDtExpedicaoCTPSEstran.Text = snpPessoa.Fields("DtExpedCartProfEstrang").Value
        Else
            MskDtExpedicaoCTPSEstran.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DtValidadeCartProfEstrang").Value) Then
            MskDtValidadeCTPSEstrang.Text = snpPessoa.Fields("DtValidadeCartProfEstrang").Value
        Else
            MskDtValidadeCTPSEstrang.Clear()
        End If

        txtNmOrgaoEmissorRNE.Text = snpPessoa.Fields("NmOrgaoEmissorRNE").Value

        If Not IsNullOrEmpty(snpPessoa.Fields("DtExpedicaoRNE").Value) Then
            mskDtExpedicaoRNE.Text = snpPessoa.Fields("DtExpedicaoRNE").Value
        Else
            mskDtExpedicaoRNE.Clear()
        End If

        ' cdTipoDeficiencia is used directly as the list position, with 0 when empty.
        If Not IsNullOrEmpty(snpPessoa.Fields("cdTipoDeficiencia").Value) Then
            cboTipoDeficiencia.ListIndex = snpPessoa.Fields("cdTipoDeficiencia").Value
        Else
            cboTipoDeficiencia.ListIndex = 0
        End If

        ' ListIndex 1 comes from CdDeficiente "2". In that case the type and notes are locked and
        ' the type is reset to 0, overriding the value just read; any other index enables both.
        If cboDeficiente.ListIndex = 1 Then
            cboTipoDeficiencia.Enabled = False
            txtDsObservacaoDeficiencia.Enabled = False
            cboTipoDeficiencia.ListIndex = 0
        Else
            cboTipoDeficiencia.Enabled = True
            txtDsObservacaoDeficiencia.Enabled = True
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("DsObservacaoDeficiencia").Value) Then
            txtDsObservacaoDeficiencia.Text = snpPessoa.Fields("DsObservacaoDeficiencia").Value
        End If


        If Not IsNullOrEmpty(snpPessoa.Fields("NrCI").Value) Then
            mskNrCI.Text = snpPessoa.Fields("NrCI").Value
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("nmCartorio").Value) Then
            txtnmCartorio.Text = snpPessoa.Fields("nmCartorio").Value
        End If

        ' The mask is set before the text so the number fits it. A value of 0 drops the mask,
        ' fewer than 12 characters uses eleven digit placeholders, and longer values use the
        ' 32-digit grouped pattern. For example, 12345 has length 5 and gets "###########".
        If Not IsNullOrEmpty(snpPessoa.Fields("nrRegistro").Value) Then
            If snpPessoa.Fields("nrRegistro").Value = 0 Then
                msknrRegistro.Mask = ""
            Else
                If VB6Methods.Len6(CStr(snpPessoa.Fields("nrRegistro").Value)) < 12 Then
                    msknrRegistro.Mask = "###########"
                Else
                    msknrRegistro.Mask = "00000000000 0000 0 0000 000 0000000 00"
                End If
            End If
            msknrRegistro.Text = snpPessoa.Fields("nrRegistro").Value
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("nrLivro").Value) Then
            txtnrLivro.Text = snpPessoa.Fields("nrLivro").Value
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("nrFolha").Value) Then
            txtnrFolha.Text = snpPessoa.Fields("nrFolha").Value
        End If

        ' dtRegistro is shown only when IsDate6 accepts it, and the death date below follows the
        ' same rule; otherwise each box is cleared.
        If VB6Methods.IsDate6(snpPessoa.Fields("dtRegistro").Value) Then
            mskdtRegistro.Text = snpPessoa.Fields("dtRegistro").Value
        Else
            mskdtRegistro.Clear()
        End If

        If VB6Methods.IsDate6(snpPessoa.Fields("dtObito").Value) Then
            mskDtObito.Text = snpPessoa.Fields("dtObito").Value
        Else
            mskDtObito.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("NrRegistroObito").Value) Then
            txtNrRegistroObito.Text = snpPessoa.Fields("NrRegistroObito").Value
        End If

        txtnmPessoa.Enabled = True


        If Not IsNullOrEmpty(snpPessoa.Fields("EmailPessoal").Value) Then
            txtEmailPessoal.Text = snpPessoa.Fields("EmailPessoal").Value
        Else
            txtEmailPessoal.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("dsLogonIntranet").Value) Then
            txtLogonIntranet.Text = snpPessoa.Fields("dsLogonIntranet").Value
        Else
            txtLogonIntranet.Clear()
        End If

        'ESocial
        If Not IsNullOrEmpty(snpPessoa.Fields("dtEmissaoEleitoral").Value) Then
            MskDtEmissaoTitEleitoral.Text = snpPessoa.Fields("dtEmissaoEleitoral").Value
        Else
            MskDtEmissaoTitEleitoral.Clear()
        End If

        'ESocial
        If snpPessoa.Fields("cdCidadeEleitoral").Value <> 0 Then
            ' The city name gets "/" plus the first part of ProcuraUF's result appended, but only
            ' when the city lookup returned a name. A zero city code clears the box.
            txtCdCidadeTituloEleitoral.Text = snpPessoa.Fields("cdCidadeEleitoral").Value
            txtCdCidadeTituloEleitoral.Description = ProcuraMunicipio(CStr(snpPessoa.Fields("cdPaisCartEleitor").Value), CStr(snpPessoa.Fields("cdUFCartEleitor").Value), CStr(Val(txtCdCidadeTituloEleitoral.Text)))

            If txtCdCidadeTituloEleitoral.Description <> "" Then
                glbItemSelect = ProcuraUF(CStr(snpPessoa.Fields("cdPaisCartEleitor").Value), CStr(snpPessoa.Fields("cdUFCartEleitor").Value))
                glbSQL = supRetiraRetorno    'Coidgo da UF
                txtCdCidadeTituloEleitoral.Description = txtCdCidadeTituloEleitoral.Description & "/" & glbSQL
            End If

        Else
            txtCdCidadeTituloEleitoral.Clear()
        End If

        ' The electoral state code is kept only when the country code is nonzero. A zero country
        ' sets both kept codes to 0, whatever state is stored.
        If Not snpPessoa.Fields("cdPaisCartEleitor").Value = 0 Then
            loccdPaisCartEleitoral = snpPessoa.Fields("cdPaisCartEleitor").Value
        Else
            loccdPaisCartEleitoral = 0
        End If

        If Not snpPessoa.Fields("cdPaisCartEleitor").Value = 0 Then
            loccdUFCartEleitoral = snpPessoa.Fields("cdUFCartEleitor").Value
        Else
            loccdUFCartEleitoral = 0
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("nrSerieCartReservista").Value) Then
            txtSerieCarteiraReservista.Text = snpPessoa.Fields("nrSerieCartReservista").Value
        Else
            txtSerieCarteiraReservista.Clear()
        End If

        If Not snpPessoa.Fields("cdCidadeCartReservista").Value = 0 Then
            ' The reservist city follows the electoral pattern using the reservist country and
            ' state columns. Below, unlike the electoral case, country and state are each checked
            ' against zero on their own.
            txtCdCidadeCartReservista.Text = snpPessoa.Fields("cdCidadeCartReservista").Value
            txtCdCidadeCartReservista.Description = ProcuraMunicipio(CStr(snpPessoa.Fields("cdPaisCartReservista").Value), CStr(snpPessoa.Fields("cdUFCartReservista").Value), CStr(Val(txtCdCidadeCartReservista.Text)))

            If txtCdCidadeCartReservista.Description <> "" Then
                glbItemSelect = ProcuraUF(CStr(snpPessoa.Fields("cdPaisCartReservista").Value), CStr(snpPessoa.Fields("cdUFCartReservista").Value))
                glbSQL = supRetiraRetorno    'Coidgo da UF
                txtCdCidadeCartReservista.Description = txtCdCidadeCartReservista.Description & "/" & glbSQL
            End If

        Else
            txtCdCidadeCartReservista.Clear()
        End If


        If Not snpPessoa.Fields("cdPaisCartReservista").Value = 0 Then
            loccdPaisCartReservista = snpPessoa.Fields("cdPaisCartReservista").Value
        Else
            loccdPaisCartReservista = 0
        End If

        If Not snpPessoa.Fields("cdUFCartReservista").Value = 0 Then
            loccdUFCartReservista = snpPessoa.Fields("cdUFCartReservista").Value
        Else
            loccdUFCartReservista = 0
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("dtEmissaoCartReservista").Value) Then
            MskDtEmisCartReservista.Text = snpPessoa.Fields("dtEmissaoCartReservista").Value
        Else
            MskDtEmisCartReservista.Clear()
        End If

        If Not IsNullOrEmpty(snpPessoa.Fields("dtEmissaoCartHabilitacao").Value) Then
            mskDtEmissaoHabilitacao.Text = snpPessoa.Fields("dtEmissaoCartHabilitacao").Value
        Else
            mskDtEmissaoHabilitacao.Clear()
        End If

        ocxOrgaoEmissoCartReserv.Text = snpPessoa.Fields("dsOrgaoEmissoCartReserv").Value

        ' InCertidao -1 selects the birth-certificate option and 0 the marriage one. Any other
        ' value leaves both options unchanged.
        If snpPessoa.Fields("InCertidao").Value = -1 Then
            optNascimento.Value = True
        End If

        If snpPessoa.Fields("InCertidao").Value = 0 Then
            optCasamento.Value = True
        End If

        'Esocial
        If snpPessoa.Fields("inApresentouDeclaracaBens").Value = 0 Then
            ' A zero flag selects position 0 and any other value, such as -1, selects position 1.
            ' The health-report flag below follows the same rule.
            CboDeclaracaoBens.ListIndex = 0
        Else
            CboDeclaracaoBens.ListIndex = 1
        End If

        If snpPessoa.Fields("inApresentouLaudoSaude").Value = 0 Then
            CboLaudoInspecao.ListIndex = 0
        Else
            CboLaudoInspecao.ListIndex = 1
        End If

    End Sub

#End Region


End Class
