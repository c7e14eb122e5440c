' Creates a lookup table of return-file occurrence codes in the company database and fills it,
' then registers two report layouts in the system database. CriatabelaCNAB does all of this only
' when AuditaBaseDados returns False for the table name. In that case it issues CREATE TABLE, adds
' a composite primary key, inserts 67 code rows under cdNota 14 and 53, and copies the settings of
' report 225 into new ParametrosRelatorio rows for reports 240 and 241 when they are absent. Every
' statement goes through supCreateRecordset using the shared glbSQL string. Query results are read
' from the shared glbSnapShot, which is closed before the next select is read from it. Failures of
' the schema steps and the report inserts are written to locFile and set glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Takes no parameters and returns nothing. All input and output goes through module-level
    ''' globals: glbSQL, glbSnapShot, locFile, glbRelatorioCancelado and the database and ODBC
    ''' handles. locFile is written to whenever a logged step fails, so it must be usable as an
    ''' output file whenever this runs.
    ''' </summary>
    Private Sub CriatabelaCNAB()
        ' nCodRel, sTexto and sNomeArqSaida hold the report code, report name and output file
        ' name. They are set for report 240 first and then overwritten with the values for report
        ' 241, so each INSERT uses whichever set was assigned last before it was built.
        Dim nCodRel As Short
        Dim sTexto As String = ""
        Dim sNomeArqSaida As String = ""
        ' This single check guards the whole method. When AuditaBaseDados returns True, neither
        ' the table work nor the report registration runs, because the ParametrosRelatorio code
        ' further down is nested inside this same If.
        If Not AuditaBaseDados("GP", "CNABOcorrenciasArquivoRetorno", " ", " ", 0) Then
            'Tabela CNABOCorrenciasArquivoRetorno
            glbSQL = "CREATE TABLE CNABOcorrenciasArquivoRetorno ("
            ' cdNota groups the codes: the seed rows below use 14 and 53. Every seeded
            ' cdOcorrencia is two characters long, which is within the VARCHAR(4) limit.
            glbSQL = glbSQL & "cdNota SMALLINT NOT NULL,"
            ' cdOcorrencia is NOT NULL because it is half of the primary key added below. Together
            ' with cdNota it identifies a row.
            glbSQL = glbSQL & "cdOcorrencia VARCHAR(4) NOT NULL,"
            ' dsOcorrencia is the only nullable column, although every seed row below supplies a
            ' description for it.
            glbSQL = glbSQL & "dsOcorrencia VARCHAR(150) NULL"
            glbSQL = glbSQL & ")"
            ' The CREATE TABLE, the key and all seed rows go to the company database
            ' (glbDataBaseEmpresa and glbDatabaseEmpresaODBC). Only the ParametrosRelatorio work
            ' further down uses glbDatabase and glbDataBaseODBC.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
                ' The failing SQL text is printed first, followed by the error number and message,
                ' so each failed schema step leaves two lines in locFile.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                ' Setting the flag does not leave the method. Execution falls through to the
                ' primary-key step and the inserts, which still run after a failed CREATE.
                glbRelatorioCancelado = True
            End If
            'Primary key
            glbSQL = "ALTER TABLE  CNABOcorrenciasArquivoRetorno WITH NOCHECK ADD"
            ' WITH NOCHECK, PRIMARY KEY CLUSTERED and ON [PRIMARY] are SQL Server syntax. This
            ' statement therefore depends on that server, whatever value glbPlataforma passes to
            ' supCreateRecordset.
            glbSQL = glbSQL & " CONSTRAINT PK_CNABOcorrenciasArquivoRetorno PRIMARY KEY CLUSTERED "
            ' The key is composite, so a cdOcorrencia may repeat under different cdNota values.
            ' For example, '01' is inserted both as (14,'01') and as (53,'01') below without a
            ' conflict, but a second (14,'01') row would violate the key.
            glbSQL = glbSQL & "(cdNota, cdOcorrencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' The key is added right after the table is created and before any seed row. Every
            ' insert below is therefore checked against it, and a duplicate pair is refused when
            ' it is inserted.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' The cdNota 14 group runs from here to the 'TA' row, 59 rows in all. It has the codes
            ' 00 to 03, then HA to HH, AA to AZ, BA to BE, CA to CO, and finally TA. Each row is a
            ' separate statement with a literal single-quoted description.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'00','Credito ou Debito Efetuado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'01','Insuficiencia de Fundos - Debito Nao Efetuado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'02','Credito ou Debito Cancelado pelo Pagador/Credor')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'03','Debito Autorizado pela Agencia - Efetuado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' The H series has eight rows, HA through HH, each a distinct code within cdNota 14.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HA','Lote Nao Aceito')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HB','Inscricao da Empresa Invalida para o Contrato')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HC','Convenio com a Empresa Inexistente/Invalido para o Contrato')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HD','Agencia/Conta da Empresa Inexistente/Invalida para o Contrato')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HE','Tipo de Servico Invalido para o Contrato')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HF','Conta Corrente da Empresa com Saldo Insuficiente')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HG','Lote de servico fora de sequencia')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'HH','Lote de servico invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' AA starts the longest run, one row for each letter pair from AA through AZ, 26 rows.
            ' A new code is added by writing one more glbSQL assignment and one supCreateRecordset
            ' call in the same form.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AA','Controle Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AB','Tipo de Operacao Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AC','Tipo de Servico Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AD','Forma de Lancamento Invalida')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AE','Tipo/Número de Inscricao Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AF','Codigo de Convenio Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AG','Agencia/Conta Corrente/DV Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AH','N  Sequencial do Registro no Lote Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AI','Codigo de Segmento de Detalhe Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AJ','Tipo de Movimento Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' At 75 characters this description uses about half of the 150 characters allowed for
            ' dsOcorrencia.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AK','Codigo da Camara de Compensacao do Banco do Favorecido Depositario Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AL','Codigo do Banco do Favorecido ou Depositario Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AM','Agencia Mantenedora da Conta C/C do Favorecido Invalida')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AN','Conta Corrente/DV do Favorecido Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AO','Nome do Favorecido nao Informado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AP','Data Lancamento Invalida')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AQ','Tipo/Quantidade da Moeda Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AR','Valor do Lancamento Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AS','Aviso ao Favorecido - Identificacao Invalida')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AT','Tipo/Número de Inscricao do Favorecido invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AU','Logradouro do Favorecido nao Informado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AV','N  do Local do Favorecido nao Informado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AW','Cidade do Favorecido nao Informada')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AX','CEP/Complemento do Favorecido Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AY','Sigla do Estado do Favorecido Invalida')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'AZ','Codigo/Nome do Banco Depositario Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' After AZ the letter pairs continue as BA to BE and then CA to CO. This keeps every
            ' cdOcorrencia unique within cdNota 14, which the primary key requires.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'BA','Codigo/Nome da Agencia Depositaria nao informado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'BB','Seu Número Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'BC','Nosso Número Invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'BD','Confirmacao de Pagamento Agendado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'BE','CPF/CGC do creditado nao correspnde a agencia/conta informadas')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' The C series runs from CA to CO, 15 rows. CA to CE share the prefix 'Codigo de
            ' barras'.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CA','Codigo de barras - codigo do banco invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CB','Codigo de barras - codigo da moeda invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CC','Codigo de barras - digito verificador geral invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CD','Codigo de barras - valor do titulo invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CE','Codigo de barras - campo livre invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CF','Valor do documento invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CG','Valor do abatimento invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CH','Valor do desconto invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CI','Valor de mora invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CJ','Valor da multa invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CK','Valor do IR invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CL','Valor do ISS invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CM','Valor do IOF invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CN','Valor de outras deducoes invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'CO','Valor de outros acrescimos invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' 'TA' ends the cdNota 14 group and is the only code in it that starts with T.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (14,'TA','Lote nao Aceito - Totais do Lote com diferenca')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If

            ' The cdNota 53 group has eight rows, codes 01 to 08. It reuses codes that also exist
            ' under 14, which the key allows only because cdNota is part of it.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'01','Controle do registro header invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' In a VB string literal a doubled quote becomes one quote character. The stored
            ' description is therefore Codigo de remessa diferente de "1", with real double quotes
            ' inside the single-quoted SQL literal.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'02','Codigo de remessa diferente de ""1""')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'03','Data de geracao invalida ou diferente de D+0')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'04','Número sequencial do arq.nao numerico ou fora de sequencia')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'05','Número da versao do layout do arquivo invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' The same doubling applies here, so the stored text ends with "02" in double quotes.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'06','Tipo de servico diferente de ""02""')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'07','Controle do registro trailer invalido')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' This is the last seed row. Together with the 59 rows of cdNota 14 it gives 67 rows
            ' in the table.
            glbSQL = "Insert into CNABOcorrenciasArquivoRetorno (cdNota, cdOcorrencia, dsOcorrencia) values (53,'08','Arquivo nao aceito - Totais do arquivo com diferenca')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
            End If
            ' The ParametrosRelatorio registration starts here, first for report 240 with the name
            ' and output file name assigned next.
            nCodRel = 240
            sTexto = "Cadastramento Ocorrência"
            ' The new row stores sNomeArqSaida in dsNomeArquivo exactly as given here.
            sNomeArqSaida = "LqCaO@@@.rel"


            'Cadastramento do Relatório
            glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & nCodRel
            ' This select goes to glbDatabase, not to the company database used above. The code
            ' reads its result through glbSnapShot. If the select fails, the Else is skipped and
            ' neither report 240 nor report 241 is registered, because the 241 block sits inside
            ' the 240 branch.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trDynaset, glbPlataforma) Then
            Else
                ' EOF right after opening means report 240 has no row yet, and only then is a new
                ' row built. If the row exists, the final Else closes glbSnapShot and the method
                ' ends.
                If glbSnapShot.EOF Then
                    ' The result is closed here because the template select that follows is also
                    ' read through glbSnapShot.
                    glbSnapShot.Close()
                    glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225" 'Relatório cadastrado como padrão do sistema
                    ' The template row comes from glbDatabase as well. If this select fails,
                    ' report 240 is not inserted. Report 241 is skipped too, because its block is
                    ' nested inside this Else.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trDynaset, glbPlataforma) Then
                    Else

                        ' When report 225 has no row, no INSERT is built and report 240 stays
                        ' unregistered. The flow still closes glbSnapShot and moves on to report
                        ' 241.
                        If Not glbSnapShot.EOF Then
                            ' Columns and values are matched by position only. Thirty-five columns
                            ' are listed and thirty-five values are appended in the same order, so
                            ' a column added, removed or moved here needs its value changed at the
                            ' same position.
                            glbSQL = "INSERT INTO ParametrosRelatorio ( "
                            glbSQL = glbSQL & "cdRelatorio,"
                            glbSQL = glbSQL & "nmRelatorio,"
                            glbSQL = glbSQL & "dsTituloPrincipal,"
                            glbSQL = glbSQL & "dsCabecalho1, "
                            glbSQL = glbSQL & "dsCabecalho2, "
                            glbSQL = glbSQL & "nmFonteTitulo,"
                            glbSQL = glbSQL & "nmFonteCabecalho1,"
                            glbSQL = glbSQL & "nmFonteCabecalho2,"
                            glbSQL = glbSQL & "tmFonteTitulo,"
                            glbSQL = glbSQL & "tmFonteCabecalho1,"
                            glbSQL = glbSQL & "tmFonteCabecalho2,"
                            glbSQL = glbSQL & "inAlinhamentoTitulo,"
                            glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                            glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                            glbSQL = glbSQL & "nrLinhasAposTitulo,"
                            glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                            glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                            glbSQL = glbSQL & "nmFonteDados, "
                            glbSQL = glbSQL & "tmFonteDados, "
                            glbSQL = glbSQL & "tmLinha,"
                            glbSQL = glbSQL & "nrLinhasPagina,"
                            glbSQL = glbSQL & "inImpressaoGrade,"
                            glbSQL = glbSQL & "nrColunas, "
                            glbSQL = glbSQL & "inUsaTrueGrid, "
                            glbSQL = glbSQL & "inSaidaPadrao,"
                            glbSQL = glbSQL & "dsNomeArquivo,"
                            glbSQL = glbSQL & "inSaidaCriptografada,"
                            glbSQL = glbSQL & "inImprimeRodape,"
                            glbSQL = glbSQL & "dsTextoFinal,"
                            glbSQL = glbSQL & "dsCaminhoFigura,"
                            glbSQL = glbSQL & "vlCoordenadaXFigura,"
                            glbSQL = glbSQL & "vlCoordenadaYFigura,"
                            glbSQL = glbSQL & "vlComprimentoFigura,"
                            glbSQL = glbSQL & "vlAlturaFigura, "
                            glbSQL = glbSQL & "NrCopias "
                            glbSQL = glbSQL & ") VALUES ("
                            ' nCodRel is appended unquoted as a number, so cdRelatorio becomes 240
                            ' in this statement.
                            glbSQL = glbSQL & nCodRel
                            ' nmRelatorio takes at most the first 40 characters of sTexto.
                            ' 'Cadastramento Ocorrência' has 24, so it is stored whole. The text
                            ' goes through supDuplicaAspas and is wrapped in double quotes, the
                            ' form used for every quoted value in this statement.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(sTexto, 1, 40)) & """"
                            ' Text values copied from the template fall back to a single space
                            ' when the template value is Null, so these columns never receive
                            ' Null. For example, a Null dsCabecalho2 in report 225 becomes " " in
                            ' report 240.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
                            ' Font sizes, alignments and line counts are concatenated straight
                            ' from the template as unquoted numbers. They have no Null fallback,
                            ' unlike the text values and the figure values further down.
                            glbSQL = glbSQL & "," & glbSnapShot("tmFonteTitulo").Value
                            glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho1").Value
                            glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho2").Value
                            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                            ' nmFonteDados follows the same Null-to-space rule as the title and
                            ' header fonts.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """"
                            glbSQL = glbSQL & "," & glbSnapShot("tmFonteDados").Value
                            glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasPagina").Value
                            ' inImpressaoGrade is written as a quoted value, while its neighbours
                            ' nrColunas and inSaidaPadrao are unquoted. Each value has to keep the
                            ' quoting used for its column, and inUsaTrueGrid below is quoted in
                            ' the same way.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                            glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                            glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                            ' dsNomeArquivo is not copied from the template. It takes
                            ' sNomeArqSaida, so each registered report gets the output file name
                            ' assigned just before it.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(sNomeArqSaida) & """"
                            glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                            glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                            ' dsTextoFinal and dsCaminhoFigura use the same space fallback, so a
                            ' template with a Null figure path gives a single-space path in the
                            ' new row.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                            ' The four figure values default to 0 rather than a space when Null,
                            ' because they are appended unquoted as numbers.
                            glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                            glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                            glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                            glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                            ' NrCopias is fixed at 1 instead of being copied from report 225.
                            glbSQL = glbSQL & ",1"
                            glbSQL = glbSQL & ")"
                            ' The INSERT runs against glbDatabase. A failure is logged with the
                            ' full statement and sets glbRelatorioCancelado, but execution still
                            ' continues to report 241.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
                                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                glbRelatorioCancelado = True
                            End If
                        End If
                        'Fecha arquivo de parametros de relatório
                        glbSnapShot.Close()
                        'Fim do cadastramento da tabela de parametros de relatorios

                        nCodRel = 241
                        ' Report 241 repeats the same steps with its own name and file.
                        ' 'Ocorrência Arquivo Retorno' has 26 characters, so it is also under the
                        ' 40-character cut. This point is reached only when report 240 had no row
                        ' and the select of report 225 succeeded.
                        sTexto = "Ocorrência Arquivo Retorno"
                        ' This output file name replaces the one used for report 240 before the
                        ' second INSERT is built.
                        sNomeArqSaida = "LqOco@@@.rel"


                        'Cadastramento do Relatório
                        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & nCodRel
                        ' This is the same existence check as for report 240, again read through
                        ' glbSnapShot, which was closed just above.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trDynaset, glbPlataforma) Then
                        Else
                            ' EOF means report 241 is absent. glbSnapShot is closed next so that
                            ' the template select can be read through it.
                            If glbSnapShot.EOF Then
                                glbSnapShot.Close()
                                glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225" 'Relatório cadastrado como padrão do sistema
                                ' Report 225 is read again as the template. If this select fails,
                                ' report 241 is not registered.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trDynaset, glbPlataforma) Then
                                Else

                                    ' Without a row for report 225, nothing is inserted for report
                                    ' 241 either.
                                    If Not glbSnapShot.EOF Then
                                        ' This statement matches the report 240 INSERT, and only
                                        ' nCodRel, sTexto and sNomeArqSaida differ. A change to
                                        ' the column list or to the Null fallbacks has to be made
                                        ' in both places.
                                        glbSQL = "INSERT INTO ParametrosRelatorio ( "
                                        glbSQL = glbSQL & "cdRelatorio,"
                                        glbSQL = glbSQL & "nmRelatorio,"
                                        glbSQL = glbSQL & "dsTituloPrincipal,"
                                        glbSQL = glbSQL & "dsCabecalho1, "
                                        glbSQL = glbSQL & "dsCabecalho2, "
                                        glbSQL = glbSQL & "nmFonteTitulo,"
                                        glbSQL = glbSQL & "nmFonteCabecalho1,"
                                        glbSQL = glbSQL & "nmFonteCabecalho2,"
                                        glbSQL = glbSQL & "tmFonteTitulo,"
                                        glbSQL = glbSQL & "tmFonteCabecalho1,"
                                        glbSQL = glbSQL & "tmFonteCabecalho2,"
                                        glbSQL = glbSQL & "inAlinhamentoTitulo,"
                                        glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                                        glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                                        glbSQL = glbSQL & "nrLinhasAposTitulo,"
                                        glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                                        glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                                        glbSQL = glbSQL & "nmFonteDados, "
                                        glbSQL = glbSQL & "tmFonteDados, "
                                        glbSQL = glbSQL & "tmLinha,"
                                        glbSQL = glbSQL & "nrLinhasPagina,"
                                        glbSQL = glbSQL & "inImpressaoGrade,"
                                        glbSQL = glbSQL & "nrColunas, "
                                        glbSQL = glbSQL & "inUsaTrueGrid, "
                                        glbSQL = glbSQL & "inSaidaPadrao,"
                                        glbSQL = glbSQL & "dsNomeArquivo,"
                                        glbSQL = glbSQL & "inSaidaCriptografada,"
                                        glbSQL = glbSQL & "inImprimeRodape,"
                                        glbSQL = glbSQL & "dsTextoFinal,"
                                        glbSQL = glbSQL & "dsCaminhoFigura,"
                                        glbSQL = glbSQL & "vlCoordenadaXFigura,"
                                        glbSQL = glbSQL & "vlCoordenadaYFigura,"
                                        glbSQL = glbSQL & "vlComprimentoFigura,"
                                        glbSQL = glbSQL & "vlAlturaFigura, "
                                        glbSQL = glbSQL & "NrCopias "
                                        glbSQL = glbSQL & ") VALUES ("
                                        glbSQL = glbSQL & nCodRel
                                        ' The 40-character limit and the double-quote wrapping
                                        ' apply here just as they did for report 240.
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(sTexto, 1, 40)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
                                        glbSQL = glbSQL & "," & glbSnapShot("tmFonteTitulo").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho1").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho2").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """"
                                        glbSQL = glbSQL & "," & glbSnapShot("tmFonteDados").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("nrLinhasPagina").Value
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                                        glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                                        glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(sNomeArqSaida) & """"
                                        glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                                        glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                                        glbSQL = glbSQL & ",1"
                                        glbSQL = glbSQL & ")"
                                        ' A failure is logged and flagged in the same way as for
                                        ' the report 240 insert.
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trSnapShot, glbPlataforma) Then
                                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                            glbRelatorioCancelado = True
                                        End If
                                    End If
                                    'Fecha arquivo de parametros de relatório
                                    glbSnapShot.Close()
                                    'Fim do cadastramento da tabela de parametros de relatorios
                                End If
                            Else
                                ' Report 241 already has a row, so the open result is closed and
                                ' nothing is changed.
                                glbSnapShot.Close()
                            End If
                        End If
                    End If
                Else
                    ' Report 240 already has a row. glbSnapShot is closed, and report 241 is not
                    ' looked up on this path.
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Sub

End Module
