' Builds and seeds the database tables behind the DIRF income-tax statement, its receipt text and
' the RAIS adjustment data. Every step composes SQL in the shared globals glbSQL or glbSql1 and
' runs it through supCreateRecordset, against either the company database (glbDataBaseEmpresa) or
' the general one (glbDatabase). The creation routines consult AuditaBaseDados first, so they add
' only tables it does not report. IncluiTextoComprovante relies on the row seeded in
' InstalacaoComprovante, because it updates that row to point at the text it inserts. The three
' subGeralDirf routines load yearly layouts. The 2000 one clears most tables before refilling
' them, while 2001 and 2002 clear only the report-field links, and each gives the report
' parameters and the field positions one shared, newly computed report code.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSuSQL
Imports SULibrary.modSUProgresso
Imports SULibrary.modSUDATA

Imports GP.Comum.modComum
Imports SULibrary.modSUPRINT

Partial Module modDIRF
	
	''' <summary>
	''' Creates InstalacaoComprovante only when AuditaBaseDados returns 0 for it, then seeds it with
	''' one row whose cdTexto is 0; whenever the check returns anything else the routine does
	''' nothing, so the seeded row is never duplicated.
	''' </summary>
	Sub CriaTabelaInstalacaoComprovante()
		If AuditaBaseDados("GP", "InstalacaoComprovante", " ", " ", 0) = 0 Then
			glbSQL = "CREATE TABLE InstalacaoComprovante ("
			glbSQL = glbSQL & "cdTexto SMALLINT NOT NULL)"
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
			End If
			
			' The seed row is needed because IncluiTextoComprovante later runs an UPDATE with no
			' WHERE clause, which changes nothing unless a row already exists here.
			glbSQL = "Insert Into InstalacaoComprovante(cdTexto) values (0)"
			
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' Creates RAISAcerto and RaisAcertoValor, each guarded by its own AuditaBaseDados check; a
	''' failed statement sets glbRelatorioCancelado but does not stop the statements after it.
	''' </summary>
	Sub CriaTabelaRaisAcerto()

        If Not AuditaBaseDados("GP", "RAISAcerto", " ", " ", 0) Then
            glbSQL = "CREATE TABLE RAISAcerto ("

            glbSQL = glbSQL & "dtAnoBase SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrCgc Float NOT NULL,"
            glbSQL = glbSQL & "nrPrefixo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrMatricula int NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrPisPasep Float NOT NULL,"
            glbSQL = glbSQL & "nmEmpregado varchar (50) NOT NULL,"
            ' Apart from dtAdmissao, the date columns (birth, dismissal and the leave start and
            ' end dates) are the only ones in this table created without NOT NULL, so only they
            ' may be left empty.
            glbSQL = glbSQL & "dtNascimento datetime ,"
            glbSQL = glbSQL & "cdNacionalidade SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtAnoChegada SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdInstrucao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrCpf Float NOT NULL,"
            glbSQL = glbSQL & "nrCarteiraTrabalho int NOT NULL,"
            glbSQL = glbSQL & "nrSerieCarteiraTrab VARCHAR(5) NOT NULL,"
            glbSQL = glbSQL & "dtAdmissao datetime NOT NULL,"
            glbSQL = glbSQL & "cdTipoAdmissao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoSalario SMALLINT NOT NULL,"
            glbSQL = glbSQL & "qtHorasSemana SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCBOGrupo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCBOCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCBOGrupo94 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCBOCargo94 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVinculo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdDesligamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtDMDesligamento datetime ,"
            glbSQL = glbSQL & "dtMesAdDecimo13Sal SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtMesDecimo13Sal SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdRacaCor varchar (1) NOT NULL,"
            glbSQL = glbSQL & "TpSexo TEXT (1) NOT NULL,"
            glbSQL = glbSQL & "InAlvara TEXT (1) NOT NULL,"
            ' Leave is stored in three fixed slots, each a reason code plus a start and end date,
            ' with qtTotalAfast as a separate column beside them.
            glbSQL = glbSQL & "cdmtAfast1 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioAfast1 DATETIME,"
            glbSQL = glbSQL & "dtFimAfast1 DATETIME,"
            glbSQL = glbSQL & "cdmtAfast2 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioAfast2 DATETIME,"
            glbSQL = glbSQL & "dtFimAfast2 DATETIME,"
            glbSQL = glbSQL & "cdmtAfast3 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioAfast3 DATETIME,"
            glbSQL = glbSQL & "dtFimAfast3 DATETIME,"
            glbSQL = glbSQL & "qtTotalAfast SMALLINT NOT NULL,"

            glbSQL = glbSQL & "cdDeficiente TEXT (1) NOT NULL,"
            glbSQL = glbSQL & "cdSindicato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

            ' The primary key is added in a second statement and must follow the CREATE TABLE,
            ' since the table has to exist first; it makes base year, nrCgc, prefix, registration
            ' and contract sequence unique per row.
            glbSQL = "ALTER TABLE RAISAcerto WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_RAISAcerto PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(DtAnoBase, nrCgc,nrPrefixo,nrMatricula,sqContrato)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' Unlike RAISAcerto, every column here outside the four key columns is nullable, so a row
        ' can be inserted with only dtAnoBase, cdMatricula, sqContrato and CdPessoa filled.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", " ", " ", 0) Then
            glbSQL = "CREATE TABLE RaisAcertoValor("
            glbSQL = glbSQL & "DtAnoBase smallint NOT NULL,"
            glbSQL = glbSQL & "cdMatricula float NOT NULL,"
            glbSQL = glbSQL & "sqContrato smallint NOT NULL,"
            glbSQL = glbSQL & "CdPessoa float NOT NULL,"
            glbSQL = glbSQL & "VlSalarioContratual Float,"
            glbSQL = glbSQL & "VlDecimoAdiantamento Float,"
            glbSQL = glbSQL & "VlDecimoFinal Float,"
            ' Remuneration takes twelve numbered columns, VlRemuneracaoMes1 to VlRemuneracaoMes12,
            ' and VlHoras1 to VlHoras12 repeat the same numbered pattern as smallint.
            glbSQL = glbSQL & "VlRemuneracaoMes1 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes2 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes3 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes4 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes5 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes6 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes7 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes8 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes9 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes10 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes11 Float,"
            glbSQL = glbSQL & "VlRemuneracaoMes12 Float,"
            glbSQL = glbSQL & "VlAvisoPrevio Float,"
            glbSQL = glbSQL & "MesAdiantamentoDecimo smallint,"
            glbSQL = glbSQL & "MesDecimo smallint,"
            glbSQL = glbSQL & "cdSindicato smallint,"
            glbSQL = glbSQL & "VlFeriasIndenizadas Float,"
            glbSQL = glbSQL & "VlBancoHoras Float,"
            glbSQL = glbSQL & "qtBancoHoras smallint,"
            glbSQL = glbSQL & "VlDissidioColetivo Float,"
            glbSQL = glbSQL & "qtDissidioColetivo smallint,"
            glbSQL = glbSQL & "VlGratificacoes Float,"
            glbSQL = glbSQL & "qtGratificacoes smallint,"
            glbSQL = glbSQL & "VlMultaRescisao Float,"
            glbSQL = glbSQL & "VlContAssociativa1 float,"
            glbSQL = glbSQL & "VlContAssociativa2 float,"
            glbSQL = glbSQL & "VlContSindical float,"
            glbSQL = glbSQL & "VlContAssistencial float,"
            glbSQL = glbSQL & "VlContConfederativa float,"
            glbSQL = glbSQL & "VlHoras1 smallint,"
            glbSQL = glbSQL & "VlHoras2 smallint,"
            glbSQL = glbSQL & "VlHoras3 smallint,"
            glbSQL = glbSQL & "VlHoras4 smallint,"
            glbSQL = glbSQL & "VlHoras5 smallint,"
            glbSQL = glbSQL & "VlHoras6 smallint,"
            glbSQL = glbSQL & "VlHoras7 smallint,"
            glbSQL = glbSQL & "VlHoras8 smallint,"
            glbSQL = glbSQL & "VlHoras9 smallint,"
            glbSQL = glbSQL & "VlHoras10 smallint,"
            glbSQL = glbSQL & "VlHoras11 smallint,"
            ' The last column carries no trailing comma and the closing parenthesis is appended on
            ' its own, so adding a column after it means moving that comma.
            glbSQL = glbSQL & "VlHoras12 smallint"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If


            glbSQL = "ALTER TABLE RaisAcertoValor WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_RaisAcertoValor PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(dtAnoBase,cdMatricula,sqContrato,CdPessoa)"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ensures the Texto table in the general database holds a record named 'Obs.Comprovante IR'
    ''' and stores its code in InstalacaoComprovante in the company database; when the record
    ''' already exists it only closes the snapshot.
    ''' </summary>
    Sub IncluiTextoComprovante()

        glbSQL = "Select * from Texto where nmTexto = 'Obs.Comprovante IR'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapShot, glbPlataforma) Then
        End If

        ' The lookup result is read through glbSnapShot; EOF right after opening means no text
        ' with that name exists yet.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()

            ' Descending order puts the highest cdTexto first, so the first row yields the next
            ' free code: a highest code of 42 gives 43, and an empty table leaves the default "1".
            glbSQL = "Select * from Texto order by cdTexto Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapShot, glbPlataforma) Then
            End If

            glbItemSelect = "1"
            If Not glbSnapShot.EOF Then
                ' glbItemSelect starts as the string "1" but can receive a number here;
                ' Val(CStr(...)) below turns either form into a numeric literal for the SQL.
                glbItemSelect = glbSnapShot("cdTexto").Value + 1
            End If

            glbSnapShot.Close()

            'Incluindo Registro
            glbSQL = " INSERT INTO Texto (CdTexto,NmTexto,DsTexto)"
            ' DsTexto is written as a long run of spaces rather than an empty value, built up over
            ' several concatenations.
            glbSQL = glbSQL & " values (" & Val(CStr(glbItemSelect)) & ",'Obs.Comprovante IR','                                  "
            glbSQL = glbSQL & "                                                                                "
            glbSQL = glbSQL & "                                                                                "
            glbSQL = glbSQL & "                                                                                "
            glbSQL = glbSQL & "                                                                                "
            glbSQL = glbSQL & "                                                   ')"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenTable, glbPlataforma) Then
            End If

            'Atualizando Registro
            glbSQL = "UPDATE InstalacaoComprovante set cdTexto = " & Val(CStr(glbItemSelect))

            ' Points every row of InstalacaoComprovante at the new code, and
            ' CriaTabelaInstalacaoComprovante seeds a single row. The INSERT and this UPDATE
            ' target different databases and run as separate statements.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
            End If

        Else
            ' Both branches close glbSnapShot, so the shared recordset is closed before other
            ' routines open it again.
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fully reloads the DIRF layout tables. Each step sets the progress caption, deletes the
    ''' existing rows and calls the matching subInsert routine, so each delete must stay before its
    ''' insert or the old rows would remain beside the new ones.
    ''' </summary>
    Sub subGeralDirf2000()

        ' Any runtime error jumps to TrataErro, where supVerificaErro chooses between retrying the
        ' failing line, skipping it or leaving the routine.
        On Error GoTo TrataErro

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela CampoBaseDados", "", "", "", False)

        ' CampoBaseDados and TipoRelatorioXCampo are cleared in the general database
        ' (glbDatabase); the other tables here are cleared in the company database.
        glbSql1 = "DELETE FROM CampoBaseDados"

        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertCampoBaseDados()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColuna", "", "", "", False)

        glbSql1 = "DELETE FROM DirfColuna"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertDirfColuna()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColunaTopico", "", "", "", False)

        glbSql1 = "DELETE FROM DirfColunaTopico"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertDirfColunaTopico()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfTopico", "", "", "", False)

        glbSql1 = "DELETE FROM DirfTopico"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertDirfTopico()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfVerbaTopico", "", "", "", False)

        glbSql1 = "DELETE FROM DirfVerbaTopico"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertDirfVerbaTopico()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela Formatacao", "", "", "", False)

        ' Only formatting type 3 is removed from Formatacao and FormatacaoArquivo, so rows of
        ' other formatting types in the same tables survive the reload.
        glbSql1 = "DELETE FROM Formatacao where cdTipoFormatacao = 3"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertFormatacao()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoArquivo", "", "", "", False)

        glbSql1 = "DELETE FROM FormatacaoArquivo where cdTipoFormatacao = 3"

        If Not supCreateRecordset(glbSql1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertFormatacaoArquivo()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela ParametroRelatorio", "", "", "", False)

        Dim grdCodigo As Short
        ' ParametroRelatorio is never cleared; a new report code is appended instead. The 999
        ' default stays only if the query fails, an empty result gives 1, and a highest
        ' cdRelatorio of 14 gives 15.
        grdCodigo = 999

        glbSQL = "Select * FROM ParametroRelatorio"
        glbSQL = glbSQL & " where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                grdCodigo = 1
            Else
                grdCodigo = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' The same grdCodigo goes to both inserts, so the report parameters and their field
        ' positions share one report code; the lookup above must stay before both calls.
        Call subInsertParametroRelatorio(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela PosicaoCampoRelatorio", "", "", "", False)

        Call subInsertPosicaoCampoRelatorio(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela TipoRelatorioXCampo", "", "", "", False)

        ' Only the field links of report type 7 are replaced, while the report code above is
        ' looked up among type 2 reports.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo()

        InstanciaProgressoDestroi()

GeralDirf_Error:
        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case ERROR_RESUME
                Resume
            Case ERROR_RESUME_NEXT
                Resume Next
            Case ERROR_EXIT_SUB
                ' ERROR_EXIT_SUB jumps to GeralDirf_Error, which only exits; a result matching no
                ' Case drops through End Select and leaves the routine as well.
                GoTo GeralDirf_Error
        End Select
    End Sub

    ''' <summary>
    ''' Loads the 2001 layout on top of existing data. Unlike subGeralDirf2000 it deletes nothing
    ''' before the 2001 insert routines; only type 7 rows of TipoRelatorioXCampo are cleared, and
    ''' they are refilled by the same subInsertTipoRelatorioXCampo the 2000 routine uses.
    ''' </summary>
    Sub subGeralDirf2001()

        On Error GoTo TrataErro

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColuna", "", "", "", False)

        Call subInsertDirfColuna2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColunaTopico", "", "", "", False)

        Call subInsertDirfColunaTopico2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfTopico", "", "", "", False)

        Call subInsertDirfTopico2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfVerbaTopico", "", "", "", False)

        Call subInsertDirfVerbaTopico2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela Formatacao", "", "", "", False)

        Call subInsertFormatacao2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoArquivo", "", "", "", False)

        Call subInsertFormatacaoArquivo2001()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela ParametroRelatorio", "", "", "", False)

        Dim grdCodigo As Short
        ' Same next-code lookup as in subGeralDirf2000: 1 when there are no type 2 reports, the
        ' highest code plus one otherwise, and 999 if the query fails.
        grdCodigo = 999

        glbSQL = "Select * FROM ParametroRelatorio"
        glbSQL = glbSQL & " where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                grdCodigo = 1
            Else
                grdCodigo = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        Call subInsertParametroRelatorio2001(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela PosicaoCampoRelatorio", "", "", "", False)

        Call subInsertPosicaoCampoRelatorio2001(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela TipoRelatorioXCampo", "", "", "", False)

        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo()

GeralDirf_Error:
        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case ERROR_RESUME
                Resume
            Case ERROR_RESUME_NEXT
                Resume Next
            Case ERROR_EXIT_SUB
                GoTo GeralDirf_Error
        End Select
    End Sub

    ''' <summary>
    ''' Loads the 2002 layout like subGeralDirf2001, but first sets the report type (7) and
    ''' formatting type (3) in globals and works out a new FormatacaoDirf code before the 2002
    ''' formatting routines run.
    ''' </summary>
    Sub subGeralDirf2002()

        'Esta rotina tem todos os comandos para a atualizacao de
        'alteracoes do SIRF

        On Error GoTo TrataErro

        ' Both globals are set before any insert routine is called; glbTipoFormatacaoDirf also
        ' filters the FormatacaoDirf query below.
        glbTipoRelatorioDirf = 7
        glbTipoFormatacaoDirf = 3

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColuna", "", "", "", False)

        Call subInsertDirfColuna2002()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColunaTopico", "", "", "", False)

        Call subInsertDirfColunaTopico2002()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfTopico", "", "", "", False)

        Call subInsertDirfTopico2002()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfVerbaTopico", "", "", "", False)

        Call subInsertDirfVerbaTopico2002()

        'Formatacao.....

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoDirf", "", "", "", False)


        'Obtendo qual o destino
        glbFormatoDestinoDirf = 0
        ' The new formatting code is the highest cdFormatacao of that type plus one, for example 4
        ' becomes 5, or 1 when the type has none; it is held in glbFormatoDestinoDirf before
        ' subInsertFormatacao2002 runs.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbFormatoDestinoDirf = 1
            Else
                glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
            End If
            glbSnapShot.Close()
        Else
            ' If this lookup fails the routine leaves at once and skips the formatting,
            ' report-parameter and TipoRelatorioXCampo steps, whereas the report-code lookup below
            ' falls back to 999 and carries on.
            Exit Sub
        End If

        Call subInsertFormatacao2002()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoArquivoDirf", "", "", "", False)

        Call subInsertFormatacaoArquivo2002()

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela ParametroRelatorio", "", "", "", False)

        Dim grdCodigo As Short

        grdCodigo = 999

        glbSQL = "Select * FROM ParametroRelatorio"
        glbSQL = glbSQL & " where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                grdCodigo = 1
            Else
                grdCodigo = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' As in the older routines, the parameter and field-position inserts receive the same
        ' grdCodigo, so both must keep using the value computed just above.
        Call subInsertParametroRelatorio2002(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela PosicaoCampoRelatorio", "", "", "", False)

        Call subInsertPosicaoCampoRelatorio2002(grdCodigo)

        InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela TipoRelatorioXCampo", "", "", "", False)

        ' Type 7 links are cleared here but refilled by subInsertTipoRelatorioXCampo2002, not by
        ' the routine the 2000 and 2001 loads call.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"

        If Not supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, dbOpenTable, glbPlataforma) Then
        End If

        Call subInsertTipoRelatorioXCampo2002()

GeralDirf_Error:
        Exit Sub
TrataErro:
        ' Same error dispatch as the other loads: retry, skip the failing line, or jump to
        ' GeralDirf_Error and exit.
        Select Case supVerificaErro(Err)
            Case ERROR_RESUME
                Resume
            Case ERROR_RESUME_NEXT
                Resume Next
            Case ERROR_EXIT_SUB
                GoTo GeralDirf_Error
        End Select
    End Sub

End Module
