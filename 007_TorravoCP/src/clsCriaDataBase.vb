' Creates, drops and rebuilds the set of SQL Server databases for one exercise by copying schema
' from databases that are already open. CriaDataBaseFinanceira takes each database kind in a fixed
' order through funCriaDataBase. funCriaDataBase drops and recreates the database with
' CriaArquivoDataBase, writes an INI file with funCriaOdbc, then runs funCriaEstruturaDatabase.
' funCriaEstruturaDatabase reads the source catalog and replays tables, key constraints, defaults,
' indexes, foreign keys and checks on a separate session. The progress label is stored in a field
' by CriaDataBaseFinanceira and written by funCriaDataBase and funExecutaSQL, so that method must
' run first. Every step returns a Boolean, and the chain stops at the first False.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Utils

Public Class clsCriaDatabase

    Private glfWorkspace As DAOWorkspace
    ''' <summary>
    ''' Progress label whose Caption shows which database and how many items are done. It stays
    ''' Nothing until CriaDataBaseFinanceira assigns it, and both funCriaDataBase and funExecutaSQL
    ''' write to it.
    ''' </summary>
    Private glfLabelProcessamento As VB6Label

    ''' <summary>
    ''' Holds no setup; all per-run state arrives through the CriaDataBaseFinanceira parameters.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Function DataBaseExiste(ByVal parNomeBanco As String) As Boolean
        ' Looks for an exact name match in the master catalog through the glbDatabaseMvtoODBC
        ' connection, with the name quoted by ToSqlComString. Returns whatever supExisteSQL
        ' reports, so a failed query and a missing database are not told apart here.
        DataBaseExiste = supExisteSQL("SELECT NAME FROM MASTER.DBO.SYSDATABASES WHERE NAME = " & parNomeBanco.ToSqlComString(), 512, glbDatabaseMvtoODBC)

    End Function


    ''' <summary>
    ''' Builds each database name from the exercise, kind and prefix via FugObterNomeBancoDados and
    ''' drops it if present. Individual drop results are not checked, so the function returns True
    ''' once every call has returned.
    ''' </summary>
    Public Function ApagaDataBaseFinanceira(ByVal parPrefixoSQL As String, ByVal parExercicio As Integer, ByVal parApagaDataBase_PPA As Boolean) As Boolean

        'Apagando DataBase.
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPENE, parPrefixoSQL))
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPMOVTO, parPrefixoSQL))
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPTAB, parPrefixoSQL))
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.RFORI, parPrefixoSQL))
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.RFSTB, parPrefixoSQL))
        Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.Acessorios, parPrefixoSQL))
        ' PAORI and cpimagens are removed only on request, matching creation, where the images
        ' database is built only together with the PPA one.
        If parApagaDataBase_PPA Then
            Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.PAORI, parPrefixoSQL))
            Call funApagaArquivoDataBase(FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.cpimagens, parPrefixoSQL))
        End If

        ApagaDataBaseFinanceira = True

    End Function


    ''' <summary>
    ''' Stores the label and workspace in fields, then creates each database in turn. Each
    ''' funCriaDataBase call names the source connection whose schema is copied, the target name and
    ''' the INI file to write.
    ''' </summary>
    Public Function CriaDataBaseFinanceira(ByVal parPrefixoSQL As String, ByVal parExercicio As Integer, ByVal parCriaDataBase_PPA As Boolean, ByVal parCaminhoODBC As String, ByVal parLabelProcessamento As VB6Label, ByVal parWorkSpace As DAOWorkspace) As Boolean

        glfLabelProcessamento = parLabelProcessamento
        glfWorkspace = parWorkSpace


        If funCriaDataBase(glbDataBaseCPODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPENE, parPrefixoSQL), parCaminhoODBC, "CPODBC.INI") = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        ' Second pass over the same CPENE name with parCriaSomenteArquivoODBC True: no database is
        ' created; only RFODBC.INI is written, pointing at the CPENE database.
        If funCriaDataBase(glbDataBaseCPODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPENE, parPrefixoSQL), parCaminhoODBC, "RFODBC.INI", , True) = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        ' CPMOVTO is created and structured from glbDatabaseMvtoODBC, but parCriaArquivoODBC is
        ' False, so no INI file is written for it.
        If funCriaDataBase(glbDatabaseMvtoODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPMOVTO, parPrefixoSQL), parCaminhoODBC, "CPODBC.INI", False) = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        If funCriaDataBase(glbDataBaseTCODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.CPTAB, parPrefixoSQL), parCaminhoODBC, "CPODBC.INI", False) = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        If funCriaDataBase(glbDataBaseORODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.RFORI, parPrefixoSQL), parCaminhoODBC, "ORODBC.INI") = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        If funCriaDataBase(glbDataBaseSTODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.RFSTB, parPrefixoSQL), parCaminhoODBC, "STODBC.INI") = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        If funCriaDataBase(glbDataBaseIAODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.Acessorios, parPrefixoSQL), parCaminhoODBC, "IAODBC.INI") = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        ' When parCriaDataBase_PPA is False the last argument is True, so only PAODBC.INI is
        ' written and the PAORI database is left alone. When it is True, the database is fully
        ' rebuilt.
        If funCriaDataBase(glbDataBasePAODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.PAORI, parPrefixoSQL), parCaminhoODBC, "PAODBC.INI", , Not parCriaDataBase_PPA) = False Then
            CriaDataBaseFinanceira = False
            Exit Function
        End If

        'Criando o banco de imagens somente quando o PPA tambem for criado
        If parCriaDataBase_PPA Then
            ' The images database gets no INI file: parCriaArquivoODBC is False and the file name
            ' passed is empty.
            If funCriaDataBase(glbDataBaseImagensODBC, FugObterNomeBancoDados(parExercicio, enuBancoFinanceira.cpimagens, parPrefixoSQL), parCaminhoODBC, "", False, False) = False Then
                CriaDataBaseFinanceira = False
                Exit Function
            End If
        End If

        CriaDataBaseFinanceira = True

    End Function

    'Rotinas para criar DataBase CP
    Private Function funCriaDataBase(ByVal parDataBaseOrigem As DAODatabase, ByVal parNomeBanco As String, ByVal parCaminhoODBC As String, _
                                     ByVal parArquivoODBC As String, Optional ByVal parCriaArquivoODBC As Boolean = True, Optional ByVal parCriaSomenteArquivoODBC As Boolean = False) As Boolean

        'Criando Banco.
        If parCriaSomenteArquivoODBC = False Then
            ' Skipped when only the INI file is wanted. CriaArquivoDataBase drops any existing
            ' database of this name before creating it.
            If CriaArquivoDataBase(parNomeBanco) = False Then
                funCriaDataBase = False
                Exit Function
            End If
        End If

        'Configurando ODBC.
        If parCriaArquivoODBC Then
            ' funCriaOdbc returns False only when a runtime error occurs inside it.
            If funCriaOdbc(parCaminhoODBC, parArquivoODBC, parNomeBanco) = False Then
                funCriaDataBase = False
                Exit Function
            End If
        End If

        'Criar Estrutura da DataBase.
        If parCriaSomenteArquivoODBC = False Then
            ' Copies the schema of parDataBaseOrigem into the newly created database named
            ' parNomeBanco. It must follow creation because it opens a session on that name.
            If funCriaEstruturaDatabase(parDataBaseOrigem, parNomeBanco) = False Then
                funCriaDataBase = False
                Exit Function
            End If
        End If

        ' Clears the progress text left by funExecutaSQL once a database is finished.
        glfLabelProcessamento.Caption = ""

        funCriaDataBase = True

    End Function


    ''' <summary>
    ''' Writes PATH and PLATAFORMA into parCaminhoODBC\parNomeArquivo. Only when both writes report
    ''' success does it fill the ODBC32 section by copying DSN, UID and PWD from the CPODBC.INI
    ''' found in glbCaminhoDiretorio, and it sets Database to the new name.
    ''' </summary>
    Private Function funCriaOdbc(ByVal parCaminhoODBC As String, ByVal parNomeArquivo As String, ByVal parNomeBanco As String) As Boolean

        ' Any runtime error jumps to L0, which exits without setting the result, so the caller
        ' receives False.
        On Error GoTo L0

        Dim lclRetornoszizi As Integer
        Dim lcl_nome_sistema As String

        ' GetPrivateProfileString fills a caller-supplied buffer and returns the count of
        ' characters copied. The string is therefore pre-sized to the 128 characters passed as its
        ' length.
        lcl_nome_sistema = Space(128)
        If WritePrivateProfileString("DATABASE", _
                                    "PATH", _
                                    parCaminhoODBC, _
                                    parCaminhoODBC & "\" & parNomeArquivo) <> 0 Then

            If WritePrivateProfileString("DATABASE", _
                                         "PLATAFORMA", _
                                         "2", _
                                         parCaminhoODBC & "\" & parNomeArquivo) <> 0 Then

                lclRetornoszizi = GetPrivateProfileString("ODBC32", _
                                                     "DSN", "", _
                                                     lcl_nome_sistema, _
                                                     128, _
                                                     glbCaminhoDiretorio & "\CPODBC.INI")

                ' Keeps only the characters actually read. For example, a return of 5 keeps the
                ' first five characters, and those are then trimmed and upper-cased.
                lcl_nome_sistema = UCase$(Trim$(Left$(lcl_nome_sistema, lclRetornoszizi)))

                ' The DSN key is written only when the central file has one. The value written is
                ' the target INI's own full path, not the DSN that was read.
                If lcl_nome_sistema <> "" Then
                    Call WritePrivateProfileString("ODBC32", _
                                                   "DSN", _
                                                   parCaminhoODBC & "\" & parNomeArquivo, _
                                                   parCaminhoODBC & "\" & parNomeArquivo)
                End If

                Call WritePrivateProfileString("ODBC32", _
                                               "Database", _
                                               parNomeBanco, _
                                                parCaminhoODBC & "\" & parNomeArquivo)

                ' The buffer is rebuilt before each read because the previous read shortened the
                ' string.
                lcl_nome_sistema = Space(128)
                lclRetornoszizi = GetPrivateProfileString("ODBC32", "UID", "", lcl_nome_sistema, 128, glbCaminhoDiretorio & "\CPODBC.INI")

                ' When nothing is read, the 128-space buffer is written unchanged as the UID
                ' value.
                If lclRetornoszizi > 0 Then
                    lcl_nome_sistema = Left$(lcl_nome_sistema, lclRetornoszizi)
                End If

                Call WritePrivateProfileString("ODBC32", _
                                               "UID", _
                                               lcl_nome_sistema, _
                                               parCaminhoODBC & "\" & parNomeArquivo)

                lcl_nome_sistema = Space(128)
                lclRetornoszizi = GetPrivateProfileString("ODBC32", "PWD", "", lcl_nome_sistema, 128, glbCaminhoDiretorio & "\CPODBC.INI")
                If lclRetornoszizi > 0 Then
                    lcl_nome_sistema = Left$(lcl_nome_sistema, lclRetornoszizi)
                End If

                Call WritePrivateProfileString("ODBC32", _
                                               "PWD", _
                                               lcl_nome_sistema, _
                                               parCaminhoODBC & "\" & parNomeArquivo)

            End If

        End If

        ' Also reached when either of the first two writes returns zero, in which case the ODBC32
        ' section is not touched and True is still returned.
        funCriaOdbc = True
        Exit Function

L0:
        Exit Function

    End Function

    ''' <summary>
    ''' Runs one schema statement on the target session and advances the caller's ByRef counter
    ''' before running it, so the counter counts attempts. paridMensagem picks the label text: 0 for
    ''' tables, 1 for constraints, anything else for indexes. For example, paridMensagem 2 with
    ''' counter 3 and total 10 shows "Banco: X - Indices Processados: 3 de 10".
    ''' </summary>
    Private Function funExecutaSQL(ByVal parSQL As String, _
                                   ByVal parDataBaseDestino As DAODatabase, _
                                   ByVal parNomeBanco As String, _
                                   ByVal parTotalRegistros As Integer, _
                                   ByVal paridMensagem As Short, _
                                   ByRef parRegistrosProcessados As Integer, _
                                   ByVal parParametroSQL As Integer) As Boolean

        parRegistrosProcessados = parRegistrosProcessados + 1

        glfLabelProcessamento.Caption = "Banco: " & parNomeBanco & " - " & _
                                        If(paridMensagem = 0, "Tabelas Processadas: ", _
                                        If(paridMensagem = 1, "Constraints Processadas: ", _
                                        "Indices Processados: "))

        glfLabelProcessamento.Caption = glfLabelProcessamento.Caption & parRegistrosProcessados & " de " & parTotalRegistros
        ' Lets the form repaint the label during the long sequence of statements.
        VB6Methods.DoEvents6()

        'Executando Query de Criacao de Estrutura.
        If Not supCreateRecordset(parSQL, 512 + parParametroSQL, Nothing, parDataBaseDestino, TipoRecordset.SomenteExecutarNaConexao, 2) Then
            ' Callers pass 128 for index creation, where a failed statement still returns True so
            ' one bad index does not stop the rebuild. With 0, a failure returns False.
            If parParametroSQL <> 128 Then
                funExecutaSQL = False
                Exit Function
            End If
        End If

        funExecutaSQL = True

    End Function

    ''' <summary>
    ''' Builds the WHERE fragment that leaves out a fixed list of table names and several name
    ''' patterns. Every catalog query in this class appends it, so each phase skips the same tables.
    ''' For example, ("C", "NAME") yields "C.NAME NOT IN (...) AND C.NAME NOT LIKE 'QueryDespesaT%'
    ''' AND ...".
    ''' </summary>
    Private Function funMontaRelacaoTabelasExcluidas(parPrefixoTabela As String, parNomeCampo As String) As String
        Dim lcl_Campo As String
        lcl_Campo = parPrefixoTabela & "." & parNomeCampo
        funMontaRelacaoTabelasExcluidas = lcl_Campo & " NOT IN ('DevReportCategorias','DevReportRelatorios','sysdiagrams','dtproperties','MOVIMENTOBKP_203590','DoctosEmpenhoBK')" _
                                               & " AND " & lcl_Campo & " NOT LIKE 'QueryDespesaT%'" & " AND " & lcl_Campo & " NOT LIKE '%BKP'" _
                                               & " AND " & lcl_Campo & " NOT LIKE 'TMP%'" & " AND " & lcl_Campo & " NOT LIKE 'TAB01SIOPE%'" _
                                               & " AND " & lcl_Campo & " NOT LIKE 'TAB01SIOPS%'"

    End Function

    ''' <summary>
    ''' Opens a separate session on the new database, then replays the source schema in a fixed
    ''' order: tables, primary and unique key constraints, defaults, other indexes, foreign keys and
    ''' checks. Each phase reads the source catalog in sorted order and builds a statement whenever
    ''' the grouping key changes. Any failure returns False, and Finally closes the session.
    ''' </summary>
    Private Function funCriaEstruturaDatabase(ByVal parDataBaseOrigem As DAODatabase, ByVal parNomeBanco As String) As Boolean
        Dim lclCodigoSql As String
        Dim lclTabelaAnterior As String
        Dim lclCodigoSqlCampos As String
        Dim lclNomeCampo As String
        Dim lclTipoDado As String
        Dim lclValorTamanho As String
        Dim lclCodigonull As String
        Dim lclCodigoSqlAux As String
        Dim lclIndice As String
        Dim lclConstraint As String
        Dim lclTipoConstraint As String
        Dim lclValidaPrimaryKey As Boolean
        Dim lclTotalRegistrosConstraint As Integer
        Dim lclRegistrosProcessados As Integer
        Dim lclCodigoSqlConstraint As String
        Dim lclPrimaryKey As Short
        Dim lclUnique As Short
        Dim lclRegistrosODBC As New RecordSetFinanceira
        Dim lclTotalRegistrosIndice As Integer
        Dim lclSql As String
        Dim lclDefault As String
        Dim lclHexValues As String
        Dim lclValeuLong As Integer
        Dim lclNome As String
        Dim lclUniqueIndice As Boolean
        Dim lclUniqueIndiceAnterior As String
        Dim lclUniqueAtualIndice As String
        Dim lclCodigoSession As DAODatabase


        Try


            lclCodigoSqlCampos = ""
            lclTipoDado = ""
            lclValorTamanho = ""
            lclCodigonull = ""
            lclIndice = ""
            lclConstraint = ""
            lclTabelaAnterior = ""
            lclCodigoSql = ""
            lclValidaPrimaryKey = False
            lclTipoConstraint = ""
            lclCodigoSqlConstraint = ""
            lclTotalRegistrosIndice = Nothing


            'Abrindo conexao separada para executar query de criacao de estrutura.
            If fugCriaConexaoODBC(parDataBaseOrigem.Connect, parNomeBanco, lclCodigoSession) = False Then
                ' Reports that the separate session could not be opened. All statements below run
                ' through lclCodigoSession, which Finally closes only when it is not Nothing.
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível criar a conexão ao banco de dados.")
            End If

            'NomeCampo, tipo de Dado, tamanho maximo, null, primary key, constraint,
            lclCodigoSql = "SELECT DISTINCT COUNT(C.NAME) QTD "
            ' Counts the user tables (xtype 'U') not excluded by the filter. The count is the
            ' total shown while tables are created.
            lclCodigoSql = lclCodigoSql & " FROM SYSOBJECTS C"
            lclCodigoSql = lclCodigoSql & " Where C.xtype = 'U'"
            lclCodigoSql = lclCodigoSql & " AND " & funMontaRelacaoTabelasExcluidas("C", "NAME")

            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()
            lclTotalRegistrosIndice = lclRegistrosODBC.Item("QTD")
            ' Released before the variable is reused for the column query.
            lclRegistrosODBC = Nothing

            ' Returns one row per column with identity flag, type, nullability, length, seed and
            ' increment. Ordering by the binary(5) conversion of the table name and then the name
            ' keeps each table's rows together, which the table-change test in the loop depends
            ' on.
            lclCodigoSql = " SELECT DISTINCT  a.colorder, C.NAME TABELA, A.NAME CAMPO,"
            lclCodigoSql = lclCodigoSql & " CONVERT(binary(5),C.NAME) 'hex values', "
            lclCodigoSql = lclCodigoSql & " CASE  A.STATUS   WHEN 128 THEN 'S' ELSE 'N' END AS EHIDENTITY,"
            lclCodigoSql = lclCodigoSql & " B.NAME TIPODADO,"
            lclCodigoSql = lclCodigoSql & " CASE A.ISNULLABLE WHEN 1 THEN 'S' ELSE 'N' END AS EHNULO,"
            lclCodigoSql = lclCodigoSql & " A.length TAMANHOMAXIMO,  c.crdate, c.id, "
            lclCodigoSql = lclCodigoSql & " IDENT_SEED(OBJECT_NAME(A.ID)) AS SEMENTE,"
            lclCodigoSql = lclCodigoSql & " IDENT_INCR(OBJECT_NAME(A.ID)) As INCREMENTO"
            ' Rows of type sysname are filtered out because that type shares its xtype with
            ' nvarchar, and the join on xtype would otherwise produce a second row per column.
            lclCodigoSql = lclCodigoSql & " FROM SYSCOLUMNS   A INNER JOIN SYSTYPES B ON A.XTYPE = B.XTYPE, SYSOBJECTS C"
            lclCodigoSql = lclCodigoSql & " Where A.ID = C.ID "
            lclCodigoSql = lclCodigoSql & " AND C.xtype = 'U'"
            lclCodigoSql = lclCodigoSql & " AND B.name <> 'sysname'"
            lclCodigoSql = lclCodigoSql & " AND " & funMontaRelacaoTabelasExcluidas("C", "NAME")
            lclCodigoSql = lclCodigoSql & " ORDER BY 'hex values', c.name "

            lclRegistrosODBC = New RecordSetFinanceira
            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()

            lclValidaPrimaryKey = False
            lclCodigoSqlCampos = ""
            ' Starts the current-table marker at the first row so the first iteration does not
            ' flush an empty table.
            lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
            lclRegistrosProcessados = 0

            'Criando Estrutura da Tabela:
            While lclRegistrosODBC.EOF = False

                VB6Methods.DoEvents6()

                ' A new table name means the previous table's columns are complete and are emitted
                ' as one CREATE TABLE.
                If lclTabelaAnterior <> lclRegistrosODBC.Item("Tabela") Then

                    lclCodigoSqlCampos = Trim$(lclCodigoSqlCampos)
                    ' Each column line ends in ",", CR and LF; Trim$ removes only spaces, so
                    ' cutting three characters drops the final comma and newline. For example,
                    ' "[Id] [int] NOT NULL ," plus newline becomes "[Id] [int] NOT NULL ", and ")
                    ' ON [PRIMARY]" is then appended.
                    lclCodigoSqlCampos = Mid$(lclCodigoSqlCampos, 1, VB6Methods.Len6(lclCodigoSqlCampos) - 3)
                    ' Despite its name, lclValidaPrimaryKey marks a table with a text, ntext or
                    ' image column, and only then is TEXTIMAGE_ON added.
                    lclCodigoSqlCampos = lclCodigoSqlCampos & ") ON [PRIMARY]" & If(lclValidaPrimaryKey, " TEXTIMAGE_ON [PRIMARY]", "")
                    lclCodigoSqlCampos = "CREATE TABLE [dbo].[" & lclTabelaAnterior & "] (" & lclCodigoSqlCampos

                    If funExecutaSQL(lclCodigoSqlCampos, lclCodigoSession, parNomeBanco, lclTotalRegistrosIndice, 0, lclRegistrosProcessados, 0) = False Then
                        funCriaEstruturaDatabase = False
                        Exit Function
                    End If

                    ' Resets the marker, column list and text flag for the table that starts on
                    ' the current row.
                    lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
                    lclCodigoSqlCampos = ""
                    lclValidaPrimaryKey = False

                End If

                'Obtendo Nomes dos Campos: Validar Und.
                lclNomeCampo = lclRegistrosODBC.Item("Campo")
                ' EHNULO is 'N' when the source column is not nullable.
                lclCodigonull = If(lclRegistrosODBC.Item("EHNULO") = "N", "NOT NULL", "NULL")
                lclTipoDado = lclRegistrosODBC.Item("TIPODADO")
                ' A null length is treated as "0".
                If IsNull(lclRegistrosODBC.Item("TAMANHOMAXIMO")) Then
                    lclValorTamanho = "0"
                Else
                    lclValorTamanho = lclRegistrosODBC.Item("TAMANHOMAXIMO")
                End If

                ' The catalog reports varchar(max) with length -1, so that value becomes the word
                ' max, giving "[varchar] (max)".
                If lclTipoDado = "varchar" AndAlso lclValorTamanho = "-1" Then
                    lclValorTamanho = "max"
                End If

                'Formando Codigo SQL.
                If lclTipoDado = "varchar" Or lclTipoDado = "char" Or lclTipoDado = "nvarchar" Then

                    ' A size is written only for varchar, char and nvarchar; every other type is
                    ' written with no size.
                    lclCodigoSqlCampos = lclCodigoSqlCampos & ControlChars.Tab & "[" & lclNomeCampo & "] [" _
                                        & lclTipoDado & "] (" & lclValorTamanho & ") " & lclCodigonull & " ," & vbNewLine

                ElseIf lclRegistrosODBC.Item("EHIDENTITY") = "S" Then

                    ' Identity columns carry the table's IDENT_SEED and IDENT_INCR values. With
                    ' seed 1 and increment 1 this gives "[Id] [int] IDENTITY (1, 1) NOT NULL ,".
                    lclCodigoSqlCampos = lclCodigoSqlCampos & ControlChars.Tab _
                                       & "[" & lclNomeCampo & "] [" & lclTipoDado _
                                       & "] IDENTITY (" _
                                       & lclRegistrosODBC.Item("SEMENTE") & ", " & lclRegistrosODBC.Item("INCREMENTO") & ") " & lclCodigonull & " ," & vbNewLine

                Else

                    lclCodigoSqlCampos = lclCodigoSqlCampos & ControlChars.Tab & "[" & lclNomeCampo & "] [" _
                                        & lclTipoDado & "] " & lclCodigonull & " ," & vbNewLine

                End If

                ' Sets the flag that adds TEXTIMAGE_ON when the table is emitted.
                If lclTipoDado = "text" OrElse lclTipoDado = "ntext" OrElse lclTipoDado = "image" Then
                    lclValidaPrimaryKey = True
                End If

                lclRegistrosODBC.MoveNext()

            End While

            lclRegistrosODBC = Nothing

            ' The loop flushes only on a table change, so the last table's columns are emitted
            ' here.
            lclCodigoSqlCampos = Trim$(lclCodigoSqlCampos)
            lclCodigoSqlCampos = Mid$(lclCodigoSqlCampos, 1, VB6Methods.Len6(lclCodigoSqlCampos) - 3)
            lclCodigoSqlCampos = lclCodigoSqlCampos & ") ON [PRIMARY]" & If(lclValidaPrimaryKey, " TEXTIMAGE_ON [PRIMARY]", "")
            lclCodigoSqlCampos = "CREATE TABLE [dbo].[" & lclTabelaAnterior & "] (" & lclCodigoSqlCampos

            If funExecutaSQL(lclCodigoSqlCampos, lclCodigoSession, parNomeBanco, lclTotalRegistrosIndice, 0, lclRegistrosProcessados, 0) = False Then
                funCriaEstruturaDatabase = False
                Exit Function
            End If

            'Criando PRIMARY KEY, UNIQUEKEY, FORENIGN KEY E NOT NULL
            lclCodigoSql = "SELECT DISTINCT a.constraint_name"
            ' Counts the distinct clustered and nonclustered key constraint names, which is the
            ' progress total for the constraint phase.
            lclCodigoSql = lclCodigoSql + "   FROM information_schema.key_column_usage a"
            lclCodigoSql = lclCodigoSql + "  INNER JOIN sys.objects b ON b.name = a.table_name"
            lclCodigoSql = lclCodigoSql + "  INNER JOIN sys.indexes c ON c.object_id = b.object_id AND a.constraint_name = c.name"
            lclCodigoSql = lclCodigoSql + "  WHERE ( c.type_desc = 'CLUSTERED' OR c.type_desc = 'NONCLUSTERED' )"
            lclCodigoSql = lclCodigoSql + "    AND " & funMontaRelacaoTabelasExcluidas("A", "TABLE_NAME")

            lclRegistrosODBC = New RecordSetFinanceira
            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()

            ' RecordCount of the distinct names becomes the constraint progress total.
            lclTotalRegistrosConstraint = lclRegistrosODBC.RecordCount
            lclRegistrosODBC = Nothing

            'Criando Estrutura da Tabela:
            lclCodigoSql = "SELECT A.CONSTRAINT_NAME NOMECONSTRAINT, A.TABLE_NAME TABELA, A.COLUMN_NAME CAMPO, "
            ' One row per constraint column, ordered by table, constraint and ordinal position, so
            ' each constraint's columns arrive together and in key order.
            lclCodigoSql = lclCodigoSql & " CONVERT(binary(5),A.TABLE_NAME) 'hex values', C.type_desc AS TIPO, c.is_primary_key, c.is_unique "
            lclCodigoSql = lclCodigoSql & " FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE  A INNER JOIN sys.objects B ON B.name = A.TABLE_NAME"
            lclCodigoSql = lclCodigoSql & " INNER JOIN Sys.Indexes C ON C.object_id = B.object_id  AND A.CONSTRAINT_NAME = C.name"
            lclCodigoSql = lclCodigoSql & " WHERE (c.type_desc = 'CLUSTERED' OR c.type_desc = 'NONCLUSTERED')"
            lclCodigoSql = lclCodigoSql & "   AND " & funMontaRelacaoTabelasExcluidas("A", "TABLE_NAME")
            lclCodigoSql = lclCodigoSql & " ORDER BY 'hex values',  A.TABLE_NAme , A.CONSTRAINT_NAME , A.ORDINAL_POSITION"

            lclRegistrosODBC = New RecordSetFinanceira
            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()

            lclCodigoSqlCampos = ""
            ' Starts the table, constraint and index-type markers from the first row.
            lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
            lclConstraint = lclRegistrosODBC.Item("NOMECONSTRAINT")
            lclTipoConstraint = lclRegistrosODBC.Item("Tipo")
            lclRegistrosProcessados = 0

            'Criando Estrutura da Tabela:
            While lclRegistrosODBC.EOF = False

                ' A change of table or constraint name closes the pending constraint.
                If lclTabelaAnterior <> lclRegistrosODBC.Item("Tabela") Or lclConstraint <> lclRegistrosODBC.Item("NOMECONSTRAINT") Then

                    lclCodigoSqlCampos = Trim$(lclCodigoSqlCampos)
                    lclCodigoSqlCampos = Mid$(lclCodigoSqlCampos, 1, VB6Methods.Len6(lclCodigoSqlCampos) - 3)
                    lclCodigoSqlCampos = lclCodigoSqlCampos & ")  ON [PRIMARY] "
                    ' The key flags read on the previous row belong to the constraint being
                    ' closed, because they are refreshed only after this test. A bit value read
                    ' into a Short gives -1 for true. For example, PK_Cliente clustered on Id
                    ' gives "ALTER TABLE [dbo].[Cliente] WITH NOCHECK ADD CONSTRAINT [PK_Cliente]
                    ' PRIMARY KEY  CLUSTERED ( [Id])  ON [PRIMARY]".
                    lclCodigoSqlCampos = "ALTER TABLE [dbo].[" & lclTabelaAnterior & "] WITH NOCHECK ADD CONSTRAINT [" _
                                        & lclConstraint & "]" & If(lclPrimaryKey = -1, " PRIMARY KEY ", " ") _
                                        & If(lclPrimaryKey = 0 And lclUnique = -1, " UNIQUE ", " ") _
                                        & lclTipoConstraint & " ( " & lclCodigoSqlCampos
                    If funExecutaSQL(lclCodigoSqlCampos, lclCodigoSession, parNomeBanco, lclTotalRegistrosConstraint, 1, lclRegistrosProcessados, 0) = False Then
                        funCriaEstruturaDatabase = False
                        Exit Function
                    End If

                    lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
                    lclConstraint = lclRegistrosODBC.Item("NOMECONSTRAINT")
                    lclTipoConstraint = lclRegistrosODBC.Item("Tipo")

                    lclCodigoSqlCampos = ""

                End If

                ' Each key column is added with a trailing comma and newline, which the
                ' three-character cut removes at flush time.
                lclCodigoSqlCampos = lclCodigoSqlCampos & ControlChars.Tab & ControlChars.Tab & "[" & lclRegistrosODBC.Item("Campo") & "]," & vbNewLine

                ' Read after the flush test so that, at the next change, these flags still
                ' describe the constraint that just ended.
                lclPrimaryKey = lclRegistrosODBC.Item("is_primary_key")
                lclUnique = lclRegistrosODBC.Item("is_unique")
                lclRegistrosODBC.MoveNext()

            End While

            lclRegistrosODBC = Nothing

            lclCodigoSqlCampos = Trim$(lclCodigoSqlCampos)
            ' Emits the last constraint, which the loop does not flush itself.
            lclCodigoSqlCampos = Mid$(lclCodigoSqlCampos, 1, VB6Methods.Len6(lclCodigoSqlCampos) - 3)
            lclCodigoSqlCampos = lclCodigoSqlCampos & ")  ON [PRIMARY] "
            lclCodigoSqlCampos = "ALTER TABLE [dbo].[" & lclTabelaAnterior & "] WITH NOCHECK ADD CONSTRAINT [" _
                                & lclConstraint & "]" & If(lclPrimaryKey = -1, " PRIMARY KEY ", " ") _
                                & If(lclPrimaryKey = 0 And lclUnique = -1, " UNIQUE ", " ") _
                                & lclTipoConstraint & " ( " & lclCodigoSqlCampos

            If funExecutaSQL(lclCodigoSqlCampos, lclCodigoSession, parNomeBanco, lclTotalRegistrosConstraint, 1, lclRegistrosProcessados, 0) = False Then
                funCriaEstruturaDatabase = False
                Exit Function
            End If

            'Criando DEFAULT (NÃO É POSSÍVEL ROTINA DE ROLLBACK)
            lclCodigoSql = "SELECT Tabela, CONVERT(binary(5),TABELA) 'hex values', Campo,  ValorPadrao, Indice,  EhUnique,"
            ' The inner select lists every column that has a default, with Tipo fixed to
            ' 'EhDefault'. OrdemGeracao is therefore 0 and Indice is empty for every row, and the
            ' outer filter applies to the derived table's Tabela column.
            lclCodigoSql = lclCodigoSql & " (CASE WHEN Tipo = 'EhIndice' THEN 1 ELSE 0 END) AS OrdemGeracao"
            lclCodigoSql = lclCodigoSql & " FROM("

            lclCodigoSql = lclCodigoSql & " SELECT ConstraintDefault.TABLE_NAME AS Tabela, ConstraintDefault.COLUMN_NAME As Campo, ConstraintDefault.COLUMN_DEFAULT AS ValorPadrao, 'EhDefault' As Tipo,"
            lclCodigoSql = lclCodigoSql & " '' As Indice, ConstraintDefault.ORDINAL_POSITION As OrdemCampo, '' As EhUnique"
            lclCodigoSql = lclCodigoSql & " FROM INFORMATION_SCHEMA.Columns ConstraintDefault"
            lclCodigoSql = lclCodigoSql & " WHERE ConstraintDefault.COLUMN_DEFAULT Is Not Null"

            lclCodigoSql = lclCodigoSql & " ) AS TABELA"
            lclCodigoSql = lclCodigoSql & "  WHERE " & funMontaRelacaoTabelasExcluidas("TABELA", "Tabela")
            lclCodigoSql = lclCodigoSql & " Order By 'hex values', Tabela, Indice, OrdemGeracao, OrdemCampo"

            lclRegistrosODBC = New RecordSetFinanceira
            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()

            ' Each default row produces one statement, so the row count is the progress total.
            lclTotalRegistrosConstraint = lclRegistrosODBC.RecordCount
            lclSql = ""

            'Acrescentando valores wbastos para não haver repetição de nome de constraint.
            lclValeuLong = Second(TimeOfDay) * 2
            lclRegistrosProcessados = 0
            lclTabelaAnterior = ""

            While lclRegistrosODBC.EOF = False

                ' COLUMN_DEFAULT is used verbatim as stored by the server, for example ((0)),
                ' after the DEFAULT keyword.
                lclDefault = lclRegistrosODBC.Item("VALORPADRAO")

                'Chamando rotina para obter código hexadecimal.
                lclHexValues = funRetornaHexadecimal(lclValeuLong)
                lclValeuLong = lclValeuLong + 1
                lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
                lclNomeCampo = lclRegistrosODBC.Item("Campo")
                lclNome = lclRegistrosODBC.Item("Campo")
                lclTipoDado = lclRegistrosODBC.Item("Tabela")
                ' Shortens lclTabelaAnterior and lclNomeCampo in place. lclTipoDado and lclNome
                ' keep the full table and column names for the ALTER target and the FOR clause.
                subMontaNomeConstraintDefault(lclTabelaAnterior, lclNomeCampo)
                lclSql = Trim$("ALTER TABLE [dbo].[" & Trim$(lclTipoDado) & "] ADD ")
                ' The name is DF__, the shortened table with only its first letter upper-case, the
                ' shortened column and the eight-character suffix. For example, table MOVIMENTO,
                ' column VALOR and suffix 1A2B3C4D give DF__Movimento__VALOR__1A2B3C4D.
                lclSql = lclSql & " CONSTRAINT [DF__" & UCase$(Left(lclTabelaAnterior, 1)) & LCase(Right(lclTabelaAnterior, VB6Methods.Len6(lclTabelaAnterior) - 1)) & "__" & lclNomeCampo & "__" & lclHexValues & "] DEFAULT " _
                        & lclDefault & " FOR [" & lclNome & "]"

                ' Any failure stops the run; defaults already added on the new database stay in
                ' place, as the source comment about rollback notes.
                If funExecutaSQL(lclSql, lclCodigoSession, parNomeBanco, lclTotalRegistrosConstraint, 2, lclRegistrosProcessados, 0) = False Then
                    funCriaEstruturaDatabase = False
                    Exit Function
                End If

                lclRegistrosODBC.MoveNext()

            End While

            lclRegistrosODBC = Nothing

            'Criando Indices da Tabela:
            lclCodigoSql = " SELECT"
            ' One row per column of each non-primary-key index on user tables, with its uniqueness
            ' flag, ordered by table, index and column id so each index's columns arrive together.
            lclCodigoSql = lclCodigoSql & " Tabela.name AS Tabela, Coluna.name AS Campo, '0' As ValorPadrao, 'EhIndice' AS Tipo,"
            lclCodigoSql = lclCodigoSql & " Indice.name AS Indice, Coluna.column_id AS OrdemCampo,"
            lclCodigoSql = lclCodigoSql & " CASE WHEN Indice.is_unique = 1 THEN 'S' ELSE 'N' END AS EhUnique"
            lclCodigoSql = lclCodigoSql & " FROM sys.tables Tabela INNER JOIN sys.columns Coluna on Tabela.object_id = Coluna.object_id"
            lclCodigoSql = lclCodigoSql & " INNER JOIN sys.indexes Indice on Indice.object_id = Coluna.object_id  AND Indice.is_primary_key = 0"
            lclCodigoSql = lclCodigoSql & " INNER JOIN sys.index_columns Indice_coluna on Indice.index_id  = Indice_coluna.index_id AND Indice_coluna.object_id = Indice.object_id AND Coluna.column_id = Indice_coluna.column_id"
            lclCodigoSql = lclCodigoSql & "  WHERE " & funMontaRelacaoTabelasExcluidas("TABELA", "name") & " "
            lclCodigoSql = lclCodigoSql & " Order By Tabela, Indice, OrdemCampo"

            lclRegistrosODBC = New RecordSetFinanceira
            lclRegistrosODBC.setSQLDB(lclCodigoSql, Nothing, parDataBaseOrigem, enuPlataforma.SQLServer)
            lclRegistrosODBC.Exec()

            lclTotalRegistrosIndice = lclRegistrosODBC.RecordCount
            lclCodigoSqlAux = ""
            lclValeuLong = Second(TimeOfDay) * 2
            lclRegistrosProcessados = 0
            lclNomeCampo = ""

            ' An empty result skips the index phase entirely.
            If lclRegistrosODBC.EOF = False Then
                lclIndice = lclRegistrosODBC.Item("Indice")
                lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")

                While Not lclRegistrosODBC.EOF

                    lclUniqueAtualIndice = lclRegistrosODBC.Item("Indice")

                    ' Rows of indexes whose name contains idx_infra add no columns and trigger no
                    ' flush.
                    If InStr(1, lclUniqueAtualIndice, "idx_infra") = 0 Then

                        ' On the first row the markers equal the row, so nothing is flushed until
                        ' the index or table changes.
                        If lclIndice <> lclRegistrosODBC.Item("Indice") Or lclTabelaAnterior <> lclRegistrosODBC.Item("Tabela") Then

                            ' The flag comes from the previous row, which belongs to the index
                            ' being closed.
                            lclUniqueIndice = (lclUniqueIndiceAnterior = "S")
                            lclCodigoSqlAux = lclNomeCampo

                            ' For example, index IX_A on T over [X] and [Y] with flag 'S' gives "
                            ' CREATE UNIQUE INDEX [IX_A] ON [dbo].[T]([X],[Y]) ON [PRIMARY]".
                            lclCodigoSqlAux = " CREATE " & If(lclUniqueIndice, "UNIQUE", "") & " INDEX [" & lclIndice & "] ON [dbo].[" & lclTabelaAnterior & "](" & lclCodigoSqlAux & ") ON [PRIMARY]"

                            ' Passing 128 makes a failed CREATE INDEX count as success, so the
                            ' loop carries on.
                            If funExecutaSQL(lclCodigoSqlAux, lclCodigoSession, parNomeBanco, lclTotalRegistrosIndice, 2, lclRegistrosProcessados, 128) = False Then
                                funCriaEstruturaDatabase = False
                                Exit Function
                            End If

                            lclNomeCampo = ""

                        End If

                        lclTabelaAnterior = lclRegistrosODBC.Item("Tabela")
                        lclIndice = lclRegistrosODBC.Item("Indice")
                        ' Builds the bracketed, comma-separated column list, starting without a
                        ' comma after each flush.
                        lclNomeCampo = If(lclNomeCampo = "", lclNomeCampo, lclNomeCampo & ",") & "[" & lclRegistrosODBC.Item("Campo") & "]"
                        lclUniqueIndiceAnterior = lclRegistrosODBC.Item("EhUnique")

                    End If

                    lclRegistrosODBC.MoveNext()

                End While

                ' Emits the index still pending after the loop, using the same idx_infra test
                ' applied to the last row read.
                If InStr(1, lclUniqueAtualIndice, "idx_infra") = 0 Then

                    lclUniqueIndice = (lclUniqueIndiceAnterior = "S")
                    lclCodigoSqlAux = lclNomeCampo

                    lclCodigoSqlAux = " CREATE " & If(lclUniqueIndice, "UNIQUE", "") & " INDEX [" & lclIndice & "] ON [dbo].[" & lclTabelaAnterior & "](" & lclCodigoSqlAux & ") ON [PRIMARY]"
                    If funExecutaSQL(lclCodigoSqlAux, lclCodigoSession, parNomeBanco, lclTotalRegistrosIndice, 2, lclRegistrosProcessados, 128) = False Then
                        funCriaEstruturaDatabase = False
                        Exit Function
                    End If

                End If

            End If

            'Criando FORIGEN KEY
            If CriarForeigntKeyDataBaseNova(parDataBaseOrigem, lclCodigoSession) = False Then
                ' Foreign keys come after every table and key constraint exists because they
                ' reference other tables' keys. A failure here stops the run before checks are
                ' added.
                funCriaEstruturaDatabase = False
                Exit Function
            End If

            'Criando CHECKS
            If CriarChecksDataBaseNova(parDataBaseOrigem, lclCodigoSession) = False Then
                funCriaEstruturaDatabase = False
                Exit Function
            End If

            lclRegistrosODBC = Nothing

            funCriaEstruturaDatabase = True

        Catch ex As Exception
            ' Return Nothing in a Boolean function yields False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            ' Runs on every exit path, including each early Exit Function above, so the separate
            ' session is always closed when it was opened.
            If lclCodigoSession IsNot Nothing Then
                lclCodigoSession.Close()
            End If
        End Try


    End Function

    ''' <summary>
    ''' Reads foreign-key column pairs from the source and groups them by constraint name. It then
    ''' adds one FOREIGN KEY constraint per group on the target inside supBeginTrans and
    ''' supCommitTrans, calling supRollback on the first failure. If the catalog query fails, it
    ''' returns False before any transaction starts.
    ''' </summary>
    Private Function CriarForeigntKeyDataBaseNova(parDataBaseOrigem As VBLibrary.DAODatabase, parDatabaseDestino As VBLibrary.DAODatabase) As Boolean
        Dim lcl_ValoresFK As New Dictionary(Of String, List(Of clsColunasFK))
        Dim lclCodigoSQL As VBLibrary.AutoStringBuilder
        Dim lclRegistrosODBC As VBLibrary.DAORecordset
        Try

            If supConsultaSQL(" SELECT DISTINCT a.NAME                               AS FK" _
                            & "      ,c.NAME                                       AS TABELA" _
                            & "      ,Col_name(b.parent_object_id, b.parent_column_id)    AS COLUNA" _
                            & "      ,d.NAME                                       AS REFERENCIA" _
                            & "      ,Col_name(b.referenced_object_id, b.referenced_column_id)AS COLUNA_REFERENCIADA" _
                            & "      ,b.constraint_column_id   AS ORDENAR_FK" _
                            & " FROM sys.foreign_keys a" _
                            & "      INNER JOIN sys.foreign_key_columns b" _
                            & "              ON b.constraint_object_id = a.object_id" _
                            & "      INNER JOIN sys.Objects c" _
                            & "              ON c.object_id = b.parent_object_id" _
                            & "      INNER JOIN sys.Objects d" _
                            & "              ON d.object_id = b.referenced_object_id" _
                            & " WHERE " & funMontaRelacaoTabelasExcluidas("C", "NAME") _
                            & " ORDER BY FK,ORDENAR_FK", 512, parDataBaseOrigem, lclRegistrosODBC) = False Then Return False

            supBeginTrans()

            While Not (lclRegistrosODBC.EOF)
                ' Rows arrive ordered by FK and column id, so each list keeps the key columns in
                ' position and the FOREIGN KEY and REFERENCES lists stay aligned.
                If Not lcl_ValoresFK.ContainsKey(lclRegistrosODBC.Item("FK").Value) Then
                    lcl_ValoresFK.Add(lclRegistrosODBC.Item("FK").Value, New List(Of clsColunasFK))
                End If

                Dim lc_InfoFK As New clsColunasFK

                lc_InfoFK.FK = lclRegistrosODBC.Item("FK").Value
                lc_InfoFK.TABELA = lclRegistrosODBC.Item("TABELA").Value
                lc_InfoFK.COLUNA = lclRegistrosODBC.Item("COLUNA").Value
                lc_InfoFK.REFERENCIA = lclRegistrosODBC.Item("REFERENCIA").Value
                lc_InfoFK.COLUNA_REFERENCIADA = lclRegistrosODBC.Item("COLUNA_REFERENCIADA").Value

                lcl_ValoresFK.Item(lc_InfoFK.FK).Add(lc_InfoFK)
                lclRegistrosODBC.MoveNext()
            End While

            ' Takes each group by position from the dictionary's Values.
            For lcl_ListaFK As Integer = 0 To lcl_ValoresFK.Count - 1
                Dim lcl_ListasFK As List(Of clsColunasFK) = lcl_ValoresFK.Values(lcl_ListaFK) 'Ajuste feito em 20-11-2021 pois estava parando nas 4 primeiras chaves estrangeiras
                lclCodigoSQL = New VBLibrary.AutoStringBuilder
                ' Table, constraint and referenced table come from the first entry, as they are
                ' shared by all rows of one key. For example, columns A→Id1 and B→Id2 give FOREIGN
                ' KEY (A,B) REFERENCES [Ref](Id1,Id2), with the column names unbracketed.
                lclCodigoSQL = $"  ALTER TABLE [{lcl_ListasFK(0).TABELA}]" _
                             & $" ADD Constraint [{lcl_ListasFK(0).FK}]" _
                             & $" FOREIGN KEY ({String.Join(",", (From inlocListaFK As clsColunasFK In lcl_ListasFK Select (inlocListaFK.COLUNA)))})" _
                             & $" REFERENCES [{lcl_ListasFK(0).REFERENCIA}]" _
                             & $"({String.Join(",", (From inlocListaFK As clsColunasFK In lcl_ListasFK Select (inlocListaFK.COLUNA_REFERENCIADA)))})"

                ' The first failed statement rolls back and returns False, so the remaining keys
                ' are not attempted.
                If supExecutaSQL(lclCodigoSQL, 512, parDatabaseDestino) = False Then
                    supRollback()
                    Return False
                End If
            Next

            supCommitTrans()
            Return True
        Catch ex As Exception
            ' Errors are shown in a message box with the translated Err text, then rolled back.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            supRollback()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies each check constraint from the source as one ALTER TABLE ... CHECK on the target
    ''' inside a transaction. It uses the same rollback-on-first-failure pattern as the foreign
    ''' keys. The CAST to VARCHAR(1000) limits the definition text read to 1000 characters.
    ''' </summary>
    Private Function CriarChecksDataBaseNova(parDataBaseOrigem As VBLibrary.DAODatabase, parDatabaseDestino As VBLibrary.DAODatabase) As Boolean
        Dim lclCodigoSQL As VBLibrary.AutoStringBuilder
        Dim lclRegistrosODBC As VBLibrary.DAORecordset
        Try
            If supConsultaSQL(" SELECT DISTINCT b.NAME                               AS CK" _
                            & "      ,c.NAME                                       AS TABELA" _
                            & "      ,CAST(b.definition AS VARCHAR(1000))          AS DEFINITION" _
                            & " FROM sys.check_constraints b " _
                            & "      INNER JOIN sys.Objects c" _
                            & "              ON c.object_id = b.parent_object_id" _
                            & " WHERE " & funMontaRelacaoTabelasExcluidas("C", "NAME"), 512, parDataBaseOrigem, lclRegistrosODBC) = False Then Return False

            supBeginTrans()

            While Not (lclRegistrosODBC.EOF)
                lclCodigoSQL = New VBLibrary.AutoStringBuilder
                ' The stored definition already has its own parentheses, so ([Valor]>(0)) becomes
                ' CHECK (([Valor]>(0))).
                lclCodigoSQL = $"  ALTER TABLE [{lclRegistrosODBC.Item("TABELA").Value}]" _
                      & $" ADD Constraint [{lclRegistrosODBC.Item("CK").Value}]" _
                      & $" CHECK ({lclRegistrosODBC.Item("DEFINITION").Value})"

                If supExecutaSQL(lclCodigoSQL, 512, parDatabaseDestino) = False Then
                    supRollback()
                    Return False
                End If
                lclRegistrosODBC.MoveNext()
            End While

            supCommitTrans()
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            supRollback()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Drops the database only when DataBaseExiste finds it, so a missing database counts as
    ''' success. The name is concatenated unquoted and the statement runs on glbDatabaseMvtoODBC.
    ''' </summary>
    Private Function funApagaArquivoDataBase(ByVal parNomeBanco As String) As Boolean

        If DataBaseExiste(parNomeBanco) Then
            If Not supCreateRecordset("DROP DATABASE " & parNomeBanco, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.SomenteExecutarNaConexao, glbPlataforma) Then
                funApagaArquivoDataBase = False
                Exit Function
            End If
        End If

        funApagaArquivoDataBase = True

    End Function


    ''' <summary>
    ''' Reads the collation of the database named glbPrefixoSql &amp; "CPE" &amp; glbExercicio,
    ''' taken from the globals rather than from the parameter. For example, prefix P and exercise 7
    ''' give PCPE7. It then drops parNomeBanco and creates it with that collation.
    ''' </summary>
    Public Function CriaArquivoDataBase(ByVal parNomeBanco As String) As Boolean

        '--------------------------------------------------------------------------------------------------------
        'Observacoes:
        'Na rotina CreaDataBase esta sendo incluida a clausula 'MODEL' a qual foi necessária para 
        'forçar a criação com o conjunto de caracteres LATIN, pois estava ocorrendo para instalações
        'cujo sistema operacional era inglês que qualquer digitação de letra alfanumérica com 
        'acentuação nos programas do sistema financeiro gerava erro indevido na inclusão do banco.
        'A cláusula model está forçando o tipo de collation do modelo MSDB para Latin.
        '--------------------------------------------------------------------------------------------------------
        Dim psCollation As String = ""
        Dim lclRegistros As New RecordSetFinanceira

        lclRegistros.setSQL("select coalesce(collation_name,'') Collation from  master.sys.databases where name =" & (glbPrefixoSql & "CPE" & glbExercicio).ToSqlComString(), enuBancoFinanceira.CPMOVTO)
        ' A failed collation query returns False before anything is dropped.
        If lclRegistros.Exec() = False Then : Return False : End If

        ' With no matching row, or a null collation turned into an empty string by coalesce, the
        ' COLLATE clause is omitted and the server default applies.
        If lclRegistros.EOF = False Then psCollation = lclRegistros.Item("Collation")

        'Apagando Banco Existente
        If funApagaArquivoDataBase(parNomeBanco) = False Then
            ' The drop must succeed before CREATE DATABASE, or the create would collide with the
            ' existing name.
            CriaArquivoDataBase = False
            Exit Function
        End If

        'Criando Banco.
        If supExecutaSQL("CREATE DATABASE " & parNomeBanco & If(psCollation <> "", " COLLATE " & psCollation, ""), 512, glbDatabaseMvtoODBC) = False Then
            CriaArquivoDataBase = False
            Exit Function
        End If

        CriaArquivoDataBase = True


    End Function


    ''' <summary>
    ''' Builds an eight-character suffix. Hex of (month + year + day) × random × parNumeroGeracao ×
    ''' random × 1000 is padded or cut to eight characters. Rnd with a positive argument gives the
    ''' next number in the sequence, and with 0 it repeats the last one.
    ''' </summary>
    Private Function funRetornaHexadecimal(ByVal parNumeroGeracao As Integer) As String
        Dim lclMes As Integer
        Dim lclAno As Integer
        Dim lclDia As Integer
        Dim lclNumeroDiminuido As Double
        Dim lclAuxiliarHexa As String
        Dim lclAuxiliarHexa2 As String

        lclMes = Month(Today)
        lclAno = Year(Today)
        lclDia = Day(Today)

        lclNumeroDiminuido = Rnd(Second(TimeOfDay))
        lclNumeroDiminuido = lclNumeroDiminuido * parNumeroGeracao

        lclAuxiliarHexa2 = Hex((lclMes + lclAno + lclDia) * (lclNumeroDiminuido * Rnd(parNumeroGeracao)) * 1000)
        lclAuxiliarHexa = ""

        ' Hex returns at least one character. A shorter result is padded with the leading
        ' characters of hour + minute + second formatted to seven digits. For example, "3F2A" at
        ' 10:20:30 (sum 60, "0000060") becomes "3F2A0000".
        If VB6Methods.Len6(lclAuxiliarHexa2) < 8 Then
            lclAuxiliarHexa = Left$(VB6Methods.Format6(Hour(TimeOfDay) + Minute(TimeOfDay) + Second(TimeOfDay), "0000000", 0, 0), VB6Methods.Len6("00000000") - VB6Methods.Len6(lclAuxiliarHexa2))
            lclAuxiliarHexa2 = lclAuxiliarHexa2 & lclAuxiliarHexa
        Else
            lclAuxiliarHexa2 = Left$(lclAuxiliarHexa2, 8)
        End If

        Return lclAuxiliarHexa2

    End Function

    ''' <summary>
    ''' Shortens the table and column names in place for use in default-constraint names, aiming at
    ''' a combined 14 characters split 9 and 5. The shorter name is kept whole when it is below its
    ''' share, and the other absorbs the excess.
    ''' </summary>
    Private Sub subMontaNomeConstraintDefault(ByRef parTabela As String, ByRef parCampo As String)

        Dim lclTamanhoAtual As Integer
        Dim lclTamanhoCampo As Integer
        Dim lclTamanhoTabela As Integer
        Dim lclDiferente As Integer
        Dim lclDiferente2 As Integer

        lclTamanhoCampo = VB6Methods.Len6(parCampo)
        lclTamanhoTabela = VB6Methods.Len6(parTabela)

        'TamanhoTotal Atual
        lclTamanhoAtual = lclTamanhoCampo + lclTamanhoTabela

        ''vamos verificar se o  nome atual é maior que 14
        If lclTamanhoAtual > 14 Then

            'caso seja maior que 14 temos que reduzir de alguem
            If lclTamanhoTabela > lclTamanhoCampo Then

                'verificar tamanhocampo é menor que 5
                If lclTamanhoCampo < 5 Then

                    'caso seja menor que cinco precisamos abater na tabela
                    'pegar diferenca para tamanho maximo
                    lclDiferente = lclTamanhoAtual - 14
                    lclDiferente2 = (lclTamanhoTabela - lclDiferente)
                    ' Column under five characters: only the table is cut so the total is 14. For
                    ' example, a 15-character table with ID (total 17) is cut to 12.
                    parTabela = Left(parTabela, lclDiferente2)

                Else
                    'caso o tamanho do campo seja maior do que 5 , vamos verificar os 2 tem mais que 9 de tamanho ?

                    If lclTamanhoTabela > 9 Then
                        ''caso sejam entao vamos cortar o que passou de cada um 
                        parTabela = Left(parTabela, 9)
                        ' Both are over their shares, so each is cut to its share.
                        parCampo = Left(parCampo, 5)
                    Else

                        ''caso o tamanho da tabela seja menor
                        ''vamos abater do campo
                        'pegar diferenca para tamanho maximo
                        lclDiferente = lclTamanhoAtual - 14
                        ' Table of nine or fewer characters: the column absorbs the excess. For
                        ' example, a 7-character table with a 10-character column (total 17)
                        ' leaves the column at 7.
                        lclDiferente2 = (lclTamanhoCampo - lclDiferente)
                        'cortar valor excedido
                        parCampo = Left(parCampo, lclDiferente2)
                    End If
                End If

            ElseIf lclTamanhoTabela < lclTamanhoCampo Then

                'verificar se o tamanhotabela é menor que 9
                If lclTamanhoTabela < 9 Then
                    'caso seja menor que 9 precisamos abater no campo
                    'pegar diferenca para tamanho maximo
                    lclDiferente = lclTamanhoAtual - 14
                    ' Table under nine characters: the column absorbs the excess. For example,
                    ' EMPENHO (7) with VALORTOTAL (10) keeps EMPENHO and cuts the column to
                    ' VALORTO.
                    lclDiferente2 = (lclTamanhoCampo - lclDiferente)
                    parCampo = Left(parCampo, lclDiferente2)
                Else
                    'caso o tamanho do campo seja maior do que 5 , vamos verificar os 2 tem mais que 9 de tamanho ?
                    If lclTamanhoCampo > 5 Then
                        ''caso sejam entao vamos cortar o que passou de cada um 
                        parCampo = Left(parCampo, 5)
                        ' For example, CONTRATOS (9) with DATAINICIO (10) gives CONTRATOS and
                        ' DATAI.
                        parTabela = Left(parTabela, 9)
                    Else
                        ''caso o tamanho do campo seja menor , vamos abater na tabela
                        'pegar diferenca para tamanho maximo
                        lclDiferente = lclTamanhoAtual - 14
                        lclDiferente2 = (lclTamanhoTabela - lclDiferente)
                        ' Column of five or fewer characters: the table absorbs the excess.
                        parTabela = Left(parTabela, lclDiferente2)

                    End If

                End If

            ElseIf lclTamanhoTabela = lclTamanhoCampo Then

                ' Equal lengths: below nine each, the column takes the cut. For example, two
                ' 8-character names (total 16) leave the column at 6; otherwise the cut is 9 and
                ' 5.
                If lclTamanhoTabela < 9 And lclTamanhoCampo > 5 Then
                    'pegar diferenca para tamanho maximo
                    lclDiferente = lclTamanhoAtual - 14
                    lclDiferente2 = (lclTamanhoCampo - lclDiferente)
                    parCampo = Left(parCampo, lclDiferente2)
                Else
                    parTabela = Left(parTabela, 9)
                    parCampo = Left(parCampo, 5)
                End If
            End If
        Else
            ' Totals of 14 or less are still cut to 9 and 5. For example, NF with NUMERO becomes
            ' NF and NUMER.
            parTabela = Left(parTabela, 9)
            parCampo = Left(parCampo, 5)
        End If

    End Sub
#Region "Estrutura classes/struces"
    ''' <summary>
    ''' One source row of a foreign key: constraint name, child table and column, and the referenced
    ''' table and column. CriarForeigntKeyDataBaseNova groups these by FK to build one statement per
    ''' key.
    ''' </summary>
    Public Class clsColunasFK
        Public FK As String
        Public COLUNA As String
        Public TABELA As String
        Public REFERENCIA As String
        Public COLUNA_REFERENCIADA As String
    End Class
#End Region

End Class
