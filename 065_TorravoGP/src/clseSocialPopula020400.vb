' Applies a one-time batch of eSocial reference-table changes to the main database and one
' rubric-nature fix to the company database, all between supBeginTrans and supCommitTrans.
' Atualiza probes for marker rows to decide which parts to run, so a repeated call skips work
' already committed. AtualizaGPG sends most statements through zzzExecutaSql, which turns a False
' result into a raised error. That error lands in Atualiza's Catch, which rolls back and stores
' the message in glfErro. Callers read the outcome through TemErro and ObtemErro, since Atualiza's
' False return carries no detail.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Friend Class clseSocialPopula020400
    ''' <summary>
    ''' Error text of the last failed Atualiza; an empty string means no error, which is exactly
    ''' what TemErro tests.
    ''' </summary>
    Private glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub

    ''' <summary>
    ''' True exactly when glfErro is non-empty; glfErro is only set in New and in Atualiza's Catch,
    ''' so once a call fails this stays True for the life of the instance.
    ''' </summary>
    Public Function TemErro() As Boolean
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    ''' <summary>
    ''' Text is the error number, the word Atualiza, then the error description, as built in
    ''' Atualiza's Catch.
    ''' </summary>
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Returns True unless an exception escapes one of the update steps; on failure everything done
    ''' since supBeginTrans is rolled back.
    ''' </summary>
    Public Function Atualiza() As Boolean
        Atualiza = True

        Try
            supBeginTrans()

            ' Row 88004 is inserted in AtualizaGPG's tpJornada group, so its presence marks that
            ' batch as already applied; without this guard the plain INSERTs would run again.
            If Not supExisteSQL("Select ID From eSocial_CampoItem Where id = 88004", 0, glbDataBaseODBC) Then
                Call AtualizaGPG()
            End If

            ' Skips the update when verba 1377 already carries nature 9938; both the check and the
            ' update use the company connection.
            If Not supExisteSQL("Select cdVerba From VERBA Where cdNaturezaRubrica = 9938 and cdVerba = 1377", 0, glbDatabaseEmpresaODBC) Then
                Call AtualizaVerba1377()
            End If

            supCommitTrans()

        Catch ex As Exception
            ' Rollback comes before recording the error so a half-applied batch is not committed;
            ' Err.Number and Err.Description come from the error raised by zzzThrowErr or any
            ' other exception.
            supRollback()
            glfErro = CStr(Err.Number) & " Atualiza " & Err.Description
            Atualiza = False
        End Try
    End Function

    Private Sub AtualizaVerba1377()
        ' Forces nature 9938 onto verba 1377; the result of supExecutaSQL is not checked here, so
        ' a False return does not reach the Catch.
        glbSQL = "UPDATE VERBA SET cdNaturezaRubrica = 9938 WHERE cdVerba = 1377"
        supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Applies the changes in a fixed order: termination reasons, worker categories, a rubric
    ''' nature, leave reasons, field and item lists, and finally the CD_ORDEM column if it is
    ''' absent. Each zzzExecutaSql call aborts the whole batch on its first failure.
    ''' </summary>
    Private Sub AtualizaGPG()
        ' Termination reason codes '26' to '34' are inserted as text, one statement per code.
        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('26','Rescisão do contrato de trabalho por paralisação temporária ou definitiva da empresa, estabelecimento ou parte das atividades motivada por atos de autoridade municipal, estadual ou federal')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('27','Rescisão por motivo de força maior')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('28','Término da Cessão/Requisição')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('29','Redistribuição')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('30','Mudança de Regime Trabalhista')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('31','Reversão de Reintegração')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('32','Extravio de Militar')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('33','Rescisão por acordo entre as partes (art. 484-A da CLT)')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSOCIAL_MOTIVO_DESLIGAMENTO (CD_MOTIVO_Desligamento,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('34','Transferência de titularidade do empregado doméstico para outro representante da mesma unidade familiar')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('111','Empregado - contrato de trabalho intermitente.','Empregado')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('904','Participante de curso de formação, como etapa de concurso público, sem vínculo de emprego/estatutário.','Estudantes')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('905','Atleta não profissional em formação que receba bolsa.','Estudantes')"
        zzzExecutaSql(glbSQL)

        ' Upserts rubric nature 4010: the row is updated if present and inserted otherwise.
        Call execSQLNATUREZARUBRICA(4010, "Complementação salarial de auxílio-doença", "Complementação salarial de auxílio-doença ao trabalhador afastado por acidente de trabalho ou por doença.")

        glbSQL = "UPDATE eSocial_CLASSIFICACAO_TRIBUTARIA SET DS_CLASSIFICACAO = 'Entidade Beneficente/Isenta' WHERE CD_CLASSIFICACAO = 80"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('33','Licença Maternidade - de 180 dias, Lei 13.301/2016.')"
        zzzExecutaSql(glbSQL)

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('34','Inatividade do trabalhador avulso (portuário ou não portuário) por período superior a 90 dias.')"
        zzzExecutaSql(glbSQL)

        ' Removes leave reasons 2 and 4 after the new codes 33 and 34 have been added.
        zzzExecutaSql("DELETE FROM eSocial_Motivo_Afastamento Where CD_MOTIVO_AFASTAMENTO in (2, 4)")

        zzzExecutaSql(" UPDATE eSocial_TIPO_LOGRADOURO SET DS_SIGLA = 'CON' where DS_SIGLA = 'COND'")

        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18021,18000, '13','Exclusiva do Empregador - mensal','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18022,18000, '14','Exclusiva do Empregador - 13° salário','') ")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18023,18000, '15','Exclusiva do segurado - mensal','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (18024,18000, '16','Exclusiva do segurado - 13° salário','')")


        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Salário maternidade mensal pago pelo Empregador' WHERE ID = 18005")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Salário maternidade - 13o Salário, pago pelo Empregador' WHERE ID = 18006")
        zzzExecutaSql("DELETE eSocial_CampoItem WHERE ID = 1003")

        'incluído item 6 (Eletrônico - outros.)
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (136007,136000, '6', 'Eletrônico - outros.','')")

        'incluído item 09 (Outras verbas não consideradas como base de cálculo ou rendimento.)
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (19046,19000, '09','Outras verbas não consideradas como base de cálculo ou rendimento.','')")

        'N1210 – Incluído item 99 (Outros assuntos ) no Campo indMatProc
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 141000")
        ' Field 141000 (indMatProc) is rebuilt from scratch: its items are deleted before the
        ' field row so none is left pointing at a missing field, then the field and its nine items
        ' are reinserted.
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 141000")

        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (141000,'indMatProc','Indicativo da matéria do processo ou alvará judicial','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141001,141000, '1','Tributária','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141002,141000, '2','Autorização de trabalho de menor','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141003,141000, '3','Dispensa, ainda que parcial, de contratação de pessoa com deficiência (PCD)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141004,141000, '4','Dispensa, ainda que parcial, de contratação de aprendiz','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141005,141000, '5','Segurança e saúde do trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141006,141000, '6','Conversão de Licença Saúde em Acidente de Trabalho','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141008,141000, '7','FGTS','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141009,141000, '8','Contribuição sindical','')")
        ' ID 141007 carries code 99 while IDs 141008 and 141009 carry codes 7 and 8, so ordering
        ' by ID would not match code order; the CD_ORDEM step below handles this.
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (141007,141000, '99','Outros assuntos','')")

        '71329
        zzzExecutaSql("DELETE eSocial_CampoItem WHERE ID = 84003")

        '20368 - grupo controle
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 88000")
        ' Field 88000 (tpJornada) is rebuilt the same way; the 88004 row inserted here is the
        ' marker Atualiza checks.
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 88000")

        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (88000,'tpJornada','Tipo da Jornada','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88001,88000, '1','Jornada Semanal (segunda a domingo) com apenas um horário padrão por dia da semana e folga fixa','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88002,88000, '2','Jornada 12 x 36 (12 horas de trabalho seguidas de 36 horas ininterruptas de descanso)','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88004,88000, '3','Jornada com horário diário fixo e folga variável','')")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (88003,88000, '9','Demais tipos de jornada (escala, turno de revezamento, permutas, horários rotativos, etc.)','')")

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Próprio contribuinte.' WHERE ID = 131001")

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Outra entidade, empresa ou empregado.' WHERE ID = 131002")

        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS) VALUES (8003,8000, '3','Número de Benefício (NB) do INSS','')")

        ' Adds CD_ORDEM only when the audit call reports it missing, so these steps run once per
        ' database.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GPG", "eSocial_CampoItem", "CD_ORDEM", "", 0) Then

            glbSQL = "ALTER TABLE eSocial_CampoItem ADD CD_ORDEM INTEGER null"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            ' Seeds the order from the ID's offset within its field, e.g. 18021 - 18000 = 21 and
            ' 131002 - 131000 = 2. The column is created nullable so existing rows can be filled
            ' before NOT NULL is applied.
            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = (ID - ID_CAMPO)"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "ALTER TABLE eSocial_CampoItem ALTER COLUMN CD_ORDEM INTEGER NOT NULL"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            ' For these four fields the offset does not match the code, so the code itself is
            ' used. Item 141007 would get 7 but gets 99, placing 'Outros assuntos' after code 8.
            ' Item 88004 gets 3 instead of 4, 88003 gets 9, 136007 gets 6, and 18021 to 18024 get
            ' 13 to 16.
            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 141000"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 88000"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 136000"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

            glbSQL = "UPDATE eSocial_CampoItem SET CD_ORDEM = CD_ITEM WHERE ID_CAMPO = 18000"
            Call supExecutaSQL(glbSQL, 512, glbDataBaseODBC)

        End If

    End Sub

    ''' <summary>
    ''' Runs a statement on the main connection and turns a False result into a raised error, which
    ''' ends AtualizaGPG and is caught in Atualiza.
    ''' </summary>
    Private Sub zzzExecutaSql(ByVal parSql As String)
        If Not supExecutaSQL(parSql, 128, glbDataBaseODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Same as zzzExecutaSql, but on the company connection.
    ''' </summary>
    Private Sub zzzExecutaSqlEmpresa(ByVal parSql As String)
        If Not supExecutaSQL(parSql, 128, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Raises with vbObjectError as the number and whatever glbMensagemErroODBC holds at that
    ''' moment as the description; that description ends up in glfErro.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub

    ''' <summary>
    ''' Upserts one rubric nature by probing with ExistecdNaturezaRubrica and building an UPDATE or
    ''' an INSERT. Single quotes are doubled, so d'água becomes d''água inside the literal, and
    ''' nmCampo &amp; "" turns Nothing into an empty string.
    ''' </summary>
    Private Sub execSQLNATUREZARUBRICA(ByVal cdNaturezaRubrica As Short, ByVal nmCampo As Object, ByVal dsCampo As String)

        If ExistecdNaturezaRubrica(cdNaturezaRubrica) Then
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET "
            glbSQL = glbSQL & "NM_CAMPO = '" & Replace(nmCampo & "", "'", "''") & "'"
            glbSQL = glbSQL & ", DS_CAMPO = '" & Replace(dsCampo, "'", "''") & "'"

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdNaturezaRubrica = " & cdNaturezaRubrica
        Else
            glbSQL = "INSERT INTO eSocial_NATUREZARUBRICA "
            glbSQL = glbSQL & "(cdNaturezaRubrica, NM_CAMPO, DS_CAMPO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "(" & cdNaturezaRubrica & ",'" & Replace(nmCampo & "", "'", "''") & "'," &
                                    "'" & Replace(dsCampo, "'", "''") & "'" &
             ")"
        End If

        ' The statement goes through supCreateRecordset rather than zzzExecutaSql, so a failure
        ' only returns early and does not raise.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.ADODBLit, glbPlataforma) Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' True when the SELECT returns at least one row for the code. False both when no row exists
    ''' and when the recordset cannot be opened. PValor is appended unquoted, so it must be numeric.
    ''' </summary>
    Public Function ExistecdNaturezaRubrica(ByVal PValor As Object) As Boolean
        Dim rst As VBLibrary.DAORecordset
        If Not supCreateRecordset("Select top 1 * from eSocial_NATUREZARUBRICA where cdNaturezaRubrica = " & PValor, , glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.ADODB, glbPlataforma, rst) Then
            Return False
        End If

        ExistecdNaturezaRubrica = Not rst.EOF
        rst.Close()
        rst = Nothing
    End Function
End Class
