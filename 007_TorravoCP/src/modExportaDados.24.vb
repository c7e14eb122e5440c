' Replaces an accounting account with another one from a given vigency onward, in standardized
' entries, VPA and VPD account rows and the de-para table. The three replica functions work the
' same way. Each lists the parents whose newest vigency still uses the origin account. It then
' copies or adjusts their rows at the target date with the destination account and rolls the
' parent header or configuration forward when it is older. Each change can also be logged into the
' caller's container through funInsereDadoContainerAlteracaoPlanoConta. Reads go through
' glbDataBasePA/glbDataBasePAODBC and writes through RecordSetFinanceira on BancoCP. Each function
' returns True unless an exception reaches its Catch.
Partial Module modExportaDados

    ''' <summary>
    ''' Swaps parContaContabilOrigem for parContaContabilDestino in every standardized entry whose
    ''' newest vigency uses the origin as a type-1 credit or debit account. It then rolls the
    ''' entry's configurations forward to the same vigency. The result starts True and only the
    ''' Catch sets False, so an early Exit Function after a failed recordset still reports success.
    ''' </summary>
    Public Function funReplicaLancamentosContabeisPadronizados(ByVal parContaContabilOrigem As Integer, Optional ByVal parDataVigencia As String = "", Optional ByVal parContaContabilDestino As Integer = 0, Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing, Optional ByVal parSalvaContainer As Boolean = False) As Boolean

        funReplicaLancamentosContabeisPadronizados = True

        Dim rs As New RecordSetFinanceira
        Dim strSQL As String = ""

        Try

            ' Without parDataVigencia, the target vigency is the first day of glbExercicio, built
            ' from the string "01/01/" plus the year.
            Dim dtVigencia As Date = VBLibrary.VB6Methods.CDate6(If(parDataVigencia <> "", parDataVigencia, "01/01/" & glbExercicio))
            ' Holds one row per entry to process; idPai drives every later statement and dsPai is
            ' only passed on to the change log.
            Dim clsRstPPrevista As New SULibrary.clsContainer
            With clsRstPPrevista
                .AddField("idPai", SULibrary.enuContainerDataType.enuContainerNumber)
                .AddField("dsPai", SULibrary.enuContainerDataType.enuContainerNumber)
                .AddField("dtVigencia", SULibrary.enuContainerDataType.enuContainerDate)
            End With

            strSQL = ""
            ' MAX is taken per idLancamento over all its rows, whatever their account, so an entry
            ' whose newest row already points elsewhere is not listed. GROUP BY collapses several
            ' matching rows of one entry and vigency into a single row.
            strSQL = strSQL & " SELECT idLancamento as idPai, dsLancamento as dsPai, dtVigencia "
            strSQL = strSQL & "   FROM PPALancamentoPadronizado "
            strSQL = strSQL & "  WHERE ((idTipoCredito = 1 AND cdContaCredito = " & parContaContabilOrigem & " )"
            strSQL = strSQL & "         OR  "
            strSQL = strSQL & "         (idTipoDebito = 1 AND cdContaDebito = " & parContaContabilOrigem & " )"
            strSQL = strSQL & "        ) "
            strSQL = strSQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPALancamentoPadronizado X "
            strSQL = strSQL & "  WHERE X.idLancamento = PPALancamentoPadronizado.idLancamento) "
            strSQL = strSQL & "  GROUP BY idLancamento, dsLancamento, dtVigencia "
            strSQL = strSQL & "  ORDER BY idLancamento "
            clsRstPPrevista.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
            clsRstPPrevista.MoveFirst()
            Do While Not clsRstPPrevista.EOF
                'Inclui Data Vigencia Corrente caso Não exista data Vigencia.
                If clsRstPPrevista.FieldByName("dtVigencia").AsDate < dtVigencia Then
                    ' The newest row is older than the target, so a new row is inserted at
                    ' dtVigencia, copied from that row. Example: origin 111, destination 222,
                    ' credit 111 and debit 333 become credit 222 and debit 333.
                    ' cdContaCreditoOriginal gets 111 and cdContaDebitoOriginal gets 333, because
                    ' the Original columns take the source values before the CASE swap.
                    strSQL = ""
                    strSQL = strSQL & " INSERT INTO PPALancamentoPadronizado  "
                    strSQL = strSQL & "   (idLancamento,dtVigencia,cdProtocoloIdentificacao,dsLancamento,idTipoCredito,cdContaCredito, "
                    strSQL = strSQL & "   idTipoDebito , cdContaDebito, idSituacao, idLCP, cdUsuario, dtAlteracao, inFixa, cdContaDebitoOriginal, cdContaCreditoOriginal )  "
                    strSQL = strSQL & "   SELECT  "
                    strSQL = strSQL & "   idLancamento,  "
                    strSQL = strSQL & "   " & funSQLAjustaData(dtVigencia) & " dtVigencia,  "
                    ' The protocol comes from the entry's oldest vigency row, so every copy keeps
                    ' the protocol of the first registration.
                    strSQL = strSQL & "   (SELECT TOP 1 X.cdProtocoloIdentificacao   "
                    strSQL = strSQL & "      FROM PPALancamentoPadronizado X   "
                    strSQL = strSQL & "     WHERE X.idLancamento = PPALancamentoPadronizado.idLancamento   "
                    strSQL = strSQL & "     ORDER BY X.dtVigencia ),  "
                    strSQL = strSQL & "   dsLancamento,  "
                    strSQL = strSQL & "   idTipoCredito,  "
                    strSQL = strSQL & "   CASE WHEN cdContaCredito = " & parContaContabilOrigem & " THEN " & parContaContabilDestino & " ELSE cdContaCredito END cdContaCredito,  "
                    strSQL = strSQL & "   idTipoDebito,  "
                    strSQL = strSQL & "   CASE WHEN cdContaDebito = " & parContaContabilOrigem & " THEN " & parContaContabilDestino & " ELSE cdContaDebito END cdContaDebito,  "
                    strSQL = strSQL & "   idSituacao,  "
                    strSQL = strSQL & "   idLCP,  "
                    strSQL = strSQL & "   cdUsuario,  "
                    strSQL = strSQL & "   GETDATE(),  "
                    strSQL = strSQL & "   inFixa,  "
                    strSQL = strSQL & "   cdContaDebito,  "
                    strSQL = strSQL & "   cdContaCredito  "
                    strSQL = strSQL & "   from PPALancamentoPadronizado  "
                    strSQL = strSQL & "   Where ((cdContaCredito = " & parContaContabilOrigem & " And idTipoCredito = 1) Or (idTipoDebito = 1 And cdContaDebito = " & parContaContabilOrigem & ")) "
                    strSQL = strSQL & "     AND idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString
                    ' The source is the newest row still referencing the origin, which is the row
                    ' that caused the entry to be listed above.
                    strSQL = strSQL & "     AND dtVigencia = (SELECT max(X.dtVigencia) from PPALancamentoPadronizado X  "
                    strSQL = strSQL & "                        WHERE ((X.cdContaCredito = " & parContaContabilOrigem & " and X.idTipoCredito = 1) or (X.idTipoDebito = 1 and X.cdContaDebito = " & parContaContabilOrigem & "))  "
                    strSQL = strSQL & "                          AND X.idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString & " )  "
                    If strSQL <> "" Then
                        rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                        rs.Exec()
                        strSQL = ""
                        ' Logs the entry once, with its id and description, only when the caller
                        ' passes parSalvaContainer True.
                        If parSalvaContainer = True Then
                            'Descobrir a última conta para atualizar no CONTAINER 
                            Call funInsereDadoContainerAlteracaoPlanoConta(VBLibrary.VB6Methods.Str6(parContaContabilOrigem), VBLibrary.VB6Methods.Str6(parContaContabilDestino), "Lancamentos Contabeis Padronizados", clsRstPPrevista.FieldByName("idPai").AsString, clsRstPPrevista.FieldByName("dsPai").AsString, parContainerAlteracoes)
                        End If
                    End If
                Else
                    ' The newest row is at or after the target, so only rows at exactly dtVigencia
                    ' are adjusted in place. Matching on cdContaCreditoOriginal instead of
                    ' cdContaCredito finds rows an earlier run already switched. For example, a
                    ' row with Original 111 and credit 222 is moved to the new destination.
                    strSQL = ""
                    strSQL = strSQL & "  UPDATE PPALancamentoPadronizado SET cdContaCredito = " & parContaContabilDestino
                    strSQL = strSQL & "   WHERE idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString
                    strSQL = strSQL & "     AND idTipoCredito = 1 "
                    strSQL = strSQL & "     AND dtVigencia = " & funSQLAjustaData(dtVigencia) & " "
                    strSQL = strSQL & "     AND cdContaCreditoOriginal = " & parContaContabilOrigem
                    rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                    rs.Exec()
                    strSQL = ""
                    ' The debit side is a separate statement, so a row that used the origin on
                    ' only one side keeps its other account.
                    strSQL = strSQL & "  UPDATE PPALancamentoPadronizado SET cdContaDebito = " & parContaContabilDestino
                    strSQL = strSQL & "   WHERE idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString
                    strSQL = strSQL & "     AND idTipoDebito = 1 "
                    strSQL = strSQL & "     AND dtVigencia = " & funSQLAjustaData(dtVigencia) & " "
                    strSQL = strSQL & "     AND cdContaDebitoOriginal = " & parContaContabilOrigem
                    rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                    rs.Exec()
                    If parSalvaContainer = True Then
                        'Descobrir a última conta para atualizar no CONTAINER 
                        Call funInsereDadoContainerAlteracaoPlanoConta(VBLibrary.VB6Methods.Str6(parContaContabilOrigem), VBLibrary.VB6Methods.Str6(parContaContabilDestino), "Lancamentos Contabeis Padronizados", clsRstPPrevista.FieldByName("idPai").AsString, clsRstPPrevista.FieldByName("dsPai").AsString, parContainerAlteracoes)
                    End If
                End If
                ' Configurations keep their own vigency history apart from the entry rows, so
                ' their newest date is checked separately.
                strSQL = ""
                strSQL = strSQL & "SELECT dtVigencia FROM PPALancamentoPadronizadoConfiguracoes "
                strSQL = strSQL & " WHERE idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString
                strSQL = strSQL & "   AND dtVigencia = (select max(dtvigencia) from PPALancamentoPadronizadoConfiguracoes "
                strSQL = strSQL & "                      where idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString & " )"

                Dim rsbase As VBLibrary.DAORecordset
                ' A False return abandons the remaining entries.
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, rsbase) Then
                    Exit Function
                End If

                ' The whole configuration set is copied to dtVigencia only when its newest date is
                ' older; idOpcao and idTipo are carried over unchanged.
                If rsbase("dtVigencia").Value < dtVigencia Then
                    strSQL = " " &
                             " INSERT INTO PPALancamentoPadronizadoConfiguracoes" &
                             " (" &
                             "  idLancamento," &
                             "  dtVigencia," &
                             "  idOpcao," &
                             "  idTipo" &
                             " )" &
                             "  select" &
                             "  idLancamento," &
                             "  " & funSQLAjustaData(dtVigencia) & " dtVigencia," &
                             "  idOpcao," &
                             "  idTipo  " &
                             "FROM PPALancamentoPadronizadoConfiguracoes " &
                             "where idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString &
                             " and dtVigencia = (select max(dtvigencia) from PPALancamentoPadronizadoConfiguracoes " &
                             "where idLancamento = " & clsRstPPrevista.FieldByName("idPai").AsString & " ) "
                    rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                    rs.Exec()
                End If
                ' rsbase is reopened for every entry and closed before moving to the next.
                rsbase.Close()

                clsRstPPrevista.MoveNext()
            Loop
        Catch ex As Exception
            rs = Nothing
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Replays the account change on VPA account rows. Each VPA whose newest PPAVPA_Contas vigency
    ''' holds a row with cdContaOriginal equal to the origin has its rows re-created at dtVigencia
    ''' with the destination account. The PPAVPA header is rolled forward when older, and the change
    ''' can be logged with the VPA description.
    ''' </summary>
    Public Function funReplicaCadastroVPA(ByVal parContaContabilOrigem As Integer, Optional ByVal parDataVigencia As String = "", Optional ByVal parContaContabilDestino As Integer = 0, Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing, Optional ByVal parSalvaContainer As Boolean = False) As Boolean

        funReplicaCadastroVPA = True

        Dim rs As New RecordSetFinanceira
        Dim strSQL As String = ""

        Try

            Dim dtVigencia As Date = VBLibrary.VB6Methods.CDate6(If(parDataVigencia <> "", parDataVigencia, "01/01/" & glbExercicio))
            Dim clsRstPVPA As New SULibrary.clsContainer
            With clsRstPVPA
                .AddField("idPai", SULibrary.enuContainerDataType.enuContainerNumber)
            End With

            strSQL = ""
            ' The MAX date is taken per idVPA over all its rows, and the origin filter then
            ' applies to rows at that date. Only VPAs whose current set still contains the origin
            ' are listed.
            strSQL = strSQL & " SELECT idVPA as idPai "
            strSQL = strSQL & "   FROM PPAVPA_Contas "
            strSQL = strSQL & "  WHERE cdContaOriginal = " & parContaContabilOrigem
            strSQL = strSQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAVPA_Contas X "
            strSQL = strSQL & "                       WHERE X.idVPA = PPAVPA_Contas.idVPA) "
            strSQL = strSQL & "  GROUP BY idVPA "
            strSQL = strSQL & "  ORDER BY idVPA  "
            clsRstPVPA.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
            clsRstPVPA.MoveFirst()
            Do While Not clsRstPVPA.EOF
                'Limpar registro com o novo valor de contabil -  para reaproveitar o novo valor de contabil antes do replica.
                strSQL = ""
                ' Deleting the origin rows already at dtVigencia makes the copy below repeatable.
                ' On a rerun at the same date, the MAX subquery falls back to the previous vigency
                ' holding the origin and rebuilds the rows with the current destination. The
                ' delete runs through supCreateRecordset.
                strSQL = strSQL & " DELETE FROM PPAVPA_Contas "
                strSQL = strSQL & "  WHERE idVPA = " & clsRstPVPA.FieldByName("idPai").AsString
                strSQL = strSQL & "    AND dtVigencia = " & funSQLAjustaData(dtVigencia)
                strSQL = strSQL & "    AND cdContaOriginal = " & parContaContabilOrigem
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Function
                End If

                strSQL = ""
                ' Copies every row of the VPA at the newest vigency that contains the origin, not
                ' only the origin rows. cdContaContabil becomes the destination where
                ' cdContaOriginal matches, and cdContaOriginal is kept so later runs can still
                ' find the origin. Example: rows with originals 111 and 444 copy as contabil 222
                ' and the unchanged contabil of the second row.
                strSQL = strSQL & " INSERT INTO PPAVPA_Contas (idVPA, dtVigencia, idDeducaoReceita, cdContaContabil, cdContaOriginal) "
                strSQL = strSQL & " SELECT idVPA,"
                strSQL = strSQL & "        " & funSQLAjustaData(dtVigencia) & " as dtVigencia, "
                strSQL = strSQL & "        idDeducaoReceita, "
                strSQL = strSQL & "        CASE WHEN cdContaOriginal = " & parContaContabilOrigem & " THEN " & parContaContabilDestino & " Else cdContaContabil END cdContaContabil, "
                strSQL = strSQL & "        cdContaOriginal "
                strSQL = strSQL & "  FROM PPAVPA_Contas "
                strSQL = strSQL & " WHERE idVPA = " & clsRstPVPA.FieldByName("idPai").AsString
                strSQL = strSQL & "   AND dtVigencia = (SELECT Max(dtvigencia) from PPAVPA_Contas WHERE  idVPA = " & clsRstPVPA.FieldByName("idPai").AsString & " AND cdContaOriginal = " & parContaContabilOrigem & " ) "
                ' Rows whose idDeducaoReceita already exists at dtVigencia are skipped, so rows
                ' the delete left in place are not inserted twice.
                strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM PPAVPA_Contas X "
                strSQL = strSQL & "                    WHERE X.idDeducaoReceita = PPAVPA_Contas.idDeducaoReceita "
                strSQL = strSQL & "                      AND X.dtVigencia = " & funSQLAjustaData(dtVigencia)
                strSQL = strSQL & "                      AND X.idVPA = " & clsRstPVPA.FieldByName("idPai").AsString & ") "
                rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                rs.Exec()

                Dim rsbase As VBLibrary.DAORecordset
                strSQL = ""
                ' The header vigency is read on its own; dsVPA is kept for the change log below.
                strSQL = strSQL & " SELECT dtVigencia, dsVPA FROM PPAVPA "
                strSQL = strSQL & "  WHERE idVPA = " & clsRstPVPA.FieldByName("idPai").AsString
                strSQL = strSQL & "    AND dtVigencia = (SELECT MAX(dtvigencia) FROM PPAVPA "
                strSQL = strSQL & "                       WHERE idVPA = " & clsRstPVPA.FieldByName("idPai").AsString & " ) "
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, rsbase) Then
                    Exit Function
                End If
                ' A header at or after dtVigencia is left alone. An older one is copied to
                ' dtVigencia with the oldest row's protocol and the current time as dtAlteracao.
                If rsbase("dtVigencia").Value < dtVigencia Then
                    strSQL = ""
                    strSQL = strSQL & " INSERT INTO PPAVPA ( "
                    strSQL = strSQL & "   idVPA, "
                    strSQL = strSQL & "   dtVigencia, "
                    strSQL = strSQL & "   dsVPA, "
                    strSQL = strSQL & "   idSituacao, "
                    strSQL = strSQL & "   idNaturezaReceita, "
                    strSQL = strSQL & "   inFixa, "
                    strSQL = strSQL & "   cdProtocoloIdentificacao, "
                    strSQL = strSQL & "   cdUsuario, "
                    strSQL = strSQL & "   dtAlteracao, "
                    strSQL = strSQL & "   dsIntegridade ) "
                    strSQL = strSQL & "   select "
                    strSQL = strSQL & "   idVPA, "
                    strSQL = strSQL & "   " & funSQLAjustaData(dtVigencia) & " dtVigencia, "
                    strSQL = strSQL & "   dsVPA, "
                    strSQL = strSQL & "   idSituacao, "
                    strSQL = strSQL & "   idNaturezaReceita, "
                    strSQL = strSQL & "   inFixa, "
                    strSQL = strSQL & "   (SELECT TOP 1 X.cdProtocoloIdentificacao "
                    strSQL = strSQL & "      FROM PPAVPA X "
                    strSQL = strSQL & "     WHERE X.idVPA = PPAVPA.idVPA "
                    strSQL = strSQL & "     ORDER BY X.dtVigencia), "
                    strSQL = strSQL & "   cdUsuario, "
                    strSQL = strSQL & "   GETDATE() dtAlteracao, "
                    strSQL = strSQL & "   dsIntegridade "
                    strSQL = strSQL & "   FROM PPAVPA where idVPA = " & clsRstPVPA.FieldByName("idPai").AsString
                    strSQL = strSQL & "   and dtVigencia = (select max(dtvigencia) from PPAVPA where idVPA = " & clsRstPVPA.FieldByName("idPai").AsString & " ) "
                    rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                    rs.Exec()
                End If

                ' The log reads dsVPA from rsbase, so this must run before rsbase.Close(). It logs
                ' every listed VPA, whether or not rows were inserted.
                If parSalvaContainer = True Then
                    'Descobrir a última conta para atualizar no CONTAINER 
                    Call funInsereDadoContainerAlteracaoPlanoConta(VBLibrary.VB6Methods.Str6(parContaContabilOrigem), VBLibrary.VB6Methods.Str6(parContaContabilDestino), "Cadastro VPA", clsRstPVPA.FieldByName("idPai").AsString, rsbase("dsVPA").Value, parContainerAlteracoes)
                End If
                'Fechar o recordset
                rsbase.Close()

                clsRstPVPA.MoveNext()
            Loop

        Catch ex As Exception
            rs = Nothing
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Same flow as funReplicaCadastroVPA, applied to PPAVPD_Contas and the PPAVPD header.
    ''' idRegistro is the row key, and source rows are filtered against the analytic account view.
    ''' </summary>
    Public Function funReplicaCadastroVPD(ByVal parContaContabilOrigem As Integer, Optional ByVal parDataVigencia As String = "", Optional ByVal parContaContabilDestino As Integer = 0, Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing, Optional ByVal parSalvaContainer As Boolean = False) As Boolean

        funReplicaCadastroVPD = True

        Dim rs As New RecordSetFinanceira
        Dim strSQL As String = ""

        Try

            Dim dtVigencia As Date = VBLibrary.VB6Methods.CDate6(If(parDataVigencia <> "", parDataVigencia, "01/01/" & glbExercicio))
            Dim clsRstPVPD As New SULibrary.clsContainer
            With clsRstPVPD
                .AddField("idPai", SULibrary.enuContainerDataType.enuContainerNumber)
            End With

            strSQL = ""
            ' Lists VPDs by the same rule as for VPA: the origin must be in the rows at the VPD's
            ' newest vigency.
            strSQL = strSQL & " SELECT idVPD as idPai "
            strSQL = strSQL & "   FROM PPAVPD_Contas "
            strSQL = strSQL & "  WHERE cdContaOriginal = " & parContaContabilOrigem
            strSQL = strSQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAVPD_Contas X "
            strSQL = strSQL & "                       WHERE X.idVPD = PPAVPD_Contas.idVPD) "
            strSQL = strSQL & "  GROUP BY idVPD "
            strSQL = strSQL & "  ORDER BY idVPD  "
            clsRstPVPD.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
            clsRstPVPD.MoveFirst()
            Do While Not clsRstPVPD.EOF
                'Limpar registro com o novo valor de contabil -  para reaproveitar o novo valor de contabil antes do replica.
                strSQL = ""
                ' Removes origin rows already at dtVigencia so a rerun rebuilds them with the
                ' current destination.
                strSQL = strSQL & " DELETE FROM PPAVPD_Contas "
                strSQL = strSQL & "  WHERE idVPD = " & clsRstPVPD.FieldByName("idPai").AsString
                strSQL = strSQL & "    AND dtVigencia = " & funSQLAjustaData(dtVigencia)
                strSQL = strSQL & "    AND cdContaOriginal = " & parContaContabilOrigem
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Function
                End If

                strSQL = ""
                ' Unlike the VPA copy, source rows are not limited to one vigency: any row of the
                ' VPD qualifies. The only guard is the NOT EXISTS on idRegistro at dtVigencia. The
                ' CASE swap to the destination works as for VPA.
                strSQL = strSQL & " INSERT INTO PPAVPD_Contas (idVPD, dtVigencia, cdContaContabil, cdContaOriginal, idRegistro) "
                strSQL = strSQL & " SELECT idVPD,"
                strSQL = strSQL & "        " & funSQLAjustaData(dtVigencia) & " as dtVigencia, "
                strSQL = strSQL & "        CASE WHEN cdContaOriginal = " & parContaContabilOrigem & " THEN " & parContaContabilDestino & " Else cdContaContabil END cdContaContabil, "
                strSQL = strSQL & "        cdContaOriginal, idRegistro "
                strSQL = strSQL & "  FROM PPAVPD_Contas "
                strSQL = strSQL & " WHERE idVPD = " & clsRstPVPD.FieldByName("idPai").AsString
                'Apenas as contas Analiticas Ultimo Nivel
                strSQL = strSQL & "   AND EXISTS (SELECT 1 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.dataview_conta_Contabil V WHERE V.cdContaContabil = PPAVPD_Contas.cdContaContabil) "
                strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM PPAVPD_Contas X "
                strSQL = strSQL & "                    WHERE X.idRegistro = PPAVPD_Contas.idRegistro "
                strSQL = strSQL & "                      AND X.dtVigencia = " & funSQLAjustaData(dtVigencia)
                strSQL = strSQL & "                      AND X.idVPD = " & clsRstPVPD.FieldByName("idPai").AsString & ") "
                rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                rs.Exec()

                Dim rsbase As VBLibrary.DAORecordset
                strSQL = ""
                strSQL = strSQL & "SELECT dtVigencia, dsVPD from PPAVPD "
                strSQL = strSQL & " WHERE idVPD = " & clsRstPVPD.FieldByName("idPai").AsString
                strSQL = strSQL & "   AND dtVigencia = (select max(dtvigencia) from PPAVPD "
                strSQL = strSQL & "                      where idVPD = " & clsRstPVPD.FieldByName("idPai").AsString & " )"
                If Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, rsbase) Then
                    Exit Function
                End If

                ' Header roll-forward identical to the VPA case, carrying idNaturezaDespesa
                ' instead of idNaturezaReceita.
                If rsbase("dtVigencia").Value < dtVigencia Then
                    strSQL = ""
                    strSQL = strSQL & " INSERT INTO PPAVPD ("
                    strSQL = strSQL & "  idVPD, "
                    strSQL = strSQL & "  dtVigencia, "
                    strSQL = strSQL & "  dsVPD, "
                    strSQL = strSQL & "  idSituacao, "
                    strSQL = strSQL & "  idNaturezaDespesa, "
                    strSQL = strSQL & "  inFixa, "
                    strSQL = strSQL & "  cdProtocoloIdentificacao, "
                    strSQL = strSQL & "  cdUsuario, "
                    strSQL = strSQL & "  dtAlteracao, "
                    strSQL = strSQL & "  dsIntegridade) "
                    strSQL = strSQL & "  select "
                    strSQL = strSQL & "  idVPD, "
                    strSQL = strSQL & "  " & funSQLAjustaData(dtVigencia) & " dtVigencia, "
                    strSQL = strSQL & "  dsVPD, "
                    strSQL = strSQL & "  idSituacao,"
                    strSQL = strSQL & "  idNaturezaDespesa, "
                    strSQL = strSQL & "  inFixa, "
                    strSQL = strSQL & "  (SELECT TOP 1 X.cdProtocoloIdentificacao "
                    strSQL = strSQL & "     FROM PPAVPD X "
                    strSQL = strSQL & "    WHERE X.idVPD = PPAVPD.idVPD "
                    strSQL = strSQL & "    ORDER BY X.dtVigencia), "
                    strSQL = strSQL & "  cdUsuario, "
                    strSQL = strSQL & "  GETDATE() dtAlteracao,   "
                    strSQL = strSQL & "  dsIntegridade  "
                    strSQL = strSQL & "  FROM PPAVPD where idVPD = " & clsRstPVPD.FieldByName("idPai").AsString
                    strSQL = strSQL & "  and dtVigencia = (select max(dtvigencia) from PPAVPD where idVPD = " & clsRstPVPD.FieldByName("idPai").AsString & " )  "
                    rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                    rs.Exec()
                End If

                ' dsVPD is read from rsbase here, so this must stay before rsbase.Close().
                If parSalvaContainer = True Then
                    'Descobrir a última conta para atualizar no CONTAINER 
                    Call funInsereDadoContainerAlteracaoPlanoConta(VBLibrary.VB6Methods.Str6(parContaContabilOrigem), VBLibrary.VB6Methods.Str6(parContaContabilDestino), "Cadastro VPD", clsRstPVPD.FieldByName("idPai").AsString, rsbase("dsVPD").Value, parContainerAlteracoes)
                End If
                'Fechar o recordset
                rsbase.Close()

                clsRstPVPD.MoveNext()
            Loop

        Catch ex As Exception
            rs = Nothing
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Records in PPADeParaContaContabil that the origin maps to the destination for one exercise,
    ''' after checking the destination's status. Returns True also when nothing is written, such as
    ''' a disabled or unknown destination; False only on an exception.
    ''' </summary>
    Public Function funReplicaDeParaContaContabil(ByVal parContaContabilOrigem As Integer, Optional ByVal parDataVigencia As String = "", Optional ByVal parContaContabilDestino As Integer = 0, Optional ByVal parContainerAlteracoes As SULibrary.clsContainer = Nothing, Optional ByVal parSalvaContainer As Boolean = False, Optional ByVal parDtExercicio As String = "") As Boolean

        funReplicaDeParaContaContabil = True
        Dim rs As New RecordSetFinanceira
        Dim rsCP As VBLibrary.DAORecordset
        Dim strSQL = ""

        Try

            ' dtPara is the mapping's exercise: the year before glbExercicio by default, otherwise
            ' parDtExercicio converted implicitly to Short. Non-numeric text makes that conversion
            ' throw, and the function returns False.
            Dim dtPara As Short
            If parDtExercicio = "" Then
                dtPara = glbExercicio - 1
            Else
                dtPara = parDtExercicio
            End If
            'Verifica se Conta está ativa
            SULibrary.modSULIB.glbSQL = ""
            ' Reads the destination's status from its latest occurrence dated in a year up to
            ' glbExercicio; later occurrences are ignored. The text is built in the shared
            ' SULibrary.modSULIB.glbSQL, which this overwrites.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " SELECT B.idSituacao FROM PPAPlanoConta A "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  INNER JOIN PPAPlanoContaOcorrencia B ON A.cdContaContabil = B.cdContaContabil "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    WHERE B.dtAlteracao = (SELECT MAX(C.dtAlteracao) FROM PPAPlanoContaOcorrencia C  "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                            WHERE C.cdContaContabil = A.cdContaContabil "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                              AND YEAR(C.dtAlteracao) <= " & glbExercicio & ") "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "      AND A.cdContaContabil = " & parContaContabilDestino
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, rsCP) Then
                Exit Function
            End If
            ' A disabled destination stops here with nothing written; any other idSituacao
            ' continues.
            If rsCP.EOF = False Then
                If rsCP("idSituacao").Value = enumSituacaoRegistro.enuSituacaoRegistro_Desativado Then
                    Exit Function 'nesse caso é DE-PARA não existe como cadastrar.
                End If
            Else
                ' With no plan row for the destination, there is nothing to map and the function
                ' exits with True.
                rs = Nothing
                rsCP.Close()
                Exit Function
            End If
            'Conta Ativa.
            SULibrary.modSULIB.glbSQL = "select top 1 * from PPADeParaContaContabil "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdContaDe = " & parContaContabilOrigem
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   AND dtExercicio = " & dtPara
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, rsCP) Then
                Exit Function
            End If
            If rsCP.EOF = True Then
                ' New mappings get fixed values: 0 for both cdCLPSaldo columns, 9999 for
                ' cdUnidadeGestora and 'N' for ehExecutarTransferencia.
                strSQL = " INSERT INTO PPADeParaContaContabil  " &
                         "(cdContaDe, cdContaPara, cdCLPSaldoDevedor, cdCLPSaldoCredor, dtExercicio, " &
                         "cdUnidadeGestora, ehExecutarTransferencia)  " &
                         "Values (" & parContaContabilOrigem & " , " & parContaContabilDestino & " ,  0,  0,  " & dtPara & " ,  9999, 'N' )"
            Else
                ' The update resets the same fixed columns, replacing any values edited since. It
                ' applies to every row for the origin and exercise, not only the one read.
                strSQL = "  UPDATE PPADeParaContaContabil  " &
                         "    SET cdContaDe = " & parContaContabilOrigem &
                         "     , cdContaPara = " & parContaContabilDestino &
                         "     , cdCLPSaldoDevedor = 0  " &
                         "    , cdCLPSaldoCredor = 0 " &
                         "     , dtExercicio = " & dtPara &
                         "     , cdUnidadeGestora = 9999  " &
                         "    , ehExecutarTransferencia = 'N'  " &
                         " Where cdContaDe = " & parContaContabilOrigem &
                         " And dtExercicio = " & dtPara
            End If
            rsCP.Close()
            If strSQL <> "" Then
                rs.setSQL(strSQL, enuBancoFinanceira.BancoCP)
                rs.Exec()
                strSQL = ""
            End If

            ' A normal end keeps the True result set at the start.
            Exit Function

        Catch ex As Exception
            rs = Nothing
            Return False
        End Try

    End Function

End Module
