' Saves the company maintenance screen: it checks the entered company data, writes it to the
' Empresa table and to several related tables inside one transaction, then refreshes session
' globals and queues the change for eSocial. Control runs in three stages. First come
' confirmations and validations that each can return early, then a transaction that builds SQL
' text from the controls and executes it step by step, then work done only after commit. State is
' shared through globals such as glbSQL, glbSnapShot, glbCdEmpresa and the inscription globals,
' and through form-level values compared against the current entries (lofNmEmpresaANT,
' lofNrInscricaoANT, locTpModuloDoCadastro, locCdIndicadorFuncional). A failed statement inside
' the transaction is rolled back and sent to the common error block.
Imports SUControls
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports Torravo.Comum
Imports GP.Dominio
Imports Toast
Imports Toast.enumToast
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils
Imports Extensoes
Imports GP.Global

Partial Public Class clrManutencaoEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Button-bar save handler. Each check before supBeginTrans either asks a Yes/No question or
    ''' shows a warning and returns, usually with focus moved to the offending control, so nothing
    ''' is written until all checks pass. The order matters because the later SQL concatenates
    ''' control text directly and relies on the defaults filled in here.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' Unexpected runtime errors jump to L4. Failures reported by the data helpers take the
        ' explicit GoTo L3 path instead.
        On Error GoTo L4

        ' Asks only when the name differs from lofNmEmpresaANT. 36 requests Yes/No buttons with a
        ' question icon, and 7 is the No answer in the VB message-box codes these calls use.
        If Not lofNmEmpresaANT = (txtNmEmpresa.Text) Then
            If supFMsgBox("Confirma a alteração do Nome da Empresa ?", 36, 0) = 7 Then
                Exit Sub
            End If
        End If

        ' An inscription change is guarded three ways: an extra confirmation when this company is
        ' the eSocial grouping company for the current inscription globals, another when an
        ' initial S-1000 load exists, and a hard stop when other modules have this company open.
        If lofNrInscricaoANT <> Val(mskNrInscricao.Text) Then
            If eSocial_RetornaEmpresaAgrupadora(glbTpInscricao, glbNrInscricao) = glbCdEmpresa Then
                If supFMsgBox("A empresa é a agrupadora do eSocial." & vbCr & "Confirma a alteração do Número de Inscrição?", 36, 0) = 7 Then
                    Exit Sub
                End If
            End If

            If eSocialFila.TemCargaInicialS1000 Then
                If supFMsgBox("A alteração do Número de Inscrição impacta nas informações enviadas para o eSocial." & vbCr & "Confirma a alteração do Número de Inscrição?", 36, 0) = 7 Then
                    Exit Sub
                End If
            End If

            ' No confirmation is offered here: exclusive access is required, so the save stops
            ' while other sessions use the company.
            If VerificaSeTemOutrosModulosAcessandoEmpresa(glbCdEmpresa) Then
                supSMsgBox("Para alterar o número de inscrição é necessário acesso exclusivo." & vbCr & "É necessário fechar todos os módulos do sistema TORRAVO GP, inclusive de outras estações!", 48)
                Exit Sub
            End If
        End If

        ' Returns with no message shown from this routine.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Exit Sub
        End If

        ' The closed-calculation check runs only when VerificaDataMovimentoFolha reports true for
        ' glbDtRef used as both bounds. A nonzero result from VerificaCalculoFechado then blocks
        ' the save.
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
            If VerificaCalculoFechado(-1, 9) <> 0 Then
                Exit Sub
            End If
        End If

        ' Switches back to the first tab before the field checks that follow.
        Call TrocaTab(picTabs, 0)

        ' Whitespace-only custom text is emptied so the later dsCustomizado branches, including
        ' the update branch that does not Trim, write a single space instead of the blanks.
        If Trim(txtdsCustomizado.Text) = "" Then
            txtdsCustomizado.Clear()
        End If

        If Trim(txtNmEmpresa.Text) = "" Then
            Call supSMsgBox("Informe o nome da empresa!", 48)
            Call supVoltaCampo(txtNmEmpresa)
            Exit Sub
        End If

        If Trim(txtNaEmpresa.Text) = "" Then
            Call supSMsgBox("Informe o nome abreviado da empresa!", 48)
            Call supVoltaCampo(txtNaEmpresa)
            Exit Sub
        End If

        ' supCampoPreenchido handles the empty-field case itself; this routine just stops.
        If supCampoPreenchido(mskNrInscricao) = False Then
            Exit Sub
        End If

        ' ListIndex 0 is treated as CNPJ: besides failing supValidaCGC, a number whose Val is 0 is
        ' refused. On failure the field is cleared and the 14-digit CNPJ mask is restored before
        ' focus returns to it.
        If cboTpInscricao.ListIndex = 0 Then
            If supValidaCampo(mskNrInscricao) Then
                If Not supValidaCGC(mskNrInscricao) Or Val(mskNrInscricao.Text) = 0 Then
                    Call supSMsgBox("Número CNPJ não está correto!", 48)
                    mskNrInscricao.ThousandDelimiter = False
                    mskNrInscricao.Clear()
                    mskNrInscricao.Mask = "000.000.000/0000-00"
                    Call supVoltaCampo(mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If

        ' ListIndex 3 is checked as CPF and, on failure, reset to the 11-digit CPF mask. Indexes 1
        ' and 2 get no digit check here.
        If cboTpInscricao.ListIndex = 3 Then
            If supValidaCampo(mskNrInscricao) Then
                If Not supValidaCPF(mskNrInscricao) Then
                    Call supSMsgBox("Número CPF não está correto!", 48)
                    mskNrInscricao.ThousandDelimiter = False
                    mskNrInscricao.Clear()
                    mskNrInscricao.Mask = "000.000.000-00"
                    Call supVoltaCampo(mskNrInscricao)
                    Exit Sub
                End If
            End If
        End If

        ' An empty filial code becomes "0" so that the centralization test below and both SQL
        ' branches see a number.
        If Trim(mskCdFilialRecFGTS.Text) = "" Then
            mskCdFilialRecFGTS.Text = "0"
        End If

        ' ListIndex -1 means no option was chosen. The index itself is later stored as
        ' TpRecolhimentoFGTS, and index 0 also marks every Filial row as not centralizing.
        If CboInCentralizaEmpresa.ListIndex = -1 Then
            Call supSMsgBox("Centralização de empresa não selecionada!", 48)
            Call supVoltaCampo(CboInCentralizaEmpresa)
            Exit Sub
        End If

        ' Index 1 needs a real filial. For example, an empty field became "0" above and is refused
        ' here, while "3" passes.
        If CboInCentralizaEmpresa.ListIndex = 1 Then
            If mskCdFilialRecFGTS.Text = "0" Then
                Call supSMsgBox("Falta informar o código da filial!", 48)
                Call supVoltaCampo(mskCdFilialRecFGTS)
                Exit Sub
            End If
        End If

        If Trim(txtNmAtividadeEconomica.Text) = "" Then
            Call supSMsgBox("Informe o nome da atividade econômica!", 48)
            Call supVoltaCampo(txtNmAtividadeEconomica)
            Exit Sub
        End If

        If Trim(txtNmAtividadeEconomicaPreponderante.Text) = "" Then
            Call supSMsgBox("Informe o nome da atividade econômica preponderante!", 48)
            Call supVoltaCampo(txtNmAtividadeEconomicaPreponderante)
            Exit Sub
        End If

        ' These two prompts test for anything other than 6 (Yes). With only Yes and No offered,
        ' this behaves like the "= 7" tests above.
        If chkPermitirProgFeriasRetroativa.Value = vbChecked Then
            If supFMsgBox("Legalmente o mês/ano início concessão férias não pode ser anterior ao mês/ano competência atual, confirma permissão para concessão retroativa?", 36, 0) <> 6 Then
                Exit Sub
            End If
        End If

        If ChkinPermitePagtoFeriasAposIni.Value = vbChecked Then
            If supFMsgBox("Legalmente o mês/ano de pagamento não pode ser MAIOR que o mês/ano de início da concessão, confirma permissão para conceder Férias com Pagamento Futuro?", 36, 0) <> 6 Then
                Exit Sub
            End If
        End If

        ' The schooling event code must be nonzero; Val reads "" and "0" alike, so both are
        ' refused. Its value is copied to glbcdEventoInstrucao after the Empresa write.
        If Val(mskcdEvento.Text) = 0 Then
            Call supSMsgBox("Falta informar o código de evento de escolaridade.", 48)
            Call supVoltaCampo(mskcdEvento)
            Exit Sub
        End If

        ' An empty exam-occurrence event defaults to "0" before it is read with Val for the SQL.
        If mskcdEventoOcorExame.Text = "" Then
            mskcdEventoOcorExame.Text = 0
            mskcdEventoOcorExame.Text = "0"
        End If

        ' Value 99 blocks the save outright. When tab 1 is visible, focus goes to the module
        ' option there: modulo 10 if selected, otherwise modulo 11 if enabled. Otherwise focus
        ' goes to the button bar.
        If locTpModuloDoCadastro = 99 Then
            Call supSMsgBox("O dígito da matrícula do cadastro está calculado com um módulo inválido!", 48)
            If picTabs.TabVisible(1) Then
                If OptModulo10.Value Then
                    Call supVoltaCampo(OptModulo10)
                    Exit Sub
                End If
                If OptModulo11.Enabled Then
                    Call supVoltaCampo(OptModulo11)
                    Exit Sub
                End If
            End If
            Call supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        ' A stored module of 0 imposes no constraint; otherwise the chosen option must match it.
        ' Example: stored 11 with modulo 10 chosen stops the save, while stored 10 with modulo 10
        ' passes.
        If OptModulo10.Value Then
            If locTpModuloDoCadastro <> 0 Then
                If locTpModuloDoCadastro <> 10 Then
                    Call supSMsgBox("O módulo de cálculo informado difere do utilizado p/ calcular as matrículas já cadastradas!", 48)
                    If picTabs.TabVisible(1) Then
                        Call supVoltaCampo(OptModulo10)
                    Else
                        Call supVoltaCampo(sbbButtonBar)
                    End If
                    Exit Sub
                End If
            End If
        End If

        ' Length is checked before the zero check, so "123" fails here. "0000000000" passes this
        ' test and is caught by the Val check below.
        If VB6Methods.Len6(txtdsPesosCalculoDigito.Text) <> 10 Then
            Call supSMsgBox("Os pesos devem ter 10 dígitos!", 48)
            Exit Sub
        End If

        If OptModulo11.Value Then
            If locTpModuloDoCadastro <> 0 Then
                If locTpModuloDoCadastro <> 11 Then
                    Call supSMsgBox("O módulo de cálculo informado difere do utilizado p/ calcular as matrículas já cadastradas!", 48)
                    If picTabs.TabVisible(1) Then
                        Call supVoltaCampo(OptModulo11)
                    Else
                        Call supVoltaCampo(sbbButtonBar)
                    End If
                    Exit Sub
                End If
            End If
        End If

        If Val(txtdsPesosCalculoDigito.Text) = 0 Then
            Call supSMsgBox("Os pesos para o cálculo do dígito da matrícula devem ser informados!", 48)
            Call supVoltaCampo(txtdsPesosCalculoDigito)
            Exit Sub
        End If

        ' The same comparison is repeated after InstalacaoGeral is written, to decide whether
        ' GeraHistoricoCalendarioDia runs, so this confirmation gates the calendar rebuild. CDbl
        ' raises an error on empty or non-numeric text, which leads to L4.
        If locCdIndicadorFuncional <> CDbl(mskIndicadorFuncional.Text) Then
            If supFMsgBox("O código do Indicador Funcional para Feriados foi alterado. " & vbCr & "Será atualizado o calendário para apuração de Faltas e Afastamentos, " & vbCr & " isto pode levar algum tempo. Confirma a alteração?", 36, 0) <> 6 Then
                Exit Sub
            End If
        End If

        ' ValidaIndicador runs after the confirmation, so a rejected code may already have been
        ' confirmed once.
        If ValidaIndicador(mskIndicadorFuncional.Text) = False Then
            Call supSMsgBox("Código inválido! Indicador não deve possuir seqüência 0.", 48)
            Call supVoltaCampo(mskIndicadorFuncional)
            Exit Sub
        End If

        ' An empty subteto field is set to 0 before it is converted for vrSubTeto.
        If mskEsocialSubteto.Text = "" Then
            mskEsocialSubteto.Text = 0
        End If

        ' Both eSocial validators only return a flag here; this routine adds no message when they
        ' fail.
        If Not ValidaCamposEsocial() Then
            Exit Sub
        End If

        If Not ValidaDadosEsocial() Then
            Exit Sub
        End If

        ' Index 1 forbids a starting number: any value other than "0" is reset to "0" and the save
        ' stops, so the user must save again. For other indexes the two ValidaNroFichaInicial
        ' calls only warn, and an empty field becomes "0" because the SQL writes it unquoted.
        If cboFichaRegistroPreenchimento.ListIndex = 1 Then
            If MsknrRegistroFichaInicial.Text <> "0" Then
                supSMsgBox("A forma de preenchimento da ficha de registro não pode ter valor inicial!", vbInformation)
                MsknrRegistroFichaInicial.Text = "0"
                Exit Sub
            End If
        Else
            If MsknrRegistroFichaInicial.Text <> "" Then
                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text, MsknrRegistroFichaInicial.Text) Then
                    supSMsgBox("Se a renumeração das Fichas de Registro for realizada somente para as fichas com valor maior ao informado, não será possível renumerar todos funcionários!", vbInformation)
                End If

                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text, 0) Then
                    supSMsgBox("Se a renumeração das Fichas de Registro for realizada para todos os funcionários, não será possível renumerar a todos!", vbInformation)
                End If
            Else
                MsknrRegistroFichaInicial.Text = "0"
            End If
        End If

        ' Duplicated record-sheet numbers only trigger a notice; the save continues.
        If VerificaFichaRegistroDuplicada() > 0 Then
            supSMsgBox("Existem números de ficha de registro utilizadas mais de uma vez!", vbInformation)
        End If

        ' Runs before supBeginTrans is called, so it precedes the transaction opened below.
        If cboFichaRegistroPreenchimento.ListIndex = 1 Then
            AtualizaFichaRegistroInicialFilial()
        End If

        ' The hourglass is set here and restored to default on the success path and in the L3 case
        ' 2 branch.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Authorization is checked against the button bar's "Grava" entry as the last gate before
        ' any write.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' Everything from here to supCommitTrans shares one transaction. Each failed step calls
        ' supRollback and jumps to L3.
        Call supBeginTrans()

        ' Empresa is read without a filter. The insert-or-update choice depends only on whether
        ' any row exists, and the UPDATE below has no WHERE clause, so the table is handled as a
        ' single company row.
        glbSQL = "SELECT * from Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, myUpDate, glbPlataforma) Then
            Call supRollback()
            GoTo L3
        End If

        ' Acao records the branch taken (0 insert, 1 update) for the log text and for the eSocial
        ' queue action after commit.
        Dim Acao As Short
        ' Monta SQL de Gravação

        If glbSnapShot.EOF Then
            Acao = 0
            'Nova Empresa
            glbSQL = "INSERT INTO Empresa ("
            ' The column list must stay in the same order as the values appended below. Adding a
            ' column means adding its value at the matching position.
            glbSQL = glbSQL & "nmEmpresa, "
            glbSQL = glbSQL & "NaEmpresa, "
            glbSQL = glbSQL & "CdAtividadeSecundaria, "
            glbSQL = glbSQL & "TpEmpresa, "
            glbSQL = glbSQL & "TpInscricao, "
            glbSQL = glbSQL & "NrInscricao, "
            glbSQL = glbSQL & "NmAtividadeEconomica, "
            glbSQL = glbSQL & "NmCnaePreponderante, "
            glbSQL = glbSQL & "CdAtividadeEconomica, "
            glbSQL = glbSQL & "CnaePreponderante, "
            glbSQL = glbSQL & "CdCategoria, "
            glbSQL = glbSQL & "TpClasseFGTS, "
            glbSQL = glbSQL & "TpRecolhimentoFGTS, "
            glbSQL = glbSQL & "CdFilialRecFGTS, "
            glbSQL = glbSQL & "CdNaturezaJuridica, "
            glbSQL = glbSQL & "InFichaRegistro, "
            glbSQL = glbSQL & "tpRegimeIR, "
            glbSQL = glbSQL & "cdEventoInstrucao, "
            glbSQL = glbSQL & "NrHabitantes, "
            glbSQL = glbSQL & "inProvisao, "
            glbSQL = glbSQL & "inAdtoLiquido, "
            glbSQL = glbSQL & "inPequenoPorte, "
            glbSQL = glbSQL & "inOptanteSimples, "
            glbSQL = glbSQL & "cdEventoExamePeriodico,  "
            glbSQL = glbSQL & "cdEventoOcorExamePer,  "
            glbSQL = glbSQL & "dsCustomizado,"
            glbSQL = glbSQL & "inDescIRRFeINSS,"
            glbSQL = glbSQL & "inPensaoCLT,"
            glbSQL = glbSQL & "inPermiteFeriasRetroativa,"
            glbSQL = glbSQL & "inControlaVagas,"
            glbSQL = glbSQL & "inFichaRegistroPreenchimento,"
            glbSQL = glbSQL & "nrRegistroFichaInicial,"
            glbSQL = glbSQL & "inPermitePagtoFeriasAposIni, "
            glbSQL = glbSQL & "cdClassificacaoTributaria , "
            glbSQL = glbSQL & "inCooperativa             , "
            glbSQL = glbSQL & "inConstrutora             , "
            glbSQL = glbSQL & "inDesoneraFolha           , "
            glbSQL = glbSQL & "inRegistroEletronico      , "
            glbSQL = glbSQL & "inIsenta                  , "
            glbSQL = glbSQL & "inSocioOstensivo          , "
            glbSQL = glbSQL & "nrCertificado             , "
            glbSQL = glbSQL & "dtEmissaoCertificado      , "
            glbSQL = glbSQL & "dtValidadeCertificado     , "
            glbSQL = glbSQL & "nrProtocoloRenovacao      , "
            glbSQL = glbSQL & "dtRenovacao               , "
            glbSQL = glbSQL & "dtPublicacao              , "
            glbSQL = glbSQL & "nrPaginaDOU               , "
            glbSQL = glbSQL & "cdSiglaMinisterio         ,  "
            glbSQL = glbSQL & "inPermiteFaltaAfastFerias, "
            glbSQL = glbSQL & "subteto,                   "
            glbSQL = glbSQL & "vrSubTeto,                 "
            glbSQL = glbSQL & "CNPJ_EFR                   "
            glbSQL = glbSQL & " )                         "
            glbSQL = glbSQL & "VALUES (                   "

            ' Text values pass through supDuplicaAspas and are wrapped in double quotes. An empty
            ' name is stored as a single space.
            If IsNull(txtNmEmpresa.Text) Or txtNmEmpresa.Text = "" Then
                glbSQL = glbSQL & """" & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & """" & supDuplicaAspas(txtNmEmpresa.Text) & """"
            End If

            If IsNull(txtNaEmpresa.Text) Or txtNaEmpresa.Text = "" Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
            End If

            If IsNull(mskCdAtividadeSecundaria.Text) Or mskCdAtividadeSecundaria.Text = "" Then
                glbSQL = glbSQL & ", " & CStr(0)
            Else
                glbSQL = glbSQL & ", " & mskCdAtividadeSecundaria.Text
            End If

            ' Company type maps index 0 to "M", 1 to "N", and anything else, including no
            ' selection, to "P".
            If cboTpEmpresa.ListIndex = 0 Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas("M") & """"
            Else
                If cboTpEmpresa.ListIndex = 1 Then
                    glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                Else
                    glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                End If
            End If

            ' Inscription type is stored as index plus one for indexes 0 to 2, and as 4 for any
            ' other index; for example index 3 (the CPF case above) stores 4. The same mapping is
            ' repeated for glbTpInscricao after an inscription change.
            If cboTpInscricao.ListIndex = 0 Then
                glbSQL = glbSQL & ", " & CStr(1)
            Else
                If cboTpInscricao.ListIndex = 1 Then
                    glbSQL = glbSQL & ", " & CStr(2)
                Else
                    If cboTpInscricao.ListIndex = 2 Then
                        glbSQL = glbSQL & ", " & CStr(3)
                    Else
                        glbSQL = glbSQL & ", " & CStr(4)
                    End If
                End If
            End If

            ' The number is read with Val and padded to 14 digits, so 123456780001 becomes
            ' 00123456780001. It is written without quotes.
            glbSQL = glbSQL & ", " & VB6Methods.Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNmAtividadeEconomica.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNmAtividadeEconomicaPreponderante.Text) & """"
            glbSQL = glbSQL & ", " & mskCdAtividadeEconomica.Text
            glbSQL = glbSQL & ", " & mskCdAtividadeEconomicaPreponderante.Text
            ' Category and FGTS class are fixed at 1. The FGTS collection type is the
            ' centralization combo index as text.
            glbSQL = glbSQL & ", " & CStr(1)
            glbSQL = glbSQL & ", """ & supDuplicaAspas("1") & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(CStr(CboInCentralizaEmpresa.ListIndex)) & """"

            If Trim(mskCdFilialRecFGTS.Text) = "" Then
                glbSQL = glbSQL & ",0"
            Else
                glbSQL = glbSQL & ", " & mskCdFilialRecFGTS.Text
            End If

            ' An empty legal-nature code is replaced by a space in the control itself before being
            ' quoted.
            If txtCdNaturezaJuridica.Text = "" Then
                txtCdNaturezaJuridica.Text = " "
            End If

            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtCdNaturezaJuridica.Text) & """"

            If optGeral.Value = True Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas("G") & """"
            Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas("F") & """"
            End If

            If cboRegimeIr.ListIndex = 0 Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas("C") & """"
            Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas("M") & """"
            End If

            glbSQL = glbSQL & ", " & CStr(Val(mskcdEvento.Text))
            glbSQL = glbSQL & ", " & CStr(Val(MskNrHabitantes.Text))
            ' Checkbox flags are stored as -1 when checked and 0 otherwise.
            glbSQL = glbSQL & ", " & CStr(If(chkProvisao.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", " & CStr(If(chkinAdtoLiquido.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", " & CStr(If(chkinPequenoPorte.Value = vbChecked, -1, 0))
            ' Val reads the leading number of the selected item's text; text that does not start
            ' with a digit stores 0.
            glbSQL = glbSQL & ", " & CStr(Val(cboInOptanteSimples.Text))
            glbSQL = glbSQL & ", " & CStr(Val(MskcdEventoExame.Text))
            glbSQL = glbSQL & ", " & CStr(Val(mskcdEventoOcorExame.Text))

            If IsNull(txtdsCustomizado.Text) Or Trim(txtdsCustomizado.Text) = "" Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsCustomizado.Text) & """"
            End If

            ' When the refund option is selected the column gets 0; otherwise it gets -1.
            If OptDevolucaoDesconto.Value Then
                glbSQL = glbSQL & ", " & "0 "
            Else
                glbSQL = glbSQL & ", " & "-1 "
            End If
            glbSQL = glbSQL & ", " & CStr(If(chkinPensaoCLT.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", " & CStr(If(chkPermitirProgFeriasRetroativa.Value = vbChecked, -1, 0))

            'Se o o usuario desabilitou para o controle de vagas
            Select Case cboControlaVagas.ListIndex
                ' The vacancy-control combo is stored in reverse order: index 2 gives 0, 1 gives
                ' 1, 0 gives 2, and no selection gives 0.
                Case 2   'CLT
                    glbSQL = glbSQL & ", " & CStr(0)
                Case 1   'Estagiário
                    glbSQL = glbSQL & ", " & CStr(1)
                Case 0   'Desabilita Controle
                    glbSQL = glbSQL & ", " & CStr(2)
                Case Else
                    glbSQL = glbSQL & ", " & CStr(0)
            End Select

            glbSQL = glbSQL & ", " & CStr(cboFichaRegistroPreenchimento.ListIndex)
            ' Written unquoted as typed. The record-sheet checks above leave it never empty.
            glbSQL = glbSQL & ", " & MsknrRegistroFichaInicial.Text
            glbSQL = glbSQL & ", " & CStr(If(ChkinPermitePagtoFeriasAposIni.Value = vbChecked, -1, 0))
            'eSocial
            glbSQL = glbSQL & ", " & cmbEsocialClassificacaoTributaria.ItemData(cmbEsocialClassificacaoTributaria.ListIndex)
            ' These eSocial values come from each combo's ItemData for the selected item, not from
            ' its index.
            glbSQL = glbSQL & ", " & cmbEsocialCooperativa.ItemData(cmbEsocialCooperativa.ListIndex)
            glbSQL = glbSQL & ", " & cmbEsocialConstrutora.ItemData(cmbEsocialConstrutora.ListIndex)
            glbSQL = glbSQL & ", " & cmbEsocialDesoneracaoFolha.ItemData(cmbEsocialDesoneracaoFolha.ListIndex)
            glbSQL = glbSQL & ", " & cmbEsocialRegistroEletronico.ItemData(cmbEsocialRegistroEletronico.ListIndex)
            glbSQL = glbSQL & ", " & cmbEsocialIsenta.ItemData(cmbEsocialIsenta.ListIndex)
            ' inSocioOstensivo is fixed at 0 on insert; the update branch does not set this
            ' column.
            glbSQL = glbSQL & ", " & 0
            ' eSocial text fields use single quotes, with embedded quotes doubled by Replace,
            ' unlike the double-quoted fields above. Dates go through funSQLAjustaData.
            glbSQL = glbSQL & ", '" & Replace(mskEsocialNumCertificado.Text, "'", "''") & "'"
            glbSQL = glbSQL & ", " & funSQLAjustaData(mskEsocialDataEmissao.Text)
            glbSQL = glbSQL & ", " & funSQLAjustaData(mskEsocialDataValidade.Text)
            glbSQL = glbSQL & ", '" & Replace(Trim(mskEsocialNumProtocoloRenovacao.Text), "'", "''") & "'"
            glbSQL = glbSQL & ", " & funSQLAjustaData(mskEsocialDataRenovacao.Text)
            glbSQL = glbSQL & ", " & funSQLAjustaData(mskEsocialDataPublicacao.Text)
            glbSQL = glbSQL & ", " & Val(mskEsocialNumPagina.Text)
            glbSQL = glbSQL & ", " & cmbEsocialSiglaMinisterio.ItemData(cmbEsocialSiglaMinisterio.ListIndex)
            glbSQL = glbSQL & ", " & CStr(If(chkinPermiteFaltaAfastFerias.Value = vbChecked, -1, 0))
            ' The power combo yields 0 when nothing is selected, otherwise its ItemData. The inner
            ' If repeats the same guard.
            glbSQL = glbSQL & ", " & CStr(If(cmbEsocialPoder.ListIndex = -1, 0, cmbEsocialPoder.ItemData(If(cmbEsocialPoder.ListIndex = -1, 0, cmbEsocialPoder.ListIndex))))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskEsocialSubteto.Text)
            ' The EFR inscription is written as a quoted 14-digit string when filled, or as SQL
            ' null when empty.
            glbSQL = glbSQL & ", " & If(mskInscricaoEFR.Text <> "", "'" & VB6Methods.Format6(Val(mskInscricaoEFR.Text), "00000000000000", 0, 0) & "'", "null")

            glbSQL = glbSQL & ")"

        Else
            ' The update branch sets the same columns with the same mappings as the insert, with
            ' two exceptions. inSocioOstensivo is not set, and cdSiglaMinisterio falls back to -1
            ' when nothing is selected.
            Acao = 1
            'Alteração dos dados da Empresa
            glbSQL = "UPDATE Empresa SET "

            If IsNull(txtNmEmpresa.Text) Or txtNmEmpresa.Text = "" Then
                glbSQL = glbSQL & "nmEmpresa = """ & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & "nmEmpresa = """ & supDuplicaAspas(txtNmEmpresa.Text) & """"
            End If

            If IsNull(txtNaEmpresa.Text) Or txtNaEmpresa.Text = "" Then
                glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
            End If

            If IsNull(mskCdAtividadeSecundaria.Text) Or mskCdAtividadeSecundaria.Text = "" Then
                glbSQL = glbSQL & ", CdAtividadeSecundaria = " & CStr(0)
            Else
                glbSQL = glbSQL & ", CdAtividadeSecundaria = " & mskCdAtividadeSecundaria.Text
            End If

            If cboTpEmpresa.ListIndex = 0 Then
                glbSQL = glbSQL & ", TpEmpresa = """ & supDuplicaAspas("M") & """"
            Else
                If cboTpEmpresa.ListIndex = 1 Then
                    glbSQL = glbSQL & ", TpEmpresa = """ & supDuplicaAspas("N") & """"
                Else
                    glbSQL = glbSQL & ", TpEmpresa = """ & supDuplicaAspas("P") & """"
                End If
            End If

            If cboTpInscricao.ListIndex = 0 Then
                glbSQL = glbSQL & ", TpInscricao = " & CStr(1)
            Else
                If cboTpInscricao.ListIndex = 1 Then
                    glbSQL = glbSQL & ", TpInscricao = " & CStr(2)
                Else
                    If cboTpInscricao.ListIndex = 2 Then
                        glbSQL = glbSQL & ", TpInscricao = " & CStr(3)
                    Else
                        glbSQL = glbSQL & ", TpInscricao = " & CStr(4)
                    End If
                End If
            End If

            glbSQL = glbSQL & ", NrInscricao = " & VB6Methods.Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0)
            glbSQL = glbSQL & ", NmAtividadeEconomica = """ & supDuplicaAspas(txtNmAtividadeEconomica.Text) & """"
            glbSQL = glbSQL & ", NmCnaePreponderante = """ & supDuplicaAspas(txtNmAtividadeEconomicaPreponderante.Text) & """"
            ' In this branch the CNAE codes are read through Val, so an empty field writes 0.
            glbSQL = glbSQL & ", CdAtividadeEconomica = " & CStr(Val(mskCdAtividadeEconomica.Text))
            glbSQL = glbSQL & ", CnaePreponderante = " & CStr(Val(mskCdAtividadeEconomicaPreponderante.Text))
            glbSQL = glbSQL & ", CdCategoria = " & CStr(1)
            glbSQL = glbSQL & ", TpClasseFGTS = """ & supDuplicaAspas("1") & """"
            glbSQL = glbSQL & ", TpRecolhimentoFGTS = """ & supDuplicaAspas(CStr(CboInCentralizaEmpresa.ListIndex)) & """"

            If Trim(mskCdFilialRecFGTS.Text) <> "" Then
                glbSQL = glbSQL & ", CdFilialRecFGTS = " & mskCdFilialRecFGTS.Text
            Else
                glbSQL = glbSQL & ", CdFilialRecFGTS = 0"
            End If

            If txtCdNaturezaJuridica.Text = "" Then
                txtCdNaturezaJuridica.Text = " "
            End If

            glbSQL = glbSQL & ", CdNaturezaJuridica = """ & supDuplicaAspas(txtCdNaturezaJuridica.Text) & """"

            If optGeral.Value = True Then
                glbSQL = glbSQL & ", InFichaRegistro = """ & supDuplicaAspas("G") & """"
            Else
                glbSQL = glbSQL & ", InFichaRegistro = """ & supDuplicaAspas("F") & """"
            End If

            If cboRegimeIr.ListIndex = 0 Then
                glbSQL = glbSQL & ", tpRegimeIR = """ & supDuplicaAspas("C") & """"
            Else
                glbSQL = glbSQL & ", tpRegimeIR = """ & supDuplicaAspas("M") & """"
            End If

            glbSQL = glbSQL & ", cdEventoInstrucao = " & CStr(Val(mskcdEvento.Text))
            glbSQL = glbSQL & ", NrHabitantes = " & CStr(Val(MskNrHabitantes.Text))
            glbSQL = glbSQL & ", inProvisao = " & CStr(If(chkProvisao.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", inAdtoLiquido = " & CStr(If(chkinAdtoLiquido.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", inPequenoPorte = " & CStr(If(chkinPequenoPorte.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", inOptanteSimples = " & CStr(Val(cboInOptanteSimples.Text))

            glbSQL = glbSQL & ", cdEventoExamePeriodico = " & CStr(Val(MskcdEventoExame.Text))
            glbSQL = glbSQL & ", cdEventoOcorExamePer = " & CStr(Val(mskcdEventoOcorExame.Text))


            If OptDevolucaoDesconto.Value Then
                glbSQL = glbSQL & ", inDescIRRFeINSS = 0 "
            Else
                glbSQL = glbSQL & ", inDescIRRFeINSS = -1 "
            End If

            If IsNull(txtdsCustomizado.Text) Or txtdsCustomizado.Text = "" Then
                glbSQL = glbSQL & ", dsCustomizado = """ & supDuplicaAspas(" ") & """"
            Else
                glbSQL = glbSQL & ", dsCustomizado = """ & supDuplicaAspas(txtdsCustomizado.Text) & """"
            End If

            glbSQL = glbSQL & ", inPensaoCLT = " & CStr(If(chkinPensaoCLT.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", inPermiteFeriasRetroativa = " & CStr(If(chkPermitirProgFeriasRetroativa.Value = vbChecked, -1, 0))

            'Se o o usuario desabilitou para o controle de vagas
            Select Case cboControlaVagas.ListIndex
                Case 2
                    'CLT
                    glbSQL = glbSQL & ", inControlaVagas = " & CStr(0)
                Case 1
                    'Estagiário
                    glbSQL = glbSQL & ", inControlaVagas = " & CStr(1)
                Case 0
                    'Desabilita Controle
                    glbSQL = glbSQL & ", inControlaVagas = " & CStr(2)
                Case Else
                    glbSQL = glbSQL & ", inControlaVagas = " & CStr(0)
            End Select

            glbSQL = glbSQL & ", inFichaRegistroPreenchimento = " & CStr(cboFichaRegistroPreenchimento.ListIndex)
            glbSQL = glbSQL & ", nrRegistroFichaInicial = " & MsknrRegistroFichaInicial.Text
            glbSQL = glbSQL & ", inPermitePagtoFeriasAposIni = " & CStr(If(ChkinPermitePagtoFeriasAposIni.Value = vbChecked, -1, 0))
            'eSocial
            glbSQL = glbSQL & ", cdClassificacaoTributaria = " & cmbEsocialClassificacaoTributaria.ItemData(cmbEsocialClassificacaoTributaria.ListIndex)
            glbSQL = glbSQL & ", inCooperativa = " & cmbEsocialCooperativa.ItemData(cmbEsocialCooperativa.ListIndex)
            glbSQL = glbSQL & ", inConstrutora = " & cmbEsocialConstrutora.ItemData(cmbEsocialConstrutora.ListIndex)
            glbSQL = glbSQL & ", inDesoneraFolha = " & cmbEsocialDesoneracaoFolha.ItemData(cmbEsocialDesoneracaoFolha.ListIndex)
            glbSQL = glbSQL & ", inRegistroEletronico = " & cmbEsocialRegistroEletronico.ItemData(cmbEsocialRegistroEletronico.ListIndex)
            glbSQL = glbSQL & ", inIsenta = " & cmbEsocialIsenta.ItemData(cmbEsocialIsenta.ListIndex)
            glbSQL = glbSQL & ", nrCertificado = '" & Replace(mskEsocialNumCertificado.Text, "'", "''") & "'"
            glbSQL = glbSQL & ", dtEmissaoCertificado = " & funSQLAjustaData(mskEsocialDataEmissao.Text)
            glbSQL = glbSQL & ", dtValidadeCertificado = " & funSQLAjustaData(mskEsocialDataValidade.Text)
            glbSQL = glbSQL & ", nrProtocoloRenovacao = '" & Replace(Trim(mskEsocialNumProtocoloRenovacao.Text), "'", "''") & "'"
            glbSQL = glbSQL & ", dtRenovacao = " & funSQLAjustaData(mskEsocialDataRenovacao.Text)
            glbSQL = glbSQL & ", dtPublicacao = " & funSQLAjustaData(mskEsocialDataPublicacao.Text)
            glbSQL = glbSQL & ", nrPaginaDOU = " & Val(mskEsocialNumPagina.Text)

            glbSQL = glbSQL & ", cdSiglaMinisterio = "

            ' With no selection, the ministry acronym column receives -1 instead of an ItemData
            ' value.
            If cmbEsocialSiglaMinisterio.ListIndex = -1 Then
                glbSQL = glbSQL & "-1"
            Else
                glbSQL = glbSQL & cmbEsocialSiglaMinisterio.ItemData(cmbEsocialSiglaMinisterio.ListIndex)
            End If
            glbSQL = glbSQL & ", inPermiteFaltaAfastFerias = " & CStr(If(chkinPermiteFaltaAfastFerias.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", subteto =" & CStr(If(cmbEsocialPoder.ListIndex = -1, 0, cmbEsocialPoder.ItemData(If(cmbEsocialPoder.ListIndex = -1, 0, cmbEsocialPoder.ListIndex))))
            glbSQL = glbSQL & ", vrSubTeto =" & supConverteNumeroFormatoAmericano(mskEsocialSubteto.Text)
            glbSQL = glbSQL & ", CNPJ_EFR = " & If(mskInscricaoEFR.Text <> "", "'" & VB6Methods.Format6(Val(mskInscricaoEFR.Text), "00000000000000", 0, 0) & "'", "null")

        End If
        ' Executes the INSERT or UPDATE built above. myExecute runs the text, while the earlier
        ' myUpDate call opened a readable recordset in glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, myExecute, glbPlataforma) Then
            Call supRollback()
            GoTo L3
        End If

        ' Logs the operation. For example, an update of "Loja" with inscription 123 records "ALT
        ' EMPRESA - NomeEmpresa: Loja, NrInscricao: 00000000000123".
        eSocial_LogParametrosCalculo_Grava("Manutenção da Empresa", If(Acao = 0, "INC", "ALT") & " EMPRESA - NomeEmpresa: " & txtNmEmpresa.Text & ", NrInscricao: " & VB6Methods.Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0))

        ' With no centralization (index 0), every Filial row is marked 'N'. Other indexes leave
        ' Filial unchanged here.
        If CboInCentralizaEmpresa.ListIndex = 0 Then

            glbSQL = "UPDATE Filial SET InCentralizaRecFGTS = " & "'" & "N" & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, myExecute, glbPlataforma) Then
                Call supRollback()
                GoTo L3
            End If
        End If

        pnlAviso.Visible = False

        'Variável Global com o Cod. Evento de Escolaridade cadastrado.
        glbcdEventoInstrucao = CShort(Val(mskcdEvento.Text))


        ' InstalacaoGeral follows the same any-row-exists rule as Empresa. Module 10 or 11, the
        ' weights and the holiday indicator are written unquoted, and inDVResto is written only
        ' when the row already exists.
        glbSQL = "SELECT * from InstalacaoGeral"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, myUpDate, glbPlataforma) Then
            Call supRollback()
            GoTo L3
        End If

        If glbSnapShot.EOF Then
            glbSQL = "INSERT INTO InstalacaoGeral ("
            glbSQL = glbSQL & "InModuloCalculoDigito,nrPesosCalculoDigito,cdIndicadorFuncionalFeriado) "
            glbSQL = glbSQL & "VALUES ("
            If OptModulo10.Value = True Then
                glbSQL = glbSQL & CStr(10)
            Else
                glbSQL = glbSQL & CStr(11)
            End If
            glbSQL = glbSQL & ", " & txtdsPesosCalculoDigito.Text
            glbSQL = glbSQL & ", " & mskIndicadorFuncional.Text
            glbSQL = glbSQL & ")"
            'Caso nao tenha empresas cadastradas
        Else
            glbSQL = "UPDATE InstalacaoGeral SET "
            If OptModulo10.Value Then
                glbSQL = glbSQL & "InModuloCalculoDigito = 10"
            Else
                glbSQL = glbSQL & "InModuloCalculoDigito = 11"
            End If
            glbSQL = glbSQL & ", nrPesosCalculoDigito =" & txtdsPesosCalculoDigito.Text
            glbSQL = glbSQL & ", inDVResto =" & CStr(If(chkResto.Value = vbChecked, -1, 0))
            glbSQL = glbSQL & ", cdIndicadorFuncionalFeriado =" & mskIndicadorFuncional.Text
        End If

        ' The read recordset is closed before the statement runs through supCreateRecordset.
        glbSnapShot.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, myExecute, glbPlataforma) Then
            Call supRollback()
            GoTo L3
        End If

        ' Same comparison as the earlier confirmation: the calendar history is regenerated only
        ' when the indicator actually changed.
        If locCdIndicadorFuncional <> CDbl(mskIndicadorFuncional.Text) Then
            GeraHistoricoCalendarioDia()
        End If

        ' RolEmpresas is read from glbDataBase, not the company database, and is keyed by
        ' glbCdEmpresa. Here the insert-or-update choice depends on this company's row only.
        glbSQL = "SELECT * from RolEmpresas where CdEmpresa = " & CStr(glbCdEmpresa)

        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, myUpDate, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSQL = "INSERT INTO RolEmpresas ("
            glbSQL = glbSQL & "CdEmpresa, "
            glbSQL = glbSQL & "NmEmpresa, "
            glbSQL = glbSQL & "NaEmpresa) "

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & CStr(glbCdEmpresa)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNmEmpresa.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE RolEmpresas SET "
            glbSQL = glbSQL & "CdEmpresa = " & CStr(glbCdEmpresa)
            glbSQL = glbSQL & ", NmEmpresa = """ & supDuplicaAspas(txtNmEmpresa.Text) & """"
            glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdEmpresa = " & CStr(glbCdEmpresa)
        End If

        glbSnapShot.Close()

        ' Executed through supExecutaSQL on glbDataBaseODBC, the same connection used to read
        ' RolEmpresas.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call supRollback()
            GoTo L3
        End If

        ' The form's Tag carries the logo when set. The sequence-0 row is deleted and recreated
        ' empty before FotoGravaLogotipo receives the Tag, so a single row with sequence 0 exists
        ' for it.
        If Not Me.Form.Tag Is Nothing Then

            glbSQL = "Delete from EmpresaLogotipo Where cdSequencia = 0"
            If Not supCreateRecordset(glbSQL, 0, _
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
          myExecute, glbPlataforma) Then Call supRollback() : GoTo L3

            glbSQL = "Insert Into EmpresaLogotipo (cdSequencia) values (0)"

            If Not supCreateRecordset(glbSQL, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            myExecute, glbPlataforma) Then Call supRollback() : GoTo L3

            FotoGravaLogotipo(Me.Form.Tag, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)

        End If

        ' Runs on every save that reaches this point, inside the transaction.
        DeletaFiltroResultadoCod(0, 0, 25)

        'Se alterou o numero da inscricao, atualiza a empresa agrupadora no eSocial
        If lofNrInscricaoANT <> CDbl(mskNrInscricao.Text) Then
            supSMsgBox("Será necessário recadastrar o agrupamento de empresas do eSocial!", 48)
            eSocial_EmpresaAgrupadora_Atualiza()
            glbNrInscricao = VB6Methods.Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0)
            Select Case cboTpInscricao.ListIndex
                Case 0
                    glbTpInscricao = 1
                Case 1
                    glbTpInscricao = 2
                Case 2
                    glbTpInscricao = 3
                Case 3
                    glbTpInscricao = 4
                Case Else
                    glbTpInscricao = 1
            End Select
            lofNrInscricaoANT = glbNrInscricao
        End If

        ' Stores the unique-registration setting from the checkbox as the last step in the
        ' transaction. A failure undoes every write above.
        If Not SalvarControleUnicoMatricula(ckCtlrUnicoMatricula.Value) Then
            supRollback()
            GoTo L3
        End If

        ' Everything after the commit is outside the transaction and is not rolled back on later
        ' failure.
        supCommitTrans()

        ' LocInFicharegistro mirrors the "G"/"F" value just written to InFichaRegistro.
        If optGeral.Value Then
            'Prepara string para atualizar VB
            LocInFicharegistro = "G"
        Else
            LocInFicharegistro = "F"
        End If

        'Atualiza a Barra do VB
        Dim strBarra As String

        ' Example: glbCdEmpresa 7 and short name "LOJA" append "0007-LOJA" to glbCaption in the
        ' main window title.
        strBarra = Trim(glbCaption & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "-" & txtNaEmpresa.Text)
        mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & strBarra

        Call supSMsgBox("A atualização dos dados foi efetuada com sucesso.", vbInformation)


        ' The eSocial view is rebuilt, and the company is queued as an inclusion or a change
        ' according to Acao, after the success message.
        Cria_Visao_eSocial(True)

        If Acao = 0 Then
            EnviarParaFilaEsocial(CRUD.Incluir)
        Else
            EnviarParaFilaEsocial(CRUD.Alterar)
        End If

        ' Success ends by clearing the form and restoring the default pointer.
        Call supLimpaForm(Me.Form)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

' Reached by GoTo after a rollback. supVerificaErro decides the outcome: 1 resumes, 2 clears the
' form and restores the pointer, and any other value just returns.
L3:         ' --  Daqui para Frente trata-se do tratamento de erro

        pnlAviso.Visible = False

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Catch-all for runtime errors raised anywhere in the routine, including before the transaction
' starts. supTrataErro receives the error object and Nothing.
L4:
        supTrataErro(Err, Nothing)

    End Sub


End Class
