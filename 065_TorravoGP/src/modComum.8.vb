' Maps the running program's name to the path of a compiled help file, and queries or maintains
' small tables in the company and work databases. subAtribuiArquivoHelp runs first and then calls
' subAtribuiHelpCom_eSocial, which can override the path it just set. The database routines share
' the global glbSQL, so each call overwrites the statement text left by the one before. The
' remaining routines return flags that callers use as gates: whether rows exist, whether user
' records exist, and whether a scratch table could be rebuilt.
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Module modComum

    ''' <summary>
    ''' Picks a help file for a module name and stores it in App6.HelpFile, then calls
    ''' subAtribuiHelpCom_eSocial, which assigns unconditionally and so wins for every name it
    ''' lists.
    ''' </summary>
    Public Sub subAtribuiArquivoHelp(Optional ByVal assemblyName As String = "")
        ' A blank, whitespace-only or omitted argument falls back to the executable name, so the
        ' match below is made against the running program.
        assemblyName = If(Not String.IsNullOrWhiteSpace(assemblyName), assemblyName, App6.EXEName)
        Select Case assemblyName.ToUpper
            Case "GPAL"
                ' The first three characters of a rooted path are its drive prefix, such as "C:\".
                ' If the current help file already starts with the same prefix as App6.Path, it is
                ' treated as a full path and left alone. Only a different prefix, such as a bare
                ' file name, is replaced.
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_Opcionais_AtoLegal.chm"
                End If
            Case "GPAV"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_Opcionais_AvaliacaodeDesempenho.chm"
                End If
            Case "GPCW"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_Opcionais_Contracheque.chm"
                End If
            Case "GPCONCURSOPUBLICO"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_Opcionais_Concurso.chm"
                End If
            Case "GPGERA"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_GeradordeArquivos.chm"
                End If
            Case "GPFD"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_FormatadordeDocumentos.chm"
                End If
            Case "GPMC"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_Opcionais_MargemConsignavel.chm"
                End If
            Case "GPTCRO"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    ' All the cases from here to GPTCMG and GPES0015 point at the same shared help
                    ' file. Only the case label differs among them.
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCRS"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCSP"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPINTEGRACAOCONTABIL"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPPARANAPREV"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCPE"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCPR"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GP14"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPMANAD"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GARBEBEX"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPSIPREV"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPES0048"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPEDUSOFT"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCMPA"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPTCMG"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPES0015"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulos_Especificos.chm"
                End If
            Case "GPESOCIAL"
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\Modulo_eSocial.chm"
                End If
            ' For unlisted names, the existing help file name is kept and the application folder
            ' is put in front of it. For example, Path "C:\Sist" and HelpFile "ajuda.chm" give
            ' "aju" against "C:\", so the result is "C:\Sist\ajuda.chm". A second call then sees
            ' matching prefixes and changes nothing.
            Case Else
                If Not Mid(App6.HelpFile, 1, 3) = Mid(App6.Path, 1, 3) Then
                    App6.HelpFile = App6.Path & "\" & App6.HelpFile
                End If
        End Select
        ' Passed in upper case because the second routine compares labels case-sensitively.
        subAtribuiHelpCom_eSocial(assemblyName.ToUpper)
    End Sub

    ''' <summary>
    ''' Assigns without the drive-prefix check, so for the names listed here it replaces whatever
    ''' the first routine chose. Names not listed, including all those handled above, leave
    ''' App6.HelpFile untouched.
    ''' </summary>
    Public Sub subAtribuiHelpCom_eSocial(ByVal nomeModulo As String)
        Select Case nomeModulo
            Case "GP",
                 "GPIG" : App6.HelpFile = $"{App6.Path}\GP_Principal.chm"
            Case "GPCS",
                 "GPEV",
                 "GPLT",
                 "GPVE",
                 "GPTB" : App6.HelpFile = $"{App6.Path}\Modulo_Parametrizacao.chm"
            Case "GPIC",
                 "GPRO",
                 "GPRM",
                 "GPRP",
                 "GPCB" : App6.HelpFile = $"{App6.Path}\Modulo_RotinasAnuaiseMensais.chm"
            Case "GPCT",
                 "GPCR",
                 "GPEE",
                 "GPTR",
                 "GPVA",
                 "GPPE" : App6.HelpFile = $"{App6.Path}\Modulo_Cadastro.chm"
            Case "GPMI",
                 "GPMV",
                 "GPTS",
                 "GPVT" : App6.HelpFile = $"{App6.Path}\Modulo_Movimento.chm"
            ' GPRE is a separate case but maps to the same file as the group above it.
            Case "GPPP" : App6.HelpFile = $"{App6.Path}\RegistrosSmt.chm"
            Case "GPCO" : App6.HelpFile = $"{App6.Path}\GP_Conversao.chm"
            Case "GP13",
                 "GPFE",
                 "GPFP",
                 "GPLI",
                 "GPPV" : App6.HelpFile = $"{App6.Path}\Modulo_CalculoPagamento.chm"
            Case "GPRE" : App6.HelpFile = $"{App6.Path}\Modulo_CalculoPagamento.chm"
        End Select
    End Sub

    ''' <summary>
    ''' Reads the organisation name from the first row of the named table. Only "Parametros" and
    ''' "Empresa" are matched, and the match is exact and case-sensitive. Any other value, or a
    ''' failed query, leaves the result as Nothing rather than "".
    ''' </summary>
    Public Function LeNomeEmpresa(ByVal Parametro As String) As String

        Dim rst As VBLibrary.DAORecordset

        ' Built before the branch, so glbSQL is overwritten even when the parameter matches
        ' neither table.
        glbSQL = "Select * from " & Parametro

        If Parametro = "Parametros" Then

            ' "Parametros" is read through the main database connection pair and returns the
            ' NmPrefeitura column.
            If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rst) Then

                If rst.RecordCount <> 0 Then
                    LeNomeEmpresa = rst("NmPrefeitura").Value
                Else
                    LeNomeEmpresa = ""
                End If

                rst.Close()

            End If

        ElseIf Parametro = "Empresa" Then

            ' "Empresa" is read through the company database pair instead and returns nmEmpresa.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rst) Then

                If rst.RecordCount <> 0 Then
                    LeNomeEmpresa = rst("nmEmpresa").Value
                Else
                    LeNomeEmpresa = ""
                End If

                rst.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' Verifica se existem registros na tabela COMPROVANTERENDIMENTOS_MODELOS para o ano informado
    ''' </summary>
    Public Function ModelosComprovanteRendimentosPadraoExiste(ByVal parAnoModelo As Short) As Boolean

        Dim rst As DAORecordset = Nothing

        ' A failed query counts as "exists" (True) and exits before the cleanup below. Callers
        ' therefore treat a query error the same as existing rows.
        ModelosComprovanteRendimentosPadraoExiste = False

        glbSQL = "SELECT ID FROM COMPROVANTERENDIMENTOS_MODELOS WHERE NR_ANO_COMPROVANTERENDIMENTOS = " & parAnoModelo

        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rst) Then
            ModelosComprovanteRendimentosPadraoExiste = True
            Exit Function
        End If

        If Not rst.EOF Then
            ModelosComprovanteRendimentosPadraoExiste = True
        End If

        rst.Close()

        'Recupera os modelos com campo null que existiram até o ano de 2018, efetuando apenas a exclusão dos registros (prj-485)
        If ModelosComprovanteRendimentosPadraoExisteNULO(2019) Then

            If ModelosComprovanteRendimentosPadraoDELETENULO(2019) Then

                ' After a successful delete, the result is forced to False even if the first query
                ' found rows for parAnoModelo. If the delete fails, the earlier result stands.
                ModelosComprovanteRendimentosPadraoExiste = False

            End If

        End If


    End Function

    ''' <summary>
    ''' Verifica se existe registros NULL do campo MD_MODELO_COMPROVANTERENDIMENTOS da tabela COMPROVANTERENDIMENTOS_MODELOS
    ''' </summary>
    Public Function ModelosComprovanteRendimentosPadraoExisteNULO(ByVal parAnoModelo As Short) As Boolean

        Dim rst As DAORecordset = Nothing

        ModelosComprovanteRendimentosPadraoExisteNULO = False

        glbSQL = "SELECT ID FROM COMPROVANTERENDIMENTOS_MODELOS WHERE NR_ANO_COMPROVANTERENDIMENTOS = " & parAnoModelo & " AND MD_MODELO_COMPROVANTERENDIMENTOS is null"

        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rst) Then
            ModelosComprovanteRendimentosPadraoExisteNULO = True
            Exit Function
        End If

        If Not rst.EOF Then
            ModelosComprovanteRendimentosPadraoExisteNULO = True
        End If

        rst.Close()


    End Function

    ''' <summary>
    ''' Deleta os registros NULL do campo MD_MODELO_COMPROVANTERENDIMENTOS da tabela COMPROVANTERENDIMENTOS_MODELOS
    ''' </summary>
    Public Function ModelosComprovanteRendimentosPadraoDELETENULO(ByVal parAnoModelo As Short) As Boolean

        ModelosComprovanteRendimentosPadraoDELETENULO = False

        glbSQL = "DELETE FROM COMPROVANTERENDIMENTOS_MODELOS WHERE NR_ANO_COMPROVANTERENDIMENTOS = " & parAnoModelo & " AND MD_MODELO_COMPROVANTERENDIMENTOS is null"

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            ModelosComprovanteRendimentosPadraoDELETENULO = False
        Else
            ModelosComprovanteRendimentosPadraoDELETENULO = True
        End If

    End Function

    ''' <summary>
    ''' Only the first row of SegurancaVerba is inspected. An empty table, or any first-row value
    ''' other than "N" in inGravouOk, returns True. A query that cannot run returns False.
    ''' </summary>
    Public Function Verifica_Seguranca_Verba() As Boolean

        Dim rst As DAORecordset = Nothing

        If Not supConsultaSQL("Select * from SegurancaVerba", 0, glbDatabaseEmpresaODBC, rst) Then
            Verifica_Seguranca_Verba = False
            Exit Function
        End If

        If Not rst.EOF Then
            ' The comparison is exact, so a lowercase "n" does not count as a failed save.
            If rst("inGravouOk").Value = "N" Then
                Verifica_Seguranca_Verba = False
                Exit Function
            End If

        End If
        rst.Close()

        Verifica_Seguranca_Verba = True

    End Function

    ''' <summary>
    ''' True when the current user, glbCdUsuario, has at least one row in UsuarioLocal. The user
    ''' code is concatenated as a number, so no quoting is involved.
    ''' </summary>
    Public Function LIB_UsuarioLocal() As Boolean

        Dim sqlAIL As String

        sqlAIL = "SELECT TOP 1 cdUsuario FROM UsuarioLocal WHERE cdUsuario = " & glbCdUsuario
        LIB_UsuarioLocal = supExisteSQL(sqlAIL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Same existence test as LIB_UsuarioIndicadorFuncional above, but for the user passed in and
    ''' the USUARIO_INDICADOR_FUNCIONAL table.
    ''' </summary>
    Public Function LIB_UsuarioIndicadorFuncional(ByVal parUsuario As Short) As Boolean

        Dim sqlAIL As String

        sqlAIL = "SELECT TOP 1 CD_USUARIO FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & parUsuario
        LIB_UsuarioIndicadorFuncional = supExisteSQL(sqlAIL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Returns a new container holding each distinct indicator code for the user. A user with no
    ''' rows still gets a container, never Nothing.
    ''' </summary>
    Public Function LIB_ObtemUsuarioIndicadorFuncional(ByVal parUsuario As Short) As clsContainer
        Dim aCont As clsContainer
        Dim sqlAIL As String
        sqlAIL = "SELECT DISTINCT CD_INDICADOR FROM USUARIO_INDICADOR_FUNCIONAL WHERE CD_USUARIO = " & parUsuario
        aCont = New clsContainer
        aCont.LoadFromSQL(sqlAIL, glbDatabaseEmpresaODBC, 0, False)
        Return aCont
    End Function

    Public Sub ExcluiTabelasBancoWork()
        'excluir as tabelas WORK*
        'excluir quando forem maiores de uma determinada data

        Dim rstEXWork As DAORecordset = Nothing

        ' Cleanup runs only from the main GP executable. Other modules return immediately.
        If UCase(App6.EXEName) <> "GP" Then
            Exit Sub
        End If

        ' Skipped unless supUnicoUsuario returns True. Dropping tables is therefore tied to that
        ' check succeeding.
        If Not supUnicoUsuario("", False) Then
            Exit Sub
        End If
        ' From here on, errors are ignored. A table that fails to drop does not stop the loop, and
        ' the next table is still processed.
        On Error Resume Next

        ' Candidates come from the work database's system object list, filtered by name pattern.
        glbSQL = "Select * from " & NomeDatabaseGPWork & ".DBO.sysobjects WITH (NOLOCK) where (Name like 'WORK*' or Name like 'TMP*' or Name like 'wrk*' or Name like 'W0*' or Name like 'WK_*') "

        'IS 850228
        glbSQL += " AND datediff(Hour, crdate, GETDATE()) >= 72 "

        If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rstEXWork) Then
            While Not rstEXWork.EOF

                ' Dependencies on the table are handled before the drop, so the drop below is not
                ' blocked by objects that reference it.
                supTrataDependenciaTabela(glbDatabaseWork, glbDataBaseWorkODBC, glbPlataforma, rstEXWork("Name").Value, "", 2)

                glbSQL = "Drop Table " & rstEXWork("Name").Value

                ' The drop result is ignored. Advancing the cursor afterwards keeps the loop
                ' moving even when a drop fails.
                supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)

                rstEXWork.MoveNext()

            End While

            rstEXWork.Close()
        End If

    End Sub

    ''' <summary>
    ''' With parVerifica True, the table is created only when the audit call returns False. With
    ''' False, any existing table is dropped and rebuilt. The function returns True only after both
    ''' the CREATE and the primary key statements succeed.
    ''' </summary>
    Public Function CriaTabelaTMPSelecaoMatricula(ByVal parVerifica As Boolean) As Boolean

        CriaTabelaTMPSelecaoMatricula = False

        If parVerifica Then
            '09/12/2016 - PTS 60595 - Criando a tabela TMPSELECAOMATRICULA para ser gravada a quantidade de matriculas por usuário
            If AuditaBaseDados_AuditaDB("GP", "TMPSELECAOMATRICULA", "", "", 0) Then
                ' When the audit call returns True, the function exits with False and creates
                ' nothing.
                Exit Function
            End If

            glbSQL = "CREATE TABLE TMPSELECAOMATRICULA ("
            glbSQL += "cdUsuario SMALLINT not null default 0,"
            glbSQL += "nrUsuario INT not null default 0,"
            glbSQL += "cdMatricula INT not null default 0,"
            glbSQL += "sqContrato INT not null default 0)"
            ' Any failure jumps to sai1 with the result still False. A table created before a
            ' failed key step is left in place without its key.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                GoTo sai1
            End If

            glbSQL = "ALTER TABLE TMPSELECAOMATRICULA WITH NOCHECK ADD"
            ' The clustered key covers all four columns, so a duplicate combination of user, user
            ' number, registration and contract sequence is rejected on insert.
            glbSQL += " CONSTRAINT PK_TMPSELECAOMATRICULA PRIMARY KEY CLUSTERED"
            glbSQL += "(cdUsuario,nrUsuario,cdMatricula,sqContrato)"
            glbSQL += " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                GoTo sai1
            End If

        Else

            glbSQL = "Drop Table TMPSELECAOMATRICULA"
            ' The drop result is deliberately not checked, so a first run with no existing table
            ' still goes on to create it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
            End If

            glbSQL = "CREATE TABLE TMPSELECAOMATRICULA ("
            glbSQL += "cdUsuario SMALLINT not null default 0,"
            glbSQL += "nrUsuario INT not null default 0,"
            glbSQL += "cdMatricula INT not null default 0,"
            glbSQL += "sqContrato INT not null default 0)"
            ' The column definitions here must stay identical to those in the parVerifica branch,
            ' since both branches build the same table.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                GoTo sai1
            End If

            glbSQL = "ALTER TABLE TMPSELECAOMATRICULA WITH NOCHECK ADD"
            glbSQL += " CONSTRAINT PK_TMPSELECAOMATRICULA PRIMARY KEY CLUSTERED"
            glbSQL += "(cdUsuario,nrUsuario,cdMatricula,sqContrato)"
            glbSQL += " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                GoTo sai1
            End If

        End If

        ' Reached only when every statement in the chosen branch succeeded. Every earlier exit
        ' skips this assignment.
        CriaTabelaTMPSelecaoMatricula = True

sai1:

    End Function


End Module
