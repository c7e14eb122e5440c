' Drops eight FaixaTempo-related tables, plus the inApuraFaltasAfastSeparado and inGrupo columns
' from FaixaTempo and FAIXATEMPO_HISTORICO, in the company database. It first blocks changes
' through subAtualizaTabelaSegurancaConverte. It then calls supTrataDependenciaTabela for every
' table or column it is about to drop. Only when all of those calls succeed does it run the drops
' inside one transaction. Success lifts the block and commits, while any failure goes to a shared
' handler that rolls back, logs glbSQL and the error to locFile, and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    ''' <summary>
    ''' Takes no arguments and works entirely through the glb* connection and platform globals and
    ''' the module-level locFile; glbSQL serves both as the statement to run and as the text logged
    ''' on failure.
    ''' </summary>
    Public Sub subExcluiTabelasFaixaTempo()

        ' Code 8 sets the block here, and code 0 is passed near the end of the success path to
        ' lift it.
        Call subAtualizaTabelaSegurancaConverte(8)   'Bloqueio de alterações.

        ' The ElseIf chain stops at the first call that returns False, leaves a label naming the
        ' object in glbSQL, and jumps to the handler. FaixaTempoEvento is passed with
        ' cdOcorrencia, and the column entries name their column; the other table entries pass an
        ' empty string.
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoGrupo", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoGrupo"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoGrupoItem", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoGrupoItem"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoGrupoItemDia", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoGrupoItemDia"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoAfast", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoAfast"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoAfastamentoDia", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoAfastamentoDia"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoFalta", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoFalta"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoFaltaDia", "", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoFaltaDia"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempoEvento", "cdOcorrencia", 2) Then
            glbSQL = "supTrataDependenciaTabela FaixaTempoEvento"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempo", "inApuraFaltasAfastSeparado", 2) Then
            glbSQL = "supTrataDependenciaTabela inApuraFaltasAfastSeparado"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FaixaTempo", "inGrupo", 2) Then
            glbSQL = "supTrataDependenciaTabela inGrupo"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FAIXATEMPO_HISTORICO", "inApuraFaltasAfastSeparado", 2) Then
            glbSQL = "supTrataDependenciaTabela inApuraFaltasAfastSeparado"
            GoTo Erro

        ElseIf Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "FAIXATEMPO_HISTORICO", "inGrupo", 2) Then
            glbSQL = "supTrataDependenciaTabela inGrupo"
            GoTo Erro

        End If

        ' The transaction opens only after all twelve dependency calls have succeeded, and the
        ' handler's supRollback pairs with it.
        Call supBeginTrans()
        ' From here on a runtime error also jumps to the shared handler; before this point only
        ' the False returns of the dependency checks lead there.
        On Error GoTo L0
        glbSQL = "Drop Table FaixaTempoGrupo"
        ' Each DDL statement is executed through supCreateRecordset. A False return sends control
        ' to Erro with glbSQL still holding the exact statement that failed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoGrupoItem"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoGrupoItemDia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoAfast"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoAfastamentoDia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoFalta"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Drop Table FaixaTempoEvento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        ' These four column drops match the four column entries checked earlier for FaixaTempo and
        ' FAIXATEMPO_HISTORICO.
        glbSQL = "Alter Table FaixaTempo Drop Column inApuraFaltasAfastSeparado"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Alter Table FaixaTempo Drop Column inGrupo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Alter Table FAIXATEMPO_HISTORICO Drop Column inApuraFaltasAfastSeparado"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        glbSQL = "Alter Table FAIXATEMPO_HISTORICO Drop Column inGrupo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        ' FaixaTempoFaltaDia is dropped last, after the column changes, although it was the
        ' seventh table checked.
        glbSQL = "Drop Table FaixaTempoFaltaDia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
            GoTo Erro
        End If

        'Retira bloqueio de alterações.
        Call subAtualizaTabelaSegurancaConverte(0)

        ' Reaching this point means all twelve statements returned True and the block was lifted
        ' with code 0.
        Call supCommitTrans()

        ' Keeps the success path from falling into the handler labels, which sit in the same body.
        Exit Sub

' Erro receives the explicit jumps from failed calls and L0 receives runtime errors; both run the
' same cleanup.
Erro:
L0:
        Call supRollback()
        ' glbSQL is written first, so the log names either the dependency label or the DDL
        ' statement that stopped the run.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        ' Flags the run as cancelled for whatever reads glbRelatorioCancelado afterwards.
        glbRelatorioCancelado = True

    End Sub

End Module
