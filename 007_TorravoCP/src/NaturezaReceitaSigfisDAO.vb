' Reads and writes revenue naturezas of the Sigfis origin, together with their links to system
' revenue naturezas, for one validity date. Inicializar has to run first: it stores the date and
' the relationship type, fixes the origin to Sigfis, builds the shared NaturezaDAO and loads every
' system natureza into a collection that all lookups of related naturezas search. Read methods
' take SQL from NaturezaDAO, append a code filter, run it through supConsultaSQL and walk the rows
' in a clsContainer, merging the rows of one natureza and attaching each related system natureza
' once per call. Write and delete methods work on NATUREZA_RECEITA_RELACIONAMENTO, and after each
' container write ask CriptoGlobal to build the backup structure for what was stored.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Holds per-instance state (date, origin, relationship type, system natureza list) that
''' Inicializar sets; every query below reads that state, so an instance is tied to one validity
''' date.
''' </summary>
Public Class NaturezaReceitaSigfisDAO
    Implements INaturezaReceitaDAO

    ''' <summary>
    ''' Filled in Inicializar with all system naturezas (enuTipoBusca.Todas) and searched item by
    ''' item by funObterNaturezaEmListaPorId. It is never cleared here, so until Inicializar
    ''' succeeds it is empty and no related natureza is ever found.
    ''' </summary>
    Private glfTodasNaturezasSistema As New Collection

    ''' <summary>
    ''' Exposes the date stored by Inicializar; ObterNaturezas reads it through this property
    ''' instead of the field.
    ''' </summary>
    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Created once in Inicializar; SQLObterTodasNaturezas, SQLObterNaturezas and
    ''' SQLObterNaturezasAlteradaUsuario call it directly, so they need Inicializar to have run or
    ''' they hit a Nothing reference.
    ''' </summary>
    Private glfNaturezaDAO As NaturezaDAO
    ''' <summary>
    ''' Set to Sigfis by Inicializar and used in the origin filters and NaturezaDAO setups; some
    ''' queries below use the literal origin id 5 instead of this field.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Chooses the BASE_ORIGEM value used in filters and inserts: 'N' when it is Usuario, 'S' for
    ''' any other value.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' Reference date; queries keep only vigência and relationship periods that contain it.
    ''' </summary>
    Private glfDataVigencia As Date

    ''' <summary>
    ''' Must be called before any other member. Returns False, leaving the system list partly or not
    ''' loaded, when either the NaturezaDAO setup or the loading of system naturezas fails; a second
    ''' call adds to the same collection because it is not reset.
    ''' </summary>
    Public Function Inicializar(
        parDataVigencia As Date,
        parTipoRelacionamento As enuTipoRelacionamento
    ) As Boolean Implements INaturezaReceitaDAO.Inicializar

        glfDataVigencia = parDataVigencia
        glfTipoRelacionamento = parTipoRelacionamento

        ' The origin does not come from the caller; every instance works on the Sigfis origin.
        glfOrigemNatureza = enuOrigemNatureza.Sigfis

        glfNaturezaDAO = New NaturezaDAO

        ' The shared DAO gets the same date, origin and relationship type as this object, so the
        ' SQL it returns matches the filters used here.
        If (Not glfNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )) Then
            Return False
        End If

        ' Loads system naturezas under the same date, origin and type into
        ' glfTodasNaturezasSistema, which later serves as the source of related naturezas.
        Dim objRelacionamento As New NaturezaReceitaSistemaDAO(
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )

        If Not objRelacionamento.ObterNaturezas(
            enuTipoBusca.Todas,
            glfTodasNaturezasSistema
        ) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads one natureza by code: the first row fills parNatureza, and every row may carry an
    ''' ID_NATUREZA_RELACIONADA whose system natureza is added once. Returns False only when the
    ''' query fails; with no rows it returns True and parNatureza is an unfilled
    ''' NaturezaReceitaSigFis. parMensagemErro is passed by value, so nothing is returned through
    ''' it.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(
        parCodigoNatureza As String,
        parTipoBusca As enuTipoBusca,
        ByRef parNatureza As INaturezaNegocio,
        parMensagemErro As String,
        Optional parBuscaNaturezasRelacionadas As Boolean = True
    ) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaPorCodigo

        Dim objNaturezaDAO As NaturezaDAO
        Dim rsNatureza As DAORecordset
        Dim objNaturezaSistema As NaturezaReceitaSistema
        Dim objContainer As New clsContainer
        Dim intIDNaturezaRelacionada As Integer

        ' Starts with one space so every imported id sits between spaces; after ids 12 and 7 the
        ' text is " 12 7 ", so a search for " 7 " hits while " 1 " does not match inside " 12 ".
        Dim strRelacionamentosImportados As String = " "


        ' Replaced before the query runs, so the caller gets a new object even when the method
        ' returns False.
        parNatureza = New NaturezaReceitaSigFis

        objNaturezaDAO = New NaturezaDAO

        ' A separate NaturezaDAO with the same settings is built for each call rather than reusing
        ' glfNaturezaDAO.
        objNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )

        ' The appended filter starts with AND and uses alias N, so the SQL from NaturezaDAO must
        ' end inside a WHERE clause over a table aliased N.
        If (Not supConsultaSQL(
            objNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca) &
            SQLObterFiltroNaturezasDeducacao(),
            0,
            glbDataBasePAODBC,
            rsNatureza
        )) Then
            Return False
        End If

        ' The container is left on its first row, which is the one
        ' PreencherNaturezaUsandoContainer copies.
        objContainer.LoadFromRecordset(rsNatureza)

        ' Copies nothing when the query returned no rows.
        PreencherNaturezaUsandoContainer(parNatureza, objContainer)

        If parBuscaNaturezasRelacionadas Then
            ' Rows of the result repeat the natureza once per related id; the loop only gathers
            ' related naturezas, the natureza data came from the first row.
            Do While Not objContainer.EOF

                intIDNaturezaRelacionada = _
                    objContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

                ' Zero or a negative id means the row has no relationship.
                If intIDNaturezaRelacionada > 0 Then
                    objNaturezaSistema = funObterNaturezaEmListaPorId(
                        intIDNaturezaRelacionada,
                        glfTodasNaturezasSistema
                    )

                    ' A related id that is not in the preloaded system list is skipped without
                    ' error.
                    If Not objNaturezaSistema Is Nothing Then
                        ' The duplicate check comes before Add because a Collection raises an
                        ' error when the same key is added twice.
                        If InStr(
                            strRelacionamentosImportados,
                            CStr(" " & intIDNaturezaRelacionada & " ")
                        ) = 0 Then
                            parNatureza.NaturezasRelacionadas.Add(
                                objNaturezaSistema,
                                Trim(CStr(intIDNaturezaRelacionada))
                            )
                            ' Appends the id plus a trailing space, keeping the " id " pattern
                            ' used by the search above.
                            strRelacionamentosImportados = _
                                strRelacionamentosImportados & _
                                intIDNaturezaRelacionada & " "
                        End If
                    End If
                End If

                objContainer.MoveNext()
            Loop
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads a natureza and its children as a list, one NaturezaReceitaSigFis per distinct
    ''' NATUREZAID_FILHO, filled from the _FILHO columns. The grouping needs rows of one child to be
    ''' adjacent: child ids 10, 10, 11 give an object for 10 with the related ids of both rows,
    ''' added when the third row shows 11, and an object for 11 added at the end. The dedup text is
    ''' shared by all children, so a related id attaches only to the first child that lists it.
    ''' Returns False only when the query fails.
    ''' </summary>
    Public Function ObterNaturezaEFilhasPorCodigo(
        parCodigoNatureza As String,
        parTipoBusca As enuTipoBusca,
        ByRef parListaNatureza As List(Of INaturezaNegocio),
        Optional parBuscaNaturezasRelacionadas As Boolean = True
    ) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaEFilhasPorCodigo

        Dim objNaturezaDAO As NaturezaDAO
        Dim rsNatureza As DAORecordset
        Dim objNaturezaSigfis As NaturezaReceitaSigFis
        Dim objNaturezaSistema As NaturezaReceitaSistema
        Dim objContainer As New clsContainer
        Dim intIDNaturezaRelacionada As Integer

        ' Same space-delimited dedup text as in ObterNaturezaPorCodigo, held in an
        ' AutoStringBuilder.
        Dim astrRelacionamentosImportados As AutoStringBuilder = " "


        ' The list is replaced at the start, so on a query failure the caller gets an empty list.
        parListaNatureza = New List(Of INaturezaNegocio)

        objNaturezaDAO = New NaturezaDAO

        objNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )

        If (Not supConsultaSQL(
            objNaturezaDAO.SQLObterNaturezaEFilhosPorCodigo(parCodigoNatureza, parTipoBusca) &
            SQLObterFiltroNaturezasDeducacao(),
            0,
            glbDataBasePAODBC,
            rsNatureza
        )) Then
            Return False
        End If

        objContainer.LoadFromRecordset(rsNatureza)

        ' Placeholder so the first comparison has an object to read; it is replaced as soon as a
        ' row's child id differs from the placeholder's id.
        objNaturezaSigfis = New NaturezaReceitaSigFis

        Do While Not objContainer.EOF

            ' A change of child id starts a new object; rows repeating the same child only add
            ' related naturezas to the current one.
            If objNaturezaSigfis.Natureza.idNatureza <>
                objContainer.FieldByName("NATUREZAID_FILHO").AsInteger Then

                objNaturezaSigfis = New NaturezaReceitaSigFis
                ' True selects the _FILHO columns, so the object describes the child rather than
                ' the parent.
                PreencherNaturezaUsandoContainer(objNaturezaSigfis, objContainer, True)

            End If

            ' When related naturezas are not wanted, rows still drive the grouping but add
            ' nothing.
            If parBuscaNaturezasRelacionadas Then

                intIDNaturezaRelacionada =
                    objContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

                If intIDNaturezaRelacionada > 0 Then
                    objNaturezaSistema = funObterNaturezaEmListaPorId(
                        intIDNaturezaRelacionada,
                        glfTodasNaturezasSistema
                    )

                    If Not objNaturezaSistema Is Nothing Then
                        If InStr(
                            astrRelacionamentosImportados,
                            CStr(" " & intIDNaturezaRelacionada & " ")
                        ) = 0 Then
                            objNaturezaSigfis.NaturezasRelacionadas.Add(
                                objNaturezaSistema,
                                Trim(CStr(intIDNaturezaRelacionada))
                            )
                            astrRelacionamentosImportados =
                                astrRelacionamentosImportados &
                                intIDNaturezaRelacionada & " "
                        End If
                    End If
                End If

            End If

            ' Moves first and then looks ahead: the current object is added to the list when the
            ' next row belongs to another child or there is no next row.
            objContainer.MoveNext()

            ' OrElse stops before FieldByName when the container is at EOF, so no field is read
            ' past the last row.
            If objContainer.EOF OrElse
            objNaturezaSigfis.Natureza.idNatureza <>
                objContainer.FieldByName("NATUREZAID_FILHO").AsInteger Then
                parListaNatureza.Add(objNaturezaSigfis)
            End If
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Saves naturezas through NaturezaDAO.GravarListaNatureza: duplicates by CodigoNatureza are
    ''' dropped, keeping the first one seen, and naturezas already marked JaFoiGravada are left out.
    ''' Any runtime error jumps to Erro and is raised again with the same number, source and
    ''' description.
    ''' </summary>
    Public Function GravarListaNaturezaReceitaSigfis(parNaturezas As Collection) As Boolean

        On Error GoTo Erro

        Dim objDictionary As New VB6Dictionary
        Dim varItem As Object
        Dim objNatureza As INaturezaNegocio
        Dim objNaturezaDAO As NaturezaDAO
        Dim colNaturezas As New Collection

        ' Each item is assigned to an INaturezaNegocio variable, so an item of another type raises
        ' an error that goes to Erro.
        For Each varItem In parNaturezas
            objNatureza = varItem

            ' Later items with a code already in the dictionary are ignored.
            If Not objDictionary.Exists(objNatureza.Natureza.CodigoNatureza) Then
                objDictionary.Add(objNatureza.Natureza.CodigoNatureza, objNatureza)
            End If

        Next

        ' Enumerating the dictionary yields its keys, which are used to read the stored natureza
        ' back.
        For Each varItem In objDictionary

            objNatureza = objDictionary(varItem)

            ' Only the Natureza part of each business object is collected for saving.
            If Not objNatureza.Natureza.JaFoiGravada Then
                colNaturezas.Add(objNatureza.Natureza)
            End If

        Next

        ' A fresh DAO with this object's settings performs the save; True is returned only when
        ' both its setup and the save succeed.
        objNaturezaDAO = New NaturezaDAO

        If objNaturezaDAO.Inicializar(
                enuTipoNatureza.Receita,
                glfDataVigencia,
                glfOrigemNatureza,
                glfTipoRelacionamento) Then

            If objNaturezaDAO.GravarListaNatureza(colNaturezas) Then
                Return True
            End If
        End If

Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Links a Sigfis natureza to a system natureza from glfDataVigencia on. It reads the link
    ''' active on that date for the system natureza; if it already points to the same Sigfis
    ''' natureza nothing changes and True is returned. Otherwise the current link is closed on the
    ''' day before, and a new link runs until the day before the next later link. Example with date
    ''' D: an open link to another natureza ends on D−1; if a later link starts on L, the new one
    ''' spans D to L−1.
    ''' </summary>
    Public Function GravarRelacionamentoComNaturezaSistema(
        parNaturezaReceitaSigfis As INaturezaNegocio,
        parNaturezaReceitaSistema As NaturezaReceitaSistema
    ) As Boolean

        On Error GoTo Erro

        Dim rs As DAORecordset
        Dim objContainer As clsContainerDB
        Dim intIdRelInsert As Integer
        Dim dtmDataInicioVigenciaProximo As Date
        Dim strSQL As String = ""
        Dim objCriptoGlobal As CriptoGlobal


        ' Inner query restricts relationships to naturezas whose vigência contains the date, with
        ' this origin, type id literal 2 and the BASE_ORIGEM of the relationship type; the outer
        ' WHERE keeps the link whose own period contains the date for the given system natureza.
        strSQL = "SELECT ID, ID_NATUREZA, ID_NATUREZA_RECEITA_TORRAVO, DATA_INICIO_VIGENCIA, DATA_FINAL_VIGENCIA, BASE_ORIGEM, CD_USUARIO, DATA_ALTERACAO FROM ( "
        strSQL = strSQL & "                  SELECT                                                                        "
        strSQL = strSQL & "                         REL.ID                                                                 "
        strSQL = strSQL & "                       , REL.ID_NATUREZA                                                        "
        strSQL = strSQL & "                       , REL.ID_NATUREZA_RECEITA_TORRAVO                                         "
        strSQL = strSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        strSQL = strSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        strSQL = strSQL & "                       , REL.BASE_ORIGEM                                                        "
        strSQL = strSQL & "                       , REL.CD_USUARIO                                                         "
        strSQL = strSQL & "                       , REL.DATA_ALTERACAO                                                     "
        strSQL = strSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        strSQL = strSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        strSQL = strSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        strSQL = strSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        strSQL = strSQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        strSQL = strSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        strSQL = strSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        strSQL = strSQL & "                   WHERE 1=1                                                                    "
        strSQL = strSQL & "                     and Origem.ID = " & CInt(glfOrigemNatureza) & "                                  "
        strSQL = strSQL & "                     and Tipo.ID = " & (2) & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        strSQL = strSQL & "            ) Rel  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(CStr(parNaturezaReceitaSistema.Natureza.idNatureza))


        ' Returns False before any write when the lookup query fails.
        If (Not supConsultaSQL(
            strSQL,
            0,
            glbDataBasePAODBC,
            rs
        )) Then
            Return False
        End If

        ' Zero means no active link was found, so only the insert below runs.
        intIdRelInsert = 0

        ' Only the first row is examined; one active link per system natureza on the date is
        ' assumed.
        If Not rs.EOF Then
            ' Same Sigfis natureza already linked on this date, so no write and no transaction are
            ' needed.
            If rs("ID_NATUREZA").Value = parNaturezaReceitaSigfis.Natureza.idNatureza Then
                Return True
            Else
                ' Remembers the id of the link to another natureza so it can be closed before the
                ' new one is inserted.
                intIdRelInsert = rs("Id").Value
            End If
        End If


        ' Prepared for the relationship table; after each Executar it builds the backup structure
        ' from what the container wrote, and a failure there raises error 9991, which On Error
        ' sends to Erro.
        objCriptoGlobal = New CriptoGlobal
        objCriptoGlobal.Inicializar(enuCriptoTabela.tpNATUREZA_RECEITA_RELACIONAMENTO)
        objContainer = New clsContainerDB

        ' One container, on the relationship table in the Planejamento database, serves both the
        ' possible update and the insert.
        objContainer.Inicializar(
            "NATUREZA_RECEITA_RELACIONAMENTO",
            enuBancoFinanceira.Planejamento,
            True
        )
        'Inteiro auto-incremento:
        objContainer.GeraId = True
        'Primeiro campo é chave primária:
        objContainer.CamposChave = "ID"

        ' The transaction starts only after the read; the commit further down is reached only when
        ' the insert and its backup both succeed.
        sugBeginTrans()

        If intIdRelInsert > 0 Then
            ' Caso exista somente finaliza a vigencia anterior e continua o processamento.
            objContainer.Servico = enumContainerDBServico.enuUpdate
            ' Loads the found row so the update carries all its columns; only the end date, user
            ' and change time are overwritten.
            objContainer.Data.LoadFromRecordset(rs)
            objContainer("ID").AsInteger = intIdRelInsert
            ' Ends the old link the day before the new date so the two periods do not overlap.
            objContainer("DATA_FINAL_VIGENCIA").AsDate = DateAdd("d", -1, glfDataVigencia)
            ' The user code is written with seven digits, padded with zeros: 123 becomes
            ' "0000123".
            objContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            objContainer("DATA_ALTERACAO").AsDate = Date.Now
            If Not objContainer.Executar Then
                Exit Function
            End If

            If Not objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then
                Err.Raise(9991, "NaturezaRecSigfisDAO", "Falha inesperada durante a atualização da integridade")
                Exit Function
            End If

        End If


        ' Second lookup: the earliest start date after glfDataVigencia among links of the same
        ' system natureza with the same origin, type and BASE_ORIGEM filters; it sets where the
        ' new link must end.
        strSQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM ("
        strSQL = strSQL & "                  SELECT                                                                        "
        strSQL = strSQL & "                         ID_NATUREZA_RECEITA_TORRAVO                                             "
        strSQL = strSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        strSQL = strSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        strSQL = strSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        strSQL = strSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        strSQL = strSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        strSQL = strSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        strSQL = strSQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        strSQL = strSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        strSQL = strSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        strSQL = strSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        strSQL = strSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        strSQL = strSQL & "                   WHERE 1=1                                                                    "
        strSQL = strSQL & "                     and Origem.ID = " & CInt(glfOrigemNatureza) & "                                  "
        strSQL = strSQL & "                     and Tipo.ID = " & (2) & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        ' Strictly greater than the date, so a link starting on the date itself does not limit the
        ' new one.
        strSQL = strSQL & "            ) REL  WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) & " AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(CStr(parNaturezaReceitaSistema.Natureza.idNatureza))


        If (Not supConsultaSQL(
            strSQL,
            0,
            glbDataBasePAODBC,
            rs
        )) Then
            Exit Function
        End If

        ' MIN over no rows gives NULL, meaning no later link exists and the new one stays open
        ' until the fixed far end date.
        If IsNull(rs("DATA_INICIO_VIGENCIA").Value) Then
            dtmDataInicioVigenciaProximo = CDate("31/12/2999")
        Else
            ' Ends the day before the next link starts, keeping consecutive periods adjacent.
            dtmDataInicioVigenciaProximo = DateAdd("d", -1, rs("DATA_INICIO_VIGENCIA").Value)
        End If


        ' The container is switched to insert for the new link starting on glfDataVigencia.
        objContainer.Servico = enumContainerDBServico.enuInsert
        objContainer("ID_NATUREZA").AsInteger = parNaturezaReceitaSigfis.Natureza.idNatureza
        objContainer("ID_NATUREZA_RECEITA_TORRAVO").AsInteger = parNaturezaReceitaSistema.Natureza.idNatureza
        objContainer("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        objContainer("DATA_FINAL_VIGENCIA").AsDate = dtmDataInicioVigenciaProximo
        objContainer("DATA_ALTERACAO").AsDate = Date.Now
        objContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        ' The new row gets the same BASE_ORIGEM rule used in the lookups, so later reads with the
        ' same relationship type find it.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            objContainer("BASE_ORIGEM").AsString = "N"
        Else
            objContainer("BASE_ORIGEM").AsString = "S"
        End If

        ' On a failed Executar the method falls into Erro and returns False without committing.
        If objContainer.Executar Then
            If Not objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then
                Err.Raise(9991, "NaturezaRecSigfisDAO", "Falha inesperada durante a atualização da integridade")
                Exit Function
            End If

            sugCommitTrans()
            Return True
        End If

' Any error, including the 9991 raised above, lands here; the container is released and the
' function returns its default False.
Erro:
        objContainer = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Removes backup rows whose ID no longer exists in the relationship table, so it has to run
    ''' after the delete of the relationships.
    ''' </summary>
    Private Function SQLExcluirRelacionamentoBackup() As String

        Dim strSQL As String

        strSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP       " & _
                 "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_RECEITA_RELACIONAMENTO) "

        Return strSQL

    End Function


    ''' <summary>
    ''' Builds a DELETE of relationships whose natureza belongs to a vigência containing the date,
    ''' with type id literal 2 and origin id literal 5. It has no filter on the relationship's own
    ''' period, and callers append further AND conditions. With parVerificarBaseOrigem False, the
    ''' BASE_ORIGEM filter is left out.
    ''' </summary>
    Private Function SQLExcluirRelacionamento(parVerificarBaseOrigem As Boolean) As String

        Dim strSQL As String = ""

        strSQL = "DELETE NATUREZA_RECEITA_RELACIONAMENTO                   "
        strSQL = strSQL & "   From NATUREZA_RECEITA_RELACIONAMENTO          REL    "
        strSQL = strSQL & "   Join NATUREZA                                 Nat    "
        strSQL = strSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        strSQL = strSQL & "   Join NATUREZA_NIVEL                           Niv    "
        strSQL = strSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        strSQL = strSQL & "   Join NATUREZA_VIGENCIA                        Vig    "
        strSQL = strSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        strSQL = strSQL & "  And " & funSQLAjustaData(glfDataVigencia) & "                              "
        strSQL = strSQL & "      BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        strSQL = strSQL & "   Join NATUREZA_TIPO_ORIGEM                     TpOrig "
        strSQL = strSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        strSQL = strSQL & "   Join NATUREZA_ORIGEM                          Origem "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        strSQL = strSQL & "   Join NATUREZA_TIPO                            Tipo   "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        strSQL = strSQL & "  Where 1 = 1 "
        strSQL = strSQL & "    And Tipo.ID = " & (2) & "           "
        strSQL = strSQL & "    And Origem.ID = " & (5) & "       "

        If parVerificarBaseOrigem Then
            If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                strSQL = strSQL & "    And Rel.BASE_ORIGEM = 'N' "
            Else
                strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "
            End If
        End If

        ' The result is returned by assigning to the function name.
        SQLExcluirRelacionamento = strSQL

    End Function


    ''' <summary>
    ''' Deletes every period of the links in scope for this relationship type, then their orphaned
    ''' backups; returns False at the first failing statement, leaving the backup delete unrun if
    ''' the first one fails.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean
        If (Not supExecutaSQL(
                SQLExcluirRelacionamento(True),
                0,
                glbDataBasePAODBC
            )) Then
            Return False
        End If

        If (Not supExecutaSQL(
                SQLExcluirRelacionamentoBackup(),
                0,
                glbDataBasePAODBC
            )) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Like the previous method, but only links whose own period contains the date are removed.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean

        Dim strSQLAux As String = String.Empty

        If (Not supExecutaSQL(
            SQLExcluirRelacionamento(True) &
            " AND " & funSQLAjustaData(glfDataVigencia) & " " &
            "BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA ",
            0,
            glbDataBasePAODBC
            )) Then
            Return False
        End If

        If (Not supExecutaSQL(
                SQLExcluirRelacionamentoBackup(),
                0,
                glbDataBasePAODBC
            )) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Ignores the relationship type and always removes links with BASE_ORIGEM 'S' whose period
    ''' contains the date, then the orphaned backups.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean

        If (Not supExecutaSQL(
            SQLExcluirRelacionamento(False) &
            " AND " & funSQLAjustaData(glfDataVigencia) & " " &
            "BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " &
            " AND Rel.BASE_ORIGEM = 'S' ",
            0,
            glbDataBasePAODBC
            )) Then
            Return False
        End If

        If (Not supExecutaSQL(
                SQLExcluirRelacionamentoBackup(),
                0,
                glbDataBasePAODBC
            )) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' True when at least one link with BASE_ORIGEM 'N' has both its own period and its natureza's
    ''' vigência containing the date, for origin id literal 5; it does not depend on
    ''' glfTipoRelacionamento. A failed query also gives False.
    ''' </summary>
    Public Function ExisteNaturezaRelacionada() As Boolean

        Dim rs As DAORecordset
        Dim strSQL As String = ""

        strSQL = "SELECT COUNT(ID_NATUREZA) CONTADOR " &
                "   from                                                 " &
                "        NATUREZA_RECEITA_RELACIONAMENTO          Rel    " &
                "   join NATUREZA                                 Nat    " &
                "     on Rel.ID_NATUREZA             = Nat.ID            " &
                "   join NATUREZA_NIVEL                           Niv    " &
                "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            " &
                "   join NATUREZA_VIGENCIA                        Vig    " &
                "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            " &
                "   join NATUREZA_TIPO_ORIGEM                     TpOrig " &
                "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         " &
                "   join NATUREZA_ORIGEM                          Origem " &
                "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         " &
                "  WHERE " & funSQLAjustaData(glfDataVigencia) & " " & _
                "BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " & _
                "    AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " & _
                "    and Origem.ID = " & (5) & "       " & _
                "    and Rel.BASE_ORIGEM = 'N' "


        If (Not supConsultaSQL(
                strSQL,
                0,
                glbDataBasePAODBC,
                rs
            )) Then
            Return False
        End If

        ' The count row is always present, so a zero count gives False.
        ExisteNaturezaRelacionada = rs.Item("CONTADOR").Value > 0

    End Function

    ''' <summary>
    ''' Creates links by code likeness: for each system revenue natureza of the exercise, its parent
    ''' in PPAHierarquiaNaturezaReceita is taken, and a NATUREZA whose CODIGO followed by '0' equals
    ''' the parent's code is matched. Only system naturezas with idTipo 1 or matches whose
    ''' ocorrência TIPO is 'A' are kept; grouping takes the largest natureza id per system natureza
    ''' and vigência. With no rows nothing is written and True is returned; on a runtime error the
    ''' function returns False.
    ''' </summary>
    Public Function GerarRelacionamentoPelaSemelhancaDaNatureza() As Boolean
        On Error GoTo ERRO

        ' The columns are named and shaped like NATUREZA_RECEITA_RELACIONAMENTO, with placeholder
        ' ID, user, base and hash, so the rows load straight into an insert container;
        ' glbExercicio picks the database that holds the system naturezas.
        Dim strSQL As AutoStringBuilder = (
            " SELECT 0 AS ID, " &
            "     MAX(N.ID) AS ID_NATUREZA, " &
            "     NR.idNaturezaReceita AS ID_NATUREZA_RECEITA_TORRAVO, " &
            "     NV.DATA_INICIO_VIGENCIA AS DATA_INICIO_VIGENCIA, " &
            "     NV.DATA_FINAL_VIGENCIA AS DATA_FINAL_VIGENCIA, " &
            "     null AS DATA_ALTERACAO, " &
            "     0 AS CD_USUARIO, " &
            "     '' AS BASE_ORIGEM, " &
            "     '' AS DSHASH " &
            $" FROM {glbPrefixoSql}CPE{glbExercicio}.dbo.DATAVIEW_NATUREZA_RECEITA NR " &
            "INNER JOIN PPAHierarquiaNaturezaReceita HNR ON HNR.idNaturezaReceita = NR.idNaturezaReceita " &
           $"INNER JOIN {glbPrefixoSql}CPE{glbExercicio}.dbo.DATAVIEW_NATUREZA_RECEITA NRPai ON NRPai.idNaturezaReceita = HNR.idNaturezaReceitaPai " &
            "INNER JOIN NATUREZA N ON N.CODIGO + '0' = NRPai.cdNaturezaReceita " &
            "INNER JOIN NATUREZA_OCORRENCIA NO ON NO.ID_NATUREZA = N.ID " &
            "INNER JOIN NATUREZA_NIVEL NN ON NN.ID = N.ID_NATUREZA_NIVEL " &
            "INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
            "INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
           $" WHERE NTO.ID_NATUREZA_ORIGEM = {(5)}" &
           $"   AND NTO.ID_NATUREZA_TIPO = {(2)}" &
            "   AND (NR.idTipo = 1 OR NO.TIPO = 'A') " &
           $"   AND {funSQLAjustaData(glfDataVigencia)} BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
            " GROUP BY NR.idNaturezaReceita, NV.DATA_INICIO_VIGENCIA, NV.DATA_FINAL_VIGENCIA ")


        Dim rs As DAORecordset

        If (Not supConsultaSQL(
            CStr(strSQL),
            0,
            glbDataBasePAODBC,
            rs)) Then
            Return False
        End If

        ' An empty result leaves the table untouched.
        If Not rs.EOF Then
            Dim objContainer As clsContainerDB

            objContainer = New clsContainerDB

            objContainer.Inicializar(
                "NATUREZA_RECEITA_RELACIONAMENTO",
                enuBancoFinanceira.Planejamento,
                True
            )
            'Inteiro auto-incremento:
            objContainer.GeraId = True
            'Primeiro campo é chave primária:
            objContainer.CamposChave = "ID"

            ' All loaded rows are inserted by the single Executar below.
            objContainer.Servico = enumContainerDBServico.enuInsert

            objContainer.Data.LoadFromRecordset(rs, False)
            ' Starts the loop at the first loaded row.
            objContainer.Data.MoveFirst()

            ' Fills the columns the SELECT left as placeholders: the change time, the seven-digit
            ' user code and BASE_ORIGEM 'N', marking these as user-type links.
            Do Until objContainer.Data.EOF

                objContainer("DATA_ALTERACAO").AsDate = Date.Now
                objContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
                objContainer("BASE_ORIGEM").AsString = "N"

                objContainer.Data.MoveNext()

            Loop

            ' The transaction opens only once all rows are prepared in memory.
            sugBeginTrans()

            If Not objContainer.Executar Then
                Exit Function
            End If

            Dim objCriptoGlobal As CriptoGlobal
            objCriptoGlobal = New CriptoGlobal
            objCriptoGlobal.Inicializar(enuCriptoTabela.tpNATUREZA_RECEITA_RELACIONAMENTO)

            ' The backup structure is built from the rows just inserted; a failure raises 9991,
            ' caught by On Error.
            If Not objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainer) Then
                Err.Raise(9991, "NaturezaRecSigfisDAO", "Falha inesperada durante a atualização da integridade")
                Exit Function
            End If

            sugCommitTrans()
        End If

        ' Reached also when no rows matched, so True does not mean rows were inserted.
        Return True

' Error target: the function returns its default False.
ERRO:

    End Function

    ''' <summary>
    ''' Sorts by the code column of alias N, matching the alias used in the NaturezaDAO queries.
    ''' </summary>
    Private Function SQLObterOrdenacaoNatureza() As String

        SQLObterOrdenacaoNatureza = " ORDER BY N.CODIGO "

    End Function


    ''' <summary>
    ''' Excludes natureza codes beginning with "4.9"; it starts with AND, so it only works appended
    ''' to a query that already has a WHERE clause.
    ''' </summary>
    Private Function SQLObterFiltroNaturezasDeducacao() As String

        SQLObterFiltroNaturezasDeducacao = " AND N.CODIGO NOT LIKE '4.9%' "

    End Function


    ''' <summary>
    ''' Delegates to the shared DAO created in Inicializar.
    ''' </summary>
    Public Function SQLObterTodasNaturezas() As String

        SQLObterTodasNaturezas = glfNaturezaDAO.SQLObterTodasNaturezas

    End Function

    ''' <summary>
    ''' Returns all naturezas without the "4.9" codes; the ORDER BY is placed on its own line and
    ''' left out when ordenarConsulta is False.
    ''' </summary>
    Public Function SQLObterNaturezasMenosDeducao(Optional ordenarConsulta As Boolean = True) As String

        Dim objNaturezaDAO As NaturezaDAO
        Dim strSQL As String

        objNaturezaDAO = New NaturezaDAO

        objNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )

        strSQL = objNaturezaDAO.SQLObterTodasNaturezas &
                " " & SQLObterFiltroNaturezasDeducacao()

        If ordenarConsulta Then strSQL = strSQL & vbCrLf & SQLObterOrdenacaoNatureza()

        SQLObterNaturezasMenosDeducao = strSQL

    End Function

    ''' <summary>
    ''' Analytic naturezas from a fresh DAO, with the "4.9" filter on a new line and no ordering.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas() As String

        Dim objNaturezaDAO As NaturezaDAO
        Dim strSQL As String

        objNaturezaDAO = New NaturezaDAO

        objNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            glfDataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        )

        strSQL = objNaturezaDAO.SQLObterTodasNaturezasAnaliticas &
                vbCrLf & SQLObterFiltroNaturezasDeducacao()

        Return strSQL

    End Function

    ''' <summary>
    ''' Copies the container's current row into the natureza; with parUtilizaDadosFIlha every column
    ''' name gets the _FILHO suffix, so "Codigo" becomes "Codigo_FILHO". EhUltimoNivel is True only
    ''' when Tipo is "A". At EOF nothing is changed.
    ''' </summary>
    Private Sub PreencherNaturezaUsandoContainer(
        parNaturezaReceitaSigfis As INaturezaNegocio,
        parContainerNatureza As clsContainer,
        Optional parUtilizaDadosFIlha As Boolean = False
    )

        ' Untyped variable holding either an empty string or "_FILHO".
        Dim objSufixo

        objSufixo = IIf(parUtilizaDadosFIlha, "_FILHO", "")

        If Not parContainerNatureza.EOF Then

            parNaturezaReceitaSigfis.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID" & objSufixo).AsInteger
            parNaturezaReceitaSigfis.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo" & objSufixo).AsString
            parNaturezaReceitaSigfis.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao" & objSufixo).AsString
            parNaturezaReceitaSigfis.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada" & objSufixo).AsString
            parNaturezaReceitaSigfis.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID" & objSufixo).AsInteger
            parNaturezaReceitaSigfis.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo" & objSufixo).AsString
            parNaturezaReceitaSigfis.Natureza.EhUltimoNivel = parContainerNatureza.FieldByName("Tipo" & objSufixo).AsString = "A"

        End If

    End Sub

    ''' <summary>
    ''' Adds to the caller's collection one NaturezaReceitaSigFis per NATUREZAID, keyed by the
    ''' trimmed id text; further rows with the same id only add related system naturezas. The
    ''' collection must not already hold those keys, since Collection.Add then raises. Returns False
    ''' when setup or query fails; runtime errors are raised again to the caller.
    ''' </summary>
    Public Function ObterNaturezas(
        parTipoBusca As enuTipoBusca,
        parNivelNatureza As enuNivelNatureza,
        parNaturezas As Collection,
        Optional ByRef parMenasgem As String = ""
    ) As Boolean Implements INaturezaReceitaDAO.ObterNaturezas

        On Error GoTo Erro

        Dim rs As DAORecordset
        Dim strCodigoNaturezaNaSigfis As String = ""
        Dim objContainerNaturezasSigfis As clsContainer
        Dim objNaturezaSistema As NaturezaReceitaSistema
        Dim objNaturezaMSC As INaturezaNegocio
        Dim objNaturezaDAO As NaturezaDAO
        ' Maps natureza id text to the object already created, so repeated rows reuse it instead
        ' of creating a second one.
        Dim dictListaNaturezasPelaNaturezaSigfusID As New VB6Dictionary
        Dim intIDNaturezaRelacionada As Integer
        ' Shared by all naturezas of the call: a related id is attached only to the first natureza
        ' whose row lists it.
        Dim strRelacionamentosImportados As String = " "

        objContainerNaturezasSigfis = New clsContainer

        objNaturezaDAO = New NaturezaDAO

        ' Uses DataVigencia, the same date held in glfDataVigencia; a setup failure returns False.
        If Not objNaturezaDAO.Inicializar(
            enuTipoNatureza.Receita,
            DataVigencia,
            glfOrigemNatureza,
            glfTipoRelacionamento
        ) Then

            Exit Function

        End If

        If (Not supConsultaSQL(
            objNaturezaDAO.SQLObterNaturezas(parTipoBusca, parNivelNatureza, False),
            0,
            glbDataBasePAODBC,
            rs
        )) Then
            Exit Function
        End If

        objContainerNaturezasSigfis.LoadFromRecordset(rs)

        Do While Not objContainerNaturezasSigfis.EOF

            strCodigoNaturezaNaSigfis = objContainerNaturezasSigfis.FieldByName("NATUREZAID").AsString

            If Not dictListaNaturezasPelaNaturezaSigfusID.Exists(Trim(strCodigoNaturezaNaSigfis)) Then

                objNaturezaMSC = New NaturezaReceitaSigFis
                ' The date is set on the natureza before its fields are filled from the row.
                objNaturezaMSC.Natureza.Inicializar(DataVigencia)

                Call PreencherNaturezaUsandoContainer(objNaturezaMSC, objContainerNaturezasSigfis)
                ' The same object is placed both in the caller's collection and in the dictionary,
                ' so relationships added later show up in the caller's collection.
                parNaturezas.Add(objNaturezaMSC, Trim(strCodigoNaturezaNaSigfis))
                dictListaNaturezasPelaNaturezaSigfusID.Add(Trim(strCodigoNaturezaNaSigfis), objNaturezaMSC)
            End If

            ' Picks the object for this row, whether just created or found from an earlier row.
            objNaturezaMSC = dictListaNaturezasPelaNaturezaSigfusID(strCodigoNaturezaNaSigfis)

            intIDNaturezaRelacionada = _
                objContainerNaturezasSigfis.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

            ' Zero or negative means the row has no relationship.
            If intIDNaturezaRelacionada > 0 Then

                objNaturezaSistema = funObterNaturezaEmListaPorId(
                    intIDNaturezaRelacionada,
                    glfTodasNaturezasSistema
                )

                ' A related id absent from the preloaded system list is skipped.
                If Not objNaturezaSistema Is Nothing Then

                    If InStr(
                        strRelacionamentosImportados,
                        CStr(" " & intIDNaturezaRelacionada & " ")
                    ) = 0 Then

                        objNaturezaMSC.NaturezasRelacionadas.Add(
                            objNaturezaSistema,
                            Trim(CStr(intIDNaturezaRelacionada))
                        )

                        strRelacionamentosImportados =
                            strRelacionamentosImportados &
                            intIDNaturezaRelacionada & " "
                    End If
                End If
            End If

            Call objContainerNaturezasSigfis.MoveNext()

        Loop

        ' The recordset is closed on the success path before returning.
        Call rs.Close()

        Return True

        Exit Function
