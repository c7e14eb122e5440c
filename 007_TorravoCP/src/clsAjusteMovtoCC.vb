' Gathers pending current-account adjustments into the shared container glfContainer, one row per
' adjustment kind, and then either runs them or exports them as written instructions. Loaders such
' as CarregaAjusteCCEmpenho query the movement database, keep the result rows under "Consulta" and
' build a clsContainerDB update under "Atualiza". Executa walks glfContainer, runs each "Atualiza"
' in its own transaction, or calls the method named in "Executar". ExportaAjustesNecessarios lists
' titles with matching glfDadosContaContabil entries. Errors pile up in glfErroAjuste, and Executa
' empties glfContainer on exit, so adjustments must be loaded again before another run.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsAjusteMovtoCC
    'DECLARACAO DE VARIAVEIS GLOBAIS
    'cdContaCorrenteTCE, dtAlteracao e dsIdentificador. No campo Elementos, tera um container com todos os elementos de despesa afetados
    Dim glfDtMovimento As Date
    ''' <summary>
    ''' Serves as the description of the history complement in funRetornaComplementoHistorico and as
    ''' the log description in funAtualizaSaldoContaContabil.
    ''' </summary>
    Private Const DESCRICAO_ROTINA As String = "Ajuste de Movimento de Conta Corrente"

    ''' <summary>
    ''' Defines the field layouts of the three shared containers before any loader inserts rows into
    ''' them. The loaders and the export depend on these exact field names.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfContainer.AddField("Titulo", enuContainerDataType.ADT_STRING)
        glfContainer.AddField("Opcao", enuContainerDataType.ADT_LONG)
        glfContainer.AddField("Executar", enuContainerDataType.ADT_STRING)
        glfContainer.AddField("Atualiza", enuContainerDataType.ADT_OBJECT)
        glfContainer.AddField("Consulta", enuContainerDataType.ADT_OBJECT)

        glfDadosCC.AddField("cdContaCorrenteTCE", enuContainerDataType.ADT_STRING)
        glfDadosCC.AddField("dtAlteracao", enuContainerDataType.ADT_DATE)
        glfDadosCC.AddField("dsIdentificador", enuContainerDataType.ADT_STRING)
        glfDadosCC.AddField("Elementos", enuContainerDataType.ADT_OBJECT)

        glfDadosContaContabil.AddField("Titulo", enuContainerDataType.ADT_STRING)
        glfDadosContaContabil.AddField("Opcao", enuContainerDataType.ADT_LONG)
        glfDadosContaContabil.AddField("cdUnidadeGestora", enuContainerDataType.ADT_LONG)
        glfDadosContaContabil.AddField("cdContaContabil", enuContainerDataType.ADT_LONG)
        glfDadosContaContabil.AddField("dsMensagem", enuContainerDataType.ADT_STRING)

        ' glfInUG is pasted directly after "IN" in the loader SQL, so it must already be a
        ' parenthesised list of unit codes.
        glfInUG = fugRetornaUGCentralizada(True)
        ' Every balance and history update in this class is dated the last day of the exercise
        ' year: an exercise year of N gives "31/12/N". The string is day-first, so it depends on
        ' CDate6 reading it in that order.
        glfDtMovimento = VB6Methods.CDate6("31/12/" & glbExercicio)
    End Sub

    Public WriteOnly Property SetInUG() As String
        Set(ByVal pValue As String)
            ' Replaces the unit filter used by the loaders. Set it before loading, in a form such
            ' as "(1, 2)", because it is spliced into SQL unchanged.
            glfInUG = pValue
        End Set
    End Property

    Public ReadOnly Property AjustesNecessarios() As Short
        Get
            ' Counts adjustment kinds, meaning rows in glfContainer, not the movement records each
            ' kind will change.
            AjustesNecessarios = glfContainer.Count
        End Get
    End Property
    Public ReadOnly Property msgErro() As String
        Get
            msgErro = glfErroAjuste
        End Get
    End Property

    Public ReadOnly Property InUG() As String
        Get
            InUG = glfInUG
        End Get

    End Property

    Public Sub Limpa()

        ' Keeps the text already in glfErroAjuste, unlike LimpaTudo.
        glfContainer.DeleteAll()

    End Sub

    Public Sub LimpaTudo()

        glfContainer.DeleteAll()
        glfErroAjuste = ""

    End Sub

    ''' <summary>
    ''' Returns True only if the loop reaches its end. If any "Atualiza" object's Executar returns
    ''' False, control jumps to Fim with the result still False, and the open transaction is rolled
    ''' back there.
    ''' </summary>
    Public Function Executa() As Boolean

        'Processa com Commit, todas os ajustes de Conta Corrente contidos em glfContainer

        On Error GoTo Trata_Erro

        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glfContainer.MoveFirst()

        Do While Not glfContainer.EOF
            ' Each row that has an update object gets its own begin and commit. Rows committed
            ' earlier stay committed if a later row fails.
            If Not glfContainer.FieldByName("Atualiza").AsObject Is Nothing Then 'Primeira opção Ajuste de Inconsistência
                sugBeginTrans()
                If Not glfContainer.FieldByName("Atualiza").AsObject.Executar Then GoTo Fim
                sugCommitTrans()

            Else 'Todas as outras opções de ajuste 
                If glfContainer.FieldByName("Executar").AsString <> "" Then
                    ' "Executar" holds the name of a public method of this class, called with no
                    ' arguments. Rows with an empty name and no "Atualiza" object do nothing.
                    CallByName(Me, glfContainer.FieldByName("Executar").AsString, VbMethod)
                End If
            End If

            glfContainer.MoveNext()

        Loop

        Executa = True

        GoTo Fim
