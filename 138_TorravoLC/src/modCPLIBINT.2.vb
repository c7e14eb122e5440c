' Opens and prepares the ODBC connections an integrated module needs for one exercise year, then
' loads which months of that year are locked. It reuses the movement connection when it already
' points at the requested year; otherwise it closes everything and starts again. A per-year row in
' a ParametrosIntegracao table gives the integration folder and kind, and INI files in that folder
' supply the platform and connection keys. Results are shared through module-level globals such as
' glbDataBaseCPODBC, glbDatabaseMvtoODBC, glbDatabasePAODBC, the glbNomeBanco names and
' glbMesBloqueado. locCaminho, locSalvaCaminho and locPlataformaCP are not declared in this
' method, so their values outlive each call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Partial Module modCPLIBINT
	
	
    ''' <summary>
    ''' Returns True in three cases: the open connection already matches the year, the integration
    ''' kind is 1, or the whole open sequence and month load succeed. Every other exit returns
    ''' False, and some error paths end the application instead.
    ''' </summary>
    Public Function funAbreBancoDadosCP(parSistema As String, parAnoMovimento As Short) As Boolean

        Dim rsIntegracao As VBLibrary.DAORecordset
        Dim rsIntegracaoLCCP As VBLibrary.DAORecordset
        Dim rsMovimentoBloqueado As VBLibrary.DAORecordset

        Dim locNomeBancoIntegra As String = ""
        Dim locConnect As String = ""
        Dim locDriverCP As Short
        Dim locBuffer As String = ""
        Dim locErro As Short
        Dim locUserId As String = ""
        Dim locSenha As String = ""
        Dim locMes As Short

        Dim locMsgErro As String

        locMsgErro = "Não foi possível abrir o banco de dados do GARMETIX CP referente ao exercício " & CStr(parAnoMovimento) & "." & vbCr & "Verifique os arquivos .INI e os caminhos de integração entre o GARMETIX LC e o GARMETIX CP."

        On Error GoTo funAbreBancoDadosCP_Err

        ' Compares the last four characters of the DATABASE parameter of the current movement
        ' connection with the year. For example, a database name ending in 2023 with
        ' parAnoMovimento 2023 returns True at once. A different year closes the connections
        ' first, and a failed close aborts the call.
        If Not glbDatabaseMvtoODBC Is Nothing Then
            If CShort(VBLibrary.VB6Methods.Right6(supRetornaParametro(glbDatabaseMvtoODBC.Connect, "DATABASE", "2000"), 4)) = parAnoMovimento Then
                funAbreBancoDadosCP = True
                Exit Function
            Else
                If Not funFechaBanco(True, True) Then
                    funAbreBancoDadosCP = False
                    Exit Function
                End If
            End If
        End If

        glbAbriuBanco = 0

        ' Set as the default so that every early Exit Function below reports failure.
        funAbreBancoDadosCP = False

        ' Only these six system codes are accepted, and the first two letters pick the table. For
        ' example, "LCCETIL" reads ParametrosIntegracaoLCCP.
        If UCase(parSistema) <> "ARCETIL" And UCase(parSistema) <> "TPCETIL" And UCase(parSistema) <> "LCCETIL" And UCase(parSistema) <> "CMCETIL" And UCase(parSistema) <> "PPCETIL" And UCase(parSistema) <> "GPCETIL" Then
            Exit Function
        End If

        glbSQL = "SELECT * FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & CStr(parAnoMovimento)
        ' GPCETIL reads its parameters from the company database, while the other codes read from
        ' glbDatabase.
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rsIntegracao) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma, rsIntegracao) Then
                Exit Function
            End If
        End If

        ' A year with no row closes the recordset and fails. A null dsCaminho leaves the path as a
        ' single space. Outside the desktop environment the path becomes the application folder
        ' plus the year, such as ...\2023.
        If rsIntegracao.EOF = False Then

            If IsNull(rsIntegracao("dsCaminho").Value) Then
                locCaminho = " "
            Else
                If supAmbienteDesktop() = False Then
                    locCaminho = System.IO.Path.Combine(supCaminhoAplicacao(), CStr(parAnoMovimento))
                Else
                    locCaminho = rsIntegracao("dsCaminho").Value
                End If
            End If
            locDriverCP = rsIntegracao("idIntegracao").Value
        Else
            rsIntegracao.Close()
            Exit Function
        End If

        rsIntegracao.Close()

        ' Kind 1 returns success without opening anything. Only kinds 2 and 3 continue.
        If locDriverCP = 1 Then
            funAbreBancoDadosCP = True
            Exit Function
        ElseIf locDriverCP <> 2 And locDriverCP <> 3 Then
            Exit Function
        End If

        ' From here on, errors do not jump to a handler. They are checked through Err.Number only
        ' at a few points, so a failure between those checks goes unnoticed until the next one.
        On Error Resume Next

        ' Saves the current directory so the first error handler can restore it. ChDrive uses the
        ' first two characters, such as "D:".
        locSalvaCaminho = VBLibrary.VB6VariantMethods.CurDir6("")

        ChDrive(Left(locCaminho, 2))

        ChDir(locCaminho)

        ' GetPrivateProfileString returns the number of characters copied into the 128-character
        ' buffer, and Left keeps only those characters. A missing key returns 0, so the platform
        ' falls back to 1.
        locBuffer = Space(128)

        ' The INI path gets a backslash only when locCaminho does not already end with one. The
        ' same pattern is repeated for every INI read below.
        locErro = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")

        If locErro > 0 Then
            locPlataformaCP = Left(locBuffer, locErro)
        Else
            locPlataformaCP = 1
        End If

        ' Published to the shared module so other code can see which platform is in use.
        Global.AS.Comum.modXLIB.glbPlataformaCP = locPlataformaCP

        ' Builds a string like "ODBC;DSN=d;DATABASE=x;UID=u;PWD=p;" from the ODBC32 section.
        ' Missing keys are left out, except PWD, which is always written, empty when absent.
        If locPlataformaCP <> 1 Then

            locConnect = "ODBC;"

            locBuffer = Space(128)

            locErro = GetPrivateProfileString("ODBC32", "DSN", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")

            If locErro > 0 Then
                locConnect = locConnect & "DSN=" & Left(locBuffer, locErro) & ";"
            End If

            locBuffer = Space(128)
            locErro = GetPrivateProfileString("ODBC32", "DATABASE", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")

            If locErro > 0 Then
                locConnect = locConnect & "DATABASE=" & Left(locBuffer, locErro) & ";"
            End If

            locBuffer = Space(128)
            locErro = GetPrivateProfileString("ODBC32", "UID", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")

            If locErro > 0 Then
                locUserId = Left(locBuffer, locErro)
                locConnect = locConnect & "UID=" & locUserId & ";"
            End If

            locBuffer = Space(128)
            locErro = GetPrivateProfileString("ODBC32", "PWD", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")

            If locErro > 0 Then
                ' The PWD value goes through supDescriptografaXOR with the user id as its second
                ' argument, so UID must be read before PWD.
                locSenha = supDescriptografaXOR(Left(locBuffer, locErro), locUserId)
                locConnect = locConnect & "PWD=" & locSenha & ";"
            Else
                locConnect = locConnect & "PWD=;"
            End If


            ' On platform 2, glbDataBaseCPODBC is reopened from CPODBC.INI only when the LCCP row
            ' has idIntegracao 2, and any earlier connection is closed first. That same condition
            ' also sets glbinIntegradoCP to -1 and sets glbdsCaminhoCP.
            If locPlataformaCP = 2 Then

                glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP WHERE dtAnoExercicio = " & CStr(parAnoMovimento)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapShot, glbPlataforma, rsIntegracaoLCCP) Then
                    supRollback()
                    Exit Function
                End If
                If rsIntegracaoLCCP.RecordCount > 0 Then
                    If rsIntegracaoLCCP("idIntegracao").Value = 2 Then
                        glbinIntegradoCP = -1
                        glbdsCaminhoCP = If(supAmbienteDesktop() = False, System.IO.Path.Combine(supCaminhoAplicacao(), CStr(parAnoMovimento)), rsIntegracaoLCCP("dsCaminho").Value)
                        If Not glbDataBaseCPODBC Is Nothing Then
                            glbDataBaseCPODBC.Close()
                            glbDataBaseCPODBC = Nothing
                        End If
                        If supAbreBancoDadosODBC(glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPODBC.INI", "ODBC32", glbDataBaseCPODBC) = False Then
                            Exit Function
                        End If
                    End If
                End If
                rsIntegracaoLCCP.Close()
            End If

            ' Any error raised since Resume Next was enabled shows the message and fails here.
            If Err.Number > 0 Then
                Global.AS.Comum.clsMsg.Exclamacao(locMsgErro)
                funAbreBancoDadosCP = False
                Exit Function
            Else
                If locPlataformaCP = 2 Then
                    ' No recordset argument is passed, so the result lands in glbSnapShot.
                    ' glbSnapShot is closed on each path that continues and on the failed ALTER
                    ' path.
                    glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpSnapShot, locPlataformaCP) Then
                        Exit Function
                    End If
                    If glbSnapShot.RecordCount = 1 Then
                        '      Este bloco é necessário para quando o GARMETIX CP estiver aberto de uma queda de conexão (sem ser
                        '      executada a rotina de funcSai) para voltar ao modo "multi_user" do CP.
                        glbSQL = "ALTER DATABASE CPCETIL SET MULTI_USER"
                        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                            glbSnapShot.Close()
                            Exit Function
                        End If
                    End If
                    glbSnapShot.Close()
                    ' Fixes how the session reads dates and numbers. QueryTimeout is set in
                    ' seconds, giving one hour.
                    glbSQL = "SET LANGUAGE us_english"
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                        Exit Function
                    End If
                    glbDataBaseCPODBC.QueryTimeout = 3600
                ElseIf locPlataformaCP = 3 Then
                    ' On platform 3, this session setup fixes the date format as DD/MM/YYYY and
                    ' sets the decimal and group characters.
                    glbSQL = "ALTER SESSION " & _
                        "SET NLS_DATE_FORMAT = 'DD/MM/YYYY' " & _
                        "NLS_NUMERIC_CHARACTERS='.,' NLS_LANGUAGE='BRAZILIAN PORTUGUESE' NLS_TERRITORY='BRAZIL'"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpExecute, Global.AS.Comum.modXLIB.glbPlataformaCP) Then
                        Exit Function
                    End If
                End If
            End If
        End If

        If locPlataformaCP <> 1 Then
            ' Derives the year-specific names from the DATABASE key. For example, "ABCPC" has
            ' "CPC" at position 3, so with year 2023 glbNomeBancoCPE becomes "ABCPE2023" and
            ' glbNomeBancoCPI becomes "ABCPI2023". glbNomeBancoCPC keeps the raw value.
            If locPlataformaCP = 2 Then

                locBuffer = Space(128)
                locErro = GetPrivateProfileString("ODBC32", "DATABASE", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPodbc.ini")
                If locErro > 0 Then
                    locNomeBancoIntegra = Left(locBuffer, locErro)
                    glbNomeBancoCPC = locNomeBancoIntegra
                    locErro = InStr(UCase(locBuffer), "CPC")
                    locNomeBancoIntegra = Left(locBuffer, locErro - 1) & "CPE" & CStr(parAnoMovimento)
                    glbNomeBancoCPE = locNomeBancoIntegra
                    glbNomeBancoCPI = Left(locBuffer, locErro - 1) & "CPI" & CStr(parAnoMovimento)
                End If

                If locPlataformaCP = 2 Then
                    ' Reuses the CP connection string up to and including "DATABASE=", since
                    ' InStr+8 covers the nine-character token, and then appends the new name. For
                    ' example, "ODBC;DSN=d;DATABASE=old;UID=u;" becomes
                    ' "ODBC;DSN=d;DATABASE=ABCPE2023;", and everything after the old name is
                    ' dropped.
                    glbDatabaseMvtoODBC = glbWorkSpace.OpenDatabase("", False, False, Left(glbDataBaseCPODBC.Connect, InStr(glbDataBaseCPODBC.Connect, "DATABASE=") + 8) & locNomeBancoIntegra & ";")
                End If

                ' An error while opening this connection ends the application, not just this call.
                If Err.Number > 0 Then
                    Global.AS.Comum.clsMsg.Exclamacao(locMsgErro)

                    VBLibrary.VB6Methods.ApplicationExit6()
                    funAbreBancoDadosCP = False
                    Exit Function
                End If
            Else
                ' Builds the string from CPE.ini, but the database is opened only when the shared
                ' platform value is 2.
                locConnect = "ODBC;"
                locBuffer = Space(128)
                locErro = GetPrivateProfileString("ODBC32", "DSN", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPE.ini")
                If locErro > 0 Then
                    locConnect = locConnect & "DSN=" & Left(locBuffer, locErro) & ";"
                End If
                locBuffer = Space(128)
                locErro = GetPrivateProfileString("ODBC32", "DATABASE", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPE.ini")
                If locErro > 0 Then
                    locConnect = locConnect & "DATABASE=" & Left(locBuffer, locErro) & ";"
                End If
                locBuffer = Space(128)
                locErro = GetPrivateProfileString("ODBC32", "UID", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPE.ini")
                If locErro > 0 Then
                    locUserId = Left(locBuffer, locErro)
                    locConnect = locConnect & "UID=" & locUserId & ";"
                End If
                locBuffer = Space(128)
                locErro = GetPrivateProfileString("ODBC32", "PWD", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "CPE.ini")
                If locErro > 0 Then
                    locSenha = supDescriptografaXOR(Left(locBuffer, locErro), locUserId)
                    locConnect = locConnect & "PWD=" & locSenha & ";"
                Else
                    locConnect = locConnect & "PWD=;"
                End If

                If Global.AS.Comum.modXLIB.glbPlataformaCP = 2 Then
                    glbDatabaseMvtoODBC = glbWorkSpace.OpenDatabase("", False, False, locConnect)
                End If

                If Err.Number > 0 Then
                    Global.AS.Comum.clsMsg.Exclamacao(locMsgErro)
                    VBLibrary.VB6Methods.ApplicationExit6()
                    funAbreBancoDadosCP = False
                    Exit Function
                End If
            End If

            ' Gives the movement connection the same session preparation that glbDataBaseCPODBC
            ' received above.
            If locPlataformaCP = 2 Then
                glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, locPlataformaCP) Then
                    Exit Function
                End If
                If glbSnapShot.RecordCount = 1 Then
                    '  Este bloco é necessário para quando o GARMETIX CP estiver aberto de uma queda de conexão (sem ser
                    '  executada a rotina de funcSai) para voltar ao modo "multi_user" do CP.
                    glbSQL = "ALTER DATABASE CPCETIL SET MULTI_USER"
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                        glbSnapShot.Close()
                        Exit Function
                    End If
                End If
                glbSnapShot.Close()
                glbSQL = "SET LANGUAGE us_english"
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                    Exit Function
                End If
                glbDatabaseMvtoODBC.QueryTimeout = 3600
            ElseIf locPlataformaCP = 3 Then
                glbSQL = "ALTER SESSION " & _
                    "SET NLS_DATE_FORMAT = 'DD/MM/YYYY' " & _
                    "NLS_NUMERIC_CHARACTERS='.,' NLS_LANGUAGE='BRAZILIAN PORTUGUESE' NLS_TERRITORY='BRAZIL'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpExecute, Global.AS.Comum.modXLIB.glbPlataformaCP) Then
                    Exit Function
                End If
            End If
        End If

        ' If PAodbc.ini has no DATABASE key, locNomeBancoIntegra keeps its earlier value. The
        ' connection string prefix is reused in the same way as for the movement database.
        locBuffer = Space(128)
        locErro = GetPrivateProfileString("ODBC32", "DATABASE", "", locBuffer, 128, locCaminho & If(Right(locCaminho, 1) = "\", "", "\") & "PAodbc.ini")
        If locErro > 0 Then
            locNomeBancoIntegra = Left(locBuffer, locErro)
        End If

        glbDatabasePAODBC = glbWorkSpace.OpenDatabase("", False, False, Left(glbDataBaseCPODBC.Connect, InStr(glbDataBaseCPODBC.Connect, "DATABASE=") + 8) & locNomeBancoIntegra & ";")

        ' As with the movement database, an open error here ends the application.
        If Err.Number > 0 Then
            Global.AS.Comum.clsMsg.Exclamacao(locMsgErro)

            VBLibrary.VB6Methods.ApplicationExit6()
            funAbreBancoDadosCP = False
            Exit Function
        End If

        ' Prepares the PA connection in the same way, and runs for every platform that reaches
        ' this point.
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.tpSnapShot, locPlataformaCP) Then
            Exit Function
        End If
        If glbSnapShot.RecordCount = 1 Then
            '  Este bloco é necessário para quando o GARMETIX CP estiver aberto de uma queda de conexão (sem ser
            '  executada a rotina de funcSai) para voltar ao modo "multi_user" do CP.
            glbSQL = "ALTER DATABASE CPCETIL SET MULTI_USER"
            If Not supCreateRecordset(glbSQL, 128, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "SET LANGUAGE us_english"
        If Not supCreateRecordset(glbSQL, 128, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.tpExecute, locPlataformaCP) Then
            Exit Function
        End If
        glbDatabasePAODBC.QueryTimeout = 3600

        ' From here, errors go to the second handler, which can retry the failing statement.
        On Error GoTo funAbreBancoDadosCP_Err2

        ' Clears all twelve months first, so a month missing from the table counts as unlocked.
        For locMes = 1 To 12

            glbMesBloqueado(locMes) = 0

        Next locMes


        glbSQL = "SELECT dtMesmovimento, idMesBloqueado From MovimentoBloqueado WHERE dtMesMovimento BETWEEN 1 AND 12 "
        ' If the lock query fails, the connections are closed and the call fails regardless of
        ' whether the close succeeds.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, locPlataformaCP, rsMovimentoBloqueado) Then
            If funFechaBanco(True, True) = False Then
            End If
            funAbreBancoDadosCP = False
            Exit Function
        End If
        If rsMovimentoBloqueado.EOF = False Then
            Do While Not rsMovimentoBloqueado.EOF
                ' idMesBloqueado 1 maps to -1 and any other value maps to 0. For example, the row
                ' (3, 1) sets glbMesBloqueado(3) to -1.
                glbMesBloqueado(rsMovimentoBloqueado("dtMesmovimento").Value) = If(rsMovimentoBloqueado("idMesBloqueado").Value = 1, -1, 0)
                rsMovimentoBloqueado.MoveNext()
            Loop
        End If

        rsMovimentoBloqueado.Close()

        funAbreBancoDadosCP = True


        Exit Function

' Clears the derived database names, shows the translated error, and restores the saved drive and
' folder before returning False.
funAbreBancoDadosCP_Err:

        glbNomeBancoCPC = vbNullString
        glbNomeBancoCPE = vbNullString
        glbNomeBancoCPI = vbNullString

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        
        ChDrive(Left(locSalvaCaminho, 2))
        ChDir(locSalvaCaminho)
        funAbreBancoDadosCP = False
        Exit Function

' Restores the mouse pointer and then asks supVerificaErro what to do. Result 2 closes the
' databases and exits if that close fails. Otherwise, every result, including 2 after a successful
' close, resumes at the failing statement.
funAbreBancoDadosCP_Err2:

        glbNomeBancoCPC = vbNullString
        glbNomeBancoCPE = vbNullString
        glbNomeBancoCPI = vbNullString

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                If Not funFechaBanco(True, True) Then
                    Exit Function
                End If
        End Select
        Resume
        
    End Function
	
End Module
