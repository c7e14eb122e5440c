' Validates the fields of the account-occurrence screen as they lose focus, and decides whether a
' typed account and date open an existing occurrence or start a new one. Each LostFocus_ function
' checks the typed code against the database; on failure it shows a message and sends focus back
' to the field, and on success it fills the field's Description. LostFocus_cdContaContabil resets
' form state and sets the date field to the account's latest occurrence.
' LostFocus_glfmskDtAlteracao then runs subValidaDtAlteracao, which loads the matching occurrence
' or copies the latest one as a template. Form-level glf fields and global glb settings such as
' glbExercicio and the shared glbSQL carry state between these calls.
#Region "Imports..."

Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

#End Region

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto

#Region "Variaveis privadas..."

#Region "Objetos Interface..."

#End Region

#End Region


#Region "Funções e subrotinas privadas..."

    ' Finalidade: Verificar se a conta a ser excluída é usada como padrão de retirada de valores.
    Private Function funIntegridadeTabelaOBE_ParametrosArquivo(ByVal parContaContabil As Integer) As Short
        ' Returns a Short, so the True assigned on a match converts to -1 under VB rules; no match
        ' or a failed query leaves 0.
        funIntegridadeTabelaOBE_ParametrosArquivo = 0
        ' Builds the query in the shared global glbSQL, so any other code that uses glbSQL loses
        ' its text when this runs.
        glbSQL = "SELECT 1 FROM OBE_ParametrosArquivo "
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parContaContabil
        ' The comparison of the negated result with 0 makes the block run only when the query
        ' opened; the rows are then read from the global glbSnapShot, which that overload fills.
        If (Not supCreateRecordset(glbSQL, 0, modConstantesGerais.glbDatabaseCP, modConstantesGerais.glbDataBaseCPODBC, CType(2, TipoRecordset), glbPlataforma)) = 0 Then
            If glbSnapShot.RecordCount > 0 Then funIntegridadeTabelaOBE_ParametrosArquivo = True
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Checks the financial liability account as of the date in glfMskDtAlteracao. A zero or empty
    ''' code is accepted without any lookup. Every rejection shows a message, sends focus back, and
    ''' leaves the function without setting the description.
    ''' </summary>
    Private Function LostFocus_cdContaPassivoFinanceiro() As Boolean

        LostFocus_cdContaPassivoFinanceiro = False
        If supValidaCampo(glfMskCdContaPassivoFinanceiro) AndAlso Val(glfMskCdContaPassivoFinanceiro.Text) <> 0 Then

            Dim nrregConta As New clsContainer

            ' Loads the description, surplus indicator and account type of the typed account,
            ' using the plan as it stands on the occurrence date, into nrregConta.
            Call sugCarregaCamposPlano("dsConta,idIndicadorSuperavit,idTipoConta", CDate6(glfMskDtAlteracao.Text), "PCO.cdContaContabil = " & Val(glfMskCdContaPassivoFinanceiro.Text), nrregConta, False, False, False)
            If nrregConta.EOF Then

                supSMsgBox("Conta não cadastrada.", vbExclamation)
                supVoltaCampo(glfMskCdContaPassivoFinanceiro)
                Exit Function

            ElseIf nrregConta.FieldByName("idTipoConta").AsString = "S" Then

                supSMsgBox("Conta Sintética não pode ser selecionada.", vbExclamation)
                supVoltaCampo(glfMskCdContaPassivoFinanceiro)
                Exit Function

            ElseIf nrregConta.FieldByName("idIndicadorSuperavit").AsInteger < 1 Then

                ' An indicator below 1 is rejected, so only values of 1 or more pass.
                supSMsgBox("O indicador do Superávit Financeiro da Conta selecionada deve ser igual a 'Financeira'.", vbExclamation)
                supVoltaCampo(glfMskCdContaPassivoFinanceiro)
                Exit Function

            Else
                glfMskCdContaPassivoFinanceiro.Description = nrregConta.FieldByName("dsConta").AsString
                nrregConta = Nothing
            End If

        End If


    End Function


    ' Finalidade: Verificar se o código informado para conta reduzida já está cadastrado na base. 
    Private Function LostFocus_cdContaReduzida() As Boolean

        Dim loclrsletReduzido As New clsContainer

        Dim lclsNrRedutoraSuperior As String = ""
        Dim lclsNivelIdentica As String = ""

        LostFocus_cdContaReduzida = False

        ' The reduced account must pass all of these checks in order: not zero, different from the
        ' account itself, active, not itself a reducer, same top level, and under the superior
        ' reducer when there is one. It must then match the linked UG and pass the movement
        ' validation.
        If supValidaCampo(glfMskCdContaReduzida) Then

            If Val(glfMskCdContaReduzida.Text) = 0 Then

                supSMsgBox("Por favor, selecione uma conta válida. ", vbExclamation)
                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function

            ElseIf glfMskCdContaReduzida.Text = glfMskCdContaContabil.Text Then

                supSMsgBox("Por favor, selecione uma conta válida. " & vbNewLine & vbNewLine &
                            "Conta reduzida deve ser diferente da conta redutora.", vbExclamation)

                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If


            ' First lookup: the account must exist and be active (IDSITUACAO = 0) on the
            ' occurrence date.
            Call sugCarregaCamposPlano("PC.cdNivelContabil, " &
                                    "PC.cdContaContabilPai, " &
                                    "PCO.cdUgVinculada ", CDate6(glfMskDtAlteracao.Text), "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text) & " AND PCO.IDSITUACAO = 0 ", loclrsletReduzido, False, False, False)

            If loclrsletReduzido.EOF Then

                supSMsgBox("Por favor, selecione uma conta válida. " & vbNewLine & vbNewLine &
                            "Conta não cadastrada.", vbExclamation)

                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If

            'Ao salvar Conta Contábil verificar se a conta reduzida informada é uma redutora.
            '-----------------------------------------
            ' Não permite que a conta reduzida informada seja uma conta redutora.
            '-----------------------------------------

            Call sugCarregaCamposPlano("PC.cdNivelContabil, " &
                                    "PC.cdContaContabilPai, " &
                                    "PCO.cdUgVinculada ", CDate6(glfMskDtAlteracao.Text), "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text) & " AND PCO.IDSITUACAO = 0 and PCO.cdContaReduzida =0 ", loclrsletReduzido, False, False, False)

            If loclrsletReduzido.EOF Then

                supSMsgBox("Por favor, selecione uma conta válida. " & vbNewLine & vbNewLine &
                            "Uma conta redutora não pode ser parametrizada como conta reduzida.", vbExclamation)

                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If

            'Validar se a conta reduzida informada é do mesmo Nível
            Call sugCarregaCamposPlano("PCO.dsConta, " & _
                                        "PC.cdNivelContabil, " & _
                                        "PCO.cdUgVinculada", CDate6(glfMskDtAlteracao.Text), "PCO.cdContaContabil = " & Val(glfMskCdContaReduzida.Text) & " AND PCO.IDSITUACAO = 0 " & _
                                        "AND SUBSTRING(PC.cdNivelContabil, 1, 1) = " & funRetornaNivel(glfMskCdNivelContabil.Text, 1), loclrsletReduzido, False, False, False)

            If loclrsletReduzido.EOF Then

                supSMsgBox("Por favor, selecione uma conta válida. " & vbNewLine & vbNewLine &
                           "Conta redutora não pertence ao mesmo nível hierárquico da conta reduzida.", vbExclamation)

                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If

            'Validar se a conta reduzida informada é do mesmo Nível da conta redutora
            If funFilhoDeRedutora(lclsNrRedutoraSuperior, lclsNivelIdentica) Then

                Call sugCarregaCamposPlano("PCO.dsConta, " & _
                                       "PC.cdNivelContabil, " & _
                                       "PCO.cdUgVinculada", CDate6(glfMskDtAlteracao.Text), Val(glfMskCdContaReduzida.Text) & " = PCO.cdContaContabil AND PCO.IDSITUACAO = 0 AND  (PCO.cdContaContabil IN " & _
                                       "(SELECT cdContaContabil FROM PPAHierarquiaPlanoConta " & _
                                       "WHERE cdContaContabilPai = " & lclsNrRedutoraSuperior & "))", loclrsletReduzido, False, False, False)

                If loclrsletReduzido.EOF Then

                    supSMsgBox("Por favor, selecione uma conta válida. " & vbNewLine & vbNewLine & _
                               "Conta redutora não pertence ao mesmo nível da conta redutora superior.", vbExclamation)

                    supVoltaCampo(glfMskCdContaReduzida)
                    Exit Function
                End If

            End If

            ' Runs only when a UG has been typed. It compares the typed UG with the reduced
            ' account's cdUgVinculada from the last row loaded. VerificaUGVinculada shows no
            ' message of its own here; this code only sends focus back.
            If supValidaCampo(glfMskUGVinculada) Then
                If Not VerificaUGVinculada(CShort(Val(glfMskUGVinculada.Text)), CShort(loclrsletReduzido.FieldByName("cdUgVinculada").AsString)) Then
                    supVoltaCampo(glfMskCdContaReduzida)
                    Exit Function
                End If

            End If

            Dim mensagem As String = ""
            Dim loclValidaMovimentacao As New ValidaMovimentacao

            ' Movement rules for the pair are delegated to ValidaMovimentacao, which fills the
            ' message shown on failure. CInt throws if either code field holds non-numeric text.
            If Not loclValidaMovimentacao.ValidarCadastro(CInt(glfMskCdContaContabil.Text), CInt(glfMskCdContaReduzida.Text), CDate6(glfMskDtAlteracao.Text), mensagem) Then
                supSMsgBox(mensagem, vbExclamation)
                supVoltaCampo(glfMskCdContaReduzida)
                Exit Function
            End If

            ' Example: level "1.1.2" with description "Caixa" gives the Description "1.1.2 Caixa".
            glfMskCdContaReduzida.Description = loclrsletReduzido.FieldByName("cdNivelContabil").AsString & " " & loclrsletReduzido.FieldByName("dsConta").AsString
            loclrsletReduzido = Nothing

        End If

    End Function

    ' Finalidade   : Verificar se a conta informada já foi cadastrada, caso seja, carrega a tela com os dados
    '                da conta.
    ' Parâmetros   : parExecutaSupValidaCampo - Indica se o método deve executar o método supValidaCampo.
    ' Retorno      : True, para testes efetuados com sucesso.
    '                False, para testes não efetuados com sucesso.
    ' Observação   : Se o método for chamado para executar do Lost Focus efetuado no campo, o método deve
    '                executar o método supValidaCampo, já, se for executado pela rotina de validação da GuiaOCOR,
    '                não deve, pois este teste é efetuado em outro ponto da rotina.
    '                parExecutaSupValidaCampo: Booleano as String - Indica que a chamada do método deve
    '                executar o teste supValidaCampo - "T", quando verdadeira, quando falsa (padrão Falsa).
    Private Function LostFocus_cdContaContabil(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        ' Holds the next code the numbering sequence would issue. A code of 0 is replaced by it,
        ' and higher codes are refused when glbTipoInstituicao is 1.
        Dim lclsCodigoMaximo As Integer
        Dim rsContaContabil As VBLibrary.DAORecordset

        ' From LostFocus the field is validated here; from the GuiaOCOR routine the caller has
        ' already done it.
        If parExecutaSupValidaCampo AndAlso Not supValidaCampo(glfMskCdContaContabil) Then
            Return False
        End If

        lclsCodigoMaximo = fugObterNumeracaoAtual(CType(19, enumProximaNumeracao), 0, -1)
        ' Clears state left by a previously loaded account before the new code is examined. These
        ' values are reset even when a later check fails.
        glfIdContaBanco = 0
        glfSalvaUGVinculada = "-1"
        glfSalvaGrupoUG = False
        glfIdContaCorrenteAnterior = 0
        glfCdEncerramentoAnterior = 0

        glfMskCdFonteRecurso.Text = "0"
        glfmskcdAplicacao.Text = ""

        ' Save stays disabled for one database type, and Nova Conta is disabled while an account
        ' is being entered.
        glfButtonBar.ButtonEnabled("Grava") = (glfTipoBaseDados <> CType(2, enuTipoBaseDados))

        glfButtonBar.ButtonEnabled("Nova Conta") = False

        Dim sqlLocal As String = "SELECT cdContaContabil FROM PPAPlanoConta" & _
                        " WHERE cdContaContabil = " & Val(glfMskCdContaContabil.Text)
        ' Checks only whether the code exists in PPAPlanoConta; any vigência counts.
        If Not supCreateRecordset(sqlLocal, 0, glbDataBasePA, glbDataBasePAODBC, CType(2, TipoRecordset), glbPlataforma, rsContaContabil) Then
            Return False
        End If

        ' A code not found is a new account, unless the descentralized-UG block applies. In that
        ' case creation is refused and the recordset is closed before returning.
        If rsContaContabil.EOF Then
            If funVerificaBloqueiaUGDescentralizada() Then
                supSMsgBox("Não é permitido realizar o cadastro de Conta Contábil em uma base de dados descentralizada.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Call subVoltaCampo(glfMskCdContaContabil)
                rsContaContabil.Close()
                Return False
            Else
                glfContaNova = True
            End If
        End If

        rsContaContabil.Close()

        ' Code 0 means a new account: the field receives the next available code and the initial
        ' description and operation are cleared. For example, with the next code at 1520, typing 0
        ' turns the field into 1520.
        If Val(glfMskCdContaContabil.Text) = 0 Then

            glfContaNova = True
            glfGravarNaSequencia = True

            'Novo registro
            glfMskCdContaContabil.Text = lclsCodigoMaximo
            glfContaNova = True
            glfDsContaContabilInicial = ""
            glfIdOperacaoInicial = ""
        Else
            If glbTipoInstituicao = 1 Then
                ' For glbTipoInstituicao 1 the codes must be sequential. Example: with 1520 next,
                ' typing 1600 is refused, while 1500 is accepted and treated as existing or new by
                ' the lookup above.
                If Val(glfMskCdContaContabil.Text) > lclsCodigoMaximo Then
                    supSMsgBox("Código da Conta Contábil maior que o próximo disponível.", vbExclamation)
                    Call subVoltaCampo(glfMskCdContaContabil)
                    Return False
                End If
            End If
            glfMskCdContaContabil.Enabled = False
        End If

        'Verifica data de movimento para a última versão da Conta em questão
        glfMskDtAlteracao.Text = funRetornaMaiorData(CInt(glfMskCdContaContabil.Text))
        glfPlanoContaFuncionamento.cdContaContabil = CInt(glfMskCdContaContabil.Text)
        ' Only on the GuiaOCOR path does an empty date fall back to fugRetornaPrimeiroDiadoMes, so
        ' the later CDate calls have a value.
        If Not parExecutaSupValidaCampo Then
            If String.IsNullOrWhiteSpace(glfMskDtAlteracao.Text) Then
                glfMskDtAlteracao.Text = CStr(fugRetornaPrimeiroDiadoMes(1))
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the most recent dtAlteracao of the account whose year is not after glbExercicio.
    ''' Example: occurrences in 2015, 2016 and 2017 with exercise 2016 return the 2016 date. With no
    ''' occurrence or a failed query the result stays Nothing, which callers compare equal to "".
    ''' </summary>
    Private Function funRetornaMaiorData(ByVal parcdContaContabil As Integer) As String
        Dim rocdDtAlteracao As RecordSetFinanceira
        Dim clsSQL As String

        clsSQL = "          SELECT PPAOCOR.dtAlteracao "
        clsSQL = clsSQL & " FROM PPAPlanoContaOCORRENCIA PPAOCOR "
        clsSQL = clsSQL & " WHERE PPAOCOR.cdContaContabil = " & parcdContaContabil
        clsSQL = clsSQL & "   AND PPAOCOR.dtAlteracao = (SELECT MAX(PPAOC.dtAlteracao) "
        clsSQL = clsSQL & "                              FROM PPAPlanoContaOCORRENCIA PPAOC "
        clsSQL = clsSQL & "                               WHERE PPAOC.cdContaContabil = PPAOCOR.cdContaContabil "
        clsSQL = clsSQL & "                                 AND YEAR(PPAOC.dtAlteracao) <= " & glbExercicio & ") "

        rocdDtAlteracao = New RecordSetFinanceira

        ' The query runs against the database selected by CType(6, enuBancoFinanceira), not the
        ' glbDataBase connections used elsewhere in this class.
        rocdDtAlteracao.setSQL(clsSQL, CType(6, enuBancoFinanceira))
        If rocdDtAlteracao.Exec Then
            If Not rocdDtAlteracao.EOF Then
                funRetornaMaiorData = rocdDtAlteracao("dtAlteracao")
            End If
            rocdDtAlteracao = Nothing
        End If

    End Function

    ' Função: Verifica se a conta informada no parâmetro pode ter criação de nova vigência com a data que foi parametrizada, sendo que somente
    '         as contas que possuirem na última data o campo idOrigemConta igual a '2' (Origem TCE) recebem mensagem e não criam nova vigência.
    ' Ref   : Feature #61373
    Private Function funValidaContaOrigemTCE(ByVal parConta As Integer, ByVal parUltimaData As Date) As Boolean
        ' Returns True when no active occurrence of TCE origin exists on parUltimaData, so a new
        ' vigência may be created. It returns False when one exists, and also when the query
        ' fails, because the result is then left at its default.
        Dim rocdOcorrencia As RecordSetFinanceira

        Dim sqlOrigemTCE = "SELECT TOP 1 1 " &
                            "  FROM PPAPlanoContaOcorrencia " &
                            " WHERE cdContaContabil = " & parConta &
                            "   AND dtAlteracao = " & funSQLAjustaData(parUltimaData) &
                            "   AND idOrigemConta = " & enumOrigemContaPlano.OrigemTCE &
                            "   AND idSituacao = 0 "

        rocdOcorrencia = New RecordSetFinanceira

        If rocdOcorrencia.ExecSQL(sqlOrigemTCE, CType(6, enuBancoFinanceira)) Then

            funValidaContaOrigemTCE = rocdOcorrencia.EOF
            rocdOcorrencia = Nothing

        End If

    End Function


    '-------------------------------------------------------------------------------
    ' Retorna a Uniade Gestora de Criação caso seja Descentralizada
    '-------------------------------------------------------------------------------
    Private Function funUGCriacaoDescentralizada()
        ' Has no declared return type, so it returns Object: True or False from the lookup, or
        ' Nothing when the query cannot be opened.
        Dim rs_Local As VBLibrary.DAORecordset

        glbSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao)
        ' The creation UG counts only when its idFormaContabilizacao is 2.
        glbSQL = glbSQL & " AND idFormaContabilizacao = 2"   '2=descentralizada

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rs_Local) Then Exit Function

        funUGCriacaoDescentralizada = (Not rs_Local.EOF)
    End Function

    ''' <summary>
    ''' Switches the date field and the vigência search button on or off together. The account code
    ''' field is disabled on every call, whatever parHabilita is.
    ''' </summary>
    Private Sub subConfiguraCodigoData(ByVal parHabilita As Boolean)
        glfMskDtAlteracao.Enabled = parHabilita
        glfcmdBuscaVigencia.Enabled = parHabilita
        glfMskCdContaContabil.Enabled = False
    End Sub

    ' Finalidade : Válidar a "Data de Movimento".
    ' Retorno   : True, para validação efetuada com sucesso.
    '             False, para validação não efetuada com sucesso.
    Private Function subValidaDtAlteracao() As Boolean

        ' lclsDataDigitada keeps the date the user typed. Loading the latest occurrence as a
        ' template overwrites the field, and the typed date is put back afterwards.
        Dim lclsUltimaData As String = ""
        Dim lclsDataDigitada As String = ""
        Dim lclsSQL As String = ""

        subValidaDtAlteracao = False

        ' With an empty account code none of the checks run, and the function only enables the
        ' situation combo and returns True.
        If glfMskCdContaContabil.Text <> "" Then

            'Não permitir incluir ou alterar cadastro com data cujo o ano é superior ao exercício corrente;
            'o sistema deverá apresentar mensagem de alerta e não permitir que seja informada data superior 
            'ao exercício na maior vigência da Conta.
            If glfLicencaUsoCliente And Year(CDate(glfMskDtAlteracao.Text)) > glbExercicio Then
                supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja superior ao exercício corrente.", vbExclamation)
                glfMskDtAlteracao.Text = funRetornaMaiorData(CInt(glfMskCdContaContabil.Text))
                subVoltaCampo(glfMskDtAlteracao)
                Exit Function
            End If


            ' Não permitir incluir ou alterar cadastro com data cujo o ano é menor que o exercício corrente.
            If (glbExercicio >= 2016) And (Year(CDate(glfMskDtAlteracao.Text)) < glbExercicio) Then

                supSMsgBox("Não é pemitido incluir ou alterar cadastro com data cujo o ano seja inferior ao exercício corrente.", vbExclamation)
                glfMskDtAlteracao.Text = funRetornaMaiorData(CInt(glfMskCdContaContabil.Text))
                subVoltaCampo(glfMskDtAlteracao)
                Exit Function

            End If

            subHabDescamposSIACEPCAMG(False)
            subConfigCamposFraContabil(True)

            'POE O CURSOR NO REGISTRO DA MAIOR VIGÊNCIA JÁ CADASTRADA
            lclsSQL = "cdContaContabil = " & Val(glfMskCdContaContabil.Text) & " and dtAlteracao = " & funSQLAjustaData(glfMskDtAlteracao.Text)
            ' Looks for an occurrence with exactly this account and date. When one is found, all
            ' the new-vigência handling below is skipped and only the origin-combo rule applies.
            If Not IContainerObjeto_CarregaRegistro(lclsSQL) Then
                glfButtonBar.ButtonVisible("Exclui") = False
                If funVerificaBloqueiaUGDescentralizada() Then
                    subVoltaCampo(glfMskDtAlteracao)
                    Exit Function
                Else
                    'Digitado uma nova conta contábil 
                    If (glfMskCdContaContabil.Text = "") Then
                        glfButtonBar.ButtonExecute("Limpa")
                        Exit Function
                    Else
                        'Cadastro Existente de CC (Esta CC já tem vigencia cadastrada) 
                        lclsUltimaData = funRetornaMaiorData(CInt(glfMskCdContaContabil.Text))
                        lclsDataDigitada = glfMskDtAlteracao.Text

                        ' The occurrence id is zeroed so that a record loaded as a template is not
                        ' tied to an existing occurrence row.
                        glfServicosDB("idPlanoContaOcorrencia").AsInteger = 0

                        If (lclsUltimaData <> "") Then

                            'Não permitir a criação de uma nova data de vigência para uma conta contábil com Origem TCE.
                            If ((glfLicencaUsoCliente) And (glbExercicio >= 2016)) Then
                                ' For licensed clients from 2016, a latest occurrence of TCE
                                ' origin blocks the new date. The combo is shown as TCE before the
                                ' message.
                                If Not funValidaContaOrigemTCE(CInt(glfMskCdContaContabil.Text), lclsUltimaData) Then
                                    ' Não permite que seja criado uma nova Vigência, visto que a origem é de TCE.
                                    sugPosicionaCombo(glfCboOrigemConta, enumOrigemContaPlano.OrigemTCE)
                                    supSMsgBox("Não é permitido criar vigência para cadastro com origem TCE.", vbExclamation)
                                    subVoltaCampo(glfMskDtAlteracao)
                                    Exit Function
                                End If
                            End If

                            ' Loading the template triggers the situation combo's GotFocus. With
                            ' this flag off, that handler skips subEfetuaValidacoes, and every
                            ' path below turns the flag back on.
                            glfEfetuaValidacoes = False    'Para não chamar subEfetuaValidacoes no GotFocus do CboSituacao
                            lclsSQL = "cdContaContabil = " & Val(glfMskCdContaContabil.Text) & " and dtAlteracao = " & funSQLAjustaData(lclsUltimaData)
                            ' When the latest occurrence cannot be loaded, the screen is treated
                            ' as a fresh entry: situation is enabled, the code and date are
                            ' locked, and the suggested level is applied.
                            If Not IContainerObjeto_CarregaRegistro(lclsSQL) Then
                                glfCboSituacao.Enabled = True
                                subVoltaCampo(glfCboSituacao)
                                subConfiguraCodigoData(False)
                                glfEfetuaValidacoes = True
                                If glfSugereNivel Then glfMskCdNivelContabil.Text = glfNivelSugestao
                                Exit Function
                            Else
                                'Atribui para reverter o processamento do método 'subEfetuaValidacoes' - Rotina do GotFocus do combo Situação
                                glfEfetuaValidacoes = True
                                'Carrega a conta contábil com a última data que não está como foco
                                glfServicosDB("idPlanoContaOcorrencia").AsInteger = 0
                                ' The template now shows the latest occurrence's data under the
                                ' typed date, with the id at 0, so the values are copied into a
                                ' new vigência. From 2016 the origin combo is set to 3 for
                                ' licensed clients and 2 otherwise.
                                glfMskDtAlteracao.Text = lclsDataDigitada
                                If glbExercicio >= 2016 Then
                                    sugPosicionaCombo(glfCboOrigemConta, If(glfLicencaUsoCliente, 3, 2)) 'Deixa o combo Origem Conta como Gerada
                                End If

                            End If
                        Else
                            ' The account exists without any occurrence in the exercise, so the
                            ' entry starts blank and the simplified-registration screen is
                            ' adjusted for the date.
                            glfCboSituacao.Enabled = True
                            subVoltaCampo(glfCboSituacao)
                            subConfiguraCodigoData(False)
                            If glfSugereNivel Then glfMskCdNivelContabil.Text = glfNivelSugestao

                            FunAjustarTelaCadastroSimplificada_LeaveDtAlteracao()

                            Exit Function
                        End If
                    End If
                End If
            End If

            'Nova regra - Feature #39827
            If (glbExercicio >= 2016) Then
                ' From 2016, an origin value of 1 is not kept: it becomes 3 for licensed clients
                ' and TCE otherwise.
                If fugRetornaValorCombo(glfCboOrigemConta) = 1 Then
                    If glfLicencaUsoCliente Then
                        sugPosicionaCombo(glfCboOrigemConta, 3)
                    Else
                        sugPosicionaCombo(glfCboOrigemConta, enumOrigemContaPlano.OrigemTCE)
                    End If
                End If
            End If

        End If

        glfCboSituacao.Enabled = True

        ' The transit checkbox is touched only for unlicensed clients, and is then visible only
        ' when the origin combo holds 3.
        If Not modFuncoesGerais.fugLicencaUsoCliente() Then
            glfchkTransito.Visible = True
            If fugRetornaValorCombo(glfCboOrigemConta) <> 3 Then
                glfchkTransito.Visible = False
            End If
        End If

        ' On success the code and date are locked and focus moves to the situation combo.
        subConfiguraCodigoData(False)
        subVoltaCampo(glfCboSituacao)
        If glfSugereNivel Then glfMskCdNivelContabil.Text = glfNivelSugestao
        subValidaDtAlteracao = True

    End Function

    ''' <summary>
    ''' Returns False when the date is invalid or, during simplified registration, earlier than the
    ''' date held in glfContaContabilViewModel. Otherwise it returns what subValidaDtAlteracao
    ''' returns.
    ''' </summary>
    Private Function LostFocus_glfmskDtAlteracao() As Boolean

        If Not supValidaData(glfMskDtAlteracao, VB6SpecialMethods.ByVal6(Of DBNull)(VB6VariantMethods.Null6)) Then
            Return False
        Else
            If glfPreenchendoTelaCadastroSimplificada AndAlso IsDate(glfMskDtAlteracao.Text) AndAlso (glfContaContabilViewModel.DataAlteracao > CDate(glfMskDtAlteracao.Text)) Then
                supSMsgBox("Produto Financeiro possui a data maior que a vigência da Conta Contábil.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                supVoltaCampo(glfMskDtAlteracao)
                Return False
            End If
        End If

        ' The tabs are enabled only while subValidaDtAlteracao moves focus into them, and are
        ' disabled again whatever it returns.
        glfGuias.Enabled = True
        LostFocus_glfmskDtAlteracao = subValidaDtAlteracao()
        glfGuias.Enabled = False

    End Function

    ''' <summary>
    ''' Returns True and shows the code found when another account in the same UG and current
    ''' vigência (glfIdVigencia) already uses this level code. parCodReduzido is the code excluded
    ''' from the search.
    ''' </summary>
    Private Function funExisteContaMesmoNivel(ByVal parUGCriacao As String, ByVal parNivel As String, ByVal parCodReduzido As String) As Boolean

        Dim lclsSQL As String = "SELECT cdContaContabil FROM PPAPlanoConta PPC"
        Dim roinfTabela As VBLibrary.DAORecordset

        funExisteContaMesmoNivel = False

        ' Single quotes in the level are doubled so the text stays one SQL literal. For example,
        ' 1'2 is sent as '1''2'.
        If (Not supCreateRecordset(lclsSQL & " WHERE PPC.cdUnidadeGestora = " & Val(parUGCriacao) & _
                                            " AND PPC.CdNivelContabil = '" & Replace(parNivel, "'", "''") & "'" & _
                                            " AND cdContaContabil <> " & Val(parCodReduzido) & _
                                            " AND idPlanoContaVigencia =  " & glfIdVigencia, 0, glbDataBasePA, glbDataBasePAODBC, CType(2, TipoRecordset), glbPlataforma, roinfTabela)) = 0 Then
            If Not roinfTabela.EOF Then
                supSMsgBox("Já existe outra Conta cadastrada neste nível com Código Reduzido = " & roinfTabela("cdContaContabil").Value & ".", vbInformation)
                funExisteContaMesmoNivel = True
                roinfTabela.Close()
            Else
                roinfTabela.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Recreates the subject-group helper for the account on each call, so group flags never come
    ''' from a previous account.
    ''' </summary>
    Private Sub subInicializaGrupos(ByVal paridVigencia As Integer, _
                                    ByRef parContaContabil As String, _
                                    Optional ByVal parNivelContabilBuscaPai As String = "", _
                                    Optional ByVal parMascaraContabil As String = "", _
                                    Optional ByVal parTipoConta As String = "")

        If Not (glfGrupoAssunto Is Nothing) Then
            glfGrupoAssunto = Nothing
        End If
        glfGrupoAssunto = New clsPlanoCtaSellenorAssunto
        glfGrupoAssunto.UsaCacheTodosGruposporCC = glfAtualizaDados

        ' parContaContabil is ByRef, so an empty code is changed to "0" in the caller's variable
        ' as well.
        If parContaContabil = "" Then
            parContaContabil = "0"
        End If

        ' When objects are linked to the user, the helper is initialised with the date typed in
        ' the form, and the deposit, fund and origin/destination controls are shown according to
        ' the groups. Otherwise it uses the dtAlteracao of the current glfServicosDB record and
        ' leaves those controls as they are.
        If glfObjetosVinculados.Count > 0 Then ' grupo vinculado ao usuario
            glfGrupoAssunto.Inicializar(paridVigencia, parContaContabil, parNivelContabilBuscaPai, parMascaraContabil, parTipoConta, CDate6(glfMskDtAlteracao.Text))
            ' Only analytic accounts (type "A") get the funding source and application code fields
            ' enabled.
            If parTipoConta = "A" Then
                Call subHabilitaFonteRecursoCodigoAplicacao()
            End If

            glfchkDeposito.Visible = glfGrupoAssunto.GrupoContaDepositoPR
            Dim lclsContaFundoTCE As Boolean = glfGrupoAssunto.GrupoContaFundoTCEMG
            glfCboIdFundo.Visible = lclsContaFundoTCE
            glfLblIdFundo.Visible = lclsContaFundoTCE
            glfMskCdOrigemDestino.Visible = glfGrupoAssunto.GrupoTransferenciasFinanceirasConcedidas() Or glfGrupoAssunto.GrupoTransferenciasFinanceirasRecebidas()

        Else
            glfGrupoAssunto.Inicializar(paridVigencia, parContaContabil, parNivelContabilBuscaPai, parMascaraContabil, parTipoConta, glfServicosDB("dtAlteracao").AsDate)
        End If

    End Sub

#End Region


End Class
