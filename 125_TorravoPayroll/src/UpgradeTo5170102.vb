' Upgrades the database to version 5170102 in one transaction. It adds two SMALLINT flag columns,
' zeroed for existing rows, to TIPOMEDIAINCIDENCIA and its _HISTORICO table. It then refreshes the
' TCE trigger objects chosen by the company's state and stamps the version. The schema step must
' return True before the triggers or version are touched. Runtime errors after On Error is armed
' go to ErrorHandler for rollback.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Module UpgradeTo5170102
    Public Sub AtualizaVersao5170102()

        glbDtRef = LeDataReferencia
        
        On Error GoTo ErrorHandler

        Call supBeginTrans()
        
        ' Any failed ALTER or UPDATE inside Atualiza_InstalacaoMedia ends the upgrade here, before
        ' the trigger refresh and version stamp.
        If Not Atualiza_InstalacaoMedia() Then Exit Sub
        
        Call Atualiza_TCE()

        If supAtualizaVersao(5170102, 5170102) Then
            If AtualizaVersaoEmpresa(5170102, 5170102) Then
                Call supCommitTrans()
            End If
        End If

exit_procedure:

        Exit Sub
ErrorHandler:
        Call supRollback()
        GoTo exit_procedure
    End Sub

    ''' <summary>
    ''' Four independent checks, one per table and column pair, each add the column and zero it only
    ''' when the audit reports it missing. This lets a partly applied run be repeated. The function
    ''' returns True only if all four pass.
    ''' </summary>
    Private Function Atualiza_InstalacaoMedia() As Boolean

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA", "inMesesTrabSemAfast", "N", 1) Then

            ' The column is added without a default, so existing rows hold NULL until the UPDATE
            ' below runs.
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA ADD inMesesTrabSemAfast SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            ' This UPDATE has no WHERE clause and sets every row to 0. That is safe only because
            ' the column was just created in this same branch.
            glbSQL = "Update TIPOMEDIAINCIDENCIA set inMesesTrabSemAfast =0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA", "inConsMedSalHor", "N", 1) Then

            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA ADD inConsMedSalHor SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA set inConsMedSalHor = 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        ' The history table receives the same two columns, so the current and historical incidence
        ' rows keep matching shapes.
        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_HISTORICO", "inMesesTrabSemAfast", "N", 1) Then

            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_HISTORICO ADD inMesesTrabSemAfast SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_HISTORICO set inMesesTrabSemAfast =0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TIPOMEDIAINCIDENCIA_HISTORICO", "inConsMedSalHor", "N", 1) Then
            glbSQL = "ALTER TABLE TIPOMEDIAINCIDENCIA_HISTORICO ADD inConsMedSalHor SMALLINT"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If

            glbSQL = "Update TIPOMEDIAINCIDENCIA_HISTORICO set inConsMedSalHor =0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
        End If

        Atualiza_InstalacaoMedia = True

    End Function

    Private Sub Atualiza_TCE()
        Dim strSiglaUFEmpresa As String, objTES_DBVERSAO As clsTriggerTCE_DB

        strSiglaUFEmpresa = RetornaSiglaUFEmpresa()

        ' SC and RS are new cases here, mapping to clsTriggerFENRETEC_Versao and
        ' clsTriggerTCERS_Versao. Any unlisted or missing state uses clsTriggerTCE_DBClass.
        Select Case strSiglaUFEmpresa
            Case "SP"
                objTES_DBVERSAO = New clsTriggerTCESP_Versao
            Case "ES"
                objTES_DBVERSAO = New clsTriggerTCEES_Versao
            Case "PR"
                objTES_DBVERSAO = New clsTriggerTCEPR_Versao
            Case "SC"
                objTES_DBVERSAO = New clsTriggerFENRETEC_Versao
            Case "RS"
                objTES_DBVERSAO = New clsTriggerTCERS_Versao
            Case Else
                objTES_DBVERSAO = New clsTriggerTCE_DBClass
        End Select
        objTES_DBVERSAO.AtualizaVersao()

        objTES_DBVERSAO = Nothing
    End Sub
    
    Private Function RetornaSiglaUFEmpresa() As String
        Dim rs As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rs) Then
            If Not rs.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rs("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & rs("cdUF").Value
                ' The state row comes from glbDataBase through the shared glbSnapShot, which is
                ' closed before returning.
                If supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBase, glbDataBaseODBC, , glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
                    End If
                    glbSnapShot.Close()
                End If
            End If
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes glbSQL and the current Err number and message to locFile for the failing step.
    ''' </summary>
    Private Sub subTrataErro()
        
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub


End Module
