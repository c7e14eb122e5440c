' Fills the DirfTopico table with a fixed list of topic and subtopic rows for the base years 2003
' and 2004, with one sub per year. Each sub builds a single-row INSERT for every row. The column
' list goes into the shared glbSql1 and the VALUES clause into the shared glbSql2. Their
' concatenation is passed to supCreateRecordset along with the company database globals and
' glbPlataforma. Because glbSql1 and glbSql2 are module-wide, they are overwritten for every row
' and hold only the last statement when a sub returns. Both subs insert the same 23 rows keyed by
' dtAnoBase, cdTopico and cdSubTopico; only the year and the description of subtopic 4,7 differ.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports System.DBNull
Imports System.Drawing.Color
Imports SUControls.CrystalReports.CRUtil
Imports SULibrary.modSU

Partial Module modDIRF

	''' <summary>
	''' Writes the 2003 rows. Nothing here checks whether rows for 2003 already exist, so a second
	''' call sends the same keys again, and the database alone decides whether that fails or adds
	''' duplicates. No error is caught and no transaction is opened in this sub. If
	''' supCreateRecordset raises an error, the sub stops: the rows sent before it stay and the rows
	''' after it are never sent.
	''' </summary>
	Public Sub subInsertDirfTopico2003()

		'--- Aplicativo de Calculos ---'
		'************************************************************************
		'*                Sistema de Controle de Mao de Obra                    *
		'************************************************************************

		'Insere dados default para INSERT INTO DirfTopico
		'Modificacoes
		'------------
        '30/10/2009 - Conversao para vb.net e Versao 3.7.00

        Dim lngNumeroLinhas As Integer

        '--- Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 0 is the heading row of topic 3. Heading rows put a single space, not 'S' or
        ' 'N', into inImpressao and inIRRF, and the headings of topics 4, 5 and 6 follow the same
        ' pattern.
        glbSql2 = " VALUES(2003,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte'" & _
                 ",'Rendimentos Tribut.',' ',' ')"
        ' For this row the text sent is the column list followed by VALUES(2003,3,0,'Rendimentos
        ' Tributáveis, ...','Rendimentos Tribut.',' ',' '). The trailing space of glbSql1 and the
        ' leading space of glbSql2 keep the keywords apart. The 128, the two database arguments,
        ' the dynaset type and the platform are passed identically for every row, so a new row
        ' should copy this call unchanged. The result is stored in lngNumeroLinhas and replaced by
        ' each later call.
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Total dos Rendimentos (Inclusive Férias)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Text values are written as SQL string literals inside single quotes. None of these texts
        ' contains an apostrophe; any new text that does must have it doubled ('') or the
        ' statement will be malformed.
        glbSql2 = " VALUES(2003,3,1,'Total dos Rendimentos (Inclusive Férias)'" & _
                 ",'Total Rendimentos','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Contribuição Previdencia Oficial
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Here the VALUES clause is built in two steps by appending to glbSql2. The result is the
        ' same single string the one-line form produces for the other rows, ending with the
        ' closing parenthesis.
        glbSql2 = " VALUES(2003,3,2,'Contribuição Previdencia Oficial',"
        glbSql2 = glbSql2 & "'Previdência Oficial','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' dsTopico carries the long description and naTopico a short name. In every row of this
        ' sub the short name is at most 20 characters; for example, 'Contrib.Prev.Priv.' has 18. A
        ' new short name kept within that length matches the existing rows.
        glbSql2 = " VALUES(2003,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI'" & _
                 ",'Contrib.Prev.Priv.','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Pensão Alimentícia
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)'" & _
                 ",'Pensão Alimentícia','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Imposto Retido na Fonte
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 3,5 is the only row in this sub with 'S' in both inImpressao and inIRRF.
        ' Subtopics 3,1 to 3,4 use 'S','N', and the 3,6 row added at the end uses 'N','S'.
        glbSql2 = " VALUES(2003,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimentos Isentos e Não Tributáveis
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 4 is the largest group, with subtopics 0 to 7 inserted in ascending order. Each
        ' detail row in it uses 'S','N'.
        glbSql2 = " VALUES(2003,4,0,'Rendimentos Isentos e Não Tributáveis'" & _
                 ",'Rendidentos Isentos',' ',' ')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)'" & _
                 ",'Parcela Isenta Prov.','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Diárias e Ajuda de Custo
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,4,2,'Diárias e Ajuda de Custo'" & _
                 ",'Diárias e Ajuda Cust','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The commas inside the quoted description are part of the literal and do not split
        ' values; only the commas outside the quotes separate the seven columns. The short name
        ' 'Pensão,Prov.Aposent.' is exactly 20 characters.
        glbSql2 = " VALUES(2003,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço'," & _
                 "'Pensão,Prov.Aposent.','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The short name 'Lucro e Dividendo ' ends with a space that is stored as written, so any
        ' exact match on naTopico must include it. 'Imposto Retido 13º ' in topic 5 has the same
        ' trailing space.
        glbSql2 = " VALUES(2003,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)'," & _
                 "'Lucro e Dividendo ','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' 'Valores Pagos ao Tit' is cut to exactly 20 characters, in line with the other short
        ' names in this list.
        glbSql2 = " VALUES(2003,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados'," & _
                 "'Valores Pagos ao Tit','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Indenizações
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,4,6,'Indenizações'," & _
                 "'Indenizações','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Outros(Especificar)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' In 2003, subtopic 4,7 has the description 'Outros(Especificar)'. This is the one
        ' dsTopico that the 2004 sub replaces; the short name stays 'Outros' in both years.
        glbSql2 = " VALUES(2003,4,7,'Outros(Especificar)','Outros','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 5 has subtopics 0 to 5. Subtopics 1 and 2 use 'S','N', while 3 to 5 use 'N','S'.
        glbSql2 = " VALUES(2003,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)'" & _
                 ",'Rend.Trib.Exclusiva',' ',' ')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Décimo Terceiro Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' '13º' contains the ordinal sign, a non-ASCII character like the accented letters
        ' throughout these texts. The stored text matches what is written here only if the
        ' database and the connection keep these characters unchanged.
        glbSql2 = " VALUES(2003,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Outros
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 5,2 repeats the text 'Outros' used as the short name of 4,7. The two rows are
        ' told apart only by cdTopico and cdSubTopico, not by naTopico.
        glbSql2 = " VALUES(2003,5,2,'Outros','Outros','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimento Bruto 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopics 5,3, 5,4 and 5,5 all use inImpressao 'N' and inIRRF 'S'. This is the same pair
        ' as the 3,6 row sent at the end of the sub.
        glbSql2 = " VALUES(2003,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Deduções 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Imposto Retido 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2003,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Informações Complementares
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 6 has only this heading and subtopic 1.
        glbSql2 = " VALUES(2003,6,0,'Informações Complementares'," & _
                 "'Informações Compl.',' ',' ')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Despesas Médicas-Odonto-Hospitalares
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopic 6,1 is the last topic-6 row in both years and uses 'S','N'.
        glbSql2 = " VALUES(2003,6,1,'Despesas Médicas-Odonto-Hospitalares'," & _
                 "'Despesas Médicas','S','N')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Deducao 13
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' This row belongs to topic 3 but is sent last, after topic 6, so the insert sequence is
        ' not in key order. Where topic order matters, rows must be sorted by cdTopico and
        ' cdSubTopico rather than taken in the order they were added; by key this row falls
        ' between 3,5 and 4,0.
        glbSql2 = " VALUES(2003,3,6,'Deduções'," & _
                 "'Deduções','N','S')"
        lngNumeroLinhas = supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the 2004 rows with the same keys, flags and short names as the 2003 sub; only
    ''' dtAnoBase and the description of 4,7 change. Here the result of supCreateRecordset is not
    ''' kept: each call is made as a statement and its return value is discarded, as Visual Basic
    ''' allows for a function. The same limits as for 2003 apply: a repeated call sends the same
    ''' keys again, and an error part-way stops the sub with the earlier rows already sent.
    ''' </summary>
    Public Sub subInsertDirfTopico2004()

        '--- Aplicativo de Calculos ---'
        'Insere dados default para INSERT INTO DirfTopico
        'Modificacoes
        'Para 2004 no topico 4 o campo 7 dsTopico foi substituido de nome
        '------------

        '--- Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' dtAnoBase is written as the literal 2004 inside each VALUES clause, not taken from a
        ' variable. Preparing another year from this list means editing the year in all 23
        ' statements.
        glbSql2 = " VALUES(2004,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte'" & _
             ",'Rendimentos Tribut.',' ',' ')"
        ' glbSql1 is reassigned to the same column list before every row. The column order
        ' (dtAnoBase, cdTopico, cdSubTopico, dsTopico, naTopico, inImpressao, inIRRF) must match
        ' the seven values in each glbSql2, or values land in the wrong columns.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Total dos Rendimentos (Inclusive Férias)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,3,1,'Total dos Rendimentos (Inclusive Férias)'" & _
             ",'Total Rendimentos','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Contribuição Previdencia Oficial
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' As in 2003, this VALUES clause is built by appending to glbSql2, giving one string that
        ' ends with the closing parenthesis.
        glbSql2 = " VALUES(2004,3,2,'Contribuição Previdencia Oficial',"
        glbSql2 = glbSql2 & "'Previdência Oficial','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI'" & _
             ",'Contrib.Prev.Priv.','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Pensão Alimentícia
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)'" & _
             ",'Pensão Alimentícia','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Imposto Retido na Fonte
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' As in 2003, subtopic 3,5 is the only row of this sub with 'S' in both flag columns.
        glbSql2 = " VALUES(2004,3,5,'Imposto Retido na Fonte','IRRF','S','S')"

        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimentos Isentos e Não Tributáveis
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The topic 4 heading has a single space in both flag columns, the same as the other
        ' heading rows.
        glbSql2 = " VALUES(2004,4,0,'Rendimentos Isentos e Não Tributáveis'" & _
             ",'Rendidentos Isentos',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)'" & _
             ",'Parcela Isenta Prov.','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Diárias e Ajuda de Custo
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,4,2,'Diárias e Ajuda de Custo'" & _
             ",'Diárias e Ajuda Cust','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço'," & _
             "'Pensão,Prov.Aposent.','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The trailing space in 'Lucro e Dividendo ' is kept exactly as in 2003, so the short
        ' names of both years stay identical.
        glbSql2 = " VALUES(2004,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)'," & _
             "'Lucro e Dividendo ','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados'," & _
             "'Valores Pagos ao Tit','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Indenizações
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,4,6,'Indenizações'," & _
             "'Indenizações','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Outros
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' For 2004, the description of 4,7 refers to the IR reducer of Lei 10.996 in place of
        ' 'Outros(Especificar)'. The key, the short name 'Outros' and the flags 'S','N' are
        ' unchanged.
        glbSql2 = " VALUES(2004,4,7,'Outros(Redutor IR Lei No. 10.996)','Outros','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Topic 5 keeps the same six subtopics and flag pairs as in 2003.
        glbSql2 = " VALUES(2004,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)'" & _
             ",'Rend.Trib.Exclusiva',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Décimo Terceiro Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,5,1,'Décimo Terceiro Salário','13º Salário','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Outros
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,5,2,'Outros','Outros','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Rendimento Bruto 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Subtopics 5,3 to 5,5 again use 'N','S', matching the 3,6 row sent last.
        glbSql2 = " VALUES(2004,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Deduções 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Imposto Retido 13º Salário
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' 'Imposto Retido 13º ' keeps its trailing space as in 2003.
        glbSql2 = " VALUES(2004,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Informações Complementares
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' The topic 6 heading uses a single space in both flag columns, as every heading row does.
        glbSql2 = " VALUES(2004,6,0,'Informações Complementares'," & _
             "'Informações Compl.',' ',' ')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Despesas Médicas-Odonto-Hospitalares
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        glbSql2 = " VALUES(2004,6,1,'Despesas Médicas-Odonto-Hospitalares'," & _
             "'Despesas Médicas','S','N')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

        '--- Deducao 13
        glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) "
        ' Again this row is sent last, although by key it sorts inside topic 3, after 3,5. The
        ' 2004 table therefore gets the same 23 keys as 2003, including this one.
        glbSql2 = " VALUES(2004,3,6,'Deduções'," & _
             "'Deduções','N','S')"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsmDynaset, glbPlataforma)

    End Sub


End Module
