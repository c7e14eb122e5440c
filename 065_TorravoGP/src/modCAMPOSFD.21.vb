' Seeds the FD_FormataDocumentoQuery table with fixed rows through one routine that issues 67
' single-row INSERT statements in a set order. Each row pairs a document type and document number
' with a query number and an inMultiplosRegistros value of '0' or '-1'. Every statement is built
' in the shared glbSQL variable and run through supExecutaSQL against glbDataBaseODBC. The first
' failed statement leads to a call to VB6Methods.ApplicationExit6. Rows are grouped as type 4
' document 2, type 4 document 3, and type 5 document 1. Option Strict Off allows implicit
' narrowing conversions and late binding anywhere in this module part.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.SoftDeclaracoes
Imports SU.Conversao
Imports SU.Progresso
Imports SU.Progresso.Barra
Imports SU.Internet
Imports SU.Internet.Email
Imports SU.BaseDados
Imports SU.BaseDados.SQL
Imports SU.Texto
Imports GP.Calculos_Antigo
Imports SU.Formulario
Imports SU.Extensoes
Imports SU.Diretorios
Imports SU.Diretorios.GerenciadorDiretorios
Imports SU.Debug
Imports SU.Debug.Excecao
Imports SU.Extensoes.Verificadores
Imports SU.Diretorios.GerenciadorArquivos
Imports GP.Tabelas
Imports SU.Formulario.GridControler
Imports System.Data.Odbc
Imports GP.Configuracoes
Imports SU.Mensagens
Imports GP.SQL
Imports GP.Consignado
Imports System.Math
Imports SU.Conversao.Template
Imports GP.Dependentes
Imports GP.Variaveis
Imports SU.Arquivos.IO
Imports SU.MatematicaBasica
Imports GP.Ponto
Imports GP.Dominio
Imports GP.ManutencaoPlanilhas
Imports GP.DAO
Imports GP.Recisoes
Imports GP.Ferias
Imports GP.Atualizacao11
Imports GP.Pensoes
Imports System.Data.SqlClient
Imports System.Reflection


