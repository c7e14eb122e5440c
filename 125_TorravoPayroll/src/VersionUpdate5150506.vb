' Brings a database up to version 5150506 by refreshing audit triggers and then recording the new
' version. AtualizaVersao5150506 first builds the trigger object through
' FactoryTriggerTCE_Initialize, which picks the class from the company's state code returned by
' RetornaSiglaUFEmpresa, and only afterwards calls its AtualizaVersao.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5150506

    'Trigger de Auditoria (para código do TCE-SP)
    Private locFactoryTriggerTCE As clsTriggerTCE_DB


    Private Sub FactoryTriggerTCE_Initialize()

        ' A company whose branch resolves to "SP" gets clsTriggerTCESP_Versao; any other result,
        ' including no matching row, gets clsTriggerTCE_DBClass.
        Select Case RetornaSiglaUFEmpresa()

            Case "SP"

                locFactoryTriggerTCE = New clsTriggerTCESP_Versao

            Case Else

                locFactoryTriggerTCE = New clsTriggerTCE_DBClass

        End Select

    End Sub


    Public Sub AtualizaVersao5150506()

        ' Any error jumps to TrataErro, which just ends the sub, so the version number is not
        ' recorded.
        On Error GoTo TrataErro

        Call FactoryTriggerTCE_Initialize()
        Call locFactoryTriggerTCE.AtualizaVersao()

        If supAtualizaVersao(5150506, 5150506) Then

            Call AtualizaVersaoEmpresa(5150506, 5150506)

        End If

TrataErro:

    End Sub


    Private Function RetornaSiglaUFEmpresa() As String

        Dim raACFilial As DAORecordset

        glbSQL = "SELECT * FROM Empresa, Filial " & _
                 "WHERE Filial.cdFilial = Empresa.cdFilial "

        If supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.dbaODBCDirect_Set, glbPlataforma, _
                              raACFilial) Then

            If Not (raACFilial.EOF) Then

                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & raACFilial("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & raACFilial("cdUF").Value

                ' The state lookup runs against glbDatabase, not the company database, and its row
                ' comes back in the shared glbSnapShot.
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
