' Seeds the DirfTopico table with the topic rows for base year 2007, one INSERT per topic and
' subtopic pair. The one method builds each statement in two shared globals, glbSql1 with the
' column list and glbSql2 with the VALUES clause. It passes their concatenation to
' supCreateRecordset along with the company database, ODBC connection and platform held in other
' globals. Rows fall under topic codes 3 to 6: subtopic 0 of each topic is a heading row whose two
' flag columns hold a single space, and the other rows carry 'S' or 'N'. Statements run in the
' order written, and none depends on the result of an earlier one.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modImpressora
Imports SULibrary.modImpressoraMatricial


Partial Module modDIRF

    ''' <summary>
    ''' Issues 28 inserts: eight under topic 3 (its subtopic 6 comes last), eight under topic 4, ten
    ''' under topic 5 and two under topic 6. Nothing checks whether 2007 rows already exist, so a
    ''' second call sends every insert again, and what happens to duplicates rests with the table.
    ''' </summary>
    Public Sub subInsertDirfTopico2007()

        ' glbSql1 and glbSql2 are module-wide, so this overwrites whatever a caller left in them.
        ' Only the VALUES part changes between inserts. Text values are SQL literals in single
        ' quotes, so any added text containing an apostrophe must have it doubled or the statement
        ' breaks.
        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Heading row of topic 3, with a single space in both flag columns. The fifth value,
        ' naTopico, is a short form of the description; every short form here is 20 characters or
        ' fewer, e.g. 'Diárias e Ajuda Cust' stops at exactly 20.
        glbSql2 = " VALUES(2007,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte'," & _
            "'Rendimentos Tribut.',' ',' ')"

        ' The Boolean result is tested but the Then branch is empty, so execution moves to the
        ' next insert whether this one succeeds or fails. Every call passes the same arguments
        ' apart from the SQL text.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' VALUES follows the glbSql1 column order: base year, topic, subtopic, description, short
        ' name, inImpressao, inIRRF. The pair 'S','N' used here is also used for every detail row
        ' of topics 4 and 6 and for subtopics 1 and 2 of topic 5.
        glbSql2 = " VALUES(2007,3,1,'Total dos Rendimentos (Inclusive Férias)'," & _
            "'Total Rendimentos','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopics 2 to 5 of topic 3 are the only rows set to 'S' in both flag columns.
        glbSql2 = " VALUES(2007,3,2,'Contribuição Previdencia Oficial'," & _
            "'Previdência Oficial','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,3,3,'Contribuição a Previdência Privada e ao " & _
            "Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,3,4,'Pensão Alimentícia (Informar o Beneficiário" & _
            " no campo 06)','Pensão Alimentícia','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,3,5,'Imposto Retido na Fonte'," & _
            "'IRRF','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 7 goes in before subtopic 6, which is added at the end of the sub. Each row
        ' carries its own codes, so insertion order does not change which topic or subtopic a row
        ' belongs to.
        glbSql2 = " VALUES(2007,3,7,'Dependentes'," & _
            "'Dependentes','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 4 begins here with its heading row, and subtopics 1 to 7 follow in order.
        glbSql2 = " VALUES(2007,4,0,'Rendimentos Isentos e Não Tributáveis'," & _
            "'Rendidentos Isentos',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The description is split across three literals, with its closing quote and comma inside
        ' the second one, so any edit to the split points must keep the quote pairs balanced.
        glbSql2 = " VALUES(2007,4,1,'Parcela Isenta dos Proventos de Aposentadoria," & _
            " Reserva, Reforma e Pensão (65 Anos ou mais)'," & _
            "'Parcela Isenta Prov.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,2,'Diárias e Ajuda de Custo'," & _
            "'Diárias e Ajuda Cust','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e " & _
            "Aposentadoria ou Reforma por Acidente em Serviço'," & _
            "'Pensão,Prov.Aposent.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)'," & _
            "'Lucro e Dividendo ','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados'," & _
            "'Valores Pagos ao Tit','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,6,'Indenizações'," & _
            "'Indenizações','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,4,7,'Outros(Especificar)'," & _
            "'Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The opening quote of the short name ends the first literal and its text starts the next
        ' one, so the stored value is 'Rend.Trib.Exclusiva' with no leading space.
        glbSql2 = " VALUES(2007,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','" & _
            "Rend.Trib.Exclusiva',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,1,'Décimo Terceiro Salário'," & _
            "'13º Salário','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,2,'Outros'," & _
            "'Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopics 3 to 9 of topic 5 are flagged 'N','S', the reverse of subtopics 1 and 2.
        glbSql2 = " VALUES(2007,5,3,'Rendimento Bruto 13º Salário'," & _
            "'Rendimento Bruto','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,4,'Deduções 13º Salário'," & _
            "'Deduções 13º Salário','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,5,'Imposto Retido 13º Salário'," & _
            "'Imposto Retido 13º ','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' This row and its short name use the degree sign ° where the other 13th-salary rows use
        ' the ordinal sign º, and the two are stored as different characters.
        glbSql2 = " VALUES(2007,5,6,'Dependentes 13° Salário'," & _
            "'Dependentes 13°','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,7,'Contribuição Previdência Oficial 13º Salário'," & _
            "'Cont.Prev. Ofic. 13º','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário'," & _
            "'Contr.Prev.FAPI 13º','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,5,9,'Pensão Alimentícia 13º Salário'," & _
            "'Pensão Alim. 13º','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 6 gets only a heading row and one detail row here.
        glbSql2 = " VALUES(2007,6,0,'Informações Complementares'," & _
            "'Informações Compl.',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2007,6,1,'Despesas Médicas-Odonto-Hospitalares'," & _
            "'Despesas Médicas','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico" & _
            "(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 3 subtopic 6 is inserted after topic 6, not between subtopics 5 and 7. Its 'N','S'
        ' flags match subtopic 7 of topic 3.
        glbSql2 = " VALUES(2007,3,6,'Deduções'," & _
            "'Deduções','N','S')"

        ' The sub returns nothing, so a caller cannot learn from it whether any of the 28 inserts
        ' failed.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

    End Sub

End Module
