' Validation and lookup helpers for the budget and payment screens. They read the PPA, application
' code, group, unit, accounting, transfer, payment item and funding source tables through
' supCreateRecordset with the shared global connections and glbPlataforma, and most of them report
' problems to the user with supSMsgBox. Each function sets a default result first, so any early
' Exit Function (including a failed query) returns that default. Recordsets are opened one after
' another, and the parent row stays open while its fields feed later queries. The dropping sub and
' several validators reuse the global glbSQL, so its contents do not survive a call.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modClipper
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Module modPROJCORP

    ''' <summary>
    ''' Builds the per-user view name from "UG" plus the user code padded to three digits, so user 7
    ''' gives "DROP VIEW UG007". It overwrites glbSQL.
    ''' </summary>
    Private Sub subDROPVIEW()

        '' Exclui a view do usuário
        glbSQL = "DROP VIEW UG" & Format6(glbCdUsuario, "000", 0, 0)
        ' The empty Then branch discards the Boolean result, so a failed drop shows no message and
        ' the sub just returns.
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

    End Sub

    '----------------------------------------------------------------------------------------------------
    'Módulo:       funConsisteVersao(parcdChavePrimaria, parVersao)
    'Finalidade:   Consistir versão
    'Parâmetros:   parcdChavePrimaria: PPA
    '              parVersao         : Mask Edit
    'Retorno:      True  : Válido
    '              False : Inválido
    '----------------------------------------------------------------------------------------------------

    Function funConsisteVersao(ByVal parcdChavePrimaria As Short, ByVal parVersao As SUControls.SUMask, Optional ByVal parLabelVersao As VB6Label = Nothing) As Boolean

        ' Returns True only when supValidaCampo and supCampoPreenchido accept the mask and
        ' funBuscaStatusPPA returns a text other than "Versão Inexistente". That returned text is
        ' shown as the version's description, in the optional label if one is given or else in the
        ' mask's Description.
        Try

            ' Used only in the non-LDO branch, to read the PPA start year that picks the message
            ' wording.
            Dim wrsRSOrgao As DAORecordset
            Dim strcdFonteRecurso As String = ""
            ' Stays 0 when the PPA row is missing, which selects the "Versão inexistente!"
            ' wording.
            Dim dtAno As Short

            ' Default result, so the early exits from field validation or a failed query return
            ' False without clearing the field.
            funConsisteVersao = False

            '' Valida o campo da versão
            If Not supValidaCampo(parVersao) Then Exit Function
            If Not supCampoPreenchido(parVersao) Then Exit Function

            ' Val turns the mask text into a number, e.g. "3" becomes 3. The returned string is
            ' both the status description and, when it equals the exact literal checked below, the
            ' not-found marker.
            strcdFonteRecurso = funBuscaStatusPPA(parcdChavePrimaria, Val(parVersao.Text))

            If strcdFonteRecurso = "Versão Inexistente" Then

                '' Versão NÃO Existe
                If glbModuloLDO Then
                    ' In the LDO module the primary key itself is compared with 2010 to choose
                    ' between the "Versão" and "Alteração Legal" wording.
                    If parcdChavePrimaria < 2010 Then
                        supSMsgBox("Versão inexistente!", enuMSG.Atenção)
                    Else
                        supSMsgBox("Alteração Legal inexistente!", enuMSG.Atenção)
                    End If
                Else
                    dtAno = 0
                    ' Outside LDO the wording depends on dtInicioPPA of the same key. If this
                    ' query fails, the function exits False with no message and leaves the field
                    ' as typed.
                    If Not supCreateRecordset("SELECT dtInicioPPA FROM PPA" & " WHERE cdChavePrimaria = " & parcdChavePrimaria, 0, glbDataBasePA, glbDataBasePAODBC, CType(2, TipoRecordset), glbPlataforma, wrsRSOrgao) Then Exit Function
                    If Not wrsRSOrgao.EOF Then dtAno = CShort(wrsRSOrgao("dtInicioPPA").Value)
                    wrsRSOrgao.Close()

                    ' For example, a start year of 2014 gives "Alteração Legal inexistente!",
                    ' while 2006 or a missing row (dtAno 0) gives "Versão inexistente!".
                    If dtAno < 2010 Then
                        supSMsgBox("Versão inexistente!", enuMSG.Atenção)
                    Else
                        supSMsgBox("Alteração Legal inexistente!", enuMSG.Atenção)
                    End If
                End If
                ' Clears whichever description target the success branch would have filled, so no
                ' stale description stays visible.
                If parLabelVersao Is Nothing Then
                    parVersao.Description = ""
                Else
                    parLabelVersao.Caption = ""
                End If

                ' Empties the mask and returns focus to it, so the user must type a version again.
                parVersao.Clear()
                supVoltaCampo(parVersao)

                funConsisteVersao = False

            Else

                '' Versão Existe
                If parLabelVersao Is Nothing Then
                    parVersao.Description = strcdFonteRecurso
                Else
                    parLabelVersao.Caption = strcdFonteRecurso

                End If
                funConsisteVersao = True

            End If

        Catch ex As Exception

            ' Any exception is shown as a translated error, and the function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), enuMSG.Erro)
            Exit Function

        End Try

    End Function

    '---------------------------------------------------------------------------------------------------------------------------------
    'Módulo:       funValidaUGCodigoAplicacao
    'Finalidade:   Valida a existencia do código de aplicação
    'Entrada:      CdUG              : Código da UG
    '              CodigoAplicacao  : Código da Aplicação
    '              Mensagem          : True - Exibe mensagem
    'Retorno:      True  : Código de aplicação válido para a UG
    '              False : Exibe mensagem se necessário
    '---------------------------------------------------------------------------------------------------------------------------------
    Private Function funValidaUGCodigoAplicacao(ByVal parCdUG As Short, ByVal parCodigoAplicacao As Double, ByVal parMensagem As Boolean) As Boolean

        ' The three recordsets are opened in order: application code, then its unit group, then
        ' membership of the given unit in that group.
        Dim wrsCodigoAplicacao As DAORecordset
        Dim wrsGrupoUG As DAORecordset
        Dim wrsUnidadeGestora As DAORecordset

        Dim shtcdGrupoUnidadeGestora As Short 'Receber o cdGrupoUnidadeGestora da Tabela Codigo de Aplicacao

        ' Only the final assignment after all checks sets True, so every failed query or missing
        ' row returns False.
        funValidaUGCodigoAplicacao = False

        '' Verifica se o código de aplicação está relacionado com a UG
        If Not supCreateRecordset("SELECT cdGrupoUnidadeGestora FROM CodigoAplicacao" & " WHERE cdAplicacao = " & (parCodigoAplicacao), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsCodigoAplicacao) Then Exit Function

        ' An unknown application code returns False, with the message only when parMensagem is
        ' True.
        If wrsCodigoAplicacao.EOF Then
            If parMensagem Then supSMsgBox("Código de Aplicação não cadastrado!", enuMSG.Informação)
            wrsCodigoAplicacao.Close()
        Else
            shtcdGrupoUnidadeGestora = wrsCodigoAplicacao("cdGrupoUnidadeGestora").Value
            wrsCodigoAplicacao.Close()

            ' Group code 9999 skips the group and unit checks, so any unit is accepted as long as
            ' the application code exists.
            If shtcdGrupoUnidadeGestora <> 9999 Then
                ' A failed group query exits False without a message.
                If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & (shtcdGrupoUnidadeGestora), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsGrupoUG) Then Exit Function

                If wrsGrupoUG.EOF Then
                    If parMensagem Then supSMsgBox("Grupo de Unidade Gestora não cadastrado!", enuMSG.Informação)
                    wrsGrupoUG.Close()
                    Exit Function
                Else
                    '' Verifica se a UG informada está cadastrada no GrupoUG
                    If Not supCreateRecordset("SELECT * FROM UnidadeGestora WHERE cdUnidadeGestora = " & (parCdUG) & " AND cdUnidadeGestora IN " & wrsGrupoUG("inGrupoUnidadeGestora").Value, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsUnidadeGestora) Then
                        'Fecha conexão com o banco
                        wrsGrupoUG.Close()
                        Exit Function
                    End If

                    ' The unit matches only if parCdUG equals cdUnidadeGestora and also falls in
                    ' the inGrupoUnidadeGestora text, which is pasted straight after IN. The
                    ' stored value must therefore already be a SQL list such as "(1,5,12)". With
                    ' that list, unit 5 returns a row and unit 7 reaches this EOF branch.
                    If wrsUnidadeGestora.EOF Then
                        If parMensagem Then supSMsgBox("Código de Aplicação não está relacionado para esta Unidade Gestora!", enuMSG.Informação)
                        'Fecha conexão com o banco
                        wrsGrupoUG.Close()
                        wrsUnidadeGestora.Close()
                        Exit Function
                    End If

                    ' Both recordsets are closed before the success path sets True.
                    wrsUnidadeGestora.Close()
                    wrsGrupoUG.Close()
                End If
            End If

            funValidaUGCodigoAplicacao = True
        End If

    End Function


    '----------------------------------------------------------------------------------------------------
    'Módulo       : funVerificaTransferenciaFinanceira
    'Finalidade   : a) verificar se conta corrente é 30 e :
    '                (a.1) neste caso verificar os dados da fonte
    '                      de recurso com a Transferencia Concedida/
    '                      Recebida.
    '                (a.2) verificar se na transferencia Financeira
    '                      - Natureza do movimento de anulacao 65,
    '                      existe registros com 650.
    'Parâmetros   : parCdUG         - Unidade Gestora
    '               parDtAnoEmissao - Ano de Emissao
    '               parnrEmpenho    - Número do Empenho
    'Retorno      : 0 - Válido
    '               1 - Registro Inválido empenho não encontrado
    '               2 - Conta contábil não encontrada
    '               3 - Transferência concedida/recebida não encontrada
    '               4 - Movimento de transferência 650 não encontrado
    '---------------------------------------------------------------------------------------------------------------------------------
    Function funVerificaTransferenciaFinanceira(ByVal parCdUG As Short, ByVal parDtAnoEmissao As Short, ByVal parnrEmpenho As String) As Short
        ' Result codes go from 0 to 4. The empenho recordset stays open through every later step
        ' because its fields feed the account and transfer queries.
        Dim wrsEmpenho As DAORecordset
        Dim wrsContaContabil As DAORecordset
        Dim lngidContaCorrente As Short      'Variavel temporaria
        Dim wrsTransferenciaConcedidaRecebida As DAORecordset
        Dim wrsMovimentoTransferencia As DAORecordset

        ' 0 is both the success value and the value returned when any query fails, because those
        ' failures exit without changing it.
        funVerificaTransferenciaFinanceira = 0

        glbSQL = "Select * From EmpenhoExtra Where dtAnoEmissao = " & (parDtAnoEmissao)
        ' The empenho number is trimmed, left-padded with zeros to six characters and has its
        ' quotes doubled, so "123" is searched as '000123'.
        glbSQL = glbSQL & " And nrEmpenho = '" & String6(6 - Len6(Trim(parnrEmpenho)), "0") & Replace(Trim(parnrEmpenho), "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & (parCdUG)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsEmpenho) Then Exit Function

        ' No EmpenhoExtra row for that year, number and unit gives result 1.
        If wrsEmpenho.EOF Then
            'Registro Inválido empenho não encontrado
            funVerificaTransferenciaFinanceira = 1

            wrsEmpenho.Close()
            Exit Function
        End If

        lngidContaCorrente = 0

        '' (1.1) Verificando dados na fonte de recursos com a Transferencia Concedida/Recebida
        glbSQL = "Select idContaCorrente, cdNivelContabil From ContaContabil Where cdContaContabil = " & (wrsEmpenho("cdContaContabil").Value)
        ' The account must be linked to the given unit or to 9999, and must belong to the creation
        ' unit in glbCdUgCriacao. This query runs on the CP database, not the movement database.
        glbSQL = glbSQL & " AND (cdUGVinculada = " & (parCdUG)
        glbSQL = glbSQL & " OR cdUGVinculada = 9999)"

        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, CType(2, TipoRecordset), glbPlataforma, wrsContaContabil) Then
            wrsEmpenho.Close()
            Exit Function
        End If

        ' No matching account gives result 2.
        If wrsContaContabil.EOF Then
            'Conta contábil não encontrada
            funVerificaTransferenciaFinanceira = 2

            wrsContaContabil.Close()
            wrsEmpenho.Close()
            Exit Function
        Else
            ' Only when idContaCorrente equals enuContaCorrente.Transferência are the transfer
            ' checks run. Any other value falls through to the final close and returns 0.
            lngidContaCorrente = wrsContaContabil("idContaCorrente").Value

            wrsContaContabil.Close()

            If lngidContaCorrente = enuContaCorrente.Transferência Then

                '' (1.1.1) Verificando dados na Transferencia Concedida/Recebida
                glbSQL = "Select * FROM TransferenciaConcedidaRecebida WHERE idTipoTransferencia = " & (wrsEmpenho("idTipoTransferencia").Value)
                ' The transfer row must match the empenho's transfer type, funding source,
                ' application and the granting and receiving bodies, all read from the still-open
                ' empenho row.
                glbSQL = glbSQL & " AND cdFonteRecurso = " & (wrsEmpenho("cdFonteRecurso").Value)
                glbSQL = glbSQL & " AND cdAplicacao = " & (wrsEmpenho("cdAplicacao").Value)
                glbSQL = glbSQL & " AND cdOrgaoConcessor = " & (wrsEmpenho("cdOrgaoConcessor").Value)
                glbSQL = glbSQL & " AND cdOrgaoRecebedor = " & (wrsEmpenho("cdOrgaoRecebedor").Value)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsTransferenciaConcedidaRecebida) Then
                    wrsEmpenho.Close()
                    Exit Function
                End If

                ' No matching granted or received transfer gives result 3.
                If wrsTransferenciaConcedidaRecebida.EOF Then
                    'Transferência concedida/recebida não encontrada
                    funVerificaTransferenciaFinanceira = 3
                    wrsTransferenciaConcedidaRecebida.Close()
                    wrsEmpenho.Close()
                    Exit Function
                Else
                    wrsTransferenciaConcedidaRecebida.Close()

                    ' (1.2) Verificando dados na Transferencia Financeira
                    glbSQL = "Select * FROM MovimentoTransferencia"
                    ' The movement check uses the same keys except the transfer type, and adds the
                    ' fixed movement type 650.
                    glbSQL = glbSQL & " WHERE cdFonteRecurso = " & (wrsEmpenho("cdFonteRecurso").Value)
                    glbSQL = glbSQL & " AND cdAplicacao = " & (wrsEmpenho("cdAplicacao").Value)
                    glbSQL = glbSQL & " AND cdOrgaoConcessor = " & (wrsEmpenho("cdOrgaoConcessor").Value)
                    glbSQL = glbSQL & " AND cdOrgaoRecebedor = " & (wrsEmpenho("cdOrgaoRecebedor").Value)
                    glbSQL = glbSQL & " AND cdTipoMovimentoTransferencia = 650"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsMovimentoTransferencia) Then
                        wrsEmpenho.Close()
                        Exit Function
                    End If

                    ' No movement 650 for those keys gives result 4.
                    If wrsMovimentoTransferencia.EOF Then
                        'Movimento de transferência 650 não encontrado
                        funVerificaTransferenciaFinanceira = 4
                        wrsMovimentoTransferencia.Close()
                        wrsEmpenho.Close()
                        Exit Function
                    Else
                        wrsMovimentoTransferencia.Close()
                    End If
                End If
            End If
        End If

        ' Reached only on success paths, returning 0 with the empenho recordset closed.
        wrsEmpenho.Close()

    End Function

    '---------------------------------------------------------------------------------------------------------------------------------
    'Módulo:       fugVerificaCredorCatEmpenhoChequeBordero
    'Finalidade:   Verificar se já foi digitado um Credor diferente no mesmo borderô
    'Entrada:      parCategoriaEmpenho : Categoria de Empenho
    '              parcdCredor         : Código do Credor
    '              parCdUG             : Código da Unidade Gestora
    '              parcdContaContabil  : Código da Conta Contábil
    '              paridDocumentoPagto : Código do Documento de Pagto
    '              parnrDocumentoPagto : Código do Nr do Documento de Pagto
    'Retorno:      False: Inválido.
    '             -True : Válido.
    '---------------------------------------------------------------------------------------------------------------------------------
    Function fugVerificaCredorCatEmpenhoChequeBordero(ByRef parCategoriaEmpenho As Short, ByVal parcdCredor As Integer, ByVal parCdUG As Short, ByVal parcdContaContabil As Integer, ByVal paridDocumentoPagto As Short, ByVal parnrDocumentoPagto As Integer) As Boolean
        Dim wrsItens As DAORecordset
        Dim intCdCategoriaEmpenho As Short

        ' Starts True, so a failed query, an exercise before 2011 or a Liquidacao category all
        ' return True without checking.
        fugVerificaCredorCatEmpenhoChequeBordero = True

        '' Carregar categoria de empenho para mensagem de inconsistencia
        If Val(glbExercicio) >= 2011 And parCategoriaEmpenho <> enuCategoriaEmpenho.Liquidacao Then

            ' Categories other than Liquidacao, ValorEmpenhadoProibido and ValorEmpenhadoLimitado
            ' are collapsed into group 99 so they count as one group. The parameter is ByRef, so
            ' the caller's variable is changed to 99 as well.
            If parCategoriaEmpenho <> enuCategoriaEmpenho.Liquidacao And parCategoriaEmpenho <> enuCategoriaEmpenho.ValorEmpenhadoProibido And parCategoriaEmpenho <> enuCategoriaEmpenho.ValorEmpenhadoLimitado Then
                parCategoriaEmpenho = 99
            End If

            ' Reads the distinct category and supplier pairs already entered on the same payment
            ' document (unit, account, document type and number), joined to Empenho rows with
            ' idEmpenho = 1.
            If Not supCreateRecordset("SELECT DISTINCT cdCatEmpenho, ItensChequeBordero.cdFornecedor" &
                                  " FROM ItensChequeBordero, Empenho" & " WHERE idEmpenho = 1" &
                                  " AND ItensChequeBordero.cdUnidadeGestora = Empenho.cdUnidadeGestora" &
                                  " AND ItensChequeBordero.dtAnoEmissao = Empenho.dtAnoEmissao" &
                                  " AND ItensChequeBordero.nrEmpenho = Empenho.nrEmpenho" &
                                  " AND ItensChequeBordero.cdUnidadeGestora = " & parCdUG &
                                  " AND ItensChequeBordero.cdContaContabil = " & parcdContaContabil &
                                  " AND ItensChequeBordero.idDocumentoPagto = " & paridDocumentoPagto &
                                  " AND ItensChequeBordero.nrDocumentoPagto = " & parnrDocumentoPagto,
                              0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, wrsItens) Then Exit Function

            ' Each existing item is compared with the new one, and the loop stops at the first
            ' mismatch. Category is tested before supplier, so when both differ only the category
            ' message appears.
            Do While Not wrsItens.EOF
                '' Verificar se já foi digitado uma Categoria de Empenho tem Empenhos diferentes no mesmo cheque.
                intCdCategoriaEmpenho = wrsItens("cdCatEmpenho").Value
                ' The same grouping is applied to stored rows. Two categories that are both
                ' outside the three named ones become 99 and match, while ValorEmpenhadoProibido
                ' against any grouped category becomes a mismatch.
                If intCdCategoriaEmpenho <> enuCategoriaEmpenho.Liquidacao And intCdCategoriaEmpenho <> enuCategoriaEmpenho.ValorEmpenhadoProibido And intCdCategoriaEmpenho <> enuCategoriaEmpenho.ValorEmpenhadoLimitado Then
                    intCdCategoriaEmpenho = 99
                End If

                If parCategoriaEmpenho <> intCdCategoriaEmpenho Then

                    ' The message names the document: cheque for a cheque document, ordem bancária
                    ' when glbUsaOrdemBancaria is 3, otherwise borderô.
                    If paridDocumentoPagto = enuDocumentosPagto.Cheque Then
                        supSMsgBox("Não poderá utilizar Grupo de Categoria de Empenho diferente no mesmo cheque!", enuMSG.Informação)
                    Else

                        If glbUsaOrdemBancaria = 3 Then
                            supSMsgBox("Não poderá utilizar Grupo de Categoria de Empenho diferente na mesma ordem bancária!", enuMSG.Informação)
                        Else
                            supSMsgBox("Não poderá utilizar Grupo de Categoria de Empenho diferente no mesmo borderô!", enuMSG.Informação)
                        End If
                    End If

                    fugVerificaCredorCatEmpenhoChequeBordero = False

                    ' Leaving the loop skips MoveNext, and the recordset is still closed after the
                    ' loop.
                    Exit Do 'Somente um já bastar

                End If

                ' Every item already on the document must have the same supplier as parcdCredor.
                If parcdCredor <> wrsItens("cdFornecedor").Value Then

                    If paridDocumentoPagto = enuDocumentosPagto.Cheque Then
                        supSMsgBox("Não poderá utilizar Credor diferente no mesmo cheque!", enuMSG.Informação)
                    Else

                        If glbUsaOrdemBancaria = 3 Then
                            supSMsgBox("Não poderá utilizar Credor diferente na mesma ordem bancária!", enuMSG.Informação)
                        Else
                            supSMsgBox("Não poderá utilizar Credor diferente no mesmo borderô!", enuMSG.Informação)
                        End If
                    End If

                    fugVerificaCredorCatEmpenhoChequeBordero = False

                    Exit Do 'Somente um já bastar

                End If

                wrsItens.MoveNext()
            Loop
            ' Runs whether the loop ended at EOF or by Exit Do.
            wrsItens.Close()
        End If
    End Function

    '----------------------------------------------------------------------------------------------------
    'Módulo       : funBuscaTipoFonteRecurso
    'Finalidade   : Buscar o tipo de vínculo da fonte de recurso
    'Parâmetros   : (1) cdFonteRecurso
    '               (2) Mensagem - diferente de 0 exibe mensagem
    'Retorno      : Tipo da fonte de recurso (NãoDefinida se não encontrada)
    '----------------------------------------------------------------------------------------------------
    Function funBuscaTipoFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parMensagem As Integer) As enuTipoFonteRecurso

        ' A local recordset despite its prefix, closed on both the not-found and the found path.
        Dim glbrrdsFonteRecurso As DAORecordset
        Dim strSql As String = "SELECT idTipoVinculo FROM FonteRecurso "

        ' Default returned when the query fails or no active source matches.
        funBuscaTipoFonteRecurso = enuTipoFonteRecurso.NãoDefinida


        '' Select na tabela FONTERECURSO
        strSql = strSql & " WHERE cdFonteRecurso = " & Val(parCdFonteRecurso)
        ' Only sources with idSituacao 0 are considered.
        strSql = strSql & " AND (idSituacao = 0) "

        ' With glbUsaAudesp set, only codes 1 to 7 and 91 to 97 qualify, so for example code 8
        ' finds no row and returns NãoDefinida.
        If glbUsaAudesp Then
            strSql = strSql & " AND (cdFonteRecurso BETWEEN 1 AND 7 "
            strSql = strSql & "   OR cdFonteRecurso BETWEEN 91 AND 97 ) "
        End If

        If Not supCreateRecordset(strSql, 0, glbDatabaseCP, glbDataBaseCPODBC, CType(2, TipoRecordset), glbPlataforma, glbrrdsFonteRecurso) Then Exit Function

        If glbrrdsFonteRecurso.EOF Then

            ' Any nonzero parMensagem is treated as True and shows the not-registered message.
            If parMensagem Then
                '' Mensagem

                supSMsgBox("Fonte de recurso não cadastrada!", enuMSG.Atenção)
            End If
            glbrrdsFonteRecurso.Close()

            Exit Function
        End If

        ' The stored idTipoVinculo is returned as the enumeration value.
        funBuscaTipoFonteRecurso = glbrrdsFonteRecurso("idTipoVinculo").Value
        glbrrdsFonteRecurso.Close()


    End Function


    '---------------------------------------------------------------------------------------------------------------------------------
    'Módulo      : funCVencimentos
    'Finalidade  : Procedimento que preenche o Container de Vencimentos
    'Parâmetros  : parValor - Array de vencimentos que irão para o grid
    '---------------------------------------------------------------------------------------------------------------------------------

    Function funCVencimentos(ByRef parValor() As typVencimento) As clsContainer

        Dim shtIndex As Short 'Receber contadores e outras finalidades

        ' A new container is filled here and returned to the caller.
        Dim objContainer As New clsContainer

        ' All six fields are declared before any Insert, so every inserted row has the same
        ' layout.
        objContainer.AddField("nrSeqLiquidacao", enuContainerDataType.cdaString)
        objContainer.AddField("dtLiquidacao", enuContainerDataType.cdaDate)
        objContainer.AddField("vlLiquidacao", enuContainerDataType.cdaCurrency)
        objContainer.AddField("dtVencto", enuContainerDataType.cdaDate)
        objContainer.AddField("vlParcela", enuContainerDataType.cdaCurrency)
        objContainer.AddField("vlEstorno", enuContainerDataType.cdaCurrency)


        ' Walks the whole array from index 0. Entries with an empty vlParcela are skipped
        ' entirely, since that is the only required value.
        For shtIndex = 0 To UBound6(parValor, 1)
            If parValor(shtIndex).vlParcela <> "" Then
                objContainer.Insert()
                ' An empty sequence is stored as "0".
                objContainer.FieldByName("nrSeqLiquidacao").AsString = CStr(If(parValor(shtIndex).nrSeqLiquidacao <> "", parValor(shtIndex).nrSeqLiquidacao, 0))
                If parValor(shtIndex).dtLiquidacao <> "" Then
                    ' An empty liquidation date is stored as 01/01/1900 rather than left unset.
                    objContainer.FieldByName("dtLiquidacao").AsDate = CDate6(parValor(shtIndex).dtLiquidacao)
                Else
                    objContainer.FieldByName("dtLiquidacao").AsDate = CDate6("01/01/1900")
                End If
                ' An empty vlLiquidacao leaves the field unassigned for that row; vlEstorno below
                ' is handled the same way.
                If parValor(shtIndex).vlLiquidacao <> "" Then objContainer.FieldByName("vlLiquidacao").AsCurrency = CDec(parValor(shtIndex).vlLiquidacao)
                If parValor(shtIndex).dtVencto <> "" Then
                    objContainer.FieldByName("dtVencto").AsDate = CDate6(parValor(shtIndex).dtVencto)
                Else
                    ' An empty due date is also stored as 01/01/1900.
                    objContainer.FieldByName("dtVencto").AsDate = CDate6("01/01/1900")
                End If
                ' vlParcela is converted with CDec; it is known to be non-empty because of the
                ' check above.
                objContainer.FieldByName("vlParcela").AsCurrency = CDec(parValor(shtIndex).vlParcela)
                If parValor(shtIndex).vlEstorno <> "" Then objContainer.FieldByName("vlEstorno").AsCurrency = CDec(parValor(shtIndex).vlEstorno)
            End If
        Next

        funCVencimentos = objContainer

    End Function
End Module 'modPROJCORP
