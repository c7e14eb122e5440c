' Upgrades a company database to version 5180106 inside one transaction. It runs the eSocial
' update and table population for "02.04.02", then a state-specific trigger update, then adds
' columns to the employee and schedule tables, and finally records the version number. Any
' failure, or any runtime error after the transaction opens, ends at L0, which rolls back and sets
' glbRelatorioCancelado. Failing SQL and error details are written to locFile through
' subTrataErro.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5180106

    Public Sub AtualizaVersao5180106()

        Dim Atualizou As Boolean

        glbDtRef = LeDataReferencia()
        ' The reference date is read before the error trap, so the handler covers only the work
        ' from here on.
        On Error GoTo L0
        ' The transaction opens before any change, so the rollback at L0 can undo every step that
        ' follows.
        supBeginTrans()

        Dim objNotifica As New clsNotificador
        Dim objeSocial As New clseSocialAtualiza

        ' On failure the eSocial object's own SQL and error fields are logged, not the global Err
        ' object.
        Atualizou = objeSocial.Atualiza_eSocial(objNotifica, "02.04.02")
        If Not Atualizou Then
            VB6FileMethods.FilePrintLine6(locFile, objeSocial.ErrSql)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & objeSocial.ErrNumber & " - " & objeSocial.ErrDescription)
            GoTo L0
        End If

        Atualizou = (New clseSocialEstrutura).PopulaTabela("02.04.02")

        If Not Atualizou Then
            subTrataErro()
            GoTo L0
        Else
            ' These three steps run only after both eSocial steps have succeeded.
            Atualiza_TCE()

            AdicionaCampos_eSocial_Func()

            AdicionaCampos_eSocial_Escala()

            'Atualiza versao.
            If supAtualizaVersao(5180106, 5180106) Then
                ' The commit needs both the general version record and the company version record
                ' to succeed. If either returns False, control falls through to L0 and rolls back.
                If AtualizaVersaoEmpresa(5180106, 5180106) Then
                    supCommitTrans()
                    ' Leaving here keeps a committed run from reaching the rollback below.
                    Exit Sub
                End If
            End If
        End If

' Reached by GoTo, by a trapped runtime error, or when a version record could not be written.
L0:     supRollback()
        glbRelatorioCancelado = True

    End Sub

    Public Sub AdicionaCampos_eSocial_Escala()

        ' The column is added and filled only when the audit reports it missing, so a rerun skips
        ' tables that already have it.
        If Not AuditaBaseDados_AuditaDB("GP", "ESCALA", "tmpParc", " ", 0) Then

            glbSQL = "ALTER TABLE ESCALA ADD tmpParc INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' With no WHERE clause, every existing schedule row gets this value.
            glbSQL = "UPDATE ESCALA SET tmpParc = 149001"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "ESCALA_Historico", "tmpParc", " ", 0) Then

            glbSQL = "ALTER TABLE ESCALA_Historico ADD tmpParc INT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' The history table gets the same column and value as ESCALA.
            glbSQL = "UPDATE ESCALA_Historico SET tmpParc = 149001"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

    End Sub

    Public Sub AdicionaCampos_eSocial_Func()

        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "inClauAssec", " ", 0) Then

            glbSQL = "ALTER TABLE FUNCIONARIO ADD inClauAssec INTEGER"
            ' Schema changes here go through supCreateRecordset, while the schedule tables use
            ' supExecutaSQL.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Only rows where the new column is still NULL are filled.
            glbSQL = "UPDATE FUNCIONARIO SET inClauAssec = 148002 WHERE inClauAssec IS NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIOPADRAO", "inClauAssec", " ", 0) Then

            glbSQL = "ALTER TABLE FUNCIONARIOPADRAO ADD inClauAssec INTEGER"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE FUNCIONARIOPADRAO SET inClauAssec = 148002 WHERE inClauAssec IS NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If

    End Sub

    Private Sub Atualiza_TCE()

        Dim objeSocial As clsTriggerTCE_DB

        ' A state code with no matching case, including an unset result, gets the generic trigger
        ' class.
        Select Case RetornaSiglaUFEmpresa()
            Case "SP" : objeSocial = New clsTriggerTCESP_Versao()
            Case "ES" : objeSocial = New clsTriggerTCEES_Versao()
            Case "PE" : objeSocial = New clsTriggerTCEPE_Versao()
            Case "PR" : objeSocial = New clsTriggerTCEPR_Versao()
            Case "SC" : objeSocial = New clsTriggerFENRETEC_Versao()
            Case "RS" : objeSocial = New clsTriggerTCERS_Versao()
            Case "MG" : objeSocial = New clsTriggerTCEMG_Versao()
            Case Else : objeSocial = New clsTriggerTCE_DBClass()
        End Select

        objeSocial.AtualizaVersao()

        objeSocial = Nothing


    End Sub


    Private Function RetornaSiglaUFEmpresa() As String

        Dim strUF As String
        Dim rsEmpresa As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsEmpresa)) = 0 Then

            If Not rsEmpresa.EOF Then

                glbSQL = "SELECT * FROM UnidadeFederacao"

                ' The filter on the federation-unit table is built from the company's cdPais and
                ' cdUF.
                glbSQL = glbSQL & (" WHERE cdPais = " & rsEmpresa("cdPais").Value)
                glbSQL = glbSQL & (" AND   cdUF =" & rsEmpresa("cdUF").Value)

                ' No recordset argument is passed here, and the result is read from glbSnapShot.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    ' Jumping to L0 returns strUF unassigned, which sends Atualiza_TCE to its Case
                    ' Else branch.
                    GoTo L0
                End If

                If Not glbSnapShot.EOF Then
                    strUF = glbSnapShot("sgUF").Value
                End If

                glbSnapShot.Close()

            End If

            rsEmpresa.Close()
        End If
L0:
        RetornaSiglaUFEmpresa = strUF

    End Function

    Private Sub subTrataErro()

        ' This sets the cancel flag, then logs the SQL last placed in glbSQL and the current Err
        ' values.
        glbRelatorioCancelado = True
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)

    End Sub

End Module
