' Creates two tables, Var_UsuarioCampo and Var_UsuarioTipoCadastro, each in two steps: build
' CREATE TABLE text in the shared glbSQL string and run it through supCreateRecordset, then add a
' key over the same columns. The table must exist first, because the key step alters or indexes
' it. glbPlataforma picks the key syntax: 2 gets a clustered PRIMARY KEY constraint, any other
' value gets a primary index.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao
    Public Sub Cria_UsuarioCampo()
        'Cria tabela
        glbSQL = "CREATE TABLE Var_UsuarioCampo ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "cdUsuario LONG,"
        glbSQL = glbSQL & "nrCampoBoletim INTEGER"
        glbSQL = glbSQL & ")"

        ' The double negation reduces to "the call returned True", so TableDefs is refreshed only
        ' after a successful create and only when glbPlataforma is 1.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then
                CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
            End If
        End If

        'Adiciona PK
        If glbPlataforma = 2 Then
            ' The key spans all three columns, so each (cdTipoCadastro, cdUsuario, nrCampoBoletim)
            ' triple can appear only once.
            glbSQL = "ALTER TABLE Var_UsuarioCampo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_UsuarioCampo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCadastro,cdUsuario,nrCampoBoletim)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma) Then
            End If
        Else
            ' WITH PRIMARY makes this index the table's primary key, matching the constraint built
            ' for platform 2.
            glbSQL = "CREATE INDEX PrimaryKeyVARUC ON Var_UsuarioCampo"
            glbSQL = glbSQL & "(cdTipoCadastro,cdUsuario,nrCampoBoletim) WITH PRIMARY"

            ' Same success check as after the create, so platform 1 sees the new index in
            ' TableDefs.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
                End If
            End If
        End If

    End Sub

    Public Sub Cria_UsuarioTipoCadastro()
        'Cria tabela
        glbSQL = "CREATE TABLE Var_UsuarioTipoCadastro ("
        glbSQL = glbSQL & "cdTipoCadastro INTEGER,"
        glbSQL = glbSQL & "cdUsuario LONG,"
        glbSQL = glbSQL & "inTipoAcesso TEXT (1)"
        glbSQL = glbSQL & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then
                CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
            End If
        End If

        'Adiciona PK
        If glbPlataforma = 2 Then
            ' This key is only (cdTipoCadastro, cdUsuario), so each user holds at most one
            ' inTipoAcesso row per cdTipoCadastro.
            glbSQL = "ALTER TABLE Var_UsuarioTipoCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Var_UsuarioTipoCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoCadastro,cdUsuario)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma) Then
            End If
        Else
            glbSQL = "CREATE INDEX PrimaryKeyVARUTC ON Var_UsuarioTipoCadastro"
            glbSQL = glbSQL & "(cdTipoCadastro,cdUsuario) WITH PRIMARY"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaSnapShot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
                End If
            End If
        End If

    End Sub
End Module
