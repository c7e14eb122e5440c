Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VisualBasic6_Support

''' <summary>
''' Holds only shared fields and functions, so a connection or flag set by one function is visible
''' to every later call.
''' </summary>
Public Module Integra

    'Declaracao da constante de Tratamento da Flag Transito - Terminado
    Public Const TRANSITO_SAIDA As Short = 12
    Public Const TRANSITO_RETORNO As Short = 13

    Public glbDataBaseODBCTL As VBLibrary.DAODatabase
    Private CPglbNomeDataBaseCP As String = ""
    Public glbNomeDataBaseAF As String = ""
    Public glbNomeDataBasePP As String = ""
    ''' <summary>
    ''' Folder of the linked LC database; funLCXRefFornecedor clears it to an empty string at the
    ''' start of each call and fills it only when the LC link is active.
    ''' </summary>
    Public glbdsCaminhoLC As String = ""

    ''' <summary>
    ''' Builds an ODBC connect string from the INI file, opens glbDataBaseODBCPP with it, then
    ''' applies session formatting for the platform. Returns -1 on success and 0 on failure, after
    ''' showing a message. When the INI names the Access platform or has no PLATAFORMA key, no
    ''' connection is opened here and control goes straight to the session step.
    ''' </summary>
    Public Function funAbreBancoDadosODBCPP(parINI As String, Optional parSecaoODBC As String = "ODBC") As Short

        'Parâmetros:
        '
        'parINI - Nome do arquivo de controle de conexão ODBC (ver formato dos arquivos *JALBENIA.INI)
        'parSecaoODBC -  Seção dentro do parINI que contém as opções de conexão ODBC

        Dim strConnect As String = "", strPrimeiraMsgBanco As String = "", lngErr As Integer, strArqConexaoODBC As String = "", intTamCS As Short, strPwd As String = "", strSenha As String = "", strChaveCript As String = ""

        On Error GoTo funAbreBancoDadosODBCPP_Err

        funAbreBancoDadosODBCPP = 0

        ' A name containing a backslash is used as a full path; a bare name is resolved against
        ' App6.Path, adding the separator only when the path lacks one, e.g. App6.Path C:\Sis with
        ' PPCETIL.INI gives C:\Sis\PPCETIL.INI.
        If InStr(parINI, "\") > 0 Then
            strArqConexaoODBC = parINI
        Else
            strArqConexaoODBC = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & parINI
        End If

        'Leitura da plataforma da base de dados
        strPwd = Space(128)
        ' GetPrivateProfileString copies the value into the 128-space buffer and returns the
        ' number of characters written, so Left(strPwd, intTamCS) strips the padding and a result
        ' of 0 means the key is missing or empty. The buffer is refilled with spaces before every
        ' later read.
        intTamCS = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", strPwd, 128, strArqConexaoODBC)

        If intTamCS > 0 Then
            ' The INI text is assigned to the platform global through implicit conversion; that
            ' code steers every later branch: with platform 2 the open goes through a workspace,
            ' any other non-Access value opens through DBEngine6.
            glbPlataformaPP = Left(strPwd, intTamCS)
        Else
            'Default: Access (1)
            glbPlataformaPP = plAccess
        End If

        If glbPlataformaPP <> plAccess Then

            ' The string is only built and opened for non-Access platforms; every entry below is
            ' appended as KEY=value; to this prefix.
            strConnect = "ODBC;"

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "DRIVER", "", strPwd, 128, strArqConexaoODBC)

            ' With a DRIVER key the string is driver-based: platform 2 adds SERVER, any other
            ' platform adds DBQ. Without DRIVER it falls back to a DSN entry. Example for platform
            ' 2 with DRIVER=D, SERVER=S, DATABASE=B, UID=U:
            ' ODBC;DRIVER=D;SERVER=S;DATABASE=B;UID=U;PWD=...;
            If intTamCS > 0 Then
                strConnect = strConnect & "DRIVER=" & Left(strPwd, intTamCS) & ";"

                If glbPlataformaPP = 2 Then

                    strPwd = Space(128)
                    intTamCS = GetPrivateProfileString(parSecaoODBC, "SERVER", "", strPwd, 128, strArqConexaoODBC)

                    If intTamCS > 0 Then
                        strConnect = strConnect & "SERVER=" & Left(strPwd, intTamCS) & ";"
                    End If
                Else
                    'Tratamento para oracle
                    strPwd = Space(128)
                    intTamCS = GetPrivateProfileString(parSecaoODBC, "DBQ", "", strPwd, 128, strArqConexaoODBC)
                    If intTamCS > 0 Then
                        strConnect = strConnect & "DBQ=" & Left(strPwd, intTamCS) & ";"
                    End If
                End If
            Else
                strPwd = Space(128)
                intTamCS = GetPrivateProfileString(parSecaoODBC, "DSN", "", strPwd, 128, strArqConexaoODBC)

                If intTamCS > 0 Then
                    strConnect = strConnect & "DSN=" & Left(strPwd, intTamCS) & ";"
                End If
            End If


            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "DATABASE", "", strPwd, 128, strArqConexaoODBC)

            If intTamCS > 0 Then
                strConnect = strConnect & "DATABASE=" & Left(strPwd, intTamCS) & ";"
            End If

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "UID", "", strPwd, 128, strArqConexaoODBC)

            If intTamCS > 0 Then
                ' The UID text is kept because it doubles as the key that decodes the stored
                ' password below, so UID has to be read before PWD.
                strChaveCript = Left(strPwd, intTamCS)
                strConnect = strConnect & "UID=" & strChaveCript & ";"
            End If

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "PWD", "", strPwd, 128, strArqConexaoODBC)

            ' The stored PWD is decoded with supDescriptografaXOR; without a PWD key the string
            ' still ends in an explicit empty PWD= entry.
            If intTamCS > 0 Then

                'Descriptografa a senha
                strSenha = supDescriptografaXOR(Left(strPwd, intTamCS), strChaveCript)

                strConnect = strConnect & "PWD=" & strSenha & ";"
            Else
                strConnect = strConnect & "PWD=;"
            End If

            ' Errors are trapped inline here so Err.Number and the driver's own error collection
            ' can be combined into one message instead of reaching the generic handler.
            On Error Resume Next

            If glbPlataformaPP = 2 Then
                ' The ODBC workspace is created once and reused on later calls;
                ' funAbreBancoDadosODBCLC also opens through glbWorkSpace for platform 2 without
                ' creating it.
                If glbWorkSpace Is Nothing Then
                    glbWorkSpace = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                End If

                ' Opening with dbDriverNoPrompt makes an incomplete connect string fail with an
                ' error instead of showing the ODBC driver dialog.
                If Not IsMissing6(glbDataBaseODBCPP) Then
                    glbDataBaseODBCPP = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, strConnect)
                Else
                    glbDataBaseODBCPP = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, strConnect)
                End If
            Else
                'Tratamento para Oracle
                If Not IsMissing6(glbDataBaseODBCPP) Then
                    glbDataBaseODBCPP = DBEngine6.OpenDatabase("", False, False, strConnect)
                Else
                    glbDataBaseODBCPP = DBEngine6.OpenDatabase("", False, False, strConnect)
                End If
            End If

            ' Err.Number is captured before DBEngine6.Errors is read; the first entry's text is
            ' added to the message only when that collection holds more than one error.
            lngErr = Err.Number

            If DBEngine6.Errors.Count > 1 Then
                strPrimeiraMsgBanco = Trim(DBEngine6.Errors(0).Description)
            End If

            ' Any trapped error ends the function with the 0 set at the start, after showing the
            ' translated error and, when captured, the driver's first message.
            If lngErr > 0 Then
                clsMsg.Exclamacao("Não foi possível abrir o banco de dados através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(lngErr, True) & If(strPrimeiraMsgBanco = "", "", vbCr & vbCr & "Mensagem original obtida do driver:" & vbCr & strPrimeiraMsgBanco))
                Exit Function
            End If

            On Error GoTo 0

        End If

        ' On Error GoTo 0 ended the inline trap; re-arming the handler here sends failures of the
        ' session commands to the generic message.
        On Error GoTo funAbreBancoDadosODBCPP_Err

        'Comando para que o Oracle passe a trabalhar com o separador de milhar inglês
        'e de decimal o ponto '.'.  A plataforma Sql Server não aceita este comando
        If glbPlataformaPP = 2 Then
            ' Platform 2 sessions get SET LANGUAGE us_english, which switches date and number
            ' parsing on that server to English conventions; a failure here returns 0 even though
            ' the connection is already open.
            glbSQL = "SET LANGUAGE us_english"
            If Not IsMissing6(glbDataBaseODBCPP) Then
                ' (128 Or &H0) evaluates to 128; this option value, like 512 below, is passed
                ' straight to supCreateRecordset.
                If Not supCreateRecordset(glbSQL, (128 Or &H0), glbDataBasePP, glbDataBaseODBCPP, TipoRecordset.Snapshot, glbPlataformaPP) Then
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(glbSQL, (128 Or &H0), glbDataBasePP, glbDataBaseODBCPP, TipoRecordset.Snapshot, glbPlataformaPP) Then
                    Exit Function
                End If
            End If
        ElseIf glbPlataformaPP = 3 Then
            ' Platform 3 sessions are set to '.' as decimal and ',' as group separator and to the
            ' MM/DD/YYYY HH24:MI:SS date format, so numbers and dates written into SQL text are
            ' parsed with these rules.
            glbSQL = "ALTER SESSION SET NLS_NUMERIC_CHARACTERS='.,' NLS_LANGUAGE='BRAZILIAN PORTUGUESE' NLS_TERRITORY='BRAZIL' NLS_DATE_FORMAT = 'MM/DD/YYYY HH24:MI:SS'"
            If Not IsMissing6(glbDataBaseODBCPP) Then
                If Not supCreateRecordset(glbSQL, 512, glbDataBasePP, glbDataBaseODBCPP, TipoRecordset.Snapshot, glbPlataformaPP) Then
                    Exit Function
                End If
            Else
                If Not supCreateRecordset(glbSQL, 512, glbDataBasePP, glbDataBaseODBCPP, TipoRecordset.Snapshot, glbPlataformaPP) Then
                    Exit Function
                End If
            End If
        End If

        ' Reached both on the Access path and after a successful ODBC open with its session setup.
        funAbreBancoDadosODBCPP = -1

        Exit Function

' Any unexpected run-time error outside the inline-trapped open ends up here, shows the translated
' error and returns 0.
funAbreBancoDadosODBCPP_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funAbreBancoDadosODBCPP = 0

    End Function

    ''' <summary>
    ''' Walks the LC tables one at a time and stops at the first that has a row for the supplier.
    ''' The order is Proponente, Proposta, FornecedorImpedido, PropostaPesquisa,
    ''' DocumentosFornecidos, Certificado, FornecedorQualificacao, then ListaPresenca. Returns -1
    ''' only when every query succeeds and all tables are empty. A found row shows the cannot-delete
    ''' warning and returns 0, and so does a failed query, through Fim.
    ''' </summary>
    Public Function funVerificaIntegridadeTabelasLC(parCdFornecedor As Integer, parnrCPFCGC As Double, parDatabase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parPlataformaLC As Short) As Short

        Dim rdoIntegridade As VBLibrary.DAORecordset

        Try
            funVerificaIntegridadeTabelasLC = -1

            ' Each step reuses rdoIntegridade: it is closed before the next query reassigns it, so
            ' one recordset is open at a time.
            glbSQL = "SELECT * FROM Proponente WHERE cdFornecedor = " & parCdFornecedor
            If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim
            If rdoIntegridade.RecordCount <= 0 Then
                rdoIntegridade.Close()
                glbSQL = "SELECT * FROM Proposta WHERE cdFornecedor = " & parCdFornecedor
                If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim

                If rdoIntegridade.RecordCount <= 0 Then
                    rdoIntegridade.Close()
                    ' FornecedorImpedido is matched on nrCGCCPF, taken from parnrCPFCGC, instead
                    ' of cdFornecedor, which is why the caller passes both values; Val supplies
                    ' the numeric text written into the SQL.
                    glbSQL = "SELECT * FROM FornecedorImpedido WHERE nrCGCCPF = " & Val(parnrCPFCGC)
                    If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim
                    If rdoIntegridade.RecordCount <= 0 Then
                        rdoIntegridade.Close()

                        'GLPI 49145 Erro Syntax
                        glbSQL = "SELECT * FROM PropostaPesquisa WHERE cdFornecedor = " & parCdFornecedor
                        If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim
                        If rdoIntegridade.RecordCount <= 0 Then
                            rdoIntegridade.Close()
                            glbSQL = "SELECT * FROM DocumentosFornecidos WHERE cdFornecedor = " & parCdFornecedor
                            If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim

                            'GLPI 36225 Certificado será excluido junto com o fornecedor
                            If rdoIntegridade.RecordCount <= 0 Then
                                rdoIntegridade.Close()

                                glbSQL = "SELECT * FROM Certificado WHERE cdFornecedor = " & parCdFornecedor
                                If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim

                                If rdoIntegridade.RecordCount <= 0 Then
                                    rdoIntegridade.Close()
                                    glbSQL = "SELECT * FROM FornecedorQualificacao WHERE cdFornecedor = " & parCdFornecedor
                                    If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim

                                    If rdoIntegridade.RecordCount <= 0 Then
                                        rdoIntegridade.Close()

                                        glbSQL = "SELECT * FROM ListaPresenca WHERE cdFornecedor = " & parCdFornecedor
                                        If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(parPlataformaLC), rdoIntegridade) Then GoTo Fim

                                        If rdoIntegridade.RecordCount <= 0 Then
                                            rdoIntegridade.Close()
                                            ' Every table was empty, so the -1 set at the start is
                                            ' returned, meaning no reference was found.
                                            Exit Function
                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

            ' Reached only by falling out of the nested Ifs, i.e. when some table returned a row;
            ' the recordset still open is the one that found it.
            supSMsgBox(String.Format("Não é possível excluir. Existem informações cadastradas no {0} para este Fornecedor!", "GARMETIX LC"), vbExclamation)
            rdoIntegridade.Close()

' Shared exit for a found reference and for any failed supCreateRecordset call; both report 0 to
' the caller.
Fim:
            funVerificaIntegridadeTabelasLC = 0

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same stop-at-first-hit chain as the LC check over Item, ItemComodato, ItemAlugado,
    ''' ITEMGARANTIA, MOVIMENTOVLCOMPLEMENTAR and MOVIMENTOMANUTENCAO. The platform code for every
    ''' query is read from glbPlataformaPP; parPlataformaPP is not used.
    ''' </summary>
    Public Function funVerificaIntegridadeTabelasPP(parCdFornecedor As Integer, parDatabase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parPlataformaPP As Short) As Short

        Dim rdoIntegridade As VBLibrary.DAORecordset

        Try
            funVerificaIntegridadeTabelasPP = -1

            glbSQL = "SELECT * FROM Item WHERE cdFornecedor = " & Val(parCdFornecedor)
            If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
            If rdoIntegridade.RecordCount <= 0 Then
                rdoIntegridade.Close()
                glbSQL = "SELECT * FROM ItemComodato WHERE cdFornecedor = " & Val(parCdFornecedor)
                If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
                If rdoIntegridade.RecordCount <= 0 Then
                    rdoIntegridade.Close()
                    glbSQL = "SELECT * FROM ItemAlugado WHERE cdFornecedor = " & Val(parCdFornecedor)
                    If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
                    'GLPI 47927 Erro Syntax
                    If rdoIntegridade.RecordCount <= 0 Then
                        rdoIntegridade.Close()
                        'GLPI 753
                        glbSQL = "SELECT * FROM ITEMGARANTIA WHERE cdFornecedor = " & Val(parCdFornecedor)
                        If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
                        If rdoIntegridade.RecordCount <= 0 Then
                            rdoIntegridade.Close()
                            ' Rows in this table count only when InEstorno = 0, so entries with
                            ' any other InEstorno value do not block the deletion.
                            glbSQL = "SELECT * FROM MOVIMENTOVLCOMPLEMENTAR WHERE cdFornecedor = " & Val(parCdFornecedor) & " AND InEstorno = 0 "
                            If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
                            'GLPI 38294 Erro Syntax
                            If rdoIntegridade.RecordCount <= 0 Then
                                rdoIntegridade.Close()
                                glbSQL = "SELECT * FROM MOVIMENTOMANUTENCAO WHERE cdFornecedor = " & Val(parCdFornecedor)
                                If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaPP), rdoIntegridade) Then GoTo Fim
                                If rdoIntegridade.RecordCount <= 0 Then
                                    rdoIntegridade.Close()
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            supSMsgBox(String.Format("Não é possível excluir. Existem informações cadastradas no {0} para este Fornecedor.", "GARMETIX PP"), vbExclamation)
            rdoIntegridade.Close()

