' Seeds the DirfVerbaTopico table with fixed rows that place cdVerba codes under a topic and
' subtopic pair, once for base year 2006 and once for 2005. Each row is written the same way: the
' column list goes in glbSql1 and the VALUES clause in glbSql2, and the two are joined and handed
' to supCreateRecordset as a command that returns no records, using the company database settings
' held in globals. The two routines share those globals and write the same 26 column tuples,
' differing only in dtAnoBase. Neither routine looks for rows already present, so calling one more
' than once issues the same inserts again.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Partial Module modDIRF

   ''' <summary>
   ''' Issues 26 single-row inserts for dtAnoBase 2006, one supCreateRecordset call each, in the
   ''' fixed order below. No loop or array drives them, so adding a code means copying one
   ''' three-line block and changing only the VALUES tuple. Every row uses the same column order:
   ''' year, sign, month, topic, subtopic, code.
   ''' </summary>
   Public Sub subInsertDirfVerbaTopico2006_1()
      '******************************************************************************
      'IR - Tabela de Verbas por tópico/subtopico de rendimento
      '******************************************************************************

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Values are matched to the column list in glbSql1 by position: 2006 fills dtAnoBase, '+'
      ' fills inOperacao, 0 fills nrMes, 1 and 1 fill cdTopico and cdSubTopico, and 3155 fills
      ' cdVerba. Reordering either string without the other would put values into the wrong
      ' columns.
      glbSql2 = " VALUES(2006,'+',0,1,1,3155)"
      ' adExecuteNoRecords marks the statement as one that returns no rows, and adOpenKeyset is
      ' passed alongside it in the cursor argument. This sub has no error handling, so if this
      ' call raises an error, the inserts after it are not attempted.
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Codes 527 and 528 are placed here under topic 1, subtopic 2, and again further down under
      ' topic 3, subtopic 2. One cdVerba can therefore belong to more than one topic pair, so code
      ' that reads this table should not treat cdVerba alone as identifying a row.
      glbSql2 = " VALUES(2006,'+',0,1,2,527)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,1,2,528)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Code 531 also appears twice: here under topic 1, subtopic 6, and later under topic 3,
      ' subtopic 5.
      glbSql2 = " VALUES(2006,'+',0,1,6,531)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,2,527)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,2,528)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,2,553)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,2,554)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Three consecutive codes, 450 to 452, share topic 3, subtopic 4. Each still needs its own
      ' insert because every statement carries a single VALUES tuple.
      glbSql2 = " VALUES(2006,'+',0,3,4,450)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,4,451)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,4,452)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Subtopic 1 of topic 3 is inserted after subtopics 2 and 4, so the blocks are not sorted by
      ' subtopic. Their order does not change the values stored.
      glbSql2 = " VALUES(2006,'+',0,3,1,3120)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,1,3121)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Topic 3, subtopic 5 collects four codes: 530, 531 and 1189 with '+', and 561 with '-'.
      glbSql2 = " VALUES(2006,'+',0,3,5,530)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,5,531)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' This is the only row in the sub whose inOperacao is '-' instead of '+'. The same tuple
      ' recurs in the 2005 routine, so keeping the two years aligned means changing both.
      glbSql2 = " VALUES(2006,'-',0,3,5,561)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,3,5,1189)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Topic 4 rows follow: four codes under subtopic 6, then code 1000 alone under subtopic 7.
      ' All of them have nrMes 0, like every row before them.
      glbSql2 = " VALUES(2006,'+',0,4,6,524)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,4,6,525)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,4,6,510)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,4,6,536)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',0,4,7,1000)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' From here to the end of the sub, the rows carry nrMes 13 instead of 0, all under topic 5,
      ' subtopic 3. In each routine, these last four rows are the only ones with a nonzero nrMes.
      glbSql2 = " VALUES(2006,'+',13,5,3,548)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',13,5,3,549)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2006,'+',13,5,3,551)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Code 550 is inserted after 551, so the codes in this group are not in ascending order.
      ' Nothing in this sub depends on that order.
      glbSql2 = " VALUES(2006,'+',13,5,3,550)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

   End Sub

   ''' <summary>
   ''' Repeats the 2006 routine's 26 inserts with dtAnoBase 2005, in the same order and with the
   ''' same signs, months, topics, subtopics and codes, so both years receive identical mappings.
   ''' Changing a mapping for one year leaves the other untouched unless both blocks are edited.
   ''' Neither routine reads rows written by the other, so each can be called on its own.
   ''' </summary>
   Public Sub subInsertDirfVerbaTopico2005_1()
      '******************************************************************************
      'IR - Tabela de Verbas por tópico/subtopico de rendimento
      '******************************************************************************


      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' As in the 2006 list, the only literal that differs from the matching row there is the
      ' leading year value.
      glbSql2 = " VALUES(2005,'+',0,1,1,3155)"
      ' glbSql1 and glbSql2 are shared globals that are overwritten before each call. After this
      ' sub returns, they hold the last insert built here, not anything a caller set beforehand.
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,1,2,527)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,1,2,528)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,1,6,531)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,2,527)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,2,528)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,2,553)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,2,554)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,4,450)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,4,451)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,4,452)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,1,3120)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,1,3121)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,5,530)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,5,531)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' The single '-' row for 2005, matching the 2006 row for code 561 under topic 3, subtopic 5.
      glbSql2 = " VALUES(2005,'-',0,3,5,561)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,3,5,1189)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,4,6,524)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,4,6,525)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,4,6,510)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',0,4,6,536)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' Code 1000 is the only entry for topic 4, subtopic 7 in this year, as it is in 2006.
      glbSql2 = " VALUES(2005,'+',0,4,7,1000)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      ' The last four rows for 2005 use nrMes 13 under topic 5, subtopic 3, mirroring the end of
      ' the 2006 routine, including 550 coming after 551.
      glbSql2 = " VALUES(2005,'+',13,5,3,548)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',13,5,3,549)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',13,5,3,551)"
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)

      glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
      glbSql2 = " VALUES(2005,'+',13,5,3,550)"
      ' Final insert of the routine. Like every other call here, its result is not checked, so the
      ' sub returns normally whenever no error is raised.
      Call supCreateRecordset(glbSql1 & glbSql2, adExecuteNoRecords, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenKeyset, glbPlataforma)
   End Sub

End Module
