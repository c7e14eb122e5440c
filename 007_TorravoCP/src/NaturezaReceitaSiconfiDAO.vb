' Reads, saves and relinks Siconfi-origin revenue natures for one vigência date. It also maintains
' the NATUREZA_RECEITA_RELACIONAMENTO rows that tie each Siconfi nature (ID_NATUREZA) to a system
' revenue nature (ID_NATUREZA_RECEITA_TORRAVO). Inicializar must run first. It fixes the vigência
' date and relationship type that every query uses, prepares the NaturezaDAO behind the
' SQL-returning members, and caches all system natures so the read methods can attach related
' natures without extra queries. Relationship rows are split by BASE_ORIGEM: 'N' when the type is
' Usuario and 'S' otherwise. Writes go through clsContainerDB followed by a CriptoGlobal backup
' step, and every delete method then purges backup rows whose relationship ID no longer exists.
Imports SULibrary
Imports SULibrary.DAO
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados

''' <summary>
''' Implements INaturezaReceitaDAO for the Siconfi origin. The origin, the nature type (Receita) and
''' the vigência date are fixed per instance by Inicializar, so one instance serves exactly one
''' vigência and one relationship type.
''' </summary>
Public Class NaturezaReceitaSiconfiDAO
    Implements INaturezaReceitaDAO

    ''' <summary>
    ''' Reference date for every vigência filter in this class. Natures and relationships are kept
    ''' only when this date falls between their start and end vigência dates.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Prepared in Inicializar and used by the SQL-returning members (SQLObterTodasNaturezas,
    ''' SQLObterNaturezas, SQLObterNaturezasAlteradaUsuario). It is Nothing until Inicializar has
    ''' run.
    ''' </summary>
    Private glfNaturezaDAO As NaturezaDAO
    ''' <summary>
    ''' Always set to Siconfi in Inicializar. It is interpolated as a number into the Origem.ID
    ''' filters.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Decides which BASE_ORIGEM flag the queries and inserts use: Usuario maps to 'N', any other
    ''' value maps to 'S'.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Cache of every system revenue nature at the vigência date, filled once by Inicializar.
    ''' funObterNaturezaEmListaPorId searches it to resolve ID_NATUREZA_RELACIONADA values, so
    ''' related natures missing from it are silently skipped.
    ''' </summary>
    Private glfTodasNaturezasSistema As New Collection
    Public ReadOnly Property DataVigencia As Date
        Get
            Return glfDataVigencia
        End Get
    End Property

    ''' <summary>
    ''' Stores the vigência date and relationship type, then prepares the shared NaturezaDAO and
    ''' loads all system natures into glfTodasNaturezasSistema. Returns False as soon as either step
    ''' fails, leaving the instance partly initialized. The cache is appended to rather than
    ''' replaced, so each instance is meant to be initialized once.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parTipoRelacionamento As enuTipoRelacionamento) As Boolean Implements INaturezaReceitaDAO.Inicializar

        glfDataVigencia = parDataVigencia
        glfTipoRelacionamento = parTipoRelacionamento
        glfOrigemNatureza = enuOrigemNatureza.Siconfi
        glfNaturezaDAO = New NaturezaDAO

        If Not glfNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            Return False
        End If
        ' The system-nature DAO is built with the same date, origin and relationship type, so the
        ' cached natures match the vigência this instance works on.
        Dim lNaturezaSistemaDAO As New NaturezaReceitaSistemaDAO(glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        If Not lNaturezaSistemaDAO.ObterNaturezas(enuTipoBusca.Todas, glfTodasNaturezasSistema) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads one Siconfi nature by code. The query returns one row per related system nature, so
    ''' the nature is filled from the first row and the loop then collects each related ID. When no
    ''' row matches, parNatureza is left as a new empty object and the result is still True. Related
    ''' natures come from the cache built by Inicializar.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parNatureza As INaturezaNegocio, parMensagemErro As String, Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaPorCodigo
        Dim lNaturezaDAO As New NaturezaDAO
        Dim lRs As DAORecordset
        Dim lNaturezaReceitaSistema As NaturezaReceitaSistema
        Dim lContainer As New clsContainer
        Dim lIdNatureza As Integer
        ' Space-delimited list of related IDs already added, starting with a single space.
        ' Searching for " id " therefore matches whole IDs only: with " 12 " in the list, 2 or 120
        ' is not mistaken for 12.
        Dim lListaNaturezas As String = " "

        parNatureza = New NaturezaReceitaSiconfi

        ' A fresh NaturezaDAO is used here only to generate SQL with the same date, origin and
        ' relationship type as the shared one.
        lNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        ' The filter is appended as an AND clause, so the base query must already end with a WHERE
        ' condition and expose the natures table as alias N.
        If Not supConsultaSQL(lNaturezaDAO.SQLObterNaturezaPorCodigo(parCodigoNatureza, parTipoBusca) & SQLObterFiltroNaturezasDeducacao, 0, glbDataBasePAODBC, lRs) Then
            Return False
        End If

        lContainer.LoadFromRecordset(lRs, False)

        ' Fills the nature from the current (first) row only. The loop below then walks every row,
        ' including that first one, for related IDs.
        PreencherNaturezaUsandoContainer(parNatureza, lContainer)

        If parBuscaNaturezasRelacionadas Then
            Do Until lContainer.EOF
                lIdNatureza = lContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

                ' Rows with no relationship carry 0 (or a null read as 0) in
                ' ID_NATUREZA_RELACIONADA and are skipped.
                If lIdNatureza > 0 Then
                    lNaturezaReceitaSistema = funObterNaturezaEmListaPorId(lIdNatureza, glfTodasNaturezasSistema)
                    If Not lNaturezaReceitaSistema Is Nothing Then
                        If InStr(lListaNaturezas, " " & lIdNatureza & " ") = 0 Then
                            ' The related collection is keyed by the trimmed ID. The InStr check
                            ' above keeps the same key from being added twice, which
                            ' Collection.Add would reject.
                            parNatureza.NaturezasRelacionadas.Add(lNaturezaReceitaSistema, Trim(lIdNatureza), , )
                            lListaNaturezas = lListaNaturezas & lIdNatureza & " "
                        End If
                    End If
                End If

                lContainer.MoveNext()
            Loop
        End If

        Return True

    End Function

    Public Function ObterNaturezaEFilhasPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca, ByRef parListaNatureza As List(Of INaturezaNegocio), Optional parBuscaNaturezasRelacionadas As Boolean = True) As Boolean Implements INaturezaReceitaDAO.ObterNaturezaEFilhasPorCodigo
    End Function


    ''' <summary>
    ''' Saves the given natures through NaturezaDAO.GravarListaNatureza. Entries are first
    ''' deduplicated by CodigoNatureza, and the first entry for each code wins. Natures already
    ''' flagged JaFoiGravada are left out, so the batch may be empty. Errors are re-raised to the
    ''' caller instead of being turned into False.
    ''' </summary>
    Public Function GravarListaNaturezaReceitaSiconfi(parNaturezas As Collection) As Boolean

        On Error GoTo TrataErro

        Dim lListaNaturezaParaGravar As New Collection
        Dim lDicionarioNatureza As New VB6Dictionary
        Dim lNaturezaNegocio As INaturezaNegocio
        Dim lChave As Object = Nothing
        Dim lNaturezaDAO As New NaturezaDAO

        For Each lNaturezaNegocio In parNaturezas
            ' Deduplication key is the nature code. Later items with a code already seen are
            ' ignored, even if their data differs.
            If Not lDicionarioNatureza.Exists(lNaturezaNegocio.Natureza.CodigoNatureza) Then
                Call lDicionarioNatureza.Add(lNaturezaNegocio.Natureza.CodigoNatureza, lNaturezaNegocio)
            End If
        Next

        For Each lChave In lDicionarioNatureza
            lNaturezaNegocio = lDicionarioNatureza.Item(lChave)
            ' Only the inner Natureza object is queued for writing, not the INaturezaNegocio
            ' wrapper.
            If Not lNaturezaNegocio.Natureza.JaFoiGravada Then
                lListaNaturezaParaGravar.Add(lNaturezaNegocio.Natureza)
            End If
        Next

        ' A fresh NaturezaDAO is initialized with this instance's settings so the write uses the
        ' same vigência and origin.
        If lNaturezaDAO.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            If lNaturezaDAO.GravarListaNatureza(lListaNaturezaParaGravar) Then
                Return True
            End If
        End If

