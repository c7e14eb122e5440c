' Produces the data for a bimonthly report on education staff pay across one or more companies.
' gera walks the companies marked in the calling form's grid and runs CriticasInicias on each. It
' then reads the bimester's payroll or accounting movement into a work table through
' zzzLeituraMovimentoContabil and hands that table to a year-specific ISIOPEGera object chosen by
' SiopeGeraBuilder, which also writes the file. Movement is read either straight from the payroll
' tables, with FUNDEB percentages taken from locals and verbas, or, when IN_UTILIZA_CP is set, by
' matching payroll against expenses loaded from an external accounting database opened by
' AbreBancoDadosCP. Work table names live in the fields locTabelaMovimento and locTabelaDespesas,
' so the expense table must be loaded before the readers that join it, and the movement table must
' exist before any reader inserts into it.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.TipoRecordset
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

''' <summary>
''' Holds the state of one generation run: the competence and file name set by the caller, the names
''' of the work tables made during the run, the output file channel, the record buffer written by
''' ImprimeRegistro, and the connections to the accounting databases. All of these fields are per
''' instance, and each new read overwrites the work table names left by the previous one.
''' </summary>
Friend Class clsSiopeComuns
    Private glfDiretorio As String = ""
    Private glfcdMunicipio As Integer
    ''' <summary>
    ''' Backing store for COMPETENCIA, kept as date text; zzzLeituraMovimentoContabil reads this
    ''' field directly rather than through the property when it loads the expenses.
    ''' </summary>
    Private glfdtCompetencia As String = ""
    ''' <summary>
    ''' Backing store for NOMEARQUIVO, which gera copies onto the generator.
    ''' </summary>
    Private glfnmArquivo As String = ""
    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."

    ''' <summary>
    ''' Channel number of the output file. zzzAbreArquivoSaida assigns it with FreeFile6 and leaves
    ''' it open for output, ImprimeRegistro prints to it, and the failure paths of the expense load
    ''' close it.
    ''' </summary>
    Public glfNumeroArquivo As Short
    ''' <summary>
    ''' Buffer for one output line: callers fill its fields, then ImprimeRegistro writes them and
    ''' resets them to empty text or zero.
    ''' </summary>
    Private glfRegistro As registro
    ''' <summary>
    ''' Set by SubImprimeRegistro to the registration number followed by the contract sequence of
    ''' the record just written; for example, registration 1234 with contract 1 gives "12341".
    ''' </summary>
    Public glfContratoAnt As String = ""
    Private glfTabelaDespesas As String = ""
    ''' <summary>
    ''' Name of the current movement work table. zzzLeituraMovimentoContabil creates it, every
    ''' reader inserts into it and zzzMontaSqlLeituraMovimentoTemporario selects from it, so it must
    ''' be set before any of them runs.
    ''' </summary>
    Private locTabelaMovimento As String = ""
    Private glbDatabaseIN As DAODatabase
    Private glbDataBaseINODBC As DAODatabase
    Private glbDataBaseCP As DAODatabase
    ''' <summary>
    ''' Passed together with glbDataBaseMvtoODBC to supCreateRecordset when zzzCarregaDespesas reads
    ''' the expenses view of the bimester's year.
    ''' </summary>
    Private glbDatabaseMvto As DAODatabase
    ''' <summary>
    ''' ODBC connection to the main accounting database. AbreBancoDadosCP opens it from the settings
    ''' in CPodbc.ini, and it is closed by funFechaBanco or at the end of a successful
    ''' zzzCarregaDespesas.
    ''' </summary>
    Private glbDataBaseCPODBC As DAODatabase
    ''' <summary>
    ''' ODBC connection to the accounting movement database for one year. Its name is derived in
    ''' AbreBancoDadosCP from the DATABASE key and the year.
    ''' </summary>
    Private glbDataBaseMvtoODBC As DAODatabase
    Private glbNomeDataBaseCP As String = ""
    Private glbNomeDataBaseMvto As String = ""
    Private glbidAPagar As Short
    Private glbMesAnoExercicio As String = ""
    Private glbMesAnoExercicioAtual As String = ""
    Private glbidLiquidacao As Short
    Private glbWorkSpaceCPODBC As DAOWorkspace
    Private glbWorkSpaceMvtoODBC As DAOWorkspace
    ''' <summary>
    ''' Platform code for the accounting connections, read from the PLATAFORMA key of CPodbc.ini and
    ''' set to 1 when that key is absent; queries to those databases pass it instead of
    ''' glbPlataforma.
    ''' </summary>
    Private locPlataformaCP As Short
    Private glbAbriuBanco As Short
    ''' <summary>
    ''' Working directory saved by AbreBancoDadosCP before it changes to the ini folder;
    ''' funFechaBanco and the L0 handler change back to it.
    ''' </summary>
    Private locSalvaCaminho As String = ""
    ''' <summary>
    ''' Name of the expense work table for the current run. zzzCarregaDespesas sets it, and
    ''' zzzLeituraMovimentoNovo and zzzLeituraMovimentoAntigo join it under the alias W.
    ''' </summary>
    Private locTabelaDespesas As String = ""

    ''' <summary>
    ''' File name handed unchanged to the generator's NOMEARQUIVO in gera.
    ''' </summary>
    Public Property NOMEARQUIVO() As String
        Get
            Return glfnmArquivo
        End Get
        Set(value As String)
            glfnmArquivo = value
        End Set
    End Property

    ''' <summary>
    ''' Competence date as text. gera and criaTabelaMovimentoUnificado pass it to Format6 with the
    ''' MM, YYYY and DD/MM/YYYY masks, so it must be a value Format6 reads as a date. Its month
    ''' selects the bimester, and its year and month select both the generator and the qualification
    ''' columns of the unified table.
    ''' </summary>
    Public Property COMPETENCIA() As String
        Get
            Return glfdtCompetencia
        End Get
        Set(value As String)
            glfdtCompetencia = value
        End Set
    End Property


    Public Sub Inicializa()

    End Sub
    ''' <summary>
    ''' Runs the whole generation for the companies flagged in parFrm.glfGrid.Dados, a late-bound
    ''' recordset that must have the fields agrupar and cdempresa. It returns True only when at
    ''' least one company's geraMovimento returned True and the final geraArquivo also returned
    ''' True. A failed movement read returns False at once, without writing the file, without
    ''' reopening the glbCdEmpresa database and without saving the company list. A failed validation
    ''' only ends the loop, so the file is still produced from the companies already processed.
    ''' </summary>
    Public Function gera(ByRef parFrm As Object) As Boolean

        Dim locGeraSiope As ISIOPEGera
        ' The generator is chosen once, before the loop, from the competence's month and year. For
        ' example, month 11 of year 2021 gives "11" and "2021", which SiopeGeraBuilder joins into
        ' 202111 and maps to clsSiope2022.
        locGeraSiope = SiopeGeraBuilder(Format6(COMPETENCIA, "MM", 0, 0), Format6(COMPETENCIA, "YYYY", 0, 0))

        Dim locTabelaMovimentoUnificados As String = ""

        Dim locRetorno As Boolean
        Dim locGeradoTodosArquivo As Boolean = False
        Dim locEmpresasSelecionadas As String = ""
        ' Starts False and becomes True only when some company's movement is generated, so a grid
        ' with no flagged row returns False.
        gera = False

        ' The generator receives the competence normalised to DD/MM/YYYY, together with the output
        ' file name.
        locGeraSiope.COMPETENCIA = Format6(COMPETENCIA, "DD/MM/YYYY", 0, 0)
        locGeraSiope.NOMEARQUIVO = NOMEARQUIVO

        'Cria tabela unificada 
        locTabelaMovimentoUnificados = criaTabelaMovimentoUnificado()

        ' The unified table created just above is shared by every company processed in the loop;
        ' its unique index includes EMPRESA so that the companies' rows can coexist. The grid is
        ' rewound so that every row is visited.
        parFrm.glfGrid.Dados.MoveFirst()
        Do While Not parFrm.glfGrid.Dados.EOF

            ' Only rows whose agrupar field is true are processed. The other rows are passed over,
            ' but they still take part in the comma rule below.
            If parFrm.glfGrid.Dados("agrupar").AsBoolean Then
                ' Each selected company's database is opened before its checks and reads, since
                ' CriticasInicias and the readers query glbDataBaseEmpresa. After the loop, the
                ' same call with glbCdEmpresa returns to the main company.
                AbreDatabaseEmpresaSimplificado(parFrm.glfGrid.Dados("cdempresa").AsInteger)
                ' A company that fails validation stops the loop. CriticasInicias has already
                ' shown the message, later companies are skipped, and the file is still generated
                ' from the companies handled before it.
                If Not CriticasInicias() Then
                    Exit Do
                End If

                ' Each company gets its own movement work table for the bimester holding the
                ' competence. An empty name means that table creation, the expense load or the
                ' FUNDEB percentage check failed, and the whole run then returns False at once.
                locGeraSiope.nomeTabelaTemporaria = zzzLeituraMovimentoContabil(Format6(COMPETENCIA, "DD/MM/YYYY", 0, 0))
                If locGeraSiope.nomeTabelaTemporaria = "" Then
                    gera = False
                    Exit Function
                End If

                'Gera
                locRetorno = locGeraSiope.geraMovimento(parFrm, locTabelaMovimentoUnificados, parFrm.glfGrid.Dados("cdempresa").AsInteger)
                ' Builds the comma-separated list of processed company codes that
                ' gravarParametroAgrupamento saves.
                locEmpresasSelecionadas = locEmpresasSelecionadas & parFrm.glfGrid.Dados("cdempresa").AsInteger
                ' geraMovimento receives the form, the unified table name and the company code.
                ' Its Boolean result decides the return value: one success among all the companies
                ' is enough to set it True.
                If locRetorno Then
                    gera = True
                End If
            End If
            ' The cursor moves before the comma test, so that test looks at the next row rather
            ' than the one just processed.
            parFrm.glfGrid.Dados.MoveNext()

            'coloca (, ao final e nao da o ultimo registro
            If (Not parFrm.glfGrid.Dados.EOF) And parFrm.glfGrid.Dados("agrupar").AsBoolean Then
                ' A comma is added only when the next row exists and is flagged. For flagged
                ' companies 3 and 7 with an unflagged 5 between them, the list is "3" after
                ' company 3, gains "," when the cursor reaches company 7, and ends as "3,7", with
                ' no comma after the last code.
                locEmpresasSelecionadas = locEmpresasSelecionadas & ","
            End If
        Loop

        ' Returns to the main company's database before the file is written, since the loop left
        ' the last selected company open.
        AbreDatabaseEmpresaSimplificado(glbCdEmpresa)

        ' The file is written once, from the unified table that holds every processed company.
        locGeradoTodosArquivo = locGeraSiope.geraArquivo(parFrm, locTabelaMovimentoUnificados)

        ' Either a run with no successful company or a failed file write makes the result False.
        If gera = False Or locGeradoTodosArquivo = False Then
            gera = False
        End If

        ' The generator is released before the company list is saved, so the list is saved even
        ' when the file write failed.
        locGeraSiope = Nothing
        gravarParametroAgrupamento(locEmpresasSelecionadas)
    End Function
    ''' <summary>
    ''' Saves the processed companies as the comma-separated text built in gera. The UPDATE has no
    ''' WHERE clause, so every row of PARAMETROSGP receives the same value.
    ''' </summary>
    Private Sub gravarParametroAgrupamento(empresasSelecionadas As String)
        supExecutaSQL("update PARAMETROSGP set SIOPE_AGRUPAMENTO_EMPRESA = '" & empresasSelecionadas & "'", 0, glbDataBaseODBC)
    End Sub
    ''' <summary>
    ''' Picks the generator by competence. Years before 2018 give clsSiope2017 and 2018 to 2020 give
    ''' clsSiope2018. Competences up to month 10 of 2021 give clsSiope2021, and later ones give
    ''' clsSiope2022. The month must have two digits for the last test to compare correctly; the MM
    ''' mask in gera provides this.
    ''' </summary>
    Function SiopeGeraBuilder(parMesDeCompetencia As String, parAnoDeCompetencia As String) As ISIOPEGera

        ' CInt converts the year text, so "2017" compares as the number 2017.
        If CInt(parAnoDeCompetencia) < 2018 Then
            Return New clsSiope2017()

        ElseIf CInt(parAnoDeCompetencia) <= 2020 Then
            Return New clsSiope2018()
        ElseIf CInt(parAnoDeCompetencia + parMesDeCompetencia) <= 202110 Then
            ' Both arguments are strings, so + concatenates them, year first, into a YYYYMM
            ' number: "2021" and "10" give 202110, which still maps to clsSiope2021, while "11"
            ' gives 202111.
            Return New clsSiope2021()
        Else
            Return New clsSiope2022()
        End If
    End Function

    ''' <summary>
    ''' Checks the parametrisation a company needs before its movement is read, showing a message
    ''' and returning False at the first failure. The IN_UTILIZA_CP branch decides whether the ini
    ''' path of the accounting database or the FUNDEB verbas are required. After that, every company
    ''' also needs SIOPE locals and cargos, and no cargo may lack a professional qualification
    ''' outside categories 14, 15 and 16.
    ''' </summary>
    Function CriticasInicias() As Boolean

        Dim locIN_UTILIZA_CP As Boolean = False
        Dim locDS_CAMINHO_INI_CP As String = ""

        Dim objParametersBDD As New clsSIOPEParametroBLL
        CriticasInicias = False

        ' When the accounting database is used, only its ini location is required. The FUNDEB
        ' verba mapping is not checked on this path, because the readers there take the FUNDEB
        ' code from the loaded expenses.
        If objParametersBDD.IN_UTILIZA_CP Then
            If objParametersBDD.DS_CAMINHO_INI_CP = "" Then
                supSMsgBox("É necessário configurar a localização do arquivo de acesso ao banco de dados do sistema TORRAVO CP.", vbExclamation)
                objParametersBDD = Nothing
                Exit Function
            End If
        Else

            ' Without the accounting database, the FUNDEB share comes from SIOPE_VERBA_GP or
            ' SIOPE_LOCAL_GP, so at least one verba mapping must exist.
            If Not zzzExisteVerbaFundeb() Then
                supSMsgBox("Não existe parametrização de verbas para o FUNDEB.", vbExclamation)
                objParametersBDD = Nothing
                Exit Function
            End If
        End If

        objParametersBDD = Nothing
        ' The remaining checks apply on both paths.
        If Not zzzExisteLocaldeExercicio() Then
            supSMsgBox("Não existe Local por Local de Exercício parametrizado.", vbExclamation)
            Exit Function
        End If

        If Not zzzExisteCargo() Then
            supSMsgBox("Não existe Cargo por Categoria Profissional parametrizado.", vbExclamation)
            Exit Function
        End If

        ' The helper returns True when some cargo lacks a qualification, so a True result is the
        ' failure here. A failed query inside the helper returns False and lets this check pass.
        If zzzExisteCargoSemQualificacaoProfissional() Then
            supSMsgBox("Não existe Cargo por Qualificação Profissional parametrizado.", vbExclamation)
            Exit Function
        End If

        CriticasInicias = True
    End Function

    ''' <summary>
    ''' Closes the accounting connections selected by the flags, then restores the working directory
    ''' saved by AbreBancoDadosCP. The Short flags are compared with True, which converts to -1, so
    ''' callers pass -1 to close a connection and 0 to leave it open; funFechaBanco(-1, 0) closes
    ''' only the main one. The result is a boxed Boolean: True after all the steps, and False when
    ''' anything throws, in which case the translated error is shown.
    ''' </summary>
    Public Function funFechaBanco(parFechaCP As Short, parFechaMvto As Short) As Object
        Try
            funFechaBanco = False

            If parFechaCP = True Then
                glbDataBaseCPODBC.Close()
            End If

            If parFechaMvto = True Then
                glbDataBaseMvtoODBC.Close()
            End If

            ' locSalvaCaminho must begin with a drive, as in C:\work, because its first two
            ' characters select the drive before ChDir restores the folder. It holds a value only
            ' after AbreBancoDadosCP has run.
            ChDrive(Left(locSalvaCaminho, 2))
            ChDir(locSalvaCaminho)
            funFechaBanco = True

        Catch erro As Exception
            ' The handler shows the translated text of Err and leaves the False that was set on
            ' entry.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbInformation)
        End Try
    End Function
    ''' <summary>
    ''' Turns a date into a bimester label by using the month as a position in "112233445566". Month
    ''' 5 reads the fifth character, "3", giving "3º Bimestre de " followed by the date's year.
    ''' </summary>
    Private Function zzzBimestre(parData As String) As String
        Dim locnrMes As Short
        Dim locBimestre As String

        locnrMes = Format6(parData, "MM", 0, 0)
        locBimestre = "112233445566"
        ' A month outside 1 to 12, such as one from text that does not read as a date, gives an
        ' empty label.
        If locnrMes < 1 Or locnrMes > 12 Then
            zzzBimestre = ""
        Else
            zzzBimestre = Mid(locBimestre, locnrMes, 1) & "º Bimestre de " & Format6(parData, "YYYY", 0, 0)
        End If
    End Function


    ''' <summary>
    ''' Returns the first day of the bimester that holds the date, as DD/MM/YYYY text.
    ''' zzzLeituraMovimentoContabil and zzzCarregaDespesas both derive their bimester ranges from
    ''' it.
    ''' </summary>
    Private Function zzzBimestreDataInicio(parData As String) As String
        Dim locnrMes As Short
        Dim Positions As Object
        locnrMes = Format6(parData, "MM", 0, 0)

        ' Split6 gives thirteen elements, indexed 0 to 12, so the month can index the array
        ' directly; element 0 is padding. Months 1 and 2 map to "01/01", months 3 and 4 to
        ' "01/03", and so on up to months 11 and 12, which map to "01/11".
        Positions = Split6("01/01,01/01,01/01,01/03,01/03,01/05,01/05,01/07,01/07,01/09,01/09,01/11,01/11", ",", -1, CompareMethod.Binary)

        ' An out-of-range month returns the input unchanged instead of a bimester start.
        If locnrMes < 1 Or locnrMes > 12 Then
            zzzBimestreDataInicio = parData
        Else
            ' For a date in month 4 this gives "01/03/" plus the year, which is the start of the
            ' March–April bimester.
            zzzBimestreDataInicio = Positions(locnrMes) & "/" & Format6(parData, "YYYY", 0, 0)
        End If
    End Function

    ''' <summary>
    ''' Recreates the per-company movement work table on the company connection, returning False
    ''' when CREATE TABLE or the index fails or anything throws.
    ''' </summary>
    Private Function CriaTabelaMovimento(parNomeDaTabelaTemporaria As String) As Boolean
        Try
            CriaTabelaMovimento = False
            ' The result of the DROP is not checked, so a table that does not exist yet does not
            ' stop the creation.
            supCreateRecordset("DROP TABLE " & parNomeDaTabelaTemporaria, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)

            ' Column order matters: zzzLeituraSemIntegracaoContabil inserts into this table
            ' without a column list, in exactly this order.
            If Not supCreateRecordset("CREATE TABLE " & parNomeDaTabelaTemporaria & "(" & _
                                  " DT_LANCAMENTO DATE NOT NULL" & _
                                  ",CD_MATRICULA DOUBLE NOT NULL" & _
                                  ",SQ_CONTRATO SMALLINT NOT NULL" & _
                                  ",CD_VERBA SMALLINT NOT NULL" & _
                                  ",CD_DESPESA INT NOT NULL" & _
                                  ",CD_FUNDEB SMALLINT NOT NULL" & _
                                  ",VL_MOVIMENTO DOUBLE NOT NULL" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            ' The unique index allows one row per date, registration, contract, verba and expense.
            ' CD_FUNDEB is not part of the key, so the readers must deliver each key once with its
            ' summed value; a second insert for the same key is rejected.
            If Not supCreateRecordset("CREATE UNIQUE INDEX UX_" & parNomeDaTabelaTemporaria & " ON " & parNomeDaTabelaTemporaria & " (DT_LANCAMENTO,CD_MATRICULA,SQ_CONTRATO,CD_VERBA,CD_DESPESA)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            CriaTabelaMovimento = True

        Catch erro As Exception
            CriaTabelaMovimento = False
        End Try

    End Function

    ''' <summary>
    ''' Creates the work table that every selected company's generator receives and that geraArquivo
    ''' is given, then returns its name. Any exception gives an empty name. A failed CREATE or index
    ''' exits before the name is assigned.
    ''' </summary>
    Private Function criaTabelaMovimentoUnificado() As String

        Dim locSQL As String = ""
        ' The name ends in the timer value formatted to six digits, so tables made at different
        ' moments get different names.
        Dim locNomeDaTabelaTemporaria As String = "WorkSIOPEMovimentoUnificado" & Format6(Timer6(), "000000", 0, 0)

        Try
            'primeiro mata
            locSQL = "DROP TABLE " & locNomeDaTabelaTemporaria
            ' The DROP result is ignored, so creating a table that does not exist yet is not
            ' blocked.
            supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)

            'cria tabela
            locSQL = "CREATE TABLE " & locNomeDaTabelaTemporaria
            locSQL = locSQL + "("
            locSQL = locSQL + " DT_LANCAMENTO DATE NOT NULL"
            locSQL = locSQL + ",CD_MATRICULA INT NOT NULL"
            locSQL = locSQL + ",SQ_CONTRATO SMALLINT NOT NULL"
            locSQL = locSQL + ",CD_VERBA SMALLINT NOT NULL"
            locSQL = locSQL + ",CD_DESPESA INT NOT NULL"
            locSQL = locSQL + ",CD_FUNDEB SMALLINT NOT NULL"
            locSQL = locSQL + ",VL_MOVIMENTO FLOAT NOT NULL"
            ' The nullable columns from here on have the same names as the columns produced by
            ' zzzMontaSqlLeituraMovimentoTemporario, such as cdCargo, nrCpf, CargaHorariaSemanal
            ' and the Manutencao fields.
            locSQL = locSQL + ",cdCargo INT NULL"
            locSQL = locSQL + ",cdLocalTrabalho INT NULL"
            locSQL = locSQL + ",nrCpf varchar(255) NULL"
            locSQL = locSQL + ",nmPessoa varchar(255) NULL"
            locSQL = locSQL + ",ID_SIOPE_LOCAL int NULL"
            locSQL = locSQL + ",DS_LOCAL_SIOPE varchar(255) NULL"
            locSQL = locSQL + ",CargaHorariaSemanal int NULL"
            locSQL = locSQL + ",CD_TIPO_CATEGORIA int NULL"
            locSQL = locSQL + ",DS_TIPO_CATEGORIA varchar(255) NULL"
            locSQL = locSQL + ",CD_CATEGORIA_PROFISSIONAL int NULL"
            locSQL = locSQL + ",DS_CATEGORIA_PROFISSIONAL varchar(255) NULL"
            locSQL = locSQL + ",vlSalario FLOAT NULL"
            locSQL = locSQL + ",valor FLOAT NULL"
            locSQL = locSQL + ",cdLocalManutencao int NULL"
            locSQL = locSQL + ",dsLocalManutencao varchar(255) NULL"
            locSQL = locSQL + ",cdTipoCategoriaManutencao int NULL"
            locSQL = locSQL + ",cdCategoriaProfissionalManutencao int NULL"
            locSQL = locSQL + ",dsTipoCategoriaManutencao varchar(255) NULL"
            locSQL = locSQL + ",dsCategoriaProfissionalManutencao varchar(255) NULL"
            locSQL = locSQL + ",inSituacao SMALLINT NULL"
            ' EMPRESA records the source company of each row and is part of the unique key below.
            locSQL = locSQL + ",EMPRESA SMALLINT NULL"
            locSQL = locSQL + ",IN_SEGMENTACAO_ATUACAO INT"

            ' Competences of 2021 up to month 10 get seven cargo flags and seven specialisation
            ' qualification flags. From month 11 of 2021 on, flags 8 and 9 of each kind are added,
            ' with 8 placed after 5 and 9 after 7. Years up to 2020 get none. These bounds are the
            ' same as the clsSiope2021 and clsSiope2022 ranges in SiopeGeraBuilder; month 11 of
            ' 2021 gives 202111, which fails this test and passes the next one.
            If (Format6(COMPETENCIA, "YYYY", 0, 0) > 2020) And CInt(Format6(COMPETENCIA, "YYYY", 0, 0) & Format6(COMPETENCIA, "MM", 0, 0)) <= 202110 Then
                locSQL = locSQL + ",inQualifProfCargo1 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo2 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo3 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo4 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo5 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo6 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo7 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec1 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec2 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec3 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec4 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec5 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec6 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec7 varchar(1)"

            ElseIf (Format6(COMPETENCIA, "YYYY", 0, 0) > 2020) And CInt(Format6(COMPETENCIA, "YYYY", 0, 0) & Format6(COMPETENCIA, "MM", 0, 0)) >= 202111 Then
                locSQL = locSQL + ",inQualifProfCargo1 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo2 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo3 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo4 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo5 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo8 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo6 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo7 varchar(1)"
                locSQL = locSQL + ",inQualifProfCargo9 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec1 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec2 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec3 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec4 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec5 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec8 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec6 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec7 varchar(1)"
                locSQL = locSQL + ",inQualifProfEspec9 varchar(1)"

            End If

            locSQL = locSQL + ")"

            ' The table and its index are created on the work connection glbDatabaseWork, not on
            ' the company connection used by the per-company movement tables.
            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            'cria indice
            locSQL = "CREATE UNIQUE INDEX UX_" & locNomeDaTabelaTemporaria & " ON " & locNomeDaTabelaTemporaria & " (DT_LANCAMENTO,CD_MATRICULA,SQ_CONTRATO,CD_VERBA,CD_DESPESA,EMPRESA)"
            ' The unique key adds EMPRESA to the movement key, so each company can hold the same
            ' employee, verba and expense combination once.
            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            criaTabelaMovimentoUnificado = locNomeDaTabelaTemporaria

        Catch erro As Exception
            criaTabelaMovimentoUnificado = ""
        End Try
    End Function

    ''' <summary>
    ''' Fills a new movement work table for the two months of the bimester that holds parData, and
    ''' returns its name. It returns an empty string when the table cannot be created, the expense
    ''' load fails or a local lacks its FUNDEB percentage. With the accounting database, each month
    ''' goes to zzzLeituraMovimentoNovo or zzzLeituraMovimentoAntigo according to
    ''' zzzVersaoContabilGP; without it, both months go to zzzLeituraSemIntegracaoContabil.
    ''' </summary>
    Private Function zzzLeituraMovimentoContabil(ByVal parData As String) As String
        Dim locdtInicioBimestre As String
        Dim locdtFinalBimestre As String
        Dim locObjParameterBDD As clsSIOPEParametroBLL

        locdtInicioBimestre = zzzBimestreDataInicio(parData)
        ' The bimester ends one day before the date two months after its start: a start of 01/03
        ' gives 01/05 minus one day, the last day of April. The readers reduce this end date to
        ' the first of its month, so it stands for the second month.
        locdtFinalBimestre = DateAdd6("d", -1, DateAdd6("m", 2, (locdtInicioBimestre)))
        locObjParameterBDD = New clsSIOPEParametroBLL

        zzzLeituraMovimentoContabil = ""
        'monta um log com um nome diferente
        locTabelaMovimento = "WorkSIOPEMovimento" & Format6(Timer6(), "000000", 0, 0)

        ' The new name is stored in locTabelaMovimento before creation, and every reader inserts
        ' into the table named by that field.
        If Not CriaTabelaMovimento(locTabelaMovimento) Then
            supSMsgBox("Ocorreu erro na criação da tabela temporária de movimento.", vbExclamation)
            Exit Function
        End If

        ' The same flag is read again here; CriticasInicias has already checked it for this
        ' company.
        If locObjParameterBDD.IN_UTILIZA_CP = True Then  'Verifica se Utiliza o Banco Torravo_CP para obter Despesas
            InstanciaProgressoAtualiza("Processando", "Leitura das Despesas", " ", " ", 0)

            ' The whole bimester's expenses are loaded first, because both movement readers join
            ' locTabelaDespesas. The class's own competence is passed here rather than parData;
            ' gera passes the same value to both.
            If Not zzzCarregaDespesas(Format6(glfdtCompetencia, "DD/MM/YYYY", 0, 0)) Then
                FileClose6(glfNumeroArquivo)
                locObjParameterBDD = Nothing
                Exit Function
            End If

            ' Each month is read in the format its accounting movement has: months with
            ' ICMovimento rows on their first day use the new reader, and other months use the
            ' indicator-based old reader.
            If zzzVersaoContabilGP(locdtInicioBimestre) = "NOVA" Then

                If Not zzzLeituraMovimentoNovo(locdtInicioBimestre) Then
                End If
            Else
                zzzLeituraMovimentoAntigo(locdtInicioBimestre)
            End If

            ' Lets the interface process pending events between the two months.
            DoEvents6()

            If zzzVersaoContabilGP(locdtFinalBimestre) = "NOVA" Then
                If Not zzzLeituraMovimentoNovo(locdtFinalBimestre) Then
                End If
            Else
                zzzLeituraMovimentoAntigo(locdtFinalBimestre)
            End If

        Else
            ' Without the accounting database, FUNDEB shares come from verba and local
            ' percentages.
            InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", "", " ", 0)

            ' Every local must have a percentage, since it is the fallback share when a verba has
            ' none; a single local without one stops the read.
            If zzzPossuiLocalSemPercentual() Then
                supSMsgBox("Existem Locais que não possuem o percentual do Fundeb preenchido. Verifique estes locais.", vbExclamation)
                Exit Function
            End If
            'Leitura dos Despesas e Movimentos para o 1 mês do bimestre
            zzzLeituraSemIntegracaoContabil(locdtInicioBimestre)

            DoEvents6()

            'Leitura dos Despesas e Movimentos para o 2 mês do bimestre
            zzzLeituraSemIntegracaoContabil(locdtFinalBimestre)
        End If
        ' The name is returned whatever the per-month readers reported, since their results are
        ' not checked.
        zzzLeituraMovimentoContabil = locTabelaMovimento

    End Function

    ''' <summary>
    ''' Copies one month of new-format accounting movement into locTabelaMovimento. ICMovimento rows
    ''' dated on the first of the month are joined to the expense work table on expense and date,
    ''' restricted to expense types 1 and 2, and summed per registration, contract, date, verba,
    ''' expense and FUNDEB code. Rows flagged 'D' count as negative, so a value of 300 and a 'D' row
    ''' of 100 sum to 200. Returns False if the query or an insert fails, and True once every row is
    ''' copied.
    ''' </summary>
    Private Function zzzLeituraMovimentoNovo(ByVal parData As String) As Boolean

        Dim locSQL As String = ""
        ' Any day of the month is reduced to the first, the only date on which movement rows are
        ' matched.
        Dim locdtCompetencia As String = "01/" & Format6(parData, "mm/yyyy", 0, 0)
        Dim locSnapShot As DAORecordset

        zzzLeituraMovimentoNovo = False

        ' The expense table is unique on date and expense, so each expense carries one FUNDEB
        ' code, and this grouping yields at most one row per key of the movement table's unique
        ' index.
        If Not supCreateRecordset("SELECT I.cdMatricula," &
                                        " I.sqContrato," &
                                        " I.dtLancamento," &
                                        " I.cdVerba," &
                                        "       sum (" &
                                        "    case when I.inRetificacao = 'D' " &
                                        "   then I.vlLotacao * (-1) " &
                                        "   Else i.vlLotacao " &
                                        "   end )  AS valor," &
                                        " W.CD_DESPESA," &
                                        " W.CD_FUNDEB" &
                                        " FROM ICMovimento I" &
                                        " INNER JOIN " & locTabelaDespesas & " W ON(W.CD_DESPESA = I.cdDespesa" &
                                        "                                       AND W.DT_LANCAMENTO = I.dtLancamento)" &
                                        "                                       AND I.cdTipoDespesa in ( 1,2) " &
                                        " WHERE I.dtLancamento = #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "#" &
                                        " group by cdmatricula, sqcontrato, dtLancamento, cdverba , W.CD_DESPESA, W.CD_FUNDEB", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, locSnapShot) Then
            Exit Function
        End If
        While Not locSnapShot.EOF
            ' The progress display shows the registration number being copied.
            InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", locSnapShot("cdMatricula").Value, " ", 0)

            'Não Excluir efetuar a modificação no Torravo GP para gerar desta forma .....
            locSQL = "INSERT INTO " & locTabelaMovimento & "(" &
                                        "DT_LANCAMENTO," &
                                        "CD_MATRICULA," &
                                        "SQ_CONTRATO," &
                                        "CD_VERBA," &
                                        "CD_DESPESA," &
                                        "CD_FUNDEB," &
                                        "VL_MOVIMENTO" &
                                        ") VALUES (" &
                                        "#" & Format6(locSnapShot("dtLancamento").Value, "MM/DD/YYYY", 0, 0) & "#," &
                                        locSnapShot("cdMatricula").Value & "," &
                                        locSnapShot("sqContrato").Value & "," &
                                        locSnapShot("cdVerba").Value & "," &
                                        locSnapShot("cd_despesa").Value & "," &
                                        locSnapShot("cd_fundeb").Value & "," &
                                        supConverteNumeroFormatoAmericano(locSnapShot("Valor").Value) & ")"

            ' Each row is inserted separately, with its date as a #MM/DD/YYYY# literal and its
            ' value converted to dot-decimal form; the first failed insert ends the method.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            locSnapShot.MoveNext()
        End While
        locSnapShot.Close()
        ' Reached only when every row was inserted.
        zzzLeituraMovimentoNovo = True
    End Function

    ''' <summary>
    ''' Builds, without running it, the query that joins the movement work table with people,
    ''' contracts, pay records and SIOPE mappings, giving one row per registration, contract, month
    ''' and FUNDEB code. Movement values are summed across verbas and expenses in the QUERY
    ''' subselect. Employees whose local, cargo, category or category type has no SIOPE mapping drop
    ''' out through the inner joins. SIOPE_REGISTRO_CONTRATO and its linked tables are left-joined,
    ''' so their fields are NULL when a contract has no entry there.
    ''' </summary>
    Private Function zzzMontaSqlLeituraMovimentoTemporario() As String

        ' The salary row is FICHAFINANCEIRA verba 2100 of the same month, with the calculation
        ' type chosen in this order: 1 when a type 1 row for verba 2200 exists, otherwise 2 when a
        ' type 2 row for verba 1013 exists, otherwise 9. Weekly hours are qtIntegral divided by
        ' five, so 200 becomes 40. The header used is the one with tpRegistro 0 for the same
        ' month, and rows are ordered by date, registration and contract.
        zzzMontaSqlLeituraMovimentoTemporario =
        "SELECT" &
        " FFH.cdCargo," &
        " FFH.cdLocalTrabalho," &
        " F.cdMatricula," &
        " F.sqContrato," &
        " QUERY.DT_LANCAMENTO," &
        " P.NrCpf," &
        " P.nmPessoa, " &
        " SLGP.ID_SIOPE_LOCAL, " &
        " SL.DS_LOCAL_SIOPE, " &
        " ( FF.qtIntegral / 5 ) as CargaHorariaSemanal, " &
        " STC.ID as CD_TIPO_CATEGORIA," &
        " STC.DS_TIPO_CATEGORIA," &
        " SCP.ID as CD_CATEGORIA_PROFISSIONAL," &
        " SCP.DS_CATEGORIA_PROFISSIONAL," &
        " FF.vlIntegral as vlSalario, " &
        " QUERY.valor, " &
        " QUERY.CD_FUNDEB," &
        " SRC.ID_SIOPE_LOCAL AS cdLocalManutencao," &
        " SRC.IN_SEGMENTACAO_ATUACAO AS IN_SEGMENTACAO_ATUACAO," &
        " SL2.DS_LOCAL_SIOPE AS dsLocalManutencao," &
        " SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL AS cdCategoriaProfissionalManutencao," &
        " STC2.ID AS cdTipoCategoriaManutencao," &
        " STC2.DS_TIPO_CATEGORIA AS dsTipoCategoriaManutencao," &
        " SCP2.ID AS cdCategoriaProfissionalManutencao," &
        " SCP2.DS_CATEGORIA_PROFISSIONAL as dsCategoriaProfissionalManutencao" &
        " FROM PESSOA P" &
        " INNER JOIN FUNCIONARIO F ON (F.CdPessoa = P.CdPessoa)" &
        " INNER JOIN (" &
        " SELECT W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, SUM(W.VL_MOVIMENTO) as valor, W.CD_FUNDEB" &
        " FROM " & locTabelaMovimento & " W " &
        " GROUP BY W.CD_MATRICULA, W.SQ_CONTRATO, W.DT_LANCAMENTO, W.CD_FUNDEB) as QUERY" &
        " ON (QUERY.CD_MATRICULA = F.cdMatricula AND QUERY.SQ_CONTRATO = F.SqContrato)" &
        " INNER JOIN FICHAFINANCEIRAHEADER FFH ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato AND tpRegistro = 0 AND FFH.dtCompetencia = QUERY.DT_LANCAMENTO)" &
        " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = F.cdMatricula AND FF.sqContrato = F.SqContrato " &
        " AND ff.tpCalculo = coalesce(  (Select top 1 tpcalculo" &
        "                         from FICHAFINANCEIRA FF" &
        "                         Where FF.cdMatricula = F.cdMatricula" &
        "                         and FF.sqContrato = F.sqcontrato" &
        "                         AND tpCalculo = 1" &
        "                         AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
        "                         AND FF.cdVerba = 2200 ) , " &
        "                                                     coalesce(  (Select top 1 tpcalculo" &
        "                                                     from FICHAFINANCEIRA FF" &
        "                                                     Where FF.cdMatricula = F.cdMatricula" &
        "                                                     and FF.sqContrato = F.sqcontrato" &
        "                                                     AND tpCalculo = 2" &
        "                                                     AND FF.dtCompetencia = QUERY.DT_LANCAMENTO" &
        "                                                     AND FF.cdVerba = 1013 ) , 9) " &
        "  ) " &
        " AND FF.dtCompetencia = QUERY.DT_LANCAMENTO AND FF.cdVerba = 2100)" &
        " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = FFH.cdLocalTrabalho)" &
        " INNER JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)" &
        " INNER JOIN SIOPE_CARGO_GP SCGP ON (SCGP.ID = FFH.cdCargo)" &
        " INNER JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SCGP.ID_SIOPE_CATEGORIA_PROFISSIONAL)" &
        " INNER JOIN SIOPE_TIPO_CATEGORIA STC ON (STC.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)" &
        " LEFT JOIN SIOPE_REGISTRO_CONTRATO SRC ON (SRC.CD_MATRICULA = F.cdMatricula AND SRC.SQ_CONTRATO = F.SqContrato)" &
        " LEFT JOIN SIOPE_LOCAL SL2 ON(SL2.ID = SRC.ID_SIOPE_LOCAL)" &
        " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP2 ON (SCP2.ID = SRC.ID_SIOPE_CATEGORIA_PROFISSIONAL)" &
        " LEFT JOIN SIOPE_TIPO_CATEGORIA STC2 ON (STC2.ID = SCP2.ID_SIOPE_TIPO_CATEGORIA)" &
        " ORDER BY QUERY.DT_LANCAMENTO, F.cdMatricula, F.sqContrato"
    End Function
    ''' <summary>
    ''' Tells whether a month's accounting movement is in the new format. It returns "NOVA" when
    ''' ICMOVIMENTO has at least one row dated on the first of that month and "ANTIGA" when it has
    ''' none. A failed query leaves the initial "NOVA", so the new reader is then used.
    ''' </summary>
    Private Function zzzVersaoContabilGP(pardtCompetencia As String) As String

        Dim locSQL As String = ""
        ' Only the month and year of the argument matter: a date in the middle of a month is
        ' tested on the month's first day.
        Dim locdtCompetencia As String = "01/" & Format6(pardtCompetencia, "mm/yyyy", 0, 0)
        Dim locSnapShot As DAORecordset

        zzzVersaoContabilGP = "NOVA"

        If Not supCreateRecordset("SELECT top 1 dtLancamento from ICMOVIMENTO WHERE dtLancamento = #" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, locSnapShot) Then
            Exit Function
        End If

        If Not locSnapShot.EOF Then
            zzzVersaoContabilGP = "NOVA"
        Else
            zzzVersaoContabilGP = "ANTIGA"
        End If
        locSnapShot.Close()

    End Function
    ''' <summary>
    ''' Reads one month of payroll without accounting integration into locTabelaMovimento. A
    ''' three-part UNION is stored in a temporary table through SELECT INTO. Rows of some
    ''' calculation types are then removed according to the vacation-third configuration and verbas
    ''' 1013 and 1245, and the rest is summed into the movement table before the temporary table is
    ''' dropped. The expense column is always 0, and the FUNDEB column holds a percentage. Returns
    ''' False at the first failed statement.
    ''' </summary>
    Private Function zzzLeituraSemIntegracaoContabil(ByVal parData As String) As Boolean

        Dim locSQL As String = ""
        ' Both variables hold the first day of parData's month; the second one supplies the
        ' payment month and year for the third UNION part.
        Dim locdtCompetencia As String = "01/" & Format6(parData, "mm/yyyy", 0, 0)
        Dim locdtCompetencia2 As String = "01/" & Format6(parData, "mm/yyyy", 0, 0)
        Dim locdtFinalBimestre As String = DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia2)))
        ' The temporary table name ends in the six-digit timer value. zzzLeituraMovimentoContabil
        ' calls this method once per month of the bimester, and each call makes and drops its own
        ' table.
        Dim locTabelaMovimentoTemporario As String = "WorkTmpMovimento" & Format6(Timer6(), "000000", 0, 0)
        zzzLeituraSemIntegracaoContabil = False

        ' The outer query groups the UNION by date, registration, contract, expense, verba, FUNDEB
        ' value and calculation type. Keeping the type lets the deletions below target particular
        ' types.
        locSQL = locSQL + " Select      dtcompetencia,"
        locSQL = locSQL + "                 cdMatricula,"
        locSQL = locSQL + "                 sqContrato,"
        locSQL = locSQL + "                 Despesa, "
        locSQL = locSQL + "                 cdVerba,"
        locSQL = locSQL + "                 CD_FUNDEB,"
        locSQL = locSQL + "                 tpCalculo,"
        locSQL = locSQL + "                 sum(VlMensal) As VlMensal"
        locSQL = locSQL + " Into " & locTabelaMovimentoTemporario
        locSQL = locSQL + " from ("
        locSQL = locSQL + " SELECT   fichafinanceira.dtcompetencia,"
        locSQL = locSQL + "               fichafinanceira.cdMatricula , "
        locSQL = locSQL + "                fichafinanceira.sqContrato,"
        locSQL = locSQL + "                fichafinanceira.cdVerba,"
        locSQL = locSQL + "                0 as Despesa,"
        ' The CASE gives the verba's percentage when it is positive and the local's otherwise: a
        ' verba at 10 on a local at 60 gives 10, while a verba at 0 on the same local gives 60.
        locSQL = locSQL + "            CASE WHEN sv.PC_FUNDEB > 0 THEN"
        locSQL = locSQL + "               sv.pc_fundeb"
        locSQL = locSQL + "            ELSE"
        locSQL = locSQL + "               sl.pc_fundeb"
        locSQL = locSQL + "            END As CD_FUNDEB,"
        locSQL = locSQL + "                fichafinanceira.tpCalculo,"
        ' Rows flagged 'D' are negated, so sums net them against the ordinary rows.
        locSQL = locSQL + "                case when fichafinanceira.inretificacao = 'D' then   fichafinanceira.vlMensal *  (-1) else fichafinanceira.vlMensal           end as vlMensal"
        locSQL = locSQL + " FROM fichafinanceira  "
        locSQL = locSQL + " INNER JOIN FUNCIONARIO F on (F.cdmatricula = fichafinanceira.cdmatricula and F.sqcontrato = fichafinanceira.sqcontrato )"
        locSQL = locSQL + " INNER JOIN fichafinanceiraheader FFH on (ffh.cdmatricula = fichafinanceira.cdmatricula and ffh.sqcontrato = fichafinanceira.sqcontrato and ffh.dtCompetencia = fichafinanceira.dtcompetencia )"
        locSQL = locSQL + " INNER JOIN SIOPE_LOCAL_GP SL on (SL.id = ffh.cdLocalTrabalho )"
        locSQL = locSQL + " INNER  JOIN SIOPE_Verba_GP SV on (SV.id = fichafinanceira.cdverba )"
        locSQL = locSQL + " INNER JOIN  SIOPE_CARGO_GP SC ON (SC.ID = FFH.CDCARGO)"
        ' First part: rows of this competence with calculation types 1, 2, 9 and 3.
        locSQL = locSQL + " WHERE fichafinanceira.dtcompetencia = #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL + " and fichafinanceira.tpCalculo in (1,2,9,3)"
        ' Every part requires a positive sqHabilitacao.
        locSQL = locSQL + " and fichafinanceira.sqHabilitacao > 0 "
        ' The header used is the one with the highest tpRegistro for the registration, contract
        ' and month, so each pay row joins a single header even when several exist.
        locSQL = locSQL + " and FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
        locSQL = locSQL + "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula"
        locSQL = locSQL + "                                          AND FFH2.sqContrato = FFH.sqContrato"
        locSQL = locSQL + "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA"
        locSQL = locSQL + "                                          ORDER BY FFH2.TPREGISTRO DESC )"
        ' Employment filter: the contract is active at the start of the month, or it ended before
        ' then with dtCalcRescisao on or after the start, or it ended before the start and the row
        ' is of type 2.
        locSQL = locSQL + " and ((F.dtRescisao is null or F.dtRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL + " OR  (F.dtRescisao <= #" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "# and F.dtCalcRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL + "        or (F.dtRescisao < #" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND  fichafinanceira.tpcalculo = 2 ) "
        locSQL = locSQL + "     )"
        ' Admission must be no later than the last day of the month, computed as one month after
        ' the first day minus one day: 30/04 for month 4.
        locSQL = locSQL + " and F.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"
        ' UNION rather than UNION ALL removes identical rows, so two rows with the same values in
        ' every column, even from the same part, count once in the outer sum.
        locSQL = locSQL + " UNION "
        locSQL = locSQL + " SELECT FF.dtcompetencia,"
        locSQL = locSQL + "        FF.cdMatricula , "
        locSQL = locSQL + "        FF.sqContrato,"
        locSQL = locSQL + "        FF.cdVerba,"
        locSQL = locSQL + "         0 as Despesa,"
        locSQL = locSQL + "            CASE WHEN sv.PC_FUNDEB > 0 THEN"
        locSQL = locSQL + "               sv.pc_fundeb"
        locSQL = locSQL + "            ELSE"
        locSQL = locSQL + "               sl.pc_fundeb"
        locSQL = locSQL + "            END As CD_FUNDEB,"
        locSQL = locSQL + "                FF.tpCalculo,"
        locSQL = locSQL + "                case when ff.inretificacao = 'D' then   ff.vlMensal *  (-1) else ff.vlMensal           end as vlMensal"
        locSQL = locSQL + " FROM fichafinanceira FF  "
        locSQL = locSQL + " INNER JOIN FUNCIONARIO F on (F.cdmatricula = FF.cdmatricula and F.sqcontrato = FF.sqcontrato )"
        locSQL = locSQL + " INNER JOIN fichafinanceiraheader FFH on (ffh.cdmatricula = FF.cdmatricula and ffh.sqcontrato = FF.sqcontrato and ffh.dtCompetencia = FF.dtcompetencia )"
        locSQL = locSQL + " INNER JOIN SIOPE_LOCAL_GP SL on (SL.id = ffh.cdLocalTrabalho )"
        locSQL = locSQL + " INNER  JOIN SIOPE_Verba_GP SV on (SV.id = FF.cdverba )"
        locSQL = locSQL + " INNER JOIN  SIOPE_CARGO_GP SC ON (SC.ID = FFH.CDCARGO)"
        locSQL = locSQL + " WHERE FF.dtcompetencia = #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        ' Second part: types 5 and 6 of the same month. The employment filter here has no
        ' dtCalcRescisao alternative.
        locSQL = locSQL + " and FF.tpCalculo in (5,6)"
        locSQL = locSQL + " and FF.sqHabilitacao > 0 "
        locSQL = locSQL + " and FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
        locSQL = locSQL + "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula"
        locSQL = locSQL + "                                          AND FFH2.sqContrato = FFH.sqContrato"
        locSQL = locSQL + "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA"
        locSQL = locSQL + "                                          ORDER BY FFH2.TPREGISTRO DESC )"
        locSQL = locSQL + " and ((F.dtRescisao is null or F.dtRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL + "        or (F.dtRescisao < #" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND  FF.tpcalculo = 2 ) "
        locSQL = locSQL + "     )"
        locSQL = locSQL + " and F.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"

        ' A type 5 or 6 calculation that contains verba 1245 under the same habilitation is left
        ' out entirely.
        locSQL = locSQL + " AND NOT EXISTS (Select FF13.cdMatricula From FICHAFINANCEIRA FF13"
        locSQL = locSQL + " Where FF13.cdMatricula = FF.cdMatricula"
        locSQL = locSQL + " And FF13.sqContrato = FF.sqContrato"
        locSQL = locSQL + " And FF13.dtCompetencia = FF.dtCompetencia"
        locSQL = locSQL + " And FF13.tpCalculo = FF.tpCalculo"
        locSQL = locSQL + " And FF13.sqHabilitacao = FF.sqHabilitacao"
        locSQL = locSQL + " And FF13.cdVerba = 1245)"

        locSQL = locSQL + " Union "

        ' Third part: type 10 rows from earlier competences whose payment date falls in this
        ' month. They are stamped with this month's first day so that they are summed with it.
        locSQL = locSQL + " SELECT  #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "# as dtcompetencia ,"
        locSQL = locSQL + "               ff.cdMatricula , "
        locSQL = locSQL + "                ff.sqContrato,"
        locSQL = locSQL + "                ff.cdVerba,"
        locSQL = locSQL + "                0 as Despesa,"
        locSQL = locSQL + "            CASE WHEN sv.PC_FUNDEB > 0 THEN"
        locSQL = locSQL + "               sv.pc_fundeb"
        locSQL = locSQL + "            ELSE"
        locSQL = locSQL + "               sl.pc_fundeb"
        locSQL = locSQL + "            END As CD_FUNDEB,"
        locSQL = locSQL + "                FF.tpCalculo,"
        locSQL = locSQL + "                case when ff.inretificacao = 'D' then   ff.vlMensal *  (-1) else ff.vlMensal           end as vlMensal"
        locSQL = locSQL + " FROM fichafinanceira  ff"
        locSQL = locSQL + " INNER JOIN FUNCIONARIO F on (F.cdmatricula = ff.cdmatricula and F.sqcontrato = ff.sqcontrato )"
        ' In this part the header comes from the current month, not from the pay row's own
        ' competence.
        locSQL = locSQL + " INNER JOIN fichafinanceiraheader FFH on (ffh.cdmatricula = ff.cdmatricula and ffh.sqcontrato = ff.sqcontrato and ffh.dtCompetencia = #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "#) "
        locSQL = locSQL + " INNER JOIN SIOPE_LOCAL_GP SL on (SL.id = ffh.cdLocalTrabalho )"
        locSQL = locSQL + " INNER JOIN SIOPE_Verba_GP SV on (SV.id = ff.cdverba )"
        locSQL = locSQL + " INNER JOIN  SIOPE_CARGO_GP SC ON (SC.ID = FFH.CDCARGO)"
        ' HabilitacaoCalculo and DATAPAGAMENTO are cross-joined by comma and tied together by the
        ' WHERE conditions below; only habilitations with inTransitaFolhaComp = 0 count.
        locSQL = locSQL + ",   HabilitacaoCalculo, DATAPAGAMENTO"
        locSQL = locSQL + " WHERE ff.dtcompetencia < #" & Format6(locdtCompetencia, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL + " and (F.dtRescisao is null or F.dtRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
        locSQL = locSQL + " and F.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL + " and ff.tpCalculo = 10 "
        locSQL = locSQL + " and FFH.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
        locSQL = locSQL + "                                          WHERE FFH2.cdMatricula = FFH.cdMatricula"
        locSQL = locSQL + "                                          AND FFH2.sqContrato = FFH.sqContrato"
        locSQL = locSQL + "                                          AND FFH2.DTCOMPETENCIA = FFH.DTCOMPETENCIA"
        locSQL = locSQL + "                                          ORDER BY FFH2.TPREGISTRO DESC )"
        locSQL = locSQL + " and HabilitacaoCalculo.tpCalculo = 10"
        locSQL = locSQL + " and DATAPAGAMENTO.dtCompetencia = HabilitacaoCalculo.dtCompetencia"
        locSQL = locSQL + " and DATAPAGAMENTO.tpCalculo = HabilitacaoCalculo.tpcalculo"
        locSQL = locSQL + " and ff.dtCompetencia = DATAPAGAMENTO.dtCompetencia"
        locSQL = locSQL + " and HabilitacaoCalculo.inTransitaFolhaComp = 0"
        locSQL = locSQL + " and ff.tpCalculo = 10"
        ' Payment month and year come from the current month, so a type 10 row of an earlier
        ' competence paid in month 4 is counted in month 4.
        locSQL = locSQL + " and month(DATAPAGAMENTO.dtPagamento)=" & Month(CDate(locdtCompetencia2))
        locSQL = locSQL + " and year(DATAPAGAMENTO.dtPagamento)=" & Year(CDate(locdtCompetencia2))
        locSQL = locSQL + " ) teste"
        ' The trailing alias names the derived table, which the outer grouping needs.
        locSQL = locSQL + " group by dtcompetencia, cdmatricula, sqcontrato, cdverba, despesa, CD_FUNDEB, tpcalculo"
        locSQL = locSQL + " order by dtcompetencia, cdmatricula, sqcontrato, cdverba, despesa, cd_fundeb, tpcalculo "


        ' SELECT INTO creates the temporary table; a failure ends the method before any row
        ' reaches the movement table.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        'Verifica se foi criado Calculo de Férias 1/3
        locSQL = " Select cdincidencia from "
        ' Competences before the month of glbDtRef read the _Historico tables filtered by nrMes
        ' and nrAno, and later competences read the current tables. The YYYYMM strings compare
        ' correctly as text because both have six digits.
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSQL = locSQL & " verbaincidencia_Historico "
        Else
            locSQL = locSQL & " verbaincidencia "
        End If
        locSQL = locSQL & "  VInc"
        locSQL = locSQL & "                                               Where "
        locSQL = locSQL & "                                                inoperacao = '-'"
        locSQL = locSQL & "                                               and VInc.cdverba  ="
        locSQL = locSQL & "                                               ( Select cdverbadestino"
        locSQL = locSQL & "                                                 from "
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSQL = locSQL & " VINCULOEMPREGATICIOVERBA_Historico "
        Else
            locSQL = locSQL & " VINCULOEMPREGATICIOVERBA "
        End If
        locSQL = locSQL & " VEV "
        ' Looks for a subtracting incidence ('-') on the destination verba configured for origin
        ' verba 1091 and link 0.
        locSQL = locSQL & "                                                 where vev.cdverbaorigem = 1091 and vev.cdVinculoEmpregaticio = 0"
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSQL = locSQL & " and nrMes = " & Format6(locdtCompetencia, "MM", 0, 0)
            locSQL = locSQL & " and nrAno = " & Format6(locdtCompetencia, "YYYY", 0, 0)
        End If
        locSQL = locSQL & "                                               )"
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSQL = locSQL & " and nrMes = " & Format6(locdtCompetencia, "MM", 0, 0)
            locSQL = locSQL & " and nrAno = " & Format6(locdtCompetencia, "YYYY", 0, 0)
        End If


        ' The query runs without a recordset argument, and its result is then read from
        ' glbSnapShot.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        ' With no such incidence, every type 3 row of the month is removed.
        If glbSnapShot.EOF Then
            locSQL = " DELETE FROM " & locTabelaMovimentoTemporario
            locSQL = locSQL + "  WHERE tpcalculo = 3 "
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If
        Else
            ' With the incidence, type 3 rows are removed for verbas that have a type 3 pay row in
            ' a month where the employee's type 3 verba 1013 sums to more than zero. The next
            ' statement removes those where that sum is zero or the verba is absent, since
            ' COALESCE turns the absence into 0.
            locSQL = " DELETE FROM " & locTabelaMovimentoTemporario
            locSQL = locSQL + "                                WHERE CDVERBA  in (Select distinct ff2.cdverba"
            locSQL = locSQL + "                                from fichafinanceira ff2"
            locSQL = locSQL + "                                Where ff2.DtCompetencia = " & locTabelaMovimentoTemporario & ".dtCompetencia"
            locSQL = locSQL + "                                and ff2.cdmatricula = " & locTabelaMovimentoTemporario & ".cdmatricula"
            locSQL = locSQL + "                                and ff2.sqcontrato = " & locTabelaMovimentoTemporario & ".sqcontrato"
            locSQL = locSQL + "                                and ff2.cdverba = " & locTabelaMovimentoTemporario & ".cdverba"
            locSQL = locSQL + "                                and ff2.tpcalculo = 3"
            locSQL = locSQL + "                                and coalesce(("
            locSQL = locSQL + "                                   Select sum(ff3.vlMensal)"
            locSQL = locSQL + "                                   from fichafinanceira ff3"
            locSQL = locSQL + "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
            locSQL = locSQL + "                                   and ff3.cdmatricula = ff2.cdmatricula"
            locSQL = locSQL + "                                   and ff3.sqcontrato = ff2.sqcontrato"
            locSQL = locSQL + "                                   and ff3.tpcalculo = 3"
            locSQL = locSQL + "                                   and ff3.cdverba = 1013"
            locSQL = locSQL + "                                   ), 0)  > 0"
            locSQL = locSQL + "                                )"
            locSQL = locSQL + "        and tpcalculo = 3"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            locSQL = " DELETE FROM " & locTabelaMovimentoTemporario
            locSQL = locSQL + "                                WHERE CDVERBA  in (Select distinct ff2.cdverba"
            locSQL = locSQL + "                                from fichafinanceira ff2"
            locSQL = locSQL + "                                Where ff2.DtCompetencia = " & locTabelaMovimentoTemporario & ".DtCompetencia"
            locSQL = locSQL + "                                and ff2.cdmatricula = " & locTabelaMovimentoTemporario & ".cdmatricula"
            locSQL = locSQL + "                                and ff2.sqcontrato = " & locTabelaMovimentoTemporario & ".sqcontrato"
            locSQL = locSQL + "                                and ff2.cdverba = " & locTabelaMovimentoTemporario & ".cdverba"
            locSQL = locSQL + "                                and ff2.tpcalculo = 3"
            locSQL = locSQL + "                                and coalesce(("
            locSQL = locSQL + "                                   Select sum(ff3.vlMensal)"
            locSQL = locSQL + "                                   from fichafinanceira ff3"
            locSQL = locSQL + "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
            locSQL = locSQL + "                                   and ff3.cdmatricula = ff2.cdmatricula"
            locSQL = locSQL + "                                   and ff3.sqcontrato = ff2.sqcontrato"
            locSQL = locSQL + "                                   and ff3.tpcalculo = 3"
            locSQL = locSQL + "                                   and ff3.cdverba = 1013"
            locSQL = locSQL + "                                   ), 0)  = 0"
            locSQL = locSQL + "                                )"
            locSQL = locSQL + "        and tpcalculo = 3"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If
        End If

        ' Removes type 1 rows for verbas of employees whose type 1 verba 1245 sums to more than
        ' zero in the month.
        locSQL = " DELETE FROM " & locTabelaMovimentoTemporario
        locSQL = locSQL + "                                WHERE CDVERBA  in (Select distinct ff2.cdverba"
        locSQL = locSQL + "                                from fichafinanceira ff2"
        locSQL = locSQL + "                                Where ff2.DtCompetencia = " & locTabelaMovimentoTemporario & ".DtCompetencia"
        locSQL = locSQL + "                                and ff2.cdmatricula = " & locTabelaMovimentoTemporario & ".cdmatricula"
        locSQL = locSQL + "                                and ff2.sqcontrato = " & locTabelaMovimentoTemporario & ".sqcontrato"
        locSQL = locSQL + "                                and ff2.cdverba = " & locTabelaMovimentoTemporario & ".cdverba"
        locSQL = locSQL + "                                and ff2.tpcalculo = 1"
        locSQL = locSQL + "                                and coalesce(("
        locSQL = locSQL + "                                   Select sum(ff3.vlMensal)"
        locSQL = locSQL + "                                   from fichafinanceira ff3"
        locSQL = locSQL + "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
        locSQL = locSQL + "                                   and ff3.cdmatricula = ff2.cdmatricula"
        locSQL = locSQL + "                                   and ff3.sqcontrato = ff2.sqcontrato"
        locSQL = locSQL + "                                   and ff3.tpcalculo = 1"
        locSQL = locSQL + "                                   and ff3.cdverba = 1245"
        locSQL = locSQL + "                                   ), 0)  > 0"
        locSQL = locSQL + "                                )"
        locSQL = locSQL + "        and tpcalculo = 1"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        ' Removes type 9 rows for verbas that also appear with type 1, when the employee's type 1
        ' verba 1013 sums to more than zero.
        locSQL = " DELETE FROM " & locTabelaMovimentoTemporario
        locSQL = locSQL + "                                WHERE CDVERBA  in (Select distinct ff2.cdverba"
        locSQL = locSQL + "                                from fichafinanceira ff2"
        locSQL = locSQL + "                                Where ff2.DtCompetencia = " & locTabelaMovimentoTemporario & ".DtCompetencia"
        locSQL = locSQL + "                                and ff2.cdmatricula = " & locTabelaMovimentoTemporario & ".cdmatricula"
        locSQL = locSQL + "                                and ff2.sqcontrato = " & locTabelaMovimentoTemporario & ".sqcontrato"
        locSQL = locSQL + "                                and ff2.cdverba = " & locTabelaMovimentoTemporario & ".cdverba"
        locSQL = locSQL + "                                and ff2.tpcalculo = 1"
        locSQL = locSQL + "                                and coalesce(("
        locSQL = locSQL + "                                   Select sum(ff3.vlMensal)"
        locSQL = locSQL + "                                   from fichafinanceira ff3"
        locSQL = locSQL + "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
        locSQL = locSQL + "                                   and ff3.cdmatricula = ff2.cdmatricula"
        locSQL = locSQL + "                                   and ff3.sqcontrato = ff2.sqcontrato"
        locSQL = locSQL + "                                   and ff3.tpcalculo = 1"
        locSQL = locSQL + "                                   and ff3.cdverba = 1013"
        locSQL = locSQL + "                                   ), 0)  > 0"
        locSQL = locSQL + "                                )"
        locSQL = locSQL + "        and tpcalculo = 9"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        locSQL = ""
        ' The INSERT has no column list, so the select order must match the columns of
        ' CriaTabelaMovimento: date, registration, contract, verba, expense, FUNDEB and value.
        ' Summing drops the calculation type, so a verba with 100 in type 1 and 50 in type 9
        ' becomes one row of 150.
        locSQL = "INSERT INTO " & locTabelaMovimento
        locSQL = locSQL + " Select      dtcompetencia,"
        locSQL = locSQL + "                 cdMatricula,"
        locSQL = locSQL + "                 sqContrato,"
        locSQL = locSQL + "                 cdVerba,"
        locSQL = locSQL + "                 Despesa , "
        locSQL = locSQL + "             CD_FUNDEB,"
        locSQL = locSQL + "                 sum(VlMensal) As VlMensal"
        locSQL = locSQL + " from " & locTabelaMovimentoTemporario
        locSQL = locSQL + " group by dtcompetencia, cdmatricula, sqcontrato, cdverba, despesa, CD_FUNDEB"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        ' The temporary table is dropped only after the insert succeeds.
        locSQL = "DROP TABLE " & locTabelaMovimentoTemporario
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If
        ' True only when every statement, including the drop, succeeded.
        zzzLeituraSemIntegracaoContabil = True
    End Function
    ''' <summary>
    ''' True when some SIOPE_LOCAL_GP row has a null or zero PC_FUNDEB; a failed query returns
    ''' False.
    ''' </summary>
    Private Function zzzPossuiLocalSemPercentual() As Boolean

        Dim locSQL As String = " SELECT TOP 1 ID "
        Dim SnapShot As DAORecordset

        zzzPossuiLocalSemPercentual = False

        locSQL = locSQL & " FROM SIOPE_LOCAL_GP" & _
                " WHERE COALESCE(PC_FUNDEB,0) = 0"

        ' The result is read from glbSnapShot; the local SnapShot variable is not passed.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            zzzPossuiLocalSemPercentual = True
        End If
    End Function

    ''' <summary>
    ''' True when SIOPE_VERBA_GP has at least one row. A failed query returns False, which
    ''' CriticasInicias reports as missing verbas.
    ''' </summary>
    Private Function zzzExisteVerbaFundeb() As Boolean
        Dim locSQL As String = " SELECT TOP 1 ID "
        Dim SnapShot As DAORecordset

        zzzExisteVerbaFundeb = False

        locSQL = locSQL & " FROM SIOPE_VERBA_GP"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, SnapShot) Then
            Exit Function
        End If

        If Not SnapShot.EOF Then
            zzzExisteVerbaFundeb = True
        End If
        SnapShot.Close()
    End Function

    ''' <summary>
    ''' True when SIOPE_LOCAL_GP has at least one row; a failed query returns False and is reported
    ''' as no local being configured.
    ''' </summary>
    Private Function zzzExisteLocaldeExercicio() As Boolean
        Dim locSQL As String = " SELECT TOP 1 ID "
        Dim SnapShot As DAORecordset

        zzzExisteLocaldeExercicio = False

        locSQL = locSQL & " FROM SIOPE_LOCAL_GP"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, SnapShot) Then
            Exit Function
        End If

        If Not SnapShot.EOF Then
            zzzExisteLocaldeExercicio = True
        End If
        SnapShot.Close()

    End Function
    ''' <summary>
    ''' True when SIOPE_CARGO_GP has at least one row; a failed query returns False and is reported
    ''' as no cargo being configured.
    ''' </summary>
    Private Function zzzExisteCargo() As Boolean
        Dim locSQL As String = " SELECT TOP 1 ID "
        Dim SnapShot As DAORecordset

        zzzExisteCargo = False

        locSQL = locSQL & " FROM SIOPE_CARGO_GP"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, SnapShot) Then
            Exit Function
        End If

        If Not SnapShot.EOF Then
            zzzExisteCargo = True
        End If
        SnapShot.Close()

    End Function

    ''' <summary>
    ''' True when a SIOPE cargo outside categories 14, 15 and 16 has no linked professional
    ''' qualification. The LEFT JOIN leaves the qualification column NULL for such cargos, so any
    ''' returned row means at least one exists. A failed query returns False.
    ''' </summary>
    Private Function zzzExisteCargoSemQualificacaoProfissional() As Boolean

        Dim sSql As String
        Dim oSnap As DAORecordset

        sSql =
            " select SC.ID from SIOPE_CARGO_GP SC" & _
            vbCrLf & "left join SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL SCTQP" & _
            vbCrLf & "on SCTQP.ID_SIOPE_CARGO_GP = SC.ID" & _
            vbCrLf & "where SCTQP.ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL is null" & _
            vbCrLf & "  and SC.ID_SIOPE_CATEGORIA_PROFISSIONAL NOT IN (14, 15, 16)"

        ' Uses funCreateRecordsetEx with the same arguments supCreateRecordset takes elsewhere,
        ' and reads its rows from oSnap.
        Dim pe As Boolean = funCreateRecordsetEx(sSql, 0,
                                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                 dbtbReadOnly, glbPlataforma, oSnap)

        If Not pe Then
            zzzExisteCargoSemQualificacaoProfissional = False
            Return zzzExisteCargoSemQualificacaoProfissional
        End If

        If Not oSnap.EOF Then

            oSnap.Close()
            zzzExisteCargoSemQualificacaoProfissional = True

        Else

            oSnap.Close()
            zzzExisteCargoSemQualificacaoProfissional = False

        End If

    End Function


    ''' <summary>
    ''' Fills PTabelaWork with the indicator sequence for each registration and contract under
    ''' indicator PIndicador. The base rows come either from the indicator history valid at PdtFim
    ''' or from IndicadorFuncionalFuncionario. When the indicator's installation names a table,
    ''' sequences instead come from matching the link, cargo, local, lotação, organogram or contract
    ''' situation against installation codes. zzzLeituraMovimentoAntigo reads nrSequencia from the
    ''' result. PHistorico is ByRef and is set to False when the installation names a table.
    ''' </summary>
    Public Function zzzGeraMovimentoIndicadorSIOPE(ByVal PSql As String,
                                  ByVal PTabelaWork As String,
                                  ByVal PTabelaFuncionario As String,
                                  ByVal PIndicador As Short,
                                  ByRef PHistorico As Boolean,
                                  ByVal PDtInicio As String,
                                  ByVal PdtFim As String) As Short
        Dim locFunCreateTabela As Integer
        Dim locQtdSequencia As Short
        Dim locTabela As Short = 0
        Dim locTabelaWork2 As String = ""
        Dim locNrCasasOrganograma As Short = 0
        Dim locNrCodigoOrganograma As String = ""
        Dim locRs As DAORecordset
        ' The first installation row, by sequence, supplies the table number and organogram level
        ' used throughout.
        Dim locSQL As String = "Select Top 1 * from IndicadorFuncionalInstalacao "

        locSQL = locSQL & " where cdIndicador =" & PIndicador
        locSQL = locSQL & " order by nrSequencia "
        'Verifica a Sequencia do Indicador .......
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        ' With no installation row, locTabela stays 0 and the method ends once the base table is
        ' built.
        If Not glbSnapShot.EOF Then
            locTabela = glbSnapShot("nrtabela").Value
            locNrCasasOrganograma = glbSnapShot("nrNivelOrganograma").Value

            'Verifica se o Indicador tem Historico
            If Val(glbSnapShot("nrtabela").Value) > 0 Then
                ' An indicator tied to a table does not use history, whatever the caller asked
                ' for.
                PHistorico = False
            End If
        End If
        glbSnapShot.Close()

        ' The first sequence number becomes the default given to codes that have no installation
        ' row of their own.
        locSQL = "Select Top 1 * from IndicadorFuncionalSequencia "

        locSQL = locSQL & " where cdIndicador =" & PIndicador
        locSQL = locSQL & " order by nrSequencia "

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            locQtdSequencia = glbSnapShot("nrSequencia").Value
        End If
        glbSnapShot.Close()

        'Verifica se usa Historico
        If PHistorico Then
            ' History path: for each registration, contract and indicator, the
            ' HistoricoIndicadorFuncional row with the latest dtInicio on or before PdtFim is
            ' copied together with its sequence.
            locSQL = "Select HistoricoIndicadorFuncional.cdMatricula," &
                           " HistoricoIndicadorFuncional.sqContrato," &
                           " HistoricoIndicadorFuncional.CdPessoa," &
                           " HistoricoIndicadorFuncional.cdIndicador," &
                           "HistoricoIndicadorFuncional." &
                           " nrSequencia into " & PTabelaWork & " from HistoricoIndicadorFuncional, IndicadorFuncionalFuncionario "

            locSQL = locSQL & " Where HistoricoIndicadorFuncional.cdMatricula = IndicadorFuncionalFuncionario.cdMatricula"
            locSQL = locSQL & " and   HistoricoIndicadorFuncional.SqContrato = IndicadorFuncionalFuncionario.SqContrato"
            locSQL = locSQL & " and   HistoricoIndicadorFuncional.cdIndicador = IndicadorFuncionalFuncionario.cdIndicador"
            locSQL = locSQL & " and   HistoricoIndicadorFuncional.dtInicio = (Select max(dtInicio) from HistoricoIndicadorFuncional as HI"
            locSQL = locSQL & " where dtInicio <= #" & Format6(PdtFim, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & " and   HI.cdmatricula = IndicadorFuncionalFuncionario.cdmatricula"
            locSQL = locSQL & " and   HI.SqContrato = IndicadorFuncionalFuncionario.SqContrato"
            locSQL = locSQL & " and   HI.cdIndicador = IndicadorFuncionalFuncionario.cdIndicador"
            locSQL = locSQL & " )"
            locSQL = locSQL & " ORDER BY HistoricoIndicadorFuncional.cdMatricula,"
            locSQL = locSQL & " HistoricoIndicadorFuncional.sqContrato,"
            locSQL = locSQL & " HistoricoIndicadorFuncional.cdPessoa,"
            locSQL = locSQL & " HistoricoIndicadorFuncional.cdIndicador,"
            locSQL = locSQL & " HistoricoIndicadorFuncional.dtInicio"

            ' The Boolean result is kept in an Integer, so a failed SELECT INTO tests as 0 and
            ' ends the method.
            locFunCreateTabela = (supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma))
            If Not locFunCreateTabela Then
                Exit Function
            End If

        Else

            ' Without history, the funcionario table is copied. When a table is configured, the
            ' filter cdMatricula = -1 keeps the copy's columns but none of its rows unless such a
            ' registration exists; the rows are added later from the installation codes.
            locSQL = "Select * into " & PTabelaWork & " from IndicadorFuncionalFuncionario "

            If locTabela > 0 Then
                locSQL = locSQL & " where cdMatricula = -1"
            End If
            locFunCreateTabela = (supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma))
            If Not locFunCreateTabela Then
                Exit Function
            End If

            ' The index result is not checked, so a failure here does not stop the method.
            locSQL = "Create Index KEY_" & PTabelaWork & _
                         " on " & PTabelaWork & "(cdMatricula,sqContrato,cdPessoa,cdIndicador,nrSequencia)"
            locFunCreateTabela = (supCreateRecordset(locSQL, 640, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma))
        End If

        ' Without a table, PTabelaWork already holds the result, and the method jumps to its end.
        If locTabela = 0 Then
            GoTo L4
        End If
        'Verefica Tabela dp Indicador deve ter
        locSQL = "SELECT * FROM IndicadorFuncionalInstalacao "
        locSQL = locSQL & " WHERE cdIndicador = " & PIndicador
        locSQL = locSQL & " AND nrTabela = " & locTabela

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Function
        End If

        ' A table with no installation row only raises a warning; the method carries on.
        If glbSnapShot.EOF Then
            supSMsgBox("Código da Tabela " & locTabela & " sem referência para " &
                       "alguma Sequência do Indicador Funcional.", vbExclamation)
        End If
        glbSnapShot.Close()

        'Verifica se a Tabela da Instalação já existe
        locTabelaWork2 = "WorkT" & Format6(Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario
        ' locTabelaWork2 starts as a copy of the indicator's installation rows. For table 6 it
        ' starts empty, since that case builds its rows from the organogram.
        locSQL = "Select * into " & locTabelaWork2 & " from IndicadorFuncionalInstalacao "

        If locTabela = 6 Then
            locSQL = locSQL & " where cdIndicador = -1"
        Else
            locSQL = locSQL & " where cdIndicador =" & PIndicador
        End If

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        'Carrega Tabela Temporaria de Instalacao
        Dim locCodigoOrganograma As String = ""
        Dim locNivelOrganograma As String = ""

        ' Each case adds a default row, with locQtdSequencia as the sequence, for every code of
        ' the related table that has no installation row for this indicator and table, so every
        ' code maps to some sequence.
        Select Case locTabela
            'Vinculo
            Case 1
                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "
                locSQL = locSQL & " cdVinculoEmpregaticio as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from VinculoEmpregaticio "
                locSQL = locSQL & " where not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdVinculoEmpregaticio)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            Case 2 'Carrega Cargo
                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "
                locSQL = locSQL & " cdTipoCargo as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from TipoCargo "
                locSQL = locSQL & " where not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdTipoCargo)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            Case 3 'Carrega Local
                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "

                locSQL = locSQL & " cdLocal as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from Local "
                locSQL = locSQL & " where not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdLocal)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            ' Lotação codes come from the organogram of the default integration type, or from
            ' glbcdOrganogramaPrincipal when no type is marked default. Only lotações with a local
            ' are used, and their cdLocalContabil becomes the code.
            Case 4 'Carrega Lotacao
                glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
                glbParametro = glbParametro & " where inIntegracaoPadrao = -1"

                If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
                    Exit Function
                End If
                glbParametro = glbcdOrganogramaPrincipal
                If Not glbSnapShot.EOF Then
                    glbParametro = glbSnapShot("cdOrganogramaContabil").Value
                End If
                glbSnapShot.Close()

                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "

                locSQL = locSQL & " cdLocalContabil as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from Lotacao "
                locSQL = locSQL & " where cdOrganograma =" & Val(glbParametro)
                locSQL = locSQL & " and Lotacao.cdLocal > 0"
                locSQL = locSQL & " and not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdLocalContabil)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            Case 5 'Carrega Cargo da Lotacao
                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "
                locSQL = locSQL & " cdCargo as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from Cargo "
                locSQL = locSQL & " where not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdCargo)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            ' Organogram of expenses: the codes are lotação prefixes derived from each
            ' installation row's code at the configured level.
            Case 6 'Carrega Organograma de Despesa
                ' locNrCodigoOrganograma receives the length of the first lotação code at that
                ' level, which serves as the prefix length.
                locSQL = "Select top 1 * from Lotacao"
                locSQL = locSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                locSQL = locSQL & "   and nrNivel = " & locNrCasasOrganograma

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    locNrCodigoOrganograma = Len6(glbSnapShot("cdLotacao").Value)
                End If
                glbSnapShot.Close()

                'Pega Tabela do Indicador
                locSQL = "Select * from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & " order by nrSequencia "

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, snpWork) Then
                    Exit Function
                End If

                ' For each installation row, the code is padded with zeros to the width of the
                ' masked levels and then cut to the prefix length. With a six-character mask, code
                ' 12 becomes "000012", and a prefix length of 4 keeps "0000". Every lotação of the
                ' main organogram whose cdLotacao starts with that prefix gets the row's sequence.
                Do While Not snpWork.EOF
                    ' The level is read with the same query for every installation row, so the
                    ' mask is the same for all of them.
                    locSQL = "Select TOP 1 nrNivelOrganograma from IndicadorFuncionalInstalacao"
                    locSQL = locSQL & " where cdIndicador =" & Val(PIndicador)

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, locRs) Then
                        Exit Function
                    End If

                    If Not locRs.EOF Then
                        locNivelOrganograma = _
                            supRetornaNNiveisMascara(GlbMascara, locRs("nrNivelOrganograma").Value)
                    End If
                    locRs.Close()

                    'Pega o Codigo Organograma Principal
                    locNivelOrganograma = supTiraMascara(locNivelOrganograma, locNrCasasOrganograma)
                    locCodigoOrganograma = _
                        Format6(snpWork("nrCodigo").Value, String6(Len6(locNivelOrganograma), "0"), 0, 0)
                    locCodigoOrganograma = _
                        Left(locCodigoOrganograma, locNrCodigoOrganograma)

                    'Carrega Tabela Temporaria de Instalacao
                    locSQL = "INSERT INTO " & locTabelaWork2
                    locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & snpWork("nrSequencia").Value & " as nrSequencia, " & locTabela & " as nrTabela, "

                    locSQL = locSQL & " cdLocal as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                    locSQL = locSQL & " from Lotacao "
                    locSQL = locSQL & " where cdOrganograma = " & glbcdOrganogramaPrincipal
                    locSQL = locSQL & "   and cdLocal > 0"
                    locSQL = locSQL & "   and mid(cdLotacao,1," & locNrCodigoOrganograma & ") = '" & locCodigoOrganograma & "'"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                              glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                        Exit Function
                    End If
                    snpWork.MoveNext()

                Loop
                snpWork.Close()

                'Despesa Sintetica
                locSQL = "INSERT INTO " & locTabelaWork2
                ' Remaining locals of the organogram held in glbParametro at this point receive
                ' the default sequence, unless they are already configured.
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "
                locSQL = locSQL & " cdLocal as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from Lotacao "
                locSQL = locSQL & " where cdOrganograma =" & Val(glbParametro)
                locSQL = locSQL & " and Lotacao.cdLocal > 0"
                locSQL = locSQL & " and not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdLocal)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

            Case 7 'carrega SituacaoContrato
                locSQL = "INSERT INTO " & locTabelaWork2
                locSQL = locSQL & " Select " & PIndicador & " as" & " cdIndicador, " & locQtdSequencia & " as nrSequencia, " & locTabela & " as nrTabela, "

                locSQL = locSQL & " cdSituacaoContrato as nrCodigo, " & locNrCasasOrganograma & " as nrNivelOrganograma"
                locSQL = locSQL & " from SituacaoContrato "
                locSQL = locSQL & " where not exists "
                locSQL = locSQL & " (Select nrCodigo from IndicadorFuncionalInstalacao "
                locSQL = locSQL & " where cdIndicador =" & PIndicador
                locSQL = locSQL & "  and nrTabela =" & locTabela
                locSQL = locSQL & "  and nrCodigo = cdSituacaoContrato)"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                    Exit Function
                End If

        End Select


        'Carrega os Valores
        locSQL = "INSERT INTO " & PTabelaWork
        ' Final step: each row of PTabelaFuncionario is matched to an installation row by the code
        ' column chosen below. Its registration, contract, indicator and sequence are appended to
        ' PTabelaWork with cdPessoa set to 0.
        locSQL = locSQL & " Select " & PTabelaFuncionario & ".cdMatricula, " & PTabelaFuncionario & ".sqContrato, " & " 0 as cdPessoa, cdIndicador, nrSequencia "
        locSQL = locSQL & " from " & PTabelaFuncionario & ", " & locTabelaWork2
        locSQL = locSQL & " where cdIndicador =" & PIndicador
        ' PSql is appended as it stands after the indicator filter, so it must be empty or begin
        ' with AND.
        locSQL = locSQL & " " & PSql
        locSQL = locSQL & " and nrTabela = " & locTabela

        ' For the header table, only rows whose competence lies between PDtInicio and PdtFim are
        ' matched.
        If PTabelaFuncionario = "FichaFinanceiraHeader" Then
            locSQL = locSQL & " and dtCompetencia between #" & Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFim, "mm/dd/yyyy", 0, 0) & "#"
        End If

        Select Case locTabela
            Case 1 'Carrega Vinculo
                locSQL = locSQL & " and cdVinculoEmpregaticio = nrCodigo"

            Case 2 'Carrega Cargo
                locSQL = locSQL & " and cdTipoCargoEmprego = nrCodigo"

            Case 3 'Carrega Local
                locSQL = locSQL & " and cdLocal = nrCodigo"

            Case 4 'Carrega Lotacao
                glbParametro = "Select cdOrganogramaContabil from TipoIntegracao"
                glbParametro = glbParametro & " where inIntegracaoPadrao = -1"

                If Not supCreateRecordset(glbParametro, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
                    Exit Function
                End If
                glbParametro = glbcdOrganogramaPrincipal
                If Not glbSnapShot.EOF Then
                    glbParametro = glbSnapShot("cdOrganogramaContabil").Value
                End If
                glbSnapShot.Close()

                ' For lotação, the employee's local must be a lotação of the main organogram whose
                ' cdLocalContabil equals the code.
                locSQL = locSQL & " and exists"
                locSQL = locSQL & " (Select cdLocalContabil from Lotacao"
                locSQL = locSQL & " where cdOrganograma = " & glbcdOrganogramaPrincipal
                locSQL = locSQL & "   and Lotacao.cdLocal =" & PTabelaFuncionario & ".cdLocal"
                locSQL = locSQL & "   and cdLocalContabil = nrCodigo)"


            Case 5 'Carrega Cargo da Lotacao
                locSQL = locSQL & " and cdLocal = nrCodigo"

            Case 6 'Carrega Organograma de Despesa
                locSQL = locSQL & " and cdLocal = nrCodigo"

            Case 7 'carrega SituacaoContrato
                locSQL = locSQL & " and cdSituacaoContrato = nrCodigo"

        End Select

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
            Exit Function
        End If

        ' Reached only after the final insert succeeds; PTabelaWork is left for the caller.
        locSQL = "Drop Table " & locTabelaWork2
        supCreateRecordset(locSQL, 0, glbDataBaseEmpresa,
                           glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)
L4:
    End Function


    ''' <summary>
    ''' Reads one month of old-format accounting movement into locTabelaMovimento. The default
    ''' integration type names the Variavel table that maps verbas and accounting locals to an
    ''' expense in Campo1. The indicator table built by zzzGeraMovimentoIndicadorSIOPE supplies each
    ''' contract's sequence, and the expense rows loaded by zzzCarregaDespesas supply the FUNDEB
    ''' code. A three-part UNION covers the month's normal calculations, type 10 rows paid in the
    ''' month, and type 2 rows of contracts that ended before the month.
    ''' </summary>
    Private Sub zzzLeituraMovimentoAntigo(ByVal parData As String)

        'Controles para exceção para casos dos demitidos durante o bimestre
        Dim locSnapShot As DAORecordset
        Dim locCdTipoIntegracao As Short
        Dim locCdOrganogramaContabil As Short
        Dim locCdIndicadorContabil As Short
        ' inNaoTransita13Folha of the 13th-salary installation; "-1" adds calculation types 5 and
        ' 6 to the first part and excludes verba 3239 from them.
        Dim locTransita13Sal As String = BuscaInformacaoTabela("GP", "Instalacao13Salario", " 1=1 ", "inNaoTransita13Folha")

        ' Name of the indicator table that is built below and read by every UNION part.
        Dim locTabelaHistoricoIndicadorFuncional As String = "WorkHistoricoIndicadorFuncional" & Format6(Timer6(), "000000", 0, 0)
        Dim locSQL As String = ""
        Dim locdtCompetencia As String = ""

        locdtCompetencia = "01/" & Format6(parData, "mm/yyyy", 0, 0)
        ' Last day of the month; the third UNION part takes pay dates between the first day and
        ' this one.
        Dim locdtFimCompetencia As String = DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia)))
        Dim locCalculoFerias As Boolean = False
        Dim locContadorVerba As Short = 0
        'Verifica se foi criado Calculo de Férias 1/3
        'Disso decorre se para o cálculo do 1/3 de Ferias seu calculo será feito via Movimento realizado ou não!
        'Ou seja, se no cálculo de folha a configuração que o Sistema foi definido foi para criar calculo de Férias
        'Então, as parametrizações para gerar o arquivo de remessa SIOPE serão feitas em Movimento Contábil, caso contrário
        '1/3 de férias será feito mediante cálculo das Férias.
        glbSQL = "Select * from TipoIntegracao"
        ' Only the integration marked as default (inIntegracaoPadrao = -1) is read. Without one,
        ' the type, organogram and indicator all stay 0.
        glbSQL = glbSQL & " where inIntegracaoPadrao = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Sub
        End If

        ' cdTipoIntegracao becomes part of a table name: type 3 makes the queries read Variavel3.
        If Not glbSnapShot.EOF Then
            locCdTipoIntegracao = glbSnapShot("cdTipoIntegracao").Value
            locCdOrganogramaContabil = glbSnapShot("cdOrganogramaContabil").Value
            locCdIndicadorContabil = glbSnapShot("cdIndicadorContabil").Value
        End If
        glbSnapShot.Close()

        ' Same incidence test as in zzzLeituraSemIntegracaoContabil, with the same choice between
        ' historical and current tables based on glbDtRef.
        locSql = " Select cdincidencia from "
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSql = locSql & " verbaincidencia_Historico "
        Else
            locSql = locSql & " verbaincidencia "
        End If
        locSql = locSql & "  VInc"
        locSql = locSql & "                                               Where "
        locSql = locSql & "                                                inoperacao = '-'"
        locSql = locSql & "                                               and VInc.cdverba  ="
        locSql = locSql & "                                               ( Select cdverbadestino"
        locSql = locSql & "                                                 from "
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSql = locSql & " VINCULOEMPREGATICIOVERBA_Historico "
        Else
            locSql = locSql & " VINCULOEMPREGATICIOVERBA "
        End If
        locSql = locSql & " VEV "
        locSql = locSql & "                                                 where vev.cdverbaorigem = 1091 and vev.cdVinculoEmpregaticio = 0"
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSql = locSql & " and nrMes = " & Format6(locdtCompetencia, "MM", 0, 0)
            locSql = locSql & " and nrAno = " & Format6(locdtCompetencia, "YYYY", 0, 0)
        End If
        locSql = locSql & "                                               )"
        If Format6(locdtCompetencia, "yyyymm", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
            locSql = locSql & " and nrMes = " & Format6(locdtCompetencia, "MM", 0, 0)
            locSql = locSql & " and nrAno = " & Format6(locdtCompetencia, "YYYY", 0, 0)
        End If

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Sub
        End If

        ' Any matching incidence row sets locCalculoFerias, which adds type 3 to the first part
        ' and selects the larger set of exclusions below.
        If Not glbSnapShot.EOF Then
            locCalculoFerias = True
        End If
        '        Verifica a Quantidade de Verba de Incidência
        locSql = " SELECT count(distinct verba.CdVerba ) as contador"
        ' Counts the distinct verbas of classification 1 in the integration's Variavel table; the
        ' exclusions below are added only when there is more than one.
        locSql = locSql & " From Verba, Variavel" & locCdTipoIntegracao
        locSql = locSql & " Where Variavel" & locCdTipoIntegracao & ".cdverba = Verba.cdverba And CdTipoClassificacao = 1"
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma) Then
            Exit Sub
        End If

        If (Not glbSnapShot.EOF) Then
            locContadorVerba = glbSnapShot("Contador").Value
        End If

        ' The indicator table is built for the month, and the movement is read only when the call
        ' returns 0. True is passed so that history is used when the indicator allows it.
        If zzzGeraMovimentoIndicadorSIOPE("", locTabelaHistoricoIndicadorFuncional,
                              "FichaFinanceiraHeader", locCdIndicadorContabil,
                              True, locdtCompetencia, locdtFimCompetencia) = 0 Then
            'Carrega Movimento CP
            glbSQL = " Select  Funcionario.cdMatricula,"
            ' First part: the month's pay rows for contracts active at its start, joined through a
            ' comma-separated FROM and the WHERE conditions.
            glbSQL = glbSQL & "Funcionario.sqContrato,"
            glbSQL = glbSQL & "Campo1 as Despesa,"
            glbSQL = glbSQL & "FichaFinanceira.cdVerba,"
            glbSQL = glbSQL & "   sum ("
            glbSQL = glbSQL & "    case when inRetificacao = 'D' "
            glbSQL = glbSQL & "   then vlMensal * (-1) "
            glbSQL = glbSQL & "   Else vlMensal "
            glbSQL = glbSQL & "   end )  AS vlMensal,"
            glbSQL = glbSQL & " Fichafinanceira.dtcompetencia,"
            glbSQL = glbSQL & " W.CD_FUNDEB"
            glbSQL = glbSQL & " from Funcionario, Variavel" & locCdTipoIntegracao & ",Lotacao,FichaFinanceira,"

            glbSQL = glbSQL & locTabelaDespesas & " W "
            glbSQL = glbSQL & " , FICHAFINANCEIRAHEADER"

            ' Only Variavel rows of classification 1 are used in every part.
            glbSQL = glbSQL & " where CdTipoClassificacao = 1  "
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and FUNCIONARIO.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"

            glbSQL = glbSQL & " and Lotacao.cdOrganograma =" & locCdOrganogramaContabil
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.DTCOMPETENCIA = FichaFinanceira.DTCOMPETENCIA"
            ' As in the non-integrated reader, the header with the highest tpRegistro for the
            ' month is used.
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
            glbSQL = glbSQL & "                                          WHERE FFH2.cdMatricula = FICHAFINANCEIRAHEADER.cdMatricula"
            glbSQL = glbSQL & "                                          AND FFH2.sqContrato = FICHAFINANCEIRAHEADER.sqContrato"
            glbSQL = glbSQL & "                                          AND FFH2.DTCOMPETENCIA = FICHAFINANCEIRAHEADER.DTCOMPETENCIA"
            glbSQL = glbSQL & "                                          ORDER BY FFH2.TPREGISTRO DESC )"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdLocalTrabalho = Lotacao.cdLocal"
            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".cdLocalContabil = Lotacao.cdLocalContabil"
            ' The Variavel row must carry the sequence found for the contract in the indicator
            ' table, or 0 when the contract has none. The scalar subquery expects one distinct
            ' sequence per contract.
            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".nrSequenciaIndicadorContabil = coalesce((Select distinct nrSequencia from " & locTabelaHistoricoIndicadorFuncional
            glbSQL = glbSQL & " where " & locTabelaHistoricoIndicadorFuncional & ".cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".cdIndicador = " & locCdIndicadorContabil
            glbSQL = glbSQL & " ),0)"
            glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"

            glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia =#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao > 0"
            ' Verba 3239 is always excluded from type 9, and it is also excluded from types 5 and
            ' 6 when those are included.
            glbSQL = glbSQL & " and (FichaFinanceira.cdVerba <> 3239 or FichaFinanceira.tpCalculo <> 9)"
            ' Types 1 and 9 are always read. Types 5 and 6 are added when the 13th-salary setting
            ' is "-1", and type 3 when the vacation-third incidence exists. The list is closed
            ' only after these appends.
            If locTransita13Sal = "-1" Then
                glbSQL = glbSQL & " and (FichaFinanceira.cdVerba <> 3239 or FichaFinanceira.tpCalculo NOT IN (5, 6))"
                glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in (1,5,6,9"
            Else
                glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in (1,9"
            End If
            If locCalculoFerias Then
                glbSQL = glbSQL & ", 3"
            End If

            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " and FichaFinanceira.cdVerba =Variavel" & locCdTipoIntegracao & ".cdVerba"
            ' The expense work table W must have a row for the month and for the Variavel row's
            ' Campo1; its CD_FUNDEB becomes the row's FUNDEB code.
            glbSQL = glbSQL & " AND W.DT_LANCAMENTO = FICHAFINANCEIRA.dtCompetencia"
            glbSQL = glbSQL & " AND W.CD_DESPESA = VARIAVEL" & locCdTipoIntegracao & ".Campo1"
            ' With the incidence and more than one classified verba, four exclusions apply. Type 3
            ' rows go for a verba present in type 3 when the habilitation's type 3 verba 1013 is
            ' positive. Type 9 rows go when its type 1 verba 1013 is positive. Type 1 rows go when
            ' its type 1 verba 1245 is positive. Type 3 rows also go when its type 3 verba 1013 is
            ' zero or absent.
            If locCalculoFerias And locContadorVerba > 1 Then
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 3"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 3"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 3"
                glbSQL = glbSQL & "      )"
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 9"
                glbSQL = glbSQL & "      )"

                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1245"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"

                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 1"
                glbSQL = glbSQL & "      )"
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 3"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 3"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  = 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 3"
                glbSQL = glbSQL & "      )"
            ElseIf Not locCalculoFerias And locContadorVerba > 1 Then
                ' Without the vacation incidence, only the type 9 and type 1 exclusions apply.
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 9"
                glbSQL = glbSQL & "      )"

                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1245"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"

                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 1"
                glbSQL = glbSQL & "      )"
            End If

            ' Values are summed per contract, month, verba, expense and FUNDEB code, which matches
            ' the movement table's key.
            glbSQL = glbSQL & " GROUP  BY Funcionario.cdmatricula,"
            glbSQL = glbSQL & "           Funcionario.sqcontrato,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.dtcompetencia,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.cdverba,"
            glbSQL = glbSQL & "           Campo1,"
            glbSQL = glbSQL & "           CD_FUNDEB"

            glbSQL = glbSQL & " Union "

            ' Second part: type 10 rows whose payment date falls in this month. Each keeps its own
            ' competence date.
            glbSQL = glbSQL & " Select Funcionario.cdMatricula,"
            glbSQL = glbSQL & "Funcionario.sqContrato,"
            glbSQL = glbSQL & "Campo1 as Despesa,"
            glbSQL = glbSQL & "FichaFinanceira.cdVerba,"

            glbSQL = glbSQL & "       sum ("
            glbSQL = glbSQL & "    case when inRetificacao = 'D' "
            glbSQL = glbSQL & "   then vlMensal * (-1) "
            glbSQL = glbSQL & "   Else vlMensal "
            glbSQL = glbSQL & "   end )  AS vlMensal,"
            glbSQL = glbSQL & " Fichafinanceira.dtcompetencia,"
            glbSQL = glbSQL & " W.CD_FUNDEB"

            ' Because W is matched on the row's own competence, only type 10 rows from a month
            ' that has expenses in the loaded bimester remain.
            glbSQL = glbSQL & " from Funcionario, Variavel" & locCdTipoIntegracao & ",Lotacao,FichaFinanceira,HabilitacaoCalculo,DATAPAGAMENTO, "
            glbSQL = glbSQL & locTabelaDespesas & " W "
            glbSQL = glbSQL & " , FICHAFINANCEIRAHEADER"
            glbSQL = glbSQL & " where CdTipoClassificacao = 1  "
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and FUNCIONARIO.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and Lotacao.cdOrganograma =" & locCdOrganogramaContabil
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.DTCOMPETENCIA = FichaFinanceira.DTCOMPETENCIA"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
            glbSQL = glbSQL & "                                          WHERE FFH2.cdMatricula = FICHAFINANCEIRAHEADER.cdMatricula"
            glbSQL = glbSQL & "                                          AND FFH2.sqContrato = FICHAFINANCEIRAHEADER.sqContrato"
            glbSQL = glbSQL & "                                          AND FFH2.DTCOMPETENCIA = FICHAFINANCEIRAHEADER.DTCOMPETENCIA"
            glbSQL = glbSQL & "                                          ORDER BY FFH2.TPREGISTRO DESC )"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdLocalTrabalho = Lotacao.cdLocal"
            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".cdLocalContabil = Lotacao.cdLocalContabil"
            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".nrSequenciaIndicadorContabil = coalesce((Select distinct nrSequencia from " & locTabelaHistoricoIndicadorFuncional
            glbSQL = glbSQL & " where " & locTabelaHistoricoIndicadorFuncional & ".cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".cdIndicador = " & locCdIndicadorContabil
            glbSQL = glbSQL & " ),0)"
            glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao > 0"
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 10 "

            glbSQL = glbSQL & " and FichaFinanceira.cdVerba =Variavel" & locCdTipoIntegracao & ".cdVerba"
            glbSQL = glbSQL & " and HabilitacaoCalculo.tpCalculo = 10"
            glbSQL = glbSQL & " and DATAPAGAMENTO.dtCompetencia = HabilitacaoCalculo.dtCompetencia"
            glbSQL = glbSQL & " and DATAPAGAMENTO.tpCalculo = HabilitacaoCalculo.tpcalculo"
            glbSQL = glbSQL & " and FICHAFINANCEIRA.dtCompetencia = DATAPAGAMENTO.dtCompetencia"
            glbSQL = glbSQL & " and HabilitacaoCalculo.inTransitaFolhaComp = 0"
            glbSQL = glbSQL & " and FICHAFINANCEIRA.tpCalculo = 10"
            ' Payment month and year are taken from the month being read.
            glbSQL = glbSQL & " and month(DATAPAGAMENTO.dtPagamento)=" & Month(CDate(locdtCompetencia))
            glbSQL = glbSQL & " and year(DATAPAGAMENTO.dtPagamento)=" & Year(CDate(locdtCompetencia))

            glbSQL = glbSQL & " AND W.DT_LANCAMENTO = FICHAFINANCEIRA.dtCompetencia"
            glbSQL = glbSQL & " AND W.CD_DESPESA = VARIAVEL" & locCdTipoIntegracao & ".Campo1"

            glbSQL = glbSQL & " GROUP  BY Funcionario.cdmatricula,"
            glbSQL = glbSQL & "           Funcionario.sqcontrato,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.dtcompetencia,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.cdverba,"
            glbSQL = glbSQL & "           Campo1,"
            glbSQL = glbSQL & "           CD_FUNDEB"

            glbSQL = glbSQL & " Union "

            ' Third part: type 2 rows of contracts that ended before the month, with a pay date
            ' inside the month.
            glbSQL = glbSQL & " Select  Funcionario.cdMatricula,"
            glbSQL = glbSQL & "Funcionario.sqContrato,"
            glbSQL = glbSQL & "Campo1 as Despesa,"
            glbSQL = glbSQL & "FichaFinanceira.cdVerba,"
            glbSQL = glbSQL & "   sum ("
            glbSQL = glbSQL & "    case when inRetificacao = 'D' "
            glbSQL = glbSQL & "   then vlMensal * (-1) "
            glbSQL = glbSQL & "   Else vlMensal "
            glbSQL = glbSQL & "   end )  AS vlMensal,"
            glbSQL = glbSQL & " Fichafinanceira.dtcompetencia,"
            glbSQL = glbSQL & " W.CD_FUNDEB"

            glbSQL = glbSQL & " from Funcionario, Variavel" & locCdTipoIntegracao & ",Lotacao,FichaFinanceira,"

            glbSQL = glbSQL & locTabelaDespesas & " W "
            glbSQL = glbSQL & " , FICHAFINANCEIRAHEADER"

            glbSQL = glbSQL & " where CdTipoClassificacao = 1  "
            ' Only contracts with a termination date before the first day of the month enter this
            ' part, which is the complement of the first part's filter.
            glbSQL = glbSQL & " and (not dtRescisao is null and dtRescisao <#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and FUNCIONARIO.dtAdmissao <=#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, (locdtCompetencia))), "mm/dd/yyyy", 0, 0) & "#"

            glbSQL = glbSQL & " and Lotacao.cdOrganograma =" & locCdOrganogramaContabil
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.DTCOMPETENCIA = FichaFinanceira.DTCOMPETENCIA"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.TPREGISTRO = (SELECT TOP 1 TPREGISTRO FROM FICHAFINANCEIRAHEADER FFH2"
            glbSQL = glbSQL & "                                          WHERE FFH2.cdMatricula = FICHAFINANCEIRAHEADER.cdMatricula"
            glbSQL = glbSQL & "                                          AND FFH2.sqContrato = FICHAFINANCEIRAHEADER.sqContrato"
            glbSQL = glbSQL & "                                          AND FFH2.DTCOMPETENCIA = FICHAFINANCEIRAHEADER.DTCOMPETENCIA"
            glbSQL = glbSQL & "                                          ORDER BY FFH2.TPREGISTRO DESC )"
            glbSQL = glbSQL & " and FICHAFINANCEIRAHEADER.cdLocalTrabalho = Lotacao.cdLocal"

            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".cdLocalContabil = Lotacao.cdLocalContabil"
            glbSQL = glbSQL & " and Variavel" & locCdTipoIntegracao & ".nrSequenciaIndicadorContabil = coalesce((Select distinct nrSequencia from " & locTabelaHistoricoIndicadorFuncional
            glbSQL = glbSQL & " where " & locTabelaHistoricoIndicadorFuncional & ".cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & " and " & locTabelaHistoricoIndicadorFuncional & ".cdIndicador = " & locCdIndicadorContabil
            glbSQL = glbSQL & " ),0)"
            glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia =#" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            ' BETWEEN includes both the first and the last day of the month.
            glbSQL = glbSQL & " and FichaFinanceira.dtPagamento between #" & Format6(locdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and  #" & Format6(locdtFimCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao > 0"
            glbSQL = glbSQL & " and (FichaFinanceira.cdVerba <> 3239 or FichaFinanceira.tpCalculo <> 9)"
            If locTransita13Sal = "-1" Then
                glbSQL = glbSQL & " and (FichaFinanceira.cdVerba <> 3239 or FichaFinanceira.tpCalculo NOT IN (5, 6))"
            End If
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 2"
            glbSQL = glbSQL & " and FichaFinanceira.cdVerba =Variavel" & locCdTipoIntegracao & ".cdVerba"
            glbSQL = glbSQL & " AND W.DT_LANCAMENTO = FICHAFINANCEIRA.dtCompetencia"
            glbSQL = glbSQL & " AND W.CD_DESPESA = VARIAVEL" & locCdTipoIntegracao & ".Campo1"
            ' The same exclusion sets as in the first part, chosen by the same two conditions.
            If locCalculoFerias And locContadorVerba > 1 Then
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 3"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 3"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 3"
                glbSQL = glbSQL & "      )"
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 9"
                glbSQL = glbSQL & "      )"

                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1245"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"

                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 1"
                glbSQL = glbSQL & "      )"
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 3"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 3"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  = 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 3"
                glbSQL = glbSQL & "      )"
            ElseIf Not locCalculoFerias And locContadorVerba > 1 Then
                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1013"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"
                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 9"
                glbSQL = glbSQL & "      )"

                glbSQL = glbSQL & "  AND NOT ( fichafinanceira.cdverba in (Select distinct ff2.cdverba"
                glbSQL = glbSQL & "                                from fichafinanceira ff2"
                glbSQL = glbSQL & "                                Where ff2.DtCompetencia = fichafinanceira.DtCompetencia"
                glbSQL = glbSQL & "                                and ff2.cdmatricula = fichafinanceira.cdmatricula"
                glbSQL = glbSQL & "                                and ff2.sqcontrato = fichafinanceira.sqcontrato"
                glbSQL = glbSQL & "                                and ff2.cdverba = fichafinanceira.cdverba"
                glbSQL = glbSQL & "                                and ff2.sqHabilitacao > 0"
                glbSQL = glbSQL & "                                and ff2.tpcalculo = 1"
                glbSQL = glbSQL & "                                and coalesce(("
                glbSQL = glbSQL & "                                   Select ff3.vlMensal"
                glbSQL = glbSQL & "                                   from fichafinanceira ff3"
                glbSQL = glbSQL & "                                   Where ff3.DtCompetencia = ff2.DtCompetencia"
                glbSQL = glbSQL & "                                   and ff3.cdmatricula = ff2.cdmatricula"
                glbSQL = glbSQL & "                                   and ff3.sqcontrato = ff2.sqcontrato"
                glbSQL = glbSQL & "                                   and ff3.sqhabilitacao = ff2.sqhabilitacao"
                glbSQL = glbSQL & "                                   and ff3.tpcalculo = 1"
                glbSQL = glbSQL & "                                   and ff3.cdverba = 1245"
                glbSQL = glbSQL & "                                   ), 0)  > 0"
                glbSQL = glbSQL & "                                )"

                glbSQL = glbSQL & "        and fichafinanceira.tpcalculo = 1"
                glbSQL = glbSQL & "      )"
            End If
            glbSQL = glbSQL & " GROUP  BY Funcionario.cdmatricula,"
            glbSQL = glbSQL & "           Funcionario.sqcontrato,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.dtcompetencia,"
            glbSQL = glbSQL & "           FICHAFINANCEIRA.cdverba,"
            glbSQL = glbSQL & "           Campo1,"
            glbSQL = glbSQL & "           CD_FUNDEB"

            ' The union is read as a snapshot and then copied row by row.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbReadOnly, glbPlataforma, locSnapShot) Then
                Exit Sub
            End If

            While Not locSnapShot.EOF
                InstanciaProgressoAtualiza("Processando", "Leitura do Movimento", locSnapShot("cdMatricula").Value, " ", 0)

                'Não Excluir efetuar a modificação no Torravo GP para gerar desta forma .....
                locSQL = "INSERT INTO " & locTabelaMovimento
                locSQL = locSQL & "("
                locSQL = locSQL & "DT_LANCAMENTO,"
                locSQL = locSQL & "CD_MATRICULA,"
                locSQL = locSQL & "SQ_CONTRATO,"
                locSQL = locSQL & "CD_VERBA,"
                locSQL = locSQL & "CD_DESPESA,"
                locSQL = locSQL & "CD_FUNDEB,"
                locSQL = locSQL & "VL_MOVIMENTO"
                locSQL = locSQL & ") VALUES ("
                ' Each row is inserted with its competence as a #MM/DD/YYYY# literal and its value
                ' in dot-decimal form.
                locSQL = locSQL & "#" & Format6(locSnapShot("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#,"
                locSQL = locSQL & locSnapShot("cdMatricula").Value & ","
                locSQL = locSQL & locSnapShot("sqContrato").Value & ","
                locSQL = locSQL & locSnapShot("cdVerba").Value & ","
                locSQL = locSQL & locSnapShot("Despesa").Value & ","
                locSQL = locSQL & locSnapShot("cd_fundeb").Value & ","
                locSQL = locSQL & supConverteNumeroFormatoAmericano(locSnapShot("vlMensal").Value) & ")"

                ' Insert results are not checked, so a row the unique index rejects is skipped
                ' without notice.
                supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)

                locSnapShot.MoveNext()
            End While

            locSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Opens parArquivo for output on a new channel in glfNumeroArquivo and returns True when it is
    ''' ready to write. The name must contain ".CSV" in any case, and its file part must not start
    ''' with a dot. An existing file is overwritten only after the user agrees; declining returns
    ''' False. Errors are handled with On Error Resume Next and checks of Err.Number, and error 70
    ''' is reported as the file being held exclusively by another user.
    ''' </summary>
    Private Function zzzAbreArquivoSaida(ByVal parArquivo As String) As Boolean

        Dim locContador As Short
        Dim locDiretorio As String = ""
        Dim locArquivo As String = ""
        zzzAbreArquivoSaida = False

        ' InStr with CompareMethod.Text matches ".csv" in any case and anywhere in the name, not
        ' only at its end.
        If InStr(1, parArquivo, ".CSV", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .CSV", vbExclamation)
            Exit Function
        End If

        locDiretorio = " "
        locArquivo = " "

        ' Scans from the end of the name. InStr from each position finds the first backslash at or
        ' after it, so the first hit is the last backslash. For "C:\dados\saida.csv" the scan
        ' stops at position 9, giving the folder "C:\dados\" and the file "saida.csv".
        For locContador = Len6(parArquivo) To 1 Step -1
            If InStr(locContador, parArquivo, "\", CompareMethod.Text) > 0 Then
                locDiretorio = Mid(parArquivo, 1, InStr(locContador, parArquivo, "\", CompareMethod.Text))
                locArquivo = Mid(parArquivo, Len6(locDiretorio) + 1, Len6(parArquivo))
                Exit For
            End If
        Next

        If locArquivo = "" Then
            locArquivo = parArquivo
        End If

        ' A file part starting with a dot, such as ".csv", is refused.
        If Left(locArquivo, 1) = "." Or Left(locArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbExclamation)
            Exit Function
        End If

        'Efetua teste no arquivo
        On Error Resume Next
        ' The tests below use the whole path again.
        locArquivo = parArquivo
        FileClose6(glfNumeroArquivo)
        glfNumeroArquivo = FreeFile6(0)
        ' Opening for input succeeds only when the file exists, which is how existence is tested
        ' here.
        FileOpen6(glfNumeroArquivo, locArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            ' Agreeing reopens the file for output, which empties it. Error 70 and any other error
            ' return False with a message.
            If supFMsgBox("Arquivo: " & locArquivo & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                'Substitui o arquivo já existente
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                FileOpen6(glfNumeroArquivo, locArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number <> 0 Then
                    If Err.Number = 70 Then
                        supSMsgBox("O arquivo: " & locArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                        Exit Function
                    End If

                    supSMsgBox("Erro na criação do arquivo " & locArquivo, vbExclamation)

                    Exit Function
                End If
            Else
                'Keep arquivo
                FileClose6(glfNumeroArquivo)
                ' Declining closes the test channel and returns False, leaving the existing file
                ' untouched.
                Exit Function
            End If
        Else
            'Cria o arquivo
            FileClose6(glfNumeroArquivo)
            Err.Number = 0
            ' A new file is created by opening it for output, which also shows whether the folder
            ' can be written to.
            FileOpen6(glfNumeroArquivo, locArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                If Err.Number = 70 Then
                    supSMsgBox("O arquivo: " & locArquivo & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário.", vbExclamation)
                    Exit Function
                End If

                supSMsgBox("Erro na criação do arquivo " & locArquivo, vbCritical)

                Exit Function
            End If
        End If

        'Abre o arquivo de saída novamente para continuar o processo
        FileClose6(glfNumeroArquivo)
        ' The test channel has been closed, and a fresh channel is opened for the real output, so
        ' glfNumeroArquivo stays open when the method returns True.
        Err.Number = 0

        'Abre o arquivo de saída
        glfNumeroArquivo = FreeFile6(0)
        FileOpen6(glfNumeroArquivo, parArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & parArquivo, vbExclamation)
            FileClose6(glfNumeroArquivo)
            Exit Function
        End If

        zzzAbreArquivoSaida = True
    End Function

    ''' <summary>
    ''' Fills a new expense work table with the FUNDEB expenses of the bimester holding parData.
    ''' They are read from GP_DATAVIEW_DESPESAS_FUNDEB in the accounting movement database for the
    ''' bimester's year. Each expense is stored on the first day of its month, which is the date the
    ''' readers join on. Returns False with a message when the table cannot be created, the
    ''' databases cannot be opened, or the read fails or returns no rows.
    ''' </summary>
    Private Function zzzCarregaDespesas(ByVal parData As String) As Boolean
        Dim locsnpMovimento As DAORecordset
        Dim locSQL As String = ""
        Dim locdtInicioBimestre As String
        Dim locdtFinalBimestre As String

        ' The bimester bounds are computed as in zzzLeituraMovimentoContabil: a date in month 4
        ' gives 01/03 through the last day of April.
        locdtInicioBimestre = zzzBimestreDataInicio(parData)
        locdtFinalBimestre = DateAdd6("d", -1, DateAdd6("m", 2, (locdtInicioBimestre)))

        zzzCarregaDespesas = False

        'monta um log com um nome diferente
        locTabelaDespesas = "WorkSIOPEDespesas" & Format6(Timer6(), "000000", 0, 0)

        ' The new name is already in locTabelaDespesas, so the readers join this table.
        If Not CriaTabelaDespesas(locTabelaDespesas) Then
            supSMsgBox("Ocorreu erro na criação da tabela temporária.", vbExclamation)
            FileClose6(glfNumeroArquivo)
            Exit Function
        End If

        'Se Utiliza Contabilidade Torravo_CP
        If Not AbreBancoDadosCP("GPcetil", Year(CDate("01/" & Format6(parData, "MM/YYYY", 0, 0)))) Then Exit Function

        'Torravo_CP
        locSQL = "SELECT * FROM GP_DATAVIEW_DESPESAS_FUNDEB GP"
        ' BETWEEN includes both the first and the last day of the bimester.
        locSQL = locSQL & " WHERE GP.dtMovimento" & " BETWEEN #" & Format6(locdtInicioBimestre, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(locdtFinalBimestre, "MM/DD/YYYY", 0, 0) & "#"
        locSQL = locSQL & " ORDER BY dtMovimento,"
        locSQL = locSQL & "          cdDespesa,"
        locSQL = locSQL & "          FUNDEB"

        ' The read uses the movement connection and the platform code from the ini file rather
        ' than the company ones.
        If Not supCreateRecordset(locSQL, 128, glbDatabaseMvto, glbDataBaseMvtoODBC, dbtbReadOnly, locPlataformaCP, locsnpMovimento) Then
            supSMsgBox("Ocorreu erro na leitura do banco de dados do CP.", vbExclamation)
            Exit Function
        End If

        ' With no expenses nothing can be matched, so the run stops here with a message.
        If locsnpMovimento.EOF Then
            supSMsgBox("Não há despesas integradas na contabilidade para a competência informada.", vbExclamation)
            locsnpMovimento.Close()
            Exit Function
        End If

        While Not locsnpMovimento.EOF
            InstanciaProgressoAtualiza("Processando", "Leitura das Despesas", locsnpMovimento("cdDespesa").Value, " ", 0)

            locSQL = "INSERT INTO " & locTabelaDespesas
            locSQL = locSQL & "("
            locSQL = locSQL & "DT_LANCAMENTO,"
            locSQL = locSQL & "CD_DESPESA,"
            locSQL = locSQL & "CD_FUNDEB"
            locSQL = locSQL & ") VALUES ("
            ' dtMovimento is reduced to the first of its month: any day of April becomes April 1
            ' of the same year in the #MM/DD/YYYY# literal, matching the dates the readers use.
            locSQL = locSQL & "#" & Format6("01/" & Format6(locsnpMovimento("dtMovimento").Value, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "#,"
            locSQL = locSQL & locsnpMovimento("cdDespesa").Value & ","
            locSQL = locSQL & locsnpMovimento("FUNDEB").Value & ")"

            ' Insert results are not checked. Because the table is unique on date and expense, a
            ' second row for the same month and expense is not stored, and the first one in
            ' dtMovimento, cdDespesa, FUNDEB order is kept.
            supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)

            locsnpMovimento.MoveNext()
        End While
        locsnpMovimento.Close()

        zzzCarregaDespesas = True

        ' After a successful load both accounting connections are closed, with errors ignored.
        On Error Resume Next
        glbDataBaseMvtoODBC.Close()
        glbDataBaseCPODBC.Close()

    End Function
    ''' <summary>
    ''' Writes the buffered record, then records which registration and contract it belonged to.
    ''' </summary>
    Private Sub SubImprimeRegistro(ByVal parCdMatricula As Integer, parSqContrato As Short)
        ImprimeRegistro()
        glfContratoAnt = parCdMatricula & parSqContrato
    End Sub

    ''' <summary>
    ''' Removes carriage returns, line feeds, backspaces, tabs and semicolons, keeping every other
    ''' character in order; the semicolon is the field separator of the lines ImprimeRegistro
    ''' writes. "A;B" followed by a tab and "C" becomes "ABC", and an empty string stays empty.
    ''' </summary>
    Private Function TiraCaracteresInvalidos(ByVal parValue As String)
        Dim locContador As Short
        Dim locValue As String = ""

        For locContador = 1 To Len6(parValue)
            If Not (Mid(parValue, locContador, 1) = vbCr Or _
               Mid(parValue, locContador, 1) = vbLf Or _
               Mid(parValue, locContador, 1) = vbBack Or _
               Mid(parValue, locContador, 1) = vbTab Or _
               Mid(parValue, locContador, 1) = ";") Then
                locValue = locValue & Mid(parValue, locContador, 1)
            End If
        Next
        Return locValue

    End Function

    ''' <summary>
    ''' Writes glfRegistro as one semicolon-separated line starting with "I;0;" and then clears it
    ''' for the next record. The fields are written as stored.
    ''' </summary>
    Private Sub ImprimeRegistro()
        Dim locLinhaArquivo As String

        locLinhaArquivo = "I;0;"

        'Data Lançamento
        locLinhaArquivo = locLinhaArquivo & glfRegistro.dtLancamento & ";"

        'Cpf
        locLinhaArquivo = locLinhaArquivo & glfRegistro.nrCpf & ";"

        'Nome Pessoa
        locLinhaArquivo = locLinhaArquivo & glfRegistro.nmPessoa & ";"

        'Código Local
        locLinhaArquivo = locLinhaArquivo & glfRegistro.cdlocal & ";"

        'Nome Local
        locLinhaArquivo = locLinhaArquivo & glfRegistro.dsLocal & ";"

        'Carga Horária
        locLinhaArquivo = locLinhaArquivo & glfRegistro.CargaHorariaSemanal & ";"

        'Tipo Categoria
        locLinhaArquivo = locLinhaArquivo & glfRegistro.cdTipoCategoria & ";"
        'Descrição Categoria
        locLinhaArquivo = locLinhaArquivo & glfRegistro.dsTipoCategoria & ";"

        'Código da Categoria
        locLinhaArquivo = locLinhaArquivo & glfRegistro.cdCategoriaProfissional & ";"
        'Descrição Categoria
        locLinhaArquivo = locLinhaArquivo & glfRegistro.dsCategoriaProfissional & ";"

        ' After the descriptive fields come the salary, Valor60, Valor40, a fixed "0,00" and the
        ' total.
        locLinhaArquivo = locLinhaArquivo & glfRegistro.vlSalario & ";"

        locLinhaArquivo = locLinhaArquivo & glfRegistro.Valor60 & ";"

        locLinhaArquivo = locLinhaArquivo & glfRegistro.Valor40 & ";"


        'esta temporariamente setado com 0,00 pois nao foi confirmada ainda a despesa do Funcionario ser POSITIVA X NEGATIVA
        locLinhaArquivo = locLinhaArquivo & "0,00" & ";"

        ' + binds tighter than &, so the two values are added before the separator is appended:
        ' 600 and 400 give "1000;".
        locLinhaArquivo = locLinhaArquivo & glfRegistro.Valor60 + glfRegistro.Valor40 & ";"
        ' glfNumeroArquivo must be open for output, as zzzAbreArquivoSaida leaves it.
        FilePrintLine6(glfNumeroArquivo, locLinhaArquivo)
        'Inicializa o Registro
        glfRegistro.dtLancamento = ""
        ' Every text field is emptied, vlSalario becomes "0" and both values become 0, so a field
        ' the caller does not set for the next record prints as empty or zero.
        glfRegistro.nrCpf = ""
        glfRegistro.nmPessoa = ""
        glfRegistro.cdlocal = ""
        glfRegistro.dsLocal = ""
        glfRegistro.CargaHorariaSemanal = ""
        glfRegistro.cdTipoCategoria = ""
        glfRegistro.dsTipoCategoria = ""
        glfRegistro.cdCategoriaProfissional = ""
        glfRegistro.dsCategoriaProfissional = ""
        glfRegistro.vlSalario = "0"
        glfRegistro.Valor60 = 0
        glfRegistro.Valor40 = 0
    End Sub

    ''' <summary>
    ''' Recreates the expense work table on the company connection, with a unique index on date and
    ''' expense so that each month holds one FUNDEB code per expense. Returns False when CREATE, the
    ''' index or anything else fails.
    ''' </summary>
    Private Function CriaTabelaDespesas(ByVal parNomeDaTabelaTemporaria As String) As Boolean
        Try
            CriaTabelaDespesas = False

            ' The DROP result is ignored, so creating a table that does not exist yet is not
            ' blocked.
            supCreateRecordset("DROP TABLE " & parNomeDaTabelaTemporaria, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma)

            If Not supCreateRecordset("CREATE TABLE " & parNomeDaTabelaTemporaria & "(" & _
                                  "DT_LANCAMENTO DATE NOT NULL," & _
                                  "CD_DESPESA INT NOT NULL," & _
                                  "CD_FUNDEB SMALLINT NOT NULL" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            If Not supCreateRecordset("CREATE UNIQUE INDEX UX_" & parNomeDaTabelaTemporaria & " ON " & parNomeDaTabelaTemporaria & " (DT_LANCAMENTO,CD_DESPESA)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbtbSQLPassThrough, glbPlataforma) Then
                Exit Function
            End If

            CriaTabelaDespesas = True

        Catch erro As Exception
            CriaTabelaDespesas = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the two accounting database connections from CPodbc.ini in the folder given by
    ''' DS_CAMINHO_INI_CP: the main one in glbDataBaseCPODBC, and the one for parAnoMovimento in
    ''' glbDataBaseMvtoODBC. It returns -1 on success and 0 otherwise, so If Not works on it: Not 0
    ''' is -1 and Not -1 is 0. The current directory is saved in locSalvaCaminho and changed to the
    ''' ini folder; funFechaBanco changes it back.
    ''' </summary>
    Private Function AbreBancoDadosCP(ByVal parSistema As String, ByVal parAnoMovimento As Short) As Short
        Dim locStringConexao As String = ""
        Dim locAux As String = ""
        Dim locLen As Short
        Dim locSalvaUser As String = ""
        Dim locSalvaPRW As String = ""
        Dim locSalvaUID As String = ""
        Dim locSalvaPWD As String = ""
        Dim locChave As Short
        Dim locContador As Short
        Dim locCaminhoCP As String = ""
        Dim locObjParameterBDD As clsSIOPEParametroBLL = New clsSIOPEParametroBLL

        AbreBancoDadosCP = 0

        ' L0 covers only the start of the method. From the directory change on, On Error Resume
        ' Next is in force and errors are checked through Err.Number.
        On Error GoTo L0
        glbAbriuBanco = 0

        locCaminhoCP = locObjParameterBDD.DS_CAMINHO_INI_CP

        If locCaminhoCP = "" Then
            supSMsgBox("É necessário configurar a localização do arquivo de acesso ao banco de dados do sistema TORRAVO CP.", vbExclamation)
            locObjParameterBDD = Nothing
            Exit Function
        End If

        locObjParameterBDD = Nothing


        ' //SALVA O CAMINHO ATUAL DO WINDOWS
        On Error Resume Next
        locSalvaCaminho = CurDir6("")

        '    STRING DE CONEXAO COM O BANCO DE DADOS MVTO
        '    //SETA O CAMINHO PARA O DIRETORIO DO ARQUIVO CPODBC.INI

        ChDrive(Left(locCaminhoCP, 2))
        ChDir(locCaminhoCP)

        ' The DAO defaults for user name and password are set before any workspace is created.
        DBEngine6.DefaultUser = "TORRAVO"
        DBEngine6.DefaultPassword = "<senha>"

        ' //INICIA VARIAVEIS DO PRW
        locAux = Space(128)

        ' GetPrivateProfileString copies the value into the 128-space buffer and returns its
        ' length, so Left with that length cuts off the padding; a missing key returns 0.
        locLen = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", locAux, 128,
                                         locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")

        'QUANDO INICIALIZOU O PROGRAMA, SALVOU A PLATAFORMA UTILIZADA
        'DESTA FORMA, NÃO DEIXA VAZIA, JÁ QUE ELA CONTÉM SOMENTE UMA POSIÇÃO
        If locLen > 0 Then
            ' The platform is a single character; when the key is absent, 1 is used.
            locPlataformaCP = Left(locAux, locLen)
        Else
            'NÃO GRAVO NENHUM LUGAR, CONSIDERO AUTOMATICAMENTE "PRW"
            locPlataformaCP = 1
        End If

        ' //CONECTA NO BANCO DE DADOS USANDO ODBC
        locAux = Space(128)
        ' The connection string is built key by key, DSN, DATABASE, UID and PWD, each added only
        ' when present in the ini file and each followed by a semicolon.
        locLen = GetPrivateProfileString("ODBC32", "DSN", "", locAux, 128,
                                         locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        If locLen > 0 Then
            locStringConexao = locStringConexao + "DSN=" & Left(locAux, locLen) & ";"
        End If

        ' //CONECTANDO AO BANCO DE DADOS MVTO
        locAux = Space(128)
        locLen = GetPrivateProfileString("ODBC32", "DATABASE", "", locAux, 128,
                                         locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        If locLen > 0 Then
            locStringConexao = locStringConexao + "DATABASE=" & Left(locAux, locLen) & ";"
        End If


        ' //CAPTURANDO O USUÁRIO (UID)
        locAux = Space(128)
        locLen = GetPrivateProfileString("ODBC32", "UID", "", locAux, 128,
                                         locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        If locLen > 0 Then
            locSalvaUID = Left(locAux, locLen)
            locStringConexao = locStringConexao + "UID=" & locSalvaUID & ";"
        End If

        ' //CAPTURANDO A SENHA (PWD) CRIPTOGRAFADA
        locAux = Space(128)
        locLen = GetPrivateProfileString("ODBC32", "PWD", "", locAux, 128,
                                         locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        If locLen > 0 Then
            ' The PWD value is a run of three-digit numbers.
            locSalvaPWD = Left(locAux, locLen)

            'SE PUDER FAZER A CONEXAO É UM SINAL QUE A SENHA CONFERE
            ' //CALCULA O VALOR DE IDENTIFICAÇÃO
            locChave = Asc(Left(locSalvaUID, 1))
            ' The key is the XOR of all the UID characters. For a UID of "AB" it is 65 Xor 66 = 3.
            For locContador = 2 To Len6(locSalvaUID)
                locChave = (locChave Xor Asc(Mid(locSalvaUID, locContador, 1)))
            Next

            ' //DECRIPTOGRAFA VALOR DA SENHA
            For locContador = 1 To Len6(locSalvaPWD) Step 3
                ' Each three-digit group XOR the key gives one password character: with key 3, the
                ' group "068" gives 68 Xor 3 = 71, which is the character "G".
                locSalvaPRW = locSalvaPRW & Chr6(locChave Xor Val(Mid(locSalvaPWD, locContador, 3)))
            Next

            'CONEC NA STRING DE CONEXÃO
            locStringConexao = locStringConexao + "PWD=" & locSalvaPRW & ";"
        Else
            'SE NÃO TEM DADOS PRA UID, PWD PODE SER DEIXADO VAZIO SIM!
            locStringConexao = locStringConexao & "PWD=;"
        End If

        ' //ABRE OS BANCOS USADOS E CONECTADOS VIA ODBC
        glbWorkSpaceCPODBC = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)


        ' The connection is opened through RetornaConnStringSenhaCriptografada. A failure shows
        ' the ini path to check and returns 0.
        If Not supAbreBancoDadosODBC(RetornaConnStringSenhaCriptografada(locStringConexao), "ODBC", glbDataBaseCPODBC) Then
            supSMsgBox("Verifique as configurações no arquivo " & locCaminhoCP & _
                       If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini", vbExclamation)
            Exit Function
        End If

        ' Any error suppressed by Resume Next so far also ends the method, with a message.
        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(Err, True),
                   MsgBoxStyle.Critical,
                   "Mensagem")
            Exit Function
        End If

        'faz um teste procurando log do torravo
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"

        ' Counts the distinct client processes on the database named in the query. If exactly one
        ' is found, sp_dboption turns the single-user option off.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP,
                                  glbDataBaseCPODBC, dbtbReadOnly, locPlataformaCP) Then
            Exit Function
        End If

        'se achou somente um processo
        If glbSnapShot.RecordCount = 1 Then
            'desativa a flag de single user
            glbSQL = "sp_dboption CPCETIL, 'single user', 'false'"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP,
                                      glbDataBaseCPODBC, dbtbSQLPassThrough, locPlataformaCP) Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()

        'sempre em americano
        glbSQL = "SET LANGUAGE us_english"
        ' SET LANGUAGE us_english makes the server read dates and numbers in US form, matching the
        ' #MM/DD/YYYY# literals in the expense query. The query timeout set next is 3600 seconds.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP,
                                  glbDataBaseCPODBC, dbtbSQLPassThrough, locPlataformaCP) Then
            Exit Function
        End If

        'tempo de conexão com o servidor, grande devido a quantidade de registros
        glbDataBaseCPODBC.QueryTimeout = 3600

        'CONECTA O MVTO
        ' //EXSITE NOME DE DATABASE NA STRING ODBC?
        Err.Number = 0
        locAux = Space(128)

        ' The movement database name is derived from the DATABASE key: the text before the first
        ' "CPC" is kept, and "CPE" plus the year is appended. A value that starts with "CPC"
        ' therefore becomes "CPE" followed by parAnoMovimento.
        locLen = GetPrivateProfileString("ODBC32", "DATABASE", "", locAux, 128, locCaminhoCP & If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        If locLen > 0 Then
            'CRIA A STR DE CONEXAO
            locSalvaUser = Left(locAux, locLen)

            'FAZ UM TESTE POSICIONAL PARA CONEXOES COM SQL
            locLen = InStr(UCase(locAux), "CP" & "C")

            'PEGA O NOME DATABASE PAI DA CONEXAO SQL
            locSalvaUser = Left(locAux, locLen - 1) & "CPE" & parAnoMovimento
        End If


        glbWorkSpaceMvtoODBC = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

        ' The movement connection reuses the main connection's Connect text up to and including
        ' "DATABASE=": InStr gives the start of the nine-character key, and adding 8 reaches the
        ' equals sign. The derived name and a semicolon are then appended.
        If Not supAbreBancoDadosODBC(RetornaConnStringSenhaCriptografada(Left(glbDataBaseCPODBC.Connect,
                                                                        InStr(glbDataBaseCPODBC.Connect, "DATABASE=") + 8) & locSalvaUser & ";"),
                                     "ODBC", glbDataBaseMvtoODBC) Then
            supSMsgBox("Verifique as configurações no arquivo " & locCaminhoCP & _
                       If(Right(locCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini", vbExclamation)
            Exit Function
        End If

        ' //TRATA OS ERROS PARA POSSIVEIS MASSAGENS
        If Err.Number > 0 Then
            ' A connection error at this point ends the whole application through
            ' ApplicationExit6.
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(Err, True),
                   MsgBoxStyle.Critical,
                   "Mensagem")

            ' //ENCERRA SISTEMA PELO ERRO DE CONEXAO
            ApplicationExit6()
        End If

        'faz um teste procurando log do torravo
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"

        ' The same single-user check and language setting are repeated on the movement connection.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto,
                                  glbDataBaseMvtoODBC, dbtbReadOnly, locPlataformaCP) Then
            Exit Function
        End If

        'se achou somente um processo
        If glbSnapShot.RecordCount = 1 Then
            'desativa a flag de single user
            glbSQL = "sp_dboption CPCETIL, 'single user', 'false'"

            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto,
                                      glbDataBaseMvtoODBC, dbtbSQLPassThrough, locPlataformaCP) Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()

        'sempre em americano
        glbSQL = "SET LANGUAGE us_english"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto,
                                  glbDataBaseMvtoODBC, dbtbSQLPassThrough, locPlataformaCP) Then
            Exit Function
        End If

        'tempo de conexão com o servidor, grande devido a quantidade de registros
        glbDataBaseMvtoODBC.QueryTimeout = 3600

        ' On success, the handler switches to L1 before the method returns -1.
        On Error GoTo L1
        AbreBancoDadosCP = -1
        Exit Function
' L0 is reached only from errors raised before Resume Next takes over. It reports the error and
' restores the folder held in locSalvaCaminho.
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbInformation)
        ChDrive(Left(locSalvaCaminho, 2))
        ChDir(locSalvaCaminho)

        Exit Function
L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro's result decides the recovery. For 1 the failing statement is retried.
        ' For 2 both accounting connections are closed, and the method exits if that fails or
        ' otherwise resumes. Any other value also resumes.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                If Not funFechaBanco(-1, -1) Then
                    Exit Function
                End If
        End Select
        Resume
    End Function

    ''' <summary>
    ''' Fields of one output line. ImprimeRegistro writes all of them except vlProprio and vlTotal,
    ''' and Valor60 and Valor40 are Double so that they can be added for the total.
    ''' </summary>
    Friend Structure registro
        Public dtLancamento As String
        Public nrCpf As String
        Public nmPessoa As String
        Public cdlocal As String
        Public dsLocal As String
        Public CargaHorariaSemanal As String
        Public cdTipoCategoria As String
        Public dsTipoCategoria As String
        Public cdCategoriaProfissional As String
        Public dsCategoriaProfissional As String
        Public vlSalario As String
        Public Valor60 As Double
        Public Valor40 As Double
        Public vlProprio As String
        Public vlTotal As Double
    End Structure

End Class
