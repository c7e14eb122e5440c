' Upgrades a company database to version 5180117 inside one transaction. It lengthens organogram
' location codes and their mask, and replaces the RAT/FAP process type and number columns of
' INSTALACAOFPAS_HISTORICO with IDs looked up in ProcessoAdmJud. It also creates an eSocial
' registration sequence and a unique per-employee column filled from it. AtualizaVersao5180117
' runs these steps in that order and commits only after both version records are updated. The
' steps share glbSQL, which subTrataErro writes to the locFile log.
Imports SULibrary
Imports VBLibrary

Module Version5180117Upgrade


Const cVersao = 5180117

'ID
Dim locID As Integer

Public Sub AtualizaVersao5180117()

    glbDtRef = LeDataReferencia

    On Error GoTo Trata_Erro

    supBeginTrans

    Call VI_AtualizaLotacao_IC_360092

    Call VI_Atualiza_InstalacaoFPAS_Historico_5180117

    Call VI_5180110_Sequence

    ' Both version updates must return True; if either returns False, control falls through into
    ' Trata_Erro, so a refused version update rolls back like a raised error and sets
    ' glbRelatorioCancelado.
    If supAtualizaVersao(cVersao, cVersao) Then

        If AtualizaVersaoEmpresa(cVersao, cVersao) Then

            supCommitTrans

            Exit Sub

        End If

    End If

Trata_Erro:

    supRollback

    glbRelatorioCancelado = True

    Exit Sub

End Sub

''' <summary>
''' Writes the statement in glbSQL and the current Err number and description to the open file
''' locFile; it does not raise, so callers carry on after a failed statement.
''' </summary>
Private Sub subTrataErro()

    VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)

    VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & Err.Description)

End Sub

Private Sub VI_AtualizaLotacao_IC_360092()

Dim snp As DAORecordset

On Error GoTo Trata_Erro

    ' The rewrite runs only when at least one level-7 location code is exactly 41 characters long;
    ' if the query itself fails, the mouse pointer is reset and nothing changes.
    If Not supCreateRecordset("SELECT TOP 1 CDLOTACAO " & _
                           " FROM ICLotacaoOrganograma " & _
                           " WHERE LEN(CDLOTACAO) = 41 " & _
                           " AND NRNIVEL = 7 ", 0, _
                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma, snp) Then

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

    End If
 
    If snp.EOF Then
 
        Exit Sub

    End If

    'Inicia a transação
    supBeginTrans

    ' With a Boolean result, (Not x) = 0 is true when x is True, so each nested update runs only
    ' after the previous one succeeded. This one inserts '0' after character 29 of every code at
    ' level 7 or deeper that is shorter than 54: a 41-character code keeps characters 1-29, gains
    ' '0' as character 30, then ends with the former characters 30-41, giving 42.
    If (Not supCreateRecordset("update ICLotacaoOrganograma " & _
                          "set cdlotacao = " & _
                          " cast(substring(CDLOTACAO, 1,29)  +" & _
                          " '0'" & _
                          " +  cast(right(CDLOTACAO, len(CDLOTACAO) - 29) as varchar(50))" & _
                          "as varchar(100))" & _
                          " Where nrNivel >= 7" & _
                          " and LEN(cdlotacao) < 54", 0, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdExecuteSQL, glbPlataforma)) = 0 Then
        ' Because it runs after the first update, level-8 codes still shorter than 54 get a second
        ' character at position 30. That character is the last digit of cdAplicacao, since
        ' RIGHT('0' + digits, 1) keeps one character: 12 gives '012', then '2'. The '0' inserted
        ' earlier moves to position 31.
        If (Not supCreateRecordset("update ICLotacaoOrganograma " & _
                              "set cdlotacao = " & _
                              " cast(substring(CDLOTACAO, 1,29)  +" & _
                              "  RIGHT(REPLICATE('0', 1) + LTrim (Str(cdAplicacao)), 1) " & _
                              "  +  cast(right(CDLOTACAO, len(CDLOTACAO) - 29) as varchar(50))" & _
                              "as varchar(100))" & _
                              " Where nrNivel = 8 " & _
                              " and LEN(cdlotacao) < 54", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdExecuteSQL, glbPlataforma)) = 0 Then
            ' Widens the mask to match: a 61-character dsMascaraOrganograma keeps its first 40
            ' characters, gains '#' as character 41, then ends with the remaining 21, giving 62.
            If (Not supCreateRecordset("update ICTIPO " & _
                             "set dsMascaraOrganograma = " & _
                             " cast(substring(dsMascaraOrganograma, 1,40)  +" & _
                             " '#'" & _
                             " +  cast(right(dsMascaraOrganograma, len(dsMascaraOrganograma) - 40) as varchar(59))" & _
                             "as varchar(100))" & _
                             " Where  LEN(dsMascaraOrganograma) = 61" _
                             , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tdExecuteSQL, glbPlataforma)) = 0 Then

                'Efetiva a transação
                supCommitTrans

                Exit Sub

            End If

        End If

    End If

