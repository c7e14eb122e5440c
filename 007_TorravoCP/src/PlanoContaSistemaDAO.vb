' Reads the chart of accounts from the accounting views and the PPA relationship tables, builds
' PlanoContaSistema objects from the rows, and links each account to its parent account.
' Inicializar must run first, because the reference date, the origin and the "S"/"N" base-origin
' flag it stores are written into every query and into the relationship UPDATE and DELETE. Most
' read methods start from the SQL built by SQLObterPlanoContasInternas, add their own filter or
' ORDER BY, load the rows through clsContainer, and fill each object with subPreencheObjeto.
' Parents are attached afterwards, either from rows already loaded or through
' ObterPlanoContaPorId. The set of accounts to skip is loaded on first use and kept for the life
' of the instance.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Friend Class PlanoContaSistemaDAO


    ''' <summary>
    ''' Reference date set by Inicializar. It must fall inside both the plan vigência and the
    ''' relationship's own window. ExcluirRelacionamento also uses it as the exact start date of the
    ''' row it deletes.
    ''' </summary>
    Dim glfDataVigencia As Date
    ''' <summary>
    ''' Cast to Int32 and compared with PLANO_CONTA_ORIGEM.ID in every relationship query.
    ''' </summary>
    Dim glfOrigemPlanoConta As enuOrigemPlanoConta
    ''' <summary>
    ''' Holds "S" or "N" and is compared with IN_BASE_ORIGEM in the reads, the UPDATE and the
    ''' DELETE. It stays empty until Inicializar runs.
    ''' </summary>
    Dim glfEstouNaBaseOrigemBD As String
    ''' <summary>
    ''' Stays Nothing until the first call to BuscaContaGrupoMSCDesconsideradas. That Nothing is the
    ''' only signal that the skip list has not been loaded yet.
    ''' </summary>
    Dim glfGrupoAssunto As clsPlanoCtaSellenorAssunto
    ''' <summary>
    ''' Account codes to leave out of ObterPlanoContas and ObterPlanoContasFilhasPorCodigoPai. It is
    ''' filled once by InicializaContasGrupo.
    ''' </summary>
    Dim glfListaHashContasGrupo As HashSet(Of Integer)

    ''' <summary>
    ''' Only stores the three parameters and always returns True. No query runs here, so a bad date
    ''' or origin only shows up later as empty results.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemPlanoConta As enuOrigemPlanoConta, paIN_Base_Origem As enuMSC_Base_Origem) As Boolean
        glfDataVigencia = parDataVigencia
        glfOrigemPlanoConta = parOrigemPlanoConta
        ' Only Base_Origem yields "S". Every other enum value yields "N".
        glfEstouNaBaseOrigemBD = If(paIN_Base_Origem = enuMSC_Base_Origem.Base_Origem, "S", "N")
        Inicializar = True
    End Function

    ''' <summary>
    ''' Builds the base SELECT used by all Obter* methods except ObterPlanoContasSemPai. The text
    ''' ends inside an open WHERE clause, so callers can append " AND ..." or " ORDER BY ...". The
    ''' column aliases are the names subPreencheObjeto reads, so both must change together.
    ''' </summary>
    Private Function SQLObterPlanoContasInternas(parTipoBusca As enuTipoBusca) As String

        Dim varSQL As String
        varSQL = "SELECT DCC.cdNivelContabil, DCC.cdContaContabil, DCC.dsConta, DCCN.nrNivel, DCC.idTipoConta, "
        varSQL = varSQL + " COALESCE(idOrigemConta,0) as idOrigemConta, DCC.cdContaContabilPai, DCC.cdIdentificadorMSC cdContaCorrenteTC, "
        ' Is 0 when the LEFT join found no current relationship row; otherwise it holds the
        ' related plan's ID.
        varSQL = varSQL + " COALESCE(PCC.ID_PLANO_CONTA,0) AS ID_PLANO_RELACIONADO, "
        varSQL = varSQL + " DCC.idNaturezaSaldo, "
        ' Yields 'S' when the account appears as cdContaContabilPai in exactly one hierarchy row.
        ' When there are no such rows, the subquery returns nothing and COALESCE gives 'N'. Two or
        ' more rows also fail HAVING COUNT(*) = 1 and give 'N'.
        varSQL = varSQL + "       COALESCE("
        varSQL = varSQL + "               ("
        varSQL = varSQL + "                   SELECT TOP 1 'S' "
        varSQL = varSQL + "                   FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HN "
        varSQL = varSQL + "                   Where DCC.cdContaContabil = HN.cdContaContabilPai "
        varSQL = varSQL + "                   GROUP BY HN.cdContaContabilPai"
        varSQL = varSQL + "                   HAVING COUNT(*) = 1 "
        varSQL = varSQL + "               ), 'N') ehUltimonivel"
        varSQL = varSQL + "      , DCC.idSituacao "
        varSQL = varSQL + "      , DCC.dtAlteracao "
        varSQL = varSQL + " FROM dataview_conta_contabil_toda_situacao DCC "
        varSQL = varSQL + " INNER JOIN dataview_plano_conta_nivel DCCN ON (DCCN.idPlanoContaNivel = DCC.idPlanoContaNivel) "

        ' Relacionadas uses an INNER join, which keeps only accounts with a matching relationship.
        ' Any other search type uses a LEFT join, which keeps every account and leaves the PCC
        ' columns null where nothing matched.
        If (parTipoBusca = enuTipoBusca.Relacionadas) Then
            varSQL = varSQL + " INNER "
        Else
            varSQL = varSQL + " LEFT "
        End If

        ' PCC holds the relationship rows for this base flag whose plan belongs to the configured
        ' origin and to a vigência containing glfDataVigencia.
        varSQL = varSQL + " JOIN (                                                                        "
        varSQL = varSQL + " SELECT                                                                        "
        varSQL = varSQL + "        ID_PLANO_CONTA_TORRAVO                                                  "
        varSQL = varSQL + "      , REL.ID_PLANO_CONTA                                                     "
        varSQL = varSQL + "      , REL.DATA_INICIO_VIGENCIA                                               "
        varSQL = varSQL + "      , REL.DATA_FINAL_VIGENCIA                                                "
        varSQL = varSQL + "   FROM " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_RELACIONAMENTO  Rel           "
        varSQL = varSQL + "   join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA                 Pla           "
        varSQL = varSQL + "     ON Rel.ID_PLANO_CONTA            = Pla.ID                                 "
        varSQL = varSQL + "    AND Rel.IN_BASE_ORIGEM            = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
        varSQL = varSQL + "   join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_NIVEL           Niv           "
        varSQL = varSQL + "     on Pla.ID_PLANO_CONTA_NIVEL      = Niv.ID                                 "
        varSQL = varSQL + "   join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_VIGENCIA        Vig           "
        varSQL = varSQL + "     on Niv.ID_PLANO_CONTA_VIGENCIA   = Vig.ID                                 "
        varSQL = varSQL + "    AND " & funSQLAjustaData(glfDataVigencia) & "                              "
        varSQL = varSQL + "          between Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA         "
        varSQL = varSQL + "   join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_ORIGEM          Ori           "
        varSQL = varSQL + "     on vig.ID_PLANO_CONTA_ORIGEM     = Ori.ID                                 "
        varSQL = varSQL + "  WHERE 1=1                                                                    "
        varSQL = varSQL + "    and Ori.ID = " & CType(glfOrigemPlanoConta, Int32) & "                                   "
        varSQL = varSQL + "      ) PCC                                                                    "
        ' The join also requires the relationship row's own window to contain the date. A
        ' relationship that is expired or not yet started therefore counts as absent: the LEFT
        ' join keeps the account with ID_PLANO_RELACIONADO 0, and the INNER join drops it.
        varSQL = varSQL + "   ON PCC.ID_PLANO_CONTA_TORRAVO = DCC.cdContaContabil                          "
        varSQL = varSQL + "  AND " & funSQLAjustaData(glfDataVigencia) & "                                "
        varSQL = varSQL + "        between PCC.DATA_INICIO_VIGENCIA AND PCC.DATA_FINAL_VIGENCIA           "
        varSQL = varSQL + " WHERE 1 = 1                                                                   "

        ' Because the join is LEFT for this type, a null PCC key marks an account with no current
        ' relationship. Todas adds no filter, so linked and unlinked accounts both come back.
        If (parTipoBusca = enuTipoBusca.NaoRelacionadas) Then
            varSQL = varSQL + " AND PCC.ID_PLANO_CONTA_TORRAVO IS NULL  "
        End If

        ' Keeps accounts that are activated, deactivated after 1 January of glbExercicio, or
        ' deactivated exactly on that date and having a hierarchy row whose parent differs from
        ' the account itself. GetHashCode on an enum returns its underlying integer, so {0}
        ' receives the numeric situation code.
        varSQL = varSQL & String.Format(" AND (   (DCC.idSituacao = {0})", enuSituacaoPlanoConta.enuSPCAtivada.GetHashCode)
        varSQL = varSQL & String.Format("      OR (DCC.idSituacao = {0} AND", enuSituacaoPlanoConta.enuSPCDesativada.GetHashCode)
        varSQL = varSQL & String.Format("          DCC.dtAlteracao > {0})", funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)))
        varSQL = varSQL & String.Format("      OR (DCC.idSituacao = {0} AND", enuSituacaoPlanoConta.enuSPCDesativada.GetHashCode)
        varSQL = varSQL & String.Format("          DCC.dtAlteracao = {0} AND", funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)))
        varSQL = varSQL & String.Format("          EXISTS (SELECT TOP 1 1 FROM {0}PPA.dbo.PPAHierarquiaPlanoConta HN", glbPrefixoPPA)
        varSQL = varSQL & "                   WHERE HN.cdContaContabil = DCC.cdContaContabil"
        varSQL = varSQL & "                     AND HN.cdContaContabil <> HN.cdContaContabilPai))"
        ' Closes the "AND (" group opened above, so conditions appended by callers are ANDed with
        ' the whole situation filter.
        varSQL = varSQL & "     )"

        SQLObterPlanoContasInternas = varSQL

    End Function

    ''' <summary>
    ''' Loads one account by cdContaContabil and, if it has a positive parent code, runs the same
    ''' query for the parent and attaches it. Only one level is loaded. Returns False when either
    ''' query fails or no row matches. A parent that is not found leaves PlanoContaPai unset but
    ''' still returns True.
    ''' </summary>
    Public Function ObterPlanoContaPorId(parIdPlanoConta As Integer, parTipoBusca As enuTipoBusca, ByRef parPlanoContas As IPlanoContaNegocio) As Boolean

        Dim varContainerDados As clsContainer
        Dim varSQL As String

        varSQL = SQLObterPlanoContas(parTipoBusca)

        varContainerDados = New clsContainer
        varSQL = varSQL & " AND DCC.cdContaContabil = " & funSQLAjustaString(parIdPlanoConta)

        If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
            ObterPlanoContaPorId = False
            Exit Function
        End If

        ' Only the current row is read. Any further rows for the same account are ignored.
        If Not varContainerDados.EOF Then
            'Carrega os dados do objeto
            parPlanoContas = New PlanoContaSistema
            subPreencheObjeto(parPlanoContas, varContainerDados)
            ' A parent code of 0 marks a top account, so no second query runs for it.
            If varContainerDados.FieldByName("cdContaContabilPai").AsInteger > 0 Then
                Dim varContainerDadosPai As clsContainer
                Dim varPlanoContasPai As IPlanoContaNegocio
                varContainerDadosPai = New clsContainer
                ' The parent query uses the same search type. With Relacionadas or
                ' NaoRelacionadas, a parent that falls outside that filter is not found and stays
                ' unattached.
                varSQL = SQLObterPlanoContas(parTipoBusca) & " AND DCC.cdContaContabil = " & varContainerDados.FieldByName("cdContaContabilPai").AsString
                If Not varContainerDadosPai.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
                    ObterPlanoContaPorId = False
                    Exit Function
                End If
                If Not varContainerDadosPai.EOF Then
                    varPlanoContasPai = New PlanoContaSistema
                    subPreencheObjeto(varPlanoContasPai, varContainerDadosPai)
                    parPlanoContas.PlanoContaPai = varPlanoContasPai
                End If
            End If
            ObterPlanoContaPorId = True
        Else
            ObterPlanoContaPorId = False
        End If

    End Function

    ''' <summary>
    ''' Returns the accounts that PPAHierarquiaPlanoConta lists as parents of parIdPlanoConta, keyed
    ''' by cdContaContabil, each linked to its own parent when that parent is also in the result.
    ''' Any failure surfaces as an exception rather than a False return.
    ''' </summary>
    Public Function ObterHierarquiaPlanoContaPorId(parIdPlanoConta As Integer, ByVal parTipoBusca As enuTipoBusca) As Dictionary(Of Integer, IPlanoContaNegocio)

        Dim varContainerDados As clsContainer
        Dim varSQL As String
        Dim varPlanoConta As PlanoContaSistema
        Dim varPlanoContaPai As PlanoContaSistema
        Dim varHierarquiaPlanos As Dictionary(Of Integer, IPlanoContaNegocio)
        Dim varHashPais As Dictionary(Of Integer, Integer)
        Dim varCodigoPai As Integer

        varSQL = SQLObterPlanoContasInternas(parTipoBusca)

        varContainerDados = New clsContainer
        varHierarquiaPlanos = New Dictionary(Of Integer, IPlanoContaNegocio)

        Try
            varSQL = varSQL & " AND (DCC.cdContaContabil IN (SELECT CdContaContabilPai "
            varSQL = varSQL & "                                 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta "
            ' The IN list takes every cdContaContabilPai recorded for the given account, so the
            ' number of levels returned depends on how many hierarchy rows exist for it.
            varSQL = varSQL & "                                 WHERE CdContaContabil = " & funSQLAjustaNumerico(parIdPlanoConta) & "))"
            If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
                Throw New Exception("Erro ao Consultar a Hierarquia do Plano de Contas.")
            Else
                varHashPais = New Dictionary(Of Integer, Integer)
                While Not varContainerDados.EOF
                    ' A repeated account is skipped, so the first row wins and Dictionary.Add
                    ' never sees a duplicate key.
                    If Not varHashPais.ContainsKey(varContainerDados.Fields("cdContaContabil").AsInteger) Then
                        varPlanoConta = New PlanoContaSistema
                        subPreencheObjeto(varPlanoConta, varContainerDados)
                        ' Records each account's parent code during the read, so linking can run
                        ' after every row is loaded.
                        varHashPais.Add(varContainerDados.Fields("cdContaContabil").AsInteger, varContainerDados.Fields("cdContaContabilPai").AsInteger)
                        varHierarquiaPlanos.Add(varContainerDados.Fields("cdContaContabil").AsInteger, varPlanoConta)
                    End If
                    varContainerDados.MoveNext()
                End While
                ' Linking waits for a second pass because a parent row can come after its child in
                ' the result. For example, child 20 with parent 10 links only if 10 is a key by
                ' then.
                For Each varPlanoConta In varHierarquiaPlanos.Values()
                    varCodigoPai = varHashPais.Item(varPlanoConta.PlanoConta.IdPlanoConta)
                    ' A parent code of 0 marks a root. A parent outside the dictionary leaves
                    ' PlanoContaPai unset.
                    If (varCodigoPai <> 0) Then
                        'Carrega o Pai
                        If varHierarquiaPlanos.ContainsKey(varCodigoPai) Then
                            varPlanoContaPai = varHierarquiaPlanos.Item(varCodigoPai)
                            'Liga o Pai com o Filho
                            varPlanoConta.PlanoContaPai = varPlanoContaPai
                        End If
                    End If
                Next varPlanoConta
                ObterHierarquiaPlanoContaPorId = varHierarquiaPlanos
            End If
        Catch ex As Exception
            ' Every error, including the one thrown above, is rethrown as a new Exception with
            ' Err.Description appended to its text.
            Throw New Exception("Erro ao Consultar o Plano de Contas: " & vbNewLine & Err.Description)
        End Try


    End Function


    ''' <summary>
    ''' Copies the container's current row into parPlanoContas.PlanoConta. It does not move the
    ''' cursor and does not set PlanoContaPai. cdContaContabilPai and ID_PLANO_RELACIONADO are
    ''' selected but not copied here.
    ''' </summary>
    Private Sub subPreencheObjeto(parPlanoContas As IPlanoContaNegocio, parContainerDados As clsContainer)

        parPlanoContas.PlanoConta.IdPlanoConta = parContainerDados.Fields("cdContaContabil").AsInteger
        parPlanoContas.PlanoConta.CodigoPlanoConta = parContainerDados.Fields("cdNivelContabil").AsString
        parPlanoContas.PlanoConta.Descricao = parContainerDados.Fields("dsConta").AsString
        parPlanoContas.PlanoConta.NumeroNivel = parContainerDados.Fields("NrNivel").AsInteger
        ' The flag comes from the ehUltimonivel column. Only "S" gives True.
        parPlanoContas.PlanoConta.EhUltimoNivel = (parContainerDados.Fields("EhUltimoNivel").AsString = "S")
        ' The SQL coalesces a null origin to 0. 0, or any code the Select Case does not list,
        ' returns the enum's zero value.
        parPlanoContas.PlanoConta.IdOrigemConta = fungetEnumIdOrigemConta(parContainerDados.Fields("idOrigemConta").AsInteger)
        parPlanoContas.PlanoConta.cdContaCorrenteTC = parContainerDados.Fields("cdContaCorrenteTC").AsInteger
        parPlanoContas.PlanoConta.Tipo = parContainerDados.Fields("idTipoConta").AsString
        parPlanoContas.PlanoConta.NaturezaSaldo = parContainerDados.Fields("idNaturezaSaldo").AsInteger
        parPlanoContas.PlanoConta.IdSituacao = parContainerDados.Fields("idSituacao").AsInteger
        parPlanoContas.PlanoConta.DataAlteracao = parContainerDados.Fields("dtAlteracao").AsDate

    End Sub

    ''' <summary>
    ''' Appends to the collection, in cdNivelContabil order, the accounts whose hierarchy has a
    ''' parent whose cdNivelContabil matches parCodigoPlanoContaPai through LIKE. Accounts on the
    ''' skip list are left out. Each child then gets its parent, read from a row already loaded when
    ''' possible and otherwise fetched through ObterPlanoContaPorId. Returns False only when the
    ''' main query fails.
    ''' </summary>
    Public Function ObterPlanoContasFilhasPorCodigoPai(parCodigoPlanoContaPai As String, parTipoBusca As enuTipoBusca, parPlanoContasFilhasCollection As Collection) As Boolean

        Dim varContainerDados As clsContainer
        Dim varSQL As String
        Dim varPlanoConta As IPlanoContaNegocio
        Dim varHashItem As Dictionary(Of Integer, Integer)
        Dim varHashPais As Dictionary(Of Integer, Integer)

        varContainerDados = New clsContainer

        varSQL = SQLObterPlanoContasVinculadas(parTipoBusca)
        varHashItem = New Dictionary(Of Integer, Integer)
        varHashPais = New Dictionary(Of Integer, Integer)

        varSQL = varSQL & " AND EXISTS ( "
        varSQL = varSQL & "       SELECT 1                                                                                              "
        varSQL = varSQL & "         FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaPlanoConta PPAHierarquiaPlanoConta                   "
        varSQL = varSQL & "            , " & glbPrefixoPPA & "ppa.dbo.PPAPlanoConta PlanoContaPai                                       "
        varSQL = varSQL & "        WHERE DCC.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil                                  "
        varSQL = varSQL & "          AND PlanoContaPai.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabilPai                     "
        ' Because LIKE is used, wildcards in the argument widen the match. A code without
        ' wildcards matches exactly.
        varSQL = varSQL & "          AND PlanoContaPai.cdNivelContabil LIKE " & funSQLAjustaString(parCodigoPlanoContaPai) & " )        "
        varSQL = varSQL & " ORDER BY DCC.cdNivelContabil                                                                                "

        If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
            ObterPlanoContasFilhasPorCodigoPai = False
            Exit Function
        End If

        While Not varContainerDados.EOF
            ' A skipped account never enters either map. A child whose parent was skipped
            ' therefore gets that parent through ObterPlanoContaPorId, which does not consult the
            ' skip list.
            If Not BuscaContaGrupoMSCDesconsideradas(varContainerDados.Fields("cdContaContabil").AsString) Then
                varPlanoConta = New PlanoContaSistema
                subPreencheObjeto(varPlanoConta, varContainerDados)
                parPlanoContasFilhasCollection.Add(varPlanoConta)
                ' Maps the account ID to its row index so the parent can be re-read later by
                ' repositioning the container instead of querying again. Dictionary.Add throws on
                ' a repeated key, so each account must come back once.
                varHashItem.Add(varPlanoConta.PlanoConta.IdPlanoConta, varContainerDados.Index)
                If (varContainerDados.FieldByName("cdContaContabilPai").AsInteger > 0) Then
                    varHashPais.Add(varPlanoConta.PlanoConta.IdPlanoConta, varContainerDados.FieldByName("cdContaContabilPai").AsInteger)
                End If
            End If
            varContainerDados.MoveNext()
        End While

        ' Runs after the whole result is read, since a parent row can sit after its child in the
        ' ordering.
        For Each varPlanoConta In parPlanoContasFilhasCollection
            'Se tenho Pai
            If varHashPais.ContainsKey(varPlanoConta.PlanoConta.IdPlanoConta) Then
                'Tenho de achar o Pai Correto
                Dim varCodigoPai As Integer
                Dim varPlanoContaPai As IPlanoContaNegocio
                varCodigoPai = varHashPais.Item(varPlanoConta.PlanoConta.IdPlanoConta)
                ' A fresh object is made for each child, so two children of the same parent hold
                ' separate parent instances.
                varPlanoContaPai = New PlanoContaSistema

                If varHashItem.ContainsKey(varCodigoPai) Then
                    ' Moves the cursor back to the parent's row, which subPreencheObjeto then
                    ' reads.
                    varContainerDados.Index = varHashItem.Item(varCodigoPai)
                    subPreencheObjeto(varPlanoContaPai, varContainerDados)
                Else
                    ' The Boolean result is ignored. If the parent is not found, the blank object
                    ' created above is what gets attached.
                    ObterPlanoContaPorId(varCodigoPai, parTipoBusca, varPlanoContaPai)
                End If

                varPlanoConta.PlanoContaPai = varPlanoContaPai
            End If
        Next

        ' Returns True even when no child matched and the collection gained nothing.
        ObterPlanoContasFilhasPorCodigoPai = True

    End Function

    ''' <summary>
    ''' Same lookup as ObterPlanoContaPorId, but by cdNivelContabil. The parent is fetched through
    ''' ObterPlanoContaPorId, which also attaches the parent's own parent, so up to two levels above
    ''' the account are loaded.
    ''' </summary>
    Public Function ObterPlanoContaPorCodigo(parCodigoPlanoConta As String, parTipoBusca As enuTipoBusca, ByRef parPlanoContas As IPlanoContaNegocio) As Boolean

        Dim varContainerDados As clsContainer
        Dim varSQL As String

        varContainerDados = New clsContainer

        varSQL = SQLObterPlanoContasInternas(parTipoBusca)
        varSQL = varSQL & " AND DCC.cdNivelContabil = " & funSQLAjustaString(parCodigoPlanoConta)

        If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
            ObterPlanoContaPorCodigo = False
            Exit Function
        End If

        If Not varContainerDados.EOF Then
            'Carrega os dados do objeto
            parPlanoContas = New PlanoContaSistema
            subPreencheObjeto(parPlanoContas, varContainerDados)
            If varContainerDados.FieldByName("cdContaContabilPai").AsInteger > 0 Then
                Dim varPlanoContasPai As IPlanoContaNegocio
                varPlanoContasPai = New PlanoContaSistema
                ' The return value is ignored. If the parent is not found, the blank object
                ' created above is still attached as PlanoContaPai.
                ObterPlanoContaPorId(varContainerDados.FieldByName("cdContaContabilPai").AsInteger, parTipoBusca, varPlanoContasPai)
                parPlanoContas.PlanoContaPai = varPlanoContasPai
            End If
            ObterPlanoContaPorCodigo = True
        Else
            ObterPlanoContaPorCodigo = False
        End If

    End Function

    ''' <summary>
    ''' Fills the collection with every account for the search type, ordered by cdNivelContabil,
    ''' minus the skip list. Each object is keyed by its trimmed ID text. Only Todas also links
    ''' children to parents that are already in the collection. Returns False only when the query
    ''' fails.
    ''' </summary>
    Public Function ObterPlanoContas(ByVal parTipoBusca As enuTipoBusca, parPlanoContasCollection As Collection) As Boolean

        Dim varContainerDados As clsContainer
        Dim varPlanoConta As PlanoContaSistema
        Dim varPlanoContaPai As PlanoContaSistema
        Dim varSQL As String
        Dim varDicionarioContas As VB6Dictionary
        Dim varIdPlanoConta As String
        Dim varCodigoPai As Integer

        varContainerDados = New clsContainer

        varSQL = SQLObterPlanoContas(parTipoBusca)
        varSQL = varSQL & " ORDER BY DCC.cdNivelContabil "

        If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
            ObterPlanoContas = False
            Exit Function
        End If

        varDicionarioContas = New VB6Dictionary

        While Not varContainerDados.EOF
            varIdPlanoConta = varContainerDados.Fields("cdContaContabil").AsString
            If Not BuscaContaGrupoMSCDesconsideradas(varIdPlanoConta) Then
                ' The first row for an ID wins. Skipping repeats also keeps Collection.Add from
                ' receiving a duplicate key.
                If Not varDicionarioContas.Exists(varIdPlanoConta) Then
                    varPlanoConta = New PlanoContaSistema
                    subPreencheObjeto(varPlanoConta, varContainerDados)
                    ' Stores the parent code as trimmed text against the account ID for the
                    ' linking pass below.
                    varDicionarioContas.Add(Trim(varIdPlanoConta), Trim(varContainerDados.Fields("cdContaContabilPai").AsString))
                    parPlanoContasCollection.Add(varPlanoConta, Trim(varPlanoConta.PlanoConta.IdPlanoConta.ToString))
                End If
            End If
            varContainerDados.MoveNext()
        End While

        If parTipoBusca = enuTipoBusca.Todas Then
            'Conta com pai que não se encontra na coleção
            For Each varPlanoConta In parPlanoContasCollection
                ' The parent code string is converted to Integer implicitly under Option Strict
                ' Off. For example, account 1500 stored with parent "1000" yields varCodigoPai
                ' 1000, which is then looked up as key "1000".
                varCodigoPai = varDicionarioContas(Trim(varPlanoConta.PlanoConta.IdPlanoConta.ToString()))
                'Promovido à Raiz da Coleção
                If varCodigoPai <> 0 Then
                    If Not parPlanoContasCollection.Contains(Trim(varCodigoPai.ToString)) Then
                        ' The parent code is not a key in the collection, so that account gets no
                        ' PlanoContaPai. A message naming both accounts is passed to
                        ' sugRepassaMensagemExcecao.
                        TratamentoExcecoes.sugRepassaMensagemExcecao(FunMontarMensagemContaContabilInexistente(varPlanoConta.PlanoConta.IdPlanoConta, varCodigoPai))
                    Else
                        'Carrega o Pai
                        varPlanoContaPai = parPlanoContasCollection(Trim(varCodigoPai.ToString))
                        'Liga o Pai com o Filho
                        varPlanoConta.PlanoContaPai = varPlanoContaPai
                    End If
                End If
            Next varPlanoConta
        End If

        ObterPlanoContas = True

    End Function

    ''' <summary>
    ''' Builds the missing-parent message. Each number is suffixed with "-" and its NivelContabil
    ''' when the service finds that account, and is left bare when it does not. For example, parent
    ''' 1000 found with level "1.1" and child 1500 not found gives "A conta contábil 1000-1.1 não
    ''' foi localizada." and, in the second paragraph, "...cadastro da conta 1500 está correto."
    ''' </summary>
    Private Function FunMontarMensagemContaContabilInexistente(parContaContabil As Integer, parContaContabilPai As Integer) As String
        Dim varServicoContaContabil As GARMETIX.Financeira.Aplicacao.IContaContabilServico
        Dim varcontaContabilDominio As GARMETIX.Financeira.Aplicacao.ContaContabilViewModel
        Dim varNivelContabilPai As String
        Dim varNivelContabil As String
        Dim varMensagem As String

        varServicoContaContabil = New GARMETIX.Financeira.Aplicacao.ContaContabilServico(False)

        varNivelContabilPai = ""
        varNivelContabil = ""
        varMensagem = ""

        varcontaContabilDominio = varServicoContaContabil.Obter(parContaContabilPai, glbDatabaseMvtoODBC)

        If varcontaContabilDominio IsNot Nothing Then
            varNivelContabilPai = String.Format("-{0}", varcontaContabilDominio.NivelContabil)
        End If

        varcontaContabilDominio = varServicoContaContabil.Obter(parContaContabil, glbDatabaseMvtoODBC)

        If varcontaContabilDominio IsNot Nothing Then
            varNivelContabil = String.Format("-{0}", varcontaContabilDominio.NivelContabil)
        End If

        varMensagem = String.Format("A conta contábil {0}{1} não foi localizada.", parContaContabilPai, varNivelContabilPai) & vbNewLine & vbNewLine
        varMensagem &= "Verifique se a mesma possui vigência no exercício ou então verifique se o cadastro da conta "
        varMensagem &= String.Format("{0}{1} está correto.", parContaContabil, varNivelContabil)

        Return varMensagem

    End Function

    ''' <summary>
    ''' Builds the grouping object for the plan vigência of the last day of the exercise. It then
    ''' loads the account codes of the Torravo_Base_Origem_Desconsiderar group into the shared set.
    ''' </summary>
    Private Sub InicializaContasGrupo()
        glfGrupoAssunto = New clsPlanoCtaSellenorAssunto
        glfGrupoAssunto.Inicializar(fugBuscaVigenciaPlanoConta(fugUltimoDiaExercicio), "0", "", "", "", fugUltimoDiaExercicio)
        glfListaHashContasGrupo = glfGrupoAssunto.ObterCodigosContasGrupo(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.Torravo_Base_Origem_Desconsiderar)
    End Sub

    ''' <summary>
    ''' Loads the set only when glfGrupoAssunto is still Nothing. Later calls reuse it, even after
    ''' Inicializar changes the date. The string code is converted to Integer for Contains, as
    ''' Option Strict Off allows.
    ''' </summary>
    Private Function BuscaContaGrupoMSCDesconsideradas(parcdContaContabil As String) As Boolean
        If glfGrupoAssunto Is Nothing Then
            InicializaContasGrupo()
        End If
        Return glfListaHashContasGrupo.Contains(parcdContaContabil)
    End Function

    ''' <summary>
    ''' Returns True when at least one relationship row exists for the current origin, base flag and
    ''' date, checking both the plan vigência and the relationship's own window. It runs on
    ''' glbDataBasePAODBC with unprefixed table names. A failed query also returns False, so failure
    ''' and absence look the same to callers.
    ''' </summary>
    Public Function ExistePlanoContaRelacionada() As Boolean
        Dim varSQL As String
        Dim varContainerDados As DAORecordset

        varSQL = "SELECT TOP 1 1 FROM PLANO_CONTA_RELACIONAMENTO   Rel    "
        varSQL = varSQL + "   join PLANO_CONTA                                Pla               "
        varSQL = varSQL + "     on Rel.ID_Plano_Conta             = Pla.ID                      "
        varSQL = varSQL + "   join Plano_Conta_NIVEL                           Niv              "
        varSQL = varSQL + "     on Pla.ID_PLANO_CONTA_NIVEL      = Niv.ID                       "
        varSQL = varSQL + "   join PLANO_CONTA_VIGENCIA                       Vig               "
        varSQL = varSQL + "     on Niv.ID_PLANO_CONTA_VIGENCIA   = Vig.ID                       "
        varSQL = varSQL + "    and " & funSQLAjustaData(glfDataVigencia) & " between Vig.DATA_INICIO_VIGENCIA and Vig.DATA_FINAL_VIGENCIA   "
        varSQL = varSQL + "   join PLANO_CONTA_ORIGEM                         Ori               "
        varSQL = varSQL + "     on vig.ID_PLANO_CONTA_ORIGEM     = Ori.ID                       "
        varSQL = varSQL + "  WHERE 1=1                                                          "
        varSQL = varSQL + "    and Ori.ID = " & CType(glfOrigemPlanoConta, Int32) & "                         "
        ' These <= and >= comparisons apply the same inclusive window as BETWEEN does in the other
        ' queries.
        varSQL = varSQL + "    and rel.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData(glfDataVigencia) & " and rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData(glfDataVigencia) & "     "
        varSQL = varSQL + "    AND Rel.IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)

        If Not supConsultaSQL(varSQL, 0, glbDataBasePAODBC, varContainerDados) Then
            ExistePlanoContaRelacionada = False
        Else
            ExistePlanoContaRelacionada = (Not varContainerDados.EOF)
        End If

    End Function

    ''' <summary>
    ''' Returns the base query unchanged. SQLObterPlanoContas wraps this in turn, so all three
    ''' builders produce identical text.
    ''' </summary>
    Public Function SQLObterPlanoContasVinculadas(parTipoBusca As enuTipoBusca) As String

        Dim varSQL As String

        varSQL = SQLObterPlanoContasInternas(parTipoBusca)

        SQLObterPlanoContasVinculadas = varSQL

    End Function

    Private Function SQLObterPlanoContas(parTipoBusca As enuTipoBusca) As String

        Dim varSQL As String

        varSQL = SQLObterPlanoContasVinculadas(parTipoBusca)

        SQLObterPlanoContas = varSQL

    End Function

    'obsoleto 25/08/2005
    Public Function ExcluirRelacionamentoIDPlanoContaTorravo(parcdContaContabil As Integer) As Boolean

        ' Removes every relationship row for the account, whatever its dates, origin or base flag.
        ' The Boolean from supExecutaSQL is returned as is.
        ExcluirRelacionamentoIDPlanoContaTorravo = supExecutaSQL("DELETE FROM PLANO_CONTA_RELACIONAMENTO WHERE ID_PLANO_CONTA_TORRAVO = " & parcdContaContabil, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Deletes the relationship row that starts exactly on glfDataVigencia for the account. If
    ''' another row ends the day before, that row's end is first moved to the deleted row's end, so
    ''' no gap is left. For example, row A ends on D−1 and row B runs from D to E: A is set to end
    ''' on E, then B is deleted. The account's MSC current-account code is then cleared, both in the
    ''' database and on the object.
    ''' </summary>
    Public Function ExcluirRelacionamento(parPlanoContaSistema As IPlanoContaNegocio) As Boolean

        Dim varSQL As String
        Dim varContainerDados As clsContainer
        Dim varDataVigenciaFinal As Date
        Dim varDataVigenciaFinalAnterior As Date
        Dim varIDRel As Integer

        varSQL = ""
        varContainerDados = New clsContainer
        ' Any runtime error jumps to L1 and leaves the default False. Each early Exit Function
        ' also returns False.
        On Error GoTo L1
        varSQL = " SELECT ID, DATA_FINAL_VIGENCIA FROM (                "
        varSQL = varSQL & "                  SELECT                             "
        varSQL = varSQL & "                         REL.ID                      "
        varSQL = varSQL & "                       , REL.DATA_INICIO_VIGENCIA    "
        varSQL = varSQL & "                       , REL.DATA_FINAL_VIGENCIA     "
        varSQL = varSQL & "                       , REL.ID_PLANO_CONTA_TORRAVO   "
        varSQL = varSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_RELACIONAMENTO         Rel      "
        varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA                        Pla      "
        varSQL = varSQL & "                      on Rel.ID_PLANO_CONTA            = Pla.ID                                   "
        varSQL = varSQL & "                     AND Rel.IN_BASE_ORIGEM            = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
        varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_NIVEL                  Niv      "
        varSQL = varSQL & "                      on Pla.ID_PLANO_CONTA_NIVEL      = Niv.ID                                   "
        varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_VIGENCIA               Vig      "
        varSQL = varSQL & "                      on Niv.ID_PLANO_CONTA_VIGENCIA   = Vig.ID                                   "
        varSQL = varSQL & "                     and  " & funSQLAjustaData(glfDataVigencia) & "                               "
        varSQL = varSQL & "                         between vig.DATA_INICIO_VIGENCIA and vig.DATA_FINAL_VIGENCIA             "
        varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_ORIGEM                 Ori      "
        varSQL = varSQL & "                      on vig.ID_PLANO_CONTA_ORIGEM = Ori.ID                                       "
        varSQL = varSQL & "                   WHERE 1=1                                                                      "
        varSQL = varSQL & "                     and Ori.ID = " & CType(glfOrigemPlanoConta, Int32) & "                                     "
        ' Only a row starting exactly on the reference date qualifies. A relationship that began
        ' earlier is not touched.
        varSQL = varSQL & "            ) REL  WHERE DATA_INICIO_VIGENCIA = " & funSQLAjustaData(glfDataVigencia) & "    "
        varSQL = varSQL & "                          AND ID_PLANO_CONTA_TORRAVO = " & parPlanoContaSistema.PlanoConta.IdPlanoConta.ToString

        If varContainerDados.LoadFromSQL(varSQL, glbDataBasePAODBC) Then
            If Not varContainerDados.EOF Then
                varDataVigenciaFinal = varContainerDados.Fields("DATA_FINAL_VIGENCIA").AsDate
                varIDRel = varContainerDados.Fields("Id").AsInteger
                ' The previous day is the end date a directly preceding relationship would have.
                varDataVigenciaFinalAnterior = VB6VariantMethods.DateAdd6("D", -1, glfDataVigencia)

                varSQL = "SELECT RelUpdate.ID FROM (                "
                varSQL = varSQL & "                  SELECT                             "
                varSQL = varSQL & "                         REL.ID                      "
                varSQL = varSQL & "                       , REL.DATA_INICIO_VIGENCIA    "
                varSQL = varSQL & "                       , REL.DATA_FINAL_VIGENCIA     "
                varSQL = varSQL & "                       , REL.ID_PLANO_CONTA_TORRAVO   "
                varSQL = varSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_RELACIONAMENTO         Rel      "
                varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA                        Pla      "
                varSQL = varSQL & "                      on Rel.ID_PLANO_CONTA            = Pla.ID                                   "
                varSQL = varSQL & "                     AND Rel.IN_BASE_ORIGEM            = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
                varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_NIVEL                  Niv      "
                varSQL = varSQL & "                      on Pla.ID_PLANO_CONTA_NIVEL      = Niv.ID                                   "
                varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_VIGENCIA               Vig      "
                varSQL = varSQL & "                      on Niv.ID_PLANO_CONTA_VIGENCIA   = Vig.ID                                   "
                varSQL = varSQL & "                     and  " & funSQLAjustaData(glfDataVigencia) & "                               "
                varSQL = varSQL & "                         between vig.DATA_INICIO_VIGENCIA and vig.DATA_FINAL_VIGENCIA             "
                varSQL = varSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_ORIGEM                 Ori      "
                varSQL = varSQL & "                      on vig.ID_PLANO_CONTA_ORIGEM = Ori.ID                                       "
                varSQL = varSQL & "                   WHERE 1=1                                                                      "
                varSQL = varSQL & "                     and Ori.ID = " & CType(glfOrigemPlanoConta, Int32) & "                                     "
                varSQL = varSQL & "            )RelUpdate WHERE DATA_FINAL_VIGENCIA = " & funSQLAjustaData(varDataVigenciaFinalAnterior)
                varSQL = varSQL & " AND RelUpdate.ID_PLANO_CONTA_TORRAVO = " & parPlanoContaSistema.PlanoConta.IdPlanoConta.ToString

                ' If this lookup fails, nothing has been changed yet and the method returns False.
                If Not varContainerDados.LoadFromSQL(varSQL, glbDataBasePAODBC) Then
                    Exit Function
                Else
                    ' When no preceding row exists, the found row is simply deleted.
                    If Not varContainerDados.EOF Then
                        varSQL = "UPDATE PLANO_CONTA_RELACIONAMENTO SET DATA_FINAL_VIGENCIA = ( " & funSQLAjustaData(varDataVigenciaFinal) & ") WHERE ID = " & varContainerDados.Fields("Id").AsString
                        varSQL = varSQL & " AND IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
                        If Not supExecutaSQL(varSQL, 0, glbDataBasePAODBC) Then
                            Exit Function
                        End If
                    End If
                    ' The delete runs after the extension, so a failed UPDATE exits before the row
                    ' is removed.
                    varSQL = "DELETE FROM PLANO_CONTA_RELACIONAMENTO  WHERE ID = " & varIDRel.ToString
                    varSQL = varSQL & " AND IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD)
                    If Not supExecutaSQL(varSQL, 0, glbDataBasePAODBC) Then
                        Exit Function
                    End If
                End If

                ' Reached only after a successful delete. Passing 0 clears the stored code, and
                ' the object is updated so the caller's copy matches.
                With New clsPlanoContaOcorrencia
                    'Desatualiza a Conta Corrente do Plano na MSC
                    .subSetaContaCorrenteMSC(parPlanoContaSistema.PlanoConta.IdPlanoConta, 0)
                    'Desatualiza a Conta Corrente do Plano no Objeto
                    parPlanoContaSistema.PlanoConta.cdContaCorrenteTC = 0
                End With

            End If
            ' Also True when no relationship started on the date, in which case nothing was
            ' changed.
            ExcluirRelacionamento = True
        End If
