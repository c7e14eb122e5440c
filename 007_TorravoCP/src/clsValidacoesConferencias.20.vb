' Runs monthly consistency checks for the management units in glfinGrupoUnidadeGestora; each check
' returns True when it finds no violation. Most checks build SQL text, run it on
' glbDatabaseMvtoODBC through supConsultaSQL and treat an empty recordset as a pass. With no
' container they select only the distinct units involved and hand the open recordset to
' subGravaValidacaoResultadoUG before closing it. With a container they select labelled detail
' columns and load the rows into it. funValidate_VC50 instead compares live schema constraints and
' columns of several databases with expected lists, using funValidaBase.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsValidacoesConferencias


    ''' <summary>
    ''' Verifica se existe saldo disponível na Dotação
    ''' </summary>
    Public Function funValidate_VC47(Optional parContainer As clsContainer = Nothing) As Boolean
        'Objetos de trabalho
        Dim varMultiSentencaSQL As String

        Dim varRecordsetValidacao As DAORecordset

        ' Holds the recordset's EOF state right after the query: True means no expense has a
        ' negative available balance. It is both recorded and returned.
        Dim fuVC47 As Boolean

        'Inicializações
        varMultiSentencaSQL = ""
        '
        'Select Para Validação
        If parContainer Is Nothing Then
            ' Summary mode needs only the units that have a problem. The detail branch selects
            ' columns whose quoted aliases are the captions of the rows shown to the user.
            varMultiSentencaSQL = "SELECT DISTINCT cdUnidadeGestora "
        Else
            varMultiSentencaSQL = varMultiSentencaSQL & " SELECT  "
            varMultiSentencaSQL = varMultiSentencaSQL & "       cdUnidadeGestora 'UG', "
            varMultiSentencaSQL = varMultiSentencaSQL & "	   DSP.cdDespesa 'Despesa', "
            varMultiSentencaSQL = varMultiSentencaSQL & "       cdNaturezaDespesa 'Natureza Despesa', "
            varMultiSentencaSQL = varMultiSentencaSQL & "       dsNaturezaDespesa 'Descrição', "
            ' Available balance is updated appropriation minus net commitments minus reserved
            ' minus blocked. For example, 1000 − 700 − 200 − 150 = −50, so that expense is
            ' reported.
            varMultiSentencaSQL = varMultiSentencaSQL & "       ( DotacaoAtualizada - EmpenhadoLiquido - SaldoReservado - SaldoBloqueado)  'Saldo Disponível' "
        End If


        varMultiSentencaSQL = varMultiSentencaSQL & " FROM "
        varMultiSentencaSQL = varMultiSentencaSQL & "    (SELECT  "
        varMultiSentencaSQL = varMultiSentencaSQL & "		  cdDespesa, "
        varMultiSentencaSQL = varMultiSentencaSQL & "          (CreditoSuplementar + CreditoEspecial + CreditoExtraOrdinario) TotalCreditosAdicionais, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		  DotacaoInicial, "

        varMultiSentencaSQL = varMultiSentencaSQL & "          CorrecaoOrcamento, "
        ' DotacaoInicial already subtracts vlCorrecaoOrcamento, so adding CorrecaoOrcamento here
        ' restores it. With vlOrcadoMenosEstorno 1000 and correction 100: DotacaoInicial is 900,
        ' and 900 + 100 gives 1000 before credits and reductions.
        varMultiSentencaSQL = varMultiSentencaSQL & "          (DotacaoInicial + CreditoSuplementar + CreditoEspecial + CreditoExtraOrdinario - ReducaoCreditos + CorrecaoOrcamento) DotacaoAtualizada, "
        varMultiSentencaSQL = varMultiSentencaSQL & "          (EmpenhadoBruto - EmpenhadoEstorno) EmpenhadoLiquido, "

        varMultiSentencaSQL = varMultiSentencaSQL & "          SaldoReservado, "
        varMultiSentencaSQL = varMultiSentencaSQL & "          SaldoBloqueado "

        varMultiSentencaSQL = varMultiSentencaSQL & "    FROM "
        varMultiSentencaSQL = varMultiSentencaSQL & "     (SELECT  "
        varMultiSentencaSQL = varMultiSentencaSQL & "		SDESP.cdDespesa, "
        ' COALESCE turns a SUM over no rows into 0 instead of NULL. A NULL here would make the
        ' outer balance NULL, and the `< 0` filter would silently drop that expense.
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlOrcadoMenosEstorno - sdesp.vlCorrecaoOrcamento) , 0) AS DotacaoInicial, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlCreditoSuplementarMenosEstorno) , 0) AS CreditoSuplementar, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlCreditoEspecialMenosEstorno) , 0) AS CreditoEspecial, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlCreditoExtraordinarioMenosEstorno) , 0) AS CreditoExtraordinario, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlReducaoOrcamentariaMenosEstorno) , 0) ReducaoCreditos, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlCorrecaoOrcamento) , 0) CorrecaoOrcamento, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlEmpenhadoBruto) , 0) AS EmpenhadoBruto, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlAnulado - sdesp.vlEstornoAnulado) , 0) EmpenhadoEstorno, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlEmliquidacaoMenosEstornoNaoLiquidado) , 0) AS EmLiquidacao, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlLiquidado) , 0) AS LiquidadoBruto, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlEstornoLiquidado) , 0) AS LiquidadoEstorno, "
        varMultiSentencaSQL = varMultiSentencaSQL & "        COALESCE (SUM (sdesp.vlLiquidadoMenosEstorno) , 0) AS LiquidadoLiquido, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlRetencao) , 0) AS RetidoBruto, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlEstornoRetencao) , 0) AS RetidoEstorno, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlPagoFinanceiro) , 0) AS PagoFinanceiroBruto, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlEstornoPagoFinanceiro) , 0) AS PagoFinanceiroEstorno, "
        ' This line holds two aggregates; SaldoReservado is the one the outer balance uses.
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlPagoMenosEstorno) , 0) AS TotalPago,COALESCE (SUM (sdesp.vlReservaDeDotacaoMenosEstorno) , 0) AS SaldoReservado, "
        varMultiSentencaSQL = varMultiSentencaSQL & "		COALESCE (SUM (sdesp.vlBloqueadoMenosEstorno) , 0) AS SaldoBloqueado "
        varMultiSentencaSQL = varMultiSentencaSQL & "      FROM DATAVIEW_SALDO_DESPESA SDESP  "
        ' The inner query groups only by cdDespesa, so the join to UnidadeGestora only requires
        ' the unit to exist. Filtering by unit happens in the outer WHERE, where cdUnidadeGestora
        ' comes from DATAVIEW_DESPESA.
        varMultiSentencaSQL = varMultiSentencaSQL & "		INNER JOIN UnidadeGestora UGEST ON UGEST.cdUnidadeGestora = SDESP.cdUnidadeGestora "
        ' There is no lower date bound, so balances accumulate from the first movement up to the
        ' last day of month glfMesRegra.
        varMultiSentencaSQL = varMultiSentencaSQL & "      WHERE sdesp.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra))
        varMultiSentencaSQL = varMultiSentencaSQL & "	  GROUP BY sdesp.cdDespesa "
        varMultiSentencaSQL = varMultiSentencaSQL & "         ) A "
        varMultiSentencaSQL = varMultiSentencaSQL & "	) DSP  "
        varMultiSentencaSQL = varMultiSentencaSQL & "   INNER JOIN DATAVIEW_DESPESA AS DS "
        varMultiSentencaSQL = varMultiSentencaSQL & "   on DSP.cdDespesa = DS.cdDespesa "
        varMultiSentencaSQL = varMultiSentencaSQL & "	WHERE  "
        ' The value is concatenated right after In, so glfinGrupoUnidadeGestora must already be a
        ' complete parenthesised SQL list.
        varMultiSentencaSQL = varMultiSentencaSQL & " cdUnidadeGestora In " & glfinGrupoUnidadeGestora
        ' The balance expression is repeated because a SELECT alias cannot be used in WHERE. Only
        ' expenses with a negative available balance return rows.
        varMultiSentencaSQL = varMultiSentencaSQL & " and (DotacaoAtualizada - EmpenhadoLiquido - SaldoReservado - SaldoBloqueado) < 0 "
        If Not parContainer Is Nothing Then
            ' Ordering is added only for the detail rows; the DISTINCT summary list does not need
            ' it.
            varMultiSentencaSQL = varMultiSentencaSQL & " ORDER BY cdUnidadeGestora, DSP.cdDespesa, cdNaturezaDespesa  "
        End If

        ' If the query fails, the function returns False without recording any result and without
        ' closing a recordset.
        If Not supConsultaSQL(varMultiSentencaSQL, 512, glbDatabaseMvtoODBC, varRecordsetValidacao) Then
            funValidate_VC47 = False
            Exit Function
        End If

        fuVC47 = varRecordsetValidacao.EOF

        ' In summary mode the still-open recordset is handed to the recording routine. It must be
        ' consumed before the Close below.
        If parContainer Is Nothing Then
            'função antiga
            subGravaValidacaoResultadoUG("VC47", fuVC47, glfinGrupoUnidadeGestora, varRecordsetValidacao)
        Else
            'Nova forma
            parContainer.LoadFromRecordset(varRecordsetValidacao, True)
        End If

        ' The recordset is closed in both modes, only after its rows have been recorded or loaded.
        varRecordsetValidacao.Close()

        funValidate_VC47 = fuVC47
    End Function


    ''' <summary>
    ''' Flags movements of month glfMesRegra on accounts whose level starts with 5.2.1. or 6.2.1.
    ''' and whose revenue nature row has idSituacao other than 0. It passes when no such movement
    ''' exists and follows the same summary/detail pattern as the other query checks.
    ''' </summary>
    Public Function funValidate_VC48(Optional parContainer As clsContainer = Nothing) As Boolean
        'Objetos de trabalho
        Dim varSentencaComWith As String
        Dim varRecordsetValidacao As DAORecordset
        Dim fuVC48 As Boolean

        'Select Para Validação
        If parContainer Is Nothing Then
            varSentencaComWith = "SELECT DISTINCT a.cdUnidadeGestora  "
        Else
            ' This multi-line literal keeps its line breaks inside the SQL, which the server
            ' treats as whitespace.
            varSentencaComWith = "SELECT A.cdUnidadeGestora 'UG'
                       , A.cdContaContabil 'Conta Contábil'
                       , B.cdNivelContabil 'Nivel Contábil'
                       , A.nrSequencia 'Nº do Lançamento'
                       , C.cdNaturezaReceita 'Natureza Receita'
                       , A.vlMovimento 'Valor Movimento' "
        End If
        ' MONTH() compares only the month number against glfMesRegra; this query has no condition
        ' on the year.
        varSentencaComWith = varSentencaComWith & " FROM MovimentoCC_TCE A 
                        INNER JOIN DATAVIEW_CONTA_CONTABIL B 
                        ON B.cdContaContabil = A.cdContaContabil
                        INNER JOIN DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO C 
                        ON C.idNaturezaReceita = A.idNaturezaReceita
                    WHERE (B.cdNivelContabil LIKE '5.2.1.%' OR B.cdNivelContabil LIKE '6.2.1.%')
                    AND C.idSituacao <> 0 
                    AND A.cdUnidadeGestora In " & glfinGrupoUnidadeGestora &
                    " AND MONTH(A.dtMovimento) = " & glfMesRegra

        'Execução
        If Not supConsultaSQL(varSentencaComWith, 512, glbDatabaseMvtoODBC, varRecordsetValidacao) Then
            funValidate_VC48 = False
            Exit Function
        End If
        ' An empty result means no offending movement was found, so the check passes.
        fuVC48 = varRecordsetValidacao.EOF

        If parContainer Is Nothing Then
            'função antiga
            subGravaValidacaoResultadoUG("VC48", fuVC48, glfinGrupoUnidadeGestora, varRecordsetValidacao)
        Else
            'Nova forma
            parContainer.LoadFromRecordset(varRecordsetValidacao, True)
        End If

        varRecordsetValidacao.Close()
        funValidate_VC48 = fuVC48
    End Function

    ''' <summary>
    ''' Mirrors funValidate_VC49's sibling check but for expense natures: it flags movements of
    ''' month glfMesRegra on accounts at level 5.2.2. or 6.2.2. whose expense nature row has
    ''' idSituacao other than 0.
    ''' </summary>
    Public Function funValidate_VC49(Optional parContainer As clsContainer = Nothing) As Boolean
        'Objetos de trabalho
        Dim varSentencaComWith As String
        Dim varRecordsetValidacao As DAORecordset
        Dim fuVC49 As Boolean

        'Select Para Validação
        If parContainer Is Nothing Then
            varSentencaComWith = "SELECT DISTINCT a.cdUnidadeGestora "
        Else
            varSentencaComWith = "SELECT A.cdUnidadeGestora 'UG'
                       , A.cdContaContabil 'Conta Contábil'
                       , B.cdNivelContabil 'Nível Contábil'
                       , A.nrSequencia 'Nº do Lançamento'
                       , C.cdNaturezaDespesa 'Natureza Despesa'
                       , A.vlMovimento 'Valor Movimento' "
        End If
        ' Apart from the account prefixes, this check differs from the revenue check only in the
        ' joined nature view and key column.
        varSentencaComWith = varSentencaComWith & " FROM MovimentoCC_TCE A 
                        INNER JOIN DATAVIEW_CONTA_CONTABIL B 
                        ON B.cdContaContabil = A.cdContaContabil
                        INNER JOIN DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO C 
                        ON C.idNaturezaDespesa = A.idNaturezaDespesa
                    WHERE (B.cdNivelContabil LIKE '5.2.2.%' OR B.cdNivelContabil LIKE '6.2.2.%')
                    AND C.idSituacao <> 0 
                    AND A.cdUnidadeGestora In " & glfinGrupoUnidadeGestora &
                    " AND MONTH(A.dtMovimento) = " & glfMesRegra

        'Execução
        If Not supConsultaSQL(varSentencaComWith, 512, glbDatabaseMvtoODBC, varRecordsetValidacao) Then
            funValidate_VC49 = False
            Exit Function
        End If
        fuVC49 = varRecordsetValidacao.EOF

        If parContainer Is Nothing Then
            'função antiga
            subGravaValidacaoResultadoUG("VC49", fuVC49, glfinGrupoUnidadeGestora, varRecordsetValidacao)
        Else
            'Nova forma
            parContainer.LoadFromRecordset(varRecordsetValidacao, True)
        End If

        varRecordsetValidacao.Close()

        funValidate_VC49 = fuVC49
    End Function

    ''' <summary>
    ''' Checks schema integrity of seven databases in a fixed order. Each database's actual
    ''' constraints and columns are compared with the expected ones read by the reader.
    ''' </summary>
    Public Function funValidate_VC50(Optional parContainer As clsContainer = Nothing) As Boolean
        Dim fuVC50 As Boolean
        ' A single service and a single reader are reused for every database passed to
        ' funValidaBase.
        Dim informationSchemaServico = New DatabaseServico(False)

        Dim reader = New CsvReaderWriterValidacaoBase()

        Try
            'Verifica evirtual DBCP
            fuVC50 = funValidaBase(enuBancoFinanceira.evirtualCP, reader, informationSchemaServico, parContainer)
            ' Without a container, the chain stops at the first database that fails, because
            ' fuVC50 is False and no further calls run. With a container, every database is
            ' checked. Since the same container gathers rows across databases and funValidaBase
            ' tests its Count, one earlier discrepancy makes every later result False as well.
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.evirtual, reader, informationSchemaServico, parContainer)
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.evirtualRF, reader, informationSchemaServico, parContainer)
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.BDAcompanhamento, reader, informationSchemaServico, parContainer)
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.BDOrcamento, reader, informationSchemaServico, parContainer)
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.evirtualPL, reader, informationSchemaServico, parContainer)
            If fuVC50 OrElse Not IsNothing(parContainer) Then fuVC50 = funValidaBase(enuBancoFinanceira.BDDocumentosExternos, reader, informationSchemaServico, parContainer)
        Catch e As Exception
            ' Any exception makes the check fail. Summary mode records a failure with no recordset
            ' to list units.
            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC50", False, glfinGrupoUnidadeGestora, Nothing)
            Else
                ' This clears rows already gathered from earlier databases, so the container ends
                ' with a single row holding the error message.
                parContainer.DeleteAll()
                parContainer.Insert()
                parContainer.Fields("Mensagem").Value = String.Format("Não foi possível fazer a validação da integridade da base. {0}", e.Message)
            End If

            Return False
        End Try

        ' In detail mode nothing is recorded here; the container and the return value carry the
        ' outcome.
        If parContainer Is Nothing Then
            'função antiga
            subGravaValidacaoResultadoUG("VC50", fuVC50, glfinGrupoUnidadeGestora, Nothing)
        End If

        Return fuVC50
    End Function

    ''' <summary>
    ''' Compares constraints first, then columns. Each expected entry is looked up by key: type,
    ''' table and name for constraints, or table and column for columns. It is then checked for full
    ''' equality, and the matched live entry is removed, so live entries left at the end are
    ''' unexpected. Without a container it returns False at the first discrepancy. With one it
    ''' records "Faltando", "Inconsistente" or "Inesperada" rows and returns whether the container
    ''' is empty.
    ''' </summary>
    Private Function funValidaBase(parBase As enuBancoFinanceira, parReader As CsvReaderWriterValidacaoBase, parInformationSchemaServico As DatabaseServico, ByRef parCriticas As clsContainer) As Boolean
        ' This live list is changed in place by RemoveAt below, so whatever remains after the loop
        ' exists in the database but not in the expected file.
        Dim varListaConstraintsBaseOriginal As List(Of ConstraintsDTO) = parInformationSchemaServico.ObterConstraintsBase(funSelecionaBancoODBC(parBase))
        Dim varListaConstraintsBase As List(Of ConstraintsDTO) = parReader.funLeArquivoConstraint(parBase)

        Dim varIndiceNaListaBase As Integer

        For Each constraint In varListaConstraintsBase
            ' FindIndex returns the first match only. If the database has two entries with the
            ' same key and the file has one, one is removed and the other is later reported as
            ' unexpected.
            varIndiceNaListaBase = varListaConstraintsBaseOriginal.FindIndex(Function(x) x.ConstraintType = constraint.ConstraintType And x.TableName = constraint.TableName And x.ConstraintName = constraint.ConstraintName)

            If varIndiceNaListaBase = -1 Then
                If (parCriticas Is Nothing) Then
                    Return False
                Else
                    parCriticas.Insert()

                    parCriticas.Fields("Condição").Value = "Faltando"
                    parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                    parCriticas.Fields("Tabela").Value = constraint.TableName
                    parCriticas.Fields("Nome").Value = constraint.ConstraintName
                    parCriticas.Fields("Coluna").Value = constraint.Colunas
                    parCriticas.Fields("Tipo").Value = constraint.ConstraintType
                    parCriticas.Fields("Referencia").Value = constraint.FkReferences
                End If
            Else
                ' A second search requires columns and foreign key references to match as well.
                ' When it fails, the "found" values shown are taken from the key match at
                ' varIndiceNaListaBase.
                If varListaConstraintsBaseOriginal.FindIndex(Function(x) x.ConstraintType = constraint.ConstraintType And x.TableName = constraint.TableName And x.ConstraintName = constraint.ConstraintName And x.Colunas = constraint.Colunas And x.FkReferences = constraint.FkReferences) = -1 Then
                    If parCriticas Is Nothing Then
                        Return False
                    Else
                        parCriticas.Insert()

                        parCriticas.Fields("Condição").Value = "Inconsistente"
                        parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                        parCriticas.Fields("Tabela").Value = constraint.TableName
                        parCriticas.Fields("Nome").Value = constraint.ConstraintName

                        parCriticas.Fields("Coluna").Value = String.Format("Encontrado: {0} - Esperado: {1}", varListaConstraintsBaseOriginal(varIndiceNaListaBase).Colunas, constraint.Colunas)
                        parCriticas.Fields("Tipo").Value = String.Format("Encontrado: {0} - Esperado: {1}", varListaConstraintsBaseOriginal(varIndiceNaListaBase).ConstraintType, constraint.ConstraintType)
                        parCriticas.Fields("Referencia").Value = String.Format("Encontrado: {0} - Esperado: {1}", varListaConstraintsBaseOriginal(varIndiceNaListaBase).FkReferences, constraint.FkReferences)

                    End If
                End If

                ' The key-matched live entry is removed whether or not it was consistent, so it is
                ' not reported again as unexpected.
                varListaConstraintsBaseOriginal.RemoveAt(varIndiceNaListaBase)
                varIndiceNaListaBase = -1
            End If

        Next

        ' Leftover live constraints are ones the expected file does not list.
        If varListaConstraintsBaseOriginal.Count > 0 Then
            If (parCriticas Is Nothing) Then
                Return False
            Else
                For Each constraint In varListaConstraintsBaseOriginal
                    parCriticas.Insert()
                    parCriticas.Fields("Condição").Value = "Inesperada"
                    parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                    parCriticas.Fields("Tabela").Value = constraint.TableName
                    parCriticas.Fields("Nome").Value = constraint.ConstraintName
                    parCriticas.Fields("Coluna").Value = constraint.Colunas
                    parCriticas.Fields("Tipo").Value = constraint.ConstraintType
                    parCriticas.Fields("Referencia").Value = constraint.FkReferences

                Next
            End If
        End If

        ' Column comparison runs only after the constraint pass. In summary mode it is reached
        ' only if every constraint matched.
        Dim varListaColunasBaseOriginal As List(Of TabelaColunaDTO) = parInformationSchemaServico.ObterInformacaoTabelaColunaBase(funSelecionaBancoODBC(parBase))
        Dim varListaColunasBase As List(Of TabelaColunaDTO) = parReader.funLeArquivoTabelaColuna(parBase)
        Dim varIndiceNaListaColunas As Integer

        For Each coluna In varListaColunasBase
            varIndiceNaListaColunas = varListaColunasBaseOriginal.FindIndex(Function(x) x.TableName = coluna.TableName And x.ColumnName = coluna.ColumnName)
            If varIndiceNaListaColunas = -1 Then
                If (parCriticas Is Nothing) Then
                    Return False
                Else
                    parCriticas.Insert()

                    parCriticas.Fields("Condição").Value = "Faltando"
                    parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                    parCriticas.Fields("Tabela").Value = coluna.TableName
                    parCriticas.Fields("Coluna").Value = coluna.ColumnName
                    parCriticas.Fields("Tipo").Value = String.Format("Tipo: {0} | Valor default {1} | É Nullable {2} | Outros Detalhes: {3} ", coluna.DataType, coluna.ColimnDefault, coluna.IsNullable, coluna.DetalhesColuna)

                End If
            Else
                ' DataType is compared case-insensitively. Default value, nullability and the
                ' extra details must match exactly.
                If varListaColunasBaseOriginal.FindIndex(Function(x) x.TableName = coluna.TableName And x.ColumnName = coluna.ColumnName And String.Compare(x.DataType, coluna.DataType, ignoreCase:=True) = 0 AndAlso x.ColimnDefault = coluna.ColimnDefault AndAlso
                        x.IsNullable = coluna.IsNullable AndAlso x.DetalhesColuna = coluna.DetalhesColuna) = -1 Then
                    If (parCriticas Is Nothing) Then
                        Return False
                    Else
                        parCriticas.Insert()

                        parCriticas.Fields("Condição").Value = "Inconsistente"
                        parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                        parCriticas.Fields("Tabela").Value = coluna.TableName
                        parCriticas.Fields("Coluna").Value = coluna.ColumnName
                        ' The Tipo field first receives the found description; the next line
                        ' appends the expected one, separated only by the trailing space of the
                        ' first format.
                        parCriticas.Fields("Tipo").Value = String.Format("Encontrado: Tipo: {0} | Valor default {1} | É Nullable {2} | Outros Detalhes: {3} ", varListaColunasBaseOriginal(varIndiceNaListaColunas).DataType, varListaColunasBaseOriginal(varIndiceNaListaColunas).ColimnDefault, varListaColunasBaseOriginal(varIndiceNaListaColunas).IsNullable, varListaColunasBaseOriginal(varIndiceNaListaColunas).DetalhesColuna)
                        parCriticas.Fields("Tipo").Value &= String.Format("Esperado: Tipo: {0} | Valor default {1} | É Nullable {2} | Outros Detalhes: {3} ", coluna.DataType, coluna.ColimnDefault, coluna.IsNullable, coluna.DetalhesColuna)

                    End If
                End If

                varListaColunasBaseOriginal.RemoveAt(varIndiceNaListaColunas)
                varIndiceNaListaColunas = -1
            End If
        Next

        ' Leftover live columns exist in the database but not in the expected file.
        If varListaColunasBaseOriginal.Count > 0 Then
            If (parCriticas Is Nothing) Then
                Return False
            Else
                For Each tabelaColuna In varListaColunasBaseOriginal
                    parCriticas.Insert()
                    parCriticas.Fields("Condição").Value = "Inesperada"
                    parCriticas.Fields("Banco").Value = funSelecionaNomeBanco(parBase)
                    parCriticas.Fields("Tabela").Value = tabelaColuna.TableName
                    parCriticas.Fields("Coluna").Value = tabelaColuna.ColumnName
                    parCriticas.Fields("Tipo").Value = String.Format("Tipo: {0} | Valor default {1} | É Nullable {2} | Outros Detalhes: {3} ", tabelaColuna.DataType, tabelaColuna.ColimnDefault, tabelaColuna.IsNullable, tabelaColuna.DetalhesColuna)
                Next
            End If
        End If

        ' Reaching here without a container means no discrepancy was met. With a container, the
        ' Count includes rows added for earlier databases in the same run.
        Return (parCriticas Is Nothing OrElse parCriticas.Count = 0)
    End Function

    ''' <summary>
    ''' For each unit and funding source (and application code when glbUsaAudesp is set), compares a
    ''' balance taken from accounts under level 8.2.1.1.2.01 with the committed but not yet
    ''' liquidated amount from the expense and carried-over commitment views. Any key with a
    ''' non-zero difference fails the check.
    ''' </summary>
    Public Function funValidate_VC51(Optional parContainer As clsContainer = Nothing) As Boolean
        Dim varSQL As AutoStringBuilder
        Dim varRecordsetValidacao As DAORecordset
        Dim varFuVC51 As Boolean

        ' The extra column is added to the Y subquery's select list and its GROUP BY clauses, so
        ' the key includes the application code when glbUsaAudesp is set.
        Dim varCampoAplicacao As AutoStringBuilder = ""
        If (glbUsaAudesp) Then
            varCampoAplicacao = ", cdAplicacao"
        End If

        If parContainer Is Nothing Then
            varSQL = "SELECT DISTINCT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora"

        Else
            If (glbUsaAudesp) Then
                ' Here the comparison is wrapped in a derived table P, so its application id can
                ' be joined to CODIGOAPLICACAO for display. The closing ") P" and the join are
                ' appended near the end.
                varSQL = "SELECT cdUnidadeGestora AS 'UG'
                            ,cdFonteRecurso       AS 'Fonte Recurso'
                            ,CA.cdAplicacao       AS 'Cód. Aplic.'
                            ,SaldoCorrente        AS 'Saldo Corrente' 
                            ,SaldoEmpenho         AS 'Saldo Empenho' 
                            ,Diferenca            AS 'Diferença' 

                          FROM (SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora
                                      ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS cdFonteRecurso
                                      ,COALESCE(X.cdAplicacao, Y.cdAplicacao)           AS cdAplicacao
                                      ,COALESCE(X.Saldo, 0)                             AS SaldoCorrente 
                                      ,COALESCE(Y.Saldo, 0)                             AS SaldoEmpenho 
                                      ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS Diferenca "

            Else
                varSQL = "SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS 'UG'
                                ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS 'Fonte Recurso'
                                ,COALESCE(X.Saldo, 0)                             AS 'Saldo Corrente' 
                                ,COALESCE(Y.Saldo, 0)                             AS 'Saldo Empenho' 
                                ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS 'Diferença' "
            End If
        End If



        ' X adds movements of type 461 or 465 and subtracts all others. For example, 500 of type
        ' 461 and 200 of another type give 300. Y sums the expense and carried-over views with
        ' UNION ALL, so both contribute. If those give 250 and 50, the difference is 0 and no row
        ' appears.
        varSQL += "   FROM (
                         SELECT M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & " , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento ELSE M.vlMovimento * -1 END) AS Saldo
                           FROM MovimentoCC_TCE M
                                INNER JOIN DATAVIEW_CONTA_CONTABIL C
                                   ON M.cdContaContabil = C.cdContaContabil
                          WHERE C.cdNivelContabil LIKE '8.2.1.1.2.01%'
                            AND M.cdContaCorrenteTCE < 101
                            AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & "  AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " GROUP BY M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & ") X

                         LEFT OUTER JOIN (

                         SELECT cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & ", SUM(SALDO) AS SALDO 
                           FROM (
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & ", SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno  - vlEmLiquidacaoMenosEstornoNaoLiquidado) AS Saldo
                                   FROM DATAVIEW_SALDO_DESPESA
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & "  AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & " UNION ALL
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & ", SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno  - vlEmLiquidacaoMenosEstornoNaoLiquidado) AS Saldo
                                   FROM DATAVIEW_SALDO_EMPENHO_RESTOS 
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & ") Z GROUP BY cdUnidadeGestora, cdFonteRecurso" & varCampoAplicacao & ") Y ON X.cdUnidadeGestora = Y.cdUnidadeGestora
                            AND X.cdFonteRecurso = Y.cdFonteRecurso"

        ' When the application code is part of the key, the join must match it too, or balances
        ' from different codes would pair up.
        If (glbUsaAudesp) Then
            varSQL += "     AND X.cdAplicacao = Y.cdAplicacao"
        End If

        ' The join is a LEFT OUTER JOIN from X, so a key present only in Y never appears. A key
        ' present only in X counts Y as 0 and is reported when its balance is non-zero.
        varSQL += " WHERE COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0) <> 0"

        ' The derived table is closed only after the WHERE, so the non-zero filter applies inside
        ' P before the join to CODIGOAPLICACAO.
        If Not parContainer Is Nothing Then
            If glbUsaAudesp Then
                varSQL = varSQL & " ) P"
                varSQL = varSQL & " INNER JOIN CODIGOAPLICACAO CA"
                varSQL = varSQL & " ON CA.idCodigoAplicacao = P.cdAplicacao"
            End If
        End If

        If Not supConsultaSQL(varSQL, 512, glbDatabaseMvtoODBC, varRecordsetValidacao) Then
            funValidate_VC51 = False
            Exit Function
        End If

        ' An empty result means every compared balance matched.
        varFuVC51 = varRecordsetValidacao.EOF

        If parContainer Is Nothing Then
            'função antiga
            subGravaValidacaoResultadoUG("VC51", varFuVC51, glfinGrupoUnidadeGestora, varRecordsetValidacao)
        Else
            'Nova forma
            parContainer.LoadFromRecordset(varRecordsetValidacao, True)
        End If

        ' The recordset is closed after it was recorded or loaded, in both modes.
        varRecordsetValidacao.Close()

        funValidate_VC51 = varFuVC51
    End Function

End Class
