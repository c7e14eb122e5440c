' Saves, clears and links a workplace-accident communication (CAT) record in table PPPCAT through
' a form controller. The save routine validates the screen, then builds an INSERT when glfEdicao
' is False or an UPDATE otherwise, runs it, and clears the form on success. Clearing resets the
' controls and the original-CAT state. The txtCatOrig handlers let the user pick or type the CAT
' being reopened: they share glfDatCatOrig, where "00:00:00" means no original date is chosen.
' Once an original is confirmed, its row is loaded through preencheCat.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6.Util

Partial Public Class clrCAT
	Inherits SULibrary.SUControlador

    'VARIÁVEIS DE CONTROLE DE ESTADOS DOS OBJETOS

    '  "Primary Key's" -
    Public glfCdMatricula As Object = ""

    ''' <summary>
    ''' Like glfCdMatricula above, these are late-bound Object fields. glfCdMatricula starts as an
    ''' empty string and gets its value when an employee selection completes; the original-CAT
    ''' queries write it into SQL unquoted.
    ''' </summary>
    Public glfDtAdmissao As Object = ""
	'  "Tabela Pai" -
	Public glfSqContrato As Object

    ''' <summary>
    ''' Saves the screen to PPPCAT. If funValidaCampo fails, nothing is built. Text values go
    ''' through supDuplicaAspas inside double quotes, while numeric and coded values are written
    ''' bare. If execution fails, the form keeps its input; only success clears it.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim slsSQL As String

        Try

            'VALIDA CAMPO DA TELA ANTES DE GRAVAR
            If Not funValidaCampo() Then Exit Sub

            'INCLUSÃO
            If glfEdicao = False Then
                ' The column list order must match the order of the VALUES pieces appended below
                ' one for one, so any added column needs a value at the same position.
                slsSQL = " INSERT INTO PPPCAT "
                slsSQL = slsSQL & "  ( NrCat, cdMatricula, sqContrato, "
                slsSQL = slsSQL & "    DtEmissao, "
                slsSQL = slsSQL & "    tpRegistrador, tpInsc, "
                slsSQL = slsSQL & "    nrInsc, "
                slsSQL = slsSQL & "    dtAcid, tpAcid, "
                slsSQL = slsSQL & "    hrAcid, "
                slsSQL = slsSQL & "    hrsTrabAntesAcid, "
                slsSQL = slsSQL & "    tpCat, indCatParcial, indCatObito, "
                slsSQL = slsSQL & "    indComunPolicia, "
                slsSQL = slsSQL & "    codSitGeradora, iniciatCAT, "
                slsSQL = slsSQL & "    dsobservaçãoCAt, "
                slsSQL = slsSQL & "    tpLocal, "
                slsSQL = slsSQL & "    dscLocal, "
                slsSQL = slsSQL & "    dscLograd,"
                slsSQL = slsSQL & "    nrLograd,"
                slsSQL = slsSQL & "    cdMunicipio,"
                slsSQL = slsSQL & "    cdUf, "
                slsSQL = slsSQL & "    cdPais, "
                slsSQL = slsSQL & "    cnpjLocalAcid,"
                slsSQL = slsSQL & "    codParteAting, Lateralidade, codAgntCausador, "
                slsSQL = slsSQL & "    codCNES, "
                slsSQL = slsSQL & "    dtAtendimento, "
                slsSQL = slsSQL & "    hrAtendimento, "
                slsSQL = slsSQL & "    indInternacao, "
                slsSQL = slsSQL & "    idurTra, "
                slsSQL = slsSQL & "    indAfast, dscLesao, "
                slsSQL = slsSQL & "    dscComLesao, "
                slsSQL = slsSQL & "    diagProvavel, "
                slsSQL = slsSQL & "    codCID, "
                slsSQL = slsSQL & "    observacaoAtest, "
                slsSQL = slsSQL & "    nmEmit, "
                slsSQL = slsSQL & "    ideOC, "
                slsSQL = slsSQL & "    nrOC, "
                slsSQL = slsSQL & "    cdufOC, "
                slsSQL = slsSQL & "    cdPaisOC, "
                slsSQL = slsSQL & "    dtCatOrig, "
                slsSQL = slsSQL & "    nrCatOrig) "
                slsSQL = slsSQL & " VALUES "
                ' The CAT number is a text key, so it is quoted. The UPDATE branch uses the same
                ' value to find the row.
                slsSQL = slsSQL & String.format(" ( ""{0}"" ", supDuplicaAspas(mskNumero.Text))
                ' The employee registration comes from glbCdMatricula and is written unquoted, as
                ' a number.
                slsSQL = slsSQL & String.format(" , {0}", glbCdMatricula)
                ' Val takes the leading numeric part of the text, so "12a" gives 12 and an empty
                ' box gives 0.
                slsSQL = slsSQL & String.format(" , {0} ", Val(mskSqContrato.Text))
                ' funSQLAjustaData returns the complete date literal, so no quotes are added
                ' around it here.
                slsSQL = slsSQL & String.format(" , {0} ", funSQLAjustaData(mskDtRegistro.Text))
                ' Coded fields take two steps: RetornaCampoID resolves the field from the mask's
                ' Tag, then RetornaCampoItemID maps the displayed FormattedText to the item id
                ' that is stored.
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), mskTpRegistro.FormattedText))
                slsSQL = slsSQL & String.format(" , {0} ", glfPkTpInscricao)
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskNrInscricao.Text))
                slsSQL = slsSQL & String.format(" , {0} ", funSQLAjustaData(mskDtAcidente.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), mskTpAcidente.FormattedText))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskHrAcidente.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskHorasTrab.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), mskTpCAT.FormattedText))
                ' These three combos read Itemdata at ListIndex without the ListIndex check used
                ' for internação and afastado below, so they depend on an item being selected.
                slsSQL = slsSQL & String.format(" , {0} ", cmbCatParcial.Itemdata(cmbCatParcial.ListIndex))
                slsSQL = slsSQL & String.format(" , {0} ", cmbObito.Itemdata(cmbObito.ListIndex))
                slsSQL = slsSQL & String.format(" , {0} ", cmbComunPolic.Itemdata(cmbComunPolic.ListIndex))
                slsSQL = slsSQL & String.format(" , {0} ", glfPkSitGeradora)
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), mskEmissorCAT.FormattedText))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskObs.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), mskTpLocal.FormattedText))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskDscLocal.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskEndAcidente.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskNumeroAcidente.Text))
                slsSQL = slsSQL & String.format(" , {0} ", Val(mskMunicAcidente.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfCdUFAcidente)
                slsSQL = slsSQL & String.format(" , {0} ", glfCdPaisAcidente)
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskCNPJ.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfPkParteAtingida)
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskLater.Tag), mskLater.FormattedText))
                slsSQL = slsSQL & String.format(" , {0} ", glfPkAgente)
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskNroCNES.Text))
                slsSQL = slsSQL & String.format(" , {0} ", funSQLAjustaData(mskDataAtend.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskHoraAtend.Text))
                ' With no selection (ListIndex -1), 0 is written instead of reading Itemdata.
                If cmbIdInternacao.ListIndex >= 0 Then
                    slsSQL = slsSQL & String.format(" , {0} ", cmbIdInternacao.Itemdata(cmbIdInternacao.ListIndex))
                Else
                    slsSQL = slsSQL & " , 0"
                End If
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskDurTratamento.Text))
                If cmbAfastado.ListIndex >= 0 Then
                    slsSQL = slsSQL & String.format(" , {0} ", cmbAfastado.Itemdata(cmbAfastado.ListIndex))
                Else
                    slsSQL = slsSQL & " , 0"
                End If
                slsSQL = slsSQL & String.format(" , {0} ", glfPkLesao)
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskDescComp.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskDiagnostico.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskCID.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskObservacao.Text))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskNomeEmitente.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), mskOrgaoClasse.FormattedText))
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(mskNroIncricao.Text))
                slsSQL = slsSQL & String.format(" , {0} ", glfCdEstadoEmitente)
                slsSQL = slsSQL & String.format(" , {0} ", glfCdPaisEmitente)
                ' The original CAT date is stored only when the reopening box is checked;
                ' otherwise the literal NULL goes in. The unquoted NULL works because
                ' funSQLAjustaData already supplies its own literal.
                slsSQL = slsSQL & String.format(" , {0} ", If(ckReabertura.Value <> 0, funSQLAjustaData(glfDatCatOrig), "NULL"))
                ' The original CAT number is written from txtCatOrig whatever the state of the
                ' reopening box.
                slsSQL = slsSQL & String.format(" , ""{0}"" ", supDuplicaAspas(txtCatOrig.Text))
                slsSQL = slsSQL & " ) "
                'ALTERAÇÃO
            Else

                ' Every non-key column is rewritten from the screen. NrCat, cdMatricula and
                ' sqContrato appear only in the WHERE clause. DtEmissao is both set and matched
                ' with the same mskDtRegistro value, so the row matched is the one whose stored
                ' emission date equals the date on screen.
                slsSQL = " UPDATE PPPCAT "
                slsSQL = slsSQL & String.format("   SET DtEmissao = {0} ", funSQLAjustaData(mskDtRegistro.Text))
                slsSQL = slsSQL & String.format("      ,tpRegistrador = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), mskTpRegistro.FormattedText))
                slsSQL = slsSQL & String.format("      ,tpInsc = {0} ", glfPkTpInscricao)
                slsSQL = slsSQL & String.format("      ,nrInsc = ""{0}"" ", supDuplicaAspas(mskNrInscricao.Text))
                slsSQL = slsSQL & String.format("      ,dtAcid = {0} ", funSQLAjustaData(mskDtAcidente.Text))
                slsSQL = slsSQL & String.format("      ,tpAcid = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), mskTpAcidente.FormattedText))
                slsSQL = slsSQL & String.format("      ,hrAcid = ""{0}"" ", supDuplicaAspas(mskHrAcidente.Text))
                slsSQL = slsSQL & String.format("      ,hrsTrabAntesAcid = ""{0}"" ", supDuplicaAspas(mskHorasTrab.Text))
                slsSQL = slsSQL & String.format("      ,tpCat = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), mskTpCAT.FormattedText))
                slsSQL = slsSQL & String.format("      ,indCatParcial = {0} ", cmbCatParcial.Itemdata(cmbCatParcial.ListIndex))
                slsSQL = slsSQL & String.format("      ,indCatObito = {0} ", cmbObito.Itemdata(cmbObito.ListIndex))
                slsSQL = slsSQL & String.format("      ,indComunPolicia = {0} ", cmbComunPolic.Itemdata(cmbComunPolic.ListIndex))
                slsSQL = slsSQL & String.format("      ,codSitGeradora =  {0} ", glfPkSitGeradora)
                slsSQL = slsSQL & String.format("      ,iniciatCAT = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), mskEmissorCAT.FormattedText))
                slsSQL = slsSQL & String.format("      ,dsobservaçãoCAt = ""{0}"" ", supDuplicaAspas(mskObs.Text))
                slsSQL = slsSQL & String.format("      ,tpLocal = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), mskTpLocal.FormattedText))
                slsSQL = slsSQL & String.format("      ,dscLocal = ""{0}"" ", supDuplicaAspas(mskDscLocal.Text))
                slsSQL = slsSQL & String.format("      ,dscLograd = ""{0}"" ", supDuplicaAspas(mskEndAcidente.Text))
                slsSQL = slsSQL & String.format("      ,nrLograd = ""{0}"" ", supDuplicaAspas(mskNumeroAcidente.Text))
                slsSQL = slsSQL & String.format("      ,cdMunicipio = {0} ", Val(mskMunicAcidente.Text))
                slsSQL = slsSQL & String.format("      ,cdPais = {0} ", glfCdPaisAcidente)
                slsSQL = slsSQL & String.format("      ,cdUf = {0} ", glfCdUFAcidente)
                slsSQL = slsSQL & String.format("      ,cnpjLocalAcid = ""{0}"" ", supDuplicaAspas(mskCNPJ.Text))
                slsSQL = slsSQL & String.format("      ,codParteAting = {0} ", glfPkParteAtingida)
                slsSQL = slsSQL & String.format("      ,Lateralidade = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskLater.Tag), mskLater.FormattedText))
                slsSQL = slsSQL & String.format("      ,codAgntCausador = {0} ", glfPkAgente)
                slsSQL = slsSQL & String.format("      ,codCNES = ""{0}"" ", supDuplicaAspas(mskNroCNES.Text))
                slsSQL = slsSQL & String.format("      ,dtAtendimento = {0} ", funSQLAjustaData(mskDataAtend.Text))
                slsSQL = slsSQL & String.format("      ,hrAtendimento = ""{0}"" ", supDuplicaAspas(mskHoraAtend.Text))
                If cmbIdInternacao.ListIndex >= 0 Then
                    slsSQL = slsSQL & String.format("      ,indInternacao = {0} ", cmbIdInternacao.Itemdata(cmbIdInternacao.ListIndex))
                Else
                    slsSQL = slsSQL & "      ,indInternacao = 0 "
                End If
                slsSQL = slsSQL & String.format("      ,idurTra = ""{0}"" ", supDuplicaAspas(mskDurTratamento.Text))
                If cmbAfastado.ListIndex >= 0 Then
                    slsSQL = slsSQL & String.format("      ,indAfast = {0} ", cmbAfastado.Itemdata(cmbAfastado.ListIndex))
                Else
                    slsSQL = slsSQL & "      ,indAfast = -1 "
                End If
                slsSQL = slsSQL & String.format("      ,dscLesao = {0} ", glfPkLesao)
                slsSQL = slsSQL & String.format("      ,dscComLesao = ""{0}""", supDuplicaAspas(mskDescComp.Text))
                slsSQL = slsSQL & String.format("      ,diagProvavel = ""{0}""", supDuplicaAspas(mskDiagnostico.Text))
                slsSQL = slsSQL & String.format("      ,codCID = ""{0}""", supDuplicaAspas(mskCID.Text))
                slsSQL = slsSQL & String.format("      ,observacaoAtest = ""{0}""", supDuplicaAspas(mskObservacao.Text))
                slsSQL = slsSQL & String.format("      ,nmEmit = ""{0}""", supDuplicaAspas(mskNomeEmitente.Text))
                slsSQL = slsSQL & String.format("      ,ideOC = {0} ", glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskOrgaoClasse.Tag), mskOrgaoClasse.FormattedText))
                slsSQL = slsSQL & String.format("      ,nrOC = ""{0}"" ", supDuplicaAspas(mskNroIncricao.Text))
                slsSQL = slsSQL & String.format("      ,cdPaisOC = {0}", glfCdPaisEmitente)
                slsSQL = slsSQL & String.format("      ,cdufOC = ""{0}"" ", glfCdEstadoEmitente)
                slsSQL = slsSQL & String.format("      ,dtCatOrig = {0} ", If(ckReabertura.Value <> 0, funSQLAjustaData(glfDatCatOrig), "NULL"))
                slsSQL = slsSQL & String.format("      ,nrCatOrig = ""{0}"" ", supDuplicaAspas(txtCatOrig.Text))
                ' The WHERE clause uses the same four values the INSERT used for NrCat,
                ' cdMatricula, sqContrato and DtEmissao.
                slsSQL = slsSQL & String.format(" WHERE NrCat = ""{0}""", supDuplicaAspas(mskNumero.Text))
                slsSQL = slsSQL & String.format("   AND cdMatricula = {0} ", glbCdMatricula)
                slsSQL = slsSQL & String.format("   AND sqContrato = {0}", Val(mskSqContrato.Text))
                slsSQL = slsSQL & String.format("   AND DtEmissao = {0}", funSQLAjustaData(mskDtRegistro.Text))
            End If

            ' Mode 0 runs the statement without reading rows back. A False result leaves the form
            ' as it is so the user can correct it and save again.
            If Not supCreateRecordset(slsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then Exit Sub

            ' After a successful save, the screen returns to the empty new-entry state.
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state. It shows the first tab and disables the tab
    ''' control, clears all form objects, sets every combo to no selection, resets the original-CAT
    ''' fields and sentinel, re-enables the employee search fields, disables Grava and Exclui, and
    ''' puts focus on the employee name.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call TrocaTab(Me.ocxtAcidenteTrabalho, 0)
            Me.ocxtAcidenteTrabalho.Enabled = False

            Call supLimpaObjetosForm(Me.Form)

            ' ListIndex -1 is the no-selection state. For internação and afastado, the save
            ' routine checks for it and substitutes defaults.
            cmbCatParcial.ListIndex = -1
            cmbObito.ListIndex = -1
            cmbComunPolic.ListIndex = -1
            cmbIdInternacao.ListIndex = -1
            cmbAfastado.ListIndex = -1

            mskNumero.Clear()
            txtCatOrig.Clear()
            ckReabertura.Value = 0
            txtCatOrig.Enabled = False
            lblDataCAT.Caption = ""
            Me.txtNmFuncionario.Enabled = True
            Me.txtCdMatricula.Enabled = True
            Me.CmdBotaoConsultaEspecifica.Enabled = True
            Me.mskTpIncricao.Enabled = False
            Me.mskNrInscricao.Enabled = False

            ' This prefix is needed because the lookup later appends the chosen date to the
            ' caption's current text.
            lblDataCAT.Caption = "Data da CAT Original:"
            ' Sentinel meaning no original date is chosen. txtCatOrig_Leave checks it to decide
            ' whether to filter by DtEmissao.
            glfDatCatOrig = "00:00:00"

            mskNumero.Enabled = True


            ' Grava and Exclui are disabled after this call, so they end up disabled whatever
            ' subControlaEdicao set.
            Call subControlaEdicao(True)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            supVoltaCampo(txtNmFuncionario)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Editing the original CAT number drops any date picked earlier. Resetting the sentinel keeps
    ''' Leave from filtering on a stale date, and resetting the caption gives the next lookup a
    ''' clean prefix to append to.
    ''' </summary>
    Public Sub txtCatOrig_Change()

        Try

            glfDatCatOrig = "00:00:00"
            lblDataCAT.Caption = "Data da CAT Original:"

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared lookup, which is configured entirely through glb* globals set before
    ''' supConsultaTabela runs. It offers the same employee and contract's CATs that are not
    ''' reopenings themselves (empty or null nrCatOrig), excluding the CAT being edited.
    ''' </summary>
    Public Sub txtCatOrig_ButtonClick()

        Try

            glbTituloConsulta = ""
            glbNomeDatabase = ""

            'INFORMAÇÃO SOBRE O BANCO DE DADOS 
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Numero da CAT Original"
            glbNomeTabela = "PPPCAT"
            glbCampo = "[NrCat] [DtEmissao]"
            glbNomeColunas = "[Numero da CAT] [Data]"
            ' supRetiraRetorno is called twice below and returns these in this order, number first
            ' and then date, so the two lines reading them must keep that order.
            glbRetorno = "NrCat DtEmissao"
            ' Space-separated entries, one per column, in the same order as glbCampo and
            ' glbNomeColunas.
            glbTamanhoColunas = "25 10"
            ' This SQL uses single-quoted literals, so single quotes in the CAT number are doubled
            ' with Replace; an input of O'1 becomes 'O''1'.
            glbSQL = String.format("SELECT ppp.NrCat, ppp.DtEmissao
                    FROM PPPCAT AS ppp
                    WHERE (ppp.nrCatOrig = '' OR ppp.nrCatOrig IS NULL )
                        AND ppp.sqContrato = {0}
                        AND ppp.cdMatricula = {1}
                        AND ppp.NrCat <> '{2}'", Val(mskSqContrato.Text), glfCdMatricula, Replace(mskNumero.Text, "'", "''"))

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the user closed the lookup without choosing anything,
            ' so the field stays as it was.
            If glbItemSelect <> "" Then
                txtCatOrig.Text = supRetiraRetorno()
                glfDatCatOrig = supRetiraRetorno()
                ' The date is appended to the caption prefix set by the clear and change handlers.
                lblDataCAT.Caption += glfDatCatOrig
                supVoltaCampo(txtCatOrig)
                ' Focus goes back to txtCatOrig first, so the TAB moves on from that field to the
                ' next one.
                SendKeys("{TAB}", False)
                ' Clearing the selection keeps a later lookup from reading this one as its result.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Confirms the typed original CAT number. Empty input is ignored. The number is looked up
    ''' among the employee's non-reopened CATs. If several rows match (the same number with
    ''' different emission dates), the lookup opens restricted to that number. One row is taken
    ''' directly. No rows shows a message and returns focus. Then the full original row is loaded
    ''' and passed to preencheCat.
    ''' </summary>
    Public Sub txtCatOrig_Leave()

        Dim sSQL As String
        Dim rdIniciatCat As VBLibrary.DAORecordset = Nothing

        Try

            If Not supValidaCampo(Me.txtCatOrig) Then Exit Sub

            If Not supCampoPreenchido(Me.txtCatOrig) Then Exit Sub

            sSQL = String.format("SELECT ppp.NrCat, ppp.DtEmissao
                    FROM PPPCAT AS ppp
                    WHERE (ppp.nrCatOrig = '' OR ppp.nrCatOrig IS NULL )
                        AND ppp.sqContrato = {0}
                        AND ppp.cdMatricula = {1}
                        AND ppp.NrCat <> ""{2}""
                        AND ppp.NrCat = ""{3}""", Val(mskSqContrato.Text), glfCdMatricula, supDuplicaAspas(mskNumero.Text), supDuplicaAspas(txtCatOrig.Text))

            ' The date is added to the filter only after a specific date has been chosen; with the
            ' sentinel, every emission date of that number matches.
            If glfDatCatOrig <> "00:00:00" Then sSQL &= " AND ppp.DtEmissao = " & funSQLAjustaData(glfDatCatOrig)

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SORecordset, glbPlataforma, rdIniciatCat) Then Exit Sub

            ' Several rows can match only when the same NrCat exists with different DtEmissao
            ' values for this employee and contract, so the user chooses the date.
            If rdIniciatCat.RecordCount > 1 Then
                glbTituloConsulta = ""
                glbNomeDatabase = ""

                'INFORMAÇÃO SOBRE O BANCO DE DADOS 
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Numero da CAT Original"
                glbNomeTabela = "PPPCAT"
                glbCampo = "[NrCat] [DtEmissao]"
                glbNomeColunas = "[Numero da CAT] [Data]"
                glbRetorno = "NrCat DtEmissao"
                glbTamanhoColunas = "25 10"
                glbSQL = String.format("SELECT ppp.NrCat, ppp.DtEmissao
                        FROM PPPCAT AS ppp
                        WHERE (ppp.nrCatOrig = '' OR ppp.nrCatOrig IS NULL )
                            AND ppp.sqContrato = {0}
                            AND ppp.cdMatricula = {1}
                            AND ppp.NrCat <> ""{2}""
                            AND ppp.NrCat = ""{3}""", Val(mskSqContrato.Text), glfCdMatricula, supDuplicaAspas(mskNumero.Text), supDuplicaAspas(txtCatOrig.Text))

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    txtCatOrig.Text = supRetiraRetorno()
                    glfDatCatOrig = supRetiraRetorno()
                    ' Same append as in the button lookup: the chosen date follows the caption
                    ' prefix.
                    lblDataCAT.Caption &= glfDatCatOrig
                    supVoltaCampo(txtCatOrig)
                    SendKeys("{TAB}", False)
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                End If

            ElseIf Not rdIniciatCat.EOF Then
                ' Exactly one candidate, so its number and date are taken without asking. The
                ' caption is rebuilt from the prefix here instead of being appended to.
                Me.txtCatOrig.Text = rdIniciatCat("NrCat").Value
                glfDatCatOrig = rdIniciatCat("DtEmissao").Value
                lblDataCAT.Caption = "Data da CAT Original: " & glfDatCatOrig
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Else
                ' No candidate matched. The user is told, focus returns to the field, and the full
                ' record is never loaded.
                supSMsgBox("Número da CAT Original Inválido", 48)
                supVoltaCampo(Me.txtCatOrig)
                Exit Sub
            End If

            ' The same recordset variable is reused to fetch the complete original row by its full
            ' key, now that number and date are both fixed.
            sSQL = String.format("SELECT *
                    FROM PPPCAT ppp
                    WHERE ppp.NrCat = '{0}'
                        AND ppp.DtEmissao = {1}
                        AND ppp.cdMatricula = {2}
                        AND ppp.sqContrato = {3}", Replace(txtCatOrig.Text, "'", "''"), funSQLAjustaData(glfDatCatOrig), glfCdMatricula, Val(mskSqContrato.Text))

            If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SORecordset, glbPlataforma, rdIniciatCat) Then Exit Sub

            ' The form is filled only when the keyed row exists.
            If Not rdIniciatCat.EOF Then preencheCat(rdIniciatCat)

            ' If focus has already moved to the registration date, supVoltaCampo is applied to it
            ' again.
            If Me.Form.ActiveControl6 Is mskDtRegistro Then supVoltaCampo(mskDtRegistro)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        Finally

            ' The Finally block closes whatever recordset the variable holds on every exit path,
            ' including the Exit Sub calls inside the Try.
            If rdIniciatCat IsNot Nothing Then rdIniciatCat.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Returns True when strCPF equals eleven repetitions of CStr(i) for i from 1 to 11; for i = 3
    ''' the comparison string is "33333333333". Zero is outside the loop, so "00000000000" returns
    ''' False.
    ''' </summary>
    Private Function EhCPFRepetido(ByVal strCPF As String) As Boolean

        Dim i As Short

        For i = 1 To 11
            If VBLibrary.VB6Methods.String6(11, CStr(i)) = strCPF Then
                EhCPFRepetido = True
                Exit Function
            End If
        Next i

        EhCPFRepetido = False


    End Function


    ''' <summary>
    ''' After an employee is chosen, stores the selection's code in glfCdPessoa and copies
    ''' glbCdMatricula into glfCdMatricula, which the original-CAT queries use. It then enables
    ''' Exclui and restores the default mouse pointer.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            glfCdPessoa = SelecaoFuncionario.Codigo
            glfCdMatricula = glbCdMatricula

            Me.sbbButtonBar.Buttons("Exclui").Enabled = True

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A tab change is cancelled when ValidaTab rejects the current tab, so the user stays on it
    ''' until its fields pass.
    ''' </summary>
    Public Sub ocxtAcidenteTrabalho_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            If Not modRotinasForms.ValidaTab(Me.Form, Me.ocxtAcidenteTrabalho) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The owning form is handed to SUControlador, which the inherited helpers used above work
    ''' through.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)


    End Sub
End Class
