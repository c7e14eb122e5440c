' Seeds the DirfTopico table with a fixed topic layout for two base years, 1999 and 2000, by
' running one INSERT per row. A single sub does all the work. For each row it rebuilds the column
' list in glbSql1, puts the literal values in glbSql2, and passes the joined text to
' supCreateRecordset against the company database. Each base year gets 23 rows over topics 3 to 6:
' sub-topic 0 is a heading row with blank flags, and higher sub-topics carry 'S' or 'N' in
' inImpressao and inIRRF. Rows are not inserted in key order, and no statement depends on an
' earlier one having succeeded.
Imports SULibrary

Module modDIRF


   ''' <summary>
   ''' Runs 46 independent INSERT statements, 23 per base year, in a fixed sequence. Nothing here
   ''' deletes or looks up existing rows first, so what a second call does depends only on the
   ''' constraints defined on DirfTopico: it either duplicates rows or fails on inserts. glbSql1 and
   ''' glbSql2 are not declared in this sub, so after it returns they still hold the text of the
   ''' last INSERT, the (2000,3,6) row.
   ''' </summary>
   Public Sub subInsertDirfTopico()


      ' The column list is identical for every statement. The values in glbSql2 must stay in this
      ' order: base year, topic, sub-topic, long description, short name, print flag, IRRF flag.
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Sub-topic 0 is the heading of topic 3. Heading rows in both years store a single space in
      ' both flags rather than 'S' or 'N'. glbSql1 ends in a space and glbSql2 starts with one, so
      ' the joined text has two spaces before VALUES, which SQL accepts.
      glbSql2 = " VALUES(1999,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"

      ' The Boolean result is negated and tested, but the Then branch is empty. A False result
      ' therefore changes nothing, the next INSERT still runs, and the caller gets no indication
      ' of which rows were written.
      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Detail rows use 'S' or 'N' flags. In 1999 every detail row has inIRRF 'N' except (3,5),
      ' the withholding tax row added at the end of this year's block.
      glbSql2 = " VALUES(1999,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Text values are embedded as single-quoted SQL literals. A description that itself
      ' contained an apostrophe would need it doubled to keep the statement valid.
      glbSql2 = " VALUES(1999,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The short name abbreviates the long description. Every short name in this sub is 20
      ' characters or fewer; for example, 'Pensão,Prov.Aposent.' is exactly 20.
      glbSql2 = " VALUES(1999,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Sub-topic 6 of topic 3 is a total row with inImpressao 'N'. Sub-topic 5 of this topic is
      ' only inserted after topic 6, so (3,5) arrives as the 23rd row of the 1999 block and
      ' insertion order is not key order.
      glbSql2 = " VALUES(1999,3,6,'Deduções (Total)','Deduções (Total)','N','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If


      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' In 1999 topic 4 has detail sub-topics 1 to 7, with Salário Família at 4,1. The 2000 block
      ' drops that row, moves the next five items down by one, puts Indenizações at 4,6 and keeps
      ' Outros at 4,7. The same cdSubTopico can therefore name different items in different years.
      glbSql2 = " VALUES(1999,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Salário Família is inserted only for base year 1999.
      glbSql2 = " VALUES(1999,4,1,'Salário Família','Salário Família','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The same description reappears in the 2000 block under sub-topic 1 instead of 2.
      glbSql2 = " VALUES(1999,4,2,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,4,3,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,4,4,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The short name is stored exactly as written, including the trailing space inside the
      ' quotes, and the 2000 row repeats it the same way. Any comparison on naTopico has to match
      ' that space.
      glbSql2 = " VALUES(1999,4,5,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The commas inside this description belong to the quoted literal, not to the VALUES list,
      ' so the statement still supplies exactly seven values.
      glbSql2 = " VALUES(1999,4,6,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Outros closes topic 4 at sub-topic 7 in both base years.
      glbSql2 = " VALUES(1999,4,7,'Outros(Especificar)','Outros','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Heading row for topic 5 with blank flags. Its detail rows 1 and 2 are printable, while
      ' rows 3 to 5, inserted after topic 6, are stored with inImpressao 'N'.
      glbSql2 = " VALUES(1999,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The 1999 long description ends in '(Líquido)'. The 2000 row with the same key leaves that
      ' word out.
      glbSql2 = " VALUES(1999,5,1,'Décimo Terceiro Salário(Líquido)','13º Salário','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,5,2,'Outros','Outros','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If


      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Topic 6 holds a single detail row per year, (6,1), for medical expenses.
      glbSql2 = " VALUES(1999,6,0,'Informações Complementares','Informações Compl.',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,6,1,'Despesas Médicas','Despesas Médicas','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      'Parte SEQÜÊNCIA - Campo 03
      'Rendimento Bruto 13º Salário
      '------------------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The VALUES text is split over two source lines with a line continuation. The concatenation
      ' yields the same literal as writing it on one line.
      glbSql2 = " VALUES(1999,5,3,'Rendimento Bruto 13º Salário'," & _
                "'Rendimento Bruto','N','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If
      'Deduções 13º Salário
      '--------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Built in three appends instead of one expression. The final text is "
      ' VALUES(1999,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','N')", where the short
      ' name equals the long one at 20 characters.
      glbSql2 = " VALUES(1999,5,4,'Deduções 13º Salário',"
      glbSql2 = glbSql2 & "'Deduções 13º Salário',"
      glbSql2 = glbSql2 & "'N','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If
      'Imposto Retido 13º Salário
      '---------------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(1999,5,5,'Imposto Retido 13º Salário',"
      ' The short name 'Imposto Retido 13º ' ends in a space. The two literals joined by & give
      ' the same closing "'N','N')" as the other rows.
      glbSql2 = glbSql2 & "'Imposto Retido 13º '," & "'N','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' (3,5) is the only 1999 row with inIRRF 'S'. It is the last insert of the 1999 block, after
      ' the three 13º rows of topic 5.
      glbSql2 = " VALUES(1999,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If
      '---------------------------------------------
      '   Segunda Parte - Ano-Calendário de 2000
      '---------------------------------------------

      glbSql1 = "INSERT INTO DirfTopico(" & _
               "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The continuation splits the long description into two pieces. The space before the closing
      ' quote of the first piece keeps "Deduções e" apart, so the result equals the 1999 heading
      ' text.
      glbSql2 = " VALUES(2000,3,0,'Rendimentos Tributáveis, Deduções " & _
                "e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"
      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' From here the 2000 block repeats the topic 3 rows with dtAnoBase 2000. In this year (3,5)
      ' follows (3,4) directly, while (3,6) is moved to the very end of the sub.
      glbSql2 = " VALUES(2000,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' As in 1999, the withholding tax row is the topic 3 detail flagged 'S' in both inImpressao
      ' and inIRRF.
      glbSql2 = " VALUES(2000,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      'Rendimentos Isentos e Não Tributáveis
      '-------------------------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Heading row for topic 4 in 2000, with the same short name text as the 1999 heading.
      glbSql2 = " VALUES(2000,4,0,'Rendimentos Isentos e Não Tributáveis'," & _
                "'Rendidentos Isentos',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' In 2000 sub-topic 1 holds what sub-topic 2 held in 1999. The same key maps to a different
      ' description depending on dtAnoBase.
      glbSql2 = " VALUES(2000,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Indenizações is inserted only for base year 2000. It takes sub-topic 6, which in 1999
      ' belonged to the payments-to-owner row.
      glbSql2 = " VALUES(2000,4,6,'Indenizações','Indenizações','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,4,7,'Outros(Especificar)','Outros','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,5,2,'Outros','Outros','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If


      'Rendimento Bruto 13º Salário
      '------------------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' In 2000 the three 13º rows (5,3) to (5,5) keep inImpressao 'N' but switch inIRRF to 'S',
      ' while in 1999 they store 'N' in both. Filtering on inIRRF = 'S' therefore returns one row
      ' for 1999, (3,5), and five for 2000: (3,5), (5,3), (5,4), (5,5) and (3,6).
      glbSql2 = " VALUES(2000,5,3,'Rendimento Bruto 13º Salário'," & _
                "'Rendimento Bruto','N','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If
      'Deduções 13º Salário
      '--------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Same three-step build as the 1999 row; only the year and the final flag differ.
      glbSql2 = " VALUES(2000,5,4,'Deduções 13º Salário',"
      glbSql2 = glbSql2 & "'Deduções 13º Salário',"
      glbSql2 = glbSql2 & "'N','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If
      'Imposto Retido 13º Salário
      '---------------------------
      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      glbSql2 = " VALUES(2000,5,5,'Imposto Retido 13º Salário',"
      ' As in 1999, the short name keeps its trailing space, and only the last flag changes to
      ' 'S'.
      glbSql2 = glbSql2 & "'Imposto Retido 13º '," & "'N','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Heading row for topic 6 in 2000, with blank flags like the other headings.
      glbSql2 = " VALUES(2000,6,0,'Informações Complementares','Informações Compl.',' ',' ')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If


      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' The 2000 medical row uses a wider long description but keeps the short name 'Despesas
      ' Médicas'.
      glbSql2 = " VALUES(2000,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If

      glbSql1 = "INSERT INTO DirfTopico(" & _
                "dtAnoBase,cdTopico,cdSubTopico,dsTopico," & _
                "naTopico,inImpressao,inIRRF) "

      ' Last insert of the sub. For 2000, (3,6) is named 'Deduções' rather than 'Deduções (Total)'
      ' and has inIRRF 'S', unlike 1999. inImpressao is 'N' in both years.
      glbSql2 = " VALUES(2000,3,6,'Deduções','Deduções','N','S')"

      If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
         glbDatabaseEmpresaODBC, TipoRecordset.rdsCmdFldNoUpdate, glbPlataforma) Then
      End If


   End Sub
End Module
