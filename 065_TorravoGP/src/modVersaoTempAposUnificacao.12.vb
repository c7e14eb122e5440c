' Registers fixed-width field layouts by inserting one row per field into TabelaValidaCampos. Each
' row gives a table number, a field code, a 1-based start position, a length in characters, a type
' letter (N, A or D), a description and a single-space observation. Every insert follows the same
' two steps: build the statement in the shared global glbSQL, then pass it to supCreateRecordset
' with the company database, its ODBC connection, a static recordset type and the current
' platform. AtualizaTabelaTabel07 picks up table 4 at field code 28, where AtualizaTabelaTabel06
' stops after 27, so running both gives one unbroken layout.
Option Strict Off
Option Explicit On

Imports GP.Calculo.DadosCalculo
Imports SUSQL = SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic


Partial Module modVersaoTempAposUnificacao

  ''' <summary>
  ''' Adds the last three fields of table 2 (codes 33 to 35), all of table 3 (codes 1 to 11) and
  ''' table 4 up to code 27. Within each table the fields sit end to end: a field's start plus its
  ''' length is the next field's start. For example, table 3 code 7 starts at 29 with length 11 and
  ''' covers 29 to 39, so code 8 starts at 40. Each call runs the inserts again, and this code does
  ''' not look for rows that already exist.
  ''' </summary>
  Public Sub AtualizaTabelaTabel06()
    ' Numbers are written with two decimals (2.00, 33.00) but are all whole values. This row puts
    ' table 2 code 33 at position 259 with length 2. Codes 34 and 35 follow at 261 and 263, so
    ' table 2 reaches position 264.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (2.00,33.00,259.00,2.00,'N','Tipo de Cálculo',' ')"
    ' glbSQL is overwritten before every call and passed in directly, so each call runs only the
    ' statement built just above it. After the sub returns, glbSQL still holds the last insert.
    ' This same call pattern repeats after every insert below.
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (2.00,34.00,261.00,2.00,'N','Quantidade de Dep. Salário Fam',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (2.00,35.00,263.00,2.00,'N','Quantidade de Dep. Abono Famíl',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Table 3 starts again at position 1. Its first field is 7 characters long, so the second
    ' field (code 2) starts at 8.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,1.00,1.00,7.00,'N','Matrícula com Digito',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,2.00,8.00,2.00,'N','Seqüência do Contrato',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,3.00,10.00,6.00,'N','Ano e Mês de Competência',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,4.00,16.00,4.00,'N','Código da Verba',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Type A rows such as this 1-character filler and the 8-character field after it are stored as
    ' text, while the amount fields around them are type N.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,5.00,20.00,1.00,'A','Informar brancos',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,6.00,21.00,8.00,'A','Valor Complemento',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Code 7 is 11 characters long (positions 29 to 39). That is why code 8 starts at 40, and code
    ' 9, at 7 characters, covers 42 to 48.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,7.00,29.00,11.00,'N','Valor da Verba',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,8.00,40.00,2.00,'N','Mês de Pagamento',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,9.00,42.00,7.00,'N','Informar zeros',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,10.00,49.00,2.00,'N','Tipo de Cálculo',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' This is the last field of table 3. It starts at 51 and is 11 characters long, so the table 3
    ' layout ends at position 61.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (3.00,11.00,51.00,11.00,'N','Valor do Movimento',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Table 4 starts at position 1 with a 2-character numeric field. Codes 2, 3 and 4 then take
    ' positions 3 to 8, 9 to 10 and 11 to 12.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,1.00,1.00,2.00,'N','Fixo 21',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,2.00,3.00,6.00,'N','Número da Matrícula',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,3.00,9.00,2.00,'N','Seqüência Dependente',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,4.00,11.00,2.00,'N','Seqüência de Contrato',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,5.00,13.00,3.00,'A','Informar brancos',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Type D is used here and for table 4 code 30 in AtualizaTabelaTabel07. Both D fields are 8
    ' characters long. This one covers 16 to 23, so the 30-character text field that follows
    ' starts at 24 and ends at 53.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,6.00,16.00,8.00,'D','Data de Nascimento Dependente',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,7.00,24.00,30.00,'A','Nome do Dependente',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' The longer descriptions, such as this one, stop at 30 characters. New rows should keep
    ' dsCampo to the same length.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,8.00,54.00,2.00,'N','Código da Relação de Dependênc',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' From code 9 to code 20 the fields come in groups of three: a 1-character text indicator, a
    ' 2-character number and another 2-character number. The groups start at positions 56, 61, 66
    ' and 71. Code 20 ends at 75, so the filler at code 21 starts at 76.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,9.00,56.00,1.00,'A','Indicador de dependência de Sa',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,10.00,57.00,2.00,'N','Idade Limite p/Dependência de',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,11.00,59.00,2.00,'N','Quantidade de Sal. Família',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,12.00,61.00,1.00,'A','Indicador de dependência de Im',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,13.00,62.00,2.00,'N','Idade Limite p/Dependência de',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,14.00,64.00,2.00,'N','Quantidade de Imp. Renda',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,15.00,66.00,1.00,'A','Indicador de dependência de Pe',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,16.00,67.00,2.00,'N','Idade Limite p/Dependência de',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,17.00,69.00,2.00,'N','Quantidade de Pensão',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,18.00,71.00,1.00,'A','Indicador de dependência de Ab',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,19.00,72.00,2.00,'N','Idade Limite p/Dependência de',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,20.00,74.00,2.00,'N','Quantidade  Abono Família',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' This 10-character text field covers positions 76 to 85. After it, three 1-character text
    ' fields (codes 22 to 24) fill positions 86, 87 and 88.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,21.00,76.00,10.00,'A','Informar Brancos',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,22.00,86.00,1.00,'A','Sexo do Dependente',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,23.00,87.00,1.00,'A','Indicador Estudante',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,24.00,88.00,1.00,'A','Indicador Trabalhador',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Code 25 is 2 characters long (89 to 90). Code 26 is 50 characters long and covers 91 to 140,
    ' which places code 27 at 141.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,25.00,89.00,2.00,'N','Código Deficiência',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,26.00,91.00,50.00,'A','Nome Cartório',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' This is the last table 4 field added here. It covers 141 to 150, and AtualizaTabelaTabel07
    ' continues with code 28 at 151.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,27.00,141.00,10.00,'N','Nro da Folha',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
  End Sub


  ''' <summary>
  ''' Adds table 4 codes 28 to 30 with the same insert-then-execute pattern. Its positions follow on
  ''' from AtualizaTabelaTabel06: code 28 starts at 151, just after code 27 ends at 150. Running
  ''' this sub without the earlier one would leave table 4 with only these three rows, and codes 1
  ''' to 27 (positions 1 to 150) would have no layout rows.
  ''' </summary>
  Public Sub AtualizaTabelaTabel07()
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,28.00,151.00,10.00,'A','Nro do Livro',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' Codes 28 and 29 are each 10 characters long, covering 151 to 160 and 161 to 170. The next
    ' field therefore starts at 171.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,29.00,161.00,10.00,'N','Nro do Registro',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
    ' This 8-character date field covers 171 to 178. It is the last field in the table 4 layout,
    ' which puts the end of a table 4 record at position 178.
    SULibrary.modSULIB.glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)" & " values (4.00,30.00,171.00,8.00,'D','Data Registro',' ')"
    SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenStatic, SUSQL.glbPlataforma)
  End Sub

End Module
