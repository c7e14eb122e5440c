' Upgrades the database to version 5170105 in one transaction with no schema changes. Atualiza_TCE
' gets the company's state code through RetornaSiglaUFEmpresa and runs the matching trigger
' class's AtualizaVersao, and then the version is recorded. A False from either version stamp, or
' any runtime error, rolls back through Fim.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5170105

    Public Sub AtualizaVersao5170105()

        glbDtRef = LeDataReferencia()

        On Error GoTo vbDBError

        supBeginTrans()

        '5170105
        Atualiza_TCE()

        If Not supAtualizaVersao(5170105, 5170105) Then GoTo Fim
        If Not AtualizaVersaoEmpresa(5170105, 5170105) Then GoTo Fim

        supCommitTrans()
        Exit Sub

vbDBError:

Fim:
        supRollback()
    End Sub

    ''' <summary>
    ''' "PE" has its own class here, clsTriggerTCEPE_Versao. For example, a company whose
    ''' UnidadeFederacao row has sgUF "PE" takes that branch. "MG", or Nothing from a failed lookup,
    ''' falls to clsTriggerTCE_DBClass.
    ''' </summary>
    Private Sub Atualiza_TCE()
        Dim SiglaUF As String = RetornaSiglaUFEmpresa()
        Dim TriggersTCE As clsTriggerTCE_DB
        If SiglaUF = "SP" Then
            TriggersTCE = New clsTriggerTCESP_Versao()
        ElseIf SiglaUF = "ES" Then
            TriggersTCE = New clsTriggerTCEES_Versao()
        ElseIf SiglaUF = "PE" Then
            TriggersTCE = New clsTriggerTCEPE_Versao()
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
    ''' Returns sgUF for the first Empresa row joined to its Filial, setting gl_cdPais, gl_cdUF and
    ''' gl_sgUF on the way. It yields Nothing when a query fails or finds no row.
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
                glbSQL = glbSQL & " WHERE cdPais = " & rsTemp!cdPais.Value
                glbSQL = glbSQL & " AND   cdUF =" & rsTemp!cdUF.Value
                ' The state row is read from glbSnapShot, since this call is made without a
                ' recordset argument.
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
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub


End Module
