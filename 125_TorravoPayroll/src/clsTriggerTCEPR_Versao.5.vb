' Seeds a company database with fixed code tables, each row pairing a numeric code with a
' Portuguese description. It first makes sure TCPR2Instalacao holds a person id, copying one from
' TCEPR when needed, and drops TCEPRAgenteCargo when the guard passes. It then loads the lookup
' tables in one long fixed sequence of statements. Every statement goes through
' supCreateRecordset, with glbSQL as the shared statement buffer and glbSnapShot as the shared
' result set of the SELECTs, so each snapshot is read and closed before glbSQL is reused. Only one
' failed step ends the run early. It closes by writing a TCPR_Entidade row keyed by the
' installation's person id.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Takes no arguments and returns nothing; all input and output passes through shared globals
    ''' (glbSQL, glbSnapShot, the database and platform settings). The order matters in two places.
    ''' First, TCPR2Instalacao is filled at the top, and the TCPR_Entidade step at the bottom reads
    ''' it back. Second, TCPR2FuncaoGoverno is renumbered before its code 99 is inserted. In
    ''' between, each lookup table is loaded independently of the others, so sections can be
    ''' reordered without affecting each other.
    ''' </summary>
    Private Sub CarregaTabelas()

        '====================================================================================
        'TABELA: TCPRInstalacao
        '====================================================================================
        '---------------------------------------------
        ' Verifico o preenchimento da tabela TCPRInstalacao
        '---------------------------------------------
        glbSQL = "Select idPessoa from TCPR2Instalacao"
        ' rPadrao is the mode used for both SELECTs in this method, and it leaves their rows in
        ' glbSnapShot for the lines that follow. rExecuta is used for every statement that returns
        ' no rows. The Boolean result of this call is not acted on here, so the test below reads
        ' glbSnapShot directly.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rPadrao, glbPlataforma) Then
        End If
        ' Only the first row is examined. AndAlso stops the field read when the table is empty. An
        ' empty table, or a first idPessoa of zero or less, takes the Else branch and tries to
        ' fill the table from TCEPR. Example: first row idPessoa = 15 leaves the table alone;
        ' idPessoa = 0 leads to the copy attempt.
        If Not glbSnapShot.EOF AndAlso glbSnapShot("idPessoa").Value > 0 Then
            ' The snapshot is closed in both branches so that glbSnapShot is free before the TCEPR
            ' query reuses it.
            glbSnapShot.Close()
        Else
            ' Closed first because the TCEPR SELECT below loads its rows into this same
            ' glbSnapShot object.
            glbSnapShot.Close()
            'Comparo a tabela TCPRInstalacao com TCEPR
            If AuditaBaseDados("GP", "TCEPR", " ", " ", 0) Then
                ' There is no WHERE or ORDER BY, so the id copied is whichever TCEPR row the
                ' database returns first.
                glbSQL = "Select idPessoa from TCEPR"
                ' The only place where a failed statement changes the flow. Leaving here skips the
                ' DROP, every lookup table and the TCPR_Entidade step, so nothing below is loaded
                ' on this call.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rPadrao, glbPlataforma) Then Exit Sub
                ' An empty TCEPR leaves TCPR2Instalacao as it was; the Else branch still closes
                ' the snapshot.
                If Not glbSnapShot.EOF Then
                    ' The id is read while the snapshot is still open and concatenated without
                    ' quotes, so it is written as a numeric literal. Example: idPessoa 42 gives
                    ' "INSERT INTO TCPR2Instalacao (idPessoa) values(42)".
                    glbSQL = "INSERT INTO  " & _
                            "TCPR2Instalacao (idPessoa) " & _
                            "values(" & glbSnapShot("idPessoa").Value & ")"
                    ' Closing must come after the string build. The field value is already copied
                    ' into glbSQL, so the close releases the shared snapshot without losing the
                    ' id.
                    glbSnapShot.Close()
                    ' The result is ignored. If this insert does not take effect, TCPR2Instalacao
                    ' can stay without a positive id, and the TCPR_Entidade step at the end then
                    ' finds no row and writes nothing.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
                    End If
                Else
                    ' Empty TCEPR: the snapshot still has to be closed so the later SELECT at the
                    ' end can reuse glbSnapShot.
                    glbSnapShot.Close()
                End If
            End If
        End If

        '---------------------------------------------
        ' Exclui tabela desnecessaria
        '---------------------------------------------
        If AuditaBaseDados("GP", "TCEPRAgenteCargo", " ", " ", 0) Then
            ' Issued only when the guard above returns True for TCEPRAgenteCargo. Nothing later in
            ' this method refers to that table, so the loading continues the same way whether or
            ' not the DROP runs.
            glbSQL = "DROP TABLE TCEPRAgenteCargo"
            ' The empty Then block discards the result. The same shape, with an execute call
            ' followed by an empty Then block, is used for every INSERT, UPDATE and DELETE below,
            ' so no single statement's outcome affects the next one.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
            End If
        End If

        '====================================================================================
        'TABELA: TCPR2Classe
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2Classe
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (361,'Ensino Fundamental')"
        ' TCPR2Classe gets codes 361 to 368, each in its own statement. Nothing is deleted
        ' beforehand, so on a table that already holds these codes the result depends on the
        ' table's own keys. The loading continues either way.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' glbSQL holds one statement at a time. Each assignment overwrites the previous text,
        ' which is why every assignment is followed at once by its own execute call rather than
        ' batched.
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (362,'Ensino Médio')"

        ' Accented characters such as "é" are embedded directly in the SQL literal. They reach the
        ' database exactly as the string holds them, so how they are stored depends on the
        ' connection and column settings.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (363,'Ensino Profissional')"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (364,'Ensino Superior')"
        ' Codes rise by one with each statement. The code, not the position in this sequence, is
        ' what identifies a row.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (365,'Educação Infantil')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (366,'Educação de Jovens e Adultos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (367,'Educação Especial')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' 368 "Outras" is the catch-all and the highest code in TCPR2Classe.
        glbSQL = " INSERT INTO TCPR2Classe (cdClasse,DsClasse)" & _
                 " values (368,'Outras')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If


        '====================================================================================
        'TABELA: TCPR2FuncaoGoverno
        '====================================================================================

        '---------------------------------------------
        ' Carrega a tabela TCPR2FuncaoGoverno
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (1,'Legislativa')"
        ' TCPR2FuncaoGoverno uses the columns cdFuncao and dsFuncao. Codes 1 to 28 go in
        ' consecutively; the catch-all is placed at 99 further down, after a renumbering step.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (2,'Judiciária')"
        ' Each description is wrapped in single quotes inside the SQL text. None of these literals
        ' contains an apostrophe, so no quote doubling is needed in this table.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (3,'Essencial à Justiça')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (4,'Administração')"
        ' Code 4 here is "Administração". TCPR4TipoATividadePCA further down also uses that
        ' description, under code 1, in a separate table with its own numbering.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (5,'Defesa Nacional')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (6,'Segurança Pública')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (7,'Relações Exteriores')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (8,'Assistência Social')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (9,'Previdência Social')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (10,'Saúde')"
        ' Codes 10 and 12 hold "Saúde" and "Educação"; they are ordinary rows in this table,
        ' inserted in the same way as all the others.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (11,'Trabalho')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (12,'Educação')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (13,'Cultura')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (14,'Direitos da Cidadania')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (15,'Urbanismo')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (16,'Habitação')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (17,'Saneamento')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (18,'Gestão Ambiental')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (19,'Ciência e Tecnologia')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (20,'Agricultura')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (21,'Organização Agraria')"
        ' The descriptions are stored exactly as written in these literals, including their
        ' accents and spelling.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (22,'Industria')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (23,'Comércio e Serviços')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (24,'Comunicações')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (25,'Energia')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        ' The blank line before this statement does not affect anything; the sequence simply
        ' continues with code 26.
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (26,'Transporte')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (27,'Desporto e Lazer')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (28,'Encargos Especiais')"
        ' 28 is the last consecutive code. There is no code 29 insert, and the next statement
        ' deals with 29 explicitly.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' Runs before the code 99 insert. A row still coded 29 becomes 99 first, so the catch-all
        ' ends up under 99 rather than under both numbers. If no row has code 29, the UPDATE
        ' changes nothing and the next insert adds 99 normally.
        glbSQL = " UPDATE TCPR2FuncaoGoverno SET cdFuncao = 99 WHERE cdFuncao = 29"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        ' If the UPDATE above moved an existing row to 99, this insert targets a code that is
        ' already present. Its result is discarded like every other insert here, so the sequence
        ' continues with TCPR2TipoCargo either way.
        glbSQL = " INSERT INTO TCPR2FuncaoGoverno (cdFuncao,dsFuncao)" & _
                 " values (99,'Outras')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPR2TipoCArgo
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2TipoCArgo
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2TipoCargo (cdTpCargo,dsTpCargo)" & _
                 " values (1,'Efetivo - Estatutário')"
        ' TCPR2TipoCargo holds codes 1 to 5. The two "Efetivo" variants are 1 and 5, not adjacent,
        ' so code values must not be assumed to group related descriptions.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoCargo (cdTpCargo,dsTpCargo)" & _
                 " values (2,'Comissionado')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoCargo (cdTpCargo,dsTpCargo)" & _
                 " values (3,'Político')"
        ' Code 3 "Político" is the type-of-post entry. Political roles are also flagged separately
        ' in TCPR2Padrao through InAgentePolitico.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoCargo (cdTpCargo,dsTpCargo)" & _
                 " values (4,'Temporário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoCargo (cdTpCargo,dsTpCargo)" & _
                 " values (5,'Efetivo - Celetista')"
        ' The last TCPR2TipoCargo row. TCPR3TipoCargo further down uses a different numbering for
        ' similar descriptions.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR2Padrao
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2Padrao
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (1,'Prefeito', -1)"
        ' TCPR2Padrao adds a third column, InAgentePolitico. The -1 is Visual Basic's numeric
        ' value for True, and it is written into the SQL text unquoted. Codes 1 to 6 carry -1;
        ' codes 7 to 71 carry 0.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (2,'Vereador', -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (3,'Presidente de Câmara', -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (4,'Secretário Municipal ou Equiparado', -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (5,'Vice-Prefeito', -1)"
        ' Code 5 is "Vice-Prefeito". The flag is -1, the same as for the other political entries 1
        ' to 6.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (6,'Membro de Conselho', -1)"
        ' Code 6 is the last row flagged -1. Any code from 7 upward is written with 0.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (7,'Administrador', 0)"
        ' From here on, every TCPR2Padrao row has InAgentePolitico = 0. The descriptions run
        ' roughly alphabetically through code 71.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (8,'Advogado', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (9,'Agente Administrativo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (10,'Agente de Saúde', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (11,'Ajudante de Obras Civis', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (12,'Almoxarife', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (13,'Analista Sistemas', 0)"
        ' Each TCPR2Padrao insert lists all three columns explicitly. A row that left out
        ' InAgentePolitico would depend on the table's default instead of the 0 used here.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (14,'Arquiteto', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (15,'Assistente Social', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (16,'Auxiliar Serviços de Saúde', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (17,'Auxiliar Contabilidade', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (18,'Auxiliar Serviços Gerais', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (19,'Bibliotecário', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (20,'Bioquímico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (21,'Carpinteiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (22,'Contador', 0)"
        ' Codes are consecutive with no gaps from 1 to 71, so the code for a given description is
        ' found only by reading its literal, not by calculation.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (23,'Cozinheiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (24,'Coveiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (25,'Desenhista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (26,'Digitador', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (27,'Economista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (28,'Eletrecista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (29,'Encanador', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (30,'Enfermeiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (31,'Engenheiro Agrônomo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (32,'Engenheiro Elétrico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (33,'Engenheiro Segurança Trabalho', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (34,'Engenheiro Florestal', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (35,'Engenheiro Civil', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (36,'Engenheiro Mecânico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (37,'Engenheiro Químico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' "Engenheiro - Outro" (38) closes the block of engineering entries, 31 to 38.
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (38,'Engenheiro - Outro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (39,'Farmacêutico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (40,'Fiscal', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' The slash in "Gari/Lixeiro" is plain text inside the quoted literal and needs no
        ' escaping in SQL.
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (41,'Gari/Lixeiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (42,'Geólogo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (43,'Inspetor de Aluno/Escola', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (44,'Jardineiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (45,'Laboratorista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (46,'Magarefe', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (47,'Marceneiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (48,'Mecânico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (49,'Médico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (50,'Médico Veterinário', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (51,'Merendeira', 0)"
        ' "Merendeira" is also a description in TCPR3CargoPadrao (code 5). The two tables are
        ' loaded separately and their codes are unrelated.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (52,'Mestre Obras', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (53,'Monitor', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (54,'Motorista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (55,'Museólogo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (56,'Músico e Afins', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (57,'Nutricionista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (58,'Odontólogo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (59,'Operador Máquinas', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (60,'Orientador Educacional', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (61,'Outras Ocupações', 0)"
        ' The catch-all "Outras Ocupações" is 61, in the middle of the sequence rather than at the
        ' end, unlike the 99 catch-alls in other tables.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (62,'Pedagogo', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (63,'Pedreiro', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (64,'Pintor', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (65,'Professor', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (66,'Programador', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (67,'Químico', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (68,'Secretária', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (69,'Técnico Agrícola', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (70,'Telefonista', 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2Padrao (cdPadrao,DsPadrao,InAgentePolitico)" & _
                 " values (71,'Vigia', 0)"
        ' 71 "Vigia" is the last TCPR2Padrao row.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If


        '====================================================================================
        'TABELA: TCPR2regime
        '====================================================================================

        '---------------------------------------------
        'Carrega a tabela TCPR2regime
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2regime (cdRegime,dsRegime)" & _
                 " values (1,'INSS')"
        ' TCPR2regime has three rows, 1 to 3, with 3 "Nenhum" as the explicit no-regime option
        ' rather than an absent row.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2regime (cdRegime,dsRegime)" & _
                 " values (2,'Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2regime (cdRegime,dsRegime)" & _
                 " values (3,'Nenhum')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR2TipoAto
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2TipoAto
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (1,'Lei')"
        ' TCPR2TipoAto uses codes 1 to 7 and then jumps to 99 for "Outros"; codes 8 to 98 are not
        ' inserted.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (2,'Decreto')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (3,'Decreto Legislativo')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (4,'Portaria')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (5,'Resolução')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (6,'Circular')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (7,'Despacho')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoAto (cdTpAto,DsTpAto)" & _
                 " values (99,'Outros')"
        ' 99 is the catch-all, the same convention as TCPR2FuncaoGoverno.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If


        '====================================================================================
        'TABELA: TCPR2EspecieAtoCargo
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2EspecieAtoCargo
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (1,'Altera a Estrutura de Carreiras')"
        ' TCPR2EspecieAtoCargo is loaded with consecutive codes 1 to 22.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (2,'Fixa o Valor das Vantagens')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (3,'Altera o Valor das Vantagens')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (4,'Concede Vantagens(gratificações e adicionais)')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (5,'Transforma Cargo de')"
        ' Codes 5 and 6 form a pair, "Transforma Cargo de" and "Transforma Cargo para", so a
        ' transformation needs both codes to describe its origin and destination.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (6,'Transforma Cargo para')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (7,'Cria Cargos')"
        ' Codes 7 to 12 alternate create/extinguish for cargos, empregos and vagas. Each odd code
        ' creates, and the even code after it extinguishes.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (8,'Extingue Cargos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (9,'Cria Empregos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (10,'Extingue Empregos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (11,'Cria Vagas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (12,'Extingue Vagas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (13,'Fixa Vencimentos')"
        ' Codes 13 to 18 alternate fix/alter for vencimentos, salários and subsídios, in that
        ' order.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (14,'Altera Vencimentos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (15,'Fixa Salários')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (16,'Altera Salários')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (17,'Fixa Subsídios')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (18,'Altera Subsídios')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (19,'Reduz a Remuneração Ocupantes Cargos em Comissão(CF,art.169,$3º,I)')"
        ' The "$" and "º" characters are ordinary text inside the quoted literal. The SQL text has
        ' no parameters, so the string reaches the database unchanged.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (20,'Determina a reposição Salarial por Força Dissídio Coletivo')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (21,'Prevê Hipótese de Contratação Temporária')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2EspecieAtoCargo (cdEspecieAtoCargo,DsEspecieAtoCargo)" & _
                 " values (22,'Fixa Jornada Trabalho')"
        ' 22 is the last TCPR2EspecieAtoCargo code.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR2MovtoPessoal
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2MovtoPessoal
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (1,'Nomeação')"
        ' TCPR2MovtoPessoal codes are not all consecutive. They run 1 to 26, then 29, 31, 32 and
        ' 35 to 38; 27, 28, 30, 33 and 34 are not inserted here.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (2,'Contratação')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (3,'Reversão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (4,'Recondução')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (5,'Readmissão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (6,'Demissão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (7,'Exoneração')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (8,'Aposentadoria por Idade')"
        ' Codes 8 to 11 are the four retirement variants; TCPR2TipoBeneficio further down numbers
        ' similar descriptions differently.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (9,'Aposentadoria por Tempo Contribuição')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (10,'Aposentadoria Compulsória')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (11,'Aposentadoria por Invalidez')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (12,'Promoção/Progressão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (13,'Falecimento')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (14,'Transferência')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (15,'Readaptação')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (16,'Licença-Prêmio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (17,'Licença Sem Vencimento')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (18,'Licença-Maternidade')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (19,'Licença Tratamento de Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (20,'Serviço em Disponibilidade')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (21,'Exoneração com fundamento no Art.169,$4º CF')"
        ' The "$" sign is literal text, as in TCPR2EspecieAtoCargo code 19.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (22,'A disposição(servidor recebido)')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (23,'Cedido para  outra Entidade Pública')"
        ' The description is stored exactly as written, including the two spaces after "para".
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (24,'Adesão ao PDV')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (25,'Reintegração')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (26,'Provimento por Transferência')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (29,'Extinção')"
        ' Code 29 follows 26 directly; 27 and 28 are skipped.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (31,'Licença Outras')"
        ' 31 follows 29, skipping 30.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (32,'Licença para assumir outro cargo')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (35,'Renovação de Contrato')"
        ' 35 follows 32, skipping 33 and 34; 35 to 38 are then consecutive.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (36,'Retorno de Licença')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (37,'Término de Substituição')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2MovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)" & _
                 " values (38,'Reenquadramento')"
        ' 38 "Reenquadramento" is the highest TCPR2MovtoPessoal code.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If


        '====================================================================================
        'TABELAS: InstalacaoTCERelatorios,InstalacaoTCEColunas
        '====================================================================================
        '-----------------------------------------------------------------------------
        ' Tabela: Arquivo Valores Mensais
        '-----------------------------------------------------------------------------
        glbSQL = " Delete from InstalacaoTCERelatorios  where sgUF = 'PR' and cdRelatorioArquivo = 6"
        ' Removes the PR report with code 6 from InstalacaoTCERelatorios before report 7 is added.
        ' Rows from other states (sgUF) and other report codes are left alone.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " Delete from InstalacaoTCEColunas  where sgUF = 'PR' and cdRelatorioArquivo = 6"
        ' The matching column rows for report 6 are deleted from their own table.
        ' InstalacaoTCEColunas is a separate table, so the previous DELETE does not remove them.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        ' 7.00 is a numeric literal. The database compares it by value, so it matches rows
        ' filtered on cdRelatorioArquivo = 7. Nothing here deletes an existing report 7, so its
        ' insert is subject to the table's keys if the row is already there.
        glbSQL = " INSERT INTO InstalacaoTCERelatorios (sgUF,cdRelatorioArquivo,dsRelatorioArquivo)" & _
                 " values ('PR',7.00,'Arquivo Valores Mensais')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' The columns of report 7 come in two ranges. Codes 1.00 to 10.00 hold the earnings
        ' entries, and codes 51.00 to 56.00 hold the entries whose descriptions are discounts or
        ' deductions.
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,1.00,'Vencimento Básico/Salário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,2.00,'Subsídio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,3.00,'Horas Extras')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,4.00,'Adicional por Tempo Serviço')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,5.00,'13º Salário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,6.00,'Adicional de Férias')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' Column 7 "Remuneração Bruta" sits inside the 1 to 10 range alongside the individual
        ' earnings entries.
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,7.00,'Remuneração Bruta')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,8.00,'Sessões Extraordinárias')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,9.00,'Total de Diárias no Mês')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,10.00,'Remuneração por Substituição')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' The second range starts here at 51; codes 11 to 50 are not used for this report.
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,51.00,'Desconto Previdenciário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,52.00,'Desconto IR')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,53.00,'Desconto de 13º')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,54.00,'Faltas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,55.00,'Horas Atraso')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunas (sgUF,cdRelatorioArquivo,cdColuna,dsColuna)" & _
                 " values ('PR',7.00,56.00,'Pensão Alimentícia')"
        ' 56.00 is the last column of report 7. Every column row in this block repeats sgUF 'PR'
        ' and report 7.00, so each one links to the report row inserted above.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR2TipoBeneficio
        '====================================================================================
        '---------------------------------------------
        'Carrega a tabela TCPR2TipoBeneficio
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (1,'Tempo de Contribuição')"
        ' TCPR2TipoBeneficio uses 1 to 6, then 50 to 52, then 99. Codes 7 to 49 and 53 to 98 are
        ' not inserted.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (2,'Compulsória')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (3,'Invalidez')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (4,'Idade')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (5,'Gestante')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (6,'Auxílio Doença')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (50,'Por Morte')"
        ' Code 50 starts the second group, 50 to 52.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (51,'Por Prisão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (52,'Por Ausência')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoBeneficio (cdTpBeneficio,dsTpBeneficio)" & _
                 " values (99,'Origem de Pensão(servidor falecido em atividade)')"
        ' 99 is the last entry. Its description is the longest in this table, with a parenthesised
        ' note.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPRTipoVinculoParentesco
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPRTipoVinculoParentesco
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (1,'Cônjuge ou Conivente')"
        ' The literals name TCPR2TipoVinculoParentesco, not the TCPRTipoVinculoParentesco in the
        ' header comment. It is loaded with codes 1 to 7.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (2,'Filho menor')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (3,'Filho inválido')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (4,'Filho menor, estudante de nível superior(conforme lei municipal)')"
        ' Commas and parentheses inside the quoted description are plain text and do not split the
        ' VALUES list.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (5,'Menor sob guarda')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (6,'Pais(quando dependentes)')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2TipoVinculoParentesco (cdtpVinParentesco,dstpVinParentesco)" & _
                 " values (7,'Irmão menor')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR2AgenteIntegracao
        '====================================================================================
        '---------------------------------------------
        ' Carrega tabela TCPR2AgenteIntegracao
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2AgenteIntegracao (cdAgenteIntegracao,dsAgenteIntegracao)" & _
                 " values (90,'CIEE/PR - Centro de Integração Escola Empresa no Paraná')"
        ' TCPR2AgenteIntegracao gets only two rows, codes 90 and 91.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2AgenteIntegracao (cdAgenteIntegracao,dsAgenteIntegracao)" & _
                 " values (91,'IEL/PR -  Instituto Euvaldo Lodi - Núcleo Paraná')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPRSituacaoPessoa
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPRSituacaoPessoa
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR2SituacaoPessoa (cdSituacaoPessoa,dsSituacaoPessoa)" & _
                 " values (10,'Em Disponibilidade')"
        ' TCPR2SituacaoPessoa receives only codes 10 and 11 here, the same as the other tables
        ' that receive no DELETE before their inserts.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR2SituacaoPessoa (cdSituacaoPessoa,dsSituacaoPessoa)" & _
                 " values (11,'Estagiário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPR3CargoPadrao
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPR3CargoPadrao
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (1,'Professor em Sala de Aula')"
        ' TCPR3CargoPadrao is loaded with consecutive codes 1 to 21; the column name cdCArgoPadrao
        ' is used exactly as written.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (2,'Professor Fora de Sala de Aula')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (3,'Diretor de Escola')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (4,'Administrativo em Escola')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (5,'Merendeira')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (6,'Atendente de Creche')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (7,'Médico')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (8,'Agente de Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (9,'Enfermeiro')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (10,'Atendente de Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (11,'Administrativo em Unidade de Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (12,'Administrativo em Dept. de Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (13,'Setor Financeiro')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (14,'Recursos Humanos')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (15,'Assistência Social')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (16,'Esporte e Cultura')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (17,'Obra e Serviço Urbano')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (18,'Outro Servidor')"
        ' Codes 18 to 20 are the "Outro" catch-alls split by area, rather than one 99 catch-all.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (19,'Outro Profissional da Educação')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (20,'Outro Profissional da Saúde')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3CargoPadrao (cdCArgoPadrao,dsCargoPadrao)" & _
                 " values (21,'Agente Político')"
        ' 21 "Agente Político" is the last TCPR3CargoPadrao code.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPR3TipoCargo
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPR3TipoCargo
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (1,'Efetivo Estatutário')"
        ' TCPR3TipoCargo uses its own numbering. For example, "Temporário" is 3 here but 4 in
        ' TCPR2TipoCargo, and "Comissionado" is 7 here but 2 there, so codes must not be copied
        ' between the two tables.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (2,'Efetivo CLT')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (3,'Temporário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (4,'Terceirizado Subvenção')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (5,'Terceirizado Contrato')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (6,'Estagiário')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR3TipoCargo (cdTipoCargo,dsTipoCargo)" & _
                 " values (7,'Comissionado')"
        ' 7 "Comissionado" closes TCPR3TipoCargo.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPR4TipoATividadePCA
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPR4TipoATividadePCA
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (1,'Administração')"
        ' TCPR4TipoATividadePCA is loaded with codes 1 to 6; the table name is used with its mixed
        ' capitals as written.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (2,'Docência')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (3,'Inspeção')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (4,'Orientação Educacional')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (5,'Planejamento')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4TipoATividadePCA (cdTipoAtividade,dsTipoAtividade)" & _
                 " values (6,'Supervisão')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: InstalacaoTCERelatoriosPCA
        '====================================================================================
        '-----------------------------------------------------------------------------
        ' Tabela: InstalacaoTCERelatorios
        '-----------------------------------------------------------------------------
        glbSQL = " INSERT INTO INSTALACAOTCERELATORIOSPCA (cdRelatorioArquivo,dsRelatorioArquivo, sgUF)" & _
                 " values (1,'Arquivo Remuneração Fundef 60', 'PR')"
        ' The VALUES order follows the column list as written here (code, description, state). It
        ' differs from the non-PCA report table above, where sgUF comes first. Report code 1 lives
        ' in INSTALACAOTCERELATORIOSPCA and is separate from report 7 in InstalacaoTCERelatorios.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: InstalacaoTCEColunasPCA
        '====================================================================================
        '-----------------------------------------------------------------------------
        ' Tabela: InstalacaoTCEColunas
        '-----------------------------------------------------------------------------
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1,'Arquivo Remuneração Bruta Dezembro/2006')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 1.00,'Remuneração Bruta Dezembro/2006')"
        ' Report 1's PCA columns are numbered 1.00 to 6.00, with sgUF first in the column list,
        ' matching the order of the values.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 2.00,'Remuneração Bruta Acumulada no Ano')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 3.00,'13° Sálario')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 4.00,'Abono de 2006 empenhado em 2006')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 5.00,'Abono de 2005 empenhado em 2006')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO InstalacaoTCEColunasPCA (sgUF,cdRelatorioArquivo, cdColuna,dsColuna)" & _
                 " values ('PR', 1, 6.00,'Abono de 2005 empenhado em 2007')"
        ' 6.00 is the last PCA column for report 1.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        '====================================================================================
        'TABELA: TCPRTipoRegimePCA
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPRTipoRegimePCA
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (1,'F - FGTS')"
        ' TCPRTipoRegimePCA codes run 1 to 12. The letter at the start of each description is only
        ' text, and the numeric cdTpRegime is the key written here.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (2,'I - Inativos - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (3,'N - Pensionistas - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (4,'V - Vereadores - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (5,'W - Vereadores - Regime Geral')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (6,'Q - Prefeito e Vice Prefeito - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (7,'R - Prefeito e Vice Prefeito - Regime Geral')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (8,'T - Secretários Municipais - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (9,'U - Secretários Municipais - Regime Geral')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (10,'D - Servidores - Regime Próprio')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (11,'E - Servidores - Regime Geral')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPRTipoRegimePCA (cdTpRegime,dsTipoRegimePCA)" & _
                 " values (12,'C - Cargos em Comissão - Regime Geral')"
        ' 12 is the last TCPRTipoRegimePCA code.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If

        '====================================================================================
        'TABELA: TCPR4AgentePolitico
        '====================================================================================
        '---------------------------------------------
        ' Carrega a Tabela TCPR4AgentePolitico
        '---------------------------------------------
        glbSQL = " INSERT INTO TCPR4AgentePolitico (cdAgentePoliticoPCA, dsAgentePoliticoPCA)" & _
                 " values (05,'Prefeito')"
        ' 05 is an unquoted numeric literal, so the value stored is 5. The codes in this table are
        ' 5, 15, 30 and 40.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4AgentePolitico (cdAgentePoliticoPCA, dsAgentePoliticoPCA)" & _
                 " values (15,'Vice Prefeito')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4AgentePolitico (cdAgentePoliticoPCA, dsAgentePoliticoPCA)" & _
                 " values (30,'Presidente da Câmara')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO TCPR4AgentePolitico (cdAgentePoliticoPCA, dsAgentePoliticoPCA)" & _
                 " values (40,'Vereador')"
        ' 40 "Vereador" is the last lookup row inserted before the TCPR_Entidade step.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecuta, glbPlataforma) Then
        End If
        ' Reads TCPR2Instalacao again, this time skipping ids of zero or less. The id placed there
        ' by the top of this method becomes the TCPR_Entidade key, which is why this step comes
        ' last.
        glbSQL = "Select idPessoa from TCPR2Instalacao WHERE idPessoa > 0"
        ' The returned Boolean is tested here, so the snapshot is read and closed only when the
        ' SELECT succeeded.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rPadrao, glbPlataforma) Then
            ' No positive id means no TCPR_Entidade row is written on this call.
            If Not glbSnapShot.EOF Then
                ' Only the first qualifying row is used, even if TCPR2Instalacao holds several
                ' positive ids.
                glbSQL = " INSERT INTO TCPR_Entidade (cdEntidade, dsEntidade)"
                ' The code is the idPessoa. The description is "Empresa " plus glbCdEmpresa
                ' formatted with "0000", followed by a placeholder suffix. Example: idPessoa 42
                ' and glbCdEmpresa 12 give values (42, 'Empresa 0012 - Alterar a Descrição').
                glbSQL = glbSQL & " values (" & glbSnapShot("idPessoa").Value & ", 'Empresa " & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & " - Alterar a Descrição')"
                ' This is the only statement sent through glbDatabase and glbDataBaseODBC instead
                ' of the glbDataBaseEmpresa pair, so TCPR_Entidade is written through a different
                ' connection from every other table here. Its result is not inspected.
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rExecuta, glbPlataforma)
            End If
            ' Closing comes after the INSERT because the value has already been copied into
            ' glbSQL. The close sits inside the success branch, matching the only case in which
            ' the snapshot was opened here.
            glbSnapShot.Close()
        End If
    End Sub
End Class
