' Drives the accident report (CAT) screen for one employee contract. It checks the registrar's and
' the emitter's inscription numbers as those fields are left, and it looks up, loads or starts a
' row in the PPPCAT table. A CAT number reaches mskNumero_Leave in one of two ways: it is typed,
' or it is picked in the lookup that mskNumero_ButtonClick opens, which fills the number, emission
' date and original CAT and then tabs on. mskNumero_Leave needs the name, registration and
' contract filled first. It resolves duplicate numbers through the same lookup, copies a stored
' row into the controls, and sets glfEdicao and the editable state. Lookups share the library's
' glb* globals, which must all be set before supConsultaTabela runs.
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB


Partial Public Class clrCAT
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set to True after mskNumero_Leave finds and loads a stored CAT, and to False when the number
    ''' matches no row.
    ''' </summary>
    Dim glfEdicao           As Boolean
    ''' <summary>
    ''' Country and state codes of the certificate emitter, read from cdPaisOC and cdUfOC. They are
    ''' kept in fields because no control filled here shows them.
    ''' </summary>
    Dim glfCdPaisEmitente   As Integer
    Dim glfCdEstadoEmitente As Integer


    Public WithEvents txtCatOrig As ISUMask
    Public WithEvents lblDataCAT As ISULabel
    Public WithEvents cmbAfastado As ISUComboBox
    Public WithEvents cmbCatParcial As ISUComboBox
    Public WithEvents cmbComunPolic As ISUComboBox
    Public WithEvents cmbIdInternacao As ISUComboBox
    Public WithEvents cmbObito As ISUComboBox
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents mskAgente As ISUMask
    Public WithEvents mskNroCNES As ISUMask
    Public WithEvents mskCID As ISUMask
    Public WithEvents mskParteAtingida As ISUMask
    Public WithEvents mskNrInscricao As ISUMask
    Public WithEvents mskNroIncricao As ISUMask
    Public WithEvents mskNumero As ISUMask
    Public WithEvents mskTpRegistro As ISUMask
    Public WithEvents mskObs As ISUMask
    Public WithEvents mskSitGeradora As ISUMask
    Public WithEvents mskTpCAT As ISUMask
    Public WithEvents mskNumeroAcidente As ISUMask
    Public WithEvents mskObservacao As ISUMask
    Public WithEvents mskDiagnostico As ISUMask
    Public WithEvents mskDescComp As ISUMask
    Public WithEvents mskOrgaoClasse As ISUMask

    ''' <summary>
    ''' Checks the registrar's inscription number against the type in mskTpIncricao. Type 2 is a
    ''' CPF, which must pass supValidaCPF and not be flagged by EhCPFRepetido. Type 1 is a CNPJ,
    ''' which must pass supValidaCGC. Any other value, including an empty type (Val gives 0), skips
    ''' both checks. On failure, focus goes back to the field and the handler stops before the date
    ''' step below.
    ''' </summary>
    Public Sub msknrInscricao_Leave()
        Try

            If supValidaCampo(mskNrInscricao) Then

                ' Valida CPF / CNPJ
                If supCampoPreenchido(mskNrInscricao) Then
                    If Val(mskTpIncricao.Text) = 2 Then
                        If Not supValidaCPF(mskNrInscricao) Or EhCPFRepetido(mskNrInscricao.Text) Then
                            supVoltaCampo(mskNrInscricao)
                            supSMsgBox("C.P.F. Inválido.", vbExclamation)

                            Exit Sub

                        End If
                    ElseIf Val(mskTpIncricao.Text) = 1 Then
                        If Not supValidaCGC(mskNrInscricao) Then
                            supVoltaCampo(mskNrInscricao)
                            supSMsgBox("C.N.P.J. Inválido.", vbExclamation)

                            Exit Sub

                        End If
                    End If

                    ' Reached only by a filled number that passed its check. If focus had already
                    ' landed on the accident date, it is sent back there.
                    If Form.ActiveControl6 Is mskDtAcidente Then
                        supVoltaCampo(mskDtAcidente)
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the emitter's inscription only when an attendance date exists. With mskDataAtend
    ''' blank, the field may stay empty. The Boolean from supCampoPreenchido is discarded, so the
    ''' handler ends the same way whatever it returns.
    ''' </summary>
    Public Sub mskNroIncricao_Leave()

        Try

            If supValidaCampo(mskNroIncricao) Then

                If Trim(mskDataAtend.Text) = "" Then Exit Sub
                supCampoPreenchido(mskNroIncricao)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over the CATs of the current registration and contract. The three
    ''' identifying fields must be filled first; each one is checked in turn and the first empty one
    ''' ends the click.
    ''' </summary>
    Public Sub mskNumero_ButtonClick()
        Try
            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

            ' The lookup reads every setting from shared globals, so the title and database name
            ' are cleared before this screen's values are written.
            glbTituloConsulta = ""
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Consulta de CAT"

            glbNomeTabela = "PPPCAT"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are matched by position. The first
            ' column is NrCat, shown as "Numero da CAT" with size 20. DtEmissao follows with 15,
            ' then nrCatOrig with 20.
            glbCampo = "[NrCat] [DtEmissao] [nrCatOrig]"
            glbNomeColunas = "[Numero da CAT] [Data] [CAT Original]"
            glbRetorno = "NrCat DtEmissao nrCatOrig"
            glbTamanhoColunas = "20 15 20"

            ' The self-join pairs a reopened CAT with its original inside the same registration
            ' and contract, though only the ppp columns are returned. The contract text is placed
            ' unquoted, so it has to hold a number.
            glbSQL = String.Format("SELECT ppp.NrCat, ppp.DtEmissao, ppp.nrCatOrig, ppp.cdMatricula, ppp.sqContrato
                    FROM PPPCAT as ppp
                    LEFT JOIN PPPCAT AS PPPOrig ON ppp.nrCatOrig = PPPOrig.NrCat
                        AND ppp.cdMatricula = PPPOrig.cdMatricula
                        AND ppp.sqContrato = PPPOrig.sqContrato
                    WHERE PPP.cdMatricula = {0}
                        AND ppp.sqContrato = {1}", glfCdMatricula, mskSqContrato.Text)

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The three reads follow the order listed in glbRetorno: number, emission date,
                ' original CAT.
                mskNumero.Text = supRetiraRetorno()
                mskDtRegistro.Text = supRetiraRetorno()
                txtCatOrig.Text = supRetiraRetorno()

                ' A CAT that points to an original is marked as a reopening. An empty original
                ' number clears the check box.
                If txtCatOrig.Text = "" Then
                    ckReabertura.Value = 0

                Else
                    ckReabertura.Value = 1

                End If

                ' Focus returns to the number and a TAB is sent, so the screen moves on as if the
                ' user had typed the number and tabbed out.
                supVoltaCampo(mskNumero)
                SendKeys("{TAB}", False)

                ' Clearing the selection keeps a later lookup from seeing this pick as still
                ' pending.
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the typed number to one PPPCAT row and prepares the screen. It either finds a
    ''' stored CAT and fills every field, or finds none and opens a blank edit.
    ''' </summary>
    Public Sub mskNumero_Leave()
        Dim strSQL      As String = ""
        Dim pRsTabela   As DAORecordset

        Try

            ' Without a name, registration or contract, the number is wiped so that no CAT stays
            ' tied to an incomplete key.
            If Not supCampoPreenchido(txtNmFuncionario) Then mskNumero.Text = "" : Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then mskNumero.Text = "" : Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then mskNumero.Text = "" : Exit Sub
            If Not supValidaCampo(mskNumero) Then Exit Sub
            If Not supCampoPreenchido(mskNumero) Then Exit Sub

            'Busca Data de Admissão
            glfDtAdmissao = BuscaInformacaoFuncionario(glfCdMatricula, CStr(glbSqContrato), "dtAdmissao")

            '### Verificação de CAT DUPLICADA
            strSQL = "SELECT COUNT(1) as qtd"
            strSQL = strSQL & "  FROM PPPCAT"
            ' Double quotes inside the number are doubled for the SQL literal. For example, 12"3
            ' becomes "12""3".
            strSQL = strSQL & " WHERE NrCat = """ & Replace(mskNumero.Text, """", """""") & """"
            strSQL = strSQL & "   AND sqContrato = " & mskSqContrato.Text
            strSQL = strSQL & "   AND cdMatricula = " & glfCdMatricula

            ' The date narrows the match only once it is known. A number typed with no date can
            ' match several emissions.
            If mskDtRegistro.Text <> "" Then
                strSQL = strSQL & "   AND DtEmissao = " & funSQLAjustaData(mskDtRegistro.Text)

            End If

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, pRsTabela) Then Exit Sub

            ' More than one match means the same number exists with different emission dates.
            ' Example: number 500 stored on two dates with the date field blank gives qtd = 2, and
            ' the user must choose which one. A count of 0 or 1 falls through to the full load.
            If pRsTabela("qtd").Value > 1 Then
                glbTituloConsulta = ""

                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Consulta de CAT"

                glbNomeTabela = "PPPCAT"
                glbCampo = "[NrCat] [DtEmissao] [nrCatOrig]"
                glbNomeColunas = "[Numero da CAT] [Data] [CAT Original]"
                glbRetorno = "NrCat DtEmissao nrCatOrig"
                glbTamanhoColunas = "20 15 20"

                ' This is the button's query, further limited to the typed number, so the list
                ' holds only its emissions.
                glbSQL = String.Format("SELECT ppp.NrCat, ppp.DtEmissao, ppp.nrCatOrig, ppp.cdMatricula, ppp.sqContrato
                        FROM PPPCAT as ppp
                        LEFT JOIN PPPCAT AS PPPOrig ON ppp.nrCatOrig = PPPOrig.NrCat
                            AND ppp.cdMatricula = PPPOrig.cdMatricula
                            AND ppp.sqContrato = PPPOrig.sqContrato
                        WHERE PPP.cdMatricula = {0}
                            AND ppp.sqContrato = {1}
                            AND ppp.NrCat = ""{2}""", glfCdMatricula, mskSqContrato.Text, Replace(mskNumero.Text, """", """"""))

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    mskNumero.Text = supRetiraRetorno()
                    mskDtRegistro.Text = supRetiraRetorno()
                    txtCatOrig.Text = supRetiraRetorno()

                    If txtCatOrig.Text = "" Then
                        ckReabertura.Value = 0

                    Else
                        ckReabertura.Value = 1

                    End If

                    supVoltaCampo(mskNumero)
                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                Else
                    ' A cancelled choice leaves focus on the number so it can be re-entered.
                    supVoltaCampo(mskNumero)
                    Exit Sub

                End If

                ' Both branches stop here; the row load below runs only when the field is left
                ' again.
                Exit Sub

            End If

            ' Reads every stored column of the CAT using the same key and optional date as the
            ' duplicate check.
            strSQL = "SELECT NrCat "
            strSQL = strSQL & "     , cdMatricula "
            strSQL = strSQL & "     , sqContrato "
            strSQL = strSQL & "     , DtEmissao "
            strSQL = strSQL & "     , tpRegistrador "
            strSQL = strSQL & "     , tpInsc "
            strSQL = strSQL & "     , nrInsc "
            strSQL = strSQL & "     , dtAcid "
            strSQL = strSQL & "     , tpAcid "
            strSQL = strSQL & "     , hrAcid "
            strSQL = strSQL & "     , hrsTrabAntesAcid "
            strSQL = strSQL & "     , tpCat "
            strSQL = strSQL & "     , indCatParcial "
            strSQL = strSQL & "     , indCatObito "
            strSQL = strSQL & "     , indComunPolicia "
            strSQL = strSQL & "     , codSitGeradora "
            strSQL = strSQL & "     , iniciatCAT "
            strSQL = strSQL & "     , dsobservaçãoCAt "
            strSQL = strSQL & "     , tpLocal "
            strSQL = strSQL & "     , dscLocal "
            strSQL = strSQL & "     , dscLograd "
            strSQL = strSQL & "     , nrLograd "
            strSQL = strSQL & "     , cdMunicipio "
            strSQL = strSQL & "     , cdUf "
            strSQL = strSQL & "     , cdPais "
            strSQL = strSQL & "     , cnpjLocalAcid "
            strSQL = strSQL & "     , codParteAting "
            strSQL = strSQL & "     , Lateralidade "
            strSQL = strSQL & "     , codAgntCausador "
            strSQL = strSQL & "     , codCNES "
            strSQL = strSQL & "     , dtAtendimento "
            strSQL = strSQL & "     , hrAtendimento "
            strSQL = strSQL & "     , indInternacao "
            strSQL = strSQL & "     , idurTra "
            strSQL = strSQL & "     , indAfast "
            strSQL = strSQL & "     , dscLesao "
            strSQL = strSQL & "     , dscComLesao "
            strSQL = strSQL & "     , diagProvavel "
            strSQL = strSQL & "     , codCID "
            strSQL = strSQL & "     , observacaoAtest "
            strSQL = strSQL & "     , nmEmit "
            strSQL = strSQL & "     , ideOC "
            strSQL = strSQL & "     , nrOC "
            strSQL = strSQL & "     , cdPaisOC "
            strSQL = strSQL & "     , cdUfOC "
            strSQL = strSQL & "     , dtCatOrig "
            strSQL = strSQL & "     , nrCatOrig "
            strSQL = strSQL & "  FROM PPPCAT "
            strSQL = strSQL & " WHERE NrCat = """ & Replace(mskNumero.Text, """", """""") & """"
            strSQL = strSQL & "   AND sqContrato = " & mskSqContrato.Text
            strSQL = strSQL & "   AND cdMatricula = " & glfCdMatricula
            If mskDtRegistro.Text <> "" Then strSQL = strSQL & "   AND DtEmissao = " & funSQLAjustaData(mskDtRegistro.Text)

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, pRsTabela) Then Exit Sub

            ' From here on the number and the specific-lookup button are locked, so the key cannot
            ' change while the row is edited.
            ocxtAcidenteTrabalho.Enabled = True
            TrocaTab(ocxtAcidenteTrabalho, 0)
            mskNumero.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False

            ' No row means a new CAT: glfEdicao is False and all fields are opened for entry.
            If pRsTabela.EOF Then
                glfEdicao = False

                subControlaEdicao(True)

            Else
                glfEdicao = True

                mskDtRegistro.Text = pRsTabela("DtEmissao").Value

                ' Coded columns are turned into display text through glfESocialValida. The table
                ' is chosen by the control's Tag and the stored value is looked up in it.
                mskTpRegistro.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), pRsTabela("tpRegistrador").Value)

                mskTpIncricao.Text = subPreencheCampoTpIncricao(pRsTabela("tpInsc").Value)

                ' The type field's leave handler runs after the type is set and before
                ' mskNrInscricao receives the stored number.
                mskTpIncricao_Leave()

                mskNrInscricao.Text = pRsTabela("nrInsc").Value

                '"indComunPolicia"
                glfESocialValida.DefinirComboBoxIndexPorItemData(cmbComunPolic, pRsTabela("indComunPolicia").Value)

                '"indCatObito"
                glfESocialValida.DefinirComboBoxIndexPorItemData(cmbObito, pRsTabela("indCatObito").Value)

                '"indCatParcial"
                glfESocialValida.DefinirComboBoxIndexPorItemData(cmbCatParcial, pRsTabela("indCatParcial").Value)

                mskObs.Text = pRsTabela("dsobservaçãoCAt").Value

                mskEmissorCAT.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), pRsTabela("iniciatCAT").Value)

                mskSitGeradora.Text = subPreencheCampoSitGeradora(pRsTabela("codSitGeradora").Value)

                mskTpCAT.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), pRsTabela("tpCat").Value)

                mskHorasTrab.Text = pRsTabela("hrsTrabAntesAcid").Value

                mskHrAcidente.Text = pRsTabela("hrAcid").Value

                '"tpAcid"
                mskTpAcidente.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), pRsTabela("tpAcid").Value)

                mskDtAcidente.Text = pRsTabela("dtAcid").Value

                mskCNPJ.Text = pRsTabela("cnpjLocalAcid").Value

                ' A municipality code of 0 or a non-numeric value is shown as blank rather than as
                ' 0.
                mskMunicAcidente.Text = If(Val(pRsTabela("cdMunicipio").Value) > 0, pRsTabela("cdMunicipio").Value, "")
                ' The accident state and country go to form-level fields because no control here
                ' displays them.
                glfCdUFAcidente = pRsTabela("cdUF").Value
                glfCdPaisAcidente = pRsTabela("cdPais").Value

                mskNumeroAcidente.Text = pRsTabela("nrLograd").Value

                mskEndAcidente.Text = pRsTabela("dscLograd").Value

                mskDscLocal.Text = pRsTabela("dscLocal").Value

                mskTpLocal.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), pRsTabela("tpLocal").Value)

                mskAgente.Text = subPreencheCampoAgenteCausad(pRsTabela("codAgntCausador").Value)

                mskLater.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskLater.Tag), pRsTabela("Lateralidade").Value)

                mskParteAtingida.Text = subPreencheCampoParteAtingida(pRsTabela("codParteAting").Value)

                mskObservacao.Text = pRsTabela("observacaoAtest").Value

                '"indAfast"
                glfESocialValida.DefinirComboBoxIndexPorItemData(cmbAfastado, pRsTabela("indAfast").Value)

                '"indInternacao"
                glfESocialValida.DefinirComboBoxIndexPorItemData(cmbIdInternacao, pRsTabela("indInternacao").Value)

                mskCID.Text = pRsTabela("codCID").Value

                mskDiagnostico.Text = pRsTabela("diagProvavel").Value

                mskDescComp.Text = pRsTabela("dscComLesao").Value

                mskLesao.Text = subPreencheCampoLesao(pRsTabela("dscLesao").Value)

                mskDurTratamento.Text = pRsTabela("idurTra").Value

                mskHoraAtend.Text = pRsTabela("hrAtendimento").Value

                mskDataAtend.Text = pRsTabela("dtAtendimento").Value

                mskNroCNES.Text = pRsTabela("codCNES").Value

                'Estoro a UF do Emitente
                glfCdEstadoEmitente = pRsTabela("cdUfOC").Value
                'Estoro o Pais do Emitente
                glfCdPaisEmitente = pRsTabela("cdPaisOC").Value

                mskNroIncricao.Text = pRsTabela("nrOC").Value

                '"ideOC"
                mskOrgaoClasse.Text = glfESocialValida.RetornaCampoItemCD(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), pRsTabela("ideOC").Value)

                mskNomeEmitente.Text = pRsTabela("nmEmit").Value

                ' A null dtCatOrig leaves glfDatCatOrig with whatever value it held before.
                lblDataCAT.Caption = "Data da CAT Original: " & pRsTabela("dtCatOrig").Value

                If Not IsNull(pRsTabela("dtCatOrig").Value) Then
                    glfDatCatOrig = CDate(pRsTabela("dtCatOrig").Value)

                End If

                txtCatOrig.Text = pRsTabela("nrCatOrig").Value

                ' Counts the CATs that name this one, by number and emission date, as their
                ' original. pRsTabela is reused for this query only after every value of the
                ' loaded row has been copied out.
                strSQL = String.Format("SELECT COUNT(1) qtdCat
                            FROM PPPCAT cat
                            WHERE cat.nrCatOrig = '{0}'
                                AND cat.dtCatOrig = {1}
                                AND cat.sqContrato = {2}
                                AND cat.cdMatricula = {3}", Replace(mskNumero.Text, "'", "''"), funSQLAjustaData(mskDtRegistro.Text), mskSqContrato.Text, glfCdMatricula)

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, pRsTabela) Then Exit Sub

                'Verifica se é Reaberutura de uma CAT Existente
                If pRsTabela("qtdCat").Value = 0 Then
                    ' No reopening refers to this CAT, so it stays editable. Lost-focus logic is
                    ' fired and the cursor goes to the emission date.
                    subControlaEdicao(True)
                    supDisparaLostFocus()
                    supVoltaCampo(mskDtRegistro)

                Else
                    ' At least one reopening cites this CAT (qtdCat of 1 or more), so its fields
                    ' are locked. States are loaded so the stored codes can still be shown.
                    subControlaEdicao(False)
                    subCarregaEstados()

                    ' Focus moves on and the first tab is shown again.
                    SendKeys("{TAB}", False)
                    TrocaTab(ocxtAcidenteTrabalho, 0)

                End If

            End If

        Catch ex As Exception
            ' Any error in the load is passed to the library handler. Controls filled before the
            ' failure keep their values.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
