' Keeps the company database's schema and event data in step by sending T-SQL batches through
' funExecutaSQLEx and funConsultaSQLEx on the glbDatabaseEmpresaODBC connection. One routine
' installs an update trigger on TCSCCARGOS that removes pending ESTATUTARIO and INGRESSO event
' links, and calls DORVOLIX_EXCLUIREVENTO for each, when a position's inCargoPolitico turns to 1.
' A second routine runs the same removal once over every position already flagged in
' DORVOLIXCargos. Other routines add columns only after AuditaBaseDados reports them absent,
' repoint event type 1 at the batch table, and rebuild position events as batch events.
' RecarregarCargoLote needs the Operacao column and the type 1 mapping, so
' CriarCampoOperacaoEventoCargo and AlteraValorCampoTipoEventoCod1 must run before it. The snpWork
' recordset is shared state, filled and closed within AlteraValorCampoTipoEventoCod1.
Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB


    ''' <summary>
    ''' Installs DORVOLIX_Cargos_AU, which fires after every UPDATE on TCSCCARGOS, even one that
    ''' matched no rows, which is why it returns at once when INSERTED is empty. It compares
    ''' inCargoPolitico after the update (INSERTED) with before (DELETED). Worked cases: 0 to 1 runs
    ''' the cleanup block; 1 to 1 returns at the equality test; NULL to 1 returns because the old
    ''' value is NULL; 1 to 0 passes both tests but skips the block because the new value is not 1;
    ''' any value to NULL also falls through, since NULL = x is not true and NULL = 1 fails.
    ''' </summary>
    Private Sub CriarTriggerFenreTecCargos()
        ' Dropping first lets this method run again on a database that already has the trigger,
        ' because CREATE TRIGGER fails when a trigger of that name exists. The check against
        ' sys.objects with type 'TR' keeps the DROP from failing on a first install, when there is
        ' nothing to drop.
        modRotinasComExcessao.funExecutaSQLEx(vbCrLf &
            "IF EXISTS (SELECT TOP 1 1 FROM sys.objects WHERE type = 'TR' AND name = 'DORVOLIX_Cargos_AU')" & vbCrLf &
            vbTab & "DROP TRIGGER DORVOLIX_Cargos_AU",
            512, glbDatabaseEmpresaODBC)

        ' CREATE TRIGGER has to be the first statement in its batch, so it goes in its own
        ' funExecutaSQLEx call after the drop. Each cursor picks link rows whose employee, matched
        ' on cdMatricula and sqContrato, holds the updated cdCargo in DORVOLIXCargos; the WHERE on
        ' TCEC.cdCargo drops rows the LEFT JOIN leaves unmatched, so it filters like an inner
        ' join. Events in SituacaoUId 6, events that cancel another, Operacao 'E' events and
        ' events another event already cancels are left alone. Each link row is deleted before
        ' DORVOLIX_EXCLUIREVENTO runs for its EventoUId.
        modRotinasComExcessao.funExecutaSQLEx(vbCrLf &
            "CREATE TRIGGER DORVOLIX_Cargos_AU" & vbCrLf &
            " ON TCSCCARGOS" & vbCrLf &
            " AFTER UPDATE" & vbCrLf &
            "AS " & vbCrLf &
            "BEGIN" & vbCrLf &
            vbTab & "SET NOCOUNT ON;" & vbCrLf &
            vbTab & "IF NOT EXISTS (SELECT TOP 1 1 " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "   FROM INSERTED INS)" & vbCrLf &
            vbTab & vbTab & "RETURN;" & vbCrLf &
            vbCrLf &
            vbTab & "DECLARE @inCargoPoliticoAtual    AS INTEGER;" & vbCrLf &
            vbTab & "DECLARE @inCargoPoliticoAnterior AS INTEGER;" & vbCrLf &
            vbTab & "DECLARE @cdCargo                 AS INTEGER;" & vbCrLf &
            vbCrLf &
            vbTab & "SELECT" & vbCrLf &
            vbTab & "    @cdCargo = INS.cdCargo," & vbCrLf &
            vbTab & vbTab & "@inCargoPoliticoAtual = INS.inCargoPolitico" & vbCrLf &
            vbTab & "FROM INSERTED INS" & vbCrLf &
            vbCrLf &
            vbTab & "SELECT" & vbCrLf &
            vbTab & vbTab & "@inCargoPoliticoAnterior = DEL.inCargoPolitico" & vbCrLf &
            vbTab & "FROM DELETED DEL" & vbCrLf &
            vbCrLf &
            vbTab & "IF (@inCargoPoliticoAtual = @inCargoPoliticoAnterior OR @inCargoPoliticoAnterior IS NULL) " & vbCrLf &
            vbTab & "   RETURN;" & vbCrLf &
            vbCrLf &
            vbTab & "/* EXCLUSÕES DE SITUAÇÃO FUNCIONAL ANTERIOR NÃO ENVIADA OU NÃO PROCESSADA PELO TCE */" & vbCrLf &
            vbTab & "IF @inCargoPoliticoAtual = 1" & vbCrLf &
            vbTab & "BEGIN" & vbTab & vbTab & vbCrLf &
            vbTab & "    DECLARE @cursor_Estatutario CURSOR;" & vbCrLf &
            vbTab & "    DECLARE @cursor_Ingresso CURSOR;" & vbCrLf &
            "        DECLARE @EventoUId AS UNIQUEIDENTIFIER;" & vbCrLf &
            "        DECLARE @UId AS UNIQUEIDENTIFIER;" & vbCrLf &
            vbCrLf &
            "     /* Estatutário */" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "SET @cursor_Estatutario = CURSOR FOR" & vbCrLf &
            "        SELECT EVF.UId, EVF.EventoUId" & vbCrLf &
            "        FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO EVF" & vbCrLf &
            "        INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId" & vbCrLf &
            "        INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato" & vbCrLf &
            vbTab & "    LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo" & vbCrLf &
            "        WHERE TCEC.cdCargo = @cdCargo" & vbCrLf &
            vbTab & " " & vbTab & "  AND EVT.SituacaoUId <> 6" & vbCrLf &
            " " & vbTab & vbTab & "  AND EVT.UIdCancelar IS NULL" & vbCrLf &
            vbTab & vbTab & "  AND EVT.Operacao <> 'E'" & vbCrLf &
            vbTab & vbTab & "  AND NOT EXISTS(SELECT TOP 1 1 " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FROM DORVOLIX_EVENTOS X" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE X.UIdCancelar = EVT.UId);" & vbCrLf &
            vbCrLf &
            vbTab & "    OPEN @cursor_Estatutario;" & vbCrLf &
            vbTab & vbTab & "FETCH NEXT FROM @cursor_Estatutario " & vbCrLf &
            vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" & vbCrLf &
            vbTab & vbTab & "BEGIN" & vbCrLf &
            vbTab & vbTab & vbTab & "DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO WHERE UId = @UId;" & vbTab & vbTab & vbTab & "  " & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "FETCH NEXT FROM @cursor_Estatutario " & vbCrLf &
            vbTab & vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbTab & vbTab & "END" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "Close @cursor_Estatutario;" & vbCrLf &
            vbCrLf &
            "     /* Ingresso */" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "SET @cursor_Ingresso = CURSOR FOR" & vbCrLf &
            "        SELECT EVF.UId, EVF.EventoUId" & vbCrLf &
            "        FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO EVF" & vbCrLf &
            "        INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId" & vbCrLf &
            "        INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato" & vbCrLf &
            vbTab & "    LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo" & vbCrLf &
            "        WHERE TCEC.cdCargo = @cdCargo" & vbCrLf &
            vbTab & " " & vbTab & "  AND EVT.SituacaoUId <> 6" & vbCrLf &
            " " & vbTab & vbTab & "  AND EVT.UIdCancelar IS NULL" & vbCrLf &
            vbTab & vbTab & "  AND EVT.Operacao <> 'E'" & vbCrLf &
            vbTab & vbTab & "  AND NOT EXISTS(SELECT TOP 1 1 " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FROM DORVOLIX_EVENTOS X" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE X.UIdCancelar = EVT.UId);" & vbCrLf &
            vbCrLf &
            vbTab & vbCrLf &
            vbTab & "    OPEN @cursor_Ingresso;" & vbCrLf &
            vbTab & vbTab & "FETCH NEXT FROM @cursor_Ingresso " & vbCrLf &
            vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" & vbCrLf &
            vbTab & vbTab & "BEGIN" & vbCrLf &
            vbTab & vbTab & vbTab & "DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO WHERE UId = @UId;" & vbTab & vbTab & vbTab & "  " & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "FETCH NEXT FROM @cursor_Ingresso" & vbCrLf &
            vbTab & vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbTab & vbTab & "END" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "CLOSE @cursor_Ingresso;" & vbCrLf &
            vbTab & "END" & vbCrLf &
            "END",
            512, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Applies the trigger's cleanup in one pass to every employee whose position has
    ''' inCargoPolitico = 1 in DORVOLIXCargos, instead of to a single updated cdCargo. The trigger
    ''' only reacts to later updates of TCSCCARGOS, so positions flagged before it existed are
    ''' reached only through this routine. The filters on SituacaoUId, UIdCancelar, Operacao and the
    ''' NOT EXISTS cancel check are the same as the trigger's, so both paths remove the same kind of
    ''' event.
    ''' </summary>
    Private Sub CorrigirEventosEstatutarioIngressoPolitico()

        ' All declarations, both cursors and both loops travel in one batch because T-SQL
        ' variables, cursor variables included, live only for the batch that declares them. Each
        ' link row is deleted before DORVOLIX_EXCLUIREVENTO is called, so a second run finds no
        ' row for a link it already handled and only picks up links added since. With no flagged
        ' positions both cursors are empty, the first FETCH leaves @@FETCH_STATUS nonzero, and
        ' neither loop body runs.
        modRotinasComExcessao.funExecutaSQLEx(vbCrLf &
            vbCrLf &
            vbTab & "    DECLARE @cursor_Estatutario CURSOR;" & vbCrLf &
            vbTab & "    DECLARE @cursor_Ingresso CURSOR;" & vbCrLf &
            "        DECLARE @EventoUId AS UNIQUEIDENTIFIER;" & vbCrLf &
            "        DECLARE @UId AS UNIQUEIDENTIFIER;" & vbCrLf &
            vbCrLf &
            "     /* Estatutário */" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "SET @cursor_Estatutario = CURSOR FOR" & vbCrLf &
            "        SELECT EVF.UId, EVF.EventoUId" & vbCrLf &
            "        FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO EVF" & vbCrLf &
            "        INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId" & vbCrLf &
            "        INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato" & vbCrLf &
            vbTab & "    LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo" & vbCrLf &
            "        WHERE TCEC.inCargoPolitico = 1" & vbCrLf &
            vbTab & " " & vbTab & "  AND EVT.SituacaoUId <> 6" & vbCrLf &
            " " & vbTab & vbTab & "  AND EVT.UIdCancelar IS NULL" & vbCrLf &
            vbTab & vbTab & "  AND EVT.Operacao <> 'E'" & vbCrLf &
            vbTab & vbTab & "  AND NOT EXISTS(SELECT TOP 1 1 " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FROM DORVOLIX_EVENTOS X" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE X.UIdCancelar = EVT.UId);" & vbCrLf &
            vbCrLf &
            vbTab & "    OPEN @cursor_Estatutario;" & vbCrLf &
            vbTab & vbTab & "FETCH NEXT FROM @cursor_Estatutario " & vbCrLf &
            vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" & vbCrLf &
            vbTab & vbTab & "BEGIN" & vbCrLf &
            vbTab & vbTab & vbTab & "DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO WHERE UId = @UId;" & vbTab & vbTab & vbTab & "  " & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "FETCH NEXT FROM @cursor_Estatutario " & vbCrLf &
            vbTab & vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbTab & vbTab & "END" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "Close @cursor_Estatutario;" & vbCrLf &
            vbCrLf &
            "     /* Ingresso */" & vbCrLf &
            vbTab & vbTab & vbCrLf &
            vbTab & vbTab & "SET @cursor_Ingresso = CURSOR FOR" & vbCrLf &
            "        SELECT EVF.UId, EVF.EventoUId" & vbCrLf &
            "        FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO EVF" & vbCrLf &
            "        INNER JOIN DORVOLIX_EVENTOS EVT ON EVF.EventoUId = EVT.UId" & vbCrLf &
            "        INNER JOIN FUNCIONARIO  FNC ON EVF.cdMatricula = FNC.cdMatricula AND EVF.sqContrato = FNC.SqContrato" & vbCrLf &
            vbTab & "    LEFT JOIN DORVOLIXCargos TCEC ON TCEC.cdCargo = FNC.CdCargo" & vbCrLf &
            "        WHERE TCEC.inCargoPolitico = 1" & vbCrLf &
            vbTab & " " & vbTab & "  AND EVT.SituacaoUId <> 6" & vbCrLf &
            " " & vbTab & vbTab & "  AND EVT.UIdCancelar IS NULL" & vbCrLf &
            vbTab & vbTab & "  AND EVT.Operacao <> 'E'" & vbCrLf &
            vbTab & vbTab & "  AND NOT EXISTS(SELECT TOP 1 1 " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FROM DORVOLIX_EVENTOS X" & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE X.UIdCancelar = EVT.UId);" & vbCrLf &
            vbCrLf &
            vbTab & vbCrLf &
            vbTab & "    OPEN @cursor_Ingresso;" & vbCrLf &
            vbTab & vbTab & "FETCH NEXT FROM @cursor_Ingresso " & vbCrLf &
            vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" & vbCrLf &
            vbTab & vbTab & "BEGIN" & vbCrLf &
            vbTab & vbTab & vbTab & "DELETE FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO WHERE UId = @UId;" & vbTab & vbTab & vbTab & "  " & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "EXEC DORVOLIX_EXCLUIREVENTO @EventoUId = @EventoUId;" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & vbTab & "FETCH NEXT FROM @cursor_Ingresso" & vbCrLf &
            vbTab & vbTab & vbTab & "INTO @UId, @EventoUId;" & vbCrLf &
            vbTab & vbTab & "END" & vbCrLf &
            vbCrLf &
            vbTab & vbTab & "CLOSE @cursor_Ingresso;" & vbCrLf,
            512, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Adds CodigoEnte, up to 7 characters, and idTipoOnus to DORVOLIX_FUNCIONARIO, and does
    ''' nothing when the CodigoEnte probe reports the column present.
    ''' </summary>
    Private Sub AdicionarColunaAgentePublico()

        ' Only CodigoEnte is probed. The two columns are added together, so CodigoEnte's presence
        ' stands for both, and a table holding idTipoOnus without CodigoEnte would make the ALTER
        ' fail on the duplicate column name.
        If Not AuditaBaseDados("GP", "DORVOLIX_FUNCIONARIO", "CodigoEnte", " ", 0) Then

            ' A single ALTER TABLE statement adds both columns, so if it fails neither is added,
            ' and the CodigoEnte probe stays false for the next run to try again.
            modRotinasComExcessao.funExecutaSQLEx("ALTER TABLE " & _
                "DORVOLIX_FUNCIONARIO " & _
                "ADD " & _
                "CodigoEnte varchar(7)," & _
                "    idTipoOnus int",
                640, glbDatabaseEmpresaODBC)

        End If

    End Sub

    ''' <summary>
    ''' RecarregarCargoLote inserts into DORVOLIX_EVENTOCARGO.Operacao, so this column has to be in
    ''' place before that step runs.
    ''' </summary>
    Private Sub CriarCampoOperacaoEventoCargo()

        'Adicionar campo operação
        If (Not AuditaBaseDados("GP", "DORVOLIX_EVENTOCARGO", "", " ", 0)) = 0 Then

            ' Runs only inside the outer table check and probes for Operacao itself, because SQL
            ' Server rejects ALTER TABLE ADD for a column that already exists; a later run finds
            ' the column and skips the ALTER.
            If AuditaBaseDados("GP", "DORVOLIX_EVENTOCARGO", "Operacao", " ", 0) = 0 Then

                ' CHAR(1) fits the one-letter codes RecarregarCargoLote stores, such as the 'I' it
                ' writes into DORVOLIX_EVENTOCARGO.Operacao for each position it links to a new
                ' event.
                modRotinasComExcessao.funExecutaSQLEx(
                    " ALTER TABLE DORVOLIX_EVENTOCARGO ADD" &
                        " Operacao CHAR(1)",
                    512, glbDatabaseEmpresaODBC)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Points event type 1 at DORVOLIX_EVENTOCARGOLOTE, the table RecarregarCargoLote fills for the
    ''' type 1 events it creates. When no DORVOLIX_TIPOEVENTO row has UID 1, the UPDATE changes
    ''' nothing.
    ''' </summary>
    Private Sub AlteraValorCampoTipoEventoCod1()
        ' Returns a row only when event type UID 1 already has TabelaEvento set to
        ' DORVOLIX_EVENTOCARGOLOTE, and leaves the result in the shared snpWork recordset.
        ' DISTINCT 1 means at most one row comes back; only whether the result is empty matters
        ' for the next step.
        funConsultaSQLEx(" SELECT DISTINCT 1 FROM DORVOLIX_TIPOEVENTO" & _
                    vbNewLine & "WHERE TabelaEvento = 'DORVOLIX_EVENTOCARGOLOTE'" & _
                    vbNewLine & "AND uid = 1", 512, glbDatabaseEmpresaODBC, snpWork)

        ' EOF right after the query means no matching row: either UID 1 names another table or
        ' there is no UID 1 row. Both cases reach the UPDATE, which in the second case changes
        ' nothing. Once UID 1 points at the batch table, later runs find the row and skip the
        ' update, so repeated calls leave the data as they found it.
        If snpWork.EOF() Then
            ' Sets only TABELAEVENTO on rows with UID = 1, leaving their other columns and all
            ' other event types untouched.
            modRotinasComExcessao.funExecutaSQLEx(" " & _
             vbNewLine & "UPDATE DORVOLIX_TIPOEVENTO" & _
             vbNewLine & "SET TABELAEVENTO = 'DORVOLIX_EVENTOCARGOLOTE'" & _
             vbNewLine & "WHERE UID = 1" & _
             vbNewLine, 512, glbDatabaseEmpresaODBC)
        End If
        ' snpWork is closed on both paths, since the check query opened it whether or not a row
        ' came back; the UPDATE goes through funExecutaSQLEx and does not use the recordset.
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds position events as batch events, one per legal document (cdTipoDocumentoLegal,
    ''' DtAnoDocumentoLegal, nrDocumentoLegal) and UG. Only positions with dtDesativacao NULL
    ''' and no event in SituacaoUId 6 are taken. It writes DORVOLIX_EVENTOCARGO.Operacao, so the
    ''' column from CriarCampoOperacaoEventoCargo has to exist first, and its events use
    ''' TipoEventoUId 1, which AlteraValorCampoTipoEventoCod1 points at DORVOLIX_EVENTOCARGOLOTE.
    ''' </summary>
    Private Sub RecarregarCargoLote()
        ' The two early RETURNs make this a one-shot rebuild. Nothing happens when
        ' DORVOLIX_EVENTOS is empty, or once DORVOLIX_EVENTOCARGOLOTE holds any row, and the loop
        ' below adds one such row for every event it creates.
        modRotinasComExcessao.funExecutaSQLEx(" " &
            vbCrLf & vbTab & "DECLARE @cursor CURSOR;" &
            vbCrLf & vbTab & "DECLARE @cdTipoDocumentoLegal AS INTEGER;" &
            vbCrLf & vbTab & "DECLARE @DtAnoDocumentoLegal AS INTEGER;" &
            vbCrLf & vbTab & "DECLARE @nrDocumentoLegal AS VARCHAR(20);" &
            vbCrLf & vbTab & "DECLARE @EventoUId UNIQUEIDENTIFIER;" &
            vbCrLf & vbTab &
            vbCrLf & vbTab & "IF  NOT EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOS)" &
            vbCrLf & vbTab & vbTab & "RETURN;" &
            vbCrLf &
            vbCrLf & vbTab & "IF EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGOLOTE)" &
            vbCrLf & vbTab & vbTab & "RETURN;" &
            vbCrLf &
            vbCrLf & vbTab & "DELETE FROM DORVOLIX_EVENTOCARGO WHERE EventoUId in (SELECT UId FROM DORVOLIX_EVENTOS WHERE SituacaoUId <> 6); " &
            vbCrLf &
            vbCrLf & vbTab & "DECLARE @cursor_del CURSOR" &
            vbCrLf & vbTab & "SET @cursor_del = CURSOR FOR" &
            vbCrLf & vbTab & "  SELECT UId FROM DORVOLIX_EVENTOS WHERE SituacaoUId <> 6 AND TipoEventoUId = 1;" &
            vbCrLf &
            vbCrLf & "    OPEN @cursor_del;" &
            vbCrLf & vbTab & "FETCH NEXT FROM @cursor_del INTO @EventoUid;" &
            vbCrLf &
            vbCrLf & vbTab & "WHILE @@FETCH_STATUS = 0" &
            vbCrLf & vbTab & "BEGIN" &
            vbCrLf & vbTab & vbTab & "EXEC DORVOLIX_EXCLUIREVENTO @EventoUid = @EventoUid;" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & "FETCH NEXT FROM @cursor_del INTO @EventoUid;" &
            vbCrLf & vbTab & "END;" &
            vbCrLf &
            vbCrLf & vbTab & "CLOSE @cursor_del;" &
            vbCrLf & vbTab & "DEALLOCATE @cursor_del;" &
            vbCrLf &
            vbCrLf & vbTab & "DECLARE @cursorUgs CURSOR;" &
            vbCrLf & vbTab & "DECLARE @Ug VARCHAR(5);" &
            vbCrLf & vbTab & "SET @cursor = CURSOR FOR" &
            vbCrLf & vbTab & "SELECT DISTINCT" &
            vbCrLf & vbTab & vbTab & "cdTipoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & "DtAnoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & "nrDocumentoLegal" &
            vbCrLf & vbTab & "FROM CARGO" &
            vbCrLf & vbTab & "WHERE dtDesativacao IS NULL" &
            vbCrLf & vbTab & "  AND NOT EXISTS (SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGO EVC " &
            vbCrLf & vbTab & "                  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  WHERE EVC.cdCargo = CARGO.CdCargo" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "    AND EVT.SituacaoUId = 6)" &
            vbCrLf & vbTab & "order by cdTipoDocumentoLegal, DtAnoDocumentoLegal," & vbTab & "nrDocumentoLegal;" &
            vbCrLf &
            vbCrLf & vbTab & "OPEN @cursor " &
            vbCrLf & "    FETCH NEXT FROM @cursor " &
            vbCrLf & "    INTO @cdTipoDocumentoLegal, @DtAnoDocumentoLegal, @nrDocumentoLegal;" &
            vbCrLf &
            vbCrLf & vbTab & "WHILE @@FETCH_STATUS = 0" &
            vbCrLf & "    BEGIN" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & "SET @cursorUgs = CURSOR FOR" &
            vbCrLf & vbTab & vbTab & "SELECT DISTINCT" &
            vbCrLf & vbTab & vbTab & vbTab & "PUG.CD_UNIDADE_GESTORA" &
            vbCrLf & vbTab & vbTab & "FROM LOTACAO LOT" &
            vbCrLf & vbTab & vbTab & vbTab & "INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma" &
            vbCrLf & vbTab & vbTab & vbTab & "INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma" &
            vbCrLf & vbTab & vbTab & "WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL" &
            vbCrLf & vbTab & vbTab & "OPEN @cursorUgs;" &
            vbCrLf & vbTab & "    FETCH NEXT FROM @cursorUgs " &
            vbCrLf & vbTab & "    INTO @Ug" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" &
            vbCrLf & vbTab & "    BEGIN" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "SET @EventoUId = NEWID();" &
            vbCrLf & vbTab & vbTab & vbTab & "DECLARE @Operacao CHAR(1) = 'I'" &
            vbCrLf &
            vbCrLf & vbTab & "        IF EXISTS (SELECT DISTINCT 1  FROM CARGO " &
            vbCrLf & vbTab & vbTab & "                INNER JOIN DORVOLIX_EVENTOCARGO EVC  ON EVC.cdCargo = CARGO.CdCargo" &
            vbCrLf & vbTab & vbTab & vbTab & "            INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "    " & vbTab & "  WHERE EVT.SituacaoUId = 6" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND CARGO.cdTipoDocumentoLegal = @cdTipoDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND CARGO.DtAnoDocumentoLegal = @DtAnoDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND CARGO.nrDocumentoLegal = @nrDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND EVT.UnidadeGestora = @Ug)" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "SET @Operacao = 'A';" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "INSERT INTO DORVOLIX_EVENTOS(" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "UId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "TipoEventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "UnidadeGestora," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Operacao," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "SituacaoUId)" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "VALUES(" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "@EventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "1," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "@Ug," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "@Operacao," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "1)" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "INSERT INTO DORVOLIX_EVENTOCARGOLOTE(" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "EventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "cdTipoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "DtAnoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "nrDocumentoLegal)" &
            vbCrLf & vbTab & vbTab & vbTab & "VALUES(" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "@EventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "@cdTipoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "@DtAnoDocumentoLegal," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "@nrDocumentoLegal) " &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "DECLARE @cursorCargo CURSOR;" &
            vbCrLf & vbTab & vbTab & vbTab & "DECLARE @cdCargo AS INTEGER;" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "SET @cursorCargo = CURSOR FOR" &
            vbCrLf & vbTab & vbTab & vbTab & "SELECT CdCargo FROM CARGO" &
            vbCrLf & vbTab & vbTab & vbTab & "WHERE cdTipoDocumentoLegal = @cdTipoDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & "AND DtAnoDocumentoLegal = @DtAnoDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & "AND nrDocumentoLegal = @nrDocumentoLegal" &
            vbCrLf & vbTab & vbTab & vbTab & "AND dtDesativacao IS NULL" &
            vbCrLf & vbTab & vbTab & vbTab & "AND NOT EXISTS (SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGO EVC " &
            vbCrLf & vbTab & "                  INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVC.EventoUId" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "  WHERE EVC.cdCargo = CARGO.CdCargo" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "    AND EVT.SituacaoUId = 6);" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "OPEN @cursorCargo " &
            vbCrLf & vbTab & vbTab & "    FETCH NEXT FROM @cursorCargo " &
            vbCrLf & vbTab & vbTab & "    INTO @cdCargo" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "WHILE @@FETCH_STATUS = 0" &
            vbCrLf & vbTab & vbTab & vbTab & "BEGIN" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "INSERT INTO DORVOLIX_EVENTOCARGO (" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "EventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "cdCargo," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Operacao)" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & "VALUES (" &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "@EventoUId," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "@cdCargo," &
            vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'I')" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "    FETCH NEXT FROM @cursorCargo " &
            vbCrLf & vbTab & vbTab & vbTab & "    INTO @cdCargo" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "END" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "CLOSE @cursorCargo;" &
            vbCrLf & vbTab & vbTab & vbTab & "DEALLOCATE @cursorCargo;" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & vbTab & "FETCH NEXT FROM @cursorUgS " &
            vbCrLf & vbTab & vbTab & vbTab & "INTO @Ug;" &
            vbCrLf & vbTab & vbTab & "END" &
            vbCrLf &
            vbCrLf & vbTab & vbTab & "CLOSE @cursorUgs;" &
            vbCrLf & vbTab & vbTab & "DEALLOCATE @cursorUgs;" &
            vbCrLf &
            vbCrLf & vbTab & "    FETCH NEXT FROM @cursor " &
            vbCrLf & vbTab & vbTab & "INTO @cdTipoDocumentoLegal, @DtAnoDocumentoLegal, @nrDocumentoLegal;" &
            vbCrLf & vbTab & "END" &
            vbCrLf &
            vbCrLf & vbTab & "CLOSE @cursor;" &
            vbCrLf & vbTab & "DEALLOCATE @cursor;" & _
            vbNewLine,
            512, glbDatabaseEmpresaODBC)


    End Sub


    ''' <summary>
    ''' Empty body, so a call returns at once without sending any SQL.
    ''' </summary>
    Private Sub ScriptAjusteversao5210112014()

    End Sub

    ''' <summary>
    ''' Also empty; calling it has no effect on the database.
    ''' </summary>
    Private Sub ScriptAjusteversao5210112014_1()

    End Sub

    ''' <summary>
    ''' No statements inside, so a call does nothing.
    ''' </summary>
    Private Sub scriptLimpaEventoConcusoProrrogacao()

    End Sub

    ''' <summary>
    ''' Empty as well; a call returns immediately and leaves every table as it was.
    ''' </summary>
    Private Sub scriptAtualizaTabelasR13()

    End Sub

End Class
