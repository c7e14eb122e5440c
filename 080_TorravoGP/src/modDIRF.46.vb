' Seeds the DirfTopico table with a fixed set of topic rows for one base year per routine, with
' 2001 and 2002 as the years here. Each routine runs a series of single-row INSERT statements in a
' fixed order. Each statement is built in the shared globals glbSql1 (column list) and glbSql2
' (VALUES clause) and executed through supCreateRecordset. Every call uses the same connection
' globals, so those must already point at the intended database before either routine runs. The
' two routines write identical topic, subtopic, text and flag values and differ only in dtAnoBase.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Inserts the 2001 topic set: groups 3, 4, 5 and 6, each with a heading row at cdSubTopico 0
    ''' followed by its numbered subtopics. Nothing here reads DirfTopico first. Calling it when
    ''' 2001 rows already exist sends the same inserts again, and the table's own constraints decide
    ''' whether they fail or duplicate.
    ''' </summary>
    Public Sub subInsertDirfTopico2001()

        ' glbSql1 is reassigned to the same column list before every statement, rather than set
        ' once. Because it is a shared global, other code that changes it between calls cannot
        ' leak a different column list into these inserts.
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Heading row for group 3. Heading rows carry a single space in both inImpressao and
        ' inIRRF, while subtopic rows carry 'S' or 'N'. Any code that separates headings from
        ' items can test those flags for a blank value.
        glbSql2 = " VALUES(2001,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"

        ' The If has an empty body, so the Boolean result only lets the call be written as an
        ' expression. A failed insert does not stop the routine, and the next statement still
        ' runs. Snapshot is the recordset type passed on every call, even though these statements
        ' return no rows.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' In the first subtopic rows of a group, the pattern is inImpressao 'S' with inIRRF 'N'.
        ' For example, 3/1 'Total Rendimentos' is printed but not flagged as IRRF. Only a few rows
        ' below depart from this pattern.
        glbSql2 = " VALUES(2001,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' 3/5 is the only row in group 3 with 'S' in both flags. Here the printed withheld-tax
        ' line and the IRRF flag coincide.
        glbSql2 = " VALUES(2001,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Group 4 heading, with both flags blank as for every heading. The short label text is
        ' stored exactly as written, so lookups by naTopico must match this spelling.
        glbSql2 = " VALUES(2001,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The short label ends with a trailing space, 'Lucro e Dividendo '. The value is quoted
        ' literally, so the space is stored and any comparison on naTopico has to include it or
        ' trim.
        glbSql2 = " VALUES(2001,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The long description itself contains commas. They sit inside the single-quoted literal,
        ' so they do not split the VALUES list. An apostrophe in a new description would end the
        ' literal early unless it is doubled.
        glbSql2 = " VALUES(2001,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,4,6,'Indenizações','Indenizações','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,4,7,'Outros(Especificar)','Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Group 5 heading. Group 5 mixes printed rows (5/1, 5/2 with 'S','N') and non-printed IRRF
        ' rows (5/3 to 5/5 with 'N','S').
        glbSql2 = " VALUES(2001,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,5,2,'Outros','Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' From 5/3 onward the flags flip to inImpressao 'N', inIRRF 'S'. These rows are stored for
        ' the IRRF side but are not marked for printing. For 2001 the rows with inIRRF 'S' are
        ' 3/5, 5/3, 5/4, 5/5 and 3/6.
        glbSql2 = " VALUES(2001,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' 'Imposto Retido 13º ' also keeps a trailing space. All short labels written by these
        ' routines are at most 20 characters long. 'Diárias e Ajuda Cust', for example, is exactly
        ' 20.
        glbSql2 = " VALUES(2001,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Group 6 heading, followed by a single subtopic, 6/1. Group 6 is the last heading
        ' inserted.
        glbSql2 = " VALUES(2001,6,0,'Informações Complementares','Informações Compl.',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2001,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 3/6 is inserted last, after group 6, although it belongs to group 3. Rows here
        ' arrive out of key order, so anything reading DirfTopico must sort by cdTopico and
        ' cdSubTopico itself. 3/6 has the same 'N','S' flag pair as the 13th-salary rows.
        glbSql2 = " VALUES(2001,3,6,'Deduções','Deduções','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Inserts the 2002 topic set. It has the same 22 rows, order, texts and flags as the 2001
    ''' routine, with dtAnoBase 2002. A change to one year's topics has to be repeated here if both
    ''' years should stay the same.
    ''' </summary>
    Public Sub subInsertDirfTopico2002()

        ' Same rebuilt column list as in the 2001 routine. Only the year literal at the start of
        ' each VALUES clause differs between the two routines.
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"

        ' Result ignored as before, so a missing 2002 row leaves no trace here. Any later step
        ' that expects the full set has to check the table itself.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' 3/5 keeps both flags 'S', matching the 2001 row. This keeps the IRRF and print treatment
        ' of withheld tax the same across the two years.
        glbSql2 = " VALUES(2002,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Same literal as 2001, including the trailing space in 'Lucro e Dividendo '. Keeping both
        ' years' labels identical lets a lookup by naTopico work for either dtAnoBase.
        glbSql2 = " VALUES(2002,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,6,'Indenizações','Indenizações','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,4,7,'Outros(Especificar)','Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,5,2,'Outros','Outros','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The 2002 rows 5/3, 5/4 and 5/5 repeat the 'N','S' flag pair.
        glbSql2 = " VALUES(2002,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Group 6 heading for 2002 with blank flags, then its one subtopic 6/1.
        glbSql2 = " VALUES(2002,6,0,'Informações Complementares','Informações Compl.',' ',' ')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2002,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' As in 2001, 3/6 comes after every other row of the year. The final insert order is 3/0
        ' to 3/5, 4/0 to 4/7, 5/0 to 5/5, 6/0, 6/1, then 3/6, which is 22 statements in all.
        glbSql2 = " VALUES(2002,3,6,'Deduções','Deduções','N','S')"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

    End Sub

End Module
