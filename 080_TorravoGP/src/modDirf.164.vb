' Seeds the DirfTopico table for one base year with a fixed list of topics and subtopics: topics
' 3, 4 and 5 first, then the topic 6 rows, then topic 7, plus a few rows added only from 2014 or
' 2016 on. Each row is built as an INSERT string in the shared globals glbSql1/glbSql2 or glbSQL
' and run through supCreateRecordset against the company database on the current glbPlataforma.
' The year is the only input; every other value is a literal in the statement. Results of the
' plain inserts are ignored, but the topic 6 inserts form a nested chain in which each later
' insert, including all topic 7 and year-gated rows, runs only if the call before it returned True
' (-1).
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SUConstantes
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Partial Module modDIRF
	
	''' <summary>
	''' Pano is written unquoted into every VALUES list as dtAnoBase, and is also compared against
	''' 2014 and 2016 below. Nothing here reads, checks or deletes existing rows for that year, so
	''' running it again for the same Pano sends the same inserts again.
	''' </summary>
	Public Sub subInsertDirfTopico_Apos2013(ByVal Pano As Short)
		
		
		' glbSql1 and glbSql2 are shared globals that each block overwrites, so their values only
		' matter until the supCreateRecordset call that follows. A subtopic of 0 marks a group
		' header row, whose three flag columns are single blanks.
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,0,'Rendimentos Tributáveis, Deduções e Imposto sobre a Renda Retido na Fonte','Rendimentos Tribut.',' ',' ',' ')"
		' The return value is compared but the If body is empty, so a failed insert here neither
		' stops the routine nor skips the later rows. Every short-form insert passes 128 as the
		' second argument, while the topic 6 inserts pass 0.
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' For detail rows, the three trailing literals fill inImpressao, inIRRF and cdTipoRegistro
		' in that order. Here S/S means the row is flagged for both, and RTRT is the record type
		' code that topic 5 subtopic 3 reuses.
		glbSql2 = " VALUES (" & Pano & ",3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','S','RTRT')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','S','RTPO')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,3,'Contrib. a Entidades de Prev. Complementar e a Fundos de Aposent. Prog. Individual (FAPI)(preencher quadro 7)','Contrib.Prev.Priv.','S','S','RTPP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,4,'Pensão Alimentícia (Preencher também o quadro 7)','Pensão Alimentícia','S','S','RTPA')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,5,'Imposto Sobre a Renda Retido na Fonte','IRRF','S','S','RTIRF')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' Subtopic 6 is flagged N for inImpressao, and it is the only detail row in topic 3 whose
		' cdTipoRegistro is a single blank.
		glbSql2 = " VALUES (" & Pano & ",3,6,'Deduções','Deduções','N','S',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",3,7,'Dependentes','Dependentes','N','S','RTDP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' Topic 4 starts a new header row with subtopic 0 and blank flags, following the same
		' pattern as topics 3, 5 and 7. Its detail rows run from subtopic 1 to subtopic 10 here,
		' and subtopic 11 is added later only when Pano is 2014 or greater.
		glbSql2 = " VALUES (" & Pano & ",4,0,'Rendimentos Isentos e Não Tributáveis','Rendidentos Isentos',' ',' ',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva Remunerada, Reforma e Pensão (65 Anos ou mais)','Parcela Isenta Prov.','S','S','RIP65')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,2,'Diárias e Ajuda de Custo','Diárias e Ajuda Cust','S','S','RIDAC')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,3,'Pensão e Prov. de Aposent.a ou Reforma por Moléstia Grave; Prov. de Aposent. ou Reforma por Acidente em Serviço','Pensão,Prov.Aposent.','S','S','RIMOG')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,4,'Lucros e Dividendos, Apurados a Partir de 1996, Pagos por Pessoa Jurídica(Lucro Real, Presumido ou Arbitrado)','Lucro e Dividendo ','S','S','RIL96')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa de Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados','Valores Pagos ao Tit','S','S','RIPTS')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,6,'Indenizações por Rescisão de Contrato de Trabalho, Inclusive a Título de PDV, e por Acidente de Trabalho','Indenizações','S','S','RIIRP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,7,'Outros(Especificar)','Outros','S','S','RIO')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,8,'Abono Pecuniário','Abono Pecuniário','S','S','RIAP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",4,9,'Benefícios Indiretos e Reembolso de Despesa - Voluntário da Copa','Voluntário da Copa','S','S','RIVC')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' Subtopic numbers are written as plain integers, so 10 follows 9 directly. Any new topic
		' 4 row inserted here must not reuse 11, which the year-gated block below already takes
		' for the same Pano.
		glbSql2 = " VALUES (" & Pano & ",4,10,'Bolsa de Estudo Recebida por Médico-Residente','Bolsa Médico Resid.','S','S','RIBMR')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' The topic 5 header uses the same layout as the other header rows: subtopic 0 and three
		' single-blank flag columns.
		glbSql2 = " VALUES (" & Pano & ",5,0,'Rendimentos Sujeitos à Tributação Exclusiva (Rendimento Liquido)','Rend.Trib.Exclusiva',' ',' ',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' Subtopics 1 and 2 of topic 5 reverse the usual flags, with S for inImpressao and N for
		' inIRRF, and they carry no record type code.
		glbSql2 = " VALUES (" & Pano & ",5,1,'Décimo Terceiro Salário','13º Salário','S','N',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,2,'Outros','Outros','S','N',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' Subtopics 3 to 9 of topic 5 use the pattern N/S and reuse the record type codes of topic
		' 3 subtopics 1, 6, 7, 2, 3 and 4 (RTRT, blank, RTDP, RTPO, RTPP, RTPA). A code therefore
		' does not identify a row by itself; a lookup must also use cdTopico.
		glbSql2 = " VALUES (" & Pano & ",5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S','RTRT')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S',' ')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		' RTIRF appears here and at topic 3 subtopic 5; the two rows are distinguished only by
		' cdTopico 5 versus 3.
		glbSql2 = " VALUES (" & Pano & ",5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S','RTIRF')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,6,'Dependentes 13° Salário','Dependentes 13°','N','S','RTDP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,7,'Contribuição Previdência Oficial 13º Salário','Cont.Prev. Ofic. 13º','N','S','RTPO')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,8,'Contribuição Previdência Privada e ao FAPI 13º Salário','Contr.Prev.FAPI 13º','N','S','RTPP')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
		glbSql2 = " VALUES (" & Pano & ",5,9,'Pensão Alimentícia 13º Salário','Pensão Alim. 13º','N','S','RTPA')"
		If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
		End If
		
		
		' Topic 6 rows are built into the separate global glbSQL one clause at a time instead of
		' through the two-part glbSql1/glbSql2 form, and they add a ninth column, cdOperadora.
		glbSQL = "INSERT INTO DirfTopico ("
		glbSQL = glbSQL & "DtAnoBase, "
		glbSQL = glbSQL & "cdTopico, "
		glbSQL = glbSQL & "cdSubTopico, "
		glbSQL = glbSQL & "dsTopico, "
		glbSQL = glbSQL & "naTopico, "
		glbSQL = glbSQL & "inImpressao, "
		glbSQL = glbSQL & "inIRRF"
		glbSQL = glbSQL & ", cdTipoRegistro"
		' The column list names nine columns, so the VALUES part below must supply exactly nine
		' values in the same order. The last of them is cdOperadora.
		glbSQL = glbSQL & ", cdOperadora"
		glbSQL = glbSQL & ") VALUES ("
		glbSQL = glbSQL & Pano & ", "
		glbSQL = glbSQL & "6, 0, "
		' Chr(34) wraps each text value in double quotes rather than the single quotes used by the
		' other inserts. The RRA row cdTipoRegistro codes all begin with RRA.
		glbSQL = glbSQL & Chr(34) & "Rendimentos Recebidos Acumuladamente - Art. 12-A da Lei nº 7.713, de 1988 (sujeitos à tributação exclusiva)" & Chr(34) & ", "
		glbSQL = glbSQL & Chr(34) & "RRA" & Chr(34) & ", "
		glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
		glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
		glbSQL = glbSQL & ", " & Chr(34) & "RRA" & Chr(34)
		' cdOperadora is always the literal 0 in these rows, as it is in the year-gated rows
		' further down.
		glbSQL = glbSQL & ", " & "0"
		glbSQL = glbSQL & ")"
		
		
		' Because Not is applied before the comparison, the test holds only when
		' supCreateRecordset returned True (-1), whose bitwise complement is 0. For example, a
		' return of 0 gives Not 0 = -1, which is not 0, so this branch is skipped. Every later
		' topic 6 row, all topic 7 rows and both year-gated blocks then never run, although the
		' topic 3 to 5 rows already inserted stay in place.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
			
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
			glbSQL = glbSQL & Pano & ", "
			glbSQL = glbSQL & "6, 1, "
			glbSQL = glbSQL & Chr(34) & "Total dos rendimentos tributáveis (inclusive férias e décimo terceiro salário)" & Chr(34) & ", "
			glbSQL = glbSQL & Chr(34) & "RRA-Rend. Tribut." & Chr(34) & ", "
			glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
			glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
			glbSQL = glbSQL & ", " & Chr(34) & "RRARTRT" & Chr(34)
			glbSQL = glbSQL & ", " & "0"
			glbSQL = glbSQL & ")"
			
			' Subtopic 2 is inserted only if subtopic 1 succeeded. Each step down the chain
			' depends on every earlier topic 6 insert having returned True.
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
				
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
				glbSQL = glbSQL & Pano & ", "
				glbSQL = glbSQL & "6, 2, "
				glbSQL = glbSQL & Chr(34) & "Exclusão: Despesas com a ação judicial" & Chr(34) & ", "
				glbSQL = glbSQL & Chr(34) & "RRA-Exclusão-DJ" & Chr(34) & ", "
				glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
				glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
				glbSQL = glbSQL & ", " & Chr(34) & "RRADAJUD" & Chr(34)
				glbSQL = glbSQL & ", " & "0"
				glbSQL = glbSQL & ")"
				
				' The same nesting continues for subtopics 3 to 7. Adding a topic 6 row means
				' placing its build code inside the innermost If that should guard it and wrapping
				' the later rows in its own success test.
				If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
					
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
					glbSQL = glbSQL & Pano & ", "
					glbSQL = glbSQL & "6, 3, "
					glbSQL = glbSQL & Chr(34) & "Dedução: Contribuição previdenciária oficial" & Chr(34) & ", "
					glbSQL = glbSQL & Chr(34) & "RRA-Dedução-PO" & Chr(34) & ", "
					glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
					glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
					glbSQL = glbSQL & ", " & Chr(34) & "RRARTPO" & Chr(34)
					glbSQL = glbSQL & ", " & "0"
					glbSQL = glbSQL & ")"
					
					If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
						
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
						glbSQL = glbSQL & Pano & ", "
						glbSQL = glbSQL & "6, 4, "
						glbSQL = glbSQL & Chr(34) & "Dedução: Pensão alimentícia(preencher também o quadro 7)" & Chr(34) & ", "
						glbSQL = glbSQL & Chr(34) & "RRA-Dedução-PA" & Chr(34) & ", "
						glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
						glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
						glbSQL = glbSQL & ", " & Chr(34) & "RRARTPA" & Chr(34)
						glbSQL = glbSQL & ", " & "0"
						glbSQL = glbSQL & ")"
						
						If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
							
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
							glbSQL = glbSQL & Pano & ", "
							glbSQL = glbSQL & "6, 5, "
							glbSQL = glbSQL & Chr(34) & "Imposto sobre a renda retido na fonte" & Chr(34) & ", "
							glbSQL = glbSQL & Chr(34) & "RRA IRRF" & Chr(34) & ", "
							glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
							glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
							glbSQL = glbSQL & ", " & Chr(34) & "RRARTIRF" & Chr(34)
							glbSQL = glbSQL & ", " & "0"
							glbSQL = glbSQL & ")"
							
							' Subtopic 6 uses the record type RRARIMOG, which pairs with the topic
							' 4 code RIMOG in the same way that the other RRA codes pair with the
							' RT codes of topic 3.
							If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
								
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
								glbSQL = glbSQL & Pano & ", "
								glbSQL = glbSQL & "6, 6, "
								glbSQL = glbSQL & Chr(34) & "Rendimentos isentos de pensão, prov. apos. ou reforma por moléstia grave ou apos. ou reforma por acid. em serviço" & Chr(34) & ", "
								glbSQL = glbSQL & Chr(34) & "RRA-Rend. isentos" & Chr(34) & ", "
								glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
								glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
								glbSQL = glbSQL & ", " & Chr(34) & "RRARIMOG" & Chr(34)
								glbSQL = glbSQL & ", " & "0"
								glbSQL = glbSQL & ")"
								
								If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
									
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
									glbSQL = glbSQL & Pano & ", "
									glbSQL = glbSQL & "6, 7, "
									' The last topic 6 row is labelled as a month count, yet it is
									' built and flagged like the other RRA rows, with S/S and
									' cdOperadora 0.
									glbSQL = glbSQL & Chr(34) & "Quantidade de meses" & Chr(34) & ", "
									glbSQL = glbSQL & Chr(34) & "RRA-Qt. de meses" & Chr(34) & ", "
									glbSQL = glbSQL & Chr(34) & "S" & Chr(34) & ", "
									glbSQL = glbSQL & Chr(34) & "S" & Chr(34)
									glbSQL = glbSQL & ", " & Chr(34) & "RRAQTMES" & Chr(34)
									glbSQL = glbSQL & ", " & "0"
									glbSQL = glbSQL & ")"
									
									' The topic 7 rows and the year-gated rows only run when all
									' eight topic 6 inserts returned True. A failure anywhere in
									' that chain leaves the year with topics 3 to 5 and a partial
									' topic 6.
									If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
										
										' The topic 7 inserts return to the eight-column
										' glbSql1/glbSql2 form without cdOperadora, and their
										' results are again ignored.
										glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
										glbSql2 = " VALUES (" & Pano & ",7,0,'Informações Complementares','Informações Compl.',' ',' ',' ')"
										If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
										End If
										
										glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro) "
										' OPSE is the only record type code in this routine that
										' starts with neither RT, RI nor RRA.
										glbSql2 = " VALUES (" & Pano & ",7,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','S','OPSE')"
										If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
										End If
										
										' Topic 4 subtopic 11 is added only for base years of 2014
										' or later. For example, Pano = 2013 skips it, and Pano =
										' 2014 inserts it after the topic 7 rows, even though it
										' belongs to topic 4.
										If Pano >= 2014 Then
											
											' This insert names cdOperadora in its column list, so
											' VALUES ends with 0 as a ninth value. The text is in
											' single quotes, like the other short-form rows.
											glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
											glbSql2 = " VALUES(" & Pano & ",4,11,'Rendimentos Isentos Complementação de aposentadoria de previdência complementar correspondente às contribuiçõe',"
											glbSql2 = glbSql2 & "'Aposentadoria de Pre','S','S','RICAP',0)"
											If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
											End If
											
										End If
										
										
										
										' From 2016 on, topic 7 also receives subtopics 2 and 3. A
										' base year of 2014 or 2015 gets 4,11 but not these rows,
										' while 2016 or later gets all three.
										If Pano >= 2016 Then
											
											glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
											' Subtopics 2 and 3 fill the gap after 7,1. Both carry
											' S/S flags, cdOperadora 0 and their own record type
											' codes.
											glbSql2 = " VALUES(" & Pano & ",7,2,'Reembolso do Titular do Plano de saúde - coletivo empresarial',"
											glbSql2 = glbSql2 & "'Reembolso Tit','S','S','RTPSE',0)"
											If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
											End If
											
											
											' This is the last insert in the routine. Like the
											' others in the short form, its outcome is not
											' checked, and nothing after it depends on it.
											glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
											glbSql2 = " VALUES(" & Pano & ",7,3,'Reembolso do Dependente do Plano de saúde - coletivo empresarial',"
											glbSql2 = glbSql2 & "'Reembolso Dep','S','S','RDTPSE',0)"
											If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
											End If
											
											
											
										End If
										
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
