' Builds a work table of employee contracts for a chosen period. Rows are copied from Funcionario,
' then rewritten from the FichaFinanceiraHeader history so that job, branch, location, salary
' structure and bank fields match that period rather than the current record. The single routine
' reads and writes module-wide state (database handles, glbDtRef, glbCdMatricula, beneficiary
' flags) and returns the generated table name to the caller through PTabela. The steps run in a
' fixed order: an optional reintegration work table, the target table and its key, history
' overlays with the "Sistema" tables applied last, optional function and situation updates,
' location-destination mapping, and finally an optional beneficiary work table. Every statement
' goes through supCreateRecordset; some failures end the routine, and if the target table cannot
' be created all later steps are skipped.
Imports GP.Dominio
Imports GP.DAO
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Partial Public Module modGPLIB

    ''' <summary>
    ''' PTabela comes in as a name prefix and leaves as the full name of the table that was built.
    ''' Callers must use the returned value, because the routine appends a user and timer suffix to
    ''' it. parUtilizaDataFinal narrows the period to the month of dtAte. parCalculoFolha also pulls
    ''' in the other contracts of manually selected people. parEmissaoComprovanteRendimentos leaves
    ''' every location column as copied from Funcionario.
    ''' </summary>
    Public Sub subTabWorkFuncionarioCriacao(ByRef PTabela As Object, ByVal dadosSelecaoFuncionario As Seleciona, Optional parUtilizaDataFinal As Boolean = False,
                                   Optional parCalculoFolha As Boolean = False, Optional parEmissaoComprovanteRendimentos As Boolean = False)
        Dim strSQL As String = ""
        Dim intIndice As Short
        Dim strDtinicio As String = ""
        Dim strDtFim As String = ""
        Dim strwhereSelecao As String = ""
        ' Stays empty unless reintegrations are requested. Its emptiness is what lets the later
        ' cleanup know whether there is a reintegration table to drop.
        Dim strTabelaWorkReintegrado As String = ""

        ' Makes the name unique per user and per moment, so concurrent users do not collide. For
        ' example, prefix "WorkFunc", user code 12 and a timer value of 45296 give
        ' "WorkFuncUSER12045296". Because PTabela is ByRef, the caller sees this final name.
        PTabela = PTabela & "USER" &
                  Val(SULibrary.modSULIB.glbCdUsuario) &
                  Format6(Timer6(), "000000", 0, 0)
        ' When dtDe is a date, the period starts on the first day of its month. Otherwise it
        ' starts on glbDtRef exactly as given, which is not necessarily the first day of a month.
        If IsDate6(dadosSelecaoFuncionario.dtDe) Then
            strDtinicio = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        Else
            strDtinicio = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If
        ' The end falls on the first day of dtAte's month, not its last day. Without dtAte it
        ' falls on the last day of glbDtRef's month: adding one month and then subtracting one day
        ' turns any day in March into the last day of March.
        If IsDate6(dadosSelecaoFuncionario.dtAte) Then
            strDtFim = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Else
            strDtFim = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
        End If
        ' Moves the start into dtAte's month so the period covers a single month. This assumes
        ' dtAte holds a date whenever this flag is passed.
        If parUtilizaDataFinal Then
            strDtinicio = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        End If

        ' Manual selection ("M") without the "except" option turns the chosen
        ' registration/contract pairs into an OR list used later as the WHERE clause. The loop
        ' starts at index 1, so element 0 of SelecaoMatricula is never read.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And Not dadosSelecaoFuncionario.inSelecionaExceto Then
            For intIndice = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                ' Registrations typed with a check digit after a hyphen are compacted by dropping
                ' the character before the last one. For example, "1234-5" becomes "1234" & "5" =
                ' "12345", which is then parsed as the number 12345. Only registrations without a
                ' hyphen are copied to glbCdMatricula.
                If InStr(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula, "-") Then
                    dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula = Mid(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula, 1, Len6(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula) - 2) & Mid(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula, Len6(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula), 1)
                Else
                    glbCdMatricula = dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula
                End If

                Dim cdMatricula As Integer = CInt(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).cdMatricula)
                Dim sqContrato As Short = CShort(dadosSelecaoFuncionario.SelecaoMatricula(intIndice).Sqcontrato)

                ' Invariant-culture formatting keeps the numbers as plain digits inside the SQL
                ' text. Each pair adds " (cdMatricula =N and sqContrato =S) or ".
                strwhereSelecao = strwhereSelecao & " (cdMatricula =" & cdMatricula.ToString(Globalization.CultureInfo.InvariantCulture) & " and sqContrato =" & sqContrato.ToString(Globalization.CultureInfo.InvariantCulture) & ") or "
            Next
            ' Removes the last three characters ("or ") of the trailing connector. Two pairs end
            ' up as " (cdMatricula =5 and sqContrato =1) or  (cdMatricula =7 and sqContrato =1)
            ' ".
            strwhereSelecao = Mid(strwhereSelecao, 1, Len6(strwhereSelecao) - 3) & " "
        End If

        ' Reintegrated employees are handled through a timer-named full copy of Funcionario. The
        ' copy has admission and termination dates adjusted for the period, and the target table
        ' is later filled from it instead of from Funcionario.
        If dadosSelecaoFuncionario.inReintegrados Then
            strTabelaWorkReintegrado = "WorkReintegrado" & Format6(Timer6(), "000000", 0, 0)
            ' The drop runs only when the target name does not contain "FUNCIONARIO". Its result
            ' is ignored, so a drop that fails (for example, because no such table exists yet)
            ' does not stop the routine.
            If InStr(UCase(PTabela), "FUNCIONARIO") = 0 Then
                strSQL = "DROP TABLE " & strTabelaWorkReintegrado
                If supCreateRecordset(strSQL, 128, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
                End If
            End If
            ' SELECT ... INTO creates the work table from the live employee table. If this fails
            ' there is nothing to adjust, so the routine ends before the target is built.
            strSQL = "Select funcionario.* " &
                     "into " & strTabelaWorkReintegrado &
                     " from Funcionario"
            If Not supCreateRecordset(strSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
                Exit Sub
            End If
            ' The key on (cdMatricula, sqContrato) is added WITH NOCHECK. Its outcome is ignored,
            ' so later steps run even without the key.
            strSQL = "ALTER TABLE " & strTabelaWorkReintegrado & " WITH NOCHECK ADD"
            strSQL = strSQL & " CONSTRAINT IDX" & strTabelaWorkReintegrado & " PRIMARY KEY CLUSTERED"
            strSQL = strSQL & " (cdMatricula,sqContrato) ON [PRIMARY]"
            If supCreateRecordset(strSQL, 640, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
            End If

            ' Employees reintegrated within the start month get their admission date replaced by
            ' the reintegration date. The window runs from strDtinicio to the last day of that
            ' month.
            strSQL = "UPDATE " & strTabelaWorkReintegrado & " SET "
            strSQL = strSQL & strTabelaWorkReintegrado & ".dtAdmissao = " & strTabelaWorkReintegrado & ".dtReintegracao "
            strSQL = strSQL & " Where " & strTabelaWorkReintegrado & ".dtReintegracao is not NULL"
            strSQL = strSQL & " and (" & strTabelaWorkReintegrado & ".dtReintegracao Between #" & Format6(strDtinicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, strDtinicio)), "mm/dd/yyyy", 0, 0) & "#)"
            If Not supCreateRecordset(strSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
                Exit Sub
            End If

            ' Covers contracts whose reintegration falls after the start month and whose recorded
            ' termination is on or before the period start. The termination date from
            ' HistoricoRescisao is copied into both termination columns, so the dtCalcRescisao
            ' filter applied later treats them as already gone in that period.
            strSQL = "UPDATE " & strTabelaWorkReintegrado & " SET "
            strSQL = strSQL & strTabelaWorkReintegrado & ".dtRescisao = HistoricoRescisao.dtRescisao, "
            strSQL = strSQL & strTabelaWorkReintegrado & ".dtCalcRescisao = HistoricoRescisao.dtRescisao "
            strSQL = strSQL & " From " & strTabelaWorkReintegrado & " inner join HistoricoRescisao"
            strSQL = strSQL & " on (HistoricoRescisao.cdMatricula = " & strTabelaWorkReintegrado & ".cdMatricula "
            strSQL = strSQL & " and HistoricoRescisao.sqContrato = " & strTabelaWorkReintegrado & ".sqContrato) "
            strSQL = strSQL & " Where (" & strTabelaWorkReintegrado & ".dtReintegracao is not NULL"
            ' Only rows without a calculated termination are touched, so a termination already
            ' present in the copy is never overwritten.
            strSQL = strSQL & " and " & strTabelaWorkReintegrado & ".dtCalcRescisao is NULL"
            strSQL = strSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, strDtinicio)), "mm/dd/yyyy", 0, 0) & "# < " & strTabelaWorkReintegrado & ".dtReintegracao"
            strSQL = strSQL & " and #" & Format6(strDtinicio, "mm/dd/yyyy", 0, 0) & "# >= HistoricoRescisao.dtRescisao)"
            If Not supCreateRecordset(strSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Removes any leftover table with the same generated name before SELECT INTO, which
        ' requires that the table not exist. The same "FUNCIONARIO" guard as above applies.
        If InStr(UCase(PTabela), "FUNCIONARIO") = 0 Then
            strSQL = "DROP TABLE " & PTabela
            If supCreateRecordset(strSQL, 128, _
                                           glbDataBaseEmpresa, _
                                           glbDataBaseEmpresaODBC, _
                                           TipoRecordset.enumSnapshot, _
                                           glbPlataforma) Then
            End If
        End If

        If dadosSelecaoFuncionario.inReintegrados Then
            ' Every target row also gets a cdLocalDestino column that starts at 0. The
            ' location-mapping updates near the end fill it in.
            strSQL = "SELECT " & strTabelaWorkReintegrado & " .*,0 as cdLocalDestino INTO " & PTabela & " FROM " & strTabelaWorkReintegrado
        Else
            strSQL = "SELECT Funcionario.*,0 as cdLocalDestino INTO " & PTabela & " FROM Funcionario"
        End If
        ' Manual selection restricts the copy to the listed pairs. Otherwise, when former
        ' employees are excluded, a contract is kept if it has no calculated termination (treated
        ' as a far-future date through COALESCE) or if it terminates on or after the period start.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And Not dadosSelecaoFuncionario.inSelecionaExceto Then
            strSQL = strSQL & " WHERE (" & strwhereSelecao & ")"
        ElseIf dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" Then
            strSQL = strSQL & " WHERE (COALESCE(dtCalcRescisao,'12/31/2999') >= #" & Format6(strDtinicio, "mm/dd/yyyy", 0, 0) & "#)"

        End If
        ' During payroll calculation with a manual selection, an OR term is appended to bring in
        ' contracts whose cdMatricula+sqContrato value matches one from a Funcionario row of the
        ' same cdPessoa.
        If parCalculoFolha And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And Not dadosSelecaoFuncionario.inSelecionaExceto Then
            strSQL = strSQL & " or cdMatricula+sqContrato in(Select cdMatricula+sqContrato from Funcionario as F1 where F1.cdPessoa = Funcionario.cdPessoa)"
            If dadosSelecaoFuncionario.inReintegrados Then
                ' The correlated reference "Funcionario." has to point at the reintegration copy
                ' when that copy is the source. Replace leaves "from Funcionario as F1" alone
                ' because no dot follows that name.
                strSQL = Replace(strSQL, "Funcionario.", strTabelaWorkReintegrado & ".")
            End If
        End If
        ' Every remaining step, including the beneficiary handling, depends on the target table
        ' existing. If this statement fails, the routine returns with the new name in PTabela but
        ' without the table.
        If supCreateRecordset(strSQL, 0, _
                                           glbDataBaseEmpresa, _
                                           glbDataBaseEmpresaODBC, _
                                           TipoRecordset.enumSnapshot, _
                                           glbPlataforma) = True Then

            ' The clustered key on (cdMatricula, sqContrato) makes the many joins on that pair
            ' below efficient. Its result is ignored.
            strSQL = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
            strSQL = strSQL & " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
            strSQL = strSQL & " (cdMatricula,sqContrato) ON [PRIMARY]"
            If supCreateRecordset(strSQL, 640, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma) Then
            End If
            ' History is applied only when the period spans more than one month or ends before the
            ' reference month. The year-first "yyyy/mm" strings make text order match date order.
            ' A request for only the current month keeps the data exactly as it is in Funcionario.
            If Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) OrElse Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                ' The reintegration copy has already been read into the target, so it is dropped
                ' at this point. It is not dropped when history is not applied.
                If strTabelaWorkReintegrado <> "" And InStr(UCase(strTabelaWorkReintegrado), "FUNCIONARIO") = 0 Then
                    strSQL = "DROP TABLE " & strTabelaWorkReintegrado
                    If supCreateRecordset(strSQL, 128, _
                                                   glbDataBaseEmpresa, _
                                                   glbDataBaseEmpresaODBC, _
                                                   TipoRecordset.enumSnapshot, _
                                                   glbPlataforma) Then
                    End If
                End If

                ' First overlay: each contract takes its fields from its regular (tpRegistro 0)
                ' financial header with the latest competence inside the period. Contracts with no
                ' header in the window keep their copied values.
                strSQL = "UPDATE " & PTabela
                strSQL = strSQL & " SET"
                strSQL = strSQL & " cdCargo = FFH.cdCargo,"
                strSQL = strSQL & " cdFuncaoCargo = FFH.cdFuncaoCargo,"
                strSQL = strSQL & " nrNivelCargo = FFH.nrNivelCargo,"
                strSQL = strSQL & " cdFilial = FFH.cdFilial,"
                ' With parEmissaoComprovanteRendimentos set, cdLocal and cdLocalCCheque are left
                ' out. The inConsideraLocalCCheque flag chooses whether cdLocal follows the
                ' paycheck location or the work location.
                If Not parEmissaoComprovanteRendimentos Then
                    If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                        strSQL = strSQL & " cdLocal = FFH.cdLocalContraCheque,"
                    Else
                        strSQL = strSQL & " cdLocal = FFH.cdLocalTrabalho,"
                    End If
                    strSQL = strSQL & " cdLocalCCheque = FFH.cdLocalContraCheque,"
                End If
                strSQL = strSQL & " cdEstruturaSalarial = FFH.cdEstruturaSalarial,"
                strSQL = strSQL & " cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial,"
                strSQL = strSQL & " nrSequenciaFaixa = FFH.nrSequenciaFaixa,"
                strSQL = strSQL & " tpPagamento = FFH.tpPagamento,"
                strSQL = strSQL & " cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio,"
                strSQL = strSQL & " cdGrupoFuncional = FFH.cdGrupoFuncional,"
                ' Unless bank history is ignored, the bank account fields are overwritten.
                ' inPagamentoLiquido becomes 'B' only when the header has a bank number greater
                ' than zero; otherwise it keeps its value.
                If Not dadosSelecaoFuncionario.inDesconsideraHistoricoBancario Then
                    strSQL = strSQL & " inPagamentoLiquido  = case when FFH.nrBancoCC > 0 then 'B' else inPagamentoLiquido  end ,"
                    strSQL = strSQL & " NrBancoContaCorrente = FFH.nrBancoCC,"
                    strSQL = strSQL & " NrAgenciaContaCorrente = FFH.nrAgenciaCC,"
                    strSQL = strSQL & " NrContaCorrente = FFH.nrContaCC,"
                    strSQL = strSQL & " dgContaCorrente = FFH.dgContaCC,"
                    strSQL = strSQL & " cdTipoContaCorrente = FFH.tpContaCC,"
                End If
                strSQL = strSQL & " cdAgenteNocivo = FFH.cdAgenteNocivo"
                strSQL = strSQL & " FROM FichaFinanceiraHeader FFH"
                strSQL = strSQL & " WHERE FFH.cdMatricula = " & PTabela & ".cdMatricula"
                strSQL = strSQL & " AND FFH.sqContrato = " & PTabela & ".SqContrato"
                strSQL = strSQL & " AND FFH.tpRegistro = 0 "
                strSQL = strSQL & " AND FFH.dtCompetencia = (select max (FFH_1.dtCompetencia) from fichafinanceiraheader FFH_1 where FFH_1.cdMatricula = " & PTabela & ".cdMatricula and FFH_1.sqContrato = " & PTabela & ".SqContrato And FFH_1.tpRegistro = 0 And FFH_1.dtCompetencia between #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# And #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#)"
                ' When changed data is not considered, headers that have a counterpart in
                ' FichaFinanceiraHeaderSistema (same contract, record type and competence) are
                ' skipped here. The next statement applies those counterparts instead.
                If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                    strSQL = strSQL & " And Not EXISTS"
                    strSQL = strSQL & "    (Select TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
                    strSQL = strSQL & "       WHERE (FFHS.cdMatricula = FFH.cdmatricula"
                    strSQL = strSQL & "       And FFHS.sqContrato = FFH.sqContrato)"
                    strSQL = strSQL & "       And FFHS.tpRegistro = FFH.tpRegistro"
                    strSQL = strSQL & "       And FFHS.dtCompetencia = FFH.dtCompetencia"
                    strSQL = strSQL & " )"
                End If
                ' The result is ignored, so a failed overlay leaves the copied values and the
                ' routine continues.
                supCreateRecordset(strSQL, 0, _
                                           glbDataBaseEmpresa, _
                                           glbDataBaseEmpresaODBC, _
                                           TipoRecordset.enumSnapshot, _
                                           glbPlataforma)

                ' Second overlay, from the "Sistema" headers. Because it runs after the first, it
                ' wins for any contract it matches. Unlike the first overlay it does not pick the
                ' latest competence: any tpRegistro 0 row in the window can match.
                If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                    strSQL = "UPDATE " & PTabela
                    strSQL = strSQL & " SET"
                    strSQL = strSQL & " cdCargo = FFH.cdCargo,"
                    strSQL = strSQL & " cdFuncaoCargo = FFH.cdFuncaoCargo,"
                    strSQL = strSQL & " nrNivelCargo = FFH.nrNivelCargo,"
                    strSQL = strSQL & " cdFilial = FFH.cdFilial,"
                    If Not parEmissaoComprovanteRendimentos Then
                        If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                            strSQL = strSQL & " cdLocal = FFH.cdLocalContraCheque,"
                        Else
                            strSQL = strSQL & " cdLocal = FFH.cdLocalTrabalho,"
                        End If
                        strSQL = strSQL & " cdLocalCCheque = FFH.cdLocalContraCheque,"
                    End If
                    strSQL = strSQL & " cdEstruturaSalarial = FFH.cdEstruturaSalarial,"
                    strSQL = strSQL & " cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial,"
                    strSQL = strSQL & " nrSequenciaFaixa = FFH.nrSequenciaFaixa,"
                    strSQL = strSQL & " tpPagamento = FFH.tpPagamento,"
                    strSQL = strSQL & " cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio,"
                    strSQL = strSQL & " cdGrupoFuncional = FFH.cdGrupoFuncional,"
                    If Not dadosSelecaoFuncionario.inDesconsideraHistoricoBancario Then
                        strSQL = strSQL & " inPagamentoLiquido  = case when FFH.nrBancoCC > 0 then 'B' else inPagamentoLiquido  end ,"
                        strSQL = strSQL & " NrBancoContaCorrente = FFH.nrBancoCC,"
                        strSQL = strSQL & " NrAgenciaContaCorrente = FFH.nrAgenciaCC,"
                        strSQL = strSQL & " NrContaCorrente = FFH.nrContaCC,"
                        strSQL = strSQL & " dgContaCorrente = FFH.dgContaCC,"
                        strSQL = strSQL & " cdTipoContaCorrente = FFH.tpContaCC,"
                    End If
                    strSQL = strSQL & " cdAgenteNocivo = FFH.cdAgenteNocivo"
                    strSQL = strSQL & " FROM FichaFinanceiraHeaderSistema FFH"
                    strSQL = strSQL & " WHERE FFH.cdMatricula = " & PTabela & ".cdMatricula"
                    strSQL = strSQL & " AND FFH.sqContrato = " & PTabela & ".SqContrato"
                    strSQL = strSQL & " AND FFH.tpRegistro = 0 "
                    strSQL = strSQL & " AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                    supCreateRecordset(strSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma)
                End If
            End If

            ' Function mode takes job data from a different source depending on whether the period
            ' starts after the reference date.
            If dadosSelecaoFuncionario.inFuncao Then
                strSQL = "UPDATE " & PTabela
                strSQL = strSQL & " SET"
                ' The "yyyymmdd" strings compare in date order. A start later than glbDtRef means
                ' no financial history exists yet, so the function movement valid on the start
                ' date is used.
                If Format6(strDtinicio, "yyyymmdd", 0, 0) > Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    strSQL = strSQL & "    cdCargo = MF.cdFuncao,"
                    strSQL = strSQL & " cdLocal = MF.cdLocal,"
                    strSQL = strSQL & " cdEstruturaSalarial = MF.cdEstruturaSalarial,"
                    strSQL = strSQL & " cdGrupoFaixaSalarial = MF.cdGrupoFaixaSalarial,"
                    strSQL = strSQL & " nrSequenciaFaixa = MF.nrSequenciaFaixa,"
                    strSQL = strSQL & " tpPagamento = MF.tpPagamentoFuncao,"
                    strSQL = strSQL & " cdVinculoEmpregaticio  = MF.cdVinculoEmpregaticio "
                    strSQL = strSQL & " FROM MOVIMENTOFUNCAO MF"
                    strSQL = strSQL & " WHERE MF.cdMatricula = " & PTabela & ".cdMatricula"
                    strSQL = strSQL & " AND MF.SqContrato = " & PTabela & ".sqContrato"
                    ' Only movements whose DtInicio..DtFim interval contains the period start are
                    ' used. Contracts without one keep their values.
                    strSQL = strSQL & " AND #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# BETWEEN MF.DtInicio AND MF.DtFim"
                    If Not supCreateRecordset(strSQL, 0, _
                                                   glbDataBaseEmpresa, _
                                                   glbDataBaseEmpresaODBC, _
                                                   TipoRecordset.enumSnapshot, _
                                                   glbPlataforma) Then
                    End If
                Else
                    ' For a current or past start, job data comes from the tpRegistro 1 headers in
                    ' the window.
                    strSQL = strSQL & " cdCargo = FFH1.cdCargo,"
                    strSQL = strSQL & " cdFuncaoCargo = FFH1.cdFuncaoCargo,"
                    strSQL = strSQL & " nrNivelCargo = FFH1.nrNivelCargo,"
                    ' The branch is read from the tpRegistro 0 header with the same competence and
                    ' is kept only if that branch exists in Filial. If no such branch exists, the
                    ' subquery yields NULL.
                    strSQL = strSQL & " cdFilial = (SELECT cdFilial"
                    strSQL = strSQL & " FROM FichaFinanceiraHeader FFH"
                    strSQL = strSQL & " WHERE FFH.cdMatricula = " & PTabela & ".cdMatricula"
                    strSQL = strSQL & " AND FFH.sqContrato = " & PTabela & ".SqContrato"
                    strSQL = strSQL & " AND FFH.tpRegistro = 0 "
                    strSQL = strSQL & " AND FFH.dtCompetencia = FFH1.dtCompetencia"
                    strSQL = strSQL & " AND EXISTS(select 1 from filial where CdFilial = FFH.cdFilial)),"

                    If Not parEmissaoComprovanteRendimentos Then
                        If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                            strSQL = strSQL & " cdLocal = FFH1.cdLocalContraCheque,"
                        Else
                            strSQL = strSQL & " cdLocal = FFH1.cdLocalTrabalho,"
                        End If
                        strSQL = strSQL & " cdLocalCCheque = FFH1.cdLocalContraCheque,"
                    End If
                    strSQL = strSQL & " cdEstruturaSalarial = FFH1.cdEstruturaSalarial,"
                    strSQL = strSQL & " cdGrupoFaixaSalarial = FFH1.cdGrupoFaixaSalarial,"
                    strSQL = strSQL & " nrSequenciaFaixa = FFH1.nrSequenciaFaixa,"
                    strSQL = strSQL & " tpPagamento = FFH1.tpPagamento,"
                    ' A null or zero vínculo or functional group in the history keeps the value
                    ' already in the table, instead of blanking it.
                    strSQL = strSQL & " cdVinculoEmpregaticio = CASE WHEN COALESCE(FFH1.cdVinculoEmpregaticio, 0) = 0 THEN " & PTabela & ".cdVinculoEmpregaticio "
                    strSQL = strSQL & " ELSE FFH1.cdVinculoEmpregaticio  END  , "
                    strSQL = strSQL & " cdGrupoFuncional = CASE WHEN (FFH1.cdGrupoFuncional IS NULL OR FFH1.cdGrupoFuncional = 0) THEN " & PTabela & ".cdGrupoFuncional "
                    strSQL = strSQL & " ELSE FFH1.cdGrupoFuncional  END "
                    strSQL = strSQL & " FROM FichaFinanceiraHeader FFH1"
                    strSQL = strSQL & " WHERE FFH1.cdMatricula = " & PTabela & ".cdMatricula"
                    strSQL = strSQL & " AND FFH1.sqContrato = " & PTabela & ".SqContrato"
                    strSQL = strSQL & " AND FFH1.tpRegistro = 1 "
                    strSQL = strSQL & " AND FFH1.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                    ' Same exclusion as in the regular overlay: tpRegistro 1 headers that have a
                    ' "Sistema" counterpart are left for the following statement.
                    If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                        strSQL = strSQL & " AND NOT EXISTS"
                        strSQL = strSQL & "    (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
                        strSQL = strSQL & "       WHERE (FFHS.cdMatricula = FFH1.cdmatricula"
                        strSQL = strSQL & "       AND FFHS.sqContrato = FFH1.sqContrato)"
                        strSQL = strSQL & "       AND FFHS.tpRegistro = FFH1.tpRegistro"
                        strSQL = strSQL & "       AND FFHS.dtCompetencia = FFH1.dtCompetencia"
                        strSQL = strSQL & " )"
                    End If
                    If Not supCreateRecordset(strSQL, 0, _
                                                   glbDataBaseEmpresa, _
                                                   glbDataBaseEmpresaODBC, _
                                                   TipoRecordset.enumSnapshot, _
                                                   glbPlataforma) Then
                    End If

                    ' "Sistema" overlay for tpRegistro 1. It applies only to rows with a job code
                    ' greater than zero, so empty system records do not wipe the job data.
                    If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                        strSQL = "UPDATE " & PTabela
                        strSQL = strSQL & " SET"
                        strSQL = strSQL & " cdCargo = FFH.cdCargo,"
                        strSQL = strSQL & " cdFuncaoCargo = FFH.cdFuncaoCargo,"
                        strSQL = strSQL & " nrNivelCargo = FFH.nrNivelCargo,"
                        ' The branch and the fallback locations come from DISTINCT scalar
                        ' subqueries over the regular headers in the window. This only works when
                        ' the window yields at most one distinct valid value per contract.
                        strSQL = strSQL & " cdFilial = (SELECT DISTINCT cdFilial"
                        strSQL = strSQL & " FROM FichaFinanceiraHeader FFH"
                        strSQL = strSQL & " WHERE FFH.cdMatricula = " & PTabela & ".cdMatricula"
                        strSQL = strSQL & " AND FFH.sqContrato = " & PTabela & ".SqContrato"
                        strSQL = strSQL & " AND FFH.tpRegistro = 0 "
                        strSQL = strSQL & " AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                        strSQL = strSQL & " AND EXISTS(select 1 from filial where CdFilial = FFH.cdFilial)),"

                        If Not parEmissaoComprovanteRendimentos Then
                            If dadosSelecaoFuncionario.inConsideraLocalCCheque Then
                                strSQL = strSQL & " cdLocal = "
                                ' A zero paycheck location in the system header falls back to the
                                ' value from the regular headers, but only if that value exists in
                                ' Local.
                                strSQL = strSQL & " CASE WHEN FFH.cdLocalContraCheque = 0"
                                strSQL = strSQL & " THEN"
                                strSQL = strSQL & " (SELECT DISTINCT cdLocalContraCheque"
                                strSQL = strSQL & "          FROM   FichaFinanceiraHeader FFH"
                                strSQL = strSQL & "          Where FFH.cdMatricula = " & PTabela & ".cdMatricula"
                                strSQL = strSQL & "                 AND FFH.sqContrato = " & PTabela & ".SqContrato"
                                strSQL = strSQL & "                 AND FFH.tpRegistro = 0"
                                strSQL = strSQL & "                 AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                                strSQL = strSQL & "                 AND EXISTS (SELECT 1"
                                strSQL = strSQL & "                             FROM   Local"
                                strSQL = strSQL & "                             WHERE  cdLocal = FFH.cdLocalContraCheque))"
                                strSQL = strSQL & "     Else"
                                strSQL = strSQL & " FFH.cdLocalContraCheque "
                                strSQL = strSQL & " END,"
                            Else
                                ' Same fallback as above, applied to the work location when the
                                ' paycheck location is not chosen.
                                strSQL = strSQL & " cdLocal = "
                                strSQL = strSQL & " CASE WHEN FFH.cdLocalTrabalho = 0"
                                strSQL = strSQL & " THEN"
                                strSQL = strSQL & " (SELECT DISTINCT cdLocalTrabalho"
                                strSQL = strSQL & "          FROM   FichaFinanceiraHeader FFH"
                                strSQL = strSQL & "          Where FFH.cdMatricula = " & PTabela & ".cdMatricula"
                                strSQL = strSQL & "                 AND FFH.sqContrato = " & PTabela & ".SqContrato"
                                strSQL = strSQL & "                 AND FFH.tpRegistro = 0"
                                strSQL = strSQL & "                 AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                                strSQL = strSQL & "                 AND EXISTS (SELECT 1"
                                strSQL = strSQL & "                             FROM   Local"
                                strSQL = strSQL & "                             WHERE  cdLocal = FFH.cdLocalTrabalho))"
                                strSQL = strSQL & "     Else"
                                strSQL = strSQL & " FFH.CDLOCALtRABALHO "
                                strSQL = strSQL & " END,"
                            End If
                            ' cdLocalCCheque gets the paycheck-location fallback no matter which
                            ' column cdLocal was taken from.
                            strSQL = strSQL & " cdLocalCCheque = "
                            strSQL = strSQL & " CASE WHEN FFH.cdLocalContraCheque = 0"
                            strSQL = strSQL & " THEN"
                            strSQL = strSQL & " (SELECT DISTINCT cdLocalContraCheque"
                            strSQL = strSQL & "          FROM   FichaFinanceiraHeader FFH"
                            strSQL = strSQL & "          Where FFH.cdMatricula = " & PTabela & ".cdMatricula"
                            strSQL = strSQL & "                 AND FFH.sqContrato = " & PTabela & ".SqContrato"
                            strSQL = strSQL & "                 AND FFH.tpRegistro = 0"
                            strSQL = strSQL & "                 AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                            strSQL = strSQL & "                 AND EXISTS (SELECT 1"
                            strSQL = strSQL & "                             FROM   Local"
                            strSQL = strSQL & "                             WHERE  cdLocal = FFH.cdLocalContraCheque))"
                            strSQL = strSQL & "     Else"
                            strSQL = strSQL & " FFH.cdLocalContraCheque "
                            strSQL = strSQL & " END,"
                        End If
                        strSQL = strSQL & " cdEstruturaSalarial = FFH.cdEstruturaSalarial,"
                        strSQL = strSQL & " cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial,"
                        strSQL = strSQL & " nrSequenciaFaixa = FFH.nrSequenciaFaixa,"
                        strSQL = strSQL & " tpPagamento = FFH.tpPagamento,"
                        strSQL = strSQL & " cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio,"
                        strSQL = strSQL & " cdGrupoFuncional = FFH.cdGrupoFuncional"
                        strSQL = strSQL & " FROM FichaFinanceiraHeaderSistema FFH"
                        strSQL = strSQL & " WHERE FFH.cdMatricula = " & PTabela & ".cdMatricula"
                        strSQL = strSQL & " AND FFH.sqContrato = " & PTabela & ".SqContrato"
                        strSQL = strSQL & " AND FFH.tpRegistro = 1 "
                        strSQL = strSQL & " AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "#"
                        strSQL = strSQL & " AND FFH.cdCargo > 0 "
                        If Not supCreateRecordset(strSQL, 0, _
                                                   glbDataBaseEmpresa, _
                                                   glbDataBaseEmpresaODBC, _
                                                   TipoRecordset.enumSnapshot, _
                                                   glbPlataforma) Then
                        End If
                    End If

                    ' The contract situation comes from the function movement whose interval
                    ' contains dtDe, or glbDtRef when dtDe is not a date. This is a different date
                    ' from strDtinicio, which is used elsewhere.
                    strSQL = "UPDATE " & PTabela & " SET "
                    strSQL = strSQL & PTabela & ".CdSituacaoContrato = MF.cdSituacaoContrato "
                    strSQL = strSQL & " FROM MOVIMENTOFUNCAO MF"
                    strSQL = strSQL & " Where MF.cdMatricula = " & PTabela & ".cdMatricula"
                    strSQL = strSQL & " AND MF.sqContrato = " & PTabela & ".sqContrato"
                    strSQL = strSQL & " AND #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0) & "# BETWEEN MF.DtInicio AND MF.DtFim"
                    ' Contracts that have a system movement covering the same date are skipped
                    ' here and updated by the next statement instead.
                    If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                        strSQL = strSQL & " AND NOT EXISTS"
                        strSQL = strSQL & "    (SELECT TOP 1 cdMatricula FROM MOVIMENTOFUNCAOSISTEMA MFS"
                        strSQL = strSQL & "       WHERE (MFS.cdMatricula = " & PTabela & ".cdmatricula"
                        strSQL = strSQL & "       AND MFS.sqContrato = " & PTabela & ".sqContrato)"
                        strSQL = strSQL & " AND #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0) & "# BETWEEN MFS.DtInicio AND MFS.DtFim"
                        strSQL = strSQL & " )"
                    End If
                    supCreateRecordset(strSQL, 0, _
                                               glbDataBaseEmpresa, _
                                               glbDataBaseEmpresaODBC, _
                                               TipoRecordset.enumSnapshot, _
                                               glbPlataforma)
                    ' The system movements are applied last, so their situation prevails for the
                    ' contracts they cover.
                    If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                        strSQL = "UPDATE " & PTabela & " SET "
                        strSQL = strSQL & PTabela & ".CdSituacaoContrato = MFS.cdSituacaoContrato "
                        strSQL = strSQL & " FROM MOVIMENTOFUNCAOSISTEMA MFS"
                        strSQL = strSQL & " Where MFS.cdMatricula = " & PTabela & ".cdMatricula"
                        strSQL = strSQL & " AND MFS.sqContrato = " & PTabela & ".sqContrato"
                        strSQL = strSQL & " AND #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtDe), dadosSelecaoFuncionario.dtDe, glbDtRef), "mm/dd/yyyy", 0, 0) & "# BETWEEN MFS.DtInicio AND MFS.DtFim"
                        supCreateRecordset(strSQL, 0, _
                                                   glbDataBaseEmpresa, _
                                                   glbDataBaseEmpresaODBC, _
                                                   TipoRecordset.enumSnapshot, _
                                                   glbPlataforma)
                    End If
                End If
            End If
            ' With paycheck location selected, cdLocal becomes the paycheck location of the first
            ' regular header in the window that has a non-zero location. ISNULL keeps the current
            ' value when none exists. This runs even when history was not applied, and a failure
            ' ends the routine before locations are mapped.
            If Not parEmissaoComprovanteRendimentos Then
                If dadosSelecaoFuncionario.inConsideraLocalCCheque Then

                    strSQL = "UPDATE " & PTabela & " SET "
                    strSQL = strSQL & PTabela & ".cdLocal = ISNULL((Select TOP 1 FFH.cdLocalContraCheque"
                    strSQL = strSQL & " from FichaFinanceiraHeader FFH"
                    strSQL = strSQL & " where (FFH.cdMatricula = " & PTabela & ".cdMatricula "
                    strSQL = strSQL & " and FFH.sqContrato = " & PTabela & ".sqContrato) "
                    strSQL = strSQL & " and FFH.cdLocalContraCheque > 0"
                    strSQL = strSQL & " AND FFH.dtCompetencia BETWEEN #" & Format6(strDtinicio, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(strDtFim, "MM/DD/YYYY", 0, 0) & "# "
                    strSQL = strSQL & " AND FFH.tpRegistro = 0 ),"
                    strSQL = strSQL & PTabela & ".cdLocal) "
                    If Not supCreateRecordset(strSQL, 0,
                                           glbDataBaseEmpresa,
                                           glbDataBaseEmpresaODBC,
                                           TipoRecordset.enumSnapshot,
                                           glbPlataforma) Then Exit Sub
                End If
            End If

            Dim rsOrganograma As DAORecordset
            Dim inVinculaTodosLocais As Boolean = False
            ' The organogram code is concatenated directly into the query text.
            strSQL = "Select * from Organograma Where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If supCreateRecordset(strSQL, 0, _
                                          glbDataBaseEmpresa, _
                                          glbDataBaseEmpresaODBC, _
                                          TipoRecordset.enumDynaset, _
                                          glbPlataforma, _
                                          rsOrganograma) = True Then
                ' When the organogram is not found, inVinculaTodosLocais stays False and the
                ' non-principal mapping below is used.
                If rsOrganograma.EOF = False Then
                    inVinculaTodosLocais = CBool(rsOrganograma("inVincularTodosLocais").Value)
                End If
                rsOrganograma.Close()

                If Not parEmissaoComprovanteRendimentos Then
                    ' For the main organogram, or one that links all locations, cdLocalDestino
                    ' comes straight from Local. Only rows whose location exists in Local are
                    ' updated, and a null destination becomes 0.
                    If dadosSelecaoFuncionario.cdOrganograma = modComum.glbcdOrganogramaPrincipal Or inVinculaTodosLocais Then

                        strSQL = "UPDATE " & PTabela & " SET "
                        strSQL = strSQL & PTabela & ".cdLocalDestino = COALESCE( (Select Local.cdLocalDestino "
                        strSQL = strSQL & " from Local"
                        strSQL = strSQL & " where " & PTabela & ".cdLocal = Local.cdLocal)  , 0) "
                        strSQL = strSQL & " where " & PTabela & ".cdLocal in (Select cdLocal from Local) "
                        If Not supCreateRecordset(strSQL, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDataBaseEmpresaODBC,
                                                       TipoRecordset.enumSnapshot, _
                                                       glbPlataforma) Then
                            Exit Sub
                        End If
                    Else
                        ' For other organograms, a location still active at the start of dtAte's
                        ' month (deactivation date on or after that day) maps to itself, and any
                        ' other location maps to its registered destination. A null deactivation
                        ' date makes the comparison unknown, so the ELSE branch applies. Rows
                        ' without a matching local get 0.
                        strSQL = "UPDATE " & PTabela & " SET "
                        strSQL = strSQL & PTabela & ".cdLocalDestino =  COALESCE((Select "
                        strSQL = strSQL & " Case WHEN"
                        strSQL = strSQL & " dtDesativacaoLocal >= #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "#"
                        strSQL = strSQL & " THEN LOCAL.cdLocal"
                        strSQL = strSQL & " ELSE LOCAL.cdLocalDestino end"
                        strSQL = strSQL & " from Local"
                        strSQL = strSQL & " where " & PTabela & ".cdLocal = Local.cdLocal ),0) "
                        If Not supCreateRecordset(strSQL, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDataBaseEmpresaODBC, _
                                                       TipoRecordset.enumSnapshot, _
                                                       glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                    ' Only for the main organogram, cdLocal itself is replaced by a non-zero
                    ' destination. Rows that remain at 0 keep their location.
                    If dadosSelecaoFuncionario.cdOrganograma = modComum.glbcdOrganogramaPrincipal Then
                        strSQL = "UPDATE " & PTabela & " SET "
                        strSQL = strSQL & " cdLocal = cdLocalDestino "
                        strSQL = strSQL & " where cdLocalDestino > 0"
                        If Not supCreateRecordset(strSQL, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDataBaseEmpresaODBC, _
                                                       TipoRecordset.enumSnapshot, _
                                                       glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If
                ' The beneficiary table name is published through glbTabelaWorkBeneficiario. It
                ' stays "Beneficiario" unless the period ends before the reference month or
                ' cedência or function mode is on. In those cases a timer-named work table is
                ' built by subTabWorkBeneficiarioCriacao, which receives the same selection.
                If glbTrataBeneficiario Then
                    glbTabelaWorkBeneficiario = "Beneficiario"
                    If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0)) Or (dadosSelecaoFuncionario.inCedencia) Or (dadosSelecaoFuncionario.inFuncao) Then
                        glbTabelaWorkBeneficiario = "WorkB" & Format6(Timer6(), "000000", 0, 0)
                        Call subTabWorkBeneficiarioCriacao(glbTabelaWorkBeneficiario, dadosSelecaoFuncionario)
                    End If
                    ' The flag is cleared so later calls skip beneficiary handling until a caller
                    ' sets it again.
                    glbTrataBeneficiario = False
                End If
            End If
        End If
    End Sub

End Module
