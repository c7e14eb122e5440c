' Shared helpers for the accounting module: writing the access log, cutting trailing zero groups
' from budget expense and revenue codes, the validation chain run before posting, MSC pilot
' membership, record deletion, putting stored values into form controls, and small report and
' selection utilities. Most routines reach the database through the sup* query helpers and read or
' change global state such as glb* variables, glbSnapShot and the cadastre caches.
' fugExecutaValidacoesIniciais builds the input for fugValidacoesIniciaisContabilizacao, which
' calls FunValidarIntegridadeCodigoDespesa, and stores the outcome in a global that
' sugHabilitaValidacoesIniciaisContabilizacao clears. Failures mostly come back as False or an
' empty string, with the message either shown in a box or returned through a ByRef string.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira

Partial Public Module modFuncoesGerais
    Public Function fugModoDesenvolvimento() As Boolean
        ' Forwards to the shared library so that this module and the library give the same answer.
        Return Utils.FuncoesGerais.fugModoDesenvolvimento
    End Function

    ''' <summary>
    ''' True when the command line carries the #SemInterfaceDeUsuario# marker, or when the running
    ''' module is the exercise update module; otherwise False.
    ''' </summary>
    Function fugModoSemInterfaceDeUsuario() As Boolean
        fugModoSemInterfaceDeUsuario = False
        If InStr(glbGenericas.VBCommand, "#SemInterfaceDeUsuario#") <> 0 OrElse glbModulo = enumModulo.MODULO_ATUALIZACAO_EXERCICIOS Then
            fugModoSemInterfaceDeUsuario = True
        End If
    End Function

    ''' <summary>
    ''' Writes one access-log row, optionally inside its own transaction. When SISTEMA_ENTRADA is
    ''' "IAcetil" the row goes through funIncluiLogConsultaIA; otherwise it goes through
    ''' funIncluiLog. A False from the writer or any exception rolls back (when this call opened the
    ''' transaction) and returns False.
    ''' </summary>
    Function funIncluiLogConsulta(pardtMovimento As Date, _
                               parFuncao As String, _
                               ParServico As String, _
                               parUtiliza As String, _
                               parUtilizaTransacaoBD As Boolean) As Boolean

        ' The transaction is opened only on request, so a caller that already holds a transaction
        ' can pass False and have the log row committed or rolled back with its own work.
        If parUtilizaTransacaoBD Then
            Call sugBeginTrans()
        End If

        Try
            If SISTEMA_ENTRADA = "IAcetil" Then
                If Not funIncluiLogConsultaIA(pardtMovimento, parFuncao, ParServico, parUtiliza) Then
                    If parUtilizaTransacaoBD Then
                        Call sugRollback()
                    End If
                    Return False
                End If
            Else
                If Not funIncluiLog(pardtMovimento, parFuncao, ParServico, parUtiliza) Then
                    If parUtilizaTransacaoBD Then
                        Call sugRollback()
                    End If
                    Return False
                End If
            End If

            ' The commit is reached only after the chosen writer has returned True.
            If parUtilizaTransacaoBD Then
                Call sugCommitTrans()
            End If

            funIncluiLogConsulta = True

        Catch ex As Exception
            If parUtilizaTransacaoBD Then
                Call sugRollback()
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Convenience overload: always wraps the log write in its own transaction.
    ''' </summary>
    Function funIncluiLogConsulta(pardtMovimento As Date, _
                               parFuncao As String, _
                               ParServico As String, _
                               parUtiliza As String) As Boolean

        funIncluiLogConsulta = funIncluiLogConsulta(pardtMovimento, parFuncao, ParServico, parUtiliza, True)
    End Function

    ''' <summary>
    ''' Inserts into Log_IA only when the global log level allows this entry. With level "A" only
    ''' entries marked "A" are written. With "G", entries marked "G" or "A" are written. With any
    ''' other level nothing is written. A skipped entry still returns True, so callers treat "not
    ''' logged" as success. False comes only from a failed insert.
    ''' </summary>
    Function funIncluiLogConsultaIA(pardtMovimento As Date, _
                                    parFuncao As String, _
                                    ParServico As String, _
                                    parUtiliza As String) As Boolean

        If (glbidUtilizaLog.Value = "A" And parUtiliza = "A") Or _
           (glbidUtilizaLog.Value = "G" And (parUtiliza = "G" Or parUtiliza = "A")) Then
            ' The function name is cut to 40 characters and the task to 60 before single quotes
            ' are doubled. Doubling happens after the cut, so a quote near the limit can make the
            ' SQL literal a little longer than 40 or 60. Dates are sent as MM/DD/YYYY text and the
            ' time as HHNNSS.
            If supExecutaSQL("INSERT INTO Log_IA (" & _
                        "cdUsuario, " & _
                        "dtMovimento, " & _
                        "dsFuncao, " & _
                        "dsTarefa, " & _
                        "dtLog, " & _
                        "hrLog) " & _
                        "VALUES (" & CStr(glbCdUsuario) & _
                        ", '" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "'" & _
                        ", '" & Replace(Left(parFuncao, 40), "'", "''") & "'" & _
                        ", '" & Replace(Left(ParServico, 60), "'", "''") & "'" & _
                        ", '" & VB6Methods.Format6(Now, "MM/DD/YYYY", 0, 0) & "'" & _
                        ", '" & VB6Methods.Format6(Now, "HHNNSS", 0, 0) & "'" & _
                        ")", 512, glbDataBaseTCODBC) = False Then

                funIncluiLogConsultaIA = False
            Else
                funIncluiLogConsultaIA = True
            End If
        Else
            funIncluiLogConsultaIA = True
        End If

    End Function

    Function funRetornaNaturezaDespesaSemZeros(parNatureza As String) As String

        Dim wstrNaturezaDespesaOrcament As String
        Dim wstrNaturezaDespesaSemZeros As String
        Dim i As Integer
        Dim wnrUltimoPontoEncontrado As Integer
        Dim wstrDespesaSendoLida As String

        wstrNaturezaDespesaOrcament = ""
        wstrNaturezaDespesaSemZeros = ""
        wstrDespesaSendoLida = ""

        If Trim(parNatureza) <> "" Then
            wstrNaturezaDespesaOrcament = supEditaMascara(parNatureza, glbMascaraDespesa)

            ' Starts one past the end, so that a nonzero last group keeps the whole string. For
            ' "3.3.90.30.00.01", Left(s, 15) returns every character.
            wnrUltimoPontoEncontrado = Len(wstrNaturezaDespesaOrcament) + 1

            ' The loop never reaches 0. Position 1 always ends it through the check below.
            For i = Len(wstrNaturezaDespesaOrcament) To 0 Step -1
                If Mid(wstrNaturezaDespesaOrcament, i, 1) = "." Then
                    'Verifica se a Despesa sendo Lida tem valor. Se tiver então achou o último ponto e pode sair da Função
                    If Val(wstrDespesaSendoLida) > 0 Then
                        wstrNaturezaDespesaSemZeros = Left(wstrNaturezaDespesaOrcament, wnrUltimoPontoEncontrado - 1)
                        Exit For
                    Else
                        'Continua procurando o último ponto da Natureza de Despesa
                        wstrDespesaSendoLida = ""
                        wnrUltimoPontoEncontrado = i
                    End If
                Else
                    ' Characters are added at the front, because the scan runs backwards and the
                    ' group must keep its reading order.
                    wstrDespesaSendoLida = Mid(wstrNaturezaDespesaOrcament, i, 1) & wstrDespesaSendoLida
                End If
                ' Reached only when every group right of the first was zero. The result is then
                ' just the first group, because the buffer was cleared at each dot; "3.0.00" gives
                ' "3". An input with no dots returns the whole masked string.
                If i = 1 Then
                    'Despesa financeira (escrita, liquidada, empenhada, etc) sempre vai ter pontos
                    wstrNaturezaDespesaSemZeros = wstrDespesaSendoLida
                    Exit For
                End If
            Next i
        End If

        funRetornaNaturezaDespesaSemZeros = supTiraMascara(wstrNaturezaDespesaSemZeros)

    End Function

    ''' <summary>
    ''' Same right-to-left trimming as funRetornaNaturezaDespesaSemZeros, but the code is formatted
    ''' with glbMascaraReceita. Example: masked "1.1.2.0.00" gives "1.1.2" before supTiraMascara; an
    ''' all-zero code gives only its first group.
    ''' </summary>
    Function funRetornaNaturezaReceitaSemZeros(parNatureza As String) As String

        Dim wstrNaturezaReceitaOrcament As String
        Dim wstrNaturezaReceitaSemZeros As String
        Dim i As Integer
        Dim wnrUltimoPontoEncontrado As Integer
        Dim wstrReceitaSendoLida As String

        wstrNaturezaReceitaOrcament = ""
        wstrNaturezaReceitaSemZeros = ""
        wstrReceitaSendoLida = ""

        If Trim(parNatureza) <> "" Then
            wstrNaturezaReceitaOrcament = supEditaMascara(parNatureza, glbMascaraReceita)

            ' Set one past the end, so that a nonzero last group keeps the full string.
            wnrUltimoPontoEncontrado = Len(wstrNaturezaReceitaOrcament) + 1

            For i = Len(wstrNaturezaReceitaOrcament) To 0 Step -1
                If Mid(wstrNaturezaReceitaOrcament, i, 1) = "." Then
                    'Verifica se a Receita Lida tem valor. Se tiver então achou o último ponto e pode sair da Função
                    If Val(wstrReceitaSendoLida) > 0 Then
                        wstrNaturezaReceitaSemZeros = Left(wstrNaturezaReceitaOrcament, wnrUltimoPontoEncontrado - 1)
                        Exit For
                    Else
                        'Continua procurando o último ponto da Natureza de Receita
                        wstrReceitaSendoLida = ""
                        wnrUltimoPontoEncontrado = i
                    End If
                Else
                    wstrReceitaSendoLida = Mid(wstrNaturezaReceitaOrcament, i, 1) & wstrReceitaSendoLida
                End If
                ' Position 1 always ends the loop, so index 0 is never passed to Mid.
                If i = 1 Then
                    'Receita Financeira (prevista, arrecadada, credito adicional, etc) sempre vai ter pontos
                    wstrNaturezaReceitaSemZeros = wstrReceitaSendoLida
                    Exit For
                End If
            Next i
        End If

        funRetornaNaturezaReceitaSemZeros = supTiraMascara(wstrNaturezaReceitaSemZeros)

    End Function

    ''' <summary>
    ''' Runs the checks required before posting. Errors come back in parMensagemErro, and messages
    ''' set here start with ";", which fugExecutaValidacoesIniciais turns into line breaks. From
    ''' exercise 2016 on, passing the month check leads to database integrity, pending updates,
    ''' expense code integrity and, for integration sources, financial programming approval. Before
    ''' 2016 only the month check applies. With idIgnoraValidacoesIniciaisContabilizacao set, the
    ''' caches are not reloaded and the function returns right after the month check.
    ''' </summary>
    Function fugValidacoesIniciaisContabilizacao(parDados As clsContainer, ByRef parMensagemErro As String) As Boolean
        ' Validações Iniciais da Contabilização

        ' Validação da UG e Mês que está utilizando
        If Not parDados.FieldByName("idIgnoraValidacoesIniciaisContabilizacao").AsBoolean Then
            ' Reloads the cadastre caches before the month check, so the check reads current data.
            ' The MSC cache is reloaded only for exercises from 2016 on.
            Call CacheCadastros.InicializaCache()
            If glbExercicio >= 2016 Then
                Call CacheCadastrosMSC.InicializaCache()
            End If
        End If

        ' For idFuncionalidade 158 the period passed is 13 instead of the month of dtMovimento. A
        ' movement dated in March normally checks period 3, but under that functionality it checks
        ' 13.
        If Not CacheCadastros.VerificaMesValidoMovimentacaoUG(parDados.FieldByName("cdUnidadeGestora").AsInteger, _
                  parDados.FieldByName("dtMovimento").AsDate, _
                  If(parDados.FieldByName("idFuncionalidade").AsInteger = 158, 13, Month(parDados.FieldByName("dtMovimento").AsDate)), _
                  CType(parDados.FieldByName("idFuncionalidade").AsInteger, Dominio.enumEngrenagem), _
                  parMensagemErro) Then
            ' The caches are reloaded again on failure to release memory, because this check runs
            ' early and the cache may already be full.
            Call CacheCadastros.InicializaCache()  ' Limpa a memória, pois a verificação do mês é uma das primeiras ações e o Cache pode estar lotado

            Return False
        End If

        ' Validação da Integridade do Banco de Dados da Contabilidade
        If glbExercicio >= 2016 Then
            If parDados.FieldByName("idIgnoraValidacoesIniciaisContabilizacao").AsBoolean Then
                Return True
            End If

            ' Sets the last integrity-check time to the OLE Automation base date before
            ' ValidacaoIntegridade runs.
            Dominio.VariaveisGlobais.glbUltimoHorarioValidacaoIntegridade = #12/30/1899#
            Dim oCripto As New CriptoGlobal
            oCripto.Inicializar(Dominio.enuCriptoTabela.enuNenhuma)

            If Not oCripto.ValidacaoIntegridade(parMensagemErro, True) Then
                ' The ";" prefix becomes a leading line break once fugExecutaValidacoesIniciais
                ' replaces separators.
                parMensagemErro = ";" & parMensagemErro
                Return False
            End If

            ' Atualizações pendentes
            If funVerificaAtualizacaoPendenteDB("") Then
                ' This message is built with vbCrLf directly instead of ";" separators, so the
                ' replacement step leaves it unchanged.
                parMensagemErro = vbCrLf & "Existem atualizações que ainda não foram executadas para o exercício de " & glbExercicio & "." & vbCrLf & vbCrLf _
                    & "Essas atualizações podem interferir na Prestação de Contas da Entidade e por este motivo a atualização deve ser executada imediatamente através da funcionalidade Atualização de Informações que está disponível no GARMETIX CP (Utilitários)." & vbCrLf & vbCrLf _
                    & "Processo cancelado."
                Return False
            End If

            'Integridade - Despesa e Despesa Desdobramento Reduzido em CP
            If Not FunValidarIntegridadeCodigoDespesa(parMensagemErro) Then
                Return False
            End If

            ' Se é integração, verificar se a Programação Financeira está contabilizada
            If parDados.FieldByName("idSistema").AsInteger = Dominio.enumSistemaOrigem.enuSistNaoSeAplica OrElse _
               parDados.FieldByName("idSistema").AsInteger = Dominio.enumSistemaOrigem.enuSistIntegracao Then

                Dim oRsParametro As DAORecordset

                If Not supConsultaSQL("SELECT idUtilizaProgramacaoFinanceira FROM ParametrosMovimento", _
                        512, glbDatabaseMvtoODBC, oRsParametro) Then

                    parMensagemErro = ";Não foi possível verificar parâmetros do sistema."
                    Return False
                End If

                ' Only parameter value 2 makes posting depend on the UG's financial programming
                ' having reached the enuOrcamentoAprovaContabiliza approval state.
                If oRsParametro("idUtilizaProgramacaoFinanceira").Value = 2 Then
                    If New clsMovimentoBloqueado().RetornaSituacaoAprovacao(parDados.FieldByName("cdUnidadeGestora").AsInteger, enumTipoAprovacao.enuTipoAprovacaoProgramacaoFinanceira) <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                        parMensagemErro = ";Não é possível realizar a integração do sistema se a programação financeira não estiver contabilizada."
                        Return False
                    End If
                End If

                oRsParametro.Close()
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fails when any Despesa row shares its cdDespesa with a DespesaSecundaria
    ''' cdDespesaSecundaria, which means a reduced code is duplicated across the two tables.
    ''' Example: two clashing rows give qtde = 2 and a message saying 2 despesa(s) share the reduced
    ''' code. The 0 passed to supValorSQL is the fallback value when no value is read.
    ''' </summary>
    Private Function FunValidarIntegridadeCodigoDespesa(ByRef parMensagem As String) As Boolean
        Const strSQL As String = "SELECT COUNT(1) Qtde" &
                                 "  FROM DESPESA" &
                                 " INNER JOIN DespesaSecundaria ON (Despesa.cdDespesa = DespesaSecundaria.cdDespesaSecundaria)"

        Dim qtde As Integer = supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "Qtde", 0)

        If qtde > 0 Then
            parMensagem = "Não é possível realizar a gravação devido a uma inconsistência no cadastro de Despesas/Despesas Desdobradas"
            parMensagem &= String.Format(" onde {0} despesa(s) possue(m) o mesmo código reduzido de despesas desdobradas.", qtde)

            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds a one-row container from the arguments and runs the full validation chain. The ignore
    ''' flag is fixed at False, so the caches are always reloaded and every later check runs. On
    ''' failure every ";" in the message becomes a line break.
    ''' </summary>
    Function fugExecutaValidacoesIniciais(parCdUnidadeGestora As Short, pardtMovimento As Date, paridFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem, paridSistema As GARMETIX.Financeira.Dominio.enumSistemaOrigem, ByRef parMensagemErro As String) As Boolean
        Dim cntDados As New clsContainer
        Dim wParam As Boolean

        cntDados.AddField("cdUnidadeGestora", enuContainerDataType.enuContainerInteger)
        cntDados.AddField("dtMovimento", enuContainerDataType.enuContainerDate)
        cntDados.AddField("idSistema", enuContainerDataType.enuContainerInteger)
        cntDados.AddField("idFuncionalidade", enuContainerDataType.enuContainerInteger)
        cntDados.AddField("idIgnoraValidacoesIniciaisContabilizacao", enuContainerDataType.enuContainerBoolean)

        cntDados.Insert()
        cntDados.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
        cntDados.FieldByName("dtMovimento").AsDate = pardtMovimento
        cntDados.FieldByName("idSistema").AsInteger = paridSistema
        cntDados.FieldByName("idFuncionalidade").AsInteger = paridFuncionalidade
        cntDados.FieldByName("idIgnoraValidacoesIniciaisContabilizacao").AsBoolean = False

        wParam = fugValidacoesIniciaisContabilizacao(cntDados, parMensagemErro)
        ' Stores the outcome globally: True after a pass, False after a failure.
        ' sugHabilitaValidacoesIniciaisContabilizacao sets it back to False.
        glbIgnoraValidacoesIniciaisContabilizacao = wParam
        If Not wParam Then
            parMensagemErro = Replace(parMensagemErro, ";", vbCrLf)
        End If

        Return wParam
    End Function

    Sub sugHabilitaValidacoesIniciaisContabilizacao()
        glbIgnoraValidacoesIniciaisContabilizacao = False
    End Sub

    ''' <summary>
    ''' True only when the application mode is enuAplicacaoTrabalho and CodigoAplicacao has a row
    ''' with cdAplicacao 0. A failed query, a missing row or any other mode gives False.
    ''' </summary>
    Function fugExisteDetalhamentoFonteZero() As Boolean
        Dim wrsDetalhamentoFonte As DAORecordset

        fugExisteDetalhamentoFonteZero = False

        If glbidUtilizaAplicacao = Dominio.enuidAplicacao.enuAplicacaoTrabalho Then
            If Not supCreateRecordset("SELECT cdGrupoUnidadeGestora " & _
                      "FROM CodigoAplicacao" & _
                      " WHERE cdAplicacao = 0", _
                      0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, _
                      glbPlataforma, wrsDetalhamentoFonte) Then

                'Erro
            Else
                ' No row means application 0 has not been set up yet and cannot be used.
                If wrsDetalhamentoFonte.EOF Then
                    'Necessário 'parametrizar' a Aplicação 0 para depois poder ser utilizada.
                    wrsDetalhamentoFonte.Close()
                Else
                    wrsDetalhamentoFonte.Close()
                    fugExisteDetalhamentoFonteZero = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Reports whether this installation belongs to the MSC pilot group. It loads MSC.dad from the
    ''' application folder, or from the Arquivos\MSC-Piloto folder two levels up in development
    ''' mode. It decrypts the first field with the same XOR key GeraContainerPiloto uses, loads the
    ''' result as container XML, and looks for a row whose NrSerie equals the copy's serial number.
    ''' A load failure leaves the default False, and any exception also returns False.
    ''' </summary>
    Function funSouPilotoMSC() As Boolean
        'Verifica se pertence ao grupo de Pilotos MSC
        Dim containerMSC, containerPilotos As clsContainer
        Dim Arquivo As String = ""
        Dim cnf_PathArquivos As String = ""
        Dim disposed As Boolean

        Try
            If disposed Then
                Call GeraContainerPiloto()
            End If

            cnf_PathArquivos = VisualBasic6_Support.App6.Path

            If fugModoDesenvolvimento() Then
                '--> Para Desenvolvimento
                cnf_PathArquivos = cnf_PathArquivos & "\..\..\Arquivos\MSC-Piloto"
            End If

            containerMSC = New clsContainer()
            containerPilotos = New clsContainer()

            Dim nomeArquivo As String

            nomeArquivo = "MSC"

            If containerMSC.LoadXML(cnf_PathArquivos & String.Format("\{0}.dad", nomeArquivo), False) = True Then
                Arquivo = containerMSC.Field(1).AsString
                Arquivo = supDescriptografaXOR(Arquivo, "PilotoMSC")
                containerPilotos.XML = Arquivo

                ' The serial number is placed directly in the filter text, so the match is on the
                ' exact string value.
                If containerPilotos.LocateWhere("NrSerie = '" & glbGenericas.NumeroSerieCopia & "'", True) Then
                    funSouPilotoMSC = True
                Else
                    funSouPilotoMSC = False
                End If
            End If
        Catch ex As Exception
            funSouPilotoMSC = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the pilot serial-number list, encrypts its XML with the "PilotoMSC" XOR key, and
    ''' saves it as the single "arquivo" field of a new container. The file is written under a name
    ''' other than MSC.dad, which funSouPilotoMSC reads, in the application folder or a fixed folder
    ''' in development mode.
    ''' </summary>
    Private Sub GeraContainerPiloto()
        Dim containerPilotos As clsContainer
        Dim containerArquivo As clsContainer
        Dim Arquivo As String = ""

        containerPilotos = New clsContainer

        containerPilotos.AddField("NrSerie", enuContainerDataType.enuContainerString)
        containerPilotos.AddField("NomeCliente", enuContainerDataType.enuContainerString)

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852021044"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Alfa"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852019690"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Beta"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852000772"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Gama"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852011760"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Delta"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852004142"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Epsilon"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852003802"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Zeta"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852004238"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Eta"

        containerPilotos.Insert()
        containerPilotos.FieldByName("NrSerie").AsString = "09852018603"
        containerPilotos.FieldByName("NomeCliente").AsString = "Cliente Piloto Teta"

        containerArquivo = New clsContainer

        containerArquivo.AddField("arquivo", enuContainerDataType.enuContainerString)
        containerArquivo.Insert()
        containerArquivo.FieldByName("arquivo").AsString = supCriptografaXOR(containerPilotos.XML, "PilotoMSC")

        If fugModoDesenvolvimento() Then
            '--> Para Desenvolvimento
            Arquivo = "C:\TORRAVO\CPCETIL"
        Else
            Arquivo = VisualBasic6_Support.App6.Path
        End If
        containerArquivo.SaveXML(Arquivo & "\MSC-Novo-2018-10-11.dad")
    End Sub

    ''' <summary>
    ''' Deletes the rows of parTabela that match parWhere on the enmSiafDataBaseCTODBC database. A
    ''' blank condition is rejected with a message before any SQL is built, so this routine is never
    ''' asked to run a DELETE without a WHERE. The condition and table name are inserted as raw
    ''' text, so callers must supply valid SQL fragments.
    ''' </summary>
    Function funExcluiRegistros(parWhere As String, parTabela As String) As Boolean
        Dim wstrSQL As String = ""
        Dim wrecExclusaoRegistros As New RecordSetFinanceira

        If Trim(parWhere) = "" Then
            supSMsgBox("É necessário informar uma condição para excluir os registros!", 64)
            funExcluiRegistros = False
            Exit Function
        End If

        wstrSQL = "DELETE FROM " & parTabela & " WHERE " & parWhere
        wrecExclusaoRegistros.setSQL(wstrSQL, Dominio.enuBancoFinanceira.enmSiafDataBaseCTODBC)

        ' A failed Exec returns False without a message from this routine.
        If Not wrecExclusaoRegistros.Exec Then
            funExcluiRegistros = False
            Exit Function
        End If

        wrecExclusaoRegistros = Nothing

        funExcluiRegistros = True

    End Function

    ''' <summary>
    ''' Puts a text value into a form control according to its type, using late binding. SUMask gets
    ''' Text, and VB6Label gets Caption. A VB6CheckBox is unchecked when Val is 0 ("0", "" or
    ''' non-numeric text) and checked otherwise, for example "1" or "2". A VB6ComboBox selects the
    ''' first item whose ItemData equals Val of the value. If no item matches, the current selection
    ''' stays. Nothing and other control types are ignored.
    ''' </summary>
    Private Sub subAssociaValorCampo(parObjeto As Object, parValor As String)
        If parObjeto Is Nothing Then Exit Sub
        If TypeOf parObjeto Is SUControls.SUMask Then
            parObjeto.Text = parValor
            Exit Sub
        ElseIf TypeOf parObjeto Is VB6Label Then
            parObjeto.Caption = parValor
            Exit Sub
        ElseIf TypeOf parObjeto Is VB6CheckBox Then
            parObjeto.Value = If(Val(parValor) = 0, VBRUN.CheckBoxConstants.vbUnchecked, VBRUN.CheckBoxConstants.vbChecked)
            Exit Sub
        ElseIf TypeOf parObjeto Is VB6ComboBox Then
            Dim wintCont As Short
            For wintCont = 0 To parObjeto.ListCount - 1
                If parObjeto.ItemData(wintCont) = Val(parValor) Then
                    parObjeto.ListIndex = wintCont
                    Exit Sub
                End If
            Next wintCont
        End If
    End Sub

    ''' <summary>
    ''' Uses the same field name to find the bound control and to read the value from the current
    ''' data row.
    ''' </summary>
    Public Sub subCarregaCampo(parCampo As String, parServicosDB As clsContainerDB, parObjetosVinculados As clsObjetosVinculados)
        Call subAssociaValorCampo(parObjetosVinculados.Objeto(parCampo), parServicosDB.Data.FieldByName(parCampo).AsString)
    End Sub

    Sub sugMostraParametroConsultaDespesa(parPai As VB6Form, parTag As String, Optional ByVal parClausulaSQL As String = "")
        Dim wfrmParametro As New frmParametroConsultaDespesa
        wfrmParametro.subMostraTelaConsulta(parTag, parClausulaSQL)
    End Sub

    ''' <summary>
    ''' Opens the revenue search parameters screen modally and passes the UG only when one other
    ''' than the "-1" default is given. The return value is always False.
    ''' </summary>
    Function funTelaArgumentoPesquisaReceita(Optional ByVal parUG As String = "-1") As Boolean
        Dim objTela As New frmParametroConsutaReceita
        If parUG <> "-1" Then
            objTela.UG = parUG
        End If
        objTela.Show(1)
        objTela = Nothing
        funTelaArgumentoPesquisaReceita = False
    End Function

    ''' <summary>
    ''' Access is allowed only when the denied-permissions table (its name comes from
    ''' glbNomePermissaoNegadaOrgao) has no row for this user, órgão and unidade. A failed query
    ''' calls sugRollback and returns False, so an error denies access.
    ''' </summary>
    Function funVerificaAcessoOrgao(parCdOrgao As Short, parcdUnidade As Short) As Boolean
        Dim wrecAcessoOrgao As DAORecordset

        funVerificaAcessoOrgao = False
        ' The query is built in the shared glbSQL global, so its previous contents are
        ' overwritten.
        glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao & " "
        glbSQL = glbSQL & "WHERE cdUsuario = " & glbCdUsuario & " "
        glbSQL = glbSQL & "AND cdOrgao = " & parCdOrgao & " "
        glbSQL = glbSQL & "AND cdUnidade = " & parcdUnidade

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, wrecAcessoOrgao) Then
            Call sugRollback()
            Exit Function
        End If

        If wrecAcessoOrgao.EOF Then
            wrecAcessoOrgao.Close()
            funVerificaAcessoOrgao = True
        Else
            wrecAcessoOrgao.Close()
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns the description of an expense object, or "" when the code may not be used. If the
    ''' creating UG's base is not centralizadora, a code inside any range reserved in
    ''' CadastroCentralizadoUG is refused. The bounds are inclusive: range 1000–1999 refuses 1000,
    ''' 1500 and 1999. The description is then read from the CP database. Messages are shown only
    ''' when parMensagem is True, and a failed query returns "" with no message.
    ''' </summary>
    Function funBuscaObjetoDespesa(parcdObjetoDespesa As Integer, parMensagem As Boolean) As String
        Dim wrecObjetoDespesa As DAORecordset

        funBuscaObjetoDespesa = ""

        If funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) <> Dominio.enuTipoBaseDados.enuCentralizadora Then
            'Buscar os números para a UG.
            If Not supCreateRecordset("SELECT nrInicial, nrFinal, cdUnidadeGestora " & _
                      "FROM CadastroCentralizadoUG" & _
                      " WHERE nmTabela = 'ObjetoDespesa'", _
                      0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, _
                      glbPlataforma, wrecObjetoDespesa) Then Exit Function

            While Not wrecObjetoDespesa.EOF
                If Val(parcdObjetoDespesa) >= wrecObjetoDespesa("nrInicial").Value And _
                   Val(parcdObjetoDespesa) <= wrecObjetoDespesa("nrFinal").Value Then
                    If parMensagem Then
                        supSMsgBox("O número digitado para o Objeto da Despesa está dentro do intervalo disponibilizado para a UG: " & Format$(wrecObjetoDespesa("cdUnidadeGestora").Value, "0000") & " - " & funBuscaUG(wrecObjetoDespesa("cdUnidadeGestora").Value, False, "") & "." _
                               & Chr(13) & Chr(13) _
                               & "Números disponibilizados:" & Chr(13) _
                               & Chr(13) _
                               & "Inicial - " & wrecObjetoDespesa("nrInicial").Value _
                               & Chr(13) _
                               & Chr(13) _
                               & "Final - " & wrecObjetoDespesa("nrFinal").Value, 48)
                    End If
                    wrecObjetoDespesa.Close()
                    Exit Function
                End If

                wrecObjetoDespesa.MoveNext()
            End While

            wrecObjetoDespesa.Close()
        End If

        'verifica se o Objeto da despesa está cadastrado
        If Not supCreateRecordset("SELECT dsObjetoDespesa FROM ObjetoDespesa " & _
              " WHERE cdObjetoDespesa = " & Val(parcdObjetoDespesa), _
              0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuForwardOnly, _
              glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then
                supSMsgBox("M2624 - Objeto da despesa não cadastrado!", 48)
            End If
            glbSnapShot.Close()
            Exit Function
        End If

        funBuscaObjetoDespesa = glbSnapShot("dsObjetoDespesa").Value
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Resets the report globals: code and title numbers go to 0, and titles and parameters become
    ''' empty strings. The sixth parameter code is numeric, so it is set to 0 instead.
    ''' </summary>
    Sub supLimpaVariaveisRelatorio()
        glbcdRelatorio = 0
        glbnrTitulo1 = 0
        glbnrTitulo2 = 0
        glbnrTitulo3 = 0
        glbdsTitulo1.Value = ""
        glbdsTitulo2.Value = ""
        glbdsTitulo3.Value = ""
        glbcdParametro1.Value = ""
        glbdsParametro1.Value = ""
        glbcdValidaParametro1.Value = ""
        glbcdParametro2.Value = ""
        glbdsParametro2.Value = ""
        glbcdValidaParametro2.Value = ""
        glbcdParametro3.Value = ""
        glbdsParametro3.Value = ""
        glbcdValidaParametro3.Value = ""
        glbcdParametro4.Value = ""
        glbdsParametro4.Value = ""
        glbcdValidaParametro4.Value = ""
        glbcdParametro5.Value = ""
        glbdsParametro5.Value = ""
        glbcdValidaParametro5.Value = ""
        glbcdParametro6 = 0
        glbdsParametro6.Value = ""
    End Sub

    ''' <summary>
    ''' Removes the first dot-separated segment from the global glbItemSelect and returns it, so
    ''' repeated calls walk through the segments. Example: "12.345.6" returns "12" and leaves
    ''' "345.6", then "345", then "6" with glbItemSelect emptied. When glbItemSelect is already
    ''' empty, the result is never assigned and the function returns Nothing.
    ''' </summary>
    Function funRetiraPonto() As String
        If glbItemSelect <> "" Then
            If InStr(glbItemSelect, ".") > 0 Then
                funRetiraPonto = Left(glbItemSelect, InStr(glbItemSelect, ".") - 1)
                glbItemSelect = Right(glbItemSelect, VB6Methods.Len6(glbItemSelect) - InStr(glbItemSelect, "."))
            Else
                funRetiraPonto = glbItemSelect
                glbItemSelect = ""
            End If
        End If
    End Function
End Module
