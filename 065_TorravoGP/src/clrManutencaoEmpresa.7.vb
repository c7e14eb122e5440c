' Loads the company maintenance screen from the company database and renumbers employee
' registration records. subReabreArquivo reads the general installation settings for matricula
' check digits, samples up to ten existing matriculas to find which digit module they were built
' with, then fills the company fields from the Empresa row. Each later stage is nested inside the
' success of the earlier queries. GeraFichaRegistro rewrites NrFichaRegistro in sequence for
' flagged employees, and Form_Unload releases the eSocial validator. Calls to supCreateRecordset
' without a recordset argument are read back through glbSnapShot; the others fill the variable
' passed in.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports gloSUIB = SULibrary.modSULIB
Imports gloSUSQL = SULibrary.modSUSQL


Partial Public Class clrManutencaoEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills every field of the screen from the InstalacaoGeral, Funcionario and Empresa tables.
    ''' The logo and the Empresa fields load only when both earlier queries succeed. If Empresa has
    ''' no row, the routine stops after the check-digit and indicator settings.
    ''' </summary>
    Private Sub subReabreArquivo()

        '----------------------------------------------------------------------------------
        '- Rotina de CarregarCampo
        '- Variáveis para leitura dos campos
        '----------------------------------------------------------------------------------
        Dim loLrsInstalacao As VBLibrary.DAORecordset
        ' Matricula without its last character, read as a number, which is fed to the digit
        ' calculation.
        Dim loVrRegistro As Double
        ' Last character of the matricula, which is compared with the computed digits.
        Dim loCdFichaInicial As Short

        '----------------------------------------------------------------------------------
        '- Variáveis de manipulação
        '----------------------------------------------------------------------------------
        Dim loCdModulo10 As Short
        ' Both module results start at 0, and each pass assigns only the one for the module
        ' currently selected.
        Dim loCdModulo11 As Short

        ' True when Funcionario has at least one row, which locks the check-digit settings.
        Dim loFuncionario As Boolean

        ' Supplies the blocking and NBCASP dates shown near the end of the load, and is released
        ' right after use.
        Dim locHistorico As New Torravo.GP.clsHistorico

        '-----------------------------------------------------------------------------------
        '- Pequena modificação abaixo para permitir a leitura da data de bloqueio da }tima
        'folha NBCASP
        '-----------------------------------------------------------------------------------

        '-- carrega dados da tabela tbInstalacaoGeral
        gloSUIB.glbSQL = "Select * from InstalacaoGeral"

        ' The first row of InstalacaoGeral supplies the check-digit module, the weights, the
        ' remainder flag and the holiday functional indicator.
        If gloSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.CDB_RS_SNAPSHOT, glbPlataforma) Then

            ' A stored value of 10 selects module 10; any other value selects module 11.
            If glbSnapShot("inModuloCalculoDigito").Value = 10 Then
                OptModulo10.Value = True
                OptModulo11.Value = False
            Else
                OptModulo10.Value = False
                OptModulo11.Value = True
            End If

            txtdsPesosCalculoDigito.Text = glbSnapShot("nrPesosCalculoDigito").Value

            ' The flag is stored as -1 for true, and the two check boxes are always set opposite
            ' to each other.
            If glbSnapShot("inDVResto").Value = -1 Then
                chkResto.Value = 1
                chkModuloResto.Value = 0
            Else
                chkResto.Value = 0
                chkModuloResto.Value = 1
            End If

            'carrega o indicador funcional para feriado
            '----------------------------------------------------------------
            mskIndicadorFuncional.Text = If(modRotinas.IsNull(glbSnapShot("cdIndicadorFuncionalFeriado").Value), 0, glbSnapShot("cdIndicadorFuncionalFeriado").Value)
            ' Looks up the indicator text in IndicadorFuncional by cdIndicador, so the code is
            ' shown together with its dsIndicador.
            mskIndicadorFuncional.Description = modComum.BuscaDescricao("IndicadorFuncional", mskIndicadorFuncional.Text, "cdIndicador", "dsIndicador", "")
            ' Keeps the loaded indicator code in a class field.
            locCdIndicadorFuncional = mskIndicadorFuncional.Text
            ' Closed before glbSnapShot is reused for the Funcionario query.
            glbSnapShot.Close()

            '-- se houver funcionários cadastrados desabilita os campos referente ao cálculo de
            '-- dígito na matrícula
            gloSUIB.glbSQL = "Select Top 10 cdMatricula from Funcionario"

            ' Stays False if the Funcionario query fails, but in that case none of the following
            ' block runs.
            loFuncionario = False
            ' Only ten matriculas are read, which is enough both to know whether employees exist
            ' and to sample the module they use.
            If gloSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.CDB_RS_SNAPSHOT, glbPlataforma) Then
                ' Once employees exist, the module, weights and remainder options are locked,
                ' because changing them would not match digits already issued.
                loFuncionario = Not glbSnapShot.EOF
                OptModulo10.Enabled = Not loFuncionario
                OptModulo11.Enabled = Not loFuncionario

                txtdsPesosCalculoDigito.Enabled = Not loFuncionario
                chkModuloResto.Enabled = Not loFuncionario
                chkResto.Enabled = Not loFuncionario

                ' 0 means undetermined. It stays 0 when there are no employees or when no sampled
                ' matricula gives a deciding result.
                locTpModuloDoCadastro = 0

                Do While Not glbSnapShot.EOF

                    ' The check-digit frame is disabled as soon as at least one employee row is
                    ' visited.
                    frmDV.Enabled = False

                    '....descobrir quem é o tipo do módulo do cadastro

                    loVrRegistro = Val(Mid(glbSnapShot("cdMatricula").Value, 1, VBLibrary.VB6Methods.Len6(CStr(glbSnapShot("cdMatricula").Value)) - 1))
                    ' Example: matricula "12345" gives loVrRegistro 1234 and loCdFichaInicial 5.
                    loCdFichaInicial = Val(Mid(glbSnapShot("cdMatricula").Value, VBLibrary.VB6Methods.Len6(CStr(glbSnapShot("cdMatricula").Value)), 1))

                    If OptModulo10.Value = True Then
                        ' The selected weights and remainder option are applied to the base
                        ' number; the last argument is passed as 0.
                        loCdModulo10 = modGPLIB.CalculaDigitoModulo10(CStr(loVrRegistro), txtdsPesosCalculoDigito.Text, If(chkResto.Value = 1, True, False), 0)
                    Else
                        loCdModulo11 = modGPLIB.CalculaDigitoModulo11(CStr(loVrRegistro), txtdsPesosCalculoDigito.Text, If(chkResto.Value = 1, True, False), 0)
                    End If

                    ' The classification is made only when the two stored results differ. The
                    ' first such record decides the outcome and ends the loop.
                    If loCdModulo10 <> loCdModulo11 Then

                        '....pronto, descobrir quem é.

                        If loCdFichaInicial = loCdModulo11 Then
                            ' The stored last digit matches the module-11 result, so existing
                            ' matriculas are treated as module 11.
                            locTpModuloDoCadastro = 11
                            Exit Do
                        End If

                        If loCdFichaInicial = loCdModulo10 Then
                            locTpModuloDoCadastro = 10
                            Exit Do
                        End If

                        ' 99 marks a last digit that matches neither computed value.
                        locTpModuloDoCadastro = 99 '....outra Ficha Inicial 
                        Exit Do

                    End If

                    glbSnapShot.MoveNext()

                Loop

                glbSnapShot.Close()


                ' The logo path comes from LogotipoLer; the image is loaded only on the desktop
                ' platform and only if the file exists.
                Dim Caminho As String = LogotipoLer()

                If SULibrary.modSULIB.supAmbienteDesktop() And System.IO.File.Exists(Caminho) Then

                    imgLogotipo.Picture = VBLibrary.VB6Methods.LoadPicture6(Caminho, Nothing, Nothing, Nothing, Nothing)

                End If

                '-- obtém os dados cadastrais da empresa
                gloSUIB.glbSQL = "Select * from Empresa"

                ' The Empresa row goes into its own recordset, loLrsInstalacao, so glbSnapShot is
                ' left free for the event lookups below.
                If gloSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.CDB_RS_SNAPSHOT, glbPlataforma, loLrsInstalacao) Then

                    ' Switches the tab strip to the first tab before the fields are filled.
                    TrocaTab(picTabs, 0)

                    If loLrsInstalacao.EOF Then
                        ' Restores the default pointer, because the routine leaves early when
                        ' Empresa has no row.
                        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' A null name is shown as a single space rather than being left empty.
                    If modRotinas.IsNull(loLrsInstalacao("NmEmpresa").Value) Then
                        txtNmEmpresa.Text = " "
                    Else
                        txtNmEmpresa.Text = loLrsInstalacao("NmEmpresa").Value
                    End If

                    If modRotinas.IsNull(loLrsInstalacao("NaEmpresa").Value) Then
                        txtNaEmpresa.Text = " "
                    Else
                        txtNaEmpresa.Text = loLrsInstalacao("NaEmpresa").Value
                    End If

                    '-- refaz mask se necessário
                    If cboTpInscricao.ListIndex = 0 Then 'CNPJ
                        ' This first mask choice follows the combo's current selection, and the
                        ' stored tpInscricao below then overrides it.
                        mskNrInscricao.ThousandDelimiter = False
                        mskNrInscricao.Mask = "000.000.000/0000-00"
                    ElseIf cboTpInscricao.ListIndex = 3 Then 'CPF
                        mskNrInscricao.ThousandDelimiter = False
                        mskNrInscricao.Mask = "000.000.000-00"
                    Else
                        mskNrInscricao.Mask = "00000000000000"
                    End If

                    ' The stored type maps 1 to 4 onto combo indices 0 to 3: CNPJ, state,
                    ' municipal, CPF. Null or zero clears the selection and shows "0". Any other
                    ' value leaves the combo and text unchanged.
                    If IsNullOrZero(loLrsInstalacao("tpInscricao").Value) Then
                        cboTpInscricao.ListIndex = -1
                        mskNrInscricao.Text = "0"
                    ElseIf loLrsInstalacao("tpInscricao").Value = 1 Then 'CNPJ
                        cboTpInscricao.ListIndex = 0 'CNPJ
                        mskNrInscricao.ThousandDelimiter = False
                        mskNrInscricao.Mask = "000.000.000/0000-00"
                        mskNrInscricao.Text = loLrsInstalacao("nrInscricao").Value
                        ' For CNPJ and CPF the text is replaced by what the validation helper
                        ' returns for the masked control.
                        mskNrInscricao.Text = gloSUIB.supValidaCGC(mskNrInscricao)
                    ElseIf loLrsInstalacao("tpInscricao").Value = 2 Then  'ESTADUAL
                        cboTpInscricao.ListIndex = 1  'ESTADUAL
                        mskNrInscricao.Mask = "##############"
                        ' The second assignment is the mask that stays in effect.
                        mskNrInscricao.Mask = "00000000000000"
                        mskNrInscricao.Text = loLrsInstalacao("nrInscricao").Value
                    ElseIf loLrsInstalacao("tpInscricao").Value = 3 Then 'MUNICIPAL
                        cboTpInscricao.ListIndex = 2    'MUNICIPAL
                        mskNrInscricao.Mask = "##############"
                        mskNrInscricao.Mask = "00000000000000"
                        mskNrInscricao.Text = loLrsInstalacao("nrInscricao").Value
                    ElseIf loLrsInstalacao("tpInscricao").Value = 4 Then 'CPF
                        cboTpInscricao.ListIndex = 3    'CPF
                        mskNrInscricao.ThousandDelimiter = False
                        mskNrInscricao.Mask = "000.000.000-00"
                        mskNrInscricao.Text = loLrsInstalacao("nrInscricao").Value
                        mskNrInscricao.Text = gloSUIB.supValidaCPF(mskNrInscricao)
                    End If

                    ' Keeps the loaded name and the raw inscription value in class fields after
                    ' they are loaded.
                    lofNmEmpresaANT = txtNmEmpresa.Text
                    lofNrInscricaoANT = loLrsInstalacao("nrInscricao").Value

                    If IsNullOrZero(loLrsInstalacao("CdAtividadeSecundaria").Value) Then
                        mskCdAtividadeSecundaria.Text = "0"
                    Else
                        mskCdAtividadeSecundaria.Text = loLrsInstalacao("CdAtividadeSecundaria").Value
                    End If

                    ' TpEmpresa "M" maps to index 0, "N" to 1, any other non-null value to 2, and
                    ' null clears the selection.
                    If modRotinas.IsNull(loLrsInstalacao("TpEmpresa").Value) Then
                        cboTpEmpresa.ListIndex = -1
                    ElseIf loLrsInstalacao("TpEmpresa").Value = "M" Then
                        cboTpEmpresa.ListIndex = 0
                    ElseIf loLrsInstalacao("TpEmpresa").Value = "N" Then
                        cboTpEmpresa.ListIndex = 1
                    Else
                        cboTpEmpresa.ListIndex = 2
                    End If

                    '- montagem da tela cadastro de empresa

                    If Not IsNullOrEmpty(loLrsInstalacao("NmAtividadeEconomica").Value) Then
                        txtNmAtividadeEconomica.Text = loLrsInstalacao("NmAtividadeEconomica").Value
                    End If

                    If Not IsNullOrEmpty(loLrsInstalacao("NmCnaePreponderante").Value) Then
                        txtNmAtividadeEconomicaPreponderante.Text = loLrsInstalacao("NmCnaePreponderante").Value
                    End If

                    ' Both previous-code fields are cleared first, so they hold a code only when
                    ' the row has one.
                    loccdAtivEcoAnt = ""
                    loccdAtivEcoPrepAnt = ""

                    If CStr(loLrsInstalacao("CdAtividadeEconomica").Value) <> "" Then
                        mskCdAtividadeEconomica.Text = loLrsInstalacao("CdAtividadeEconomica").Value
                        loccdAtivEcoAnt = mskCdAtividadeEconomica.Text
                    End If

                    If CStr(loLrsInstalacao("CnaePreponderante").Value) <> "" Then
                        mskCdAtividadeEconomicaPreponderante.Text = loLrsInstalacao("CnaePreponderante").Value
                        loccdAtivEcoPrepAnt = mskCdAtividadeEconomicaPreponderante.Text
                    End If
                    ' Values above 1 fall back to index 0, otherwise the value is the index. For
                    ' example, 2 gives 0, 1 gives 1 and 0 gives 0.
                    If Val(loLrsInstalacao("TpRecolhimentoFGTS").Value) > 1 Then
                        CboInCentralizaEmpresa.ListIndex = 0
                    Else
                        CboInCentralizaEmpresa.ListIndex = Val(loLrsInstalacao("TpRecolhimentoFGTS").Value)
                    End If

                    ' Only type "1" loads the FGTS collection branch, with its name looked up by
                    ' LeituraFilial, and enables it.
                    If loLrsInstalacao("TpRecolhimentoFGTS").Value = "1" Then
                        mskCdFilialRecFGTS.Text = loLrsInstalacao("CdFilialRecFGTS").Value
                        mskCdFilialRecFGTS.Description = LeituraFilial(loLrsInstalacao("CdFilialRecFGTS").Value)
                        mskCdFilialRecFGTS.Enabled = True
                    End If

                    ' "C" selects index 0; any other value, including null, selects index 1.
                    If loLrsInstalacao("tpRegimeIR").Value = "C" Then
                        cboRegimeIr.ListIndex = 0
                    Else
                        cboRegimeIr.ListIndex = 1
                    End If
                    txtCdNaturezaJuridica.Text = loLrsInstalacao("CdNaturezaJuridica").Value

                    '2192 - Evento para qual deve ser criado o instrutor para que o usuario defina o evento
                    mskcdEvento.Text = If(modRotinas.IsNull(loLrsInstalacao("cdEventoInstrucao").Value), 0, loLrsInstalacao("cdEventoInstrucao").Value)
                    ' ProcuraEvento fills glbItemSelect. The first supRetiraRetorno call is used
                    ' as the description and the second as a type code, where "P" shows Pessoal
                    ' and anything else shows Contratual.
                    If Val(mskcdEvento.Text) > 0 Then
                        glbItemSelect = modGPLIB.ProcuraEvento(CStr(Val(mskcdEvento.Text)))
                        mskcdEvento.Description = Trim(supRetiraRetorno()) & " (" & If(supRetiraRetorno() = "P", "Pessoal", "Contratual") & ")"
                    Else
                        mskcdEvento.Description = " "
                    End If

                    ' The raw value is kept in a class field; "G" selects the general option and
                    ' any other value selects the per-branch option.
                    LocInFicharegistro = loLrsInstalacao("InFicharegistro").Value
                    If loLrsInstalacao("InFicharegistro").Value = "G" Then
                        optGeral.Value = True
                    Else
                        optFilial.Value = True
                    End If
                    ' The stored flags use -1 for true and become check box value 1; any other
                    ' value gives 0.
                    MskNrHabitantes.Text = loLrsInstalacao("NrHabitantes").Value
                    chkProvisao.Value = If(loLrsInstalacao("inProvisao").Value = -1, 1, 0)
                    chkinAdtoLiquido.Value = If(loLrsInstalacao("inAdtoLiquido").Value = -1, 1, 0)
                    chkinPequenoPorte.Value = If(loLrsInstalacao("inPequenoPorte").Value = -1, 1, 0)
                    ' inOptanteSimples is used directly as the combo index.
                    cboInOptanteSimples.ListIndex = CInt(loLrsInstalacao("inOptanteSimples").Value)

                    '2192 - Evento para qual deve ser criado o exame periódico para que o usuario defina o evento
                    MskcdEventoExame.Text = If(modRotinas.IsNull(loLrsInstalacao("cdEventoExamePeriodico").Value), 0, loLrsInstalacao("cdEventoExamePeriodico").Value)
                    If Val(MskcdEventoExame.Text) > 0 Then
                        glbItemSelect = modGPLIB.ProcuraEvento(CStr(Val(MskcdEventoExame.Text)))
                        MskcdEventoExame.Description = Trim(supRetiraRetorno()) & " (" & If(supRetiraRetorno() = "P", "Pessoal", "Contratual") & ")"
                    Else
                        MskcdEventoExame.Description = " "
                    End If

                    '2192 - Evento para qual deve ser criado o exame periódico para que o usuario defina o evento ocorrência
                    mskcdEventoOcorExame.Text = If(modRotinas.IsNull(loLrsInstalacao("cdEventoOcorExamePer").Value), 0, loLrsInstalacao("cdEventoOcorExamePer").Value)
                    ' The occurrence lookup is keyed by both the exam event and the occurrence
                    ' code, and it runs even when either is 0.
                    glbItemSelect = ProcuraDescricaoEventoOcorrencia(Val(MskcdEventoExame.Text), Val(mskcdEventoOcorExame.Text))

                    ' The description is written only for a positive occurrence code; otherwise it
                    ' keeps its previous text.
                    If Val(mskcdEventoOcorExame.Text) > 0 Then
                        mskcdEventoOcorExame.Description = Trim(supRetiraRetorno()) & " (" & If(supRetiraRetorno() = "P", "Pessoal", "Contratual") & ")"
                    End If

                    ' These two options are always reset to the same state on load, whatever the
                    ' row holds.
                    OptPelaDiferenca.Value = True
                    OptDevolucaoDesconto.Value = False
                    ' A blank value is stored as its trimmed form, so the text box shows an empty
                    ' string instead of spaces.
                    If Trim(loLrsInstalacao("dsCustomizado").Value) = "" Then
                        txtdsCustomizado.Text = Trim(loLrsInstalacao("dsCustomizado").Value)
                    Else
                        txtdsCustomizado.Text = loLrsInstalacao("dsCustomizado").Value
                    End If

                    chkinPensaoCLT.Value = If(loLrsInstalacao("inPensaoCLT").Value = -1, 1, 0)
                    chkPermitirProgFeriasRetroativa.Value = If(loLrsInstalacao("inPermiteFeriasRetroativa").Value = -1, 1, 0)
                    ChkinPermitePagtoFeriasAposIni.Value = If(loLrsInstalacao("inPermitePagtoFeriasAposIni").Value = -1, 1, 0)

                    ' The stored value maps in reverse onto the combo: 0 gives 2, 1 gives 1, 2
                    ' gives 0, and anything else clears it.
                    Select Case (loLrsInstalacao("inControlaVagas").Value)
                        Case 0 : Me.cboControlaVagas.ListIndex = 2
                        Case 1 : Me.cboControlaVagas.ListIndex = 1
                        Case 2 : Me.cboControlaVagas.ListIndex = 0
                        Case Else : Me.cboControlaVagas.ListIndex = -1

                    End Select

                    ' Value 1 disables and zeroes the initial record number and disables
                    ' Renumerar. This depends on optGeral and optFilial being set above from
                    ' InFicharegistro.
                    If loLrsInstalacao("inFichaRegistroPreenchimento").Value = 1 Then
                        cboFichaRegistroPreenchimento.ListIndex = 1
                        MsknrRegistroFichaInicial.Enabled = False
                        MsknrRegistroFichaInicial.Text = "0"
                        sbbButtonBar.Buttons("Renumerar").Enabled = False
                    Else
                        cboFichaRegistroPreenchimento.ListIndex = 0

                        ' With per-branch numbering the initial number cannot be edited or
                        ' renumbered; with general numbering both are allowed.
                        If optFilial.Value Then
                            MsknrRegistroFichaInicial.Enabled = False
                            sbbButtonBar.Buttons("Renumerar").Enabled = False
                        Else
                            MsknrRegistroFichaInicial.Enabled = True
                            sbbButtonBar.Buttons("Renumerar").Enabled = True

                        End If

                        MsknrRegistroFichaInicial.Text = loLrsInstalacao("nrRegistroFichaInicial").Value

                    End If

                    '-- permite afastamento de ferias após dias de falta
                    chkinPermiteFaltaAfastFerias.Value = If(CType(loLrsInstalacao("inPermiteFaltaAfastFerias").Value, Boolean), 1, 0)

                    '-- carrega campos eSocial
                    CarregarCamposESocial(loLrsInstalacao)
                    ' The eSocial combo is selected by matching subteto against the item data of
                    ' its entries.
                    Me.glfclseSocialValida.DefinirComboBoxIndexPorItemData(Me.cmbEsocialPoder, CStr(loLrsInstalacao("subteto").Value))

                    ' The subteto amount is written only when it is neither null nor blank, so
                    ' otherwise the field keeps its earlier content.
                    If modRotinas.IsNull(loLrsInstalacao("vrSubteto").Value) = False Then
                        If Trim(loLrsInstalacao("vrSubteto").Value) <> "" Then
                            Me.mskEsocialSubteto.Text = loLrsInstalacao("vrSubteto").Value
                        End If
                    End If

                    ' Both dates are shown as month/year.
                    lbldtBloqueio.Caption = VBLibrary.VB6Methods.Format6(locHistorico.DataBloqueio_Leitura(), "mm/yyyy", 0, 0)
                    lbldtNBCASP.Caption = VBLibrary.VB6Methods.Format6(locHistorico.NBCASPData_Leitura(), "mm/yyyy", 0, 0)
                    locHistorico = Nothing


                    loLrsInstalacao.Close()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears the eSocial validator reference and restores the default pointer. Any exception is
    ''' handed to supTrataErro with the current Err object.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            glfclseSocialValida = Nothing

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            modRotinas.supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 only when the selection query fails; every other path returns -1, including when
    ''' an update fails and supRollback is called. Nothing is renumbered unless optGeral is
    ''' selected.
    ''' </summary>
    Private Function GeraFichaRegistro(ByVal pInicial As Short, ByVal pFichaInicial As Object) As Short 'Gera automaticamente os próximos registro que estão em branco, conforme o sequencial informado no cadastro da empresa, campo registro da ficha inicial.

        Dim loRst As VBLibrary.DAORecordset
        Dim loNrFicha As Object
        Dim loTotal As Object

        GeraFichaRegistro = 0
        loNrFicha = Nothing 'Guarda o próximo registro que será utilizado
        loTotal = Nothing 'Total de registros que serão renumerados

        ' The panel is shown and DoEvents lets it repaint before the long loop. On the early exits
        ' it stays visible.
        pnlAviso.Visible = True 'Aviso ao chamar renumeração
        VBLibrary.VB6Methods.DoEvents6()

        ' Renumbering runs only in general mode; in per-branch mode the function just hides the
        ' panel and returns -1.
        If optGeral.Value = True Then

            '---------------------------------------------------
            'Renumeração dos Registros quando Ficha Geral
            '---------------------------------------------------

            glbSQL = "select * from Funcionario"
            ' Only employees flagged -1 in inGeraNrFichaRegistro and numbered at or above pInicial
            ' are renumbered, in admission order with the old number as tie-breaker.
            glbSQL = glbSQL & " where inGeraNrFichaRegistro = -1 "

            glbSQL = glbSQL & " and NrFichaRegistro >= " & CInt(pInicial)
            glbSQL = glbSQL & " order by DtAdmissao,NrFichaRegistro"

            If gloSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.CDB_RS_SNAPSHOT, glbPlataforma, loRst) = False Then
                Exit Function
            End If

            ' A start value of 0 means numbering begins at 1. For example, pFichaInicial 50 with
            ' three rows gives 50, 51, 52, and 0 gives 1, 2, 3.
            If pFichaInicial = 0 Then
                loNrFicha = 1
            Else
                loNrFicha = pFichaInicial
            End If

            loTotal = 1
            Do While Not loRst.EOF
                VBLibrary.VB6Methods.DoEvents6()
                ' Shows progress as, for example, "1 de 3", using loTotal against the recordset's
                ' count.
                lblPnlAviso.Text = CStr(loTotal & " de " & loRst.RecordCount)

                glbSQL = "UPDATE Funcionario SET "
                glbSQL = glbSQL & "NrFichaRegistro = " & loNrFicha
                glbSQL = glbSQL & " WHERE "
                ' Each row is identified by matricula plus contract sequence, so every contract of
                ' the same matricula gets its own number.
                glbSQL = glbSQL & "CdMatricula = " & loRst("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & loRst("Sqcontrato").Value

                ' The update is executed directly. On the first failure supRollback is called and
                ' the remaining rows are not processed.
                If gloSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.CDB_RS_EXECDIRECT, glbPlataforma) = False Then
                    gloSUSQL.supRollback()
                    GeraFichaRegistro = -1
                    Exit Function
                End If

                ' Called for each renumbered contract with its matricula and contract sequence,
                ' after the update.
                Call DeletaFiltroResultadoCod(loRst("cdMatricula").Value, loRst("Sqcontrato").Value, 0)

                loRst.MoveNext()
                loNrFicha += 1
                loTotal += 1

            Loop

            loRst.Close()

        End If

        ' Hidden only on the paths that reach the end of the function.
        pnlAviso.Visible = False 'Aviso ao chamar renumeração
        VBLibrary.VB6Methods.DoEvents6()

        GeraFichaRegistro = -1

    End Function


End Class
