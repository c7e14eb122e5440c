' Validates and finishes saving a chart-of-accounts occurrence, which is the row of an account
' that takes effect from its dtAlteracao date. The validators read the record being saved through
' Me.glfServicosDB, report failures through a ByRef message and return False. Several of them
' relax their rules when glbExercicio is 2016 or later and Me.glfAtualizaDados marks an automatic
' update run. FunValidaSituacao cascades a deactivation to linked child accounts, and
' IContainerObjeto_DepoisGravar runs after the record is stored, chaining follow-up writes and
' stopping at the first step that fails. funSaldoInvertido and funIncluiSaldoContabil work on the
' per-unit balance table SaldoContaContabil.
Imports Torravo.SU
Imports Torravo.SU.SUFuncoesGerais
Imports Torravo.SUIAF
Imports Torravo.CP.modPlanoConta

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto


#Region "Soma das estruturar Orçamentarias"


#End Region

#Region "Validação do Formulário HTML"

#End Region

#Region "Gravação das Objetos vinculados"


#End Region

#Region "Gravação das Objetos vinculados"


#End Region

#Region "Calculo do SOMATORIO"


#End Region

#Region "Validação nivel do usuário"


#End Region

#Region "Desativação das contas filhas vinculadas"


#End Region

#Region "Validação de alteração de contas para sintética"
    ''' <summary>
    ''' Accepts a blank level. Otherwise the level must have exactly as many characters as
    ''' Me.glfMascaraContabil, so with an 8-character mask a 5-character level fails, sets
    ''' parMsgRetorno and returns False. A level of any other length also fails.
    ''' </summary>
    Private Function funValidaTamanhoNivelContabil(parNivelContabil As String, ByRef parMsgRetorno As String) As Boolean
        Dim lngRetorno As Boolean = True
        If Trim(parNivelContabil) <> "" Then
            lngRetorno = VBLibrary.VB6Methods.Len6(parNivelContabil) = VBLibrary.VB6Methods.Len6(Me.glfMascaraContabil)
            If Not lngRetorno Then
                parMsgRetorno = "O tamanho do nível contábil da conta selecionada (" & parNivelContabil & ") é menor do que a máscara padrão do plano de contas."
            End If
        End If
        Return lngRetorno
    End Function

#End Region

#Region "Validação na inclusão/alteração da VPA"

    ''' <summary>
    ''' Decides whether the surplus indicator of an existing account may be saved. VB gives And
    ''' priority over Or, so the first test passes for a new account, when PCASP is not in use, or
    ''' in an automatic run from 2016 on. A nonzero indicator is always accepted, and only a change
    ''' to zero is checked against later movement. Every path that does not assign the result
    ''' returns False.
    ''' </summary>
    Private Function funValidaSuperavitFinanceiro(ByRef parMensagemErro As String) As Boolean
        Dim strSQL As String = "", NovoCicloOrcamentario As Int16,
            CicloOrcamentario As Int16
        Dim conAno As New SULibrary.clsContainer
        Dim recRetorno As VBLibrary.DAORecordset

        Dim strNivelContabil As String = ""

        'Se Conta Nova ou É exercicio anterior a 2016 Então
        If Me.glfContaNova = True Or _
            (glbUsaPCASP = False Or glbExercicio >= 2016 And Me.glfAtualizaDados) Then
            'GRAVA
            funValidaSuperavitFinanceiro = True
        Else    ' Caso contrário
            'Se idIndicadorSuperavit foi alterado Então
            If Me.glfServicosDB("idIndicadorSuperavit").AsInteger <> 0 Then
                'GRAVA
                funValidaSuperavitFinanceiro = True
            Else
                ' Loads the indicator and level the account has as of this occurrence's date. If
                ' the stored indicator already equals the new one, nothing changes and the save is
                ' allowed.
                sugCarregaCamposPlano("idIndicadorSuperavit,cdNivelContabil", _
                     Me.glfServicosDB("dtAlteracao").AsDate, "PCO.cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger, conAno, False, False, False)
                ' Se ocorrencia da conta alterada é a primeira para o exercicio Então
                If conAno.FieldByName("idIndicadorSuperavit").AsInteger = Me.glfServicosDB("idIndicadorSuperavit").AsInteger Then
                    'GRAVA
                    funValidaSuperavitFinanceiro = True
                Else
                    ' The level is kept before conAno is released because the error message below
                    ' quotes it.
                    strNivelContabil = conAno.FieldByName("cdNivelContabil").AsString
                    conAno = Nothing
                    ' Recupera o indicador preenchido anteriormente para essa conta.                    
                    ' Aqui está retornando o exercicio de alteração deste indicador de superavit e não o exercício do novo valor
                    strSQL = "SELECT MIN(dtAlteracao) dtAlteracao FROM PPAPlanoContaOcorrencia"
                    ' Finds the date of the next later occurrence of the same account. Its year
                    ' becomes CicloOrcamentario, which stays 0 when no later occurrence exists or
                    ' the date is null.
                    strSQL = strSQL & " WHERE dtAlteracao > " & modFuncoesString.funSQLAjustaData(Me.glfServicosDB("dtAlteracao").AsDate)
                    strSQL = strSQL & "   AND cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger
                    ' The later steps run only when this test holds. Otherwise the function ends
                    ' without a result and returns False with no message.
                    If (Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, Nothing, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, 2, recRetorno)) = 0 Then
                        If Not recRetorno.EOF Then
                            If Not modRotinas.IsNull(recRetorno("dtAlteracao").Value) Then
                                CicloOrcamentario = Year(CDate(recRetorno("dtAlteracao").Value))
                            End If
                        End If
                        recRetorno.Close()
                        ' Rotina de verificação de pagamento anterior, se encontrar dispara a mensagem
                        strSQL = " cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger
                        ' A movement row counts when it carries a revenue code, or an emission
                        ' year together with idEmpenho other than 2.
                        strSQL = strSQL & "  AND (cdReceita > 0 OR (dtAnoEmissao > 0 AND idEmpenho <> 2))"
                        strSQL = strSQL & "  AND idFatoContabil <> 0" 'Interferencia Orçamentaria Tem que ser do tipo Contabil Movimento
                        ' Receives the year of this occurrence and CicloOrcamentario. For example,
                        ' an occurrence of 2018 whose next occurrence starts in 2020 passes 2018
                        ' and 2020. NovoCicloOrcamentario is the year quoted in the message when
                        ' movement is found.
                        If modFuncoesGerais.fugExisteRegistroemOutroExercicio("Movimento", strSQL, Year(Me.glfServicosDB("dtAlteracao").AsDate), NovoCicloOrcamentario, CicloOrcamentario, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then
                            parMensagemErro = "Não é possível alterar o Indicador de Superavit Financeiro da Conta Contábil " & Me.glfServicosDB("cdContaContabil").AsInteger & "-" & strNivelContabil & " para 'Patrimonial', pois a mesma possui movimentação no exercício de " & CStr(NovoCicloOrcamentario) + " referente ao Ciclo Orçamentário."
                            ' Leaving here keeps the result False, so the save is refused with
                            ' parMensagemErro set.
                            Exit Function
                        End If
                        funValidaSuperavitFinanceiro = True
                    End If
                End If
            End If
        End If


    End Function

    'BCR-11514 - Ao incluir VPA, contas sintéticas não podem ser selecionadas. Se estiver em uma VPA já inclusa, não poderá passar para sintético.
    Private Function funValidaVPA(ByRef parMensagemErro As String) As Boolean
        ' Only a change to type "S" is checked; any other type returns True at once.
        Dim strSQL As String = ""
        Dim rcsVPA As New RecordSetFinanceira

        If Me.glfServicosDB("idTipoConta").AsString = "S" Then
            strSQL = "SELECT DISTINCT idVPA, dtVigencia FROM PPAVPA_Contas "
            strSQL = strSQL & "WHERE cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger
            ' Only links whose vigência starts on or after this occurrence's date matter, and only
            ' when the VPA header with the same id and vigência has idSituacao 0.
            strSQL = strSQL & "  AND dtVigencia >= " & modFuncoesString.funSQLAjustaData(Me.glfServicosDB("dtAlteracao").AsDate)
            strSQL = strSQL & "  AND EXISTS (SELECT TOP 1 idVpa FROM PPAVPA "
            strSQL = strSQL & "              WHERE PPAVPA.idVpa = PPAVPA_Contas.idVPA AND PPAVPA.dtVigencia = PPAVPA_Contas.dtVigencia AND PPAVPA.idSituacao = 0)"
            ' If the query itself fails, the function exits with no message and returns False.
            If rcsVPA.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA) Then
                If Not rcsVPA.EOF Then
                    ' Each linked VPA is appended on its own line as id and vigência in
                    ' dd/mm/yyyy, for example "12 - Vigência: 01/01/2020". The function then
                    ' returns False.
                    parMensagemErro = "Não é possível alterar a conta para Sintética, pois a mesma está vinculada as seguintes VPA's:"
                    While Not rcsVPA.EOF
                        parMensagemErro = parMensagemErro & vbCrLf & rcsVPA("idVPA") & " - Vigência: " & VBLibrary.VB6Methods.Format6(rcsVPA("dtVigencia"), "dd/mm/yyyy", 0, 0)
                        rcsVPA.MoveNext()
                    End While
                    rcsVPA = Nothing
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

        Return True
    End Function

