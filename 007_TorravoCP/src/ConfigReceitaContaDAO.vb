' Reads and writes the rows that tie revenue natures to ledger accounts by account type, grouped
' under validity rows whose origin flag is 'S' or 'N'. Inicializar must run first: the validity
' date and origin flag it stores are built into almost every query. Saves use clsContainerDB
' upserts followed by a CriptoGlobal backup of what was written. Deletes remove backup rows before
' main rows. Reads turn result rows into ConfigReceitaConta objects, one per nature, each holding
' ConfiguracaoItem entries and a nature object taken from NaturezaReceitaSistemaDAO.
Imports VBLibrary.Strings

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.Utils
Imports VBLibrary
Imports ContaContabil = GARMETIX.Financeira.CP.Dominio.ContaContabil

Public Class ConfigReceitaContaDAO

    ''' <summary>
    ''' Reference date for the period. Queries match it against DATA_INICIO_VIGENCIA and
    ''' DATA_FINAL_VIGENCIA, and several methods also move it back one year to reach the previous
    ''' period.
    ''' </summary>
    Private glfDataVigencia As Date
    Private glfBaseOrigem As Boolean
    ''' <summary>
    ''' Origin flag ("S" or "N") built into the validity filters. It stays empty until Inicializar
    ''' runs.
    ''' </summary>
    Private glfConfiguracaoOrigem As String = ""

    ''' <summary>
    ''' Stores the date and maps the boolean to the flag: True gives "S", False gives "N". It always
    ''' returns True.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parBaseOrigem As Boolean) As Boolean
        glfDataVigencia = parDataVigencia
        glfBaseOrigem = parBaseOrigem

        If glfBaseOrigem Then
            glfConfiguracaoOrigem = "S"
        Else
            glfConfiguracaoOrigem = "N"
        End If

        Inicializar = True
    End Function

    ''' <summary>
    ''' Saves a whole edited configuration in four steps: resolve or create the validity row, upsert
    ''' every item that has an account, write the backup structure, then delete stored items whose
    ''' account was cleared. An empty collection returns True before any database work. Any failure
    ''' sends a message through TratamentoExcecoes and returns False.
    ''' </summary>
    Public Function GravarListaConfiguracao(parListaConfiguracao As Collection) As Boolean
        Dim objContainerDB As clsContainerDB
        Dim objConfiguracao As ConfiguracaoItem
        Dim objContainer As clsContainer
        Dim intVigenciaId As Integer
        ' Comma-separated IDs of saved items whose account was cleared. For example, items 12 and
        ' 30 with account 0 give "12,30". The list is passed to funExcluirRegistros after the
        ' upsert.
        Dim NaoIncluidos = ""
        Dim objConfigReceitaConta As ConfigReceitaConta
        Dim objCripto As CriptoGlobal
        Try
            objCripto = New CriptoGlobal
            objCripto.Inicializar(enuCriptoTabela.CONFIGURACAO_NATUREZA_RECEITA)
            If parListaConfiguracao.Count = 0 Then
                Return True
            End If
            objContainerDB = New clsContainerDB
            objContainer = New clsContainer
            ' ObterVigenciaId returns 0 when no validity row for glfDataVigencia and the current
            ' origin exists.
            intVigenciaId = ObterVigenciaId()
            ' A validity row is inserted only when none exists. If the insert succeeds, the ID is
            ' read again, and a second 0 aborts the save.
            If intVigenciaId = 0 AndAlso GravarVigencia(glfConfiguracaoOrigem) Then
                intVigenciaId = ObterVigenciaId()
                If intVigenciaId = 0 Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Ocorreu um erro ao obter a vigência.")
                    Return False
                End If
            End If
            objContainerDB.Inicializar("CONFIGURACAO_NATUREZA_RECEITA", enuBancoFinanceira.Financeira)
            objContainerDB.CampoID = "ID"
            ' The upsert matches existing rows on nature, account type and validity, so saving the
            ' same combination again updates that row instead of adding another. GeraId fills ID
            ' for new rows.
            objContainerDB.CamposChave = "ID_NATUREZA_RECEITA,ID_TIPO_CONTA,ID_CONFIGURACAO_VIGENCIA"
            objContainerDB.GeraId = True
            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
            objContainerDB.PermiteCamposNulos = True

            ' These field names must match the table columns, because the whole container is
            ' loaded into the clsContainerDB below.
            objContainer.AddField("ID")
            objContainer.AddField("ID_CONTA_CONTABIL")
            objContainer.AddField("ID_NATUREZA_RECEITA")
            objContainer.AddField("ID_TIPO_CONTA")
            objContainer.AddField("ID_CONFIGURACAO_VIGENCIA")
            objContainer.AddField("DATA_ALTERACAO", SULibrary.enuContainerDataType.dtbcdtData)
            objContainer.AddField("CD_USUARIO")
            objContainer.AddField("DSHASH", SULibrary.enuContainerDataType.dtbcdtMemo)

            For Each objConfigReceitaConta In parListaConfiguracao
                For Each objConfiguracao In objConfigReceitaConta.ListaContas
                    ' Only items with a nonzero account are written. An item with account 0 that
                    ' already has an ItemId is queued for deletion. An item with account 0 and no
                    ' ItemId is ignored.
                    If objConfiguracao.ContaContabil.ContaContabilId <> 0 Then
                        objContainer.Insert()
                        ' ID is set only for items already stored. New rows leave it empty so the
                        ' generated ID is used.
                        If objConfiguracao.ItemId <> 0 Then objContainer.FieldByName("ID").AsInteger = objConfiguracao.ItemId
                        objContainer.FieldByName("ID_CONTA_CONTABIL").AsInteger = objConfiguracao.ContaContabil.ContaContabilId
                        objContainer.FieldByName("ID_NATUREZA_RECEITA").AsInteger = objConfigReceitaConta.NaturezaReceita.Natureza.idNatureza
                        objContainer.FieldByName("ID_TIPO_CONTA").AsInteger = objConfiguracao.TipoContaId
                        ' Every row gets the single validity ID resolved above, whatever validity
                        ' the item was loaded from.
                        objContainer.FieldByName("ID_CONFIGURACAO_VIGENCIA").AsInteger = intVigenciaId
                        objContainer.FieldByName("DATA_ALTERACAO").AsDate = objConfiguracao.DataAlteracao
                        objContainer.FieldByName("CD_USUARIO").AsString = objConfiguracao.Usuario
                    ElseIf objConfiguracao.ItemId <> 0 Then
                        If NaoIncluidos = "" Then
                            NaoIncluidos = objConfiguracao.ItemId
                        Else
                            NaoIncluidos = NaoIncluidos & "," & objConfiguracao.ItemId
                        End If
                    End If
                Next
            Next


            ' All rows go out in one Executar call. A failure there stops the save before the
            ' backup or the deletes run.
            objContainerDB.Data.LoadFromContainer(objContainer)
            If Not objContainerDB.Executar() Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar os itens.")
                Return False
            End If
            ' The backup is built from the clsContainerDB just written, so it must come after
            ' Executar. Deletion comes last, so a failed write never removes rows.
            If Not objCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi criar o backup.")
                Return False
            End If
            ' With an empty NaoIncluidos, funExcluirRegistros returns True at once.
            If Not funExcluirRegistros(NaoIncluidos) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir os itens.")
                Return False
            End If
            GravarListaConfiguracao = True
        Catch objException As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a SQL fragment starting with " AND NOT EXISTS" to append to a WHERE clause. It drops
    ''' configuration rows whose nature has movements of type 464 or 465 in the exercise database
    ''' built from glbPrefixoSql, "cpe" and glbExercicio. Movements whose idFatoContabil is one of
    ''' three enum values are ignored. The outer query must expose the configuration table under the
    ''' name CONFIGURACAO_NATUREZA_RECEITA, because the last condition is correlated to it.
    ''' </summary>
    Private Function ObterSQL_ReceitasMovimentadas() As String
        Dim strSQL As AutoStringBuilder = ""
        strSQL &= " AND NOT EXISTS ("
        strSQL &= " SELECT TOP 1 1 "
        strSQL &= String.Format("  FROM {0}cpe{1}.dbo.Movimento M", glbPrefixoSql, glbExercicio)
        strSQL &= String.Format(" INNER JOIN {0}cpe{1}.dbo.Receita R On (M.cdReceita = R.cdReceita And M.cdUnidadeGestora = R.cdUnidadeGestora)", glbPrefixoSql, glbExercicio)
        strSQL &= " WHERE M.cdTipoMovimento In (464,465)"
        ' For an Integer-based enum, GetHashCode returns the underlying value, so this places the
        ' three numeric codes in the NOT IN list.
        strSQL &= String.Format("  AND M.idFatoContabil NOT IN ({0},{1},{2})", enumEngrenagem.ProcessarAlteracaoNaturezaReceita.GetHashCode, enumEngrenagem.ProcessarAlteracaoTarefasECR.GetHashCode, enumEngrenagem.ProcessarExclusaoNaturezaReceita.GetHashCode)
        ' This condition links the subquery to the outer row, and its closing parenthesis ends the
        ' NOT EXISTS.
        strSQL &= "   And R.idNaturezaReceita = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA)"
        Return strSQL
    End Function

    ''' <summary>
    ''' Returns, joined by ", ", the IDs of 'N'-origin rows in the validity covering glfDataVigencia
    ''' whose nature and account type also appear among 'N'-origin rows of the period covering the
    ''' date one year earlier. The earlier-period rows are further limited to DW.idTipo = 0, to a
    ''' user code other than '0002000', and to natures without qualifying movements.
    ''' </summary>
    Private Function ObterListaIDsEquivalentes() As String

        Dim stdLista As AutoStringBuilder = ""
        Dim dtVigenciaAnterior As Date = glfDataVigencia.AddYears(-1)

        Dim objContainer As New clsContainer
        Dim strSQL As String = " SELECT CONFIGURACAO_NATUREZA_RECEITA.ID "
        strSQL &= " FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA "
        strSQL &= " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA ON CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA "
        strSQL &= " INNER JOIN PPANATUREZARECEITA ON PPANATUREZARECEITA.IDNATUREZARECEITA = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA "
        strSQL &= " INNER JOIN PPAPLANOCONTA ON PPAPLANOCONTA.CDCONTACONTABIL = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL "
        strSQL &= " WHERE CONFIGURACAO_ORIGEM = 'N' "
        ' Format6 renders the date with the "dd/mm/yyyy" pattern and the result is embedded as a
        ' quoted string literal.
        strSQL &= String.Format(" AND '{0}' BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA ", Format6(glfDataVigencia, "dd/mm/yyyy"))

        ' Builds a composite key by zero-padding each part to 8 digits. Nature 45, type 2 and
        ' validity 7 give "00000045", "00000002", "00000007", concatenated as
        ' "000000450000000200000007".
        strSQL &= "  AND concat("
        strSQL &= "    right(100000000+ID_NATUREZA_RECEITA,8), "
        strSQL &= "    right(100000000+ID_TIPO_CONTA,8), "
        ' Both key builders append the ID of the current 'N' validity, so the current rows and the
        ' previous-year rows compare on nature and account type only.
        strSQL &= String.Format("   right(100000000+(select ID from CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA where '{0}' between DATA_INICIO_VIGENCIA and DATA_FINAL_VIGENCIA and CONFIGURACAO_ORIGEM = 'N'),8)) ", Format6(glfDataVigencia, "dd/mm/yyyy"))
        strSQL &= " IN ("
        strSQL &= "     SELECT concat( "
        strSQL &= "           right(100000000+ID_NATUREZA_RECEITA,8), "
        strSQL &= "           right(100000000+ID_TIPO_CONTA,8), "
        strSQL &= String.Format("          right(100000000+(select ID from CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA where '{0}' between DATA_INICIO_VIGENCIA and DATA_FINAL_VIGENCIA and CONFIGURACAO_ORIGEM = 'N'),8)) ", Format6(glfDataVigencia, "dd/mm/yyyy"))
        strSQL &= "           as CHAVE_DESTINO "
        strSQL &= "    FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA "
        strSQL &= "    INNER JOIN CONFIGURACAO_NATUREZA_RECEITA ON CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA "
        strSQL &= "    INNER JOIN PPANATUREZARECEITA ON PPANATUREZARECEITA.IDNATUREZARECEITA = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA "
        strSQL &= "    INNER JOIN PPAPLANOCONTA ON PPAPLANOCONTA.CDCONTACONTABIL = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL "
        strSQL &= String.Format("   INNER JOIN {0}cpe{1}.dbo.DATAVIEW_NATUREZA_RECEITA DW ON DW.cdNaturezaReceita = PPANATUREZARECEITA.CDNATUREZARECEITA ", glbPrefixoSql, glbExercicio)
        strSQL &= "    WHERE CONFIGURACAO_ORIGEM = 'N' "
        strSQL &= "      AND DW.idTipo = 0 "
        ' The rows on the candidate side come from the validity covering the date one year before
        ' glfDataVigencia.
        strSQL &= String.Format("     AND '{0}' BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA ", Format6(dtVigenciaAnterior, "dd/mm/yyyy"))
        strSQL &= "      AND CD_USUARIO <> '0002000')"
        ' The movement filter here correlates to the outer query's CONFIGURACAO_NATUREZA_RECEITA
        ' rows.
        strSQL &= ObterSQL_ReceitasMovimentadas()

        objContainer.LoadFromSQL(strSQL, glbDataBasePAODBC)

        Do While Not objContainer.EOF
            ' Every ID is followed by ", ". IDs 3 and 9 build "3, 9, ", and the trim below leaves
            ' "3, 9".
            stdLista &= objContainer.FieldByName("ID").AsInteger & ", "
            objContainer.MoveNext()
        Loop
        ' With no rows the builder stays empty and an empty string is returned.
        If stdLista.ToString.Length > 0 Then
            stdLista = stdLista.ToString.Substring(0, stdLista.ToString.Length - 2)
        End If
        Return stdLista
    End Function

    ''' <summary>
    ''' Loads every row whose DSHASH is null and passes it back through the same upsert used for
    ''' saves, then writes the backup structure for those rows. Failures return False without a
    ''' message, and exceptions are not caught here.
    ''' </summary>
    Private Function GravarListaAlteradosUsuario() As Boolean

        Dim objContainerDB As New clsContainerDB
        Dim objCripto = New CriptoGlobal
        Dim strSQL = "SELECT ID, ID_NATUREZA_RECEITA, ID_TIPO_CONTA, ID_CONFIGURACAO_VIGENCIA, ID_CONTA_CONTABIL, DSHASH, CD_USUARIO, DATA_ALTERACAO "
        strSQL &= "FROM CONFIGURACAO_NATUREZA_RECEITA WHERE DSHASH IS NULL "

        objContainerDB.Inicializar("CONFIGURACAO_NATUREZA_RECEITA", enuBancoFinanceira.Financeira)
        objContainerDB.CampoID = "ID"
        objContainerDB.CamposChave = "ID_NATUREZA_RECEITA,ID_TIPO_CONTA,ID_CONFIGURACAO_VIGENCIA"
        objContainerDB.GeraId = True
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.PermiteCamposNulos = True

        objCripto.Inicializar(enuCriptoTabela.CONFIGURACAO_NATUREZA_RECEITA)
        ' The SELECT lists the key, ID and data columns the upsert and backup need.
        objContainerDB.Data.LoadFromSQL(strSQL, glbDataBasePAODBC, enuDataBase.Financeira, False)

        If Not objContainerDB.Executar() Then
            Return False
        End If

        If Not objCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes configuration rows for a comma-separated list of nature IDs, which is placed inside
    ''' IN (...) as given. parConsideraVigencia limits the deletion to the current validity. Under
    ''' origin "N", rows whose nature has qualifying movements are kept. The method returns True
    ''' when the query runs and the deletion succeeds or finds nothing. It returns the default False
    ''' when the query or the deletion fails.
    ''' </summary>
    Public Function ExcluirRegistrosNatureza(parListaidNatureza As String, Optional parConsideraVigencia As Boolean = False) As Boolean

        Dim strSQL As String = "Select ID FROM CONFIGURACAO_NATUREZA_RECEITA WHERE ID_NATUREZA_RECEITA In (" & parListaidNatureza & ")"
        Dim objRs As DAORecordset
        Dim strLista As String = ""

        If parConsideraVigencia Then
            strSQL &= " And ID_CONFIGURACAO_VIGENCIA = " & ObterVigenciaId()
        End If
        If glfConfiguracaoOrigem = "N" Then
            ' The FROM clause names the table without an alias, which the correlated movement
            ' fragment needs.
            strSQL &= ObterSQL_ReceitasMovimentadas()
        End If

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRs) Then
            If Not objRs.EOF Then
                Do While Not objRs.EOF
                    If strLista <> "" Then
                        strLista &= ","
                    End If
                    ' Collects the matching row IDs as "5,8,13" for funExcluirRegistros.
                    strLista &= objRs.Fields("Id").Value
                    objRs.MoveNext()
                Loop
                If Not funExcluirRegistros(strLista) Then
                    Exit Function
                End If
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Deletes the given IDs from the backup table first and from the main table second. If the
    ''' backup delete fails, the main rows stay and the method returns the default False. An empty
    ''' list returns True without touching the database. Exceptions are raised again through
    ''' Err.Raise with the current Err number, source and description.
    ''' </summary>
    Private Function funExcluirRegistros(parListaId As String) As Boolean

        Dim objRs As DAORecordset
        Dim strSQL As String
        Try
            If parListaId = "" Then Return True

            strSQL = "DELETE FROM CONFIGURACAO_NATUREZA_RECEITA_BACKUP WHERE ID In (" & parListaId & ")"
            If Not supCreateRecordset(strSQL, enuDataBase.Financeira, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then
                Exit Function
            End If
            strSQL = "DELETE FROM CONFIGURACAO_NATUREZA_RECEITA WHERE ID In (" & parListaId & ")"
            If Not supCreateRecordset(strSQL, enuDataBase.Financeira, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, objRs) Then
                Exit Function
            End If
            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Builds the lookup of the validity row that covers glfDataVigencia for the given origin. The
    ''' date is concatenated through VB's default Date-to-String conversion, not the Format6 or
    ''' ToSqlComData forms used elsewhere.
    ''' </summary>
    Private Function ObterSQLVigenciaId(parConfiguracaoOrigem As String) As String

        ObterSQLVigenciaId = "Select ID " &
                             " FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA" &
                             " WHERE '" & glfDataVigencia & "' BETWEEN" &
                             " DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA" &
                             " AND CONFIGURACAO_ORIGEM = '" & parConfiguracaoOrigem & "'"

    End Function
    ''' <summary>
    ''' Uses supValorSQL with a default of 0, so "no validity row" comes back as 0.
    ''' GravarListaConfiguracao relies on this to decide whether to create one.
    ''' </summary>
    Public Function ObterVigenciaId() As Integer
        Dim intID As Integer
        intID = supValorSQL(ObterSQLVigenciaId(glfConfiguracaoOrigem), enuDataBase.Financeira, glbDataBasePAODBC, "Id", 0)

        ObterVigenciaId = intID
    End Function

    ''' <summary>
    ''' Loads the configuration stored under origin 'S' for the validity covering glfDataVigencia,
    ''' whatever the current origin flag is. Rows carry the nature code and the account level and
    ''' are ordered by those two columns.
    ''' </summary>
    Public Function ObterRelacionamentoPadrao() As clsContainer

        Dim objContainer As New clsContainer
        Dim strSQL As String

        strSQL = "SELECT CONFIGURACAO_NATUREZA_RECEITA.*, PPANATUREZARECEITA.CDNATUREZARECEITA, PPAPLANOCONTA.CDNIVELCONTABIL "
        strSQL &= " FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA INNER JOIN CONFIGURACAO_NATUREZA_RECEITA "
        strSQL &= " ON CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA "
        strSQL &= " INNER JOIN PPANATUREZARECEITA "
        strSQL &= " ON PPANATUREZARECEITA.IDNATUREZARECEITA = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA "
        strSQL &= " INNER JOIN PPAPLANOCONTA "
        strSQL &= " ON PPAPLANOCONTA.CDCONTACONTABIL = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL "
        strSQL &= " WHERE CONFIGURACAO_ORIGEM = 'S'"
        strSQL &= " AND '" & glfDataVigencia & "' BETWEEN DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA "
        strSQL &= " ORDER BY PPANATUREZARECEITA.CDNATUREZARECEITA, PPAPLANOCONTA.CDNIVELCONTABIL"

        objContainer.LoadFromSQL(strSQL, glbDataBasePAODBC)
        ObterRelacionamentoPadrao = objContainer

    End Function

    ''' <summary>
    ''' Inserts a validity row that starts at glfDataVigencia and ends on 31/12 of the same year. A
    ''' date in March therefore yields a period ending that December. Returns False only when
    ''' Executar fails.
    ''' </summary>
    Public Function GravarVigencia(parConfiguracaoOrigem As String) As Boolean

        Dim objContainerDB As New clsContainerDB

        objContainerDB.Inicializar("CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA", enuBancoFinanceira.Financeira)
        objContainerDB.CampoID = "ID"
        objContainerDB.GeraId = True
        objContainerDB.Servico = enumContainerDBServico.enuInsert

        objContainerDB.FieldByName("DATA_INICIO_VIGENCIA").AsDate = glfDataVigencia
        ' A string is assigned to AsDate here, so VB's implicit conversion turns "31/12/" plus the
        ' year into a Date.
        objContainerDB.FieldByName("DATA_FINAL_VIGENCIA").AsDate = "31/12/" & Year(glfDataVigencia)
        objContainerDB.FieldByName("CONFIGURACAO_ORIGEM").AsString = parConfiguracaoOrigem
        If Not objContainerDB.Executar() Then Return False

        Return True

    End Function

    ''' <summary>
    ''' True when at least one configuration row exists in the validity covering glfDataVigencia
    ''' with the current origin flag. A missing result counts as 0 and gives False.
    ''' </summary>
    Public Function ExistemRegistrosConfiguracao() As Boolean
        Dim strSQL As String

        strSQL = " SELECT COUNT(*) QTD FROM CONFIGURACAO_NATUREZA_RECEITA CFR" &
                 " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV" &
                 "         ON CFRV.ID = CFR.ID_CONFIGURACAO_VIGENCIA " &
                 "      WHERE '" & glfDataVigencia & "' BETWEEN CFRV.DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA " &
                 "        AND CFRV.CONFIGURACAO_ORIGEM = '" & glfConfiguracaoOrigem & "'"
        ExistemRegistrosConfiguracao = (supValorSQL(strSQL, enuDataBase.Financeira, glbDataBasePAODBC, "QTD", 0) > 0)

    End Function

    ''' <summary>
    ''' Builds the configuration query shared by ObterConfiguracaoPorNatureza and
    ''' ObterTodasConfiguracoes. With parVigenciaAnterior set, it reads the previous exercise's
    ''' views and the validity covering the date one year earlier. Unless parRelatorio is set, it
    ''' also drops rows with user code '0002000', rows for natures with qualifying movements, and
    ''' rows whose account's latest occurrence up to glfDataVigencia does not have idSituacao 0.
    ''' </summary>
    Private Function MontaSQLObterConfiguracao(parcdNaturezaReceita As String, parVigenciaAnterior As Boolean, Optional parRelatorio As Boolean = False) As String

        Dim strSQL As String
        Dim dtVigenciaAnterior As Date = glfDataVigencia.AddYears(-1)

        strSQL = "  SELECT DNR.IDNATUREZARECEITA as ID_NATUREZA_RECEITA"
        strSQL &= "      , DNR.cdNaturezaReceita"
        strSQL &= "      , CONFIGURACAO_NATUREZA_RECEITA.Id as ConfiguracaoId"
        ' The coalesce defaults give an account type of 1 and an account of 0 when a column is
        ' null.
        strSQL &= "      , coalesce(CONFIGURACAO_NATUREZA_RECEITA.ID_TIPO_CONTA,1) as ID_TIPO_CONTA"
        strSQL &= "      , coalesce(CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL,0) as ID_CONTA_CONTABIL"
        strSQL &= "      , coalesce(DCC.dsConta,'') as dsConta "
        strSQL &= "      , coalesce(DCC.cdNivelContabil,'') as cdNivelContabil"
        strSQL &= "      , coalesce(DCC.idTipoConta,'') as idTipoConta "
        strSQL &= "      , coalesce(DCC.idNaturezaSaldo,-1) as idNaturezaSaldo "
        strSQL &= "      , coalesce(CONFIGURACAO_NATUREZA_RECEITA.CD_USUARIO,'') AS CD_USUARIO"
        strSQL &= "      , CONFIGURACAO_NATUREZA_RECEITA.DATA_ALTERACAO"
        ' EhUltimoNivel is 'S' when exactly one hierarchy row has this account as parent, and 'N'
        ' otherwise. The readers compare it to "S" to get a boolean.
        strSQL &= "      ,  (SELECT CASE WHEN Count(*) = 1 THEN 'S' "
        strSQL &= "                      ELSE 'N' "
        strSQL &= "                  END"
        strSQL &= "            FROM " & FugObterNomeBancoDados(CShort(If(parVigenciaAnterior, glbExercicio - 1, glbExercicio)), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_HIERARQUIA_PLANO_CONTA HPC "
        strSQL &= "             INNER JOIN " & FugObterNomeBancoDados(CShort(If(parVigenciaAnterior, glbExercicio - 1, glbExercicio)), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_CONTA_CONTABIL CC "
        strSQL &= "                ON HPC.cdcontacontabil = CC.cdcontacontabil "
        strSQL &= "           WHERE HPC.cdcontacontabilpai = DCC.cdcontacontabil) AS EhUltimoNivel "
        strSQL &= "   FROM " & FugObterNomeBancoDados(CShort(If(parVigenciaAnterior, glbExercicio - 1, glbExercicio)), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_NATUREZA_RECEITA DNR"
        ' The table is aliased with its own name so that ObterSQL_ReceitasMovimentadas, which
        ' refers to CONFIGURACAO_NATUREZA_RECEITA by name, still correlates.
        strSQL &= "    INNER JOIN CONFIGURACAO_NATUREZA_RECEITA CONFIGURACAO_NATUREZA_RECEITA"
        strSQL &= "       ON DNR.IdNaturezaReceita = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA "
        strSQL &= "    INNER JOIN " & FugObterNomeBancoDados(CShort(If(parVigenciaAnterior, glbExercicio - 1, glbExercicio)), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_CONTA_CONTABIL DCC"
        strSQL &= "       ON DCC.cdcontacontabil = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL "
        strSQL &= "    INNER JOIN TIPO_CONTA_CONFIGURACAO_RECEITA TCCR "
        strSQL &= "       ON TCCR.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_TIPO_CONTA "
        strSQL &= "    INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV"
        strSQL &= "       ON CFRV.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA "
        ' The period and origin filters sit in the ON clause of an inner join, so they limit the
        ' result just as WHERE conditions would.
        If Not parVigenciaAnterior Then
            strSQL &= String.Format(" AND {0} BETWEEN CFRV.DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA ", glfDataVigencia.ToSqlComData)
        Else
            strSQL &= String.Format(" AND {0} BETWEEN CFRV.DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA ", dtVigenciaAnterior.ToSqlComData)
        End If
        ' The origin filter always uses the current flag, even when the previous period is read.
        strSQL &= String.Format(" AND CFRV.CONFIGURACAO_ORIGEM = {0}", glfConfiguracaoOrigem.ToSqlComString)
        ' "WHERE 1=1" lets every optional filter below start with AND.
        strSQL &= " WHERE 1=1"
        If parcdNaturezaReceita <> "" Then
            strSQL = strSQL & String.Format(" AND cdNaturezaReceita = {0}", parcdNaturezaReceita.ToSqlComString)
        End If
        If parVigenciaAnterior AndAlso Not parRelatorio Then
            strSQL &= " AND CD_USUARIO <> '0002000'"
            strSQL &= ObterSQL_ReceitasMovimentadas()
            strSQL &= String.Format(" AND (SELECT TOP 1 idSituacao FROM PPAPlanoContaOcorrencia WHERE cdContaContabil = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL AND dtAlteracao <= {0} ORDER BY dtAlteracao DESC) = 0", glfDataVigencia.ToSqlComData)
        End If
        ' Sorting by nature code keeps each nature's rows adjacent, which the grouping loop in
        ' ObterTodasConfiguracoes relies on.
        strSQL = strSQL & "   ORDER BY DNR.cdNaturezaReceita,DCC.cdNivelContabil "
        MontaSQLObterConfiguracao = strSQL

    End Function

    ''' <summary>
    ''' Returns one ConfigReceitaConta holding every configured account for the given nature code in
    ''' the current validity. It returns Nothing when no row matches, when the query or any
    ''' initialisation fails, or on an exception, which is reported through TratamentoExcecoes.
    ''' </summary>
    Public Function ObterConfiguracaoPorNatureza(cdNaturezaReceita As String, parTipoRelacionamento As enuTipoRelacionamento) As ConfigReceitaConta
        Try
            Dim strSQL As String = MontaSQLObterConfiguracao(cdNaturezaReceita, False)
            Dim idNaturezaReceita As Integer
            Dim objRs As DAORecordset
            Dim objConfigReceitaConta As ConfigReceitaConta
            Dim objConfiguracoes As Collection
            Dim objContaContabil As ContaContabil
            Dim objNaturezareceita As NaturezaReceitaSistema
            Dim objConfiguracaoItem As ConfiguracaoItem
            Dim ListaNaturezas As Collection
            Dim dicNaturezas As VB6Dictionary

            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRs) Then Exit Function
            If objRs.EOF Then
                objRs.Close()
                Return Nothing
            End If

            ' Loads the nature objects only after rows are known to exist, and indexes them by
            ' trimmed ID for the lookup below.
            Dim objDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, enuOrigemNatureza.Sistema, parTipoRelacionamento)
            ListaNaturezas = objDAO.ObterNaturezasComHierarquiaObjetos(False)
            dicNaturezas = funConverterCollectionParaDictionary(ListaNaturezas)

            idNaturezaReceita = objRs.Fields("ID_NATUREZA_RECEITA").Value
            ' The lookup key is the trimmed nature ID, the same form used by
            ' funConverterCollectionParaDictionary. Without a match, the nature passed on is
            ' Nothing.
            If dicNaturezas.Exists(Trim(objRs.Fields("ID_NATUREZA_RECEITA").Value)) Then
                objNaturezareceita = dicNaturezas(Trim(objRs.Fields("ID_NATUREZA_RECEITA").Value))
            End If
            objConfiguracoes = New Collection
            objConfigReceitaConta = New ConfigReceitaConta
            ' The empty collection is handed to the configuration object first and filled in the
            ' loop afterwards.
            If Not objConfigReceitaConta.Inicializar(objNaturezareceita, objConfiguracoes) Then Exit Function

            Do While Not objRs.EOF
                objContaContabil = New ContaContabil
                If Not objContaContabil.Inicializar(objRs.Fields("ID_CONTA_CONTABIL").Value,
                                                    objRs.Fields("dsConta").Value,
                                                    objRs.Fields("cdNivelContabil").Value,
                                                    objRs.Fields("idTipoConta").Value,
                                                    objRs.Fields("EhUltimoNivel").Value = "S",
                                                    objRs.Fields("idNaturezaSaldo").Value) Then Exit Function

                objConfiguracaoItem = New ConfiguracaoItem
                ' The account type comes from ID_TIPO_CONTA, which the query turns into 1 when it
                ' is null.
                If Not objConfiguracaoItem.Inicializar(objContaContabil, objRs.Fields("ID_TIPO_CONTA").Value) Then Exit Function

                objConfiguracaoItem.ItemId = objRs.Fields("ConfiguracaoId").Value
                ' Only ItemId and Usuario are copied here. DataAlteracao and ContaContabilOrigem
                ' are set only in ObterTodasConfiguracoes.
                objConfiguracaoItem.Usuario = objRs.Fields("CD_USUARIO").Value
                objConfiguracoes.Add(objConfiguracaoItem)
                objRs.MoveNext()
            Loop
            objRs.Close()
            ObterConfiguracaoPorNatureza = objConfigReceitaConta
            Exit Function
        Catch objException As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
        End Try

    End Function

    ''' <summary>
    ''' Groups every configuration row of the chosen period into one ConfigReceitaConta per nature.
    ''' No rows gives an empty collection. A failed query, a failed initialisation or an exception
    ''' gives Nothing, and the exception is reported through TratamentoExcecoes.
    ''' </summary>
    Public Function ObterTodasConfiguracoes(parTipoRelacionamento As enuTipoRelacionamento, Optional parVigenciaAnterior As Boolean = False, Optional parRelatorio As Boolean = False) As Collection
        Try
            Dim idNaturezaReceita As Integer
            Dim objRs As DAORecordset
            Dim objConfigReceitaConta As ConfigReceitaConta
            Dim objConfiguracoes As Collection
            Dim objContaContabil As ContaContabil
            Dim objNaturezareceita As NaturezaReceitaSistema
            Dim objConfiguracaoItem As ConfiguracaoItem
            Dim ListaNaturezas As Collection
            Dim dicNaturezas As VB6Dictionary
            Dim ColecaoConfiguracoes As Collection

            If Not supConsultaSQL(MontaSQLObterConfiguracao(String.Empty, parVigenciaAnterior, parRelatorio), 0, glbDataBasePAODBC, objRs) Then Exit Function
            If objRs.EOF Then
                objRs.Close()
                ObterTodasConfiguracoes = New Collection
                Exit Function
            End If

            Dim objDAO = New NaturezaReceitaSistemaDAO(glfDataVigencia, enuOrigemNatureza.Sistema, parTipoRelacionamento)
            ' parVigenciaAnterior is passed on, so the nature objects come from the same period as
            ' the rows.
            ListaNaturezas = objDAO.ObterNaturezasComHierarquiaObjetos(parVigenciaAnterior)
            dicNaturezas = funConverterCollectionParaDictionary(ListaNaturezas)
            ColecaoConfiguracoes = New Collection

            Do While Not objRs.EOF
                ' A new group starts whenever the nature ID differs from the previous row's. Rows
                ' for natures 10, 10, 12 give two objects, the first holding two items.
                If objRs.Fields("ID_NATUREZA_RECEITA").Value <> idNaturezaReceita Then
                    idNaturezaReceita = objRs.Fields("ID_NATUREZA_RECEITA").Value
                    If dicNaturezas.Exists(Trim(objRs.Fields("ID_NATUREZA_RECEITA").Value)) Then
                        objNaturezareceita = dicNaturezas(Trim(objRs.Fields("ID_NATUREZA_RECEITA").Value))
                    End If
                    objConfiguracoes = New Collection
                    objConfigReceitaConta = New ConfigReceitaConta
                    If Not objConfigReceitaConta.Inicializar(objNaturezareceita, objConfiguracoes) Then Exit Function
                    ' The group is added before its items, and its collection is filled by the
                    ' following iterations.
                    ColecaoConfiguracoes.Add(objConfigReceitaConta)
                End If

                objContaContabil = New ContaContabil
                If Not objContaContabil.Inicializar(objRs.Fields("ID_CONTA_CONTABIL").Value,
                                                    objRs.Fields("dsConta").Value,
                                                    objRs.Fields("cdNivelContabil").Value,
                                                    objRs.Fields("idTipoConta").Value,
                                                    objRs.Fields("EhUltimoNivel").Value = "S",
                                                    objRs.Fields("idNaturezaSaldo").Value) Then Exit Function

                objConfiguracaoItem = New ConfiguracaoItem
                If Not objConfiguracaoItem.Inicializar(objContaContabil, objRs.Fields("ID_TIPO_CONTA").Value) Then Exit Function

                objConfiguracaoItem.ItemId = objRs.Fields("ConfiguracaoId").Value
                objConfiguracaoItem.Usuario = objRs.Fields("cd_usuario").Value
                objConfiguracaoItem.DataAlteracao = objRs.Fields("data_alteracao").Value
                ' Keeps the account ID as loaded, separate from the ContaContabil object the item
                ' holds.
                objConfiguracaoItem.ContaContabilOrigem = objRs.Fields("ID_CONTA_CONTABIL").Value
                objConfiguracoes.Add(objConfiguracaoItem)
                objRs.MoveNext()
            Loop
            objRs.Close()
            ObterTodasConfiguracoes = ColecaoConfiguracoes
            Exit Function
        Catch objException As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
        End Try

    End Function

    ''' <summary>
    ''' Indexes the natures by their ID converted to a trimmed string, the key form both readers use
    ''' for lookups.
    ''' </summary>
    Private Function funConverterCollectionParaDictionary(parCollection As Collection) As VB6Dictionary
        Dim dic = New VB6Dictionary()
        For Each natureza As NaturezaReceitaSistema In parCollection
            dic.Add(Trim(natureza.Natureza.idNatureza), natureza)
        Next
        Return dic
    End Function

    ''' <summary>
    ''' Returns every account type as a TipoContaConfiguracao. It returns Nothing if the query fails
    ''' or any type fails to initialise.
    ''' </summary>
    Public Function ObterTiposConta() As Collection

        Dim objRs As DAORecordset
        If supConsultaSQL("SELECT ID  " &
                          ", DESCRICAO FROM TIPO_CONTA_CONFIGURACAO_RECEITA",
                          0, glbDataBasePAODBC, objRs) Then
            Dim objTipos = New Collection

            Do While Not objRs.EOF
                Dim objTipo = New TipoContaConfiguracao
                If Not objTipo.Inicializar(objRs.Fields("Id").Value, objRs.Fields("Descricao").Value) Then Exit Function
                objTipos.Add(objTipo)
                objRs.MoveNext()
            Loop
            ObterTiposConta = objTipos

        End If

    End Function

    ''' <summary>
    ''' Upserts the caller's container into the configuration table keyed by ID. It then switches
    ''' the key to nature, validity and account, reloads with CarregaTodosRegistrosTabela, and
    ''' copies the stored ID back into the caller's current row. The backup structure is written
    ''' last. Any failure returns False, and exceptions are raised again through Err.Raise.
    ''' </summary>
    Public Function GravarConfiguracaoReceitaConta(parListaConfiguracao As clsContainer) As Boolean

        Try
            Dim objContainerDB As New clsContainerDB
            Dim objCripto = New CriptoGlobal
            objCripto.Inicializar(enuCriptoTabela.CONFIGURACAO_NATUREZA_RECEITA)
            GravarConfiguracaoReceitaConta = False
            objContainerDB.Inicializar("CONFIGURACAO_NATUREZA_RECEITA", enuBancoFinanceira.Financeira)
            objContainerDB.CamposChave = "ID"
            objContainerDB.GeraId = True
            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
            objContainerDB.Data.LoadFromContainer(parListaConfiguracao)
            If Not objContainerDB.Executar() Then
                objContainerDB = Nothing
                Exit Function
            End If
            ' With the key changed, the reload finds the row just saved by its business columns,
            ' not by ID.
            objContainerDB.CamposChave = "ID_NATUREZA_RECEITA,ID_CONFIGURACAO_VIGENCIA,ID_CONTA_CONTABIL"
            If Not objContainerDB.CarregaTodosRegistrosTabela() Then Exit Function
            parListaConfiguracao.FieldByName("ID").AsInteger = objContainerDB.FieldByName("ID").AsInteger
            If Not objCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then Exit Function
            GravarConfiguracaoReceitaConta = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Loads into parDados the rows for nature parID in either of the two given validity IDs. Each
    ''' row's account must have idSituacao 0 in its latest occurrence up to parAnoVigencia, and must
    ''' belong to the most recent plan validity whose reference year is no later than
    ''' parAnoVigencia. Returns True only when the query succeeds.
    ''' </summary>
    Public Function ObterValoresConfiguracaoNatReceitaXConta(parID As Integer,
                                                             parID_Configuracao_Natureza_VigenciaUsuario As Integer,
                                                             parID_Configuracao_Natureza_VigenciaOrigem As Integer,
                                                             parAnoVigencia As Integer,
                                                             parDados As clsContainer) As Boolean

        Dim objRs As DAORecordset

        If supConsultaSQL("SELECT * FROM CONFIGURACAO_NATUREZA_RECEITA" &
                          " WHERE ID_NATUREZA_RECEITA = " & parID &
                          " AND ID_CONTA_CONTABIL IN ( " &
                          " SELECT DISTINCT OCORRENCIA.cdContaContabil " &
                          " FROM ( " &
                          " SELECT PCO.* " &
                          " FROM PPAPlanoContaOcorrencia PCO " &
                          " WHERE Year(PCO.dtAlteracao) <= " & parAnoVigencia &
                          " AND idSituacao = 0 " &
                          " AND dtAlteracao = ( " &
                          " SELECT MAX(dtAlteracao) " &
                          " FROM PPAPlanoContaOcorrencia PO " &
                          " WHERE PO.cdContaContabil = PCO.cdContaContabil " &
                          " AND Year(PO.dtAlteracao) <= " & parAnoVigencia &
                          " ) " &
                          " ) OCORRENCIA " &
                          " INNER Join PPAPlanoConta PC ON PC.cdContaContabil = OCORRENCIA.cdContaContabil " &
                          " INNER Join( " &
                          " SELECT TOP 1 PCV.idPlanoContaVigencia " &
                          " FROM PPAPlanoContaVigencia PCV " &
                          " WHERE Year(PCV.dtReferencia) <= " & parAnoVigencia &
                          " ORDER BY dtReferencia DESC " &
                          " ) VIGENCIA ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia) " &
                          $" And CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA IN ({parID_Configuracao_Natureza_VigenciaUsuario},{parID_Configuracao_Natureza_VigenciaOrigem})",
                          0, glbDataBasePAODBC, objRs) Then
            ' Field definitions are loaded before the rows so parDados matches the SELECT *
            ' columns.
            parDados.LoadFieldsFromRecordset(objRs)
            parDados.LoadFromRecordset(objRs, False)
            ObterValoresConfiguracaoNatReceitaXConta = True

        End If

    End Function

    ''' <summary>
    ''' Same save-reload-backup sequence as GravarConfiguracaoReceitaConta, applied to the validity
    ''' table, with the key kept on ID for the reload.
    ''' </summary>
    Public Function GravarConfiguracaoReceitaConta_Vigencia(parListaConfiguracao As clsContainer) As Boolean

        Try
            Dim objContainerDB As New clsContainerDB
            Dim objCripto = New CriptoGlobal
            objCripto.Inicializar(enuCriptoTabela.CONFIGURACAO_NATUREZA_RECEITA)
            GravarConfiguracaoReceitaConta_Vigencia = False
            objContainerDB.Inicializar("CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA", enuBancoFinanceira.Financeira)
            objContainerDB.CamposChave = "ID"
            objContainerDB.GeraId = True
            objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
            objContainerDB.Data.LoadFromContainer(parListaConfiguracao)
            If Not objContainerDB.Executar() Then
                objContainerDB = Nothing
                Exit Function
            End If
            objContainerDB.CamposChave = "ID"
            If Not objContainerDB.CarregaTodosRegistrosTabela() Then Exit Function
            parListaConfiguracao.FieldByName("ID").AsInteger = objContainerDB.FieldByName("ID").AsInteger
            If Not objCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(objContainerDB) Then Exit Function
            GravarConfiguracaoReceitaConta_Vigencia = True
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Loads every validity row whose end date falls in year parVigencia, for both origin flags.
    ''' Returns False only when the query fails.
    ''' </summary>
    Public Function ObterValoresConfiguracaoNatReceitaXConta_Vigencia(parVigencia As Integer, parDados As clsContainer) As Boolean

        Dim objRs As DAORecordset

        If Not supConsultaSQL("SELECT * FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA" &
                              " WHERE YEAR(DATA_FINAL_VIGENCIA) = " & parVigencia,
                              0, glbDataBasePAODBC, objRs) Then
            ObterValoresConfiguracaoNatReceitaXConta_Vigencia = False
        Else
            parDados.LoadFieldsFromRecordset(objRs)
            parDados.LoadFromRecordset(objRs, False)
            ObterValoresConfiguracaoNatReceitaXConta_Vigencia = True
        End If

    End Function

    ''' <summary>
    ''' Finds the validity ID by origin and exact end date, with single quotes doubled in the
    ''' origin. It returns 0 when the query fails and the default 0 when no row matches.
    ''' </summary>
    Public Function ObterIDVigencia(parConfiguracaoOrigem As String, parDtVigencia As Date) As Integer

        Dim objRs As DAORecordset

        If Not supConsultaSQL("SELECT ID " &
                              "  FROM CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA" &
                              " WHERE configuracao_origem = '" & Replace(parConfiguracaoOrigem, "'", "''") & "'" &
                              "   AND data_final_vigencia = " & funSQLAjustaData(parDtVigencia),
                              0, glbDataBasePAODBC, objRs) Then
            ObterIDVigencia = 0
        Else
            If Not objRs.EOF Then
                ObterIDVigencia = objRs.Fields("Id").Value
            End If
            objRs.Close()
        End If

    End Function

    ''' <summary>
    ''' Lists each distinct account and account type used in validities covering parDataVigencia
    ''' whose account has idSituacao 1 in the all-situations account view. Rows of both origins are
    ''' included, ordered by account level and type.
    ''' </summary>
    Public Function ObterConfigNRXContaContabilDesativada(parDataVigencia As Date, parDados As clsContainer) As Boolean

        Dim objRs As DAORecordset
        Dim strSQL As String = "SELECT DISTINCT cdContaContabil ,cdNivelContabil, dsConta, TIPO_CONTA_CONFIGURACAO_RECEITA.ID, TIPO_CONTA_CONFIGURACAO_RECEITA.DESCRICAO "

        strSQL &= " FROM CONFIGURACAO_NATUREZA_RECEITA CFR "
        strSQL &= " INNER Join " & glbPrefixoSql & "CPE" & CStr(glbExercicio) & ".dbo.DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DCC "
        strSQL &= " On DCC.cdcontacontabil = CFR.ID_CONTA_CONTABIL "
        strSQL &= " INNER Join CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV "
        strSQL &= " On CFRV.ID = CFR.ID_CONFIGURACAO_VIGENCIA "
        strSQL &= " INNER JOIN TIPO_CONTA_CONFIGURACAO_RECEITA ON CFR.ID_TIPO_CONTA = TIPO_CONTA_CONFIGURACAO_RECEITA.ID "
        ' The date filter is part of the join to the type table, and with inner joins it still
        ' restricts the whole result.
        strSQL &= " And " & funSQLAjustaData(parDataVigencia) & " BETWEEN CFRV.DATA_INICIO_VIGENCIA AND CFRV.DATA_FINAL_VIGENCIA "
        strSQL &= " WHERE DCC.idSituacao = 1 "
        strSQL &= " ORDER BY cdNivelContabil, TIPO_CONTA_CONFIGURACAO_RECEITA.ID "

        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRs) Then

            ObterConfigNRXContaContabilDesativada = False

        Else

            parDados.LoadFieldsFromRecordset(objRs)
            parDados.LoadFromRecordset(objRs, False)
            ObterConfigNRXContaContabilDesativada = True

        End If

    End Function

    ''' <summary>
    ''' Lists the distinct accounts of type 'S' used by configuration rows in validities covering
    ''' parDataVigencia, both origins included, ordered by account level.
    ''' </summary>
    Public Function ObterConfigNRXContaContabilSintetica(parDataVigencia As Date, parDados As clsContainer) As Boolean

        Dim objRs As DAORecordset
        Dim strSQL As String = "SELECT DISTINCT cdContaContabil, cdNivelContabil, dsConta From CONFIGURACAO_NATUREZA_RECEITA CFR "

        strSQL &= " INNER JOIN " & glbPrefixoSql & "CPE" & CStr(glbExercicio) & ".dbo.DATAVIEW_CONTA_CONTABIL DCC "
        strSQL &= " On DCC.cdcontacontabil = CFR.ID_CONTA_CONTABIL "
        strSQL &= " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV "
        strSQL &= " On CFRV.ID = CFR.ID_CONFIGURACAO_VIGENCIA "
        strSQL &= " And " & funSQLAjustaData(parDataVigencia) & " BETWEEN CFRV.DATA_INICIO_VIGENCIA AND CFRV.DATA_FINAL_VIGENCIA "
        strSQL &= " WHERE DCC.idTipoConta = 'S'"
        strSQL &= " ORDER BY cdNivelContabil"

        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRs) Then
            ObterConfigNRXContaContabilSintetica = False
        Else
            parDados.LoadFieldsFromRecordSet(objRs)
            parDados.LoadFromRecordset(objRs, False)
            ObterConfigNRXContaContabilSintetica = True
        End If

    End Function

    ''' <summary>
    ''' Looks up the account configured for this nature and account type under origin 'N' in a
    ''' validity whose year range covers glbExercicio - 1. If one is found, the account is loaded
    ''' through ConsultaContaSrv and replaces parNovaContaContabil. Otherwise the parameter is left
    ''' untouched. Returns False only when ConsultaContaSrv fails to initialise.
    ''' </summary>
    Public Function ObterContaContabilVigenciaAnterior(ByRef parNovaContaContabil As ContaContabil, parIDTipoConta As Integer, parIDNaturezaReceita As Integer) As Boolean

        Dim intContaContabil As Integer
        Dim objConsultaContaSrv = New ConsultaContaSrv

        intContaContabil = supValorSQL("SELECT config.ID_CONTA_CONTABIL" &
                                       " FROM CONFIGURACAO_NATUREZA_RECEITA  config" &
                                       " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA vigencia " &
                                       "         ON (vigencia.ID = config.ID_CONFIGURACAO_VIGENCIA)" &
                                       " WHERE " & glbExercicio - 1 & " BETWEEN YEAR(vigencia.DATA_INICIO_VIGENCIA) " &
                                       "                                    AND YEAR(vigencia.DATA_FINAL_VIGENCIA)" &
                                       "   AND vigencia.CONFIGURACAO_ORIGEM = 'N'" &
                                       "   AND config.ID_NATUREZA_RECEITA = " & parIDNaturezaReceita &
                                       "   AND config.ID_TIPO_CONTA = " & parIDTipoConta,
                                       enuDataBase.Financeira,
                                       glbDataBasePAODBC,
                                       "ID_CONTA_CONTABIL")

        ' Only a positive account ID triggers the load. Zero or less keeps the caller's account
        ' and still returns True.
        If intContaContabil > 0 Then
            If Not objConsultaContaSrv.Inicializar() Then
                ObterContaContabilVigenciaAnterior = False
                Exit Function
            End If
            Dim objContaContabil As ContaContabil = objConsultaContaSrv.ObterContaContabilPorId(intContaContabil)
            If Not objContaContabil Is Nothing Then
                parNovaContaContabil = objContaContabil
            End If
        End If

        ObterContaContabilVigenciaAnterior = True

    End Function

    ''' <summary>
    ''' The check is whether any row exists for this nature in the validity covering glfDataVigencia
    ''' under the current origin flag. TOP 1 stops at the first match.
    ''' </summary>
    Public Function ExisteRegistroAlteradoPeloUsuario(parNaturezaReceita As Natureza) As Boolean
        'Esta função verifica a existência de registros de configuração de Natureza de Receita alterados pelo usuário
        Return supExisteSQL(" SELECT TOP 1 1 QTD FROM CONFIGURACAO_NATUREZA_RECEITA CFR" &
                            " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV" &
                            "         ON CFRV.ID = CFR.ID_CONFIGURACAO_VIGENCIA " &
                            "      WHERE '" & glfDataVigencia & "' BETWEEN CFRV.DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA " &
                            "        AND CFRV.CONFIGURACAO_ORIGEM = '" & glfConfiguracaoOrigem & "'" &
                            "        AND CFR.ID_NATUREZA_RECEITA = " & parNaturezaReceita.idNatureza,
                            0, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Reads the previous exercise's views, pairs them with the validity covering the date one year
    ''' before glfDataVigencia, and filters on the current origin flag. The type and validity joins
    ''' mean only rows with a known account type and a covering period count.
    ''' </summary>
    Friend Function VerificarConfiguracaoVigenciaAnterior() As Boolean

        'Esta função verifica se há registro de configuração da Vigência Anterior, para detectar
        ' se as configurações devem ser copiadas (caso já tenha sido copiada, não exibir a opção ao usuário)
        Dim dtVigenciaAnterior As Date = glfDataVigencia.AddYears(-1)

        Return supExisteSQL("SELECT TOP 1 1 " &
                            " FROM " & FugObterNomeBancoDados(CShort(glbExercicio - 1), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_NATUREZA_RECEITA DNR" &
                            " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA CONFIGURACAO_NATUREZA_RECEITA" &
                            "         ON DNR.IdNaturezaReceita = CONFIGURACAO_NATUREZA_RECEITA.ID_NATUREZA_RECEITA " &
                            " INNER JOIN " & FugObterNomeBancoDados(CShort(glbExercicio - 1), enuBancoFinanceira.reinfBase) & ".dbo.DATAVIEW_CONTA_CONTABIL DCC" &
                            "         ON DCC.cdcontacontabil = CONFIGURACAO_NATUREZA_RECEITA.ID_CONTA_CONTABIL " &
                            " INNER JOIN TIPO_CONTA_CONFIGURACAO_RECEITA TCCR " &
                            "         ON TCCR.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_TIPO_CONTA " &
                            " INNER JOIN CONFIGURACAO_NATUREZA_RECEITA_VIGENCIA CFRV" &
                            "         ON CFRV.ID = CONFIGURACAO_NATUREZA_RECEITA.ID_CONFIGURACAO_VIGENCIA " &
                            String.Format(" AND '{0}' BETWEEN CFRV.DATA_INICIO_VIGENCIA AND DATA_FINAL_VIGENCIA ", Format6(dtVigenciaAnterior, "dd/mm/yyyy")) &
                            " AND CFRV.CONFIGURACAO_ORIGEM = '" & glfConfiguracaoOrigem & "'",
                            0, glbDataBasePAODBC)

    End Function

End Class
