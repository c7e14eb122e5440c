' Converts each FaixaTempoGrupo row into a new absence group with a fresh code above every code
' already used in GrupoFaltaAfast or FaixaTempoGrupoFXA. For each source group it inserts the
' group, its items and its day ranges, moves FaixaTempoGrupoFXA and HistoricoFaixaTempoFaltaAfast
' rows onto the new code, and remaps any CTCparametro group field that held the source code. The
' writes share one transaction, opened after subAtualizaTabelaSegurancaConverte(2) and committed
' after subAtualizaTabelaSegurancaConverte(0). A failed statement rolls the work back, logs the
' last SQL and the error to locFile, and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    Public Sub subConverteTabelaFaixaTempoOpcaoGrupo()

        ' Short flag set to True (-1) once any CTCparametro field is remapped; while it stays 0
        ' the parameter row is not written back.
        Dim mAtualiza As Short

        ' Starts at 0, becomes the highest code already in use, then takes each newly assigned
        ' code in turn.
        Dim MaiorGrupo As Short
        Dim objContainerTemp As New clsContainer
        Dim objDB As New clsContainerDB

        subAtualizaTabelaSegurancaConverte(2)
        supBeginTrans()

        ' The handler is armed only after the transaction opens, so every failure from here on
        ' reaches supRollback.
        On Error GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo  from GrupoFaltaAfast"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
        End If
        ' Because of coalesce, an empty table still returns one row with 0, so MaiorGrupo is never
        ' left unset here.
        If snpWork.RecordCount > 0 Then
            MaiorGrupo = snpWork!MaiorGrupo.Value
        End If
        snpWork.Close()
        ' FaixaTempoGrupoFXA rows are rewritten to the new codes, so new codes must also clear its
        ' maximum. Example: GrupoFaltaAfast max 7 and FXA max 10 give a first new code of 11.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo  from FaixaTempoGrupoFXA"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
        End If
        If snpWork.RecordCount > 0 Then
            If snpWork!MaiorGrupo.Value > MaiorGrupo Then
                MaiorGrupo = snpWork!MaiorGrupo.Value
            End If
        End If
        snpWork.Close()
        ' The parameter row is edited in memory during the loop and saved once after it, inside
        ' the same transaction.
        objContainerTemp.LoadFromSQL("Select * from CTCparametro", glbDatabaseEmpresaODBC, 0, False)

        glbSQL = "Select * from FaixaTempoGrupo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
        End If

        Do While Not snpWork.EOF
            ' Each source group takes the next code, in recordset order. Example: from 10, the
            ' first three groups become 11, 12 and 13.
            MaiorGrupo = MaiorGrupo + 1
            ' Each of the six group fields is tested the same way; a value of 0 means unset and is
            ' skipped, and a match takes the new code.
            If objContainerTemp.FieldByName("cdGFTfaltas").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFTfaltas").AsInteger Then
                    objContainerTemp.FieldByName("cdGFTfaltas").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            If objContainerTemp.FieldByName("cdGFTlicenca").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFTlicenca").AsInteger Then
                    objContainerTemp.FieldByName("cdGFTlicenca").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            If objContainerTemp.FieldByName("cdGFTlicencasemvcto").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFTlicencasemvcto").AsInteger Then
                    objContainerTemp.FieldByName("cdGFTlicencasemvcto").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            If objContainerTemp.FieldByName("cdGFTsuspensoes").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFTsuspensoes").AsInteger Then
                    objContainerTemp.FieldByName("cdGFTsuspensoes").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            If objContainerTemp.FieldByName("cdGFTdisponibilidade").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFTdisponibilidade").AsInteger Then
                    objContainerTemp.FieldByName("cdGFTdisponibilidade").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            If objContainerTemp.FieldByName("cdGFToutros").AsInteger > 0 Then
                If snpWork!CdGrupo.Value = objContainerTemp.FieldByName("cdGFToutros").AsInteger Then
                    objContainerTemp.FieldByName("cdGFToutros").AsInteger = MaiorGrupo
                    mAtualiza = True
                End If
            End If
            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & MaiorGrupo
            ' supDuplicaAspas doubles embedded quotes so the name survives the double-quote
            ' delimiters added around it.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(snpWork!dsgrupo.Value)) & """)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If


            ' Moves FXA rows from the source code to the new one and copies the two period flags
            ' from the source group at the same time.
            glbSQL = "Update FaixaTempoGrupoFXA"
            glbSQL = glbSQL & " set cdGrupo = " & MaiorGrupo
            glbSQL = glbSQL & ", inPerdePeriodo =" & snpWork!inPerdePeriodo.Value
            glbSQL = glbSQL & ", inSuspendePeriodo =" & snpWork!inSuspendePeriodo.Value
            glbSQL = glbSQL & " where cdGrupo = " & snpWork!CdGrupo.Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If

            ' Copies each item of the source group under the new code, with
            ' inNaoAlteraPeriodoFerias always stored as -1 (True).
            glbSQL = "Select * from FaixaTempoGrupoItem"
            glbSQL = glbSQL & " where cdGrupo = " & snpWork!CdGrupo.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If
            Do While Not snpWork1.EOF
                glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                glbSQL = glbSQL & "CdGrupo, "
                glbSQL = glbSQL & "tpItem, "
                glbSQL = glbSQL & "cdItem, "
                glbSQL = glbSQL & "sqIntervalo, "
                glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & MaiorGrupo & ","
                glbSQL = glbSQL & snpWork1!tpItem.Value & ","
                glbSQL = glbSQL & snpWork1!cdItem.Value & ","
                glbSQL = glbSQL & snpWork1!sqIntervalo.Value & ","
                glbSQL = glbSQL & "-1"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
                End If
                snpWork1.MoveNext()
            Loop
            snpWork1.Close()


            'converte os itens que estão por dia
            glbSQL = "Select * from FaixaTempoGrupoItemDia"
            glbSQL = glbSQL & " where cdGrupo = " & snpWork!CdGrupo.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If
            ' A Dim with an initializer runs again on each pass of the outer loop, so every
            ' group's first day range starts at 1.
            Dim MNrDiasAte As Short = 1
            ' Source rows hold only upper bounds; each is written as a range whose lower bound is
            ' one past the previous upper bound.
            Do While Not snpWork1.EOF

                glbSQL = "INSERT INTO dbo.GRUPOFALTAAFASTITEMDIA ("
                glbSQL = glbSQL & " CdGrupo, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "NrDiasDe, "
                glbSQL = glbSQL & "NrDiasAte, "
                glbSQL = glbSQL & "NrDiasTabela)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & MaiorGrupo & ","
                glbSQL = glbSQL & snpWork1!nrSequencia.Value & ","
                glbSQL = glbSQL & MNrDiasAte & ","
                glbSQL = glbSQL & snpWork1!NrDiasAte.Value & ","
                glbSQL = glbSQL & snpWork1!NrDiasTabela.Value
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
                End If
                ' Example: NrDiasAte values 5 then 10 produce the ranges 1–5 and 6–10.
                MNrDiasAte = snpWork1!NrDiasAte.Value + 1
                snpWork1.MoveNext()
            Loop
            snpWork1.Close()

            'atualizar a tabela de itens pendentes e que violam leis (movimentos da tabela HistoricoFaixaTempoFaltaAfast)
            glbSQL = "SELECT * From HistoricoFaixaTempoFaltaAfast"
            ' History rows are found by text prefix: the first Len characters of
            ' dsFaixaTempoGrupoItem must equal the source code.
            glbSQL = glbSQL & " WHERE substring(dsFaixaTempoGrupoItem,1," & VB6Methods.Len6(CStr(snpWork!CdGrupo.Value)) & ") =" & snpWork!CdGrupo.Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If
            Do While Not snpWork1.EOF
                glbSQL = "UPDATE  HistoricoFaixaTempoFaltaAfast "
                ' Keeps everything after the old code's characters and puts the new code in front.
                ' Example: source 3 and new 12 turn "3abc" into "12abc". The Dia column gets the
                ' same cut.
                glbSQL = glbSQL & " SET dsFaixaTempoGrupoItem = '" & MaiorGrupo & Mid(CStr(snpWork1!dsFaixaTempoGrupoItem.Value), VB6Methods.Len6(CStr(snpWork!CdGrupo.Value)) + 1) & "'"
                glbSQL = glbSQL & ", dsFaixaTempoGrupoItemDia = '" & MaiorGrupo & Mid(CStr(snpWork1!dsFaixaTempoGrupoItemDia.Value), VB6Methods.Len6(CStr(snpWork!CdGrupo.Value)) + 1) & "'"
                ' The update targets a single history row through its full key of matricula,
                ' contract, band, period start, reason, start and reference dates.
                glbSQL = glbSQL & " where cdMatricula = " & snpWork1!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato = " & snpWork1!Sqcontrato.Value
                glbSQL = glbSQL & " and cdFaixa = " & snpWork1!cdFaixa.Value
                ' Dates go in as mm/dd/yyyy inside # delimiters, the same format the other date
                ' conditions use.
                glbSQL = glbSQL & " and dtInicioPeriodo =# " & VB6Methods.Format6(snpWork1!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and cdMotivo = " & snpWork1!CdMotivo.Value
                glbSQL = glbSQL & " and dtInicio =# " & VB6Methods.Format6(snpWork1!dtInicio.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and dtRef =# " & VB6Methods.Format6(snpWork1!dtRef.Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
                End If
                snpWork1.MoveNext()
            Loop
            snpWork1.Close()

            ' Inner recordsets are closed before this point, because snpWork1 is reused for items,
            ' day items and history in every group.
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' Writes the edited container back to CTCparametro only when at least one field was
        ' remapped.
        If mAtualiza = True Then
            objDB.InicializarDB("CTCparametro", glbDatabaseEmpresaODBC, 2)
            objDB.CamposChave = ""
            objDB.Servico = enumContainerDBServico.dbServicoUPDATE
            objDB.Data.LoadFromContainer(objContainerTemp, "", False)
            If objDB.Executar() = False Then
                GoTo L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro
            End If
        End If

        ' The security flag is reset before commit and is not reset on the error path.
        subAtualizaTabelaSegurancaConverte(0)
        supCommitTrans()

        Exit Sub

' Any failed statement jumps here. Everything since supBeginTrans is undone, and the handler then
' falls through to the end of the Sub.
L_subConverteTabelaFaixaTempoOpcaoGrupo_Erro:
        supRollback()

        ' glbSQL still holds the statement that was being built or run, which identifies the step
        ' that failed.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        ' Signals the failure to the caller through shared state, since the Sub returns no value.
        glbRelatorioCancelado = True

    End Sub

End Module
