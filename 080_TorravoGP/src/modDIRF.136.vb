' Fills the DirfTopico table with the base-year 2011 layout of topics and subtopics, sending one
' INSERT per row for topics 3, 4, 5, 6 and 7. Each statement is built in the shared strings
' glbSql1/glbSql2 or glbSQL and passed to supCreateRecordset, along with the shared company
' database, ODBC and platform values. The inserts for topics 3 to 5 run one after another whatever
' their outcome. The topic 6 rows form a nested chain in which each insert runs only if the
' previous result passes a check. The topic 7 rows sit at the deepest point of that chain, so
' where a row is placed in the nesting decides whether it runs.
Imports SULibrary

Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing, so no failure is reported to the caller. It
    ''' overwrites glbSql1, glbSql2 and glbSQL, and their earlier contents are lost. No lookup for
    ''' existing 2011 rows is made first. A repeated call sends the same inserts again, and the
    ''' outcome then depends on the table's own constraints.
    ''' </summary>
    Public Sub subInsertDirfTopico2011()
        ' Receives the negated result of every insert for topics 3, 4, 5 and 7. Each call
        ' overwrites it and no branch reads it, so one failed row here does not stop the rows
        ' after it.
        Dim a As Boolean

        ' Every row in this style fills eight columns in this order: base year, topic, subtopic,
        ' long description, short name, print flag, IRRF flag and register type code. Text values
        ' are wrapped in single quotes inside the VB string.
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopic 0 is a topic's heading row. It holds a single space in inImpressao, inIRRF and
        ' cdTipoRegistro, as do the headings (2011,4,0), (2011,5,0) and (2011,7,0). Detail rows
        ' use 'S' or 'N' in the two flag columns instead.
        glbSql2 = " VALUES(2011,3,0,'Rendimentos Tributáveis, Imposto de Renda Retido na Fonte','Rendimentos Tribut.',' ',' ',' ')"
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined text reads
        ' "...cdTipoRegistro)  VALUES(...)". The second argument here is 128, while the topic 6
        ' chain below passes 0.
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The code RTRT marks the total-income row. The same code is used again at (2011,5,3) for
        ' the 13th-salary gross income, so a search by register type alone finds two 2011 rows,
        ' and cdTopico is needed to tell them apart.
        glbSql2 = " VALUES(2011,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','S','RTRT')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 3 detail rows 1 to 5 all print ('S'), carry IRRF 'S' and use codes that begin with
        ' RT.
        glbSql2 = " VALUES(2011,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S','RTPO')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S','RTPP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','S','RTPA')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RTIRF appears again at (2011,5,5) for tax withheld on the 13th salary.
        glbSql2 = " VALUES(2011,3,5,'Imposto Retido na Fonte','IRRF','S','S','RTIRF')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The deductions row does not print ('N') and has a blank register type, as does
        ' (2011,5,4). These two rows are told apart only by topic and subtopic.
        glbSql2 = " VALUES(2011,3,6,'Deduções','Deduções','N','S',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The dependants row is the last detail of topic 3 and also does not print. Its code RTDP
        ' is used again at (2011,5,6).
        glbSql2 = " VALUES(2011,3,7,'Dependentes','Dependentes','N','S','RTDP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 4 groups exempt and non-taxable income. Each detail row from 4,1 to 4,8 has both
        ' flags set to 'S' and a code that starts with RI.
        glbSql2 = " VALUES(2011,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RIP65 covers the exempt share of pensions at age 65 or over. It is a separate code from
        ' RIMOG at (2011,4,3), which the RRA chain below reuses.
        glbSql2 = " VALUES(2011,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','S','RIP65')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','S','RIDAC')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','S','RIMOG')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','S','RIL96')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','S','RIPTS')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Even though the description is only one word, this row is still printed and flagged for
        ' IRRF like its neighbours.
        glbSql2 = " VALUES(2011,4,6,'Indenizações','Indenizações','S','S','RIIRP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,4,7,'Outros(Especificar)','Outros','S','S','RIO')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' (2011,4,8) is the last row of topic 4. No other topic uses RIAP.
        glbSql2 = " VALUES(2011,4,8,'Abono Pecuniário','Abono Pecuniário','S','S','RIAP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Topic 5 holds two kinds of rows. Subtopics 1 and 2 print ('S'), have IRRF 'N' and no
        ' register code. Subtopics 3 to 9 do not print ('N'), but have IRRF 'S' and a code taken
        ' from topic 3.
        glbSql2 = " VALUES(2011,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The 13th-salary row is printed but carries a single-space register type, so a search by
        ' code cannot reach it.
        glbSql2 = " VALUES(2011,5,1,'Décimo Terceiro Salário','13º Salário','S','N',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' (2011,5,2) is the last printed row of topic 5. Every row after it in this topic has
        ' inImpressao 'N'.
        glbSql2 = " VALUES(2011,5,2,'Outros','Outros','S','N',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        '--INICIO VARIAVEIS 2011 --'
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' Subtopics 3 to 9 reuse the topic 3 codes in a different order: RTRT, blank, RTIRF, RTDP,
        ' RTPO, RTPP, RTPA. Topic 3 itself runs RTRT, RTPO, RTPP, RTPA, RTIRF, blank, RTDP.
        glbSql2 = " VALUES(2011,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S','RTRT')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S',' ')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' The code RTIRF matches (2011,3,5), and that row is printed, while this one is not.
        glbSql2 = " VALUES(2011,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S','RTIRF')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,5,6,'Dependentes 13° Salário','Dependentes 13°','N','S','RTDP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S','RTPO')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        ' RTPP matches (2011,3,3), which pairs the 13th-salary private pension row with the yearly
        ' one.
        glbSql2 = " VALUES(2011,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S','RTPP')"
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
        glbSql2 = " VALUES(2011,5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S','RTPA')"
        ' This is the last insert whose result nothing checks. Every statement after this point
        ' until topic 7 is gated.
        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        ' From here each statement is built in glbSQL one piece at a time. The column list adds a
        ' ninth column, cdOperadora, and every topic 6 row sets it to 0.
        glbSQL = "INSERT INTO DirfTopico ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "cdTopico, "
        glbSQL = glbSQL & "cdSubTopico, "
        glbSQL = glbSQL & "dsTopico, "
        glbSQL = glbSQL & "naTopico, "
        glbSQL = glbSQL & "inImpressao, "
        glbSQL = glbSQL & "inIRRF"
        glbSQL = glbSQL & ", cdTipoRegistro"
        ' cdOperadora appears only in the topic 6 statements. The eight-column inserts above and
        ' the topic 7 inserts below leave it out.
        glbSQL = glbSQL & ", cdOperadora"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "2011, "
        glbSQL = glbSQL & "6, 0, "
        ' Inside a VB string literal, """" gives one double-quote character, so each text value in
        ' this chain is wrapped in double quotes rather than the single quotes used elsewhere.
        glbSQL = glbSQL & """" & "Rendimentos Recebidos Acumuladamente - Art. 12-A da Lei nº 7.713, de 1988 (sujeitos à tributação exclusiva)" & """, "
        glbSQL = glbSQL & """" & "RRA" & """, "
        glbSQL = glbSQL & """" & "S" & """, "
        glbSQL = glbSQL & """" & "S" & """"
        glbSQL = glbSQL & ", " & """" & "RRA" & """"
        ' cdOperadora is written as the bare number 0, with no quotes.
        glbSQL = glbSQL & ", " & "0"
        glbSQL = glbSQL & ")"
        ' Not is applied to the returned value and the result is compared with 0. For a Boolean
        ' True, Not gives False, which equals 0, so the next insert runs. For False, Not gives
        ' True, which converts to -1 and fails the test. After the first failure, every later
        ' topic 6 row and both topic 7 rows are skipped, while the rows already sent for topics 3
        ' to 5 stay.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
            glbSQL = glbSQL & "2011, "
            glbSQL = glbSQL & "6, 1, "
            glbSQL = glbSQL & """" & "Total dos rendimentos tributáveis (inclusive férias e décimo terceiro salário)" & """, "
            glbSQL = glbSQL & """" & "RRA-Rend. Tribut." & """, "
            glbSQL = glbSQL & """" & "S" & """, "
            glbSQL = glbSQL & """" & "S" & """"
            ' Each topic 6 code is the prefix RRA joined to an existing code. For example, RTRT
            ' becomes RRARTRT here, and RTPO, RTPA, RTIRF and topic 4's RIMOG become RRARTPO,
            ' RRARTPA, RRARTIRF and RRARIMOG. RRADAJUD and RRAQTMES have no matching row above.
            glbSQL = glbSQL & ", " & """" & "RRARTRT" & """"
            glbSQL = glbSQL & ", " & "0"
            glbSQL = glbSQL & ")"
            ' This is the same check as the first gate. It is reached only when (2011,6,0) passed,
            ' so a failure at this depth leaves the heading row in place without its details.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                glbSQL = glbSQL & "2011, "
                glbSQL = glbSQL & "6, 2, "
                glbSQL = glbSQL & """" & "Exclusão: Despesas com a ação judicial" & """, "
                glbSQL = glbSQL & """" & "RRA-Exclusão-DJ" & """, "
                glbSQL = glbSQL & """" & "S" & """, "
                glbSQL = glbSQL & """" & "S" & """"
                ' The judicial-expense exclusion gets its own code, RRADAJUD, because topics 3 to
                ' 5 have no exclusion row whose code it could reuse.
                glbSQL = glbSQL & ", " & """" & "RRADAJUD" & """"
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & ")"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                    glbSQL = glbSQL & "2011, "
                    glbSQL = glbSQL & "6, 3, "
                    glbSQL = glbSQL & """" & "Dedução: Contribuição previdenciária oficial" & """, "
                    glbSQL = glbSQL & """" & "RRA-Dedução-PO" & """, "
                    glbSQL = glbSQL & """" & "S" & """, "
                    glbSQL = glbSQL & """" & "S" & """"
                    ' RRARTPO pairs this deduction with the yearly RTPO row at (2011,3,2) and the
                    ' 13th-salary RTPO row at (2011,5,7).
                    glbSQL = glbSQL & ", " & """" & "RRARTPO" & """"
                    glbSQL = glbSQL & ", " & "0"
                    glbSQL = glbSQL & ")"
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                        glbSQL = glbSQL & "2011, "
                        glbSQL = glbSQL & "6, 4, "
                        glbSQL = glbSQL & """" & "Dedução: Pensão alimentícia" & """, "
                        glbSQL = glbSQL & """" & "RRA-Dedução-PA" & """, "
                        glbSQL = glbSQL & """" & "S" & """, "
                        glbSQL = glbSQL & """" & "S" & """"
                        ' RRARTPA pairs this row with the RTPA rows at (2011,3,4) and (2011,5,9).
                        glbSQL = glbSQL & ", " & """" & "RRARTPA" & """"
                        glbSQL = glbSQL & ", " & "0"
                        glbSQL = glbSQL & ")"
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                            glbSQL = glbSQL & "2011, "
                            glbSQL = glbSQL & "6, 5, "
                            glbSQL = glbSQL & """" & "Imposto sobre a renda retido na fonte" & """, "
                            glbSQL = glbSQL & """" & "RRA IRRF" & """, "
                            glbSQL = glbSQL & """" & "S" & """, "
                            glbSQL = glbSQL & """" & "S" & """"
                            ' The withheld-tax row comes fifth in topic 6, matching RTIRF's place
                            ' as subtopic 5 of topic 3.
                            glbSQL = glbSQL & ", " & """" & "RRARTIRF" & """"
                            glbSQL = glbSQL & ", " & "0"
                            glbSQL = glbSQL & ")"
                            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                                glbSQL = glbSQL & "2011, "
                                glbSQL = glbSQL & "6, 6, "
                                glbSQL = glbSQL & """" & "Rendimentos isentos de pensão, proventos de apos. ou reforma por moléstia grave ou apos. ou reforma por acid. de serviço" & """, "
                                glbSQL = glbSQL & """" & "RRA-Rend. isentos" & """, "
                                glbSQL = glbSQL & """" & "S" & """, "
                                glbSQL = glbSQL & """" & "S" & """"
                                ' This is the only topic 6 row built from a topic 4 code: RIMOG
                                ' from (2011,4,3).
                                glbSQL = glbSQL & ", " & """" & "RRARIMOG" & """"
                                glbSQL = glbSQL & ", " & "0"
                                glbSQL = glbSQL & ")"
                                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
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
                                    glbSQL = glbSQL & "2011, "
                                    glbSQL = glbSQL & "6, 7, "
                                    ' Subtopic 7 is labelled as a count of months rather than an
                                    ' amount. It still has both flags set to 'S'.
                                    glbSQL = glbSQL & """" & "Quantidade de meses" & """, "
                                    glbSQL = glbSQL & """" & "RRA-Qt. de meses" & """, "
                                    glbSQL = glbSQL & """" & "S" & """, "
                                    glbSQL = glbSQL & """" & "S" & """"
                                    glbSQL = glbSQL & ", " & """" & "RRAQTMES" & """"
                                    glbSQL = glbSQL & ", " & "0"
                                    glbSQL = glbSQL & ")"
                                    ' The topic 7 rows below are inserted only after all eight
                                    ' topic 6 inserts, (2011,6,0) through (2011,6,7), have passed
                                    ' their checks.
                                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)) = 0 Then
                                        '--FIM VARIAVEIS 2011 --'
                                        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
                                        ' Topic 7 returns to the eight-column, single-quoted style
                                        ' with 128. Its results land in a and gate nothing, and
                                        ' the rows run only because they sit inside the deepest
                                        ' If.
                                        glbSql2 = " VALUES(2011,7,0,'Informações Complementares','Informações Compl.',' ',' ',' ')"
                                        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

                                        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
                                        ' (2011,7,1) is the last row the routine inserts. Its code
                                        ' OPSE follows none of the RT, RI or RRA patterns above.
                                        glbSql2 = " VALUES(2011,7,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','S','OPSE')"
                                        a = Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

End Module
