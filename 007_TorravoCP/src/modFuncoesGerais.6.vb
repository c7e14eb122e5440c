' Startup and support routines that fill shared glb* globals from INI files and database tables,
' then pass them to shared configuration objects; the module also holds a log-writing helper. The
' globals depend on each other in a chain. SugMontarPrefixoSQLPPA sets the directory and exercise
' that sugMontaPrefixoSQL matches INI lines against. subPreencheUGCriacao sets the unit code that
' SugPreencheParametrosSistema and funIncluiLog read, so each writer must run before its readers.
' INI lines are semicolon-separated records, split by two private helpers. All funIncluiLog
' overloads end in one implementation that uses the configured log level to decide whether to
' write.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.SuperUsuario
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Enumeradores
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Enumeradores
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

#End Region

Partial Public Module modFuncoesGerais
    ''' <summary>
    ''' Each configuration block is loaded only when its table exists, so databases without those
    ''' tables skip the load and no error is raised.
    ''' </summary>
    Private Sub sugPreencheConfiguracoesSistema()
        If fugExisteTabela("CONFIGURACAO_SERVIDOR_SMTP", glbDataBasePAODBC) Then
            GARMETIX.Financeira.Aplicacao.ConfiguracoesSistema.ObterConfiguracoesServidorSMTP(glbChaveHash, glbDataBasePAODBC)
        End If
        If fugExisteTabela("CONFIGURACAO_FILA_CONTABILIZACAO", glbDataBasePAODBC) Then
            ' The queue settings also need the SERVIDOR_CONTABILIZACAO column in
            ' PARAMETROSMOVIMENTO on the movement database, not only the queue table.
            If fugExisteCampoTabelaODBC("SERVIDOR_CONTABILIZACAO", "PARAMETROSMOVIMENTO", glbDatabaseMvtoODBC) Then
                GARMETIX.Financeira.Aplicacao.ConfiguracoesSistema.ObterConfiguracoesFilaContabilizacao(glbDataBasePAODBC)
                ' The three notification flags are forced off after loading, so whatever the
                ' stored configuration says is overridden for this process.
                GARMETIX.Financeira.Aplicacao.ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioBarraStatus = False
                GARMETIX.Financeira.Aplicacao.ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioCPNotificacoes = False
                GARMETIX.Financeira.Aplicacao.ConfiguracoesSistema.ConfiguracoesFilaContabilizacao.NotificaUsuarioEmail = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the current globals into ParametrosSistema, so it must run after they are filled. A
    ''' blank or whitespace glbCdUgCriacao becomes 0; a code such as "0007" becomes 7.
    ''' </summary>
    Public Sub SugPreencheParametrosSistema(parFormaContabilizacao As enuTipoBaseDados)
        GARMETIX.Financeira.Utils.ParametrosSistema.PreenchePropriedades(glbUFPrefeitura, glbUsaPCASP, glbPrefixoPPA, glbPrefixoSql, CInt(glbExercicio), CShort(If(Not String.IsNullOrWhiteSpace(glbCdUgCriacao), CLng(glbCdUgCriacao), 0)), glbNumeroRelease, glbnrLicencaCliente, SISTEMA_ENTRADA, parFormaContabilizacao, SuperUsuarioServico.VerificarSuperUsuario(), glbUsaDepartamento, _
                                                          glbCDIBGEInstituicao, glbidUtilizaAplicacao, glbMascaraFonteRecurso, glbMascaraAplicacao, glbMascaraClassificacaoInstitucional, glbMascaraDespesa, glbidControlaOCP, glbTipoInstituicao)
    End Sub

    ''' <summary>
    ''' Picks the active unit (idSituacao = 0) with the lowest code. Each unit is taken at its
    ''' latest validity row whose year is not after the movement year. When glbTipoInstituicao is 1
    ''' only units with contabilization form 1 qualify; otherwise only those with a different form.
    ''' </summary>
    Public Sub subPreencheUGCriacao(parVersao As Integer)
        'Seleciona Unidade Gestora de menor codigo e vigente no exercicio selecionado.
        Dim rstUGCriacao As DAORecordset

        If supConsultaSQL("SELECT TOP 1 cdUnidadegestora , dsUnidadeGestora , idRPPS , idFormaContabilizacao" & _
                          "  FROM PPAUnidadeGestora" & _
                          " WHERE idSituacao = 0" & _
                          "   AND dtVigencia = (SELECT MAX(dtVigencia) FROM PPAUnidadeGestora Vigencia" & _
                          "                      WHERE Vigencia.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora" & _
                          "                        AND YEAR (Vigencia.dtvigencia ) <= " & Year(glbDtMovimento) & ")" & _
                          "   AND idFormaContabilizacao " & IIf(glbTipoInstituicao = 1, " = 1 ", " <> 1 ") &
                          " ORDER BY cdUnidadegestora", 512, glbDataBasePAODBC, rstUGCriacao) Then
            If Not rstUGCriacao.EOF Then
                ' The "0000" mask left-pads the code, so 7 is stored as "0007".
                glbCdUgCriacao = VB6Methods.Format6(rstUGCriacao("cdUnidadeGestora").Value, "0000", 0, 0)
                glbdsUGCriacao = rstUGCriacao("dsUnidadeGestora").Value

                ' glbBaseRPPS is only ever set to -1 here, never reset. A unit marked "S" sets it
                ' when the UF is PR and the year passes the first threshold, or when the UF is not
                ' PR, RS or ES and the year reaches the second threshold.
                If rstUGCriacao("idRPPS").Value = "S" Then
                    If glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2003 Then
                        glbBaseRPPS = -1
                    Else
                        If Year(glbDtMovimento) >= 2005 And (glbUFPrefeitura <> "PR" And glbUFPrefeitura <> "RS" And glbUFPrefeitura <> "ES") Then
                            'Ver lei no 9717/1998 fevereiro de 2005 art19 paragrafo 2
                            glbBaseRPPS = -1
                        End If
                    End If
                End If
                ' Only reached when a row exists; on an empty result glbFormaContabilizacao keeps
                ' its previous value while the code and name are cleared.
                glbFormaContabilizacao = CInt(rstUGCriacao("idFormaContabilizacao").Value)
            Else
                glbCdUgCriacao = ""
                glbdsUGCriacao = ""
            End If
            rstUGCriacao.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the serial number only when no license is loaded yet, so repeated calls cost nothing
    ''' once it is set.
    ''' </summary>
    Private Sub subPreencheLicencaCliente()
        Dim rstLicencaCliente As DAORecordset
        Dim strSQL As String = ""

        If glbnrLicencaCliente = "" Then
            'Seleciona o numero de serie do Cliente
            strSQL = "SELECT nrSerie FROM Parametros"

            ' UCase makes the system name match regardless of case. CPCETIL, CPADM and ADMDESPESAS
            ' all read the same CP database; the others each use their own system database.
            Select Case UCase(SISTEMA_ENTRADA)
                Case "CPCETIL"
                    ' On success each branch jumps to the shared label; if the recordset cannot be
                    ' created, nothing is read and the license stays empty.
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseCPODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "ORCETIL"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseORODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "IACETIL"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseIAODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "STCETIL"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseSTODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "RFCETIL"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseTCODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "CPADM"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseCPODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case "ADMDESPESAS"
                    If supCreateRecordset(strSQL, 128, Nothing, glbDataBaseCPODBC, TipoRecordset.trsSomenteLeitura, 2, rstLicencaCliente) Then GoTo PEGA_DADOS_LICENCA_CLIENTE
                Case Else
PEGA_DADOS_LICENCA_CLIENTE:
                    ' An empty Parametros table leaves glbnrLicencaCliente empty, so the next call
                    ' will query again.
                    If rstLicencaCliente.EOF Then
                        rstLicencaCliente.Close()
                        Exit Sub
                    End If
                    glbnrLicencaCliente = rstLicencaCliente("nrSerie").Value
                    rstLicencaCliente.Close()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The DTO is created once and reused, but its parameters are reloaded on every call, so
    ''' callers always see current values.
    ''' </summary>
    Private Sub subCarregaParametroDTO()
        If (glbParametroDTO Is Nothing) Then
            glbParametroDTO = New ParametroDTO()
        End If

        glbParametroDTO.CarregaParametros()
    End Sub

    ''' <summary>
    ''' Refreshes the client parameters and copies them into the globals used by the rest of the
    ''' system.
    ''' </summary>
    Public Sub sugCarregaDadosCliente()
        subCarregaParametroDTO()

        glbTipoInstituicao = glbParametroDTO.idTipoInstituicao
        glbUFPrefeitura = glbParametroDTO.sgUFPrefeitura
        glbnmEstado = glbParametroDTO.nmEstadoPrefeitura
        glbnmPrefeitura = glbParametroDTO.nmPrefeitura
        glbCDIBGEInstituicao = glbParametroDTO.cdMunicipioIBGECompleto
        ' Both flags are derived: PCASP use comes from the plan type, and Sigap use is true only
        ' when the UF is RO.
        glbUsaPCASP = glbParametroDTO.idPlanoPadrao = TipoPlanoPadraoEnum.PCASP
        glbUsaSigap = glbParametroDTO.sgUFPrefeitura = "RO"
    End Sub

    ''' <summary>
    ''' Builds the authentication code by prefixing the three-digit user code with a digit for the
    ''' entry system. For example, user 7 in "CPcetil" gives "2" &amp; "007" = 2007. The match is
    ''' case-sensitive, so other spellings fall to prefix 9.
    ''' </summary>
    Public Sub subPreencheUsuario()
        'Seleciona o codigo do usuario conf. quem esta acessando os sistemas
        Select Case SISTEMA_ENTRADA
            Case "ORcetil"
                glbcdUsuarioAutentica = CShort("1" & CStr(glbCdUsuario.ToString("000")))
            Case "CPcetil"
                glbcdUsuarioAutentica = CShort("2" & CStr(glbCdUsuario.ToString("000")))
            Case "STcetil"
                glbcdUsuarioAutentica = CShort("3" & CStr(glbCdUsuario.ToString("000")))
            Case Else
                glbcdUsuarioAutentica = CShort("9" & CStr(glbCdUsuario.ToString("000")))
        End Select

        ' The logged-user profile is loaded only for a positive user code; user 0 still gets an
        ' authentication code but no profile.
        If (glbCdUsuario > 0) Then
            Call UsuarioLogadoSistema.Carregar(glbcdUsuarioAutentica, glbDatabaseMvtoODBC)
        End If
    End Sub

    ''' <summary>
    ''' Sets the working directory, the exercise and the PPA database prefix, and ends the
    ''' application when no directory is chosen.
    ''' </summary>
    Public Sub SugMontarPrefixoSQLPPA()

        Dim strArquivoINI As String
        Dim strCaminhoNomeArquivo As String
        Dim strBufferPrefixo As String
        Dim sngTamanho As Short

        glbSQL = supRetornaErroTraduzido(1, True)
        strArquivoINI = ""
        strCaminhoNomeArquivo = ""
        strBufferPrefixo = ""

        ' In development mode a directory dialog supplies the values; closing it without
        ' confirming ends the application.
        If fugModoDesenvolvimento() Then
            Using frmConfiguracao As New frmDefinicaoDiretorio()
                If Not frmConfiguracao.MostraJanela(enumSistema.TORRAVO_PL, True, enumModulo.MODULO_NENHUM) Then
                    VB6Methods.ApplicationExit6()
                End If
            End Using
        Else
            ' Outside development mode the directory and exercise come from the first and second
            ' values returned by supRetiraParametro.
            glbCaminhoDiretorio = supRetiraParametro(1)
            glbExercicio = supRetiraParametro(2)

            If glbCaminhoDiretorio <> "" Then
                strArquivoINI = glbCaminhoDiretorio & "\PAODBC.INI"
            Else
                strArquivoINI = "PAODBC.INI"
            End If

            ' A name with no backslash is made absolute against the application folder, adding a
            ' separator only when the path lacks one.
            If InStr(strArquivoINI, "\") > 0 Then
                strCaminhoNomeArquivo = strArquivoINI
            Else
                strCaminhoNomeArquivo = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & strArquivoINI
            End If

            strBufferPrefixo = Space(128)
            ' GetPrivateProfileString returns the number of characters copied into the 128-space
            ' buffer, so only that many are kept.
            sngTamanho = GetPrivateProfileString("ODBC32", "DATABASE", "", strBufferPrefixo, 128, strCaminhoNomeArquivo)

            If sngTamanho > 0 Then
                glbPrefixoPPA = Left(strBufferPrefixo, sngTamanho)
                ' Keeps the text before the first "PPA", matched case-insensitively; for example
                ' "XYZppa" gives "XYZ".
                glbPrefixoPPA = Left(glbPrefixoPPA, InStr(UCase(glbPrefixoPPA), "PPA") - 1)
            End If
        End If

        If String.IsNullOrWhiteSpace(glbCaminhoDiretorio) Then
            VB6Methods.MsgBox6("M0052 - Nenhum banco de dados selecionado! ", MsgBoxStyle.Critical, "Mensagem")
            VB6Methods.ApplicationExit6()
        End If
        ' "Botao Cancela" is the directory value that signals a cancelled choice, so the
        ' application exits.
        If glbCaminhoDiretorio = "Botao Cancela" Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Scans CPCETIL.INI for the line whose directory (case-insensitive) and exercise equal
    ''' glbCaminhoDiretorio and glbExercicio, so both must already be set. If no line matches,
    ''' glbPrefixoSql keeps the value parsed from the last line read.
    ''' </summary>
    Public Sub sugMontaPrefixoSQL()
        Dim iArq As Short, Linha As Short
        Dim strLinha, parExercicio, parCaminhoDiretorio As String

        strLinha = "" : parExercicio = "" : parCaminhoDiretorio = ""
        glbPrefixoSql = ""

        iArq = VB6FileMethods.FreeFile6(0)

        ' Changing drive and folder also moves the process's current directory, which later
        ' relative paths depend on.
        If fugModoDesenvolvimento() Then
            ' Development mode always reads the INI from the fixed C:\TORRAVO\CPCETIL folder.
            ChDrive("C:")
            ChDir("C:\TORRAVO\CPCETIL")
            VB6FileMethods.FileOpen6(iArq, "C:\TORRAVO\CPCETIL\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Else
            ChDrive(Left(App6.Path, 2))
            ChDir(App6.Path)
            VB6FileMethods.FileOpen6(iArq, App6.Path & "\CPCETIL.INI", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        End If

        Linha = 0
        Do While Not (VB6FileMethods.EOF6(iArq))
            Linha = Linha + 1
            strLinha = VB6FileMethods.FileLineInput6(iArq)
            Call subMontaPrefixoSQL_CarregaDadosINI(parExercicio, parCaminhoDiretorio, strLinha)
            If (UCase(glbCaminhoDiretorio) = UCase(parCaminhoDiretorio)) And (glbExercicio = parExercicio) Then Exit Do
        Loop
        VB6FileMethods.FileClose6(iArq)

    End Sub

    ''' <summary>
    ''' Splits one record of the form exercise;state;path;directory;prefix; and writes glbPrefixoSql
    ''' directly. For "E;S;P;D;X;" it yields exercise E, path P, directory D, prefix X. The
    ''' directory and prefix fields are read only when a semicolon follows them; otherwise they come
    ''' out empty.
    ''' </summary>
    Private Sub subMontaPrefixoSQL_CarregaDadosINI(ByRef parExercicio As String, ByRef parCaminhoDiretorio As String, _
                                                   ByVal parCampos As String)
        Dim parCaminho As String
        Dim sngIni As Short, sngFim As Short

        parCaminho = ""

        'Pega exercicio 
        sngIni = 1 : sngFim = InStr(1, parCampos, ";")
        parExercicio = ""
        parCaminhoDiretorio = ""
        parExercicio = Mid(parCampos, sngIni, sngFim - 1)

        'Pega Só o codigo do Estado e descarta
        sngIni = sngFim + 1 : sngFim = InStr(sngIni, parCampos, ";")
        Call Mid(parCampos, sngIni, sngFim - sngIni)

        'Pega o caminho
        sngIni = sngFim + 1 : sngFim = InStr(sngIni, parCampos, ";")
        parCaminho = Mid(parCampos, sngIni, sngFim - sngIni)

        'Pega o Caminho
        sngIni = sngFim + 1
        sngFim = If(InStr(sngIni, parCampos, ";") = 0, sngIni, InStr(sngIni, parCampos, ";"))
        parCaminhoDiretorio = Mid(parCampos, sngIni, sngFim - sngIni)

        'Pega Prefixo SQL
        sngIni = sngFim + 1
        sngFim = If(InStr(sngIni, parCampos, ";") = 0, sngIni, InStr(sngIni, parCampos, ";"))
        glbPrefixoSql = Mid(parCampos, sngIni, sngFim - sngIni)

        'Tratando caso em que o parCaminhoDiretorio é o SQL
        'e so esta sendo passado o caminho na hora da chamada.
        If glbPrefixoSql = "" And parCaminhoDiretorio = "" And parCaminho <> "" Then
            parCaminhoDiretorio = parCaminho
            glbPrefixoSql = ""
            parCaminho = ""
            Exit Sub
        End If

        'tratamento se o codigo do estado n existir:
        If (glbCaminhoDiretorio <> "") And (parCaminho <> "") And (glbPrefixoSql = "") Then
            ' When the third character of the path is a backslash, as in "X:\DIR", the state field
            ' was left out and every field moved one place. So "E;X:\DIR;PFX;" style data gets
            ' prefix PFX and directory X:\DIR.
            If Mid$(Trim(parCaminho), 3, 1) = "\" Then
                'veio sem codigo do estado , o uf era o prefixo
                glbPrefixoSql = parCaminhoDiretorio
                parCaminhoDiretorio = parCaminho
                parCaminho = ""
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sugestão para Montar caminho e prefixo do exercicio + 1
    ''' </summary>
    Private Sub sugMontaCaminhoEPrefixoSQLNovo(ByRef parCaminho As String, _
                                                ByRef parPrefixo As String)
        Dim iArq As Short, Linha As Short
        Dim strLinha, parExercicio, parCaminhoDiretorio As String
        Dim strPrefixoSql As String = ""
        Dim bolAchouEx As Boolean : bolAchouEx = False
        Dim strLocalSqlIniName As String

        strLocalSqlIniName = App6.Path & "\CPCETIL.INI"

        strLinha = "" : parExercicio = "" : parCaminhoDiretorio = ""
        glbPrefixoSqlNovo = ""
        glbCaminhoDiretorioNovo = ""

        iArq = VB6FileMethods.FreeFile6(0)

        If FileExists(strLocalSqlIniName) Then
            VB6FileMethods.FileOpen6(iArq, strLocalSqlIniName, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Linha = 0
            Do While Not (VB6FileMethods.EOF6(iArq))
                Linha = Linha + 1
                strLinha = VB6FileMethods.FileLineInput6(iArq)
                Call subMontaCaminhoEPrefixoSQLNovo_CarregaDadosINI(parExercicio, parCaminhoDiretorio, strLinha, strPrefixoSql)

                ' A first match fills the outputs. A second match clears both and stops, so
                ' duplicate next-exercise lines give empty results instead of picking one.
                If glbExercicio + 1 = CDbl(parExercicio) Then

                    If Not bolAchouEx Then
                        parCaminho = UCase(parCaminhoDiretorio)
                        parPrefixo = UCase(strPrefixoSql)
                        bolAchouEx = True
                    Else
                        'Não pode ter mais de um linha como exercicio + 1
                        parCaminho = ""
                        parPrefixo = ""
                        Exit Do
                    End If
                End If
            Loop
            VB6FileMethods.FileClose6(iArq)
        End If

    End Sub

    ''' <summary>
    ''' Splits the record like subMontaPrefixoSQL_CarregaDadosINI, without the field-shift rules,
    ''' and returns the prefix through parPrefixoSQL instead of glbPrefixoSql.
    ''' </summary>
    Private Sub subMontaCaminhoEPrefixoSQLNovo_CarregaDadosINI(ByRef parExercicio As String, ByRef parCaminhoDiretorio As String, _
                                                                    ByVal parCampos As String, _
                                                                    ByRef parPrefixoSQL As String)
        Dim sngIni As Short, sngFim As Short, sngTamanho As Short
        Dim strArquivoINI As String = "", strCaminhoNomeArquivo As String = "", strBufferPrefixo As String = ""

        'Pega exercicio 
        sngIni = 1 : sngFim = InStr(1, parCampos, ";")
        parExercicio = ""
        parCaminhoDiretorio = ""
        parExercicio = Mid(parCampos, sngIni, sngFim - 1)

        'Pega Só o codigo do Estado e descarta
        sngIni = sngFim + 1 : sngFim = InStr(sngIni, parCampos, ";")
        Trim(Mid(parCampos, sngIni, sngFim - sngIni))

        'Pega o Caminho
        sngIni = sngFim + 1
        sngFim = If(InStr(sngIni, parCampos, ";") = 0, sngIni, InStr(sngIni, parCampos, ";"))
        parCaminhoDiretorio = Mid(parCampos, sngIni, sngFim - sngIni)

        'Pega Prefixo SQL
        sngIni = sngFim + 1
        sngFim = If(InStr(sngIni, parCampos, ";") = 0, sngIni, InStr(sngIni, parCampos, ";"))
        parPrefixoSQL = Mid(parCampos, sngIni, sngFim - sngIni)

        'Caminho arquivo
        If glbCaminhoDiretorio <> "" Then
            strArquivoINI = glbCaminhoDiretorio & "\PAODBC.INI"
        Else
            strArquivoINI = "PAODBC.INI"
        End If

        If InStr(strArquivoINI, "\") > 0 Then
            strCaminhoNomeArquivo = strArquivoINI
        Else
            strCaminhoNomeArquivo = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & strArquivoINI
        End If

        strBufferPrefixo = Space(128)
        sngTamanho = GetPrivateProfileString("ODBC32", "DATABASE", "", strBufferPrefixo, 128, strCaminhoNomeArquivo)

        If sngTamanho > 0 Then
            glbPrefixoPPA = Left(strBufferPrefixo, sngTamanho)
            glbPrefixoPPA = Left(glbPrefixoPPA, InStr(UCase(glbPrefixoPPA), "PPA") - 1)
        End If

    End Sub

    Public Function fugRetornaCodigoSistemaEntrada(ByVal parSistemaEntrada As String) As Short
        Return FuncoesGerais.fugObterCodigoSistemaEntrada(parSistemaEntrada)
    End Function

    ''' <summary>
    ''' Passes Nothing for the functionality, which becomes the enum's default value.
    ''' </summary>
    Public Function funIncluiLog(ByVal pardtMovimento As Date, ByVal parFuncao As String, ByVal parTarefa As String, _
                                 ByVal parUtiliza As String) As Boolean

        Return funIncluiLog(pardtMovimento, parFuncao, parTarefa, parUtiliza, Nothing)

    End Function

    ''' <summary>
    ''' Uses the enum's description as the function text and always logs at level "A".
    ''' </summary>
    Public Function funIncluiLog(parFuncionalidade As enuFormulario, pardtMovimento As Date, parDescricao As String) As Boolean
        Return funIncluiLog(pardtMovimento, FuncoesGerais.FugObterDescricaoEnumerador(parFuncionalidade), parDescricao, "A", parFuncionalidade)
    End Function

    Public Function funIncluiLog(ByVal pardtMovimento As Date, ByVal parFuncao As String, ByVal parTarefa As String, _
                                 ByVal parUtiliza As String, ByVal parcdFuncionalidade As enuFormulario) As Boolean

        Dim cdUGCriacao As Short, vcdUsuario As Integer
        Dim logSistemaDominio As GARMETIX.Financeira.Aplicacao.LogSistemaViewModel

        Dim cdSistemaEntrada As Short

        cdSistemaEntrada = fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)
        Try
            ' Level "A" requests are written when the configured level is "A" or "G"; level "G"
            ' requests only when it is "G". AndAlso binds tighter than OrElse, so the positive
            ' system-code test applies only to the "G" part.
            If (glbidUtilizaLog.Value = "A" AndAlso parUtiliza = "A") OrElse (glbidUtilizaLog.Value = "G" AndAlso (parUtiliza = "G" OrElse parUtiliza = "A")) AndAlso cdSistemaEntrada > 0 Then

                cdUGCriacao = CShort(Val(glbCdUgCriacao))

                ' The two integration functions and blank function names are logged with user 0
                ' instead of the logged-in user.
                If parFuncao <> "Integração Financeiro" AndAlso parFuncao <> "Integração Financeiro - Estorno" AndAlso Trim(parFuncao) <> "" Then
                    vcdUsuario = glbCdUsuario
                Else
                    vcdUsuario = 0
                End If

                logSistemaDominio = New GARMETIX.Financeira.Aplicacao.LogSistemaViewModel(cdSistemaEntrada, cdUGCriacao, CShort(vcdUsuario), parcdFuncionalidade, pardtMovimento, parFuncao, parTarefa)

                If Not (New GARMETIX.Financeira.Aplicacao.LogSistemaServico(False).Adicionar(logSistemaDominio, glbDatabaseMvtoODBC)) Then
                    GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")
                End If

            End If
            ' The result is True both after success and when an exception is caught, so callers
            ' cannot detect a failed write from it.
            funIncluiLog = True
        Catch ex As Exception
            funIncluiLog = True
        End Try
    End Function

End Module
