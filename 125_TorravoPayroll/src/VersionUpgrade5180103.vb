' Upgrades to version 5180103 by regenerating the audit-court trigger objects for the company's
' state and then recording the version number. Atualiza_TCE finds the state code, picks the
' matching trigger class and calls its AtualizaVersao. After that, supAtualizaVersao and
' AtualizaVersaoEmpresa must both succeed before the transaction is committed. In every other case
' it is rolled back and glbRelatorioCancelado is set.
Imports VBLibrary
Imports SULibrary

Module VersionUpgrade5180103

    Public Sub AtualizaVersao5180103()
        glbDtRef = LeDataReferencia()

        On Error GoTo up_error

        supBeginTrans()

        ' Atualiza_TCE has no error handler, so a runtime error inside it lands in up_error here
        ' and cancels the whole upgrade.
        Call Atualiza_TCE()

        If supAtualizaVersao(5180103, 5180103) Then
            If AtualizaVersaoEmpresa(5180103, 5180103) Then
                supCommitTrans()
                Exit Sub
            End If
        End If

up_error:
        supRollback()
        glbRelatorioCancelado = True
    End Sub

    Private Sub Atualiza_TCE()
        Dim locSiglaUF As String

        locSiglaUF = RetornaSiglaUFEmpresa()

        Dim locDados As clsTriggerTCE_DB

        ' Same selection as in the earlier upgrade plus "MG", which maps to
        ' clsTriggerTCEMG_Versao; any other code, including Nothing, uses clsTriggerTCE_DBClass.
        If locSiglaUF = "SP" Then
            locDados = New clsTriggerTCESP_Versao
        ElseIf locSiglaUF = "ES" Then
            locDados = New clsTriggerTCEES_Versao
        ElseIf locSiglaUF = "PE" Then
            locDados = New clsTriggerTCEPE_Versao
        ElseIf locSiglaUF = "PR" Then
            locDados = New clsTriggerTCEPR_Versao
        ElseIf locSiglaUF = "SC" Then
            locDados = New clsTriggerFENRETEC_Versao
        ElseIf locSiglaUF = "RS" Then
            locDados = New clsTriggerTCERS_Versao
        ElseIf locSiglaUF = "MG" Then
            locDados = New clsTriggerTCEMG_Versao
        Else
            locDados = New clsTriggerTCE_DBClass
        End If

        locDados.AtualizaVersao()
        locDados = Nothing
    End Sub
    Private Function RetornaSiglaUFEmpresa() As String
        Dim locSiglaUF As String
        Dim RsEmpresa As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, RsEmpresa) = -1 Then
            If Not RsEmpresa.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL &= " WHERE cdPais = " & RsEmpresa("cdPais").Value
                glbSQL &= " AND   cdUF =" & RsEmpresa("cdUF").Value
                ' The UF lookup reads from glbSnapShot; if it fails, the function exits before
                ' assigning a result and returns Nothing.
                If supCreateRecordset(glbSQL, 0, SULibrary.modSULIB.glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> -1 Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    locSiglaUF = glbSnapShot("sgUF").Value
                End If
                glbSnapShot.Close()
            End If
            RsEmpresa.Close()
        End If
TratarErro:
        RetornaSiglaUFEmpresa = locSiglaUF
    End Function
    Private Function zzzExecutaSqlGPG(ByVal parSQL As String) As Boolean
        zzzExecutaSqlGPG = False

        ' Reports success only when the statement runs without error against glbDataBaseODBC.
        If supExecutaSQL(parSQL, dbFailOnError, glbDataBaseODBC) Then
            zzzExecutaSqlGPG = True
        End If
    End Function
    Private Sub subTrataErro()
        ' Unlike the earlier upgrade's handler, this one also marks the run as cancelled before
        ' writing the statement and error to locFile.
        glbRelatorioCancelado = True
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

    End Sub
End Module
