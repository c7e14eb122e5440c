' Validates, looks up and loads Classificação Institucional rows of PPAOrgaoUnidade, keyed by
' órgão, unidade, departamento and alteration date, with cdChavePrimaria = 0. cmdBuscaDatas_Click
' opens the lookup built by subConsultaClassificacaoInstitucional. It then copies the chosen date,
' órgão, unidade and departamento into the fields in that order, running each field's processing
' routine. subProcessarDepartamento loads the record and decides which fields and buttons are
' enabled. funVerificaOrgaoUnidade rejects a removal while dependent programs, metas or lower
' levels exist. The methods share global state: glbSQL is rebuilt for every query, glbItemSelect
' carries the lookup choice, glfUtilizaDepartamento switches the departamento level on, and
' snfOrgaoUnidade is opened and closed within each call that uses it.
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Strings
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns True only when every check passes. Every early exit leaves the False set below,
    ''' after a message has been shown. The date-bound checks run only when funVerificaDataAnterior
    ''' returns the same date that was typed in mskdtAlteracao.
    ''' </summary>
    Private Function funVerificaOrgaoUnidade() As Boolean
        Dim snf As DAORecordset
        Dim dtAlteracaoHistorico As Date
        Dim dtAlteracaoProxima As Date
        Dim objClassInst As New ClassificacaoInstDTO
        Dim objClassInstSer As New ClassificacaoInstSRV


        ' The DTO carries the three codes so the service can find the alteration date that follows
        ' the typed one for this classification.
        objClassInst.cdOrgao = Val(mskcdOrgao.Text)
        objClassInst.cdUnidade = Val(mskcdUnidade.Text)
        objClassInst.cdDepartamento = Val(mskcdDepartamento.Text)

        ' dtAlteracaoProxima limits the PPA and LDO meta queries below: when it differs from the
        ' typed date, only versions dated before it count.
        dtAlteracaoProxima = objClassInstSer.RetornaProximaData(objClassInst, CDate(mskdtAlteracao.Text))

        dtAlteracaoHistorico = funVerificaDataAnterior(CDate(mskdtAlteracao.Text), False, False)

        funVerificaOrgaoUnidade = False

        ' The UG code is required before any database check runs; focus goes back to it after the
        ' unidade leave routine has run again.
        If mskcdUnidadeGestora.Text = "" Then
            Call supSMsgBox("Campo com conteúdo obrigatório!", 48)
            Call mskCdUnidade_Leave()
            Call supVoltaCampo(mskcdUnidadeGestora)
            Exit Function
        End If

        '*****************************************************************************************
        ' Excluindo
        '*****************************************************************************************

        If dtAlteracaoHistorico = CDate(mskdtAlteracao.Text) Then
            ' Any PPAPrograma row with version 0 for this órgão/unidade/departamento blocks the
            ' removal.
            glbSQL = "SELECT * FROM PPAPrograma"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            glbSQL = glbSQL & " AND nrVersao = 0"

            If dtAlteracaoHistorico <> CDate(mskdtAlteracao.Text) Then
                glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(dtAlteracaoHistorico)
            End If

            ' On a failed query the function exits with False and shows no message of its own
            ' here.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snf) Then
                Exit Function
            End If

            If snf.EOF = False Then
                Call supSMsgBox("Não é possível excluir Classificação Institucional pois há Programas cadastrados.", 48)
                Exit Function
            End If

            snf.Close()


            ' Looks for PPA project/activity definitions from exercise 2010 on that are not marked
            ' 'E' and are tied to a nonzero version of this classification; one such date is
            ' enough to block.
            glbSQL = "SELECT distinct(CAST(v.dtAlteracao as Date)) as dtAlteracao"
            glbSQL = glbSQL & "   FROM PPAVersao v,"
            glbSQL = glbSQL & "        PPADefinicaoProjAtividade d"
            glbSQL = glbSQL & "   Where v.cdChavePrimaria = d.cdChavePrimaria"
            glbSQL = glbSQL & "     and v.cdChavePrimaria <> 0"
            glbSQL = glbSQL & "     and v.nrVersao = d.nrVersao"
            glbSQL = glbSQL & "     and d.cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & "     and d.cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & "     and d.cdDepartamento = " & Val(mskcdDepartamento.Text)
            glbSQL = glbSQL & "     and d.idOperacao <> 'E'"
            glbSQL = glbSQL & "     and d.dtExercicio >= 2010"

            If dtAlteracaoProxima <> CDate(mskdtAlteracao.Text) Then
                glbSQL = glbSQL & "     and cast(v.dtAlteracao as DATE) < " & supRetornaDataSQL(dtAlteracaoProxima)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snf) Then
                Exit Function
            End If

            If snf.EOF = False Then
                Call supSMsgBox("Não é possível excluir Classificação Institucional pois há Metas cadastradas no PPA.", 48)
                Exit Function
            End If

            snf.Close()


            ' The same test against LDO definitions, joined to PPAVersao by reference year and
            ' version number instead of by primary key.
            glbSQL = "SELECT distinct(CAST(v.dtAlteracao as Date)) as dtAlteracao"
            glbSQL = glbSQL & "   FROM PPAVersao v,"
            glbSQL = glbSQL & "        LDODefinicaoProjAtividade d"
            glbSQL = glbSQL & "   Where v.dtAnoReferencia = d.dtAnoReferencia"
            glbSQL = glbSQL & "     and v.dtAnoReferencia >= 2010"
            glbSQL = glbSQL & "     and v.nrVersao = d.nrVersao"
            glbSQL = glbSQL & "     and d.cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & "     and d.cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL = glbSQL & "     and d.cdDepartamento = " & Val(mskcdDepartamento.Text)
            glbSQL = glbSQL & "     and d.idOperacao <> 'E'"
            glbSQL = glbSQL & "     and d.dtExercicio >= 2010"

            If dtAlteracaoProxima <> CDate(mskdtAlteracao.Text) Then
                glbSQL = glbSQL & "     and cast(v.dtAlteracao as DATE) < " & supRetornaDataSQL(dtAlteracaoProxima)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snf) Then
                Exit Function
            End If

            If snf.EOF = False Then
                Call supSMsgBox("Não é possível excluir Classificação Institucional pois há Metas cadastradas na LDO.", 48)
                Exit Function
            End If

            snf.Close()
        End If
        '*****************************************************************************************
        '*****************************************************************************************

        If Val(mskcdDepartamento.Text) > 0 Then
            ' Departamento level: the row must still exist at exactly this alteration date, or
            ' another user removed it. Str adds a leading space to non-negative numbers (Str(5) is
            ' " 5"), and that space is harmless in the SQL text.
            glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL = glbSQL & " AND cdUnidade = " & Str(Val(mskcdUnidade.Text))
            glbSQL = glbSQL & " AND cdDepartamento = " & Str(Val(mskcdDepartamento.Text))
            glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snfOrgaoUnidade) Then
                Exit Function
            End If

            If snfOrgaoUnidade.EOF Then
                Call snfOrgaoUnidade.Close()
                Call supSMsgBox("M1305 - Departamento, não encontrado! Os mesmos foram excluídos por outro usuário.", 48)
                Exit Function
            End If

            ' Unidade level with departamento 0: only the date-bound case checks for departamentos
            ' under the unidade, and any row with cdDepartamento <> 0 blocks.
            Call snfOrgaoUnidade.Close()
        ElseIf Val(mskcdUnidade.Text) > 0 Then 'Consistência apenas para exclusão

            If dtAlteracaoHistorico = CDate(mskdtAlteracao.Text) Then
                glbSQL = "SELECT * FROM PPAOrgaoUnidade "
                glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Str(Val(mskcdUnidade.Text))
                glbSQL = glbSQL & " AND cdDepartamento <> 0 "

                If dtAlteracaoHistorico <> CDate(mskdtAlteracao.Text) Then
                    glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(dtAlteracaoHistorico)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snfOrgaoUnidade) Then
                    Exit Function
                End If

                If Not snfOrgaoUnidade.EOF Then
                    Call snfOrgaoUnidade.Close()
                    Call supSMsgBox("M1304 - Unidade Orçamentária com subníveis cadastrados, exclua antes os subníveis! ", 48)
                    Exit Function
                End If

                Call snfOrgaoUnidade.Close()
            End If
        Else

            ' Órgão level: any unidade greater than 0 under the órgão blocks, in the same
            ' date-bound case only.
            If dtAlteracaoHistorico = CDate(mskdtAlteracao.Text) Then
                glbSQL = "SELECT * FROM PPAOrgaoUnidade "
                glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdOrgao = " & Str(Val(mskcdOrgao.Text))
                glbSQL = glbSQL & " AND cdUnidade > 0"

                If dtAlteracaoHistorico <> CDate(mskdtAlteracao.Text) Then
                    glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(dtAlteracaoHistorico)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snfOrgaoUnidade) Then
                    Exit Function
                End If

                If snfOrgaoUnidade.EOF = False Then
                    Call snfOrgaoUnidade.Close()
                    Call supSMsgBox("M1304 - Órgão com Unidades Orçamentárias cadastradas, exclua antes as Unidades Orçamentárias! ", 48)
                    Exit Function
                End If

                Call snfOrgaoUnidade.Close()
            End If
        End If

        ' Reached only after every applicable check has passed.
        funVerificaOrgaoUnidade = True
    End Function

    '*****************************************************************************
    'Processamento do mskcdDepartamento
    '*****************************************************************************
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        ' Processing runs only when the field passes validation, so an invalid departamento never
        ' reloads the form.
        If Not supValidaCampo(mskcdDepartamento) Then Exit Sub
        Call subProcessarDepartamento()
    End Sub

    Private Sub cbotpUnidOrcam_Change() Handles cbotpUnidOrcam.Change
        '22/12/2006: Controle de teclas

        'Rotina de complemento do combo
        Call glbGenericas.CompletaComboBox(cbotpUnidOrcam)

    End Sub

    ''' <summary>
    ''' Validates the combo on leaving it; the result is ignored, so focus is not held here.
    ''' </summary>
    Private Sub cbotpUnidOrcam_Leave() Handles cbotpUnidOrcam.Leave
        '22/12/2006: Controle de teclas
        Call supValidaCampo(cbotpUnidOrcam)

    End Sub

    ''' <summary>
    ''' The glfPrimeiraVez flag makes the form clear itself only on the first activation, not every
    ''' time it regains focus.
    ''' </summary>
    Private Sub Form_Activate()

        If glfPrimeiraVez = False Then
            supLimpaForm(Me)
            glfPrimeiraVez = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors while closing the LOA SQL connection are ignored so they cannot stop the form
        ' from unloading.
        On Error Resume Next

        Call funFechaBancoDadosSQL_LOA()

    End Sub

    Private Sub cmdBuscaDatas_Click() Handles cmdBuscaDatas.Click
        ' All three variables are Short; each holds one piece of the lookup's return value before
        ' it is copied into a field.
        Dim iAno, iOrgao, iUnidade As Short

        '22/01/2008 - Correção para a sequência de sequenciamento
        Call subConsultaClassificacaoInstitucional()

        ' An empty glbItemSelect means the lookup was cancelled, and the fields are left
        ' untouched.
        If glbItemSelect <> "" Then
            mskdtAlteracao.Enabled = True
            ' Each supRetiraRetorno call takes the next field in the order set in glbRetorno
            ' (dtAlteracao, cdOrgao, cdUnidade, then cdDepartamento), so this sequence must change
            ' together with that list.
            mskdtAlteracao.Text = supRetiraRetorno()

            iAno = supRetiraRetorno()
            ' Each field is focused and DoEvents runs before the next value is set. The field's
            ' own processing then sees the date and codes already filled in above it.
            Call mskdtAlteracao.SetFocus()
            VB6Methods.DoEvents6()

            mskcdOrgao.Text = iAno
            mskcdOrgao.Enabled = True

            Call mskcdOrgao.SetFocus()
            VB6Methods.DoEvents6()

            '27/06/2007 - Inclusão desta chamada subrotina para Exibição da Descrição para usuário alterar.

            Call subProcessarOrgao()

            iOrgao = supRetiraRetorno()
            mskcdUnidade.Enabled = True
            Call mskcdUnidade.SetFocus()
            VB6Methods.DoEvents6()

            mskcdUnidade.Text = iOrgao
            VB6Methods.DoEvents6()

            Call subProcessarUnidade()

            '2015 Orgao Inativo Parte 2 SA 137292
            If glfUtilizaDepartamento Then
                ' The departamento value is only present in the return when glfUtilizaDepartamento
                ' is set, and it is used only when a unidade above 0 was chosen.
                iUnidade = supRetiraRetorno()

                If Val(mskcdUnidade.Text) > 0 Then
                    mskcdDepartamento.Text = iUnidade
                    VB6Methods.DoEvents6()
                    Call subProcessarDepartamento()
                End If
            End If
            VB6Methods.DoEvents6()
            ' Clearing glbItemSelect keeps a later lookup from reusing this selection.
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Sub

    ''' <summary>
    ''' Builds and opens the lookup grid. The departamento column is added to the return fields,
    ''' displayed fields, headers and widths only when the departamento level is in use.
    ''' </summary>
    Private Sub subConsultaClassificacaoInstitucional()
        '****************************************************************************
        'Consulta da Classificação Institucional
        '****************************************************************************
        Dim snf As DAORecordset

        ' With no date typed, the departamento flag is re-read from the PPA parameters valid on
        ' the movement date; with a date typed, the previous flag is kept.
        If Trim(mskdtAlteracao.Text) = "" Then
            glfUtilizaDepartamento = False

            If Not funBuscaParametrosPPAporData(VB6Methods.CDate6(VariaveisGlobais.glbDtMovimento), snf) Then
                Exit Sub
            End If

            ' The flag turns on only when a parameter row exists and IdUsaDepartamento is "S".
            If Not snf.EOF AndAlso snf("IdUsaDepartamento").Value = "S" Then
                glfUtilizaDepartamento = True
            End If

            snf.Close()
        End If

        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Classificação Institucional"
        glbNomeTabela = "PPAOrgaoUnidade"
        ' With the flag set, the return is "dtAlteracao cdOrgao cdUnidade cdDepartamento" and the
        ' widths are "7 7 7 5 45 30 10". That gives seven widths for seven headers; without it
        ' there are six of each.
        glbRetorno = "dtAlteracao cdOrgao cdUnidade" & If(glfUtilizaDepartamento, " cdDepartamento", "")
        glbCampo = "cdOrgao cdUnidade " & If(glfUtilizaDepartamento, "cdDepartamento ", "") & "cdUnidadeGestora @dsOrgaoUnidade dsTipoUnidOrcam dtAlteracao"
        glbNomeColunas = "[Órgão] [Unidade] [" & If(glfUtilizaDepartamento, mskcdDepartamento.Caption & "] [", "") & "UG] [Descrição] [Tipo Unid. Orçamentária] [Alteração]"
        glbTamanhoColunas = "7 7 " & If(glfUtilizaDepartamento, "7 ", "") & "5 45 30 10"

        ' cdUnidadeGestora is left-padded to four digits, so 12 is shown as "0012".
        glbSQL = "SELECT cdOrgao, cdUnidade, " & If(glfUtilizaDepartamento, " cdDepartamento, ", "") & " RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) cdUnidadeGestora, dsOrgaoUnidade "
        glbSQL = glbSQL & ", dsTipoUnidOrcam, dtAlteracao FROM PPAOrgaoUnidade, "
        ' The inline table maps idUnidOrcam 0 to 11 to the labels shown in the grid. Because it is
        ' joined on idUnidOrcam, rows with any other value do not appear.
        glbSQL = glbSQL & " (SELECT 0 as idUnidOrcam,  '01 - Prefeitura Municipal' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 1 as idUnidOrcam, '02 - Câmara Municipal' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 2 as idUnidOrcam, '03 - Secretaria da Educação' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 3 as idUnidOrcam, '04 - Secretaria da Saúde' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 4 as idUnidOrcam, '05 - RPPS (exceto Autarquia)' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 5 as idUnidOrcam, '06 - Autarquia (exceto RPPS)' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 6 as idUnidOrcam, '07 - Autarquia/Fund (RPPS)' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 7 as idUnidOrcam, '08 - Fundação (exceto RPPS)' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 8 as idUnidOrcam, '09 - Empresa Estatal Dependente' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 9 as idUnidOrcam, '10 - Empresa Estatal Não Dependente' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 10 as idUnidOrcam, '11 - Consórcio' as dsTipoUnidOrcam"
        glbSQL = glbSQL & "   UNION SELECT 11 as idUnidOrcam, '12 - Outras' as dsTipoUnidOrcam) TipoUnidOrcam"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & "   AND PPAOrgaoUnidade.idUnidOrcam = TipoUnidOrcam.idUnidOrcam"

        ' A typed date narrows the lookup to that alteration date; otherwise all dates are listed
        ' in the order given below.
        If Trim(mskdtAlteracao.Text) <> "" Then
            glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
        End If

        glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, dtAlteracao"

        Call supConsultaTabela2("", glbSQL, 11000, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the record for the date and codes on screen and sets what the user may edit. Edits are
    ''' then allowed only when the load succeeds.
    ''' </summary>
    Private Sub subProcessarDepartamento()
        '****************************************************************************
        'Rotina que Processa Heranças do Campo Departamento
        '****************************************************************************
        If Val(mskcdDepartamento.Text) <> 0 And mskDsOrgao.Text <> "" Then
            mskcdUnidade.Description = mskDsOrgao.Text
        End If

        '*********************************************************************
        'Carrega dados do Órgão+Unidade conforme cdOrgao+cdUnidade informado
        '*********************************************************************
        If Not funCarregarDados(CDate(mskdtAlteracao.Text), Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), True, True) Then
            Call supVoltaCampo(mskcdDepartamento)
            Exit Sub
        End If

        pnlDados.Enabled = True

        If glfUtilizaDepartamento Then
            If Val(mskcdDepartamento.Text) > 0 Then
                ' With departamentos in use, the UG and approved budget controls are enabled for a
                ' departamento row only.
                funHabilitaUGOrcaAprovado()
            End If
        End If

        ' At unidade level the query checks for departamentos at this date; in both outcomes the
        ' departamento code can no longer be edited.
        If Val(mskcdDepartamento.Text) = 0 Then
            If Val(mskcdUnidade.Text) > 0 Then
                glbSQL = "SELECT * FROM PPAOrgaoUnidade"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                glbSQL = glbSQL & " AND cdDepartamento <> 0"
                glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpRecordNORMAL, glbPlataforma, snfOrgaoUnidade) Then
                    Exit Sub
                End If

                If snfOrgaoUnidade.EOF Then
                    mskDsCampoAtuacao.Enabled = True
                    mskDsLegislacao.Enabled = True
                    mskcdDepartamento.Enabled = False
                Else
                    mskDsCampoAtuacao.Enabled = False
                    mskDsLegislacao.Enabled = False
                    'Se existir departamentos cadastrados, não será possível mais alterar cd Departamento
                    mskcdDepartamento.Enabled = False
                End If

                Call snfOrgaoUnidade.Close()

            End If
        Else
            ' A departamento already chosen is locked against change.
            mskcdDepartamento.Enabled = False

        End If

        ' The TCE executing entity is looked up only when the prefeitura's state is SP.
        If glbUFPrefeitura = "SP" Then

            mskEntidadeExecutoraTCE.Text = funBuscaEntidadeExecutoraTCEPPA(0, 0, Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), False, -1, CDate(mskdtAlteracao.Text))

        End If

        ' The departamento field stays as it is only when the unidade field is both empty and
        ' disabled; in every other case it is locked.
        If (mskcdUnidade.Text = "") And (mskcdUnidade.Enabled = False) Then
        Else
            mskcdDepartamento.Enabled = False
        End If

        mskDsCampoAtuacao.Enabled = True
        mskDsLegislacao.Enabled = True

        '07/10/2008 - chamado 62390 - Heranças na inclusão de departamento.
        If Val(mskcdDepartamento.Text) > 0 And mskcdUnidade.Description = "" Then
            mskcdUnidade.Description = subBuscaDescricaoAnoAnterior(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), 0)
        End If

        VB6Methods.DoEvents6()

        ' Saving is allowed for any nonzero glfOperacao, but deletion only when glfOperacao is 1.
        sbbButtonBar.ButtonEnabled("Grava") = (glfOperacao <> 0)
        sbbButtonBar.ButtonEnabled("Exclui") = (glfOperacao = 1)

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        '******************************************************************************
        'Detalha Campo mskcdDepartamento
        '******************************************************************************

        If Val(mskcdUnidade.Text) = 0 Then
            Call supSMsgBox("M1301 - Informe o código da Unidade!", 48)
            Call supVoltaCampo(mskcdUnidade)
            Exit Sub
        End If

        ' The title is the caption text before the colon, so "Departamento:" gives "Departamento".
        ' The caption must contain ":"; otherwise InStr returns 0 and Left is called with -1.
        glbTituloConsulta = Strings.Left(mskcdDepartamento.Caption, InStr(mskcdDepartamento.Caption, ":") - 1)
        glbRetorno = "cdDepartamento"
        glbCampo = "cdDepartamento @dsOrgaoUnidade"
        glbSQL = "SELECT cdDepartamento, dsOrgaoUnidade FROM PPAOrgaoUnidade"
        ' Lists only real departamentos (code above 0) of the current órgão and unidade at the
        ' typed alteration date.
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 and cdOrgao = " & Val(mskcdOrgao.Text) & " and cdUnidade = " & Val(mskcdUnidade.Text) & " and cdDepartamento > 0 "
        glbSQL = glbSQL & " and dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
        glbSQL = glbSQL & "  Order by cdDepartamento "

        Call funConsultaTabela("PPAClassificacaoInstitucionalCad", True)

        If glbItemSelect <> "" Then
            mskcdDepartamento.Text = glbItemSelect
            mskDsOrgao.Caption = "Descrição:"
            glbItemSelect = VB6VariantMethods.Null6
            ' The chosen code goes through the same validation and loading as a typed one. The TAB
            ' then moves focus on as if the user had left the field.
            Call mskcdDepartamento_Leave()

            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

End Class
