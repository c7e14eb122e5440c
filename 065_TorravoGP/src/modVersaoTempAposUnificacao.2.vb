' Performs schema upgrades on the company database, plus one insert into the Texto table of the
' general database. Each step that creates or changes a table first checks it with AuditaBaseDados
' or a lookup query, so running the module again skips work already done. The SQL for each step is
' built in the shared global glbSQL and run through supCreateRecordset. Most of those calls ignore
' the result. CriaTabelas runs its steps in a set order because the licence text step updates a
' row that an earlier step seeds. AtualizaTabelaCorr rebuilds TransferenciaEmpresa with a sequence
' column by reading the old rows, dropping the table, recreating it and reinserting the rows.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Adds nrSequencia to TransferenciaEmpresa by rebuilding the table. It reads every row, drops
    ''' the table, recreates it through Criatabelasalva with nrSequencia in the primary key, then
    ''' reinserts each row with a computed sequence value.
    ''' </summary>
    Private Sub AtualizaTabelaCorr()
        Dim rsTrans As DAORecordset

        Dim Tipo As Short
        Dim Correspondente As Short
        Dim Tabela As Short

        ' Not is bitwise on the numeric result, so (Not X) = 0 holds only when X is -1 (True). For
        ' example, a result of 0 gives Not 0 = -1, and the rebuild is skipped.
        If (Not AuditaBaseDados("GP", "TransferenciaEmpresa", " ", " ", 0)) = 0 Then

            ' Goes ahead only when the nrSequencia check returns 0, so a table that already went
            ' through the rebuild is left alone.
            If AuditaBaseDados("GP", "TransferenciaEmpresa", "nrSequencia", " ", 0) = 0 Then


                glbSQL = "Select * from TransferenciaEmpresa"
                ' The old rows must be loaded before the drop below. If the open fails, the
                ' application exits instead of dropping a table it could not read.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO, glbPlataforma, rsTrans) Then VB6Methods.ApplicationExit6()


                ' Keeps the key of the first row only. These three values are not changed inside
                ' the loop. On an empty table they stay 0 and the loop body never runs.
                If Not rsTrans.EOF Then
                    Tipo = rsTrans("cdTipo").Value
                    Correspondente = rsTrans("cdCorrespondente").Value
                    Tabela = rsTrans("cdTabela").Value
                End If

                Dim Seq As Short = 0
                ' The drop result is not acted on. Criatabelasalva creates the new table only when
                ' its own existence check returns 0.
                glbSQL = "Drop Table TransferenciaEmpresa"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                End If
                ' Recreates the table with the composite key (cdCorrespondente, CdTipo, cdTabela,
                ' nrSequencia) before any insert runs.
                Criatabelasalva()

                ' Seq goes up while a row matches the key taken from the first row, and drops back
                ' to 0 for any other row. Rows with keys A, A, B, A get nrSequencia 1, 2, 0, 1,
                ' because the first row matches its own key and goes from 0 to 1.
                While rsTrans.EOF = False
                    If Correspondente = rsTrans("cdCorrespondente").Value Then
                        If Tipo = rsTrans("cdTipo").Value Then
                            If Tabela = rsTrans("cdTabela").Value Then
                                Seq = Seq + 1
                            Else
                                Seq = 0
                            End If
                        Else
                            Seq = 0
                        End If

                    Else
                        Seq = 0

                    End If
                    ' The three key codes and Seq are placed into the SQL as unquoted numbers. The
                    ' sixteen cdCampo values follow as double-quoted text literals.
                    glbSQL = "INSERT INTO TransferenciaEmpresa ("
                    glbSQL &= "cdCorrespondente, "
                    glbSQL &= "CdTipo, "
                    glbSQL &= "cdTabela, "
                    glbSQL &= "nrSequencia, "
                    glbSQL &= "cdCampo1, "
                    glbSQL &= "cdCampo2, "
                    glbSQL &= "cdCampo3, "
                    glbSQL &= "cdCampo4, "
                    glbSQL &= "cdCampo5, "
                    glbSQL &= "cdCampo6,"
                    glbSQL &= "cdCampo7, "
                    glbSQL &= "cdCampo8,"
                    glbSQL &= "cdCampo9, "
                    glbSQL &= "cdCampo10,"
                    glbSQL &= "cdCampo11, "
                    glbSQL &= "cdCampo12,"
                    glbSQL &= "cdCampo13, "
                    glbSQL &= "cdCampo14, "
                    glbSQL &= "cdCampo15, "
                    glbSQL &= "cdCampo16 "
                    glbSQL &= ") VALUES ("
                    glbSQL &= rsTrans("cdCorrespondente").Value & ","
                    glbSQL &= rsTrans("cdTipo").Value & ","
                    glbSQL &= rsTrans("cdTabela").Value & ","
                    glbSQL &= Seq & ","
                    ' supDuplicaAspas is applied to each text value before it is wrapped in double
                    ' quotes, because the literal is delimited by double quotes.
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo1").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo2").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo3").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo4").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo5").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo6").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo7").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo8").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo9").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo10").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo11").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo12").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo13").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo14").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo15").Value) & """, "
                    glbSQL &= """" & supDuplicaAspas(rsTrans("cdCampo16").Value) & """"
                    glbSQL &= ")"
                    ' A failed insert is not acted on, and the loop goes on to the next row.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

                    End If
                    ' Advancing before the next test of EOF is what ends the loop after the last
                    ' row.
                    rsTrans.MoveNext()

                End While
                ' The recordset is closed here only, on the path where the rebuild ran.
                rsTrans.Close()


            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates TransferenciaEmpresa with nrSequencia and its primary key, but only when
    ''' AuditaBaseDados returns 0 for the table. AtualizaTabelaCorr calls it right after the drop.
    ''' </summary>
    Private Sub Criatabelasalva()

        If AuditaBaseDados("GP", "TransferenciaEmpresa", " ", " ", 0) = 0 Then

            glbSQL = "CREATE TABLE TransferenciaEmpresa ("
            glbSQL &= "cdCorrespondente   SMALLINT NOT NULL,"
            glbSQL &= "CdTipo     SMALLINT NOT NULL,"
            glbSQL &= "cdTabela   SMALLINT NOT NULL,"
            glbSQL &= "nrSequencia   SMALLINT NOT NULL,"
            glbSQL &= "cdCampo1  VARCHAR(30),"
            glbSQL &= "cdCampo2 VARCHAR(30),"
            glbSQL &= "cdCampo3  VARCHAR(30),"
            glbSQL &= "cdCampo4 VARCHAR(30),"
            glbSQL &= "cdCampo5  VARCHAR(30),"
            glbSQL &= "cdCampo6 VARCHAR(30),"
            glbSQL &= "cdCampo7  VARCHAR(30),"
            glbSQL &= "cdCampo8 VARCHAR(30),"
            glbSQL &= "cdCampo9  VARCHAR(30),"
            glbSQL &= "cdCampo10 VARCHAR(30),"
            glbSQL &= "cdCampo11  VARCHAR(30),"
            glbSQL &= "cdCampo12 VARCHAR(30),"
            glbSQL &= "cdCampo13  VARCHAR(30),"
            glbSQL &= "cdCampo14 VARCHAR(30),"
            glbSQL &= "cdCampo15  VARCHAR(30),"
            glbSQL &= "cdCampo16 VARCHAR(30)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If

            ' Adds the four-column clustered primary key as a separate statement after the CREATE.
            ' WITH NOCHECK and ON [PRIMARY] are SQL Server syntax.
            glbSQL = "ALTER TABLE TransferenciaEmpresa WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_TransferenciaEmpresa PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdCorrespondente,CdTipo, cdTabela, nrSequencia)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs the schema steps one after another. Each step has its own existence check, so calling
    ''' this again only does what is still missing.
    ''' </summary>
    Private Sub CriaTabelas()

        'Cria campo para marcar se já foi gerado o historico de afastamento ou não na tabela histórico de afastamento
        AtualizaHistAfastamento()

        ' Must run before IncluiTextoLicencaPremio, which updates the single row this step seeds
        ' in InstalacaoLicencaPremio.
        CriaInstalacaoLicencaPremio()

        IncluiTextoLicencaPremio()

        'Cria tabela para importação de Movimento Fixo
        CriaTabelasImportacaoMvtoFixo()

        'Cria tabela para importação de Registros de Faltas
        CriaTabelasImportacaoMvtoFaltas()

        'Cria tabela para importação de Registros de Afastamentos
        CriaTabelasImportacaoMvtoAfastamento()

        CriaTabelasImportacaoMvtoContrato()
    End Sub

    'Cria campo para marcar se já foi gerado o historico de afastamento ou não na tabela histórico de afastamento
    Private Sub AtualizaHistAfastamento()
        ' Adds the DtGravacao column to HistoricoAfastamento when the column check comes back
        ' false.
        If Not AuditaBaseDados("GP", "HistoricoAfastamento", "DtGravacao", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoAfastamento"
            glbSQL = glbSQL & " ADD COLUMN DtGravacao DATETIME"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

        End If

    End Sub

    Private Sub CriaInstalacaoLicencaPremio()
        ' Creates the one-row settings table only when the check returns 0, then seeds it.
        If AuditaBaseDados("GP", "InstalacaoLicencaPremio", " ", " ", 0) = 0 Then
            glbSQL = "CREATE TABLE InstalacaoLicencaPremio ("
            glbSQL &= "cdTextoComuinicLicencaPremio SMALLINT NOT NULL, "
            glbSQL &= "cdAfastComunicLicencaPremio SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
            ' Seeds one row of zeros so that the UPDATE in IncluiTextoLicencaPremio, which has no
            ' WHERE clause, has a row to change.
            glbSQL = "Insert Into InstalacaoLicencaPremio(cdTextoComuinicLicencaPremio, cdAfastComunicLicencaPremio) values (0, 0)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the licence-award notice text to Texto if no text with that name exists yet, and stores
    ''' its code in InstalacaoLicencaPremio. Each query reads its result through the global
    ''' glbSnapShot.
    ''' </summary>
    Private Sub IncluiTextoLicencaPremio()
        ' -----------------------------------------------------------------------------------------------------------------
        ' TAB TEXTO - TEXTO NAO COMUNICANTE LICENCA PREMIO
        ' -----------------------------------------------------------------------------------------------------------------

        glbSQL = "Select * from Texto where nmTexto = 'Comunicação Licença Prêmio'"
        ' This lookup uses glbDatabase, not the company database. Its result is read from
        ' glbSnapShot, and that snapshot is closed on both branches below.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DAO, glbPlataforma) Then
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()


            ' Sorting by cdTexto descending puts the highest code in the first row, which gives
            ' the next free code.
            glbSQL = "Select * from Texto order by cdTexto Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DAO, glbPlataforma) Then
            End If

            ' On an empty Texto table the code stays 1. If the highest cdTexto is 7, the code
            ' becomes 8.
            glbItemSelect = "1"
            If Not glbSnapShot.EOF Then
                glbItemSelect = CType((glbSnapShot("cdTexto").Value + 1), VB6Variant)
            End If

            glbSnapShot.Close()

            glbSQL = " INSERT INTO Texto (CdTexto,NmTexto,DsTexto)"
            glbSQL = glbSQL & " values (" & Val(glbItemSelect) & ",'Comunicação Licença Prêmio','"

            ' desc linha 1
            glbSQL = glbSQL & "Em conformidade com a Lei, vimos comunicar que V.Sa. estará de Licença Prêmio de acordo com o período abaixo indicado."
            ' CR LF separates the notice sentence from the dashed line inside the stored DsTexto.
            glbSQL = glbSQL & Chr(13) & Chr(10)

            'desc linha 2
            glbSQL = glbSQL & "-----------------------------------------------------------------------------"
            glbSQL = glbSQL & "')"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If


            ' Val turns glbItemSelect back into a number, so the new text code goes into the SQL
            ' as a plain number. With no WHERE clause, every row is set;
            ' CriaInstalacaoLicencaPremio seeds exactly one.
            glbSQL = "UPDATE InstalacaoLicencaPremio set cdTextoComuinicLicencaPremio = " & Val(glbItemSelect)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

            ' When glbPlataforma is 1, the TableDefs collection of the company database is
            ' refreshed after the changes.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        Else
            ' Closes the lookup snapshot when the text already exists, so neither branch leaves it
            ' open.
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Creates the two layout tables for importing fixed-movement text files, each one only if its
    ''' check comes back false.
    ''' </summary>
    Private Sub CriaTabelasImportacaoMvtoFixo()
        'Tabela ImportacaoOrigemCampoMF - Tabela que indica as colunas de um arquivo-texto importado de movimentos de Fixos
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampoMF", " ", " ", 0) Then
            ' Holds one row per imported column, with its position (nrColuna), width (nrLargura)
            ' and field type.
            glbSQL = "CREATE TABLE ImportacaoOrigemCampoMF ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "cdCampo INTEGER,"
            glbSQL &= "nmCampo VARCHAR (30),"
            glbSQL &= "dsCampo VARCHAR (30),"
            glbSQL &= "nrColuna INTEGER,"
            glbSQL &= "nrLargura INTEGER,"
            glbSQL &= "TpCampo INTEGER,"
            glbSQL &= "nrCampoIntegracao INTEGER,"
            glbSQL &= "dsConteudo VARCHAR (50),"
            glbSQL &= "dsConteudoInformado VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If

        'Tabela ImportacaoOrigemMF - Tabela com as formatações dos arquivo-texto definido para a importacao de Movimentações Fixas                            

        If Not AuditaBaseDados("GP", "ImportacaoOrigemMF", " ", " ", 0) Then
            ' Holds one row per file format: separator, header flag and date format settings. Here
            ' nmArquivo allows 256 characters, while the absence and leave import tables allow 50.
            glbSQL = "CREATE TABLE ImportacaoOrigemMF ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "dsFormatacao VARCHAR (50),"
            glbSQL &= "nmArquivo VARCHAR (256),"
            glbSQL &= "tpFormatacao INTEGER,"
            glbSQL &= "dsSeparadorCampo VARCHAR (3),"
            glbSQL &= "inConsideraCabecalho INTEGER,"
            glbSQL &= "dsFormatoData VARCHAR (20),"
            glbSQL &= "inAnoQuatroDigitos INTEGER,"
            glbSQL &= "dsDelimitadorData VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the same two-table layout, with identical columns, for importing absence records.
    ''' </summary>
    Private Sub CriaTabelasImportacaoMvtoFaltas()
        'Tabela ImportacaoOrigemCampoMvtoFalta - Tabela que indica as colunas de um arquivo-texto importado de Registros de Faltas
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampoMvtoFalta", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemCampoMvtoFalta ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "cdCampo INTEGER,"
            glbSQL &= "nmCampo VARCHAR (30),"
            glbSQL &= "dsCampo VARCHAR (30),"
            glbSQL &= "nrColuna INTEGER,"
            glbSQL &= "nrLargura INTEGER,"
            glbSQL &= "TpCampo INTEGER,"
            glbSQL &= "nrCampoIntegracao INTEGER,"
            glbSQL &= "dsConteudo VARCHAR (50),"
            glbSQL &= "dsConteudoInformado VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If

        'Tabela ImportacaoOrigemMvtoFalta - Tabela com as formatações dos arquivo-texto definidas para a importacao de Faltas                                

        If Not AuditaBaseDados("GP", "ImportacaoOrigemMvtoFalta", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemMvtoFalta ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "dsFormatacao VARCHAR (50),"
            glbSQL &= "nmArquivo VARCHAR (50),"
            glbSQL &= "tpFormatacao INTEGER,"
            glbSQL &= "dsSeparadorCampo VARCHAR (3),"
            glbSQL &= "inConsideraCabecalho INTEGER,"
            glbSQL &= "dsFormatoData VARCHAR (20),"
            glbSQL &= "inAnoQuatroDigitos INTEGER,"
            glbSQL &= "dsDelimitadorData VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the same two-table layout for importing leave records, again creating each table
    ''' only when its check comes back false.
    ''' </summary>
    Private Sub CriaTabelasImportacaoMvtoAfastamento()
        'Tabela ImportacaoOrigemCampoAfast - Tabela que indica as colunas de um arquivo-texto importado de Registros de Afastamentos
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampoAfast", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemCampoAfast ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "cdCampo INTEGER,"
            glbSQL &= "nmCampo VARCHAR (30),"
            glbSQL &= "dsCampo VARCHAR (30),"
            glbSQL &= "nrColuna INTEGER,"
            glbSQL &= "nrLargura INTEGER,"
            glbSQL &= "TpCampo INTEGER,"
            glbSQL &= "nrCampoIntegracao INTEGER,"
            glbSQL &= "dsConteudo VARCHAR (50),"
            glbSQL &= "dsConteudoInformado VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If

        'Tabela ImportacaoOrigemAfast - Tabela com as formatações dos arquivo-texto definidas para a importacao de Afatastamentos                                

        If Not AuditaBaseDados("GP", "ImportacaoOrigemAfast", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemAfast ("
            glbSQL &= "cdFormatacao INTEGER,"
            glbSQL &= "cdTabela INTEGER,"
            glbSQL &= "dsFormatacao VARCHAR (50),"
            glbSQL &= "nmArquivo VARCHAR (50),"
            glbSQL &= "tpFormatacao INTEGER,"
            glbSQL &= "dsSeparadorCampo VARCHAR (3),"
            glbSQL &= "inConsideraCabecalho INTEGER,"
            glbSQL &= "dsFormatoData VARCHAR (20),"
            glbSQL &= "inAnoQuatroDigitos INTEGER,"
            glbSQL &= "dsDelimitadorData VARCHAR (20)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If
        End If
    End Sub

End Module
