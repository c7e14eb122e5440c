' Seeds the DirfTopico table with the fixed topics and sub-topics for base year 2008, one INSERT
' statement per row. Each row loads the shared globals glbSql1 (column list) and glbSql2 (VALUES
' clause), then passes their concatenation to supCreateRecordset along with the company database
' globals and glbPlataforma. Rows are keyed by dtAnoBase, cdTopico and cdSubTopico. Sub-topic 0 of
' each topic holds the group heading with blank inImpressao and inIRRF, and the numbered
' sub-topics below it carry 'S' or 'N' flags.
Option Strict Off
Option Explicit On
Imports SULibrary.modSUSQL
Partial Module modDIRF

    ''' <summary>
    ''' Runs 28 INSERTs in sequence: 8 rows for topic 3, 8 for topic 4, 10 for topic 5 and 2 for
    ''' topic 6. Because glbSql1 and glbSql2 are overwritten for every row, only the last statement
    ''' remains in them when the sub returns. Nothing here checks whether 2008 rows already exist,
    ''' so a second call sends the same key values again, and the outcome depends on the table's
    ''' constraints.
    ''' </summary>
    Public Sub subInsertDirfTopico2008()

        ' The column list is reassigned identically before every row, so any block can be moved or
        ' removed without depending on the block before it.
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Values are spliced straight into the SQL text, so any new description containing an
        ' apostrophe must have it doubled inside the literal. Single-space flags and cdSubTopico 0
        ' mark this row as the topic 3 heading rather than a value line.
        glbSql2 = " VALUES(2008,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte','Rendimentos Tribut.',' ',' ')"
        ' The Boolean result is tested but the Then branch is empty, so a failed insert does not
        ' stop the routine, and the next row is still attempted. The 128 and dbReadOnly arguments
        ' are passed unchanged for every row.
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The last two values map to inImpressao and inIRRF in column order, so this row stores
        ' 'S' for inImpressao and 'N' for inIRRF.
        glbSql2 = " VALUES(2008,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI','Contrib.Prev.Priv.','S','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,3,5,'Imposto Retido na Fonte','IRRF','S','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The key jumps from 5 to 7 here. Sub-topic 6 of topic 3 is inserted at the very end of
        ' the routine, so insertion order differs from key order, and only sorting by cdSubTopico
        ' puts it between 5 and 7.
        glbSql2 = " VALUES(2008,3,7,'Dependentes','Dependentes','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Heading for topic 4, whose sub-topics 1 to 7 all use 'S','N'. The naTopico value is
        ' stored exactly as written.
        glbSql2 = " VALUES(2008,4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Every naTopico literal in this routine is at most 20 characters long. For example,
        ' 'Parcela Isenta Prov.' is exactly 20, while the dsTopico literals run much longer. New
        ' rows should keep the same short form.
        glbSql2 = " VALUES(2008,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The trailing space inside 'Lucro e Dividendo ' is part of the literal and is stored with
        ' it, as is the one in 'Imposto Retido 13º ' further down.
        glbSql2 = " VALUES(2008,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)','Lucro e Dividendo ','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,4,6,'Indenizações','Indenizações','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,4,7,'Outros(Especificar)','Outros','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Heading for topic 5, which has the most sub-topics here, numbered 1 through 9.
        glbSql2 = " VALUES(2008,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Sub-topics 1 and 2 of topic 5 use 'S','N', the same pattern as the topic 4 rows.
        glbSql2 = " VALUES(2008,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,2,'Outros','Outros','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Sub-topics 3 through 9 of topic 5, the 13º Salário breakdown lines, all use 'N','S', the
        ' reverse of sub-topics 1 and 2. Keep that split when editing this group.
        glbSql2 = " VALUES(2008,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,6,'Dependentes 13° Salário','Dependentes 13°','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 6 has only this heading and a single sub-topic below it.
        glbSql2 = " VALUES(2008,6,0,'Informações Complementares','Informações Compl.',' ',' ')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2008,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' This row belongs to topic 3 despite coming last. By key it sits between 3,5 and 3,7, and
        ' it shares their 'N','S' pattern with 3,7 ('Dependentes').
        glbSql2 = " VALUES(2008,3,6,'Deduções','Deduções','N','S')"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbReadOnly, glbPlataforma) Then
        End If

    End Sub

End Module