Fim:
            funVerificaIntegridadeTabelasPP = 0

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same chain over MOVTOVEICULO, matched on CDFORNECEDORMOTORISTA instead of
    ''' CDFORNECEDOR, then OSMANUTENCAOITEM, MOVTOMATERIAL and ITEMDEMATERIAL. The platform code
    ''' comes from glbPlataformaAF for every query.
    ''' </summary>
    Public Function funVerificaIntegridadeTabelasAF(parCdFornecedor As Integer, parDatabase As VBLibrary.DAODatabase, parDatabaseODBC As VBLibrary.DAODatabase, parPlataformaAF As Short) As Short

        Dim rdoIntegridade As VBLibrary.DAORecordset

        Try
            funVerificaIntegridadeTabelasAF = -1

            glbSQL = "SELECT * FROM MOVTOVEICULO WHERE CDFORNECEDORMOTORISTA = " & Val(parCdFornecedor)
            If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaAF), rdoIntegridade) Then GoTo Fim
            If rdoIntegridade.RecordCount <= 0 Then
                rdoIntegridade.Close()
                'GLPI 48002 Erro Syntax
                glbSQL = "SELECT * FROM OSMANUTENCAOITEM WHERE CDFORNECEDOR = " & Val(parCdFornecedor)
                If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaAF), rdoIntegridade) Then GoTo Fim
                If rdoIntegridade.RecordCount <= 0 Then
                    rdoIntegridade.Close()
                    glbSQL = "SELECT * FROM MOVTOMATERIAL WHERE CDFORNECEDOR = " & Val(parCdFornecedor)
                    If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaAF), rdoIntegridade) Then GoTo Fim
                    If rdoIntegridade.RecordCount <= 0 Then
                        rdoIntegridade.Close()

                        'GLPI 50226 Erro Syntax
                        glbSQL = "SELECT * FROM ITEMDEMATERIAL WHERE CDFORNECEDOR = " & Val(parCdFornecedor)
                        If Not supCreateRecordset(glbSQL, 0, parDatabase, parDatabaseODBC, TipoRecordset.Dynaset, CInt(glbPlataformaAF), rdoIntegridade) Then GoTo Fim
                        If rdoIntegridade.RecordCount <= 0 Then
                            rdoIntegridade.Close()
                            Exit Function
                        End If
                    End If
                End If

            End If

            supSMsgBox(String.Format("Não é possível excluir. Existem informações cadastradas no {0} para este Fornecedor.", "GARMETIX AF"), vbExclamation)
            rdoIntegridade.Close()

Fim:
            funVerificaIntegridadeTabelasAF = 0

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Opens the LC database in the folder given. It first reads LCCETIL.INI, section ODBC32,
    ''' through funAbreBancoDadosODBCLC. On a non-Access platform that ODBC connection is the
    ''' result. Only on the Access platform does it open LCcetil.MDB and register its lock file. The
    ''' parameter shares its name with the module field glbdsCaminhoLC and hides it here, so the
    ''' field is neither read nor changed.
    ''' </summary>
    Public Function funAbreBancoLCcetil(glbdsCaminhoLC As String) As Short

        On Error GoTo funAbreBancoLCcetil_Err

        funAbreBancoLCcetil = 0

        ' The folder is joined with a backslash only when it does not already end in one; a 0 from
        ' the ODBC reader ends here with 0.
        If Not funAbreBancoDadosODBCLC(glbdsCaminhoLC & If(Right(glbdsCaminhoLC, 1) = "\", "", "\") & "LCCETIL.INI", "ODBC32") Then   'GLPI 54339
            Exit Function
        End If

        ' For non-Access platforms the ODBC handle set by the reader is what callers use, so the
        ' MDB step is skipped and -1 returned.
        If glbPlataformaLC <> plAccess Then
            funAbreBancoLCcetil = -1
            Exit Function
        End If

        ' Inline trapping lets the open's error number choose among the messages below; Err.Number
        ' is cleared first so a leftover value is not taken for a failure of this open.
        On Error Resume Next
        Err.Number = 0

        ' The two False arguments open LCcetil.MDB, from the same folder, non-exclusive and not
        ' read-only.
        glbDataBaseLC = DBEngine6.OpenDatabase(glbdsCaminhoLC & If(Right(glbdsCaminhoLC, 1) = "\", "", "\") & "LCcetil.MDB", False, False)

        If Err.Number <> 0 Then
            ' Codes 3029 and 3024 get their own messages (invalid access password and missing
            ' access-control file, per their texts); any other code is reported as a missing or
            ' corrupt database. Each case returns 0.
            Select Case Err.Number
                Case 3029
                    clsMsg.Exclamacao(String.Format("Senha de acesso ao banco de dados inválida - {0}.", "GARMETIX LC") & vbCr & vbCr & "Erro " & Err.Number & " - " & supRetornaErroTraduzido(Err, False))
                    Exit Function
                Case 3024
                    clsMsg.Exclamacao(String.Format("Arquivo de controle do acesso ao banco de dados não encontrado - {0}.", "GARMETIX LC") & vbCr & vbCr & "Erro " & Err.Number & " - " & supRetornaErroTraduzido(Err, False))
                    Exit Function
                Case Else
                    clsMsg.Exclamacao(String.Format("Banco de dados inexistente ou corrompido - {0}. Erro: ", "GARMETIX LC") & supRetornaErroTraduzido(Err, True) & ".")
                    Exit Function
            End Select
        End If

        ' supCompartilhaLDB receives the .LDB file beside the MDB; when it fails, ApplicationExit6
        ' is called before returning 0.
        If Not supCompartilhaLDB(glbdsCaminhoLC & If(Right(glbdsCaminhoLC, 1) = "\", "", "\") & "LCcetil.LDB") Then
            ApplicationExit6()
            Exit Function
        End If

        funAbreBancoLCcetil = -1

        Exit Function

funAbreBancoLCcetil_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funAbreBancoLCcetil = 0

    End Function

    ''' <summary>
    ''' Reads the INI the same way as funAbreBancoDadosODBCPP but stores the platform in
    ''' glbPlataformaLC and opens glbDataBaseODBCLC. Its connect string is built from DSN, DATABASE,
    ''' UID and PWD only, with no DRIVER, SERVER or DBQ entries. parSecaoODBC is ByRef but only
    ''' read.
    ''' </summary>
    Public Function funAbreBancoDadosODBCLC(parINI As String, Optional ByRef parSecaoODBC As String = "ODBC") As Short

        Dim strConnect As String = "", strArqConexaoODBC As String = "", intTamCS As Short, strPwd As String = "", strSenha As String = "", strChaveCript As String = ""

        On Error GoTo funAbreBancoDadosODBCLC_Err

        funAbreBancoDadosODBCLC = 0

        If InStr(parINI, "\") > 0 Then
            strArqConexaoODBC = parINI
        Else
            strArqConexaoODBC = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & parINI
        End If

        'Leitura da plataforma da base de dados
        strPwd = Space(128)
        intTamCS = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", strPwd, 128, strArqConexaoODBC)

        If intTamCS > 0 Then
            glbPlataformaLC = Left(strPwd, intTamCS)
        Else
            'Default: Access (1)
            glbPlataformaLC = plAccess
        End If

        If glbPlataformaLC <> plAccess Then

            strConnect = "ODBC;"

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "DSN", "", strPwd, 128, strArqConexaoODBC)

            If intTamCS > 0 Then
                strConnect = strConnect & "DSN=" & Left(strPwd, intTamCS) & ";"
            End If

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "DATABASE", "", strPwd, 128, strArqConexaoODBC)


            If intTamCS > 0 Then
                strConnect = strConnect & "DATABASE=" & Left(strPwd, intTamCS) & ";"
            End If

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "UID", "", strPwd, 128, strArqConexaoODBC)

            If intTamCS > 0 Then
                strChaveCript = Left(strPwd, intTamCS)
                strConnect = strConnect & "UID=" & strChaveCript & ";"
            End If

            strPwd = Space(128)
            intTamCS = GetPrivateProfileString(parSecaoODBC, "PWD", "", strPwd, 128, strArqConexaoODBC)

            If intTamCS > 0 Then
                'Descriptografa a senha
                strSenha = supDescriptografaXOR(Left(strPwd, intTamCS), strChaveCript)
                strConnect = strConnect & "PWD=" & strSenha & ";"
            Else
                strConnect = strConnect & "PWD=;"
            End If

            On Error Resume Next

            ' Platform 2 opens through glbWorkSpace, which this function does not create, so it
            ' has to exist already; funAbreBancoDadosODBCPP creates it on first use. Other
            ' platforms open through DBEngine6.
            If glbPlataformaLC = 2 Then
                glbDataBaseODBCLC = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, strConnect)
            Else
                glbDataBaseODBCLC = DBEngine6.OpenDatabase("", False, False, strConnect)
            End If


            ' Only Err.Number is reported here; the driver's error collection is not read.
            If Err.Number > 0 Then
                clsMsg.Exclamacao(String.Format("Não foi possível abrir o banco de dados do {0} através de uma conexão ODBC.", "GARMETIX LC") & vbCr & vbCr & supRetornaErroTraduzido(Err, True))
                Exit Function
            End If

            On Error GoTo 0

        End If

        On Error GoTo funAbreBancoDadosODBCLC_Err

        'Comando para que o Oracle passe a trabalhar com o separador de milhar inglês
        'e de decimal o ponto '.'.  A plataforma Sql Server não aceita este comando
        If glbPlataformaLC = 2 Then
            glbSQL = "SET LANGUAGE us_english"
            If Not supCreateRecordset(glbSQL, (128 Or &H0), glbDatabase, glbDataBaseODBCLC, TipoRecordset.Snapshot, CInt(glbPlataformaLC)) Then
                Exit Function
            End If
        ElseIf glbPlataformaLC = 3 Then
            glbSQL = "ALTER SESSION SET NLS_NUMERIC_CHARACTERS='.,' NLS_LANGUAGE='BRAZILIAN PORTUGUESE' NLS_TERRITORY='BRAZIL' NLS_DATE_FORMAT = 'MM/DD/YYYY HH24:MI:SS'"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBCLC, TipoRecordset.Snapshot, CInt(glbPlataformaLC)) Then
                Exit Function
            End If
        End If

        funAbreBancoDadosODBCLC = -1

        Exit Function

funAbreBancoDadosODBCLC_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funAbreBancoDadosODBCLC = 0

    End Function

    ''' <summary>
    ''' Reads IntegraParametrosLCCM from the current database. Only when its first row has
    ''' idIntegracao 2 does it record the CM link in glbInIntegradoCM and glbdsCaminhoCM, open the
    ''' CM database and look for the supplier in NotaFiscal. A row there shows the warning and
    ''' returns 0. No row leaves the answer to funPossuiFornecedorNota, and a false result from it
    ''' gives 0. Without parameter rows or with another idIntegracao, -1 is returned without
    ''' touching CM.
    ''' </summary>
    Public Function funCMXRefFornecedor(parCdFornecedor As Integer) As Short
        Dim rsRef As VBLibrary.DAORecordset

        Try
            funCMXRefFornecedor = -1

            ' Both link values are reset on every call, so the later material, municipality,
            ' country and state checks see the CM link only if this call found it.
            glbInIntegradoCM = 0
            glbdsCaminhoCM = ""

            'GLPI51306 Erro Syntax
            glbSQL = "SELECT * FROM IntegraParametrosLCCM"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Function
            End If

            ' supCreateRecordset is called without an output recordset, and the rows are taken
            ' from the shared glbSnapShot; cloning before closing keeps a usable copy for the
            ' reads below.
            Dim rdoParamLC As VBLibrary.DAORecordset = glbSnapShot.Clone
            glbSnapShot.Close()

            If rdoParamLC.RecordCount > 0 Then
                ' Only the first parameter row is examined; idIntegracao 2 marks an active link.
                If rdoParamLC.Item("idIntegracao").Value = 2 Then
                    glbInIntegradoCM = True
                    glbdsCaminhoCM = rdoParamLC.Item("dsCaminho").Value

                    ' Failing to open the CM database calls ApplicationExit6 and returns 0.
                    If Not funAbreBancoCMcetil(glbdsCaminhoCM) Then
                        ApplicationExit6()
                        funCMXRefFornecedor = 0
                        Exit Function
                    End If

                    glbSQL = "SELECT * FROM NotaFiscal WHERE cdFornecedor = " & parCdFornecedor
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rsRef) Then
                        Exit Function
                    End If

                    ' EOF on the fresh recordset means no NotaFiscal row for this supplier.
                    If rsRef.EOF Then

                        If Not funPossuiFornecedorNota(parCdFornecedor, glbDatabaseCM, glbDatabaseODBCCM) Then
                            rsRef.Close()
                            funCMXRefFornecedor = 0
                            Exit Function
                        Else
                            rsRef.Close()
                        End If

                    Else

                        supSMsgBox(String.Format("Não é possível excluir. Existem informações cadastradas no {0} para este Fornecedor.", "GARMETIX CM"), vbExclamation)
                        rsRef.Close()
                        funCMXRefFornecedor = 0

                    End If

                End If

            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Follows two hops. The LCCM parameters give the CM folder, and the CM database's
    ''' INTEGRAPARAMETROSPPCM row gives the PP folder. When that row's idIntegracao is 2, the PP
    ''' connection is opened from PPCETIL.INI, section ODBC32, and funVerificaIntegridadeTabelasPP
    ''' decides. Returns 0 when a query, an open or the PP check fails, otherwise -1.
    ''' </summary>
    Public Function funPPXRefFornecedor(parCdFornecedor As Integer) As Short
        Dim rsRef As VBLibrary.DAORecordset

        Try
            funPPXRefFornecedor = -1

            'Incluido para Integração do LC com o CM

            'GLPI 46983 - Erro Syntax
            glbInIntegradoCM = 0
            glbdsCaminhoCM = ""

            glbSQL = "SELECT * FROM IntegraParametrosLCCM"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rsRef) Then
                funPPXRefFornecedor = 0
                Exit Function
            End If

            ' rsRef is reused: with LCCM parameter rows it is replaced by the
            ' INTEGRAPARAMETROSPPCM recordset from CM. Without rows it still holds the empty LCCM
            ' result, so the test below fails and -1 is returned.
            If rsRef.RecordCount > 0 Then

                glbdsCaminhoCM = rsRef.Item("dsCaminho").Value

                If Not funAbreBancoCMcetil(glbdsCaminhoCM) Then
                    ApplicationExit6()
                    funPPXRefFornecedor = 0
                    Exit Function
                End If

                'GLPI 41056 - Erro Syntax
                glbSQL = "SELECT * FROM INTEGRAPARAMETROSPPCM"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rsRef) Then
                    funPPXRefFornecedor = 0
                    Exit Function
                End If
            End If

            If rsRef.RecordCount > 0 Then
                If rsRef.Item("idIntegracao").Value = 2 Then  'GLPI 47707

                    'GLPI 26912
                    glbdsCaminhoPP = If(supAmbienteDesktop(), rsRef.Item("dsCaminho").Value, supCaminhoAplicacao())
                    rsRef.Close()

                    ' A failed PP open calls ApplicationExit6 and returns 0.
                    If Not funAbreBancoDadosODBCPP(glbdsCaminhoPP & If(Right(glbdsCaminhoPP, 1) = "\", "", "\") & "PPCETIL.INI", "ODBC32") Then
                        ApplicationExit6()
                        funPPXRefFornecedor = 0
                        Exit Function
                    End If

                    If Not funVerificaIntegridadeTabelasPP(parCdFornecedor, glbDataBasePP, glbDataBaseODBCPP, glbPlataformaPP) Then
                        funPPXRefFornecedor = 0
                    End If
                End If
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Takes the same two-hop route as the PP check, with PARAMETROSINTEGRACAOCMAF in the CM
    ''' database giving the AF folder. supAbreBancoDadosODBC opens the AF connection from
    ''' AFCETIL.INI into glbDataBaseODBCAF, then funVerificaIntegridadeTabelasAF decides. The AF
    ''' folder is kept in a local variable, not a module field.
    ''' </summary>
    Public Function funAFXRefFornecedor(parCdFornecedor As Integer) As Short
        Dim rsRef As VBLibrary.DAORecordset

        Try
            funAFXRefFornecedor = -1
            'Integração do LCCM com o AF
            'GLPI 40057 Erro Syntax
            glbSQL = "SELECT * FROM IntegraParametrosLCCM"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rsRef) Then
                funAFXRefFornecedor = 0
                Exit Function
            End If

            If rsRef.RecordCount > 0 Then

                glbdsCaminhoCM = rsRef.Item("dsCaminho").Value

                If Not funAbreBancoCMcetil(glbdsCaminhoCM) Then
                    ApplicationExit6()
                    funAFXRefFornecedor = 0
                    Exit Function
                End If

                'GLPI 41056 Erro Syntax
                glbSQL = "SELECT * FROM PARAMETROSINTEGRACAOCMAF"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rsRef) Then
                    funAFXRefFornecedor = 0
                    Exit Function
                End If
            End If

            If rsRef.RecordCount > 0 Then

                If rsRef.Item("idIntegracao").Value = 2 Then
                    Dim strdsCaminhoAF As String

                    ' Same desktop rule as the PP link: the parameter row's path on the desktop,
                    ' supCaminhoAplicacao otherwise.
                    strdsCaminhoAF = If(supAmbienteDesktop(), rsRef.Item("dsCaminho").Value, supCaminhoAplicacao())

                    rsRef.Close()

                    ' The AF check runs only after a successful open; a found reference or a
                    ' failed AF query returns 0.
                    If supAbreBancoDadosODBC(strdsCaminhoAF & If(Right(strdsCaminhoAF, 1) = "\", "", "\") & "AFCETIL.INI", "ODBC32", glbDataBaseODBCAF) Then

                        If Not funVerificaIntegridadeTabelasAF(parCdFornecedor, glbDataBaseAF, glbDataBaseODBCAF, glbPlataformaAF) Then
                            funAFXRefFornecedor = 0
                            Exit Function
                        End If

                    Else
                        Exit Function
                    End If

                End If
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Chooses where the LC tables live from glbSistema.Sistema. For LS it follows
    ''' IntegraParametrosLCCM to a linked LC database. For CS the current database already holds
    ''' them and is checked directly. Any other system returns -1 without checking.
    ''' </summary>
    Public Function funLCXRefFornecedor(parCdFornecedor As Integer, parnrCPFCGC As Double) As Short

        Dim rdoIntegraParametros As VBLibrary.DAORecordset

        On Error GoTo funLCXRefFornecedor_Err
        On Error GoTo funLCXRefFornecedor_Err

        funLCXRefFornecedor = -1

        ' Resets the LC flag and folder on every call so the result of an earlier call does not
        ' carry over.
        glbinIntegradoLC = 0  '[REDMINE 4741] - Adicionada atribuição
        glbdsCaminhoLC = ""

        If glbSistema.Sistema = enuSistemas.LS Then

            'GLPI 41056 Erro Syntax
            glbSQL = "SELECT * FROM IntegraParametrosLCCM"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rdoIntegraParametros) Then
                funLCXRefFornecedor = 0
                Exit Function
            End If

            ' EOF and RecordCount are both tested; an empty result skips the LC check and keeps
            ' -1.
            If Not rdoIntegraParametros.EOF Then

                If rdoIntegraParametros.RecordCount > 0 Then

                    If rdoIntegraParametros("idIntegracao").Value = 2 Then
                        glbinIntegradoLC = True

                        ' Desktop uses the folder from the parameter row, other environments use
                        ' supCaminhoAplicacao; glbdsCaminhoLC is set before the recordset is
                        ' closed.
                        glbdsCaminhoLC = If(supAmbienteDesktop(), rdoIntegraParametros("dsCaminho").Value, supCaminhoAplicacao())

                        rdoIntegraParametros.Close()

                        ' funAbreBancoLCcetil fills glbDataBaseLC or glbDataBaseODBCLC and
                        ' glbPlataformaLC, which are passed straight into the check below; a
                        ' failed open calls ApplicationExit6 and returns 0.
                        If Not funAbreBancoLCcetil(glbdsCaminhoLC) Then
                            ApplicationExit6()
                            funLCXRefFornecedor = 0
                            Exit Function
                        End If

                        If Not funVerificaIntegridadeTabelasLC(parCdFornecedor, parnrCPFCGC, glbDataBaseLC, glbDataBaseODBCLC, glbPlataformaLC) Then
                            funLCXRefFornecedor = 0
                            Exit Function
                        End If

                    End If

                End If

            End If

        ElseIf glbSistema.Sistema = enuSistemas.CS Then

            ' In CS the current connection and platform are passed, so the same table chain runs
            ' locally.
            If Not funVerificaIntegridadeTabelasLC(parCdFornecedor, parnrCPFCGC, glbDatabase, glbDataBaseODBC, glbPlataforma) Then
                funLCXRefFornecedor = 0
                Exit Function
            End If

        End If

        Exit Function

funLCXRefFornecedor_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns -1 without a query when the CM link is off. Otherwise it starts at 0, switches to -1
    ''' when ItemPedido has no row for the material, and goes back to 0 if Movimento has one, so -1
    ''' needs both tables empty. Example: no ItemPedido row and one Movimento row gives 0; neither
    ''' gives -1.
    ''' </summary>
    Public Function funCMXRefMaterial(parProduto As Integer) As Short

        Dim rdoProduto As VBLibrary.DAORecordset

        On Error GoTo funCMXRefMaterial_Err
        If Not glbInIntegradoCM Then
            funCMXRefMaterial = -1
            Exit Function
        End If

        funCMXRefMaterial = 0

        ' From here on, read errors go to the ErrLeitura handler, which shows the read error and
        ' returns the current result; the first handler covers only the link test.
        On Error GoTo funCMXRefMaterial_ErrLeitura
        'GLPI 41056 Erro Syntax
        glbSQL = "SELECT TOP 1 * FROM ItemPedido WHERE cdMaterial = " & Str6(parProduto)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rdoProduto) Then
            Exit Function
        End If

        If rdoProduto.RecordCount = 0 Then
            funCMXRefMaterial = -1
        End If

        rdoProduto.Close()

        glbSQL = "SELECT TOP 1 * FROM Movimento WHERE cdMaterial = " & Str6(parProduto)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rdoProduto) Then
            Exit Function
        End If

        If rdoProduto.RecordCount > 0 Then
            funCMXRefMaterial = 0
        End If

        rdoProduto.Close()

        Exit Function

funCMXRefMaterial_ErrLeitura:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os Itens do Pedido no {0}:", "GARMETIX CM") & vbCr & supRetornaErroTraduzido(Err, True), vbExclamation)
        ' Resume Next keeps an error from Close itself from re-entering a handler.
        On Error Resume Next
        rdoProduto.Close()
        Exit Function


funCMXRefMaterial_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funCMXRefMaterial = 0

    End Function

    ''' <summary>
    ''' Returns -1 when the CM link is off or when no ParametrosUsuario row in the CM database has
    ''' this country, state and municipality. Returns 0 when such a row exists or when the read
    ''' fails.
    ''' </summary>
    Public Function funCMXRefMunicipio(parcdPais As Integer, parcdUF As Integer, parcdMunicipio As Integer) As Short

        Dim rdoParametros As VBLibrary.DAORecordset

        On Error GoTo funCMXRefMunicipio_Err
        If Not glbInIntegradoCM Then
            funCMXRefMunicipio = -1
            Exit Function
        End If

        funCMXRefMunicipio = 0

        On Error GoTo funCMXRefMunicipio_ErrLeitura

        ' The three codes are concatenated as numbers, e.g. 1, 35 and 100 give WHERE cdPais = 1
        ' AND cdUF = 35 AND cdMunicipio = 100.
        glbSQL = "SELECT * FROM ParametrosUsuario WHERE cdPais = " & parcdPais
        glbSQL = glbSQL & " AND cdUF = " & parcdUF
        glbSQL = glbSQL & " AND cdMunicipio = " & parcdMunicipio

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rdoParametros) Then
            Exit Function
        End If

        If rdoParametros.RecordCount = 0 Then
            funCMXRefMunicipio = -1
        End If

        rdoParametros.Close()

        Exit Function

funCMXRefMunicipio_ErrLeitura:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os Parâmetros do {0}:", "GARMETIX CM") & vbCr & supRetornaErroTraduzido(Err, True), vbExclamation)
        On Error Resume Next
        rdoParametros.Close()
        Exit Function


funCMXRefMunicipio_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funCMXRefMunicipio = 0

    End Function

    ''' <summary>
    ''' Follows the municipality check's pattern, matching ParametrosUsuario on cdPais alone.
    ''' </summary>
    Public Function funCMXRefPais(parcdPais As Integer) As Short

        'Integração do LCCM com o Comercial
        'GLPI 41056 Erro Syntax
        Dim rdoParametros As VBLibrary.DAORecordset

        On Error GoTo funCMXRefPais_Err
        If Not glbInIntegradoCM Then
            funCMXRefPais = -1
            Exit Function
        End If

        funCMXRefPais = 0

        On Error GoTo funCMXRefPais_ErrLeitura
        'GLPI 41056 Erro Syntax
        glbSQL = "SELECT * FROM ParametrosUsuario WHERE cdPais = " & Str6(parcdPais)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rdoParametros) Then
            Exit Function
        End If

        If rdoParametros.RecordCount = 0 Then
            funCMXRefPais = -1
        End If

        rdoParametros.Close()

        Exit Function

funCMXRefPais_ErrLeitura:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os Parâmetros do {0}:", "GARMETIX CM") & vbCr & supRetornaErroTraduzido(Err, True), vbExclamation)
        On Error Resume Next
        rdoParametros.Close()
        Exit Function


funCMXRefPais_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funCMXRefPais = 0

    End Function

    ''' <summary>
    ''' Follows the municipality check's pattern, matching ParametrosUsuario on cdPais and cdUF.
    ''' </summary>
    Public Function funCMXRefUnidadeFederacao(parcdPais As Integer, parcdUF As Integer) As Short

        Dim rdoParametros As VBLibrary.DAORecordset

        On Error GoTo funCMXRefUnidadeFederacao_Err
        'Integração do LCCM com o Comercial
        If Not glbInIntegradoCM Then
            funCMXRefUnidadeFederacao = -1
            Exit Function
        End If

        funCMXRefUnidadeFederacao = 0

        'GLPI 41056 Erro Syntax
        On Error GoTo funCMXRefUnidadeFederacao_ErrLeitura
        glbSQL = "SELECT * FROM ParametrosUsuario WHERE cdPais = " & parcdPais
        glbSQL = glbSQL & " AND cdUF = " & parcdUF
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, TipoRecordset.Dynaset, CInt(glbPlataformaCM), rdoParametros) Then
            Exit Function
        End If

        If rdoParametros.RecordCount = 0 Then
            funCMXRefUnidadeFederacao = -1
        End If

        rdoParametros.Close()

        Exit Function

