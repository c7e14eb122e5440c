' Fills the external-entity form from the database for the entity code typed in mskCdEntidade and
' the month that starts at glbDtRef. MostraDados first checks whether the entity has payments in
' that month and, if so, locks the person checkbox and the name help button. It can reload the
' entity row into SnpEntidade, joined with its street-type name. It then copies each column into
' the form controls, using lookup helpers to fill in descriptions. Several fields are read
' differently depending on the cboTpInscricao index, which is set from tpInscricao before those
' fields are read. It ends by passing the ID and inscription type to the TCE parameters, then runs
' the eSocial read and enable routines.
Imports GP.Comum
Imports GP.Comum.glbEstruturas
Imports GP.eSocial.Acessos
Imports GP.eSocial.Acessos.Leitura
Imports GP.eSocial.Acessos.LX
Imports GP.eSocial.Acessos.LX.TabelaEntidadeExterna
Imports SULibrary
Imports SUControls
Imports VBLibrary
Partial Public Class clrEntidadeExterna
    Inherits SUControlador
    ''' <summary>
    ''' When parCriaSnapshot is not True, no query is run and SnpEntidade must already be open on
    ''' the entity row, because the code reads it directly.
    ''' </summary>
    Private Sub MostraDados(parCriaSnapshot As Object)
        '--------------------------------------------------------------------------------
        '
        ' ModuleName             : clrEntidadeExterna
        ' Objetivo               : Mostrar os dados de um determinado funcion치rio
        ' Par        Nome Tipo   Descri칞칚o
        ' Par             Inteiro Indica se a snapshot deve ser criada novamente
        '
        ' Altera칞칫es Vers칚o 1.0 07/02/2003
        ' Motivo          Data     Respons치vel
    
        '--------------------------------------------------------------------------------
        Const ccteOrdem = "NMPESSOA"
        'Vers찾o 1.3.005
        msknrContrato.Text = ""
        ' These contract fields are only cleared here and never refilled, so values left over from
        ' a previously shown entity disappear.
        mskDtIniContrato.Text = ""
        mskDtFimContrato.Text = ""
        mskdsServicos.Text = ""

        ' The hourglass is set before the Try block. The Finally block restores the default
        ' pointer on every exit path, including Exit Sub and exceptions.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Both controls are re-enabled on every call, so the lock applied below lasts only while
        ' an entity with payments is shown.
        chkinPessoa.Enabled = True
        txtnmEntidade.HelpButton = True
        Try

            Dim loctexto = "SELECT * FROM EntidadeExternaPagamento"
            loctexto = loctexto & " WHERE cdEntidade =" & Val(mskCdEntidade.Text)
            ' The date range runs from glbDtRef to one month later minus one day; if glbDtRef is
            ' the 1st of a 30-day month, the upper bound is the 30th. The month-first format
            ' inside # delimiters is the Jet/Access date-literal syntax.
            loctexto = loctexto & " AND dtPagamento between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"


            ' Without a recordset argument, supCreateRecordset fills glbSnapShot. If it fails, the
            ' sub exits with the contract fields already cleared.
            If Not supCreateRecordset(loctexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ktpDynaset, glbPlataforma) Then
                Exit Sub
            End If

            ' Any payment row in the month is enough to stop the user from changing the person
            ' link or the name.
            If Not glbSnapShot.EOF Then
                chkinPessoa.Enabled = False
                txtnmEntidade.HelpButton = False
            End If

            ' glbSnapShot is closed here so it can be reused by the employee-count query further
            ' down.
            glbSnapShot.Close()

            If parCriaSnapshot = True Then

                loctexto = " SELECT * "
                loctexto = loctexto & " FROM   entidadeexterna AS A"
                loctexto = loctexto & " LEFT JOIN tipologradouro AS B"
                loctexto = loctexto & " ON B.cdtipologradouro = A.cdtipologradouro"
                ' The LEFT JOIN keeps entities that have no street type; it also supplies
                ' nmtipologradouro, which is read near the end.
                loctexto = loctexto & " WHERE  A.cdentidade = " & Val(mskCdEntidade.Text)

                If Not supCreateRecordset(loctexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ktpDynaset, glbPlataforma, SnpEntidade) Then
                    Exit Sub
                End If
            End If

            ' If no row is found, the sub returns and the remaining controls keep whatever values
            ' they had before.
            If SnpEntidade.EOF Then
                Exit Sub
            End If

            ' Inicializa o verificador quando inclusao.
            LocInclui = 0

            ' Pega o ID
            If IsNull(SnpEntidade("ID").Value) Then
                glfID_EntidadeExterna = 0
            Else
                glfID_EntidadeExterna = SnpEntidade("ID").Value
            End If

            ' Pega o nome 
            If IsNull(SnpEntidade("NmEntidade").Value) Then
                ' A null name is shown as a single space, not an empty string.
                txtnmEntidade.Text = " "
            Else
                txtnmEntidade.Text = SnpEntidade("NmEntidade").Value
            End If

            ' Pega o nome 
            If IsNull(SnpEntidade("NaEntidade").Value) Then
                txtNaEntidade.Text = " "
            Else
                txtNaEntidade.Text = SnpEntidade("NaEntidade").Value
            End If

            ' Inscription type 2 hides the cooperative checkbox; every other value shows it.
            If SnpEntidade("tpInscricao").Value = 2 Then
                chkCooperativa.Visible = False
            Else
                chkCooperativa.Visible = True
            End If

            ' tpInscricao is stored 1-based and the combo index is 0-based, so type 1 selects
            ' index 0. formataInscricao runs after the index is set, presumably so the mask
            ' matches the selected type.
            cboTpInscricao.ListIndex() = SnpEntidade("tpInscricao").Value - 1
            formataInscricao()
            ' Pega o N캼mero do CNPJ / CPF / CEI      
            If cboTpInscricao.ListIndex = -1 Then
                ' Index -1 (no selection) shows the raw value; indexes 0 and 2 pad to 14 digits,
                ' for example 123 becomes 00000000000123, and the others pad to 11.
                msknrInscricao.Text = SnpEntidade("nrInscricao").Value
            ElseIf cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then
                msknrInscricao.Text = VB6Methods.Format6(SnpEntidade("nrInscricao").Value, "00000000000000", 0, 0)
            Else
                msknrInscricao.Text = VB6Methods.Format6(SnpEntidade("nrInscricao").Value, "00000000000", 0, 0)
            End If

            txtnrCampo1.Text = SnpEntidade("nrCampo1").Value
            txtnrCampo1.Description = ""

            ' The same index split decides whether nrCampo1 is looked up as a Verba code or as a
            ' CBO group code.
            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then
                txtnrCampo1.Description = BuscaDescricao("Verba", Val(txtnrCampo1.Text), "cdVerba", "dsVerba", "")
            Else
                txtnrCampo1.Description = BuscaDescricaoGrupoCboCargo("GrupoCboCargo", Val(txtnrCampo1.Text), "CdGrupoCboCargo", "DsGrupoCboCargo")
            End If

            txtnrCampo2.Text = SnpEntidade("nrCampo2").Value
            txtnrCampo2.Description = ""
            ' For indexes 0 and 2, the stored nrCampo2 is replaced by a live count of this
            ' entity's ceded employees for the month.
            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then

                loctexto = "SELECT Funcionario.cdMatricula,Funcionario.sqContrato,nmFuncionario FROM Funcionario,Pessoa,HistoricoCedencia"
                loctexto = loctexto & " WHERE HistoricoCedencia.cdEntidade =" & Val(mskCdEntidade.Text)
                ' A cession counts if the first day of the month falls in its period, or (next
                ' lines) if the last day does.
                loctexto = loctexto & " AND  ((#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                loctexto = loctexto & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"

                loctexto = loctexto & " OR    (#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"

                loctexto = loctexto & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
                loctexto = loctexto & " AND inCedido = 0"
                loctexto = loctexto & " AND Funcionario.cdMatricula = HistoricoCedencia.cdMatricula"
                loctexto = loctexto & " AND Funcionario.sqContrato = HistoricoCedencia.sqContrato"
                ' Only employees not terminated by the month's last day and admitted on or before
                ' it are counted.
                loctexto = loctexto & " AND (dtRescisao is null "
                loctexto = loctexto & " OR dtRescisao >#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                loctexto = loctexto & " AND dtAdmissao <=#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                loctexto = loctexto & " AND Pessoa.cdPessoa = Funcionario.cdPessoa"

                If Not supCreateRecordset(loctexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ktpDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                ' RecordCount of the joined rows becomes the displayed value.
                txtnrCampo2.Text = glbSnapShot.RecordCount
                glbSnapShot.Close()
            ElseIf cboTpInscricao.ListIndex <> 0 Then
                ' For the remaining indexes, nrCampo2 keeps its stored value and gets a CBO
                ' description built from both field numbers.
                txtnrCampo2.Description = BuscaDescricaoCBO(Val(txtnrCampo1.Text), Val(txtnrCampo2.Text))
            End If

            mskcdCategoria.Text = SnpEntidade("cdCategoriaTrabalhador").Value

            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then
                ' Indexes 0 and 2 read the category as a GPS payment code; the others read it as a
                ' worker category, with the description cut to 60 characters.
                mskcdCategoria.Description = BuscaDescricao("PagamentoGps", mskcdCategoria.Text, "cdPagamentoGps", "dsPagamentoGps", "")
            Else
                mskcdCategoria.Description = Mid(BuscaDescricao("CategoriaTrabalhador", mskcdCategoria.Text, "cdCategoria", "dsCategoria", ""), 1, 60)
            End If

            '////////////////////////////////////////////////////////////////////////////
            'INICIO TAREFA:11982 - eSocial Entidade Externa
            '////////////////////////////////////////////////////////////////////////////
            mskcdCategoriaTrabalhadorESocial.Clear()
            ' The eSocial category is cleared first, so a null column leaves both code and
            ' description blank instead of showing the previous entity's values.
            mskcdCategoriaTrabalhadorESocial.Description = ""
            If Not IsNull(SnpEntidade("cdCategoriaTrabalhador_eSocial").Value) Then
                ' The stored value is converted to the displayed code, and to its description,
                ' through glfClsSocialValida.
                mskcdCategoriaTrabalhadorESocial.Text = glfClsSocialValida.RetornaCodigoCategoriaTrabalhador(SnpEntidade("cdCategoriaTrabalhador_eSocial").Value)
                mskcdCategoriaTrabalhadorESocial.Description = glfClsSocialValida.RetornaDescricaoCategoriaTrabalhador(SnpEntidade("cdCategoriaTrabalhador_eSocial").Value)
            End If
            '////////////////////////////////////////////////////////////////////////////
            'FIM TAREFA:11982 - eSocial Entidade Externa
            '////////////////////////////////////////////////////////////////////////////

            mskcdAgenteNocivo.Text = SnpEntidade("cdAgenteNocivo").Value
            mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")

            ' An empty agent code clears whatever description the lookup returned.
            If mskcdAgenteNocivo.Text = "" Then
                mskcdAgenteNocivo.Description = ""
            End If

            '+-----------------------------------------------------------+
            ' Pega o pais
            ' Obs : sabe-se que pode conter tanto o codigo do pais como
            '       o nome
            If IsNullOrZero(SnpEntidade("cdPais").Value) Then
                ' loccdPaisLogradouro feeds the UF, municipality, street and neighbourhood lookups
                ' below, so a null or zero country makes those lookups run with 0.
                loccdPaisLogradouro = 0
                lblNmPais.Caption = ""
            Else
                loccdPaisLogradouro = SnpEntidade("cdPais").Value
                lblNmPais.Caption = ProcuraPais(loccdPaisLogradouro)
            End If

            ' Pega a unidade da federacao
            If IsNullOrZero(SnpEntidade("cdUF").Value) Then
                loccdUFLogradouro = 0
            Else
                loccdUFLogradouro = SnpEntidade("cdUF").Value
                ' After ProcuraUF, supRetiraRetorno is called twice and only the second result is
                ' kept in glbSQL, which is appended to the country label after "  -  ".
                glbItemSelect = ProcuraUF(loccdPaisLogradouro, loccdUFLogradouro)
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                ' exibe no label o descritivo
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
            End If

            ' Pega o municipio
            If IsNullOrZero(SnpEntidade("cdMunicipio").Value) Then
                txtCdMunicipio.Text = ""
                txtCdMunicipio.Description = ""
            Else
                txtCdMunicipio.Text = SnpEntidade("cdMunicipio").Value
                ' The municipality description is looked up with the country and UF codes resolved
                ' just above, so those must be loaded first.
                txtCdMunicipio.Description = LeituraMunicipio(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text))
            End If

            ' Pega o nro do endereco
            mskNrEndereco.Text = SnpEntidade("NrEndereco").Value

            ' Pega o logradouro antigo para saber se realmente o funcion치rio mudou de logradouro
            LocLogradouroAnt = If(IsNull(SnpEntidade("cdLogradouro").Value), 0, SnpEntidade("cdLogradouro").Value)

            ' Seleciona o nro de segmento
            If SnpEntidade("cdLogradouro").Value > 0 Then
                ' le o nome do logradouro
                locNmLogradouro = ProcuraLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpEntidade("cdLogradouro").Value)
                ' The displayed address is built from the trimmed street-type name, a space, and
                ' the street name.
                txtdsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpEntidade("CdTipoLogradouro").Value)) & " " & locNmLogradouro
                LocNrSegmento = SnpEntidade("nrSegmento").Value
                'se achou vai exibir o come?tario, Cep e Bairro do Arquivo PosicaoLograd
                If LocNrSegmento > 0 Then
                    loctexto = "SELECT * FROM PosicaoLogradouro WHERE "
                    ' When a segment is set, neighbourhood and CEP come from the matching
                    ' PosicaoLogradouro row instead of from the entity's own columns.
                    loctexto = loctexto & "CdPais = " & loccdPaisLogradouro & " AND cdUf = " & loccdUFLogradouro & " AND cdMunicipio = " & Val(txtCdMunicipio.Text) & " AND CdLogradouro = " & SnpEntidade("cdLogradouro").Value & " AND NrSegmento =" & LocNrSegmento
                    If Not supCreateRecordset(loctexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ktpDynaset, glbPlataforma, SnpPosicaoLograd) Then
                        Exit Sub
                    End If
                    MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                    MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd("cdBairro").Value)
                    mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
                    LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                    SnpPosicaoLograd.Close()

                Else
                    MskCdBairro.Text = SnpEntidade("cdBairro").Value
                    MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpEntidade("cdBairro").Value)
                    mskCdCep.Text = SnpEntidade("cdCep").Value
                End If
                ' When the entity points to a registered street, the CEP, address and
                ' neighbourhood come from the street registry, so they are locked.
                mskCdCep.Enabled = False
                txtdsEndereco.Enabled = False
                MskCdBairro.Enabled = False
            Else
                MskCdBairro.Text = SnpEntidade("cdBairro").Value
                locNmLogradouro = " "
                txtdsEndereco.Text = SnpEntidade("dsEndereco").Value
                MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpEntidade("cdBairro").Value)
                mskCdCep.Text = SnpEntidade("cdCep").Value
                ' A free-text address leaves these fields editable, but the line after the If
                ' block disables the CEP again anyway.
                mskCdCep.Enabled = True
                txtdsEndereco.Enabled = True
                MskCdBairro.Enabled = True
            End If

            ' The CEP ends up disabled in both branches.
            mskCdCep.Enabled = False

            ' pega a caixa postal
            msknrCaixaPostal.Text = SnpEntidade("nrCaixaPostal").Value

            ' Pega o complemento 
            If IsNullOrSpace(SnpEntidade("DsComplemento").Value) Then
                txtdsComplemento.Text = ""
            Else
                txtdsComplemento.Text = SnpEntidade("DsComplemento").Value
            End If

            ' Pega o Telefone
            If IsNull(SnpEntidade("nrFone").Value) Then
                ' A null phone or fax is shown as "0"; otherwise EditaTelefoneFax formats it.
                txtNrTelefone.Text = "0"
            Else
                txtNrTelefone.Text = EditaTelefoneFax(SnpEntidade("nrFone").Value)
            End If

            ' Pega o Fax
            If IsNull(SnpEntidade("NrFoneFax").Value) Then
                txtNrFoneFax.Text = "0"
            Else
                txtNrFoneFax.Text = EditaTelefoneFax(SnpEntidade("NrFoneFax").Value)
            End If

            'Pega o E-mail
            If IsNullOrSpace(SnpEntidade("email").Value) Then
                txtEmail.Text = ""
            Else
                txtEmail.Text = SnpEntidade("email").Value
            End If

            'Pega o Insc. estadual
            If IsNullOrSpace(SnpEntidade("NrInscricaoEstadual").Value) Then
                txtNrInscricaoEstadual.Text = ""
            Else
                txtNrInscricaoEstadual.Text = SnpEntidade("NrInscricaoEstadual").Value
            End If

            If Not IsNullOrEmpty(SnpEntidade("cdLogradouro").Value) Then
                ' Optional columns from here on are only written when present, so a null value
                ' leaves the control's current text unchanged.
                mskCdLogradouro.Text = SnpEntidade("cdLogradouro").Value
            End If

            If Not IsNullOrEmpty(SnpEntidade("CdTipoLogradouro").Value) Then
                mskCdTipoLogradouro.Text = SnpEntidade("CdTipoLogradouro").Value
                ' Once a street type is loaded from the record, it cannot be edited; its name
                ' comes from the joined tipologradouro column.
                mskCdTipoLogradouro.Enabled = False
                If Not IsNull(SnpEntidade("nmtipologradouro").Value) Then
                    mskCdTipoLogradouro.Description = SnpEntidade("nmtipologradouro").Value
                End If
            End If

            If Not IsNullOrEmpty(SnpEntidade("nrSegmento").Value) Then
                ' This overwrites LocNrSegmento with the entity's own column, even when it was
                ' just taken from PosicaoLogradouro.
                LocNrSegmento = SnpEntidade("nrSegmento").Value
            End If


            If Not IsNullOrEmpty(SnpEntidade("NrContaCorrente").Value) Then
                mskNrContaCorrente.Text = SnpEntidade("NrContaCorrente").Value
            End If

            If Not IsNullOrEmpty(SnpEntidade("NrdigContaCorrente").Value) Then
                mskDigContaCorrente.Text = SnpEntidade("NrdigContaCorrente").Value
            End If

            If Not IsNullOrEmpty(SnpEntidade("NrBancoContaCorrente").Value) Then
                mskNrBancoContaCor.Text = SnpEntidade("NrBancoContaCorrente").Value
                mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
            End If

            If Not IsNullOrEmpty(SnpEntidade("NrAgenciaContaCorrente").Value) Then
                mskNrAgenciaContaCor.Text = SnpEntidade("NrAgenciaContaCorrente").Value
                ' The agency lookup uses the bank number already in its control, so the bank must
                ' be filled first.
                mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
            End If

            ' Pega o valor de inConsideraSefip
            If SnpEntidade("InConsideraSefip").Value = -1 Then
                ' A stored value of -1 means True. mskcdRegistroTrab is enabled only while the
                ' SEFIP box is checked.
                chkinConsideraSefip.Value = 1
                mskcdRegistroTrab.Enabled = chkinConsideraSefip.Value = 1
            Else
                chkinConsideraSefip.Value = 0
                mskcdRegistroTrab.Enabled = chkinConsideraSefip.Value = 1
            End If

            ' Pega o valor de ProdutorRural
            If SnpEntidade("inProdutorRural").Value = -1 Then
                ' A rural producer forces the SEFIP box on and locks it, overriding whatever the
                ' InConsideraSefip column set.
                ChkinProdutorRural.Value = 1
                chkinConsideraSefip.Value = 1
                mskcdRegistroTrab.Enabled = chkinConsideraSefip.Value = 1
                chkinConsideraSefip.Enabled = False
            Else
                ChkinProdutorRural.Value = 0
                chkinConsideraSefip.Enabled = True
            End If

            If SnpEntidade("inCooperativa").Value = -1 Then
                chkCooperativa.Value = 1
            Else
                chkCooperativa.Value = 0
            End If

            'Pega o Nm Orgao de Identidade
            If IsNull(SnpEntidade("NmOrgaoIdentidade").Value) Then
                ' A null issuing body or state code is shown as a single space, and a null
                ' identity number as "0".
                TxtNmOrgaoIdentidade.Text = " "
            Else
                TxtNmOrgaoIdentidade.Text = SnpEntidade("NmOrgaoIdentidade").Value
            End If

            'Pega o Sigla do Estado de Identidade
            If IsNull(SnpEntidade("SgEstadoIdentidade").Value) Then
                txtSgEstadoIdentidade.Text = " "
            Else
                txtSgEstadoIdentidade.Text = SnpEntidade("SgEstadoIdentidade").Value
            End If

            'Pega o nr de identidade
            If IsNull(SnpEntidade("NrIdentidade").Value) Then
                txtNrIdentidade.Text = "0"
            Else
                txtNrIdentidade.Text = SnpEntidade("NrIdentidade").Value
            End If

            ' pega a dt de nascimento
            txtDtNascimento.Text = IIf(SnpEntidade("dtNascimento").Value <> Nothing, SnpEntidade("dtNascimento").Value, "")

            ' Pega o tipo de cadastro
            chkinPessoa.Value = 0

            ' A null cdPessoa is treated as 0, which means the entity is not linked to a person.
            Loccdpessoa = If(IsNull(SnpEntidade("cdPessoa").Value), 0, SnpEntidade("cdPessoa").Value)

            ' Verifica se eh do tipo pessoa
            If Loccdpessoa > 0 Then
                locinConsultaPessoa = 0
                chkinPessoa.Value = 1
                locinConsultaPessoa = True
            End If

            ' Passa o nome  para uma variavel global
            glbnmFuncionario = txtnmEntidade.Text


            '--------------------------------------------------------------------------------    
            ' Pega a tabela de Registro
            mskcdRegistroTrab.Text = ""
            If Not IsNull(SnpEntidade("cdRegistroTrab").Value) Then
                ' Val turns the stored registration code into a number before it is shown.
                mskcdRegistroTrab.Text = Val(SnpEntidade("cdRegistroTrab").Value)
            End If

            'Tratamento das novas colunas cdVinculo
            locParametrosTCE.FieldByName("ID").Value = Val(glfID_EntidadeExterna)
            ' The TCE parameters are read by the entity ID that was taken from the row above (0
            ' when that ID was null).
            locFactoryTriggerTCE.Ler(locParametrosTCE)

            ' TPInscricao receives the 0-based combo index, not the stored 1-based value; for
            ' example, tpInscricao 1 is passed as 0.
            locParametrosTCE.FieldByName("TPInscricao").Value = Val(cboTpInscricao.ListIndex)
            locFactoryTriggerTCE.Evento(locParametrosTCE)

            'INICIO DO ESOCIAL
            eSocialLeitura()
            ' The eSocial field enabling runs after eSocialLeitura, so it acts on the data that
            ' was just read.
            eSocialHabilitaCampos()
            'FIM DO ESOCIAL

        Catch excecao As Exception
            ' The exception is rethrown with its original stack, and the Finally block still
            ' closes the recordset and resets the pointer.
            Throw
        Finally
            If Not SnpEntidade Is Nothing Then
                ' SnpEntidade is closed on every exit, including when it was supplied by the
                ' caller rather than opened here.
                SnpEntidade.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
End Class
