' Binds an in-memory record container to one database table and turns its rows into SQL.
' Inicializar or InicializarDB must run first: it sets the table, platform and database handles.
' It then loads the column layout through a zero-row query, which is cached per table and
' connection, adds one blank row and looks up the identity column. Callers then set Servico,
' CamposChave, CampoID and the other options and fill Data. Executar walks every row, appends an
' INSERT, UPDATE or DELETE for each into a text block, and sends the block whenever it grows past
' the size limit. Selecionar and CarregaTodosRegistrosTabela go the other way and read rows back
' into Data.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Class clsContainerDB

#Region "Atributos"

    ''' <summary>
    ''' Table name placed verbatim into every generated statement; it stays empty until one of the
    ''' initialization methods runs.
    ''' </summary>
    Private glfTabela As String = ""

    ''' <summary>
    ''' The ODBC handle serves every read: layout on non-Access platforms, loads, existence checks
    ''' and the identity lookup. Both handles go to the block executors.
    ''' </summary>
    Private glfDataBaseODBC As DAODatabase
    Private glfDataBase As DAODatabase
    ''' <summary>
    ''' Platform decides the date literal format, which handle supplies the layout and which routine
    ''' executes the blocks.
    ''' </summary>
    Private glfPlataforma As enuPlataforma
    ''' <summary>
    ''' When True, funInsereRegistro takes the key value from funProximoCodigo instead of the row.
    ''' </summary>
    Private glfGeraId As Boolean

    ''' <summary>
    ''' Selecionar uses this to decide whether the ODBC handle is passed to CarregaSQL explicitly
    ''' (enuNenhum) or left to the bank id.
    ''' </summary>
    Private glfIdBanco As enuBancoFinanceira

    ''' <summary>
    ''' Character threshold for sending a block. With 30000, statements accumulate until the builder
    ''' reaches 30000 characters. The check runs after each whole statement, so a block can exceed
    ''' the limit by one statement.
    ''' </summary>
    Private glfTamanhoBlocoSQL As Integer = 30000

    ''' <summary>
    ''' Column list for INSERT. It is reset at the start of each Executar and built once from the
    ''' first inserted row.
    ''' </summary>
    Private glfCamposTabela As String = ""

    Private glfUsaBarraProgresso As Boolean
    Private glfUsaNomeCamposInsert As Boolean = True

    ''' <summary>
    ''' Exists only while Executar runs with the progress option on; the Finally block disposes of
    ''' it.
    ''' </summary>
    Private glfBarraProgresso As clsProgresso
    ''' <summary>
    ''' Identity column name, or empty when the table has none. It is left out of INSERT columns and
    ''' values and out of the default UPDATE SET list.
    ''' </summary>
    Private glfCampoIdentity As String = ""
    ''' <summary>
    ''' Exercise passed to funProximoCodigo; zero means none unless the table is one of the two
    ''' special-cased names.
    ''' </summary>
    Private glfExercicioID As Short
    Private glfPermiteCamposNulos As Boolean
    Private glfTipoParametro As TipoParametro

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Rows to be written or just read. After initialization it holds one blank row.
    ''' </summary>
    Public ReadOnly Property Data As New clsContainer

    Public Property DescricaoBarraProgresso As String = ""

    ''' <summary>
    ''' Default property, so instance("NOME") reaches the field of the current row of Data.
    ''' </summary>
    Default Public ReadOnly Property FieldByName(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return Me.Data.FieldByName(parNomeCampo)
        End Get
    End Property

    ' The callers name the field by name under these names too.
    Public ReadOnly Property Item(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return FieldByName(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return FieldByName(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property Field(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return FieldByName(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property Campo(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return FieldByName(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property Campos(ByVal parNomeCampo As String) As clsContainerField
        Get
            Return FieldByName(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property BarraProgresso As clsProgresso
        Get
            Return glfBarraProgresso
        End Get
    End Property

    Public ReadOnly Property DataBaseODBC As DAODatabase
        Get
            Return glfDataBaseODBC
        End Get
    End Property

    ''' <summary>
    ''' Selects what Executar emits and whether Selecionar runs. subInicializar also reads it to add
    ''' "(nolock)", so a value set before initialization affects the layout query.
    ''' </summary>
    Public Property Servico As enumContainerDBServico

    ''' <summary>
    ''' Comma-separated key field names. They feed the WHERE clauses for UPDATE, DELETE and
    ''' existence checks; when this is empty, those statements carry no WHERE. With GeraId and no
    ''' CampoID, the whole string must match a single field name.
    ''' </summary>
    Public Property CamposChave As String = ""

    ''' <summary>
    ''' ID field filled by generated numbers and by the ID found in the existence check; it is also
    ''' excluded from the default SET list.
    ''' </summary>
    Public Property CampoID As String = ""

    ''' <summary>
    ''' When non-empty, only these fields form the UPDATE SET list; otherwise every persisted
    ''' non-key field is used.
    ''' </summary>
    Public Property CamposUpdate As String = ""

    ''' <summary>
    ''' Fields never placed in an UPDATE SET list, on either path of funValoresUpdate.
    ''' </summary>
    Public Property CamposSomenteParaInsert As String = ""

    ''' <summary>
    ''' Mirrored into Data.AllowNullField. It also makes funValorField emit NULL for null values of
    ''' any type.
    ''' </summary>
    Public Property PermiteCamposNulos As Boolean
        Set(value As Boolean)
            glfPermiteCamposNulos = value
            Me.Data.AllowNullField = glfPermiteCamposNulos
        End Set
        Get
            Return glfPermiteCamposNulos
        End Get
    End Property

    ''' <summary>
    ''' Only affects non-Access platforms: date literals then include seconds.
    ''' </summary>
    Public Property UtilizaSegundosData As Boolean

#End Region

#Region "Status"

#Region "Propriedades"

    Public WriteOnly Property TamanhoBlocoSQL As Integer
        Set(value As Integer)
            glfTamanhoBlocoSQL = value
        End Set
    End Property

    Public WriteOnly Property UsaBarraProgresso As Boolean
        Set(value As Boolean)
            glfUsaBarraProgresso = value
        End Set
    End Property

    Public WriteOnly Property UsaNomeCamposInsert As Boolean
        Set(value As Boolean)
            glfUsaNomeCamposInsert = value
        End Set
    End Property

    Public WriteOnly Property GeraId As Boolean
        Set(value As Boolean)
            glfGeraId = value
        End Set
    End Property

    Public WriteOnly Property ExercicioID As Short
        Set(value As Short)
            glfExercicioID = value
        End Set
    End Property

#End Region

#End Region

    Public Sub New()

        Me.DescricaoBarraProgresso = "Executando consulta"

    End Sub

    ''' <summary>
    ''' Forces the next initialization of any table to re-read its layout. Identity names kept in
    ''' glbListaCamposIdentity are not cleared.
    ''' </summary>
    Public Shared Sub LimparCacheTabelas()
        shaCacheTabelas.Clear()
    End Sub

    ''' <summary>
    ''' Runs Delete before Insert on Data, so a blank record is appended after the removal.
    ''' </summary>
    Public Sub Clear()

        Me.Data.Delete()
        Me.Data.Insert()

    End Sub

    ''' <summary>
    ''' parConsultaSQL is ByRef, so the caller receives the statement actually used. With
    ''' parConsideraCamposChave, a WHERE built from the current row's key values is appended, even
    ''' to a caller-supplied query, which therefore must not already contain WHERE.
    ''' </summary>
    Public Function CarregaTodosRegistrosTabela(Optional ByRef parConsultaSQL As String = "",
                                                Optional parConsideraCamposChave As Boolean = False,
                                                Optional parMantemRegistros As Boolean = False) As Boolean

        If String.IsNullOrEmpty(parConsultaSQL) Then parConsultaSQL = "SELECT * FROM " & glfTabela
        If parConsideraCamposChave Then parConsultaSQL = parConsultaSQL & " WHERE " & funValoresWhere()

        Me.Data.AllowNullField = Me.PermiteCamposNulos

        ' Loads through the ODBC handle on every platform; parMantemRegistros is forwarded to
        ' LoadFromSQL as its keep-rows argument.
        Return Me.Data.LoadFromSQL(parConsultaSQL, glfDataBaseODBC, , parMantemRegistros)

    End Function

    ''' <summary>
    ''' Builds the SET list for the current row. With CamposUpdate "VALOR,DATA" and
    ''' CamposSomenteParaInsert "DATA", the result is "VALOR = &lt;literal&gt;". With CamposUpdate
    ''' empty, every persisted field is listed except identity, CampoID, key and insert-only fields.
    ''' </summary>
    Private Function funValoresUpdate() As Text.StringBuilder

        Dim shaValores As New clsContainer

        ' Produces one row per comma-separated name in a field called Campo, which is then walked
        ' and searched with Locate.
        shaValores.SplitS("Campo", ",", Me.CamposUpdate)

        Dim shaCamposSomenteParaInsert As New clsContainer

        shaCamposSomenteParaInsert.SplitS("Campo", ",", Me.CamposSomenteParaInsert)

        Dim sbValoresUpdate = New Text.StringBuilder

        If shaValores.Count > 0 Then

            shaValores.MoveFirst()

            Do While Not shaValores.EOF

                Dim shpNomeCampo = shaValores.FieldByName("Campo").AsString

                If Not shaValores.FieldByName("Campo").MemoryField Then

                    If Not shaCamposSomenteParaInsert.Locate("Campo", shpNomeCampo) Then

                        If sbValoresUpdate.Length > 0 Then
                            sbValoresUpdate.Append(",")
                        End If

                        sbValoresUpdate.Append(shpNomeCampo)
                        sbValoresUpdate.Append(" = ")
                        sbValoresUpdate.Append(funValorCampo(shpNomeCampo))

                    End If

                End If

                shaValores.MoveNext()

            Loop

        Else

            Dim shaCamposChave As New clsContainer

            shaCamposChave.SplitS("Campo", ",", Me.CamposChave)

            Dim shpNomeCampo As String

            ' Field indexes on the container are 1-based, matching the loops elsewhere in the
            ' class.
            For shpIndex = 1 To Me.Data.FieldCount

                With Me.Data.Field(shpIndex)

                    If Not .MemoryField Then

                        If .Name <> glfCampoIdentity AndAlso .Name <> Me.CampoID Then

                            shpNomeCampo = .Name

                            If Not shaCamposChave.Locate("Campo", shpNomeCampo) AndAlso Not shaCamposSomenteParaInsert.Locate("Campo", shpNomeCampo) Then

                                If sbValoresUpdate.Length > 0 Then
                                    sbValoresUpdate.Append(",")
                                End If

                                sbValoresUpdate.Append(shpNomeCampo)
                                sbValoresUpdate.Append(" = ")
                                sbValoresUpdate.Append(funValorField(Me.Data.Field(shpIndex)))

                            End If

                        End If

                    End If

                End With

            Next

        End If

        Return sbValoresUpdate

    End Function

    ''' <summary>
    ''' Joins each key field with its current-row literal, e.g. CamposChave "ID, ANO" gives "ID = 5
    ''' AND ANO = 2". An empty CamposChave yields an empty string, and callers skip WHERE in that
    ''' case.
    ''' </summary>
    Private Function funValoresWhere() As String

        Dim shpValoresWhere As String = ""

        Dim shaValores As New clsContainer

        shaValores.SplitS("Campo", ",", Me.CamposChave)

        Dim shpNomeCampo As String

        Do While Not shaValores.EOF

            If Not String.IsNullOrEmpty(shpValoresWhere) Then shpValoresWhere = shpValoresWhere & " AND "
            ' Trimming lets key lists contain spaces after the commas.
            shpNomeCampo = Trim(shaValores.FieldByName("Campo").AsString)

            shpValoresWhere = shpValoresWhere & shpNomeCampo & " = " & funValorCampo(shpNomeCampo)

            shaValores.MoveNext()

        Loop

        Return shpValoresWhere

    End Function

    ''' <summary>
    ''' Reads from whichever row Data is currently positioned on.
    ''' </summary>
    Private Function funValorCampo(ByVal parNomeCampo As String) As String
        Return funValorField(Me.Data.FieldByName(parNomeCampo))
    End Function

    ''' <summary>
    ''' Turns one field into a SQL literal by type. With PermiteCamposNulos, any null becomes NULL
    ''' first. Empty currency is replaced by Null6 before SQLCurrency. Empty text becomes a
    ''' one-space literal. Empty or null dates become NULL regardless of the null option. Every
    ''' other type is quoted with apostrophes doubled, e.g. D'AGUA becomes 'D''AGUA'.
    ''' </summary>
    Private Function funValorField(ByVal parCampo As clsContainerField) As String

        Dim shpValor As String

        If Me.PermiteCamposNulos AndAlso IsNull(parCampo.Value) Then

            shpValor = "NULL"

        Else

            Select Case parCampo.DataType

                Case enuContainerDataType.enuCurrency

                    If String.IsNullOrEmpty(parCampo.Value & "") Then parCampo.Value = Null6

                    shpValor = parCampo.SQLCurrency

                Case enuContainerDataType.enuLong

                    shpValor = parCampo.SQLInteger

                Case enuContainerDataType.enuText

                    If String.IsNullOrEmpty(parCampo.Value & "") Then

                        shpValor = "' '"

                    Else

                        shpValor = "'" & funDuplicaApostrofo(parCampo.Value) & "'"

                    End If

                Case enuContainerDataType.enuDateTime

                    If IsNull(parCampo.Value) Then
                        shpValor = "NULL"
                    Else
                        If parCampo.AsString = "" Then
                            shpValor = "NULL"
                        Else
                            ' Access receives day-first literals without seconds; other platforms
                            ' receive month-first literals, with seconds only when
                            ' UtilizaSegundosData is set.
                            If glfPlataforma = enuPlataforma.Access Then
                                shpValor = "'" & Format6(parCampo.AsDate, "DD/MM/YYYY HH:NN") & "'"
                            Else
                                If Me.UtilizaSegundosData Then
                                    shpValor = "'" & Format6(parCampo.AsDate, "MM/DD/YYYY HH:NN:SS") & "'"
                                Else
                                    shpValor = "'" & Format6(parCampo.Value, "MM/DD/YYYY HH:NN") & "'"
                                End If
                            End If
                        End If
                    End If

                Case Else

                    shpValor = "'" & funDuplicaApostrofo(parCampo.Value) & "'"

            End Select

        End If

        Return shpValor

    End Function

    ''' <summary>
    ''' Only runs for the select services. It empties Data, builds SELECT * with optional
    ''' "(nolock)", WHERE and ORDER BY, and loads the result into Data. False is returned only when
    ''' the service check fails.
    ''' </summary>
    Public Function Selecionar(ByVal parWhere As String,
                               Optional ByVal parOrderBy As String = "") As Boolean

        If Me.Servico <> enumContainerDBServico.enuSelect AndAlso Me.Servico <> enumContainerDBServico.enuSelectNoLock Then
            supSMsgBox("O serviço informado para utilização do método Selecionar deve ser enuSelect ou enuSelectNoLock!", 64)
            Return False
        End If

        Me.Data.DeleteAll()

        Dim shpSQL As String = "SELECT * FROM " & glfTabela
        If Me.Servico = enumContainerDBServico.enuSelectNoLock Then shpSQL = shpSQL & "(nolock)"

        If Not String.IsNullOrEmpty(parWhere) Then shpSQL = shpSQL & " WHERE " & parWhere

        If parOrderBy <> "" Then shpSQL = shpSQL & " ORDER BY " & parOrderBy

        Select Case glfIdBanco
            Case enuBancoFinanceira.enuNenhum
                ' Through InicializarDB there is no bank id, so the ODBC handle set there is
                ' handed over directly.
                CarregaSQL(shpSQL, Me.Data, glfIdBanco, False, Me.glfDataBaseODBC)
            Case Else
                CarregaSQL(shpSQL, Me.Data, glfIdBanco)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Writes the current rows as Tabelas/Tabela with Nome, Database and Registros children. Each
    ''' Registro holds alternating Nome and Valor elements, one pair per field. The file goes to
    ''' App6.Path with a .XML extension. The loop leaves Data positioned on its last row.
    ''' </summary>
    Public Function ExportaXML(parNomeArquivoXML As String) As Boolean
        Dim sXML As New clsXML
        sXML.CriaDocumento()
        sXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""utf-8""")
        Dim xmlNode = sXML.CriaElemento("Tabelas")
        xmlNode = sXML.CriaElemento("Tabela", nodeXml:=xmlNode)
        xmlNode = sXML.CriaElemento("Nome", glfTabela, xmlNode)
        ' xmlNode is the Nome element here, so its ParentNode is Tabela; Database and then
        ' Registros both become children of Tabela.
        xmlNode = sXML.CriaElemento("Database", glfIdBanco, xmlNode.ParentNode)
        Dim xmlNodeRegistros = sXML.CriaElemento("Registros", nodeXml:=xmlNode.ParentNode)
        For Contador = 1 To Data.Count
            Data.Index = Contador
            Dim xmlNodeRegistro = sXML.CriaElemento("Registro", nodeXml:=xmlNodeRegistros)
            For contadorCampo = 1 To Data.FieldCount
                xmlNode = sXML.CriaElemento("Nome", Data.Field(contadorCampo).Name, xmlNodeRegistro)
                xmlNode = sXML.CriaElemento("Valor", Data.Field(contadorCampo).AsString, xmlNodeRegistro)
            Next
        Next
        If String.IsNullOrWhiteSpace(parNomeArquivoXML) Then parNomeArquivoXML = "ArquivoXML"
        Dim shpNomeArquivoXML As String = IO.Path.Combine(App6.Path, parNomeArquivoXML & ".XML")
        ' When the file already exists, the new Tabela subtree is copied under the existing
        ' document's first Tabelas element, so repeated exports accumulate tables in one file.
        If (IO.File.Exists(shpNomeArquivoXML)) Then
            Dim sXMLExistente As New clsXML
            sXMLExistente.CriaDocumento()
            sXMLExistente.CarregaDocumento(shpNomeArquivoXML)
            Dim xmlNodeClonado = sXML.DocumentoXml.GetElementsByTagName("Tabela").Item(0).CloneNode(True)
            sXMLExistente.DocumentoXml.GetElementsByTagName("Tabelas").Item(0).AppendChild(xmlNodeClonado)
            sXMLExistente.SalvaDocumento(shpNomeArquivoXML)
        Else
            sXML.SalvaDocumento(shpNomeArquivoXML)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps the event-processing pause between blocks on by default.
    ''' </summary>
    Public Function Executar() As Boolean
        Return Me.Executar(True)
    End Function

    'OS 4955
    'Acrescentar na rotina 'Executar' um parâmetro opcional que vai acionar a função DoEvents ou não.
    'Alguns pontos que utilizam o '.Executar' do Container da erro 380 quando o sistema e executado
    'mais de uma vez. Estava gerando este erro na rotida funExecutaMovimentoContabil. É novamente 
    'necessário confirmar o campo lanto.
    Public Function Executar(parExecutarDoEvents As Boolean) As Boolean

        ' Walks Data from its first row and appends one statement per row according to Servico.
        ' Blocks are sent when they reach the size threshold, and the remainder is sent at the
        ' end. Any failed step or exception returns False; blocks sent before the failure are not
        ' undone here. Select services emit nothing.
        Dim shpQtdRegistros As Integer

        Try

            Dim shpContaRegistro As Integer = 0

            If glfUsaBarraProgresso Then

                ' Row count is taken once so the percentage can be computed per row.
                shpQtdRegistros = Me.Data.Count

                glfBarraProgresso = New clsProgresso

                With glfBarraProgresso
                    .BarraProgressoVisivel = True
                    .BotaoCancela = False
                    .TipoImagem = enuImagemProgresso.enuExclamacao
                    .Titulo = "Aguarde"

                    .Mensagem(1) = Me.DescricaoBarraProgresso
                    .ValorMinimo = 0
                    .ValorMaximo = 100
                    .Valor = 0

                    glfBarraProgresso.MostraJanela()

                End With

            End If

            Dim shpBlocoSQL As New Text.StringBuilder

            glfCamposTabela = ""

            Me.Data.MoveFirst()

            Do While Not Me.Data.EOF

                If glfUsaBarraProgresso Then

                    shpContaRegistro = shpContaRegistro + 1

                    ' Integer percentage: row 3 of 8 gives 300 \ 8 = 37.
                    glfBarraProgresso.Valor = shpContaRegistro * 100 \ shpQtdRegistros

                End If

                Select Case Me.Servico

                    Case enumContainerDBServico.enuInsert

                        If Not funInsereRegistro(shpBlocoSQL) Then
                            Return False
                        End If

                    Case enumContainerDBServico.enuUpdate, enumContainerDBServico.enuUpdateInsert, enumContainerDBServico.enuSomenteInsert

                        If Not funAtualizaRegistro(shpBlocoSQL) Then
                            Return False
                        End If

                    Case enumContainerDBServico.enuDelete

                        If Not funApagaRegistro(shpBlocoSQL) Then
                            Return False
                        End If

                End Select

                ' The block is checked after each row, so a block always ends on a complete
                ' statement.
                If shpBlocoSQL.Length >= glfTamanhoBlocoSQL Then

                    If glfPlataforma = enuPlataforma.Access Then
                        If Not fugCreateRecordset(shpBlocoSQL.ToString,
                                                  glfTipoParametro,
                                                  glfDataBase,
                                                  glfDataBaseODBC,
                                                  4,
                                                  glfPlataforma,
                                                  Nothing) Then Return False
                    Else
                        If Not supCreateRecordset(shpBlocoSQL.ToString, glfTipoParametro, glfDataBase, glfDataBaseODBC, TipoRecordset.enuSnapShot, glfPlataforma) Then Return False
                    End If

                    ' Emptied so the next block starts fresh after a successful send.
                    shpBlocoSQL.Clear()

                    ' Events are processed only between sent blocks, not per row.
                    If parExecutarDoEvents Then sugProcessaEventos()

                End If

                Me.Data.MoveNext()

            Loop

            ' Sends whatever remains below the threshold after the last row.
            If shpBlocoSQL.Length > 0 Then

                If glfPlataforma = enuPlataforma.Access Then
                    If Not fugCreateRecordset(shpBlocoSQL.ToString,
                                              glfTipoParametro,
                                              glfDataBase,
                                              glfDataBaseODBC,
                                              4,
                                              glfPlataforma,
                                              Nothing) Then Return False
                Else
                    If Not supCreateRecordset(shpBlocoSQL.ToString, glfTipoParametro, glfDataBase, glfDataBaseODBC, TipoRecordset.enuSnapShot, glfPlataforma) Then Return False
                End If

            End If

            Return True

        Catch ex As Exception

            ' The exception is swallowed; callers only see False.
            Return False

        Finally

            ' Runs on every exit path, including early Return False, so the window never stays
            ' open.
            If glfUsaBarraProgresso Then
                glfBarraProgresso.EscondeJanela()
                glfBarraProgresso = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Takes the platform from glbPlataforma and the handle pair from the globals for the chosen
    ''' bank. The images bank has only an ODBC handle. A bank not listed leaves the handles
    ''' unchanged. Layout loading follows in subInicializar.
    ''' </summary>
    Public Sub Inicializar(ByVal parTabela As String,
                           ByVal parBanco As enuBancoFinanceira,
                           Optional ByVal parTipoParametro As TipoParametro = TipoParametro.Sem_Parametro)

        glfTabela = parTabela
        glfPlataforma = CType(glbPlataforma, enuPlataforma)
        glfTipoParametro = parTipoParametro

        glfIdBanco = parBanco

        Select Case parBanco

            Case enuBancoFinanceira.enuCP
                subAssociaDB(glbDatabaseCP, glbDataBaseCPODBC)

            Case enuBancoFinanceira.enuMvto
                subAssociaDB(glbDatabaseMvto, glbDatabaseMvtoODBC)

            Case enuBancoFinanceira.enuOR
                subAssociaDB(glbDataBaseOR, glbDataBaseORODBC)

            Case enuBancoFinanceira.enuST
                subAssociaDB(glbDataBaseST, glbDataBaseSTODBC)

            Case enuBancoFinanceira.enuTC
                subAssociaDB(glbDataBaseTC, glbDataBaseTCODBC)

            Case enuBancoFinanceira.enuPA
                subAssociaDB(glbDataBasePA, glbDataBasePAODBC)

            Case enuBancoFinanceira.enuIA
                subAssociaDB(glbDataBaseIA, glbDataBaseIAODBC)

            Case enuBancoFinanceira.enuIN
                subAssociaDB(glbDataBaseIN, glbDataBaseINODBC)

            Case enuBancoFinanceira.enuGeralImagens
                subAssociaDB(Nothing, glbDataBaseImagensODBC)

        End Select


        subInicializar()

    End Sub

    Private Sub subAssociaDB(parDataBase As DAODatabase, parDatabaseODBC As DAODatabase)
        glfDataBase = parDataBase
        glfDataBaseODBC = parDatabaseODBC
    End Sub

    ''' <summary>
    ''' Same as Inicializar, but with handles and platform supplied by the caller instead of
    ''' globals.
    ''' </summary>
    Public Sub InicializarDB(parTabela As String,
                             parDataBase As DAODatabase,
                             parDatabaseODBC As DAODatabase,
                             parPlataforma As enuPlataforma,
                             Optional parTipoParametro As TipoParametro = TipoParametro.Sem_Parametro,
                             Optional parBanco As enuBancoFinanceira = enuBancoFinanceira.enuNenhum)

        glfTabela = parTabela
        glfPlataforma = parPlataforma
        glfTipoParametro = parTipoParametro
        subAssociaDB(parDataBase, parDatabaseODBC)

        subInicializar()

    End Sub

    ''' <summary>
    ''' The cache key is the table name plus "ACCESS" or the ODBC connect string, upper-cased, so
    ''' one table on two connections is cached twice. On a miss, a WHERE 1 = 2 query returns columns
    ''' without rows. If that load fails, the method returns before adding the blank row or finding
    ''' the identity column.
    ''' </summary>
    Private Sub subInicializar()
        Dim shpDataBase As DAODatabase
        Dim shpCacheKey = glfTabela
        If glfPlataforma = enuPlataforma.Access Then
            shpDataBase = glfDataBase
            shpCacheKey &= "ACCESS"
        Else
            shpDataBase = glfDataBaseODBC
            shpCacheKey &= shpDataBase.Connect
        End If
        shpCacheKey = shpCacheKey.ToUpper

        Dim shaTabela As clsContainer = Nothing
        If Not shaCacheTabelas.TryGetValue(shpCacheKey, shaTabela) Then

            shaTabela = New clsContainer

            Dim shpSQL As String = "SELECT * FROM " & glfTabela
            If Me.Servico = enumContainerDBServico.enuSelectNoLock Then shpSQL = shpSQL & "(nolock)"
            shpSQL = shpSQL & " WHERE 1 = 2"
            If Not shaTabela.LoadFieldsFromSQL(shpSQL, shpDataBase, glfTipoParametro) Then Return

            shaCacheTabelas.Add(shpCacheKey, shaTabela)

        End If

        ' Every instance for the same key takes its field definitions from the one cached
        ' container.
        Me.Data.LoadFieldsFromContainer(shaTabela)
        Me.Data.Insert()
        ' The identity lookup always uses the ODBC handle, even on the Access platform.
        glfCampoIdentity = funCampoIdentity(glfTabela, glfDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Appends one INSERT for the current row. The column list and the value loop apply the same
    ''' filter (non-memory fields, identity excluded), so they stay aligned. For fields ID
    ''' (identity), NOME and VALOR this gives "INSERT INTO T (NOME,VALOR) VALUES ('x',10);". Without
    ''' UsaNomeCamposInsert, values must follow the table's own column order.
    ''' </summary>
    Private Function funInsereRegistro(ByVal parBlocoSQL As Text.StringBuilder) As Boolean

        Dim shpPrimeiraVez As Boolean = True

        If String.IsNullOrEmpty(glfCamposTabela) Then glfCamposTabela = funRetornaCampos(Me.Data, glfCampoIdentity)

        parBlocoSQL.Append("INSERT INTO ")
        parBlocoSQL.Append(glfTabela)
        If glfUsaNomeCamposInsert Then
            parBlocoSQL.Append(" (")
            parBlocoSQL.Append(glfCamposTabela)
            parBlocoSQL.Append(")")
        End If
        parBlocoSQL.Append(" VALUES (")

        With Me.Data

            For shpIndex As Integer = 1 To .FieldCount

                With .Field(shpIndex)

                    If Not .MemoryField AndAlso .Name <> glfCampoIdentity Then

                        Dim shpValor As String

                        ' The generated field is CampoID when set, otherwise the field named
                        ' exactly as CamposChave. The number is also written back into the row so
                        ' callers can read the new key.
                        If glfGeraId AndAlso
                        ((String.IsNullOrEmpty(Me.CampoID) AndAlso .Name = Me.CamposChave) OrElse
                        (Not String.IsNullOrEmpty(Me.CampoID) AndAlso .Name = Me.CampoID)) Then

                            shpValor = CStr(funProximoCodigo(glfTabela, .Name, glfExercicioID))
                            .AsInteger = CInt(shpValor)

                        Else

                            shpValor = funValorField(Me.Data.Field(shpIndex))

                        End If

                        If shpPrimeiraVez Then
                            shpPrimeiraVez = False
                        Else
                            parBlocoSQL.Append(",")
                        End If

                        parBlocoSQL.Append(shpValor)

                    End If

                End With

            Next

        End With

        ' Statements in one block are separated by semicolons.
        parBlocoSQL.Append(");")

        Return True

    End Function

    ''' <summary>
    ''' For UpdateInsert and SomenteInsert, a lookup by key returns CampoID, or 1 when there is no
    ''' CampoID; a default of -1 means no row exists, and an INSERT is emitted. Plain enuUpdate
    ''' skips the lookup and always updates. For SomenteInsert, an existing row yields no statement,
    ''' only the captured ID.
    ''' </summary>
    Private Function funAtualizaRegistro(ByVal parBlocoSQL As Text.StringBuilder) As Boolean

        Dim shpIDAtual As Integer = 0
        Dim shpCriaNovoRegistro As Boolean

        If Me.Servico = enumContainerDBServico.enuUpdateInsert OrElse Me.Servico = enumContainerDBServico.enuSomenteInsert Then

            Dim shpSQL As String = "SELECT " & If(String.IsNullOrEmpty(Me.CampoID), "1", Me.CampoID) & " as ID FROM " & glfTabela

            If Not String.IsNullOrEmpty(Me.CamposChave) Then
                shpSQL = shpSQL & " WHERE " & funValoresWhere()
            End If

            ' The lookup sees only rows already in the database, so statements still waiting in
            ' the current block are not considered.
            shpIDAtual = CInt(supValorSQL(shpSQL, TipoParametro.Sem_Parametro, Me.glfDataBaseODBC, "ID", -1))
            shpCriaNovoRegistro = shpIDAtual < 0

        End If

        If shpCriaNovoRegistro Then

            Return funInsereRegistro(parBlocoSQL)

        Else

            'SCIT 17555 - Salvar o ID do registro a ser atualizado para uso posterior
            'Usado nos XMLs por exemplo.
            If Not String.IsNullOrEmpty(Me.CampoID) AndAlso shpIDAtual > 0 Then
                Me.Data.FieldByName(Me.CampoID).AsInteger = shpIDAtual
            End If

            'Utilizado para Ajuste de histórico, na rotina de Online Retido Estaduais (Opção 109)
            If Not Me.Servico = enumContainerDBServico.enuSomenteInsert Then

                Dim shpValoresUpdate As Text.StringBuilder = funValoresUpdate()
                ' An empty SET list produces no statement at all for this row.
                If shpValoresUpdate.Length > 0 Then

                    parBlocoSQL.Append("UPDATE ")
                    parBlocoSQL.Append(glfTabela)
                    parBlocoSQL.Append(" SET ")
                    parBlocoSQL.Append(shpValoresUpdate)

                    If Not String.IsNullOrEmpty(Me.CamposChave) Then
                        parBlocoSQL.Append(" WHERE ")
                        parBlocoSQL.Append(funValoresWhere())
                    End If

                    parBlocoSQL.Append(";")

                End If

            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' Builds the DELETE for the current row's key values and passes it through supConverteSQL
    ''' before appending it to the block.
    ''' </summary>
    Private Function funApagaRegistro(ByVal parBlocoSQL As Text.StringBuilder) As Boolean

        Dim shpSQL As String = "DELETE FROM " & glfTabela

        If Not String.IsNullOrEmpty(Me.CamposChave) Then
            shpSQL = shpSQL & " WHERE " & funValoresWhere()
        End If

        shpSQL = supConverteSQL(shpSQL, , 2)
        parBlocoSQL.Append(shpSQL)
        parBlocoSQL.Append(";")

        Return True

    End Function

#Region "Funções Auxiliares (Private e Static)"

    ''' <summary>
    ''' Doubling apostrophes keeps values inside SQL quotes; null or empty input is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function funDuplicaApostrofo(ByVal parString As String) As String
        If String.IsNullOrEmpty(parString) Then Return parString 'Se a string for nula ou vazia, não precisa verificar a necesssidade de duplicar apóstrofos.
        Return parString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Comma list of persisted field names without the identity, e.g. ID (identity), NOME, VALOR
    ''' gives "NOME,VALOR".
    ''' </summary>
    Private Shared Function funRetornaCampos(ByVal parData As clsContainer,
                                             ByVal parIdentity As String) As String

        Dim sbCamposTabela = New Text.StringBuilder

        With parData

            Dim shpNomeCampo As String

            For shpIndex As Integer = 1 To .FieldCount

                With .Field(shpIndex)

                    If Not .MemoryField Then

                        shpNomeCampo = .Name

                        If shpNomeCampo <> parIdentity Then

                            If sbCamposTabela.Length > 0 Then sbCamposTabela.Append(",")

                            sbCamposTabela.Append(shpNomeCampo)

                        End If

                    End If

                End With

            Next

        End With

        Return sbCamposTabela.ToString

    End Function

    ''' <summary>
    ''' Requires glbInTransacao; without it, a message is raised and 0 is returned, which the caller
    ''' then stores as the ID. Two named tables always use glbExercicio; others use parExercicio
    ''' when positive, else 0.
    ''' </summary>
    Private Shared Function funProximoCodigo(parTabela As String, parCampo As String, parExercicio As Short) As Integer

        If Not glbInTransacao Then
            sugRepassaMensagemExcecao("A função funNovoIdTabela deve ser utilizada somente com transação iniciada.")
            Return 0
        End If

        Dim shpExercicio As Short = 0

        If UCase(parTabela) = "MOVIMENTOCC_TCE" OrElse UCase(parTabela) = "CONTROLE_IMPORTACAO_MSC" Then
            shpExercicio = CShort(glbExercicio) 'Muita cautela. A coluna Exercicio faz parte da chave primária dessas tabelas.
        ElseIf parExercicio > 0 Then
            shpExercicio = parExercicio
        End If

        Return fugObterProximaNumeracaoTabelaCampo(parTabela, parCampo, shpExercicio, CShort(glbCdUgCriacao))

    End Function

    ''' <summary>
    ''' Cached by table name only, unlike the layout cache, which also includes the connection.
    ''' Tables without an identity store an empty string, so they are also looked up only once.
    ''' </summary>
    Private Shared Function funCampoIdentity(parTabela As String, parDataBase As DAODatabase) As String

        If glbListaCamposIdentity Is Nothing Then glbListaCamposIdentity = New VB6Dictionary

        If Not glbListaCamposIdentity.Exists(parTabela) Then

            Dim shpCampoIdentity As String = CStr(supValorSQL("SELECT IC.name NOME FROM sys.tables T" &
                                        " JOIN sys.identity_columns IC ON IC.object_id = T.object_id" &
                                        " WHERE T.name = " & funSQLAjustaString_SQLSemConversao(parTabela),
                                        TipoParametro.Sem_Parametro,
                                        parDataBase,
                                        "NOME", ""))

            glbListaCamposIdentity.Add(parTabela, shpCampoIdentity)

            Return shpCampoIdentity

        Else

            Return CStr(glbListaCamposIdentity.Item(parTabela))

        End If

    End Function

#End Region

#Region "Cache de tabelas"
    ''' <summary>
    ''' Shared by all instances for the life of the process until LimparCacheTabelas clears it.
    ''' </summary>
    Private Shared ReadOnly shaCacheTabelas As New Dictionary(Of String, clsContainer)
#End Region

End Class
