' Fills the DirfTopico table with the topic rows for base year 2012. Each statement adds one
' (dtAnoBase, cdTopico, cdSubTopico) row with a long description, a short label, the flags
' inImpressao and inIRRF, and a record-type code in cdTipoRegistro. Every row goes through
' supCreateRecordset against the company database given by glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma. The statement text lives in the shared globals
' glbSql1, glbSql2 and glbSQL, which are overwritten before each call. Topics 3, 4, 5 and 7 use
' one pattern whose call result is ignored, while topic 6 uses a longer pattern that also writes
' cdOperadora and stops the whole sub at the first failed insert.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs the inserts strictly in topic order 3, 4, 5, 6, 7. Only the topic 6 calls can end the
    ''' sub early, so a failure there leaves the rest of topic 6 and all of topic 7 unwritten, while
    ''' a failure in topics 3 to 5 or 7 moves on to the next row. Nothing checks for rows already
    ''' present, so a second run depends on how the table and supCreateRecordset treat a repeated
    ''' key.
    ''' </summary>
    Public Sub subInsertDirfTopico2012()
        '3: Rendimentos Tributáveis, Imposto de Renda Retido na Fonte
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopic 0 is the heading row of a topic: its inImpressao, inIRRF and cdTipoRegistro
        ' hold a single space instead of a flag or code, the same form used for 4,0, 5,0 and 7,0.
        ' Values here are single-quoted, so a description containing an apostrophe would end the
        ' literal early unless the apostrophe is doubled.
        glbSql2 = " VALUES(2012,3,0,'Rendimentos Tributáveis, Imposto de Renda Retido na Fonte','Rendimentos Tribut.',' ',' ',' ')"
        ' The statement is the two globals joined with +. The second argument is 128 in this
        ' pattern and 0 in the topic 6 pattern. The result is discarded here, so a failed insert
        ' does not stop the remaining rows.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Rows with inImpressao and inIRRF both 'S' carry a cdTipoRegistro code, RTRT here. The
        ' same code appears again in the 13th-salary row 5,3, so one code can belong to more than
        ' one subtopic.
        glbSql2 = " VALUES(2012,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','S','RTRT')"
        ' Every statement in this pattern repeats the full column list, so a column added to the
        ' insert has to be added to each glbSql1 line separately.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S','RTPO')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S','RTPP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','S','RTPA')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,3,5,'Imposto Retido na Fonte','IRRF','S','S','RTIRF')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Deductions (3,6) and its 13th-salary counterpart (5,4) are the only rows flagged 'S' for
        ' inIRRF that have a blank record-type code. Together with dependents (3,7), they are the
        ' topic 3 rows marked 'N' for inImpressao.
        glbSql2 = " VALUES(2012,3,6,'Deduções','Deduções','N','S',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,3,7,'Dependentes','Dependentes','N','S','RTDP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Heading of topic 4. Its subtopics 1 to 10 are all flagged 'S'/'S', and each has its own
        ' code starting with RI, with none repeated within the topic.
        glbSql2 = " VALUES(2012,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','S','RIP65')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','S','RIDAC')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','S','RIMOG')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The short label keeps a trailing space ('Lucro e Dividendo '), as does 'Imposto Retido
        ' 13º ' at 5,5. It is stored as written, so code comparing labels must not assume trimmed
        ' text.
        glbSql2 = " VALUES(2012,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','S','RIL96')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Each short label (naTopico) in this sub fits in 20 characters, e.g. 'Valores Pagos ao
        ' Tit' is exactly 20. Long descriptions are therefore cut off in the label, and new rows
        ' should stay within the same length.
        glbSql2 = " VALUES(2012,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','S','RIPTS')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,6,'Indenizações','Indenizações','S','S','RIIRP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,7,'Outros(Especificar)','Outros','S','S','RIO')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,8,'Abono Pecuniário','Abono Pecuniário','S','S','RIAP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,4,9,'Benefícios Indiretos e Reembolso de Despesa - Voluntário da Copa','Voluntário da Copa','S','S','RIVC')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopics under topic 4 run 1 to 10 without gaps. A new row would take 11 so it does not
        ' repeat an existing (2012, 4, n) combination.
        glbSql2 = " VALUES(2012,4,10,'Bolsa de Estudo Recebida por Médico-Residente','Bolsa Médico Resid.','S','S','RIBMR')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)


        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Heading of topic 5. Its first two subtopics (13th salary and others) are printed but
        ' marked 'N' for inIRRF with no code. Subtopics 3 to 9 reverse this: they are not printed,
        ' are flagged for IRRF, and each reuses a topic 3 code.
        glbSql2 = " VALUES(2012,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,1,'Décimo Terceiro Salário','13º Salário','S','N',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,2,'Outros','Outros','S','N',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RTRT, RTIRF, RTDP, RTPO, RTPP and RTPA each appear twice, once under topic 3 and once
        ' under topic 5. A lookup by cdTipoRegistro alone for 2012 can therefore return two rows,
        ' and only cdTopico with cdSubTopico tells them apart.
        glbSql2 = " VALUES(2012,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S','RTRT')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S','RTIRF')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,6,'Dependentes 13° Salário','Dependentes 13°','N','S','RTDP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S','RTPO')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S','RTPP')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2012,5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S','RTPA')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        '6            Rendimentos Recebidos Acumuladamente - Art. 12-A da Lei nº 7.713, de 1988 (sujeitos à tributação exclusiva)
        glbSQL = "INSERT INTO DirfTopico ("
        ' Topic 6 builds each statement piece by piece in glbSQL instead of glbSql1/glbSql2, and
        ' spells the column DtAnoBase with a capital D. The later pieces add cdOperadora, which
        ' the inserts for topics 3 to 5 and 7 leave out.
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        ' cdOperadora is written as 0 for every topic 6 row. The other rows in this sub do not set
        ' it, so they get whatever the table supplies for an omitted column.
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 0, "        'cdTopico
        ' Text values in this pattern are wrapped in double-quote characters ("" inside a VB
        ' string yields one "), so the SQL reads "…" rather than '…'. A description containing a
        ' double quote would need the same doubling inside the SQL text.
        glbSQL = glbSQL & """" & "Rendimentos Recebidos Acumuladamente - Art. 12-A da Lei nº 7.713, de 1988 (sujeitos à tributação exclusiva)" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        ' Topic 6 codes reuse codes from topics 3 and 4 with an RRA prefix, e.g. RTRT becomes
        ' RRARTRT and RIMOG becomes RRARIMOG. The heading row 6,0 gets RRA itself and, unlike the
        ' other headings, has 'S' flags and a non-blank code.
        glbSQL = glbSQL & ", ""RRA"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        ' Here the Boolean result is checked: False leaves the sub at once, so rows 6,1 to 6,7 and
        ' all of topic 7 are skipped. Rows already inserted stay in place, since nothing in this
        ' sub removes them.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        ' The trailing comment names only cdTopico, but this piece writes two values: 6 for
        ' cdTopico and 1 for cdSubTopico, as do the matching lines of the following statements.
        glbSQL = glbSQL & "6, 1, "        'cdTopico
        glbSQL = glbSQL & """" & "Total dos rendimentos tributáveis (inclusive férias e décimo terceiro salário)" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Rend. Tribut." & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        glbSQL = glbSQL & ", ""RRARTRT"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 2, "        'cdTopico
        glbSQL = glbSQL & """" & "Exclusão: Despesas com a ação judicial" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Exclusão-DJ" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        ' RRADAJUD, like RRAQTMES at 6,7, has no code after the prefix that appears elsewhere in
        ' this sub. The other topic 6 codes follow the RRA plus existing code rule.
        glbSQL = glbSQL & ", ""RRADAJUD"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 3, "        'cdTopico
        glbSQL = glbSQL & """" & "Dedução: Contribuição previdenciária oficial" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Dedução-PO" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        glbSQL = glbSQL & ", ""RRARTPO"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 4, "        'cdTopico
        glbSQL = glbSQL & """" & "Dedução: Pensão alimentícia" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Dedução-PA" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        glbSQL = glbSQL & ", ""RRARTPA"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 5, "        'cdTopico
        glbSQL = glbSQL & """" & "Imposto sobre a renda retido na fonte" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA IRRF" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        glbSQL = glbSQL & ", ""RRARTIRF"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 6, "        'cdTopico
        glbSQL = glbSQL & """" & "Rendimentos isentos de pensão, proventos de apos. ou reforma por moléstia grave ou apos. ou reforma por acid. de serviço" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Rend. isentos" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        glbSQL = glbSQL & ", ""RRARIMOG"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub

        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2012, "        'DtAnoBase
        glbSQL = glbSQL & "6, 7, "        'cdTopico
        glbSQL = glbSQL & """" & "Quantidade de meses" & """, "        'dsTopico
        glbSQL = glbSQL & """" & "RRA-Qt. de meses" & """, "        'naTopico
        glbSQL = glbSQL & """" & "S" & """, "        'inImpressao
        glbSQL = glbSQL & """" & "S" & """"        'inIRRF
        ' Subtopic 6,7 describes a number of months rather than an amount, yet it is flagged like
        ' the amount rows ('S','S') and gets its own code, RRAQTMES.
        glbSQL = glbSQL & ", ""RRAQTMES"""        'cdTipoRegistro
        glbSQL = glbSQL & ", 0"        'cdOperadora
        glbSQL = glbSQL & ")"
        ' This is the last checked insert. From here on a failure goes unnoticed again, because
        ' topic 7 returns to the unchecked pattern.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then Exit Sub


        '7            Informações Complementares
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Heading row of topic 7, in the same blank-flag form as the headings of topics 3 to 5.
        glbSql2 = " VALUES(2012,7,0,'Informações Complementares','Informações Compl.',' ',' ',' ')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Row 7,1 is the only subtopic under topic 7 and the last row inserted. Its code OPSE
        ' follows neither the RT/RI nor the RRA pattern.
        glbSql2 = " VALUES(2012,7,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','S','OPSE')"
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)


    End Sub


End Module
