' Main MDI window code that, when it loads, positions the window, sets the captions and status
' panels, adds any missing 14-salary columns and tables to the company and shared databases, and
' creates report 230 as a copy of report 106. After that, menu, toolbar and status-bar handlers
' open forms, the report viewer, the calculator, the calendar and help, reading permissions or
' checking authorization and logging along the way. Every database step builds its statement in
' the shared glbSQL string and runs it through supCreateRecordset. Read results are then consumed
' from glbSnapShot, so each statement is complete and each recordset is closed before the next
' query replaces them. A timer ends the program once glbDtExpiracao has passed, and unloading
' logs, closes both ODBC connections and releases the shared helper objects.
Imports VBLibrary
Imports SULibrary

Partial Friend Class mdiPrincipal

    ''' <summary>
    ''' Called from MDIForm_Load on every start, before ATUALIZAREL. Each block asks AuditaBaseDados
    ''' about one table or column, and only a False answer leads to the DDL and the backfill that
    ''' follows it. Blocks tagged "GP" run against glbDataBaseEmpresa/glbDatabaseEmpresaODBC and
    ''' blocks tagged "GPG" against glbDatabase/glbDataBaseODBC, so a new block must pair its tag
    ''' with the matching connection. Every supCreateRecordset result here falls into an empty If,
    ''' so one statement that fails does not stop the later ones.
    ''' </summary>
    Public Sub CriaCamposBaseDados()

        ' Adds inLimitaPeriodo as a nullable SMALLINT. The UPDATE that follows then gives every
        ' row that already existed a 0, so code reading the flag finds 0 instead of NULL.
        If Not AuditaBaseDados("GP", "INSTALACAO14SALARIO", "inLimitaPeriodo", " ", 0) Then
            glbSQL = "ALTER TABLE INSTALACAO14SALARIO ADD COLUMN inLimitaPeriodo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            ' The IS NULL filter limits the backfill to rows the new column left empty, so a row
            ' already holding 1 keeps it if this statement runs again.
            glbSQL = "UPDATE INSTALACAO14SALARIO set inLimitaPeriodo = 0"
            glbSQL = glbSQL & " where inLimitaPeriodo is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Same add-then-backfill pattern for Periodo14sParcelas, written here in mixed case and in
        ' upper case in the CREATE further down. The CREATE's column list does not include
        ' inLimitaPeriodo.
        If Not AuditaBaseDados("GP", "Periodo14sParcelas", "inLimitaPeriodo", " ", 0) Then
            glbSQL = "ALTER TABLE Periodo14sParcelas ADD COLUMN inLimitaPeriodo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE Periodo14sParcelas set inLimitaPeriodo = 0"
            glbSQL = glbSQL & " where inLimitaPeriodo is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' First block on the shared database (tag GPG with the glbDatabase connection). The flag
        ' is VARCHAR(1), so its backfill value is the character 'N', not 0.
        If Not AuditaBaseDados("GPG", "IntervaloDesligamento", "in14Salario", " ", 0) Then
            glbSQL = "ALTER TABLE IntervaloDesligamento ADD COLUMN in14Salario VARCHAR(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE IntervaloDesligamento set in14Salario = 'N'"
            glbSQL = glbSQL & " where in14Salario is null"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Checked separately from in14Salario on the same table, so a database that already has
        ' the first column still receives cdTipoMedia14Salario, backfilled with 0.
        If Not AuditaBaseDados("GPG", "IntervaloDesligamento", "cdTipoMedia14Salario", " ", 0) Then
            glbSQL = "ALTER TABLE IntervaloDesligamento ADD COLUMN cdTipoMedia14Salario SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE IntervaloDesligamento set cdTipoMedia14Salario = 0"
            glbSQL = glbSQL & " where cdTipoMedia14Salario is null"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Funcionario and FuncionarioPadrao both receive in14Sal as a SMALLINT defaulting to 0,
        ' which keeps the column type the same in both tables.
        If Not AuditaBaseDados("GP", "Funcionario", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE Funcionario set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE FuncionarioPadrao set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Unlike Funcionario, HistoricoRescisao stores in14Sal as VARCHAR(1) with 'N' as the
        ' backfill, so code reading this column gets a character and not a number.
        If Not AuditaBaseDados("GP", "HistoricoRescisao", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoRescisao ADD COLUMN in14Sal VARCHAR(1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE HistoricoRescisao set in14Sal = 'N'"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If


        ' Table checks pass " " as the column argument, where the column checks above pass a
        ' column name. The table is created with plain columns, and its primary key is attached by
        ' a separate ALTER that has to come after the CREATE because it names the new table.
        If Not AuditaBaseDados("GP", "PERIODO14SAQUISICAO", " ", " ", 0) Then
            glbSQL = " CREATE TABLE PERIODO14SAQUISICAO ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " NrAnoPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " NrAvosPeriodo SmallInt Null,"
            glbSQL = glbSQL & " NrAvosTrabalhados SmallInt Null,"
            glbSQL = glbSQL & " NrAvosPerdidos SmallInt Null,"
            glbSQL = glbSQL & " NrAvosAbonados SmallInt Null,"
            glbSQL = glbSQL & " NrAvosComplemento SmallInt Null,"
            glbSQL = glbSQL & " DtInicioPeriodo DateTime Null,"
            glbSQL = glbSQL & " DtFimPeriodo DateTime Null)"
            ' Only the three key columns are NOT NULL. The avos counts and both dates may stay
            ' NULL until something fills them.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

            ' Composite clustered primary key on (cdMatricula, sqContrato, NrAnoPeriodo), so the
            ' table holds at most one row per triple: after (10, 1, 5) is stored, a second row
            ' with those three values is rejected. WITH NOCHECK, CLUSTERED and ON [PRIMARY] are
            ' SQL Server syntax.
            glbSQL = "ALTER TABLE PERIODO14SAQUISICAO WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SAQUISICAO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Companion table keyed by a date instead of a year number, so it holds one row per
        ' (cdMatricula, sqContrato, dtCompetencia). The day counts and StPerdeAvosMes are all
        ' nullable.
        If Not AuditaBaseDados("GP", "PERIODO14SAQUISICAOMESESTRAB", " ", " ", 0) Then
            glbSQL = " CREATE TABLE PERIODO14SAQUISICAOMESESTRAB ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " dtCompetencia DateTime Not Null,"
            glbSQL = glbSQL & " NrDiasTrabalhados SmallInt Null,"
            glbSQL = glbSQL & " NrDiasFeriasMes SmallInt Null,"
            glbSQL = glbSQL & " NrDiasAusenciaMes SmallInt Null,"
            glbSQL = glbSQL & " NrDiasAfastamentoMes SmallInt Null,"
            glbSQL = glbSQL & " NrDias14SalarioMes SmallInt Null,"
            glbSQL = glbSQL & " StPerdeAvosMes VarChar(1) )"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

            ' Same key pattern as above with dtCompetencia in place of NrAnoPeriodo: two rows for
            ' one contract are allowed only when their dtCompetencia values differ.
            glbSQL = "ALTER TABLE PERIODO14SAQUISICAOMESESTRAB WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SAQUISICAOMESESTRAB PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Created with no key column and no primary key constraint. Its CREATE already lists
        ' inLimitaPeriodo, so a table made here also has the column that the first block of this
        ' method checks for.
        If Not AuditaBaseDados("GP", "INSTALACAO14SALARIO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE INSTALACAO14SALARIO ("
            glbSQL = glbSQL & " inLimitaPeriodo SmallInt Null,"
            glbSQL = glbSQL & " NrDiasMesAquisicao SmallInt Null,"
            glbSQL = glbSQL & " InMes30Dias SmallInt Null,"
            glbSQL = glbSQL & " InMesFev30Dias SmallInt Null,"
            glbSQL = glbSQL & " CdTipoMedia SmallInt Null,"
            glbSQL = glbSQL & " InPagaMedia14s VarChar(1),"
            glbSQL = glbSQL & " InProgramacaoAutomatica VarChar(1))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

        ' Keyed one level deeper than PERIODO14SAQUISICAO, on (cdMatricula, sqContrato,
        ' NrAnoPeriodo, dtParcela), so one year may hold several rows as long as their dtParcela
        ' values differ. NrAvosParcela and the value columns are Float, unlike the SmallInt avos
        ' of the acquisition table, so a fractional count such as 6.5 can be stored.
        If Not AuditaBaseDados("GP", "PERIODO14SPARCELAS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PERIODO14SPARCELAS ("
            glbSQL = glbSQL & " CdMatricula Int Not Null,"
            glbSQL = glbSQL & " SqContrato SmallInt Not Null,"
            glbSQL = glbSQL & " NrAnoPeriodo SmallInt Not Null,"
            glbSQL = glbSQL & " dtParcela DateTime Not Null,"
            glbSQL = glbSQL & " NrAvosParcela Float Null,"
            glbSQL = glbSQL & " CdTipoMedia SmallInt Null,"
            glbSQL = glbSQL & " DtPagamento DateTime Null,"
            glbSQL = glbSQL & " InParcela VarChar(1) Null,"
            glbSQL = glbSQL & " InPagaMediaParcela VarChar(1) Null,"
            glbSQL = glbSQL & " InPagaAvosPerdidos VarChar(1) Null,"
            glbSQL = glbSQL & " VlBase14S Float Null,"
            glbSQL = glbSQL & " VlBaseMedia14S Float Null,"
            glbSQL = glbSQL & " VlCalculado Float Null,"
            glbSQL = glbSQL & " VlMediaCalculado Float Null,"
            glbSQL = glbSQL & " InColetivo SmallInt Null)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

            ' The four-column key is added after the CREATE, just as for the other tables built
            ' here.
            glbSQL = "ALTER TABLE PERIODO14SPARCELAS WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_PERIODO14SPARCELAS PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato, NrAnoPeriodo, dtParcela)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

        End If

        ' InstalacaoGeral receives the same SMALLINT in14Sal with a 0 backfill as Funcionario, on
        ' the company connection.
        If Not AuditaBaseDados("GP", "InstalacaoGeral", "in14Sal", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN in14Sal SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            glbSQL = "UPDATE InstalacaoGeral set in14Sal = 0"
            glbSQL = glbSQL & " where in14Sal is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' The value returned by supMDIFormQueryUnload becomes Cancel. Under the VB6 QueryUnload
    ''' convention a nonzero value keeps the window open and 0 lets it close. If the call throws,
    ''' the error goes to supTrataErro and Cancel keeps the value it had on entry, because the
    ''' assignment never happens.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            Cancel = supMDIFormQueryUnload()

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Read permissions, log, then show: menuProgramacao14_Click uses the same order. The result of
    ''' supLePermissoesFuncao is not tested, so the form opens unless one of the first two calls
    ''' throws.
    ''' </summary>
    Private Sub menuParametriz14P_Click() Handles menuParametriz14P.Click
        Try


            supLePermissoesFuncao(menuParametriz14P)
            supLog(menuParametriz14P, "")

            ' Show is called with 0 and Nothing, the same arguments the other form opener in this
            ' class uses.
            frmInstalacao14Salario.Show(0, Nothing)

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens frmProgramacao14Salario in the same read-permissions, log and show order as
    ''' menuParametriz14P_Click. Any exception goes to supTrataErro.
    ''' </summary>
    Private Sub menuProgramacao14_Click() Handles menuProgramacao14.Click
        Try


            supLePermissoesFuncao(menuProgramacao14)
            supLog(menuProgramacao14, "")

            frmProgramacao14Salario.Show(0, Nothing)

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the form openers, this handler is gated by supVerificaAutorizacao. A False result
    ''' exits before supLog, so a refused attempt leaves no log entry. cmdVisualiza_Click repeats
    ''' this body against the same menu item, so the menu and the toolbar share one authorization.
    ''' </summary>
    Private Sub mnuSupVisualiza_Click() Handles mnuSupVisualiza.Click

        ' Declared with New, so a clsImpressao instance is created on every click, even when
        ' authorization is then refused.
        Dim objImpressao As New clsImpressao

        Try

            If Not supVerificaAutorizacao(mnuSupVisualiza, "") Then

                Exit Sub

            End If

            supLog(mnuSupVisualiza, "")

            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing

        Catch expErro As Exception

            ' vbCritical here and the literal 16 in the toolbar handlers are the same VB constant
            ' value, so all three show the same critical message style.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by the text passed in parEvento. The four fixed captions must
    ''' match exactly, accents included. Any other text goes to Tela_CarregaFuncionalidade, so a
    ''' button whose text matches none of the four is loaded as a feature by that name.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Retornar ao Módulo Principal"

                    ' Passes the part of the window caption that starts at the formatted company
                    ' code. For example, with a formatted code of 0007 and a caption "GP - 0007
                    ' Empresa", Tela_RetornaPrincipal receives "0007 Empresa". If the code is not
                    ' in the caption, InStr yields 0, Mid raises an argument error and the Catch
                    ' shows it. This window is unloaded only after the return call completes.
                    Tela_RetornaPrincipal(Mid(Caption, InStr(Caption, VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))))
                    cmdSaida_Click()

                Case "Visualização de Relatórios"

                    cmdVisualiza_Click()

                Case "Calculadora"

                    cmdCalculadora_Click()

                Case "Calendário"

                    Calendario()

                Case Else

                    ' Every caption not listed above reaches this branch unchanged, so the button
                    ' text itself names the feature to load.
                    Tela_CarregaFuncionalidade(parEvento)

            End Select

        Catch expErro As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Toolbar path to the report viewer, reached through the "Visualização de Relatórios" button.
    ''' It checks and logs against mnuSupVisualiza, so the menu item's authorization governs the
    ''' toolbar button as well.
    ''' </summary>
    Private Sub cmdVisualiza_Click()

        Dim objImpressao As New clsImpressao

        Try

            If Not supVerificaAutorizacao(mnuSupVisualiza, "") Then

                Exit Sub

            End If

            supLog(mnuSupVisualiza, "")

            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing

        Catch expErro As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Makes sure report 230 exists in ParametrosRelatorio and ColunasRelatorio on the shared
    ''' database by copying report 106. Layout values come from 106, while the code, the name, the
    ''' first header and the file name come from the locals set below. Once a parameter row for 230
    ''' exists, the method only opens and closes a recordset, so it runs on every load but inserts
    ''' only the first time.
    ''' </summary>
    Private Sub ATUALIZAREL()

        Dim intcdRel As Short
        Dim strNmRel As String
        Dim strNmArq As String

        strNmRel = ""
        strNmArq = ""

        ' These three values define the new report. strNmRel is cut to its first 40 characters
        ' when it is inserted, and strNmArq replaces report 106's file name.
        intcdRel = 230
        strNmRel = "Críticas na Progr. 14º Salário"
        strNmArq = "Prog14@@@.rel"

        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & intcdRel

        ' (Not result) = 0 holds when supCreateRecordset returns True, because Not True is False
        ' and False compares equal to 0. With a False result the whole copy is skipped and no
        ' message is shown.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then

            ' EOF on this read means report 230 has no parameter row yet. The recordset is closed
            ' before glbSnapShot is reused to read report 106.
            If glbSnapShot.EOF Then

                glbSnapShot.Close()

                glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 106"
                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then

                    ' If report 106 has no parameter row, no ParametrosRelatorio row is inserted,
                    ' but execution still continues to the column copy after this If.
                    If Not glbSnapShot.EOF Then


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
                        glbSQL = glbSQL & "vlAlturaFigura "
                        glbSQL = glbSQL & ") VALUES ("
                        glbSQL = glbSQL & intcdRel
                        ' Text values are wrapped in doubled-quote delimiters after passing
                        ' through supDuplicaAspas. A NULL text column in report 106 becomes a
                        ' single space.
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(strNmRel, 1, 40)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                        ' The first header is fixed text for report 230 and is not copied from
                        ' report 106.
                        glbSQL = glbSQL & ",""" & supDuplicaAspas("Críticas na Progr. 14ºSalário") & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
                        ' Numeric values are concatenated directly from report 106's row. Only the
                        ' four figure values at the end have a 0 fallback for NULL.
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
                        ' dsNomeArquivo takes strNmArq and not report 106's file name.
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(strNmArq) & """"
                        glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                        glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                        glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                        glbSQL = glbSQL & ")"
                        ' A failed parameter insert closes the report-106 recordset and leaves the
                        ' method, so the column copy runs only after a successful insert or when
                        ' report 106 had no parameter row.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then

                            glbSnapShot.Close()

                            Exit Sub

                        End If

                    End If

                    glbSnapShot.Close()

                    ' Copies every column definition of report 106 under code 230, one INSERT per
                    ' source row.
                    glbSQL = "Select * from ColunasRelatorio where cdRelatorio = 106"
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma)) = 0 Then

                        Do While Not glbSnapShot.EOF

                            glbSQL = "INSERT INTO ColunasRelatorio ("
                            glbSQL = glbSQL & "cdRelatorio, "
                            glbSQL = glbSQL & "nrColuna, "
                            glbSQL = glbSQL & "dsTituloColuna, "
                            glbSQL = glbSQL & "tmColuna, "
                            glbSQL = glbSQL & "inFormato, "
                            glbSQL = glbSQL & "inTraduzValores, "
                            glbSQL = glbSQL & "inColunaVisivel, "
                            glbSQL = glbSQL & "inAlinhamentoTitulo, "
                            glbSQL = glbSQL & "inAlinhamentoDados) VALUES ("
                            glbSQL = glbSQL & intcdRel
                            glbSQL = glbSQL & "," & glbSnapShot("nrColuna").Value
                            ' Column 7 gets the title "Data Nasc." in place of report 106's title.
                            ' All other columns keep their copied titles.
                            If glbSnapShot("nrColuna").Value = 7 Then
                                glbSQL = glbSQL & ",""" & supDuplicaAspas("Data Nasc.") & """"
                            Else
                                glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloColuna").Value), " ", glbSnapShot("dsTituloColuna").Value)) & """"
                            End If
                            glbSQL = glbSQL & "," & glbSnapShot("tmColuna").Value
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inFormato").Value), " ", glbSnapShot("inFormato").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inTraduzValores").Value), " ", glbSnapShot("inTraduzValores").Value)) & """"
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inColunaVisivel").Value), " ", glbSnapShot("inColunaVisivel").Value)) & """"
                            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoDados").Value
                            glbSQL = glbSQL & ")"
                            ' Stops at the first failed column insert. Columns already inserted
                            ' stay, and because a parameter row for 230 exists by then, later
                            ' loads take the row-exists path and do not add the remaining columns.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) Then

                                glbSnapShot.Close()

                                Exit Sub

                            End If

                            ' Advances to the next column of report 106. The loop ends at EOF, so
                            ' a report 106 with no columns inserts none.
                            glbSnapShot.MoveNext()

                        Loop

                        glbSnapShot.Close()

                    End If

                End If

            Else

                ' Report 230 already has a parameter row, so the recordset is released and nothing
                ' is written.
                glbSnapShot.Close()

            End If

        End If

    End Sub


    ''' <summary>
    ''' Brings an existing window titled "Calculadora" to the front. Otherwise it starts Calc.exe,
    ''' looking first in glbDiretorioWindows and then in glbDiretorioSystem. The lookup matches the
    ''' exact window title, so a calculator window with another title is not found and a new copy is
    ''' started.
    ''' </summary>
    Private Sub cmdCalculadora_Click()

        Dim returnValue As Object
        Dim lParam As String

        Try


            lParam = "Calculadora"
            ' FindWindow with no class name matches by window title only. It returns a nonzero
            ' handle when a window is found and 0 when none is.
            returnValue = FindWindow(Nothing, lParam)

            If returnValue > 0 Then

                VB6Methods.AppActivate6("Calculadora", False)

            Else

                ' Dir returns an empty string when the file does not exist, so each branch starts
                ' Calc.exe only from a folder that has it.
                If Dir(glbDiretorioWindows & "\Calc.exe", FileAttribute.Normal) <> "" Then

                    Shell(glbDiretorioWindows & "\Calc.exe", vbMaximizedFocus)

                ElseIf Dir(glbDiretorioSystem & "\Calc.exe", FileAttribute.Normal) <> "" Then

                    Shell(glbDiretorioSystem & "\Calc.exe", vbMaximizedFocus)

                Else

                    ' Reached only when Calc.exe is in neither folder.
                    supSMsgBox("Não foi encontrado o utilitário Calc.exe", vbCritical)

                End If

            End If

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same find-or-start pattern as the calculator, for a window titled "Calendário". Any nonzero
    ''' handle counts as found, and the running window is then activated instead of a second copy
    ''' being started.
    ''' </summary>
    Private Sub cmdCalendario_Click()

        Dim returnValue As Object
        Dim lParam As String

        Try

            lParam = "Calendário"
            returnValue = FindWindow(0, lParam)

            If returnValue Then

                VB6Methods.AppActivate6("Calendário", False)

            Else

                ' When the command line contains #DESENVOLVIMENTO# anywhere, a fixed development
                ' executable is started. Otherwise GPCalendario.exe is started from the
                ' application folder.
                If InStr(Command, "#DESENVOLVIMENTO#") > 0 Then

                    returnValue = supExecutaShell("c:\gpvb\Calendar.exe", SW_MAXIMIZEFOCUS)

                Else

                    returnValue = supExecutaShell(VB6Methods.App6.Path & "\GPCalendario.exe", SW_MAXIMIZEFOCUS)

                End If

            End If

        Catch objException As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Unloads this window. The toolbar's return-to-main branch calls it after
    ''' Tela_RetornaPrincipal, and mnusaida_Click does the same from the menu.
    ''' </summary>
    Private Sub cmdSaida_Click()

        Try


            VB6Methods.Unload6(Me)

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Builds table definitions for a DAO database. Each table's fields, each with a name, a type
    ''' code and a size, and its named indexes are appended to the table definition before the table
    ''' is appended to dbSiga.TableDefs, and dbSiga is closed at the end. Each field and each index
    ''' gets its own new object. There is no error handling here, so any failure propagates to the
    ''' caller.
    ''' </summary>
    Private Sub criabanco()
        Dim dbSiga As DAODatabase
        Dim tdfAssunto As New DAOTableDef
        Dim tdsAssunto As New DAOTableDef
        Dim fldTabela As New DAOField
        Dim idxTabela As New DAOIndex


        ' Assunto is built on tdfAssunto. The tables after it use tdsAssunto, which is given a new
        ' DAOTableDef after each table from Subassunto onward is appended.
        tdfAssunto.Name = "Assunto"
        fldTabela.Name = "CdAssunto"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdfAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsAssunto"
        fldTabela.Type = 10
        fldTabela.Size = 20
        tdfAssunto.Fields.Append(fldTabela)
        idxTabela.Name = "ChAssunto"
        ' A single-field index. Its Fields string names the column exactly as it was appended
        ' above.
        idxTabela.Fields = "CdAssunto"
        tdfAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdfAssunto)
        tdsAssunto.Name = "Subassunto"
        fldTabela = New DAOField
        fldTabela.Name = "CdAssunto"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdSubassunto"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsSubassunto"
        fldTabela.Type = 10
        fldTabela.Size = 20
        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChSubassunto"
        ' ChSubassunto lists two fields separated by DAO's semicolon syntax, so CdSubassunto is
        ' indexed within its CdAssunto.
        idxTabela.Fields = "CdAssunto;CdSubassunto"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Situacao"
        fldTabela = New DAOField
        fldTabela.Name = "CdSituacao"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsSituacao"
        fldTabela.Type = 10
        fldTabela.Size = 20
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "InEncerramento"
        fldTabela.Type = 10
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChSituacao"
        idxTabela.Fields = "CdSituacao"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        ' Nivel Mascara gets fields but no index, unlike the tables before it.
        tdsAssunto.Name = "Nivel Mascara"
        fldTabela = New DAOField
        fldTabela.Name = "TpMascara"
        fldTabela.Type = 10
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrNivel"
        fldTabela.Type = 3
        fldTabela.Size = 4
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "QtBytes"
        fldTabela.Type = 3
        fldTabela.Size = 4
        tdsAssunto.Fields.Append(fldTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Parametro"
        fldTabela = New DAOField
        fldTabela.Name = "CdSituacao"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "InPrincBairro"
        fldTabela.Type = 3
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "InPrincAssunto"
        fldTabela.Type = 3
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "InPrincSecret"
        fldTabela.Type = 3
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsComandoBackup"
        fldTabela.Type = 10
        fldTabela.Size = 40
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsComandoRestore"
        fldTabela.Type = 10
        fldTabela.Size = 40
        tdsAssunto.Fields.Append(fldTabela)
        ' Parametro reuses the index name ChSituacao from the Situacao table. Index names belong
        ' to each table's own Indexes collection.
        idxTabela = New DAOIndex
        idxTabela.Name = "ChSituacao"
        idxTabela.Fields = "CdSituacao"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Tramite"
        fldTabela = New DAOField
        fldTabela.Name = "NrAtendimento"
        fldTabela.Type = 4
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DtEntrada"
        fldTabela.Type = 8
        fldTabela.Size = 10
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DtTermino"
        fldTabela.Type = 8
        fldTabela.Size = 10
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrTramite"
        fldTabela.Type = 4
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdOrgaoReduzido"
        fldTabela.Type = 3
        fldTabela.Size = 4
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdResponsavel"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdSituacao"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsParecer"
        fldTabela.Type = 12
        fldTabela.Size = 300
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "SqTramite"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        ' Tramite gets two separate single-field indexes, one on NrTramite and one on
        ' NrAtendimento.
        idxTabela = New DAOIndex
        idxTabela.Name = "ChTramite"
        idxTabela.Fields = "NrTramite"
        tdsAssunto.Indexes.Append(idxTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChAtendimento"
        idxTabela.Fields = "NrAtendimento"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Atendimento"
        fldTabela = New DAOField
        fldTabela.Name = "NrAtendimento"
        fldTabela.Type = 4
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdSituacao"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdAssunto"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdLogradouro"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DtAtendimento"
        fldTabela.Type = 8
        fldTabela.Size = 8
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsComplemento"
        fldTabela.Type = 10
        fldTabela.Size = 50
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdSubAssunto"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsAtendimento"
        fldTabela.Type = 12
        fldTabela.Size = 300
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdReclamante"
        fldTabela.Type = 4
        fldTabela.Size = 8
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "HrAtendimento"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrSegmento"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "IdSigilo"
        fldTabela.Type = 10
        fldTabela.Size = 1
        tdsAssunto.Fields.Append(fldTabela)
        ' Atendimento is indexed by NrAtendimento and by CdReclamante, the same key fields that
        ' Tramite and Reclamante use.
        idxTabela = New DAOIndex
        idxTabela.Name = "ChAtendimento"
        idxTabela.Fields = "NrAtendimento"
        tdsAssunto.Indexes.Append(idxTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChReclamente"
        idxTabela.Fields = "CdReclamante"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Responsavel"
        fldTabela = New DAOField
        fldTabela.Name = "CdResponsavel"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NmResponsavel"
        fldTabela.Type = 10
        fldTabela.Size = 36
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdOrgaoReduzido"
        fldTabela.Type = 4
        fldTabela.Size = 5
        tdsAssunto.Fields.Append(fldTabela)
        ' The Type and Size set just below go to fldTabela, which is already appended, not to the
        ' index being built.
        idxTabela = New DAOIndex
        idxTabela.Name = "ChResponsavel"
        idxTabela.Fields = "CdResponsavel"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Reclamante"
        fldTabela = New DAOField
        fldTabela.Name = "CdReclamante"
        fldTabela.Type = 4
        fldTabela.Size = 8
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NmReclamante"
        fldTabela.Type = 10
        fldTabela.Size = 36
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdLogradouro"
        fldTabela.Type = 3
        fldTabela.Size = 3
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsComplemento"
        fldTabela.Type = 10
        fldTabela.Size = 50
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrPrefixo"
        fldTabela.Type = 10
        fldTabela.Size = 4
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrTelefone"
        fldTabela.Type = 10
        fldTabela.Size = 7
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "SgEstado"
        fldTabela.Type = 10
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NmCidade"
        fldTabela.Type = 10
        fldTabela.Size = 20
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrResidencia"
        fldTabela.Type = 10
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrSegmento"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChReclamante"
        idxTabela.Fields = "CdReclamante"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        ' Posicao_Lograd indexes CdLogradouro and NrSegmento separately rather than as one
        ' composite key.
        tdsAssunto.Name = "Posicao_Lograd"
        fldTabela = New DAOField
        fldTabela.Name = "CdLogradouro"
        fldTabela.Type = 4
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "NrSegmento"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdTipoLograd"
        fldTabela.Type = 3
        fldTabela.Size = 2
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdBairro"
        fldTabela.Type = 4
        fldTabela.Size = 6
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "CdCep"
        fldTabela.Type = 10
        fldTabela.Size = 8
        tdsAssunto.Fields.Append(fldTabela)
        fldTabela = New DAOField
        fldTabela.Name = "DsSegmento"
        fldTabela.Type = 10
        fldTabela.Size = 20
        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChLogradouro"
        idxTabela.Fields = "Cdlogradouro"
        tdsAssunto.Indexes.Append(idxTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChSegmento"
        idxTabela.Fields = "NrSegmento"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)

        ' Prefeitura follows the same field-by-field pattern and ends with one index on
        ' CdPrefeitura.
        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Prefeitura"


        fldTabela = New DAOField
        fldTabela.Name = "CdPrefeitura"
        fldTabela.Type = 3
        fldTabela.Size = 4

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NMPrefeitura"
        fldTabela.Type = 10
        fldTabela.Size = 45

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NaPrefeitura"
        fldTabela.Type = 10
        fldTabela.Size = 25

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "DsEndereco"
        fldTabela.Type = 10
        fldTabela.Size = 30

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "DsBairro"
        fldTabela.Type = 10
        fldTabela.Size = 30

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "CdCEP"
        fldTabela.Type = 10
        fldTabela.Size = 8

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrTelefone"
        fldTabela.Type = 10
        fldTabela.Size = 15

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrFax"
        fldTabela.Type = 10
        fldTabela.Size = 15

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NmCidade"
        fldTabela.Type = 10
        fldTabela.Size = 20

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "SgEstado"
        fldTabela.Type = 10
        fldTabela.Size = 2

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrTelex"
        fldTabela.Type = 10
        fldTabela.Size = 15

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrRegistro"
        fldTabela.Type = 10
        fldTabela.Size = 11

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "Dt_Validade_Sist"
        fldTabela.Type = 8
        fldTabela.Size = 8

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "DsSenha_Validade"
        fldTabela.Type = 10
        fldTabela.Size = 6

        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChPrefeitura"
        idxTabela.Fields = "CdPrefeitura"
        tdsAssunto.Indexes.Append(idxTabela)

        dbSiga.TableDefs.Append(tdsAssunto)
        tdsAssunto = New DAOTableDef
        ' Tipo Logradouro, like Nivel Mascara, has a space in its table name.
        tdsAssunto.Name = "Tipo Logradouro"

        fldTabela = New DAOField
        fldTabela.Name = "CdTpLogradouro"
        fldTabela.Type = 3
        fldTabela.Size = 2

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NmTpLogradouro"
        fldTabela.Type = 10
        fldTabela.Size = 20

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NaTpLogradouro"
        fldTabela.Type = 10
        fldTabela.Size = 5

        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChTpLogradouro"
        idxTabela.Fields = "CdTpLogradouro"
        tdsAssunto.Indexes.Append(idxTabela)

        dbSiga.TableDefs.Append(tdsAssunto)

        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Logradouro"

        fldTabela = New DAOField
        fldTabela.Name = "CdLogradouro"
        fldTabela.Type = 4
        fldTabela.Size = 6

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NmLogradouro"
        fldTabela.Type = 10
        fldTabela.Size = 50

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NaLogradouro"
        fldTabela.Type = 10
        fldTabela.Size = 30

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "TpLei"
        fldTabela.Type = 10
        fldTabela.Size = 2

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrLei"
        fldTabela.Type = 10
        fldTabela.Size = 6

        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChLogradouro"
        idxTabela.Fields = "CdLogradouro"
        tdsAssunto.Indexes.Append(idxTabela)

        dbSiga.TableDefs.Append(tdsAssunto)

        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Bairro"

        fldTabela = New DAOField
        fldTabela.Name = "CdBairro"
        fldTabela.Type = 3
        fldTabela.Size = 3

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NmBairro"
        fldTabela.Type = 10
        fldTabela.Size = 30

        tdsAssunto.Fields.Append(fldTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChBairro"
        idxTabela.Fields = "CdBairro"
        tdsAssunto.Indexes.Append(idxTabela)

        dbSiga.TableDefs.Append(tdsAssunto)

        tdsAssunto = New DAOTableDef
        tdsAssunto.Name = "Orgao"

        fldTabela = New DAOField
        fldTabela.Name = "CdOrgao"
        fldTabela.Type = 3
        fldTabela.Size = 24

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "CdOrgaoPai"
        fldTabela.Type = 3
        fldTabela.Size = 24

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NmOrgao"
        fldTabela.Type = 10
        fldTabela.Size = 60

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NaOrgao"
        fldTabela.Type = 10
        fldTabela.Size = 30

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "SgOrgao"
        fldTabela.Type = 10
        fldTabela.Size = 8

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "NrNivel"
        fldTabela.Type = 3
        fldTabela.Size = 2

        tdsAssunto.Fields.Append(fldTabela)

        fldTabela = New DAOField
        fldTabela.Name = "CdOrgaoReduzido"
        fldTabela.Type = 4
        fldTabela.Size = 5

        tdsAssunto.Fields.Append(fldTabela)
        ' ChOrgao combines CdOrgao and CdOrgaoPai, and CdOrgaoReduzido gets its own index.
        ' CdOrgaoReduzido is also a field of Tramite and Responsavel.
        idxTabela = New DAOIndex
        idxTabela.Name = "ChOrgao"
        idxTabela.Fields = "CdOrgao;CdOrgaoPai"
        tdsAssunto.Indexes.Append(idxTabela)
        idxTabela = New DAOIndex
        idxTabela.Name = "ChOrgaoReduzido"
        idxTabela.Fields = "CdOrgaoReduzido"
        tdsAssunto.Indexes.Append(idxTabela)
        dbSiga.TableDefs.Append(tdsAssunto)
        ' Closing happens only after the last table is appended. An earlier exception leaves the
        ' method before this line.
        dbSiga.Close()
    End Sub

    ''' <summary>
    ''' Load order: hourglass pointer, window position and size, caption and company data, status
    ''' bar, then the schema upgrade and the report copy, and finally the default pointer. Any error
    ''' jumps to the label, is passed to supTrataErro and exits there, so the pointer reset at the
    ''' end runs only on the success path.
    ''' </summary>
    Private Sub MDIForm_Load()

        On Error GoTo MDIForm_Load_Error

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.Top = 0
        Me.Left = 0
        Me.Width = VB6Methods.Screen6.Width

        ' The requested height is 160 plus the screen height, passed through supFormHeight instead
        ' of being set on Height directly.
        supFormHeight(Me, CInt(160 + VB6Methods.Screen6.Height))

        glbnmSistema = "GPcetil - Gestão de Pessoal"

        ' When the executable is named GP (compared after UCase), this window's caption is saved
        ' into glbCaption. Under any other executable name the window takes glbCaption instead.
        ' Only that second branch reads the reference date, so under GP glbDtRef keeps whatever
        ' value it already had.
        If UCase(VB6Methods.App6.EXEName) = "GP" Then

            glbCaption = Me.Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")

        Else

            Me.Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()

        End If
        ' Starts in the Admitidos state: the flag is False, the Admitidos panel is shown and
        ' Demitidos is hidden. stbMDI_PanelClick toggles from this state.
        glbHabiltaConsultaDemAtivos = False
        stbMDI.Panels.Item("Admitidos").Visible = True
        stbMDI.Panels.Item("Demitidos").Visible = False

        ' The DataRef panel shows glbDtRef through the mm/yyyy mask.
        stbMDI.Panels.Item("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

        ' Runs the schema changes before ATUALIZAREL. Both run on every load and rely on their own
        ' checks to skip work that is already done.
        CriaCamposBaseDados()

        ATUALIZAREL()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Skips the error block on the normal path.
        GoTo MDIForm_Load_Exit

MDIForm_Load_Error:

        supTrataErro(Err, Nothing)
        Exit Sub

MDIForm_Load_Exit:

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets each cleanup line run even if an earlier one raises an error. The
    ''' log entry is written first, while both connections are still open, under the fixed key
    ''' "SmenuExtratoMediaEsp" instead of a control, and only when glbInformouSenha is set.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If glbInformouSenha Then
            supLog("SmenuExtratoMediaEsp", "")
        End If

        ' The company connection is closed before the shared one, and both are closed before the
        ' shared helper objects are released.
        glbDatabaseEmpresaODBC.Close()

        glbDataBaseODBC.Close()

        ' Clearing these globals drops this window's references to the menu hierarchy, the generic
        ' helpers and the screen-protection object as the program shuts down.
        glbHierarquiaMenus = Nothing
        glbGenericas = Nothing
        glbProtecaoTela = Nothing

    End Sub

    ''' <summary>
    ''' Menu counterpart of cmdSaida_Click: unloads this window, and any exception goes to
    ''' supTrataErro.
    ''' </summary>
    Private Sub mnusaida_Click() Handles mnusaida.Click

        Try


            VB6Methods.Unload6(Me)

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the menu item's permissions, then opens the application's help file with HtmlHelp and
    ''' HH_DISPLAY_TOPIC. The value HtmlHelp returns is stored in glbErro and is not tested here.
    ''' </summary>
    Private Sub mnusobreajuda_Click() Handles mnusobreajuda.Click

        Try


            supLePermissoesFuncao(mnusobreajuda)

            glbErro = HtmlHelp(hWnd, VB6Methods.App6.HelpFile, HH_DISPLAY_TOPIC, 0)

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' On each tick, compares now with glbDtExpiracao in whole days. The difference turns negative
    ''' only after the expiry day: an expiry one day before today gives -1, so the message is shown
    ''' and the program ends. On the expiry day itself the difference is 0 and the program keeps
    ''' running.
    ''' </summary>
    Private Sub timDataHora_Timer()

        Try


            If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
                ' ApplicationExit6 is followed by End, which stops the process at once, so no
                ' later line and no Catch runs after the expiry message.
                VB6Methods.ApplicationExit6()
                End

            End If

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clicking either panel flips glbHabiltaConsultaDemAtivos and leaves exactly one of the two
    ''' panels visible. From the load state (False, Admitidos shown), one click gives True with
    ''' Demitidos shown, and a second click returns to the load state. Clicks on other panels, such
    ''' as DataRef, match no Case and change nothing.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try


            Select Case parPanelName

                Case "Admitidos", "Demitidos"

                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels.Item("Admitidos").Visible = CBool(Not glbHabiltaConsultaDemAtivos)
                    stbMDI.Panels.Item("Demitidos").Visible = CBool(glbHabiltaConsultaDemAtivos)

            End Select

        Catch expErro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
