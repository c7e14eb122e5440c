' Seeds the DirfTopico table with the base-year 2009 layout for topics 3 through 6 and their
' numbered subtopics, one INSERT per row. Each statement is built from two shared module-level
' strings. glbSql1 holds the fixed column list and glbSql2 holds the VALUES clause. Their
' concatenation is passed to supCreateRecordset with the company database globals. Rows are
' written one at a time in call order, and this code does no existence check, so every call
' attempts the whole set again.
Imports SULibrary

Partial Module modDIRF

   ''' <summary>
   ''' Takes no parameters and returns nothing. It relies on glbDataBaseEmpresa,
   ''' glbDatabaseEmpresaODBC and glbPlataforma being set before the call, and it issues 28
   ''' independent inserts: 8 for topic 3, 8 for topic 4, 10 for topic 5 and 2 for topic 6.
   ''' </summary>
   Sub subInsertDirfTopico2009()

      ' The column list is the same for every row, so glbSql1 is reassigned to the same text
      ' before each VALUES clause. A new column must be added to every copy of this list and, in
      ' the same position, to every VALUES list.
      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Subtopic 0 is the heading row of a topic. It has the long and short titles but a single
      ' space, not 'S' or 'N', in both inImpressao and inIRRF; topics 4, 5 and 6 below follow the
      ' same pattern.
      glbSql2 = " VALUES(2009,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"

      ' The trailing space of glbSql1 and the leading space of glbSql2 keep the column list's
      ' closing parenthesis apart from VALUES. The 128 and TipoRecordset.V arguments are the same
      ' on every call in this routine.
      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Detail rows carry 'S' or 'N' in inImpressao and inIRRF. Within topic 3, subtopic 1 alone
      ' is 'S','N', subtopics 2 to 5 are 'S','S', and subtopics 6 and 7 are 'N','S'.
      glbSql2 = " VALUES(2009,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Subtopic 7 is inserted before subtopic 6, which comes after the topic 6 rows. A row's
      ' place in the topic is given by its cdTopico and cdSubTopico values, not by the order of
      ' these calls.
      glbSql2 = " VALUES(2009,3,7,'Dependentes','Dependentes','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Text values are embedded as SQL string literals between single quotes. Any apostrophe
      ' added to a description or short name must be doubled, or the statement will not parse.
      glbSql2 = " VALUES(2009,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Every topic 4 detail row is 'S','N'. The naTopico short names in this routine keep to 20
      ' characters; 'Parcela Isenta Prov.' and 'Diárias e Ajuda Cust' are exactly 20, so new short
      ' names should stay within that length to match.
      glbSql2 = " VALUES(2009,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,6,'Indenizações','Indenizações','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,4,7,'Outros(Especificar)','Outros','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Topic 5 splits into two groups. Subtopics 1 and 2 are 'S','N' like the topic 4 rows, while
      ' subtopics 3 through 9 are 'N','S' like topic 3's subtopics 6 and 7.
      glbSql2 = " VALUES(2009,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,2,'Outros','Outros','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,6,'Dependentes 13° Salário','Dependentes 13°','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' Topic 6 gets only its heading row and one 'S','N' detail row in this routine.
      glbSql2 = " VALUES(2009,6,0,'Informações Complementares','Informações Compl.',' ',' ')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      glbSql2 = " VALUES(2009,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"

      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

      glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
      ' This row completes topic 3: only after this last insert does the table hold all of topic
      ' 3's subtopics 0 to 7.
      glbSql2 = " VALUES(2009,3,6,'Deduções','Deduções','N','S')"

      ' After this call, glbSql1 and glbSql2 still hold this last statement's text, because
      ' nothing here clears the shared strings.
      Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.V, glbPlataforma)

   End Sub

End Module
