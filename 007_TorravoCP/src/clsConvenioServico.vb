''' <summary>
''' Keeps one record in a single-row container and runs SQL keyed by its cdUnidadeGestora,
''' dtAnoConvenioInicial and nrConvenioInicial fields. The constructor builds that container, and
''' callers fill it through Data before calling the fun* methods, which all read the same row. The
''' methods look up the record's cdFornecedor in ConvenioInicial, delete the Movimento and
''' MovimentoAuxiliar rows linked to the record, or update or insert the MovimentoAuxiliar link for
''' a single nrSequencia. On an exception, each public method reports it through
''' sugTrataMensagensSistema and returns False or 0 rather than rethrowing.
''' </summary>
Public Class clsConvenioServico

    ''' <summary>
    ''' Shared input for every method: the field layout and its one row come from
    ''' InicializaContainer, and callers write values through Data.
    ''' </summary>
    Private cDados As New SULibrary.clsContainer
    Private glfInclusaoConvenio As Boolean

#Region "Propriedades"

    ''' <summary>
    ''' Returns the same container instance rather than a copy, so values set through it are what
    ''' the fun* methods read.
    ''' </summary>
    Public ReadOnly Property Data() As SULibrary.clsContainer
        Get
            Return cDados
        End Get
    End Property

#End Region

#Region "Métodos"


    ''' <summary>
    ''' Declares twelve fields and then inserts one row, so later FieldByName reads and writes all
    ''' go to that single row.
    ''' </summary>
    Public Sub InicializaContainer()
        cDados.AddField("cdUnidadeGestora", 4)
        cDados.AddField("dtAnoConvenioInicial", 4)
        cDados.AddField("nrConvenioInicial", 5)
        cDados.AddField("cdFornecedor", 4)
        cDados.AddField("nrTermoAditivo", 5)
        cDados.AddField("dsAlteracao", 5)
        cDados.AddField("DtAnoTermoAditivo", 4)
        cDados.AddField("vlTermoAditivo", 2)
        cDados.AddField("dtAnoEmissao", 4)
        cDados.AddField("nrEmpenho", 5)
        cDados.AddField("nrSequenciaSubEmpenho", 4)
        cDados.AddField("nrSequencia", 4)
        ' Without this row the container holds only field definitions, leaving no current row for
        ' FieldByName to act on.
        cDados.Insert()
    End Sub

    ''' <summary>
    ''' Moves PPAConvenioInicial.dtTermino to the value in cDados for the record's key, using the
    ''' glbDataBasePAODBC connection instead of the movement connection the other methods use, and
    ''' returns supExecutaSQL's result.
    ''' </summary>
    Private Function funAtualizaTerminoConvenio() As Boolean
        Dim sql As String
        sql = ""
        sql = sql & "UPDATE PPAConvenioInicial SET dtTermino = " & funSQLAjustaData_SQLSemConversao(cDados.FieldByName("dtTermino").AsString)
        ' The less-than test lets the end date only move forward: if the stored date is 2024-06-30
        ' and the new one 2024-12-31 the row is updated, while an equal or later stored date
        ' leaves it untouched.
        sql = sql & " WHERE dtTermino < " & funSQLAjustaData_SQLSemConversao(cDados.FieldByName("dtTermino").AsString)
        sql = sql & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & "   AND dtAnoConvenioInicial = " & cDados.FieldByName("dtAnoConvenioInicial").AsInteger
        sql = sql & "   AND nrConvenioInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrConvenioInicial").AsString)

        funAtualizaTerminoConvenio = SULibrary.modSUSQL.supExecutaSQL(sql, 512, glbDataBasePAODBC)
    End Function


    ''' <summary>
    ''' Runs from New, so the container is ready as soon as the object exists.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        InicializaContainer()
    End Sub

    ''' <summary>
    ''' Reads cdFornecedor from ConvenioInicial for the record's unit, year and number, and converts
    ''' the value returned by supValorSQL with CInt.
    ''' </summary>
    Public Function funRetornaCredorConvenio() As Integer
        Try
            funRetornaCredorConvenio = CInt(SULibrary.modSUSQL.supValorSQL(" SELECT cdFornecedor FROM ConvenioInicial" _
                                          & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger _
                                          & "   AND DtAnoConvenioInicial = " & cDados.FieldByName("dtAnoConvenioInicial").AsInteger _
                                          & "   AND nrConvenioInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrConvenioInicial").AsString),
                                          0, glbDatabaseMvtoODBC, "cdFornecedor", 0))
        Catch ex As Exception
            ' The exception is reported and 0 returned, so a 0 result can also mean the lookup
            ' failed.
            sugTrataMensagensSistema(ex)
            funRetornaCredorConvenio = 0
        End Try
    End Function

    ''' <summary>
    ''' Selects the Movimento rows joined to MovimentoAuxiliar on unit and sequence for this record,
    ''' copies them into cMovimentos, and then deletes row by row, returning False at the first
    ''' failed statement.
    ''' </summary>
    Public Function funExcluiMovimentos() As Boolean
        Dim cMovimentos As New SULibrary.clsContainer
        Dim rspAux As VBLibrary.DAORecordset
        Dim sql As String
        Try
            sql = "SELECT Movimento.cdUnidadeGestora, Movimento.nrSequencia, Movimento.cdTipoMovimento, Movimento.cdContaContabil,"
            sql += "  Movimento.dtMovimento, Movimento.nrSequenciaSistema, Movimento.vlMovimento, Movimento.idFatoContabil"
            sql += "  FROM Movimento, MovimentoAuxiliar"
            sql += " WHERE Movimento.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora"
            sql += "   AND Movimento.nrSequencia = MovimentoAuxiliar.nrSequencia"
            sql += "   AND MovimentoAuxiliar.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql += "   AND MovimentoAuxiliar.dtAnoConvenioInicial = " & cDados.FieldByName("dtAnoConvenioInicial").AsInteger
            sql += "   AND MovimentoAuxiliar.nrConvenioInicial = " & funSQLAjustaString(cDados.FieldByName("nrConvenioInicial").AsString)
            ' A blank nrTermoAditivo leaves every term additive of the record in scope; a value
            ' narrows the selection to that additive.
            If Trim(cDados.FieldByName("nrTermoAditivo").AsString) <> "" Then
                sql += " AND MovimentoAuxiliar.nrTermoAditivo = " & funSQLAjustaString(cDados.FieldByName("nrTermoAditivo").AsString)
            End If
            ' nrSequencia zero or below keeps every sequence; a positive value limits the deletion
            ' to that one movement.
            If cDados.FieldByName("nrSequencia").AsInteger > 0 Then
                sql += " AND MovimentoAuxiliar.nrSequencia = " & cDados.FieldByName("nrSequencia").AsInteger
            End If
            ' If the query fails, False is returned before any deletion runs.
            If Not SULibrary.modSUSQL.supConsultaSQL(sql, 1024, glbDatabaseMvtoODBC, rspAux) Then
                funExcluiMovimentos = False
                Exit Function
            End If

            ' Rows are copied only when the recordset has any, and the recordset is closed before
            ' the deletes begin.
            If Not rspAux.EOF Then cMovimentos.LoadFromRecordset(rspAux, False)
            rspAux.Close()

            ' Each movement first loses its MovimentoAuxiliar row; a failure exits at once, and
            ' this method issues no rollback for deletes already executed.
            Do While Not cMovimentos.EOF
                sql = "DELETE FROM MovimentoAuxiliar WHERE cdUnidadeGestora = " & cMovimentos.FieldByName("cdUnidadeGestora").AsInteger
                sql += " AND nrSequencia = " & cMovimentos.FieldByName("nrSequencia").AsInteger
                If Not SULibrary.modSUSQL.supExecutaSQL(sql, 0, glbDatabaseMvtoODBC) Then
                    funExcluiMovimentos = False
                    Exit Function
                End If

                ' A movement whose idFatoContabil is 2 keeps its Movimento and MovimentoCC_TCE
                ' rows, so only its MovimentoAuxiliar link is removed.
                If cMovimentos.FieldByName("idFatoContabil").AsInteger <> 2 Then
                    sql = "DELETE FROM Movimento WHERE cdUnidadeGestora = " & cMovimentos.FieldByName("cdUnidadeGestora").AsInteger
                    sql += " AND nrSequencia = " & cMovimentos.FieldByName("nrSequencia").AsInteger
                    If Not SULibrary.modSUSQL.supExecutaSQL(sql, 0, glbDatabaseMvtoODBC) Then
                        funExcluiMovimentos = False
                        Exit Function
                    End If

                    ' The MovimentoCC_TCE rows share the movement's unit and sequence key, so they
                    ' are removed together with it.
                    sql = "DELETE FROM MovimentoCC_TCE WHERE cdUnidadeGestora = " & cMovimentos.FieldByName("cdUnidadeGestora").AsInteger
                    sql += " AND nrSequencia = " & cMovimentos.FieldByName("nrSequencia").AsInteger
                    If Not SULibrary.modSUSQL.supExecutaSQL(sql, 0, glbDatabaseMvtoODBC) Then
                        funExcluiMovimentos = False
                        Exit Function
                    End If

                    ' For cdTipoMovimento 464 the movement whose nrSequencia equals this row's
                    ' nrSequenciaSistema is deleted too: a row with nrSequencia 10 and
                    ' nrSequenciaSistema 11 removes Movimento 10 and 11, but only the auxiliary
                    ' and MovimentoCC_TCE rows of 10.
                    If cMovimentos.FieldByName("cdTipoMovimento").AsInteger = 464 Then
                        sql = "DELETE FROM Movimento WHERE cdUnidadeGestora = " & cMovimentos.FieldByName("cdUnidadeGestora").AsInteger
                        sql += " AND nrSequencia = " & cMovimentos.FieldByName("nrSequenciaSistema").AsInteger

                        If Not SULibrary.modSUSQL.supExecutaSQL(sql, 0, glbDatabaseMvtoODBC) Then
                            funExcluiMovimentos = False
                            Exit Function
                        End If
                    End If
                End If

                cMovimentos.MoveNext()
            Loop

            ' Reached only after every selected movement has been processed without a failed
            ' delete.
            funExcluiMovimentos = True

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            funExcluiMovimentos = False
        End Try
    End Function

    ''' <summary>
    ''' Updates the MovimentoAuxiliar row for one unit and nrSequencia, writing the record's initial
    ''' year and number into both the current and the initial columns, plus the term additive.
    ''' </summary>
    Public Function funAlteraConvenio() As Boolean

        Try
            If Not SULibrary.modSUSQL.supExecutaSQL("UPDATE MovimentoAuxiliar" &
                                                    " SET dtAnoConvenioInicial = " & cDados.FieldByName("dtAnoConvenioInicial").AsInteger &
                                                    "    ,dtAnoConvenio = " & cDados.FieldByName("dtAnoConvenioInicial").AsInteger &
                                                    "    ,nrConvenio = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrConvenioInicial").AsString) &
                                                    "    ,nrConvenioInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrConvenioInicial").AsString) &
                                                    "    ,nrTermoAditivo = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrTermoAditivo").AsString) &
                                                    " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                                    "   AND nrSequencia = " & cDados.FieldByName("nrSequencia").AsInteger,
                                                     0, glbDatabaseMvtoODBC) Then
                funAlteraConvenio = False
                Exit Function
            End If

            funAlteraConvenio = True

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            funAlteraConvenio = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts the MovimentoAuxiliar link for one nrSequencia through clsContainerDB, copying the
    ''' record's key and term additive into the insert's fields.
    ''' </summary>
    Public Function funInsereConvenioMovimentoAuxiliar() As Boolean
        Dim cBanco As New clsContainerDB

        Try
            ' A blank number counts as success with nothing inserted, so callers can invoke this
            ' even when no record is linked.
            If Trim(cDados.FieldByName("nrConvenioInicial").AsString) = "" Then
                funInsereConvenioMovimentoAuxiliar = True
                Exit Function
            End If

            ' The table name passed here is where Executar will insert the row once Servico is set
            ' to insert.
            cBanco.Inicializar("MovimentoAuxiliar", CType(2, GARMETIX.Financeira.Dominio.enuBancoFinanceira), CType(512, SULibrary.TipoParametro))

            cBanco.Servico = enumContainerDBServico.enuInsert
            cBanco.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
            cBanco.Data.FieldByName("nrSequencia").AsInteger = cDados.FieldByName("nrSequencia").AsInteger
            ' As in funAlteraConvenio, dtAnoConvenio and nrConvenio receive the initial year and
            ' number, so the current and initial pairs begin equal.
            cBanco.Data.FieldByName("dtAnoConvenio").AsInteger = cDados.FieldByName("dtAnoConvenioInicial").AsInteger
            cBanco.Data.FieldByName("dtAnoConvenioInicial").AsInteger = cDados.FieldByName("dtAnoConvenioInicial").AsInteger
            cBanco.Data.FieldByName("nrConvenio").AsString = cDados.FieldByName("nrConvenioInicial").AsString
            cBanco.Data.FieldByName("nrConvenioInicial").AsString = cDados.FieldByName("nrConvenioInicial").AsString
            cBanco.Data.FieldByName("nrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString

            If Not cBanco.Executar() Then
                funInsereConvenioMovimentoAuxiliar = False
                Exit Function
            End If
            cBanco = Nothing
            funInsereConvenioMovimentoAuxiliar = True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            funInsereConvenioMovimentoAuxiliar = False
        End Try

    End Function

    ''' <summary>
    ''' Every instance goes through Class_Initialize_VB6 here, so Data already has its fields and
    ''' row before a caller uses it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#End Region

End Class
