' Applies upgrade step 5170113: it rebuilds the TCE triggers for the company's state, reshapes the
' columns used for 13th-salary month counting, and fills the required person fields before
' stamping the version. All steps run between supBeginTrans and either supCommitTrans or
' supRollback. The version stamp is the last command, so a failure in it also rolls back, and
' glbRelatorioCancelado is then set to True.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports vb6 = VBLibrary.VB6Methods
Imports vbf = VBLibrary.VB6FileMethods
Imports sui = SUControls.modSUInterface
Imports VBLibrary
Imports GP.Comum

Module UpgradeStep5170113

    Private locID As Integer

    Sub AtualizaVersao5170113()

        ' Runs before the error handler is armed and before the transaction starts, so a failure
        ' here reaches the caller directly.
        modComum.glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        supBeginTrans()


        Atualiza_TCE()
        VI_Cria_AvosDeducao()

        Dim oCampoObrigatorio As New clsCampoObrigPessoa
        ' Runs after the schema changes and before the version stamp; an error raised inside it is
        ' caught by TrataErro.
        oCampoObrigatorio.populaCamposObrigatoriosPessoa()

        '--- Ultimo comando para atualizar a versao nas bases
        '    = = = = = = = = = = = = = = = = = = = = = = = =
        If supAtualizaVersao(5170113, 5170113) And AtualizaVersaoEmpresa(5170113, 5170113) Then

            ' Both version updates are always evaluated, because And does not short-circuit; this
            ' commit needs both to return True.
            supCommitTrans()

            Exit Sub
        End If

TrataErro:

        supRollback()

        ' Set on every path except the Exit Sub above.
        modSUPRINT.glbRelatorioCancelado = True

    End Sub
    Private Sub Atualiza_TCE()

        Dim oTriggerTCE As clsTriggerTCE_DB

        ' The state code comes from RetornaSiglaUFEmpresa; an empty or unlisted code selects
        ' clsTriggerTCE_DBClass.
        Select Case RetornaSiglaUFEmpresa()
            Case "SP"
                oTriggerTCE = New clsTriggerTCESP_Versao
            Case "ES"
                oTriggerTCE = New clsTriggerTCEES_Versao
            Case "PE"
                oTriggerTCE = New clsTriggerTCEPE_Versao
            Case "PR"
                oTriggerTCE = New clsTriggerTCEPR_Versao
            Case "SC"
                oTriggerTCE = New clsTriggerFENRETEC_Versao
            Case "RS"
                oTriggerTCE = New clsTriggerTCERS_Versao

            Case Else
                oTriggerTCE = New clsTriggerTCE_DBClass
        End Select

        oTriggerTCE.AtualizaVersao()

        oTriggerTCE = Nothing

    End Sub
    ''' <summary>
    ''' Chains two queries: Empresa joined to Filial supplies cdPais and cdUF, and UnidadeFederacao
    ''' turns them into sgUF.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim snapShot As DAORecordset

        glbSQL = "SELECT * " & _
                 "FROM Empresa, Filial " & _
                 "WHERE Filial.cdFilial = Empresa.cdFilial "

        If (Not SULibrary.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                             TipoRecordset.snpSnapshot, glbPlataforma, snapShot)) = 0 Then

            If Not snapShot.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL &= " WHERE cdPais = " & snapShot!cdPais.Value
                glbSQL &= " AND   cdUF =" & snapShot!cdUF.Value

                ' This call is given no recordset, so its rows are read back from the shared
                ' glbSnapShot.
                If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    GoTo TrataSaida
                End If

                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = glbSnapShot!sgUF.Value
                End If
                glbSnapShot.Close()

            End If
            snapShot.Close()
        End If

TrataSaida:
    End Function
    ''' <summary>
    ''' Each change is guarded by a column check, so the step can run again: the old column is
    ''' dropped only if present, and each new nullable column is added only if absent.
    ''' </summary>
    Public Sub VI_Cria_AvosDeducao()

        If AuditaBaseDados_AuditaDB("GP", "Periodo13SAquisicaoMesesTrab", "stPerdeAvosMesAlnozo", "", 0) Then
            glbSQL = "ALTER TABLE Periodo13SAquisicaoMesesTrab DROP COLUMN stPerdeAvosMesAlnozo"
            supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)
        End If

        ' VARCHAR(1) null means existing rows get no value until the application writes one.
        If Not AuditaBaseDados_AuditaDB("GP", "Periodo13SAquisicaoMesesTrab", "stAvosDeducao", "", 0) Then
            glbSQL = "ALTER TABLE Periodo13SAquisicaoMesesTrab ADD stAvosDeducao VARCHAR(1) null"
            supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "Instalacao13Salario", "cdGrupoFaltaAfastDeducao13S", "", 0) Then
            glbSQL = "ALTER TABLE Instalacao13Salario ADD cdGrupoFaltaAfastDeducao13S INTEGER null"
            supExecutaSQL(glbSQL, adExecuteNoRecords, glbDatabaseEmpresaODBC)
        End If

    End Sub
    Private Sub subTrataErro()
        vbf.FilePrintLine6(locFile, glbSQL)
        vbf.FilePrintLine6(locFile, "Erro: " & VB.Err.Number & " - " & VB.Err.Description)
    End Sub

End Module
