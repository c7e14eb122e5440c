' Stores the fixed-position field layout for record table 1 in TabelaValidaCampos by sending one
' INSERT per field through supCreateRecordset to the company database. Each row gives a field
' code, a start position, a length, a type letter ('N', 'A' or 'D') and a description. The 41
' fields sit end to end, each starting where the previous one ends, so together they cover
' positions 1 through 215. The shared glbSQL string is rebuilt for every statement. The connection
' globals glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma are read on each call, so
' they must be set before this runs.
Option Strict Off
Option Explicit On
Imports GP.DAO
Imports SULibrary

Imports GP.Dominio
Partial Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Writes the 41 layout rows for nrTabela 1 in ascending cdCampo order, one statement at a
    ''' time. Calling it again sends the same 41 inserts again, because nothing here checks for or
    ''' deletes rows already stored under table 1.
    ''' </summary>
    Public Sub AtualizaTabelaTabel01()

        ' Every statement repeats the full column list, so each value tuple below must keep this
        ' order: table, field code, start, length, type, description and observation.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The numbers are written as decimal literals (1.00, 6.00) inside the SQL text, so the
        ' database converts them to the column types. Field 1 takes positions 1 to 6: start 1 plus
        ' length 6 gives 7, which is the start of field 2. dsObservacao is always a single space.
        glbSQL = glbSQL + " values (1.00,1.00,1.00,6.00,'N','Número da Matrícula',' ')"

        ' The SQL reaches the call through the shared glbSQL. The 0 argument, TipoRecordset.Padrao
        ' and the three connection globals are passed unchanged for every insert. The Boolean
        ' result is tested, but the branch has no statements, so execution moves on to the next
        ' field whatever the outcome.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Field 2 is a single position at 7 (1 + 6 from field 1), so it ends at 7 and field 3
        ' starts at 8.
        glbSQL = glbSQL + " values (1.00,2.00,7.00,1.00,'N','Dígito da Matrícula',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Field 3 spans 15 positions, 8 to 22, so the next start is 8 + 15 = 23.
        glbSQL = glbSQL + " values (1.00,3.00,8.00,15.00,'N','Informar zeros',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The starts are literal values rather than computed from the previous row. Changing any
        ' length therefore means shifting every later nrPosicaoInicio by the same amount.
        glbSQL = glbSQL + " values (1.00,4.00,23.00,2.00,'N','Seqüência Contrato',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,5.00,25.00,3.00,'N','Código da Filial',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 6 through 9 are four consecutive three-position 'A' blocks with the same
        ' description, at 28, 31, 34 and 37. They differ only in cdCampo and start.
        glbSQL = glbSQL + " values (1.00,6.00,28.00,3.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,7.00,31.00,3.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,8.00,34.00,3.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,9.00,37.00,3.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is a 14-position 'A' field at 40..53, so the next start is 40 + 14 = 54.
        glbSQL = glbSQL + " values (1.00,10.00,40.00,14.00,'A','Número da Conta Corrente',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,11.00,54.00,2.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 12 and 13 are one position each, at 56 and 57, so field 14 begins at 58.
        glbSQL = glbSQL + " values (1.00,12.00,56.00,1.00,'A','Indicador da Folha',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,13.00,57.00,1.00,'A','Situação do Funcionário na Emp',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the widest field, 30 positions from 58 to 87, which moves the next start to 88.
        glbSQL = glbSQL + " values (1.00,14.00,58.00,30.00,'A','Endereço do Funcionário',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' An 'N' field of length 5 at 88..92, so 88 + 5 = 93 gives the start of field 16.
        glbSQL = glbSQL + " values (1.00,15.00,88.00,5.00,'N','CEP',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If



        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,16.00,93.00,15.00,'A','Cidade do Funcionário',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,17.00,108.00,2.00,'A','UF do  Endereço',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,18.00,110.00,1.00,'A','Sexo do Funcionário',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 'D' appears only on fields 19, 20 and 21. Each is eight positions long, starting at 111,
        ' 119 and 127, and the last ends at 134.
        glbSQL = glbSQL + " values (1.00,19.00,111.00,8.00,'D','Data de Admissão',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,20.00,119.00,8.00,'D','Data de Nascimento',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,21.00,127.00,8.00,'D','Data de Opção FGTS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 22 to 24 are three-position 'N' fields at 135, 138 and 141, ending at 143.
        glbSQL = glbSQL + " values (1.00,22.00,135.00,3.00,'N','Banco Conta Corrente',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,23.00,138.00,3.00,'N','Banco FGTS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,24.00,141.00,3.00,'N','Banco Cheque',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,25.00,144.00,8.00,'A','Número da Conta FGTS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Nine positions, 152 to 160, so 152 + 9 = 161 is the start of field 27.
        glbSQL = glbSQL + " values (1.00,26.00,152.00,9.00,'A','Informar Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,27.00,161.00,6.00,'N','Número da CTPS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,28.00,167.00,4.00,'A','Número Serie da CTPS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,29.00,171.00,2.00,'A','ÙF da CTPS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 30 and 31 are both eleven-position 'N' fields, at 173..183 and 184..194.
        glbSQL = glbSQL + " values (1.00,30.00,173.00,11.00,'N','Número do PIS',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,31.00,184.00,11.00,'N','Número do CPF',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Rows with the same dsCampo can carry different tpCampo letters: this one is 'N', while
        ' field 33 is 'A'. Each row stores its own type letter.
        glbSQL = glbSQL + " values (1.00,32.00,195.00,2.00,'N','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,33.00,197.00,1.00,'A','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 198 + 2 = 200 gives the start of field 35.
        glbSQL = glbSQL + " values (1.00,34.00,198.00,2.00,'N','Brancos',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Two positions, 200 and 201, so field 36 starts at 202.
        glbSQL = glbSQL + " values (1.00,35.00,200.00,2.00,'N','Estado Civil',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,36.00,202.00,2.00,'N','Código do Sindicato',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,37.00,204.00,1.00,'A','Código do Vínculo',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 37 and 38 are one position each, at 204 and 205.
        glbSQL = glbSQL + " values (1.00,38.00,205.00,1.00,'N','Código da Jornada Mensal',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Fields 39 and 40 are three positions each, at 206..208 and 209..211.
        glbSQL = glbSQL + " values (1.00,39.00,206.00,3.00,'N','Código do Horário',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL + " values (1.00,40.00,209.00,3.00,'N','Código Horário Sábado',' ')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Last field: 212 + 4 - 1 = 215 is the final position, so the 41 rows cover 215 positions
        ' with no gaps or overlaps.
        glbSQL = glbSQL + " values (1.00,41.00,212.00,4.00,'N','Código do Cargo',' ')"

        ' After this last call, glbSQL still holds the field-41 statement, because the method
        ' leaves the shared variable as last assigned.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then

        End If


    End Sub

End Module
