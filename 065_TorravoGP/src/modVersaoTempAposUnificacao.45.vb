Imports SULibrary
Imports VBLibrary

Partial Public Module modVersaoTempAposUnificacao
    ''' <summary>
    ''' Renumbers nrSequencia on every AV_Funcionario row inside one transaction, walking rows per
    ''' employee and contract in date and revision order. A new cargo either restarts the count or
    ''' continues it, depending on its enquadramento flag. Any failing query rolls back all updates,
    ''' closes the progress display and leaves.
    ''' </summary>
    Private Sub AtualizaNrSequencia_AVD()
        Dim lDtUltimaAvaliacaoComAtualiz As Object
        Dim lCdCargoAAvaliar As Short
        Dim ultCdCargo_SqContrato As Short
        Dim ultCdCargo_CdMatricula As Double
        Dim ultCdCargo_CdCargo As Short
        Dim cargos() As String
        Dim iNrSequencia As Short
        Dim iNrRegistrosAtualizados As Double
        Dim snpWork2 As DAORecordset

        lDtUltimaAvaliacaoComAtualiz = Nothing

        iNrRegistrosAtualizados = 0
        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Número de Sequência da Avaliação", "", "", "", False)

        Call supBeginTrans()

        glbSQL = "SELECT * FROM AV_Funcionario"
        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato,dtAvaliacao,inRevisao"

        '-----------------------------------------------------------------------------------------------------------------------------
        '--- carrega a tabela de trabalho
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, snpWork) Then
            Call supRollback()
            Call InstanciaProgressoDestroi()
            Exit Sub
        End If

        iNrSequencia = 0
        ultCdCargo_CdCargo = 0

        Do While Not snpWork.EOF
            iNrRegistrosAtualizados = iNrRegistrosAtualizados + 1
            ' The progress display is rebuilt on each row with a running "n de total" counter, and
            ' DoEvents lets it repaint during the long loop.
            Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Número de Sequência da Avaliação - " & iNrRegistrosAtualizados & " de " & snpWork.RecordCount, "", "", "", False)
            VB6Methods.DoEvents6()

            ' The ORDER BY keeps each employee/contract's rows together, so a key change here
            ' marks the start of a new group. That resets the sequence, the last cargo and the
            ' lower date bound to the 1900 sentinel.
            If ultCdCargo_CdMatricula <> snpWork("cdMatricula").Value Or ultCdCargo_SqContrato <> snpWork("sqContrato").Value Then
                lDtUltimaAvaliacaoComAtualiz = "01/01/1900"
                iNrSequencia = 0
                ultCdCargo_CdCargo = 0
                ultCdCargo_CdMatricula = snpWork("cdMatricula").Value
                ultCdCargo_SqContrato = snpWork("sqContrato").Value
            End If

            glbSQL = "SELECT cdCargo FROM HistoricoCargo "
            glbSQL = glbSQL & " WHERE cdMatricula = " & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value
            ' Takes the cargo valid between the previous evaluation of this contract (or 1900 for
            ' the first one) and the current evaluation, newest dtHistorico first. Dates are sent
            ' as #mm/dd/yyyy# literals.
            glbSQL = glbSQL & " AND dtValidade between #" & VB6Methods.Format6(lDtUltimaAvaliacaoComAtualiz, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(snpWork("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " ORDER BY dtHistorico DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, snpWork2) Then
                Call supRollback()
                Call InstanciaProgressoDestroi()
                Exit Sub
            End If

            ' With no history row in the window, lCdCargoAAvaliar keeps the value from the
            ' previous row. The comparison below then uses that value.
            If Not snpWork2.EOF Then
                lCdCargoAAvaliar = snpWork2("cdCargo").Value
            End If

            Call snpWork2.Close()

            ' After a group reset ultCdCargo_CdCargo is 0, so the first row of a contract takes
            ' this branch unless its cargo is 0.
            If lCdCargoAAvaliar <> ultCdCargo_CdCargo Then
                ' Looks for the latest cargo change up to the evaluation date whose motive is
                ' flagged for evaluation (inavaliacao = 'S').
                glbSQL = "SELECT * FROM HistoricoCargo, MotivoEvolucao "
                glbSQL = glbSQL & " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value
                glbSQL = glbSQL & " AND dtValidade <= #" & VB6Methods.Format6(snpWork("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and HistoricoCargo.cdMotivo = motivoevolucao.cdMotivo"
                glbSQL = glbSQL & " and motivoevolucao.inavaliacao = 'S'"
                glbSQL = glbSQL & " ORDER BY dtValidade DESC"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetSomenteLeitura, glbPlataforma, snpWork2) Then
                    Call supRollback()
                    Call InstanciaProgressoDestroi()
                    Exit Sub
                End If

                ' Holds cdCargo in index 0, inAvaliacao in index 1 and inEnquadramento in index 2.
                ' With no matching row, they default to the cargo found above, "S" and "N".
                ReDim cargos(3)
                If snpWork2.EOF Then
                    cargos(0) = lCdCargoAAvaliar
                    cargos(1) = "S"
                    cargos(2) = "N"
                Else
                    cargos(0) = snpWork2("cdCargo").Value
                    cargos(1) = snpWork2("inAvaliacao").Value
                    cargos(2) = snpWork2("inEnquadramento").Value
                End If
                Call snpWork2.Close()


                ' Enquadramento "N" restarts numbering at 1, and any other value continues it. For
                ' example, at sequence 3 a change flagged "S" gives 4, while one flagged "N" gives
                ' 1.
                Select Case cargos(2)
                    Case "N"
                        iNrSequencia = 1
                    Case Else
                        iNrSequencia = iNrSequencia + 1
                End Select

                lCdCargoAAvaliar = cargos(0)
                ' Later rows of the same contract compare against this cargo, so only a further
                ' change re-enters the branch above.
                ultCdCargo_CdCargo = lCdCargoAAvaliar

            Else
                ' With the cargo unchanged, revisions 1 and 3 reuse the previous number and other
                ' values add one. For example, rows with revisions 0, 1, 0 after a restart at 1
                ' get 2, 2, 3.
                Select Case snpWork("inRevisao").Value
                    Case 0 'Avaliação Corrente
                        iNrSequencia = iNrSequencia + 1
                    Case 1
                    Case 2 'Avaliação Experimental
                        iNrSequencia = iNrSequencia + 1
                    Case 3
                    Case Else
                        iNrSequencia = iNrSequencia + 1
                End Select

            End If

            ' Becomes the lower bound of the history window for the next row of the same contract.
            lDtUltimaAvaliacaoComAtualiz = snpWork("dtAvaliacao").Value

            ' The four columns used in the ORDER BY identify the single row to update.
            glbSQL = "UPDATE AV_Funcionario SET nrSequencia = " & iNrSequencia
            glbSQL = glbSQL & " WHERE cdMatricula = " & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value
            glbSQL = glbSQL & " AND dtAvaliacao = #" & VB6Methods.Format6(snpWork("dtAvaliacao").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND inRevisao = " & snpWork("inRevisao").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetLeituraEscrita, glbPlataforma, snpWork) Then
                Call supRollback()
                Call InstanciaProgressoDestroi()
                Exit Sub
            End If

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' The commit happens only after every row has been renumbered, so a failure part-way
        ' leaves no partial renumbering.
        Call supCommitTrans()

        Call InstanciaProgressoDestroi()

    End Sub

    ''' <summary>
    ''' Adds nrDiasEPfinal to AV_SituacaoContrato when the audit reports it missing, then sets its
    ''' nulls to 0. Platform 1 uses the ADD COLUMN INTEGER form; other platforms use ADD SMALLINT.
    ''' </summary>
    Public Sub AtualizaTabelaAV_SituacaoContrato()

        If Not AuditaBaseDados("GP", "AV_SituacaoContrato", "nrDiasEPfinal", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE AV_SituacaoContrato ADD COLUMN nrDiasEPfinal INTEGER "
            Else
                glbSQL = "ALTER TABLE AV_SituacaoContrato ADD nrDiasEPfinal SMALLINT "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetLeituraEscrita, glbPlataforma)) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' Refreshing TableDefs on platform 1 makes the new column visible to DAO before the
            ' UPDATE below uses it.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing rows get 0 rather than null, and this runs only in the same call that added
            ' the column.
            glbSQL = "UPDATE AV_SituacaoContrato set nrDiasEPfinal = 0 WHERE nrDiasEPfinal is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordsetLeituraEscrita, glbPlataforma) Then
            End If

        End If

    End Sub

End Module
