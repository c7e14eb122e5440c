' Creates, validates and deletes splits (desdobramentos) of a principal expense into secondary
' expenses, each tied to an analytic expense nature below the principal's nature. Callers call
' InicializaContainer, fill the single record in Dados, then call GravaDesdobramento. It runs the
' checks, assigns the next secondary code, writes the DespesaSecundaria row and twelve monthly
' SaldoDespesa rows, updates SIOPE links on edit and writes a log entry. ExcluiDesdobramento
' undoes this after funPodeExcluir's checks pass. GeraDesdobramentoDespesaEmpenho drives the
' interactive path: it validates the principal, shows a nature lookup built from the PPA hierarchy
' and, for a nature with no split yet, creates one inside a transaction.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsDesdobramentoDespesa

    ''' <summary>
    ''' Holds the one working record that GravaDesdobramento and its helpers read and update; it has
    ''' no fields until InicializaContainer defines them.
    ''' </summary>
    Private cDados As New SULibrary.clsContainer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the same container instance, so callers fill the record directly before calling
    ''' GravaDesdobramento.
    ''' </summary>
    Public ReadOnly Property Dados As SULibrary.clsContainer
        Get
            Dados = cDados
        End Get
    End Property

    Public Sub InicializaContainer()

        ' Clearing first lets the container be reused: each call leaves exactly these eight fields
        ' and one empty record, which GeraDesdobramentoDespesaEmpenho relies on before setting
        ' values.
        cDados.DeleteAll()
        cDados.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.enuLongInteger)
        cDados.AddField("cdDespesa", SULibrary.enuContainerDataType.enuLongInteger)
        cDados.AddField("cdDespesaSecundaria", SULibrary.enuContainerDataType.enuLongInteger)
        cDados.AddField("cdNaturezaDespesa", SULibrary.enuContainerDataType.enuText)
        cDados.AddField("idNaturezaDespesaAnterior", SULibrary.enuContainerDataType.enuLongInteger)
        cDados.AddField("idPrecatorio", SULibrary.enuContainerDataType.enuLongInteger)
        cDados.AddField("idConsorcioPublico", SULibrary.enuContainerDataType.enuLongInteger)
        ' True means a new split is being created. GravaDesdobramento then discards a
        ' cdDespesaSecundaria that is already taken.
        cDados.AddField("idInclusao", SULibrary.enuContainerDataType.enuBoolean)
        cDados.Insert()

    End Sub

    ''' <summary>
    ''' The result stays at its default False unless the case 3 branch passes both lookups, so every
    ''' other return value of funConsisteDespesaLC blocks the save. Only case 2 sets a message.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean

        Select Case funConsisteDespesaLC(cDados.FieldByName("cdDespesa").AsInteger)
            Case 2
                parMensagemErro = "A despesa " & cDados.FieldByName("cdDespesa").AsInteger & " já está sendo utilizada pelo GARMETIX LC e não poderá ser desdobrada."
            Case 1

            Case 3
                ' A lookup on the DESPESA table by cdDespesa confirms that the principal row
                ' exists for this unit before movement is checked.
                If Not funDespesaSecundariaEmUso(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdDespesa").AsInteger, "DESPESA", "CDDESPESA") Then
                    parMensagemErro = "A despesa " & cDados.FieldByName("cdDespesa").AsInteger & " não foi encontrada."
                ElseIf funDespesaSecundariaEmUso(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("cdDespesa").AsInteger, "MOVIMENTO", "CDDESPESA", " AND CDDESPESASECUNDARIA = 0 AND " & If(glbUsaAudesp, "(cdTipoMovimento BETWEEN 430 AND 432 or cdTipoMovimento = 411)", "cdTipoMovimento BETWEEN 430 AND 432")) Then
                    parMensagemErro = "Despesa principal informada tem movimento, não é possível efetuar o desdobramento."
                Else
                    funPodeGravar = True
                End If
        End Select

    End Function

    ''' <summary>
    ''' Runs only for inserts. It fills a zero secondary code from the counter and advances the
    ''' counter only when the counter's value was the one used. Example: counter at 150 and code 0
    ''' gives code 150, and the counter becomes 151. A user-typed code of 200 leaves the counter at
    ''' 150.
    ''' </summary>
    Private Function funAtualizaProximoCodigo(ByVal parInserindoDespesa As Boolean, ByVal parMensagemErro As String) As Boolean

        Dim cdNext As Integer

        If Not parInserindoDespesa Then

            Return True

        Else

            cdNext = fugObterNumeracaoAtual(enumProximaNumeracao.CODIGO_DESPESA_SECUNDARIA)

            ' GravaDesdobramento zeroes this field when the typed code already exists, so that
            ' case also takes the counter value.
            If cDados.FieldByName("cdDespesaSecundaria").AsInteger = 0 Then
                cDados.FieldByName("cdDespesaSecundaria").AsInteger = cdNext
            End If

            If cdNext = cDados.FieldByName("cdDespesaSecundaria").AsInteger Then
                Return fugAtualizaProximaNumeracao(enumProximaNumeracao.CODIGO_DESPESA_SECUNDARIA, cDados.FieldByName("cdDespesaSecundaria").AsInteger + 1)
            Else
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' New secondary codes get one zero SaldoDespesa row per month. The secondary code goes into
    ''' cdDespesa, which is why SaldoDespesa queries and deletes elsewhere filter on cdDespesa with
    ''' a secondary code.
    ''' </summary>
    Private Function funIncluiSaldoDespesa(ByVal parInserindoDespesa As Boolean, ByRef parMensagemErro As String) As Boolean

        If Not parInserindoDespesa Then
            Return True
        Else

            Dim i As Short
            Dim ctrSaldoDespesa As New clsContainerDB
            ctrSaldoDespesa.Inicializar("SaldoDespesa", enuBancoFinanceira.enuBDMvto)
            ctrSaldoDespesa.Servico = enumContainerDBServico.enuSomenteInsert
            ' The key is unit, code and month, so only dtMesMovimento changes between the twelve
            ' Executar calls. The first failing month stops the loop, and earlier months stay
            ' inserted.
            ctrSaldoDespesa.CamposChave = "cdUnidadeGestora,cdDespesa,dtMesMovimento"

            ctrSaldoDespesa.Campos("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            ctrSaldoDespesa.Campos("cdDespesa").AsInteger = cDados.FieldByName("cdDespesaSecundaria").AsInteger

            For i = 1 To 12

                ctrSaldoDespesa.Campos("dtMesMovimento").AsInteger = i
                If Not ctrSaldoDespesa.Executar Then

                    parMensagemErro = "Erro na inclusão dos Saldos da Despesa"

                    funIncluiSaldoDespesa = False

                    Exit Function

                End If

            Next i

            ctrSaldoDespesa = Nothing
            funIncluiSaldoDespesa = True

        End If

    End Function

    ''' <summary>
    ''' Looks up the existing DespesaSecundaria row by its three-part key and chooses insert or
    ''' update. The choice is returned through the ByRef flag that drives the counter, balance and
    ''' SIOPE steps. It always returns True.
    ''' </summary>
    Private Function funMontaContainerDespesaSecundaria(ByVal parDespesaSecundaria As clsContainerDB, ByRef parInserindoDespesa As Boolean) As Boolean

        parDespesaSecundaria.Inicializar("DespesaSecundaria", enuBancoFinanceira.enuBDMvto)
        parDespesaSecundaria.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        parDespesaSecundaria.Data.FieldByName("cdDespesa").AsInteger = cDados.FieldByName("cdDespesa").AsInteger
        parDespesaSecundaria.Data.FieldByName("cdDespesaSecundaria").AsInteger = cDados.FieldByName("cdDespesaSecundaria").AsInteger
        parDespesaSecundaria.CamposChave = "cdUnidadeGestora,cdDespesa,cdDespesaSecundaria"

        Call parDespesaSecundaria.CarregaTodosRegistrosTabela(, True)

        ' EOF after loading means no row matched the key. That holds when the code is still 0 and
        ' not yet assigned, so a new split always becomes an insert.
        parDespesaSecundaria.Servico = If(parDespesaSecundaria.Data.EOF, enumContainerDBServico.enuInsert, enumContainerDBServico.enuUpdate)
        parInserindoDespesa = (parDespesaSecundaria.Servico = enumContainerDBServico.enuInsert)

        ' An insert needs a blank record to receive values; an update edits the loaded one.
        If parInserindoDespesa Then Call parDespesaSecundaria.Data.Insert()

        funMontaContainerDespesaSecundaria = True

    End Function

    ''' <summary>
    ''' Writes the secondary row. LoadRecordFromContainer runs after funAtualizaProximoCodigo, so
    ''' the code assigned there reaches the row. Inserts also copy the budget classification columns
    ''' from the principal Despesa row.
    ''' </summary>
    Private Function funInsereDespesaSecundaria(ByVal parDespesaSecundaria As clsContainerDB) As Boolean

        Dim lDespesa As DAORecordset

        Call parDespesaSecundaria.Data.LoadRecordFromContainer(cDados)

        If parDespesaSecundaria.Servico = enumContainerDBServico.enuInsert Then

            If Not supCreateRecordset("SELECT cdDepartamento, cdOrgao, cdUnidade, cdFuncao, cdPrograma, cdSubPrograma, cdDestino," & _
                             " cdProjetoAtividade, cdSubprojetoSubatividade, cdFonteRecurso, cdAplicacao, idEsfera, ID_COMPLEMENTO_FONTE " & _
                             "  FROM Despesa" & _
                             " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                             "   and cdDespesa = " & cDados.FieldByName("cdDespesa").AsInteger, , , glbDatabaseMvtoODBC, , , lDespesa) Then
                ' A failed read of the principal stops the save before Executar, and no message is
                ' set.
                funInsereDespesaSecundaria = False
                Exit Function
            Else
                Call parDespesaSecundaria.Data.LoadRecordFromRecordset(lDespesa)
                lDespesa.Close()
            End If

        End If

        ' Each of the eight category levels is taken from the dotted nature code by
        ' funRetornaNivel with its level number.
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel1").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 1)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel2").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 2)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel3").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 3)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel4").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 4)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel5").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 5)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel6").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 6)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel7").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 7)
        parDespesaSecundaria.Data.FieldByName("cdCategoriaNivel8").AsInteger = funRetornaNivel(cDados.FieldByName("cdNaturezaDespesa").AsString, 8)
        ' The nature id is resolved as of 1 January of glbExercicio, so the financial year in
        ' effect decides which nature record is found.
        parDespesaSecundaria.Data.FieldByName("idNaturezaDespesa").AsInteger = fugRetornaidNaturezaDespesa(cDados.FieldByName("cdNaturezaDespesa").AsString, , CDate("01/01/" & glbExercicio))

        If Not parDespesaSecundaria.Executar() Then

            funInsereDespesaSecundaria = False

        Else

            funInsereDespesaSecundaria = True

        End If

    End Function

    ''' <summary>
    ''' Runs the steps in a fixed order. Validation, then code reuse check, then the
    ''' insert-or-update choice, then code assignment, then the row write, then monthly balances,
    ''' SIOPE update on edit, and finally the log. Any False stops the rest with no rollback here,
    ''' so the caller must hold a transaction, as GeraDesdobramentoDespesaEmpenho does.
    ''' </summary>
    Public Function GravaDesdobramento(ByRef parMensagemErro As String) As Boolean

        Dim ctrDespesaSecundaria As New clsContainerDB
        Dim funInserindoDespesa As Boolean

        If Not funPodeGravar(parMensagemErro) Then
            Return False
        End If

        If cDados.FieldByName("idInclusao").Value Then

            ' A typed code already in use as either a principal or a secondary code is dropped.
            ' The zero then makes funAtualizaProximoCodigo take the next counter value.
            If funExisteDespesa_ou_DesdobradaCadastrada(cDados.FieldByName("cdDespesaSecundaria").AsInteger) Then
                cDados.FieldByName("cdDespesaSecundaria").AsInteger = 0
            End If

        End If

        If Not funMontaContainerDespesaSecundaria(ctrDespesaSecundaria, funInserindoDespesa) Then
            Return False
        End If

        If Not funAtualizaProximoCodigo(funInserindoDespesa, parMensagemErro) Then
            Return False
        End If

        If Not funInsereDespesaSecundaria(ctrDespesaSecundaria) Then
            Return False
        End If

        If Not funIncluiSaldoDespesa(funInserindoDespesa, parMensagemErro) Then
            Return False
        End If

        ' Only edits can change an existing nature, so the SIOPE link is moved from
        ' idNaturezaDespesaAnterior to the nature now stored for the secondary code.
        If Not (funInserindoDespesa) Then
            If Not funAtualizarRelacionamentoSIOPE(funRetornaIdNaturezaDespesa(cDados.FieldByName("cdDespesaSecundaria").AsInteger), cDados.FieldByName("idNaturezaDespesaAnterior").AsInteger, cDados.FieldByName("cdUnidadeGestora").AsInteger) Then
                Return False
            End If
        End If

        ' Log do sistema
        glbFuncao = "Desdobramento da Despesa"
        ' Example log text: "Inclusão: Código 150 - Despesa Principal 42".
        glbServico = If(funInserindoDespesa, "Inclusão", "Alteração") & ": Código " & cDados.FieldByName("cdDespesaSecundaria").AsInteger & " - Despesa Principal " & cDados.FieldByName("cdDespesa").AsInteger

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Delegates to clsServicoDespesa with the new and previous nature ids.
    ''' </summary>
    Private Function funAtualizarRelacionamentoSIOPE(ByVal parIDNaturezaDespesa As Integer, ByVal parIDNaturezaDespesaAnterior As Integer, ByVal parCodigoUnidadeGestora As Short) As Boolean

        Dim obj As New clsServicoDespesa

        funAtualizarRelacionamentoSIOPE = obj.funAtualizaRelacionamentoSIOPE(parIDNaturezaDespesa, parIDNaturezaDespesaAnterior, parCodigoUnidadeGestora)

    End Function

    ''' <summary>
    ''' Adds the ten value columns of every monthly balance row for the code and unit. COALESCE
    ''' gives 0 when there are no rows, so only a positive total returns True. A failed query
    ''' returns False.
    ''' </summary>
    Public Function DespesaSecundariaPossuiSaldo(ByVal parCdUnidadeGestora As Short, ByVal parCdDespesaSecundaria As Integer) As Boolean

        Dim lSaldoDespesa As DAORecordset

        If Not supCreateRecordset("SELECT COALESCE(Sum(vlOrcado) + Sum(vlSuplementado) + Sum(vlReducao) + Sum(vlReserva) + " & _
                      "Sum(vlCreditoEspecial) + Sum(vlCreditoExtraord) + Sum(vlEmpenhado) + Sum(vlLiquidado) + " & _
                      "Sum(vlAnulado) + Sum(vlPago),0) vlTotal" & _
                      " FROM SaldoDespesa WHERE cdDespesa = " & parCdDespesaSecundaria & _
                      "  AND cdUnidadeGestora = " & CInt(parCdUnidadeGestora), , glbDatabaseMvto, glbDatabaseMvtoODBC,, glbPlataforma, lSaldoDespesa) Then Exit Function

        If Not lSaldoDespesa.EOF Then
            DespesaSecundariaPossuiSaldo = lSaldoDespesa("vlTotal").Value > 0
        End If
        lSaldoDespesa.Close()

    End Function

    ''' <summary>
    ''' Generic existence test: builds "SELECT TOP 1 1 FROM table WHERE field = code AND
    ''' cdUnidadeGestora = unit" and appends parConsultaSQL as is, so that text must start with "
    ''' AND". A failed query returns False, the same as no match.
    ''' </summary>
    Private Function funDespesaSecundariaEmUso(ByVal parCdUnidadeGestora As Short, ByVal parDespesaSecundaria As Integer, _
                ByVal parnmTabela As String, _
                ByVal parnmCampo As String, Optional ByVal parConsultaSQL As String = "") As Boolean
        Dim SQLNomeTabela As String
        SQLNomeTabela = "SELECT TOP 1 1 FROM " & parnmTabela & " WHERE " & parnmCampo & " = " & parDespesaSecundaria

        funDespesaSecundariaEmUso = False
        Dim lDespesaSecundariaEmUso As DAORecordset


        If Not supCreateRecordset(SQLNomeTabela & _
                  " AND cdUnidadeGestora = " & CInt(parCdUnidadeGestora) & parConsultaSQL, ,
                        ,
                        glbDatabaseMvtoODBC,
                        2, glbPlataforma, lDespesaSecundariaEmUso) Then Exit Function

        If Not lDespesaSecundariaEmUso.EOF Then
            funDespesaSecundariaEmUso = True
        End If
        lDespesaSecundariaEmUso.Close()
    End Function

    ''' <summary>
    ''' Checks run in order, and the first failure sets the message. The order is balances,
    ''' commitments (EMPENHO), movements, existence of the split itself, and last a SIOPE-linked
    ''' nature when this is the last expense using it.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parCdUnidadeGestora As Short,
                                ByVal parCdDespesaSecundaria As Integer,
                            ByRef parMensagemErro As String) As Boolean

        If DespesaSecundariaPossuiSaldo(parCdUnidadeGestora, parCdDespesaSecundaria) Then

            parMensagemErro = "Existe Saldo para esta Despesa, a mesma não poderá ser excluída."

            Return False

        ElseIf funDespesaSecundariaEmUso(parCdUnidadeGestora, parCdDespesaSecundaria,
                                         "EMPENHO", "CDDESPESASECUNDARIA") Then

            parMensagemErro = "Existe Empenho emitido para esta Despesa, a mesma não poderá ser excluída."

            Return False

        ElseIf funDespesaSecundariaEmUso(parCdUnidadeGestora, parCdDespesaSecundaria, "MOVIMENTO", "CDDESPESASECUNDARIA") Then
            parMensagemErro = "Existe Movimento para esta Despesa, a mesma não poderá ser excluída."

            Return False
        ElseIf Not funDespesaSecundariaEmUso(parCdUnidadeGestora,
                                             parCdDespesaSecundaria,
                                             "DESPESASECUNDARIA", "CDDESPESASECUNDARIA") Then
            ' Reached when the DespesaSecundaria row is gone, so the delete is refused with a
            ' message instead of running against nothing.
            parMensagemErro = "Desdobramento da Despesa não encontrado. O mesmo foi excluído por outro usuário."
            Return False
        Else
            ' Verifica se a natureza da despesa esta vinculada ao SIOPE
            Dim servicoNaturezaDespesa As New NaturezaDespesaSistemaSRV
            ' Both conditions must hold. A nature linked to SIOPE still allows the delete while
            ' other expenses remain linked to it.
            If servicoNaturezaDespesa.naturezaDespesaRelacionada(parCdDespesaSecundaria) AndAlso servicoNaturezaDespesa.ultimaDespesaVinculada(parCdDespesaSecundaria, funRetornaIdNaturezaDespesa(parCdDespesaSecundaria)) Then
                parMensagemErro = "Não é possível excluir o desdobrament da despesa, pois a sua natureza da despesa possui relacionamento com as naturezas de despesas do SIOPE."
                Return False
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the nature code from the combined principal/secondary view, matching the given code
    ''' against its cddespesa column. It passes an empty string as the last argument.
    ''' </summary>
    Public Function funRetornaNaturezaDespesa(ByVal parCdDespesaSecundaria As Int32) As String

        funRetornaNaturezaDespesa = supValorSQL(
            "SELECT cdNaturezaDespesa" &
            " FROM dataview_despesa_despesasecundaria" &
            " WHERE cddespesa = " & parCdDespesaSecundaria,
            ,
            glbDatabaseMvtoODBC,
            "cdNaturezaDespesa",
            "")

    End Function

    ''' <summary>
    ''' Looks up the stored nature id for a secondary code, passing 0 as the last argument.
    ''' funPodeExcluir and GravaDesdobramento use it for the SIOPE checks.
    ''' </summary>
    Public Function funRetornaIdNaturezaDespesa(ByVal parCdDespesaSecundaria As Int32) As Int32

        funRetornaIdNaturezaDespesa = supValorSQL(
                    "SELECT idNaturezaDespesa" &
                    " FROM despesasecundaria" &
                    " WHERE cddespesasecundaria = " & parCdDespesaSecundaria,
                    ,
                    glbDatabaseMvtoODBC,
                    "idNaturezaDespesa",
                    0)

    End Function

    ''' <summary>
    ''' Removes only this code's SIOPS nature links whose dtVigencia falls in the current
    ''' glbExercicio year. It runs against the glbDataBasePAODBC database, not the movement
    ''' database.
    ''' </summary>
    Public Function ExcluiRelacionamentoSIOPS(ByVal parCdDespesa As Int32) As Boolean

        If Not supExecutaSQL("DELETE FROM NaturezaDespesaRelacSIOPS " &
                             " WHERE cdDespesa = " & parCdDespesa &
                             "   AND YEAR(dtVigencia) = " & glbExercicio, , glbDataBasePAODBC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes the split and its dependent rows one statement at a time after funPodeExcluir
    ''' passes. The sequence is SIOPS links, desdobramento group, DespesaSecundaria row, balances,
    ''' health and education report rows, and personnel spending. The log entry and SIOPE cleanup
    ''' come last. A failure returns False at that point, with no transaction opened here.
    ''' </summary>
    Public Function ExcluiDesdobramento(ByVal parCdUnidadeGestora As Short,
                                    ByVal parCdDespesa As Int32,
                                    ByVal parCdDespesaSecundaria As Int32,
                                    ByVal parIDNaturezaDespesa As Int32,
                                    ByRef parMensagemErro As String) As Boolean

        Dim ctrGrupoDesdobraDespesa As New GrupoDesdobraDespesaServico
        Dim parGrupoDesdobramentoDespesa As New GrupoDesdobramentoDespesa

        If Not funPodeExcluir(parCdUnidadeGestora, parCdDespesaSecundaria, parMensagemErro) Then
            Return False
        End If

        If Not ExcluiRelacionamentoSIOPS(parCdDespesaSecundaria) Then
            Return False
        End If

        ' The group service locates the group entry by the secondary code alone.
        parGrupoDesdobramentoDespesa.cdDesdobramentoDespesa = parCdDespesaSecundaria
        If Not ctrGrupoDesdobraDespesa.ExcluirGrupoDesdobramentoDespesa(parGrupoDesdobramentoDespesa) Then
            Return False
        End If

        'Exclui a DespesaSecundária
        If Not supCreateRecordset("DELETE From DespesaSecundaria Where cdDespesaSecundaria = " & parCdDespesaSecundaria & _
                                      " AND cdUnidadeGestora = " & CInt(parCdUnidadeGestora),
                             ,
                             ,
                             glbDatabaseMvtoODBC,
                             4, glbPlataforma) Then
            Return False
        End If

        'Exclui o saldo da Despesa Secundária
        If Not supCreateRecordset("DELETE FROM SaldoDespesa WHERE CdUnidadeGestora = " & CInt(parCdUnidadeGestora) & " AND cdDespesa = " & parCdDespesaSecundaria,
                         ,
                         ,
                         glbDatabaseMvtoODBC,
                         4, glbPlataforma) Then
            Return False
        End If

        'Exclui o RelLRFGastosSaude
        If Not supCreateRecordset("DELETE FROM RelLRFGastosSaude WHERE cdReduzido = " & parCdDespesaSecundaria & " AND (idTipo = 2 Or idTipo = 9)",
                        ,
                        ,
                        glbDatabaseMvtoODBC,
                        4, glbPlataforma) Then
            Return False
        End If

        'Exclui o RelGastosEducacao
        If Not supCreateRecordset("DELETE FROM RelGastosEducacao WHERE cdReduzido = " & parCdDespesaSecundaria & " AND idTipo IN (2,8)" &
                              " AND cdUnidadeGestora = " & CInt(parCdUnidadeGestora),
                        ,
                        ,
                        glbDatabaseMvtoODBC,
                        4, glbPlataforma) Then
            Return False
        End If

        ' This call's outcome is not checked, so the log and SIOPE steps always follow it.
        Call subExcluirGastosPessoal(Val(parCdDespesaSecundaria), CShort(Val(glbExercicio)))

        'Log do Sistema
        glbFuncao = "Classe Desdobramento Despesa"
        glbServico = "Exclusão: Código " & parCdDespesaSecundaria & " - Despesa Principal " & parCdDespesa

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico) Then
            Return False
        End If

        ' The SIOPE cleanup uses the nature id passed in by the caller, because the
        ' DespesaSecundaria row holding it has already been deleted.
        If Not funExcluirRelacionamentoSIOPE(parIDNaturezaDespesa, parCdUnidadeGestora) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The service must be initialised for the unit before the SIOPE removal. A failed
    ''' initialisation returns False without touching the links.
    ''' </summary>
    Private Function funExcluirRelacionamentoSIOPE(ByVal parIDNaturezaDespesa As Integer, ByVal parCodigoUnidadeGestora As Short) As Boolean

        Dim obj As New clsServicoDespesa

        If Not obj.Inicializar(parCodigoUnidadeGestora) Then
            Return False
        End If

        Return obj.funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaDespesa, parCodigoUnidadeGestora)

    End Function

    ''' <summary>
    ''' Validates a principal before it can be split. It must exist in the view, have a synthetic
    ''' nature (idTipo 1), not itself be a split (cdDespesaPrincipal &gt; 0), and have no blocking
    ''' movement. funConsisteDespesaLC must also return 3. Only that last case returns True; all
    ''' others return False, most with a message.
    ''' </summary>
    Public Function LostFocus_DespesaPrincipal(ByVal parCdDespesa As Int32,
                                                ByRef parMensagemErro As String) As Boolean


        Dim lDespesaSelecionada As DAORecordset
        Dim cdUnidadeGestora As Short

        If Not supCreateRecordset("SELECT cdDespesaPrincipal, cdUnidadeGestora, idTipo " &
                              "  FROM DATAVIEW_NATUREZA_DESPESA Natureza, DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa " &
                              " WHERE cdDespesa = " & parCdDespesa &
                              "   AND Natureza.idNaturezaDespesa = Despesa.idNaturezaDespesa",
                        ,
                        ,
                        glbDatabaseMvtoODBC,
                        2,
                        glbPlataforma,
                        lDespesaSelecionada) Then Exit Function

        If lDespesaSelecionada.EOF Then

            parMensagemErro = "Despesa não cadastrada!"
            Call lDespesaSelecionada.Close()
            Exit Function

        Else

            ' The unit is read from the expense row, not from the caller, and is used for the
            ' movement check below.
            cdUnidadeGestora = CShort(lDespesaSelecionada("cdUnidadeGestora").Value)

            ' A nature type other than 1 cannot be split; analytic natures are the targets of a
            ' split, not its source.
            If lDespesaSelecionada("idTipo").Value <> 1 Then

                parMensagemErro = "Despesa selecionada possui uma natureza analítica."
                Exit Function
                ' Natureza de despesa do PPA da UG de TI nao tem despesas principais vinculadas; logo nao pode ser desdobrada
            ElseIf lDespesaSelecionada("cdDespesaPrincipal").Value > 0 Then

                parMensagemErro = "Despesa selecionada corresponde a uma despesa desdobrada."
                Exit Function

            End If

            Call lDespesaSelecionada.Close()

        End If

        'Se já existe movimento na Despesa Principal,
        'não permitir o desdobramento da despesa.
        If funDespesaSecundariaEmUso(cdUnidadeGestora, parCdDespesa, "MOVIMENTO", "CDDESPESA", " AND CDDESPESASECUNDARIA = 0 AND " & If(glbUsaAudesp, "(cdTipoMovimento BETWEEN 430 AND 432 or cdTipoMovimento = 411)", "cdTipoMovimento BETWEEN 430 AND 432")) Then
            parMensagemErro = "Despesa principal informada tem movimento, não é possível efetuar o desdobramento."
            Exit Function
        End If

        ' Values other than 1, 2 and 3 match no case and return False with no message.
        Select Case funConsisteDespesaLC(parCdDespesa)

            Case 1
                parMensagemErro = "O Caminho de integração com o GARMETIX LC não foi encontrado."
                Exit Function

            Case 2
                parMensagemErro = "A despesa " & parCdDespesa & " já está sendo utilizada pelo GARMETIX LC e não poderá ser desdobrada."
                Exit Function

            Case 3
                Return True

        End Select

    End Function

    ''' <summary>
    ''' Lists the analytic natures (idTipo 0) below the principal's nature in the PPA hierarchy and
    ''' lets the user pick one. It returns True on a pick, with the chosen nature code and its
    ''' existing secondary code. The code is 0 when the nature has not been split for this principal
    ''' yet.
    ''' </summary>
    Private Function funMostraTelaDesdobramentoDespesa(ByVal parCdDespesa As Int32,
                                                       ByRef parcdDespesaDesdobrada As Int32,
                                                       ByRef parcdNaturezaDespesaDesdobrada As String) As Boolean
        Dim strSQL As String
        Dim lContaNatureza As DAORecordset

        ' Reads the principal's nature id first, because the lookup query filters hierarchy
        ' children by that parent id.
        strSQL = "SELECT idNaturezaDespesa FROM DATAVIEW_DESPESA WHERE cdDespesa = " & parCdDespesa

        parcdDespesaDesdobrada = 0
        parcdNaturezaDespesaDesdobrada = ""

        If Not supCreateRecordset(strSQL, , , glbDatabaseMvtoODBC, , , lContaNatureza) Then Exit Function

        ' Natures already split for this principal get Ordem 0 through the LEFT JOIN, so they sort
        ' ahead of unsplit ones.
        strSQL = "SELECT CASE WHEN cdDespesaSecundaria IS NULL THEN 1 ELSE 0 END Ordem, "
        strSQL = strSQL & " cdNaturezaDespesa, CAST(REPLACE(cdNaturezaDespesa,'.','') AS VARCHAR(250)) cdNaturezaDespesaPesquisa, dsNaturezaDespesa, cdDespesaSecundaria"
        strSQL = strSQL & "  FROM DATAVIEW_NATUREZA_DESPESA Natureza"
        strSQL = strSQL & "  LEFT JOIN DESPESASECUNDARIA Despesa ON Despesa.idNaturezaDespesa = Natureza.idNaturezaDespesa AND Despesa.cdDespesa = " & parCdDespesa
        strSQL = strSQL & " WHERE idTipo = 0"
        strSQL = strSQL & "   AND EXISTS (SELECT 1 "
        strSQL = strSQL & "                 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia"
        strSQL = strSQL & "                WHERE Hierarquia.idNaturezaDespesa = Natureza.idNaturezaDespesa"
        strSQL = strSQL & "                  AND Hierarquia.idNaturezaDespesa <> Hierarquia.idNaturezaDespesaPai"
        strSQL = strSQL & "                  AND Hierarquia.idNaturezaDespesaPai = " & lContaNatureza("idNaturezaDespesa").Value & ")"
        strSQL = strSQL & " ORDER BY Ordem, cdNaturezaDespesa"

        Call lContaNatureza.Close()

        ' The lookup screen is configured through these globals and reads them when
        ' supConsultaTabela2 runs. They must be set immediately before the call.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbTituloConsulta = "Desdobramento da Despesa"
        glbNomeTabela = "DATAVIEW_NATUREZA_DESPESA"
        glbCampo = "@cdNaturezaDespesa @@cdNaturezaDespesaPesquisa dsNaturezaDespesa cdDespesaSecundaria"
        glbRetorno = "cdNaturezaDespesa cdDespesaSecundaria"
        glbNomeColunas = "[Natureza da Despesa] [Natureza da Despesa Pesquisa] [Descrição] [Despesa Desdobrada]"
        glbTamanhoColunas = "@22 22 45 15"

        Call supConsultaTabela2("SOMENTEPADRAO", strSQL,,)

        If glbItemSelect <> "" Then

            ' existe o desdobramento da despesa
            funMostraTelaDesdobramentoDespesa = True
            parcdNaturezaDespesaDesdobrada = supRetiraRetorno()
            ' Val gives 0 when glbItemSelect holds no number, which is how an unsplit nature
            ' reaches the caller as 0. Resetting glbItemSelect afterwards stops the next lookup
            ' from seeing this pick.
            parcdDespesaDesdobrada = CInt(Val(CStr(glbItemSelect)))
            glbItemSelect = VB6VariantMethods.Null6

        End If

    End Function

    ''' <sumary>
    ''' Verifica se pode mostrar a tela do desdobramento da despesa.
    ''' </sumary>
    ''' <param name="parCdDespesa">Código Reduzido da Despesa no período anterior corrente</param>
    ''' <paramref name="parMensagemErro">Mensagem do erro ocorrido</paramref>    
    ''' <retorno>Se realmente há a necessidade de chamar o Usuário da tela de desdobramento</retorno>    

    Private Function funPodeMostrarTelaDesdobramento(ByVal parCdDespesa As Int32,
                                            ByRef parMensagemErro As String) As Boolean
        Dim lConta As DAORecordset
        Dim SQL As String

        ' With secondary expenses disabled the result is False with an empty message, which the
        ' caller treats as "continue without a split".
        If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuNaoUsaSecundaria Then
            ' Nao usa secundaria
            Exit Function
        End If

        ' A failed principal validation clears the message. The caller then proceeds without a
        ' split instead of showing an error.
        If LostFocus_DespesaPrincipal(parCdDespesa, parMensagemErro) Then

            ' VERIFICA SE EXISTE MAIS UM NÍVEL ÀSUA FRENTE
            SQL = "SELECT TOP 1 1" &
                  "  FROM Despesa," & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia" &
                  " WHERE Despesa.cdDespesa = " & parCdDespesa &
                  "   AND Despesa.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai" &
                  "   AND Hierarquia.idNaturezaDespesa <> Hierarquia.idNaturezaDespesaPai"


            ' The screen is worthwhile only when the principal's nature has at least one child
            ' other than itself in the hierarchy; otherwise the result stays False.
            If Not supCreateRecordset(SQL, ,
                                  ,
                                  glbDatabaseMvtoODBC, , 2, lConta) Then Exit Function

            If lConta.EOF Then

                lConta.Close()


            Else

                lConta.Close()

                funPodeMostrarTelaDesdobramento = True
            End If
        Else
            parMensagemErro = ""
        End If

    End Function


    ''' <sumary>
    ''' Gera o Desdobramento da Despesa para a Despesa sintética utiziada nos processamentos da Unidade Gestora de TI
    ''' </sumary>
    ''' <param name="parcdDespesa">Código reduzido da despesa no período anterior corrente</param>
    ''' <param name="parChamadoNrProcCompra">Se é um processamento de ND proviniente do Nr de Processo de Compra (no momento em que a
    ''' Unidade Gestora de TI está integrada com o SILOR)</param>
    ''' <param name="parcdDespesaDesdobrada">Código reduzido da despesa no período da despesa que foi desdobrada</param>
    Public Function GeraDesdobramentoDespesaEmpenho(ByVal parCdUnidadeGestora As Integer, ByVal parCdDespesa As Int32,
                                                ByVal parChamadoNrProcCompra As Boolean,
                                                ByRef parcdDespesaDesdobrada As Int32) As Boolean


        ' The outcomes are: False after showing a message on an error, or True with
        ' parcdDespesaDesdobrada either 0 (no split used), an existing secondary code, or a code
        ' newly created here. The Erro label rolls back and shows vMensagemErro for explicit jumps
        ' and, after On Error, for runtime errors.
        Dim vNaturezaDespesaDesdobrada As String = ""
        Dim vMensagemErro As String = ""

        parcdDespesaDesdobrada = 0 'Despesa Secundária Utilizada no Cadastro do saldo

        ' No screen and no message means this principal needs no split, so the call succeeds with
        ' code 0.
        If Not funPodeMostrarTelaDesdobramento(parCdDespesa, vMensagemErro) Then
            If vMensagemErro <> "" Then
                Call supSMsgBox(vMensagemErro, vbInformation)
                Exit Function
            Else
                Return True
            End If
        Else

            If Not funMostraTelaDesdobramentoDespesa(parCdDespesa, parcdDespesaDesdobrada, vNaturezaDespesaDesdobrada) Then
                'Em parChamadoNrProcCompra, significa que foi solictiado um processamento
                'a partir de um Nr de Processo de Compra
                'Como não foi informada a Natureza de Despesa, não é possivel saber qual
                'desdobramento utilizar
                'Ou se já foi criado algum desdobramento desta despesa o coordenador já criou
                'um vínculo SIGIF X SIOPS, não poderia emitir uma Nota de Empenho sem antes efetuar
                'o desdobramento
                If parChamadoNrProcCompra Or funExisteDespesaDesdobrada(parCdDespesa) Then 'foi solicitado desdobramento da Despesa
                    vMensagemErro = "Obrigatório selecionar um Desdobramento da Despesa"
                    GoTo Erro
                Else
                    Return True
                End If
            End If

            ' From here on a runtime error also jumps to Erro, which rolls back and shows the
            ' current message.
            On Error GoTo Erro

            ' A zero code means the chosen nature has no split yet; an existing code skips
            ' straight to returning True.
            If parcdDespesaDesdobrada = 0 Then
                'verifica se utiliza a variante com desdobramento de despesa
                'a partir da UG 2703 (TI) ou a partir da UG da própria Prefeitura
                If funBuscaIdFormaContabilizacaoUG(parCdUnidadeGestora) = enuTipoBaseDados.enuBDMvto Then
                    vMensagemErro = "A Natureza de Despesa selecionada não possui vínculo com uma Despesa Desdobrada." & _
                                    " Deve-se efetuar a criação do desdobramento necessário na Unidade Gestora Centralizadora (Prefeitura)"
                    GoTo Erro
                End If

                If vNaturezaDespesaDesdobrada <> "" Then

                    ' The transaction and lock are taken before GravaDesdobramento, so its
                    ' multi-table writes and the SIOPS cleanup below commit or roll back together.
                    sugBeginTrans()
                    SugBloqueiaAcessoMultiUsuario()
                    Call InicializaContainer()

                    cDados.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
                    cDados.FieldByName("cdDespesa").AsInteger = parCdDespesa
                    cDados.FieldByName("cdNaturezaDespesa").AsString = vNaturezaDespesaDesdobrada
                    ' Inclusion mode with code 0 makes GravaDesdobramento take the next counter
                    ' value.
                    cDados.FieldByName("idInclusao").AsBoolean = True

                    If Not GravaDesdobramento(vMensagemErro) Then
                        GoTo Erro
                    End If

                    'capturando código da despesa secundária, pois essa será utilizada no cadastro do saldo
                    parcdDespesaDesdobrada = cDados.FieldByName("cdDespesaSecundaria").AsInteger

                    'Excluindo o relacionamento da despesa sintética no SIOPS
                    Dim servicoDespesa As New DespesaSRV

                    ' A failure here shows its own message, rolls back and leaves without the Erro
                    ' path, returning False.
                    If Not servicoDespesa.funExcluirDespesaSinteticasRelacionadasSIOPSPorDespesa(parCdDespesa, CShort(glbExercicio)) Then
                        supSMsgBox("Erro ao excluir o relacionamento da despesa sintética no SIOPS.", 10)
                        sugRollback()
                        Exit Function
                    End If

                    sugCommitTrans()

                End If
            End If

            Return True
        End If
Erro:
        sugRollback()
        Call sugTrataMensagensSistema(vMensagemErro)

    End Function


    ''' <summary>
    ''' Opens the nature lookup restricted to direct children of the given parent nature code. It
    ''' returns True with the chosen code when the user picks one. A blank parent returns False and
    ''' leaves parNaturezaSelecionada unchanged.
    ''' </summary>
    Public Function ClickButton_Desdobramento(ByVal parcdNaturezaPai As String,
                                              ByRef parNaturezaSelecionada As String) As Boolean
        Dim wherePPAHierarquia As String = ""
        Dim idNaturezaDespesaPai As Integer
        Dim vConsIdNatDesp As String = ""

        If Trim(parcdNaturezaPai) <> "" Then

            parNaturezaSelecionada = ""

            ' The id lookup passes 0 as its second argument, unlike funInsereDespesaSecundaria,
            ' which resolves by a year date.
            idNaturezaDespesaPai = fugRetornaidNaturezaDespesa(parcdNaturezaPai, 0)

            ' Traz apenas as naturezas pertencentes ao nível da Natureza de Pesquisa
            wherePPAHierarquia = " EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia "
            wherePPAHierarquia += " WHERE Hierarquia.idNaturezaDespesaPai = " & idNaturezaDespesaPai
            wherePPAHierarquia += "   AND Hierarquia.idNaturezaDespesa = PPANATDES.idNaturezaDespesa)"

            If fugConsultaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa,
                                                 vConsIdNatDesp,
                                                 wherePPAHierarquia,
                                                 False) Then
                parNaturezaSelecionada = vConsIdNatDesp

                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' True when the code is in use as either a secondary or a principal code, in any unit. A
    ''' failed query returns False.
    ''' </summary>
    Private Function funExisteDespesa_ou_DesdobradaCadastrada(ByVal parCdDespesa As Int32) As Boolean

        Dim lDespesa As DAORecordset

        If Not supCreateRecordset(
                "SELECT 1 FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parCdDespesa &
                " UNION " &
                " SELECT 1 FROM Despesa WHERE cdDespesa = " & parCdDespesa, , , glbDatabaseMvtoODBC, , , lDespesa) Then Exit Function

        funExisteDespesa_ou_DesdobradaCadastrada = Not lDespesa.EOF
        lDespesa.Close()

    End Function

    ''' <summary>
    ''' True when any split exists under this principal in any unit. GeraDesdobramentoDespesaEmpenho
    ''' uses it to make the pick mandatory.
    ''' </summary>
    Private Function funExisteDespesaDesdobrada(ByVal parCdDespesa As Int32) As Boolean

        Dim lDespesa As DAORecordset

        If Not supCreateRecordset(
                "SELECT 1 FROM DespesaSecundaria WHERE cdDespesa = " & parCdDespesa, , , glbDatabaseMvtoODBC, , , lDespesa) Then Exit Function


        funExisteDespesaDesdobrada = Not lDespesa.EOF
        lDespesa.Close()

    End Function

    ''' <summary>
    ''' Counts any movement row on the secondary code, with no movement-type filter, unlike the
    ''' principal check in funPodeGravar.
    ''' </summary>
    Public Function ExisteMovimentoParaDesdobramentoDespesa(ByVal parCdUnidadeGestora As Short, ByVal parCdDespesaSecundaria As Integer) As Boolean

        ExisteMovimentoParaDesdobramentoDespesa = funDespesaSecundariaEmUso(parCdUnidadeGestora, parCdDespesaSecundaria, "MOVIMENTO", "CDDESPESASECUNDARIA")

    End Function

End Class