TrataErro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Links a Siconfi nature to a system nature starting at the vigência date, within one
    ''' transaction. It first looks for the relationship currently active for that system nature. If
    ''' that relationship already points to the same Siconfi nature, nothing changes. Otherwise the
    ''' old row is closed on the day before the vigência date and a new row is inserted. The new row
    ''' runs until the day before the next later relationship, or to a fixed far-future date when
    ''' none exists. Each write is followed by a backup step.
    ''' </summary>
    Public Function GravarRelacionamentoComNaturezaSistema(parNaturezaReceitaSiconfi As INaturezaNegocio, parNaturezaReceitaSistema As NaturezaReceitaSistema) As Boolean
        On Error GoTo TrataErro
        Dim lRs As DAORecordset
        Dim lSQL As String = ""
        Dim lContainer As clsContainerDB
        Dim lidRelacionamento As Integer
        Dim lDataFinalVigencia As Date

        ' Finds the relationship of the same origin, type and BASE_ORIGEM whose nature belongs to
        ' the vigência in force, and that is active on the vigência date for the given system
        ' nature. The inner query applies the joins, the outer one applies the date window and the
        ' system-nature filter.
        lSQL = "SELECT ID, ID_NATUREZA, ID_NATUREZA_RECEITA_TORRAVO, DATA_INICIO_VIGENCIA, DATA_FINAL_VIGENCIA, BASE_ORIGEM, CD_USUARIO, DATA_ALTERACAO FROM ( "
        lSQL = lSQL & "                  SELECT                                                                        "
        lSQL = lSQL & "                         REL.ID                                                                 "
        lSQL = lSQL & "                       , REL.ID_NATUREZA                                                        "
        lSQL = lSQL & "                       , REL.ID_NATUREZA_RECEITA_TORRAVO                                         "
        lSQL = lSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        lSQL = lSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        lSQL = lSQL & "                       , REL.BASE_ORIGEM                                                        "
        lSQL = lSQL & "                       , REL.CD_USUARIO                                                         "
        lSQL = lSQL & "                       , REL.DATA_ALTERACAO                                                     "
        lSQL = lSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lSQL = lSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lSQL = lSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lSQL = lSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lSQL = lSQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        lSQL = lSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lSQL = lSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lSQL = lSQL & "                   WHERE 1=1                                                                    "
        lSQL = lSQL & "                     and Origem.ID = " & glfOrigemNatureza & "                                  "
        lSQL = lSQL & "                     and Tipo.ID = " & enuTipoNatureza.Receita & "              "
        ' Same BASE_ORIGEM split as the insert below, so the lookup only sees rows of the kind
        ' this instance writes.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lSQL = lSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            lSQL = lSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        lSQL = lSQL & "            ) Rel " &
                " WHERE " & funSQLAjustaData(glfDataVigencia) &
                " BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza)

        If Not supConsultaSQL(lSQL, 0, glbDataBasePAODBC, lRs) Then
            Return False
        End If

        lidRelacionamento = 0
        ' Only the first returned row is checked. If it already links the requested Siconfi
        ' nature, returning True avoids closing and reinserting an identical relationship.
        If Not lRs.EOF Then
            If lRs("ID_NATUREZA").Value = parNaturezaReceitaSiconfi.Natureza.idNatureza Then
                Return True
            End If
            lidRelacionamento = lRs("Id").Value
        End If

        ' The backup helper is prepared before the transaction so both the update and the insert
        ' below can record their backups.
        Dim lNaturezaBackup As New CriptoGlobal
        lNaturezaBackup.Inicializar(enuCriptoTabela.crptNATUREZA_RECEITA_RELACIONAMENTO)

        lContainer = New clsContainerDB
        lContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.PPA)
        ' GeraId with key field ID makes the container generate the ID on insert. The update
        ' branch overwrites ID with the existing row's ID instead.
        lContainer.GeraId = True
        lContainer.CamposChave = "ID"

        sugBeginTrans()

        ' Closing the current row, for example when the vigência date is D, sets its end date to D
        ' minus one day. The new row starting at D then does not overlap it.
        If lidRelacionamento > 0 Then
            lContainer.Servico = enumContainerDBServico.enuUpdate
            ' The recordset row is loaded so the update writes back the existing values with only
            ' the end date, user and timestamp changed.
            lContainer.Data.LoadFromRecordset(lRs, False)
            lContainer("ID").AsInteger = lidRelacionamento
            lContainer("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)
            ' User code is written zero-padded to seven digits, the same format used in every
            ' other write in this class.
            lContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            lContainer("DATA_ALTERACAO").AsDate = Date.Now
            If Not lContainer.Executar Then
                Exit Function
            End If

            If Not lNaturezaBackup.GeraEstruturaBackupPeloContainerDBOriginalGravado(lContainer) Then
                Err.Raise(9991, "NaturezaRecSiconfiDAO", "Falha inesperada durante a atualização da integridade")
                Exit Function
            End If
        End If

        ' Second query: the earliest start date among relationships for the same system nature
        ' that begin strictly after the vigência date. It reuses the joins and BASE_ORIGEM filter
        ' of the first query. The result bounds the new row so it does not overlap a relationship
        ' already scheduled for later.
        lSQL = "SELECT MIN(DATA_INICIO_VIGENCIA) DATA_INICIO_VIGENCIA FROM (                                                                        "
        lSQL = lSQL & "                  SELECT                                                                        "
        lSQL = lSQL & "                         ID_NATUREZA_RECEITA_TORRAVO                                             "
        lSQL = lSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        lSQL = lSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        lSQL = lSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lSQL = lSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lSQL = lSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lSQL = lSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lSQL = lSQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        lSQL = lSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lSQL = lSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lSQL = lSQL & "                   WHERE 1=1                                                                    "
        lSQL = lSQL & "                     and Origem.ID = " & glfOrigemNatureza & "                                  "
        lSQL = lSQL & "                     and Tipo.ID = " & enuTipoNatureza.Receita & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lSQL = lSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            lSQL = lSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If
        lSQL = lSQL & "            ) REL " &
                " WHERE DATA_INICIO_VIGENCIA > " & funSQLAjustaData(glfDataVigencia) &
                " AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza)

        If Not supConsultaSQL(lSQL, 0, glbDataBasePAODBC, lRs) Then
            Exit Function
        End If

        ' MIN over no rows returns a single null row, so the null check covers the case where
        ' there is no later relationship. For example, if a later relationship starts on date L,
        ' the new row ends on L minus one day.
        If IsNull(lRs("DATA_INICIO_VIGENCIA").Value) Then
            lDataFinalVigencia = VB6Methods.CDate6("31/12/2999")
        Else
            lDataFinalVigencia = VB6VariantMethods.DateAdd6("D", -1, lRs("DATA_INICIO_VIGENCIA").Value)
        End If

        ' The same container is switched to insert mode. ID is generated because GeraId is set.
        lContainer.Servico = enumContainerDBServico.enuInsert

        lContainer("ID_NATUREZA").AsInteger = parNaturezaReceitaSiconfi.Natureza.idNatureza
        lContainer("ID_NATUREZA_RECEITA_TORRAVO").AsInteger = parNaturezaReceitaSistema.Natureza.idNatureza
        lContainer("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        lContainer("DATA_FINAL_VIGENCIA").AsDate = lDataFinalVigencia
        lContainer("DATA_ALTERACAO").AsDate = Date.Now
        lContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
        ' BASE_ORIGEM follows the relationship type, matching the filter used by the lookups
        ' above.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lContainer("BASE_ORIGEM").AsString = "N"
        Else
            lContainer("BASE_ORIGEM").AsString = "S"
        End If

        ' The commit happens only after both the insert and its backup succeed.
        If lContainer.Executar Then

            If Not lNaturezaBackup.GeraEstruturaBackupPeloContainerDBOriginalGravado(lContainer) Then
                Err.Raise(9991, "NaturezaRecSiconfiDAO", "Falha inesperada durante a atualização da integridade")
                Exit Function
            End If

            sugCommitTrans()
            Return True
        End If

TrataErro:
        lContainer = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Removes backup rows whose relationship ID no longer exists in
    ''' NATUREZA_RECEITA_RELACIONAMENTO. It must run after the main delete, because it keys off the
    ''' IDs that delete removed.
    ''' </summary>
    Private Function SQLExcluirRelacionamentoBackup() As String
        Dim lSQL As String

        lSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP       " _
             & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_RECEITA_RELACIONAMENTO) "

        Return lSQL
    End Function

    ''' <summary>
    ''' Builds a DELETE of relationships whose Siconfi revenue nature belongs to the nature vigência
    ''' in force on the vigência date. It ends inside the WHERE clause, so callers can append
    ''' further AND conditions. When parVerificarBaseOrigem is True, only rows with this instance's
    ''' BASE_ORIGEM flag are targeted.
    ''' </summary>
    Private Function SQLExcluirRelacionamento(parVerificarBaseOrigem As Boolean) As String
        Dim lSQL As String = ""
        lSQL = "DELETE NATUREZA_RECEITA_RELACIONAMENTO                   "
        lSQL = lSQL & "   From NATUREZA_RECEITA_RELACIONAMENTO          REL    "
        lSQL = lSQL & "   Join NATUREZA                                 Nat    "
        lSQL = lSQL & "     on Rel.ID_NATUREZA             = Nat.ID            "
        lSQL = lSQL & "   Join NATUREZA_NIVEL                           Niv    "
        lSQL = lSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        lSQL = lSQL & "   Join NATUREZA_VIGENCIA                        Vig    "
        lSQL = lSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        ' This date condition filters the nature vigência table only. It does not limit the
        ' relationship's own start and end dates; callers that need that add it themselves.
        lSQL = lSQL & "  And " & funSQLAjustaData(glfDataVigencia) & "                              "
        lSQL = lSQL & "      BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        lSQL = lSQL & "   Join NATUREZA_TIPO_ORIGEM                     TpOrig "
        lSQL = lSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        lSQL = lSQL & "   Join NATUREZA_ORIGEM                          Origem "
        lSQL = lSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        lSQL = lSQL & "   Join NATUREZA_TIPO                            Tipo   "
        lSQL = lSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        lSQL = lSQL & "  Where 1 = 1 "
        lSQL = lSQL & "    And Tipo.ID = " & enuTipoNatureza.Receita & "           "
        lSQL = lSQL & "    And Origem.ID = " & enuOrigemNatureza.Siconfi & "       "
        If parVerificarBaseOrigem Then
            If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                lSQL = lSQL & "    And Rel.BASE_ORIGEM = 'N' "
            Else
                lSQL = lSQL & "    and Rel.BASE_ORIGEM = 'S' "
            End If
        End If
        Return lSQL
    End Function

    ''' <summary>
    ''' Deletes every relationship of this instance's BASE_ORIGEM flag for Siconfi natures of the
    ''' current nature vigência, whatever the relationship's own dates. It then purges orphaned
    ''' backup rows. The two statements are separate, so a failure in the second leaves the first
    ''' applied.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaTodasVigencias() As Boolean
        Dim lSQL As String

        lSQL = SQLExcluirRelacionamento(True)

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        lSQL = SQLExcluirRelacionamentoBackup()

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Exclui Apenas Vigência Atualmente em Trato
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistema() As Boolean
        ' Unlike the all-vigências variant, this one restricts the delete to relationships active
        ' on the vigência date.
        Dim lSQL As String = String.Empty
        Dim lSaldoReceita As clsSaldoReceitaDAO
        Dim lClsEncerramentoMensal As clsEncerramentoMensal

        lSQL = SQLExcluirRelacionamento(True)

        lSQL = lSQL & " AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "

        lClsEncerramentoMensal = New clsEncerramentoMensal

        ' When any monthly closing status is returned for unit 1 in the current exercise,
        ' relationships whose system nature has balances in blocked months are kept. The NOT
        ' EXISTS clause excludes them from the delete.
        If lClsEncerramentoMensal.ObterStatusEncerramentoporUG(1, glbExercicio).Count > 0 Then
            lSaldoReceita = New clsSaldoReceitaDAO
            lSQL = lSQL & " AND NOT EXISTS ( SELECT DISTINCT SD.idNaturezaReceita FROM " &
                "                  (" & lSaldoReceita.SQLObterValoresTabelaSaldoMesesBloqueados & " ) SD " &
                "                  WHERE SD.idNaturezaReceita = Rel.ID_NATUREZA_RECEITA_TORRAVO ) "
        End If

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        lSQL = SQLExcluirRelacionamentoBackup()

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Exclui relacionamento gerado pela base de origem.
    ''' </summary>
    Public Function ExcluirRelacionamentoComNaturezaSistemaBaseOrigem() As Boolean
        ' Passes False so the builder adds no flag filter, then forces BASE_ORIGEM 'S'. The delete
        ' therefore targets origin-generated rows whatever this instance's relationship type is,
        ' limited to rows active on the vigência date.
        Dim lSQL As String

        lSQL = SQLExcluirRelacionamento(False)

        lSQL = lSQL & " AND " & funSQLAjustaData(glfDataVigencia) &
            " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "

        lSQL = lSQL & " AND Rel.BASE_ORIGEM = 'S' "

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        lSQL = SQLExcluirRelacionamentoBackup()

        If Not supExecutaSQL(lSQL, 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Counts user relationships (BASE_ORIGEM 'N') active on the vigência date whose Siconfi nature
    ''' belongs to the nature vigência in force. Unlike the other queries, it does not filter on
    ''' nature type. A failed query also returns False, so failure and "none found" look the same to
    ''' the caller.
    ''' </summary>
    Public Function ExisteNaturezaRelacionada() As Boolean
        Dim lSQL As String = ""
        Dim lRs As DAORecordset

        lSQL = "SELECT COUNT(ID_NATUREZA) CONTADOR " & _
               "   from                                                 " & _
               "        NATUREZA_RECEITA_RELACIONAMENTO          Rel    " & _
               "   join NATUREZA                                 Nat    " & _
               "     on Rel.ID_NATUREZA             = Nat.ID            " & _
               "   join NATUREZA_NIVEL                           Niv    " & _
               "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            " & _
               "   join NATUREZA_VIGENCIA                        Vig    " & _
               "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            " & _
               "   join NATUREZA_TIPO_ORIGEM                     TpOrig " & _
               "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         " & _
               "   join NATUREZA_ORIGEM                          Origem " & _
               "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         " & _
               "  WHERE " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA " & _
               "    AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA " & _
               "    and Origem.ID = " & enuOrigemNatureza.Siconfi & "       " & _
               "    and Rel.BASE_ORIGEM = 'N' "
        If Not supConsultaSQL(lSQL, 0, glbDataBasePAODBC, lRs) Then
            Return False
        End If

        ExisteNaturezaRelacionada = (lRs("CONTADOR").Value > 0)
    End Function

    '------------------------------------------------------------------------------------------------------------
    ' * Se o parâmetro parNaoRelacionaNaturezasSistemacomMovto for True, não serão geradas as instruções SQL
    ' que inserem novos relacionamentos para a tabelas auxiliares quando for identificado que já existe pelo menos
    ' uma natureza da receita preenchida com o código sistêmico, e que já foi relacionada com uma natureza
    ' da receita torravo, inserido pelo usuário na tabela NATUREZA_RECEITA_RELACIONAMENTO, em ano e grupo de fonte
    ' diferentes do atual, e também quando a natureza da receita torravo ainda não existir na respectiva vigência.
    '------------------------------------------------------------------------------------------------------------
    Public Function GerarRelacionamentoPelaBaseOrigem(parNaoRelacionaNaturezasSistemacomMovto As Boolean) As Boolean
        ' Copies each origin-generated relationship (BASE_ORIGEM 'S') active on the vigência date
        ' into a new user relationship ('N'). Each copy keeps the same natures and dates but gets
        ' a new ID, the current user and the current timestamp. All copies are inserted in one
        ' Executar call inside a transaction, followed by a backup step and the commit.
        Dim lRs As DAORecordset
        Dim lContainer As clsContainerDB
        Dim lSQL As AutoStringBuilder = String.Empty

        lContainer = New clsContainerDB

        lSQL = " SELECT REL.ID, "
        lSQL &= "     REL.ID_NATUREZA, "
        lSQL &= "     REL.ID_NATUREZA_RECEITA_TORRAVO, "
        lSQL &= "     REL.DATA_INICIO_VIGENCIA, "
        lSQL &= "     REL.DATA_FINAL_VIGENCIA, "
        lSQL &= "     REL.DATA_ALTERACAO, "
        lSQL &= "     REL.CD_USUARIO, "
        lSQL &= "     REL.BASE_ORIGEM, "
        lSQL &= "     REL.DSHASH "
        lSQL &= " FROM NATUREZA_RECEITA_RELACIONAMENTO REL, "
        lSQL &= "      NATUREZA NAT, "
        lSQL &= "      NATUREZA_NIVEL NIV, "
        lSQL &= "      NATUREZA_VIGENCIA VIG, "
        lSQL &= "      NATUREZA_TIPO_ORIGEM TIP "
        lSQL &= " WHERE REL.ID_NATUREZA = NAT.ID "
        lSQL &= "   AND NAT.ID_NATUREZA_NIVEL = NIV.ID "
        lSQL &= "   AND NIV.ID_NATUREZA_VIGENCIA = VIG.ID "
        lSQL &= "   AND VIG.ID_NATUREZA_TIPO_ORIGEM = TIP.ID "
        lSQL &= "   AND TIP.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siconfi
        lSQL &= "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
        lSQL &= "   AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN VIG.DATA_INICIO_VIGENCIA AND VIG.DATA_FINAL_VIGENCIA "
        lSQL &= "   AND REL.BASE_ORIGEM = 'S' "

        ' The optional NOT EXISTS skips a system nature that already has a user relationship
        ' active on the date within the same nature vigência. This avoids creating a second user
        ' link for it.
        If parNaoRelacionaNaturezasSistemacomMovto Then
            lSQL &= " AND NOT EXISTS ( SELECT 1 "
            lSQL &= "                  FROM NATUREZA_RECEITA_RELACIONAMENTO RELN, "
            lSQL &= "                       NATUREZA NATN, "
            lSQL &= "                       NATUREZA_NIVEL NIVN "
            lSQL &= "                  WHERE RELN.ID_NATUREZA_RECEITA_TORRAVO = REL.ID_NATUREZA_RECEITA_TORRAVO  "
            lSQL &= "                    AND RELN.ID_NATUREZA = NATN.ID "
            lSQL &= "                    AND NATN.ID_NATUREZA_NIVEL = NIVN.ID "
            lSQL &= "                    AND NIVN.ID_NATUREZA_VIGENCIA = VIG.ID "
            lSQL &= "                    AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN RELN.DATA_INICIO_VIGENCIA AND RELN.DATA_FINAL_VIGENCIA "
            lSQL &= "                    AND RELN.BASE_ORIGEM = 'N' )"
        End If

        If Not supConsultaSQL(lSQL, 0, glbDataBasePAODBC, lRs) Then
            Return False
        End If

        ' With no rows the method returns True without opening a transaction.
        If Not lRs.EOF Then

            lContainer = New clsContainerDB
            lContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.PPA)
            lContainer.GeraId = True
            lContainer.CamposChave = "ID"
            ' The container is loaded from the query rows in insert mode with GeraId. Every row is
            ' written as a new record, and the source ID column is replaced by a generated one.
            lContainer.Servico = enumContainerDBServico.enuInsert
            lContainer.Data.LoadFromRecordset(lRs, False)
            lContainer.Data.MoveFirst()

            ' Only the fields that distinguish the copy are changed. Natures, vigência dates and
            ' DSHASH are carried over from the source row.
            Do Until lContainer.Data.EOF
                lContainer("DATA_ALTERACAO").AsDate = Date.Now
                lContainer("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
                lContainer("BASE_ORIGEM").AsString = "N"
                lContainer.Data.MoveNext()
            Loop

            sugBeginTrans()
            If Not lContainer.Executar Then
                Return False
            End If

            Dim lNaturezaBackup As New CriptoGlobal
            lNaturezaBackup.Inicializar(enuCriptoTabela.crptNATUREZA_RECEITA_RELACIONAMENTO)

            If Not lNaturezaBackup.GeraEstruturaBackupPeloContainerDBOriginalGravado(lContainer) Then
                Err.Raise(9991, "NaturezaRecSiconfiDAO", "Falha inesperada durante a atualização da integridade")
                Return False
            End If
            sugCommitTrans()

        End If
        Return True

    End Function

    ''' <summary>
    ''' Assumes the query it is appended to exposes the natures table as alias N.
    ''' </summary>
    Private Function SQLObterOrdenacaoNatureza() As String
        Return " ORDER BY N.CODIGO "
    End Function

    ''' <summary>
    ''' Adds an AND condition that drops natures whose code starts with 4.9. The target query must
    ''' already have a WHERE clause and the alias N.
    ''' </summary>
    Private Function SQLObterFiltroNaturezasDeducacao() As String
        Return " AND N.CODIGO NOT LIKE '4.9%' "
    End Function
    ''' <summary>
    ''' Delegates to the shared NaturezaDAO, so Inicializar must have run before this is called.
    ''' </summary>
    Public Function SQLObterTodasNaturezas() As String
        Return glfNaturezaDAO.SQLObterTodasNaturezas()
    End Function

    ''' <summary>
    ''' Builds all Siconfi revenue natures for the vigência minus those with codes starting 4.9. The
    ''' ORDER BY is optional so callers can embed the result as a subquery, where ordering would not
    ''' be allowed.
    ''' </summary>
    Public Function SQLObterNaturezasMenosDeducao(Optional ordenarConsulta As Boolean = True) As String
        Dim lNaturezaDao As New NaturezaDAO

        lNaturezaDao.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Dim consulta As String = lNaturezaDao.SQLObterTodasNaturezas() & " " & SQLObterFiltroNaturezasDeducacao()

        If ordenarConsulta Then
            consulta &= vbCrLf & SQLObterOrdenacaoNatureza()
        End If
        Return consulta
    End Function

    ''' <summary>
    ''' Same as the analytic-nature query of NaturezaDAO with the 4.9 code filter appended on a new
    ''' line.
    ''' </summary>
    Public Function SQLObterTodasNaturezasAnaliticas() As String
        Dim lNaturezaDao As New NaturezaDAO

        lNaturezaDao.Inicializar(enuTipoNatureza.Receita, glfDataVigencia, glfOrigemNatureza, glfTipoRelacionamento)

        Return lNaturezaDao.SQLObterTodasNaturezasAnaliticas() & vbCrLf & SQLObterFiltroNaturezasDeducacao()
    End Function

    ''' <summary>
    ''' Copies the current container row into the nature's fields and leaves the nature untouched at
    ''' EOF. EhUltimoNivel is derived from Tipo: 1 when Tipo is "A", otherwise 0.
    ''' </summary>
    Private Sub PreencherNaturezaUsandoContainer(parNaturezaReceitaSiconfi As INaturezaNegocio, parContainerNatureza As clsContainer)

        If Not parContainerNatureza.EOF Then
            parNaturezaReceitaSiconfi.Natureza.idNatureza = parContainerNatureza.FieldByName("NATUREZAID").AsInteger
            parNaturezaReceitaSiconfi.Natureza.CodigoNatureza = parContainerNatureza.FieldByName("Codigo").AsString
            parNaturezaReceitaSiconfi.Natureza.Descricao = parContainerNatureza.FieldByName("Descricao").AsString
            parNaturezaReceitaSiconfi.Natureza.Ativada = parContainerNatureza.FieldByName("Ativada").AsString
            parNaturezaReceitaSiconfi.Natureza.IdNaturezaNivel = parContainerNatureza.FieldByName("NATUREZANIVELID").AsInteger
            parNaturezaReceitaSiconfi.Natureza.Tipo = parContainerNatureza.FieldByName("Tipo").AsString
            parNaturezaReceitaSiconfi.Natureza.EhUltimoNivel = If(parContainerNatureza.FieldByName("Tipo").AsString = "A", 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Fills parNaturezas with one INaturezaNegocio per distinct NATUREZAID, keyed by the trimmed
    ''' ID. The query can return several rows per nature, one per related system nature. Rows are
    ''' grouped by ID and each related nature is attached from the cache built by Inicializar.
    ''' parNaturezas must not already hold any of these keys, because Collection.Add raises on a
    ''' duplicate key.
    ''' </summary>
    Public Function ObterNaturezas(parTipoBusca As enuTipoBusca,
                            parNivelNatureza As enuNivelNatureza,
                            parNaturezas As Collection,
                            Optional ByRef parMenasgem As String = "") As Boolean Implements INaturezaReceitaDAO.ObterNaturezas

        On Error GoTo TrataErro

        Dim lRs As DAORecordset
        Dim lNaturezaCodigo As String = ""
        ' Maps each nature ID to its business object so later rows for the same nature add their
        ' related natures to the object already created.
        Dim lDicionarioNaturezas As New VB6Dictionary
        Dim lContainer As New clsContainer
        Dim lNaturezaReceitaSistema As NaturezaReceitaSistema
        Dim lNaturezaNegocio As INaturezaNegocio
        Dim lNaturezaDAO As NaturezaDAO
        Dim lidNaturezaRelacionada As Integer
        ' Space-delimited list of related IDs already attached. The surrounding spaces make InStr
        ' match whole IDs only.
        Dim lListaNaturezas As String = " "

        lNaturezaDAO = New NaturezaDAO
        If Not lNaturezaDAO.Inicializar(enuTipoNatureza.Receita, DataVigencia, glfOrigemNatureza, glfTipoRelacionamento) Then
            GoTo TrataErro
        End If

        If Not supConsultaSQL(lNaturezaDAO.SQLObterNaturezas(parTipoBusca,
                                                             parNivelNatureza, False), 0, glbDataBasePAODBC, lRs) Then
            GoTo TrataErro
        End If

        lContainer.LoadFromRecordset(lRs, False)

        Do Until lContainer.EOF

            lNaturezaCodigo = lContainer.FieldByName("NATUREZAID").AsString
            If Not lDicionarioNaturezas.Exists(Trim(lNaturezaCodigo)) Then
                lNaturezaNegocio = New NaturezaReceitaSiconfi
                ' Each new nature is initialized with the vigência date before its fields are
                ' copied from the current row.
                lNaturezaNegocio.Natureza.Inicializar(DataVigencia)
                PreencherNaturezaUsandoContainer(lNaturezaNegocio, lContainer)
                parNaturezas.Add(lNaturezaNegocio, Trim(lNaturezaCodigo), , )
                lDicionarioNaturezas.Add(Trim(lNaturezaCodigo), lNaturezaNegocio)
            End If

            lNaturezaNegocio = lDicionarioNaturezas.Item(lNaturezaCodigo)
            lidNaturezaRelacionada = lContainer.FieldByName("ID_NATUREZA_RELACIONADA").AsInteger

            ' Zero means the row carries no relationship.
            If lidNaturezaRelacionada > 0 Then
                lNaturezaReceitaSistema = funObterNaturezaEmListaPorId(lidNaturezaRelacionada, glfTodasNaturezasSistema)
                If Not lNaturezaReceitaSistema Is Nothing Then
                    If InStr(lListaNaturezas, " " & lidNaturezaRelacionada & " ") = 0 Then
                        lNaturezaNegocio.NaturezasRelacionadas.Add(lNaturezaReceitaSistema, Trim(lidNaturezaRelacionada), , )
                        lListaNaturezas = lListaNaturezas & lidNaturezaRelacionada & " "
                    End If
                End If
            End If

            lContainer.MoveNext()

        Loop

        ' The recordset is closed only after the container has been loaded and fully walked.
        lRs.Close()
        Return True

TrataErro:
        lRs.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume

    End Function

    ''' <summary>
    ''' Returns True when at least one NATUREZA_OCORRENCIA row exists for a Siconfi revenue nature
    ''' of the vigência in force. TOP 1 keeps the check to a single row, and a failed query returns
    ''' False.
    ''' </summary>
    Public Function existeOcorrenciaCadastrada() As Boolean
        Dim lRs As DAORecordset
        Dim lSQL = "SELECT TOP 1 1" &
            " FROM NATUREZA_OCORRENCIA ocorrencia" &
            " JOIN NATUREZA Nat ON ocorrencia.ID_NATUREZA = Nat.ID" &
            " JOIN NATUREZA_NIVEL Niv ON Nat.ID_NATUREZA_NIVEL = Niv.ID" &
            " JOIN NATUREZA_VIGENCIA Vig ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID" &
            "  And " & funSQLAjustaData(glfDataVigencia) & "                              " &
            "      BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           " &
            " JOIN NATUREZA_TIPO_ORIGEM TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID" &
            " JOIN NATUREZA_ORIGEM Origem ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID" &
            " JOIN NATUREZA_TIPO Tipo ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID" &
            " WHERE Origem.ID = " & enuOrigemNatureza.Siconfi &
            "   AND Tipo.ID = " & enuTipoNatureza.Receita

        If Not supConsultaSQL(lSQL, 128, glbDataBasePAODBC, lRs) Then
            Return False
        End If

        Return Not lRs.EOF

    End Function

    ''' <summary>
    ''' Linear search of the given collection by idNatureza, returning the first match. When nothing
    ''' matches, the function ends without an assignment and returns Nothing, which the callers
    ''' check. Each call walks the whole list, so cost grows with rows times cached natures.
    ''' </summary>
    Private Function funObterNaturezaEmListaPorId(parIdNatureza As Integer, parListaNaturezas As Collection) As NaturezaReceitaSistema

        Dim lNatureza As NaturezaReceitaSistema

        Try

            For Each lNatureza In parListaNaturezas
                If lNatureza.Natureza.idNatureza = parIdNatureza Then
                    Return lNatureza
                End If
            Next

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try


    End Function

    ''' <summary>
    ''' Closes, on 31 December of the year before the vigência date, every relationship of this
    ''' instance's BASE_ORIGEM flag that is active on the vigência date and started before that day.
    ''' For a vigência in year Y, a row that started in Y-2 and runs open-ended ends at the close of
    ''' Y-1 afterwards. Rows starting on or after that day are not touched, so none would end before
    ''' it starts.
    ''' </summary>
    Public Function FinalizaVigenciaExercicioAnterior() As Boolean

        Dim lContainer As clsContainerDB
        Dim lDataFinal As Date = New Date(glfDataVigencia.Year - 1, 12, 31)
        Dim lSQL As String = ""
        Dim lNaturezaBackup As New CriptoGlobal

        lNaturezaBackup.Inicializar(enuCriptoTabela.crptNATUREZA_RECEITA_RELACIONAMENTO)

        ' The outer SELECT * on the relationship table, tied to the joined subquery by ID, returns
        ' whole rows. The update container then writes back every column with only the end date
        ' changed.
        lSQL = "  SELECT *                                                                                       "
        lSQL = lSQL & " FROM   NATUREZA_RECEITA_RELACIONAMENTO NRR                                                     "
        lSQL = lSQL & " WHERE  EXISTS (  Select 1                                                                      "
        lSQL = lSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lSQL = lSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lSQL = lSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lSQL = lSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lSQL = lSQL & "                     And " & funSQLAjustaData(glfDataVigencia) & "                              "
        lSQL = lSQL & "                         BETWEEN VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA           "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lSQL = lSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lSQL = lSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lSQL = lSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lSQL = lSQL & "                   WHERE 1=1                                                                    "
        lSQL = lSQL & "                     And Origem.ID = " & glfOrigemNatureza & "                                  "
        lSQL = lSQL & "                     And Tipo.ID = " & enuTipoNatureza.Receita & "              "
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lSQL = lSQL & " And Rel.BASE_ORIGEM = 'N' "
        Else
            lSQL = lSQL & " and Rel.BASE_ORIGEM = 'S' "
        End If
        ' Requires the relationship itself to be active on the vigência date, in addition to its
        ' nature belonging to the nature vigência in force.
        lSQL = lSQL & "                     AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN Rel.DATA_INICIO_VIGENCIA AND Rel.DATA_FINAL_VIGENCIA "
        lSQL = lSQL & "                     AND " & funSQLAjustaData(lDataFinal) & " > Rel.DATA_INICIO_VIGENCIA"
        lSQL = lSQL & "                     AND NRR.ID = Rel.ID  )"

        lContainer = New clsContainerDB
        lContainer.Inicializar("NATUREZA_RECEITA_RELACIONAMENTO", enuBancoFinanceira.PPA)
        lContainer.GeraId = True
        lContainer.CamposChave = "ID"
        lContainer.Servico = enumContainerDBServico.enuUpdate

        If Not lContainer.Data.LoadFromSQL(lSQL, glbDataBasePAODBC, 0, False) Then
            Return False
        End If

        lContainer.Data.MoveFirst()

        Do Until lContainer.Data.EOF
            lContainer.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = lDataFinal
            lContainer.Data.MoveNext()

        Loop

        ' Returns False when the update or its backup fails. Unlike the other writers, this method
        ' opens no transaction of its own.
        If lContainer.Executar Then
            If Not lNaturezaBackup.GeraEstruturaBackupPeloContainerDBOriginalGravado(lContainer) Then
                Return False
            End If
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Relationship query of the shared NaturezaDAO for both nature levels.
    ''' SQLObterRelacionamentosParaCopia uses it on a DAO set one year earlier.
    ''' </summary>
    Public Function SQLObterNaturezas() As String
        Return glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.Relacionadas, enuNivelNatureza.Ambas, False)
    End Function

    ''' <summary>
    ''' Same as SQLObterNaturezas but limited to natures changed by the user. It is chosen when the
    ''' relationship type is Usuario.
    ''' </summary>
    Public Function SQLObterNaturezasAlteradaUsuario() As String
        Return glfNaturezaDAO.SQLObterNaturezas(enuTipoBusca.AlteradoPeloUsuario, enuNivelNatureza.Ambas, False)
    End Function

    ''' <summary>
    ''' Builds the query that maps the previous year's relationships onto the current year's natures
    ''' by code. A second instance initialized one year earlier supplies the old relationships, and
    ''' that Inicializar also runs its system-nature load. parCampos replaces the whole SELECT list
    ''' and must include the SELECT keyword. The returned text has no ORDER BY.
    ''' </summary>
    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String
        Dim lSQL As String
        Dim lDataAnterior As Date = glfDataVigencia.AddYears(-1)
        Dim lDaoSiconfi As New NaturezaReceitaSiconfiDAO

        lDaoSiconfi.Inicializar(glfDataVigencia.AddYears(-1), glfTipoRelacionamento)

        If parCampos <> "" Then
            lSQL = parCampos
        Else
            lSQL = "  SELECT * "
        End If

        lSQL = lSQL & "  FROM "

        ' The user relationship type copies only natures the user changed in the previous year,
        ' while other types copy all related natures.
        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lSQL = lSQL & String.Format("      ({0}) NRRAnt ", lDaoSiconfi.SQLObterNaturezasAlteradaUsuario)
        Else
            lSQL = lSQL & String.Format("      ({0}) NRRAnt ", lDaoSiconfi.SQLObterNaturezas)
        End If


        ' Pairs each previous-year row with the current Siconfi nature of the same code. Natures
        ' whose code does not exist in the current vigência drop out of the inner join.
        lSQL = lSQL & String.Format(" JOIN ({0}) NRR ON NRR.CODIGO = NRRAnt.CODIGO ", SQLObterTodasNaturezas)
        ' The related system nature is resolved through FC_PPANaturezaReceitaVigencia at one date
        ' and matched by cdNaturezaReceita to the same function at the other date. This links
        ' system natures across the two years through their code.
        lSQL = lSQL & String.Format(" JOIN FC_PPANaturezaReceitaVigencia({0}, 0) NRAnt ON NRAnt.idNaturezaReceita = NRRAnt.ID_NATUREZA_RELACIONADA ", funSQLAjustaData_SQLSemConversao(glfDataVigencia))
        lSQL = lSQL & String.Format(" JOIN FC_PPANaturezaReceitaVigencia({0}, 0) NR ON NR.cdNaturezaReceita = NRAnt.cdNaturezaReceita ", funSQLAjustaData_SQLSemConversao(lDataAnterior))
        ' Keeps a pair when the Siconfi types are equal or the current one is 'A', and the system
        ' idTipo values are equal or the new one is 1. Two further cases are also kept: current
        ' 'S' with new idTipo 1, and current 'A' with new idTipo 0.
        lSQL = lSQL & " WHERE (((NRR.TIPO = NRRAnt.TIPO Or NRR.TIPO = 'A') AND (NR.idTipo = NRAnt.idTipo OR NR.idTipo = 1)) OR (NRR.TIPO = 'S' AND NR.idTipo = 1) OR (NRR.TIPO = 'A' AND NR.idTipo = 0))"

        Return lSQL
    End Function

    ''' <summary>
    ''' Runs the copy query with a fixed select list: the current system nature ID, the current
    ''' Siconfi nature ID and a replication flag. The rows come back through parListaRelacionamento.
    ''' </summary>
    Public Function ObterRelacionamentosParaCopia(ByRef parListaRelacionamento As DAORecordset) As Boolean
        Dim lSQL As String

        lSQL = "SELECT NR.idNaturezaReceita AS ID_NATUREZA_TORRAVO, NRR.NATUREZAID AS ID_NATUREZA_MSC, "
        ' IND_REPLICA is 'S' only when the old system type is 0, the new one is 1 and the Siconfi
        ' nature is analytic ('A'). Every other pair gets 'N'.
        lSQL &= "      IIF(NRAnt.idTipo = 0 AND NR.idTipo = 1 AND NRR.TIPO = 'A', 'S', 'N') AS IND_REPLICA "
        lSQL = SQLObterRelacionamentosParaCopia(lSQL)

        Return supConsultaSQL(lSQL, 0, glbDataBasePAODBC, parListaRelacionamento)
    End Function

    Public Function RemoverTodasNaturezas() As Boolean Implements INaturezaReceitaDAO.RemoverTodasNaturezas
    End Function

End Class
