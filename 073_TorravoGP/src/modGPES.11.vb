' Fills the cdFilial, cdLocalTrabalho and cdLocalContraCheque columns of FichaFinanceiraHeader
' wherever they are null or zero. A one-row probe first checks whether any header needs work, and
' if none does the function returns True at once. Otherwise FichaFinanceiraHeader_SP_WORK_NBCASP
' is called to prepare WORK_NBCASP. Each column then gets two updates: one taken from a history
' table, then a fallback from FUNCIONARIO. The result is a Boolean held in an Object, and it is
' False as soon as any step fails.
Imports Torravo.GP.Comum.modCalculo
Imports Torravo.GP.Comum.modPontoEletronico
Imports SULibrary

Partial Public Module modGPES

    Public Function VI_FFH_186833() As Object
        ' Starts as False so that every early Exit Function below reports failure.
        VI_FFH_186833 = False
        ' TOP 1 is enough because the query only needs to know whether at least one header has any
        ' of the three columns null or zero.
        If Not supCreateRecordset("SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeader WHERE (cdFilial Is Null OR cdFilial = 0 ) OR (cdLocalTrabalho Is Null or cdLocalTrabalho = 0 ) OR (cdLocalContraCheque Is Null OR cdLocalContraCheque = 0  ) ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then Exit Function
        ' The probe result is read through the shared glbSnapShot. EOF means no header is missing
        ' a value, so the run counts as successful without touching WORK_NBCASP or running any
        ' update.
        If glbSnapShot.EOF() Then
            VI_FFH_186833 = True
            glbSnapShot.Close()
            Exit Function
        Else
            ' Closed on both branches so the shared recordset is not left open before the next
            ' supCreateRecordset call.
            glbSnapShot.Close()
        End If
        ' The history-based updates below join WORK_NBCASP on dtNBCASP01 = dtCompetencia, so this
        ' table must be prepared before them.
        If Not FichaFinanceiraHeader_SP_WORK_NBCASP() Then Exit Function
        ' For headers whose dtCompetencia appears in WORK_NBCASP, the value comes from the
        ' earliest type 'F' HistoricoLotacao row dated strictly after that competence. Example:
        ' with a March competence and 'F' rows in February, May and August, the May row supplies
        ' cdFilialTransf. A header with no later 'F' row is dropped by the inner join and stays
        ' empty for the next update.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdFilial = Hl.cdFilialTransf" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & _
                                  " INNER JOIN HISTORICOLOTACAO HL ON (HL.CdMatricula = FUN.cdMatricula AND HL.SqContrato = FUN.SqContrato" & _
                                  " AND HL.TpTransferencia = 'F'" & _
                                  " AND Hl.DtTransferencia =" & _
                                  " (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL1" & _
                                  " WHERE (HL1.dtTransferencia > W.dtNBCASP01" & _
                                  " AND ((HL1.tpTransferencia = 'F'" & _
                                  " AND (HL1.cdMatricula = FUN.cdMatricula" & _
                                  " AND  HL1.SqContrato = FUN.SqContrato))))" & _
                                  " ))" & _
                                  " Where ( FichaFinanceiraHeader.cdFilial Is Null or FichaFinanceiraHeader.cdFilial = 0  ) " & _
                                  " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function

        ' Fallback that must run after the history update. Any cdFilial still null or zero takes
        ' the employee's current FUN.cdFilial, whether or not its competence is in WORK_NBCASP.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdFilial = FUN.cdFilial" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " Where ( FichaFinanceiraHeader.cdFilial Is Null OR FichaFinanceiraHeader.cdFilial = 0  ) ", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function
        ' Same pattern as the cdFilial update, but both 'F' and 'L' transfers count. The subquery
        ' takes the minimum date over either type. Example: with an 'L' row in April and an 'F'
        ' row in June after a March competence, the April row's CdLocalTransf is used.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdLocalTrabalho = Hl.CdLocalTransf" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & _
                                  " INNER JOIN HISTORICOLOTACAO HL ON (HL.CdMatricula = FUN.cdMatricula AND HL.SqContrato = FUN.SqContrato" & _
                                  " AND (HL.TpTransferencia = 'F' OR HL.TpTransferencia = 'L')" & _
                                  " AND Hl.DtTransferencia =" & _
                                  " (SELECT MIN(dtTransferencia) FROM HistoricoLotacao AS HL1" & _
                                  " WHERE (HL1.dtTransferencia > W.dtNBCASP01" & _
                                  " AND ((HL1.tpTransferencia = 'L'" & _
                                  " AND (HL1.cdMatricula = FUN.cdMatricula" & _
                                  " AND  HL1.SqContrato =FUN.SqContrato))" & _
                                  " OR  (HL1.tpTransferencia = 'F'" & _
                                  " AND (HL1.cdMatricula =FUN.cdMatricula" & _
                                  " AND  HL1.SqContrato =FUN.SqContrato))))" & _
                                  " ))" & _
                                  " Where (FichaFinanceiraHeader.cdLocalTrabalho Is Null OR FichaFinanceiraHeader.cdLocalTrabalho = 0 )" & _
                                  " AND FichaFinanceiraHeader.dtCompetencia = W.dtNBCASP01", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function

        ' Fallback for cdLocalTrabalho values the history update left empty. It uses FUN.cdlocal.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdLocalTrabalho = FUN.cdlocal" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " Where (FichaFinanceiraHeader.cdLocalTrabalho Is Null or FichaFinanceiraHeader.cdLocalTrabalho = 0  )", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function

        ' The WHERE clause has no competence filter, but the join to WORK_NBCASP still limits this
        ' update to competences listed there. CdLocalAnt comes from the HistoricoLocalContraCheque
        ' row with the smallest DtCompetencia strictly greater than the header's competence for
        ' the same cdMatricula and SqContrato.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdLocalContraCheque = HCC.CdLocalAnt" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " INNER JOIN WORK_NBCASP W ON (W.dtNBCASP01 = FichaFinanceiraHeader.dtCompetencia)" & _
                                  " INNER JOIN HistoricoLocalContraCheque HCC ON (HCC.CdMatricula = FUN.cdMatricula AND HCC.SqContrato = FUN.SqContrato" & _
                                  " AND HCC.DtCompetencia =" & _
                                  " (SELECT MIN(HCC1.DtCompetencia) FROM HistoricoLocalContraCheque AS HCC1" & _
                                  " Where HCC1.DtCompetencia > W.dtNBCASP01" & _
                                  " AND   HCC1.cdmatricula = FUN.cdmatricula" & _
                                  " AND   HCC1.SqContrato = FUN.SqContrato))" & _
                                  " Where ( FichaFinanceiraHeader.cdLocalContraCheque Is Null or FichaFinanceiraHeader.cdLocalContraCheque = 0   )", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function

        ' Last fallback. Any cdLocalContraCheque still null or zero takes FUN.cdLocalCCheque.
        If Not supCreateRecordset("Update FichaFinanceiraHeader" & _
                                  " Set FichaFinanceiraHeader.cdLocalContraCheque = FUN.cdLocalCCheque" & _
                                  " From FichaFinanceiraHeader" & _
                                  " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" & _
                                  " Where ( FichaFinanceiraHeader.cdLocalContraCheque Is Null OR FichaFinanceiraHeader.cdLocalContraCheque = 0  )", _
                                  128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function

        ' Reached only when all six updates have succeeded.
        VI_FFH_186833 = True
    End Function

End Module
