' Upgrades the payroll database schema one step at a time. Each routine first asks AuditaBaseDados
' whether the target table or column is already there, and runs its DDL only when that check
' returns False. SQL is built in the shared glbSQL string, run through supCreateRecordset, and any
' failure goes to subTrataErro. The routines that create the holiday-pay mapping tables open a
' transaction with supBeginTrans and commit only when glbRelatorioCancelado is False. One of them
' also fills its new table from the rows in VinculoEmpregaticioVerba.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports SULibrary.modSUECS
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINTEDITOR
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTELA
Imports SULibrary.modSUVBRUN
Imports GP.Comum.modComum
Imports SULibrary.modSUPRINT

Partial Friend Module DatabaseSchemaUpgrades2
	
	
	''' <summary>
	''' Adds the InProrrogaMaternidade flag to MOTIVOAFASTAMENTO and does nothing when
	''' AuditaBaseDados already reports that column.
	''' </summary>
	Public Sub AddMaternityExtensionToLeaveReason()
        If AuditaBaseDados("GP", "MOTIVOAFASTAMENTO", "InProrrogaMaternidade") Then
			'Nada
		Else
			' NOT NULL with DEFAULT 0 lets the column be added to a table that already has rows,
			' because every existing row gets 0 instead of violating the constraint.
			glbSQL = "ALTER TABLE MOTIVOAFASTAMENTO ADD InProrrogaMaternidade INTEGER NOT NULL DEFAULT 0"
            If supCreateRecordset(glbSQL) Then
				'Nada
			Else
				' The routine makes no retry or rollback, so a failed ALTER leaves the table
				' unchanged and only the error handler reacts.
				subTrataErro()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Adds the same InPagtoFeriasDobro flag, defaulting to 0, to INSTALACAOFERIAS, following the
	''' same check-then-alter pattern.
	''' </summary>
	Public Sub subAtualizaTabelaINSTALACAOFERIAS()
        If AuditaBaseDados("GP", "INSTALACAOFERIAS", "InPagtoFeriasDobro") Then
            'Nada
        Else
            glbSQL = "ALTER TABLE INSTALACAOFERIAS ADD InPagtoFeriasDobro INTEGER NOT NULL DEFAULT 0"
            If supCreateRecordset(glbSQL) Then
                'Nada
            Else
                subTrataErro()
            End If
        End If
    End Sub
	''' <summary>
	''' Adds InPagtoFeriasDobro to PERIODOCONCESSAO as well, so both tables carry the flag under the
	''' same name.
	''' </summary>
	Public Sub subAtualizaTabelaPERIODOCONCESSAO()
        If AuditaBaseDados("GP", "PERIODOCONCESSAO", "InPagtoFeriasDobro") Then
            'Nada
        Else
            glbSQL = "ALTER TABLE PERIODOCONCESSAO ADD InPagtoFeriasDobro INTEGER NOT NULL DEFAULT 0"
            If supCreateRecordset(glbSQL) Then
                'Nada
            Else
                subTrataErro()
            End If
        End If
    End Sub
	''' <summary>
	''' Creates CALENDARIO and fills it with one row per day in a single server-side batch, keyed by
	''' an integer built from the date.
	''' </summary>
	Public Sub subCriaTabelaCalendario()

        ' Unlike the other routines, this check passes "GPG" and no column name, so it tests the
        ' table as a whole.
        If AuditaBaseDados("GPG", "CALENDARIO") Then
            'Nada
        Else
            glbSQL = "CREATE TABLE CALENDARIO"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " ID_DIAMESANO INTEGER  NOT NULL ,"
            glbSQL = glbSQL & " NR_DIA INTEGER  NULL ,"
            glbSQL = glbSQL & " NR_MES INTEGER  NULL ,"
            glbSQL = glbSQL & " NR_ANO INTEGER  NULL ,"
            glbSQL = glbSQL & " DT_DIAMESANO DATETIME  NULL ,"
            glbSQL = glbSQL & " DS_MES VARCHAR(20)  NULL "
            glbSQL = glbSQL & ")"
            ' The ALTER, the DECLAREs and the WHILE loop are joined to the CREATE TABLE with only
            ' spaces, so the whole script goes to the server as one batch.
            glbSQL = glbSQL & " ALTER TABLE CALENDARIO"
            glbSQL = glbSQL & "      ADD CONSTRAINT PK_CALENDARIO PRIMARY KEY  CLUSTERED (id_DiaMesAno ASC)"
            glbSQL = glbSQL & " DECLARE @DATA_INICIAL DATETIME,"
            glbSQL = glbSQL & "  @DATA_FINAL DATETIME,"
            glbSQL = glbSQL & "        @DIA CHAR(2),"
            glbSQL = glbSQL & "  @MES CHAR(2),"
            glbSQL = glbSQL & "  @ANO CHAR(4),"
            glbSQL = glbSQL & "  @ID CHAR(8),"
            glbSQL = glbSQL & "  @ID_TEMPO INT,"
            glbSQL = glbSQL & "  @DS_MES VARCHAR(20)"
            glbSQL = glbSQL & "  "
            ' The loop condition uses <=, so both boundary days are inserted and the loop runs
            ' once for every day in the range.
            glbSQL = glbSQL & " SET @DATA_INICIAL = '1900-01-01 00:00:00.000'"
            glbSQL = glbSQL & " SET @DATA_FINAL = '2040-12-31 23:59:59.000'"
            glbSQL = glbSQL & " WHILE @DATA_INICIAL <= @DATA_FINAL"
            glbSQL = glbSQL & " BEGIN"
            ' DATEPART returns integers, which are stored in CHAR variables so they can be
            ' concatenated as text below.
            glbSQL = glbSQL & " SELECT @DIA = DATEPART(DD,@DATA_INICIAL),"
            glbSQL = glbSQL & "     @MES = DATEPART(MM,@DATA_INICIAL),"
            glbSQL = glbSQL & "     @ANO = DATEPART(YYYY,@DATA_INICIAL)"
            ' Single-digit parts get a leading zero so the key always has eight digits. For
            ' example, month 3 and day 5 become "03" and "05", giving year*10000 + 305 once
            ' converted to INT.
            glbSQL = glbSQL & " IF @DIA < 10 "
            glbSQL = glbSQL & "    SET @DIA = '0'+ @DIA"
            glbSQL = glbSQL & " IF @MES < 10 "
            glbSQL = glbSQL & "    SET @MES = '0'+ @MES"
            glbSQL = glbSQL & " SET @ID = (@ANO + @MES + @DIA)"
            glbSQL = glbSQL & " SET @ID_TEMPO = CONVERT(INT,@ID)"
            ' @MES is a CHAR compared with integer literals, so the comparison is numeric and "03"
            ' matches 03.
            glbSQL = glbSQL & "    SELECT @DS_MES = "
            glbSQL = glbSQL & "  CASE WHEN @MES = 01 THEN 'JANEIRO'"
            glbSQL = glbSQL & "    WHEN @MES = 02 THEN 'FEVEREIRO'"
            glbSQL = glbSQL & "    WHEN @MES = 03 THEN 'MARÇO'"
            glbSQL = glbSQL & "    WHEN @MES = 04 THEN 'ABRIL'"
            glbSQL = glbSQL & "    WHEN @MES = 05 THEN 'MAIO'"
            glbSQL = glbSQL & "    WHEN @MES = 06 THEN 'JUNHO'"
            glbSQL = glbSQL & "    WHEN @MES = 07 THEN 'JULHO'"
            glbSQL = glbSQL & "    WHEN @MES = 08 THEN 'AGOSTO'"
            glbSQL = glbSQL & "    WHEN @MES = 09 THEN 'SETEMBRO'"
            glbSQL = glbSQL & "    WHEN @MES = 10 THEN 'OUTUBRO'"
            glbSQL = glbSQL & "    WHEN @MES = 11 THEN 'NOVEMBRO'"
            glbSQL = glbSQL & "    WHEN @MES = 12 THEN 'DEZEMBRO'"
            glbSQL = glbSQL & "  END"
            ' Each day is inserted in its own transaction and only when its key is absent, so
            ' rerunning the batch on a partly filled table skips the days already present.
            glbSQL = glbSQL & " BEGIN TRANSACTION "
            glbSQL = glbSQL & "    IF NOT EXISTS (SELECT 1 FROM [CALENDARIO]"
            glbSQL = glbSQL & "       WHERE [ID_DIAMESANO] = @ID_TEMPO )"
            glbSQL = glbSQL & " BEGIN"
            glbSQL = glbSQL & "  INSERT INTO [DBO].[CALENDARIO]"
            glbSQL = glbSQL & "             ([ID_DIAMESANO]"
            glbSQL = glbSQL & "             ,[NR_ANO]"
            glbSQL = glbSQL & "          ,[NR_MES]"
            glbSQL = glbSQL & "       ,[NR_DIA]"
            glbSQL = glbSQL & "             ,[DS_MES]"
            glbSQL = glbSQL & "       ,[DT_DIAMESANO])"
            glbSQL = glbSQL & "       "
            glbSQL = glbSQL & "      VALUES"
            glbSQL = glbSQL & "            (@ID_TEMPO"
            glbSQL = glbSQL & "            ,@ANO"
            glbSQL = glbSQL & "            ,@MES"
            glbSQL = glbSQL & "            ,@DIA"
            glbSQL = glbSQL & "      ,@DS_MES"
            glbSQL = glbSQL & "            ,@DATA_INICIAL)"
            glbSQL = glbSQL & " END"
            glbSQL = glbSQL & " COMMIT TRANSACTION"
            ' Advances one day. Without this the loop condition would never become false.
            glbSQL = glbSQL & " SET @DATA_INICIAL = DATEADD(DD, 1, @DATA_INICIAL) "
            glbSQL = glbSQL & " END"
            ' Runs against glbDatabase and glbDataBaseODBC explicitly, rather than the default
            ' connection used by the other routines here.
            If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC) Then
                'Nada
            Else
                subTrataErro()
            End If
        End If
	End Sub
    ''' <summary>
    ''' Creates FICHAFINANCEIRACALCULO with a clustered composite key, then adds a secondary index.
    ''' Nothing is created if the table already exists.
    ''' </summary>
    Public Sub subCriaTabelaFICHAFINANCEIRACALCULOCalculo()
        If AuditaBaseDados("GP", "FICHAFINANCEIRACALCULO") Then
            'Nada
        Else
            glbSQL = " CREATE TABLE [dbo].[FICHAFINANCEIRACALCULO]("
            glbSQL = glbSQL & " [cdMatricula] [int] NOT NULL,"
            glbSQL = glbSQL & " [sqContrato] [smallint] NOT NULL,"
            glbSQL = glbSQL & " [dtCompetencia] [datetime] NOT NULL,"
            glbSQL = glbSQL & " [tpCalculo] [smallint] NOT NULL,"
            glbSQL = glbSQL & " [sqHabilitacao] [smallint] NOT NULL,"
            glbSQL = glbSQL & " [cdVerba] [smallint] NOT NULL,"
            glbSQL = glbSQL & " [inRetificacao] [varchar](1) NOT NULL,"
            glbSQL = glbSQL & " [dtPagamento] [datetime] NULL,"
            glbSQL = glbSQL & " [vlComplemento] [varchar](8) NULL,"
            glbSQL = glbSQL & " [vlBaseCalculo] [float] NULL,"
            glbSQL = glbSQL & " [vlIntegral] [float] NULL,"
            glbSQL = glbSQL & " [vlMensal] [float] NULL,"
            glbSQL = glbSQL & " [qtIntegral] [money] NULL,"
            glbSQL = glbSQL & " [qtMensal] [money] NULL,"
            glbSQL = glbSQL & " [inGerado] [varchar](1) NULL,"
            glbSQL = glbSQL & " [vlAuxiliar] [float] NULL,"
            glbSQL = glbSQL & " [qtHorasIntegral] [float] NULL,"
            glbSQL = glbSQL & " [qtHorasMensal] [float] NULL,"
            glbSQL = glbSQL & " [InHabilitadoMovto] [varchar](50) NULL,"
            glbSQL = glbSQL & " [vlMedia] [float] NULL,"
            ' The clustered key orders rows by competence date first, then calculation type,
            ' habilitation, registration, contract, verba and rectification flag. No two rows may
            ' share all seven values.
            glbSQL = glbSQL & " CONSTRAINT [IdxFichaCalculo_PrimaryKey] PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " [dtCompetencia] ASC,"
            glbSQL = glbSQL & " [tpCalculo] ASC,"
            glbSQL = glbSQL & " [sqHabilitacao] ASC,"
            glbSQL = glbSQL & " [cdMatricula] ASC,"
            glbSQL = glbSQL & " [sqContrato] ASC,"
            glbSQL = glbSQL & " [cdVerba] ASC,"
            glbSQL = glbSQL & " [inRetificacao] ASC"
            glbSQL = glbSQL & " ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 95) ON [PRIMARY]"
            glbSQL = glbSQL & " ) ON [PRIMARY]"
            glbSQL = glbSQL & ""

            ' On failure the routine returns at once, so it never tries to index a table that does
            ' not exist.
            If supCreateRecordset(glbSQL, 640) Then

            Else
                subTrataErro()
                Exit Sub
            End If
            ' The secondary index uses the same key columns but leads with cdMatricula and adds
            ' dtPagamento at the end, giving an ordering by registration that the clustered key
            ' does not provide.
            glbSQL = " CREATE NONCLUSTERED INDEX [CHMATRICULAFichaFinCalc] ON [dbo].[FICHAFINANCEIRACALCULO]("
            glbSQL = glbSQL & " [cdMatricula] ASC,"
            glbSQL = glbSQL & " [sqContrato] ASC,"
            glbSQL = glbSQL & " [dtCompetencia] ASC,"
            glbSQL = glbSQL & " [tpCalculo] ASC,"
            glbSQL = glbSQL & " [sqHabilitacao] ASC,"
            glbSQL = glbSQL & " [cdVerba] ASC,"
            glbSQL = glbSQL & " [inRetificacao] ASC,"
            glbSQL = glbSQL & " [dtPagamento] Asc"
            glbSQL = glbSQL & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 95)"

            ' If only the index fails, the error is reported but the table created above remains.
            If supCreateRecordset(glbSQL, 0) Then

            Else
                subTrataErro()
            End If

        End If
    End Sub
	
	''' <summary>
	''' Creates the termination overdue-holiday verba mapping table, adds a unique index, and seeds
	''' it from VinculoEmpregaticioVerba in the company database.
	''' </summary>
	Public Sub subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC() 
		' The transaction is opened before the existence check, so the commit at the end runs
		' whether or not the table had to be created.
		supBeginTrans()
        If AuditaBaseDados("GP", "VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC") Then
        Else

            glbSQL = "CREATE TABLE VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_SEQUENCIA INTEGER,"
            glbSQL = glbSQL & " CD_VINCULO_EMPREGATICIO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CONSTRAINT PK_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If
            ' Uniqueness is on the (sequence, employment link) pair. Every seeded row uses
            ' sequence 1, so each link receives at most one seeded row.
            glbSQL = "CREATE UNIQUE INDEX UX_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC on VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC (CD_SEQUENCIA,CD_VINCULO_EMPREGATICIO)"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If


            ' Collects each employment link that has at least one verba mapping with origin code
            ' 1101, 1102, 1103 or 1104. DISTINCT keeps a link that has several of those codes to a
            ' single pass.
            glbSQL = "Select distinct cdVinculoEmpregaticio from VinculoEmpregaticioVerba"
            glbSQL = glbSQL & " where cdVerbaOrigem in(1101,1102,1103,1104)"

            ' The return value is ignored, and the loop reads the rows placed in snpWork. The
            ' company database is opened read-only for this query.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supAbreComoSomenteLeitura, glbPlataforma, snpWork) Then
            Else                
            End If
            While Not (snpWork.EOF = True)
				
				' These are reset for every link so codes found for one link never carry into the
				' next one. Each destination value must fit in a Short.
				Dim intcdVerbaFerias As Short = 0
				Dim intcdVerbaFerias1Terco As Short = 0
				Dim intcdVerbaMedia As Short = 0
				Dim intcdVerbaMedia1Terco As Short = 0
				
				
                ' Given no recordset argument, supCreateRecordset leaves these rows in
                ' glbSnapShot, which the inner loop reads. This keeps snpWork positioned on the
                ' current link.
                glbSQL = "Select * from VinculoEmpregaticioVerba"
                glbSQL = glbSQL & " where cdVinculoEmpregaticio = " & snpWork("cdVinculoEmpregaticio").Value
                glbSQL = glbSQL & " and cdVerbaOrigem in(1101,1102,1103,1104)"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supAbreComoSomenteLeitura, glbPlataforma) Then
                Else
                End If

                While Not (glbSnapShot.EOF = True)
					
					
					' Each origin code fills one slot with its destination verba. If a link has
					' two rows with the same origin code, the later row read overwrites the
					' earlier one.
					Select Case glbSnapShot("cdverbaOrigem").Value
						
						Case 1101
							
							intcdVerbaFerias = glbSnapShot("cdverbaDestino").Value
						Case 1102
							
							intcdVerbaFerias1Terco = glbSnapShot("cdverbaDestino").Value
						Case 1103
							
							intcdVerbaMedia = glbSnapShot("cdverbaDestino").Value
						Case 1104
							
							intcdVerbaMedia1Terco = glbSnapShot("cdverbaDestino").Value
					End Select
					
					
					
					
					glbSnapShot.MoveNext()
					
				End While
				glbSnapShot.Close()
				
				' A row is inserted only if at least one slot is positive. For example, rows
				' 1101→500 and 1103→620 insert (1, link, 500, 0, 620, 0, 0, 0, 0, 0), while a link
				' whose four codes are all 0 is skipped.
				If intcdVerbaFerias > 0 Or intcdVerbaFerias1Terco > 0 Or intcdVerbaMedia > 0 Or intcdVerbaMedia1Terco > 0 Then
					
					
					glbSQL = "Insert into VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC "
                    glbSQL = glbSQL & " (CD_SEQUENCIA, CD_VINCULO_EMPREGATICIO, CD_VERBA_FERIAS, CD_VERBA_FERIAS1TERCO, CD_VERBA_MEDIA, CD_VERBA_MEDIA1TERCO,"
                    glbSQL = glbSQL & " CD_VERBA_FERIAS_DOBRO, CD_VERBA_FERIAS1TERCO_DOBRO, CD_VERBA_MEDIA_DOBRO, CD_VERBA_MEDIA1TERCO_DOBRO )"
                    glbSQL = glbSQL & " values ("
                    ' The sequence is fixed at 1, and the four double-pay columns start at 0
                    ' because the source rows give no value for them.
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & snpWork("cdVinculoEmpregaticio").Value & ","
                    glbSQL = glbSQL & intcdVerbaFerias & ","
                    glbSQL = glbSQL & intcdVerbaFerias1Terco & ","
                    glbSQL = glbSQL & intcdVerbaMedia & ","
                    glbSQL = glbSQL & intcdVerbaMedia1Terco & ","
                    glbSQL = glbSQL & "0" & ","
                    glbSQL = glbSQL & "0" & ","
                    glbSQL = glbSQL & "0" & ","
                    glbSQL = glbSQL & "0" & ")"
					
					
                    If supCreateRecordset(glbSQL) Then
                    Else
                        subTrataErro()
                        Exit Sub
                    End If
                End If
                ' Advances to the next employment link. The inner recordset was already closed
                ' above.
                snpWork.MoveNext()
			End While
			snpWork.Close()
		End If
        ' The commit runs only when glbRelatorioCancelado is False.
        If glbRelatorioCancelado = False Then
            supCommitTrans()
        End If

    End Sub
	
	''' <summary>
	''' Creates the history version of the termination mapping table with the same verba columns
	''' plus FK_CALENDARIO. Unlike the routine above, it inserts no rows.
	''' </summary>
	Public Sub subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO_HISTORICO() 
		supBeginTrans()
        If AuditaBaseDados("GP", "VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO") Then
        Else


            glbSQL = "CREATE TABLE VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            ' FK_CALENDARIO is a plain integer column, and no foreign-key constraint is declared
            ' for it here.
            glbSQL = glbSQL & " FK_CALENDARIO INTEGER,"
            glbSQL = glbSQL & " CD_SEQUENCIA INTEGER,"
            glbSQL = glbSQL & " CD_VINCULO_EMPREGATICIO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CONSTRAINT PK_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If
            ' Uniqueness adds FK_CALENDARIO to the key, so the same sequence and link may appear
            ' once for each FK_CALENDARIO value.
            glbSQL = "CREATE UNIQUE INDEX UX_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO on VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC_HISTORICO (FK_CALENDARIO,CD_SEQUENCIA,CD_VINCULO_EMPREGATICIO)"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If

        End If
        ' Same commit rule as the other transactional routines: nothing is committed while
        ' glbRelatorioCancelado is True.
        If glbRelatorioCancelado = False Then
            supCommitTrans()
        End If
    End Sub
	
	''' <summary>
	''' Creates an empty table holding only the four double-pay verba codes for each employment
	''' link.
	''' </summary>
	Public Sub subCriaTabelaVINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS() 
		supBeginTrans()
        If AuditaBaseDados("GP", "VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS") Then
        Else
            glbSQL = "CREATE TABLE VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS( "
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " CD_VINCULO_EMPREGATICIO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_FERIAS1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA_DOBRO INTEGER,"
            glbSQL = glbSQL & " CD_VERBA_MEDIA1TERCO_DOBRO INTEGER,"
            glbSQL = glbSQL & " CONSTRAINT PK_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If
            ' The unique index is on CD_VINCULO_EMPREGATICIO alone, so each link can have at most
            ' one row in this table.
            glbSQL = "CREATE UNIQUE INDEX UX_VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS on VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS (CD_VINCULO_EMPREGATICIO)"

            If supCreateRecordset(glbSQL) Then
            Else
                subTrataErro()
                Exit Sub
            End If

        End If
        ' The commit here follows the same glbRelatorioCancelado rule as the routines above.
        If glbRelatorioCancelado = False Then
            supCommitTrans()
        End If
    End Sub
    

End Module
