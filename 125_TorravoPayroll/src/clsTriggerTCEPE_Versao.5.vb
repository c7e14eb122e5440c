' Upgrades the company database's lookup tables for schooling level, employment-link type and
' kinship degree, and creates a table that maps payroll grade codes to schooling types. Each
' Atualiza_ function acts only when its table exists. It then probes for a marker row that only
' the old content has, and only then widens columns and renames, inserts or fully replaces rows.
' Because the new content no longer matches the marker, a second run changes nothing. Every change
' statement is built in the shared glbSQL, which subTrataErro writes to locFile together with the
' current error.
Imports SULibrary

Partial Public Class clsTriggerTCEPE_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Renames schooling code 6 and adds codes 7 and 8. On a first run code 6 is 'Pós-graduação',
    ''' so the column is widened and the row renamed to 'Pós-graduação - Especialista', which is 28
    ''' characters and fits the new varchar(30). On a later run the probe finds no row with the old
    ''' text and skips that step. Codes 7 and 8 are inserted only when a lookup finds no row with
    ''' that code, so repeated runs add no duplicates.
    ''' </summary>
    Private Function Atualiza_Tabela_Escolaridade() As Boolean
        Dim objContainer As New SULibrary.clsContainer
        Dim strSQL As String = ""

        ' When the table check gives 0, nothing is touched and the function returns True.
        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_TipoEscolaridade", " ", " ", 0) <> 0 Then

            strSQL = "Select * from SOLLERIO_TipoEscolaridade where cdTipoEscolaridade = 6 and dsTipoEscolaridade = 'Pós-graduação'"

            ' The same container is reused for all three probes, and EOF is read right after each
            ' load, so only the latest query's result decides the branch.
            If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then

                objContainer = Nothing
                Return False

            End If

            If objContainer.EOF = False Then
                ' The rename below is reached only when this widening succeeds. On failure the
                ' function returns False before codes 7 and 8 are checked.
                glbSQL = "alter table SOLLERIO_TipoEscolaridade alter column dsTipoEscolaridade varchar(30) NOT NULL"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then

                    Return False

                End If

                glbSQL = "UPDATE SOLLERIO_TipoEscolaridade SET dsTipoEscolaridade = " & Chr(34) & supDuplicaAspas("Pós-graduação - Especialista") & Chr(34)
                glbSQL = glbSQL & " where cdTipoEscolaridade = 6"
                ' The rename's result is not checked, so the method moves on to code 7 either way.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                End If

            End If

            strSQL = "Select * from SOLLERIO_TipoEscolaridade where cdTipoEscolaridade = 7"

            If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then

                objContainer = Nothing
                Return False

            End If

            ' EOF here means no row with code 7 exists yet.
            If objContainer.EOF = True Then

                glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (7," & Chr(34) & supDuplicaAspas("Pós-graduação - Mestre") & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                End If

            End If

            strSQL = "Select * from SOLLERIO_TipoEscolaridade where cdTipoEscolaridade = 8"

            If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then

                objContainer = Nothing
                Return False

            End If

            If objContainer.EOF = True Then
                glbSQL = "INSERT INTO SOLLERIO_TipoEscolaridade (cdTipoEscolaridade, dsTipoEscolaridade) VALUES (8," & Chr(34) & supDuplicaAspas("Pós-graduação - Doutor") & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                End If

            End If

        End If

        objContainer = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Replaces the whole employment-link list when the old layout is detected. The marker is code
    ''' 0 named 'Inativos'. The new list writes code 0 as 'Inativo - Civil', so after one rewrite
    ''' the probe comes back empty and later runs only reach the column check.
    ''' </summary>
    Private Function Atualiza_Tabela_TipoVinculo() As Boolean
        Dim objContainer As New SULibrary.clsContainer
        Dim strSQL As String = ""

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_tipovinculo", " ", " ", 0) <> 0 Then
            ' cdSituacaoFuncional is added ahead of the marker check because every insert made by
            ' subInsereRegistroSOLLERIO_TipoVinculo_Novo writes that column. The result of this
            ' step is not checked.
            If Not AuditaBaseDados("GP", "SOLLERIO_tipovinculo", "cdSituacaoFuncional", " ", 0) Then
                glbSQL = "Alter Table SOLLERIO_tipovinculo add column cdSituacaoFuncional smallint"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                End If
            End If

            strSQL = "Select * from SOLLERIO_tipovinculo where cdTipoVinculo = 0 and dsTipoVinculo = 'Inativos'"

            If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then

                objContainer = Nothing
                Return False

            End If

            If objContainer.EOF = False Then
                ' Sixty-five characters hold the longest new description, 'Função Pública
                ' Relevante (Membros de Conselho Administrativo)', which has 61.
                glbSQL = "alter table SOLLERIO_tipovinculo alter column dsTipoVinculo varchar(65)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then

                    Return False

                End If

                ' SOLLERIO_TipoVinculoGP, when it exists, is emptied before SOLLERIO_TipoVinculo.
                ' A failed delete at either step returns False before any new row is inserted.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_TipoVinculoGP", " ", " ", 0) <> 0 Then
                    glbSQL = "DELETE FROM SOLLERIO_TipoVinculoGP"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                        Return False
                    End If
                End If

                glbSQL = "DELETE FROM SOLLERIO_TipoVinculo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                    Return False
                End If

                ' Fourteen rows are written: codes 0 to 6, 8, 9 and 12 to 16, with 7, 10 and 11
                ' left out. Each row gets 'Não' as dsVencimentoBaseObrigatorio and a situation
                ' value from the enum. A failed single insert does not stop the rest.
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(0, "Inativo - Civil", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Inativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(1, "Inativo - Militar da Reserva Remunerada", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Inativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(2, "Inativo - Militar da Reforma", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Inativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(3, "Pensionista Previdenciário", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Pensionista_Via_Tabela_de_Pagamento)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(4, "Efetivo / Vitalício", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(5, "Eletivo", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(6, "Cargo Comissionado", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(8, "Contratação por Excepcional Interesse Público", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(9, "Emprego Público", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(12, "Pensionista Especial", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Pensionista_Sem_Vinculo_Servidor_Público)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(13, "Função Pública Relevante (Membros de Conselho Administrativo)", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(14, "Militar", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(15, "Jovem Aprendiz", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)
                Call subInsereRegistroSOLLERIO_TipoVinculo_Novo(16, "À Disposição - Cessão de Servidor de outro Órgão/Entidade", "Não", Enums.enuTcePESituacaoFuncionalTipoVinculo.Ativo)

            End If

        End If

        objContainer = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Creates the grade-to-schooling mapping table only when the existence check does not report
    ''' it. Each later step runs only if the one before succeeded: first the table, then the unique
    ''' index, then the foreign key.
    ''' </summary>
    Private Sub CriaSOLLERIO_TipoEscolaridade_GP()
        If Not AuditaBaseDados_AuditaDB("GP", "SOLLERIO_TipoEscolaridade_GP", " ", " ", 0) Then
            glbSQL = "CREATE TABLE SOLLERIO_TipoEscolaridade_GP ("
            ' ID is a self-numbering surrogate key starting at 1. The pair of codes is kept unique
            ' by the index below instead.
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdGrauInstrucaoGP Smallint NOT NULL ,"
            glbSQL = glbSQL & " cdTipoEscolaridade SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " CONSTRAINT PK_SOLLERIO_TipoEscolaridade_GP PRIMARY KEY (ID))"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) = True Then
                ' The unique index on (cdGrauInstrucaoGP, cdTipoEscolaridade) rejects a second row
                ' mapping the same grade to the same schooling type. One grade may still map to
                ' several different types.
                glbSQL = "CREATE UNIQUE INDEX UX_SOLLERIO_TipoEscolaridade_GP ON SOLLERIO_TipoEscolaridade_GP (cdGrauInstrucaoGP, cdTipoEscolaridade)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) = True Then
                    ' With this key in place, every cdTipoEscolaridade stored here must already
                    ' exist in SOLLERIO_tipoescolaridade.
                    glbSQL = "ALTER TABLE SOLLERIO_TipoEscolaridade_GP ADD CONSTRAINT [FK_TIPOESCOLARIDADE]       FOREIGN KEY (cdTipoEscolaridade) REFERENCES SOLLERIO_tipoescolaridade (cdTipoEscolaridade)"
                    ' The constraint goes through supExecutaSQL and its outcome is not checked, so
                    ' the table can end up existing without the key.
                    supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the kinship list when the marker row, code 8 named 'Outros', is present. The new
    ''' list puts 'Outros' at 9 and writes no code 8, so once rebuilt the probe finds nothing and
    ''' later runs leave the table alone.
    ''' </summary>
    Private Function Atualiza_Tabela_Parentesco() As Boolean
        Dim objContainer As New SULibrary.clsContainer
        Dim strSQL As String = ""

        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_GrauParentesco", " ", " ", 0) <> 0 Then

            strSQL = "Select * from SOLLERIO_GrauParentesco where cdGrauParentesco = 8 and dsGrauParentesco = 'Outros'"

            If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then

                objContainer = Nothing
                Return False

            End If

            If objContainer.EOF = False Then

                ' The _GP table, when it exists, is emptied first. A failed delete here or on the
                ' main table returns False before any insert.
                If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_GrauParentesco_GP", " ", " ", 0) <> 0 Then
                    glbSQL = "DELETE FROM SOLLERIO_GrauParentesco_GP"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                        Return False
                    End If
                End If

                glbSQL = "DELETE FROM SOLLERIO_GrauParentesco"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                    Return False
                End If

                ' Insere códigos novos:
                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (1," & Chr(34) & supDuplicaAspas("Cônjuge/Companheiro") & Chr(34) & ")"
                ' Inserts are not checked one by one. When all succeed the table holds eight rows:
                ' codes 1 to 7 and 9.
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (2," & Chr(34) & supDuplicaAspas("Ex-Cônjuge/Ex-Companheiro") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (3," & Chr(34) & supDuplicaAspas("Filho") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (4," & Chr(34) & supDuplicaAspas("Enteado") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (5," & Chr(34) & supDuplicaAspas("Tutelado") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (6," & Chr(34) & supDuplicaAspas("Pai/Mãe") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (7," & Chr(34) & supDuplicaAspas("Irmão") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "INSERT INTO SOLLERIO_GrauParentesco (cdGrauParentesco, dsGrauParentesco) VALUES (9," & Chr(34) & supDuplicaAspas("Outros") & Chr(34) & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

            End If

        End If

        objContainer = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Inserts one employment-link row. Replace doubles each single quote in both text arguments so
    ''' they stay inside their SQL literals. The code and the enum value are concatenated unquoted
    ''' into the numeric columns.
    ''' </summary>
    Private Sub subInsereRegistroSOLLERIO_TipoVinculo_Novo(ByVal parcdTpVinculo As Short, _
                                                       ByVal pardsTpVinculo As String, _
                                                       ByVal pardsVencimentoBaseObrigatorio As String, _
                                                       ByVal parenuSituacaoFuncionalTipoVinculo As Enums.enuTcePESituacaoFuncionalTipoVinculo)

        glbSQL = "Insert into SOLLERIO_TipoVinculo (cdTipoVinculo,dsTipoVinculo,dsVencimentoBaseObrigatorio, cdSituacaoFuncional) "
        glbSQL = glbSQL & " values (" & parcdTpVinculo & ",'" & Replace(pardsTpVinculo, "'", "''") & "','" & _
                                                         Replace(pardsVencimentoBaseObrigatorio, "'", "''") & "', " & parenuSituacaoFuncionalTipoVinculo & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Writes two lines to locFile: the statement last placed in glbSQL, then the current VB error
    ''' number and its message as read from Err() at call time.
    ''' </summary>
    Private Sub subTrataErro()
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VBLibrary.VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & ErrorToString())
    End Sub

End Class