L1:
    End Function

    ''' <summary>
    ''' Estou com um problema no framework com referências a tipo diferentes
    ''' Portanto para contornar, segue temporariamente
    ''' </summary>
    ''' <param name="paridOrigemcontaBD"></param>
    ''' <returns></returns>
    Private Function fungetEnumIdOrigemConta(paridOrigemcontaBD As Integer) As enuOrigemContaPlano

        ' Translates the old origin codes read from the database into the current enum. Any
        ' unlisted value falls through and returns the enum's zero value.
        Select Case paridOrigemcontaBD
            Case enuOrigemContaPlanoAntigo.enuOCPPCASPAntigo
                fungetEnumIdOrigemConta = enuOrigemContaPlano.enuOCPPCASP
            Case enuOrigemContaPlanoAntigo.enuOCPTCETCMAntigo
                fungetEnumIdOrigemConta = enuOrigemContaPlano.enuOCPTCETCM
            Case enuOrigemContaPlanoAntigo.enuOCPDetalhadaAntigo
                fungetEnumIdOrigemConta = enuOrigemContaPlano.enuOCPDetalhada
        End Select

    End Function

    ''' <summary>
    ''' Loads accounts above level 1 whose parent does not pass the same situation filter or does
    ''' not exist, ordered by cdNivelContabil. It uses its own SELECT without the relationship join,
    ''' so ID_PLANO_RELACIONADO is always 0. No skip list is applied and no parent is linked.
    ''' Objects are keyed by trimmed ID as in ObterPlanoContas.
    ''' </summary>
    Public Function ObterPlanoContasSemPai(parPlanoContasCollection As Collection) As Boolean

        Dim varContainerDados As clsContainer
        Dim varPlanoConta As PlanoContaSistema
        Dim varSQL As String
        Dim varDicionarioContas As VB6Dictionary
        Dim varIdPlanoConta As String

        varContainerDados = New clsContainer

        varSQL = "SELECT DCC.cdNivelContabil, DCC.cdContaContabil, DCC.dsConta, DCCN.nrNivel, DCC.idTipoConta, "
        varSQL = varSQL + " COALESCE(idOrigemConta,0) as idOrigemConta, DCC.cdContaContabilPai,  "
        ' Keeps the same column names as the base query so subPreencheObjeto can fill objects from
        ' either result.
        varSQL = varSQL + " DCC.cdIdentificadorMSC cdContaCorrenteTC, CAST(0 AS INT) AS ID_PLANO_RELACIONADO, "
        varSQL = varSQL + " DCC.idNaturezaSaldo, "
        varSQL = varSQL + " COALESCE(("
        varSQL = varSQL + "           SELECT TOP 1 'S' "
        varSQL = varSQL + "           FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HN "
        varSQL = varSQL + "           WHERE DCC.cdContaContabil = HN.cdContaContabilPai "
        varSQL = varSQL + "           GROUP BY HN.cdContaContabilPai"
        varSQL = varSQL + "           HAVING COUNT(*) = 1 "
        varSQL = varSQL + "          ), 'N') ehUltimonivel"
        varSQL = varSQL + " , DCC.idSituacao "
        varSQL = varSQL + " , DCC.dtAlteracao "
        varSQL = varSQL + " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DCC "
        varSQL = varSQL + " INNER JOIN DATAVIEW_PLANO_CONTA_NIVEL DCCN ON (DCCN.idPlanoContaNivel = DCC.idPlanoContaNivel) "
        varSQL = varSQL + " WHERE (DCC.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCAtivada)
        varSQL = varSQL + "    OR (DCC.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCDesativada) & " AND DCC.dtAlteracao > " & funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)) & ")"
        ' Unlike the base filter, an account deactivated exactly on 1 January is kept here only
        ' when idTipoConta is 'S'. The hierarchy check is not used.
        varSQL = varSQL + "    OR (DCC.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCDesativada) & " AND DCC.idTipoConta = 'S' AND DCC.dtAlteracao = " & funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)) & ")"
        varSQL = varSQL + "     ) "
        ' Level 1 is excluded because those accounts are roots and have no parent to be missing.
        varSQL = varSQL + "AND DCCN.NRNIVEL > 1 "
        ' The parent is considered missing either when no row has its code or when its row fails
        ' the same situation rules applied to the child.
        varSQL = varSQL + "AND NOT EXISTS
                   ( SELECT TOP 1 CDCONTACONTABIL 
                     FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PAI
                     WHERE PAI.CDCONTACONTABIL = DCC.CDCONTACONTABILPAI "
        varSQL = varSQL + "    AND (PAI.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCAtivada)
        varSQL = varSQL + "     OR (PAI.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCDesativada) & " AND PAI.dtAlteracao > " & funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)) & ")"
        varSQL = varSQL + "     OR (PAI.idSituacao = " & CInt(enuSituacaoPlanoConta.enuSPCDesativada) & " AND PAI.idTipoConta = 'S' AND PAI.dtAlteracao = " & funSQLAjustaData(VB6Methods.CDate6("01/01/" & glbExercicio)) & ")"
        varSQL = varSQL + "     )"
        varSQL = varSQL + " )"
        varSQL = varSQL + " ORDER BY DCC.cdNivelContabil "

        If Not varContainerDados.LoadFromSQL(varSQL, glbDatabaseMvtoODBC) Then
            ObterPlanoContasSemPai = False
            Exit Function
        End If

        varDicionarioContas = New VB6Dictionary

        While Not varContainerDados.EOF
            varIdPlanoConta = varContainerDados.Fields("cdContaContabil").AsString
            ' The first row for an ID wins, which also keeps Collection.Add from receiving a
            ' duplicate key.
            If Not varDicionarioContas.Exists(varIdPlanoConta) Then
                varPlanoConta = New PlanoContaSistema
                subPreencheObjeto(varPlanoConta, varContainerDados)
                varDicionarioContas.Add(Trim(varIdPlanoConta), Trim(varContainerDados.Fields("cdContaContabilPai").AsString))
                parPlanoContasCollection.Add(varPlanoConta, Trim(varPlanoConta.PlanoConta.IdPlanoConta.ToString))
            End If
            varContainerDados.MoveNext()
        End While

        ObterPlanoContasSemPai = True

    End Function

End Class
