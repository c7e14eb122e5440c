' Seeds the company database with a default import layout for three target tables and the field
' positions each layout reads. IncluiLayout builds each INSERT in the shared glbSQL string and
' passes it to modSUSQL.supCreateRecordset with the same company database, ODBC and platform
' globals every time, so the statements run one after another in the order written. Header rows go
' to ImportacaoOrigem first and field rows to ImportacaoOrigemCampo after. Fields are tied to
' their header only by carrying the same cdFormatacao and cdTabela values. Nothing is read back or
' checked before inserting.
Imports SULibrary

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Issues 43 inserts in a fixed order: three layout headers, then 4 Funcionário, 8 Evento and
    ''' 28 Pessoa field rows. Nothing here checks whether these rows already exist, so a second call
    ''' repeats every insert, and the result then depends on the keys defined on the two tables.
    ''' </summary>
    Private Sub IncluiLayout()
        'Padrão Importação Evento'
        glbSQL = " INSERT INTO ImportacaoOrigem (cdFormatacao,cdTabela,dsFormatacao,nmArquivo,tpFormatacao,dsSeparadorCampo,inConsideraCacecalho,dsFormatoData,inAnoQuatroDigitos,dsDelimitadorData)"
        ' The second fragment begins with a space, so the joined text reads "...dsDelimitadorData)
        ' values (...)". The ten values match the ten columns above by position. cdTabela 3 marks
        ' this as the Evento header, and every Evento field row below repeats that 3.
        glbSQL += " values (1.00,3.00,'Layout Padrão','C:\MEUSDO~1\EVENTO.TXT',1.00,' ',0.00,'DMA',0.00,'/')"
        ' The Boolean result is tested but the Then branch is empty, so each insert is attempted
        ' in turn whatever earlier calls return. The same call follows every statement below.
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        'Padrão Importação Funcionário'
        glbSQL = " INSERT INTO ImportacaoOrigem (cdFormatacao,cdTabela,dsFormatacao,nmArquivo,tpFormatacao,dsSeparadorCampo,inConsideraCacecalho,dsFormatoData,inAnoQuatroDigitos,dsDelimitadorData)"
        ' This is the same header as Evento except for cdTabela 4 and the file name. cdFormatacao
        ' is 1 in all three headers, so only the pair cdFormatacao and cdTabela tells them apart.
        glbSQL += " values (1.00,4.00,'Layout Padrão','C:\MEUSDO~1\FUNCIONA.TXT',1.00,' ',0.00,'DMA',0.00,'/')"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        'Padrão Importação Pessoa'
        glbSQL = " INSERT INTO ImportacaoOrigem (cdFormatacao,cdTabela,dsFormatacao,nmArquivo,tpFormatacao,dsSeparadorCampo,inConsideraCacecalho,dsFormatoData,inAnoQuatroDigitos,dsDelimitadorData)"
        ' The Pessoa header uses cdTabela 2, and the Pessoa field rows further down must repeat it
        ' to belong to this layout.
        glbSQL += " values (1.00,2.00,'Layout Padrão','C:\MEUSDO~1\PESSOA.TXT',1.00,' ',0.00,'DMA',0.00,'/')"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        'Padrão Importação Funcionário' CAMPOS
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' In every field row written here, nrCampoIntegracao repeats cdCampo. Matrícula starts at
        ' column 1 with width 7.
        glbSQL += " values (1.00,' ',4.00,1.00,'cdMatricula','Matrícula',1.00,7.00,4.00,1.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Contrato follows Matrícula with no spacer column: 1 + 7 = 8 is its start, and with width
        ' 2 it reaches column 9.
        glbSQL += " values (1.00,' ',4.00,2.00,'sqContrato','Contrato',8.00,2.00,3.00,2.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' After Contrato (8 + 2 = 10), no field is defined until 124. DtUltimoExame at 124 with
        ' width 10 ends exactly where DtProximoExame starts: 124 + 10 = 134.
        glbSQL += " values (1.00,' ',4.00,3.00,'DtUltimoExame','Data Último Exame',124.00,10.00,8.00,3.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',4.00,4.00,'DtProximoExame','Data Próximo Exame',134.00,10.00,8.00,4.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        'Padrão Importação Evento' CAMPOS
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' cdPessoa, cdEvento, cdOcorrencia and cdNivel carry nrColuna and nrLargura of 0 and a
        ' dsConteudo of '0', instead of the blank used by positioned fields. No position in the
        ' file is given for them.
        glbSQL += " values (1.00,'0',3.00,1.00,'cdPessoa','Pessoa',0.00,0.00,7.00,1.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' dtEventoOcorrencia uses the same start, 124, and width, 10, as DtUltimoExame in the
        ' Funcionário layout.
        glbSQL += " values (1.00,' ',3.00,2.00,'dtEventoOcorrencia','Data Evento',124.00,10.00,8.00,2.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,'0',3.00,3.00,'cdEvento','Evento',0.00,0.00,3.00,3.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,'0',3.00,4.00,'cdOcorrencia','Ocorrência',0.00,0.00,3.00,4.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,'0',3.00,5.00,'cdNivel','Nível',0.00,0.00,3.00,5.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Matrícula and Contrato take the same positions as in Funcionário (column 1 for 7, then
        ' column 8 for 2). Here they are cdCampo 6 and 7 because the five unpositioned fields
        ' above take 1 to 5.
        glbSQL += " values (1.00,' ',3.00,6.00,'cdMatricula','Matrícula',1.00,7.00,4.00,6.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',3.00,7.00,'sqContrato','Contrato',8.00,2.00,3.00,7.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' dsObservacao has no position (0, 0). Unlike the four code fields above, it keeps a blank
        ' dsConteudo.
        glbSQL += " values (1.00,' ',3.00,8.00,'dsObservacao','Observação',0.00,0.00,12.00,8.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        'Padrão Importação Pessoa' CAMPOS
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,1.00,'cdMatricula','Matrícula',1.00,7.00,4.00,1.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Unlike the other two layouts, Contrato here starts at 9, one column after Matrícula (1 +
        ' 7 + 1). Each positioned field from here through SgEstadoIdentidade starts at the
        ' previous start plus its width plus one. For example, nmPai starts at 9 + 2 + 1 = 12 and
        ' nmMae at 12 + 30 + 1 = 43.
        glbSQL += " values (1.00,' ',2.00,2.00,'sqContrato','Contrato',9.00,2.00,3.00,2.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,3.00,'nmPai','Nome Pai',12.00,30.00,10.00,3.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,4.00,'nmMae','Nome Mãe',43.00,30.00,10.00,4.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Título Eleitoral starts at 43 + 30 + 1 = 74. Then 74 + 13 + 1 = 88 gives the Zona start,
        ' and 88 + 3 + 1 = 92 gives the Seção start.
        glbSQL += " values (1.00,' ',2.00,5.00,'NrTituloEleitoral','Número Título Eleitoral',74.00,13.00,7.00,5.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,6.00,'NrZonaEleitoral','Número Zona Eleitoral',88.00,3.00,3.00,6.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,7.00,'NrSecaoEleitoral','Número Seção Eleitoral',92.00,4.00,3.00,7.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' cdCampo 22 is inserted here, between 7 and 9, and cdCampo 8 comes only near the end.
        ' Positioned rows go in rising nrColuna order rather than cdCampo order, while cdCampo 1
        ' to 28 each appear exactly once in this layout.
        glbSQL += " values (1.00,' ',2.00,22.00,'NrCarteiraReservista','Número Carteira Reservista',97.00,15.00,10.00,22.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Reservista number ends at 97 + 15 - 1 = 111, so Categoria starts at 113 and Habilitação
        ' at 113 + 20 + 1 = 134.
        glbSQL += " values (1.00,' ',2.00,9.00,'CategoriaReservista','Categoria Reservista',113.00,20.00,10.00,9.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,10.00,'NrCarteiraHabilitacao','Número Carteira Habilitação',134.00,15.00,7.00,10.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Validade Habilitação starts at 134 + 15 + 1 = 150 and ends at 159. The next positioned
        ' field, Email, starts at 150 + 10 + 1 = 161.
        glbSQL += " values (1.00,' ',2.00,11.00,'DtValidadeHabilitacao','Data Validade Habilitação',150.00,10.00,8.00,11.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' cdCampo 12 to 17 are registered with column and width 0, so no position in the file is
        ' given for them. They still keep their cdCampo and nrCampoIntegracao numbers in sequence.
        glbSQL += " values (1.00,' ',2.00,12.00,'NrIdentidadeEstrangeiro','Número Identidade Estrangeiro',0.00,0.00,10.00,12.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,13.00,'DtValidadeIdentEstrang','Data Validade Ident.Estrang.',0.00,0.00,8.00,13.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,14.00,'TpVistoEstrangeiro','Tipo Visto Estrangeiro',0.00,0.00,10.00,14.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,15.00,'NrCartProfEstrangeiro','Número Cart.Prof.Estrangeiro',0.00,0.00,10.00,15.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,16.00,'NrSerieCartProfEstrang','Número Série Cart.Prof.Estrang',0.00,0.00,10.00,16.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,17.00,'DtExpedCartProfEstrang','Data Exped.Cart.Prof.Estrang',0.00,0.00,8.00,17.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' Email is the widest field at 50, so cdCidadeNascimento starts at 161 + 50 + 1 = 212 with
        ' width 40.
        glbSQL += " values (1.00,' ',2.00,18.00,'Email','Email',161.00,50.00,10.00,18.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,19.00,'cdCidadeNascimento','Cidade Nascimento',212.00,40.00,10.00,19.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' The state code has width 2 and starts at 212 + 40 + 1 = 253. cdPaisNascimento then
        ' starts at 253 + 2 + 1 = 256.
        glbSQL += " values (1.00,' ',2.00,20.00,'SgEstadoNascimento','Sigla EstadoNascimento',253.00,2.00,10.00,20.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,21.00,'cdPaisNascimento','País Nascimento',256.00,40.00,10.00,21.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' nrDDD (cdCampo 8) starts at 256 + 40 + 1 = 297. nrFone follows at 297 + 5 + 1 = 303.
        glbSQL += " values (1.00,' ',2.00,8.00,'nrDDD','Nº DDD',297.00,5.00,10.00,8.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,23.00,'nrFone','Nº Fone',303.00,9.00,10.00,23.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' The identity issuer starts at 303 + 9 + 1 = 313, and its state code at 313 + 15 + 1 =
        ' 329.
        glbSQL += " values (1.00,' ',2.00,24.00,'NmOrgaoIdentidade','Órgão Emissor Identidade',313.00,15.00,10.00,24.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        glbSQL += " values (1.00,' ',2.00,25.00,'SgEstadoIdentidade','Sigla Estado Identidade',329.00,2.00,10.00,25.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' The Complemento start follows the same rule from the identity state code: 329 + 2 + 1 =
        ' 332.
        glbSQL += " values (1.00,' ',2.00,26.00,'DsComplLogradouro','Complemento Logradouro',332.00,50.00,10.00,26.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' nrEndereco starts at 348 with width 8, ending at 355.
        glbSQL += " values (1.00,' ',2.00,27.00,'nrEndereco','Número Endereço',348.00,8.00,4.00,27.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = " INSERT INTO ImportacaoOrigemCampo (cdFormatacao,dsConteudo,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao)"
        ' cdBairro begins directly at 348 + 8 = 356 with no spacer. It ends at 356 + 30 - 1 = 385,
        ' the highest column any layout in this method defines.
        glbSQL += " values (1.00,' ',2.00,28.00,'cdBairro','Bairro',356.00,30.00,10.00,28.00)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

    End Sub

End Class
