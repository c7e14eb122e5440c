Imports GP.Comum
Imports SULibrary

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Rewrites the bond type table, and in the same pass the situation table, only once. The guard
    ''' is the old code 2 row with its long description. When that row is present, the table is
    ''' cleared and refilled with codes 1, 4, 7 to 15, 17 and 18, none of which is 2. The next run
    ''' therefore finds no row and skips everything. Example: the first run finds code 2 and
    ''' rewrites both tables; the second run gets EOF and returns True with no change.
    ''' </summary>
    Private Function Atualiza_Tabela78() As Boolean
        ' Holds the guard query result and is released on both the failure path and the normal
        ' path.
        Dim Internal_cnt As SULibrary.clsContainer
        Dim Internal_strSQL As String

        '*=======================================================================*
        'ENTS-13 - Monta a trigger que popula os dados que vao para o TCE
        '*=======================================================================*
        Internal_cnt = New SULibrary.clsContainer
        Internal_strSQL = ""

        'Tipo de Vinculo do servidor
        'SU_005 Corrigido 08/11/2010
        If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_VINCULO_SERVIDOR", " ", " ", 0) Then

            'Verifica se ja foi forçada a atualizacao da tabela para nao repetir
            Internal_strSQL = "Select * from DORVOLIX_TIPO_VINCULO_SERVIDOR " &
                              "where cd_vinculo = 2 and " &
                              "DS_VINCULO = 'Servidor ativo ocupante de cargo efetivo afastado para exercício de cargo/emprego em comissão'"
            ' A failed load returns False before anything is deleted; this is the only path that
            ' returns False.
            If Not Internal_cnt.LoadFromSQL(Internal_strSQL, glbDataBaseODBC, 0, False) Then
                Internal_cnt = Nothing
                Atualiza_Tabela78 = False
                Exit Function
            Else
                ' Not EOF means the old code 2 row still exists, and only in that case are the
                ' tables rewritten.
                If Not Internal_cnt.EOF Then

                    If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_VINCULO_SERVIDOR", " ", " ", 0) Then
                        ' Removes every row with no filter, so the table ends up with just the
                        ' rows inserted below; the results of these statements are not checked.
                        glbSQL = "DELETE FROM DORVOLIX_TIPO_VINCULO_SERVIDOR "
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        ' Code 2 is not inserted again. Its description comes back as situation
                        ' code 2 further down, which is what lets the guard fire only once.
                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "1," &
                                 "'Servidor ativo ocupante de cargo efetivo (inclusive em " &
                                 "licenças remuneradas; excluídos os afastados para " &
                                 "exercício de cargo/emprego em comissão ou mandato " &
                                 "eletivo)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "4," &
                                 "'Empregado Público ativo com vínculo permanente/CLT " &
                                 "(inclusive em licenças remuneradas; excluídos os " &
                                 "afastados para exercício de cargo/emprego em comissão " &
                                 "ou mandato eletivo)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "7," &
                                 "'Servidor ocupante exclusivamente de Cargo em Comissão de " &
                                 "livre nomeação e exoneração (comissionado puro, sem vínculo " &
                                 "efetivo com a administração pública)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "8," &
                                 "'Empregado público ocupante exclusivamente de emprego em " &
                                 "Comissão de livre nomeação e exoneração(comissionado puro, " &
                                 "sem vínculo permanente com a administração pública)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "9," &
                                 "'Contratado por tempo determinado (Admitido em Caráter " &
                                 "Temporário - ACT)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "10," &
                                 "'Estagiário'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "11," &
                                 "'Agente Político em exercício de Mandato Eletivo'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "12," &
                                 "'Membro de Poder ou Órgão (Desembargadores e Juízes do " &
                                 "Tribunal de Justiça, Procuradores e Promotores de Justiça " &
                                 "do Ministério Público e Conselheiros do Tribunal de Contas)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "13," &
                                 "'Conselheiros Tutelares'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "14," &
                                 "'Outros Particulares em Colaboração (Conselheiros em geral. " &
                                 "De assistência social; de direitos da mulher; do idoso; da " &
                                 "educação; da saúde; de alimentação escolar; acompanhamento " &
                                 "do FUNDEB; etc)'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "15," &
                                 "'Militar ativo, incluído o Bombeiro Militar'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "17," &
                                 "'Recebido a disposição'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_VINCULO_SERVIDOR (" &
                                 "CD_VINCULO, " &
                                 "DS_VINCULO" &
                                 ") VALUES (" &
                                 "18," &
                                 "'Cedido à disposição'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)

                        ' Runs against the company database and removes employment bond rows whose
                        ' CD_VINCULO_TCE no longer exists in the rewritten shared table, such as a
                        ' row still pointing at code 2.
                        If AuditaBaseDados_AuditaDB("GP", "DORVOLIX_VINCULO_EMPREGATICIO", " ", " ", 0) Then
                            glbSQL = "DELETE FROM DORVOLIX_VINCULO_EMPREGATICIO " &
                                     "WHERE DORVOLIX_VINCULO_EMPREGATICIO.CD_VINCULO_TCE NOT IN "
                            ' The shared database name comes from the DATABASE parameter of the
                            ' shared connection string. This lets the subquery, run on the company
                            ' connection, reach the shared table as
                            ' name.dbo.DORVOLIX_TIPO_VINCULO_SERVIDOR.
                            glbSQL = glbSQL & " (SELECT CD_VINCULO FROM " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.DORVOLIX_TIPO_VINCULO_SERVIDOR)"
                            funExecutaSQLEx(glbSQL, 640, glbDataBaseEmpresaODBC)
                        End If

                    End If

                    'Tipo de Situacao do servidor
                    'SU_005 Corrigido 08/11/2010
                    If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_SITUACAO_SERVIDOR", " ", " ", 0) Then
                        ' This block sits inside the guard, so the situation table is rebuilt only
                        ' on the same one-time pass. It ends with codes 2, 3, 5, 6, 19 and 20.
                        glbSQL = "DELETE FROM DORVOLIX_TIPO_SITUACAO_SERVIDOR "
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        ' 02 is an unquoted numeric literal, so the stored code is 2, which is the
                        ' value Atualiza_Tabela78_Versao1500 later matches with CD_SITUACAO = 2.
                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "02," &
                                 "'Servidor ativo ocupante de cargo efetivo afastado para " &
                                 "exercício de cargo/emprego em comissão'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "03," &
                                 "'Servidor ativo ocupante de cargo efetivo afastado para " &
                                 "exercer mandato eletivo'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "05," &
                                 "'Empregado público ativo com vínculo permanente/CLT " &
                                 "afastado para exercício de cargo/emprego em comissão'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "06," &
                                 "'Empregado público ativo com vínculo permanente/CLT " &
                                 "afastado para exercer mandato eletivo'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "19," &
                                 "'Afastado para Licença não Remunerada'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                        glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                                 "CD_SITUACAO, " &
                                 "DS_SITUACAO" &
                                 ") VALUES (" &
                                 "20," &
                                 "'Afastado em disponibilidade'" &
                                 ")"
                        funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                    End If
                End If
            End If
            Internal_cnt = Nothing
        End If
        ' Also reached when the bond type table is missing or no rewrite was needed, so True does
        ' not mean anything was changed.
        Atualiza_Tabela78 = True
    End Function

    ''' <summary>
    ''' Every call clears DORVOLIX_AFASTAMENTO and leaves only code 19 in the situation table. This
    ''' drops the codes 2, 3, 5, 6 and 20 written by Atualiza_Tabela78, so whichever of the two runs
    ''' last decides the table contents. There is no once-only guard, and the function always
    ''' returns True.
    ''' </summary>
    Private Function Atualiza_Tabela78_79_80() As Boolean
        Dim Internal_cnt As SULibrary.clsContainer

        '*=======================================================================*
        'ENTS-13 - Limpa e atualiza a tabela DORVOLIX_AFASTAMENTO conforme manual 4.1
        '*=======================================================================*

        Internal_cnt = New SULibrary.clsContainer

        'Tabela TDC_TIPO_AFASTAMENTO Descartada

        'SU_005 Corrigido 08/11/2010
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIX_AFASTAMENTO", " ", " ", 0) Then
            glbSQL = "DELETE FROM DORVOLIX_AFASTAMENTO "
            ' DORVOLIX_AFASTAMENTO is in the company database, not the shared one.
            funExecutaSQLEx(glbSQL, 640, glbDataBaseEmpresaODBC)
        End If

        'Tipo de Situacao do servidor
        If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_SITUACAO_SERVIDOR", " ", " ", 0) Then
            glbSQL = "DELETE FROM DORVOLIX_TIPO_SITUACAO_SERVIDOR "
            funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)

            glbSQL = "Insert Into DORVOLIX_TIPO_SITUACAO_SERVIDOR (" &
                     "CD_SITUACAO, " &
                     "DS_SITUACAO" &
                     ") VALUES (" &
                     "19," &
                     "'Afastado para Licença não Remunerada'" &
                     ")"
            funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)

        End If


        Return True
    End Function

    ''' <summary>
    ''' Creates the pension instituter table in the company database when the check reports it
    ''' missing, keyed by registration number and contract sequence. A table created here has no
    ''' DS_CARGO, so the drop step below changes only tables that already had that column.
    ''' </summary>
    Private Sub CriaTabelaInstituidorPensao()

        If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_INSTITUIDOR_PENSAO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE DORVOLIX_INSTITUIDOR_PENSAO  (  "

            glbSQL += " CD_MATRICULA INT NOT NULL,  "

            glbSQL += " SQ_CONTRATO SMALLINT NOT NULL, "

            glbSQL += " NR_CPF FLOAT, "

            glbSQL += " DS_NOME VARCHAR(100) "

            glbSQL += " CONSTRAINT PK_DORVOLIX_INSTITUIDOR_PENSAO PRIMARY KEY (CD_MATRICULA,SQ_CONTRATO))"

            ' On failure subTrataErro runs and the column drop is not attempted.
            If Not funExecutaSQLEx(glbSQL, 640, glbDataBaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' The third argument names a column, and the drop runs only when this check is true for
        ' DS_CARGO, so after one successful drop the step is skipped.
        If AuditaBaseDados_AuditaDB("GP", "DORVOLIX_INSTITUIDOR_PENSAO", "DS_CARGO", " ", 0) Then
            glbSQL = "ALTER TABLE DORVOLIX_INSTITUIDOR_PENSAO DROP COLUMN DS_CARGO "
            If Not funExecutaSQLEx(glbSQL, 640, glbDataBaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the pensioner table with the same composite key as DORVOLIX_INSTITUIDOR_PENSAO.
    ''' Nothing happens when the table already exists, even if its columns differ.
    ''' </summary>
    Private Sub CriaTabelaPensionista()

        If Not AuditaBaseDados_AuditaDB("GP", "DORVOLIX_PENSIONISTA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE DORVOLIX_PENSIONISTA  (  "

            glbSQL += " CD_MATRICULA INT NOT NULL,  "

            glbSQL += " SQ_CONTRATO SMALLINT NOT NULL, "

            glbSQL += " DS_CARGO VARCHAR(100) "

            glbSQL += " CONSTRAINT PK_DORVOLIX_PENSIONISTA PRIMARY KEY (CD_MATRICULA,SQ_CONTRATO))"

            If Not funExecutaSQLEx(glbSQL, 640, glbDataBaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the descriptions of situation codes 2, 3, 5 and 6 with longer ones. The long code 2
    ''' description is the marker: once the updates have run, the select finds one row and nothing
    ''' is updated again. If code 2 is absent, as after Atualiza_Tabela78_79_80 leaves only code 19,
    ''' the select keeps returning no rows, and the updates run on every call while matching no
    ''' rows.
    ''' </summary>
    Private Sub Atualiza_Tabela78_Versao1500()

        Dim Internal_cnt As New SULibrary.clsContainer

        'Tabela TDC_TIPO_AFASTAMENTO Descartada

        'Tipo de Situacao do servidor

        If AuditaBaseDados_AuditaDB("GPG", "DORVOLIX_TIPO_SITUACAO_SERVIDOR", " ", " ", 0) Then
            glbSQL = "Select CD_SITUACAO from DORVOLIX_TIPO_SITUACAO_SERVIDOR " &
                              "where CD_SITUACAO = 2 and " &
                              "DS_SITUACAO = 'Servidor efetivo no exercício de cargo em comissão - Servidor ativo ocupante de cargo efetivo afastado do cargo para exercício de cargo/emprego em comissão'"
            Call Internal_cnt.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False)
            ' *=Se nao estiver cadastrada, forca a atualizacao=*
            If Internal_cnt.Count = 0 Then
                ' Only updates are issued, so a code missing from the table stays missing.
                glbSQL = "update  DORVOLIX_TIPO_SITUACAO_SERVIDOR set " &
                          "DS_SITUACAO = 'Servidor efetivo no exercício de cargo em comissão - " &
                          "Servidor ativo ocupante de cargo efetivo afastado do cargo para " &
                          "exercício de cargo/emprego em comissão' " &
                          "WHERE CD_SITUACAO = 2 "
                funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)

                glbSQL = "update  DORVOLIX_TIPO_SITUACAO_SERVIDOR set " &
                          "DS_SITUACAO = 'Servidor efetivo no exercício de mandato eletivo - " &
                          "Servidor ativo ocupante de cargo efetivo afastado do cargo para " &
                          "exercer mandato eletivo' " &
                          "WHERE CD_SITUACAO = 3"
                funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)


                glbSQL = "update  DORVOLIX_TIPO_SITUACAO_SERVIDOR set " &
                          "DS_SITUACAO = 'Empregado público no exercício de cargo em comissão - " &
                          "Empregado público ativo com vínculo permanente/CLT afastado do cargo " &
                          "para exercício de cargo/emprego em comissão' " &
                          "WHERE CD_SITUACAO = 5"
                funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)

                glbSQL = "update DORVOLIX_TIPO_SITUACAO_SERVIDOR set " &
                         "DS_SITUACAO = 'Empregado público no exercício de mandato eletivo - " &
                         "Empregado público ativo com vínculo permanente/CLT afastado do cargo " &
                         "para exercer mandato eletivo' " &
                         "WHERE CD_SITUACAO = 6"
                funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The foreign key needs DORVOLIX_PARAMETRIZACAO_UG_NIVEL to exist, so
    ''' CriarTabelaDorvolixParametrizacaoUgNivel must run first. Otherwise the create fails, and the
    ''' index creation that follows fails with it.
    ''' </summary>
    Private Sub CriarTabelaDorvolixParametrizacaoUg()
        ' A result of 0 leads to creating the table, so the table and its index are built only on
        ' a run that finds the table missing.
        If AuditaBaseDados("GP", "DORVOLIX_PARAMETRIZACAO_UG", "", " ", 0) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIX_PARAMETRIZACAO_UG(
                    ID INTEGER IDENTITY(1, 1) NOT NULL,
                    CD_UNIDADE_GESTORA VARCHAR(50) NOT NULL,
                    CD_ORGANOGRAMA SMALLINT NOT NULL,
                    CD_LOTACAO VARCHAR(50) NOT NULL,
                    CD_PARAMETRIZACAO_UG_NIVEL INT NOT NULL
                    CONSTRAINT PK_DORVOLIX_PARAMETRIZACAO_UG PRIMARY KEY (ID)
                    FOREIGN KEY (CD_PARAMETRIZACAO_UG_NIVEL) REFERENCES DORVOLIX_PARAMETRIZACAO_UG_NIVEL(ID)
                );"

            funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

            ' Each combination of management unit, organogram and lotação may occur once.
            glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_PARAMETRIZACAO_UG ON 
                   DORVOLIX_PARAMETRIZACAO_UG (CD_UNIDADE_GESTORA, CD_ORGANOGRAMA, CD_LOTACAO);"
            funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

        End If
    End Sub

    ''' <summary>
    ''' Creates the level table that DORVOLIX_PARAMETRIZACAO_UG references through its foreign key.
    ''' It has an identity ID, and its unique index allows one row per organogram.
    ''' </summary>
    Private Sub CriarTabelaDorvolixParametrizacaoUgNivel()
        If AuditaBaseDados("GP", "DORVOLIX_PARAMETRIZACAO_UG_NIVEL", "", " ", 0) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIX_PARAMETRIZACAO_UG_NIVEL(
                        ID INTEGER IDENTITY(1, 1) NOT NULL,
                        CD_ORGANOGRAMA SMALLINT NOT NULL,
                        CD_NIVEL SMALLINT NOT NULL,
                        CONSTRAINT PK_DORVOLIX_PARAMETRIZACAO_UG_NIVEL PRIMARY KEY (ID)
                       );"

            funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

            glbSQL = "CREATE UNIQUE INDEX UX_DORVOLIX_PARAMETRIZACAO_UG_NIVEL ON 
                   DORVOLIX_PARAMETRIZACAO_UG_NIVEL (CD_ORGANOGRAMA);"
            funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Reads the management unit code from DORVOLIX_PARAMETROS and passes it to
    ''' PopularTabelaDorvolixParametrizacaoUg. It returns without inserting when the column is
    ''' absent or the first row holds a blank code. The Finally block closes whichever recordset
    ''' RecSet refers to last.
    ''' </summary>
    Private Sub ChecarEPolularTabelaDorvolixParametrizacaoUg()
        Dim RecSet As VBLibrary.DAORecordset = Nothing
        Try

            ' This checks through INFORMATION_SCHEMA that DORVOLIX_PARAMETROS has the
            ' CD_UNIDADE_GESTORA column before reading it. A blank catalog means the column is
            ' missing.
            glbSQL = "SELECT TABLE_CATALOG FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('DORVOLIX_PARAMETROS') AND  UPPER(COLUMN_NAME) = UPPER('CD_UNIDADE_GESTORA')"

            funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paOpenForwardOnly, glbPlataforma, RecSet)

            If String.IsNullOrWhiteSpace(CStr(RecSet("TABLE_CATALOG").Value)) Then
                Return
            End If

            ' Only the first row of DORVOLIX_PARAMETROS is read, forward-only.
            glbSQL = "SELECT CD_UNIDADE_GESTORA FROM DORVOLIX_PARAMETROS  WITH(NOLOCK)"

            funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paOpenForwardOnly, glbPlataforma, RecSet)

            If String.IsNullOrWhiteSpace(CStr(RecSet("CD_UNIDADE_GESTORA").Value)) Then
                Return
            End If
            ' Example: a code of 12345 yields one DORVOLIX_PARAMETRIZACAO_UG row per first-level
            ' lotação, each carrying 12345.
            PopularTabelaDorvolixParametrizacaoUg(CStr(RecSet("CD_UNIDADE_GESTORA").Value))

        Finally
            If Not IsNothing(RecSet) Then
                RecSet.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row per lotação with NrNivel = 1 whose organogram already has a level row; each
    ''' row carries the given code and that level row's ID. Lotações of an organogram with no level
    ''' row are left out by the inner join, which is why the level table is filled first. Single
    ''' quotes are doubled before the code is placed in the literal, so A'B becomes 'A''B'.
    ''' </summary>
    Private Sub PopularTabelaDorvolixParametrizacaoUg(cdUnidadeGestora As String)
        glbSQL = $" INSERT INTO DORVOLIX_PARAMETRIZACAO_UG (CD_UNIDADE_GESTORA, CD_ORGANOGRAMA, CD_LOTACAO,CD_PARAMETRIZACAO_UG_NIVEL)
                    SELECT '{Replace(cdUnidadeGestora, "'", "''")}', LOTACAO.cdOrganograma, LOTACAO.cdLotacao,PUGN.ID FROM LOTACAO AS LOTACAO WITH(NOLOCK)
                    INNER JOIN DORVOLIX_PARAMETRIZACAO_UG_NIVEL AS PUGN WITH(NOLOCK) ON (LOTACAO.cdOrganograma = PUGN.CD_ORGANOGRAMA)
                    WHERE NrNivel = 1"

        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Adds a level row with CD_NIVEL 1 for each organogram that has none yet. The NOT IN filter
    ''' keeps repeat runs clear of the unique index on CD_ORGANOGRAMA. Example: with organograms 1
    ''' and 2, and 1 already present, only a row for 2 is added.
    ''' </summary>
    Private Sub PopularTabelaDorvolixParametrizacaoUGNivel()
        glbSQL = "INSERT INTO DORVOLIX_PARAMETRIZACAO_UG_NIVEL (CD_ORGANOGRAMA, CD_NIVEL)
                   SELECT cdOrganograma,1 FROM ORGANOGRAMA WITH(NOLOCK)
                            where cdOrganograma not in(select CD_ORGANOGRAMA from DORVOLIX_PARAMETRIZACAO_UG_NIVEL)"

        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Adds the one-time fill flag when the check reports it missing. NOT NULL DEFAULT 0 gives
    ''' existing parameter rows the value 0, so the next PopularTabelasParametrizacaoUg call
    ''' performs the fill.
    ''' </summary>
    Private Sub AdicionarColunaParametrizacaoUg()
        If AuditaBaseDados("GP", "DORVOLIX_PARAMETROS", "PARAMETRIZACAO_UG", " ", 0) = 0 Then
            glbSQL = "ALTER TABLE DORVOLIX_PARAMETROS ADD PARAMETRIZACAO_UG bit NOT NULL DEFAULT 0;"

            funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Level rows come first because they are the foreign key target and the
    ''' join source for the management unit rows. The flag is set last, and it is set even when
    ''' ChecarEPolularTabelaDorvolixParametrizacaoUg returned early on a blank management unit code.
    ''' Once the flag is 1, later runs never fill the management unit rows.
    ''' </summary>
    Private Sub PopularTabelasParametrizacaoUg()
        Dim RecSet As VBLibrary.DAORecordset = Nothing
        Try
            ' Only the first row's flag is read and decides whether the fill runs.
            glbSQL = "SELECT PARAMETRIZACAO_UG FROM DORVOLIX_PARAMETROS  WITH(NOLOCK)"

            funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.paOpenForwardOnly, glbPlataforma, RecSet)

            ' With no parameter row, nothing is filled and no flag exists to set.
            If RecSet.EOF Then
                Return
            End If

            ' A flag of 1 means the tables were already filled once. Filling them again would
            ' break the unique index on DORVOLIX_PARAMETRIZACAO_UG.
            If VBLibrary.VB6Methods.CBool6(RecSet("PARAMETRIZACAO_UG").Value) Then
                Return
            End If

            PopularTabelaDorvolixParametrizacaoUGNivel()
            ChecarEPolularTabelaDorvolixParametrizacaoUg()
            AtualizarFlagParametrizacaoUG()
        Finally
            If Not IsNothing(RecSet) Then
                RecSet.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets the flag on every row still at 0. Rows already at 1 are untouched, so a second call
    ''' changes nothing.
    ''' </summary>
    Private Sub AtualizarFlagParametrizacaoUG()
        glbSQL = "UPDATE DORVOLIX_PARAMETROS WITH(ROWLOCK) SET PARAMETRIZACAO_UG = 1 WHERE PARAMETRIZACAO_UG = 0"

        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Confirms that the branch referenced by Empresa lies in Santa Catarina, then runs the table
    ''' creation routines. Outside SC the application closes both databases and exits. On Error
    ''' Resume Next lets runtime errors in this routine pass without stopping it. The
    ''' missing-address and missing-branch paths have no Exit Sub, so the creation calls below still
    ''' run after their messages.
    ''' </summary>
    Private Sub CriaTabelasParte1()
        Dim Internal_Rst As VBLibrary.DAORecordset   '*= Recordset auxiliar =*
        Dim Internal_Rst2 As VBLibrary.DAORecordset   '*= Recordset auxiliar 2 =*
        On Error Resume Next

        ' The join selects the branch referenced by Empresa.cdFilial; only the first row returned
        ' is used.
        glbSQL = "Select * from Empresa,Filial "
        glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Internal_Rst) Then
            ' Restores the default mouse pointer before leaving on a failed branch query.
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not Internal_Rst.EOF Then
            '* Adiciona restricao usando o Pais e Uf da filial matriz
            glbSQL = "Select * from UnidadeFederacao"
            ' cdPais and cdUF are concatenated without quotes, so the filter compares them as
            ' numbers.
            glbSQL = glbSQL & " where cdPais = " & Internal_Rst!cdPais.Value
            glbSQL = glbSQL & " and   cdUF =" & Internal_Rst!cdUF.Value

            '*Testa se a UF eh de Santa catarina
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, Internal_Rst2) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If
            If Not Internal_Rst2.EOF Then
                ' Any state abbreviation other than SC ends the application; SC falls through to
                ' the creation calls.
                If Internal_Rst2("sgUF").Value <> "SC" Then
                    Internal_Rst2.Close()
                    supSMsgBox("Este programa refere-se ao Tribunal de Contas de Santa Catarina !", 16)
                    Internal_Rst.Close()
                    glbDataBaseEmpresa.Close()
                    glbDatabase.Close()
                    ' Both database connections are closed just before the application ends.
                    VBLibrary.VB6Methods.ApplicationExit6()
                End If
            Else
                supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", 16)
                Internal_Rst.Close()
                Internal_Rst2.Close()
                ' Ctrl+F4 is sent as a keystroke, but execution continues to the creation calls
                ' below.
                modRotinas.SendKeys("^{F4}", False)
            End If
            Internal_Rst2.Close()
        Else
            supSMsgBox("Falta Cadastrar a Filial Matriz!", 16)
            Internal_Rst.Close()
            modRotinas.SendKeys("^{F4}", False)
        End If
        Internal_Rst.Close()

        '* Criar tabelas e campos atualizando os dados de cada empresa existente

        'ENTS-4-Arquivo 22
        'ENTS-12 - Verificar integridade das verbas do TCE
        VerificarIntegridadeVerbasTCE()

        'ENTS 4
        'Criar a tabela DORVOLIX_TIPO_TEXTO_JURIDICO
        CriarTabelaDORVOLIXTipoTextoJuridico()

        'ENTS 4
        'Criar a tabela DORVOLIX_TTXTJUR_DOCTO_LEGAL
        CriarTabelaDORVOLIXTxtJurDoctoLegal()

        'ENTS 4
        'Criar a tabela DORVOLIX_TCARGO
        CriarTabelaDORVOLIXTpCargo()

        'ENTS 4
        'Criar a tabela DORVOLIX_TIPO_CARGO_TC
        CriarTabelaDORVOLIXTipoCargoTC()

        'ENTS 4
        'Criar a tabela DORVOLIX_ATUALIZACAO_CARGO
        CriarTabelaDORVOLIXAtualizacaoCargo()

        'ENTS 4
        'Criar a tabela DORVOLIX_ATUALIZACAO_ATO_PESSOAL
        CriarTabelaDORVOLIXAtualizacaoAtoPessoal()

        'ENTS 4
        'Criar a tabela DORVOLIX_TIPO_QUADRO
        CriarTabelaDORVOLIXTipoQuadro()

        'ENTS-4
        'Criar a tabela DORVOLIX_CARGOS
        CriarTabelaDORVOLIXCargos()

        'ENTS-4
        'Criar a tabela DORVOLIX_TIPO_NATUREZA_TEXTO_JUR
        CriarTabelaDORVOLIXTipoNaturezaTextoJuridico()

    End Sub

End Class
