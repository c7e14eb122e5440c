' Rewrites the interval tables of absence reasons flagged with inAuxilioDoencaINSS so the last
' interval runs from day 16 to 9999, renumbers their sequences, adds that flag to the reason
' history table, and rebuilds interval history for employees whose current or future absences no
' longer match. Every data step builds SQL text and runs it through supCreateRecordset, jumping to
' a local label when the call returns False. The two interval routines share one pattern:
' supBeginTrans, then supCommitTrans, with supRollback on failure. The other two report failure
' through glbRelatorioCancelado or by simply returning.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports SULibrary.Utils
Imports SULibrary
Imports GP.Dominio
Imports GP.Global
Imports GP.DAO
Imports GP.Legado

Partial Module SchemaUpgrades3

    Private Sub VI_MovimentoAfastamento_264214()
        Dim objMotivoAfastamento As DAORecordset
        Dim objMotivoAfastamentoIntervalo As DAORecordset
        Dim nrDias As Short

        ' glbDtRef is shared and read only while still empty, so later routines reuse the same
        ' reference date.
        If glbDtRef = "" Then
            glbDtRef = LeDataReferencia
        End If

        'Só roda a VI para competência de julho/2015 em diante (variável na modSIPREVT do INSS é 201507)
        If Not VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) < 201507 Then

            ' The handler is armed only inside the gated branch, so a runtime error is treated the
            ' same as a False result and ends in a rollback.
            On Error GoTo VI_MovimentoAfastamento_264214

            ' All updates and deletes for every reason belong to this single transaction, so a
            ' failure on one reason also undoes the reasons already processed.
            supBeginTrans()

            ' For each flagged reason, selects the interval with the highest nrDiasDe, but only
            ' when that start is not already 16; reasons already starting at 16 are skipped.
            If Not supCreateRecordset("Select * from MotivoAfastamento M, MotivoAfastamentoIntervalo MI" &
               " Where MI.cdAfastamento = M.cdAfastamento" &
               " AND M.inAuxilioDoencaINSS = -1" &
               " AND MI.nrDiasDe = (Select MAX (nrDiasde) From MotivoAfastamentoIntervalo MI2 Where MI2.cdAfastamento = M.cdAfastamento)" &
               " AND MI.nrDiasDe <> 16", 0, _
               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, objMotivoAfastamento) Then GoTo VI_MovimentoAfastamento_264214

            While Not objMotivoAfastamento.EOF

                ' Intervals come highest sequence first, so the remaining rows are visited
                ' downward.
                If Not supCreateRecordset("Select * from MotivoAfastamentoIntervalo" & _
                    " Where cdAfastamento = " & objMotivoAfastamento("cdAfastamento").Value & _
                    " Order By sqIntervalo Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, objMotivoAfastamentoIntervalo) Then GoTo VI_MovimentoAfastamento_264214

                'SE FOR AUXÍLIO DOENÇA E O MAIOR INTERVALO FOR DIAS 16 OU MAIS
                'TEM QUE SER ATÉ 9999
                If Not objMotivoAfastamentoIntervalo.EOF And objMotivoAfastamentoIntervalo.RecordCount > 1 Then
                    'nrDias = LIMITE DE DIAS POR PARCELA INSS/GP
                    nrDias = 15
                    'A Query elimina a possibilidade das quantidades de dias serem maiores que 16 (Do último intervalo)
                    If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set NrDiasDe = 16, NrDiasAte = 9999" & _
                        " Where cdAfastamento = " & objMotivoAfastamento("cdAfastamento").Value & _
                        " And sqIntervalo = " & objMotivoAfastamento("sqIntervalo").Value, _
                        0, _
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo VI_MovimentoAfastamento_264214

                    ' Steps past the first, highest-sequence row so the loop below changes only
                    ' the earlier intervals.
                    objMotivoAfastamentoIntervalo.MoveNext()
                End If

                ' Example with intervals sq4 from 31, sq3 from 21, sq2 from 11 and sq1 from 1,
                ' where the outer row is sq4. sq4 becomes 16-9999. sq3 is deleted because 21 > 16.
                ' sq2 gets NrDiasAte 15, which sets nrDias to 10. sq1 gets NrDiasAte 10, giving
                ' 1-10, 11-15 and 16-9999.
                If Not objMotivoAfastamentoIntervalo.EOF And objMotivoAfastamentoIntervalo.RecordCount > 1 Then
                    While Not objMotivoAfastamentoIntervalo.EOF

                        ' An interval that starts after day 16 would fall inside the new 16-9999
                        ' range, so it is removed instead of shortened.
                        If objMotivoAfastamentoIntervalo("NrDiasDe").Value > 16 Then

                            If Not supCreateRecordset("Delete From MotivoAfastamentoIntervalo" & _
                                " Where cdAfastamento = " & objMotivoAfastamentoIntervalo("cdAfastamento").Value & _
                               " And sqIntervalo = " & objMotivoAfastamentoIntervalo("sqIntervalo").Value, _
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo VI_MovimentoAfastamento_264214

                        Else

                            If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set NrDiasAte = " & nrDias & _
                                " Where cdAfastamento = " & objMotivoAfastamentoIntervalo("cdAfastamento").Value & _
                                " And sqIntervalo = " & objMotivoAfastamentoIntervalo("sqIntervalo").Value, _
                                0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo VI_MovimentoAfastamento_264214

                            ' Each kept interval ends one day before the start of the interval
                            ' visited just before it.
                            nrDias = objMotivoAfastamentoIntervalo("NrDiasDe").Value - 1

                        End If

                        objMotivoAfastamentoIntervalo.MoveNext()

                    End While

                    objMotivoAfastamentoIntervalo.Close()

                End If

                objMotivoAfastamento.MoveNext()

            End While

            objMotivoAfastamento.Close()

            supCommitTrans()

            Exit Sub

VI_MovimentoAfastamento_264214:

            ' Reached from a False result or a runtime error; undoes everything since
            ' supBeginTrans.
            supRollback()

        Else

            ' Reference months before 201507 leave the tables unchanged.
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Renumbers sqIntervalo for each flagged reason as 1, 2, 3 in ascending nrDiasDe order,
    ''' closing gaps such as those left by deleted intervals, in one transaction that rolls back on
    ''' failure.
    ''' </summary>
    Private Sub VI_MovimentoAfastamentoReseq_264214()

        Dim objMotivoAfastamento As DAORecordset

        On Error GoTo VI_MovimentoAfastamentoReseq_264214

        supBeginTrans()

        ' Sorting by reason and then by start day lets the counter restart for each reason and
        ' rise with the day ranges.
        If Not supCreateRecordset("Select * from MotivoAfastamento M, MotivoAfastamentoIntervalo MI" &
            " Where MI.cdAfastamento = M.cdAfastamento" &
            " AND M.inAuxilioDoencaINSS = -1" &
            " ORDER BY M.cdAfastamento, MI.nrDiasDe", 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, objMotivoAfastamento) Then GoTo VI_MovimentoAfastamentoReseq_264214

        Dim num As Short = 0
        Dim auxCodigo As Short = 0

        While Not objMotivoAfastamento.EOF

            ' auxCodigo starts at 0, so the first row resets the counter. For example, reason 5
            ' with starts 1, 11 and 16 gets 1, 2 and 3, and reason 7 then starts again at 1.
            If auxCodigo <> objMotivoAfastamento("cdAfastamento").Value Then
                num = 0
            End If
            auxCodigo = objMotivoAfastamento("cdAfastamento").Value
            num = num + 1

            ' Rows are matched on start day, not on the old sequence, so the start days within a
            ' reason must be distinct for the numbers to stay distinct.
            If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set sqIntervalo = " & num & _
                    " Where cdAfastamento = " & objMotivoAfastamento("cdAfastamento").Value & _
                    " And nrDiasDe = " & objMotivoAfastamento("NrDiasDe").Value, _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo VI_MovimentoAfastamentoReseq_264214

            objMotivoAfastamento.MoveNext()

        End While

        objMotivoAfastamento.Close()

        supCommitTrans()
        Exit Sub

VI_MovimentoAfastamentoReseq_264214:

        supRollback()

    End Sub

    ''' <summary>
    ''' When the audit call reports the column as absent, adds it with default 0 and copies each
    ''' history row's value from the reason with the same cdAfastamento; otherwise nothing runs.
    ''' </summary>
    Private Sub VI_MovimentoAfastamentoHistorico_264214()

        'Adiciona nova coluna caso não exista
        If Not AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento_Historico", "inAuxilioDoencaINSS", "", 0) Then
            'Adiciona a nova coluna
            If Not supCreateRecordset("ALTER TABLE MotivoAfastamento_Historico ADD inAuxilioDoencaINSS SMALLINT NOT NULL DEFAULT 0 ", 128, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo ErrorAtu
            'Adiciona novos valores da coluna
            If Not supCreateRecordset("UPDATE MotivoAfastamento_Historico SET inAuxilioDoencaINSS =" & _
                " (Select inAuxilioDoencaINSS from MOTIVOAFASTAMENTO" &
                " where MotivoAfastamento_Historico.cdAfastamento = MOTIVOAFASTAMENTO.cdAfastamento)", _
                128, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma) Then GoTo ErrorAtu

            ' The label sits inside the If, so it is reached only through the GoTo jumps.
            Exit Sub

ErrorAtu:

            ' No transaction wraps the two statements, so a failed UPDATE keeps the added column;
            ' the caller sees the failure only through this flag.
            glbRelatorioCancelado = True
            Exit Sub

        End If

    End Sub

    'CONSISTE SE HAVERÁ AFASTAMENTOS FUTUROS QUE TEM A MATRÍCULA E O CONTRATO E RECALCULA O MAPA DESSE EMPREGADO

    Private Sub VI_VerificaAfastamentoFuturo_264214()

        Dim objAfastamento As DAORecordset
        Dim strSQLWhere As String = ""

        If glbDtRef = "" Then
            glbDtRef = LeDataReferencia()
        End If

        ' The drop routine runs before the rebuild routine.
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP_5160103()
        RefazHistoricoAfastamentoIntervalo_VIGENCIA_5160103()

        ' Finds distinct employee and contract pairs whose history interval differs in nrDiasDe
        ' from work table 2's row with the same reason and sequence. Work table 2 is read at the
        ' latest vigência in work table 1 that is not after the absence start.
        strSQLWhere = "Select Distinct cdMatricula, sqContrato from HistoricoAfastamentoIntervalo H, " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork2 & " W"

        strSQLWhere = strSQLWhere & " Where W.DT_VIGENCIA ="
        strSQLWhere = strSQLWhere & " (Select top 1 V.DT_VIGENCIA from " & NomeDatabaseGPWork & ".DBO." & glbTabelaWork1 & " V"
        strSQLWhere = strSQLWhere & " where V.DT_VIGENCIA <= H.DtInicioAfastamento order by V.DT_VIGENCIA desc)"
        strSQLWhere = strSQLWhere & " AND H.cdAfastamento = W.cdAfastamento"
        strSQLWhere = strSQLWhere & " AND H.sqIntervalo = W.sqIntervalo"
        strSQLWhere = strSQLWhere & " AND (H.nrDiasDe <> W.nrDiasDe)"
        ' Limits the check to absences starting on or after EMPRESA's DtFolha.
        strSQLWhere = strSQLWhere & " AND h.dtInicioAfastamento >= (Select DtFolha from EMPRESA)"

        If Not supCreateRecordset(strSQLWhere, 0,
              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma, objAfastamento) Then GoTo VI_VerificaAfastamentoFuturo_264214

        While Not objAfastamento.EOF

            ' DISTINCT means each pair is rebuilt once.
            RebuildAbsenceIntervalHistory(objAfastamento("cdMatricula").Value, objAfastamento("Sqcontrato").Value, 0)

            objAfastamento.MoveNext()

        End While

        objAfastamento.Close()

        Exit Sub

' No transaction is open, so on failure the routine just ends and pairs rebuilt earlier stay
' rebuilt.
VI_VerificaAfastamentoFuturo_264214:


    End Sub

End Module
