' Holds the event handlers of the company maintenance screen: a reset routine that returns the
' inputs to their defaults, leave and key handlers that check each field as focus leaves it, and
' the toolbar handler that renumbers the registration records. Most leave handlers first call
' supValidaCampo and stop when it fails. They then look a code up, either through helper functions
' or through SQL run into the shared recordset snpWork. A found text goes into the control's
' Description, and an unknown code sends focus back with supVoltaCampo. Several handlers compare
' Form.ActiveControl6 with a control to skip checks while the user is still inside a linked group.
' The exam event must be set before its occurrence, and all but the renumeration report errors
' through supTrataErro.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils
Imports Torravo.GP.DAO
Imports SUControls.SUGP
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrManutencaoEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Returns the screen to a new-company state. Numeric masks get the text "0", descriptions are
    ''' blanked, most combos go to their first item and cboTpEmpresa goes to index 2. Focus ends on
    ''' txtNaEmpresa.
    ''' </summary>
    Private Sub Limpa_form()
        '*********************************************************************************
        ' Data..........: 05/04/1999
        ' Objetivo......: Rotina de inicialiazação das variáveis de tela
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '**********************************************************************************
        Try
            ' Enabled before clearing, so after a reset the name can be typed again whatever state
            ' the field was left in.
            txtNmEmpresa.Enabled = True

            txtNmEmpresa.Clear()
            txtNaEmpresa.Clear()
            ' Index 0 goes together with the 14-digit mask set just below. msknrInscricao_Leave
            ' validates index 0 as a CNPJ, so this default and that mask must stay in step.
            cboTpInscricao.ListIndex = 0
            mskNrInscricao.ThousandDelimiter = False
            mskNrInscricao.Mask = "000.000.000/0000-00"
            mskNrInscricao.Text = "0"
            cboTpEmpresa.ListIndex = 2
            mskCdAtividadeEconomica.Text = "0"

            txtNmAtividadeEconomica.Clear()
            mskCdAtividadeEconomicaPreponderante.Text = "0"

            txtNmAtividadeEconomicaPreponderante.Clear()
            mskCdAtividadeSecundaria.Text = "0"

            MskNrHabitantes.Text = "0"
            chkinPequenoPorte.Value = 0
            cboInOptanteSimples.ListIndex = 0
            CboInCentralizaEmpresa.ListIndex = 0
            mskCdFilialRecFGTS.Text = "0"
            mskCdFilialRecFGTS.Description = ""
            txtCdNaturezaJuridica.Clear()
            cboRegimeIr.ListIndex = 0
            mskcdEvento.Text = "0"
            MskcdEventoExame.Text = "0"
            mskcdEventoOcorExame.Text = "0"
            mskcdEvento.Description = ""
            MskcdEventoExame.Description = ""
            mskcdEventoOcorExame.Description = ""
            chkProvisao.Value = 0

            chkinAdtoLiquido.Value = 0
            txtdsCustomizado.Clear()
            mskIndicadorFuncional.Text = "0"
            mskIndicadorFuncional.Description = ""
            chkinPensaoCLT.Value = 0
            chkPermitirProgFeriasRetroativa.Value = 0
            ' These defaults select one option in each group, with module 11 as the check-digit
            ' module. The weights set further down depend on that choice.
            OptPelaDiferenca.Value = True
            optFilial.Value = True
            OptDevolucaoDesconto.Value = False
            optGeral.Value = False
            OptModulo10.Value = False
            OptModulo11.Value = True
            txtdsPesosCalculoDigito.Clear()
            ' Called directly so the weight text matches the module 11 default chosen above. It
            ' must come after txtdsPesosCalculoDigito.Clear, which would otherwise wipe the
            ' weights again.
            OptModulo11_Enter()
            chkModuloResto.Value = 1
            chkResto.Value = 0
            cboControlaVagas.ListIndex = 0
            ChkinPermitePagtoFeriasAposIni.Value = 0
            cboFichaRegistroPreenchimento.ListIndex = 0

            ' The logo picture is reset only when supAmbienteDesktop reports a desktop
            ' environment; otherwise the image control is left untouched.
            If supAmbienteDesktop() Then
                imgLogotipo.Picture = LoadPicture6()
            End If

            MsknrRegistroFichaInicial.Text = "0"
            cmbEsocialPoder.ListIndex = 0
            mskEsocialSubteto.Text = "0"
            mskEsocialSubteto.Description = ""

            Select Case picTabs.Tab
            End Select

            ' Puts focus on the first field so data entry restarts from the top of the form.
            Call supVoltaCampo(txtNaEmpresa)
        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' The code is first validated and then required to be filled; each failed check ends the
    ''' handler. A text left blank is stored as "0", so later numeric reads see a number.
    ''' </summary>
    Public Sub mskCdAtividadeEconomica_Leave()
        '**********************************************************************************
        ' Data..........: 05/04/1999
        ' Objetivo......: Rotina de Saida do Campo
        '**********************************************************************************
        Try

            If Not supValidaCampo(mskCdAtividadeEconomica) Then

                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdAtividadeEconomica) Then

                Exit Sub
            End If

            If mskCdAtividadeEconomica.Text = "" Then
                mskCdAtividadeEconomica.Text = "0"
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Follows the same three steps as the economic activity code: validate, require a value, then
    ''' turn a blank into "0".
    ''' </summary>
    Public Sub mskCdAtividadeEconomicaPreponderante_Leave()
        '**********************************************************************************
        ' Data..........: 05/04/1999
        ' Objetivo......: Rotina de Saida do Campo
        '**********************************************************************************
        Try

            If Not supValidaCampo(mskCdAtividadeEconomicaPreponderante) Then

                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdAtividadeEconomicaPreponderante) Then

                Exit Sub
            End If

            If mskCdAtividadeEconomicaPreponderante.Text = "" Then
                mskCdAtividadeEconomicaPreponderante.Text = "0"
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Unlike the two activity fields above, there is no supCampoPreenchido check. An empty
    ''' secondary activity is accepted and becomes "0" instead of stopping the user.
    ''' </summary>
    Public Sub mskCdAtividadeSecundaria_Leave()
        '**********************************************************************************
        ' Data..........: 05/04/1999
        ' Objetivo......: Rotina de Saida do Campo
        '**********************************************************************************
        Try

            If Not supValidaCampo(mskCdAtividadeSecundaria) Then

                Exit Sub
            End If

            If mskCdAtividadeSecundaria.Text = "" Then
                mskCdAtividadeSecundaria.Text = "0"
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub mskcdEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '**********************************************************************************
        ' Data..........: 07/04/1999
        ' Objetivo......: Rotina de Carga do Web Browse
        ' Parametros....:
        '       KeyCode - Codigo da tecla pressionada pelo usuario
        '       Shift - Indicador das Teclas de Atalho
        ' Retorno.......: NENHUM
        '**********************************************************************************
        Try

            Select Case KeyCode
            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Checks the schooling event code. An invalid field blanks the description. A code
    ''' ProcuraEvento cannot find, or one flagged "C", shows a message and returns focus. Otherwise
    ''' the event's description is shown.
    ''' </summary>
    Public Sub mskcdEvento_Leave()
        '**********************************************************************************
        ' Data..........: 05/04/1999
        ' Objetivo......: Rotina de Saida do Campo
        '**********************************************************************************
        Try

            ' A single space, not an empty string, is written to the description on every failure
            ' path in this handler.
            If Not supValidaCampo(mskcdEvento) Then

                mskcdEvento.Description = " "

                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdEvento) Then

                Exit Sub
            End If

            ' The lookup result goes into the shared global glbItemSelect. An empty string means
            ' not found, and the same value is then passed to RetornaDescricaoEvento.
            glbItemSelect = ProcuraEvento(Val(mskcdEvento.Text))

            If glbItemSelect = "" Then

                mskcdEvento.Description = " "
                supSMsgBox("Evento da Escolaridade não cadastrado!", MB_ICONEXCLAMATION)

                supVoltaCampo(mskcdEvento)

                Exit Sub
            Else
                mskcdEvento.Description = RetornaDescricaoEvento(glbItemSelect)

                ' The description is filled first and blanked again here when supRetiraRetorno
                ' returns "C". The user sees the message with an empty description and focus back
                ' on the code.
                If supRetiraRetorno() = "C" Then
                    mskcdEvento.Description = " "
                    supSMsgBox("Código de evento deve ser pessoal e não contratual.", MB_ICONEXCLAMATION)

                    supVoltaCampo(mskcdEvento)

                    Exit Sub
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub MskcdEventoExame_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '**********************************************************************************
        ' Data..........: 19/04/2001
        ' Objetivo......: Determina o codigo da tecla pressioanda pelo usuario e
        '                 quais teclas de ATALHO foram utilizadas
        ' Parametros....: Keycode = Codigo da tecla pressionada
        '**********************************************************************************
        Try

            Select Case KeyCode
            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Checks the medical exam event against the Evento table and shows its dsEvento. The exam
    ''' occurrence field depends on this code, so every path that leaves the event unusable also
    ''' clears the occurrence.
    ''' </summary>
    Public Sub MskcdEventoExame_Leave()
        '**********************************************************************************
        ' Data..........: 12/04/2001
        ' Objetivo......: Faz validacao com a chamada da tela de evento.
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '**********************************************************************************
        Try

            '---> verificar se falta o campo preenchido

            If Not supValidaCampo(MskcdEventoExame) Then
                ' Criei esse clear para teste
                mskcdEventoOcorExame.Description = ""
                ' The occurrence is looked up by event and occurrence together. An occurrence kept
                ' after its event was rejected would refer to a pair that may not exist, so both
                ' are cleared.
                mskcdEventoOcorExame.Clear()
                MskcdEventoExame.Description = ""

                Exit Sub
            End If


            If Trim(MskcdEventoExame.Text) = "" Then
                ' Criei esse clear para teste
                mskcdEventoOcorExame.Description = ""
                mskcdEventoOcorExame.Clear()
                MskcdEventoExame.Description = ""

                Exit Sub
            End If

            ' When focus is still on this field, the lookup is skipped so the user can keep
            ' overwriting the code.
            If MskcdEventoExame Is Form.ActiveControl6 Then

                ' Caso o usuario apenas esteja sobreescrevendo o campo de evento
                Exit Sub
            End If

            If MskcdEventoExame.Text <> "" Then

                ' Only events whose inNaturezaEvento is 'C' are accepted. For example, code 15
                ' builds a filter on inNaturezaEvento 'C' and cdEvento 15.
                glbSQL = "SELECT * FROM Evento WHERE inNaturezaEvento = '" & "C" & "'"
                glbSQL = glbSQL & " and cdEvento = " & Val(MskcdEventoExame.Text)

                ' A failed recordset open and an empty result give the same message. Only the
                ' empty-result path also clears the typed code and writes a single-space
                ' description.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, xTIPO_RECORDSET, glbPlataforma, snpWork) Then

                    supSMsgBox("Evento do Exame Médico não Cadastrado!", MB_ICONEXCLAMATION)
                    MskcdEventoExame.Description = ""
                    supVoltaCampo(MskcdEventoExame)

                    Exit Sub
                Else

                    If snpWork.RecordCount = 0 Then

                        supSMsgBox("Evento do Exame Médico não Cadastrado!", MB_ICONEXCLAMATION)
                        MskcdEventoExame.Description = " "
                        MskcdEventoExame.Clear()
                        supVoltaCampo(MskcdEventoExame)

                        Exit Sub
                    Else

                        MskcdEventoExame.Description = snpWork("dsEvento").Value
                    End If
                End If

                ' snpWork is a shared recordset, closed here after the description has been read
                ' from it.
                snpWork.Close()
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' The key handler only routes errors; no key is acted on in the shown code.
    ''' </summary>
    Public Sub mskcdEventoOcorExame_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '**********************************************************************************
        ' Data..........: 12/04/2001
        '**********************************************************************************
        Try

            Select Case KeyCode
            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Checks the exam occurrence against EventoOcorrencia using both the exam event code and the
    ''' occurrence code. On success it shows dsOcorrencia as the description.
    ''' </summary>
    Public Sub mskcdEventoOcorExame_Leave()
        '**********************************************************************************
        ' Data..........: 12/04/2001
        '**********************************************************************************
        Try

            If Not supValidaCampo(mskcdEventoOcorExame) Then
                ' Criei esse clear para teste
                mskcdEventoOcorExame.Description = " "

                Exit Sub
            End If

            ' As with the event field, no lookup is done while focus remains on this control.
            If mskcdEventoOcorExame Is Form.ActiveControl6 Then

                ' Caso o usuario apenas esteja sobreescrevendo o campo de evento
                Exit Sub
            End If

            ' The occurrence is checked only when an exam event is filled. With the event blank,
            ' any typed occurrence is refused, cleared, and focus moves to the event field so the
            ' pair is entered in order.
            If MskcdEventoExame.Text <> "" Then
                If mskcdEventoOcorExame.Text <> "" Then

                    ' For example, event 15 and occurrence 2 search for cdEvento 15 and
                    ' cdOcorrencia 2. A match on the occurrence code alone under another event is
                    ' not enough.
                    glbSQL = "SELECT * FROM EventoOcorrencia" & " " & "WHERE cdEvento = " & Val(MskcdEventoExame.Text) & " " & "AND cdOcorrencia = " & Val(mskcdEventoOcorExame.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, xTIPO_RECORDSET, glbPlataforma, snpWork) Then

                        mskcdEventoOcorExame.Description = " "
                        supSMsgBox("Evento de Ocorrência do Exame Médico não Cadastrado!", MB_ICONEXCLAMATION)
                        supVoltaCampo(mskcdEventoOcorExame)

                        Exit Sub
                    Else
                        If snpWork.RecordCount = 0 Then

                            mskcdEventoOcorExame.Description = " "
                            supSMsgBox("Evento de Ocorrência do Exame Médico não Cadastrado!", MB_ICONEXCLAMATION)
                            supVoltaCampo(mskcdEventoOcorExame)
                            mskcdEventoOcorExame.Description = " "

                            Exit Sub
                        Else

                            mskcdEventoOcorExame.Description = snpWork("dsOcorrencia").Value
                        End If
                    End If

                    snpWork.Close()
                End If
            Else
                If mskcdEventoOcorExame.Text <> "" Then

                    supSMsgBox("Selecione o Evento do Exame Médico!", MB_ICONEXCLAMATION)

                    mskcdEventoOcorExame.Clear()

                    supVoltaCampo(MskcdEventoExame)

                    Exit Sub
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Like the other KeyDown handlers here, the Select Case has no branches, so only error routing
    ''' happens.
    ''' </summary>
    Public Sub mskCdFilialRecFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        '**********************************************************************************
        ' Data..........: 05/04/2001
        ' Objetivo......: Faz validacao com a chamada da tela de filial.
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '**********************************************************************************
        Try
            Select Case KeyCode
            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Validates the FGTS collecting branch. "0" means no branch: it clears the description and
    ''' skips the lookup. Any other code must be found by LeituraFilial.
    ''' </summary>
    Public Sub mskCdFilialRecFGTS_Leave()
        '**********************************************************************************
        ' Data..........: 12/04/2001
        ' Objetivo......: Faz validacao com a chamada da tela
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '**********************************************************************************
        Try
            '---> verificar se falta o campo preenchido

            If Not supValidaCampo(mskCdFilialRecFGTS) Then

                Exit Sub
            Else

                ' A zero or blank code clears any description left from an earlier branch before
                ' the later steps run.
                If mskCdFilialRecFGTS.Text = "0" Or mskCdFilialRecFGTS.Text = "" Then

                    mskCdFilialRecFGTS.Description = ""
                End If
            End If

            ' The code is mandatory only when the centralization combo shows "Centralizada"; in
            ' any other mode a blank passes on.
            If CboInCentralizaEmpresa.Text = "Centralizada" Then
                If Not supCampoPreenchido(mskCdFilialRecFGTS) Then

                    Exit Sub
                End If
            End If

            If mskCdFilialRecFGTS.Text = "" Then

                mskCdFilialRecFGTS.Text = "0"
            End If

            ' After a blank was turned into "0", a zero code ends here with no lookup, so "no
            ' branch" is always accepted.
            If mskCdFilialRecFGTS.Text = "0" Then

                Exit Sub
            End If

            ' LeituraFilial's result is used both as the shown name and as the found test. An
            ' empty return is treated as a branch that is not registered, for example code 7 with
            ' no record.
            mskCdFilialRecFGTS.Description = LeituraFilial(mskCdFilialRecFGTS.Text)

            If mskCdFilialRecFGTS.Description = "" Then

                supSMsgBox("Filial Centralizadora não cadastrada!", MB_ICONEXCLAMATION)
                supVoltaCampo(mskCdFilialRecFGTS)

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Checks the registration number against the type chosen in cboTpInscricao. Index 0 is checked
    ''' as a CNPJ, index 3 as a CPF, and other indexes get no digit check.
    ''' </summary>
    Public Sub msknrInscricao_Leave()
        '********************************************************************************
        ' Data..........: 08/04/1999
        ' Objetivo......: Rotina de saida da mascara de texto
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try
            ' verificar se falta o campo preenchido

            If Not supValidaCampo(mskNrInscricao) Then

                Exit Sub
            End If

            ' When focus went to the type combo, the check is postponed. The user can change the
            ' type, and with it the expected format, before the number is judged.
            If Form.ActiveControl6 Is cboTpInscricao Then

                Exit Sub
            End If

            ' verificando mascara de CPF, CGC

            If mskNrInscricao.Text = "" Then

                mskNrInscricao.Text = "0"
            End If

            ' A number of zero fails even if the digit check passes, so the "0" default set by
            ' Limpa_form is never accepted as a CNPJ.
            If cboTpInscricao.ListIndex = 0 Then

                If supValidaCampo(mskNrInscricao) Then

                    If Not supValidaCGC(mskNrInscricao) Or Val(mskNrInscricao.Text) = 0 Then

                        supSMsgBox("Número CNPJ não está correto.", MB_ICONEXCLAMATION)
                        supVoltaCampo(mskNrInscricao)

                        Exit Sub
                    End If
                End If
            End If

            ' The CPF branch follows the same rule: a wrong check digit or a zero value rejects
            ' the number and returns focus.
            If cboTpInscricao.ListIndex = 3 Then

                If supValidaCampo(mskNrInscricao) Then

                    If Not supValidaCPF(mskNrInscricao) Or Val(mskNrInscricao.Text) = 0 Then

                        supSMsgBox("Número CPF não está correto.", MB_ICONEXCLAMATION)
                        supVoltaCampo(mskNrInscricao)

                        Exit Sub
                    End If
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' The only step is the shared supValidaCampo check, and the early exit is the last statement
    ''' either way.
    ''' </summary>
    Public Sub OptDevolucaoDesconto_Leave()
        '********************************************************************************
        ' Data..........: 08/04/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try

            If Not supValidaCampo(OptDevolucaoDesconto) Then

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub optFilial_Leave()
        '********************************************************************************
        ' Data..........: 08/04/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try

            If Not supValidaCampo(optFilial) Then

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub optGeral_Leave()
        '********************************************************************************
        ' Data..........: 08/04/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try

            If Not supValidaCampo(optGeral) Then

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub OptModulo10_Leave()
        '********************************************************************************
        ' Data..........: 02/06/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try
            ' Validation runs only when this option is the active control; the other module option
            ' follows the same pattern in its own leave handler.
            If Form.ActiveControl6 Is OptModulo10 Then
                'Efetuar a validação somente para essa opção pois, este controle é o primeri do Grupo de Opções
                'e funciona também como referência para as demais ao sair do campo

                If Not supValidaCampo(OptModulo10) Then
                    'Campo obrigatório
                    Exit Sub
                Else
                    'Verificando se o Módulo de Cálculo do Dígito de Verificação da Matrícula está inválido
                    'Módulo = 99 - Modulo inválido.
                    'Módulo = zeros - Módulo ainda não definido
                    'Módulo = 10 - Modulo igual ao cadastrado
                    'Módulo = 11 - Modulo diferente do cadastrado
                    'locTpModuloDoCadastro variável que coném o valor do módulo para a matrícula

                    If locTpModuloDoCadastro = 99 Then
                        supSMsgBox("O dígito da matrícula do cadastro está calculado com um módulo inválido!", MB_ICONEXCLAMATION)
                        supVoltaCampo(OptModulo10)

                        Exit Sub
                    Else
                        ' Rejects module 10 when saved employee numbers used another module. For
                        ' example, locTpModuloDoCadastro = 11 with module 10 chosen shows the
                        ' message. A value of 0 lets either choice through.
                        If OptModulo10.Value AndAlso (locTpModuloDoCadastro <> 0) AndAlso (locTpModuloDoCadastro <> 10) Then
                            supSMsgBox("O módulo de cálculo informado difere do utilizado p/calcular as matrículas já cadastradas!", MB_ICONEXCLAMATION)
                            supVoltaCampo(OptModulo10)

                            Exit Sub
                        End If
                    End If
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    Public Sub OptModulo11_Enter()
        '********************************************************************************
        ' Data..........: 02/06/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try
            ' Entering the module 11 option loads this default weight string. Limpa_form relies on
            ' this to fill the weights after a reset.
            txtdsPesosCalculoDigito.Text = "3298765432"
        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Does two jobs. When focus moves to the module 10 option, it asks whether the company was
    ''' converted and, on yes, replaces the weights. When focus is on module 11 itself, it checks
    ''' the chosen module against the saved employee numbers.
    ''' </summary>
    Public Sub OptModulo11_Leave()
        '********************************************************************************
        ' Data..........: 02/06/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try
            'Essa variável é verificada sempre que o usuário sair das opções de módulos de cálculo do
            'dígito de verificação da matrícula para calcular o peso a ser utilizado.

            'Caso o usuário altere o módulo, essa variável terá o seu peso alterado também.
            If Form.ActiveControl6 Is OptModulo10 Then
                ' This question is asked only on the move to module 10. A no answer keeps whatever
                ' weights are already in txtdsPesosCalculoDigito.
                If supFMsgBox("Empresa convertida do Sitema GPJalbenia-Cobol?", MB_ICONQUESTION + MB_DEFBUTTON1 + MB_YESNO, 0) = vbYes Then
                    txtdsPesosCalculoDigito.Text = "1212121212"
                End If
            End If

            '---> verificar se falta o campo preenchido

            If Form.ActiveControl6 Is OptModulo11 Then
                If Not supValidaCampo(OptModulo11) Then
                    'Campo obrigatório não está preenchido.
                    Exit Sub
                Else
                    'Verificando se o Módulo de Cálculo do Dígito de Verificação da Matrícula está inválido
                    'Módulo = 99 - Modulo inválido.
                    'Módulo = zeros - Módulo ainda não definido
                    'Módulo = 10 - Modulo igual ao cadastrado
                    'Módulo = 11 - Modulo diferente do cadastrado
                    'locTpModuloDoCadastro variável que coném o valor do módulo para a matrícula

                    If locTpModuloDoCadastro = 99 Then
                        supSMsgBox("O dígito da matrícula do cadastro está calculado com um módulo inválido.", MB_ICONEXCLAMATION)
                        supVoltaCampo(OptModulo11)

                        Exit Sub
                    Else
                        ' This mirrors the module 10 check. With locTpModuloDoCadastro = 10 and
                        ' module 11 chosen, the message is shown and focus returns to OptModulo11.
                        If OptModulo11.Value AndAlso locTpModuloDoCadastro <> 0 AndAlso locTpModuloDoCadastro <> 11 Then
                            supSMsgBox("O módulo de cálculo informado difere do utilizado p/calcular as matrícula já cadastradas.", MB_ICONEXCLAMATION)
                            supVoltaCampo(OptModulo11)

                            Exit Sub
                        End If
                    End If
                End If
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Runs supValidaCampo on the option and ends; no other logic depends on its result.
    ''' </summary>
    Public Sub OptPelaDiferenca_Leave()
        '********************************************************************************
        ' Data..........: 08/04/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try

            If Not supValidaCampo(OptPelaDiferenca) Then

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Handles the "Renumerar" toolbar event. After confirmation it disables the save, renumber and
    ''' clear buttons and calls ValidaNroFichaInicial, then GeraFichaRegistro. Both exit paths
    ''' restore the buttons and the mouse pointer.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        '**********************************************************************************
        ' Data..........: 16/09/2010
        ' Objetivo......: Renumeração de fichas de registro
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '**********************************************************************************
        On Error GoTo ErrorHandler

        Dim auxMsg As Short

        Select Case parEvento
            Case "Renumerar"

                If supFMsgBox("Deseja renumerar as fichas de registro?", MB_ICONQUESTION + MB_DEFBUTTON1 + MB_YESNO, 0) = vbYes Then

                    ' Buttons are disabled while renumbering so saving or clearing cannot start
                    ' halfway. The end of the handler and ErrorHandler re-enable them, with save
                    ' following supPermiteGravacao.
                    Screen6.MousePointer = MousePointerConstants.vbHourglass
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    sbbButtonBar.Buttons("Renumerar").Enabled = False
                    sbbButtonBar.Buttons("limpa").Enabled = False

                    ' With a start number above zero the user gets a yes/no/cancel choice. The
                    ' value 3 is the standard yes/no/cancel button set. The pointer is set to
                    ' default around the prompt so the dialog is not shown under an hourglass.
                    If Val(MsknrRegistroFichaInicial.Text) > 0 Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        auxMsg = supFMsgBox("Deseja renumerar as fichas com número menor que " & MsknrRegistroFichaInicial.Text & "?", 3 + MB_ICONQUESTION + MB_DEFBUTTON1)
                        Screen6.MousePointer = MousePointerConstants.vbHourglass

                        Select Case auxMsg
                            Case vbYes
                                ' Yes passes 0 as the first argument to GeraFichaRegistro and
                                ' validates with one number argument. No, below, passes the start
                                ' number itself and also gives it as the extra argument to
                                ' ValidaNroFichaInicial.
                                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text) Then
                                    supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado!", MB_ICONINFORMATION)
                                ElseIf GeraFichaRegistro(CShort(0), MsknrRegistroFichaInicial.Text) = False Then
                                    ' A False return from GeraFichaRegistro jumps to ErrorHandler,
                                    ' which shows the translated Err text and restores the toolbar
                                    ' like a normal exit.
                                    GoTo ErrorHandler
                                End If

                            Case vbNo

                                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text, MsknrRegistroFichaInicial.Text) Then
                                    supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado!", MB_ICONINFORMATION)
                                ElseIf GeraFichaRegistro(CType(MsknrRegistroFichaInicial.Text, Short), MsknrRegistroFichaInicial.Text) = False Then
                                    GoTo ErrorHandler
                                End If

                            ' Cancel only informs the user; the shared ending still restores the
                            ' buttons.
                            Case vbCancel
                                supSMsgBox("Processo de renumeração cancelado!", MB_ICONINFORMATION)

                        End Select
                    End If

                    ' A start number of exactly "0" skips the question and takes the same route as
                    ' the yes answer.
                    If MsknrRegistroFichaInicial.Text = "0" Then
                        If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text) Then
                            supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado!", MB_ICONINFORMATION)
                        ElseIf GeraFichaRegistro(CShort(0), MsknrRegistroFichaInicial.Text) = False Then
                            GoTo ErrorHandler
                        End If
                    End If
                End If
        End Select

        Screen6.MousePointer = MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
        sbbButtonBar.Buttons("Renumerar").Enabled = True
        sbbButtonBar.Buttons("limpa").Enabled = True

        Exit Sub

