''' <summary>
''' Generates and runs SQL for one table or view, using an in-memory container of rows whose fields
''' mirror the table's columns. Inicializar or InicializarDB must run first: they set the table and
''' connections, and subInicializar loads the column layout and one empty row into cDados. Callers
''' then fill rows through FieldByName or Data, set Servico and the key fields, and call Executar.
''' Executar walks the rows and lets funInsereRegistro, funAtualizaRegistro or funApagaRegistro
''' append statements to the shared locBlocoSQL buffer, which it sends in batches. Selecionar and
''' CarregaTodosRegistrosTabela go the other way and fill the container from a query.
''' </summary>
Public Class clsContainerDB
    Implements IDisposable

    ''' <summary>
    ''' Name of the table or view that every generated statement targets. Only Inicializar and
    ''' InicializarDB set it.
    ''' </summary>
    Private locTabela As String = ""
    ''' <summary>
    ''' This handle and locDataBase are passed together to supCreateRecordset for each query and
    ''' batch this class sends. Selecionar uses only this one.
    ''' </summary>
    Private locDatabaseODBC As VBLibrary.DAODatabase
    Private locDataBase As VBLibrary.DAODatabase
    Private locServico As enumContainerDBServico
    Private locCamposChave As String = ""
    Private locPlataforma As SULibrary.TipoPlataforma
    Private locGeraId As Boolean
    ''' <summary>
    ''' Name of the identity column found by funGetCampoIdentity. CampoValido leaves it out of the
    ''' INSERT column and value lists, and it is empty when the table has no identity column.
    ''' </summary>
    Private locCampoId As String = ""
    ''' <summary>
    ''' Holds the column layout and the rows to write, or the rows read back. The value and key
    ''' helpers all read from its current row.
    ''' </summary>
    Private cDados As New SULibrary.clsContainer
    Private locIdBanco As enuBancoSuprimentos
    ''' <summary>
    ''' Character threshold for locBlocoSQL: once the buffer reaches this size, Executar sends the
    ''' pending statements as one batch. With 30000, a run of 200-character statements is flushed
    ''' right after the 150th one.
    ''' </summary>
    Private glfTamanhoBlocoSQL As Integer = 30000
    ''' <summary>
    ''' When True, getValorCampo writes a null field value as NULL, and the container is told to
    ''' accept nulls when loading.
    ''' </summary>
    Private glfPermiteCamposNulos As Boolean = False
    ''' <summary>
    ''' Comma-separated list of columns. When it is set, UPDATE is limited to these columns, in the
    ''' order given.
    ''' </summary>
    Private locCamposUpdate As String = ""
    ''' <summary>
    ''' Cached INSERT column list. It is reset at the start of Executar and built once per run by
    ''' getCampos.
    ''' </summary>
    Private locCamposTabela As String = ""
    ''' <summary>
    ''' Pending statements, each ending in a semicolon, waiting for Executar to send them.
    ''' </summary>
    Private locBlocoSQL As String = ""
    Private locUsaBarraProgresso As Boolean = False
    Private locUsaNomeCamposInsert As Boolean = True
    Private glfBarraProgresso As SULibrary.clsProgresso
    ''' <summary>
    ''' Last id handed out by funNovoIdTabela in the current run. A value of -1 means the next call
    ''' must read the maximum from the table.
    ''' </summary>
    Private glfNovoIdTabela As Integer

    ''' <summary>
    ''' Set by subInicializar. When the structure is a view, nrVersao is left out of both INSERT and
    ''' UPDATE lists.
    ''' </summary>
    Private glfTipoEstrutura As TTipoEstrutura

    Private Enum TTipoEstrutura

        Tabela

        View

    End Enum

    Public ReadOnly Property BarraProgresso() As SULibrary.clsProgresso
        Get
            BarraProgresso = glfBarraProgresso
        End Get
    End Property

    Public WriteOnly Property TamanhoBlocoSQL() As Integer
        Set(ByVal parTamanho As Integer)
            glfTamanhoBlocoSQL = parTamanho
        End Set
    End Property

    Public WriteOnly Property UsaBarraProgresso() As Boolean
        Set(ByVal parEstado As Boolean)
            locUsaBarraProgresso = parEstado
        End Set
    End Property

    Public WriteOnly Property UsaNomeCamposInsert() As Boolean
        Set(ByVal parEstado As Boolean)
            locUsaNomeCamposInsert = parEstado
        End Set
    End Property

    Public WriteOnly Property GeraId() As Boolean
        Set(ByVal parEstado As Boolean)
            locGeraId = parEstado
        End Set
    End Property

    Public Property CamposChave() As String
        Get
            CamposChave = locCamposChave
        End Get
        Set(ByVal parCampos As String)
            locCamposChave = parCampos
        End Set
    End Property

    Public Property CamposUpdate() As String
        Get
            CamposUpdate = locCamposUpdate
        End Get
        Set(ByVal parCampos As String)
            locCamposUpdate = parCampos
        End Set
    End Property

    Public Property PermiteCamposNulos() As Boolean
        Get
            PermiteCamposNulos = glfPermiteCamposNulos
        End Get
        Set(ByVal parPermite As Boolean)
            glfPermiteCamposNulos = parPermite
        End Set
    End Property

    ''' <summary>
    ''' Runs Delete and then Insert on the container, leaving a new row for the caller to fill, just
    ''' as subInicializar does after loading the columns.
    ''' </summary>
    Public Sub Clear()
        cDados.Delete()
        cDados.Insert()
    End Sub

    ''' <summary>
    ''' Default property, so instance("name") reaches a field of the current row directly.
    ''' </summary>
    Default Public ReadOnly Property FieldByName(ByVal parNomeCampo As String) As SULibrary.clsContainerField
        Get
            FieldByName = cDados.FieldByName(parNomeCampo)
        End Get
    End Property

    ''' <summary>
    ''' Joins, with commas, the names of the fields that pass CampoValido's insert rule, in field
    ''' order from 1 to FieldCount. getValoresInsert walks the same fields under the same rule, so
    ''' names and values line up by position.
    ''' </summary>
    Private Function getCampos() As String
        Dim lIndex As Short = 1
        Dim lCampos As String = ""

        While (lIndex <= cDados.FieldCount)
            If CampoValido(cDados.Field(lIndex), True) Then
                If lCampos = "" Then
                    lCampos = cDados.Field(lIndex).Name
                Else
                    lCampos = lCampos & "," & cDados.Field(lIndex).Name
                End If
            End If
            lIndex = lIndex + 1
        End While

        getCampos = lCampos
    End Function

    ''' <summary>
    ''' Decides whether a field takes part in generated SQL. Memory fields are never written,
    ''' inserts skip the identity column, and on a view nrVersao is skipped in both modes. For
    ''' example, a table with identity ID, nome and nrVersao gives the INSERT columns nome,nrVersao,
    ''' while a view with nome and nrVersao gives only nome.
    ''' </summary>
    Private Function CampoValido(ByVal campo As SULibrary.clsContainerField, ByVal insert As Boolean) As Boolean
        If campo.MemoryField = False Then
            If Not insert Then
                Return glfTipoEstrutura = TTipoEstrutura.Tabela OrElse campo.Name <> "nrVersao"

            ElseIf campo.Name <> locCampoId Then
                Return glfTipoEstrutura = TTipoEstrutura.Tabela OrElse campo.Name <> "nrVersao"

            Else
                Return False
            End If
        Else
            Return False

        End If
    End Function

    ''' <summary>
    ''' Builds the VALUES list for the current row. When GeraId is on, the field whose name equals
    ''' the whole CamposChave text gets a number from funNovoIdTabela, and that number is also
    ''' written back into the row. Generated ids therefore need a single key field.
    ''' </summary>
    Private Function getValoresInsert() As String
        Dim lIndex As Short = 1
        Dim qntdeCampos As Short = cDados.FieldCount
        Dim lValores As String = ""
        Dim lNovoId As String = ""

        While (lIndex <= qntdeCampos)
            If CampoValido(cDados.Field(lIndex), True) Then
                If cDados.Field(lIndex).Name = locCamposChave And locGeraId Then

                    lNovoId = funNovoIdTabela(locTabela)
                    cDados.Field(lIndex).AsInteger = lNovoId

                Else
                    lNovoId = getValorCampo(cDados.Field(lIndex).Name)

                End If

                If lValores = "" Then
                    lValores = lNovoId
                Else
                    lValores = lValores & "," & lNovoId
                End If
            End If
            lIndex = lIndex + 1
        End While

        getValoresInsert = lValores

    End Function

    ''' <summary>
    ''' Loads rows from parConsultaSQL, or from SELECT * on the table when it is empty, and hands
    ''' the text actually run back through ByRef. With parConsideraCamposChave, the key filter is
    ''' taken from the current row before any rows are cleared and is appended with WHERE, so a
    ''' supplied query must not contain its own WHERE. parMantemRegistros keeps the existing rows
    ''' and adds the new ones after them.
    ''' </summary>
    Public Function CarregaTodosRegistrosTabela(Optional ByRef parConsultaSQL As String = "", Optional ByVal parConsideraCamposChave As Boolean = False, Optional ByVal parMantemRegistros As Boolean = False) As Boolean
        Dim lOK As Boolean = False

        If parConsultaSQL = "" Then
            parConsultaSQL = "SELECT * FROM " & locTabela
        End If

        If parConsideraCamposChave Then
            parConsultaSQL = parConsultaSQL & " WHERE " & getValoresWhere()
        End If

        Dim lRecordset As VBLibrary.DAORecordset

        If SULibrary.modSUSQL.supCreateRecordset(parConsultaSQL, 0, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuDynaset, locPlataforma, lRecordset) Then

            If Not parMantemRegistros Then
                cDados.DeleteAll()
            End If

            ' Set before loading, so null handling when reading follows PermiteCamposNulos, just
            ' as writing does.
            cDados.AllowNullField = glfPermiteCamposNulos
            cDados.LoadFromRecordset(lRecordset, parMantemRegistros)
            lOK = True

        End If

        CarregaTodosRegistrosTabela = lOK
    End Function

    ''' <summary>
    ''' Builds the SET list for UPDATE. With CamposUpdate filled, only the listed names are used, in
    ''' list order. Otherwise each field passing CampoValido is used except those named in
    ''' CamposChave, so keys are not rewritten. For example, fields ANO, NUMERO and VALOR with keys
    ''' ANO,NUMERO give just VALOR = followed by its value.
    ''' </summary>
    Private Function getValoresUpdate() As String
        Dim lIndex As Short
        Dim lAtualiza As String = ""
        Dim lValor As String = ""
        Dim lCampo As String = ""
        Dim lListaPK As New SULibrary.clsContainer
        Dim lListaUpdate As New SULibrary.clsContainer

        lListaPK.SplitS("Campo", ",", Me.CamposChave)
        lListaUpdate.SplitS("Campo", ",", Me.CamposUpdate)

        If lListaUpdate.Count > 0 Then

            lListaUpdate.MoveFirst()

            While Not lListaUpdate.EOF
                lCampo = lListaUpdate.FieldByName("Campo").AsString

                If CampoValido(lListaUpdate.FieldByName("Campo"), False) Then
                    lValor = Me.getValorCampo(lCampo)
                    lCampo = lCampo & " = "

                    If lAtualiza = "" Then
                        lAtualiza = lCampo & lValor
                    Else
                        lAtualiza = lAtualiza & "," & lCampo & lValor
                    End If
                End If
                lListaUpdate.MoveNext()
            End While

        Else

            For lIndex = 1 To cDados.FieldCount
                If CampoValido(cDados.Field(lIndex), False) Then
                    lCampo = cDados.Field(lIndex).Name
                    If Not lListaPK.Locate("Campo", lCampo) Then
                        lValor = Me.getValorCampo(lCampo)
                        lCampo = lCampo & " = "

                        If lAtualiza = "" Then
                            lAtualiza = lCampo & lValor
                        Else
                            lAtualiza = lAtualiza & "," & lCampo & lValor
                        End If

                    End If
                End If
            Next
        End If

        lListaPK = Nothing
        lListaUpdate = Nothing

        getValoresUpdate = lAtualiza
    End Function

    ''' <summary>
    ''' Builds the key filter from the current row. Each name in CamposChave is trimmed, paired with
    ''' the text getValorCampo renders for it, and the pairs are joined with AND. For example, keys
    ''' "ANO, NUMERO" give ANO = x AND NUMERO = y.
    ''' </summary>
    Private Function getValoresWhere() As String
        Dim lAtualiza As String = ""
        Dim lValor As String = ""
        Dim lCampo As String = ""
        Dim lLista As New SULibrary.clsContainer

        lLista.SplitS("Campo", ",", locCamposChave)

        lLista.MoveFirst()

        While Not lLista.EOF
            lCampo = Trim(lLista.FieldByName("Campo").AsString)
            lValor = getValorCampo(lCampo)
            lCampo = lCampo & " = "
            If lAtualiza = "" Then
                lAtualiza = lCampo & lValor
            Else
                lAtualiza = lAtualiza & " AND " & lCampo & lValor
            End If
            lLista.MoveNext()

        End While
        lLista = Nothing

        getValoresWhere = lAtualiza
    End Function

    ''' <summary>
    ''' Renders a field of the current row as a SQL literal, chosen by its data type and the
    ''' container's SQL formatting. NULL is produced in three cases: null values when
    ''' PermiteCamposNulos is on, null or empty dates, and integer fields whose name contains FK_
    ''' and whose value is 0. So FK_CLIENTE holding 0 is written as NULL.
    ''' </summary>
    Public Function getValorCampo(ByVal parNomeCampo As String) As String
        If (glfPermiteCamposNulos = True) And (IsNull(cDados.FieldByName(parNomeCampo).Value)) Then
            getValorCampo = "NULL"
            Exit Function
        End If

        Select Case cDados.FieldByName(parNomeCampo).DataType
            Case SULibrary.enuContainerDataType.enuCurrency
                getValorCampo = cDados.FieldByName(parNomeCampo).SQLCurrency

            Case SULibrary.enuContainerDataType.enuInteger
                getValorCampo = cDados.FieldByName(parNomeCampo).SQLInteger
                If (cDados.FieldByName(parNomeCampo).SQLInteger = "0" And InStr(1, parNomeCampo, "FK_") > 0) Then
                    getValorCampo = "NULL"
                End If

            Case SULibrary.enuContainerDataType.enuLongtext
                getValorCampo = cDados.FieldByName(parNomeCampo).SQLString

            Case SULibrary.enuContainerDataType.enuDate
                If IsNull(cDados.FieldByName(parNomeCampo).Value) Then
                    getValorCampo = "NULL"

                ElseIf cDados.FieldByName(parNomeCampo).AsString = "" Then
                    getValorCampo = "NULL"

                Else
                    getValorCampo = cDados.FieldByName(parNomeCampo).SQLDate

                End If

            Case Else
                getValorCampo = cDados.FieldByName(parNomeCampo).SQLString

        End Select
    End Function

    ''' <summary>
    ''' Replaces the container rows with SELECT * results, filtered by parWhere when it is not
    ''' empty. It only runs when Servico is enuSelect; otherwise it shows a message and returns
    ''' False.
    ''' </summary>
    Public Function Selecionar(ByVal parWhere As String) As Boolean
        Dim lSQLSelect As String = ""
        Dim lOK As Boolean = False

        If Servico <> enumContainerDBServico.enuSelect Then
            SULibrary.modSULIB.supSMsgBox("O serviço informado para utilização do método Selecionar deve ser enuSelect!", 64)
        Else

            lSQLSelect = "SELECT * FROM " & locTabela

            If parWhere <> "" Then
                lSQLSelect = lSQLSelect & " WHERE " & parWhere
            End If

            cDados.DeleteAll()
            Me.Data.LoadFromSQL(lSQLSelect, locDatabaseODBC, 0, False)
            lOK = True

        End If

        Selecionar = lOK

    End Function

    ''' <summary>
    ''' Turns each container row into a statement chosen by Servico and sends the accumulated
    ''' statements in batches. The buffer, cached column list and id counter are reset first, so
    ''' each call starts a fresh run. A failing step makes it return False, and batches already sent
    ''' are not undone here. Services with no case below, such as enuSelect, produce no statements.
    ''' </summary>
    Public Function Executar(Optional ByVal execDoEvent As Boolean = True) As Boolean
        Executar = False

        ' A runtime error jumps to the empty handler at the end, so the method returns False
        ' instead of raising.
        On Error GoTo CatchError

        Dim lRecordset As VBLibrary.DAORecordset
        Dim intContador As Integer = 0
        Dim totalReg As Integer

        If locUsaBarraProgresso Then
            totalReg = cDados.Count
            glfBarraProgresso = New SULibrary.clsProgresso
            With glfBarraProgresso
                .BarraProgressoVisivel = True
                .BotaoCancela = False
                .TipoImagem = SULibrary.enuImagemProgresso.enuAmpulheta
                .Titulo = "Aguarde"
                .Mensagem(1) = "Executando consulta"
                .ValorMinimo = 0
                .ValorMaximo = 100
                .Valor = 0
            End With
            glfBarraProgresso.MostraJanela()
        End If

        cDados.MoveFirst()

        locCamposTabela = ""
        locBlocoSQL = ""
        glfNovoIdTabela = -1

        While Not cDados.EOF
            If (locUsaBarraProgresso) Then
                intContador = intContador + 1
                ' Percentage done, using integer division: row 3 of 8 gives 3*100\8 = 37.
                glfBarraProgresso.Valor = (intContador * 100 \ totalReg)
            End If

            Select Case Servico
                Case enumContainerDBServico.enuInsert
                    If Not funInsereRegistro(locBlocoSQL) Then
                        Exit Function
                    End If

                Case enumContainerDBServico.enuUpdate, enumContainerDBServico.enuUpdateInsert, enumContainerDBServico.enuSomenteInsert
                    If Not funAtualizaRegistro() Then
                        Exit Function
                    End If

                Case enumContainerDBServico.enuDelete
                    If Not funApagaRegistro() Then
                        Exit Function
                    End If

            End Select

            ' Flushes once the buffer reaches the configured size. The buffer is cleared only
            ' after a successful send.
            If VBLibrary.VB6Methods.Len6(locBlocoSQL) >= glfTamanhoBlocoSQL Then

                If Not SULibrary.modSUSQL.supCreateRecordset(locBlocoSQL, 512, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuSnapshot, locPlataforma, lRecordset) Then
                    Exit Function
                End If

                locBlocoSQL = ""
                ' Between batches, lets the UI process pending events when execDoEvent is True.
                If execDoEvent Then
                    VBLibrary.VB6Methods.DoEvents6()
                End If

            End If

            cDados.MoveNext()

        End While

        ' Sends whatever is left below the threshold after the last row.
        If locBlocoSQL <> "" Then
            If Not SULibrary.modSUSQL.supCreateRecordset(locBlocoSQL, 512, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuSnapshot, locPlataforma, lRecordset) Then
                Exit Function
            End If
        End If

        If locUsaBarraProgresso Then
            glfBarraProgresso.EscondeJanela()
            glfBarraProgresso = Nothing
        End If

        Executar = True

        Exit Function

CatchError:

    End Function

    ''' <summary>
    ''' Sets the table and takes the global platform. Only Banco_ODBC attaches the global
    ''' connections, so other values leave the connections unset on a new object. The column layout
    ''' is then loaded.
    ''' </summary>
    Public Sub Inicializar(ByVal parTabela As String, _
                           Optional ByVal parBanco As enuBancoSuprimentos = enuBancoSuprimentos.Banco_ODBC)

        locTabela = parTabela
        locPlataforma = SULibrary.modSUSQL.glbPlataforma

        Select Case parBanco
            Case enuBancoSuprimentos.Banco_ODBC
                subAssociaDB(SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC)

        End Select

        locIdBanco = parBanco

        subInicializar()

    End Sub

    Private Sub subAssociaDB(ByVal parDatabase As VBLibrary.DAODatabase, ByVal parDatabaseODBC As VBLibrary.DAODatabase)
        locDataBase = parDatabase
        locDatabaseODBC = parDatabaseODBC
    End Sub

    ''' <summary>
    ''' Same as Inicializar, but the connections and platform are supplied by the caller.
    ''' </summary>
    Public Sub InicializarDB(ByVal parTabela As String, ByVal parDatabase As VBLibrary.DAODatabase, ByVal parDatabaseODBC As VBLibrary.DAODatabase, ByVal parPlataforma As SULibrary.TipoPlataforma)
        locTabela = parTabela
        locPlataforma = parPlataforma

        subAssociaDB(parDatabase, parDatabaseODBC)

        subInicializar()


    End Sub

    Public ReadOnly Property Data() As SULibrary.clsContainer
        Get
            Data = cDados
        End Get
    End Property

    Public Property Servico() As enumContainerDBServico
        Get
            Servico = locServico
        End Get
        Set(ByVal parServico As enumContainerDBServico)
            locServico = parServico
        End Set
    End Property

    ''' <summary>
    ''' Reads the column layout with a WHERE 1 = 2 query, which returns no rows. It then marks the
    ''' structure as a view when clsSQL.ViewExists says so, looks up the identity column, loads the
    ''' fields and adds one empty row. If the layout query fails, the container gets no fields.
    ''' </summary>
    Private Sub subInicializar()
        Dim lSQL As String
        Dim lRecordset As VBLibrary.DAORecordset

        lSQL = "SELECT * FROM " & locTabela & " WHERE 1 = 2"

        'se a estrutura for uma view, o tipo é trocado para TTipoEstrutura.View.
        glfTipoEstrutura = TTipoEstrutura.Tabela
        If clsSQL.ViewExists(locTabela, Nothing) Then
            glfTipoEstrutura = TTipoEstrutura.View
        End If

        If SULibrary.modSUSQL.supCreateRecordset(lSQL, 512, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuDynaset, locPlataforma, lRecordset) Then

            Try

                locCampoId = funGetCampoIdentity()
                cDados.LoadFieldsFromRecordset(lRecordset)
                cDados.Insert()

            Finally
                lRecordset.Close()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends one INSERT for the current row to the buffer passed by reference. Both callers pass
    ''' locBlocoSQL, so parBlocoSQL and locBlocoSQL are the same text. Without UsaNomeCamposInsert
    ''' the column list is omitted, and the values must then match the table's column order.
    ''' </summary>
    Private Function funInsereRegistro(ByRef parBlocoSQL As String) As Boolean
        Dim lSQL As String

        lSQL = "INSERT INTO " & locTabela

        If locCamposTabela = "" Then
            locCamposTabela = getCampos()
        End If

        If locUsaNomeCamposInsert Then
            lSQL = lSQL & " (" & locCamposTabela & ")"
        End If

        lSQL = lSQL & " VALUES ("
        lSQL = lSQL & getValoresInsert() & ")"

        parBlocoSQL = locBlocoSQL & SULibrary.modSUSQL.supConverteSQL(lSQL, 0, 2) & ";"

        funInsereRegistro = True
    End Function

    ''' <summary>
    ''' Handles enuUpdate, enuUpdateInsert and enuSomenteInsert. The two insert modes first query
    ''' for a row with the current keys: if none is found the row is inserted; if one is found it is
    ''' updated, or left alone for enuSomenteInsert. Plain enuUpdate skips the query and always
    ''' updates. The check sees only data already sent, not statements still waiting in locBlocoSQL.
    ''' </summary>
    Private Function funAtualizaRegistro() As Boolean
        Dim lSQL As String = ""
        Dim lRecordset As VBLibrary.DAORecordset
        Dim regInexistente As Boolean = False

        funAtualizaRegistro = False

        If Servico = enumContainerDBServico.enuUpdateInsert Or Servico = enumContainerDBServico.enuSomenteInsert Then

            lSQL = "SELECT 1 FROM " & locTabela
            If CamposChave <> "" Then
                lSQL = lSQL & " WHERE " & getValoresWhere()
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuDynaset, locPlataforma, lRecordset) Then
                Exit Function
            End If

            regInexistente = lRecordset.EOF
        End If

        If Not regInexistente Then
            If Servico <> enumContainerDBServico.enuSomenteInsert Then
                lSQL = "UPDATE " & locTabela & " SET "
                lSQL = lSQL & getValoresUpdate()
                ' With CamposChave empty no WHERE is added, so the UPDATE covers the whole table.
                If CamposChave <> "" Then
                    lSQL = lSQL & " WHERE " & getValoresWhere()
                End If
                locBlocoSQL = locBlocoSQL & SULibrary.modSUSQL.supConverteSQL(lSQL, 0, 2) & ";"
            End If
        Else
            If Not funInsereRegistro(locBlocoSQL) Then
                Exit Function
            End If
        End If

        funAtualizaRegistro = True

    End Function

    ''' <summary>
    ''' Appends a DELETE for the current row's keys. With CamposChave empty it targets the whole
    ''' table.
    ''' </summary>
    Private Function funApagaRegistro() As Boolean
        Dim lSQL As String

        lSQL = "DELETE FROM " & locTabela
        If CamposChave <> "" Then
            lSQL = lSQL & " WHERE " & getValoresWhere()
        End If

        locBlocoSQL = locBlocoSQL & SULibrary.modSUSQL.supConverteSQL(lSQL, 0, 2) & ";"

        funApagaRegistro = True

    End Function

    Private Sub Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Drops the references to the container and the progress window. It is reached through
    ''' Dispose.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        cDados = Nothing
        glfBarraProgresso = Nothing
    End Sub


    ''' <summary>
    ''' Returns the next key value for GeraId. The first call in a run reads MAX of the key column,
    ''' with COALESCE giving 0 for an empty table; later calls add 1 in memory. For example, a
    ''' maximum of 41 gives 42, then 43 and 44 for the following rows. When glbInTransacao is False
    ''' it shows a message and returns 0, and it also returns 0 when the query fails.
    ''' </summary>
    Private Function funNovoIdTabela(ByVal parTabela As String) As Integer
        Dim lRecordset As VBLibrary.DAORecordset


        If SULibrary.modSUSQL.glbInTransacao = False Then
            SULibrary.modSULIB.supSMsgBox("A função funNovoIdTabela deve ser utilizada somente com transação iniciada.", 64)
            Exit Function
        End If

        If glfNovoIdTabela = -1 Then
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT COALESCE(MAX(" & locCamposChave & "),0) AS Ultimo FROM " & parTabela, 0, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuDynaset, locPlataforma, lRecordset) Then
                Exit Function

            End If

            If lRecordset.EOF Then
                glfNovoIdTabela = 1
            Else
                glfNovoIdTabela = lRecordset("Ultimo").Value + 1
            End If

            lRecordset.Close()
        Else
            glfNovoIdTabela = glfNovoIdTabela + 1
        End If

        funNovoIdTabela = glfNovoIdTabela

    End Function

    ''' <summary>
    ''' Asks SQL Server's syscolumns, through COLUMNPROPERTY IsIdentity, for the table's identity
    ''' column, with quotes in the table name doubled for the literal. It returns the first match,
    ''' an empty string when there is none, and no name when the query fails.
    ''' </summary>
    Private Function funGetCampoIdentity() As String
        Dim lSQL As String = ""
        Dim lNomeCampo As String = ""
        Dim lRecordset As VBLibrary.DAORecordset


        lSQL = lSQL & _
         "SELECT NAME AS nmCampo" & _
         " FROM (" & _
         "   SELECT IsIdentity = COLUMNPROPERTY(id, NAME, 'IsIdentity')" & _
         "      ,NAME" & _
         "   FROM syscolumns" & _
         "   WHERE OBJECT_NAME(id) = '" & Replace(locTabela, "'", "''") & "'" & _
         "   ) AS T" & _
         " WHERE IsIdentity = 1"

        If Not SULibrary.modSUSQL.supCreateRecordset(lSQL, 0, locDataBase, locDatabaseODBC, SULibrary.TipoRecordset.enuDynaset, locPlataforma, lRecordset) Then
            Exit Function
        End If

        If Not lRecordset.EOF Then
            lNomeCampo = lRecordset("nmCampo").Value
        End If

        lRecordset.Close()

        funGetCampoIdentity = lNomeCampo


    End Function

    Public Sub New()
        MyBase.New()
        Me.Class_Initialize_VB6()
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable To these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Me.Class_Terminate_VB6()

    End Sub
#End Region
End Class
