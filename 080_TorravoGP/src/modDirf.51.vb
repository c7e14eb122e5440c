' Seeds the DirfTopico table with one fixed set of topic rows per base year, 2006 and 2005, by
' running a hard-coded INSERT per row. Each row is first built into the shared globals glbSql1 and
' glbSql2 and then handed to supCreateRecordset along with the company database globals, so those
' two strings are overwritten step by step and hold the last statement when a sub returns. Rows
' form a two-level key of cdTopico and cdSubTopico, where subtopic 0 is a heading row. The last
' sub runs two other seeding subs in a fixed order.
Imports SULibrary

Module modDIRF

  ''' <summary>
  ''' Issues 23 inserts for base year 2006: topic 3 gets subtopics 0 to 6, topic 4 gets 0 to 7,
  ''' topic 5 gets 0 to 5 and topic 6 gets 0 to 1. Nothing here checks whether rows for 2006 already
  ''' exist, so a second call sends the same 23 statements again, and whether they fail or duplicate
  ''' depends on the table's own keys. A failing insert has no handling in this sub, so its effect
  ''' is whatever supCreateRecordset does on error.
  ''' </summary>
  Sub subInsertDirfTopico2006()

    'InsertDirfTopico2006
    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Subtopic 0 rows are the headings of each topic and carry a single space in both inImpressao
    ' and inIRRF instead of 'S' or 'N'. Code that reads these flags should expect three possible
    ' values.
    glbSql2 = " VALUES(2006,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"
    ' Every call in this module passes the same arguments apart from the SQL text, so adding a row
    ' only means writing new glbSql1/glbSql2 values and repeating this call unchanged. glbSql1
    ' ends in ") " and glbSql2 starts with " VALUES", so the joined text reads "...inIRRF)
    ' VALUES(2006,3,0,...)" with a double space, which the SQL parser ignores.
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    ' glbSql1 is reassigned to the same column list before every row. Each statement therefore
    ' stands on its own, and reordering or deleting a block cannot leave a stale prefix behind.
    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Values are placed straight into single-quoted SQL literals. None of the texts here holds an
    ' apostrophe, and any new text that does must have it doubled or the statement breaks.
    glbSql2 = " VALUES(2006,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Accented characters and the mention of another field in the description are part of the
    ' stored text and go to the database unchanged.
    glbSql2 = " VALUES(2006,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Of the topic 3 rows, this is the only one with both flags 'S'. Rows 3,1 to 3,4 are 'S','N',
    ' and the later row 3,6 is 'N','S'.
    glbSql2 = " VALUES(2006,3,5,'Imposto Retido na Fonte','IRRF','S','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Descriptions can be long, but each naTopico short name in this module is at most 20
    ' characters. Several, such as 'Parcela Isenta Prov.', stop at exactly 20, so new short names
    ' should stay within that length to match the existing rows.
    glbSql2 = " VALUES(2006,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' The trailing space in 'Lucro e Dividendo ' is stored as written. A lookup comparing naTopico
    ' exactly must include it.
    glbSql2 = " VALUES(2006,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,4,6,'Indenizações','Indenizações','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' 4,7 is the highest subtopic under topic 4, which makes topic 4 the largest group with eight
    ' rows including its heading.
    glbSql2 = " VALUES(2006,4,7,'Outros(Especificar)','Outros','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)


    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Topic 5 starts its own heading row with blank flags, like topics 3, 4 and 6.
    glbSql2 = " VALUES(2006,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,5,2,'Outros','Outros','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Rows 5,3 to 5,5 reverse the usual pattern to 'N','S', while 5,1 and 5,2 above them are
    ' 'S','N'. Topic 5 therefore mixes both flag combinations under one heading.
    glbSql2 = " VALUES(2006,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Topic 6 has only this heading and a single detail row, 6,1.
    glbSql2 = " VALUES(2006,6,0,'Informações Complementares','Informações Compl.',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2006,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' Row 3,6 is issued after topic 6, so the statements do not follow key order. Any reader
    ' needing topic order must sort by cdTopico and cdSubTopico rather than rely on insertion
    ' order.
    glbSql2 = " VALUES(2006,3,6,'Deduções','Deduções','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

  End Sub

  ''' <summary>
  ''' Sends the same 23 rows as the 2006 sub, with the same descriptions, short names, flags and
  ''' statement order, and only dtAnoBase changed to 2005. A change to one year's row set has to be
  ''' copied by hand into the other if both are to stay alike.
  ''' </summary>
  Sub subInsertDirfTopico2005()

    'InsertDirfTopico2005
    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' The base year is written as a literal in every VALUES clause rather than taken from a
    ' variable. Every one of the 23 statements has to be edited to change it.
    glbSql2 = " VALUES(2005,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' As in 2006, 3,5 is the only topic 3 row with both flags set to 'S'.
    glbSql2 = " VALUES(2005,3,5,'Imposto Retido na Fonte','IRRF','S','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' 'Rendidentos Isentos' is carried over as the same short name used for 2006, so both years
    ' store identical text for heading 4,0.
    glbSql2 = " VALUES(2005,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,6,'Indenizações','Indenizações','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,4,7,'Outros(Especificar)','Outros','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)


    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' This is the 2005 heading for topic 5, with blank flags like every subtopic 0 row.
    glbSql2 = " VALUES(2005,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,5,2,'Outros','Outros','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' 5,3 to 5,5 again use 'N','S', the same split as in 2006.
    glbSql2 = " VALUES(2005,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' This is the 2005 heading for topic 6, followed by its single detail row 6,1.
    glbSql2 = " VALUES(2005,6,0,'Informações Complementares','Informações Compl.',' ',' ')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    glbSql2 = " VALUES(2005,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

    glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
    ' As in 2006, 3,6 comes last, after topic 6, so this year's rows are also out of key order.
    glbSql2 = " VALUES(2005,3,6,'Deduções','Deduções','N','S')"
    supCreateRecordset((glbSql1 & glbSql2), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

  End Sub

  ''' <summary>
  ''' Runs two seeding subs in a fixed order and returns nothing itself. All of their effects come
  ''' from the called subs.
  ''' </summary>
  Sub subInsertDirfVerbaTopico()

    ' This runs to completion before the second call starts. If the first sub raises an error, the
    ' second is never reached, because this wrapper does no handling.
    subInsertDirfVerbaTopico1()
    ' This runs only after subInsertDirfVerbaTopico1 has returned. Anything it does that depends
    ' on rows from the first call relies on this order.
    subInsertDirfVerbaTopico2()

  End Sub


End Module