funCMXRefUnidadeFederacao_ErrLeitura:
        supSMsgBox(String.Format("Aconteceu o seguinte erro na tentativa de ler os Parâmetros do {0}:", "GARMETIX CM") & vbCr & supRetornaErroTraduzido(Err, True), vbExclamation)
        On Error Resume Next
        rdoParametros.Close()
        Exit Function


funCMXRefUnidadeFederacao_Err:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funCMXRefUnidadeFederacao = 0

    End Function

    ''' <summary>
    ''' Returns True only when the ParametrosIntegracaoLCCP row for the exercise year has
    ''' idIntegracao 2; no row, another value or a failed query give False. A parAnoExcercicio of 0
    ''' selects glbExercicio, and any other value overrides it.
    ''' </summary>
    Public Function funIntegracaoCP(Optional parAnoExcercicio As Short = 0) As Boolean

        Dim rdoParamCP As VBLibrary.DAORecordset

        Try

            funIntegracaoCP = False

            'Verifica o parâmetro de integração
            'Adaptação para o LCCP 16 - Utilizar todas as informações (Empenho) - Movimentação na licitação

            'GLPI 37734 Erro Syntax
            glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
            glbSQL = glbSQL & " WHERE dtAnoExercicio = " & If(parAnoExcercicio = 0, glbExercicio, parAnoExcercicio)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rdoParamCP) Then
                Exit Function
            End If

            ' The inner Finally closes the recordset on every exit from this block, including the
            ' Exit Function taken on a match.
            Try


                If rdoParamCP.EOF Then
                    rdoParamCP.Close()
                    Exit Function
                Else
                    ' Only the first row for the year is read.
                    If rdoParamCP("idIntegracao").Value = 2 Then
                        funIntegracaoCP = True
                        Exit Function
                    End If
                End If

            Finally
                rdoParamCP.Close()

            End Try

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Computes what is still reserved for a process expense. It takes the first reserved movement
    ''' (idTipoLancamento 1), subtracts the first total reversal (idTipoLancamento 2) when present,
    ''' then subtracts the sum of vlReservado from MovimentoIntegracaoPedidoLCCP rows with
    ''' idTipoLancamento 1 and idAtualizacao 0. Example: 1000 reserved, 200 reversed and rows
    ''' summing 300 give 500. Only year, process number and expense code filter the queries;
    ''' pcdTipoProcesso and pcdTipoModalidade are not used.
    ''' </summary>
    Public Function funIntValorReserva(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTipoProcesso As Short, pcdTipoModalidade As Short, pcdDespesa As Integer) As Decimal

        Dim rdoMovimento As VBLibrary.DAORecordset

        Try

            'Retorna o valor reservado no processo

            funIntValorReserva = 0

            ' Running total that each later step deducts from; the function result is assigned
            ' only at the end.
            Dim decValorTotProcesso As Decimal = 0

            'Inicialmente verifica-se a Despesa não possui nenhum ajuste de
            'redução, indicando que não houve nenhuma alteração no valor
            'do processo de licitação

            'GLPI 28139 Erro Syntax
            glbSQL = "SELECT * FROM MovimentoIntegracaoLCCP"    'Adaptação para o LCCP 16 - Utilizar todas as informações (Empenho) - Movimentação na licitação
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa
            glbSQL = glbSQL & " AND idTipoLancamento = 1"       'Valor Reservado

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rdoMovimento) Then
                rdoMovimento.Close()
                Exit Function
            End If

            ' No reserved movement means nothing was reserved, so 0 is returned.
            If rdoMovimento.EOF Then
                rdoMovimento.Close()
                Exit Function
            Else
                decValorTotProcesso = rdoMovimento("vlMovimento").Value
            End If

            rdoMovimento.Close()

            'Obtém o total de reduções do processo 
            glbSQL = "SELECT * FROM MovimentoIntegracaoLCCP"    'Adaptação para o LCCP 16 - Utilizar todas as informações (Empenho) - Movimentação na licitação
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa
            glbSQL = glbSQL & " AND idTipoLancamento = 2"       'Valor Estornado total

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rdoMovimento) Then
                rdoMovimento.Close()
                Exit Function
            End If

            'Se existir alguma redução a ser deduzida do total do processo, já calcula a dedução
            'pois rdoMovimento.Item("vlMovimento").Value pode vir com Null, devido a alguma estrutura errada em tabelas.

            If Not rdoMovimento.EOF Then
                ' Only the current row's vlMovimento is deducted; further type-2 rows are not
                ' summed.
                decValorTotProcesso = decValorTotProcesso - rdoMovimento.Item("vlMovimento").Value
            End If
            rdoMovimento.Close()

            'NOVA SEÇÃO PARA CALCULO DO VALOR ESTORNADO

            glbSQL = "SELECT sum(vlReservado) as ValorEstornado"
            glbSQL = glbSQL & " FROM MovimentoIntegracaoPedidoLCCP"

            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa

            glbSQL = glbSQL & " AND idTipoLancamento=1"
            glbSQL = glbSQL & " AND idAtualizacao=0"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rdoMovimento) Then
                rdoMovimento.Close()
                Exit Function
            End If

            ' If this recordset is at EOF, the result keeps the 0 set at the start.
            If Not rdoMovimento.EOF Then
                funIntValorReserva = decValorTotProcesso - If(IsNull(rdoMovimento.Item("ValorEstornado").Value), 0, rdoMovimento.Item("ValorEstornado").Value)  'RA 36731 quando o ValorEstornado é nulo não estava subtraindo o decValorTotProcesso
            End If

            rdoMovimento.Close()

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
