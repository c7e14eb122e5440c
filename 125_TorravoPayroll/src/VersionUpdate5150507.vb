' Brings a database up to version 5150507 by adding and widening columns on DocumentoLegal, Cargo
' and Verba in the company database, then refreshing audit triggers and recording the version.
' AtualizaVersao5150507 builds the trigger object first, runs the three schema routines, and calls
' the trigger update last. Each schema change is guarded by an AuditaBaseDados test on its column,
' so a statement is issued only when that test allows it. Failed statements are reported through
' GpSchemaUpgrades.subTrataErro. The state lookup and trigger selection repeat those used for
' version 5150506.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5150507

    'Trigger de Auditoria (para código do TCE-SP)
    Private locFactoryTriggerTCE As clsTriggerTCE_DB


    Private Sub AtualizaTabelaCargo()

        ' nmCargo is widened to VARCHAR(256) only when AuditaBaseDados returns True for the "A",
        ' 50 arguments, while the column additions below run only when their check returns False.
        If AuditaBaseDados("GP", "Cargo", "nmCargo", "A", 50) Then

            glbSQL = "ALTER TABLE Cargo ALTER COLUMN nmCargo VARCHAR(256) NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then
                Call GpSchemaUpgrades.subTrataErro()
                ' Leaving here after a failed ALTER skips every later column change in this
                ' routine, and the last change needs no Exit Sub since nothing follows it.
                Exit Sub
            End If

        End If

        If Not (AuditaBaseDados("GP", "Cargo", "cdTipoDocumentoLegalExtincao", "", 0)) Then

            glbSQL = "ALTER TABLE Cargo ADD cdTipoDocumentoLegalExtincao SMALLINT NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then
                Call GpSchemaUpgrades.subTrataErro()
                Exit Sub
            End If

        End If

        If Not (AuditaBaseDados("GP", "Cargo", "dtAnoDocumentoLegalExtincao", "", 0)) Then

            glbSQL = "ALTER TABLE Cargo ADD dtAnoDocumentoLegalExtincao SMALLINT NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then
                Call GpSchemaUpgrades.subTrataErro()
                Exit Sub
            End If

        End If

        If Not (AuditaBaseDados("GP", "Cargo", "sqMovimentoAtoExtincao", "", 0)) Then

            glbSQL = "ALTER TABLE Cargo ADD sqMovimentoAtoExtincao SMALLINT NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then
                Call GpSchemaUpgrades.subTrataErro()
                Exit Sub
            End If

        End If

        If Not (AuditaBaseDados("GP", "Cargo", "sqMovimentoAto", "", 0)) Then

            glbSQL = "ALTER TABLE Cargo ADD sqMovimentoAto SMALLINT NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then Call GpSchemaUpgrades.subTrataErro()

        End If

    End Sub


    Private Sub FactoryTriggerTCE_Initialize()

        Select Case RetornaSiglaUFEmpresa()

            Case "SP"

                locFactoryTriggerTCE = New clsTriggerTCESP_Versao

            Case Else

                locFactoryTriggerTCE = New clsTriggerTCE_DBClass

        End Select

    End Sub


    Public Sub AtualizaVersao5150507()

        ' An error in any step jumps to TrataErro and ends the sub, so the remaining steps and the
        ' version record are skipped.
        On Error GoTo TrataErro

        ' The trigger object has to be built before its AtualizaVersao call at the end; otherwise
        ' locFactoryTriggerTCE would still be Nothing there.
        Call FactoryTriggerTCE_Initialize()
        Call AtualizaTabelaDocumentoLegal()
        Call AtualizaTabelaCargo()
        Call AlteraVerbaSqCalculo_5150507()
        Call locFactoryTriggerTCE.AtualizaVersao()

        If supAtualizaVersao(5150507, 5150507) Then

            Call AtualizaVersaoEmpresa(5150507, 5150507)

        End If

TrataErro:

    End Sub


    Public Sub AlteraVerbaSqCalculo_5150507()

        ' sqCalculo on Verba becomes INTEGER only when AuditaBaseDados returns True for the "I"
        ' check.
        If AuditaBaseDados("GP", "Verba", "sqCalculo", "I", 0) Then

            glbSQL = "ALTER TABLE Verba ALTER COLUMN sqCalculo INTEGER"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                     TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then

            End If

        End If

    End Sub


    Public Sub AtualizaTabelaDocumentoLegal()

        If Not (AuditaBaseDados("GP", "DocumentoLegal", "dtVigencia", "", 0)) Then

            glbSQL = "ALTER TABLE DocumentoLegal ADD dtVigencia DATETIME NULL"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then
                Call GpSchemaUpgrades.subTrataErro()
                ' Stopping after a failed ADD keeps the backfill below from running against a
                ' missing dtVigencia column.
                Exit Sub
            End If

            ' Existing rows get dtVigencia copied from dtPublicacao. Because this sits inside the
            ' add branch, a later run in which the column check returns True leaves edited values
            ' untouched.
            glbSQL = "Update DocumentoLegal Set dtVigencia = dtPublicacao"

            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbaODBCDirect_Execute, glbPlataforma) Then Call GpSchemaUpgrades.subTrataErro()

        End If

    End Sub


    Private Function RetornaSiglaUFEmpresa() As String

        Dim raACFilial As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial " & _
                 "WHERE Filial.cdFilial = Empresa.cdFilial "

        ' The first joined Empresa/Filial row supplies cdPais and cdUF, which are concatenated
        ' into the UnidadeFederacao query. When no row is found, the function returns without
        ' setting sgUF, so FactoryTriggerTCE_Initialize falls to Case Else.
        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbaODBCDirect_Set, glbPlataforma, _
                              raACFilial) Then

            If Not (raACFilial.EOF) Then

                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & raACFilial("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & raACFilial("cdUF").Value

                If supCreateRecordset(glbSQL, 0, _
                                      glbDatabase, glbDataBaseODBC, _
                                      TipoRecordset.dbaODBCDirect_Set, glbPlataforma) Then

                    If Not (glbSnapShot.EOF) Then RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value

                    glbSnapShot.Close()

                End If

            End If

            raACFilial.Close()

        End If

    End Function


End Module
