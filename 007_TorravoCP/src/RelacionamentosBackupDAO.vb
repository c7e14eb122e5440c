' Keeps versioned XML snapshots of four relationship tables in RELACIONAMENTOS_BACKUP, prunes old
' ones and restores a chosen one. DefineGlobais must run first because it fills the per-table
' fields (backup table, view, column names, crypto enumerator) that every SQL builder here reads.
' GravarBackupRelacionamentosTabela calls it itself; the other table-specific methods rely on an
' earlier call. A snapshot is written only when the view's latest change date or row count differs
' from what is already stored for the same table, exercise, origin and version. A restore runs
' inside one transaction: it empties the live and backup tables for the rows matched through the
' view, then re-inserts each XML row through a container insert.
Imports CP.Cripto
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Servico.DAOContainerDB


Public Class RelacionamentosBackupDAO
    ''' <summary>
    ''' Release number written into NUMERO_VERSAO of each new snapshot row. The pruning queries sort
    ''' by that column.
    ''' </summary>
    Private numeroRelease As String
    ''' <summary>
    ''' Live table name. It is also the DESCRICAO_TABELA key of the snapshots and the element name
    ''' used inside their XML.
    ''' </summary>
    Private NomeTabela As String
    ''' <summary>
    ''' Companion table that a restore clears together with the live table.
    ''' </summary>
    Private NomeTabelaBackup As String
    ''' <summary>
    ''' Passed to CriptoGlobal.Inicializar during a restore so the backup structure of each
    ''' re-inserted row can be rebuilt.
    ''' </summary>
    Private EnuNomeTabelas As GARMETIX.Financeira.Dominio.enuCriptoTabela
    Private ColunaId As String
    Private ColunaIdTorravo As String
    Private ColunaBaseOrigem As String
    ''' <summary>
    ''' Read on the movement database for the change statistics. Elsewhere it is joined across
    ''' databases as glbPrefixoSql &amp; "CPE" &amp; exercise &amp; ".." &amp; View.
    ''' </summary>
    Private View As String
    ''' <summary>
    ''' View column that is matched against the live table's ID column.
    ''' </summary>
    Private IdView As String
    ''' <summary>
    ''' A row belongs to the exercise when glbExercicio lies between YEAR of this column and YEAR of
    ''' DataFinalView. For example, start year Y-2 and end year Y+1 qualify for exercise Y, but end
    ''' year Y-1 does not.
    ''' </summary>
    Private DataInicioView As String
    Private DataFinalView As String
    ''' <summary>
    ''' View column filtered by the origin code, but only when the code is greater than zero.
    ''' </summary>
    Private OrigemView As String

    Public Sub New(parNumeroRelease As String)
        numeroRelease = parNumeroRelease
    End Sub
    ''' <summary>
    ''' Sets every per-table field from the table name. An unrecognised name changes only NomeTabela
    ''' and leaves the other fields as the previous call set them, or Nothing on a fresh instance.
    ''' </summary>
    Public Sub DefineGlobais(parNomeTabela As String)
        NomeTabela = parNomeTabela
        Select Case parNomeTabela
            Case "PLANO_CONTA_RELACIONAMENTO"
                NomeTabelaBackup = "PLANO_CONTA_RELACIONAMENTO_BACKUP"
                EnuNomeTabelas = enuCriptoTabela.PlanoContaRelacionamento
                ColunaId = "ID_PLANO_CONTA"
                ColunaIdTorravo = "ID_PLANO_CONTA_TORRAVO"
                ' Only this table names its base-origin column IN_BASE_ORIGEM. The other three use
                ' BASE_ORIGEM.
                ColunaBaseOrigem = "IN_BASE_ORIGEM"
                View = "DATAVIEW_Plano_Conta_Relacionada"
                IdView = "ID_RELACIONAMENTO_PLANO_CONTA"
                DataInicioView = "DATA_INICIO_PLANO_CONTA"
                DataFinalView = "DATA_FINAL_PLANO_CONTA"
                OrigemView = "ID_PLANO_CONTA_ORIGEM"
            Case "NATUREZA_DESPESA_RELACIONAMENTO"
                NomeTabelaBackup = "NATUREZA_DESPESA_RELACIONAMENTO_BACKUP"
                EnuNomeTabelas = enuCriptoTabela.NaturezaDespesaRelacionamento
                ColunaId = "ID_NATUREZA"
                ColunaIdTorravo = "ID_NATUREZA_DESPESA_TORRAVO"
                ColunaBaseOrigem = "BASE_ORIGEM"
                View = "DATAVIEW_Natureza_Despesa_Relacionada"
                IdView = "ID_RELACIONAMENTO_DESPESA"
                DataInicioView = "DATA_INICIO_NATUREZA"
                DataFinalView = "DATA_FINAL_NATUREZA"
                OrigemView = "ID_NATUREZA_ORIGEM"
            Case "NATUREZA_RECEITA_RELACIONAMENTO"
                NomeTabelaBackup = "NATUREZA_RECEITA_RELACIONAMENTO_BACKUP"
                EnuNomeTabelas = enuCriptoTabela.NaturezaReceitaRelacionamento
                ' The two natureza tables share the id and date columns and differ only in the
                ' second id column, the view and the view's relationship id.
                ColunaId = "ID_NATUREZA"
                ColunaIdTorravo = "ID_NATUREZA_RECEITA_TORRAVO"
                ColunaBaseOrigem = "BASE_ORIGEM"
                View = "DATAVIEW_Natureza_Receita_Relacionada"
                IdView = "ID_RELACIONAMENTO_RECEITA"
                DataInicioView = "DATA_INICIO_NATUREZA"
                DataFinalView = "DATA_FINAL_NATUREZA"
                OrigemView = "ID_NATUREZA_ORIGEM"
            Case "FONTEDESTINACAO_RELACIONAMENTO"
                NomeTabelaBackup = "FONTEDESTINACAO_RELACIONAMENTO_BACKUP"
                EnuNomeTabelas = enuCriptoTabela.FonteDestinacaoRelacionamento
                ColunaId = "ID_FONTEDESTINACAO"
                ' The fund-source table keys its second id on cdFonteRecurso and also carries
                ' cdAplicacao, which the save and restore code add as a special case.
                ColunaIdTorravo = "cdFonteRecurso"
                ColunaBaseOrigem = "BASE_ORIGEM"
                View = "DATAVIEW_Fonte_Destinacao_Relacionada"
                IdView = "ID_RELACIONAMENTO_FONTE_DESTINACAO"
                DataInicioView = "DATA_INICIO_FONTE_DESTINACAO"
                DataFinalView = "DATA_FINAL_FONTE_DESTINACAO"
                OrigemView = "ID_FONTE_DESTINACAO_ORIGEM"
        End Select
    End Sub

    ''' <summary>
    ''' Writes version-2 snapshots for every origin used by the table. For example,
    ''' NATUREZA_DESPESA_RELACIONAMENTO produces up to four snapshots, with origins 2, 1, 4 and 5 in
    ''' that order. It stops at the first failure, so snapshots already written for earlier origins
    ''' remain. A table name not listed here writes nothing and returns True.
    ''' </summary>
    Friend Function GravarBackupRelacionamentosTabela(parNomeTabela As String) As Boolean
        DefineGlobais(parNomeTabela)
        Select Case parNomeTabela
            Case "PLANO_CONTA_RELACIONAMENTO"
                ' Origin 2 is requested first for every table. The plan-of-accounts table uses
                ' only that origin.
                If Not funGravaBackupRelacionamento(2, 2) Then
                    Return False
                End If
            Case "NATUREZA_DESPESA_RELACIONAMENTO", "NATUREZA_RECEITA_RELACIONAMENTO"
                If Not funGravaBackupRelacionamento(2, 2) Then
                    Return False
                End If
                If Not funGravaBackupRelacionamento(2, 1) Then 'Siope
                    Return False
                End If
                If Not funGravaBackupRelacionamento(2, 4) Then 'Siops
                    Return False
                End If
                If Not funGravaBackupRelacionamento(2, 5) Then 'Sigfis
                    Return False
                End If
            Case "FONTEDESTINACAO_RELACIONAMENTO"
                If Not funGravaBackupRelacionamento(2, 2) Then
                    Return False
                End If
                If Not funGravaBackupRelacionamento(2, 5) Then 'Sigfis
                    Return False
                End If
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Returns True without writing when the live table is missing, when the view has no qualifying
    ''' rows, or when an identical snapshot already exists. Returns False only when a query or the
    ''' insert fails. An origin of zero or less drops the origin filter from both the statistics
    ''' query and the XML query.
    ''' </summary>
    Private Function funGravaBackupRelacionamento(parVersaoBackup As Integer, parOrigemBackup As Integer) As Boolean
        Dim vtmpSQL As String
        Dim vctrRecordset As DAORecordset
        Dim dtmpDataUltimaAlteracao As DateTime
        Dim intmpContador As Integer

        ' A missing table counts as success, so the caller moves on to the next origin or table.
        If fugExisteTabela(NomeTabela, glbDataBasePAODBC) Then


            '   Selecionado a data de quando ocorreu a última alteração da tabela e o número de registros, pois o PPA (sql server) não possui RowVersion
            '   É possível ocorrer o caso em que ocorre uma alteração e depois é retornada a quantidade de registros, gerando um falso-falso positivo de que houve uma alteração escondida, portando não há como identificar as alterações com exatidão por trigger no PPA

            vtmpSQL = "  SELECT MAX(DATA_ALTERACAO_RELACIONAMENTO) DATA_ULTIMA_ALTERACAO, "
            ' Because the query uses only aggregates, it returns exactly one row, so the count can
            ' be read even when nothing matches.
            vtmpSQL = vtmpSQL & "        COUNT(1) CONTADOR "
            vtmpSQL = vtmpSQL & String.Format("  FROM {0} ", View)
            vtmpSQL = vtmpSQL & String.Format(" WHERE {0} BETWEEN YEAR({1}) AND YEAR({2}) ", glbExercicio, DataInicioView, DataFinalView)
            ' Only rows with base origin 'N' are considered, the same rows the restore later
            ' deletes and re-inserts.
            vtmpSQL = vtmpSQL & "   AND BASE_ORIGEM = 'N'"
            If parOrigemBackup > 0 Then
                vtmpSQL = vtmpSQL & String.Format(" And {0} = {1}", OrigemView, parOrigemBackup)
            End If

            ' These statistics come from the movement database. The duplicate check and the insert
            ' below run on the PA database.
            If Not supConsultaSQL(vtmpSQL, 512, glbDatabaseMvtoODBC, vctrRecordset) Then
                Return False
            End If

            'Verifica se existe dados no Portal a serem comparados
            If CInt(vctrRecordset("CONTADOR").Value) = 0 Then
                ' No qualifying rows means there is nothing to compare or save, which is treated
                ' as success.
                Return True
            End If
            dtmpDataUltimaAlteracao = vctrRecordset("DATA_ULTIMA_ALTERACAO").Value
            intmpContador = vctrRecordset("CONTADOR").Value

            ' Ranks the stored version-2 snapshots of this table, exercise and origin by
            ' DATA_BACKUP within each last-change date, keeping the newest per date. A hit on that
            ' newest row with the same date and count means nothing visible changed. For example,
            ' if the view still reports the stored date but N-1 rows instead of N, no row matches
            ' and a new snapshot is written.
            vtmpSQL = " SELECT 1 "
            vtmpSQL = vtmpSQL & "  FROM (SELECT DATA_ULTIMA_ALTERACAO, "
            vtmpSQL = vtmpSQL & "               QUANTIDADE_REGISTROS, "
            vtmpSQL = vtmpSQL & "               ROW_NUMBER() OVER (PARTITION BY DATA_ULTIMA_ALTERACAO ORDER BY RB.DATA_BACKUP DESC) AS RN "
            vtmpSQL = vtmpSQL & "          FROM RELACIONAMENTOS_BACKUP RB "
            vtmpSQL = vtmpSQL & String.Format("        WHERE RB.VERSAO_BACKUP = {0} ", parVersaoBackup)
            vtmpSQL = vtmpSQL & String.Format("          AND RB.EXERCICIO = {0} ", glbExercicio)
            vtmpSQL = vtmpSQL & String.Format("          AND RB.ORIGEM_BACKUP = {0} ", parOrigemBackup)
            vtmpSQL = vtmpSQL & String.Format("          AND RB.DESCRICAO_TABELA = {0}) BKP ", funSQLAjustaString_SQLSemConversao(NomeTabela))
            vtmpSQL = vtmpSQL & " WHERE BKP.RN = 1 "
            vtmpSQL = vtmpSQL & String.Format("  AND BKP.DATA_ULTIMA_ALTERACAO = {0} ", funSQLAjustaData_SQLSemConversao(dtmpDataUltimaAlteracao))
            vtmpSQL = vtmpSQL & String.Format("  AND BKP.QUANTIDADE_REGISTROS = {0} ", intmpContador)

            ' The insert runs only when the duplicate check found nothing.
            If Not supExisteSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                ' Records the statistics read above and uses GETDATE() as the backup time, so the
                ' next run's duplicate check compares against this row.
                vtmpSQL = "  INSERT INTO RELACIONAMENTOS_BACKUP "
                vtmpSQL = vtmpSQL & "        (DESCRICAO_TABELA, "
                vtmpSQL = vtmpSQL & "         NUMERO_VERSAO, "
                vtmpSQL = vtmpSQL & "         DATA_BACKUP, "
                vtmpSQL = vtmpSQL & "         VERSAO_BACKUP, "
                vtmpSQL = vtmpSQL & "         EXERCICIO, "
                vtmpSQL = vtmpSQL & "         ORIGEM_BACKUP, "
                vtmpSQL = vtmpSQL & "         DATA_ULTIMA_ALTERACAO, "
                vtmpSQL = vtmpSQL & "         QUANTIDADE_REGISTROS, "
                vtmpSQL = vtmpSQL & "         XML "
                vtmpSQL = vtmpSQL & "         )VALUES( "
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", funSQLAjustaString_SQLSemConversao(NomeTabela))
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", funSQLAjustaString_SQLSemConversao(numeroRelease))
                vtmpSQL = vtmpSQL & "         GETDATE(), "
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", parVersaoBackup)
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", glbExercicio)
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", parOrigemBackup)
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", funSQLAjustaDataHora_SQLSemConversao(dtmpDataUltimaAlteracao))
                vtmpSQL = vtmpSQL & String.Format("        {0}, ", intmpContador)
                ' The XML column is filled by a correlated subquery over the live table joined to
                ' the exercise database's view. It selects exactly the columns the restore reads
                ' back, without the live ID, so restored rows receive new IDs.
                vtmpSQL = vtmpSQL & String.Format("        (Select TR.{0}, ", ColunaId)
                vtmpSQL = vtmpSQL & String.Format("                TR.{0}, ", ColunaIdTorravo)
                ' Must stay in step with the cdAplicacao handling in RecuperaBackup, which reads
                ' this element back.
                If NomeTabela = "FONTEDESTINACAO_RELACIONAMENTO" Then
                    vtmpSQL = vtmpSQL & vbTab & vbTab & "        TR.cdAplicacao, "
                End If
                vtmpSQL = vtmpSQL & "                 TR.DATA_INICIO_VIGENCIA, "
                vtmpSQL = vtmpSQL & "                 TR.DATA_FINAL_VIGENCIA, "
                vtmpSQL = vtmpSQL & "                 TR.DATA_ALTERACAO, "
                vtmpSQL = vtmpSQL & String.Format("                TR.{0}, ", ColunaBaseOrigem)
                vtmpSQL = vtmpSQL & "                 TR.CD_USUARIO "
                vtmpSQL = vtmpSQL & String.Format("           FROM {0} TR, ", NomeTabela)
                vtmpSQL = vtmpSQL & String.Format("                {0}CPE{1}..{2} VR ", glbPrefixoSql, glbExercicio, View)
                ' Joins on the live ID. It keeps only base-origin 'N' rows and applies the same
                ' exercise-year and origin filters as the statistics query.
                vtmpSQL = vtmpSQL & String.Format("          WHERE TR.ID = VR.{0} AND TR.{1} = 'N'", IdView, ColunaBaseOrigem)
                vtmpSQL = vtmpSQL & String.Format("            AND {0} BETWEEN YEAR({1}) AND YEAR({2})", glbExercicio, DataInicioView, DataFinalView)
                If parOrigemBackup > 0 Then
                    vtmpSQL = vtmpSQL & String.Format("        AND VR.{0} = {1}", OrigemView, parOrigemBackup)
                End If
                ' FOR XML PATH and ROOT both use the table name, so each row becomes a child
                ' element with that name under a root of the same name. RecuperaBackup relies on
                ' this two-level shape in its XPath.
                vtmpSQL = vtmpSQL & String.Format("        FOR XML PATH({0}), ROOT({1}) ", funSQLAjustaString_SQLSemConversao(NomeTabela), funSQLAjustaString_SQLSemConversao(NomeTabela))
                vtmpSQL = vtmpSQL & "           ) "
                vtmpSQL = vtmpSQL & "          ) "


                If Not supExecutaSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                    Return False
                End If
            End If


        End If


        Return True

    End Function

    ''' <summary>
    ''' Prunes snapshots by release number and does not depend on DefineGlobais. It returns False
    ''' only when the delete fails.
    ''' </summary>
    Friend Function DeletarBackupRelacionamentosTabela() As Boolean
        Dim vtmpSQL As String

        ' While any VERSAO_BACKUP = 1 row exists, only those rows are pruned. A row is kept when
        ' its release number is among the seven highest distinct ones across the whole table.
        ' Version-2 rows are not touched in this branch.
        If supExisteSQL("SELECT 1 FROM RELACIONAMENTOS_BACKUP WHERE VERSAO_BACKUP = 1", 512, glbDataBasePAODBC) Then
            vtmpSQL = " DELETE FROM RELACIONAMENTOS_BACKUP WHERE VERSAO_BACKUP = 1 AND numero_versao NOT IN "
            vtmpSQL = vtmpSQL & "(SELECT DISTINCT TOP 7 numero_versao FROM RELACIONAMENTOS_BACKUP ORDER BY numero_versao DESC) "
            If Not supExecutaSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                Return False
            End If
        Else 'Atende a migração da RELEASE V.2024-01 para V.2024-02 onde foram criados backups com a coluna VERSAO_BACKUP = 1, para mudar o formato da coluna XML
            ' When no version-1 rows remain, the correlated subquery keeps, for each table, origin
            ' and exercise group, the rows belonging to that group's seven highest release numbers
            ' and deletes the rest.
            vtmpSQL = " DELETE FROM RELACIONAMENTOS_BACKUP WHERE numero_versao NOT IN "
            vtmpSQL = vtmpSQL & "(SELECT DISTINCT TOP 7 numero_versao FROM RELACIONAMENTOS_BACKUP B "
            vtmpSQL = vtmpSQL & "  WHERE RELACIONAMENTOS_BACKUP.DESCRICAO_TABELA = B.DESCRICAO_TABELA AND RELACIONAMENTOS_BACKUP.ORIGEM_BACKUP = B.ORIGEM_BACKUP "
            vtmpSQL = vtmpSQL & "    AND RELACIONAMENTOS_BACKUP.EXERCICIO = B.EXERCICIO ORDER BY numero_versao DESC) "
            If Not supExecutaSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Restores the snapshot with the given ID into the table chosen by DefineGlobais. If the ID
    ''' has no row, nothing changes and the method returns True. The origin code narrows the rows
    ''' deleted, and the enumerator value only labels the log entry.
    ''' </summary>
    Friend Function RecuperaBackup(parOrigemBackup As Integer, parIdBackup As Integer, parTipoRelacionamentoBkp As TipoRelacionamentoBackup) As Boolean
        Dim vctrRecordset As DAORecordset
        Dim vtmpSQL As String

        vtmpSQL = funBuscaSQLBackupPorId(parIdBackup)

        If Not supConsultaSQL(vtmpSQL, 512, glbDataBasePAODBC, vctrRecordset) Then
            Return False
        End If

        Try
            If Not vctrRecordset.EOF Then

                ' The transaction and the multi-user lock are taken before anything is deleted, so
                ' the deletes and inserts below commit together or not at all.
                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                ' Clears the companion backup table first, using the same view filter as the
                ' live-table delete below.
                vtmpSQL = String.Format("  DELETE {0}  ", NomeTabelaBackup)
                vtmpSQL = vtmpSQL & String.Format("  WHERE EXISTS ( SELECT 1 FROM {0}CPE{1}..{2} VR ", glbPrefixoSql, glbExercicio, View)
                vtmpSQL = vtmpSQL & String.Format("                  WHERE {0}.ID = VR.{1} AND VR.BASE_ORIGEM = 'N'", NomeTabelaBackup, IdView)
                If parOrigemBackup > 0 Then
                    vtmpSQL = vtmpSQL & String.Format("                AND VR.{0} = {1}", OrigemView, parOrigemBackup)
                End If
                vtmpSQL = vtmpSQL & String.Format("                    AND {0} BETWEEN YEAR({1}) AND YEAR({2}))", glbExercicio, DataInicioView, DataFinalView)

                If Not supExecutaSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                    Return False
                End If

                ' Removes the live rows that the snapshot will replace: base origin 'N' in the
                ' view, within the exercise years and, when the origin is above zero, of that
                ' origin.
                vtmpSQL = String.Format("  DELETE {0}  ", NomeTabela)
                vtmpSQL = vtmpSQL & String.Format("  WHERE EXISTS ( SELECT 1 FROM {0}CPE{1}..{2} VR ", glbPrefixoSql, glbExercicio, View)
                vtmpSQL = vtmpSQL & String.Format("                  WHERE {0}.ID = VR.{1} AND VR.BASE_ORIGEM = 'N'", NomeTabela, IdView)
                If parOrigemBackup > 0 Then
                    vtmpSQL = vtmpSQL & String.Format("                AND VR.{0} = {1}", OrigemView, parOrigemBackup)
                End If
                vtmpSQL = vtmpSQL & String.Format("                    AND {0} BETWEEN YEAR({1}) AND YEAR({2}))", glbExercicio, DataInicioView, DataFinalView)

                If Not supExecutaSQL(vtmpSQL, 512, glbDataBasePAODBC) Then
                    Return False
                End If

                Dim vebrCriptoGlobal As New CriptoGlobal()
                vebrCriptoGlobal.Inicializar(EnuNomeTabelas)

                Dim vebrContainerDB As New clsContainerDB
                vebrContainerDB.Inicializar(NomeTabela, enuBancoFinanceira.PPA, 512)

                ' The container generates each new ID itself because the snapshot XML carries no
                ' ID. The field list below must match the elements read in the loop.
                vebrContainerDB.GeraId = True
                vebrContainerDB.CamposChave = "ID"
                vebrContainerDB.Servico = enumContainerDBServico.enuInsert
                vebrContainerDB.Data.AddField("ID", enuContainerDataType.PDAInteiro)
                vebrContainerDB.Data.AddField(ColunaId, enuContainerDataType.PDAInteiro)
                vebrContainerDB.Data.AddField(ColunaIdTorravo, enuContainerDataType.PDAInteiro)
                If (NomeTabela = "FONTEDESTINACAO_RELACIONAMENTO") Then
                    vebrContainerDB.Data.AddField("cdAplicacao", enuContainerDataType.PDAInteiro)
                End If
                vebrContainerDB.Data.AddField(ColunaBaseOrigem, enuContainerDataType.PDAString)
                vebrContainerDB.Data.AddField("CD_USUARIO", enuContainerDataType.PDAString)
                vebrContainerDB.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.PDAData)
                vebrContainerDB.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.PDAData)
                vebrContainerDB.Data.AddField("DATA_ALTERACAO", enuContainerDataType.PDAData)

                Dim vterXmlDocument As New Xml.XmlDocument()
                vterXmlDocument.LoadXml(vctrRecordset("XML").Value)


                ' Selects each row element under the root, both named after the table, as produced
                ' by FOR XML PATH/ROOT. In SQL Server, a NULL column is omitted from that XML, so
                ' SelectSingleNode returns Nothing and reading InnerText throws into the Catch,
                ' which rolls back.
                For Each vterNode As Xml.XmlNode In vterXmlDocument.SelectNodes(String.Format("descendant::{0}/{0}", NomeTabela))

                    ' The same container is reused for every row. Each pass overwrites every field
                    ' before Executar, so no value leaks from the previous row.
                    vebrContainerDB.Item(ColunaId).AsInteger = vterNode.SelectSingleNode(ColunaId).InnerText
                    vebrContainerDB.Item(ColunaIdTorravo).AsInteger = vterNode.SelectSingleNode(ColunaIdTorravo).InnerText
                    If (NomeTabela = "FONTEDESTINACAO_RELACIONAMENTO") Then
                        vebrContainerDB.Item("cdAplicacao").AsInteger = vterNode.SelectSingleNode("cdAplicacao").InnerText
                    End If
                    ' Forced to 'N' because only such rows were captured and deleted.
                    vebrContainerDB.Item(ColunaBaseOrigem).AsString = "N"
                    vebrContainerDB.Item("CD_USUARIO").AsString = vterNode.SelectSingleNode("CD_USUARIO").InnerText
                    vebrContainerDB.Item("DATA_INICIO_VIGENCIA").AsDate = vterNode.SelectSingleNode("DATA_INICIO_VIGENCIA").InnerText
                    vebrContainerDB.Item("DATA_FINAL_VIGENCIA").AsDate = vterNode.SelectSingleNode("DATA_FINAL_VIGENCIA").InnerText
                    vebrContainerDB.Item("DATA_ALTERACAO").AsDate = vterNode.SelectSingleNode("DATA_ALTERACAO").InnerText

                    If Not vebrContainerDB.Executar Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao("Falha inesperada durante a Restauração do Backup")
                    End If

                    ' Rebuilds the crypto backup structure from the row the container just
                    ' inserted, so it must follow Executar.
                    If Not vebrCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(vebrContainerDB) Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao("Falha inesperada durante a Restauração do Backup")
                    End If

                Next

                ' The log entry combines the screen description with the enumerator's description
                ' of the restored relationship type.
                Dim strNomeTela = FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.CM_Consulta_Acesso_Restrito_Sicone)
                Dim vstrDescricao = String.Format("Restaurado backup do relacionamentos - {0}", FuncoesGerais.FugObterDescricaoEnumerador(parTipoRelacionamentoBkp))
                If Not funIncluiLog(Now, strNomeTela, vstrDescricao, "A", enuFormulario.CP_Relacionamento_Backup) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao incluir LOG do relacionamento da Fonte Destinação.")
                    Return False
                End If

                ' The commit happens only after every row has been inserted and the log has been
                ' written.
                sugCommitTrans()

            End If

        Catch ex As Exception
            ' Any exception undoes the deletes and inserts made so far and is passed to
            ' supRetornaErroTraduzido.
            sugRollback()
            supRetornaErroTraduzido(ex, False)
        Finally
            ' The recordset is closed on every path, including the empty result and the exception.
            If vctrRecordset IsNot Nothing Then
                vctrRecordset.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Selects only the XML column of one snapshot, by its primary key.
    ''' </summary>
    Private Function funBuscaSQLBackupPorId(parID As Integer) As String

        Return "  SELECT XML FROM RELACIONAMENTOS_BACKUP " &
            String.Format(" WHERE ID = {0}", parID)
    End Function

    Private Function funBuscaSQLBackupPorDados(parOrigemBackup As Integer, parDataBackup As DateTime) As String
        Return "  SELECT TOP 1 XML FROM RELACIONAMENTOS_BACKUP " &
            String.Format(" WHERE DESCRICAO_TABELA = {0} ", funSQLAjustaString_SQLSemConversao(NomeTabela)) &
            String.Format("   AND DATA_BACKUP <= {0} ", funSQLAjustaData_SQLSemConversao(parDataBackup)) &
            "   AND VERSAO_BACKUP = 2 " &
            String.Format("   AND EXERCICIO <= {0} ", glbExercicio) &
            String.Format("   AND ORIGEM_BACKUP <= {0} ", parOrigemBackup) &
            "  ORDER BY DATA_BACKUP "
    End Function

    ''' <summary>
    ''' Lists the version-2 snapshots of the current table, exercise and origin, oldest first. It
    ''' uses NomeTabela, so DefineGlobais must have run.
    ''' </summary>
    Public Function ObterSQLConsulta(parOrigemBackup As Integer) As String
        Return "  SELECT ID, DESCRICAO_TABELA, NUMERO_VERSAO, DATA_BACKUP, VERSAO_BACKUP, EXERCICIO, ORIGEM_BACKUP, DATA_ULTIMA_ALTERACAO, QUANTIDADE_REGISTROS" &
            "   FROM RELACIONAMENTOS_BACKUP " &
            String.Format(" WHERE DESCRICAO_TABELA = {0} ", funSQLAjustaString_SQLSemConversao(NomeTabela)) &
            "   AND VERSAO_BACKUP = 2 " &
            String.Format("   AND EXERCICIO = {0} ", glbExercicio) &
            String.Format("   AND ORIGEM_BACKUP = {0} ", parOrigemBackup) &
            "  ORDER BY DATA_BACKUP "
    End Function

End Class
