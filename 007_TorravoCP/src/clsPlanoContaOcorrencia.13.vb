' Field-exit and lookup-button handlers for an account-plan form, each validating one control
' against shared form state (glf-prefixed fields) and global session settings (glb-prefixed). The
' LostFocus_ functions return True only when the value is accepted. On rejection they show a
' message and call subVoltaCampo to send focus back, sometimes after restoring the previously
' saved value. The ClickButton_ functions add a filter to the shared glbWhere, open
' funConsultaTabela or clsConsulta, copy the picked code back from glbItemSelect and send Tab so
' focus moves on. Several checks query movement tables to block changing the linked management
' unit, funding source or application code once movements exist.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modAmbiente
Imports VBLibrary.modString
Imports VBLibrary.modVB6
Imports VBLibrary.modEnumeracoesGlobais
Imports VBLibrary.modFuncoesDiversas
Imports VBLibrary.modConstantesGlobais
Imports SULibrary.modMensagens
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Windows
Imports GARMETIX.Financeira.Dominio.Services
Imports GARMETIX.Financeira.Aplicacao.Services

Imports VBLibrary.modAmbiente.ModAmbiente
Imports VBLibrary.modAmbiente.ModAmbienteIdioma
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports SUControls.SUMethods

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

    '-----------------------------------------------------------------------------
    ' LostFocus do cboSistemaNatInf
    '-----------------------------------------------------------------------------
    Private Function LostFocus_cboSistemaNatInf() As Boolean

        If supValidaCampo(glfCboSistemaNatInf) Then

            ' Set to False before the checks so each Exit Function below returns False; only
            ' reaching the end of the Else branch makes it True.
            LostFocus_cboSistemaNatInf = False

            If (glfCboSistemaNatInf.ListIndex = -1) Then

                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation + vbOKOnly)
                subVoltaCampo(glfCboSistemaNatInf)

            Else

                ' The consistency rules below run only for the PCASP plan type; any other plan
                ' accepts any selected entry.
                If glfidPlanoPadrao = enuTipoPlanoConta.enuTPCPCASP Then

                    ' Judging by the messages, entries 0, 1 and 2 are Patrimonial, Orçamentária
                    ' and Controle, and the account's subject group fixes which one is allowed.
                    If glfGrupoAssunto.GrupoClassePatrimonial Then

                        If glfCboSistemaNatInf.ListIndex <> 0 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Patrimonial', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Patrimonial'.", vbExclamation + vbOKOnly)
                            subVoltaCampo(glfCboSistemaNatInf)
                            Exit Function
                        End If

                    ElseIf glfGrupoAssunto.GrupoClasseOrcamentaria Then

                        If glfCboSistemaNatInf.ListIndex <> 1 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Orçamentária', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Orçamentária'.", vbExclamation + vbOKOnly)
                            subVoltaCampo(glfCboSistemaNatInf)
                            Exit Function
                        End If

                    ElseIf glfGrupoAssunto.GrupoClasseControle Then

                        If glfCboSistemaNatInf.ListIndex <> 2 Then
                            supSMsgBox("Esta conta pertence ao grupo de assunto 'Classe Controle', e por este motivo a Natureza da Informação obrigatoriamente deve ser 'Controle'.", vbExclamation + vbOKOnly)
                            subVoltaCampo(glfCboSistemaNatInf)
                            Exit Function
                        End If

                    End If

                    ' The surplus combo stays enabled only for entry 0 when the first level of the
                    ' accounting code is 1 or 2. Example: entry 0 with level 3 gives False And
                    ' False, so the combo is disabled and cleared. Entry 1 disables it whatever
                    ' the level.
                    If glfCboSistemaNatInf.ListIndex > 0 Or
                        ((glfCboSistemaNatInf.ListIndex = 0) And
                        (funRetornaNivel(glfMskCdNivelContabil.Text, 1) <> 1) And (funRetornaNivel(glfMskCdNivelContabil.Text, 1) <> 2)) Then
                        glfcboIdSuperavitFinanc.Enabled = False
                        glflblIdSuperavitFinanc.Enabled = False
                        glfcboIdSuperavitFinanc.ListIndex = -1

                    Else
                        glfcboIdSuperavitFinanc.Enabled = True
                        glflblIdSuperavitFinanc.Enabled = True

                        ' Entering an enabled combo with nothing chosen preselects its first entry
                        ' so the field is never left blank.
                        If glfcboIdSuperavitFinanc.ListIndex = -1 Then
                            glfcboIdSuperavitFinanc.ListIndex = 0
                        End If

                    End If

                End If

                LostFocus_cboSistemaNatInf = True

            End If

        End If

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do glfCboNaturezaSaldo
    '-----------------------------------------------------------------------------
    Private Function LostFocus_glfCboNaturezaSaldo() As Boolean

        If supValidaCampo(glfCboNaturezaSaldo) Then

            ' An empty combo passes here; the message only appears when supCampoPreenchido reports
            ' content but no list entry is selected.
            If supCampoPreenchido(glfCboNaturezaSaldo) Then
                If glfCboNaturezaSaldo.ListIndex = -1 Then
                    Call supSMsgBox("Natureza da Conta Contábil não informada.", vbExclamation + vbOKOnly)
                    Call subVoltaCampo(glfCboNaturezaSaldo)
                    Exit Function
                End If
            End If

        End If


    End Function

    '-----------------------------------------------------------------------------
    ' ClickButton do mskUgVinculada
    '-----------------------------------------------------------------------------
    Private Function ClickButton_mskUgVinculada()

        ClickButton_mskUgVinculada = False

        If glbTipoInstituicao = 1 Then
            ' Appends to the shared glbWhere without resetting it. Institution type 1 may pick any
            ' unit below 9990 or the consolidated code 9999; other types may pick only the
            ' creation unit.
            glbWhere = glbWhere & " (cdUnidadeGestora < 9990 Or cdUnidadeGestora = 9999) "
        Else
            glbWhere = glbWhere & " cdUnidadeGestora = " & Val(glbCdUgCriacao) & " "
        End If

        Call funConsultaTabela("UnidadeGestora", True)
        glfMskUGVinculada.Enabled = True
        glfMskUGVinculada.Text = ""

        If glbItemSelect <> "" Then
            glfMskUGVinculada.Text = glbItemSelect
            ' Pads the chosen code to four digits, for example 12 becomes "0012", matching how
            ' LostFocus_mskUgVinculada formats it.
            glfMskUGVinculada.Text = VBLibrary.VB6Methods.Format6(glfMskUGVinculada.Text, "0000", 0, 0)
            ' Clears the shared selection so a later lookup does not reuse this value.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ' Simulates Tab so focus leaves the field just as if the user had typed the code.
            Call SendKeys("{TAB}", False)
        End If

        ClickButton_mskUgVinculada = True

    End Function

    '-----------------------------------------------------------------------------
    ' Retorna o nome da UG
    '-----------------------------------------------------------------------------
    Private Function funRetornaUGPlano() As String

        Dim lngSQL As String
        Dim rsTemp As RecordSetFinanceira

        lngSQL = "SELECT dsUnidadeGestora FROM UnidadeGestora"

        rsTemp = New RecordSetFinanceira

        funRetornaUGPlano = ""

        ' Val turns empty or non-numeric text into 0, so the query still parses and simply finds
        ' no row.
        lngSQL = lngSQL & " WHERE cdUnidadeGestora = " & Val(glfMskUGVinculada.Text)

        ' Same restriction as the lookup button. Example: with a non-1 institution type and
        ' creation unit 5, typing 7 gives "= 7 AND = 5", which finds no row, so "" comes back.
        If glbTipoInstituicao = 1 Then
            lngSQL = lngSQL & " AND (cdUnidadeGestora < 9990 Or cdUnidadeGestora = 9999)"
        Else
            lngSQL = lngSQL & " AND cdUnidadeGestora = " & (Val(glbCdUgCriacao))
        End If

        rsTemp.setSQL(lngSQL, enuBancoFinanceira.Banco_Geral)
        If rsTemp.Exec Then
            If Not rsTemp.EOF Then
                ' Only a found row replaces the empty-string result; callers treat "" as an
                ' unregistered unit.
                funRetornaUGPlano = rsTemp("dsUnidadeGestora")
                rsTemp = Nothing
            End If
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' Verifica se existe movimento antes de trocar UG Vinculada
    '-----------------------------------------------------------------------------
    Private Function verificaAlteracaoUGVinculada() As Boolean

        Dim lngSQL As String, iTipoMovto As Integer

        ' Looks for any one movement of this account, via the plan query for the creation unit,
        ' posted under a unit other than the newly typed one.
        lngSQL = "" & _
                 "SELECT TOP 1 cdTipoMovimento" & _
                 " FROM Movimento, QueryPlanoConta PPA" & _
                 " WHERE PPA.cdUnidadeGestora     = " & glbCdUgCriacao & _
                 " AND PPA.cdContaContabil        = " & Val(glfMskCdContaContabil.Text) & _
                 " AND Movimento.cdContaContabil  = PPA.cdContaContabil " & _
                 " AND Movimento.cdUnidadeGestora <> " & Val(glfMskUGVinculada.Text)

        ' The last argument makes "no row found" come back as 0, which the next line treats as
        ' "free to change".
        iTipoMovto = supValorSQL(lngSQL, 512, glbDatabaseMvtoODBC, "cdTipoMovimento", 0)
        If iTipoMovto = 0 Then
            verificaAlteracaoUGVinculada = True
        Else
            ' Movement types 500–505 and 880–881 get the bank-reconciliation message; any other
            ' nonzero type gets the generic message. Both block the change.
            If (iTipoMovto >= 500 And iTipoMovto <= 505) OrElse (iTipoMovto >= 880 And iTipoMovto <= 881) Then
                supSMsgBox("Existe(m) movimento(s) de Conciliação Bancária para esta Conta Contábil." & vbCr & vbCr & _
                           "A UG Vinculada não poderá ser alterada.", vbExclamation + vbOKOnly)
            Else
                supSMsgBox("Existe(m) movimento(s) para esta Conta Contábil com outra Unidade Gestora." & vbCr & vbCr & _
                           "A UG Vinculada não poderá ser alterada.", vbExclamation + vbOKOnly)
            End If
            ' Puts back the unit stored on the account record before returning focus.
            glfMskUGVinculada.Text = glfcdUnidadeGestoraCad
            Call subVoltaCampo(glfMskUGVinculada)
            verificaAlteracaoUGVinculada = False
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' Verifica se existe movimento antes de trocar UG Vinculada
    '-----------------------------------------------------------------------------
    Private Function funVerificaAlteracaoUGVinculada(ByVal parSalvaIdFormaContab As Short) As Boolean

        funVerificaAlteracaoUGVinculada = False

        ' Code 9999 is shown as "Consolidado" without a table lookup when the saved unit is "0",
        ' or, for institution type 1, when the accounting-form flag is 1 or the account type is
        ' entry 0. Otherwise 9999 must pass the same table lookup as any other code.
        If Val(glfMskUGVinculada.Text) = 9999 And (glfSalvaUGVinculada = "0" Or (glbTipoInstituicao = 1 And parSalvaIdFormaContab = 1) Or (glbTipoInstituicao = 1 And glfcboTipoConta.ListIndex = 0)) Then
            glfMskUGVinculada.Description = "Consolidado"
        Else
            glfMskUGVinculada.Description = funRetornaUGPlano()
            If glfMskUGVinculada.Description = "" Then
                supSMsgBox("Unidade Gestora não cadastrada.", vbInformation)
                subVoltaCampo(glfMskUGVinculada)
                Exit Function
            End If
            ' Option Strict Off lets the number be compared with the saved string. A change away
            ' from a saved 9999 uses the other-unit movement query; any other change uses
            ' funIntegridadeMovimentoUG.
            If Val(glfMskUGVinculada.Text) <> glfSalvaUGVinculada Then
                If glfSalvaUGVinculada = "9999" Then
                    If Not verificaAlteracaoUGVinculada() Then
                        Exit Function
                    End If
                Else
                    If funIntegridadeMovimentoUG(glfMskCdContaContabil.Text) Then
                        supSMsgBox("Existe Movimento para esta Conta Contábil, Unidade Gestora Vinculada não poderá ser alterada.", vbInformation)
                        glfMskUGVinculada.Text = glfcdUnidadeGestoraCad
                        Call subVoltaCampo(glfMskUGVinculada)
                        Exit Function
                    End If
                End If
            End If
        End If

        ' Reached only when the description was found and, if the unit changed, no blocking
        ' movement was reported.
        funVerificaAlteracaoUGVinculada = True

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do mskUgVinculada
    '-----------------------------------------------------------------------------
    Private Function LostFocus_mskUgVinculada() As Boolean

        Dim rs As New RecordSetFinanceira
        Dim iSalvaIdFormaContab As Short
        Dim sMsgErro As String = ""

        LostFocus_mskUgVinculada = False

        If Not supValidaCampo(glfMskUGVinculada) Then
            Exit Function
        End If

        ' Normalises the typed value to four digits before any comparison, for example "7" becomes
        ' "0007".
        glfMskUGVinculada.Text = VBLibrary.VB6Methods.Format6(Val(glfMskUGVinculada.Text), "0000", 0, 0)

        ' Método para disponibilizar ou indisponibilizar o campo "Conta de deposito" 
        subDisponibilizaContaTCE()

        ' Starts at 2 and is passed to subSetaFormaContabilizacao. The value it holds after that
        ' call is what funVerificaAlteracaoUGVinculada tests against 1.
        iSalvaIdFormaContab = 2
        Call subSetaFormaContabilizacao(iSalvaIdFormaContab, glfSalvaUGVinculada)

        ' A specific unit, or account type entry 1, makes the unit group mirror the unit code and
        ' locks it. Otherwise the unit is 9999 and the group stays editable.
        If Val(glfMskUGVinculada.Text) <> 9999 Or glfcboTipoConta.ListIndex = 1 Then
            glfMskGrupoUG.Text = VBLibrary.VB6Methods.Format6(Val(glfMskUGVinculada.Text), "0000", 0, 0)
            glfSalvaGrupoUG = (Val(glfMskGrupoUG.Text) <> 0)
            glfMskGrupoUG.Enabled = False
            Call funBuscaDescricaoGrupoUg()
        Else
            ' And binds tighter than Or. In this branch the unit is already 9999, so the group is
            ' overwritten with 9999 for a new account or when the current group is below 9000.
            ' Example: group 0 becomes 9999.
            If glfContaNova Or (Val(glfMskUGVinculada.Text) = 9999) And (Val(glfMskGrupoUG.Text) < 9000) Then
                glfMskGrupoUG.Text = VBLibrary.VB6Methods.Format6(Val(glfMskUGVinculada.Text), "0000", 0, 0)
                glfSalvaGrupoUG = (Val(glfMskGrupoUG.Text) <> 0)
                Call funBuscaDescricaoGrupoUg()
            End If
            glfMskGrupoUG.Enabled = True
        End If

        ' Done after the group sync, so an unregistered unit or blocked change still leaves the
        ' group fields set from the typed code.
        If Not funVerificaAlteracaoUGVinculada(iSalvaIdFormaContab) Then
            Call subVoltaCampo(glfMskUGVinculada)
            Exit Function
        End If

        If Val(glfMskUGVinculada.Text) = 9999 Then
            If glfGrupoAssunto.GrupoBancoContasMovimento Then
                ' The default button is No. Answering No drops consolidation for a bank movement
                ' account and puts back the creation unit.
                If supFMsgBox("Esta conta bancária será utilizada por todas as Unidades Gestoras cadastradas?", vbQuestion + vbDefaultButton2 + vbYesNo, 0) = vbNo Then
                    glfMskUGVinculada.Enabled = True
                    glfMskUGVinculada.Text = glbCdUgCriacao
                    Call subVoltaCampo(glfMskUGVinculada)
                    Exit Function
                End If
            End If
        End If

        ' Deve ser verificado o vínculo das Contas Redutoras para ver se existe outro vínculo com Retificação de Despesa.
        If Val(glfMskUGVinculada.Text) <> 9999 Then

            If Not funValidaUGVinculadaRedutoras(sMsgErro) Then
                supSMsgBox(sMsgErro, vbInformation)
                Call subVoltaCampo(glfMskUGVinculada)
                Exit Function
            End If

            ' Verifica se já existe alguma conta redutora vinculada à esta conta e descrita como Retificação de Despesa para alguma outra UG.
            If Val(glfMskCdContaReduzida.Text) > 0 Then
                If Not funValidaSeForContaRedutora(sMsgErro) Then
                    supSMsgBox(sMsgErro, vbInformation)
                    Call subVoltaCampo(glfMskUGVinculada)
                    Exit Function
                End If
            End If

        End If

        LostFocus_mskUgVinculada = True

    End Function

    '-----------------------------------------------------------------------------
    ' ClickButton do mskGrupoUG
    '-----------------------------------------------------------------------------
    Private Function ClickButton_mskGrupoUG()

        ' The lookup offers the same range that LostFocus_glfMskGrupoUG accepts: 9000 through
        ' 9500, or 9999.
        glbWhere = glbWhere & " ((cdGrupoUnidadeGestora >= 9000 AND cdGrupoUnidadeGestora <= 9500) OR cdGrupoUnidadeGestora = 9999) "

        Call funConsultaTabela("GrupoUnidadeGestora", True)
        glfMskGrupoUG.Enabled = True
        ' Focus is returned to the group field and its text cleared before the result is read, so
        ' cancelling the lookup leaves the field empty.
        Call subVoltaCampo(glfMskGrupoUG)
        glfMskGrupoUG.Text = ""

        If glbItemSelect <> "" Then
            glfMskGrupoUG.Text = glbItemSelect
            glfMskGrupoUG.Text = VBLibrary.VB6Methods.Format6(glfMskGrupoUG.Text, "0000", 0, 0)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

        ClickButton_mskGrupoUG = True

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do mskGrupoUG
    '-----------------------------------------------------------------------------
    Private Function LostFocus_glfMskGrupoUG() As Boolean

        LostFocus_glfMskGrupoUG = False

        If supValidaCampo(glfMskGrupoUG) Then
            glfMskGrupoUG.Text = VBLibrary.VB6Methods.Format6(Val(glfMskGrupoUG.Text), "0000", 0, 0)

            ' Example: 9600 or 8999 are rejected with the range message and the function returns
            ' False; 9200 passes on to the description lookup.
            If Not ((Val(glfMskGrupoUG.Text) >= 9000 And Val(glfMskGrupoUG.Text) <= 9500) Or
                    (Val(glfMskGrupoUG.Text) = 9999)) Then

                supSMsgBox("Grupo de Unidade Gestora inválido, permitido de 9000 a 9500 ou 9999.", vbExclamation)
                ' Only an existing account restores its saved group; a new account keeps the
                ' rejected text.
                If Not glfContaNova Then
                    glfMskGrupoUG.Text = glfSalvaGrupoUG
                End If

            ElseIf funBuscaDescricaoGrupoUg() Then

                LostFocus_glfMskGrupoUG = True

            End If

        End If

    End Function

    '-----------------------------------------------------------------------------
    ' Busca a descrição do grupo de unidade gestora
    '-----------------------------------------------------------------------------
    Private Function funBuscaDescricaoGrupoUg() As Boolean

        funBuscaDescricaoGrupoUg = False

        ' The shared clsGrupoUnidadeGestora object is loaded by code, so its description is valid
        ' only right after this read succeeds.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = Val(glfMskGrupoUG.Text)

        If Not clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas) Then
            ' The "not registered" message is suppressed when funVerificaBloqueiaUGDescentralizada
            ' returns True, but focus still goes back to the field.
            If Not funVerificaBloqueiaUGDescentralizada() Then
                supSMsgBox("Grupo de Unidade Gestora não cadastrado.", vbExclamation)
            End If
            Call subVoltaCampo(glfMskGrupoUG)
        Else
            glfMskGrupoUG.Description = clsGrupoUnidadeGestora.dsGrupoUnidadeGestora
            funBuscaDescricaoGrupoUg = True
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' ClickButton do mskCdFonteRecurso
    '-----------------------------------------------------------------------------
    Private Function ClickButton_glfmskcdFonteRecurso()

        ' Unlike the unit lookups, this one resets glbWhere first, so only the filters set below
        ' apply.
        glbWhere = ""

        If glbUFPrefeitura = "PR" Then
            If glfchkDeposito.Value = 1 Then
                glbWhere = "WHERE cdFonteRecurso < 1000"
            End If
        End If

        ' Assigned after the PR deposit filter, so under AUDESP the range filter replaces it.
        ' Codes 1–8 are offered from 2018, 1–7 before that.
        If glbUsaAudesp Then
            If glbExercicio >= 2018 Then
                glbWhere = "WHERE cdFonteRecurso BETWEEN 1 AND 8"
            Else
                glbWhere = "WHERE cdFonteRecurso BETWEEN 1 AND 7"
            End If
        End If

        Call funConsultaTabela("FonteRecurso", True)

        If glbItemSelect <> "" Then
            glfMskCdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

        ClickButton_glfmskcdFonteRecurso = True

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do mskCdFonteRecurso
    '-----------------------------------------------------------------------------
    Private Function LostFocus_glfmskcdFonteRecurso() As Boolean

        Dim iciFonteRecursoMax As Short
        Dim rs As VBLibrary.DAORecordset

        ' Nothing below runs, and the result stays False, when supValidaCampo rejects the field.
        If supValidaCampo(glfMskCdFonteRecurso) Then

            'Tratamento para contas de Depósito
            If Not glfGrupoAssunto.GrupoFonteDeRecursos Then
                glfMskCdFonteRecurso.Text = ""
                Exit Function
            Else
                If glfMskCdFonteRecurso.Text = "" Then
                    ' An empty entry is treated as source 0 for the checks and lookup that follow.
                    glfMskCdFonteRecurso.Text = "0"
                End If
            End If

            ' The movement-lock check applies only under AUDESP, to an existing account whose
            ' source differs from the one loaded before editing.
            If glbUsaAudesp And Not glfContaNova And glfFonteAnterior <> Val(glfMskCdFonteRecurso.Text) Then

                Dim lgCdMesBloqueado As Boolean = False

                ' Checks for any row in the blocked-month table matching these fixed conditions.
                ' If the query cannot run, the function exits with False.
                glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado"
                glbSQL = glbSQL & " WHERE dtMesMovimento = 1"
                glbSQL = glbSQL & " AND idMesBloqueado = 1"

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenDynamic, glbPlataforma, rs) Then
                    If Not rs.EOF Then
                        If rs.RecordCount > 0 Then
                            lgCdMesBloqueado = True
                        End If
                    End If
                    rs.Close()
                Else
                    Exit Function
                End If

                ' Skipped only when the previous source was 0 and no month is blocked; in every
                ' other case existing movements are checked.
                If Not (Val(glfFonteAnterior) = 0 And lgCdMesBloqueado = False) Then

                    If funIntegridadeMovimentoFR(Val(glfMskCdContaContabil.Text), glfServicosDB("dtAlteracao").AsDate, lgCdMesBloqueado) = -1 Then
                        ' Compares the last character of the movement's source with the typed
                        ' code. Example: "0003" gives 3, so typing 3 passes and typing 4 is
                        ' blocked, except in SP or ES.
                        If Val(Right(glfFonteRecursoMovimento, 1)) <> Val(glfMskCdFonteRecurso.Text) Then
                            If glbUFPrefeitura <> "SP" And glbUFPrefeitura <> "ES" Then

                                supSMsgBox("Existe Movimento para esta Conta Contábil, não poderá ser alterada a Fonte de Recurso.", vbExclamation)
                                ' Restores the previous source as a number, so leading zeros are
                                ' not kept.
                                glfMskCdFonteRecurso.Text = Val(glfFonteAnterior)
                                Call subVoltaCampo(glfMskCdFonteRecurso)
                                Exit Function

                            End If

                        End If

                    End If

                End If

            End If

            'Tratamento para faixa de Fonte de Recursos do AUDESP
            If glbUsaAudesp Then

                If glbExercicio >= 2018 Then
                    iciFonteRecursoMax = 8
                Else
                    iciFonteRecursoMax = 7
                End If

                ' Verifica se é uf 'SP' e a partir do ano de 2021
                If glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2021 Then
                    If Not ((Val(glfMskCdFonteRecurso.Text) >= 1 AndAlso Val(glfMskCdFonteRecurso.Text) <= iciFonteRecursoMax) OrElse Val(glfMskCdFonteRecurso.Text) = 19) Then
                        supSMsgBox("Fonte de Recurso inválida, somente poderá ser utilizado do exercício cujos códigos compreendem do intervalo 1 ao " & iciFonteRecursoMax & " e o código 19.", vbExclamation)
                        Call subVoltaCampo(glfMskCdFonteRecurso)
                        Exit Function
                    End If
                Else
                    ' Caso seja qualquer outra uf: (!! OU caso seja UF de 'SP' mas ano inferior à 2021 )
                    'Fonte de Recurso Ano < 2018 = "1","2","3","4","5","6","7"
                    '                            = "9","0",(todos parâmetro zero) banco
                    'Fonte de Recurso Ano >= 2018 = "1","2","3","4","5","6","7","8"
                    '                             = "9","0",(todos parâmetro zero) banco
                    If Not (Val(glfMskCdFonteRecurso.Text) >= 1 And Val(glfMskCdFonteRecurso.Text) <= iciFonteRecursoMax) Then
                        supSMsgBox("Fonte de Recurso inválida, somente poderá ser utilizado do exercício cujos códigos compreendem do intervalo 1 ao " & iciFonteRecursoMax & ".", vbExclamation)
                        Call subVoltaCampo(glfMskCdFonteRecurso)
                        Exit Function
                    End If
                End If

            End If

            If glfGrupoAssunto.GrupoContaDepositoPR And glfchkDeposito.Value = 1 Then
                ' Matches the PR lookup filter below 1000: a deposit account in the PR deposit
                ' group cannot keep a source of 1000 or more.
                If Val(glfMskCdFonteRecurso.Text) > 999 Then
                    supSMsgBox("Fonte de Recurso inválido para esta conta.", vbExclamation)
                    Call subVoltaCampo(glfMskCdFonteRecurso)
                    Exit Function
                End If
            End If

            ' Caso UF == 'PR', Sistema == 'Adotante' e Fonte == 0000 --> Exibe msg
            If (funPlanoContaParametro() = enuTipoPlanoConta.enuTPCNaoPadrao) And (glbUFPrefeitura = "PR") AndAlso (Val(glfMskCdFonteRecurso.Text) = 0) Then
                supSMsgBox("Fonte de recurso não cadastrada.", vbExclamation)
                Call subVoltaCampo(glfMskCdFonteRecurso)
                Exit Function
            End If

            ' An empty description is treated as a source that was not found; no message is shown
            ' here before focus returns.
            glfMskCdFonteRecurso.Description = funBuscaFonteRecurso(glfMskCdFonteRecurso.Text, True, False, 0, "")

            If glfMskCdFonteRecurso.Description = "" Then
                Call subVoltaCampo(glfMskCdFonteRecurso)
                Exit Function
            End If

            ' Runs only after every check has passed, so only accepted sources reach
            ' subAdicionaItemPadrao.
            subAdicionaItemPadrao(glfMskCdFonteRecurso)

            LostFocus_glfmskcdFonteRecurso = True

        End If

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do cboidSuperavitFinanceiro
    '-----------------------------------------------------------------------------
    Private Function LostFocus_cboidSuperavitFinanceiro() As Boolean

        If supValidaCampo(glfcboIdSuperavitFinanc) Then
            If supCampoPreenchido(glfcboIdSuperavitFinanc) Then
                ' Once a surplus option is chosen, subHabilitaContaPassivoFinanceiro decides
                ' whether the liability account field shows; a hidden field is cleared so no stale
                ' value remains.
                Call subHabilitaContaPassivoFinanceiro()
                If glfMskCdContaPassivoFinanceiro.Visible Then
                    supVoltaCampo(glfMskCdContaPassivoFinanceiro)
                Else
                    glfMskCdContaPassivoFinanceiro.Text = ""
                End If
                LostFocus_cboidSuperavitFinanceiro = True
            End If
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do glfmskcdAplicacao
    '-----------------------------------------------------------------------------
    Private Function LostFocus_glfmskcdAplicacao(Optional ByVal parIgnoraValidaCampo As Boolean = False) As Boolean

        LostFocus_glfmskcdAplicacao = False

        ' A True argument skips field validation, so callers can run these checks in code without
        ' the control having been edited.
        If parIgnoraValidaCampo OrElse supValidaCampo(glfmskcdAplicacao) Then

            ' Permite dar um lost focus e calcular os dados da fonte de recurso como zeros.
            If Val(glfmskcdAplicacao.Text) = 0 AndAlso Not fugExisteDetalhamentoFonteZero() AndAlso Not supNumericoPreenchido(glfmskcdAplicacao, False) Then
                Exit Function
            End If

            'Verifica se o codigo de aplicação foi alterado
            If glbUsaAudesp And Not glfContaNova And glfmskcdAplicacao.Text <> "" Then

                If glfAplicacaoAnterior <> Trim(glfmskcdAplicacao.Text) Then

                    ' The Short result is nonzero when movements use another code. Option Strict
                    ' Off lets it be tested as a Boolean.
                    If funIntegridadeMovimentoCodigoAplicacao(glfMskCdContaContabil.Text) Then
                        If glbUFPrefeitura <> "SP" And glbUFPrefeitura <> "ES" Then
                            supSMsgBox(funTrocaDescricaoAplicacao("Existe Movimento para esta Conta Contábil, não poderá ser alterado o Código de Aplicação."), vbExclamation)
                            glfmskcdAplicacao.Text = Val(glfAplicacaoAnterior)
                            Call subVoltaCampo(glfmskcdAplicacao)
                            Exit Function
                        End If
                    End If
                End If

            End If

            ' Any nonzero return from the shared application-code handler counts as failure and
            ' sends focus back.
            If funTrataLostFocusCdAplicacao(glfmskcdAplicacao, Nothing, -1, -1, 0, glfCodigoAplicacao, False, True, True) <> 0 Then
                Call subVoltaCampo(glfmskcdAplicacao)
                Exit Function
            End If

            LostFocus_glfmskcdAplicacao = True

        End If

    End Function

    '------------------------------------------------------------------------------------------------
    ' Verifica se pode trocar a descrição Código de Aplicação por Detalhamento da Fonte de Recurso
    '------------------------------------------------------------------------------------------------
    Private Function funTrocaDescricaoAplicacao(ByVal parMensagem As String)

        ' The message passes through unchanged unless the source breakdown parameter is on.
        funTrocaDescricaoAplicacao = parMensagem

        ' Only the first matching wording of the three variants is replaced, along with all its
        ' occurrences. Example: the message at the movement check becomes "...alterado o
        ' Detalhamento da Fonte."
        If glfParametrosPL.UtilizaDetalhamentoFR Then

            If InStr(1, parMensagem, "Código Aplicação") > 0 Then
                funTrocaDescricaoAplicacao = Replace(parMensagem, "Código Aplicação", "Detalhamento da Fonte")

            ElseIf InStr(1, parMensagem, "Código da Aplicação") > 0 Then
                funTrocaDescricaoAplicacao = Replace(parMensagem, "Código da Aplicação", "Detalhamento da Fonte")

            ElseIf InStr(1, parMensagem, "Código de Aplicação") > 0 Then
                funTrocaDescricaoAplicacao = Replace(parMensagem, "Código de Aplicação", "Detalhamento da Fonte")
            End If

        Else
            funTrocaDescricaoAplicacao = parMensagem
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' Verifica se existe movimento para o Código da Aplicação na Conta Contábil
    '-----------------------------------------------------------------------------
    Private Function funIntegridadeMovimentoCodigoAplicacao(ByVal parContaContabil As Integer) As Short

        Dim rs As VBLibrary.DAORecordset

        ' Declared Short, so False stores 0 and True stores -1.
        funIntegridadeMovimentoCodigoAplicacao = False
        ' Finds movements of the account whose application code is neither the id of the typed
        ' code nor 0. Any such row means another code is already in use.
        glbSQL = "SELECT distinct cdAplicacao FROM Movimento"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parContaContabil
        glbSQL = glbSQL & " AND (cdAplicacao <> " & (fugRetornaidCdAplicacao(Val(glfmskcdAplicacao.Text), 0))
        glbSQL = glbSQL & " AND cdAplicacao <> 0)"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenDynamic, glbPlataforma, rs) Then
            If rs.RecordCount > 0 Then
                funIntegridadeMovimentoCodigoAplicacao = True
            End If
            rs.Close()
        End If

    End Function

    '-----------------------------------------------------------------------------
    ' LostFocus do glfcboTipoContaTCE
    '-----------------------------------------------------------------------------
    Private Function LostFocus_glfcboTipoContaTCE() As Boolean

        LostFocus_glfcboTipoContaTCE = False

        ' Fails with False when field validation rejects the combo. Under AUDESP an empty combo
        ' also fails.
        If Not supValidaCampo(glfcboTipoContaTCE) Then Exit Function

        If glbUsaAudesp AndAlso Not supCampoPreenchido(glfcboTipoContaTCE) Then Exit Function

        ' For a bank movement account, choosing any entry but the first clears the linked bank
        ' account id.
        If glfGrupoAssunto.GrupoBancoContasMovimento And glfcboTipoContaTCE.ListIndex <> 0 Then
            glfIdContaBanco = 0
        End If

        LostFocus_glfcboTipoContaTCE = True

    End Function

    '-----------------------------------------------------------------------------
    ' ClickButton do glfmskCdElencoPadraoTC
    '-----------------------------------------------------------------------------
    Private Function ClickButton_glfmskCdElencoPadraoTC()

        Dim objConsulta As clsConsulta

        objConsulta = New clsConsulta

        objConsulta.Tipo = enuTipoConsulta.ElencoPadraoTC
        ' The lookup returns one record and does not allow picking upper-level entries.
        objConsulta.SelecaoMultipla = False
        objConsulta.PermiteSelecionarNivelSuperior = False

        ' Only a confirmed choice updates the field and moves focus on; a cancelled lookup leaves
        ' the text as it was.
        If objConsulta.Consultar(0) Then
            glfMskCdElencoPadraoTC.Text = objConsulta.Registros.FieldByName("cdElencoPadraoTC").AsString
            SendKeys("{TAB}", False)
        End If

        objConsulta = Nothing

        ' True is returned whether or not a record was chosen.
        Return True

    End Function

End Class
