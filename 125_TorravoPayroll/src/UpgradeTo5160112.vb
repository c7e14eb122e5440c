' Upgrades the database to version 5160112 inside one transaction. It reads the reference date,
' then looks up the company's state abbreviation through its branch and UnidadeFederacao. That
' abbreviation picks which clsTriggerTCE_DB implementation runs its AtualizaVersao. It then
' records the version through supAtualizaVersao and AtualizaVersaoEmpresa before committing. Any
' runtime error raised after On Error is armed, including one propagated from the trigger classes,
' lands in ErrorHandler, which rolls the transaction back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Module UpgradeTo5160112
    Public Sub AtualizaVersao5160112()

        glbDtRef = LeDataReferencia
        
        On Error GoTo ErrorHandler

        Call supBeginTrans()

        Call Atualiza_TCE()
        
        ' Commit happens only when both version stamps return True; otherwise control falls
        ' through to exit_procedure without committing.
        If supAtualizaVersao(5160112, 5160112) Then
            If AtualizaVersaoEmpresa(5160112, 5160112) Then
                Call supCommitTrans()
            End If
        End If

exit_procedure:

        Exit Sub
ErrorHandler:
        Call supRollback()
        GoTo exit_procedure
    End Sub

    Private Sub Atualiza_TCE()
        Dim strSiglaUFEmpresa As String, objTES_DBVERSAO As clsTriggerTCE_DB

        strSiglaUFEmpresa = RetornaSiglaUFEmpresa()

        ' A Nothing or empty result from RetornaSiglaUFEmpresa matches no case and falls to the
        ' generic clsTriggerTCE_DBClass.
        Select Case strSiglaUFEmpresa

            Case "SP"
                objTES_DBVERSAO = New clsTriggerTCESP_Versao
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
    
    Private Function RetornaSiglaUFEmpresa() As String
        Dim rs As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        ' Only the first Empresa/Filial row is used; with no row the function returns Nothing.
        If supCreateRecordset(glbSQL, SQL_DBTIPORECORDSET_Dynamic, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQL_DBTIPORECORDSET_ReadOnlyCursor, glbPlataforma, rs) Then
            If Not rs.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & rs("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & rs("cdUF").Value
                ' This query runs against glbDataBase rather than the company database, and with
                ' no recordset argument its row is read from the shared glbSnapShot, which is
                ' closed right after.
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
    ''' Appends the SQL text held in glbSQL, followed by the current Err number and message, to
    ''' locFile.
    ''' </summary>
    Private Sub subTrataErro()
        
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

End Module