' Reached by a runtime error or by a failed GeraFichaRegistro. It resets the same buttons as the
' normal path, so the form is never left locked.
ErrorHandler:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONEXCLAMATION)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
        sbbButtonBar.Buttons("Renumerar").Enabled = True
        sbbButtonBar.Buttons("limpa").Enabled = True

        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Filters typing in the legal nature code so only digits reach the field, at most four.
    ''' Backspace and Tab pass; any other key is dropped by setting KeyAscii to 0.
    ''' </summary>
    Public Sub txtCdNaturezaJuridica_KeyPress(ByRef KeyAscii As Short)
        '********************************************************************************
        ' Data..........: 14/04/1999
        ' Objetivo......: Informações para Efeitos de Retenção
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try


            Select Case KeyAscii

                Case 8, 9 'BackSpace, Tab


                Case 48 To 57 'numeros de 0 a 9

                    ' The limit is tested on the current text. After "2062" a fifth digit is
                    ' discarded, but backspace still works because it falls in the first case.
                    If Len6(txtCdNaturezaJuridica.Text) = 4 Then

                        KeyAscii = 0
                    End If

                Case Else

                    KeyAscii = 0

            End Select

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' After the code passes supValidaCampo, AjustaCamposEFR is called so fields linked to the
    ''' legal nature code can be updated; a failed check skips that update.
    ''' </summary>
    Public Sub txtCdNaturezaJuridica_Leave()
        '********************************************************************************
        ' Data..........: 14/04/1999
        ' Objetivo......: Informações para Efeitos de Retenção
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try


            If Not supValidaCampo(txtCdNaturezaJuridica) Then

                Exit Sub
            Else

                AjustaCamposEFR()
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
    ''' <summary>
    ''' Only runs the shared supValidaCampo check on the customized text; it does no further
    ''' handling after that.
    ''' </summary>
    Public Sub txtdsCustomizado_Leave()
        '********************************************************************************
        ' Data..........: 09/04/1999
        ' Objetivo......: Rotina de saida do botao de comando
        ' Parametros....: NENHUM
        ' Retorno.......: NENHUM
        '********************************************************************************
        Try

            If Not supValidaCampo(txtdsCustomizado) Then

                Exit Sub
            End If

        Catch excecao As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub
End Class