' Reached by a raised error and also by falling through when any of the three updates reports
' failure; the transaction opened above is then rolled back.
Trata_Erro:
    supSMsgBox("Ocorreu erro na versão intermediária (VI_AtualizaLotacao_IC_195922).", vbInformation)
    supRollback

    Exit Sub

End Sub

''' <summary>
''' The whole step runs only when ID_PROCESSO_RAT is absent, so a repeated run skips it. The ID
''' columns are added and filled before the old type and number columns are dropped, because the
''' UPDATE reads those old columns.
''' </summary>
Public Sub VI_Atualiza_InstalacaoFPAS_Historico_5180117()
' Builds a 'database.dbo.' prefix from the DATABASE entry of the glbDataBaseODBC connect string,
' so ProcessoAdmJud is read from that database.
Dim parDatabaseODBc As String: parDatabaseODBc = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo."
    On Error GoTo Trata_Erro

    If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "ID_PROCESSO_RAT", "", 0) Then
        
        supBeginTrans
        Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_RAT INT")
        Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_FAP INT")

        '- Atualizando client destino (ID)
        If AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "tpProcessoRAT", "", 0) Then
            ' Each correlated subquery matches on process type and number; a row with no match
            ' gets NULL in the new ID column.
            glbSQL = "UPDATE INSTALACAOFPAS_HISTORICO SET ID_PROCESSO_RAT = (SELECT ID"
            glbSQL = glbSQL & "                                      FROM " & parDatabaseODBc & "ProcessoAdmJud PAJ"
            glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = INSTALACAOFPAS_HISTORICO.tpProcessoRAT"
            glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = INSTALACAOFPAS_HISTORICO.cdProcessoRAT),"
            glbSQL = glbSQL & "                 ID_PROCESSO_FAP = (SELECT ID"
            glbSQL = glbSQL & "                                      FROM " & parDatabaseODBc & "ProcessoAdmJud PAJ"
            glbSQL = glbSQL & "                                     WHERE PAJ.tpProcesso = INSTALACAOFPAS_HISTORICO.tpProcessoFAP"
            glbSQL = glbSQL & "                                       AND PAJ.nrProcesso = INSTALACAOFPAS_HISTORICO.cdProcessoFAP)"
            Call zzzExecutaSqlEmpresa(glbSQL)
        End If

        'Identifica as Constraints criadas sobre o campo
        Call funRemoveStatisticsConstraintsTabela("INSTALACAOFPAS_HISTORICO", 3, "GP")

        'Apaga processos RAT e FAP
        ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "tpProcessoRAT", "GP")
        ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "CdProcessoRAT", "GP")
        ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "TpProcessoFAP", "GP")
        ExcluiCampoComDependencias("INSTALACAOFPAS_HISTORICO", "CdProcessoFAP", "GP")

        ' VALIDAÇÃO POIS EM ALGUNS CLIENTES A TABELA ACIMA JÁ ESTAVA ATUALIZADA.
        If Not AuditaBaseDados_AuditaDB("GP", "INSTALACAOFPAS_HISTORICO", "ID_PROCESSO_SUSPENSAO_RAT", "", 0) Then
            Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_SUSPENSAO_RAT INT")
            Call zzzExecutaSqlEmpresa("ALTER TABLE INSTALACAOFPAS_HISTORICO ADD ID_PROCESSO_SUSPENSAO_FAP INT")
        End If
        
        supCommitTrans
    End If
        
    Exit Sub
Trata_Erro:
    supRollback
    ' After the rollback, supVerificaErro picks the recovery: 1 retries the failing statement with
    ' Resume, 2 clears the form, and any other result leaves the sub.
    Select Case supVerificaErro(Err)
        Case 1: Resume
        Case 2: Call supLimpaForm(Nothing)
    End Select
End Sub

''' <summary>
''' Turns a failed statement into a raised error. The helper has no handler, so the raised error is
''' caught by the caller's Trata_Erro.
''' </summary>
Private Sub zzzExecutaSqlEmpresa(parSQL As String)
    If Not supExecutaSQL(parSQL, 128, glbDatabaseEmpresaODBC) Then
        Call zzzThrowErr
    End If

End Sub

Private Sub zzzThrowErr()
    Call Err.Raise(-2147221504, "", glbMensagemErroODBC)
End Sub

Public Sub VI_5180110_Sequence()
    Call CriarSequenceMatriculaEsocial
End Sub

Private Sub CriarSequenceMatriculaEsocial()

Dim vExistSeq As Boolean

    glbSQL = "SELECT * From sys.objects " & _
             "WHERE object_id = OBJECT_ID('SEQ_MATRICULA_ESOCIAL') AND type = 'SO'"

    If supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma, snpWork) Then
        ' vExistSeq ends True only when the query succeeds and returns no row, meaning the
        ' sequence is missing; if the query fails it stays False, and neither the sequence nor the
        ' column is created.
        If snpWork.RecordCount = 0 Then
            vExistSeq = True
        Else
            vExistSeq = False
        End If
    End If

    If vExistSeq = True Then

        glbSQL = "CREATE SEQUENCE SEQ_MATRICULA_ESOCIAL " & _
                 "START WITH 1 INCREMENT BY 1"

        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call CriarCamposCdMatriculaEsocial
        End If
    End If
End Sub

''' <summary>
''' The column is added nullable, filled row by row, and only then made NOT NULL and unique; SQL
''' Server refuses NOT NULL while any row still holds NULL.
''' </summary>
Private Sub CriarCamposCdMatriculaEsocial()

    If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "CD_MATRICULA_ESOCIAL", "", 0) Then
        glbSQL = "ALTER TABLE FUNCIONARIO ADD CD_MATRICULA_ESOCIAL VARCHAR(30) "
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro

        Call AtualizaMatriculaFuncionarioEsocial

        glbSQL = "ALTER TABLE FUNCIONARIO ALTER COLUMN CD_MATRICULA_ESOCIAL VARCHAR(30) NOT NULL "
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then Call subTrataErro

        glbSQL = "ALTER TABLE FUNCIONARIO ADD UNIQUE (CD_MATRICULA_ESOCIAL)"
        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then Call subTrataErro
    End If

End Sub

Private Sub AtualizaMatriculaFuncionarioEsocial()

Dim container As New clsContainer
Dim matriculaEsocial As String = ""
Dim sqlFuncionarios As String = " SELECT cdMatricula,SqContrato FROM FUNCIONARIO "

    ' Loads the key pair of every employee. Each row gets its own value from
    ' RecuperarMatriculaEsocial, wrapped in '#' characters before it is concatenated into the
    ' UPDATE.
    container.LoadFromSQL(sqlFuncionarios, glbDatabaseEmpresaODBC, 0, False)
    container.MoveFirst()

    Do While Not container.EOF
        matriculaEsocial = "#" & RecuperarMatriculaEsocial() & "#"

        glbSQL = "         UPDATE FUNCIONARIO "
        glbSQL = glbSQL & "   SET CD_MATRICULA_ESOCIAL = " & matriculaEsocial
        glbSQL = glbSQL & " WHERE cdMatricula = " & container.Fields("cdMatricula").AsString
        glbSQL = glbSQL & "   AND  sqContrato = " & container.Fields("SqContrato").AsString

        ' The first failing update is logged and stops the loop, so later rows keep no value.
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            Call subTrataErro
            Exit Sub
        End If

        container.MoveNext()
    Loop

End Sub
End Module
