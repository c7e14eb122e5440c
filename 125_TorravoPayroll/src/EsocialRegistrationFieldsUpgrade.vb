' Adds eSocial fields to employee data in the company database. CriarCamposCdMatriculaEsocial adds
' CD_MATRICULA_ESOCIAL only when the audit returns 0 for it. It fills the column for every
' FUNCIONARIO row and only then makes it NOT NULL and UNIQUE. AdicionaCampos_eSocial_Func
' separately adds inClauAssec to FUNCIONARIO and FUNCIONARIOPADRAO and gives the new column's
' empty rows 148002.
Imports SULibrary

Public Class EsocialRegistrationFieldsUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCamposCdMatriculaEsocial()
        AdicionaCampos_eSocial_Func()

    End Sub
    Private Sub CriarCamposCdMatriculaEsocial()
        If AuditaBaseDados("GP", "FUNCIONARIO", "CD_MATRICULA_ESOCIAL", "", 0) = 0 Then

            funExecutaSQLEx("ALTER TABLE FUNCIONARIO ADD CD_MATRICULA_ESOCIAL VARCHAR(30) ", 512, glbDatabaseEmpresaODBC)
            AtualizaMatriculaFuncionarioEsocial()
            ' The NOT NULL and UNIQUE changes come after every row has received a value. The
            ' UNIQUE step also needs RecuperarMatriculaEsocial to have produced a distinct value
            ' for each row.
            funExecutaSQLEx("ALTER TABLE FUNCIONARIO ALTER COLUMN CD_MATRICULA_ESOCIAL VARCHAR(30) NOT NULL ", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("ALTER TABLE FUNCIONARIO ADD UNIQUE (CD_MATRICULA_ESOCIAL)", 512, glbDatabaseEmpresaODBC)

        End If
    End Sub

    Public Sub AdicionaCampos_eSocial_Func()
        If AuditaBaseDados("GP", "FUNCIONARIO", "inClauAssec", "", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE FUNCIONARIO ADD inClauAssec INTEGER", 512, glbDatabaseEmpresaODBC)
            ' The IS NULL filter limits the fill to rows that existed before the column was added.
            ' FUNCIONARIOPADRAO goes through the same add-then-fill pair just below.
            funExecutaSQLEx("UPDATE FUNCIONARIO SET inClauAssec = 148002 WHERE inClauAssec IS NULL", 512, glbDatabaseEmpresaODBC)

        End If
        If AuditaBaseDados("GP", "FUNCIONARIOPADRAO", "inClauAssec", "", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE FUNCIONARIOPADRAO ADD inClauAssec INTEGER", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("UPDATE FUNCIONARIOPADRAO SET inClauAssec = 148002 WHERE inClauAssec IS NULL", 512, glbDatabaseEmpresaODBC)

        End If

    End Sub

    Private Sub AtualizaMatriculaFuncionarioEsocial()
        Dim objContainer As New clsContainer
        Dim strSQL As String
        Dim strMatriculaFunc As String

        strSQL = " SELECT cdMatricula,SqContrato FROM FUNCIONARIO "
        ' Loads the (cdMatricula, SqContrato) pair of every employee. An UPDATE is then issued per
        ' row, keyed on both values, so each contract gets its own call to
        ' RecuperarMatriculaEsocial.
        objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        objContainer.MoveFirst()
        While Not objContainer.EOF
            ' RecuperarMatriculaEsocial takes no arguments here. Its result is wrapped in single
            ' quotes to form a string literal, and the statement is assembled in the shared
            ' glbSQL, overwriting what that variable held.
            strMatriculaFunc = "'" & RecuperarMatriculaEsocial() & "'"

            glbSQL = " UPDATE FUNCIONARIO "
            glbSQL = glbSQL & "   SET CD_MATRICULA_ESOCIAL = " & strMatriculaFunc
            glbSQL = glbSQL & " WHERE cdMatricula = " & objContainer.Fields("cdMatricula").AsString
            glbSQL = glbSQL & "   AND  sqContrato = " & objContainer.Fields("SqContrato").AsString

            funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)

            objContainer.MoveNext()
        End While
    End Sub

End Class
