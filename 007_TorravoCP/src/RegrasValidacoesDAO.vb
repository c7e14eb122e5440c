' Reads, saves and deletes validation rules (PPARegrasValidacoes) and their monthly period rows
' (PPARegrasValidacoesPeriodos) on glbDataBasePAODBC. The lookup functions either fill a caller's
' container or return the ID of a row matched by rule or code plus effective date (dtVigencia),
' giving 0 when nothing matches. The save functions upsert through clsContainerDB, stamp
' dtAuditoria with the current date, and reload the saved row by its natural key before handing it
' to CriptoGlobal. A period save can look up its parent through ObterIDRegra, so the parent rule
' must already be saved for that link to resolve. Deletion goes from child to parent: period
' origins, periods, rule origins, then the rule.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports System.Windows.Forms

Imports GARMETIX.Financeira.Dominio

''' <summary>Fachada de negócios de acesso a dados do PPA</summary>
''' <remarks>Projeto de ligação da esfera do ppa com a camada UI</remarks>
Public Class RegrasValidacoesDAO

    ''' <summary>
    ''' Fills parDadosRegras with the row whose ID is parID. True is set whenever the query call
    ''' succeeds; the function does not itself check whether a row came back.
    ''' </summary>
    Public Function ObterValoresRegra(ByVal parID As Integer, ByVal parDadosRegras As SULibrary.clsContainer) As Boolean
        Dim objRecordset As VBLibrary.DAORecordset

        'classe que se concentra os métodos de acesso a dados
        If modSUSQL.supConsultaSQL("SELECT * FROM PPARegrasValidacoes" & " WHERE ID = " & parID, enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC, objRecordset) Then

            ' The column layout is copied from the recordset before the rows, so the container has
            ' the fields that the rows are loaded into.
            parDadosRegras.loadFieldsFromRecordset(objRecordset)
            parDadosRegras.loadFromRecordset(objRecordset, False)

            ObterValoresRegra = True
        End If
    End Function
    ''' <summary>
    ''' Works like ObterValoresRegra, but selects period rows by the numeric cdCodigo and the
    ''' effective date. The date is formatted for SQL by funSQLAjustaData.
    ''' </summary>
    Public Function ObterValoresRegraPeriodos(ByVal parCodigo As Integer, ByVal parDtVigencia As Date, ByVal parDadosRegras As SULibrary.clsContainer) As Boolean
        Dim objRecordset As VBLibrary.DAORecordset

        'classe que se concentra os métodos de acesso a dados
        If modSUSQL.supConsultaSQL("SELECT * FROM PPARegrasValidacoesPeriodos" & " WHERE cdCodigo = " & parCodigo & _
                                              "   AND dtVigencia = " & modFuncoesString.funSQLAjustaData(parDtVigencia), enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC, objRecordset) Then

            parDadosRegras.loadFieldsFromRecordset(objRecordset)
            parDadosRegras.loadFromRecordset(objRecordset, False)

            ObterValoresRegraPeriodos = True
        End If
    End Function
    ''' <summary>Obtém o ID pelo Código</summary>
    ''' <remarks>Este método deve ser chamado sempre que o Código for removido da tela</remarks>
    Public Function ObterIDRegra(ByVal parIdRegra As String, ByVal parDtVigencia As Date) As Integer
        Dim objRecordset As VBLibrary.DAORecordset

        'classe que se concentra os métodos de acesso a dados
        If modSUSQL.supConsultaSQL("SELECT ID " & _
                                   "  FROM PPARegrasValidacoes" & _
                                   " WHERE idRegra = " & modFuncoesString.funSQLAjustaString(parIdRegra) & _
                                   "   AND dtVigencia = " & modFuncoesString.funSQLAjustaData(parDtVigencia), enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC, objRecordset) Then
            ' When the query fails or no row matches, the function keeps its default of 0, which
            ' callers can treat as "not found".
            If Not objRecordset.EOF Then
                ObterIDRegra = objRecordset.Fields("Id").Value
            End If
            objRecordset.Close()
        End If
    End Function
    ''' <summary>
    ''' Same as ObterIDRegra, except that it matches the numeric cdCodigo (concatenated unquoted)
    ''' instead of the string idRegra.
    ''' </summary>
    Public Function ObterIDCodigo(ByVal parCodigo As Integer, ByVal parDtVigencia As Date) As Integer
        Dim objRecordset As VBLibrary.DAORecordset

        'classe que se concentra os métodos de acesso a dados
        If modSUSQL.supConsultaSQL("SELECT ID " & _
                                   "  FROM PPARegrasValidacoes" & _
                                   " WHERE cdCodigo = " & parCodigo & _
                                   "   AND dtVigencia = " & modFuncoesString.funSQLAjustaData(parDtVigencia), enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC, objRecordset) Then
            If Not objRecordset.EOF Then
                ObterIDCodigo = objRecordset.Fields("Id").Value
            End If
            objRecordset.Close()
        End If
    End Function
    ''' <summary>
    ''' Adds idMes to the rule and date filter to find the single period row for one month. Returns
    ''' 0 when there is none.
    ''' </summary>
    Public Function ObterIDRegraPeriodos(ByVal parIdRegra As String, ByVal parDtVigencia As Date, ByVal paridMes As Short) As Integer
        Dim objRecordset As VBLibrary.DAORecordset

        'classe que se concentra os métodos de acesso a dados
        If modSUSQL.supConsultaSQL("SELECT ID " & _
                                   "  FROM PPARegrasValidacoesPeriodos" & _
                                   " WHERE idRegra = " & modFuncoesString.funSQLAjustaString(parIdRegra) & _
                                   "   AND dtVigencia = " & modFuncoesString.funSQLAjustaData(parDtVigencia) & _
                                   "   AND idMes = " & paridMes, enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC, objRecordset) Then
            If Not objRecordset.EOF Then
                ObterIDRegraPeriodos = objRecordset.Fields("Id").Value
            End If
            objRecordset.Close()
        End If
    End Function
    Public Function GravaRegra(ByVal parRegra As SULibrary.clsContainer) As Boolean
        Dim objContainerDB As New clsContainerDB
        Dim objGeradorCripto As New CriptoGlobal
        ' The backup helper is set up for the regras_validacoes table before anything is written.
        objGeradorCripto.Inicializar(enuCriptoTabela.regras_validacoes)
        GravaRegra = False

        With objContainerDB
            .Inicializar("PPARegrasValidacoes", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_PAO_GERAL, TipoParametro.PARAMETRO_512)
            .CamposChave = "ID"
            .GeraId = True
            ' Upserts keyed on ID, with GeraId set so that a newly inserted row can receive a
            ' generated ID.
            .Servico = enumContainerDBServico.enuUpdateInsert

            .Data.LoadFromContainer(parRegra)
            ' Overwrites the audit date with the current date on every save, whatever value the
            ' caller supplied.
            .Data.FieldByName("dtAuditoria").AsDate = modCalendario.fugRetornaDataCorrente

            ' A failed write jumps to Proc_Erro, which returns False without raising an error.
            If Not .Executar Then GoTo Proc_Erro
        End With

        'Lê os dados do container gravado (neste método tanto faz se é inclusão ou alteração)
        Dim fDAOInterno As Object
        ' Re-reads by idRegra and dtVigencia because, after an insert, the caller's ID may still
        ' be empty. The natural key finds the row whichever of insert or update took place.
        With objContainerDB

            'Busca o registro que foi inserido
            .CamposChave = "idRegra,dtVigencia"

            ' CarregaTodosRegistrosTabela is reached through an Object reference, so that call is
            ' late-bound.
            fDAOInterno = objContainerDB

            If fDAOInterno.CarregaTodosRegistrosTabela Then
                ' Copies the stored ID back into the caller's container, so later calls such as
                ' period saves can refer to the parent rule.
                parRegra.FieldByName("ID").AsInteger = objContainerDB("ID").AsInteger

                ' True only when both the reload and the backup step succeed.
                If objGeradorCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then
                    GravaRegra = True
                End If
            End If
        End With

        Exit Function
