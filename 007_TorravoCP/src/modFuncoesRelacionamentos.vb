' Maintains the links between revenue or expense accounts and the origin/application relationship
' tables, and manages personnel-spending rows in RelLRFDespesaPessoal. Nearly every routine builds
' SQL text by concatenation and runs it through RecordSetFinanceira, supCreateRecordset or
' supExecutaSQL against the movement database globals. funRetornaWhereFiltroRelacionamento builds
' WHERE clauses from a clsFiltro. It collects fund codes with subCarregaFontes, rewrites category
' filters through funRetornaWhereCategoria, funFormataNivel and funMontaWhereCategoria, and joins
' the pieces with funAdicionaWhere. Each value lookup pairs a field-name mapper with a SUM query
' over a date range. Shared state comes from globals such as glbDtMovimento, glbCdUsuario,
' glbExercicio, glbPrefixoPPA and glbSQL.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.ConstantesRGFAnexo01
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Module modFuncoesRelacionamentos
    ''' <summary>
    ''' Decides from the year of glbDtMovimento alone: a movement date in 2010 gives False, and any
    ''' date from 2011 onward gives True.
    ''' </summary>
    Public Function funControlaGastosPessoal() As Boolean
        If (Year(glbDtMovimento) >= 2011) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Removes one account from the relationship it belongs to. If no other account of the same
    ''' kind remains, the whole relationship is deleted. On success it returns the code padded to
    ''' five digits plus the description, e.g. code 42 "Folha" gives "00042 - Folha". It returns an
    ''' empty string when no relationship is found or when a delete fails.
    ''' </summary>
    Public Function funExcluiDadosRelOrigemAplicacao(ByVal parcdReceitaDespesa As Integer, ByVal parTipo As enumTipoContaRelacionamento, ByVal parMensagem As Boolean) As String
        Dim vContainerAux As New clsContainer
        Dim vRecordsetAux As New RecordSetFinanceira

        Dim vWhere As String
        Dim vCampoChave As String = ""
        Dim vcdRelacionamento As Integer
        Dim vdsRelacionamento As String = ""
        funExcluiDadosRelOrigemAplicacao = ""
        vWhere = "SELECT a.cdCodigo, a.dsRelacionamento"
        vWhere &= " FROM RelOrigemAplicacaoContas ac, RelOrigemAplicacao a"
        vWhere &= " WHERE ac.cdRelacionamento = a.cdCodigo"
        ' Only the two listed account types set a key column; the same column name is reused by
        ' every later query and by the container checks.
        Select Case parTipo
            Case enumTipoContaRelacionamento.enuContaReceita : vCampoChave = "cdReceita"
            Case enumTipoContaRelacionamento.enuContaDespesa : vCampoChave = "cdDespesa"
        End Select
        vWhere &= " AND " & vCampoChave & " = " & parcdReceitaDespesa

        ' Only the first row returned is read, so only one relationship is processed per call.
        vRecordsetAux.setSQL(vWhere, 2)
        If vRecordsetAux.Exec Then
            If Not vRecordsetAux.EOF Then
                vcdRelacionamento = vRecordsetAux("cdCodigo")
                vdsRelacionamento = vRecordsetAux("dsRelacionamento")
                ' Every account row of the relationship is loaded into the container before the
                ' delete. This lets the code check afterwards what remains without querying again.
                vWhere = "SELECT * FROM RelOrigemAplicacaoContas WHERE cdRelacionamento = " & vcdRelacionamento
                CarregaSQL_Mvto(vWhere, vContainerAux, False)
                vWhere = "DELETE from RelOrigemAplicacaoContas "
                vWhere = vWhere & " WHERE " & vCampoChave & " = " & parcdReceitaDespesa
                vWhere = vWhere & " AND cdRelacionamento = " & vcdRelacionamento
                vRecordsetAux.setSQL(vWhere, 2)
                If vRecordsetAux.Exec Then
                    vContainerAux.MoveFirst()
                    ' Strips the deleted account's rows from the in-memory copy. MoveNext runs
                    ' only when a row is kept, so after Delete the loop tests the current position
                    ' again.
                    Do While Not vContainerAux.EOF
                        If vContainerAux.FieldByName(vCampoChave).AsInteger = parcdReceitaDespesa Then
                            vContainerAux.Delete()
                        Else
                            vContainerAux.MoveNext()
                        End If
                    Loop
                    ' Searches the remaining copy for a row whose key column is non-zero, meaning
                    ' another account of the same type is still linked. Example: relationship 7
                    ' holds expenses 10 and 11. Removing 10 leaves 11, the locate succeeds and
                    ' relationship 7 survives. If 10 was its only expense, the locate fails and
                    ' relationship 7 is deleted.
                    vContainerAux.FilterFields = vCampoChave
                    vContainerAux.FilterComparisonOperator(vCampoChave) = enuContainerComparisonOperator.enuNotEqual
                    vContainerAux.Filter.FieldByName(vCampoChave).AsInteger = 0
                    If vContainerAux.FilterLocate Then
                        If parMensagem Then
                            ' Mid from position 3 drops the two-letter prefix of the column name,
                            ' leaving "Receita" or "Despesa" for the message.
                            supSMsgBox("A " & Mid(vCampoChave, 3) & " " & CStr(parcdReceitaDespesa) & " foi excluída do Relacionamento entre Origens e Aplicações """ & vcdRelacionamento & " - " & vdsRelacionamento & """.", MB_OK Or MB_ICONEXCLAMATION)
                        End If
                    Else
                        'Exclui Vários Relacionamentos
                        vWhere = "DELETE from RelOrigemAplicacaoContas "
                        ' The remaining child rows, such as those of the other account type, are
                        ' deleted before the header row in RelOrigemAplicacao, so no account row
                        ' is left pointing at a removed relationship.
                        vWhere = vWhere & " WHERE cdRelacionamento = " & vcdRelacionamento
                        vRecordsetAux.setSQL(vWhere, 2)
                        If vRecordsetAux.Exec Then
                            vWhere = "DELETE from RelOrigemAplicacao "
                            vWhere = vWhere & " WHERE cdCodigo = " & vcdRelacionamento
                            vRecordsetAux.setSQL(vWhere, 2)
                            If vRecordsetAux.Exec Then
                                If parMensagem Then
                                    supSMsgBox("O Relacionamento entre Origens e Aplicações """ & vcdRelacionamento & " - " & vdsRelacionamento & """ será excluído.", MB_OK Or MB_ICONEXCLAMATION)
                                End If
                            Else
                                ' Leaving here keeps the return value empty, which tells the
                                ' caller the removal did not complete.
                                Exit Function
                            End If
                        Else
                            Exit Function
                        End If
                    End If
                    funExcluiDadosRelOrigemAplicacao = Format6(vcdRelacionamento, "00000") & " - " & vdsRelacionamento
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Inserts one RelLRFDespesaPessoal row tying an expense (cdReduzido) to a personnel-spending
    ''' account (cdConta) for a year and level. Month, amounts, entity, power and idTipo are all
    ''' written as zero. The idTipo of 0 is the value funPossuiDespesaPrincipalPessoal looks for.
    ''' The cdEntidade of 0 is what subExcluirGastosPessoal deletes. Returns the result of Executar.
    ''' </summary>
    Public Function funInsereRelacionamentoDespesaPessoal(ByVal parTipoDespesa As Short, ByVal parAno As Short, ByVal parIdNivel As Short, _
        ByVal parCdDespesa As Integer) As Boolean
        Dim vData As New clsContainerDB
        vData.Inicializar("RelLRFDespesaPessoal", 2, 512)
        vData.Servico = enumContainerDBServico.enuInsert
        vData.Data.FieldByName("idPoder").AsInteger = 0
        vData.Data.FieldByName("cdEntidade").AsInteger = 0
        vData.Data.FieldByName("idTipo").AsInteger = 0
        vData.Data.FieldByName("cdConta").AsInteger = parTipoDespesa
        vData.Data.FieldByName("dtAno").AsInteger = parAno
        vData.Data.FieldByName("dtMes").AsInteger = 0
        vData.Data.FieldByName("vlMes").AsCurrency = 0
        vData.Data.FieldByName("cdNivel").AsInteger = parIdNivel
        vData.Data.FieldByName("vlEmpenhado").AsCurrency = 0
        vData.Data.FieldByName("idTipoPessoal").AsInteger = 0
        vData.Data.FieldByName("cdReduzido").AsInteger = parCdDespesa
        funInsereRelacionamentoDespesaPessoal = vData.Executar
    End Function

    ''' <summary>
    ''' Returns the RPPS unit list from funRetornaUGsRPPS, or the text "0" when that list is empty.
    ''' The function is called a second time to fetch the value it returns.
    ''' </summary>
    Private Function funBuscaUGRPPS() As String
        funBuscaUGRPPS = "0"
        If Len6(funRetornaUGsRPPS()) > 0 Then funBuscaUGRPPS = funRetornaUGsRPPS()
    End Function

    ''' <summary>
    ''' Deletes personnel rows of one record type and year. Extra filters apply only when their
    ''' values are positive. A parCdDespesa of "0" or non-numeric text (Val gives 0) removes every
    ''' expense of that type and year. Only rows with cdEntidade 0 are touched, matching what
    ''' funInsereRelacionamentoDespesaPessoal writes.
    ''' </summary>
    Public Sub subExcluirGastosPessoal(ByVal parCdDespesa As String, ByVal pardtAno As Short, ByVal parTipoRegistro As EnumTipoDespesaComPessoal, _
                                       Optional ByVal parTipoDado As EnumContaGastosComPessoal = 0)
        Dim vWhere As String = ""

        vWhere = " DELETE FROM RelLRFDespesaPessoal"
        vWhere = vWhere & " WHERE idTipo = " & parTipoRegistro
        vWhere = vWhere & "   AND dtAno = " & pardtAno
        If Val(parCdDespesa) > 0 Then
            vWhere = vWhere & " AND cdReduzido = " & Val(parCdDespesa)
        End If
        ' The default parTipoDado of 0 leaves out the cdConta filter, so all account types are
        ' included.
        If Val(parTipoDado) > 0 Then
            vWhere = vWhere & " AND cdConta = " & Val(parTipoDado)
        End If
        vWhere = vWhere & " AND cdEntidade = 0"
        supExecutaSQL(vWhere, 0, glbDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Uses the same type, year, expense and account filters as subExcluirGastosPessoal but has no
    ''' cdEntidade condition. Its result is True when at least one row matches. No return type is
    ''' declared, so the Boolean comes back as Object.
    ''' </summary>
    Public Function funPossuiRegistrosGastosPessoal(ByVal parCdDespesa As String, ByVal pardtAno As Short, ByVal parTipoRegistro As EnumTipoDespesaComPessoal, _
                                       Optional ByVal parTipoDado As EnumContaGastosComPessoal = 0)
        Dim vWhere As String = "SELECT idTipo FROM RelLRFDespesaPessoal WHERE "
        Dim vRS As DAORecordset
        Dim vUGRPPS As String = funBuscaUGRPPS()
        funPossuiRegistrosGastosPessoal = False

        vWhere = vWhere & " idTipo = " & parTipoRegistro
        vWhere = vWhere & " AND dtAno = " & pardtAno
        If Val(parCdDespesa) > 0 Then
            vWhere = vWhere & " AND cdReduzido = " & Val(parCdDespesa)
        End If
        If Val(parTipoDado) > 0 Then
            vWhere = vWhere & " AND cdConta = " & Val(parTipoDado)
        End If
        ' No caso da exclusão das Despesas Secundárias, somente as da UG RPPS são excluidas
        If (parCdDespesa = "0") And (parTipoDado = EnumContaGastosComPessoal.DespSecundaria) Then
            ' For the "all secondary expenses" case, the check is narrowed to codes whose
            ' principal or secondary expense belongs to an RPPS unit. The clause opens with "AND
            ' (", and the final "))))" closes both IN subqueries, the inner OR group and that
            ' outer group.
            If Not InInt(0, vUGRPPS) Then
                vWhere = vWhere & " AND (cdReduzido in ( SELECT cdDespesa From DESPESA WHERE CDUNIDADEGESTORA IN (" & vUGRPPS & ")) "
                vWhere = vWhere & "  OR (cdReduzido in ( SELECT cdDespesaSecundaria From DESPESASECUNDARIA WHERE CDUNIDADEGESTORA IN (" & vUGRPPS & "))))"
            End If
        End If
        ' The forward-only recordset is only tested for EOF to learn whether any row exists, then
        ' closed straight away.
        If (Not supCreateRecordset(vWhere, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, vRS)) = 0 Then
            funPossuiRegistrosGastosPessoal = Not vRS.EOF
            vRS.Close()
        End If
    End Function

    ''' <summary>
    ''' True when the expense code has an idTipo 0 row in any year. Non-numeric text passes through
    ''' Val as 0.
    ''' </summary>
    Public Function funPossuiDespesaPrincipalPessoal(ByVal parCdDespesa As String) As Boolean
        Dim vWhere As String = "SELECT * FROM RelLRFDespesaPessoal"
        Dim vRS As DAORecordset
        funPossuiDespesaPrincipalPessoal = False

        vWhere = vWhere & " WHERE idTipo = " & 0 'para diferenciar da Secundária
        vWhere = vWhere & " AND cdReduzido = " & Val(parCdDespesa)
        If (Not supCreateRecordset(vWhere, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, vRS)) = 0 Then
            funPossuiDespesaPrincipalPessoal = Not vRS.EOF
            vRS.Close()
        End If
    End Function

    ''' <summary>
    ''' True when any secondary expense under the given principal has an idTipo 0 personnel row. The
    ''' rows are matched through cdReduzido = cdDespesaSecundaria, with no year or unit filter.
    ''' </summary>
    Public Function funPossuiDespesaSecundariaPessoal(ByVal parCdDespesa As Integer) As Boolean
        Dim vWhere As String = "SELECT * FROM RelLRFDespesaPessoal, DespesaSecundaria"
        Dim vRS As DAORecordset
        funPossuiDespesaSecundariaPessoal = False

        vWhere = vWhere & " WHERE RelLRFDespesaPessoal.idTipo = " & 0 'para diferenciar da Secundária
        vWhere = vWhere & " AND RelLRFDespesaPessoal.cdReduzido = DespesaSecundaria.cdDespesaSecundaria"
        vWhere = vWhere & " AND DespesaSecundaria.cdDespesa = " & Val(parCdDespesa)

        If (Not supCreateRecordset(vWhere, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, vRS)) = 0 Then
            funPossuiDespesaSecundariaPessoal = Not vRS.EOF
            vRS.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds a per-user table of selectable expenses, named "QueryDespesa" plus the suffix plus
    ''' the user code. For example, suffix "TMP" and user 15 give "QueryDespesaTMP15". It returns
    ''' that name, or leaves the result as Nothing when creation fails.
    ''' </summary>
    Public Function funCriaTemporariaDespesaPessoal(Optional ByVal parNomeAdicional As String = "", Optional ByVal pardtAno As Short = 0) As String
        Dim vNomeTabela As String

        vNomeTabela = "QueryDespesa" & parNomeAdicional & CStr(glbCdUsuario)
        ' glbSQL is a shared global and is overwritten here, first with the DROP and then with the
        ' SELECT INTO. The empty If ignores a failed drop, as happens when the table does not
        ' exist yet.
        glbSQL = "DROP TABLE " & vNomeTabela
        'Elimina a tabela temporária
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTemporaryTable, glbPlataforma) Then
        End If

        'Cria a tabela temporária (seleciona todas as despesas principais que NÃO
        'possuem Secundárias
        glbSQL = " SELECT * INTO " & vNomeTabela & " FROM ( "
        ' The column list must match the secondary SELECT below in count and order. The UNION
        ' places cdDespesaSecundaria in the position named cdDespesa by this first SELECT.
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, cdDespesa, cdOrgao, cdunidade, cdFuncao, cdPrograma, "
        glbSQL = glbSQL & " cdSubprograma, cdDestino, cdProjetoAtividade, cdSubProjetoSubAtividade, "
        glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, "
        glbSQL = glbSQL & " cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, "
        glbSQL = glbSQL & " idNaturezaDespesa "
        glbSQL = glbSQL & " FROM Despesa "
        ' In "TMP" mode a principal expense is hidden only when one of its secondaries already has
        ' a personnel row (idTipo 0, month 0). In any other mode every principal that has a
        ' secondary is hidden, whether linked or not.
        If parNomeAdicional = "TMP" Then
            'Não pode listar as despesas principais que possuem despesas secundárias
            glbSQL = glbSQL & " WHERE NOT EXISTS (SELECT cdUnidadeGestora, cdDespesa, cdDespesaSecundaria "
            glbSQL = glbSQL & "                     FROM DespesaSecundaria, RelLrfDespesaPessoal "
            glbSQL = glbSQL & "                    WHERE Despesa.cdDespesa = DespesaSecundaria.cdDespesa "
            glbSQL = glbSQL & "                      AND DespesaSecundaria.cdDespesaSecundaria = RelLrfDespesaPessoal.cdReduzido"
            glbSQL = glbSQL & "                      AND RelLRFDespesaPessoal.idTipo = 0"
            ' A year of 0 drops the year condition, so a link in any year counts.
            If pardtAno > 0 Then
                glbSQL = glbSQL & "                   AND RelLRFDespesaPessoal.dtAno = " & pardtAno
            End If
            glbSQL = glbSQL & "                      AND RelLRFDespesaPessoal.dtMes = 0"
            glbSQL = glbSQL & "                      AND Despesa.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora)"
        Else
            glbSQL = glbSQL & " WHERE NOT EXISTS (SELECT * FROM DespesaSecundaria "
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = DespesaSecundaria.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora)"
        End If
        'Seleciona as despesas secundárias
        glbSQL = glbSQL & " UNION SELECT cdUnidadeGestora, cdDespesaSecundaria, cdOrgao, cdUnidade, "
        glbSQL = glbSQL & " cdFuncao, cdPrograma, cdSubprograma, cdDestino, cdProjetoAtividade, cdSubProjetoSubAtividade, "
        glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, "
        glbSQL = glbSQL & " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, "
        glbSQL = glbSQL & " idNaturezaDespesa "
        glbSQL = glbSQL & " FROM DespesaSecundaria"
        ' In "TMP" mode a secondary is hidden when its principal already has a personnel row.
        ' Together with the rule above, once either level of an expense is linked the other level
        ' is not offered. Other modes list every secondary.
        If parNomeAdicional = "TMP" Then
            'Não pode listar as despesas secundárias que já possuem uma despesa principal em Gastos com Pessoal
            glbSQL = glbSQL & " WHERE NOT EXISTS (SELECT cdUnidadeGestora, cdDespesa "
            glbSQL = glbSQL & "                     FROM Despesa, RelLrfDespesaPessoal "
            glbSQL = glbSQL & "                    WHERE DespesaSecundaria.cdDespesa = Despesa.cdDespesa "
            glbSQL = glbSQL & "                      AND Despesa.cdDespesa = RelLrfDespesaPessoal.cdReduzido"
            glbSQL = glbSQL & "                      AND RelLRFDespesaPessoal.idTipo = 0"
            If pardtAno > 0 Then
                glbSQL = glbSQL & "                   AND RelLRFDespesaPessoal.dtAno = " & pardtAno
            End If
            glbSQL = glbSQL & "                      AND RelLRFDespesaPessoal.dtMes = 0"
            glbSQL = glbSQL & "                      AND Despesa.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora)"
        End If
        ' SELECT INTO from a subquery needs a derived-table alias, so the union is wrapped and
        ' named Tabela.
        glbSQL = glbSQL & " ) Tabela "

        'Cria o RecordSet
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuTemporaryTable, glbPlataforma) Then
            ' On failure the mouse pointer is reset to default and no table name is returned.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Else
            funCriaTemporariaDespesaPessoal = vNomeTabela
        End If
    End Function

    ''' <summary>
    ''' Maps a comparison type to the revenue column summed by funRetornaValorReceita. Both
    ''' "Arrecadado" types read the same collected-revenue column and differ only on the expense
    ''' side. A value outside the six cases returns "".
    ''' </summary>
    Public Function funRetornaCampoValorReceita(ByVal parTipoValor As enumTipoValorRelacionamento) As String
        funRetornaCampoValorReceita = ""

        Select Case parTipoValor
            Case enumTipoValorRelacionamento.Previsao_x_Fixacao_Inicial : funRetornaCampoValorReceita = "vlOI_Receita_Total_Liquido"
            Case enumTipoValorRelacionamento.Previsao_x_Fixacao_Atualizada : funRetornaCampoValorReceita = "vlReceitaPrevistaLiquida"
            Case enumTipoValorRelacionamento.Arrecadado_x_Empenhado : funRetornaCampoValorReceita = "vlReceitaArrecadadaLiquida"
            Case enumTipoValorRelacionamento.Arrecadado_x_Liquidado : funRetornaCampoValorReceita = "vlReceitaArrecadadaLiquida"
            Case enumTipoValorRelacionamento.Previsao_Receita_Inicial_x_Despesa_Empenhada : funRetornaCampoValorReceita = "vlOI_Receita_Total_Liquido"
            Case enumTipoValorRelacionamento.Previsao_da_Receita_Atualizada_x_Despesa_Empenhada : funRetornaCampoValorReceita = "vlReceitaPrevistaLiquida"
        End Select
    End Function

    ''' <summary>
    ''' Sums the mapped revenue column for one revenue and unit with dtMovimento between the two
    ''' dates, both ends included. The dates are formatted by funSQLAjustaData. The result stays 0
    ''' when the query does not run.
    ''' </summary>
    Public Function funRetornaValorReceita(ByVal parcdReceita As Integer, ByVal parCdUG As Short, ByVal parTipoValor As enumTipoValorRelacionamento _
            , ByVal parDataInicial As String, ByVal parDataFinal As String) As Decimal
        Dim vSQL As String = ""
        Dim vCampo As String = funRetornaCampoValorReceita(parTipoValor)
        Dim vRsAuxiliar As New RecordSetFinanceira

        funRetornaValorReceita = 0
        vSQL = "SELECT SUM(" & vCampo & ") as vlReceita FROM QuerySaldoReceita WHERE "
        vSQL &= " cdUnidadeGestora = " & parCdUG & " AND cdReceita = " & parcdReceita
        vSQL &= " AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        vRsAuxiliar.setSQL(vSQL, 2)
        If vRsAuxiliar.Exec Then
            funRetornaValorReceita = vRsAuxiliar("vlReceita")
        End If
        vRsAuxiliar = Nothing
    End Function

    ''' <summary>
    ''' Expense counterpart of funRetornaCampoValorReceita. For example, Arrecadado_x_Liquidado
    ''' pairs vlReceitaArrecadadaLiquida with vlLiquidadoMenosEstorno, and Arrecadado_x_Empenhado
    ''' pairs it with vlEmpenhadoLiquido.
    ''' </summary>
    Public Function funRetornaCampoValorDespesa(ByVal parTipoValor As enumTipoValorRelacionamento) As String
        funRetornaCampoValorDespesa = ""

        Select Case parTipoValor
            Case enumTipoValorRelacionamento.Previsao_x_Fixacao_Inicial : funRetornaCampoValorDespesa = "vlOrcadoMenosEstorno"
            Case enumTipoValorRelacionamento.Previsao_x_Fixacao_Atualizada : funRetornaCampoValorDespesa = "vlTotalDeCreditosMenosEstorno"
            Case enumTipoValorRelacionamento.Arrecadado_x_Empenhado : funRetornaCampoValorDespesa = "vlEmpenhadoLiquido"
            Case enumTipoValorRelacionamento.Arrecadado_x_Liquidado : funRetornaCampoValorDespesa = "vlLiquidadoMenosEstorno"
            Case enumTipoValorRelacionamento.Previsao_Receita_Inicial_x_Despesa_Empenhada : funRetornaCampoValorDespesa = "vlEmpenhadoLiquido"
            Case enumTipoValorRelacionamento.Previsao_da_Receita_Atualizada_x_Despesa_Empenhada : funRetornaCampoValorDespesa = "vlEmpenhadoLiquido"
        End Select
    End Function

    ''' <summary>
    ''' Same query shape as funRetornaValorReceita, run over QuerySaldoDespesa with the expense
    ''' column.
    ''' </summary>
    Public Function funRetornaValorDespesa(ByVal parCdDespesa As Integer, ByVal parCdUG As Short, ByVal parTipoValor As enumTipoValorRelacionamento _
            , ByVal parDataInicial As String, ByVal parDataFinal As String) As Decimal
        Dim vSQL As String = ""
        Dim vCampo As String = funRetornaCampoValorDespesa(parTipoValor)
        Dim vRsAuxiliar As New RecordSetFinanceira

        funRetornaValorDespesa = 0
        vSQL = "SELECT SUM(" & vCampo & ") as vlDespesa FROM QuerySaldoDespesa WHERE "
        vSQL &= " cdUnidadeGestora = " & parCdUG & " AND cdDespesa = " & parCdDespesa
        vSQL &= " AND dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        vRsAuxiliar.setSQL(vSQL, 2)
        If vRsAuxiliar.Exec Then
            funRetornaValorDespesa = vRsAuxiliar("vlDespesa")
        End If
        vRsAuxiliar = Nothing
    End Function

    ''' <summary>
    ''' Builds a WHERE fragment for RelOrigemAplicacao under alias A. With only funds 3 and 5 on a
    ''' revenue filter, the result is "A.cdCodigo IN(SELECT cdRelacionamento FROM
    ''' RelOrigemAplicacaoContas WHERE (cdReceita &gt; 0 AND cdReceita IN(SELECT cdReceita FROM
    ''' Receita WHERE cdFonteRecurso IN (3,5))))". An empty filter returns "".
    ''' </summary>
    Public Function funRetornaWhereFiltroRelacionamento(ByVal parFiltroObj As clsFiltro, ByVal parTipo As enumTipoContaRelacionamento) As String
        Dim vWhere As String = ""
        Dim vWhereAplicacao As String = ""
        Dim vWhereOrigem As String = ""
        Dim vWhereCategoria As String = ""
        Dim vWhereFonteRecurso As String = ""
        Dim vWhereAplicacaoDespesa As String = ""

        ' The GFR and FR prefixes match the aliases in the queries built by subCarregaFontes. The
        ' "A" prefix used further down matches the outer alias of A.cdCodigo.
        Dim vWhereFonte As String = parFiltroObj.funGeraWhere("GFR", enuCamposDoFiltro.grupoFonte)
        Dim vWhereFR As String = parFiltroObj.funGeraWhere("FR", enuCamposDoFiltro.fonteRecurso)
        Dim vWhereNRF As String = ""
        Dim vWhereFonteRecursoTMP As String = parFiltroObj.funGeraWhere("", enuCamposDoFiltro.cnAplicacao)

        Dim vContainerFonteRecursoTemporario As SULibrary.clsContainer
        Dim vStringFonteRecursos As String

        vWhereCategoria = parFiltroObj.funGeraWhere("", enuCamposDoFiltro.cnCategoriaEconom)

        ' The origin filter reads the revenue or the expense nature field, depending on the
        ' account type.
        If parTipo = enumTipoContaRelacionamento.enuContaReceita Then
            vWhereOrigem = parFiltroObj.funGeraWhere("", enuCamposDoFiltro.cnNatureza)
        Else
            vWhereOrigem = parFiltroObj.funGeraWhere("", enuCamposDoFiltro.cnNaturezaDespesa)
        End If

        ' -------------------------------------------------- Montagem de FR
        vContainerFonteRecursoTemporario = New SULibrary.clsContainer
        vStringFonteRecursos = ""
        ' The container gathers fund codes from both the explicit fund filter and the fund-group
        ' filter. The Join turns them into a comma list such as "3,5,8" for the IN clause below.
        vContainerFonteRecursoTemporario.AddField("cdFonteRecurso", enuContainerDataType.enuContainerLong)
        If vWhereFR <> "" Then
            ' The two sources are loaded in separate calls because subCarregaFontes uses its group
            ' argument only when the fund argument is empty.
            subCarregaFontes(vContainerFonteRecursoTemporario, vWhereFR, "")
        End If
        If vWhereFonte <> "" Then
            subCarregaFontes(vContainerFonteRecursoTemporario, "", vWhereFonte)
        End If
        vStringFonteRecursos = vContainerFonteRecursoTemporario.FieldByName("cdFonteRecurso").Join(",")
        ' -------------------------------------------------- Fim de montagem de where de fr

        vWhere = ""

        vWhereNRF = parFiltroObj.funGeraWhere("A", enuCamposDoFiltro.nNatureza)
        vWhereAplicacao = parFiltroObj.funGeraWhere("A", enuCamposDoFiltro.aplicacao)

        ' Nature and application clauses apply to the relationship itself, so they are ANDed
        ' straight onto vWhere rather than placed in the account subquery.
        If vWhereAplicacao <> "" Then vWhereNRF = funAdicionaWhere(vWhereNRF, vWhereAplicacao)
        If vWhereNRF <> "" Then vWhere = funAdicionaWhere(vWhere, vWhereNRF)

        ' Category LIKE patterns are replaced by exact comparisons on the formatted nature code;
        ' see funRetornaWhereCategoria.
        If vWhereCategoria <> "" Then vWhereCategoria = funRetornaWhereCategoria(vWhereCategoria, parTipo)

        ' The account subquery is added only when at least one account-level filter exists.
        ' Otherwise the result holds just the nature and application clauses.
        If vStringFonteRecursos <> "" Or vWhereFonteRecursoTMP <> "" Or vWhereCategoria <> "" Or vWhereOrigem <> "" Then
            vWhereAplicacaoDespesa = "A.cdCodigo IN(SELECT cdRelacionamento FROM RelOrigemAplicacaoContas WHERE "

            If parTipo = enumTipoContaRelacionamento.enuContaReceita Then
                vWhereAplicacaoDespesa = vWhereAplicacaoDespesa & "(cdReceita > 0 AND cdReceita IN(SELECT cdReceita FROM Receita WHERE "
            End If
            If parTipo = enumTipoContaRelacionamento.enuContaDespesa Then
                vWhereAplicacaoDespesa = vWhereAplicacaoDespesa & "(cdDespesa > 0 AND cdDespesa IN(SELECT cdDespesa FROM Despesa WHERE "
            End If

            vWhereFonteRecurso = ""

            If vStringFonteRecursos <> "" Then
                vWhereFonteRecurso = funAdicionaWhere(vWhereFonteRecurso, "cdFonteRecurso IN (" & vStringFonteRecursos & ")")
            End If
            If vWhereFonteRecursoTMP <> "" Then
                ' The application clause is changed to compare the code returned by the PPA
                ' database function. The first Replace inserts the PREFIXOPPA placeholder and the
                ' second replaces PREFIXO with glbPrefixoPPA. Prefix "X", for example, yields
                ' XPPA.dbo.funRetornacdAplicacao(cdAplicacao). The order of the two Replaces
                ' matters.
                vWhereFonteRecursoTMP = Replace(vWhereFonteRecursoTMP, "cdAplicacao", "PREFIXOPPA.dbo.funRetornacdAplicacao(cdAplicacao)")
                vWhereFonteRecursoTMP = Replace(vWhereFonteRecursoTMP, "PREFIXO", glbPrefixoPPA)
                vWhereFonteRecurso = funAdicionaWhere(vWhereFonteRecurso, vWhereFonteRecursoTMP)
            End If
            If vWhereCategoria <> "" Then
                vWhereFonteRecurso = funAdicionaWhere(vWhereFonteRecurso, vWhereCategoria)
            End If
            If vWhereOrigem <> "" Then
                vWhereFonteRecurso = funAdicionaWhere(vWhereFonteRecurso, vWhereOrigem)
            End If
            ' The three closing parentheses close, in turn, the inner IN(, the "(cdX > 0" group
            ' and the outer IN(.
            vWhereAplicacaoDespesa = vWhereAplicacaoDespesa & vWhereFonteRecurso & ")))"
            vWhere = funAdicionaWhere(vWhere, vWhereAplicacaoDespesa)
        End If
        funRetornaWhereFiltroRelacionamento = vWhere
        vContainerFonteRecursoTemporario = Nothing
    End Function

    ''' <summary>
    ''' Appends fund codes matching a fund filter or, only when that is empty, a fund-group filter.
    ''' The container must already have the cdFonteRecurso field.
    ''' </summary>
    Public Sub subCarregaFontes(ByVal parContainer As SULibrary.clsContainer, ByVal parWhereFonteRecursos As String, ByVal parWhereGrupoFR As String)
        Dim vRSAuxiliar As New RecordSetFinanceira
        Dim vWhere As String = ""
        Dim cdFonteRecurso As Integer

        If parWhereFonteRecursos <> "" Then
            vWhere = "SELECT FR.cdFonteRecurso FROM QueryFonteRecurso FR WHERE " & parWhereFonteRecursos
        Else
            If parWhereGrupoFR <> "" Then
                vWhere = "Select GFR.cdFonteRecurso from QueryGrupoFonteRecurso_FonteRecurso GFR WHERE " & parWhereGrupoFR
            End If
        End If
        vRSAuxiliar.setSQL(vWhere, 2)
        ' A failed or empty query leaves the container unchanged.
        If Not vRSAuxiliar.Exec Or vRSAuxiliar.EOF Then
            Exit Sub
        End If
        Do While Not vRSAuxiliar.EOF
            'Para cada FR encontrada, verifica se já faz parte do container. Se não fizer parte, inclui.
            cdFonteRecurso = vRSAuxiliar("cdFonteRecurso")
            ' Locate keeps the list free of duplicates, so a fund found by both the fund filter
            ' and the group filter appears once in the joined string.
            If Not parContainer.Locate("cdFonteRecurso", cdFonteRecurso) Then
                'Se não localizar a FR, adiciona no container
                parContainer.Insert()
                parContainer.FieldByName("cdFonteRecurso").AsInteger = cdFonteRecurso
            End If
            vRSAuxiliar.MoveNext()
        Loop
        vRSAuxiliar = Nothing
    End Sub

    ''' <summary>
    ''' Example: ("a=1", "b=2") gives "a=1 AND b=2", and ("", "b=2") gives "b=2". Clauses are not
    ''' wrapped, so any clause containing OR must bring its own parentheses, as
    ''' funRetornaWhereCategoria does.
    ''' </summary>
    Public Function funAdicionaWhere(ByVal parVarWhere As String, ByVal parClausula As String) As String
        If parVarWhere <> "" Then
            funAdicionaWhere = parVarWhere & " AND " & parClausula
        Else
            funAdicionaWhere = parClausula
        End If
    End Function

    ''' <summary>
    ''' Takes each "like '…%" prefix from the category clause, pads it to the full nature mask and
    ''' ORs one exact comparison per prefix. The result is wrapped in parentheses. No return type is
    ''' declared. After an error the message is shown and the result is left as Nothing.
    ''' </summary>
    Private Function funRetornaWhereCategoria(ByVal parWhere As String, _
            ByVal parTipoCategoria As enumTipoCategoriaEconomica)
        Dim vPosicao As Integer
        Dim vCategoria As String = ""
        Dim vCategoriaFinal As String = ""
        Dim vcont As New SULibrary.clsContainer
        Dim vMascara As String = ""

        Dim vNatureza As New clsNaturezaReceita
        Dim vNaturezaDespesa As New clsNaturezaDespesa
        Try
            If parTipoCategoria = enumTipoCategoriaEconomica.catreceita Then
                'Carrega a máscara da estrutura da Natureza de Receita.
                vNatureza.CarregaVigenciaNatureza("01/01/" & glbExercicio)
                vMascara = vNatureza.VigenciaNaturezaReceita.funRetornaMascaraEdicao()
                vNatureza = Nothing
            Else
                'Carrega a máscara da estrutura da Natureza de Despesa.
                vNaturezaDespesa.CarregaVigenciaNatureza("01/01/" & glbExercicio)
                vMascara = vNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao()
                vNaturezaDespesa = Nothing
            End If
            vMascara = Replace(vMascara, "#", "0")

            vCategoriaFinal = parWhere
            vcont.AddField("Categoria", enuContainerDataType.enuContainerString)

            ' Each pass cuts the text just after "like '" (6 characters) and takes everything up
            ' to the first "%". For example, "x like '31%' OR x like '4%'" yields "31" and then
            ' "4".
            vPosicao = InStr(1, vCategoriaFinal, "like '")
            Do While vPosicao > 0
                vCategoriaFinal = Mid(vCategoriaFinal, vPosicao + 6, Len6(vCategoriaFinal))
                vCategoria = Mid(vCategoriaFinal, 1, InStr(1, vCategoriaFinal, "%") - 1)
                vPosicao = InStr(1, vCategoriaFinal, "like '")
                vcont.Insert()
                vcont.FieldByName("Categoria").AsString = vCategoria
            Loop
            vCategoriaFinal = ""
            vcont.MoveFirst()
            Do While vcont.EOF = False
                vCategoria = vcont.FieldByName("Categoria").AsString
                vCategoria = funFormataNivel(vCategoria, vMascara)
                If vCategoriaFinal <> "" Then vCategoriaFinal = vCategoriaFinal & " OR "
                vCategoriaFinal = vCategoriaFinal & funMontaWhereCategoria(parTipoCategoria, vCategoria)
                vcont.MoveNext()
            Loop
            funRetornaWhereCategoria = "(" & vCategoriaFinal & ")"
            vcont = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_OK + MB_ICONSTOP)
            Exit Function
        End Try
    End Function

    Private Function funFormataNivel(ByVal parCategoria As String, ByVal parMascara As String) As String
        Dim vSplit As Object
        Dim vNivel As Integer
        Dim vNivelAux As String = ""
        Dim vCategoriaAux As String = parCategoria

        Dim vCategoriaFinal As String = ""
        Dim vTamNivel As Short

        vSplit = Split6(parMascara, ".")

        For vNivel = 0 To UBound6(vSplit)
            vTamNivel = Len6(vSplit(vNivel))
            If vCategoriaAux <> "" Then
                vNivelAux = Mid(vCategoriaAux, 1, vTamNivel)
                vCategoriaAux = Right(vCategoriaAux, Len6(vCategoriaAux) - vTamNivel)
            Else
                vNivelAux = vSplit(vNivel)
            End If
            If vCategoriaFinal <> "" Then vCategoriaFinal = vCategoriaFinal & "."
            vCategoriaFinal = vCategoriaFinal & vNivelAux
        Next
        funFormataNivel = vCategoriaFinal
    End Function

    ''' <summary>
    ''' Both receita and despesa go through the same PPA function, funRetornacdNaturezaReceita, and
    ''' only the argument column differs. With prefix "X" and a despesa category, the result is
    ''' (XPPA.dbo.funRetornacdNaturezaReceita(idNaturezaDespesa) = the category quoted by
    ''' funSQLAjustaString).
    ''' </summary>
    Private Function funMontaWhereCategoria(ByVal parTipoCategoria As enumTipoCategoriaEconomica, _
                                            ByVal parCategoria As String) As String
        Dim vAux As String
        vAux = glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaReceita("
        If parTipoCategoria = enumTipoCategoriaEconomica.catreceita Then
            vAux = vAux & "idNaturezaReceita"
        Else
            If parTipoCategoria = enumTipoCategoriaEconomica.catdespesa Then
                vAux = vAux & "idNaturezaDespesa"
            End If
        End If
        vAux = vAux & ") = " & funSQLAjustaString(parCategoria)
        funMontaWhereCategoria = "(" & vAux & ")"
    End Function
End Module
