' Runs the SQL for CONTROLE_FREQUENCIA_VERBA against glbDatabaseEmpresaODBC and logs each change
' through supLogAtualizacao. Obtem reads the table joined to Verba, Grava rewrites the table from
' a container, and ExcluiTodas empties it. Each method clears glfErro first and fills it from the
' VB Err object when a statement fails.
Imports SULibrary

Friend Class clsControleFrequenciaVerbaDAL

    Private glfErro As String = ""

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

    Public Function Obtem(ByVal parcdVerba As Short) As clsContainer

        Dim lclsDados As New clsContainer
        Dim lstrSQL As String

        ' DS_VERBA comes from Verba.dsVerba through the join on CD_VERBA = cdVerba, so a code with
        ' no matching Verba row is not returned.
        lstrSQL = "SELECT CD_VERBA, Verba.dsVerba as DS_VERBA"

        glfErro = ""

        lstrSQL = lstrSQL + " FROM CONTROLE_FREQUENCIA_VERBA, Verba"

        ' Zero or a negative code lists every row; a positive code limits the result to that one
        ' code.
        If parcdVerba > 0 Then
            lstrSQL = lstrSQL & " WHERE CD_VERBA = cdVerba AND CD_VERBA = " & parcdVerba
        Else
            lstrSQL = lstrSQL & " WHERE CD_VERBA = cdVerba"
        End If

        lstrSQL = lstrSQL & " Order By CD_VERBA"

        ' On failure the result is never assigned, so the caller gets Nothing and must check
        ' TemErro.
        If Not lclsDados.LoadFromSQL(lstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else

            Obtem = lclsDados


        End If


    End Function 'Obtem

    Public Function Grava(ByVal parObj As clsContainer, ByVal parMenu As String) As Boolean

        Dim lstrSQL As String
        Dim lclsDados As New clsContainer
        Dim lstrDelete As String
        Dim lstrLOG As String

        lstrDelete = "DELETE FROM CONTROLE_FREQUENCIA_VERBA "

        lstrLOG = ""

        glfErro = ""

        ' Every row is deleted first and the container is then inserted again, so the saved set
        ' becomes the nonzero codes of parObj.
        If Not supExecutaSQL(lstrDelete, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else

            parObj.MoveFirst()

            While Not parObj.EOF

                ' Rows with code 0 are skipped, so blank lines in the container are not stored.
                If parObj.FieldByName("CD_VERBA").AsInteger <> 0 Then

                    lstrSQL = "INSERT INTO CONTROLE_FREQUENCIA_VERBA" & "(CD_VERBA" & ") VALUES (" & parObj.FieldByName("CD_VERBA").AsInteger & ")"

                    If Not supExecutaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC) Then
                        glfErro = Err.Number & " - " & ErrorToString()
                        Grava = False
                        Exit Function
                    End If

                    ' Each inserted code gets its own log entry under parMenu.
                    lstrLOG = "INC Controle Frequência Verba - Verba Flex: " & parObj.FieldByName("CD_VERBA").AsInteger
                    supLogAtualizacao(CStr(parMenu), CStr(lstrLOG))

                End If

                parObj.MoveNext()

            End While

            Grava = True

        End If

    End Function

    Public Function ExcluiTodas(ByVal parMenu As String) As Boolean

        Dim lstrDelete As String
        Dim lstrLOG As String

        lstrDelete = "DELETE FROM CONTROLE_FREQUENCIA_VERBA "
        lstrLOG = ""
        ExcluiTodas = False

        glfErro = ""

        ' One DELETE with no WHERE clause clears the table, and a single log entry records it.
        If Not supExecutaSQL(lstrDelete, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else

            lstrLOG = "EXC Controle Frequência Verba Excluiu todas as verbas flex"
            supLogAtualizacao(CStr(parMenu), CStr(lstrLOG))

            ExcluiTodas = True

        End If

    End Function

    Public Function CriaTabela_CONTROLE_FREQUENCIA_VERBA() As Boolean
        CriaTabela_CONTROLE_FREQUENCIA_VERBA = True
    End Function

End Class