Proc_Erro:
        GravaRegra = False
    End Function
    Public Function GravaRegraPeriodos(ByVal parRegra As SULibrary.clsContainer) As Boolean
        Dim objContainerDB As New clsContainerDB
        Dim objGeradorCripto As New CriptoGlobal

        objGeradorCripto.Inicializar(enuCriptoTabela.limites_regras_validacoes)

        GravaRegraPeriodos = False
        With objContainerDB
            .Inicializar("PPARegrasValidacoesPeriodos", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_PAO_GERAL, TipoParametro.PARAMETRO_512)
            .CamposChave = "ID"
            .GeraId = True
            .Servico = enumContainerDBServico.enuUpdateInsert

            .Data.LoadRecordFromContainer(parRegra)
            .Data.FieldByName("dtAuditoria").AsDate = modCalendario.fugRetornaDataCorrente

            ' In VB, comparing an Integer with Nothing means comparing it with 0. A missing parent
            ' ID is looked up from idRegra and dtVigencia; if the parent rule is not yet saved,
            ' the lookup gives 0.
            If .Data.FieldByName("ID_PPAREGRASVALIDACOES").AsInteger = Nothing Then
                .Data.FieldByName("ID_PPAREGRASVALIDACOES").AsInteger = ObterIDRegra(.Data.FieldByName("idRegra").AsString, .Data.FieldByName("dtVigencia").AsDate)
            End If

            If Not .Executar Then GoTo Proc_Erro
        End With


        'Lê os dados do container gravado (neste método tanto faz se é inclusão ou alteração)
        Dim fDAOInterno As Object
        ' Re-reads the row by idRegra, dtVigencia and idMes, one row per rule, date and month.
        ' Unlike GravaRegra, the resulting ID is not copied back into parRegra.
        With objContainerDB

            'busca O ID que foi gerado
            .CamposChave = "idRegra,dtVigencia,idMes"

            fDAOInterno = objContainerDB

            If fDAOInterno.CarregaTodosRegistrosTabela Then

                If objGeradorCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then
                    GravaRegraPeriodos = True
                End If
            End If
        End With

        Exit Function