#End Region

#Region "Criação da ocorrencia para o exercicio posterior"

    ''' <summary>
    ''' Validates the form in two steps. The form values must first be copied into the container,
    ''' and only then does IContainerObjeto_ValidarDados run on it. Any message it returns is shown
    ''' to the user.
    ''' </summary>
    Public Function ValidarDadosFormulario() As Boolean

        Dim lngRetorno As Boolean = True

        If funSetaCamposContainerGravacao() = False Then
            ' Shown when the form values cannot be copied; validation is then skipped.
            SULibrary.modSULIB.supSMsgBox("Erro ao preencher os dados para gravação, processo cancelado.", 64)
        Else
            Dim strMensagemErro As String = ""
            ' False is passed as the first argument. The resulting text, if any, is shown below
            ' rather than returned.
            lngRetorno = Me.IContainerObjeto_ValidarDados(False, strMensagemErro)
            If strMensagemErro <> "" Then
                SULibrary.modSULIB.supSMsgBox(strMensagemErro, 64)
            End If
        End If

        Return lngRetorno
    End Function

#End Region

#Region "Desativacao das contas filhas"

    ''' <summary>
    ''' Acts only when the account goes from situation 0 to 1. Outside automatic runs from 2016 on,
    ''' movement or balance blocks the change; inside them the change goes ahead and parMsgRetorno
    ''' only reports it. Linked accounts then have their latest active occurrence deactivated with
    ''' the same date.
    ''' </summary>
    Private Function FunValidaSituacao(ByVal parIdSituacaoAtual As Int16, ByVal parcdContaContabil As Integer, _
                                     ByVal pardtAlteracao As Date, ByVal parUGVinculada As Integer, _
                                     ByVal parIdOrigemConta As Integer, ByVal paridVigencia As Integer, Optional ByRef parMsgRetorno As String = "") As Boolean

        Dim strMsgRetorno As String = ""
        Dim strContasVinculadas As String = ""
        Dim conSQL As SULibrary.clsContainer
        Dim conSQLFilho As SULibrary.clsContainer
        Dim strSQLFilho As String = ""
        Dim objExcluirContaOcorrencia As clsObjBancoDados
        Dim objPlanoConta As clsPlanoConta
        Dim BarraExc As GARMETIX.Financeira.Utils.BarraProgresso
        Dim stexclusao As String = ""

        Try
            ' Caso esteja sendo desativada, verifica se há saldo na conta e nas contas vinculadas (de baixo até aqui)
            If Me.glfSituacaoAnterior = 0 And parIdSituacaoAtual = 1 Then

                ' In automatic runs the message is filled before any check, so the caller gets a
                ' report even when nothing blocks.
                If glbExercicio >= 2016 And Me.glfAtualizaDados Then
                    parMsgRetorno = "A Conta Contábil " & Me.glfServicosDB("cdContaContabil").AsInteger & " (" & Me.glfNivelAssinatura & ") foi desativada."
                End If

                'Se não puder desativar por causa de saldo ou movimento, então fica apenas possível se foi executado pela tela de acerto de desativação de contas.
                If funExisteMovimento(parcdContaContabil, pardtAlteracao, parUGVinculada, parIdOrigemConta,
                          " não poderá ser alterada para desativada.", paridVigencia, VBLibrary.VB6VariantMethods.IsMissing6(parMsgRetorno), False, strMsgRetorno, True) Then

                    ' When movement is found, an interactive change stops here with the helper's
                    ' message. An automatic run keeps going with a message that notes the
                    ' movement.
                    If Not (glbExercicio >= 2016 And Me.glfAtualizaDados) Then
                        parMsgRetorno = strMsgRetorno
                        FunValidaSituacao = False
                        Exit Function
                    Else
                        parMsgRetorno = "A Conta Contábil " & Me.glfServicosDB("cdContaContabil").AsInteger & " (" & Me.glfNivelAssinatura & ") foi desativada e possui movimento."
                    End If

                End If

                ' The same rule applies to an existing balance. In automatic runs its message
                ' replaces the earlier one with identical wording.
                If FugExisteContaComSaldo(parcdContaContabil, " não poderá ser alterada para desativada.",
                                          VBLibrary.VB6VariantMethods.IsMissing6(parMsgRetorno), strMsgRetorno) Then

                    If Not (glbExercicio >= 2016 And Me.glfAtualizaDados) Then
                        parMsgRetorno = strMsgRetorno
                        FunValidaSituacao = False
                        Exit Function
                    Else
                        parMsgRetorno = "A Conta Contábil " & Me.glfServicosDB("cdContaContabil").AsInteger & " (" & Me.glfNivelAssinatura & ") foi desativada e possui movimento."
                    End If

                End If

                'Verifica se existe alguma conta que faz parte do cdcontacontabilrelacionadocala
                strContasVinculadas = fugRetornaContaContabilFilha(Me.glfServicosDB("cdContaContabil").AsInteger, False)

                ' A comma means the list holds more than one code. The loop below skips this
                ' account's own code should it appear.
                If InStr(1, strContasVinculadas, ",") <> 0 Then 'Se tiver virgula significa que existe

                    Dim lngRetornoFunGrava As Boolean

                    'Se estiver na rotina programada não exibe a tela e dá continuanção automaticamente
                    If Me.glfAtualizaDados Then
                        ' Automatic runs deactivate the children without asking.
                        lngRetornoFunGrava = True
                    Else
                        ' The prompt appears only when the list differs from Me.glfListaVinculada;
                        ' 36 and 6 match VB's Yes/No question style and its Yes answer. When the
                        ' list equals the remembered one, AndAlso skips the prompt and the result
                        ' is False, which leads to the ElseIf branch below.
                        lngRetornoFunGrava = Me.glfListaVinculada <> strContasVinculadas AndAlso SULibrary.modSULIB.supFMsgBox("Essa conta possui contas vinculadas a ela que também serão desativadas, deseja prosseguir?", 36, 0) = 6
                        If Not Me.glfListaVinculada = strContasVinculadas Then
                            If lngRetornoFunGrava = True Then
                                ' The list is remembered only after a Yes. A later validation of
                                ' the same account with the same children therefore neither
                                ' prompts nor deactivates them again.
                                Me.glfListaVinculada = strContasVinculadas
                            End If
                        End If
                    End If

                    If lngRetornoFunGrava = True Then
                        conSQL = New SULibrary.clsContainer
                        conSQLFilho = New SULibrary.clsContainer
                        objExcluirContaOcorrencia = New clsObjBancoDados
                        objPlanoConta = New clsPlanoConta
                        ' Splits the comma-separated codes into one row per code in the field
                        ' cdContacontabil.
                        conSQL.SplitS("cdContacontabil", ",", strContasVinculadas)
                        conSQL.MoveFirst()

                        ' The same two objects are reused for every child in the loop.
                        objExcluirContaOcorrencia.Inicializar(objPlanoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA)

                        objExcluirContaOcorrencia.PermiteCamposNulos = True

                        objPlanoConta.OcorrenciaObjNegocio.EhAtualizaDados = Me.glfAtualizaDados
                        stexclusao = ""
                        ' The progress bar is sized by the number of codes. It is advanced once
                        ' per row, skipped rows included, and closed in Finally.
                        BarraExc = New GARMETIX.Financeira.Utils.BarraProgresso("Desativando contas vinculadas...",
                                        conSQL.Count)

                        While Not conSQL.EOF
                            'A conta canônica não é desativada.
                            If conSQL.FieldByName("cdContaContabil").AsInteger <> Me.glfServicosDB("cdContaContabil").AsInteger Then
                                ' Picks each child's most recent occurrence dated on or before
                                ' this occurrence's date, and only if that occurrence is active. A
                                ' child with no such occurrence is left alone.
                                strSQLFilho = "SELECT *  " &
                                              "  FROM PPAPlanoConta A  " &
                                              "  JOIN PPAPlanoContaOcorrencia B " &
                                              "    ON B.cdContaContabil = A.cdContaContabil " &
                                              " WHERE A.cdContaContabil = " & conSQL.FieldByName("cdContaContabil").AsInteger &
                                              "   AND B.idSituacao = " & supAtivo &
                                              "   AND B.dtAlteracao = (SELECT MAX(C.dtAlteracao) " &
                                              " From PPAPlanoContaOcorrencia c " &
                                              "                         WHERE C.cdContaContabil = A.cdContaContabil" &
                                              "                           AND C.dtAlteracao <= " & Me.glfServicosDB("dtAlteracao").SQLDate & ")"

                                conSQLFilho.LoadFromSQL(strSQLFilho, glbDataBasePAODBC, 0, False)

                                If Not conSQLFilho.EOF Then

                                    objExcluirContaOcorrencia.Dados.LoadFromContainer(conSQLFilho, "", False)
                                    objPlanoConta.OcorrenciaObjBD.Dados.LoadFromContainer(conSQLFilho, "", False)
                                    ' When the child's occurrence has another date, its id is
                                    ' cleared so the save is treated as a new occurrence on this
                                    ' date. With the same date, the existing occurrence keeps its
                                    ' id.
                                    If Me.glfServicosDB("dtAlteracao").AsDate <> objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate Then
                                        objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
                                    End If
                                    'É uma alteração manual
                                    objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = Me.glfServicosDB("dtAlteracao").AsDate
                                    'É uma inclusão de um nova ocorrência desativando a Conta
                                    objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = supDesativo
                                    'Não gravar com a ligação com o produto Financeiro
                                    If objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = 0 Then
                                        ' A product id of 0 is stored as null.
                                        objPlanoConta.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").Value = VBLibrary.VB6VariantMethods.Null6
                                    End If

                                    'Verifica se é uma atualização de dados
                                    If Not (glbExercicio >= 2016 AndAlso Me.glfAtualizaDados) Then
                                        ' Interactive saves validate and write failures into
                                        ' parMsgRetorno. Automatic saves skip validation, name the
                                        ' child and the parent in the message, and record the
                                        ' child's code for the summary.
                                        If Not objExcluirContaOcorrencia.Grava(True, parMsgRetorno) Then GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(parMsgRetorno)
                                    Else
                                        If Not objExcluirContaOcorrencia.Grava(False, strMsgRetorno) Then
                                            parMsgRetorno = "Erro ao tentar desativar a conta " & conSQL.FieldByName("cdContaContabil").AsInteger & " vinculada à conta " & Me.glfServicosDB("cdContaContabil").AsInteger & ": " & strMsgRetorno
                                            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(parMsgRetorno)
                                        End If
                                        ' Builds a comma list; children 101 and 102 give "101,
                                        ' 102", appended below as " Contas vinculadas desativadas
                                        ' (101, 102).".
                                        stexclusao = stexclusao & If(stexclusao <> "", ", ", "") & conSQL.FieldByName("cdContaContabil").AsInteger
                                    End If

                                    ' Resets both buffers so the next child is loaded into a fresh
                                    ' record.
                                    objExcluirContaOcorrencia.Dados.Delete()
                                    objPlanoConta.OcorrenciaObjBD.Dados.Delete()
                                    objExcluirContaOcorrencia.Dados.Insert()
                                    objPlanoConta.OcorrenciaObjBD.Dados.Insert()
                                End If
                            End If
                            conSQL.MoveNext()
                            BarraExc.Incrementa()
                        End While

                        If stexclusao <> "" Then _
                            parMsgRetorno = parMsgRetorno & " Contas vinculadas desativadas (" & stexclusao & ")."

                        conSQL = Nothing
                        objExcluirContaOcorrencia = Nothing
                        objPlanoConta = Nothing
                        conSQLFilho = Nothing

                        Return True

                    ElseIf Me.glfListaVinculada = strContasVinculadas Then 'Neste caso contas e contas vinculadas já estão desativadas
                        ' Reached when the prompt was skipped because the list matches the one
                        ' already confirmed.
                        Return True

                    Else
                        ' A No answer refuses the deactivation.
                        Return False

                    End If

                End If

            End If

            ' Reached when the situation does not go from 0 to 1, or when the linked list has no
            ' comma.
            Return True

        Catch ex As Exception
            ' Any exception is passed on with sugRepassaMensagemExcecao and the function returns
            ' False. Finally closes the progress bar only if it was created.
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False

        Finally
            If BarraExc IsNot Nothing Then BarraExc.Finaliza()


        End Try

    End Function

    ''' <summary>
    ''' Reports, per management unit, whether the account balance runs against its nature. An
    ''' idNaturezaSaldo of 4 is skipped. For 2 the balance is debit minus credit, and for 3 it is
    ''' credit minus debit. Any unit with a negative result is listed in a message box, and the
    ''' function returns True only when at least one such unit exists.
    ''' </summary>
    Public Function funSaldoInvertido() As Boolean
        Dim strSQL As String = "", sngValor1 As Decimal, sngValor2 As Decimal, sngValor3 As Decimal,
            strRetorno As String = ""
        Dim recRetorno As VBLibrary.DAORecordset

        funSaldoInvertido = False

        If Me.glfServicosDB("idNaturezaSaldo").AsInteger - 1 = 3 Then
            funSaldoInvertido = False
        Else

            'Carrega o saldo da conta Contábil
            strSQL = "SELECT SUM(vlDebito) AS ValorDebito, " &
                      " SUM(vlCredito) AS ValorCredito, cdUnidadeGestora" &
                      " FROM SaldoContaContabil" &
                      " WHERE cdContaContabil = " & Me.glfServicosDB("cdContaContabil").AsInteger &
                      " GROUP BY cdUnidadeGestora"
            ' On query failure only glbRetorno is set, and the function returns False.
            If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                                                     SULibrary.TipoRecordset.Snapshot,
                                                                     SULibrary.modSUSQL.glbPlataforma, recRetorno) Then
                SULibrary.modSULIB.glbRetorno = " Erro na função de Cálculo do Saldo da Cota-PR"
            Else
                strRetorno = ""

                'Carrega o valor do Saldo
                While Not recRetorno.EOF
                    ' Null sums count as 0.
                    sngValor2 = If(modRotinas.IsNull(recRetorno("ValorDebito").Value) = True, 0, recRetorno("ValorDebito").Value)
                    sngValor1 = If(modRotinas.IsNull(recRetorno("ValorCredito").Value) = True, 0, recRetorno("ValorCredito").Value)

                    'se a UG for de Receita
                    If Me.glfServicosDB.Data.FieldByName("idNaturezaSaldo").AsInteger - 1 = 1 Then
                        ' Debit 100 and credit 150 give -50 for nature 2, so that unit is listed
                        ' with "Saldo: -50.00". For nature 3 the same sums give 50, and nothing is
                        ' listed.
                        sngValor3 = sngValor2 - sngValor1
                        'se a UG for de Despesa
                    ElseIf Me.glfServicosDB.Data.FieldByName("idNaturezaSaldo").AsInteger - 1 = 2 Then
                        sngValor3 = sngValor1 - sngValor2
                    End If

                    If sngValor3 < 0 Then
                        ' The unit code is padded to four digits and followed by the name from
                        ' funBuscaUG.
                        strRetorno = vbCrLf & strRetorno &
                                     "   " & VBLibrary.VB6Methods.Format6(recRetorno("cdUnidadeGestora").Value, "0000", 0, 0) & " - " &
                                 funBuscaUG(CInt(recRetorno("cdUnidadeGestora").Value), False, "") &
                                 " --- Saldo: " & VBLibrary.VB6Methods.Format6(sngValor3, "0.00", 0, 0)
                    End If

                    recRetorno.MoveNext()
                End While
                If strRetorno <> "" Then
                    funSaldoInvertido = True
                    SULibrary.modSULIB.supFMsgBox("Esta conta encontra-se com o saldo invertido na(s) seguinte(s) UG(s): " & vbCrLf & strRetorno, 64, 0)
                End If
                recRetorno.Close()
            End If
        End If
    End Function

#End Region

#Region "Inclusão do saldo da conta contabil"

    ''' <summary>
    ''' Ensures the account has balance rows for the chosen units. It returns SUVerdadeiro when done
    ''' and SUFalso on any failed query. When parUGVinculada is 9999, the units are all those with
    ''' idFormaContabilizacao 1 and a code below 9998; any other value selects only that unit.
    ''' </summary>
    Private Function funIncluiSaldoContabil(ByVal parUGVinculada As Int32, ByVal parContaContabil As Int32) As Int16
        Dim strSQL As String, i As Int16
        Dim rcstInsere As New RecordSetFinanceira,
            rcsCadastro As New RecordSetFinanceira,
            rcsSaldo As New RecordSetFinanceira
        funIncluiSaldoContabil = SUFalso

        strSQL = "SELECT cdUnidadeGestora FROM UnidadeGestora"
        If parUGVinculada = 9999 Then
            'Filtra apenas as ugs orcamentarias para a conta bloqueada
            strSQL = strSQL & " WHERE idFormaContabilizacao = 1"
            strSQL = strSQL & " AND cdUnidadeGestora < 9998"
        Else
            strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUGVinculada
        End If

        rcstInsere.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto, 512)
        If Not rcstInsere.Exec() Then Exit Function
        While Not rcstInsere.EOF
            strSQL = "SELECT TOP 1 1 FROM SaldoContaContabil"
            strSQL = strSQL & " WHERE cdContaContabil = " & parContaContabil
            strSQL = strSQL & " AND cdUnidadeGestora = " & rcstInsere("cdUnidadeGestora")
            rcsCadastro.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto, 512)
            If Not rcsCadastro.Exec() Then Exit Function
            ' A unit that already has any row for this account is skipped entirely, so existing
            ' balances are left untouched.
            If rcsCadastro.EOF Then
                i = 0
                strSQL = ""
                ' Builds 13 INSERT statements with dtMesMovimento 0 to 12 and zero debit and
                ' credit, then sends them as one batch for the unit.
                While i <= 12
                    strSQL = strSQL & " INSERT INTO SaldoContaContabil ("
                    strSQL = strSQL & " cdContaContabil, cdUnidadeGestora, dtMesMovimento, vlDebito, vlCredito) "
                    strSQL = strSQL & " VALUES (" & parContaContabil
                    strSQL = strSQL & ", " & rcstInsere("cdUnidadeGestora")
                    strSQL = strSQL & ", " & i
                    strSQL = strSQL & ", 0, 0) "
                    i = i + 1
                End While
                rcsSaldo.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto, 512)
                ' A failure stops the loop, and rows already inserted for earlier units stay.
                If Not rcsSaldo.Exec() Then Exit Function
            End If
            rcstInsere.MoveNext()
        End While

        rcstInsere = Nothing
        rcsSaldo = Nothing
        rcsCadastro = Nothing

        funIncluiSaldoContabil = SUVerdadeiro

    End Function