' Closes the recordset and raises the same error again, so callers see the exception rather than a
' False result.
Erro:

        Call rs.Close()

        Err.Raise(Err.Number, Err.Source, Err.Description)

        Resume

    End Function

    ''' <summary>
    ''' True when at least one ocorrência exists for a natureza whose vigência contains the date,
    ''' for origin id literal 5 and type id literal 2; TOP 1 stops at the first match. A failed
    ''' query also gives False.
    ''' </summary>
    Public Function existeOcorrenciaCadastrada() As Boolean

        Dim rs As DAORecordset

        Dim strSQL As String

        strSQL = "SELECT TOP 1 1" &
                 " FROM NATUREZA_OCORRENCIA ocorrencia" &
                 " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID" &
                 " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID" &
                 " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" &
                 "  And " & funSQLAjustaData(glfDataVigencia) & "                              " &
                 "      BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           " &
                 " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" &
                 " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" &
                 " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" &
                 " WHERE Origem.ID = " & (5) & "" &
                 "   AND Tipo.ID = " & (2)

        If (Not supConsultaSQL(
                strSQL,
                128,
                glbDataBasePAODBC,
                rs
            )) Then
            Return False
        End If

        Return Not rs.EOF

    End Function


    ''' <summary>
    ''' Linear search of the list by idNatureza; returns Nothing when no item matches. Each item
    ''' must be a NaturezaReceitaSistema or the loop raises, and the error is raised again. Every
    ''' row with a related id scans the whole list.
    ''' </summary>
    Private Function funObterNaturezaEmListaPorId(
        parIdNatureza As Integer,
        parListaNaturezas As Collection
    ) As NaturezaReceitaSistema

        Dim objNaturezaSigfis As NaturezaReceitaSistema

        On Error GoTo Erro
        For Each objNaturezaSigfis In parListaNaturezas

            If objNaturezaSigfis.Natureza.idNatureza = parIdNatureza Then
                funObterNaturezaEmListaPorId = objNaturezaSigfis
                Exit Function
            End If
        Next

        Exit Function
Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Ends, on 31 December of the year before the date's year, every link of this origin, type id
    ''' literal 2 and BASE_ORIGEM that is valid on the date and started before that day. Example:
    ''' for a date in year Y, a link started in Y−2 and still valid gets its end set to 31 December
    ''' of Y−1. Returns False when loading, saving or the backup fails.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean
        Dim DataVigenciaAnterior As Date
        Dim sqlBuscaRecAnterior As String = ""
        Dim cObjContainerDBRecAnterior As clsContainerDB
        ' Built from the year of glfDataVigencia only, so any date within one year gives the same
        ' cut-off.
        DataVigenciaAnterior = New Date(glfDataVigencia.Year - 1, 12, 31)

        Dim objCriptoGlobal As CriptoGlobal
        objCriptoGlobal = New CriptoGlobal
        objCriptoGlobal.Inicializar(enuCriptoTabela.tpNATUREZA_RECEITA_RELACIONAMENTO)

        ' The EXISTS subquery selects the links; correlating NRR.ID = Rel.ID lets SELECT * return
        ' whole table rows for the update container.
        sqlBuscaRecAnterior = "  SELECT *                                                                                       "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & " FROM   NATUREZA_RECEITA_RELACIONAMENTO NRR                                                     "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & " WHERE  EXISTS (  Select 1                                                                      "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                   WHERE 1=1                                                                    "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     And Origem.ID = " & CInt(enuOrigemNatureza.Sigfis) & "                                  "
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     And Tipo.ID = " & (2) & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            sqlBuscaRecAnterior = sqlBuscaRecAnterior & " And Rel.BASE_ORIGEM = 'N' "
        Else
            sqlBuscaRecAnterior = sqlBuscaRecAnterior & " and Rel.BASE_ORIGEM = 'S' "
        End If
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        ' Strictly before the cut-off, so a link that starts exactly on that day is left
        ' unchanged.
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     AND " & funSQLAjustaData(DataVigenciaAnterior) & " > Rel.DATA_INICIO_VIGENCIA"
        sqlBuscaRecAnterior = sqlBuscaRecAnterior & "                     AND NRR.ID = Rel.ID  )"

        cObjContainerDBRecAnterior = New clsContainerDB
        cObjContainerDBRecAnterior.Inicializar(
            "NATUREZA_RECEITA_RELACIONAMENTO",
            enuBancoFinanceira.Planejamento,
            True
        )
        'Inteiro auto-incremento:
        cObjContainerDBRecAnterior.GeraId = True
        'Primeiro campo é chave primária:
        cObjContainerDBRecAnterior.CamposChave = "ID"

        cObjContainerDBRecAnterior.Servico = enumContainerDBServico.enuUpdate

        ' The container reads the selected rows itself; a load failure returns False before any
        ' change.
        If Not cObjContainerDBRecAnterior.Data.LoadFromSQL(sqlBuscaRecAnterior, glbDataBasePAODBC) Then
            Return False
        End If

        ' Only the end date changes in memory; the single Executar writes every row afterwards.
        cObjContainerDBRecAnterior.Data.MoveFirst()
        Do Until cObjContainerDBRecAnterior.Data.EOF
            cObjContainerDBRecAnterior.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = DataVigenciaAnterior
            cObjContainerDBRecAnterior.Data.MoveNext()
        Loop

        If Not cObjContainerDBRecAnterior.Executar Then
            Return False
        End If

        ' The backup structure is rebuilt from the updated rows; this method opens no transaction
        ' of its own.
        If Not objCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(cObjContainerDBRecAnterior) Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Related naturezas of both levels, taken from the shared DAO set up in Inicializar.
    ''' </summary>
    Public Function SQLObterNaturezas() As String

        Dim strSQL As String

        strSQL = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Ambas, False)

        Return strSQL

    End Function

    ''' <summary>
    ''' Naturezas altered by the user, at both levels, from the shared DAO.
    ''' </summary>
    Public Function SQLObterNaturezasAlteradaUsuario() As String

        Dim strSQL As String

        strSQL = glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, enuNivelNatureza.Ambas, False)

        Return strSQL

    End Function

    ''' <summary>
    ''' Builds a query that pairs last year's links with this year's naturezas of the same CODIGO. A
    ''' second DAO set to the date one year earlier supplies last year's links: user-altered ones
    ''' for the Usuario type, related ones otherwise. parCampos replaces the SELECT list; empty
    ''' means SELECT *.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String

        Dim strSQL As String
        Dim dataVigenciaAnterior As Date
        Dim daoAux As INaturezaReceitaDAO
        ' AddYears keeps month and day where it can; a 29 February date maps to 28 February.
        dataVigenciaAnterior = glfDataVigencia.AddYears(-1)

        ' Inicializar on this helper also loads all system naturezas for the earlier date.
        daoAux = New NaturezaReceitaSigfisDAO
        CType(daoAux, NaturezaReceitaSigfisDAO).Inicializar(
            glfDataVigencia.AddYears(-1), glfTipoRelacionamento
        )

        'Precisamos verificar se o tipo da natureza anterior é igual ao novo

        If parCampos <> "" Then
            strSQL = parCampos
        Else
            strSQL = "  SELECT * "
        End If

        strSQL = strSQL & "  FROM "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & $"      ({CType(daoAux, NaturezaReceitaSigfisDAO).SQLObterNaturezasAlteradaUsuario()}) NRRAnt "
        Else
            strSQL = strSQL & $"      ({CType(daoAux, NaturezaReceitaSigfisDAO).SQLObterNaturezas()}) NRRAnt "
        End If
        ' Links from last year are matched to the current naturezas through the natureza code,
        ' since ids differ between vigências.
        strSQL = strSQL & $" JOIN ({SQLObterTodasNaturezas()}) NRR ON NRR.CODIGO = NRRAnt.CODIGO "
        ' NRAnt is the function's result at the current date, matched on last year's related
        ' system natureza id; NR is its result at the earlier date, matched to NRAnt by system
        ' natureza code.
        strSQL = strSQL & $" JOIN FC_PPANaturezaReceitaVigencia({funSQLAjustaData_SQLSemConversao(glfDataVigencia)}, 0) NRAnt ON NRAnt.idNaturezaReceita = NRRAnt.ID_NATUREZA_RELACIONADA "
        strSQL = strSQL & $" JOIN FC_PPANaturezaReceitaVigencia({funSQLAjustaData_SQLSemConversao(dataVigenciaAnterior)}, 0) NR ON NR.cdNaturezaReceita = NRAnt.cdNaturezaReceita "
        ' Example: with NRR.TIPO 'S', NRRAnt.TIPO 'A' and NR.idTipo 0, the first group fails
        ' because the types differ and NRR.TIPO is not 'A', the second needs idTipo 1 and the
        ' third needs NRR.TIPO 'A', so the pair is dropped.
        strSQL = strSQL & $" WHERE (((NRR.TIPO = NRRAnt.TIPO Or NRR.TIPO = 'A') AND (NR.idTipo = NRAnt.idTipo OR NR.idTipo = 1)) OR (NRR.TIPO = 'S' AND NR.idTipo = 1) OR (NRR.TIPO = 'A' AND NR.idTipo = 0))"

        Return strSQL

    End Function

    ''' <summary>
    ''' Runs the copy query with a fixed column list and returns the recordset through
    ''' parListaRelacionamento; the result is supConsultaSQL's success flag.
    ''' </summary>
    Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As DAORecordset) As Boolean

        Dim strSQL As String

        strSQL = "SELECT NR.idNaturezaReceita AS ID_NATUREZA_TORRAVO, NRR.NATUREZAID AS ID_NATUREZA_MSC, "
        ' IND_REPLICA is 'S' only when NRAnt.idTipo is 0, NR.idTipo is 1 and the current natureza
        ' has TIPO 'A'; every other pair gets 'N'.
        strSQL = strSQL & "      IIF(NRAnt.idTipo = 0 AND NR.idTipo = 1 AND NRR.TIPO = 'A', 'S', 'N') AS IND_REPLICA "
        ObterRelacionamentosParaCopia = supConsultaSQL(
                    SQLObterRelacionamentosParaCopia(strSQL),
                    0,
                    glbDataBasePAODBC,
                    parListaRelacionamento
                )

    End Function

    ''' <summary>
    ''' Same query restricted to ocorrências with TIPO 'S'; the base query ends in a WHERE
    ''' condition, so the extra AND fits.
    ''' </summary>
    Public Function obterSQLNaturezaReceitaSistemaRelacionadaSinteticaPorID() As String
        Return obterSQLNaturezaReceitaSistemaRelacionadaPorID() & " AND NatOcor.TIPO = 'S'"
    End Function

    ''' <summary>
    ''' Returns the system natureza ids linked through 'N' links with an active ocorrência, where
    ''' both the link period and the vigência contain the date, for origin id literal 5 and type id
    ''' literal 2.
    ''' </summary>
    Public Function obterSQLNaturezaReceitaSistemaRelacionadaPorID() As String
        Return " SELECT REL.ID_NATUREZA_RECEITA_TORRAVO" &
               "  FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO Rel" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA Nat" &
               "    ON Rel.ID_NATUREZA = Nat.ID" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_OCORRENCIA NatOcor" &
               "    ON Nat.ID = NatOcor.ID_NATUREZA" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL Niv" &
               "    ON Nat.ID_NATUREZA_NIVEL = Niv.ID" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA Vig" &
               "    ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TpOrig" &
               "    ON Vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM Origem" &
               "    ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" &
               "  JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO Tipo" &
               "    ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" &
               " WHERE Origem.ID = " & (5) &
               "   AND Tipo.ID = " & (2) &
               "   AND Rel.BASE_ORIGEM = 'N'" &
               "   AND NatOcor.ATIVADA = 'S'" &
               "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA" &
               "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA"
    End Function

    ''' <summary>
    ''' Deletes the whole natureza structure whose vigência contains the date and starts in the same
    ''' year, for origin id literal 5 and type id literal 2. Backups, ocorrências and hierarchy go
    ''' before NATUREZA because each of those statements finds its rows by joining through NATUREZA.
    ''' After a failing statement sugRepassaMensagemExcecaoBD is called; if it returns, the next
    ''' statement still runs and the method ends with True.
    ''' </summary>
    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaReceitaDAO.RemoverTodasNaturezas

        '----------------------------------------------------------------------------------------------------
        ' NATUREZA_OCORRENCIA_BACKUP
        '----------------------------------------------------------------------------------------------------
        If (Not supExecutaSQL(
                " DELETE NATUREZA_OCORRENCIA_BACKUP" &
                "  FROM NATUREZA_OCORRENCIA FO" &
                " INNER JOIN NATUREZA F ON F.ID = FO.ID_NATUREZA" &
                " INNER JOIN NATUREZA_NIVEL NN " &
                "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                " INNER JOIN NATUREZA_VIGENCIA NV " &
                "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                "        AND " & funSQLAjustaData_SQLSemConversao(
                                  glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                " WHERE NTO.ID_NATUREZA_ORIGEM = " & (5) &
                "   AND NTO.ID_NATUREZA_TIPO = " & (2) &
                "   AND NATUREZA_OCORRENCIA_BACKUP.ID = FO.ID " &
                $"  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {Year(glfDataVigencia)}",
                128,
                glbDataBasePAODBC) _
            ) Then
            ' The ocorrência backups are removed while NATUREZA_OCORRENCIA still exists, since
            ' this statement finds them through it.
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        '----------------------------------------------------------------------------------------------------
        ' NATUREZA_OCORRENCIA
        '----------------------------------------------------------------------------------------------------
        If (Not supExecutaSQL(
                " DELETE NATUREZA_OCORRENCIA" &
                "   FROM NATUREZA F" &
                " INNER JOIN NATUREZA_NIVEL NN " &
                "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                " INNER JOIN NATUREZA_VIGENCIA NV " &
                "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                "        AND " & funSQLAjustaData_SQLSemConversao(
                                  glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                " WHERE NTO.ID_NATUREZA_ORIGEM = " & (5) &
                "   AND NTO.ID_NATUREZA_TIPO = " & (2) &
                "   AND F.ID = NATUREZA_OCORRENCIA.ID_NATUREZA" &
                $"  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {Year(glfDataVigencia)}",
                128,
                glbDataBasePAODBC) _
            ) Then
            ' Ocorrências are deleted after their backups and before the NATUREZA rows they point
            ' to.
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        '----------------------------------------------------------------------------------------------------
        ' NATUREZA_BACKUP
        '----------------------------------------------------------------------------------------------------
        If (Not supExecutaSQL(
                " DELETE NATUREZA_BACKUP FROM NATUREZA F" &
                " INNER JOIN NATUREZA_NIVEL NN " &
                "         ON NN.ID = F.ID_NATUREZA_NIVEL " &
                " INNER JOIN NATUREZA_VIGENCIA NV " &
                "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                "        AND " & funSQLAjustaData_SQLSemConversao(
                                  glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                " WHERE NTO.ID_NATUREZA_ORIGEM = " & (5) &
                "   AND NTO.ID_NATUREZA_TIPO = " & (2) &
                "   AND NATUREZA_BACKUP.ID = F.ID" &
                $"  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {Year(glfDataVigencia)}",
                128,
                glbDataBasePAODBC) _
            ) Then
            ' Natureza backups are matched by the same ID as the NATUREZA rows still present.
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        '----------------------------------------------------------------------------------------------------
        ' NATUREZA_HIERARQUIA
        '----------------------------------------------------------------------------------------------------
        If (Not supExecutaSQL(
                " DELETE FROM NATUREZA_HIERARQUIA" &
                "   FROM NATUREZA F" &
                " INNER JOIN NATUREZA_NIVEL    NN ON NN.ID = F.ID_NATUREZA_NIVEL " &
                " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                "        AND " & funSQLAjustaData_SQLSemConversao(
                                  glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                " WHERE NTO.ID_NATUREZA_ORIGEM = " & (5) &
                "   AND NTO.ID_NATUREZA_TIPO = " & (2) &
                "   AND (F.ID = NATUREZA_HIERARQUIA.ID_NATUREZA_PAI OR F.ID = NATUREZA_HIERARQUIA.ID_NATUREZA_FILHO)" &
                $"  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {Year(glfDataVigencia)}",
                128,
                glbDataBasePAODBC) _
            ) Then
            ' A hierarchy row is removed when either its parent or its child belongs to the
            ' vigência in scope.
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        '----------------------------------------------------------------------------------------------------
        ' NATUREZA
        '----------------------------------------------------------------------------------------------------
        If (Not supExecutaSQL(
                " DELETE NATUREZA" &
                "   FROM NATUREZA_NIVEL NN " &
                " INNER JOIN NATUREZA_VIGENCIA NV " &
                "         ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                "        AND " & funSQLAjustaData_SQLSemConversao(
                                    glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM " &
                " WHERE NTO.ID_NATUREZA_ORIGEM = " & (5) &
                "   AND NTO.ID_NATUREZA_TIPO = " & (2) &
                "   AND NN.ID = NATUREZA.ID_NATUREZA_NIVEL" &
                $"  AND YEAR(NV.DATA_INICIO_VIGENCIA) = {Year(glfDataVigencia)}",
                128,
                glbDataBasePAODBC) _
            ) Then
            ' NATUREZA goes last, found through its level and vigência, after every statement that
            ' joins on it.
            TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        ' Reached after every statement, whatever their results.
        Return True

    End Function

End Class
