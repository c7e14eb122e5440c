' Defines part of the layout of a fixed-width record by inserting one row per field into
' TabelaValidaCampos, all under nrTabela 1, for field codes 83 through 123. Each row gives a
' field's start position, length, type letter ('A', 'N' or 'D') and description. The rows follow
' each other with no gaps or overlaps: every nrPosicaoInicio equals the previous row's start plus
' its nrTamanho. Each statement is built in the shared glbSQL string and run through
' supCreateRecordset against the company database, and glbSQL is then overwritten for the next
' row.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao
	
	''' <summary>
	''' Sends 41 INSERT statements in ascending field-code order, one per code from 83 to 123.
	''' Nothing checks for existing rows first, so calling it again resends identical rows. Whether
	''' that then fails or adds copies depends on the table's own constraints. Each statement stands
	''' alone, so a failure in one does not change the values of the others.
	''' </summary>
	Public Sub AtualizaTabelaTabel03()
		' Every statement uses this same column list. The values follow its order: table number,
		' field code, start position, length, type letter, description and observation.
		glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Field 83 starts at 415 and spans 43 positions, so the next field must start at 415 + 43
        ' = 458, which is what field 84 uses. Numbers carry two decimals in the SQL text.
        ' dsObservacao always receives a single space rather than an empty string or NULL.
        glbSQL &= " values (1.00,83.00,415.00,43.00,'A','Informar Brancos',' ')"
        ' The literal 4 is cast to TipoRecordset and passed with the company database, its ODBC
        ' handle and glbPlataforma. The Then block is empty, so a False return is not acted on and
        ' control moves straight to the next insert.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A 4-position numeric field at 458, ending before 462, where field 85 begins.
        glbSQL &= " values (1.00,84.00,458.00,4.00,'N','Percentual Sat',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,85.00,462.00,11.00,'N','Valor Média Adiant 13slr',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Rows described as 'Informar zeros' are always typed 'N', and rows described as 'Informar
        ' Brancos' are always typed 'A'. Keep that pairing when adding filler fields.
        glbSQL &= " values (1.00,86.00,473.00,11.00,'N','Informar zeros',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,87.00,484.00,11.00,'N','Valor Média 13slr Anual',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,88.00,495.00,44.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,89.00,539.00,13.00,'N','Número Matricula SYSALIA',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Field 90 is the widest single field here: 552 + 313 = 865, which is where the 3-position
        ' field 91 starts.
        glbSQL &= " values (1.00,90.00,552.00,313.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,91.00,865.00,3.00,'N','Complemento CEP',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A one-position 'A' field at 868. Field 93 starts right after it at 869.
        glbSQL &= " values (1.00,92.00,868.00,1.00,'A','Indicador p/ Desconto de IRRF',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,93.00,869.00,10.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,94.00,879.00,11.00,'N','IRRF Folha  anterior',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,95.00,890.00,40.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,96.00,930.00,11.00,'N','Base IRRF Folha Anterior',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A 118-position filler from 941, giving 941 + 118 = 1059 for field 98.
        glbSQL &= " values (1.00,97.00,941.00,118.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,98.00,1059.00,11.00,'N','Valor 13slr Anual',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The 17-position zero filler at 1070 ends before 1087, the start of field 100.
        glbSQL &= " values (1.00,99.00,1070.00,17.00,'N','Informar zeros',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,100.00,1087.00,11.00,'N','Valor Adiant. 13slr',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,101.00,1098.00,41.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A 12-position 'A' field at 1139. The following zero filler covers 1151 to 1172, because
        ' 1151 + 22 = 1173.
        glbSQL &= " values (1.00,102.00,1139.00,12.00,'A','Número Carteira Identidade',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,103.00,1151.00,22.00,'N','Informar zeros',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Starts a run of one-position 'A' fields at 1173, 1185, 1186 and 1187, separated by
        ' fillers. Each start is still the previous start plus its length.
        glbSQL &= " values (1.00,104.00,1173.00,1.00,'A','Indicador do Código  INSS',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,105.00,1174.00,11.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,106.00,1185.00,1.00,'A','Tipo de Pagamento',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,107.00,1186.00,1.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,108.00,1187.00,1.00,'A','Indicador contribuição sindica',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,109.00,1188.00,4.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 110 and 111 are 2-position numerics at 1192 and 1194, so field 112 begins at
        ' 1196.
        glbSQL &= " values (1.00,110.00,1192.00,2.00,'N','Mês 13slr Anual',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,111.00,1194.00,2.00,'N','Mês Adiant. 13slr',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,112.00,1196.00,31.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Two blank fillers sit back to back as separate rows: 1196 + 31 = 1227, then 1227 + 45 =
        ' 1272. Merging them would shift no later start, but it would change the field codes after
        ' them.
        glbSQL &= " values (1.00,113.00,1227.00,45.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,114.00,1272.00,1.00,'A','Código Deficiente',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A 90-position filler from 1273 reaches 1363, where the one-position field 116 sits.
        glbSQL &= " values (1.00,115.00,1273.00,90.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,116.00,1363.00,1.00,'A','Indicador  da RAIS',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This 'D' field is 6 positions wide, while field 119 is an 8-position 'D'. Date width
        ' therefore varies by row and has to be taken from nrTamanho. The description stops
        ' mid-word at 30 characters, the same length as field 108's.
        glbSQL &= " values (1.00,117.00,1364.00,6.00,'D','Data p/ Próxima promoção da  f',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,118.00,1370.00,12.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 1382 + 8 = 1390, the start of the 50-position filler that follows.
        glbSQL &= " values (1.00,119.00,1382.00,8.00,'D','Data Aquisição férias',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,120.00,1390.00,50.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A one-position 'A' field at 1440, between fillers ending at 1439 and starting at 1441.
        glbSQL &= " values (1.00,121.00,1440.00,1.00,'A','Raça/Cor',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL &= " values (1.00,122.00,1441.00,25.00,'A','Informar Brancos',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The last row: field 123 covers 1466 to 1469, so any field appended after it would take
        ' code 124 and start at 1466 + 4 = 1470.
        glbSQL &= " values (1.00,123.00,1466.00,4.00,'N','Tipo de Conta Corrente',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If
    End Sub    
  
End Module
