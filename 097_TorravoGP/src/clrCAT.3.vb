' Loads a saved accident communication record into the form's fields, enables or disables those
' fields, and checks entered codes against the eSocial lookup tables. Some tables are stored as
' PKIDs, which small query helpers turn into the eSocial codes shown on screen.
' supDisparaLostFocus then runs each field's leave handler so descriptions are filled from those
' codes. Country and state codes for the accident place and for the issuer's class body sit in
' form-level glf fields that subCarregaEstados reads. The ButtonClick handlers fill SULIB's shared
' glb variables, open the generic lookup with supConsultaTabela and read the choice back from
' glbItemSelect.
Imports VBLibrary
Imports SULibrary
Imports SULIB = SULibrary.modSULIB

Partial Public Class clrCAT
    Inherits SUControlador

    '------------------------------------------------------------------------------------------------------------------------
    '   CARREGA REGISTRO
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub preencheCat(ByVal snpCat As DAORecordset)

        'ABA PRINCIPAL
        mskTpRegistro.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), snpCat.Fields("tpRegistrador").Value)
        ' Copies one record into the screen fields. Columns such as tpInsc, codSitGeradora,
        ' codAgntCausador, codParteAting and dscLesao hold table PKIDs, so they pass through the
        ' subPreencheCampo helpers to get the eSocial code. Columns looked up through
        ' glfESocialValida are mapped by field ID and item instead.
        mskTpIncricao.Text = subPreencheCampoTpIncricao(snpCat.Fields("tpInsc").Value)
        ' mskTpIncricao_Leave is not one of the handlers in supDisparaLostFocus, so it runs here
        ' right after the inscription type is set.
        Call mskTpIncricao_Leave()
        mskNrInscricao.Text = CStr(snpCat.Fields("nrInsc").Value)
        mskHorasTrab.Text = CStr(snpCat.Fields("hrsTrabAntesAcid").Value)
        mskHrAcidente.Text = CStr(snpCat.Fields("hrAcid").Value)
        mskTpAcidente.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), snpCat.Fields("tpAcid").Value)
        mskDtAcidente.Text = CStr(snpCat.Fields("dtAcid").Value)
        ' Combos are positioned by matching each ItemData to the stored indicator value, not by
        ' list position.
        glfESocialValida.DefinirComboBoxIndexPorItemData(cmbComunPolic, CStr(snpCat.Fields("indComunPolicia").Value))
        glfESocialValida.DefinirComboBoxIndexPorItemData(cmbObito, CStr(snpCat.Fields("indCatObito").Value))
        glfESocialValida.DefinirComboBoxIndexPorItemData(cmbCatParcial, CStr(snpCat.Fields("indCatParcial").Value))
        mskObs.Text = CStr(snpCat.Fields("dsobservaçãoCAt").Value)

        'EMISSOR DA COMUNICAO
        mskEmissorCAT.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), snpCat.Fields("iniciatCAT").Value)
        ' CInt fails if codSitGeradora is Null, so a record without this key raises an error here.
        mskSitGeradora.Text = subPreencheCampoSitGeradora(CInt(snpCat.Fields("codSitGeradora").Value))
        mskTpCAT.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), snpCat.Fields("tpCat").Value)
        mskHorasTrab.Text = CStr(snpCat.Fields("hrsTrabAntesAcid").Value)
        mskHrAcidente.Text = CStr(snpCat.Fields("hrAcid").Value)
        mskTpAcidente.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), snpCat.Fields("tpAcid").Value)
        mskDtAcidente.Text = CStr(snpCat.Fields("dtAcid").Value)


        mskCNPJ.Text = CStr(snpCat.Fields("cnpjLocalAcid").Value)
        ' Val turns an empty or non-numeric city code into 0, so a stored 0 (or nothing) shows as
        ' an empty field instead of "0".
        mskMunicAcidente.Text = CStr(IIf(Val(snpCat.Fields("cdMunicipio").Value) > 0, snpCat.Fields("cdMunicipio").Value, ""))
        ' These accident country and state codes are not displayed directly; subCarregaEstados
        ' uses them later to fill the UF field and the city description.
        glfCdUFAcidente = snpCat.Fields("cdUF").Value
        glfCdPaisAcidente = snpCat.Fields("cdPais").Value
        mskNumeroAcidente.Text = CStr(snpCat.Fields("nrLograd").Value)
        mskEndAcidente.Text = CStr(snpCat.Fields("dscLograd").Value)
        mskDscLocal.Text = CStr(snpCat.Fields("dscLocal").Value)
        mskTpLocal.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), snpCat.Fields("tpLocal").Value)
        ' Agent, body part and lesion columns are PKIDs; each helper returns the matching CD_
        ' code, or an empty string when no row has that PKID.
        mskAgente.Text = subPreencheCampoAgenteCausad(CInt(snpCat.Fields("codAgntCausador").Value))
        mskLater.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskLater.Tag), snpCat.Fields("Lateralidade").Value)
        mskParteAtingida.Text = subPreencheCampoParteAtingida(CInt(snpCat.Fields("codParteAting").Value))
        mskObservacao.Text = CStr(snpCat.Fields("observacaoAtest").Value)

        'Atestado do Emitente
        glfESocialValida.DefinirComboBoxIndexPorItemData(cmbAfastado, CStr(snpCat.Fields("indAfast").Value))
        glfESocialValida.DefinirComboBoxIndexPorItemData(cmbIdInternacao, CStr(snpCat.Fields("indInternacao").Value))
        mskCID.Text = CStr(snpCat.Fields("codCID").Value)
        mskDiagnostico.Text = CStr(snpCat.Fields("diagProvavel").Value)

        mskDescComp.Text = CStr(snpCat.Fields("dscComLesao").Value)
        mskLesao.Text = subPreencheCampoLesao(CInt(snpCat.Fields("dscLesao").Value))
        mskDurTratamento.Text = CStr(snpCat.Fields("idurTra").Value)
        mskHoraAtend.Text = CStr(snpCat.Fields("hrAtendimento").Value)
        mskDataAtend.Text = CStr(snpCat.Fields("dtAtendimento").Value)
        mskNroCNES.Text = CStr(snpCat.Fields("codCNES").Value)


        ' Issuer state and country come from the class body (OC) columns and feed mskUF through
        ' subCarregaEstados.
        glfCdEstadoEmitente = snpCat.Fields("cdUfOC").Value
        glfCdPaisEmitente = snpCat.Fields("cdPaisOC").Value
        mskNroIncricao.Text = CStr(snpCat.Fields("nrOC").Value)


        mskOrgaoClasse.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), snpCat.Fields("ideOC").Value)
        mskNomeEmitente.Text = CStr(snpCat.Fields("nmEmit").Value)


        ' subCarregaEstados reads glfCdEstadoEmitente and glfCdPaisEmitente, so they must hold
        ' this record's values before the call.
        glfCdEstadoEmitente = snpCat.Fields("cdUfOC").Value
        glfCdPaisEmitente = snpCat.Fields("cdPaisOC").Value
        subCarregaEstados()
        glfCdEstadoEmitente = snpCat.Fields("cdUfOC").Value
        glfCdPaisEmitente = snpCat.Fields("cdPaisOC").Value

        ' Runs last, once every code field holds its text, so each leave handler can validate the
        ' code and show its description.
        Call supDisparaLostFocus()

    End Sub

    ''' <summary>
    ''' Calls the leave handler of each coded field in turn, as if focus had left it. Each one
    ''' validates the current text and sets the field's description. It ends by refreshing the UF
    ''' fields.
    ''' </summary>
    Private Sub supDisparaLostFocus()

        'Nao eh possivel trabalhar com os valores com id, pois o
        'ESOCIAL importa os codigos, que sao unicos por tabela
        'somente.

        Call mskTpRegistro_Leave()

        Call mskTpAcidente_Leave()
        Call mskTpCAT_Leave()
        Call mskSitGeradora_Leave()
        Call mskEmissorCAT_Leave()
        Call mskTpLocal_Leave()
        Call mskParteAtingida_Leave()
        Call mskLater_Leave()
        Call mskAgente_Leave()
        Call mskLesao_Leave()
        Call mskOrgaoClasse_Leave()

        ' This refreshes the accident UF and issuer UF from the glf codes. When called from
        ' preencheCat, the state lookup runs twice.
        Call subCarregaEstados()

    End Sub

    ''' <summary>
    ''' Fills the accident city description and both UF fields from the country and state codes held
    ''' in the glf fields. It does not change those codes.
    ''' </summary>
    Private Sub subCarregaEstados()

        ' An empty city field gives Val 0, so ProcuraMunicipio gets a city code of 0.
        mskMunicAcidente.Description = ProcuraMunicipio(glfCdPaisAcidente, glfCdUFAcidente, Val(mskMunicAcidente.Text))
        ' ProcuraUF's result goes into the shared glbItemSelect, and the two supRetiraRetorno
        ' calls are read in order as Text and then Description, so their order matters.
        SULIB.glbItemSelect = ProcuraUF(glfCdPaisAcidente, glfCdUFAcidente)
        mskUFAcidente.Text = SULIB.supRetiraRetorno()
        mskUFAcidente.Description = SULIB.supRetiraRetorno()


        ' Same pattern for the issuer's class-body state, written to mskUF.
        SULIB.glbItemSelect = ProcuraUF(glfCdPaisEmitente, glfCdEstadoEmitente)
        mskUF.Text = SULIB.supRetiraRetorno()
        mskUF.Description = SULIB.supRetiraRetorno()
    End Sub

    ''' <summary>
    ''' Each of these helpers builds a query that selects the code column under the alias campo for
    ''' one PKID. retornaCampo then returns that alias, so the alias must stay "campo".
    ''' </summary>
    Private Function subPreencheCampoLesao(ByVal parID As Integer) As String

        Dim SQL As String
        ' parID is an Integer, so only a number is placed in the WHERE clause.
        SQL = String.Format("SELECT enl.PKID, enl.CD_NATUREZA_LESAO AS campo, enl.DS_DESCRICAO
                FROM eSOCIAL_NATUREZA_LESAO enl
                WHERE enl.PKID = {0}", parID)

        Return retornaCampo(SQL)
    End Function
    ''' <summary>
    ''' Maps an agent PKID to CD_AGENTE_CAUSADOR.
    ''' </summary>
    Private Function subPreencheCampoAgenteCausad(ByVal parID As Integer) As String
        Dim SQL As String
        SQL = String.Format("SELECT causCat.PKID, causCat.CD_AGENTE_CAUSADOR AS campo, causCat.DS_DESCRICAO
                FROM eSOCIAL_AGENTE_CAUSADOR_CAT causCat
                WHERE causCat.PKID = {0}", parID)

        Return retornaCampo(SQL)
    End Function

    ''' <summary>
    ''' Maps an inscription type PKID to CD_TIPO_INSCRICAO.
    ''' </summary>
    Private Function subPreencheCampoTpIncricao(ByVal parID As Integer) As String
        Dim SQL As String
        SQL = String.Format("SELECT PKID, CD_TIPO_INSCRICAO AS campo, DS_DESCRICAO
                FROM eSocial_Tipo_Inscricao
                WHERE PKID = {0}", parID)

        Return retornaCampo(SQL)
    End Function

    ''' <summary>
    ''' Maps a body part PKID to CD_PARTE.
    ''' </summary>
    Private Function subPreencheCampoParteAtingida(ByVal parID As Integer) As String
        Dim SQL As String
        SQL = String.Format("SELECT ptAting.PKID, ptAting.CD_PARTE AS campo, ptAting.DS_DESCRICAO
                FROM eSOCIAL_PARTE_ATINGIDA_CAT ptAting
                WHERE ptAting.PKID = {0}", parID)

        Return retornaCampo(SQL)
    End Function


    ''' <summary>
    ''' Maps a generating situation PKID to CD_SITUACAO_CAT.
    ''' </summary>
    Private Function subPreencheCampoSitGeradora(ByVal parID As Integer) As String
        Dim SQL As String
        SQL = String.Format("SELECT sitGer.PKID, sitGer.CD_SITUACAO_CAT AS campo, sitGer.DS_DESCRICAO
                FROM eSOCIAL_SITUCAO_GERADORA_CAT sitGer
                WHERE sitGer.PKID = {0}", parID)

        Return retornaCampo(SQL)
    End Function
    ''' <summary>
    ''' Runs a read-only snapshot query and returns the "campo" column of the first row. It returns
    ''' "" when no row matches, and Nothing when supCreateRecordset does not return 0, because the
    ''' function result is then never assigned.
    ''' </summary>
    Private Function retornaCampo(ByVal sql As String) As String
        Dim snpDados As DAORecordset


        ' A return of 0 is treated as success; only then is snpDados read and closed.
        If supCreateRecordset(sql, TRecordset.ccAbreSomenteLeitura, glbDatabase, _
                                              glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
                                              snpDados) = 0 Then
            If Not snpDados.EOF Then
                retornaCampo = CStr(snpDados.Fields("campo").Value)
            Else
                retornaCampo = ""
            End If
            snpDados.Close()
        End If

    End Function

    '------------------------------------------------------------------------------------------------------------------------
    '   CONTROLE DE EDICAO
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub subControlaEdicao(ByVal parPermEdit As Boolean)
        ' One flag drives nearly every input, label and button on all blocks, so a new field must
        ' be added here to follow the read-only state.
        sbbButtonBar.Buttons("Grava").Enabled = parPermEdit
        ' Delete needs both edit permission and glfEdicao; Save needs only the permission.
        sbbButtonBar.Buttons("Exclui").Enabled = (parPermEdit And glfEdicao)

        mskNrInscricao.Enabled = parPermEdit
        mskDtRegistro.Enabled = parPermEdit

        mskTpRegistro.Enabled = parPermEdit
        mskTpIncricao.Enabled = parPermEdit


        cmbComunPolic.Enabled = parPermEdit
        cmbObito.Enabled = parPermEdit
        cmbCatParcial.Enabled = parPermEdit

        mskObs.Enabled = parPermEdit

        'Campos do Bloco EMISSOR ---------------------------------
        mskEmissorCAT.Enabled = parPermEdit
        mskSitGeradora.Enabled = parPermEdit

        mskTpCAT.Enabled = parPermEdit
        mskHorasTrab.Enabled = parPermEdit
        mskHrAcidente.Enabled = parPermEdit
        mskTpAcidente.Enabled = parPermEdit
        mskDtAcidente.Enabled = parPermEdit

        ' The combo captions follow the same state as their combos.
        lblComunicPolic.Enabled = parPermEdit
        lblObito.Enabled = parPermEdit
        lblCatParcial.Enabled = parPermEdit

        mskCNPJ.Enabled = parPermEdit
        mskMunicAcidente.Enabled = parPermEdit
        mskNumeroAcidente.Enabled = parPermEdit
        mskEndAcidente.Enabled = parPermEdit
        mskDscLocal.Enabled = parPermEdit
        mskTpLocal.Enabled = parPermEdit
        mskAgente.Enabled = parPermEdit
        mskLater.Enabled = parPermEdit
        mskParteAtingida.Enabled = parPermEdit
        mskObservacao.Enabled = parPermEdit


        cmbAfastado.Enabled = parPermEdit
        cmbIdInternacao.Enabled = parPermEdit
        mskCID.Enabled = parPermEdit


        mskDiagnostico.Enabled = parPermEdit

        mskDescComp.Enabled = parPermEdit
        mskLesao.Enabled = parPermEdit
        mskDurTratamento.Enabled = parPermEdit
        mskHoraAtend.Enabled = parPermEdit
        mskDataAtend.Enabled = parPermEdit
        mskNroCNES.Enabled = parPermEdit

        lblAfastado.Enabled = parPermEdit
        lblIdInter.Enabled = parPermEdit

        mskUF.Enabled = parPermEdit
        mskNroIncricao.Enabled = parPermEdit
        mskOrgaoClasse.Enabled = parPermEdit
        mskNomeEmitente.Enabled = parPermEdit
        ckReabertura.Enabled = parPermEdit
        ' The original CAT field can be edited only when editing is allowed and the reopening box
        ' is checked.
        txtCatOrig.Enabled = (parPermEdit And ckReabertura.Value)

    End Sub


    ''' <summary>
    ''' Only checks the field with supValidaCampo; nothing else depends on the house number.
    ''' </summary>
    Public Sub mskNumeroAcidente_Leave()
        Try
            If Not supValidaCampo(mskNumeroAcidente) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After validation, if focus is going to mskTpLocal, supVoltaCampo is called on that field.
    ''' </summary>
    Public Sub mskObs_Leave()
        Try
            If Not supValidaCampo(mskObs) Then Exit Sub

            If Form.ActiveControl6 Is mskTpLocal Then
                Call supVoltaCampo(mskTpLocal)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as mskObs_Leave, with mskNomeEmitente as the target control.
    ''' </summary>
    Public Sub mskObservacao_Leave()
        Try
            If Not supValidaCampo(mskObservacao) Then Exit Sub

            If Form.ActiveControl6 Is mskNomeEmitente Then
                Call supVoltaCampo(mskNomeEmitente)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the eSocial value picker for this field under the title "Orgão de Classe".
    ''' </summary>
    Public Sub mskOrgaoClasse_ButtonClick()

        Try
            Call glfESocialValida.subBuscaValores(mskOrgaoClasse, "Orgão de Classe")
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks the class body code against the eSocial item list for this field's Tag and shows its
    ''' description.
    ''' </summary>
    Public Sub mskOrgaoClasse_Leave()
        Try

            If Not supValidaCampo(mskOrgaoClasse) Then Exit Sub

            'Nao eh possivel trabalhar com os valores com id, pois o
            'ESOCIAL importa os codigos, que sao unicos por tabela
            'somente.

            '<TRATAMENTO DOS CAMPOS>

            If Trim(mskDataAtend.Text) <> "" Then
                ' Once a care date is filled, the class body is checked for content with
                ' supCampoPreenchido, and the handler stops if that check fails.
                If Not SULIB.supCampoPreenchido(mskOrgaoClasse) Then
                    Exit Sub
                End If
            End If

            ' Empty and "0" are both treated as no value and skip the lookup, so no error is shown
            ' for them.
            If Trim(mskOrgaoClasse.Text) <> "" And Trim(mskOrgaoClasse.Text) <> "0" Then
                ' An item ID above 0 means the formatted code exists in the eSocial list for this
                ' field; otherwise the user is warned and sent back to the field.
                If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), mskOrgaoClasse.FormattedText) > 0 Then
                    mskOrgaoClasse.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), mskOrgaoClasse.FormattedText)

                Else
                    supSMsgBox("Órgão de classe inválida para o eSocial", vbExclamation)
                    supVoltaCampo(mskOrgaoClasse)
                End If
            End If

            '</TRATAMENTO DOS CAMPOS>

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared lookup globals, opens supConsultaTabela over the body part table, and copies
    ''' the chosen code and description into the field.
    ''' </summary>
    Public Sub mskParteAtingida_ButtonClick()

        Try


            ' Title and database name are cleared first so values from an earlier lookup do not
            ' carry over.
            glbTituloConsulta = ""
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Parte do Corpo Atingida"
            glbNomeTabela = "eSOCIAL_SITUCAO_GERADORA_CAT"
            glbCampo = "[CD_PARTE] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_PARTE DS_DESCRICAO"
            glbTamanhoColunas = "10 256"

            ' glbRetorno lists CD_PARTE then DS_DESCRICAO, which is the order the two
            ' supRetiraRetorno calls below read them.
            glbSQL = "SELECT ptAting.PKID, ptAting.CD_PARTE, ptAting.DS_DESCRICAO
                    FROM eSOCIAL_PARTE_ATINGIDA_CAT ptAting"

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the user closed the lookup without choosing, and the
            ' field is left unchanged.
            If glbItemSelect <> "" Then
                mskParteAtingida.Text = supRetiraRetorno()
                mskParteAtingida.Description = supRetiraRetorno()
                Call supVoltaCampo(mskParteAtingida)
                ' Sends TAB so focus moves past the field as if the user had tabbed out.
                Call SendKeys("{TAB}", False)
                ' Resets the shared selection so a later lookup does not see this choice.
                glbItemSelect = VB6VariantMethods.Null6

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Checks the body part code typed by the user against eSocial_PARTE_ATINGIDA_CAT, stores its
    ''' PKID and shows its description.
    ''' </summary>
    Public Sub mskParteAtingida_Leave()
        Dim snpDados As DAORecordset

        Try
            If Not supValidaCampo(mskParteAtingida) Then Exit Sub

            'Nao eh possivel trabalhar com os valores com id, pois o
            'ESOCIAL importa os codigos, que sao unicos por tabela
            'somente.

            '<TRATAMENTO DOS CAMPOS>
            If Not supCampoPreenchido(mskParteAtingida) Then Exit Sub

            ' Example: " 75 " becomes "75" and passes; "7A" contains a non-digit, so it is
            ' rejected before any query runs.
            Dim codParte As String = Trim(mskParteAtingida.Text)
            If codParte = "" Or codParte Like "*[!0-9]*" Then
                supSMsgBox("Código da Parte do Corpo Atingida Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskParteAtingida)
                Exit Sub
            End If

            ' Only an all-digit code reaches this point, so the code is placed unquoted as a
            ' numeric comparison on CD_PARTE.
            If supCreateRecordset(String.Format("SELECT ptAting.PKID, ptAting.CD_PARTE, ptAting.DS_DESCRICAO
                    FROM eSOCIAL_PARTE_ATINGIDA_CAT ptAting
                    WHERE ptAting.CD_PARTE = {0}", codParte), TRecordset.ccAbreSomenteLeitura, glbDatabase, _
                                              glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
                                              snpDados) = 0 Then
                If Not snpDados.EOF Then
                    ' The PKID is kept in glfPkParteAtingida; the field itself shows only the
                    ' code.
                    glfPkParteAtingida = CInt(snpDados.Fields("PKID").Value)
                    mskParteAtingida.Description = CStr(snpDados.Fields("DS_DESCRICAO").Value)
                Else
                    supSMsgBox("Código da Parte do Corpo Atingida Inválido para o eSocial", vbExclamation)
                    supVoltaCampo(mskParteAtingida)
                End If
            End If
            '</TRATAMENTO DOS CAMPOS>

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' snpDados stays Nothing when the handler exits before the query or the query cannot
            ' be opened, so it is closed only when it exists.
            If snpDados IsNot Nothing Then
                snpDados.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as mskParteAtingida_ButtonClick, over the generating situation table.
    ''' </summary>
    Public Sub mskSitGeradora_ButtonClick()

        Try


            glbTituloConsulta = ""
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Situação Geradora"
            glbNomeTabela = "eSOCIAL_SITUCAO_GERADORA_CAT"
            glbCampo = "[CD_SITUACAO_CAT] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_SITUACAO_CAT DS_DESCRICAO"
            glbTamanhoColunas = "10 256"

            ' The query returns the code and description in the same order as glbRetorno, which
            ' the two supRetiraRetorno calls depend on.
            glbSQL = "SELECT sitGer.CD_SITUACAO_CAT, sitGer.DS_DESCRICAO
                    FROM eSOCIAL_SITUCAO_GERADORA_CAT sitGer"

            Call supConsultaTabela("", Nothing)

            ' With no choice the field is left as it was; otherwise it is filled, focus moves on,
            ' and the shared selection is cleared.
            If glbItemSelect <> "" Then
                mskSitGeradora.Text = supRetiraRetorno()
                mskSitGeradora.Description = supRetiraRetorno()
                Call supVoltaCampo(mskSitGeradora)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
