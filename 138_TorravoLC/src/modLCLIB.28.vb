' Groups helpers that share module-level globals: encrypting a file with supCriptografaXORArray,
' preparing a generic lookup query, reading a supplier's account, and deleting or editing
' ParametrosGerais rows by key. The file routine reads the whole source into memory, transforms
' it, then writes the result to the destination path. The lookup routine must fill the glb*
' globals before it calls supConsultaTabela2 with glbSQL. The parameter routines build SQL text
' and run it through supCreateRecordset, passing both glbDatabase and glbDataBaseODBC along with
' glbPlataforma. Errors are caught and shown through supSMsgBox rather than rethrown.
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCLIB

    Public Function funCriptografaArquivo(ByVal parCaminhoOrigem As String, ByVal parCaminhoDestino As String, ByVal parSenha As String) As Boolean

        Try

            Dim intArquivo As Integer
            Dim bytOriginal() As Byte
            Dim bytCriptografado() As Byte

            intArquivo = VB6FileMethods.FreeFile6(0)

            VB6FileMethods.FileOpen6(intArquivo, parCaminhoOrigem, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            ' The buffer is sized from the file length, so one FileGet6 call reads the whole file;
            ' a 10-byte file gives indexes 0 to 9.
            ReDim bytOriginal(0 To VB6FileMethods.LOF6(intArquivo) - 1)
            VB6FileMethods.FileGet6(intArquivo, bytOriginal, -1, False, False)
            VB6FileMethods.FileClose6(intArquivo)

            'Chamada da encriptação.
            If Not supCriptografaXORArray(bytOriginal, bytCriptografado, parSenha) Then
                ' Leaving here keeps the default False result and writes nothing to the
                ' destination.
                Exit Function
            End If

            intArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(intArquivo, parCaminhoDestino, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FilePut6(intArquivo, bytCriptografado, -1, False, False)
            VB6FileMethods.FileClose6(intArquivo)
            VB6ArrayMethods.Erase6(bytOriginal)
            VB6ArrayMethods.Erase6(bytCriptografado)

            ' False is returned on every other path, including when an exception is caught.
            funCriptografaArquivo = True

        Catch ex As Exception
           supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Sub funConsultaTabelaGenerica(ByVal parTabela As Short)
        Try

            ' Platform 1 clears glbConnect; otherwise the ODBC connection string is copied.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            Select Case parTabela
                Case 1
                    glbTituloConsulta = "Banco"
                    glbNomeTabela = ""
                    ' Field names are space-separated and pair in order with the bracketed
                    ' captions in glbNomeColunas.
                    glbCampo = "cdBanco nmBanco"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdBanco"
                    glbSQL = "SELECT * FROM Banco ORDER BY nmBanco"
                Case 2
                    glbTituloConsulta = "Agência"
                    glbNomeTabela = ""
                    glbCampo = "cdAgencia dgAgencia nmAgencia"
                    glbNomeColunas = "[Código] [Dig] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdAgencia dgAgencia"
            End Select

            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        Catch ex As Exception
           supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Function funContaCorrente(ByVal parFornecedor As Integer) As String
        Dim objFornecedor As New clsFornecedor(parFornecedor)

        ' When the loaded supplier is at EOF, a fixed message is returned instead of an account.
        If (objFornecedor.EOF) Then
            funContaCorrente = "Sem conta-corrente cadastrada"
        Else
            funContaCorrente = objFornecedor.ContaCorrente()
        End If
    End Function

    Public Function funExcluiParametro(ByVal pChave As String) As Short
        Try

            ' Returns -1, the VB True value, on success and 0 on failure or error; the key is
            ' trimmed and embedded double quotes are doubled, so ab"c becomes "ab""c" inside the
            ' literal.
            funExcluiParametro = 0

            'DELETA
            If Not supCreateRecordset("DELETE FROM ParametrosGerais WHERE dsChave = """ & Replace(Trim(pChave), """", """""") & """", 0, glbDatabase, glbDataBaseODBC, TABELA_DESABILITADA, glbPlataforma) Then
                GoTo fim
            End If

            funExcluiParametro = -1

        Catch ex As Exception
           supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
fim:
    End Function

    Public Function funFechaForm(ByVal pKey As Short) As Short
    End Function

    Public Function funEditaChaveParametro(ByVal parChaveAntiga As String, parChaveNova As String, ByVal pValor As String) As Boolean

        Try

            ' Only the old key is trimmed; single quotes in the value and both keys are doubled,
            ' so O'Brien becomes 'O''Brien'. True is returned only when the update succeeds.
            funEditaChaveParametro = False

            ' EDITA
            If Not supCreateRecordset("UPDATE ParametrosGerais SET dsValor = '" & Replace(pValor, "'", "''") & "'" & " , dsChave = '" & Replace(parChaveNova, "'", "''") & "'" & " WHERE dsChave = '" & Replace(Trim(parChaveAntiga), "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, TABELA_DESABILITADA, glbPlataforma) Then
                GoTo fim
            End If

            funEditaChaveParametro = True
            Exit Function

        Catch ex As Exception
           supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
fim:
    End Function

End Module
