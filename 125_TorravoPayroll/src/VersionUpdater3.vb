' Runs the upgrade to version 5160104. It reads the company's state code from its branch's
' federation unit, picks a TCE trigger class from that code and runs its AtualizaVersao. It then
' records the version for the base and for the company.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Module VersionUpdater3

    Private locFactoryTriggerTCE As clsTriggerTCE_DB

    Private Sub FactoryTriggerTCE_Initialize()

        If RetornaSiglaUFEmpresa() = "SP" Then
            locFactoryTriggerTCE = New clsTriggerTCESP_Versao
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_DBClass
        End If

    End Sub

    Public Sub AtualizaVersao5160104()

        ' On any error, control jumps to the end label, skipping the version records.
        On Error GoTo Versao

        FactoryTriggerTCE_Initialize()

        Call locFactoryTriggerTCE.AtualizaVersao()

        ' The company version is recorded only when supAtualizaVersao returns True.
        If supAtualizaVersao(5160104, 5160104) Then
            Call AtualizaVersaoEmpresa(5160104, 5160104)
        End If

Versao:

    End Sub

    ''' <summary>
    ''' Returns the uninitialized string when a query fails or finds no row. Such a value never
    ''' equals "SP", so the caller falls back to the default trigger class.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String
        'Retornar qual o estado da empresa

        Dim objTabelas As DAORecordset

        Dim strRetorno As String

        glbSQL = "SELECT * FROM Empresa, Filial " & "WHERE Filial.cdFilial = Empresa.cdFilial "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_DYNASET, glbPlataforma, objTabelas) Then
            GoTo SAIDA
        End If

        If Not objTabelas.EOF Then

            glbSQL = "SELECT * FROM UnidadeFederacao"

            glbSQL = glbSQL & " WHERE cdPais = " & objTabelas("cdPais").Value

            glbSQL = glbSQL & " AND   cdUF =" & objTabelas("cdUF").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_DYNASET, glbPlataforma) Then
                GoTo SAIDA
            End If

            ' The second query's rows are read from glbSnapShot, because no recordset was passed
            ' to the call.
            If Not glbSnapShot.EOF Then

                strRetorno = glbSnapShot("sgUF").Value

            End If

            glbSnapShot.Close()

        End If

        objTabelas.Close()

SAIDA:

        Return strRetorno

    End Function

End Module
