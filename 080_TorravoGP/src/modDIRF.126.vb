' Seeds the DirfTopico table with a fixed list of topic rows, all sharing the same dtAnoBase
' literal and spread over cdTopico 3 to 6. For each row the sub writes the unchanged column list
' into glbSql1 and one VALUES clause into glbSql2, then passes their concatenation to
' supCreateRecordset along with the company database globals, so each row is sent on its own
' before the globals are overwritten for the next one. Each topic begins with a header row keyed
' by cdSubTopico 0, followed by its numbered subtopics. Nothing here checks for rows already
' present, so the result of a second run depends on the table's keys.
Imports SULibrary

Partial Module modDIRF


    '    Inclui Itens do Dirf 2010 ano base 2009 SCP 8122
    Public Sub subInsertDirfTopico2010()
        ' -----------------------------------------------------------------
        ' TÓPICO 3 - RENDIMENTOS TRIBUTÁVEIS, DEDUÇÕES E IMPOSTO RETIDO NA FONTE

        ' ITEM 1.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Header rows use cdSubTopico 0 and a single space, rather than 'S' or 'N', for
        ' inImpressao, inIRRF and cdTipoRegistro; the same pattern repeats at the start of topics
        ' 4, 5 and 6.
        glbSql2 = " VALUES(2010,3,0,'Rendimentos Tributáveis, Imposto de Renda Retido na Fonte','Rendimentos Tribut.',' ',' ',' ')"
        ' glbSql1 ends with a space and glbSql2 starts with one, so plain concatenation gives
        ' valid SQL; the other arguments are identical in every call in this sub.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The stored keys come from the VALUES list, not from the ITEM labels in the comments;
        ' here ITEM 1.1 is stored as topic 3, subtopic 1.
        glbSql2 = " VALUES(2010,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N','RTRT')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.2
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopics 2 to 5 of topic 3 all carry inImpressao 'S' and inIRRF 'S', while subtopic 1
        ' above carries 'S' and 'N'.
        glbSql2 = " VALUES(2010,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S','RTPO')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.3
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' All text is embedded in single-quoted SQL literals, so a description containing an
        ' apostrophe would end the literal early and the statement would fail.
        glbSql2 = " VALUES(2010,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S','RTPP')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.4
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' naTopico holds the short form of dsTopico; every short name in this sub is at most 20
        ' characters, and several are cut to exactly 20, such as 'Diárias e Ajuda Cust'.
        glbSql2 = " VALUES(2010,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','S','RTPA')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.5
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RTIRF is used again for the 13th-salary withheld tax in topic 5, subtopic 5, so
        ' cdTipoRegistro is not unique across rows.
        glbSql2 = " VALUES(2010,3,5,'Imposto Retido na Fonte','IRRF','S','S','RTIRF')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 1.7
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopic 6 of topic 3 is skipped here and inserted as the last statement of the sub, so
        ' topic 3 ends up with subtopics 1 to 7.
        glbSql2 = " VALUES(2010,3,7,'Dependentes','Dependentes','N','S','RTDP')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' -----------------------------------------------------------------
        ' TÓPICO 4 - RENDIMENTOS ISENTOS E NÃO TRIBUTÁVEIS

        ' ITEM 2.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 4 header; the ITEM 2.x labels from here on are one ahead of the stored
        ' cdSubTopico, for example ITEM 2.2 is stored as subtopic 1.
        glbSql2 = " VALUES(2010,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.2
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Every subtopic of topic 4 uses inImpressao 'S' and inIRRF 'N', each with its own
        ' RI-prefixed type code.
        glbSql2 = " VALUES(2010,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N','RIP65')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.3
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2010,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N','RIDAC')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.4
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The short name 'Pensão,Prov.Aposent.' is exactly 20 characters, the longest used in this
        ' sub.
        glbSql2 = " VALUES(2010,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N','RIMOG')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.5
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2010,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N','RIL96')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.6
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The commas inside this description sit within the quoted literal, so they do not split
        ' the VALUES list.
        glbSql2 = " VALUES(2010,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N','RIPTS')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.7
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2010,4,6,'Indenizações','Indenizações','S','N','RIIRP')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 2.8
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RIO closes topic 4 at subtopic 7, giving topic 4 seven subtopics plus its header.
        glbSql2 = " VALUES(2010,4,7,'Outros(Especificar)','Outros','S','N','RIO')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' -----------------------------------------------------------------
        ' TÓPICO 5 - RENDIMENTOS SUJEITOS À TRIBUTAÇÃO EXCLUSIVA (RENDIMENTO LÍQUIDO)

        ' ITEM 3.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 5 header, again with subtopic 0 and blank flag columns.
        glbSql2 = " VALUES(2010,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 3.2
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' This row reuses RTRT, the type code of topic 3, subtopic 1, so a lookup by
        ' cdTipoRegistro alone matches both rows.
        glbSql2 = " VALUES(2010,5,1,'Décimo Terceiro Salário','13º Salário','S','N','RTRT')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' ITEM 3.3
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' A single space as cdTipoRegistro, the same filler the header rows use, so this row has
        ' no type code of its own.
        glbSql2 = " VALUES(2010,5,2,'Outros','Outros','S','N',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' From subtopic 3 to 9 of topic 5 every row switches to inImpressao 'N' and inIRRF 'S',
        ' unlike subtopics 1 and 2.
        glbSql2 = " VALUES(2010,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2010,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The trailing space in the short name 'Imposto Retido 13º ' is part of the stored value.
        glbSql2 = " VALUES(2010,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S','RTIRF')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopics 5 to 9 of topic 5 reuse the type codes of topic 3 (RTIRF, RTDP, RTPO, RTPP,
        ' RTPA), pairing each 13th-salary row with its counterpart there.
        glbSql2 = " VALUES(2010,5,6,'Dependentes 13° Salário','Dependentes 13°','N','S','RTDP')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2010,5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S','RTPO')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' 'Contr.Prev.FAPI 13º' is 19 characters, inside the same 20-character range as the other
        ' short names.
        glbSql2 = " VALUES(2010,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S','RTPP')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Last row of topic 5, which has nine subtopics after its header.
        glbSql2 = " VALUES(2010,5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S','RTPA')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        ' -----------------------------------------------------------------
        ' TÓPICO 6 - INFORMAÇÕES COMPLEMENTARES

        ' ITEM 4.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 6 header; only one subtopic follows it in this sub.
        glbSql2 = " VALUES(2010,6,0,'Informações Complementares','Informações Compl.',' ',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' ITEM 4.1
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' OPSE is the only type code in this sub without the RT or RI prefix.
        glbSql2 = " VALUES(2010,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N','OPSE')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' This row belongs to topic 3, not topic 6, even though it comes after the topic 6 rows;
        ' its cdTopico and cdSubTopico values, not its place here, determine where it fits.
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Like subtopic 7 of topic 3, it carries inImpressao 'N', inIRRF 'S' and a blank type
        ' code.
        glbSql2 = " VALUES(2010,3,6,'Deduções','Deduções','N','S',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

End Module