' Rolls back, shows the translated error, then falls through into Fim, which checks for a pending
' transaction again and clears the container. The function result stays False.
Trata_Erro:


        'VERIFICA SE EXISTE ROLLBACK PENDENTE
        If glbInTransacao Then sugRollback()

        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
Fim:
        'VERIFICA SE EXISTE ROLLBACK PENDENTE
        If glbInTransacao Then sugRollback()

        ' Runs on every exit path, so AjustesNecessarios reads 0 after any call to Executa.
        glfContainer.DeleteAll()
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Function

    ''' <summary>
    ''' The call order fixes the order of rows in glfContainer, and Executa processes rows in that
    ''' order. No loader here clears the container first, so call Limpa before reloading.
    ''' </summary>
    Public Function CarregaTodosAjustes()

        'Carrega Todos os ajustes de Conta Corrente que precisam ser realizados em Glfcontainer

        CarregaAjusteCCEmpenho()
        CarregaAjusteCCVencimentoEmpenho()
        CarregaAjusteCCDomicilioBancario()
        CarregaAjusteSaldoContaContabilContaCorrente()
        CarregaAjusteEstornoDeducaoReceita()
        CarregaAjusteEstornoLiquidacao()
        CarregaAjustePrestacaoConta()
        CarregaAjusteBaixaReservaSaldo()

    End Function


    ''' <summary>
    ''' Returns a one-column container whose column name is the instruction header text. When
    ''' nothing is loaded it returns a new container with no fields at all.
    ''' </summary>
    Public Function ExportaAjustesNecessarios() As clsContainer

        On Error GoTo Trata_Erro

        Dim glfStrLinha As String
        Dim glfConsulta As clsContainer

        glfStrLinha = ""
        glfConsulta = New clsContainer
        ExportaAjustesNecessarios = New clsContainer

        ' The header column is added only after this check, so callers must handle a result with
        ' no columns.
        If glfContainer.Count = 0 Then Exit Function


        glfStrLinha = "Execute as opções abaixo em CP\Movimentações\Lançamentos Contábeis\Transferência de Saldos Correntes das Contas Contábeis"
        ExportaAjustesNecessarios.AddField(glfStrLinha, enuContainerDataType.ADT_STRING)

        glfContainer.MoveFirst()

        Do While Not glfContainer.EOF

            ExportaAjustesNecessarios.Insert()
            ExportaAjustesNecessarios.FieldByName(glfStrLinha).AsString = glfContainer.FieldByName("Titulo").AsString
            ' Selects the glfDadosContaContabil entries registered under the current row's
            ' "Opcao". Adjustment kinds with no such entries produce only their title line.
            glfConsulta.LoadFromContainer(glfDadosContaContabil, "Opcao = " & glfContainer.FieldByName("Opcao").AsInteger, False)

            Do While Not glfConsulta.EOF
                ExportaAjustesNecessarios.Insert()
                ' Pads the unit code to four digits: unit 5 prints as "0005".
                ExportaAjustesNecessarios.FieldByName(glfStrLinha).AsString = "    " & "Unidade Gestora: " & VB6Methods.Format6(glfConsulta.Fields("cdUnidadeGestora").AsInteger, "0000", 0, 0) & "    " &
                "Conta Contábil: " & glfConsulta.Fields("cdContaContabil").AsInteger & "     " & glfConsulta.Fields("dsMensagem").AsString
                glfConsulta.MoveNext()

            Loop

            glfContainer.MoveNext()

        Loop

        Exit Function