#End Region

#Region "Processamento da árvore"

    ''' <summary>
    ''' Runs after the occurrence is stored. A zero idPlanoContaOcorrencia is treated as
    ''' inconsistent and stops everything. Each later step must succeed for the next one to run, and
    ''' any failure ends in False with parMensagemErro set by that step.
    ''' </summary>
    Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        If Me.glfServicosDB.Data.FieldByName("idPlanoContaOcorrencia").AsInteger = 0 Then
            parMensagemErro = "Não é possível gravar as alterações na conta contabil " & Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
            parMensagemErro = parMensagemErro & " devido a uma inconsistência nas ocorrências da conta contábil."
            Return False
        End If


        If Me.glfObjetosVinculados.Count > 0 Then
            ' Funding sources are saved against the occurrence id, and only when there are linked
            ' objects.
            If Not Me.glfPlanoContaFonteRecursoServico.Gravar(Me.glfServicosDB.Data.FieldByName("idPlanoContaOcorrencia").AsDouble, glflvwFonteRecurso) Then
                Return False
            End If
        End If
        ' The integrity check runs only when Me.glfProcessaIntegridade is set.
        If Not Me.glfProcessaIntegridade OrElse Me.ProcessaIntegridadeRegistro(parMensagemErro) Then

            ' Inversion changes are pushed to child accounts only when there are linked objects.
            ' Reduced-account changes are pushed only when the record has both cdContaReduzida and
            ' ContaReduzidaOrigem.
            If funGravaGrupoAssuntoSinteticasAnaliticas(Me.glfServicosDB.Data.FieldByName("idTipoConta").AsString) Then
                'Atualiza o campo idInversaoSaldoCorrente,  nas contas contábeis filhas, sempre que 
                ' o campo no objeto alterado, que pode gera recontrole

                If Me.glfObjetosVinculados.Count <= 0 OrElse funAtualizaContaContabilInversaoContaCorrente(Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger, parValidarDados, parMensagemErro) Then

                    ' Atualiza o campo cdContareduzida quando for definido para a UG específicada para outra
                    If Not Me.glfServicosDB.Data.FieldExists("cdContaReduzida") OrElse
                        Not Me.glfServicosDB.Data.FieldExists("ContaReduzidaOrigem") OrElse funAtualizaContaContabilContaReduzida(Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger, parValidarDados, parMensagemErro) Then

                        ' A later vigência is created only for an active account with linked
                        ' objects.
                        If Me.glfObjetosVinculados.Count > 0 And Me.glfServicosDB("idSituacao").AsInteger = supAtivo Then
                            If Not funCriaVigenciaPosterior(parMensagemErro) Then Return False
                        End If

                        'Grava os planos da árvore.            
                        'A classificação não pode estar no mesmo lote da inclusão/alteração da conta análitica filha. 
                        'Em toda operação onde está ocorrendo inclusão/alteração de analítica e é necessário classificar algum plano, será necessário executar um lote antes para a inclusão/alteração da filha e um segundo lote para executar a classificação do plano.

                        If Not Me.glfAtualizaDados And Me.glfServicosDB("idSituacao").AsInteger = supAtivo Then
                            ' Group plans are updated in interactive saves of active accounts,
                            ' using the parent code and vigência kept in the object.
                            If Not fugAtualizaRegistroGrupoPlano(Me.glfCdContaContabilPai, Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger,
                                    Me.glfIdVigencia, parMensagemErro, Me.glfServicosDB.Data.FieldByName("dtAlteracao").AsDate) Then
                                Return False
                            End If
                        End If

                        'Atualizar a validação da conta principal entre os diversos relacionamentos, conta principal e desdobramento
                        If Me.glfContaNova AndAlso Not Me.glfAtualizaDados AndAlso Me.glfServicosDB("idOrigemConta").AsInteger = enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi AndAlso Me.glfServicosDB("idSituacao").AsInteger = supAtivo Then
                            ' For a new, active Siconfi account in an interactive save, the
                            ' service is set up for 1 January of glbExercicio on the production
                            ' base and records the account's split relationship.
                            Dim Objservdesd As New PlanoContaSiconfiServico()
                            Call CType(Objservdesd, IPlanoContaNegocioServico).Inicializar(New DateTime(glbExercicio, 1, 1), enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, enuMSC_Base_Origem.Base_Producao)
                            If Not CType(Objservdesd, IPlanoContaNegocioServico).GravarRelacionamentoContaDesdobrada(Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger, Me.glfServicosDB.Data.FieldByName("dtAlteracao").AsDate, parMensagemErro) Then
                                Return False
                            End If
                        End If

                        'A data de encerramento deve ser gravada diretamente no objeto e não pode ser gravada via lote.
                        'Pois não é lote
                        If Not funAtualizarDataEncerramento() Then Return False

                        ' Success needs every step above; all other paths fall through to the
                        ' final False.
                        Return True
                    End If
                End If
            End If


        End If
        Return False
    End Function

    ''' <summary>
    ''' Verifica contas sintéticas onde o campo idInversaoSaldoCorrente foi alterado e atualiza o mesmo nas analíticas filhas.
    ''' </summary>
    Private Function funAtualizaContaContabilInversaoContaCorrente(ByVal parcdContaContabil As Integer, ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean
        ' Copies the parent's idInversaoSaldoCorrente into each direct child in situation 0 whose
        ' value differs, in level order, saving each one through clsObjBancoDados. A failed load
        ' or save returns False with the save's message. A runtime error jumps to the label, shows
        ' a message box and also returns False.
        Dim strSQL As String = ""
        Dim conAnalitica As New SULibrary.clsContainer
        Dim objPlanoConta_BD As New clsObjBancoDados

        Dim objPlanoConta_Neg As New clsPlanoConta

        On Error GoTo LindocODORENEO
        strSQL = ""
        strSQL += "SELECT PCO.*, pai.idInversaoSaldoCorrente as InversaoSaldoCorrentePai "
        strSQL += "  FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PCO "
        strSQL += "  JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PAI "
        strSQL &= "    ON PAI.cdContaContabil = " & parcdContaContabil
        strSQL += "   AND PAI.cdContaContabil = PCO.cdContaContabilPai "
        strSQL += "   AND PAI.idInversaoSaldoCorrente <> PCO.idInversaoSaldoCorrente and PCO.idsituacao = 0 "
        strSQL += " ORDER BY cdNivelContabil "

        If Not conAnalitica.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then Exit Function
        While Not conAnalitica.EOF
            ' The same objects are reinitialized for each child. Both record views are then filled
            ' from the current row before the inherited value is set.
            objPlanoConta_BD.Inicializar(objPlanoConta_Neg, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA)
            objPlanoConta_BD.Dados.LoadRecordFromContainer(conAnalitica)
            objPlanoConta_Neg.OcorrenciaObjBD.Dados.LoadRecordFromContainer(conAnalitica)
            ' The parent value comes from the alias InversaoSaldoCorrentePai selected in the
            ' query.
            objPlanoConta_Neg.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldoCorrente").AsString = conAnalitica.FieldByName("InversaoSaldoCorrentePai").AsString
            If Not objPlanoConta_BD.Grava(parValidarDados, parMensagemErro) Then Exit Function
            conAnalitica.MoveNext()
        End While
        funAtualizaContaContabilInversaoContaCorrente = True
        Exit Function
LindocODORENEO:
        SULibrary.modSULIB.supFMsgBox("Erro na atualização de replicação de inversão de saldo corrente ", 64, 0)
    End Function

    ''' <summary>
    ''' Verifica contas sintéticas onde o campo cdContaReduzida foi alterado e atualiza o mesmo nas analíticas filhas. 
    ''' </summary>
    Private Function funAtualizaContaContabilContaReduzida(ByVal parcdContaContabil As Integer, ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean
        ' Copies the parent's cdContaReduzida and ContaReduzidaOrigem into each direct child in
        ' situation 0 whose origin differs, provided the parent's origin is not 0. Every selected
        ' child is saved, even when its fields are left unchanged. Errors behave as in the
        ' inversion routine above.
        Dim strSQL As String = ""
        Dim conAnalitica As New SULibrary.clsContainer
        Dim objPlanoConta_BD As New clsObjBancoDados
        Dim strLista As String = ""
        Dim objPlanoConta_Neg As New clsPlanoConta
        Dim rcsChecaFilha As New SULibrary.clsContainer

        On Error GoTo LindocODORENEO
        strSQL = ""
        strSQL += "SELECT PCO.*, pai.cdContaReduzida as cdContaReduzidaPai, pai.ContaReduzidaOrigem as ContaReduzidaOrigemPai "
        strSQL += "  FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PCO "
        strSQL += "  JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PAI "
        strSQL &= "    ON PAI.cdContaContabil = " & parcdContaContabil
        strSQL += "   AND PAI.cdContaContabil = PCO.cdContaContabilPai "
        strSQL += "   AND pai.ContaReduzidaOrigem <> PCO.ContaReduzidaOrigem "
        strSQL += "   AND pai.ContaReduzidaOrigem <> 0 "
        strSQL += "   AND PCO.idsituacao = 0 "
        strSQL += " ORDER BY cdNivelContabil "

        If Not conAnalitica.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then Exit Function
        While Not conAnalitica.EOF
            objPlanoConta_BD.Inicializar(objPlanoConta_Neg, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PPA)
            objPlanoConta_BD.Dados.LoadRecordFromContainer(conAnalitica)
            objPlanoConta_Neg.OcorrenciaObjBD.Dados.LoadRecordFromContainer(conAnalitica)
            objPlanoConta_BD.PermiteCamposNulos = True

            'Verifica se a conta possui com algum filho igual a conta redutora 
            ' se tiver não deve alterar o valor da conta reduzida
            If Not funFilhoDeRedutoraDepoisGravar(strLista, conAnalitica.FieldByName("cdContaContabil").AsString, conAnalitica.FieldByName("dtAlteracao").AsString) Then

                ' When funFilhoDeRedutoraDepoisGravar returns False, the parent values are copied
                ' straight away.
                objPlanoConta_Neg.OcorrenciaObjBD.Dados.FieldByName("cdContaReduzida").AsString = conAnalitica.FieldByName("cdContaReduzidaPai").AsString
                objPlanoConta_Neg.OcorrenciaObjBD.Dados.FieldByName("ContaReduzidaOrigem").AsString = conAnalitica.FieldByName("ContaReduzidaOrigemPai").AsString
            Else
                ' Otherwise strLista, as left by that call, goes into a subquery over
                ' PPAHierarquiaPlanoConta. The parent values are copied only when no active
                ' occurrence of the child points its reduced account at one of those accounts.
                sugCarregaCamposPlano("PCO.dsConta, PC.cdNivelContabil, PCO.cdUgVinculada", VBLibrary.VB6Methods.CDate6(conAnalitica.FieldByName("dtAlteracao").AsString), conAnalitica.FieldByName("cdContaContabil").AsString & " = PCO.cdContaContabil AND PCO.IDSITUACAO = 0 AND  (PCO.cdContaReduzida IN (SELECT cdContaContabil FROM PPAHierarquiaPlanoConta WHERE cdContaContabilPai = " & strLista & "))", rcsChecaFilha, False, False, False)
                If rcsChecaFilha.EOF Then


                    objPlanoConta_Neg.OcorrenciaObjBD.Dados.FieldByName("cdContaReduzida").AsString = conAnalitica.FieldByName("cdContaReduzidaPai").AsString
                    objPlanoConta_Neg.OcorrenciaObjBD.Dados.FieldByName("ContaReduzidaOrigem").AsString = conAnalitica.FieldByName("ContaReduzidaOrigemPai").AsString
                End If
            End If
            ' A save failure stops the loop and returns False. Children saved before it stay
            ' saved.
            If Not objPlanoConta_BD.Grava(parValidarDados, parMensagemErro) Then Exit Function
            conAnalitica.MoveNext()

        End While
        rcsChecaFilha = Nothing
        funAtualizaContaContabilContaReduzida = True
        Exit Function
LindocODORENEO:
        SULibrary.modSULIB.supFMsgBox("Erro na atualização de replicação de conta reduzida ", 64, 0)


    End Function

#End Region


End Class
