' Upgrades the database to version 5170101 in one transaction. It first moves the disabled-vacancy
' count from each CONC_Concurso row onto its cargo rows and writes a warning per contest to
' locFileAdvertencia. Only then does it refresh the state-specific TCE triggers and stamp the
' version. Atualiza_Conc_Cargo must succeed before anything else runs, because the caller exits as
' soon as it returns False. Runtime errors anywhere after On Error is armed are routed to
' ErrorHandler, which rolls back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Module UpgradeTo5170101
    Public Sub AtualizaVersao5170101()

        glbDtRef = LeDataReferencia
        
        On Error GoTo ErrorHandler

        Call supBeginTrans()
        
        ' Every early Exit Function in Atualiza_Conc_Cargo leaves its result at the default False,
        ' so the TCE refresh and version stamp are skipped.
        If Not Atualiza_Conc_Cargo() Then Exit Sub
        
        Call Atualiza_TCE()

        If supAtualizaVersao(5170101, 5170101) Then
            If AtualizaVersaoEmpresa(5170101, 5170101) Then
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
    ''' Returns True only after every schema and data step below succeeds. Each failing SQL step is
    ''' logged through subTrataErro, except the catalog query, whose failure exits silently.
    ''' </summary>
    Private Function Atualiza_Conc_Cargo() As Boolean
        Dim rs_Concurso As DAORecordset, rs_Cargo As DAORecordset
        Dim rsAux As DAORecordset
        Dim strAdvertencia As String
        
        strAdvertencia = ""
        
        ' Each column is added only when the audit reports it missing, so rerunning the upgrade
        ' skips columns that already exist.
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "nrVagasDeficientes") Then
            glbSQL = "ALTER TABLE CONC_CARGO ADD nrVagasDeficientes FLOAT NULL DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
            
            ' Sets existing NULLs to 0 with an UPDATE issued through supCreateRecordset using an
            ' updatable cursor, not through supExecutaSQL.
            glbSQL = "UPDATE CONC_CARGO set NrVagasDeficientes = 0"
            glbSQL = glbSQL & " where nrVagasDeficientes is null"
            If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_UpdatableCursor, glbPlataforma) Then
                Call subTrataErro()
                Exit Function
            End If
        End If
        
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "pcVagasDeficientes") Then
            glbSQL = "ALTER TABLE CONC_CARGO ADD pcVagasDeficientes FLOAT NULL DEFAULT 0"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
            
            glbSQL = "UPDATE CONC_CARGO set pcVagasDeficientes = 0"
            glbSQL = glbSQL & " where pcVagasDeficientes is null"
            If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_UpdatableCursor, glbPlataforma) Then
                Call subTrataErro()
                Exit Function
            End If
        End If
        
        ' The data move runs only while CONC_CONCURSO still has NrVagasDeficientes. The column is
        ' dropped at the end, so a second run skips this whole block.
        If AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "NrVagasDeficientes") Then
            glbSQL = "Select cdTipoConcurso, cdNroAno, NrVagasDeficientes From CONC_Concurso"
            
            If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rs_Concurso) Then
                Call subTrataErro()
                Exit Function
            End If

            ' Each iteration handles one contest, keyed by cdTipoConcurso and cdNroAno, and both
            ' values are concatenated into the SQL as numbers without quotes.
            Do Until rs_Concurso.EOF
            
                glbSQL = "Select cdTipoConcurso, cdNroAno, CONC_Cargo.cdCargo, ID_CARGOFUNCAO, Cargo.dsCargo"
                glbSQL = glbSQL & " From CONC_Cargo"
                glbSQL = glbSQL & " LEFT JOIN CARGO ON (CARGO.cdCargo = CONC_Cargo.cdCargo)"
                glbSQL = glbSQL & " Where cdTipoConcurso = " & rs_Concurso("cdTipoConcurso").Value
                glbSQL = glbSQL & " And cdNroAno = " & rs_Concurso("cdNroAno").Value
                glbSQL = glbSQL & " ORDER BY cdTipoConcurso, cdNroAno, CONC_Cargo.cdCargo, ID_CARGOFUNCAO"

                ' The LEFT JOIN keeps cargo rows even when CARGO has no match, and then dsCargo is
                ' NULL in the warning. The ORDER BY fixes which row counts as first.
                If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rs_Cargo) Then
                    Call subTrataErro()
                    Exit Function
                End If

                ' Only the first cargo row, in ORDER BY order, receives the contest's full count,
                ' since rs_Cargo is never advanced. Other cargos keep the 0 default, and the
                ' warning tells the user to check them.
                If Not rs_Cargo.EOF Then
                    
                    glbSQL = "UPDATE CONC_Cargo SET nrVagasDeficientes = " & rs_Concurso("NrVagasDeficientes").Value
                    glbSQL = glbSQL & " Where cdTipoConcurso = " & rs_Cargo("cdTipoConcurso").Value
                    glbSQL = glbSQL & " And cdNroAno = " & rs_Cargo("cdNroAno").Value
                    glbSQL = glbSQL & " And cdCargo = " & rs_Cargo("cdCargo").Value
                    ' When ID_CARGOFUNCAO is NULL the filter is left out, so the UPDATE hits every
                    ' row of that cargo in the contest.
                    If Not IsNull(rs_Cargo("ID_CARGOFUNCAO").Value) Then
                        glbSQL = glbSQL & " And ID_CARGOFUNCAO = " & rs_Cargo("ID_CARGOFUNCAO").Value
                    End If

                    If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_UpdatableCursor, glbPlataforma) Then
                        Call subTrataErro()
                        Exit Function
                    End If

                End If

                ' Type 0 is worded as Concurso Público and any other type as Processo Seletivo.
                ' For example, a cdNroAno of 20170001 formats as 2017/0001.
                If rs_Concurso("cdTipoConcurso").Value = 0 Then
                    strAdvertencia = "Na empresa " & glbCdEmpresa & " as vagas para deficientes do Concurso Público " & Format(rs_Concurso("cdNroAno").Value, "0000/0000")
                Else
                    strAdvertencia = "Na empresa " & glbCdEmpresa & " as vagas para deficientes do Processo Seletivo " & Format(rs_Concurso("cdNroAno").Value, "0000/0000")
                End If
                
                ' A contest with no cargo rows still gets a warning line, but one without the
                ' distribution sentence.
                If Not rs_Cargo.EOF Then
                    strAdvertencia = strAdvertencia & " foram distribuídas no Cargo " & rs_Cargo("cdCargo").Value _
                                                    & " - " & rs_Cargo("dsCargo").Value & "."
                End If
                
                If rs_Cargo.RecordCount > 1 Then
                    strAdvertencia = strAdvertencia & " Verifique os demais cargos."
                End If
                            
                ' One warning line is written per contest, whether or not any cargo was updated.
                VBLibrary.VB6FileMethods.FilePrintLine6(locFileAdvertencia, strAdvertencia)
                
                rs_Cargo.Close()
            
                Call rs_Concurso.MoveNext()

            Loop
        
            rs_Concurso.Close()
        
            ' Lists the names of SQL Server constraints bound to CONC_Concurso.NrVagasDeficientes.
            ' They are dropped first because SQL Server refuses DROP COLUMN while a default or
            ' check constraint references the column.
            glbSQL = "Select O.Name"
            glbSQL = glbSQL & " From sys.sysconstraints X"
            glbSQL = glbSQL & " Inner Join sys.objects O ON (O.object_id = X.constid)"
            glbSQL = glbSQL & " Inner Join sys.objects O2 ON (O2.object_id = O.parent_object_id)"
            glbSQL = glbSQL & " Inner Join sys.columns CL ON (CL.column_id = X.colid And CL.object_id = O2.object_id)"
            glbSQL = glbSQL & " Where O2.name = 'CONC_Concurso'"
            glbSQL = glbSQL & " And CL.name = 'NrVagasDeficientes'"
            If Not supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rsAux) Then
                Exit Function
            End If

            Do Until rsAux.EOF
                glbSQL = "ALTER TABLE CONC_Concurso DROP CONSTRAINT " & rsAux("Name").Value
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Function
                End If
                
                rsAux.MoveNext()
            Loop
            rsAux.Close()

            ' Drops the column only after its data has been copied and its constraints removed.
            glbSQL = "ALTER TABLE CONC_Concurso DROP COLUMN NrVagasDeficientes"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
        End If

        ' The success flag is set only here, after every step, including the skipped branches, has
        ' completed.
        Atualiza_Conc_Cargo = True

    End Function

    Private Sub Atualiza_TCE()
        Dim strSiglaUFEmpresa As String, objTES_DBVERSAO As clsTriggerTCE_DB

        strSiglaUFEmpresa = RetornaSiglaUFEmpresa()

        ' Unlike the 5160112 upgrade, SP has no case here, so an SP company gets the generic
        ' clsTriggerTCE_DBClass.
        Select Case strSiglaUFEmpresa
            Case "ES"
                objTES_DBVERSAO = New clsTriggerTCEES_Versao
            Case "PR"
                objTES_DBVERSAO = New clsTriggerTCEPR_Versao
            Case Else
                objTES_DBVERSAO = New clsTriggerTCE_DBClass
        End Select
        objTES_DBVERSAO.AtualizaVersao()

        objTES_DBVERSAO = Nothing
    End Sub
    
    ''' <summary>
    ''' Returns the sgUF of the first company/branch row's state. The result stays Nothing when
    ''' either query fails or finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        Dim rs As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rs) Then
            If Not rs.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rs("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & rs("cdUF").Value
                ' The state lookup uses glbDataBase and reads its result from the shared
                ' glbSnapShot rather than from a local recordset.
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
    ''' Logs the SQL from glbSQL and the current Err number and message to locFile. Callers invoke
    ''' it before exiting with False.
    ''' </summary>
    Private Sub subTrataErro()
        
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub


End Module
