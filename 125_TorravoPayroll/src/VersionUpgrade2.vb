' Applies one upgrade step to a company database. AtualizaVersao5150505 calls a fixed sequence of
' routines that add plain and computed columns, create a table, replace two SQL Server functions,
' rewrite and renumber MotivoAfastamentoIntervalo rows, move cdTipoMovimentoAto codes above 500,
' delete rows matching fixed filters, and store resource files in blob columns of model tables.
' Each routine builds its SQL, often in the shared glbSQL, and runs it through supCreateRecordset.
' Most wrap their work in supBeginTrans and supCommitTrans with supRollback on failure, so the
' caller's sequence carries on. Order matters because later routines read columns that earlier
' ones add, and the version record advances only after supAtualizaVersao returns True.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Module VersionUpgrade2

    ''' <summary>
    ''' Every routine is called unconditionally. Most of them decide for themselves whether their
    ''' change still applies, through AuditaBaseDados checks, row counts or WHERE filters, so they
    ''' can run against a database that already holds part of the change.
    ''' </summary>
    Public Sub AtualizaVersao5150505()
        ' An error raised inside a routine that does not trap it jumps to TrataErro, skipping the
        ' remaining routines and the version update.
        On Error GoTo TrataErro

        ' Inserts the 2015 COMPROVANTERENDIMENTOS_MODELOS row and loads its file; the same routine
        ' is called again just before the version update.
        PortalServidor_ModelosComprovanteRendimentosPadrao()

        zzz_AjustaFichaFinanceiraHeaderSistema_MovimentoContrato()
        zzz_ExcluiDadosReintegrados()

        'versao 5.15.05.05
        VI_CamposCalculadosMesAno_267454()
        zzz_AlteraFuncaoPeriodoFaltasEscala()
        ' Must precede VI_MovimentoAfastamentoReseq_Hist_272006, whose query filters
        ' MotivoAfastamento_Historico on the inAuxilioDoencaINSS column this routine adds.
        VI_MovimentoAfastamentoHistorico_264214()
        ' The rewrite deletes some interval rows and leaves gaps in sqIntervalo; the resequencing
        ' on the next line closes them, so the two must stay in this order.
        VI_MovimentoAfastamento_264214()
        VI_MovimentoAfastamentoReseq_264214()
        ' Joins the two history tables on dtCompetencia, which exists only after
        ' VI_CamposCalculadosMesAno_267454 has added the computed columns earlier in this
        ' sequence.
        VI_MovimentoAfastamentoReseq_Hist_272006()

        'Versao 5.15.05.07
        zzz_GPLib_SOL_269917()

        '---------> final da lib FolhaPagamento
        VI_Exclusao_SefipMovimento_FK_SEFIP_HISTORICO_COMPETENCIA_ZERADO()
        VI_subCria_FC_SLD_RESTITUICAO_PGTO()
        VI_subAjusta_Tipo_Movimento_Ato_Legal()


        'tarefa 270169
        zzz_PortalServidor_ModelosContrachequePadrao_270169()

        'tarefa 277680
        zzz_PortalServidor_ModelosComprovanteRendimentosPadrao2014()
        zzz_PortalServidor_AdicionaTabelaComprovanteRedimentos()

        'Tarefa 268774
        VI_eSocial_Token()

        'tarefa 269918
        subAtualizaTabela_MOTIVOAFASTAMENTO_HISTORICO()

        'tarefa 277985
        VI_SubAlteraTabela_PortalParametros()

        'tarefa 281248
        PortalServidor_ModelosComprovanteRendimentosPadrao()

        'Atualiza o Controle da Base de Dados
        If supAtualizaVersao(5150505, 5150505) Then
            ' Both arguments carry the same code 5150505. AtualizaVersaoEmpresa is reached only
            ' when supAtualizaVersao returns True, so a False result leaves the company version as
            ' it was even though the routines above have run.
            AtualizaVersaoEmpresa(5150505, 5150505)
        End If

' The successful path also falls through this label, so both outcomes end here with nothing
' further done.
TrataErro:

    End Sub

    ''' <summary>
    ''' Appends two lines to locFile: the SQL text currently in glbSQL, then the current Err number
    ''' with its message. It then sets glbRelatorioCancelado to True. The logged SQL matches the
    ''' failing statement only when that statement was built in glbSQL.
    ''' </summary>
    Private Sub subTrataErro()

        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Adds dtHabilitaEmpregador and dtHabilitaEmpregado to eSocial_parametros. Each is added only
    ''' when AuditaBaseDados returns True for the table and False for that column. Both ALTERs share
    ''' one transaction, and a failed ALTER jumps to TrataErro and supRollback.
    ''' </summary>
    Private Sub VI_eSocial_Token()
        On Error GoTo TrataErro

        supBeginTrans()

        If AuditaBaseDados("GPG", "eSocial_parametros", "", "", 0) Then

            If Not AuditaBaseDados("GPG", "eSocial_parametros", "dtHabilitaEmpregador", "", 0) Then
                ' NOT NULL together with DEFAULT ' ' lets SQL Server fill rows that already exist
                ' with a single space; without a default, the NOT NULL rule would reject the ALTER
                ' on a table that has rows.
                glbSQL = "ALTER TABLE eSocial_parametros ADD dtHabilitaEmpregador VARCHAR(256) NOT NULL DEFAULT ' '"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
            End If

        End If

        ' The table is tested again for the second column, so each block works on its own and can
        ' be moved or removed without touching the other.
        If AuditaBaseDados("GPG", "eSocial_parametros", "", "", 0) Then

            If Not AuditaBaseDados("GPG", "eSocial_parametros", "dtHabilitaEmpregado", "", 0) Then
                glbSQL = "ALTER TABLE eSocial_parametros ADD dtHabilitaEmpregado VARCHAR(256) NOT NULL DEFAULT ' '"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
            End If

        End If

        supCommitTrans()

        Exit Sub

TrataErro:
        supRollback()

    End Sub

    ''' <summary>
    ''' Adds two nullable int columns to PORTAL_PARAMETROS without a transaction. Because both allow
    ''' NULL, rows that already exist need no default. A failure on the first ALTER exits before the
    ''' second is tried, and the result of the second is not acted on.
    ''' </summary>
    Private Sub VI_SubAlteraTabela_PortalParametros()

        'tarefa 277985

        If Not AuditaBaseDados("GPG", "PORTAL_PARAMETROS", "CD_MENSAGEM_GERAL", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE PORTAL_PARAMETROS ADD CD_MENSAGEM_GERAL int NULL", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        End If

        If Not AuditaBaseDados("GPG", "PORTAL_PARAMETROS", "CD_MENSAGEM_ANIVERSARIO", "", 0) Then
            If Not supCreateRecordset(" ALTER TABLE PORTAL_PARAMETROS ADD CD_MENSAGEM_ANIVERSARIO int NULL", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM in one batch. The batch creates the table
    ''' with an identity clustered primary key, then adds a foreign key from
    ''' CD_COMPROVANTERENDIMENTOS to COMPROVANTERENDIMENTOS(ID) WITH CHECK and enables it. It runs
    ''' only when AuditaBaseDados returns False for the table, and the result of supCreateRecordset
    ''' is not acted on.
    ''' </summary>
    Private Sub zzz_PortalServidor_AdicionaTabelaComprovanteRedimentos()

        If Not AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM", " ", " ", 0) Then
            ' WITH CHECK validates rows that already exist, which a table created in the same
            ' batch trivially meets. The foreign key means item rows must go before their parent
            ' COMPROVANTERENDIMENTOS rows, the order zzz_PortalServidor_DeletaComprovantes keeps.
            If Not supCreateRecordset(
                 "CREATE TABLE COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM(" & _
                 "  ID bigint IDENTITY(1,1) NOT NULL," & _
                 "  CD_COMPROVANTERENDIMENTOS bigint NOT NULL," & _
                 "  NR_TOPICO_COMPROVANTERENDIMENTOS bigint NOT NULL," & _
                 "  NR_SUBTOPICO_COMPROVANTERENDIMENTOS bigint NOT NULL," & _
                 "  DS_ITEMSUBTOPICO_COMPROVANTERENDIMENTOS_ITEM varchar(150) NOT NULL," & _
                 "  VL_ITEMSUBTOPICO1_COMPROVANTERENDIMENTOS varchar(150) NULL," & _
                 "  VL_ITEMSUBTOPICO2_COMPROVANTERENDIMENTOS varchar(150) NULL," & _
                 "  VL_ITEMSUBTOPICO3_COMPROVANTERENDIMENTOS varchar(150) NULL," & _
                 "  VL_ITEMSUBTOPICO4_COMPROVANTERENDIMENTOS varchar(150) NULL," & _
                 " CONSTRAINT PK_COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM PRIMARY KEY CLUSTERED " & _
                 " (" & _
                 "  ID ASC" & _
                 " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)" & _
                 " ) " & _
                 " ALTER TABLE COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM  WITH CHECK ADD  CONSTRAINT FK_COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM_COMPROVANTERENDIMENTOS" & _
                 " FOREIGN KEY(CD_COMPROVANTERENDIMENTOS)" & _
                 " REFERENCES COMPROVANTERENDIMENTOS (ID)" & _
                 " ALTER TABLE COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM CHECK CONSTRAINT FK_COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM_COMPROVANTERENDIMENTOS", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes all COMPROVANTERENDIMENTOS data for NR_ANOCALENDARIO 2014, children first.
    ''' Subtopics, items and topics are matched through the IDs of that year's parents; then the
    ''' parents go, then the 2014 COMPROVANTERENDIMENTOS_MODELOS rows. Deleting parents first would
    ''' break the foreign key created in zzz_PortalServidor_AdicionaTabelaComprovanteRedimentos. No
    ''' transaction is opened, and a failed step exits without trying the later ones.
    ''' </summary>
    Private Sub zzz_PortalServidor_DeletaComprovantes()

        ' T-SQL accepts DELETE without FROM, so this deletes from
        ' COMPROVANTERENDIMENTOS_SUBTOPICOS like the statements below. Only the ODBC handle is
        ' passed here; the database argument is Nothing.
        If Not supCreateRecordset("DELETE  COMPROVANTERENDIMENTOS_SUBTOPICOS" & _
                                  " WHERE CD_COMPROVANTERENDIMENTOS IN (SELECT id FROM COMPROVANTERENDIMENTOS " & _
                                  " WHERE NR_ANOCALENDARIO = 2014) ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_SUBTOPICOS_ITEM" & _
                                  " WHERE CD_COMPROVANTERENDIMENTOS IN (SELECT id FROM COMPROVANTERENDIMENTOS " & _
                                  " WHERE NR_ANOCALENDARIO = 2014) ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_TOPICOS" & _
                                  " WHERE CD_COMPROVANTERENDIMENTOS IN (SELECT id FROM COMPROVANTERENDIMENTOS " & _
                                  " WHERE NR_ANOCALENDARIO = 2014) ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS" & _
                                  " WHERE NR_ANOCALENDARIO = 2014", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not supCreateRecordset("DELETE FROM COMPROVANTERENDIMENTOS_MODELOS WHERE NR_ANO_COMPROVANTERENDIMENTOS = 2014", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Brings the 2014 model rows to a single one. When COMPROVANTERENDIMENTOS_MODELOS has more
    ''' than one 2014 row, it deletes all 2014 data and models and then inserts a fresh one. When it
    ''' has none, it only inserts, and with exactly one it does nothing. For example, three rows
    ''' become one, and the next run counts 1 and leaves it alone.
    ''' </summary>
    Private Sub zzz_PortalServidor_ModelosComprovanteRendimentosPadrao2014()
        'Tarefa 277680

        Dim strSQL As String = ""
        Dim cntModelos As clsContainer

        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS", " ", " ", 0) Then

            strSQL = "SELECT  * FROM  COMPROVANTERENDIMENTOS_MODELOS WHERE NR_ANO_COMPROVANTERENDIMENTOS = 2014"
            cntModelos = New clsContainer
            cntModelos.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

            If cntModelos.Count > 1 Then

                ' Deleting first makes the row inserted next the only 2014 model left.
                zzz_PortalServidor_DeletaComprovantes()

                zzz_PortalServidor_InsertModelosComprovanteRendimentosPadrao()
            Else
                If cntModelos.Count = 0 Then
                    zzz_PortalServidor_InsertModelosComprovanteRendimentosPadrao()
                End If
            End If

        End If 'If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS") Then

    End Sub

    ''' <summary>
    ''' Inserts a 2014 model row named CRMODELOPADRAO and reads it back through an edit recordset.
    ''' It passes DS_MODELO_COMPROVANTERENDIMENTOS and the resource name CR2014 to
    ''' ExtrairArquivoRes. When that returns True and Dir6 finds the file, it stores the file in
    ''' MD_MODELO_COMPROVANTERENDIMENTOS through supGravaArquivoBanco and then deletes it. The
    ''' insert and the blob write share one transaction, so a failure that reaches TrataErro also
    ''' rolls back the new row.
    ''' </summary>
    Private Sub zzz_PortalServidor_InsertModelosComprovanteRendimentosPadrao()

        Dim rsRecordSet As DAORecordset
        Dim strArquivo As String = ""

        On Error GoTo TrataErro

        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS", " ", " ", 0) Then

            supBeginTrans()

            'ID BIGINT IDENTITY(1,1) NOT NULL,
            'NR_ANO_COMPROVANTERENDIMENTOS SMALLINT NOT NULL,
            'DS_MODELO_COMPROVANTERENDIMENTOS VARCHAR(50) NOT NULL

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS " & _
                     "(NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) " & _
                     "VALUES " & _
                     "(2014, 'CRMODELOPADRAO')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            strArquivo = DiretorioTemp()
            ' The row is found as the highest ID in the whole table and must also have year 2014.
            ' ID is an identity column and the row was just inserted in this transaction, so this
            ' is normally the new row. If a higher ID belongs to another year, the recordset is at
            ' EOF and the Else branch rolls back.
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS " & _
                     "FROM COMPROVANTERENDIMENTOS_MODELOS " & _
                     "WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) " & _
                     "AND NR_ANO_COMPROVANTERENDIMENTOS = 2014"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenEdit, glbPlataforma, rsRecordSet) Then GoTo TrataErro

            If rsRecordSet.EOF = False Then

                strArquivo = rsRecordSet("DS_MODELO_COMPROVANTERENDIMENTOS").Value
                If ExtrairArquivoRes(strArquivo, "CR2014") = True Then

                    If Dir6(strArquivo, FileAttribute.Normal) = "" Then Exit Sub
                    rsRecordSet.Edit()
                    supGravaArquivoBanco(strArquivo, rsRecordSet("MD_MODELO_COMPROVANTERENDIMENTOS"))
                    rsRecordSet.Update(1, False)
                    ' From here on, errors no longer jump to TrataErro, so a failing Kill still
                    ' lets the commit below run.
                    On Error Resume Next
                    Kill(strArquivo)

                End If

                ' The commit runs even when ExtrairArquivoRes returned False, which keeps the
                ' inserted row with its MD column unwritten.
                supCommitTrans()
                Call rsRecordSet.Close()
            Else
                ' No matching row means the read-back failed, so the insert is rolled back with
                ' it.
                GoTo TrataErro
            End If
        End If

        rsRecordSet = Nothing

        Exit Sub

TrataErro:
        supRollback()
        rsRecordSet = Nothing

    End Sub

    ''' <summary>
    ''' Keeps one PORTAL_CONTRACHEQUE_MODELOS row under CD_MODELO_CONTRACHEQUE 0. It deletes any row
    ''' with that code, inserts CCMODELOPADRAO with it, reads the row back by the same code and
    ''' stores the Modelo_ContraCheque resource file in MD_MODELO_CONTRACHEQUE. Reading by a fixed
    ''' code instead of the highest ID ties the read to the row just inserted.
    ''' </summary>
    Private Sub zzz_PortalServidor_ModelosContrachequePadrao_270169()
        'Aplicando versão 5.14.05.02
        'tarefa 270169 - Importar modelos addhoc de contraquegp e crs7

        Dim rsRecordSet As DAORecordset
        Dim strArquivo As String = ""

        On Error GoTo TrataErro

        If AuditaBaseDados("GP", "PORTAL_CONTRACHEQUE_MODELOS", " ", " ", 0) Then

            supBeginTrans()

            ' Removing the old code-0 row first keeps reruns from leaving two rows with that code.
            glbSQL = "DELETE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = 0"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro


            glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_MODELOS " & _
                     "(CD_MODELO_CONTRACHEQUE, DS_MODELO_CONTRACHEQUE) " & _
                     "VALUES " & _
                     "(0, 'CCMODELOPADRAO')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            strArquivo = DiretorioTemp()
            glbSQL = "SELECT DS_MODELO_CONTRACHEQUE, MD_MODELO_CONTRACHEQUE " & _
                     "FROM PORTAL_CONTRACHEQUE_MODELOS " & _
                     "WHERE CD_MODELO_CONTRACHEQUE = " & CStr(0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenEdit, glbPlataforma, rsRecordSet) Then GoTo TrataErro

            If rsRecordSet.EOF = False Then

                strArquivo = rsRecordSet("DS_MODELO_CONTRACHEQUE").Value
                If ExtrairArquivoRes(strArquivo, "Modelo_ContraCheque") = True Then

                    If Dir6(strArquivo, FileAttribute.Normal) = "" Then Exit Sub
                    rsRecordSet.Edit()
                    supGravaArquivoBanco(strArquivo, rsRecordSet("MD_MODELO_CONTRACHEQUE"))
                    rsRecordSet.Update(1, False)
                    On Error Resume Next
                    Kill(strArquivo)

                End If

                ' As in the COMPROVANTERENDIMENTOS routine, the commit runs whether or not the
                ' resource was extracted.
                supCommitTrans()
                Call rsRecordSet.Close()
            Else
                GoTo TrataErro
            End If
        End If

        rsRecordSet = Nothing

        Exit Sub

TrataErro:
        supRollback()
        rsRecordSet = Nothing

    End Sub

    ''' <summary>
    ''' Sets inNaoAlteraPeriodoFerias to 0 wherever it is NULL in MotivoAfastamentoIntervalo,
    ''' committing only when the update succeeds; an exception also rolls back. Rows that already
    ''' hold a value are untouched, so a rerun changes nothing. CarregaMotivoAfastamentoCompetencia
    ''' copies this column into MOTIVOAFASTAMENTOINTERVALO_HISTORICO.
    ''' </summary>
    Private Sub zzz_GPLib_SOL_269917()
        Try
            supBeginTrans()

            If Not supCreateRecordset("UPDATE MotivoAfastamentoIntervalo SET " & _
                                  " inNaoAlteraPeriodoFerias = 0 WHERE inNaoAlteraPeriodoFerias is NULL", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If

        Catch ex As Exception
            supRollback()
        End Try
    End Sub

    ''' <summary>
    ''' Adds dtCompetencia as a computed column to both history tables, turning nrMes and nrAno into
    ''' the first day of that month. For nrAno 2020 and nrMes 7, DATEADD(YEAR, 120, '01/01/1900')
    ''' gives the first of January of that year, and DATEADD(MONTH, 6, ...) then gives the first of
    ''' July. Day and month in the literal are both 01, so its reading does not depend on the
    ''' server's date order. The column is not PERSISTED, so it is computed from nrMes and nrAno on
    ''' every read.
    ''' </summary>
    Private Sub VI_CamposCalculadosMesAno_267454()
        'Tarefa 267454
        'Banco de dados - criação de colunas de data calculadas - Competencia
        On Error GoTo TrataErro

        ' Both ALTERs share this transaction, and a failure on either goes to supRollback.
        supBeginTrans()

        If Not AuditaBaseDados("GP", "motivoafastamentointervalo_historico", "dtCompetencia", " ", 0) Then
            If Not supCreateRecordset("ALTER TABLE motivoafastamentointervalo_historico ADD dtCompetencia as (DATEADD(MONTH,nrMes-1, DATEADD(YEAR,nrAno-1900,'01/01/1900')))", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        End If

        If Not AuditaBaseDados("GP", "motivoafastamento_historico", "dtCompetencia", " ", 0) Then
            If Not supCreateRecordset("ALTER TABLE motivoafastamento_historico ADD dtCompetencia as (DATEADD(MONTH,nrMes-1, DATEADD(YEAR,nrAno-1900,'01/01/1900')))", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        End If

        supCommitTrans()

        Exit Sub

TrataErro:
        supRollback()

    End Sub

    ''' <summary>
    ''' Works on each MotivoAfastamento row with inAuxilioDoencaINSS = -1 whose last interval does
    ''' not yet start at 16. It makes that last interval run from 16 to 9999, deletes intervals
    ''' starting after 16, and chains the rest downward so each ends the day before the next starts.
    ''' Example: intervals 1-2, 3-59, 60-179 and 180-9999 with sqIntervalo 1 to 4. The 180 row
    ''' becomes 16-9999, the 60 row is deleted, the 3 row ends at 15 and the 1 row ends at 2,
    ''' leaving sqIntervalo 1, 2 and 4 for the resequencing routine.
    ''' </summary>
    Private Sub VI_MovimentoAfastamento_264214()
        'Tarefa 264214

        'verificar tarefa para extenção do afastamento para 16 dias.
        'congressual - prazo de 180 dias passa para 16 dias

        Dim rsMotivoAfastamento As DAORecordset
        Dim rsMotAfastIntervalo As DAORecordset
        Dim IntCont As Short

        ' glbDtRef is loaded from LeDataReferencia only while it is empty, so a value set earlier
        ' is reused.
        If glbDtRef = "" Then
            glbDtRef = LeDataReferencia()
        End If

        ' The reference date is formatted as yyyymm and compared as a number. A reference in month
        ' 6 of 2015 gives 201506, which is below 201507, so nothing is changed for such a
        ' reference.
        If CDbl(Format6(glbDtRef, "yyyymm", 0, 0)) < 201507 Then
            Exit Sub
        End If


        On Error GoTo TrataErro

        supBeginTrans()

        ' The subquery selects, per cdAfastamento, the interval with the highest nrDiasDe. The
        ' nrDiasDe <> 16 filter drops codes already converted, so a rerun does not touch them
        ' again.
        If Not supCreateRecordset("Select * from MotivoAfastamento M, MotivoAfastamentoIntervalo MI" & _
                               " Where MI.cdAfastamento = M.cdAfastamento" & _
                               " AND M.inAuxilioDoencaINSS = -1" & _
                               " AND MI.nrDiasDe = (Select MAX (nrDiasde) From MotivoAfastamentoIntervalo MI2 Where MI2.cdAfastamento = M.cdAfastamento)" & _
                               " AND MI.nrDiasDe <> 16", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMotivoAfastamento) Then GoTo TrataErro


        Do While Not rsMotivoAfastamento.EOF

            ' Intervals come highest sqIntervalo first, so the loop below walks from the top range
            ' down and carries the start of the previous kept row in IntCont.
            If Not supCreateRecordset("Select * from MotivoAfastamentoIntervalo" & _
                                 " Where cdAfastamento = " & rsMotivoAfastamento("cdAfastamento").Value & _
                                  " Order By sqIntervalo Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMotAfastIntervalo) Then GoTo TrataErro

            ' A cdAfastamento with a single interval is left unchanged. The UPDATE targets the
            ' sqIntervalo of the outer row, the one with the highest nrDiasDe, and IntCont starts
            ' at 15 so the next row ends there. MoveNext then skips the first row of this
            ' descending list as the one already handled.
            If Not rsMotAfastIntervalo.EOF And rsMotAfastIntervalo.RecordCount > 1 Then
                'Update o regitro para 16
                IntCont = 15
                If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set NrDiasDe = 16, NrDiasAte = 9999" & _
                                      " Where cdAfastamento = " & rsMotivoAfastamento("cdAfastamento").Value & _
                                     " And sqIntervalo = " & rsMotivoAfastamento("sqIntervalo").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
                rsMotAfastIntervalo.MoveNext()
            End If

            If Not rsMotAfastIntervalo.EOF And rsMotAfastIntervalo.RecordCount > 1 Then
                Do While Not rsMotAfastIntervalo.EOF
                    ' A row starting after day 16 lies wholly inside the new 16-9999 range, so it
                    ' is deleted.
                    If rsMotAfastIntervalo("NrDiasDe").Value > 16 Then

                        'O restante deleta:
                        If Not supCreateRecordset("Delete From MotivoAfastamentoIntervalo" & _
                                      " Where cdAfastamento = " & rsMotAfastIntervalo("cdAfastamento").Value & _
                                     " And sqIntervalo = " & rsMotAfastIntervalo("sqIntervalo").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
                        ' Skipping the IntCont update means a deleted row has no say in where the
                        ' next lower row ends.
                        GoTo proximo
                    End If

                    ' The row ends at IntCont, which is 15 right after the top row, or else one
                    ' less than the start of the row kept just before it.
                    If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set NrDiasAte = " & CStr(IntCont) & _
                                          " Where cdAfastamento = " & rsMotAfastIntervalo("cdAfastamento").Value & _
                                         " And sqIntervalo = " & rsMotAfastIntervalo("sqIntervalo").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
                    IntCont = rsMotAfastIntervalo("NrDiasDe").Value - 1

proximo:
                    rsMotAfastIntervalo.MoveNext()

                Loop

                Call rsMotAfastIntervalo.Close()
            End If

            rsMotivoAfastamento.MoveNext()
        Loop

        Call rsMotivoAfastamento.Close()

        supCommitTrans()

        Exit Sub

TrataErro:
        supRollback()

    End Sub

    ''' <summary>
    ''' Renumbers sqIntervalo as 1, 2, 3 and so on per cdAfastamento, in ascending nrDiasDe order,
    ''' for every MotivoAfastamento row with inAuxilioDoencaINSS = -1. This closes the gaps left by
    ''' deleted intervals. In the example above, the rows starting at 1, 3 and 16 go from
    ''' sqIntervalo 1, 2 and 4 to 1, 2 and 3. All the updates share one transaction.
    ''' </summary>
    Private Sub VI_MovimentoAfastamentoReseq_264214()
        'Tarefa 264214

        'verificar tarefa para extenção do afastamento para 16 dias.
        'congressual - prazo de 180 dias passa para 16 dias

        Dim rsMotivoAfastamento As DAORecordset

        On Error GoTo TrataErro

        supBeginTrans()

        If Not supCreateRecordset("Select * from MotivoAfastamento M, MotivoAfastamentoIntervalo MI" & _
                               " Where MI.cdAfastamento = M.cdAfastamento" & _
                               " AND M.inAuxilioDoencaINSS = -1" & _
                               " ORDER BY M.cdAfastamento, MI.nrDiasDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMotivoAfastamento) Then GoTo TrataErro

        ' cdAfastamentoAux is the running number, and cdAfastamentoAuxOLD remembers the previous
        ' row's cdAfastamento so the count restarts at each new code.
        Dim cdAfastamentoAux As Short = 0
        Dim cdAfastamentoAuxOLD As Short = 0

        Do While Not rsMotivoAfastamento.EOF

            If cdAfastamentoAuxOLD <> rsMotivoAfastamento("cdAfastamento").Value Then
                cdAfastamentoAux = 0
            End If

            cdAfastamentoAuxOLD = rsMotivoAfastamento("cdAfastamento").Value
            cdAfastamentoAux += 1

            ' Rows are matched by cdAfastamento and nrDiasDe, so within one cdAfastamento each
            ' nrDiasDe is taken to identify a single interval.
            If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set sqIntervalo = " & CStr(cdAfastamentoAux) & _
                                  " Where cdAfastamento = " & rsMotivoAfastamento("cdAfastamento").Value & _
                                  " And nrDiasDe = " & rsMotivoAfastamento("NrDiasDe").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            rsMotivoAfastamento.MoveNext()
        Loop

        Call rsMotivoAfastamento.Close()

        supCommitTrans()

        Exit Sub

TrataErro:
        supRollback()

    End Sub

    ''' <summary>
    ''' Applies the same renumbering to the history tables, per competence and cdAfastamento. Rows
    ''' are ordered by dtCompetencia, cdAfastamento and nrDiasDe, and the counter restarts whenever
    ''' either the code or the competence changes. A cdAfastamento present in two months is
    ''' therefore numbered from 1 in each.
    ''' </summary>
    Private Sub VI_MovimentoAfastamentoReseq_Hist_272006()
        'Tarefa 272006

        Dim rsMotivoAfastamentoIntervalo As DAORecordset
        Dim cdAfastamentoAux As Short
        Dim cdAfastamentoAuxOLD As Short
        Dim dtCompetenciaOLD As String = ""

        On Error GoTo TrataErro

        supBeginTrans()

        If Not supCreateRecordset("Select * from MotivoAfastamento_Historico M, MotivoAfastamentoIntervalo_Historico MI" & _
                               " Where MI.cdAfastamento = M.cdAfastamento" & _
                               "   AND M.dtCompetencia = MI.dtCompetencia" & _
                               "   AND M.inAuxilioDoencaINSS = -1" & _
                               " ORDER BY M.dtCompetencia, M.cdAfastamento, MI.nrDiasDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMotivoAfastamentoIntervalo) Then GoTo TrataErro


        cdAfastamentoAux = 0
        cdAfastamentoAuxOLD = 0
        dtCompetenciaOLD = ""

        'Atualiza base de histórico
        Do While Not rsMotivoAfastamentoIntervalo.EOF

            ' The competence test matters when a single cdAfastamento spans consecutive months.
            ' Its rows then sit next to each other in this order, and without the test the count
            ' would carry on across the month boundary.
            If cdAfastamentoAuxOLD <> rsMotivoAfastamentoIntervalo("cdAfastamento").Value Or
                dtCompetenciaOLD <> rsMotivoAfastamentoIntervalo("DtCompetencia").Value Then
                cdAfastamentoAux = 0
            End If

            cdAfastamentoAuxOLD = rsMotivoAfastamentoIntervalo("cdAfastamento").Value
            dtCompetenciaOLD = rsMotivoAfastamentoIntervalo("DtCompetencia").Value
            cdAfastamentoAux += 1

            If Not supCreateRecordset("Update MotivoAfastamentoIntervalo_Historico Set sqIntervalo = " & CStr(cdAfastamentoAux) & _
                                  " Where cdAfastamento = " & rsMotivoAfastamentoIntervalo("cdAfastamento").Value & _
                                  " And nrDiasDe = " & rsMotivoAfastamentoIntervalo("NrDiasDe").Value & _
                                  " And dtCompetencia = #" & Format6(rsMotivoAfastamentoIntervalo("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            rsMotivoAfastamentoIntervalo.MoveNext()
        Loop
        Call rsMotivoAfastamentoIntervalo.Close()

        supCommitTrans()

        Exit Sub

TrataErro:
        supRollback()

    End Sub

    ''' <summary>
    ''' Copies the current MotivoAfastamento and MotivoAfastamentoIntervalo rows into their history
    ''' tables for the month and year of glbDtRef. It first deletes that month's history, so a rerun
    ''' replaces it, and glbDtRef must already hold a date. Columns not listed, such as
    ''' codMotAfast_eSocial and the computed dtCompetencia, take their default or computed value.
    ''' There is no transaction, and a failed step exits without trying the later ones.
    ''' </summary>
    Private Sub CarregaMotivoAfastamentoCompetencia()
        'Tarefa 267454

        'Apaga o que já existir de movimento deste mes
        glbSQL = "DELETE FROM MOTIVOAFASTAMENTO_HISTORICO"
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        'Insere o movimento deste mes
        glbSQL = "Insert into MOTIVOAFASTAMENTO_HISTORICO "
        ' This column list must match the SELECT list below one for one, because INSERT ... SELECT
        ' maps columns by position.
        glbSQL = glbSQL & " (cdAfastamento, nrMes, nrAno, dsAfastamento, cdTipoMedia, inSexo, cdVerbaAfastamentoAno, nrMesCalculo,"
        glbSQL = glbSQL & "   inBloqueioMvtoAfast, inPagaSalFamInicio, inAfastMaternidadeFundoPrev, inParticipaSefip,"
        glbSQL = glbSQL & "   nrDiasReincidenciaAfast, cdSefipReincidencia, inMovimentoCedencia, nrOcorrencias, inAcaoOcorrencias,"
        glbSQL = glbSQL & "   inConsideraCIDAfastamento, inAuxilioDoencaINSS)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdAfastamento,"
        ' The month and year of glbDtRef are inlined as numeric literals, so every copied row is
        ' stamped with that competence.
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   dsAfastamento,"
        glbSQL = glbSQL & "   cdTipoMedia,"
        glbSQL = glbSQL & "   inSexo,"
        glbSQL = glbSQL & "   cdVerbaAfastamentoAno,"
        glbSQL = glbSQL & "   nrMesCalculo,"
        glbSQL = glbSQL & "   inBloqueioMvtoAfast,"
        glbSQL = glbSQL & "   inPagaSalFamInicio,"
        glbSQL = glbSQL & "   inAfastMaternidadeFundoPrev,"
        glbSQL = glbSQL & "   inParticipaSefip,"
        glbSQL = glbSQL & "   nrDiasReincidenciaAfast,"
        glbSQL = glbSQL & "   cdSefipReincidencia,"
        glbSQL = glbSQL & "   inMovimentoCedencia,"
        glbSQL = glbSQL & "   nrOcorrencias,"
        glbSQL = glbSQL & "   inAcaoOcorrencias,"
        glbSQL = glbSQL & "   inConsideraCIDAfastamento,"
        glbSQL = glbSQL & "   inAuxilioDoencaINSS"
        glbSQL = glbSQL & " FROM MotivoAfastamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        ' The interval history for the month is cleared only after the MotivoAfastamento copy has
        ' succeeded.
        glbSQL = "DELETE FROM MOTIVOAFASTAMENTOINTERVALO_HISTORICO"
        glbSQL = glbSQL & " where nrMes = " & Month(glbDtRef)
        glbSQL = glbSQL & " and nrAno = " & Year(glbDtRef)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        'Insere o movimento deste mes
        glbSQL = "Insert into MOTIVOAFASTAMENTOINTERVALO_HISTORICO "
        glbSQL = glbSQL & "   (cdAfastamento, sqIntervalo, nrDiasDe, nrMes, nrAno, nrDiasAte, inPagaProporcionalV,"
        glbSQL = glbSQL & "   inPerdeVAleTransporte, inPerdeTempoServico, inPerdeFerias, inPerde13Sal, inPagaProporcional,"
        glbSQL = glbSQL & "   inPerdeAdiantamento, inPerdeContribSindical, cdFGTS, inSuspendeFerias, inGeraVacancia,"
        glbSQL = glbSQL & "   inDeduzHorasTrab, cdRais, inAvaliacao, inPerde14Sal, cdFGTSRetorno, inInterrompeFerias,"
        glbSQL = glbSQL & "   cdVerbaHorasDia, cdVerbaHorasExced, cdVerbaHorasNot, cdVerbaHorasNotExced, inContaAte31,"
        glbSQL = glbSQL & "   inContaFevAte30, inNaoAlteraPeriodoFerias)"
        glbSQL = glbSQL & " SELECT "
        glbSQL = glbSQL & "   cdAfastamento,"
        glbSQL = glbSQL & "   sqIntervalo,"
        glbSQL = glbSQL & "   nrDiasDe,"
        glbSQL = glbSQL & Month(glbDtRef) & " As nrMes,"
        glbSQL = glbSQL & Year(glbDtRef) & " As nrAno,"
        glbSQL = glbSQL & "   nrDiasAte,"
        glbSQL = glbSQL & "   inPagaProporcionalV,"
        glbSQL = glbSQL & "   inPerdeVAleTransporte,"
        glbSQL = glbSQL & "   inPerdeTempoServico,"
        glbSQL = glbSQL & "   inPerdeFerias,"
        glbSQL = glbSQL & "   inPerde13Sal,"
        glbSQL = glbSQL & "   inPagaProporcional,"
        glbSQL = glbSQL & "   inPerdeAdiantamento,"
        glbSQL = glbSQL & "   inPerdeContribSindical,"
        glbSQL = glbSQL & "   cdFGTS,"
        glbSQL = glbSQL & "   inSuspendeFerias,"
        glbSQL = glbSQL & "   inGeraVacancia,"
        glbSQL = glbSQL & "   inDeduzHorasTrab,"
        glbSQL = glbSQL & "   cdRais,"
        glbSQL = glbSQL & "   inAvaliacao,"
        glbSQL = glbSQL & "   inPerde14Sal,"
        glbSQL = glbSQL & "   cdFGTSRetorno,"
        glbSQL = glbSQL & "   inInterrompeFerias,"
        glbSQL = glbSQL & "   cdVerbaHorasDia,"
        glbSQL = glbSQL & "   cdVerbaHorasExced,"
        glbSQL = glbSQL & "   cdVerbaHorasNot,"
        glbSQL = glbSQL & "   cdVerbaHorasNotExced,"
        glbSQL = glbSQL & "   inContaAte31,"
        glbSQL = glbSQL & "   inContaFevAte30,"
        glbSQL = glbSQL & "   inNaoAlteraPeriodoFerias"
        glbSQL = glbSQL & " FROM MotivoAfastamentoIntervalo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Adds inAuxilioDoencaINSS to MotivoAfastamento_Historico with default 0, then copies the
    ''' current flag from MOTIVOAFASTAMENTO into every history row by cdAfastamento, so all months
    ''' take the current value. It runs only when AuditaBaseDados returns False for that column.
    ''' Failures set glbRelatorioCancelado instead of raising.
    ''' </summary>
    Private Sub VI_MovimentoAfastamentoHistorico_264214()
        'Tarefa 264214

        'verificar tarefa para extenção do afastamento para 16 dias.
        'congressual - prazo de 180 dias passa para 16 dias

        If Not AuditaBaseDados("GP", "MotivoAfastamento_Historico", "inAuxilioDoencaINSS", "", 0) Then

            If Not supCreateRecordset("ALTER TABLE MotivoAfastamento_Historico ADD inAuxilioDoencaINSS SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' A history row whose cdAfastamento has no MOTIVOAFASTAMENTO row gets NULL from the
            ' subquery. The NOT NULL column rejects that, so the whole UPDATE fails and
            ' glbRelatorioCancelado is set.
            If Not supCreateRecordset("UPDATE MotivoAfastamento_Historico SET inAuxilioDoencaINSS =" & _
                                  " (Select inAuxilioDoencaINSS from MOTIVOAFASTAMENTO" & _
                                  " where MotivoAfastamento_Historico.cdAfastamento = MOTIVOAFASTAMENTO.cdAfastamento)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' For FichaFinanceiraHeaderSistema rows with tpRegistro = 1 and cdcargo = 0, sets every listed
    ''' code and amount to 0 and the four start and end dates to NULL. It commits only when the
    ''' update succeeds. Those rows still match the filter afterwards, so a rerun writes the same
    ''' values again.
    ''' </summary>
    Private Sub zzz_AjustaFichaFinanceiraHeaderSistema_MovimentoContrato()
        Try
            supBeginTrans()

            If Not supCreateRecordset("UPDATE FichaFinanceiraHeaderSistema SET " & _
                                  " cdcargo = 0" & _
                                  ", CdFuncaoCargo = 0" & _
                                  ", nrNivelCargo = 0" & _
                                  ", cdFilial = 0" & _
                                  ", cdlocalTrabalho = 0" & _
                                  ", cdlocalContracheque = 0" & _
                                  ", cdvinculoempregaticio = 0" & _
                                  ", cdGrupoFuncional = 0" & _
                                  ", cdMotivoCargo = 0" & _
                                  ", tpPagamento = 0" & _
                                  ", cdEstruturaSalarial = 0" & _
                                  ", cdGrupoFaixaSalarial = 0" & _
                                  ", nrSequenciaFaixa = 0" & _
                                  ", vlSalarioFaixa = 0" & _
                                  ", vlCotacaoIndicadorFaixa = 0" & _
                                  ", dtInicioFaixa = NULL" & _
                                  ", dtFinalFaixa = NULL" & _
                                  ", vlSalarioFixo = 0" & _
                                  ", vlCotacaoIndicadorFixo = 0" & _
                                  ", dtInicioFixo = NULL" & _
                                  ", dtFinalFixo = NULL" & _
                                  ", cdMotivoSalario = 0" & _
                                  ", nrHorasSalarioFaixa = 0" & _
                                  ", cdAgenteNocivo = 0" & _
                                  " WHERE " & _
                                  " tpRegistro = 1" & _
                                  " and cdcargo = 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If

        Catch ex As Exception
            supRollback()
        End Try

    End Sub

    ''' <summary>
    ''' Uses FUNCIONARIO rows with DTREINTEGRACAO set. It deletes their HistoricoRescisao rows,
    ''' their Periodo13sParcelas rows with inparcela 'R' and their PERIODOCONCESSAO rows with
    ''' InTipoConcessao 'R'. All three deletes share one transaction, so if any fails none is
    ''' committed.
    ''' </summary>
    Private Sub zzz_ExcluiDadosReintegrados()
        Try
            supBeginTrans()

            glbSQL = "Delete HR from HistoricoRescisao HR"
            ' Rows are tied by both CDMATRICULA and SQCONTRATO, so only the contract whose
            ' FUNCIONARIO row carries DTREINTEGRACAO is affected.
            glbSQL = glbSQL + " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = HR.CDMATRICULA AND F.SQCONTRATO = HR.SQCONTRATO)"
            glbSQL = glbSQL + " Where NOT F.DTREINTEGRACAO IS NULL "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "Delete PP from Periodo13sParcelas PP"
            glbSQL = glbSQL + " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = PP.CDMATRICULA AND F.SQCONTRATO = PP.SQCONTRATO)"
            glbSQL = glbSQL + " Where NOT F.DTREINTEGRACAO IS NULL "
            glbSQL = glbSQL + " and inparcela = 'R'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "Delete PC from PERIODOCONCESSAO PC"
            glbSQL = glbSQL + " INNER JOIN FUNCIONARIO F ON (F.CDMATRICULA = PC.CDMATRICULA AND F.SQCONTRATO = PC.SQCONTRATO)"
            glbSQL = glbSQL + " Where NOT F.DTREINTEGRACAO IS NULL "
            glbSQL = glbSQL + " and InTipoConcessao = 'R'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

        Catch ex As Exception
            supRollback()
        End Try

    End Sub

    Private Sub zzz_AlteraFuncaoPeriodoFaltasEscala()
        Try
            supBeginTrans()

            glbSQL = "ALTER FUNCTION [dbo].[Fc_gp_periodo_ap_faltas_escala] (@parCdMatricula INTEGER,"
            glbSQL = glbSQL + "                                              @parsqContrato  SMALLINT,"
            glbSQL = glbSQL + "                                              @parTipoRetorno TINYINT)"
            glbSQL = glbSQL + " RETURNS DateTime"
            glbSQL = glbSQL + " AS"
            glbSQL = glbSQL + "  BEGIN"
            glbSQL = glbSQL + "      DECLARE @LocdtInicio AS DATETIME"
            glbSQL = glbSQL + "      DECLARE @LocdtFim AS DATETIME"
            glbSQL = glbSQL + "      DECLARE @LocdtCompetenciaAtual AS DATETIME"
            glbSQL = glbSQL + "      DECLARE @NrDiaInicioFalta AS SMALLINT"
            glbSQL = glbSQL + "      DECLARE @InMesAntFalta AS SMALLINT"
            glbSQL = glbSQL + "      DECLARE @LocDataTeste AS VARCHAR ( 10 )"
            glbSQL = glbSQL + "      DECLARE @LocRetorno AS DATETIME"
            glbSQL = glbSQL + "      SELECT @LocdtCompetenciaAtual = (SELECT TOP 1 DTFOLHA"
            glbSQL = glbSQL + "                                        FROM   EMPRESA)"
            ' Default period, kept when no ESCALA row is fetched: when DTFOLHA is the first of a
            ' month, the start is that day and the end is the month's last day.
            glbSQL = glbSQL + "      SELECT @LocdtInicio = @LocdtCompetenciaAtual"
            glbSQL = glbSQL + "      SELECT @LocdtFim = Dateadd (DD, -1, Dateadd (MM, 1, @LocdtInicio))"
            glbSQL = glbSQL + "      DECLARE CURESCALA CURSOR FOR"
            glbSQL = glbSQL + "        SELECT TOP 1 NRDIAINICIOFALTA,"
            glbSQL = glbSQL + "                     InMesAntFalta"
            ' Two candidate sets are unioned. ESCALA rows dated exactly at the competence get
            ' IDESCALAPERIODO 0, and rows dated '01/01/1900' get 1. ORDER BY with TOP 1 therefore
            ' prefers the competence-specific row.
            glbSQL = glbSQL + "        FROM   (SELECT 0 AS IDESCALAPERIODO,"
            glbSQL = glbSQL + "                       CDESCALA,"
            glbSQL = glbSQL + "                       NRDIAINICIOFALTA,"
            glbSQL = glbSQL + "                       InMesAntFalta"
            glbSQL = glbSQL + "                From Escala"
            glbSQL = glbSQL + "                WHERE  ESCALA.CDESCALA = (SELECT TOP 1 CDESCALATRABALHO"
            glbSQL = glbSQL + "                                          From FUNCIONARIO"
            glbSQL = glbSQL + "                                          WHERE  CDMATRICULA = @parCdMatricula"
            glbSQL = glbSQL + "                                                 AND SQCONTRATO = @parsqContrato)"
            glbSQL = glbSQL + "                       AND ESCALA.DTESCALA = @LocdtCompetenciaAtual"
            glbSQL = glbSQL + "                Union"
            glbSQL = glbSQL + "                SELECT 1 AS IDESCALAPERIODO,"
            glbSQL = glbSQL + "                       CDESCALA,"
            glbSQL = glbSQL + "                       NRDIAINICIOFALTA,"
            glbSQL = glbSQL + "                       InMesAntFalta"
            glbSQL = glbSQL + "                From Escala"
            glbSQL = glbSQL + "                WHERE ESCALA.CDESCALA = (SELECT TOP 1 CDESCALATRABALHO"
            glbSQL = glbSQL + "                                         From FUNCIONARIO"
            glbSQL = glbSQL + "                                         WHERE  CDMATRICULA = @parCdMatricula"
            glbSQL = glbSQL + "                                                AND SQCONTRATO = @parsqContrato)"
            glbSQL = glbSQL + "                      AND ESCALA.DTESCALA = '01/01/1900') AS PERIODOAPURACAOFUNCIONARIO"
            glbSQL = glbSQL + "        ORDER  BY IDESCALAPERIODO"
            glbSQL = glbSQL + "      OPEN CURESCALA"
            glbSQL = glbSQL + "      FETCH NEXT FROM CURESCALA INTO @NrDiaInicioFalta, @InMesAntFalta"
            glbSQL = glbSQL + "      IF @@FETCH_STATUS = 0"
            glbSQL = glbSQL + "        BEGIN"
            ' A start day of 1 keeps whole months. With InMesAntFalta = -1 the period is the whole
            ' previous month, from its first day to the day before the competence; any other value
            ' gives the competence month.
            glbSQL = glbSQL + "            IF @NrDiaInicioFalta = 1"
            glbSQL = glbSQL + "              BEGIN"
            glbSQL = glbSQL + "                  IF @InMesAntFalta = -1"
            glbSQL = glbSQL + "                    BEGIN"
            glbSQL = glbSQL + "                       SELECT @LocdtInicio = Dateadd (MM, -1, @LocdtCompetenciaAtual)"
            glbSQL = glbSQL + "                       SELECT @Locdtfim = Dateadd (DD, -1, @LocdtCompetenciaAtual)"
            glbSQL = glbSQL + "                    End"
            glbSQL = glbSQL + "                  Else"
            glbSQL = glbSQL + "                    BEGIN"
            glbSQL = glbSQL + "                       SELECT @LocdtInicio = @LocdtCompetenciaAtual"
            glbSQL = glbSQL + "                       SELECT @Locdtfim = Dateadd (DD, -1, Dateadd (MM, 1, @LocdtInicio))"
            glbSQL = glbSQL + "                    End"
            glbSQL = glbSQL + "                  End"
            glbSQL = glbSQL + "              Else"
            glbSQL = glbSQL + "                  BEGIN"
            ' For another start day N, the period runs from day N of the previous month to day N-1
            ' of the competence month. Example: a competence in March with N 20 gives 20 February
            ' to 19 March. The strings are built month/day/year, so ISDATE and the casts read them
            ' this way only under a month-first date format.
            glbSQL = glbSQL + "                      SELECT @LocDataTeste = Cast(Month ( Dateadd ( MM, - 1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 2 ) )"
            glbSQL = glbSQL + "                                             + '/'"
            glbSQL = glbSQL + "                                             + Cast ( @NrDiaInicioFalta AS VARCHAR ( 2 ) )"
            glbSQL = glbSQL + "                                             + '/'"
            glbSQL = glbSQL + "                                             + Cast(Year ( Dateadd ( MM, - 1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 4 ) )"
            ' If day N does not exist in the previous month, N is lowered by one before both dates
            ' are built. Example: a competence in May with N 31 finds no 31 April, so the period
            ' becomes 30 April to 29 May.
            glbSQL = glbSQL + "                      IF Isdate (@LocDataTeste) <> 1"
            glbSQL = glbSQL + "                        BEGIN"
            glbSQL = glbSQL + "                            SELECT @NrDiaInicioFalta = @NrDiaInicioFalta - 1"
            glbSQL = glbSQL + "                            SELECT @LocDataTeste = Cast(Month ( Dateadd ( MM, - 1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 2 ) )"
            glbSQL = glbSQL + "                                                   + '/'"
            glbSQL = glbSQL + "                                                   + Cast ( @NrDiaInicioFalta AS VARCHAR ( 2 ) )"
            glbSQL = glbSQL + "                                                   + '/'"
            glbSQL = glbSQL + "                                                   + Cast(Year ( Dateadd ( MM, - 1, @LocdtCompetenciaAtual ) ) AS VARCHAR ( 4 ) )"
            glbSQL = glbSQL + "                        End"
            glbSQL = glbSQL + "                      SELECT @LocdtInicio = Cast (@LocDataTeste AS DATETIME)"
            glbSQL = glbSQL + "                      SELECT @LocdtFim = Cast (( Cast(Month ( @LocdtCompetenciaAtual ) AS VARCHAR ( 2 ) ) + '/'"
            glbSQL = glbSQL + "                                         + Cast ( ( @NrDiaInicioFalta - 1 ) AS VARCHAR ( 2 ) )"
            glbSQL = glbSQL + "                                         + '/' "
            glbSQL = glbSQL + "                                         + Cast(Year ( @LocdtCompetenciaAtual ) AS VARCHAR ( 4 )) ) AS DATETIME)"
            glbSQL = glbSQL + "                  End"
            glbSQL = glbSQL + "              End"
            glbSQL = glbSQL + "            Close CURESCALA"
            glbSQL = glbSQL + "            DEALLOCATE CURESCALA"
            glbSQL = glbSQL + "            IF @parTipoRetorno = 1"
            glbSQL = glbSQL + "              SELECT @LocRetorno = @LOCDTINICIO"
            glbSQL = glbSQL + "            Else"
            glbSQL = glbSQL + "              SELECT @LocRetorno = @LocdtFim"
            glbSQL = glbSQL + "           RETURN @LocRetorno"
            glbSQL = glbSQL + " End"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If

        Catch ex As Exception
            supRollback()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes SEFIPMOVIMENTO rows whose FK_SEFIP_HISTORICO_COMPETENCIA is 0, committing only when
    ''' the delete succeeds. There is no Try or On Error here, so an exception reaches the handler
    ''' in AtualizaVersao5150505, which stops the remaining routines.
    ''' </summary>
    Private Sub VI_Exclusao_SefipMovimento_FK_SEFIP_HISTORICO_COMPETENCIA_ZERADO()

        supBeginTrans()
        glbSQL = "Delete from SEFIPMOVIMENTO"
        glbSQL = glbSQL + " WHERE FK_SEFIP_HISTORICO_COMPETENCIA = 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

    End Sub

    ''' <summary>
    ''' Drops and re-creates FC_SLD_RESTITUICAO_PGTO, ignoring the DROP result so the CREATE runs
    ''' whether or not the function existed. For one matricula and contract at a given month and
    ''' year, the function returns three parts combined. It takes the latest
    ''' VL_AJUSTE_SALDO_ANTERIOR up to that month, adds the VL_PAGAMENTO_INDEVIDO from the last
    ''' adjustment up to that month, and subtracts the VL_RESTITUICAO from the same start up to the
    ''' month before. No transaction is used, and failures are not reported.
    ''' </summary>
    Private Sub VI_subCria_FC_SLD_RESTITUICAO_PGTO()

        Try
            glbSQL = "DROP FUNCTION DBO.FC_SLD_RESTITUICAO_PGTO "
            supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            glbSQL = ""
            glbSQL += "CREATE FUNCTION dbo.FC_SLD_RESTITUICAO_PGTO(@PARCDMATRICULA AS INT,                             "
            glbSQL += "                                           @PARSQCONTRATO  AS SMALLINT,                         "
            glbSQL += "                                           @PARNRANO       AS SMALLINT,                         "
            glbSQL += "                                           @PARNRMES       AS SMALLINT)                         "
            glbSQL += " RETURNS MONEY                                                                                  "
            glbSQL += " AS "
            glbSQL += " BEGIN"
            glbSQL += "  DECLARE @LOCDTCOMPETENCIAATUAL AS DATE"
            glbSQL += "  DECLARE @LOCVLSALDOATUAL       AS MONEY"
            glbSQL += " "
            glbSQL += "  SELECT"
            ' The competence is built as text: the month, then '/01/', then the year. So month 3
            ' is read as the first of March under a month-first date format.
            glbSQL += "   @LOCDTCOMPETENCIAATUAL = CAST(CAST(@PARNRMES AS VARCHAR(2)) + '/01/' + CAST(@PARNRANO AS VARCHAR(4)) AS DATETIME)"
            glbSQL += " "
            glbSQL += "  SELECT"
            glbSQL += "   @LOCVLSALDOATUAL = COALESCE((SELECT"
            glbSQL += "                                 VL_SALDO_ATUAL = (VL_SALDO_ANTERIOR + VL_MOVIMENTO)"
            glbSQL += "                                FROM"
            glbSQL += "                                 (SELECT"
            ' The previous balance is the VL_AJUSTE_SALDO_ANTERIOR of the latest movement flagged
            ' FL_AJUSTE_SALDO_ANTERIOR = -1 at or before the competence, or 0 when there is none.
            glbSQL += "                                   COALESCE((SELECT TOP 1"
            glbSQL += "                                               VL_AJUSTE_SALDO_ANTERIOR"
            glbSQL += "                                             FROM (SELECT * FROM PAGAMENTO_INDEVIDO_MOVIMENTO WHERE  FL_AJUSTE_SALDO_ANTERIOR = -1) AS SALDOANTERIORTEMP"
            glbSQL += "                                             WHERE SALDOANTERIORTEMP.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
            glbSQL += "                                               AND DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) <= @LOCDTCOMPETENCIAATUAL"
            glbSQL += "                                             ORDER  BY"
            glbSQL += "                                               DBO.FC_CONVERTE_MMAAAA_DATA(SALDOANTERIORTEMP.NR_MES_COMPETENCIA, SALDOANTERIORTEMP.NR_ANO_COMPETENCIA) DESC"
            glbSQL += "               ), 0)  "
            glbSQL += "               AS VL_SALDO_ANTERIOR,"
            glbSQL += "                                   "
            ' Example: an adjustment in January with balance 100 and a competence of March.
            ' VL_PAGAMENTO_INDEVIDO is 0, 50 and 20 and VL_RESTITUICAO is 10, 30 and 40 for
            ' January to March. The range starts at January, the latest adjustment before March.
            ' Payments sum to 70 over January to March and restitutions to 40 over January to
            ' February, so the movement is 30 and the function returns 130.
            glbSQL += "               (Select"
            glbSQL += "                  ("
            glbSQL += "                    (SELECT coalesce(sum(VL_PAGAMENTO_INDEVIDO ), 0)  as VL_PAGAMENTO_INDEVIDO"
            glbSQL += "                       FROM   PAGAMENTO_INDEVIDO_MOVIMENTO PIM, PAGAMENTO_INDEVIDO_FUNCIONARIO PIF"
            glbSQL += "                       Where PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID"
            glbSQL += "                       and PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid"
            glbSQL += "                       AND DBO.Fc_converte_mmaaaa_data (PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA)"
            glbSQL += "                       BETWEEN COALESCE ((SELECT Max (DBO.Fc_converte_mmaaaa_data (MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))"
            glbSQL += "                                          FROM   PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO"
            glbSQL += "                                                  Where MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID"
            glbSQL += "                                                  AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = -1"
            glbSQL += "                                                  AND DBO.Fc_converte_mmaaaa_data (MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL), Cast ('01/01/1900' AS DATETIME)) AND @LOCDTCOMPETENCIAATUAL"
            glbSQL += "                     )"
            glbSQL += "                     -"
            ' Restitutions stop at the month before the competence, so the competence month's own
            ' VL_RESTITUICAO is not yet subtracted.
            glbSQL += "                     ( SELECT  coalesce(sum(VL_RESTITUICAO),0) as vl_restituicao"
            glbSQL += "                          FROM   PAGAMENTO_INDEVIDO_MOVIMENTO PIM, PAGAMENTO_INDEVIDO_FUNCIONARIO pif"
            glbSQL += "                          Where PIM.FK_PGTO_IND_FUNCIONARIO = pif.PKID"
            glbSQL += "                          and PIF.pkid = PAGAMENTO_INDEVIDO_FUNCIONARIO.pkid"
            glbSQL += "                          AND DBO.Fc_converte_mmaaaa_data (PIM.NR_MES_COMPETENCIA, PIM.NR_ANO_COMPETENCIA)"
            glbSQL += "                          BETWEEN COALESCE ((SELECT Max (DBO.Fc_converte_mmaaaa_data (MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA))"
            glbSQL += "                                             FROM   PAGAMENTO_INDEVIDO_MOVIMENTO AS MOVIMENTO_AJUSTE_SALDO"
            glbSQL += "                                                     Where MOVIMENTO_AJUSTE_SALDO.FK_PGTO_IND_FUNCIONARIO = pif.PKID"
            glbSQL += "                                                     AND MOVIMENTO_AJUSTE_SALDO.FL_AJUSTE_SALDO_ANTERIOR = -1"
            glbSQL += "                                                     AND DBO.Fc_converte_mmaaaa_data (MOVIMENTO_AJUSTE_SALDO.NR_MES_COMPETENCIA, MOVIMENTO_AJUSTE_SALDO.NR_ANO_COMPETENCIA) < @LOCDTCOMPETENCIAATUAL), Cast ('01/01/1900' AS DATETIME)) AND  dateadd(month, -1, @LOCDTCOMPETENCIAATUAL)"
            glbSQL += "                     )"
            glbSQL += "                   ) "
            glbSQL += "                 ) "
            glbSQL += "           AS VL_MOVIMENTO"
            glbSQL += "                                  FROM"
            glbSQL += "                                   PAGAMENTO_INDEVIDO_FUNCIONARIO"
            glbSQL += "                                  WHERE  PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = @PARCDMATRICULA"
            glbSQL += "                                     AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = @PARSQCONTRATO"
            glbSQL += "         ) MOVIMENTO_TEMP"
            glbSQL += "         ), "
            ' The outer COALESCE returns 0 for a matricula and contract with no
            ' PAGAMENTO_INDEVIDO_FUNCIONARIO row.
            glbSQL += "         CAST(0 AS MONEY)"
            glbSQL += "        )"
            glbSQL += " "
            glbSQL += "  RETURN @LOCVLSALDOATUAL"
            glbSQL += " END "
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Moves cdTipoMovimentoAto codes 10, 22 to 65 and 67 to 500 (21 to 65 in ATOTIPOMOVIMENTO) to
    ''' new codes above 500 in MovimentoAtoLegal, MovimentoAtoLegalTabela and ATOTIPOMOVIMENTO.
    ''' Codes are handled in ascending order. Each becomes code + 500, raised by 100 while the
    ''' result collides. The old code is then renumbered in ATOTIPOMOVIMENTO, or a row marked
    ''' 'ALTERAR - Antigo código' with the old code is inserted when it is absent there. Everything
    ''' runs in one transaction that any failure rolls back.
    ''' </summary>
    Private Sub VI_subAjusta_Tipo_Movimento_Ato_Legal()

        Try

            Dim vltempNrTipoMovimento As Int16 = 0

            Call supBeginTrans()

            glbSQL = "Select distinct cdTipoMovimentoAto from (Select cdTipoMovimentoAto from MovimentoAtoLegal"
            ' Codes 1 to 9, 11 to 20, 66 and anything above 500 are never selected. 21 is selected
            ' only through ATOTIPOMOVIMENTO, but once selected it moves in all three tables. Moved
            ' codes exceed 500, so a rerun does not pick them up again.
            glbSQL += " WHERE (cdTipoMovimentoAto = 10) or (cdTipoMovimentoAto between 22 and 65 ) or (cdTipoMovimentoAto between 67 and 500 )"
            glbSQL += " UNION Select  cdTipoMovimentoAto from MovimentoAtoLegalTabela"
            glbSQL += " WHERE (cdTipoMovimentoAto = 10) or (cdTipoMovimentoAto between 22 and 65 ) or (cdTipoMovimentoAto between 67 and 500 )"
            glbSQL += " UNION Select CdTipoMovimentoAto  from ATOTIPOMOVIMENTO"
            glbSQL += "   WHERE (cdTipoMovimentoAto = 10) or (cdTipoMovimentoAto between 21 and 65 ) or (cdTipoMovimentoAto between 67 and 500 )"
            glbSQL += " ) as teste"
            glbSQL += " order by cdTipoMovimentoAto "
            Dim rs_Movimento As DAORecordset
            Dim rs_Cadastro As DAORecordset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs_Movimento) Then

                Call supRollback()
                Return
            End If

            Do While rs_Movimento.EOF = False

                vltempNrTipoMovimento = rs_Movimento("cdTipoMovimentoAto").Value

                vltempNrTipoMovimento += 500

                ' Selected codes are at least 10, so every shifted code is at least 510 and never
                ' equals the default of 501 used when no code above 500 exists. When the shifted
                ' code equals the current maximum above 500, 100 is added.
                glbSQL = " Select coalesce(max(CdTipoMovimentoAto), 501) as MaxcdTipoAto "
                glbSQL += " From ATOTIPOMOVIMENTO"
                glbSQL += " Where cdTipoMovimentoAto > 500"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs_Cadastro) Then

                    Call supRollback()
                    Return
                End If
                If rs_Cadastro.EOF = False Then
                    If vltempNrTipoMovimento = rs_Cadastro("MaxcdTipoAto").Value Then
                        vltempNrTipoMovimento += 100
                    End If
                End If

5:
                ' The jump back to label 5 repeats this check: while ATOTIPOMOVIMENTO already has
                ' the candidate code, 100 is added and the code is tested again. Example: with a
                ' maximum of 700 and rows 530 and 630 present, code 30 ends at 730.
                rs_Cadastro.Close()
                glbSQL = " select * from ATOTIPOMOVIMENTO"
                glbSQL = glbSQL + " Where cdTipoMovimentoAto = " & vltempNrTipoMovimento

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs_Cadastro) Then

                    Call supRollback()
                    Return
                End If
                If Not rs_Cadastro.EOF Then
                    vltempNrTipoMovimento = vltempNrTipoMovimento + 100
                    GoTo 5
                End If

                ' References in MovimentoAtoLegal and MovimentoAtoLegalTabela move to the new code
                ' before ATOTIPOMOVIMENTO is touched, all inside the same transaction.
                glbSQL = "update MovimentoAtoLegal set cdTipoMovimentoAto  = " & vltempNrTipoMovimento
                glbSQL += " where cdTipoMovimentoAto  = " & rs_Movimento("cdTipoMovimentoAto").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Call supRollback()
                    Return
                End If

                glbSQL = "update MovimentoAtoLegalTabela set cdTipoMovimentoAto  = " & vltempNrTipoMovimento
                glbSQL += " where cdTipoMovimentoAto  = " & rs_Movimento("cdTipoMovimentoAto").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Call supRollback()
                    Return
                End If

                glbSQL = " select * from ATOTIPOMOVIMENTO"
                glbSQL += " Where cdTipoMovimentoAto = " & rs_Movimento("cdTipoMovimentoAto").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs_Cadastro) Then

                    Call supRollback()
                    Return
                End If

                ' When ATOTIPOMOVIMENTO lacks the old code, because it came only from the movement
                ' tables, a new row is inserted. Otherwise the existing row is renumbered and
                ' keeps its description. Either way a row with the new code exists afterwards.
                If rs_Cadastro.EOF Then
                    glbSQL = "insert into ATOTIPOMOVIMENTO (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
                    glbSQL += " values ( " & vltempNrTipoMovimento
                    glbSQL += "        , 'ALTERAR - Antigo código " & rs_Movimento("cdTipoMovimentoAto").Value & "'"
                    glbSQL += "        , 0,0)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        Call supRollback()
                        Return
                    End If
                Else
                    glbSQL = "update ATOTIPOMOVIMENTO set cdTipoMovimentoAto  = " & vltempNrTipoMovimento
                    glbSQL += " where cdTipoMovimentoAto  = " & rs_Movimento("cdTipoMovimentoAto").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        Call supRollback()
                        Return
                    End If
                End If

                rs_Cadastro.Close()
                rs_Movimento.MoveNext()

            Loop

            rs_Movimento.Close()

            Call supCommitTrans()

        Catch ex As Exception

            Call supRollback()

        End Try

    End Sub

    ''' <summary>
    ''' Adds codMotAfast_eSocial INTEGER NOT NULL DEFAULT 0 to MotivoAfastamento_Historico when
    ''' AuditaBaseDados returns False for that column. The default fills existing history rows with
    ''' 0. Public, like AtualizaVersao5150505.
    ''' </summary>
    Public Sub subAtualizaTabela_MOTIVOAFASTAMENTO_HISTORICO()
        Try
            supBeginTrans()

            If Not AuditaBaseDados("GP", "MotivoAfastamento_Historico", "codMotAfast_eSocial", "", 0) Then


                glbSQL = "ALTER TABLE MotivoAfastamento_Historico ADD codMotAfast_eSocial INTEGER NOT NULL DEFAULT 0"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If

            supCommitTrans()

        Catch ex As Exception
            supRollback()
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a 2015 row named CRMODELOPADRAO into COMPROVANTERENDIMENTOS_MODELOS. It reads back
    ''' the row with the highest ID when that row's year is 2015, and stores the CR2015 resource
    ''' file in MD_MODELO_COMPROVANTERENDIMENTOS, following the same steps as the 2014 routine. It
    ''' opens no transaction of its own.
    ''' </summary>
    Private Sub PortalServidor_ModelosComprovanteRendimentosPadrao()

        Dim rsRecordSet As DAORecordset
        Dim strArquivo As String = ""

        On Error GoTo TrataErro

        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS", " ", " ", 0) Then

            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS " & _
                     "(NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) " & _
                     "VALUES " & _
                     "(2015, 'CRMODELOPADRAO')"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            strArquivo = DiretorioTemp()
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS " & _
                     "FROM COMPROVANTERENDIMENTOS_MODELOS " & _
                     "WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) " & _
                     "AND NR_ANO_COMPROVANTERENDIMENTOS = 2015"

            ' A failed read exits directly instead of going through TrataErro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenEdit, glbPlataforma, rsRecordSet) Then Exit Sub

            If rsRecordSet.EOF = False Then

                strArquivo = rsRecordSet("DS_MODELO_COMPROVANTERENDIMENTOS").Value
                If ExtrairArquivoRes(strArquivo, "CR2015") = True Then

                    If Dir6(strArquivo, FileAttribute.Normal) = "" Then Exit Sub
                    rsRecordSet.Edit()
                    supGravaArquivoBanco(strArquivo, rsRecordSet("MD_MODELO_COMPROVANTERENDIMENTOS"))
                    rsRecordSet.Update(1, False)
                    On Error Resume Next
                    Kill(strArquivo)

                End If

            End If
            Call rsRecordSet.Close()
        End If

' Both the completed path and any error reach this label, since no Exit Sub comes before it.
TrataErro:
        supRollback()
        rsRecordSet = Nothing

    End Sub

End Module