Partial Module modCAMPOSFD
    ''' <summary>
    ''' Takes no parameters and returns nothing; everything it needs comes from globals shared with
    ''' the rest of the module. No existence check comes before the inserts, so a second call sends
    ''' the same 67 rows again, and whether that is rejected depends only on the table's keys. The
    ''' inserts run strictly in sequence. An early failure means later rows in the list are never
    ''' sent. Any rows already accepted by earlier supExecutaSQL calls are not removed here.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumentoQuery3()

        ' cotacao 
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Each block starts by assigning the column list to glbSQL with plain =, which discards
        ' whatever an earlier caller or block left in the shared variable. This line then appends
        ' only the values clause, so the two lines together always form exactly one complete
        ' statement. Every value is written as a quoted literal, even the numeric-looking ones, so
        ' the database does any conversion to the column types.
        glbSQL = glbSQL & " values ('4','2','4','0')"
        ' supExecutaSQL is treated as returning a Boolean success flag. The 0 and the ODBC handle
        ' are passed unchanged in every block. Only a False result is acted on, and there is no
        ' retry or alternative path.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Called as a statement, discarding any result, and nothing after it in the block runs
            ' before the End If. This same guard is repeated after every insert, so the routine
            ' can reach the end only if all 67 statements succeed.
            Call VB6Methods.ApplicationExit6()
        End If

        ' Query numbers for type 4 document 2 run 4, 5, 6 and so on upward. Document 2 starts at
        ' 4; its list contains no rows for queries 1 to 3.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'COTACAO DE EVENTO

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' With the literal values in place, this completes the statement INSERT ... values
        ' ('4','2','7','0'). That row marks query 7 of document 2 with the single-record flag 0.
        glbSQL = glbSQL & " values ('4','2','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'PARAMETROS DE FERIAS

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Each comment above a block names the subject of the query row. The code itself stores
        ' only the three numbers and the flag, so the label does not appear in the table.
        glbSQL = glbSQL & " values ('4','2','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'SALARIO
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'MULTIPLAS DEDUCOES

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query numbers stay contiguous from 4 up to 23 for this document, so a query added
        ' between two blocks must not reuse an existing number for the same type and document.
        glbSQL = glbSQL & " values ('4','2','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'CONTROLE DE CONTRIBUICAO DE SINDICATO

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'DADOS DE FILHOS

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'dado bancario

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'status afastamento rescisao

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'status consignacao fol

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'historico financeiro

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'remuneracao

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','17','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'centros de custo siafi

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' The comments above these neighbouring blocks use the same suffix but stay plain labels.
        ' The stored row is still just type 4, document 2 and the next sequential query number,
        ' 18.
        glbSQL = glbSQL & " values ('4','2','18','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'plano de saude siafi

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','19','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'cbo siafi

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','20','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'plano saude

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','21','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If
        'classe

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 22 is the last 0-flag row before the numbering skips 24. Type 4 document 2 ends up
        ' with 20 contiguous rows, queries 4 to 23, before the -1 group.
        glbSQL = glbSQL & " values ('4','2','22','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'configuracao de adiantamento meio pagto

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','23','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'fco index sef equipe de setor

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' First row with inMultiplosRegistros '-1', which is the numeric value Visual Basic gives
        ' True. Queries 25, 26 and 27 of document 2 all carry it; every other document 2 row
        ' carries '0'. Query 24 is never inserted.
        glbSQL = glbSQL & " values ('4','2','25','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If


        ' Second of the three consecutive '-1' rows for document 2. It has no label comment of its
        ' own and shares the preceding group's label.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','26','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        ' Closes the 25 to 27 run of '-1' rows. After it, document 2 has 23 rows so far: 20 from
        ' queries 4 to 23 plus these 3.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','2','27','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        'classe

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 34 is the final document 2 row, so document 2 has 24 rows in total. Nothing is
        ' inserted for queries 28 to 33. The label repeats the one used for query 22, but the
        ' query number differs.
        glbSQL = glbSQL & " values ('4','2','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        '----------------------------------------------------------------------------------------
        ' ALTERACAO 3, DOCUMENTO 3
        '----------------------------------------------------------------------------------------

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Document 3 of type 4 begins at query 1, unlike document 2. From query 4 onward it
        ' repeats document 2's query numbers and flags.
        glbSQL = glbSQL & " values ('4','3','1','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','2','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 3 is the only row below 25 in document 3 stored with the '-1' flag. Queries 1 and
        ' 2 around it stay '0'.
        glbSQL = glbSQL & " values ('4','3','3','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' From here to query 23 the document 3 rows match document 2's numbering one for one, each
        ' with flag '0'. Only the document number in the second literal differs.
        glbSQL = glbSQL & " values ('4','3','4','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','17','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','18','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','19','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','20','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','21','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','22','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','23','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        ' Same 25 to 27 block of '-1' rows as document 2, again skipping 24. Document 3 then holds
        ' 23 contiguous rows, queries 1 to 23, plus these 3.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','25','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','26','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','27','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        ' Last type 4 row. Document 3 ends with 27 rows in total (23 + 3 + 1), and type 4 as a
        ' whole receives 24 + 27 = 51 rows.
        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('4','3','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        '----------------------------------------------------------------------------------------
        ' GERAL DO CADASTRO DE FUNCIONARIO
        '----------------------------------------------------------------------------------------

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Type 5 has only document 1, with queries numbered 1 to 16 and no gaps. This section adds
        ' 16 rows, bringing the total to 67.
        glbSQL = glbSQL & " values ('5','1','1','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','2','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' As in type 4 document 3, query 3 is the row flagged '-1' while its neighbours are '0'.
        ' Across the whole routine, 8 rows carry '-1': three in document 2, four in document 3 and
        ' this one.
        glbSQL = glbSQL & " values ('5','1','3','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Type 5 rows after query 3 go back to the '0' flag and continue through query 16, each in
        ' its own guarded block.
        glbSQL = glbSQL & " values ('5','1','4','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','5','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','6','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','7','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','8','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','9','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Query 10 of type 5 document 1 follows the same pattern. glbSQL is reset, the values are
        ' appended and the statement is executed, so a failure here still leaves queries 1 to 9
        ' inserted by the earlier calls.
        glbSQL = glbSQL & " values ('5','1','10','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','11','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','12','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','13','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','14','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        glbSQL = glbSQL & " values ('5','1','15','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
        ' Final insert, query 16 of type 5 document 1. When it succeeds, the routine returns
        ' normally. glbSQL still holds this last statement for whatever code reads the shared
        ' variable next.
        glbSQL = glbSQL & " values ('5','1','16','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            Call VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
