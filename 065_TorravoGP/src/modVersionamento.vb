' Checks that the running executable and a company's SQL Server database agree on version and
' release, and writes a new version and release into that database. The readers first look the
' database up in master.dbo.sysdatabases and then read the first VersaoBanco row. They return
' fixed fallback values when the database, the query or the row is missing. The release is stored
' encrypted with the module key, next to an MD5 signature built from the plain release and
' VersaoBanco's creation timestamp. AtualizaVersaoRelease writes that signature and
' ControleVersaoRelease recomputes it, so both depend on zzz_Calcula_Crc_Release staying
' unchanged. The methods share glbSQL, glbSnapShot and the company connection globals, and the
' signature and write steps need glbDatabaseEmpresaODBC connected, as
' AbreDatabaseEmpresaSimplificado leaves it.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Module modVersionamento

    ''' <summary>
    ''' Encrypts the release in AtualizaVersaoRelease and decrypts it in LerEmpresaVersaoReleaseNro.
    ''' If it changes, releases already stored no longer read back as written, and the recomputed
    ''' signature stops matching.
    ''' </summary>
    Private Const dsChaveCriptografia As String = "RELEASE"

    'Versao de Controle
    '------------------------------------------------------------------------
    Public Const Versao_Atual As Integer = 5220100
    ''' <summary>
    ''' Compared as a string against the decrypted release from the database, so it keeps a
    ''' zero-padded three-digit width. "016" sorts above "015", but so would "9".
    ''' </summary>
    Public Const VERSAO_RELEASE As String = "015"
    ''' <summary>
    ''' Holds Versao_Atual followed by VERSAO_RELEASE ("5220100" &amp; "015").
    ''' </summary>
    Public Const VERSAO_RELEASE_SISTEMA As String = "5220100015"
    ''' <summary>
    ''' Its first three groups equal Versao_Atual shown through the "###\.##\.##" mask used in the
    ''' messages below: 5220100 becomes 522.01.00.
    ''' </summary>
    Public Const ESOCIAL_VERSAO_DLL As String = "522.01.00.000"
    Public Const ESOCIAL_VERSAO_COMUNICACAO_ELETRONICA As String = "0"

    ''' <summary>
    ''' Holds the "@"-terminated list of database versions, and stays empty until
    ''' NUMERO_VERSOES_BANCO fills it.
    ''' </summary>
    Public VERSOES_BANCO As String = ""

    '------------------------------------------------------------------------
    Public Function ControleVersao() As Boolean

        Dim locVersao As Integer

        ' supRetornaVersao gives the database version. The main module accepts a database at or
        ' below its own version, while every other executable requires an exact match.
        locVersao = supRetornaVersao()

        If EH_Modulo_Principal() Then

            ' With Versao_Atual 5220100, a database at 5230000 is refused here, while one at
            ' 5210000 goes on to the lower-bound check.
            If Versao_Atual < locVersao Then
                supSMsgBox("Versão do Sistema (" & VB6Methods.Format6(Versao_Atual, "###\.##\.##", 0, 0) & _
                       ") é menor que a versão do Banco de Dados (" & VB6Methods.Format6(locVersao, "###\.##\.##", 0, 0) & ").", 16)

                ControleVersao = False
                Exit Function
            End If

        Else

            ' Refuses any other executable whose database is newer or older. For example, 5210000
            ' is rejected here, although the main module would accept it.
            If Versao_Atual <> locVersao Then
                supSMsgBox("Versão do Sistema (" & VB6Methods.Format6(Versao_Atual, "###\.##\.##", 0, 0) & _
                       ") é diferente da versão do Banco de Dados (" & VB6Methods.Format6(locVersao, "###\.##\.##", 0, 0) & ").", 16)
                ControleVersao = False
                Exit Function
            End If

        End If

        ' Checks the lower bound after the comparisons above. This is where the main module, which
        ' tolerates an older database, still refuses anything below 5050300 (505.03.00 in the
        ' message).
        If locVersao < 5050300 Then
            supSMsgBox("Versão da base de dados inválida para os executáveis desta versão. Atualize a base de dados com versão anterior do sistema GPcetil (505.03.00).", 16)
            ControleVersao = False
            Exit Function
        End If

        ControleVersao = True

    End Function

    ''' <summary>
    ''' Returns True only when the stored signature matches the recomputed one and the database
    ''' release equals VERSAO_RELEASE. The two executable names checked first are the exception.
    ''' </summary>
    Public Function ControleVersaoRelease(parEmpresa As Int16) As Boolean

        Dim locVersao As String
        Dim locReleaseNro As String
        Dim locReleaseCRC As String
        Dim locNomeBase As String
        Dim locCalculoCRC As String

        ' GPRELATO and GPVERBA skip every release check and succeed without reading the database.
        Select Case UCase(VB6Methods.App6.EXEName)
            Case "GPRELATO"
                ControleVersaoRelease = True
                Exit Function

            Case "GPVERBA"
                ControleVersaoRelease = True
                Exit Function
        End Select

        ' Uses the returned name as the database name in every read below.
        locNomeBase = TraduzBancoDadosINI(parEmpresa, "")

        ' locVersao appears only in messages. The Double from LerEmpresaVersao becomes a String
        ' here under Option Strict Off.
        locVersao = LerEmpresaVersao(locNomeBase)

        locReleaseNro = LerEmpresaVersaoReleaseNro(locNomeBase)

        ' Gets "-1" when the database is not listed in sysdatabases, which sends the flow into the
        ' signature message below.
        locReleaseCRC = LerEmpresaReleaseCRC(locNomeBase)

        ' Recomputes the signature from the decrypted release and the creation timestamp of this
        ' database's VersaoBanco table. A stored CRC copied from another database, or from a
        ' different release number, does not match.
        locCalculoCRC = zzz_Calcula_Crc_Release(locNomeBase, locReleaseNro)

        If locReleaseCRC <> locCalculoCRC Then
            supSMsgBox("A release do sistema não pode ser verificada.", 48)
            ControleVersaoRelease = False
            Exit Function
        End If

        ' Compares strings, so both sides need the same width. A database release "016" is newer
        ' than "015" and blocks this executable with a message.
        If locReleaseNro > VERSAO_RELEASE Then
            supSMsgBox("Versão do Sistema (" & VB6Methods.Format6(Versao_Atual, "###\.##\.##", 0, 0) & "-" & VB6Methods.Format6(VERSAO_RELEASE, "000", 0, 0) & _
                   ") é menor que a versão do Banco de Dados (" & VB6Methods.Format6(locVersao, "###\.##\.##", 0, 0) & "-" & VB6Methods.Format6(locReleaseNro, "000", 0, 0) & ").", 48)
            ControleVersaoRelease = False
            Exit Function
        End If

        ' The GP executable refuses an older database release without any message. Every other
        ' executable explains that the module is ahead of the database.
        If locReleaseNro < VERSAO_RELEASE And UCase(VB6Methods.App6.EXEName) = "GP" Then
            ControleVersaoRelease = False
            Exit Function

        ElseIf locReleaseNro < VERSAO_RELEASE And UCase(VB6Methods.App6.EXEName) <> "GP" Then

            supSMsgBox("Versão do Módulo (" & VB6Methods.App6.Title & " - " & VB6Methods.Format6(Versao_Atual, "###\.##\.##", 0, 0) & "-" & _
               VB6Methods.Format6(VERSAO_RELEASE, "000", 0, 0) & ") é maior que a versão do Banco de Dados (" & _
               VB6Methods.Format6(locVersao, "###\.##\.##", 0, 0) & "-" & VB6Methods.Format6(locReleaseNro, "000", 0, 0) & ").", 48)

            ControleVersaoRelease = False

            Exit Function
        End If

        ControleVersaoRelease = True

    End Function

    ''' <summary>
    ''' Falls back to -1 if the sysdatabases query fails, to 5220100 (the same value as
    ''' Versao_Atual) when the database is not listed, and to 0 when VersaoBanco cannot be read or
    ''' has no row.
    ''' </summary>
    Public Function LerEmpresaVersao(ByVal parNomeBase As String) As Double
        Dim snpLocal As DAORecordset

        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(parNomeBase), "'", "''") & "'"

        ' Called without a recordset argument, so the result is read from the shared glbSnapShot.
        ' It is closed on both paths before glbSQL is reused.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            LerEmpresaVersao = -1
            Exit Function
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LerEmpresaVersao = 5220100

            Exit Function
        End If

        glbSnapShot.Close()

        ' Reads only the first row of VersaoBanco. The other two selected columns are not used
        ' here.
        glbSQL = "Select nrVersao, nrVersaoRelease, crcVersaoRelease from " & parNomeBase & ".dbo.VersaoBanco"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocal) Then
            LerEmpresaVersao = 0
            Exit Function
        End If

        Dim lc_versaoStr As String

        If Not snpLocal.EOF Then
            lc_versaoStr = CStr(snpLocal("nrVersao").Value)
        Else
            lc_versaoStr = CStr(0)
        End If

        snpLocal.Close()

        LerEmpresaVersao = CDbl(lc_versaoStr)

    End Function

    ''' <summary>
    ''' Reads the decrypted release in the same steps as LerEmpresaVersao. A database that is not
    ''' listed yields VERSAO_RELEASE, so the release comparisons in ControleVersaoRelease pass for
    ''' it.
    ''' </summary>
    Public Function LerEmpresaVersaoReleaseNro(ByVal parNomeBase As String) As String
        Dim snpLocal As DAORecordset

        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(parNomeBase), "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            ' Under Option Strict Off the numeric fallbacks -1 and 0 come back as "-1" and "0".
            ' Both sort below "015", so ControleVersaoRelease treats them as an older release.
            LerEmpresaVersaoReleaseNro = -1
            Exit Function
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LerEmpresaVersaoReleaseNro = VERSAO_RELEASE
            Exit Function
        End If

        glbSnapShot.Close()

        glbSQL = "Select nrVersao, nrVersaoRelease, crcVersaoRelease from " & parNomeBase & ".dbo.VersaoBanco"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocal) Then
            LerEmpresaVersaoReleaseNro = 0
            Exit Function
        End If

        Dim lc_dsRelease As String

        If Not snpLocal.EOF Then
            ' Holds the encrypted text written by AtualizaVersaoRelease. Decrypting it needs the
            ' same dsChaveCriptografia.
            lc_dsRelease = supDescriptografaXOR(snpLocal("nrVersaoRelease").Value, dsChaveCriptografia)
        Else
            lc_dsRelease = "-1"
        End If

        snpLocal.Close()

        LerEmpresaVersaoReleaseNro = lc_dsRelease
    End Function

    ''' <summary>
    ''' Reads the stored signature the same way. Unlike the release reader, a missing database gives
    ''' "-1" here rather than a passing value.
    ''' </summary>
    Public Function LerEmpresaReleaseCRC(ByVal parNomeBase As String) As String
        Dim snpLocal As DAORecordset

        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(parNomeBase), "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            LerEmpresaReleaseCRC = -1
            Exit Function
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LerEmpresaReleaseCRC = -1
            Exit Function
        End If

        glbSnapShot.Close()
        glbSQL = "Select nrVersao, nrVersaoRelease, crcVersaoRelease from " & parNomeBase & ".dbo.VersaoBanco"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocal) Then
            LerEmpresaReleaseCRC = 0
            Exit Function
        End If

        Dim lc_dsReleaseCRC As String

        If Not snpLocal.EOF Then
            ' Returns the stored value without decryption, because the signature is written in
            ' plain form.
            lc_dsReleaseCRC = snpLocal("crcVersaoRelease").Value
        Else
            lc_dsReleaseCRC = -1
        End If

        snpLocal.Close()

        LerEmpresaReleaseCRC = lc_dsReleaseCRC

    End Function

    ''' <summary>
    ''' Returns the homologation project name from the first VersaoBanco row, or an empty string
    ''' when the database is not listed or the table has no row. The Finally block closes the
    ''' recordset on every return path.
    ''' </summary>
    Public Function LerEmpresaVersaoNomeProjetoHomologacao(parNomeBase As String) As String
        Dim rst As DAORecordset = Nothing

        Try
            If Not supExisteSQL($"Select TOP 1 1 from master.dbo.sysdatabases where upper(name) = '{Replace(UCase(parNomeBase), "'", "''")}'",
                512, glbDataBaseODBC) Then
                Return String.Empty
            End If

            funCreateRecordsetEx($"Select nmProjetoHomologacao from {parNomeBase}.dbo.VersaoBanco", 640, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst)

            If Not rst.EOF Then
                Return rst("nmProjetoHomologacao").Value
            Else
                Return String.Empty
            End If
        Finally
            If rst IsNot Nothing Then rst.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads the sequence number the same way, returning 0 when the database is not listed or
    ''' VersaoBanco has no row.
    ''' </summary>
    Public Function LerEmpresaVersaoSequenciaHomologacao(parNomeBase As String) As Int32
        Dim rst As DAORecordset = Nothing

        Try
            If Not supExisteSQL($"Select TOP 1 1 from master.dbo.sysdatabases where upper(name) = '{Replace(UCase(parNomeBase), "'", "''")}'",
                512, glbDataBaseODBC) Then
                Return 0
            End If

            funCreateRecordsetEx($"Select nrSequenciaHomologacao from {parNomeBase}.dbo.VersaoBanco",
                640, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst)

            If Not rst.EOF Then
                Return rst("nrSequenciaHomologacao").Value
            Else
                Return 0
            End If
        Finally
            If rst IsNot Nothing Then rst.Close()
        End Try
    End Function

    ''' <summary>
    ''' This overload takes a company code. It returns -1 when the database is not listed, and 0
    ''' when no VersaoBanco row carries the current project name from modGlobal.Homologacao.
    ''' </summary>
    Public Function LerEmpresaVersaoSequenciaHomologacao(pEmpresa As Int32) As Int32
        Dim rst As DAORecordset = Nothing
        Dim lc_nome_base_empresa As String = TraduzBancoDadosINI(pEmpresa, "")

        Try
            funConsultaSQLEx($"
SELECT TOP 1 1 
FROM master.dbo.sysdatabases 
WHERE upper(name) = '{Replace(UCase(lc_nome_base_empresa), "'", "''")}'", 0, glbDataBaseODBC, rst)

            If rst.EOF Then
                Return -1
            Else
                ' Closes the first recordset because rst is reused for the second query. On the -1
                ' path the Finally block closes it instead.
                rst.Close()
            End If

            ' Matches on the project name, so a row left by a different homologation project
            ' counts as having no sequence.
            funConsultaSQLEx($"
SELECT nrSequenciaHomologacao 
FROM {lc_nome_base_empresa}.dbo.VersaoBanco
WHERE nmProjetoHomologacao = '{Replace(modGlobal.Homologacao.NomeProjetoDeHomologacao, "'", "''")}'", 0, glbDataBaseODBC, rst)

            If Not rst.EOF Then
                Return rst("nrSequenciaHomologacao").Value
            Else
                Return 0
            End If
        Finally
            If rst IsNot Nothing Then Call rst.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the MD5 signature of the plain release text followed by the table creation timestamp,
    ''' e.g. "015" plus the "dd/MM/yyyy HH:mm:ss" text. Both writer and checker call it, so changing
    ''' this recipe invalidates every stored CRC.
    ''' </summary>
    Private Function zzz_Calcula_Crc_Release(ByVal parNomeBase As String, ByVal parData As String) As String

        Dim locData As String

        locData = zzzfunObtemDataCriacaoTabela(parNomeBase, "VERSAOBANCO")
        zzz_Calcula_Crc_Release = New clsSeguranca().AssinaturaMD5EmString(parData & locData)

    End Function

    Private Function zzzfunObtemDataCriacaoTabela(ByVal parNomeBase As String, ByVal parTabela As String) As String

        ' Reads sysobjects.crdate through glbDatabaseEmpresaODBC, the company connection, and not
        ' through the general connection used by the readers above.
        Dim sysObjects As IEnumerable(Of Global.GP.Dominio.DataModels.SQLSERVER.SysObject) = supEnumeraSQL(Of Global.GP.Dominio.DataModels.SQLSERVER.SysObject)("SELECT crdate FROM " & parNomeBase & ".dbo.sysobjects WHERE name = """ & supDuplicaAspas(parTabela) & """", 0, glbDatabaseEmpresaODBC)
        With sysObjects
            ' Uses a fixed far-future timestamp when no row comes back or crdate sits at a Date
            ' boundary, so the signature still gets a stable second part.
            If .Count > 0 AndAlso .First.crdate > Date.MinValue And .First.crdate < Date.MaxValue Then
                Return .First.crdate.ToString("dd/MM/yyyy HH:mm:ss")
            Else
                Return New Date(2999, 12, 31).ToString("dd/MM/yyyy HH:mm:ss")
            End If
        End With

    End Function

    Public Function AtualizaVersaoRelease(plocConverteu As Boolean,
                                          pCdEmpresa As Integer,
                                          pVersao As Integer,
                                          pRelease As String,
                                          pnrSequenciaHomologacao As Int32) As Boolean

        ' Asks about a backup only when plocConverteu is False. An answer code of 7 writes
        ' versao.txt under RetornaDiretorioGPG() with the cancellation time and returns False
        ' without touching the database.
        If Not plocConverteu AndAlso supFMsgBox("O release do sistema GP será atualizado. Você efetuou o backup da Base de Dados?", 36, 0) = 7 Then
            locFile = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(locFile, RetornaDiretorioGPG() & "\versao.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            VB6FileMethods.FilePrintLine6(locFile, "Não efetuou backup")
            VB6FileMethods.FilePrintLine6(locFile, "Processo cancelado Data: " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " Hora: " & VB6Methods.Format6(Now, "hh:mm:ss", 0, 0))
            VB6FileMethods.FileClose6(locFile)
            Return False
        End If

        Dim lc_nomeBaseEmpresa As String = TraduzBancoDadosINI(pCdEmpresa, "")
        ' A positive homologation sequence replaces the passed version and release with this
        ' executable's Versao_Atual and VERSAO_RELEASE. The sequence itself is written as NULL
        ' below.
        If pnrSequenciaHomologacao > 0 Then
            pVersao = Versao_Atual
            pRelease = VERSAO_RELEASE
        End If

        ' Puts only the encrypted release into VERSAOBANCO. The signature is computed from the
        ' plain release, which is what ControleVersaoRelease rebuilds after decrypting.
        Dim lc_releaseCriptogrado As String = supCriptografaXOR(pRelease, dsChaveCriptografia)

        Dim lc_versaoRelease As String
        Dim lc_dsVersaoReleaseCRC As String

        lc_dsVersaoReleaseCRC = zzz_Calcula_Crc_Release(lc_nomeBaseEmpresa, pRelease)

        lc_versaoRelease = pRelease

        ' Appends a history row to Paralelo_GPV holding both the plain and the encrypted release,
        ' before the current values are overwritten.
        funCreateRecordsetEx("INSERT INTO Paralelo_GPV (
                        dtRelease,
                        nrVersao,
                        nrversaorelease,
                        nrversaoreleaseCrip,
                        crcVersaoRelease,
                        nmProjetoHomologacao,
                        nrSequenciaHomologacao)
                   VALUES (
                        '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', 
                        '" & pVersao.ToString() & "',
                        '" & Replace(lc_versaoRelease, "'", "''") & "',
                        '" & Replace(lc_releaseCriptogrado, "'", "''") & "',
                        '" & Replace(lc_dsVersaoReleaseCRC, "'", "''") & "'," &
                        "NULL, NULL" &
                        ")", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Has no WHERE clause, so every VersaoBanco row gets the new version, encrypted release
        ' and signature, and the homologation columns are cleared to NULL.
        funCreateRecordsetEx($"UPDATE VERSAOBANCO SET 
                        nrVersao = '{pVersao.ToString()}', 
                        nrVersaoRelease = '{Replace(lc_releaseCriptogrado, "'", "''")}',
                        crcVersaoRelease = '{Replace(lc_dsVersaoReleaseCRC, "'", "''")}'," &
                    "nmProjetoHomologacao = NULL, 
                    nrSequenciaHomologacao = NULL",
            128,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        Return True
    End Function
    ''' <summary>
    ''' Returns the sequence number of the newest Paralelo_GPV row for the current homologation
    ''' project. Rows are ordered by release time, with version, release and sequence as
    ''' tie-breakers.
    ''' </summary>
    Private Function ObterUltimaSequenciaHomologacaoExecutada() As Int32
        Dim rst As DAORecordset = Nothing

        funConsultaSQLEx($"
SELECT 
    nrSequenciaHomologacao 
FROM Paralelo_GPV
WHERE nmProjetoHomologacao = '{Replace(modGlobal.Homologacao.NomeProjetoDeHomologacao, "'", "''")}'
ORDER BY 
    dtRelease DESC, 
    nrVersao DESC, 
    nrVersaoRelease DESC, 
    nrSequenciaHomologacao DESC
", 1024, glbDatabaseEmpresaODBC, rst)

        Return rst("nrSequenciaHomologacao").Value

    End Function
    ''' <summary>
    ''' Checks that the company's database is listed in sysdatabases and, if it is, connects
    ''' glbDatabaseEmpresaODBC to it. Returns True only after that connection is set up.
    ''' </summary>
    Function AbreDatabaseEmpresaSimplificado(ByVal cdEmpresaOutra As Short) As Boolean

        Err.Number = 0

        AbreDatabaseEmpresaSimplificado = False

        ' Keeps errors in the steps below from reaching the caller. The result was set to False
        ' first, so it only turns True at the final assignment.
        On Error Resume Next

        ' Keeps the database name in the global glbItemSelect, which the existence query and the
        ' connection string both read.
        glbItemSelect = TraduzBancoDadosINI(cdEmpresaOutra, "")

        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If

        ' When the database is not listed, closes any company database open in glbDataBaseEmpresa
        ' and returns False.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            If Not (glbDataBaseEmpresa Is Nothing) Then
                glbDataBaseEmpresa.Close()
            End If
        Else

            glbSnapShot.Close()
            ' Creates an ODBC workspace in locWorkSpaceEmpresa before the company connection is
            ' opened.
            locWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glbDatabaseEmpresaODBC) Then
                Exit Function
            End If

            ' A QueryTimeout of 0 removes the DAO time limit for queries on this connection.
            glbDatabaseEmpresaODBC.QueryTimeout = 0
            AbreDatabaseEmpresaSimplificado = True

        End If

    End Function

    ''' <summary>
    ''' Rebuilds VERSOES_BANCO from scratch by appending each known database version with a trailing
    ''' "@", in ascending order.
    ''' </summary>
    Public Sub NUMERO_VERSOES_BANCO()

        ' É necessário adicionar o sufixo "@" para poder facilitar a localização de registros no arquivo de INI.
        VERSOES_BANCO = "5050400@"
        ' Every entry ends in "@", so a search for "5060200@" hits only that whole entry. Without
        ' separators, "5050400" and "5050500" would run together as "50504005050500", which
        ' contains "4005050", a string that is not a version.
        VERSOES_BANCO = VERSOES_BANCO & "5050500@"
        VERSOES_BANCO = VERSOES_BANCO & "5060100@"
        VERSOES_BANCO = VERSOES_BANCO & "5060200@"
        VERSOES_BANCO = VERSOES_BANCO & "5060201@"
        VERSOES_BANCO = VERSOES_BANCO & "5060300@"
        VERSOES_BANCO = VERSOES_BANCO & "5060301@"
        VERSOES_BANCO = VERSOES_BANCO & "5070100@"
        VERSOES_BANCO = VERSOES_BANCO & "5070101@"
        VERSOES_BANCO = VERSOES_BANCO & "5070200@"
        VERSOES_BANCO = VERSOES_BANCO & "5070300@"
        VERSOES_BANCO = VERSOES_BANCO & "5070400@"
        VERSOES_BANCO = VERSOES_BANCO & "5070401@"
        VERSOES_BANCO = VERSOES_BANCO & "5080100@"
        VERSOES_BANCO = VERSOES_BANCO & "5080200@"
        VERSOES_BANCO = VERSOES_BANCO & "5080300@"
        VERSOES_BANCO = VERSOES_BANCO & "5080400@"
        VERSOES_BANCO = VERSOES_BANCO & "5090100@"
        VERSOES_BANCO = VERSOES_BANCO & "5090101@"
        VERSOES_BANCO = VERSOES_BANCO & "5090200@"
        VERSOES_BANCO = VERSOES_BANCO & "5090300@"
        VERSOES_BANCO = VERSOES_BANCO & "5100100@"
        VERSOES_BANCO = VERSOES_BANCO & "5100200@"
        VERSOES_BANCO = VERSOES_BANCO & "5100300@"
        VERSOES_BANCO = VERSOES_BANCO & "5110100@"
        VERSOES_BANCO = VERSOES_BANCO & "5110200@"
        VERSOES_BANCO = VERSOES_BANCO & "5110202@"
        VERSOES_BANCO = VERSOES_BANCO & "5110203@"
        VERSOES_BANCO = VERSOES_BANCO & "5110204@"
        VERSOES_BANCO = VERSOES_BANCO & "5110300@"
        VERSOES_BANCO = VERSOES_BANCO & "5110301@"
        VERSOES_BANCO = VERSOES_BANCO & "5110400@"
        VERSOES_BANCO = VERSOES_BANCO & "5120100@"
        VERSOES_BANCO = VERSOES_BANCO & "5120101@"
        VERSOES_BANCO = VERSOES_BANCO & "5120200@"
        VERSOES_BANCO = VERSOES_BANCO & "5120201@"
        VERSOES_BANCO = VERSOES_BANCO & "5120202@"
        VERSOES_BANCO = VERSOES_BANCO & "5120203@"
        VERSOES_BANCO = VERSOES_BANCO & "5120300@"
        VERSOES_BANCO = VERSOES_BANCO & "5130100@"
        VERSOES_BANCO = VERSOES_BANCO & "5130101@"
        VERSOES_BANCO = VERSOES_BANCO & "5130103@"
        VERSOES_BANCO = VERSOES_BANCO & "5130200@"
        VERSOES_BANCO = VERSOES_BANCO & "5130300@"
        VERSOES_BANCO = VERSOES_BANCO & "5130400@"
        VERSOES_BANCO = VERSOES_BANCO & "5130401@"
        VERSOES_BANCO = VERSOES_BANCO & "5130501@"
        VERSOES_BANCO = VERSOES_BANCO & "5130601@"
        VERSOES_BANCO = VERSOES_BANCO & "5130700@"
        VERSOES_BANCO = VERSOES_BANCO & "5130800@"
        VERSOES_BANCO = VERSOES_BANCO & "5140100@"
        VERSOES_BANCO = VERSOES_BANCO & "5140200@"
        VERSOES_BANCO = VERSOES_BANCO & "5140300@"
        VERSOES_BANCO = VERSOES_BANCO & "5140400@"
        VERSOES_BANCO = VERSOES_BANCO & "5140500@"
        VERSOES_BANCO = VERSOES_BANCO & "5140600@"
        VERSOES_BANCO = VERSOES_BANCO & "5140700@"
        VERSOES_BANCO = VERSOES_BANCO & "5140800@"
        VERSOES_BANCO = VERSOES_BANCO & "5140900@"
        VERSOES_BANCO = VERSOES_BANCO & "5141000@"
        VERSOES_BANCO = VERSOES_BANCO & "5150100@"
        VERSOES_BANCO = VERSOES_BANCO & "5150101@"
        VERSOES_BANCO = VERSOES_BANCO & "5150102@"
        VERSOES_BANCO = VERSOES_BANCO & "5150103@"
        VERSOES_BANCO = VERSOES_BANCO & "5150500@"
        VERSOES_BANCO = VERSOES_BANCO & "5150501@"
        VERSOES_BANCO = VERSOES_BANCO & "5150502@"
        VERSOES_BANCO = VERSOES_BANCO & "5150503@"
        VERSOES_BANCO = VERSOES_BANCO & "5150504@"
        VERSOES_BANCO = VERSOES_BANCO & "5150505@"
        VERSOES_BANCO = VERSOES_BANCO & "5150506@"
        VERSOES_BANCO = VERSOES_BANCO & "5150507@"
        VERSOES_BANCO = VERSOES_BANCO & "5160100@"
        VERSOES_BANCO = VERSOES_BANCO & "5160101@"
        VERSOES_BANCO = VERSOES_BANCO & "5160102@"
        VERSOES_BANCO = VERSOES_BANCO & "5160103@"
        VERSOES_BANCO = VERSOES_BANCO & "5160104@"
        VERSOES_BANCO = VERSOES_BANCO & "5160105@"
        VERSOES_BANCO = VERSOES_BANCO & "5160106@"
        VERSOES_BANCO = VERSOES_BANCO & "5160107@"
        VERSOES_BANCO = VERSOES_BANCO & "5160108@"
        VERSOES_BANCO = VERSOES_BANCO & "5160109@"
        VERSOES_BANCO = VERSOES_BANCO & "5160110@"
        VERSOES_BANCO = VERSOES_BANCO & "5160111@"
        VERSOES_BANCO = VERSOES_BANCO & "5160112@"
        VERSOES_BANCO = VERSOES_BANCO & "5170101@"
        VERSOES_BANCO = VERSOES_BANCO & "5170102@"
        VERSOES_BANCO = VERSOES_BANCO & "5170103@"
        VERSOES_BANCO = VERSOES_BANCO & "5170104@"
        VERSOES_BANCO = VERSOES_BANCO & "5170105@"
        VERSOES_BANCO = VERSOES_BANCO & "5170106@"
        VERSOES_BANCO = VERSOES_BANCO & "5170107@"
        VERSOES_BANCO = VERSOES_BANCO & "5170108@"
        VERSOES_BANCO = VERSOES_BANCO & "5170109@"
        VERSOES_BANCO = VERSOES_BANCO & "5170110@"
        VERSOES_BANCO = VERSOES_BANCO & "5170111@"
        VERSOES_BANCO = VERSOES_BANCO & "5170112@"
        VERSOES_BANCO = VERSOES_BANCO & "5170113@"
        VERSOES_BANCO = VERSOES_BANCO & "5170114@"
        VERSOES_BANCO = VERSOES_BANCO & "5180101@"
        VERSOES_BANCO = VERSOES_BANCO & "5180102@"
        VERSOES_BANCO = VERSOES_BANCO & "5180103@"
        VERSOES_BANCO = VERSOES_BANCO & "5180104@"
        VERSOES_BANCO = VERSOES_BANCO & "5180105@"
        VERSOES_BANCO = VERSOES_BANCO & "5180106@"
        VERSOES_BANCO = VERSOES_BANCO & "5180107@"
        VERSOES_BANCO = VERSOES_BANCO & "5180108@"
        VERSOES_BANCO = VERSOES_BANCO & "5180109@"
        VERSOES_BANCO = VERSOES_BANCO & "5180110@"
        VERSOES_BANCO = VERSOES_BANCO & "5180111@"
        VERSOES_BANCO = VERSOES_BANCO & "5180112@"
        VERSOES_BANCO = VERSOES_BANCO & "5180113@"
        VERSOES_BANCO = VERSOES_BANCO & "5180114@"
        VERSOES_BANCO = VERSOES_BANCO & "5180115@"
        VERSOES_BANCO = VERSOES_BANCO & "5180116@"
        VERSOES_BANCO = VERSOES_BANCO & "5180117@"
        VERSOES_BANCO = VERSOES_BANCO & "5190101@"
        VERSOES_BANCO = VERSOES_BANCO & "5190102@"
        VERSOES_BANCO = VERSOES_BANCO & "5190103@"
        VERSOES_BANCO = VERSOES_BANCO & "5190104@"
        VERSOES_BANCO = VERSOES_BANCO & "5190105@"
        VERSOES_BANCO = VERSOES_BANCO & "5190106@"
        VERSOES_BANCO = VERSOES_BANCO & "5190107@"
        VERSOES_BANCO = VERSOES_BANCO & "5190108@"
        VERSOES_BANCO = VERSOES_BANCO & "5190109@"
        VERSOES_BANCO = VERSOES_BANCO & "5190110@"
        VERSOES_BANCO = VERSOES_BANCO & "5190111@"
        VERSOES_BANCO = VERSOES_BANCO & "5190112@"
        VERSOES_BANCO = VERSOES_BANCO & "5190113@"
        VERSOES_BANCO = VERSOES_BANCO & "5190114@"
        VERSOES_BANCO = VERSOES_BANCO & "5190213@"
        VERSOES_BANCO = VERSOES_BANCO & "5190214@"
        VERSOES_BANCO = VERSOES_BANCO & "5200101@"
        ' Obs.: Acrescentar as novas versões.

    End Sub

End Module