Proc_Erro:
        GravaRegraPeriodos = False
    End Function
    ''' <summary>
    ''' Deletes the origin rows whose ID matches a period row of this rule, then the period rows
    ''' themselves. If the first statement fails, the second is not attempted and the result is
    ''' False.
    ''' </summary>
    Public Function ExcluiRegraPeriodos(ByVal parID_RegrasValidacoes As Integer) As Boolean
        'critica origens associadas
        'Critica não pode pela proprieade DependenteInstrucaoSQLAntesExecucao. A primeira SQL não poderia executar
        If modSUSQL.supExecutaSQL("DELETE FROM PPARegrasValidacoesPeriodosOrigem " & _
                                  " WHERE ID IN ( " & _
                                  "    SELECT ID FROM PPARegrasValidacoesPeriodos " & _
                                  "     WHERE ID_PPARegrasValidacoes = " & parID_RegrasValidacoes & _
                                  "             )", enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC) Then
            If modSUSQL.supExecutaSQL("DELETE FROM PPARegrasValidacoesPeriodos WHERE ID_PPARegrasValidacoes = " & parID_RegrasValidacoes, enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC) Then
                ExcluiRegraPeriodos = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Removes child rows before the rule: periods and their origins, then the rule's origin rows,
    ''' then the rule. Each step runs only if the previous one succeeded.
    ''' </summary>
    Public Function ExcluiRegra(ByVal parID As Integer) As Boolean

        ExcluiRegra = False
        ' ID 0 is the value the lookups return for "not found", so nothing is deleted for it.
        If parID = 0 Then Exit Function

        If ExcluiRegraPeriodos(parID) Then
            If modSUSQL.supExecutaSQL("DELETE FROM PPARegrasValidacoesOrigem WHERE ID = " & parID, enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC) Then
                If modSUSQL.supExecutaSQL("DELETE FROM PPARegrasValidacoes WHERE ID = " & parID, enmTipo.enmTipoABSOLUTO, glbDataBasePAODBC) Then ExcluiRegra = True
            End If
        End If

    End Function

End Class
