' Upgrades the payroll database to version 5170103 inside one transaction. It adds qtde to
' ENTIDADEEXTERNADESCPAGTO and SMALLINT columns to TIPOMEDIAINCIDENCIA and
' TIPOMEDIAINCIDENCIA_HISTORICO, lets a state-specific trigger class run its AtualizaVersao, then
' records the version. AtualizaVersao5170103 drives the steps: Atualiza_InstalacaoMedia reports
' success as a Boolean, and Atualiza_TCE gets the state code from RetornaSiglaUFEmpresa. The
' global glbSQL holds each statement as it runs, so subTrataErro can write the failing one to
' locFile before the caller rolls back.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5170103

    Public Sub AtualizaVersao5170103()

        ' This runs before On Error is set, so an error here goes to the caller and not to the
        ' rollback below.
        glbDtRef = LeDataReferencia()

        On Error GoTo vbDBError

        ' Commit happens only if every checked step returns True. A False result or a runtime
        ' error jumps to Fim and supRollback.
        supBeginTrans()

        If Not Atualiza_InstalacaoMedia() Then GoTo Fim
        Atualiza_TCE()

        ' The version stamps come last, so a schema step that returns False never reaches them.
        If Not supAtualizaVersao(5170103, 5170103) Then GoTo Fim
        If Not AtualizaVersaoEmpresa(5170103, 5170103) Then GoTo Fim

        supCommitTrans()
        Exit Sub

' No code under this label, so a runtime error falls through to Fim and is rolled back like a
' reported failure.
vbDBError:

Fim:
        supRollback()
    End Sub

    ''' <summary>
    ''' Returns True only after all four blocks pass. Any Exit Function leaves the result at its
    ''' Boolean default, False, which sends AtualizaVersao5170103 to Fim.
    ''' </summary>
    Private Function Atualiza_InstalacaoMedia() As Boolean

        ' Each ALTER runs only when AuditaBaseDados_AuditaDB returns False for that table and
        ' column. qtde gets no follow-up UPDATE, so its existing rows stay NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "ENTIDADEEXTERNADESCPAGTO", "qtde", "", 0) Then
            glbSQL = "ALTER TABLE ENTIDADEEXTERNADESCPAGTO ADD qtde numeric(18, 0) NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA", "inConsMedSalHor", "", 0) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA ADD inConsMedSalHor SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
            ' The column was added nullable with no default, so existing rows hold NULL until this
            ' sets them to 0.
            glbSQL = "Update TIPOMEDIAINCIDENCIA set inConsMedSalHor = 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_HISTORICO", "inMesesTrabSemAfast", "", 0) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_HISTORICO ADD inMesesTrabSemAfast SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_HISTORICO set inMesesTrabSemAfast =0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_HISTORICO", "inConsMedSalHor", "", 0) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_HISTORICO ADD inConsMedSalHor SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_HISTORICO set inConsMedSalHor =0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Chooses the trigger class from the company's state code and runs its AtualizaVersao. For
    ''' example "SC" selects clsTriggerFENRETEC_Versao. "PE", any other code, or Nothing from a
    ''' failed lookup all get clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub Atualiza_TCE()
        Dim SiglaUF As String = RetornaSiglaUFEmpresa()
        Dim TriggersTCE As clsTriggerTCE_DB
        If SiglaUF = "SP" Then
            TriggersTCE = New clsTriggerTCESP_Versao()
        ElseIf SiglaUF = "ES" Then
            TriggersTCE = New clsTriggerTCEES_Versao()
        ElseIf SiglaUF = "PR" Then
            TriggersTCE = New clsTriggerTCEPR_Versao()
        ElseIf SiglaUF = "SC" Then
            TriggersTCE = New clsTriggerFENRETEC_Versao()
        ElseIf SiglaUF = "RS" Then
            TriggersTCE = New clsTriggerTCERS_Versao()
        Else
            TriggersTCE = New clsTriggerTCE_DBClass()
        End If
        TriggersTCE.AtualizaVersao()
        TriggersTCE = Nothing

    End Sub
    ''' <summary>
    ''' Reads the first Empresa row joined to its Filial and copies cdPais and cdUF into gl_cdPais
    ''' and gl_cdUF. It then looks up sgUF in UnidadeFederacao on glbDatabase rather than the
    ''' company database. If either query fails or finds no row, the function ends without a Return
    ''' and yields Nothing.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim rsTemp As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial " &
                  "WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then
            If Not rsTemp.EOF Then
                gl_cdPais = rsTemp!cdPais.Value
                gl_cdUF = rsTemp!cdUF.Value


                glbSQL = "SELECT * FROM UnidadeFederacao"
                ' For a company row with cdPais 1 and cdUF 35, this builds "SELECT * FROM
                ' UnidadeFederacao WHERE cdPais = 1 AND   cdUF =35".
                glbSQL = glbSQL & " WHERE cdPais = " & rsTemp!cdPais.Value
                glbSQL = glbSQL & " AND   cdUF =" & rsTemp!cdUF.Value
                ' This call passes no recordset argument, and its result is read from glbSnapShot.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Fim

                If Not glbSnapShot.EOF Then
                    gl_sgUF = glbSnapShot!sgUF.Value
                    Return gl_sgUF
                End If
                glbSnapShot.Close()
            End If
            rsTemp.Close()
        End If
Fim:

    End Function
    ''' <summary>
    ''' Writes glbSQL and the current Err number and message to locFile. glbSQL must still hold the
    ''' failing statement when this is called.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub

End Module
