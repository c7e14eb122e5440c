' Removes the repDSR, rep13, repFerias and repResc fields and all their items from the eSocial
' field tables inside one transaction. Atualiza runs AtualizaGPG only while any of these fields
' remains, and rolls back and records the error in glfErro if a statement fails.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Friend Class clseSocialPopula020401
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub

    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Public Function Atualiza() As Boolean
        Atualiza = True

        Try
            supBeginTrans()

            ' Runs the cleanup only while at least one of the four fields still exists, so calls
            ' made after a committed run do nothing.
            If supExisteSQL("SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'repDSR' OR NM_CAMPO = 'rep13' OR NM_CAMPO = 'repFerias' OR NM_CAMPO = 'repResc'", 0, glbDataBaseODBC) Then
                Call AtualizaGPG()
            End If

            supCommitTrans()

        Catch ex As Exception
            supRollback()
            glfErro = CStr(Err.Number) & " Atualiza " & Err.Description
            Atualiza = False
        End Try
    End Function

    Private Sub AtualizaGPG()

        '41237
        glbSQL = "DELETE FROM eSocial_CampoItem WHERE ID_CAMPO in (SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'repDSR' OR NM_CAMPO = 'rep13' OR NM_CAMPO = 'repFerias' OR NM_CAMPO = 'repResc')"
        ' Items go first because their ID_CAMPO values are found through the field rows, which the
        ' next statement removes; in the reverse order the subquery would match nothing and the
        ' items would remain.
        zzzExecutaSql(glbSQL)

        glbSQL = "DELETE FROM eSocial_Campo WHERE NM_CAMPO = 'repDSR' OR NM_CAMPO = 'rep13' OR NM_CAMPO = 'repFerias' OR NM_CAMPO = 'repResc'"
        zzzExecutaSql(glbSQL)

    End Sub

    Private Sub zzzExecutaSql(ByVal parSql As String)
        If Not supExecutaSQL(parSql, 128, glbDataBaseODBC) Then
            zzzThrowErr()
        End If
    End Sub

    Private Sub zzzExecutaSqlEmpresa(ByVal parSql As String)
        If Not supExecutaSQL(parSql, 128, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub

    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub
End Class