' Shows message 102 and returns whatever lines were already built.
Trata_Erro:

        'MSG102 - ERRO DURANTE A PREPARACAO DA EXPORTACAO.
        'MSG102_M1 - Ocorreu um erro ao tentar carregar os dados para exportação. Reinicie o processo de verificação de inconsistências de conta corrente.          
        subPreparaMsgTranslation("102_M1")
        subPreparaMsgTranslation("102")
        supEnviaMensagem(102, parControleSistema:=MENSAGEM_ERRO)

    End Function

    ''' <summary>
    ''' Adds at most one entry per cdContaCorrenteTCE. A later call with a code already present is
    ''' ignored, so the first date, identifier and elements are the ones kept.
    ''' </summary>
    Private Sub subAddContainerDadosCC(ByVal parContainerCC As clsContainer, ByVal parContainerElementos As clsContainer)
        If Not glfDadosCC.Locate("cdContaCorrenteTCE", parContainerCC.FieldByName("cdContaCorrenteTCE").AsInteger) Then
            glfDadosCC.Insert()
            glfDadosCC.FieldByName("cdContaCorrenteTCE").AsInteger = parContainerCC.FieldByName("cdContaCorrenteTCE").AsInteger
            glfDadosCC.FieldByName("dtAlteracao").AsDate = parContainerCC.FieldByName("dtAlteracao").AsDate
            glfDadosCC.FieldByName("dsIdentificador").AsString = parContainerCC.FieldByName("dsIdentificador").AsString
            glfDadosCC.FieldByName("Elementos").AsObject = New clsContainer
            ' Copies the elements into a new container owned by this entry, so later changes to
            ' parContainerElementos here do not reach the entry.
            glfDadosCC.FieldByName("Elementos").AsObject.LoadFromContainer(parContainerElementos)
        End If
    End Sub

    ''' <summary>
    ''' Prefixes the message with the title of the glfContainer row under the cursor, so call it
    ''' while positioned on the adjustment being processed. Messages are joined with CRLF.
    ''' </summary>
    Private Sub subAddErroAjuste(ByVal parMsg As String)
        If glfErroAjuste = "" Then
            glfErroAjuste = glfContainer.FieldByName("Titulo").AsString & ": " & parMsg
        Else
            glfErroAjuste &= vbCrLf & glfContainer.FieldByName("Titulo").AsString & ": " & parMsg
        End If
    End Sub

    ''' <summary>
    ''' Creates a history complement record for the unit, dated glfDtMovimento and described with
    ''' DESCRICAO_ROTINA, and returns the number that record receives.
    ''' </summary>
    Private Function funRetornaComplementoHistorico(ByVal parUG As Short) As Integer

        Dim glfclsComplementoHistorico As objComplementoHistorico

        'Cria Complemento Movimentação 
        glfclsComplementoHistorico = New objComplementoHistorico
        glfclsComplementoHistorico.cdUnidadeGestora = parUG
        glfclsComplementoHistorico.dsComplHistorico = DESCRICAO_ROTINA
        glfclsComplementoHistorico.funAtualizaRegistro_ComplementoHistorico(glfDtMovimento)

        funRetornaComplementoHistorico = glfclsComplementoHistorico.nrComplHistorico

    End Function


    ''' <summary>
    ''' Caches one answer per account in glfIdSuperavitConta, so each account is queried only once.
    ''' The SQL maps indicator 0 to "P", indicator 1 to "F" and anything else to an empty string,
    ''' and it only considers accounts whose first level is 1 or 2.
    ''' </summary>
    Private Function funRetornaIdSuperavitFinanceiro(ByVal parConta As Integer) As String
        'Retorna se a Conta Empenho detando na parConta é uma conta de Déficit ou Superavit
        'Se for uma conta de resultado de exercicio


        Dim glfContainerResultadoExercicio As clsContainer

        If Not glfIdSuperavitConta.Exists(parConta) Then
            glfContainerResultadoExercicio = New clsContainer

            glbSQL = "SELECT COALESCE(CASE WHEN idIndicadorSuperavit = 0 THEN 'P' WHEN idIndicadorSuperavit = 1 THEN 'F' ELSE '' END, '') AS idIndicadorSuperavit " &
                        " FROM DATAVIEW_CONTA_CONTABIL" &
                       " WHERE cdContaContabil = " & parConta &
                         "   AND dbo.funRetornaNivel(cdNivelContabil, 1) IN (1, 2)"

            glfContainerResultadoExercicio.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

            funRetornaIdSuperavitFinanceiro = glfContainerResultadoExercicio.FieldByName("idIndicadorSuperavit").AsString
            glfIdSuperavitConta.Add(parConta, funRetornaIdSuperavitFinanceiro)
            glfContainerResultadoExercicio = Nothing
        Else
            funRetornaIdSuperavitFinanceiro = CStr(glfIdSuperavitConta(parConta))

        End If


    End Function

    ''' <summary>
    ''' A zero amount returns True at once without creating any record. Otherwise the result is True
    ''' only when the balance update reports success.
    ''' </summary>
    Public Function funAtualizaSaldoContaContabil(parAtualizaDebito As Boolean, parCdUnidadeGestora As Short, parContaContabil As Integer, parvlMovimento As Decimal) As Boolean
        'Atualiza somente o dbo.SaldoContaContabil nao atualiza o SaldoContaCorrente_TCE
        Dim glfObjContas As objSaldoContaContabil

        If parvlMovimento = 0 Then
            funAtualizaSaldoContaContabil = True
            Exit Function
        End If

        glfObjContas = New objSaldoContaContabil

        glfObjContas.cdContaContabil = parContaContabil
        glfObjContas.cdUnidadeGestora = parCdUnidadeGestora
        glfObjContas.DescricaoLog = DESCRICAO_ROTINA
        glfObjContas.dtMesMovimento = 13

        'Atualiza saldo das contas contabeis do orgao
        glfObjContas.vlDebito = If(parAtualizaDebito, parvlMovimento, 0)
        glfObjContas.vlCredito = If(parAtualizaDebito = True, 0, parvlMovimento)

        If glfObjContas.funAtualizaRegistro_SaldoContaContabil(False, glfDtMovimento, False, Nothing, Nothing, False, "", 1) Then
            funAtualizaSaldoContaContabil = True
        End If

    End Function

    ''' <summary>
    ''' Finds movement rows whose tender type, year or number differ from those on the linked
    ''' commitment. Numbers are compared after trimming spaces. It then queues a single update that
    ''' copies the commitment's values onto those rows.
    ''' </summary>
    Public Sub CarregaAjusteCCEmpenho()

        'Carga da Conta Corrente por Empenho
        'Objetivo: Ajustar o campo [cdTipoLicitacao], [nrLicitação, [dtAnoLicitacao] da tabela MovimentoCC_TCE
        'Cada item do Container deve incluir os campos
        '              nrSequencia =  nrSequencia da Conta Corrente 
        '              cdTipoLicitacao = Conforme informado no empenho
        '              dtAnoLicitacao = cdTipoLicitacao conforme informado no empenho
        '              nrLicitacao = nrLicitacao conforme informado no empenho

        Dim glfConsulta As clsContainer

        On Error GoTo Trata_erro

        glfConsulta = New clsContainer

        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = ""
        glbSQL &= "SELECT MOV.cdUnidadeGestora,"
        glbSQL &= "       MOV.nrSequenciaCC_TCE,"
        glbSQL &= "       MOV.dtAnoEmissao,"
        glbSQL &= "       MOV.nrEmpenho,"
        glbSQL &= "       MOV.cdTipoLicitacao,"
        glbSQL &= "       (SELECT TOP 1 TL.dsTipoLicitacao"
        glbSQL &= "          FROM DATAVIEW_TIPO_LICITACAO TL"
        glbSQL &= "         WHERE TL.cdTipoLicitacao = MOV.cdTipoLicitacao) AS dsTipoLicitacao,"
        glbSQL &= "       MOV.dtAnoLicitacao,"
        glbSQL &= "       MOV.nrLicitacao,"
        glbSQL &= "       EMP.cdTipoLicitacao AS cdTipoLicitacaoNovo,"
        glbSQL &= "       (SELECT TOP 1 TL.dsTipoLicitacao"
        glbSQL &= "          FROM DATAVIEW_TIPO_LICITACAO TL"
        glbSQL &= "         WHERE TL.cdTipoLicitacao = EMP.cdTipoLicitacao) AS dsTipoLicitacaoNovo,"
        glbSQL &= "       EMP.dtAnoLicitacao AS dtAnoLicitacaoNovo,"
        glbSQL &= "       EMP.nrLicitacao AS nrLicitacaoNovo"
        glbSQL &= "  FROM MovimentoCC_TCE MOV"
        glbSQL &= "  JOIN EMPENHO EMP"
        glbSQL &= "    ON EMP.cdUnidadeGestora = MOV.cdUnidadeGestora"
        glbSQL &= "   AND EMP.nrEmpenho = MOV.nrEmpenho"
        glbSQL &= "   AND EMP.dtAnoEmissao = MOV.dtAnoEmissao"
        glbSQL &= " WHERE MOV.cdContaCorrenteTCE = 9"
        glbSQL &= "   AND MOV.cdUnidadeGestora IN " & glfInUG
        glbSQL &= "   AND (MOV.cdTipoLicitacao <> EMP.cdTipoLicitacao"
        glbSQL &= "         OR MOV.dtAnoLicitacao <> EMP.dtAnoLicitacao"
        glbSQL &= "         OR LTRIM(RTRIM(MOV.nrLicitacao)) <> LTRIM(RTRIM(EMP.nrLicitacao)))"
        glbSQL &= " ORDER BY EMP.cdUnidadeGestora,"
        glbSQL &= "          EMP.dtAnoEmissao,"
        glbSQL &= "          EMP.nrEmpenho "

        ' If the query fails or returns nothing, no adjustment row is added and no error is
        ' recorded.
        If glfConsulta.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False) Then

            If glfConsulta.EOF Then GoTo Fim_carrega_ajusteDadosCCEmpenho

            'Bloco 1 - Insere na glfContainer o identificador unico que podera ser executado depois
            glfContainer.Insert()
            glfContainer.FieldByName("Opcao").AsInteger = 1
            glfContainer.FieldByName("Titulo").AsString = "Conta Corrente de Empenho"
            glfContainer.FieldByName("Consulta").AsObject = New clsContainer
            glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(glfConsulta)

            'Bloco 2 - Cria a instrução de UPDATE de Conta Corrente
            glfContainer.FieldByName("Atualiza").AsObject = New clsContainerDB
            ' Rows are matched by unit and sequence, and only the three tender columns are
            ' written. The commitment keys read by the query are not part of the update.
            With glfContainer.FieldByName("Atualiza").AsObject
                .Inicializar("MovimentoCC_TCE", enuBancoFinanceira.Mvto)
                .Servico = enumContainerDBServico.enuUpdate
                .CamposChave = "cdUnidadeGestora,nrSequenciaCC_TCE"
                .CamposUpdate = "cdTipoLicitacao,dtAnoLicitacao,nrLicitacao"
                ' Clears the update data so it holds only rows from this query.
                .Data.DeleteAll()
            End With


            Do While Not glfConsulta.EOF

                'BLOCO 3 - Atualiza essa instrução do bloco 3 com todos os campos do container glfConsulta
                With glfContainer.FieldByName("Atualiza").AsObject
                    ' Adds one update row per divergent movement, filled with the "Novo" values
                    ' read from the commitment.
                    .Data.Insert()
                    .FieldByName("cdUnidadeGestora").AsInteger = glfConsulta.FieldByName("cdUnidadeGestora").AsInteger
                    .FieldByName("nrSequenciaCC_TCE").AsInteger = glfConsulta.FieldByName("nrSequenciaCC_TCE").AsInteger

                    .FieldByName("cdTipoLicitacao").AsInteger = glfConsulta.FieldByName("cdTipoLicitacaoNovo").AsInteger
                    .FieldByName("dtAnoLicitacao").AsInteger = glfConsulta.FieldByName("dtAnoLicitacaoNovo").AsInteger
                    .FieldByName("nrLicitacao").AsString = glfConsulta.FieldByName("nrLicitacaoNovo").AsString
                End With

                glfConsulta.MoveNext()

            Loop

        End If

Fim_carrega_ajusteDadosCCEmpenho:
        glfConsulta = Nothing
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

' The error is appended to glfErroAjuste rather than raised, so CarregaTodosAjustes goes on to the
' next loader, and callers find out through msgErro.
Trata_erro:

        sugRollback()

        If glfErroAjuste = "" Then
            glfErroAjuste = supRetornaErroTraduzido(Err, True)
        Else
            glfErroAjuste = glfErroAjuste & vbCrLf & supRetornaErroTraduzido(Err, True)
        End If

    End Sub

End Class
